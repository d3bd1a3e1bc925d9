Public Class StartTests
    Inherits DatabaseTest

    <Fact>
    Public Sub MainWindowShowsTheInventoryOfTheDatabase()
        ' The helper works on the inventory once it has been read, as it is from the start on.
        Assert.Empty(DataStore.Inventory)
        Dim Folder As Category = DataStore.InventoryHelper_.CategoryNew(Nothing, "Fasteners")
        DataStore.InventoryHelper_.PartNew(Folder, "M3 Bolt")

        MainForm.Show()
        Try
            Assert.Equal("Fasteners", MainForm.trv.Nodes(0).Text)
            Assert.Equal("M3 Bolt", MainForm.trv.Nodes(0).Nodes(0).Text)
            Assert.Equal("P", MainForm.trv.Nodes(0).Nodes(0).ImageKey)
        Finally
            MainForm.Close()
        End Try
    End Sub
End Class

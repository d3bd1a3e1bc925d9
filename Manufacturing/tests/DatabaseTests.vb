Imports System.IO

Public Class DatabaseTests
    Inherits DatabaseTest

    <Fact>
    Public Sub OpenDatabaseSwitchesToTheChosenFile()
        ' CopyEmptyDatabase provides a second database file; the Finally block closes the
        ' connection and deletes that file whatever the outcome.
        Dim Other As String = CopyEmptyDatabase()
        Try
            ' A part that only the other file holds.
            Using Conn As New System.Data.SqlServerCe.SqlCeConnection("Data Source=" & Other)
                Conn.Open()
                ' Category 0 places the part at the root.
                Call New System.Data.SqlServerCe.SqlCeCommand("Insert Into Part (Name, Category) Values ('Elsewhere', 0)", Conn).ExecuteNonQuery()
            End Using
            ' A description typed for a part of this file and not yet saved.
            DB.SQLPartInsert("Here", 0)
            MainForm.Show()
            ' The reload shows Here in the tree; selecting it makes the description edit below
            ' apply to that part.
            MainForm.tsmiDataReload.PerformClick()
            MainForm.trv.SelectedNode = MainForm.trv.Nodes(0)
            MainForm.pd.txtDescription.Text = "Edited here"

            ' With an edit still pending, another file is opened. The asserts expect the edit to
            ' be written to the first file and the new file to hold none of it.
            WithDialogs(Sub() MainForm.tsmiDataOpen.PerformClick(),
                        Sub(frm)
                            Dim DBForm As frmDB = frm
                            DBForm.optFile.Checked = True
                            DBForm.txtFile.Text = Other
                            DBForm.btnConnect.PerformClick()
                        End Sub)

            ' The chosen path is stored in the Manufacturing/Database/Path setting.
            Assert.Equal(Other, GetSetting("Manufacturing", "Database", "Path"))
            Assert.Equal(Other, DB.Conn.Database)
            Assert.Equal("Elsewhere", MainForm.trv.Nodes(0).Text)
            Assert.Equal(0L, Scalar("Select Count(*) From Part Where Description = 'Edited here'"))
            Using Conn As New System.Data.SqlServerCe.SqlCeConnection("Data Source=" & DatabasePath)
                Conn.Open()
                Assert.Equal("Edited here", New System.Data.SqlServerCe.SqlCeCommand("Select Description From Part", Conn).ExecuteScalar())
            End Using
        Finally
            DB.Close()
            File.Delete(Other)
        End Try
    End Sub

    <Fact>
    Public Sub MissingFileIsReportedAndTheDialogAsksAgain()
        ' A fresh GUID name under the temp folder gives a path that does not exist.
        Dim Missing As String = Path.Combine(Path.GetTempPath(), Guid.NewGuid().ToString() & ".sdf")
        Dim Dialogs As Integer = 0
        WithDialogs(Sub() MainForm.tsmiDataOpen.PerformClick(),
                    Sub(frm)
                        ' Any dialog other than frmDB is the error message box, which is answered
                        ' OK.
                        If TypeOf frm Is frmDB Then
                            Dialogs += 1
                            ' First a missing file, then the database the test started with.
                            CType(frm, frmDB).txtFile.Text = If(Dialogs = 1, Missing, DatabasePath)
                            CType(frm, frmDB).btnConnect.PerformClick()
                        Else
                            Click(frm, "OK")
                        End If
                    End Sub)

        ' Two database dialogs mean the dialog came back after the failed open; the second try
        ' reopens the start file, and the failed attempt left no file behind.
        Assert.Equal(2, Dialogs)
        Assert.StartsWith("Error Opening Database: ", Messages.Single())
        Assert.Equal(DatabasePath, DB.Conn.Database)
        Assert.False(File.Exists(Missing))
    End Sub

    <Fact>
    Public Sub AFailedBatchIsNotRunAgain()
        ' Statements between StartAccumulate and EndAccumulate are held and run together at the
        ' end, so the unknown table makes EndAccumulate throw rather than SQLExecute.
        DB.SqlExecuteStartAccumulate()
        DB.SQLExecute("Update Nowhere Set Name = ''")
        Assert.ThrowsAny(Of Exception)(Sub() DB.SqlExecuteEndAccumulate())

        ' This later write is expected to run on its own; a count other than 1 would mean the
        ' failed batch was kept.
        DB.SQLPartInsert("Bolt", 0)

        Assert.Equal(1L, Scalar("Select Count(*) From Part"))
    End Sub

    <Fact>
    Public Sub ReloadShowsWhatTheDatabaseHolds()
        ' Rows written directly through DB after a reload do not appear until the next reload.
        MainForm.tsmiDataReload.PerformClick()
        DB.SQLPartInsert("Washer", 0)
        Assert.Equal(0, MainForm.trv.Nodes.Count)

        MainForm.tsmiDataReload.PerformClick()

        Assert.Equal("Washer", MainForm.trv.Nodes(0).Text)
    End Sub

    <Fact>
    Public Sub StatisticsCountTheRows()
        Dim Folder As Category = DataStore.InventoryHelper_.CategoryNew(Nothing, "Parts")
        Dim Assembly As Part = DataStore.InventoryHelper_.PartNew(Folder, "Frame")
        Assembly.AddChild(DataStore.InventoryHelper_.PartNew(Folder, "Bolt"))
        DataStore.SupplierNew("Acme")

        Dim Lines() As String = Split(DB.Statistics, vbCrLf)

        Assert.Equal(DatabasePath, Lines(1))
        ' Frame and Bolt are the two parts, and AddChild made the single link row.
        Assert.Equal({"2 Parts", "1 Categories", "1 Suppliers", "1 Assembly-Part References"}, Lines.Skip(2).Take(4).ToArray())
    End Sub

    <Fact>
    Public Sub VerifyDataIntegrityReportsARowThatPointsNowhere()
        ' With no faults, the menu reports All OK in a message box.
        WithDialogs(Sub() MainForm.tsmiDataVerifyIntegrity.PerformClick(), Sub(frm) Click(frm, "OK"))
        Assert.Equal("All OK!", Messages.Single())

        ' Category 99 matches no folder, which the report counts; an empty result means nothing
        ' was found, as the deletion tests expect.
        DB.SQLPartInsert("Lost", 99)

        Assert.Equal("Data Integrity Report:" & vbCrLf & "1 Part(s) with invalid Category(s)", DB.VerifyDataIntegrity())
    End Sub

    <Fact>
    Public Sub DeletingAPartRemovesItsLinksComponentsAndMovements()
        Dim Assembly As Part = DataStore.InventoryHelper_.PartNew(Nothing, "Frame")
        Dim Bolt As Part = DataStore.InventoryHelper_.PartNew(Nothing, "Bolt")
        Assembly.AddChild(Bolt)
        Bolt.AddSupplier(DataStore.SupplierNew("Acme"))
        Bolt.AddStockMovement(5, Now)
        DataStore.DynamicShoppingList.AddSourcePart(Bolt)

        ' Removing a part deletes every row in the four link tables that names it, and also drops
        ' it from its assembly's loaded Children.
        DataStore.InventoryHelper_.PartRemove(Bolt)

        For Each Table As String In {"AssemblyPart", "PartSupplier", "PartStockMovement", "DynamicShoppingListPart"}
            Assert.Equal(0L, Scalar("Select Count(*) From " & Table))
        Next
        Assert.Empty(Assembly.Children)
        Assert.Equal("", DB.VerifyDataIntegrity())
    End Sub

    <Fact>
    Public Sub DeletingAnAssemblyRemovesItsComponentRows()
        Dim Assembly As Part = DataStore.InventoryHelper_.PartNew(Nothing, "Frame")
        Assembly.AddChild(DataStore.InventoryHelper_.PartNew(Nothing, "Bolt"))

        ' Deleting the assembly removes its component rows but keeps Bolt, which is a part in its
        ' own right.
        DataStore.InventoryHelper_.PartRemove(Assembly)

        Assert.Equal(0L, Scalar("Select Count(*) From AssemblyPart"))
        Assert.Equal(1L, Scalar("Select Count(*) From Part"))
    End Sub

    <Fact>
    Public Sub DeletingAFolderDeletesItsSubFoldersAndParts()
        Dim Folder As Category = DataStore.InventoryHelper_.CategoryNew(Nothing, "Top")
        Dim SubFolder As Category = DataStore.InventoryHelper_.CategoryNew(Folder, "Sub")
        DataStore.InventoryHelper_.PartNew(SubFolder, "Deep")
        DataStore.InventoryHelper_.PartNew(Nothing, "Kept")

        ' Removal goes down through sub-folders: Sub and its part Deep go with Top, while Kept at
        ' the root stays.
        DataStore.InventoryHelper_.CategoryRemove(Folder)

        Assert.Equal(0L, Scalar("Select Count(*) From Category"))
        Assert.Equal("Kept", Scalar("Select Name From Part"))
    End Sub
End Class

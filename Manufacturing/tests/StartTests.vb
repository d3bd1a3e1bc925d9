''' <summary>
''' Starts the main window against the test database. Its tree shows each folder with its parts, and
''' the hideable start-up prompt stops once its hide box was ticked.
''' </summary>
Public Class StartTests
    Inherits DatabaseTest

    <Fact>
    Public Sub MainWindowShowsTheInventoryOfTheDatabase()
        Dim Folder As Category = DataStore.InventoryHelper_.CategoryNew(Nothing, "Fasteners")
        DataStore.InventoryHelper_.PartNew(Folder, "M3 Bolt")

        MainForm.Show()
        Try
            Assert.Equal("Fasteners", MainForm.trv.Nodes(0).Text)
            Assert.Equal("M3 Bolt", MainForm.trv.Nodes(0).Nodes(0).Text)
            ' Part nodes use the "P" image key.
            Assert.Equal("P", MainForm.trv.Nodes(0).Nodes(0).ImageKey)
        Finally
            MainForm.Close()
        End Try
    End Sub

    <Fact>
    Public Sub TheStartUpPromptStopsOnceHidden()
        ' A setting of "0" lets the tutorial prompt appear at start-up.
        SaveSetting("Manufacturing", "HidePrompts", "Tutorial", "0")
        Dim Prompts As Integer = 0
        Dim Respond As Action(Of Form) = Sub(frm)
                                             Prompts += 1
                                             CType(frm, frmHideablePrompt).chkHide.Checked = True
                                             Click(frm, "No")
                                         End Sub

        WithDialogs(Sub() MainForm.Show(), Respond)
        MainForm.Close()
        ' Clearing the default instance makes the next MainForm a new form, so start-up runs
        ' again.
        Global.Manufacturing.My.MyProject.Forms.frmMain = Nothing
        WithDialogs(Sub() MainForm.Show(), Respond)
        MainForm.Close()

        ' Only the first start prompted, and ticking the hide box saved "1".
        Assert.Equal(1, Prompts)
        Assert.Equal("1", GetSetting("Manufacturing", "HidePrompts", "Tutorial"))
    End Sub
End Class

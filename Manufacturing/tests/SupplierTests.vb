''' <summary>
''' Checks the supplier window against a fresh database for each test: creating, renaming, deleting
''' and searching suppliers, and using the window as a picker that returns a choice. ManageSuppliers
''' opens the window from the main menu and hands it to each test's callback. It answers any other
''' dialog, such as a delete confirmation, with Yes. Results are checked by SQL in the Supplier
''' tables, in DataStore and on the main window's details panel.
''' </summary>
Public Class SupplierTests
    Inherits DatabaseTest

    Private Sub ManageSuppliers(ByVal Respond As Action(Of frmSuppliers))
        MainForm.Show()
        WithDialogs(Sub() MainForm.tsmiSuppliersManage.PerformClick(),
                    Sub(frm)
                        If TypeOf frm Is frmSuppliers Then Respond(frm) Else Click(frm, "Yes")
                    End Sub)
    End Sub

    <Fact>
    Public Sub ANewSupplierIsNamedAndKeptWhicheverWayTheDialogCloses()
        ManageSuppliers(Sub(frm)
                            frm.btnNew.PerformClick()
                            ' A new supplier starts with a default name that the user then edits.
                            Assert.Equal("New Supplier", frm.txtName.Text)
                            frm.txtName.Text = "Acme"
                            frm.txtNotes.Text = "Next day"
                            ' The window is closed directly, not by OK or Cancel, and the edits
                            ' are still kept.
                            frm.Close()
                        End Sub)

        Assert.Equal("Acme", Scalar("Select Name From Supplier"))
        Assert.Equal("Next day", Scalar("Select Notes From Supplier"))
        ' Reloading reads the suppliers back from the database, so this checks the stored row.
        MainForm.tsmiDataReload.PerformClick()
        Assert.Equal("Acme", DataStore.Suppliers.Single().Name)
    End Sub

    <Fact>
    Public Sub ARenameReachesTheDetailsPanel()
        Dim Bolt As Part = DataStore.InventoryHelper_.PartNew(Nothing, "Bolt")
        Bolt.AddSupplier(DataStore.SupplierNew("Acme"))
        MainForm.Show()
        MainForm.trv.SelectedNode = MainForm.trv.Nodes(0)

        ManageSuppliers(Sub(frm)
                            frm.lstSuppliers.SelectedIndex = 0
                            frm.txtName.Text = "Acme Ltd"
                            ' Cancel does not undo a rename already made.
                            frm.btnCancel.PerformClick()
                        End Sub)

        Assert.Equal({"Acme Ltd"}, MainForm.pd.lstSuppliers.Items.Cast(Of String).ToArray())
        Assert.Equal("Acme Ltd", Scalar("Select Name From Supplier"))
    End Sub

    <Fact>
    Public Sub DeletingASupplierDropsItsPartLinksAndClearsItFromMovements()
        Dim Bolt As Part = DataStore.InventoryHelper_.PartNew(Nothing, "Bolt")
        Dim Acme As Supplier = DataStore.SupplierNew("Acme")
        DataStore.SupplierNew("Bolt Co")
        Bolt.AddSupplier(Acme)
        ' Read first, as the stock movements dialog does before it adds one.
        Assert.Empty(Bolt.StockMovements)
        Bolt.AddStockMovement(5, Now, Acme, Nothing, "Delivery")

        ManageSuppliers(Sub(frm)
                            frm.lstSuppliers.SelectedIndex = 0
                            ' The confirmation is answered Yes by ManageSuppliers, and its text is
                            ' checked below.
                            frm.btnDelete.PerformClick()
                            Assert.Equal({"Bolt Co"}, frm.lstSuppliers.Items.Cast(Of String).ToArray())
                            frm.btnCancel.PerformClick()
                        End Sub)

        Assert.Equal("Are you sure you want to delete this supplier?", Messages.Single())
        Assert.Equal(0L, Scalar("Select Count(*) From PartSupplier"))
        Assert.Equal(DBNull.Value, Scalar("Select Supplier From PartStockMovement"))
        ' The movement row is kept; only its supplier is cleared.
        Assert.Equal(5.0, Scalar("Select Quantity From PartStockMovement"))
        ' The in-memory part drops the supplier too.
        Assert.Empty(Bolt.Suppliers)
        Assert.Null(Bolt.StockMovements.Single().Supplier)
    End Sub

    <Fact>
    Public Sub TheSearchBoxNarrowsTheList()
        For Each Name As String In {"Acme", "Bolt Co", "Hardware Direct"}
            DataStore.SupplierNew(Name)
        Next

        ManageSuppliers(Sub(frm)
                            ' Matching ignores case: "CO" finds "Bolt Co".
                            frm.txtSearch.Text = "CO"
                            Assert.Equal({"Bolt Co"}, frm.lstSuppliers.Items.Cast(Of String).ToArray())
                            ' Every name holds a "c" or "C", so all three match.
                            frm.txtSearch.Text = "c"
                            Assert.Equal({"Acme", "Bolt Co", "Hardware Direct"}, frm.lstSuppliers.Items.Cast(Of String).ToArray())
                            ' Search text is matched as typed, not as a pattern.
                            frm.txtSearch.Text = "["
                            Assert.Empty(frm.lstSuppliers.Items)
                            frm.txtSearch.Text = "r"
                            ' "r" leaves only "Hardware Direct". Pressing Down from the search box
                            ' selects it, which fills txtName.
                            Raise(frm, "txtSearch_KeyUp", frm.txtSearch, New KeyEventArgs(Keys.Down))
                            Assert.Equal("Hardware Direct", frm.txtName.Text)
                            frm.btnSearchClear.PerformClick()
                            Assert.Equal(3, frm.lstSuppliers.Items.Count)
                            frm.Close()
                        End Sub)
    End Sub

    <Fact>
    Public Sub ThePickerStaysOpenUntilASupplierIsChosen()
        Dim Acme As Supplier = DataStore.SupplierNew("Acme")
        Dim Picker As New frmSuppliers
        Dim Result As DialogResult

        ' AddSupplier shows Picker modally and returns its result.
        WithDialogs(Sub() Result = Picker.AddSupplier(),
                    Sub(frm)
                        If frm Is Picker Then
                            If Messages.Count = 0 Then
                                ' OK with nothing selected shows a message and leaves Picker open,
                                ' so Picker is handed back here. With one message recorded, a
                                ' supplier is chosen by pressing Enter in the list.
                                Picker.btnOK.PerformClick()
                            Else
                                Picker.lstSuppliers.SelectedIndex = 0
                                Raise(Picker, "lstSuppliers_KeyDown", Picker.lstSuppliers, New KeyEventArgs(Keys.Enter))
                            End If
                        Else
                            ' The "Please select a supplier." message is dismissed.
                            Click(frm, "OK")
                        End If
                    End Sub)

        Assert.Equal("Please select a supplier.", Messages.Single())
        Assert.Equal(DialogResult.OK, Result)
        Assert.Same(Acme, Picker.SelectedSupplierReturn)
    End Sub
End Class

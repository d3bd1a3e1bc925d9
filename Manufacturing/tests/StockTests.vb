''' <summary>
''' Checks stock handling against a fresh database for each test: adjusting and assembling stock
''' through the stock dialog or directly through StockWorkingPart, the net movement recorded on
''' save, and the stock movement dialog. Each test calls MakeAssembly first. It builds a Frame that
''' holds 2 Bolts and an optional Washer, gives Bolt 10 loose stock and selects Frame in the main
''' window's tree. Dialogs are driven from WithDialogs callbacks. Results are read back by SQL
''' through Scalar and Movements, so assertions check what was written to the database and not only
''' what is held in memory.
''' </summary>
Public Class StockTests
    Inherits DatabaseTest

    Private Frame, Bolt, Washer As Part
    Private BoltInFrame, WasherInFrame As AssemblyPart

    ''' <summary>Frame made of 2 Bolts and an optional Washer; 10 Bolts in stock.</summary>
    Private Sub MakeAssembly()
        Frame = DataStore.InventoryHelper_.PartNew(Nothing, "Frame")
        Bolt = DataStore.InventoryHelper_.PartNew(Nothing, "Bolt")
        Washer = DataStore.InventoryHelper_.PartNew(Nothing, "Washer")
        BoltInFrame = Frame.AddChild(Bolt)
        BoltInFrame.Quantity = 2
        WasherInFrame = Frame.AddChild(Washer)
        WasherInFrame.IsOptional = AssemblyPartOptional.IsOptional
        BoltInFrame.SaveChangesToDB()
        WasherInFrame.SaveChangesToDB()
        ' Loose stock of 10 is what assembling draws from: 2 Frames take 2 × 2 = 4 Bolts and leave
        ' 6.
        Bolt.Stock += 10
        Bolt.SaveChangesToDB()
        MainForm.Show()
        ' Selecting Frame here is what makes the part menu commands in the tests act on Frame
        ' without selecting it again.
        MainForm.trv.SelectedNode = General.FindNodeByTag(MainForm.trv.Nodes, Frame)
    End Sub

    ''' <summary>
    ''' Summarises a part's movement rows as "count;sum of quantities;largest reason". With no rows,
    ''' Sum and Max return DBNull, which joins as empty text and gives "0;;".
    ''' </summary>
    Private Function Movements(ByVal Part As Part) As String
        Return String.Join(";", DB.SQLExecuteScalar("Select Count(*) From PartStockMovement Where Part = " & Part.ID),
                           DB.SQLExecuteScalar("Select Sum(Quantity) From PartStockMovement Where Part = " & Part.ID),
                           DB.SQLExecuteScalar("Select Max(Reason) From PartStockMovement Where Part = " & Part.ID))
    End Function

    <Fact>
    Public Sub AdjustStockChangesTheRootsStockAndTheComponentsAssembledStock()
        MakeAssembly()
        MainForm.trv.SelectedNode = General.FindNodeByTag(MainForm.trv.Nodes, Bolt)
        ' Before any adjustment, Bolt has no stock assembled into Frame.
        Assert.Equal("0", MainForm.pd.txtAStock.Text)
        MainForm.trv.SelectedNode = General.FindNodeByTag(MainForm.trv.Nodes, Frame)
        WithDialogs(Sub() MainForm.cmsPartAdjustStock.PerformClick(),
                    Sub(frm)
                        Dim StockForm As frmStock = frm
                        ' A digit typed on a linked row starts no value there.
                        StockForm.trv.SelectedNode = StockForm.trv.Nodes(0).Nodes(0)
                        Raise(StockForm, "trv_KeyPress", StockForm.trv, New KeyPressEventArgs("7"c))
                        ' The root's value spreads to the linked rows: 3 Frames give Bolt 3 × 2 =
                        ' 6 assembled, and the unlinked optional Washer gets 0.
                        StockForm.trv.SelectedNode = StockForm.trv.Nodes(0)
                        StockForm.txtSWQ.Text = "3"
                        StockForm.txtNotes.Text = "Count"
                        StockForm.btnOK.PerformClick()
                    End Sub)

        Assert.Equal(3.0, Scalar("Select Stock From Part Where ID = " & Frame.ID))
        Assert.Equal(6.0, Scalar("Select Stock From AssemblyPart Where ID = " & BoltInFrame.ID))
        Assert.Equal(0.0, Scalar("Select Stock From AssemblyPart Where ID = " & WasherInFrame.ID))
        Assert.Equal("1;3;Count", Movements(Frame))
        ' Only Frame gets a movement row. The Bolts counted into Frame change assembled stock, not
        ' Bolt's loose stock.
        Assert.Equal("0;;", Movements(Bolt))
        ' The details panel's part shows the new stock without being reselected.
        Assert.Equal(3.0F, MainForm.pd.Part.Stock)
        MainForm.trv.SelectedNode = General.FindNodeByTag(MainForm.trv.Nodes, Bolt)
        Assert.Equal("6", MainForm.pd.txtAStock.Text)
    End Sub

    <Fact>
    Public Sub AssembleTakesLinkedComponentsFromLooseStock()
        MakeAssembly()
        WithDialogs(Sub() MainForm.cmsPartAssemble.PerformClick(),
                    Sub(frm)
                        Dim StockForm As frmStock = frm
                        ' The assemble dialog opens with a quantity of 1.
                        Assert.Equal("1", StockForm.txtSWQ.Text)
                        StockForm.txtSWQ.Text = "2"
                        StockForm.txtNotes.Text = "Batch 7"
                        StockForm.btnOK.PerformClick()
                    End Sub)

        Assert.Equal(2.0, Scalar("Select Stock From Part Where ID = " & Frame.ID))
        ' 2 Frames take 4 Bolts: loose 10 − 4 = 6 and assembled 0 + 4 = 4.
        Assert.Equal(6.0, Scalar("Select Stock From Part Where ID = " & Bolt.ID))
        Assert.Equal(4.0, Scalar("Select Stock From AssemblyPart Where ID = " & BoltInFrame.ID))
        Assert.Equal("1;-4;Batch 7", Movements(Bolt))
        ' The negative movement is tied to the part it was assembled into.
        Assert.Equal(Frame.ID, Scalar("Select PartAssembledInto From PartStockMovement Where Part = " & Bolt.ID & " And Quantity < 0"))
        Assert.Equal("0;;", Movements(Washer))

        ' A structure whose component rows were never read assembles just the same.
        Dim Root As New StockWorkingPart(Frame)
        Root.AssembleStockMovement = 1
        Root.AssembleCommit()
        ' One more Frame takes 2 more Bolts: 6 − 2 = 4.
        Assert.Equal(4.0, Scalar("Select Stock From Part Where ID = " & Bolt.ID))
    End Sub

    <Fact>
    Public Sub CancelWritesNothing()
        MakeAssembly()
        WithDialogs(Sub() MainForm.cmsPartAssemble.PerformClick(),
                    Sub(frm)
                        CType(frm, frmStock).txtSWQ.Text = "5"
                        CType(frm, frmStock).btnCancel.PerformClick()
                    End Sub)

        Assert.Equal(0.0, Scalar("Select Stock From Part Where ID = " & Frame.ID))
        ' The typed 5 is dropped, so no part other than Bolt has any movement row.
        Assert.Equal(0L, Scalar("Select Count(*) From PartStockMovement Where Part <> " & Bolt.ID))
    End Sub

    <Fact>
    Public Sub OptionalComponentsAreLeftOutUntilLinkedAndATypedValueUnlinks()
        MakeAssembly()
        Dim Root As New StockWorkingPart(Frame)
        Dim BoltWorking As StockWorkingPart = Root.Children(0)
        Dim WasherWorking As StockWorkingPart = Root.Children(1)
        ' Only linked children take the root's value. The optional Washer starts unlinked.
        Root.StockAdjustMovement = 3

        Assert.Equal({True, False}, {BoltWorking.Linked, WasherWorking.Linked})
        Assert.Equal({6.0F, 0.0F}, {BoltWorking.StockAdjustMovement, WasherWorking.StockAdjustMovement})
        WasherWorking.Linked = True
        ' Once linked, the Washer takes the root's 3 as well.
        Assert.Equal(3.0F, WasherWorking.StockAdjustMovement)
        ' A value set directly on a child unlinks that child and the root.
        BoltWorking.StockAdjustMovement = 1
        Assert.False(BoltWorking.Linked)
        Assert.False(Root.Linked)
    End Sub

    <Fact>
    Public Sub ClearingAssembledStockSetsTheMovementsThatEmptyIt()
        MakeAssembly()
        BoltInFrame.AssembledStock = 4
        Dim Root As New StockWorkingPart(Frame)
        ' This 5 is replaced by the clearing call. Bolt moves −4, to empty its assembled stock of
        ' 4, and the root and Washer move 0.
        Root.StockAdjustMovement = 5

        Root.StockAdjustSetValuesToClearAssembledStock()
        Root.StockAdjustCommit()

        Assert.Equal({0.0F, -4.0F, 0.0F}, {Root.StockAdjustMovement, Root.Children(0).StockAdjustMovement, Root.Children(1).StockAdjustMovement})
        Assert.Equal(0.0, Scalar("Select Stock From AssemblyPart Where ID = " & BoltInFrame.ID))
        Assert.Equal(0.0, Scalar("Select Stock From Part Where ID = " & Frame.ID))
    End Sub

    <Fact>
    Public Sub OnlyTheNetStockChangeSinceTheLastSaveIsRecorded()
        MakeAssembly()
        Bolt.Stock = 7
        ' Only the net change since the last save, 12 − 10 = 2, is recorded. The step through 7
        ' leaves no row.
        Bolt.Stock = 12

        Bolt.AddStockMovementForAccumulatedMovementsSinceLastSave(Now, Nothing, Nothing, "Recount")
        Bolt.SaveChangesToDB()

        Assert.Equal("1;2;Recount", Movements(Bolt))
        Assert.Equal(12.0, Scalar("Select Stock From Part Where ID = " & Bolt.ID))
        ' After the save nothing is pending, so no movement is returned.
        Assert.Null(Bolt.AddStockMovementForAccumulatedMovementsSinceLastSave(Now))
    End Sub

    <Fact>
    Public Sub StockMovementsAreAddedAndRemovedWithTheStock()
        MakeAssembly()
        DataStore.SupplierNew("Acme")
        ' With Bolt selected, the details panel's stock button opens Bolt's movement dialog.
        MainForm.trv.SelectedNode = General.FindNodeByTag(MainForm.trv.Nodes, Bolt)

        WithDialogs(Sub() MainForm.pd.btnStockAdj.PerformClick(),
                    Sub(frm)
                        Dim MovementForm As frmStockMovement = frm
                        MovementForm.ntbQty.Text = "5"
                        ' Index 1 is the supplier asserted later as "Acme".
                        MovementForm.cboSupplier.SelectedIndex = 1
                        MovementForm.txtReason.Text = "Delivery"
                        MovementForm.btnAdd.PerformClick()
                    End Sub)
        ' 10 loose + 5 delivered = 15.
        Assert.Equal(15.0, Scalar("Select Stock From Part Where ID = " & Bolt.ID))
        Assert.Equal("15", MainForm.pd.txtStock.Text)

        WithDialogs(Sub() MainForm.pd.btnStockAdj.PerformClick(),
                    Sub(frm)
                        If TypeOf frm Is frmStockMovement Then
                            Dim MovementForm As frmStockMovement = frm
                            ' Columns 1 to 3 hold the quantity, the stock after the movement, and
                            ' the supplier joined with the reason.
                            Assert.Equal({"5", "15", "Acme - Delivery"}, {1, 2, 3}.Select(Function(i) MovementForm.lv.Items(0).SubItems(i).Text).ToArray())
                            If MovementForm.lv.Items.Count = 1 Then
                                MovementForm.lv.Items(0).Selected = True
                                MovementForm.btnRemove.PerformClick()
                            End If
                            MovementForm.Close()
                        Else
                            ' The removal is confirmed.
                            Click(frm, "Yes")
                        End If
                    End Sub)

        ' Removing the movement takes its 5 back off the stock and deletes its row.
        Assert.Equal(10.0, Scalar("Select Stock From Part Where ID = " & Bolt.ID))
        Assert.Equal(0L, Scalar("Select Count(*) From PartStockMovement Where Part = " & Bolt.ID))
    End Sub

    <Fact>
    Public Sub AnEditedMovementIsStoredWithAPointWhateverTheCulture()
        MakeAssembly()
        Assert.Empty(Bolt.StockMovements)
        Dim Movement As PartStockMovement = Bolt.AddStockMovement(5, Now)
        Dim Culture As Globalization.CultureInfo = Threading.Thread.CurrentThread.CurrentCulture
        ' Under de-DE, 1.5 is written as "1,5". The Finally restores the culture so later tests
        ' are not run under it.
        Threading.Thread.CurrentThread.CurrentCulture = New Globalization.CultureInfo("de-DE")
        Try
            Movement.Quantity = 1.5
            Movement.SaveChangesToDB()
        Finally
            Threading.Thread.CurrentThread.CurrentCulture = Culture
        End Try

        Assert.Equal(1.5, Scalar("Select Quantity From PartStockMovement"))
    End Sub

    <Fact>
    Public Sub AZeroMovementIsAskedAboutFirst()
        MakeAssembly()
        MainForm.trv.SelectedNode = General.FindNodeByTag(MainForm.trv.Nodes, Bolt)

        WithDialogs(Sub() MainForm.pd.btnStockAdj.PerformClick(),
                    Sub(frm)
                        If TypeOf frm Is frmStockMovement Then
                            ' The first call clicks Add with no quantity. Answering No leaves the
                            ' movement dialog open, so it is handed back here; by then one message
                            ' is recorded, so the dialog is closed.
                            If Messages.Count = 0 Then CType(frm, frmStockMovement).btnAdd.PerformClick() Else frm.Close()
                        Else
                            Click(frm, "No")
                        End If
                    End Sub)

        Assert.Equal("Add a stock movement with zero quantity?", Messages.Single())
        Assert.Equal(0L, Scalar("Select Count(*) From PartStockMovement"))
    End Sub
End Class

Imports System.IO

Public Class ShoppingListTests
    Inherits DatabaseTest

    ''' <summary>
    ''' Set by MakeAssembly and used by the tests that call it.
    ''' </summary>
    Private Frame, Bolt, Nut As Part

    ''' <summary>Frame (in "Assemblies") made of 2 Bolts and a Nut, at the root; Bolt costs 0.5 a piece, MOQ 10.</summary>
    Private Sub MakeAssembly()
        ' Frame goes into a new "Assemblies" category. Bolt and Nut have no category, so they sit
        ' at the inventory root.
        Frame = DataStore.InventoryHelper_.PartNew(DataStore.InventoryHelper_.CategoryNew(Nothing, "Assemblies"), "Frame")
        Bolt = DataStore.InventoryHelper_.PartNew(Nothing, "Bolt")
        Nut = DataStore.InventoryHelper_.PartNew(Nothing, "Nut")
        ' AddChild returns the assembly entry. Its Quantity of 2 means each Frame takes two Bolts,
        ' while Nut keeps a quantity of one, as the 3-frame list (Nut:3) shows.
        Frame.AddChild(Bolt).Quantity = 2
        Frame.AddChild(Nut)
        With Bolt.AddSupplier(DataStore.SupplierNew("Acme"))
            .Cost = 0.5
            .MOQ = 10
        End With
        ' Writes the supplier cost and MOQ just set on Bolt.
        Bolt.SavePartSuppliersToDB()
        ' Shown after the data is made, so its tree holds these parts for the node lookups the
        ' tests do.
        MainForm.Show()
    End Sub

    ''' <summary>Answers the shopping list name prompt with Name.</summary>
    Private Shared Sub AnswerInputBox(ByVal frm As Form, ByVal Name As String)
        ' The name prompt is found by its controls rather than its type. Its first text box gets
        ' the name, and the button whose caption reads OK once the & access-key marker is removed
        ' gets pressed.
        Dim Box As TextBox = AllControls(frm).OfType(Of TextBox).First()
        Box.Text = Name
        AllControls(frm).OfType(Of Button).First(Function(b) b.Text.Replace("&", "") = "OK").PerformClick()
    End Sub

    Private Shared Function AllControls(ByVal Parent As Control) As IEnumerable(Of Control)
        ' Flattens the control tree depth-first, each control followed by all of its descendants,
        ' so controls nested in panels are found too.
        Return Parent.Controls.Cast(Of Control).SelectMany(Function(c) {c}.Concat(AllControls(c)))
    End Function

    ''' <summary>
    ''' Selects Part's node in the main tree and runs the part menu's Shopping List command. The
    ''' stock dialog gets Required as its quantity, and any other dialog is taken as the name
    ''' prompt. Returns the list with that name, or Nothing if none was made.
    ''' </summary>
    Private Function GenerateShoppingList(ByVal Part As Part, ByVal Required As String, ByVal Name As String) As ShoppingList
        MainForm.trv.SelectedNode = General.FindNodeByTag(MainForm.trv.Nodes, Part)
        WithDialogs(Sub() MainForm.cmsPartShoppingList.PerformClick(),
                    Sub(frm)
                        If TypeOf frm Is frmStock Then
                            CType(frm, frmStock).txtSWQ.Text = Required
                            CType(frm, frmStock).btnOK.PerformClick()
                        Else
                            AnswerInputBox(frm, Name)
                        End If
                    End Sub)
        Return DataStore.ShoppingLists.FirstOrDefault(Function(l) l.Name = Name)
    End Function

    <Fact>
    Public Sub GenerateShoppingListMakesTheListAndOpensItsWindow()
        MakeAssembly()

        Dim List As ShoppingList = GenerateShoppingList(Frame, "3", "Three frames")

        ' One stored row carries the name given at the prompt.
        Assert.Equal("Three frames", Scalar("Select Name From ShoppingList"))
        ' For 3 frames: Frame 3, Bolt 3 × 2 = 6 and Nut 3 × 1 = 3, with the assembly first and
        ' then its children in order.
        Assert.Equal({"Frame:3", "Bolt:6", "Nut:3"}, List.Parts.Select(Function(p) p.Part.Name & ":" & p.Get).ToArray())
        ' One part row per list entry, three in all.
        Assert.Equal(3L, Scalar("Select Count(*) From ShoppingListPart Where ShoppingList = " & List.ID))
        Dim Window As frmShoppingList = MainForm.MdiChildren.OfType(Of frmShoppingList).Single()
        ' The opened window holds the very list object returned, in its Tag.
        Assert.Same(List, Window.Tag)
        ' Only Bolt has a cost. Its 6 are rounded up to the MOQ of 10, and 10 × 0.5 = 5. Without
        ' the rounding the total would be 3.
        Assert.Equal("Total Cost: 5", Window.lblTotCost.Text)
        Assert.Equal(DateTime.Today, List.DateCreated.Date)
        ' The creation date is today both in memory and in the stored row.
        Assert.Equal(DateTime.Today, CDate(Scalar("Select Date From ShoppingList")).Date)
    End Sub

    <Fact>
    Public Sub AnEmptyNameKeepsTheDialogOpen()
        MakeAssembly()
        MainForm.trv.SelectedNode = General.FindNodeByTag(MainForm.trv.Nodes, Frame)
        ' Counts how often the stock dialog is confirmed.
        Dim Asked As Integer = 0

        WithDialogs(Sub() MainForm.cmsPartShoppingList.PerformClick(),
                    Sub(frm)
                        ' The name prompt gets an empty name. A later stock dialog is cancelled
                        ' rather than confirmed again, so Asked stays 1 and no list is stored.
                        If TypeOf frm IsNot frmStock Then
                            AnswerInputBox(frm, "")
                        ElseIf Asked = 0 Then
                            Asked += 1
                            CType(frm, frmStock).btnOK.PerformClick()
                        Else
                            CType(frm, frmStock).btnCancel.PerformClick()
                        End If
                    End Sub)

        Assert.Equal(1, Asked)
        Assert.Equal(0L, Scalar("Select Count(*) From ShoppingList"))
    End Sub

    <Fact>
    Public Sub TheMenuListsTheListsNewestFirstAndOpensOneWindowEach()
        MakeAssembly()
        ' Older is made first, so Newer is the later one.
        DataStore.ShoppingListNew(Nothing, "Older")
        Dim Newer As ShoppingList = DataStore.ShoppingListNew(Nothing, "Newer")

        ' Calls the main form's drop-down handler by name, as opening the menu would, so the items
        ' are rebuilt from the saved lists.
        Raise(MainForm, "tsmiShoppingLists_DropDownOpening", MainForm.tsmiShoppingLists, EventArgs.Empty)
        ' The first four drop-down items are fixed entries. The saved lists follow from index 4,
        ' newest first, so item 4 is Newer.
        Dim Item As ToolStripItem = MainForm.tsmiShoppingLists.DropDownItems(4)
        Assert.Equal({"Newer", "Older"}, MainForm.tsmiShoppingLists.DropDownItems.Cast(Of ToolStripItem).Skip(4).Select(Function(i) i.Text).ToArray())
        ' Clicking the same list twice must reuse its window; Single below fails if a second
        ' window opened.
        Raise(MainForm, "tsmiShoppingLists_DropDownItemClicked", MainForm.tsmiShoppingLists, New ToolStripItemClickedEventArgs(Item))
        Raise(MainForm, "tsmiShoppingLists_DropDownItemClicked", MainForm.tsmiShoppingLists, New ToolStripItemClickedEventArgs(Item))

        Assert.Same(Newer, MainForm.MdiChildren.OfType(Of frmShoppingList).Single().Tag)
    End Sub

    <Fact>
    Public Sub ManageShoppingListsRenamesMergesAndDeletes()
        MakeAssembly()
        ' Bolts is made before Frame, so the manager lists Frame first.
        GenerateShoppingList(Bolt, "4", "Bolts")
        GenerateShoppingList(Frame, "1", "Frame")
        MainForm.tsmiManageShoppingLists.PerformClick()
        Dim Manager As frmShoppingLists = MainForm.MdiChildren.OfType(Of frmShoppingLists).Single()
        Assert.Equal({"Frame", "Bolts"}, Manager.lv.Items.Cast(Of ListViewItem).Select(Function(i) i.Text).ToArray())

        ' Renames item 1 (Bolts) to "Spare bolts", as a finished label edit would.
        Raise(Manager, "lv_AfterLabelEdit", Manager.lv, New LabelEditEventArgs(1, "Spare bolts"))
        Manager.lv.Items(0).Selected = True
        Manager.lv.Items(1).Selected = True
        ' Merging both selected lists makes a new list, named from the two, which goes to the top.
        Manager.cmsMerge.PerformClick()

        Dim Merged As ShoppingList = DataStore.ShoppingLists(0)
        Assert.Equal("Merge: Frame & Spare bolts", Merged.Name)
        ' Bolt 6 is the 4 from Spare bolts plus 2 for the one Frame. Frame and Nut come only from
        ' the Frame list.
        Assert.Equal({"Frame:1", "Bolt:6", "Nut:1"}, Merged.Parts.Select(Function(p) p.Part.Name & ":" & p.Get).ToArray())
        Assert.Equal("Merge: Frame & Spare bolts", Manager.lv.Items(0).Text)
        ' The open window of the renamed list shows the new name in its caption.
        Assert.Equal("Shopping List - Spare bolts", MainForm.MdiChildren.OfType(Of frmShoppingList).Single(Function(f) f.Tag.Name = "Spare bolts").Text)

        ' The selection is reset so that only the merged list, now item 0, is deleted; Yes
        ' confirms.
        Manager.lv.SelectedItems.Clear()
        Manager.lv.Items(0).Selected = True
        WithDialogs(Sub() Manager.cmsDelete.PerformClick(), Sub(frm) Click(frm, "Yes"))
        ' Deleting a list also removes its part rows.
        Assert.Equal(0L, Scalar("Select Count(*) From ShoppingListPart Where ShoppingList = " & Merged.ID))
        Assert.Equal(2, Manager.lv.Items.Count)
        Manager.lv.Items(0).Selected = True
        ' Item 0 is now Frame. Deleting it also closes its open window.
        WithDialogs(Sub() Manager.cmsDelete.PerformClick(), Sub(frm) Click(frm, "Yes"))
        Assert.Empty(MainForm.MdiChildren.OfType(Of frmShoppingList).Where(Function(f) f.Tag.Name = "Frame"))
        ' Every step above must leave data that VerifyDataIntegrity reports nothing on.
        Assert.Equal("", DB.VerifyDataIntegrity())
    End Sub

    <Fact>
    Public Sub AListWindowGroupsByFolderHidesRemovesAndExports()
        MakeAssembly()
        Dim List As ShoppingList = GenerateShoppingList(Frame, "1", "Frame")
        Dim Window As frmShoppingList = MainForm.MdiChildren.OfType(Of frmShoppingList).Single()
        ' The new list starts with assemblies hidden, so only the root group (Bolt, Nut) shows.
        Assert.Equal({"(Inventory Root)"}, Window.lvList.Groups.Cast(Of ListViewGroup).Select(Function(g) g.Header).ToArray())
        ' The click turns the assembly filter off, which brings Frame in under its own category
        ' group.
        Window.tsmiHideAssemblies.PerformClick()
        Assert.Equal({"Assemblies", "(Inventory Root)"}, Window.lvList.Groups.Cast(Of ListViewGroup).Select(Function(g) g.Header).ToArray())
        ' The stored filter byte holds the two other flags, with Assemblies cleared.
        Assert.Equal(CByte(ShoppingListFilter.GetSmallerThanEqualToZero Or ShoppingListFilter.VirtualParts), Scalar("Select Filter From ShoppingList"))
        ' For one frame Bolt shows 2, 0, 0 and 2, then 10 and 10, which follow from the MOQ of 10.
        Assert.Equal({"Bolt", "2", "0", "0", "2", "10", "10"}, Window.lvList.Items(1).SubItems.Cast(Of ListViewItem.ListViewSubItem).Select(Function(s) s.Text).ToArray())

        ' Clicking again hides Frame once more.
        Window.tsmiHideAssemblies.PerformClick()
        Assert.Equal({"Bolt", "Nut"}, Window.lvList.Items.Cast(Of ListViewItem).Select(Function(i) i.Text).ToArray())
        Window.lvList.Items(1).Selected = True
        ' Removing the selected Nut entry asks for confirmation first.
        WithDialogs(Sub() Window.cmsListRemove.PerformClick(), Sub(frm) Click(frm, "Yes"))
        Assert.Equal({"Bolt"}, Window.lvList.Items.Cast(Of ListViewItem).Select(Function(i) i.Text).ToArray())
        ' Two rows remain: Bolt and the hidden Frame entry. Hiding doesn't delete.
        Assert.Equal(2L, Scalar("Select Count(*) From ShoppingListPart"))

        Dim File As String = Path.GetTempFileName()
        Using Export As New frmShoppingListExport(Nothing)
            ' Only the ticked fields are exported, beginning with the header line.
            Export.clstFields.SetItemChecked(0, True)
            Export.clstFields.SetItemChecked(6, True)
            Export.clstFields.SetItemChecked(7, True)
            Window.WriteCSV(Export, File)
        End Using
        ' Each group heading is a line of its own. Every cell goes through PrepCSV, which quotes
        ' it with a leading space.
        Assert.Equal({"Name,Get,MOQ,Supplier,Cost", """ (Inventory Root)""", """ Bolt"","" 10"","" 10"","" Acme"","" 0.5"""}, IO.File.ReadAllLines(File))
        IO.File.Delete(File)
    End Sub

    <Fact>
    Public Sub MergingListsThatShareAPartAddsTheLooseQuantitiesOnce()
        MakeAssembly()
        ' First covers one Frame. Second covers one Bolt, made after Bolt's reserve stock is
        ' raised to 3.
        Dim First As ShoppingList = DataStore.ShoppingListNew(New StockWorkingPart(Frame), "First")
        Bolt.ReserveStockLevel = 3
        Dim Second As ShoppingList = DataStore.ShoppingListNew(New StockWorkingPart(Bolt), "Second")

        Dim Merged As ShoppingList = DataStore.ShoppingListMerge(First, Second)

        ' Bolt: 2 loose for the frame and 1 of its own, with the larger safety amount (3) once.
        Assert.Equal({"Frame:1", "Bolt:6", "Nut:1"}, Merged.Parts.Select(Function(p) p.Part.Name & ":" & p.Get).ToArray())
        ' Index 1 is the Bolt entry, after Frame as in the first list.
        Assert.Equal(3.0F, Merged.Parts(1).PartSAF)
        ' Merged into the first list, its Bolt entry gets the same.
        First.MergeWith(Second)
        Assert.Equal(6.0F, First.FindShoppingListPartByPart(Bolt).Get)
    End Sub

    <Fact>
    Public Sub AFilterFlagSetTwiceStaysSetAndIsStored()
        Dim List As ShoppingList = DataStore.ShoppingListNew(Nothing, "List")
        ' Cleared first so the checks start from no flags.
        List.Filter = ShoppingListFilter.None

        ' The indexed Filter sets or clears a single flag. Setting or clearing it again leaves it
        ' as it is rather than toggling it.
        List.Filter(ShoppingListFilter.VirtualParts) = True
        List.Filter(ShoppingListFilter.VirtualParts) = True
        List.Filter(ShoppingListFilter.Assemblies) = True
        List.Filter(ShoppingListFilter.Assemblies) = False
        List.Filter(ShoppingListFilter.Assemblies) = False

        Assert.Equal(ShoppingListFilter.VirtualParts, List.Filter)
        Assert.True(List.Filter(ShoppingListFilter.VirtualParts))
        ' Each change reaches the stored Filter byte.
        Assert.Equal(CByte(ShoppingListFilter.VirtualParts), Scalar("Select Filter From ShoppingList"))
    End Sub

    <Fact>
    Public Sub AChangedEntryUpdatesTheTotalAndTheFilteredView()
        MakeAssembly()
        Dim List As ShoppingList = DataStore.ShoppingListNew(New StockWorkingPart(Frame), "List")
        ' With only this flag set, an entry whose Get drops to zero or below leaves the filtered
        ' view.
        List.Filter = ShoppingListFilter.GetSmallerThanEqualToZero
        Dim Changes As New List(Of String)
        ' Records the name of each property change the list raises.
        AddHandler List.PropertyChanged, Sub(s, e) Changes.Add(e.PropertyName)

        List.FindShoppingListPartByPart(Nut).Get = 0

        ' One changed Get raises changes for both the filtered view and the total, maybe more than
        ' once each, hence Distinct.
        Assert.Equal({"FilteredParts", "TotalCost"}, Changes.Distinct())
        Assert.Null(List.FindFilteredShoppingListPartByPart(Nut))
        ' A deleted part leaves the list and its filtered view.
        MainForm.trv.SelectedNode = General.FindNodeByTag(MainForm.trv.Nodes, Bolt)
        ' Deletes Bolt from the inventory, confirmed with Yes.
        WithDialogs(Sub() MainForm.cmsPartDelete.PerformClick(), Sub(frm) Click(frm, "Yes"))
        Assert.Null(List.FindFilteredShoppingListPartByPart(Bolt))
        ' Only Frame and Nut remain, so the deleted part left the list as well.
        Assert.Equal(2, List.Parts.Count)
    End Sub

    <Fact>
    Public Sub TheMOQGetRoundsUpToTheMinimumOrder()
        ' Needs of zero or below pass through unchanged. With the flag False, 3 is raised to the
        ' minimum 10 while 25 stays 25. With it True, 25 is rounded up to the next multiple, 30.
        ' An MOQ of 0 leaves 25 as it is.
        Assert.Equal(-2.0F, ManufacturingCore.General.CalculateMOQGet(-2, 10, True))
        Assert.Equal(0.0F, ManufacturingCore.General.CalculateMOQGet(0, 10, True))
        Assert.Equal(10.0F, ManufacturingCore.General.CalculateMOQGet(3, 10, False))
        Assert.Equal(30.0F, ManufacturingCore.General.CalculateMOQGet(25, 10, True))
        Assert.Equal(25.0F, ManufacturingCore.General.CalculateMOQGet(25, 10, False))
        Assert.Equal(25.0F, ManufacturingCore.General.CalculateMOQGet(25, 0, True))
    End Sub

    <Fact>
    Public Sub CSVCellsAreQuotedWithQuotesDoubledAndLineBreaksFolded()
        ' Each cell is quoted, with a space after the opening quote. Inner quotes are doubled, a
        ' line break becomes a space, and a comma stays inside the quotes.
        Assert.Equal(""" a""""b""", General.PrepCSV("a""b"))
        Assert.Equal(""" one two""", General.PrepCSV("one" & vbCrLf & "two"))
        Assert.Equal(""" 1,5""", General.PrepCSV("1,5"))
    End Sub

    <Fact>
    Public Sub TheDynamicShoppingListFollowsItsSources()
        MakeAssembly()
        MainForm.trv.SelectedNode = General.FindNodeByTag(MainForm.trv.Nodes, Frame)
        ' Adds Frame as a source of the dynamic shopping list and opens its window.
        MainForm.cmsPartDSL.PerformClick()
        Dim Window As frmDynamicShoppingList = MainForm.MdiChildren.OfType(Of frmDynamicShoppingList).Single()
        Dim DSL As DynamicShoppingList = DataStore.DynamicShoppingList
        ' With the filter cleared, assemblies show too.
        DSL.Filter = ShoppingListFilter.None

        ' A label edit on the source sets its required quantity to 3, which is saved. The list
        ' follows: Frame 3, Bolt 6, Nut 3.
        Raise(Window, "lvSource_AfterLabelEdit", Window.lvSource, New LabelEditEventArgs(0, "3"))
        Assert.Equal(3.0, Scalar("Select Required From DynamicShoppingListPart"))
        Assert.Equal({"Frame:3", "Bolt:6", "Nut:3"}, CType(DSL.FilteredListParts, IEnumerable(Of DSLListPart)).Select(Function(p) p.Part.Name & ":" & p.Required).ToArray())
        ' The total is 5: 6 bolts rounded up to the MOQ of 10, at 0.5 each.
        Assert.Equal(5.0F, DSL.TotalCost)

        ' Hiding assemblies drops Frame from the view.
        DSL.Filter(ShoppingListFilter.Assemblies) = True
        Assert.Equal({"Bolt", "Nut"}, CType(DSL.FilteredListParts, IEnumerable(Of DSLListPart)).Select(Function(p) p.Part.Name).ToArray())
        ' Unchecking the source stores Enabled as False, and all of its parts leave the view.
        Window.lvSource.Items(0).Checked = False
        Assert.Equal(False, Scalar("Select Enabled From DynamicShoppingListPart"))
        Assert.Empty(DSL.FilteredListParts)

        Window.lvSource.Items(0).Selected = True
        ' Removing the source deletes its row. After a reload there is no source to read back.
        WithDialogs(Sub() Window.cmsSourceRemove.PerformClick(), Sub(frm) Click(frm, "Yes"))
        Assert.Equal(0L, Scalar("Select Count(*) From DynamicShoppingListPart"))
        MainForm.tsmiDataReload.PerformClick()
        Assert.Empty(DataStore.DynamicShoppingList.SourceParts)
    End Sub

    <Fact>
    Public Sub ADynamicListEntryCountsTheAssembledStockOfAnAddedAssemblyPart()
        MakeAssembly()
        ' 25 bolts are wanted. With an MOQ of 10 the flagged rounding gives 30.
        Dim ListPart As New DSLListPart(Bolt, 25)
        Assert.Equal(30.0F, ListPart.MOQGet)
        Dim BoltInFrame As AssemblyPart = Frame.Children.Single(Function(c) c.Part Is Bolt)
        ' Eight bolts are already built into frames.
        BoltInFrame.AssembledStock = 8

        ListPart.AssemblyParts.Add(BoltInFrame)

        ' Get is 25 − 8 = 17. MOQGet rounds 17 up to 20.
        Assert.Equal(17.0F, ListPart.Get)
        Assert.Equal(20.0F, ListPart.MOQGet)
    End Sub

    <Fact>
    Public Sub AClosedDynamicShoppingListWindowLetsGoOfTheList()
        MakeAssembly()
        MainForm.tsmiDynamicShoppingList.PerformClick()
        Dim Closed As frmDynamicShoppingList = MainForm.MdiChildren.OfType(Of frmDynamicShoppingList).Single()
        Closed.Close()
        ' Still listening, the closed window would Invoke into itself after the next change and end
        ' the program.
        Dim Listeners As [Delegate] = GetType(DynamicShoppingList).GetField("PropertyChangedEvent", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic).GetValue(DataStore.DynamicShoppingList)
        ' Reads the event's private delegate field by reflection. An empty field means no
        ' listeners and is treated as an empty list.
        Assert.DoesNotContain(Closed, If(Listeners?.GetInvocationList(), {}).Select(Function(d) d.Target))
    End Sub

    <Fact>
    Public Sub TheDynamicShoppingListGroupsByFolderOrBySupplier()
        MakeAssembly()
        DataStore.DynamicShoppingList.Filter = ShoppingListFilter.None
        ' Adding Frame also opens the dynamic list window, which Single then finds.
        MainForm.AddPartToDynamicShoppingList(Frame)
        Dim Window As frmDynamicShoppingList = MainForm.MdiChildren.OfType(Of frmDynamicShoppingList).Single()

        ' Folder view groups the entries by category.
        Window.tsbFolderView.PerformClick()
        Assert.Equal({"Assemblies", "(Inventory Root)"}, Window.lvList.Groups.Cast(Of ListViewGroup).Select(Function(g) g.Header).ToArray())
        ' Renaming Frame's category in the main tree updates the group header at once.
        Raise(MainForm, "trv_AfterLabelEdit", MainForm.trv, New NodeLabelEditEventArgs(General.FindNodeByTag(MainForm.trv.Nodes, Frame.Category), "Frames"))
        Assert.Equal({"Frames", "(Inventory Root)"}, Window.lvList.Groups.Cast(Of ListViewGroup).Select(Function(g) g.Header).ToArray())
        ' Supplier view puts Bolt under Acme and the parts that have no supplier under a group of
        ' their own.
        Window.tsbSupplierView.PerformClick()
        Assert.Equal({"(Supplier not specified)", "Acme"}, Window.lvList.Groups.Cast(Of ListViewGroup).Select(Function(g) g.Header).ToArray())
        Assert.Equal({"Bolt"}, Window.lvList.Groups(1).Items.Cast(Of ListViewItem).Select(Function(i) i.Text).ToArray())

        Window.lvSource.Items(0).Selected = True
        ' With a source selected, opening its menu makes Find in Inventory available.
        Raise(Window, "cmsSource_Opening", Window.cmsSource, New ComponentModel.CancelEventArgs())
        Assert.True(Window.cmsSourceFindInInventory.Available)
    End Sub
End Class

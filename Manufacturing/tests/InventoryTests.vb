''' <summary>
''' Drives the main window's inventory tree the way a user would. Folders and parts are made through
''' InventoryHelper_ and the window is shown. Then menu items, the details panel and handlers raised
''' by name change the data. Each test checks both the tree and the Part, Category and PartSupplier
''' rows. MakeInventory comes first in the tests that use it: it shows the window and expands every
''' folder, so child nodes lie on screen where the DragDrop helper aims its screen points. Dialogs
''' are answered through WithDialogs, and their texts are read back from Messages.
''' </summary>
Public Class InventoryTests
    Inherits DatabaseTest

    Private ReadOnly Property trv As TreeView
        Get
            Return MainForm.trv
        End Get
    End Property

    ''' <summary>A folder "Fasteners" holding "Bolts" (with "M3 Bolt") and "Nut", and "Frame" at the root.</summary>
    Private Sub MakeInventory()
        ' The root lists Fasteners before Frame; Fasteners holds Bolts at index 0 and Nut at index
        ' 1, the indices the tests use.
        Dim Fasteners As Category = DataStore.InventoryHelper_.CategoryNew(Nothing, "Fasteners")
        DataStore.InventoryHelper_.PartNew(DataStore.InventoryHelper_.CategoryNew(Fasteners, "Bolts"), "M3 Bolt")
        DataStore.InventoryHelper_.PartNew(Fasteners, "Nut")
        DataStore.InventoryHelper_.PartNew(Nothing, "Frame")
        MainForm.Show()
        ' Expanding gives every node visible bounds, which the drag helpers and the in-place label
        ' edit rely on.
        trv.ExpandAll()
    End Sub

    ''' <summary>Drops a node on another (Nothing: empty space) as a mouse drag would.</summary>
    Private Sub DragDrop(ByVal Dragged As TreeNode, ByVal Destination As TreeNode)
        ' Nothing aims near the bottom-left of the client area, empty space below the nodes, and
        ' such a drop lands on the root.
        Dim At As Point = If(Destination Is Nothing, New Point(5, trv.ClientSize.Height - 5), New Point(Destination.Bounds.X + 2, Destination.Bounds.Y + 2))
        At = trv.PointToScreen(At)
        ' The handler receives a Move drag carrying the TreeNode itself, as from a drag inside
        ' this tree.
        Raise(MainForm, "trv_DragDrop", trv, New DragEventArgs(New DataObject(Dragged), 0, At.X, At.Y, DragDropEffects.Move, DragDropEffects.Move))
    End Sub

    <Fact>
    Public Sub NewFolderAndNewPartGoIntoTheCurrentFolder()
        MainForm.Show()
        ' With nothing selected, the first folder goes to the root; selecting it then makes the
        ' context-menu folder and the toolbar part go inside it.
        MainForm.tsmiNewCategory.PerformClick()
        trv.SelectedNode = trv.Nodes(0)
        MainForm.cmsPartNewCategory.PerformClick()
        MainForm.tsmiNewPart.PerformClick()

        Assert.Equal({"New Folder", "New Part"}, Texts(trv.Nodes(0).Nodes))
        ' Exactly one folder sits under a root folder, and the new part's Category is that root
        ' folder's ID.
        Assert.Equal(1L, Scalar("Select Count(*) From Category Where Parent In (Select ID From Category Where Parent = 0)"))
        Assert.Equal(CInt(Scalar("Select ID From Category Where Parent = 0")), Scalar("Select Category From Part Where Name = 'New Part'"))
    End Sub

    <Fact>
    Public Sub RenameInPlaceKeepsTheNameAndRefusesAnEmptyOne()
        MakeInventory()
        Dim Node As TreeNode = trv.Nodes(0)

        ' Renaming Fasteners to Fixings is written to its Category row.
        Raise(MainForm, "trv_AfterLabelEdit", trv, New NodeLabelEditEventArgs(Node, "Fixings"))
        Dim Empty As New NodeLabelEditEventArgs(Node.Nodes(1), "")
        Node.Expand()
        ' BeginEdit puts Nut into edit mode, as for a real in-place edit; the empty label is
        ' refused through CancelEdit, and the part keeps its name.
        Node.Nodes(1).BeginEdit()
        Raise(MainForm, "trv_AfterLabelEdit", trv, Empty)

        Assert.True(Empty.CancelEdit)
        Assert.Equal("Fixings", Scalar("Select Name From Category Where Parent = 0"))
        Assert.Equal(1L, Scalar("Select Count(*) From Part Where Name = 'Nut'"))
    End Sub

    <Fact>
    Public Sub DeletingAFolderAsksFirstAndTakesEverythingInIt()
        MakeInventory()
        trv.SelectedNode = trv.Nodes(0)

        ' No leaves all three parts in place; Yes deletes the folder with everything in it, after
        ' the warning shown first.
        WithDialogs(Sub() MainForm.cmsPartDelete.PerformClick(), Sub(frm) Click(frm, "No"))
        Assert.Equal(3L, Scalar("Select Count(*) From Part"))
        WithDialogs(Sub() MainForm.cmsPartDelete.PerformClick(), Sub(frm) Click(frm, "Yes"))

        Assert.StartsWith("All sub-folders and parts will be deleted!", Messages(0))
        Assert.Equal({"Frame"}, Texts(trv.Nodes))
        Assert.Equal("Frame", Scalar("Select Name From Part"))
        Assert.Equal(0L, Scalar("Select Count(*) From Category"))
    End Sub

    <Fact>
    Public Sub DraggingMovesPartsAndFoldersButNotAFolderIntoItsOwnSubFolder()
        MakeInventory()
        Dim Fasteners As TreeNode = trv.Nodes(0)
        Dim Bolts As TreeNode = Fasteners.Nodes(0)

        ' Only this first drop, Fasteners onto its own sub-folder, is refused with a dialog; Frame
        ' then goes into Fasteners and Bolts goes to the root.
        WithDialogs(Sub() DragDrop(Fasteners, Bolts), Sub(frm) Click(frm, "OK"))
        DragDrop(trv.Nodes(1), Fasteners)
        DragDrop(Bolts, Nothing)

        Assert.Equal("A folder cannot be a child or sub-child of itself.", Messages.Single())
        Assert.Equal({"Fasteners", "Bolts"}, Texts(trv.Nodes))
        Assert.Equal({"Nut", "Frame"}, Texts(Fasteners.Nodes))
        Assert.Equal(CInt(Scalar("Select ID From Category Where Name = 'Fasteners'")), Scalar("Select Category From Part Where Name = 'Frame'"))
        ' A root folder stores Parent 0.
        Assert.Equal(0, Scalar("Select Parent From Category Where Name = 'Bolts'"))
    End Sub

    <Fact>
    Public Sub NothingCanBeDroppedOntoAPart()
        MakeInventory()
        Dim Nut As TreeNode = trv.Nodes(0).Nodes(1)
        Dim At As Point = trv.PointToScreen(New Point(Nut.Bounds.X + 2, Nut.Bounds.Y + 2))
        Dim e As New DragEventArgs(New DataObject(trv.Nodes(1)), 0, At.X, At.Y, DragDropEffects.Move, DragDropEffects.Move)

        ' Only DragOver is raised; over a part node it sets Effect to None, which stops the drop
        ' before DragDrop would run.
        Raise(MainForm, "trv_DragOver", trv, e)

        Assert.Equal(DragDropEffects.None, e.Effect)
    End Sub

    <Fact>
    Public Sub TheSearchBoxShowsOnlyMatchingPartsAndTheirFolders()
        MakeInventory()
        ' GotFocus is raised first, as when a user enters the box.
        Raise(MainForm, "txtFilter_GotFocus", MainForm.txtFilter, EventArgs.Empty)

        ' The tree is not refilled at once, so WaitFor polls until one root node is left; the
        ' match ignores case.
        MainForm.txtFilter.Text = "BOLT"
        WaitFor(Function() trv.Nodes.Count = 1)
        Assert.Equal({"Bolts"}, Texts(trv.Nodes(0).Nodes))
        Assert.Equal({"M3 Bolt"}, Texts(trv.Nodes(0).Nodes(0).Nodes))

        ' Down from the search box moves the selection to the first tree node.
        Raise(MainForm, "txtFilter_KeyDown", MainForm.txtFilter, New KeyEventArgs(Keys.Down))
        Assert.Same(trv.Nodes(0), trv.SelectedNode)

        ' Up in a tree that the search left empty returns to the search box.
        MainForm.txtFilter.Text = "reszzz"
        WaitFor(Function() trv.Nodes.Count = 0)
        Raise(MainForm, "txtFilter_KeyDown", MainForm.txtFilter, New KeyEventArgs(Keys.Down))
        Raise(MainForm, "trv_KeyDown", trv, New KeyEventArgs(Keys.Up))
        ' Up from the empty tree returns to the box and selects its whole text, six characters for
        ' reszzz.
        Assert.Equal(6, MainForm.txtFilter.SelectionLength)

        MainForm.btnFilterClear.PerformClick()
        WaitFor(Function() trv.Nodes.Count = 2)
        ' Clearing brings back the full tree of two root nodes and the Search Inventory text.
        Assert.Equal("Search Inventory", MainForm.txtFilter.Text)
    End Sub

    <Fact>
    Public Sub TheFilterMatchesAnyPartOfTheNameAndDropsEmptyFolders()
        MakeInventory()
        Dim Tree As New TreeView

        ' A fresh TreeView checks the filter apart from the main window: ut matches Nut inside the
        ' name, and Bolts is left out because nothing in it matches.
        General.FillInventory(DataStore.Inventory, Tree, "ut")

        Assert.Equal({"Fasteners"}, Texts(Tree.Nodes))
        Assert.Equal({"Nut"}, Texts(Tree.Nodes(0).Nodes))
    End Sub

    <Fact>
    Public Sub NextAndPreviousPartSkipFolders()
        MakeInventory()
        trv.SelectedNode = trv.Nodes(0)

        ' Next walks parts in tree order and skips folders: from Fasteners it goes to M3 Bolt,
        ' then Nut, then Frame. At the last part it stays, and Previous from Frame skips back to
        ' Nut.
        MainForm.tsmiSelectNext.PerformClick()
        Assert.Equal("M3 Bolt", trv.SelectedNode.Text)
        MainForm.tsmiSelectNext.PerformClick()
        MainForm.tsmiSelectNext.PerformClick()
        Assert.Equal("Frame", trv.SelectedNode.Text)
        MainForm.tsmiSelectNext.PerformClick()
        Assert.Equal("Frame", trv.SelectedNode.Text)
        MainForm.tsmiSelectPrevious.PerformClick()
        Assert.Equal("Nut", trv.SelectedNode.Text)
    End Sub

    <Fact>
    Public Sub TotalStockValueUsesTheFirstSuppliersCostAndIsZeroWithoutSuppliers()
        MakeInventory()
        ' No part has stock or suppliers yet, so the first report is 0.00.
        WithDialogs(Sub() MainForm.tsmiTotalStockValue.PerformClick(), Sub(frm) Click(frm, "OK"))

        Dim Nut As Part = trv.Nodes(0).Nodes(1).Tag
        Nut.Stock += 4
        Nut.SaveChangesToDB()
        ' Nut has stock 4, and only the first supplier's cost counts: 4 times 2.5 gives 10.00, and
        ' the 7 of Other is ignored.
        Nut.AddSupplier(DataStore.SupplierNew("Acme")).Cost = 2.5
        Nut.AddSupplier(DataStore.SupplierNew("Other")).Cost = 7
        Nut.SavePartSuppliersToDB()
        WithDialogs(Sub() MainForm.tsmiTotalStockValue.PerformClick(), Sub(frm) Click(frm, "OK"))
        ' A cost typed in the details panel counts while the part is still selected.
        trv.SelectedNode = trv.Nodes(0).Nodes(1)
        ' Acme is index 0; its cost changed to 3 in the panel but not yet saved gives 4 times 3,
        ' or 12.00, in the third report.
        MainForm.pd.lstSuppliers.SelectedIndex = 0
        MainForm.pd.txtCost.Text = "3"
        WithDialogs(Sub() MainForm.tsmiTotalStockValue.PerformClick(), Sub(frm) Click(frm, "OK"))

        Assert.Equal({"Total stock value at cost, using first supplier price: 0.00", "Total stock value at cost, using first supplier price: 10.00", "Total stock value at cost, using first supplier price: 12.00"}, Messages)
    End Sub

    <Fact>
    Public Sub TheDetailsPanelSavesWhenAnotherNodeIsSelected()
        MakeInventory()
        Dim Node As TreeNode = trv.Nodes(1)
        ' Fields are typed into the panel while Frame is selected; the node shows red and the PV
        ' key before anything is saved.
        trv.SelectedNode = Node
        With MainForm.pd
            .txtDescription.Text = "Welded"
            .txtCode.Text = "FR-1"
            .txtNotes.Text = "Heavy"
            .cboTag.SelectedIndex = 1
            .chkVirtual.Checked = True
            .txtReserveStock.Text = "3"
        End With

        Assert.Equal(Color.Red, Node.ForeColor)
        Assert.Equal("PV", Node.ImageKey)
        ' Selecting another node writes the panel to Frame's row, and the checks read the values
        ' back as strings.
        trv.SelectedNode = trv.Nodes(0)

        Assert.Equal({"Welded", "FR-1", "Heavy", "1", "True", "3"},
                     {Scalar("Select Description From Part Where Name = 'Frame'"), Scalar("Select Code From Part Where Name = 'Frame'"),
                      Scalar("Select Notes From Part Where Name = 'Frame'"), Scalar("Select Tag From Part Where Name = 'Frame'"),
                      Scalar("Select Virtual From Part Where Name = 'Frame'"), Scalar("Select ReserveStockLevel From Part Where Name = 'Frame'")}.Select(Function(v) CStr(v)).ToArray())
    End Sub

    <Fact>
    Public Sub SuppliersAreAddedReorderedAndEditedInTheDetailsPanel()
        MakeInventory()
        DataStore.SupplierNew("Acme")
        DataStore.SupplierNew("Bolt Co")
        trv.SelectedNode = trv.Nodes(1)
        ' Each pass opens the supplier picker, selects one name and confirms it, which adds that
        ' supplier to the part's list.
        MainForm.pd.tc.SelectedTab = MainForm.pd.tpSupplier
        For Each Name As String In {"Acme", "Bolt Co"}
            WithDialogs(Sub() MainForm.pd.btnSuppliers.PerformClick(),
                        Sub(frm)
                            Dim Picker As frmSuppliers = frm
                            Picker.lstSuppliers.SelectedIndex = Picker.lstSuppliers.Items.IndexOf(Name)
                            Picker.btnOK.PerformClick()
                        End Sub)
        Next

        With MainForm.pd
            Assert.Equal({"Acme", "Bolt Co"}, .lstSuppliers.Items.Cast(Of String).ToArray())
            .lstSuppliers.SelectedIndex = 0
            ' Moving Acme down puts it at Index 1; the cost, MOQ and notes typed next then belong
            ' to Acme, which stays selected.
            .btnSupplierDown.PerformClick()
            .txtCost.Text = "1.5"
            .txtMOQ.Text = "10"
            .txtSupplierNotes.Text = "Fast"
        End With
        ' Selecting the Fasteners node saves the supplier rows that the checks read.
        trv.SelectedNode = trv.Nodes(0)

        Assert.Equal("Acme", Scalar("Select Name From Supplier Inner Join PartSupplier On Supplier.ID = PartSupplier.Supplier Where [Index] = 1"))
        Assert.Equal({"1.5", "10", "Fast"}, {Scalar("Select Cost From PartSupplier Where [Index] = 1"), Scalar("Select MOQ From PartSupplier Where [Index] = 1"), Scalar("Select Notes From PartSupplier Where [Index] = 1")}.Select(Function(v) CStr(v)).ToArray())
    End Sub

    <Fact>
    Public Sub TheWindowsMenuListsBringsForwardAndClosesTheOpenWindows()
        MakeInventory()
        ' Each node's Tag is the Part behind it, which is what OpenPart takes.
        MainForm.OpenPart(trv.Nodes(1).Tag)
        MainForm.OpenPart(trv.Nodes(0).Nodes(1).Tag)

        Raise(MainForm, "tsmiWindows_DropDownOpening", MainForm.tsmiWindows, EventArgs.Empty)
        ' Items after the first five list the open windows; they are sorted here because their
        ' order is not under test.
        Assert.Equal({"Frame", "Nut"}, MainForm.tsmiWindows.DropDownItems.Cast(Of ToolStripItem).Skip(5).Select(Function(i) i.Text).OrderBy(Function(t) t).ToArray())
        ' Picking the window behind, or opening an open part again, brings that window forward.
        Raise(MainForm, "tsmiWindows_DropDownItemClicked", MainForm.tsmiWindows, New ToolStripItemClickedEventArgs(MainForm.tsmiWindows.DropDownItems.Cast(Of ToolStripItem).Single(Function(i) i.Text = "Frame")))
        Assert.Equal("Frame", MainForm.ActiveMdiChild.Text)
        MainForm.OpenPart(trv.Nodes(0).Nodes(1).Tag)
        Assert.Equal("Nut", MainForm.ActiveMdiChild.Text)
        MainForm.tsmiWindowsCascade.PerformClick()
        ' Close All, after Cascade, leaves the main form with no MDI children.
        MainForm.tsmiWindowsCloseAll.PerformClick()

        Assert.Empty(MainForm.MdiChildren)
    End Sub
End Class

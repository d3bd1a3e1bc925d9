''' <summary>
''' Exercises assembly editing through the real forms. Each test builds parts in the test database
''' and shows the main window. It then clicks controls, or raises private handlers by name, as a
''' user would. Finally it checks both the tree icon keys and the rows written to the database.
''' MakeParts must run before OpenAssembly, MainNode and DragDrop, because it creates the three
''' parts and shows the main window whose tree they use. Dialogs raised during an action are
''' answered through WithDialogs, and the texts they showed collect in Messages, which several tests
''' compare at the end.
''' </summary>
Public Class AssemblyTests
    Inherits DatabaseTest

    ''' <summary>
    ''' Set only by MakeParts, so each test that uses them calls it first; until then they are
    ''' Nothing.
    ''' </summary>
    Private Frame, Bolt, Nut As Part

    ''' <summary>Parts Bolt, Frame and Nut at the root of the main window's tree.</summary>
    Private Sub MakeParts()
        ' Passing Nothing as the category puts each part at the inventory root, so each is a
        ' top-level node of the main tree.
        Frame = DataStore.InventoryHelper_.PartNew(Nothing, "Frame")
        Bolt = DataStore.InventoryHelper_.PartNew(Nothing, "Bolt")
        Nut = DataStore.InventoryHelper_.PartNew(Nothing, "Nut")
        ' MainNode searches this window's tree, so it must be shown before any helper looks a part
        ' up.
        MainForm.Show()
    End Sub

    ''' <summary>
    ''' Opens the part through the main form, then picks its window out by Tag; Single throws if no
    ''' assembly window, or more than one, is tagged with this exact Part object.
    ''' </summary>
    Private Function OpenAssembly(ByVal Part As Part) As frmAssembly
        MainForm.OpenPart(Part)
        Return MainForm.MdiChildren.OfType(Of frmAssembly).Single(Function(f) f.Tag Is Part)
    End Function

    ''' <summary>
    ''' Finds the main-tree node whose Tag is the part; the tests use it both as a drag source and
    ''' to read the part's icon key.
    ''' </summary>
    Private Function MainNode(ByVal Part As Part) As TreeNode
        Return General.FindNodeByTag(MainForm.trv.Nodes, Part)
    End Function

    ''' <summary>Drops a node onto a node of an assembly window, as a mouse drag would.</summary>
    Private Sub DragDrop(ByVal Window As frmAssembly, ByVal Dragged As TreeNode, ByVal Destination As TreeNode)
        ' The drop handler works out its target from screen coordinates, so a point two pixels
        ' inside the destination's bounds is converted from tree client space to the screen.
        Dim At As Point = Window.trv.PointToScreen(New Point(Destination.Bounds.X + 2, Destination.Bounds.Y + 2))
        ' Raise calls the form's handler by name with a Copy drag carrying the TreeNode, so the
        ' handler's own data and target checks run as for a real drop.
        Raise(Window, "trv_DragDrop", Window.trv, New DragEventArgs(New DataObject(Dragged), 0, At.X, At.Y, DragDropEffects.Copy, DragDropEffects.Copy))
    End Sub

    <Fact>
    Public Sub APartDraggedOntoAnAssemblyWindowBecomesAComponent()
        MakeParts()
        Dim Window As frmAssembly = OpenAssembly(Frame)

        ' The first drop adds Bolt. The second drop of Bolt is refused as a duplicate, and the
        ' third, Frame under its own child Bolt, is refused as a cycle; each refusal opens a
        ' message box that is answered OK.
        DragDrop(Window, MainNode(Bolt), Window.trv.Nodes(0))
        WithDialogs(Sub() DragDrop(Window, MainNode(Bolt), Window.trv.Nodes(0)), Sub(frm) Click(frm, "OK"))
        WithDialogs(Sub() DragDrop(Window, MainNode(Frame), Window.trv.Nodes(0).Nodes(0)), Sub(frm) Click(frm, "OK"))

        ' One Bolt node and one AssemblyPart row show that the refused drops wrote nothing;
        ' Frame's main-tree key becomes A once it has a component.
        Assert.Equal({"Bolt"}, Texts(Window.trv.Nodes(0).Nodes))
        Assert.Equal("A", MainNode(Frame).ImageKey)
        Assert.Equal(1L, Scalar("Select Count(*) From AssemblyPart Where Parent = " & Frame.ID & " And Part = " & Bolt.ID))
        ' Messages keeps the order in which the dialogs appeared.
        Assert.Equal({"Part is already a child.", "A Part cannot be a child or sub-child of itself."}, Messages)
    End Sub

    <Fact>
    Public Sub AComponentMovesToAnotherComponentAndIsRemoved()
        MakeParts()
        Frame.AddChild(Bolt)
        Frame.AddChild(Nut)
        Dim Window As frmAssembly = OpenAssembly(Frame)
        Dim BoltNode As TreeNode = Window.trv.Nodes(0).Nodes(0)

        ' Dropping one component onto a sibling component makes Bolt a child of Nut: the row's
        ' Parent changes from Frame to Nut, and Nut becomes an assembly.
        DragDrop(Window, BoltNode, Window.trv.Nodes(0).Nodes(1))
        Assert.Equal(Nut.ID, Scalar("Select Parent From AssemblyPart Where Part = " & Bolt.ID))
        Assert.Equal("A", MainNode(Nut).ImageKey)
        ' Select Previous Part from the moved Bolt, Nut's first child, goes up to Nut.
        Window.trv.SelectedNode = General.FindNodeByTag(Window.trv.Nodes, Nut.Children(0))
        ' GotFocus is raised before the menu click; the assertion on Window.trv then shows the
        ' main window's Select Previous acting on this window's selection.
        Raise(Window, "trv_GotFocus", Window.trv, EventArgs.Empty)
        MainForm.tsmiSelectPrevious.PerformClick()
        ' The node's Tag holds a component entry rather than the Part, so the check goes through
        ' its Part.
        Assert.Same(Nut, Window.trv.SelectedNode.Tag.Part)

        ' The node is found by the component object now under Nut, which is the place Bolt holds
        ' after the move.
        Window.trv.SelectedNode = General.FindNodeByTag(Window.trv.Nodes, Nut.Children(0))
        Window.cmsAssemblyRemove.PerformClick()

        ' Removal deletes the only row naming Bolt, Nut falls back to the plain part key P, and
        ' Bolt lists no assemblies that reference it.
        Assert.Equal(0L, Scalar("Select Count(*) From AssemblyPart Where Part = " & Bolt.ID))
        Assert.Equal("P", MainNode(Nut).ImageKey)
        Assert.Empty(Bolt.References)
    End Sub

    <Fact>
    Public Sub TheAssemblyTabSavesQuantityOptionalStockAndNotes()
        MakeParts()
        Frame.AddChild(Bolt)
        Dim Window As frmAssembly = OpenAssembly(Frame)
        Window.trv.SelectedNode = Window.trv.Nodes(0).Nodes(0)

        With MainForm.pd
            .tc.SelectedTab = .tpAssembly
            ' A negative quantity is replaced with 0 as soon as it is typed.
            .txtQuantity.Text = "-4"
            Assert.Equal("0", .txtQuantity.Text)
            .txtQuantity.Text = "4"
            .chkOptional.Checked = True
            ' Optional with include-by-default is stored as 2 in the Optional column and shows as
            ' the POD key.
            .chkOptionalDefault.Checked = True
            ' Stock typed for this component echoes to txtAStock, while the Part table's own Stock
            ' for Bolt stays 0.
            .txtThisAStock.Text = "2"
            .txtAssemblyNotes.Text = "Torque 5 Nm"
            Assert.Equal("2", .txtAStock.Text)
        End With
        ' Selecting another node commits the tab's values, so the database is read only after this
        ' step.
        Window.trv.SelectedNode = Window.trv.Nodes(0)

        ' Each scalar goes through CStr so numbers and text compare as strings.
        Assert.Equal({"4", "2", "2", "Torque 5 Nm"}, {Scalar("Select Quantity From AssemblyPart"), Scalar("Select Optional From AssemblyPart"),
                                                     Scalar("Select Stock From AssemblyPart"), Scalar("Select Notes From AssemblyPart")}.Select(Function(v) CStr(v)).ToArray())
        Assert.Equal("POD", Window.trv.Nodes(0).Nodes(0).ImageKey)
        Assert.Equal(0.0, Scalar("Select Stock From Part Where ID = " & Bolt.ID))
    End Sub

    <Fact>
    Public Sub FindAllReferencesListsTheAssembliesInOneWindowPerPart()
        MakeParts()
        ' Frame uses Bolt three times and Nut uses it once, so two assemblies reference Bolt.
        Frame.AddChild(Bolt).Quantity = 3
        Nut.AddChild(Bolt)

        ' The direct call and the context-menu command both ask for Bolt's references; the Single
        ' below requires that only one references window results.
        MainForm.FindAllReferences(Bolt)
        MainForm.trv.SelectedNode = MainNode(Bolt)
        MainForm.cmsPartFindReferences.PerformClick()

        Dim Window As frmReferences = MainForm.MdiChildren.OfType(Of frmReferences).Single()
        Assert.Equal({"Frame", "Nut"}, Window.lv.Items.Cast(Of ListViewItem).Select(Function(i) i.Text).OrderBy(Function(t) t).ToArray())
        Dim FrameRow As ListViewItem = Window.lv.Items.Cast(Of ListViewItem).Single(Function(i) i.Text = "Frame")
        ' Skip(1) drops the assembly name; the quantity 3 set above is the second of the remaining
        ' columns.
        Assert.Equal({"", "3", "0", "No"}, FrameRow.SubItems.Cast(Of ListViewItem.ListViewSubItem).Skip(1).Select(Function(s) s.Text).ToArray())

        ' A listed assembly that gains or loses another component keeps its own icon.
        Dim Assembly As frmAssembly = OpenAssembly(Frame)
        DragDrop(Assembly, MainNode(Nut), Assembly.trv.Nodes(0))
        Assert.Equal("A", FrameRow.ImageKey)
        Assembly.trv.SelectedNode = General.FindNodeByTag(Assembly.trv.Nodes, Frame.Children.Single(Function(c) c.Part Is Nut))
        ' The component is found by its Part because Frame now has two children.
        Assembly.cmsAssemblyRemove.PerformClick()
        Assert.Equal("A", FrameRow.ImageKey)
        ' Renaming the window's own part renames the window.
        Raise(MainForm, "trv_AfterLabelEdit", MainForm.trv, New NodeLabelEditEventArgs(MainNode(Bolt), "Hex Bolt"))
        Assert.Equal("Part References - Hex Bolt", Window.Text)
    End Sub

    <Fact>
    Public Sub TheFilteredInventoryHoldsOnlyThePartsOfTheListedAssemblies()
        ' Washer is used by both Hinge and Stand; these parts are created before MakeParts shows
        ' the main window.
        Dim Folder As Category = DataStore.InventoryHelper_.CategoryNew(Nothing, "Hardware")
        Dim Washer As Part = DataStore.InventoryHelper_.PartNew(Nothing, "Washer")
        Dim Hinge As Part = DataStore.InventoryHelper_.PartNew(Nothing, "Hinge")
        Hinge.AddChild(Washer)
        Dim Stand As Part = DataStore.InventoryHelper_.PartNew(Nothing, "Stand")
        Stand.AddChild(Washer)
        MakeParts()
        DataStore.InventoryHelper_.PartMove(Nut, Folder)
        Frame.AddChild(Nut)

        ' The window starts by listing Frame, so its tree holds Frame's components grouped under
        ' their folders: Nut under Hardware.
        Dim Window As New frmFilteredInventory(MainForm.il, Frame)
        Window.MdiParent = MainForm
        Window.Show()
        Assert.Equal({"Hardware"}, Texts(Window.trv.Nodes))
        Assert.Equal({"Nut"}, Texts(Window.trv.Nodes(0).Nodes))

        ' Dropping Hinge from the main tree adds it to the list; Washer, a root part, appears
        ' beside Hardware at the top level.
        Raise(Window, "lv_DragDrop", Window.lv, New DragEventArgs(New DataObject(MainNode(Hinge)), 0, 0, 0, DragDropEffects.Copy, DragDropEffects.Copy))
        Assert.Equal({"Hardware", "Washer"}, Texts(Window.trv.Nodes))
        ' A listed assembly deleted in the main window leaves the list.
        Raise(Window, "lv_DragDrop", Window.lv, New DragEventArgs(New DataObject(MainNode(Stand)), 0, 0, 0, DragDropEffects.Copy, DragDropEffects.Copy))
        MainForm.trv.SelectedNode = MainNode(Stand)
        WithDialogs(Sub() MainForm.cmsPartDelete.PerformClick(), Sub(frm) Click(frm, "Yes"))
        ' After Stand is deleted in the main window, the two other assemblies stay in the order
        ' they were added.
        Assert.Equal({"Frame", "Hinge"}, Window.lv.Items.Cast(Of ListViewItem).Select(Function(i) i.Text).ToArray())
        Window.lv.Items(0).Selected = True
        Raise(Window, "lv_KeyUp", Window.lv, New KeyEventArgs(Keys.Delete))
        Window.lv.Items(0).Selected = True
        Raise(Window, "lv_KeyUp", Window.lv, New KeyEventArgs(Keys.Delete))

        ' Nut was used only by Frame, so the Hardware folder is no longer shown and only Washer
        ' remains.
        Assert.Equal({"Washer"}, Texts(Window.trv.Nodes))
        Assert.Equal(1, Window.lv.Items.Count)
    End Sub

    <Fact>
    Public Sub TheAssistantCreatesFoldersAndPartsWithASupplierInTheCurrentFolder()
        MakeParts()
        Dim Acme As Supplier = DataStore.SupplierNew("Acme")
        ' The folder is made through MainForm so that it is also a node in the main tree, which
        ' the assistant follows.
        Dim Folder As Category = MainForm.NewCategory(CType(Nothing, Category), "Hardware")
        MainForm.tsmiInvCreationAssistant.PerformClick()
        Dim Assistant As frmInvCreationAssistant = MainForm.MdiChildren.OfType(Of frmInvCreationAssistant).Single()
        ' Selecting the folder in the main tree sets the assistant's current folder, shown in
        ' lblCategory as a path from the root.
        MainForm.trv.SelectedNode = General.FindNodeByTag(MainForm.trv.Nodes, Folder)
        Assert.Equal("(Inventory Root)\Hardware", Assistant.lblCategory.Text)

        Assistant.optCategory.Checked = True
        Assistant.txtName.Text = "Hinges"
        ' The first Create makes folder Hinges; the second makes part Hinge with supplier Acme.
        ' The third finds the name box cleared, so its only message asks for a name.
        Assistant.btnCreate.PerformClick()
        Assistant.optPart.Checked = True
        Assistant.chkAddSupplier.Checked = True
        Assistant.cboSupplier.SelectedItem = Acme
        Assistant.txtName.Text = "Hinge"
        Assistant.btnCreate.PerformClick()
        WithDialogs(Sub() Assistant.btnCreate.PerformClick(), Sub(frm) Click(frm, "OK"))
        ' Up moves the current folder to the root, while the folder and part made earlier still
        ' point at Hardware.
        Assistant.btnCategoryUp.PerformClick()

        Assert.Equal("Please enter a name.", Messages.Single())
        Assert.Equal("(Inventory Root)", Assistant.lblCategory.Text)
        Assert.Equal(Folder.ID, Scalar("Select Parent From Category Where Name = 'Hinges'"))
        Assert.Equal(Folder.ID, Scalar("Select Category From Part Where Name = 'Hinge'"))
        Assert.Equal(Acme.ID, Scalar("Select Supplier From PartSupplier Inner Join Part On Part.ID = PartSupplier.Part Where Part.Name = 'Hinge'"))
    End Sub

    <Fact>
    Public Sub TheAssistantStopsAtThePartLimitWithoutFailing()
        ' Plain inserts fill the database to exactly the unlicensed limit, so the next part the
        ' assistant creates would go past it.
        For Index As Integer = 1 To gconstMaxComponentsUnlicensed
            DB.SQLPartInsert("Part " & Index, 0)
        Next
        DataStore.SupplierNew("Acme")
        MainForm.Show()
        Dim Assistant As New frmInvCreationAssistant(MainForm.il)
        Assistant.MdiParent = MainForm
        Assistant.Show()
        Assistant.chkAddSupplier.Checked = True
        ' Index 0 is Acme, the only supplier.
        Assistant.cboSupplier.SelectedIndex = 0
        Assistant.txtName.Text = "One too many"

        ' The refusal shows a message and the click itself must not throw; with no part made, no
        ' PartSupplier row exists either.
        WithDialogs(Sub() Assistant.btnCreate.PerformClick(), Sub(frm) Click(frm, "OK"))

        Assert.StartsWith("The unlicensed version of this software is limited", Messages.Single())
        Assert.Equal(0L, Scalar("Select Count(*) From PartSupplier"))
    End Sub

    <Fact>
    Public Sub AfterAReloadTheSamePartFindsItsWindow()
        MakeParts()
        OpenAssembly(Frame)

        ' After the reload the part is fetched again by ID instead of reusing Frame, and opening
        ' it must bring up the one existing window rather than a second.
        MainForm.tsmiDataReload.PerformClick()
        MainForm.OpenPart(DataStore.InventoryHelper_.GetPartByID(Frame.ID))

        Assert.Single(MainForm.MdiChildren.OfType(Of frmAssembly))
    End Sub

    <Fact>
    Public Sub CyclesAndDuplicatesAreRefusedBeforeAnythingIsWritten()
        MakeParts()
        Frame.AddChild(Nut)
        Nut.AddChild(Bolt)

        ' Nut is already a direct child of Frame, which makes this a duplicate.
        Assert.Equal("Part is already a child.", Assert.Throws(Of Exception)(Sub() Frame.AddChild(Nut)).Message)
        ' Bolt sits under Frame through Nut, so Frame under Bolt would loop; a part under itself
        ' falls to the same rule.
        Assert.Equal("A Part cannot be a child or sub-child of itself.", Assert.Throws(Of Exception)(Sub() Bolt.AddChild(Frame)).Message)
        Assert.Equal("A Part cannot be a child or sub-child of itself.", Assert.Throws(Of Exception)(Sub() Frame.AddChild(Frame)).Message)
        ' Both refusals throw before any write, so only the two original rows exist.
        Assert.Equal(2L, Scalar("Select Count(*) From AssemblyPart"))
        ' GetAllChildren yields descendants in order: Nut, then its own child Bolt.
        Assert.Equal({Nut, Bolt}, Frame.GetAllChildren().ToArray())
    End Sub

    <Fact>
    Public Sub TheInheritedCostOfAReloadedAssemblyLeavesOptionalComponentsOut()
        MakeParts()
        ' Expected inherited cost: Bolt at 0.5 times quantity 3 gives 1.5. Nut at 2 is optional
        ' and left out, so the total is 1.5, not 3.5.
        Dim BoltInFrame As AssemblyPart = Frame.AddChild(Bolt)
        BoltInFrame.Quantity = 3
        ' The quantity and optional flag are written to the database before the reload, which
        ' reads them back.
        BoltInFrame.SaveChangesToDB()
        Dim NutInFrame As AssemblyPart = Frame.AddChild(Nut)
        NutInFrame.IsOptional = AssemblyPartOptional.IsOptional
        NutInFrame.SaveChangesToDB()
        Bolt.AddSupplier(DataStore.SupplierNew("Acme")).Cost = 0.5
        ' Suppliers(0) is Acme, created on the line above, so both parts share one supplier.
        Nut.AddSupplier(DataStore.Suppliers(0)).Cost = 2
        Bolt.SavePartSuppliersToDB()
        Nut.SavePartSuppliersToDB()

        MainForm.tsmiDataReload.PerformClick()

        ' Read before anything has loaded the reloaded Frame's components.
        Assert.Equal(1.5F, DataStore.InventoryHelper_.GetPartByID(Frame.ID).InheritedCost)
    End Sub

    <Fact>
    Public Sub TheIconKeyTellsPartsFromAssembliesVirtualAndOptional()
        MakeParts()
        Dim Component As AssemblyPart = Frame.AddChild(Nut)
        Nut.IsVirtual = True

        ' Keys are built from letters: A for a part with components, P for a plain part, then V
        ' for virtual, O for optional and D for included by default. The component picks up V from
        ' the virtual Part it wraps.
        Assert.Equal("A", General.GetPartImage(Frame))
        Assert.Equal("P", General.GetPartImage(Bolt))
        Assert.Equal("PV", General.GetPartImage(Component))
        Component.IsOptional = AssemblyPartOptional.IsOptional
        Assert.Equal("PVO", General.GetPartImage(Component))
        Component.IsOptional = AssemblyPartOptional.IsOptionalIncludeByDefault
        Assert.Equal("PVOD", General.GetPartImage(Component))
    End Sub
End Class

' Shows the inventory tree narrowed to the parts inside one or more chosen assemblies. The
' assemblies are listed in lv; dragging an assembly's tree node onto lv adds it, and Delete
' removes one. mInventoryFilterParts holds the union of GetAllChildren over every filter assembly,
' and FillInventory redraws trv from DataStore.Inventory through that set. A selection in either
' control drives the shared details panel frmMain.pd. As an MDI child, the form answers sync
' notifications by patching nodes in place or by rebuilding through RefreshInventory, and it
' closes itself when a removal leaves no filter assembly.
Imports NumberBox
Imports Manufacturing.ManufacturingCore
Imports Manufacturing.Compatibility

Public Class frmFilteredInventory
    Implements ManufacturingMdiChild
    Implements ListNavigator

    ''' <summary>
    ''' The assemblies currently used as filters, in the order they were added; each one also has an
    ''' lv item keyed by its ID.
    ''' </summary>
    Private mFilterAssemblies As New ObservableCollection(Of Part)
    ''' <summary>
    ''' Union of the children of all filter assemblies, passed to General.FillInventory to limit
    ''' what trv shows. It is Nothing until the first assembly is processed.
    ''' </summary>
    Private mInventoryFilterParts As ObservableCollection(Of Part) = Nothing

    ''' <summary>
    ''' Both controls share one image list, so the keys returned by GetPartImage resolve in lv and
    ''' trv alike. The starting assembly is then added as the first filter, which also fills the
    ''' tree.
    ''' </summary>
    Public Sub New(ByVal IL As ImageList, ByVal Assembly As Part)

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.

        'assign image list
        lv.SmallImageList = IL
        trv.ImageList = IL

        AddFilterAssembly(Assembly)
    End Sub

    ''' <summary>
    ''' Clears the details panel and unregisters this form as the active list, so next/previous
    ''' navigation no longer targets a closed window.
    ''' </summary>
    Private Sub frmFilteredInventory_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        frmMain.pd.Clear(True)

        If ActiveList Is Me Then ActiveList = Nothing
    End Sub

    ''' <summary>
    ''' The selected part is remembered before the tree is cleared, because clearing discards the
    ''' selection.
    ''' </summary>
    Private Sub FillInventory()
        Dim LastSelectedNodePart As Part = Nothing
        If trv.SelectedNode IsNot Nothing Then LastSelectedNodePart = TryCast(trv.SelectedNode.Tag, Part)

        trv.Nodes.Clear()

        General.FillInventory(DataStore.Inventory, trv, "", mInventoryFilterParts)

        ' The match is by reference, so the selection comes back only if the rebuilt tree tags
        ' nodes with the same Part instance.
        If LastSelectedNodePart IsNot Nothing Then SelectNodeByPart(LastSelectedNodePart)
    End Sub

    ''' <summary>
    ''' Depth-first search, level by level through child collections; it selects the first node
    ''' whose tag is this exact Part object. A True result stops every enclosing loop.
    ''' </summary>
    Private Function SelectNodeByPart(ByVal Part As Part, Optional ByVal Nodes As TreeNodeCollection = Nothing) As Boolean
        If Nodes Is Nothing Then Nodes = trv.Nodes

        For Each Node As TreeNode In Nodes
            If Node.Tag Is Part Then
                trv.SelectedNode = Node
                Return True
            Else
                If SelectNodeByPart(Part, Node.Nodes) Then Return True
            End If
        Next
        Return False
    End Function

    ''' <summary>
    ''' Duplicates are ignored. A new assembly gets an lv item keyed by its ID, its children are
    ''' merged into the filter set, and the tree is redrawn.
    ''' </summary>
    Private Sub AddFilterAssembly(ByVal Assembly As Part)
        If Not mFilterAssemblies.Contains(Assembly) Then
            lv.Items.Add(CStr(Assembly.ID), Assembly.Name, GetPartImage(Assembly)).Tag = Assembly
            mFilterAssemblies.Add(Assembly)

            ' Merging only the new assembly's children is enough here because adding a filter can
            ' only widen the set.
            DoGetInventoryFilterParts(Assembly)

            FillInventory()
        End If
    End Sub

    ''' <summary>
    ''' Rebuilds the filter set from scratch, which is needed after a removal since merging alone
    ''' can never drop parts.
    ''' </summary>
    Private Sub GetInventoryFilterParts()
        mInventoryFilterParts = Nothing

        For Each FilterPart As Part In mFilterAssemblies
            DoGetInventoryFilterParts(FilterPart)
        Next
    End Sub

    ''' <summary>
    ''' The first assembly's child collection becomes the filter set itself. Each later assembly
    ''' appends only the parts not already present, so with assemblies A{1,2} and B{2,3} the set
    ''' ends as {1,2,3}.
    ''' </summary>
    Private Sub DoGetInventoryFilterParts(ByVal Assembly As Part)
        Dim NewInventoryFilterParts As ObservableCollection(Of Part) = Assembly.GetAllChildren()

        If mInventoryFilterParts Is Nothing Then
            mInventoryFilterParts = NewInventoryFilterParts
        Else
            For Each Part As Part In NewInventoryFilterParts
                If Not mInventoryFilterParts.Contains(Part) Then mInventoryFilterParts.Add(Part)
            Next
        End If
    End Sub

    Private Sub RefreshInventory()
        'update inventoryFilterParts
        GetInventoryFilterParts()

        'update inventory
        FillInventory()
    End Sub

    ''' <summary>
    ''' The dragged node's tag may be a Part or an AssemblyPart wrapping one. Only assemblies become
    ''' filters; other parts are dropped silently.
    ''' </summary>
    Private Sub lv_DragDrop(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles lv.DragDrop
        Dim DraggedNode As TreeNode = DirectCast(e.Data.GetData(GetType(TreeNode)), TreeNode)

        Dim AddedPart As Part = Nothing
        If TypeOf DraggedNode.Tag Is Part Then AddedPart = DirectCast(DraggedNode.Tag, Part) Else _
        If TypeOf DraggedNode.Tag Is AssemblyPart Then AddedPart = DirectCast(DraggedNode.Tag, AssemblyPart).Part

        If AddedPart IsNot Nothing AndAlso AddedPart.IsAssembly Then AddFilterAssembly(AddedPart)
    End Sub

    ''' <summary>
    ''' The effect defaults to None, so non-tree data and non-assembly parts show the no-drop
    ''' cursor.
    ''' </summary>
    Private Sub lv_DragEnter(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles lv.DragEnter
        e.Effect = DragDropEffects.None

        If e.Data.GetDataPresent(GetType(TreeNode)) Then
            Dim DraggedNode As TreeNode = DirectCast(e.Data.GetData(GetType(TreeNode)), TreeNode)

            Dim AddedPart As Part = Nothing
            If TypeOf DraggedNode.Tag Is Part Then AddedPart = DirectCast(DraggedNode.Tag, Part) Else _
            If TypeOf DraggedNode.Tag Is AssemblyPart Then AddedPart = DirectCast(DraggedNode.Tag, AssemblyPart).Part

            If AddedPart IsNot Nothing AndAlso AddedPart.IsAssembly Then e.Effect = DragDropEffects.Copy
        End If
    End Sub

    ''' <summary>
    ''' Repeats the DragEnter test on every move; when the data is not a TreeNode, the effect is
    ''' left as DragEnter set it.
    ''' </summary>
    Private Sub lv_DragOver(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles lv.DragOver
        If e.Data.GetDataPresent(GetType(TreeNode)) Then
            Dim DraggedNode As TreeNode = DirectCast(e.Data.GetData(GetType(TreeNode)), TreeNode)

            Dim AddedPart As Part = Nothing
            If TypeOf DraggedNode.Tag Is Part Then AddedPart = DirectCast(DraggedNode.Tag, Part) Else _
            If TypeOf DraggedNode.Tag Is AssemblyPart Then AddedPart = DirectCast(DraggedNode.Tag, AssemblyPart).Part

            If AddedPart IsNot Nothing AndAlso AddedPart.IsAssembly Then e.Effect = DragDropEffects.Copy Else e.Effect = DragDropEffects.None
        End If
    End Sub

    ''' <summary>
    ''' Shows the selected filter assembly in the details panel, or clears the panel when nothing is
    ''' selected.
    ''' </summary>
    Private Sub lv_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles lv.SelectedIndexChanged
        If lv.SelectedItems.Count = 0 Then
            frmMain.pd.Clear(True)
        Else
            ' Re-populating is skipped when the panel already shows this part, so it is not
            ' rebuilt on every focus change.
            If frmMain.pd.Part IsNot lv.SelectedItems(0).Tag Then frmMain.pd.Populate(DirectCast(lv.SelectedItems(0).Tag, Part), Nothing)
        End If
    End Sub

    ''' <summary>
    ''' Reapplies the list's selection to the details panel when focus returns to the list.
    ''' </summary>
    Private Sub lv_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles lv.GotFocus
        lv_SelectedIndexChanged(Nothing, Nothing)
    End Sub

    Private Sub lv_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles lv.KeyUp
        If e.KeyCode = Keys.Delete Then
            If lv.SelectedItems.Count <> 0 AndAlso lv.Items.Count <> 1 Then 'had a weird bug where the app was locking when attempting to delete the last thing in lv
                ' The assembly is removed from both the collection and lv so the two stay in step;
                ' the rebuild then drops parts that only it contributed.
                mFilterAssemblies.Remove(DirectCast(lv.SelectedItems(0).Tag, Part))
                lv.Items.Remove(lv.SelectedItems(0))

                RefreshInventory()
            End If
        End If
    End Sub

    Private Sub lv_MouseDoubleClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles lv.MouseDoubleClick
        If lv.SelectedItems.Count <> 0 Then frmMain.OpenPart(DirectCast(lv.SelectedItems(0).Tag, Part)) 'Avoids disposal of the original tag
    End Sub

    ''' <summary>
    ''' AfterSelect does not fire when the already-selected node is clicked, so it is raised by hand
    ''' to refresh the details panel.
    ''' </summary>
    Private Sub trv_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles trv.Click
        If trv.SelectedNode IsNot Nothing Then trv_AfterSelect(Nothing, New TreeViewEventArgs(trv.SelectedNode))
    End Sub

    ''' <summary>
    ''' Category nodes clear the panel; every other node tag is treated as a Part.
    ''' </summary>
    Private Sub trv_AfterSelect(ByVal sender As Object, ByVal e As System.Windows.Forms.TreeViewEventArgs) Handles trv.AfterSelect
        If TypeOf e.Node.Tag Is Category Then
            frmMain.pd.Clear(True)
        Else
            frmMain.pd.Populate(DirectCast(e.Node.Tag, Part), Nothing)
        End If
    End Sub

    Private Sub trv_NodeMouseDoubleClick(ByVal sender As Object, ByVal e As System.Windows.Forms.TreeNodeMouseClickEventArgs) Handles trv.NodeMouseDoubleClick
        If e.Node IsNot Nothing AndAlso Not TypeOf e.Node.Tag Is Category Then _
        frmMain.OpenPart(DirectCast(e.Node.Tag, Part)) 'Avoids disposal of the original tag
    End Sub

    ''' <summary>
    ''' An empty or unchanged label cancels the edit. Otherwise the tag's Name is set late-bound,
    ''' because it may be a Part or a Category.
    ''' </summary>
    Private Sub trv_AfterLabelEdit(ByVal sender As Object, ByVal e As System.Windows.Forms.NodeLabelEditEventArgs) Handles trv.AfterLabelEdit
        If e.Label = "" OrElse e.Label = e.Node.Text Then e.CancelEdit = True : Exit Sub

        e.Node.Tag.Name = e.Label

        'it looks awkward without it :S
        trv.SelectedNode = e.Node

        ' Other windows are told about the rename with this form as the source; parts go through a
        ' property change, and categories go through a misc event.
        If TypeOf e.Node.Tag Is Part Then
            SyncManager_.PartPropertyChange(DirectCast(e.Node.Tag, Part), Manufacturing.SyncPartProperty.Name, Me)
        Else
            SyncManager_.MiscEvent(Manufacturing.SyncMiscEvent.CategoryRename, e.Node.Tag, Me)
        End If
    End Sub

    ''' <summary>
    ''' TreeView does not select on right-click, so the node under the cursor is selected first, and
    ''' later menu handlers act on it.
    ''' </summary>
    Private Sub trv_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles trv.MouseUp
        If e.Button = Windows.Forms.MouseButtons.Right Then
            Dim ChosenNode As TreeNode = trv.GetNodeAt(e.Location)
            If ChosenNode IsNot Nothing Then
                trv.SelectedNode = ChosenNode

                'determine menu state
                Dim EnableForPart As Boolean = Not TypeOf ChosenNode.Tag Is Category
                ' AndAlso keeps the Part cast from running on Category nodes. Rename and Find in
                ' Inventory are not toggled here, so they show for every node.
                Dim EnableForAssembly As Boolean = EnableForPart AndAlso DirectCast(ChosenNode.Tag, Part).IsAssembly

                'show menu
                cmsSep1.Visible = EnableForPart
                cmsAssemble.Visible = EnableForAssembly
                cmsAdjustStock.Visible = EnableForPart
                cmsSep2.Visible = EnableForPart
                cmsDSL.Visible = EnableForPart
                cmsShopping.Visible = EnableForPart
                cmsSep4.Visible = EnableForAssembly
                cmsFilteredInventory.Visible = EnableForAssembly
                cmsFindReferences.Visible = EnableForPart
                cms.Show(trv, e.Location)
            End If
        End If
    End Sub

    Private Sub trv_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles trv.GotFocus
        ActiveList = Me
    End Sub

    Private Sub cmsRename_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmsRename.Click
        trv.SelectedNode.BeginEdit()
    End Sub

    Private Sub cmsDSL_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmsDSL.Click
        frmMain.AddPartToDynamicShoppingList(DirectCast(trv.SelectedNode.Tag, Part))
    End Sub

    ''' <summary>
    ''' One handler serves three menu items; the sender picks the frmStock mode.
    ''' </summary>
    Private Sub cmsPartStock_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmsShopping.Click, cmsAssemble.Click, cmsAdjustStock.Click
        ' Pending edits in the details panel are saved first, so the stock dialog works from
        ' current data.
        frmMain.pd.SaveChanges()

        Dim FrmMode As frmStock.Mode

        If sender Is cmsAssemble Then
            FrmMode = frmStock.Mode.Assemble
        ElseIf sender Is cmsAdjustStock Then
            FrmMode = frmStock.Mode.AdjustStock
        ElseIf sender Is cmsShopping Then
            FrmMode = frmStock.Mode.ShoppingList
        End If

        ' The dialog is modal, so Dispose runs only after it closes.
        With New frmStock(trv.ImageList, trv.SelectedNode.Tag, FrmMode)
            .ShowDialog()
            .Dispose()
        End With
    End Sub

    ''' <summary>
    ''' Opens a separate filtered inventory window, seeded with the selected assembly, inside the
    ''' main MDI frame.
    ''' </summary>
    Private Sub cmsFilteredInventory_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmsFilteredInventory.Click
        With New frmFilteredInventory(trv.ImageList, DirectCast(trv.SelectedNode.Tag, Part))
            .MdiParent = frmMain
            .Show()
        End With
    End Sub

    Private Sub cmsFindInInventory_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmsFindInInventory.Click
        frmMain.FindItemInInventory(trv.SelectedNode.Tag)
    End Sub

    Private Sub cmsFindReferences_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmsFindReferences.Click
        With New frmReferences(trv.ImageList, DirectCast(trv.SelectedNode.Tag, Part))
            .MdiParent = frmMain
            .Show()
        End With
    End Sub

    ''' <summary>
    ''' Rebuilds the filter list from freshly loaded data by looking up each old filter's ID.
    ''' Assemblies no longer in the inventory are dropped.
    ''' </summary>
    Public Sub RefreshData() Implements ManufacturingMdiChild.RefreshData
        Dim OldFilterAssemblies As ObservableCollection(Of Part) = mFilterAssemblies
        ' A new collection is needed because AddFilterAssembly skips anything already contained.
        mFilterAssemblies = New ObservableCollection(Of Part)
        lv.Clear()

        'add part (with refreshed data) to assembly filters
        Dim InventoryPart As Part
        For Each FilterPart As Part In OldFilterAssemblies
            ' Each AddFilterAssembly call merges into the existing filter set and redraws. The
            ' RefreshInventory call that follows then rebuilds the set from scratch, discarding
            ' parts from the old data.
            InventoryPart = DataStore.InventoryHelper_.GetPartByID(FilterPart.ID)
            If InventoryPart IsNot Nothing Then AddFilterAssembly(InventoryPart)
        Next

        'update inventoryFilterParts and inventory
        RefreshInventory()
    End Sub

    ''' <summary>
    ''' The arguments are ignored and the whole tree is rebuilt; the supplied node is passed back
    ''' unchanged.
    ''' </summary>
    Public Function SyncAssemblyPartAdd(ByVal AssemblyPart As AssemblyPart, ByVal DestinationPart As Part, Optional ByVal ReadyMadeNode As System.Windows.Forms.TreeNode = Nothing) As System.Windows.Forms.TreeNode Implements ManufacturingMdiChild.SyncAssemblyPartAdd
        'update inventoryFilterParts and inventory
        RefreshInventory()
        Return ReadyMadeNode
    End Function

    Public Sub SyncAssemblyPartProperty(ByVal AssemblyPart As AssemblyPart, ByVal AssemblyPartProperty As SyncAssemblyPartProperty) Implements ManufacturingMdiChild.SyncAssemblyPartProperty

    End Sub

    ''' <summary>
    ''' A filter entry is dropped once the part no longer reports IsAssembly.
    ''' </summary>
    Public Function SyncAssemblyPartRemove(ByVal AssemblyPart As AssemblyPart) As System.Windows.Forms.TreeNode Implements ManufacturingMdiChild.SyncAssemblyPartRemove
        'assemblies to be removed are ones that don't exist anymore
        Dim Assemblies As New List(Of Part)
        ' Matches are collected first and removed in a second loop, because removing items from
        ' mFilterAssemblies inside its own For Each would throw.
        For Each FilterAssembly As Part In mFilterAssemblies
            If Not FilterAssembly.IsAssembly Then Assemblies.Add(FilterAssembly)
        Next
        For Each FilterAssembly As Part In Assemblies
            mFilterAssemblies.Remove(FilterAssembly)
            lv.Items.RemoveByKey(CStr(FilterAssembly.ID))
        Next

        'if there are no more assemblies.. no point in keeping the inventory filter open!
        If mFilterAssemblies.Count = 0 Then
            Me.Close()
        Else
            'update inventoryFilterParts and inventory
            RefreshInventory()
        End If
        Return Nothing
    End Function

    ''' <summary>
    ''' Updates a tree node in place instead of rebuilding the whole tree.
    ''' </summary>
    Public Sub SyncPartProperty(ByVal Part As Part, ByVal PartProperty As SyncPartProperty) Implements ManufacturingMdiChild.SyncPartProperty
        ' Find matches node keys as strings against the ID at every depth, so a category node can
        ' share the same key.
        Dim FoundNodes As TreeNode() = trv.Nodes.Find(Part.ID, True)

        For Each FoundNode As TreeNode In FoundNodes
            ' Category nodes with a matching key are passed over; only the first part node is
            ' updated, and the loop then exits.
            If Not TypeOf FoundNode.Tag Is Category Then
                Select Case PartProperty
                    Case Manufacturing.SyncPartProperty.Name
                        FoundNode.Text = Part.Name
                    Case Manufacturing.SyncPartProperty.ColourTag
                        FoundNode.ForeColor = GetColourFromTag(Part.ColourTag)
                    Case Manufacturing.SyncPartProperty.IsVirtual
                        FoundNode.ImageKey = GetPartImage(FoundNode.Tag)
                        FoundNode.SelectedImageKey = FoundNode.ImageKey
                End Select

                Exit For
            End If
        Next
    End Sub

    ''' <summary>
    ''' Only a filter assembly that is this exact Part object is removed. The form closes when none
    ''' remain; otherwise the filter set and tree are rebuilt.
    ''' </summary>
    Public Sub SyncPartRemove(ByVal Part As Part) Implements ManufacturingMdiChild.SyncPartRemove
        'assemblies to be removed are ones that don't exist anymore
        Dim Assemblies As New List(Of Part)
        For Each FilterAssembly As Part In mFilterAssemblies
            If FilterAssembly Is Part Then Assemblies.Add(FilterAssembly)
        Next
        For Each FilterAssembly As Part In Assemblies
            mFilterAssemblies.Remove(FilterAssembly)
            lv.Items.RemoveByKey(CStr(FilterAssembly.ID))
        Next

        'if there are no more assemblies.. no point in keeping the inventory filter open!
        If mFilterAssemblies.Count = 0 Then
            Me.Close()
        Else
            'update inventoryFilterParts and inventory
            RefreshInventory()
        End If
    End Sub

    ''' <summary>
    ''' A category rename only relabels its node, while a category move can change the tree's
    ''' structure, so it triggers a full rebuild.
    ''' </summary>
    Public Sub SyncMiscEvent(ByVal SyncMiscEvent As SyncMiscEvent, ByVal Data As Object) Implements ManufacturingMdiChild.SyncMiscEvent
        Select Case SyncMiscEvent
            Case Manufacturing.SyncMiscEvent.CategoryRename
                Dim Node As TreeNode = Manufacturing.FindNodeByTag(trv.Nodes, Data)
                If Node IsNot Nothing Then Node.Text = DirectCast(Data, Category).Name

            Case Manufacturing.SyncMiscEvent.CategoryMove
                RefreshInventory()
        End Select
    End Sub

    Public Sub SelectNextItem() Implements ListNavigator.SelectNextItem
        'with 'IsChild = False', part does not classify as being a child of itself
        Dim Node As TreeNode = trv.SelectedNode

        If Node IsNot Nothing Then
            ' Steps forward until it reaches a node tagged as a Part, skipping categories. If none
            ' is found, Node ends as Nothing and the selection is left as it was.
            Do : Node = Manufacturing.FindNextNode(Node, False) : Loop While Node IsNot Nothing AndAlso Not TypeOf Node.Tag Is Part
            If Node IsNot Nothing Then trv.SelectedNode = Node : Node.EnsureVisible()
        End If
    End Sub

    ''' <summary>
    ''' Mirror of SelectNextItem: steps backward past category nodes to the previous part node, and
    ''' does nothing when none exists.
    ''' </summary>
    Public Sub SelectPreviousItem() Implements ListNavigator.SelectPreviousItem
        Dim Node As TreeNode = trv.SelectedNode

        If Node IsNot Nothing Then
            Do : Node = Manufacturing.FindPreviousNode(Node) : Loop While Node IsNot Nothing AndAlso Not TypeOf Node.Tag Is Part
            If Node IsNot Nothing Then trv.SelectedNode = Node : Node.EnsureVisible()
        End If
    End Sub
End Class

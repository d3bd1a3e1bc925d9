' Shows the shared dynamic shopping list in two list views: lvSource holds the parts the user
' asked for, each with a required quantity and an enabled check box, and lvList holds the parts to
' get, grouped by inventory folder or by supplier. User actions write into the DynamicShoppingList
' object: dropping parts, editing quantities, ticking items and choosing filters. That object's
' PropertyChanged events then drive refreshes back into the form, and list rebuilds are batched
' through a 100 ms timer that is marshalled onto the UI thread. mblnPopulating keeps handlers
' quiet while the views are filled. The ManufacturingMdiChild sync methods patch rows in place
' when parts, suppliers or folders change elsewhere, and the ListNavigator methods step the
' selection through either list.
Imports Manufacturing.ManufacturingCore

Public Class frmDynamicShoppingList
    Implements ManufacturingMdiChild, ListNavigator
    ''' <summary>
    ''' One-shot timer started when a list loses its selection. It defers clearing the part details,
    ''' so a new selection that follows at once can cancel the clear with Stop in
    ''' lv_SelectedIndexChanged.
    ''' </summary>
    Private WithEvents tmrListViewSelect As New Timers.Timer
    ''' <summary>
    ''' True while list views are being rebuilt. The selection, check and filter handlers and
    ''' _DSL_PropertyChanged skip their work while it is set, so filling the controls is not echoed
    ''' back into the list or the part details.
    ''' </summary>
    Private mblnPopulating As Boolean = False
    ''' <summary>
    ''' Set only around the filter write in tsmiHide_Click, so that _DSL_PropertyChanged still
    ''' rebuilds after a FilteredListParts change that leaves the filter at None.
    ''' </summary>
    Private mblnChangingFilter As Boolean = False
    ''' <summary>
    ''' Shared list from DataStore. Because the field is WithEvents, assigning it also moves the
    ''' PropertyChanged hookup to the new object.
    ''' </summary>
    Private WithEvents _DSL As DynamicShoppingList
    ''' <summary>
    ''' List view that most recently got focus. SelectNextItem and SelectPreviousItem work in it and
    ''' fall back to lvSource when it is Nothing.
    ''' </summary>
    Private mlvLastSelected As ListView = Nothing
    ''' <summary>
    ''' Nothing unless a rebuild of lvList is pending. PendListPartsUpdate creates or resets it; the
    ''' timer callback or FormClosing disposes it and sets it back to Nothing.
    ''' </summary>
    Private mtmrListPartsUpdatePending As Threading.Timer

    ''' <summary>
    ''' IL must hold the part images looked up by GetPartImage, including the "O" variants used for
    ''' alternative-supplier rows, and an image keyed "List" that becomes the form icon.
    ''' </summary>
    Public Sub New(ByVal IL As ImageList)
        MyBase.New()

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        lvSource.SmallImageList = IL
        lvList.SmallImageList = IL

        ' Assigned after InitializeComponent, which hooks the WithEvents handler to the shared
        ' list so that its changes reach _DSL_PropertyChanged.
        _DSL = Manufacturing.ManufacturingCore.DataStore.DynamicShoppingList

        Me.Icon = System.Drawing.Icon.FromHandle(CType(IL.Images.Item("List").Clone, System.Drawing.Bitmap).GetHicon)

        ' AutoReset False makes each Start fire Elapsed once. SynchronizingObject frmMain raises
        ' Elapsed on the UI thread, so pd.Clear touches controls from the right thread.
        With tmrListViewSelect
            .Interval = 1
            .AutoReset = False
            .SynchronizingObject = frmMain
        End With
    End Sub

    ''' <summary>
    ''' Stops any pending rebuild before the form goes away and releases the shared list.
    ''' </summary>
    Private Sub frmDynamicShoppingList_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        If mtmrListPartsUpdatePending IsNot Nothing Then
            ' Disabling the due time before Dispose stops any further firing. Setting the field to
            ' Nothing makes a callback that is already queued skip GetListParts, because its
            ' lambda checks the field first.
            mtmrListPartsUpdatePending.Change(Threading.Timeout.Infinite, Threading.Timeout.Infinite)
            mtmrListPartsUpdatePending.Dispose()
            mtmrListPartsUpdatePending = Nothing
        End If
        ' Lets go of the shared list, so that a closed window hears none of its changes.
        _DSL = Nothing
    End Sub

    ''' <summary>
    ''' Clears the shared part details panel and gives up the ActiveList role that lv_GotFocus
    ''' claims.
    ''' </summary>
    Private Sub frmDynamicShoppingList_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        frmMain.pd.Clear(True)

        If ActiveList Is Me Then ActiveList = Nothing
    End Sub

    Private Sub frmDynamicShoppingList_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        'Get the list initially
        GetData()
    End Sub

    ''' <summary>
    ''' Adds Part to the shared list with a required quantity of 1 and appends its row. When
    ''' EditQuantity is True, a label edit opens on the new row, whose text is the quantity, so the
    ''' user types the real amount; lvSource_AfterLabelEdit checks that value. If the shared list
    ''' throws, the message is shown and no row is added.
    ''' </summary>
    Public Sub AddSourcePart(ByVal Part As Part, Optional ByVal EditQuantity As Boolean = False)
        Try
            Dim DSLSourcePart As DSLSourcePart = _DSL.AddSourcePart(Part, 1)
            Dim LVItem As ListViewItem = AddSourceLVItem(DSLSourcePart)

            If EditQuantity Then
                LVItem.BeginEdit()
            End If
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical)
        End Try
    End Sub

    ''' <summary>
    ''' Rebuilds lvSource from _DSL.SourceParts. mblnPopulating is set so that setting Checked from
    ''' Enabled in AddSourceLVItem is not written back through lvSource_ItemCheck.
    ''' </summary>
    Private Sub GetSourceParts()
        mblnPopulating = True

        lvSource.Items.Clear()

        For Each SourcePart As DSLSourcePart In _DSL.SourceParts
            AddSourceLVItem(SourcePart)
        Next

        mblnPopulating = False
    End Sub

    ''' <summary>
    ''' Rebuilds lvList in the current view. The previous single selection is found again by item
    ''' Name, which is the part ID plus an optional "_n" suffix, because Clear replaces every row
    ''' object.
    ''' </summary>
    Private Sub GetListParts()
        mblnPopulating = True

        'Try to reestablish the selected item
        Dim LVItem As ListViewItem = Nothing
        ' Only a single selection is carried over; with several rows selected, none is reselected.
        If lvList.SelectedItems.Count = 1 Then LVItem = lvList.SelectedItems(0)

        lvList.Items.Clear()
        lvList.Groups.Clear()

        If tsbFolderView.Checked Then
            GetListPartsByCategory()
        Else
            GetListPartsBySupplier()
            ' Sort numbers are assigned only in supplier view, which is the only view in which
            ' SelectNextItem and SelectPreviousItem read them.
            AddLVListSortInfo()
        End If

        If LVItem IsNot Nothing Then
            For Each Item As ListViewItem In lvList.Items
                If Item.Name = LVItem.Name Then
                    Item.Selected = True
                    Item.EnsureVisible()
                    Exit For
                End If
            Next
        End If

        mblnPopulating = False
    End Sub

    ''' <summary>
    ''' The order matters: GetView and GetFilter set tsbFolderView and tsmiHideAlternativeSuppliers
    ''' before GetListParts reads them.
    ''' </summary>
    Private Sub GetData()
        GetSourceParts()
        GetView()
        GetFilter()
        GetListParts()
        UpdateTotalCost()
    End Sub

    ''' <summary>
    ''' Adds every filtered list part to lvList without a group.
    ''' </summary>
    Private Sub GetListPartsAll()
        For Each ListPart As DSLListPart In _DSL.FilteredListParts
            AddListLVItem(ListPart)
        Next
    End Sub

    ''' <summary>
    ''' Folder view walks the whole inventory tree from its root collection.
    ''' </summary>
    Private Sub GetListPartsByCategory()
        DoGetListPartsByCategory(Manufacturing.ManufacturingCore.DataStore.Inventory)
    End Sub

    ''' <summary>
    ''' Recursive walk over one inventory collection. The first Part found on the filtered list
    ''' creates the collection's group lazily, and each later matching part in the same collection
    ''' joins that group. The group takes its key and header from that first part's category; parts
    ''' with no category go into a "(Inventory Root)" group keyed "0" that has no Tag. Items that
    ''' are not parts are cast to Category, and their children recurse with a group of their own, so
    ''' folders without listed parts get no group.
    ''' </summary>
    Private Sub DoGetListPartsByCategory(ByVal Collection As Compatibility.ObservableCollection(Of Object))
        Dim FolderLVGroup As ListViewGroup = Nothing
        Dim ListPart As DSLListPart

        For Each Item As Object In Collection
            If TypeOf Item Is Part Then
                Dim Part As Part = CType(Item, Part)
                ListPart = _DSL.FindFilteredDSLListPartByPart(Part)
                If ListPart IsNot Nothing Then
                    If FolderLVGroup Is Nothing Then
                        If Part.Category IsNot Nothing Then
                            FolderLVGroup = New ListViewGroup(CStr(Part.Category.ID), Part.CategoryPath)
                            FolderLVGroup.Tag = Part.Category
                        Else
                            FolderLVGroup = New ListViewGroup("0", "(Inventory Root)")
                        End If

                        lvList.Groups.Add(FolderLVGroup)
                    End If

                    AddListLVItem(ListPart, FolderLVGroup)
                End If
            Else
                DoGetListPartsByCategory(CType(Item, Category).Children)
            End If
        Next
    End Sub

    ''' <summary>
    ''' The "(Supplier not specified)" group is added first and has no Tag, so
    ''' FindListLVGroupByTag(Nothing) returns it. It is followed by one group per supplier, tagged
    ''' with the Supplier object.
    ''' </summary>
    Private Sub GetListPartsBySupplier()
        'Add not specified group
        lvList.Groups.Add(New ListViewGroup("0", "(Supplier not specified)"))

        Dim SupplierLVGroup As ListViewGroup = Nothing

        For Each Supplier As Supplier In DataStore.Suppliers
            SupplierLVGroup = New ListViewGroup(CStr(Supplier.ID), Supplier.Name)
            SupplierLVGroup.Tag = Supplier

            lvList.Groups.Add(SupplierLVGroup)
        Next

        Dim PartSupplierIndex As Integer

        For Each ListPart As DSLListPart In _DSL.FilteredListParts
            ' The hide check cannot change inside this loop, so on this path PartSupplierIndex is
            ' never advanced and stays 0. Each part therefore appears once, as a primary row under
            ' its primary supplier.
            If tsmiHideAlternativeSuppliers.Checked Then
                If ListPart.Part.PrimarySupplier IsNot Nothing Then
                    AddListLVItem(ListPart, FindListLVGroupByTag(ListPart.Part.PrimarySupplier.Supplier), PartSupplierIndex)
                Else
                    AddListLVItem(ListPart, FindListLVGroupByTag(Nothing))
                End If
            Else
                ' Otherwise, one row is added per PartSupplier. Index 0 is the primary row and 1,
                ' 2 and so on are alternative rows; for example, a part with three suppliers
                ' yields rows named "ID", "ID_1" and "ID_2" in three groups.
                If ListPart.Part.Suppliers.Count > 0 Then
                    PartSupplierIndex = 0

                    For Each PartSupplier As PartSupplier In ListPart.Part.Suppliers
                        AddListLVItem(ListPart, FindListLVGroupByTag(PartSupplier.Supplier), PartSupplierIndex)
                        PartSupplierIndex += 1
                    Next
                Else
                    ' Parts with no suppliers go to the "not specified" group.
                    AddListLVItem(ListPart, FindListLVGroupByTag(Nothing))
                End If
            End If
        Next
    End Sub

    ''' <summary>
    ''' Matches by reference on the source part's Part. The result is a new collection, so callers
    ''' may remove the rows it returns while looping over it.
    ''' </summary>
    Private Function FindSourceLVItemsByPart(ByVal Part As Part) As Collections.ObjectModel.Collection(Of ListViewItem)
        Dim LVItems As New Collections.ObjectModel.Collection(Of ListViewItem)
        For Each LVItem As ListViewItem In lvSource.Items
            If CType(LVItem.Tag, DSLSourcePart).Part Is Part Then LVItems.Add(LVItem)
        Next
        Return LVItems
    End Function
    ''' <summary>
    ''' In supplier view a part can have several rows, one per supplier, and all of them are
    ''' returned.
    ''' </summary>
    Private Function FindListLVItemsByPart(ByVal Part As Part) As Collections.ObjectModel.Collection(Of ListViewItem)
        Dim LVItems As New Collections.ObjectModel.Collection(Of ListViewItem)
        For Each LVItem As ListViewItem In lvList.Items
            If CType(LVItem.Tag, DSLListPart).Part Is Part Then LVItems.Add(LVItem)
        Next
        Return LVItems
    End Function
    ''' <summary>
    ''' Compares tags by reference. Nothing matches the first untagged group, which is the "not
    ''' specified" group in supplier view or the root group in folder view. Returns Nothing when no
    ''' group matches.
    ''' </summary>
    Private Function FindListLVGroupByTag(ByVal Tag As Object) As ListViewGroup
        For Each LVGroup As ListViewGroup In lvList.Groups
            If LVGroup.Tag Is Tag Then Return LVGroup
        Next
        Return Nothing
    End Function

    Private Function AddSourceLVItem(ByVal DSLSourcePart As DSLSourcePart) As ListViewItem
        ' The key is the source part ID and the text is the required quantity, which is the label
        ' the user edits.
        Dim LVItem As ListViewItem = lvSource.Items.Add(CStr(DSLSourcePart.ID), CStr(DSLSourcePart.Required), GetPartImage(DSLSourcePart.Part))
        LVItem.Tag = DSLSourcePart
        ' Turning off item style lets the name column take the part's colour tag and the stock
        ' column show in gray.
        LVItem.UseItemStyleForSubItems = False
        LVItem.SubItems.Add(DSLSourcePart.Part.Name)
        LVItem.SubItems(1).ForeColor = ManufacturingCore.General.GetColourFromTag(DSLSourcePart.Part.ColourTag)
        LVItem.SubItems.Add(DSLSourcePart.Part.Stock)
        LVItem.SubItems(2).ForeColor = Drawing.Color.Gray

        LVItem.Checked = DSLSourcePart.Enabled

        Return LVItem
    End Function

    ''' <summary>
    ''' Builds a row with these columns: name, required, stock, reserve stock level, assembled
    ''' stock, get, MOQ and MOQ get; RefreshListLVValues relies on the same column order.
    ''' AlternativeSupplier 0 means the primary row, and n &gt; 0 means the row for
    ''' Part.Suppliers(n).
    ''' </summary>
    Private Sub AddListLVItem(ByVal DSLListPart As DSLListPart, Optional ByVal Group As ListViewGroup = Nothing, _
        Optional ByVal AlternativeSupplier As Integer = 0)

        With DSLListPart
            'Create the listview item
            Dim LVItem As New ListViewItem(.Part.Name, GetPartImage(.Part))
            ' Alternative rows get the supplier number in their text and use the image key with an
            ' "O" appended.
            If AlternativeSupplier <> 0 Then LVItem.Text &= " (Alternative Supplier " & AlternativeSupplier & ")" : LVItem.ImageKey &= "O"
            LVItem.ForeColor = ManufacturingCore.General.GetColourFromTag(.Part.ColourTag)
            LVItem.UseItemStyleForSubItems = False
            LVItem.SubItems.Add(.Required)
            LVItem.SubItems.Add(.Part.Stock)
            LVItem.SubItems.Add(.Part.ReserveStockLevel)
            LVItem.SubItems.Add(.AssembledStock)
            LVItem.SubItems.Add(.Get)

            ' On the primary row, MOQ comes from the primary supplier, or is 0 when the part has
            ' none, and MOQ get is the list part's own MOQGet.
            If AlternativeSupplier = 0 Then
                'MOQ Information
                If .Part.PrimarySupplier Is Nothing Then
                    LVItem.SubItems.Add(0)
                Else
                    LVItem.SubItems.Add(.Part.PrimarySupplier.MOQ)
                End If

                LVItem.SubItems.Add(.MOQGet)
            Else
                ' Alternative rows recompute MOQ get from this supplier's MOQ and incremental
                ' rule, using the list part's Get.
                Dim PartSupplier As PartSupplier = .Part.Suppliers(AlternativeSupplier)

                LVItem.SubItems.Add(PartSupplier.MOQ)
                LVItem.SubItems.Add(ManufacturingCore.General.CalculateMOQGet(.Get, PartSupplier.MOQ, PartSupplier.MOQAppliesIncrementally))
            End If

            'Item info
            LVItem.Name = .Part.ID & IIf(AlternativeSupplier = 0, "", "_" & AlternativeSupplier)
            LVItem.Tag = DSLListPart

            If Group IsNot Nothing Then LVItem.Group = Group

            lvList.Items.Add(LVItem)
        End With
    End Sub

    ''' <summary>
    ''' Numbers the rows in group order into SubItems(0).Tag, because lvList.Items keeps insertion
    ''' order rather than grouped order. For example, if row A is added under supplier X and then
    ''' row B under the "not specified" group, B gets 0 and A gets 1, because the "not specified"
    ''' group comes first in Groups.
    ''' </summary>
    Private Sub AddLVListSortInfo()
        Dim Count As Integer = 0

        For Each LVGroup As ListViewGroup In lvList.Groups
            For Each LVItem As ListViewItem In LVGroup.Items
                LVItem.SubItems.Item(0).Tag = Count

                Count += 1
            Next
        Next
    End Sub

    ''' <summary>
    ''' Reads the saved view, which defaults to "Folder", and sets the two view buttons. The
    ''' hide-alternatives item is shown only in supplier view. The caller's mblnPopulating value is
    ''' restored rather than cleared, so a call from inside a rebuild keeps the guard set.
    ''' </summary>
    Private Sub GetView()
        Dim blnPopulating As Boolean = mblnPopulating
        mblnPopulating = True

        Dim blnFolder As Boolean = (GetSetting("Manufacturing", "DynamicShoppingList", "View", "Folder") = "Folder")
        tsbFolderView.Checked = blnFolder
        tsbSupplierView.Checked = Not blnFolder

        tsmiHideAlternativeSuppliers.Visible = Not blnFolder

        mblnPopulating = blnPopulating
    End Sub

    ''' <summary>
    ''' Sets the three hide items from the shared list's per-flag Filter property and the
    ''' hide-alternatives item from its saved setting; the item's current state is the default.
    ''' mblnPopulating is saved and restored as in GetView.
    ''' </summary>
    Private Sub GetFilter()
        Dim blnPopulating As Boolean = mblnPopulating
        mblnPopulating = True

        tsmiHideGetSTET0.Checked = _DSL.Filter(ShoppingListFilter.GetSmallerThanEqualToZero)
        tsmiHideVirtual.Checked = _DSL.Filter(ShoppingListFilter.VirtualParts)
        tsmiHideAssemblies.Checked = _DSL.Filter(ShoppingListFilter.Assemblies)
        tsmiHideAlternativeSuppliers.Checked = CBool(GetSetting("Manufacturing", "DynamicShoppingList", "HideAlternativeSuppliers", tsmiHideAlternativeSuppliers.Checked))

        mblnPopulating = blnPopulating
    End Sub

    Private Sub UpdateTotalCost()
        lblTotCost.Text = "Total Cost: " & _DSL.TotalCost
    End Sub

    ''' <summary>
    ''' Maps each list view to its context menu, and GetLV_By_cms does the reverse; anything else
    ''' maps to Nothing.
    ''' </summary>
    Private Function Get_cmsByLV(ByVal ListView As ListView) As ContextMenuStrip
        If ListView Is lvSource Then
            Return cmsSource
        ElseIf ListView Is lvList Then
            Return cmsList
        End If

        Return Nothing
    End Function
    Private Function GetLV_By_cms(ByVal ContextMenuStrip As ContextMenuStrip) As ListView
        If ContextMenuStrip Is cmsSource Then
            Return lvSource
        ElseIf ContextMenuStrip Is cmsList Then
            Return lvList
        End If

        Return Nothing
    End Function

    ''' <summary>
    ''' sender is late bound. Both lists keep an object with a Part property in Tag, so .Part works
    ''' for rows from either list.
    ''' </summary>
    Private Sub lv_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles lvSource.DoubleClick, lvList.DoubleClick
        If sender.SelectedItems.Count = 1 Then
            Dim LVItem As Object = sender.SelectedItems(0).Tag
            frmMain.OpenPart(LVItem.Part)

            If sender Is lvSource Then lvSource.SelectedItems(0).Checked = Not lvSource.SelectedItems(0).Checked
        End If
    End Sub

    ''' <summary>
    ''' One selected row shows its part in the details panel, skipping the call if that part is
    ''' already shown. No selection starts the deferred clear, and several selected rows clear the
    ''' panel at once. Stop comes first so that a new selection cancels a clear that is still
    ''' pending.
    ''' </summary>
    Private Sub lv_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles lvList.SelectedIndexChanged, lvSource.SelectedIndexChanged
        If mblnPopulating Then Exit Sub
        tmrListViewSelect.Stop()

        If sender.SelectedItems.Count = 1 Then
            Dim LvItem As Object = sender.SelectedItems(0).Tag

            'Populate part details
            If Not (frmMain.pd.Part Is LvItem.Part) Then frmMain.pd.Populate(LvItem.Part, Nothing)
        ElseIf sender.SelectedItems.Count = 0 Then
            'Populate part details
            tmrListViewSelect.Start()
        Else
            frmMain.pd.Clear(True)
        End If
    End Sub
    ''' <summary>
    ''' Runs on frmMain's thread through SynchronizingObject and clears the details after a
    ''' selection has emptied.
    ''' </summary>
    Private Sub tmrListViewSelect_Elapsed(ByVal sender As Object, ByVal e As System.Timers.ElapsedEventArgs) Handles tmrListViewSelect.Elapsed
        frmMain.pd.Clear(True)
    End Sub

    ''' <summary>
    ''' Refreshes the details for this list's current selection, remembers the list for navigation
    ''' and makes this form the active list.
    ''' </summary>
    Private Sub lv_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles lvList.GotFocus, lvSource.GotFocus
        lv_SelectedIndexChanged(sender, e)
        mlvLastSelected = sender
        ActiveList = Me
    End Sub

    Private Sub lvSource_AfterLabelEdit(ByVal sender As Object, ByVal e As System.Windows.Forms.LabelEditEventArgs) Handles lvSource.AfterLabelEdit
        ' e.Label is Nothing when the user cancels the edit, and IsNumeric then returns False, so
        ' the edit is cancelled. A numeric label is converted when it is assigned to Required.
        If Not IsNumeric(e.Label) Then
            e.CancelEdit = True
        Else
            CType(lvSource.Items.Item(e.Item).Tag, DSLSourcePart).Required = e.Label
        End If
    End Sub

    Private Sub lvSource_MouseClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles lvSource.MouseClick
        If e.Button = Windows.Forms.MouseButtons.Right AndAlso lvSource.SelectedItems.Count <> 0 Then
            ' The assembly-only menu items are shown or hidden from the first selected row's part
            ' before the menu opens.
            Dim IsAssembly As Boolean = CType(lvSource.SelectedItems.Item(0).Tag.Part, Part).IsAssembly
            cmsSourceSep3.Visible = IsAssembly
            cmsSourceAdjustStock.Visible = IsAssembly
            cmsSourceAssemble.Visible = IsAssembly

            cmsSource.Show(lvSource, e.Location)
        End If
    End Sub

    ''' <summary>
    ''' Accepts a dragged tree node whose Tag is a Part or an AssemblyPart (in which case its Part
    ''' is used), then adds the part and opens the quantity edit.
    ''' </summary>
    Private Sub lvSource_DragDrop(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles lvSource.DragDrop
        Dim TreeNode As TreeNode = CType(e.Data.GetData(GetType(TreeNode)), TreeNode)
        Dim Part As Part = Nothing

        If TypeOf TreeNode.Tag Is Part Then
            Part = CType(TreeNode.Tag, Part)
        ElseIf TypeOf TreeNode.Tag Is AssemblyPart Then
            Part = CType(TreeNode.Tag, AssemblyPart).Part
        End If

        AddSourcePart(Part, True)
    End Sub

    Private Sub lvSource_DragEnter(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles lvSource.DragEnter
        ' Starts with no effect, so drags that carry no part tree node are refused.
        e.Effect = DragDropEffects.None

        If e.Data.GetDataPresent(GetType(TreeNode)) Then
            Dim TreeNode As TreeNode = CType(e.Data.GetData(GetType(TreeNode)), TreeNode)

            Dim Part As Part = Nothing
            If TypeOf TreeNode.Tag Is Part Then
                Part = CType(TreeNode.Tag, Part)
            ElseIf TypeOf TreeNode.Tag Is AssemblyPart Then
                Part = CType(TreeNode.Tag, AssemblyPart).Part
            End If

            ' A folder node carries no part and cannot be dropped.
            If Part IsNot Nothing Then e.Effect = DragDropEffects.Copy
        End If
    End Sub

    ''' <summary>
    ''' Repeats the check from DragEnter while the pointer moves over lvSource.
    ''' </summary>
    Private Sub lvSource_DragOver(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles lvSource.DragOver
        If e.Data.GetDataPresent(GetType(TreeNode)) Then
            Dim TreeNode As TreeNode = CType(e.Data.GetData(GetType(TreeNode)), TreeNode)

            Dim Part As Part = Nothing
            If TypeOf TreeNode.Tag Is Part Then
                Part = CType(TreeNode.Tag, Part)
            ElseIf TypeOf TreeNode.Tag Is AssemblyPart Then
                Part = CType(TreeNode.Tag, AssemblyPart).Part
            End If

            ' A folder node carries no part and cannot be dropped.
            If Part IsNot Nothing Then e.Effect = DragDropEffects.Copy
        End If
    End Sub

    Private Sub lvSource_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles lvSource.KeyUp
        ' Delete goes through the same confirmation and removal as the context menu.
        If e.KeyData = Keys.Delete Then
            cmsSourceRemove_Click(Nothing, Nothing)
        End If
    End Sub

    Private Sub lvSource_ItemCheck(ByVal sender As Object, ByVal e As System.Windows.Forms.ItemCheckEventArgs) Handles lvSource.ItemCheck
        ' NewValue is the state after the change. The write is skipped while the list is being
        ' filled, since Checked is then only mirroring Enabled.
        If Not mblnPopulating Then CType(lvSource.Items.Item(e.Index).Tag, DSLSourcePart).Enabled = (e.NewValue = CheckState.Checked)
    End Sub

    Private Sub lvList_MouseClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles lvList.MouseClick
        ' The list menu opens only for exactly one selected row, because its items act on
        ' SelectedItems(0).
        If e.Button = Windows.Forms.MouseButtons.Right AndAlso lvList.SelectedItems.Count = 1 Then
            cmsList.Show(lvList, e.Location)
        End If
    End Sub

    Private Sub tsmiExportCSV_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsmiExportCSV.Click
        ExportCSV()
    End Sub

    ''' <summary>
    ''' Maps the clicked item to its filter flag and writes the item's checked state into that flag
    ''' of the shared filter. mblnChangingFilter surrounds the write so the resulting
    ''' FilteredListParts notification is acted on even when no filter remains.
    ''' </summary>
    Private Sub tsmiHide_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsmiHideGetSTET0.Click, tsmiHideVirtual.Click, tsmiHideAssemblies.Click
        If mblnPopulating Then Exit Sub

        Dim Filter As ShoppingListFilter
        If sender Is tsmiHideGetSTET0 Then
            Filter = ShoppingListFilter.GetSmallerThanEqualToZero
        ElseIf sender Is tsmiHideVirtual Then
            Filter = ShoppingListFilter.VirtualParts
        ElseIf sender Is tsmiHideAssemblies Then
            Filter = ShoppingListFilter.Assemblies
        End If

        mblnChangingFilter = True
        _DSL.Filter(Filter) = CType(sender, ToolStripMenuItem).Checked
        mblnChangingFilter = False
    End Sub

    ''' <summary>
    ''' The two view buttons act as a pair: the clicked one is checked and the other cleared. The
    ''' choice is saved and lvList is rebuilt in the new view.
    ''' </summary>
    Private Sub View_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles tsbFolderView.Click, tsbSupplierView.Click
        tsbFolderView.Checked = (sender Is tsbFolderView)
        tsbSupplierView.Checked = (sender Is tsbSupplierView)

        SaveSetting("Manufacturing", "DynamicShoppingList", "View", IIf(tsbFolderView.Checked, "Folder", "Supplier"))

        tsmiHideAlternativeSuppliers.Visible = (sender Is tsbSupplierView)

        GetListParts()
    End Sub

    Private Sub tsmiHideAlternativeSuppliers_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles tsmiHideAlternativeSuppliers.Click
        ' Saves the checked state, which GetFilter reads back with CBool, and rebuilds lvList.
        SaveSetting("Manufacturing", "DynamicShoppingList", "HideAlternativeSuppliers", tsmiHideAlternativeSuppliers.Checked)

        GetListParts()
    End Sub

    ''' <summary>
    ''' Asks which fields to include and writes lvList to a CSV file. clstFields indices are used in
    ''' a fixed order through Count: 0 to 3 for required to assembled stock, 4 for MOQ, 5 to 9 for
    ''' get without MOQ to notes, 10 to 14 for the supplier fields, and 15 and 16 for the flags.
    ''' Each row advances Count exactly as the header does, writing empty cells where data is
    ''' missing, so the columns line up.
    ''' </summary>
    Private Sub ExportCSV()
        Dim frmExport As New frmDSLExport(Me.lvSource.SmallImageList)
        If frmExport.ShowDialog() = DialogResult.OK Then
            Dim sfd As New SaveFileDialog
            sfd.Filter = "Comma Separated Value Files|*.csv"
            If sfd.ShowDialog = DialogResult.OK Then
                Try
                    Dim sw As New IO.StreamWriter(sfd.FileName)
                    Dim s As String = ""
                    ' Starts at -1 so that the first increment reads index 0.
                    Dim Count As Integer = -1

                    '//Title//
                    s = "Name"

                    Count += 1
                    If frmExport.clstFields.GetItemChecked(Count) Then s &= ",Required"
                    Count += 1
                    If frmExport.clstFields.GetItemChecked(Count) Then s &= ",Stock"
                    Count += 1
                    If frmExport.clstFields.GetItemChecked(Count) Then s &= ",Reserve Stock Level"
                    Count += 1
                    If frmExport.clstFields.GetItemChecked(Count) Then s &= ",Assembled Stock"

                    ' The Get column has no check box and is always written; in rows it holds the
                    ' MOQ-adjusted amount.
                    s &= ",Get"

                    Count += 1
                    If frmExport.clstFields.GetItemChecked(Count) Then s &= ",MOQ"
                    Count += 1
                    If frmExport.clstFields.GetItemChecked(Count) Then s &= ",Get - No MOQ"
                    Count += 1
                    If frmExport.clstFields.GetItemChecked(Count) Then s &= ",Total Assembled Stock"
                    Count += 1
                    If frmExport.clstFields.GetItemChecked(Count) Then s &= ",Folder"
                    Count += 1
                    If frmExport.clstFields.GetItemChecked(Count) Then s &= ",Description"
                    Count += 1
                    If frmExport.clstFields.GetItemChecked(Count) Then s &= ",Notes"
                    Count += 1
                    If frmExport.clstFields.GetItemChecked(Count) Then s &= ",Supplier"
                    Count += 1
                    If frmExport.clstFields.GetItemChecked(Count) Then s &= ",Cost"
                    Count += 1
                    If frmExport.clstFields.GetItemChecked(Count) Then s &= ",Manufacturer Code"
                    Count += 1
                    If frmExport.clstFields.GetItemChecked(Count) Then s &= ",Supplier Code"
                    Count += 1
                    If frmExport.clstFields.GetItemChecked(Count) Then s &= ",Supplier Notes"
                    Count += 1
                    If frmExport.clstFields.GetItemChecked(Count) Then s &= ",Is Assembly"
                    Count += 1
                    If frmExport.clstFields.GetItemChecked(Count) Then s &= ",Is Virtual Part"

                    sw.WriteLine(s)

                    '//Parts//
                    For Each LVGroup As ListViewGroup In lvList.Groups
                        ' A group's header line is written only before its first exported row, so
                        ' with "selected only", groups that have no selected rows leave no header
                        ' in the file.
                        Dim blnGroupTitleAdded As Boolean = False

                        For Each LVItem As ListViewItem In LVGroup.Items
                            If frmExport.chkSelectedOnly.Checked AndAlso Not LVItem.Selected Then Continue For

                            If Not blnGroupTitleAdded Then
                                sw.WriteLine(General.PrepCSV(LVGroup.Header))
                                blnGroupTitleAdded = True
                            End If

                            Dim ListPart As DSLListPart = LVItem.Tag

                            s = ""
                            Count = -1
                            s &= General.PrepCSV(LVItem.Text)

                            Count += 1
                            If frmExport.clstFields.GetItemChecked(Count) Then s &= "," & General.PrepCSV(ListPart.Required)
                            Count += 1
                            If frmExport.clstFields.GetItemChecked(Count) Then s &= "," & General.PrepCSV(ListPart.Part.Stock)
                            Count += 1
                            If frmExport.clstFields.GetItemChecked(Count) Then s &= "," & General.PrepCSV(ListPart.Part.ReserveStockLevel)
                            Count += 1
                            If frmExport.clstFields.GetItemChecked(Count) Then s &= "," & General.PrepCSV(ListPart.AssembledStock)

                            ' In supplier view the row's supplier is the PartSupplier whose
                            ' Supplier is the group's Tag, and the "not specified" group yields
                            ' Nothing. In folder view the part's first supplier is used, if it has
                            ' one.
                            Dim Supplier As PartSupplier = Nothing
                            If tsbSupplierView.Checked Then
                                For Each PartSupplier As PartSupplier In ListPart.Part.Suppliers
                                    If PartSupplier.Supplier Is LVGroup.Tag Then
                                        Supplier = PartSupplier
                                        Exit For
                                    End If
                                Next
                            ElseIf ListPart.Part.Suppliers.Count <> 0 Then
                                Supplier = ListPart.Part.Suppliers.Item(0)
                            End If

                            If Supplier IsNot Nothing Then
                                ' The Get cell is recomputed with the chosen supplier's MOQ and
                                ' incremental rule.
                                s &= "," & General.PrepCSV(ManufacturingCore.General.CalculateMOQGet(ListPart.Get, Supplier.MOQ, Supplier.MOQAppliesIncrementally))

                                Count += 1
                                If frmExport.clstFields.GetItemChecked(Count) Then s &= "," & General.PrepCSV(Supplier.MOQ)
                            Else
                                ' Without a supplier, the list part's own MOQGet is used, and the
                                ' single MOQ index (4) is still consumed, writing an empty cell.
                                s &= "," & General.PrepCSV(ListPart.MOQGet)

                                Dim i As Integer
                                For i = 1 To 1
                                    Count += 1
                                    If frmExport.clstFields.GetItemChecked(Count) Then s &= ","
                                Next
                            End If

                            Count += 1
                            ' "Get - No MOQ" is the plain Get before any MOQ rounding.
                            If frmExport.clstFields.GetItemChecked(Count) Then s &= "," & General.PrepCSV(ListPart.Get)
                            Count += 1
                            If frmExport.clstFields.GetItemChecked(Count) Then s &= "," & General.PrepCSV(ListPart.Part.TotalAssembledStock)
                            Count += 1
                            If frmExport.clstFields.GetItemChecked(Count) Then s &= "," & General.PrepCSV(ListPart.Part.CategoryPath)
                            Count += 1
                            If frmExport.clstFields.GetItemChecked(Count) Then s &= "," & General.PrepCSV(ListPart.Part.Description)
                            Count += 1
                            If frmExport.clstFields.GetItemChecked(Count) Then s &= "," & General.PrepCSV(ListPart.Part.Notes)

                            If Supplier IsNot Nothing Then
                                Count += 1
                                If frmExport.clstFields.GetItemChecked(Count) Then s &= "," & General.PrepCSV(Supplier.Supplier.Name)
                                Count += 1
                                If frmExport.clstFields.GetItemChecked(Count) Then s &= "," & Supplier.Cost
                                Count += 1
                                If frmExport.clstFields.GetItemChecked(Count) Then s &= "," & General.PrepCSV(ListPart.Part.Code)
                                Count += 1
                                If frmExport.clstFields.GetItemChecked(Count) Then s &= "," & General.PrepCSV(Supplier.Code)
                                Count += 1
                                If frmExport.clstFields.GetItemChecked(Count) Then s &= "," & General.PrepCSV(Supplier.Notes)
                            Else
                                Dim i As Integer
                                ' Consumes the five supplier indices, 10 to 14, writing empty
                                ' cells, so the two flag columns stay in place.
                                For i = 1 To 5
                                    Count += 1
                                    If frmExport.clstFields.GetItemChecked(Count) Then s &= ","
                                Next
                            End If

                            Count += 1
                            If frmExport.clstFields.GetItemChecked(Count) Then s &= "," & IIf(ListPart.Part.IsAssembly, "Y", "N")
                            Count += 1
                            If frmExport.clstFields.GetItemChecked(Count) Then s &= "," & IIf(ListPart.Part.IsVirtual, "Y", "N")

                            sw.WriteLine(s)
                        Next
                    Next

                    sw.Close()

                    ' Opens the finished file with the application associated with .csv.
                    System.Diagnostics.Process.Start(sfd.FileName)
                Catch ex As Exception
                    MsgBox(ex.Message, MsgBoxStyle.Critical)
                End Try
            End If
        End If
    End Sub

    ''' <summary>
    ''' Every item shows only when exactly one row is selected. Remove is then shown in all cases,
    ''' because it acts on every selected row.
    ''' </summary>
    Private Sub cmsSource_Opening(ByVal sender As System.Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles cmsSource.Opening
        Dim Enabled As Boolean = (lvSource.SelectedItems.Count = 1)
        For Each Item As ToolStripItem In cmsSource.Items
            Item.Visible = Enabled
        Next

        cmsSourceRemove.Visible = True
    End Sub

    Private Sub cmsSourceFindInInventory_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmsSourceFindInInventory.Click
        frmMain.FindItemInInventory(lvSource.SelectedItems(0).Tag.Part)
    End Sub

    Private Sub cmsSourceFindReferences_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmsSourceFindReferences.Click
        frmMain.FindAllReferences(lvSource.SelectedItems(0).Tag.Part)
    End Sub

    ''' <summary>
    ''' Rows are collected first and removed afterwards, so that lvSource.Items is not changed while
    ''' SelectedItems is being enumerated. Each part is removed from the shared list before its row
    ''' is removed.
    ''' </summary>
    Private Sub cmsSourceRemove_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmsSourceRemove.Click
        If MsgBox("Are you sure you want to remove these item(s) from the dynamic shopping list?", MsgBoxStyle.DefaultButton2 Or MsgBoxStyle.YesNo Or MsgBoxStyle.Question) = MsgBoxResult.Yes Then
            Dim LVIToRemove As New Collections.ObjectModel.Collection(Of ListViewItem)
            For Each LVI As ListViewItem In lvSource.SelectedItems
                _DSL.RemoveSourcePart(LVI.Tag)
                LVIToRemove.Add(LVI)
            Next

            For Each LVI As ListViewItem In LVIToRemove
                lvSource.Items.Remove(LVI)
            Next
        End If
    End Sub

    Private Sub cmsSourceAdjustQuantity_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmsSourceAdjustQuantity.Click
        lvSource.SelectedItems.Item(0).BeginEdit()
    End Sub

    ''' <summary>
    ''' Opens the stock dialog for the first selected part, in assemble or adjust-stock mode, and
    ''' waits for it to close.
    ''' </summary>
    Private Sub cmsSourceStock_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmsSourceAssemble.Click, cmsSourceAdjustStock.Click
        Dim Mode As frmStock.Mode
        If sender Is cmsSourceAssemble Then
            Mode = frmStock.Mode.Assemble
        ElseIf sender Is cmsSourceAdjustStock Then
            Mode = frmStock.Mode.AdjustStock
        End If

        Dim frm As New frmStock(frmMain.trv.ImageList, lvSource.SelectedItems(0).Tag.Part, Mode)
        frm.ShowDialog()
    End Sub

    ''' <summary>
    ''' Updates the cells of every row tagged with this list part, in the column order set by
    ''' AddListLVItem. Alternative rows recover n from the "_n" name suffix and use Suppliers(n);
    ''' for example, "42_2" uses Suppliers(2). Other rows use the part's own MOQ settings.
    ''' </summary>
    Private Sub RefreshListLVValues(ByVal DSLListPart As DSLListPart)
        For Each Item As ListViewItem In lvList.Items
            If Item.Tag Is DSLListPart Then
                With DSLListPart
                    Item.SubItems(1).Text = .Required
                    Item.SubItems(2).Text = .Part.Stock
                    Item.SubItems(3).Text = .Part.ReserveStockLevel
                    Item.SubItems(4).Text = .AssembledStock
                    Item.SubItems(5).Text = .Get

                    Dim strSplit() As String = Split(Item.Name, "_")
                    If UBound(strSplit) = 1 Then
                        'Alternative supplier
                        Dim PartSupplier As PartSupplier = .Part.Suppliers(CInt(strSplit(1)))
                        Item.SubItems(6).Text = PartSupplier.MOQ
                        Item.SubItems(7).Text = ManufacturingCore.General.CalculateMOQGet(.Get, PartSupplier.MOQ, PartSupplier.MOQAppliesIncrementally)
                    Else
                        Item.SubItems(6).Text = .Part.MOQ
                        Item.SubItems(7).Text = ManufacturingCore.General.CalculateMOQGet(.Get, .Part.MOQ, .Part.MOQAppliesIncrementally)
                    End If
                End With
            End If
        Next
    End Sub

    Private Sub cmsListFindInInventory_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmsListFindInInventory.Click
        frmMain.FindItemInInventory(lvList.SelectedItems(0).Tag.Part)
    End Sub

    Private Sub cmsListFindReferences_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmsListFindReferences.Click
        frmMain.FindAllReferences(lvList.SelectedItems(0).Tag.Part)
    End Sub

    ''' <summary>
    ''' Debounces rebuilds. The first request creates a one-shot timer due in 100 ms, and each later
    ''' request pushes it back another 100 ms, so a burst of notifications at 0, 30 and 60 ms leads
    ''' to one rebuild at about 160 ms. The period Infinite keeps the timer from repeating.
    ''' </summary>
    Private Sub PendListPartsUpdate()
        If mtmrListPartsUpdatePending Is Nothing Then
            mtmrListPartsUpdatePending = New Threading.Timer(AddressOf ListPartsUpdate_TimerCallback, Nothing, 100, Threading.Timeout.Infinite)
        Else
            mtmrListPartsUpdatePending.Change(100, Threading.Timeout.Infinite)
        End If
    End Sub

    Private Sub ListPartsUpdate_TimerCallback(ByVal state As Object)
        ' The Threading.Timer callback runs on a pool thread. Invoke drops the timer and runs
        ' GetListParts on the UI thread, where PendListPartsUpdate and closing use the timer too,
        ' and waits until it finishes. Once closing has dropped the timer nothing is run, and a
        ' form that closed meanwhile takes no call.
        Try
            Me.Invoke(New MethodInvoker(Sub()
                                            If mtmrListPartsUpdatePending IsNot Nothing Then
                                                mtmrListPartsUpdatePending.Change(Threading.Timeout.Infinite, Threading.Timeout.Infinite)
                                                mtmrListPartsUpdatePending.Dispose()
                                                mtmrListPartsUpdatePending = Nothing
                                                GetListParts()
                                            End If
                                        End Sub))
        Catch ex As Exception When IsDisposed OrElse Disposing
        End Try
    End Sub

    ''' <summary>
    ''' Routes shared-list notifications to the least work needed. Nothing is done while the form
    ''' itself is filling the views, and a SourceParts change causes no refresh here.
    ''' </summary>
    Private Sub _DSL_PropertyChanged(ByVal sender As Object, ByVal e As System.ComponentModel.PropertyChangedEventArgs) Handles _DSL.PropertyChanged
        If mblnPopulating Then Exit Sub

        Select Case e.PropertyName
            Case "SourceParts"
            Case "ListParts"
                ' With a filter active, a ListParts change does not rebuild here; the rebuild
                ' waits for the FilteredListParts notification instead.
                If _DSL.Filter = ShoppingListFilter.None Then PendListPartsUpdate()
            Case "FilteredListParts"
                ' A FilteredListParts change rebuilds when a filter is active, or when the user
                ' has just cleared the last filter through tsmiHide_Click.
                If _DSL.Filter <> ShoppingListFilter.None OrElse (mblnChangingFilter And _DSL.Filter = ShoppingListFilter.None) Then PendListPartsUpdate()
            Case "TotalCost"
                UpdateTotalCost()
            Case "MOQGet"
                ' sender is taken as the DSLListPart whose rows need new values.
                RefreshListLVValues(sender)
            Case "FirstSupplier"
                ' Only supplier view groups rows by supplier, so supplier changes rebuild only
                ' there.
                If tsbSupplierView.Checked Then PendListPartsUpdate()
            Case "Suppliers"
                ' The full supplier list matters only when alternative-supplier rows are shown.
                If tsbSupplierView.Checked AndAlso Not tsmiHideAlternativeSuppliers.Checked Then PendListPartsUpdate()
        End Select
    End Sub

    ''' <summary>
    ''' Fetches the shared list again from DataStore and rebuilds everything. Reassigning the
    ''' WithEvents field moves the event hookup to the object now in the store.
    ''' </summary>
    Public Sub RefreshData() Implements ManufacturingMdiChild.RefreshData
        _DSL = Manufacturing.ManufacturingCore.DataStore.DynamicShoppingList

        GetData()
    End Sub

    Function SyncAssemblyPartAdd(ByVal AssemblyPart As AssemblyPart, ByVal DestinationPart As Part, Optional ByVal ReadyMadeNode As Windows.Forms.TreeNode = Nothing) As System.Windows.Forms.TreeNode Implements ManufacturingMdiChild.SyncAssemblyPartAdd
        ' When the first child is added, the part becomes an assembly, so its source rows get a
        ' new image. The ready-made node is returned unchanged.
        If DestinationPart.Children.Count = 1 Then UpdateSourcePartImage(DestinationPart)
        Return ReadyMadeNode
    End Function
    ''' <summary>
    ''' Assembly part property changes leave both lists unchanged.
    ''' </summary>
    Sub SyncAssemblyPartProperty(ByVal AssemblyPart As AssemblyPart, ByVal AssemblyPartProperty As SyncAssemblyPartProperty) Implements ManufacturingMdiChild.SyncAssemblyPartProperty
    End Sub
    Function SyncAssemblyPartRemove(ByVal AssemblyPart As AssemblyPart) As System.Windows.Forms.TreeNode Implements ManufacturingMdiChild.SyncAssemblyPartRemove
        ' When the last child is removed, the parent's source rows get a new image.
        If AssemblyPart.Parent.Children.Count = 0 Then UpdateSourcePartImage(AssemblyPart.Parent)
        Return Nothing
    End Function

    Sub SyncPartProperty(ByVal Part As Part, ByVal PartProperty As SyncPartProperty) Implements ManufacturingMdiChild.SyncPartProperty
        Select Case PartProperty
            Case Manufacturing.SyncPartProperty.IsVirtual
                UpdateSourcePartImage(Part)
                ' List rows get a new image only when virtual parts are not being filtered out.
                If (_DSL.Filter And ShoppingListFilter.VirtualParts) = ShoppingListFilter.None Then UpdateListPartImage(Part)
            Case Manufacturing.SyncPartProperty.Name
                For Each LVI As ListViewItem In FindSourceLVItemsByPart(Part)
                    LVI.SubItems(1).Text = Part.Name
                Next
                For Each LVI As ListViewItem In FindListLVItemsByPart(Part)
                    LVI.Text = Part.Name
                    ' In supplier view the "(Alternative Supplier n)" suffix is rebuilt from the
                    ' "_n" in the row name.
                    If tsbSupplierView.Checked Then
                        Dim strSplit() As String = Split(LVI.Name, "_")
                        If UBound(strSplit) = 1 Then LVI.Text &= " (Alternative Supplier " & strSplit(1) & ")"
                    End If
                Next
            Case Manufacturing.SyncPartProperty.ColourTag
                For Each LVI As ListViewItem In FindSourceLVItemsByPart(Part)
                    LVI.SubItems(1).ForeColor = ManufacturingCore.General.GetColourFromTag(Part.ColourTag)
                Next
                For Each LVI As ListViewItem In FindListLVItemsByPart(Part)
                    LVI.ForeColor = ManufacturingCore.General.GetColourFromTag(Part.ColourTag)
                Next
            Case Manufacturing.SyncPartProperty.Category
                ' A category change moves a part between folder groups, so only folder view
                ' rebuilds.
                If tsbFolderView.Checked Then GetListParts()
            Case Manufacturing.SyncPartProperty.Stock
                ' Rebuilds lvSource once, if any source part refers to this part, so its stock
                ' column is updated.
                For Each SourcePart As DSLSourcePart In _DSL.SourceParts
                    If SourcePart.Part Is Part Then
                        GetSourceParts()
                        Exit For
                    End If
                Next
            Case Manufacturing.SyncPartProperty.Cost, Manufacturing.SyncPartProperty.CategoryPath
                'Nothing that influences the GUI
        End Select
    End Sub

    Private Sub UpdateSourcePartImage(ByVal Part As Part)
        For Each LVI As ListViewItem In FindSourceLVItemsByPart(Part)
            LVI.ImageKey = GetPartImage(Part)
        Next
    End Sub

    Private Sub UpdateListPartImage(ByVal Part As Part)
        For Each LVI As ListViewItem In FindListLVItemsByPart(Part)
            LVI.ImageKey = GetPartImage(Part)
            ' InStr returns a position greater than 0 when the name holds "_", which converts to
            ' True. Alternative rows get the same "O" image suffix as in AddListLVItem.
            If InStr(LVI.Name, "_") Then LVI.ImageKey &= "O"
        Next
    End Sub

    Sub SyncPartRemove(ByVal Part As Part) Implements ManufacturingMdiChild.SyncPartRemove
        For Each LVI As ListViewItem In FindSourceLVItemsByPart(Part)
            lvSource.Items.Remove(LVI)
        Next
        'Don't need to worry about the list as the whole catalogue is going to be refreshed shortly
    End Sub

    Sub SyncMiscEvent(ByVal SyncMiscEvent As SyncMiscEvent, ByVal Data As Object) Implements ManufacturingMdiChild.SyncMiscEvent
        Select Case SyncMiscEvent
            Case SyncMiscEvent.SupplierRemove
                If tsbSupplierView.Checked Then
                    Dim Count As Integer = 0
                    ' The index advances only when nothing is removed, because RemoveAt shifts the
                    ' later groups down one place.
                    Do Until Count >= lvList.Groups.Count
                        If lvList.Groups.Item(Count).Tag Is Data Then
                            lvList.Groups.RemoveAt(Count)
                        Else
                            Count += 1
                        End If
                    Loop
                End If
            Case SyncMiscEvent.SupplierRename
                If tsbSupplierView.Checked Then
                    For Each LVG As ListViewGroup In lvList.Groups
                        ' Each group tagged with the renamed supplier takes the supplier's new
                        ' name as its header.
                        If LVG.Tag Is Data Then LVG.Header = CType(Data, Supplier).Name
                    Next
                End If
            Case SyncMiscEvent.CategoryRename, SyncMiscEvent.CategoryMove
                ' Folder headers are rebuilt from each group's Category, with "\" as the
                ' separator, so a renamed or moved folder shows its new path.
                If tsbFolderView.Checked Then
                    For Each LVG As ListViewGroup In lvList.Groups
                        ' The root group has no folder in its Tag and keeps its header.
                        If LVG.Tag IsNot Nothing Then LVG.Header = CType(LVG.Tag, Category).Path("\")
                    Next
                End If
        End Select
    End Sub

    ''' <summary>
    ''' Selects the row after the current one in the last focused list. lvSource, and lvList outside
    ''' supplier view, use the plain item Index; supplier view uses the sort numbers from
    ''' AddLVListSortInfo, which follow group order. With no selection the index starts at -1, so
    ''' the first row is chosen. Past the last row nothing changes; for example, in a list of 5,
    ''' sort 3 moves to sort 4, and sort 4 stays.
    ''' </summary>
    Sub SelectNextItem() Implements ListNavigator.SelectNextItem
        If mlvLastSelected Is Nothing Then mlvLastSelected = lvSource
        Dim IsSource As Boolean = (mlvLastSelected Is lvSource) OrElse Not tsbSupplierView.Checked

        Dim Index As Integer
        If mlvLastSelected.SelectedItems.Count > 0 Then
            If IsSource Then
                Index = mlvLastSelected.SelectedItems.Item(0).Index
            Else
                Index = CType(mlvLastSelected.SelectedItems.Item(0).SubItems(0).Tag, Integer)
            End If
        Else
            Index = -1
        End If

        Index += 1

        If mlvLastSelected.Items.Count > Index Then
            mlvLastSelected.SelectedItems.Clear()

            If IsSource Then
                mlvLastSelected.Items.Item(Index).Selected = True
            Else
                FindListLVItemBySort(Index).Selected = True
            End If

            mlvLastSelected.SelectedItems(0).EnsureVisible()
        End If
    End Sub

    ''' <summary>
    ''' Selects the previous row by the same rules as SelectNextItem. With no selection the index
    ''' starts at the item count, so the last row is chosen. At the first row nothing changes.
    ''' </summary>
    Sub SelectPreviousItem() Implements ListNavigator.SelectPreviousItem
        If mlvLastSelected Is Nothing Then mlvLastSelected = lvSource
        Dim IsSource As Boolean = (mlvLastSelected Is lvSource) OrElse Not tsbSupplierView.Checked

        Dim Index As Integer
        If mlvLastSelected.SelectedItems.Count > 0 Then
            If IsSource Then
                Index = mlvLastSelected.SelectedItems.Item(0).Index
            Else
                Index = CType(mlvLastSelected.SelectedItems.Item(0).SubItems(0).Tag, Integer)
            End If
        Else
            Index = mlvLastSelected.Items.Count
        End If

        If Index > 0 Then
            mlvLastSelected.SelectedItems.Clear()

            If IsSource Then
                mlvLastSelected.Items.Item(Index - 1).Selected = True
            Else
                FindListLVItemBySort(Index - 1).Selected = True
            End If

            mlvLastSelected.SelectedItems(0).EnsureVisible()
        End If
    End Sub
    ''' <summary>
    ''' Returns the lvList row whose SubItems(0).Tag equals Sort, compared late bound as an Object
    ''' against an Integer, or Nothing when there is no such row.
    ''' </summary>
    Private Function FindListLVItemBySort(ByVal Sort As Integer) As ListViewItem
        For Each LVI As ListViewItem In lvList.Items
            If LVI.SubItems(0).Tag = Sort Then Return LVI
        Next
        Return Nothing
    End Function
End Class

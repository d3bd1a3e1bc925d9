Imports Manufacturing.ManufacturingCore

''' <summary>
''' One saved shopping list: its parts grouped by folder, the Hide choices stored with the list,
''' the total cost, and export to CSV.
''' </summary>
Public Class frmShoppingList
    Implements ManufacturingMdiChild
    ''' <summary>
    ''' Set while GetFilter and GetListParts fill the menu and the list; tsmiHide_Click and
    ''' lvList_SelectedIndexChanged return at once while it is True, so the filling is not written
    ''' back to the list or to the part panel.
    ''' </summary>
    Private mblnPopulating As Boolean = False
    ''' <summary>
    ''' Declared WithEvents so that the list's PropertyChanged runs _SL_PropertyChanged. RefreshData
    ''' swaps in a new object, and the handler then follows that new object.
    ''' </summary>
    Private WithEvents _SL As ShoppingList

    ''' <summary>
    ''' IL must hold an image keyed "List", because the window icon is built from it. It also
    ''' becomes lvList's small image list, whose images the rows show through GetPartImage.
    ''' </summary>
    Public Sub New(ByVal IL As ImageList, ByVal ShoppingList As ShoppingList)
        MyBase.New()

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        lvList.SmallImageList = IL

        ' Windows of a list are found by their Tag, so every window carries it.
        _SL = ShoppingList
        Tag = ShoppingList

        Me.Icon = System.Drawing.Icon.FromHandle(CType(IL.Images.Item("List").Clone, System.Drawing.Bitmap).GetHicon)
    End Sub

    ''' <summary>
    ''' Clears frmMain's shared part panel, which lvList_SelectedIndexChanged fills from this
    ''' window.
    ''' </summary>
    Private Sub frmShoppingList_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        frmMain.pd.Clear(True)
    End Sub

    Private Sub frmShoppingList_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        GetData()
    End Sub

    ''' <summary>
    ''' Order of the steps: title, then the Hide menu checks, then the rows, then the total.
    ''' RefreshData calls this again after it replaces _SL.
    ''' </summary>
    Private Sub GetData()
        Text = "Shopping List - " & _SL.Name
        GetFilter()
        GetListParts()
        UpdateTotalCost()
    End Sub

    ''' <summary>
    ''' Copies each of the three stored Hide flags onto its menu item. The flag is raised so that
    ''' these changes are not treated as user clicks.
    ''' </summary>
    Private Sub GetFilter()
        mblnPopulating = True

        tsmiHideGetSTET0.Checked = _SL.Filter(ShoppingListFilter.GetSmallerThanEqualToZero)
        tsmiHideVirtual.Checked = _SL.Filter(ShoppingListFilter.VirtualParts)
        tsmiHideAssemblies.Checked = _SL.Filter(ShoppingListFilter.Assemblies)

        mblnPopulating = False
    End Sub

    ''' <summary>
    ''' Items and groups are both cleared first, so a rebuild leaves no empty group from a folder
    ''' that no longer has listed parts. Property changes, part syncs and folder renames or moves
    ''' all come through here.
    ''' </summary>
    Private Sub GetListParts()
        mblnPopulating = True

        lvList.Items.Clear()
        lvList.Groups.Clear()
        DoGetListPartsByCategory(DataStore.Inventory)

        mblnPopulating = False
    End Sub

    ''' <summary>
    ''' Walks the inventory tree depth first, as frmDynamicShoppingList does: each folder gets a
    ''' group only when one of its parts is on the filtered list.
    ''' </summary>
    Private Sub DoGetListPartsByCategory(ByVal Collection As Compatibility.ObservableCollection(Of Object))
        ' Each recursion level has its own group variable, so one folder's parts share one group
        ' and each subfolder gets its own. The group is made at the first listed part, so a folder
        ' holding parts A (not listed) and B (listed) gets its group when B is reached.
        Dim FolderLVGroup As ListViewGroup = Nothing
        Dim ListPart As ShoppingListPart

        For Each Item As Object In Collection
            If TypeOf Item Is Part Then
                Dim Part As Part = CType(Item, Part)
                ' Nothing means the part has no entry in the list as filtered, so it gets no row
                ' and does not on its own create a group.
                ListPart = _SL.FindFilteredShoppingListPartByPart(Part)
                If ListPart IsNot Nothing Then
                    If FolderLVGroup Is Nothing Then
                        If Part.Category IsNot Nothing Then
                            ' The group is named by the folder ID and titled with its path. A part
                            ' with no folder falls into a root group named "0".
                            FolderLVGroup = New ListViewGroup(CStr(Part.Category.ID), Part.CategoryPath)
                        Else
                            FolderLVGroup = New ListViewGroup("0", "(Inventory Root)")
                        End If

                        lvList.Groups.Add(FolderLVGroup)
                    End If

                    AddListLVItem(ListPart, FolderLVGroup)
                End If
            Else
                ' Any item that is not a Part is cast to Category, so another type in the
                ' inventory tree would throw here.
                DoGetListPartsByCategory(CType(Item, Category).Children)
            End If
        Next
    End Sub

    ''' <summary>
    ''' The sub-item order here (required, stock, reserve, get, MOQ, MOQ get) must match lvList's
    ''' columns. With UseItemStyleForSubItems False, the sub-items keep their own style instead of
    ''' taking the item's.
    ''' </summary>
    Private Sub AddListLVItem(ByVal ShoppingListPart As ShoppingListPart, ByVal Group As ListViewGroup)
        With ShoppingListPart
            Dim LVItem As New ListViewItem(.Part.Name, GetPartImage(.Part))
            LVItem.ForeColor = ManufacturingCore.General.GetColourFromTag(.Part.ColourTag)
            LVItem.UseItemStyleForSubItems = False
            LVItem.SubItems.Add(.LooseRequired)
            LVItem.SubItems.Add(.Part.Stock)
            LVItem.SubItems.Add(.Part.ReserveStockLevel)
            LVItem.SubItems.Add(.Get)
            LVItem.SubItems.Add(.Part.MOQ)
            LVItem.SubItems.Add(.MOQGet)

            ' The row key is the part ID as text. Tag holds the ShoppingListPart, and the handlers
            ' below and WriteCSV read it back through Tag.
            LVItem.Name = CStr(.Part.ID)
            LVItem.Tag = ShoppingListPart
            LVItem.Group = Group

            lvList.Items.Add(LVItem)
        End With
    End Sub

    ''' <summary>
    ''' TotalCost is joined to the text with its default string form, without any currency
    ''' formatting.
    ''' </summary>
    Private Sub UpdateTotalCost()
        lblTotCost.Text = "Total Cost: " & _SL.TotalCost
    End Sub

    ''' <summary>
    ''' Only these three property names are acted on; any other change of the list is ignored.
    ''' </summary>
    Private Sub _SL_PropertyChanged(ByVal sender As Object, ByVal e As System.ComponentModel.PropertyChangedEventArgs) Handles _SL.PropertyChanged
        Select Case e.PropertyName
            Case "Name"
                Text = "Shopping List - " & _SL.Name
            Case "FilteredParts"
                GetListParts()
            Case "TotalCost"
                UpdateTotalCost()
        End Select
    End Sub

    Private Sub tsmiHide_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsmiHideGetSTET0.Click, tsmiHideVirtual.Click, tsmiHideAssemblies.Click
        ' Returns while GetFilter is setting the checks.
        If mblnPopulating Then Exit Sub

        Dim Filter As ShoppingListFilter
        If sender Is tsmiHideGetSTET0 Then
            Filter = ShoppingListFilter.GetSmallerThanEqualToZero
        ElseIf sender Is tsmiHideVirtual Then
            Filter = ShoppingListFilter.VirtualParts
        ElseIf sender Is tsmiHideAssemblies Then
            Filter = ShoppingListFilter.Assemblies
        End If

        ' The list stores the filter, and its FilteredParts change rebuilds the view.
        _SL.Filter(Filter) = CType(sender, ToolStripMenuItem).Checked
    End Sub

    ''' <summary>
    ''' Acts only on a single selection. The reference test skips repopulating the panel when it
    ''' already shows this part.
    ''' </summary>
    Private Sub lvList_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles lvList.SelectedIndexChanged
        If mblnPopulating Then Exit Sub

        If lvList.SelectedItems.Count = 1 Then
            Dim Part As Part = lvList.SelectedItems(0).Tag.Part
            If Not (frmMain.pd.Part Is Part) Then frmMain.pd.Populate(Part, Nothing)
        End If
    End Sub

    ''' <summary>
    ''' Opens the part behind the one selected row; several selected rows do nothing.
    ''' </summary>
    Private Sub lvList_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles lvList.DoubleClick
        If lvList.SelectedItems.Count = 1 Then frmMain.OpenPart(lvList.SelectedItems(0).Tag.Part)
    End Sub

    Private Sub lvList_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles lvList.KeyUp
        ' Reuses the menu handler, which returns on an empty selection and still asks for
        ' confirmation.
        If e.KeyData = Keys.Delete Then cmsListRemove_Click(Nothing, Nothing)
    End Sub

    Private Sub cmsList_Opening(ByVal sender As System.Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles cmsList.Opening
        ' Finding works on one entry; removing works on any selection.
        e.Cancel = (lvList.SelectedItems.Count = 0)
        cmsListFindInInventory.Enabled = (lvList.SelectedItems.Count = 1)
        cmsListFindReferences.Enabled = (lvList.SelectedItems.Count = 1)
    End Sub

    Private Sub cmsListRemove_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmsListRemove.Click
        ' Needed because the Delete key reaches here without cmsList_Opening's selection check.
        If lvList.SelectedItems.Count = 0 Then Exit Sub
        ' No is the default button, so pressing Enter keeps the entries.
        If MsgBox("Are you sure you want to remove these item(s) from the shopping list?", MsgBoxStyle.DefaultButton2 Or MsgBoxStyle.YesNo Or MsgBoxStyle.Question) = MsgBoxResult.Yes Then
            ' Collected first, because each removal rebuilds the view.
            Dim SLPToRemove As New Collections.ObjectModel.Collection(Of ShoppingListPart)
            For Each LVI As ListViewItem In lvList.SelectedItems
                SLPToRemove.Add(LVI.Tag)
            Next

            For Each SLP As ShoppingListPart In SLPToRemove
                _SL.RemovePart(SLP)
            Next
        End If
    End Sub

    ''' <summary>
    ''' SelectedItems(0) is safe here only because cmsList_Opening enables this item for exactly one
    ''' selection.
    ''' </summary>
    Private Sub cmsListFindInInventory_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmsListFindInInventory.Click
        frmMain.FindItemInInventory(lvList.SelectedItems(0).Tag.Part)
    End Sub

    Private Sub cmsListFindReferences_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmsListFindReferences.Click
        frmMain.FindAllReferences(lvList.SelectedItems(0).Tag.Part)
    End Sub

    ''' <summary>
    ''' Cancelling either the field dialog or the save dialog writes nothing. Any error from writing
    ''' or opening the file is shown as a message instead of being thrown.
    ''' </summary>
    Private Sub tsmiExportCSV_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsmiExportCSV.Click
        Dim frmExport As New frmShoppingListExport(lvList.SmallImageList)
        If frmExport.ShowDialog() = DialogResult.OK Then
            Dim sfd As New SaveFileDialog
            sfd.Filter = "Comma Separated Value Files|*.csv"
            If sfd.ShowDialog = DialogResult.OK Then
                Try
                    WriteCSV(frmExport, sfd.FileName)

                    ' Opens the saved file with whatever program is associated with it.
                    System.Diagnostics.Process.Start(sfd.FileName)
                Catch ex As Exception
                    MsgBox(ex.Message, MsgBoxStyle.Critical)
                End Try
            End If
        End If
    End Sub

    ''' <summary>
    ''' Writes the groups and rows as they stand in lvList, as frmDynamicShoppingList.ExportCSV
    ''' does: a header, each group's title as a row of one cell, then its rows. Name and Get are
    ''' always written; the other columns follow frmExport.clstFields in its order.
    ''' </summary>
    Friend Sub WriteCSV(ByVal frmExport As frmShoppingListExport, ByVal FileName As String)
        ' The writer opens the file for overwrite, so an existing file is replaced, not appended
        ' to.
        Dim sw As New IO.StreamWriter(FileName)

        '//Title//
        Dim s As String = "Name,Get"
        ' The header names the checked fields in clstFields order. The row loop below must keep
        ' that same order.
        For Count As Integer = 0 To frmExport.clstFields.Items.Count - 1
            If frmExport.clstFields.GetItemChecked(Count) Then s &= "," & frmExport.clstFields.Items(Count)
        Next
        sw.WriteLine(s)

        '//Parts//
        For Each LVGroup As ListViewGroup In lvList.Groups
            ' The title is written only before a group's first written row. With chkSelectedOnly
            ' set, a group with no selected rows leaves no title at all.
            Dim blnGroupTitleAdded As Boolean = False

            For Each LVItem As ListViewItem In LVGroup.Items
                If frmExport.chkSelectedOnly.Checked AndAlso Not LVItem.Selected Then Continue For

                If Not blnGroupTitleAdded Then
                    sw.WriteLine(General.PrepCSV(LVGroup.Header))
                    blnGroupTitleAdded = True
                End If

                Dim ListPart As ShoppingListPart = LVItem.Tag
                ' The part's first supplier; its fields are empty cells when it has none.
                Dim Supplier As PartSupplier = Nothing
                ' Only the first supplier is exported. Without one, the four supplier cells are
                ' empty strings.
                If ListPart.Part.Suppliers.Count <> 0 Then Supplier = ListPart.Part.Suppliers.Item(0)

                With ListPart.Part
                    ' Values is indexed by the same position as clstFields, so its order must
                    ' match that list and clstFields needs at least as many items. For example,
                    ' with only items 0 and 3 checked the row is name, MOQ get, MOQ, folder path.
                    Dim Values() As Object = {.MOQ, ListPart.Get, ListPart.LooseRequired, .CategoryPath, .Description, .Notes, _
                        If(Supplier Is Nothing, "", Supplier.Supplier.Name), If(Supplier Is Nothing, "", Supplier.Cost), .Code, _
                        If(Supplier Is Nothing, "", Supplier.Code), If(Supplier Is Nothing, "", Supplier.Notes), .Stock, .ReserveStockLevel, _
                        IIf(.IsAssembly, "Y", "N"), IIf(.IsVirtual, "Y", "N")}

                    ' The second cell is MOQGet, written under the header's Get column.
                    s = General.PrepCSV(LVItem.Text) & "," & General.PrepCSV(ListPart.MOQGet)
                    For Count As Integer = 0 To Values.Length - 1
                        If frmExport.clstFields.GetItemChecked(Count) Then s &= "," & General.PrepCSV(Values(Count))
                    Next
                End With

                sw.WriteLine(s)
            Next
        Next

        sw.Close()
    End Sub

    ''' <summary>
    ''' Matches the list by ID, because the reload made new objects that the old reference no longer
    ''' points to. Tag is reset so that windows of this list are still found by their Tag.
    ''' </summary>
    Public Sub RefreshData() Implements ManufacturingMdiChild.RefreshData
        ' The reload made new list objects; a list that is gone closes its window.
        _SL = DataStore.GetShoppingListByID(_SL.ID)
        If _SL Is Nothing Then
            Close()
        Else
            Tag = _SL
            GetData()
        End If
    End Sub

    ''' <summary>
    ''' This window shows no assembly tree, so the node it is given goes back unchanged and the
    ''' other assembly syncs do nothing.
    ''' </summary>
    Function SyncAssemblyPartAdd(ByVal AssemblyPart As AssemblyPart, ByVal DestinationPart As Part, Optional ByVal ReadyMadeNode As Windows.Forms.TreeNode = Nothing) As System.Windows.Forms.TreeNode Implements ManufacturingMdiChild.SyncAssemblyPartAdd
        Return ReadyMadeNode
    End Function
    Sub SyncAssemblyPartProperty(ByVal AssemblyPart As AssemblyPart, ByVal AssemblyPartProperty As SyncAssemblyPartProperty) Implements ManufacturingMdiChild.SyncAssemblyPartProperty
    End Sub
    Function SyncAssemblyPartRemove(ByVal AssemblyPart As AssemblyPart) As System.Windows.Forms.TreeNode Implements ManufacturingMdiChild.SyncAssemblyPartRemove
        Return Nothing
    End Function

    ''' <summary>
    ''' FindShoppingListPartByPart ignores the filter, so a change to a hidden part also rebuilds
    ''' the view. Parts not on the list cause no rebuild.
    ''' </summary>
    Sub SyncPartProperty(ByVal Part As Part, ByVal PartProperty As SyncPartProperty) Implements ManufacturingMdiChild.SyncPartProperty
        ' Name, colour, icon, folder and stock all show in the rows of the part.
        If _SL.FindShoppingListPartByPart(Part) IsNot Nothing Then GetListParts()
    End Sub

    ''' <summary>
    ''' Rebuilds whether or not the part was listed, and recomputes the total since a removed part
    ''' may have counted in it.
    ''' </summary>
    Sub SyncPartRemove(ByVal Part As Part) Implements ManufacturingMdiChild.SyncPartRemove
        GetListParts()
        UpdateTotalCost()
    End Sub

    ''' <summary>
    ''' ShoppingListRemove compares references, so only the window of the removed list closes. A
    ''' folder rename or move changes group headers and paths, so the rows are rebuilt.
    ''' </summary>
    Sub SyncMiscEvent(ByVal SyncMiscEvent As SyncMiscEvent, ByVal Data As Object) Implements ManufacturingMdiChild.SyncMiscEvent
        Select Case SyncMiscEvent
            Case SyncMiscEvent.ShoppingListRemove
                If Data Is _SL Then Close()
            Case SyncMiscEvent.CategoryRename, SyncMiscEvent.CategoryMove
                GetListParts()
        End Select
    End Sub
End Class

' Shows every assembly that uses one part, one row per entry in the part's References, with parent
' name, category path, quantity, assembled stock and optional state. Each row keeps its
' AssemblyPart in Tag. The sync routines use Tag to patch single cells or icons, or rebuild the
' whole list when the set of rows may change. Selecting a row feeds the parent part into
' frmMain.pd. Taking focus claims ActiveList so next/previous navigation steps through these rows.
Imports Manufacturing.ManufacturingCore
Imports Manufacturing.ManufacturingCore.General

Public Class frmReferences
    Implements ManufacturingMdiChild
    Implements ListNavigator

    ''' <summary>
    ''' The part whose users are listed. The sync routines compare it by reference (Is), so
    ''' RefreshData replaces it with the freshly loaded instance.
    ''' </summary>
    Private _Part As Manufacturing.ManufacturingCore.Part 'the part

    Sub New(ByVal IL As ImageList, ByVal nPart As Manufacturing.ManufacturingCore.Part)
        InitializeComponent()
        ' The image list is assigned before FindReferences so the rows' image keys resolve on
        ' first display.
        lv.SmallImageList = IL
        _Part = nPart
        ' frmMain.FindAllReferences finds the window of a part by its Tag.
        Tag = nPart
        UpdateTitle()
        FindReferences()
    End Sub

    Private Sub frmReferences_FormClosed(ByVal sender As System.Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        ' Clears the shared details panel. ActiveList is released only if this window holds it, so
        ' another list's claim survives.
        frmMain.pd.Clear(True)
        If ActiveList Is Me Then ActiveList = Nothing
    End Sub

    ''' <summary>
    ''' Rebuilds the rows from scratch. The column order is name, category path, quantity, assembled
    ''' stock, optional; SyncAssemblyPartProperty writes to indexes 2, 3 and 4 by this order.
    ''' </summary>
    Private Sub FindReferences()
        lv.Items.Clear()
        Dim LVI As ListViewItem
        For Each AP As Manufacturing.ManufacturingCore.AssemblyPart In _Part.References
            LVI = New ListViewItem(AP.Parent.Name, GetPartImage(AP.Parent))
            LVI.ForeColor = GetColourFromTag(AP.Parent.ColourTag)
            ' Without this, ForeColor would tint every column instead of only the name.
            LVI.UseItemStyleForSubItems = False
            LVI.SubItems.Add(AP.Parent.CategoryPath)
            LVI.SubItems.Add(AP.Quantity)
            LVI.SubItems.Add(AP.AssembledStock)
            LVI.SubItems.Add(GetOptionalText(AP.IsOptional))
            LVI.Name = AP.ID
            LVI.Tag = AP
            lv.Items.Add(LVI)
        Next
    End Sub

    Private Sub UpdateTitle()
        Me.Text = "Part References - " & _Part.Name
    End Sub

    ''' <summary>
    ''' Choose is 1-based: 0 gives "No", 1 gives "Yes", 2 gives "Default", and any other value gives
    ''' Nothing.
    ''' </summary>
    Private Function GetOptionalText(ByVal IsOptional As Byte) As Object
        Return Choose(IsOptional + 1, "No", "Yes", "Default")
    End Function

    Private Sub lv_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles lv.DoubleClick
        If lv.SelectedItems.Count = 0 Then Exit Sub
        ' Opens the assembly that uses the part, not this window's own part.
        frmMain.OpenPart(Me.GetSelectedPart)

    End Sub

    Private Sub cmsFindInInventory_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmsFindInInventory.Click
        frmMain.FindItemInInventory(GetSelectedAssemblyPart.Parent)
    End Sub

    Private Sub lv_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles lv.GotFocus
        ' Makes this window the target of next/previous navigation.
        ActiveList = Me
    End Sub

    Private Sub lv_MouseClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles lv.MouseClick
        If e.Button = Windows.Forms.MouseButtons.Right AndAlso lv.SelectedItems.Count <> 0 Then
            cms.Show(lv, e.Location)
        End If
    End Sub

    Private Sub lv_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lv.SelectedIndexChanged
        If lv.SelectedItems.Count <> 0 Then
            ' The details panel shows the parent assembly of the row. With several rows selected,
            ' GetSelectedPart yields Nothing.
            frmMain.pd.Populate(GetSelectedPart, Nothing)
        Else
            frmMain.pd.Clear(True)
        End If
    End Sub

    Private Function GetSelectedPart() As Manufacturing.ManufacturingCore.Part
        ' Returns a part only when exactly one row is selected.
        If lv.SelectedItems.Count = 1 Then Return GetSelectedAssemblyPart.Parent Else Return Nothing
    End Function

    Private Function GetSelectedAssemblyPart() As Manufacturing.ManufacturingCore.AssemblyPart
        If lv.SelectedItems.Count = 1 Then Return lv.SelectedItems(0).Tag Else Return Nothing
    End Function

    Private Function GetLVIByPart(ByVal Part As Manufacturing.ManufacturingCore.Part) As ListViewItem
        For Each LVI As ListViewItem In lv.Items
            ' Tag is read late-bound and compared by reference; the first matching row wins.
            If LVI.Tag.Parent Is Part Then Return LVI
        Next
        Return Nothing
    End Function

    Private Function GetLVIByAssemblyPart(ByVal AssemblyPart As Manufacturing.ManufacturingCore.AssemblyPart) As ListViewItem
        For Each LVI As ListViewItem In lv.Items
            If LVI.Tag Is AssemblyPart Then Return LVI
        Next
        Return Nothing
    End Function

#Region "Sync Routines"

    Public Sub RefreshData() Implements ManufacturingMdiChild.RefreshData
        ' Reloads by ID; if the part no longer exists, the window closes instead of showing stale
        ' rows.
        Dim nPart = DataStore.InventoryHelper_.GetPartByID(_Part.ID)
        If nPart Is Nothing Then
            Me.Close()
            Exit Sub
        End If
        _Part = nPart
        Tag = nPart
        FindReferences()
    End Sub

    Public Function SyncAssemblyPartAdd(ByVal AssemblyPart As Manufacturing.ManufacturingCore.AssemblyPart, ByVal DestinationPart As Manufacturing.ManufacturingCore.Part, _
            Optional ByVal ReadyMadeNode As System.Windows.Forms.TreeNode = Nothing) As System.Windows.Forms.TreeNode Implements ManufacturingMdiChild.SyncAssemblyPartAdd
        ' A new use of this form's part adds a row, so the list is rebuilt. Otherwise only the
        ' parent's icon is recomputed if that parent is listed.
        If AssemblyPart.Part Is _Part Then 'recheck the references if the part being referenced is this form's part
            FindReferences()
        Else
            Dim LVI = GetLVIByPart(AssemblyPart.Parent)
            If LVI IsNot Nothing Then
                LVI.ImageKey = GetPartImage(AssemblyPart.Parent)
            End If
        End If
        ' Hands back the caller's node unchanged; this form builds no tree nodes.
        Return ReadyMadeNode
    End Function

    Public Sub SyncAssemblyPartProperty(ByVal AssemblyPart As Manufacturing.ManufacturingCore.AssemblyPart, ByVal AssemblyPartProperty As SyncAssemblyPartProperty) Implements ManufacturingMdiChild.SyncAssemblyPartProperty
        Dim LVI = GetLVIByAssemblyPart(AssemblyPart)
        If LVI Is Nothing Then Exit Sub 'not found
        ' Other property kinds leave the row untouched.
        Select Case AssemblyPartProperty
            Case Manufacturing.SyncAssemblyPartProperty.Stock
                LVI.SubItems(3).Text = AssemblyPart.AssembledStock
            Case Manufacturing.SyncAssemblyPartProperty.Quantity
                LVI.SubItems(2).Text = AssemblyPart.Quantity
            Case Manufacturing.SyncAssemblyPartProperty.IsOptional
                LVI.SubItems(4).Text = GetOptionalText(AssemblyPart.IsOptional)
        End Select
    End Sub

    Public Function SyncAssemblyPartRemove(ByVal AssemblyPart As Manufacturing.ManufacturingCore.AssemblyPart) As System.Windows.Forms.TreeNode Implements ManufacturingMdiChild.SyncAssemblyPartRemove
        'just remove the LVI - one part shouldn't be references by another part more than once
        Dim LVI = GetLVIByAssemblyPart(AssemblyPart)
        ' If the removed entry is not a row here, it belonged to a listed parent, whose icon is
        ' then recomputed.
        If LVI IsNot Nothing Then
            lv.Items.Remove(LVI)
        Else
            LVI = GetLVIByPart(AssemblyPart.Parent)
            If LVI IsNot Nothing Then LVI.ImageKey = GetPartImage(AssemblyPart.Parent)
        End If
        Return Nothing
    End Function

    Public Sub SyncPartProperty(ByVal Part As Manufacturing.ManufacturingCore.Part, ByVal PartProperty As SyncPartProperty) Implements ManufacturingMdiChild.SyncPartProperty
        ' A rename of this window's own part changes only the title; the part has no row here.
        If Part Is _Part AndAlso PartProperty = Manufacturing.SyncPartProperty.Name Then UpdateTitle() : Exit Sub
        ' Only the first row whose parent is this part is updated, and only colour and name are
        ' handled.
        Dim LVI = GetLVIByPart(Part)
        If LVI Is Nothing Then Exit Sub 'not found
        Select Case PartProperty
            Case Manufacturing.SyncPartProperty.ColourTag
                LVI.ForeColor = GetColourFromTag(Part.ColourTag)
            Case Manufacturing.SyncPartProperty.Name
                LVI.Text = Part.Name
        End Select
    End Sub

    Public Sub SyncPartRemove(ByVal Part As Manufacturing.ManufacturingCore.Part) Implements ManufacturingMdiChild.SyncPartRemove
        ' Removing this window's own part closes the window; otherwise the first row whose parent
        ' is that part is dropped.
        If Part Is _Part Then Me.Close() : Exit Sub
        Dim LVI = GetLVIByPart(Part)
        If LVI IsNot Nothing Then lv.Items.Remove(LVI)
    End Sub

    Public Sub SyncMiscEvent(ByVal SyncMiscEvent As SyncMiscEvent, ByVal Data As Object) Implements ManufacturingMdiChild.SyncMiscEvent
        Select Case SyncMiscEvent
            ' The category path column depends on categories, so moving or renaming one rebuilds
            ' every row.
            Case Manufacturing.SyncMiscEvent.CategoryMove, Manufacturing.SyncMiscEvent.CategoryRename
                FindReferences()
        End Select
    End Sub

    Public Sub SelectNextItem() Implements ListNavigator.SelectNextItem
        Dim Index As Int32
        ' With no selection the search starts at -1, so the first row is chosen.
        If lv.SelectedItems.Count > 0 Then Index = lv.SelectedItems(0).Index Else Index = -1
        Index += 1
        ' No wrap: with 3 rows and row 2 selected, Index becomes 3 and 3 > 3 fails, so nothing
        ' changes.
        If lv.Items.Count > Index Then
            ' Clearing first leaves exactly one row selected.
            lv.SelectedItems.Clear()
            lv.Items(Index).Selected = True
            lv.Items(Index).EnsureVisible()
        End If
    End Sub

    Public Sub SelectPreviousItem() Implements ListNavigator.SelectPreviousItem
        Dim Index As Int32
        ' With no selection, Index starts at Count, so the last row is chosen. For example, 3 rows
        ' select index 2.
        If lv.SelectedItems.Count > 0 Then Index = lv.SelectedItems(0).Index Else Index = lv.Items.Count
        ' At the first row (Index 0) nothing happens.
        If Index > 0 Then
            lv.SelectedItems.Clear()
            lv.Items(Index - 1).Selected = True
            lv.Items(Index - 1).EnsureVisible()
        End If
    End Sub

#End Region


End Class

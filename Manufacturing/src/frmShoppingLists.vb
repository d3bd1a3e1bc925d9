Imports Manufacturing.ManufacturingCore

''' <summary>
''' Manage Shopping Lists: the saved lists with their names and dates. Lists are opened, renamed in
''' place, deleted, or two of them merged into a new list.
''' </summary>
Public Class frmShoppingLists
    Implements ManufacturingMdiChild

    ''' <summary>
    ''' IL must contain an image keyed "List", which is used both as every row's icon key and for
    ''' the window icon.
    ''' </summary>
    Public Sub New(ByVal IL As ImageList)
        MyBase.New()

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        lv.SmallImageList = IL

        Me.Icon = System.Drawing.Icon.FromHandle(CType(IL.Images.Item("List").Clone, System.Drawing.Bitmap).GetHicon)
    End Sub

    Private Sub frmShoppingLists_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        GetShoppingLists()
    End Sub

    ''' <summary>
    ''' One row per list, newest first as DataStore holds them; each row's Tag is its list.
    ''' </summary>
    Private Sub GetShoppingLists()
        ' Cleared first so that each call from load, refresh or a sync event rebuilds the rows
        ' without duplicates.
        lv.Items.Clear()

        For Each ShoppingList As ShoppingList In DataStore.ShoppingLists
            ' Each row is keyed by the list ID as text and shows DateCreated in its default string
            ' form.
            Dim LVItem As ListViewItem = lv.Items.Add(CStr(ShoppingList.ID), ShoppingList.Name, "List")
            LVItem.SubItems.Add(ShoppingList.DateCreated)
            LVItem.Tag = ShoppingList
        Next
    End Sub

    ''' <summary>
    ''' Shared by the menu, a double-click and the Enter key. It opens every selected list and does
    ''' nothing when none is selected.
    ''' </summary>
    Private Sub cmsOpen_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmsOpen.Click, lv.DoubleClick
        For Each LVItem As ListViewItem In lv.SelectedItems
            frmMain.OpenShoppingList(LVItem.Tag)
        Next
    End Sub

    Private Sub cmsRename_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmsRename.Click
        ' Relies on cms_Opening allowing rename only for one selection. The new name arrives in
        ' lv_AfterLabelEdit.
        lv.SelectedItems(0).BeginEdit()
    End Sub

    Private Sub lv_AfterLabelEdit(ByVal sender As Object, ByVal e As System.Windows.Forms.LabelEditEventArgs) Handles lv.AfterLabelEdit
        ' An empty or cancelled edit (a Nothing label) keeps the old name.
        If e.Label = "" Then
            e.CancelEdit = True
        Else
            ' e.Item is the row index, and the row's Tag is the list itself. The new name is
            ' stored on the list and then broadcast with this form as the source.
            Dim ShoppingList As ShoppingList = lv.Items(e.Item).Tag
            ShoppingList.Name = e.Label
            ManufacturingCore.General.SyncManager_.MiscEvent(Manufacturing.SyncMiscEvent.ShoppingListRename, ShoppingList, Me)
        End If
    End Sub

    ''' <summary>
    ''' Each list is deleted and broadcast one at a time, so an open frmShoppingList of that list
    ''' closes itself. The rows are rebuilt once, after the loop.
    ''' </summary>
    Private Sub cmsDelete_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmsDelete.Click
        If lv.SelectedItems.Count = 0 Then Exit Sub
        ' No is the default button, so pressing Enter keeps the lists.
        If MsgBox("Are you sure you want to delete the selected shopping list(s)?", MsgBoxStyle.DefaultButton2 Or MsgBoxStyle.YesNo Or MsgBoxStyle.Question) = MsgBoxResult.Yes Then
            For Each LVItem As ListViewItem In lv.SelectedItems
                DataStore.ShoppingListDelete(LVItem.Tag)
                ManufacturingCore.General.SyncManager_.MiscEvent(Manufacturing.SyncMiscEvent.ShoppingListRemove, LVItem.Tag, Me)
            Next
            GetShoppingLists()
        End If
    End Sub

    Private Sub cmsMerge_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmsMerge.Click
        ' Merges the first two selected lists into a new list, which is broadcast as added. Relies
        ' on cms_Opening enabling merge only for exactly two.
        Dim ShoppingList As ShoppingList = DataStore.ShoppingListMerge(lv.SelectedItems(0).Tag, lv.SelectedItems(1).Tag)
        ManufacturingCore.General.SyncManager_.MiscEvent(Manufacturing.SyncMiscEvent.ShoppingListAdd, ShoppingList, Me)
        GetShoppingLists()
    End Sub

    Private Sub cms_Opening(ByVal sender As System.Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles cms.Opening
        ' Merging takes exactly two lists; renaming takes one.
        cmsOpen.Enabled = (lv.SelectedItems.Count <> 0)
        cmsRename.Enabled = (lv.SelectedItems.Count = 1)
        cmsMerge.Enabled = (lv.SelectedItems.Count = 2)
        cmsDelete.Enabled = (lv.SelectedItems.Count <> 0)
    End Sub

    ''' <summary>
    ''' Both keys reuse the menu handlers: delete returns on an empty selection and open loops zero
    ''' times.
    ''' </summary>
    Private Sub lv_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles lv.KeyUp
        If e.KeyData = Keys.Delete Then
            cmsDelete_Click(Nothing, Nothing)
        ElseIf e.KeyData = Keys.Enter Then
            cmsOpen_Click(Nothing, Nothing)
        End If
    End Sub

    Public Sub RefreshData() Implements ManufacturingMdiChild.RefreshData
        GetShoppingLists()
    End Sub

    ''' <summary>
    ''' This window holds no parts or trees, so every part and assembly sync is a no-op and the
    ''' given node goes back unchanged.
    ''' </summary>
    Function SyncAssemblyPartAdd(ByVal AssemblyPart As AssemblyPart, ByVal DestinationPart As Part, Optional ByVal ReadyMadeNode As Windows.Forms.TreeNode = Nothing) As System.Windows.Forms.TreeNode Implements ManufacturingMdiChild.SyncAssemblyPartAdd
        Return ReadyMadeNode
    End Function
    Sub SyncAssemblyPartProperty(ByVal AssemblyPart As AssemblyPart, ByVal AssemblyPartProperty As SyncAssemblyPartProperty) Implements ManufacturingMdiChild.SyncAssemblyPartProperty
    End Sub
    Function SyncAssemblyPartRemove(ByVal AssemblyPart As AssemblyPart) As System.Windows.Forms.TreeNode Implements ManufacturingMdiChild.SyncAssemblyPartRemove
        Return Nothing
    End Function
    Sub SyncPartProperty(ByVal Part As Part, ByVal PartProperty As SyncPartProperty) Implements ManufacturingMdiChild.SyncPartProperty
    End Sub
    Sub SyncPartRemove(ByVal Part As Part) Implements ManufacturingMdiChild.SyncPartRemove
    End Sub

    ''' <summary>
    ''' Any add, remove or rename of a list rebuilds the rows from DataStore.
    ''' </summary>
    Sub SyncMiscEvent(ByVal SyncMiscEvent As SyncMiscEvent, ByVal Data As Object) Implements ManufacturingMdiChild.SyncMiscEvent
        Select Case SyncMiscEvent
            Case SyncMiscEvent.ShoppingListAdd, SyncMiscEvent.ShoppingListRemove, SyncMiscEvent.ShoppingListRename
                GetShoppingLists()
        End Select
    End Sub
End Class

' Runs the main MDI window: a tree of folders (Category tags) and parts drives pd, a right-click
' menu, and child windows for assemblies, references, stock and shopping lists. Tree edits are
' applied to DataStore.InventoryHelper_ first and are then reported to the SyncManager_ created in
' the constructor. The search box refills the tree after a 500 ms pause in typing, and it uses its
' grey placeholder colour as the shared flag for no filter. Two periodic timers call
' DB.CheckActiveUserSyncRequired and blink the sync menu item, marshalling to the UI thread with
' Invoke. Load starts these timers after checking for a second instance and restoring the window,
' and FormClosing stops them before saving and calling DB.Close.
Imports Manufacturing.ManufacturingCore

Public Class frmMain : Implements ListNavigator

    ''' <summary>
    ''' The tree node currently shaded as the drop target during a drag. trv_DragOver sets it, and
    ''' trv_DragOver, trv_DragDrop and trv_DragLeave reset it, so at most one node is shaded at a
    ''' time.
    ''' </summary>
    Private mndHighlightedComponent As TreeNode = Nothing
    ''' <summary>
    ''' Periodic timers started at the end of frmMain_Load. The first calls CheckSyncRequired every
    ''' 30 s, and the second swaps the sync menu item's image every second. Both are stopped and
    ''' disposed in frmMain_FormClosing.
    ''' </summary>
    Private mtmrSyncRequiredCheck, mtmrSyncRequiredIconChange As System.Threading.Timer
    ''' <summary>
    ''' One-shot debounce timer for the search box. It exists only while a refill is pending and is
    ''' set back to Nothing by FilterInventory_TimerCallback or on close.
    ''' </summary>
    Private mtmrFilterInventoryPending As System.Threading.Timer

    Public Sub New()
        InitializeComponent()
        ' The SyncManager is created with this form before Load runs, so every handler below that
        ' reports changes through SyncManager_ finds it in place.
        ManufacturingCore.General.SyncManager_ = New SyncManager(Me)
    End Sub

    ''' <summary>
    ''' Rebuilds the whole tree from DataStore.Inventory. The search text counts as a filter only
    ''' when the box is not showing its placeholder. It is lowercased and stripped of '[' first, so
    ''' typing "[Bolt" filters as "bolt".
    ''' </summary>
    Private Sub FillInventory()
        trv.Nodes.Clear()
        pd.Clear(True)
        Dim Filter As String = ""
        ' Grey is the placeholder flag set by txtFilter_LostFocus; without this check the text
        ' "Search Inventory" would be taken as a filter.
        If txtFilter.ForeColor <> SystemColors.GrayText Then
            Filter = LCase(txtFilter.Text).Replace("[", "")
        End If
        General.FillInventory(DataStore.Inventory, trv, Filter, Nothing)
    End Sub

    ''' <summary>
    ''' Shutdown order matters here. The timers are stopped first so no callback calls Invoke on the
    ''' closing form. Child windows are closed next, and pd.SaveChanges runs before DB.Close.
    ''' </summary>
    Private Sub frmMain_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        If Not mtmrSyncRequiredCheck Is Nothing Then
            ' Change to Infinite halts further ticks before Dispose; the same three steps repeat
            ' for each timer.
            mtmrSyncRequiredCheck.Change(System.Threading.Timeout.Infinite, System.Threading.Timeout.Infinite)
            mtmrSyncRequiredCheck.Dispose()
            mtmrSyncRequiredCheck = Nothing
        End If
        If Not mtmrSyncRequiredIconChange Is Nothing Then
            mtmrSyncRequiredIconChange.Change(System.Threading.Timeout.Infinite, System.Threading.Timeout.Infinite)
            mtmrSyncRequiredIconChange.Dispose()
            mtmrSyncRequiredIconChange = Nothing
        End If
        If Not mtmrFilterInventoryPending Is Nothing Then
            mtmrFilterInventoryPending.Change(System.Threading.Timeout.Infinite, System.Threading.Timeout.Infinite)
            mtmrFilterInventoryPending.Dispose()
            mtmrFilterInventoryPending = Nothing
        End If

        WindowsCloseAll(Nothing, Nothing)

        'SAVE WINDOW POSITION
        Dim strPos As String = Me.Width & " " & Me.Height & " " & Me.Location.X & " " & Me.Location.Y & " " & Me.WindowState
        ' The value holds five space-separated fields: width, height, x, y and state. For example,
        ' "1024 768 40 30 0" describes a normal window. frmMain_Load splits the value back in this
        ' order.
        SaveSetting("Manufacturing", "Window Position", "frmMain", strPos)

        pd.SaveChanges()
        DB.Close()
    End Sub

    Private Sub frmMain_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load

        ' A second copy is detected by counting processes with this executable's name. More than
        ' one means another instance is already running, so this one closes.
        If Process.GetProcessesByName(IO.Path.GetFileNameWithoutExtension(Process.GetCurrentProcess.MainModule.ModuleName)).Length > 1 Then
            MsgBox("Manufacturing is already running.", vbCritical)
            Me.Close()
            Return
        End If

        ' A data assembly that fails to load surfaces here as a FileNotFoundException naming it.
        ' The SQL Server CE case offers the download page, while other cases show the exception
        ' message. Either way the process ends.
        Try
            FillInventory()
        Catch ex As System.IO.FileNotFoundException
            If ex.FileName Like "System.Data.SqlServerCe*" Then
                If MsgBox("This software requires Microsoft SQL Server CE 3.5 to be installed. " & vbNewLine & _
                          "It may be downloaded from Microsoft's website. Would you like to go to the download page now?", vbQuestion Or vbYesNo) = vbYes Then
                    Process.Start("http://www.microsoft.com/downloads/details.aspx?FamilyId=DC614AEE-7E1C-4881-9C32-3A6CE53384D9&displaylang=en")
                    MsgBox("Please try again once SQL Server CE 3.5 has been installed.", vbInformation)
                Else
                    MsgBox("Unable to start application.", vbCritical)
                End If
            Else
                MsgBox(ex.Message, vbCritical)
            End If
            ' Environment.Exit is used rather than Close, so the Load handler never continues past
            ' this point.
            Environment.Exit(0)
        End Try


        ' Restores the layout saved in FormClosing. For a maximized window (state field 2), the
        ' saved size and location are skipped and only the state is applied. A saved minimized
        ' state keeps its size and location but opens non-minimized.
        Dim strPos As String = GetSetting("Manufacturing", "Window Position", "frmMain", "")
        If Not strPos = "" Then
            Dim arr As String() = Split(strPos, " ")
            ' A short or malformed setting, such as fewer than five fields or non-numeric text,
            ' throws on indexing or conversion. The exception is ignored, leaving the designer's
            ' size and position.
            Try
                If arr(4) <> FormWindowState.Maximized Then
                    Me.Width = arr(0)
                    Me.Height = arr(1)
                    Me.Location = New Point(arr(2), arr(3))
                    Me.StartPosition = FormStartPosition.Manual
                End If
                If arr(4) <> FormWindowState.Minimized Then
                    Me.WindowState = arr(4)
                End If
                'Verify position is visible
                Dim strtPos, endPos As Point
                ' strtPos and endPos start at (0,0) and grow to the union of all screen bounds.
                ' For example, a 1920x1080 screen with a second one to its left at x = -1280 gives
                ' (-1280,0) to (1920,1080).
                For Each scrn As Screen In Screen.AllScreens
                    If scrn.Bounds.Top < strtPos.Y Then strtPos.Y = scrn.Bounds.Top
                    If scrn.Bounds.Left < strtPos.X Then strtPos.X = scrn.Bounds.Left
                    If scrn.Bounds.Bottom > endPos.Y Then endPos.Y = scrn.Bounds.Bottom
                    If scrn.Bounds.Right > endPos.X Then endPos.X = scrn.Bounds.Right
                Next
                ' Only a window entirely outside that rectangle is moved to (0,0). On the layout
                ' above, a window with Left = 2500 is moved, while one with Left = 1800 stays
                ' partly visible and keeps its place.
                If Me.Bottom < strtPos.Y OrElse Me.Right < strtPos.X OrElse Me.Top > endPos.Y OrElse Me.Left > endPos.X Then Me.Location = New Point(0, 0)
            Catch ex As Exception
            End Try
        End If

        ' The tutorial prompt appears until its hide box is ticked once; the setting defaults to 0
        ' and is then saved as 1. Answering Yes opens the help file.
        If GetSetting("Manufacturing", "HidePrompts", "Tutorial", 0) = 0 Then
            Dim frm As New frmHideablePrompt()
            If frm.ShowDialog() = Windows.Forms.DialogResult.Yes Then
                tsmiHelpContents_Click(Nothing, Nothing)
            End If
            If frm.chkHide.Checked Then SaveSetting("Manufacturing", "HidePrompts", "Tutorial", CInt(1))
        End If

        ' The timers start last, after the inventory and layout are in place, so the first sync
        ' check runs 30 s after load.
        mtmrSyncRequiredCheck = New System.Threading.Timer(AddressOf CheckSyncRequired, Nothing, 30000, 30000)
        mtmrSyncRequiredIconChange = New System.Threading.Timer(AddressOf ToggleSyncRequiredIcon, Nothing, 1000, 1000)

    End Sub

    ''' <summary>
    ''' Runs every 30 s on a thread-pool thread. The menu item is shown or hidden according to the
    ''' result of DB.CheckActiveUserSyncRequired.
    ''' </summary>
    Private Sub CheckSyncRequired(ByVal state As Object)
        ' Run on the UI thread, which owns the menu item and the connection.
        Invoke(Sub() tsmiSyncRequired.Visible = DB.CheckActiveUserSyncRequired())
    End Sub

    ''' <summary>
    ''' Alternates the sync item's image every second, giving a blinking icon. The Static flag keeps
    ''' the phase between ticks, starting with the arrow image. The image changes even while the
    ''' item is hidden.
    ''' </summary>
    Private Sub ToggleSyncRequiredIcon(ByVal state As Object)
        Static blnToggle As Boolean = True
        If blnToggle Then
            Invoke(Sub() tsmiSyncRequired.Image = My.Resources.arrow_circle_double_135)
        Else
            Invoke(Sub() tsmiSyncRequired.Image = My.Resources.exclamation_red_frame)
        End If
        blnToggle = Not blnToggle
    End Sub

    ''' <summary>
    ''' Node keys are IDs as strings, and a folder and a part may share a key. Matches from
    ''' Nodes.Find across all levels are therefore checked by reference against the Tag, and the
    ''' first node holding this exact object is selected. Nothing happens if the item is filtered
    ''' out of the tree.
    ''' </summary>
    Public Sub FindItemInInventory(ByVal Item As Object)
        For Each Node As TreeNode In trv.Nodes.Find(Item.ID, True)
            If Node.Tag Is Item Then
                trv.SelectedNode = Node
                trv.Focus()
                Exit Sub
            End If
        Next
    End Sub

    ''' <summary>
    ''' Finds the node in the current tree that matches a node from before a refill. The old node
    ''' object is gone after FillInventory, so the match is made by key and image instead of by
    ''' reference.
    ''' </summary>
    Private Function SelectNode(ByVal Node As TreeNode) As Boolean
        Return DoSelectNode(Node, trv.Nodes)
    End Function

    Private Function FindNodeByTag(ByVal Tag As Object, Optional ByVal Nodes As TreeNodeCollection = Nothing) As TreeNode
        If Nodes Is Nothing Then Nodes = trv.Nodes
        Return General.FindNodeByTag(Nodes, Tag)
    End Function

    ''' <summary>
    ''' Depth-first search: each child is compared before its own children, and the first match
    ''' wins. Comparing ImageKey as well as Name keeps a folder and a part with the same ID apart,
    ''' since nodes created here use "FolderClosed" for folders and "P" for parts.
    ''' </summary>
    Private Function DoSelectNode(ByVal Node As TreeNode, ByVal Nodes As TreeNodeCollection) As Boolean
        For Each Child As TreeNode In Nodes
            If Child.Name = Node.Name AndAlso Child.ImageKey = Node.ImageKey Then
                trv.SelectedNode = Child
                Return True
            End If
            If DoSelectNode(Node, Child.Nodes) Then Return True
        Next
        Return False
    End Function

    ''' <summary>
    ''' A selected folder is its own current folder, and a selected part gives its parent node. A
    ''' part at the root has no parent, so the result is Nothing, as it is with no selection;
    ''' callers treat Nothing as the inventory root.
    ''' </summary>
    Public Function CurrentCategoryNode() As TreeNode
        If trv.SelectedNode Is Nothing Then Return Nothing
        If TypeOf trv.SelectedNode.Tag Is Category Then
            Return trv.SelectedNode
        ElseIf TypeOf trv.SelectedNode.Parent Is TreeNode Then
            Return trv.SelectedNode.Parent
        End If
        Return Nothing
    End Function

    ''' <summary>
    ''' Returns the Category held in the Tag of CurrentCategoryNode, or Nothing for the root.
    ''' </summary>
    Public Function CurrentCategory() As Category
        Dim Parent = CurrentCategoryNode()
        If TypeOf Parent Is TreeNode Then
            Return Parent.Tag
        Else
            Return Nothing
        End If
    End Function

    ''' <summary>
    ''' ParentNode is declared Object so it can hold either the TreeView itself (for the root) or a
    ''' TreeNode; both expose Nodes, reached here by late binding. The category is created in
    ''' DataStore.InventoryHelper_ first, then the node is added with the category's ID as its key,
    ''' the key FindItemInInventory and DoSelectNode search for. With BeginLabelEdit the user names
    ''' the folder at once and trv_AfterLabelEdit stores the name; otherwise pd is cleared.
    ''' </summary>
    Private Function NewCategory(ByVal CategoryNode As TreeNode, Optional ByVal Name As String = "New Folder", Optional ByVal BeginLabelEdit As Boolean = True) As Category
        Dim ParentNode As Object = CategoryNode
        If ParentNode Is Nothing Then ParentNode = trv
        Dim ParentCategory As Category = Nothing
        If ParentNode IsNot trv Then
            ParentCategory = CType(ParentNode, TreeNode).Tag
        End If
        Dim Category As Category = DataStore.InventoryHelper_.CategoryNew(ParentCategory, Name)
        With CType(ParentNode.Nodes.Add(CStr(Category.ID), Category.Name, "FolderClosed", "FolderClosed"), TreeNode)
            .Tag = Category
            .EnsureVisible()
            If BeginLabelEdit Then
                .BeginEdit()
            Else
                pd.Clear(True)
            End If
        End With
        Return Category
    End Function

    ''' <summary>
    ''' Public entry for other windows. It finds the parent node by its Category object and, by
    ''' default, creates the folder without starting a label edit.
    ''' </summary>
    Public Function NewCategory(ByVal Category As Category, Optional ByVal Name As String = "New Folder", Optional ByVal BeginLabelEdit As Boolean = False) As Category
        Return NewCategory(FindNodeByTag(Category), Name, BeginLabelEdit)
    End Function

    ''' <summary>
    ''' Unlicensed use is capped at 50 parts, counted across the whole Part table: with 50 rows the
    ''' next add is refused and Nothing is returned, while with 49 it goes ahead. The rest builds
    ''' the part as NewCategory builds a folder. With a label edit the selection does not move, so
    ''' pd.Populate is called directly. Without one, setting SelectedNode raises trv_AfterSelect,
    ''' which populates pd.
    ''' </summary>
    Private Function NewPart(ByVal CategoryNode As TreeNode, Optional ByVal Name As String = "New Part", Optional ByVal BeginLabelEdit As Boolean = True) As Part
        Const MaxParts As Integer = 50
        If Not Licensed() AndAlso DB.SQLExecuteScalar("Select Count(*) From Part") >= MaxParts Then
            MsgBox("The unlicensed version of this software is limited to a maximum of " & MaxParts & " parts." & vbNewLine & _
                   "To add new parts; please either license the software, or remove some existing parts from the inventory.", vbCritical)
            Return Nothing
        End If
        Dim ParentNode As Object = CategoryNode
        If ParentNode Is Nothing Then ParentNode = trv
        Dim ParentCategory As Category = Nothing
        If ParentNode IsNot trv Then
            ParentCategory = CType(ParentNode, TreeNode).Tag
        End If
        Dim Part As Part = DataStore.InventoryHelper_.PartNew(ParentCategory, Name)
        Dim Node As TreeNode = ParentNode.Nodes.Add(CStr(Part.ID), Part.Name, "P", "P")
        Node.Tag = Part
        Node.EnsureVisible()
        If BeginLabelEdit Then
            Node.BeginEdit()
            pd.Populate(Node.Tag, Nothing)
        Else
            trv.SelectedNode = Node
        End If
        Return Part
    End Function

    ''' <summary>
    ''' Public form of NewPart for other windows. There is no label edit by default, so the new part
    ''' ends up selected.
    ''' </summary>
    Public Function NewPart(ByVal Category As Category, Optional ByVal Name As String = "New Part", Optional ByVal BeginLabelEdit As Boolean = False) As Part
        Return NewPart(FindNodeByTag(Category), Name, BeginLabelEdit)
    End Function

    Private Sub tsmiTotalStockValue_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles tsmiTotalStockValue.Click
        ' Only parts with a supplier at index 0 count, each adding stock times cost. For example,
        ' 10 in stock at 2.50 adds 25.00. A part with no supplier row adds nothing.
        ' With no part at a supplier the sum is NULL, which counts as 0. Pending edits count too.
        pd.SaveChanges()
        Dim Sum As Object = DB.SQLExecuteScalar("Select Sum(Stock * Cost) From Part Inner Join PartSupplier on Part.ID = PartSupplier.Part Where PartSupplier.[Index] = 0")
        Dim Value As Single = If(TypeOf Sum Is DBNull, 0, Sum)
        MsgBox("Total stock value at cost, using first supplier price: " & Format(Value, "#,##0.00"), MsgBoxStyle.Information)
    End Sub

    ''' <summary>
    ''' Clicking the already selected node raises no AfterSelect, so the handler is called by hand
    ''' to run pd.Populate again for that node.
    ''' </summary>
    Private Sub trv_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles trv.Click
        If Not Me.trv.SelectedNode Is Nothing Then
            trv_AfterSelect(Nothing, New TreeViewEventArgs(trv.SelectedNode))
        End If
    End Sub

    ''' <summary>
    ''' A folder clears pd; anything else is passed to pd.Populate. The Static CurrentCategory
    ''' remembers the last folder reported, by reference, so SyncManager_ hears
    ''' CurrentCategoryChange only when the folder actually changes. Moving between two parts in the
    ''' same folder reports nothing, and moving to a part in another folder reports once.
    ''' </summary>
    Private Sub trv_AfterSelect(ByVal sender As Object, ByVal e As System.Windows.Forms.TreeViewEventArgs) Handles trv.AfterSelect
        If TypeOf e.Node.Tag Is Category Then
            pd.Clear(True)
        Else
            pd.Populate(e.Node.Tag, Nothing)
        End If

        Static CurrentCategory As Category = Nothing
        ' The Me. prefix is needed because the Static local of the same name hides the method.
        Dim cat As Category = Me.CurrentCategory()
        If CurrentCategory IsNot cat Then
            CurrentCategory = cat
            ManufacturingCore.General.SyncManager_.MiscEvent(SyncMiscEvent.CurrentCategoryChange, cat, Me)
        End If

    End Sub

    ''' <summary>
    ''' A right click first selects the node under the pointer, which a TreeView does not do by
    ''' itself, so the menu commands can act on it through SelectedNode. Any node gets rename and
    ''' delete, any non-folder node gets the shopping list and find-references items, and only
    ''' assemblies get assemble, adjust stock and filter inventory. On empty space pd is cleared,
    ''' and only the items not touched here stay shown.
    ''' </summary>
    Private Sub trv_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles trv.MouseUp
        If e.Button = Windows.Forms.MouseButtons.Right Then

            Dim node As TreeNode = trv.GetNodeAt(e.Location)
            trv.SelectedNode = node

            Dim hasSelection As Boolean = Not node Is Nothing
            Dim hasSelectionPart As Boolean = hasSelection AndAlso Not TypeOf node.Tag Is Category
            Dim hasSelectionAssembly As Boolean = hasSelectionPart AndAlso CType(node.Tag, Part).IsAssembly

            If Not hasSelection Then pd.Clear(True)

            cmsPartSep1.Visible = hasSelection
            cmsPartRename.Visible = hasSelection
            cmsPartDelete.Visible = hasSelection

            cmsPartAssemble.Visible = hasSelectionAssembly
            cmsPartDSL.Visible = hasSelectionPart
            cmsPartShoppingList.Visible = hasSelectionPart
            cmsPartSep5.Visible = hasSelectionAssembly
            cmsPartAdjustStock.Visible = hasSelectionAssembly
            cmsPartSep3.Visible = hasSelectionAssembly
            cmsPartFilterInventory.Visible = hasSelectionAssembly

            cmsPartSep4.Visible = hasSelectionPart
            cmsPartFindReferences.Visible = hasSelectionPart

            cmsPartSep2.Visible = hasSelectionPart

            cmsPart.Show(trv, e.Location)
        End If
    End Sub

    ''' <summary>
    ''' Folders do nothing on double-click, while parts open in an assembly window.
    ''' </summary>
    Private Sub trv_NodeMouseDoubleClick(ByVal sender As Object, ByVal e As System.Windows.Forms.TreeNodeMouseClickEventArgs) Handles trv.NodeMouseDoubleClick
        If e.Node Is Nothing OrElse TypeOf e.Node.Tag Is Category Then Exit Sub
        OpenPart(e.Node.Tag)
    End Sub

    ''' <summary>
    ''' At most one frmAssembly is kept per Part object, so an existing child whose Tag is this same
    ''' Part is activated instead. The Tag set below is what makes that lookup work for later calls.
    ''' </summary>
    Public Sub OpenPart(ByVal Part As Part)
        For Each Child As Form In Me.MdiChildren
            If TypeOf Child Is frmAssembly AndAlso Child.Tag Is Part Then
                Child.Activate()
                Exit Sub
            End If
        Next
        Dim frm As New frmAssembly(il, Part)
        frm.MdiParent = Me
        frm.Tag = Part
        frm.Show()
    End Sub

    ''' <summary>
    ''' Delete and Enter reuse the menu and double-click handlers. With nothing selected, Enter
    ''' passes a Nothing node, which the double-click handler ignores.
    ''' </summary>
    Private Sub trv_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles trv.KeyDown
        If e.KeyCode = Keys.Delete Then
            If Not trv.SelectedNode Is Nothing Then
                cmsPartDelete_Click(Nothing, Nothing)
            End If
        ElseIf e.KeyCode = Keys.Up Then
            ' Up on the first root node, or in an empty tree, leaves the tree for the search box.
            If trv.Nodes.Count = 0 OrElse trv.SelectedNode Is trv.Nodes(0) Then
                txtFilter.Focus()
                txtFilter.SelectAll()
            End If
        ElseIf e.KeyCode = Keys.Enter Then
            trv_NodeMouseDoubleClick(sender, New TreeNodeMouseClickEventArgs(trv.SelectedNode, MouseButtons.Left, 0, 0, 0))
        End If
    End Sub

    ''' <summary>
    ''' e.Label is Nothing when the edit ends without a change, and Nothing equals "" in VB, so both
    ''' that case and an emptied label cancel. Otherwise the name is set on the Tag through late
    ''' binding, which works for both Part and Category. The change is then reported to SyncManager_
    ''' according to its kind.
    ''' </summary>
    Private Sub trv_AfterLabelEdit(ByVal sender As Object, ByVal e As System.Windows.Forms.NodeLabelEditEventArgs) Handles trv.AfterLabelEdit
        If e.Label = "" OrElse e.Label = e.Node.Text Then
            e.CancelEdit = True
        Else
            e.Node.Tag.Name = e.Label
            trv.SelectedNode = e.Node
            If TypeOf e.Node.Tag Is Part Then
                ManufacturingCore.General.SyncManager_.PartPropertyChange(e.Node.Tag, SyncPartProperty.Name, Me)
            Else
                Dim cat As Category = e.Node.Tag
                ManufacturingCore.General.SyncManager_.MiscEvent(SyncMiscEvent.CategoryRename, cat, Me)
            End If
        End If
    End Sub

    ''' <summary>
    ''' The TreeNode itself is the drag data. trv_DragEnter and trv_DragOver accept it only when it
    ''' belongs to this tree, and they only offer Move.
    ''' </summary>
    Private Sub trv_ItemDrag(ByVal sender As Object, ByVal e As System.Windows.Forms.ItemDragEventArgs) Handles trv.ItemDrag
        trv.SelectedNode = e.Item
        DoDragDrop(e.Item, DragDropEffects.Move + DragDropEffects.Copy)
    End Sub

    ''' <summary>
    ''' Clears the drop highlight, then moves the item. A drop on empty space gives Nothing as the
    ''' destination, which moves the item to the root. The DataStore move comes first; if it throws,
    ''' its message is shown with "category" read as "folder" and the tree is left unchanged, so the
    ''' tree and the data stay in step.
    ''' </summary>
    Private Sub trv_DragDrop(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles trv.DragDrop
        If Not mndHighlightedComponent Is Nothing Then
            mndHighlightedComponent.BackColor = SystemColors.Window
            mndHighlightedComponent = Nothing
        End If

        Dim DraggedNode As TreeNode = e.Data.GetData(GetType(TreeNode))
        Dim DragDestination As TreeNode = trv.GetNodeAt(trv.PointToClient(New Point(e.X, e.Y)))

        ' Dropping a node on itself is ignored.
        If DraggedNode Is DragDestination Then
            'NOP
        Else
            Dim DraggedItem As Object = DraggedNode.Tag
            Dim HaveCategory As Boolean
            If TypeOf DraggedItem Is Category Then
                HaveCategory = True
            Else
                HaveCategory = False
            End If
            Dim DestinationItem As Object = Nothing
            If Not DragDestination Is Nothing Then DestinationItem = DragDestination.Tag

            Try
                If Not HaveCategory Then
                    DataStore.InventoryHelper_.PartMove(DraggedItem, DestinationItem)
                    ManufacturingCore.General.SyncManager_.PartPropertyChange(DraggedItem, SyncPartProperty.Category, Me)
                Else
                    DataStore.InventoryHelper_.CategoryMove(DraggedItem, DestinationItem)
                    ' Each Part found directly in the moved folder's Children is reported with a
                    ' CategoryPath change, since its path changes along with the folder.
                    For Each Child As Object In CType(DraggedItem, Category).Children
                        If TypeOf Child Is Part Then
                            ManufacturingCore.General.SyncManager_.PartPropertyChange(Child, SyncPartProperty.CategoryPath, Me)
                        End If
                    Next
                    ManufacturingCore.General.SyncManager_.MiscEvent(SyncMiscEvent.CategoryMove, DraggedItem, Me)
                End If

                ' The node object is reused, so its children, Tag and key move with it.
                DraggedNode.Remove()
                If DragDestination Is Nothing Then
                    trv.Nodes.Add(DraggedNode)
                Else
                    DragDestination.Nodes.Add(DraggedNode)
                End If
            Catch ex As Exception
                MsgBox(Replace(ex.Message, "category", "folder"), vbCritical)
            End Try
        End If
    End Sub

    ''' <summary>
    ''' Only nodes dragged from this same tree are accepted, and only as a move.
    ''' </summary>
    Private Sub trv_DragEnter(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles trv.DragEnter
        e.Effect = DragDropEffects.None
        If e.Data.GetDataPresent(GetType(TreeNode)) AndAlso CType(e.Data.GetData(GetType(TreeNode)), TreeNode).TreeView Is trv Then
            e.Effect = DragDropEffects.Move
        End If
    End Sub

    Private Sub trv_DragLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles trv.DragLeave
        If Not mndHighlightedComponent Is Nothing Then
            mndHighlightedComponent.BackColor = Nothing
            mndHighlightedComponent = Nothing
        End If
    End Sub

    ''' <summary>
    ''' Runs while the pointer moves. Parts refuse the drop, while a folder or empty space (the
    ''' root) accepts it as a move. The hovered folder is shaded and remembered in
    ''' mndHighlightedComponent, and the old shading is removed first when the pointer reaches
    ''' another node. For example, moving from folder A to folder B unshades A and shades B, while
    ''' moving onto a part unshades A and shades nothing.
    ''' </summary>
    Private Sub trv_DragOver(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles trv.DragOver
        If e.Data.GetDataPresent(GetType(TreeNode)) Then
            If Not CType(e.Data.GetData(GetType(TreeNode)), TreeNode).TreeView Is trv Then
                e.Effect = DragDropEffects.None
                Exit Sub
            End If
            Dim DragDestination As TreeNode = trv.GetNodeAt(trv.PointToClient(New Point(e.X, e.Y)))
            If Not mndHighlightedComponent Is Nothing AndAlso Not mndHighlightedComponent Is DragDestination Then
                mndHighlightedComponent.BackColor = SystemColors.Window
                mndHighlightedComponent = Nothing
            End If
            If Not DragDestination Is Nothing AndAlso TypeOf DragDestination.Tag Is Part Then
                e.Effect = DragDropEffects.None
            Else
                e.Effect = DragDropEffects.Move
                If mndHighlightedComponent Is Nothing AndAlso Not DragDestination Is Nothing Then
                    DragDestination.BackColor = SystemColors.Control
                    mndHighlightedComponent = DragDestination
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' ActiveList is the list that the Select Next and Select Previous menu items act on.
    ''' </summary>
    Private Sub trv_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles trv.GotFocus
        ActiveList = Me
    End Sub

    Private Sub cmsPartNewCategory_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmsPartNewCategory.Click, tsmiNewCategory.Click
        NewCategory(CurrentCategoryNode)
    End Sub

    Private Sub cmsPartRename_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmsPartRename.Click
        trv.SelectedNode.BeginEdit()
    End Sub

    Private Sub cmsPartNewPart_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmsPartNewPart.Click, tsmiNewPart.Click
        NewPart(CurrentCategoryNode)
    End Sub

    ''' <summary>
    ''' Called from the menu and the Delete key. Parts get a plain confirmation, empty folders a
    ''' folder one, and folders with children a stronger warning, each defaulting to No. The
    ''' DataStore removal runs before SyncManager_ is told, and CategoryRemove receives
    ''' SyncManager_.PartRemove as a callback. The node is removed from the tree last.
    ''' </summary>
    Private Sub cmsPartDelete_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmsPartDelete.Click
        Dim node As TreeNode = trv.SelectedNode
        If TypeOf node.Tag Is Part Then
            If MsgBox("Are you sure you want to delete this part/assembly?", vbYesNo + vbDefaultButton2 + vbQuestion) = MsgBoxResult.No Then Exit Sub
            DataStore.InventoryHelper_.PartRemove(node.Tag)
            ManufacturingCore.General.SyncManager_.PartRemove(node.Tag, Nothing)
        Else
            If node.Nodes.Count = 0 Then
                If MsgBox("Are you sure you want to delete this folder?", vbYesNo + vbDefaultButton2 + vbQuestion) = MsgBoxResult.No Then Exit Sub
            Else
                If MsgBox("All sub-folders and parts will be deleted! Are you sure you want to continue?", vbCritical + vbYesNo + vbDefaultButton2 + vbQuestion) = MsgBoxResult.No Then Exit Sub
            End If
            DataStore.InventoryHelper_.CategoryRemove(node.Tag, AddressOf ManufacturingCore.General.SyncManager_.PartRemove)
            ManufacturingCore.General.SyncManager_.MiscEvent(SyncMiscEvent.CategoryRemove, node.Tag, Me)
        End If
        node.Remove()
    End Sub

    ''' <summary>
    ''' Opens or reuses the single dynamic shopping list window, then adds the part to it.
    ''' </summary>
    Public Sub AddPartToDynamicShoppingList(ByVal Part As Part)
        Find_frmDynamicShoppingList.AddSourcePart(Part, True)
    End Sub

    Private Sub cmsPartDSL_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmsPartDSL.Click
        AddPartToDynamicShoppingList(trv.SelectedNode.Tag)
    End Sub

    ''' <summary>
    ''' One handler serves three menu items, and the sender picks the frmStock mode. pd.SaveChanges
    ''' runs first so the modal dialog starts from saved data.
    ''' </summary>
    Private Sub cmsPartStock_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmsPartAssemble.Click, cmsPartAdjustStock.Click, cmsPartShoppingList.Click
        pd.SaveChanges()

        Dim mode As frmStock.Mode
        If sender Is cmsPartAssemble Then
            mode = frmStock.Mode.Assemble
        ElseIf sender Is cmsPartAdjustStock Then
            mode = frmStock.Mode.AdjustStock
        ElseIf sender Is cmsPartShoppingList Then
            mode = frmStock.Mode.ShoppingList
        End If

        With New frmStock(trv.ImageList, trv.SelectedNode.Tag, mode)
            .ShowDialog()
        End With
    End Sub

    ''' <summary>
    ''' Opens a new filtered-inventory window for the selected assembly each time, with no lookup
    ''' among the open windows.
    ''' </summary>
    Private Sub cmsPartFilterInventory_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmsPartFilterInventory.Click
        Dim Part As Part = trv.SelectedNode.Tag
        Dim frm As New frmFilteredInventory(il, Part)
        frm.MdiParent = Me
        frm.Show()
    End Sub

    Private Sub cmsPartFindReferences_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmsPartFindReferences.Click
        FindAllReferences(trv.SelectedNode.Tag)
    End Sub

    Public Sub FindAllReferences(ByVal Part As Part)
        For Each Child As Form In Me.MdiChildren
            If TypeOf Child Is frmReferences AndAlso Child.Tag Is Part Then
                Child.Activate()
                Exit Sub
            End If
        Next
        Dim frm As New frmReferences(il, Part)
        frm.MdiParent = Me
        frm.Show()
    End Sub

    ''' <summary>
    ''' Backup is offered only when DB.Conn is an SqlCeConnection, checked each time the menu opens.
    ''' </summary>
    Private Sub tsmiData_DropDownOpening(ByVal sender As Object, ByVal e As System.EventArgs) Handles tsmiData.DropDownOpening
        tsmiDataBackup.Visible = TypeOf DB.Conn Is System.Data.SqlServerCe.SqlCeConnection
    End Sub

    ''' <summary>
    ''' The child windows are closed and everything is reloaded only when DB.Connect(True) returns
    ''' True.
    ''' </summary>
    Private Sub DataOpen(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsmiDataOpen.Click
        ' Pending edits in the details panel reach the database they were made in.
        pd.SaveChanges()
        If DB.Connect(True) Then
            WindowsCloseAll(Nothing, Nothing)
            DataReload(Nothing, Nothing)
        End If
    End Sub

    Private Sub DataBackup(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsmiDataBackup.Click
        DB.BackupDatabase("")
    End Sub

    ''' <summary>
    ''' Also the handler for the blinking sync item. Before the refill, the selected node is
    ''' remembered by key and Tag type, for example key "12" on a Part. Afterwards the first node
    ''' with key "12" whose Tag is also a Part is selected, so a folder with ID 12 is not picked by
    ''' mistake. Every MDI child is iterated as a ManufacturingMdiChild to call RefreshData.
    ''' </summary>
    Private Sub DataReload(ByVal sender As Object, ByVal e As System.EventArgs) Handles tsmiDataReload.Click, tsmiSyncRequired.Click
        Dim strName As String = ""
        Dim type As Type = Nothing
        If Not trv.SelectedNode Is Nothing Then
            strName = trv.SelectedNode.Name
            type = trv.SelectedNode.Tag.GetType
        End If
        pd.SaveChanges()
        pd.Clear(True)
        DataStore.ClearDataStore()
        FillInventory()
        'Lame code, but need to reload all forms. Technically, better to have this done by all activated forms on 'GotFocus', but would need to keep track of in-focus forms that haven't been given focus since DB was updated.
        For Each frm As ManufacturingMdiChild In Me.MdiChildren
            frm.RefreshData()
        Next
        If Not strName = "" Then
            For Each n As TreeNode In trv.Nodes.Find(strName, True)
                If n.Tag.GetType Is type Then
                    trv.SelectedNode = n
                    Exit For
                End If
            Next
        End If
        ' After the reload, ActiveList is reset, the sync flag is cleared and the sync item stays
        ' hidden until CheckSyncRequired shows it again.
        General.ActiveList = Nothing
        DB.ClearActiveUserSyncRequired()
        tsmiSyncRequired.Visible = False
    End Sub

    ''' <summary>
    ''' An empty string from DB.VerifyDataIntegrity means no problems were found. Any other text is
    ''' shown with "Category" read as "Folder", matching the tree's wording.
    ''' </summary>
    Private Sub DataVerifyIntegrity(ByVal sender As Object, ByVal e As System.EventArgs) Handles tsmiDataVerifyIntegrity.Click
        Dim Msg As String = DB.VerifyDataIntegrity
        If Msg = "" Then
            MsgBox("All OK!", MsgBoxStyle.Information)
        Else
            MsgBox(Replace(Msg, "Category", "Folder"), MsgBoxStyle.Critical)
        End If
    End Sub

    Private Sub DataStats(ByVal sender As Object, ByVal e As System.EventArgs) Handles tsmiDataStats.Click
        MsgBox(Replace(DB.Statistics, "Categories", "Folders"), MsgBoxStyle.Information)
    End Sub

    ''' <summary>
    ''' The captions name the folder that new items will go into, the same one NewCategory and
    ''' NewPart reach through CurrentCategoryNode. With no folder, the root is named.
    ''' </summary>
    Private Sub tsmiInventory_DropDownOpening(ByVal sender As Object, ByVal e As System.EventArgs) Handles tsmiInventory.DropDownOpening
        Dim cat As Category = CurrentCategory()
        Dim strCat As String = ""
        If cat Is Nothing Then
            strCat = "Inventory Root"
        Else
            strCat = cat.Name
        End If
        tsmiNewCategory.Text = "Create New &Folder (in '" & strCat & "')"
        tsmiNewPart.Text = "Create New &Part (in '" & strCat & "')"
    End Sub

    Private Sub tsmiInvCreationAssistant_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsmiInvCreationAssistant.Click
        For Each Child As Form In Me.MdiChildren
            If TypeOf Child Is frmInvCreationAssistant Then
                Child.Activate()
                Exit Sub
            End If
        Next
        Dim frm As New frmInvCreationAssistant(il)
        frm.MdiParent = Me
        frm.Show()
    End Sub

    ''' <summary>
    ''' With no list focused yet, navigation falls back to this tree.
    ''' </summary>
    Private Sub tsmiInventorySelectPrevious_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsmiSelectPrevious.Click
        If ActiveList Is Nothing Then ActiveList = Me
        ActiveList.SelectPreviousItem()
    End Sub

    Private Sub tsmiInventorySelectNext_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsmiSelectNext.Click
        If ActiveList Is Nothing Then ActiveList = Me
        ActiveList.SelectNextItem()
    End Sub

    Private Sub ManageSuppliers(ByVal sender As Object, ByVal e As System.EventArgs) Handles tsmiSuppliersManage.Click
        Dim frm As New frmSuppliers

        frm.EditSupplier(Nothing)
    End Sub

    ''' <summary>
    ''' At most one dynamic shopping list window exists, so an open one is activated and returned.
    ''' Before a new one is created, pd.SaveChanges runs so it starts from saved data.
    ''' </summary>
    Private Function Find_frmDynamicShoppingList() As frmDynamicShoppingList
        For Each Child As Form In Me.MdiChildren
            If TypeOf Child Is frmDynamicShoppingList Then
                Child.Activate()
                Return Child
            End If
        Next
        pd.SaveChanges()
        Dim frm As New frmDynamicShoppingList(il)
        frm.MdiParent = Me
        frm.Show()
        Return frm
    End Function

    Private Sub DynamicShoppingList(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsmiDynamicShoppingList.Click
        Find_frmDynamicShoppingList()
    End Sub

    ''' <summary>
    ''' Single window: an open frmShoppingLists is activated instead of creating another.
    ''' </summary>
    Private Sub ManageShoppingLists(ByVal sender As Object, ByVal e As System.EventArgs) Handles tsmiManageShoppingLists.Click
        For Each Child As Form In Me.MdiChildren
            If TypeOf Child Is frmShoppingLists Then
                Child.Activate()
                Exit Sub
            End If
        Next
        Dim frm As New frmShoppingLists(il)
        frm.MdiParent = Me
        frm.Show()
    End Sub

    Private Sub WindowsCascade(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsmiWindowsCascade.Click
        Me.LayoutMdi(MdiLayout.Cascade)
    End Sub

    Private Sub WindowsTileVertical(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsmiWindowsTileVertical.Click
        Me.LayoutMdi(MdiLayout.TileVertical)
    End Sub

    Private Sub WindowsTileHorizontal(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsmiWindowsTileHorizontal.Click
        Me.LayoutMdi(MdiLayout.TileHorizontal)
    End Sub

    ''' <summary>
    ''' Closes every MDI child. It is used by the menu, by DataOpen and by FormClosing.
    ''' </summary>
    Private Sub WindowsCloseAll(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsmiWindowsCloseAll.Click
        For Each Child As Form In Me.MdiChildren
            Child.Close()
        Next
    End Sub

    Private Sub tsmiWindows_DropDownItemClicked(ByVal sender As Object, ByVal e As System.Windows.Forms.ToolStripItemClickedEventArgs) Handles tsmiWindows.DropDownItemClicked
        If TypeOf e.ClickedItem.Tag Is Form Then
            CType(e.ClickedItem.Tag, Form).Activate()
        End If
    End Sub

    ''' <summary>
    ''' The first five drop-down items are fixed, and everything after them is rebuilt on each
    ''' opening, one item per MDI child with the active one checked. UBound is -1 for an empty
    ''' array, so the separator shows only when a child exists. Each item's Tag holds its form for
    ''' tsmiWindows_DropDownItemClicked.
    ''' </summary>
    Private Sub tsmiWindows_DropDownOpening(ByVal sender As Object, ByVal e As System.EventArgs) Handles tsmiWindows.DropDownOpening
        With tsmiWindows
            While .DropDownItems.Count <> 5
                .DropDownItems.RemoveAt(5)
            End While
            tssWindows.Visible = (Not UBound(Me.MdiChildren) = -1)
            For Each frm As Form In Me.MdiChildren
                Dim tsmi As New ToolStripMenuItem(frm.Text)
                tsmi.Name = "MDIChild"
                tsmi.Tag = frm
                If frm Is Me.ActiveMdiChild Then tsmi.Checked = True
                .DropDownItems.Add(tsmi)
            Next
        End With
    End Sub

    Private Sub tsmiShoppingLists_DropDownItemClicked(ByVal sender As Object, ByVal e As System.Windows.Forms.ToolStripItemClickedEventArgs) Handles tsmiShoppingLists.DropDownItemClicked
        If TypeOf e.ClickedItem.Tag Is ShoppingList Then
            OpenShoppingList(e.ClickedItem.Tag)
        End If
    End Sub

    ''' <summary>
    ''' Same rebuild for the shopping list menu, which has four fixed items. The ampersand is
    ''' doubled so a name like "Nuts &amp; Bolts" displays it rather than an access-key underline.
    ''' </summary>
    Private Sub tsmiShoppingLists_DropDownOpening(ByVal sender As Object, ByVal e As System.EventArgs) Handles tsmiShoppingLists.DropDownOpening
        With tsmiShoppingLists
            While .DropDownItems.Count <> 4
                .DropDownItems.RemoveAt(4)
            End While
            tssShoppingLists2.Visible = DataStore.ShoppingLists.Count <> 0
            For Each lst As ShoppingList In DataStore.ShoppingLists
                Dim tsmi As New ToolStripMenuItem(lst.Name.Replace("&", "&&"))
                tsmi.Name = "MDIChild"
                tsmi.Tag = lst
                .DropDownItems.Add(tsmi)
            Next
        End With
    End Sub

    ''' <summary>
    ''' One window is kept per ShoppingList object, found through the Tag set below.
    ''' </summary>
    Public Sub OpenShoppingList(ByVal ShoppingList As ShoppingList)
        For Each frm As Form In Me.MdiChildren
            If TypeOf frm Is frmShoppingList AndAlso frm.Tag Is ShoppingList Then
                frm.Activate()
                Exit Sub
            End If
        Next
        Dim List As New frmShoppingList(il, ShoppingList)
        List.MdiParent = Me
        List.Tag = ShoppingList
        List.Show()
    End Sub

    Private Sub tsmiAbout_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles tsmiAbout.Click
        Dim frm As New frmAbout()
        frm.ShowDialog()
    End Sub

    ''' <summary>
    ''' Nothing changes when the dialog is cancelled or when DB.Conn is not an SqlConnection.
    ''' </summary>
    Private Sub tsmiLicense_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles tsmiLicense.Click
        Dim frm As New frmLicense()
        If frm.ShowDialog() = DialogResult.OK Then
            'User licensed - change db connection to server version if valid
            If TypeOf DB.Conn Is SqlClient.SqlConnection Then
                DB.Close()
                DB.Connect(False)
            End If
        End If
    End Sub

    Private Sub tsmiHelp_DropDownOpening(ByVal sender As Object, ByVal e As System.EventArgs) Handles tsmiHelp.DropDownOpening
        If Licensed() Then tsmiLicense.Text = "Licensing..."
    End Sub

    ''' <summary>
    ''' The help file is expected next to the entry assembly. A trailing backslash is added only
    ''' when missing, since a root directory already ends in one. Process.Start then opens the file
    ''' through its file association.
    ''' </summary>
    Private Sub tsmiHelpContents_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles tsmiHelpContents.Click
        Dim strPath As String = IO.Path.GetDirectoryName(Reflection.Assembly.GetEntryAssembly.Location)
        If Not Strings.Right(strPath, 1) = "\" Then
            strPath &= "\"
        End If
        strPath &= "Manufacturing.chm"
        If Not IO.File.Exists(strPath) Then
            MsgBox("Unable to find help file.", vbCritical)
            Exit Sub
        End If
        Process.Start(strPath)
    End Sub

    ''' <summary>
    ''' The search box shows a grey "Search Inventory" placeholder while empty and unfocused. On
    ''' focus the placeholder is cleared before the colour changes, so txtFilter_TextChanged still
    ''' sees grey and does not start a refill. If the box holds real text, that text is selected
    ''' instead.
    ''' </summary>
    Private Sub txtFilter_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtFilter.GotFocus
        If txtFilter.ForeColor = SystemColors.GrayText Then
            txtFilter.Text = ""
            txtFilter.ForeColor = SystemColors.WindowText
        Else
            txtFilter.SelectAll()
        End If
    End Sub

    ''' <summary>
    ''' The Down arrow moves into the tree, selecting the first root node if there is one; the
    ''' tree's Up handler goes the other way.
    ''' </summary>
    Private Sub txtFilter_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtFilter.KeyDown
        If e.KeyCode = Keys.Down Then
            If trv.Nodes.Count Then
                trv.SelectedNode = trv.Nodes(0)
            End If
            trv.Focus()
        End If
    End Sub

    ''' <summary>
    ''' ForeColor is set to grey before the placeholder text, so the TextChanged event this raises
    ''' returns at once and the placeholder never becomes a filter.
    ''' </summary>
    Private Sub txtFilter_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtFilter.LostFocus
        If txtFilter.Text = "" Then
            txtFilter.ForeColor = SystemColors.GrayText
            txtFilter.Text = "Search Inventory"
        End If
    End Sub

    ''' <summary>
    ''' Debounce: each change restarts a single 500 ms one-shot timer, so typing "bolt" quickly
    ''' refills the tree once, 500 ms after the last key. Changes made while the colour is grey are
    ''' ignored.
    ''' </summary>
    Private Sub txtFilter_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtFilter.TextChanged
        If txtFilter.ForeColor = SystemColors.GrayText Then Return
        If mtmrFilterInventoryPending Is Nothing Then
            mtmrFilterInventoryPending = New System.Threading.Timer(AddressOf FilterInventory_TimerCallback, Nothing, 500, System.Threading.Timeout.Infinite)
        Else
            mtmrFilterInventoryPending.Change(500, System.Threading.Timeout.Infinite)
        End If
    End Sub

    ''' <summary>
    ''' Setting "" while the colour is normal schedules a refill. Restoring the placeholder then
    ''' turns the colour grey, so when the timer fires FillInventory reads no filter and the full
    ''' tree comes back.
    ''' </summary>
    Private Sub btnFilterClear_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnFilterClear.Click
        txtFilter.Text = ""
        txtFilter_LostFocus(Nothing, Nothing)
    End Sub

    Private Sub FilterInventory_TimerCallback(ByVal state As Object)
        ' The timer fires on a thread-pool thread, so the timer and the refill are handled on the
        ' UI thread, where the keystrokes restart the timer. The timer is disposed first so the
        ' next keystroke starts a fresh 500 ms wait.
        Invoke(Sub()
                   If Not mtmrFilterInventoryPending Is Nothing Then
                       mtmrFilterInventoryPending.Change(System.Threading.Timeout.Infinite, System.Threading.Timeout.Infinite)
                       mtmrFilterInventoryPending.Dispose()
                       mtmrFilterInventoryPending = Nothing
                   End If
                   FilterInventory()
               End Sub)
    End Sub

    ''' <summary>
    ''' Keeps the selection across the refill: the old node is found again by key and image, then
    ''' expanded. If it is filtered out, the first root node is selected instead, and with an empty
    ''' tree nothing is.
    ''' </summary>
    Private Sub FilterInventory()
        Dim cur As TreeNode = trv.SelectedNode
        FillInventory()
        If cur IsNot Nothing Then
            If Not SelectNode(cur) Then
                If trv.Nodes.Count Then trv.SelectedNode = trv.Nodes(0)
            Else
                trv.SelectedNode.Expand()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Depth-first, as in DoSelectNode: the first Part met in tree order is selected, with each
    ''' node checked before its children. Returns False when the tree holds no part.
    ''' </summary>
    Private Function SelectFirstPart(Optional ByVal Nodes As TreeNodeCollection = Nothing) As Boolean
        If Nodes Is Nothing Then Nodes = trv.Nodes
        'Try to select the first part if possible
        For Each Child As TreeNode In Nodes
            If TypeOf Child.Tag Is Part Then
                trv.SelectedNode = Child
                Return True
            End If
            If SelectFirstPart(Child.Nodes) Then Return True
        Next
        Return False
    End Function

    ''' <summary>
    ''' Steps forward with FindNextNode, skipping folders, until it reaches a node holding a Part or
    ''' gets Nothing. If no part follows, the selection stays where it was; without a selection,
    ''' nothing happens.
    ''' </summary>
    Public Sub SelectNextItem() Implements ListNavigator.SelectNextItem
        Dim node As TreeNode = trv.SelectedNode
        If node Is Nothing Then Return

        Do
            node = FindNextNode(node, False)
        Loop Until node Is Nothing OrElse TypeOf node.Tag Is Part
        If node Is Nothing Then Return

        trv.SelectedNode = node
        node.EnsureVisible()
    End Sub

    ''' <summary>
    ''' Works like SelectNextItem but steps backward with FindPreviousNode, so the selection stays
    ''' put when no earlier part exists.
    ''' </summary>
    Public Sub SelectPreviousItem() Implements ListNavigator.SelectPreviousItem
        Dim node As TreeNode = trv.SelectedNode
        If node Is Nothing Then Return

        Do
            node = FindPreviousNode(node)
        Loop Until node Is Nothing OrElse TypeOf node.Tag Is Part
        If node Is Nothing Then Return

        trv.SelectedNode = node
        node.EnsureVisible()
    End Sub
End Class

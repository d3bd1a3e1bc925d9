''' <summary>
''' Shows one part's assembly hierarchy as a tree in an MDI child window, draws cost, quantity,
''' stock and category beside each node, and passes the chosen node's part to the main form's detail
''' panel. The constructor stores the part and builds the tree through FillAssembly, and RefreshData
''' re-reads the part and rebuilds it. Renames, drops and deletions change the model first and then
''' report to the shared sync manager. The public Sync methods patch matching nodes in place rather
''' than rebuilding the tree. The root node's Tag holds a Part and every other node's Tag holds an
''' AssemblyPart link, so most handlers branch on that type.
''' </summary>
Public Class frmAssembly
    Implements Manufacturing.ManufacturingMdiChild
    Implements Manufacturing.ListNavigator

    ''' <summary>
    ''' Root part of the window; node tags and sync arguments are compared to it by reference to
    ''' decide when to retitle the window or rebuild its icon.
    ''' </summary>
    Private _Part As ManufacturingCore.Part
    ''' <summary>
    ''' Node tinted with the Control colour while a drag hovers over it; drop, leave and target
    ''' changes reset it to Color.Empty, so at most one node is tinted at a time.
    ''' </summary>
    Private mndHighlighted As TreeNode

    ''' <summary>
    ''' The image list must be assigned to the tree before UpdateFormIcon runs, because the icon is
    ''' read from trv.ImageList; DrawNode also needs its "Cost Small", "Stock Small" and similar
    ''' keys.
    ''' </summary>
    Public Sub New(ByRef IL As ImageList, ByRef Part As ManufacturingCore.Part)
        MyBase.New()

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        trv.ImageList = IL
        _Part = Part
        UpdateFormIcon()
        FillAssembly()

    End Sub

    ''' <summary>
    ''' Builds the window icon from the part's image in the tree's image list; virtual parts use the
    ''' same key with "_NoAlpha" appended, so the list must hold both variants.
    ''' </summary>
    Private Sub UpdateFormIcon()
        Dim PartImage As String = General.GetPartImage(_Part)
        If _Part.IsVirtual Then PartImage &= "_NoAlpha"
        Me.Icon = System.Drawing.Icon.FromHandle(CType(trv.ImageList.Images.Item(PartImage).Clone, Bitmap).GetHicon)
    End Sub

    ''' <summary>
    ''' Normalises a node tag to a Part: a link gives its linked part, the root Part gives itself,
    ''' and anything else gives Nothing; the late-bound Item.Part relies on Option Strict being off.
    ''' </summary>
    Private Function GetPart(ByVal Item As Object) As ManufacturingCore.Part
        If TypeOf Item Is ManufacturingCore.AssemblyPart Then
            Return Item.Part
        ElseIf TypeOf Item Is ManufacturingCore.Part Then
            Return Item
        Else
            Return Nothing
        End If
    End Function

    ''' <summary>
    ''' Requires a selected node, since its Tag is read directly; callers such as the GotFocus
    ''' handler check for one first.
    ''' </summary>
    Private Function GetSelectedPart() As ManufacturingCore.Part
        Return GetPart(trv.SelectedNode.Tag)
    End Function

    Private Function GetSelectedAssemblyPart() As ManufacturingCore.AssemblyPart
        If TypeOf trv.SelectedNode.Tag Is ManufacturingCore.AssemblyPart Then
            Return CType(trv.SelectedNode.Tag, ManufacturingCore.AssemblyPart)
        Else
            Return Nothing
        End If
    End Function

    ''' <summary>
    ''' The root node is keyed by the part ID as a string, General.FillAssembly adds the descendants
    ''' under it, and only the root is expanded.
    ''' </summary>
    Public Sub FillAssembly()
        trv.Nodes.Clear()

        Dim nodTemp As TreeNode
        Dim ImageKey As String = General.GetPartImage(_Part)
        nodTemp = trv.Nodes.Add(CStr(_Part.ID), _Part.Name, ImageKey, ImageKey)
        nodTemp.Tag = _Part
        nodTemp.ForeColor = ManufacturingCore.General.GetColourFromTag(_Part.ColourTag)
        General.FillAssembly(_Part, nodTemp)
        Me.Text = nodTemp.Text
        nodTemp.Expand()
    End Sub

    ''' <summary>
    ''' For the root node AssemPart stays Nothing, so the detail panel receives only the part and no
    ''' link data.
    ''' </summary>
    Private Sub trv_AfterSelect(ByVal sender As Object, ByVal e As System.Windows.Forms.TreeViewEventArgs) Handles trv.AfterSelect
        Dim part As ManufacturingCore.Part
        Dim AssemPart As ManufacturingCore.AssemblyPart = Nothing

        If TypeOf e.Node.Tag Is ManufacturingCore.AssemblyPart Then
            AssemPart = CType(e.Node.Tag, ManufacturingCore.AssemblyPart)
            part = AssemPart.Part
        Else
            part = CType(e.Node.Tag, ManufacturingCore.Part)
        End If

        frmMain.pd.Populate(part, AssemPart)
    End Sub

    ''' <summary>
    ''' Clicking the node that is already selected raises no AfterSelect, so this re-sends the
    ''' current selection to the detail panel.
    ''' </summary>
    Private Sub trv_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles trv.Click
        If Not trv.SelectedNode Is Nothing Then
            trv_AfterSelect(Nothing, New TreeViewEventArgs(trv.SelectedNode))
        End If
    End Sub

    ''' <summary>
    ''' Delete removes only linked nodes; the root has no parent and is not an AssemblyPart, so it
    ''' is skipped.
    ''' </summary>
    Private Sub trv_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles trv.KeyUp
        If e.KeyCode = System.Windows.Forms.Keys.Delete Then
            Dim nodTemp As TreeNode

            nodTemp = trv.SelectedNode
            If nodTemp Is Nothing OrElse nodTemp.Parent Is Nothing Then Exit Sub
            cmsAssemblyRemove_Click(Nothing, Nothing)
        End If

    End Sub


    ''' <summary>
    ''' A right click first selects the node under the cursor so the menu handlers act on it; on
    ''' empty space both flags stay False and most items are hidden. For a leaf link, Rename, Remove
    ''' and the find items show, while Expand All, Adjust Stock and Assemble stay hidden.
    ''' </summary>
    Private Sub trv_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles trv.MouseUp
        If e.Button = Windows.Forms.MouseButtons.Right Then
            'Select the node that was clicked
            Dim nodTemp As TreeNode
            Dim bHasChildren As Boolean = False
            Dim bSelectedHasParent As Boolean = False

            nodTemp = trv.GetNodeAt(e.Location)
            trv.SelectedNode = nodTemp

            If Not nodTemp Is Nothing Then
                bHasChildren = (nodTemp.Nodes.Count <> 0)
                bSelectedHasParent = True
            End If

            'Show or hide the relevant menu items
            cmsAssemblyExpandAll.Visible = bHasChildren
            cmsAssemblySep1.Visible = bHasChildren
            cmsAssemblyRename.Visible = bSelectedHasParent
            ' AndAlso stops Parent from being read when no node was hit, and it hides Remove for
            ' the root.
            cmsAssemblyRemove.Visible = (bSelectedHasParent AndAlso (nodTemp.Parent) IsNot Nothing)
            cmsAssemblySep2.Visible = bSelectedHasParent
            cmsAssemblyDSL.Visible = bSelectedHasParent
            cmsAssemblyShopping.Visible = bSelectedHasParent
            cmsAssemblySep3.Visible = bSelectedHasParent
            cmsAssemblyAdjustStock.Visible = bHasChildren
            cmsAssemblyAssemble.Visible = bHasChildren
            cmsAssemblySep4.Visible = bHasChildren
            cmsAssemblyFilteredInventory.Visible = bHasChildren
            cmsAssemblySep5.Visible = bSelectedHasParent
            cmsAssemblyFindInInventory.Visible = bSelectedHasParent
            cmsAssemblyFindReferences.Visible = bSelectedHasParent
            cmsAssemblySep6.Visible = bHasChildren

            'Show the menu
            cmsAssembly.Show(trv, e.Location)
        End If
    End Sub

    ''' <summary>
    ''' A blank label or an unchanged label cancels the edit, so no rename or sync happens. A rename
    ''' changes the shared Part, so every node of that part is updated through the sync call.
    ''' </summary>
    Private Sub trv_AfterLabelEdit(ByVal sender As Object, ByVal e As System.Windows.Forms.NodeLabelEditEventArgs) Handles trv.AfterLabelEdit
        If e.Label = "" OrElse e.Label = e.Node.Text Then
            'If the label is blank or they backed out of the operation, cancel the edit
            e.CancelEdit = True
        Else
            'Rename the Part
            GetSelectedPart.Name = e.Label
            ' Keeps the edited node selected, so the GetSelectedPart passed to the sync manager is
            ' the renamed part.
            trv.SelectedNode = e.Node
            ManufacturingCore.General.SyncManager_.PartPropertyChange(GetSelectedPart, Manufacturing.SyncPartProperty.Name, Me)
            ' Only a rename of the root node retitles the window.
            If e.Node.Tag Is _Part Then Me.Text = e.Label
        End If
    End Sub

    ''' <summary>
    ''' Owner-drawn nodes: the label is painted inside e.Bounds, and an info strip is painted to its
    ''' right for each checked info toggle.
    ''' </summary>
    Private Sub trv_DrawNode(ByVal sender As Object, ByVal e As System.Windows.Forms.DrawTreeNodeEventArgs) Handles trv.DrawNode
        'Only draw the node if Bounds.Top is not zero or node is TopNode.
        'When sorting is performed, DrawNode gets called with these values
        'set to zero.
        If e.Bounds.Top <> 0 OrElse e.Node Is trv.TopNode Then
            Dim t_il As ImageList = e.Node.TreeView.ImageList
            Dim rBounds As Rectangle = e.Bounds
            ' Widening by one pixel keeps the background fill and the selection fill flush with
            ' the node's right edge.
            rBounds.Width += 1

            If Not e.Node.IsEditing Then
                Dim trvFocus As Brush
                ' A colour whose Name is "0" is Color.Empty, meaning the node has no colour of its
                ' own, so the tree's colour is used instead.
                If e.Node.BackColor.Name = "0" Then
                    trvFocus = New SolidBrush(trv.BackColor)
                Else
                    trvFocus = New SolidBrush(e.Node.BackColor)
                End If
                e.Graphics.FillRectangle(trvFocus, rBounds)
                trvFocus.Dispose()

                ' The selection is highlighted only while the tree has focus; otherwise the
                ' selected node is drawn like any other node.
                If e.Node.IsSelected AndAlso trv.ContainsFocus Then
                    'Draw the selection 
                    trvFocus = New SolidBrush(SystemColors.Highlight)
                    e.Graphics.FillRectangle(trvFocus, rBounds)
                    trvFocus.Dispose()
                    trvFocus = New SolidBrush(SystemColors.HighlightText)
                Else
                    If e.Node.ForeColor.Name = "0" Then
                        trvFocus = New SolidBrush(trv.ForeColor)
                    Else
                        trvFocus = New SolidBrush(e.Node.ForeColor)
                    End If
                End If

                'Draws the text string for the current node
                TextRenderer.DrawText(e.Graphics, e.Node.Text, e.Node.TreeView.Font, rBounds, CType(trvFocus, SolidBrush).Color)
                trvFocus.Dispose()

                ' x is a running cursor: each icon advances it by 12 or 14, each text by its
                ' measured width plus 2, and each group ends with a 7-pixel gap.
                Dim x As Integer = rBounds.Right + 4
                Dim y As Integer = rBounds.Top
                Dim yText As Integer = y + 2

                Dim Part As ManufacturingCore.Part
                Dim AssemblyPart As ManufacturingCore.AssemblyPart

                If TypeOf e.Node.Tag Is ManufacturingCore.AssemblyPart Then
                    AssemblyPart = CType(e.Node.Tag, ManufacturingCore.AssemblyPart)
                    Part = AssemblyPart.Part
                Else
                    AssemblyPart = Nothing
                    Part = CType(e.Node.Tag, ManufacturingCore.Part)
                End If

                Dim str As String = ""

                If cmsAssemblyInfoCost.Checked Then
                    Dim Cost As Single
                    ' True for the root node, which has no link, and for optional links; it
                    ' chooses LightGreen over Green for a non-zero cost, while a zero cost is
                    ' always Gray.
                    Dim OptionalAssemblyPart As Boolean = (AssemblyPart Is Nothing OrElse AssemblyPart.IsOptional = ManufacturingCore.AssemblyPartOptional.IsOptional)

                    Cost = Part.Cost
                    ' The rounded Single is implicitly converted to text, so a cost of 3.14159 is
                    ' shown as "3.14".
                    str = Math.Round(Cost, 2)
                    t_il.Draw(e.Graphics, x, y, t_il.Images.IndexOfKey("Cost Small"))
                    x += 12
                    TextRenderer.DrawText(e.Graphics, str, trv.Font, New Point(x, yText), IIf(Cost = 0, Color.Gray, IIf(OptionalAssemblyPart, Color.LightGreen, Color.Green)))
                    x += TextRenderer.MeasureText(str, trv.Font).Width + 2

                    ' Assemblies also show an inherited cost with its own icon, drawn Dark Green
                    ' unless it is zero.
                    If Part.IsAssembly Then
                        Cost = Part.InheritedCost
                        str = Math.Round(Cost, 2)
                        t_il.Draw(e.Graphics, x, y, t_il.Images.IndexOfKey("InheritedCost Small"))
                        x += 12
                        TextRenderer.DrawText(e.Graphics, str, trv.Font, New Point(x, yText), IIf(Cost = 0, Color.Gray, Color.DarkGreen))
                        x += TextRenderer.MeasureText(str, trv.Font).Width + 2
                    End If
                    x += 7
                End If

                ' Quantity is shown only for linked nodes; a quantity of 1 is drawn Gray, anything
                ' else Dark Orange, so 2.5 is shown as "x 2.5".
                If cmsAssemblyInfoQuantity.Checked AndAlso AssemblyPart IsNot Nothing Then
                    Dim Quantity As Single = AssemblyPart.Quantity

                    str = "x " & Math.Round(Quantity, 2)
                    TextRenderer.DrawText(e.Graphics, str, trv.Font, New Point(x, yText), IIf(Quantity = 1, Color.Gray, Color.DarkOrange))
                    x += TextRenderer.MeasureText(str, trv.Font).Width + 2
                    x += 7
                End If

                ' Shows the part's own stock and, for linked nodes, the link's assembled stock as
                ' well; a zero value is drawn Gray.
                If cmsAssemblyInfoStock.Checked Then
                    Dim Stock As Single

                    t_il.Draw(e.Graphics, x, y, t_il.Images.IndexOfKey("Stock Small"))
                    x += 14
                    Stock = Part.Stock
                    str = Math.Round(Stock, 2)
                    TextRenderer.DrawText(e.Graphics, str, trv.Font, New Point(x, yText), IIf(Stock = 0, Color.Gray, Color.Blue))
                    x += TextRenderer.MeasureText(str, trv.Font).Width + 2

                    If AssemblyPart IsNot Nothing Then
                        t_il.Draw(e.Graphics, x, y, t_il.Images.IndexOfKey("AssembledStock Small"))
                        x += 14
                        Stock = AssemblyPart.AssembledStock
                        str = Math.Round(Stock, 2)
                        TextRenderer.DrawText(e.Graphics, str, trv.Font, New Point(x, yText), IIf(Stock = 0, Color.Gray, Color.DarkBlue))
                        x += TextRenderer.MeasureText(str, trv.Font).Width + 2
                    End If
                    x += 7
                End If

                ' The category path is the last group drawn, so no trailing gap is added after it.
                If cmsAssemblyInfoCat.Checked Then
                    t_il.Draw(e.Graphics, x, y, t_il.Images.IndexOfKey("FolderClosed Small"))
                    x += 14
                    str = Part.CategoryPath
                    TextRenderer.DrawText(e.Graphics, str, trv.Font, New Point(x, yText), Color.Gray)
                    x += TextRenderer.MeasureText(str, trv.Font).Width + 2
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' The highlight is cleared first, so it goes away even when the drop is ignored. A drop on
    ''' empty space targets the root node.
    ''' </summary>
    Private Sub trv_DragDrop(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles trv.DragDrop
        If Not mndHighlighted Is Nothing Then
            mndHighlighted.BackColor = Color.Empty
            mndHighlighted = Nothing
        End If
        Dim sourceNode As TreeNode = CType(e.Data.GetData(GetType(TreeNode)), TreeNode)
        Dim targetNode As TreeNode = Me.trv.GetNodeAt(Me.trv.PointToClient(New Point(e.X, e.Y)))

        If targetNode Is Nothing Then targetNode = trv.Nodes(0)

        'Should not drop on itself
        If Not sourceNode Is targetNode Then
            Dim targetPart As ManufacturingCore.Part
            Dim SourcePart As ManufacturingCore.Part
            Dim bMove As Boolean = False

            targetPart = GetPart(targetNode.Tag)
            SourcePart = GetPart(sourceNode.Tag)

            If Not SourcePart Is Nothing Then
                ' A node from this tree is moved, while a node from another tree is added as a new
                ' child of the target.
                If sourceNode.TreeView Is Me.trv Then
                    bMove = True
                End If

                Dim newAssemblyPart As ManufacturingCore.AssemblyPart
                Try
                    ' A move also needs a link tag; dragging the root Part falls back to AddChild.
                    ' Any exception from the model is shown and the handler exits before any sync
                    ' or selection change.
                    If bMove AndAlso (Not TypeOf sourceNode.Tag Is ManufacturingCore.Part) Then
                        newAssemblyPart = CType(sourceNode.Tag, ManufacturingCore.AssemblyPart)
                        targetPart.MoveChildToHere(newAssemblyPart)
                    Else
                        newAssemblyPart = targetPart.AddChild(SourcePart)
                    End If
                Catch ex As Exception
                    MsgBox(ex.Message, MsgBoxStyle.Critical)
                    Exit Sub
                End Try

                ' This handler adds no tree node itself; the lookup two lines down expects the new
                ' link's node under targetNode once this sync call has returned.
                ManufacturingCore.General.SyncManager_.AssemblyPartAdd(newAssemblyPart, targetPart, bMove)
                targetNode.Expand()
                Me.trv.SelectedNode = General.FindNodeByTag(targetNode.Nodes, newAssemblyPart)
                ' Switches the detail panel to its assembly tab and selects the quantity text so
                ' the new link's quantity can be typed at once.
                With frmMain.pd
                    .tc.SelectedTab = .tpAssembly
                    .txtQuantity.Focus()
                    .txtQuantity.SelectAll()
                End With
            End If
        End If
    End Sub

    Private Sub trv_DragEnter(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles trv.DragEnter
        ' The effect starts at None here and is set in DragOver once a valid target is
        ' highlighted.
        e.Effect = DragDropEffects.None
    End Sub

    Private Sub trv_DragLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles trv.DragLeave
        If Not mndHighlighted Is Nothing Then
            mndHighlighted.BackColor = Color.Empty
            mndHighlighted = Nothing
        End If
    End Sub

    ''' <summary>
    ''' Accepts only TreeNode payloads tagged with a Part or a link. Empty space maps to the root
    ''' node, with a beep unless the root itself is being dragged.
    ''' </summary>
    Private Sub trv_DragOver(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles trv.DragOver
        If e.Data.GetDataPresent(GetType(TreeNode)) Then
            Dim sourcenode As TreeNode = CType(e.Data.GetData(GetType(TreeNode)), TreeNode)

            If Not (TypeOf sourcenode.Tag Is ManufacturingCore.Part OrElse TypeOf sourcenode.Tag Is ManufacturingCore.AssemblyPart) Then
                e.Effect = DragDropEffects.None
                Exit Sub
            End If

            'set the start node
            Dim targetnode As TreeNode = Me.trv.GetNodeAt(Me.trv.PointToClient(New Point(e.X, e.Y)))
            If targetnode Is Nothing Then
                targetnode = trv.Nodes(0)
                If Not targetnode Is sourcenode Then
                    Beep()
                End If
            End If

            ' When the cursor moves to another node, the old tint is removed and the effect is
            ' reset; the next block then tints the new node.
            If Not mndHighlighted Is Nothing AndAlso Not mndHighlighted Is targetnode Then
                mndHighlighted.BackColor = Color.Empty
                mndHighlighted = Nothing
                e.Effect = DragDropEffects.None
            End If

            If mndHighlighted Is Nothing Then
                targetnode.BackColor = SystemColors.Control
                mndHighlighted = targetnode
                ' The effect is set only when a node is newly highlighted: links offer Move and
                ' plain parts offer Copy, while DragDrop decides separately between moving and
                ' adding.
                If TypeOf sourcenode.Tag Is ManufacturingCore.AssemblyPart Then
                    e.Effect = DragDropEffects.Move
                ElseIf TypeOf sourcenode.Tag Is ManufacturingCore.Part Then
                    e.Effect = DragDropEffects.Copy
                End If
            End If
        End If
    End Sub

    Private Sub trv_ItemDrag(ByVal sender As Object, ByVal e As System.Windows.Forms.ItemDragEventArgs) Handles trv.ItemDrag
        'Set the drag node and initiate the DragDrop
        Me.trv.SelectedNode = CType(e.Item, TreeNode)
        ' The dragged node is selected before the drag starts, and both Copy and Move are allowed
        ' so that DragOver can narrow the effect.
        Me.DoDragDrop(e.Item, DragDropEffects.Copy Or DragDropEffects.Move)
    End Sub

    Private Sub trv_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles trv.GotFocus
        ' FormClosed clears General.ActiveList only if it still points at this form.
        General.ActiveList = Me
    End Sub

    Private Sub cmsAssemblyRemove_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmsAssemblyRemove.Click
        ' Requires a selected link node; the Delete key check and the menu visibility both exclude
        ' the root. The link is removed from the model first, then the sync manager is told.
        Dim CurrentAssemblyPart As ManufacturingCore.AssemblyPart = trv.SelectedNode.Tag
        CurrentAssemblyPart.Parent.RemoveChild(CurrentAssemblyPart)
        ManufacturingCore.General.SyncManager_.AssemblyPartRemove(CurrentAssemblyPart)
    End Sub

    Private Sub cmsAssemblyRename_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmsAssemblyRename.Click
        trv.SelectedNode.BeginEdit()
    End Sub

    Private Sub cmsAssemblyExpandAll_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmsAssemblyExpandAll.Click
        trv.SelectedNode.ExpandAll()
    End Sub

    ''' <summary>
    ''' Shared by the context-menu toggles and the toolbar buttons: the sender is flipped, then
    ''' every state is copied to the other set so both stay in step. DrawNode reads the menu items,
    ''' so the refresh redraws the info strip.
    ''' </summary>
    Private Sub cmsAssemblyInfoItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmsAssemblyInfoCat.Click, cmsAssemblyInfoCost.Click, cmsAssemblyInfoQuantity.Click, cmsAssemblyInfoStock.Click, tsbCost.Click, tsbStock.Click, tsbCategory.Click, tsbQuantity.Click, tsbAssembly.Click

        If TypeOf sender Is ToolStripMenuItem Then
            CType(sender, ToolStripMenuItem).Checked = Not CType(sender, ToolStripMenuItem).Checked
            tsbCost.Checked = cmsAssemblyInfoCost.Checked
            tsbQuantity.Checked = cmsAssemblyInfoQuantity.Checked
            tsbStock.Checked = cmsAssemblyInfoStock.Checked
            tsbCategory.Checked = cmsAssemblyInfoCat.Checked
            tsbAssembly.Checked = cmsAssemblyInfoAssembly.Checked

        Else
            CType(sender, ToolStripButton).Checked = Not CType(sender, ToolStripButton).Checked
            cmsAssemblyInfoCost.Checked = tsbCost.Checked
            cmsAssemblyInfoQuantity.Checked = tsbQuantity.Checked
            cmsAssemblyInfoStock.Checked = tsbStock.Checked
            cmsAssemblyInfoCat.Checked = tsbCategory.Checked
            cmsAssemblyInfoAssembly.Checked = tsbAssembly.Checked
        End If
        trv.Refresh()
    End Sub

    Private Sub frmAssembly_FormClosed(ByVal sender As System.Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        ' Clears the detail panel, passing True, and releases the active-list slot when the window
        ' closes.
        frmMain.pd.Clear(True)
        If General.ActiveList Is Me Then General.ActiveList = Nothing
    End Sub

    Private Sub frmAssembly_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.GotFocus
        ' Refills the detail panel for the current selection each time the form regains focus.
        If Not trv.SelectedNode Is Nothing Then
            frmMain.pd.Populate(GetSelectedPart, GetSelectedAssemblyPart)
        End If
    End Sub

    Private Sub cmsAssemblyFindInInventory_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmsAssemblyFindInInventory.Click
        frmMain.FindItemInInventory(GetPart(trv.SelectedNode.Tag))
    End Sub


    Private Sub cmsAssemblyDSL_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmsAssemblyDSL.Click
        frmMain.AddPartToDynamicShoppingList(GetPart(trv.SelectedNode.Tag))
    End Sub

    ''' <summary>
    ''' Three menu items share this handler; pending detail edits are saved first so the modal stock
    ''' form works on current data, and the sender picks the mode.
    ''' </summary>
    Private Sub cmsAssemblyShopping_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmsAssemblyShopping.Click, cmsAssemblyAdjustStock.Click, cmsAssemblyAssemble.Click
        Dim mode As frmStock.Mode
        frmMain.pd.SaveChanges()

        If sender Is cmsAssemblyAssemble Then
            mode = frmStock.Mode.Assemble
        ElseIf sender Is cmsAssemblyAdjustStock Then
            mode = frmStock.Mode.AdjustStock
        ElseIf sender Is cmsAssemblyShopping Then
            mode = frmStock.Mode.ShoppingList
        End If

        With New frmStock(trv.ImageList, GetSelectedPart, mode)
            .ShowDialog()
        End With
    End Sub

    ''' <summary>
    ''' Opens an inventory view for the selected part as another MDI child of the main form, using
    ''' the main form's image list.
    ''' </summary>
    Private Sub cmsAssemblyFilteredInventory_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmsAssemblyFilteredInventory.Click
        Dim Part As ManufacturingCore.Part

        If TypeOf trv.SelectedNode.Tag Is ManufacturingCore.Part Then
            Part = trv.SelectedNode.Tag
        Else
            Part = CType(trv.SelectedNode.Tag, ManufacturingCore.AssemblyPart).Part
        End If
        Dim frmAssemblyFilter As New frmFilteredInventory(frmMain.il, Part)
        frmAssemblyFilter.MdiParent = frmMain
        frmAssemblyFilter.Show()
    End Sub

    Private Sub cmsAssemblyFindReferences_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmsAssemblyFindReferences.Click
        Dim Part As ManufacturingCore.Part

        If TypeOf trv.SelectedNode.Tag Is ManufacturingCore.Part Then
            Part = trv.SelectedNode.Tag
        Else
            Part = CType(trv.SelectedNode.Tag, ManufacturingCore.AssemblyPart).Part
        End If
        frmMain.FindAllReferences(Part)
    End Sub

    ''' <summary>
    ''' Re-reads the part by ID because the stored object may be out of date; if the part no longer
    ''' exists, the window closes without rebuilding.
    ''' </summary>
    Public Sub RefreshData() Implements ManufacturingMdiChild.RefreshData
        'Refresh Part
        _Part = ManufacturingCore.DataStore.InventoryHelper_.GetPartByID(_Part.ID)
        If _Part Is Nothing Then
            Me.Close()
            Exit Sub
        End If
        ' frmMain.OpenPart finds the window of a part by its Tag.
        Tag = _Part
        FillAssembly()
    End Sub

#Region "Sync Stuff"
    ''' <summary>
    ''' Signature used by FindNodesByPart; CallbackData carries the new value. The colour and
    ''' virtual callbacks take Byte and Boolean, which VB's relaxed delegate binding accepts.
    ''' </summary>
    Private Delegate Sub FindNodeCallback(ByVal Node As TreeNode, ByVal CallbackData As Object)
    Private Sub PartRenamedCallback(ByVal Node As TreeNode, ByVal NewName As Object)
        Node.Text = NewName
    End Sub
    Private Sub PartColourTagChangedCallback(ByVal Node As TreeNode, ByVal NewColourTag As Byte)
        Node.ForeColor = ManufacturingCore.General.GetColourFromTag(NewColourTag)
    End Sub
    ''' <summary>
    ''' Ignores the flag it is given and recomputes the image key from the node's tag.
    ''' </summary>
    Private Sub PartIsVirtualChangedCallback(ByVal Node As TreeNode, ByVal NewIsVirtual As Boolean)
        Node.ImageKey = General.GetPartImage(Node.Tag)
        Node.SelectedImageKey = Node.ImageKey
    End Sub

    ''' <summary>
    ''' Walks the whole tree depth-first from the root, matching by Part identity, so every
    ''' occurrence of a part at any depth gets the callback.
    ''' </summary>
    Private Sub FindNodesByPart(ByVal Part As ManufacturingCore.Part, ByVal NodeFoundCallback As FindNodeCallback, _
                                Optional ByVal CallbackData As Object = Nothing, Optional ByVal Nodes As TreeNodeCollection = Nothing)
        Dim Node As TreeNode
        If Nodes Is Nothing Then Nodes = trv.Nodes

        For Each Node In Nodes
            If GetPart(Node.Tag) Is Part Then
                NodeFoundCallback(Node, CallbackData)
            End If
            FindNodesByPart(Part, NodeFoundCallback, CallbackData, Node.Nodes)
        Next
    End Sub

    ''' <summary>
    ''' Public entry point: it starts the search at the tree itself, so the root node is matched
    ''' too.
    ''' </summary>
    Public Function SyncAssemblyPartAdd(ByVal AssemblyPart As ManufacturingCore.AssemblyPart, ByVal DestinationPart As ManufacturingCore.Part, _
                                Optional ByVal ReadyMadeNode As TreeNode = Nothing) As TreeNode Implements ManufacturingMdiChild.SyncAssemblyPartAdd
        Return DoSyncAssemblyPartAdd(AssemblyPart, DestinationPart, trv, ReadyMadeNode)
    End Function

    ''' <summary>
    ''' Only the first node that matches DestinationPart builds the new subtree through
    ''' General.FillAssembly; that node is threaded back through the recursion, so later matches
    ''' receive clones of it. For a part used under two parents, the first match gets the built node
    ''' and the second gets a copy. Parent is late-bound so it accepts either the TreeView or a
    ''' TreeNode.
    ''' </summary>
    Private Function DoSyncAssemblyPartAdd(ByRef AssemblyPart As ManufacturingCore.AssemblyPart, ByRef DestinationPart As ManufacturingCore.Part, _
                                    ByRef Parent As Object, Optional ByRef ReadyMadeNode As TreeNode = Nothing) As TreeNode
        Dim nodAssemblyPart As TreeNode = ReadyMadeNode
        Dim nod As TreeNode

        For Each nod In Parent.Nodes
            If GetPart(nod.Tag) Is DestinationPart Then
                If nodAssemblyPart Is Nothing Then
                    nodAssemblyPart = General.FillAssembly(DestinationPart, nod, AssemblyPart)
                Else
                    nod.Nodes.Add(nodAssemblyPart.Clone)
                    ' For a match that gets a clone, 'P' is replaced with 'A' in its image key,
                    ' and the selected image key is set to match.
                    nod.ImageKey = nod.ImageKey.Replace("P", "A")
                    nod.SelectedImageKey = nod.ImageKey
                End If
            End If
            ' The recursion also descends into matched nodes, so deeper occurrences of the same
            ' part are found as well.
            nodAssemblyPart = DoSyncAssemblyPartAdd(AssemblyPart, DestinationPart, nod, nodAssemblyPart)
        Next
        ' A root that gains a child may need a different window icon.
        If DestinationPart Is _Part Then UpdateFormIcon()
        Return nodAssemblyPart
    End Function

    ''' <summary>
    ''' IsOptional changes the image of every node whose Name equals the link's ID, searched at all
    ''' depths below the root. Stock and Quantity need only the refresh, because DrawNode reads live
    ''' values.
    ''' </summary>
    Public Sub SyncAssemblyPartProperty(ByVal AssemblyPart As ManufacturingCore.AssemblyPart, ByVal AssemblyPartProperty As SyncAssemblyPartProperty) Implements ManufacturingMdiChild.SyncAssemblyPartProperty
        Select Case AssemblyPartProperty
            Case Manufacturing.SyncAssemblyPartProperty.IsOptional
                Dim FoundNodes As TreeNode() = Me.trv.Nodes.Item(0).Nodes.Find(AssemblyPart.ID, True)
                Dim Node As TreeNode

                For Each Node In FoundNodes
                    Node.ImageKey = General.GetPartImage(Node.Tag)
                    Node.SelectedImageKey = Node.ImageKey
                Next
            Case Manufacturing.SyncAssemblyPartProperty.Stock


            Case Manufacturing.SyncAssemblyPartProperty.Quantity

        End Select
        trv.Refresh()

    End Sub

    ''' <summary>
    ''' When the root loses its last child, its window icon is rebuilt.
    ''' </summary>
    Public Function SyncAssemblyPartRemove(ByVal AssemblyPart As ManufacturingCore.AssemblyPart) As TreeNode Implements ManufacturingMdiChild.SyncAssemblyPartRemove
        Dim RemovedNode As TreeNode

        RemovedNode = DoSyncAssemblyPartRemove(AssemblyPart, trv.Nodes(0))
        If AssemblyPart.Parent Is _Part AndAlso _Part.Children.Count = 0 Then UpdateFormIcon()
        Return RemovedNode
    End Function

    ''' <summary>
    ''' The search stops at the first node tagged with the link. If that node is its parent's only
    ''' child, 'A' in the parent's image key is replaced with 'P' before the node is removed.
    ''' </summary>
    Private Function DoSyncAssemblyPartRemove(ByVal AssemblyPart As ManufacturingCore.AssemblyPart, ByVal Parent As Object) As TreeNode
        Dim nod As TreeNode
        Dim RemovedNode As TreeNode = Nothing

        For Each nod In Parent.Nodes
            If nod.Tag Is AssemblyPart Then
                If nod.Parent.Nodes.Count = 1 Then
                    nod.Parent.ImageKey = nod.Parent.ImageKey.Replace("A", "P")
                    nod.Parent.SelectedImageKey = nod.Parent.ImageKey
                End If
                nod.Remove()
                RemovedNode = nod
                Return RemovedNode
            End If
            ' A later branch that holds no such node keeps the one already removed.
            RemovedNode = If(DoSyncAssemblyPartRemove(AssemblyPart, nod), RemovedNode)
        Next
        Return RemovedNode
    End Function

    ''' <summary>
    ''' Each property is pushed to every node of the part; a root rename also retitles the window,
    ''' and the refresh repaints the info strips.
    ''' </summary>
    Public Sub SyncPartProperty(ByVal Part As ManufacturingCore.Part, ByVal PartProperty As SyncPartProperty) Implements ManufacturingMdiChild.SyncPartProperty
        Select Case PartProperty
            Case Manufacturing.SyncPartProperty.Name
                FindNodesByPart(Part, AddressOf PartRenamedCallback, Part.Name)
                If Part Is _Part Then Me.Text = Part.Name
            Case Manufacturing.SyncPartProperty.ColourTag
                FindNodesByPart(Part, AddressOf PartColourTagChangedCallback, Part.ColourTag)
            Case Manufacturing.SyncPartProperty.IsVirtual
                FindNodesByPart(Part, AddressOf PartIsVirtualChangedCallback, Part.IsVirtual)
                If Part Is _Part Then UpdateFormIcon()
        End Select
        trv.Refresh()
    End Sub

    Public Sub SyncPartRemove(ByVal Part As ManufacturingCore.Part) Implements ManufacturingMdiChild.SyncPartRemove
        ' If the root is the removed part the window closes, but its child nodes are still walked.
        If trv.Nodes(0).Tag Is Part Then Me.Close()

        DoSyncPartRemove(Part, trv.Nodes(0).Nodes)
    End Sub

    ''' <summary>
    ''' An index loop is used because nodes are removed while the loop runs; every node below the
    ''' root must be tagged with a link. For children [A, X, B] with X removed, X is removed at
    ''' index 1, then B moves to index 1 and is checked next.
    ''' </summary>
    Private Sub DoSyncPartRemove(ByVal Part As ManufacturingCore.Part, ByVal Nodes As TreeNodeCollection)
        Dim i As Integer = 0

        Do While i < Nodes.Count
            If CType(Nodes(i).Tag, ManufacturingCore.AssemblyPart).Part Is Part Then
                Nodes.RemoveAt(i)
                'i does not increment, so the node that moves into this position is evaluated next.
            Else
                DoSyncPartRemove(Part, Nodes(i).Nodes)
                i += 1
            End If
        Loop
    End Sub

    ''' <summary>
    ''' Category changes only alter the drawn path text, so the tree is repainted only while the
    ''' category column is shown; supplier removal always repaints.
    ''' </summary>
    Public Sub SyncMiscEvent(ByVal SyncMiscEvent As SyncMiscEvent, ByVal Data As Object) Implements ManufacturingMdiChild.SyncMiscEvent
        Select Case SyncMiscEvent
            Case SyncMiscEvent.CategoryMove, SyncMiscEvent.CategoryRename
                If tsbCategory.Checked Then trv.Refresh() 'does not propagate down to children
            Case SyncMiscEvent.SupplierRemove
                trv.Refresh()
        End Select
    End Sub
#End Region

    ''' <summary>
    ''' Moves the selection with the General helpers and scrolls it into view; with no selection, or
    ''' no next node, nothing changes.
    ''' </summary>
    Public Sub SelectNextItem() Implements ListNavigator.SelectNextItem
        Dim nod As TreeNode = trv.SelectedNode

        If Not nod Is Nothing Then
            nod = General.FindNextNode(nod, False)
            If Not nod Is Nothing Then
                trv.SelectedNode = nod
                nod.EnsureVisible()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Same as SelectNextItem, but it uses General.FindPreviousNode.
    ''' </summary>
    Public Sub SelectPreviousItem() Implements ListNavigator.SelectPreviousItem
        Dim nod As TreeNode = trv.SelectedNode

        If Not nod Is Nothing Then
            nod = General.FindPreviousNode(nod)
            If Not nod Is Nothing Then
                trv.SelectedNode = nod
                nod.EnsureVisible()
            End If
        End If
    End Sub


End Class

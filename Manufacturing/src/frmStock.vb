''' <summary>
''' A form that edits one quantity per node across a part's assembly tree, in one of three modes:
''' shopping list, stock adjustment or assembly. The constructor builds the tree, and each node's
''' Tag holds its StockWorkingPart. Selecting a node loads that part's quantity for the current mode
''' into txtSWQ, and edits in the box are written back to the selected part before the tree is
''' repainted. The handlers share mblnPopulating, which stops changes made by the code itself from
''' being written back. OK either creates a shopping list, or commits the stock changes and then
''' reports a stock change for every node to the sync manager.
''' </summary>
Public Class frmStock

    ''' <summary>
    ''' The root working part: the root node's Tag refers to this object, and identity comparisons
    ''' against it pick out the root in UpdateStockWorkingQuantityDisplay.
    ''' </summary>
    Private _SWPart As ManufacturingCore.StockWorkingPart
    Private _Mode As Mode
    ''' <summary>
    ''' The mode chooses which of ShoppingListRequired, StockAdjustMovement or AssembleStockMovement
    ''' is edited, drawn and committed.
    ''' </summary>
    Enum Mode As Byte
        ShoppingList = 1
        AdjustStock = 2
        Assemble = 3
    End Enum
    ''' <summary>
    ''' Raised while the code itself sets tree checkboxes, txtSWQ or chkSWQLinked, so AfterCheck,
    ''' TextChanged and CheckedChanged leave the parts untouched.
    ''' </summary>
    Private mblnPopulating As Boolean = False

    ''' <summary>
    ''' FillAssembly must run before Nodes(0) is selected, because that node exists only once the
    ''' tree has been built.
    ''' </summary>
    Public Sub New(ByRef IL As ImageList, ByRef Part As ManufacturingCore.Part, Optional ByVal Mode As Mode = frmStock.Mode.ShoppingList)
        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        trv.ImageList = IL
        _SWPart = New ManufacturingCore.StockWorkingPart(Part)
        _Mode = Mode
        FillAssembly()
        ' The root is selected, so a value typed straight into the quantity box applies to it.
        trv.SelectedNode = trv.Nodes(0)
        Select Case _Mode
            Case frmStock.Mode.ShoppingList
                Me.Text = "Generate Shopping List - " & _SWPart.Part.Name
                ' The image is cloned and cast to Bitmap so that GetHicon can give a handle for
                ' the window icon.
                Me.Icon = Icon.FromHandle(CType(trv.ImageList.Images("List").Clone, Bitmap).GetHicon)
                lblSWQ.Text = "Required:"
                ' Each mode relabels lblSWQ, so lblSWQItem is moved to start at the label's new
                ' right edge.
                lblSWQItem.Left = lblSWQ.Right
                btnOK.Text = "&Generate Shopping List"
                ' The button doubles in width but keeps its right edge: with Left 300 and Width
                ' 100 it becomes Left 200 and Width 200, still ending at 400.
                btnOK.Left = btnOK.Left - btnOK.Width
                btnOK.Width = btnOK.Width * 2
            Case frmStock.Mode.AdjustStock
                Me.Text = "Adjust Stock - " & _SWPart.Part.Name
                Me.Icon = Icon.FromHandle(CType(trv.ImageList.Images("Stock").Clone, Bitmap).GetHicon)
                lblSWQ.Text = "Movement:"
                lblSWQItem.Left = lblSWQ.Right
                btnOK.Text = "Adjust Stock"
                lnk.Text = "&Set Values to Clear Assembled Stock"
                ' The link is shown only here, and lnk_LinkClicked acts only in AdjustStock mode.
                lnk.Visible = True
            Case frmStock.Mode.Assemble
                Me.Text = "Assemble - " & _SWPart.Part.Name
                Me.Icon = Icon.FromHandle(CType(trv.ImageList.Images("Assemble").Clone, Bitmap).GetHicon)
                lblSWQ.Text = "Stock Movement:"
                lblSWQItem.Left = lblSWQ.Right
                btnOK.Text = "Assemble"
        End Select
        ' Selecting the loaded value means the first keystroke replaces it.
        txtSWQ.SelectAll()

    End Sub

    Private Sub frmStock_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Shown
        txtSWQ.Focus()
    End Sub

    ''' <summary>
    ''' Clears and rebuilds the whole tree. The root is keyed by Part.ID and tagged with _SWPart,
    ''' and the flag stays raised while child checkboxes are set.
    ''' </summary>
    Public Sub FillAssembly()
        mblnPopulating = True

        ' Add the root node and set its text.
        trv.Nodes.Clear()

        Dim RootNode As TreeNode = trv.Nodes.Add(_SWPart.Part.ID, _SWPart.Part.Name)
        RootNode.ImageKey = GetPartImage(_SWPart.Part)
        RootNode.SelectedImageKey = RootNode.ImageKey
        RootNode.Tag = _SWPart
        RootNode.ForeColor = ManufacturingCore.General.GetColourFromTag(_SWPart.Part.ColourTag)

        DoFillAssembly(_SWPart, RootNode)

        mblnPopulating = False
    End Sub

    ''' <summary>
    ''' Adds the children depth first, each keyed by its AssemblyPart ID and showing the child
    ''' part's name. Node is typed Object, so its Nodes member is found at run time.
    ''' </summary>
    Public Sub DoFillAssembly(ByRef StockWorkingPart As ManufacturingCore.StockWorkingPart, ByRef Node As Object)
        ' Fill TreeView
        Dim NewNode As TreeNode = Nothing
        Dim PartImage As String = ""
        For Each sw As ManufacturingCore.StockWorkingPart In StockWorkingPart.Children
            PartImage = GetPartImage(sw.AssemblyPart)
            NewNode = Node.Nodes.Add(CStr(sw.AssemblyPart.ID), sw.Part.Name, PartImage, PartImage)
            NewNode.Tag = sw
            NewNode.ForeColor = ManufacturingCore.General.GetColourFromTag(sw.Part.ColourTag)
            ' Setting Checked raises AfterCheck, and mblnPopulating, raised by FillAssembly, stops
            ' it from writing Linked back to the part.
            NewNode.Checked = sw.Linked
            DoFillAssembly(sw, NewNode)
        Next sw

    End Sub

    ''' <summary>
    ''' Relies on a node being selected, which the constructor ensures by selecting the root.
    ''' </summary>
    Private Function GetSelectedStockWorkingPart() As ManufacturingCore.StockWorkingPart
        Return trv.SelectedNode.Tag
    End Function

    Private Sub trv_AfterCheck(ByVal sender As Object, ByVal e As System.Windows.Forms.TreeViewEventArgs) Handles trv.AfterCheck
        ' Linked Checkbox changed
        Dim SWPart As ManufacturingCore.StockWorkingPart
        If Not mblnPopulating Then
            SWPart = CType(e.Node.Tag, ManufacturingCore.StockWorkingPart)
            SWPart.Linked = e.Node.Checked
            If SWPart.Linked <> e.Node.Checked Then e.Node.Checked = SWPart.Linked ' To handle when we check/uncheck a dependend node (as it won't be an allowed change)
            If e.Node.Nodes.Count <> 0 Then trv.Refresh() ' This is to handle if we a child Of a node that WorkingStock isn't linked (So we need to refresh the parent)
            ' Keeps the text box's enabled state and chkSWQLinked in step when the node that
            ' changed is the one being edited.
            If e.Node.IsSelected Then UpdateStockWorkingQuantityDisplay(SWPart)
        End If
    End Sub

    Private Sub trv_AfterSelect(ByVal sender As System.Object, ByVal e As System.Windows.Forms.TreeViewEventArgs) Handles trv.AfterSelect
        ' Display the Working Stock Quantity
        Dim SWPart As ManufacturingCore.StockWorkingPart
        SWPart = CType(e.Node.Tag, ManufacturingCore.StockWorkingPart)
        UpdateStockWorkingQuantityDisplay(SWPart)

        ' In AdjustStock mode the root edits its own stock movement and children edit an assembled
        ' stock movement, matching the "A" prefix drawn in trv_DrawNode.
        If _Mode = Mode.AdjustStock Then
            If SWPart.IsRoot Then
                lblSWQ.Text = "Stock Movement:"
            Else
                lblSWQ.Text = "Assembled Stock Movement:"
            End If
            lblSWQItem.Left = lblSWQ.Right
        End If

    End Sub

    Private Sub trv_KeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles trv.KeyPress
        ' The box is disabled for linked parts, so digits typed on those nodes are not redirected
        ' to it.
        If IsNumeric(e.KeyChar) AndAlso txtSWQ.Enabled Then
            ' A digit typed in the tree starts a new value where the box can be typed in, with the
            ' caret placed after that digit.
            txtSWQ.Text = e.KeyChar
            txtSWQ.SelectionStart = 1
            txtSWQ.Focus()
        End If
    End Sub

    ''' <summary>
    ''' Does nothing if the flag is already raised. Otherwise it raises the flag so that setting
    ''' txtSWQ.Text and chkSWQLinked.Checked does not write back into the part. The root never shows
    ''' the linked checkbox.
    ''' </summary>
    Private Sub UpdateStockWorkingQuantityDisplay(ByVal StockWorkingPart As ManufacturingCore.StockWorkingPart)
        If Not mblnPopulating Then
            mblnPopulating = True
            With StockWorkingPart
                txtSWQ.Enabled = Not .Linked
                chkSWQLinked.Checked = .Linked
                chkSWQLinked.Visible = Not (StockWorkingPart Is _SWPart)
                Select Case _Mode
                    Case frmStock.Mode.ShoppingList
                        txtSWQ.Text = .ShoppingListRequired
                    Case frmStock.Mode.AdjustStock
                        txtSWQ.Text = .StockAdjustMovement
                    Case frmStock.Mode.Assemble
                        txtSWQ.Text = .AssembleStockMovement
                End Select
                lblSWQItem.Text = "(" & .Part.Name & ")"
            End With
            mblnPopulating = False
        End If

    End Sub

    ''' <summary>
    ''' Draws each node in three steps: the linked or unlinked image 33 pixels left of the text
    ''' bounds, the node text, and then a row of labelled figures to the right of it.
    ''' </summary>
    Private Sub trv_DrawNode(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DrawTreeNodeEventArgs) Handles trv.DrawNode
        If e.Bounds.Top <> 0 OrElse e.Node Is trv.TopNode Then
            Dim IL As ImageList = e.Node.TreeView.ImageList
            Dim ImagePoint As Point = e.Bounds.Location
            ImagePoint.X -= 33
            IL.Draw(e.Graphics, ImagePoint, IL.Images.IndexOfKey(IIf(e.Node.Checked, "Linked", "Unlinked")))

            Dim ForeColour As Brush
            If e.Node.IsSelected AndAlso trv.ContainsFocus Then
                ForeColour = New SolidBrush(SystemColors.HighlightText)
            Else
                ' An unset node colour is Color.Empty, whose Name is "0", and it falls back to the
                ' tree's own forecolour.
                If e.Node.ForeColor.Name = "0" Then
                    ForeColour = New SolidBrush(trv.ForeColor)
                Else
                    ForeColour = New SolidBrush(e.Node.ForeColor)
                End If
            End If

            TextRenderer.DrawText(e.Graphics, e.Node.Text, e.Node.TreeView.Font, e.Bounds, CType(ForeColour, SolidBrush).Color)
            ForeColour.Dispose()

            ' Each figure starts 4 pixels right of the text, and X then advances by the figure's
            ' measured width plus 2 pixels.
            Dim X As Integer = e.Bounds.Right + 4
            Dim Y As Integer = e.Bounds.Top + 2
            Dim sw As ManufacturingCore.StockWorkingPart = e.Node.Tag
            Dim Text As String = ""
            Dim Value As Single

            ' Draw Working Stock Quantity
            Select Case _Mode
                Case Mode.ShoppingList
                    Text = "Required:"
                    Value = sw.ShoppingListRequired
                Case Mode.AdjustStock
                    Text = "Mvmnt:"
                    If Not sw.IsRoot Then Text = "A" & Text
                    Value = sw.StockAdjustMovement
                Case Mode.Assemble
                    Text = "Mvmnt:"
                    Value = sw.AssembleStockMovement
            End Select
            ' Values show at most two decimals, for example 1.236 becomes "Required:1.24". A zero
            ' value is drawn in gray, any other value in colour.
            Text = Text & Math.Round(Value, 2)
            e.Graphics.DrawString(Text, trv.Font, IIf(Value = 0, Brushes.Gray, Brushes.Green), X, Y)
            X = X + e.Graphics.MeasureString(Text, trv.Font).Width + 2

            ' Draw Quantity
            If Not sw.IsRoot Then
                ' Quantity is rounded to a whole number and greyed when it is 1.
                Value = sw.AssemblyPart.Quantity
                Text = "Qty:" & Math.Round(Value)
                e.Graphics.DrawString(Text, trv.Font, IIf(Value = 1, Brushes.Gray, Brushes.DarkOrange), X, Y)
                X = X + e.Graphics.MeasureString(Text, trv.Font).Width + 2
            End If

            ' Draw Stock
            Text = "Stk:"
            Value = sw.Part.Stock
            Text = Text & Math.Round(Value, 2)
            e.Graphics.DrawString(Text, trv.Font, IIf(Value = 0, Brushes.Gray, Brushes.Blue), X, Y)
            X = X + e.Graphics.MeasureString(Text, trv.Font).Width + 2

            ' Draw Assembled Stock
            If Not sw.IsRoot Then
                Text = "AStk:"
                Value = sw.AssemblyPart.AssembledStock
                Text = Text & Math.Round(Value, 2)
                e.Graphics.DrawString(Text, trv.Font, IIf(Value = 0, Brushes.Gray, Brushes.DarkBlue), X, Y)
                X = X + e.Graphics.MeasureString(Text, trv.Font).Width + 2
            End If

            ' Reserve stock level and MOQ are drawn only in shopping-list mode, and an MOQ of 0 or
            ' 1 is greyed.
            If _Mode = Mode.ShoppingList Then
                ' Draw Reserve Stock Level
                Text = "RStkL:"
                Value = sw.Part.ReserveStockLevel
                Text = Text & Math.Round(Value, 2)
                e.Graphics.DrawString(Text, trv.Font, IIf(Value = 0, Brushes.Gray, Brushes.DarkSalmon), X, Y)
                X = X + e.Graphics.MeasureString(Text, trv.Font).Width + 2

                ' Draw MOQ
                Text = "MOQ:"
                Value = sw.Part.MOQ
                Text = Text & Math.Round(Value, 2)
                e.Graphics.DrawString(Text, trv.Font, IIf(Value = 0 Or Value = 1, Brushes.Gray, Brushes.Purple), X, Y)
                X = X + e.Graphics.MeasureString(Text, trv.Font).Width + 2
            End If


        End If
    End Sub

    ''' <summary>
    ''' Copies the box's Value into the selected part's quantity for the current mode, then repaints
    ''' the whole tree so the drawn figures are current.
    ''' </summary>
    Private Sub txtSWQ_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtSWQ.TextChanged
        If Not mblnPopulating Then
            Dim SWPart As ManufacturingCore.StockWorkingPart = GetSelectedStockWorkingPart()
            With SWPart
                Select Case _Mode
                    Case Mode.ShoppingList
                        .ShoppingListRequired = CType((txtSWQ.Value), Single)
                    Case Mode.AdjustStock
                        .StockAdjustMovement = CType((txtSWQ.Value), Single)
                    Case Mode.Assemble
                        .AssembleStockMovement = CType((txtSWQ.Value), Single)
                End Select
                trv.Refresh()
            End With
        End If
    End Sub

    ''' <summary>
    ''' Checks the selected node rather than the part, so trv_AfterCheck applies the change and
    ''' reverts it if the part rejects it.
    ''' </summary>
    Private Sub chkSWQLinked_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkSWQLinked.CheckedChanged
        If Not mblnPopulating Then
            trv.SelectedNode.Checked = chkSWQLinked.Checked
        End If
    End Sub

    ''' <summary>
    ''' Shopping-list mode proposes a name such as "5 x Widget" for a required quantity of 5. An
    ''' empty reply, including Cancel, returns with the form still open. The other modes commit
    ''' using the notes and then report the stock changes.
    ''' </summary>
    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        Select Case _Mode
            Case Mode.ShoppingList
                Dim Text As String = _SWPart.ShoppingListRequired & " x " & _SWPart.Part.Name
                Text = InputBox("Please enter a name for the new shopping list:", , Text)
                If Not Text = "" Then
                    Dim SL As ManufacturingCore.ShoppingList = ManufacturingCore.DataStore.ShoppingListNew(_SWPart, Text)
                    ManufacturingCore.General.SyncManager_.MiscEvent(SyncMiscEvent.ShoppingListAdd, SL, Me)
                    With New frmShoppingList(trv.ImageList, SL)
                        ' The new list window opens as a child of the main MDI form, with the list
                        ' in its Tag.
                        .MdiParent = frmMain
                        .Tag = SL
                        .Show()
                    End With
                Else
                    Exit Sub
                End If
            Case Mode.AdjustStock
                _SWPart.StockAdjustCommit(txtNotes.Text)
                SyncStockChanges()
            Case Mode.Assemble
                _SWPart.AssembleCommit(txtNotes.Text)
                SyncStockChanges()
        End Select
        DialogResult = Windows.Forms.DialogResult.OK
        Close()
    End Sub

    ''' <summary>
    ''' Walks every node recursively. The root reports a change to its Part's stock, and every other
    ''' node reports a change to its AssemblyPart's stock.
    ''' </summary>
    Private Sub SyncStockChanges(Optional ByVal Nodes As TreeNodeCollection = Nothing)
        If Nodes Is Nothing Then Nodes = trv.Nodes
        Dim SWPart As ManufacturingCore.StockWorkingPart
        For Each Node As TreeNode In Nodes
            SWPart = Node.Tag
            If SWPart.IsRoot Then
                ManufacturingCore.General.SyncManager_.PartPropertyChange(SWPart.Part, SyncPartProperty.Stock, Me)
            Else
                ManufacturingCore.General.SyncManager_.AssemblyPartPropertyChange(SWPart.AssemblyPart, SyncAssemblyPartProperty.Stock, Me)
            End If
            SyncStockChanges(Node.Nodes)
        Next Node
    End Sub

    ''' <summary>
    ''' Linked states may change along with the values, so the checkboxes are re-read before the box
    ''' and the tree are refreshed.
    ''' </summary>
    Private Sub lnk_LinkClicked(ByVal sender As Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles lnk.LinkClicked
        Select Case _Mode
            Case Mode.AdjustStock
                _SWPart.StockAdjustSetValuesToClearAssembledStock()
                RefreshLinks()
                UpdateStockWorkingQuantityDisplay(trv.SelectedNode.Tag)
                trv.Refresh()
        End Select
    End Sub


    ''' <summary>
    ''' Sets every node's checkbox from its part's Linked value, recursing through the child nodes,
    ''' with the flag raised so AfterCheck does not write the values back.
    ''' </summary>
    Private Sub RefreshLinks(Optional ByVal Nodes As TreeNodeCollection = Nothing)
        ' The caller's state is restored afterwards, so a nested call keeps the flag raised.
        Dim blnPopulating As Boolean = mblnPopulating
        mblnPopulating = True
        If Nodes Is Nothing Then Nodes = trv.Nodes
        For Each Node As TreeNode In Nodes
            Node.Checked = CType(Node.Tag, ManufacturingCore.StockWorkingPart).Linked
            RefreshLinks(Node.Nodes)
        Next Node
        mblnPopulating = blnPopulating
    End Sub

End Class

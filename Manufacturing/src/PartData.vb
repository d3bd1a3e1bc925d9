' Edits one part and, when an assembly context is given, that part's entry in the assembly, with a
' list of the part's suppliers. Populate loads the objects into the fields; Clear saves pending
' edits when AutoSave is on and blanks everything. While mblnPopulating is False, edit handlers
' push values into the Part, AssemblyPart or PartSupplier objects and notify SyncManager_ at once,
' except code, description and the two notes boxes, which are only copied in by SaveChanges. The
' supplier list mirrors Part.Suppliers index for index, and PropertyChanged handlers pull outside
' stock changes back into the fields.
Imports Manufacturing.ManufacturingCore

Public Class PartData

    Public ReadOnly Property Part() As Part
        Get
            Return _Part
        End Get
    End Property
    Public ReadOnly Property AssemblyPart() As AssemblyPart
        Get
            Return _AssemblyPart
        End Get
    End Property

    ''' <summary>
    ''' Declared WithEvents so the PropertyChanged handlers at the end of the class follow whatever
    ''' object is currently assigned; setting the field to Nothing stops those handlers firing.
    ''' </summary>
    Private WithEvents _Part As Part
    Private WithEvents _AssemblyPart As AssemblyPart

    ''' <summary>
    ''' Set by edit handlers and cleared by Populate, Clear and SaveChanges; SaveChanges writes
    ''' nothing while it is False.
    ''' </summary>
    Private mblnModified As Boolean = False
    Private mblnAutoSave As Boolean = True
    ''' <summary>
    ''' Starts True so that field changes made before the first Populate are not treated as user
    ''' edits.
    ''' </summary>
    Private mblnPopulating As Boolean = True

    Public ReadOnly Property Modified() As Boolean
        Get
            Return mblnModified
        End Get
    End Property

    Public Property AutoSave() As Boolean
        Get
            Return mblnAutoSave
        End Get
        Set(ByVal value As Boolean)
            mblnAutoSave = value
        End Set
    End Property

    Public Property Populating() As Boolean
        Get
            Return mblnPopulating
        End Get
        Set(ByVal value As Boolean)
            mblnPopulating = value
        End Set
    End Property

    ''' <summary>
    ''' Does nothing when no part is loaded, so calling it twice is harmless. Populate passes False
    ''' to keep the editor enabled and the assembly tab in place while reloading.
    ''' </summary>
    Public Sub Clear(Optional ByVal Disable As Boolean = True)
        If _Part IsNot Nothing OrElse _AssemblyPart IsNot Nothing Then
            ' Raised before the fields are blanked so the change handlers below don't write empty
            ' values into the objects or mark the editor modified.
            mblnPopulating = True

            ' Must run before the fields are cleared, because SaveChanges reads code, description
            ' and notes from the text boxes.
            If mblnAutoSave Then
                SaveChanges()
            End If

            _Part = Nothing
            _AssemblyPart = Nothing

            Enabled = Not Disable

            If Disable Then
                tc.SelectedIndex = 0
            End If

            txtName.Text = ""
            txtCode.Text = ""
            txtDescription.Text = ""
            txtStock.Text = ""
            txtAStock.Text = ""

            lstSuppliers.Items.Clear()
            txtSupplierCode.Text = ""
            txtCost.Text = ""
            txtMOQ.Text = ""
            txtTotalCostAtMOQ.Text = ""
            chkMOQAppliesIncrementally.Checked = True
            txtSupplierNotes.Text = ""
            EnableDisableSupplierFields(False)

            cboTag.SelectedIndex = 0
            chkVirtual.Checked = False
            txtNotes.Text = ""
            txtReserveStock.Text = ""
            txtLowStock.Text = ""

            If Disable Then
                tc.TabPages.Remove(tpAssembly)
            End If
            txtQuantity.Text = ""
            chkOptional.Checked = False
            chkOptionalDefault.Checked = False
            txtThisAStock.Text = ""
            txtAssemblyNotes.Text = ""

            mblnModified = False
            mblnPopulating = False
        End If
    End Sub

    ''' <summary>
    ''' Remembers the focused control only when the editor is enabled, so focus and selection can be
    ''' restored after a reload. Clear(False) saves the previous part's pending edits first when
    ''' AutoSave is on.
    ''' </summary>
    Public Sub Populate(ByVal nPart As Part, Optional ByVal nAssemblyPart As AssemblyPart = Nothing)
        Dim c As Control = Nothing
        If Enabled Then
            c = ActiveControl
        End If

        Clear(False)

        _Part = nPart
        _AssemblyPart = nAssemblyPart

        ' Clear lowers the flag when it had something to clear, so it is raised again before the
        ' fields are filled.
        mblnPopulating = True
        Enabled = True

        With _Part
            txtName.Text = .Name
            txtCode.Text = .Code
            txtDescription.Text = .Description
            ' Numeric values go into the text boxes through Visual Basic's implicit conversion to
            ' String.
            txtStock.Text = .Stock
            txtAStock.Text = .TotalAssembledStock

            cboTag.SelectedIndex = .ColourTag
            chkVirtual.Checked = .IsVirtual
            txtReserveStock.Text = .ReserveStockLevel
            txtLowStock.Text = .LowStockLevel
            txtNotes.Text = .Notes
        End With

        PopulateSuppliers()

        If _AssemblyPart IsNot Nothing Then

            If Not tc.TabPages.Contains(tpAssembly) Then tc.TabPages.Add(tpAssembly)

            With _AssemblyPart
                Me.txtQuantity.Text = .Quantity
                ' Splits the three-state setting over two check boxes: IsNotOptional leaves both
                ' unchecked, IsOptional checks only chkOptional, and IsOptionalIncludeByDefault
                ' checks both. GetOptional maps them back.
                chkOptional.Checked = .IsOptional <> AssemblyPartOptional.IsNotOptional
                chkOptionalDefault.Checked = .IsOptional = AssemblyPartOptional.IsOptionalIncludeByDefault
                Me.txtThisAStock.Text = .AssembledStock
                ' Tag keeps the last accepted per-assembly stock value, which
                ' txtThisAStock_TextChanged uses as the baseline for its delta.
                Me.txtThisAStock.Tag = txtThisAStock.Value
                txtAssemblyNotes.Text = .Notes
            End With
        Else
            ' The assembly tab is shown only when an AssemblyPart is supplied.
            tc.TabPages.Remove(tpAssembly)
        End If

        If c IsNot Nothing Then
            c.Focus()
            If TypeOf c Is TextBox Then
                CType(c, TextBox).SelectAll()
            End If
        End If

        ' Cleared last because filling the fields above runs the change handlers with the flag
        ' raised, and nothing loaded here is a user edit.
        mblnModified = False
        mblnPopulating = False
    End Sub

    ''' <summary>
    ''' Reloads the same objects; through Clear(False) this also saves pending edits when AutoSave
    ''' is on.
    ''' </summary>
    Public Sub RefreshData()
        Populate(_Part, _AssemblyPart)
    End Sub

    ''' <summary>
    ''' List position i always names Part.Suppliers(i), and GetPartSupplier depends on that. The
    ''' flag is saved and restored, so the method works both inside Populate (flag stays True) and
    ''' on its own. Selecting index 0 fires SelectedIndexChanged, which fills the supplier detail
    ''' fields.
    ''' </summary>
    Public Sub PopulateSuppliers()
        If _Part IsNot Nothing OrElse _AssemblyPart IsNot Nothing Then
            Dim blnPopulating As Boolean = mblnPopulating
            mblnPopulating = True

            lstSuppliers.Items.Clear()
            EnableDisableSupplierFields(False)
            Dim nSupplier As PartSupplier
            For Each nSupplier In Part.Suppliers
                lstSuppliers.Items.Add(nSupplier.Supplier.Name)
            Next

            If lstSuppliers.Items.Count <> 0 Then
                EnableDisableSupplierFields(True)
                lstSuppliers.SelectedIndex = 0
            End If

            mblnPopulating = blnPopulating
        End If
    End Sub

    ''' <summary>
    ''' Only code, description and the notes boxes are copied here; the other fields were already
    ''' pushed into the objects by their handlers. The part, then its suppliers, then the assembly
    ''' entry are written to the database.
    ''' </summary>
    Public Sub SaveChanges()
        If mblnModified Then
            With _Part
                .Description = txtDescription.Text
                .Notes = txtNotes.Text
                .Code = txtCode.Text

                .SaveChangesToDB()

                SaveSuppliers()
            End With
            If _AssemblyPart IsNot Nothing Then
                With _AssemblyPart
                    .Notes = txtAssemblyNotes.Text
                    .SaveChangesToDB()
                End With
            End If
            mblnModified = False
        End If
    End Sub

    Private Sub SaveSuppliers()
        Part.SavePartSuppliersToDB()
    End Sub

    ''' <summary>
    ''' Inverse of the mapping used in Populate; an unchecked chkOptional gives IsNotOptional
    ''' whatever chkOptionalDefault shows.
    ''' </summary>
    Private Function GetOptional() As Byte
        If chkOptional.Checked Then
            If chkOptionalDefault.Checked Then
                Return AssemblyPartOptional.IsOptionalIncludeByDefault
            Else
                Return AssemblyPartOptional.IsOptional
            End If
        Else
            Return AssemblyPartOptional.IsNotOptional
        End If
    End Function

    Private Sub EnableDisableSupplierFields(ByVal Enable As Boolean)
        txtCost.Enabled = Enable
        txtSupplierCode.Enabled = Enable
        txtMOQ.Enabled = Enable
        txtTotalCostAtMOQ.Enabled = Enable
        chkMOQAppliesIncrementally.Enabled = Enable
        txtSupplierNotes.Enabled = Enable
    End Sub

    ''' <summary>
    ''' Depends on the list and Part.Suppliers having the same order.
    ''' </summary>
    Private Function GetPartSupplier() As PartSupplier
        Return _Part.Suppliers(lstSuppliers.SelectedIndex)
    End Function

    Private Sub chkOptional_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkOptional.CheckedChanged
        ' The include-by-default choice only applies to an optional part, so it is enabled only
        ' while chkOptional is checked.
        chkOptionalDefault.Enabled = chkOptional.Checked
        If Not mblnPopulating Then
            mblnModified = True
            _AssemblyPart.IsOptional = GetOptional()
            SyncManager_.AssemblyPartPropertyChange(_AssemblyPart, SyncAssemblyPartProperty.IsOptional, Me)
        End If
    End Sub
    Private Sub chkOptionalDefault_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkOptionalDefault.CheckedChanged
        If Not mblnPopulating Then
            mblnModified = True
            _AssemblyPart.IsOptional = GetOptional()
            SyncManager_.AssemblyPartPropertyChange(_AssemblyPart, SyncAssemblyPartProperty.IsOptional, Me)
        End If
    End Sub
    ''' <summary>
    ''' The name goes straight into the part and is broadcast on every keystroke; this handler
    ''' leaves mblnModified as it is.
    ''' </summary>
    Private Sub txtName_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtName.TextChanged
        If Not mblnPopulating Then
            _Part.Name = txtName.Text
            SyncManager_.PartPropertyChange(_Part, SyncPartProperty.Name, Me)
        End If
    End Sub

    ''' <summary>
    ''' Code, description and notes only flag the edit here; SaveChanges copies their text into the
    ''' objects.
    ''' </summary>
    Private Sub txtCode_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtCode.TextChanged
        If Not mblnPopulating Then
            mblnModified = True
        End If
    End Sub
    Private Sub txtDescription_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtDescription.TextChanged
        If Not mblnPopulating Then
            mblnModified = True
        End If
    End Sub
    Private Sub txtNotes_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtNotes.TextChanged
        If Not mblnPopulating Then
            mblnModified = True
        End If
    End Sub
    Private Sub txtQuantity_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtQuantity.TextChanged
        If Not mblnPopulating Then
            mblnModified = True
            _AssemblyPart.Quantity = Me.txtQuantity.Text
            SyncManager_.AssemblyPartPropertyChange(_AssemblyPart, SyncAssemblyPartProperty.Quantity, Me)
        End If
    End Sub
    Private Sub txtStock_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtStock.TextChanged
        If Not mblnPopulating Then
            mblnModified = True
            _Part.Stock = txtStock.Text
            SyncManager_.PartPropertyChange(_Part, SyncPartProperty.Stock, Me)
        End If
    End Sub
    Private Sub cboTag_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboTag.SelectedIndexChanged
        If Not mblnPopulating Then
            mblnModified = True
            _Part.ColourTag = cboTag.SelectedIndex
            SyncManager_.PartPropertyChange(_Part, SyncPartProperty.ColourTag, Me)
        End If
    End Sub
    Private Sub chkVirtual_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkVirtual.CheckedChanged
        If Not mblnPopulating Then
            mblnModified = True
            _Part.IsVirtual = Me.chkVirtual.Checked
            SyncManager_.PartPropertyChange(_Part, SyncPartProperty.IsVirtual, Me)
        End If
    End Sub
    Private Sub txtReserveStock_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtReserveStock.TextChanged
        If Not mblnPopulating Then
            mblnModified = True
            _Part.ReserveStockLevel = txtReserveStock.Text
            SyncManager_.PartPropertyChange(_Part, SyncPartProperty.ReserveStockLevel, Me)
        End If
    End Sub
    Private Sub txtLowStock_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtLowStock.TextChanged
        If Not mblnPopulating Then
            mblnModified = True
            _Part.LowStockLevel = txtLowStock.Text
            SyncManager_.PartPropertyChange(_Part, SyncPartProperty.LowStockLevel, Me)
        End If
    End Sub
    ''' <summary>
    ''' Opens the supplier picker, seeded with SearchString when the call comes from a key press. A
    ''' supplier already linked, matched by object identity, is rejected with a message. A new link
    ''' is saved to the database at once and then selected in the rebuilt list.
    ''' </summary>
    Private Sub AddSupplier(Optional ByVal SearchString As String = "")
        Dim F As New frmSuppliers
        If F.AddSupplier(SearchString) = Windows.Forms.DialogResult.OK AndAlso F.SelectedSupplierReturn IsNot Nothing Then

            For Each nExisting As PartSupplier In _Part.Suppliers
                If nExisting.Supplier Is F.SelectedSupplierReturn Then
                    MsgBox("Already a supplier.", MsgBoxStyle.Critical)
                    PopulateSuppliers()
                    Exit Sub
                End If
            Next

            Dim nSupplier As PartSupplier = Part.AddSupplier(F.SelectedSupplierReturn)
            SyncManager_.MiscEvent(SyncMiscEvent.PartSupplierAdd, nSupplier, Me)

            SaveSuppliers()

            PopulateSuppliers()
            lstSuppliers.SelectedIndex = Part.Suppliers.IndexOf(nSupplier)

        End If
    End Sub

    Private Sub btnSuppliers_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnSuppliers.Click
        AddSupplier()
    End Sub
    Private Sub btnSupplierRemove_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnSupplierRemove.Click
        If lstSuppliers.SelectedIndex <> -1 Then
            If MsgBox("Are you sure you want to remove this supplier?", MsgBoxStyle.Question + MsgBoxStyle.YesNo + MsgBoxStyle.DefaultButton2) = MsgBoxResult.Yes Then

                ' Pending supplier edits are written before the selected supplier is removed.
                SaveSuppliers()

                Dim nSupplier As PartSupplier = GetPartSupplier()
                Part.RemoveSupplier(nSupplier)

                ' Raised so that blanking the detail fields doesn't write into the supplier that
                ' was just removed.
                mblnPopulating = True
                txtSupplierCode.Text = ""
                txtCost.Value = 0
                txtSupplierNotes.Text = ""
                SyncManager_.MiscEvent(SyncMiscEvent.PartSupplierRemove, nSupplier, Me)
                ' SelectedIndex still holds the removed entry's position here because the list is
                ' rebuilt only afterwards; the part-level Cost notice is sent only when the first
                ' supplier is involved.
                If lstSuppliers.SelectedIndex = 0 Then
                    SyncManager_.PartPropertyChange(_Part, SyncPartProperty.Cost, Me)
                End If
                PopulateSuppliers()
                mblnPopulating = False

            End If
        End If
    End Sub
    ''' <summary>
    ''' Typing in the list starts a supplier search with the typed character.
    ''' </summary>
    Private Sub lstSuppliers_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles lstSuppliers.KeyPress
        AddSupplier(e.KeyChar)
    End Sub
    ''' <summary>
    ''' Loads the selected supplier's details with the flag raised so the detail handlers don't
    ''' write them back. An MOQ of zero disables the total-cost and incremental controls; for
    ''' example, MOQ 0 leaves both greyed out.
    ''' </summary>
    Private Sub lstSuppliers_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles lstSuppliers.SelectedIndexChanged
        If lstSuppliers.SelectedIndex <> -1 Then
            Dim blnPopulating As Boolean = mblnPopulating
            mblnPopulating = True
            Dim nSupplier As PartSupplier = GetPartSupplier()
            txtSupplierCode.Text = nSupplier.Code
            txtCost.Text = nSupplier.Cost
            txtMOQ.Text = nSupplier.MOQ
            txtTotalCostAtMOQ.Text = nSupplier.TotalCostAtMOQ
            txtTotalCostAtMOQ.Enabled = txtMOQ.Text <> 0
            chkMOQAppliesIncrementally.Checked = nSupplier.MOQAppliesIncrementally
            chkMOQAppliesIncrementally.Enabled = txtMOQ.Text <> 0

            txtSupplierNotes.Text = nSupplier.Notes
            mblnPopulating = blnPopulating
        End If
    End Sub
    ''' <summary>
    ''' Opens the supplier record itself for editing, then rebuilds the list so a changed name
    ''' shows.
    ''' </summary>
    Private Sub lstSuppliers_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles lstSuppliers.DoubleClick
        If lstSuppliers.SelectedIndex <> -1 Then
            SaveSuppliers()
            Dim F As New frmSuppliers
            F.EditSupplier(GetPartSupplier.Supplier)
            PopulateSuppliers()
        End If
    End Sub
    Private Sub lstSuppliers_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles lstSuppliers.KeyUp
        ' Delete reuses the remove button's path; that handler ignores its arguments.
        If e.KeyCode = Keys.Delete Then btnSupplierRemove_Click(Nothing, Nothing)
    End Sub
    ''' <summary>
    ''' Cost and TotalCostAtMOQ are derived from each other inside PartSupplier. The derived total
    ''' is written back with the flag raised so txtTotalCostAtMOQ_TextChanged doesn't in turn
    ''' recompute the cost from it.
    ''' </summary>
    Private Sub txtCost_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtCost.TextChanged
        If Not mblnPopulating Then
            mblnModified = True

            Dim nSupplier As PartSupplier = GetPartSupplier()
            nSupplier.Cost = txtCost.Value

            mblnPopulating = True
            txtTotalCostAtMOQ.Text = nSupplier.TotalCostAtMOQ
            mblnPopulating = False

            SyncManager_.MiscEvent(SyncMiscEvent.PartSupplierCostChange, nSupplier, Me)

            If lstSuppliers.SelectedIndex = 0 Then
                SyncManager_.PartPropertyChange(_Part, SyncPartProperty.Cost, Me)
            End If

        End If
    End Sub
    Private Sub txtSupplierCode_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtSupplierCode.TextChanged
        If Not mblnPopulating Then
            GetPartSupplier.Code = txtSupplierCode.Text
            mblnModified = True
        End If
    End Sub
    ''' <summary>
    ''' After the new MOQ is stored, the recomputed total is shown with the flag raised for the same
    ''' reason as in the cost handler. The dependent controls are then enabled only for a nonzero
    ''' MOQ.
    ''' </summary>
    Private Sub txtMOQ_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtMOQ.TextChanged
        If Not mblnPopulating Then
            Dim nSupplier As PartSupplier = GetPartSupplier()
            nSupplier.MOQ = txtMOQ.Text
            mblnPopulating = True
            txtTotalCostAtMOQ.Text = nSupplier.TotalCostAtMOQ
            SyncManager_.MiscEvent(SyncMiscEvent.PartSupplierMOQChange, nSupplier, Me)
            mblnPopulating = False
            If txtMOQ.Text = 0 Then
                txtTotalCostAtMOQ.Enabled = False
                Me.chkMOQAppliesIncrementally.Enabled = False
            Else
                txtTotalCostAtMOQ.Enabled = True
                Me.chkMOQAppliesIncrementally.Enabled = True
            End If
            mblnModified = True
        End If
    End Sub
    ''' <summary>
    ''' Reverse direction: the supplier derives its unit cost from the entered total, and the result
    ''' is shown without re-entering txtCost_TextChanged.
    ''' </summary>
    Private Sub txtTotalCostAtMOQ_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtTotalCostAtMOQ.TextChanged
        If Not mblnPopulating Then
            Dim nSupplier As PartSupplier = GetPartSupplier()
            nSupplier.TotalCostAtMOQ = txtTotalCostAtMOQ.Text

            mblnPopulating = True
            txtCost.Text = nSupplier.Cost
            SyncManager_.MiscEvent(SyncMiscEvent.PartSupplierCostChange, nSupplier, Me)
            If lstSuppliers.SelectedIndex = 0 Then
                SyncManager_.PartPropertyChange(_Part, SyncPartProperty.Cost, Me)
            End If

            mblnPopulating = False
            mblnModified = True
        End If
    End Sub
    Private Sub chkMOQAppliesIncrementally_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkMOQAppliesIncrementally.CheckedChanged
        If Not mblnPopulating Then
            Dim nSupplier As PartSupplier = GetPartSupplier()
            nSupplier.MOQAppliesIncrementally = chkMOQAppliesIncrementally.Checked

            SyncManager_.MiscEvent(SyncMiscEvent.PartSupplierMOQAppliesIncrementallyChange, nSupplier, Me)
            mblnModified = True
        End If
    End Sub
    Private Sub txtSupplierNotes_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtSupplierNotes.TextChanged
        If Not mblnPopulating Then
            GetPartSupplier.Notes = txtSupplierNotes.Text
            mblnModified = True
        End If
    End Sub
    ''' <summary>
    ''' Applies only the change to the overall assembled-stock field. For example, with Tag 5 and a
    ''' new value of 8, txtAStock rises by 3 and Tag becomes 8, so the next edit is measured from 8.
    ''' </summary>
    Private Sub txtThisAStock_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtThisAStock.TextChanged
        If Not mblnPopulating Then
            txtAStock.Value += (txtThisAStock.Value - txtThisAStock.Tag)
            txtThisAStock.Tag = txtThisAStock.Value
            mblnModified = True
            _AssemblyPart.AssembledStock = txtThisAStock.Text()
            SyncManager_.AssemblyPartPropertyChange(_AssemblyPart, SyncAssemblyPartProperty.Stock, Me)
        End If
    End Sub
    Private Sub txtAssemblyNotes_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtAssemblyNotes.TextChanged
        If Not mblnPopulating Then
            mblnModified = True
        End If
    End Sub
    ''' <summary>
    ''' Ignores moving the first entry up or the last down. For example, oldIndex 2 with Up gives
    ''' newIndex 1: the two list texts are swapped, the supplier is moved in the part, and selection
    ''' follows it.
    ''' </summary>
    Private Sub btnSupplierUpDown_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnSupplierUp.Click, btnSupplierDown.Click
        Dim oldIndex As Integer = lstSuppliers.SelectedIndex
        If oldIndex <> -1 AndAlso Not (sender Is btnSupplierUp And oldIndex = 0) AndAlso Not (sender Is btnSupplierDown And oldIndex = lstSuppliers.Items.Count - 1) Then
            Dim nS As PartSupplier = _Part.Suppliers(oldIndex)
            Dim newIndex As Integer = oldIndex + IIf(sender Is btnSupplierUp, -1, 1)

            lstSuppliers.Items(oldIndex) = lstSuppliers.Items(newIndex)
            lstSuppliers.Items.Item(newIndex) = nS.Supplier.Name
            If sender Is btnSupplierUp Then
                ' Called before SelectedIndex is changed, so GetPartSupplier still returns the
                ' supplier at oldIndex.
                _Part.MoveSupplierIndexUp(GetPartSupplier)
            End If
            If sender Is btnSupplierDown Then
                _Part.MoveSupplierIndexDown(GetPartSupplier)
            End If

            lstSuppliers.SelectedIndex = newIndex
            mblnModified = True

            SyncManager_.MiscEvent(SyncMiscEvent.PartSupplierReorder, _Part, Me)

            ' When either position is 0, the first supplier has changed, so the part-level Cost
            ' notice is also sent.
            If oldIndex = 0 Or newIndex = 0 Then SyncManager_.PartPropertyChange(_Part, SyncPartProperty.Cost, Me)

        End If
    End Sub
    Private Sub picInfo_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles PictureBox1.Click, PictureBox2.Click, PictureBox3.Click, PictureBox4.Click, PictureBox5.Click, PictureBox6.Click, _
                    PictureBox7.Click, PictureBox8.Click, PictureBox9.Click, PictureBox10.Click, PictureBox12.Click, PictureBox13.Click
        ' Each info icon shows its own tooltip text in a message box.
        MsgBox(ttHelp.GetToolTip(sender), MsgBoxStyle.Information)
    End Sub
    Private Sub btnStockAdj_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnStockAdj.Click
        ' The stock movement dialog is modal and is disposed once it closes.
        Dim F As New frmStockMovement(_Part)
        F.ShowDialog()
        F.Dispose()
    End Sub
    ''' <summary>
    ''' Shows stock changes made outside this editor; the raised flag keeps txtStock_TextChanged
    ''' from sending the value back to the part and to SyncManager_.
    ''' </summary>
    Private Sub _Part_PropertyChanged(ByVal sender As Object, ByVal e As System.ComponentModel.PropertyChangedEventArgs) Handles _Part.PropertyChanged
        If e.PropertyName = "Stock" Then
            mblnPopulating = True
            Me.txtStock.Value = _Part.Stock
            mblnPopulating = False
        End If
    End Sub
    ''' <summary>
    ''' Also resets the Tag baseline, so the next user edit of txtThisAStock is measured from the
    ''' new value and not the old one.
    ''' </summary>
    Private Sub _AssemblyPart_PropertyChanged(ByVal sender As Object, ByVal e As System.ComponentModel.PropertyChangedEventArgs) Handles _AssemblyPart.PropertyChanged
        If e.PropertyName = "AssembledStock" Then
            mblnPopulating = True
            Me.txtThisAStock.Value = _AssemblyPart.AssembledStock
            Me.txtThisAStock.Tag = txtThisAStock.Value
            mblnPopulating = False
        End If
    End Sub
End Class

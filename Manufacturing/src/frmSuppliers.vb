' A dialog that lists suppliers from DataStore, filtered by the search box, and lets the user add,
' rename, annotate and delete them. AddSupplier shows it for picking one supplier, and
' EditSupplier shows it as a manager with the OK button hidden. marlSuppliers holds the Supplier
' objects in the same order as the list entries, so a list index maps straight to its supplier.
' Edits change the objects in memory, and SaveSuppliers writes them before each refill and on OK,
' Cancel and close. Adds, renames and removals are also reported through the sync manager.
Imports Manufacturing.ManufacturingCore

Public Class frmSuppliers
    ''' <summary>
    ''' Set only in btnOK_Click; callers read it through SelectedSupplierReturn after the dialog
    ''' closes.
    ''' </summary>
    Dim mSelectedSupplierRet As Supplier
    ''' <summary>
    ''' Parallel to lstSuppliers.Items: entry i of the list shows marlSuppliers(i), so both must
    ''' always be changed together.
    ''' </summary>
    Dim marlSuppliers As ArrayList
    ''' <summary>
    ''' True while code sets list entries or fields, so the change handlers don't treat those
    ''' changes as user edits.
    ''' </summary>
    Dim mblnPopulating As Boolean = False

    ReadOnly Property SelectedSupplierReturn() As Supplier
        Get
            Return mSelectedSupplierRet
        End Get
    End Property

    Private Function GetSupplier() As Supplier
        If lstSuppliers.SelectedIndex = -1 Then
            Return Nothing
        Else
            ' Relies on marlSuppliers matching the list order.
            Return marlSuppliers.Item(lstSuppliers.SelectedIndex)
        End If
    End Function

    Function AddSupplier(Optional ByVal SearchString As String = "") As DialogResult
        ' Setting txtSearch.Text raises TextChanged, which saves and refills, so FillSuppliers is
        ' called directly only when no search string is given.
        If SearchString <> "" Then
            txtSearch.Text = SearchString
        Else
            FillSuppliers()
        End If
        Me.Text = "Add Supplier to Part"
        Return ShowDialog()
    End Function

    Function EditSupplier(Optional ByVal Supplier As Supplier = Nothing) As DialogResult
        FillSuppliers()

        If Supplier IsNot Nothing Then
            Dim Index As Integer = 0
            ' The comparison is by reference, so only the same Supplier instance is selected; an
            ' equal but separate object leaves nothing selected.
            For Each tSupplier As Supplier In marlSuppliers
                If tSupplier Is Supplier Then
                    lstSuppliers.SelectedIndex = Index
                    Exit For
                End If
                Index = Index + 1
            Next
        End If

        ' The "Edit" tag lets btnOK_Click close the form without a selection.
        Me.Tag = "Edit"
        btnCancel.Text = "Close"
        btnOK.Visible = False
        Me.Text = "Manage Suppliers"
        Return ShowDialog()
    End Function

    Private Sub frmSuppliers_Shown(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Shown
        ' Places the caret after any preset search text rather than leaving it selected.
        txtSearch.SelectionStart = Len(txtSearch.Text)
    End Sub

    Private Sub FillSuppliers()
        lstSuppliers.Items.Clear()
        marlSuppliers = New ArrayList

        ' The match is a case-insensitive substring test: with the search "ac", "Acme" lowers to
        ' "acme", InStr returns 1, and the supplier is listed; InStr returns 0 only when there is
        ' no match.
        For Each Supplier As Supplier In DataStore.Suppliers
            'Add the supplier to the list if its name holds the search text as typed
            If txtSearch.Text = "" OrElse InStr(LCase(Supplier.Name), LCase(txtSearch.Text)) <> 0 Then
                lstSuppliers.Items.Add(Supplier.Name)
                marlSuppliers.Add(Supplier)
            End If
        Next

        ' The fields stay disabled until a selection enables them in SelectedIndexChanged.
        txtName.Enabled = False
        txtNotes.Enabled = False
    End Sub

    Private Sub btnNew_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnNew.Click
        'Add a new supplier and select it
        Dim NewSupplier As Supplier = DataStore.SupplierNew("New Supplier")
        ' The new supplier is appended even if it doesn't match the current search, so a later
        ' refill may hide it.
        lstSuppliers.Items.Add(NewSupplier.Name)
        marlSuppliers.Add(NewSupplier)
        lstSuppliers.SelectedIndex = lstSuppliers.Items.Count - 1
        ' Setting SelectedIndex above loads the name into txtName, so it can be typed over
        ' straight away.
        txtName.SelectAll()
        txtName.Focus()
        ManufacturingCore.General.SyncManager_.MiscEvent(SyncMiscEvent.SupplierAdd, NewSupplier, Me)
    End Sub

    Private Function SelectedSupplierID() As Integer
        If lstSuppliers.SelectedIndex = -1 Then Return 0
        Return GetSupplier.ID
    End Function

    Private Sub btnDelete_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnDelete.Click
        'Delete the selected supplier if there is one and the user chooses so
        If lstSuppliers.SelectedIndex <> -1 Then
            If MsgBox("Are you sure you want to delete this supplier?", MsgBoxStyle.YesNo Or MsgBoxStyle.Question Or MsgBoxStyle.DefaultButton2) = MsgBoxResult.Yes Then
                Dim supplierDeleting As Supplier = GetSupplier()
                DataStore.SupplierDelete(supplierDeleting)
                ' The deleted supplier drops out of the refilled list, and the selection moves to
                ' the first entry, or the fields are cleared if none remain.
                FillSuppliers()
                If lstSuppliers.Items.Count <> 0 Then
                    lstSuppliers.SelectedIndex = 0
                Else
                    ClearFields()
                End If
                ManufacturingCore.General.SyncManager_.MiscEvent(SyncMiscEvent.SupplierRemove, supplierDeleting, Me)
            End If
        End If
    End Sub

    Private Sub ClearFields()
        txtName.Text = ""
        txtNotes.Text = ""
        txtName.Enabled = False
        txtNotes.Enabled = False
    End Sub

    Private Sub SaveSuppliers()
        If marlSuppliers IsNot Nothing Then
            ' Only suppliers in the current filtered list are saved here.
            For Each Supplier As Supplier In marlSuppliers
                Supplier.SaveChangesToDB()
            Next
        End If
    End Sub

    Private Sub btnOK_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnOK.Click
        'Get the selected supplier
        mSelectedSupplierRet = GetSupplier()

        'Exit if no supplier is selected
        If Me.Tag <> "Edit" AndAlso mSelectedSupplierRet Is Nothing Then
            MsgBox("Please select a supplier.", MsgBoxStyle.Critical)
            Exit Sub
        End If

        ' Setting DialogResult closes the modal dialog, and FormClosed then saves once more.
        SaveSuppliers()

        Me.DialogResult = Windows.Forms.DialogResult.OK
    End Sub

    Private Sub btnCancel_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnCancel.Click
        SaveSuppliers()

        Me.DialogResult = Windows.Forms.DialogResult.Cancel
    End Sub

    Private Sub lstSuppliers_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles lstSuppliers.KeyDown
        'Select and focus the search text box if the user hits up when at the top of the list
        If e.KeyCode = Keys.Up Then
            ' A value below 1 covers both the top entry (0) and no selection (-1).
            If lstSuppliers.SelectedIndex < 1 Then
                txtSearch.Focus()
                txtSearch.SelectAll()
            End If

            'Delete the selected supplier
        ElseIf e.KeyCode = Keys.Delete Then
            ' The handlers don't use their sender or event arguments, so Nothing is passed.
            btnDelete_Click(Nothing, Nothing)

            'Press  OK button
        ElseIf e.KeyCode = Keys.Enter Then
            ' In Edit mode the tag skips the selection check, so Enter closes the dialog with OK
            ' even though the button is hidden.
            btnOK_Click(Nothing, Nothing)
        End If
    End Sub

    Private Sub lstSuppliers_MouseDoubleClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles lstSuppliers.MouseDoubleClick
        'Press the OK button
        If btnOK.Visible Then btnOK_Click(Nothing, Nothing)
    End Sub

    Private Sub lstSuppliers_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs) Handles lstSuppliers.SelectedIndexChanged
        If Not mblnPopulating Then
            ' Setting txtName.Text below raises its TextChanged, and the flag stops that from
            ' writing back to the supplier.
            mblnPopulating = True
            'Fill the fields
            If GetSupplier() IsNot Nothing Then
                txtName.Text = GetSupplier.Name
                txtNotes.Text = GetSupplier.Notes
                txtName.Enabled = True
                txtNotes.Enabled = True
            Else
                ClearFields()
            End If
            mblnPopulating = False
        End If
    End Sub

    Private Sub frmSuppliers_FormClosed(ByVal sender As Object, ByVal e As FormClosedEventArgs) Handles MyBase.FormClosed
        'Pending edits are saved however the form was closed
        SaveSuppliers()
    End Sub

    Private Sub txtName_TextChanged(ByVal sender As Object, ByVal e As EventArgs) Handles txtName.TextChanged
        If Not mblnPopulating Then
            'Change name
            Dim Supplier As Supplier = GetSupplier()
            Supplier.Name = txtName.Text
            Dim selInd As Integer = lstSuppliers.SelectedIndex
            ' Replacing the list entry raises SelectedIndexChanged, and the flag stops that from
            ' reloading the fields while the user types. The selection is then set back to the
            ' same index.
            mblnPopulating = True
            lstSuppliers.Items.Item(selInd) = txtName.Text
            lstSuppliers.SelectedIndex = selInd
            mblnPopulating = False
            ManufacturingCore.General.SyncManager_.MiscEvent(SyncMiscEvent.SupplierRename, Supplier, Me)
        End If
    End Sub

    Private Sub txtNotes_TextChanged(ByVal sender As Object, ByVal e As EventArgs) Handles txtNotes.TextChanged
        ' Only the object in memory changes here; SaveSuppliers writes it later.
        If Not mblnPopulating Then GetSupplier.Notes = txtNotes.Text
    End Sub

    Private Sub txtSearch_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtSearch.KeyUp
        'On down, select and focus the supplier list
        If e.KeyCode = Keys.Down Then
            If lstSuppliers.Items.Count <> 0 Then
                ' Down moves to the first entry, and focus goes to the list even when it is empty.
                lstSuppliers.SelectedIndex = 0
            End If
            lstSuppliers.Focus()
        End If
    End Sub

    Private Sub txtSearch_TextChanged(ByVal sender As Object, ByVal e As EventArgs) Handles txtSearch.TextChanged
        ' Saves before the refill, because the refill replaces marlSuppliers, and suppliers left
        ' out of the new list would not be saved by later SaveSuppliers calls.
        SaveSuppliers()
        FillSuppliers()
    End Sub

    Private Sub btnSearchClear_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnSearchClear.Click
        ' Clearing the box raises TextChanged, which saves and refills the list with all
        ' suppliers.
        txtSearch.Text = ""
    End Sub
End Class

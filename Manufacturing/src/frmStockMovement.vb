''' <summary>
''' Dialog for viewing, adding and removing the stock movements of one part. The constructor fills
''' the supplier combo with a "(None)" entry followed by DataStore.Suppliers in order, so a combo
''' index is always one more than the supplier's list index. It then lists the part's existing
''' movements and tags each list item with its movement object, which later selection code reads
''' back. Adding or removing a movement also changes the part's Stock by the movement quantity and
''' saves the part. Adding closes the form, while removing updates the list in place.
''' </summary>
Public Class frmStockMovement
    ''' <summary>
    ''' The part whose movements are shown and changed; it is set once in the constructor.
    ''' </summary>
    Private mPart As ManufacturingCore.Part

    Public Sub New(ByVal nPart As ManufacturingCore.Part)
        InitializeComponent()

        mPart = nPart
        Me.Text &= " - " & mPart.Name

        dtpDate.Value = Now
        ' Index 0 stands for "no supplier"; the add handler and UpdateEditBoxes both rely on this
        ' offset.
        cboSupplier.Items.Add("(None)")
        For Each s As ManufacturingCore.Supplier In ManufacturingCore.DataStore.Suppliers
            cboSupplier.Items.Add(s.Name)
        Next
        cboSupplier.SelectedIndex = 0

        For Each psm As ManufacturingCore.PartStockMovement In mPart.StockMovements
            Me.AddPartStockMovementToListView(psm)
        Next

        lblPartAssembledInto.Visible = False
        txtPartAssembledInto.Visible = False
    End Sub

    Private Sub AddPartStockMovementToListView(ByVal psm As ManufacturingCore.PartStockMovement)
        Dim lvi As New ListViewItem(psm.DateActioned.ToString("yyyy-MM-dd HH:mm:ss"))
        lvi.SubItems.Add(psm.Quantity)
        lvi.SubItems.Add(psm.PartStockAfterMovement)
        lvi.SubItems.Add(Me.PartStockMovementDescription(psm))
        lvi.Tag = psm
        lv.Items.Add(lvi)
    End Sub

    ''' <summary>
    ''' Joins the supplier name, the assembled-into part name and the reason with " - ", skipping
    ''' empty parts. For example, supplier S with reason "R" gives "S - R", and a reason alone gives
    ''' "R".
    ''' </summary>
    Private Function PartStockMovementDescription(ByVal psm As ManufacturingCore.PartStockMovement)
        Dim s As String
        s = ""
        If psm.Supplier IsNot Nothing Then
            If s <> "" Then
                s &= " - "
            End If
            s &= psm.Supplier.Name
        End If
        If psm.PartAssembledInto IsNot Nothing Then
            If s <> "" Then
                s &= " - "
            End If
            s &= psm.PartAssembledInto.Name
        End If
        If s <> "" And psm.Reason <> "" Then
            s &= " - "
        End If
        s &= psm.Reason
        Return s
    End Function

    Private Sub SetEditingEnabled(ByVal IsEnabled As Boolean)
        dtpDate.Enabled = IsEnabled
        cboSupplier.Enabled = IsEnabled
        ntbQty.Enabled = IsEnabled
        txtPartAssembledInto.Enabled = IsEnabled
        txtReason.Enabled = IsEnabled
    End Sub

    ''' <summary>
    ''' Returns the movement stored in the item's Tag, or Nothing when no item is selected; with
    ''' several selected, only the first is used.
    ''' </summary>
    Private Function SelectedStockMovement() As ManufacturingCore.PartStockMovement
        If lv.SelectedItems.Count = 0 Then
            Return Nothing
        Else
            Return lv.SelectedItems(0).Tag
        End If
    End Function

    ''' <summary>
    ''' Copies the selected movement into the inputs, or resets them to defaults and disables them
    ''' when nothing is selected.
    ''' </summary>
    Private Sub UpdateEditBoxes()
        Dim psm As ManufacturingCore.PartStockMovement = Me.SelectedStockMovement()
        Me.SetEditingEnabled(psm IsNot Nothing)
        If psm IsNot Nothing Then
            dtpDate.Value = psm.DateActioned
            ntbQty.Value = psm.Quantity
            ' IndexOf gives -1 for a Nothing supplier, so adding 1 selects "(None)". A supplier at
            ' list position 2 selects combo index 3.
            cboSupplier.SelectedIndex = ManufacturingCore.DataStore.Suppliers.IndexOf(psm.Supplier) + 1
            ' Most movements were assembled into no part.
            txtPartAssembledInto.Text = If(psm.PartAssembledInto IsNot Nothing, psm.PartAssembledInto.Name, "")
            txtReason.Text = psm.Reason
        Else
            dtpDate.Value = Now
            ntbQty.Value = 0
            cboSupplier.SelectedIndex = 0
            txtPartAssembledInto.Text = ""
            txtReason.Text = ""
        End If
    End Sub

    Private Sub lv_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lv.SelectedIndexChanged

    End Sub

    Private Sub btnNew_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAdd.Click
        Dim Supplier As ManufacturingCore.Supplier

        ' AndAlso shows the question only when the quantity is zero, and the default button is No.
        If (ntbQty.Value = 0) AndAlso (MsgBox("Add a stock movement with zero quantity?", MsgBoxStyle.Exclamation Or MsgBoxStyle.YesNo Or MsgBoxStyle.DefaultButton2, "Add Stock Movement") = MsgBoxResult.No) Then
            Return
        End If

        Supplier = Nothing
        If cboSupplier.SelectedIndex > 0 Then
            ' Subtracting 1 undoes the "(None)" offset, so combo index 3 gives Suppliers(2).
            Supplier = ManufacturingCore.DataStore.Suppliers(cboSupplier.SelectedIndex - 1)
        End If

        mPart.AddStockMovement(ntbQty.Value, dtpDate.Value, Supplier, Nothing, txtReason.Text, False)
        ' Stock moves by the signed quantity, so a quantity of -5 lowers stock by 5.
        mPart.Stock += ntbQty.Value
        mPart.SaveChangesToDB()
        Me.Close()
    End Sub

    Private Sub btnRemove_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnRemove.Click
        Dim psm As ManufacturingCore.PartStockMovement
        psm = Me.SelectedStockMovement()
        If psm Is Nothing Then
            Return
        End If

        If MsgBox("Are you sure you want to delete this stock movement?", MsgBoxStyle.Exclamation Or MsgBoxStyle.YesNo Or MsgBoxStyle.DefaultButton2, "Remove Stock Movement") <> vbYes Then
            Return
        End If

        mPart.RemoveStockMovement(psm)
        ' Reverses the movement's effect, so removing a +10 movement lowers Stock by 10.
        mPart.Stock -= psm.Quantity
        mPart.SaveChangesToDB()

        lv.Items.Remove(lv.SelectedItems(0))

        ' Column 2 holds stock after the movement, so it is re-read from each tagged movement to
        ' show the values after the removal.
        For Each lvi As ListViewItem In lv.Items
            lvi.SubItems(2).Text = CType(lvi.Tag, ManufacturingCore.PartStockMovement).PartStockAfterMovement
        Next
    End Sub


End Class

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmStockMovement
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.lv = New System.Windows.Forms.ListView
        Me.chDate = New System.Windows.Forms.ColumnHeader
        Me.chQty = New System.Windows.Forms.ColumnHeader
        Me.chDetails = New System.Windows.Forms.ColumnHeader
        Me.dtpDate = New System.Windows.Forms.DateTimePicker
        Me.Label1 = New System.Windows.Forms.Label
        Me.Label2 = New System.Windows.Forms.Label
        Me.ntbQty = New NumberBox.NumberBox
        Me.Label3 = New System.Windows.Forms.Label
        Me.cboSupplier = New System.Windows.Forms.ComboBox
        Me.lblPartAssembledInto = New System.Windows.Forms.Label
        Me.txtPartAssembledInto = New System.Windows.Forms.TextBox
        Me.txtReason = New System.Windows.Forms.TextBox
        Me.Label5 = New System.Windows.Forms.Label
        Me.btnAdd = New System.Windows.Forms.Button
        Me.btnRemove = New System.Windows.Forms.Button
        Me.chStock = New System.Windows.Forms.ColumnHeader
        Me.SuspendLayout()
        '
        'lv
        '
        Me.lv.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lv.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.chDate, Me.chQty, Me.chStock, Me.chDetails})
        Me.lv.FullRowSelect = True
        Me.lv.HideSelection = False
        Me.lv.Location = New System.Drawing.Point(16, 146)
        Me.lv.Margin = New System.Windows.Forms.Padding(4)
        Me.lv.Name = "lv"
        Me.lv.Size = New System.Drawing.Size(805, 336)
        Me.lv.TabIndex = 10
        Me.lv.UseCompatibleStateImageBehavior = False
        Me.lv.View = System.Windows.Forms.View.Details
        '
        'chDate
        '
        Me.chDate.Text = "Date"
        Me.chDate.Width = 150
        '
        'chQty
        '
        Me.chQty.Text = "Quantity"
        '
        'chDetails
        '
        Me.chDetails.Text = "Details"
        Me.chDetails.Width = 300
        '
        'dtpDate
        '
        Me.dtpDate.Location = New System.Drawing.Point(85, 15)
        Me.dtpDate.Margin = New System.Windows.Forms.Padding(4)
        Me.dtpDate.Name = "dtpDate"
        Me.dtpDate.Size = New System.Drawing.Size(265, 22)
        Me.dtpDate.TabIndex = 11
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(32, 18)
        Me.Label1.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(42, 17)
        Me.Label1.TabIndex = 12
        Me.Label1.Text = "Date:"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(12, 50)
        Me.Label2.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(65, 17)
        Me.Label2.TabIndex = 13
        Me.Label2.Text = "Quantity:"
        '
        'ntbQty
        '
        Me.ntbQty.AllowDecimal = True
        Me.ntbQty.Limit = NumberBox.NumberBox.MinMaxType.None
        Me.ntbQty.Location = New System.Drawing.Point(85, 47)
        Me.ntbQty.Margin = New System.Windows.Forms.Padding(4)
        Me.ntbQty.Max = 0
        Me.ntbQty.Min = 0
        Me.ntbQty.Name = "ntbQty"
        Me.ntbQty.Size = New System.Drawing.Size(265, 22)
        Me.ntbQty.TabIndex = 14
        Me.ntbQty.Text = "0"
        Me.ntbQty.Value = 0
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(417, 17)
        Me.Label3.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(64, 17)
        Me.Label3.TabIndex = 15
        Me.Label3.Text = "Supplier:"
        '
        'cboSupplier
        '
        Me.cboSupplier.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cboSupplier.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboSupplier.FormattingEnabled = True
        Me.cboSupplier.Location = New System.Drawing.Point(489, 15)
        Me.cboSupplier.Margin = New System.Windows.Forms.Padding(4)
        Me.cboSupplier.Name = "cboSupplier"
        Me.cboSupplier.Size = New System.Drawing.Size(332, 24)
        Me.cboSupplier.TabIndex = 16
        '
        'lblPartAssembledInto
        '
        Me.lblPartAssembledInto.AutoSize = True
        Me.lblPartAssembledInto.Location = New System.Drawing.Point(372, 50)
        Me.lblPartAssembledInto.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lblPartAssembledInto.Name = "lblPartAssembledInto"
        Me.lblPartAssembledInto.Size = New System.Drawing.Size(108, 17)
        Me.lblPartAssembledInto.TabIndex = 15
        Me.lblPartAssembledInto.Text = "Assembled Into:"
        '
        'txtPartAssembledInto
        '
        Me.txtPartAssembledInto.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtPartAssembledInto.Location = New System.Drawing.Point(489, 48)
        Me.txtPartAssembledInto.Margin = New System.Windows.Forms.Padding(4)
        Me.txtPartAssembledInto.Name = "txtPartAssembledInto"
        Me.txtPartAssembledInto.ReadOnly = True
        Me.txtPartAssembledInto.Size = New System.Drawing.Size(332, 22)
        Me.txtPartAssembledInto.TabIndex = 17
        '
        'txtReason
        '
        Me.txtReason.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtReason.Location = New System.Drawing.Point(85, 79)
        Me.txtReason.Margin = New System.Windows.Forms.Padding(4)
        Me.txtReason.MaxLength = 32
        Me.txtReason.Name = "txtReason"
        Me.txtReason.Size = New System.Drawing.Size(736, 22)
        Me.txtReason.TabIndex = 18
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(13, 82)
        Me.Label5.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(61, 17)
        Me.Label5.TabIndex = 13
        Me.Label5.Text = "Reason:"
        '
        'btnAdd
        '
        Me.btnAdd.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnAdd.Location = New System.Drawing.Point(16, 111)
        Me.btnAdd.Margin = New System.Windows.Forms.Padding(4)
        Me.btnAdd.Name = "btnAdd"
        Me.btnAdd.Size = New System.Drawing.Size(807, 28)
        Me.btnAdd.TabIndex = 19
        Me.btnAdd.Text = "Add Stock Movement"
        Me.btnAdd.UseVisualStyleBackColor = True
        '
        'btnRemove
        '
        Me.btnRemove.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnRemove.Location = New System.Drawing.Point(16, 491)
        Me.btnRemove.Margin = New System.Windows.Forms.Padding(4)
        Me.btnRemove.Name = "btnRemove"
        Me.btnRemove.Size = New System.Drawing.Size(807, 28)
        Me.btnRemove.TabIndex = 20
        Me.btnRemove.Text = "Remove Stock Movement"
        Me.btnRemove.UseVisualStyleBackColor = True
        '
        'chStock
        '
        Me.chStock.Text = "Stock"
        '
        'frmStockMovement
        '
        Me.AcceptButton = Me.btnAdd
        Me.AutoScaleDimensions = New System.Drawing.SizeF(8.0!, 16.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(839, 534)
        Me.Controls.Add(Me.btnRemove)
        Me.Controls.Add(Me.btnAdd)
        Me.Controls.Add(Me.txtReason)
        Me.Controls.Add(Me.txtPartAssembledInto)
        Me.Controls.Add(Me.cboSupplier)
        Me.Controls.Add(Me.lblPartAssembledInto)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.ntbQty)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.dtpDate)
        Me.Controls.Add(Me.lv)
        Me.Margin = New System.Windows.Forms.Padding(4)
        Me.MinimizeBox = False
        Me.MinimumSize = New System.Drawing.Size(847, 481)
        Me.Name = "frmStockMovement"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Stock Movement"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents lv As System.Windows.Forms.ListView
    Friend WithEvents chDate As System.Windows.Forms.ColumnHeader
    Friend WithEvents chQty As System.Windows.Forms.ColumnHeader
    Friend WithEvents chDetails As System.Windows.Forms.ColumnHeader
    Friend WithEvents dtpDate As System.Windows.Forms.DateTimePicker
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents ntbQty As NumberBox.NumberBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents cboSupplier As System.Windows.Forms.ComboBox
    Friend WithEvents lblPartAssembledInto As System.Windows.Forms.Label
    Friend WithEvents txtPartAssembledInto As System.Windows.Forms.TextBox
    Friend WithEvents txtReason As System.Windows.Forms.TextBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents btnAdd As System.Windows.Forms.Button
    Friend WithEvents btnRemove As System.Windows.Forms.Button
    Friend WithEvents chStock As System.Windows.Forms.ColumnHeader
End Class

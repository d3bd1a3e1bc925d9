<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmStock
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
        Me.trv = New System.Windows.Forms.TreeView
        Me.lblSWQ = New System.Windows.Forms.Label
        Me.btnOK = New System.Windows.Forms.Button
        Me.btnCancel = New System.Windows.Forms.Button
        Me.lblSWQItem = New System.Windows.Forms.Label
        Me.txtSWQ = New NumberBox.NumberBox
        Me.chkSWQLinked = New System.Windows.Forms.CheckBox
        Me.lnk = New System.Windows.Forms.LinkLabel
        Me.Label1 = New System.Windows.Forms.Label
        Me.txtNotes = New System.Windows.Forms.TextBox
        Me.SuspendLayout()
        '
        'trv
        '
        Me.trv.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.trv.CheckBoxes = True
        Me.trv.DrawMode = System.Windows.Forms.TreeViewDrawMode.OwnerDrawText
        Me.trv.HideSelection = False
        Me.trv.Location = New System.Drawing.Point(12, 12)
        Me.trv.Name = "trv"
        Me.trv.Size = New System.Drawing.Size(448, 354)
        Me.trv.TabIndex = 0
        '
        'lblSWQ
        '
        Me.lblSWQ.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.lblSWQ.AutoSize = True
        Me.lblSWQ.Location = New System.Drawing.Point(9, 369)
        Me.lblSWQ.Name = "lblSWQ"
        Me.lblSWQ.Size = New System.Drawing.Size(123, 13)
        Me.lblSWQ.TabIndex = 1
        Me.lblSWQ.Text = "Stock Working Quantity:"
        Me.lblSWQ.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'btnOK
        '
        Me.btnOK.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnOK.Location = New System.Drawing.Point(304, 385)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.Size = New System.Drawing.Size(75, 23)
        Me.btnOK.TabIndex = 6
        Me.btnOK.Text = "&OK"
        Me.btnOK.UseVisualStyleBackColor = True
        '
        'btnCancel
        '
        Me.btnCancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.Location = New System.Drawing.Point(385, 385)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(75, 23)
        Me.btnCancel.TabIndex = 7
        Me.btnCancel.Text = "&Cancel"
        Me.btnCancel.UseVisualStyleBackColor = True
        '
        'lblSWQItem
        '
        Me.lblSWQItem.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.lblSWQItem.AutoSize = True
        Me.lblSWQItem.ForeColor = System.Drawing.SystemColors.GrayText
        Me.lblSWQItem.Location = New System.Drawing.Point(138, 369)
        Me.lblSWQItem.Name = "lblSWQItem"
        Me.lblSWQItem.Size = New System.Drawing.Size(33, 13)
        Me.lblSWQItem.TabIndex = 2
        Me.lblSWQItem.Text = "(Item)"
        '
        'txtSWQ
        '
        Me.txtSWQ.AllowDecimal = True
        Me.txtSWQ.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.txtSWQ.Limit = CType(NumberBox.NumberBox.MinMaxType.None, NumberBox.NumberBox.MinMaxType)
        Me.txtSWQ.Location = New System.Drawing.Point(12, 385)
        Me.txtSWQ.Max = 0
        Me.txtSWQ.Min = 0
        Me.txtSWQ.Name = "txtSWQ"
        Me.txtSWQ.Size = New System.Drawing.Size(63, 20)
        Me.txtSWQ.TabIndex = 3
        Me.txtSWQ.Text = "0"
        Me.txtSWQ.Value = 0
        '
        'chkSWQLinked
        '
        Me.chkSWQLinked.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.chkSWQLinked.AutoSize = True
        Me.chkSWQLinked.Location = New System.Drawing.Point(81, 387)
        Me.chkSWQLinked.Name = "chkSWQLinked"
        Me.chkSWQLinked.Size = New System.Drawing.Size(104, 17)
        Me.chkSWQLinked.TabIndex = 4
        Me.chkSWQLinked.Text = "Linked to Parent"
        Me.chkSWQLinked.UseVisualStyleBackColor = True
        '
        'lnk
        '
        Me.lnk.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lnk.Location = New System.Drawing.Point(248, 369)
        Me.lnk.Name = "lnk"
        Me.lnk.Size = New System.Drawing.Size(212, 13)
        Me.lnk.TabIndex = 5
        Me.lnk.TabStop = True
        Me.lnk.Text = "Link"
        Me.lnk.TextAlign = System.Drawing.ContentAlignment.TopRight
        Me.lnk.Visible = False
        '
        'Label1
        '
        Me.Label1.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(9, 417)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(38, 13)
        Me.Label1.TabIndex = 8
        Me.Label1.Text = "Notes:"
        '
        'txtNotes
        '
        Me.txtNotes.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtNotes.Location = New System.Drawing.Point(53, 414)
        Me.txtNotes.MaxLength = 32
        Me.txtNotes.Name = "txtNotes"
        Me.txtNotes.Size = New System.Drawing.Size(407, 20)
        Me.txtNotes.TabIndex = 9
        '
        'frmStock
        '
        Me.AcceptButton = Me.btnOK
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.btnCancel
        Me.ClientSize = New System.Drawing.Size(472, 446)
        Me.Controls.Add(Me.txtNotes)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.lnk)
        Me.Controls.Add(Me.chkSWQLinked)
        Me.Controls.Add(Me.lblSWQItem)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.btnOK)
        Me.Controls.Add(Me.txtSWQ)
        Me.Controls.Add(Me.lblSWQ)
        Me.Controls.Add(Me.trv)
        Me.MinimumSize = New System.Drawing.Size(440, 150)
        Me.Name = "frmStock"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "frmStock"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents trv As System.Windows.Forms.TreeView
    Friend WithEvents lblSWQ As System.Windows.Forms.Label
    Friend WithEvents txtSWQ As NumberBox.NumberBox
    Friend WithEvents btnOK As System.Windows.Forms.Button
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents lblSWQItem As System.Windows.Forms.Label
    Friend WithEvents chkSWQLinked As System.Windows.Forms.CheckBox
    Friend WithEvents lnk As System.Windows.Forms.LinkLabel
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents txtNotes As System.Windows.Forms.TextBox
End Class

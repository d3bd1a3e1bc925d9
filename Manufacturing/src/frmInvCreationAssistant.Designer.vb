<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmInvCreationAssistant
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
        Me.components = New System.ComponentModel.Container
        Me.btnCreate = New System.Windows.Forms.Button
        Me.optCategory = New System.Windows.Forms.RadioButton
        Me.optPart = New System.Windows.Forms.RadioButton
        Me.grpType = New System.Windows.Forms.GroupBox
        Me.picNew = New System.Windows.Forms.PictureBox
        Me.grpCategory = New System.Windows.Forms.GroupBox
        Me.btnCategoryUp = New System.Windows.Forms.Button
        Me.lblCategory = New System.Windows.Forms.Label
        Me.picCategoryIcon = New System.Windows.Forms.PictureBox
        Me.lblName = New System.Windows.Forms.Label
        Me.txtName = New System.Windows.Forms.TextBox
        Me.grpSupplier = New System.Windows.Forms.GroupBox
        Me.chkAddSupplier = New System.Windows.Forms.CheckBox
        Me.cboSupplier = New System.Windows.Forms.ComboBox
        Me.btnSupplierAdd = New System.Windows.Forms.Button
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.grpType.SuspendLayout()
        CType(Me.picNew, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.grpCategory.SuspendLayout()
        CType(Me.picCategoryIcon, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.grpSupplier.SuspendLayout()
        Me.SuspendLayout()
        '
        'btnCreate
        '
        Me.btnCreate.Image = My.Resources.Resources.Folder_Closed__16_X_16_
        Me.btnCreate.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnCreate.Location = New System.Drawing.Point(238, 209)
        Me.btnCreate.Name = "btnCreate"
        Me.btnCreate.Size = New System.Drawing.Size(75, 25)
        Me.btnCreate.TabIndex = 5
        Me.btnCreate.Text = "Create"
        Me.btnCreate.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.btnCreate.TextImageRelation = System.Windows.Forms.TextImageRelation.TextBeforeImage
        Me.btnCreate.UseVisualStyleBackColor = True
        '
        'optCategory
        '
        Me.optCategory.AutoSize = True
        Me.optCategory.Location = New System.Drawing.Point(6, 19)
        Me.optCategory.Name = "optCategory"
        Me.optCategory.Size = New System.Drawing.Size(54, 17)
        Me.optCategory.TabIndex = 0
        Me.optCategory.Text = "Folder"
        Me.optCategory.UseVisualStyleBackColor = True
        '
        'optPart
        '
        Me.optPart.AutoSize = True
        Me.optPart.Checked = True
        Me.optPart.Location = New System.Drawing.Point(66, 19)
        Me.optPart.Name = "optPart"
        Me.optPart.Size = New System.Drawing.Size(44, 17)
        Me.optPart.TabIndex = 1
        Me.optPart.TabStop = True
        Me.optPart.Text = "Part"
        Me.optPart.UseVisualStyleBackColor = True
        '
        'grpType
        '
        Me.grpType.Controls.Add(Me.optPart)
        Me.grpType.Controls.Add(Me.optCategory)
        Me.grpType.Controls.Add(Me.picNew)
        Me.grpType.Location = New System.Drawing.Point(12, 12)
        Me.grpType.Name = "grpType"
        Me.grpType.Size = New System.Drawing.Size(301, 48)
        Me.grpType.TabIndex = 0
        Me.grpType.TabStop = False
        Me.grpType.Text = "Create New"
        '
        'picNew
        '
        Me.picNew.Location = New System.Drawing.Point(279, 20)
        Me.picNew.Name = "picNew"
        Me.picNew.Size = New System.Drawing.Size(16, 16)
        Me.picNew.TabIndex = 3
        Me.picNew.TabStop = False
        '
        'grpCategory
        '
        Me.grpCategory.Controls.Add(Me.btnCategoryUp)
        Me.grpCategory.Controls.Add(Me.lblCategory)
        Me.grpCategory.Controls.Add(Me.picCategoryIcon)
        Me.grpCategory.Location = New System.Drawing.Point(12, 66)
        Me.grpCategory.Name = "grpCategory"
        Me.grpCategory.Size = New System.Drawing.Size(301, 50)
        Me.grpCategory.TabIndex = 1
        Me.grpCategory.TabStop = False
        Me.grpCategory.Text = "In"
        '
        'btnCategoryUp
        '
        Me.btnCategoryUp.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.btnCategoryUp.Image = My.Resources.Resources.folder_up
        Me.btnCategoryUp.Location = New System.Drawing.Point(272, 16)
        Me.btnCategoryUp.Name = "btnCategoryUp"
        Me.btnCategoryUp.Size = New System.Drawing.Size(23, 23)
        Me.btnCategoryUp.TabIndex = 1
        Me.ToolTip1.SetToolTip(Me.btnCategoryUp, "Select Parent Folder")
        Me.btnCategoryUp.UseVisualStyleBackColor = True
        '
        'lblCategory
        '
        Me.lblCategory.Location = New System.Drawing.Point(28, 19)
        Me.lblCategory.Name = "lblCategory"
        Me.lblCategory.Size = New System.Drawing.Size(238, 16)
        Me.lblCategory.TabIndex = 0
        Me.lblCategory.Text = "Folder"
        Me.lblCategory.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'picCategoryIcon
        '
        Me.picCategoryIcon.Image = My.Resources.Resources.Folder_Closed__16_X_16_
        Me.picCategoryIcon.Location = New System.Drawing.Point(6, 19)
        Me.picCategoryIcon.Name = "picCategoryIcon"
        Me.picCategoryIcon.Size = New System.Drawing.Size(16, 16)
        Me.picCategoryIcon.TabIndex = 3
        Me.picCategoryIcon.TabStop = False
        '
        'lblName
        '
        Me.lblName.AutoSize = True
        Me.lblName.Location = New System.Drawing.Point(12, 215)
        Me.lblName.Name = "lblName"
        Me.lblName.Size = New System.Drawing.Size(38, 13)
        Me.lblName.TabIndex = 3
        Me.lblName.Text = "Name:"
        '
        'txtName
        '
        Me.txtName.Location = New System.Drawing.Point(56, 212)
        Me.txtName.Name = "txtName"
        Me.txtName.Size = New System.Drawing.Size(176, 20)
        Me.txtName.TabIndex = 4
        '
        'grpSupplier
        '
        Me.grpSupplier.Controls.Add(Me.btnSupplierAdd)
        Me.grpSupplier.Controls.Add(Me.cboSupplier)
        Me.grpSupplier.Controls.Add(Me.chkAddSupplier)
        Me.grpSupplier.Location = New System.Drawing.Point(12, 122)
        Me.grpSupplier.Name = "grpSupplier"
        Me.grpSupplier.Size = New System.Drawing.Size(301, 76)
        Me.grpSupplier.TabIndex = 2
        Me.grpSupplier.TabStop = False
        Me.grpSupplier.Text = "Default Supplier"
        '
        'chkAddSupplier
        '
        Me.chkAddSupplier.AutoSize = True
        Me.chkAddSupplier.Location = New System.Drawing.Point(6, 19)
        Me.chkAddSupplier.Name = "chkAddSupplier"
        Me.chkAddSupplier.Size = New System.Drawing.Size(179, 17)
        Me.chkAddSupplier.TabIndex = 0
        Me.chkAddSupplier.Text = "Add a default supplier to the part"
        Me.chkAddSupplier.UseVisualStyleBackColor = True
        '
        'cboSupplier
        '
        Me.cboSupplier.DisplayMember = "Name"
        Me.cboSupplier.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboSupplier.Enabled = False
        Me.cboSupplier.FormattingEnabled = True
        Me.cboSupplier.Location = New System.Drawing.Point(6, 42)
        Me.cboSupplier.Name = "cboSupplier"
        Me.cboSupplier.Size = New System.Drawing.Size(260, 21)
        Me.cboSupplier.TabIndex = 1
        '
        'btnSupplierAdd
        '
        Me.btnSupplierAdd.Enabled = False
        Me.btnSupplierAdd.Image = My.Resources.Resources.truck
        Me.btnSupplierAdd.Location = New System.Drawing.Point(272, 40)
        Me.btnSupplierAdd.Name = "btnSupplierAdd"
        Me.btnSupplierAdd.Size = New System.Drawing.Size(23, 23)
        Me.btnSupplierAdd.TabIndex = 2
        Me.ToolTip1.SetToolTip(Me.btnSupplierAdd, "Add / Find Supplier")
        Me.btnSupplierAdd.UseVisualStyleBackColor = True
        '
        'frmInvCreationAssistant
        '
        Me.AcceptButton = Me.btnCreate
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(325, 248)
        Me.Controls.Add(Me.grpSupplier)
        Me.Controls.Add(Me.txtName)
        Me.Controls.Add(Me.lblName)
        Me.Controls.Add(Me.grpCategory)
        Me.Controls.Add(Me.grpType)
        Me.Controls.Add(Me.btnCreate)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmInvCreationAssistant"
        Me.Text = "Inventory Creation Assistant"
        Me.grpType.ResumeLayout(False)
        Me.grpType.PerformLayout()
        CType(Me.picNew, System.ComponentModel.ISupportInitialize).EndInit()
        Me.grpCategory.ResumeLayout(False)
        CType(Me.picCategoryIcon, System.ComponentModel.ISupportInitialize).EndInit()
        Me.grpSupplier.ResumeLayout(False)
        Me.grpSupplier.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents btnCreate As System.Windows.Forms.Button
    Friend WithEvents optCategory As System.Windows.Forms.RadioButton
    Friend WithEvents optPart As System.Windows.Forms.RadioButton
    Friend WithEvents grpType As System.Windows.Forms.GroupBox
    Friend WithEvents grpCategory As System.Windows.Forms.GroupBox
    Friend WithEvents btnCategoryUp As System.Windows.Forms.Button
    Friend WithEvents lblCategory As System.Windows.Forms.Label
    Friend WithEvents picCategoryIcon As System.Windows.Forms.PictureBox
    Friend WithEvents lblName As System.Windows.Forms.Label
    Friend WithEvents txtName As System.Windows.Forms.TextBox
    Friend WithEvents picNew As System.Windows.Forms.PictureBox
    Friend WithEvents grpSupplier As System.Windows.Forms.GroupBox
    Friend WithEvents cboSupplier As System.Windows.Forms.ComboBox
    Friend WithEvents chkAddSupplier As System.Windows.Forms.CheckBox
    Friend WithEvents btnSupplierAdd As System.Windows.Forms.Button
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
End Class

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class PartData
    Inherits System.Windows.Forms.UserControl

    'UserControl overrides dispose to clean up the component list.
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(PartData))
        Me.ttHelp = New System.Windows.Forms.ToolTip(Me.components)
        Me.tc = New System.Windows.Forms.TabControl
        Me.tpPart = New System.Windows.Forms.TabPage
        Me.grpAdvanced = New System.Windows.Forms.GroupBox
        Me.chkVirtual = New System.Windows.Forms.CheckBox
        Me.txtAStock = New NumberBox.NumberBox
        Me.lblAStock = New System.Windows.Forms.Label
        Me.txtLowStock = New NumberBox.NumberBox
        Me.txtReserveStock = New NumberBox.NumberBox
        Me.Label10 = New System.Windows.Forms.Label
        Me.Label12 = New System.Windows.Forms.Label
        Me.cboTag = New System.Windows.Forms.ComboBox
        Me.lblTag = New System.Windows.Forms.Label
        Me.txtCode = New System.Windows.Forms.TextBox
        Me.lblCode = New System.Windows.Forms.Label
        Me.txtDescription = New System.Windows.Forms.TextBox
        Me.txtStock = New NumberBox.NumberBox
        Me.lblStock = New System.Windows.Forms.Label
        Me.lblDescription = New System.Windows.Forms.Label
        Me.txtNotes = New System.Windows.Forms.TextBox
        Me.lblNotes = New System.Windows.Forms.Label
        Me.tpSupplier = New System.Windows.Forms.TabPage
        Me.chkMOQAppliesIncrementally = New System.Windows.Forms.CheckBox
        Me.Label2 = New System.Windows.Forms.Label
        Me.txtTotalCostAtMOQ = New NumberBox.NumberBox
        Me.Label1 = New System.Windows.Forms.Label
        Me.txtMOQ = New NumberBox.NumberBox
        Me.lblSupplierNotes = New System.Windows.Forms.Label
        Me.txtSupplierNotes = New System.Windows.Forms.TextBox
        Me.txtSupplierCode = New System.Windows.Forms.TextBox
        Me.lblSupplierCode = New System.Windows.Forms.Label
        Me.lblCost = New System.Windows.Forms.Label
        Me.txtCost = New NumberBox.NumberBox
        Me.lstSuppliers = New System.Windows.Forms.ListBox
        Me.tpAssembly = New System.Windows.Forms.TabPage
        Me.lblAssemblyNotes = New System.Windows.Forms.Label
        Me.txtAssemblyNotes = New System.Windows.Forms.TextBox
        Me.lblThisAStock = New System.Windows.Forms.Label
        Me.chkOptionalDefault = New System.Windows.Forms.CheckBox
        Me.chkOptional = New System.Windows.Forms.CheckBox
        Me.lblQuantity = New System.Windows.Forms.Label
        Me.txtThisAStock = New NumberBox.NumberBox
        Me.txtQuantity = New NumberBox.NumberBox
        Me.txtName = New System.Windows.Forms.TextBox
        Me.lblName = New System.Windows.Forms.Label
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.btnStockAdj = New System.Windows.Forms.Button
        Me.PictureBox2 = New System.Windows.Forms.PictureBox
        Me.PictureBox1 = New System.Windows.Forms.PictureBox
        Me.PictureBox5 = New System.Windows.Forms.PictureBox
        Me.PictureBox4 = New System.Windows.Forms.PictureBox
        Me.PictureBox3 = New System.Windows.Forms.PictureBox
        Me.PictureBox13 = New System.Windows.Forms.PictureBox
        Me.PictureBox12 = New System.Windows.Forms.PictureBox
        Me.PictureBox6 = New System.Windows.Forms.PictureBox
        Me.btnSupplierRemove = New System.Windows.Forms.Button
        Me.btnSuppliers = New System.Windows.Forms.Button
        Me.btnSupplierUp = New System.Windows.Forms.Button
        Me.btnSupplierDown = New System.Windows.Forms.Button
        Me.PictureBox10 = New System.Windows.Forms.PictureBox
        Me.PictureBox9 = New System.Windows.Forms.PictureBox
        Me.PictureBox8 = New System.Windows.Forms.PictureBox
        Me.PictureBox7 = New System.Windows.Forms.PictureBox
        Me.tc.SuspendLayout()
        Me.tpPart.SuspendLayout()
        Me.grpAdvanced.SuspendLayout()
        Me.tpSupplier.SuspendLayout()
        Me.tpAssembly.SuspendLayout()
        CType(Me.PictureBox2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox5, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox4, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox3, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox13, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox12, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox6, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox10, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox9, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox8, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox7, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'ttHelp
        '
        Me.ttHelp.AutoPopDelay = 0
        Me.ttHelp.InitialDelay = 500
        Me.ttHelp.IsBalloon = True
        Me.ttHelp.ReshowDelay = 100
        Me.ttHelp.ShowAlways = True
        Me.ttHelp.ToolTipIcon = System.Windows.Forms.ToolTipIcon.Info
        Me.ttHelp.ToolTipTitle = "Help"
        '
        'tc
        '
        Me.tc.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.tc.Controls.Add(Me.tpPart)
        Me.tc.Controls.Add(Me.tpSupplier)
        Me.tc.Controls.Add(Me.tpAssembly)
        Me.tc.ItemSize = New System.Drawing.Size(30, 18)
        Me.tc.Location = New System.Drawing.Point(0, 42)
        Me.tc.Name = "tc"
        Me.tc.SelectedIndex = 0
        Me.tc.Size = New System.Drawing.Size(183, 458)
        Me.tc.TabIndex = 2
        '
        'tpPart
        '
        Me.tpPart.Controls.Add(Me.btnStockAdj)
        Me.tpPart.Controls.Add(Me.PictureBox2)
        Me.tpPart.Controls.Add(Me.PictureBox1)
        Me.tpPart.Controls.Add(Me.grpAdvanced)
        Me.tpPart.Controls.Add(Me.cboTag)
        Me.tpPart.Controls.Add(Me.lblTag)
        Me.tpPart.Controls.Add(Me.txtCode)
        Me.tpPart.Controls.Add(Me.lblCode)
        Me.tpPart.Controls.Add(Me.txtDescription)
        Me.tpPart.Controls.Add(Me.txtStock)
        Me.tpPart.Controls.Add(Me.lblStock)
        Me.tpPart.Controls.Add(Me.lblDescription)
        Me.tpPart.Controls.Add(Me.txtNotes)
        Me.tpPart.Controls.Add(Me.lblNotes)
        Me.tpPart.Location = New System.Drawing.Point(4, 22)
        Me.tpPart.Name = "tpPart"
        Me.tpPart.Padding = New System.Windows.Forms.Padding(3)
        Me.tpPart.Size = New System.Drawing.Size(175, 432)
        Me.tpPart.TabIndex = 0
        Me.tpPart.Text = "Part"
        Me.tpPart.UseVisualStyleBackColor = True
        '
        'grpAdvanced
        '
        Me.grpAdvanced.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.grpAdvanced.Controls.Add(Me.PictureBox5)
        Me.grpAdvanced.Controls.Add(Me.PictureBox4)
        Me.grpAdvanced.Controls.Add(Me.PictureBox3)
        Me.grpAdvanced.Controls.Add(Me.chkVirtual)
        Me.grpAdvanced.Controls.Add(Me.txtAStock)
        Me.grpAdvanced.Controls.Add(Me.lblAStock)
        Me.grpAdvanced.Controls.Add(Me.txtLowStock)
        Me.grpAdvanced.Controls.Add(Me.txtReserveStock)
        Me.grpAdvanced.Controls.Add(Me.Label10)
        Me.grpAdvanced.Controls.Add(Me.Label12)
        Me.grpAdvanced.Location = New System.Drawing.Point(0, 214)
        Me.grpAdvanced.Name = "grpAdvanced"
        Me.grpAdvanced.Size = New System.Drawing.Size(175, 120)
        Me.grpAdvanced.TabIndex = 10
        Me.grpAdvanced.TabStop = False
        Me.grpAdvanced.Text = "Advanced"
        '
        'chkVirtual
        '
        Me.chkVirtual.AutoSize = True
        Me.chkVirtual.Location = New System.Drawing.Point(3, 19)
        Me.chkVirtual.Name = "chkVirtual"
        Me.chkVirtual.Size = New System.Drawing.Size(77, 17)
        Me.chkVirtual.TabIndex = 0
        Me.chkVirtual.Text = "Virtual Part"
        Me.chkVirtual.UseVisualStyleBackColor = True
        '
        'txtAStock
        '
        Me.txtAStock.AllowDecimal = True
        Me.txtAStock.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtAStock.Limit = NumberBox.NumberBox.MinMaxType.None
        Me.txtAStock.Location = New System.Drawing.Point(2, 94)
        Me.txtAStock.Max = 0
        Me.txtAStock.Min = 0
        Me.txtAStock.Name = "txtAStock"
        Me.txtAStock.ReadOnly = True
        Me.txtAStock.Size = New System.Drawing.Size(170, 20)
        Me.txtAStock.TabIndex = 10
        Me.txtAStock.Text = "0"
        Me.txtAStock.Value = 0
        '
        'lblAStock
        '
        Me.lblAStock.AutoSize = True
        Me.lblAStock.Location = New System.Drawing.Point(-1, 78)
        Me.lblAStock.Name = "lblAStock"
        Me.lblAStock.Size = New System.Drawing.Size(116, 13)
        Me.lblAStock.TabIndex = 8
        Me.lblAStock.Text = "Total Assembled Stock"
        '
        'txtLowStock
        '
        Me.txtLowStock.AllowDecimal = True
        Me.txtLowStock.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtLowStock.Limit = NumberBox.NumberBox.MinMaxType.None
        Me.txtLowStock.Location = New System.Drawing.Point(2, 94)
        Me.txtLowStock.Max = 0
        Me.txtLowStock.Min = 0
        Me.txtLowStock.Name = "txtLowStock"
        Me.txtLowStock.Size = New System.Drawing.Size(170, 20)
        Me.txtLowStock.TabIndex = 7
        Me.txtLowStock.Text = "0"
        Me.txtLowStock.Value = 0
        Me.txtLowStock.Visible = False
        '
        'txtReserveStock
        '
        Me.txtReserveStock.AllowDecimal = True
        Me.txtReserveStock.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtReserveStock.Limit = NumberBox.NumberBox.MinMaxType.None
        Me.txtReserveStock.Location = New System.Drawing.Point(2, 55)
        Me.txtReserveStock.Max = 0
        Me.txtReserveStock.Min = 0
        Me.txtReserveStock.Name = "txtReserveStock"
        Me.txtReserveStock.Size = New System.Drawing.Size(170, 20)
        Me.txtReserveStock.TabIndex = 4
        Me.txtReserveStock.Text = "0"
        Me.txtReserveStock.Value = 0
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.Location = New System.Drawing.Point(-1, 39)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(107, 13)
        Me.Label10.TabIndex = 2
        Me.Label10.Text = "Reserve Stock Level"
        '
        'Label12
        '
        Me.Label12.AutoSize = True
        Me.Label12.Location = New System.Drawing.Point(-1, 78)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(87, 13)
        Me.Label12.TabIndex = 5
        Me.Label12.Text = "Low Stock Level"
        Me.Label12.Visible = False
        '
        'cboTag
        '
        Me.cboTag.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cboTag.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboTag.FormattingEnabled = True
        Me.cboTag.Items.AddRange(New Object() {"(None)", "Red", "Green", "Blue", "Orange", "Grey", "Purple"})
        Me.cboTag.Location = New System.Drawing.Point(0, 148)
        Me.cboTag.Name = "cboTag"
        Me.cboTag.Size = New System.Drawing.Size(175, 21)
        Me.cboTag.TabIndex = 7
        '
        'lblTag
        '
        Me.lblTag.AutoSize = True
        Me.lblTag.Location = New System.Drawing.Point(-3, 132)
        Me.lblTag.Name = "lblTag"
        Me.lblTag.Size = New System.Drawing.Size(59, 13)
        Me.lblTag.TabIndex = 5
        Me.lblTag.Text = "Colour Tag"
        '
        'txtCode
        '
        Me.txtCode.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtCode.Location = New System.Drawing.Point(0, 188)
        Me.txtCode.MaxLength = 100
        Me.txtCode.Name = "txtCode"
        Me.txtCode.Size = New System.Drawing.Size(175, 20)
        Me.txtCode.TabIndex = 9
        '
        'lblCode
        '
        Me.lblCode.AutoSize = True
        Me.lblCode.Location = New System.Drawing.Point(-3, 172)
        Me.lblCode.Name = "lblCode"
        Me.lblCode.Size = New System.Drawing.Size(98, 13)
        Me.lblCode.TabIndex = 8
        Me.lblCode.Text = "Manufacturer Code"
        '
        'txtDescription
        '
        Me.txtDescription.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtDescription.Location = New System.Drawing.Point(0, 19)
        Me.txtDescription.MaxLength = 2000
        Me.txtDescription.Multiline = True
        Me.txtDescription.Name = "txtDescription"
        Me.txtDescription.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.txtDescription.Size = New System.Drawing.Size(175, 71)
        Me.txtDescription.TabIndex = 1
        '
        'txtStock
        '
        Me.txtStock.AllowDecimal = True
        Me.txtStock.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtStock.Limit = NumberBox.NumberBox.MinMaxType.None
        Me.txtStock.Location = New System.Drawing.Point(0, 109)
        Me.txtStock.Max = 0
        Me.txtStock.Min = 0
        Me.txtStock.Name = "txtStock"
        Me.txtStock.ReadOnly = True
        Me.txtStock.Size = New System.Drawing.Size(152, 20)
        Me.txtStock.TabIndex = 4
        Me.txtStock.Text = "0"
        Me.txtStock.Value = 0
        '
        'lblStock
        '
        Me.lblStock.AutoSize = True
        Me.lblStock.Location = New System.Drawing.Point(-3, 93)
        Me.lblStock.Name = "lblStock"
        Me.lblStock.Size = New System.Drawing.Size(35, 13)
        Me.lblStock.TabIndex = 2
        Me.lblStock.Text = "Stock"
        '
        'lblDescription
        '
        Me.lblDescription.AutoSize = True
        Me.lblDescription.Location = New System.Drawing.Point(-3, 3)
        Me.lblDescription.Name = "lblDescription"
        Me.lblDescription.Size = New System.Drawing.Size(60, 13)
        Me.lblDescription.TabIndex = 0
        Me.lblDescription.Text = "Description"
        '
        'txtNotes
        '
        Me.txtNotes.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtNotes.Location = New System.Drawing.Point(0, 353)
        Me.txtNotes.MaxLength = 2000
        Me.txtNotes.MinimumSize = New System.Drawing.Size(4, 40)
        Me.txtNotes.Multiline = True
        Me.txtNotes.Name = "txtNotes"
        Me.txtNotes.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.txtNotes.Size = New System.Drawing.Size(175, 79)
        Me.txtNotes.TabIndex = 12
        '
        'lblNotes
        '
        Me.lblNotes.AutoSize = True
        Me.lblNotes.Location = New System.Drawing.Point(-3, 337)
        Me.lblNotes.Name = "lblNotes"
        Me.lblNotes.Size = New System.Drawing.Size(63, 13)
        Me.lblNotes.TabIndex = 11
        Me.lblNotes.Text = "Notes (Part)"
        '
        'tpSupplier
        '
        Me.tpSupplier.Controls.Add(Me.chkMOQAppliesIncrementally)
        Me.tpSupplier.Controls.Add(Me.Label2)
        Me.tpSupplier.Controls.Add(Me.txtTotalCostAtMOQ)
        Me.tpSupplier.Controls.Add(Me.Label1)
        Me.tpSupplier.Controls.Add(Me.txtMOQ)
        Me.tpSupplier.Controls.Add(Me.lblSupplierNotes)
        Me.tpSupplier.Controls.Add(Me.txtSupplierNotes)
        Me.tpSupplier.Controls.Add(Me.txtSupplierCode)
        Me.tpSupplier.Controls.Add(Me.lblSupplierCode)
        Me.tpSupplier.Controls.Add(Me.lblCost)
        Me.tpSupplier.Controls.Add(Me.txtCost)
        Me.tpSupplier.Controls.Add(Me.PictureBox13)
        Me.tpSupplier.Controls.Add(Me.PictureBox12)
        Me.tpSupplier.Controls.Add(Me.PictureBox6)
        Me.tpSupplier.Controls.Add(Me.lstSuppliers)
        Me.tpSupplier.Controls.Add(Me.btnSupplierRemove)
        Me.tpSupplier.Controls.Add(Me.btnSuppliers)
        Me.tpSupplier.Controls.Add(Me.btnSupplierUp)
        Me.tpSupplier.Controls.Add(Me.btnSupplierDown)
        Me.tpSupplier.Location = New System.Drawing.Point(4, 22)
        Me.tpSupplier.Name = "tpSupplier"
        Me.tpSupplier.Padding = New System.Windows.Forms.Padding(3)
        Me.tpSupplier.Size = New System.Drawing.Size(175, 432)
        Me.tpSupplier.TabIndex = 1
        Me.tpSupplier.Text = "Suppliers"
        Me.tpSupplier.UseVisualStyleBackColor = True
        '
        'chkMOQAppliesIncrementally
        '
        Me.chkMOQAppliesIncrementally.AutoSize = True
        Me.chkMOQAppliesIncrementally.Checked = True
        Me.chkMOQAppliesIncrementally.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkMOQAppliesIncrementally.Location = New System.Drawing.Point(0, 260)
        Me.chkMOQAppliesIncrementally.Name = "chkMOQAppliesIncrementally"
        Me.chkMOQAppliesIncrementally.Size = New System.Drawing.Size(153, 17)
        Me.chkMOQAppliesIncrementally.TabIndex = 13
        Me.chkMOQAppliesIncrementally.Text = "MOQ Applies Incrementally"
        Me.chkMOQAppliesIncrementally.UseVisualStyleBackColor = True
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(-3, 218)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(95, 13)
        Me.Label2.TabIndex = 11
        Me.Label2.Text = "Total Cost at MOQ"
        '
        'txtTotalCostAtMOQ
        '
        Me.txtTotalCostAtMOQ.AllowDecimal = True
        Me.txtTotalCostAtMOQ.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtTotalCostAtMOQ.Limit = NumberBox.NumberBox.MinMaxType.None
        Me.txtTotalCostAtMOQ.Location = New System.Drawing.Point(0, 234)
        Me.txtTotalCostAtMOQ.Max = 0
        Me.txtTotalCostAtMOQ.Min = 0
        Me.txtTotalCostAtMOQ.Name = "txtTotalCostAtMOQ"
        Me.txtTotalCostAtMOQ.Size = New System.Drawing.Size(175, 20)
        Me.txtTotalCostAtMOQ.TabIndex = 12
        Me.txtTotalCostAtMOQ.Text = "0"
        Me.txtTotalCostAtMOQ.Value = 0
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(-3, 179)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(119, 13)
        Me.Label1.TabIndex = 9
        Me.Label1.Text = "Minimum Order Quantity"
        '
        'txtMOQ
        '
        Me.txtMOQ.AllowDecimal = True
        Me.txtMOQ.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtMOQ.Limit = NumberBox.NumberBox.MinMaxType.None
        Me.txtMOQ.Location = New System.Drawing.Point(0, 195)
        Me.txtMOQ.Max = 0
        Me.txtMOQ.Min = 0
        Me.txtMOQ.Name = "txtMOQ"
        Me.txtMOQ.Size = New System.Drawing.Size(175, 20)
        Me.txtMOQ.TabIndex = 10
        Me.txtMOQ.Text = "0"
        Me.txtMOQ.Value = 0
        '
        'lblSupplierNotes
        '
        Me.lblSupplierNotes.AutoSize = True
        Me.lblSupplierNotes.Location = New System.Drawing.Point(-3, 280)
        Me.lblSupplierNotes.Name = "lblSupplierNotes"
        Me.lblSupplierNotes.Size = New System.Drawing.Size(104, 13)
        Me.lblSupplierNotes.TabIndex = 14
        Me.lblSupplierNotes.Text = "Notes (Supplier Part)"
        '
        'txtSupplierNotes
        '
        Me.txtSupplierNotes.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtSupplierNotes.Location = New System.Drawing.Point(0, 296)
        Me.txtSupplierNotes.Multiline = True
        Me.txtSupplierNotes.Name = "txtSupplierNotes"
        Me.txtSupplierNotes.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.txtSupplierNotes.Size = New System.Drawing.Size(175, 136)
        Me.txtSupplierNotes.TabIndex = 15
        '
        'txtSupplierCode
        '
        Me.txtSupplierCode.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtSupplierCode.Location = New System.Drawing.Point(0, 156)
        Me.txtSupplierCode.Name = "txtSupplierCode"
        Me.txtSupplierCode.Size = New System.Drawing.Size(175, 20)
        Me.txtSupplierCode.TabIndex = 8
        '
        'lblSupplierCode
        '
        Me.lblSupplierCode.AutoSize = True
        Me.lblSupplierCode.Location = New System.Drawing.Point(-3, 140)
        Me.lblSupplierCode.Name = "lblSupplierCode"
        Me.lblSupplierCode.Size = New System.Drawing.Size(73, 13)
        Me.lblSupplierCode.TabIndex = 7
        Me.lblSupplierCode.Text = "Supplier Code"
        '
        'lblCost
        '
        Me.lblCost.AutoSize = True
        Me.lblCost.Location = New System.Drawing.Point(-3, 101)
        Me.lblCost.Name = "lblCost"
        Me.lblCost.Size = New System.Drawing.Size(28, 13)
        Me.lblCost.TabIndex = 5
        Me.lblCost.Text = "Cost"
        '
        'txtCost
        '
        Me.txtCost.AllowDecimal = True
        Me.txtCost.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtCost.Limit = NumberBox.NumberBox.MinMaxType.None
        Me.txtCost.Location = New System.Drawing.Point(0, 117)
        Me.txtCost.Max = 0
        Me.txtCost.Min = 0
        Me.txtCost.Name = "txtCost"
        Me.txtCost.Size = New System.Drawing.Size(175, 20)
        Me.txtCost.TabIndex = 6
        Me.txtCost.Text = "0"
        Me.txtCost.Value = 0
        '
        'lstSuppliers
        '
        Me.lstSuppliers.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lstSuppliers.FormattingEnabled = True
        Me.lstSuppliers.Location = New System.Drawing.Point(0, 3)
        Me.lstSuppliers.Name = "lstSuppliers"
        Me.lstSuppliers.Size = New System.Drawing.Size(155, 95)
        Me.lstSuppliers.TabIndex = 0
        '
        'tpAssembly
        '
        Me.tpAssembly.Controls.Add(Me.PictureBox10)
        Me.tpAssembly.Controls.Add(Me.PictureBox9)
        Me.tpAssembly.Controls.Add(Me.PictureBox8)
        Me.tpAssembly.Controls.Add(Me.PictureBox7)
        Me.tpAssembly.Controls.Add(Me.lblAssemblyNotes)
        Me.tpAssembly.Controls.Add(Me.txtAssemblyNotes)
        Me.tpAssembly.Controls.Add(Me.lblThisAStock)
        Me.tpAssembly.Controls.Add(Me.chkOptionalDefault)
        Me.tpAssembly.Controls.Add(Me.chkOptional)
        Me.tpAssembly.Controls.Add(Me.lblQuantity)
        Me.tpAssembly.Controls.Add(Me.txtThisAStock)
        Me.tpAssembly.Controls.Add(Me.txtQuantity)
        Me.tpAssembly.Location = New System.Drawing.Point(4, 22)
        Me.tpAssembly.Name = "tpAssembly"
        Me.tpAssembly.Size = New System.Drawing.Size(175, 432)
        Me.tpAssembly.TabIndex = 2
        Me.tpAssembly.Text = "Assembly"
        Me.tpAssembly.UseVisualStyleBackColor = True
        '
        'lblAssemblyNotes
        '
        Me.lblAssemblyNotes.AutoSize = True
        Me.lblAssemblyNotes.Location = New System.Drawing.Point(-3, 118)
        Me.lblAssemblyNotes.Name = "lblAssemblyNotes"
        Me.lblAssemblyNotes.Size = New System.Drawing.Size(110, 13)
        Me.lblAssemblyNotes.TabIndex = 10
        Me.lblAssemblyNotes.Text = "Notes (Assembly Part)"
        '
        'txtAssemblyNotes
        '
        Me.txtAssemblyNotes.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtAssemblyNotes.Location = New System.Drawing.Point(0, 134)
        Me.txtAssemblyNotes.Multiline = True
        Me.txtAssemblyNotes.Name = "txtAssemblyNotes"
        Me.txtAssemblyNotes.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.txtAssemblyNotes.Size = New System.Drawing.Size(175, 298)
        Me.txtAssemblyNotes.TabIndex = 11
        '
        'lblThisAStock
        '
        Me.lblThisAStock.AutoSize = True
        Me.lblThisAStock.Location = New System.Drawing.Point(-3, 79)
        Me.lblThisAStock.Name = "lblThisAStock"
        Me.lblThisAStock.Size = New System.Drawing.Size(127, 13)
        Me.lblThisAStock.TabIndex = 7
        Me.lblThisAStock.Text = "Stock in Parent Assembly"
        '
        'chkOptionalDefault
        '
        Me.chkOptionalDefault.AutoSize = True
        Me.chkOptionalDefault.Enabled = False
        Me.chkOptionalDefault.Location = New System.Drawing.Point(0, 59)
        Me.chkOptionalDefault.Name = "chkOptionalDefault"
        Me.chkOptionalDefault.Size = New System.Drawing.Size(112, 17)
        Me.chkOptionalDefault.TabIndex = 5
        Me.chkOptionalDefault.Text = "Include by Default"
        Me.chkOptionalDefault.UseVisualStyleBackColor = True
        '
        'chkOptional
        '
        Me.chkOptional.AutoSize = True
        Me.chkOptional.Location = New System.Drawing.Point(0, 45)
        Me.chkOptional.Name = "chkOptional"
        Me.chkOptional.Size = New System.Drawing.Size(65, 17)
        Me.chkOptional.TabIndex = 3
        Me.chkOptional.Text = "Optional"
        Me.chkOptional.UseVisualStyleBackColor = True
        '
        'lblQuantity
        '
        Me.lblQuantity.AutoSize = True
        Me.lblQuantity.Location = New System.Drawing.Point(-3, 3)
        Me.lblQuantity.Name = "lblQuantity"
        Me.lblQuantity.Size = New System.Drawing.Size(74, 13)
        Me.lblQuantity.TabIndex = 0
        Me.lblQuantity.Text = "Quantity Used"
        '
        'txtThisAStock
        '
        Me.txtThisAStock.AllowDecimal = True
        Me.txtThisAStock.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtThisAStock.Limit = NumberBox.NumberBox.MinMaxType.None
        Me.txtThisAStock.Location = New System.Drawing.Point(0, 95)
        Me.txtThisAStock.Max = 0
        Me.txtThisAStock.Min = 0
        Me.txtThisAStock.Name = "txtThisAStock"
        Me.txtThisAStock.Size = New System.Drawing.Size(175, 20)
        Me.txtThisAStock.TabIndex = 9
        Me.txtThisAStock.Text = "0"
        Me.txtThisAStock.Value = 0
        '
        'txtQuantity
        '
        Me.txtQuantity.AllowDecimal = True
        Me.txtQuantity.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtQuantity.Limit = NumberBox.NumberBox.MinMaxType.GreaterThanZero
        Me.txtQuantity.Location = New System.Drawing.Point(0, 19)
        Me.txtQuantity.Max = 0
        Me.txtQuantity.Min = 0
        Me.txtQuantity.Name = "txtQuantity"
        Me.txtQuantity.Size = New System.Drawing.Size(175, 20)
        Me.txtQuantity.TabIndex = 2
        Me.txtQuantity.Text = "0"
        Me.txtQuantity.Value = 0
        '
        'txtName
        '
        Me.txtName.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtName.Location = New System.Drawing.Point(0, 16)
        Me.txtName.MaxLength = 100
        Me.txtName.Name = "txtName"
        Me.txtName.Size = New System.Drawing.Size(183, 20)
        Me.txtName.TabIndex = 1
        '
        'lblName
        '
        Me.lblName.AutoSize = True
        Me.lblName.Location = New System.Drawing.Point(-3, 0)
        Me.lblName.Name = "lblName"
        Me.lblName.Size = New System.Drawing.Size(35, 13)
        Me.lblName.TabIndex = 0
        Me.lblName.Text = "Name"
        '
        'btnStockAdj
        '
        Me.btnStockAdj.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnStockAdj.Image = My.Resources.Resources.plus_minus
        Me.btnStockAdj.Location = New System.Drawing.Point(153, 108)
        Me.btnStockAdj.Name = "btnStockAdj"
        Me.btnStockAdj.Size = New System.Drawing.Size(23, 22)
        Me.btnStockAdj.TabIndex = 14
        Me.btnStockAdj.UseVisualStyleBackColor = True
        '
        'PictureBox2
        '
        Me.PictureBox2.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.PictureBox2.Cursor = System.Windows.Forms.Cursors.Hand
        Me.PictureBox2.Image = My.Resources.Resources.question_grey
        Me.PictureBox2.Location = New System.Drawing.Point(159, 132)
        Me.PictureBox2.Name = "PictureBox2"
        Me.PictureBox2.Size = New System.Drawing.Size(16, 16)
        Me.PictureBox2.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.PictureBox2.TabIndex = 13
        Me.PictureBox2.TabStop = False
        Me.ttHelp.SetToolTip(Me.PictureBox2, resources.GetString("PictureBox2.ToolTip"))
        '
        'PictureBox1
        '
        Me.PictureBox1.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.PictureBox1.Cursor = System.Windows.Forms.Cursors.Hand
        Me.PictureBox1.Image = My.Resources.Resources.question_grey
        Me.PictureBox1.Location = New System.Drawing.Point(159, 93)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(16, 16)
        Me.PictureBox1.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.PictureBox1.TabIndex = 13
        Me.PictureBox1.TabStop = False
        Me.ttHelp.SetToolTip(Me.PictureBox1, "Amount of loose stock of this part.")
        '
        'PictureBox5
        '
        Me.PictureBox5.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.PictureBox5.Cursor = System.Windows.Forms.Cursors.Hand
        Me.PictureBox5.Image = My.Resources.Resources.question_grey
        Me.PictureBox5.Location = New System.Drawing.Point(156, 78)
        Me.PictureBox5.Name = "PictureBox5"
        Me.PictureBox5.Size = New System.Drawing.Size(16, 16)
        Me.PictureBox5.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.PictureBox5.TabIndex = 13
        Me.PictureBox5.TabStop = False
        Me.ttHelp.SetToolTip(Me.PictureBox5, "The sum of all stock of this part which has been assembled, in any assembly." & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "See ""Stock in Parent Assembly"" o" & _
                "n the ""Assembly"" tab." & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "(To see the ""Assembly"", the part must be selected in an assembly)." & _
                "")
        '
        'PictureBox4
        '
        Me.PictureBox4.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.PictureBox4.Cursor = System.Windows.Forms.Cursors.Hand
        Me.PictureBox4.Image = My.Resources.Resources.question_grey
        Me.PictureBox4.Location = New System.Drawing.Point(156, 39)
        Me.PictureBox4.Name = "PictureBox4"
        Me.PictureBox4.Size = New System.Drawing.Size(16, 16)
        Me.PictureBox4.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.PictureBox4.TabIndex = 13
        Me.PictureBox4.TabStop = False
        Me.ttHelp.SetToolTip(Me.PictureBox4, "Sets a reserve level of stock which should always be retained" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "(for emergency use, spares, etc)." & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "This is taken" & _
                " into account when generating a shopping list.")
        '
        'PictureBox3
        '
        Me.PictureBox3.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.PictureBox3.Cursor = System.Windows.Forms.Cursors.Hand
        Me.PictureBox3.Image = My.Resources.Resources.question_grey
        Me.PictureBox3.Location = New System.Drawing.Point(156, 19)
        Me.PictureBox3.Name = "PictureBox3"
        Me.PictureBox3.Size = New System.Drawing.Size(16, 16)
        Me.PictureBox3.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.PictureBox3.TabIndex = 13
        Me.PictureBox3.TabStop = False
        Me.ttHelp.SetToolTip(Me.PictureBox3, "Indicates that the part is a non-physical, virtual part." & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "Virtual parts can be used to, for example, cre" & _
                "ate groups.")
        '
        'PictureBox13
        '
        Me.PictureBox13.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.PictureBox13.Cursor = System.Windows.Forms.Cursors.Hand
        Me.PictureBox13.Image = My.Resources.Resources.question_grey
        Me.PictureBox13.Location = New System.Drawing.Point(159, 260)
        Me.PictureBox13.Name = "PictureBox13"
        Me.PictureBox13.Size = New System.Drawing.Size(16, 16)
        Me.PictureBox13.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.PictureBox13.TabIndex = 14
        Me.PictureBox13.TabStop = False
        Me.ttHelp.SetToolTip(Me.PictureBox13, "Indicates that items can only be purchased in batches of the MOQ, and that it does" & _
                " not only apply to the initial quantity.")
        '
        'PictureBox12
        '
        Me.PictureBox12.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.PictureBox12.Cursor = System.Windows.Forms.Cursors.Hand
        Me.PictureBox12.Image = My.Resources.Resources.question_grey
        Me.PictureBox12.Location = New System.Drawing.Point(159, 218)
        Me.PictureBox12.Name = "PictureBox12"
        Me.PictureBox12.Size = New System.Drawing.Size(16, 16)
        Me.PictureBox12.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.PictureBox12.TabIndex = 14
        Me.PictureBox12.TabStop = False
        Me.ttHelp.SetToolTip(Me.PictureBox12, "Cost multiplied by Minimum Order Quantity")
        '
        'PictureBox6
        '
        Me.PictureBox6.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.PictureBox6.Cursor = System.Windows.Forms.Cursors.Hand
        Me.PictureBox6.Image = My.Resources.Resources.question_grey
        Me.PictureBox6.Location = New System.Drawing.Point(159, 140)
        Me.PictureBox6.Name = "PictureBox6"
        Me.PictureBox6.Size = New System.Drawing.Size(16, 16)
        Me.PictureBox6.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.PictureBox6.TabIndex = 14
        Me.PictureBox6.TabStop = False
        Me.ttHelp.SetToolTip(Me.PictureBox6, "Supplier's stock-/order -code.")
        '
        'btnSupplierRemove
        '
        Me.btnSupplierRemove.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnSupplierRemove.Image = My.Resources.Resources.Remove__16_X_16_
        Me.btnSupplierRemove.Location = New System.Drawing.Point(155, 23)
        Me.btnSupplierRemove.Name = "btnSupplierRemove"
        Me.btnSupplierRemove.Size = New System.Drawing.Size(20, 20)
        Me.btnSupplierRemove.TabIndex = 2
        Me.ToolTip1.SetToolTip(Me.btnSupplierRemove, "Remove Supplier")
        Me.btnSupplierRemove.UseVisualStyleBackColor = True
        '
        'btnSuppliers
        '
        Me.btnSuppliers.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnSuppliers.Image = My.Resources.Resources.Add__16_X_16_
        Me.btnSuppliers.Location = New System.Drawing.Point(155, 3)
        Me.btnSuppliers.Name = "btnSuppliers"
        Me.btnSuppliers.Size = New System.Drawing.Size(20, 20)
        Me.btnSuppliers.TabIndex = 1
        Me.ToolTip1.SetToolTip(Me.btnSuppliers, "Add Supplier")
        Me.btnSuppliers.UseVisualStyleBackColor = True
        '
        'btnSupplierUp
        '
        Me.btnSupplierUp.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnSupplierUp.Image = CType(resources.GetObject("btnSupplierUp.Image"), System.Drawing.Image)
        Me.btnSupplierUp.Location = New System.Drawing.Point(155, 43)
        Me.btnSupplierUp.Name = "btnSupplierUp"
        Me.btnSupplierUp.Size = New System.Drawing.Size(20, 20)
        Me.btnSupplierUp.TabIndex = 3
        Me.ToolTip1.SetToolTip(Me.btnSupplierUp, "Move Up")
        Me.btnSupplierUp.UseVisualStyleBackColor = True
        '
        'btnSupplierDown
        '
        Me.btnSupplierDown.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnSupplierDown.Image = CType(resources.GetObject("btnSupplierDown.Image"), System.Drawing.Image)
        Me.btnSupplierDown.Location = New System.Drawing.Point(155, 63)
        Me.btnSupplierDown.Name = "btnSupplierDown"
        Me.btnSupplierDown.Size = New System.Drawing.Size(20, 20)
        Me.btnSupplierDown.TabIndex = 4
        Me.ToolTip1.SetToolTip(Me.btnSupplierDown, "Move Down")
        Me.btnSupplierDown.UseVisualStyleBackColor = True
        '
        'PictureBox10
        '
        Me.PictureBox10.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.PictureBox10.Cursor = System.Windows.Forms.Cursors.Hand
        Me.PictureBox10.Image = My.Resources.Resources.question_grey
        Me.PictureBox10.Location = New System.Drawing.Point(159, 79)
        Me.PictureBox10.Name = "PictureBox10"
        Me.PictureBox10.Size = New System.Drawing.Size(16, 16)
        Me.PictureBox10.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.PictureBox10.TabIndex = 18
        Me.PictureBox10.TabStop = False
        Me.ttHelp.SetToolTip(Me.PictureBox10, "This is the amount of stock of this part which has already been assembled, and is " & _
                "present in the parent assembly.")
        '
        'PictureBox9
        '
        Me.PictureBox9.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.PictureBox9.Cursor = System.Windows.Forms.Cursors.Hand
        Me.PictureBox9.Image = My.Resources.Resources.question_grey
        Me.PictureBox9.Location = New System.Drawing.Point(159, 60)
        Me.PictureBox9.Name = "PictureBox9"
        Me.PictureBox9.Size = New System.Drawing.Size(16, 16)
        Me.PictureBox9.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.PictureBox9.TabIndex = 17
        Me.PictureBox9.TabStop = False
        Me.ttHelp.SetToolTip(Me.PictureBox9, "Indicates that the part is optional, but should be included by default. (See ""Op" & _
                "tional"" for more information).")
        '
        'PictureBox8
        '
        Me.PictureBox8.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.PictureBox8.Cursor = System.Windows.Forms.Cursors.Hand
        Me.PictureBox8.Image = My.Resources.Resources.question_grey
        Me.PictureBox8.Location = New System.Drawing.Point(159, 44)
        Me.PictureBox8.Name = "PictureBox8"
        Me.PictureBox8.Size = New System.Drawing.Size(16, 16)
        Me.PictureBox8.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.PictureBox8.TabIndex = 16
        Me.PictureBox8.TabStop = False
        Me.ttHelp.SetToolTip(Me.PictureBox8, resources.GetString("PictureBox8.ToolTip"))
        '
        'PictureBox7
        '
        Me.PictureBox7.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.PictureBox7.Cursor = System.Windows.Forms.Cursors.Hand
        Me.PictureBox7.Image = My.Resources.Resources.question_grey
        Me.PictureBox7.Location = New System.Drawing.Point(159, 3)
        Me.PictureBox7.Name = "PictureBox7"
        Me.PictureBox7.Size = New System.Drawing.Size(16, 16)
        Me.PictureBox7.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.PictureBox7.TabIndex = 15
        Me.PictureBox7.TabStop = False
        Me.ttHelp.SetToolTip(Me.PictureBox7, "The amount of this part used to produce it's parent assembly.")
        '
        'PartData
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.AutoScroll = True
        Me.AutoScrollMinSize = New System.Drawing.Size(0, 500)
        Me.Controls.Add(Me.txtName)
        Me.Controls.Add(Me.lblName)
        Me.Controls.Add(Me.tc)
        Me.Name = "PartData"
        Me.Size = New System.Drawing.Size(183, 500)
        Me.tc.ResumeLayout(False)
        Me.tpPart.ResumeLayout(False)
        Me.tpPart.PerformLayout()
        Me.grpAdvanced.ResumeLayout(False)
        Me.grpAdvanced.PerformLayout()
        Me.tpSupplier.ResumeLayout(False)
        Me.tpSupplier.PerformLayout()
        Me.tpAssembly.ResumeLayout(False)
        Me.tpAssembly.PerformLayout()
        CType(Me.PictureBox2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox5, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox4, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox3, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox13, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox12, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox6, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox10, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox9, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox8, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox7, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents ttHelp As System.Windows.Forms.ToolTip
    Friend WithEvents tc As System.Windows.Forms.TabControl
    Friend WithEvents tpPart As System.Windows.Forms.TabPage
    Friend WithEvents cboTag As System.Windows.Forms.ComboBox
    Friend WithEvents txtNotes As System.Windows.Forms.TextBox
    Friend WithEvents lblTag As System.Windows.Forms.Label
    Friend WithEvents lblNotes As System.Windows.Forms.Label
    Friend WithEvents txtCode As System.Windows.Forms.TextBox
    Friend WithEvents lblCode As System.Windows.Forms.Label
    Friend WithEvents txtDescription As System.Windows.Forms.TextBox
    Friend WithEvents txtStock As NumberBox.NumberBox
    Friend WithEvents lblStock As System.Windows.Forms.Label
    Friend WithEvents lblDescription As System.Windows.Forms.Label
    Friend WithEvents tpSupplier As System.Windows.Forms.TabPage
    Friend WithEvents lblSupplierNotes As System.Windows.Forms.Label
    Friend WithEvents txtSupplierNotes As System.Windows.Forms.TextBox
    Friend WithEvents txtSupplierCode As System.Windows.Forms.TextBox
    Friend WithEvents lblSupplierCode As System.Windows.Forms.Label
    Friend WithEvents txtCost As NumberBox.NumberBox
    Friend WithEvents lblCost As System.Windows.Forms.Label
    Friend WithEvents lstSuppliers As System.Windows.Forms.ListBox
    Friend WithEvents btnSupplierUp As System.Windows.Forms.Button
    Friend WithEvents btnSupplierDown As System.Windows.Forms.Button
    Friend WithEvents btnSuppliers As System.Windows.Forms.Button
    Friend WithEvents tpAssembly As System.Windows.Forms.TabPage
    Friend WithEvents lblAssemblyNotes As System.Windows.Forms.Label
    Friend WithEvents txtAssemblyNotes As System.Windows.Forms.TextBox
    Friend WithEvents txtThisAStock As NumberBox.NumberBox
    Friend WithEvents lblThisAStock As System.Windows.Forms.Label
    Friend WithEvents chkOptionalDefault As System.Windows.Forms.CheckBox
    Friend WithEvents chkOptional As System.Windows.Forms.CheckBox
    Friend WithEvents txtQuantity As NumberBox.NumberBox
    Friend WithEvents lblQuantity As System.Windows.Forms.Label
    Friend WithEvents txtName As System.Windows.Forms.TextBox
    Friend WithEvents lblName As System.Windows.Forms.Label
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    Friend WithEvents grpAdvanced As System.Windows.Forms.GroupBox
    Friend WithEvents chkVirtual As System.Windows.Forms.CheckBox
    Friend WithEvents txtAStock As NumberBox.NumberBox
    Friend WithEvents lblAStock As System.Windows.Forms.Label
    Friend WithEvents txtLowStock As NumberBox.NumberBox
    Friend WithEvents txtReserveStock As NumberBox.NumberBox
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents btnSupplierRemove As System.Windows.Forms.Button
    Friend WithEvents PictureBox2 As System.Windows.Forms.PictureBox
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
    Friend WithEvents PictureBox5 As System.Windows.Forms.PictureBox
    Friend WithEvents PictureBox4 As System.Windows.Forms.PictureBox
    Friend WithEvents PictureBox3 As System.Windows.Forms.PictureBox
    Friend WithEvents PictureBox6 As System.Windows.Forms.PictureBox
    Friend WithEvents PictureBox10 As System.Windows.Forms.PictureBox
    Friend WithEvents PictureBox9 As System.Windows.Forms.PictureBox
    Friend WithEvents PictureBox8 As System.Windows.Forms.PictureBox
    Friend WithEvents PictureBox7 As System.Windows.Forms.PictureBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents txtTotalCostAtMOQ As NumberBox.NumberBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents txtMOQ As NumberBox.NumberBox
    Friend WithEvents chkMOQAppliesIncrementally As System.Windows.Forms.CheckBox
    Friend WithEvents PictureBox13 As System.Windows.Forms.PictureBox
    Friend WithEvents PictureBox12 As System.Windows.Forms.PictureBox
    Friend WithEvents btnStockAdj As System.Windows.Forms.Button

End Class

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmDynamicShoppingList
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
		Dim FolderGroup As System.Windows.Forms.ListViewGroup = New System.Windows.Forms.ListViewGroup("Category", System.Windows.Forms.HorizontalAlignment.Left)
		Dim ListViewItem1 As System.Windows.Forms.ListViewItem = New System.Windows.Forms.ListViewItem("Part")
		Me.cmsList = New System.Windows.Forms.ContextMenuStrip(Me.components)
		Me.cmsListFindInInventory = New System.Windows.Forms.ToolStripMenuItem
		Me.cmsListFindReferences = New System.Windows.Forms.ToolStripMenuItem
		Me.SplitContainer1 = New System.Windows.Forms.SplitContainer
		Me.lvSource = New System.Windows.Forms.ListView
		Me.ColumnHeader3 = CType(New System.Windows.Forms.ColumnHeader, System.Windows.Forms.ColumnHeader)
		Me.ColumnHeader4 = CType(New System.Windows.Forms.ColumnHeader, System.Windows.Forms.ColumnHeader)
		Me.ts = New System.Windows.Forms.ToolStrip
		Me.tsddExport = New System.Windows.Forms.ToolStripDropDownButton
		Me.tsmiExportCSV = New System.Windows.Forms.ToolStripMenuItem
		Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator
		Me.tsbFolderView = New System.Windows.Forms.ToolStripButton
		Me.tsbSupplierView = New System.Windows.Forms.ToolStripButton
		Me.ToolStripSeparator2 = New System.Windows.Forms.ToolStripSeparator
		Me.tsddHide = New System.Windows.Forms.ToolStripDropDownButton
		Me.tsmiHideGetSTET0 = New System.Windows.Forms.ToolStripMenuItem
		Me.tsmiHideVirtual = New System.Windows.Forms.ToolStripMenuItem
		Me.tsmiHideAssemblies = New System.Windows.Forms.ToolStripMenuItem
		Me.tsmiHideAlternativeSuppliers = New System.Windows.Forms.ToolStripMenuItem
		Me.ToolStripSeparator3 = New System.Windows.Forms.ToolStripSeparator
		Me.lblTotCost = New System.Windows.Forms.ToolStripLabel
		Me.lvList = New System.Windows.Forms.ListView
		Me.ColumnHeader6 = CType(New System.Windows.Forms.ColumnHeader, System.Windows.Forms.ColumnHeader)
		Me.ColumnHeader7 = CType(New System.Windows.Forms.ColumnHeader, System.Windows.Forms.ColumnHeader)
		Me.ColumnHeader1 = CType(New System.Windows.Forms.ColumnHeader, System.Windows.Forms.ColumnHeader)
		Me.ColumnHeader2 = CType(New System.Windows.Forms.ColumnHeader, System.Windows.Forms.ColumnHeader)
		Me.ColumnHeader5 = CType(New System.Windows.Forms.ColumnHeader, System.Windows.Forms.ColumnHeader)
		Me.ColumnHeader8 = CType(New System.Windows.Forms.ColumnHeader, System.Windows.Forms.ColumnHeader)
		Me.ColumnHeader9 = CType(New System.Windows.Forms.ColumnHeader, System.Windows.Forms.ColumnHeader)
		Me.ColumnHeader10 = CType(New System.Windows.Forms.ColumnHeader, System.Windows.Forms.ColumnHeader)
		Me.cmsSource = New System.Windows.Forms.ContextMenuStrip(Me.components)
		Me.cmsSourceAdjustQuantity = New System.Windows.Forms.ToolStripMenuItem
		Me.cmsSourceSep1 = New System.Windows.Forms.ToolStripSeparator
		Me.cmsSourceRemove = New System.Windows.Forms.ToolStripMenuItem
		Me.cmsSourceSep2 = New System.Windows.Forms.ToolStripSeparator
		Me.cmsSourceFindInInventory = New System.Windows.Forms.ToolStripMenuItem
		Me.cmsSourceFindReferences = New System.Windows.Forms.ToolStripMenuItem
		Me.cmsSourceSep3 = New System.Windows.Forms.ToolStripSeparator
		Me.cmsSourceAdjustStock = New System.Windows.Forms.ToolStripMenuItem
		Me.cmsSourceAssemble = New System.Windows.Forms.ToolStripMenuItem
		Me.ColumnHeader11 = CType(New System.Windows.Forms.ColumnHeader, System.Windows.Forms.ColumnHeader)
		Me.cmsList.SuspendLayout()
		Me.SplitContainer1.Panel1.SuspendLayout()
		Me.SplitContainer1.Panel2.SuspendLayout()
		Me.SplitContainer1.SuspendLayout()
		Me.ts.SuspendLayout()
		Me.cmsSource.SuspendLayout()
		Me.SuspendLayout()
		'
		'cmsList
		'
		Me.cmsList.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.cmsListFindInInventory, Me.cmsListFindReferences})
		Me.cmsList.Name = "cms"
		Me.cmsList.Size = New System.Drawing.Size(178, 48)
		'
		'cmsListFindInInventory
		'
		Me.cmsListFindInInventory.Name = "cmsListFindInInventory"
		Me.cmsListFindInInventory.Size = New System.Drawing.Size(177, 22)
		Me.cmsListFindInInventory.Text = "Find in Inventory"
		'
		'cmsListFindReferences
		'
		Me.cmsListFindReferences.Name = "cmsListFindReferences"
		Me.cmsListFindReferences.Size = New System.Drawing.Size(177, 22)
		Me.cmsListFindReferences.Text = "Find All References"
		'
		'SplitContainer1
		'
		Me.SplitContainer1.Dock = System.Windows.Forms.DockStyle.Fill
		Me.SplitContainer1.Location = New System.Drawing.Point(0, 0)
		Me.SplitContainer1.Name = "SplitContainer1"
		Me.SplitContainer1.Orientation = System.Windows.Forms.Orientation.Horizontal
		'
		'SplitContainer1.Panel1
		'
		Me.SplitContainer1.Panel1.Controls.Add(Me.lvSource)
		'
		'SplitContainer1.Panel2
		'
		Me.SplitContainer1.Panel2.Controls.Add(Me.ts)
		Me.SplitContainer1.Panel2.Controls.Add(Me.lvList)
		Me.SplitContainer1.Size = New System.Drawing.Size(592, 466)
		Me.SplitContainer1.SplitterDistance = 117
		Me.SplitContainer1.TabIndex = 3
		'
		'lvSource
		'
		Me.lvSource.AllowDrop = True
		Me.lvSource.CheckBoxes = True
		Me.lvSource.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ColumnHeader3, Me.ColumnHeader4, Me.ColumnHeader11})
		Me.lvSource.Dock = System.Windows.Forms.DockStyle.Fill
		Me.lvSource.FullRowSelect = True
		Me.lvSource.LabelEdit = True
		Me.lvSource.Location = New System.Drawing.Point(0, 0)
		Me.lvSource.Margin = New System.Windows.Forms.Padding(0)
		Me.lvSource.Name = "lvSource"
		Me.lvSource.Size = New System.Drawing.Size(592, 117)
		Me.lvSource.TabIndex = 4
		Me.lvSource.UseCompatibleStateImageBehavior = False
		Me.lvSource.View = System.Windows.Forms.View.Details
		'
		'ColumnHeader3
		'
		Me.ColumnHeader3.Text = "Quantity"
		'
		'ColumnHeader4
		'
		Me.ColumnHeader4.Text = "Part"
		Me.ColumnHeader4.Width = 355
		'
		'ts
		'
		Me.ts.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
		Me.ts.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsddExport, Me.ToolStripSeparator1, Me.tsbFolderView, Me.tsbSupplierView, Me.ToolStripSeparator2, Me.tsddHide, Me.ToolStripSeparator3, Me.lblTotCost})
		Me.ts.Location = New System.Drawing.Point(0, 0)
		Me.ts.Name = "ts"
		Me.ts.Size = New System.Drawing.Size(592, 25)
		Me.ts.TabIndex = 3
		Me.ts.Text = "ToolStrip1"
		'
		'tsddExport
		'
		Me.tsddExport.AutoToolTip = False
		Me.tsddExport.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsmiExportCSV})
		Me.tsddExport.Image = My.Resources.Resources.table_export
		Me.tsddExport.ImageTransparentColor = System.Drawing.Color.Magenta
		Me.tsddExport.Name = "tsddExport"
		Me.tsddExport.Size = New System.Drawing.Size(68, 22)
		Me.tsddExport.Text = "Export"
		'
		'tsmiExportCSV
		'
		Me.tsmiExportCSV.Image = My.Resources.Resources.document_excel_csv
		Me.tsmiExportCSV.Name = "tsmiExportCSV"
		Me.tsmiExportCSV.Size = New System.Drawing.Size(188, 22)
		Me.tsmiExportCSV.Text = "Spreadsheet (CSV)..."
		'
		'ToolStripSeparator1
		'
		Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
		Me.ToolStripSeparator1.Size = New System.Drawing.Size(6, 25)
		'
		'tsbFolderView
		'
		Me.tsbFolderView.AutoToolTip = False
		Me.tsbFolderView.Checked = True
		Me.tsbFolderView.CheckState = System.Windows.Forms.CheckState.Checked
		Me.tsbFolderView.Image = My.Resources.Resources.Folder_Closed__16_X_16_
		Me.tsbFolderView.ImageTransparentColor = System.Drawing.Color.Magenta
		Me.tsbFolderView.Name = "tsbFolderView"
		Me.tsbFolderView.Size = New System.Drawing.Size(82, 22)
		Me.tsbFolderView.Text = "Folder View"
		'
		'tsbSupplierView
		'
		Me.tsbSupplierView.AutoToolTip = False
		Me.tsbSupplierView.Image = My.Resources.Resources.truck
		Me.tsbSupplierView.ImageTransparentColor = System.Drawing.Color.Magenta
		Me.tsbSupplierView.Name = "tsbSupplierView"
		Me.tsbSupplierView.Size = New System.Drawing.Size(90, 22)
		Me.tsbSupplierView.Text = "Supplier View"
		'
		'ToolStripSeparator2
		'
		Me.ToolStripSeparator2.Name = "ToolStripSeparator2"
		Me.ToolStripSeparator2.Size = New System.Drawing.Size(6, 25)
		'
		'tsddHide
		'
		Me.tsddHide.AutoToolTip = False
		Me.tsddHide.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsmiHideGetSTET0, Me.tsmiHideVirtual, Me.tsmiHideAssemblies, Me.tsmiHideAlternativeSuppliers})
		Me.tsddHide.Image = My.Resources.Resources.document_list_funnel
		Me.tsddHide.ImageTransparentColor = System.Drawing.Color.Magenta
		Me.tsddHide.Name = "tsddHide"
		Me.tsddHide.Size = New System.Drawing.Size(57, 22)
		Me.tsddHide.Text = "Hide"
		'
		'tsmiHideGetSTET0
		'
		Me.tsmiHideGetSTET0.Checked = True
		Me.tsmiHideGetSTET0.CheckOnClick = True
		Me.tsmiHideGetSTET0.CheckState = System.Windows.Forms.CheckState.Checked
		Me.tsmiHideGetSTET0.Name = "tsmiHideGetSTET0"
		Me.tsmiHideGetSTET0.Size = New System.Drawing.Size(184, 22)
		Me.tsmiHideGetSTET0.Text = "Parts with Get <= 0"
		'
		'tsmiHideVirtual
		'
		Me.tsmiHideVirtual.Checked = True
		Me.tsmiHideVirtual.CheckOnClick = True
		Me.tsmiHideVirtual.CheckState = System.Windows.Forms.CheckState.Checked
		Me.tsmiHideVirtual.Name = "tsmiHideVirtual"
		Me.tsmiHideVirtual.Size = New System.Drawing.Size(184, 22)
		Me.tsmiHideVirtual.Text = "Virtual Parts"
		'
		'tsmiHideAssemblies
		'
		Me.tsmiHideAssemblies.Checked = True
		Me.tsmiHideAssemblies.CheckOnClick = True
		Me.tsmiHideAssemblies.CheckState = System.Windows.Forms.CheckState.Checked
		Me.tsmiHideAssemblies.Name = "tsmiHideAssemblies"
		Me.tsmiHideAssemblies.Size = New System.Drawing.Size(184, 22)
		Me.tsmiHideAssemblies.Text = "Assemblies"
		'
		'tsmiHideAlternativeSuppliers
		'
		Me.tsmiHideAlternativeSuppliers.Checked = True
		Me.tsmiHideAlternativeSuppliers.CheckOnClick = True
		Me.tsmiHideAlternativeSuppliers.CheckState = System.Windows.Forms.CheckState.Checked
		Me.tsmiHideAlternativeSuppliers.Name = "tsmiHideAlternativeSuppliers"
		Me.tsmiHideAlternativeSuppliers.Size = New System.Drawing.Size(184, 22)
		Me.tsmiHideAlternativeSuppliers.Text = "Alternative Suppliers"
		Me.tsmiHideAlternativeSuppliers.Visible = False
		'
		'ToolStripSeparator3
		'
		Me.ToolStripSeparator3.Name = "ToolStripSeparator3"
		Me.ToolStripSeparator3.Size = New System.Drawing.Size(6, 25)
		'
		'lblTotCost
		'
		Me.lblTotCost.Name = "lblTotCost"
		Me.lblTotCost.Size = New System.Drawing.Size(69, 22)
		Me.lblTotCost.Text = "Total Cost: 0"
		'
		'lvList
		'
		Me.lvList.AllowColumnReorder = True
		Me.lvList.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
					Or System.Windows.Forms.AnchorStyles.Left) _
					Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
		Me.lvList.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ColumnHeader6, Me.ColumnHeader7, Me.ColumnHeader1, Me.ColumnHeader2, Me.ColumnHeader5, Me.ColumnHeader8, Me.ColumnHeader9, Me.ColumnHeader10})
		FolderGroup.Header = "Category"
		FolderGroup.Name = "ListViewGroup1"
		Me.lvList.Groups.AddRange(New System.Windows.Forms.ListViewGroup() {FolderGroup})
		Me.lvList.Items.AddRange(New System.Windows.Forms.ListViewItem() {ListViewItem1})
		Me.lvList.Location = New System.Drawing.Point(0, 25)
		Me.lvList.Margin = New System.Windows.Forms.Padding(3, 0, 3, 3)
		Me.lvList.Name = "lvList"
		Me.lvList.Size = New System.Drawing.Size(592, 320)
		Me.lvList.TabIndex = 2
		Me.lvList.UseCompatibleStateImageBehavior = False
		Me.lvList.View = System.Windows.Forms.View.Details
		'
		'ColumnHeader6
		'
		Me.ColumnHeader6.Text = "Part"
		Me.ColumnHeader6.Width = 232
		'
		'ColumnHeader7
		'
		Me.ColumnHeader7.Text = "Req."
		Me.ColumnHeader7.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
		Me.ColumnHeader7.Width = 40
		'
		'ColumnHeader1
		'
		Me.ColumnHeader1.Text = "Stk"
		Me.ColumnHeader1.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
		Me.ColumnHeader1.Width = 40
		'
		'ColumnHeader2
		'
		Me.ColumnHeader2.Text = "Res."
		Me.ColumnHeader2.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
		Me.ColumnHeader2.Width = 40
		'
		'ColumnHeader5
		'
		Me.ColumnHeader5.Text = "AStk"
		Me.ColumnHeader5.Width = 40
		'
		'ColumnHeader8
		'
		Me.ColumnHeader8.Text = "Get (No MOQ)"
		Me.ColumnHeader8.Width = 90
		'
		'ColumnHeader9
		'
		Me.ColumnHeader9.Text = "MOQ"
		Me.ColumnHeader9.Width = 40
		'
		'ColumnHeader10
		'
		Me.ColumnHeader10.Text = "Get"
		Me.ColumnHeader10.Width = 40
		'
		'cmsSource
		'
		Me.cmsSource.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.cmsSourceAdjustQuantity, Me.cmsSourceSep1, Me.cmsSourceRemove, Me.cmsSourceSep2, Me.cmsSourceFindInInventory, Me.cmsSourceFindReferences, Me.cmsSourceSep3, Me.cmsSourceAdjustStock, Me.cmsSourceAssemble})
		Me.cmsSource.Name = "cms"
		Me.cmsSource.Size = New System.Drawing.Size(178, 176)
		'
		'cmsSourceAdjustQuantity
		'
		Me.cmsSourceAdjustQuantity.Name = "cmsSourceAdjustQuantity"
		Me.cmsSourceAdjustQuantity.Size = New System.Drawing.Size(177, 22)
		Me.cmsSourceAdjustQuantity.Text = "Adjust Quantity..."
		'
		'cmsSourceSep1
		'
		Me.cmsSourceSep1.Name = "cmsSourceSep1"
		Me.cmsSourceSep1.Size = New System.Drawing.Size(174, 6)
		'
		'cmsSourceRemove
		'
		Me.cmsSourceRemove.Name = "cmsSourceRemove"
		Me.cmsSourceRemove.Size = New System.Drawing.Size(177, 22)
		Me.cmsSourceRemove.Text = "Remove"
		'
		'cmsSourceSep2
		'
		Me.cmsSourceSep2.Name = "cmsSourceSep2"
		Me.cmsSourceSep2.Size = New System.Drawing.Size(174, 6)
		'
		'cmsSourceFindInInventory
		'
		Me.cmsSourceFindInInventory.Name = "cmsSourceFindInInventory"
		Me.cmsSourceFindInInventory.Size = New System.Drawing.Size(177, 22)
		Me.cmsSourceFindInInventory.Text = "Find in Inventory"
		'
		'cmsSourceFindReferences
		'
		Me.cmsSourceFindReferences.Name = "cmsSourceFindReferences"
		Me.cmsSourceFindReferences.Size = New System.Drawing.Size(177, 22)
		Me.cmsSourceFindReferences.Text = "Find All References"
		'
		'cmsSourceSep3
		'
		Me.cmsSourceSep3.Name = "cmsSourceSep3"
		Me.cmsSourceSep3.Size = New System.Drawing.Size(174, 6)
		'
		'cmsSourceAdjustStock
		'
		Me.cmsSourceAdjustStock.Name = "cmsSourceAdjustStock"
		Me.cmsSourceAdjustStock.Size = New System.Drawing.Size(177, 22)
		Me.cmsSourceAdjustStock.Text = "Adjust Stock..."
		'
		'cmsSourceAssemble
		'
		Me.cmsSourceAssemble.Name = "cmsSourceAssemble"
		Me.cmsSourceAssemble.Size = New System.Drawing.Size(177, 22)
		Me.cmsSourceAssemble.Text = "Assemble..."
		'
		'ColumnHeader11
		'
		Me.ColumnHeader11.Text = "Stock"
		'
		'frmDynamicShoppingList
		'
		Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
		Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
		Me.ClientSize = New System.Drawing.Size(592, 466)
		Me.Controls.Add(Me.SplitContainer1)
		Me.Name = "frmDynamicShoppingList"
		Me.Text = "Dynamic Shopping List"
		Me.cmsList.ResumeLayout(False)
		Me.SplitContainer1.Panel1.ResumeLayout(False)
		Me.SplitContainer1.Panel2.ResumeLayout(False)
		Me.SplitContainer1.Panel2.PerformLayout()
		Me.SplitContainer1.ResumeLayout(False)
		Me.ts.ResumeLayout(False)
		Me.ts.PerformLayout()
		Me.cmsSource.ResumeLayout(False)
		Me.ResumeLayout(False)

	End Sub
	Friend WithEvents cmsList As System.Windows.Forms.ContextMenuStrip
	Friend WithEvents cmsListFindInInventory As System.Windows.Forms.ToolStripMenuItem
	Friend WithEvents cmsListFindReferences As System.Windows.Forms.ToolStripMenuItem
	Friend WithEvents SplitContainer1 As System.Windows.Forms.SplitContainer
	Friend WithEvents lvList As System.Windows.Forms.ListView
	Friend WithEvents ColumnHeader6 As System.Windows.Forms.ColumnHeader
	Friend WithEvents ColumnHeader7 As System.Windows.Forms.ColumnHeader
	Friend WithEvents ColumnHeader1 As System.Windows.Forms.ColumnHeader
	Friend WithEvents ColumnHeader2 As System.Windows.Forms.ColumnHeader
	Friend WithEvents lvSource As System.Windows.Forms.ListView
	Friend WithEvents ts As System.Windows.Forms.ToolStrip
	Friend WithEvents tsddExport As System.Windows.Forms.ToolStripDropDownButton
	Friend WithEvents tsmiExportCSV As System.Windows.Forms.ToolStripMenuItem
	Friend WithEvents ToolStripSeparator1 As System.Windows.Forms.ToolStripSeparator
	Friend WithEvents tsbFolderView As System.Windows.Forms.ToolStripButton
	Friend WithEvents tsbSupplierView As System.Windows.Forms.ToolStripButton
	Friend WithEvents ToolStripSeparator2 As System.Windows.Forms.ToolStripSeparator
	Friend WithEvents tsddHide As System.Windows.Forms.ToolStripDropDownButton
	Friend WithEvents tsmiHideGetSTET0 As System.Windows.Forms.ToolStripMenuItem
	Friend WithEvents tsmiHideVirtual As System.Windows.Forms.ToolStripMenuItem
	Friend WithEvents tsmiHideAssemblies As System.Windows.Forms.ToolStripMenuItem
	Friend WithEvents tsmiHideAlternativeSuppliers As System.Windows.Forms.ToolStripMenuItem
	Friend WithEvents ColumnHeader3 As System.Windows.Forms.ColumnHeader
	Friend WithEvents ColumnHeader4 As System.Windows.Forms.ColumnHeader
	Friend WithEvents ColumnHeader8 As System.Windows.Forms.ColumnHeader
	Friend WithEvents ColumnHeader9 As System.Windows.Forms.ColumnHeader
	Friend WithEvents ColumnHeader10 As System.Windows.Forms.ColumnHeader
	Friend WithEvents cmsSource As System.Windows.Forms.ContextMenuStrip
	Friend WithEvents cmsSourceAdjustQuantity As System.Windows.Forms.ToolStripMenuItem
	Friend WithEvents cmsSourceSep1 As System.Windows.Forms.ToolStripSeparator
	Friend WithEvents cmsSourceRemove As System.Windows.Forms.ToolStripMenuItem
	Friend WithEvents cmsSourceSep2 As System.Windows.Forms.ToolStripSeparator
	Friend WithEvents cmsSourceFindInInventory As System.Windows.Forms.ToolStripMenuItem
	Friend WithEvents cmsSourceFindReferences As System.Windows.Forms.ToolStripMenuItem
	Friend WithEvents ColumnHeader5 As System.Windows.Forms.ColumnHeader
	Friend WithEvents ToolStripSeparator3 As System.Windows.Forms.ToolStripSeparator
	Friend WithEvents lblTotCost As System.Windows.Forms.ToolStripLabel
	Friend WithEvents cmsSourceSep3 As System.Windows.Forms.ToolStripSeparator
	Friend WithEvents cmsSourceAdjustStock As System.Windows.Forms.ToolStripMenuItem
	Friend WithEvents cmsSourceAssemble As System.Windows.Forms.ToolStripMenuItem
	Friend WithEvents ColumnHeader11 As System.Windows.Forms.ColumnHeader
End Class

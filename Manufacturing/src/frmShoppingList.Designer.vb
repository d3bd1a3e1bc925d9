<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmShoppingList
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

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.ts = New System.Windows.Forms.ToolStrip()
        Me.tsddExport = New System.Windows.Forms.ToolStripDropDownButton()
        Me.tsmiExportCSV = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator()
        Me.tsddHide = New System.Windows.Forms.ToolStripDropDownButton()
        Me.tsmiHideGetSTET0 = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsmiHideVirtual = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsmiHideAssemblies = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator2 = New System.Windows.Forms.ToolStripSeparator()
        Me.lblTotCost = New System.Windows.Forms.ToolStripLabel()
        Me.lvList = New System.Windows.Forms.ListView()
        Me.ColumnHeader1 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ColumnHeader2 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ColumnHeader3 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ColumnHeader4 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ColumnHeader5 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ColumnHeader6 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ColumnHeader7 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.cmsList = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.cmsListRemove = New System.Windows.Forms.ToolStripMenuItem()
        Me.cmsListSep1 = New System.Windows.Forms.ToolStripSeparator()
        Me.cmsListFindInInventory = New System.Windows.Forms.ToolStripMenuItem()
        Me.cmsListFindReferences = New System.Windows.Forms.ToolStripMenuItem()
        Me.ts.SuspendLayout()
        Me.cmsList.SuspendLayout()
        Me.SuspendLayout()
        '
        'ts
        '
        Me.ts.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsddExport, Me.ToolStripSeparator1, Me.tsddHide, Me.ToolStripSeparator2, Me.lblTotCost})
        Me.ts.Location = New System.Drawing.Point(0, 0)
        Me.ts.Name = "ts"
        Me.ts.Size = New System.Drawing.Size(584, 25)
        Me.ts.TabIndex = 1
        '
        'tsddExport
        '
        Me.tsddExport.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsmiExportCSV})
        Me.tsddExport.Image = My.Resources.Resources.table_export
        Me.tsddExport.Name = "tsddExport"
        Me.tsddExport.Text = "Export"
        '
        'tsmiExportCSV
        '
        Me.tsmiExportCSV.Image = Global.Manufacturing.My.Resources.Resources.document_excel_csv
        Me.tsmiExportCSV.Name = "tsmiExportCSV"
        Me.tsmiExportCSV.Text = "Spreadsheet (CSV)..."
        '
        'ToolStripSeparator1
        '
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        '
        'tsddHide
        '
        Me.tsddHide.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsmiHideGetSTET0, Me.tsmiHideVirtual, Me.tsmiHideAssemblies})
        Me.tsddHide.Image = My.Resources.Resources.document_list_funnel
        Me.tsddHide.Name = "tsddHide"
        Me.tsddHide.Text = "Hide"
        '
        'tsmiHideGetSTET0
        '
        Me.tsmiHideGetSTET0.CheckOnClick = True
        Me.tsmiHideGetSTET0.Name = "tsmiHideGetSTET0"
        Me.tsmiHideGetSTET0.Text = "Parts with Get <= 0"
        '
        'tsmiHideVirtual
        '
        Me.tsmiHideVirtual.CheckOnClick = True
        Me.tsmiHideVirtual.Name = "tsmiHideVirtual"
        Me.tsmiHideVirtual.Text = "Virtual Parts"
        '
        'tsmiHideAssemblies
        '
        Me.tsmiHideAssemblies.CheckOnClick = True
        Me.tsmiHideAssemblies.Name = "tsmiHideAssemblies"
        Me.tsmiHideAssemblies.Text = "Assemblies"
        '
        'ToolStripSeparator2
        '
        Me.ToolStripSeparator2.Name = "ToolStripSeparator2"
        '
        'lblTotCost
        '
        Me.lblTotCost.Name = "lblTotCost"
        Me.lblTotCost.Text = "Total Cost: 0"
        '
        'lvList
        '
        Me.lvList.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ColumnHeader1, Me.ColumnHeader2, Me.ColumnHeader3, Me.ColumnHeader4, Me.ColumnHeader5, Me.ColumnHeader6, Me.ColumnHeader7})
        Me.lvList.ContextMenuStrip = Me.cmsList
        Me.lvList.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lvList.FullRowSelect = True
        Me.lvList.GridLines = True
        Me.lvList.HideSelection = False
        Me.lvList.Location = New System.Drawing.Point(0, 25)
        Me.lvList.Name = "lvList"
        Me.lvList.Size = New System.Drawing.Size(584, 337)
        Me.lvList.TabIndex = 0
        Me.lvList.UseCompatibleStateImageBehavior = False
        Me.lvList.View = System.Windows.Forms.View.Details
        '
        'ColumnHeader1
        '
        Me.ColumnHeader1.Text = "Part"
        Me.ColumnHeader1.Width = 200
        '
        'ColumnHeader2
        '
        Me.ColumnHeader2.Text = "Req."
        Me.ColumnHeader2.Width = 50
        '
        'ColumnHeader3
        '
        Me.ColumnHeader3.Text = "Stk"
        Me.ColumnHeader3.Width = 50
        '
        'ColumnHeader4
        '
        Me.ColumnHeader4.Text = "Res."
        Me.ColumnHeader4.Width = 50
        '
        'ColumnHeader5
        '
        Me.ColumnHeader5.Text = "Get (No MOQ)"
        Me.ColumnHeader5.Width = 80
        '
        'ColumnHeader6
        '
        Me.ColumnHeader6.Text = "MOQ"
        Me.ColumnHeader6.Width = 50
        '
        'ColumnHeader7
        '
        Me.ColumnHeader7.Text = "Get"
        Me.ColumnHeader7.Width = 50
        '
        'cmsList
        '
        Me.cmsList.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.cmsListRemove, Me.cmsListSep1, Me.cmsListFindInInventory, Me.cmsListFindReferences})
        Me.cmsList.Name = "cmsList"
        '
        'cmsListRemove
        '
        Me.cmsListRemove.Image = Global.Manufacturing.My.Resources.Resources.cross_script
        Me.cmsListRemove.Name = "cmsListRemove"
        Me.cmsListRemove.Text = "Remove"
        '
        'cmsListSep1
        '
        Me.cmsListSep1.Name = "cmsListSep1"
        '
        'cmsListFindInInventory
        '
        Me.cmsListFindInInventory.Name = "cmsListFindInInventory"
        Me.cmsListFindInInventory.Text = "Find in Inventory"
        '
        'cmsListFindReferences
        '
        Me.cmsListFindReferences.Name = "cmsListFindReferences"
        Me.cmsListFindReferences.Text = "Find All References"
        '
        'frmShoppingList
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(584, 362)
        Me.Controls.Add(Me.lvList)
        Me.Controls.Add(Me.ts)
        Me.Name = "frmShoppingList"
        Me.Text = "Shopping List"
        Me.ts.ResumeLayout(False)
        Me.ts.PerformLayout()
        Me.cmsList.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents ts As System.Windows.Forms.ToolStrip
    Friend WithEvents tsddExport As System.Windows.Forms.ToolStripDropDownButton
    Friend WithEvents tsmiExportCSV As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents tsddHide As System.Windows.Forms.ToolStripDropDownButton
    Friend WithEvents tsmiHideGetSTET0 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsmiHideVirtual As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsmiHideAssemblies As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents lblTotCost As System.Windows.Forms.ToolStripLabel
    Friend WithEvents lvList As System.Windows.Forms.ListView
    Friend WithEvents ColumnHeader1 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader2 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader3 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader4 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader5 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader6 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader7 As System.Windows.Forms.ColumnHeader
    Friend WithEvents cmsList As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents cmsListRemove As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents cmsListSep1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents cmsListFindInInventory As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents cmsListFindReferences As System.Windows.Forms.ToolStripMenuItem
End Class

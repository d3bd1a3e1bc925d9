<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmFilteredInventory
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmFilteredInventory))
        Me.splt = New System.Windows.Forms.SplitContainer
        Me.Label2 = New System.Windows.Forms.Label
        Me.Label1 = New System.Windows.Forms.Label
        Me.lv = New System.Windows.Forms.ListView
        Me.trv = New System.Windows.Forms.TreeView
        Me.cms = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.cmsRename = New System.Windows.Forms.ToolStripMenuItem
        Me.cmsSep1 = New System.Windows.Forms.ToolStripSeparator
        Me.cmsDSL = New System.Windows.Forms.ToolStripMenuItem
        Me.cmsShopping = New System.Windows.Forms.ToolStripMenuItem
        Me.cmsSep2 = New System.Windows.Forms.ToolStripSeparator
        Me.cmsAdjustStock = New System.Windows.Forms.ToolStripMenuItem
        Me.cmsAssemble = New System.Windows.Forms.ToolStripMenuItem
        Me.cmsSep3 = New System.Windows.Forms.ToolStripSeparator
        Me.cmsFilteredInventory = New System.Windows.Forms.ToolStripMenuItem
        Me.cmsSep4 = New System.Windows.Forms.ToolStripSeparator
        Me.cmsFindInInventory = New System.Windows.Forms.ToolStripMenuItem
        Me.cmsFindReferences = New System.Windows.Forms.ToolStripMenuItem
        Me.splt.Panel1.SuspendLayout()
        Me.splt.Panel2.SuspendLayout()
        Me.splt.SuspendLayout()
        Me.cms.SuspendLayout()
        Me.SuspendLayout()
        '
        'splt
        '
        Me.splt.Dock = System.Windows.Forms.DockStyle.Fill
        Me.splt.FixedPanel = System.Windows.Forms.FixedPanel.Panel1
        Me.splt.Location = New System.Drawing.Point(0, 0)
        Me.splt.Name = "splt"
        Me.splt.Orientation = System.Windows.Forms.Orientation.Horizontal
        '
        'splt.Panel1
        '
        Me.splt.Panel1.Controls.Add(Me.Label2)
        Me.splt.Panel1.Controls.Add(Me.Label1)
        Me.splt.Panel1.Controls.Add(Me.lv)
        '
        'splt.Panel2
        '
        Me.splt.Panel2.Controls.Add(Me.trv)
        Me.splt.Size = New System.Drawing.Size(274, 275)
        Me.splt.SplitterDistance = 44
        Me.splt.TabIndex = 0
        '
        'Label2
        '
        Me.Label2.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.ForeColor = System.Drawing.SystemColors.ControlDarkDark
        Me.Label2.Location = New System.Drawing.Point(80, 0)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(194, 13)
        Me.Label2.TabIndex = 2
        Me.Label2.Text = "(Drag and drop to add more assemblies)"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(-3, 0)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(47, 13)
        Me.Label1.TabIndex = 1
        Me.Label1.Text = "Filter By:"
        '
        'lv
        '
        Me.lv.AllowDrop = True
        Me.lv.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lv.Location = New System.Drawing.Point(0, 16)
        Me.lv.MultiSelect = False
        Me.lv.Name = "lv"
        Me.lv.Size = New System.Drawing.Size(274, 28)
        Me.lv.TabIndex = 0
        Me.lv.UseCompatibleStateImageBehavior = False
        Me.lv.View = System.Windows.Forms.View.SmallIcon
        '
        'trv
        '
        Me.trv.Dock = System.Windows.Forms.DockStyle.Fill
        Me.trv.LabelEdit = True
        Me.trv.Location = New System.Drawing.Point(0, 0)
        Me.trv.Name = "trv"
        Me.trv.Size = New System.Drawing.Size(274, 227)
        Me.trv.TabIndex = 0
        '
        'cms
        '
        Me.cms.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.cmsRename, Me.cmsSep1, Me.cmsDSL, Me.cmsShopping, Me.cmsSep2, Me.cmsAdjustStock, Me.cmsAssemble, Me.cmsSep3, Me.cmsFilteredInventory, Me.cmsSep4, Me.cmsFindInInventory, Me.cmsFindReferences})
        Me.cms.Name = "cmsAssembly"
        Me.cms.Size = New System.Drawing.Size(261, 226)
        '
        'cmsRename
        '
        Me.cmsRename.Name = "cmsRename"
        Me.cmsRename.Size = New System.Drawing.Size(260, 22)
        Me.cmsRename.Text = "Rename"
        '
        'cmsSep1
        '
        Me.cmsSep1.Name = "cmsSep1"
        Me.cmsSep1.Size = New System.Drawing.Size(257, 6)
        '
        'cmsDSL
        '
        Me.cmsDSL.Name = "cmsDSL"
        Me.cmsDSL.Size = New System.Drawing.Size(260, 22)
        Me.cmsDSL.Text = "Add to Dynamic Shopping List..."
        '
        'cmsShopping
        '
        Me.cmsShopping.Name = "cmsShopping"
        Me.cmsShopping.Size = New System.Drawing.Size(260, 22)
        Me.cmsShopping.Text = "Generate Shopping List..."
        '
        'cmsSep2
        '
        Me.cmsSep2.Name = "cmsSep2"
        Me.cmsSep2.Size = New System.Drawing.Size(257, 6)
        '
        'cmsAdjustStock
        '
        Me.cmsAdjustStock.Name = "cmsAdjustStock"
        Me.cmsAdjustStock.Size = New System.Drawing.Size(260, 22)
        Me.cmsAdjustStock.Text = "Adjust Stock..."
        '
        'cmsAssemble
        '
        Me.cmsAssemble.Name = "cmsAssemble"
        Me.cmsAssemble.Size = New System.Drawing.Size(260, 22)
        Me.cmsAssemble.Text = "Assemble..."
        '
        'cmsSep3
        '
        Me.cmsSep3.Name = "cmsSep3"
        Me.cmsSep3.Size = New System.Drawing.Size(257, 6)
        '
        'cmsFilteredInventory
        '
        Me.cmsFilteredInventory.Name = "cmsFilteredInventory"
        Me.cmsFilteredInventory.Size = New System.Drawing.Size(260, 22)
        Me.cmsFilteredInventory.Text = "View Inventory Filtered By Assembly"
        '
        'cmsSep4
        '
        Me.cmsSep4.Name = "cmsSep4"
        Me.cmsSep4.Size = New System.Drawing.Size(257, 6)
        '
        'cmsFindInInventory
        '
        Me.cmsFindInInventory.Name = "cmsFindInInventory"
        Me.cmsFindInInventory.Size = New System.Drawing.Size(260, 22)
        Me.cmsFindInInventory.Text = "Find in Inventory"
        '
        'cmsFindReferences
        '
        Me.cmsFindReferences.Name = "cmsFindReferences"
        Me.cmsFindReferences.Size = New System.Drawing.Size(260, 22)
        Me.cmsFindReferences.Text = "Find All References"
        '
        'frmFilteredInventory
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(274, 275)
        Me.Controls.Add(Me.splt)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "frmFilteredInventory"
        Me.Text = "Filtered Inventory"
        Me.splt.Panel1.ResumeLayout(False)
        Me.splt.Panel1.PerformLayout()
        Me.splt.Panel2.ResumeLayout(False)
        Me.splt.ResumeLayout(False)
        Me.cms.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents splt As System.Windows.Forms.SplitContainer
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents lv As System.Windows.Forms.ListView
    Friend WithEvents trv As System.Windows.Forms.TreeView
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents cms As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents cmsRename As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents cmsSep1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents cmsShopping As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents cmsAdjustStock As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents cmsAssemble As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents cmsSep3 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents cmsFilteredInventory As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents cmsSep4 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents cmsFindInInventory As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents cmsFindReferences As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents cmsDSL As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents cmsSep2 As System.Windows.Forms.ToolStripSeparator
End Class

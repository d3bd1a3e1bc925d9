<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmAssembly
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
        Me.components = New System.ComponentModel.Container()
        Me.trv = New System.Windows.Forms.TreeView()
        Me.cmsAssembly = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.cmsAssemblyExpandAll = New System.Windows.Forms.ToolStripMenuItem()
        Me.cmsAssemblySep1 = New System.Windows.Forms.ToolStripSeparator()
        Me.cmsAssemblyRename = New System.Windows.Forms.ToolStripMenuItem()
        Me.cmsAssemblyRemove = New System.Windows.Forms.ToolStripMenuItem()
        Me.cmsAssemblySep3 = New System.Windows.Forms.ToolStripSeparator()
        Me.cmsAssemblyDSL = New System.Windows.Forms.ToolStripMenuItem()
        Me.cmsAssemblyShopping = New System.Windows.Forms.ToolStripMenuItem()
        Me.cmsAssemblySep6 = New System.Windows.Forms.ToolStripSeparator()
        Me.cmsAssemblyAdjustStock = New System.Windows.Forms.ToolStripMenuItem()
        Me.cmsAssemblyAssemble = New System.Windows.Forms.ToolStripMenuItem()
        Me.cmsAssemblySep4 = New System.Windows.Forms.ToolStripSeparator()
        Me.cmsAssemblyFilteredInventory = New System.Windows.Forms.ToolStripMenuItem()
        Me.cmsAssemblySep5 = New System.Windows.Forms.ToolStripSeparator()
        Me.cmsAssemblyFindInInventory = New System.Windows.Forms.ToolStripMenuItem()
        Me.cmsAssemblyFindReferences = New System.Windows.Forms.ToolStripMenuItem()
        Me.cmsAssemblySep2 = New System.Windows.Forms.ToolStripSeparator()
        Me.cmsAssemblyInfo = New System.Windows.Forms.ToolStripMenuItem()
        Me.cmsAssemblyInfoCost = New System.Windows.Forms.ToolStripMenuItem()
        Me.cmsAssemblyInfoQuantity = New System.Windows.Forms.ToolStripMenuItem()
        Me.cmsAssemblyInfoStock = New System.Windows.Forms.ToolStripMenuItem()
        Me.cmsAssemblyInfoAssembly = New System.Windows.Forms.ToolStripMenuItem()
        Me.cmsAssemblyInfoCat = New System.Windows.Forms.ToolStripMenuItem()
        Me.ts = New System.Windows.Forms.ToolStrip()
        Me.tslInfo = New System.Windows.Forms.ToolStripLabel()
        Me.tsbQuantity = New System.Windows.Forms.ToolStripButton()
        Me.tsbCost = New System.Windows.Forms.ToolStripButton()
        Me.tsbStock = New System.Windows.Forms.ToolStripButton()
        Me.tsbAssembly = New System.Windows.Forms.ToolStripButton()
        Me.tsbCategory = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator()
        Me.tsbFilteredInventory = New System.Windows.Forms.ToolStripButton()
        Me.cmsAssembly.SuspendLayout()
        Me.ts.SuspendLayout()
        Me.SuspendLayout()
        '
        'trv
        '
        Me.trv.AllowDrop = True
        Me.trv.Dock = System.Windows.Forms.DockStyle.Fill
        Me.trv.DrawMode = System.Windows.Forms.TreeViewDrawMode.OwnerDrawText
        Me.trv.ItemHeight = 16
        Me.trv.LabelEdit = True
        Me.trv.Location = New System.Drawing.Point(0, 0)
        Me.trv.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.trv.Name = "trv"
        Me.trv.Size = New System.Drawing.Size(373, 299)
        Me.trv.TabIndex = 0
        '
        'cmsAssembly
        '
        Me.cmsAssembly.ImageScalingSize = New System.Drawing.Size(20, 20)
        Me.cmsAssembly.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.cmsAssemblyExpandAll, Me.cmsAssemblySep1, Me.cmsAssemblyRename, Me.cmsAssemblyRemove, Me.cmsAssemblySep3, Me.cmsAssemblyDSL, Me.cmsAssemblyShopping, Me.cmsAssemblySep6, Me.cmsAssemblyAdjustStock, Me.cmsAssemblyAssemble, Me.cmsAssemblySep4, Me.cmsAssemblyFilteredInventory, Me.cmsAssemblySep5, Me.cmsAssemblyFindInInventory, Me.cmsAssemblyFindReferences, Me.cmsAssemblySep2, Me.cmsAssemblyInfo})
        Me.cmsAssembly.Name = "cmsAssembly"
        Me.cmsAssembly.Size = New System.Drawing.Size(317, 304)
        '
        'cmsAssemblyExpandAll
        '
        Me.cmsAssemblyExpandAll.Name = "cmsAssemblyExpandAll"
        Me.cmsAssemblyExpandAll.Size = New System.Drawing.Size(316, 24)
        Me.cmsAssemblyExpandAll.Text = "Expand All"
        '
        'cmsAssemblySep1
        '
        Me.cmsAssemblySep1.Name = "cmsAssemblySep1"
        Me.cmsAssemblySep1.Size = New System.Drawing.Size(313, 6)
        '
        'cmsAssemblyRename
        '
        Me.cmsAssemblyRename.Name = "cmsAssemblyRename"
        Me.cmsAssemblyRename.Size = New System.Drawing.Size(316, 24)
        Me.cmsAssemblyRename.Text = "Rename"
        '
        'cmsAssemblyRemove
        '
        Me.cmsAssemblyRemove.Name = "cmsAssemblyRemove"
        Me.cmsAssemblyRemove.Size = New System.Drawing.Size(316, 24)
        Me.cmsAssemblyRemove.Text = "Remove"
        '
        'cmsAssemblySep3
        '
        Me.cmsAssemblySep3.Name = "cmsAssemblySep3"
        Me.cmsAssemblySep3.Size = New System.Drawing.Size(313, 6)
        '
        'cmsAssemblyDSL
        '
        Me.cmsAssemblyDSL.Name = "cmsAssemblyDSL"
        Me.cmsAssemblyDSL.Size = New System.Drawing.Size(316, 24)
        Me.cmsAssemblyDSL.Text = "Add to Dynamic Shopping List..."
        '
        'cmsAssemblyShopping
        '
        Me.cmsAssemblyShopping.Name = "cmsAssemblyShopping"
        Me.cmsAssemblyShopping.Size = New System.Drawing.Size(316, 24)
        Me.cmsAssemblyShopping.Text = "Generate Shopping List..."
        '
        'cmsAssemblySep6
        '
        Me.cmsAssemblySep6.Name = "cmsAssemblySep6"
        Me.cmsAssemblySep6.Size = New System.Drawing.Size(313, 6)
        '
        'cmsAssemblyAdjustStock
        '
        Me.cmsAssemblyAdjustStock.Name = "cmsAssemblyAdjustStock"
        Me.cmsAssemblyAdjustStock.Size = New System.Drawing.Size(316, 24)
        Me.cmsAssemblyAdjustStock.Text = "Adjust Stock..."
        '
        'cmsAssemblyAssemble
        '
        Me.cmsAssemblyAssemble.Name = "cmsAssemblyAssemble"
        Me.cmsAssemblyAssemble.Size = New System.Drawing.Size(316, 24)
        Me.cmsAssemblyAssemble.Text = "Assemble..."
        '
        'cmsAssemblySep4
        '
        Me.cmsAssemblySep4.Name = "cmsAssemblySep4"
        Me.cmsAssemblySep4.Size = New System.Drawing.Size(313, 6)
        '
        'cmsAssemblyFilteredInventory
        '
        Me.cmsAssemblyFilteredInventory.Name = "cmsAssemblyFilteredInventory"
        Me.cmsAssemblyFilteredInventory.Size = New System.Drawing.Size(316, 24)
        Me.cmsAssemblyFilteredInventory.Text = "View Inventory Filtered By Assembly"
        '
        'cmsAssemblySep5
        '
        Me.cmsAssemblySep5.Name = "cmsAssemblySep5"
        Me.cmsAssemblySep5.Size = New System.Drawing.Size(313, 6)
        '
        'cmsAssemblyFindInInventory
        '
        Me.cmsAssemblyFindInInventory.Name = "cmsAssemblyFindInInventory"
        Me.cmsAssemblyFindInInventory.Size = New System.Drawing.Size(316, 24)
        Me.cmsAssemblyFindInInventory.Text = "Find in Inventory"
        '
        'cmsAssemblyFindReferences
        '
        Me.cmsAssemblyFindReferences.Name = "cmsAssemblyFindReferences"
        Me.cmsAssemblyFindReferences.Size = New System.Drawing.Size(316, 24)
        Me.cmsAssemblyFindReferences.Text = "Find All References"
        '
        'cmsAssemblySep2
        '
        Me.cmsAssemblySep2.Name = "cmsAssemblySep2"
        Me.cmsAssemblySep2.Size = New System.Drawing.Size(313, 6)
        '
        'cmsAssemblyInfo
        '
        Me.cmsAssemblyInfo.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.cmsAssemblyInfoCost, Me.cmsAssemblyInfoQuantity, Me.cmsAssemblyInfoStock, Me.cmsAssemblyInfoAssembly, Me.cmsAssemblyInfoCat})
        Me.cmsAssemblyInfo.Name = "cmsAssemblyInfo"
        Me.cmsAssemblyInfo.Size = New System.Drawing.Size(316, 24)
        Me.cmsAssemblyInfo.Text = "Info Display"
        '
        'cmsAssemblyInfoCost
        '
        Me.cmsAssemblyInfoCost.Name = "cmsAssemblyInfoCost"
        Me.cmsAssemblyInfoCost.Size = New System.Drawing.Size(252, 26)
        Me.cmsAssemblyInfoCost.Text = "Cost, Inherited Cost"
        '
        'cmsAssemblyInfoQuantity
        '
        Me.cmsAssemblyInfoQuantity.Name = "cmsAssemblyInfoQuantity"
        Me.cmsAssemblyInfoQuantity.Size = New System.Drawing.Size(252, 26)
        Me.cmsAssemblyInfoQuantity.Text = "Quantity"
        '
        'cmsAssemblyInfoStock
        '
        Me.cmsAssemblyInfoStock.Name = "cmsAssemblyInfoStock"
        Me.cmsAssemblyInfoStock.Size = New System.Drawing.Size(252, 26)
        Me.cmsAssemblyInfoStock.Text = "Stock, Assembled Stock"
        '
        'cmsAssemblyInfoAssembly
        '
        Me.cmsAssemblyInfoAssembly.Name = "cmsAssemblyInfoAssembly"
        Me.cmsAssemblyInfoAssembly.Size = New System.Drawing.Size(252, 26)
        Me.cmsAssemblyInfoAssembly.Text = "Assembly Completeness"
        Me.cmsAssemblyInfoAssembly.Visible = False
        '
        'cmsAssemblyInfoCat
        '
        Me.cmsAssemblyInfoCat.Name = "cmsAssemblyInfoCat"
        Me.cmsAssemblyInfoCat.Size = New System.Drawing.Size(252, 26)
        Me.cmsAssemblyInfoCat.Text = "Folder"
        '
        'ts
        '
        Me.ts.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.ts.ImageScalingSize = New System.Drawing.Size(20, 20)
        Me.ts.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tslInfo, Me.tsbQuantity, Me.tsbCost, Me.tsbStock, Me.tsbAssembly, Me.tsbCategory, Me.ToolStripSeparator1, Me.tsbFilteredInventory})
        Me.ts.Location = New System.Drawing.Point(0, 299)
        Me.ts.Name = "ts"
        Me.ts.Size = New System.Drawing.Size(373, 31)
        Me.ts.TabIndex = 1
        Me.ts.Text = "ToolStrip1"
        '
        'tslInfo
        '
        Me.tslInfo.Name = "tslInfo"
        Me.tslInfo.Size = New System.Drawing.Size(91, 28)
        Me.tslInfo.Text = "Info Display:"
        '
        'tsbQuantity
        '
        Me.tsbQuantity.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsbQuantity.Image = Global.Manufacturing.My.Resources.Resources.Quantity
        Me.tsbQuantity.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbQuantity.Name = "tsbQuantity"
        Me.tsbQuantity.Size = New System.Drawing.Size(29, 28)
        Me.tsbQuantity.Text = "ToolStripButton1"
        Me.tsbQuantity.ToolTipText = "Quantity"
        '
        'tsbCost
        '
        Me.tsbCost.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsbCost.Image = Global.Manufacturing.My.Resources.Resources.Coins_3__16X16_
        Me.tsbCost.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbCost.Name = "tsbCost"
        Me.tsbCost.Size = New System.Drawing.Size(29, 28)
        Me.tsbCost.Text = "ToolStripButton2"
        Me.tsbCost.ToolTipText = "Cost, Inherited Cost"
        '
        'tsbStock
        '
        Me.tsbStock.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsbStock.Image = Global.Manufacturing.My.Resources.Resources.Stock__16X16_
        Me.tsbStock.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbStock.Name = "tsbStock"
        Me.tsbStock.Size = New System.Drawing.Size(29, 28)
        Me.tsbStock.Text = "ToolStripButton3"
        Me.tsbStock.ToolTipText = "Stock, Assembled Stock"
        '
        'tsbAssembly
        '
        Me.tsbAssembly.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsbAssembly.Image = Global.Manufacturing.My.Resources.Resources.Assemble__16X16_
        Me.tsbAssembly.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbAssembly.Name = "tsbAssembly"
        Me.tsbAssembly.Size = New System.Drawing.Size(29, 24)
        Me.tsbAssembly.Text = "ToolStripButton1"
        Me.tsbAssembly.ToolTipText = "Assembly Completeness"
        Me.tsbAssembly.Visible = False
        '
        'tsbCategory
        '
        Me.tsbCategory.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsbCategory.Image = Global.Manufacturing.My.Resources.Resources.Folder_Closed__16_X_16_
        Me.tsbCategory.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbCategory.Name = "tsbCategory"
        Me.tsbCategory.Size = New System.Drawing.Size(29, 28)
        Me.tsbCategory.Text = "ToolStripButton1"
        Me.tsbCategory.ToolTipText = "Folder"
        '
        'ToolStripSeparator1
        '
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        Me.ToolStripSeparator1.Size = New System.Drawing.Size(6, 27)
        Me.ToolStripSeparator1.Visible = False
        '
        'tsbFilteredInventory
        '
        Me.tsbFilteredInventory.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsbFilteredInventory.Image = Global.Manufacturing.My.Resources.Resources.funnel
        Me.tsbFilteredInventory.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbFilteredInventory.Name = "tsbFilteredInventory"
        Me.tsbFilteredInventory.Size = New System.Drawing.Size(29, 24)
        Me.tsbFilteredInventory.ToolTipText = "Inventory Filtered by Assembly"
        Me.tsbFilteredInventory.Visible = False
        '
        'frmAssembly
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(8.0!, 16.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(373, 330)
        Me.Controls.Add(Me.trv)
        Me.Controls.Add(Me.ts)
        Me.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.Name = "frmAssembly"
        Me.Text = "Assembly"
        Me.cmsAssembly.ResumeLayout(False)
        Me.ts.ResumeLayout(False)
        Me.ts.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents trv As System.Windows.Forms.TreeView
    Friend WithEvents cmsAssembly As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents cmsAssemblyExpandAll As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents cmsAssemblySep1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents cmsAssemblyRename As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents cmsAssemblyRemove As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents cmsAssemblySep2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents cmsAssemblyInfo As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents cmsAssemblyInfoCat As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents cmsAssemblyInfoCost As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents cmsAssemblyInfoQuantity As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents cmsAssemblyInfoStock As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents cmsAssemblyFindInInventory As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents cmsAssemblyAssemble As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ts As System.Windows.Forms.ToolStrip
    Friend WithEvents tslInfo As System.Windows.Forms.ToolStripLabel
    Friend WithEvents tsbCost As System.Windows.Forms.ToolStripButton
    Friend WithEvents tsbStock As System.Windows.Forms.ToolStripButton
    Friend WithEvents tsbCategory As System.Windows.Forms.ToolStripButton
    Friend WithEvents tsbQuantity As System.Windows.Forms.ToolStripButton
    Friend WithEvents cmsAssemblySep3 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents cmsAssemblyAdjustStock As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents cmsAssemblySep4 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents cmsAssemblyShopping As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents cmsAssemblyFindReferences As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsbAssembly As System.Windows.Forms.ToolStripButton
    Friend WithEvents cmsAssemblyInfoAssembly As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents tsbFilteredInventory As System.Windows.Forms.ToolStripButton
    Friend WithEvents cmsAssemblyFilteredInventory As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents cmsAssemblySep5 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents cmsAssemblySep6 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents cmsAssemblyDSL As System.Windows.Forms.ToolStripMenuItem
End Class

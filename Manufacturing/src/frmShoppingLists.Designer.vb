<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmShoppingLists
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
        Me.lv = New System.Windows.Forms.ListView()
        Me.ColumnHeader1 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ColumnHeader2 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.cms = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.cmsOpen = New System.Windows.Forms.ToolStripMenuItem()
        Me.cmsRename = New System.Windows.Forms.ToolStripMenuItem()
        Me.cmsMerge = New System.Windows.Forms.ToolStripMenuItem()
        Me.cmsSep1 = New System.Windows.Forms.ToolStripSeparator()
        Me.cmsDelete = New System.Windows.Forms.ToolStripMenuItem()
        Me.cms.SuspendLayout()
        Me.SuspendLayout()
        '
        'lv
        '
        Me.lv.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ColumnHeader1, Me.ColumnHeader2})
        Me.lv.ContextMenuStrip = Me.cms
        Me.lv.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lv.FullRowSelect = True
        Me.lv.GridLines = True
        Me.lv.LabelEdit = True
        Me.lv.Location = New System.Drawing.Point(0, 0)
        Me.lv.Name = "lv"
        Me.lv.Size = New System.Drawing.Size(434, 262)
        Me.lv.TabIndex = 0
        Me.lv.UseCompatibleStateImageBehavior = False
        Me.lv.View = System.Windows.Forms.View.Details
        '
        'ColumnHeader1
        '
        Me.ColumnHeader1.Text = "Name"
        Me.ColumnHeader1.Width = 260
        '
        'ColumnHeader2
        '
        Me.ColumnHeader2.Text = "Date"
        Me.ColumnHeader2.Width = 150
        '
        'cms
        '
        Me.cms.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.cmsOpen, Me.cmsRename, Me.cmsMerge, Me.cmsSep1, Me.cmsDelete})
        Me.cms.Name = "cms"
        '
        'cmsOpen
        '
        Me.cmsOpen.Name = "cmsOpen"
        Me.cmsOpen.Text = "Open"
        '
        'cmsRename
        '
        Me.cmsRename.Name = "cmsRename"
        Me.cmsRename.Text = "Rename"
        '
        'cmsMerge
        '
        Me.cmsMerge.Image = Global.Manufacturing.My.Resources.Resources.arrow_join
        Me.cmsMerge.Name = "cmsMerge"
        Me.cmsMerge.Text = "Merge"
        '
        'cmsSep1
        '
        Me.cmsSep1.Name = "cmsSep1"
        '
        'cmsDelete
        '
        Me.cmsDelete.Image = Global.Manufacturing.My.Resources.Resources.cross_script
        Me.cmsDelete.Name = "cmsDelete"
        Me.cmsDelete.Text = "Delete"
        '
        'frmShoppingLists
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(434, 262)
        Me.Controls.Add(Me.lv)
        Me.Name = "frmShoppingLists"
        Me.Text = "Shopping Lists"
        Me.cms.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents lv As System.Windows.Forms.ListView
    Friend WithEvents ColumnHeader1 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader2 As System.Windows.Forms.ColumnHeader
    Friend WithEvents cms As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents cmsOpen As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents cmsRename As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents cmsMerge As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents cmsSep1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents cmsDelete As System.Windows.Forms.ToolStripMenuItem
End Class

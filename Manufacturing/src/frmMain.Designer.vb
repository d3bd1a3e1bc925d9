<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmMain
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmMain))
        Me.il = New System.Windows.Forms.ImageList(Me.components)
        Me.spltComponents = New System.Windows.Forms.Splitter()
        Me.spltDetails = New System.Windows.Forms.Splitter()
        Me.cmsPart = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.cmsPartNewCategory = New System.Windows.Forms.ToolStripMenuItem()
        Me.cmsPartNewPart = New System.Windows.Forms.ToolStripMenuItem()
        Me.cmsPartSep1 = New System.Windows.Forms.ToolStripSeparator()
        Me.cmsPartRename = New System.Windows.Forms.ToolStripMenuItem()
        Me.cmsPartDelete = New System.Windows.Forms.ToolStripMenuItem()
        Me.cmsPartSep2 = New System.Windows.Forms.ToolStripSeparator()
        Me.cmsPartDSL = New System.Windows.Forms.ToolStripMenuItem()
        Me.cmsPartShoppingList = New System.Windows.Forms.ToolStripMenuItem()
        Me.cmsPartSep5 = New System.Windows.Forms.ToolStripSeparator()
        Me.cmsPartAdjustStock = New System.Windows.Forms.ToolStripMenuItem()
        Me.cmsPartAssemble = New System.Windows.Forms.ToolStripMenuItem()
        Me.cmsPartSep3 = New System.Windows.Forms.ToolStripSeparator()
        Me.cmsPartFilterInventory = New System.Windows.Forms.ToolStripMenuItem()
        Me.cmsPartSep4 = New System.Windows.Forms.ToolStripSeparator()
        Me.cmsPartFindReferences = New System.Windows.Forms.ToolStripMenuItem()
        Me.pnlInventory = New System.Windows.Forms.Panel()
        Me.btnFilterClear = New System.Windows.Forms.Button()
        Me.txtFilter = New System.Windows.Forms.TextBox()
        Me.trv = New System.Windows.Forms.TreeView()
        Me.ToolTip = New System.Windows.Forms.ToolTip(Me.components)
        Me.mnu = New System.Windows.Forms.MenuStrip()
        Me.tsmiData = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsmiDataOpen = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsmiDataBackup = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator()
        Me.tsmiDataReload = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsmiDataStats = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsmiDataVerifyIntegrity = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsmiInventory = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsmiInvCreationAssistant = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator3 = New System.Windows.Forms.ToolStripSeparator()
        Me.tsmiNewCategory = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsmiNewPart = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator2 = New System.Windows.Forms.ToolStripSeparator()
        Me.tsmiTotalStockValue = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsmiSuppliers = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsmiSuppliersManage = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsmiShoppingLists = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsmiDynamicShoppingList = New System.Windows.Forms.ToolStripMenuItem()
        Me.tssShoppingLists = New System.Windows.Forms.ToolStripSeparator()
        Me.tsmiManageShoppingLists = New System.Windows.Forms.ToolStripMenuItem()
        Me.tssShoppingLists2 = New System.Windows.Forms.ToolStripSeparator()
        Me.tsmiTools = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsmiSelectPrevious = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsmiSelectNext = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsmiWindows = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsmiWindowsCascade = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsmiWindowsTileVertical = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsmiWindowsTileHorizontal = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsmiWindowsCloseAll = New System.Windows.Forms.ToolStripMenuItem()
        Me.tssWindows = New System.Windows.Forms.ToolStripSeparator()
        Me.tsmiHelp = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsmiHelpContents = New System.Windows.Forms.ToolStripMenuItem()
        Me.tssHelp1 = New System.Windows.Forms.ToolStripSeparator()
        Me.tsmiLicense = New System.Windows.Forms.ToolStripMenuItem()
        Me.tssHelp2 = New System.Windows.Forms.ToolStripSeparator()
        Me.tsmiAbout = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsmiSyncRequired = New System.Windows.Forms.ToolStripMenuItem()
        Me.pd = New Manufacturing.PartData()
        Me.cmsPart.SuspendLayout()
        Me.pnlInventory.SuspendLayout()
        Me.mnu.SuspendLayout()
        Me.SuspendLayout()
        '
        'il
        '
        Me.il.ImageStream = CType(resources.GetObject("il.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.il.TransparentColor = System.Drawing.Color.Transparent
        Me.il.Images.SetKeyName(0, "FolderClosed")
        Me.il.Images.SetKeyName(1, "P")
        Me.il.Images.SetKeyName(2, "PO")
        Me.il.Images.SetKeyName(3, "A")
        Me.il.Images.SetKeyName(4, "AO")
        Me.il.Images.SetKeyName(5, "POD")
        Me.il.Images.SetKeyName(6, "AOD")
        Me.il.Images.SetKeyName(7, "List (Old)")
        Me.il.Images.SetKeyName(8, "List")
        Me.il.Images.SetKeyName(9, "Stock")
        Me.il.Images.SetKeyName(10, "Assemble")
        Me.il.Images.SetKeyName(11, "Cost Small")
        Me.il.Images.SetKeyName(12, "InheritedCost Small")
        Me.il.Images.SetKeyName(13, "Stock Small")
        Me.il.Images.SetKeyName(14, "AssembledStock Small")
        Me.il.Images.SetKeyName(15, "FolderClosed Small")
        Me.il.Images.SetKeyName(16, "PV")
        Me.il.Images.SetKeyName(17, "AV")
        Me.il.Images.SetKeyName(18, "PVO")
        Me.il.Images.SetKeyName(19, "AVO")
        Me.il.Images.SetKeyName(20, "PVOD")
        Me.il.Images.SetKeyName(21, "AVOD")
        Me.il.Images.SetKeyName(22, "Linked")
        Me.il.Images.SetKeyName(23, "Unlinked")
        Me.il.Images.SetKeyName(24, "PV_NoAlpha")
        Me.il.Images.SetKeyName(25, "AV_NoAlpha")
        '
        'spltComponents
        '
        Me.spltComponents.Location = New System.Drawing.Point(267, 28)
        Me.spltComponents.Margin = New System.Windows.Forms.Padding(4)
        Me.spltComponents.Name = "spltComponents"
        Me.spltComponents.Size = New System.Drawing.Size(4, 819)
        Me.spltComponents.TabIndex = 2
        Me.spltComponents.TabStop = False
        '
        'spltDetails
        '
        Me.spltDetails.Dock = System.Windows.Forms.DockStyle.Right
        Me.spltDetails.Location = New System.Drawing.Point(591, 28)
        Me.spltDetails.Margin = New System.Windows.Forms.Padding(4)
        Me.spltDetails.Name = "spltDetails"
        Me.spltDetails.Size = New System.Drawing.Size(4, 819)
        Me.spltDetails.TabIndex = 3
        Me.spltDetails.TabStop = False
        '
        'cmsPart
        '
        Me.cmsPart.ImageScalingSize = New System.Drawing.Size(20, 20)
        Me.cmsPart.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.cmsPartNewCategory, Me.cmsPartNewPart, Me.cmsPartSep1, Me.cmsPartRename, Me.cmsPartDelete, Me.cmsPartSep2, Me.cmsPartDSL, Me.cmsPartShoppingList, Me.cmsPartSep5, Me.cmsPartAdjustStock, Me.cmsPartAssemble, Me.cmsPartSep3, Me.cmsPartFilterInventory, Me.cmsPartSep4, Me.cmsPartFindReferences})
        Me.cmsPart.Name = "cmsPart"
        Me.cmsPart.Size = New System.Drawing.Size(317, 274)
        '
        'cmsPartNewCategory
        '
        Me.cmsPartNewCategory.Name = "cmsPartNewCategory"
        Me.cmsPartNewCategory.Size = New System.Drawing.Size(316, 24)
        Me.cmsPartNewCategory.Text = "New Folder"
        '
        'cmsPartNewPart
        '
        Me.cmsPartNewPart.Name = "cmsPartNewPart"
        Me.cmsPartNewPart.Size = New System.Drawing.Size(316, 24)
        Me.cmsPartNewPart.Text = "New Part"
        '
        'cmsPartSep1
        '
        Me.cmsPartSep1.Name = "cmsPartSep1"
        Me.cmsPartSep1.Size = New System.Drawing.Size(313, 6)
        '
        'cmsPartRename
        '
        Me.cmsPartRename.Name = "cmsPartRename"
        Me.cmsPartRename.Size = New System.Drawing.Size(316, 24)
        Me.cmsPartRename.Text = "Rename"
        '
        'cmsPartDelete
        '
        Me.cmsPartDelete.Name = "cmsPartDelete"
        Me.cmsPartDelete.Size = New System.Drawing.Size(316, 24)
        Me.cmsPartDelete.Text = "Delete"
        '
        'cmsPartSep2
        '
        Me.cmsPartSep2.Name = "cmsPartSep2"
        Me.cmsPartSep2.Size = New System.Drawing.Size(313, 6)
        '
        'cmsPartDSL
        '
        Me.cmsPartDSL.Name = "cmsPartDSL"
        Me.cmsPartDSL.Size = New System.Drawing.Size(316, 24)
        Me.cmsPartDSL.Text = "Add to Dynamic Shopping List..."
        '
        'cmsPartShoppingList
        '
        Me.cmsPartShoppingList.Name = "cmsPartShoppingList"
        Me.cmsPartShoppingList.Size = New System.Drawing.Size(316, 24)
        Me.cmsPartShoppingList.Text = "Generate Shopping List..."
        '
        'cmsPartSep5
        '
        Me.cmsPartSep5.Name = "cmsPartSep5"
        Me.cmsPartSep5.Size = New System.Drawing.Size(313, 6)
        '
        'cmsPartAdjustStock
        '
        Me.cmsPartAdjustStock.Name = "cmsPartAdjustStock"
        Me.cmsPartAdjustStock.Size = New System.Drawing.Size(316, 24)
        Me.cmsPartAdjustStock.Text = "Adjust Stock..."
        '
        'cmsPartAssemble
        '
        Me.cmsPartAssemble.Name = "cmsPartAssemble"
        Me.cmsPartAssemble.Size = New System.Drawing.Size(316, 24)
        Me.cmsPartAssemble.Text = "Assemble..."
        '
        'cmsPartSep3
        '
        Me.cmsPartSep3.Name = "cmsPartSep3"
        Me.cmsPartSep3.Size = New System.Drawing.Size(313, 6)
        '
        'cmsPartFilterInventory
        '
        Me.cmsPartFilterInventory.Name = "cmsPartFilterInventory"
        Me.cmsPartFilterInventory.Size = New System.Drawing.Size(316, 24)
        Me.cmsPartFilterInventory.Text = "View Inventory Filtered by Assembly"
        '
        'cmsPartSep4
        '
        Me.cmsPartSep4.Name = "cmsPartSep4"
        Me.cmsPartSep4.Size = New System.Drawing.Size(313, 6)
        '
        'cmsPartFindReferences
        '
        Me.cmsPartFindReferences.Name = "cmsPartFindReferences"
        Me.cmsPartFindReferences.Size = New System.Drawing.Size(316, 24)
        Me.cmsPartFindReferences.Text = "Find All References"
        '
        'pnlInventory
        '
        Me.pnlInventory.Controls.Add(Me.btnFilterClear)
        Me.pnlInventory.Controls.Add(Me.txtFilter)
        Me.pnlInventory.Controls.Add(Me.trv)
        Me.pnlInventory.Dock = System.Windows.Forms.DockStyle.Left
        Me.pnlInventory.Location = New System.Drawing.Point(0, 28)
        Me.pnlInventory.Margin = New System.Windows.Forms.Padding(4)
        Me.pnlInventory.Name = "pnlInventory"
        Me.pnlInventory.Size = New System.Drawing.Size(267, 819)
        Me.pnlInventory.TabIndex = 6
        '
        'btnFilterClear
        '
        Me.btnFilterClear.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnFilterClear.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.btnFilterClear.Location = New System.Drawing.Point(240, 0)
        Me.btnFilterClear.Margin = New System.Windows.Forms.Padding(4)
        Me.btnFilterClear.Name = "btnFilterClear"
        Me.btnFilterClear.Size = New System.Drawing.Size(27, 25)
        Me.btnFilterClear.TabIndex = 4
        Me.btnFilterClear.Text = "X"
        Me.ToolTip.SetToolTip(Me.btnFilterClear, "Clear Search")
        Me.btnFilterClear.UseVisualStyleBackColor = True
        '
        'txtFilter
        '
        Me.txtFilter.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtFilter.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtFilter.ForeColor = System.Drawing.SystemColors.GrayText
        Me.txtFilter.Location = New System.Drawing.Point(0, 0)
        Me.txtFilter.Margin = New System.Windows.Forms.Padding(4)
        Me.txtFilter.Name = "txtFilter"
        Me.txtFilter.Size = New System.Drawing.Size(239, 23)
        Me.txtFilter.TabIndex = 3
        Me.txtFilter.Text = "Search Inventory"
        Me.ToolTip.SetToolTip(Me.txtFilter, "Search Inventory")
        '
        'trv
        '
        Me.trv.AllowDrop = True
        Me.trv.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.trv.ImageIndex = 0
        Me.trv.ImageList = Me.il
        Me.trv.LabelEdit = True
        Me.trv.Location = New System.Drawing.Point(0, 23)
        Me.trv.Margin = New System.Windows.Forms.Padding(4)
        Me.trv.Name = "trv"
        Me.trv.SelectedImageIndex = 0
        Me.trv.Size = New System.Drawing.Size(265, 795)
        Me.trv.TabIndex = 2
        Me.trv.Tag = "Component"
        '
        'mnu
        '
        Me.mnu.ImageScalingSize = New System.Drawing.Size(20, 20)
        Me.mnu.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsmiData, Me.tsmiInventory, Me.tsmiSuppliers, Me.tsmiShoppingLists, Me.tsmiTools, Me.tsmiWindows, Me.tsmiHelp, Me.tsmiSyncRequired})
        Me.mnu.Location = New System.Drawing.Point(0, 0)
        Me.mnu.Name = "mnu"
        Me.mnu.Size = New System.Drawing.Size(856, 28)
        Me.mnu.TabIndex = 10
        Me.mnu.Text = "MenuStrip1"
        '
        'tsmiData
        '
        Me.tsmiData.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsmiDataOpen, Me.tsmiDataBackup, Me.ToolStripSeparator1, Me.tsmiDataReload, Me.tsmiDataStats, Me.tsmiDataVerifyIntegrity})
        Me.tsmiData.Image = My.Resources.Resources.database
        Me.tsmiData.Name = "tsmiData"
        Me.tsmiData.Size = New System.Drawing.Size(75, 24)
        Me.tsmiData.Text = "&Data"
        '
        'tsmiDataOpen
        '
        Me.tsmiDataOpen.Image = My.Resources.Resources.folder_horizontal_open
        Me.tsmiDataOpen.Name = "tsmiDataOpen"
        Me.tsmiDataOpen.Size = New System.Drawing.Size(248, 26)
        Me.tsmiDataOpen.Text = "&Open Database"
        '
        'tsmiDataBackup
        '
        Me.tsmiDataBackup.Image = My.Resources.Resources.database__disk
        Me.tsmiDataBackup.Name = "tsmiDataBackup"
        Me.tsmiDataBackup.Size = New System.Drawing.Size(248, 26)
        Me.tsmiDataBackup.Text = "&Backup Database"
        '
        'ToolStripSeparator1
        '
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        Me.ToolStripSeparator1.Size = New System.Drawing.Size(245, 6)
        '
        'tsmiDataReload
        '
        Me.tsmiDataReload.Image = My.Resources.Resources.arrow_circle_double_135
        Me.tsmiDataReload.Name = "tsmiDataReload"
        Me.tsmiDataReload.ShortcutKeys = System.Windows.Forms.Keys.F5
        Me.tsmiDataReload.Size = New System.Drawing.Size(248, 26)
        Me.tsmiDataReload.Text = "&Reload Data"
        '
        'tsmiDataStats
        '
        Me.tsmiDataStats.Image = My.Resources.Resources.database__information
        Me.tsmiDataStats.Name = "tsmiDataStats"
        Me.tsmiDataStats.Size = New System.Drawing.Size(248, 26)
        Me.tsmiDataStats.Text = "Database &Statistics"
        '
        'tsmiDataVerifyIntegrity
        '
        Me.tsmiDataVerifyIntegrity.Image = My.Resources.Resources.database_tick
        Me.tsmiDataVerifyIntegrity.Name = "tsmiDataVerifyIntegrity"
        Me.tsmiDataVerifyIntegrity.ShortcutKeys = System.Windows.Forms.Keys.F6
        Me.tsmiDataVerifyIntegrity.Size = New System.Drawing.Size(248, 26)
        Me.tsmiDataVerifyIntegrity.Text = "&Verify Data Integrity"
        '
        'tsmiInventory
        '
        Me.tsmiInventory.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsmiInvCreationAssistant, Me.ToolStripSeparator3, Me.tsmiNewCategory, Me.tsmiNewPart, Me.ToolStripSeparator2, Me.tsmiTotalStockValue})
        Me.tsmiInventory.Image = My.Resources.Resources.Inventory
        Me.tsmiInventory.Name = "tsmiInventory"
        Me.tsmiInventory.Size = New System.Drawing.Size(104, 24)
        Me.tsmiInventory.Text = "&Inventory"
        '
        'tsmiInvCreationAssistant
        '
        Me.tsmiInvCreationAssistant.Name = "tsmiInvCreationAssistant"
        Me.tsmiInvCreationAssistant.Size = New System.Drawing.Size(359, 26)
        Me.tsmiInvCreationAssistant.Text = "&Inventory Creation Assistant"
        '
        'ToolStripSeparator3
        '
        Me.ToolStripSeparator3.Name = "ToolStripSeparator3"
        Me.ToolStripSeparator3.Size = New System.Drawing.Size(356, 6)
        '
        'tsmiNewCategory
        '
        Me.tsmiNewCategory.Name = "tsmiNewCategory"
        Me.tsmiNewCategory.ShortcutKeys = System.Windows.Forms.Keys.F3
        Me.tsmiNewCategory.Size = New System.Drawing.Size(359, 26)
        Me.tsmiNewCategory.Text = "Create New &Folder (in current folder)"
        '
        'tsmiNewPart
        '
        Me.tsmiNewPart.Name = "tsmiNewPart"
        Me.tsmiNewPart.ShortcutKeys = System.Windows.Forms.Keys.F4
        Me.tsmiNewPart.Size = New System.Drawing.Size(359, 26)
        Me.tsmiNewPart.Text = "Create New &Part (in current folder)"
        '
        'ToolStripSeparator2
        '
        Me.ToolStripSeparator2.Name = "ToolStripSeparator2"
        Me.ToolStripSeparator2.Size = New System.Drawing.Size(356, 6)
        '
        'tsmiTotalStockValue
        '
        Me.tsmiTotalStockValue.Name = "tsmiTotalStockValue"
        Me.tsmiTotalStockValue.Size = New System.Drawing.Size(359, 26)
        Me.tsmiTotalStockValue.Text = "&Total Stock Value"
        '
        'tsmiSuppliers
        '
        Me.tsmiSuppliers.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsmiSuppliersManage})
        Me.tsmiSuppliers.Image = My.Resources.Resources.truck
        Me.tsmiSuppliers.Name = "tsmiSuppliers"
        Me.tsmiSuppliers.Size = New System.Drawing.Size(104, 24)
        Me.tsmiSuppliers.Text = "&Suppliers"
        '
        'tsmiSuppliersManage
        '
        Me.tsmiSuppliersManage.Image = My.Resources.Resources.truck
        Me.tsmiSuppliersManage.Name = "tsmiSuppliersManage"
        Me.tsmiSuppliersManage.Size = New System.Drawing.Size(220, 26)
        Me.tsmiSuppliersManage.Text = "&Manage Suppliers..."
        '
        'tsmiShoppingLists
        '
        Me.tsmiShoppingLists.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsmiDynamicShoppingList, Me.tssShoppingLists, Me.tsmiManageShoppingLists, Me.tssShoppingLists2})
        Me.tsmiShoppingLists.Image = My.Resources.Resources.document_list
        Me.tsmiShoppingLists.Name = "tsmiShoppingLists"
        Me.tsmiShoppingLists.Size = New System.Drawing.Size(139, 24)
        Me.tsmiShoppingLists.Text = "Shopping &Lists"
        '
        'tsmiDynamicShoppingList
        '
        Me.tsmiDynamicShoppingList.Image = My.Resources.Resources.document_list
        Me.tsmiDynamicShoppingList.Name = "tsmiDynamicShoppingList"
        Me.tsmiDynamicShoppingList.ShortcutKeys = System.Windows.Forms.Keys.F9
        Me.tsmiDynamicShoppingList.Size = New System.Drawing.Size(268, 26)
        Me.tsmiDynamicShoppingList.Text = "&Dynamic Shopping List"
        '
        'tssShoppingLists
        '
        Me.tssShoppingLists.Name = "tssShoppingLists"
        Me.tssShoppingLists.Size = New System.Drawing.Size(265, 6)
        '
        'tsmiManageShoppingLists
        '
        Me.tsmiManageShoppingLists.Image = My.Resources.Resources.document_list
        Me.tsmiManageShoppingLists.Name = "tsmiManageShoppingLists"
        Me.tsmiManageShoppingLists.Size = New System.Drawing.Size(268, 26)
        Me.tsmiManageShoppingLists.Text = "&Manage Shopping Lists..."
        '
        'tssShoppingLists2
        '
        Me.tssShoppingLists2.Name = "tssShoppingLists2"
        Me.tssShoppingLists2.Size = New System.Drawing.Size(265, 6)
        Me.tssShoppingLists2.Visible = False
        '
        'tsmiTools
        '
        Me.tsmiTools.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsmiSelectPrevious, Me.tsmiSelectNext})
        Me.tsmiTools.Image = My.Resources.Resources.gear
        Me.tsmiTools.Name = "tsmiTools"
        Me.tsmiTools.Size = New System.Drawing.Size(78, 24)
        Me.tsmiTools.Text = "&Tools"
        '
        'tsmiSelectPrevious
        '
        Me.tsmiSelectPrevious.Name = "tsmiSelectPrevious"
        Me.tsmiSelectPrevious.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.Up), System.Windows.Forms.Keys)
        Me.tsmiSelectPrevious.Size = New System.Drawing.Size(281, 26)
        Me.tsmiSelectPrevious.Text = "Select &Previous Part"
        '
        'tsmiSelectNext
        '
        Me.tsmiSelectNext.Name = "tsmiSelectNext"
        Me.tsmiSelectNext.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.Down), System.Windows.Forms.Keys)
        Me.tsmiSelectNext.Size = New System.Drawing.Size(281, 26)
        Me.tsmiSelectNext.Text = "Select &Next Part"
        '
        'tsmiWindows
        '
        Me.tsmiWindows.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsmiWindowsCascade, Me.tsmiWindowsTileVertical, Me.tsmiWindowsTileHorizontal, Me.tsmiWindowsCloseAll, Me.tssWindows})
        Me.tsmiWindows.Image = My.Resources.Resources.monitor_window_3d
        Me.tsmiWindows.Name = "tsmiWindows"
        Me.tsmiWindows.Size = New System.Drawing.Size(104, 24)
        Me.tsmiWindows.Text = "&Windows"
        '
        'tsmiWindowsCascade
        '
        Me.tsmiWindowsCascade.Name = "tsmiWindowsCascade"
        Me.tsmiWindowsCascade.Size = New System.Drawing.Size(190, 26)
        Me.tsmiWindowsCascade.Text = "C&ascade"
        '
        'tsmiWindowsTileVertical
        '
        Me.tsmiWindowsTileVertical.Name = "tsmiWindowsTileVertical"
        Me.tsmiWindowsTileVertical.Size = New System.Drawing.Size(190, 26)
        Me.tsmiWindowsTileVertical.Text = "Tile &Vertical"
        '
        'tsmiWindowsTileHorizontal
        '
        Me.tsmiWindowsTileHorizontal.Name = "tsmiWindowsTileHorizontal"
        Me.tsmiWindowsTileHorizontal.Size = New System.Drawing.Size(190, 26)
        Me.tsmiWindowsTileHorizontal.Text = "Tile &Horizontal"
        '
        'tsmiWindowsCloseAll
        '
        Me.tsmiWindowsCloseAll.Name = "tsmiWindowsCloseAll"
        Me.tsmiWindowsCloseAll.Size = New System.Drawing.Size(190, 26)
        Me.tsmiWindowsCloseAll.Text = "&Close All"
        '
        'tssWindows
        '
        Me.tssWindows.Name = "tssWindows"
        Me.tssWindows.Size = New System.Drawing.Size(187, 6)
        Me.tssWindows.Visible = False
        '
        'tsmiHelp
        '
        Me.tsmiHelp.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsmiHelpContents, Me.tssHelp1, Me.tsmiLicense, Me.tssHelp2, Me.tsmiAbout})
        Me.tsmiHelp.Image = My.Resources.Resources.lifebuoy
        Me.tsmiHelp.Name = "tsmiHelp"
        Me.tsmiHelp.Size = New System.Drawing.Size(75, 24)
        Me.tsmiHelp.Text = "&Help"
        '
        'tsmiHelpContents
        '
        Me.tsmiHelpContents.Name = "tsmiHelpContents"
        Me.tsmiHelpContents.Size = New System.Drawing.Size(237, 26)
        Me.tsmiHelpContents.Text = "Contents"
        '
        'tssHelp1
        '
        Me.tssHelp1.Name = "tssHelp1"
        Me.tssHelp1.Size = New System.Drawing.Size(234, 6)
        '
        'tsmiLicense
        '
        Me.tsmiLicense.Image = My.Resources.Resources.license_key
        Me.tsmiLicense.Name = "tsmiLicense"
        Me.tsmiLicense.Size = New System.Drawing.Size(237, 26)
        Me.tsmiLicense.Text = "License this software..."
        '
        'tssHelp2
        '
        Me.tssHelp2.Name = "tssHelp2"
        Me.tssHelp2.Size = New System.Drawing.Size(234, 6)
        '
        'tsmiAbout
        '
        Me.tsmiAbout.Image = My.Resources.Resources.information_frame
        Me.tsmiAbout.Name = "tsmiAbout"
        Me.tsmiAbout.Size = New System.Drawing.Size(237, 26)
        Me.tsmiAbout.Text = "&About..."
        '
        'tsmiSyncRequired
        '
        Me.tsmiSyncRequired.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        Me.tsmiSyncRequired.Image = My.Resources.Resources.exclamation_red_frame
        Me.tsmiSyncRequired.Name = "tsmiSyncRequired"
        Me.tsmiSyncRequired.Size = New System.Drawing.Size(137, 24)
        Me.tsmiSyncRequired.Text = "Sync Required"
        Me.tsmiSyncRequired.Visible = False
        '
        'pd
        '
        Me.pd.AutoSave = True
        Me.pd.AutoScroll = True
        Me.pd.AutoScrollMinSize = New System.Drawing.Size(183, 500)
        Me.pd.Dock = System.Windows.Forms.DockStyle.Right
        Me.pd.Enabled = False
        Me.pd.Location = New System.Drawing.Point(595, 28)
        Me.pd.Margin = New System.Windows.Forms.Padding(5)
        Me.pd.Name = "pd"
        Me.pd.Populating = True
        Me.pd.Size = New System.Drawing.Size(261, 819)
        Me.pd.TabIndex = 4
        '
        'frmMain
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(8.0!, 16.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(856, 847)
        Me.Controls.Add(Me.spltDetails)
        Me.Controls.Add(Me.spltComponents)
        Me.Controls.Add(Me.pd)
        Me.Controls.Add(Me.pnlInventory)
        Me.Controls.Add(Me.mnu)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.IsMdiContainer = True
        Me.MainMenuStrip = Me.mnu
        Me.Margin = New System.Windows.Forms.Padding(4)
        Me.Name = "frmMain"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Manufacturing"
        Me.cmsPart.ResumeLayout(False)
        Me.pnlInventory.ResumeLayout(False)
        Me.pnlInventory.PerformLayout()
        Me.mnu.ResumeLayout(False)
        Me.mnu.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents pd As Manufacturing.PartData
    Friend WithEvents spltComponents As System.Windows.Forms.Splitter
    Friend WithEvents spltDetails As System.Windows.Forms.Splitter
    Friend WithEvents cmsPart As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents cmsPartNewCategory As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents cmsPartNewPart As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents cmsPartSep1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents cmsPartRename As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents cmsPartDelete As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents il As System.Windows.Forms.ImageList
    Friend WithEvents cmsPartAssemble As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents cmsPartAdjustStock As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents cmsPartSep2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents cmsPartShoppingList As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents pnlInventory As System.Windows.Forms.Panel
    Friend WithEvents btnFilterClear As System.Windows.Forms.Button
    Friend WithEvents ToolTip As System.Windows.Forms.ToolTip
    Friend WithEvents txtFilter As System.Windows.Forms.TextBox
    Friend WithEvents trv As System.Windows.Forms.TreeView
    Friend WithEvents cmsPartFindReferences As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents cmsPartSep3 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents cmsPartFilterInventory As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents cmsPartSep4 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents tsmiDataOpen As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents tsmiDataReload As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsmiDataVerifyIntegrity As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsmiWindowsCascade As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsmiWindowsTileVertical As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsmiWindowsTileHorizontal As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsmiWindowsCloseAll As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsmiManageShoppingLists As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tssWindows As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents tssShoppingLists As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents mnu As System.Windows.Forms.MenuStrip
    Friend WithEvents tsmiData As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsmiSuppliers As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsmiShoppingLists As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsmiWindows As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsmiSuppliersManage As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsmiDataBackup As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsmiHelp As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsmiLicense As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tssHelp1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents tsmiHelpContents As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tssHelp2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents tsmiDataStats As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents cmsPartSep5 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents tsmiAbout As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsmiDynamicShoppingList As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tssShoppingLists2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents cmsPartDSL As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsmiTools As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsmiInventory As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsmiInvCreationAssistant As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator3 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents tsmiNewCategory As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsmiNewPart As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsmiSelectPrevious As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsmiSelectNext As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents tsmiTotalStockValue As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsmiSyncRequired As System.Windows.Forms.ToolStripMenuItem

End Class

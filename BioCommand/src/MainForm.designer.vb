Partial Class MainForm
    Inherits System.Windows.Forms.Form

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(MainForm))
        Me.dgvEventLog = New System.Windows.Forms.DataGridView()
        Me.ImageList1 = New System.Windows.Forms.ImageList(Me.components)
        Me.FileToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.EditToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ViewToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.UserToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.WindowToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.HelpToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripExplorer = New System.Windows.Forms.ToolStrip()
        Me.ToolStripButtonExplorer = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripButton2 = New System.Windows.Forms.ToolStripButton()
        Me.MenuStrip1 = New System.Windows.Forms.MenuStrip()
        Me.FileToolStripMenuFile = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItemNewRecipe = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItemNewBatch = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItemCopyBatch = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItemCopyRecipe = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItemExit = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolsToolStripMenuTools = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItemViewExplorer = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItemEventLog = New System.Windows.Forms.ToolStripMenuItem()
        Me.OPCUAServerManagerToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuBioCommandSecurity = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItemUserAccounts = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItemOptions = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuWindow = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItemCascade = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItemTitleHorizontal = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItemTitleVertical = New System.Windows.Forms.ToolStripMenuItem()
        Me.ReportsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ViewBatchReportToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.DatabaseToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.BackupDatabaseToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ReToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ClearSpaceToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuHelp = New System.Windows.Forms.ToolStripMenuItem()
        Me.ContentsToolStripMenuItem2 = New System.Windows.Forms.ToolStripMenuItem()
        Me.IndexToolStripMenuItem2 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ActivateProductToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.toolStripSeparator19 = New System.Windows.Forms.ToolStripSeparator()
        Me.ToolStripMenuItemAbout = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem9 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem2 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem3 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem4 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem6 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem7 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem8 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem5 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStrip2 = New System.Windows.Forms.ToolStrip()
        Me.ToolStripButtonRecipeWizard = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripButtonLogin = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator15 = New System.Windows.Forms.ToolStripSeparator()
        Me.ToolStripButtonNewBatch = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator14 = New System.Windows.Forms.ToolStripSeparator()
        Me.ToolStripButtonCopyRecipe = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator16 = New System.Windows.Forms.ToolStripSeparator()
        Me.ToolStripButtonSavebatchasrecipe = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator17 = New System.Windows.Forms.ToolStripSeparator()
        Me.ToolStripSeparator18 = New System.Windows.Forms.ToolStripSeparator()
        Me.ToolStripButtonLoops = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripMenuItem10 = New System.Windows.Forms.ToolStripMenuItem()
        Me.FileToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.toolStripSeparator = New System.Windows.Forms.ToolStripSeparator()
        Me.SaveAsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.toolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator()
        Me.toolStripSeparator2 = New System.Windows.Forms.ToolStripSeparator()
        Me.ExitToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.EditToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.UndoToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.RedoToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.toolStripSeparator3 = New System.Windows.Forms.ToolStripSeparator()
        Me.toolStripSeparator4 = New System.Windows.Forms.ToolStripSeparator()
        Me.SelectAllToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolsToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.CustomizeToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.OptionsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.HelpToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ContentsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.IndexToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.SearchToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.toolStripSeparator5 = New System.Windows.Forms.ToolStripSeparator()
        Me.AboutToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.toolStripSeparator6 = New System.Windows.Forms.ToolStripSeparator()
        Me.toolStripSeparator7 = New System.Windows.Forms.ToolStripSeparator()
        Me.ToolStripButton4 = New System.Windows.Forms.ToolStripButton()
        Me.FileToolStripMenuItem2 = New System.Windows.Forms.ToolStripMenuItem()
        Me.NewToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.OpenToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.toolStripSeparator8 = New System.Windows.Forms.ToolStripSeparator()
        Me.SaveToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.SaveAsToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.toolStripSeparator9 = New System.Windows.Forms.ToolStripSeparator()
        Me.PrintToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.PrintPreviewToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.toolStripSeparator10 = New System.Windows.Forms.ToolStripSeparator()
        Me.ExitToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.EditToolStripMenuItem2 = New System.Windows.Forms.ToolStripMenuItem()
        Me.UndoToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.RedoToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.toolStripSeparator11 = New System.Windows.Forms.ToolStripSeparator()
        Me.CutToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.CopyToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.PasteToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.toolStripSeparator12 = New System.Windows.Forms.ToolStripSeparator()
        Me.SelectAllToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolsToolStripMenuItem2 = New System.Windows.Forms.ToolStripMenuItem()
        Me.CustomizeToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.OptionsToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.HelpToolStripMenuItem2 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ContentsToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.IndexToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.SearchToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.toolStripSeparator13 = New System.Windows.Forms.ToolStripSeparator()
        Me.AboutToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.PanelTreeviewRecipe = New System.Windows.Forms.Panel()
        Me.TreeViewRecipe = New System.Windows.Forms.TreeView()
        Me.ToolStrip4 = New System.Windows.Forms.ToolStrip()
        Me.ToolStripButtonRecipeClose = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripButtonRecipeAutoHide = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripLabel2 = New System.Windows.Forms.ToolStripLabel()
        Me.Timer1 = New System.Windows.Forms.Timer(Me.components)
        Me.ToolStripStatusTime = New System.Windows.Forms.ToolStripStatusLabel()
        Me.StatusStrip1 = New System.Windows.Forms.StatusStrip()
        Me.ToolStripStatusLabel2 = New System.Windows.Forms.ToolStripStatusLabel()
        Me.ToolStripStatusLabelEventLog = New System.Windows.Forms.ToolStripStatusLabel()
        Me.ToolStripStatusLabel1 = New System.Windows.Forms.ToolStripStatusLabel()
        Me.ToolStripStatusLabelCurrentUser = New System.Windows.Forms.ToolStripStatusLabel()
        Me.TabControlExplorer = New System.Windows.Forms.TabControl()
        Me.TabPageBatch = New System.Windows.Forms.TabPage()
        Me.PanelTreeviewBatch = New System.Windows.Forms.Panel()
        Me.TreeViewBatch = New System.Windows.Forms.TreeView()
        Me.ToolStrip3 = New System.Windows.Forms.ToolStrip()
        Me.ToolStripButtonBatchClose = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripButtonBatchAutoHide = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripLabel1 = New System.Windows.Forms.ToolStripLabel()
        Me.TabPageRecipe = New System.Windows.Forms.TabPage()
        Me.TimerMinute = New System.Windows.Forms.Timer(Me.components)
        Me.Splitter1 = New System.Windows.Forms.Splitter()
        Me.PanelEventLog = New System.Windows.Forms.Panel()
        Me.ToolStrip1 = New System.Windows.Forms.ToolStrip()
        Me.ToolStripButtonClose = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripLabelEventLog = New System.Windows.Forms.ToolStripLabel()
        Me.ToolStripButtonDock = New System.Windows.Forms.ToolStripButton()
        Me.Splitter2 = New System.Windows.Forms.Splitter()
        Me.TimerDemoMode = New System.Windows.Forms.Timer(Me.components)
        Me.ContextMenuStrip1 = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.NewFolderToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ContextMenuStrip2 = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.DeleteToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.HelpProvider1 = New System.Windows.Forms.HelpProvider()
        CType(Me.dgvEventLog, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.ToolStripExplorer.SuspendLayout()
        Me.MenuStrip1.SuspendLayout()
        Me.ToolStrip2.SuspendLayout()
        Me.PanelTreeviewRecipe.SuspendLayout()
        Me.ToolStrip4.SuspendLayout()
        Me.StatusStrip1.SuspendLayout()
        Me.TabControlExplorer.SuspendLayout()
        Me.TabPageBatch.SuspendLayout()
        Me.PanelTreeviewBatch.SuspendLayout()
        Me.ToolStrip3.SuspendLayout()
        Me.TabPageRecipe.SuspendLayout()
        Me.PanelEventLog.SuspendLayout()
        Me.ToolStrip1.SuspendLayout()
        Me.ContextMenuStrip1.SuspendLayout()
        Me.ContextMenuStrip2.SuspendLayout()
        Me.SuspendLayout()
        'dgvEventLog
        Me.dgvEventLog.AllowUserToAddRows = False
        Me.dgvEventLog.AllowUserToDeleteRows = False
        Me.dgvEventLog.AllowUserToOrderColumns = True
        Me.dgvEventLog.BackgroundColor = System.Drawing.SystemColors.Window
        Me.dgvEventLog.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        resources.ApplyResources(Me.dgvEventLog, "dgvEventLog")
        Me.dgvEventLog.Name = "dgvEventLog"
        Me.dgvEventLog.ReadOnly = True
        Me.dgvEventLog.RowHeadersVisible = False
        Me.dgvEventLog.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        'ImageList1
        Me.ImageList1.ImageStream = CType(resources.GetObject("ImageList1.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ImageList1.TransparentColor = System.Drawing.Color.Transparent
        Me.ImageList1.Images.SetKeyName(0, "Folder.bmp")
        Me.ImageList1.Images.SetKeyName(1, "Open file.ico")
        Me.ImageList1.Images.SetKeyName(2, "Options.ico")
        Me.ImageList1.Images.SetKeyName(3, "Registration.bmp")
        Me.ImageList1.Images.SetKeyName(4, "Chemical analisys.bmp")
        Me.ImageList1.Images.SetKeyName(5, "Refresh v2.bmp")
        Me.ImageList1.Images.SetKeyName(6, "Alarm.bmp")
        Me.ImageList1.Images.SetKeyName(7, "Flow block.bmp")
        Me.ImageList1.Images.SetKeyName(8, "CAMVSLNO.jpg")
        Me.ImageList1.Images.SetKeyName(9, "Chart XY.bmp")
        Me.ImageList1.Images.SetKeyName(10, "Signature.bmp")
        Me.ImageList1.Images.SetKeyName(11, "Library.ico")
        Me.ImageList1.Images.SetKeyName(12, "Play.bmp")
        Me.ImageList1.Images.SetKeyName(13, "Card file.bmp")
        Me.ImageList1.Images.SetKeyName(14, "Biochemistry.bmp")
        Me.ImageList1.Images.SetKeyName(15, "Access key.bmp")
        Me.ImageList1.Images.SetKeyName(16, "ClosedFolder.ICO")
        Me.ImageList1.Images.SetKeyName(17, "Notes.bmp")
        'FileToolStripMenuItem
        Me.FileToolStripMenuItem.Name = "FileToolStripMenuItem"
        resources.ApplyResources(Me.FileToolStripMenuItem, "FileToolStripMenuItem")
        'EditToolStripMenuItem
        Me.EditToolStripMenuItem.Name = "EditToolStripMenuItem"
        resources.ApplyResources(Me.EditToolStripMenuItem, "EditToolStripMenuItem")
        'ViewToolStripMenuItem
        Me.ViewToolStripMenuItem.Name = "ViewToolStripMenuItem"
        resources.ApplyResources(Me.ViewToolStripMenuItem, "ViewToolStripMenuItem")
        'ToolsToolStripMenuItem
        Me.ToolsToolStripMenuItem.Name = "ToolsToolStripMenuItem"
        resources.ApplyResources(Me.ToolsToolStripMenuItem, "ToolsToolStripMenuItem")
        'UserToolStripMenuItem
        Me.UserToolStripMenuItem.Name = "UserToolStripMenuItem"
        resources.ApplyResources(Me.UserToolStripMenuItem, "UserToolStripMenuItem")
        'WindowToolStripMenuItem
        Me.WindowToolStripMenuItem.Name = "WindowToolStripMenuItem"
        resources.ApplyResources(Me.WindowToolStripMenuItem, "WindowToolStripMenuItem")
        'HelpToolStripMenuItem
        Me.HelpToolStripMenuItem.Name = "HelpToolStripMenuItem"
        resources.ApplyResources(Me.HelpToolStripMenuItem, "HelpToolStripMenuItem")
        'ToolStripExplorer
        resources.ApplyResources(Me.ToolStripExplorer, "ToolStripExplorer")
        Me.ToolStripExplorer.ImageScalingSize = New System.Drawing.Size(24, 24)
        Me.ToolStripExplorer.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripButtonExplorer})
        Me.ToolStripExplorer.Name = "ToolStripExplorer"
        Me.ToolStripExplorer.RenderMode = System.Windows.Forms.ToolStripRenderMode.System
        'ToolStripButtonExplorer
        Me.ToolStripButtonExplorer.BackColor = System.Drawing.SystemColors.Control
        resources.ApplyResources(Me.ToolStripButtonExplorer, "ToolStripButtonExplorer")
        Me.ToolStripButtonExplorer.Checked = True
        Me.ToolStripButtonExplorer.CheckState = System.Windows.Forms.CheckState.Indeterminate
        Me.ToolStripButtonExplorer.Name = "ToolStripButtonExplorer"
        Me.ToolStripButtonExplorer.TextDirection = System.Windows.Forms.ToolStripTextDirection.Vertical90
        'ToolStripButton2
        Me.ToolStripButton2.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        resources.ApplyResources(Me.ToolStripButton2, "ToolStripButton2")
        Me.ToolStripButton2.Name = "ToolStripButton2"
        Me.ToolStripButton2.TextDirection = System.Windows.Forms.ToolStripTextDirection.Vertical90
        'MenuStrip1
        resources.ApplyResources(Me.MenuStrip1, "MenuStrip1")
        Me.MenuStrip1.ImageScalingSize = New System.Drawing.Size(24, 24)
        Me.MenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.FileToolStripMenuFile, Me.ToolsToolStripMenuTools, Me.ToolStripMenuBioCommandSecurity, Me.ToolStripMenuWindow, Me.ReportsToolStripMenuItem, Me.DatabaseToolStripMenuItem, Me.ToolStripMenuHelp})
        Me.MenuStrip1.Name = "MenuStrip1"
        'FileToolStripMenuFile
        Me.FileToolStripMenuFile.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripMenuItemNewRecipe, Me.ToolStripMenuItemNewBatch, Me.ToolStripMenuItemCopyBatch, Me.ToolStripMenuItemCopyRecipe, Me.ToolStripMenuItemExit})
        Me.FileToolStripMenuFile.Name = "FileToolStripMenuFile"
        resources.ApplyResources(Me.FileToolStripMenuFile, "FileToolStripMenuFile")
        'ToolStripMenuItemNewRecipe
        Me.ToolStripMenuItemNewRecipe.Name = "ToolStripMenuItemNewRecipe"
        resources.ApplyResources(Me.ToolStripMenuItemNewRecipe, "ToolStripMenuItemNewRecipe")
        'ToolStripMenuItemNewBatch
        Me.ToolStripMenuItemNewBatch.Name = "ToolStripMenuItemNewBatch"
        resources.ApplyResources(Me.ToolStripMenuItemNewBatch, "ToolStripMenuItemNewBatch")
        'ToolStripMenuItemCopyBatch
        Me.ToolStripMenuItemCopyBatch.Name = "ToolStripMenuItemCopyBatch"
        resources.ApplyResources(Me.ToolStripMenuItemCopyBatch, "ToolStripMenuItemCopyBatch")
        'ToolStripMenuItemCopyRecipe
        Me.ToolStripMenuItemCopyRecipe.Name = "ToolStripMenuItemCopyRecipe"
        resources.ApplyResources(Me.ToolStripMenuItemCopyRecipe, "ToolStripMenuItemCopyRecipe")
        'ToolStripMenuItemExit
        Me.ToolStripMenuItemExit.Name = "ToolStripMenuItemExit"
        resources.ApplyResources(Me.ToolStripMenuItemExit, "ToolStripMenuItemExit")
        'ToolsToolStripMenuTools
        Me.ToolsToolStripMenuTools.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripMenuItemViewExplorer, Me.ToolStripMenuItemEventLog, Me.OPCUAServerManagerToolStripMenuItem})
        Me.ToolsToolStripMenuTools.Name = "ToolsToolStripMenuTools"
        resources.ApplyResources(Me.ToolsToolStripMenuTools, "ToolsToolStripMenuTools")
        'ToolStripMenuItemViewExplorer
        Me.ToolStripMenuItemViewExplorer.Name = "ToolStripMenuItemViewExplorer"
        resources.ApplyResources(Me.ToolStripMenuItemViewExplorer, "ToolStripMenuItemViewExplorer")
        'ToolStripMenuItemEventLog
        Me.ToolStripMenuItemEventLog.Name = "ToolStripMenuItemEventLog"
        resources.ApplyResources(Me.ToolStripMenuItemEventLog, "ToolStripMenuItemEventLog")
        'OPCUAServerManagerToolStripMenuItem
        Me.OPCUAServerManagerToolStripMenuItem.Name = "OPCUAServerManagerToolStripMenuItem"
        resources.ApplyResources(Me.OPCUAServerManagerToolStripMenuItem, "OPCUAServerManagerToolStripMenuItem")
        'ToolStripMenuBioCommandSecurity
        Me.ToolStripMenuBioCommandSecurity.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripMenuItemUserAccounts, Me.ToolStripMenuItemOptions})
        Me.ToolStripMenuBioCommandSecurity.Name = "ToolStripMenuBioCommandSecurity"
        resources.ApplyResources(Me.ToolStripMenuBioCommandSecurity, "ToolStripMenuBioCommandSecurity")
        'ToolStripMenuItemUserAccounts
        Me.ToolStripMenuItemUserAccounts.Name = "ToolStripMenuItemUserAccounts"
        resources.ApplyResources(Me.ToolStripMenuItemUserAccounts, "ToolStripMenuItemUserAccounts")
        'ToolStripMenuItemOptions
        Me.ToolStripMenuItemOptions.Name = "ToolStripMenuItemOptions"
        resources.ApplyResources(Me.ToolStripMenuItemOptions, "ToolStripMenuItemOptions")
        'ToolStripMenuWindow
        Me.ToolStripMenuWindow.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripMenuItemCascade, Me.ToolStripMenuItemTitleHorizontal, Me.ToolStripMenuItemTitleVertical})
        Me.ToolStripMenuWindow.Name = "ToolStripMenuWindow"
        resources.ApplyResources(Me.ToolStripMenuWindow, "ToolStripMenuWindow")
        'ToolStripMenuItemCascade
        Me.ToolStripMenuItemCascade.Name = "ToolStripMenuItemCascade"
        resources.ApplyResources(Me.ToolStripMenuItemCascade, "ToolStripMenuItemCascade")
        'ToolStripMenuItemTitleHorizontal
        Me.ToolStripMenuItemTitleHorizontal.Name = "ToolStripMenuItemTitleHorizontal"
        resources.ApplyResources(Me.ToolStripMenuItemTitleHorizontal, "ToolStripMenuItemTitleHorizontal")
        'ToolStripMenuItemTitleVertical
        Me.ToolStripMenuItemTitleVertical.Name = "ToolStripMenuItemTitleVertical"
        resources.ApplyResources(Me.ToolStripMenuItemTitleVertical, "ToolStripMenuItemTitleVertical")
        'ReportsToolStripMenuItem
        Me.ReportsToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ViewBatchReportToolStripMenuItem})
        Me.ReportsToolStripMenuItem.Name = "ReportsToolStripMenuItem"
        resources.ApplyResources(Me.ReportsToolStripMenuItem, "ReportsToolStripMenuItem")
        'ViewBatchReportToolStripMenuItem
        Me.ViewBatchReportToolStripMenuItem.Name = "ViewBatchReportToolStripMenuItem"
        resources.ApplyResources(Me.ViewBatchReportToolStripMenuItem, "ViewBatchReportToolStripMenuItem")
        'DatabaseToolStripMenuItem
        Me.DatabaseToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.BackupDatabaseToolStripMenuItem, Me.ReToolStripMenuItem, Me.ClearSpaceToolStripMenuItem})
        Me.DatabaseToolStripMenuItem.Name = "DatabaseToolStripMenuItem"
        resources.ApplyResources(Me.DatabaseToolStripMenuItem, "DatabaseToolStripMenuItem")
        'BackupDatabaseToolStripMenuItem
        Me.BackupDatabaseToolStripMenuItem.Name = "BackupDatabaseToolStripMenuItem"
        resources.ApplyResources(Me.BackupDatabaseToolStripMenuItem, "BackupDatabaseToolStripMenuItem")
        'ReToolStripMenuItem
        Me.ReToolStripMenuItem.Name = "ReToolStripMenuItem"
        resources.ApplyResources(Me.ReToolStripMenuItem, "ReToolStripMenuItem")
        'ClearSpaceToolStripMenuItem
        Me.ClearSpaceToolStripMenuItem.Name = "ClearSpaceToolStripMenuItem"
        resources.ApplyResources(Me.ClearSpaceToolStripMenuItem, "ClearSpaceToolStripMenuItem")
        'ToolStripMenuHelp
        Me.ToolStripMenuHelp.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ContentsToolStripMenuItem2, Me.IndexToolStripMenuItem2, Me.ActivateProductToolStripMenuItem, Me.toolStripSeparator19, Me.ToolStripMenuItemAbout})
        Me.ToolStripMenuHelp.Name = "ToolStripMenuHelp"
        resources.ApplyResources(Me.ToolStripMenuHelp, "ToolStripMenuHelp")
        'ContentsToolStripMenuItem2
        Me.ContentsToolStripMenuItem2.Name = "ContentsToolStripMenuItem2"
        resources.ApplyResources(Me.ContentsToolStripMenuItem2, "ContentsToolStripMenuItem2")
        'IndexToolStripMenuItem2
        Me.IndexToolStripMenuItem2.Name = "IndexToolStripMenuItem2"
        resources.ApplyResources(Me.IndexToolStripMenuItem2, "IndexToolStripMenuItem2")
        'ActivateProductToolStripMenuItem
        Me.ActivateProductToolStripMenuItem.Name = "ActivateProductToolStripMenuItem"
        resources.ApplyResources(Me.ActivateProductToolStripMenuItem, "ActivateProductToolStripMenuItem")
        'toolStripSeparator19
        Me.toolStripSeparator19.Name = "toolStripSeparator19"
        resources.ApplyResources(Me.toolStripSeparator19, "toolStripSeparator19")
        'ToolStripMenuItemAbout
        Me.ToolStripMenuItemAbout.Name = "ToolStripMenuItemAbout"
        resources.ApplyResources(Me.ToolStripMenuItemAbout, "ToolStripMenuItemAbout")
        'ToolStripMenuItem1
        Me.ToolStripMenuItem1.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripMenuItem9})
        Me.ToolStripMenuItem1.Name = "ToolStripMenuItem1"
        resources.ApplyResources(Me.ToolStripMenuItem1, "ToolStripMenuItem1")
        'ToolStripMenuItem9
        Me.ToolStripMenuItem9.Name = "ToolStripMenuItem9"
        resources.ApplyResources(Me.ToolStripMenuItem9, "ToolStripMenuItem9")
        'ToolStripMenuItem2
        Me.ToolStripMenuItem2.Name = "ToolStripMenuItem2"
        resources.ApplyResources(Me.ToolStripMenuItem2, "ToolStripMenuItem2")
        'ToolStripMenuItem3
        Me.ToolStripMenuItem3.Name = "ToolStripMenuItem3"
        resources.ApplyResources(Me.ToolStripMenuItem3, "ToolStripMenuItem3")
        'ToolStripMenuItem4
        Me.ToolStripMenuItem4.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripMenuItem6, Me.ToolStripMenuItem7, Me.ToolStripMenuItem8})
        Me.ToolStripMenuItem4.Name = "ToolStripMenuItem4"
        resources.ApplyResources(Me.ToolStripMenuItem4, "ToolStripMenuItem4")
        'ToolStripMenuItem6
        Me.ToolStripMenuItem6.Name = "ToolStripMenuItem6"
        resources.ApplyResources(Me.ToolStripMenuItem6, "ToolStripMenuItem6")
        'ToolStripMenuItem7
        Me.ToolStripMenuItem7.Name = "ToolStripMenuItem7"
        resources.ApplyResources(Me.ToolStripMenuItem7, "ToolStripMenuItem7")
        'ToolStripMenuItem8
        Me.ToolStripMenuItem8.Name = "ToolStripMenuItem8"
        resources.ApplyResources(Me.ToolStripMenuItem8, "ToolStripMenuItem8")
        'ToolStripMenuItem5
        Me.ToolStripMenuItem5.Name = "ToolStripMenuItem5"
        resources.ApplyResources(Me.ToolStripMenuItem5, "ToolStripMenuItem5")
        'ToolStrip2
        Me.ToolStrip2.ImageScalingSize = New System.Drawing.Size(24, 24)
        Me.ToolStrip2.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripButtonRecipeWizard, Me.ToolStripButtonLogin, Me.ToolStripSeparator15, Me.ToolStripButtonNewBatch, Me.ToolStripSeparator14, Me.ToolStripButtonCopyRecipe, Me.ToolStripSeparator16, Me.ToolStripButtonSavebatchasrecipe, Me.ToolStripSeparator17, Me.ToolStripSeparator18})
        resources.ApplyResources(Me.ToolStrip2, "ToolStrip2")
        Me.ToolStrip2.Name = "ToolStrip2"
        Me.ToolStrip2.RenderMode = System.Windows.Forms.ToolStripRenderMode.Professional
        'ToolStripButtonRecipeWizard
        Me.ToolStripButtonRecipeWizard.BackColor = System.Drawing.SystemColors.Control
        resources.ApplyResources(Me.ToolStripButtonRecipeWizard, "ToolStripButtonRecipeWizard")
        Me.ToolStripButtonRecipeWizard.Image = My.Resources.Resources.Cardfile
        Me.ToolStripButtonRecipeWizard.Margin = New System.Windows.Forms.Padding(10, 3, 2, 2)
        Me.ToolStripButtonRecipeWizard.Name = "ToolStripButtonRecipeWizard"
        'ToolStripButtonLogin
        Me.ToolStripButtonLogin.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        resources.ApplyResources(Me.ToolStripButtonLogin, "ToolStripButtonLogin")
        Me.ToolStripButtonLogin.BackColor = System.Drawing.Color.Transparent
        Me.ToolStripButtonLogin.Image = My.Resources.Resources.Userlogin
        Me.ToolStripButtonLogin.Name = "ToolStripButtonLogin"
        'ToolStripSeparator15
        Me.ToolStripSeparator15.Name = "ToolStripSeparator15"
        resources.ApplyResources(Me.ToolStripSeparator15, "ToolStripSeparator15")
        'ToolStripButtonNewBatch
        Me.ToolStripButtonNewBatch.BackColor = System.Drawing.SystemColors.Control
        resources.ApplyResources(Me.ToolStripButtonNewBatch, "ToolStripButtonNewBatch")
        Me.ToolStripButtonNewBatch.Image = My.Resources.Resources.Biochemistry
        Me.ToolStripButtonNewBatch.Margin = New System.Windows.Forms.Padding(10, 3, 2, 2)
        Me.ToolStripButtonNewBatch.Name = "ToolStripButtonNewBatch"
        'ToolStripSeparator14
        Me.ToolStripSeparator14.Name = "ToolStripSeparator14"
        resources.ApplyResources(Me.ToolStripSeparator14, "ToolStripSeparator14")
        'ToolStripButtonCopyRecipe
        Me.ToolStripButtonCopyRecipe.BackColor = System.Drawing.SystemColors.Control
        resources.ApplyResources(Me.ToolStripButtonCopyRecipe, "ToolStripButtonCopyRecipe")
        Me.ToolStripButtonCopyRecipe.Image = My.Resources.Resources.Batchmove
        Me.ToolStripButtonCopyRecipe.Margin = New System.Windows.Forms.Padding(10, 3, 0, 2)
        Me.ToolStripButtonCopyRecipe.Name = "ToolStripButtonCopyRecipe"
        'ToolStripSeparator16
        Me.ToolStripSeparator16.Name = "ToolStripSeparator16"
        resources.ApplyResources(Me.ToolStripSeparator16, "ToolStripSeparator16")
        'ToolStripButtonSavebatchasrecipe
        Me.ToolStripButtonSavebatchasrecipe.BackColor = System.Drawing.SystemColors.Control
        resources.ApplyResources(Me.ToolStripButtonSavebatchasrecipe, "ToolStripButtonSavebatchasrecipe")
        Me.ToolStripButtonSavebatchasrecipe.Image = My.Resources.Resources.Copyrecord
        Me.ToolStripButtonSavebatchasrecipe.Margin = New System.Windows.Forms.Padding(10, 3, 0, 2)
        Me.ToolStripButtonSavebatchasrecipe.Name = "ToolStripButtonSavebatchasrecipe"
        'ToolStripSeparator17
        Me.ToolStripSeparator17.Name = "ToolStripSeparator17"
        resources.ApplyResources(Me.ToolStripSeparator17, "ToolStripSeparator17")
        'ToolStripSeparator18
        Me.ToolStripSeparator18.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        Me.ToolStripSeparator18.Name = "ToolStripSeparator18"
        resources.ApplyResources(Me.ToolStripSeparator18, "ToolStripSeparator18")
        'ToolStripButtonLoops
        Me.ToolStripButtonLoops.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        resources.ApplyResources(Me.ToolStripButtonLoops, "ToolStripButtonLoops")
        Me.ToolStripButtonLoops.Name = "ToolStripButtonLoops"
        'ToolStripMenuItem10
        Me.ToolStripMenuItem10.Name = "ToolStripMenuItem10"
        resources.ApplyResources(Me.ToolStripMenuItem10, "ToolStripMenuItem10")
        'FileToolStripMenuItem1
        Me.FileToolStripMenuItem1.Name = "FileToolStripMenuItem1"
        resources.ApplyResources(Me.FileToolStripMenuItem1, "FileToolStripMenuItem1")
        'toolStripSeparator
        Me.toolStripSeparator.Name = "toolStripSeparator"
        resources.ApplyResources(Me.toolStripSeparator, "toolStripSeparator")
        'SaveAsToolStripMenuItem
        Me.SaveAsToolStripMenuItem.Name = "SaveAsToolStripMenuItem"
        resources.ApplyResources(Me.SaveAsToolStripMenuItem, "SaveAsToolStripMenuItem")
        'toolStripSeparator1
        Me.toolStripSeparator1.Name = "toolStripSeparator1"
        resources.ApplyResources(Me.toolStripSeparator1, "toolStripSeparator1")
        'toolStripSeparator2
        Me.toolStripSeparator2.Name = "toolStripSeparator2"
        resources.ApplyResources(Me.toolStripSeparator2, "toolStripSeparator2")
        'ExitToolStripMenuItem
        Me.ExitToolStripMenuItem.Name = "ExitToolStripMenuItem"
        resources.ApplyResources(Me.ExitToolStripMenuItem, "ExitToolStripMenuItem")
        'EditToolStripMenuItem1
        Me.EditToolStripMenuItem1.Name = "EditToolStripMenuItem1"
        resources.ApplyResources(Me.EditToolStripMenuItem1, "EditToolStripMenuItem1")
        'UndoToolStripMenuItem
        Me.UndoToolStripMenuItem.Name = "UndoToolStripMenuItem"
        resources.ApplyResources(Me.UndoToolStripMenuItem, "UndoToolStripMenuItem")
        'RedoToolStripMenuItem
        Me.RedoToolStripMenuItem.Name = "RedoToolStripMenuItem"
        resources.ApplyResources(Me.RedoToolStripMenuItem, "RedoToolStripMenuItem")
        'toolStripSeparator3
        Me.toolStripSeparator3.Name = "toolStripSeparator3"
        resources.ApplyResources(Me.toolStripSeparator3, "toolStripSeparator3")
        'toolStripSeparator4
        Me.toolStripSeparator4.Name = "toolStripSeparator4"
        resources.ApplyResources(Me.toolStripSeparator4, "toolStripSeparator4")
        'SelectAllToolStripMenuItem
        Me.SelectAllToolStripMenuItem.Name = "SelectAllToolStripMenuItem"
        resources.ApplyResources(Me.SelectAllToolStripMenuItem, "SelectAllToolStripMenuItem")
        'ToolsToolStripMenuItem1
        Me.ToolsToolStripMenuItem1.Name = "ToolsToolStripMenuItem1"
        resources.ApplyResources(Me.ToolsToolStripMenuItem1, "ToolsToolStripMenuItem1")
        'CustomizeToolStripMenuItem
        Me.CustomizeToolStripMenuItem.Name = "CustomizeToolStripMenuItem"
        resources.ApplyResources(Me.CustomizeToolStripMenuItem, "CustomizeToolStripMenuItem")
        'OptionsToolStripMenuItem
        Me.OptionsToolStripMenuItem.Name = "OptionsToolStripMenuItem"
        resources.ApplyResources(Me.OptionsToolStripMenuItem, "OptionsToolStripMenuItem")
        'HelpToolStripMenuItem1
        Me.HelpToolStripMenuItem1.Name = "HelpToolStripMenuItem1"
        resources.ApplyResources(Me.HelpToolStripMenuItem1, "HelpToolStripMenuItem1")
        'ContentsToolStripMenuItem
        Me.ContentsToolStripMenuItem.Name = "ContentsToolStripMenuItem"
        resources.ApplyResources(Me.ContentsToolStripMenuItem, "ContentsToolStripMenuItem")
        'IndexToolStripMenuItem
        Me.IndexToolStripMenuItem.Name = "IndexToolStripMenuItem"
        resources.ApplyResources(Me.IndexToolStripMenuItem, "IndexToolStripMenuItem")
        'SearchToolStripMenuItem
        Me.SearchToolStripMenuItem.Name = "SearchToolStripMenuItem"
        resources.ApplyResources(Me.SearchToolStripMenuItem, "SearchToolStripMenuItem")
        'toolStripSeparator5
        Me.toolStripSeparator5.Name = "toolStripSeparator5"
        resources.ApplyResources(Me.toolStripSeparator5, "toolStripSeparator5")
        'AboutToolStripMenuItem
        Me.AboutToolStripMenuItem.Name = "AboutToolStripMenuItem"
        resources.ApplyResources(Me.AboutToolStripMenuItem, "AboutToolStripMenuItem")
        'toolStripSeparator6
        Me.toolStripSeparator6.Name = "toolStripSeparator6"
        resources.ApplyResources(Me.toolStripSeparator6, "toolStripSeparator6")
        'toolStripSeparator7
        Me.toolStripSeparator7.Name = "toolStripSeparator7"
        resources.ApplyResources(Me.toolStripSeparator7, "toolStripSeparator7")
        'ToolStripButton4
        Me.ToolStripButton4.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        resources.ApplyResources(Me.ToolStripButton4, "ToolStripButton4")
        Me.ToolStripButton4.Name = "ToolStripButton4"
        'FileToolStripMenuItem2
        Me.FileToolStripMenuItem2.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.NewToolStripMenuItem1, Me.OpenToolStripMenuItem1, Me.toolStripSeparator8, Me.SaveToolStripMenuItem1, Me.SaveAsToolStripMenuItem1, Me.toolStripSeparator9, Me.PrintToolStripMenuItem1, Me.PrintPreviewToolStripMenuItem1, Me.toolStripSeparator10, Me.ExitToolStripMenuItem1})
        Me.FileToolStripMenuItem2.Name = "FileToolStripMenuItem2"
        resources.ApplyResources(Me.FileToolStripMenuItem2, "FileToolStripMenuItem2")
        'NewToolStripMenuItem1
        resources.ApplyResources(Me.NewToolStripMenuItem1, "NewToolStripMenuItem1")
        Me.NewToolStripMenuItem1.Name = "NewToolStripMenuItem1"
        'OpenToolStripMenuItem1
        resources.ApplyResources(Me.OpenToolStripMenuItem1, "OpenToolStripMenuItem1")
        Me.OpenToolStripMenuItem1.Name = "OpenToolStripMenuItem1"
        'toolStripSeparator8
        Me.toolStripSeparator8.Name = "toolStripSeparator8"
        resources.ApplyResources(Me.toolStripSeparator8, "toolStripSeparator8")
        'SaveToolStripMenuItem1
        resources.ApplyResources(Me.SaveToolStripMenuItem1, "SaveToolStripMenuItem1")
        Me.SaveToolStripMenuItem1.Name = "SaveToolStripMenuItem1"
        'SaveAsToolStripMenuItem1
        Me.SaveAsToolStripMenuItem1.Name = "SaveAsToolStripMenuItem1"
        resources.ApplyResources(Me.SaveAsToolStripMenuItem1, "SaveAsToolStripMenuItem1")
        'toolStripSeparator9
        Me.toolStripSeparator9.Name = "toolStripSeparator9"
        resources.ApplyResources(Me.toolStripSeparator9, "toolStripSeparator9")
        'PrintToolStripMenuItem1
        resources.ApplyResources(Me.PrintToolStripMenuItem1, "PrintToolStripMenuItem1")
        Me.PrintToolStripMenuItem1.Name = "PrintToolStripMenuItem1"
        'PrintPreviewToolStripMenuItem1
        resources.ApplyResources(Me.PrintPreviewToolStripMenuItem1, "PrintPreviewToolStripMenuItem1")
        Me.PrintPreviewToolStripMenuItem1.Name = "PrintPreviewToolStripMenuItem1"
        'toolStripSeparator10
        Me.toolStripSeparator10.Name = "toolStripSeparator10"
        resources.ApplyResources(Me.toolStripSeparator10, "toolStripSeparator10")
        'ExitToolStripMenuItem1
        Me.ExitToolStripMenuItem1.Name = "ExitToolStripMenuItem1"
        resources.ApplyResources(Me.ExitToolStripMenuItem1, "ExitToolStripMenuItem1")
        'EditToolStripMenuItem2
        Me.EditToolStripMenuItem2.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.UndoToolStripMenuItem1, Me.RedoToolStripMenuItem1, Me.toolStripSeparator11, Me.CutToolStripMenuItem1, Me.CopyToolStripMenuItem1, Me.PasteToolStripMenuItem1, Me.toolStripSeparator12, Me.SelectAllToolStripMenuItem1})
        Me.EditToolStripMenuItem2.Name = "EditToolStripMenuItem2"
        resources.ApplyResources(Me.EditToolStripMenuItem2, "EditToolStripMenuItem2")
        'UndoToolStripMenuItem1
        Me.UndoToolStripMenuItem1.Name = "UndoToolStripMenuItem1"
        resources.ApplyResources(Me.UndoToolStripMenuItem1, "UndoToolStripMenuItem1")
        'RedoToolStripMenuItem1
        Me.RedoToolStripMenuItem1.Name = "RedoToolStripMenuItem1"
        resources.ApplyResources(Me.RedoToolStripMenuItem1, "RedoToolStripMenuItem1")
        'toolStripSeparator11
        Me.toolStripSeparator11.Name = "toolStripSeparator11"
        resources.ApplyResources(Me.toolStripSeparator11, "toolStripSeparator11")
        'CutToolStripMenuItem1
        resources.ApplyResources(Me.CutToolStripMenuItem1, "CutToolStripMenuItem1")
        Me.CutToolStripMenuItem1.Name = "CutToolStripMenuItem1"
        'CopyToolStripMenuItem1
        resources.ApplyResources(Me.CopyToolStripMenuItem1, "CopyToolStripMenuItem1")
        Me.CopyToolStripMenuItem1.Name = "CopyToolStripMenuItem1"
        'PasteToolStripMenuItem1
        resources.ApplyResources(Me.PasteToolStripMenuItem1, "PasteToolStripMenuItem1")
        Me.PasteToolStripMenuItem1.Name = "PasteToolStripMenuItem1"
        'toolStripSeparator12
        Me.toolStripSeparator12.Name = "toolStripSeparator12"
        resources.ApplyResources(Me.toolStripSeparator12, "toolStripSeparator12")
        'SelectAllToolStripMenuItem1
        Me.SelectAllToolStripMenuItem1.Name = "SelectAllToolStripMenuItem1"
        resources.ApplyResources(Me.SelectAllToolStripMenuItem1, "SelectAllToolStripMenuItem1")
        'ToolsToolStripMenuItem2
        Me.ToolsToolStripMenuItem2.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.CustomizeToolStripMenuItem1, Me.OptionsToolStripMenuItem1})
        Me.ToolsToolStripMenuItem2.Name = "ToolsToolStripMenuItem2"
        resources.ApplyResources(Me.ToolsToolStripMenuItem2, "ToolsToolStripMenuItem2")
        'CustomizeToolStripMenuItem1
        Me.CustomizeToolStripMenuItem1.Name = "CustomizeToolStripMenuItem1"
        resources.ApplyResources(Me.CustomizeToolStripMenuItem1, "CustomizeToolStripMenuItem1")
        'OptionsToolStripMenuItem1
        Me.OptionsToolStripMenuItem1.Name = "OptionsToolStripMenuItem1"
        resources.ApplyResources(Me.OptionsToolStripMenuItem1, "OptionsToolStripMenuItem1")
        'HelpToolStripMenuItem2
        Me.HelpToolStripMenuItem2.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ContentsToolStripMenuItem1, Me.IndexToolStripMenuItem1, Me.SearchToolStripMenuItem1, Me.toolStripSeparator13, Me.AboutToolStripMenuItem1})
        Me.HelpToolStripMenuItem2.Name = "HelpToolStripMenuItem2"
        resources.ApplyResources(Me.HelpToolStripMenuItem2, "HelpToolStripMenuItem2")
        'ContentsToolStripMenuItem1
        Me.ContentsToolStripMenuItem1.Name = "ContentsToolStripMenuItem1"
        resources.ApplyResources(Me.ContentsToolStripMenuItem1, "ContentsToolStripMenuItem1")
        'IndexToolStripMenuItem1
        Me.IndexToolStripMenuItem1.Name = "IndexToolStripMenuItem1"
        resources.ApplyResources(Me.IndexToolStripMenuItem1, "IndexToolStripMenuItem1")
        'SearchToolStripMenuItem1
        Me.SearchToolStripMenuItem1.Name = "SearchToolStripMenuItem1"
        resources.ApplyResources(Me.SearchToolStripMenuItem1, "SearchToolStripMenuItem1")
        'toolStripSeparator13
        Me.toolStripSeparator13.Name = "toolStripSeparator13"
        resources.ApplyResources(Me.toolStripSeparator13, "toolStripSeparator13")
        'AboutToolStripMenuItem1
        Me.AboutToolStripMenuItem1.Name = "AboutToolStripMenuItem1"
        resources.ApplyResources(Me.AboutToolStripMenuItem1, "AboutToolStripMenuItem1")
        'PanelTreeviewRecipe
        Me.PanelTreeviewRecipe.Controls.Add(Me.TreeViewRecipe)
        Me.PanelTreeviewRecipe.Controls.Add(Me.ToolStrip4)
        resources.ApplyResources(Me.PanelTreeviewRecipe, "PanelTreeviewRecipe")
        Me.PanelTreeviewRecipe.Name = "PanelTreeviewRecipe"
        'TreeViewRecipe
        Me.TreeViewRecipe.AllowDrop = True
        resources.ApplyResources(Me.TreeViewRecipe, "TreeViewRecipe")
        Me.TreeViewRecipe.ImageList = Me.ImageList1
        Me.TreeViewRecipe.Name = "TreeViewRecipe"
        'ToolStrip4
        Me.ToolStrip4.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.ToolStrip4.ImageScalingSize = New System.Drawing.Size(24, 24)
        Me.ToolStrip4.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripButtonRecipeClose, Me.ToolStripButtonRecipeAutoHide, Me.ToolStripLabel2})
        resources.ApplyResources(Me.ToolStrip4, "ToolStrip4")
        Me.ToolStrip4.Name = "ToolStrip4"
        Me.ToolStrip4.RenderMode = System.Windows.Forms.ToolStripRenderMode.Professional
        'ToolStripButtonRecipeClose
        Me.ToolStripButtonRecipeClose.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ToolStripButtonRecipeClose.Image = My.Resources.Resources.DockPaneStrip_CloseEnabled
        resources.ApplyResources(Me.ToolStripButtonRecipeClose, "ToolStripButtonRecipeClose")
        Me.ToolStripButtonRecipeClose.Margin = New System.Windows.Forms.Padding(5, 1, 0, 2)
        Me.ToolStripButtonRecipeClose.Name = "ToolStripButtonRecipeClose"
        'ToolStripButtonRecipeAutoHide
        Me.ToolStripButtonRecipeAutoHide.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ToolStripButtonRecipeAutoHide.Image = My.Resources.Resources.DockPaneCaption_AutoHideNo
        resources.ApplyResources(Me.ToolStripButtonRecipeAutoHide, "ToolStripButtonRecipeAutoHide")
        Me.ToolStripButtonRecipeAutoHide.Margin = New System.Windows.Forms.Padding(0, 1, 5, 2)
        Me.ToolStripButtonRecipeAutoHide.Name = "ToolStripButtonRecipeAutoHide"
        'ToolStripLabel2
        Me.ToolStripLabel2.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        resources.ApplyResources(Me.ToolStripLabel2, "ToolStripLabel2")
        Me.ToolStripLabel2.Name = "ToolStripLabel2"
        'Timer1
        Me.Timer1.Enabled = True
        Me.Timer1.Interval = 1000
        'ToolStripStatusTime
        Me.ToolStripStatusTime.Name = "ToolStripStatusTime"
        resources.ApplyResources(Me.ToolStripStatusTime, "ToolStripStatusTime")
        'StatusStrip1
        resources.ApplyResources(Me.StatusStrip1, "StatusStrip1")
        Me.StatusStrip1.ImageScalingSize = New System.Drawing.Size(24, 24)
        Me.StatusStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripStatusLabel2, Me.ToolStripStatusLabelEventLog, Me.ToolStripStatusLabel1, Me.ToolStripStatusLabelCurrentUser, Me.ToolStripStatusTime})
        Me.StatusStrip1.Name = "StatusStrip1"
        'ToolStripStatusLabel2
        Me.ToolStripStatusLabel2.Name = "ToolStripStatusLabel2"
        resources.ApplyResources(Me.ToolStripStatusLabel2, "ToolStripStatusLabel2")
        'ToolStripStatusLabelEventLog
        Me.ToolStripStatusLabelEventLog.BorderSides = CType((((System.Windows.Forms.ToolStripStatusLabelBorderSides.Left Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Top) _
            Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Right) _
            Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Bottom), System.Windows.Forms.ToolStripStatusLabelBorderSides)
        Me.ToolStripStatusLabelEventLog.BorderStyle = System.Windows.Forms.Border3DStyle.Raised
        Me.ToolStripStatusLabelEventLog.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.ToolStripStatusLabelEventLog.Margin = New System.Windows.Forms.Padding(10, 1, 0, 1)
        Me.ToolStripStatusLabelEventLog.Name = "ToolStripStatusLabelEventLog"
        resources.ApplyResources(Me.ToolStripStatusLabelEventLog, "ToolStripStatusLabelEventLog")
        'ToolStripStatusLabel1
        resources.ApplyResources(Me.ToolStripStatusLabel1, "ToolStripStatusLabel1")
        Me.ToolStripStatusLabel1.Name = "ToolStripStatusLabel1"
        Me.ToolStripStatusLabel1.Overflow = System.Windows.Forms.ToolStripItemOverflow.Never
        'ToolStripStatusLabelCurrentUser
        Me.ToolStripStatusLabelCurrentUser.BackColor = System.Drawing.SystemColors.Control
        Me.ToolStripStatusLabelCurrentUser.Image = My.Resources.Resources.CopyofUser
        Me.ToolStripStatusLabelCurrentUser.Name = "ToolStripStatusLabelCurrentUser"
        resources.ApplyResources(Me.ToolStripStatusLabelCurrentUser, "ToolStripStatusLabelCurrentUser")
        Me.ToolStripStatusLabelCurrentUser.Spring = True
        'TabControlExplorer
        Me.TabControlExplorer.Controls.Add(Me.TabPageBatch)
        Me.TabControlExplorer.Controls.Add(Me.TabPageRecipe)
        resources.ApplyResources(Me.TabControlExplorer, "TabControlExplorer")
        Me.TabControlExplorer.Name = "TabControlExplorer"
        Me.TabControlExplorer.SelectedIndex = 0
        Me.TabControlExplorer.SizeMode = System.Windows.Forms.TabSizeMode.Fixed
        'TabPageBatch
        resources.ApplyResources(Me.TabPageBatch, "TabPageBatch")
        Me.TabPageBatch.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.TabPageBatch.Controls.Add(Me.PanelTreeviewBatch)
        Me.TabPageBatch.Name = "TabPageBatch"
        Me.TabPageBatch.UseVisualStyleBackColor = True
        'PanelTreeviewBatch
        Me.PanelTreeviewBatch.Controls.Add(Me.TreeViewBatch)
        Me.PanelTreeviewBatch.Controls.Add(Me.ToolStrip3)
        resources.ApplyResources(Me.PanelTreeviewBatch, "PanelTreeviewBatch")
        Me.PanelTreeviewBatch.Name = "PanelTreeviewBatch"
        'TreeViewBatch
        Me.TreeViewBatch.AllowDrop = True
        resources.ApplyResources(Me.TreeViewBatch, "TreeViewBatch")
        Me.TreeViewBatch.ImageList = Me.ImageList1
        Me.TreeViewBatch.Name = "TreeViewBatch"
        Me.TreeViewBatch.StateImageList = Me.ImageList1
        'ToolStrip3
        Me.ToolStrip3.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.ToolStrip3.ImageScalingSize = New System.Drawing.Size(24, 24)
        Me.ToolStrip3.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripButtonBatchClose, Me.ToolStripButtonBatchAutoHide, Me.ToolStripLabel1})
        resources.ApplyResources(Me.ToolStrip3, "ToolStrip3")
        Me.ToolStrip3.Name = "ToolStrip3"
        Me.ToolStrip3.RenderMode = System.Windows.Forms.ToolStripRenderMode.Professional
        'ToolStripButtonBatchClose
        Me.ToolStripButtonBatchClose.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        resources.ApplyResources(Me.ToolStripButtonBatchClose, "ToolStripButtonBatchClose")
        Me.ToolStripButtonBatchClose.Margin = New System.Windows.Forms.Padding(5, 1, 0, 2)
        Me.ToolStripButtonBatchClose.Name = "ToolStripButtonBatchClose"
        'ToolStripButtonBatchAutoHide
        Me.ToolStripButtonBatchAutoHide.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ToolStripButtonBatchAutoHide.Image = My.Resources.Resources.DockPaneCaption_AutoHideNo
        resources.ApplyResources(Me.ToolStripButtonBatchAutoHide, "ToolStripButtonBatchAutoHide")
        Me.ToolStripButtonBatchAutoHide.Margin = New System.Windows.Forms.Padding(0, 1, 5, 2)
        Me.ToolStripButtonBatchAutoHide.Name = "ToolStripButtonBatchAutoHide"
        'ToolStripLabel1
        Me.ToolStripLabel1.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        resources.ApplyResources(Me.ToolStripLabel1, "ToolStripLabel1")
        Me.ToolStripLabel1.Name = "ToolStripLabel1"
        'TabPageRecipe
        Me.TabPageRecipe.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.TabPageRecipe.Controls.Add(Me.PanelTreeviewRecipe)
        resources.ApplyResources(Me.TabPageRecipe, "TabPageRecipe")
        Me.TabPageRecipe.Name = "TabPageRecipe"
        Me.TabPageRecipe.UseVisualStyleBackColor = True
        'TimerMinute
        Me.TimerMinute.Interval = 1000
        'Splitter1
        resources.ApplyResources(Me.Splitter1, "Splitter1")
        Me.Splitter1.Name = "Splitter1"
        Me.Splitter1.TabStop = False
        'PanelEventLog
        Me.PanelEventLog.Controls.Add(Me.dgvEventLog)
        Me.PanelEventLog.Controls.Add(Me.ToolStrip1)
        resources.ApplyResources(Me.PanelEventLog, "PanelEventLog")
        Me.PanelEventLog.Name = "PanelEventLog"
        'ToolStrip1
        Me.ToolStrip1.ImageScalingSize = New System.Drawing.Size(24, 24)
        Me.ToolStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripButtonClose, Me.ToolStripLabelEventLog, Me.ToolStripButtonDock})
        resources.ApplyResources(Me.ToolStrip1, "ToolStrip1")
        Me.ToolStrip1.Name = "ToolStrip1"
        'ToolStripButtonClose
        Me.ToolStripButtonClose.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        Me.ToolStripButtonClose.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ToolStripButtonClose.Image = My.Resources.Resources.DockPaneStrip_CloseEnabled
        resources.ApplyResources(Me.ToolStripButtonClose, "ToolStripButtonClose")
        Me.ToolStripButtonClose.Name = "ToolStripButtonClose"
        'ToolStripLabelEventLog
        resources.ApplyResources(Me.ToolStripLabelEventLog, "ToolStripLabelEventLog")
        Me.ToolStripLabelEventLog.Name = "ToolStripLabelEventLog"
        'ToolStripButtonDock
        Me.ToolStripButtonDock.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        Me.ToolStripButtonDock.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ToolStripButtonDock.Image = My.Resources.Resources.DockPaneCaption_AutoHideNo
        resources.ApplyResources(Me.ToolStripButtonDock, "ToolStripButtonDock")
        Me.ToolStripButtonDock.Margin = New System.Windows.Forms.Padding(0, 1, 5, 2)
        Me.ToolStripButtonDock.Name = "ToolStripButtonDock"
        'Splitter2
        resources.ApplyResources(Me.Splitter2, "Splitter2")
        Me.Splitter2.Name = "Splitter2"
        Me.Splitter2.TabStop = False
        'TimerDemoMode
        Me.TimerDemoMode.Interval = 60000
        'ContextMenuStrip1
        Me.ContextMenuStrip1.ImageScalingSize = New System.Drawing.Size(24, 24)
        Me.ContextMenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.NewFolderToolStripMenuItem})
        Me.ContextMenuStrip1.Name = "ContextMenuStrip1"
        resources.ApplyResources(Me.ContextMenuStrip1, "ContextMenuStrip1")
        'NewFolderToolStripMenuItem
        Me.NewFolderToolStripMenuItem.Name = "NewFolderToolStripMenuItem"
        resources.ApplyResources(Me.NewFolderToolStripMenuItem, "NewFolderToolStripMenuItem")
        'ContextMenuStrip2
        Me.ContextMenuStrip2.ImageScalingSize = New System.Drawing.Size(24, 24)
        Me.ContextMenuStrip2.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.DeleteToolStripMenuItem})
        Me.ContextMenuStrip2.Name = "ContextMenuStrip2"
        resources.ApplyResources(Me.ContextMenuStrip2, "ContextMenuStrip2")
        'DeleteToolStripMenuItem
        Me.DeleteToolStripMenuItem.Name = "DeleteToolStripMenuItem"
        resources.ApplyResources(Me.DeleteToolStripMenuItem, "DeleteToolStripMenuItem")
        'MainForm
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.Controls.Add(Me.Splitter2)
        Me.Controls.Add(Me.PanelEventLog)
        Me.Controls.Add(Me.Splitter1)
        Me.Controls.Add(Me.TabControlExplorer)
        Me.Controls.Add(Me.StatusStrip1)
        Me.Controls.Add(Me.ToolStrip2)
        Me.Controls.Add(Me.ToolStripExplorer)
        Me.Controls.Add(Me.MenuStrip1)
        Me.DoubleBuffered = True
        Me.IsMdiContainer = True
        Me.Name = "MainForm"
        Me.WindowState = System.Windows.Forms.FormWindowState.Maximized
        CType(Me.dgvEventLog, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ToolStripExplorer.ResumeLayout(False)
        Me.ToolStripExplorer.PerformLayout()
        Me.MenuStrip1.ResumeLayout(False)
        Me.MenuStrip1.PerformLayout()
        Me.ToolStrip2.ResumeLayout(False)
        Me.ToolStrip2.PerformLayout()
        Me.PanelTreeviewRecipe.ResumeLayout(False)
        Me.PanelTreeviewRecipe.PerformLayout()
        Me.ToolStrip4.ResumeLayout(False)
        Me.ToolStrip4.PerformLayout()
        Me.StatusStrip1.ResumeLayout(False)
        Me.StatusStrip1.PerformLayout()
        Me.TabControlExplorer.ResumeLayout(False)
        Me.TabPageBatch.ResumeLayout(False)
        Me.PanelTreeviewBatch.ResumeLayout(False)
        Me.PanelTreeviewBatch.PerformLayout()
        Me.ToolStrip3.ResumeLayout(False)
        Me.ToolStrip3.PerformLayout()
        Me.TabPageRecipe.ResumeLayout(False)
        Me.PanelEventLog.ResumeLayout(False)
        Me.PanelEventLog.PerformLayout()
        Me.ToolStrip1.ResumeLayout(False)
        Me.ToolStrip1.PerformLayout()
        Me.ContextMenuStrip1.ResumeLayout(False)
        Me.ContextMenuStrip2.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

End Class

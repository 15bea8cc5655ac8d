Partial Class MDIMain
    Inherits System.Windows.Forms.Form

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(MDIMain))
        Me.MenuStrip = New System.Windows.Forms.MenuStrip()
        Me.FileMenu = New System.Windows.Forms.ToolStripMenuItem()
        Me.AllSongsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.NewToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.EditSongToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.DuplicateSong = New System.Windows.Forms.ToolStripMenuItem()
        Me.DeleteSongMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.LibrariesToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.TopicsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsmAuthors = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsmManageLinkIcons = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsmImportParts = New System.Windows.Forms.ToolStripMenuItem()
        Me.OpenToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator3 = New System.Windows.Forms.ToolStripSeparator()
        Me.SaveToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.SaveAsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator4 = New System.Windows.Forms.ToolStripSeparator()
        Me.PrintToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.PrintPlaylistToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.PrintPreviewToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.PrintSetupToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator5 = New System.Windows.Forms.ToolStripSeparator()
        Me.tsmiRpt = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator12 = New System.Windows.Forms.ToolStripSeparator()
        Me.tsmWR = New System.Windows.Forms.ToolStripMenuItem()
        Me.ImportToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ExportToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.BackupToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.RestoreToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsmRestorePrev = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsmDbaseMaint = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator7 = New System.Windows.Forms.ToolStripSeparator()
        Me.tsmImportPdf = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsmPDFsingle = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsmPDFMultiple = New System.Windows.Forms.ToolStripMenuItem()
        Me.PicturesMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator10 = New System.Windows.Forms.ToolStripSeparator()
        Me.ExitToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ViewMenu = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuFullScreen = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsmTabletMode = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator11 = New System.Windows.Forms.ToolStripSeparator()
        Me.ToolBarToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.StatusBarToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuSongFunctions = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuFontUp = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuFontDown = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuNotes = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuAudio = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuTempo = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator9 = New System.Windows.Forms.ToolStripSeparator()
        Me.SettingsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuAppearance = New System.Windows.Forms.ToolStripMenuItem()
        Me.StartupGuideToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.CCLINumberToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.WindowsMenu = New System.Windows.Forms.ToolStripMenuItem()
        Me.CascadeToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.TileVerticalToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.TileHorizontalToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.CloseAllToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ArrangeIconsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator2 = New System.Windows.Forms.ToolStripSeparator()
        Me.tsmStartup = New System.Windows.Forms.ToolStripMenuItem()
        Me.HelpMenu = New System.Windows.Forms.ToolStripMenuItem()
        Me.ContentsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsmTouch = New System.Windows.Forms.ToolStripMenuItem()
        Me.ShortcutKeysInFullScreenModeToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator8 = New System.Windows.Forms.ToolStripSeparator()
        Me.UpgradeLicenceToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.MyProductKeyToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator14 = New System.Windows.Forms.ToolStripSeparator()
        Me.tsmTutorials = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsmReview = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator15 = New System.Windows.Forms.ToolStripSeparator()
        Me.tsmVersions = New System.Windows.Forms.ToolStripMenuItem()
        Me.AboutToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsmUpgrade = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuUpdate = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuNew = New System.Windows.Forms.ToolStripMenuItem()
        Me.StatusStrip = New System.Windows.Forms.StatusStrip()
        Me.ToolStripStatusLabel = New System.Windows.Forms.ToolStripStatusLabel()
        Me.tsDesc = New System.Windows.Forms.ToolStripStatusLabel()
        Me.ToolTip = New System.Windows.Forms.ToolTip(Me.components)
        Me.PrintPreviewDialog1 = New System.Windows.Forms.PrintPreviewDialog()
        Me.PrintDocument1 = New System.Drawing.Printing.PrintDocument()
        Me.ToolStripMain = New System.Windows.Forms.ToolStrip()
        Me.tsbLibSongs = New System.Windows.Forms.ToolStripDropDownButton()
        Me.tsbSearch = New System.Windows.Forms.ToolStripButton()
        Me.NewToolStripButton = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripButtonEdit = New System.Windows.Forms.ToolStripButton()
        Me.tsbAnnotations = New System.Windows.Forms.ToolStripButton()
        Me.tsbMagnify = New System.Windows.Forms.ToolStripButton()
        Me.tbFullScreen = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator()
        Me.PrintToolStripButton = New System.Windows.Forms.ToolStripButton()
        Me.tss = New System.Windows.Forms.ToolStripSeparator()
        Me.SaveToolStripButton = New System.Windows.Forms.ToolStripButton()
        Me.tsbCancel = New System.Windows.Forms.ToolStripButton()
        Me.tssEdit = New System.Windows.Forms.ToolStripSeparator()
        Me.tbNotes = New System.Windows.Forms.ToolStripButton()
        Me.tbAudio = New System.Windows.Forms.ToolStripButton()
        Me.tsbTempo = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator6 = New System.Windows.Forms.ToolStripSeparator()
        Me.tsbTuner = New System.Windows.Forms.ToolStripButton()
        Me.tsbManageLibs = New System.Windows.Forms.ToolStripButton()
        Me.tsbReports = New System.Windows.Forms.ToolStripButton()
        Me.HelpToolStripButton = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator13 = New System.Windows.Forms.ToolStripSeparator()
        Me.tsbBox = New System.Windows.Forms.ToolStripButton()
        Me.tsbStore = New System.Windows.Forms.ToolStripButton()
        Me.tsbRefresh = New System.Windows.Forms.ToolStripButton()
        Me.tsbRedeem = New System.Windows.Forms.ToolStripButton()
        Me.PrintPreviewDialog2 = New System.Windows.Forms.PrintPreviewDialog()
        Me.PrintDocument2 = New System.Drawing.Printing.PrintDocument()
        Me.PageSetupDialog1 = New System.Windows.Forms.PageSetupDialog()
        Me.ColorDialog1 = New System.Windows.Forms.ColorDialog()
        Me.PopupMenusManager1 = New Syncfusion.Windows.Forms.Tools.XPMenus.PopupMenusManager(Me.components)
        Me.cmslib = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.popuplib = New Syncfusion.Windows.Forms.PopupControlContainer(Me.components)
        Me.tsLib = New System.Windows.Forms.ToolStrip()
        Me.ParentBarItem1 = New Syncfusion.Windows.Forms.Tools.XPMenus.ParentBarItem()
        Me.PrintDialog1 = New System.Windows.Forms.PrintDialog()
        Me.MenuStrip.SuspendLayout()
        Me.StatusStrip.SuspendLayout()
        Me.ToolStripMain.SuspendLayout()
        Me.popuplib.SuspendLayout()
        Me.SuspendLayout()
        '
        'MenuStrip
        '
        Me.MenuStrip.BackColor = System.Drawing.Color.WhiteSmoke
        resources.ApplyResources(Me.MenuStrip, "MenuStrip")
        Me.MenuStrip.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.FileMenu, Me.ViewMenu, Me.mnuSongFunctions, Me.WindowsMenu, Me.HelpMenu, Me.tsmUpgrade, Me.mnuUpdate, Me.mnuNew})
        Me.MenuStrip.MdiWindowListItem = Me.WindowsMenu
        Me.MenuStrip.Name = "MenuStrip"
        '
        'FileMenu
        '
        Me.FileMenu.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.AllSongsToolStripMenuItem, Me.NewToolStripMenuItem, Me.EditSongToolStripMenuItem, Me.DuplicateSong, Me.DeleteSongMenuItem, Me.LibrariesToolStripMenuItem, Me.TopicsToolStripMenuItem, Me.tsmAuthors, Me.tsmManageLinkIcons, Me.tsmImportParts, Me.OpenToolStripMenuItem, Me.ToolStripSeparator3, Me.SaveToolStripMenuItem, Me.SaveAsToolStripMenuItem, Me.ToolStripSeparator4, Me.PrintToolStripMenuItem, Me.PrintPlaylistToolStripMenuItem, Me.PrintPreviewToolStripMenuItem, Me.PrintSetupToolStripMenuItem, Me.ToolStripSeparator5, Me.tsmiRpt, Me.ToolStripSeparator12, Me.tsmWR, Me.ImportToolStripMenuItem, Me.ExportToolStripMenuItem, Me.BackupToolStripMenuItem, Me.RestoreToolStripMenuItem, Me.tsmRestorePrev, Me.tsmDbaseMaint, Me.ToolStripSeparator7, Me.tsmImportPdf, Me.PicturesMenuItem, Me.ToolStripSeparator10, Me.ExitToolStripMenuItem})
        resources.ApplyResources(Me.FileMenu, "FileMenu")
        Me.FileMenu.Name = "FileMenu"
        '
        'AllSongsToolStripMenuItem
        '
        resources.ApplyResources(Me.AllSongsToolStripMenuItem, "AllSongsToolStripMenuItem")
        Me.AllSongsToolStripMenuItem.Name = "AllSongsToolStripMenuItem"
        Me.AllSongsToolStripMenuItem.Padding = New System.Windows.Forms.Padding(0, 1, 0, 2)
        '
        'NewToolStripMenuItem
        '
        resources.ApplyResources(Me.NewToolStripMenuItem, "NewToolStripMenuItem")
        Me.NewToolStripMenuItem.Name = "NewToolStripMenuItem"
        Me.NewToolStripMenuItem.Padding = New System.Windows.Forms.Padding(0, 1, 0, 2)
        '
        'EditSongToolStripMenuItem
        '
        Me.EditSongToolStripMenuItem.Name = "EditSongToolStripMenuItem"
        Me.EditSongToolStripMenuItem.Padding = New System.Windows.Forms.Padding(0, 1, 0, 2)
        resources.ApplyResources(Me.EditSongToolStripMenuItem, "EditSongToolStripMenuItem")
        '
        'DuplicateSong
        '
        Me.DuplicateSong.Name = "DuplicateSong"
        Me.DuplicateSong.Padding = New System.Windows.Forms.Padding(0, 1, 0, 2)
        resources.ApplyResources(Me.DuplicateSong, "DuplicateSong")
        '
        'DeleteSongMenuItem
        '
        Me.DeleteSongMenuItem.Name = "DeleteSongMenuItem"
        Me.DeleteSongMenuItem.Padding = New System.Windows.Forms.Padding(0, 1, 0, 2)
        resources.ApplyResources(Me.DeleteSongMenuItem, "DeleteSongMenuItem")
        '
        'LibrariesToolStripMenuItem
        '
        Me.LibrariesToolStripMenuItem.Name = "LibrariesToolStripMenuItem"
        Me.LibrariesToolStripMenuItem.Padding = New System.Windows.Forms.Padding(0, 1, 0, 2)
        resources.ApplyResources(Me.LibrariesToolStripMenuItem, "LibrariesToolStripMenuItem")
        '
        'TopicsToolStripMenuItem
        '
        Me.TopicsToolStripMenuItem.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        resources.ApplyResources(Me.TopicsToolStripMenuItem, "TopicsToolStripMenuItem")
        Me.TopicsToolStripMenuItem.Name = "TopicsToolStripMenuItem"
        Me.TopicsToolStripMenuItem.Padding = New System.Windows.Forms.Padding(0, 1, 0, 2)
        '
        'tsmAuthors
        '
        Me.tsmAuthors.Name = "tsmAuthors"
        Me.tsmAuthors.Padding = New System.Windows.Forms.Padding(0, 1, 0, 2)
        resources.ApplyResources(Me.tsmAuthors, "tsmAuthors")
        '
        'tsmManageLinkIcons
        '
        Me.tsmManageLinkIcons.Name = "tsmManageLinkIcons"
        Me.tsmManageLinkIcons.Padding = New System.Windows.Forms.Padding(0, 1, 0, 2)
        resources.ApplyResources(Me.tsmManageLinkIcons, "tsmManageLinkIcons")
        '
        'tsmImportParts
        '
        Me.tsmImportParts.Name = "tsmImportParts"
        Me.tsmImportParts.Padding = New System.Windows.Forms.Padding(0, 1, 0, 2)
        resources.ApplyResources(Me.tsmImportParts, "tsmImportParts")
        '
        'OpenToolStripMenuItem
        '
        resources.ApplyResources(Me.OpenToolStripMenuItem, "OpenToolStripMenuItem")
        Me.OpenToolStripMenuItem.Name = "OpenToolStripMenuItem"
        Me.OpenToolStripMenuItem.Padding = New System.Windows.Forms.Padding(0, 1, 0, 2)
        '
        'ToolStripSeparator3
        '
        Me.ToolStripSeparator3.Name = "ToolStripSeparator3"
        resources.ApplyResources(Me.ToolStripSeparator3, "ToolStripSeparator3")
        '
        'SaveToolStripMenuItem
        '
        resources.ApplyResources(Me.SaveToolStripMenuItem, "SaveToolStripMenuItem")
        Me.SaveToolStripMenuItem.Name = "SaveToolStripMenuItem"
        Me.SaveToolStripMenuItem.Padding = New System.Windows.Forms.Padding(0, 1, 0, 2)
        '
        'SaveAsToolStripMenuItem
        '
        Me.SaveAsToolStripMenuItem.Name = "SaveAsToolStripMenuItem"
        Me.SaveAsToolStripMenuItem.Padding = New System.Windows.Forms.Padding(0, 1, 0, 2)
        resources.ApplyResources(Me.SaveAsToolStripMenuItem, "SaveAsToolStripMenuItem")
        '
        'ToolStripSeparator4
        '
        Me.ToolStripSeparator4.Name = "ToolStripSeparator4"
        resources.ApplyResources(Me.ToolStripSeparator4, "ToolStripSeparator4")
        '
        'PrintToolStripMenuItem
        '
        resources.ApplyResources(Me.PrintToolStripMenuItem, "PrintToolStripMenuItem")
        Me.PrintToolStripMenuItem.Name = "PrintToolStripMenuItem"
        Me.PrintToolStripMenuItem.Padding = New System.Windows.Forms.Padding(0, 1, 0, 2)
        '
        'PrintPlaylistToolStripMenuItem
        '
        resources.ApplyResources(Me.PrintPlaylistToolStripMenuItem, "PrintPlaylistToolStripMenuItem")
        Me.PrintPlaylistToolStripMenuItem.Name = "PrintPlaylistToolStripMenuItem"
        Me.PrintPlaylistToolStripMenuItem.Padding = New System.Windows.Forms.Padding(0, 1, 0, 2)
        '
        'PrintPreviewToolStripMenuItem
        '
        resources.ApplyResources(Me.PrintPreviewToolStripMenuItem, "PrintPreviewToolStripMenuItem")
        Me.PrintPreviewToolStripMenuItem.Name = "PrintPreviewToolStripMenuItem"
        Me.PrintPreviewToolStripMenuItem.Padding = New System.Windows.Forms.Padding(0, 1, 0, 2)
        '
        'PrintSetupToolStripMenuItem
        '
        resources.ApplyResources(Me.PrintSetupToolStripMenuItem, "PrintSetupToolStripMenuItem")
        Me.PrintSetupToolStripMenuItem.Name = "PrintSetupToolStripMenuItem"
        Me.PrintSetupToolStripMenuItem.Padding = New System.Windows.Forms.Padding(0, 1, 0, 2)
        '
        'ToolStripSeparator5
        '
        Me.ToolStripSeparator5.Name = "ToolStripSeparator5"
        resources.ApplyResources(Me.ToolStripSeparator5, "ToolStripSeparator5")
        '
        'tsmiRpt
        '
        Me.tsmiRpt.Name = "tsmiRpt"
        Me.tsmiRpt.Padding = New System.Windows.Forms.Padding(0, 1, 0, 2)
        resources.ApplyResources(Me.tsmiRpt, "tsmiRpt")
        '
        'ToolStripSeparator12
        '
        Me.ToolStripSeparator12.Name = "ToolStripSeparator12"
        resources.ApplyResources(Me.ToolStripSeparator12, "ToolStripSeparator12")
        '
        'tsmWR
        '
        Me.tsmWR.Name = "tsmWR"
        resources.ApplyResources(Me.tsmWR, "tsmWR")
        '
        'ImportToolStripMenuItem
        '
        resources.ApplyResources(Me.ImportToolStripMenuItem, "ImportToolStripMenuItem")
        Me.ImportToolStripMenuItem.Name = "ImportToolStripMenuItem"
        Me.ImportToolStripMenuItem.Padding = New System.Windows.Forms.Padding(0, 1, 0, 2)
        '
        'ExportToolStripMenuItem
        '
        resources.ApplyResources(Me.ExportToolStripMenuItem, "ExportToolStripMenuItem")
        Me.ExportToolStripMenuItem.Name = "ExportToolStripMenuItem"
        Me.ExportToolStripMenuItem.Padding = New System.Windows.Forms.Padding(0, 1, 0, 2)
        '
        'BackupToolStripMenuItem
        '
        resources.ApplyResources(Me.BackupToolStripMenuItem, "BackupToolStripMenuItem")
        Me.BackupToolStripMenuItem.Name = "BackupToolStripMenuItem"
        Me.BackupToolStripMenuItem.Padding = New System.Windows.Forms.Padding(0, 1, 0, 2)
        '
        'RestoreToolStripMenuItem
        '
        resources.ApplyResources(Me.RestoreToolStripMenuItem, "RestoreToolStripMenuItem")
        Me.RestoreToolStripMenuItem.Name = "RestoreToolStripMenuItem"
        Me.RestoreToolStripMenuItem.Padding = New System.Windows.Forms.Padding(0, 1, 0, 2)
        '
        'tsmRestorePrev
        '
        resources.ApplyResources(Me.tsmRestorePrev, "tsmRestorePrev")
        Me.tsmRestorePrev.Name = "tsmRestorePrev"
        Me.tsmRestorePrev.Padding = New System.Windows.Forms.Padding(0, 1, 0, 2)
        '
        'tsmDbaseMaint
        '
        resources.ApplyResources(Me.tsmDbaseMaint, "tsmDbaseMaint")
        Me.tsmDbaseMaint.Name = "tsmDbaseMaint"
        Me.tsmDbaseMaint.Padding = New System.Windows.Forms.Padding(0, 1, 0, 2)
        '
        'ToolStripSeparator7
        '
        Me.ToolStripSeparator7.Name = "ToolStripSeparator7"
        resources.ApplyResources(Me.ToolStripSeparator7, "ToolStripSeparator7")
        '
        'tsmImportPdf
        '
        Me.tsmImportPdf.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsmPDFsingle, Me.tsmPDFMultiple})
        resources.ApplyResources(Me.tsmImportPdf, "tsmImportPdf")
        Me.tsmImportPdf.Name = "tsmImportPdf"
        Me.tsmImportPdf.Padding = New System.Windows.Forms.Padding(0, 1, 0, 2)
        '
        'tsmPDFsingle
        '
        Me.tsmPDFsingle.Name = "tsmPDFsingle"
        resources.ApplyResources(Me.tsmPDFsingle, "tsmPDFsingle")
        '
        'tsmPDFMultiple
        '
        Me.tsmPDFMultiple.Name = "tsmPDFMultiple"
        resources.ApplyResources(Me.tsmPDFMultiple, "tsmPDFMultiple")
        '
        'PicturesMenuItem
        '
        resources.ApplyResources(Me.PicturesMenuItem, "PicturesMenuItem")
        Me.PicturesMenuItem.Name = "PicturesMenuItem"
        Me.PicturesMenuItem.Padding = New System.Windows.Forms.Padding(0, 1, 0, 2)
        '
        'ToolStripSeparator10
        '
        Me.ToolStripSeparator10.Name = "ToolStripSeparator10"
        resources.ApplyResources(Me.ToolStripSeparator10, "ToolStripSeparator10")
        '
        'ExitToolStripMenuItem
        '
        Me.ExitToolStripMenuItem.Name = "ExitToolStripMenuItem"
        Me.ExitToolStripMenuItem.Padding = New System.Windows.Forms.Padding(0, 1, 0, 2)
        resources.ApplyResources(Me.ExitToolStripMenuItem, "ExitToolStripMenuItem")
        '
        'ViewMenu
        '
        Me.ViewMenu.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuFullScreen, Me.tsmTabletMode, Me.ToolStripSeparator11, Me.ToolBarToolStripMenuItem, Me.StatusBarToolStripMenuItem})
        Me.ViewMenu.Name = "ViewMenu"
        resources.ApplyResources(Me.ViewMenu, "ViewMenu")
        '
        'mnuFullScreen
        '
        resources.ApplyResources(Me.mnuFullScreen, "mnuFullScreen")
        Me.mnuFullScreen.Image = My.Resources.Resources.empty24
        Me.mnuFullScreen.Name = "mnuFullScreen"
        Me.mnuFullScreen.Padding = New System.Windows.Forms.Padding(0)
        '
        'tsmTabletMode
        '
        Me.tsmTabletMode.Name = "tsmTabletMode"
        Me.tsmTabletMode.Padding = New System.Windows.Forms.Padding(0)
        resources.ApplyResources(Me.tsmTabletMode, "tsmTabletMode")
        '
        'ToolStripSeparator11
        '
        Me.ToolStripSeparator11.Name = "ToolStripSeparator11"
        Me.ToolStripSeparator11.Padding = New System.Windows.Forms.Padding(0, 2, 0, 2)
        resources.ApplyResources(Me.ToolStripSeparator11, "ToolStripSeparator11")
        '
        'ToolBarToolStripMenuItem
        '
        Me.ToolBarToolStripMenuItem.Checked = True
        Me.ToolBarToolStripMenuItem.CheckOnClick = True
        Me.ToolBarToolStripMenuItem.CheckState = System.Windows.Forms.CheckState.Checked
        Me.ToolBarToolStripMenuItem.Name = "ToolBarToolStripMenuItem"
        Me.ToolBarToolStripMenuItem.Padding = New System.Windows.Forms.Padding(0)
        resources.ApplyResources(Me.ToolBarToolStripMenuItem, "ToolBarToolStripMenuItem")
        '
        'StatusBarToolStripMenuItem
        '
        Me.StatusBarToolStripMenuItem.Checked = True
        Me.StatusBarToolStripMenuItem.CheckOnClick = True
        Me.StatusBarToolStripMenuItem.CheckState = System.Windows.Forms.CheckState.Checked
        Me.StatusBarToolStripMenuItem.Name = "StatusBarToolStripMenuItem"
        Me.StatusBarToolStripMenuItem.Padding = New System.Windows.Forms.Padding(0)
        resources.ApplyResources(Me.StatusBarToolStripMenuItem, "StatusBarToolStripMenuItem")
        '
        'mnuSongFunctions
        '
        Me.mnuSongFunctions.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuFontUp, Me.mnuFontDown, Me.mnuNotes, Me.mnuAudio, Me.mnuTempo, Me.ToolStripSeparator9, Me.SettingsToolStripMenuItem, Me.mnuAppearance, Me.StartupGuideToolStripMenuItem, Me.CCLINumberToolStripMenuItem})
        Me.mnuSongFunctions.Name = "mnuSongFunctions"
        resources.ApplyResources(Me.mnuSongFunctions, "mnuSongFunctions")
        '
        'mnuFontUp
        '
        resources.ApplyResources(Me.mnuFontUp, "mnuFontUp")
        Me.mnuFontUp.Name = "mnuFontUp"
        Me.mnuFontUp.Padding = New System.Windows.Forms.Padding(0, 3, 0, 3)
        '
        'mnuFontDown
        '
        resources.ApplyResources(Me.mnuFontDown, "mnuFontDown")
        Me.mnuFontDown.Name = "mnuFontDown"
        Me.mnuFontDown.Padding = New System.Windows.Forms.Padding(0, 3, 0, 3)
        '
        'mnuNotes
        '
        resources.ApplyResources(Me.mnuNotes, "mnuNotes")
        Me.mnuNotes.Name = "mnuNotes"
        Me.mnuNotes.Padding = New System.Windows.Forms.Padding(0, 3, 0, 3)
        '
        'mnuAudio
        '
        resources.ApplyResources(Me.mnuAudio, "mnuAudio")
        Me.mnuAudio.Name = "mnuAudio"
        Me.mnuAudio.Padding = New System.Windows.Forms.Padding(0, 3, 0, 3)
        '
        'mnuTempo
        '
        resources.ApplyResources(Me.mnuTempo, "mnuTempo")
        Me.mnuTempo.Image = My.Resources.Resources.empty24
        Me.mnuTempo.Name = "mnuTempo"
        Me.mnuTempo.Padding = New System.Windows.Forms.Padding(0, 3, 0, 3)
        '
        'ToolStripSeparator9
        '
        Me.ToolStripSeparator9.Name = "ToolStripSeparator9"
        resources.ApplyResources(Me.ToolStripSeparator9, "ToolStripSeparator9")
        '
        'SettingsToolStripMenuItem
        '
        resources.ApplyResources(Me.SettingsToolStripMenuItem, "SettingsToolStripMenuItem")
        Me.SettingsToolStripMenuItem.Name = "SettingsToolStripMenuItem"
        Me.SettingsToolStripMenuItem.Padding = New System.Windows.Forms.Padding(0, 3, 0, 3)
        '
        'mnuAppearance
        '
        Me.mnuAppearance.Name = "mnuAppearance"
        resources.ApplyResources(Me.mnuAppearance, "mnuAppearance")
        '
        'StartupGuideToolStripMenuItem
        '
        resources.ApplyResources(Me.StartupGuideToolStripMenuItem, "StartupGuideToolStripMenuItem")
        Me.StartupGuideToolStripMenuItem.Name = "StartupGuideToolStripMenuItem"
        Me.StartupGuideToolStripMenuItem.Padding = New System.Windows.Forms.Padding(0, 3, 0, 3)
        '
        'CCLINumberToolStripMenuItem
        '
        Me.CCLINumberToolStripMenuItem.Name = "CCLINumberToolStripMenuItem"
        Me.CCLINumberToolStripMenuItem.Padding = New System.Windows.Forms.Padding(0, 3, 0, 3)
        resources.ApplyResources(Me.CCLINumberToolStripMenuItem, "CCLINumberToolStripMenuItem")
        '
        'WindowsMenu
        '
        Me.WindowsMenu.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.CascadeToolStripMenuItem, Me.TileVerticalToolStripMenuItem, Me.TileHorizontalToolStripMenuItem, Me.CloseAllToolStripMenuItem, Me.ArrangeIconsToolStripMenuItem, Me.ToolStripSeparator2, Me.tsmStartup})
        Me.WindowsMenu.Name = "WindowsMenu"
        resources.ApplyResources(Me.WindowsMenu, "WindowsMenu")
        '
        'CascadeToolStripMenuItem
        '
        resources.ApplyResources(Me.CascadeToolStripMenuItem, "CascadeToolStripMenuItem")
        Me.CascadeToolStripMenuItem.Name = "CascadeToolStripMenuItem"
        Me.CascadeToolStripMenuItem.Padding = New System.Windows.Forms.Padding(0, 3, 0, 3)
        '
        'TileVerticalToolStripMenuItem
        '
        Me.TileVerticalToolStripMenuItem.Name = "TileVerticalToolStripMenuItem"
        Me.TileVerticalToolStripMenuItem.Padding = New System.Windows.Forms.Padding(0, 3, 0, 3)
        resources.ApplyResources(Me.TileVerticalToolStripMenuItem, "TileVerticalToolStripMenuItem")
        '
        'TileHorizontalToolStripMenuItem
        '
        Me.TileHorizontalToolStripMenuItem.Name = "TileHorizontalToolStripMenuItem"
        Me.TileHorizontalToolStripMenuItem.Padding = New System.Windows.Forms.Padding(0, 3, 0, 3)
        resources.ApplyResources(Me.TileHorizontalToolStripMenuItem, "TileHorizontalToolStripMenuItem")
        '
        'CloseAllToolStripMenuItem
        '
        Me.CloseAllToolStripMenuItem.Name = "CloseAllToolStripMenuItem"
        Me.CloseAllToolStripMenuItem.Padding = New System.Windows.Forms.Padding(0, 3, 0, 3)
        resources.ApplyResources(Me.CloseAllToolStripMenuItem, "CloseAllToolStripMenuItem")
        '
        'ArrangeIconsToolStripMenuItem
        '
        Me.ArrangeIconsToolStripMenuItem.Name = "ArrangeIconsToolStripMenuItem"
        Me.ArrangeIconsToolStripMenuItem.Padding = New System.Windows.Forms.Padding(0, 3, 0, 3)
        resources.ApplyResources(Me.ArrangeIconsToolStripMenuItem, "ArrangeIconsToolStripMenuItem")
        '
        'ToolStripSeparator2
        '
        Me.ToolStripSeparator2.Name = "ToolStripSeparator2"
        resources.ApplyResources(Me.ToolStripSeparator2, "ToolStripSeparator2")
        '
        'tsmStartup
        '
        resources.ApplyResources(Me.tsmStartup, "tsmStartup")
        Me.tsmStartup.Name = "tsmStartup"
        Me.tsmStartup.Padding = New System.Windows.Forms.Padding(0, 3, 0, 3)
        '
        'HelpMenu
        '
        Me.HelpMenu.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ContentsToolStripMenuItem, Me.tsmTouch, Me.ShortcutKeysInFullScreenModeToolStripMenuItem, Me.ToolStripSeparator8, Me.UpgradeLicenceToolStripMenuItem, Me.MyProductKeyToolStripMenuItem, Me.ToolStripSeparator14, Me.tsmTutorials, Me.tsmReview, Me.ToolStripSeparator15, Me.tsmVersions, Me.AboutToolStripMenuItem})
        Me.HelpMenu.Name = "HelpMenu"
        resources.ApplyResources(Me.HelpMenu, "HelpMenu")
        '
        'ContentsToolStripMenuItem
        '
        Me.ContentsToolStripMenuItem.Name = "ContentsToolStripMenuItem"
        Me.ContentsToolStripMenuItem.Padding = New System.Windows.Forms.Padding(0, 3, 0, 3)
        resources.ApplyResources(Me.ContentsToolStripMenuItem, "ContentsToolStripMenuItem")
        '
        'tsmTouch
        '
        Me.tsmTouch.Name = "tsmTouch"
        Me.tsmTouch.Padding = New System.Windows.Forms.Padding(0, 3, 0, 3)
        resources.ApplyResources(Me.tsmTouch, "tsmTouch")
        '
        'ShortcutKeysInFullScreenModeToolStripMenuItem
        '
        Me.ShortcutKeysInFullScreenModeToolStripMenuItem.Name = "ShortcutKeysInFullScreenModeToolStripMenuItem"
        Me.ShortcutKeysInFullScreenModeToolStripMenuItem.Padding = New System.Windows.Forms.Padding(0, 3, 0, 3)
        resources.ApplyResources(Me.ShortcutKeysInFullScreenModeToolStripMenuItem, "ShortcutKeysInFullScreenModeToolStripMenuItem")
        '
        'ToolStripSeparator8
        '
        Me.ToolStripSeparator8.Name = "ToolStripSeparator8"
        resources.ApplyResources(Me.ToolStripSeparator8, "ToolStripSeparator8")
        '
        'UpgradeLicenceToolStripMenuItem
        '
        Me.UpgradeLicenceToolStripMenuItem.Name = "UpgradeLicenceToolStripMenuItem"
        Me.UpgradeLicenceToolStripMenuItem.Padding = New System.Windows.Forms.Padding(0, 3, 0, 3)
        resources.ApplyResources(Me.UpgradeLicenceToolStripMenuItem, "UpgradeLicenceToolStripMenuItem")
        '
        'MyProductKeyToolStripMenuItem
        '
        Me.MyProductKeyToolStripMenuItem.Name = "MyProductKeyToolStripMenuItem"
        resources.ApplyResources(Me.MyProductKeyToolStripMenuItem, "MyProductKeyToolStripMenuItem")
        '
        'ToolStripSeparator14
        '
        Me.ToolStripSeparator14.Name = "ToolStripSeparator14"
        resources.ApplyResources(Me.ToolStripSeparator14, "ToolStripSeparator14")
        '
        'tsmTutorials
        '
        resources.ApplyResources(Me.tsmTutorials, "tsmTutorials")
        Me.tsmTutorials.Name = "tsmTutorials"
        Me.tsmTutorials.Padding = New System.Windows.Forms.Padding(0, 3, 0, 3)
        '
        'tsmReview
        '
        Me.tsmReview.Name = "tsmReview"
        resources.ApplyResources(Me.tsmReview, "tsmReview")
        '
        'ToolStripSeparator15
        '
        Me.ToolStripSeparator15.Name = "ToolStripSeparator15"
        resources.ApplyResources(Me.ToolStripSeparator15, "ToolStripSeparator15")
        '
        'tsmVersions
        '
        Me.tsmVersions.Name = "tsmVersions"
        Me.tsmVersions.Padding = New System.Windows.Forms.Padding(0, 3, 0, 3)
        resources.ApplyResources(Me.tsmVersions, "tsmVersions")
        '
        'AboutToolStripMenuItem
        '
        Me.AboutToolStripMenuItem.Name = "AboutToolStripMenuItem"
        Me.AboutToolStripMenuItem.Padding = New System.Windows.Forms.Padding(0, 3, 0, 3)
        resources.ApplyResources(Me.AboutToolStripMenuItem, "AboutToolStripMenuItem")
        '
        'tsmUpgrade
        '
        Me.tsmUpgrade.Name = "tsmUpgrade"
        resources.ApplyResources(Me.tsmUpgrade, "tsmUpgrade")
        '
        'mnuUpdate
        '
        Me.mnuUpdate.BackColor = System.Drawing.Color.Transparent
        Me.mnuUpdate.ForeColor = System.Drawing.Color.Red
        Me.mnuUpdate.Name = "mnuUpdate"
        resources.ApplyResources(Me.mnuUpdate, "mnuUpdate")
        '
        'mnuNew
        '
        Me.mnuNew.ForeColor = System.Drawing.Color.Red
        Me.mnuNew.Name = "mnuNew"
        resources.ApplyResources(Me.mnuNew, "mnuNew")
        '
        'StatusStrip
        '
        Me.StatusStrip.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripStatusLabel, Me.tsDesc})
        resources.ApplyResources(Me.StatusStrip, "StatusStrip")
        Me.StatusStrip.Name = "StatusStrip"
        '
        'ToolStripStatusLabel
        '
        Me.ToolStripStatusLabel.Name = "ToolStripStatusLabel"
        resources.ApplyResources(Me.ToolStripStatusLabel, "ToolStripStatusLabel")
        '
        'tsDesc
        '
        Me.tsDesc.Name = "tsDesc"
        resources.ApplyResources(Me.tsDesc, "tsDesc")
        '
        'PrintPreviewDialog1
        '
        resources.ApplyResources(Me.PrintPreviewDialog1, "PrintPreviewDialog1")
        Me.PrintPreviewDialog1.Document = Me.PrintDocument1
        Me.PrintPreviewDialog1.Name = "PrintPreviewDialog1"
        '
        'ToolStripMain
        '
        Me.ToolStripMain.BackColor = System.Drawing.Color.AliceBlue
        resources.ApplyResources(Me.ToolStripMain, "ToolStripMain")
        Me.ToolStripMain.ImageScalingSize = New System.Drawing.Size(32, 32)
        Me.ToolStripMain.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsbLibSongs, Me.tsbSearch, Me.NewToolStripButton, Me.ToolStripButtonEdit, Me.tsbAnnotations, Me.tsbMagnify, Me.tbFullScreen, Me.ToolStripSeparator1, Me.PrintToolStripButton, Me.tss, Me.SaveToolStripButton, Me.tsbCancel, Me.tssEdit, Me.tbNotes, Me.tbAudio, Me.tsbTempo, Me.ToolStripSeparator6, Me.tsbTuner, Me.tsbManageLibs, Me.tsbReports, Me.HelpToolStripButton, Me.ToolStripSeparator13, Me.tsbBox, Me.tsbStore, Me.tsbRefresh, Me.tsbRedeem})
        Me.ToolStripMain.LayoutStyle = System.Windows.Forms.ToolStripLayoutStyle.HorizontalStackWithOverflow
        Me.ToolStripMain.Name = "ToolStripMain"
        '
        'tsbLibSongs
        '
        Me.tsbLibSongs.AutoToolTip = False
        Me.tsbLibSongs.Image = My.Resources.Resources.all_song2_blue1_32
        resources.ApplyResources(Me.tsbLibSongs, "tsbLibSongs")
        Me.tsbLibSongs.Name = "tsbLibSongs"
        '
        'tsbSearch
        '
        Me.tsbSearch.AutoToolTip = False
        resources.ApplyResources(Me.tsbSearch, "tsbSearch")
        Me.tsbSearch.Name = "tsbSearch"
        '
        'NewToolStripButton
        '
        Me.NewToolStripButton.AutoToolTip = False
        Me.NewToolStripButton.Image = My.Resources.Resources.add_song_blue1_32
        resources.ApplyResources(Me.NewToolStripButton, "NewToolStripButton")
        Me.NewToolStripButton.Margin = New System.Windows.Forms.Padding(0, 1, 2, 2)
        Me.NewToolStripButton.Name = "NewToolStripButton"
        '
        'ToolStripButtonEdit
        '
        Me.ToolStripButtonEdit.AutoToolTip = False
        Me.ToolStripButtonEdit.Image = My.Resources.Resources.edit_song_blue1_32
        resources.ApplyResources(Me.ToolStripButtonEdit, "ToolStripButtonEdit")
        Me.ToolStripButtonEdit.Margin = New System.Windows.Forms.Padding(0, 1, 2, 2)
        Me.ToolStripButtonEdit.Name = "ToolStripButtonEdit"
        '
        'tsbAnnotations
        '
        Me.tsbAnnotations.AutoToolTip = False
        resources.ApplyResources(Me.tsbAnnotations, "tsbAnnotations")
        Me.tsbAnnotations.Name = "tsbAnnotations"
        '
        'tsbMagnify
        '
        Me.tsbMagnify.AutoToolTip = False
        Me.tsbMagnify.CheckOnClick = True
        resources.ApplyResources(Me.tsbMagnify, "tsbMagnify")
        Me.tsbMagnify.Name = "tsbMagnify"
        '
        'tbFullScreen
        '
        Me.tbFullScreen.AutoToolTip = False
        Me.tbFullScreen.Image = My.Resources.Resources.fullscreen_32
        resources.ApplyResources(Me.tbFullScreen, "tbFullScreen")
        Me.tbFullScreen.Margin = New System.Windows.Forms.Padding(0, 1, 2, 2)
        Me.tbFullScreen.Name = "tbFullScreen"
        '
        'ToolStripSeparator1
        '
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        resources.ApplyResources(Me.ToolStripSeparator1, "ToolStripSeparator1")
        '
        'PrintToolStripButton
        '
        Me.PrintToolStripButton.AutoToolTip = False
        Me.PrintToolStripButton.Image = My.Resources.Resources.print1_32
        resources.ApplyResources(Me.PrintToolStripButton, "PrintToolStripButton")
        Me.PrintToolStripButton.Margin = New System.Windows.Forms.Padding(0, 1, 2, 2)
        Me.PrintToolStripButton.Name = "PrintToolStripButton"
        '
        'tss
        '
        Me.tss.Name = "tss"
        resources.ApplyResources(Me.tss, "tss")
        '
        'SaveToolStripButton
        '
        Me.SaveToolStripButton.AutoToolTip = False
        Me.SaveToolStripButton.Image = My.Resources.Resources.save2_32
        resources.ApplyResources(Me.SaveToolStripButton, "SaveToolStripButton")
        Me.SaveToolStripButton.Margin = New System.Windows.Forms.Padding(0, 1, 2, 2)
        Me.SaveToolStripButton.Name = "SaveToolStripButton"
        '
        'tsbCancel
        '
        Me.tsbCancel.AutoToolTip = False
        resources.ApplyResources(Me.tsbCancel, "tsbCancel")
        Me.tsbCancel.Margin = New System.Windows.Forms.Padding(0, 1, 2, 2)
        Me.tsbCancel.Name = "tsbCancel"
        '
        'tssEdit
        '
        Me.tssEdit.Name = "tssEdit"
        resources.ApplyResources(Me.tssEdit, "tssEdit")
        '
        'tbNotes
        '
        Me.tbNotes.AutoToolTip = False
        Me.tbNotes.Image = My.Resources.Resources.notes2_blue1_32
        resources.ApplyResources(Me.tbNotes, "tbNotes")
        Me.tbNotes.Margin = New System.Windows.Forms.Padding(0, 1, 2, 2)
        Me.tbNotes.Name = "tbNotes"
        '
        'tbAudio
        '
        Me.tbAudio.AutoToolTip = False
        Me.tbAudio.Image = My.Resources.Resources.audio2_32
        resources.ApplyResources(Me.tbAudio, "tbAudio")
        Me.tbAudio.Margin = New System.Windows.Forms.Padding(0, 1, 2, 2)
        Me.tbAudio.Name = "tbAudio"
        '
        'tsbTempo
        '
        Me.tsbTempo.AutoToolTip = False
        Me.tsbTempo.Image = My.Resources.Resources.metronome_32
        resources.ApplyResources(Me.tsbTempo, "tsbTempo")
        Me.tsbTempo.Margin = New System.Windows.Forms.Padding(0, 1, 2, 2)
        Me.tsbTempo.Name = "tsbTempo"
        '
        'ToolStripSeparator6
        '
        Me.ToolStripSeparator6.Name = "ToolStripSeparator6"
        resources.ApplyResources(Me.ToolStripSeparator6, "ToolStripSeparator6")
        '
        'tsbTuner
        '
        Me.tsbTuner.AutoToolTip = False
        Me.tsbTuner.Image = My.Resources.Resources.Guitar
        resources.ApplyResources(Me.tsbTuner, "tsbTuner")
        Me.tsbTuner.Name = "tsbTuner"
        '
        'tsbManageLibs
        '
        Me.tsbManageLibs.AutoToolTip = False
        resources.ApplyResources(Me.tsbManageLibs, "tsbManageLibs")
        Me.tsbManageLibs.Name = "tsbManageLibs"
        '
        'tsbReports
        '
        Me.tsbReports.AutoToolTip = False
        Me.tsbReports.Image = My.Resources.Resources.reporting_center_32
        resources.ApplyResources(Me.tsbReports, "tsbReports")
        Me.tsbReports.Margin = New System.Windows.Forms.Padding(0, 1, 2, 2)
        Me.tsbReports.Name = "tsbReports"
        '
        'HelpToolStripButton
        '
        Me.HelpToolStripButton.AutoToolTip = False
        Me.HelpToolStripButton.Image = My.Resources.Resources.help3_32
        resources.ApplyResources(Me.HelpToolStripButton, "HelpToolStripButton")
        Me.HelpToolStripButton.Margin = New System.Windows.Forms.Padding(0, 1, 2, 2)
        Me.HelpToolStripButton.Name = "HelpToolStripButton"
        '
        'ToolStripSeparator13
        '
        Me.ToolStripSeparator13.Name = "ToolStripSeparator13"
        resources.ApplyResources(Me.ToolStripSeparator13, "ToolStripSeparator13")
        '
        'tsbBox
        '
        Me.tsbBox.AutoToolTip = False
        resources.ApplyResources(Me.tsbBox, "tsbBox")
        Me.tsbBox.Name = "tsbBox"
        '
        'tsbStore
        '
        Me.tsbStore.AutoToolTip = False
        resources.ApplyResources(Me.tsbStore, "tsbStore")
        Me.tsbStore.Name = "tsbStore"
        '
        'tsbRefresh
        '
        Me.tsbRefresh.AutoToolTip = False
        Me.tsbRefresh.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        resources.ApplyResources(Me.tsbRefresh, "tsbRefresh")
        Me.tsbRefresh.Margin = New System.Windows.Forms.Padding(5, 1, 0, 2)
        Me.tsbRefresh.Name = "tsbRefresh"
        '
        'tsbRedeem
        '
        Me.tsbRedeem.AutoToolTip = False
        resources.ApplyResources(Me.tsbRedeem, "tsbRedeem")
        Me.tsbRedeem.Name = "tsbRedeem"
        '
        'PrintPreviewDialog2
        '
        resources.ApplyResources(Me.PrintPreviewDialog2, "PrintPreviewDialog2")
        Me.PrintPreviewDialog2.Document = Me.PrintDocument2
        Me.PrintPreviewDialog2.Name = "PrintPreviewDialog2"
        Me.PrintPreviewDialog2.UseAntiAlias = True
        '
        'PageSetupDialog1
        '
        Me.PageSetupDialog1.Document = Me.PrintDocument1
        '
        'ColorDialog1
        '
        Me.ColorDialog1.AllowFullOpen = False
        Me.ColorDialog1.SolidColorOnly = True
        '
        'PopupMenusManager1
        '
        Me.PopupMenusManager1.ParentForm = Me
        '
        'cmslib
        '
        Me.cmslib.ImageScalingSize = New System.Drawing.Size(24, 24)
        Me.cmslib.Name = "cmslib"
        resources.ApplyResources(Me.cmslib, "cmslib")
        '
        'popuplib
        '
        resources.ApplyResources(Me.popuplib, "popuplib")
        Me.popuplib.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.popuplib.Controls.Add(Me.tsLib)
        Me.popuplib.Name = "popuplib"
        '
        'tsLib
        '
        Me.tsLib.CanOverflow = False
        resources.ApplyResources(Me.tsLib, "tsLib")
        Me.tsLib.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.tsLib.ImageScalingSize = New System.Drawing.Size(24, 24)
        Me.tsLib.LayoutStyle = System.Windows.Forms.ToolStripLayoutStyle.VerticalStackWithOverflow
        Me.tsLib.Name = "tsLib"
        '
        'ParentBarItem1
        '
        Me.ParentBarItem1.BarName = "ParentBarItem1"
        Me.ParentBarItem1.MetroColor = System.Drawing.Color.LightSkyBlue
        Me.ParentBarItem1.ShowToolTipInPopUp = False
        Me.ParentBarItem1.SizeToFit = True
        Me.ParentBarItem1.WrapLength = 20
        '
        'PrintDialog1
        '
        Me.PrintDialog1.Document = Me.PrintDocument1
        '
        'MDIMain
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.WhiteSmoke
        Me.Controls.Add(Me.popuplib)
        Me.Controls.Add(Me.ToolStripMain)
        Me.Controls.Add(Me.MenuStrip)
        Me.Controls.Add(Me.StatusStrip)
        Me.IsMdiContainer = True
        Me.KeyPreview = True
        Me.MainMenuStrip = Me.MenuStrip
        Me.Name = "MDIMain"
        Me.TransparencyKey = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.WindowState = System.Windows.Forms.FormWindowState.Maximized
        Me.MenuStrip.ResumeLayout(False)
        Me.MenuStrip.PerformLayout()
        Me.StatusStrip.ResumeLayout(False)
        Me.StatusStrip.PerformLayout()
        Me.ToolStripMain.ResumeLayout(False)
        Me.ToolStripMain.PerformLayout()
        Me.popuplib.ResumeLayout(False)
        Me.popuplib.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub


    Private components As System.ComponentModel.IContainer
    Friend WithEvents MenuStrip As System.Windows.Forms.MenuStrip
    Friend WithEvents FileMenu As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents AllSongsToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents NewToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents DuplicateSong As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents DeleteSongMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents LibrariesToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents TopicsToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsmManageLinkIcons As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsmImportParts As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents OpenToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator3 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents SaveToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SaveAsToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator4 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents PrintToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents PrintPlaylistToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents PrintPreviewToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents PrintSetupToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator5 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents tsmPDFsingle As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsmPDFMultiple As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ExitToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ViewMenu As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolBarToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents StatusBarToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuSongFunctions As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuFontUp As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuFontDown As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuNotes As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuAudio As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuAppearance As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents WindowsMenu As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CascadeToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents TileVerticalToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents TileHorizontalToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CloseAllToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ArrangeIconsToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents HelpMenu As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ContentsToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator8 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents MyProductKeyToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsmReview As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents AboutToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripStatusLabel As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents ToolTip As System.Windows.Forms.ToolTip
    Friend WithEvents PrintPreviewDialog1 As System.Windows.Forms.PrintPreviewDialog
    Friend WithEvents PrintDocument1 As System.Drawing.Printing.PrintDocument
    Friend WithEvents tsbSearch As System.Windows.Forms.ToolStripButton
    Friend WithEvents NewToolStripButton As System.Windows.Forms.ToolStripButton
    Friend WithEvents tbFullScreen As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents PrintToolStripButton As System.Windows.Forms.ToolStripButton
    Friend WithEvents SaveToolStripButton As System.Windows.Forms.ToolStripButton
    Friend WithEvents tbNotes As System.Windows.Forms.ToolStripButton
    Friend WithEvents tbAudio As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator6 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents tsbTuner As System.Windows.Forms.ToolStripButton
    Friend WithEvents tsbManageLibs As System.Windows.Forms.ToolStripButton
    Friend WithEvents tsbStore As System.Windows.Forms.ToolStripButton
    Friend WithEvents tsbRedeem As System.Windows.Forms.ToolStripButton
    Friend WithEvents PageSetupDialog1 As System.Windows.Forms.PageSetupDialog
    Friend WithEvents PopupMenusManager1 As Syncfusion.Windows.Forms.Tools.XPMenus.PopupMenusManager
    Friend WithEvents cmslib As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents ParentBarItem1 As Syncfusion.Windows.Forms.Tools.XPMenus.ParentBarItem
    Friend WithEvents PrintDialog1 As System.Windows.Forms.PrintDialog
End Class

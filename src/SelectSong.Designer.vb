Partial Class SelectSong
    Inherits System.Windows.Forms.Form

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(SelectSong))
        Dim DataGridViewCellStyle1 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle2 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim MetroColorTable1 As Syncfusion.Windows.Forms.MetroColorTable = New Syncfusion.Windows.Forms.MetroColorTable()
        Me.scMain = New System.Windows.Forms.SplitContainer()
        Me.scSelect = New System.Windows.Forms.SplitContainer()
        Me.tcPL = New System.Windows.Forms.TabControl()
        Me.TabPage3 = New System.Windows.Forms.TabPage()
        Me.lbPlaylist = New System.Windows.Forms.ListBox()
        Me.cmsPlaylist = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.MoveUpToolStripMenuIitem = New System.Windows.Forms.ToolStripMenuItem()
        Me.MoveDownToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.RemoveFromPlaylistToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.lblPlaylist = New System.Windows.Forms.Label()
        Me.ToolStrip1 = New System.Windows.Forms.ToolStrip()
        Me.tsSaveAs = New System.Windows.Forms.ToolStripDropDownButton()
        Me.tsNewPL = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsSave = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsSavePLas = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsddPrint = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsPrintPL = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsPrintChordsheet = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsPrintSong = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator9 = New System.Windows.Forms.ToolStripSeparator()
        Me.tsmExpLyrics = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsExportPLsongs = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator3 = New System.Windows.Forms.ToolStripSeparator()
        Me.tsCopy = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsExportPL = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsImportPL = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsbFScreen = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator2 = New System.Windows.Forms.ToolStripSeparator()
        Me.tsUp = New System.Windows.Forms.ToolStripButton()
        Me.tsDown = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator6 = New System.Windows.Forms.ToolStripSeparator()
        Me.tsbAddtoPL = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator10 = New System.Windows.Forms.ToolStripSeparator()
        Me.tsDelete = New System.Windows.Forms.ToolStripButton()
        Me.TabPage6 = New System.Windows.Forms.TabPage()
        Me.dgSavedPL = New System.Windows.Forms.DataGridView()
        Me.PLNameDataGridViewTextBoxColumn = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.PlaylistnameDataGridViewTextBoxColumn = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.CreateDateDataGridViewTextBoxColumn = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.MaintDateDataGridViewTextBoxColumn = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.PLIDDataGridViewTextBoxColumn = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.cmsSavedPL = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.tsmOpenPL = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsmRenamePL = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsmPreviewPL = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator7 = New System.Windows.Forms.ToolStripSeparator()
        Me.tsmDeletePL = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator8 = New System.Windows.Forms.ToolStripSeparator()
        Me.tsmRefreshPL = New System.Windows.Forms.ToolStripMenuItem()
        Me.PlaylistsBindingSource = New System.Windows.Forms.BindingSource(Me.components)
        Me.VeldaRaDataSet = New JalriLin.VeldaRaDataSet()
        Me.ToolStrip2 = New System.Windows.Forms.ToolStrip()
        Me.tsbOpenSelPL = New System.Windows.Forms.ToolStripButton()
        Me.tsbRenamePL = New System.Windows.Forms.ToolStripButton()
        Me.tsbPreviewPL = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator4 = New System.Windows.Forms.ToolStripSeparator()
        Me.tsbDeleteSelPL = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator5 = New System.Windows.Forms.ToolStripSeparator()
        Me.tsbRefreshPL = New System.Windows.Forms.ToolStripButton()
        Me.tcSongs = New System.Windows.Forms.TabControl()
        Me.TabPage1 = New System.Windows.Forms.TabPage()
        Me.lbTitles = New System.Windows.Forms.ListBox()
        Me.ContextMenuStrip1 = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.nmuPlaylistAdd = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuEditSong = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuCreateDuplicate = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuDeleteSong = New System.Windows.Forms.ToolStripMenuItem()
        Me.AddToLibraryToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.RemoveFromLibraryToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.AddWebLinkToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.RemoveWebLinkToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.tlpSelect = New System.Windows.Forms.TableLayoutPanel()
        Me.RadioButton2 = New System.Windows.Forms.RadioButton()
        Me.lblRecs = New System.Windows.Forms.Label()
        Me.tbtitles = New System.Windows.Forms.TextBox()
        Me.RadioButton1 = New System.Windows.Forms.RadioButton()
        Me.TabPage2 = New System.Windows.Forms.TabPage()
        Me.lbSearch = New System.Windows.Forms.ListBox()
        Me.tlpSearch = New System.Windows.Forms.TableLayoutPanel()
        Me.tbMelody = New System.Windows.Forms.TextBox()
        Me.txtCopyright = New System.Windows.Forms.TextBox()
        Me.btnMelHelp = New System.Windows.Forms.Button()
        Me.rbSearchText = New System.Windows.Forms.RadioButton()
        Me.rbSearchMelody = New System.Windows.Forms.RadioButton()
        Me.rbCopy = New System.Windows.Forms.RadioButton()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.tbText = New System.Windows.Forms.TextBox()
        Me.tbSearchTitle = New System.Windows.Forms.TextBox()
        Me.rbSearchTitle = New System.Windows.Forms.RadioButton()
        Me.TabPage8 = New System.Windows.Forms.TabPage()
        Me.lbIndex = New System.Windows.Forms.ListBox()
        Me.tlpIndex = New System.Windows.Forms.TableLayoutPanel()
        Me.cbAuthor = New System.Windows.Forms.ComboBox()
        Me.AllAuthorsBindingSource = New System.Windows.Forms.BindingSource(Me.components)
        Me.mccbBible = New Syncfusion.Windows.Forms.Tools.MultiColumnComboBox()
        Me.rbSearchAuthor = New System.Windows.Forms.RadioButton()
        Me.rbSearchTopic = New System.Windows.Forms.RadioButton()
        Me.rbBible = New System.Windows.Forms.RadioButton()
        Me.cbTopic = New System.Windows.Forms.ComboBox()
        Me.TopicsBindingSource = New System.Windows.Forms.BindingSource(Me.components)
        Me.tcDisplayType = New System.Windows.Forms.TabControl()
        Me.tcDisplay = New System.Windows.Forms.TabPage()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.pnlDisplayImg = New System.Windows.Forms.Panel()
        Me.flSongPanel = New System.Windows.Forms.FlowLayoutPanel()
        Me.gbDisplay = New System.Windows.Forms.GroupBox()
        Me.FlowLayoutPanel2 = New System.Windows.Forms.FlowLayoutPanel()
        Me.btnChords = New System.Windows.Forms.Button()
        Me.btnMusic = New System.Windows.Forms.Button()
        Me.btnBoth = New System.Windows.Forms.Button()
        Me.gbImage = New System.Windows.Forms.GroupBox()
        Me.FlowLayoutPanel1 = New System.Windows.Forms.FlowLayoutPanel()
        Me.btnPrev2 = New System.Windows.Forms.Button()
        Me.lblImgRec2 = New System.Windows.Forms.Label()
        Me.btnNext2 = New System.Windows.Forms.Button()
        Me.GroupBox3 = New System.Windows.Forms.GroupBox()
        Me.cbapps = New Syncfusion.WinForms.ListView.SfComboBox()
        Me.gbFontpanel = New System.Windows.Forms.GroupBox()
        Me.TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel()
        Me.btnFlat = New System.Windows.Forms.Button()
        Me.cbachgKey = New Syncfusion.WinForms.ListView.SfComboBox()
        Me.btnSharp = New System.Windows.Forms.Button()
        Me.lblKey2 = New System.Windows.Forms.Label()
        Me.gbCapo = New System.Windows.Forms.GroupBox()
        Me.TableLayoutPanel2 = New System.Windows.Forms.TableLayoutPanel()
        Me.chkCapo = New System.Windows.Forms.CheckBox()
        Me.lblFret = New System.Windows.Forms.Label()
        Me.cbaCapoKey = New Syncfusion.WinForms.ListView.SfComboBox()
        Me.gbMusicKey = New System.Windows.Forms.GroupBox()
        Me.cbParts = New Syncfusion.WinForms.ListView.SfComboBox()
        Me.gbLinks = New System.Windows.Forms.GroupBox()
        Me.btnRightScroll = New System.Windows.Forms.Button()
        Me.btnLeftScroll = New System.Windows.Forms.Button()
        Me.flLinks = New System.Windows.Forms.FlowLayoutPanel()
        Me.TabPage5 = New System.Windows.Forms.TabPage()
        Me.rtbLyrics2 = New JalriLin.RichTextBoxPrintCtrl()
        Me.CmsCopy = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.cmSelAll = New System.Windows.Forms.ToolStripMenuItem()
        Me.cmCopy = New System.Windows.Forms.ToolStripMenuItem()
        Me.TabPage7 = New System.Windows.Forms.TabPage()
        Me.Panel5 = New System.Windows.Forms.Panel()
        Me.PnlEditTags = New System.Windows.Forms.Panel()
        Me.btnEditTags = New System.Windows.Forms.Button()
        Me.pnlOther = New System.Windows.Forms.Panel()
        Me.rtbOther = New System.Windows.Forms.RichTextBox()
        Me.ImageList1 = New System.Windows.Forms.ImageList(Me.components)
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.btnNext = New System.Windows.Forms.Button()
        Me.btnPrev = New System.Windows.Forms.Button()
        Me.pbNotes = New System.Windows.Forms.PictureBox()
        Me.pbAudio = New System.Windows.Forms.PictureBox()
        Me.pbFullScreen = New System.Windows.Forms.PictureBox()
        Me.btnFontDown = New System.Windows.Forms.Button()
        Me.btnFontUp = New System.Windows.Forms.Button()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.lblKey = New System.Windows.Forms.Label()
        Me.FontPanel = New System.Windows.Forms.Panel()
        Me.chgKey = New System.Windows.Forms.ComboBox()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.pnlImage = New System.Windows.Forms.Panel()
        Me.lblImgRec = New System.Windows.Forms.Label()
        Me.PrintPreviewDialog1 = New System.Windows.Forms.PrintPreviewDialog()
        Me.PrintDocument1 = New System.Drawing.Printing.PrintDocument()
        Me.SavePLDlg = New System.Windows.Forms.SaveFileDialog()
        Me.PrintDialog1 = New System.Windows.Forms.PrintDialog()
        Me.Timer1 = New System.Windows.Forms.Timer(Me.components)
        Me.TopicsTableAdapter = New JalriLin.VeldaRaDataSetTableAdapters.TopicsTableAdapter()
        Me.PlaylistsTableAdapter = New JalriLin.VeldaRaDataSetTableAdapters.PlaylistsTableAdapter()
        Me.AllAuthorsTableAdapter = New JalriLin.VeldaRaDataSetTableAdapters.allAuthorsTableAdapter()
        CType(Me.scMain, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.scMain.Panel1.SuspendLayout()
        Me.scMain.Panel2.SuspendLayout()
        Me.scMain.SuspendLayout()
        CType(Me.scSelect, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.scSelect.Panel1.SuspendLayout()
        Me.scSelect.Panel2.SuspendLayout()
        Me.scSelect.SuspendLayout()
        Me.tcPL.SuspendLayout()
        Me.TabPage3.SuspendLayout()
        Me.cmsPlaylist.SuspendLayout()
        Me.ToolStrip1.SuspendLayout()
        Me.TabPage6.SuspendLayout()
        CType(Me.dgSavedPL, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.cmsSavedPL.SuspendLayout()
        CType(Me.PlaylistsBindingSource, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.VeldaRaDataSet, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.ToolStrip2.SuspendLayout()
        Me.tcSongs.SuspendLayout()
        Me.TabPage1.SuspendLayout()
        Me.ContextMenuStrip1.SuspendLayout()
        Me.tlpSelect.SuspendLayout()
        Me.TabPage2.SuspendLayout()
        Me.tlpSearch.SuspendLayout()
        Me.TabPage8.SuspendLayout()
        Me.tlpIndex.SuspendLayout()
        CType(Me.AllAuthorsBindingSource, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mccbBible, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.TopicsBindingSource, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tcDisplayType.SuspendLayout()
        Me.tcDisplay.SuspendLayout()
        Me.Panel1.SuspendLayout()
        Me.flSongPanel.SuspendLayout()
        Me.gbDisplay.SuspendLayout()
        Me.FlowLayoutPanel2.SuspendLayout()
        Me.gbImage.SuspendLayout()
        Me.FlowLayoutPanel1.SuspendLayout()
        Me.GroupBox3.SuspendLayout()
        CType(Me.cbapps, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.gbFontpanel.SuspendLayout()
        Me.TableLayoutPanel1.SuspendLayout()
        CType(Me.cbachgKey, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.gbCapo.SuspendLayout()
        Me.TableLayoutPanel2.SuspendLayout()
        CType(Me.cbaCapoKey, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.gbMusicKey.SuspendLayout()
        CType(Me.cbParts, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.gbLinks.SuspendLayout()
        Me.TabPage5.SuspendLayout()
        Me.CmsCopy.SuspendLayout()
        Me.TabPage7.SuspendLayout()
        Me.Panel5.SuspendLayout()
        Me.PnlEditTags.SuspendLayout()
        Me.pnlOther.SuspendLayout()
        CType(Me.pbNotes, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.pbAudio, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.pbFullScreen, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.FontPanel.SuspendLayout()
        Me.pnlImage.SuspendLayout()
        Me.SuspendLayout()
        '
        'scMain
        '
        Me.scMain.BackColor = System.Drawing.Color.White
        resources.ApplyResources(Me.scMain, "scMain")
        Me.scMain.FixedPanel = System.Windows.Forms.FixedPanel.Panel1
        Me.scMain.Name = "scMain"
        '
        'scMain.Panel1
        '
        resources.ApplyResources(Me.scMain.Panel1, "scMain.Panel1")
        Me.scMain.Panel1.Controls.Add(Me.scSelect)
        '
        'scMain.Panel2
        '
        resources.ApplyResources(Me.scMain.Panel2, "scMain.Panel2")
        Me.scMain.Panel2.Controls.Add(Me.tcDisplayType)
        '
        'scSelect
        '
        resources.ApplyResources(Me.scSelect, "scSelect")
        Me.scSelect.Name = "scSelect"
        '
        'scSelect.Panel1
        '
        Me.scSelect.Panel1.Controls.Add(Me.tcPL)
        '
        'scSelect.Panel2
        '
        Me.scSelect.Panel2.Controls.Add(Me.tcSongs)
        '
        'tcPL
        '
        Me.tcPL.Controls.Add(Me.TabPage3)
        Me.tcPL.Controls.Add(Me.TabPage6)
        resources.ApplyResources(Me.tcPL, "tcPL")
        Me.tcPL.Name = "tcPL"
        Me.tcPL.SelectedIndex = 0
        '
        'TabPage3
        '
        Me.TabPage3.Controls.Add(Me.lbPlaylist)
        Me.TabPage3.Controls.Add(Me.lblPlaylist)
        Me.TabPage3.Controls.Add(Me.ToolStrip1)
        resources.ApplyResources(Me.TabPage3, "TabPage3")
        Me.TabPage3.Name = "TabPage3"
        Me.TabPage3.UseVisualStyleBackColor = True
        '
        'lbPlaylist
        '
        Me.lbPlaylist.ContextMenuStrip = Me.cmsPlaylist
        resources.ApplyResources(Me.lbPlaylist, "lbPlaylist")
        Me.lbPlaylist.FormattingEnabled = True
        Me.lbPlaylist.Name = "lbPlaylist"
        Me.ToolTip1.SetToolTip(Me.lbPlaylist, resources.GetString("lbPlaylist.ToolTip"))
        '
        'cmsPlaylist
        '
        Me.cmsPlaylist.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MoveUpToolStripMenuIitem, Me.MoveDownToolStripMenuItem, Me.RemoveFromPlaylistToolStripMenuItem})
        Me.cmsPlaylist.Name = "cmsPlaylist"
        resources.ApplyResources(Me.cmsPlaylist, "cmsPlaylist")
        '
        'MoveUpToolStripMenuIitem
        '
        resources.ApplyResources(Me.MoveUpToolStripMenuIitem, "MoveUpToolStripMenuIitem")
        Me.MoveUpToolStripMenuIitem.Name = "MoveUpToolStripMenuIitem"
        '
        'MoveDownToolStripMenuItem
        '
        resources.ApplyResources(Me.MoveDownToolStripMenuItem, "MoveDownToolStripMenuItem")
        Me.MoveDownToolStripMenuItem.Name = "MoveDownToolStripMenuItem"
        '
        'RemoveFromPlaylistToolStripMenuItem
        '
        Me.RemoveFromPlaylistToolStripMenuItem.Image = My.Resources.Resources.delete
        Me.RemoveFromPlaylistToolStripMenuItem.Name = "RemoveFromPlaylistToolStripMenuItem"
        resources.ApplyResources(Me.RemoveFromPlaylistToolStripMenuItem, "RemoveFromPlaylistToolStripMenuItem")
        '
        'lblPlaylist
        '
        Me.lblPlaylist.BackColor = System.Drawing.Color.Transparent
        resources.ApplyResources(Me.lblPlaylist, "lblPlaylist")
        Me.lblPlaylist.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.lblPlaylist.Name = "lblPlaylist"
        '
        'ToolStrip1
        '
        Me.ToolStrip1.AllowMerge = False
        Me.ToolStrip1.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.ToolStrip1.ImageScalingSize = New System.Drawing.Size(24, 24)
        Me.ToolStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsSaveAs, Me.tsbFScreen, Me.ToolStripSeparator2, Me.tsUp, Me.tsDown, Me.ToolStripSeparator6, Me.tsbAddtoPL, Me.ToolStripSeparator10, Me.tsDelete})
        resources.ApplyResources(Me.ToolStrip1, "ToolStrip1")
        Me.ToolStrip1.Name = "ToolStrip1"
        Me.ToolStrip1.Stretch = True
        '
        'tsSaveAs
        '
        Me.tsSaveAs.AutoToolTip = False
        Me.tsSaveAs.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.tsSaveAs.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsNewPL, Me.tsSave, Me.tsSavePLas, Me.tsddPrint, Me.ToolStripSeparator9, Me.tsmExpLyrics, Me.tsExportPLsongs, Me.ToolStripSeparator3, Me.tsCopy, Me.tsExportPL, Me.tsImportPL})
        resources.ApplyResources(Me.tsSaveAs, "tsSaveAs")
        Me.tsSaveAs.Image = My.Resources.Resources.save2_16
        Me.tsSaveAs.Name = "tsSaveAs"
        '
        'tsNewPL
        '
        resources.ApplyResources(Me.tsNewPL, "tsNewPL")
        Me.tsNewPL.Name = "tsNewPL"
        '
        'tsSave
        '
        Me.tsSave.Image = My.Resources.Resources.save2_32
        resources.ApplyResources(Me.tsSave, "tsSave")
        Me.tsSave.Name = "tsSave"
        '
        'tsSavePLas
        '
        Me.tsSavePLas.Image = My.Resources.Resources.save2_32
        resources.ApplyResources(Me.tsSavePLas, "tsSavePLas")
        Me.tsSavePLas.Name = "tsSavePLas"
        '
        'tsddPrint
        '
        Me.tsddPrint.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsPrintPL, Me.tsPrintChordsheet, Me.tsPrintSong})
        Me.tsddPrint.Image = My.Resources.Resources.print1_32
        resources.ApplyResources(Me.tsddPrint, "tsddPrint")
        Me.tsddPrint.Name = "tsddPrint"
        '
        'tsPrintPL
        '
        Me.tsPrintPL.Margin = New System.Windows.Forms.Padding(0, 3, 0, 3)
        Me.tsPrintPL.Name = "tsPrintPL"
        resources.ApplyResources(Me.tsPrintPL, "tsPrintPL")
        '
        'tsPrintChordsheet
        '
        Me.tsPrintChordsheet.Margin = New System.Windows.Forms.Padding(0, 3, 0, 3)
        Me.tsPrintChordsheet.Name = "tsPrintChordsheet"
        resources.ApplyResources(Me.tsPrintChordsheet, "tsPrintChordsheet")
        '
        'tsPrintSong
        '
        Me.tsPrintSong.Margin = New System.Windows.Forms.Padding(0, 3, 0, 3)
        Me.tsPrintSong.Name = "tsPrintSong"
        resources.ApplyResources(Me.tsPrintSong, "tsPrintSong")
        '
        'ToolStripSeparator9
        '
        Me.ToolStripSeparator9.Name = "ToolStripSeparator9"
        resources.ApplyResources(Me.ToolStripSeparator9, "ToolStripSeparator9")
        '
        'tsmExpLyrics
        '
        Me.tsmExpLyrics.Image = My.Resources.Resources.export
        resources.ApplyResources(Me.tsmExpLyrics, "tsmExpLyrics")
        Me.tsmExpLyrics.Name = "tsmExpLyrics"
        '
        'tsExportPLsongs
        '
        Me.tsExportPLsongs.Image = My.Resources.Resources.zip
        resources.ApplyResources(Me.tsExportPLsongs, "tsExportPLsongs")
        Me.tsExportPLsongs.Name = "tsExportPLsongs"
        '
        'ToolStripSeparator3
        '
        Me.ToolStripSeparator3.Name = "ToolStripSeparator3"
        resources.ApplyResources(Me.ToolStripSeparator3, "ToolStripSeparator3")
        '
        'tsCopy
        '
        Me.tsCopy.Image = My.Resources.Resources.copydoc
        resources.ApplyResources(Me.tsCopy, "tsCopy")
        Me.tsCopy.Name = "tsCopy"
        '
        'tsExportPL
        '
        Me.tsExportPL.Image = My.Resources.Resources.export
        resources.ApplyResources(Me.tsExportPL, "tsExportPL")
        Me.tsExportPL.Name = "tsExportPL"
        '
        'tsImportPL
        '
        Me.tsImportPL.Image = My.Resources.Resources.importpl
        resources.ApplyResources(Me.tsImportPL, "tsImportPL")
        Me.tsImportPL.Name = "tsImportPL"
        '
        'tsbFScreen
        '
        Me.tsbFScreen.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsbFScreen.Image = My.Resources.Resources.fullscreen_32
        resources.ApplyResources(Me.tsbFScreen, "tsbFScreen")
        Me.tsbFScreen.Name = "tsbFScreen"
        '
        'ToolStripSeparator2
        '
        Me.ToolStripSeparator2.Name = "ToolStripSeparator2"
        resources.ApplyResources(Me.ToolStripSeparator2, "ToolStripSeparator2")
        '
        'tsUp
        '
        Me.tsUp.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsUp.Image = My.Resources.Resources.arrow_up
        resources.ApplyResources(Me.tsUp, "tsUp")
        Me.tsUp.Name = "tsUp"
        '
        'tsDown
        '
        Me.tsDown.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsDown.Image = My.Resources.Resources.arrow_down
        resources.ApplyResources(Me.tsDown, "tsDown")
        Me.tsDown.Name = "tsDown"
        '
        'ToolStripSeparator6
        '
        Me.ToolStripSeparator6.Name = "ToolStripSeparator6"
        resources.ApplyResources(Me.ToolStripSeparator6, "ToolStripSeparator6")
        '
        'tsbAddtoPL
        '
        Me.tsbAddtoPL.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsbAddtoPL.Image = My.Resources.Resources.Add
        resources.ApplyResources(Me.tsbAddtoPL, "tsbAddtoPL")
        Me.tsbAddtoPL.Name = "tsbAddtoPL"
        '
        'ToolStripSeparator10
        '
        Me.ToolStripSeparator10.Name = "ToolStripSeparator10"
        resources.ApplyResources(Me.ToolStripSeparator10, "ToolStripSeparator10")
        '
        'tsDelete
        '
        Me.tsDelete.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsDelete.Image = My.Resources.Resources.deletesm
        resources.ApplyResources(Me.tsDelete, "tsDelete")
        Me.tsDelete.Margin = New System.Windows.Forms.Padding(2, 1, 0, 2)
        Me.tsDelete.Name = "tsDelete"
        '
        'TabPage6
        '
        resources.ApplyResources(Me.TabPage6, "TabPage6")
        Me.TabPage6.Controls.Add(Me.dgSavedPL)
        Me.TabPage6.Controls.Add(Me.ToolStrip2)
        Me.TabPage6.Name = "TabPage6"
        Me.TabPage6.UseVisualStyleBackColor = True
        '
        'dgSavedPL
        '
        Me.dgSavedPL.AllowUserToAddRows = False
        Me.dgSavedPL.AllowUserToDeleteRows = False
        Me.dgSavedPL.AutoGenerateColumns = False
        Me.dgSavedPL.BackgroundColor = System.Drawing.Color.White
        Me.dgSavedPL.CellBorderStyle = System.Windows.Forms.DataGridViewCellBorderStyle.SingleVertical
        Me.dgSavedPL.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgSavedPL.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.PLNameDataGridViewTextBoxColumn, Me.PlaylistnameDataGridViewTextBoxColumn, Me.CreateDateDataGridViewTextBoxColumn, Me.MaintDateDataGridViewTextBoxColumn, Me.PLIDDataGridViewTextBoxColumn})
        Me.dgSavedPL.ContextMenuStrip = Me.cmsSavedPL
        Me.dgSavedPL.DataSource = Me.PlaylistsBindingSource
        resources.ApplyResources(Me.dgSavedPL, "dgSavedPL")
        Me.dgSavedPL.Name = "dgSavedPL"
        Me.dgSavedPL.ReadOnly = True
        Me.dgSavedPL.RowTemplate.ReadOnly = True
        Me.dgSavedPL.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        '
        'PLNameDataGridViewTextBoxColumn
        '
        Me.PLNameDataGridViewTextBoxColumn.DataPropertyName = "PLName"
        resources.ApplyResources(Me.PLNameDataGridViewTextBoxColumn, "PLNameDataGridViewTextBoxColumn")
        Me.PLNameDataGridViewTextBoxColumn.Name = "PLNameDataGridViewTextBoxColumn"
        Me.PLNameDataGridViewTextBoxColumn.ReadOnly = True
        '
        'PlaylistnameDataGridViewTextBoxColumn
        '
        Me.PlaylistnameDataGridViewTextBoxColumn.DataPropertyName = "Playlistname"
        resources.ApplyResources(Me.PlaylistnameDataGridViewTextBoxColumn, "PlaylistnameDataGridViewTextBoxColumn")
        Me.PlaylistnameDataGridViewTextBoxColumn.Name = "PlaylistnameDataGridViewTextBoxColumn"
        Me.PlaylistnameDataGridViewTextBoxColumn.ReadOnly = True
        '
        'CreateDateDataGridViewTextBoxColumn
        '
        Me.CreateDateDataGridViewTextBoxColumn.DataPropertyName = "CreateDate"
        DataGridViewCellStyle1.Format = "f"
        DataGridViewCellStyle1.NullValue = Nothing
        Me.CreateDateDataGridViewTextBoxColumn.DefaultCellStyle = DataGridViewCellStyle1
        resources.ApplyResources(Me.CreateDateDataGridViewTextBoxColumn, "CreateDateDataGridViewTextBoxColumn")
        Me.CreateDateDataGridViewTextBoxColumn.Name = "CreateDateDataGridViewTextBoxColumn"
        Me.CreateDateDataGridViewTextBoxColumn.ReadOnly = True
        '
        'MaintDateDataGridViewTextBoxColumn
        '
        Me.MaintDateDataGridViewTextBoxColumn.DataPropertyName = "MaintDate"
        DataGridViewCellStyle2.Format = "f"
        DataGridViewCellStyle2.NullValue = Nothing
        Me.MaintDateDataGridViewTextBoxColumn.DefaultCellStyle = DataGridViewCellStyle2
        resources.ApplyResources(Me.MaintDateDataGridViewTextBoxColumn, "MaintDateDataGridViewTextBoxColumn")
        Me.MaintDateDataGridViewTextBoxColumn.Name = "MaintDateDataGridViewTextBoxColumn"
        Me.MaintDateDataGridViewTextBoxColumn.ReadOnly = True
        '
        'PLIDDataGridViewTextBoxColumn
        '
        Me.PLIDDataGridViewTextBoxColumn.DataPropertyName = "PLID"
        resources.ApplyResources(Me.PLIDDataGridViewTextBoxColumn, "PLIDDataGridViewTextBoxColumn")
        Me.PLIDDataGridViewTextBoxColumn.Name = "PLIDDataGridViewTextBoxColumn"
        Me.PLIDDataGridViewTextBoxColumn.ReadOnly = True
        '
        'cmsSavedPL
        '
        Me.cmsSavedPL.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsmOpenPL, Me.tsmRenamePL, Me.tsmPreviewPL, Me.ToolStripSeparator7, Me.tsmDeletePL, Me.ToolStripSeparator8, Me.tsmRefreshPL})
        Me.cmsSavedPL.Name = "cmsSavedPL"
        resources.ApplyResources(Me.cmsSavedPL, "cmsSavedPL")
        '
        'tsmOpenPL
        '
        Me.tsmOpenPL.Image = My.Resources.Resources.playlist_16
        Me.tsmOpenPL.Name = "tsmOpenPL"
        resources.ApplyResources(Me.tsmOpenPL, "tsmOpenPL")
        '
        'tsmRenamePL
        '
        resources.ApplyResources(Me.tsmRenamePL, "tsmRenamePL")
        Me.tsmRenamePL.Name = "tsmRenamePL"
        '
        'tsmPreviewPL
        '
        Me.tsmPreviewPL.Image = My.Resources.Resources.PrintPreviewHS
        Me.tsmPreviewPL.Name = "tsmPreviewPL"
        resources.ApplyResources(Me.tsmPreviewPL, "tsmPreviewPL")
        '
        'ToolStripSeparator7
        '
        Me.ToolStripSeparator7.Name = "ToolStripSeparator7"
        resources.ApplyResources(Me.ToolStripSeparator7, "ToolStripSeparator7")
        '
        'tsmDeletePL
        '
        Me.tsmDeletePL.Image = My.Resources.Resources.deletesm
        Me.tsmDeletePL.Name = "tsmDeletePL"
        resources.ApplyResources(Me.tsmDeletePL, "tsmDeletePL")
        '
        'ToolStripSeparator8
        '
        Me.ToolStripSeparator8.Name = "ToolStripSeparator8"
        resources.ApplyResources(Me.ToolStripSeparator8, "ToolStripSeparator8")
        '
        'tsmRefreshPL
        '
        Me.tsmRefreshPL.Image = My.Resources.Resources.RefreshDocViewHS
        Me.tsmRefreshPL.Name = "tsmRefreshPL"
        resources.ApplyResources(Me.tsmRefreshPL, "tsmRefreshPL")
        '
        'PlaylistsBindingSource
        '
        Me.PlaylistsBindingSource.DataMember = "Playlists"
        Me.PlaylistsBindingSource.DataSource = Me.VeldaRaDataSet
        '
        'VeldaRaDataSet
        '
        Me.VeldaRaDataSet.DataSetName = "VeldaRaDataSet"
        Me.VeldaRaDataSet.EnforceConstraints = False
        Me.VeldaRaDataSet.SchemaSerializationMode = System.Data.SchemaSerializationMode.IncludeSchema
        '
        'ToolStrip2
        '
        Me.ToolStrip2.ImageScalingSize = New System.Drawing.Size(24, 24)
        Me.ToolStrip2.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsbOpenSelPL, Me.tsbRenamePL, Me.tsbPreviewPL, Me.ToolStripSeparator4, Me.tsbDeleteSelPL, Me.ToolStripSeparator5, Me.tsbRefreshPL})
        resources.ApplyResources(Me.ToolStrip2, "ToolStrip2")
        Me.ToolStrip2.Name = "ToolStrip2"
        '
        'tsbOpenSelPL
        '
        Me.tsbOpenSelPL.AutoToolTip = False
        Me.tsbOpenSelPL.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        resources.ApplyResources(Me.tsbOpenSelPL, "tsbOpenSelPL")
        Me.tsbOpenSelPL.Name = "tsbOpenSelPL"
        '
        'tsbRenamePL
        '
        Me.tsbRenamePL.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        resources.ApplyResources(Me.tsbRenamePL, "tsbRenamePL")
        Me.tsbRenamePL.Name = "tsbRenamePL"
        '
        'tsbPreviewPL
        '
        Me.tsbPreviewPL.AutoToolTip = False
        Me.tsbPreviewPL.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        resources.ApplyResources(Me.tsbPreviewPL, "tsbPreviewPL")
        Me.tsbPreviewPL.Name = "tsbPreviewPL"
        '
        'ToolStripSeparator4
        '
        Me.ToolStripSeparator4.Name = "ToolStripSeparator4"
        resources.ApplyResources(Me.ToolStripSeparator4, "ToolStripSeparator4")
        '
        'tsbDeleteSelPL
        '
        Me.tsbDeleteSelPL.AutoToolTip = False
        Me.tsbDeleteSelPL.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsbDeleteSelPL.Image = My.Resources.Resources.deletesm
        resources.ApplyResources(Me.tsbDeleteSelPL, "tsbDeleteSelPL")
        Me.tsbDeleteSelPL.Name = "tsbDeleteSelPL"
        '
        'ToolStripSeparator5
        '
        Me.ToolStripSeparator5.Name = "ToolStripSeparator5"
        resources.ApplyResources(Me.ToolStripSeparator5, "ToolStripSeparator5")
        '
        'tsbRefreshPL
        '
        Me.tsbRefreshPL.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        resources.ApplyResources(Me.tsbRefreshPL, "tsbRefreshPL")
        Me.tsbRefreshPL.Name = "tsbRefreshPL"
        '
        'tcSongs
        '
        Me.tcSongs.Controls.Add(Me.TabPage1)
        Me.tcSongs.Controls.Add(Me.TabPage2)
        Me.tcSongs.Controls.Add(Me.TabPage8)
        resources.ApplyResources(Me.tcSongs, "tcSongs")
        Me.tcSongs.Name = "tcSongs"
        Me.tcSongs.SelectedIndex = 0
        '
        'TabPage1
        '
        Me.TabPage1.Controls.Add(Me.lbTitles)
        Me.TabPage1.Controls.Add(Me.tlpSelect)
        resources.ApplyResources(Me.TabPage1, "TabPage1")
        Me.TabPage1.Name = "TabPage1"
        Me.TabPage1.UseVisualStyleBackColor = True
        '
        'lbTitles
        '
        Me.lbTitles.ContextMenuStrip = Me.ContextMenuStrip1
        resources.ApplyResources(Me.lbTitles, "lbTitles")
        Me.lbTitles.FormattingEnabled = True
        Me.lbTitles.Name = "lbTitles"
        '
        'ContextMenuStrip1
        '
        Me.ContextMenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.nmuPlaylistAdd, Me.mnuEditSong, Me.mnuCreateDuplicate, Me.ToolStripSeparator1, Me.mnuDeleteSong, Me.AddToLibraryToolStripMenuItem, Me.RemoveFromLibraryToolStripMenuItem, Me.AddWebLinkToolStripMenuItem, Me.RemoveWebLinkToolStripMenuItem})
        Me.ContextMenuStrip1.Name = "ContextMenuStrip1"
        resources.ApplyResources(Me.ContextMenuStrip1, "ContextMenuStrip1")
        '
        'nmuPlaylistAdd
        '
        resources.ApplyResources(Me.nmuPlaylistAdd, "nmuPlaylistAdd")
        Me.nmuPlaylistAdd.Name = "nmuPlaylistAdd"
        '
        'mnuEditSong
        '
        resources.ApplyResources(Me.mnuEditSong, "mnuEditSong")
        Me.mnuEditSong.Name = "mnuEditSong"
        '
        'mnuCreateDuplicate
        '
        Me.mnuCreateDuplicate.AutoToolTip = True
        Me.mnuCreateDuplicate.Image = My.Resources.Resources.CopyHS
        Me.mnuCreateDuplicate.Name = "mnuCreateDuplicate"
        resources.ApplyResources(Me.mnuCreateDuplicate, "mnuCreateDuplicate")
        '
        'ToolStripSeparator1
        '
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        resources.ApplyResources(Me.ToolStripSeparator1, "ToolStripSeparator1")
        '
        'mnuDeleteSong
        '
        Me.mnuDeleteSong.Image = My.Resources.Resources.delete
        Me.mnuDeleteSong.Name = "mnuDeleteSong"
        resources.ApplyResources(Me.mnuDeleteSong, "mnuDeleteSong")
        '
        'AddToLibraryToolStripMenuItem
        '
        Me.AddToLibraryToolStripMenuItem.Name = "AddToLibraryToolStripMenuItem"
        resources.ApplyResources(Me.AddToLibraryToolStripMenuItem, "AddToLibraryToolStripMenuItem")
        '
        'RemoveFromLibraryToolStripMenuItem
        '
        Me.RemoveFromLibraryToolStripMenuItem.Name = "RemoveFromLibraryToolStripMenuItem"
        resources.ApplyResources(Me.RemoveFromLibraryToolStripMenuItem, "RemoveFromLibraryToolStripMenuItem")
        '
        'AddWebLinkToolStripMenuItem
        '
        Me.AddWebLinkToolStripMenuItem.Name = "AddWebLinkToolStripMenuItem"
        resources.ApplyResources(Me.AddWebLinkToolStripMenuItem, "AddWebLinkToolStripMenuItem")
        '
        'RemoveWebLinkToolStripMenuItem
        '
        Me.RemoveWebLinkToolStripMenuItem.Name = "RemoveWebLinkToolStripMenuItem"
        resources.ApplyResources(Me.RemoveWebLinkToolStripMenuItem, "RemoveWebLinkToolStripMenuItem")
        '
        'tlpSelect
        '
        resources.ApplyResources(Me.tlpSelect, "tlpSelect")
        Me.tlpSelect.Controls.Add(Me.RadioButton2, 1, 0)
        Me.tlpSelect.Controls.Add(Me.lblRecs, 0, 2)
        Me.tlpSelect.Controls.Add(Me.tbtitles, 0, 1)
        Me.tlpSelect.Controls.Add(Me.RadioButton1, 0, 0)
        Me.tlpSelect.Name = "tlpSelect"
        '
        'RadioButton2
        '
        resources.ApplyResources(Me.RadioButton2, "RadioButton2")
        Me.RadioButton2.Name = "RadioButton2"
        Me.ToolTip1.SetToolTip(Me.RadioButton2, resources.GetString("RadioButton2.ToolTip"))
        Me.RadioButton2.UseVisualStyleBackColor = True
        '
        'lblRecs
        '
        resources.ApplyResources(Me.lblRecs, "lblRecs")
        Me.tlpSelect.SetColumnSpan(Me.lblRecs, 2)
        Me.lblRecs.Name = "lblRecs"
        '
        'tbtitles
        '
        resources.ApplyResources(Me.tbtitles, "tbtitles")
        Me.tlpSelect.SetColumnSpan(Me.tbtitles, 2)
        Me.tbtitles.Name = "tbtitles"
        '
        'RadioButton1
        '
        resources.ApplyResources(Me.RadioButton1, "RadioButton1")
        Me.RadioButton1.Name = "RadioButton1"
        Me.ToolTip1.SetToolTip(Me.RadioButton1, resources.GetString("RadioButton1.ToolTip"))
        Me.RadioButton1.UseVisualStyleBackColor = True
        '
        'TabPage2
        '
        Me.TabPage2.Controls.Add(Me.lbSearch)
        Me.TabPage2.Controls.Add(Me.tlpSearch)
        resources.ApplyResources(Me.TabPage2, "TabPage2")
        Me.TabPage2.Name = "TabPage2"
        Me.TabPage2.UseVisualStyleBackColor = True
        '
        'lbSearch
        '
        Me.lbSearch.ContextMenuStrip = Me.ContextMenuStrip1
        resources.ApplyResources(Me.lbSearch, "lbSearch")
        Me.lbSearch.FormattingEnabled = True
        Me.lbSearch.Name = "lbSearch"
        '
        'tlpSearch
        '
        resources.ApplyResources(Me.tlpSearch, "tlpSearch")
        Me.tlpSearch.Controls.Add(Me.tbMelody, 1, 4)
        Me.tlpSearch.Controls.Add(Me.txtCopyright, 1, 3)
        Me.tlpSearch.Controls.Add(Me.btnMelHelp, 2, 4)
        Me.tlpSearch.Controls.Add(Me.rbSearchText, 0, 2)
        Me.tlpSearch.Controls.Add(Me.rbSearchMelody, 0, 4)
        Me.tlpSearch.Controls.Add(Me.rbCopy, 0, 3)
        Me.tlpSearch.Controls.Add(Me.Label4, 0, 0)
        Me.tlpSearch.Controls.Add(Me.tbText, 1, 2)
        Me.tlpSearch.Controls.Add(Me.tbSearchTitle, 1, 1)
        Me.tlpSearch.Controls.Add(Me.rbSearchTitle, 0, 1)
        Me.tlpSearch.Name = "tlpSearch"
        '
        'tbMelody
        '
        resources.ApplyResources(Me.tbMelody, "tbMelody")
        Me.tbMelody.Name = "tbMelody"
        Me.ToolTip1.SetToolTip(Me.tbMelody, resources.GetString("tbMelody.ToolTip"))
        '
        'txtCopyright
        '
        Me.tlpSearch.SetColumnSpan(Me.txtCopyright, 2)
        resources.ApplyResources(Me.txtCopyright, "txtCopyright")
        Me.txtCopyright.Name = "txtCopyright"
        '
        'btnMelHelp
        '
        resources.ApplyResources(Me.btnMelHelp, "btnMelHelp")
        Me.btnMelHelp.FlatAppearance.BorderSize = 0
        Me.btnMelHelp.Image = My.Resources.Resources.help3_16
        Me.btnMelHelp.Name = "btnMelHelp"
        Me.ToolTip1.SetToolTip(Me.btnMelHelp, resources.GetString("btnMelHelp.ToolTip"))
        Me.btnMelHelp.UseVisualStyleBackColor = True
        '
        'rbSearchText
        '
        resources.ApplyResources(Me.rbSearchText, "rbSearchText")
        Me.rbSearchText.Name = "rbSearchText"
        Me.rbSearchText.UseVisualStyleBackColor = True
        '
        'rbSearchMelody
        '
        resources.ApplyResources(Me.rbSearchMelody, "rbSearchMelody")
        Me.rbSearchMelody.Name = "rbSearchMelody"
        Me.rbSearchMelody.UseVisualStyleBackColor = True
        '
        'rbCopy
        '
        resources.ApplyResources(Me.rbCopy, "rbCopy")
        Me.rbCopy.Name = "rbCopy"
        Me.rbCopy.TabStop = True
        Me.rbCopy.UseVisualStyleBackColor = True
        '
        'Label4
        '
        resources.ApplyResources(Me.Label4, "Label4")
        Me.tlpSearch.SetColumnSpan(Me.Label4, 3)
        Me.Label4.Name = "Label4"
        '
        'tbText
        '
        Me.tlpSearch.SetColumnSpan(Me.tbText, 2)
        resources.ApplyResources(Me.tbText, "tbText")
        Me.tbText.Name = "tbText"
        '
        'tbSearchTitle
        '
        Me.tlpSearch.SetColumnSpan(Me.tbSearchTitle, 2)
        resources.ApplyResources(Me.tbSearchTitle, "tbSearchTitle")
        Me.tbSearchTitle.Name = "tbSearchTitle"
        '
        'rbSearchTitle
        '
        resources.ApplyResources(Me.rbSearchTitle, "rbSearchTitle")
        Me.rbSearchTitle.Checked = True
        Me.rbSearchTitle.Name = "rbSearchTitle"
        Me.rbSearchTitle.TabStop = True
        Me.rbSearchTitle.UseVisualStyleBackColor = True
        '
        'TabPage8
        '
        Me.TabPage8.Controls.Add(Me.lbIndex)
        Me.TabPage8.Controls.Add(Me.tlpIndex)
        resources.ApplyResources(Me.TabPage8, "TabPage8")
        Me.TabPage8.Name = "TabPage8"
        Me.TabPage8.UseVisualStyleBackColor = True
        '
        'lbIndex
        '
        Me.lbIndex.ContextMenuStrip = Me.ContextMenuStrip1
        resources.ApplyResources(Me.lbIndex, "lbIndex")
        Me.lbIndex.FormattingEnabled = True
        Me.lbIndex.Name = "lbIndex"
        '
        'tlpIndex
        '
        resources.ApplyResources(Me.tlpIndex, "tlpIndex")
        Me.tlpIndex.Controls.Add(Me.cbAuthor, 0, 3)
        Me.tlpIndex.Controls.Add(Me.mccbBible, 0, 5)
        Me.tlpIndex.Controls.Add(Me.rbSearchAuthor, 0, 2)
        Me.tlpIndex.Controls.Add(Me.rbSearchTopic, 0, 0)
        Me.tlpIndex.Controls.Add(Me.rbBible, 0, 4)
        Me.tlpIndex.Controls.Add(Me.cbTopic, 0, 1)
        Me.tlpIndex.Name = "tlpIndex"
        '
        'cbAuthor
        '
        Me.cbAuthor.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.SuggestAppend
        Me.cbAuthor.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        Me.cbAuthor.DataSource = Me.AllAuthorsBindingSource
        Me.cbAuthor.DisplayMember = "Authorname"
        resources.ApplyResources(Me.cbAuthor, "cbAuthor")
        Me.cbAuthor.FormattingEnabled = True
        Me.cbAuthor.Name = "cbAuthor"
        Me.cbAuthor.ValueMember = "AuthorID"
        '
        'AllAuthorsBindingSource
        '
        Me.AllAuthorsBindingSource.DataMember = "allAuthors"
        Me.AllAuthorsBindingSource.DataSource = Me.VeldaRaDataSet
        '
        'mccbBible
        '
        Me.mccbBible.AllowFiltering = False
        Me.mccbBible.AlphaBlendSelectionColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(22, Byte), Integer), CType(CType(165, Byte), Integer), CType(CType(220, Byte), Integer))
        Me.mccbBible.BackColor = System.Drawing.Color.White
        Me.mccbBible.BeforeTouchSize = New System.Drawing.Size(209, 28)
        resources.ApplyResources(Me.mccbBible, "mccbBible")
        Me.mccbBible.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.mccbBible.EnableTouchMode = True
        Me.mccbBible.Filter = Nothing
        Me.mccbBible.MetroColor = System.Drawing.Color.FromArgb(CType(CType(22, Byte), Integer), CType(CType(165, Byte), Integer), CType(CType(220, Byte), Integer))
        Me.mccbBible.Name = "mccbBible"
        MetroColorTable1.ArrowNormalBackGround = System.Drawing.Color.FromArgb(CType(CType(198, Byte), Integer), CType(CType(198, Byte), Integer), CType(CType(198, Byte), Integer))
        MetroColorTable1.ArrowPushedBackGround = System.Drawing.Color.FromArgb(CType(CType(88, Byte), Integer), CType(CType(89, Byte), Integer), CType(CType(90, Byte), Integer))
        MetroColorTable1.ArrowPushedBorderColor = System.Drawing.Color.FromArgb(CType(CType(88, Byte), Integer), CType(CType(89, Byte), Integer), CType(CType(90, Byte), Integer))
        MetroColorTable1.ThumbPushedBorder = System.Drawing.Color.FromArgb(CType(CType(88, Byte), Integer), CType(CType(89, Byte), Integer), CType(CType(90, Byte), Integer))
        Me.mccbBible.ScrollMetroColorTable = MetroColorTable1
        Me.mccbBible.Style = Syncfusion.Windows.Forms.VisualStyle.Metro
        Me.mccbBible.ThemeName = "Metro"
        '
        'rbSearchAuthor
        '
        resources.ApplyResources(Me.rbSearchAuthor, "rbSearchAuthor")
        Me.rbSearchAuthor.Name = "rbSearchAuthor"
        Me.rbSearchAuthor.UseVisualStyleBackColor = True
        '
        'rbSearchTopic
        '
        resources.ApplyResources(Me.rbSearchTopic, "rbSearchTopic")
        Me.rbSearchTopic.Checked = True
        Me.rbSearchTopic.Name = "rbSearchTopic"
        Me.rbSearchTopic.TabStop = True
        Me.ToolTip1.SetToolTip(Me.rbSearchTopic, resources.GetString("rbSearchTopic.ToolTip"))
        Me.rbSearchTopic.UseVisualStyleBackColor = True
        '
        'rbBible
        '
        resources.ApplyResources(Me.rbBible, "rbBible")
        Me.rbBible.Name = "rbBible"
        Me.rbBible.UseVisualStyleBackColor = True
        '
        'cbTopic
        '
        Me.cbTopic.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.SuggestAppend
        Me.cbTopic.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        Me.cbTopic.DataSource = Me.TopicsBindingSource
        Me.cbTopic.DisplayMember = "Topic"
        resources.ApplyResources(Me.cbTopic, "cbTopic")
        Me.cbTopic.FormattingEnabled = True
        Me.cbTopic.Name = "cbTopic"
        Me.cbTopic.ValueMember = "TopicID"
        '
        'TopicsBindingSource
        '
        Me.TopicsBindingSource.DataMember = "Topics"
        Me.TopicsBindingSource.DataSource = Me.VeldaRaDataSet
        '
        'tcDisplayType
        '
        Me.tcDisplayType.Controls.Add(Me.tcDisplay)
        Me.tcDisplayType.Controls.Add(Me.TabPage5)
        Me.tcDisplayType.Controls.Add(Me.TabPage7)
        resources.ApplyResources(Me.tcDisplayType, "tcDisplayType")
        Me.tcDisplayType.ImageList = Me.ImageList1
        Me.tcDisplayType.Name = "tcDisplayType"
        Me.tcDisplayType.SelectedIndex = 0
        '
        'tcDisplay
        '
        resources.ApplyResources(Me.tcDisplay, "tcDisplay")
        Me.tcDisplay.BackColor = System.Drawing.Color.White
        Me.tcDisplay.Controls.Add(Me.Panel1)
        Me.tcDisplay.Name = "tcDisplay"
        Me.tcDisplay.UseVisualStyleBackColor = True
        '
        'Panel1
        '
        Me.Panel1.BackColor = System.Drawing.Color.Transparent
        resources.ApplyResources(Me.Panel1, "Panel1")
        Me.Panel1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Panel1.Controls.Add(Me.pnlDisplayImg)
        Me.Panel1.Controls.Add(Me.flSongPanel)
        Me.Panel1.Name = "Panel1"
        '
        'pnlDisplayImg
        '
        resources.ApplyResources(Me.pnlDisplayImg, "pnlDisplayImg")
        Me.pnlDisplayImg.BackColor = System.Drawing.Color.Transparent
        Me.pnlDisplayImg.Name = "pnlDisplayImg"
        '
        'flSongPanel
        '
        resources.ApplyResources(Me.flSongPanel, "flSongPanel")
        Me.flSongPanel.BackColor = System.Drawing.Color.FromArgb(CType(CType(173, Byte), Integer), CType(CType(208, Byte), Integer), CType(CType(237, Byte), Integer))
        Me.flSongPanel.Controls.Add(Me.gbDisplay)
        Me.flSongPanel.Controls.Add(Me.gbImage)
        Me.flSongPanel.Controls.Add(Me.GroupBox3)
        Me.flSongPanel.Controls.Add(Me.gbFontpanel)
        Me.flSongPanel.Controls.Add(Me.gbCapo)
        Me.flSongPanel.Controls.Add(Me.gbMusicKey)
        Me.flSongPanel.Controls.Add(Me.gbLinks)
        Me.flSongPanel.Name = "flSongPanel"
        '
        'gbDisplay
        '
        resources.ApplyResources(Me.gbDisplay, "gbDisplay")
        Me.gbDisplay.BackColor = System.Drawing.Color.Transparent
        Me.gbDisplay.Controls.Add(Me.FlowLayoutPanel2)
        Me.gbDisplay.ForeColor = System.Drawing.Color.Black
        Me.gbDisplay.Name = "gbDisplay"
        Me.gbDisplay.TabStop = False
        '
        'FlowLayoutPanel2
        '
        resources.ApplyResources(Me.FlowLayoutPanel2, "FlowLayoutPanel2")
        Me.FlowLayoutPanel2.Controls.Add(Me.btnChords)
        Me.FlowLayoutPanel2.Controls.Add(Me.btnMusic)
        Me.FlowLayoutPanel2.Controls.Add(Me.btnBoth)
        Me.FlowLayoutPanel2.Name = "FlowLayoutPanel2"
        '
        'btnChords
        '
        resources.ApplyResources(Me.btnChords, "btnChords")
        Me.btnChords.FlatAppearance.MouseDownBackColor = System.Drawing.Color.Blue
        Me.btnChords.FlatAppearance.MouseOverBackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.btnChords.ForeColor = System.Drawing.Color.Black
        Me.btnChords.Name = "btnChords"
        Me.ToolTip1.SetToolTip(Me.btnChords, resources.GetString("btnChords.ToolTip"))
        Me.btnChords.UseVisualStyleBackColor = True
        '
        'btnMusic
        '
        resources.ApplyResources(Me.btnMusic, "btnMusic")
        Me.btnMusic.FlatAppearance.MouseDownBackColor = System.Drawing.Color.Blue
        Me.btnMusic.FlatAppearance.MouseOverBackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.btnMusic.ForeColor = System.Drawing.Color.Black
        Me.btnMusic.Name = "btnMusic"
        Me.ToolTip1.SetToolTip(Me.btnMusic, resources.GetString("btnMusic.ToolTip"))
        Me.btnMusic.UseVisualStyleBackColor = True
        '
        'btnBoth
        '
        resources.ApplyResources(Me.btnBoth, "btnBoth")
        Me.btnBoth.FlatAppearance.MouseDownBackColor = System.Drawing.Color.Blue
        Me.btnBoth.FlatAppearance.MouseOverBackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.btnBoth.ForeColor = System.Drawing.Color.Black
        Me.btnBoth.Name = "btnBoth"
        Me.ToolTip1.SetToolTip(Me.btnBoth, resources.GetString("btnBoth.ToolTip"))
        Me.btnBoth.UseVisualStyleBackColor = True
        '
        'gbImage
        '
        resources.ApplyResources(Me.gbImage, "gbImage")
        Me.gbImage.BackColor = System.Drawing.Color.Transparent
        Me.gbImage.Controls.Add(Me.FlowLayoutPanel1)
        Me.gbImage.ForeColor = System.Drawing.Color.Black
        Me.gbImage.Name = "gbImage"
        Me.gbImage.TabStop = False
        '
        'FlowLayoutPanel1
        '
        resources.ApplyResources(Me.FlowLayoutPanel1, "FlowLayoutPanel1")
        Me.FlowLayoutPanel1.Controls.Add(Me.btnPrev2)
        Me.FlowLayoutPanel1.Controls.Add(Me.lblImgRec2)
        Me.FlowLayoutPanel1.Controls.Add(Me.btnNext2)
        Me.FlowLayoutPanel1.Name = "FlowLayoutPanel1"
        '
        'btnPrev2
        '
        Me.btnPrev2.Image = My.Resources.Resources.DataContainer_MovePreviousHS
        resources.ApplyResources(Me.btnPrev2, "btnPrev2")
        Me.btnPrev2.Name = "btnPrev2"
        Me.ToolTip1.SetToolTip(Me.btnPrev2, resources.GetString("btnPrev2.ToolTip"))
        Me.btnPrev2.UseVisualStyleBackColor = True
        '
        'lblImgRec2
        '
        resources.ApplyResources(Me.lblImgRec2, "lblImgRec2")
        Me.lblImgRec2.BackColor = System.Drawing.Color.White
        Me.lblImgRec2.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblImgRec2.Name = "lblImgRec2"
        '
        'btnNext2
        '
        Me.btnNext2.Image = My.Resources.Resources.DataContainer_MoveNextHS
        resources.ApplyResources(Me.btnNext2, "btnNext2")
        Me.btnNext2.Name = "btnNext2"
        Me.ToolTip1.SetToolTip(Me.btnNext2, resources.GetString("btnNext2.ToolTip"))
        Me.btnNext2.UseVisualStyleBackColor = True
        '
        'GroupBox3
        '
        resources.ApplyResources(Me.GroupBox3, "GroupBox3")
        Me.GroupBox3.BackColor = System.Drawing.Color.Transparent
        Me.GroupBox3.Controls.Add(Me.cbapps)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.TabStop = False
        Me.ToolTip1.SetToolTip(Me.GroupBox3, resources.GetString("GroupBox3.ToolTip"))
        '
        'cbapps
        '
        Me.cbapps.DropDownPosition = Syncfusion.WinForms.Core.Enums.PopupRelativeAlignment.Bottom
        Me.cbapps.DropDownStyle = Syncfusion.WinForms.ListView.Enums.DropDownStyle.DropDownList
        resources.ApplyResources(Me.cbapps, "cbapps")
        Me.cbapps.Name = "cbapps"
        Me.cbapps.Style.DropDownStyle.BorderColor = System.Drawing.Color.FromArgb(CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer))
        Me.cbapps.Style.EditorStyle.Font = New System.Drawing.Font("Arial", 9.75!)
        Me.cbapps.Style.ReadOnlyEditorStyle.BackColor = System.Drawing.Color.White
        Me.cbapps.Style.ReadOnlyEditorStyle.FocusedBorderColor = System.Drawing.Color.White
        Me.cbapps.Style.ReadOnlyEditorStyle.Font = New System.Drawing.Font("Arial", 9.75!)
        Me.cbapps.Style.TokenStyle.CloseButtonBackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.cbapps.Style.TokenStyle.Font = New System.Drawing.Font("Arial", 9.75!)
        '
        'gbFontpanel
        '
        resources.ApplyResources(Me.gbFontpanel, "gbFontpanel")
        Me.gbFontpanel.BackColor = System.Drawing.Color.Transparent
        Me.gbFontpanel.Controls.Add(Me.TableLayoutPanel1)
        Me.gbFontpanel.ForeColor = System.Drawing.Color.Black
        Me.gbFontpanel.Name = "gbFontpanel"
        Me.gbFontpanel.TabStop = False
        '
        'TableLayoutPanel1
        '
        resources.ApplyResources(Me.TableLayoutPanel1, "TableLayoutPanel1")
        Me.TableLayoutPanel1.Controls.Add(Me.btnFlat, 2, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.cbachgKey, 0, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.btnSharp, 3, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.lblKey2, 1, 0)
        Me.TableLayoutPanel1.Name = "TableLayoutPanel1"
        '
        'btnFlat
        '
        resources.ApplyResources(Me.btnFlat, "btnFlat")
        Me.btnFlat.Image = My.Resources.Resources.flat
        Me.btnFlat.Name = "btnFlat"
        Me.ToolTip1.SetToolTip(Me.btnFlat, resources.GetString("btnFlat.ToolTip"))
        Me.btnFlat.UseVisualStyleBackColor = True
        '
        'cbachgKey
        '
        Me.cbachgKey.DropDownPosition = Syncfusion.WinForms.Core.Enums.PopupRelativeAlignment.Bottom
        Me.cbachgKey.DropDownStyle = Syncfusion.WinForms.ListView.Enums.DropDownStyle.DropDownList
        resources.ApplyResources(Me.cbachgKey, "cbachgKey")
        Me.cbachgKey.MaxDropDownItems = 13
        Me.cbachgKey.Name = "cbachgKey"
        Me.cbachgKey.Style.EditorStyle.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cbachgKey.Style.ReadOnlyEditorStyle.BackColor = System.Drawing.Color.White
        Me.cbachgKey.Style.ReadOnlyEditorStyle.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cbachgKey.Style.TokenStyle.CloseButtonBackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.cbachgKey.Style.TokenStyle.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        '
        'btnSharp
        '
        resources.ApplyResources(Me.btnSharp, "btnSharp")
        Me.btnSharp.Image = My.Resources.Resources.sharp15
        Me.btnSharp.Name = "btnSharp"
        Me.ToolTip1.SetToolTip(Me.btnSharp, resources.GetString("btnSharp.ToolTip"))
        Me.btnSharp.UseVisualStyleBackColor = True
        '
        'lblKey2
        '
        resources.ApplyResources(Me.lblKey2, "lblKey2")
        Me.lblKey2.BackColor = System.Drawing.Color.Transparent
        Me.lblKey2.ForeColor = System.Drawing.Color.Black
        Me.lblKey2.Name = "lblKey2"
        Me.ToolTip1.SetToolTip(Me.lblKey2, resources.GetString("lblKey2.ToolTip"))
        '
        'gbCapo
        '
        resources.ApplyResources(Me.gbCapo, "gbCapo")
        Me.gbCapo.BackColor = System.Drawing.Color.Transparent
        Me.gbCapo.Controls.Add(Me.TableLayoutPanel2)
        Me.gbCapo.ForeColor = System.Drawing.Color.Black
        Me.gbCapo.Name = "gbCapo"
        Me.gbCapo.TabStop = False
        '
        'TableLayoutPanel2
        '
        resources.ApplyResources(Me.TableLayoutPanel2, "TableLayoutPanel2")
        Me.TableLayoutPanel2.Controls.Add(Me.chkCapo, 0, 0)
        Me.TableLayoutPanel2.Controls.Add(Me.lblFret, 2, 0)
        Me.TableLayoutPanel2.Controls.Add(Me.cbaCapoKey, 1, 0)
        Me.TableLayoutPanel2.Name = "TableLayoutPanel2"
        '
        'chkCapo
        '
        resources.ApplyResources(Me.chkCapo, "chkCapo")
        Me.chkCapo.Name = "chkCapo"
        Me.ToolTip1.SetToolTip(Me.chkCapo, resources.GetString("chkCapo.ToolTip"))
        Me.chkCapo.UseVisualStyleBackColor = True
        '
        'lblFret
        '
        resources.ApplyResources(Me.lblFret, "lblFret")
        Me.lblFret.BackColor = System.Drawing.Color.White
        Me.lblFret.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblFret.ForeColor = System.Drawing.Color.Black
        Me.lblFret.Name = "lblFret"
        '
        'cbaCapoKey
        '
        Me.cbaCapoKey.DropDownPosition = Syncfusion.WinForms.Core.Enums.PopupRelativeAlignment.Bottom
        Me.cbaCapoKey.DropDownStyle = Syncfusion.WinForms.ListView.Enums.DropDownStyle.DropDownList
        resources.ApplyResources(Me.cbaCapoKey, "cbaCapoKey")
        Me.cbaCapoKey.MaxDropDownItems = 13
        Me.cbaCapoKey.Name = "cbaCapoKey"
        Me.cbaCapoKey.Style.EditorStyle.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cbaCapoKey.Style.ReadOnlyEditorStyle.BackColor = System.Drawing.Color.White
        Me.cbaCapoKey.Style.ReadOnlyEditorStyle.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cbaCapoKey.Style.TokenStyle.CloseButtonBackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.cbaCapoKey.Style.TokenStyle.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        '
        'gbMusicKey
        '
        resources.ApplyResources(Me.gbMusicKey, "gbMusicKey")
        Me.gbMusicKey.BackColor = System.Drawing.Color.Transparent
        Me.gbMusicKey.Controls.Add(Me.cbParts)
        Me.gbMusicKey.Name = "gbMusicKey"
        Me.gbMusicKey.TabStop = False
        '
        'cbParts
        '
        Me.cbParts.DropDownPosition = Syncfusion.WinForms.Core.Enums.PopupRelativeAlignment.Bottom
        Me.cbParts.DropDownStyle = Syncfusion.WinForms.ListView.Enums.DropDownStyle.DropDownList
        resources.ApplyResources(Me.cbParts, "cbParts")
        Me.cbParts.MaxDropDownItems = 20
        Me.cbParts.Name = "cbParts"
        Me.cbParts.Style.EditorStyle.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cbParts.Style.ReadOnlyEditorStyle.BackColor = System.Drawing.Color.White
        Me.cbParts.Style.ReadOnlyEditorStyle.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cbParts.Style.TokenStyle.CloseButtonBackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.cbParts.Style.TokenStyle.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        '
        'gbLinks
        '
        resources.ApplyResources(Me.gbLinks, "gbLinks")
        Me.gbLinks.BackColor = System.Drawing.Color.Transparent
        Me.gbLinks.Controls.Add(Me.btnRightScroll)
        Me.gbLinks.Controls.Add(Me.btnLeftScroll)
        Me.gbLinks.Controls.Add(Me.flLinks)
        Me.gbLinks.Name = "gbLinks"
        Me.gbLinks.TabStop = False
        '
        'btnRightScroll
        '
        resources.ApplyResources(Me.btnRightScroll, "btnRightScroll")
        Me.btnRightScroll.Image = My.Resources.Resources.MoveNext
        Me.btnRightScroll.Name = "btnRightScroll"
        Me.btnRightScroll.UseVisualStyleBackColor = True
        '
        'btnLeftScroll
        '
        Me.btnLeftScroll.Image = My.Resources.Resources.MovePrev
        resources.ApplyResources(Me.btnLeftScroll, "btnLeftScroll")
        Me.btnLeftScroll.Name = "btnLeftScroll"
        Me.btnLeftScroll.UseVisualStyleBackColor = True
        '
        'flLinks
        '
        resources.ApplyResources(Me.flLinks, "flLinks")
        Me.flLinks.Name = "flLinks"
        '
        'TabPage5
        '
        Me.TabPage5.Controls.Add(Me.rtbLyrics2)
        resources.ApplyResources(Me.TabPage5, "TabPage5")
        Me.TabPage5.Name = "TabPage5"
        Me.TabPage5.UseVisualStyleBackColor = True
        '
        'rtbLyrics2
        '
        Me.rtbLyrics2.BackColor = System.Drawing.Color.White
        Me.rtbLyrics2.ContextMenuStrip = Me.CmsCopy
        resources.ApplyResources(Me.rtbLyrics2, "rtbLyrics2")
        Me.rtbLyrics2.Name = "rtbLyrics2"
        Me.rtbLyrics2.ReadOnly = True
        '
        'CmsCopy
        '
        Me.CmsCopy.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.cmSelAll, Me.cmCopy})
        Me.CmsCopy.Name = "CmsCopy"
        resources.ApplyResources(Me.CmsCopy, "CmsCopy")
        '
        'cmSelAll
        '
        Me.cmSelAll.Name = "cmSelAll"
        resources.ApplyResources(Me.cmSelAll, "cmSelAll")
        '
        'cmCopy
        '
        Me.cmCopy.Name = "cmCopy"
        resources.ApplyResources(Me.cmCopy, "cmCopy")
        '
        'TabPage7
        '
        Me.TabPage7.Controls.Add(Me.Panel5)
        resources.ApplyResources(Me.TabPage7, "TabPage7")
        Me.TabPage7.Name = "TabPage7"
        Me.TabPage7.UseVisualStyleBackColor = True
        '
        'Panel5
        '
        resources.ApplyResources(Me.Panel5, "Panel5")
        Me.Panel5.BackColor = System.Drawing.Color.White
        Me.Panel5.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Panel5.Controls.Add(Me.PnlEditTags)
        Me.Panel5.Controls.Add(Me.pnlOther)
        Me.Panel5.Name = "Panel5"
        '
        'PnlEditTags
        '
        Me.PnlEditTags.BackColor = System.Drawing.Color.FromArgb(CType(CType(173, Byte), Integer), CType(CType(208, Byte), Integer), CType(CType(237, Byte), Integer))
        Me.PnlEditTags.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.PnlEditTags.Controls.Add(Me.btnEditTags)
        resources.ApplyResources(Me.PnlEditTags, "PnlEditTags")
        Me.PnlEditTags.Name = "PnlEditTags"
        '
        'btnEditTags
        '
        Me.btnEditTags.BackColor = System.Drawing.Color.White
        Me.btnEditTags.Image = My.Resources.Resources.edit_song_blue1_16
        resources.ApplyResources(Me.btnEditTags, "btnEditTags")
        Me.btnEditTags.Name = "btnEditTags"
        Me.btnEditTags.UseVisualStyleBackColor = False
        '
        'pnlOther
        '
        Me.pnlOther.Controls.Add(Me.rtbOther)
        resources.ApplyResources(Me.pnlOther, "pnlOther")
        Me.pnlOther.Name = "pnlOther"
        '
        'rtbOther
        '
        resources.ApplyResources(Me.rtbOther, "rtbOther")
        Me.rtbOther.BackColor = System.Drawing.Color.White
        Me.rtbOther.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.rtbOther.Name = "rtbOther"
        Me.rtbOther.ReadOnly = True
        Me.rtbOther.TabStop = False
        '
        'ImageList1
        '
        Me.ImageList1.ImageStream = CType(resources.GetObject("ImageList1.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ImageList1.TransparentColor = System.Drawing.Color.Transparent
        Me.ImageList1.Images.SetKeyName(0, "book.png")
        Me.ImageList1.Images.SetKeyName(1, "page_find.png")
        Me.ImageList1.Images.SetKeyName(2, "music.png")
        Me.ImageList1.Images.SetKeyName(3, "page_white_text.png")
        Me.ImageList1.Images.SetKeyName(4, "tag_blue.png")
        '
        'ToolTip1
        '
        Me.ToolTip1.AutoPopDelay = 10000
        Me.ToolTip1.InitialDelay = 500
        Me.ToolTip1.ReshowDelay = 100
        '
        'btnNext
        '
        resources.ApplyResources(Me.btnNext, "btnNext")
        Me.btnNext.Name = "btnNext"
        Me.ToolTip1.SetToolTip(Me.btnNext, resources.GetString("btnNext.ToolTip"))
        Me.btnNext.UseVisualStyleBackColor = True
        '
        'btnPrev
        '
        resources.ApplyResources(Me.btnPrev, "btnPrev")
        Me.btnPrev.Name = "btnPrev"
        Me.ToolTip1.SetToolTip(Me.btnPrev, resources.GetString("btnPrev.ToolTip"))
        Me.btnPrev.UseVisualStyleBackColor = True
        '
        'pbNotes
        '
        resources.ApplyResources(Me.pbNotes, "pbNotes")
        Me.pbNotes.Name = "pbNotes"
        Me.pbNotes.TabStop = False
        Me.ToolTip1.SetToolTip(Me.pbNotes, resources.GetString("pbNotes.ToolTip"))
        '
        'pbAudio
        '
        resources.ApplyResources(Me.pbAudio, "pbAudio")
        Me.pbAudio.Name = "pbAudio"
        Me.pbAudio.TabStop = False
        Me.ToolTip1.SetToolTip(Me.pbAudio, resources.GetString("pbAudio.ToolTip"))
        '
        'pbFullScreen
        '
        resources.ApplyResources(Me.pbFullScreen, "pbFullScreen")
        Me.pbFullScreen.Name = "pbFullScreen"
        Me.pbFullScreen.TabStop = False
        '
        'btnFontDown
        '
        resources.ApplyResources(Me.btnFontDown, "btnFontDown")
        Me.btnFontDown.Name = "btnFontDown"
        '
        'btnFontUp
        '
        resources.ApplyResources(Me.btnFontUp, "btnFontUp")
        Me.btnFontUp.Name = "btnFontUp"
        '
        'Label3
        '
        resources.ApplyResources(Me.Label3, "Label3")
        Me.Label3.Name = "Label3"
        '
        'lblKey
        '
        resources.ApplyResources(Me.lblKey, "lblKey")
        Me.lblKey.Name = "lblKey"
        '
        'FontPanel
        '
        Me.FontPanel.Controls.Add(Me.chgKey)
        Me.FontPanel.Controls.Add(Me.btnFontDown)
        Me.FontPanel.Controls.Add(Me.btnFontUp)
        Me.FontPanel.Controls.Add(Me.Label6)
        resources.ApplyResources(Me.FontPanel, "FontPanel")
        Me.FontPanel.Name = "FontPanel"
        '
        'chgKey
        '
        Me.chgKey.FormattingEnabled = True
        resources.ApplyResources(Me.chgKey, "chgKey")
        Me.chgKey.Name = "chgKey"
        '
        'Label6
        '
        resources.ApplyResources(Me.Label6, "Label6")
        Me.Label6.BackColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.Label6.Name = "Label6"
        '
        'pnlImage
        '
        Me.pnlImage.Controls.Add(Me.lblImgRec)
        Me.pnlImage.Controls.Add(Me.btnNext)
        Me.pnlImage.Controls.Add(Me.btnPrev)
        resources.ApplyResources(Me.pnlImage, "pnlImage")
        Me.pnlImage.Name = "pnlImage"
        '
        'lblImgRec
        '
        resources.ApplyResources(Me.lblImgRec, "lblImgRec")
        Me.lblImgRec.BackColor = System.Drawing.Color.White
        Me.lblImgRec.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblImgRec.Name = "lblImgRec"
        '
        'PrintPreviewDialog1
        '
        resources.ApplyResources(Me.PrintPreviewDialog1, "PrintPreviewDialog1")
        Me.PrintPreviewDialog1.Document = Me.PrintDocument1
        Me.PrintPreviewDialog1.Name = "PrintPreviewDialog1"
        '
        'PrintDialog1
        '
        Me.PrintDialog1.Document = Me.PrintDocument1
        '
        'TopicsTableAdapter
        '
        Me.TopicsTableAdapter.ClearBeforeFill = True
        '
        'PlaylistsTableAdapter
        '
        Me.PlaylistsTableAdapter.ClearBeforeFill = True
        '
        'AllAuthorsTableAdapter
        '
        Me.AllAuthorsTableAdapter.ClearBeforeFill = True
        '
        'SelectSong
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.Controls.Add(Me.scMain)
        Me.KeyPreview = True
        Me.Name = "SelectSong"
        Me.WindowState = System.Windows.Forms.FormWindowState.Maximized
        Me.scMain.Panel1.ResumeLayout(False)
        Me.scMain.Panel2.ResumeLayout(False)
        CType(Me.scMain, System.ComponentModel.ISupportInitialize).EndInit()
        Me.scMain.ResumeLayout(False)
        Me.scSelect.Panel1.ResumeLayout(False)
        Me.scSelect.Panel2.ResumeLayout(False)
        CType(Me.scSelect, System.ComponentModel.ISupportInitialize).EndInit()
        Me.scSelect.ResumeLayout(False)
        Me.tcPL.ResumeLayout(False)
        Me.TabPage3.ResumeLayout(False)
        Me.TabPage3.PerformLayout()
        Me.cmsPlaylist.ResumeLayout(False)
        Me.ToolStrip1.ResumeLayout(False)
        Me.ToolStrip1.PerformLayout()
        Me.TabPage6.ResumeLayout(False)
        Me.TabPage6.PerformLayout()
        CType(Me.dgSavedPL, System.ComponentModel.ISupportInitialize).EndInit()
        Me.cmsSavedPL.ResumeLayout(False)
        CType(Me.PlaylistsBindingSource, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.VeldaRaDataSet, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ToolStrip2.ResumeLayout(False)
        Me.ToolStrip2.PerformLayout()
        Me.tcSongs.ResumeLayout(False)
        Me.TabPage1.ResumeLayout(False)
        Me.TabPage1.PerformLayout()
        Me.ContextMenuStrip1.ResumeLayout(False)
        Me.tlpSelect.ResumeLayout(False)
        Me.tlpSelect.PerformLayout()
        Me.TabPage2.ResumeLayout(False)
        Me.TabPage2.PerformLayout()
        Me.tlpSearch.ResumeLayout(False)
        Me.tlpSearch.PerformLayout()
        Me.TabPage8.ResumeLayout(False)
        Me.TabPage8.PerformLayout()
        Me.tlpIndex.ResumeLayout(False)
        Me.tlpIndex.PerformLayout()
        CType(Me.AllAuthorsBindingSource, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mccbBible, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.TopicsBindingSource, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tcDisplayType.ResumeLayout(False)
        Me.tcDisplay.ResumeLayout(False)
        Me.Panel1.ResumeLayout(False)
        Me.flSongPanel.ResumeLayout(False)
        Me.flSongPanel.PerformLayout()
        Me.gbDisplay.ResumeLayout(False)
        Me.gbDisplay.PerformLayout()
        Me.FlowLayoutPanel2.ResumeLayout(False)
        Me.FlowLayoutPanel2.PerformLayout()
        Me.gbImage.ResumeLayout(False)
        Me.gbImage.PerformLayout()
        Me.FlowLayoutPanel1.ResumeLayout(False)
        Me.FlowLayoutPanel1.PerformLayout()
        Me.GroupBox3.ResumeLayout(False)
        CType(Me.cbapps, System.ComponentModel.ISupportInitialize).EndInit()
        Me.gbFontpanel.ResumeLayout(False)
        Me.gbFontpanel.PerformLayout()
        Me.TableLayoutPanel1.ResumeLayout(False)
        Me.TableLayoutPanel1.PerformLayout()
        CType(Me.cbachgKey, System.ComponentModel.ISupportInitialize).EndInit()
        Me.gbCapo.ResumeLayout(False)
        Me.gbCapo.PerformLayout()
        Me.TableLayoutPanel2.ResumeLayout(False)
        Me.TableLayoutPanel2.PerformLayout()
        CType(Me.cbaCapoKey, System.ComponentModel.ISupportInitialize).EndInit()
        Me.gbMusicKey.ResumeLayout(False)
        CType(Me.cbParts, System.ComponentModel.ISupportInitialize).EndInit()
        Me.gbLinks.ResumeLayout(False)
        Me.gbLinks.PerformLayout()
        Me.TabPage5.ResumeLayout(False)
        Me.CmsCopy.ResumeLayout(False)
        Me.TabPage7.ResumeLayout(False)
        Me.Panel5.ResumeLayout(False)
        Me.PnlEditTags.ResumeLayout(False)
        Me.pnlOther.ResumeLayout(False)
        CType(Me.pbNotes, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.pbAudio, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.pbFullScreen, System.ComponentModel.ISupportInitialize).EndInit()
        Me.FontPanel.ResumeLayout(False)
        Me.FontPanel.PerformLayout()
        Me.pnlImage.ResumeLayout(False)
        Me.pnlImage.PerformLayout()
        Me.ResumeLayout(False)

    End Sub

End Class

Partial Class FullScreenNew
    Inherits System.Windows.Forms.Form

    Friend WithEvents pnlPL As Panel
    Friend WithEvents lblPL As Label
    Friend WithEvents scPL As SplitContainer
    Friend WithEvents lbPlaylist As ListBox
    Friend WithEvents pbKeyboard As PictureBox
    Friend WithEvents chkPLDisplay As CheckBox
    Friend WithEvents ToolStrip1 As ToolStrip
    Friend WithEvents tsClearPlaylist As ToolStripButton
    Friend WithEvents ToolStripSeparator1 As ToolStripSeparator
    Friend WithEvents tsDelete As ToolStripButton
    Friend WithEvents tsUp As ToolStripButton
    Friend WithEvents tsDown As ToolStripButton
    Friend WithEvents ToolStripSeparator3 As ToolStripSeparator
    Friend WithEvents tsbSharp As ToolStripButton
    Friend WithEvents tsbflat As ToolStripButton
    Friend WithEvents lblClock As Label
    Friend WithEvents scSongManager As SplitContainer
    Friend WithEvents TabControl1 As TabControl
    Friend WithEvents TabPage1 As TabPage
    Friend WithEvents rtbNotes As RichTextBoxPrintCtrl
    Friend WithEvents ToolStrip2 As ToolStrip
    Friend WithEvents ToolStripSeparator2 As ToolStripSeparator
    Friend WithEvents tbFontUp As ToolStripButton
    Friend WithEvents tbFontDown As ToolStripButton
    Friend WithEvents TabPage2 As TabPage
    Friend WithEvents lbTitles As ListBox
    Friend WithEvents btndisplay As Button
    Friend WithEvents btnAddPlaylist As Button
    Friend WithEvents RadioButton2 As RadioButton
    Friend WithEvents RadioButton1 As RadioButton
    Friend WithEvents tbtitles As TextBox
    Friend WithEvents chkAudio As CheckBox
    Friend WithEvents AxWindowsMediaPlayer1 As AxWMPLib.AxWindowsMediaPlayer
    Friend WithEvents gbAudio As GroupBox
    Friend WithEvents llAudio As LinkLabel
    Friend WithEvents lblFocus As Label
    Friend WithEvents btnPaging As Button
    Friend WithEvents pnlNavBar As FlowLayoutPanel
    Friend WithEvents btnPL As Button
    Friend WithEvents ToolTip1 As ToolTip
    Friend WithEvents msOnScreen As MenuStrip
    Friend WithEvents tsmplus As ToolStripMenuItem
    Friend WithEvents tsmminus As ToolStripMenuItem
    Friend WithEvents tsmPlaylist As ToolStripMenuItem
    Friend WithEvents tsmOSK As ToolStripMenuItem
    Friend WithEvents tsmNotes As ToolStripMenuItem
    Friend WithEvents tsmAudio As ToolStripMenuItem

    Friend WithEvents FitToHeightToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents FitToWidthToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem

    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.pnlPL = New System.Windows.Forms.Panel()
        Me.lblPL = New System.Windows.Forms.Label()
        Me.scPL = New System.Windows.Forms.SplitContainer()
        Me.lbPlaylist = New System.Windows.Forms.ListBox()
        Me.pbKeyboard = New System.Windows.Forms.PictureBox()
        Me.chkPLDisplay = New System.Windows.Forms.CheckBox()
        Me.ToolStrip1 = New System.Windows.Forms.ToolStrip()
        Me.tsClearPlaylist = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator()
        Me.tsDelete = New System.Windows.Forms.ToolStripButton()
        Me.tsUp = New System.Windows.Forms.ToolStripButton()
        Me.tsDown = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator3 = New System.Windows.Forms.ToolStripSeparator()
        Me.tsbSharp = New System.Windows.Forms.ToolStripButton()
        Me.tsbflat = New System.Windows.Forms.ToolStripButton()
        Me.lblClock = New System.Windows.Forms.Label()
        Me.scSongManager = New System.Windows.Forms.SplitContainer()
        Me.TabControl1 = New System.Windows.Forms.TabControl()
        Me.TabPage1 = New System.Windows.Forms.TabPage()
        Me.rtbNotes = New JalriLin.RichTextBoxPrintCtrl()
        Me.ToolStrip2 = New System.Windows.Forms.ToolStrip()
        Me.ToolStripSeparator2 = New System.Windows.Forms.ToolStripSeparator()
        Me.tbFontUp = New System.Windows.Forms.ToolStripButton()
        Me.tbFontDown = New System.Windows.Forms.ToolStripButton()
        Me.TabPage2 = New System.Windows.Forms.TabPage()
        Me.lbTitles = New System.Windows.Forms.ListBox()
        Me.btndisplay = New System.Windows.Forms.Button()
        Me.btnAddPlaylist = New System.Windows.Forms.Button()
        Me.RadioButton2 = New System.Windows.Forms.RadioButton()
        Me.RadioButton1 = New System.Windows.Forms.RadioButton()
        Me.tbtitles = New System.Windows.Forms.TextBox()
        Me.chkAudio = New System.Windows.Forms.CheckBox()
        Me.AxWindowsMediaPlayer1 = New AxWMPLib.AxWindowsMediaPlayer()
        Me.gbAudio = New System.Windows.Forms.GroupBox()
        Me.llAudio = New System.Windows.Forms.LinkLabel()
        Me.lblFocus = New System.Windows.Forms.Label()
        Me.btnPaging = New System.Windows.Forms.Button()
        Me.pnlNavBar = New System.Windows.Forms.FlowLayoutPanel()
        Me.btnPL = New System.Windows.Forms.Button()
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.msOnScreen = New System.Windows.Forms.MenuStrip()
        Me.tsmplus = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsmminus = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsmPlaylist = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsmOSK = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsmNotes = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsmAudio = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsmTempo = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsmBlack = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsmWhite = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsmCloseMenu = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsmEscape = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsPanel = New System.Windows.Forms.Panel()
        Me.tsMain = New System.Windows.Forms.ToolStrip()
        Me.tsbSelect = New System.Windows.Forms.ToolStripButton()
        Me.tsbDelete = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator4 = New System.Windows.Forms.ToolStripSeparator()
        Me.tsbHighlight = New System.Windows.Forms.ToolStripDropDownButton()
        Me.tsbRect = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsbFreeHighlight = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsbFHFine = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsbFHMedium = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsbFHBroad = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsbFinePen = New System.Windows.Forms.ToolStripButton()
        Me.tsText = New System.Windows.Forms.ToolStripButton()
        Me.tsStickyNote = New System.Windows.Forms.ToolStripButton()
        Me.tsbLine = New System.Windows.Forms.ToolStripDropDownButton()
        Me.tsbStraightline = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsbConnectedLine = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsbFreehandLine = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsbArrow = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsbShape = New System.Windows.Forms.ToolStripDropDownButton()
        Me.tsbRectangle = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsbEllipse = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsbRoundRect = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsbFillRect = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsbFillEllipse = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsbFillRoundRect = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsbMarkers = New System.Windows.Forms.ToolStripButton()
        Me.tsLink = New System.Windows.Forms.ToolStripButton()
        Me.msActions = New System.Windows.Forms.MenuStrip()
        Me.tsmSave = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsBurnAnnot = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsmCancel = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsmDeleteAll = New System.Windows.Forms.ToolStripMenuItem()
        Me.ZoomToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsm50 = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsm100 = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsm150 = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsm200 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem1 = New System.Windows.Forms.ToolStripSeparator()
        Me.tsmZoomIN = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsmZoomOUT = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem5 = New System.Windows.Forms.ToolStripSeparator()
        Me.tsmFitToViewer = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsmKeyboard = New System.Windows.Forms.ToolStripMenuItem()
        Me.btnMove = New System.Windows.Forms.Panel()
        Me.pnlProps = New System.Windows.Forms.Panel()
        Me.btnMove2 = New System.Windows.Forms.Panel()
        Me.lblType = New System.Windows.Forms.Label()
        Me.TabControl2 = New System.Windows.Forms.TabControl()
        Me.TabPage3 = New System.Windows.Forms.TabPage()
        Me.FlowLayoutPanel2 = New System.Windows.Forms.FlowLayoutPanel()
        Me.pnlRotate = New System.Windows.Forms.Panel()
        Me.chkRotate = New System.Windows.Forms.CheckBox()
        Me.pnlLWidth = New System.Windows.Forms.Panel()
        Me.nupLineWidth = New System.Windows.Forms.NumericUpDown()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.pnlPenColour = New System.Windows.Forms.Panel()
        Me.btnPColour = New System.Windows.Forms.Button()
        Me.btStrokingColor = New System.Windows.Forms.Button()
        Me.lblPen = New System.Windows.Forms.Label()
        Me.pnlFillColour = New System.Windows.Forms.Panel()
        Me.btnTrans = New System.Windows.Forms.Button()
        Me.btnFColour = New System.Windows.Forms.Button()
        Me.btFillingColor = New System.Windows.Forms.Button()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.pnlFont = New System.Windows.Forms.Panel()
        Me.lblFont = New System.Windows.Forms.Label()
        Me.btnText = New System.Windows.Forms.Button()
        Me.pnlLink = New System.Windows.Forms.Panel()
        Me.btnBrowse = New System.Windows.Forms.Button()
        Me.tbLink = New System.Windows.Forms.TextBox()
        Me.tbLinkText = New System.Windows.Forms.TextBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.pnlOpacity = New System.Windows.Forms.Panel()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.tbOpacity = New System.Windows.Forms.TrackBar()
        Me.lblOpacity = New System.Windows.Forms.Label()
        Me.pnlArrow = New System.Windows.Forms.Panel()
        Me.nArrowH = New System.Windows.Forms.NumericUpDown()
        Me.nArrowW = New System.Windows.Forms.NumericUpDown()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.rbArrow2 = New System.Windows.Forms.RadioButton()
        Me.rbArrow1 = New System.Windows.Forms.RadioButton()
        Me.TabPage4 = New System.Windows.Forms.TabPage()
        Me.cmsPlaylist = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.ContextMenuStrip1 = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.MoveUpToolStripMenuIitem = New System.Windows.Forms.ToolStripMenuItem()
        Me.MoveDownToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.RemoveFromPlaylistToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.nmuPlaylistAdd = New System.Windows.Forms.ToolStripMenuItem()
        Me.DisplayNowToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.lblpaging = New System.Windows.Forms.Label()
        Me.tsEditNotes = New System.Windows.Forms.ToolStripButton()
        Me.btnRightScroll = New System.Windows.Forms.Button()
        Me.btnLeftScroll = New System.Windows.Forms.Button()
        Me.Timer1 = New System.Windows.Forms.Timer(Me.components)
        Me.Timer2 = New System.Windows.Forms.Timer(Me.components)
        Me.pnlNavContainer = New System.Windows.Forms.Panel()
        Me.tsbGallery = New System.Windows.Forms.ToolStripButton()
        Me.tsbRubber = New System.Windows.Forms.ToolStripDropDownButton()
        Me.tsbRFine2 = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsbRMedium2 = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsbRBroad2 = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsSave = New System.Windows.Forms.ToolStripButton()
        Me.tsCancelEdit = New System.Windows.Forms.ToolStripButton()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.tlpAudio = New System.Windows.Forms.TableLayoutPanel()
        Me.TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel()
        Me.TableLayoutPanel2 = New System.Windows.Forms.TableLayoutPanel()
        Me.tsPageJump = New System.Windows.Forms.ToolStripButton()
        Me.PropertyGrid1 = New System.Windows.Forms.PropertyGrid()
        Me.tsbCopy = New System.Windows.Forms.ToolStripButton()
        Me.tsmhelp = New System.Windows.Forms.ToolStripMenuItem()
        Me.lblposn = New System.Windows.Forms.Label()
        Me.FitToHeightToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.FitToWidthToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        CType(Me.scPL, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.pbKeyboard, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.scSongManager, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.AxWindowsMediaPlayer1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.nupLineWidth, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.tbOpacity, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.nArrowH, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.nArrowW, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tsPanel.SuspendLayout()
        Me.pnlProps.SuspendLayout()
        Me.TabControl2.SuspendLayout()
        Me.TabPage3.SuspendLayout()
        Me.TabPage4.SuspendLayout()
        Me.FlowLayoutPanel2.SuspendLayout()
        Me.pnlRotate.SuspendLayout()
        Me.pnlLWidth.SuspendLayout()
        Me.pnlPenColour.SuspendLayout()
        Me.pnlFillColour.SuspendLayout()
        Me.pnlFont.SuspendLayout()
        Me.pnlLink.SuspendLayout()
        Me.pnlOpacity.SuspendLayout()
        Me.pnlArrow.SuspendLayout()
        Me.pnlPL.SuspendLayout()
        Me.TableLayoutPanel2.SuspendLayout()
        Me.TabControl1.SuspendLayout()
        Me.TabPage1.SuspendLayout()
        Me.TabPage2.SuspendLayout()
        Me.TableLayoutPanel1.SuspendLayout()
        Me.gbAudio.SuspendLayout()
        Me.tlpAudio.SuspendLayout()
        Me.pnlNavContainer.SuspendLayout()
        Me.Panel1.SuspendLayout()
        Me.SuspendLayout()
        '
        'tsPanel
        '
        Me.tsPanel.Controls.Add(Me.msActions)
        Me.tsPanel.Controls.Add(Me.tsMain)
        Me.tsPanel.Controls.Add(Me.btnMove)
        '
        'pnlProps
        '
        Me.pnlProps.Controls.Add(Me.TabControl2)
        Me.pnlProps.Controls.Add(Me.lblType)
        Me.pnlProps.Controls.Add(Me.btnMove2)
        '
        'TabControl2
        '
        Me.TabControl2.Controls.Add(Me.TabPage3)
        Me.TabControl2.Controls.Add(Me.TabPage4)
        '
        'TabPage3
        '
        Me.TabPage3.Controls.Add(Me.FlowLayoutPanel2)
        '
        'TabPage4
        '
        Me.TabPage4.Controls.Add(Me.PropertyGrid1)
        '
        'FlowLayoutPanel2
        '
        Me.FlowLayoutPanel2.Controls.Add(Me.pnlLWidth)
        Me.FlowLayoutPanel2.Controls.Add(Me.pnlPenColour)
        Me.FlowLayoutPanel2.Controls.Add(Me.pnlFillColour)
        Me.FlowLayoutPanel2.Controls.Add(Me.pnlFont)
        Me.FlowLayoutPanel2.Controls.Add(Me.pnlLink)
        Me.FlowLayoutPanel2.Controls.Add(Me.pnlOpacity)
        Me.FlowLayoutPanel2.Controls.Add(Me.pnlArrow)
        Me.FlowLayoutPanel2.Controls.Add(Me.pnlRotate)
        '
        'pnlRotate
        '
        Me.pnlRotate.Controls.Add(Me.chkRotate)
        '
        'pnlLWidth
        '
        Me.pnlLWidth.Controls.Add(Me.nupLineWidth)
        Me.pnlLWidth.Controls.Add(Me.Label1)
        '
        'pnlPenColour
        '
        Me.pnlPenColour.Controls.Add(Me.btnPColour)
        Me.pnlPenColour.Controls.Add(Me.btStrokingColor)
        Me.pnlPenColour.Controls.Add(Me.lblPen)
        '
        'pnlFillColour
        '
        Me.pnlFillColour.Controls.Add(Me.btnTrans)
        Me.pnlFillColour.Controls.Add(Me.btnFColour)
        Me.pnlFillColour.Controls.Add(Me.btFillingColor)
        Me.pnlFillColour.Controls.Add(Me.Label3)
        '
        'pnlFont
        '
        Me.pnlFont.Controls.Add(Me.lblFont)
        Me.pnlFont.Controls.Add(Me.btnText)
        '
        'pnlLink
        '
        Me.pnlLink.Controls.Add(Me.btnBrowse)
        Me.pnlLink.Controls.Add(Me.tbLink)
        Me.pnlLink.Controls.Add(Me.tbLinkText)
        Me.pnlLink.Controls.Add(Me.Label4)
        Me.pnlLink.Controls.Add(Me.Label5)
        '
        'pnlOpacity
        '
        Me.pnlOpacity.Controls.Add(Me.Label6)
        Me.pnlOpacity.Controls.Add(Me.tbOpacity)
        Me.pnlOpacity.Controls.Add(Me.lblOpacity)
        '
        'pnlArrow
        '
        Me.pnlArrow.Controls.Add(Me.nArrowH)
        Me.pnlArrow.Controls.Add(Me.nArrowW)
        Me.pnlArrow.Controls.Add(Me.Label8)
        Me.pnlArrow.Controls.Add(Me.Label7)
        Me.pnlArrow.Controls.Add(Me.rbArrow2)
        Me.pnlArrow.Controls.Add(Me.rbArrow1)
        '
        'pnlPL
        '
        Me.pnlPL.Controls.Add(Me.scPL)
        Me.pnlPL.Controls.Add(Me.lblPL)
        '
        'scPL.Panel1
        '
        Me.scPL.Panel1.Controls.Add(Me.lbPlaylist)
        Me.scPL.Panel1.Controls.Add(Me.TableLayoutPanel2)
        Me.scPL.Panel1.Controls.Add(Me.ToolStrip1)
        '
        'TableLayoutPanel2
        '
        Me.TableLayoutPanel2.Controls.Add(Me.chkPLDisplay, 0, 0)
        Me.TableLayoutPanel2.Controls.Add(Me.pbKeyboard, 1, 0)
        Me.TableLayoutPanel2.Controls.Add(Me.lblClock, 2, 0)
        '
        'scPL.Panel2
        '
        Me.scPL.Panel2.Controls.Add(Me.scSongManager)
        '
        'scSongManager.Panel1
        '
        Me.scSongManager.Panel1.Controls.Add(Me.TabControl1)
        '
        'TabControl1
        '
        Me.TabControl1.Controls.Add(Me.TabPage1)
        Me.TabControl1.Controls.Add(Me.TabPage2)
        '
        'TabPage1
        '
        Me.TabPage1.Controls.Add(Me.rtbNotes)
        Me.TabPage1.Controls.Add(Me.ToolStrip2)
        '
        'TabPage2
        '
        Me.TabPage2.Controls.Add(Me.lbTitles)
        Me.TabPage2.Controls.Add(Me.TableLayoutPanel1)
        '
        'TableLayoutPanel1
        '
        Me.TableLayoutPanel1.Controls.Add(Me.tbtitles, 0, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.RadioButton1, 0, 1)
        Me.TableLayoutPanel1.Controls.Add(Me.RadioButton2, 1, 1)
        Me.TableLayoutPanel1.Controls.Add(Me.btndisplay, 0, 2)
        Me.TableLayoutPanel1.Controls.Add(Me.btnAddPlaylist, 1, 2)
        '
        'scSongManager.Panel2
        '
        Me.scSongManager.Panel2.Controls.Add(Me.tlpAudio)
        Me.scSongManager.Panel2.Controls.Add(Me.gbAudio)
        '
        'gbAudio
        '
        Me.gbAudio.Controls.Add(Me.llAudio)
        Me.gbAudio.Controls.Add(Me.chkAudio)
        '
        'tlpAudio
        '
        Me.tlpAudio.Controls.Add(Me.AxWindowsMediaPlayer1, 0, 0)
        Me.tlpAudio.Controls.Add(Me.lblposn, 0, 1)
        '
        'pnlNavContainer
        '
        Me.pnlNavContainer.Controls.Add(Me.Panel1)
        Me.pnlNavContainer.Controls.Add(Me.btnRightScroll)
        Me.pnlNavContainer.Controls.Add(Me.btnLeftScroll)
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.pnlNavBar)
        Me.msOnScreen.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsmplus, Me.tsmminus, Me.tsmPlaylist, Me.tsmOSK, Me.tsmNotes, Me.tsmAudio, Me.tsmTempo, Me.tsmBlack, Me.tsmWhite, Me.tsmCloseMenu, Me.tsmEscape})
        Me.tsMain.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsbSelect, Me.tsbDelete, Me.ToolStripSeparator4, Me.tsbHighlight, Me.tsbFinePen, Me.tsText, Me.tsStickyNote, Me.tsbLine, Me.tsbShape, Me.tsbMarkers, Me.tsLink, Me.tsbGallery, Me.tsPageJump, Me.tsbCopy, Me.tsbRubber})
        Me.tsbHighlight.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsbRect, Me.tsbFreeHighlight})
        Me.tsbFreeHighlight.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsbFHFine, Me.tsbFHMedium, Me.tsbFHBroad})
        Me.tsbLine.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsbStraightline, Me.tsbConnectedLine, Me.tsbFreehandLine, Me.tsbArrow})
        Me.tsbShape.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsbRectangle, Me.tsbEllipse, Me.tsbRoundRect, Me.tsbFillRect, Me.tsbFillEllipse, Me.tsbFillRoundRect})
        Me.tsbRubber.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsbRFine2, Me.tsbRMedium2, Me.tsbRBroad2})
        Me.msActions.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsmSave, Me.tsBurnAnnot, Me.tsmCancel, Me.tsmDeleteAll, Me.ZoomToolStripMenuItem, Me.tsmKeyboard, Me.tsmhelp})
        Me.ZoomToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsm50, Me.tsm100, Me.tsm150, Me.tsm200, Me.ToolStripMenuItem1, Me.tsmZoomIN, Me.tsmZoomOUT, Me.ToolStripMenuItem5, Me.tsmFitToViewer, Me.FitToHeightToolStripMenuItem, Me.FitToWidthToolStripMenuItem})
        Me.ToolStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsClearPlaylist, Me.ToolStripSeparator1, Me.tsDelete, Me.tsUp, Me.tsDown, Me.ToolStripSeparator3, Me.tsbSharp, Me.tsbflat})
        Me.ToolStrip2.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripSeparator2, Me.tbFontUp, Me.tbFontDown, Me.tsEditNotes, Me.tsSave, Me.tsCancelEdit})
        Me.cmsPlaylist.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MoveUpToolStripMenuIitem, Me.MoveDownToolStripMenuItem, Me.RemoveFromPlaylistToolStripMenuItem})
        Me.ContextMenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.nmuPlaylistAdd, Me.DisplayNowToolStripMenuItem})
        '
        'pnlPL
        '
        Me.pnlPL.Dock = System.Windows.Forms.DockStyle.Right
        Me.pnlPL.Size = New System.Drawing.Size(300, 768)
        Me.pnlPL.BackColor = System.Drawing.SystemColors.Control
        Me.pnlPL.Name = "pnlPL"
        '
        'lblPL
        '
        Me.lblPL.Text = "Playlist"
        Me.lblPL.Dock = System.Windows.Forms.DockStyle.Top
        Me.lblPL.Size = New System.Drawing.Size(300, 20)
        Me.lblPL.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.lblPL.Name = "lblPL"
        '
        'scPL
        '
        Me.scPL.Dock = System.Windows.Forms.DockStyle.Fill
        Me.scPL.Orientation = System.Windows.Forms.Orientation.Horizontal
        Me.scPL.Size = New System.Drawing.Size(300, 748)
        Me.scPL.SplitterDistance = 300
        Me.scPL.Name = "scPL"
        '
        'lbPlaylist
        '
        Me.lbPlaylist.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lbPlaylist.ContextMenuStrip = Me.cmsPlaylist
        Me.lbPlaylist.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!)
        Me.lbPlaylist.Name = "lbPlaylist"
        '
        'pbKeyboard
        '
        Me.pbKeyboard.Size = New System.Drawing.Size(24, 24)
        Me.pbKeyboard.BackColor = System.Drawing.Color.LightGray
        Me.pbKeyboard.Name = "pbKeyboard"
        '
        'chkPLDisplay
        '
        Me.chkPLDisplay.Text = "Display playlist"
        Me.chkPLDisplay.AutoSize = True
        Me.chkPLDisplay.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.chkPLDisplay.Name = "chkPLDisplay"
        '
        'ToolStrip1
        '
        Me.ToolStrip1.Dock = System.Windows.Forms.DockStyle.Top
        Me.ToolStrip1.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.ToolStrip1.Name = "ToolStrip1"
        '
        'tsClearPlaylist
        '
        Me.tsClearPlaylist.Text = "Clear"
        Me.tsClearPlaylist.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.tsClearPlaylist.Name = "tsClearPlaylist"
        '
        'tsDelete
        '
        Me.tsDelete.Text = "Remove"
        Me.tsDelete.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.tsDelete.Name = "tsDelete"
        '
        'tsUp
        '
        Me.tsUp.Text = "Up"
        Me.tsUp.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.tsUp.Name = "tsUp"
        '
        'tsDown
        '
        Me.tsDown.Text = "Down"
        Me.tsDown.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.tsDown.Name = "tsDown"
        '
        'tsbSharp
        '
        Me.tsbSharp.Text = "#"
        Me.tsbSharp.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.tsbSharp.Name = "tsbSharp"
        '
        'tsbflat
        '
        Me.tsbflat.Text = "b"
        Me.tsbflat.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.tsbflat.Name = "tsbflat"
        '
        'lblClock
        '
        Me.lblClock.Text = "00:00"
        Me.lblClock.AutoSize = True
        Me.lblClock.Anchor = System.Windows.Forms.AnchorStyles.Right
        Me.lblClock.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold)
        Me.lblClock.Name = "lblClock"
        '
        'scSongManager
        '
        Me.scSongManager.Dock = System.Windows.Forms.DockStyle.Fill
        Me.scSongManager.Orientation = System.Windows.Forms.Orientation.Horizontal
        Me.scSongManager.Size = New System.Drawing.Size(300, 444)
        Me.scSongManager.SplitterDistance = 300
        Me.scSongManager.Name = "scSongManager"
        '
        'TabControl1
        '
        Me.TabControl1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TabControl1.Name = "TabControl1"
        '
        'TabPage1
        '
        Me.TabPage1.Text = "Notes"
        Me.TabPage1.Name = "TabPage1"
        '
        'rtbNotes
        '
        Me.rtbNotes.Dock = System.Windows.Forms.DockStyle.Fill
        Me.rtbNotes.ReadOnly = True
        Me.rtbNotes.Name = "rtbNotes"
        '
        'ToolStrip2
        '
        Me.ToolStrip2.Dock = System.Windows.Forms.DockStyle.Top
        Me.ToolStrip2.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.ToolStrip2.Name = "ToolStrip2"
        '
        'tbFontUp
        '
        Me.tbFontUp.Text = "A+"
        Me.tbFontUp.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.tbFontUp.Name = "tbFontUp"
        '
        'tbFontDown
        '
        Me.tbFontDown.Text = "A-"
        Me.tbFontDown.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.tbFontDown.Name = "tbFontDown"
        '
        'TabPage2
        '
        Me.TabPage2.Text = "Songs"
        Me.TabPage2.Name = "TabPage2"
        '
        'lbTitles
        '
        Me.lbTitles.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lbTitles.ContextMenuStrip = Me.ContextMenuStrip1
        Me.lbTitles.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!)
        Me.lbTitles.Name = "lbTitles"
        '
        'btndisplay
        '
        Me.btndisplay.Text = "Display"
        Me.btndisplay.Dock = System.Windows.Forms.DockStyle.Fill
        Me.btndisplay.Name = "btndisplay"
        '
        'btnAddPlaylist
        '
        Me.btnAddPlaylist.Text = "Add to playlist"
        Me.btnAddPlaylist.Dock = System.Windows.Forms.DockStyle.Fill
        Me.btnAddPlaylist.Name = "btnAddPlaylist"
        '
        'RadioButton2
        '
        Me.RadioButton2.Text = "First lines"
        Me.RadioButton2.AutoSize = True
        Me.RadioButton2.Name = "RadioButton2"
        '
        'RadioButton1
        '
        Me.RadioButton1.Text = "Titles"
        Me.RadioButton1.AutoSize = True
        Me.RadioButton1.Checked = True
        Me.RadioButton1.Name = "RadioButton1"
        '
        'tbtitles
        '
        Me.tbtitles.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tbtitles.Name = "tbtitles"
        '
        'chkAudio
        '
        Me.chkAudio.Text = "Play audio"
        Me.chkAudio.Location = New System.Drawing.Point(10, 48)
        Me.chkAudio.AutoSize = True
        Me.chkAudio.Name = "chkAudio"
        '
        'AxWindowsMediaPlayer1
        '
        Me.AxWindowsMediaPlayer1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.AxWindowsMediaPlayer1.Name = "AxWindowsMediaPlayer1"
        '
        'gbAudio
        '
        Me.gbAudio.Text = "Audio"
        Me.gbAudio.Dock = System.Windows.Forms.DockStyle.Fill
        Me.gbAudio.Name = "gbAudio"
        '
        'llAudio
        '
        Me.llAudio.Text = "Show player"
        Me.llAudio.Location = New System.Drawing.Point(10, 24)
        Me.llAudio.AutoSize = True
        Me.llAudio.Name = "llAudio"
        '
        'lblFocus
        '
        Me.lblFocus.Location = New System.Drawing.Point(10, 740)
        Me.lblFocus.AutoSize = True
        Me.lblFocus.Name = "lblFocus"
        '
        'btnPaging
        '
        Me.btnPaging.Text = ""
        Me.btnPaging.Location = New System.Drawing.Point(980, 40)
        Me.btnPaging.Size = New System.Drawing.Size(40, 30)
        Me.btnPaging.Name = "btnPaging"
        '
        'pnlNavBar
        '
        Me.pnlNavBar.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlNavBar.WrapContents = False
        Me.pnlNavBar.Name = "pnlNavBar"
        '
        'btnPL
        '
        Me.btnPL.Text = "PL"
        Me.btnPL.Location = New System.Drawing.Point(980, 4)
        Me.btnPL.Size = New System.Drawing.Size(40, 30)
        Me.btnPL.Name = "btnPL"
        '
        'msOnScreen
        '
        Me.msOnScreen.Dock = System.Windows.Forms.DockStyle.None
        Me.msOnScreen.Visible = False
        Me.msOnScreen.Name = "msOnScreen"
        '
        'tsmplus
        '
        Me.tsmplus.Text = "+"
        Me.tsmplus.Name = "tsmplus"
        '
        'tsmminus
        '
        Me.tsmminus.Text = "-"
        Me.tsmminus.Name = "tsmminus"
        '
        'tsmPlaylist
        '
        Me.tsmPlaylist.Text = "Playlist"
        Me.tsmPlaylist.Name = "tsmPlaylist"
        '
        'tsmOSK
        '
        Me.tsmOSK.Text = "Keyboard"
        Me.tsmOSK.Name = "tsmOSK"
        '
        'tsmNotes
        '
        Me.tsmNotes.Text = "Notes"
        Me.tsmNotes.Name = "tsmNotes"
        '
        'tsmAudio
        '
        Me.tsmAudio.Text = "Audio"
        Me.tsmAudio.Name = "tsmAudio"
        '
        'tsmTempo
        '
        Me.tsmTempo.Text = "Tempo"
        Me.tsmTempo.Name = "tsmTempo"
        '
        'tsmBlack
        '
        Me.tsmBlack.Text = "Black screen"
        Me.tsmBlack.Name = "tsmBlack"
        '
        'tsmWhite
        '
        Me.tsmWhite.Text = "White screen"
        Me.tsmWhite.Name = "tsmWhite"
        '
        'tsmCloseMenu
        '
        Me.tsmCloseMenu.Text = "Close menu"
        Me.tsmCloseMenu.Name = "tsmCloseMenu"
        '
        'tsmEscape
        '
        Me.tsmEscape.Text = "Exit full screen"
        Me.tsmEscape.Name = "tsmEscape"
        '
        'tsPanel
        '
        Me.tsPanel.Location = New System.Drawing.Point(10, 30)
        Me.tsPanel.Size = New System.Drawing.Size(900, 70)
        Me.tsPanel.Visible = False
        Me.tsPanel.BackColor = System.Drawing.SystemColors.Control
        Me.tsPanel.Name = "tsPanel"
        '
        'tsMain
        '
        Me.tsMain.Dock = System.Windows.Forms.DockStyle.Top
        Me.tsMain.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.tsMain.Name = "tsMain"
        '
        'tsbSelect
        '
        Me.tsbSelect.Text = "Select"
        Me.tsbSelect.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.tsbSelect.Name = "tsbSelect"
        '
        'tsbDelete
        '
        Me.tsbDelete.Text = "Delete"
        Me.tsbDelete.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.tsbDelete.Name = "tsbDelete"
        '
        'tsbHighlight
        '
        Me.tsbHighlight.Text = "Highlight"
        Me.tsbHighlight.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.tsbHighlight.Name = "tsbHighlight"
        '
        'tsbRect
        '
        Me.tsbRect.Text = "Rectangle"
        Me.tsbRect.Name = "tsbRect"
        '
        'tsbFreeHighlight
        '
        Me.tsbFreeHighlight.Text = "Freehand"
        Me.tsbFreeHighlight.Name = "tsbFreeHighlight"
        '
        'tsbFHFine
        '
        Me.tsbFHFine.Text = "Fine"
        Me.tsbFHFine.Name = "tsbFHFine"
        '
        'tsbFHMedium
        '
        Me.tsbFHMedium.Text = "Medium"
        Me.tsbFHMedium.Name = "tsbFHMedium"
        '
        'tsbFHBroad
        '
        Me.tsbFHBroad.Text = "Broad"
        Me.tsbFHBroad.Name = "tsbFHBroad"
        '
        'tsbFinePen
        '
        Me.tsbFinePen.Text = "Pen"
        Me.tsbFinePen.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.tsbFinePen.Name = "tsbFinePen"
        '
        'tsText
        '
        Me.tsText.Text = "Text"
        Me.tsText.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.tsText.Name = "tsText"
        '
        'tsStickyNote
        '
        Me.tsStickyNote.Text = "Sticky note"
        Me.tsStickyNote.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.tsStickyNote.Name = "tsStickyNote"
        '
        'tsbLine
        '
        Me.tsbLine.Text = "Line"
        Me.tsbLine.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.tsbLine.Name = "tsbLine"
        '
        'tsbStraightline
        '
        Me.tsbStraightline.Text = "Straight line"
        Me.tsbStraightline.Name = "tsbStraightline"
        '
        'tsbConnectedLine
        '
        Me.tsbConnectedLine.Text = "Connected lines"
        Me.tsbConnectedLine.Name = "tsbConnectedLine"
        '
        'tsbFreehandLine
        '
        Me.tsbFreehandLine.Text = "Freehand line"
        Me.tsbFreehandLine.Name = "tsbFreehandLine"
        '
        'tsbArrow
        '
        Me.tsbArrow.Text = "Arrow"
        Me.tsbArrow.Name = "tsbArrow"
        '
        'tsbShape
        '
        Me.tsbShape.Text = "Shape"
        Me.tsbShape.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.tsbShape.Name = "tsbShape"
        '
        'tsbRectangle
        '
        Me.tsbRectangle.Text = "Rectangle"
        Me.tsbRectangle.Name = "tsbRectangle"
        '
        'tsbEllipse
        '
        Me.tsbEllipse.Text = "Ellipse"
        Me.tsbEllipse.Name = "tsbEllipse"
        '
        'tsbRoundRect
        '
        Me.tsbRoundRect.Text = "Rounded rectangle"
        Me.tsbRoundRect.Name = "tsbRoundRect"
        '
        'tsbFillRect
        '
        Me.tsbFillRect.Text = "Filled rectangle"
        Me.tsbFillRect.Name = "tsbFillRect"
        '
        'tsbFillEllipse
        '
        Me.tsbFillEllipse.Text = "Filled ellipse"
        Me.tsbFillEllipse.Name = "tsbFillEllipse"
        '
        'tsbFillRoundRect
        '
        Me.tsbFillRoundRect.Text = "Filled rounded rectangle"
        Me.tsbFillRoundRect.Name = "tsbFillRoundRect"
        '
        'tsbMarkers
        '
        Me.tsbMarkers.Text = "Marks"
        Me.tsbMarkers.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.tsbMarkers.Name = "tsbMarkers"
        '
        'tsLink
        '
        Me.tsLink.Text = "Link"
        Me.tsLink.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.tsLink.Name = "tsLink"
        '
        'msActions
        '
        Me.msActions.Dock = System.Windows.Forms.DockStyle.Top
        Me.msActions.Name = "msActions"
        '
        'tsmSave
        '
        Me.tsmSave.Text = "Save"
        Me.tsmSave.Name = "tsmSave"
        '
        'tsBurnAnnot
        '
        Me.tsBurnAnnot.Text = "Burn in"
        Me.tsBurnAnnot.Name = "tsBurnAnnot"
        '
        'tsmCancel
        '
        Me.tsmCancel.Text = "Cancel"
        Me.tsmCancel.Name = "tsmCancel"
        '
        'tsmDeleteAll
        '
        Me.tsmDeleteAll.Text = "Delete all"
        Me.tsmDeleteAll.Name = "tsmDeleteAll"
        '
        'ZoomToolStripMenuItem
        '
        Me.ZoomToolStripMenuItem.Text = "Zoom"
        Me.ZoomToolStripMenuItem.Name = "ZoomToolStripMenuItem"
        '
        'tsm50
        '
        Me.tsm50.Text = "50%"
        Me.tsm50.Name = "tsm50"
        '
        'tsm100
        '
        Me.tsm100.Text = "100%"
        Me.tsm100.Name = "tsm100"
        '
        'tsm150
        '
        Me.tsm150.Text = "150%"
        Me.tsm150.Name = "tsm150"
        '
        'tsm200
        '
        Me.tsm200.Text = "200%"
        Me.tsm200.Name = "tsm200"
        '
        'tsmZoomIN
        '
        Me.tsmZoomIN.Text = "Zoom in"
        Me.tsmZoomIN.Name = "tsmZoomIN"
        '
        'tsmZoomOUT
        '
        Me.tsmZoomOUT.Text = "Zoom out"
        Me.tsmZoomOUT.Name = "tsmZoomOUT"
        '
        'tsmFitToViewer
        '
        Me.tsmFitToViewer.Text = "Fit to viewer"
        Me.tsmFitToViewer.Name = "tsmFitToViewer"
        '
        'tsmKeyboard
        '
        Me.tsmKeyboard.Text = "Keyboard"
        Me.tsmKeyboard.Name = "tsmKeyboard"
        '
        'btnMove
        '
        Me.btnMove.Dock = System.Windows.Forms.DockStyle.Top
        Me.btnMove.Size = New System.Drawing.Size(900, 10)
        Me.btnMove.BackColor = System.Drawing.Color.SteelBlue
        Me.btnMove.Cursor = System.Windows.Forms.Cursors.SizeAll
        Me.btnMove.Name = "btnMove"
        '
        'pnlProps
        '
        Me.pnlProps.Location = New System.Drawing.Point(260, 110)
        Me.pnlProps.Size = New System.Drawing.Size(270, 420)
        Me.pnlProps.Visible = False
        Me.pnlProps.BackColor = System.Drawing.SystemColors.Control
        Me.pnlProps.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.pnlProps.Name = "pnlProps"
        '
        'btnMove2
        '
        Me.btnMove2.Dock = System.Windows.Forms.DockStyle.Top
        Me.btnMove2.Size = New System.Drawing.Size(270, 10)
        Me.btnMove2.BackColor = System.Drawing.Color.SteelBlue
        Me.btnMove2.Cursor = System.Windows.Forms.Cursors.SizeAll
        Me.btnMove2.Name = "btnMove2"
        '
        'lblType
        '
        Me.lblType.Text = "Properties"
        Me.lblType.Dock = System.Windows.Forms.DockStyle.Top
        Me.lblType.Size = New System.Drawing.Size(270, 20)
        Me.lblType.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.lblType.Name = "lblType"
        '
        'TabControl2
        '
        Me.TabControl2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TabControl2.Name = "TabControl2"
        '
        'TabPage3
        '
        Me.TabPage3.Text = "Properties"
        Me.TabPage3.Name = "TabPage3"
        '
        'FlowLayoutPanel2
        '
        Me.FlowLayoutPanel2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.FlowLayoutPanel2.FlowDirection = System.Windows.Forms.FlowDirection.TopDown
        Me.FlowLayoutPanel2.WrapContents = False
        Me.FlowLayoutPanel2.AutoScroll = True
        Me.FlowLayoutPanel2.Name = "FlowLayoutPanel2"
        '
        'pnlRotate
        '
        Me.pnlRotate.Size = New System.Drawing.Size(240, 28)
        Me.pnlRotate.Name = "pnlRotate"
        '
        'chkRotate
        '
        Me.chkRotate.Text = "Rotate"
        Me.chkRotate.Location = New System.Drawing.Point(6, 4)
        Me.chkRotate.AutoSize = True
        Me.chkRotate.Name = "chkRotate"
        '
        'pnlLWidth
        '
        Me.pnlLWidth.Size = New System.Drawing.Size(240, 30)
        Me.pnlLWidth.Name = "pnlLWidth"
        '
        'nupLineWidth
        '
        Me.nupLineWidth.Location = New System.Drawing.Point(120, 4)
        Me.nupLineWidth.Size = New System.Drawing.Size(80, 22)
        Me.nupLineWidth.DecimalPlaces = 2
        Me.nupLineWidth.Increment = New Decimal(New Integer() {1, 0, 0, 131072})
        Me.nupLineWidth.Minimum = New Decimal(New Integer() {1, 0, 0, 131072})
        Me.nupLineWidth.Maximum = New Decimal(New Integer() {2, 0, 0, 65536})
        Me.nupLineWidth.Value = New Decimal(New Integer() {2, 0, 0, 131072})
        Me.nupLineWidth.Name = "nupLineWidth"
        '
        'Label1
        '
        Me.Label1.Text = "Line width"
        Me.Label1.Location = New System.Drawing.Point(6, 7)
        Me.Label1.AutoSize = True
        Me.Label1.Name = "Label1"
        '
        'pnlPenColour
        '
        Me.pnlPenColour.Size = New System.Drawing.Size(240, 32)
        Me.pnlPenColour.Name = "pnlPenColour"
        '
        'btnPColour
        '
        Me.btnPColour.Text = "Pen colour"
        Me.btnPColour.Location = New System.Drawing.Point(110, 4)
        Me.btnPColour.Size = New System.Drawing.Size(110, 24)
        Me.btnPColour.Name = "btnPColour"
        '
        'btStrokingColor
        '
        Me.btStrokingColor.Text = ""
        Me.btStrokingColor.Location = New System.Drawing.Point(60, 4)
        Me.btStrokingColor.Size = New System.Drawing.Size(40, 24)
        Me.btStrokingColor.BackColor = System.Drawing.Color.Black
        Me.btStrokingColor.Name = "btStrokingColor"
        '
        'lblPen
        '
        Me.lblPen.Text = "Pen"
        Me.lblPen.Location = New System.Drawing.Point(6, 8)
        Me.lblPen.AutoSize = True
        Me.lblPen.Name = "lblPen"
        '
        'pnlFillColour
        '
        Me.pnlFillColour.Size = New System.Drawing.Size(240, 62)
        Me.pnlFillColour.Name = "pnlFillColour"
        '
        'btnTrans
        '
        Me.btnTrans.Text = "Transparent"
        Me.btnTrans.Location = New System.Drawing.Point(110, 32)
        Me.btnTrans.Size = New System.Drawing.Size(110, 24)
        Me.btnTrans.Name = "btnTrans"
        '
        'btnFColour
        '
        Me.btnFColour.Text = "Fill colour"
        Me.btnFColour.Location = New System.Drawing.Point(110, 4)
        Me.btnFColour.Size = New System.Drawing.Size(110, 24)
        Me.btnFColour.Name = "btnFColour"
        '
        'btFillingColor
        '
        Me.btFillingColor.Text = ""
        Me.btFillingColor.Location = New System.Drawing.Point(60, 4)
        Me.btFillingColor.Size = New System.Drawing.Size(40, 24)
        Me.btFillingColor.BackColor = System.Drawing.Color.Red
        Me.btFillingColor.Name = "btFillingColor"
        '
        'Label3
        '
        Me.Label3.Text = "Fill"
        Me.Label3.Location = New System.Drawing.Point(6, 8)
        Me.Label3.AutoSize = True
        Me.Label3.Name = "Label3"
        '
        'pnlFont
        '
        Me.pnlFont.Size = New System.Drawing.Size(240, 60)
        Me.pnlFont.Name = "pnlFont"
        '
        'lblFont
        '
        Me.lblFont.Text = "Arial"
        Me.lblFont.Location = New System.Drawing.Point(6, 6)
        Me.lblFont.Size = New System.Drawing.Size(228, 20)
        Me.lblFont.Name = "lblFont"
        '
        'btnText
        '
        Me.btnText.Text = "Font..."
        Me.btnText.Location = New System.Drawing.Point(6, 30)
        Me.btnText.Size = New System.Drawing.Size(110, 24)
        Me.btnText.Name = "btnText"
        '
        'pnlLink
        '
        Me.pnlLink.Size = New System.Drawing.Size(240, 64)
        Me.pnlLink.Name = "pnlLink"
        '
        'btnBrowse
        '
        Me.btnBrowse.Text = "..."
        Me.btnBrowse.Location = New System.Drawing.Point(204, 4)
        Me.btnBrowse.Size = New System.Drawing.Size(30, 22)
        Me.btnBrowse.Name = "btnBrowse"
        '
        'tbLink
        '
        Me.tbLink.Location = New System.Drawing.Point(50, 4)
        Me.tbLink.Size = New System.Drawing.Size(150, 22)
        Me.tbLink.Name = "tbLink"
        '
        'tbLinkText
        '
        Me.tbLinkText.Location = New System.Drawing.Point(50, 32)
        Me.tbLinkText.Size = New System.Drawing.Size(184, 22)
        Me.tbLinkText.Name = "tbLinkText"
        '
        'Label4
        '
        Me.Label4.Text = "Link"
        Me.Label4.Location = New System.Drawing.Point(6, 8)
        Me.Label4.AutoSize = True
        Me.Label4.Name = "Label4"
        '
        'Label5
        '
        Me.Label5.Text = "Text"
        Me.Label5.Location = New System.Drawing.Point(6, 36)
        Me.Label5.AutoSize = True
        Me.Label5.Name = "Label5"
        '
        'pnlOpacity
        '
        Me.pnlOpacity.Size = New System.Drawing.Size(240, 50)
        Me.pnlOpacity.Name = "pnlOpacity"
        '
        'Label6
        '
        Me.Label6.Text = "Opacity"
        Me.Label6.Location = New System.Drawing.Point(6, 8)
        Me.Label6.AutoSize = True
        Me.Label6.Name = "Label6"
        '
        'tbOpacity
        '
        Me.tbOpacity.Location = New System.Drawing.Point(70, 2)
        Me.tbOpacity.Size = New System.Drawing.Size(130, 45)
        Me.tbOpacity.Minimum = 0
        Me.tbOpacity.Maximum = 10
        Me.tbOpacity.Value = 10
        Me.tbOpacity.Name = "tbOpacity"
        '
        'lblOpacity
        '
        Me.lblOpacity.Text = "1"
        Me.lblOpacity.Location = New System.Drawing.Point(206, 8)
        Me.lblOpacity.AutoSize = True
        Me.lblOpacity.Name = "lblOpacity"
        '
        'pnlArrow
        '
        Me.pnlArrow.Size = New System.Drawing.Size(240, 90)
        Me.pnlArrow.Name = "pnlArrow"
        '
        'nArrowH
        '
        Me.nArrowH.Location = New System.Drawing.Point(120, 32)
        Me.nArrowH.Size = New System.Drawing.Size(60, 22)
        Me.nArrowH.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.nArrowH.Maximum = New Decimal(New Integer() {50, 0, 0, 0})
        Me.nArrowH.Value = New Decimal(New Integer() {7, 0, 0, 0})
        Me.nArrowH.Name = "nArrowH"
        '
        'nArrowW
        '
        Me.nArrowW.Location = New System.Drawing.Point(120, 4)
        Me.nArrowW.Size = New System.Drawing.Size(60, 22)
        Me.nArrowW.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.nArrowW.Maximum = New Decimal(New Integer() {50, 0, 0, 0})
        Me.nArrowW.Value = New Decimal(New Integer() {5, 0, 0, 0})
        Me.nArrowW.Name = "nArrowW"
        '
        'Label8
        '
        Me.Label8.Text = "Arrow height"
        Me.Label8.Location = New System.Drawing.Point(6, 36)
        Me.Label8.AutoSize = True
        Me.Label8.Name = "Label8"
        '
        'Label7
        '
        Me.Label7.Text = "Arrow width"
        Me.Label7.Location = New System.Drawing.Point(6, 8)
        Me.Label7.AutoSize = True
        Me.Label7.Name = "Label7"
        '
        'rbArrow2
        '
        Me.rbArrow2.Text = "Filled"
        Me.rbArrow2.Location = New System.Drawing.Point(100, 62)
        Me.rbArrow2.AutoSize = True
        Me.rbArrow2.Checked = True
        Me.rbArrow2.Name = "rbArrow2"
        '
        'rbArrow1
        '
        Me.rbArrow1.Text = "Open"
        Me.rbArrow1.Location = New System.Drawing.Point(6, 62)
        Me.rbArrow1.AutoSize = True
        Me.rbArrow1.Name = "rbArrow1"
        '
        'TabPage4
        '
        Me.TabPage4.Text = "Advanced"
        Me.TabPage4.Name = "TabPage4"
        '
        'cmsPlaylist
        '
        Me.cmsPlaylist.Name = "cmsPlaylist"
        '
        'ContextMenuStrip1
        '
        Me.ContextMenuStrip1.Name = "ContextMenuStrip1"
        '
        'MoveUpToolStripMenuIitem
        '
        Me.MoveUpToolStripMenuIitem.Text = "Move up"
        Me.MoveUpToolStripMenuIitem.Name = "MoveUpToolStripMenuIitem"
        '
        'MoveDownToolStripMenuItem
        '
        Me.MoveDownToolStripMenuItem.Text = "Move down"
        Me.MoveDownToolStripMenuItem.Name = "MoveDownToolStripMenuItem"
        '
        'RemoveFromPlaylistToolStripMenuItem
        '
        Me.RemoveFromPlaylistToolStripMenuItem.Text = "Remove from playlist"
        Me.RemoveFromPlaylistToolStripMenuItem.Name = "RemoveFromPlaylistToolStripMenuItem"
        '
        'nmuPlaylistAdd
        '
        Me.nmuPlaylistAdd.Text = "Add to playlist"
        Me.nmuPlaylistAdd.Name = "nmuPlaylistAdd"
        '
        'DisplayNowToolStripMenuItem
        '
        Me.DisplayNowToolStripMenuItem.Text = "Display now"
        Me.DisplayNowToolStripMenuItem.Name = "DisplayNowToolStripMenuItem"
        '
        'lblpaging
        '
        Me.lblpaging.Text = "1/1"
        Me.lblpaging.Location = New System.Drawing.Point(940, 740)
        Me.lblpaging.AutoSize = True
        Me.lblpaging.ForeColor = System.Drawing.Color.Gray
        Me.lblpaging.Name = "lblpaging"
        '
        'tsEditNotes
        '
        Me.tsEditNotes.Text = "Edit"
        Me.tsEditNotes.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.tsEditNotes.Name = "tsEditNotes"
        '
        'btnRightScroll
        '
        Me.btnRightScroll.Text = ">"
        Me.btnRightScroll.Dock = System.Windows.Forms.DockStyle.Right
        Me.btnRightScroll.Size = New System.Drawing.Size(30, 60)
        Me.btnRightScroll.Name = "btnRightScroll"
        '
        'btnLeftScroll
        '
        Me.btnLeftScroll.Text = "<"
        Me.btnLeftScroll.Dock = System.Windows.Forms.DockStyle.Left
        Me.btnLeftScroll.Size = New System.Drawing.Size(30, 60)
        Me.btnLeftScroll.Name = "btnLeftScroll"
        '
        'Timer1
        '
        Me.Timer1.Interval = 1000
        '
        'Timer2
        '
        Me.Timer2.Interval = 100
        '
        'pnlNavContainer
        '
        Me.pnlNavContainer.Location = New System.Drawing.Point(0, 700)
        Me.pnlNavContainer.Size = New System.Drawing.Size(724, 60)
        Me.pnlNavContainer.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.pnlNavContainer.BackColor = System.Drawing.Color.DimGray
        Me.pnlNavContainer.Name = "pnlNavContainer"
        '
        'tsbGallery
        '
        Me.tsbGallery.Text = "Symbols"
        Me.tsbGallery.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.tsbGallery.Name = "tsbGallery"
        '
        'tsbRubber
        '
        Me.tsbRubber.Text = "Eraser"
        Me.tsbRubber.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.tsbRubber.Name = "tsbRubber"
        '
        'tsbRFine2
        '
        Me.tsbRFine2.Text = "Fine"
        Me.tsbRFine2.Name = "tsbRFine2"
        '
        'tsbRMedium2
        '
        Me.tsbRMedium2.Text = "Medium"
        Me.tsbRMedium2.Name = "tsbRMedium2"
        '
        'tsbRBroad2
        '
        Me.tsbRBroad2.Text = "Broad"
        Me.tsbRBroad2.Name = "tsbRBroad2"
        '
        'tsSave
        '
        Me.tsSave.Text = "Save"
        Me.tsSave.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.tsSave.Visible = False
        Me.tsSave.Name = "tsSave"
        '
        'tsCancelEdit
        '
        Me.tsCancelEdit.Text = "Cancel"
        Me.tsCancelEdit.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.tsCancelEdit.Visible = False
        Me.tsCancelEdit.Name = "tsCancelEdit"
        '
        'Panel1
        '
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel1.Name = "Panel1"
        '
        'tlpAudio
        '
        Me.tlpAudio.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tlpAudio.ColumnCount = 1
        Me.tlpAudio.RowCount = 2
        Me.tlpAudio.Visible = False
        Me.tlpAudio.Name = "tlpAudio"
        '
        'TableLayoutPanel1
        '
        Me.TableLayoutPanel1.Dock = System.Windows.Forms.DockStyle.Top
        Me.TableLayoutPanel1.Size = New System.Drawing.Size(290, 90)
        Me.TableLayoutPanel1.ColumnCount = 2
        Me.TableLayoutPanel1.RowCount = 3
        Me.TableLayoutPanel1.Name = "TableLayoutPanel1"
        '
        'TableLayoutPanel2
        '
        Me.TableLayoutPanel2.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.TableLayoutPanel2.Size = New System.Drawing.Size(300, 30)
        Me.TableLayoutPanel2.ColumnCount = 3
        Me.TableLayoutPanel2.RowCount = 1
        Me.TableLayoutPanel2.Name = "TableLayoutPanel2"
        '
        'tsPageJump
        '
        Me.tsPageJump.Text = "Page jump"
        Me.tsPageJump.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.tsPageJump.Name = "tsPageJump"
        '
        'PropertyGrid1
        '
        Me.PropertyGrid1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.PropertyGrid1.Name = "PropertyGrid1"
        '
        'tsbCopy
        '
        Me.tsbCopy.Text = "Copy"
        Me.tsbCopy.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.tsbCopy.Name = "tsbCopy"
        '
        'tsmhelp
        '
        Me.tsmhelp.Text = "Help"
        Me.tsmhelp.Name = "tsmhelp"
        '
        'lblposn
        '
        Me.lblposn.Text = "0:00"
        Me.lblposn.AutoSize = True
        Me.lblposn.Name = "lblposn"
        '
        'FitToHeightToolStripMenuItem
        '
        Me.FitToHeightToolStripMenuItem.Text = "Fit to height"
        Me.FitToHeightToolStripMenuItem.Name = "FitToHeightToolStripMenuItem"
        '
        'FitToWidthToolStripMenuItem
        '
        Me.FitToWidthToolStripMenuItem.Text = "Fit to width"
        Me.FitToWidthToolStripMenuItem.Name = "FitToWidthToolStripMenuItem"
        '
        'FullScreenNew
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.Black
        Me.ClientSize = New System.Drawing.Size(1024, 768)
        Me.Controls.Add(Me.pnlProps)
        Me.Controls.Add(Me.tsPanel)
        Me.Controls.Add(Me.lblFocus)
        Me.Controls.Add(Me.lblpaging)
        Me.Controls.Add(Me.btnPaging)
        Me.Controls.Add(Me.btnPL)
        Me.Controls.Add(Me.pnlNavContainer)
        Me.Controls.Add(Me.pnlPL)
        Me.Controls.Add(Me.msOnScreen)
        Me.ControlBox = False
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.KeyPreview = True
        Me.MainMenuStrip = Me.msOnScreen
        Me.Name = "FullScreenNew"
        Me.ShowInTaskbar = False
        Me.Text = "FullScreenNew"
        Me.WindowState = System.Windows.Forms.FormWindowState.Maximized
        CType(Me.scPL, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.pbKeyboard, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.scSongManager, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.AxWindowsMediaPlayer1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.nupLineWidth, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.tbOpacity, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.nArrowH, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.nArrowW, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tsPanel.ResumeLayout(False)
        Me.tsPanel.PerformLayout()
        Me.pnlProps.ResumeLayout(False)
        Me.pnlProps.PerformLayout()
        Me.TabControl2.ResumeLayout(False)
        Me.TabControl2.PerformLayout()
        Me.TabPage3.ResumeLayout(False)
        Me.TabPage3.PerformLayout()
        Me.TabPage4.ResumeLayout(False)
        Me.TabPage4.PerformLayout()
        Me.FlowLayoutPanel2.ResumeLayout(False)
        Me.FlowLayoutPanel2.PerformLayout()
        Me.pnlRotate.ResumeLayout(False)
        Me.pnlRotate.PerformLayout()
        Me.pnlLWidth.ResumeLayout(False)
        Me.pnlLWidth.PerformLayout()
        Me.pnlPenColour.ResumeLayout(False)
        Me.pnlPenColour.PerformLayout()
        Me.pnlFillColour.ResumeLayout(False)
        Me.pnlFillColour.PerformLayout()
        Me.pnlFont.ResumeLayout(False)
        Me.pnlFont.PerformLayout()
        Me.pnlLink.ResumeLayout(False)
        Me.pnlLink.PerformLayout()
        Me.pnlOpacity.ResumeLayout(False)
        Me.pnlOpacity.PerformLayout()
        Me.pnlArrow.ResumeLayout(False)
        Me.pnlArrow.PerformLayout()
        Me.pnlPL.ResumeLayout(False)
        Me.pnlPL.PerformLayout()
        Me.TableLayoutPanel2.ResumeLayout(False)
        Me.TableLayoutPanel2.PerformLayout()
        Me.TabControl1.ResumeLayout(False)
        Me.TabControl1.PerformLayout()
        Me.TabPage1.ResumeLayout(False)
        Me.TabPage1.PerformLayout()
        Me.TabPage2.ResumeLayout(False)
        Me.TabPage2.PerformLayout()
        Me.TableLayoutPanel1.ResumeLayout(False)
        Me.TableLayoutPanel1.PerformLayout()
        Me.gbAudio.ResumeLayout(False)
        Me.gbAudio.PerformLayout()
        Me.tlpAudio.ResumeLayout(False)
        Me.tlpAudio.PerformLayout()
        Me.pnlNavContainer.ResumeLayout(False)
        Me.pnlNavContainer.PerformLayout()
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()
    End Sub
End Class

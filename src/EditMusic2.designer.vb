Partial Class EditMusic2
    Inherits System.Windows.Forms.UserControl

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(EditMusic2))
        Me.SplitContainer1 = New System.Windows.Forms.SplitContainer()
        Me.tcaMenu = New Syncfusion.Windows.Forms.Tools.TabControlAdv()
        Me.tpEditpage = New Syncfusion.Windows.Forms.Tools.TabPageAdv()
        Me.pnlEdit = New System.Windows.Forms.Panel()
        Me.toolStripAdjust = New System.Windows.Forms.ToolStrip()
        Me.tsRotate = New System.Windows.Forms.ToolStripButton()
        Me.tsCrop = New System.Windows.Forms.ToolStripButton()
        Me.tsAutoDeskew = New System.Windows.Forms.ToolStripButton()
        Me.tsAdjust = New System.Windows.Forms.ToolStripButton()
        Me.tsZoom = New System.Windows.Forms.ToolStripDropDownButton()
        Me.tsFitScreen = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsActual = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsZoomIn = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsZoomOut = New System.Windows.Forms.ToolStripMenuItem()
        Me.toolstripEdit = New System.Windows.Forms.ToolStrip()
        Me.tsUndo = New System.Windows.Forms.ToolStripButton()
        Me.tsRedo = New System.Windows.Forms.ToolStripButton()
        Me.toolstripSave = New System.Windows.Forms.ToolStrip()
        Me.tsUpdatePage = New System.Windows.Forms.ToolStripButton()
        Me.tsScan = New System.Windows.Forms.ToolStripButton()
        Me.tsSnapshot = New System.Windows.Forms.ToolStripButton()
        Me.tsAddPage = New System.Windows.Forms.ToolStripButton()
        Me.tsRepeat = New System.Windows.Forms.ToolStripButton()
        Me.tpPDF = New Syncfusion.Windows.Forms.Tools.TabPageAdv()
        Me.tcPDF = New System.Windows.Forms.TabControl()
        Me.TabPage6 = New System.Windows.Forms.TabPage()
        Me.SplitContainer2 = New System.Windows.Forms.SplitContainer()
        Me.BookmarksTree1 = New GdPicture14.BookmarksTree()
        Me.lvPage = New System.Windows.Forms.ListView()
        Me.ColumnHeader1 = CType(New System.Windows.Forms.ColumnHeader(),System.Windows.Forms.ColumnHeader)
        Me.tsPDFSelection = New System.Windows.Forms.ToolStrip()
        Me.tsbSelAllPages = New System.Windows.Forms.ToolStripButton()
        Me.tsbClearAllPages = New System.Windows.Forms.ToolStripButton()
        Me.tsPDF = New System.Windows.Forms.ToolStrip()
        Me.tsbFirst = New System.Windows.Forms.ToolStripButton()
        Me.tsbPrev = New System.Windows.Forms.ToolStripButton()
        Me.tsbNext = New System.Windows.Forms.ToolStripButton()
        Me.tsbLast = New System.Windows.Forms.ToolStripButton()
        Me.tsbSelCurrentPage = New System.Windows.Forms.ToolStripButton()
        Me.toolstripSelectPDF = New System.Windows.Forms.ToolStrip()
        Me.tsOpen = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator5 = New System.Windows.Forms.ToolStripSeparator()
        Me.tsbAddSelPDF = New System.Windows.Forms.ToolStripButton()
        Me.TabPage7 = New System.Windows.Forms.TabPage()
        Me.FlowLayoutPanel2 = New System.Windows.Forms.FlowLayoutPanel()
        Me.rbPDFgrey = New System.Windows.Forms.RadioButton()
        Me.rbPDFcolour = New System.Windows.Forms.RadioButton()
        Me.AutoLabel5 = New Syncfusion.Windows.Forms.Tools.AutoLabel()
        Me.cbaPDFdpi = New System.Windows.Forms.ComboBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.btnPreview = New System.Windows.Forms.Button()
        Me.gbGrey = New System.Windows.Forms.GroupBox()
        Me.AutoLabel2 = New Syncfusion.Windows.Forms.Tools.AutoLabel()
        Me.lblSoften = New System.Windows.Forms.Label()
        Me.Hsoften = New Syncfusion.Windows.Forms.Tools.TrackBarEx(0, 10)
        Me.tpScan = New Syncfusion.Windows.Forms.Tools.TabPageAdv()
        Me.tlpscan = New System.Windows.Forms.TableLayoutPanel()
        Me.cbaDPI = New System.Windows.Forms.ComboBox()
        Me.cbaTwain = New System.Windows.Forms.ComboBox()
        Me.FlowLayoutPanel1 = New System.Windows.Forms.FlowLayoutPanel()
        Me.rbScanGrey = New System.Windows.Forms.RadioButton()
        Me.rbScanColour = New System.Windows.Forms.RadioButton()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.FlowLayoutPanel4 = New System.Windows.Forms.FlowLayoutPanel()
        Me.rbTwain = New System.Windows.Forms.RadioButton()
        Me.rbWIA = New System.Windows.Forms.RadioButton()
        Me.tpWebcam = New Syncfusion.Windows.Forms.Tools.TabPageAdv()
        Me.tlpwebcam = New System.Windows.Forms.TableLayoutPanel()
        Me.cbWebCam = New System.Windows.Forms.ComboBox()
        Me.FlowLayoutPanel3 = New System.Windows.Forms.FlowLayoutPanel()
        Me.rbCamgrey = New System.Windows.Forms.RadioButton()
        Me.rbCamColour = New System.Windows.Forms.RadioButton()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.pviewer = New System.Windows.Forms.Panel()
        Me.lblNA = New System.Windows.Forms.Label()
        Me.tpImage = New Syncfusion.Windows.Forms.Tools.TabPageAdv()
        Me.btnImportImage = New System.Windows.Forms.Button()
        Me.ImageList1 = New System.Windows.Forms.ImageList(Me.components)
        Me.tpParts = New Syncfusion.Windows.Forms.Tools.TabPageAdv()
        Me.Panel2 = New System.Windows.Forms.Panel()
        Me.lbParts = New System.Windows.Forms.ListBox()
        Me.AutoLabel8 = New Syncfusion.Windows.Forms.Tools.AutoLabel()
        Me.ToolStrip2 = New System.Windows.Forms.ToolStrip()
        Me.tsAddPart = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator4 = New System.Windows.Forms.ToolStripSeparator()
        Me.tsChangePart = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator3 = New System.Windows.Forms.ToolStripSeparator()
        Me.tsDeletepart = New System.Windows.Forms.ToolStripButton()
        Me.pnlPart = New System.Windows.Forms.Panel()
        Me.lblPart = New System.Windows.Forms.Label()
        Me.Panel4 = New System.Windows.Forms.Panel()
        Me.PnlDisplayImg = New System.Windows.Forms.Panel()
        Me.ssPDF = New System.Windows.Forms.StatusStrip()
        Me.tssPDF = New System.Windows.Forms.ToolStripStatusLabel()
        Me.StatusStrip1 = New System.Windows.Forms.StatusStrip()
        Me.ToolStripStatusLabel1 = New System.Windows.Forms.ToolStripStatusLabel()
        Me.pnlPages = New System.Windows.Forms.Panel()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.ThumbnailEx1 = New GdPicture14.ThumbnailEx()
        Me.tsPages = New System.Windows.Forms.ToolStrip()
        Me.tsbDeletePage = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator()
        Me.tsbDuplicate = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator6 = New System.Windows.Forms.ToolStripSeparator()
        Me.tsbMovePage = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator2 = New System.Windows.Forms.ToolStripSeparator()
        Me.tsbMoveLeft = New System.Windows.Forms.ToolStripButton()
        Me.tsbMoveRight = New System.Windows.Forms.ToolStripButton()
        Me.ssThumbs = New System.Windows.Forms.StatusStrip()
        Me.tssFname = New System.Windows.Forms.ToolStripStatusLabel()
        Me.SplitContainer3 = New System.Windows.Forms.SplitContainer()
        Me.ToolStrip1 = New System.Windows.Forms.ToolStrip()
        Me.btnApply = New System.Windows.Forms.ToolStripButton()
        Me.tsbCancel = New System.Windows.Forms.ToolStripButton()
        Me.lblcontrast = New System.Windows.Forms.Label()
        Me.lblBrightness = New System.Windows.Forms.Label()
        Me.AutoLabel4 = New Syncfusion.Windows.Forms.Tools.AutoLabel()
        Me.tbContrast = New Syncfusion.Windows.Forms.Tools.TrackBarEx(-100, 100)
        Me.AutoLabel3 = New Syncfusion.Windows.Forms.Tools.AutoLabel()
        Me.tbBrightness = New Syncfusion.Windows.Forms.Tools.TrackBarEx(-100, 100)
        Me.tsCapture = New System.Windows.Forms.ToolStripButton()
        Me.tsAddCamPage = New System.Windows.Forms.ToolStripButton()
        Me.tsCaptureSave = New System.Windows.Forms.ToolStripButton()
        Me.pccAdjust = New Syncfusion.Windows.Forms.PopupControlContainer(Me.components)
        Me.popupMove = New Syncfusion.Windows.Forms.PopupControlContainer(Me.components)
        Me.tlpMovePage = New System.Windows.Forms.TableLayoutPanel()
        Me.btnStart = New System.Windows.Forms.Button()
        Me.lblMovePage = New System.Windows.Forms.Label()
        Me.cbBefore = New System.Windows.Forms.ComboBox()
        Me.cbAfter = New System.Windows.Forms.ComboBox()
        Me.btnCloseMove = New System.Windows.Forms.Button()
        Me.btnAfter = New System.Windows.Forms.Button()
        Me.btnBefore = New System.Windows.Forms.Button()
        Me.btnEnd = New System.Windows.Forms.Button()
        Me.pnlProgess = New System.Windows.Forms.Panel()
        Me.lblsongs = New System.Windows.Forms.Label()
        Me.PictureBox3 = New System.Windows.Forms.PictureBox()
        Me.lblOperation = New System.Windows.Forms.Label()
        Me.lblimpwait = New System.Windows.Forms.Label()
        Me.pbProcess = New System.Windows.Forms.ProgressBar()
        Me.btnCancel = New System.Windows.Forms.Button()
        CType(Me.SplitContainer1,System.ComponentModel.ISupportInitialize).BeginInit
        Me.SplitContainer1.Panel1.SuspendLayout
        Me.SplitContainer1.Panel2.SuspendLayout
        Me.SplitContainer1.SuspendLayout
        CType(Me.tcaMenu,System.ComponentModel.ISupportInitialize).BeginInit
        Me.tcaMenu.SuspendLayout
        Me.tpEditpage.SuspendLayout
        Me.pnlEdit.SuspendLayout
        Me.toolStripAdjust.SuspendLayout
        Me.toolstripEdit.SuspendLayout
        Me.toolstripSave.SuspendLayout
        Me.tpPDF.SuspendLayout
        Me.tcPDF.SuspendLayout
        Me.TabPage6.SuspendLayout
        CType(Me.SplitContainer2,System.ComponentModel.ISupportInitialize).BeginInit
        Me.SplitContainer2.Panel1.SuspendLayout
        Me.SplitContainer2.Panel2.SuspendLayout
        Me.SplitContainer2.SuspendLayout
        Me.tsPDFSelection.SuspendLayout
        Me.tsPDF.SuspendLayout
        Me.toolstripSelectPDF.SuspendLayout
        Me.TabPage7.SuspendLayout
        Me.FlowLayoutPanel2.SuspendLayout
        Me.gbGrey.SuspendLayout
        Me.tpScan.SuspendLayout
        Me.tlpscan.SuspendLayout
        Me.FlowLayoutPanel1.SuspendLayout
        Me.GroupBox1.SuspendLayout
        Me.FlowLayoutPanel4.SuspendLayout
        Me.tpWebcam.SuspendLayout
        Me.tlpwebcam.SuspendLayout
        Me.FlowLayoutPanel3.SuspendLayout
        Me.pviewer.SuspendLayout
        Me.tpImage.SuspendLayout
        Me.tpParts.SuspendLayout
        Me.Panel2.SuspendLayout
        Me.ToolStrip2.SuspendLayout
        Me.pnlPart.SuspendLayout
        Me.Panel4.SuspendLayout
        Me.ssPDF.SuspendLayout
        Me.StatusStrip1.SuspendLayout
        Me.pnlPages.SuspendLayout
        Me.Panel1.SuspendLayout
        Me.tsPages.SuspendLayout
        Me.ssThumbs.SuspendLayout
        CType(Me.SplitContainer3,System.ComponentModel.ISupportInitialize).BeginInit
        Me.SplitContainer3.Panel1.SuspendLayout
        Me.SplitContainer3.SuspendLayout
        Me.ToolStrip1.SuspendLayout
        Me.pccAdjust.SuspendLayout
        Me.popupMove.SuspendLayout
        Me.tlpMovePage.SuspendLayout
        Me.pnlProgess.SuspendLayout
        CType(Me.PictureBox3,System.ComponentModel.ISupportInitialize).BeginInit
        Me.SuspendLayout
        '
        'SplitContainer1
        '
        Me.SplitContainer1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        resources.ApplyResources(Me.SplitContainer1, "SplitContainer1")
        Me.SplitContainer1.FixedPanel = System.Windows.Forms.FixedPanel.Panel1
        Me.SplitContainer1.Name = "SplitContainer1"
        '
        'SplitContainer1.Panel1
        '
        Me.SplitContainer1.Panel1.Controls.Add(Me.tcaMenu)
        Me.SplitContainer1.Panel1.Controls.Add(Me.pnlPart)
        '
        'SplitContainer1.Panel2
        '
        Me.SplitContainer1.Panel2.Controls.Add(Me.Panel4)
        Me.SplitContainer1.Panel2.Controls.Add(Me.pnlPages)
        '
        'tcaMenu
        '
        Me.tcaMenu.ActiveTabColor = System.Drawing.SystemColors.ButtonHighlight
        Me.tcaMenu.BeforeTouchSize = New System.Drawing.Size(290, 595)
        Me.tcaMenu.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.tcaMenu.Controls.Add(Me.tpEditpage)
        Me.tcaMenu.Controls.Add(Me.tpPDF)
        Me.tcaMenu.Controls.Add(Me.tpScan)
        Me.tcaMenu.Controls.Add(Me.tpWebcam)
        Me.tcaMenu.Controls.Add(Me.tpImage)
        Me.tcaMenu.Controls.Add(Me.tpParts)
        resources.ApplyResources(Me.tcaMenu, "tcaMenu")
        Me.tcaMenu.EnableTouchMode = true
        Me.tcaMenu.FocusOnTabClick = false
        Me.tcaMenu.ImageList = Me.ImageList1
        Me.tcaMenu.InactiveTabColor = System.Drawing.SystemColors.Control
        Me.tcaMenu.MultilineText = true
        Me.tcaMenu.Name = "tcaMenu"
        Me.tcaMenu.RotateTextWhenVertical = true
        Me.tcaMenu.SizeMode = Syncfusion.Windows.Forms.Tools.TabSizeMode.Fixed
        Me.tcaMenu.TabStyle = GetType(Syncfusion.Windows.Forms.Tools.TabRenderer2D)
        Me.tcaMenu.ThemeName = "TabRenderer2D"
        '
        'tpEditpage
        '
        Me.tpEditpage.Controls.Add(Me.pnlEdit)
        Me.tpEditpage.Image = Nothing
        Me.tpEditpage.ImageSize = New System.Drawing.Size(16, 16)
        resources.ApplyResources(Me.tpEditpage, "tpEditpage")
        Me.tpEditpage.Name = "tpEditpage"
        Me.tpEditpage.ShowCloseButton = true
        Me.tpEditpage.ThemesEnabled = false
        '
        'pnlEdit
        '
        resources.ApplyResources(Me.pnlEdit, "pnlEdit")
        Me.pnlEdit.Controls.Add(Me.toolStripAdjust)
        Me.pnlEdit.Controls.Add(Me.toolstripEdit)
        Me.pnlEdit.Controls.Add(Me.toolstripSave)
        Me.pnlEdit.Name = "pnlEdit"
        '
        'toolStripAdjust
        '
        Me.toolStripAdjust.BackColor = System.Drawing.Color.Transparent
        Me.toolStripAdjust.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.toolStripAdjust.ImageScalingSize = New System.Drawing.Size(32, 32)
        Me.toolStripAdjust.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsRotate, Me.tsCrop, Me.tsAutoDeskew, Me.tsAdjust, Me.tsZoom})
        Me.toolStripAdjust.LayoutStyle = System.Windows.Forms.ToolStripLayoutStyle.VerticalStackWithOverflow
        resources.ApplyResources(Me.toolStripAdjust, "toolStripAdjust")
        Me.toolStripAdjust.Name = "toolStripAdjust"
        '
        'tsRotate
        '
        Me.tsRotate.AutoToolTip = false
        resources.ApplyResources(Me.tsRotate, "tsRotate")
        Me.tsRotate.Name = "tsRotate"
        '
        'tsCrop
        '
        resources.ApplyResources(Me.tsCrop, "tsCrop")
        Me.tsCrop.Margin = New System.Windows.Forms.Padding(0, 1, 10, 2)
        Me.tsCrop.Name = "tsCrop"
        '
        'tsAutoDeskew
        '
        Me.tsAutoDeskew.AutoToolTip = false
        resources.ApplyResources(Me.tsAutoDeskew, "tsAutoDeskew")
        Me.tsAutoDeskew.Name = "tsAutoDeskew"
        '
        'tsAdjust
        '
        resources.ApplyResources(Me.tsAdjust, "tsAdjust")
        Me.tsAdjust.Name = "tsAdjust"
        '
        'tsZoom
        '
        Me.tsZoom.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsFitScreen, Me.tsActual, Me.tsZoomIn, Me.tsZoomOut})
        resources.ApplyResources(Me.tsZoom, "tsZoom")
        Me.tsZoom.Margin = New System.Windows.Forms.Padding(0, 1, 0, 10)
        Me.tsZoom.Name = "tsZoom"
        '
        'tsFitScreen
        '
        resources.ApplyResources(Me.tsFitScreen, "tsFitScreen")
        Me.tsFitScreen.Name = "tsFitScreen"
        '
        'tsActual
        '
        resources.ApplyResources(Me.tsActual, "tsActual")
        Me.tsActual.Name = "tsActual"
        '
        'tsZoomIn
        '
        resources.ApplyResources(Me.tsZoomIn, "tsZoomIn")
        Me.tsZoomIn.Name = "tsZoomIn"
        '
        'tsZoomOut
        '
        resources.ApplyResources(Me.tsZoomOut, "tsZoomOut")
        Me.tsZoomOut.Name = "tsZoomOut"
        '
        'toolstripEdit
        '
        Me.toolstripEdit.BackColor = System.Drawing.Color.Transparent
        Me.toolstripEdit.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.toolstripEdit.ImageScalingSize = New System.Drawing.Size(32, 32)
        Me.toolstripEdit.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsUndo, Me.tsRedo})
        Me.toolstripEdit.LayoutStyle = System.Windows.Forms.ToolStripLayoutStyle.Flow
        resources.ApplyResources(Me.toolstripEdit, "toolstripEdit")
        Me.toolstripEdit.Name = "toolstripEdit"
        '
        'tsUndo
        '
        resources.ApplyResources(Me.tsUndo, "tsUndo")
        Me.tsUndo.Margin = New System.Windows.Forms.Padding(0, 1, 10, 2)
        Me.tsUndo.Name = "tsUndo"
        '
        'tsRedo
        '
        resources.ApplyResources(Me.tsRedo, "tsRedo")
        Me.tsRedo.Margin = New System.Windows.Forms.Padding(0, 1, 10, 2)
        Me.tsRedo.Name = "tsRedo"
        '
        'toolstripSave
        '
        Me.toolstripSave.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.toolstripSave.ImageScalingSize = New System.Drawing.Size(32, 32)
        Me.toolstripSave.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsUpdatePage, Me.tsScan, Me.tsSnapshot, Me.tsAddPage, Me.tsRepeat})
        Me.toolstripSave.LayoutStyle = System.Windows.Forms.ToolStripLayoutStyle.Flow
        resources.ApplyResources(Me.toolstripSave, "toolstripSave")
        Me.toolstripSave.Name = "toolstripSave"
        '
        'tsUpdatePage
        '
        Me.tsUpdatePage.AutoToolTip = false
        resources.ApplyResources(Me.tsUpdatePage, "tsUpdatePage")
        Me.tsUpdatePage.Name = "tsUpdatePage"
        '
        'tsScan
        '
        resources.ApplyResources(Me.tsScan, "tsScan")
        Me.tsScan.Name = "tsScan"
        '
        'tsSnapshot
        '
        resources.ApplyResources(Me.tsSnapshot, "tsSnapshot")
        Me.tsSnapshot.Name = "tsSnapshot"
        '
        'tsAddPage
        '
        resources.ApplyResources(Me.tsAddPage, "tsAddPage")
        Me.tsAddPage.Name = "tsAddPage"
        '
        'tsRepeat
        '
        resources.ApplyResources(Me.tsRepeat, "tsRepeat")
        Me.tsRepeat.Name = "tsRepeat"
        '
        'tpPDF
        '
        Me.tpPDF.Controls.Add(Me.tcPDF)
        Me.tpPDF.Image = Nothing
        resources.ApplyResources(Me.tpPDF, "tpPDF")
        Me.tpPDF.ImageSize = New System.Drawing.Size(16, 16)
        Me.tpPDF.Name = "tpPDF"
        Me.tpPDF.ShowCloseButton = true
        Me.tpPDF.ThemesEnabled = false
        '
        'tcPDF
        '
        Me.tcPDF.Controls.Add(Me.TabPage6)
        Me.tcPDF.Controls.Add(Me.TabPage7)
        resources.ApplyResources(Me.tcPDF, "tcPDF")
        Me.tcPDF.Name = "tcPDF"
        Me.tcPDF.SelectedIndex = 0
        Me.tcPDF.SizeMode = System.Windows.Forms.TabSizeMode.FillToRight
        '
        'TabPage6
        '
        Me.TabPage6.Controls.Add(Me.SplitContainer2)
        Me.TabPage6.Controls.Add(Me.tsPDF)
        Me.TabPage6.Controls.Add(Me.toolstripSelectPDF)
        resources.ApplyResources(Me.TabPage6, "TabPage6")
        Me.TabPage6.Name = "TabPage6"
        Me.TabPage6.UseVisualStyleBackColor = true
        '
        'SplitContainer2
        '
        resources.ApplyResources(Me.SplitContainer2, "SplitContainer2")
        Me.SplitContainer2.Name = "SplitContainer2"
        '
        'SplitContainer2.Panel1
        '
        Me.SplitContainer2.Panel1.Controls.Add(Me.BookmarksTree1)
        Me.SplitContainer2.Panel1Collapsed = true
        '
        'SplitContainer2.Panel2
        '
        Me.SplitContainer2.Panel2.Controls.Add(Me.lvPage)
        Me.SplitContainer2.Panel2.Controls.Add(Me.tsPDFSelection)
        '
        'BookmarksTree1
        '
        Me.BookmarksTree1.AutoGenerate = true
        Me.BookmarksTree1.BackColor = System.Drawing.SystemColors.Control
        Me.BookmarksTree1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.BookmarksTree1.DisableZoomDestination = false
        resources.ApplyResources(Me.BookmarksTree1, "BookmarksTree1")
        Me.BookmarksTree1.FontName = "Helvetica"
        Me.BookmarksTree1.FontSize = 9!
        Me.BookmarksTree1.GdViewer = Nothing
        Me.BookmarksTree1.ItemHeight = 20
        Me.BookmarksTree1.Name = "BookmarksTree1"
        Me.BookmarksTree1.RightToLeftLayout = false
        '
        'lvPage
        '
        Me.lvPage.CheckBoxes = true
        Me.lvPage.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ColumnHeader1})
        resources.ApplyResources(Me.lvPage, "lvPage")
        Me.lvPage.HideSelection = false
        Me.lvPage.Name = "lvPage"
        Me.lvPage.TileSize = New System.Drawing.Size(30, 30)
        Me.lvPage.UseCompatibleStateImageBehavior = false
        Me.lvPage.View = System.Windows.Forms.View.Details
        '
        'ColumnHeader1
        '
        resources.ApplyResources(Me.ColumnHeader1, "ColumnHeader1")
        '
        'tsPDFSelection
        '
        Me.tsPDFSelection.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.tsPDFSelection.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsbSelAllPages, Me.tsbClearAllPages})
        Me.tsPDFSelection.LayoutStyle = System.Windows.Forms.ToolStripLayoutStyle.Flow
        resources.ApplyResources(Me.tsPDFSelection, "tsPDFSelection")
        Me.tsPDFSelection.Name = "tsPDFSelection"
        '
        'tsbSelAllPages
        '
        Me.tsbSelAllPages.AutoToolTip = false
        resources.ApplyResources(Me.tsbSelAllPages, "tsbSelAllPages")
        Me.tsbSelAllPages.Margin = New System.Windows.Forms.Padding(0)
        Me.tsbSelAllPages.Name = "tsbSelAllPages"
        '
        'tsbClearAllPages
        '
        resources.ApplyResources(Me.tsbClearAllPages, "tsbClearAllPages")
        Me.tsbClearAllPages.Name = "tsbClearAllPages"
        '
        'tsPDF
        '
        Me.tsPDF.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsbFirst, Me.tsbPrev, Me.tsbNext, Me.tsbLast, Me.tsbSelCurrentPage})
        Me.tsPDF.LayoutStyle = System.Windows.Forms.ToolStripLayoutStyle.Flow
        resources.ApplyResources(Me.tsPDF, "tsPDF")
        Me.tsPDF.Name = "tsPDF"
        '
        'tsbFirst
        '
        resources.ApplyResources(Me.tsbFirst, "tsbFirst")
        Me.tsbFirst.AutoToolTip = false
        Me.tsbFirst.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsbFirst.Margin = New System.Windows.Forms.Padding(10, 1, 0, 2)
        Me.tsbFirst.Name = "tsbFirst"
        '
        'tsbPrev
        '
        resources.ApplyResources(Me.tsbPrev, "tsbPrev")
        Me.tsbPrev.AutoToolTip = false
        Me.tsbPrev.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsbPrev.Name = "tsbPrev"
        '
        'tsbNext
        '
        resources.ApplyResources(Me.tsbNext, "tsbNext")
        Me.tsbNext.AutoToolTip = false
        Me.tsbNext.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsbNext.Name = "tsbNext"
        '
        'tsbLast
        '
        resources.ApplyResources(Me.tsbLast, "tsbLast")
        Me.tsbLast.AutoToolTip = false
        Me.tsbLast.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsbLast.Name = "tsbLast"
        '
        'tsbSelCurrentPage
        '
        Me.tsbSelCurrentPage.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        Me.tsbSelCurrentPage.AutoToolTip = false
        Me.tsbSelCurrentPage.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        resources.ApplyResources(Me.tsbSelCurrentPage, "tsbSelCurrentPage")
        Me.tsbSelCurrentPage.Name = "tsbSelCurrentPage"
        '
        'toolstripSelectPDF
        '
        Me.toolstripSelectPDF.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.toolstripSelectPDF.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsOpen, Me.ToolStripSeparator5, Me.tsbAddSelPDF})
        resources.ApplyResources(Me.toolstripSelectPDF, "toolstripSelectPDF")
        Me.toolstripSelectPDF.Name = "toolstripSelectPDF"
        '
        'tsOpen
        '
        resources.ApplyResources(Me.tsOpen, "tsOpen")
        Me.tsOpen.Margin = New System.Windows.Forms.Padding(0)
        Me.tsOpen.Name = "tsOpen"
        '
        'ToolStripSeparator5
        '
        Me.ToolStripSeparator5.Name = "ToolStripSeparator5"
        resources.ApplyResources(Me.ToolStripSeparator5, "ToolStripSeparator5")
        '
        'tsbAddSelPDF
        '
        resources.ApplyResources(Me.tsbAddSelPDF, "tsbAddSelPDF")
        Me.tsbAddSelPDF.Name = "tsbAddSelPDF"
        '
        'TabPage7
        '
        Me.TabPage7.Controls.Add(Me.FlowLayoutPanel2)
        Me.TabPage7.Controls.Add(Me.AutoLabel5)
        Me.TabPage7.Controls.Add(Me.cbaPDFdpi)
        Me.TabPage7.Controls.Add(Me.Label2)
        Me.TabPage7.Controls.Add(Me.btnPreview)
        Me.TabPage7.Controls.Add(Me.gbGrey)
        resources.ApplyResources(Me.TabPage7, "TabPage7")
        Me.TabPage7.Name = "TabPage7"
        Me.TabPage7.UseVisualStyleBackColor = true
        '
        'FlowLayoutPanel2
        '
        resources.ApplyResources(Me.FlowLayoutPanel2, "FlowLayoutPanel2")
        Me.FlowLayoutPanel2.Controls.Add(Me.rbPDFgrey)
        Me.FlowLayoutPanel2.Controls.Add(Me.rbPDFcolour)
        Me.FlowLayoutPanel2.Name = "FlowLayoutPanel2"
        '
        'rbPDFgrey
        '
        resources.ApplyResources(Me.rbPDFgrey, "rbPDFgrey")
        Me.rbPDFgrey.Checked = true
        Me.rbPDFgrey.Name = "rbPDFgrey"
        Me.rbPDFgrey.TabStop = true
        Me.rbPDFgrey.UseVisualStyleBackColor = true
        '
        'rbPDFcolour
        '
        resources.ApplyResources(Me.rbPDFcolour, "rbPDFcolour")
        Me.rbPDFcolour.Name = "rbPDFcolour"
        Me.rbPDFcolour.TabStop = true
        Me.rbPDFcolour.UseVisualStyleBackColor = true
        '
        'AutoLabel5
        '
        resources.ApplyResources(Me.AutoLabel5, "AutoLabel5")
        Me.AutoLabel5.Name = "AutoLabel5"
        Me.AutoLabel5.Position = Syncfusion.Windows.Forms.Tools.AutoLabelPosition.Left
        '
        'cbaPDFdpi
        '
        Me.cbaPDFdpi.BackColor = System.Drawing.SystemColors.Window
        Me.cbaPDFdpi.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        resources.ApplyResources(Me.cbaPDFdpi, "cbaPDFdpi")
        Me.cbaPDFdpi.FormattingEnabled = true
        Me.cbaPDFdpi.Items.AddRange(New Object() {resources.GetString("cbaPDFdpi.Items"), resources.GetString("cbaPDFdpi.Items1"), resources.GetString("cbaPDFdpi.Items2"), resources.GetString("cbaPDFdpi.Items3"), resources.GetString("cbaPDFdpi.Items4"), resources.GetString("cbaPDFdpi.Items5")})
        Me.cbaPDFdpi.Name = "cbaPDFdpi"
        '
        'Label2
        '
        resources.ApplyResources(Me.Label2, "Label2")
        Me.Label2.ForeColor = System.Drawing.Color.Navy
        Me.Label2.Name = "Label2"
        '
        'btnPreview
        '
        resources.ApplyResources(Me.btnPreview, "btnPreview")
        Me.btnPreview.Image = My.Resources.Resources.fullscreen_16
        Me.btnPreview.Name = "btnPreview"
        Me.btnPreview.UseVisualStyleBackColor = true
        '
        'gbGrey
        '
        resources.ApplyResources(Me.gbGrey, "gbGrey")
        Me.gbGrey.Controls.Add(Me.AutoLabel2)
        Me.gbGrey.Controls.Add(Me.Hsoften)
        Me.gbGrey.Controls.Add(Me.lblSoften)
        Me.gbGrey.Name = "gbGrey"
        Me.gbGrey.TabStop = false
        '
        'AutoLabel2
        '
        Me.AutoLabel2.DX = -50
        Me.AutoLabel2.DY = 1
        Me.AutoLabel2.LabeledControl = Me.lblSoften
        resources.ApplyResources(Me.AutoLabel2, "AutoLabel2")
        Me.AutoLabel2.Name = "AutoLabel2"
        '
        'lblSoften
        '
        resources.ApplyResources(Me.lblSoften, "lblSoften")
        Me.lblSoften.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblSoften.Name = "lblSoften"
        '
        'Hsoften
        '
        Me.Hsoften.BackColor = System.Drawing.Color.White
        Me.Hsoften.BeforeTouchSize = New System.Drawing.Size(252, 20)
        Me.Hsoften.ChannelHeight = 7
        Me.Hsoften.DecreaseButtonSize = New System.Drawing.Size(21, 21)
        Me.Hsoften.EnableTouchMode = true
        Me.Hsoften.IncreaseButtonSize = New System.Drawing.Size(24, 24)
        Me.Hsoften.LargeChange = 1
        resources.ApplyResources(Me.Hsoften, "Hsoften")
        Me.Hsoften.Name = "Hsoften"
        Me.Hsoften.SliderSize = New System.Drawing.Size(16, 21)
        Me.Hsoften.Style = Syncfusion.Windows.Forms.Tools.TrackBarEx.Theme.Office2007
        Me.Hsoften.ThemeName = "Metro"
        Me.Hsoften.TimerInterval = 100
        Me.Hsoften.Value = 3
        '
        'tpScan
        '
        resources.ApplyResources(Me.tpScan, "tpScan")
        Me.tpScan.Controls.Add(Me.tlpscan)
        Me.tpScan.Image = Nothing
        Me.tpScan.ImageSize = New System.Drawing.Size(16, 16)
        Me.tpScan.Name = "tpScan"
        Me.tpScan.ShowCloseButton = true
        Me.tpScan.ThemesEnabled = false
        '
        'tlpscan
        '
        resources.ApplyResources(Me.tlpscan, "tlpscan")
        Me.tlpscan.Controls.Add(Me.cbaDPI, 1, 3)
        Me.tlpscan.Controls.Add(Me.cbaTwain, 0, 1)
        Me.tlpscan.Controls.Add(Me.FlowLayoutPanel1, 0, 2)
        Me.tlpscan.Controls.Add(Me.Label3, 0, 3)
        Me.tlpscan.Controls.Add(Me.GroupBox1, 0, 0)
        Me.tlpscan.Name = "tlpscan"
        '
        'cbaDPI
        '
        Me.cbaDPI.BackColor = System.Drawing.SystemColors.Window
        Me.cbaDPI.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        resources.ApplyResources(Me.cbaDPI, "cbaDPI")
        Me.cbaDPI.FormattingEnabled = true
        Me.cbaDPI.Items.AddRange(New Object() {resources.GetString("cbaDPI.Items"), resources.GetString("cbaDPI.Items1"), resources.GetString("cbaDPI.Items2"), resources.GetString("cbaDPI.Items3"), resources.GetString("cbaDPI.Items4"), resources.GetString("cbaDPI.Items5")})
        Me.cbaDPI.Name = "cbaDPI"
        '
        'cbaTwain
        '
        Me.tlpscan.SetColumnSpan(Me.cbaTwain, 2)
        Me.cbaTwain.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        resources.ApplyResources(Me.cbaTwain, "cbaTwain")
        Me.cbaTwain.FormattingEnabled = true
        Me.cbaTwain.Name = "cbaTwain"
        '
        'FlowLayoutPanel1
        '
        resources.ApplyResources(Me.FlowLayoutPanel1, "FlowLayoutPanel1")
        Me.tlpscan.SetColumnSpan(Me.FlowLayoutPanel1, 2)
        Me.FlowLayoutPanel1.Controls.Add(Me.rbScanGrey)
        Me.FlowLayoutPanel1.Controls.Add(Me.rbScanColour)
        Me.FlowLayoutPanel1.Name = "FlowLayoutPanel1"
        '
        'rbScanGrey
        '
        resources.ApplyResources(Me.rbScanGrey, "rbScanGrey")
        Me.rbScanGrey.Checked = true
        Me.rbScanGrey.Name = "rbScanGrey"
        Me.rbScanGrey.TabStop = true
        Me.rbScanGrey.UseVisualStyleBackColor = true
        '
        'rbScanColour
        '
        resources.ApplyResources(Me.rbScanColour, "rbScanColour")
        Me.rbScanColour.Name = "rbScanColour"
        Me.rbScanColour.TabStop = true
        Me.rbScanColour.UseVisualStyleBackColor = true
        '
        'Label3
        '
        resources.ApplyResources(Me.Label3, "Label3")
        Me.Label3.Name = "Label3"
        '
        'GroupBox1
        '
        resources.ApplyResources(Me.GroupBox1, "GroupBox1")
        Me.tlpscan.SetColumnSpan(Me.GroupBox1, 2)
        Me.GroupBox1.Controls.Add(Me.FlowLayoutPanel4)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.TabStop = false
        '
        'FlowLayoutPanel4
        '
        resources.ApplyResources(Me.FlowLayoutPanel4, "FlowLayoutPanel4")
        Me.FlowLayoutPanel4.Controls.Add(Me.rbTwain)
        Me.FlowLayoutPanel4.Controls.Add(Me.rbWIA)
        Me.FlowLayoutPanel4.Name = "FlowLayoutPanel4"
        '
        'rbTwain
        '
        resources.ApplyResources(Me.rbTwain, "rbTwain")
        Me.rbTwain.Checked = true
        Me.rbTwain.Name = "rbTwain"
        Me.rbTwain.TabStop = true
        Me.rbTwain.UseVisualStyleBackColor = true
        '
        'rbWIA
        '
        resources.ApplyResources(Me.rbWIA, "rbWIA")
        Me.rbWIA.Name = "rbWIA"
        Me.rbWIA.UseVisualStyleBackColor = true
        '
        'tpWebcam
        '
        Me.tpWebcam.Controls.Add(Me.tlpwebcam)
        Me.tpWebcam.Image = Nothing
        resources.ApplyResources(Me.tpWebcam, "tpWebcam")
        Me.tpWebcam.ImageSize = New System.Drawing.Size(16, 16)
        Me.tpWebcam.Name = "tpWebcam"
        Me.tpWebcam.ShowCloseButton = true
        Me.tpWebcam.ThemesEnabled = false
        '
        'tlpwebcam
        '
        resources.ApplyResources(Me.tlpwebcam, "tlpwebcam")
        Me.tlpwebcam.Controls.Add(Me.cbWebCam, 0, 1)
        Me.tlpwebcam.Controls.Add(Me.FlowLayoutPanel3, 0, 3)
        Me.tlpwebcam.Controls.Add(Me.Label4, 0, 0)
        Me.tlpwebcam.Controls.Add(Me.pviewer, 0, 2)
        Me.tlpwebcam.Name = "tlpwebcam"
        '
        'cbWebCam
        '
        resources.ApplyResources(Me.cbWebCam, "cbWebCam")
        Me.tlpwebcam.SetColumnSpan(Me.cbWebCam, 2)
        Me.cbWebCam.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbWebCam.FormattingEnabled = true
        Me.cbWebCam.Name = "cbWebCam"
        '
        'FlowLayoutPanel3
        '
        resources.ApplyResources(Me.FlowLayoutPanel3, "FlowLayoutPanel3")
        Me.tlpwebcam.SetColumnSpan(Me.FlowLayoutPanel3, 2)
        Me.FlowLayoutPanel3.Controls.Add(Me.rbCamgrey)
        Me.FlowLayoutPanel3.Controls.Add(Me.rbCamColour)
        Me.FlowLayoutPanel3.Name = "FlowLayoutPanel3"
        '
        'rbCamgrey
        '
        resources.ApplyResources(Me.rbCamgrey, "rbCamgrey")
        Me.rbCamgrey.Checked = true
        Me.rbCamgrey.Name = "rbCamgrey"
        Me.rbCamgrey.TabStop = true
        Me.rbCamgrey.UseVisualStyleBackColor = true
        '
        'rbCamColour
        '
        resources.ApplyResources(Me.rbCamColour, "rbCamColour")
        Me.rbCamColour.Name = "rbCamColour"
        Me.rbCamColour.TabStop = true
        Me.rbCamColour.UseVisualStyleBackColor = true
        '
        'Label4
        '
        resources.ApplyResources(Me.Label4, "Label4")
        Me.tlpwebcam.SetColumnSpan(Me.Label4, 2)
        Me.Label4.Name = "Label4"
        '
        'pviewer
        '
        resources.ApplyResources(Me.pviewer, "pviewer")
        Me.tlpwebcam.SetColumnSpan(Me.pviewer, 2)
        Me.pviewer.Controls.Add(Me.lblNA)
        Me.pviewer.Name = "pviewer"
        '
        'lblNA
        '
        resources.ApplyResources(Me.lblNA, "lblNA")
        Me.lblNA.Name = "lblNA"
        '
        'tpImage
        '
        Me.tpImage.Controls.Add(Me.btnImportImage)
        Me.tpImage.Image = Nothing
        resources.ApplyResources(Me.tpImage, "tpImage")
        Me.tpImage.ImageSize = New System.Drawing.Size(16, 16)
        Me.tpImage.Name = "tpImage"
        Me.tpImage.ShowCloseButton = true
        Me.tpImage.ThemesEnabled = false
        '
        'btnImportImage
        '
        resources.ApplyResources(Me.btnImportImage, "btnImportImage")
        Me.btnImportImage.ImageList = Me.ImageList1
        Me.btnImportImage.Name = "btnImportImage"
        Me.btnImportImage.UseVisualStyleBackColor = true
        '
        'ImageList1
        '
        Me.ImageList1.ImageStream = CType(resources.GetObject("ImageList1.ImageStream"),System.Windows.Forms.ImageListStreamer)
        Me.ImageList1.TransparentColor = System.Drawing.Color.Transparent
        Me.ImageList1.Images.SetKeyName(0, "Music_Note_Single_48.png")
        Me.ImageList1.Images.SetKeyName(1, "Import.png")
        Me.ImageList1.Images.SetKeyName(2, "S500A3B-003.png")
        Me.ImageList1.Images.SetKeyName(3, "scanner.ico")
        Me.ImageList1.Images.SetKeyName(4, "generic_picture.png")
        Me.ImageList1.Images.SetKeyName(5, "movepage.ico")
        Me.ImageList1.Images.SetKeyName(6, "goback2.png")
        Me.ImageList1.Images.SetKeyName(7, "edit_song_blue1_32.png")
        Me.ImageList1.Images.SetKeyName(8, "PDF3.png")
        '
        'tpParts
        '
        Me.tpParts.Controls.Add(Me.Panel2)
        Me.tpParts.Controls.Add(Me.ToolStrip2)
        Me.tpParts.Image = Nothing
        Me.tpParts.ImageSize = New System.Drawing.Size(16, 16)
        resources.ApplyResources(Me.tpParts, "tpParts")
        Me.tpParts.Name = "tpParts"
        Me.tpParts.ShowCloseButton = true
        Me.tpParts.ThemesEnabled = false
        '
        'Panel2
        '
        Me.Panel2.Controls.Add(Me.lbParts)
        Me.Panel2.Controls.Add(Me.AutoLabel8)
        resources.ApplyResources(Me.Panel2, "Panel2")
        Me.Panel2.Name = "Panel2"
        '
        'lbParts
        '
        resources.ApplyResources(Me.lbParts, "lbParts")
        Me.lbParts.FormattingEnabled = true
        Me.lbParts.Name = "lbParts"
        '
        'AutoLabel8
        '
        Me.AutoLabel8.DY = -20
        resources.ApplyResources(Me.AutoLabel8, "AutoLabel8")
        Me.AutoLabel8.LabeledControl = Me.lbParts
        Me.AutoLabel8.Name = "AutoLabel8"
        Me.AutoLabel8.Position = Syncfusion.Windows.Forms.Tools.AutoLabelPosition.Left
        '
        'ToolStrip2
        '
        resources.ApplyResources(Me.ToolStrip2, "ToolStrip2")
        Me.ToolStrip2.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsAddPart, Me.ToolStripSeparator4, Me.tsChangePart, Me.ToolStripSeparator3, Me.tsDeletepart})
        Me.ToolStrip2.LayoutStyle = System.Windows.Forms.ToolStripLayoutStyle.Flow
        Me.ToolStrip2.Name = "ToolStrip2"
        '
        'tsAddPart
        '
        Me.tsAddPart.AutoToolTip = false
        Me.tsAddPart.Image = My.Resources.Resources.add_song_blue2_32
        resources.ApplyResources(Me.tsAddPart, "tsAddPart")
        Me.tsAddPart.Name = "tsAddPart"
        '
        'ToolStripSeparator4
        '
        resources.ApplyResources(Me.ToolStripSeparator4, "ToolStripSeparator4")
        Me.ToolStripSeparator4.Name = "ToolStripSeparator4"
        '
        'tsChangePart
        '
        Me.tsChangePart.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        resources.ApplyResources(Me.tsChangePart, "tsChangePart")
        Me.tsChangePart.Name = "tsChangePart"
        '
        'ToolStripSeparator3
        '
        resources.ApplyResources(Me.ToolStripSeparator3, "ToolStripSeparator3")
        Me.ToolStripSeparator3.Name = "ToolStripSeparator3"
        '
        'tsDeletepart
        '
        Me.tsDeletepart.Image = My.Resources.Resources.deletesm
        resources.ApplyResources(Me.tsDeletepart, "tsDeletepart")
        Me.tsDeletepart.Name = "tsDeletepart"
        '
        'pnlPart
        '
        resources.ApplyResources(Me.pnlPart, "pnlPart")
        Me.pnlPart.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.pnlPart.Controls.Add(Me.lblPart)
        Me.pnlPart.Name = "pnlPart"
        '
        'lblPart
        '
        resources.ApplyResources(Me.lblPart, "lblPart")
        Me.lblPart.Name = "lblPart"
        '
        'Panel4
        '
        Me.Panel4.Controls.Add(Me.PnlDisplayImg)
        Me.Panel4.Controls.Add(Me.ssPDF)
        Me.Panel4.Controls.Add(Me.StatusStrip1)
        resources.ApplyResources(Me.Panel4, "Panel4")
        Me.Panel4.Name = "Panel4"
        '
        'PnlDisplayImg
        '
        Me.PnlDisplayImg.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        resources.ApplyResources(Me.PnlDisplayImg, "PnlDisplayImg")
        Me.PnlDisplayImg.Name = "PnlDisplayImg"
        '
        'ssPDF
        '
        Me.ssPDF.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tssPDF})
        resources.ApplyResources(Me.ssPDF, "ssPDF")
        Me.ssPDF.Name = "ssPDF"
        '
        'tssPDF
        '
        Me.tssPDF.Name = "tssPDF"
        resources.ApplyResources(Me.tssPDF, "tssPDF")
        '
        'StatusStrip1
        '
        resources.ApplyResources(Me.StatusStrip1, "StatusStrip1")
        Me.StatusStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripStatusLabel1})
        Me.StatusStrip1.Name = "StatusStrip1"
        '
        'ToolStripStatusLabel1
        '
        Me.ToolStripStatusLabel1.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        resources.ApplyResources(Me.ToolStripStatusLabel1, "ToolStripStatusLabel1")
        Me.ToolStripStatusLabel1.Name = "ToolStripStatusLabel1"
        Me.ToolStripStatusLabel1.Spring = true
        '
        'pnlPages
        '
        Me.pnlPages.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.pnlPages.Controls.Add(Me.Panel1)
        Me.pnlPages.Controls.Add(Me.tsPages)
        Me.pnlPages.Controls.Add(Me.ssThumbs)
        resources.ApplyResources(Me.pnlPages, "pnlPages")
        Me.pnlPages.Name = "pnlPages"
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.ThumbnailEx1)
        resources.ApplyResources(Me.Panel1, "Panel1")
        Me.Panel1.Name = "Panel1"
        '
        'ThumbnailEx1
        '
        Me.ThumbnailEx1.AllowDrop = true
        Me.ThumbnailEx1.AllowDropFiles = false
        Me.ThumbnailEx1.AllowMoveItems = false
        Me.ThumbnailEx1.BackColor = System.Drawing.SystemColors.Control
        Me.ThumbnailEx1.CheckBoxes = false
        Me.ThumbnailEx1.CheckBoxesMarginLeft = 0
        Me.ThumbnailEx1.CheckBoxesMarginTop = 0
        Me.ThumbnailEx1.DefaultItemCheckState = false
        Me.ThumbnailEx1.DefaultItemTextPrefix = ""
        Me.ThumbnailEx1.DisplayAnnotations = true
        resources.ApplyResources(Me.ThumbnailEx1, "ThumbnailEx1")
        Me.ThumbnailEx1.EnableDropShadow = true
        Me.ThumbnailEx1.HorizontalTextAlignment = GdPicture14.TextAlignment.TextAlignmentCenter
        Me.ThumbnailEx1.HotTracking = false
        Me.ThumbnailEx1.LockGdViewerEvents = false
        Me.ThumbnailEx1.MultiSelect = false
        Me.ThumbnailEx1.Name = "ThumbnailEx1"
        Me.ThumbnailEx1.OwnDrop = true
        Me.ThumbnailEx1.PauseThumbsLoading = false
        Me.ThumbnailEx1.PdfIncreaseTextContrast = false
        Me.ThumbnailEx1.PreloadAllItems = true
        Me.ThumbnailEx1.RotateExif = true
        Me.ThumbnailEx1.SelectedThumbnailBackColor = System.Drawing.Color.FromArgb(CType(CType(51,Byte),Integer), CType(CType(153,Byte),Integer), CType(CType(255,Byte),Integer))
        Me.ThumbnailEx1.SelectedThumbnailBackColorAlpha = 100
        Me.ThumbnailEx1.ShowText = true
        Me.ThumbnailEx1.TextMarginLeft = 0
        Me.ThumbnailEx1.TextMarginTop = 0
        Me.ThumbnailEx1.ThumbnailAlignment = GdPicture14.ThumbnailAlignment.ThumbnailAlignmentHorizontal
        Me.ThumbnailEx1.ThumbnailBackColor = System.Drawing.Color.Gray
        Me.ThumbnailEx1.ThumbnailBorder = false
        Me.ThumbnailEx1.ThumbnailForeColor = System.Drawing.Color.Black
        Me.ThumbnailEx1.ThumbnailSize = New System.Drawing.Size(64, 64)
        Me.ThumbnailEx1.ThumbnailSpacing = New System.Drawing.Size(0, 0)
        Me.ThumbnailEx1.VerticalTextAlignment = GdPicture14.TextAlignment.TextAlignmentCenter
        '
        'tsPages
        '
        Me.tsPages.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.tsPages.ImageScalingSize = New System.Drawing.Size(32, 32)
        Me.tsPages.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsbDeletePage, Me.ToolStripSeparator1, Me.tsbDuplicate, Me.ToolStripSeparator6, Me.tsbMovePage, Me.ToolStripSeparator2, Me.tsbMoveLeft, Me.tsbMoveRight})
        resources.ApplyResources(Me.tsPages, "tsPages")
        Me.tsPages.Name = "tsPages"
        '
        'tsbDeletePage
        '
        Me.tsbDeletePage.Image = My.Resources.Resources.deletesm
        resources.ApplyResources(Me.tsbDeletePage, "tsbDeletePage")
        Me.tsbDeletePage.Margin = New System.Windows.Forms.Padding(0, 1, 5, 2)
        Me.tsbDeletePage.Name = "tsbDeletePage"
        '
        'ToolStripSeparator1
        '
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        resources.ApplyResources(Me.ToolStripSeparator1, "ToolStripSeparator1")
        '
        'tsbDuplicate
        '
        resources.ApplyResources(Me.tsbDuplicate, "tsbDuplicate")
        Me.tsbDuplicate.Margin = New System.Windows.Forms.Padding(5, 1, 5, 2)
        Me.tsbDuplicate.Name = "tsbDuplicate"
        '
        'ToolStripSeparator6
        '
        Me.ToolStripSeparator6.Name = "ToolStripSeparator6"
        resources.ApplyResources(Me.ToolStripSeparator6, "ToolStripSeparator6")
        '
        'tsbMovePage
        '
        resources.ApplyResources(Me.tsbMovePage, "tsbMovePage")
        Me.tsbMovePage.Margin = New System.Windows.Forms.Padding(5, 1, 5, 2)
        Me.tsbMovePage.Name = "tsbMovePage"
        '
        'ToolStripSeparator2
        '
        Me.ToolStripSeparator2.Name = "ToolStripSeparator2"
        resources.ApplyResources(Me.ToolStripSeparator2, "ToolStripSeparator2")
        '
        'tsbMoveLeft
        '
        Me.tsbMoveLeft.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        resources.ApplyResources(Me.tsbMoveLeft, "tsbMoveLeft")
        Me.tsbMoveLeft.Margin = New System.Windows.Forms.Padding(5, 1, 5, 2)
        Me.tsbMoveLeft.Name = "tsbMoveLeft"
        '
        'tsbMoveRight
        '
        Me.tsbMoveRight.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        resources.ApplyResources(Me.tsbMoveRight, "tsbMoveRight")
        Me.tsbMoveRight.Margin = New System.Windows.Forms.Padding(0, 1, 5, 2)
        Me.tsbMoveRight.Name = "tsbMoveRight"
        '
        'ssThumbs
        '
        Me.ssThumbs.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tssFname})
        resources.ApplyResources(Me.ssThumbs, "ssThumbs")
        Me.ssThumbs.Name = "ssThumbs"
        '
        'tssFname
        '
        Me.tssFname.Name = "tssFname"
        resources.ApplyResources(Me.tssFname, "tssFname")
        '
        'SplitContainer3
        '
        Me.SplitContainer3.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        resources.ApplyResources(Me.SplitContainer3, "SplitContainer3")
        Me.SplitContainer3.Name = "SplitContainer3"
        '
        'SplitContainer3.Panel1
        '
        Me.SplitContainer3.Panel1.Controls.Add(Me.ToolStrip1)
        Me.SplitContainer3.Panel1.Controls.Add(Me.lblcontrast)
        Me.SplitContainer3.Panel1.Controls.Add(Me.lblBrightness)
        Me.SplitContainer3.Panel1.Controls.Add(Me.AutoLabel4)
        Me.SplitContainer3.Panel1.Controls.Add(Me.AutoLabel3)
        Me.SplitContainer3.Panel1.Controls.Add(Me.tbContrast)
        Me.SplitContainer3.Panel1.Controls.Add(Me.tbBrightness)
        '
        'ToolStrip1
        '
        Me.ToolStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.btnApply, Me.tsbCancel})
        resources.ApplyResources(Me.ToolStrip1, "ToolStrip1")
        Me.ToolStrip1.Name = "ToolStrip1"
        '
        'btnApply
        '
        resources.ApplyResources(Me.btnApply, "btnApply")
        Me.btnApply.Margin = New System.Windows.Forms.Padding(0, 1, 10, 2)
        Me.btnApply.Name = "btnApply"
        '
        'tsbCancel
        '
        Me.tsbCancel.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        resources.ApplyResources(Me.tsbCancel, "tsbCancel")
        Me.tsbCancel.Name = "tsbCancel"
        '
        'lblcontrast
        '
        resources.ApplyResources(Me.lblcontrast, "lblcontrast")
        Me.lblcontrast.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblcontrast.Name = "lblcontrast"
        '
        'lblBrightness
        '
        resources.ApplyResources(Me.lblBrightness, "lblBrightness")
        Me.lblBrightness.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblBrightness.Name = "lblBrightness"
        '
        'AutoLabel4
        '
        Me.AutoLabel4.DY = -17
        Me.AutoLabel4.LabeledControl = Me.tbContrast
        resources.ApplyResources(Me.AutoLabel4, "AutoLabel4")
        Me.AutoLabel4.Name = "AutoLabel4"
        Me.AutoLabel4.Position = Syncfusion.Windows.Forms.Tools.AutoLabelPosition.Left
        '
        'tbContrast
        '
        resources.ApplyResources(Me.tbContrast, "tbContrast")
        Me.tbContrast.BackColor = System.Drawing.Color.White
        Me.tbContrast.BeforeTouchSize = New System.Drawing.Size(200, 24)
        Me.tbContrast.ChannelHeight = 7
        Me.tbContrast.DecreaseButtonSize = New System.Drawing.Size(21, 21)
        Me.tbContrast.EnableTouchMode = true
        Me.tbContrast.IncreaseButtonSize = New System.Drawing.Size(24, 24)
        Me.tbContrast.Name = "tbContrast"
        Me.tbContrast.SliderSize = New System.Drawing.Size(16, 21)
        Me.tbContrast.Style = Syncfusion.Windows.Forms.Tools.TrackBarEx.Theme.Office2007
        Me.tbContrast.ThemeName = "Metro"
        Me.tbContrast.TimerInterval = 100
        Me.tbContrast.Value = 0
        '
        'AutoLabel3
        '
        Me.AutoLabel3.DY = -17
        Me.AutoLabel3.LabeledControl = Me.tbBrightness
        resources.ApplyResources(Me.AutoLabel3, "AutoLabel3")
        Me.AutoLabel3.Name = "AutoLabel3"
        Me.AutoLabel3.Position = Syncfusion.Windows.Forms.Tools.AutoLabelPosition.Left
        '
        'tbBrightness
        '
        resources.ApplyResources(Me.tbBrightness, "tbBrightness")
        Me.tbBrightness.BackColor = System.Drawing.Color.White
        Me.tbBrightness.BeforeTouchSize = New System.Drawing.Size(200, 24)
        Me.tbBrightness.ChannelHeight = 7
        Me.tbBrightness.DecreaseButtonSize = New System.Drawing.Size(21, 21)
        Me.tbBrightness.EnableTouchMode = true
        Me.tbBrightness.IncreaseButtonSize = New System.Drawing.Size(24, 24)
        Me.tbBrightness.Name = "tbBrightness"
        Me.tbBrightness.SliderSize = New System.Drawing.Size(16, 21)
        Me.tbBrightness.Style = Syncfusion.Windows.Forms.Tools.TrackBarEx.Theme.Office2007
        Me.tbBrightness.ThemeName = "Metro"
        Me.tbBrightness.TimerInterval = 100
        Me.tbBrightness.Value = 0
        '
        'tsCapture
        '
        resources.ApplyResources(Me.tsCapture, "tsCapture")
        Me.tsCapture.Image = My.Resources.Resources._24_image_open
        Me.tsCapture.Name = "tsCapture"
        '
        'tsAddCamPage
        '
        resources.ApplyResources(Me.tsAddCamPage, "tsAddCamPage")
        Me.tsAddCamPage.Image = My.Resources.Resources.save2_32
        Me.tsAddCamPage.Margin = New System.Windows.Forms.Padding(0, 10, 0, 2)
        Me.tsAddCamPage.Name = "tsAddCamPage"
        '
        'tsCaptureSave
        '
        resources.ApplyResources(Me.tsCaptureSave, "tsCaptureSave")
        Me.tsCaptureSave.Image = My.Resources.Resources.save2_32
        Me.tsCaptureSave.Margin = New System.Windows.Forms.Padding(0, 10, 0, 2)
        Me.tsCaptureSave.Name = "tsCaptureSave"
        '
        'pccAdjust
        '
        Me.pccAdjust.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.pccAdjust.Controls.Add(Me.SplitContainer3)
        resources.ApplyResources(Me.pccAdjust, "pccAdjust")
        Me.pccAdjust.Name = "pccAdjust"
        Me.pccAdjust.ParentControl = Me.toolStripAdjust
        '
        'popupMove
        '
        resources.ApplyResources(Me.popupMove, "popupMove")
        Me.popupMove.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.popupMove.CloseOnTab = false
        Me.popupMove.Controls.Add(Me.tlpMovePage)
        Me.popupMove.Name = "popupMove"
        '
        'tlpMovePage
        '
        resources.ApplyResources(Me.tlpMovePage, "tlpMovePage")
        Me.tlpMovePage.Controls.Add(Me.btnStart, 0, 1)
        Me.tlpMovePage.Controls.Add(Me.lblMovePage, 0, 0)
        Me.tlpMovePage.Controls.Add(Me.cbBefore, 1, 3)
        Me.tlpMovePage.Controls.Add(Me.cbAfter, 1, 2)
        Me.tlpMovePage.Controls.Add(Me.btnCloseMove, 0, 5)
        Me.tlpMovePage.Controls.Add(Me.btnAfter, 0, 2)
        Me.tlpMovePage.Controls.Add(Me.btnBefore, 0, 3)
        Me.tlpMovePage.Controls.Add(Me.btnEnd, 0, 4)
        Me.tlpMovePage.Name = "tlpMovePage"
        '
        'btnStart
        '
        resources.ApplyResources(Me.btnStart, "btnStart")
        Me.btnStart.Name = "btnStart"
        Me.btnStart.UseVisualStyleBackColor = true
        '
        'lblMovePage
        '
        resources.ApplyResources(Me.lblMovePage, "lblMovePage")
        Me.tlpMovePage.SetColumnSpan(Me.lblMovePage, 2)
        Me.lblMovePage.Name = "lblMovePage"
        '
        'cbBefore
        '
        resources.ApplyResources(Me.cbBefore, "cbBefore")
        Me.cbBefore.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawFixed
        Me.cbBefore.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbBefore.FormattingEnabled = true
        Me.cbBefore.Name = "cbBefore"
        '
        'cbAfter
        '
        resources.ApplyResources(Me.cbAfter, "cbAfter")
        Me.cbAfter.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawFixed
        Me.cbAfter.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbAfter.FormattingEnabled = true
        Me.cbAfter.Name = "cbAfter"
        '
        'btnCloseMove
        '
        resources.ApplyResources(Me.btnCloseMove, "btnCloseMove")
        Me.btnCloseMove.Name = "btnCloseMove"
        Me.btnCloseMove.UseVisualStyleBackColor = true
        '
        'btnAfter
        '
        resources.ApplyResources(Me.btnAfter, "btnAfter")
        Me.btnAfter.Name = "btnAfter"
        Me.btnAfter.UseVisualStyleBackColor = true
        '
        'btnBefore
        '
        resources.ApplyResources(Me.btnBefore, "btnBefore")
        Me.btnBefore.Name = "btnBefore"
        Me.btnBefore.UseVisualStyleBackColor = true
        '
        'btnEnd
        '
        resources.ApplyResources(Me.btnEnd, "btnEnd")
        Me.btnEnd.Name = "btnEnd"
        Me.btnEnd.UseVisualStyleBackColor = true
        '
        'pnlProgess
        '
        Me.pnlProgess.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.pnlProgess.Controls.Add(Me.lblsongs)
        Me.pnlProgess.Controls.Add(Me.PictureBox3)
        Me.pnlProgess.Controls.Add(Me.lblOperation)
        Me.pnlProgess.Controls.Add(Me.lblimpwait)
        Me.pnlProgess.Controls.Add(Me.pbProcess)
        Me.pnlProgess.Controls.Add(Me.btnCancel)
        resources.ApplyResources(Me.pnlProgess, "pnlProgess")
        Me.pnlProgess.Name = "pnlProgess"
        '
        'lblsongs
        '
        resources.ApplyResources(Me.lblsongs, "lblsongs")
        Me.lblsongs.Name = "lblsongs"
        '
        'PictureBox3
        '
        resources.ApplyResources(Me.PictureBox3, "PictureBox3")
        Me.PictureBox3.Name = "PictureBox3"
        Me.PictureBox3.TabStop = false
        '
        'lblOperation
        '
        resources.ApplyResources(Me.lblOperation, "lblOperation")
        Me.lblOperation.Name = "lblOperation"
        '
        'lblimpwait
        '
        resources.ApplyResources(Me.lblimpwait, "lblimpwait")
        Me.lblimpwait.Name = "lblimpwait"
        '
        'pbProcess
        '
        resources.ApplyResources(Me.pbProcess, "pbProcess")
        Me.pbProcess.Name = "pbProcess"
        '
        'btnCancel
        '
        resources.ApplyResources(Me.btnCancel, "btnCancel")
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.UseVisualStyleBackColor = true
        '
        'EditMusic2
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.pnlProgess)
        Me.Controls.Add(Me.popupMove)
        Me.Controls.Add(Me.pccAdjust)
        Me.Controls.Add(Me.SplitContainer1)
        Me.Name = "EditMusic2"
        Me.SplitContainer1.Panel1.ResumeLayout(false)
        Me.SplitContainer1.Panel1.PerformLayout
        Me.SplitContainer1.Panel2.ResumeLayout(false)
        CType(Me.SplitContainer1,System.ComponentModel.ISupportInitialize).EndInit
        Me.SplitContainer1.ResumeLayout(false)
        CType(Me.tcaMenu,System.ComponentModel.ISupportInitialize).EndInit
        Me.tcaMenu.ResumeLayout(false)
        Me.tcaMenu.PerformLayout
        Me.tpEditpage.ResumeLayout(false)
        Me.pnlEdit.ResumeLayout(false)
        Me.pnlEdit.PerformLayout
        Me.toolStripAdjust.ResumeLayout(false)
        Me.toolStripAdjust.PerformLayout
        Me.toolstripEdit.ResumeLayout(false)
        Me.toolstripEdit.PerformLayout
        Me.toolstripSave.ResumeLayout(false)
        Me.toolstripSave.PerformLayout
        Me.tpPDF.ResumeLayout(false)
        Me.tcPDF.ResumeLayout(false)
        Me.TabPage6.ResumeLayout(false)
        Me.TabPage6.PerformLayout
        Me.SplitContainer2.Panel1.ResumeLayout(false)
        Me.SplitContainer2.Panel2.ResumeLayout(false)
        Me.SplitContainer2.Panel2.PerformLayout
        CType(Me.SplitContainer2,System.ComponentModel.ISupportInitialize).EndInit
        Me.SplitContainer2.ResumeLayout(false)
        Me.tsPDFSelection.ResumeLayout(false)
        Me.tsPDFSelection.PerformLayout
        Me.tsPDF.ResumeLayout(false)
        Me.tsPDF.PerformLayout
        Me.toolstripSelectPDF.ResumeLayout(false)
        Me.toolstripSelectPDF.PerformLayout
        Me.TabPage7.ResumeLayout(false)
        Me.TabPage7.PerformLayout
        Me.FlowLayoutPanel2.ResumeLayout(false)
        Me.FlowLayoutPanel2.PerformLayout
        Me.gbGrey.ResumeLayout(false)
        Me.gbGrey.PerformLayout
        Me.tpScan.ResumeLayout(false)
        Me.tpScan.PerformLayout
        Me.tlpscan.ResumeLayout(false)
        Me.tlpscan.PerformLayout
        Me.FlowLayoutPanel1.ResumeLayout(false)
        Me.FlowLayoutPanel1.PerformLayout
        Me.GroupBox1.ResumeLayout(false)
        Me.GroupBox1.PerformLayout
        Me.FlowLayoutPanel4.ResumeLayout(false)
        Me.FlowLayoutPanel4.PerformLayout
        Me.tpWebcam.ResumeLayout(false)
        Me.tpWebcam.PerformLayout
        Me.tlpwebcam.ResumeLayout(false)
        Me.tlpwebcam.PerformLayout
        Me.FlowLayoutPanel3.ResumeLayout(false)
        Me.FlowLayoutPanel3.PerformLayout
        Me.pviewer.ResumeLayout(false)
        Me.pviewer.PerformLayout
        Me.tpImage.ResumeLayout(false)
        Me.tpParts.ResumeLayout(false)
        Me.tpParts.PerformLayout
        Me.Panel2.ResumeLayout(false)
        Me.Panel2.PerformLayout
        Me.ToolStrip2.ResumeLayout(false)
        Me.ToolStrip2.PerformLayout
        Me.pnlPart.ResumeLayout(false)
        Me.pnlPart.PerformLayout
        Me.Panel4.ResumeLayout(false)
        Me.Panel4.PerformLayout
        Me.ssPDF.ResumeLayout(false)
        Me.ssPDF.PerformLayout
        Me.StatusStrip1.ResumeLayout(false)
        Me.StatusStrip1.PerformLayout
        Me.pnlPages.ResumeLayout(false)
        Me.pnlPages.PerformLayout
        Me.Panel1.ResumeLayout(false)
        Me.tsPages.ResumeLayout(false)
        Me.tsPages.PerformLayout
        Me.ssThumbs.ResumeLayout(false)
        Me.ssThumbs.PerformLayout
        Me.SplitContainer3.Panel1.ResumeLayout(false)
        Me.SplitContainer3.Panel1.PerformLayout
        CType(Me.SplitContainer3,System.ComponentModel.ISupportInitialize).EndInit
        Me.SplitContainer3.ResumeLayout(false)
        Me.ToolStrip1.ResumeLayout(false)
        Me.ToolStrip1.PerformLayout
        Me.pccAdjust.ResumeLayout(false)
        Me.popupMove.ResumeLayout(false)
        Me.popupMove.PerformLayout
        Me.tlpMovePage.ResumeLayout(false)
        Me.tlpMovePage.PerformLayout
        Me.pnlProgess.ResumeLayout(false)
        CType(Me.PictureBox3,System.ComponentModel.ISupportInitialize).EndInit
        Me.ResumeLayout(false)
        Me.PerformLayout

End Sub
End Class

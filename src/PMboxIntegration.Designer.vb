Partial Class PMboxIntegration
    Inherits System.Windows.Forms.Form

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(PMboxIntegration))
        Dim DataGridViewCellStyle1 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle2 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle3 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle4 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle5 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle6 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle7 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle8 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle9 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle10 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle11 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle12 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Me.SplitContainer1 = New System.Windows.Forms.SplitContainer()
        Me.Panel2 = New System.Windows.Forms.Panel()
        Me.tcLocal = New System.Windows.Forms.TabControl()
        Me.TabPage1 = New System.Windows.Forms.TabPage()
        Me.btnSearchPM = New System.Windows.Forms.Button()
        Me.tbPMsearch = New System.Windows.Forms.TextBox()
        Me.totLocal = New System.Windows.Forms.Label()
        Me.dgvLocal = New System.Windows.Forms.DataGridView()
        Me.TabPage2 = New System.Windows.Forms.TabPage()
        Me.btnPMPLSearch = New System.Windows.Forms.Button()
        Me.tbPMPLSearch = New System.Windows.Forms.TextBox()
        Me.totLocalPL = New System.Windows.Forms.Label()
        Me.dgvLocalPL = New System.Windows.Forms.DataGridView()
        Me.ToolStrip3 = New System.Windows.Forms.ToolStrip()
        Me.ToolStripLabel6 = New System.Windows.Forms.ToolStripLabel()
        Me.ToolStripSeparator3 = New System.Windows.Forms.ToolStripSeparator()
        Me.tsbfilter = New System.Windows.Forms.ToolStripLabel()
        Me.tsbPCOnly = New System.Windows.Forms.ToolStripButton()
        Me.tsbPCSync = New System.Windows.Forms.ToolStripButton()
        Me.tsbPCNewer = New System.Windows.Forms.ToolStripButton()
        Me.tsbPCOlder = New System.Windows.Forms.ToolStripButton()
        Me.tsbPCAll = New System.Windows.Forms.ToolStripButton()
        Me.tsbPCsep = New System.Windows.Forms.ToolStripSeparator()
        Me.Panel3 = New System.Windows.Forms.Panel()
        Me.Panel4 = New System.Windows.Forms.Panel()
        Me.tcBox = New System.Windows.Forms.TabControl()
        Me.TabPage3 = New System.Windows.Forms.TabPage()
        Me.tbPMBoxSearch = New System.Windows.Forms.TextBox()
        Me.btnSearchPMBox = New System.Windows.Forms.Button()
        Me.dgvPMBox = New System.Windows.Forms.DataGridView()
        Me.ContextMenuStrip2 = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.DeleteSelctedRowsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.totPMBox = New System.Windows.Forms.Label()
        Me.TabPage4 = New System.Windows.Forms.TabPage()
        Me.btnBoxPLSearch = New System.Windows.Forms.Button()
        Me.tbBoxPLSearch = New System.Windows.Forms.TextBox()
        Me.dgvBoxPL = New System.Windows.Forms.DataGridView()
        Me.cmsSavedPL = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.tsmPreviewPL = New System.Windows.Forms.ToolStripMenuItem()
        Me.DeleteSelectedRowsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.totBoxPL = New System.Windows.Forms.Label()
        Me.ToolStrip1 = New System.Windows.Forms.ToolStrip()
        Me.ToolStripLabel1 = New System.Windows.Forms.ToolStripLabel()
        Me.ToolStripSeparator5 = New System.Windows.Forms.ToolStripSeparator()
        Me.tsbBoxFilter = New System.Windows.Forms.ToolStripLabel()
        Me.tsbBoxOnly = New System.Windows.Forms.ToolStripButton()
        Me.tsbBoxSync = New System.Windows.Forms.ToolStripButton()
        Me.tsbBoxNewer = New System.Windows.Forms.ToolStripButton()
        Me.tsbBoxOlder = New System.Windows.Forms.ToolStripButton()
        Me.tsbBoxAll = New System.Windows.Forms.ToolStripButton()
        Me.tsbBoxsep = New System.Windows.Forms.ToolStripSeparator()
        Me.btnDeleteRow = New System.Windows.Forms.ToolStripButton()
        Me.btnRefresh = New System.Windows.Forms.ToolStripButton()
        Me.pnlOps = New System.Windows.Forms.Panel()
        Me.TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel()
        Me.btnDownload = New System.Windows.Forms.Button()
        Me.GroupOptions = New System.Windows.Forms.GroupBox()
        Me.lblPL = New System.Windows.Forms.Label()
        Me.rbAlwaysOverwrite = New System.Windows.Forms.RadioButton()
        Me.rbOverwrite = New System.Windows.Forms.RadioButton()
        Me.rbNotOverwrite = New System.Windows.Forms.RadioButton()
        Me.btnUpload = New System.Windows.Forms.Button()
        Me.SplitContainer2 = New System.Windows.Forms.SplitContainer()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.btnSavePMlog = New System.Windows.Forms.Button()
        Me.rtbPM4 = New System.Windows.Forms.RichTextBox()
        Me.ContextMenuStrip1 = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.tsmCopy = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsmSelAll = New System.Windows.Forms.ToolStripMenuItem()
        Me.GroupBox3 = New System.Windows.Forms.GroupBox()
        Me.btnPMBoxSaveLog = New System.Windows.Forms.Button()
        Me.rtbPMBox = New System.Windows.Forms.RichTextBox()
        Me.scMain = New System.Windows.Forms.SplitContainer()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.PictureBox1 = New System.Windows.Forms.PictureBox()
        Me.pnlStorage = New System.Windows.Forms.Panel()
        Me.llLogout = New System.Windows.Forms.LinkLabel()
        Me.llSubscribe = New System.Windows.Forms.LinkLabel()
        Me.flpProgess = New System.Windows.Forms.FlowLayoutPanel()
        Me.lblUsed = New System.Windows.Forms.Label()
        Me.lblRemain = New System.Windows.Forms.Label()
        Me.btnLogin = New System.Windows.Forms.Button()
        Me.llCreateAccount = New System.Windows.Forms.LinkLabel()
        Me.lblStorage = New System.Windows.Forms.Label()
        Me.lblUsername = New System.Windows.Forms.Label()
        Me.pbUsed = New System.Windows.Forms.ProgressBar()
        Me.llBox = New System.Windows.Forms.LinkLabel()
        Me.PictureBox2 = New System.Windows.Forms.PictureBox()
        Me.BackgroundWorker1 = New System.ComponentModel.BackgroundWorker()
        Me.pnlProgess = New System.Windows.Forms.Panel()
        Me.PictureBox3 = New System.Windows.Forms.PictureBox()
        Me.lblOperation = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.pbProcess = New System.Windows.Forms.ProgressBar()
        Me.btnCancel = New System.Windows.Forms.Button()
        Me.btnLog = New System.Windows.Forms.Button()
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.llStore = New System.Windows.Forms.LinkLabel()
        Me.ToolStrip2 = New System.Windows.Forms.ToolStrip()
        Me.ToolStripLabel2 = New System.Windows.Forms.ToolStripLabel()
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator()
        Me.ToolStripLabel3 = New System.Windows.Forms.ToolStripLabel()
        Me.ToolStripLabel4 = New System.Windows.Forms.ToolStripLabel()
        Me.ToolStripLabel5 = New System.Windows.Forms.ToolStripLabel()
        Me.ToolStripSeparator2 = New System.Windows.Forms.ToolStripSeparator()
        Me.ToolStripLabel8 = New System.Windows.Forms.ToolStripLabel()
        Me.ToolStripSeparator4 = New System.Windows.Forms.ToolStripSeparator()
        Me.ToolStripLabel7 = New System.Windows.Forms.ToolStripLabel()
        Me.ToolStripSeparator6 = New System.Windows.Forms.ToolStripSeparator()
        Me.pnlfooter = New System.Windows.Forms.Panel()
        CType(Me.SplitContainer1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SplitContainer1.Panel1.SuspendLayout()
        Me.SplitContainer1.Panel2.SuspendLayout()
        Me.SplitContainer1.SuspendLayout()
        Me.Panel2.SuspendLayout()
        Me.tcLocal.SuspendLayout()
        Me.TabPage1.SuspendLayout()
        CType(Me.dgvLocal, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabPage2.SuspendLayout()
        CType(Me.dgvLocalPL, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.ToolStrip3.SuspendLayout()
        Me.Panel3.SuspendLayout()
        Me.Panel4.SuspendLayout()
        Me.tcBox.SuspendLayout()
        Me.TabPage3.SuspendLayout()
        CType(Me.dgvPMBox, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.ContextMenuStrip2.SuspendLayout()
        Me.TabPage4.SuspendLayout()
        CType(Me.dgvBoxPL, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.cmsSavedPL.SuspendLayout()
        Me.ToolStrip1.SuspendLayout()
        Me.pnlOps.SuspendLayout()
        Me.TableLayoutPanel1.SuspendLayout()
        Me.GroupOptions.SuspendLayout()
        CType(Me.SplitContainer2, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SplitContainer2.Panel1.SuspendLayout()
        Me.SplitContainer2.Panel2.SuspendLayout()
        Me.SplitContainer2.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.ContextMenuStrip1.SuspendLayout()
        Me.GroupBox3.SuspendLayout()
        CType(Me.scMain, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.scMain.Panel1.SuspendLayout()
        Me.scMain.Panel2.SuspendLayout()
        Me.scMain.SuspendLayout()
        Me.Panel1.SuspendLayout()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlStorage.SuspendLayout()
        Me.flpProgess.SuspendLayout()
        CType(Me.PictureBox2, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlProgess.SuspendLayout()
        CType(Me.PictureBox3, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.ToolStrip2.SuspendLayout()
        Me.pnlfooter.SuspendLayout()
        Me.SuspendLayout()
        '
        'SplitContainer1
        '
        resources.ApplyResources(Me.SplitContainer1, "SplitContainer1")
        Me.SplitContainer1.Name = "SplitContainer1"
        '
        'SplitContainer1.Panel1
        '
        Me.SplitContainer1.Panel1.Controls.Add(Me.Panel2)
        '
        'SplitContainer1.Panel2
        '
        Me.SplitContainer1.Panel2.Controls.Add(Me.Panel3)
        Me.SplitContainer1.Panel2.Controls.Add(Me.pnlOps)
        '
        'Panel2
        '
        Me.Panel2.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Panel2.Controls.Add(Me.tcLocal)
        Me.Panel2.Controls.Add(Me.ToolStrip3)
        resources.ApplyResources(Me.Panel2, "Panel2")
        Me.Panel2.Name = "Panel2"
        '
        'tcLocal
        '
        Me.tcLocal.Controls.Add(Me.TabPage1)
        Me.tcLocal.Controls.Add(Me.TabPage2)
        resources.ApplyResources(Me.tcLocal, "tcLocal")
        Me.tcLocal.Name = "tcLocal"
        Me.tcLocal.SelectedIndex = 0
        Me.ToolTip1.SetToolTip(Me.tcLocal, resources.GetString("tcLocal.ToolTip"))
        '
        'TabPage1
        '
        Me.TabPage1.Controls.Add(Me.btnSearchPM)
        Me.TabPage1.Controls.Add(Me.tbPMsearch)
        Me.TabPage1.Controls.Add(Me.totLocal)
        Me.TabPage1.Controls.Add(Me.dgvLocal)
        resources.ApplyResources(Me.TabPage1, "TabPage1")
        Me.TabPage1.Name = "TabPage1"
        Me.TabPage1.UseVisualStyleBackColor = True
        '
        'btnSearchPM
        '
        resources.ApplyResources(Me.btnSearchPM, "btnSearchPM")
        Me.btnSearchPM.Name = "btnSearchPM"
        Me.ToolTip1.SetToolTip(Me.btnSearchPM, resources.GetString("btnSearchPM.ToolTip"))
        Me.btnSearchPM.UseVisualStyleBackColor = True
        '
        'tbPMsearch
        '
        resources.ApplyResources(Me.tbPMsearch, "tbPMsearch")
        Me.tbPMsearch.Name = "tbPMsearch"
        '
        'totLocal
        '
        resources.ApplyResources(Me.totLocal, "totLocal")
        Me.totLocal.Name = "totLocal"
        '
        'dgvLocal
        '
        Me.dgvLocal.AllowUserToAddRows = False
        Me.dgvLocal.AllowUserToDeleteRows = False
        Me.dgvLocal.AllowUserToResizeRows = False
        resources.ApplyResources(Me.dgvLocal, "dgvLocal")
        DataGridViewCellStyle1.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle1.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle1.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle1.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle1.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle1.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.dgvLocal.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle1
        Me.dgvLocal.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        DataGridViewCellStyle2.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle2.BackColor = System.Drawing.SystemColors.Window
        DataGridViewCellStyle2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle2.ForeColor = System.Drawing.SystemColors.ControlText
        DataGridViewCellStyle2.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle2.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle2.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.dgvLocal.DefaultCellStyle = DataGridViewCellStyle2
        Me.dgvLocal.Name = "dgvLocal"
        DataGridViewCellStyle3.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle3.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle3.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle3.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle3.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle3.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.dgvLocal.RowHeadersDefaultCellStyle = DataGridViewCellStyle3
        Me.dgvLocal.RowHeadersVisible = False
        Me.dgvLocal.RowTemplate.Height = 24
        '
        'TabPage2
        '
        Me.TabPage2.Controls.Add(Me.btnPMPLSearch)
        Me.TabPage2.Controls.Add(Me.tbPMPLSearch)
        Me.TabPage2.Controls.Add(Me.totLocalPL)
        Me.TabPage2.Controls.Add(Me.dgvLocalPL)
        resources.ApplyResources(Me.TabPage2, "TabPage2")
        Me.TabPage2.Name = "TabPage2"
        Me.TabPage2.UseVisualStyleBackColor = True
        '
        'btnPMPLSearch
        '
        resources.ApplyResources(Me.btnPMPLSearch, "btnPMPLSearch")
        Me.btnPMPLSearch.Name = "btnPMPLSearch"
        Me.ToolTip1.SetToolTip(Me.btnPMPLSearch, resources.GetString("btnPMPLSearch.ToolTip"))
        Me.btnPMPLSearch.UseVisualStyleBackColor = True
        '
        'tbPMPLSearch
        '
        resources.ApplyResources(Me.tbPMPLSearch, "tbPMPLSearch")
        Me.tbPMPLSearch.Name = "tbPMPLSearch"
        '
        'totLocalPL
        '
        resources.ApplyResources(Me.totLocalPL, "totLocalPL")
        Me.totLocalPL.Name = "totLocalPL"
        '
        'dgvLocalPL
        '
        Me.dgvLocalPL.AllowUserToAddRows = False
        Me.dgvLocalPL.AllowUserToDeleteRows = False
        Me.dgvLocalPL.AllowUserToResizeRows = False
        resources.ApplyResources(Me.dgvLocalPL, "dgvLocalPL")
        DataGridViewCellStyle4.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle4.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle4.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle4.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle4.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle4.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle4.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.dgvLocalPL.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle4
        Me.dgvLocalPL.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        DataGridViewCellStyle5.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle5.BackColor = System.Drawing.SystemColors.Window
        DataGridViewCellStyle5.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle5.ForeColor = System.Drawing.SystemColors.ControlText
        DataGridViewCellStyle5.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle5.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle5.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.dgvLocalPL.DefaultCellStyle = DataGridViewCellStyle5
        Me.dgvLocalPL.Name = "dgvLocalPL"
        DataGridViewCellStyle6.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle6.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle6.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle6.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle6.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle6.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle6.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.dgvLocalPL.RowHeadersDefaultCellStyle = DataGridViewCellStyle6
        Me.dgvLocalPL.RowHeadersVisible = False
        Me.dgvLocalPL.RowTemplate.Height = 24
        '
        'ToolStrip3
        '
        Me.ToolStrip3.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.ToolStrip3.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripLabel6, Me.ToolStripSeparator3, Me.tsbfilter, Me.tsbPCOnly, Me.tsbPCSync, Me.tsbPCNewer, Me.tsbPCOlder, Me.tsbPCAll, Me.tsbPCsep})
        Me.ToolStrip3.LayoutStyle = System.Windows.Forms.ToolStripLayoutStyle.HorizontalStackWithOverflow
        resources.ApplyResources(Me.ToolStrip3, "ToolStrip3")
        Me.ToolStrip3.Name = "ToolStrip3"
        '
        'ToolStripLabel6
        '
        resources.ApplyResources(Me.ToolStripLabel6, "ToolStripLabel6")
        Me.ToolStripLabel6.ForeColor = System.Drawing.Color.Black
        Me.ToolStripLabel6.Name = "ToolStripLabel6"
        '
        'ToolStripSeparator3
        '
        Me.ToolStripSeparator3.Name = "ToolStripSeparator3"
        resources.ApplyResources(Me.ToolStripSeparator3, "ToolStripSeparator3")
        '
        'tsbfilter
        '
        Me.tsbfilter.Name = "tsbfilter"
        resources.ApplyResources(Me.tsbfilter, "tsbfilter")
        '
        'tsbPCOnly
        '
        Me.tsbPCOnly.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        resources.ApplyResources(Me.tsbPCOnly, "tsbPCOnly")
        Me.tsbPCOnly.Name = "tsbPCOnly"
        '
        'tsbPCSync
        '
        Me.tsbPCSync.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        resources.ApplyResources(Me.tsbPCSync, "tsbPCSync")
        Me.tsbPCSync.Name = "tsbPCSync"
        '
        'tsbPCNewer
        '
        Me.tsbPCNewer.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        resources.ApplyResources(Me.tsbPCNewer, "tsbPCNewer")
        Me.tsbPCNewer.Name = "tsbPCNewer"
        '
        'tsbPCOlder
        '
        Me.tsbPCOlder.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        resources.ApplyResources(Me.tsbPCOlder, "tsbPCOlder")
        Me.tsbPCOlder.Name = "tsbPCOlder"
        '
        'tsbPCAll
        '
        Me.tsbPCAll.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        resources.ApplyResources(Me.tsbPCAll, "tsbPCAll")
        Me.tsbPCAll.Name = "tsbPCAll"
        '
        'tsbPCsep
        '
        Me.tsbPCsep.Name = "tsbPCsep"
        resources.ApplyResources(Me.tsbPCsep, "tsbPCsep")
        '
        'Panel3
        '
        Me.Panel3.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Panel3.Controls.Add(Me.Panel4)
        Me.Panel3.Controls.Add(Me.ToolStrip1)
        resources.ApplyResources(Me.Panel3, "Panel3")
        Me.Panel3.Name = "Panel3"
        '
        'Panel4
        '
        Me.Panel4.Controls.Add(Me.tcBox)
        resources.ApplyResources(Me.Panel4, "Panel4")
        Me.Panel4.Name = "Panel4"
        '
        'tcBox
        '
        Me.tcBox.Controls.Add(Me.TabPage3)
        Me.tcBox.Controls.Add(Me.TabPage4)
        resources.ApplyResources(Me.tcBox, "tcBox")
        Me.tcBox.Name = "tcBox"
        Me.tcBox.SelectedIndex = 0
        '
        'TabPage3
        '
        Me.TabPage3.Controls.Add(Me.tbPMBoxSearch)
        Me.TabPage3.Controls.Add(Me.btnSearchPMBox)
        Me.TabPage3.Controls.Add(Me.dgvPMBox)
        Me.TabPage3.Controls.Add(Me.totPMBox)
        resources.ApplyResources(Me.TabPage3, "TabPage3")
        Me.TabPage3.Name = "TabPage3"
        Me.TabPage3.UseVisualStyleBackColor = True
        '
        'tbPMBoxSearch
        '
        resources.ApplyResources(Me.tbPMBoxSearch, "tbPMBoxSearch")
        Me.tbPMBoxSearch.Name = "tbPMBoxSearch"
        '
        'btnSearchPMBox
        '
        resources.ApplyResources(Me.btnSearchPMBox, "btnSearchPMBox")
        Me.btnSearchPMBox.Name = "btnSearchPMBox"
        Me.ToolTip1.SetToolTip(Me.btnSearchPMBox, resources.GetString("btnSearchPMBox.ToolTip"))
        Me.btnSearchPMBox.UseVisualStyleBackColor = True
        '
        'dgvPMBox
        '
        Me.dgvPMBox.AllowUserToAddRows = False
        Me.dgvPMBox.AllowUserToDeleteRows = False
        Me.dgvPMBox.AllowUserToResizeRows = False
        resources.ApplyResources(Me.dgvPMBox, "dgvPMBox")
        DataGridViewCellStyle7.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle7.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle7.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle7.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle7.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle7.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle7.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.dgvPMBox.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle7
        Me.dgvPMBox.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvPMBox.ContextMenuStrip = Me.ContextMenuStrip2
        DataGridViewCellStyle8.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle8.BackColor = System.Drawing.SystemColors.Window
        DataGridViewCellStyle8.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle8.ForeColor = System.Drawing.SystemColors.ControlText
        DataGridViewCellStyle8.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle8.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle8.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.dgvPMBox.DefaultCellStyle = DataGridViewCellStyle8
        Me.dgvPMBox.Name = "dgvPMBox"
        Me.dgvPMBox.ReadOnly = True
        DataGridViewCellStyle9.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle9.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle9.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle9.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle9.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle9.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle9.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.dgvPMBox.RowHeadersDefaultCellStyle = DataGridViewCellStyle9
        Me.dgvPMBox.RowHeadersVisible = False
        Me.dgvPMBox.RowTemplate.Height = 24
        '
        'ContextMenuStrip2
        '
        Me.ContextMenuStrip2.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.DeleteSelctedRowsToolStripMenuItem})
        Me.ContextMenuStrip2.Name = "ContextMenuStrip2"
        resources.ApplyResources(Me.ContextMenuStrip2, "ContextMenuStrip2")
        '
        'DeleteSelctedRowsToolStripMenuItem
        '
        Me.DeleteSelctedRowsToolStripMenuItem.Name = "DeleteSelctedRowsToolStripMenuItem"
        resources.ApplyResources(Me.DeleteSelctedRowsToolStripMenuItem, "DeleteSelctedRowsToolStripMenuItem")
        '
        'totPMBox
        '
        resources.ApplyResources(Me.totPMBox, "totPMBox")
        Me.totPMBox.Name = "totPMBox"
        '
        'TabPage4
        '
        Me.TabPage4.Controls.Add(Me.btnBoxPLSearch)
        Me.TabPage4.Controls.Add(Me.tbBoxPLSearch)
        Me.TabPage4.Controls.Add(Me.dgvBoxPL)
        Me.TabPage4.Controls.Add(Me.totBoxPL)
        resources.ApplyResources(Me.TabPage4, "TabPage4")
        Me.TabPage4.Name = "TabPage4"
        Me.TabPage4.UseVisualStyleBackColor = True
        '
        'btnBoxPLSearch
        '
        resources.ApplyResources(Me.btnBoxPLSearch, "btnBoxPLSearch")
        Me.btnBoxPLSearch.Name = "btnBoxPLSearch"
        Me.ToolTip1.SetToolTip(Me.btnBoxPLSearch, resources.GetString("btnBoxPLSearch.ToolTip"))
        Me.btnBoxPLSearch.UseVisualStyleBackColor = True
        '
        'tbBoxPLSearch
        '
        resources.ApplyResources(Me.tbBoxPLSearch, "tbBoxPLSearch")
        Me.tbBoxPLSearch.Name = "tbBoxPLSearch"
        '
        'dgvBoxPL
        '
        Me.dgvBoxPL.AllowUserToAddRows = False
        Me.dgvBoxPL.AllowUserToDeleteRows = False
        Me.dgvBoxPL.AllowUserToResizeRows = False
        resources.ApplyResources(Me.dgvBoxPL, "dgvBoxPL")
        DataGridViewCellStyle10.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle10.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle10.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle10.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle10.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle10.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle10.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.dgvBoxPL.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle10
        Me.dgvBoxPL.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvBoxPL.ContextMenuStrip = Me.cmsSavedPL
        DataGridViewCellStyle11.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle11.BackColor = System.Drawing.SystemColors.Window
        DataGridViewCellStyle11.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle11.ForeColor = System.Drawing.SystemColors.ControlText
        DataGridViewCellStyle11.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle11.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle11.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.dgvBoxPL.DefaultCellStyle = DataGridViewCellStyle11
        Me.dgvBoxPL.Name = "dgvBoxPL"
        Me.dgvBoxPL.ReadOnly = True
        DataGridViewCellStyle12.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle12.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle12.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle12.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle12.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle12.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle12.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.dgvBoxPL.RowHeadersDefaultCellStyle = DataGridViewCellStyle12
        Me.dgvBoxPL.RowHeadersVisible = False
        Me.dgvBoxPL.RowTemplate.Height = 24
        '
        'cmsSavedPL
        '
        Me.cmsSavedPL.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsmPreviewPL, Me.DeleteSelectedRowsToolStripMenuItem})
        Me.cmsSavedPL.Name = "cmsSavedPL"
        resources.ApplyResources(Me.cmsSavedPL, "cmsSavedPL")
        '
        'tsmPreviewPL
        '
        Me.tsmPreviewPL.Name = "tsmPreviewPL"
        resources.ApplyResources(Me.tsmPreviewPL, "tsmPreviewPL")
        '
        'DeleteSelectedRowsToolStripMenuItem
        '
        Me.DeleteSelectedRowsToolStripMenuItem.Name = "DeleteSelectedRowsToolStripMenuItem"
        resources.ApplyResources(Me.DeleteSelectedRowsToolStripMenuItem, "DeleteSelectedRowsToolStripMenuItem")
        '
        'totBoxPL
        '
        resources.ApplyResources(Me.totBoxPL, "totBoxPL")
        Me.totBoxPL.Name = "totBoxPL"
        '
        'ToolStrip1
        '
        Me.ToolStrip1.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.ToolStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripLabel1, Me.ToolStripSeparator5, Me.tsbBoxFilter, Me.tsbBoxOnly, Me.tsbBoxSync, Me.tsbBoxNewer, Me.tsbBoxOlder, Me.tsbBoxAll, Me.tsbBoxsep, Me.btnDeleteRow, Me.btnRefresh})
        resources.ApplyResources(Me.ToolStrip1, "ToolStrip1")
        Me.ToolStrip1.Name = "ToolStrip1"
        '
        'ToolStripLabel1
        '
        Me.ToolStripLabel1.BackColor = System.Drawing.SystemColors.Control
        Me.ToolStripLabel1.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        resources.ApplyResources(Me.ToolStripLabel1, "ToolStripLabel1")
        Me.ToolStripLabel1.Name = "ToolStripLabel1"
        '
        'ToolStripSeparator5
        '
        Me.ToolStripSeparator5.Name = "ToolStripSeparator5"
        resources.ApplyResources(Me.ToolStripSeparator5, "ToolStripSeparator5")
        '
        'tsbBoxFilter
        '
        Me.tsbBoxFilter.Name = "tsbBoxFilter"
        resources.ApplyResources(Me.tsbBoxFilter, "tsbBoxFilter")
        '
        'tsbBoxOnly
        '
        Me.tsbBoxOnly.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        resources.ApplyResources(Me.tsbBoxOnly, "tsbBoxOnly")
        Me.tsbBoxOnly.Name = "tsbBoxOnly"
        '
        'tsbBoxSync
        '
        Me.tsbBoxSync.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        resources.ApplyResources(Me.tsbBoxSync, "tsbBoxSync")
        Me.tsbBoxSync.Name = "tsbBoxSync"
        '
        'tsbBoxNewer
        '
        Me.tsbBoxNewer.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        resources.ApplyResources(Me.tsbBoxNewer, "tsbBoxNewer")
        Me.tsbBoxNewer.Name = "tsbBoxNewer"
        '
        'tsbBoxOlder
        '
        Me.tsbBoxOlder.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        resources.ApplyResources(Me.tsbBoxOlder, "tsbBoxOlder")
        Me.tsbBoxOlder.Name = "tsbBoxOlder"
        '
        'tsbBoxAll
        '
        Me.tsbBoxAll.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        resources.ApplyResources(Me.tsbBoxAll, "tsbBoxAll")
        Me.tsbBoxAll.Name = "tsbBoxAll"
        '
        'tsbBoxsep
        '
        Me.tsbBoxsep.Name = "tsbBoxsep"
        resources.ApplyResources(Me.tsbBoxsep, "tsbBoxsep")
        '
        'btnDeleteRow
        '
        Me.btnDeleteRow.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        Me.btnDeleteRow.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        resources.ApplyResources(Me.btnDeleteRow, "btnDeleteRow")
        Me.btnDeleteRow.Name = "btnDeleteRow"
        '
        'btnRefresh
        '
        Me.btnRefresh.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        Me.btnRefresh.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        resources.ApplyResources(Me.btnRefresh, "btnRefresh")
        Me.btnRefresh.Name = "btnRefresh"
        '
        'pnlOps
        '
        resources.ApplyResources(Me.pnlOps, "pnlOps")
        Me.pnlOps.Controls.Add(Me.TableLayoutPanel1)
        Me.pnlOps.Name = "pnlOps"
        '
        'TableLayoutPanel1
        '
        resources.ApplyResources(Me.TableLayoutPanel1, "TableLayoutPanel1")
        Me.TableLayoutPanel1.Controls.Add(Me.lblPL, 0, 3)
        Me.TableLayoutPanel1.Controls.Add(Me.btnDownload, 0, 1)
        Me.TableLayoutPanel1.Controls.Add(Me.GroupOptions, 0, 2)
        Me.TableLayoutPanel1.Controls.Add(Me.btnUpload, 0, 0)
        Me.TableLayoutPanel1.Name = "TableLayoutPanel1"
        '
        'btnDownload
        '
        resources.ApplyResources(Me.btnDownload, "btnDownload")
        Me.btnDownload.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btnDownload.Name = "btnDownload"
        Me.btnDownload.UseVisualStyleBackColor = True
        '
        'GroupOptions
        '
        resources.ApplyResources(Me.GroupOptions, "GroupOptions")
        Me.GroupOptions.Controls.Add(Me.rbAlwaysOverwrite)
        Me.GroupOptions.Controls.Add(Me.rbOverwrite)
        Me.GroupOptions.Controls.Add(Me.rbNotOverwrite)
        Me.GroupOptions.Name = "GroupOptions"
        Me.GroupOptions.TabStop = False
        '
        'lblPL
        '
        resources.ApplyResources(Me.lblPL, "lblPL")
        Me.lblPL.BackColor = System.Drawing.Color.Transparent
        Me.lblPL.Name = "lblPL"
        '
        'rbAlwaysOverwrite
        '
        resources.ApplyResources(Me.rbAlwaysOverwrite, "rbAlwaysOverwrite")
        Me.rbAlwaysOverwrite.Name = "rbAlwaysOverwrite"
        Me.rbAlwaysOverwrite.TabStop = True
        Me.rbAlwaysOverwrite.UseVisualStyleBackColor = True
        '
        'rbOverwrite
        '
        resources.ApplyResources(Me.rbOverwrite, "rbOverwrite")
        Me.rbOverwrite.Name = "rbOverwrite"
        Me.rbOverwrite.UseVisualStyleBackColor = True
        '
        'rbNotOverwrite
        '
        resources.ApplyResources(Me.rbNotOverwrite, "rbNotOverwrite")
        Me.rbNotOverwrite.BackColor = System.Drawing.Color.Transparent
        Me.rbNotOverwrite.Checked = True
        Me.rbNotOverwrite.Name = "rbNotOverwrite"
        Me.rbNotOverwrite.TabStop = True
        Me.rbNotOverwrite.UseVisualStyleBackColor = False
        '
        'btnUpload
        '
        resources.ApplyResources(Me.btnUpload, "btnUpload")
        Me.btnUpload.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btnUpload.Name = "btnUpload"
        Me.btnUpload.UseVisualStyleBackColor = True
        '
        'SplitContainer2
        '
        resources.ApplyResources(Me.SplitContainer2, "SplitContainer2")
        Me.SplitContainer2.Name = "SplitContainer2"
        '
        'SplitContainer2.Panel1
        '
        Me.SplitContainer2.Panel1.Controls.Add(Me.GroupBox2)
        '
        'SplitContainer2.Panel2
        '
        Me.SplitContainer2.Panel2.Controls.Add(Me.GroupBox3)
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.btnSavePMlog)
        Me.GroupBox2.Controls.Add(Me.rtbPM4)
        resources.ApplyResources(Me.GroupBox2, "GroupBox2")
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.TabStop = False
        '
        'btnSavePMlog
        '
        resources.ApplyResources(Me.btnSavePMlog, "btnSavePMlog")
        Me.btnSavePMlog.Name = "btnSavePMlog"
        Me.btnSavePMlog.UseVisualStyleBackColor = True
        '
        'rtbPM4
        '
        resources.ApplyResources(Me.rtbPM4, "rtbPM4")
        Me.rtbPM4.BackColor = System.Drawing.Color.White
        Me.rtbPM4.ContextMenuStrip = Me.ContextMenuStrip1
        Me.rtbPM4.Name = "rtbPM4"
        Me.rtbPM4.ReadOnly = True
        '
        'ContextMenuStrip1
        '
        Me.ContextMenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsmCopy, Me.tsmSelAll})
        Me.ContextMenuStrip1.Name = "ContextMenuStrip1"
        resources.ApplyResources(Me.ContextMenuStrip1, "ContextMenuStrip1")
        '
        'tsmCopy
        '
        Me.tsmCopy.Name = "tsmCopy"
        resources.ApplyResources(Me.tsmCopy, "tsmCopy")
        '
        'tsmSelAll
        '
        Me.tsmSelAll.Name = "tsmSelAll"
        resources.ApplyResources(Me.tsmSelAll, "tsmSelAll")
        '
        'GroupBox3
        '
        Me.GroupBox3.Controls.Add(Me.btnPMBoxSaveLog)
        Me.GroupBox3.Controls.Add(Me.rtbPMBox)
        resources.ApplyResources(Me.GroupBox3, "GroupBox3")
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.TabStop = False
        '
        'btnPMBoxSaveLog
        '
        resources.ApplyResources(Me.btnPMBoxSaveLog, "btnPMBoxSaveLog")
        Me.btnPMBoxSaveLog.Name = "btnPMBoxSaveLog"
        Me.btnPMBoxSaveLog.UseVisualStyleBackColor = True
        '
        'rtbPMBox
        '
        resources.ApplyResources(Me.rtbPMBox, "rtbPMBox")
        Me.rtbPMBox.BackColor = System.Drawing.Color.White
        Me.rtbPMBox.ContextMenuStrip = Me.ContextMenuStrip1
        Me.rtbPMBox.Name = "rtbPMBox"
        Me.rtbPMBox.ReadOnly = True
        '
        'scMain
        '
        Me.scMain.BackColor = System.Drawing.SystemColors.Control
        resources.ApplyResources(Me.scMain, "scMain")
        Me.scMain.Name = "scMain"
        '
        'scMain.Panel1
        '
        Me.scMain.Panel1.Controls.Add(Me.SplitContainer1)
        '
        'scMain.Panel2
        '
        Me.scMain.Panel2.Controls.Add(Me.SplitContainer2)
        Me.scMain.Panel2Collapsed = True
        '
        'Panel1
        '
        Me.Panel1.BackColor = System.Drawing.Color.White
        resources.ApplyResources(Me.Panel1, "Panel1")
        Me.Panel1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Panel1.Controls.Add(Me.PictureBox1)
        Me.Panel1.Controls.Add(Me.pnlStorage)
        Me.Panel1.Controls.Add(Me.llBox)
        Me.Panel1.Controls.Add(Me.PictureBox2)
        Me.Panel1.Name = "Panel1"
        '
        'PictureBox1
        '
        resources.ApplyResources(Me.PictureBox1, "PictureBox1")
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.TabStop = False
        '
        'pnlStorage
        '
        resources.ApplyResources(Me.pnlStorage, "pnlStorage")
        Me.pnlStorage.Controls.Add(Me.llLogout)
        Me.pnlStorage.Controls.Add(Me.llSubscribe)
        Me.pnlStorage.Controls.Add(Me.flpProgess)
        Me.pnlStorage.Controls.Add(Me.btnLogin)
        Me.pnlStorage.Controls.Add(Me.llCreateAccount)
        Me.pnlStorage.Controls.Add(Me.lblStorage)
        Me.pnlStorage.Controls.Add(Me.lblUsername)
        Me.pnlStorage.Controls.Add(Me.pbUsed)
        Me.pnlStorage.Name = "pnlStorage"
        '
        'llLogout
        '
        resources.ApplyResources(Me.llLogout, "llLogout")
        Me.llLogout.Name = "llLogout"
        Me.llLogout.TabStop = True
        '
        'llSubscribe
        '
        resources.ApplyResources(Me.llSubscribe, "llSubscribe")
        Me.llSubscribe.BackColor = System.Drawing.Color.Transparent
        Me.llSubscribe.Name = "llSubscribe"
        Me.llSubscribe.TabStop = True
        '
        'flpProgess
        '
        Me.flpProgess.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.flpProgess.Controls.Add(Me.lblUsed)
        Me.flpProgess.Controls.Add(Me.lblRemain)
        resources.ApplyResources(Me.flpProgess, "flpProgess")
        Me.flpProgess.Name = "flpProgess"
        '
        'lblUsed
        '
        Me.lblUsed.BackColor = System.Drawing.Color.Orange
        resources.ApplyResources(Me.lblUsed, "lblUsed")
        Me.lblUsed.Name = "lblUsed"
        '
        'lblRemain
        '
        Me.lblRemain.BackColor = System.Drawing.Color.Gainsboro
        resources.ApplyResources(Me.lblRemain, "lblRemain")
        Me.lblRemain.Name = "lblRemain"
        '
        'btnLogin
        '
        resources.ApplyResources(Me.btnLogin, "btnLogin")
        Me.btnLogin.Name = "btnLogin"
        Me.btnLogin.UseVisualStyleBackColor = True
        '
        'llCreateAccount
        '
        resources.ApplyResources(Me.llCreateAccount, "llCreateAccount")
        Me.llCreateAccount.Name = "llCreateAccount"
        Me.llCreateAccount.TabStop = True
        '
        'lblStorage
        '
        resources.ApplyResources(Me.lblStorage, "lblStorage")
        Me.lblStorage.BackColor = System.Drawing.Color.Transparent
        Me.lblStorage.Name = "lblStorage"
        '
        'lblUsername
        '
        resources.ApplyResources(Me.lblUsername, "lblUsername")
        Me.lblUsername.BackColor = System.Drawing.Color.Transparent
        Me.lblUsername.Name = "lblUsername"
        '
        'pbUsed
        '
        resources.ApplyResources(Me.pbUsed, "pbUsed")
        Me.pbUsed.MarqueeAnimationSpeed = 0
        Me.pbUsed.Name = "pbUsed"
        '
        'llBox
        '
        resources.ApplyResources(Me.llBox, "llBox")
        Me.llBox.Name = "llBox"
        Me.llBox.TabStop = True
        '
        'PictureBox2
        '
        resources.ApplyResources(Me.PictureBox2, "PictureBox2")
        Me.PictureBox2.Name = "PictureBox2"
        Me.PictureBox2.TabStop = False
        '
        'BackgroundWorker1
        '
        Me.BackgroundWorker1.WorkerReportsProgress = True
        Me.BackgroundWorker1.WorkerSupportsCancellation = True
        '
        'pnlProgess
        '
        Me.pnlProgess.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.pnlProgess.Controls.Add(Me.PictureBox3)
        Me.pnlProgess.Controls.Add(Me.lblOperation)
        Me.pnlProgess.Controls.Add(Me.Label3)
        Me.pnlProgess.Controls.Add(Me.pbProcess)
        Me.pnlProgess.Controls.Add(Me.btnCancel)
        resources.ApplyResources(Me.pnlProgess, "pnlProgess")
        Me.pnlProgess.Name = "pnlProgess"
        '
        'PictureBox3
        '
        resources.ApplyResources(Me.PictureBox3, "PictureBox3")
        Me.PictureBox3.Name = "PictureBox3"
        Me.PictureBox3.TabStop = False
        '
        'lblOperation
        '
        resources.ApplyResources(Me.lblOperation, "lblOperation")
        Me.lblOperation.Name = "lblOperation"
        '
        'Label3
        '
        resources.ApplyResources(Me.Label3, "Label3")
        Me.Label3.Name = "Label3"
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
        Me.btnCancel.UseVisualStyleBackColor = True
        '
        'btnLog
        '
        resources.ApplyResources(Me.btnLog, "btnLog")
        Me.btnLog.Name = "btnLog"
        Me.btnLog.UseVisualStyleBackColor = True
        '
        'llStore
        '
        resources.ApplyResources(Me.llStore, "llStore")
        Me.llStore.Name = "llStore"
        Me.llStore.TabStop = True
        Me.ToolTip1.SetToolTip(Me.llStore, resources.GetString("llStore.ToolTip"))
        '
        'ToolStrip2
        '
        Me.ToolStrip2.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.ToolStrip2.ImageScalingSize = New System.Drawing.Size(24, 24)
        Me.ToolStrip2.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripLabel2, Me.ToolStripSeparator1, Me.ToolStripLabel3, Me.ToolStripLabel4, Me.ToolStripLabel5, Me.ToolStripSeparator2, Me.ToolStripLabel8, Me.ToolStripSeparator4, Me.ToolStripLabel7, Me.ToolStripSeparator6})
        resources.ApplyResources(Me.ToolStrip2, "ToolStrip2")
        Me.ToolStrip2.Name = "ToolStrip2"
        Me.ToolStrip2.RenderMode = System.Windows.Forms.ToolStripRenderMode.System
        '
        'ToolStripLabel2
        '
        Me.ToolStripLabel2.Image = My.Resources.Resources.bullet_star
        Me.ToolStripLabel2.Name = "ToolStripLabel2"
        resources.ApplyResources(Me.ToolStripLabel2, "ToolStripLabel2")
        '
        'ToolStripSeparator1
        '
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        resources.ApplyResources(Me.ToolStripSeparator1, "ToolStripSeparator1")
        '
        'ToolStripLabel3
        '
        resources.ApplyResources(Me.ToolStripLabel3, "ToolStripLabel3")
        Me.ToolStripLabel3.Margin = New System.Windows.Forms.Padding(10, 1, 0, 2)
        Me.ToolStripLabel3.Name = "ToolStripLabel3"
        '
        'ToolStripLabel4
        '
        Me.ToolStripLabel4.Image = My.Resources.Resources.flagblue
        Me.ToolStripLabel4.Margin = New System.Windows.Forms.Padding(10, 1, 0, 2)
        Me.ToolStripLabel4.Name = "ToolStripLabel4"
        resources.ApplyResources(Me.ToolStripLabel4, "ToolStripLabel4")
        '
        'ToolStripLabel5
        '
        Me.ToolStripLabel5.Image = My.Resources.Resources.flagred
        Me.ToolStripLabel5.Margin = New System.Windows.Forms.Padding(10, 1, 10, 2)
        Me.ToolStripLabel5.Name = "ToolStripLabel5"
        resources.ApplyResources(Me.ToolStripLabel5, "ToolStripLabel5")
        '
        'ToolStripSeparator2
        '
        Me.ToolStripSeparator2.Name = "ToolStripSeparator2"
        resources.ApplyResources(Me.ToolStripSeparator2, "ToolStripSeparator2")
        '
        'ToolStripLabel8
        '
        Me.ToolStripLabel8.BackColor = System.Drawing.Color.Gainsboro
        Me.ToolStripLabel8.Name = "ToolStripLabel8"
        resources.ApplyResources(Me.ToolStripLabel8, "ToolStripLabel8")
        '
        'ToolStripSeparator4
        '
        Me.ToolStripSeparator4.Name = "ToolStripSeparator4"
        resources.ApplyResources(Me.ToolStripSeparator4, "ToolStripSeparator4")
        '
        'ToolStripLabel7
        '
        Me.ToolStripLabel7.BackColor = System.Drawing.Color.FromArgb(CType(CType(212, Byte), Integer), CType(CType(242, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.ToolStripLabel7.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.ToolStripLabel7.Name = "ToolStripLabel7"
        resources.ApplyResources(Me.ToolStripLabel7, "ToolStripLabel7")
        '
        'ToolStripSeparator6
        '
        Me.ToolStripSeparator6.Name = "ToolStripSeparator6"
        resources.ApplyResources(Me.ToolStripSeparator6, "ToolStripSeparator6")
        '
        'pnlfooter
        '
        resources.ApplyResources(Me.pnlfooter, "pnlfooter")
        Me.pnlfooter.Controls.Add(Me.btnLog)
        Me.pnlfooter.Controls.Add(Me.llStore)
        Me.pnlfooter.Name = "pnlfooter"
        '
        'PMboxIntegration
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.pnlProgess)
        Me.Controls.Add(Me.scMain)
        Me.Controls.Add(Me.pnlfooter)
        Me.Controls.Add(Me.ToolStrip2)
        Me.Controls.Add(Me.Panel1)
        Me.Name = "PMboxIntegration"
        Me.SplitContainer1.Panel1.ResumeLayout(False)
        Me.SplitContainer1.Panel2.ResumeLayout(False)
        Me.SplitContainer1.Panel2.PerformLayout()
        CType(Me.SplitContainer1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainer1.ResumeLayout(False)
        Me.Panel2.ResumeLayout(False)
        Me.Panel2.PerformLayout()
        Me.tcLocal.ResumeLayout(False)
        Me.TabPage1.ResumeLayout(False)
        Me.TabPage1.PerformLayout()
        CType(Me.dgvLocal, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabPage2.ResumeLayout(False)
        Me.TabPage2.PerformLayout()
        CType(Me.dgvLocalPL, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ToolStrip3.ResumeLayout(False)
        Me.ToolStrip3.PerformLayout()
        Me.Panel3.ResumeLayout(False)
        Me.Panel3.PerformLayout()
        Me.Panel4.ResumeLayout(False)
        Me.tcBox.ResumeLayout(False)
        Me.TabPage3.ResumeLayout(False)
        Me.TabPage3.PerformLayout()
        CType(Me.dgvPMBox, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ContextMenuStrip2.ResumeLayout(False)
        Me.TabPage4.ResumeLayout(False)
        Me.TabPage4.PerformLayout()
        CType(Me.dgvBoxPL, System.ComponentModel.ISupportInitialize).EndInit()
        Me.cmsSavedPL.ResumeLayout(False)
        Me.ToolStrip1.ResumeLayout(False)
        Me.ToolStrip1.PerformLayout()
        Me.pnlOps.ResumeLayout(False)
        Me.pnlOps.PerformLayout()
        Me.TableLayoutPanel1.ResumeLayout(False)
        Me.TableLayoutPanel1.PerformLayout()
        Me.GroupOptions.ResumeLayout(False)
        Me.GroupOptions.PerformLayout()
        Me.SplitContainer2.Panel1.ResumeLayout(False)
        Me.SplitContainer2.Panel2.ResumeLayout(False)
        CType(Me.SplitContainer2, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainer2.ResumeLayout(False)
        Me.GroupBox2.ResumeLayout(False)
        Me.ContextMenuStrip1.ResumeLayout(False)
        Me.GroupBox3.ResumeLayout(False)
        Me.scMain.Panel1.ResumeLayout(False)
        Me.scMain.Panel2.ResumeLayout(False)
        CType(Me.scMain, System.ComponentModel.ISupportInitialize).EndInit()
        Me.scMain.ResumeLayout(False)
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlStorage.ResumeLayout(False)
        Me.pnlStorage.PerformLayout()
        Me.flpProgess.ResumeLayout(False)
        CType(Me.PictureBox2, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlProgess.ResumeLayout(False)
        Me.pnlProgess.PerformLayout()
        CType(Me.PictureBox3, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ToolStrip2.ResumeLayout(False)
        Me.ToolStrip2.PerformLayout()
        Me.pnlfooter.ResumeLayout(False)
        Me.pnlfooter.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

End Class

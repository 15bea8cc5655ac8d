<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class EditChords
    Inherits System.Windows.Forms.UserControl

    'UserControl overrides dispose to clean up the component list.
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(EditChords))
        Me.SplitContainer1 = New System.Windows.Forms.SplitContainer()
        Me.tlpChords = New System.Windows.Forms.TableLayoutPanel()
        Me.btnSplit = New System.Windows.Forms.Button()
        Me.btnminor = New System.Windows.Forms.Button()
        Me.btnmajor = New System.Windows.Forms.Button()
        Me.lbChords = New System.Windows.Forms.ListBox()
        Me.Panel9 = New System.Windows.Forms.Panel()
        Me.btnSharp = New System.Windows.Forms.Button()
        Me.btnFlat = New System.Windows.Forms.Button()
        Me.lblKey = New System.Windows.Forms.Label()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.btnPage = New System.Windows.Forms.Button()
        Me.btnAuto = New System.Windows.Forms.Button()
        Me.chkCapo = New System.Windows.Forms.CheckBox()
        Me.Panel2 = New System.Windows.Forms.Panel()
        Me.cbakeys = New System.Windows.Forms.ComboBox()
        Me.Panel3 = New System.Windows.Forms.Panel()
        Me.cbaChgKey = New System.Windows.Forms.ComboBox()
        Me.Panel4 = New System.Windows.Forms.Panel()
        Me.cbaCapokey = New System.Windows.Forms.ComboBox()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.rtbSong = New JalriLin.RichTextBoxPrintCtrl()
        Me.ContextMenuStrip1 = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.cmUndo = New System.Windows.Forms.ToolStripMenuItem()
        Me.cmRedo = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator4 = New System.Windows.Forms.ToolStripSeparator()
        Me.csmItalics = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator22 = New System.Windows.Forms.ToolStripSeparator()
        Me.cmFind = New System.Windows.Forms.ToolStripMenuItem()
        Me.cmFindReplace = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator5 = New System.Windows.Forms.ToolStripSeparator()
        Me.cmSelAll = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator7 = New System.Windows.Forms.ToolStripSeparator()
        Me.cmCopy = New System.Windows.Forms.ToolStripMenuItem()
        Me.cmCut = New System.Windows.Forms.ToolStripMenuItem()
        Me.cmPaste = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator()
        Me.InsertPageBreakToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.FlowLayoutPanel1 = New System.Windows.Forms.FlowLayoutPanel()
        Me.gbChordstruct = New System.Windows.Forms.GroupBox()
        Me.TableLayoutPanel2 = New System.Windows.Forms.TableLayoutPanel()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.cbAdd = New System.Windows.Forms.ComboBox()
        Me.cbChord = New System.Windows.Forms.ComboBox()
        Me.btnAddChord = New System.Windows.Forms.Button()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.cbBass = New System.Windows.Forms.ComboBox()
        Me.cbNum = New System.Windows.Forms.ComboBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.GroupBox8 = New System.Windows.Forms.GroupBox()
        Me.TableLayoutPanel4 = New System.Windows.Forms.TableLayoutPanel()
        Me.pichelp = New System.Windows.Forms.PictureBox()
        Me.lblInsertCh = New System.Windows.Forms.Label()
        Me.TableLayoutPanel3 = New System.Windows.Forms.TableLayoutPanel()
        Me.btnBar = New System.Windows.Forms.Button()
        Me.btnBracket = New System.Windows.Forms.Button()
        Me.btnSlash = New System.Windows.Forms.Button()
        Me.btnColon = New System.Windows.Forms.Button()
        Me.ToolStrip1 = New System.Windows.Forms.ToolStrip()
        Me.tsbpdf = New System.Windows.Forms.ToolStripButton()
        Me.tsbImpFile = New System.Windows.Forms.ToolStripDropDownButton()
        Me.tsmpdf = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsmtext = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsmchordpro = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator14 = New System.Windows.Forms.ToolStripSeparator()
        Me.tbFontUp = New System.Windows.Forms.ToolStripButton()
        Me.tbFontDown = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator6 = New System.Windows.Forms.ToolStripSeparator()
        Me.tsbChItalic = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator21 = New System.Windows.Forms.ToolStripSeparator()
        Me.tsbUndo = New System.Windows.Forms.ToolStripButton()
        Me.tsbRedo = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator2 = New System.Windows.Forms.ToolStripSeparator()
        Me.tsbFind = New System.Windows.Forms.ToolStripButton()
        Me.tsbReplace = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator3 = New System.Windows.Forms.ToolStripSeparator()
        Me.tsbCopy = New System.Windows.Forms.ToolStripButton()
        Me.tsbCut = New System.Windows.Forms.ToolStripButton()
        Me.tsbPaste = New System.Windows.Forms.ToolStripButton()
        Me.tabvalues = New System.Windows.Forms.ToolStripDropDownButton()
        Me.tab3 = New System.Windows.Forms.ToolStripMenuItem()
        Me.tab5 = New System.Windows.Forms.ToolStripMenuItem()
        Me.tab8 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator23 = New System.Windows.Forms.ToolStripSeparator()
        Me.tsbParse = New System.Windows.Forms.ToolStripButton()
        Me.tsbHelp = New System.Windows.Forms.ToolStripButton()
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        CType(Me.SplitContainer1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SplitContainer1.Panel1.SuspendLayout()
        Me.SplitContainer1.Panel2.SuspendLayout()
        Me.SplitContainer1.SuspendLayout()
        Me.tlpChords.SuspendLayout()
        Me.Panel9.SuspendLayout()
        Me.Panel2.SuspendLayout()
        Me.Panel3.SuspendLayout()
        Me.Panel4.SuspendLayout()
        Me.Panel1.SuspendLayout()
        Me.ContextMenuStrip1.SuspendLayout()
        Me.FlowLayoutPanel1.SuspendLayout()
        Me.gbChordstruct.SuspendLayout()
        Me.TableLayoutPanel2.SuspendLayout()
        Me.GroupBox8.SuspendLayout()
        Me.TableLayoutPanel4.SuspendLayout()
        CType(Me.pichelp, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TableLayoutPanel3.SuspendLayout()
        Me.ToolStrip1.SuspendLayout()
        Me.SuspendLayout()
        '
        'SplitContainer1
        '
        resources.ApplyResources(Me.SplitContainer1, "SplitContainer1")
        Me.SplitContainer1.BackColor = System.Drawing.Color.FromArgb(CType(CType(207, Byte), Integer), CType(CType(232, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.SplitContainer1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.SplitContainer1.FixedPanel = System.Windows.Forms.FixedPanel.Panel1
        Me.SplitContainer1.Name = "SplitContainer1"
        '
        'SplitContainer1.Panel1
        '
        resources.ApplyResources(Me.SplitContainer1.Panel1, "SplitContainer1.Panel1")
        Me.SplitContainer1.Panel1.Controls.Add(Me.tlpChords)
        Me.ToolTip1.SetToolTip(Me.SplitContainer1.Panel1, resources.GetString("SplitContainer1.Panel1.ToolTip"))
        '
        'SplitContainer1.Panel2
        '
        resources.ApplyResources(Me.SplitContainer1.Panel2, "SplitContainer1.Panel2")
        Me.SplitContainer1.Panel2.Controls.Add(Me.Panel1)
        Me.SplitContainer1.Panel2.Controls.Add(Me.FlowLayoutPanel1)
        Me.ToolTip1.SetToolTip(Me.SplitContainer1.Panel2, resources.GetString("SplitContainer1.Panel2.ToolTip"))
        Me.ToolTip1.SetToolTip(Me.SplitContainer1, resources.GetString("SplitContainer1.ToolTip"))
        '
        'tlpChords
        '
        resources.ApplyResources(Me.tlpChords, "tlpChords")
        Me.tlpChords.Controls.Add(Me.btnSplit, 0, 7)
        Me.tlpChords.Controls.Add(Me.btnminor, 1, 2)
        Me.tlpChords.Controls.Add(Me.btnmajor, 0, 2)
        Me.tlpChords.Controls.Add(Me.lbChords, 0, 10)
        Me.tlpChords.Controls.Add(Me.Panel9, 0, 0)
        Me.tlpChords.Controls.Add(Me.Label11, 0, 3)
        Me.tlpChords.Controls.Add(Me.btnPage, 0, 8)
        Me.tlpChords.Controls.Add(Me.btnAuto, 0, 9)
        Me.tlpChords.Controls.Add(Me.chkCapo, 0, 5)
        Me.tlpChords.Controls.Add(Me.Panel2, 0, 1)
        Me.tlpChords.Controls.Add(Me.Panel3, 0, 4)
        Me.tlpChords.Controls.Add(Me.Panel4, 0, 6)
        Me.tlpChords.Name = "tlpChords"
        Me.ToolTip1.SetToolTip(Me.tlpChords, resources.GetString("tlpChords.ToolTip"))
        '
        'btnSplit
        '
        resources.ApplyResources(Me.btnSplit, "btnSplit")
        Me.tlpChords.SetColumnSpan(Me.btnSplit, 2)
        Me.btnSplit.Name = "btnSplit"
        Me.ToolTip1.SetToolTip(Me.btnSplit, resources.GetString("btnSplit.ToolTip"))
        Me.btnSplit.UseVisualStyleBackColor = True
        '
        'btnminor
        '
        resources.ApplyResources(Me.btnminor, "btnminor")
        Me.btnminor.BackColor = System.Drawing.Color.Transparent
        Me.btnminor.Name = "btnminor"
        Me.ToolTip1.SetToolTip(Me.btnminor, resources.GetString("btnminor.ToolTip"))
        Me.btnminor.UseVisualStyleBackColor = False
        '
        'btnmajor
        '
        resources.ApplyResources(Me.btnmajor, "btnmajor")
        Me.btnmajor.BackColor = System.Drawing.Color.Transparent
        Me.btnmajor.Name = "btnmajor"
        Me.ToolTip1.SetToolTip(Me.btnmajor, resources.GetString("btnmajor.ToolTip"))
        Me.btnmajor.UseVisualStyleBackColor = False
        '
        'lbChords
        '
        resources.ApplyResources(Me.lbChords, "lbChords")
        Me.tlpChords.SetColumnSpan(Me.lbChords, 2)
        Me.lbChords.FormattingEnabled = True
        Me.lbChords.Name = "lbChords"
        Me.ToolTip1.SetToolTip(Me.lbChords, resources.GetString("lbChords.ToolTip"))
        '
        'Panel9
        '
        resources.ApplyResources(Me.Panel9, "Panel9")
        Me.tlpChords.SetColumnSpan(Me.Panel9, 2)
        Me.Panel9.Controls.Add(Me.btnSharp)
        Me.Panel9.Controls.Add(Me.btnFlat)
        Me.Panel9.Controls.Add(Me.lblKey)
        Me.Panel9.Name = "Panel9"
        Me.ToolTip1.SetToolTip(Me.Panel9, resources.GetString("Panel9.ToolTip"))
        '
        'btnSharp
        '
        resources.ApplyResources(Me.btnSharp, "btnSharp")
        Me.btnSharp.Image = My.Resources.Resources.sharp15
        Me.btnSharp.Name = "btnSharp"
        Me.ToolTip1.SetToolTip(Me.btnSharp, resources.GetString("btnSharp.ToolTip"))
        Me.btnSharp.UseVisualStyleBackColor = True
        '
        'btnFlat
        '
        resources.ApplyResources(Me.btnFlat, "btnFlat")
        Me.btnFlat.Image = My.Resources.Resources.flat
        Me.btnFlat.Name = "btnFlat"
        Me.ToolTip1.SetToolTip(Me.btnFlat, resources.GetString("btnFlat.ToolTip"))
        Me.btnFlat.UseVisualStyleBackColor = True
        '
        'lblKey
        '
        resources.ApplyResources(Me.lblKey, "lblKey")
        Me.lblKey.BackColor = System.Drawing.Color.Transparent
        Me.lblKey.Name = "lblKey"
        Me.ToolTip1.SetToolTip(Me.lblKey, resources.GetString("lblKey.ToolTip"))
        '
        'Label11
        '
        resources.ApplyResources(Me.Label11, "Label11")
        Me.tlpChords.SetColumnSpan(Me.Label11, 2)
        Me.Label11.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label11.Name = "Label11"
        Me.ToolTip1.SetToolTip(Me.Label11, resources.GetString("Label11.ToolTip"))
        '
        'btnPage
        '
        resources.ApplyResources(Me.btnPage, "btnPage")
        Me.tlpChords.SetColumnSpan(Me.btnPage, 2)
        Me.btnPage.Name = "btnPage"
        Me.ToolTip1.SetToolTip(Me.btnPage, resources.GetString("btnPage.ToolTip"))
        Me.btnPage.UseVisualStyleBackColor = True
        '
        'btnAuto
        '
        resources.ApplyResources(Me.btnAuto, "btnAuto")
        Me.tlpChords.SetColumnSpan(Me.btnAuto, 2)
        Me.btnAuto.Name = "btnAuto"
        Me.ToolTip1.SetToolTip(Me.btnAuto, resources.GetString("btnAuto.ToolTip"))
        Me.btnAuto.UseVisualStyleBackColor = True
        '
        'chkCapo
        '
        resources.ApplyResources(Me.chkCapo, "chkCapo")
        Me.tlpChords.SetColumnSpan(Me.chkCapo, 2)
        Me.chkCapo.Name = "chkCapo"
        Me.ToolTip1.SetToolTip(Me.chkCapo, resources.GetString("chkCapo.ToolTip"))
        Me.chkCapo.UseVisualStyleBackColor = True
        '
        'Panel2
        '
        resources.ApplyResources(Me.Panel2, "Panel2")
        Me.tlpChords.SetColumnSpan(Me.Panel2, 2)
        Me.Panel2.Controls.Add(Me.cbakeys)
        Me.Panel2.Name = "Panel2"
        Me.ToolTip1.SetToolTip(Me.Panel2, resources.GetString("Panel2.ToolTip"))
        '
        'cbakeys
        '
        resources.ApplyResources(Me.cbakeys, "cbakeys")
        Me.cbakeys.BackColor = System.Drawing.Color.White
        Me.cbakeys.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbakeys.FormattingEnabled = True
        Me.cbakeys.Name = "cbakeys"
        Me.ToolTip1.SetToolTip(Me.cbakeys, resources.GetString("cbakeys.ToolTip"))
        '
        'Panel3
        '
        resources.ApplyResources(Me.Panel3, "Panel3")
        Me.tlpChords.SetColumnSpan(Me.Panel3, 2)
        Me.Panel3.Controls.Add(Me.cbaChgKey)
        Me.Panel3.Name = "Panel3"
        Me.ToolTip1.SetToolTip(Me.Panel3, resources.GetString("Panel3.ToolTip"))
        '
        'cbaChgKey
        '
        resources.ApplyResources(Me.cbaChgKey, "cbaChgKey")
        Me.cbaChgKey.BackColor = System.Drawing.Color.White
        Me.cbaChgKey.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbaChgKey.FormattingEnabled = True
        Me.cbaChgKey.Name = "cbaChgKey"
        Me.ToolTip1.SetToolTip(Me.cbaChgKey, resources.GetString("cbaChgKey.ToolTip"))
        '
        'Panel4
        '
        resources.ApplyResources(Me.Panel4, "Panel4")
        Me.tlpChords.SetColumnSpan(Me.Panel4, 2)
        Me.Panel4.Controls.Add(Me.cbaCapokey)
        Me.Panel4.Name = "Panel4"
        Me.ToolTip1.SetToolTip(Me.Panel4, resources.GetString("Panel4.ToolTip"))
        '
        'cbaCapokey
        '
        resources.ApplyResources(Me.cbaCapokey, "cbaCapokey")
        Me.cbaCapokey.BackColor = System.Drawing.Color.White
        Me.cbaCapokey.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbaCapokey.FormattingEnabled = True
        Me.cbaCapokey.Name = "cbaCapokey"
        Me.ToolTip1.SetToolTip(Me.cbaCapokey, resources.GetString("cbaCapokey.ToolTip"))
        '
        'Panel1
        '
        resources.ApplyResources(Me.Panel1, "Panel1")
        Me.Panel1.Controls.Add(Me.rtbSong)
        Me.Panel1.Name = "Panel1"
        Me.ToolTip1.SetToolTip(Me.Panel1, resources.GetString("Panel1.ToolTip"))
        '
        'rtbSong
        '
        Me.rtbSong.AcceptsTab = True
        resources.ApplyResources(Me.rtbSong, "rtbSong")
        Me.rtbSong.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.rtbSong.ContextMenuStrip = Me.ContextMenuStrip1
        Me.rtbSong.EnableAutoDragDrop = True
        Me.rtbSong.HideSelection = False
        Me.rtbSong.Name = "rtbSong"
        Me.ToolTip1.SetToolTip(Me.rtbSong, resources.GetString("rtbSong.ToolTip"))
        '
        'ContextMenuStrip1
        '
        resources.ApplyResources(Me.ContextMenuStrip1, "ContextMenuStrip1")
        Me.ContextMenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.cmUndo, Me.cmRedo, Me.ToolStripSeparator4, Me.csmItalics, Me.ToolStripSeparator22, Me.cmFind, Me.cmFindReplace, Me.ToolStripSeparator5, Me.cmSelAll, Me.ToolStripSeparator7, Me.cmCopy, Me.cmCut, Me.cmPaste, Me.ToolStripSeparator1, Me.InsertPageBreakToolStripMenuItem})
        Me.ContextMenuStrip1.Name = "ContextMenuStrip1"
        Me.ToolTip1.SetToolTip(Me.ContextMenuStrip1, resources.GetString("ContextMenuStrip1.ToolTip"))
        '
        'cmUndo
        '
        resources.ApplyResources(Me.cmUndo, "cmUndo")
        Me.cmUndo.Name = "cmUndo"
        '
        'cmRedo
        '
        resources.ApplyResources(Me.cmRedo, "cmRedo")
        Me.cmRedo.Name = "cmRedo"
        '
        'ToolStripSeparator4
        '
        resources.ApplyResources(Me.ToolStripSeparator4, "ToolStripSeparator4")
        Me.ToolStripSeparator4.Name = "ToolStripSeparator4"
        '
        'csmItalics
        '
        resources.ApplyResources(Me.csmItalics, "csmItalics")
        Me.csmItalics.Name = "csmItalics"
        '
        'ToolStripSeparator22
        '
        resources.ApplyResources(Me.ToolStripSeparator22, "ToolStripSeparator22")
        Me.ToolStripSeparator22.Name = "ToolStripSeparator22"
        '
        'cmFind
        '
        resources.ApplyResources(Me.cmFind, "cmFind")
        Me.cmFind.Name = "cmFind"
        '
        'cmFindReplace
        '
        resources.ApplyResources(Me.cmFindReplace, "cmFindReplace")
        Me.cmFindReplace.Name = "cmFindReplace"
        '
        'ToolStripSeparator5
        '
        resources.ApplyResources(Me.ToolStripSeparator5, "ToolStripSeparator5")
        Me.ToolStripSeparator5.Name = "ToolStripSeparator5"
        '
        'cmSelAll
        '
        resources.ApplyResources(Me.cmSelAll, "cmSelAll")
        Me.cmSelAll.Name = "cmSelAll"
        '
        'ToolStripSeparator7
        '
        resources.ApplyResources(Me.ToolStripSeparator7, "ToolStripSeparator7")
        Me.ToolStripSeparator7.Name = "ToolStripSeparator7"
        '
        'cmCopy
        '
        resources.ApplyResources(Me.cmCopy, "cmCopy")
        Me.cmCopy.Name = "cmCopy"
        '
        'cmCut
        '
        resources.ApplyResources(Me.cmCut, "cmCut")
        Me.cmCut.Name = "cmCut"
        '
        'cmPaste
        '
        resources.ApplyResources(Me.cmPaste, "cmPaste")
        Me.cmPaste.Name = "cmPaste"
        '
        'ToolStripSeparator1
        '
        resources.ApplyResources(Me.ToolStripSeparator1, "ToolStripSeparator1")
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        '
        'InsertPageBreakToolStripMenuItem
        '
        resources.ApplyResources(Me.InsertPageBreakToolStripMenuItem, "InsertPageBreakToolStripMenuItem")
        Me.InsertPageBreakToolStripMenuItem.Name = "InsertPageBreakToolStripMenuItem"
        '
        'FlowLayoutPanel1
        '
        resources.ApplyResources(Me.FlowLayoutPanel1, "FlowLayoutPanel1")
        Me.FlowLayoutPanel1.Controls.Add(Me.gbChordstruct)
        Me.FlowLayoutPanel1.Controls.Add(Me.GroupBox8)
        Me.FlowLayoutPanel1.Name = "FlowLayoutPanel1"
        Me.ToolTip1.SetToolTip(Me.FlowLayoutPanel1, resources.GetString("FlowLayoutPanel1.ToolTip"))
        '
        'gbChordstruct
        '
        resources.ApplyResources(Me.gbChordstruct, "gbChordstruct")
        Me.gbChordstruct.Controls.Add(Me.TableLayoutPanel2)
        Me.gbChordstruct.Name = "gbChordstruct"
        Me.gbChordstruct.TabStop = False
        Me.ToolTip1.SetToolTip(Me.gbChordstruct, resources.GetString("gbChordstruct.ToolTip"))
        '
        'TableLayoutPanel2
        '
        resources.ApplyResources(Me.TableLayoutPanel2, "TableLayoutPanel2")
        Me.TableLayoutPanel2.Controls.Add(Me.Label1, 0, 0)
        Me.TableLayoutPanel2.Controls.Add(Me.cbAdd, 1, 2)
        Me.TableLayoutPanel2.Controls.Add(Me.cbChord, 0, 2)
        Me.TableLayoutPanel2.Controls.Add(Me.btnAddChord, 4, 1)
        Me.TableLayoutPanel2.Controls.Add(Me.Label5, 3, 1)
        Me.TableLayoutPanel2.Controls.Add(Me.Label4, 2, 1)
        Me.TableLayoutPanel2.Controls.Add(Me.Label3, 1, 1)
        Me.TableLayoutPanel2.Controls.Add(Me.cbBass, 3, 2)
        Me.TableLayoutPanel2.Controls.Add(Me.cbNum, 2, 2)
        Me.TableLayoutPanel2.Controls.Add(Me.Label2, 0, 1)
        Me.TableLayoutPanel2.Name = "TableLayoutPanel2"
        Me.ToolTip1.SetToolTip(Me.TableLayoutPanel2, resources.GetString("TableLayoutPanel2.ToolTip"))
        '
        'Label1
        '
        resources.ApplyResources(Me.Label1, "Label1")
        Me.Label1.BackColor = System.Drawing.Color.Transparent
        Me.TableLayoutPanel2.SetColumnSpan(Me.Label1, 6)
        Me.Label1.Cursor = System.Windows.Forms.Cursors.Hand
        Me.Label1.ForeColor = System.Drawing.Color.Navy
        Me.Label1.Name = "Label1"
        Me.ToolTip1.SetToolTip(Me.Label1, resources.GetString("Label1.ToolTip"))
        '
        'cbAdd
        '
        resources.ApplyResources(Me.cbAdd, "cbAdd")
        Me.cbAdd.BackColor = System.Drawing.Color.White
        Me.cbAdd.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbAdd.FormattingEnabled = True
        Me.cbAdd.Name = "cbAdd"
        Me.ToolTip1.SetToolTip(Me.cbAdd, resources.GetString("cbAdd.ToolTip"))
        '
        'cbChord
        '
        resources.ApplyResources(Me.cbChord, "cbChord")
        Me.cbChord.BackColor = System.Drawing.Color.White
        Me.cbChord.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbChord.FormattingEnabled = True
        Me.cbChord.Name = "cbChord"
        Me.ToolTip1.SetToolTip(Me.cbChord, resources.GetString("cbChord.ToolTip"))
        '
        'btnAddChord
        '
        resources.ApplyResources(Me.btnAddChord, "btnAddChord")
        Me.btnAddChord.Name = "btnAddChord"
        Me.TableLayoutPanel2.SetRowSpan(Me.btnAddChord, 2)
        Me.ToolTip1.SetToolTip(Me.btnAddChord, resources.GetString("btnAddChord.ToolTip"))
        Me.btnAddChord.UseVisualStyleBackColor = True
        '
        'Label5
        '
        resources.ApplyResources(Me.Label5, "Label5")
        Me.Label5.Name = "Label5"
        Me.ToolTip1.SetToolTip(Me.Label5, resources.GetString("Label5.ToolTip"))
        '
        'Label4
        '
        resources.ApplyResources(Me.Label4, "Label4")
        Me.Label4.Name = "Label4"
        Me.ToolTip1.SetToolTip(Me.Label4, resources.GetString("Label4.ToolTip"))
        '
        'Label3
        '
        resources.ApplyResources(Me.Label3, "Label3")
        Me.Label3.Name = "Label3"
        Me.ToolTip1.SetToolTip(Me.Label3, resources.GetString("Label3.ToolTip"))
        '
        'cbBass
        '
        resources.ApplyResources(Me.cbBass, "cbBass")
        Me.cbBass.BackColor = System.Drawing.Color.White
        Me.cbBass.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbBass.FormattingEnabled = True
        Me.cbBass.Name = "cbBass"
        Me.ToolTip1.SetToolTip(Me.cbBass, resources.GetString("cbBass.ToolTip"))
        '
        'cbNum
        '
        resources.ApplyResources(Me.cbNum, "cbNum")
        Me.cbNum.BackColor = System.Drawing.Color.White
        Me.cbNum.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbNum.FormattingEnabled = True
        Me.cbNum.Name = "cbNum"
        Me.ToolTip1.SetToolTip(Me.cbNum, resources.GetString("cbNum.ToolTip"))
        '
        'Label2
        '
        resources.ApplyResources(Me.Label2, "Label2")
        Me.Label2.Name = "Label2"
        Me.ToolTip1.SetToolTip(Me.Label2, resources.GetString("Label2.ToolTip"))
        '
        'GroupBox8
        '
        resources.ApplyResources(Me.GroupBox8, "GroupBox8")
        Me.GroupBox8.Controls.Add(Me.TableLayoutPanel4)
        Me.GroupBox8.Controls.Add(Me.TableLayoutPanel3)
        Me.GroupBox8.Name = "GroupBox8"
        Me.GroupBox8.TabStop = False
        Me.ToolTip1.SetToolTip(Me.GroupBox8, resources.GetString("GroupBox8.ToolTip"))
        '
        'TableLayoutPanel4
        '
        resources.ApplyResources(Me.TableLayoutPanel4, "TableLayoutPanel4")
        Me.TableLayoutPanel4.Controls.Add(Me.pichelp, 1, 0)
        Me.TableLayoutPanel4.Controls.Add(Me.lblInsertCh, 0, 0)
        Me.TableLayoutPanel4.Name = "TableLayoutPanel4"
        Me.ToolTip1.SetToolTip(Me.TableLayoutPanel4, resources.GetString("TableLayoutPanel4.ToolTip"))
        '
        'pichelp
        '
        resources.ApplyResources(Me.pichelp, "pichelp")
        Me.pichelp.Image = My.Resources.Resources.help3_16
        Me.pichelp.Name = "pichelp"
        Me.pichelp.TabStop = False
        Me.ToolTip1.SetToolTip(Me.pichelp, resources.GetString("pichelp.ToolTip"))
        '
        'lblInsertCh
        '
        resources.ApplyResources(Me.lblInsertCh, "lblInsertCh")
        Me.lblInsertCh.BackColor = System.Drawing.Color.Transparent
        Me.lblInsertCh.Cursor = System.Windows.Forms.Cursors.Hand
        Me.lblInsertCh.ForeColor = System.Drawing.Color.Navy
        Me.lblInsertCh.Name = "lblInsertCh"
        Me.ToolTip1.SetToolTip(Me.lblInsertCh, resources.GetString("lblInsertCh.ToolTip"))
        '
        'TableLayoutPanel3
        '
        resources.ApplyResources(Me.TableLayoutPanel3, "TableLayoutPanel3")
        Me.TableLayoutPanel3.Controls.Add(Me.btnBar, 0, 0)
        Me.TableLayoutPanel3.Controls.Add(Me.btnBracket, 3, 0)
        Me.TableLayoutPanel3.Controls.Add(Me.btnSlash, 2, 0)
        Me.TableLayoutPanel3.Controls.Add(Me.btnColon, 1, 0)
        Me.TableLayoutPanel3.Name = "TableLayoutPanel3"
        Me.ToolTip1.SetToolTip(Me.TableLayoutPanel3, resources.GetString("TableLayoutPanel3.ToolTip"))
        '
        'btnBar
        '
        resources.ApplyResources(Me.btnBar, "btnBar")
        Me.btnBar.Name = "btnBar"
        Me.ToolTip1.SetToolTip(Me.btnBar, resources.GetString("btnBar.ToolTip"))
        Me.btnBar.UseVisualStyleBackColor = True
        '
        'btnBracket
        '
        resources.ApplyResources(Me.btnBracket, "btnBracket")
        Me.btnBracket.Name = "btnBracket"
        Me.ToolTip1.SetToolTip(Me.btnBracket, resources.GetString("btnBracket.ToolTip"))
        Me.btnBracket.UseVisualStyleBackColor = True
        '
        'btnSlash
        '
        resources.ApplyResources(Me.btnSlash, "btnSlash")
        Me.btnSlash.Name = "btnSlash"
        Me.ToolTip1.SetToolTip(Me.btnSlash, resources.GetString("btnSlash.ToolTip"))
        Me.btnSlash.UseVisualStyleBackColor = True
        '
        'btnColon
        '
        resources.ApplyResources(Me.btnColon, "btnColon")
        Me.btnColon.Name = "btnColon"
        Me.ToolTip1.SetToolTip(Me.btnColon, resources.GetString("btnColon.ToolTip"))
        Me.btnColon.UseVisualStyleBackColor = True
        '
        'ToolStrip1
        '
        resources.ApplyResources(Me.ToolStrip1, "ToolStrip1")
        Me.ToolStrip1.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.ToolStrip1.ImageScalingSize = New System.Drawing.Size(32, 32)
        Me.ToolStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsbpdf, Me.tsbImpFile, Me.ToolStripSeparator14, Me.tbFontUp, Me.tbFontDown, Me.ToolStripSeparator6, Me.tsbChItalic, Me.ToolStripSeparator21, Me.tsbUndo, Me.tsbRedo, Me.ToolStripSeparator2, Me.tsbFind, Me.tsbReplace, Me.ToolStripSeparator3, Me.tsbCopy, Me.tsbCut, Me.tsbPaste, Me.tabvalues, Me.ToolStripSeparator23, Me.tsbParse, Me.tsbHelp})
        Me.ToolStrip1.Name = "ToolStrip1"
        Me.ToolStrip1.Stretch = True
        Me.ToolTip1.SetToolTip(Me.ToolStrip1, resources.GetString("ToolStrip1.ToolTip"))
        '
        'tsbpdf
        '
        resources.ApplyResources(Me.tsbpdf, "tsbpdf")
        Me.tsbpdf.Name = "tsbpdf"
        '
        'tsbImpFile
        '
        resources.ApplyResources(Me.tsbImpFile, "tsbImpFile")
        Me.tsbImpFile.AutoToolTip = False
        Me.tsbImpFile.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsmpdf, Me.tsmtext, Me.tsmchordpro})
        Me.tsbImpFile.Name = "tsbImpFile"
        '
        'tsmpdf
        '
        resources.ApplyResources(Me.tsmpdf, "tsmpdf")
        Me.tsmpdf.Margin = New System.Windows.Forms.Padding(0, 10, 0, 0)
        Me.tsmpdf.Name = "tsmpdf"
        Me.tsmpdf.Padding = New System.Windows.Forms.Padding(0, 10, 0, 0)
        '
        'tsmtext
        '
        resources.ApplyResources(Me.tsmtext, "tsmtext")
        Me.tsmtext.Name = "tsmtext"
        Me.tsmtext.Padding = New System.Windows.Forms.Padding(0, 10, 0, 0)
        '
        'tsmchordpro
        '
        resources.ApplyResources(Me.tsmchordpro, "tsmchordpro")
        Me.tsmchordpro.Name = "tsmchordpro"
        Me.tsmchordpro.Padding = New System.Windows.Forms.Padding(0, 10, 0, 0)
        '
        'ToolStripSeparator14
        '
        resources.ApplyResources(Me.ToolStripSeparator14, "ToolStripSeparator14")
        Me.ToolStripSeparator14.Name = "ToolStripSeparator14"
        '
        'tbFontUp
        '
        resources.ApplyResources(Me.tbFontUp, "tbFontUp")
        Me.tbFontUp.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tbFontUp.Name = "tbFontUp"
        '
        'tbFontDown
        '
        resources.ApplyResources(Me.tbFontDown, "tbFontDown")
        Me.tbFontDown.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tbFontDown.Name = "tbFontDown"
        '
        'ToolStripSeparator6
        '
        resources.ApplyResources(Me.ToolStripSeparator6, "ToolStripSeparator6")
        Me.ToolStripSeparator6.Name = "ToolStripSeparator6"
        '
        'tsbChItalic
        '
        resources.ApplyResources(Me.tsbChItalic, "tsbChItalic")
        Me.tsbChItalic.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsbChItalic.Name = "tsbChItalic"
        '
        'ToolStripSeparator21
        '
        resources.ApplyResources(Me.ToolStripSeparator21, "ToolStripSeparator21")
        Me.ToolStripSeparator21.Name = "ToolStripSeparator21"
        '
        'tsbUndo
        '
        resources.ApplyResources(Me.tsbUndo, "tsbUndo")
        Me.tsbUndo.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsbUndo.Name = "tsbUndo"
        '
        'tsbRedo
        '
        resources.ApplyResources(Me.tsbRedo, "tsbRedo")
        Me.tsbRedo.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsbRedo.Name = "tsbRedo"
        '
        'ToolStripSeparator2
        '
        resources.ApplyResources(Me.ToolStripSeparator2, "ToolStripSeparator2")
        Me.ToolStripSeparator2.Name = "ToolStripSeparator2"
        '
        'tsbFind
        '
        resources.ApplyResources(Me.tsbFind, "tsbFind")
        Me.tsbFind.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsbFind.Name = "tsbFind"
        '
        'tsbReplace
        '
        resources.ApplyResources(Me.tsbReplace, "tsbReplace")
        Me.tsbReplace.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsbReplace.Name = "tsbReplace"
        '
        'ToolStripSeparator3
        '
        resources.ApplyResources(Me.ToolStripSeparator3, "ToolStripSeparator3")
        Me.ToolStripSeparator3.Name = "ToolStripSeparator3"
        '
        'tsbCopy
        '
        resources.ApplyResources(Me.tsbCopy, "tsbCopy")
        Me.tsbCopy.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsbCopy.Name = "tsbCopy"
        '
        'tsbCut
        '
        resources.ApplyResources(Me.tsbCut, "tsbCut")
        Me.tsbCut.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsbCut.Name = "tsbCut"
        '
        'tsbPaste
        '
        resources.ApplyResources(Me.tsbPaste, "tsbPaste")
        Me.tsbPaste.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsbPaste.Name = "tsbPaste"
        '
        'tabvalues
        '
        resources.ApplyResources(Me.tabvalues, "tabvalues")
        Me.tabvalues.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.tabvalues.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tab3, Me.tab5, Me.tab8})
        Me.tabvalues.Name = "tabvalues"
        '
        'tab3
        '
        resources.ApplyResources(Me.tab3, "tab3")
        Me.tab3.CheckOnClick = True
        Me.tab3.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.tab3.Name = "tab3"
        '
        'tab5
        '
        resources.ApplyResources(Me.tab5, "tab5")
        Me.tab5.Checked = True
        Me.tab5.CheckOnClick = True
        Me.tab5.CheckState = System.Windows.Forms.CheckState.Checked
        Me.tab5.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.tab5.Name = "tab5"
        '
        'tab8
        '
        resources.ApplyResources(Me.tab8, "tab8")
        Me.tab8.CheckOnClick = True
        Me.tab8.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.tab8.Name = "tab8"
        '
        'ToolStripSeparator23
        '
        resources.ApplyResources(Me.ToolStripSeparator23, "ToolStripSeparator23")
        Me.ToolStripSeparator23.Name = "ToolStripSeparator23"
        '
        'tsbParse
        '
        resources.ApplyResources(Me.tsbParse, "tsbParse")
        Me.tsbParse.Margin = New System.Windows.Forms.Padding(5, 1, 0, 2)
        Me.tsbParse.Name = "tsbParse"
        '
        'tsbHelp
        '
        resources.ApplyResources(Me.tsbHelp, "tsbHelp")
        Me.tsbHelp.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsbHelp.Image = My.Resources.Resources.help3_32
        Me.tsbHelp.Name = "tsbHelp"
        '
        'EditChords
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.SplitContainer1)
        Me.Controls.Add(Me.ToolStrip1)
        Me.Name = "EditChords"
        Me.ToolTip1.SetToolTip(Me, resources.GetString("$this.ToolTip"))
        Me.SplitContainer1.Panel1.ResumeLayout(False)
        Me.SplitContainer1.Panel1.PerformLayout()
        Me.SplitContainer1.Panel2.ResumeLayout(False)
        Me.SplitContainer1.Panel2.PerformLayout()
        CType(Me.SplitContainer1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainer1.ResumeLayout(False)
        Me.tlpChords.ResumeLayout(False)
        Me.tlpChords.PerformLayout()
        Me.Panel9.ResumeLayout(False)
        Me.Panel9.PerformLayout()
        Me.Panel2.ResumeLayout(False)
        Me.Panel3.ResumeLayout(False)
        Me.Panel4.ResumeLayout(False)
        Me.Panel1.ResumeLayout(False)
        Me.ContextMenuStrip1.ResumeLayout(False)
        Me.FlowLayoutPanel1.ResumeLayout(False)
        Me.FlowLayoutPanel1.PerformLayout()
        Me.gbChordstruct.ResumeLayout(False)
        Me.gbChordstruct.PerformLayout()
        Me.TableLayoutPanel2.ResumeLayout(False)
        Me.TableLayoutPanel2.PerformLayout()
        Me.GroupBox8.ResumeLayout(False)
        Me.GroupBox8.PerformLayout()
        Me.TableLayoutPanel4.ResumeLayout(False)
        Me.TableLayoutPanel4.PerformLayout()
        CType(Me.pichelp, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TableLayoutPanel3.ResumeLayout(False)
        Me.TableLayoutPanel3.PerformLayout()
        Me.ToolStrip1.ResumeLayout(False)
        Me.ToolStrip1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents ToolStrip1 As System.Windows.Forms.ToolStrip
    Friend WithEvents tsbpdf As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator14 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents tbFontUp As System.Windows.Forms.ToolStripButton
    Friend WithEvents tbFontDown As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator6 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents tsbChItalic As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator21 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents tsbUndo As System.Windows.Forms.ToolStripButton
    Friend WithEvents tsbRedo As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents tsbFind As System.Windows.Forms.ToolStripButton
    Friend WithEvents tsbReplace As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator3 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents tsbCopy As System.Windows.Forms.ToolStripButton
    Friend WithEvents tsbCut As System.Windows.Forms.ToolStripButton
    Friend WithEvents tsbPaste As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator23 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents tabvalues As System.Windows.Forms.ToolStripDropDownButton
    Friend WithEvents tab3 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tab5 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tab8 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsbParse As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    Friend WithEvents SplitContainer1 As System.Windows.Forms.SplitContainer
    Friend WithEvents tlpChords As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents Panel9 As System.Windows.Forms.Panel
    Friend WithEvents btnSharp As System.Windows.Forms.Button
    Friend WithEvents lblKey As System.Windows.Forms.Label
    Friend WithEvents btnFlat As System.Windows.Forms.Button
    Friend WithEvents chkCapo As System.Windows.Forms.CheckBox
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents btnPage As System.Windows.Forms.Button
    Friend WithEvents lbChords As System.Windows.Forms.ListBox
    Friend WithEvents ContextMenuStrip1 As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents cmUndo As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents cmRedo As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator4 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents csmItalics As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator22 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents cmFind As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents cmFindReplace As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator5 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents cmSelAll As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator7 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents cmCopy As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents cmCut As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents cmPaste As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents InsertPageBreakToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents GroupBox8 As System.Windows.Forms.GroupBox
    Friend WithEvents btnSlash As System.Windows.Forms.Button
    Friend WithEvents btnBracket As System.Windows.Forms.Button
    Friend WithEvents btnBar As System.Windows.Forms.Button
    Friend WithEvents btnColon As System.Windows.Forms.Button
    Friend WithEvents lblInsertCh As System.Windows.Forms.Label
    Friend WithEvents gbChordstruct As System.Windows.Forms.GroupBox
    Friend WithEvents TableLayoutPanel2 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents btnAddChord As System.Windows.Forms.Button
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents rtbSong As JalriLin.RichTextBoxPrintCtrl
    Friend WithEvents tsbHelp As System.Windows.Forms.ToolStripButton
    Friend WithEvents btnminor As System.Windows.Forms.Button
    Friend WithEvents btnmajor As System.Windows.Forms.Button
    Friend WithEvents tsbImpFile As System.Windows.Forms.ToolStripDropDownButton
    Friend WithEvents tsmpdf As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsmchordpro As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsmtext As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents btnAuto As System.Windows.Forms.Button
    Friend WithEvents TableLayoutPanel3 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents TableLayoutPanel4 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents pichelp As System.Windows.Forms.PictureBox
    Friend WithEvents cbAdd As System.Windows.Forms.ComboBox
    Friend WithEvents cbChord As System.Windows.Forms.ComboBox
    Friend WithEvents cbBass As System.Windows.Forms.ComboBox
    Friend WithEvents cbNum As System.Windows.Forms.ComboBox
    Friend WithEvents FlowLayoutPanel1 As System.Windows.Forms.FlowLayoutPanel
    Friend WithEvents cbaCapokey As System.Windows.Forms.ComboBox
    Friend WithEvents cbaChgKey As System.Windows.Forms.ComboBox
    Friend WithEvents cbakeys As System.Windows.Forms.ComboBox
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Friend WithEvents Panel3 As System.Windows.Forms.Panel
    Friend WithEvents Panel4 As System.Windows.Forms.Panel
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents btnSplit As System.Windows.Forms.Button
End Class

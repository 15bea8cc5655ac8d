<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class RptSongsheet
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
        Me.TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.tbHeader = New System.Windows.Forms.TextBox()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.rba2 = New Syncfusion.Windows.Forms.Tools.RadioButtonAdv()
        Me.rba1 = New Syncfusion.Windows.Forms.Tools.RadioButtonAdv()
        Me.GroupBox3 = New System.Windows.Forms.GroupBox()
        Me.rbaA4 = New Syncfusion.Windows.Forms.Tools.RadioButtonAdv()
        Me.rbaLetter = New Syncfusion.Windows.Forms.Tools.RadioButtonAdv()
        Me.rbaA5 = New Syncfusion.Windows.Forms.Tools.RadioButtonAdv()
        Me.buttonAdv1 = New Syncfusion.Windows.Forms.ButtonAdv()
        Me.groupBox1 = New System.Windows.Forms.GroupBox()
        Me.wordDocxRadioBtn = New Syncfusion.Windows.Forms.Tools.RadioButtonAdv()
        Me.wordDocRadioBtn = New Syncfusion.Windows.Forms.Tools.RadioButtonAdv()
        Me.pdfRadioBtn = New Syncfusion.Windows.Forms.Tools.RadioButtonAdv()
        Me.FlowLayoutPanel1 = New System.Windows.Forms.FlowLayoutPanel()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.fcbFont = New Syncfusion.Windows.Forms.Tools.FontComboBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.TableLayoutPanel1.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        CType(Me.rba2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.rba1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox3.SuspendLayout()
        CType(Me.rbaA4, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.rbaLetter, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.rbaA5, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.groupBox1.SuspendLayout()
        CType(Me.wordDocxRadioBtn, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.wordDocRadioBtn, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.pdfRadioBtn, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.FlowLayoutPanel1.SuspendLayout()
        Me.SuspendLayout()
        '
        'TableLayoutPanel1
        '
        Me.TableLayoutPanel1.AutoSize = True
        Me.TableLayoutPanel1.BackColor = System.Drawing.SystemColors.ControlLightLight
        Me.TableLayoutPanel1.ColumnCount = 1
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel1.Controls.Add(Me.Label1, 0, 2)
        Me.TableLayoutPanel1.Controls.Add(Me.tbHeader, 0, 3)
        Me.TableLayoutPanel1.Controls.Add(Me.GroupBox2, 0, 4)
        Me.TableLayoutPanel1.Controls.Add(Me.GroupBox3, 0, 5)
        Me.TableLayoutPanel1.Controls.Add(Me.buttonAdv1, 0, 8)
        Me.TableLayoutPanel1.Controls.Add(Me.groupBox1, 0, 6)
        Me.TableLayoutPanel1.Controls.Add(Me.FlowLayoutPanel1, 0, 7)
        Me.TableLayoutPanel1.Controls.Add(Me.Label3, 0, 0)
        Me.TableLayoutPanel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TableLayoutPanel1.Location = New System.Drawing.Point(0, 0)
        Me.TableLayoutPanel1.Margin = New System.Windows.Forms.Padding(4)
        Me.TableLayoutPanel1.Name = "TableLayoutPanel1"
        Me.TableLayoutPanel1.RowCount = 9
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel1.Size = New System.Drawing.Size(393, 489)
        Me.TableLayoutPanel1.TabIndex = 0
        '
        'Label1
        '
        Me.Label1.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(10, 46)
        Me.Label1.Margin = New System.Windows.Forms.Padding(10)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(63, 16)
        Me.Label1.TabIndex = 111
        Me.Label1.Text = "Heading:"
        '
        'tbHeader
        '
        Me.tbHeader.Anchor = CType((System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.tbHeader.Location = New System.Drawing.Point(10, 82)
        Me.tbHeader.Margin = New System.Windows.Forms.Padding(10)
        Me.tbHeader.MaxLength = 50
        Me.tbHeader.Name = "tbHeader"
        Me.tbHeader.Size = New System.Drawing.Size(373, 22)
        Me.tbHeader.TabIndex = 112
        Me.tbHeader.Text = "Songsheet"
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.rba2)
        Me.GroupBox2.Controls.Add(Me.rba1)
        Me.GroupBox2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.GroupBox2.Location = New System.Drawing.Point(4, 118)
        Me.GroupBox2.Margin = New System.Windows.Forms.Padding(4)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Padding = New System.Windows.Forms.Padding(4)
        Me.GroupBox2.Size = New System.Drawing.Size(385, 59)
        Me.GroupBox2.TabIndex = 105
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Layout"
        '
        'rba2
        '
        Me.rba2.AutoSize = True
        Me.rba2.BeforeTouchSize = New System.Drawing.Size(74, 19)
        Me.rba2.Border3DStyle = System.Windows.Forms.Border3DStyle.SunkenOuter
        Me.rba2.GradientEnd = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.rba2.GradientStart = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.rba2.Location = New System.Drawing.Point(109, 25)
        Me.rba2.Margin = New System.Windows.Forms.Padding(4)
        Me.rba2.MetroColor = System.Drawing.Color.Empty
        Me.rba2.Name = "rba2"
        Me.rba2.Size = New System.Drawing.Size(74, 19)
        Me.rba2.TabIndex = 103
        Me.rba2.TabStop = False
        Me.rba2.Text = "2-column"
        Me.rba2.ThemesEnabled = True
        Me.rba2.UseGDITextRendering = True
        '
        'rba1
        '
        Me.rba1.AutoSize = True
        Me.rba1.BeforeTouchSize = New System.Drawing.Size(56, 19)
        Me.rba1.Border3DStyle = System.Windows.Forms.Border3DStyle.SunkenOuter
        Me.rba1.Checked = True
        Me.rba1.GradientEnd = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.rba1.GradientStart = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.rba1.Location = New System.Drawing.Point(8, 25)
        Me.rba1.Margin = New System.Windows.Forms.Padding(4)
        Me.rba1.MetroColor = System.Drawing.Color.Empty
        Me.rba1.Name = "rba1"
        Me.rba1.Size = New System.Drawing.Size(56, 19)
        Me.rba1.TabIndex = 44
        Me.rba1.Text = "Single"
        Me.rba1.ThemesEnabled = True
        Me.rba1.UseGDITextRendering = True
        '
        'GroupBox3
        '
        Me.GroupBox3.Controls.Add(Me.rbaA4)
        Me.GroupBox3.Controls.Add(Me.rbaLetter)
        Me.GroupBox3.Controls.Add(Me.rbaA5)
        Me.GroupBox3.Dock = System.Windows.Forms.DockStyle.Fill
        Me.GroupBox3.Location = New System.Drawing.Point(4, 185)
        Me.GroupBox3.Margin = New System.Windows.Forms.Padding(4)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Padding = New System.Windows.Forms.Padding(4)
        Me.GroupBox3.Size = New System.Drawing.Size(385, 59)
        Me.GroupBox3.TabIndex = 109
        Me.GroupBox3.TabStop = False
        Me.GroupBox3.Text = "Page size"
        '
        'rbaA4
        '
        Me.rbaA4.BeforeTouchSize = New System.Drawing.Size(77, 25)
        Me.rbaA4.Border3DStyle = System.Windows.Forms.Border3DStyle.SunkenOuter
        Me.rbaA4.Checked = True
        Me.rbaA4.GradientEnd = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.rbaA4.GradientStart = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.rbaA4.Location = New System.Drawing.Point(109, 25)
        Me.rbaA4.Margin = New System.Windows.Forms.Padding(4)
        Me.rbaA4.MetroColor = System.Drawing.Color.Empty
        Me.rbaA4.Name = "rbaA4"
        Me.rbaA4.Size = New System.Drawing.Size(77, 25)
        Me.rbaA4.TabIndex = 103
        Me.rbaA4.Text = "A4"
        Me.rbaA4.ThemesEnabled = True
        Me.rbaA4.UseGDITextRendering = True
        '
        'rbaLetter
        '
        Me.rbaLetter.BeforeTouchSize = New System.Drawing.Size(69, 25)
        Me.rbaLetter.Border3DStyle = System.Windows.Forms.Border3DStyle.SunkenOuter
        Me.rbaLetter.GradientEnd = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.rbaLetter.GradientStart = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.rbaLetter.Location = New System.Drawing.Point(8, 25)
        Me.rbaLetter.Margin = New System.Windows.Forms.Padding(4)
        Me.rbaLetter.MetroColor = System.Drawing.Color.Empty
        Me.rbaLetter.Name = "rbaLetter"
        Me.rbaLetter.Size = New System.Drawing.Size(69, 25)
        Me.rbaLetter.TabIndex = 44
        Me.rbaLetter.Text = "Letter"
        Me.rbaLetter.ThemesEnabled = True
        Me.rbaLetter.UseGDITextRendering = True
        '
        'rbaA5
        '
        Me.rbaA5.BeforeTouchSize = New System.Drawing.Size(122, 25)
        Me.rbaA5.Border3DStyle = System.Windows.Forms.Border3DStyle.SunkenOuter
        Me.rbaA5.GradientEnd = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.rbaA5.GradientStart = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.rbaA5.Location = New System.Drawing.Point(224, 25)
        Me.rbaA5.Margin = New System.Windows.Forms.Padding(4)
        Me.rbaA5.MetroColor = System.Drawing.Color.Empty
        Me.rbaA5.Name = "rbaA5"
        Me.rbaA5.Size = New System.Drawing.Size(122, 25)
        Me.rbaA5.TabIndex = 45
        Me.rbaA5.Text = "A5"
        Me.rbaA5.ThemesEnabled = True
        Me.rbaA5.UseGDITextRendering = True
        '
        'buttonAdv1
        '
        Me.buttonAdv1.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.buttonAdv1.Appearance = Syncfusion.Windows.Forms.ButtonAppearance.Office2010
        Me.buttonAdv1.BackColor = System.Drawing.SystemColors.Control
        Me.buttonAdv1.BeforeTouchSize = New System.Drawing.Size(108, 41)
        Me.buttonAdv1.BorderStyleAdv = Syncfusion.Windows.Forms.ButtonAdvBorderStyle.Office2010
        Me.buttonAdv1.ComboEditBackColor = System.Drawing.Color.Silver
        Me.buttonAdv1.ForeColor = System.Drawing.SystemColors.WindowText
        Me.buttonAdv1.KeepFocusRectangle = False
        Me.buttonAdv1.Location = New System.Drawing.Point(142, 395)
        Me.buttonAdv1.Margin = New System.Windows.Forms.Padding(20)
        Me.buttonAdv1.Name = "buttonAdv1"
        Me.buttonAdv1.Office2007ColorScheme = Syncfusion.Windows.Forms.Office2007Theme.Default
        Me.buttonAdv1.Size = New System.Drawing.Size(108, 41)
        Me.buttonAdv1.TabIndex = 106
        Me.buttonAdv1.Text = "Save"
        Me.buttonAdv1.ThemeName = ""
        Me.buttonAdv1.UseVisualStyle = False
        '
        'groupBox1
        '
        Me.groupBox1.Controls.Add(Me.wordDocxRadioBtn)
        Me.groupBox1.Controls.Add(Me.wordDocRadioBtn)
        Me.groupBox1.Controls.Add(Me.pdfRadioBtn)
        Me.groupBox1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.groupBox1.Location = New System.Drawing.Point(4, 252)
        Me.groupBox1.Margin = New System.Windows.Forms.Padding(4)
        Me.groupBox1.Name = "groupBox1"
        Me.groupBox1.Padding = New System.Windows.Forms.Padding(4)
        Me.groupBox1.Size = New System.Drawing.Size(385, 59)
        Me.groupBox1.TabIndex = 104
        Me.groupBox1.TabStop = False
        Me.groupBox1.Text = "Save As"
        '
        'wordDocxRadioBtn
        '
        Me.wordDocxRadioBtn.AutoSize = True
        Me.wordDocxRadioBtn.BeforeTouchSize = New System.Drawing.Size(58, 19)
        Me.wordDocxRadioBtn.Border3DStyle = System.Windows.Forms.Border3DStyle.SunkenOuter
        Me.wordDocxRadioBtn.Checked = True
        Me.wordDocxRadioBtn.GradientEnd = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.wordDocxRadioBtn.GradientStart = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.wordDocxRadioBtn.Location = New System.Drawing.Point(109, 25)
        Me.wordDocxRadioBtn.Margin = New System.Windows.Forms.Padding(4)
        Me.wordDocxRadioBtn.MetroColor = System.Drawing.Color.Empty
        Me.wordDocxRadioBtn.Name = "wordDocxRadioBtn"
        Me.wordDocxRadioBtn.Size = New System.Drawing.Size(58, 19)
        Me.wordDocxRadioBtn.TabIndex = 103
        Me.wordDocxRadioBtn.Text = "DOCX"
        Me.wordDocxRadioBtn.ThemesEnabled = True
        Me.wordDocxRadioBtn.UseGDITextRendering = True
        '
        'wordDocRadioBtn
        '
        Me.wordDocRadioBtn.AutoSize = True
        Me.wordDocRadioBtn.BeforeTouchSize = New System.Drawing.Size(49, 19)
        Me.wordDocRadioBtn.Border3DStyle = System.Windows.Forms.Border3DStyle.SunkenOuter
        Me.wordDocRadioBtn.GradientEnd = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.wordDocRadioBtn.GradientStart = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.wordDocRadioBtn.Location = New System.Drawing.Point(8, 25)
        Me.wordDocRadioBtn.Margin = New System.Windows.Forms.Padding(4)
        Me.wordDocRadioBtn.MetroColor = System.Drawing.Color.Empty
        Me.wordDocRadioBtn.Name = "wordDocRadioBtn"
        Me.wordDocRadioBtn.Size = New System.Drawing.Size(49, 19)
        Me.wordDocRadioBtn.TabIndex = 44
        Me.wordDocRadioBtn.Text = "DOC"
        Me.wordDocRadioBtn.ThemesEnabled = True
        Me.wordDocRadioBtn.UseGDITextRendering = True
        '
        'pdfRadioBtn
        '
        Me.pdfRadioBtn.AutoSize = True
        Me.pdfRadioBtn.BeforeTouchSize = New System.Drawing.Size(46, 19)
        Me.pdfRadioBtn.Border3DStyle = System.Windows.Forms.Border3DStyle.SunkenOuter
        Me.pdfRadioBtn.GradientEnd = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.pdfRadioBtn.GradientStart = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.pdfRadioBtn.Location = New System.Drawing.Point(224, 25)
        Me.pdfRadioBtn.Margin = New System.Windows.Forms.Padding(4)
        Me.pdfRadioBtn.MetroColor = System.Drawing.Color.Empty
        Me.pdfRadioBtn.Name = "pdfRadioBtn"
        Me.pdfRadioBtn.Size = New System.Drawing.Size(46, 19)
        Me.pdfRadioBtn.TabIndex = 45
        Me.pdfRadioBtn.Text = "PDF"
        Me.pdfRadioBtn.ThemesEnabled = True
        Me.pdfRadioBtn.UseGDITextRendering = True
        '
        'FlowLayoutPanel1
        '
        Me.FlowLayoutPanel1.Controls.Add(Me.Label2)
        Me.FlowLayoutPanel1.Controls.Add(Me.fcbFont)
        Me.FlowLayoutPanel1.Location = New System.Drawing.Point(10, 325)
        Me.FlowLayoutPanel1.Margin = New System.Windows.Forms.Padding(10)
        Me.FlowLayoutPanel1.Name = "FlowLayoutPanel1"
        Me.FlowLayoutPanel1.Size = New System.Drawing.Size(340, 40)
        Me.FlowLayoutPanel1.TabIndex = 113
        '
        'Label2
        '
        Me.Label2.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(3, 6)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(37, 16)
        Me.Label2.TabIndex = 0
        Me.Label2.Text = "Font:"
        '
        'fcbFont
        '
        Me.fcbFont.FormattingEnabled = True
        Me.fcbFont.Location = New System.Drawing.Point(46, 3)
        Me.fcbFont.Name = "fcbFont"
        Me.fcbFont.ShowSymbolFontPreview = False
        Me.fcbFont.Size = New System.Drawing.Size(259, 23)
        Me.fcbFont.TabIndex = 1
        Me.fcbFont.ThemeStyle.ScrollBarStyle.ArrowButtonBackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.fcbFont.ThemeStyle.ScrollBarStyle.ArrowButtonBorderColor = System.Drawing.Color.FromArgb(CType(CType(225, Byte), Integer), CType(CType(225, Byte), Integer), CType(CType(225, Byte), Integer))
        Me.fcbFont.ThemeStyle.ScrollBarStyle.ArrowButtonDisabledBackColor = System.Drawing.Color.FromArgb(CType(CType(225, Byte), Integer), CType(CType(225, Byte), Integer), CType(CType(225, Byte), Integer))
        Me.fcbFont.ThemeStyle.ScrollBarStyle.ArrowButtonDisabledBorderColor = System.Drawing.Color.FromArgb(CType(CType(210, Byte), Integer), CType(CType(210, Byte), Integer), CType(CType(210, Byte), Integer))
        Me.fcbFont.ThemeStyle.ScrollBarStyle.ArrowButtonHoverBackColor = System.Drawing.Color.FromArgb(CType(CType(114, Byte), Integer), CType(CType(114, Byte), Integer), CType(CType(114, Byte), Integer))
        Me.fcbFont.ThemeStyle.ScrollBarStyle.ArrowButtonHoverBorderColor = System.Drawing.Color.FromArgb(CType(CType(94, Byte), Integer), CType(CType(94, Byte), Integer), CType(CType(94, Byte), Integer))
        Me.fcbFont.ThemeStyle.ScrollBarStyle.ArrowButtonPressedBackColor = System.Drawing.Color.FromArgb(CType(CType(225, Byte), Integer), CType(CType(225, Byte), Integer), CType(CType(225, Byte), Integer))
        Me.fcbFont.ThemeStyle.ScrollBarStyle.ArrowButtonPressedBorderColor = System.Drawing.Color.FromArgb(CType(CType(150, Byte), Integer), CType(CType(150, Byte), Integer), CType(CType(150, Byte), Integer))
        Me.fcbFont.ThemeStyle.ScrollBarStyle.ScrollBarBackColor = System.Drawing.Color.FromArgb(CType(CType(225, Byte), Integer), CType(CType(225, Byte), Integer), CType(CType(225, Byte), Integer))
        Me.fcbFont.ThemeStyle.ScrollBarStyle.ThumbBorderColor = System.Drawing.Color.FromArgb(CType(CType(171, Byte), Integer), CType(CType(171, Byte), Integer), CType(CType(171, Byte), Integer))
        Me.fcbFont.ThemeStyle.ScrollBarStyle.ThumbColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.fcbFont.ThemeStyle.ScrollBarStyle.ThumbDisabledBorderColor = System.Drawing.Color.FromArgb(CType(CType(210, Byte), Integer), CType(CType(210, Byte), Integer), CType(CType(210, Byte), Integer))
        Me.fcbFont.ThemeStyle.ScrollBarStyle.ThumbDisabledColor = System.Drawing.Color.FromArgb(CType(CType(225, Byte), Integer), CType(CType(225, Byte), Integer), CType(CType(225, Byte), Integer))
        Me.fcbFont.ThemeStyle.ScrollBarStyle.ThumbHoverBorderColor = System.Drawing.Color.FromArgb(CType(CType(171, Byte), Integer), CType(CType(171, Byte), Integer), CType(CType(171, Byte), Integer))
        Me.fcbFont.ThemeStyle.ScrollBarStyle.ThumbHoverColor = System.Drawing.Color.FromArgb(CType(CType(197, Byte), Integer), CType(CType(197, Byte), Integer), CType(CType(197, Byte), Integer))
        Me.fcbFont.ThemeStyle.ScrollBarStyle.ThumbPressedBorderColor = System.Drawing.Color.FromArgb(CType(CType(150, Byte), Integer), CType(CType(150, Byte), Integer), CType(CType(150, Byte), Integer))
        Me.fcbFont.ThemeStyle.ScrollBarStyle.ThumbPressedColor = System.Drawing.Color.FromArgb(CType(CType(197, Byte), Integer), CType(CType(197, Byte), Integer), CType(CType(197, Byte), Integer))
        Me.fcbFont.UseAutoComplete = True
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(10, 10)
        Me.Label3.Margin = New System.Windows.Forms.Padding(10)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(305, 16)
        Me.Label3.TabIndex = 114
        Me.Label3.Text = "Create a document of lyrics from the Playlist songs"
        '
        'RptSongsheet
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(8.0!, 16.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.AutoSize = True
        Me.ClientSize = New System.Drawing.Size(393, 489)
        Me.Controls.Add(Me.TableLayoutPanel1)
        Me.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Margin = New System.Windows.Forms.Padding(4)
        Me.Name = "RptSongsheet"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Songsheet"
        Me.TableLayoutPanel1.ResumeLayout(False)
        Me.TableLayoutPanel1.PerformLayout()
        Me.GroupBox2.ResumeLayout(False)
        CType(Me.rba2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.rba1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox3.ResumeLayout(False)
        CType(Me.rbaA4, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.rbaLetter, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.rbaA5, System.ComponentModel.ISupportInitialize).EndInit()
        Me.groupBox1.ResumeLayout(False)
        CType(Me.wordDocxRadioBtn, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.wordDocRadioBtn, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.pdfRadioBtn, System.ComponentModel.ISupportInitialize).EndInit()
        Me.FlowLayoutPanel1.ResumeLayout(False)
        Me.FlowLayoutPanel1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents TableLayoutPanel1 As TableLayoutPanel
    Private WithEvents GroupBox2 As GroupBox
    Private WithEvents rba2 As Syncfusion.Windows.Forms.Tools.RadioButtonAdv
    Private WithEvents rba1 As Syncfusion.Windows.Forms.Tools.RadioButtonAdv
    Private WithEvents groupBox1 As GroupBox
    Private WithEvents wordDocxRadioBtn As Syncfusion.Windows.Forms.Tools.RadioButtonAdv
    Private WithEvents wordDocRadioBtn As Syncfusion.Windows.Forms.Tools.RadioButtonAdv
    Private WithEvents pdfRadioBtn As Syncfusion.Windows.Forms.Tools.RadioButtonAdv
    Private WithEvents GroupBox3 As GroupBox
    Private WithEvents rbaA4 As Syncfusion.Windows.Forms.Tools.RadioButtonAdv
    Private WithEvents rbaLetter As Syncfusion.Windows.Forms.Tools.RadioButtonAdv
    Private WithEvents rbaA5 As Syncfusion.Windows.Forms.Tools.RadioButtonAdv
    Friend WithEvents Label1 As Label
    Friend WithEvents tbHeader As TextBox
    Private WithEvents buttonAdv1 As Syncfusion.Windows.Forms.ButtonAdv
    Friend WithEvents FlowLayoutPanel1 As FlowLayoutPanel
    Friend WithEvents Label2 As Label
    Friend WithEvents fcbFont As Syncfusion.Windows.Forms.Tools.FontComboBox
    Friend WithEvents Label3 As Label
End Class

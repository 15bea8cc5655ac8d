<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class pnlColorSettings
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
        Me.gbDisplay = New System.Windows.Forms.GroupBox()
        Me.lblChordCol = New System.Windows.Forms.Label()
        Me.btnChordCol = New System.Windows.Forms.Button()
        Me.lblTextCol = New System.Windows.Forms.Label()
        Me.btnTextCol = New System.Windows.Forms.Button()
        Me.lblBackCol = New System.Windows.Forms.Label()
        Me.btnBackCol = New System.Windows.Forms.Button()
        Me.gbPrint = New System.Windows.Forms.GroupBox()
        Me.lblChordPrint = New System.Windows.Forms.Label()
        Me.btnChordPrint = New System.Windows.Forms.Button()
        Me.lblTextPrint = New System.Windows.Forms.Label()
        Me.btnTextPrint = New System.Windows.Forms.Button()
        Me.lblPrintSize = New System.Windows.Forms.Label()
        Me.cbPrintSize = New System.Windows.Forms.ComboBox()
        Me.gbMusic = New System.Windows.Forms.GroupBox()
        Me.cbMusicColour = New System.Windows.Forms.CheckBox()
        Me.lblThreshold = New System.Windows.Forms.Label()
        Me.tbThreshold = New System.Windows.Forms.TrackBar()
        Me.lblThresholdVal = New System.Windows.Forms.Label()
        Me.gbFont = New System.Windows.Forms.GroupBox()
        Me.cbFont = New System.Windows.Forms.ComboBox()
        Me.cbBold = New System.Windows.Forms.CheckBox()
        CType(Me.tbThreshold, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'gbDisplay
        '
        Me.gbDisplay.Controls.Add(Me.lblChordCol)
        Me.gbDisplay.Controls.Add(Me.btnChordCol)
        Me.gbDisplay.Controls.Add(Me.lblTextCol)
        Me.gbDisplay.Controls.Add(Me.btnTextCol)
        Me.gbDisplay.Controls.Add(Me.lblBackCol)
        Me.gbDisplay.Controls.Add(Me.btnBackCol)
        Me.gbDisplay.Location = New System.Drawing.Point(3, 3)
        Me.gbDisplay.Name = "gbDisplay"
        Me.gbDisplay.Size = New System.Drawing.Size(225, 110)
        Me.gbDisplay.TabIndex = 0
        Me.gbDisplay.Text = "Display colours"
        '
        'lblChordCol
        '
        Me.lblChordCol.Location = New System.Drawing.Point(10, 22)
        Me.lblChordCol.Name = "lblChordCol"
        Me.lblChordCol.Size = New System.Drawing.Size(100, 20)
        Me.lblChordCol.TabIndex = 1
        Me.lblChordCol.Text = "Chords"
        '
        'btnChordCol
        '
        Me.btnChordCol.Location = New System.Drawing.Point(120, 18)
        Me.btnChordCol.Name = "btnChordCol"
        Me.btnChordCol.Size = New System.Drawing.Size(50, 25)
        Me.btnChordCol.TabIndex = 2
        Me.btnChordCol.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnChordCol.Text = ""
        '
        'lblTextCol
        '
        Me.lblTextCol.Location = New System.Drawing.Point(10, 52)
        Me.lblTextCol.Name = "lblTextCol"
        Me.lblTextCol.Size = New System.Drawing.Size(100, 20)
        Me.lblTextCol.TabIndex = 3
        Me.lblTextCol.Text = "Text"
        '
        'btnTextCol
        '
        Me.btnTextCol.Location = New System.Drawing.Point(120, 48)
        Me.btnTextCol.Name = "btnTextCol"
        Me.btnTextCol.Size = New System.Drawing.Size(50, 25)
        Me.btnTextCol.TabIndex = 4
        Me.btnTextCol.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnTextCol.Text = ""
        '
        'lblBackCol
        '
        Me.lblBackCol.Location = New System.Drawing.Point(10, 82)
        Me.lblBackCol.Name = "lblBackCol"
        Me.lblBackCol.Size = New System.Drawing.Size(100, 20)
        Me.lblBackCol.TabIndex = 5
        Me.lblBackCol.Text = "Background"
        '
        'btnBackCol
        '
        Me.btnBackCol.Location = New System.Drawing.Point(120, 78)
        Me.btnBackCol.Name = "btnBackCol"
        Me.btnBackCol.Size = New System.Drawing.Size(50, 25)
        Me.btnBackCol.TabIndex = 6
        Me.btnBackCol.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnBackCol.Text = ""
        '
        'gbPrint
        '
        Me.gbPrint.Controls.Add(Me.lblChordPrint)
        Me.gbPrint.Controls.Add(Me.btnChordPrint)
        Me.gbPrint.Controls.Add(Me.lblTextPrint)
        Me.gbPrint.Controls.Add(Me.btnTextPrint)
        Me.gbPrint.Controls.Add(Me.lblPrintSize)
        Me.gbPrint.Controls.Add(Me.cbPrintSize)
        Me.gbPrint.Location = New System.Drawing.Point(3, 118)
        Me.gbPrint.Name = "gbPrint"
        Me.gbPrint.Size = New System.Drawing.Size(225, 110)
        Me.gbPrint.TabIndex = 7
        Me.gbPrint.Text = "Print colours"
        '
        'lblChordPrint
        '
        Me.lblChordPrint.Location = New System.Drawing.Point(10, 22)
        Me.lblChordPrint.Name = "lblChordPrint"
        Me.lblChordPrint.Size = New System.Drawing.Size(100, 20)
        Me.lblChordPrint.TabIndex = 8
        Me.lblChordPrint.Text = "Chords"
        '
        'btnChordPrint
        '
        Me.btnChordPrint.Location = New System.Drawing.Point(120, 18)
        Me.btnChordPrint.Name = "btnChordPrint"
        Me.btnChordPrint.Size = New System.Drawing.Size(50, 25)
        Me.btnChordPrint.TabIndex = 9
        Me.btnChordPrint.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnChordPrint.Text = ""
        '
        'lblTextPrint
        '
        Me.lblTextPrint.Location = New System.Drawing.Point(10, 52)
        Me.lblTextPrint.Name = "lblTextPrint"
        Me.lblTextPrint.Size = New System.Drawing.Size(100, 20)
        Me.lblTextPrint.TabIndex = 10
        Me.lblTextPrint.Text = "Text"
        '
        'btnTextPrint
        '
        Me.btnTextPrint.Location = New System.Drawing.Point(120, 48)
        Me.btnTextPrint.Name = "btnTextPrint"
        Me.btnTextPrint.Size = New System.Drawing.Size(50, 25)
        Me.btnTextPrint.TabIndex = 11
        Me.btnTextPrint.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnTextPrint.Text = ""
        '
        'lblPrintSize
        '
        Me.lblPrintSize.Location = New System.Drawing.Point(10, 82)
        Me.lblPrintSize.Name = "lblPrintSize"
        Me.lblPrintSize.Size = New System.Drawing.Size(100, 20)
        Me.lblPrintSize.TabIndex = 12
        Me.lblPrintSize.Text = "Font size"
        '
        'cbPrintSize
        '
        Me.cbPrintSize.Location = New System.Drawing.Point(120, 79)
        Me.cbPrintSize.Name = "cbPrintSize"
        Me.cbPrintSize.Size = New System.Drawing.Size(50, 21)
        Me.cbPrintSize.TabIndex = 13
        Me.cbPrintSize.Items.AddRange(New Object() {"8", "9", "10", "11", "12", "14", "16", "18", "20", "22", "24", "28"})
        '
        'gbMusic
        '
        Me.gbMusic.Controls.Add(Me.cbMusicColour)
        Me.gbMusic.Controls.Add(Me.lblThreshold)
        Me.gbMusic.Controls.Add(Me.tbThreshold)
        Me.gbMusic.Controls.Add(Me.lblThresholdVal)
        Me.gbMusic.Location = New System.Drawing.Point(3, 233)
        Me.gbMusic.Name = "gbMusic"
        Me.gbMusic.Size = New System.Drawing.Size(225, 120)
        Me.gbMusic.TabIndex = 14
        Me.gbMusic.Text = "Sheet music"
        '
        'cbMusicColour
        '
        Me.cbMusicColour.Location = New System.Drawing.Point(10, 20)
        Me.cbMusicColour.Name = "cbMusicColour"
        Me.cbMusicColour.Size = New System.Drawing.Size(205, 20)
        Me.cbMusicColour.TabIndex = 15
        Me.cbMusicColour.Text = "Sheet music in these colours"
        '
        'lblThreshold
        '
        Me.lblThreshold.Location = New System.Drawing.Point(10, 45)
        Me.lblThreshold.Name = "lblThreshold"
        Me.lblThreshold.Size = New System.Drawing.Size(205, 20)
        Me.lblThreshold.TabIndex = 16
        Me.lblThreshold.Text = "Background threshold"
        '
        'tbThreshold
        '
        Me.tbThreshold.Location = New System.Drawing.Point(10, 65)
        Me.tbThreshold.Name = "tbThreshold"
        Me.tbThreshold.Size = New System.Drawing.Size(160, 45)
        Me.tbThreshold.TabIndex = 17
        Me.tbThreshold.Minimum = 0
        Me.tbThreshold.Maximum = 100
        Me.tbThreshold.TickFrequency = 5
        Me.tbThreshold.Value = 90
        '
        'lblThresholdVal
        '
        Me.lblThresholdVal.Location = New System.Drawing.Point(175, 70)
        Me.lblThresholdVal.Name = "lblThresholdVal"
        Me.lblThresholdVal.Size = New System.Drawing.Size(45, 20)
        Me.lblThresholdVal.TabIndex = 18
        Me.lblThresholdVal.Text = "90%"
        '
        'gbFont
        '
        Me.gbFont.Controls.Add(Me.cbFont)
        Me.gbFont.Controls.Add(Me.cbBold)
        Me.gbFont.Location = New System.Drawing.Point(3, 358)
        Me.gbFont.Name = "gbFont"
        Me.gbFont.Size = New System.Drawing.Size(225, 80)
        Me.gbFont.TabIndex = 19
        Me.gbFont.Text = "Chord sheet font"
        '
        'cbFont
        '
        Me.cbFont.Location = New System.Drawing.Point(10, 22)
        Me.cbFont.Name = "cbFont"
        Me.cbFont.Size = New System.Drawing.Size(205, 21)
        Me.cbFont.TabIndex = 20
        Me.cbFont.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        '
        'cbBold
        '
        Me.cbBold.Location = New System.Drawing.Point(10, 50)
        Me.cbBold.Name = "cbBold"
        Me.cbBold.Size = New System.Drawing.Size(120, 20)
        Me.cbBold.TabIndex = 21
        Me.cbBold.Text = "Bold"
        '
        'pnlColorSettings
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.gbDisplay)
        Me.Controls.Add(Me.gbPrint)
        Me.Controls.Add(Me.gbMusic)
        Me.Controls.Add(Me.gbFont)
        Me.Name = "pnlColorSettings"
        Me.AutoScroll = True
        Me.Size = New System.Drawing.Size(240, 445)
        CType(Me.tbThreshold, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents gbDisplay As GroupBox
    Friend WithEvents lblChordCol As Label
    Friend WithEvents btnChordCol As Button
    Friend WithEvents lblTextCol As Label
    Friend WithEvents btnTextCol As Button
    Friend WithEvents lblBackCol As Label
    Friend WithEvents btnBackCol As Button
    Friend WithEvents gbPrint As GroupBox
    Friend WithEvents lblChordPrint As Label
    Friend WithEvents btnChordPrint As Button
    Friend WithEvents lblTextPrint As Label
    Friend WithEvents btnTextPrint As Button
    Friend WithEvents lblPrintSize As Label
    Friend WithEvents cbPrintSize As ComboBox
    Friend WithEvents gbMusic As GroupBox
    Friend WithEvents cbMusicColour As CheckBox
    Friend WithEvents lblThreshold As Label
    Friend WithEvents tbThreshold As TrackBar
    Friend WithEvents lblThresholdVal As Label
    Friend WithEvents gbFont As GroupBox
    Friend WithEvents cbFont As ComboBox
    Friend WithEvents cbBold As CheckBox
End Class

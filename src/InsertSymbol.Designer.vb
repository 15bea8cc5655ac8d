<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class InsertSymbol
    Inherits System.Windows.Forms.Form

    <System.Diagnostics.DebuggerNonUserCode()>
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    Private components As System.ComponentModel.IContainer

    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.scMain = New System.Windows.Forms.SplitContainer()
        Me.tsTypes = New System.Windows.Forms.ToolStrip()
        Me.tscbType = New System.Windows.Forms.ToolStripComboBox()
        Me.tscbChord = New System.Windows.Forms.ToolStripComboBox()
        Me.flpSymbols = New System.Windows.Forms.FlowLayoutPanel()
        Me.pbSelected = New System.Windows.Forms.PictureBox()
        Me.lblSize = New System.Windows.Forms.Label()
        Me.nudSize = New System.Windows.Forms.NumericUpDown()
        Me.scMain.SuspendLayout()
        Me.tsTypes.SuspendLayout()
        Me.SuspendLayout()
        '
        'scMain
        '
        Me.scMain.Panel1.Controls.Add(Me.flpSymbols)
        Me.scMain.Panel1.Controls.Add(Me.tsTypes)
        Me.scMain.Panel2.Controls.Add(Me.pbSelected)
        Me.scMain.Panel2.Controls.Add(Me.lblSize)
        Me.scMain.Panel2.Controls.Add(Me.nudSize)
        Me.scMain.Dock = System.Windows.Forms.DockStyle.Fill
        Me.scMain.Orientation = System.Windows.Forms.Orientation.Horizontal
        Me.scMain.Panel2Collapsed = True
        Me.scMain.FixedPanel = System.Windows.Forms.FixedPanel.Panel2
        Me.scMain.Name = "scMain"
        '
        'tsTypes
        '
        Me.tsTypes.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tscbType, Me.tscbChord})
        Me.tsTypes.TabIndex = 0
        Me.tsTypes.Name = "tsTypes"
        '
        'tscbType
        '
        Me.tscbType.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.tscbType.Items.AddRange(New Object() {"Notes", "Quick", "Bar marks", "Accents", "Dynamics", "Chords"})
        Me.tscbType.Name = "tscbType"
        '
        'tscbChord
        '
        Me.tscbChord.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.tscbChord.Size = New System.Drawing.Size(60, 23)
        Me.tscbChord.Name = "tscbChord"
        '
        'flpSymbols
        '
        Me.flpSymbols.AutoScroll = True
        Me.flpSymbols.Dock = System.Windows.Forms.DockStyle.Fill
        Me.flpSymbols.TabIndex = 1
        Me.flpSymbols.Name = "flpSymbols"
        '
        'pbSelected
        '
        Me.pbSelected.Dock = System.Windows.Forms.DockStyle.Left
        Me.pbSelected.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        Me.pbSelected.Width = 80
        Me.pbSelected.Name = "pbSelected"
        '
        'lblSize
        '
        Me.lblSize.AutoSize = True
        Me.lblSize.Location = New System.Drawing.Point(90, 12)
        Me.lblSize.Text = "Size"
        Me.lblSize.Name = "lblSize"
        '
        'nudSize
        '
        Me.nudSize.Location = New System.Drawing.Point(130, 10)
        Me.nudSize.Maximum = New Decimal(40)
        Me.nudSize.Minimum = New Decimal(2)
        Me.nudSize.Value = New Decimal(10)
        Me.nudSize.Width = 50
        Me.nudSize.TabIndex = 2
        Me.nudSize.Name = "nudSize"
        '
        'InsertSymbol
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(360, 300)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.SizableToolWindow
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "Music symbols"
        Me.Controls.Add(Me.scMain)
        Me.Name = "InsertSymbol"
        Me.tsTypes.ResumeLayout(False)
        Me.tsTypes.PerformLayout()
        Me.scMain.ResumeLayout(False)
        Me.scMain.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()
    End Sub

    Friend WithEvents scMain As System.Windows.Forms.SplitContainer
    Friend WithEvents tsTypes As System.Windows.Forms.ToolStrip
    Friend WithEvents tscbType As System.Windows.Forms.ToolStripComboBox
    Friend WithEvents tscbChord As System.Windows.Forms.ToolStripComboBox
    Friend WithEvents flpSymbols As System.Windows.Forms.FlowLayoutPanel
    Friend WithEvents pbSelected As System.Windows.Forms.PictureBox
    Friend WithEvents lblSize As System.Windows.Forms.Label
    Friend WithEvents nudSize As System.Windows.Forms.NumericUpDown
End Class

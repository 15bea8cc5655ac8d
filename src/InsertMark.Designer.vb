<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class InsertMark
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
        Me.pnlOptions = New System.Windows.Forms.Panel()
        Me.rbNumber = New System.Windows.Forms.RadioButton()
        Me.rbLetter = New System.Windows.Forms.RadioButton()
        Me.rbText = New System.Windows.Forms.RadioButton()
        Me.txtMark = New System.Windows.Forms.TextBox()
        Me.nudSize = New System.Windows.Forms.NumericUpDown()
        Me.btnFont = New System.Windows.Forms.Button()
        Me.chkPrimary = New System.Windows.Forms.CheckBox()
        Me.flpMarks = New System.Windows.Forms.FlowLayoutPanel()
        Me.pnlOptions.SuspendLayout()
        Me.SuspendLayout()
        '
        'pnlOptions
        '
        Me.pnlOptions.Controls.Add(Me.rbNumber)
        Me.pnlOptions.Controls.Add(Me.rbLetter)
        Me.pnlOptions.Controls.Add(Me.rbText)
        Me.pnlOptions.Controls.Add(Me.txtMark)
        Me.pnlOptions.Controls.Add(Me.nudSize)
        Me.pnlOptions.Controls.Add(Me.btnFont)
        Me.pnlOptions.Controls.Add(Me.chkPrimary)
        Me.pnlOptions.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlOptions.Height = 86
        Me.pnlOptions.Name = "pnlOptions"
        '
        'rbNumber
        '
        Me.rbNumber.Size = New System.Drawing.Size(64, 20)
        Me.rbNumber.Location = New System.Drawing.Point(6, 6)
        Me.rbNumber.Text = "1 2 3"
        Me.rbNumber.TabIndex = 0
        Me.rbNumber.Name = "rbNumber"
        '
        'rbLetter
        '
        Me.rbLetter.Size = New System.Drawing.Size(64, 20)
        Me.rbLetter.Location = New System.Drawing.Point(76, 6)
        Me.rbLetter.Text = "A B C"
        Me.rbLetter.TabIndex = 1
        Me.rbLetter.Name = "rbLetter"
        '
        'rbText
        '
        Me.rbText.Size = New System.Drawing.Size(64, 20)
        Me.rbText.Location = New System.Drawing.Point(146, 6)
        Me.rbText.Text = "Text"
        Me.rbText.TabIndex = 2
        Me.rbText.Name = "rbText"
        '
        'txtMark
        '
        Me.txtMark.Location = New System.Drawing.Point(6, 32)
        Me.txtMark.MaxLength = 10
        Me.txtMark.Width = 90
        Me.txtMark.TabIndex = 3
        Me.txtMark.Name = "txtMark"
        '
        'nudSize
        '
        Me.nudSize.Location = New System.Drawing.Point(102, 32)
        Me.nudSize.Maximum = New Decimal(40)
        Me.nudSize.Minimum = New Decimal(2)
        Me.nudSize.Value = New Decimal(10)
        Me.nudSize.Width = 50
        Me.nudSize.TabIndex = 4
        Me.nudSize.Name = "nudSize"
        '
        'btnFont
        '
        Me.btnFont.Location = New System.Drawing.Point(158, 30)
        Me.btnFont.Text = "Font"
        Me.btnFont.TabIndex = 5
        Me.btnFont.Name = "btnFont"
        '
        'chkPrimary
        '
        Me.chkPrimary.AutoSize = True
        Me.chkPrimary.Location = New System.Drawing.Point(6, 60)
        Me.chkPrimary.Text = "Jump mark of this page"
        Me.chkPrimary.TabIndex = 6
        Me.chkPrimary.Name = "chkPrimary"
        '
        'flpMarks
        '
        Me.flpMarks.AutoScroll = True
        Me.flpMarks.Dock = System.Windows.Forms.DockStyle.Fill
        Me.flpMarks.TabIndex = 7
        Me.flpMarks.Name = "flpMarks"
        '
        'InsertMark
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(300, 260)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.SizableToolWindow
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "Marks"
        Me.Controls.Add(Me.flpMarks)
        Me.Controls.Add(Me.pnlOptions)
        Me.Name = "InsertMark"
        Me.pnlOptions.ResumeLayout(False)
        Me.pnlOptions.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()
    End Sub

    Friend WithEvents pnlOptions As System.Windows.Forms.Panel
    Friend WithEvents rbNumber As System.Windows.Forms.RadioButton
    Friend WithEvents rbLetter As System.Windows.Forms.RadioButton
    Friend WithEvents rbText As System.Windows.Forms.RadioButton
    Friend WithEvents txtMark As System.Windows.Forms.TextBox
    Friend WithEvents nudSize As System.Windows.Forms.NumericUpDown
    Friend WithEvents btnFont As System.Windows.Forms.Button
    Friend WithEvents chkPrimary As System.Windows.Forms.CheckBox
    Friend WithEvents flpMarks As System.Windows.Forms.FlowLayoutPanel
End Class

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class ImportChordsPDF2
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
        Me.pnlPage = New System.Windows.Forms.Panel()
        Me.lblPage = New System.Windows.Forms.Label()
        Me.nudPage = New System.Windows.Forms.NumericUpDown()
        Me.lblCount = New System.Windows.Forms.Label()
        Me.chkAll = New System.Windows.Forms.CheckBox()
        Me.pnlButtons = New System.Windows.Forms.FlowLayoutPanel()
        Me.Cancel_Button = New System.Windows.Forms.Button()
        Me.OK_Button = New System.Windows.Forms.Button()
        Me.rtbText = New System.Windows.Forms.RichTextBox()
        Me.pnlPage.SuspendLayout()
        Me.pnlButtons.SuspendLayout()
        Me.SuspendLayout()
        '
        'pnlPage
        '
        Me.pnlPage.Controls.Add(Me.lblPage)
        Me.pnlPage.Controls.Add(Me.nudPage)
        Me.pnlPage.Controls.Add(Me.lblCount)
        Me.pnlPage.Controls.Add(Me.chkAll)
        Me.pnlPage.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlPage.Height = 34
        Me.pnlPage.Name = "pnlPage"
        '
        'lblPage
        '
        Me.lblPage.AutoSize = True
        Me.lblPage.Location = New System.Drawing.Point(8, 10)
        Me.lblPage.Text = "Page"
        Me.lblPage.Name = "lblPage"
        '
        'nudPage
        '
        Me.nudPage.Location = New System.Drawing.Point(50, 7)
        Me.nudPage.Minimum = New Decimal(1)
        Me.nudPage.Width = 56
        Me.nudPage.TabIndex = 0
        Me.nudPage.Name = "nudPage"
        '
        'lblCount
        '
        Me.lblCount.AutoSize = True
        Me.lblCount.Location = New System.Drawing.Point(112, 10)
        Me.lblCount.Name = "lblCount"
        '
        'chkAll
        '
        Me.chkAll.AutoSize = True
        Me.chkAll.Location = New System.Drawing.Point(170, 9)
        Me.chkAll.Text = "All pages"
        Me.chkAll.TabIndex = 1
        Me.chkAll.Name = "chkAll"
        '
        'pnlButtons
        '
        Me.pnlButtons.Controls.Add(Me.Cancel_Button)
        Me.pnlButtons.Controls.Add(Me.OK_Button)
        Me.pnlButtons.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.pnlButtons.FlowDirection = System.Windows.Forms.FlowDirection.RightToLeft
        Me.pnlButtons.Height = 36
        Me.pnlButtons.Name = "pnlButtons"
        '
        'Cancel_Button
        '
        Me.Cancel_Button.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Cancel_Button.Text = "Cancel"
        Me.Cancel_Button.TabIndex = 4
        Me.Cancel_Button.Name = "Cancel_Button"
        '
        'OK_Button
        '
        Me.OK_Button.Text = "OK"
        Me.OK_Button.TabIndex = 3
        Me.OK_Button.Name = "OK_Button"
        '
        'rtbText
        '
        Me.rtbText.Dock = System.Windows.Forms.DockStyle.Fill
        Me.rtbText.Font = New System.Drawing.Font("Courier New", 10.0!)
        Me.rtbText.WordWrap = False
        Me.rtbText.TabIndex = 2
        Me.rtbText.Name = "rtbText"
        '
        'ImportChordsPDF2
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(560, 480)
        Me.MinimizeBox = False
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Import text from PDF"
        Me.AcceptButton = Me.OK_Button
        Me.CancelButton = Me.Cancel_Button
        Me.Controls.Add(Me.rtbText)
        Me.Controls.Add(Me.pnlButtons)
        Me.Controls.Add(Me.pnlPage)
        Me.Name = "ImportChordsPDF2"
        Me.pnlButtons.ResumeLayout(False)
        Me.pnlButtons.PerformLayout()
        Me.pnlPage.ResumeLayout(False)
        Me.pnlPage.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()
    End Sub

    Friend WithEvents pnlPage As System.Windows.Forms.Panel
    Friend WithEvents lblPage As System.Windows.Forms.Label
    Friend WithEvents nudPage As System.Windows.Forms.NumericUpDown
    Friend WithEvents lblCount As System.Windows.Forms.Label
    Friend WithEvents chkAll As System.Windows.Forms.CheckBox
    Friend WithEvents pnlButtons As System.Windows.Forms.FlowLayoutPanel
    Friend WithEvents Cancel_Button As System.Windows.Forms.Button
    Friend WithEvents OK_Button As System.Windows.Forms.Button
    Friend WithEvents rtbText As System.Windows.Forms.RichTextBox
End Class

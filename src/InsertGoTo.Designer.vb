<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class InsertGoTo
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
        Me.lblPage = New System.Windows.Forms.Label()
        Me.nudPage = New System.Windows.Forms.NumericUpDown()
        Me.nudSize = New System.Windows.Forms.NumericUpDown()
        Me.btnFont = New System.Windows.Forms.Button()
        Me.flpPages = New System.Windows.Forms.FlowLayoutPanel()
        Me.pnlOptions.SuspendLayout()
        Me.SuspendLayout()
        '
        'pnlOptions
        '
        Me.pnlOptions.Controls.Add(Me.lblPage)
        Me.pnlOptions.Controls.Add(Me.nudPage)
        Me.pnlOptions.Controls.Add(Me.nudSize)
        Me.pnlOptions.Controls.Add(Me.btnFont)
        Me.pnlOptions.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlOptions.Height = 36
        Me.pnlOptions.Name = "pnlOptions"
        '
        'lblPage
        '
        Me.lblPage.AutoSize = True
        Me.lblPage.Location = New System.Drawing.Point(6, 9)
        Me.lblPage.Text = "Page"
        Me.lblPage.Name = "lblPage"
        '
        'nudPage
        '
        Me.nudPage.Location = New System.Drawing.Point(44, 6)
        Me.nudPage.Minimum = New Decimal(1)
        Me.nudPage.Width = 50
        Me.nudPage.TabIndex = 0
        Me.nudPage.Name = "nudPage"
        '
        'nudSize
        '
        Me.nudSize.Location = New System.Drawing.Point(102, 6)
        Me.nudSize.Maximum = New Decimal(40)
        Me.nudSize.Minimum = New Decimal(2)
        Me.nudSize.Value = New Decimal(10)
        Me.nudSize.Width = 50
        Me.nudSize.TabIndex = 1
        Me.nudSize.Name = "nudSize"
        '
        'btnFont
        '
        Me.btnFont.Location = New System.Drawing.Point(158, 4)
        Me.btnFont.Text = "Font"
        Me.btnFont.TabIndex = 2
        Me.btnFont.Name = "btnFont"
        '
        'flpPages
        '
        Me.flpPages.AutoScroll = True
        Me.flpPages.Dock = System.Windows.Forms.DockStyle.Fill
        Me.flpPages.TabIndex = 3
        Me.flpPages.Name = "flpPages"
        '
        'InsertGoTo
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(300, 220)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.SizableToolWindow
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "Go to page"
        Me.Controls.Add(Me.flpPages)
        Me.Controls.Add(Me.pnlOptions)
        Me.Name = "InsertGoTo"
        Me.pnlOptions.ResumeLayout(False)
        Me.pnlOptions.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()
    End Sub

    Friend WithEvents pnlOptions As System.Windows.Forms.Panel
    Friend WithEvents lblPage As System.Windows.Forms.Label
    Friend WithEvents nudPage As System.Windows.Forms.NumericUpDown
    Friend WithEvents nudSize As System.Windows.Forms.NumericUpDown
    Friend WithEvents btnFont As System.Windows.Forms.Button
    Friend WithEvents flpPages As System.Windows.Forms.FlowLayoutPanel
End Class

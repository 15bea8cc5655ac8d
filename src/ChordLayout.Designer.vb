<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class ChordLayout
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
        Me.lblLine = New System.Windows.Forms.Label()
        Me.nudLine = New System.Windows.Forms.NumericUpDown()
        Me.lblPage = New System.Windows.Forms.Label()
        Me.nudPage = New System.Windows.Forms.NumericUpDown()
        Me.lblPPS = New System.Windows.Forms.Label()
        Me.nudPPS = New System.Windows.Forms.NumericUpDown()
        Me.btnPaging = New System.Windows.Forms.Button()
        Me.lblTotal = New System.Windows.Forms.Label()
        Me.btnDone = New System.Windows.Forms.Button()
        Me.Cancel_Button = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'lblLine
        '
        Me.lblLine.AutoSize = True
        Me.lblLine.Location = New System.Drawing.Point(10, 14)
        Me.lblLine.Name = "lblLine"
        '
        'nudLine
        '
        Me.nudLine.Location = New System.Drawing.Point(220, 12)
        Me.nudLine.Maximum = New Decimal(1000)
        Me.nudLine.Minimum = New Decimal(3)
        Me.nudLine.Width = 64
        Me.nudLine.TabIndex = 0
        Me.nudLine.Name = "nudLine"
        '
        'lblPage
        '
        Me.lblPage.AutoSize = True
        Me.lblPage.Location = New System.Drawing.Point(10, 44)
        Me.lblPage.Name = "lblPage"
        '
        'nudPage
        '
        Me.nudPage.Location = New System.Drawing.Point(220, 42)
        Me.nudPage.Maximum = New Decimal(1000)
        Me.nudPage.Minimum = New Decimal(1)
        Me.nudPage.Width = 64
        Me.nudPage.TabIndex = 1
        Me.nudPage.Name = "nudPage"
        '
        'lblPPS
        '
        Me.lblPPS.AutoSize = True
        Me.lblPPS.Location = New System.Drawing.Point(10, 74)
        Me.lblPPS.Text = "Pages per screen:"
        Me.lblPPS.Name = "lblPPS"
        '
        'nudPPS
        '
        Me.nudPPS.Location = New System.Drawing.Point(220, 72)
        Me.nudPPS.Maximum = New Decimal(9)
        Me.nudPPS.Minimum = New Decimal(1)
        Me.nudPPS.Width = 64
        Me.nudPPS.TabIndex = 2
        Me.nudPPS.Name = "nudPPS"
        '
        'btnPaging
        '
        Me.btnPaging.Location = New System.Drawing.Point(10, 108)
        Me.btnPaging.Size = New System.Drawing.Size(90, 25)
        Me.btnPaging.TabIndex = 3
        Me.btnPaging.Name = "btnPaging"
        '
        'lblTotal
        '
        Me.lblTotal.AutoSize = True
        Me.lblTotal.Location = New System.Drawing.Point(110, 114)
        Me.lblTotal.Name = "lblTotal"
        '
        'btnDone
        '
        Me.btnDone.Location = New System.Drawing.Point(128, 152)
        Me.btnDone.Size = New System.Drawing.Size(75, 25)
        Me.btnDone.TabIndex = 4
        Me.btnDone.Name = "btnDone"
        '
        'Cancel_Button
        '
        Me.Cancel_Button.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Cancel_Button.Location = New System.Drawing.Point(209, 152)
        Me.Cancel_Button.Size = New System.Drawing.Size(75, 25)
        Me.Cancel_Button.Text = "Cancel"
        Me.Cancel_Button.TabIndex = 5
        Me.Cancel_Button.Name = "Cancel_Button"
        '
        'ChordLayout
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(300, 190)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Chord layout"
        Me.AcceptButton = Me.btnDone
        Me.CancelButton = Me.Cancel_Button
        Me.Controls.Add(Me.Cancel_Button)
        Me.Controls.Add(Me.btnDone)
        Me.Controls.Add(Me.lblTotal)
        Me.Controls.Add(Me.btnPaging)
        Me.Controls.Add(Me.nudPPS)
        Me.Controls.Add(Me.lblPPS)
        Me.Controls.Add(Me.nudPage)
        Me.Controls.Add(Me.lblPage)
        Me.Controls.Add(Me.nudLine)
        Me.Controls.Add(Me.lblLine)
        Me.Name = "ChordLayout"
        Me.ResumeLayout(False)
        Me.PerformLayout()
    End Sub

    Friend WithEvents lblLine As System.Windows.Forms.Label
    Friend WithEvents nudLine As System.Windows.Forms.NumericUpDown
    Friend WithEvents lblPage As System.Windows.Forms.Label
    Friend WithEvents nudPage As System.Windows.Forms.NumericUpDown
    Friend WithEvents lblPPS As System.Windows.Forms.Label
    Friend WithEvents nudPPS As System.Windows.Forms.NumericUpDown
    Friend WithEvents btnPaging As System.Windows.Forms.Button
    Friend WithEvents lblTotal As System.Windows.Forms.Label
    Friend WithEvents btnDone As System.Windows.Forms.Button
    Friend WithEvents Cancel_Button As System.Windows.Forms.Button
End Class

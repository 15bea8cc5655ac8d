<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class submitreview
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
        Me.lblReview = New System.Windows.Forms.Label()
        Me.chkDontAsk = New System.Windows.Forms.CheckBox()
        Me.btnReview = New System.Windows.Forms.Button()
        Me.Cancel_Button = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'lblReview
        '
        Me.lblReview.Location = New System.Drawing.Point(12, 12)
        Me.lblReview.Size = New System.Drawing.Size(396, 70)
        Me.lblReview.Text = "If you like this program, please take a moment to write a review."
        Me.lblReview.Name = "lblReview"
        '
        'chkDontAsk
        '
        Me.chkDontAsk.AutoSize = True
        Me.chkDontAsk.Location = New System.Drawing.Point(12, 96)
        Me.chkDontAsk.Text = "Don't ask again"
        Me.chkDontAsk.Name = "chkDontAsk"
        '
        'btnReview
        '
        Me.btnReview.Location = New System.Drawing.Point(210, 130)
        Me.btnReview.Size = New System.Drawing.Size(115, 26)
        Me.btnReview.Text = "Write a review"
        Me.btnReview.Name = "btnReview"
        '
        'Cancel_Button
        '
        Me.Cancel_Button.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Cancel_Button.Location = New System.Drawing.Point(333, 130)
        Me.Cancel_Button.Size = New System.Drawing.Size(75, 26)
        Me.Cancel_Button.Text = "Close"
        Me.Cancel_Button.Name = "Cancel_Button"
        '
        'submitreview
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.Cancel_Button
        Me.ClientSize = New System.Drawing.Size(420, 170)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Review"
        Me.Controls.Add(Me.Cancel_Button)
        Me.Controls.Add(Me.btnReview)
        Me.Controls.Add(Me.chkDontAsk)
        Me.Controls.Add(Me.lblReview)
        Me.Name = "submitreview"
        Me.ResumeLayout(False)
        Me.PerformLayout()
    End Sub

    Friend WithEvents lblReview As System.Windows.Forms.Label
    Friend WithEvents chkDontAsk As System.Windows.Forms.CheckBox
    Friend WithEvents btnReview As System.Windows.Forms.Button
    Friend WithEvents Cancel_Button As System.Windows.Forms.Button
End Class

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class QuickPrefs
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
        Me.lblInfo = New System.Windows.Forms.Label()
        Me.pnlLanguage = New JalriLin.pnlLanguageSettings()
        Me.OK_Button = New System.Windows.Forms.Button()
        Me.Cancel_Button = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'lblInfo
        '
        Me.lblInfo.Location = New System.Drawing.Point(12, 9)
        Me.lblInfo.Size = New System.Drawing.Size(496, 20)
        Me.lblInfo.Text = "Choose your language and chord names. More settings: Cancel opens all preferences."
        Me.lblInfo.Name = "lblInfo"
        '
        'pnlLanguage
        '
        Me.pnlLanguage.Location = New System.Drawing.Point(12, 34)
        Me.pnlLanguage.Size = New System.Drawing.Size(496, 336)
        Me.pnlLanguage.Name = "pnlLanguage"
        '
        'OK_Button
        '
        Me.OK_Button.Location = New System.Drawing.Point(350, 382)
        Me.OK_Button.Size = New System.Drawing.Size(75, 26)
        Me.OK_Button.Text = "OK"
        Me.OK_Button.Name = "OK_Button"
        '
        'Cancel_Button
        '
        Me.Cancel_Button.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Cancel_Button.Location = New System.Drawing.Point(433, 382)
        Me.Cancel_Button.Size = New System.Drawing.Size(75, 26)
        Me.Cancel_Button.Text = "More ..."
        Me.Cancel_Button.Name = "Cancel_Button"
        '
        'QuickPrefs
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.AcceptButton = Me.OK_Button
        Me.CancelButton = Me.Cancel_Button
        Me.ClientSize = New System.Drawing.Size(520, 420)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Preferences"
        Me.Controls.Add(Me.Cancel_Button)
        Me.Controls.Add(Me.OK_Button)
        Me.Controls.Add(Me.pnlLanguage)
        Me.Controls.Add(Me.lblInfo)
        Me.Name = "QuickPrefs"
        Me.ResumeLayout(False)
        Me.PerformLayout()
    End Sub

    Friend WithEvents lblInfo As System.Windows.Forms.Label
    Friend WithEvents pnlLanguage As JalriLin.pnlLanguageSettings
    Friend WithEvents OK_Button As System.Windows.Forms.Button
    Friend WithEvents Cancel_Button As System.Windows.Forms.Button
End Class

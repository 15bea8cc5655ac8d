<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class frmDPIaware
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
        Me.rbSystem = New System.Windows.Forms.RadioButton()
        Me.rbAware = New System.Windows.Forms.RadioButton()
        Me.OK_Button = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'lblInfo
        '
        Me.lblInfo.Location = New System.Drawing.Point(12, 12)
        Me.lblInfo.Size = New System.Drawing.Size(396, 60)
        Me.lblInfo.Text = "Your display is scaled above 100%. Choose how the program should draw its windows."
        Me.lblInfo.Name = "lblInfo"
        '
        'rbSystem
        '
        Me.rbSystem.AutoSize = True
        Me.rbSystem.Location = New System.Drawing.Point(12, 80)
        Me.rbSystem.Text = "Let Windows scale the program"
        Me.rbSystem.Name = "rbSystem"
        '
        'rbAware
        '
        Me.rbAware.AutoSize = True
        Me.rbAware.Location = New System.Drawing.Point(12, 104)
        Me.rbAware.Text = "Draw at the display's own resolution (don't ask again)"
        Me.rbAware.Name = "rbAware"
        '
        'OK_Button
        '
        Me.OK_Button.Location = New System.Drawing.Point(333, 150)
        Me.OK_Button.Size = New System.Drawing.Size(75, 26)
        Me.OK_Button.Text = "OK"
        Me.OK_Button.Name = "OK_Button"
        '
        'frmDPIaware
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.AcceptButton = Me.OK_Button
        Me.ClientSize = New System.Drawing.Size(420, 190)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Display scaling"
        Me.Controls.Add(Me.OK_Button)
        Me.Controls.Add(Me.rbAware)
        Me.Controls.Add(Me.rbSystem)
        Me.Controls.Add(Me.lblInfo)
        Me.Name = "frmDPIaware"
        Me.ResumeLayout(False)
        Me.PerformLayout()
    End Sub

    Friend WithEvents lblInfo As System.Windows.Forms.Label
    Friend WithEvents rbSystem As System.Windows.Forms.RadioButton
    Friend WithEvents rbAware As System.Windows.Forms.RadioButton
    Friend WithEvents OK_Button As System.Windows.Forms.Button
End Class

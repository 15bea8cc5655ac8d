<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class ViewPlaylist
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
        Me.lblPLname = New System.Windows.Forms.Label()
        Me.pnlButtons = New System.Windows.Forms.FlowLayoutPanel()
        Me.Cancel_Button = New System.Windows.Forms.Button()
        Me.OK_Button = New System.Windows.Forms.Button()
        Me.lbSongs = New System.Windows.Forms.ListBox()
        Me.pnlButtons.SuspendLayout()
        Me.SuspendLayout()
        '
        'lblPLname
        '
        Me.lblPLname.Dock = System.Windows.Forms.DockStyle.Top
        Me.lblPLname.Font = New System.Drawing.Font("Arial", 11.0!, System.Drawing.FontStyle.Bold)
        Me.lblPLname.Height = 28
        Me.lblPLname.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.lblPLname.Name = "lblPLname"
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
        Me.Cancel_Button.TabIndex = 2
        Me.Cancel_Button.Name = "Cancel_Button"
        '
        'OK_Button
        '
        Me.OK_Button.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.OK_Button.Text = "Open"
        Me.OK_Button.TabIndex = 1
        Me.OK_Button.Name = "OK_Button"
        '
        'lbSongs
        '
        Me.lbSongs.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lbSongs.IntegralHeight = False
        Me.lbSongs.TabIndex = 0
        Me.lbSongs.Name = "lbSongs"
        '
        'ViewPlaylist
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(320, 360)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Playlist"
        Me.AcceptButton = Me.OK_Button
        Me.CancelButton = Me.Cancel_Button
        Me.Controls.Add(Me.lbSongs)
        Me.Controls.Add(Me.pnlButtons)
        Me.Controls.Add(Me.lblPLname)
        Me.Name = "ViewPlaylist"
        Me.pnlButtons.ResumeLayout(False)
        Me.pnlButtons.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()
    End Sub

    Friend WithEvents lblPLname As System.Windows.Forms.Label
    Friend WithEvents pnlButtons As System.Windows.Forms.FlowLayoutPanel
    Friend WithEvents Cancel_Button As System.Windows.Forms.Button
    Friend WithEvents OK_Button As System.Windows.Forms.Button
    Friend WithEvents lbSongs As System.Windows.Forms.ListBox
End Class

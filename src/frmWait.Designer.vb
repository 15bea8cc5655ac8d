<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class frmWait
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
        Me.lblwait = New System.Windows.Forms.Label()
        Me.SuspendLayout()
        '
        'lblwait
        '
        Me.lblwait.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblwait.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!)
        Me.lblwait.Text = "Please wait ..."
        Me.lblwait.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.lblwait.Name = "lblwait"
        '
        'frmWait
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(300, 80)
        Me.ControlBox = False
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = ""
        Me.Controls.Add(Me.lblwait)
        Me.Name = "frmWait"
        Me.ResumeLayout(False)
        Me.PerformLayout()
    End Sub

    Friend WithEvents lblwait As System.Windows.Forms.Label
End Class

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class Tempo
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
        Me.components = New System.ComponentModel.Container()
        Me.chkClick = New System.Windows.Forms.CheckBox()
        Me.lblTempo = New System.Windows.Forms.Label()
        Me.tmrBeat = New System.Windows.Forms.Timer(Me.components)
        Me.SuspendLayout()
        '
        'chkClick
        '
        Me.chkClick.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.chkClick.Text = "Click"
        Me.chkClick.TabIndex = 0
        Me.chkClick.Name = "chkClick"
        '
        'lblTempo
        '
        Me.lblTempo.BackColor = System.Drawing.Color.White
        Me.lblTempo.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblTempo.Font = New System.Drawing.Font("Arial", 28.0!, System.Drawing.FontStyle.Bold)
        Me.lblTempo.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.lblTempo.Name = "lblTempo"
        '
        'tmrBeat
        '
        '
        'Tempo
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(140, 130)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "Tempo"
        Me.Controls.Add(Me.lblTempo)
        Me.Controls.Add(Me.chkClick)
        Me.Name = "Tempo"
        Me.ResumeLayout(False)
        Me.PerformLayout()
    End Sub

    Friend WithEvents chkClick As System.Windows.Forms.CheckBox
    Friend WithEvents lblTempo As System.Windows.Forms.Label
    Friend WithEvents tmrBeat As System.Windows.Forms.Timer
End Class

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class PopupContainer
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.ctlItems = New JalriLin.ctlList()
        Me.SuspendLayout()
        '
        'ctlItems
        '
        Me.ctlItems.AutoSize = True
        Me.ctlItems.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.ctlItems.ctlBackColor = System.Drawing.Color.Empty
        Me.ctlItems.ctlForeColor = System.Drawing.Color.Empty
        Me.ctlItems.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ctlItems.Location = New System.Drawing.Point(0, 0)
        Me.ctlItems.Name = "ctlItems"
        Me.ctlItems.Size = New System.Drawing.Size(87, 72)
        Me.ctlItems.TabIndex = 0
        '
        'PopupContainer
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.AutoSize = True
        Me.ClientSize = New System.Drawing.Size(87, 72)
        Me.Controls.Add(Me.ctlItems)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.KeyPreview = True
        Me.Name = "PopupContainer"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "PopuContainer"
        Me.TopMost = True
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents ctlItems As JalriLin.ctlList
End Class

Imports System.Windows.Forms

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class EditorFullScreen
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
        Me.lblFocus = New System.Windows.Forms.Label()
        Me.lblpaging = New System.Windows.Forms.Label()
        Me.SuspendLayout()
        '
        'lblFocus
        '
        Me.lblFocus.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblFocus.Dock = System.Windows.Forms.DockStyle.Top
        Me.lblFocus.Font = New System.Drawing.Font("Arial", 15.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblFocus.Location = New System.Drawing.Point(0, 0)
        Me.lblFocus.Name = "lblFocus"
        Me.lblFocus.Size = New System.Drawing.Size(712, 33)
        Me.lblFocus.TabIndex = 1
        Me.lblFocus.Text = "Title"
        Me.lblFocus.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblpaging
        '
        Me.lblpaging.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblpaging.AutoSize = True
        Me.lblpaging.BackColor = System.Drawing.Color.Transparent
        Me.lblpaging.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblpaging.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.lblpaging.Location = New System.Drawing.Point(538, 444)
        Me.lblpaging.Name = "lblpaging"
        Me.lblpaging.Size = New System.Drawing.Size(167, 18)
        Me.lblpaging.TabIndex = 12
        Me.lblpaging.Text = "100 of 108 (Capo 12)"
        Me.lblpaging.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'EditorFullScreen
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(712, 468)
        Me.ControlBox = False
        Me.Controls.Add(Me.lblpaging)
        Me.Controls.Add(Me.lblFocus)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.KeyPreview = True
        Me.Name = "EditorFullScreen"
        Me.Text = "EditorFullScreen"
        Me.TopMost = True
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents lblFocus As Label
    Friend WithEvents lblpaging As Label
End Class

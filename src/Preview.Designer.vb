<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Preview
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.PnlDisplay = New System.Windows.Forms.SplitContainer()
        Me.btnCancel = New System.Windows.Forms.Button()
        CType(Me.PnlDisplay, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.PnlDisplay.Panel2.SuspendLayout()
        Me.PnlDisplay.SuspendLayout()
        Me.SuspendLayout()
        '
        'PnlDisplay
        '
        Me.PnlDisplay.BackColor = System.Drawing.Color.White
        Me.PnlDisplay.Dock = System.Windows.Forms.DockStyle.Fill
        Me.PnlDisplay.FixedPanel = System.Windows.Forms.FixedPanel.Panel2
        Me.PnlDisplay.Location = New System.Drawing.Point(0, 0)
        Me.PnlDisplay.Name = "PnlDisplay"
        '
        'PnlDisplay.Panel1
        '
        Me.PnlDisplay.Panel1.BackColor = System.Drawing.Color.White
        '
        'PnlDisplay.Panel2
        '
        Me.PnlDisplay.Panel2.Controls.Add(Me.btnCancel)
        Me.PnlDisplay.Size = New System.Drawing.Size(735, 510)
        Me.PnlDisplay.SplitterDistance = 662
        Me.PnlDisplay.TabIndex = 0
        '
        'btnCancel
        '
        Me.btnCancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.Location = New System.Drawing.Point(6, 3)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(60, 29)
        Me.btnCancel.TabIndex = 0
        Me.btnCancel.Text = "Close"
        Me.btnCancel.UseVisualStyleBackColor = True
        '
        'Preview
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.btnCancel
        Me.ClientSize = New System.Drawing.Size(735, 510)
        Me.Controls.Add(Me.PnlDisplay)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.KeyPreview = True
        Me.Name = "Preview"
        Me.Text = "Preview"
        Me.WindowState = System.Windows.Forms.FormWindowState.Maximized
        Me.PnlDisplay.Panel2.ResumeLayout(False)
        CType(Me.PnlDisplay, System.ComponentModel.ISupportInitialize).EndInit()
        Me.PnlDisplay.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents PnlDisplay As System.Windows.Forms.SplitContainer
    Friend WithEvents btnCancel As System.Windows.Forms.Button
End Class

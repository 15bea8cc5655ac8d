<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class SongNotes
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
        Me.tsNotes = New System.Windows.Forms.ToolStrip()
        Me.tsEditNotes = New System.Windows.Forms.ToolStripButton()
        Me.tsSaveNotes = New System.Windows.Forms.ToolStripButton()
        Me.tsCancelNotes = New System.Windows.Forms.ToolStripButton()
        Me.rtbNotes = New System.Windows.Forms.RichTextBox()
        Me.tsNotes.SuspendLayout()
        Me.SuspendLayout()
        '
        'tsNotes
        '
        Me.tsNotes.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsEditNotes, Me.tsSaveNotes, Me.tsCancelNotes})
        Me.tsNotes.TabIndex = 0
        Me.tsNotes.Name = "tsNotes"
        '
        'tsEditNotes
        '
        Me.tsEditNotes.Text = "Edit"
        Me.tsEditNotes.Name = "tsEditNotes"
        '
        'tsSaveNotes
        '
        Me.tsSaveNotes.Text = "Save"
        Me.tsSaveNotes.Enabled = False
        Me.tsSaveNotes.Name = "tsSaveNotes"
        '
        'tsCancelNotes
        '
        Me.tsCancelNotes.Text = "Cancel"
        Me.tsCancelNotes.Enabled = False
        Me.tsCancelNotes.Name = "tsCancelNotes"
        '
        'rtbNotes
        '
        Me.rtbNotes.Dock = System.Windows.Forms.DockStyle.Fill
        Me.rtbNotes.ReadOnly = True
        Me.rtbNotes.TabIndex = 1
        Me.rtbNotes.Name = "rtbNotes"
        '
        'SongNotes
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(320, 240)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.SizableToolWindow
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "Notes"
        Me.Controls.Add(Me.rtbNotes)
        Me.Controls.Add(Me.tsNotes)
        Me.Name = "SongNotes"
        Me.tsNotes.ResumeLayout(False)
        Me.tsNotes.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()
    End Sub

    Friend WithEvents tsNotes As System.Windows.Forms.ToolStrip
    Friend WithEvents tsEditNotes As System.Windows.Forms.ToolStripButton
    Friend WithEvents tsSaveNotes As System.Windows.Forms.ToolStripButton
    Friend WithEvents tsCancelNotes As System.Windows.Forms.ToolStripButton
    Friend WithEvents rtbNotes As System.Windows.Forms.RichTextBox
End Class

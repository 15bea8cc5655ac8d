<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class Pictures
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
        Me.clbFiles = New System.Windows.Forms.CheckedListBox()
        Me.lblUsed = New System.Windows.Forms.Label()
        Me.lblUnused = New System.Windows.Forms.Label()
        Me.btnSelectAll = New System.Windows.Forms.Button()
        Me.btnDelete = New System.Windows.Forms.Button()
        Me.btnClose = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'lblInfo
        '
        Me.lblInfo.Location = New System.Drawing.Point(12, 9)
        Me.lblInfo.Size = New System.Drawing.Size(540, 36)
        Me.lblInfo.Text = "These files are currently not used by VeldaRa, possibly due to deleting songs. You may recover disc space by deleting unused files."
        Me.lblInfo.Name = "lblInfo"
        '
        'clbFiles
        '
        Me.clbFiles.CheckOnClick = True
        Me.clbFiles.Location = New System.Drawing.Point(12, 50)
        Me.clbFiles.Size = New System.Drawing.Size(540, 259)
        Me.clbFiles.Name = "clbFiles"
        '
        'lblUsed
        '
        Me.lblUsed.AutoSize = True
        Me.lblUsed.Location = New System.Drawing.Point(12, 318)
        Me.lblUsed.Name = "lblUsed"
        '
        'lblUnused
        '
        Me.lblUnused.AutoSize = True
        Me.lblUnused.Location = New System.Drawing.Point(12, 338)
        Me.lblUnused.Name = "lblUnused"
        '
        'btnSelectAll
        '
        Me.btnSelectAll.Location = New System.Drawing.Point(12, 363)
        Me.btnSelectAll.Size = New System.Drawing.Size(80, 25)
        Me.btnSelectAll.Text = "Select all"
        Me.btnSelectAll.Name = "btnSelectAll"
        '
        'btnDelete
        '
        Me.btnDelete.Location = New System.Drawing.Point(98, 363)
        Me.btnDelete.Size = New System.Drawing.Size(80, 25)
        Me.btnDelete.Text = "Delete"
        Me.btnDelete.Name = "btnDelete"
        '
        'btnClose
        '
        Me.btnClose.Location = New System.Drawing.Point(472, 363)
        Me.btnClose.Size = New System.Drawing.Size(80, 25)
        Me.btnClose.Text = "Close"
        Me.btnClose.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnClose.Name = "btnClose"
        '
        'Pictures
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(564, 400)
        Me.Text = "Pictures"
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.CancelButton = Me.btnClose
        Me.Controls.Add(Me.btnClose)
        Me.Controls.Add(Me.btnDelete)
        Me.Controls.Add(Me.btnSelectAll)
        Me.Controls.Add(Me.lblUnused)
        Me.Controls.Add(Me.lblUsed)
        Me.Controls.Add(Me.clbFiles)
        Me.Controls.Add(Me.lblInfo)
        Me.Name = "Pictures"
        Me.ResumeLayout(False)
        Me.PerformLayout()
    End Sub

    Friend WithEvents lblInfo As System.Windows.Forms.Label
    Friend WithEvents clbFiles As System.Windows.Forms.CheckedListBox
    Friend WithEvents lblUsed As System.Windows.Forms.Label
    Friend WithEvents lblUnused As System.Windows.Forms.Label
    Friend WithEvents btnSelectAll As System.Windows.Forms.Button
    Friend WithEvents btnDelete As System.Windows.Forms.Button
    Friend WithEvents btnClose As System.Windows.Forms.Button
End Class

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class ManageCats2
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
        Me.lblList = New System.Windows.Forms.Label()
        Me.lbTopics = New System.Windows.Forms.ListBox()
        Me.lblSongs = New System.Windows.Forms.Label()
        Me.lbSongs = New System.Windows.Forms.ListBox()
        Me.btnAdd = New System.Windows.Forms.Button()
        Me.btnRename = New System.Windows.Forms.Button()
        Me.btnDelete = New System.Windows.Forms.Button()
        Me.btnClose = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'lblList
        '
        Me.lblList.AutoSize = True
        Me.lblList.Location = New System.Drawing.Point(12, 9)
        Me.lblList.Text = "Categories"
        Me.lblList.Name = "lblList"
        '
        'lbTopics
        '
        Me.lbTopics.Location = New System.Drawing.Point(12, 28)
        Me.lbTopics.Size = New System.Drawing.Size(260, 303)
        Me.lbTopics.Name = "lbTopics"
        '
        'lblSongs
        '
        Me.lblSongs.AutoSize = True
        Me.lblSongs.Location = New System.Drawing.Point(288, 9)
        Me.lblSongs.Text = "Songs"
        Me.lblSongs.Name = "lblSongs"
        '
        'lbSongs
        '
        Me.lbSongs.Location = New System.Drawing.Point(288, 28)
        Me.lbSongs.Size = New System.Drawing.Size(260, 303)
        Me.lbSongs.Name = "lbSongs"
        '
        'btnAdd
        '
        Me.btnAdd.Location = New System.Drawing.Point(12, 343)
        Me.btnAdd.Size = New System.Drawing.Size(80, 25)
        Me.btnAdd.Text = "Add"
        Me.btnAdd.Name = "btnAdd"
        '
        'btnRename
        '
        Me.btnRename.Location = New System.Drawing.Point(98, 343)
        Me.btnRename.Size = New System.Drawing.Size(80, 25)
        Me.btnRename.Text = "Rename"
        Me.btnRename.Name = "btnRename"
        '
        'btnDelete
        '
        Me.btnDelete.Location = New System.Drawing.Point(184, 343)
        Me.btnDelete.Size = New System.Drawing.Size(80, 25)
        Me.btnDelete.Text = "Delete"
        Me.btnDelete.Name = "btnDelete"
        '
        'btnClose
        '
        Me.btnClose.Location = New System.Drawing.Point(468, 343)
        Me.btnClose.Size = New System.Drawing.Size(80, 25)
        Me.btnClose.Text = "Close"
        Me.btnClose.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnClose.Name = "btnClose"
        '
        'ManageCats2
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(560, 380)
        Me.Text = "Manage Categories"
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.CancelButton = Me.btnClose
        Me.Controls.Add(Me.btnClose)
        Me.Controls.Add(Me.btnDelete)
        Me.Controls.Add(Me.btnRename)
        Me.Controls.Add(Me.btnAdd)
        Me.Controls.Add(Me.lbSongs)
        Me.Controls.Add(Me.lblSongs)
        Me.Controls.Add(Me.lbTopics)
        Me.Controls.Add(Me.lblList)
        Me.Name = "ManageCats2"
        Me.ResumeLayout(False)
        Me.PerformLayout()
    End Sub

    Friend WithEvents lblList As System.Windows.Forms.Label
    Friend WithEvents lbTopics As System.Windows.Forms.ListBox
    Friend WithEvents lblSongs As System.Windows.Forms.Label
    Friend WithEvents lbSongs As System.Windows.Forms.ListBox
    Friend WithEvents btnAdd As System.Windows.Forms.Button
    Friend WithEvents btnRename As System.Windows.Forms.Button
    Friend WithEvents btnDelete As System.Windows.Forms.Button
    Friend WithEvents btnClose As System.Windows.Forms.Button
End Class

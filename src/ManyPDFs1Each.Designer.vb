<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class ManyPDFs1Each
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
        Me.lblFolder = New System.Windows.Forms.Label()
        Me.tbFolder = New System.Windows.Forms.TextBox()
        Me.btnBrowse = New System.Windows.Forms.Button()
        Me.clbFiles = New System.Windows.Forms.CheckedListBox()
        Me.lblTopics = New System.Windows.Forms.Label()
        Me.lbTopics = New System.Windows.Forms.ListBox()
        Me.btnAddTopic = New System.Windows.Forms.Button()
        Me.btnRemoveTopic = New System.Windows.Forms.Button()
        Me.pbImport = New System.Windows.Forms.ProgressBar()
        Me.btnImport = New System.Windows.Forms.Button()
        Me.btnClose = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'lblFolder
        '
        Me.lblFolder.AutoSize = True
        Me.lblFolder.Location = New System.Drawing.Point(12, 15)
        Me.lblFolder.Text = "Folder:"
        Me.lblFolder.Name = "lblFolder"
        '
        'tbFolder
        '
        Me.tbFolder.Location = New System.Drawing.Point(70, 12)
        Me.tbFolder.ReadOnly = True
        Me.tbFolder.Size = New System.Drawing.Size(392, 20)
        Me.tbFolder.Name = "tbFolder"
        '
        'btnBrowse
        '
        Me.btnBrowse.Location = New System.Drawing.Point(468, 10)
        Me.btnBrowse.Size = New System.Drawing.Size(80, 24)
        Me.btnBrowse.Text = "Browse"
        Me.btnBrowse.Name = "btnBrowse"
        '
        'clbFiles
        '
        Me.clbFiles.CheckOnClick = True
        Me.clbFiles.Location = New System.Drawing.Point(12, 42)
        Me.clbFiles.Size = New System.Drawing.Size(320, 319)
        Me.clbFiles.Name = "clbFiles"
        '
        'lblTopics
        '
        Me.lblTopics.AutoSize = True
        Me.lblTopics.Location = New System.Drawing.Point(344, 42)
        Me.lblTopics.Text = "Categories"
        Me.lblTopics.Name = "lblTopics"
        '
        'lbTopics
        '
        Me.lbTopics.Location = New System.Drawing.Point(344, 60)
        Me.lbTopics.Size = New System.Drawing.Size(204, 264)
        Me.lbTopics.Name = "lbTopics"
        '
        'btnAddTopic
        '
        Me.btnAddTopic.Location = New System.Drawing.Point(344, 334)
        Me.btnAddTopic.Size = New System.Drawing.Size(99, 25)
        Me.btnAddTopic.Text = "Add category"
        Me.btnAddTopic.Name = "btnAddTopic"
        '
        'btnRemoveTopic
        '
        Me.btnRemoveTopic.Location = New System.Drawing.Point(449, 334)
        Me.btnRemoveTopic.Size = New System.Drawing.Size(99, 25)
        Me.btnRemoveTopic.Text = "Remove"
        Me.btnRemoveTopic.Name = "btnRemoveTopic"
        '
        'pbImport
        '
        Me.pbImport.Location = New System.Drawing.Point(12, 384)
        Me.pbImport.Size = New System.Drawing.Size(230, 20)
        Me.pbImport.Name = "pbImport"
        '
        'btnImport
        '
        Me.btnImport.Location = New System.Drawing.Point(372, 381)
        Me.btnImport.Size = New System.Drawing.Size(85, 25)
        Me.btnImport.Text = "Import"
        Me.btnImport.Name = "btnImport"
        '
        'btnClose
        '
        Me.btnClose.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnClose.Location = New System.Drawing.Point(463, 381)
        Me.btnClose.Size = New System.Drawing.Size(85, 25)
        Me.btnClose.Text = "Close"
        Me.btnClose.Name = "btnClose"
        '
        'ManyPDFs1Each
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(560, 420)
        Me.Text = "Import songs from a folder of PDF files (one song per file)"
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.CancelButton = Me.btnClose
        Me.Controls.Add(Me.btnClose)
        Me.Controls.Add(Me.btnImport)
        Me.Controls.Add(Me.pbImport)
        Me.Controls.Add(Me.btnRemoveTopic)
        Me.Controls.Add(Me.btnAddTopic)
        Me.Controls.Add(Me.lbTopics)
        Me.Controls.Add(Me.lblTopics)
        Me.Controls.Add(Me.clbFiles)
        Me.Controls.Add(Me.btnBrowse)
        Me.Controls.Add(Me.tbFolder)
        Me.Controls.Add(Me.lblFolder)
        Me.Name = "ManyPDFs1Each"
        Me.ResumeLayout(False)
        Me.PerformLayout()
    End Sub

    Friend WithEvents lblFolder As System.Windows.Forms.Label
    Friend WithEvents tbFolder As System.Windows.Forms.TextBox
    Friend WithEvents btnBrowse As System.Windows.Forms.Button
    Friend WithEvents clbFiles As System.Windows.Forms.CheckedListBox
    Friend WithEvents lblTopics As System.Windows.Forms.Label
    Friend WithEvents lbTopics As System.Windows.Forms.ListBox
    Friend WithEvents btnAddTopic As System.Windows.Forms.Button
    Friend WithEvents btnRemoveTopic As System.Windows.Forms.Button
    Friend WithEvents pbImport As System.Windows.Forms.ProgressBar
    Friend WithEvents btnImport As System.Windows.Forms.Button
    Friend WithEvents btnClose As System.Windows.Forms.Button
End Class

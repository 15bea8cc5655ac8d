<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class OnePDFManySongs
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
        Me.lblFile = New System.Windows.Forms.Label()
        Me.tbFile = New System.Windows.Forms.TextBox()
        Me.btnBrowse = New System.Windows.Forms.Button()
        Me.lblPages = New System.Windows.Forms.Label()
        Me.dgvSongs = New System.Windows.Forms.DataGridView()
        Me.lblAuthors = New System.Windows.Forms.Label()
        Me.lbAuthors = New System.Windows.Forms.ListBox()
        Me.btnAddAuthor = New System.Windows.Forms.Button()
        Me.btnRemoveAuthor = New System.Windows.Forms.Button()
        Me.lblTopics = New System.Windows.Forms.Label()
        Me.lbTopics = New System.Windows.Forms.ListBox()
        Me.btnAddTopic = New System.Windows.Forms.Button()
        Me.btnRemoveTopic = New System.Windows.Forms.Button()
        Me.pbImport = New System.Windows.Forms.ProgressBar()
        Me.btnImport = New System.Windows.Forms.Button()
        Me.btnClose = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'lblFile
        '
        Me.lblFile.AutoSize = True
        Me.lblFile.Location = New System.Drawing.Point(12, 15)
        Me.lblFile.Text = "PDF file:"
        Me.lblFile.Name = "lblFile"
        '
        'tbFile
        '
        Me.tbFile.Location = New System.Drawing.Point(70, 12)
        Me.tbFile.ReadOnly = True
        Me.tbFile.Size = New System.Drawing.Size(452, 20)
        Me.tbFile.Name = "tbFile"
        '
        'btnBrowse
        '
        Me.btnBrowse.Location = New System.Drawing.Point(528, 10)
        Me.btnBrowse.Size = New System.Drawing.Size(80, 24)
        Me.btnBrowse.Text = "Browse"
        Me.btnBrowse.Name = "btnBrowse"
        '
        'lblPages
        '
        Me.lblPages.AutoSize = True
        Me.lblPages.Location = New System.Drawing.Point(12, 42)
        Me.lblPages.Text = "Pages: 0"
        Me.lblPages.Name = "lblPages"
        '
        'dgvSongs
        '
        Me.dgvSongs.AllowUserToResizeRows = False
        Me.dgvSongs.Location = New System.Drawing.Point(12, 60)
        Me.dgvSongs.Size = New System.Drawing.Size(370, 330)
        Me.dgvSongs.Name = "dgvSongs"
        '
        'lblAuthors
        '
        Me.lblAuthors.AutoSize = True
        Me.lblAuthors.Location = New System.Drawing.Point(394, 42)
        Me.lblAuthors.Text = "Authors"
        Me.lblAuthors.Name = "lblAuthors"
        '
        'lbAuthors
        '
        Me.lbAuthors.Location = New System.Drawing.Point(394, 60)
        Me.lbAuthors.Size = New System.Drawing.Size(214, 121)
        Me.lbAuthors.Name = "lbAuthors"
        '
        'btnAddAuthor
        '
        Me.btnAddAuthor.Location = New System.Drawing.Point(394, 185)
        Me.btnAddAuthor.Size = New System.Drawing.Size(104, 25)
        Me.btnAddAuthor.Text = "Add author"
        Me.btnAddAuthor.Name = "btnAddAuthor"
        '
        'btnRemoveAuthor
        '
        Me.btnRemoveAuthor.Location = New System.Drawing.Point(504, 185)
        Me.btnRemoveAuthor.Size = New System.Drawing.Size(104, 25)
        Me.btnRemoveAuthor.Text = "Remove"
        Me.btnRemoveAuthor.Name = "btnRemoveAuthor"
        '
        'lblTopics
        '
        Me.lblTopics.AutoSize = True
        Me.lblTopics.Location = New System.Drawing.Point(394, 222)
        Me.lblTopics.Text = "Categories"
        Me.lblTopics.Name = "lblTopics"
        '
        'lbTopics
        '
        Me.lbTopics.Location = New System.Drawing.Point(394, 240)
        Me.lbTopics.Size = New System.Drawing.Size(214, 121)
        Me.lbTopics.Name = "lbTopics"
        '
        'btnAddTopic
        '
        Me.btnAddTopic.Location = New System.Drawing.Point(394, 365)
        Me.btnAddTopic.Size = New System.Drawing.Size(104, 25)
        Me.btnAddTopic.Text = "Add category"
        Me.btnAddTopic.Name = "btnAddTopic"
        '
        'btnRemoveTopic
        '
        Me.btnRemoveTopic.Location = New System.Drawing.Point(504, 365)
        Me.btnRemoveTopic.Size = New System.Drawing.Size(104, 25)
        Me.btnRemoveTopic.Text = "Remove"
        Me.btnRemoveTopic.Name = "btnRemoveTopic"
        '
        'pbImport
        '
        Me.pbImport.Location = New System.Drawing.Point(12, 404)
        Me.pbImport.Size = New System.Drawing.Size(230, 20)
        Me.pbImport.Name = "pbImport"
        '
        'btnImport
        '
        Me.btnImport.Location = New System.Drawing.Point(432, 401)
        Me.btnImport.Size = New System.Drawing.Size(85, 25)
        Me.btnImport.Text = "Import"
        Me.btnImport.Name = "btnImport"
        '
        'btnClose
        '
        Me.btnClose.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnClose.Location = New System.Drawing.Point(523, 401)
        Me.btnClose.Size = New System.Drawing.Size(85, 25)
        Me.btnClose.Text = "Close"
        Me.btnClose.Name = "btnClose"
        '
        'OnePDFManySongs
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(620, 440)
        Me.Text = "Import several songs from one PDF file"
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
        Me.Controls.Add(Me.btnRemoveAuthor)
        Me.Controls.Add(Me.btnAddAuthor)
        Me.Controls.Add(Me.lbAuthors)
        Me.Controls.Add(Me.lblAuthors)
        Me.Controls.Add(Me.dgvSongs)
        Me.Controls.Add(Me.lblPages)
        Me.Controls.Add(Me.btnBrowse)
        Me.Controls.Add(Me.tbFile)
        Me.Controls.Add(Me.lblFile)
        Me.Name = "OnePDFManySongs"
        Me.ResumeLayout(False)
        Me.PerformLayout()
    End Sub

    Friend WithEvents lblFile As System.Windows.Forms.Label
    Friend WithEvents tbFile As System.Windows.Forms.TextBox
    Friend WithEvents btnBrowse As System.Windows.Forms.Button
    Friend WithEvents lblPages As System.Windows.Forms.Label
    Friend WithEvents dgvSongs As System.Windows.Forms.DataGridView
    Friend WithEvents lblAuthors As System.Windows.Forms.Label
    Friend WithEvents lbAuthors As System.Windows.Forms.ListBox
    Friend WithEvents btnAddAuthor As System.Windows.Forms.Button
    Friend WithEvents btnRemoveAuthor As System.Windows.Forms.Button
    Friend WithEvents lblTopics As System.Windows.Forms.Label
    Friend WithEvents lbTopics As System.Windows.Forms.ListBox
    Friend WithEvents btnAddTopic As System.Windows.Forms.Button
    Friend WithEvents btnRemoveTopic As System.Windows.Forms.Button
    Friend WithEvents pbImport As System.Windows.Forms.ProgressBar
    Friend WithEvents btnImport As System.Windows.Forms.Button
    Friend WithEvents btnClose As System.Windows.Forms.Button
End Class

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class WRSongs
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
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(WRSongs))
        Me.TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.lblNotice = New System.Windows.Forms.Label()
        Me.lblInfo = New System.Windows.Forms.Label()
        Me.sfdgtitles = New Syncfusion.WinForms.DataGrid.SfDataGrid()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.rtbSongDtls = New System.Windows.Forms.RichTextBox()
        Me.btnDownload = New System.Windows.Forms.Button()
        Me.tbSearch = New System.Windows.Forms.TextBox()
        Me.PictureBox1 = New System.Windows.Forms.PictureBox()
        Me._timer = New System.Windows.Forms.Timer(Me.components)
        Me.TableLayoutPanel1.SuspendLayout()
        CType(Me.sfdgtitles, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'TableLayoutPanel1
        '
        Me.TableLayoutPanel1.ColumnCount = 3
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 70.0!))
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 30.0!))
        Me.TableLayoutPanel1.Controls.Add(Me.Label2, 0, 1)
        Me.TableLayoutPanel1.Controls.Add(Me.lblNotice, 2, 4)
        Me.TableLayoutPanel1.Controls.Add(Me.lblInfo, 0, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.sfdgtitles, 0, 2)
        Me.TableLayoutPanel1.Controls.Add(Me.Label1, 2, 1)
        Me.TableLayoutPanel1.Controls.Add(Me.rtbSongDtls, 2, 2)
        Me.TableLayoutPanel1.Controls.Add(Me.btnDownload, 2, 3)
        Me.TableLayoutPanel1.Controls.Add(Me.tbSearch, 1, 1)
        Me.TableLayoutPanel1.Controls.Add(Me.PictureBox1, 2, 0)
        Me.TableLayoutPanel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TableLayoutPanel1.Location = New System.Drawing.Point(0, 0)
        Me.TableLayoutPanel1.Margin = New System.Windows.Forms.Padding(4)
        Me.TableLayoutPanel1.Name = "TableLayoutPanel1"
        Me.TableLayoutPanel1.RowCount = 5
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.TableLayoutPanel1.Size = New System.Drawing.Size(1008, 661)
        Me.TableLayoutPanel1.TabIndex = 2
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(13, 52)
        Me.Label2.Margin = New System.Windows.Forms.Padding(13, 12, 13, 12)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(116, 16)
        Me.Label2.TabIndex = 7
        Me.Label2.Text = "Search Title/Artist:"
        '
        'lblNotice
        '
        Me.lblNotice.AutoSize = True
        Me.lblNotice.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblNotice.ForeColor = System.Drawing.Color.Red
        Me.lblNotice.Location = New System.Drawing.Point(751, 424)
        Me.lblNotice.Name = "lblNotice"
        Me.lblNotice.Size = New System.Drawing.Size(254, 237)
        Me.lblNotice.TabIndex = 6
        Me.lblNotice.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblInfo
        '
        Me.lblInfo.AutoSize = True
        Me.TableLayoutPanel1.SetColumnSpan(Me.lblInfo, 2)
        Me.lblInfo.Location = New System.Drawing.Point(13, 12)
        Me.lblInfo.Margin = New System.Windows.Forms.Padding(13, 12, 13, 12)
        Me.lblInfo.Name = "lblInfo"
        Me.lblInfo.Size = New System.Drawing.Size(49, 16)
        Me.lblInfo.TabIndex = 1
        Me.lblInfo.Text = "Label1"
        '
        'sfdgtitles
        '
        Me.sfdgtitles.AccessibleName = "Table"
        Me.sfdgtitles.AllowEditing = False
        Me.sfdgtitles.AllowResizingColumns = True
        Me.sfdgtitles.AllowTriStateSorting = True
        Me.sfdgtitles.BackColor = System.Drawing.Color.White
        Me.TableLayoutPanel1.SetColumnSpan(Me.sfdgtitles, 2)
        Me.sfdgtitles.Dock = System.Windows.Forms.DockStyle.Fill
        Me.sfdgtitles.Location = New System.Drawing.Point(4, 84)
        Me.sfdgtitles.Margin = New System.Windows.Forms.Padding(4)
        Me.sfdgtitles.Name = "sfdgtitles"
        Me.TableLayoutPanel1.SetRowSpan(Me.sfdgtitles, 3)
        Me.sfdgtitles.Size = New System.Drawing.Size(740, 573)
        Me.sfdgtitles.TabIndex = 0
        Me.sfdgtitles.Text = "Song list"
        '
        'Label1
        '
        Me.Label1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(751, 40)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(83, 40)
        Me.Label1.TabIndex = 5
        Me.Label1.Text = "Song details"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'rtbSongDtls
        '
        Me.rtbSongDtls.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.rtbSongDtls.BackColor = System.Drawing.Color.White
        Me.rtbSongDtls.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.rtbSongDtls.Location = New System.Drawing.Point(761, 92)
        Me.rtbSongDtls.Margin = New System.Windows.Forms.Padding(13, 12, 13, 12)
        Me.rtbSongDtls.Name = "rtbSongDtls"
        Me.rtbSongDtls.ReadOnly = True
        Me.rtbSongDtls.Size = New System.Drawing.Size(234, 274)
        Me.rtbSongDtls.TabIndex = 3
        Me.rtbSongDtls.Text = ""
        '
        'btnDownload
        '
        Me.btnDownload.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.btnDownload.AutoSize = True
        Me.btnDownload.Enabled = False
        Me.btnDownload.Image = CType(resources.GetObject("btnDownload.Image"), System.Drawing.Image)
        Me.btnDownload.Location = New System.Drawing.Point(804, 382)
        Me.btnDownload.Margin = New System.Windows.Forms.Padding(4)
        Me.btnDownload.Name = "btnDownload"
        Me.btnDownload.Size = New System.Drawing.Size(148, 38)
        Me.btnDownload.TabIndex = 4
        Me.btnDownload.Text = "Download"
        Me.btnDownload.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.btnDownload.UseVisualStyleBackColor = True
        '
        'tbSearch
        '
        Me.tbSearch.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.tbSearch.Location = New System.Drawing.Point(146, 49)
        Me.tbSearch.Margin = New System.Windows.Forms.Padding(4)
        Me.tbSearch.MaxLength = 50
        Me.tbSearch.Name = "tbSearch"
        Me.tbSearch.Size = New System.Drawing.Size(280, 22)
        Me.tbSearch.TabIndex = 2
        '
        'PictureBox1
        '
        Me.PictureBox1.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.PictureBox1.Image = My.Resources.help3_32
        Me.PictureBox1.Location = New System.Drawing.Point(973, 3)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(32, 32)
        Me.PictureBox1.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.PictureBox1.TabIndex = 8
        Me.PictureBox1.TabStop = False
        '
        '_timer
        '
        Me._timer.Interval = 300
        '
        'WRSongs
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(8.0!, 16.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(1008, 661)
        Me.Controls.Add(Me.TableLayoutPanel1)
        Me.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Margin = New System.Windows.Forms.Padding(4)
        Me.Name = "WRSongs"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "WorshipReady Songs"
        Me.TableLayoutPanel1.ResumeLayout(False)
        Me.TableLayoutPanel1.PerformLayout()
        CType(Me.sfdgtitles, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents TableLayoutPanel1 As TableLayoutPanel
    Friend WithEvents lblInfo As Label
    Friend WithEvents tbSearch As TextBox
    Friend WithEvents rtbSongDtls As RichTextBox
    Friend WithEvents btnDownload As Button
    Friend WithEvents sfdgtitles As Syncfusion.WinForms.DataGrid.SfDataGrid
    Friend WithEvents Label1 As Label
    Friend WithEvents _timer As Timer
    Friend WithEvents lblNotice As Label
    Friend WithEvents Label2 As Label
    Friend WithEvents PictureBox1 As PictureBox
End Class

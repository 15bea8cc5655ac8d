<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ProcessImport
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(ProcessImport))
        Me.scmain = New System.Windows.Forms.SplitContainer()
        Me.pnlProgess = New System.Windows.Forms.Panel()
        Me.Panel3 = New System.Windows.Forms.Panel()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.PictureBox1 = New System.Windows.Forms.PictureBox()
        Me.lblimpdetail = New System.Windows.Forms.Label()
        Me.btnClose = New System.Windows.Forms.Button()
        Me.btnAllSongs = New System.Windows.Forms.Button()
        Me.lblOperation = New System.Windows.Forms.Label()
        Me.lblWait = New System.Windows.Forms.Label()
        Me.pbProcess = New System.Windows.Forms.ProgressBar()
        Me.btnCancel = New System.Windows.Forms.Button()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.btnSavePMlog = New System.Windows.Forms.Button()
        Me.rtbPM4 = New System.Windows.Forms.RichTextBox()
        Me.BackgroundWorker1 = New System.ComponentModel.BackgroundWorker()
        CType(Me.scmain, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.scmain.Panel1.SuspendLayout()
        Me.scmain.Panel2.SuspendLayout()
        Me.scmain.SuspendLayout()
        Me.pnlProgess.SuspendLayout()
        Me.Panel3.SuspendLayout()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox2.SuspendLayout()
        Me.SuspendLayout()
        '
        'scmain
        '
        resources.ApplyResources(Me.scmain, "scmain")
        Me.scmain.FixedPanel = System.Windows.Forms.FixedPanel.Panel1
        Me.scmain.Name = "scmain"
        '
        'scmain.Panel1
        '
        resources.ApplyResources(Me.scmain.Panel1, "scmain.Panel1")
        Me.scmain.Panel1.Controls.Add(Me.pnlProgess)
        '
        'scmain.Panel2
        '
        resources.ApplyResources(Me.scmain.Panel2, "scmain.Panel2")
        Me.scmain.Panel2.Controls.Add(Me.GroupBox2)
        '
        'pnlProgess
        '
        resources.ApplyResources(Me.pnlProgess, "pnlProgess")
        Me.pnlProgess.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.pnlProgess.Controls.Add(Me.Panel3)
        Me.pnlProgess.Controls.Add(Me.lblimpdetail)
        Me.pnlProgess.Controls.Add(Me.btnClose)
        Me.pnlProgess.Controls.Add(Me.btnAllSongs)
        Me.pnlProgess.Controls.Add(Me.lblOperation)
        Me.pnlProgess.Controls.Add(Me.lblWait)
        Me.pnlProgess.Controls.Add(Me.pbProcess)
        Me.pnlProgess.Controls.Add(Me.btnCancel)
        Me.pnlProgess.Name = "pnlProgess"
        '
        'Panel3
        '
        resources.ApplyResources(Me.Panel3, "Panel3")
        Me.Panel3.BackColor = System.Drawing.Color.White
        Me.Panel3.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Panel3.Controls.Add(Me.Label1)
        Me.Panel3.Controls.Add(Me.PictureBox1)
        Me.Panel3.Name = "Panel3"
        '
        'Label1
        '
        resources.ApplyResources(Me.Label1, "Label1")
        Me.Label1.BackColor = System.Drawing.Color.Transparent
        Me.Label1.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.Label1.Name = "Label1"
        '
        'PictureBox1
        '
        resources.ApplyResources(Me.PictureBox1, "PictureBox1")
        Me.PictureBox1.Image = My.Resources.Resources.import_32
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.TabStop = False
        '
        'lblimpdetail
        '
        resources.ApplyResources(Me.lblimpdetail, "lblimpdetail")
        Me.lblimpdetail.Name = "lblimpdetail"
        '
        'btnClose
        '
        resources.ApplyResources(Me.btnClose, "btnClose")
        Me.btnClose.Image = My.Resources.Resources.cross
        Me.btnClose.Name = "btnClose"
        Me.btnClose.UseVisualStyleBackColor = True
        '
        'btnAllSongs
        '
        resources.ApplyResources(Me.btnAllSongs, "btnAllSongs")
        Me.btnAllSongs.Image = My.Resources.Resources.all_song2_blue1_32
        Me.btnAllSongs.Name = "btnAllSongs"
        Me.btnAllSongs.UseVisualStyleBackColor = True
        '
        'lblOperation
        '
        resources.ApplyResources(Me.lblOperation, "lblOperation")
        Me.lblOperation.Name = "lblOperation"
        '
        'lblWait
        '
        resources.ApplyResources(Me.lblWait, "lblWait")
        Me.lblWait.Name = "lblWait"
        '
        'pbProcess
        '
        resources.ApplyResources(Me.pbProcess, "pbProcess")
        Me.pbProcess.Name = "pbProcess"
        '
        'btnCancel
        '
        resources.ApplyResources(Me.btnCancel, "btnCancel")
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.UseVisualStyleBackColor = True
        '
        'GroupBox2
        '
        resources.ApplyResources(Me.GroupBox2, "GroupBox2")
        Me.GroupBox2.Controls.Add(Me.btnSavePMlog)
        Me.GroupBox2.Controls.Add(Me.rtbPM4)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.TabStop = False
        '
        'btnSavePMlog
        '
        resources.ApplyResources(Me.btnSavePMlog, "btnSavePMlog")
        Me.btnSavePMlog.Name = "btnSavePMlog"
        Me.btnSavePMlog.UseVisualStyleBackColor = True
        '
        'rtbPM4
        '
        resources.ApplyResources(Me.rtbPM4, "rtbPM4")
        Me.rtbPM4.BackColor = System.Drawing.Color.White
        Me.rtbPM4.Name = "rtbPM4"
        Me.rtbPM4.ReadOnly = True
        '
        'BackgroundWorker1
        '
        Me.BackgroundWorker1.WorkerReportsProgress = True
        Me.BackgroundWorker1.WorkerSupportsCancellation = True
        '
        'ProcessImport
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.scmain)
        Me.Name = "ProcessImport"
        Me.scmain.Panel1.ResumeLayout(False)
        Me.scmain.Panel1.PerformLayout()
        Me.scmain.Panel2.ResumeLayout(False)
        CType(Me.scmain, System.ComponentModel.ISupportInitialize).EndInit()
        Me.scmain.ResumeLayout(False)
        Me.pnlProgess.ResumeLayout(False)
        Me.pnlProgess.PerformLayout()
        Me.Panel3.ResumeLayout(False)
        Me.Panel3.PerformLayout()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox2.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents scmain As System.Windows.Forms.SplitContainer
    Friend WithEvents pnlProgess As System.Windows.Forms.Panel
    Friend WithEvents lblOperation As System.Windows.Forms.Label
    Friend WithEvents lblWait As System.Windows.Forms.Label
    Friend WithEvents pbProcess As System.Windows.Forms.ProgressBar
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents btnSavePMlog As System.Windows.Forms.Button
    Friend WithEvents rtbPM4 As System.Windows.Forms.RichTextBox
    Friend WithEvents BackgroundWorker1 As System.ComponentModel.BackgroundWorker
    Friend WithEvents btnAllSongs As System.Windows.Forms.Button
    Friend WithEvents btnClose As System.Windows.Forms.Button
    Friend WithEvents lblimpdetail As System.Windows.Forms.Label
    Friend WithEvents Panel3 As Panel
    Friend WithEvents Label1 As Label
    Friend WithEvents PictureBox1 As PictureBox
End Class

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class RedeemVoucher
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(RedeemVoucher))
        Me.pnlProgess = New System.Windows.Forms.Panel()
        Me.PictureBox3 = New System.Windows.Forms.PictureBox()
        Me.lblOperation = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.pbProcess = New System.Windows.Forms.ProgressBar()
        Me.btnCancel = New System.Windows.Forms.Button()
        Me.pnlContainer = New System.Windows.Forms.Panel()
        Me.pnlVoucher = New System.Windows.Forms.Panel()
        Me.pnlChoose = New System.Windows.Forms.Panel()
        Me.llChoose = New System.Windows.Forms.LinkLabel()
        Me.PictureBox4 = New System.Windows.Forms.PictureBox()
        Me.pnlDownloadnow = New System.Windows.Forms.Panel()
        Me.llDownload = New System.Windows.Forms.LinkLabel()
        Me.lblSubmit = New System.Windows.Forms.Label()
        Me.lblStatus = New System.Windows.Forms.Label()
        Me.lbldesc = New System.Windows.Forms.Label()
        Me.btnSubmitVoucher = New System.Windows.Forms.Button()
        Me.txtVoucher = New System.Windows.Forms.TextBox()
        Me.LinkLabel2 = New System.Windows.Forms.LinkLabel()
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.Panel2 = New System.Windows.Forms.Panel()
        Me.lblHeader = New System.Windows.Forms.Label()
        Me.PictureBox1 = New System.Windows.Forms.PictureBox()
        Me.PictureBox2 = New System.Windows.Forms.PictureBox()
        Me.BackgroundWorker1 = New System.ComponentModel.BackgroundWorker()
        Me.pnlProgess.SuspendLayout()
        CType(Me.PictureBox3, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlContainer.SuspendLayout()
        Me.pnlVoucher.SuspendLayout()
        Me.pnlChoose.SuspendLayout()
        CType(Me.PictureBox4, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlDownloadnow.SuspendLayout()
        Me.Panel2.SuspendLayout()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox2, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'pnlProgess
        '
        Me.pnlProgess.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.pnlProgess.Controls.Add(Me.PictureBox3)
        Me.pnlProgess.Controls.Add(Me.lblOperation)
        Me.pnlProgess.Controls.Add(Me.Label3)
        Me.pnlProgess.Controls.Add(Me.pbProcess)
        Me.pnlProgess.Controls.Add(Me.btnCancel)
        resources.ApplyResources(Me.pnlProgess, "pnlProgess")
        Me.pnlProgess.Name = "pnlProgess"
        '
        'PictureBox3
        '
        resources.ApplyResources(Me.PictureBox3, "PictureBox3")
        Me.PictureBox3.Name = "PictureBox3"
        Me.PictureBox3.TabStop = False
        '
        'lblOperation
        '
        resources.ApplyResources(Me.lblOperation, "lblOperation")
        Me.lblOperation.Name = "lblOperation"
        '
        'Label3
        '
        resources.ApplyResources(Me.Label3, "Label3")
        Me.Label3.Name = "Label3"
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
        'pnlContainer
        '
        resources.ApplyResources(Me.pnlContainer, "pnlContainer")
        Me.pnlContainer.Controls.Add(Me.pnlProgess)
        Me.pnlContainer.Controls.Add(Me.pnlVoucher)
        Me.pnlContainer.Name = "pnlContainer"
        '
        'pnlVoucher
        '
        Me.pnlVoucher.Controls.Add(Me.pnlChoose)
        Me.pnlVoucher.Controls.Add(Me.pnlDownloadnow)
        Me.pnlVoucher.Controls.Add(Me.lblSubmit)
        Me.pnlVoucher.Controls.Add(Me.lblStatus)
        Me.pnlVoucher.Controls.Add(Me.lbldesc)
        Me.pnlVoucher.Controls.Add(Me.btnSubmitVoucher)
        Me.pnlVoucher.Controls.Add(Me.txtVoucher)
        resources.ApplyResources(Me.pnlVoucher, "pnlVoucher")
        Me.pnlVoucher.Name = "pnlVoucher"
        '
        'pnlChoose
        '
        resources.ApplyResources(Me.pnlChoose, "pnlChoose")
        Me.pnlChoose.Controls.Add(Me.llChoose)
        Me.pnlChoose.Controls.Add(Me.PictureBox4)
        Me.pnlChoose.Name = "pnlChoose"
        '
        'llChoose
        '
        resources.ApplyResources(Me.llChoose, "llChoose")
        Me.llChoose.Name = "llChoose"
        Me.llChoose.TabStop = True
        '
        'PictureBox4
        '
        resources.ApplyResources(Me.PictureBox4, "PictureBox4")
        Me.PictureBox4.Name = "PictureBox4"
        Me.PictureBox4.TabStop = False
        '
        'pnlDownloadnow
        '
        resources.ApplyResources(Me.pnlDownloadnow, "pnlDownloadnow")
        Me.pnlDownloadnow.Controls.Add(Me.llDownload)
        Me.pnlDownloadnow.Name = "pnlDownloadnow"
        '
        'llDownload
        '
        resources.ApplyResources(Me.llDownload, "llDownload")
        Me.llDownload.Name = "llDownload"
        Me.llDownload.TabStop = True
        '
        'lblSubmit
        '
        resources.ApplyResources(Me.lblSubmit, "lblSubmit")
        Me.lblSubmit.Name = "lblSubmit"
        '
        'lblStatus
        '
        resources.ApplyResources(Me.lblStatus, "lblStatus")
        Me.lblStatus.Name = "lblStatus"
        '
        'lbldesc
        '
        resources.ApplyResources(Me.lbldesc, "lbldesc")
        Me.lbldesc.Name = "lbldesc"
        '
        'btnSubmitVoucher
        '
        resources.ApplyResources(Me.btnSubmitVoucher, "btnSubmitVoucher")
        Me.btnSubmitVoucher.Name = "btnSubmitVoucher"
        Me.btnSubmitVoucher.UseVisualStyleBackColor = True
        '
        'txtVoucher
        '
        resources.ApplyResources(Me.txtVoucher, "txtVoucher")
        Me.txtVoucher.Name = "txtVoucher"
        '
        'LinkLabel2
        '
        resources.ApplyResources(Me.LinkLabel2, "LinkLabel2")
        Me.LinkLabel2.BackColor = System.Drawing.Color.Transparent
        Me.LinkLabel2.Name = "LinkLabel2"
        Me.LinkLabel2.TabStop = True
        '
        'Panel2
        '
        resources.ApplyResources(Me.Panel2, "Panel2")
        Me.Panel2.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Panel2.Controls.Add(Me.lblHeader)
        Me.Panel2.Controls.Add(Me.LinkLabel2)
        Me.Panel2.Controls.Add(Me.PictureBox1)
        Me.Panel2.Name = "Panel2"
        '
        'lblHeader
        '
        resources.ApplyResources(Me.lblHeader, "lblHeader")
        Me.lblHeader.BackColor = System.Drawing.Color.Transparent
        Me.lblHeader.Name = "lblHeader"
        '
        'PictureBox1
        '
        Me.PictureBox1.BackColor = System.Drawing.Color.Transparent
        resources.ApplyResources(Me.PictureBox1, "PictureBox1")
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.TabStop = False
        '
        'PictureBox2
        '
        resources.ApplyResources(Me.PictureBox2, "PictureBox2")
        Me.PictureBox2.Image = My.Resources.Resources.redeemvoucher
        Me.PictureBox2.Name = "PictureBox2"
        Me.PictureBox2.TabStop = False
        '
        'BackgroundWorker1
        '
        Me.BackgroundWorker1.WorkerReportsProgress = True
        Me.BackgroundWorker1.WorkerSupportsCancellation = True
        '
        'RedeemVoucher
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(242, Byte), Integer), CType(CType(242, Byte), Integer), CType(CType(242, Byte), Integer))
        Me.Controls.Add(Me.PictureBox2)
        Me.Controls.Add(Me.Panel2)
        Me.Controls.Add(Me.pnlContainer)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.Name = "RedeemVoucher"
        Me.ShowIcon = False
        Me.TopMost = True
        Me.pnlProgess.ResumeLayout(False)
        Me.pnlProgess.PerformLayout()
        CType(Me.PictureBox3, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlContainer.ResumeLayout(False)
        Me.pnlVoucher.ResumeLayout(False)
        Me.pnlVoucher.PerformLayout()
        Me.pnlChoose.ResumeLayout(False)
        Me.pnlChoose.PerformLayout()
        CType(Me.PictureBox4, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlDownloadnow.ResumeLayout(False)
        Me.pnlDownloadnow.PerformLayout()
        Me.Panel2.ResumeLayout(False)
        Me.Panel2.PerformLayout()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox2, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents pnlProgess As System.Windows.Forms.Panel
    Friend WithEvents PictureBox3 As System.Windows.Forms.PictureBox
    Friend WithEvents lblOperation As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents pbProcess As System.Windows.Forms.ProgressBar
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents pnlContainer As System.Windows.Forms.Panel
    Friend WithEvents LinkLabel2 As System.Windows.Forms.LinkLabel
    Friend WithEvents pnlVoucher As System.Windows.Forms.Panel
    Friend WithEvents lblStatus As System.Windows.Forms.Label
    Friend WithEvents lbldesc As System.Windows.Forms.Label
    Friend WithEvents btnSubmitVoucher As System.Windows.Forms.Button
    Friend WithEvents txtVoucher As System.Windows.Forms.TextBox
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    Friend WithEvents BackgroundWorker1 As System.ComponentModel.BackgroundWorker
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Friend WithEvents lblHeader As System.Windows.Forms.Label
    Friend WithEvents PictureBox1 As PictureBox
    Friend WithEvents lblSubmit As Label
    Friend WithEvents pnlDownloadnow As Panel
    Friend WithEvents llDownload As LinkLabel
    Friend WithEvents pnlChoose As Panel
    Friend WithEvents llChoose As LinkLabel
    Friend WithEvents PictureBox4 As PictureBox
    Friend WithEvents PictureBox2 As PictureBox
End Class

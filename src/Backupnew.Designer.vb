<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Backupnew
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Backupnew))
        Me.PictureBox1 = New System.Windows.Forms.PictureBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.btnBackup = New System.Windows.Forms.Button()
        Me.tspbar = New System.Windows.Forms.ProgressBar()
        Me.lblwait = New System.Windows.Forms.Label()
        Me.statusbar = New System.Windows.Forms.StatusStrip()
        Me.tsstatus = New System.Windows.Forms.ToolStripStatusLabel()
        Me.lblSpace = New System.Windows.Forms.Label()
        Me.Panel1 = New System.Windows.Forms.Panel()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.statusbar.SuspendLayout()
        Me.Panel1.SuspendLayout()
        Me.SuspendLayout()
        '
        'PictureBox1
        '
        Me.PictureBox1.Image = Global.JalriLin.My.Resources.Resources.import_32
        resources.ApplyResources(Me.PictureBox1, "PictureBox1")
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.TabStop = False
        '
        'Label1
        '
        resources.ApplyResources(Me.Label1, "Label1")
        Me.Label1.Name = "Label1"
        '
        'btnBackup
        '
        resources.ApplyResources(Me.btnBackup, "btnBackup")
        Me.btnBackup.Name = "btnBackup"
        Me.btnBackup.UseVisualStyleBackColor = True
        '
        'tspbar
        '
        resources.ApplyResources(Me.tspbar, "tspbar")
        Me.tspbar.Name = "tspbar"
        '
        'lblwait
        '
        resources.ApplyResources(Me.lblwait, "lblwait")
        Me.lblwait.Name = "lblwait"
        '
        'statusbar
        '
        Me.statusbar.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsstatus})
        resources.ApplyResources(Me.statusbar, "statusbar")
        Me.statusbar.Name = "statusbar"
        '
        'tsstatus
        '
        Me.tsstatus.Name = "tsstatus"
        resources.ApplyResources(Me.tsstatus, "tsstatus")
        '
        'lblSpace
        '
        resources.ApplyResources(Me.lblSpace, "lblSpace")
        Me.lblSpace.Name = "lblSpace"
        '
        'Panel1
        '
        Me.Panel1.BackColor = System.Drawing.Color.White
        Me.Panel1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Panel1.Controls.Add(Me.Label1)
        Me.Panel1.Controls.Add(Me.PictureBox1)
        resources.ApplyResources(Me.Panel1, "Panel1")
        Me.Panel1.Name = "Panel1"
        '
        'Backupnew
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.lblSpace)
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.statusbar)
        Me.Controls.Add(Me.lblwait)
        Me.Controls.Add(Me.tspbar)
        Me.Controls.Add(Me.btnBackup)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "Backupnew"
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.statusbar.ResumeLayout(False)
        Me.statusbar.PerformLayout()
        Me.Panel1.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents PictureBox1 As PictureBox
    Friend WithEvents Label1 As Label
    Friend WithEvents btnBackup As Button
    Friend WithEvents tspbar As ProgressBar
    Friend WithEvents lblwait As Label
    Friend WithEvents statusbar As StatusStrip
    Friend WithEvents tsstatus As ToolStripStatusLabel
    Friend WithEvents lblSpace As Label
    Friend WithEvents Panel1 As Panel
End Class

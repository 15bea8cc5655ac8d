<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class EditTitles
    Inherits System.Windows.Forms.UserControl

    'UserControl overrides dispose to clean up the component list.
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(EditTitles))
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.tlpdtls = New System.Windows.Forms.TableLayoutPanel()
        Me.tbArchive = New System.Windows.Forms.TextBox()
        Me.LinkLabel1 = New System.Windows.Forms.LinkLabel()
        Me.tbFL = New System.Windows.Forms.TextBox()
        Me.tbcopyright = New System.Windows.Forms.TextBox()
        Me.Label18 = New System.Windows.Forms.Label()
        Me.Label15 = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.pbCCLI = New System.Windows.Forms.PictureBox()
        Me.btnCopyright = New System.Windows.Forms.Button()
        Me.tbccli = New System.Windows.Forms.TextBox()
        Me.lblCCLI = New System.Windows.Forms.Label()
        Me.chkUpload = New System.Windows.Forms.CheckBox()
        Me.chkPrint = New System.Windows.Forms.CheckBox()
        Me.Panel1.SuspendLayout()
        Me.tlpdtls.SuspendLayout()
        CType(Me.pbCCLI, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'Panel1
        '
        Me.Panel1.BackColor = System.Drawing.SystemColors.Control
        Me.Panel1.Controls.Add(Me.tlpdtls)
        Me.Panel1.Controls.Add(Me.chkUpload)
        Me.Panel1.Controls.Add(Me.chkPrint)
        resources.ApplyResources(Me.Panel1, "Panel1")
        Me.Panel1.Name = "Panel1"
        '
        'tlpdtls
        '
        resources.ApplyResources(Me.tlpdtls, "tlpdtls")
        Me.tlpdtls.Controls.Add(Me.Label18, 0, 0)
        Me.tlpdtls.Controls.Add(Me.tbFL, 1, 0)
        Me.tlpdtls.Controls.Add(Me.LinkLabel1, 3, 0)
        Me.tlpdtls.Controls.Add(Me.tbArchive, 1, 3)
        Me.tlpdtls.Controls.Add(Me.Label15, 0, 1)
        Me.tlpdtls.Controls.Add(Me.Label1, 0, 3)
        Me.tlpdtls.Controls.Add(Me.tbcopyright, 1, 1)
        Me.tlpdtls.Controls.Add(Me.pbCCLI, 2, 2)
        Me.tlpdtls.Controls.Add(Me.btnCopyright, 4, 1)
        Me.tlpdtls.Controls.Add(Me.tbccli, 1, 2)
        Me.tlpdtls.Controls.Add(Me.lblCCLI, 0, 2)
        Me.tlpdtls.Name = "tlpdtls"
        '
        'tbArchive
        '
        Me.tbArchive.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.tlpdtls.SetColumnSpan(Me.tbArchive, 4)
        resources.ApplyResources(Me.tbArchive, "tbArchive")
        Me.tbArchive.Name = "tbArchive"
        '
        'LinkLabel1
        '
        resources.ApplyResources(Me.LinkLabel1, "LinkLabel1")
        Me.tlpdtls.SetColumnSpan(Me.LinkLabel1, 2)
        Me.LinkLabel1.Name = "LinkLabel1"
        Me.LinkLabel1.TabStop = True
        '
        'tbFL
        '
        Me.tbFL.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.tlpdtls.SetColumnSpan(Me.tbFL, 2)
        resources.ApplyResources(Me.tbFL, "tbFL")
        Me.tbFL.Name = "tbFL"
        '
        'tbcopyright
        '
        Me.tbcopyright.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.tlpdtls.SetColumnSpan(Me.tbcopyright, 3)
        resources.ApplyResources(Me.tbcopyright, "tbcopyright")
        Me.tbcopyright.Name = "tbcopyright"
        '
        'Label18
        '
        resources.ApplyResources(Me.Label18, "Label18")
        Me.Label18.BackColor = System.Drawing.Color.Transparent
        Me.Label18.Name = "Label18"
        '
        'Label15
        '
        resources.ApplyResources(Me.Label15, "Label15")
        Me.Label15.Name = "Label15"
        '
        'Label1
        '
        resources.ApplyResources(Me.Label1, "Label1")
        Me.Label1.Name = "Label1"
        '
        'pbCCLI
        '
        Me.pbCCLI.Cursor = System.Windows.Forms.Cursors.Hand
        Me.pbCCLI.Image = My.Resources.Resources.SearchWebHS
        resources.ApplyResources(Me.pbCCLI, "pbCCLI")
        Me.pbCCLI.Name = "pbCCLI"
        Me.pbCCLI.TabStop = False
        '
        'btnCopyright
        '
        resources.ApplyResources(Me.btnCopyright, "btnCopyright")
        Me.btnCopyright.Image = My.Resources.Resources.GoToPrevious
        Me.btnCopyright.Name = "btnCopyright"
        Me.btnCopyright.UseVisualStyleBackColor = True
        '
        'tbccli
        '
        Me.tbccli.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        resources.ApplyResources(Me.tbccli, "tbccli")
        Me.tbccli.Name = "tbccli"
        '
        'lblCCLI
        '
        resources.ApplyResources(Me.lblCCLI, "lblCCLI")
        Me.lblCCLI.Name = "lblCCLI"
        '
        'chkUpload
        '
        resources.ApplyResources(Me.chkUpload, "chkUpload")
        Me.chkUpload.Name = "chkUpload"
        Me.chkUpload.UseVisualStyleBackColor = True
        '
        'chkPrint
        '
        resources.ApplyResources(Me.chkPrint, "chkPrint")
        Me.chkPrint.Name = "chkPrint"
        Me.chkPrint.UseVisualStyleBackColor = True
        '
        'EditTitles
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.Controls.Add(Me.Panel1)
        Me.Name = "EditTitles"
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        Me.tlpdtls.ResumeLayout(False)
        Me.tlpdtls.PerformLayout()
        CType(Me.pbCCLI, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents btnCopyright As System.Windows.Forms.Button
    Friend WithEvents tbcopyright As System.Windows.Forms.TextBox
    Friend WithEvents Label15 As System.Windows.Forms.Label
    Friend WithEvents Label18 As System.Windows.Forms.Label
    Friend WithEvents LinkLabel1 As System.Windows.Forms.LinkLabel
    Friend WithEvents tbFL As System.Windows.Forms.TextBox
    Friend WithEvents tbccli As System.Windows.Forms.TextBox
    Friend WithEvents lblCCLI As System.Windows.Forms.Label
    Friend WithEvents pbCCLI As System.Windows.Forms.PictureBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents tbArchive As System.Windows.Forms.TextBox
    Friend WithEvents chkUpload As System.Windows.Forms.CheckBox
    Friend WithEvents chkPrint As System.Windows.Forms.CheckBox
    Friend WithEvents tlpdtls As System.Windows.Forms.TableLayoutPanel

End Class

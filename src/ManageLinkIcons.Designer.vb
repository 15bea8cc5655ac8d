<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ManageLinkIcons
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(ManageLinkIcons))
        Me.lvIcons = New System.Windows.Forms.ListView()
        Me.tbName = New System.Windows.Forms.TextBox()
        Me.pnlImage = New System.Windows.Forms.Panel()
        Me.tbURL = New System.Windows.Forms.TextBox()
        Me.ToolStrip1 = New System.Windows.Forms.ToolStrip()
        Me.tsbNew = New System.Windows.Forms.ToolStripButton()
        Me.tsbEdit = New System.Windows.Forms.ToolStripButton()
        Me.tsbDelete = New System.Windows.Forms.ToolStripButton()
        Me.tsbSave = New System.Windows.Forms.ToolStripButton()
        Me.tsbCancel = New System.Windows.Forms.ToolStripButton()
        Me.btnBrowse = New System.Windows.Forms.Button()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.btnURL = New System.Windows.Forms.Button()
        Me.lblDefaults = New System.Windows.Forms.Label()
        Me.pbIcon = New System.Windows.Forms.PictureBox()
        Me.ToolStrip1.SuspendLayout()
        CType(Me.pbIcon, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'lvIcons
        '
        resources.ApplyResources(Me.lvIcons, "lvIcons")
        Me.lvIcons.HideSelection = False
        Me.lvIcons.MultiSelect = False
        Me.lvIcons.Name = "lvIcons"
        Me.lvIcons.UseCompatibleStateImageBehavior = False
        '
        'tbName
        '
        resources.ApplyResources(Me.tbName, "tbName")
        Me.tbName.Name = "tbName"
        '
        'pnlImage
        '
        resources.ApplyResources(Me.pnlImage, "pnlImage")
        Me.pnlImage.Name = "pnlImage"
        '
        'tbURL
        '
        resources.ApplyResources(Me.tbURL, "tbURL")
        Me.tbURL.Name = "tbURL"
        '
        'ToolStrip1
        '
        Me.ToolStrip1.ImageScalingSize = New System.Drawing.Size(32, 32)
        Me.ToolStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsbNew, Me.tsbEdit, Me.tsbDelete, Me.tsbSave, Me.tsbCancel})
        resources.ApplyResources(Me.ToolStrip1, "ToolStrip1")
        Me.ToolStrip1.Name = "ToolStrip1"
        '
        'tsbNew
        '
        resources.ApplyResources(Me.tsbNew, "tsbNew")
        Me.tsbNew.Name = "tsbNew"
        '
        'tsbEdit
        '
        resources.ApplyResources(Me.tsbEdit, "tsbEdit")
        Me.tsbEdit.Name = "tsbEdit"
        '
        'tsbDelete
        '
        Me.tsbDelete.Image = My.Resources.Resources.delete
        resources.ApplyResources(Me.tsbDelete, "tsbDelete")
        Me.tsbDelete.Name = "tsbDelete"
        '
        'tsbSave
        '
        Me.tsbSave.Image = My.Resources.Resources.save2_32
        resources.ApplyResources(Me.tsbSave, "tsbSave")
        Me.tsbSave.Margin = New System.Windows.Forms.Padding(10, 1, 0, 2)
        Me.tsbSave.Name = "tsbSave"
        '
        'tsbCancel
        '
        resources.ApplyResources(Me.tsbCancel, "tsbCancel")
        Me.tsbCancel.Margin = New System.Windows.Forms.Padding(0, 1, 2, 2)
        Me.tsbCancel.Name = "tsbCancel"
        '
        'btnBrowse
        '
        resources.ApplyResources(Me.btnBrowse, "btnBrowse")
        Me.btnBrowse.Name = "btnBrowse"
        Me.btnBrowse.TabStop = False
        Me.btnBrowse.UseVisualStyleBackColor = True
        '
        'Label1
        '
        resources.ApplyResources(Me.Label1, "Label1")
        Me.Label1.Name = "Label1"
        '
        'Label2
        '
        resources.ApplyResources(Me.Label2, "Label2")
        Me.Label2.Name = "Label2"
        '
        'btnURL
        '
        resources.ApplyResources(Me.btnURL, "btnURL")
        Me.btnURL.Name = "btnURL"
        Me.btnURL.UseVisualStyleBackColor = True
        '
        'lblDefaults
        '
        resources.ApplyResources(Me.lblDefaults, "lblDefaults")
        Me.lblDefaults.Name = "lblDefaults"
        '
        'pbIcon
        '
        resources.ApplyResources(Me.pbIcon, "pbIcon")
        Me.pbIcon.Name = "pbIcon"
        Me.pbIcon.TabStop = False
        '
        'ManageLinkIcons
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.pbIcon)
        Me.Controls.Add(Me.lblDefaults)
        Me.Controls.Add(Me.btnURL)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.btnBrowse)
        Me.Controls.Add(Me.ToolStrip1)
        Me.Controls.Add(Me.tbURL)
        Me.Controls.Add(Me.pnlImage)
        Me.Controls.Add(Me.tbName)
        Me.Controls.Add(Me.lvIcons)
        Me.Name = "ManageLinkIcons"
        Me.TopMost = True
        Me.ToolStrip1.ResumeLayout(False)
        Me.ToolStrip1.PerformLayout()
        CType(Me.pbIcon, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents lvIcons As System.Windows.Forms.ListView
    Friend WithEvents tbName As System.Windows.Forms.TextBox
    Friend WithEvents pnlImage As System.Windows.Forms.Panel
    Friend WithEvents tbURL As System.Windows.Forms.TextBox
    Friend WithEvents ToolStrip1 As System.Windows.Forms.ToolStrip
    Friend WithEvents tsbNew As System.Windows.Forms.ToolStripButton
    Friend WithEvents tsbEdit As System.Windows.Forms.ToolStripButton
    Friend WithEvents tsbSave As System.Windows.Forms.ToolStripButton
    Friend WithEvents tsbCancel As System.Windows.Forms.ToolStripButton
    Friend WithEvents btnBrowse As System.Windows.Forms.Button
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents btnURL As System.Windows.Forms.Button
    Friend WithEvents lblDefaults As System.Windows.Forms.Label
    Friend WithEvents tsbDelete As System.Windows.Forms.ToolStripButton
    Friend WithEvents pbIcon As System.Windows.Forms.PictureBox
End Class

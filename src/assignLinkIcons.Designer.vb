<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class assignLinkIcons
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(assignLinkIcons))
        Me.lvIcons = New System.Windows.Forms.ListView()
        Me.tbName = New System.Windows.Forms.TextBox()
        Me.pnlImage = New System.Windows.Forms.Panel()
        Me.tbURL = New System.Windows.Forms.TextBox()
        Me.ToolStrip1 = New System.Windows.Forms.ToolStrip()
        Me.tsbAssign = New System.Windows.Forms.ToolStripButton()
        Me.tsbNew = New System.Windows.Forms.ToolStripButton()
        Me.tsbCancel = New System.Windows.Forms.ToolStripButton()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.btnURL = New System.Windows.Forms.Button()
        Me.lblDefaults = New System.Windows.Forms.Label()
        Me.ToolStrip1.SuspendLayout()
        Me.SuspendLayout()
        '
        'lvIcons
        '
        Me.lvIcons.HideSelection = False
        resources.ApplyResources(Me.lvIcons, "lvIcons")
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
        Me.ToolStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsbAssign, Me.tsbNew, Me.tsbCancel})
        resources.ApplyResources(Me.ToolStrip1, "ToolStrip1")
        Me.ToolStrip1.Name = "ToolStrip1"
        '
        'tsbAssign
        '
        resources.ApplyResources(Me.tsbAssign, "tsbAssign")
        Me.tsbAssign.Name = "tsbAssign"
        '
        'tsbNew
        '
        resources.ApplyResources(Me.tsbNew, "tsbNew")
        Me.tsbNew.Name = "tsbNew"
        '
        'tsbCancel
        '
        Me.tsbCancel.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        resources.ApplyResources(Me.tsbCancel, "tsbCancel")
        Me.tsbCancel.Margin = New System.Windows.Forms.Padding(0, 1, 2, 2)
        Me.tsbCancel.Name = "tsbCancel"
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
        'assignLinkIcons
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.lblDefaults)
        Me.Controls.Add(Me.btnURL)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.ToolStrip1)
        Me.Controls.Add(Me.tbURL)
        Me.Controls.Add(Me.pnlImage)
        Me.Controls.Add(Me.tbName)
        Me.Controls.Add(Me.lvIcons)
        Me.Name = "assignLinkIcons"
        Me.TopMost = True
        Me.ToolStrip1.ResumeLayout(False)
        Me.ToolStrip1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents lvIcons As ListView
    Friend WithEvents tbName As TextBox
    Friend WithEvents pnlImage As Panel
    Friend WithEvents tbURL As TextBox
    Friend WithEvents ToolStrip1 As ToolStrip
    Friend WithEvents tsbNew As ToolStripButton
    Friend WithEvents tsbCancel As ToolStripButton
    Friend WithEvents Label1 As Label
    Friend WithEvents Label2 As Label
    Friend WithEvents btnURL As Button
    Friend WithEvents lblDefaults As Label
    Friend WithEvents tsbAssign As ToolStripButton
End Class

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class pnlDisplaySettings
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(pnlDisplaySettings))
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.GroupBox7 = New System.Windows.Forms.GroupBox()
        Me.rbChords = New System.Windows.Forms.RadioButton()
        Me.rbMusic = New System.Windows.Forms.RadioButton()
        Me.btnChangeDisplay = New System.Windows.Forms.Button()
        Me.Label25 = New System.Windows.Forms.Label()
        Me.gbmusic = New System.Windows.Forms.GroupBox()
        Me.rbFit = New System.Windows.Forms.RadioButton()
        Me.lblPart = New Syncfusion.Windows.Forms.Tools.AutoLabel()
        Me.cbPart = New Syncfusion.Windows.Forms.Tools.ComboBoxAdv()
        Me.Label19 = New System.Windows.Forms.Label()
        Me.rb100 = New System.Windows.Forms.RadioButton()
        Me.Panel1.SuspendLayout
        Me.GroupBox7.SuspendLayout
        Me.gbmusic.SuspendLayout
        CType(Me.cbPart,System.ComponentModel.ISupportInitialize).BeginInit
        Me.SuspendLayout
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.GroupBox7)
        Me.Panel1.Controls.Add(Me.gbmusic)
        resources.ApplyResources(Me.Panel1, "Panel1")
        Me.Panel1.Name = "Panel1"
        '
        'GroupBox7
        '
        resources.ApplyResources(Me.GroupBox7, "GroupBox7")
        Me.GroupBox7.Controls.Add(Me.rbChords)
        Me.GroupBox7.Controls.Add(Me.rbMusic)
        Me.GroupBox7.Controls.Add(Me.btnChangeDisplay)
        Me.GroupBox7.Controls.Add(Me.Label25)
        Me.GroupBox7.Name = "GroupBox7"
        Me.GroupBox7.TabStop = false
        '
        'rbChords
        '
        resources.ApplyResources(Me.rbChords, "rbChords")
        Me.rbChords.Name = "rbChords"
        Me.rbChords.UseVisualStyleBackColor = true
        '
        'rbMusic
        '
        resources.ApplyResources(Me.rbMusic, "rbMusic")
        Me.rbMusic.Checked = true
        Me.rbMusic.Name = "rbMusic"
        Me.rbMusic.TabStop = true
        Me.rbMusic.UseVisualStyleBackColor = true
        '
        'btnChangeDisplay
        '
        resources.ApplyResources(Me.btnChangeDisplay, "btnChangeDisplay")
        Me.btnChangeDisplay.Name = "btnChangeDisplay"
        Me.btnChangeDisplay.UseVisualStyleBackColor = true
        '
        'Label25
        '
        resources.ApplyResources(Me.Label25, "Label25")
        Me.Label25.ForeColor = System.Drawing.Color.Navy
        Me.Label25.Name = "Label25"
        '
        'gbmusic
        '
        resources.ApplyResources(Me.gbmusic, "gbmusic")
        Me.gbmusic.Controls.Add(Me.rbFit)
        Me.gbmusic.Controls.Add(Me.lblPart)
        Me.gbmusic.Controls.Add(Me.cbPart)
        Me.gbmusic.Controls.Add(Me.Label19)
        Me.gbmusic.Controls.Add(Me.rb100)
        Me.gbmusic.Name = "gbmusic"
        Me.gbmusic.TabStop = false
        '
        'rbFit
        '
        resources.ApplyResources(Me.rbFit, "rbFit")
        Me.rbFit.BackColor = System.Drawing.Color.Transparent
        Me.rbFit.Checked = true
        Me.rbFit.Name = "rbFit"
        Me.rbFit.TabStop = true
        Me.rbFit.UseVisualStyleBackColor = false
        '
        'lblPart
        '
        Me.lblPart.DX = -100
        Me.lblPart.DY = 6
        Me.lblPart.LabeledControl = Me.cbPart
        resources.ApplyResources(Me.lblPart, "lblPart")
        Me.lblPart.Name = "lblPart"
        '
        'cbPart
        '
        Me.cbPart.BackColor = System.Drawing.Color.White
        Me.cbPart.BeforeTouchSize = New System.Drawing.Size(319, 24)
        Me.cbPart.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbPart.EnableTouchMode = true
        resources.ApplyResources(Me.cbPart, "cbPart")
        Me.cbPart.Name = "cbPart"
        Me.cbPart.Style = Syncfusion.Windows.Forms.VisualStyle.Metro
        Me.cbPart.ThemeName = "Metro"
        '
        'Label19
        '
        Me.Label19.BackColor = System.Drawing.Color.Transparent
        Me.Label19.ForeColor = System.Drawing.Color.Navy
        resources.ApplyResources(Me.Label19, "Label19")
        Me.Label19.Name = "Label19"
        '
        'rb100
        '
        resources.ApplyResources(Me.rb100, "rb100")
        Me.rb100.BackColor = System.Drawing.Color.Transparent
        Me.rb100.Name = "rb100"
        Me.rb100.UseVisualStyleBackColor = false
        '
        'pnlDisplaySettings
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.Panel1)
        Me.Name = "pnlDisplaySettings"
        Me.Panel1.ResumeLayout(false)
        Me.GroupBox7.ResumeLayout(false)
        Me.GroupBox7.PerformLayout
        Me.gbmusic.ResumeLayout(false)
        Me.gbmusic.PerformLayout
        CType(Me.cbPart,System.ComponentModel.ISupportInitialize).EndInit
        Me.ResumeLayout(false)

End Sub

    Friend WithEvents Panel1 As Panel
    Friend WithEvents GroupBox7 As GroupBox
    Friend WithEvents rbChords As RadioButton
    Friend WithEvents rbMusic As RadioButton
    Friend WithEvents btnChangeDisplay As Button
    Friend WithEvents Label25 As Label
    Friend WithEvents gbmusic As GroupBox
    Friend WithEvents Label19 As Label
    Friend WithEvents rbFit As RadioButton
    Friend WithEvents rb100 As RadioButton
    Friend WithEvents lblPart As Syncfusion.Windows.Forms.Tools.AutoLabel
    Friend WithEvents cbPart As Syncfusion.Windows.Forms.Tools.ComboBoxAdv
End Class

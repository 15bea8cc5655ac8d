<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class pnlFullScreen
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(pnlFullScreen))
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.cbShowAudio = New System.Windows.Forms.CheckBox()
        Me.rbBottom = New System.Windows.Forms.RadioButton()
        Me.rbRight = New System.Windows.Forms.RadioButton()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.rbPPS = New System.Windows.Forms.RadioButton()
        Me.rbOnepage = New System.Windows.Forms.RadioButton()
        Me.rbTablet = New System.Windows.Forms.RadioButton()
        Me.Panel1.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.SuspendLayout()
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.GroupBox2)
        Me.Panel1.Controls.Add(Me.GroupBox1)
        resources.ApplyResources(Me.Panel1, "Panel1")
        Me.Panel1.Name = "Panel1"
        '
        'GroupBox2
        '
        resources.ApplyResources(Me.GroupBox2, "GroupBox2")
        Me.GroupBox2.Controls.Add(Me.cbShowAudio)
        Me.GroupBox2.Controls.Add(Me.rbBottom)
        Me.GroupBox2.Controls.Add(Me.rbRight)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.TabStop = False
        '
        'cbShowAudio
        '
        resources.ApplyResources(Me.cbShowAudio, "cbShowAudio")
        Me.cbShowAudio.Name = "cbShowAudio"
        Me.cbShowAudio.UseVisualStyleBackColor = True
        '
        'rbBottom
        '
        resources.ApplyResources(Me.rbBottom, "rbBottom")
        Me.rbBottom.Checked = True
        Me.rbBottom.Name = "rbBottom"
        Me.rbBottom.TabStop = True
        Me.rbBottom.UseVisualStyleBackColor = True
        '
        'rbRight
        '
        resources.ApplyResources(Me.rbRight, "rbRight")
        Me.rbRight.Name = "rbRight"
        Me.rbRight.UseVisualStyleBackColor = True
        '
        'GroupBox1
        '
        resources.ApplyResources(Me.GroupBox1, "GroupBox1")
        Me.GroupBox1.Controls.Add(Me.rbPPS)
        Me.GroupBox1.Controls.Add(Me.rbOnepage)
        Me.GroupBox1.Controls.Add(Me.rbTablet)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.TabStop = False
        '
        'rbPPS
        '
        resources.ApplyResources(Me.rbPPS, "rbPPS")
        Me.rbPPS.Name = "rbPPS"
        Me.rbPPS.TabStop = True
        Me.rbPPS.UseVisualStyleBackColor = True
        '
        'rbOnepage
        '
        resources.ApplyResources(Me.rbOnepage, "rbOnepage")
        Me.rbOnepage.Name = "rbOnepage"
        Me.rbOnepage.TabStop = True
        Me.rbOnepage.UseVisualStyleBackColor = True
        '
        'rbTablet
        '
        resources.ApplyResources(Me.rbTablet, "rbTablet")
        Me.rbTablet.Checked = True
        Me.rbTablet.Name = "rbTablet"
        Me.rbTablet.TabStop = True
        Me.rbTablet.UseVisualStyleBackColor = True
        '
        'pnlFullScreen
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.Panel1)
        Me.Name = "pnlFullScreen"
        Me.Panel1.ResumeLayout(False)
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents Panel1 As Panel
    Friend WithEvents GroupBox2 As GroupBox
    Friend WithEvents GroupBox1 As GroupBox
    Friend WithEvents rbBottom As RadioButton
    Friend WithEvents rbRight As RadioButton
    Friend WithEvents rbOnepage As RadioButton
    Friend WithEvents rbTablet As RadioButton
    Friend WithEvents rbPPS As RadioButton
    Friend WithEvents cbShowAudio As CheckBox

End Class

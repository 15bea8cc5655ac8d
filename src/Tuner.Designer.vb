<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Tuner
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Tuner))
        Me.PictureBox1 = New System.Windows.Forms.PictureBox()
        Me.FlowLayoutPanel1 = New System.Windows.Forms.FlowLayoutPanel()
        Me.btnE2 = New System.Windows.Forms.Button()
        Me.btnA2 = New System.Windows.Forms.Button()
        Me.btnD3 = New System.Windows.Forms.Button()
        Me.btnG3 = New System.Windows.Forms.Button()
        Me.btnB3 = New System.Windows.Forms.Button()
        Me.btnE4 = New System.Windows.Forms.Button()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.btnClose = New System.Windows.Forms.Button()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.FlowLayoutPanel1.SuspendLayout()
        Me.SuspendLayout()
        '
        'PictureBox1
        '
        resources.ApplyResources(Me.PictureBox1, "PictureBox1")
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.TabStop = False
        '
        'FlowLayoutPanel1
        '
        resources.ApplyResources(Me.FlowLayoutPanel1, "FlowLayoutPanel1")
        Me.FlowLayoutPanel1.Controls.Add(Me.btnE2)
        Me.FlowLayoutPanel1.Controls.Add(Me.btnA2)
        Me.FlowLayoutPanel1.Controls.Add(Me.btnD3)
        Me.FlowLayoutPanel1.Controls.Add(Me.btnG3)
        Me.FlowLayoutPanel1.Controls.Add(Me.btnB3)
        Me.FlowLayoutPanel1.Controls.Add(Me.btnE4)
        Me.FlowLayoutPanel1.Name = "FlowLayoutPanel1"
        '
        'btnE2
        '
        resources.ApplyResources(Me.btnE2, "btnE2")
        Me.btnE2.Name = "btnE2"
        Me.btnE2.UseVisualStyleBackColor = True
        '
        'btnA2
        '
        resources.ApplyResources(Me.btnA2, "btnA2")
        Me.btnA2.Name = "btnA2"
        Me.btnA2.UseVisualStyleBackColor = True
        '
        'btnD3
        '
        resources.ApplyResources(Me.btnD3, "btnD3")
        Me.btnD3.Name = "btnD3"
        Me.btnD3.UseVisualStyleBackColor = True
        '
        'btnG3
        '
        resources.ApplyResources(Me.btnG3, "btnG3")
        Me.btnG3.Name = "btnG3"
        Me.btnG3.UseVisualStyleBackColor = True
        '
        'btnB3
        '
        resources.ApplyResources(Me.btnB3, "btnB3")
        Me.btnB3.Name = "btnB3"
        Me.btnB3.UseVisualStyleBackColor = True
        '
        'btnE4
        '
        resources.ApplyResources(Me.btnE4, "btnE4")
        Me.btnE4.Name = "btnE4"
        Me.btnE4.UseVisualStyleBackColor = True
        '
        'Label1
        '
        resources.ApplyResources(Me.Label1, "Label1")
        Me.Label1.Name = "Label1"
        '
        'btnClose
        '
        resources.ApplyResources(Me.btnClose, "btnClose")
        Me.btnClose.Image = Global.JalriLin.My.Resources.Resources.cross
        Me.btnClose.Name = "btnClose"
        Me.btnClose.UseVisualStyleBackColor = True
        '
        'Tuner
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.PictureBox1)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.FlowLayoutPanel1)
        Me.Controls.Add(Me.btnClose)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "Tuner"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.FlowLayoutPanel1.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents PictureBox1 As PictureBox
    Friend WithEvents FlowLayoutPanel1 As FlowLayoutPanel
    Friend WithEvents btnE2 As Button
    Friend WithEvents btnA2 As Button
    Friend WithEvents btnD3 As Button
    Friend WithEvents btnG3 As Button
    Friend WithEvents btnB3 As Button
    Friend WithEvents btnE4 As Button
    Friend WithEvents Label1 As Label
    Friend WithEvents btnClose As Button
End Class

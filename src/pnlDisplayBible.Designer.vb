<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class pnlDisplayBible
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(pnlDisplayBible))
        Me.Label1 = New System.Windows.Forms.Label()
        Me.rbUseBible = New System.Windows.Forms.RadioButton()
        Me.rbNoBibleRef = New System.Windows.Forms.RadioButton()
        Me.pnlCCLI = New System.Windows.Forms.Panel()
        Me.llCCLI = New System.Windows.Forms.LinkLabel()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.PictureBox1 = New System.Windows.Forms.PictureBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.tbCCLI = New System.Windows.Forms.TextBox()
        Me.cbArea = New System.Windows.Forms.ComboBox()
        Me.pnlCCLI.SuspendLayout()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'Label1
        '
        resources.ApplyResources(Me.Label1, "Label1")
        Me.Label1.ForeColor = System.Drawing.Color.Navy
        Me.Label1.Name = "Label1"
        '
        'rbUseBible
        '
        resources.ApplyResources(Me.rbUseBible, "rbUseBible")
        Me.rbUseBible.Name = "rbUseBible"
        Me.rbUseBible.UseVisualStyleBackColor = True
        '
        'rbNoBibleRef
        '
        resources.ApplyResources(Me.rbNoBibleRef, "rbNoBibleRef")
        Me.rbNoBibleRef.Checked = True
        Me.rbNoBibleRef.Name = "rbNoBibleRef"
        Me.rbNoBibleRef.TabStop = True
        Me.rbNoBibleRef.UseVisualStyleBackColor = True
        '
        'pnlCCLI
        '
        Me.pnlCCLI.Controls.Add(Me.llCCLI)
        Me.pnlCCLI.Controls.Add(Me.Label2)
        resources.ApplyResources(Me.pnlCCLI, "pnlCCLI")
        Me.pnlCCLI.Name = "pnlCCLI"
        '
        'llCCLI
        '
        resources.ApplyResources(Me.llCCLI, "llCCLI")
        Me.llCCLI.Name = "llCCLI"
        Me.llCCLI.TabStop = True
        '
        'Label2
        '
        resources.ApplyResources(Me.Label2, "Label2")
        Me.Label2.Name = "Label2"
        '
        'PictureBox1
        '
        resources.ApplyResources(Me.PictureBox1, "PictureBox1")
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.TabStop = False
        '
        'Label3
        '
        resources.ApplyResources(Me.Label3, "Label3")
        Me.Label3.Name = "Label3"
        '
        'tbCCLI
        '
        resources.ApplyResources(Me.tbCCLI, "tbCCLI")
        Me.tbCCLI.Name = "tbCCLI"
        '
        'cbArea
        '
        Me.cbArea.FormattingEnabled = True
        Me.cbArea.Items.AddRange(New Object() {resources.GetString("cbArea.Items"), resources.GetString("cbArea.Items1"), resources.GetString("cbArea.Items2"), resources.GetString("cbArea.Items3")})
        resources.ApplyResources(Me.cbArea, "cbArea")
        Me.cbArea.Name = "cbArea"
        '
        'pnlDisplayBible
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.cbArea)
        Me.Controls.Add(Me.tbCCLI)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.PictureBox1)
        Me.Controls.Add(Me.pnlCCLI)
        Me.Controls.Add(Me.rbNoBibleRef)
        Me.Controls.Add(Me.rbUseBible)
        Me.Controls.Add(Me.Label1)
        Me.Name = "pnlDisplayBible"
        Me.pnlCCLI.ResumeLayout(False)
        Me.pnlCCLI.PerformLayout()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents Label1 As Label
    Friend WithEvents rbUseBible As RadioButton
    Friend WithEvents rbNoBibleRef As RadioButton
    Friend WithEvents pnlCCLI As Panel
    Friend WithEvents llCCLI As LinkLabel
    Friend WithEvents Label2 As Label
    Friend WithEvents PictureBox1 As PictureBox
    Friend WithEvents Label3 As Label
    Friend WithEvents tbCCLI As TextBox
    Friend WithEvents cbArea As ComboBox
End Class

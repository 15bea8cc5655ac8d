<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Register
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Register))
        Me.Label9 = New System.Windows.Forms.Label()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.tbemail2 = New System.Windows.Forms.TextBox()
        Me.tbemail1 = New System.Windows.Forms.TextBox()
        Me.tbSurname = New System.Windows.Forms.TextBox()
        Me.tbForename = New System.Windows.Forms.TextBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.tbUsername = New System.Windows.Forms.TextBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.tbPassword1 = New System.Windows.Forms.TextBox()
        Me.tbPassword2 = New System.Windows.Forms.TextBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.tbDisplayName = New System.Windows.Forms.TextBox()
        Me.btnRegister = New System.Windows.Forms.Button()
        Me.chkAgree = New System.Windows.Forms.CheckBox()
        Me.llTerms = New System.Windows.Forms.LinkLabel()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.btnCancelReg = New System.Windows.Forms.Button()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.SuspendLayout()
        '
        'Label9
        '
        resources.ApplyResources(Me.Label9, "Label9")
        Me.Label9.Name = "Label9"
        '
        'Label8
        '
        resources.ApplyResources(Me.Label8, "Label8")
        Me.Label8.Name = "Label8"
        '
        'tbemail2
        '
        resources.ApplyResources(Me.tbemail2, "tbemail2")
        Me.tbemail2.Name = "tbemail2"
        '
        'tbemail1
        '
        resources.ApplyResources(Me.tbemail1, "tbemail1")
        Me.tbemail1.Name = "tbemail1"
        '
        'tbSurname
        '
        resources.ApplyResources(Me.tbSurname, "tbSurname")
        Me.tbSurname.Name = "tbSurname"
        '
        'tbForename
        '
        resources.ApplyResources(Me.tbForename, "tbForename")
        Me.tbForename.Name = "tbForename"
        '
        'Label5
        '
        resources.ApplyResources(Me.Label5, "Label5")
        Me.Label5.Name = "Label5"
        '
        'Label4
        '
        resources.ApplyResources(Me.Label4, "Label4")
        Me.Label4.Name = "Label4"
        '
        'Label1
        '
        resources.ApplyResources(Me.Label1, "Label1")
        Me.Label1.Name = "Label1"
        '
        'tbUsername
        '
        resources.ApplyResources(Me.tbUsername, "tbUsername")
        Me.tbUsername.Name = "tbUsername"
        '
        'Label2
        '
        resources.ApplyResources(Me.Label2, "Label2")
        Me.Label2.Name = "Label2"
        '
        'tbPassword1
        '
        resources.ApplyResources(Me.tbPassword1, "tbPassword1")
        Me.tbPassword1.Name = "tbPassword1"
        '
        'tbPassword2
        '
        resources.ApplyResources(Me.tbPassword2, "tbPassword2")
        Me.tbPassword2.Name = "tbPassword2"
        '
        'Label3
        '
        resources.ApplyResources(Me.Label3, "Label3")
        Me.Label3.BackColor = System.Drawing.Color.Transparent
        Me.Label3.Name = "Label3"
        '
        'Label6
        '
        resources.ApplyResources(Me.Label6, "Label6")
        Me.Label6.Name = "Label6"
        '
        'tbDisplayName
        '
        resources.ApplyResources(Me.tbDisplayName, "tbDisplayName")
        Me.tbDisplayName.Name = "tbDisplayName"
        '
        'btnRegister
        '
        resources.ApplyResources(Me.btnRegister, "btnRegister")
        Me.btnRegister.Name = "btnRegister"
        Me.btnRegister.UseVisualStyleBackColor = True
        '
        'chkAgree
        '
        resources.ApplyResources(Me.chkAgree, "chkAgree")
        Me.chkAgree.Name = "chkAgree"
        Me.chkAgree.UseVisualStyleBackColor = True
        '
        'llTerms
        '
        resources.ApplyResources(Me.llTerms, "llTerms")
        Me.llTerms.Name = "llTerms"
        Me.llTerms.TabStop = True
        '
        'Label7
        '
        resources.ApplyResources(Me.Label7, "Label7")
        Me.Label7.BackColor = System.Drawing.Color.Transparent
        Me.Label7.Name = "Label7"
        '
        'btnCancelReg
        '
        resources.ApplyResources(Me.btnCancelReg, "btnCancelReg")
        Me.btnCancelReg.Name = "btnCancelReg"
        Me.btnCancelReg.UseVisualStyleBackColor = True
        '
        'Label10
        '
        resources.ApplyResources(Me.Label10, "Label10")
        Me.Label10.Name = "Label10"
        '
        'Register
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(242, Byte), Integer), CType(CType(242, Byte), Integer), CType(CType(242, Byte), Integer))
        Me.Controls.Add(Me.tbPassword2)
        Me.Controls.Add(Me.Label10)
        Me.Controls.Add(Me.btnCancelReg)
        Me.Controls.Add(Me.Label7)
        Me.Controls.Add(Me.llTerms)
        Me.Controls.Add(Me.chkAgree)
        Me.Controls.Add(Me.btnRegister)
        Me.Controls.Add(Me.tbDisplayName)
        Me.Controls.Add(Me.Label6)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.tbPassword1)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.tbUsername)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.Label8)
        Me.Controls.Add(Me.tbemail2)
        Me.Controls.Add(Me.tbemail1)
        Me.Controls.Add(Me.tbSurname)
        Me.Controls.Add(Me.tbForename)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.Label9)
        Me.Name = "Register"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents tbemail2 As System.Windows.Forms.TextBox
    Friend WithEvents tbemail1 As System.Windows.Forms.TextBox
    Friend WithEvents tbSurname As System.Windows.Forms.TextBox
    Friend WithEvents tbForename As System.Windows.Forms.TextBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents tbUsername As System.Windows.Forms.TextBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents tbPassword1 As System.Windows.Forms.TextBox
    Friend WithEvents tbPassword2 As System.Windows.Forms.TextBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents tbDisplayName As System.Windows.Forms.TextBox
    Friend WithEvents btnRegister As System.Windows.Forms.Button
    Friend WithEvents chkAgree As System.Windows.Forms.CheckBox
    Friend WithEvents llTerms As System.Windows.Forms.LinkLabel
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents btnCancelReg As Button
    Friend WithEvents Label10 As Label
End Class

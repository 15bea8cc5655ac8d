<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class Activation
    Inherits System.Windows.Forms.Form

    <System.Diagnostics.DebuggerNonUserCode()>
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    Private components As System.ComponentModel.IContainer

    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.lblInfo = New System.Windows.Forms.Label()
        Me.lblKey = New System.Windows.Forms.Label()
        Me.tbKey = New System.Windows.Forms.TextBox()
        Me.lblName = New System.Windows.Forms.Label()
        Me.tbName = New System.Windows.Forms.TextBox()
        Me.lblEmail = New System.Windows.Forms.Label()
        Me.tbEmail = New System.Windows.Forms.TextBox()
        Me.lblCountry = New System.Windows.Forms.Label()
        Me.cbCountry = New System.Windows.Forms.ComboBox()
        Me.lblStatus = New System.Windows.Forms.Label()
        Me.btnActivate = New System.Windows.Forms.Button()
        Me.btnCancel = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'lblInfo
        '
        Me.lblInfo.Location = New System.Drawing.Point(12, 9)
        Me.lblInfo.Size = New System.Drawing.Size(416, 34)
        Me.lblInfo.Text = "Enter your Product Key and your details to activate the program. You must be connected to the internet."
        Me.lblInfo.Name = "lblInfo"
        '
        'lblKey
        '
        Me.lblKey.AutoSize = True
        Me.lblKey.Location = New System.Drawing.Point(12, 55)
        Me.lblKey.Text = "Product Key"
        Me.lblKey.Name = "lblKey"
        '
        'tbKey
        '
        Me.tbKey.Location = New System.Drawing.Point(150, 52)
        Me.tbKey.Size = New System.Drawing.Size(278, 20)
        Me.tbKey.Name = "tbKey"
        '
        'lblName
        '
        Me.lblName.AutoSize = True
        Me.lblName.Location = New System.Drawing.Point(12, 85)
        Me.lblName.Text = "Name or organisation"
        Me.lblName.Name = "lblName"
        '
        'tbName
        '
        Me.tbName.Location = New System.Drawing.Point(150, 82)
        Me.tbName.Size = New System.Drawing.Size(278, 20)
        Me.tbName.Name = "tbName"
        '
        'lblEmail
        '
        Me.lblEmail.AutoSize = True
        Me.lblEmail.Location = New System.Drawing.Point(12, 115)
        Me.lblEmail.Text = "Email"
        Me.lblEmail.Name = "lblEmail"
        '
        'tbEmail
        '
        Me.tbEmail.Location = New System.Drawing.Point(150, 112)
        Me.tbEmail.Size = New System.Drawing.Size(278, 20)
        Me.tbEmail.Name = "tbEmail"
        '
        'lblCountry
        '
        Me.lblCountry.AutoSize = True
        Me.lblCountry.Location = New System.Drawing.Point(12, 145)
        Me.lblCountry.Text = "Country"
        Me.lblCountry.Name = "lblCountry"
        '
        'cbCountry
        '
        Me.cbCountry.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbCountry.Location = New System.Drawing.Point(150, 142)
        Me.cbCountry.Size = New System.Drawing.Size(278, 21)
        Me.cbCountry.Name = "cbCountry"
        '
        'lblStatus
        '
        Me.lblStatus.ForeColor = System.Drawing.Color.DarkRed
        Me.lblStatus.Location = New System.Drawing.Point(12, 172)
        Me.lblStatus.Size = New System.Drawing.Size(416, 34)
        Me.lblStatus.Name = "lblStatus"
        '
        'btnActivate
        '
        Me.btnActivate.Location = New System.Drawing.Point(270, 212)
        Me.btnActivate.Size = New System.Drawing.Size(75, 26)
        Me.btnActivate.Text = "Activate"
        Me.btnActivate.Name = "btnActivate"
        '
        'btnCancel
        '
        Me.btnCancel.Location = New System.Drawing.Point(353, 212)
        Me.btnCancel.Size = New System.Drawing.Size(75, 26)
        Me.btnCancel.Text = "Exit"
        Me.btnCancel.Name = "btnCancel"
        '
        'Activation
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.AcceptButton = Me.btnActivate
        Me.CancelButton = Me.btnCancel
        Me.ClientSize = New System.Drawing.Size(440, 250)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Activate"
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.btnActivate)
        Me.Controls.Add(Me.lblStatus)
        Me.Controls.Add(Me.cbCountry)
        Me.Controls.Add(Me.lblCountry)
        Me.Controls.Add(Me.tbEmail)
        Me.Controls.Add(Me.lblEmail)
        Me.Controls.Add(Me.tbName)
        Me.Controls.Add(Me.lblName)
        Me.Controls.Add(Me.tbKey)
        Me.Controls.Add(Me.lblKey)
        Me.Controls.Add(Me.lblInfo)
        Me.Name = "Activation"
        Me.ResumeLayout(False)
        Me.PerformLayout()
    End Sub

    Friend WithEvents lblInfo As System.Windows.Forms.Label
    Friend WithEvents lblKey As System.Windows.Forms.Label
    Friend WithEvents tbKey As System.Windows.Forms.TextBox
    Friend WithEvents lblName As System.Windows.Forms.Label
    Friend WithEvents tbName As System.Windows.Forms.TextBox
    Friend WithEvents lblEmail As System.Windows.Forms.Label
    Friend WithEvents tbEmail As System.Windows.Forms.TextBox
    Friend WithEvents lblCountry As System.Windows.Forms.Label
    Friend WithEvents cbCountry As System.Windows.Forms.ComboBox
    Friend WithEvents lblStatus As System.Windows.Forms.Label
    Friend WithEvents btnActivate As System.Windows.Forms.Button
    Friend WithEvents btnCancel As System.Windows.Forms.Button
End Class

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class ImportPMzip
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
        Me.lblFile = New System.Windows.Forms.Label()
        Me.tbFile = New System.Windows.Forms.TextBox()
        Me.btnBrowse = New System.Windows.Forms.Button()
        Me.gbOverwrite = New System.Windows.Forms.GroupBox()
        Me.rbSkip = New System.Windows.Forms.RadioButton()
        Me.rbNewer = New System.Windows.Forms.RadioButton()
        Me.rbAlways = New System.Windows.Forms.RadioButton()
        Me.lblLibrary = New System.Windows.Forms.Label()
        Me.cbLibrary = New System.Windows.Forms.ComboBox()
        Me.OK_Button = New System.Windows.Forms.Button()
        Me.Cancel_Button = New System.Windows.Forms.Button()
        Me.gbOverwrite.SuspendLayout()
        Me.SuspendLayout()
        '
        'lblFile
        '
        Me.lblFile.AutoSize = True
        Me.lblFile.Location = New System.Drawing.Point(12, 15)
        Me.lblFile.Text = "Package:"
        Me.lblFile.Name = "lblFile"
        '
        'tbFile
        '
        Me.tbFile.Location = New System.Drawing.Point(80, 12)
        Me.tbFile.ReadOnly = True
        Me.tbFile.Size = New System.Drawing.Size(262, 20)
        Me.tbFile.Name = "tbFile"
        '
        'btnBrowse
        '
        Me.btnBrowse.Location = New System.Drawing.Point(348, 10)
        Me.btnBrowse.Size = New System.Drawing.Size(80, 24)
        Me.btnBrowse.Text = "Browse"
        Me.btnBrowse.Name = "btnBrowse"
        '
        'gbOverwrite
        '
        Me.gbOverwrite.Controls.Add(Me.rbSkip)
        Me.gbOverwrite.Controls.Add(Me.rbNewer)
        Me.gbOverwrite.Controls.Add(Me.rbAlways)
        Me.gbOverwrite.Location = New System.Drawing.Point(12, 42)
        Me.gbOverwrite.Size = New System.Drawing.Size(416, 90)
        Me.gbOverwrite.Text = "Songs that are already in the library"
        Me.gbOverwrite.Name = "gbOverwrite"
        '
        'rbSkip
        '
        Me.rbSkip.AutoSize = True
        Me.rbSkip.Location = New System.Drawing.Point(12, 20)
        Me.rbSkip.Text = "Do not import"
        Me.rbSkip.Name = "rbSkip"
        '
        'rbNewer
        '
        Me.rbNewer.AutoSize = True
        Me.rbNewer.Checked = True
        Me.rbNewer.Location = New System.Drawing.Point(12, 42)
        Me.rbNewer.Text = "Replace them if the imported song is newer"
        Me.rbNewer.Name = "rbNewer"
        '
        'rbAlways
        '
        Me.rbAlways.AutoSize = True
        Me.rbAlways.Location = New System.Drawing.Point(12, 64)
        Me.rbAlways.Text = "Always replace them"
        Me.rbAlways.Name = "rbAlways"
        '
        'lblLibrary
        '
        Me.lblLibrary.AutoSize = True
        Me.lblLibrary.Location = New System.Drawing.Point(12, 145)
        Me.lblLibrary.Text = "Import to Library:"
        Me.lblLibrary.Name = "lblLibrary"
        '
        'cbLibrary
        '
        Me.cbLibrary.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbLibrary.Location = New System.Drawing.Point(120, 142)
        Me.cbLibrary.Size = New System.Drawing.Size(308, 21)
        Me.cbLibrary.Name = "cbLibrary"
        '
        'OK_Button
        '
        Me.OK_Button.Location = New System.Drawing.Point(262, 170)
        Me.OK_Button.Size = New System.Drawing.Size(80, 25)
        Me.OK_Button.Text = "OK"
        Me.OK_Button.Name = "OK_Button"
        '
        'Cancel_Button
        '
        Me.Cancel_Button.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Cancel_Button.Location = New System.Drawing.Point(348, 170)
        Me.Cancel_Button.Size = New System.Drawing.Size(80, 25)
        Me.Cancel_Button.Text = "Cancel"
        Me.Cancel_Button.Name = "Cancel_Button"
        '
        'ImportPMzip
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(440, 205)
        Me.Text = "Import songs from a package"
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.AcceptButton = Me.OK_Button
        Me.CancelButton = Me.Cancel_Button
        Me.Controls.Add(Me.Cancel_Button)
        Me.Controls.Add(Me.OK_Button)
        Me.Controls.Add(Me.cbLibrary)
        Me.Controls.Add(Me.lblLibrary)
        Me.Controls.Add(Me.gbOverwrite)
        Me.Controls.Add(Me.btnBrowse)
        Me.Controls.Add(Me.tbFile)
        Me.Controls.Add(Me.lblFile)
        Me.Name = "ImportPMzip"
        Me.gbOverwrite.ResumeLayout(False)
        Me.gbOverwrite.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()
    End Sub

    Friend WithEvents lblFile As System.Windows.Forms.Label
    Friend WithEvents tbFile As System.Windows.Forms.TextBox
    Friend WithEvents btnBrowse As System.Windows.Forms.Button
    Friend WithEvents gbOverwrite As System.Windows.Forms.GroupBox
    Friend WithEvents rbSkip As System.Windows.Forms.RadioButton
    Friend WithEvents rbNewer As System.Windows.Forms.RadioButton
    Friend WithEvents rbAlways As System.Windows.Forms.RadioButton
    Friend WithEvents lblLibrary As System.Windows.Forms.Label
    Friend WithEvents cbLibrary As System.Windows.Forms.ComboBox
    Friend WithEvents OK_Button As System.Windows.Forms.Button
    Friend WithEvents Cancel_Button As System.Windows.Forms.Button
End Class

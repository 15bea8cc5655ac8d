<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class AddBible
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
        Me.lblBook = New System.Windows.Forms.Label()
        Me.cbBook = New System.Windows.Forms.ComboBox()
        Me.lblChapter = New System.Windows.Forms.Label()
        Me.nudChapter = New System.Windows.Forms.NumericUpDown()
        Me.lblVerses = New System.Windows.Forms.Label()
        Me.txtVerses = New System.Windows.Forms.TextBox()
        Me.OK_Button = New System.Windows.Forms.Button()
        Me.Cancel_Button = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'lblBook
        '
        Me.lblBook.AutoSize = True
        Me.lblBook.Location = New System.Drawing.Point(10, 14)
        Me.lblBook.Text = "Book"
        Me.lblBook.Name = "lblBook"
        '
        'cbBook
        '
        Me.cbBook.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbBook.Location = New System.Drawing.Point(80, 10)
        Me.cbBook.Width = 206
        Me.cbBook.TabIndex = 0
        Me.cbBook.Name = "cbBook"
        '
        'lblChapter
        '
        Me.lblChapter.AutoSize = True
        Me.lblChapter.Location = New System.Drawing.Point(10, 44)
        Me.lblChapter.Text = "Chapter"
        Me.lblChapter.Name = "lblChapter"
        '
        'nudChapter
        '
        Me.nudChapter.Location = New System.Drawing.Point(80, 42)
        Me.nudChapter.Minimum = New Decimal(1)
        Me.nudChapter.Width = 60
        Me.nudChapter.TabIndex = 1
        Me.nudChapter.Name = "nudChapter"
        '
        'lblVerses
        '
        Me.lblVerses.AutoSize = True
        Me.lblVerses.Location = New System.Drawing.Point(10, 74)
        Me.lblVerses.Text = "Verses"
        Me.lblVerses.Name = "lblVerses"
        '
        'txtVerses
        '
        Me.txtVerses.Location = New System.Drawing.Point(80, 72)
        Me.txtVerses.Width = 206
        Me.txtVerses.TabIndex = 2
        Me.txtVerses.Name = "txtVerses"
        '
        'OK_Button
        '
        Me.OK_Button.Location = New System.Drawing.Point(130, 118)
        Me.OK_Button.Text = "OK"
        Me.OK_Button.TabIndex = 3
        Me.OK_Button.Name = "OK_Button"
        '
        'Cancel_Button
        '
        Me.Cancel_Button.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Cancel_Button.Location = New System.Drawing.Point(211, 118)
        Me.Cancel_Button.Text = "Cancel"
        Me.Cancel_Button.TabIndex = 4
        Me.Cancel_Button.Name = "Cancel_Button"
        '
        'AddBible
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(300, 160)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Add Bible reference"
        Me.AcceptButton = Me.OK_Button
        Me.CancelButton = Me.Cancel_Button
        Me.Controls.Add(Me.Cancel_Button)
        Me.Controls.Add(Me.OK_Button)
        Me.Controls.Add(Me.txtVerses)
        Me.Controls.Add(Me.lblVerses)
        Me.Controls.Add(Me.nudChapter)
        Me.Controls.Add(Me.lblChapter)
        Me.Controls.Add(Me.cbBook)
        Me.Controls.Add(Me.lblBook)
        Me.Name = "AddBible"
        Me.ResumeLayout(False)
        Me.PerformLayout()
    End Sub

    Friend WithEvents lblBook As System.Windows.Forms.Label
    Friend WithEvents cbBook As System.Windows.Forms.ComboBox
    Friend WithEvents lblChapter As System.Windows.Forms.Label
    Friend WithEvents nudChapter As System.Windows.Forms.NumericUpDown
    Friend WithEvents lblVerses As System.Windows.Forms.Label
    Friend WithEvents txtVerses As System.Windows.Forms.TextBox
    Friend WithEvents OK_Button As System.Windows.Forms.Button
    Friend WithEvents Cancel_Button As System.Windows.Forms.Button
End Class

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class Export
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
        Me.lblLibrary = New System.Windows.Forms.Label()
        Me.cbLibrary = New System.Windows.Forms.ComboBox()
        Me.pbExport = New System.Windows.Forms.ProgressBar()
        Me.btnExport = New System.Windows.Forms.Button()
        Me.btnBackup = New System.Windows.Forms.Button()
        Me.btnClose = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'lblInfo
        '
        Me.lblInfo.Location = New System.Drawing.Point(12, 9)
        Me.lblInfo.Size = New System.Drawing.Size(396, 30)
        Me.lblInfo.Text = "Export songs with their sheet music and annotations to a package (.pmz5) that Import reads."
        Me.lblInfo.Name = "lblInfo"
        '
        'lblLibrary
        '
        Me.lblLibrary.AutoSize = True
        Me.lblLibrary.Location = New System.Drawing.Point(12, 50)
        Me.lblLibrary.Text = "Songs:"
        Me.lblLibrary.Name = "lblLibrary"
        '
        'cbLibrary
        '
        Me.cbLibrary.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbLibrary.Location = New System.Drawing.Point(70, 47)
        Me.cbLibrary.Size = New System.Drawing.Size(338, 21)
        Me.cbLibrary.Name = "cbLibrary"
        '
        'pbExport
        '
        Me.pbExport.Location = New System.Drawing.Point(12, 85)
        Me.pbExport.Size = New System.Drawing.Size(396, 20)
        Me.pbExport.Name = "pbExport"
        '
        'btnExport
        '
        Me.btnExport.Location = New System.Drawing.Point(12, 130)
        Me.btnExport.Size = New System.Drawing.Size(90, 25)
        Me.btnExport.Text = "Export"
        Me.btnExport.Name = "btnExport"
        '
        'btnBackup
        '
        Me.btnBackup.Location = New System.Drawing.Point(108, 130)
        Me.btnBackup.Size = New System.Drawing.Size(130, 25)
        Me.btnBackup.Text = "Back up database"
        Me.btnBackup.Name = "btnBackup"
        '
        'btnClose
        '
        Me.btnClose.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnClose.Location = New System.Drawing.Point(318, 130)
        Me.btnClose.Size = New System.Drawing.Size(90, 25)
        Me.btnClose.Text = "Close"
        Me.btnClose.Name = "btnClose"
        '
        'Export
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(420, 170)
        Me.Text = "Export songs"
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.CancelButton = Me.btnClose
        Me.Controls.Add(Me.btnClose)
        Me.Controls.Add(Me.btnBackup)
        Me.Controls.Add(Me.btnExport)
        Me.Controls.Add(Me.pbExport)
        Me.Controls.Add(Me.cbLibrary)
        Me.Controls.Add(Me.lblLibrary)
        Me.Controls.Add(Me.lblInfo)
        Me.Name = "Export"
        Me.ResumeLayout(False)
        Me.PerformLayout()
    End Sub

    Friend WithEvents lblInfo As System.Windows.Forms.Label
    Friend WithEvents lblLibrary As System.Windows.Forms.Label
    Friend WithEvents cbLibrary As System.Windows.Forms.ComboBox
    Friend WithEvents pbExport As System.Windows.Forms.ProgressBar
    Friend WithEvents btnExport As System.Windows.Forms.Button
    Friend WithEvents btnBackup As System.Windows.Forms.Button
    Friend WithEvents btnClose As System.Windows.Forms.Button
End Class

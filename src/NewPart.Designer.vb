<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class NewPart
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
        Me.tsParts = New System.Windows.Forms.ToolStrip()
        Me.tsbAdd = New System.Windows.Forms.ToolStripButton()
        Me.tsbrename = New System.Windows.Forms.ToolStripButton()
        Me.tsbDelete = New System.Windows.Forms.ToolStripButton()
        Me.tsbImport = New System.Windows.Forms.ToolStripButton()
        Me.pnlButtons = New System.Windows.Forms.FlowLayoutPanel()
        Me.Cancel_Button = New System.Windows.Forms.Button()
        Me.btnOK = New System.Windows.Forms.Button()
        Me.lbParts = New System.Windows.Forms.ListBox()
        Me.tsParts.SuspendLayout()
        Me.pnlButtons.SuspendLayout()
        Me.SuspendLayout()
        '
        'tsParts
        '
        Me.tsParts.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsbAdd, Me.tsbrename, Me.tsbDelete, Me.tsbImport})
        Me.tsParts.TabIndex = 0
        Me.tsParts.Name = "tsParts"
        '
        'tsbAdd
        '
        Me.tsbAdd.Text = "Add"
        Me.tsbAdd.Name = "tsbAdd"
        '
        'tsbrename
        '
        Me.tsbrename.Text = "Rename"
        Me.tsbrename.Name = "tsbrename"
        '
        'tsbDelete
        '
        Me.tsbDelete.Text = "Delete"
        Me.tsbDelete.Name = "tsbDelete"
        '
        'tsbImport
        '
        Me.tsbImport.Text = "Import"
        Me.tsbImport.Name = "tsbImport"
        '
        'pnlButtons
        '
        Me.pnlButtons.Controls.Add(Me.Cancel_Button)
        Me.pnlButtons.Controls.Add(Me.btnOK)
        Me.pnlButtons.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.pnlButtons.FlowDirection = System.Windows.Forms.FlowDirection.RightToLeft
        Me.pnlButtons.Height = 36
        Me.pnlButtons.Name = "pnlButtons"
        '
        'Cancel_Button
        '
        Me.Cancel_Button.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Cancel_Button.Text = "Close"
        Me.Cancel_Button.TabIndex = 3
        Me.Cancel_Button.Name = "Cancel_Button"
        '
        'btnOK
        '
        Me.btnOK.Text = "OK"
        Me.btnOK.TabIndex = 2
        Me.btnOK.Name = "btnOK"
        '
        'lbParts
        '
        Me.lbParts.DisplayMember = "PMPartName"
        Me.lbParts.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lbParts.IntegralHeight = False
        Me.lbParts.TabIndex = 1
        Me.lbParts.Name = "lbParts"
        '
        'NewPart
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(280, 320)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Parts"
        Me.CancelButton = Me.Cancel_Button
        Me.Controls.Add(Me.lbParts)
        Me.Controls.Add(Me.pnlButtons)
        Me.Controls.Add(Me.tsParts)
        Me.Name = "NewPart"
        Me.pnlButtons.ResumeLayout(False)
        Me.pnlButtons.PerformLayout()
        Me.tsParts.ResumeLayout(False)
        Me.tsParts.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()
    End Sub

    Friend WithEvents tsParts As System.Windows.Forms.ToolStrip
    Friend WithEvents tsbAdd As System.Windows.Forms.ToolStripButton
    Friend WithEvents tsbrename As System.Windows.Forms.ToolStripButton
    Friend WithEvents tsbDelete As System.Windows.Forms.ToolStripButton
    Friend WithEvents tsbImport As System.Windows.Forms.ToolStripButton
    Friend WithEvents pnlButtons As System.Windows.Forms.FlowLayoutPanel
    Friend WithEvents Cancel_Button As System.Windows.Forms.Button
    Friend WithEvents btnOK As System.Windows.Forms.Button
    Friend WithEvents lbParts As System.Windows.Forms.ListBox
End Class

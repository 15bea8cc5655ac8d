<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class RptSongs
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
        Me.lblReport = New System.Windows.Forms.Label()
        Me.cbReport = New System.Windows.Forms.ComboBox()
        Me.lblFrom = New System.Windows.Forms.Label()
        Me.dtFrom = New System.Windows.Forms.DateTimePicker()
        Me.lblTo = New System.Windows.Forms.Label()
        Me.dtTo = New System.Windows.Forms.DateTimePicker()
        Me.btnShow = New System.Windows.Forms.Button()
        Me.rtbReport = New Global.JalriLin.RichTextBoxPrintCtrl()
        Me.btnPrint = New System.Windows.Forms.Button()
        Me.btnClose = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'lblReport
        '
        Me.lblReport.AutoSize = True
        Me.lblReport.Location = New System.Drawing.Point(12, 15)
        Me.lblReport.Text = "Report:"
        Me.lblReport.Name = "lblReport"
        '
        'cbReport
        '
        Me.cbReport.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbReport.Location = New System.Drawing.Point(62, 12)
        Me.cbReport.Size = New System.Drawing.Size(180, 21)
        Me.cbReport.Items.AddRange(New Object() {"Song list", "Usage statistics"})
        Me.cbReport.Name = "cbReport"
        '
        'lblFrom
        '
        Me.lblFrom.AutoSize = True
        Me.lblFrom.Location = New System.Drawing.Point(256, 15)
        Me.lblFrom.Text = "From"
        Me.lblFrom.Name = "lblFrom"
        '
        'dtFrom
        '
        Me.dtFrom.Format = System.Windows.Forms.DateTimePickerFormat.Short
        Me.dtFrom.Location = New System.Drawing.Point(292, 12)
        Me.dtFrom.Size = New System.Drawing.Size(100, 20)
        Me.dtFrom.Name = "dtFrom"
        '
        'lblTo
        '
        Me.lblTo.AutoSize = True
        Me.lblTo.Location = New System.Drawing.Point(404, 15)
        Me.lblTo.Text = "To"
        Me.lblTo.Name = "lblTo"
        '
        'dtTo
        '
        Me.dtTo.Format = System.Windows.Forms.DateTimePickerFormat.Short
        Me.dtTo.Location = New System.Drawing.Point(428, 12)
        Me.dtTo.Size = New System.Drawing.Size(100, 20)
        Me.dtTo.Name = "dtTo"
        '
        'btnShow
        '
        Me.btnShow.Location = New System.Drawing.Point(542, 10)
        Me.btnShow.Size = New System.Drawing.Size(80, 25)
        Me.btnShow.Text = "Show"
        Me.btnShow.Name = "btnShow"
        '
        'rtbReport
        '
        Me.rtbReport.Anchor = CType(15, System.Windows.Forms.AnchorStyles)
        Me.rtbReport.Location = New System.Drawing.Point(12, 45)
        Me.rtbReport.ReadOnly = True
        Me.rtbReport.Size = New System.Drawing.Size(660, 380)
        Me.rtbReport.WordWrap = False
        Me.rtbReport.Name = "rtbReport"
        '
        'btnPrint
        '
        Me.btnPrint.Anchor = CType(6, System.Windows.Forms.AnchorStyles)
        Me.btnPrint.Location = New System.Drawing.Point(12, 435)
        Me.btnPrint.Size = New System.Drawing.Size(80, 25)
        Me.btnPrint.Text = "Print"
        Me.btnPrint.Name = "btnPrint"
        '
        'btnClose
        '
        Me.btnClose.Anchor = CType(10, System.Windows.Forms.AnchorStyles)
        Me.btnClose.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnClose.Location = New System.Drawing.Point(592, 435)
        Me.btnClose.Size = New System.Drawing.Size(80, 25)
        Me.btnClose.Text = "Close"
        Me.btnClose.Name = "btnClose"
        '
        'RptSongs
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(684, 472)
        Me.Text = "Reports"
        Me.MinimizeBox = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.CancelButton = Me.btnClose
        Me.Controls.Add(Me.btnClose)
        Me.Controls.Add(Me.btnPrint)
        Me.Controls.Add(Me.rtbReport)
        Me.Controls.Add(Me.btnShow)
        Me.Controls.Add(Me.dtTo)
        Me.Controls.Add(Me.lblTo)
        Me.Controls.Add(Me.dtFrom)
        Me.Controls.Add(Me.lblFrom)
        Me.Controls.Add(Me.cbReport)
        Me.Controls.Add(Me.lblReport)
        Me.Name = "RptSongs"
        Me.ResumeLayout(False)
        Me.PerformLayout()
    End Sub

    Friend WithEvents lblReport As System.Windows.Forms.Label
    Friend WithEvents cbReport As System.Windows.Forms.ComboBox
    Friend WithEvents lblFrom As System.Windows.Forms.Label
    Friend WithEvents dtFrom As System.Windows.Forms.DateTimePicker
    Friend WithEvents lblTo As System.Windows.Forms.Label
    Friend WithEvents dtTo As System.Windows.Forms.DateTimePicker
    Friend WithEvents btnShow As System.Windows.Forms.Button
    Friend WithEvents rtbReport As Global.JalriLin.RichTextBoxPrintCtrl
    Friend WithEvents btnPrint As System.Windows.Forms.Button
    Friend WithEvents btnClose As System.Windows.Forms.Button
End Class

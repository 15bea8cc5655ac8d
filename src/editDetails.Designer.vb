<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class editDetails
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
		Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(editDetails))
		Me.Panel1 = New System.Windows.Forms.Panel()
		Me.lblDesc = New System.Windows.Forms.Label()
		Me.llClear = New System.Windows.Forms.LinkLabel()
		Me.llAudio = New System.Windows.Forms.LinkLabel()
		Me.Label5 = New System.Windows.Forms.Label()
		Me.pbTempo = New System.Windows.Forms.PictureBox()
		Me.Label19 = New System.Windows.Forms.Label()
		Me.rtbNotes = New JalriLin.RichTextBoxPrintCtrl()
		Me.lblAPath = New System.Windows.Forms.Label()
		Me.Label22 = New System.Windows.Forms.Label()
		Me.lblAudio = New System.Windows.Forms.Label()
		Me.pbAudio = New System.Windows.Forms.PictureBox()
		Me.pbRecord = New System.Windows.Forms.PictureBox()
		Me.nTempo = New System.Windows.Forms.NumericUpDown()
		Me.Label6 = New System.Windows.Forms.Label()
		Me.tbMelody = New System.Windows.Forms.TextBox()
		Me.Label7 = New System.Windows.Forms.Label()
		Me.btnMelodyHelp = New System.Windows.Forms.Button()
		Me.Panel1.SuspendLayout()
		CType(Me.pbTempo, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.pbAudio, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.pbRecord, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.nTempo, System.ComponentModel.ISupportInitialize).BeginInit()
		Me.SuspendLayout()
		'
		'Panel1
		'
		Me.Panel1.Controls.Add(Me.lblDesc)
		Me.Panel1.Controls.Add(Me.llClear)
		Me.Panel1.Controls.Add(Me.llAudio)
		Me.Panel1.Controls.Add(Me.Label5)
		Me.Panel1.Controls.Add(Me.pbTempo)
		Me.Panel1.Controls.Add(Me.Label19)
		Me.Panel1.Controls.Add(Me.rtbNotes)
		Me.Panel1.Controls.Add(Me.lblAPath)
		Me.Panel1.Controls.Add(Me.Label22)
		Me.Panel1.Controls.Add(Me.lblAudio)
		Me.Panel1.Controls.Add(Me.pbAudio)
		Me.Panel1.Controls.Add(Me.pbRecord)
		Me.Panel1.Controls.Add(Me.nTempo)
		Me.Panel1.Controls.Add(Me.Label6)
		Me.Panel1.Controls.Add(Me.tbMelody)
		Me.Panel1.Controls.Add(Me.Label7)
		Me.Panel1.Controls.Add(Me.btnMelodyHelp)
		resources.ApplyResources(Me.Panel1, "Panel1")
		Me.Panel1.Name = "Panel1"
		'
		'lblDesc
		'
		resources.ApplyResources(Me.lblDesc, "lblDesc")
		Me.lblDesc.Name = "lblDesc"
		'
		'llClear
		'
		resources.ApplyResources(Me.llClear, "llClear")
		Me.llClear.Name = "llClear"
		Me.llClear.TabStop = True
		'
		'llAudio
		'
		resources.ApplyResources(Me.llAudio, "llAudio")
		Me.llAudio.Name = "llAudio"
		Me.llAudio.TabStop = True
		'
		'Label5
		'
		resources.ApplyResources(Me.Label5, "Label5")
		Me.Label5.Name = "Label5"
		'
		'pbTempo
		'
		Me.pbTempo.Image = My.Resources.Resources.metronome_32
		resources.ApplyResources(Me.pbTempo, "pbTempo")
		Me.pbTempo.Name = "pbTempo"
		Me.pbTempo.TabStop = False
		'
		'Label19
		'
		resources.ApplyResources(Me.Label19, "Label19")
		Me.Label19.BackColor = System.Drawing.Color.Transparent
		Me.Label19.Name = "Label19"
		'
		'rtbNotes
		'
		resources.ApplyResources(Me.rtbNotes, "rtbNotes")
		Me.rtbNotes.Name = "rtbNotes"
		'
		'lblAPath
		'
		Me.lblAPath.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
		resources.ApplyResources(Me.lblAPath, "lblAPath")
		Me.lblAPath.Name = "lblAPath"
		'
		'Label22
		'
		resources.ApplyResources(Me.Label22, "Label22")
		Me.Label22.BackColor = System.Drawing.Color.Transparent
		Me.Label22.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Label22.Name = "Label22"
		'
		'lblAudio
		'
		Me.lblAudio.AutoEllipsis = True
		Me.lblAudio.BackColor = System.Drawing.Color.White
		Me.lblAudio.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
		resources.ApplyResources(Me.lblAudio, "lblAudio")
		Me.lblAudio.Name = "lblAudio"
		'
		'pbAudio
		'
		Me.pbAudio.Image = My.Resources.Resources.audio_32
		resources.ApplyResources(Me.pbAudio, "pbAudio")
		Me.pbAudio.Name = "pbAudio"
		Me.pbAudio.TabStop = False
		'
		'pbRecord
		'
		Me.pbRecord.Image = My.Resources.Resources.red_on_16
		resources.ApplyResources(Me.pbRecord, "pbRecord")
		Me.pbRecord.Name = "pbRecord"
		Me.pbRecord.TabStop = False
		'
		'nTempo
		'
		resources.ApplyResources(Me.nTempo, "nTempo")
		Me.nTempo.Maximum = New Decimal(New Integer() {280, 0, 0, 0})
		Me.nTempo.Minimum = New Decimal(New Integer() {40, 0, 0, 0})
		Me.nTempo.Name = "nTempo"
		Me.nTempo.Value = New Decimal(New Integer() {120, 0, 0, 0})
		'
		'Label6
		'
		resources.ApplyResources(Me.Label6, "Label6")
		Me.Label6.Name = "Label6"
		'
		'tbMelody
		'
		Me.tbMelody.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
		resources.ApplyResources(Me.tbMelody, "tbMelody")
		Me.tbMelody.Name = "tbMelody"
		'
		'Label7
		'
		resources.ApplyResources(Me.Label7, "Label7")
		Me.Label7.Name = "Label7"
		'
		'btnMelodyHelp
		'
		resources.ApplyResources(Me.btnMelodyHelp, "btnMelodyHelp")
		Me.btnMelodyHelp.FlatAppearance.BorderSize = 0
		Me.btnMelodyHelp.Image = My.Resources.Resources.help3_16
		Me.btnMelodyHelp.Name = "btnMelodyHelp"
		Me.btnMelodyHelp.UseVisualStyleBackColor = True
		'
		'editDetails
		'
		resources.ApplyResources(Me, "$this")
		Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
		Me.BackColor = System.Drawing.SystemColors.Control
		Me.Controls.Add(Me.Panel1)
		Me.Name = "editDetails"
		Me.Panel1.ResumeLayout(False)
		Me.Panel1.PerformLayout()
		CType(Me.pbTempo, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.pbAudio, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.pbRecord, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.nTempo, System.ComponentModel.ISupportInitialize).EndInit()
		Me.ResumeLayout(False)

	End Sub
	Friend WithEvents Panel1 As System.Windows.Forms.Panel
	Friend WithEvents pbRecord As System.Windows.Forms.PictureBox
	Friend WithEvents nTempo As System.Windows.Forms.NumericUpDown
	Friend WithEvents Label6 As System.Windows.Forms.Label
	Friend WithEvents tbMelody As System.Windows.Forms.TextBox
	Friend WithEvents Label7 As System.Windows.Forms.Label
	Friend WithEvents btnMelodyHelp As System.Windows.Forms.Button
	Friend WithEvents lblAPath As System.Windows.Forms.Label
	Friend WithEvents Label22 As System.Windows.Forms.Label
	Friend WithEvents lblAudio As System.Windows.Forms.Label
	Friend WithEvents pbAudio As System.Windows.Forms.PictureBox
	Friend WithEvents Label19 As System.Windows.Forms.Label
	Friend WithEvents rtbNotes As RichTextBoxPrintCtrl
	Friend WithEvents pbTempo As System.Windows.Forms.PictureBox
	Friend WithEvents Label5 As System.Windows.Forms.Label
	Friend WithEvents llAudio As System.Windows.Forms.LinkLabel
	Friend WithEvents llClear As System.Windows.Forms.LinkLabel
	Friend WithEvents lblDesc As System.Windows.Forms.Label

End Class

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
<Global.System.Diagnostics.CodeAnalysis.SuppressMessage("Microsoft.Naming", "CA1726")> _
Partial Class StartGuide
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
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(StartGuide))
        Me.TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel()
        Me.OK_Button = New System.Windows.Forms.Button()
        Me.Cancel_Button = New System.Windows.Forms.Button()
        Me.chkShow = New System.Windows.Forms.CheckBox()
        Me.ll5 = New System.Windows.Forms.LinkLabel()
        Me.ll3 = New System.Windows.Forms.LinkLabel()
        Me.ll2 = New System.Windows.Forms.LinkLabel()
        Me.ll1 = New System.Windows.Forms.LinkLabel()
        Me.lblTitle = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.TableLayoutPanel2 = New System.Windows.Forms.TableLayoutPanel()
        Me.pbAll = New System.Windows.Forms.PictureBox()
        Me.LinkLabel2 = New System.Windows.Forms.LinkLabel()
        Me.PictureBox3 = New System.Windows.Forms.PictureBox()
        Me.pbAdd = New System.Windows.Forms.PictureBox()
        Me.pbImport = New System.Windows.Forms.PictureBox()
        Me.pbPL = New System.Windows.Forms.PictureBox()
        Me.TableLayoutPanel3 = New System.Windows.Forms.TableLayoutPanel()
        Me.pblib = New System.Windows.Forms.PictureBox()
        Me.Panel2 = New System.Windows.Forms.Panel()
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.lblCopy = New System.Windows.Forms.Label()
        Me.PictureBox1 = New System.Windows.Forms.PictureBox()
        Me.PictureBox2 = New System.Windows.Forms.PictureBox()
        Me.popuplib = New Syncfusion.Windows.Forms.PopupControlContainer(Me.components)
        Me.tsLib = New System.Windows.Forms.ToolStrip()
        Me.TableLayoutPanel1.SuspendLayout()
        Me.Panel1.SuspendLayout()
        Me.TableLayoutPanel2.SuspendLayout()
        CType(Me.pbAll, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox3, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.pbAdd, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.pbImport, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.pbPL, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TableLayoutPanel3.SuspendLayout()
        CType(Me.pblib, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel2.SuspendLayout()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox2, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.popuplib.SuspendLayout()
        Me.SuspendLayout()
        '
        'TableLayoutPanel1
        '
        resources.ApplyResources(Me.TableLayoutPanel1, "TableLayoutPanel1")
        Me.TableLayoutPanel1.Controls.Add(Me.OK_Button, 0, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.Cancel_Button, 1, 0)
        Me.TableLayoutPanel1.Name = "TableLayoutPanel1"
        '
        'OK_Button
        '
        resources.ApplyResources(Me.OK_Button, "OK_Button")
        Me.OK_Button.Name = "OK_Button"
        '
        'Cancel_Button
        '
        resources.ApplyResources(Me.Cancel_Button, "Cancel_Button")
        Me.Cancel_Button.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Cancel_Button.Name = "Cancel_Button"
        '
        'chkShow
        '
        resources.ApplyResources(Me.chkShow, "chkShow")
        Me.chkShow.Checked = True
        Me.chkShow.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkShow.Name = "chkShow"
        Me.chkShow.UseVisualStyleBackColor = True
        '
        'll5
        '
        resources.ApplyResources(Me.ll5, "ll5")
        Me.ll5.Name = "ll5"
        Me.ll5.TabStop = True
        '
        'll3
        '
        resources.ApplyResources(Me.ll3, "ll3")
        Me.ll3.Name = "ll3"
        Me.ll3.TabStop = True
        '
        'll2
        '
        resources.ApplyResources(Me.ll2, "ll2")
        Me.ll2.Name = "ll2"
        Me.ll2.TabStop = True
        '
        'll1
        '
        resources.ApplyResources(Me.ll1, "ll1")
        Me.ll1.Name = "ll1"
        Me.ll1.TabStop = True
        '
        'lblTitle
        '
        resources.ApplyResources(Me.lblTitle, "lblTitle")
        Me.lblTitle.ForeColor = System.Drawing.Color.SteelBlue
        Me.lblTitle.Name = "lblTitle"
        '
        'Label2
        '
        Me.Label2.BackColor = System.Drawing.Color.Transparent
        Me.Label2.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        resources.ApplyResources(Me.Label2, "Label2")
        Me.Label2.ForeColor = System.Drawing.Color.Navy
        Me.Label2.Name = "Label2"
        '
        'Label7
        '
        resources.ApplyResources(Me.Label7, "Label7")
        Me.Label7.ForeColor = System.Drawing.Color.Navy
        Me.Label7.Name = "Label7"
        '
        'Panel1
        '
        resources.ApplyResources(Me.Panel1, "Panel1")
        Me.Panel1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Panel1.Controls.Add(Me.TableLayoutPanel2)
        Me.Panel1.Controls.Add(Me.Panel2)
        Me.Panel1.Name = "Panel1"
        '
        'TableLayoutPanel2
        '
        resources.ApplyResources(Me.TableLayoutPanel2, "TableLayoutPanel2")
        Me.TableLayoutPanel2.Controls.Add(Me.pbAll, 0, 0)
        Me.TableLayoutPanel2.Controls.Add(Me.LinkLabel2, 4, 1)
        Me.TableLayoutPanel2.Controls.Add(Me.PictureBox3, 4, 0)
        Me.TableLayoutPanel2.Controls.Add(Me.pbAdd, 1, 0)
        Me.TableLayoutPanel2.Controls.Add(Me.ll2, 1, 1)
        Me.TableLayoutPanel2.Controls.Add(Me.ll5, 3, 1)
        Me.TableLayoutPanel2.Controls.Add(Me.pbImport, 3, 0)
        Me.TableLayoutPanel2.Controls.Add(Me.ll3, 2, 1)
        Me.TableLayoutPanel2.Controls.Add(Me.pbPL, 2, 0)
        Me.TableLayoutPanel2.Controls.Add(Me.TableLayoutPanel3, 0, 1)
        Me.TableLayoutPanel2.Name = "TableLayoutPanel2"
        '
        'pbAll
        '
        resources.ApplyResources(Me.pbAll, "pbAll")
        Me.pbAll.Cursor = System.Windows.Forms.Cursors.Hand
        Me.pbAll.Image = My.Resources.Resources.all_song2_blue1_128
        Me.pbAll.Name = "pbAll"
        Me.pbAll.TabStop = False
        Me.ToolTip1.SetToolTip(Me.pbAll, resources.GetString("pbAll.ToolTip"))
        '
        'LinkLabel2
        '
        resources.ApplyResources(Me.LinkLabel2, "LinkLabel2")
        Me.LinkLabel2.Name = "LinkLabel2"
        Me.LinkLabel2.TabStop = True
        '
        'PictureBox3
        '
        resources.ApplyResources(Me.PictureBox3, "PictureBox3")
        Me.PictureBox3.Cursor = System.Windows.Forms.Cursors.Hand
        Me.PictureBox3.Name = "PictureBox3"
        Me.PictureBox3.TabStop = False
        Me.ToolTip1.SetToolTip(Me.PictureBox3, resources.GetString("PictureBox3.ToolTip"))
        '
        'pbAdd
        '
        resources.ApplyResources(Me.pbAdd, "pbAdd")
        Me.pbAdd.Cursor = System.Windows.Forms.Cursors.Hand
        Me.pbAdd.Image = My.Resources.Resources.add_song_blue1_128
        Me.pbAdd.Name = "pbAdd"
        Me.pbAdd.TabStop = False
        Me.ToolTip1.SetToolTip(Me.pbAdd, resources.GetString("pbAdd.ToolTip"))
        '
        'pbImport
        '
        resources.ApplyResources(Me.pbImport, "pbImport")
        Me.pbImport.Cursor = System.Windows.Forms.Cursors.Hand
        Me.pbImport.Name = "pbImport"
        Me.pbImport.TabStop = False
        Me.ToolTip1.SetToolTip(Me.pbImport, resources.GetString("pbImport.ToolTip"))
        '
        'pbPL
        '
        resources.ApplyResources(Me.pbPL, "pbPL")
        Me.pbPL.Cursor = System.Windows.Forms.Cursors.Hand
        Me.pbPL.Image = My.Resources.Resources.playlist_128
        Me.pbPL.Name = "pbPL"
        Me.pbPL.TabStop = False
        Me.ToolTip1.SetToolTip(Me.pbPL, resources.GetString("pbPL.ToolTip"))
        '
        'TableLayoutPanel3
        '
        resources.ApplyResources(Me.TableLayoutPanel3, "TableLayoutPanel3")
        Me.TableLayoutPanel3.Controls.Add(Me.ll1, 0, 0)
        Me.TableLayoutPanel3.Controls.Add(Me.pblib, 1, 0)
        Me.TableLayoutPanel3.Name = "TableLayoutPanel3"
        '
        'pblib
        '
        resources.ApplyResources(Me.pblib, "pblib")
        Me.pblib.Cursor = System.Windows.Forms.Cursors.Hand
        Me.pblib.Name = "pblib"
        Me.pblib.TabStop = False
        '
        'Panel2
        '
        Me.Panel2.BackColor = System.Drawing.Color.SteelBlue
        resources.ApplyResources(Me.Panel2, "Panel2")
        Me.Panel2.Controls.Add(Me.Label2)
        Me.Panel2.Name = "Panel2"
        '
        'lblCopy
        '
        resources.ApplyResources(Me.lblCopy, "lblCopy")
        Me.lblCopy.Cursor = System.Windows.Forms.Cursors.Hand
        Me.lblCopy.Name = "lblCopy"
        '
        'PictureBox1
        '
        resources.ApplyResources(Me.PictureBox1, "PictureBox1")
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.TabStop = False
        '
        'PictureBox2
        '
        resources.ApplyResources(Me.PictureBox2, "PictureBox2")
        Me.PictureBox2.Name = "PictureBox2"
        Me.PictureBox2.TabStop = False
        '
        'popuplib
        '
        resources.ApplyResources(Me.popuplib, "popuplib")
        Me.popuplib.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.popuplib.Controls.Add(Me.tsLib)
        Me.popuplib.Name = "popuplib"
        '
        'tsLib
        '
        Me.tsLib.CanOverflow = False
        resources.ApplyResources(Me.tsLib, "tsLib")
        Me.tsLib.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.tsLib.ImageScalingSize = New System.Drawing.Size(24, 24)
        Me.tsLib.LayoutStyle = System.Windows.Forms.ToolStripLayoutStyle.VerticalStackWithOverflow
        Me.tsLib.Name = "tsLib"
        '
        'StartGuide
        '
        Me.AcceptButton = Me.OK_Button
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.White
        Me.CancelButton = Me.Cancel_Button
        Me.Controls.Add(Me.popuplib)
        Me.Controls.Add(Me.PictureBox2)
        Me.Controls.Add(Me.lblCopy)
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.Label7)
        Me.Controls.Add(Me.lblTitle)
        Me.Controls.Add(Me.TableLayoutPanel1)
        Me.Controls.Add(Me.chkShow)
        Me.Controls.Add(Me.PictureBox1)
        Me.DoubleBuffered = True
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "StartGuide"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.TopMost = True
        Me.TableLayoutPanel1.ResumeLayout(False)
        Me.TableLayoutPanel1.PerformLayout()
        Me.Panel1.ResumeLayout(False)
        Me.TableLayoutPanel2.ResumeLayout(False)
        Me.TableLayoutPanel2.PerformLayout()
        CType(Me.pbAll, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox3, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.pbAdd, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.pbImport, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.pbPL, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TableLayoutPanel3.ResumeLayout(False)
        Me.TableLayoutPanel3.PerformLayout()
        CType(Me.pblib, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel2.ResumeLayout(False)
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox2, System.ComponentModel.ISupportInitialize).EndInit()
        Me.popuplib.ResumeLayout(False)
        Me.popuplib.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents TableLayoutPanel1 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents OK_Button As System.Windows.Forms.Button
    Friend WithEvents Cancel_Button As System.Windows.Forms.Button
    Friend WithEvents chkShow As System.Windows.Forms.CheckBox
    Friend WithEvents ll1 As System.Windows.Forms.LinkLabel
    Friend WithEvents ll2 As System.Windows.Forms.LinkLabel
    Friend WithEvents ll5 As System.Windows.Forms.LinkLabel
    Friend WithEvents ll3 As System.Windows.Forms.LinkLabel
    Friend WithEvents lblTitle As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents pbAll As System.Windows.Forms.PictureBox
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    Friend WithEvents pbPL As System.Windows.Forms.PictureBox
    Friend WithEvents pbImport As System.Windows.Forms.PictureBox
    Friend WithEvents PictureBox3 As System.Windows.Forms.PictureBox
    Friend WithEvents LinkLabel2 As System.Windows.Forms.LinkLabel
    Friend WithEvents lblCopy As System.Windows.Forms.Label
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
    Friend WithEvents pbAdd As System.Windows.Forms.PictureBox
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Friend WithEvents PictureBox2 As System.Windows.Forms.PictureBox
    Friend WithEvents TableLayoutPanel2 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents TableLayoutPanel3 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents pblib As System.Windows.Forms.PictureBox
    Friend WithEvents popuplib As Syncfusion.Windows.Forms.PopupControlContainer
    Friend WithEvents tsLib As System.Windows.Forms.ToolStrip

End Class

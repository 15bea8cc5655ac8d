<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class SongEditor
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(SongEditor))
        Me.SplitContainer1 = New System.Windows.Forms.SplitContainer()
        Me.TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel()
        Me.gbDisplay = New System.Windows.Forms.GroupBox()
        Me.TableLayoutPanel3 = New System.Windows.Forms.TableLayoutPanel()
        Me.rbChords = New System.Windows.Forms.RadioButton()
        Me.cbappschords = New System.Windows.Forms.ComboBox()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.rbMusic = New System.Windows.Forms.RadioButton()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.rbBoth = New System.Windows.Forms.RadioButton()
        Me.cbappsmusic = New System.Windows.Forms.ComboBox()
        Me.cbappsboth = New System.Windows.Forms.ComboBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Button1 = New System.Windows.Forms.Button()
        Me.tvSelect = New System.Windows.Forms.TreeView()
        Me.gbLanguage = New System.Windows.Forms.GroupBox()
        Me.cbaLang = New System.Windows.Forms.ComboBox()
        Me.TableLayoutPanel2 = New System.Windows.Forms.TableLayoutPanel()
        Me.btnSave = New System.Windows.Forms.Button()
        Me.btnCancel = New System.Windows.Forms.Button()
        Me.pnlContainer = New System.Windows.Forms.Panel()
        Me.ImageList1 = New System.Windows.Forms.ImageList(Me.components)
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.Panel2 = New System.Windows.Forms.Panel()
        Me.Panel3 = New System.Windows.Forms.Panel()
        Me.Panel4 = New System.Windows.Forms.Panel()
        CType(Me.SplitContainer1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SplitContainer1.Panel1.SuspendLayout()
        Me.SplitContainer1.Panel2.SuspendLayout()
        Me.SplitContainer1.SuspendLayout()
        Me.TableLayoutPanel1.SuspendLayout()
        Me.gbDisplay.SuspendLayout()
        Me.TableLayoutPanel3.SuspendLayout()
        Me.gbLanguage.SuspendLayout()
        Me.TableLayoutPanel2.SuspendLayout()
        Me.Panel1.SuspendLayout()
        Me.Panel2.SuspendLayout()
        Me.Panel3.SuspendLayout()
        Me.Panel4.SuspendLayout()
        Me.SuspendLayout()
        '
        'SplitContainer1
        '
        Me.SplitContainer1.BackColor = System.Drawing.Color.Transparent
        resources.ApplyResources(Me.SplitContainer1, "SplitContainer1")
        Me.SplitContainer1.FixedPanel = System.Windows.Forms.FixedPanel.Panel1
        Me.SplitContainer1.Name = "SplitContainer1"
        '
        'SplitContainer1.Panel1
        '
        Me.SplitContainer1.Panel1.BackgroundImage = My.Resources.Resources.silver
        resources.ApplyResources(Me.SplitContainer1.Panel1, "SplitContainer1.Panel1")
        Me.SplitContainer1.Panel1.Controls.Add(Me.TableLayoutPanel1)
        '
        'SplitContainer1.Panel2
        '
        Me.SplitContainer1.Panel2.BackColor = System.Drawing.Color.Transparent
        resources.ApplyResources(Me.SplitContainer1.Panel2, "SplitContainer1.Panel2")
        Me.SplitContainer1.Panel2.Controls.Add(Me.pnlContainer)
        '
        'TableLayoutPanel1
        '
        Me.TableLayoutPanel1.BackColor = System.Drawing.Color.Transparent
        resources.ApplyResources(Me.TableLayoutPanel1, "TableLayoutPanel1")
        Me.TableLayoutPanel1.Controls.Add(Me.gbDisplay, 0, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.tvSelect, 0, 2)
        Me.TableLayoutPanel1.Controls.Add(Me.gbLanguage, 0, 1)
        Me.TableLayoutPanel1.Controls.Add(Me.TableLayoutPanel2, 0, 3)
        Me.TableLayoutPanel1.Name = "TableLayoutPanel1"
        '
        'gbDisplay
        '
        resources.ApplyResources(Me.gbDisplay, "gbDisplay")
        Me.gbDisplay.Controls.Add(Me.TableLayoutPanel3)
        Me.gbDisplay.Controls.Add(Me.Label2)
        Me.gbDisplay.Controls.Add(Me.Button1)
        Me.gbDisplay.Name = "gbDisplay"
        Me.gbDisplay.TabStop = False
        '
        'TableLayoutPanel3
        '
        resources.ApplyResources(Me.TableLayoutPanel3, "TableLayoutPanel3")
        Me.TableLayoutPanel3.Controls.Add(Me.rbChords, 0, 0)
        Me.TableLayoutPanel3.Controls.Add(Me.Label8, 0, 4)
        Me.TableLayoutPanel3.Controls.Add(Me.rbMusic, 0, 1)
        Me.TableLayoutPanel3.Controls.Add(Me.Label9, 0, 3)
        Me.TableLayoutPanel3.Controls.Add(Me.rbBoth, 0, 2)
        Me.TableLayoutPanel3.Controls.Add(Me.Panel2, 1, 0)
        Me.TableLayoutPanel3.Controls.Add(Me.Panel3, 1, 1)
        Me.TableLayoutPanel3.Controls.Add(Me.Panel4, 1, 2)
        Me.TableLayoutPanel3.Name = "TableLayoutPanel3"
        '
        'rbChords
        '
        resources.ApplyResources(Me.rbChords, "rbChords")
        Me.rbChords.Checked = True
        Me.rbChords.Name = "rbChords"
        Me.rbChords.TabStop = True
        Me.rbChords.UseVisualStyleBackColor = True
        '
        'cbappschords
        '
        Me.cbappschords.BackColor = System.Drawing.SystemColors.Window
        Me.cbappschords.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        resources.ApplyResources(Me.cbappschords, "cbappschords")
        Me.cbappschords.FormattingEnabled = True
        Me.cbappschords.Name = "cbappschords"
        '
        'Label8
        '
        resources.ApplyResources(Me.Label8, "Label8")
        Me.Label8.BackColor = System.Drawing.Color.Transparent
        Me.TableLayoutPanel3.SetColumnSpan(Me.Label8, 2)
        Me.Label8.ForeColor = System.Drawing.Color.Navy
        Me.Label8.Name = "Label8"
        '
        'rbMusic
        '
        resources.ApplyResources(Me.rbMusic, "rbMusic")
        Me.rbMusic.Name = "rbMusic"
        Me.rbMusic.UseVisualStyleBackColor = True
        '
        'Label9
        '
        resources.ApplyResources(Me.Label9, "Label9")
        Me.Label9.BackColor = System.Drawing.Color.Transparent
        Me.TableLayoutPanel3.SetColumnSpan(Me.Label9, 2)
        Me.Label9.ForeColor = System.Drawing.Color.Navy
        Me.Label9.Name = "Label9"
        '
        'rbBoth
        '
        resources.ApplyResources(Me.rbBoth, "rbBoth")
        Me.rbBoth.BackColor = System.Drawing.Color.Transparent
        Me.rbBoth.Name = "rbBoth"
        Me.rbBoth.UseVisualStyleBackColor = False
        '
        'cbappsmusic
        '
        Me.cbappsmusic.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        resources.ApplyResources(Me.cbappsmusic, "cbappsmusic")
        Me.cbappsmusic.FormattingEnabled = True
        Me.cbappsmusic.Name = "cbappsmusic"
        '
        'cbappsboth
        '
        Me.cbappsboth.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        resources.ApplyResources(Me.cbappsboth, "cbappsboth")
        Me.cbappsboth.FormattingEnabled = True
        Me.cbappsboth.Name = "cbappsboth"
        '
        'Label2
        '
        resources.ApplyResources(Me.Label2, "Label2")
        Me.Label2.BackColor = System.Drawing.Color.Transparent
        Me.Label2.ForeColor = System.Drawing.Color.Navy
        Me.Label2.Name = "Label2"
        '
        'Button1
        '
        resources.ApplyResources(Me.Button1, "Button1")
        Me.Button1.Image = My.Resources.Resources.fullscreen_16
        Me.Button1.Name = "Button1"
        Me.Button1.UseVisualStyleBackColor = True
        '
        'tvSelect
        '
        resources.ApplyResources(Me.tvSelect, "tvSelect")
        Me.tvSelect.FullRowSelect = True
        Me.tvSelect.HideSelection = False
        Me.tvSelect.HotTracking = True
        Me.tvSelect.ItemHeight = 28
        Me.tvSelect.Name = "tvSelect"
        Me.tvSelect.Nodes.AddRange(New System.Windows.Forms.TreeNode() {CType(resources.GetObject("tvSelect.Nodes"), System.Windows.Forms.TreeNode), CType(resources.GetObject("tvSelect.Nodes1"), System.Windows.Forms.TreeNode), CType(resources.GetObject("tvSelect.Nodes2"), System.Windows.Forms.TreeNode), CType(resources.GetObject("tvSelect.Nodes3"), System.Windows.Forms.TreeNode)})
        Me.tvSelect.ShowLines = False
        '
        'gbLanguage
        '
        resources.ApplyResources(Me.gbLanguage, "gbLanguage")
        Me.gbLanguage.Controls.Add(Me.cbaLang)
        Me.gbLanguage.Name = "gbLanguage"
        Me.gbLanguage.TabStop = False
        '
        'cbaLang
        '
        resources.ApplyResources(Me.cbaLang, "cbaLang")
        Me.cbaLang.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbaLang.FormattingEnabled = True
        Me.cbaLang.Name = "cbaLang"
        '
        'TableLayoutPanel2
        '
        resources.ApplyResources(Me.TableLayoutPanel2, "TableLayoutPanel2")
        Me.TableLayoutPanel2.Controls.Add(Me.btnSave, 0, 0)
        Me.TableLayoutPanel2.Controls.Add(Me.btnCancel, 1, 0)
        Me.TableLayoutPanel2.Name = "TableLayoutPanel2"
        '
        'btnSave
        '
        resources.ApplyResources(Me.btnSave, "btnSave")
        Me.btnSave.Image = My.Resources.Resources.save2_16
        Me.btnSave.Name = "btnSave"
        Me.btnSave.UseVisualStyleBackColor = True
        '
        'btnCancel
        '
        resources.ApplyResources(Me.btnCancel, "btnCancel")
        Me.btnCancel.Image = My.Resources.Resources.cross
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.UseVisualStyleBackColor = True
        '
        'pnlContainer
        '
        Me.pnlContainer.BackColor = System.Drawing.Color.Transparent
        Me.pnlContainer.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        resources.ApplyResources(Me.pnlContainer, "pnlContainer")
        Me.pnlContainer.Name = "pnlContainer"
        '
        'ImageList1
        '
        Me.ImageList1.ImageStream = CType(resources.GetObject("ImageList1.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ImageList1.TransparentColor = System.Drawing.Color.Transparent
        Me.ImageList1.Images.SetKeyName(0, "silver.jpg")
        '
        'Panel1
        '
        resources.ApplyResources(Me.Panel1, "Panel1")
        Me.Panel1.Controls.Add(Me.SplitContainer1)
        Me.Panel1.Name = "Panel1"
        '
        'Panel2
        '
        resources.ApplyResources(Me.Panel2, "Panel2")
        Me.Panel2.Controls.Add(Me.cbappschords)
        Me.Panel2.Name = "Panel2"
        '
        'Panel3
        '
        resources.ApplyResources(Me.Panel3, "Panel3")
        Me.Panel3.Controls.Add(Me.cbappsmusic)
        Me.Panel3.Name = "Panel3"
        '
        'Panel4
        '
        resources.ApplyResources(Me.Panel4, "Panel4")
        Me.Panel4.Controls.Add(Me.cbappsboth)
        Me.Panel4.Name = "Panel4"
        '
        'SongEditor
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.White
        Me.Controls.Add(Me.Panel1)
        Me.KeyPreview = True
        Me.Name = "SongEditor"
        Me.SplitContainer1.Panel1.ResumeLayout(False)
        Me.SplitContainer1.Panel2.ResumeLayout(False)
        CType(Me.SplitContainer1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainer1.ResumeLayout(False)
        Me.TableLayoutPanel1.ResumeLayout(False)
        Me.TableLayoutPanel1.PerformLayout()
        Me.gbDisplay.ResumeLayout(False)
        Me.gbDisplay.PerformLayout()
        Me.TableLayoutPanel3.ResumeLayout(False)
        Me.TableLayoutPanel3.PerformLayout()
        Me.gbLanguage.ResumeLayout(False)
        Me.TableLayoutPanel2.ResumeLayout(False)
        Me.Panel1.ResumeLayout(False)
        Me.Panel2.ResumeLayout(False)
        Me.Panel3.ResumeLayout(False)
        Me.Panel4.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents SplitContainer1 As System.Windows.Forms.SplitContainer
    Friend WithEvents gbDisplay As System.Windows.Forms.GroupBox

    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents rbBoth As System.Windows.Forms.RadioButton
    Friend WithEvents rbMusic As System.Windows.Forms.RadioButton
    Friend WithEvents rbChords As System.Windows.Forms.RadioButton
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents ImageList1 As System.Windows.Forms.ImageList
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents TableLayoutPanel1 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents pnlContainer As System.Windows.Forms.Panel
    Friend WithEvents gbLanguage As GroupBox
    Friend WithEvents TableLayoutPanel2 As TableLayoutPanel
    Friend WithEvents btnSave As Button
    Friend WithEvents btnCancel As Button
    Friend WithEvents tvSelect As TreeView
    Friend WithEvents cbaLang As ComboBox
    Friend WithEvents TableLayoutPanel3 As TableLayoutPanel
    Friend WithEvents cbappschords As ComboBox
    Friend WithEvents cbappsmusic As ComboBox
    Friend WithEvents cbappsboth As ComboBox
    Friend WithEvents Panel2 As Panel
    Friend WithEvents Panel3 As Panel
    Friend WithEvents Panel4 As Panel
End Class

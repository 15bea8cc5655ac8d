<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FindSong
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FindSong))
        Me.TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel()
        Me.lblDetails = New System.Windows.Forms.Label()
        Me.tball = New System.Windows.Forms.TextBox()
        Me.lblDesc = New System.Windows.Forms.Label()
        Me.btnAddPL = New System.Windows.Forms.Button()
        Me.Cancel_Button = New System.Windows.Forms.Button()
        Me.lbList = New System.Windows.Forms.ListBox()
        Me.TableLayoutPanel1.SuspendLayout()
        Me.SuspendLayout()
        '
        'TableLayoutPanel1
        '
        resources.ApplyResources(Me.TableLayoutPanel1, "TableLayoutPanel1")
        Me.TableLayoutPanel1.Controls.Add(Me.lblDetails, 0, 3)
        Me.TableLayoutPanel1.Controls.Add(Me.tball, 0, 1)
        Me.TableLayoutPanel1.Controls.Add(Me.lblDesc, 0, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.btnAddPL, 0, 4)
        Me.TableLayoutPanel1.Controls.Add(Me.Cancel_Button, 2, 4)
        Me.TableLayoutPanel1.Controls.Add(Me.lbList, 0, 2)
        Me.TableLayoutPanel1.Name = "TableLayoutPanel1"
        '
        'lblDetails
        '
        resources.ApplyResources(Me.lblDetails, "lblDetails")
        Me.TableLayoutPanel1.SetColumnSpan(Me.lblDetails, 3)
        Me.lblDetails.Name = "lblDetails"
        '
        'tball
        '
        resources.ApplyResources(Me.tball, "tball")
        Me.TableLayoutPanel1.SetColumnSpan(Me.tball, 3)
        Me.tball.Name = "tball"
        '
        'lblDesc
        '
        resources.ApplyResources(Me.lblDesc, "lblDesc")
        Me.TableLayoutPanel1.SetColumnSpan(Me.lblDesc, 3)
        Me.lblDesc.Name = "lblDesc"
        '
        'btnAddPL
        '
        resources.ApplyResources(Me.btnAddPL, "btnAddPL")
        Me.btnAddPL.Name = "btnAddPL"
        '
        'Cancel_Button
        '
        resources.ApplyResources(Me.Cancel_Button, "Cancel_Button")
        Me.Cancel_Button.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Cancel_Button.Name = "Cancel_Button"
        Me.Cancel_Button.UseVisualStyleBackColor = True
        '
        'lbList
        '
        Me.TableLayoutPanel1.SetColumnSpan(Me.lbList, 3)
        resources.ApplyResources(Me.lbList, "lbList")
        Me.lbList.FormattingEnabled = True
        Me.lbList.Name = "lbList"
        '
        'FindSong
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.Cancel_Button
        Me.Controls.Add(Me.TableLayoutPanel1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.KeyPreview = True
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FindSong"
        Me.ShowInTaskbar = False
        Me.TableLayoutPanel1.ResumeLayout(False)
        Me.TableLayoutPanel1.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents TableLayoutPanel1 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents btnAddPL As System.Windows.Forms.Button
    Friend WithEvents lblDesc As System.Windows.Forms.Label
    Friend WithEvents lbList As System.Windows.Forms.ListBox
    Friend WithEvents lblDetails As System.Windows.Forms.Label
    Friend WithEvents tball As System.Windows.Forms.TextBox
    Friend WithEvents Cancel_Button As System.Windows.Forms.Button
End Class

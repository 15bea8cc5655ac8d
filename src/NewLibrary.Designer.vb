<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class NewLibrary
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(NewLibrary))
        Me.TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel()
        Me.OK_Button = New System.Windows.Forms.Button()
        Me.Cancel_Button = New System.Windows.Forms.Button()
        Me.llAddAuthor = New System.Windows.Forms.LinkLabel()
        Me.lbLibraries = New System.Windows.Forms.ListBox()
        Me.SongBookBindingSource = New System.Windows.Forms.BindingSource(Me.components)
        Me.VeldaRaDataSet = New JalriLin.VeldaRaDataSet()
        Me.tbSBno = New System.Windows.Forms.TextBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.SongBookTableAdapter = New JalriLin.VeldaRaDataSetTableAdapters.SongBookTableAdapter()
        Me.TableAdapterManager = New JalriLin.VeldaRaDataSetTableAdapters.TableAdapterManager()
        Me.TableLayoutPanel1.SuspendLayout()
        CType(Me.SongBookBindingSource, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.VeldaRaDataSet, System.ComponentModel.ISupportInitialize).BeginInit()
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
        'llAddAuthor
        '
        resources.ApplyResources(Me.llAddAuthor, "llAddAuthor")
        Me.llAddAuthor.Name = "llAddAuthor"
        Me.llAddAuthor.TabStop = True
        '
        'lbLibraries
        '
        resources.ApplyResources(Me.lbLibraries, "lbLibraries")
        Me.lbLibraries.DataSource = Me.SongBookBindingSource
        Me.lbLibraries.DisplayMember = "BookName"
        Me.lbLibraries.FormattingEnabled = True
        Me.lbLibraries.Name = "lbLibraries"
        Me.lbLibraries.ValueMember = "BookName"
        '
        'SongBookBindingSource
        '
        Me.SongBookBindingSource.DataMember = "SongBook"
        Me.SongBookBindingSource.DataSource = Me.VeldaRaDataSet
        '
        'VeldaRaDataSet
        '
        Me.VeldaRaDataSet.DataSetName = "VeldaRaDataSet"
        Me.VeldaRaDataSet.SchemaSerializationMode = System.Data.SchemaSerializationMode.IncludeSchema
        '
        'tbSBno
        '
        resources.ApplyResources(Me.tbSBno, "tbSBno")
        Me.tbSBno.Name = "tbSBno"
        '
        'Label1
        '
        resources.ApplyResources(Me.Label1, "Label1")
        Me.Label1.Name = "Label1"
        '
        'SongBookTableAdapter
        '
        Me.SongBookTableAdapter.ClearBeforeFill = True
        '
        'TableAdapterManager
        '
        Me.TableAdapterManager.AuthorTableAdapter = Nothing
        Me.TableAdapterManager.BackupDataSetBeforeUpdate = False
        Me.TableAdapterManager.PlaylistDetailsTableAdapter = Nothing
        Me.TableAdapterManager.PlaylistsTableAdapter = Nothing
        Me.TableAdapterManager.SBSongsTableAdapter = Nothing
        Me.TableAdapterManager.SongBookTableAdapter = Me.SongBookTableAdapter
        Me.TableAdapterManager.TopicsTableAdapter = Nothing
        Me.TableAdapterManager.UpdateOrder = JalriLin.VeldaRaDataSetTableAdapters.TableAdapterManager.UpdateOrderOption.InsertUpdateDelete
        '
        'NewLibrary
        '
        Me.AcceptButton = Me.OK_Button
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.Cancel_Button
        Me.Controls.Add(Me.lbLibraries)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.tbSBno)
        Me.Controls.Add(Me.llAddAuthor)
        Me.Controls.Add(Me.TableLayoutPanel1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.KeyPreview = True
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "NewLibrary"
        Me.ShowInTaskbar = False
        Me.TableLayoutPanel1.ResumeLayout(False)
        Me.TableLayoutPanel1.PerformLayout()
        CType(Me.SongBookBindingSource, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.VeldaRaDataSet, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents TableLayoutPanel1 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents OK_Button As System.Windows.Forms.Button
    Friend WithEvents Cancel_Button As System.Windows.Forms.Button
    Friend WithEvents llAddAuthor As System.Windows.Forms.LinkLabel
    Friend WithEvents lbLibraries As System.Windows.Forms.ListBox
    Friend WithEvents tbSBno As System.Windows.Forms.TextBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents VeldaRaDataSet As JalriLin.VeldaRaDataSet
    Friend WithEvents SongBookBindingSource As System.Windows.Forms.BindingSource
    Friend WithEvents SongBookTableAdapter As JalriLin.VeldaRaDataSetTableAdapters.SongBookTableAdapter
    Friend WithEvents TableAdapterManager As JalriLin.VeldaRaDataSetTableAdapters.TableAdapterManager
End Class

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class NewTopic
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(NewTopic))
        Me.TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel()
        Me.Cancel_Button = New System.Windows.Forms.Button()
        Me.OK_Button = New System.Windows.Forms.Button()
        Me.btnOK = New System.Windows.Forms.Button()
        Me.VeldaRaDataSet = New JalriLin.VeldaRaDataSet()
        Me.TopicsBindingSource = New System.Windows.Forms.BindingSource(Me.components)
        Me.TopicsTableAdapter = New JalriLin.VeldaRaDataSetTableAdapters.TopicsTableAdapter()
        Me.TopicsListBox = New System.Windows.Forms.ListBox()
        Me.llCat = New System.Windows.Forms.LinkLabel()
        Me.TableLayoutPanel1.SuspendLayout()
        CType(Me.VeldaRaDataSet, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.TopicsBindingSource, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'TableLayoutPanel1
        '
        resources.ApplyResources(Me.TableLayoutPanel1, "TableLayoutPanel1")
        Me.TableLayoutPanel1.Controls.Add(Me.Cancel_Button, 2, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.OK_Button, 1, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.btnOK, 0, 0)
        Me.TableLayoutPanel1.Name = "TableLayoutPanel1"
        '
        'Cancel_Button
        '
        resources.ApplyResources(Me.Cancel_Button, "Cancel_Button")
        Me.Cancel_Button.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Cancel_Button.Name = "Cancel_Button"
        '
        'OK_Button
        '
        resources.ApplyResources(Me.OK_Button, "OK_Button")
        Me.OK_Button.Name = "OK_Button"
        '
        'btnOK
        '
        resources.ApplyResources(Me.btnOK, "btnOK")
        Me.btnOK.Name = "btnOK"
        Me.btnOK.UseVisualStyleBackColor = True
        '
        'VeldaRaDataSet
        '
        Me.VeldaRaDataSet.DataSetName = "VeldaRaDataSet"
        Me.VeldaRaDataSet.EnforceConstraints = False
        Me.VeldaRaDataSet.SchemaSerializationMode = System.Data.SchemaSerializationMode.IncludeSchema
        '
        'TopicsBindingSource
        '
        Me.TopicsBindingSource.DataMember = "Topics"
        Me.TopicsBindingSource.DataSource = Me.VeldaRaDataSet
        '
        'TopicsTableAdapter
        '
        Me.TopicsTableAdapter.ClearBeforeFill = True
        '
        'TopicsListBox
        '
        resources.ApplyResources(Me.TopicsListBox, "TopicsListBox")
        Me.TopicsListBox.DataSource = Me.TopicsBindingSource
        Me.TopicsListBox.DisplayMember = "Topic"
        Me.TopicsListBox.Name = "TopicsListBox"
        Me.TopicsListBox.ValueMember = "TopicID"
        '
        'llCat
        '
        resources.ApplyResources(Me.llCat, "llCat")
        Me.llCat.Name = "llCat"
        Me.llCat.TabStop = True
        '
        'NewTopic
        '
        Me.AcceptButton = Me.btnOK
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.Cancel_Button
        Me.Controls.Add(Me.llCat)
        Me.Controls.Add(Me.TopicsListBox)
        Me.Controls.Add(Me.TableLayoutPanel1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "NewTopic"
        Me.ShowInTaskbar = False
        Me.TableLayoutPanel1.ResumeLayout(False)
        Me.TableLayoutPanel1.PerformLayout()
        CType(Me.VeldaRaDataSet, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.TopicsBindingSource, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents TableLayoutPanel1 As TableLayoutPanel
    Friend WithEvents OK_Button As Button
    Friend WithEvents Cancel_Button As Button
    Friend WithEvents VeldaRaDataSet As JalriLin.VeldaRaDataSet
    Friend WithEvents TopicsBindingSource As BindingSource
    Friend WithEvents TopicsTableAdapter As JalriLin.VeldaRaDataSetTableAdapters.TopicsTableAdapter
    Friend WithEvents TopicsListBox As ListBox
    Friend WithEvents llCat As LinkLabel
    Friend WithEvents btnOK As Button
End Class

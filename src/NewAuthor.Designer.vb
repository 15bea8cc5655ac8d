<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class NewAuthor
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(NewAuthor))
        Me.TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel()
        Me.Cancel_Button = New System.Windows.Forms.Button()
        Me.OK_Button = New System.Windows.Forms.Button()
        Me.btnOK = New System.Windows.Forms.Button()
        Me.llAddAuthor = New System.Windows.Forms.LinkLabel()
        Me.lbAuthors = New System.Windows.Forms.ListBox()
        Me.AllAuthorsBindingSource = New System.Windows.Forms.BindingSource(Me.components)
        Me.RptDataSet = New JalriLin.RptDataSet()
        Me.tbAuthor = New System.Windows.Forms.TextBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.AllAuthorsTableAdapter = New JalriLin.RptDataSetTableAdapters.allAuthorsTableAdapter()
        Me.TableLayoutPanel1.SuspendLayout()
        CType(Me.AllAuthorsBindingSource, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.RptDataSet, System.ComponentModel.ISupportInitialize).BeginInit()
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
        'llAddAuthor
        '
        resources.ApplyResources(Me.llAddAuthor, "llAddAuthor")
        Me.llAddAuthor.Name = "llAddAuthor"
        Me.llAddAuthor.TabStop = True
        '
        'lbAuthors
        '
        Me.lbAuthors.DataSource = Me.AllAuthorsBindingSource
        Me.lbAuthors.DisplayMember = "Authorname"
        Me.lbAuthors.FormattingEnabled = True
        resources.ApplyResources(Me.lbAuthors, "lbAuthors")
        Me.lbAuthors.Name = "lbAuthors"
        Me.lbAuthors.ValueMember = "AuthorID"
        '
        'AllAuthorsBindingSource
        '
        Me.AllAuthorsBindingSource.DataMember = "allAuthors"
        Me.AllAuthorsBindingSource.DataSource = Me.RptDataSet
        '
        'RptDataSet
        '
        Me.RptDataSet.DataSetName = "RptDataSet"
        Me.RptDataSet.SchemaSerializationMode = System.Data.SchemaSerializationMode.IncludeSchema
        '
        'tbAuthor
        '
        resources.ApplyResources(Me.tbAuthor, "tbAuthor")
        Me.tbAuthor.Name = "tbAuthor"
        '
        'Label1
        '
        resources.ApplyResources(Me.Label1, "Label1")
        Me.Label1.Name = "Label1"
        '
        'AllAuthorsTableAdapter
        '
        Me.AllAuthorsTableAdapter.ClearBeforeFill = True
        '
        'NewAuthor
        '
        Me.AcceptButton = Me.btnOK
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.Cancel_Button
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.tbAuthor)
        Me.Controls.Add(Me.lbAuthors)
        Me.Controls.Add(Me.llAddAuthor)
        Me.Controls.Add(Me.TableLayoutPanel1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.KeyPreview = True
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "NewAuthor"
        Me.ShowInTaskbar = False
        Me.TableLayoutPanel1.ResumeLayout(False)
        Me.TableLayoutPanel1.PerformLayout()
        CType(Me.AllAuthorsBindingSource, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.RptDataSet, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents TableLayoutPanel1 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents OK_Button As System.Windows.Forms.Button
    Friend WithEvents Cancel_Button As System.Windows.Forms.Button
    Friend WithEvents llAddAuthor As LinkLabel
    Friend WithEvents lbAuthors As ListBox
    Friend WithEvents tbAuthor As TextBox
    Friend WithEvents Label1 As Label
    Friend WithEvents RptDataSet As JalriLin.RptDataSet
    Friend WithEvents AllAuthorsBindingSource As BindingSource
    Friend WithEvents AllAuthorsTableAdapter As JalriLin.RptDataSetTableAdapters.allAuthorsTableAdapter
    Friend WithEvents btnOK As Button
End Class

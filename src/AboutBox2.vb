''' <summary>
''' Fills the about box on load from the application's assembly info, and shows the database file in
''' use from dbConnections.curDBase.
''' </summary>
Public NotInheritable Class AboutBox2

    Private Sub AboutBox2_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.Text = "About " & My.Application.Info.Title
        lblProduct.Text = My.Application.Info.Title
        lblVersion.Text = "Version " & My.Application.Info.Version.ToString
        lblCopyright.Text = My.Application.Info.Copyright
        lblDatabase.Text = dbConnections.curDBase
    End Sub
End Class

''' <summary>
''' Shows a help dialog whose text box holds either RTF markup or plain text, with an optional link
''' label below it. The constructor keeps the label's URL in strURL, and clicking the label passes
''' that URL to PMProdetails.PMSoftwareLink.
''' </summary>
Public Class QuickHelp
    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Me.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub
    Private Sub Cancel_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancel_Button.Click
        Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub
    Dim strURL As String = ""
    Public Sub New(strText As String, strfname As String, llText As String, llURL As String, showvideo As Boolean)

        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        If strfname <> "" Then
            ' A non-empty strfname is loaded as RTF markup itself, not read as a file, and strText
            ' is then ignored.
            rtb.Rtf = strfname
        Else
            rtb.Text = strText
        End If
        ' An empty URL hides the label. Otherwise the label shows llText, or the URL when llText
        ' is empty, and carries the film image only when showvideo is True.
        If llURL = "" Then
            llVideo.Visible = False
        Else
            strURL = llURL
            llVideo.Visible = True
            If llText = "" Then
                llVideo.Text = llURL
            Else
                llVideo.Text = llText
            End If
            If showvideo Then
                llVideo.Image = My.Resources.film
            Else
                llVideo.Image = Nothing
            End If
        End If

    End Sub

    Private Sub llVideo_Click(sender As Object, e As EventArgs) Handles llVideo.Click
        If strURL <> "" Then
            PMProdetails.PMSoftwareLink(strURL)
        End If
    End Sub
End Class

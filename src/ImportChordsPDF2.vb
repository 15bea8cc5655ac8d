''' <summary>
''' Text of a PDF for the chord or lyrics editor, read through GdPicturePDF: one page or all of
''' them, tabs turned into spacing spaces. The text may be corrected in rtbText; OK hands it back.
''' </summary>
Public Class ImportChordsPDF2
    Public intLanguage As Integer
    Private ReadOnly pdf As New GdPicture14.GdPicturePDF
    Private ReadOnly intSpacing As Integer
    Private ReadOnly strFile As String

    Public Sub New(ByVal fileName As String, ByVal spacing As Integer)
        InitializeComponent()
        strFile = fileName
        intSpacing = spacing
        If pdf.LoadFromFile(fileName, False) = GdPicture14.GdPictureStatus.OK Then
            nudPage.Maximum = Math.Max(1, pdf.GetPageCount)
            lblCount.Text = "/ " & pdf.GetPageCount.ToString
            showText()
        End If
    End Sub

    Private Sub ImportChordsPDF2_Shown(sender As Object, e As EventArgs) Handles MyBase.Shown
        If pdf.GetPageCount < 1 Then
            GlobalVar.ShowMessageBox(LanguageStrings.getLangMessage("VeldaRa cannot find the file ") & strFile, LanguageStrings.getLangMessage("Error"))
            Close()
        End If
    End Sub

    Private Sub showText()
        Dim sb As New System.Text.StringBuilder
        Dim lastPage As Integer = If(chkAll.Checked, pdf.GetPageCount, CInt(nudPage.Value))
        For p As Integer = If(chkAll.Checked, 1, CInt(nudPage.Value)) To lastPage
            If pdf.SelectPage(p) = GdPicture14.GdPictureStatus.OK Then sb.Append(pdf.GetPageText())
        Next
        rtbText.Text = Replace(Replace(sb.ToString, vbFormFeed, vbLf), vbTab, Space(intSpacing))
    End Sub

    Private Sub nudPage_ValueChanged(sender As Object, e As EventArgs) Handles nudPage.ValueChanged, chkAll.CheckedChanged
        nudPage.Enabled = Not chkAll.Checked
        If strFile IsNot Nothing Then showText()
    End Sub

    Private Sub OK_Button_Click(sender As Object, e As EventArgs) Handles OK_Button.Click
        DialogResult = DialogResult.OK
        Close()
    End Sub
End Class

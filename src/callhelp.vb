''' <summary>
''' Opens the QuickHelp dialog modally, either with fixed translated text and a support-centre link
''' or with caller-supplied text, link and flag.
''' </summary>
Module callhelp
    Public Sub generalhelp()
        Dim strTmp As String = LanguageStrings.getLangWebMsg("We have a series of video tutorials online plus help on many topics")
        ' The final False is the same flag specialhelp passes through as bVal.
        Dim helpform As New QuickHelp(strTmp, "", LanguageStrings.getLangWebMsg("Visit our support centre"), "https://helpdesk.example/hc/en-gb/sections/201254071-VeldaRa-Professional-and-Essentials", False)
        helpform.ShowDialog()
    End Sub
    Public Sub specialhelp(ByVal strtext As String, ByVal strrtf As String, ByVal strlinktext As String, ByVal strlinkurl As String, ByVal bVal As Boolean)
        ' Any exception while building or showing the help form is swallowed, so the caller
        ' carries on as if help had been shown.
        Try
            Dim helpform As New QuickHelp(strtext, strrtf, strlinktext, strlinkurl, bVal)
            helpform.ShowDialog()
        Catch ex As Exception

        End Try
    End Sub
End Module

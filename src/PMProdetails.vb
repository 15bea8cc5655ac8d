Public Module PMProdetails
    ''' <summary>Opens the address in the default browser, or says why it could not.</summary>
    Public Sub PMSoftwareLink(ByVal strurl As String)
        Try
            Diagnostics.Process.Start(strurl)
        Catch ex As System.Exception
            GlobalVar.ShowMessageBox(LanguageStrings.getLangWebMsg("Cannot open web page. Make sure you are connected to the internet.") + Chr(13) + LanguageStrings.getLangMessage("Error: ") + ex.Message, LanguageStrings.getLangWebMsg("Cannot open web page"), "OK", "")
        End Try
    End Sub
End Module

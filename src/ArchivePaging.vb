' Builds a single integer code from channel, music, "both" and display-mode values; nothing else
' in this module depends on the listed imports.
Imports VistaDB
Imports VistaDB.Engine.SQL
Imports System.ServiceModel.Syndication
Imports VistaDB.Provider
Imports System.Data.Common
Imports Newtonsoft.Json
Imports System.Net.Http
Imports System.Windows.Forms.VisualStyles.VisualStyleElement
Imports Syncfusion.WinForms.ListView

Module ArchivePaging
    Public Function archImgTopage(ByVal intCh As Integer, ByVal intMusic As Integer, ByVal intBoth As Integer, ByVal intDefDisp As Integer) As Integer
        archImgTopage = 0
        ' Only display mode 2 adds the 100000 base plus intBoth in the ten-thousands place, e.g.
        ' intCh=3, intMusic=5, intBoth=1 gives 100000+10000+5+300 = 110305, while any other mode
        ' gives 305.
        If intDefDisp = 2 Then
            archImgTopage = 100000 + (intBoth * 10000)
        End If
        archImgTopage = archImgTopage + intMusic + intCh * 100
    End Function
End Module

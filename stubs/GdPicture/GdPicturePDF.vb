' Stand-in for GdPicture14.GdPicturePDF, the PDF part of the GdPicture14 SDK (ORPALIS).
' Pages are counted, rendered and their text extracted by poppler-utils (pdfinfo, pdftoppm, pdftotext).
Imports System.IO

Namespace GdPicture14

    Public Class GdPicturePDF
        Private pdfPath As String = ""
        Private pages As Integer
        Private curPage As Integer
        Private stat As GdPictureStatus = GdPictureStatus.OK

        ''' <summary>Runs a poppler tool and returns its standard output; Nothing when it fails.</summary>
        Friend Shared Function Poppler(ByVal tool As String, ByVal args As String) As String
            Dim psi As New ProcessStartInfo(tool, args) With {.UseShellExecute = False, .RedirectStandardOutput = True, .RedirectStandardError = True, .CreateNoWindow = True, .StandardOutputEncoding = Text.Encoding.UTF8}
            Try
                Using p As Process = Process.Start(psi)
                    p.StandardError.ReadToEndAsync()
                    Dim out As String = p.StandardOutput.ReadToEnd()
                    p.WaitForExit()
                    Return If(p.ExitCode = 0, out, Nothing)
                End Using
            Catch
                Return Nothing
            End Try
        End Function

        ''' <summary>A program path (backslashes allowed) as a quoted argument for the tools.</summary>
        Friend Shared Function Arg(ByVal file As String) As String
            If Path.DirectorySeparatorChar = "/"c Then file = file.Replace("\"c, "/"c)
            Return """" & file.Replace("""", "\""") & """"
        End Function

        ''' <summary>
        ''' LoadInMemory is ignored in this stub: only the path is kept, and every later render or
        ''' text call runs the tool on the file again, so the file must stay in place. In GdPicture,
        ''' True loads the whole document into memory so the file is no longer needed.
        ''' </summary>
        Public Function LoadFromFile(ByVal FilePath As String, Optional ByVal LoadInMemory As Boolean = False) As GdPictureStatus
            CloseDocument()
            Dim info As String = Poppler("pdfinfo", Arg(FilePath))
            Dim m = If(info Is Nothing, Nothing, System.Text.RegularExpressions.Regex.Match(info, "^Pages:\s+(\d+)", System.Text.RegularExpressions.RegexOptions.Multiline))
            If m Is Nothing OrElse Not m.Success Then stat = GdPictureStatus.GenericError : Return stat
            pdfPath = FilePath
            pages = CInt(m.Groups(1).Value)
            curPage = If(pages > 0, 1, 0)
            stat = GdPictureStatus.OK
            Return stat
        End Function

        Public Function CloseDocument() As GdPictureStatus
            pdfPath = ""
            pages = 0
            curPage = 0
            stat = GdPictureStatus.OK
            Return stat
        End Function

        Public Function GetStat() As GdPictureStatus
            Return stat
        End Function

        Public Function GetPageCount() As Integer
            stat = If(pdfPath = "", GdPictureStatus.GenericError, GdPictureStatus.OK)
            Return pages
        End Function

        Public Function GetCurrentPage() As Integer
            stat = If(pdfPath = "", GdPictureStatus.GenericError, GdPictureStatus.OK)
            Return curPage
        End Function

        Public Function SelectPage(ByVal PageNo As Integer) As GdPictureStatus
            If pdfPath = "" Or PageNo < 1 Or PageNo > pages Then
                stat = GdPictureStatus.GenericError
            Else
                curPage = PageNo
                stat = GdPictureStatus.OK
            End If
            Return stat
        End Function

        ''' <summary>Renders the current page at Dpi; returns a GdPictureImaging handle, 0 on failure.</summary>
        Public Function RenderPageToGdPictureImage(ByVal Dpi As Single, Optional ByVal RenderFormFields As Boolean = True) As Integer
            ' RenderFormFields is ignored in this stub, and pages come out exactly as pdftoppm
            ' draws them. In GdPicture the flag decides whether form fields are drawn.
            Dim bmp As Bitmap = RenderPage(curPage, Dpi)
            stat = If(bmp Is Nothing, GdPictureStatus.GenericError, GdPictureStatus.OK)
            Return If(bmp Is Nothing, 0, ImageTable.Add(bmp))
        End Function

        Friend Function RenderPage(ByVal page As Integer, ByVal dpi As Single) As Bitmap
            If pdfPath = "" Or page < 1 Or page > pages Then Return Nothing
            Dim tmp As String = Path.Combine(Path.GetTempPath(), "gdpdf_" & Guid.NewGuid().ToString("N"))
            Try
                If Poppler("pdftoppm", String.Format(Globalization.CultureInfo.InvariantCulture, "-r {0} -f {1} -l {1} -png -singlefile {2} {3}", dpi, page, Arg(pdfPath), Arg(tmp))) Is Nothing Then Return Nothing
                Dim bmp As Bitmap = ImageTable.LoadFile(tmp & ".png")
                bmp.SetResolution(dpi, dpi)
                Return bmp
            Catch
                Return Nothing
            Finally
                If File.Exists(tmp & ".png") Then File.Delete(tmp & ".png")
            End Try
        End Function

        Public Function GetPageText() As String
            Dim txt As String = If(pdfPath = "", Nothing, Poppler("pdftotext", String.Format("-f {0} -l {0} -layout {1} -", curPage, Arg(pdfPath))))
            stat = If(txt Is Nothing, GdPictureStatus.GenericError, GdPictureStatus.OK)
            Return If(txt, "")
        End Function
    End Class

End Namespace

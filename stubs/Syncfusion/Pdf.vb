' Stand-in for Syncfusion.Pdf and Syncfusion.DocToPDFConverter: ConvertToPDF lays the DocIO stand-in's document out
' (page size, margins, columns, header and footer with page fields, fonts, word wrap) onto pages of a PDFsharp document,
' which PdfDocument.Save writes. Fonts the platform resolver does not find are looked up with fontconfig (fc-match).
Imports System.Text.RegularExpressions
Imports PdfSharp.Drawing
Imports PdfSharp.Fonts
Imports Syncfusion.DocIO.DLS

Namespace Syncfusion.Pdf
    Public Class PdfDocument
        Friend ReadOnly Document As New PdfSharp.Pdf.PdfDocument

        Public Sub Save(fileName As String)
            Document.Save(fileName)
        End Sub
    End Class
End Namespace

Namespace Syncfusion.DocToPDFConverter
    Public Class DocToPDFConverter
        Private Class Piece
            Public Text As String
            Public Font As XFont
            Public Width As Double
        End Class

        Private Class Line
            Public ReadOnly Pieces As New List(Of Piece)
            Public Width, Height As Double
            Public Align As HorizontalAlignment
        End Class

        Shared Sub New()
            GlobalFontSettings.FallbackFontResolver = New FontConfigResolver
        End Sub

        Private ReadOnly fonts As New Dictionary(Of String, XFont)
        Private ReadOnly measure As XGraphics = XGraphics.CreateMeasureContext(New XSize(2000, 2000), XGraphicsUnit.Point, XPageDirection.Downwards, Nothing)

        Public Function ConvertToPDF(doc As WordDocument) As Syncfusion.Pdf.PdfDocument
            Dim pdf As New Syncfusion.Pdf.PdfDocument
            Dim pages As New List(Of (G As XGraphics, S As WSection))
            For Each s In doc.Sections
                ' Only one margin value is read, so all four page edges get the same margin.
                Dim size = s.PageSetup.PageSize, m As Double = s.PageSetup.Margins.All
                Dim cols = s.Columns.ToList()
                If cols.Count = 0 Then cols.Add((CSng(size.Width - 2 * m), 0))
                Dim col = 0, x = m, y = m
                Dim g = NewPage(pdf, size)
                pages.Add((g, s))
                ' Every column is wrapped at the width of the narrowest column, whereas
                ' Syncfusion's converter lays out each column at its own width.
                For Each ln In LayoutLines(s.Body.Paragraphs, cols.Min(Function(c) c.Width), 0, 0)
                    If y + ln.Height > size.Height - m AndAlso y > m Then
                        col += 1
                        If col >= cols.Count Then
                            g = NewPage(pdf, size)
                            pages.Add((g, s))
                            col = 0
                            x = m
                        Else
                            x += cols(col - 1).Width + cols(col - 1).Spacing
                        End If
                        y = m
                    End If
                    DrawLine(g, ln, x, y, cols(col).Width)
                    y += ln.Height
                Next
            Next
            For i = 0 To pages.Count - 1
                Dim g = pages(i).G, s = pages(i).S
                Dim w = s.PageSetup.PageSize.Width - 2 * s.PageSetup.Margins.All
                Dim y = 36.0
                For Each ln In LayoutLines(s.HeadersFooters.Header.Paragraphs, w, i + 1, pages.Count)
                    DrawLine(g, ln, s.PageSetup.Margins.All, y, w)
                    y += ln.Height
                Next
                Dim footer = LayoutLines(s.HeadersFooters.Footer.Paragraphs, w, i + 1, pages.Count)
                y = s.PageSetup.PageSize.Height - 36 - footer.Sum(Function(l) l.Height)
                For Each ln In footer
                    DrawLine(g, ln, s.PageSetup.Margins.All, y, w)
                    y += ln.Height
                Next
                g.Dispose()
            Next
            Return pdf
        End Function

        Private Shared Function NewPage(pdf As Syncfusion.Pdf.PdfDocument, size As SizeF) As XGraphics
            Dim page = pdf.Document.AddPage()
            page.Width = XUnit.FromPoint(size.Width)
            page.Height = XUnit.FromPoint(size.Height)
            Return XGraphics.FromPdfPage(page)
        End Function

        Private Shared Sub DrawLine(g As XGraphics, ln As Line, x As Double, y As Double, width As Double)
            If ln.Align = HorizontalAlignment.Center Then x += (width - ln.Width) / 2
            If ln.Align = HorizontalAlignment.Right Then x += width - ln.Width
            For Each p In ln.Pieces
                ' All text is drawn in black here, whereas Syncfusion's converter keeps the text
                ' colours of the Word document.
                g.DrawString(p.Text, p.Font, XBrushes.Black, x, y, XStringFormats.TopLeft)
                x += p.Width
            Next
        End Sub

        Private Function LayoutLines(paragraphs As List(Of WParagraph), width As Double, pageNo As Integer, pageCount As Integer) As List(Of Line)
            Dim lines As New List(Of Line)
            For Each p In paragraphs
                ' Of the paragraph styles, only Heading1 changes the font: bold, and 16 pt when no
                ' size is set. Syncfusion's converter applies the formatting of every style.
                Dim heading = p.Style = BuiltinStyle.Heading1
                Dim font = GetFont("", 0, False, heading)
                Dim ln As New Line With {.Align = p.ParagraphFormat.HorizontalAlignment}
                For Each t In p.Items
                    Dim f = t.CharacterFormat
                    font = GetFont(f.FontName, f.FontSize, f.Bold, heading)
                    Dim text = If(t.FieldCode = "PAGE", CStr(pageNo), If(t.FieldCode = "NUMPAGES", CStr(pageCount), WParagraph.Normalize(t.Text)))
                    Dim parts = text.Split(ControlChars.Lf)
                    For i = 0 To parts.Length - 1
                        If i > 0 Then
                            If ln.Height = 0 Then ln.Height = font.GetHeight()
                            lines.Add(ln)
                            ln = New Line With {.Align = ln.Align}
                        End If
                        For Each word As Match In Regex.Matches(parts(i), "\S+\s*|\s+")
                            Dim w = measure.MeasureString(word.Value, font).Width
                            If ln.Width + w > width AndAlso ln.Pieces.Count > 0 Then
                                lines.Add(ln)
                                ln = New Line With {.Align = ln.Align}
                            End If
                            ln.Pieces.Add(New Piece With {.Text = word.Value, .Font = font, .Width = w})
                            ln.Width += w
                            ln.Height = Math.Max(ln.Height, font.GetHeight())
                        Next
                    Next
                Next
                If ln.Height = 0 Then ln.Height = font.GetHeight()
                lines.Add(ln)
            Next
            Return lines
        End Function

        Private Function GetFont(name As String, size As Single, bold As Boolean, heading As Boolean) As XFont
            If name = "" Then name = "Calibri"
            If size <= 0 Then size = If(heading, 16, 11)
            bold = bold Or heading
            Dim key = name & "|" & size & "|" & bold
            If Not fonts.ContainsKey(key) Then fonts(key) = New XFont(name, size, If(bold, XFontStyleEx.Bold, XFontStyleEx.Regular))
            Return fonts(key)
        End Function

        Private Class FontConfigResolver
            Implements IFontResolver

            Public Function ResolveTypeface(familyName As String, bold As Boolean, italic As Boolean) As FontResolverInfo Implements IFontResolver.ResolveTypeface
                Dim pattern = familyName.Replace("\", "\\").Replace("-", "\-").Replace(":", "\:") & ":fontformat=TrueType" & If(bold, ":bold", "") & If(italic, ":italic", "")
                Dim info As New Diagnostics.ProcessStartInfo("fc-match", "-f ""%{file}|%{weight}|%{slant}"" """ & pattern & """") With {
                    .UseShellExecute = False, .RedirectStandardOutput = True, .CreateNoWindow = True}
                Using proc = Diagnostics.Process.Start(info)
                    Dim found = proc.StandardOutput.ReadToEnd().Split("|"c)
                    proc.WaitForExit()
                    If found.Length < 3 OrElse Not IO.File.Exists(found(0)) Then Return Nothing
                    Return New FontResolverInfo(found(0), bold AndAlso Val(found(1)) < 200, italic AndAlso Val(found(2)) = 0)
                End Using
            End Function

            Public Function GetFont(faceName As String) As Byte() Implements IFontResolver.GetFont
                Return IO.File.ReadAllBytes(faceName)
            End Function
        End Class
    End Class
End Namespace

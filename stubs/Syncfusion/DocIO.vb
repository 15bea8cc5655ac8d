' Stand-in for Syncfusion DocIO (Syncfusion.DocIO, Syncfusion.DocIO.DLS): the Word document the song-sheet report
' builds. Sections, paragraphs and text ranges are kept in memory; Save writes a Word file through
' DocumentFormat.OpenXml (WordprocessingML for both FormatType.Doc and .Docx), and DocToPDFConverter lays it out to PDF.
Imports DocumentFormat.OpenXml
Imports W = DocumentFormat.OpenXml.Wordprocessing

Namespace Syncfusion.DocIO
    Public Enum FormatType
        Doc
        Docx
    End Enum

    Public Enum FieldType
        FieldPage
        FieldNumPages
    End Enum
End Namespace

Namespace Syncfusion.DocIO.DLS
    Public Enum BuiltinStyle
        Normal
        Heading1
    End Enum

    Public Enum BreakType
        LineBreak
    End Enum

    Public Enum HorizontalAlignment
        Left
        Center
        Right
    End Enum

    Public Class WordDocument
        ''' <summary>
        ''' Friend here, while DocIO exposes WordDocument.Sections publicly; the same holds for
        ''' WSection.Body and WTextBody.Paragraphs below.
        ''' </summary>
        Friend ReadOnly Sections As New List(Of WSection)

        Public Function AddSection() As WSection
            Dim s As New WSection
            Sections.Add(s)
            Return s
        End Function

        Public Sub Save(fileName As String, formatType As Syncfusion.DocIO.FormatType)
            ' An Open XML package is written even for FormatType.Doc, where DocIO writes the
            ' binary Word 97-2003 format, so a .doc file saved here holds .docx content.
            Using pkg = Packaging.WordprocessingDocument.Create(fileName, WordprocessingDocumentType.Document)
                Dim main = pkg.AddMainDocumentPart()
                main.AddNewPart(Of Packaging.StyleDefinitionsPart)().Styles = New W.Styles(
                    MakeStyle("Normal", "Normal", 11, False), MakeStyle("Heading1", "heading 1", 16, True))
                Dim body As New W.Body
                For i = 0 To Sections.Count - 1
                    Dim s = Sections(i)
                    body.Append(s.Body.Paragraphs.Select(AddressOf ToXml))
                    Dim props As New W.SectionProperties
                    If s.HeadersFooters.Header.Paragraphs.Count > 0 Then
                        Dim hp = main.AddNewPart(Of Packaging.HeaderPart)()
                        hp.Header = New W.Header(s.HeadersFooters.Header.Paragraphs.Select(AddressOf ToXml))
                        props.Append(New W.HeaderReference With {.Type = W.HeaderFooterValues.Default, .Id = main.GetIdOfPart(hp)})
                    End If
                    If s.HeadersFooters.Footer.Paragraphs.Count > 0 Then
                        Dim fp = main.AddNewPart(Of Packaging.FooterPart)()
                        fp.Footer = New W.Footer(s.HeadersFooters.Footer.Paragraphs.Select(AddressOf ToXml))
                        props.Append(New W.FooterReference With {.Type = W.HeaderFooterValues.Default, .Id = main.GetIdOfPart(fp)})
                    End If
                    Dim m = CInt(s.PageSetup.Margins.All * 20)
                    props.Append(New W.PageSize With {.Width = CUInt(s.PageSetup.PageSize.Width * 20), .Height = CUInt(s.PageSetup.PageSize.Height * 20)},
                                 New W.PageMargin With {.Top = m, .Bottom = m, .Left = CUInt(m), .Right = CUInt(m), .Header = 720UI, .Footer = 720UI})
                    If s.Columns.Count > 0 Then
                        Dim cols As New W.Columns With {.ColumnCount = CShort(s.Columns.Count), .EqualWidth = False}
                        For Each c In s.Columns
                            cols.Append(New W.Column With {.Width = CStr(CInt(c.Width * 20)), .Space = CStr(CInt(c.Spacing * 20))})
                        Next
                        props.Append(cols)
                    End If
                    If i < Sections.Count - 1 Then
                        body.Append(New W.Paragraph(New W.ParagraphProperties(props)))
                    Else
                        body.Append(props)
                    End If
                Next
                main.Document = New W.Document(body)
            End Using
        End Sub

        Public Sub Close()
            Sections.Clear()
        End Sub

        Private Shared Function MakeStyle(id As String, name As String, size As Integer, bold As Boolean) As W.Style
            Dim rp As New W.StyleRunProperties
            If bold Then rp.Append(New W.Bold)
            rp.Append(New W.FontSize With {.Val = CStr(size * 2)})
            Return New W.Style(New W.StyleName With {.Val = name}, rp) With {.Type = W.StyleValues.Paragraph, .StyleId = id, .Default = (id = "Normal")}
        End Function

        Private Shared Function ToXml(p As WParagraph) As W.Paragraph
            Dim x As New W.Paragraph(New W.ParagraphProperties(
                New W.ParagraphStyleId With {.Val = If(p.Style = BuiltinStyle.Heading1, "Heading1", "Normal")},
                New W.Justification With {.Val = If(p.ParagraphFormat.HorizontalAlignment = HorizontalAlignment.Center, W.JustificationValues.Center,
                                                   If(p.ParagraphFormat.HorizontalAlignment = HorizontalAlignment.Right, W.JustificationValues.Right, W.JustificationValues.Left))}))
            For Each t In p.Items
                Dim rp As New W.RunProperties
                Dim f = t.CharacterFormat
                If f.FontName <> "" Then rp.Append(New W.RunFonts With {.Ascii = f.FontName, .HighAnsi = f.FontName, .ComplexScript = f.FontName})
                If f.Bold Then rp.Append(New W.Bold)
                If f.FontSize > 0 Then rp.Append(New W.FontSize With {.Val = CStr(CInt(f.FontSize * 2))})
                Dim r As New W.Run(rp)
                If t.FieldCode <> "" Then
                    r.Append(New W.Text("1"))
                    x.Append(New W.SimpleField(r) With {.Instruction = " " & t.FieldCode & " "})
                    Continue For
                End If
                Dim lines = WParagraph.Normalize(t.Text).Split(ControlChars.Lf)
                For j = 0 To lines.Length - 1
                    If j > 0 Then r.Append(New W.Break)
                    If lines(j) <> "" Then r.Append(New W.Text(lines(j)) With {.Space = SpaceProcessingModeValues.Preserve})
                Next
                x.Append(r)
            Next
            Return x
        End Function
    End Class

    Public Class WSection
        Public ReadOnly Property PageSetup As New WPageSetup
        Public ReadOnly Property HeadersFooters As New WHeadersFooters
        Friend ReadOnly Body As New WTextBody
        Friend ReadOnly Columns As New List(Of (Width As Single, Spacing As Single))

        Public Function AddParagraph() As IWParagraph
            Return Body.AddParagraph()
        End Function

        Public Sub AddColumn(width As Single, spacing As Single)
            Columns.Add((width, spacing))
        End Sub
    End Class

    Public Class WPageSetup
        Public Property PageSize As SizeF = New SizeF(595, 842)
        Public ReadOnly Property Margins As New MarginsF
    End Class

    Public Class MarginsF
        Public Property All As Single = 72
    End Class

    Public Class WHeadersFooters
        Public ReadOnly Property Header As New WTextBody
        Public ReadOnly Property Footer As New WTextBody
    End Class

    Public Class WTextBody
        Friend ReadOnly Paragraphs As New List(Of WParagraph)

        Public Function AddParagraph() As IWParagraph
            Dim p As New WParagraph
            Paragraphs.Add(p)
            Return p
        End Function
    End Class

    Public Interface IWParagraph
        ReadOnly Property ParagraphFormat As WParagraphFormat
        Sub ApplyStyle(style As BuiltinStyle)
        Function AppendText(text As String) As WTextRange
        Function AppendField(fieldName As String, fieldType As Syncfusion.DocIO.FieldType) As WTextRange
        Function AppendBreak(breakType As BreakType) As WTextRange
    End Interface

    Public Class WParagraph
        Implements IWParagraph
        Friend Style As BuiltinStyle = BuiltinStyle.Normal
        Friend ReadOnly Items As New List(Of WTextRange)

        Public ReadOnly Property ParagraphFormat As New WParagraphFormat Implements IWParagraph.ParagraphFormat

        Public Sub ApplyStyle(style As BuiltinStyle) Implements IWParagraph.ApplyStyle
            Me.Style = style
        End Sub

        Public Function AppendText(text As String) As WTextRange Implements IWParagraph.AppendText
            Dim t As New WTextRange With {.Text = text}
            Items.Add(t)
            Return t
        End Function

        Public Function AppendField(fieldName As String, fieldType As Syncfusion.DocIO.FieldType) As WTextRange Implements IWParagraph.AppendField
            Dim t = AppendText("")
            t.FieldCode = If(fieldType = Syncfusion.DocIO.FieldType.FieldPage, "PAGE", "NUMPAGES")
            Return t
        End Function

        Public Function AppendBreak(breakType As BreakType) As WTextRange Implements IWParagraph.AppendBreak
            Return AppendText(ControlChars.Lf)
        End Function

        Friend Shared Function Normalize(text As String) As String
            Return If(text, "").Replace(ControlChars.CrLf, ControlChars.Lf).Replace(ControlChars.Cr, ControlChars.Lf).Replace(ChrW(11), ControlChars.Lf)
        End Function
    End Class

    Public Class WParagraphFormat
        Public Property HorizontalAlignment As HorizontalAlignment = HorizontalAlignment.Left
    End Class

    Public Class WTextRange
        Public Property Text As String
        Public ReadOnly Property CharacterFormat As New WCharacterFormat
        Friend FieldCode As String
    End Class

    Public Class WCharacterFormat
        Public Property FontName As String
        Public Property FontSize As Single
        Public Property Bold As Boolean
    End Class
End Namespace

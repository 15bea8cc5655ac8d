' Builds a songsheet from the songs of the playlist in PL and saves it as a Word .doc, .docx or
' PDF file, then opens the saved file. Load copies the playlist name into the header box and sets
' up a hidden RichTextBox, which the export uses to turn RTF lyrics into plain text. selFontName
' is state shared by the handlers: the font combo updates it, and the export applies it to every
' text run in the header, the footer and the song entries. Radio buttons choose the save filter,
' page size, column layout and output format, and the Closed handler disposes the hidden box.
Imports Syncfusion.DocIO
Imports Syncfusion.DocIO.DLS
Imports Syncfusion.Pdf
Imports Syncfusion.DocToPDFConverter

Public Class RptSongsheet

    Sub New()
        InitializeComponent()
    End Sub

    Public PL As Playlist
    Dim curdoc As WordDocument
    ''' <summary>
    ''' Hidden helper that is only used to convert a song's RTF lyrics into plain text; it is
    ''' disposed when the form closes.
    ''' </summary>
    Private rtb As RichTextBox = New RichTextBox()
    ''' <summary>
    ''' Font for all generated text; starts as Calibri and follows the font combo.
    ''' </summary>
    Private selFontName As String = "Calibri"

    Private Sub buttonAdv1_Click(sender As Object, e As EventArgs) Handles buttonAdv1.Click
        Dim SD As New SaveFileDialog
        SD.Title = "Save Songsheet"
        ' Select Case True runs only the first branch whose radio is checked; if none is checked,
        ' the filter stays empty.
        Select Case True
            Case wordDocRadioBtn.Checked
                SD.Filter = "doc|*.doc"
            Case wordDocxRadioBtn.Checked
                SD.Filter = "docx|*.docx"
            Case pdfRadioBtn.Checked
                SD.Filter = "pdf|*.pdf"
        End Select
        SD.RestoreDirectory = True
        SD.OverwritePrompt = True
        If SD.ShowDialog = Windows.Forms.DialogResult.OK Then
            Dim doc As WordDocument = New WordDocument()
            Dim s As WSection = doc.AddSection()
            Dim fName As String

            Try
                'set page size 
                s.PageSetup.Margins.All = 72
                ' Sizes are in points: A4 595x842, Letter 612x792, A5 420x595; with no size
                ' checked, the library's default page size stays.
                Select Case True
                    Case rbaA4.Checked
                        s.PageSetup.PageSize = New SizeF(595, 842)
                    Case rbaLetter.Checked
                        s.PageSetup.PageSize = New SizeF(612, 792)
                    Case rbaA5.Checked
                        s.PageSetup.PageSize = New SizeF(420, 595)
                End Select

                'Add header and footer
                Dim hp As IWParagraph = s.HeadersFooters.Header.AddParagraph
                hp.ParagraphFormat.HorizontalAlignment = HorizontalAlignment.Center
                hp.ApplyStyle(BuiltinStyle.Heading1)
                CType(hp.AppendText(tbHeader.Text), WTextRange).CharacterFormat.FontName = selFontName

                hp = s.HeadersFooters.Footer.AddParagraph
                hp.ParagraphFormat.HorizontalAlignment = HorizontalAlignment.Center
                hp.ApplyStyle(BuiltinStyle.Normal)
                CType(hp.AppendText("Page "), WTextRange).CharacterFormat.FontName = selFontName
                ' Page fields are evaluated when the document is laid out, giving a footer such as
                ' "Page 2 of 5".
                CType(hp.AppendField("Page", FieldType.FieldPage), WTextRange).CharacterFormat.FontName = selFontName
                CType(hp.AppendText(" of "), WTextRange).CharacterFormat.FontName = selFontName
                CType(hp.AppendField("TotalNumberOfPages", FieldType.FieldNumPages), WTextRange).CharacterFormat.FontName = selFontName

                ' add columns
                If rba2.Checked Then
                    With s
                        Select Case True
                            Case rbaA4.Checked
                                .AddColumn(215, 20)
                                .AddColumn(215, 20)
                            Case rbaLetter.Checked
                                .AddColumn(224, 20)
                                .AddColumn(224, 20)
                            Case rbaA5.Checked
                                .AddColumn(128, 20)
                                .AddColumn(128, 20)
                        End Select
                    End With
                End If
                ' add songs
                Dim tr As WTextRange
                For Each song As PLSong In PL.SongList
                    ' RTF-only lyrics are converted through the hidden box, and the plain text is
                    ' written back into song.Details.Lyrics, so the song keeps it after export;
                    ' songs with neither are skipped.
                    If song.Details.Lyrics = "" And song.Details.LyricsFile <> "" Then
                        rtb.Rtf = song.Details.LyricsFile
                        song.Details.Lyrics = rtb.Text
                    End If
                    If song.Details.Lyrics <> "" Then
                        hp = s.AddParagraph
                        hp.ParagraphFormat.HorizontalAlignment = HorizontalAlignment.Left
                        tr = CType(hp.AppendText(song.Title), WTextRange)
                        tr.CharacterFormat.FontName = selFontName
                        tr.CharacterFormat.FontSize = 14
                        tr.CharacterFormat.Bold = True
                        If song.Details.Author <> "" Then
                            hp = s.AddParagraph
                            hp.ApplyStyle(BuiltinStyle.Normal)
                            tr = CType(hp.AppendText(song.Details.Author), WTextRange)
                            tr.CharacterFormat.FontSize = 9
                            tr.CharacterFormat.FontName = selFontName
                        End If
                        'add song copyright
                        If song.Details.CopyInfo <> "" Then
                            hp = s.AddParagraph
                            hp.ApplyStyle(BuiltinStyle.Normal)
                            tr = CType(hp.AppendText(song.Details.CopyInfo), WTextRange)
                            tr.CharacterFormat.FontSize = 9
                            tr.CharacterFormat.FontName = selFontName
                        End If
                        'add song CCLI
                        If song.Details.CCLINumber <> "" Then
                            hp = s.AddParagraph
                            hp.ApplyStyle(BuiltinStyle.Normal)
                            tr = CType(hp.AppendText("CCLI#: " & song.Details.CCLINumber), WTextRange)
                            tr.CharacterFormat.FontSize = 9
                            tr.CharacterFormat.FontName = selFontName
                        End If

                        'add song lyrics
                        hp.AppendBreak(BreakType.LineBreak)
                        hp = s.AddParagraph
                        hp.ApplyStyle(BuiltinStyle.Normal)
                        tr = CType(hp.AppendText(song.Details.Lyrics), WTextRange)
                        tr.CharacterFormat.FontSize = 11
                        tr.CharacterFormat.FontName = selFontName

                    End If

                Next

                'Save and Launch the document.
                Select Case True
                    Case wordDocRadioBtn.Checked
                        doc.Save(SD.FileName, FormatType.Doc)
                    Case wordDocxRadioBtn.Checked
                        doc.Save(SD.FileName, FormatType.Docx)
                    Case pdfRadioBtn.Checked
                        Dim pdfDoc As PdfDocument = Nothing
                        ' Convert word document into PDF document
                        Dim converter As New DocToPDFConverter()
                        pdfDoc = converter.ConvertToPDF(doc)
                        Dim fPath = SD.FileName
                        pdfDoc.Save(fPath)
                End Select

                doc.Close()
                fName = SD.FileName

                Try
                    ' Opens the file with the shell's associated application; a failure here is
                    ' caught separately, so a saved file is not reported as unsaved.
                    Process.Start(fName)
                    ' Set only after a successful launch; a modal form closes with OK.
                    Me.DialogResult = Windows.Forms.DialogResult.OK
                Catch ex As Exception
                    If pdfRadioBtn.Checked Then
                        Syncfusion.Windows.Forms.MessageBoxAdv.Show("File is saved, but PDF Viewer is not installed")
                    Else
                        Syncfusion.Windows.Forms.MessageBoxAdv.Show("File is saved, but Microsoft Word Viewer or Microsoft Word is not installed")
                    End If
                End Try
            Catch ex As Exception
                ' Any failure while building, converting or saving the document lands here.
                Syncfusion.Windows.Forms.MessageBoxAdv.Show("The songsheet could not be saved: " & ex.Message)
            End Try

        End If
        SD = Nothing

    End Sub


    Private Sub RptSongsheet_Load(sender As Object, e As EventArgs) Handles MyBase.Load

        ' Without a playlist the header box keeps its designer text.
        If PL IsNot Nothing Then
            tbHeader.Text = PL.PlaylistName
        End If

        With rtb
            .Visible = False
            .WordWrap = False
            .Width = 5000
            .Height = 2000
        End With

        Try
            ' Selecting the default raises SelectedIndexChanged; if selection fails, the error is
            ' ignored and selFontName stays Calibri.
            fcbFont.SelectedItem = selFontName
        Catch ex As Exception
        End Try

    End Sub

    Private Sub fcbFont_SelectedIndexChanged(sender As Object, e As EventArgs) Handles fcbFont.SelectedIndexChanged
        Try
            ' A negative index means nothing is selected, so the stored font is reselected, which
            ' raises this event again with a valid index; with an empty list selFontName is left
            ' unchanged.
            If fcbFont.SelectedIndex < 0 Then
                If fcbFont.Items.Count > 0 Then
                    fcbFont.SelectedItem = selFontName
                End If
            Else
                ' SelectedItem is an Object and is converted implicitly to String.
                selFontName = fcbFont.SelectedItem
            End If
        Catch ex As Exception
        End Try
    End Sub

    Private Sub RptSongsheet_Closed(sender As Object, e As EventArgs) Handles MyBase.Closed
        ' rtb is created by this class in code rather than placed by the designer, so it is
        ' disposed here.
        rtb.Dispose()
    End Sub
End Class

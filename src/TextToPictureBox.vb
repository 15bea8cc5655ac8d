' Draws one page of a rich text box's text into a bitmap and shows it in a GdViewer. The
' constructor stores the viewer, colours, font family, style and chord-line indices, then
' calcfsize splits the text at "<Page Break>" markers and shrinks MaxSize until every page fits.
' DrawOnPicture later selects the requested page, draws it line by line at that shared MaxSize,
' colouring chord lines and italicising italic lines, and hands the bitmap to the viewer. Option
' Compare Text makes plain string comparisons case-insensitive, so "<page break>" also matches
' "<Page Break>".
Option Compare Text
Imports GdPicture14
Imports System.Drawing.Imaging
Public Class TextToPictureBox
    Public Text As String = ""
    Private rtfbox As RichTextBoxPrintCtrl
    Public Property rtfctl As RichTextBoxPrintCtrl
        Get
            Return rtfbox
        End Get
        Set(value As RichTextBoxPrintCtrl)
            rtfbox = value
        End Set
    End Property
    Public PictureBox As GdViewer = Nothing
    ''' <summary>
    ''' Font size in world units; calcfsize lowers it to fit every page and DrawOnPicture draws with
    ''' whatever value it holds.
    ''' </summary>
    Public MaxSize As Single
    Public Font As String
    Private ffam As FontFamily
    Public bgColor As Color
    Public foreColor As Color
    Public PixelFormat As PixelFormat = PixelFormat.Format24bppRgb
    ''' <summary>
    ''' Used only for measuring; DrawOnPicture draws each line at X, Y without this format, so its
    ''' alignment affects sizes, not placement.
    ''' </summary>
    Public StringFormat As New StringFormat With {
        .Alignment = StringAlignment.Center,
        .LineAlignment = StringAlignment.[Far]
        }
    Public LayoutSizeF As SizeF
    ''' <summary>
    ''' Extra allowance added to the fit limits in calcfsize: with pbwidth 480 a page may measure up
    ''' to 482 wide.
    ''' </summary>
    Public BorderSize As Single = 4
    Public X As Integer = 10
    Public Y As Integer = 10
    Public CentreScreen As Boolean
    Private pbwidth, pbheight As Integer
    ''' <summary>
    ''' 1-based collection of line indices drawn in the chord colour; its last item is used as the
    ''' upper bound, so it must be in ascending order.
    ''' </summary>
    Private chlines As Collection
    Private fstyle As FontStyle = FontStyle.Regular

    Private Sub New()
    End Sub
    Public Sub New(ByRef pb As GdViewer, ByVal bcolor As Color, ByVal maxfsize As Single, ByVal rtfctl As RichTextBoxPrintCtrl, ByVal fFamily As FontFamily, ByVal clines As Collection, ByVal userfstyle As FontStyle)
        Me.New()
        bgColor = bcolor
        PictureBox = pb
        PictureBox.BorderStyle = BorderStyle.FixedSingle
        pbwidth = pb.Width - 20
        pbheight = pb.Height - 20
        LayoutSizeF = New SizeF(3000F, 3000F)
        MaxSize = maxfsize
        chlines = clines
        rtfbox = rtfctl
        ffam = fFamily
        fstyle = userfstyle
        ' A bitmap needs positive dimensions, so for a viewer 20 pixels or smaller MaxSize stays
        ' at maxfsize unmeasured.
        If pbwidth > 0 And pbheight > 0 Then calcfsize()
    End Sub
    Private Sub calcfsize()
        Dim LargestFontMaxSize As Single = MaxSize
        Try
            Using bmp As New Bitmap(pbwidth, pbheight, PixelFormat)
            Using grafx As Graphics = Graphics.FromImage(bmp)
            Dim page_start As Integer
            Dim page_end As Integer
            Dim pos As Integer = 1
            page_start = 0
            Do While pos
                '  Move to the next page break and see what line it's in.
                pos = InStr(pos, rtfbox.Text, "<Page Break>", CompareMethod.Text)
                If pos = 0 Then
                    page_end = rtfbox.Lines.Length - 1
                Else
                    ' InStr is 1-based while GetLineFromCharIndex is 0-based, so pos lands inside
                    ' the marker's line; minus one ends the page on the line before it.
                    page_end = rtfbox.GetLineFromCharIndex(pos) - 1
                    pos += "<page break>".Length
                End If
                '  Get the text for rows first_line through page_end.
                rtfbox.SelectionStart = rtfbox.GetFirstCharIndexFromLine(page_start)
                Dim last_char As Integer = rtfbox.GetFirstCharIndexFromLine(page_end) + rtfbox.Lines(page_end).Length
                rtfbox.SelectionLength = last_char - rtfbox.SelectionStart
                Text = rtfbox.SelectedText
                Dim fontStr As New Font(ffam, MaxSize, fstyle, GraphicsUnit.World)
                Dim rectF1 As SizeF = grafx.MeasureString(Text, fontStr, LayoutSizeF, StringFormat)
                ' Shrinks one unit at a time; each page starts from the size left by earlier
                ' pages, so the size never grows back.
                While rectF1.Width > (pbwidth - 2) + BorderSize
                    MaxSize -= 1
                    fontStr = New Font(ffam, MaxSize, fstyle, GraphicsUnit.World)
                    rectF1 = grafx.MeasureString(Text, fontStr, LayoutSizeF, StringFormat)
                End While
                While rectF1.Height > (pbheight - 2) + BorderSize
                    MaxSize -= 1
                    fontStr = New Font(ffam, MaxSize, fstyle, GraphicsUnit.World)
                    rectF1 = grafx.MeasureString(Text, fontStr, LayoutSizeF, StringFormat)
                End While
                ' MaxSize only decreases, so this keeps LargestFontMaxSize equal to the smallest
                ' size any page has needed so far.
                If MaxSize < LargestFontMaxSize Then
                    LargestFontMaxSize = MaxSize
                Else
                    MaxSize = LargestFontMaxSize
                End If
                page_start = page_end + 1
            Loop
            End Using
            End Using
        Catch
            ' Any failure, such as a Font built with a size of zero or less, falls back to the
            ' smallest size reached so far.
            MaxSize = LargestFontMaxSize
        End Try
    End Sub
    Public Sub DrawOnPicture(PageNo As Integer, colorText As Color, colorChord As Color)
        Dim page_start As Integer
        Dim page_end As Integer
        Dim pos As Integer = 1
        page_start = 0
        ' Any exception is swallowed, leaving the viewer's previous image in place.
        Try
            Dim i As Integer
            For i = 1 To PageNo
                '  Move to the next page break and see what line it's in.
                pos = InStr(pos, rtfbox.Text, "<Page Break>", CompareMethod.Text)
                If pos = 0 Then
                    page_end = rtfbox.Lines.Length - 1
                    ' No further marker means the page runs to the last line, so a PageNo beyond
                    ' the page count shows the final page.
                    Exit For
                Else
                    If i = PageNo Then   ' Page we want to print?
                        page_end = rtfbox.GetLineFromCharIndex(pos) - 1
                    Else
                        page_start = rtfbox.GetLineFromCharIndex(pos) + 1
                        pos = rtfbox.GetFirstCharIndexFromLine(page_start)
                    End If
                End If
                '  Get the text for rows first_line through page_end.
            Next i
            rtfbox.SelectionStart = rtfbox.GetFirstCharIndexFromLine(page_start)
            Dim last_char As Integer = rtfbox.GetFirstCharIndexFromLine(page_end) + rtfbox.Lines(page_end).Length
            rtfbox.SelectionLength = last_char - rtfbox.SelectionStart
            Text = rtfbox.SelectedText
            Dim bmp As New Bitmap(PictureBox.Width - 2, PictureBox.Height - 2, PixelFormat)
            ' The bitmap, sized to the viewer less 2 pixels, is shown at 100% zoom with its
            ' resolution ignored.
            PictureBox.ZoomMode = ViewerZoomMode.ZoomMode100
            PictureBox.IgnoreDocumentResolution = True
            Dim grafx As Graphics = Graphics.FromImage(bmp)
            grafx.Clear(bgColor)
            Dim fontStr As New Font(ffam, MaxSize, fstyle, GraphicsUnit.World)
            Dim rectF1 As SizeF = grafx.MeasureString(Text, fontStr, LayoutSizeF, StringFormat)
            Y = 10
            Dim ch_page As Boolean
            ' Average height per line from the whole page's measurement: 10 lines measuring 400
            ' give 40, and Y, an Integer, advances by that amount rounded.
            Dim line_height As Double = rectF1.Height / (page_end + 1 - page_start)
            Dim running_total As Integer = page_start
            Dim pctls As Integer
            For pctls = page_start To page_end
                ch_page = False
                ' A line gets the chord colour only if it is not a marker line, appears in chlines
                ' and does not exceed chlines' last item.
                If rtfbox.Lines(pctls).ToString <> "<page break>" And chlines.Count > 0 Then
                    If pctls <= CInt(chlines(chlines.Count)) Then
                        For coll_count = 1 To chlines.Count
                            If pctls = CInt(chlines(coll_count)) Then
                                ch_page = True
                                foreColor = colorChord
                                Exit For
                            End If
                        Next
                    End If
                End If
                If ch_page = False Then foreColor = colorText
                rtfbox.SelectionStart = rtfbox.GetFirstCharIndexFromLine(pctls)
                rtfbox.SelectionLength = rtfbox.Lines(pctls).Length
                ' Determine of first char in line is bold /italic
                fontStr.Dispose()
                ' The whole line is selected, so SelectionFont is Nothing when the line mixes
                ' fonts; only a single italic font adds italic to the chosen style.
                If Not (rtfbox.SelectionFont Is Nothing) Then
                    If rtfbox.SelectionFont.Italic Then
                        fontStr = New Font(ffam, MaxSize, fstyle Or FontStyle.Italic, GraphicsUnit.World)
                    Else
                        fontStr = New Font(ffam, MaxSize, fstyle, GraphicsUnit.World)
                    End If
                Else
                    fontStr = New Font(ffam, MaxSize, fstyle, GraphicsUnit.World)
                End If
                Using textBrush As New SolidBrush(foreColor)
                    grafx.DrawString(rtfbox.Lines(pctls), fontStr, textBrush, X, Y)
                End Using
                Y += line_height
            Next
            fontStr.Dispose()
            PictureBox.DisplayFromBitmap(bmp)
            grafx.Dispose()
        Catch
        End Try
    End Sub
End Class

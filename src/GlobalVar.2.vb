' Styles song text in a RichTextBoxPrintCtrl line by line and decides which lines hold chords.
' LinestoRTB fills the box from songlines whose italic and chord flags are already set. ParseText,
' ParsepdfText and CreateCapoChords instead style text already in the box, asking IsChordLn with a
' language number whether each line is a chord line. IsChordLn strips separators and bracketed
' groups, using foundEndBracket to match parentheses, then checks each remaining token against a
' root-plus-suffix pattern. The styling methods share one per-line selection pattern and take font
' style and colours from CurrentUser.
Imports System.Drawing

Partial Module GlobalVar

#Region "Methods"


    ''' <summary>
    ''' Replaces the box's text with the list's lines, RTrimmed and joined by NewLine, then styles
    ''' line P from lst(P), so each LineText must hold no line break for the two to stay paired;
    ''' italic comes from IsItalic and colour from IsChordLine rather than from parsing.
    ''' </summary>
    Public Sub LinestoRTB(ByVal rtbctl As RichTextBoxPrintCtrl, ByVal lst As List(Of songlines), ByVal fsize As Single)
        With rtbctl
            ' With WordWrap off, display lines match Lines entries, so GetFirstCharIndexFromLine(P)
            ' is the start of Lines(P) even where a line is wider than the box.
            Dim wrap As Boolean = .WordWrap
            .WordWrap = False
            Try
                Dim songText As New System.Text.StringBuilder
                For Each sl In lst
                    ' The separator goes before every entry except one that is the same object as
                    ' the first, so no leading break is written.
                    If sl IsNot lst(0) Then
                        songText.Append(Environment.NewLine)
                    End If
                    songText.Append(RTrim(sl.LineText))
                Next
                ' Setting Text discards any earlier formatting, so every line is styled afresh
                ' below.
                .Text = songText.ToString
                Dim P As Integer
                For P = 0 To .Lines.Length - 1
                    .SelectionStart = .GetFirstCharIndexFromLine(P)
                    .SelectionLength = .Lines(P).Length
                    ' An empty line gives a zero-length selection, which would only set the style
                    ' for typing; widening it to one character styles the character that follows
                    ' instead.
                    If .SelectionLength = 0 Then
                        .SelectionLength = 1
                    End If
                    ' SelectionFont is Nothing when the selection spans more than one font; such
                    ' lines get the plain user style even if flagged italic.
                    If .SelectionFont Is Nothing Then
                        .SelectionFont = New Font(ff, fsize, CurrentUser.fstyle)
                    ElseIf lst(P).IsItalic Then
                        .SelectionFont = New Font(ff, fsize, CurrentUser.fstyle Or FontStyle.Italic)
                    Else
                        .SelectionFont = New Font(ff, fsize, CurrentUser.fstyle)
                    End If
                    If lst(P).IsChordLine Then
                        .SelectionColor = CurrentUser.userRTFColour.ChordCol
                    Else
                        .SelectionColor = CurrentUser.userRTFColour.Textcol
                    End If

                Next
                ' Collapsing the selection to the start leaves the caret at the top with no line
                ' highlighted.
                .SelectionStart = 0
                .SelectionLength = 0
            Catch ex As Exception

            End Try
            ' Restored after the Try so the caller's WordWrap setting survives even when styling
            ' throws partway; the exception itself is discarded.
            .WordWrap = wrap
        End With
    End Sub
    ''' <summary>
    ''' Restyles the text already in the box without changing it, at thisSong.fSize: italic is kept
    ''' only where the line's current font is italic, and a line is coloured as chords when
    ''' IsChordLn accepts it for thisSong.sLanguage.
    ''' </summary>
    Public Sub ParseText(ByVal rtbctl As RichTextBoxPrintCtrl, ByVal thisSong As Song)
        Dim fsize As Single = thisSong.fSize
        Dim cnt, a As Integer

        cnt = 0
        ' Used to track last character in line [ char + 1 ]
        With rtbctl
            Try
                ' Loop through each line
                For a = 0 To .Lines.Length - 1
                    ' Set to beginning of line
                    .SelectionStart = .GetFirstCharIndexFromLine(a)
                    ' Set selection length to length of line
                    .SelectionLength = .Lines(a).Length
                    If .SelectionLength = 0 Then
                        .SelectionLength = 1
                    End If
                    ' Set new fromat for selection
                    If rtbctl.SelectionFont Is Nothing Then
                        rtbctl.SelectionFont = New Font(ff, fsize, CurrentUser.fstyle)
                    ElseIf rtbctl.SelectionFont.Italic Then
                        rtbctl.SelectionFont = New Font(ff, fsize, CurrentUser.fstyle Or FontStyle.Italic)
                    Else
                        rtbctl.SelectionFont = New Font(ff, fsize, CurrentUser.fstyle)
                    End If
                    ' IF chord line

                    If IsChordLn(.Lines(a), thisSong.sLanguage) Then
                        rtbctl.SelectionColor = CurrentUser.userRTFColour.ChordCol
                    Else
                        rtbctl.SelectionColor = CurrentUser.userRTFColour.Textcol
                    End If
                Next
                .SelectionStart = 0
                .SelectionLength = 0
            Catch

            End Try
        End With
    End Sub

    ''' <summary>
    ''' Same pass as ParseText but with a fixed 12-point size and the plain user style on every
    ''' line, so any italic is dropped; the language number goes straight to IsChordLn.
    ''' </summary>
    Public Sub ParsepdfText(ByVal rtbctl As RichTextBoxPrintCtrl, ByVal intLanguage As Integer)
        Dim fsize As Single = 12
        Dim cnt, a As Integer

        cnt = 0
        ' Used to track last character in line [ char + 1 ]
        With rtbctl
            Try
                ' Loop through each line
                For a = 0 To .Lines.Length - 1
                    ' Set to beginning of line
                    .SelectionStart = .GetFirstCharIndexFromLine(a)
                    ' Set selection length to length of line
                    .SelectionLength = .Lines(a).Length
                    If .SelectionLength = 0 Then
                        .SelectionLength = 1
                    End If
                    ' Set new fromat for selection s
                    rtbctl.SelectionFont = New Font(ff, fsize, CurrentUser.fstyle)

                    ' IF chord line
                    If IsChordLn(.Lines(a), intLanguage) Then

                        rtbctl.SelectionColor = CurrentUser.userRTFColour.ChordCol
                    Else
                        rtbctl.SelectionColor = CurrentUser.userRTFColour.Textcol
                    End If
                Next
                .SelectionStart = 0
                .SelectionLength = 0
            Catch

            End Try
        End With
    End Sub

    ''' <summary>
    ''' Given i as the 1-based position just after an opening bracket, returns the 1-based position
    ''' of its matching ')' or 0 if the string ends first; a nested '(' recurses and scanning
    ''' resumes after the inner match. On "C(add9)G" with i = 3 it reaches ')' at 7 and returns 7;
    ''' on "(a(b)c)" with i = 2 the inner call returns 5 and the outer returns 7.
    ''' </summary>
    Private Function foundEndBracket(ByVal i As Integer, ByVal str As String) As Integer
        While i <= str.Length
            If Mid(str, i, 1) = "(" Then
                i = i + 1
                Dim found As Integer = foundEndBracket(i, str)
                If found > 0 Then
                    ' Jumping to the inner ')' lets the i + 1 below move past it, so that bracket
                    ' is not taken as this level's close.
                    i = found
                Else
                    Return 0
                End If
            ElseIf Mid(str, i, 1) = ")" Then
                Return i

            End If
            i = i + 1
            ' Returning 0 here, before the loop test, reports an unclosed bracket as soon as the
            ' text runs out.
            If i > str.Length Then Return 0
        End While
        Return 0
    End Function

    ''' <summary>
    ''' Returns True only when every space-separated token is a chord: a root (A to G, plus H unless
    ''' intLanguage is 0, or for intLanguage 2 Do, Ré, Re, Mi, Fa, Sol, La, Si), then an optional
    ''' accidental, an optional quality marker and an extension. A line that leaves no tokens, such
    ''' as a blank one, also returns True.
    ''' </summary>
    Public Function IsChordLn(ByVal strtext As String, ByVal intLanguage As Integer) As Boolean
        Dim chckTxt As Boolean = True
        Dim i, a As Integer
        i = 1
        a = 1
        Dim strTemp, sStr As String
        Dim chordText As String
        strTemp = ""
        sStr = ""
        Dim st As String = ""
        ' Bar lines, repeat marks, slashes and similar marks become spaces so each part is tested
        ' as its own token; '+' is removed outright, so "C+" reads as "C".
        chordText = Replace(strtext, "|", " ")
        chordText = Replace(chordText, ":", " ")
        chordText = Replace(chordText, "/", " ")
        chordText = Replace(chordText, "*", " ")
        chordText = Replace(chordText, "-", " ")
        chordText = Replace(chordText, "+", "")
        chordText = Trim(chordText)
        Dim x1 As Integer
        x1 = InStr(chordText, "(")
        Dim x2 As Integer = 0
        While x1 > 0
            If x1 = 0 Then Exit While
            If chordText Is Nothing Then Return False
            x2 = foundEndBracket(x1 + 1, chordText)
            If x2 > 0 Then
                ' x1 and x2 are 1-based, so Substring(0, x1 - 1) keeps everything before '(' and
                ' Substring(x2) starts just after ')'; with "C(add9)G", x1 = 2 and x2 = 7 leave
                ' "CG". An unclosed '(' makes the whole line non-chord.
                chordText = chordText.Substring(0, x1 - 1) & chordText.Substring(x2)
            Else
                Return False
            End If
            x1 = InStr(chordText, "(")
        End While
        ' Runs of spaces give empty tokens, which are skipped below.
        Dim mainarray() As String = Split(chordText, " ")
        Dim strarrayb() As Char
        For i = 0 To mainarray.Length - 1
            st = mainarray(i)
            If st = "" Then Continue For
            ' a ends up as the length of the root name, so the suffix begins at character a + 1.
            If intLanguage = 2 Then
                If st.Length = 1 Then Return (False)
                strTemp = Microsoft.VisualBasic.Left(st, 2)
                Select Case strTemp
                    Case "Do", "Mi", "Fa", "La", "Ré", "Re", "Si"
                        a = 2
                    Case "So"
                        If st.Length > 2 And Microsoft.VisualBasic.Left(st, 3) = "Sol" Then
                            a = 3
                        Else
                            Return False
                        End If
                    Case Else
                        Return False
                End Select
            Else
                strTemp = Microsoft.VisualBasic.Left(st, 1)
                Select Case strTemp
                    Case "A", "B", "C", "D", "E", "F", "G"
                        a = 1
                    Case "H"
                        If intLanguage = 0 Then
                            Return False
                        End If
                        a = 1
                    Case Else
                        Return False
                End Select
            End If
            If st.Length > a Then
                ' For intLanguage 1 accidentals are letter suffixes: 'is' or 'es' make a = 3 (Fis,
                ' Ges), and for A and E a bare 's' makes a = 2 (As, Es) unless 'sus' follows, when
                ' a = 4 so "Asus4" leaves just "4". Other languages take one 'b' or '#' after the
                ' root.
                Select Case intLanguage
                    Case 1
                        sStr = Mid(st, 2, 1)
                        If sStr = "s" Then

                            If strTemp = "A" Or strTemp = "E" Then
                                If st.Length > 3 AndAlso Mid(st, 2, 3) = "sus" Then
                                    a = 4
                                Else
                                    a = 2
                                End If
                            End If
                        Else
                            If st.Length > 2 Then
                                sStr = Mid(st, 2, 2)
                                If sStr = "is" Or sStr = "es" Then a = 3
                            End If
                        End If

                    Case Else
                        strTemp = Mid(st, a + 1, 1)
                        If strTemp = "b" Or strTemp = "#" Then
                            a = a + 1
                        End If
                End Select

                If st.Length > a Then
                    strarrayb = Mid(st, a + 1).ToCharArray
                    strTemp = strarrayb(0)
                    ' A leading m, M or character code 176 marks the quality; the marker, or a
                    ' whole "min" or "maj", is dropped so only the extension is checked below,
                    ' turning "Cmaj7" into "7" and "Cm7" into "7". A lone marker stays as the
                    ' single character, which the length-1 case accepts.
                    If strTemp = "m" Or strTemp = "M" Or Asc(strTemp) = 176 Then
                        Select Case strarrayb.Length
                            Case 1
                            Case 2
                                strarrayb = Mid(st, a + 2).ToCharArray
                            Case Else
                                If Mid(st, a + 1, 3) = "min" Or Mid(st, a + 1, 3) = "maj" Then
                                    strarrayb = Mid(st, a + 4).ToCharArray
                                Else
                                    strarrayb = Mid(st, a + 2).ToCharArray
                                End If
                        End Select

                    End If

                    ' Extensions are judged by length: nothing left passes; one char must be a
                    ' digit 1 to 9; two chars a non-zero digit then a digit, as in 11 or 13; three
                    ' to six chars need a three-letter name listed in subChords; anything longer
                    ' fails.
                    Select Case strarrayb.Length
                        Case 0


                        Case 1

                            strTemp = strarrayb(0)

                            If Not (strTemp = "m" Or strTemp = "M" Or Asc(strTemp) = 176) Then
                                If IsNumeric(strTemp) Then
                                    If CInt(strTemp) = 0 Then
                                        Return False
                                    End If

                                Else
                                    Return False
                                End If

                            End If

                        Case 2
                            If IsNumeric(strarrayb(0)) Then
                                If CInt(strarrayb(0).ToString) = 0 Then
                                    Return False
                                End If
                            Else
                                Return False
                            End If
                            If Not IsNumeric(strarrayb(1)) Then
                                Return False
                            End If
                        Case 3, 4, 5, 6

                            ' offset skips one leading digit, so "sus4" and "7sus4" both compare
                            ' "sus" against subChords; when more than three chars follow the
                            ' offset, the fourth must be a non-zero digit, and a fifth, when
                            ' present, any digit.
                            Dim offset As Integer = 0
                            Try
                                If strarrayb.Length > 3 Then
                                    If IsNumeric(strarrayb(0)) Then
                                        offset = offset + 1
                                    End If
                                    If strarrayb.Length - offset > 3 Then
                                        strTemp = strarrayb(offset + 3)
                                        If IsNumeric(strTemp) Then
                                            If CInt(strTemp) = 0 Then
                                                Return False
                                            End If

                                        Else
                                            Return False
                                        End If
                                    End If
                                    If strarrayb.Length = offset + 5 Then
                                        strTemp = strarrayb(offset + 4)
                                        If Not IsNumeric(strTemp) Then
                                            Return False
                                        End If
                                    End If
                                End If
                            Catch

                            End Try
                            chckTxt = False
                            strTemp = strarrayb(offset + 0) & strarrayb(offset + 1) & strarrayb(offset + 2)

                            ' Items from index 2 up to Count are compared; chckTxt stays False
                            ' unless one equals the three-letter name.
                            For a = 2 To subChords.Count
                                If strTemp = subChords.Item(a).ToString Then
                                    chckTxt = True
                                    Exit For
                                End If
                            Next

                            If chckTxt = False Then
                                Return False
                            End If

                        Case Else
                            Return False
                    End Select

                End If
            End If



        Next
        ' Any failing token returns False earlier, so reaching here means every token was
        ' accepted.
        Return chckTxt

    End Function


    Public Sub GetDataSetErrors(ByVal ds As System.Data.DataSet)
        Try
            ' Turning EnforceConstraints on makes the DataSet check its current rows against its
            ' constraints and throw when any fail; the handler then walks each table's rows marked
            ' with errors and their columns in error.
            ds.EnforceConstraints = True
        Catch ex As Exception
            Dim table As DataTable
            'Iterate through each table and get the row errors
            For Each table In ds.Tables
                Dim dRows() As DataRow
                dRows = table.GetErrors
                Dim dRow As DataRow
                'If have rows with errors then get each column in error
                For Each dRow In dRows
                    Dim dColumns() As DataColumn
                    dColumns = dRow.GetColumnsInError
                    Dim dColumn As DataColumn
                    For Each dColumn In dColumns

                    Next
                Next
            Next
        End Try


    End Sub

    ''' <summary>
    ''' Restyles like ParseText, and on each non-empty chord line replaces the line's text with what
    ''' CapoChords returns for thisKey and the song's language before colouring it.
    ''' </summary>
    Public Sub CreateCapoChords(ByVal rtbctl As RichTextBoxPrintCtrl, ByVal thisSong As Song, ByVal thisKey As SongKey)
        Dim fsize As Single = thisSong.fSize
        Dim cnt, a As Integer
        Dim bLastLine As Boolean = False

        Dim tval As Double = thisKey.getTransVal

        cnt = 0
        ' Used to track last character in line [ char + 1 ]
        With rtbctl
            Try
                ' Loop through each line
                For a = 0 To .Lines.Length - 1
                    ' Set to beginning of line
                    .SelectionStart = .GetFirstCharIndexFromLine(a)
                    ' Set selection length to length of line
                    .SelectionLength = .Lines(a).Length
                    If .SelectionLength = 0 Then
                        .SelectionLength = 1
                        ' bLastLine records that the line was empty, so the one-character
                        ' selection made only to carry formatting is never passed to CapoChords
                        ' and overwritten.
                        bLastLine = True
                    Else
                        bLastLine = False
                    End If
                    ' Set new fromat for selection
                    If rtbctl.SelectionFont Is Nothing Then
                        rtbctl.SelectionFont = New Font(ff, fsize, CurrentUser.fstyle)
                    ElseIf rtbctl.SelectionFont.Italic Then
                        rtbctl.SelectionFont = New Font(ff, fsize, CurrentUser.fstyle Or FontStyle.Italic)
                    Else
                        rtbctl.SelectionFont = New Font(ff, fsize, CurrentUser.fstyle)
                    End If
                    ' IF chord line

                    If IsChordLn(.Lines(a), thisSong.sLanguage) Then

                        ' Line starts are recomputed from the current text on every pass, so a
                        ' replacement that changes a line's length does not shift the lines after
                        ' it.
                        Dim strSelection As String = (.SelectedText)
                        If Not bLastLine Then .SelectedText = CapoChords(strSelection, thisKey, thisSong.sLanguage)
                        rtbctl.SelectionColor = CurrentUser.userRTFColour.ChordCol
                    Else

                        rtbctl.SelectionColor = CurrentUser.userRTFColour.Textcol
                    End If
                Next
                .SelectionStart = 0
                .SelectionLength = 0
            Catch

            End Try
        End With
    End Sub

#End Region


End Module

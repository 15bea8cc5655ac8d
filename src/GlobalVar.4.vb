' Rewrites chord lines so each chord is followed by its transposed form in brackets, and realigns
' chord lines over proportional-font lyrics by measuring pixel positions in a hidden rich text
' box. It also loads page annotations, toggles audio playback and detects high-DPI screens. The
' chord routines take the SongKey passed in for how note names are spelled and how far to
' transpose. The annotation and audio routines read shared folder paths and the current user's
' saved player window settings. The routines do not call one another, so no call order is needed
' between them.
Partial Module GlobalVar

#Region "Utility Functions"
    ''' <summary>
    ''' Scans the line one character at a time (1-based pos2, as Mid expects) and copies it to
    ''' outStr, replacing each recognised chord with the chord plus its transposed form in brackets.
    ''' Because that insertion widens the line, spaces goes negative by the inserted length, and
    ''' later runs of separators are swallowed to pay it back so following chords stay near their
    ''' columns. Example without transposition: "G   C" first gives "G(G)" with spaces = -3, two of
    ''' the three spaces are then dropped and one kept, giving "G(G) C(C)".
    ''' </summary>
    Private Function CapoChords(ByVal strtext As String, ByVal thisKey As SongKey, ByVal intpLang As Integer) As String
        Dim spaces, pos2, pos3 As Integer
        Dim thischar, thistwochars, chord, chord2, outStr As String
        Dim endfound As Boolean
        pos2 = 1 : thischar = "" : thistwochars = "" : chord = "" : chord2 = "" : outStr = ""
        spaces = 0 : endfound = False

        Do While pos2 <= strtext.Length
            If pos2 > strtext.Length Then Return outStr

            thischar = Mid(strtext, pos2, 1)      'gets current position in string
            Select Case thischar        'Checks if character is a separator
                ' A separator first writes out any positive pending spaces, then, if a debt from
                ' an earlier chord is still owed, may be dropped to repay it.
                Case " ", "|", ":", "/", "*", "-"
                    If spaces > 0 Then
                        outStr = outStr & Space(spaces)
                        spaces = 0
                    End If

                    ' spaces can only be negative here, since a positive value was just reset to
                    ' 0.
                    If (pos2 + 1) <= strtext.Length And spaces < 0 Then
                        thistwochars = Mid(strtext, pos2, 2)    'get current and next
                        Select Case thistwochars                'Check if next character is a separator
                            ' A space followed by another separator or "(" is dropped entirely and
                            ' repays one column of the debt.
                            Case "  ", " |", " :", " (", " /", " *", " -"
                                spaces = spaces + 1
                                'Keep cycling through separators
                            Case "| ", ": ", "/ ", "* ", "- "
                                spaces = spaces + 1
                                outStr = outStr & thischar
                                pos2 += 1
                            Case Else
                                outStr = outStr & thischar
                        End Select
                    Else
                        outStr = outStr & thischar
                    End If
                ' Bracketed text such as (A7) is copied unchanged and never transposed.
                ' foundEndBracket gets the position after "("; if it returns a later position,
                ' Substring's 0-based start pos2 is the 1-based character after the bracket, so
                ' the text through pos3 is copied and scanning resumes after it.
                Case "("
                    If spaces > 0 Then
                        outStr = outStr & Space(spaces)
                        spaces = 0
                    End If
                    outStr = outStr & thischar
                    pos3 = foundEndBracket(pos2 + 1, strtext)
                    If pos3 > pos2 Then
                        outStr = outStr & strtext.Substring(pos2, pos3 - pos2)
                        pos2 = pos3
                    Else
                        ' Otherwise characters are copied one by one up to and including ")"; a
                        ' missing closing bracket returns what has been built so far.
                        Do
                            pos2 = pos2 + 1
                            If pos2 > strtext.Length Then Return outStr
                            thischar = Mid(strtext, pos2, 1)
                            outStr = outStr & thischar
                        Loop Until thischar = ")"
                    End If
                Case Else
                    Dim bolFound As Boolean = False
                    ' keyEuro selects how chord roots are spelled: letters A to G, letters A to H,
                    ' or solfa syllables. For a syllable, the whole syllable becomes thischar and
                    ' pos2 moves onto its last letter.
                    Select Case thisKey.keyEuro
                        Case 0  'English
                            If InStr("ABCDEFG", thischar) > 0 Then bolFound = True
                        Case 1  'Latin
                            If InStr("ABCDEFGH", thischar) > 0 Then bolFound = True
                        Case 2  'Hungarian
                            If pos2 < strtext.Length Then
                                Select Case Mid(strtext, pos2, 2)
                                    Case "La", "Si", "Do", "Re", "Ré", "Mi", "Fa"
                                        bolFound = True
                                        thischar = Mid(strtext, pos2, 2)
                                        pos2 = pos2 + 1
                                    Case "So"
                                        ' "Sol" needs three characters from pos2 onward, so it is
                                        ' only tested when at least that many remain.
                                        If (pos2 + 1) < strtext.Length Then
                                            If Mid(strtext, pos2, 3) = "Sol" Then
                                                bolFound = True
                                                thischar = "Sol"
                                                pos2 = pos2 + 2
                                            End If
                                        End If
                                End Select
                            End If
                    End Select

                    If bolFound = True Then     'Found character like a chord
                        ' endfound must be cleared because the previous chord's inner loop left it
                        ' True.
                        endfound = False        'Reset end of string chord check
                        chord = thischar        'Show possible chord (not Cap if flat/sharp)

                        ' intpLang decides which suffix is folded into the root before
                        ' transposing. With 1 this is an "s" after A or E, or a following "is" or
                        ' "es"; otherwise it is a following "b" or "#". Each accepted suffix
                        ' advances pos2, so pos2 stays on the last character consumed.
                        If pos2 < strtext.Length Then       'If not at end of line get next char
                            thistwochars = Mid(strtext, pos2 + 1, 1)
                            Select Case intpLang
                                Case 1      'People speaking Latin languages
                                    If thistwochars = "s" Then
                                        If thischar = "A" Or thischar = "E" Then        'Solfa in Italian is only for A and E
                                            chord = thischar & thistwochars         'Captitalized but needs to be displayed as is (lower case)
                                            pos2 = pos2 + 1
                                        End If
                                    ElseIf (pos2 + 1) < strtext.Length Then
                                        thistwochars = Mid(strtext, pos2 + 1, 2)    'Checks if two char chord (in Spanish)
                                        If thistwochars = "is" Or thistwochars = "es" Then
                                            chord = thischar & thistwochars
                                            pos2 = pos2 + 2
                                        End If
                                    End If
                                Case Else   'Norwegian/Svedish/Danish/German/Dutch
                                    If thistwochars = "b" Or thistwochars = "#" Then        'Check is character is #sharp or b flat
                                        chord = thischar & thistwochars
                                        pos2 = pos2 + 1
                                    End If
                            End Select
                        End If

                        'Get transposed chord
                        If thisKey.TransValue = 0 And thisKey.TransposeKey = thisKey.CurrentKey Then
                            ' The root is copied unchanged only when the step is 0 and the target
                            ' key equals the current key. Otherwise SongKey.setTransposeChord is
                            ' called and its TransposeChord result is read back.
                            chord2 = chord
                        Else
                            thisKey.setTransposeChord(chord, thisKey.TransValue)
                            chord2 = thisKey.TransposeChord
                        End If

                        ' Copies the chord's remaining characters into both chord and chord2 until
                        ' a separator or the end of the line. Only the root and any slash bass are
                        ' transposed; qualities, extensions and bracketed parts are copied
                        ' identically.
                        Do While endfound = False       'Add the rest of the chord
                            pos2 += 1 : If pos2 > strtext.Length Then endfound = True : Exit Do
                            ' While a debt is owed, a space followed by another separator ends the
                            ' chord early and credits one column. The space itself is rescanned by
                            ' the outer loop.
                            If (pos2 + 1) <= strtext.Length And spaces < 0 Then
                                thistwochars = Mid(strtext, pos2, 2)    'get current and next
                                Select Case thistwochars                'Check if next character is a separator
                                    Case "  ", " |", " :", " (", " /", " *", " -"
                                        spaces = spaces + 1
                                        endfound = True
                                        Exit Do
                                End Select
                            End If
                            thistwochars = Mid(strtext, pos2, 1)
                            Select Case thistwochars
                                ' A slash introduces a bass note, read with the same suffix rules
                                ' as the root and transposed on its own, so A/C# becomes A plus
                                ' /C#. The character after the slash is taken as the bass without
                                ' checking that it is a note name.
                                Case "/"      'Add chord based on a different one eg. A/B
                                    chord = chord & "/"
                                    chord2 = chord2 & "/"
                                    pos2 += 1
                                    If pos2 <= strtext.Length Then
                                        thistwochars = Mid(strtext, pos2, 1)
                                        If pos2 + 1 <= strtext.Length Then
                                            Dim nextchar As String = Mid(strtext, pos2 + 1, 1)        'Check for solfa/flat/sharp
                                            Select Case intpLang
                                                Case 1      'People speaking Latin languages
                                                    If nextchar = "s" Then
                                                        If thistwochars = "A" Or thistwochars = "E" Then       'Solfa in Italian is only for A and E
                                                            thistwochars = thistwochars & nextchar      'Show character is as is (lower case)
                                                            pos2 = pos2 + 1
                                                        End If
                                                    ElseIf (pos2 + 2) <= strtext.Length Then
                                                        nextchar = Mid(strtext, pos2 + 1, 2)    'Checks if two char chord (in Spanish)
                                                        If nextchar = "is" Or nextchar = "es" Then
                                                            thistwochars = thistwochars & nextchar
                                                            pos2 = pos2 + 2
                                                        End If
                                                    End If
                                                ' Solfa syllables for the bass are matched when
                                                ' intpLang is 2, whereas root matching uses keyEuro.
                                                ' A trailing b or # after the syllable is kept as
                                                ' well.
                                                Case 2      'Solfa names
                                                    Select Case thistwochars & nextchar
                                                        Case "La", "Si", "Do", "Re", "Ré", "Mi", "Fa"
                                                            pos2 = pos2 + 1
                                                            thistwochars = thistwochars & nextchar
                                                        Case "So"
                                                            If (pos2 + 2) <= strtext.Length Then
                                                                If Mid(strtext, pos2, 3) = "Sol" Then
                                                                    bolFound = True
                                                                    thistwochars = "Sol"
                                                                    pos2 = pos2 + 2
                                                                End If
                                                            End If
                                                    End Select
                                                    nextchar = Mid(strtext, pos2 + 1, 1)     'Check for b flat, # sharp
                                                    If nextchar = "b" Or nextchar = "#" Then
                                                        thistwochars = thistwochars & nextchar      'Keep flats and sharps for the first chord.
                                                        pos2 = pos2 + 1
                                                    End If
                                                Case Else   'Norwegian/Svedish/Danish/German/Dutch
                                                    If nextchar = "b" Or nextchar = "#" Then
                                                        thistwochars = thistwochars & nextchar
                                                        pos2 = pos2 + 1
                                                    End If
                                            End Select
                                        End If
                                    End If
                                    chord = chord & thistwochars        'Adding to the sub-chord
                                    ' Same no-transpose test as for the root; otherwise only the
                                    ' bass part is transposed and appended to chord2.
                                    If thisKey.TransValue = 0 And thisKey.TransposeKey = thisKey.CurrentKey Then   'If transpose is 0, just write chord as is
                                        chord2 = chord2 & thistwochars
                                    Else
                                        thisKey.setTransposeChord(thistwochars, thisKey.TransValue)
                                        chord2 = chord2 & thisKey.TransposeChord
                                    End If
                                ' Space, bar and colon end the chord, while "*" and "-" fall to
                                ' Case Else and are copied as part of it.
                                Case " ", "|", ":"      'Reached the end of the chord(s)
                                    endfound = True
                                ' A bracketed part inside a chord is copied into both strings up
                                ' to ")" without transposing. A missing ")" ends the chord at the
                                ' end of the line.
                                Case "("      'A chord in brackets eg.(A7)
                                    chord = chord & thistwochars
                                    chord2 = chord2 & thistwochars
                                    Do Until thistwochars = ")"
                                        pos2 += 1
                                        If pos2 > strtext.Length Then endfound = True : Exit Do
                                        thistwochars = Mid(strtext, pos2, 1)
                                        chord = chord & thistwochars
                                        chord2 = chord2 & thistwochars
                                    Loop
                                Case Else
                                    chord = chord & thistwochars
                                    chord2 = chord2 & thistwochars
                            End Select
                        Loop

                        ' Writes the original chord and then the transposed one in brackets, and
                        ' records the inserted width (chord2 plus two brackets) as a negative
                        ' debt; for example, chord2 "Bm7" subtracts 5.
                        outStr = outStr & chord & "(" & chord2 & ")"
                        spaces = spaces - chord2.Length - 2
                        ' Steps back so the character that ended the chord is rescanned after the
                        ' outer loop's increment, letting separators be handled there.
                        pos2 = pos2 - 1
                    Else
                        outStr = outStr & thischar
                    End If
            End Select
            pos2 = pos2 + 1
        Loop

        Return outStr
    End Function

    ''' <summary>
    ''' Puts the saved annotation layer of the page shown in picV onto its image, or clears existing
    ''' annotations when the page should have none. The file name comes from picV.AnnotPath, or, for
    ''' dispType 0 with no path yet, from the song's chordAnnots entry for the page number. A lookup
    ''' that throws, or any other dispType with no path, leaves the image untouched.
    ''' </summary>
    Public Sub loadAnnotations(ByVal picV As imagectl, ByVal thisSong As Song)
        ' An image with no pages has nothing to annotate; a non-empty ImagePath means the file
        ' failed to load, so the user is told.
        If picV.mypb.PageCount = 0 Then     'no image
            If picV.ImagePath <> "" Then
                gMsgResult = ShowMessageBox(LanguageStrings.getAnnotMessage("Page ") & picV.ImagePath & LanguageStrings.getAnnotMessage(" has failed to display. Check that the file exists."), LanguageStrings.getLangMessage("Error"), "OK", "")
            End If
            Exit Sub
        End If

        Dim strFullPath As String, strAnnotPath As String
        strAnnotPath = ""
        If picV.AnnotPath = "" Then
            If picV.dispType = 0 Then   'if song book annotations aren't stored in file, get details from chordAnnots
                Try
                    strAnnotPath = thisSong.chordAnnots(picV.songPageNo.ToString).ToString
                Catch
                    Exit Sub
                End Try
            Else
                Exit Sub
            End If
        Else
            strAnnotPath = picV.AnnotPath
        End If

        If strAnnotPath <> "" Then
            ' Annotation files are looked up in the Annotations subfolder of picFolder. AnnotPath
            ' is recorded even when the file does not exist, but not when loading throws, since
            ' the exception skips that line; all errors are ignored.
            strFullPath = picFolder & "\Annotations\" & strAnnotPath
            Try
                If My.Computer.FileSystem.FileExists(strFullPath) Then
                    picV.mypb.LoadAnnotationsFromXMP(strFullPath)
                    picV.AnnotLoaded = True
                End If
                picV.AnnotPath = strAnnotPath
            Catch
            End Try
        Else            'delete annotations if current page should not have annots
            ' Reached only when the chordAnnots entry is empty. Deletes from the last index down
            ' so that each removal does not shift the indices still to be deleted; a failed delete
            ' is ignored.
            If picV.mypb.GetAnnotationCount > 0 Then
                For intloop As Integer = picV.mypb.GetAnnotationCount - 1 To 0 Step -1
                    Try
                        picV.mypb.DeleteAnnotation(intloop)
                    Catch ex As Exception

                    End Try
                Next
            End If
        End If
    End Sub

    ''' <summary>
    ''' A path containing a backslash is used as given, while a bare file name is looked up in
    ''' audioFolder. Null or empty paths do nothing.
    ''' </summary>
    Public Sub PlaySongAudio(ByVal strAudioPath As String)
        If strAudioPath Is Nothing Then Exit Sub
        If strAudioPath = "" Then Exit Sub
        Dim strFullPath As String
        If InStr(strAudioPath, "\") > 0 Then
            strFullPath = strAudioPath
        Else
            strFullPath = audioFolder & "\" & strAudioPath
        End If

        Try
            If My.Computer.FileSystem.FileExists(strFullPath) Then
                ' If the player form already exists, the call acts as a play/pause toggle. The URL
                ' is set only when the player has none, so a player already holding media keeps it
                ' and just pauses or resumes. Otherwise the path is set on the form's player
                ' directly.
                If WMediaPlayer.Created = True Then        'song and book detail forms and vdb event used if wmp form exists
                    If WMediaPlayer.AxWindowsMediaPlayer1.URL = "" Then WMediaPlayer.AxWindowsMediaPlayer1.URL = strFullPath
                    If WMediaPlayer.AxWindowsMediaPlayer1.playState = WMPLib.WMPPlayState.wmppsPlaying Then
                        WMediaPlayer.AxWindowsMediaPlayer1.Ctlcontrols.pause()
                    Else
                        WMediaPlayer.AxWindowsMediaPlayer1.Ctlcontrols.play()
                    End If
                Else
                    WMediaPlayer.AxWindowsMediaPlayer1.URL = strFullPath
                End If
                ' The form is centred only when the user has no saved size. Otherwise the saved
                ' width and height are restored after Show, and the saved left and top are applied
                ' when not negative.
                If Not (CurrentUser.WMPw > 0 And CurrentUser.WMPh > 0) Then WMediaPlayer.StartPosition = FormStartPosition.CenterScreen
                WMediaPlayer.Show()

                With CurrentUser
                    If .WMPw > 0 And .WMPh > 0 Then     'if height and weight set by user then restore these values. If not set, then centre form on screen
                        WMediaPlayer.Width = .WMPw : WMediaPlayer.Height = .WMPh
                        If .WMPl >= 0 Then WMediaPlayer.Left = .WMPl
                        If .WMPt >= 0 Then WMediaPlayer.Top = .WMPt
                    Else
                        WMediaPlayer.StartPosition = FormStartPosition.CenterScreen
                    End If
                End With
            Else
                MsgBox(LanguageStrings.getLangMessage("VeldaRa cannot find the file ") & strFullPath & vbNewLine & LanguageStrings.getLangMessage("The file may have been moved or deleted"), MsgBoxStyle.Information, LanguageStrings.getLangMessage("File not found"))
            End If
        Catch ex As Exception
            ' Any exception from the player or form is reported in a message box instead of
            ' propagating.
            gMsgResult = ShowMessageBox(ex.Message, LanguageStrings.getLangMessage("Error"), "OK", "")
        End Try
    End Sub

    ''' <summary>
    ''' Rebuilds a chord sheet so chords written above lyrics line up with the lyric characters in a
    ''' proportional font. The text is loaded into a hidden, non-wrapping RichTextBoxPrintCtrl in
    ''' Segoe UI 9, and GetPositionFromCharIndex compares the pixel X of chord characters with those
    ''' of the text line below. Only a chord line followed directly by a non-chord line is
    ''' rewritten; other lines are copied unchanged.
    ''' </summary>
    Public Function alignedText(ByVal strText As String, ByVal intLanguage As Integer) As String
        Dim thisChordLn, nextChordLn, thischar, alignedLine, alignedText_ As String
        Dim pos, pos2, spaces, breakloop, x1, x2 As Integer
        Dim textFound As Boolean
        Dim rtChordLines = New RichTextBoxPrintCtrl
        ' The wide box with WordWrap off keeps each line on a single row, so X positions in a
        ' chord line and the line under it are comparable.
        rtChordLines.Visible = False : rtChordLines.WordWrap = False : rtChordLines.Width = 5000 : rtChordLines.Height = 2000
        strText = fixtextchords(strText)
        alignedText_ = ""
        rtChordLines.Clear()
        Dim segoeFamily As New FontFamily("Segoe UI")
        Dim segoeFont As New Font(segoeFamily, 9), segoeSelFont As New Font(segoeFamily, 9, FontStyle.Regular)
        rtChordLines.Font = segoeFont : rtChordLines.SelectionFont = segoeSelFont
        rtChordLines.SelectedText = strText : pos = 0

        With rtChordLines
            Try
                ' Every line except the last is processed here and followed by vbNewLine; the last
                ' line is appended after the loop, so the result has no trailing newline. Any
                ' exception returns what has been built so far.
                Do While pos < (.Lines.Count - 1)
                    If .Lines(pos).ToString = "" Then
                        alignedText_ = alignedText_ & .Lines(pos).ToString
                    Else
                        If IsChordLn(.Lines(pos).ToString, intLanguage) Then
                            thisChordLn = .Lines(pos).ToString          'set chord line
                            If Not IsChordLn(.Lines(pos + 1).ToString, intLanguage) Then            'Not a chord line so do alignment
                                ' textFound marks that the scan is inside a chord token. It starts
                                ' True when the line begins with a non-space, so a chord in column
                                ' 1 is copied without alignment.
                                thischar = Mid(thisChordLn, 1, 1)
                                If thischar = " " Or thischar = vbNewLine Then      'Char is space so not part of text yet
                                    textFound = False
                                Else                                                'Char is text so found start of text line
                                    textFound = True
                                End If
                                spaces = 0
                                nextChordLn = .Lines(pos + 1).ToString      'Next line is text line
                                alignedLine = ""        'Start the aligned chord line
                                spaces = 0
                                For pos2 = 1 To thisChordLn.Length          'Cycle through each character in the chord line
                                    thischar = Mid(thisChordLn, pos2, 1)    'Get chord character
                                    ' Only the first character of each token is positioned; the
                                    ' rest of the token follows it directly.
                                    If thischar <> " " And thischar <> vbNewLine Then  'Not a space and not end of line
                                        If textFound Then       'Add to the text
                                            alignedLine = alignedLine & thischar
                                        Else                    'Must be start of text line
                                            textFound = True
                                            ' Once the rebuilt line is longer than the text line
                                            ' there is nothing to align against, so the token
                                            ' keeps the spaces counted before it in the chord
                                            ' line.
                                            If alignedLine.Length > nextChordLn.Length Then    'Chord line is longer than text line so add to text anyway
                                                alignedLine = alignedLine & Space(spaces) & thischar
                                                spaces = 0
                                            Else            'Need to see if chord char aligns with text on next line
                                                ' x1 is this chord character's pixel X, and the text
                                                ' line is scanned for the first character at or
                                                ' right of it. Example: if that is the 7th character
                                                ' and alignedLine is empty, spaces = 7 - 1 - 0 = 6,
                                                ' so the chord starts in column 7 above it. If that
                                                ' character is already covered by the rebuilt line,
                                                ' a single space keeps tokens apart.
                                                x1 = .GetPositionFromCharIndex(.GetFirstCharIndexFromLine(pos) + pos2 - 1).X
                                                For breakloop = 1 To nextChordLn.Length         'Cycle through each character in the following text line
                                                    x2 = .GetPositionFromCharIndex(.GetFirstCharIndexFromLine(pos + 1) + breakloop - 1).X
                                                    If x2 >= x1 Then    'Found text character in text line that aligns with chord character
                                                        If breakloop > alignedLine.Length Then    'text char is greater than text that's in sheet so add spaces to text character
                                                            spaces = breakloop - 1 - alignedLine.Length
                                                        Else        'if text character position is within text that is already on the chord sheet, just add 1 space on the chord sheet
                                                            spaces = 1
                                                        End If
                                                        alignedLine = alignedLine & Space(spaces) & thischar 'add chord char and appropriate number of spaces
                                                        spaces = 0
                                                        Exit For
                                                    End If
                                                Next
                                                ' No text character lies that far right, so the
                                                ' chord keeps the number of spaces it had in the
                                                ' chord line.
                                                If spaces <> 0 Then                             'chord character didn't align with text character. Add on spaces.
                                                    alignedLine = alignedLine & Space(spaces) & thischar : spaces = 0
                                                End If
                                            End If
                                        End If
                                    Else                                'Found a space or end of line
                                        ' Spaces end a token and are only counted, then written in
                                        ' front of the next token, so trailing spaces on a chord
                                        ' line are dropped.
                                        textFound = False
                                        spaces = spaces + 1
                                        If thischar = vbNewLine Then alignedLine = alignedLine & thischar
                                    End If
                                Next
                                alignedText_ = alignedText_ & alignedLine      'Add the aligned line to the chord sheet
                            Else
                                ' With two chord lines in a row there is no text under the first,
                                ' so it is kept as typed.
                                alignedText_ = alignedText_ & thisChordLn
                            End If
                        Else            'Plain text line
                            alignedText_ = alignedText_ & .Lines(pos).ToString
                        End If
                    End If
                    If pos < (.Lines.Count - 1) Then alignedText_ = alignedText_ & vbNewLine
                    pos = pos + 1
                Loop
                alignedText_ = alignedText_ & .Lines(pos).ToString
            Catch ex As Exception

            End Try
        End With
        rtChordLines.Dispose() : segoeFont.Dispose() : segoeSelFont.Dispose() : segoeFamily.Dispose()

        Return alignedText_
    End Function

    ''' <summary>
    ''' Returns True when the form's horizontal DPI is above 96, the 100% scaling value on Windows;
    ''' for example, 120 DPI at 125% scaling returns True. Only DpiX decides the result.
    ''' </summary>
    Public Function UsingLargeFont(ByVal thisForm As Form) As Boolean
        Dim x1, y1 As Single
        Using g As Graphics = thisForm.CreateGraphics()
            x1 = g.DpiX : y1 = g.DpiY
        End Using
        If x1 > 96 Then
            Return True
        Else
            Return False
        End If
    End Function
#End Region
End Module

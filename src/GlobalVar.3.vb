Partial Module GlobalVar

    Public Function TransposedChordLine(ByVal strText As String, thisKey As SongKey, ByVal intpLang As Integer) As String

        Dim i As Integer = 0
        Dim lngS As Integer = 1
        Dim chord As String = ""
        Dim nchars As String = ""
        Dim thisC As String = ""
        Dim tmpChordLine As String = ""

        'Loop through all the chars in the line ... 
        While lngS <= strText.Length
            If lngS > strText.Length Then
                Return tmpChordLine
            Else
                'Not transposing any character that is a space separator 
                chord = Mid(strText, lngS, 1)
                Select Case chord
                    Case " ", "|", ":", "/", "*", "-"
                        ' Pending padding is written before the separator so later chords stay
                        ' over the same lyric syllables. After this, i is zero or negative.
                        If i > 0 Then tmpChordLine = tmpChordLine & Space(i) : i = 0
                        ' A negative i means earlier chords grew wider, so this separator gives up
                        ' a space to pull the line back into alignment.
                        If lngS + 1 <= strText.Length And i < 0 Then
                            'handle where chord takes more spaces that's specified in Custom Separators ascii value
                            nchars = Mid(strText, lngS, 2)
                            Select Case nchars
                                ' The current space is not appended. Dropping it cancels one
                                ' character of growth.
                                Case "  ", " |", " :", " (", " /", " *", " -" 'base separator chars
                                    'maintain alignment by deleting rightmost spaces to make up for added left need space
                                    i = i + 1 'chord non-displayed char
                                Case "| ", ": ", "/ ", "* ", "- " 'user defined separators
                                    'maintain alignment by adding space to replace missing standard separator space
                                    i = i + 1 'chord non-displayed char
                                    ' The separator is kept and the space after it is skipped,
                                    ' which also cancels one character of growth.
                                    tmpChordLine = tmpChordLine & chord
                                    lngS = lngS + 1
                                Case Else
                                    tmpChordLine = tmpChordLine & chord
                            End Select
                        Else
                            tmpChordLine = tmpChordLine & chord
                        End If
                    ' Bracketed text is copied unchanged. If there is no closing ")", the result
                    ' stops at the end of the line.
                    Case "("
                        If i > 0 Then tmpChordLine = tmpChordLine & Space(i) : i = 0
                        tmpChordLine = tmpChordLine & chord
                        Do Until chord = ")"
                            lngS = lngS + 1
                            If lngS > strText.Length Then Return tmpChordLine
                            chord = Mid(strText, lngS, 1)
                            tmpChordLine = tmpChordLine & chord
                            If chord = ")" Then Exit Do
                        Loop
                    Case Else
                        'Transposing the chord chars in the line ... 
                        Dim btransposed As Boolean = False
                        ' With keyEuro 0 only the letters A to G start a chord; keyEuro 1 also
                        ' accepts H. With keyEuro 2, note names of two or three letters are
                        ' matched and lngS moves to their last character.
                        Select Case thisKey.keyEuro
                            Case 0
                                If InStr("ABCDEFG", chord) > 0 Then btransposed = True
                            Case 1
                                If InStr("ABCDEFGH", chord) > 0 Then btransposed = True
                            Case 2
                                ' At least two characters must remain before a two-letter name is
                                ' read.
                                If lngS < strText.Length Then
                                    Select Case Mid(strText, lngS, 2)
                                        Case "La", "Si", "Do", "Re", "Ré", "Mi", "Fa"
                                            btransposed = True
                                            chord = Mid(strText, lngS, 2)
                                            lngS = lngS + 1
                                        Case "So"
                                            ' "Sol" needs three characters from lngS, so lngS + 2
                                            ' must not pass the end.
                                            If lngS + 1 < strText.Length Then
                                                If Mid(strText, lngS, 3) = "Sol" Then
                                                    btransposed = True
                                                    chord = "Sol"
                                                    lngS = lngS + 2
                                                End If
                                            End If
                                    End Select
                                End If
                        End Select
                        If btransposed = True Then
                            Dim chordPart As String = chord
                            'Check for second part of chord (A#/Bb etc) ... 
                            If lngS < strText.Length Then
                                ' thisC is the character right after the note and may be an
                                ' accidental.
                                thisC = Mid(strText, lngS + 1, 1)
                                ' For intpLang 1, a single "s" counts only after A or E; otherwise
                                ' "is" or "es" is taken. Other values accept only "b" or "#".
                                Select Case intpLang
                                    Case 1
                                        If thisC = "s" Then
                                            If chord = "A" Or chord = "E" Then
                                                chordPart = chord & thisC
                                                lngS = lngS + 1
                                            End If
                                        Else
                                            ' This checks that two characters exist after the note
                                            ' before "is" or "es" is read.
                                            If lngS + 1 < strText.Length Then
                                                thisC = Mid(strText, lngS + 1, 2)
                                                If thisC = "is" Or thisC = "es" Then
                                                    chordPart = chord & thisC
                                                    lngS = lngS + 2
                                                End If
                                            End If
                                        End If
                                    Case Else
                                        If thisC = "b" Or thisC = "#" Then
                                            chordPart = chord & thisC
                                            lngS = lngS + 1
                                        End If
                                End Select
                            End If
                            'Transpose the chord by the required interval ... 
                            thisKey.setTransposeChord(chordPart, thisKey.TransValue)
                            tmpChordLine = tmpChordLine & thisKey.TransposeChord
                            ' i keeps the running width difference between source and transposed
                            ' chords. Bb to B gives 2 - 1 = +1, so one space is padded at the next
                            ' separator; E to F# gives 1 - 2 = -1, so one following space is later
                            ' absorbed.
                            i = i + chordPart.Length - thisKey.TransposeChord.Length
                            Do
                                lngS = lngS + 1
                                ' If the line ends inside a chord, any pending padding is dropped
                                ' because nothing follows to align.
                                If lngS > strText.Length Then Return tmpChordLine
                                ' The transposed chord is wider, so the first space of a double
                                ' space (or of a space before a separator) is dropped. Exit Do
                                ' then lets the shared increment step past it.
                                If lngS + 1 <= strText.Length And i < 0 Then
                                    'handle where chord takes more spaces that's specified in Custom Separators ascii value
                                    nchars = Mid(strText, lngS, 2)
                                    Select Case nchars
                                        Case "  ", " |", " :", " (", " /", " *", " -" 'base separator chars
                                            'maintain alignment by reducing rightmost spaces after
                                            i = i + 1
                                            Exit Do
                                    End Select
                                End If
                                chord = Mid(strText, lngS, 1)
                                Select Case chord
                                    ' The slash is copied and the inner loop ends, so the bass
                                    ' note after it is transposed as a chord on the next pass.
                                    Case "/" 'chord separator
                                        tmpChordLine = tmpChordLine & chord
                                        Exit Do
                                    Case " ", "|", ":", "*", "-" 'base separators
                                        ' This steps back one position so the outer loop, after
                                        ' its increment, handles this separator and its padding.
                                        lngS = lngS - 1
                                        Exit Do
                                    Case "("
                                        tmpChordLine = tmpChordLine & chord
                                        Do Until chord = ")"
                                            lngS = lngS + 1
                                            If lngS > strText.Length Then Return tmpChordLine
                                            chord = Mid(strText, lngS, 1)
                                            tmpChordLine = tmpChordLine & chord
                                        Loop
                                    Case Else
                                        tmpChordLine = tmpChordLine & chord
                                End Select
                            Loop
                        Else
                            tmpChordLine = tmpChordLine & chord
                        End If
                End Select
            End If
            lngS = lngS + 1
        End While
        ' Padding still pending at the end of the line is not written.
        Return tmpChordLine
    End Function

    Sub ClosePopupWindows()
        '---close any open popup Sung Details/Key/Info/Notes windows (as currently not MDI) ---------------
        '  so no need to close these windows before opening them (in JalriLin.My.Forms)___________

        Dim frm As Form
        For Each frm In MDIMain.MdiChildren
            If frm IsNot Nothing Then
                ' Errors are ignored so one failing form does not stop the others being checked.
                Try
                    Select Case frm.Name
                        Case "SongEditor"
                            For Each childForm As Form In MDIMain.MdiChildren
                                If childForm.Name = "SelectSong" Then
                                    My.Forms.SelectSong.HideNotesWindow()
                                End If
                            Next
                    End Select
                Catch ex As Exception

                End Try
            End If
        Next

    End Sub

    Public Sub ShowHelpTopicId(ByVal ctl As Control, ByVal TopicId As Integer)
        callhelp.generalhelp()
    End Sub

    Friend Sub setColour(ByVal rtbctl As RichTextBoxPrintCtrl, ByVal thisSong As Song)
        '***** always try and set to the standard user defined line colour 
        '***** If chord line set to chord line default color
        '***** If lyric line set to lyric line default color
        With thisSong
            If rtbctl.Lines.Length > 0 Then
                .getColour(rtbctl.Rtf)
                Dim DefaultColour As String
                Dim rtb As New RichTextBoxPrintCtrl
                ' The stored song file is preferred over the control text when deciding the line
                ' type.
                If .SongFile <> "" Then
                    rtb.Rtf = .SongFile
                Else
                    rtb.Rtf = rtbctl.Rtf
                End If
                ' The first line alone decides whether the chord default or the lyric default is
                ' used.
                If IsChordLn(rtb.Lines(0), thisSong.sLanguage) Then
                    DefaultColour = CurrentUser.DefaultColour_1
                Else
                    DefaultColour = CurrentUser.DefaultColour_2
                End If
                rtb.Dispose()
                If .SongColour <> DefaultColour Then
                    ' Every occurrence of the old colour text in the RTF is replaced, not only the
                    ' colour table.
                    rtbctl.Rtf = Replace(rtbctl.Rtf, .SongColour, DefaultColour)
                    ' The stored copies are updated too, so a later reload keeps the new colour.
                    If .SongFile IsNot Nothing Then .SongFile = Replace(.SongFile, .SongColour, DefaultColour)
                    If .DisplayText IsNot Nothing Then .DisplayText = Replace(.DisplayText, .SongColour, DefaultColour)
                    ' Recording the new colour makes a second call change nothing.
                    .SongColour = DefaultColour
                End If
            End If
            ' The back colour is set even when the control is empty.
            rtbctl.BackColor = CurrentUser.userRTFColour.BackColour
        End With
    End Sub

    Friend Sub checkColour(ByVal rtbctl As RichTextBoxPrintCtrl)
        If rtbctl.Lines.Length > 0 Then
            Dim tmpColour As String = getHiddenColour(rtbctl.Rtf)
            ' The whole colour-table group is compared and replaced, so DefaultColour_2 must hold
            ' a full group in the same form.
            If tmpColour <> CurrentUser.DefaultColour_2 Then
                rtbctl.Rtf = Replace(rtbctl.Rtf, tmpColour, CurrentUser.DefaultColour_2)
            End If
        End If
        rtbctl.BackColor = CurrentUser.userRTFColour.BackColour
    End Sub
    Public Function getHiddenColour(ByVal strHidden As String) As String
        Dim tstart As Integer = 0
        Dim tend As Integer = 0
        Dim colour As String = ""
        tstart = InStr(strHidden, "{\colortbl")
        If tstart > 0 Then
            ' This takes the first "}" after the colour table. Table entries have no nested
            ' braces, so that brace closes the group. If there is no table, the result is empty.
            tend = InStr(tstart + 1, strHidden, "}")
            If tend > tstart Then
                ' The length includes both braces; for example, tstart 5 and tend 20 give 16
                ' characters.
                colour = Mid(strHidden, tstart, tend + 1 - tstart)
            End If
        End If
        Return colour
    End Function

    Sub PlayClick()
        My.Computer.Audio.Play(My.Resources.CLICK, AudioPlayMode.Background)
    End Sub

    ''' <summary>
    ''' The collection is 1-based and is sorted in place by selection sort.
    ''' </summary>
    Public Sub SortCollection(ByVal col As Collection,
      ByVal psSortPropertyName As String, ByVal pbAscending As Boolean,
      Optional ByVal psKeyPropertyName As String = "")
        Dim objItem As Object
        Dim i As Integer
        Dim j As Integer
        Dim iIndex As Integer
        Dim oVal1 As Object
        Dim oVal2 As Object
        Dim bMove As Boolean
        Dim bHaveKeyProperty As Boolean
        bHaveKeyProperty = psKeyPropertyName <> ""
        '========================================================================================
        '== Sort a collection based on a specified property, ascending or descending.
        '== Five special things about this routine:
        '== - The collection can be sorted by a property OF the collection objects, so the
        '==   collection doesn't have to contain a scalar variable.
        '== - The sort property can be internal to the class of the collection objects;
        '==   So if you have a collection of Customers, you can sort it on CustomerNumber or
        '==   DateEstablished, or whatever properties that Customer object has.
        '== - If the collection is keyed, you can specify which property is the key and its
        '==   key property will automatically be preserved for each collection item, so your
        '==   collection keeps its key!
        '== - At the end of the routine, the original collection object will contain the sorted
        '==   list, so you don't have to use the routine like this:
        '==      Set oColl = SortCollection(oColl, "Whatever")
        '==   You just call it like this:
        '==      Call SortCollection(oColl, "Whatever")
        '== - A simple selection sort algorithm is used so the routine is quite short. That also
        '==   keeps it efficient for its intended use - sorting collections containing up to
        '==   a few hundred items.
        '========================================================================================
        For i = 1 To col.Count - 1
            objItem = col.Item(i)
            oVal1 = CallByName(objItem, psSortPropertyName, VbGet)
            iIndex = i
            For j = i + 1 To col.Count
                objItem = col.Item(j)
                oVal2 = CallByName(objItem, psSortPropertyName, VbGet)
                If pbAscending Then
                    ' Values compare as strings, so numbers sort as text: "10" comes before "9" in
                    ' ascending order. A property returning Nothing throws here.
                    bMove = (oVal2.ToString < oVal1.ToString)
                Else
                    bMove = (oVal2.ToString > oVal1.ToString)
                End If
                If bMove Then
                    oVal1 = oVal2
                    iIndex = j
                End If
                objItem = Nothing
            Next
            If iIndex <> i Then
                objItem = col.Item(iIndex)
                ' Remove drops the key, so the key can be given again on Add without a
                ' duplicate-key error.
                col.Remove(iIndex)
                If bHaveKeyProperty Then
                    Dim keystring As String = CallByName(objItem, psKeyPropertyName, VbGet)
                    ' Inserting before position i puts the extreme value at i. Because iIndex is
                    ' always greater than i, removing it first leaves position i unchanged.
                    col.Add(objItem, keystring, i)
                Else
                    col.Add(objItem, , i)
                End If
                objItem = Nothing
            End If
            objItem = Nothing
        Next
    End Sub

    Public Function ExtractLyrics(rtbtxt As RichTextBoxPrintCtrl, tSong As Song) As String

        Dim tmpstring As String = ""
        With tSong
            ' ChordLines holds zero-based line numbers in a 1-based collection, and it is built
            ' only when missing.
            If .ChordLines Is Nothing Then getChordLines(rtbtxt, tSong)
            Dim i As Integer
            For i = 0 To rtbtxt.Lines.Length - 1
                ' Blank lines are kept so verse spacing survives.
                If rtbtxt.Lines(i).ToString = String.Empty Then
                    tmpstring = tmpstring & rtbtxt.Lines(i).ToString & ControlChars.NewLine
                Else
                    Dim bool As Boolean = False
                    ' Page-break lines are never treated as chord lines. They are kept here and
                    ' blanked at the end, leaving an empty line.
                    If rtbtxt.Lines(i).ToString <> "<page break>" Then
                        For x As Integer = 1 To .ChordLines.Count
                            If i = CInt(.ChordLines(x)) Then
                                bool = True
                                Exit For
                            End If
                        Next
                    End If
                    If bool = False Then
                        tmpstring = tmpstring & rtbtxt.Lines(i).ToString & ControlChars.NewLine
                    End If
                End If
            Next
        End With
        ' Each kept line ends with a newline, and empty input returns an empty string.
        Return If(tmpstring <> "", Replace(tmpstring, "<page break>", ""), "")
    End Function

    Public Sub AddInfotoDisplay(rtb As RichTextBoxPrintCtrl, tSong As Song)
        Dim flg As Integer = 1
    End Sub

    Public Sub MovePLDown(lb As ListBox, thisPL As PLSong)
        ' This needs a selection that is not the last item, so there is a next song to swap with.
        If lb.SelectedIndex >= 0 Then
            If lb.SelectedIndex < lb.Items.Count - 1 Then
                Try
                    Dim i As Integer = lb.SelectedIndex
                    Dim tmpPL As PLSong = New PLSong
                    ' Playlist songs use the same zero-based index as the list box items.
                    tmpPL = CType(curPlaylist.SongList(i + 1), PLSong)
                    Dim holdingPL As PLSong = New PLSong
                    With holdingPL
                        .Eurokey = tmpPL.Details.sLanguage
                        .Details = tmpPL.Details
                        .PLFsize = tmpPL.PLFsize
                        .PLDisplayText = tmpPL.PLDisplayText
                        .PLTransVal = tmpPL.PLTransVal
                        .Title = tmpPL.Title
                        .PLNotes = tmpPL.PLNotes
                        .PLDisplayMusic = tmpPL.PLDisplayMusic
                        .PLDisplayBoth = tmpPL.PLDisplayBoth
                        .PLdefaultDisplay = tmpPL.PLdefaultDisplay
                        .PLcurDisplay = tmpPL.PLcurDisplay
                        .PLCapoKey.CurrentKey = tmpPL.PLCapoKey.CurrentKey
                        .PLCapoKey.TransposeKey = tmpPL.PLCapoKey.TransposeKey
                        'PLSong's PLCapoKey value (transval) is only set on TransposeSong() call - 
                        'so need to set these status flags explicitly as not called ...
                        .PLCapoKey.setflat(.PLCapoKey.TransposeKey)
                        .PLCapoKey.chgFlat(.PLCapoKey.TransposeKey)
                        .PLDisplayCapoChords = tmpPL.PLDisplayCapoChords
                        .PLCapoDisplayText = tmpPL.PLCapoDisplayText
                    End With
                    ' thisPL must be the song at index i, because it is written into the next slot
                    ' while the copied next song takes slot i.
                    curPlaylist.SongList(i + 1) = thisPL

                    lb.Items(i + 1) = thisPL.Title
                    curPlaylist.SongList(i) = holdingPL
                Catch ex As Exception

                End Try
            End If
        End If
    End Sub

End Module

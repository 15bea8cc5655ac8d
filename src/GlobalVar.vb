' Holds the program's shared module-level state (data and font paths, the current user, library,
' song and other lookup objects, and many change and status flags) and helpers that turn song data
' and editor text into display strings and line lists. The author, topic and Bible-reference
' joiners build comma-separated display text. checkpicfolder and validDataFolder re-point
' picFolder to a folder on a fixed drive when it has gone missing. For song text, getSongLines
' reads a rich text editor into songlines; AutoLines rewraps those lines to a column width and
' inserts "<page break>" markers, using SplitLines for a chord line with its lyric line and
' SplitLine for single lines. SplitEditorLines splits one chord/lyric pair at the caret inside the
' live editor, formatting the new lines with the module's ff font family and CurrentUser's style
' and colours.
Imports System.IO
Imports System.Runtime.InteropServices
Imports Microsoft.Win32
Imports System.Windows.Forms

Partial Module GlobalVar

    ''' <summary>
    ''' Win32 entry points; GetWindowLong is bound to the ANSI export GetWindowLongA.
    ''' </summary>
    Declare Function GetWindowLong Lib "user32.dll" Alias "GetWindowLongA" (ByVal prmlngWindowHandle As IntPtr, ByVal prmlngIndex As WindowLongFlags) As Integer
    <DllImport("user32", EntryPoint:="SendMessage")>
    Public Function SendMessage(ByVal hWnd As Integer, ByVal msg As UInteger, ByVal wp As Integer, ByVal lp As Integer) As Integer
    End Function
    Public appName As String = ""
    ''' <summary>
    ''' Initialisers run once, so audioFolder and defpicFolder are computed from this first value of
    ''' dataPath and do not follow later changes to it.
    ''' </summary>
    Public dataPath As String = Environment.GetFolderPath(Environment.SpecialFolder.MyDocuments) & "\Evsator Software\VeldaRa5"
    Public audioFolder As String = dataPath & "\Audio"
    Public defpicFolder As String = dataPath & "\Pics"
    Public ClickSound As String = Application.StartupPath & "\click.wav"
    Public fontFolder As String = Application.StartupPath & "\Fonts"
    Public curPath As String = Application.StartupPath
    Public pfc As System.Drawing.Text.PrivateFontCollection = New System.Drawing.Text.PrivateFontCollection
    Public fName As String = ""
    Public gbPacked As Boolean = False
    ''' <summary>
    ''' SplitEditorLines reads fstyle and userRTFColour from this object, and checkpicfolder calls
    ''' setPicFolder on it after changing picFolder.
    ''' </summary>
    Public CurrentUser As UserDetails
    Public UserReg As UserRegistration
    Public AutoComplete As Boolean = True
    Public dontresize As Boolean = False
    Public gCancel As Boolean = False
    Public gIndexViewed As Boolean = False
    Public gFirstUse As Boolean = False
    Public gChgLib As Boolean = False
    Public gClosingDown As Boolean = False
    Public gRestart As Boolean = False
    Public gCancelSong As Boolean = False
    Public gLangChanged As Boolean = False
    Public gVoucherAction As Boolean = False
    Public gNewVersion As String = ""
    Public gDBnotfound As Boolean = False
    ''' <summary>
    ''' Has no initial value; checkpicfolder tests whether it exists and replaces it with a folder
    ''' the user browses to.
    ''' </summary>
    Public picFolder As String
    Public strChSymbol As String = ""
    Public gDuplicateImportGUIDs As String = ""
    Public PMClass As New SharedMethods
    ''' <summary>
    ''' Font family used by SplitEditorLines when it builds fonts for the four lines it writes back
    ''' into the editor.
    ''' </summary>
    Public ff As FontFamily
    Public SaveCopy As Boolean
    Public chgColour As rtfColour
    Public chgPrintColour As rtfColour
    Public dbConnections As dbConClass
    Public curPlaylist As Playlist
    Public subChords As Collection
    Public curSongs As Collection
    Public SongsHashTable As Hashtable
    Public gChord As SongChord
    Public curTopic As Topic
    Public curAuthor As Author
    Public curBible As Bible
    Public curLibrary As Library
    Public colLibraries As Collection
    Public gdefTempo As Integer
    Public gTempoTick As Boolean
    Public gIntroSecs As Integer
    Public gPageSetting As Integer
    Public gCanvas As Boolean
    Private currentFont As Font
    Private newFontStyle As FontStyle
    Public gChgColours As Boolean
    Public gChgPaging As Boolean
    Public gChgPL As Boolean
    Public gChgTempo As Boolean
    Public gChgStartUp As Boolean
    Public gChgFont As Boolean
    Public pbCol As Collection
    ''' <summary>
    ''' Receives the result of ShowMessageBox when checkpicfolder reports an error.
    ''' </summary>
    Public gMsgResult As DialogResult
    Public curIcons As Collection
    Public colCountries As Collection
    Public getIcon As LinkIcon
    Public gInchH As Double
    Public gInchW As Double
    Public gPixelH As Integer
    Public gPixelW As Integer
    Public importcon As dbConClass
    Public frmImp As ProcessImport
    Public allParts As Collection
    ''' <summary>
    ''' SplitEditorLines declares its own local Llist, which hides this field inside that function.
    ''' </summary>
    Public Llist As List(Of songlines)
    ''' <summary>
    ''' Joins names as "Forename Surname", with commas between them and " and " before the last one;
    ''' one author gives just that name, and an empty list gives "". With three authors A B, C D and
    ''' E F, the result is "A B, C D and E F".
    ''' </summary>
    Function myAuthors(ByVal auth As Authors) As String
        Dim strName As String = ""
        If auth.Count > 0 Then
            strName = auth(0).Forename & " " & auth(0).Surname
            For i As Integer = 1 To auth.Count - 1
                If i = auth.Count - 1 Then
                    strName &= " and " & auth(i).Forename & " " & auth(i).Surname
                Else
                    strName &= ", " & auth(i).Forename & " " & auth(i).Surname
                End If
            Next
        End If
        ' The joined text is cut to its first 100 characters. The cut can fall in the middle of a
        ' name.
        If strName.Length > 100 Then
            strName = Mid(strName, 1, 100)
        End If
        Return strName
    End Function
    ''' <summary>
    ''' Joins the topic descriptions with ", " and cuts the result to its first 500 characters.
    ''' </summary>
    Function myTopics(ByVal tpc As Song.SongTopics) As String
        Dim strSubject As String = ""
        ' A missing topic list gives an empty string rather than an error.
        If tpc Is Nothing Then
            Return ""
        End If
        If tpc.Count > 0 Then
            strSubject = tpc(0).TopicDesc
            For i As Integer = 1 To tpc.Count - 1
                strSubject &= ", " & tpc(i).TopicDesc
            Next
        End If

        If strSubject.Length > 500 Then
            strSubject = Mid(strSubject, 1, 500)
        End If
        Return strSubject
    End Function
    Public gWinKeysUsed As Boolean = False
    Public gSongSelectFirst As Boolean = True
    Public gSelectSongLoaded As Boolean = False
    Public gppschords As Integer = 1
    ''' <summary>
    ''' Joins the BibleString of each reference with ", ". Unlike the author and topic joiners, it
    ''' applies no length limit.
    ''' </summary>
    Function myBibleRefs(ByVal br As Song.SongBiblerefs) As String
        Dim strRefs As String = ""
        If br.Count > 0 Then
            strRefs = br(0).BibleString
            For i As Integer = 1 To br.Count - 1
                strRefs &= ", " & br(i).BibleString
            Next
        End If
        Return strRefs
    End Function
    ''' <summary>
    ''' Does nothing while picFolder exists. Otherwise it shows the missing path in the
    ''' PicFolderMissing dialog and, on OK, lets the user browse for a replacement.
    ''' </summary>
    Sub checkpicfolder()
        If Not My.Computer.FileSystem.DirectoryExists(picFolder) Then
            PicFolderMissing.lblpicFolder.Text = picFolder
            PicFolderMissing.ShowDialog()
            If PicFolderMissing.DialogResult = DialogResult.OK Then
                Dim picdial As New FolderBrowserDialog
                Dim ok As Boolean = False
                Dim thispicfolder As String = picFolder
                With picdial
                    .RootFolder = Environment.SpecialFolder.MyComputer
                    .Description = LanguageStrings.getLangMessage("Browse for folder which contains captured sheet music.")
                    .ShowNewFolderButton = False
                    ' Keeps reopening the folder browser until validDataFolder accepts the chosen
                    ' path. Cancelling the browser, or any exception while checking, leaves
                    ' picFolder unchanged and exits.
                    Do While Not ok
                        If .ShowDialog <> vbOK Then
                            Exit Sub
                        Else
                            Try
                                Dim theseDrives() As DriveInfo
                                theseDrives = DriveInfo.GetDrives
                                ok = validDataFolder(.SelectedPath)
                            Catch ex As Exception
                                gMsgResult = ShowMessageBox(ex.Message, LanguageStrings.getLangMessage("Error"), "OK", "")
                                Exit Sub
                            End Try
                        End If
                    Loop
                    Try
                        ' The new folder is stored first, and then the user record is told to save
                        ' it; an exception here is only shown in a message box.
                        picFolder = .SelectedPath
                        CurrentUser.setPicFolder()
                    Catch ex As Exception
                        gMsgResult = ShowMessageBox(ex.Message, LanguageStrings.getLangMessage("Error"), "OK", "")
                    End Try
                End With
            End If
        End If
    End Sub
    ''' <summary>
    ''' The first drive whose root name (such as "C:\") prefixes the path decides the result: a
    ''' fixed drive gives True, and any other drive type shows a message and gives False. A path
    ''' that matches no drive gives False with no message.
    ''' </summary>
    Function validDataFolder(ByVal strPath As String) As Boolean
        Dim TheseDrives() As DriveInfo = DriveInfo.GetDrives
        Dim validDrive As Boolean = False
        Dim thisDrive As DriveInfo
        For Each thisDrive In TheseDrives
            If Mid(strPath, 1, thisDrive.Name.Length) = thisDrive.Name Then
                If thisDrive.DriveType = DriveType.Fixed Then
                    validDrive = True
                    Exit For
                Else
                    ' Exits the loop at once, so a non-fixed drive is refused even if a later
                    ' drive name would also match the path.
                    MsgBox("Only fixed drives can be used for the library", MsgBoxStyle.Information, "Select a fixed drive")
                    Exit For
                End If
            End If
        Next
        Return validDrive
    End Function
    Public gBible As Bible
    ''' <summary>
    ''' Rebuilds thisSong.ChordLines from scratch. Each non-blank editor line that IsChordLn judges
    ''' a chord line (in the song's language) is added as its zero-based line index, keyed by that
    ''' index as text.
    ''' </summary>
    Sub getChordLines(ByVal rtbctl As RichTextBoxPrintCtrl, ByVal thisSong As Song)
        Dim n As Integer = 0
        thisSong.ChordLines = New Collection
        With rtbctl
            For n = 0 To .Lines.Length - 1
                If Trim(.Lines(n)) <> String.Empty Then
                    If IsChordLn(.Lines(n), thisSong.sLanguage) Then
                        thisSong.ChordLines.Add(n, n.ToString)
                    End If
                End If
            Next
        End With
    End Sub
    ''' <summary>
    ''' Splits a chord line and the lyric line under it into two pairs at the caret position
    ''' intsplitpoint, which is a character index in rtbctl. The caret may be on the chord line
    ''' (intlinestart) or on the lyric line, with the chord line above it. Returns False, leaving
    ''' rtbctl untouched, unless one line is a non-blank chord line and the other is a non-blank
    ''' lyric line that is not a page break.
    ''' </summary>
    Function SplitEditorLines(ByVal rtbctl As RichTextBox, ByVal intlinestart As Integer, ByVal intsplitpoint As Integer, ByVal thisfsize As Single, ByVal plang As Integer) As Boolean
        Dim Llist As New List(Of songlines)
        Dim ThisItalic, NextItalic As Boolean
        Dim PreviousLine, NextLine As String
        ThisItalic = False : NextItalic = False : PreviousLine = "" : NextLine = ""
        Dim FoundChordLine As Boolean = False
        Dim SplitFirstLine As Integer = 0
        Dim intOldPoint As Integer = intsplitpoint
        ' The work is done on a hidden copy of the editor with word wrap off, so that Lines and
        ' GetFirstCharIndexFromLine count logical lines, not wrapped ones.
        Dim rtbEditor As New RichTextBoxPrintCtrl
        With rtbEditor
            .Visible = False
            .WordWrap = False
            .Width = 5000
            .Height = 2000
            .Rtf = rtbctl.Rtf
            ' In both branches below, PreviousLine ends up holding the chord line and NextLine the
            ' lyric line. SplitFirstLine is the index of the chord line, and FoundChordLine
            ' records whether the caret was on it.
            PreviousLine = RTrim(.Lines(intlinestart))
            If IsChordLn(PreviousLine, plang) Then
                If .Lines.Count > (intlinestart + 1) Then
                    NextLine = RTrim(.Lines(intlinestart + 1))
                Else
                    Return False
                End If
                If (Trim(NextLine)) = "" Then
                    Return False
                ElseIf (Trim(NextLine).ToLower = "<page break>") Then
                    Return False
                ElseIf Not IsChordLn(NextLine, plang) Then
                    FoundChordLine = True
                    SplitFirstLine = intlinestart
                Else
                    Return False
                End If
            Else
                If intlinestart > 0 Then
                    NextLine = PreviousLine
                    PreviousLine = RTrim(.Lines(intlinestart - 1))
                    If (Trim(PreviousLine)) = "" Then
                        Return False
                    ElseIf (Trim(PreviousLine).ToLower = "<page break>") Then
                        Return False
                    End If
                Else
                    Return False
                End If
                If IsChordLn(PreviousLine, plang) Then
                    FoundChordLine = False
                    SplitFirstLine = intlinestart - 1
                Else
                    Return False
                End If
            End If
            ' Italic is read from the selection of each whole line, so the new pieces keep their
            ' line's italic even when only part of the line was italic.
            .SelectionStart = .GetFirstCharIndexFromLine(SplitFirstLine)
            .SelectionLength = .Lines(SplitFirstLine).Length
            If Not .SelectionFont Is Nothing Then
                If .SelectionFont.Italic Then
                    ThisItalic = True
                End If
            End If
            .SelectionStart = .GetFirstCharIndexFromLine(SplitFirstLine + 1)
            .SelectionLength = .Lines(SplitFirstLine + 1).Length
            If Not .SelectionFont Is Nothing Then
                If .SelectionFont.Italic Then
                    NextItalic = True
                End If
            End If
            Llist.Add(New songlines With {.IsChordLine = True, .IsItalic = ThisItalic, .LineText = PreviousLine})
            Llist.Add(New songlines With {.IsChordLine = False, .IsItalic = NextItalic, .LineText = NextLine})
            Dim strnext4chords As String = ""
            Dim strnext4words As String = ""
            If FoundChordLine Then
                ' Converts the caret to a zero-based column in the chord line. The chord tail is
                ' everything after that column, the chord head keeps the first intsplitpoint
                ' characters, and an empty head becomes one space so the line is not empty.
                intsplitpoint = intsplitpoint - .GetFirstCharIndexFromLine(SplitFirstLine)
                strnext4chords = Mid(PreviousLine, intsplitpoint + 1, PreviousLine.Length)
                Llist(0).LineText = RTrim(Mid(PreviousLine, 1, intsplitpoint))
                If Llist(0).LineText = "" Then
                    Llist(0).LineText = " "
                End If
                ' getWordStartText takes NextLine ByRef, so NextLine comes back as the lyric head,
                ' and the returned text becomes the lyric tail.
                strnext4words = getWordStartText(NextLine, intsplitpoint)
                Llist(1).LineText = NextLine
            Else
                ' Same as above, with the roles swapped: the column is measured in the lyric line,
                ' and the chord line is cut at the same column by getWordStartText.
                intsplitpoint = intsplitpoint - .GetFirstCharIndexFromLine(SplitFirstLine + 1)
                strnext4words = Mid(NextLine, intsplitpoint + 1, NextLine.Length)
                Llist(1).LineText = RTrim(Mid(NextLine, 1, intsplitpoint))
                If Llist(1).LineText = "" Then
                    Llist(1).LineText = " "
                End If
                strnext4chords = getWordStartText(PreviousLine, intsplitpoint)
                Llist(0).LineText = PreviousLine
            End If
            ' The tails take the same italic flags as their heads. Order of the list is chord
            ' head, lyric head, chord tail, lyric tail, and the formatting loop below relies on
            ' that order.
            Llist.Add(New songlines With {.IsChordLine = True, .IsItalic = ThisItalic, .LineText = strnext4chords})
            Llist.Add(New songlines With {.IsChordLine = False, .IsItalic = NextItalic, .LineText = strnext4words})
            With rtbEditor
                .Clear()
                Try
                    Dim sb As New System.Text.StringBuilder()
                    For Each sl As songlines In Llist
                        If sb.Length > 0 Then
                            sb.Append(Environment.NewLine)
                        End If
                        sb.Append(sl.LineText)
                    Next
                    .Text = sb.ToString
                    ' Each line of the rebuilt text gets the font family ff at thisfsize in the
                    ' user's style (adding Italic where flagged), and the chord or text colour.
                    ' Any exception stops the formatting silently, leaving the remaining lines
                    ' unformatted.
                    For actln As Integer = 0 To .Lines.Length - 1
                        .SelectionStart = .GetFirstCharIndexFromLine(actln)
                        .SelectionLength = .Lines(actln).Length
                        ' An empty line would give a zero-length selection, so one character is
                        ' taken so that font and colour are still applied there.
                        If .SelectionLength = 0 Then
                            .SelectionLength = 1
                        End If
                        If .SelectionFont Is Nothing Then
                            .SelectionFont = New Font(ff, thisfsize, CurrentUser.fstyle)
                        Else
                            If Llist(actln).IsItalic Then
                                .SelectionFont = New Font(ff, thisfsize, CurrentUser.fstyle Or FontStyle.Italic)
                            Else
                                .SelectionFont = New Font(ff, thisfsize, CurrentUser.fstyle)
                            End If
                        End If
                        If Llist(actln).IsChordLine Then
                            .SelectionColor = CurrentUser.userRTFColour.ChordCol
                        Else
                            .SelectionColor = CurrentUser.userRTFColour.Textcol
                        End If
                    Next
                Catch ex As Exception
                End Try
            End With
            ' The two original lines are replaced in the live editor by the formatted RTF of the
            ' four new lines.
            With rtbctl
                .SelectionStart = .GetFirstCharIndexFromLine(SplitFirstLine)
                ' Takes both original lines up to the line break after them. The pasted text brings
                ' no break of its own, so that break still separates the four new lines from the
                ' next line.
                If .Lines.Count > (SplitFirstLine + 2) Then
                    .SelectionLength = .GetFirstCharIndexFromLine(SplitFirstLine + 2) - 1 - .SelectionStart
                Else
                    .SelectionLength = .GetFirstCharIndexFromLine(SplitFirstLine + 1) + .Lines(SplitFirstLine + 1).Length - .SelectionStart
                End If
                .SelectedRtf = rtbEditor.Rtf
                ' After the replacement, line SplitFirstLine+2 is the chord tail, so the caret
                ' lands at the start of the second pair; otherwise it goes back to the original
                ' caret index.
                If .Lines.Count > (SplitFirstLine + 1) Then
                    .SelectionStart = .GetFirstCharIndexFromLine(SplitFirstLine + 2)
                Else
                    .SelectionStart = intOldPoint
                End If
                .SelectionLength = 0
            End With
            Return True
        End With
    End Function
    ''' <summary>
    ''' Cuts strline1 (ByRef) at column intspos and returns the tail. If the cut falls inside a
    ''' word, the cut moves right to the next space, so the whole word stays on the head. The tail
    ''' is then prefixed with one space for each character skipped.
    ''' </summary>
    Private Function getWordStartText(ByRef strline1 As String, ByVal intspos As Integer) As String
        Dim strNextWord As String = ""
        ' A line no longer than intspos has nothing to move: the tail is a single space and
        ' strline1 is left as it is.
        If strline1.Length > intspos Then
            Dim i As Integer = intspos
            Dim l As Integer = strline1.Length
            ' The cut counts as mid-word only when the characters on both sides of the column are
            ' non-spaces. Example: "Amazing grace" at column 4 moves right past "zing" (four
            ' characters) to the space, giving the head "Amazing" and the tail "    grace".
            If Mid(strline1, i + 1, 1) <> " " And Mid(strline1, i, 1) <> " " Then
                Do While Trim(strNextWord) = "" And i < l
                    If Mid(strline1, i, 1) = " " Then
                        Exit Do
                    End If
                    strNextWord += " "
                    i += 1
                Loop
            End If
            ' Everything after the final cut column becomes the tail. The head is right-trimmed,
            ' and an empty head becomes one space.
            strNextWord += Mid(strline1, i + 1, l - i)
            strline1 = RTrim(Mid(strline1, 1, i))
            If strline1 = "" Then
                strline1 = " "
            End If
        Else
            strNextWord = " "
        End If
        Return strNextWord
    End Function
    Public curimportTitles As Collection
    ''' <summary>
    ''' Reads the editor into songlines, one per line, flagging chord lines and italic. A page break
    ''' comes through as "<page break>" unless it is the first line or follows a blank line. A trailing
    ''' blank line and all trailing blank entries are dropped. An error stops the scan and returns
    ''' the lines read so far. The selection is moved during the scan and reset to 0 afterwards.
    ''' </summary>
    Function getSongLines(ByVal rtbctl As RichTextBox, ByVal thissong As Song) As List(Of songlines)
        Dim llist As New List(Of songlines)
        Dim nCol As Single = thissong.fSize
        Dim n As Integer = 0
        With rtbctl
            Try
                For n = 0 To .Lines.Length - 1
                    Dim IsChordLine As Boolean = False
                    Dim IsItalic As Boolean = False
                    Dim strA As String = ""
                    ' Only the exact lowercase marker is recognised here, after trimming;
                    ' SplitEditorLines compares the marker case-insensitively.
                    If Trim(.Lines(n)) <> "<page break>" Then
                        strA = RTrim(.Lines(n))
                        .SelectionStart = .GetFirstCharIndexFromLine(n)
                        .SelectionLength = .Lines(n).Length

                        If strA <> "" Then
                            If IsChordLn(.Lines(n), thissong.sLanguage) Then
                                IsChordLine = True
                            End If
                        End If
                        If .SelectionLength > 0 Then
                            If Not rtbctl.SelectionFont Is Nothing Then
                                If rtbctl.SelectionFont.Italic Then
                                    IsItalic = True
                                End If
                            End If
                        End If
                        If strA = "" And n = (.Lines.Length - 1) Then
                            'don't process blank last line
                        Else
                            llist.Add(New songlines With {.IsChordLine = IsChordLine, .IsItalic = IsItalic, .LineText = strA})
                        End If
                    ElseIf n > 0 Then
                        If Trim(.Lines(n - 1)) = "" Then
                            'don't include this page break
                        Else
                            ' The marker keeps its literal text, with both flags False, so later
                            ' stages such as AutoLines can recognise it.
                            llist.Add(New songlines With {.IsChordLine = IsChordLine, .IsItalic = IsItalic, .LineText = "<page break>"})
                        End If
                    End If
                Next
                .SelectionStart = 0 : .SelectionLength = 0
                n = llist.Count - 1
                Do While n >= 0
                    If Trim(llist(n).LineText) = "" Then
                        llist.Remove(llist(n))
                        n -= 1
                    Else
                        Exit Do
                    End If
                Loop
            Catch ex As Exception

            End Try
        End With
        Return llist
    End Function
    ''' <summary>
    ''' Wraps lines longer than intln characters and then paginates the result into pages of at most
    ''' intpg lines. Chord lines followed by lyric lines are split together by SplitLines so that
    ''' chords stay above their words; other lines go through SplitLine. Any exception ends that
    ''' stage quietly and keeps what was built so far. For example, an intln of 0 throws at the
    ''' first division.
    ''' </summary>
    Function AutoLines(ByVal lLines As List(Of songlines), ByVal intln As Integer, ByVal intpg As Integer) As List(Of songlines)
        Dim llist As New List(Of songlines)
        Try
            ' A blank line at the end gives a last unpaired line a partner, so the pairing below keeps it.
            Dim lOldLines As New List(Of songlines)(lLines) From {New songlines With {.LineText = ""}}
            Dim n As Integer = 0
            Dim n1 As Integer = lOldLines.Count - 1
            Dim sl1 As songlines
            Dim sl2 As songlines
            Dim s1 As String = ""
            Dim s2 As String = ""
            Dim ln1cnt As Integer = 0
            Dim ln2cnt As Integer = 0
            Dim isChord1 As Boolean = False
            Dim isChord2 As Boolean = False

            ' Lines are taken two at a time. n1 is the index of the added blank line, so the loop
            ' ends once every real line has been used.
            Do While n < n1
                sl1 = lOldLines(n)
                Dim llistTemp As New List(Of songlines)
                If sl1.LineText = "<page break>" Then
                    'do nothing
                    s1 = ""
                Else
                    s1 = sl1.LineText
                End If
                ' A non-zero count means the line is at least intln characters long, so a line
                ' exactly intln long is also wrapped. A "<page break>" entry counts as empty text,
                ' so it comes out as a blank line.
                ln1cnt = s1.Length \ intln
                If sl1.IsChordLine Then
                    isChord1 = True
                Else
                    isChord1 = False
                End If
                n += 1
                sl2 = lOldLines(n)
                If sl2.LineText = "<page break>" Then
                    ' The pair splitter reads sl2 itself, so it gets the empty line too.
                    sl2 = New songlines With {.LineText = ""}
                    s2 = ""
                Else
                    s2 = sl2.LineText
                End If
                If sl2.IsChordLine Then
                    isChord2 = True
                Else
                    isChord2 = False
                End If
                n += 1
                ln2cnt = s2.Length \ intln
                Dim ChordLineFound As Boolean = False
                ' The pair is split together only when the first line is a chord line, the second
                ' is not, and at least one of them is too long.
                If (ln1cnt > 0 Or ln2cnt > 0) And (isChord1 And Not isChord2) Then
                    llistTemp = SplitLines(sl1, sl2, intln)
                    ChordLineFound = True
                End If
                If Not ChordLineFound Then
                    If ln1cnt > 0 Then
                        llistTemp = SplitLine(sl1, intln)
                    Else
                        llistTemp.Add(New songlines With {.IsItalic = sl1.IsItalic, .IsChordLine = sl1.IsChordLine, .LineText = RTrim(s1)})
                    End If
                    ' The second line is the padding blank, so it is treated as a lyric line and
                    ' emitted. The blank is later removed as trailing space.
                    If n >= n1 Then
                        isChord2 = False
                    End If
                    If Not isChord2 Then
                        If ln2cnt > 0 Then
                            For Each sl As songlines In SplitLine(sl2, intln)
                                llistTemp.Add(sl)
                            Next
                        Else
                            llistTemp.Add(New songlines With {.IsItalic = sl2.IsItalic, .IsChordLine = sl2.IsChordLine, .LineText = RTrim(s2)})
                        End If
                    Else
                        ' A chord line in second place is not emitted here. Stepping n back makes
                        ' it the first line of the next pair, so it can be paired with the lyric
                        ' line that follows it.
                        n -= 1
                    End If
                End If
                For Each sl As songlines In llistTemp
                    llist.Add(sl)
                Next
            Loop
        Catch ex As Exception
        End Try
        ' After trailing blank lines are removed, each page ends at the last line whose text is
        ' exactly "" at or before intpg lines past the previous break, and that line becomes
        ' "<page break>". If there is no such line, a break is inserted intpg lines past the
        ' previous break (at index intpg on the first page, which has no break before it).
        ' Example: with intpg 20 and a blank at 17, index 17 is marked and the next search starts
        ' from 38.
        Try
            Dim lastpglength As Integer = intpg
            Dim n As Integer = 0
            Dim pagecnt As Integer = llist.Count
            ' Trailing entries that are blank after trimming are dropped before paging, so the
            ' last page does not end in empty lines.
            For x As Integer = llist.Count - 1 To 0 Step -1
                If Trim(llist(x).LineText) <> "" Then Exit For
                llist.RemoveAt(x)
            Next
            ' A list of intpg lines or fewer gets no page breaks at all.
            If llist.Count > intpg Then
                pagecnt = llist.Count
                Do While lastpglength < pagecnt
                    ' Walks back from the furthest allowed index toward the previous break. Only
                    ' text that is exactly "" counts as a break point; the blank lines left from
                    ' earlier "<page break>" entries qualify.
                    Do While llist(lastpglength).LineText <> "" And lastpglength <> n
                        lastpglength -= 1
                    Loop
                    ' No blank line was found on this page, so a new marker is inserted. The
                    ' inserted marker lengthens the list, which is why pagecnt is raised with it.
                    If lastpglength = n Then
                        lastpglength = n + intpg + If(n = 0, 0, 1)
                        llist.Insert(lastpglength, New songlines With {.IsItalic = False, .IsChordLine = False, .LineText = "<page break>"})
                        pagecnt += 1
                    Else
                        llist(lastpglength).LineText = "<page break>"
                    End If
                    n = lastpglength
                    lastpglength = lastpglength + (1 + intpg)
                Loop
            End If
        Catch ex As Exception

        End Try
        Return llist
    End Function
    ''' <summary>
    ''' Splits a chord line and its lyric line at columns where both have a space, so each chord
    ''' stays above its syllable. The shorter line is first padded with spaces to the same length.
    ''' Each piece ends no more than intn characters past its start, and the space at the break is
    ''' dropped. If a window has no such column, the rest of both lines is emitted as one piece.
    ''' </summary>
    Private Function SplitLines(ByVal sl1 As songlines, ByVal sl2 As songlines, ByVal intn As Integer) As List(Of songlines)
        Dim llist As New List(Of songlines)
        Dim startpoint As Integer = 1
        Dim lchordln As New List(Of String)
        Dim lsongln As New List(Of String)
        Dim nextwordpoint As Integer = intn
        Dim nextwordpointsong As Integer = 0
        Dim s1 As String = sl1.LineText
        Dim s2 As String = sl2.LineText
        If s1.Length > s2.Length Then
            s2 += Space(s1.Length - s2.Length)
        ElseIf s2.Length > s1.Length Then
            s1 += Space(s2.Length - s1.Length)
        End If
        Do While nextwordpoint <= s1.Length And startpoint <= nextwordpoint
            ' When the window reaches the end of the line, both markers are moved just past it, so
            ' the inner search is skipped and the rest is taken as the last piece.
            If nextwordpoint = s1.Length Then
                nextwordpoint += 1
                nextwordpointsong = nextwordpoint
            End If
            ' Repeats until the chord-line space and the lyric-line space found by searching back
            ' from the window end fall on the same column.
            Do While nextwordpoint <> nextwordpointsong
                For i As Integer = nextwordpoint To startpoint Step -1
                    If Mid(s1, i, 1) = " " Then
                        nextwordpoint = i
                        Exit For
                    End If
                Next
                For i As Integer = nextwordpoint To startpoint Step -1
                    If Mid(s2, i, 1) = " " Then
                        nextwordpointsong = i
                        Exit For
                    End If
                Next
                ' The lyric's space is also a space in the chord line, so both lines can break
                ' there.
                If nextwordpointsong > startpoint AndAlso Mid(s1, nextwordpointsong, 1) = " " Then
                    nextwordpoint = nextwordpointsong
                ElseIf nextwordpoint > startpoint Then
                    ' No column from the lyric's space up is a space in both lines.
                    nextwordpoint = Math.Min(nextwordpoint, nextwordpointsong) - 1
                Else
                    ' No column of this window is a space in both lines, so the rest is taken whole.
                    nextwordpoint = s1.Length + 1
                    nextwordpointsong = nextwordpoint
                End If
            Loop
            ' The piece runs from startpoint up to the column before the break. The next piece
            ' starts after the break column, so the shared space there is dropped.
            If startpoint < nextwordpoint Then
                lchordln.Add(Mid(s1, startpoint, nextwordpoint - startpoint))
                lsongln.Add(Mid(s2, startpoint, nextwordpoint - startpoint))
                startpoint = nextwordpoint + 1
                If (startpoint + intn) > s1.Length Then
                    nextwordpoint = s1.Length
                Else
                    nextwordpoint = startpoint + intn
                End If
            End If
        Loop
        If lchordln.Count <> lsongln.Count Then
            llist.Add(sl1) : llist.Add(sl2)
        End If
        For n As Integer = 0 To lchordln.Count - 1
            llist.Add(New songlines With {.IsItalic = sl1.IsItalic, .IsChordLine = True, .LineText = RTrim(lchordln(n))})
            ' A blank last lyric piece is left out, so a chord line that runs past its lyric may
            ' end without a lyric line under it.
            If n = (lsongln.Count - 1) And RTrim(lsongln(n)) <> "" Then
                llist.Add(New songlines With {.IsItalic = sl2.IsItalic, .IsChordLine = False, .LineText = RTrim(lsongln(n))})
            ElseIf n < (lsongln.Count - 1) Then
                llist.Add(New songlines With {.IsItalic = sl2.IsItalic, .IsChordLine = False, .LineText = RTrim(lsongln(n))})
            End If
        Next
        Return llist
    End Function
    ''' <summary>
    ''' Wraps one line at spaces into pieces of at most intn characters, keeping both flags on each
    ''' piece. AutoLines calls it only for lines at least intn long; a shorter line never enters the
    ''' loop and gives an empty list. Example: "one two three four" with intn 8 gives "one two",
    ''' "three" and "four".
    ''' </summary>
    Private Function SplitLine(ByVal sl As songlines, ByVal intn As Integer) As List(Of songlines)
        Dim startpoint As Integer = 1
        Dim nextwordpoint As Integer = intn
        Dim llist As New List(Of songlines)
        Dim sLine As String = sl.LineText
        Do While nextwordpoint <= sLine.Length And startpoint <= nextwordpoint
            ' A space inside the window, but not at the line's last column, ends the piece there.
            ' The space itself is dropped because the next piece starts after it.
            If Mid(sLine, nextwordpoint, 1) = " " And nextwordpoint <> sLine.Length Then
                llist.Add(New songlines With {.IsChordLine = sl.IsChordLine, .IsItalic = sl.IsItalic, .LineText = RTrim(Mid(sLine, startpoint, nextwordpoint - startpoint))})
                startpoint = nextwordpoint + 1
                If (sLine.Length - nextwordpoint) > intn Then
                    nextwordpoint = nextwordpoint + intn
                Else
                    nextwordpoint = sLine.Length
                End If
            Else
                ' With no space at this column, the window shrinks by one. Once it shrinks back to
                ' startpoint, or the window already ends at the line end, the whole remainder
                ' becomes one piece, even if it is longer than intn. Setting startpoint past
                ' nextwordpoint then ends the loop.
                If nextwordpoint <> sLine.Length Then
                    nextwordpoint -= 1
                End If
                If startpoint >= nextwordpoint Or nextwordpoint = sLine.Length Then
                    llist.Add(New songlines With {.IsChordLine = sl.IsChordLine, .IsItalic = sl.IsItalic, .LineText = RTrim(Mid(sLine, startpoint))})
                    startpoint = nextwordpoint + 1
                End If
            End If
        Loop
        Return llist
    End Function

    ''' <summary>
    ''' Returns the length of the longest line, ignoring page-break markers in any letter case; an
    ''' empty list gives 0.
    ''' </summary>
    Function getLongestLine(ByVal lst As List(Of songlines)) As Integer
        Dim longline As Integer = 0
        For Each s As songlines In lst
            If s.LineText.ToLower <> "<page break>" Then
                If s.LineText.Length > longline Then
                    longline = s.LineText.Length
                End If
            End If
        Next
        Return longline
    End Function
End Module

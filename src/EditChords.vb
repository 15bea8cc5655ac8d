''' <summary>
''' Chord-sheet editor panel. Multi-step edits run on the hidden copy rtbTrans and are written back
''' to rtbSong with a single Rtf assignment, so rtbSong is replaced only once per edit.
''' </summary>
Public Class EditChords
    Implements IISongEditorPanel
    Public Delegate Sub TagChangedEventHandler(ByVal sender As Object, ByVal e As TagEventArgs)
    Public Event Ontagchanged As TagChangedEventHandler
    ''' <summary>
    ''' Overloads hides Control.Tag. Only code that goes through an EditChords reference raises
    ''' Ontagchanged; a plain Control reference reads and writes the base Tag silently.
    ''' </summary>
    Public Overloads Property Tag As Object Implements IISongEditorPanel.Tag
        Get

            Return MyBase.Tag
        End Get

        Set(ByVal value As Object)
            ' Every assignment raises Ontagchanged, even when the value is unchanged.
            MyBase.Tag = value
            '---this event is to notify Songpanel to load this tab
            Dim e As New TagEventArgs(value)
            RaiseEvent Ontagchanged(Me, e)
        End Set
    End Property


    ''' <summary>
    ''' The song being edited. mySong returns this field.
    ''' </summary>
    Private pmySong As Song
    Private mbEdit As Boolean
    Private mbSuccess As Boolean = False
    ''' <summary>
    ''' True while key lists are being filled, so cbakeys_SelectedIndexChanged ignores the
    ''' selections made meanwhile.
    ''' </summary>
    Private pFirst As Boolean = True
    ''' <summary>
    ''' False while code is filling controls. Handlers that mark changes exit while it is False.
    ''' </summary>
    Private mbfirst As Boolean = True
    Private pTab As Boolean = False
    Private mbChanged As Boolean = False
    Private pErrmsg As String = ""
    Public curKey As SongKey
    Public curCapoKey As SongKey
    ''' <summary>
    ''' The last offset taken from cbaChgKey, from -6 to +6.
    ''' </summary>
    Private incVal As Int16 = 0
    Private fsizeInc As Integer = 10
    Private rtbTrans As RichTextBoxPrintCtrl
    Private rtbDisplay As RichTextBoxPrintCtrl
    Private rtbHidden As RichTextBoxPrintCtrl
    Private rtbCapo As RichTextBoxPrintCtrl  '----contains text with capo display
    Private rtbCopy As RichTextBoxPrintCtrl  '----used for copy and paste between rtb controls
    Private keyBeforeCapo As String  '----used to store value before displaying
    Private intSpace As Integer = 5
    ''' <summary>
    ''' Stops the tab menu CheckedChanged handlers from re-entering while setTabSpace sets the
    ''' checks.
    ''' </summary>
    Private mbsetTab As Boolean = False
    Private pLanguage As Integer
    Private prevLanguage As Integer
    Private pps As Integer
    Private intDefaultDisplay As Integer  '----0=original,1=default,2=nochords,3=nolyrics
    ''' <summary>
    ''' A six-digit packed value. Save puts pps into digits three and four.
    ''' </summary>
    Private intimgtopage As Integer
    ''' <summary>
    ''' Text after the first parse. hasChanges and btnAuto compare against it.
    ''' </summary>
    Private strOrigText As String
    Private mbminor As Boolean  '-----user pics whether a minor or major key
    ''' <summary>
    ''' Placeholder text shown in an empty editor. Every editing routine clears rtbSong first when
    ''' its text equals this.
    ''' </summary>
    Public strText As String = ""
    Private songlst As New List(Of songlines)


#Region "Public Methods"

    Public Property errormessage() As String Implements IISongEditorPanel.errormessage
        Get
            Return pErrmsg
        End Get
        Set(ByVal value As String)
            pErrmsg = value
        End Set
    End Property

    ''' <summary>
    ''' Once mbChanged is True it stays True, and each later test runs only while it is still False.
    ''' </summary>
    Public Function hasChanges() As Boolean Implements IISongEditorPanel.hasChanges
        '----Decides if it is necessary to save the lyrics or not

        If mbChanged = False Then
            If rtbSong.Text <> strOrigText Then mbChanged = True  '---test to see if original text has changed
            ' The Rtf test catches formatting-only edits, such as italics or colours, that leave
            ' Text equal.
            If rtbSong.Rtf <> mySong.DisplayText Then mbChanged = True  '--test if any changes to the rtf text

        End If
        If mbChanged = False Then
            If curKey.CurrentKey <> mySong.SongKey.OriginalKey Then mbChanged = True
        End If

        If mbChanged = False Then
            If mySong.sLanguage <> pLanguage Then mbChanged = True
        End If
        '----if capokey has changed save changes
        If mbChanged = False Then
            If curCapoKey.TransposeKey <> mySong.CapoKey.TransposeKey Then
                mbChanged = True
            End If
        End If
        '----if the pps has changed then save changes
        If mbChanged = False Then
            If pps <> mySong.ppsChords Then
                mbChanged = True
            End If
        End If

        Return mbChanged
    End Function
    Public Function IsValid() As Boolean Implements IISongEditorPanel.IsValid
        '----Called before save to check if necessary
        '    any checks can be done here too.
        '    Returns true for success, false for failure

        If pps = 0 Then pps = 1   '----so user does not have to include pps value

        ' The placeholder counts as empty. strText is "" when the song loaded with text, so this
        ' test then only matches an empty box.
        If rtbSong.Text = "" Or rtbSong.Text = strText Then
            pErrmsg = LanguageStrings.getLangMessage("There is nothing to display, you must insert text/chords first")
            Return False
        ElseIf rtbSong.Lines.Length > GlobalVar.CurrentUser.maxLines And InStr(rtbSong.Text, "<page break>") <= 0 Then
            pErrmsg = "checklines"
            Return False
        Else
            pErrmsg = ""
            Return True
        End If
    End Function
    Public Sub LoadSettings() Implements IISongEditorPanel.LoadSettings
        '--loads the values when editor is initialised

        Me.Tag = New Object()  '----Set from panel need to ignore
        Me.Tag = ""
        cbaCapokey.Font = New Font(FontFamily.GenericSansSerif, 10)
        cbaChgKey.Font = New Font(FontFamily.GenericSansSerif, 10)
        cbakeys.Font = New Font(FontFamily.GenericSansSerif, 10)
        cbChord.Font = New Font(FontFamily.GenericSansSerif, 9)
        cbAdd.Font = New Font(FontFamily.GenericSansSerif, 9)
        cbNum.Font = New Font(FontFamily.GenericSansSerif, 9)
        cbBass.Font = New Font(FontFamily.GenericSansSerif, 9)

        '----set major/minor buttons
        If mbminor = True Then
            With btnminor
                .BackColor = Color.SteelBlue
                .ForeColor = Color.White
            End With
            GlobalVar.btnscolour(btnmajor, True)
        Else
            With btnmajor
                .BackColor = Color.SteelBlue
                .ForeColor = Color.White
            End With
            GlobalVar.btnscolour(btnminor, True)
        End If
        '----set up rich text boxes for lyrics and chords
        rtbCapo = New RichTextBoxPrintCtrl
        With rtbCapo
            .Visible = False
            ' With WordWrap off and a large width, display lines match Lines entries, so
            ' GetLineFromCharIndex and Lines(i) refer to the same line in the hidden boxes.
            .WordWrap = False
            .Width = 5000
            .Height = 2000
        End With

        rtbTrans = New RichTextBoxPrintCtrl
        With rtbTrans
            .Visible = False
            .WordWrap = False
            .Width = 5000
            .Height = 2000
        End With

        rtbDisplay = New RichTextBoxPrintCtrl
        With rtbDisplay
            .Visible = False
            .WordWrap = False
            .Width = 5000
            .Height = 2000
        End With

        rtbHidden = New RichTextBoxPrintCtrl
        With rtbHidden
            .Visible = False
            .WordWrap = False
            .Width = 5000
            .Height = 2000
        End With

        rtbCopy = New RichTextBoxPrintCtrl
        With rtbCopy
            .Visible = False
            .WordWrap = False
            .Width = 5000
            .Height = 2000
        End With
        ' While mbfirst is False, the capo, capo check, text-changed and flat/sharp handlers
        ' return early, so filling the controls does not mark the song changed.
        mbfirst = False
        intimgtopage = mySong.ImgToPage

        intSpace = GlobalVar.CurrentUser.tabValue
        setTabSpace()

        setCapoKey()
        fillKeys()
        mbfirst = False
        rtbSong.Font = New Font(GlobalVar.ff, 12)
        rtbSong.SelectionFont = New Font(GlobalVar.ff, mySong.fSize, GlobalVar.CurrentUser.fstyle)

        rtbSong.BackColor = GlobalVar.CurrentUser.userRTFColour.BackColour
        rtbSong.Rtf = mySong.SongFile
        ' parse the text which will clean up any chord positions before setting global variables song, display text, minor, etc.
        If rtbSong.Text = "" Then
            strText = "[Type here, paste from clipboard or import file]"
            setText()
            strOrigText = ""

        Else
            ' Parsing can rewrite chord positions, so strOrigText is taken after it. Otherwise the
            ' cleanup alone would show as a change.
            doParse()
            strOrigText = rtbSong.Text  '--to test if it has changed
        End If
        mbChanged = False
        mbfirst = True
        ' A song opened with mbEdit False but with text is marked changed at once, so it is
        ' written even if the user edits nothing.
        If strOrigText <> "" AndAlso mbEdit = False Then
            Me.Tag = "changed"
            mbChanged = True
        End If
    End Sub
    ''' <summary>
    ''' Colours the whole placeholder gray, then collapses the selection to the start so typing does
    ''' not replace it by selection.
    ''' </summary>
    Private Sub setText()
        With rtbSong
            .Text = strText
            .SelectionStart = 0
            .SelectionLength = .TextLength
            .SelectionColor = Color.Gray
            .SelectionLength = 0
        End With
    End Sub
    ''' <summary>
    ''' Reuses a parameter already on cmd, because the same command may carry parameters from
    ''' earlier use. Otherwise it adds a new one.
    ''' </summary>
    Private Sub setCmdParam(ByVal cmd As VistaDB.Provider.VistaDBCommand, ByVal name As String, ByVal value As Object)
        If cmd.Parameters.Contains(name) Then
            cmd.Parameters.Item(name).Value = value
        Else
            cmd.Parameters.AddWithValue(name, value)
        End If
    End Sub
    Public Sub Save(cmd As VistaDB.Provider.VistaDBCommand) Implements IISongEditorPanel.Save
        '----Cmd is the command with the parameters, ready to execute.

        If rtbSong.Text = strText Then rtbSong.Text = ""
        Dim currentSongId As Integer = mySong.SongID

        '----no need to keep repeating conversions page break to lines
        Dim tempSong As New Song()
        '----Parse text assume first language is English persist with this assumption
        '    at midlayer stage.
        With tempSong
            .sLanguage = pLanguage
            .fSize = mySong.fSize
            .SongFile = rtbSong.Rtf
            .getPages()
        End With
        If pps = 0 Then pps = 1
        ' pps is clamped to 1..Pages, with no pages giving 1. Example: pps 3 with 2 pages saves 2.
        If tempSong.Pages = 0 Then
            pps = 1
        ElseIf pps > tempSong.Pages Then
            pps = tempSong.Pages
        End If
        doParse()  '----make sure text is 'clean'
        If mbEdit = True Then
            '----Need to save changes
            Try
                Dim str As String = Format(intimgtopage, "000000")
                ' intimgtopage is kept as six digits, and digits three and four hold pps. Example:
                ' 120305 with pps 4 becomes "12" & "04" & "05" = 120405. Smaller values are
                ' zero-padded first, so 305 with pps 2 gives "000205", which is 205.
                str = Mid(str, 1, 2) & Format(pps, "00") & Mid(str, 5, 2)
                intimgtopage = CInt(str)
                cmd.CommandType = CommandType.Text
                Dim strChordsheet As String = rtbSong.Text
                Dim songFile As String = rtbSong.Rtf
                Dim intDisplayCapo As Integer
                If chkCapo.Checked Then
                    intDisplayCapo = 1
                Else
                    intDisplayCapo = 0
                End If
                If strChordsheet Is Nothing Then strChordsheet = ""
                ' Only integers are concatenated into the SQL. Key names, RTF and chord-sheet text
                ' go through parameters.
                cmd.CommandText = "Update songs set maintdate = GETDATE(), imgtopage = " &
                                    intimgtopage & ", SongKey = @edSongKey, CapoKey = @edCapoKey, DefaultDisplay = " &
                                    intDefaultDisplay & ", SongFile = @edSongFile, ChordSheet = @edChordSheet, [Language] = " &
                                    pLanguage & ", ppsChords = " & pps & ", DisplayCapo = " &
                                   intDisplayCapo & " where songID = " & currentSongId
                ' Keys are stored as English chord names whatever the song language.
                setCmdParam(cmd, "@edSongKey", GlobalVar.getEnglishChord(curKey.CurrentKey))
                setCmdParam(cmd, "@edCapoKey", GlobalVar.getEnglishChord(cbaCapokey.Text))
                setCmdParam(cmd, "@edSongFile", songFile)
                setCmdParam(cmd, "@edChordSheet", strChordsheet)
                ' Any row count other than 1, including 0 for a missing songID, is reported
                ' through pErrmsg. Exceptions are also turned into pErrmsg instead of being
                ' thrown.
                If cmd.ExecuteNonQuery <> 1 Then
                    pErrmsg = "Cannot update song with chord changes"
                Else
                    pErrmsg = ""
                End If
            Catch ex As Exception
                pErrmsg = ex.Message
            End Try
        End If
    End Sub
    ''' <summary>
    ''' Copies the edited sheet into the cached song in GlobalVar.curSongs and into every playlist
    ''' entry with the same SongID.
    ''' </summary>
    Public Sub updateMySong() Implements IISongEditorPanel.updateMySong
        Dim c As String
        '------dont used too many conversions page break to lines
        c = mySong.SongKey.CurrentKey
        mySong.sLanguage = pLanguage
        mySong.ChordLines = Nothing
        GlobalVar.getChordLines(rtbSong, mySong)
        CType(GlobalVar.curSongs(CStr(mySong.SongID)), Song).ChordLines = mySong.ChordLines
        '----updated values in collections:
        '    If in curPlaylist
        Dim intcount As Integer
        Dim i As Integer
        Dim mypls As PLSong
        If Not GlobalVar.curPlaylist Is Nothing Then
            intcount = GlobalVar.curPlaylist.SongList.Count
            For i = 1 To intcount  '----loop through playlist for songid
                If GlobalVar.curPlaylist.SongList(i - 1).Details.SongID = mySong.SongID Then
                    '----Reset song key and capo key
                    mypls = GlobalVar.curPlaylist.SongList(i - 1)
                    mypls.Details.sLanguage = pLanguage
                    Dim key As String = mypls.Details.SongKey.CurrentKey
                    ' Keeps the playlist's transposed key name while its base key becomes curKey.
                    ' getTransVal then recalculates the offset between the two, which is stored
                    ' back into PLTransVal.
                    mypls.Details.SongKey.setTransposeKey(mypls.PLTransVal)
                    c = mypls.Details.SongKey.TransposeKey
                    mypls.Details.SongKey.CurrentKey = curKey.CurrentKey ' originalKey
                    mypls.Details.SongKey.TransposeKey = c
                    mypls.Details.SongKey.getTransVal()
                    mypls.PLTransVal = mypls.Details.SongKey.TransValue
                    mypls.PLCapoKey.CurrentKey = mypls.Details.SongKey.CurrentKey '--capokey in editor = songkey in playlist
                    mypls.PLDisplayCapoChords = chkCapo.Checked
                    mypls.PLCapoKey.getTransVal()
                    mypls = Nothing
                End If
            Next
        End If
        Dim curSong As Song = CType(GlobalVar.curSongs(mySong.SongID.ToString), Song)
        With curSong
            .sLanguage = pLanguage
            .SongKey = curKey
            .SongFile = rtbSong.Rtf
            ' The edited key becomes the original key, so a later hasChanges compares against it.
            curKey.OriginalKey = curKey.CurrentKey
            .SongKey = curKey
            .SongKey.keyFlat = curKey.keyFlat
            .SongKey.originalkeyFlat = .SongKey.keyFlat
            .ppsChords = pps
            .DisplayText = rtbSong.Rtf
            .getPages()
            .CapoKey = curCapoKey
            .DisplayCapoChords = chkCapo.Checked
            ' Builds the capo RTF in rtbCapo, which is then read on the next line.
            setCapoDisplayText(rtbSong.Rtf)
            .CapoDisplayText = rtbCapo.Rtf
            .defaultDisplay = intDefaultDisplay
            .curDisplay = intDefaultDisplay
        End With
    End Sub

    Public Sub New(thisEdit As Boolean, ByVal thisSong As Song)
        '--For editing and creating, thisSong is the song

        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        mbEdit = thisEdit
        pmySong = thisSong
        curKey = New SongKey(mySong.sLanguage)

        curCapoKey = New SongKey(mySong.sLanguage)
        curCapoKey.TransposeKey = mySong.CapoKey.TransposeKey
        ' Without an OriginalKey, minor and flat settings are not taken from the song, so mbminor
        ' stays False.
        If mySong.SongKey.OriginalKey Is Nothing Then
            curKey.CurrentKey = mySong.SongKey.CurrentKey.ToString
        Else
            curKey.CurrentKey = mySong.SongKey.OriginalKey.ToString
            mbminor = mySong.SongKey.Minor
            curKey.Minor = mbminor
            curCapoKey.Minor = mbminor
            curKey.keyFlat = mySong.SongKey.keyFlat
        End If
        ' The capo key list always starts from the song key.
        curCapoKey.CurrentKey = curKey.CurrentKey
        chkCapo.Checked = mySong.DisplayCapoChords
        pLanguage = mySong.sLanguage
        prevLanguage = mySong.sLanguage
        rtbSong.Font = New Font(GlobalVar.ff, 12, GlobalVar.CurrentUser.fstyle)
        intDefaultDisplay = mySong.defaultDisplay
        pps = mySong.ppsChords
    End Sub

    Public Property mySong() As Song Implements IISongEditorPanel.mySong
        Get

            Return Me.pmySong
        End Get
        Set(ByVal value As Song)
            pmySong = value
        End Set
    End Property

    Public Sub AddToList() Implements IISongEditorPanel.AddToList
        'not used here
    End Sub
    Public Sub RemoveFromList() Implements IISongEditorPanel.RemoveFromList
        'not used here
    End Sub
    Public Sub changeDefDisplay(ByVal intDefDisplay As Integer, ByVal intChg As Integer)
        '----When chords changed from the main edit form
        '                or other panels.
        intDefaultDisplay = intDefDisplay
        ' Only intChg = 0 marks the song changed. Other values update the setting silently.
        If intChg = 0 Then
            mbChanged = True
            If Tag = "" Then Tag = "changed"
        End If
    End Sub
    Public Sub changepps(ByVal intpps As Integer, ByVal intarchive As Integer, ByVal intChg As Integer)
        '----When chords changed from the main edit form
        '                or other panels.
        '----use ppsChords and imghtopage from editor panel!
        pps = intpps
        intimgtopage = intarchive
        If intChg = 0 Then
            mbChanged = True
            If Tag = "" Then Tag = "changed"
        End If
    End Sub
    Public Sub changelanguage(ByVal intLang As Integer)
        '----changes language and parses the text

        Dim s As String
        Dim istr As String
        Dim bflat As Boolean
        prevLanguage = pLanguage
        pLanguage = intLang
        s = curKey.CurrentKey
        istr = curCapoKey.TransposeKey
        bflat = curKey.keyFlat
        ' The key and capo key are rebuilt for the new language from names translated out of
        ' prevLanguage. The flat setting of the main key is carried over, but the capo key starts
        ' as not flat.
        curKey = New SongKey(pLanguage)
        curKey.CurrentKey = GlobalVar.translatedKey(s, pLanguage, prevLanguage)
        curKey.keyFlat = bflat
        curCapoKey = New SongKey(pLanguage)
        With curCapoKey
            .keyFlat = False
            .TransposeKey = GlobalVar.translatedKey(istr, pLanguage, prevLanguage)
            .setflat(.TransposeKey)
            .chgFlat(.TransposeKey)
        End With
        curKey.Minor = mbminor
        curCapoKey.Minor = mbminor
        setLangCapoKey()
        fillKeys()
        ' The text is translated as well as the keys, so the song is always marked changed
        ' afterwards.
        GlobalVar.ParseandTranslateText(rtbSong, mySong.fSize, pLanguage, prevLanguage)
        mbChanged = True
        Tag = "changed"

    End Sub
    Public Sub setLangCapoKey()
        cbaCapokey.Items.Clear()
        Try
            ' Any error leaves the capo list partly filled or empty without a message.
            For i As Integer = 1 To CShort(curCapoKey.AllKeys.Count)
                cbaCapokey.Items.Add(curCapoKey.AllKeys.Item(i).ToString())
            Next
        Catch ex As Exception
        End Try

        ' mbfirst is dropped around the selection so cbaCapoKey_SelectedIndexChanged does not mark
        ' the song changed.
        mbfirst = False
        cbaCapokey.SelectedItem = curCapoKey.TransposeKey
        mbfirst = True
    End Sub

    Private Sub setchordsheetdetails()  '--when DisplayChords become false
        '-----routine must already have original file and key saved
        With mySong
            rtbSong.Rtf = .SongFile  '--displays original file without chords
            .SongKey.keyFlat = .SongKey.originalkeyFlat
        End With
        setCapoKey()

    End Sub
#End Region

#Region "Tab setings"
    Private Sub setTabSpace()
        'sets the radio buttons for spacing
        mbsetTab = True
        ' Values other than 3, 5 and 8 leave the menu checks unchanged but are still stored for
        ' the user.
        Select Case intSpace
            Case Is = 3
                tab3.Checked = True
                tab5.Checked = False
                tab8.Checked = False
            Case Is = 5
                tab3.Checked = False
                tab5.Checked = True
                tab8.Checked = False
            Case Is = 8
                tab3.Checked = False
                tab5.Checked = False
                tab8.Checked = True

        End Select
        mbsetTab = False
        Try
            ' The user setting is written only when the value differs, and a failed write is
            ' ignored.
            If intSpace <> GlobalVar.CurrentUser.tabValue Then
                GlobalVar.CurrentUser.tabValue = intSpace
                GlobalVar.CurrentUser.saveTabValue()
            End If
        Catch
            Exit Sub
        End Try
    End Sub
#End Region

#Region "Keys and Chords"


    Private Sub fillKeys()
        '--Where KeyChange is called after button is pressed
        pFirst = True
        cbakeys.Items.Clear()
        curKey.chgFlat(curKey.CurrentKey)
        setChgKey()
        fillKeycbo()

        For j As Int16 = 1 To curKey.AllKeys.Count
            cbakeys.Items.Add(curKey.AllKeys.Item(j).ToString())
        Next
        If Not mySong Is Nothing Then cbakeys.SelectedItem = curKey.CurrentKey
        pFirst = False
        FillUsedChords()
    End Sub
    Public Sub setCapoKey()
        cbaCapokey.Items.Clear()
        Try
            ' A flat capo key is swapped for its enharmonic equivalent before the list is filled,
            ' so the list is always built in the non-flat spelling.
            curCapoKey.setflat(curCapoKey.TransposeKey)
            If curCapoKey.keyFlat = True Then
                curCapoKey.TransposeKey = curCapoKey.enharmonicEquivalent(curCapoKey.TransposeKey)
                curCapoKey.keyFlat = False
            End If
            curCapoKey.chgFlat(curCapoKey.TransposeKey)
            Dim max As Int16 = curCapoKey.AllKeys.Count
            For i As Integer = 1 To max
                cbaCapokey.Items.Add(curCapoKey.AllKeys.Item(i).ToString())
            Next
        Catch ex As Exception
        End Try

        ' mbfirst is dropped so the selection below does not mark the song changed.
        mbfirst = False
        cbaCapokey.SelectedItem = curCapoKey.TransposeKey
        mbfirst = True
    End Sub
    Private Sub btnAddChord_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAddChord.Click
        '----Composes a new chord string
        Dim strChord As String = ""
        If cbChord.SelectedIndex >= 0 Then
            strChord = cbChord.SelectedItem.ToString()
        Else
            MsgBox("You must select a chord first!", MsgBoxStyle.Exclamation, "No chord selected")
            cbChord.Focus()
            Exit Sub
        End If
        ' Index 0 of cbAdd, cbNum and cbBass is "(None)", hence > 0. cbChord has no such entry,
        ' which is why it is tested with >= 0.
        If cbAdd.SelectedIndex > 0 Then strChord &= cbAdd.SelectedItem.ToString()
        If cbNum.SelectedIndex > 0 Then strChord &= cbNum.SelectedItem.ToString()
        ' A bass note equal to the root is dropped, so a result like "G/G" is never built.
        If cbBass.SelectedIndex > 0 And cbBass.Text <> cbChord.Text Then strChord &= "/" & cbBass.SelectedItem.ToString()
        '---Insert the chord link to the other adding routine
        InsertChord(strChord)
        AddChordtoList(strChord)
    End Sub
    ''' <summary>
    ''' Keeps the list free of duplicates. An existing entry is selected instead of being added
    ''' again.
    ''' </summary>
    Private Sub AddChordtoList(ByVal str As String)
        If lbChords.Items.Count > 0 Then
            For i As Int32 = 0 To lbChords.Items.Count - 1
                If str = lbChords.Items(i).ToString Then
                    ' Setting SelectedIndex from code does not raise lbChords.Click, so selecting
                    ' here does not insert the chord a second time.
                    lbChords.SelectedIndex = i
                    Exit Sub
                End If
            Next

        End If
        lbChords.Items.Add(str)
        lbChords.SelectedIndex = lbChords.Items.Count - 1

    End Sub
    Public Sub InsertChord(ByVal strChord As String)
        '----Figures out where to insert the chord in rtbSong

        '----Use Sequence:
        '    Make a copy of rtbSong as rtbTrans ensures any formatting applied
        '    to prospective chordline is complementary
        '    Insert the chord in the chordline of rtbDisplay
        '    Update rtbSong - now incorporating any requested formatting on
        '    this chord.

        If rtbSong.Text = strText Then rtbSong.Text = ""
        Dim i As Integer
        Dim fCharno As Integer
        Dim str As String
        '------dont move screen whilst selecting.
        Dim firstline As Integer = MoveDisplay.FirstVisibleLine(rtbSong)

        rtbTrans.Rtf = rtbSong.Rtf
        rtbTrans.SelectionStart = rtbSong.SelectionStart

        With rtbTrans
            Dim lntget As Integer = .GetLineFromCharIndex(.SelectionStart)
            Dim StringStartAtRow As Integer = .GetFirstCharIndexOfCurrentLine
            Dim fCharIndex As Integer = .SelectionStart

            fCharno = fCharIndex - StringStartAtRow
            If .Text = "" Then
                .SelectedText = vbCrLf
                .SelectionStart = 0
            End If
            If Trim(.Lines(lntget)) <> "" Then  '---Only allow parses of text not any rows added beyond 
                If GlobalVar.IsChordLn(.Lines(lntget), pLanguage) = False Then
                    '----no chord we need to add a chordline
                    If lntget = 0 Then  '-first line always starts with chordline
                        CreateChordLine(lntget, fCharno)
                        '---Line for chordline created so adjust the chordline and the text line
                        lntget += 1
                    Else  '----use previous line to decide
                        If GlobalVar.IsChordLn(.Lines(lntget - 1), pLanguage) = False Then
                            CreateChordLine(lntget, fCharno)
                            lntget += 1
                        End If
                    End If

                    StringStartAtRow = .GetFirstCharIndexFromLine(lntget)
                    fCharIndex = StringStartAtRow + fCharno '--now on chordline therefore references point to text line
                    If lntget > 0 Then
                        Dim tgtno As Integer = lntget - 1
                        Dim p As Integer = .GetFirstCharIndexFromLine(tgtno)
                        .SelectionStart = p + fCharno
                        If .SelectionStart >= StringStartAtRow Then  '--chord text overlaps with lyrics in next line
                            ' Worked example, taking the line break as one character. The chord
                            ' line starts at p = 0 and holds 3 characters, so the lyric line
                            ' starts at 4. With cursor column fCharno = 10, the caret would land
                            ' at 10, past the chord line. The 7 characters from index 7 to 13
                            ' measure the gap, 7 spaces go in at index 3, and the chord line
                            ' becomes 10 long. fCharIndex moves from 14 to 21, which is the same
                            ' lyric character after the shift.
                            .SelectionStart = StringStartAtRow + (StringStartAtRow - p - 1)  '--1 extra space required between chord and lyrics
                            .SelectionLength = fCharIndex - .SelectionStart  '--select the text to be removed between chordline and lyrics
                            ' Tabs in the spanned lyrics are expanded before counting, so the
                            ' padding can be longer than the raw character gap.
                            str = Replace(.SelectedText, vbTab, Space(5))  '--replace tabs with spaces and copy result
                            str = Space(str.Length)
                            .SelectionStart = StringStartAtRow - 1  '--if in the middle of a chord or word then splitline will occur here
                            .SelectionLength = 0
                            .SelectedText = str  '--move the text up by creating the equivalent spaces before lyrics
                            fCharIndex = fCharIndex + str.Length  '--the original char index will be s times down the line so adjust accordingly
                        End If
                    End If
                End If

                .SelectionLength = 0
                If .SelectionStart > .GetFirstCharIndexOfCurrentLine Then
                    ' Mid is 1-based, so Mid(.Text, .SelectionStart, 1) is the character just left
                    ' of the caret.
                    str = Mid(.Text, .SelectionStart, 1)
                    '-----if string starts with a space then do not add extra space.
                    '    may be after a chord add a space before this chord!
                    While InStr(" |:" & vbTab, str) <= 0
                        If InStr(vbCrLf & vbCrLf, str) > 0 Then
                            .SelectedText = " "
                            Exit While
                        ElseIf .TextLength > .SelectionStart + 1 Then
                            str = Mid(.Text, .SelectionStart + 1, 1)
                            If InStr(vbCrLf & vbCrLf, str) = 0 Then .SelectionStart += 1
                        Else
                            .SelectedText = " "
                            Exit While
                        End If
                    End While
                End If
                If .SelectionStart > .GetFirstCharIndexOfCurrentLine Then
                    str = Mid(.Text, .SelectionStart, 1)
                    If InStr(" |:" & vbTab, str) <= 0 Then
                        .SelectedText = " "
                        fCharIndex += 1
                    End If
                End If
            End If '---- if an empty line do nothing!
            .SelectionFont = New Font(GlobalVar.ff, mySong.fSize, GlobalVar.CurrentUser.fstyle)
            .SelectionColor = GlobalVar.CurrentUser.userRTFColour.ChordCol
            .SelectedText = strChord
            '----if nothing or bracket follows then add space
            str = Mid(.Text, .SelectionStart + 1, 1)
            If InStr(" |:(" & vbTab & vbCrLf, str) <= 0 Then
                .SelectedText = " "
                fCharIndex += 1
            End If
            fCharIndex += strChord.Length
            '----reset cursor so new chord can be added in insert mode
            i = .GetLineFromCharIndex(.SelectionStart)
            .SelectionStart = fCharIndex
            .SelectionLength = 0
            If lntget > i Then
                '-----if the lyrics are shifted forward by this chord then move cursor forward too
                If fCharIndex - .GetFirstCharIndexFromLine(lntget) + strChord.Length <= .Lines(lntget).Length Then
                    .SelectionStart += strChord.Length
                End If
            End If
        End With
        '----if splitting a line caused chordline flags then give feed back to user
        '         and position editor onto that line
        rtbSong.Rtf = rtbTrans.Rtf
        rtbSong.SelectionStart = rtbTrans.SelectionStart
        rtbSong.Focus()
        ' Assigning the whole Rtf moves the view, so the first visible line captured before the
        ' edit is used to scroll back by the difference.
        If rtbSong.GetLineFromCharIndex(rtbSong.SelectionStart) >= firstline Then
            ' dont bother if new line does not cause new line or scroll
            Dim lastline As Integer = MoveDisplay.FirstVisibleLine(rtbSong) '-- user last visible line.
            Try
                MoveDisplay.ScrollTo(rtbSong, firstline - lastline)
            Catch ex As Exception
                'not important if fails leave the text where it is.
            End Try
        End If

    End Sub
    Private Sub CreateChordLine(ByVal intLine As Integer, ByVal fCharno As Integer)
        '-----create a chord line with tabs below intLine
        Dim s As String
        ' Reads rtbSong, but the insert goes into rtbTrans. This holds only because the caller has
        ' just copied rtbSong into rtbTrans.
        Dim istr = rtbSong.Lines(intLine)
        s = istr.Substring(0, fCharno)
        ' Writes a line of spaces as wide as the cursor column above intLine, which pushes the
        ' lyric line down by one. Callers then add 1 to their line index.
        s = Space(s.Length)
        With rtbTrans
            .SelectionStart = .GetFirstCharIndexFromLine(intLine)
            .SelectionLength = 0
            .SelectedText = s & vbCrLf
        End With

    End Sub
    Private Sub lbChords_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles lbChords.Click
        '-----grab the currently selected chord and Insert At current location
        '                 This should take elements in to account:
        '        1)    Cannot add a chord on a lyrics line
        '        2)    Need to add a chordline if not present


        If lbChords.SelectedIndex >= 0 Then
            InsertChord(lbChords.SelectedItem.ToString)
        End If
    End Sub

    Private Sub ToggleList(ByVal pFlat As Boolean)
        'row contains row no., key the current key and pflat is the flat toggle
        Dim i As Integer
        Dim s As String = ""
        Dim crntRow As Integer = cbakeys.SelectedIndex
        Dim transRow As Integer = cbaChgKey.SelectedIndex

        '---couple of notes here
        '    minor and major lists are identical at least as far as the translated keys from language to language - not true change flats in hindi see code below!
        '    when toggling list need to keep the same relationship between the cxurrentkey and translated key
        '    The chords list needs to be searched for unwanted enharmonic equivalents or flats converted to sharps

        Dim mybl As Boolean = False  '--these values need to be cleared and set here as once set to true it should remain true
        With curKey
            ' Acts only when the requested flat setting differs from the current one.
            If .keyFlat = Not pFlat Then  '--only change if flats
                .keyFlat = pFlat
                If .Minor Then
                    '----if at any time the hindi minor keys (or any other minor key) has a flat without it
                    'smultaneously effecting the current lyrics then we have a problem
                    '-----change the current key and allow chords with flats or sharps to be converted.
                    Select Case .CurrentKey  ' these keys start with either a sharp or a flat so all chords associated could be impacted as minor keys share all the same chords
                        ' For these minor keys the enharmonic swap is always forced.
                        Case "C", "F", "G", "Do", "Fa", "Sol" : mybl = True
                    End Select
                End If
                If .isFlat(.CurrentKey) <> pFlat And Not .isWhite(.CurrentKey) Then  '-- if current key is flat then chords will be flat anyway,
                    'and all white keys don't have flats or sharps
                    mybl = True
                End If
                If mybl Then  '---will need to change the lyrics and chordlist
                    .CurrentKey = .enharmonicEquivalent(.CurrentKey)
                    .chgFlat(.CurrentKey)
                    '-----make it the same length as original song then transpose to make allowances for changes to lyrics
                    .TransposeKey = .CurrentKey
                    .TransValue = 0
                    TransposeAll()
                    pFirst = False
                    '--change keys present
                    '      '----change in chordlist both in editor and songview

                    ' If the sharp and flat keys differ between keys change here but not for major keys present for minor keys

                    If pLanguage <> 2 Then  '--hindi not considered ( bhaar dur is a major key with sharps could be shares with minor key !)
                        For j As Integer = 0 To lbChords.Items.Count - 1  '---change in chordlist
                            ' Root extraction for languages other than 2. One letter plus "b", "#"
                            ' or "s", or plus "es"/"is". Example: "Bbm7" gives "Bb", and "Fism"
                            ' gives "Fis".
                            s = lbChords.Items(j)
                            If s.Length > 1 Then
                                Select Case Mid(s, 2, 1)
                                    Case "b", "#", "s"
                                        s = Mid(s, 1, 2)
                                    Case Else
                                        If Mid(s, 2, 2) = "es" Or Mid(s, 2, 2) = "is" Then
                                            s = Mid(s, 1, 3)
                                        Else
                                            s = Mid(s, 1, 1)
                                        End If
                                End Select
                            Else
                                s = Mid(s, 1, 1)
                            End If
                            lbChords.Items(j) = Replace(lbChords.Items(j), s, .enharmonicEquivalent(s))
                        Next
                    Else
                        For j As Integer = 0 To lbChords.Items.Count - 1  '---change in chordlist
                            ' Language 2 roots are two letters, or "Sol", plus an optional "b" or
                            ' "#". Example: "Re#m" gives "Re#", and "Solb7" gives "Solb".
                            s = lbChords.Items(j)
                            If s.Length > 2 Then
                                If Mid(s, 1, 3) = "Sol" Then
                                    '---find any chars after Sol.  If none then nothing else.
                                    If s.Length > 3 Then
                                        Select Case Mid(s, 4, 1)
                                            Case "b", "#"
                                                s = Mid(s, 1, 4)
                                            Case Else
                                                s = "Sol"
                                        End Select
                                    Else
                                        s = "Sol"
                                    End If
                                Else
                                    Select Case Mid(s, 3, 1)
                                        Case "b", "#"
                                            s = Mid(s, 1, 3)
                                        Case Else
                                            s = Mid(s, 1, 2)
                                    End Select
                                End If
                            Else
                                s = Mid(s, 1, 2)
                            End If
                            lbChords.Items(j) = Replace(lbChords.Items(j), s, .enharmonicEquivalent(s))
                        Next
                    End If

                Else
                    .chgFlat(.CurrentKey)
                End If  '--endif

            End If   '--- endif flatkey changed
            Try
                i = 0
                ' Rewrites the 13 offset labels in the same +6 to -6 order as setChgKey, so only
                ' the key names change.
                For row As Integer = 6 To -6 Step -1
                    .Transpose(.CurrentKey, row)
                    If row > 0 Then
                        cbaChgKey.Items.Item(i) = "+" & row.ToString() & " (" & curKey.AllKeys.Item(curKey.TransKeyPos).ToString & ")"
                    Else
                        cbaChgKey.Items.Item(i) = row.ToString() & " (" & curKey.AllKeys.Item(curKey.TransKeyPos).ToString & ")"
                    End If
                    i += 1
                Next
            Catch
            End Try
            Try
                pFirst = True
                ' change key list here!

                For i = 0 To cbakeys.Items.Count - 1
                    ' AllKeys and RootKeys are read from 1 while combo items count from 0, hence i
                    ' + 1. Entries are relabelled in place, so the saved indexes stay valid.
                    cbakeys.Items.Item(i) = .AllKeys.Item(i + 1).ToString
                Next
                For i = 0 To cbChord.Items.Count - 1
                    cbChord.Items.Item(i) = .RootKeys.Item(i + 1).ToString
                Next
                For i = 1 To cbBass.Items.Count - 1
                    cbBass.Items.Item(i) = .RootKeys.Item(i).ToString
                Next
                cbakeys.SelectedIndex = crntRow
                cbaChgKey.SelectedIndex = transRow
            Catch
            End Try
            pFirst = False
        End With
    End Sub


    Private Sub cbachgKey_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cbaChgKey.SelectedIndexChanged
        Dim i As Int16
        Dim ans As MsgBoxResult

        If cbaChgKey.SelectedIndex >= 0 Then
            ' The list runs from +6 at index 0 down to -6 at index 12, so index 8 gives 6 - 8 =
            ' -2.
            i = 6 - cbaChgKey.SelectedIndex

            If i <> incVal Then
                incVal = i
                curKey.setTransposeKey(incVal)
                curKey.TransValue = incVal
            End If
            If i <> 0 Then
                Select Case rtbSong.SelectionLength
                    Case Is > 0
                        ' Cancel leaves both the text and the current key as they are.
                        ans = MsgBox("Transpose selected text only?" & vbCrLf & "Press No to transpose all.", MsgBoxStyle.YesNoCancel + MsgBoxStyle.Question, "Text is selected")
                        Select Case ans
                            Case MsgBoxResult.Cancel
                            Case MsgBoxResult.Yes
                                TransposeSelection()
                            Case MsgBoxResult.No
                                TransposeAll()
                                TransposeCurKey()
                        End Select
                    Case Else
                        TransposeAll()
                        TransposeCurKey()
                End Select
            End If
        End If
    End Sub

    Private Sub TransposeCurKey()
        curKey.CurrentKey = curKey.TransposeKey
        curKey.TransValue = 0
        ' When pFirst is False, this raises cbakeys_SelectedIndexChanged and so KeyChange.
        ' setChgKey then selects index 6 because TransValue is now 0, and the offset handler sees
        ' 0 and transposes nothing further.
        cbakeys.SelectedItem = curKey.TransposeKey
    End Sub
    Private Sub TransposeAll()
        '--------These routines need to know if lyrics and chords from minor key or major key
        Dim FontSz As Single = mySong.fSize
        Dim i As Integer = 0

        If rtbSong.Text = strText Then rtbSong.Text = ""

        rtbTrans.Rtf = rtbSong.Rtf
        Try
            With rtbTrans
                Dim fCharIndex As Integer = .SelectionStart
                For i = 0 To .Lines.Length - 1
                    If i = .Lines.Length Then Exit For
                    .SelectionStart = .GetFirstCharIndexFromLine(i)
                    .SelectionLength = .Lines(i).Length
                    Try
                        ' SelectionFont is Nothing when the line mixes fonts, so reading Italic
                        ' throws and the Catch falls back to the plain user style.
                        If .SelectionFont.Italic Then
                            .SelectionFont = New Font(GlobalVar.ff, FontSz, GlobalVar.CurrentUser.fstyle Or FontStyle.Italic)
                        Else
                            .SelectionFont = New Font(GlobalVar.ff, FontSz, GlobalVar.CurrentUser.fstyle)
                        End If
                    Catch
                        .SelectionFont = New Font(GlobalVar.ff, FontSz, GlobalVar.CurrentUser.fstyle)
                    End Try
                    ' Chord lines get the chord colour and transposed text. Every other line,
                    ' including a page break line, gets the lyric colour.
                    If GlobalVar.IsChordLn(.Lines(i), pLanguage) = True Then
                        .SelectionColor = GlobalVar.CurrentUser.userRTFColour.ChordCol
                        Dim strChordln As String = .SelectedText
                        .SelectedText = GlobalVar.TransposedChordLine(strChordln, curKey, pLanguage)
                    Else
                        .SelectionColor = GlobalVar.CurrentUser.userRTFColour.Textcol
                    End If
                Next

                .SelectionStart = fCharIndex
                .SelectionLength = 0
            End With
            rtbSong.Rtf = rtbTrans.Rtf
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
    End Sub
    Private Sub TransposeSelection()
        If rtbSong.Text = strText Then rtbSong.Text = ""

        Dim FontSz As Single = mySong.fSize
        Dim i As Integer = 0
        Dim bTrans As Boolean
        ' make a copy of the text to work with.
        Dim intselstart As Int32 = rtbSong.SelectionStart
        rtbTrans.Rtf = rtbSong.Rtf  '--new line 10/1/13 - otherwise selection remains between original selection
        Dim intselfinish As Int32 = rtbSong.SelectionStart + rtbSong.SelectionLength
        Dim intln As Int32 = rtbTrans.GetLineFromCharIndex(intselstart)
        Dim intln2 As Int32 = rtbTrans.GetLineFromCharIndex(intselfinish)
        Dim fCharIndex1 As Int32 = intselstart - rtbTrans.GetFirstCharIndexFromLine(intln)
        Dim fCharIndex2 As Int32 = intselfinish - rtbTrans.GetFirstCharIndexFromLine(intln2)

        Try
            With rtbTrans
                For i = 0 To .Lines.Length - 1
                    If i = .Lines.Length Then Exit For
                    Dim mystart As Int32 = .GetFirstCharIndexFromLine(i)
                    .SelectionStart = .GetFirstCharIndexFromLine(i)
                    .SelectionLength = .Lines(i).Length
                    Try
                        If .SelectionFont.Italic Then
                            .SelectionFont = New Font(GlobalVar.ff, FontSz, GlobalVar.CurrentUser.fstyle Or FontStyle.Italic)
                        Else
                            .SelectionFont = New Font(GlobalVar.ff, FontSz, GlobalVar.CurrentUser.fstyle)
                        End If
                    Catch
                        .SelectionFont = New Font(GlobalVar.ff, FontSz, GlobalVar.CurrentUser.fstyle)
                    End Try
                    If GlobalVar.IsChordLn(.Lines(i), pLanguage) = True Then
                        .SelectionColor = GlobalVar.CurrentUser.userRTFColour.ChordCol
                        Dim myint As Integer = i
                        ' Only chord lines inside the selected line range are rewritten. The first
                        ' line starts at the selection start, the last line runs from its start
                        ' for fCharIndex2 characters, and lines in between are taken whole.
                        Select Case myint
                            Case intln
                                bTrans = True
                                .SelectionStart = intselstart
                                If intln = intln2 Then
                                    .SelectionLength = intselfinish - intselstart
                                Else
                                    .SelectionLength = .Lines(i).Length - fCharIndex1
                                End If
                            Case intln2
                                bTrans = True
                                .SelectionLength = fCharIndex2
                            Case Is < intln
                                bTrans = False
                            Case Is > intln2
                                bTrans = False
                            Case Else
                                bTrans = True
                        End Select
                        If bTrans = True Then
                            Dim strChordln As String = .SelectedText
                            .SelectedText = GlobalVar.TransposedChordLine(strChordln, curKey, pLanguage)
                        End If
                    Else
                        .SelectionColor = GlobalVar.CurrentUser.userRTFColour.Textcol
                    End If

                Next
                .SelectionStart = intselstart
                .SelectionLength = 0
            End With
            rtbSong.Rtf = rtbTrans.Rtf

            ' Moving the offset list back to 0 re-enters cbachgKey_SelectedIndexChanged with 0,
            ' which resets incVal without transposing. curKey.CurrentKey is left alone because
            ' only part of the text moved.
            cbaChgKey.SelectedIndex = 6
            cbaChgKey.SelectedItem = curKey.CurrentKey
        Catch ex As Exception
            MsgBox(ex.Message)

        End Try

    End Sub
    Private Sub cbakeys_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cbakeys.SelectedIndexChanged

        ' Choosing a key only relabels the key and chord lists. The text is not transposed.
        If pFirst = False Then
            curKey.CurrentKey = cbakeys.SelectedItem.ToString()
            curKey.setKeyCol(curKey.CurrentKey)
            curKey.Minor = mbminor
            curCapoKey.Minor = mbminor
            KeyChange()
            mbChanged = True
            Tag = "changed"
        End If
    End Sub
    Private Sub setChgKey()
        cbaChgKey.Items.Clear()
        Try
            For i As Int32 = 6 To -6 Step -1
                curKey.Transpose(curKey.CurrentKey, i)
                If i > 0 Then
                    cbaChgKey.Items.Add("+" & i.ToString() & " (" & curKey.AllKeys.Item(curKey.TransKeyPos).ToString & ")")
                Else
                    cbaChgKey.Items.Add(i.ToString() & " (" & curKey.AllKeys.Item(curKey.TransKeyPos).ToString & ")")
                End If
            Next
            ' Inverse of the mapping in cbachgKey_SelectedIndexChanged: a TransValue of 0 selects
            ' index 6. Setting SelectedIndex raises that handler.
            cbaChgKey.SelectedIndex = 6 - curKey.TransValue
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
    End Sub
    Private Sub KeyChange()
        incVal = 0
        setChgKey()
        fillKeycbo()
        FillUsedChords()
    End Sub
    Private Sub chgUsedChords()
        '     adjusts the chords listed in lbChords and songchords.
        Dim i As Integer
        Dim str As String = ""
        Dim end_str As String = ""
        If lbChords.Items.Count > 0 Then
            For i = 0 To lbChords.Items.Count - 1
                ' Splits each entry into a root and a suffix by language, then transposes only the
                ' root by curKey.TransValue. Example in language 0: "Bbm7" gives root "Bb" and
                ' suffix "m7".
                str = lbChords.Items(i).ToString
                If str.Length > 1 Then
                    Select Case pLanguage
                        Case 0  '--English
                            If Mid(str, 2, 1) = "b" Or Mid(str, 2, 1) = "#" Then
                                end_str = Mid(str, 3)
                                str = Mid(str, 1, 2)
                            Else
                                end_str = Mid(str, 2)
                                str = Mid(str, 1, 1)
                            End If
                        Case 1  '--Sollfa
                            '----eg Ber-, Des-, Feh, Reb-, Sollb-, Rem
                            If Mid(str, 2, 1) = "s" Then
                                end_str = Mid(str, 3)
                                str = Mid(str, 1, 2)
                            ElseIf str.Length > 2 Then
                                If Mid(str, 2, 2) = "es" Or Mid(str, 2, 2) = "is" Then
                                    end_str = Mid(str, 4)
                                    str = Mid(str, 1, 3)
                                Else
                                    end_str = Mid(str, 2)
                                    str = Mid(str, 1, 1)
                                End If
                            Else
                                end_str = Mid(str, 2)
                                str = Mid(str, 1, 1)
                            End If
                        Case 2  '-- Hindi
                            '    chords can be Do, Do#, Dob, Doo
                            'or
                            '    Sol, Sol#, Solb, Soloo
                            '------some keys have possible text at the end therefore a different rule for ending text
                            '       Solb, Solbb
                            If Mid(str, 3, 1) = "b" Or Mid(str, 3, 1) = "#" Then
                                end_str = Mid(str, 4)
                                str = Mid(str, 1, 3)
                            Else
                                If str.Length > 3 Then
                                    If Mid(str, 3, 1) = "b" Or Mid(str, 3, 1) = "#" Then
                                        end_str = Mid(str, 5)
                                        str = Mid(str, 1, 4)
                                    Else
                                        '----could be Sollb6 or Soloo6 so end string starts sensitively
                                        end_str = Mid(str, 3)
                                        str = Mid(str, 1, 2)
                                    End If
                                Else
                                    end_str = Mid(str, 3)
                                    str = Mid(str, 1, 2)
                                End If
                            End If
                    End Select
                Else
                    end_str = ""
                End If

                curKey.setTransposeChord(str, curKey.TransValue)
                str = curKey.TransposeChord
                lbChords.Items(i) = str & end_str
            Next
        End If
        lbChords.ClearSelected()

    End Sub

    Private Sub FillUsedChords()
        '  Fills in the chords that will be used according to the key that is selected.
        Dim i As Integer
        Dim str As String = ""
        Dim mincord As Integer
        lbChords.Items.Clear()
        If curKey.Minor = True Then  '---if a minor key then need to add 4 chords to the list as they have different chords
            mincord = 3
            With curKey  '-- set position to index in keys no index zero
                ' A CurKeyPos of zero or below is wrapped by 12; for example, 0 reads
                ' Chordstr(12).
                If .CurKeyPos > 0 Then
                    str = .Chordstr(.CurKeyPos)
                Else
                    str = .Chordstr(12 + .CurKeyPos)
                End If
                AddChordtoList(str & "m")  '-- need to have the base chord in minor key eg one tone up from the 6th chord in the major key
                AddChordtoList(str & "m7") '--probably this one is superfluous but can remove later!
            End With
        Else
            mincord = 0
        End If

        With curKey
            ' For a major key, offsets 0 to 9 are added to CurKeyPos and wrapped past 12; for
            ' example, CurKeyPos 8 with offset 7 reads Chordstr(3). A minor key shifts every
            ' offset by 3, so the Select cases follow the key three steps up. Its case 9 is
            ' skipped because offset 12 wraps back to the key's own root, which was already added
            ' as "m" and "m7".
            For intRow As Integer = 0 + mincord To 9 + mincord  '-------- Introw = key index
                '-----get the required chord by adding the required interval to the existing key index
                If intRow + .CurKeyPos > 12 Then  '---string array must not exceed 12
                    str = .Chordstr(intRow + .CurKeyPos - 12)
                Else
                    str = .Chordstr(intRow + .CurKeyPos)
                End If

                Select Case (intRow - mincord)  '------Introw-mincord = key index value in the major scale.

                    Case 0, 7  ' 1st, 8th chord
                        AddChordtoList(str)  ' to add chord or add m or 7m do it here
                        AddChordtoList(str & "7")
                    Case 2, 4  ' 3rd, 5th chord
                        AddChordtoList(str & "m")
                        AddChordtoList(str & "m7")
                    Case 5 '6th chord
                        AddChordtoList(str)  ' to add chord or add m or 7m do it here
                    Case 9
                        If curKey.Minor = False Then
                            AddChordtoList(str & "m")
                            AddChordtoList(str & "m7")
                        End If
                End Select
            Next
        End With
        lbChords.ClearSelected()
    End Sub
    Private Sub fillKeycbo()
        '       Populates the key combo boxes suitable for the language.
        Try
            cbChord.Items.Clear()
            cbBass.Items.Clear()
            cbAdd.Items.Clear()
            cbNum.Items.Clear()
            Dim i As Integer
            With curKey.RootKeys
                ' The "(None)" entry shifts cbBass one place against RootKeys, which ToggleList
                ' relies on when it relabels from index 1.
                cbBass.Items.Add("(" & LanguageStrings.getTagstring("None") & ")")

                For i = 1 To .Count

                    cbChord.Items.Add(curKey.RootKeys.Item(i).ToString())
                    cbBass.Items.Add(curKey.RootKeys.Item(i).ToString())
                Next
            End With

            cbChord.SelectedItem = curKey.CurrentKey.ToString
            cbBass.SelectedIndex = 0
            With GlobalVar.subChords     'fill the list with available chord additions
                cbAdd.Items.Add("(" & LanguageStrings.getTagstring("None") & ")")
                For i = 1 To .Count
                    cbAdd.Items.Add(GlobalVar.subChords.Item(i).ToString())
                Next
            End With
            cbAdd.SelectedIndex = 0
            cbNum.Items.Add("(" & LanguageStrings.getTagstring("None") & ")")  '--The first item represents none selected
            For i = 1 To 13
                Select Case i
                    ' Leaves cbNum as "(None)", 2, 3, 4, 5, 6, 7, 9, 11, 13, "(6/9)".
                    Case 1, 8, 10, 12  '--no 1, 8, 10 or 12 chords
                        Continue For
                End Select
                cbNum.Items.Add(i.ToString)
            Next
            cbNum.Items.Add("(6/9)")
            cbNum.SelectedIndex = 0
        Catch ex As Exception

        End Try

    End Sub

    Public Sub chgChordsMinor(ByVal bValminor As Boolean)
        '----called from drop down editor form when user clicks
        '    major or minotr buttons

        If pFirst = False Then
            ' Acts only on an actual change between minor and major. It rebuilds the chord lists
            ' but leaves the text and the offset list untouched.
            If mbminor <> bValminor Then
                Dim currentKey As String
                If cbaCapokey.SelectedItem IsNot Nothing Then
                    currentKey = CType(cbaCapokey.SelectedItem, String)
                Else
                    currentKey = curKey.CurrentKey
                End If
                mbminor = bValminor
                incVal = 0
                curKey.Minor = mbminor
                curCapoKey.Minor = mbminor
                If mbminor = True Then
                    With btnminor
                        .BackColor = Color.SteelBlue
                        .ForeColor = Color.White
                    End With
                    GlobalVar.btnscolour(btnmajor, True)
                Else
                    With btnmajor
                        .BackColor = Color.SteelBlue
                        .ForeColor = Color.White
                    End With
                    GlobalVar.btnscolour(btnminor, True)
                End If
                curKey.setKeyCol(curKey.CurrentKey)
                fillKeycbo()
                FillUsedChords()
            End If
        End If
    End Sub

#End Region

#Region "Toolbar and menu routines"
    Private Sub tbFontUp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tbFontUp.Click
        FontUp()
    End Sub
    Private Sub tbFontDown_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tbFontDown.Click
        FontDown()
    End Sub

    Public Sub FontUp()
        Dim fsize As Single = mySong.fSize + 2.0
        If fsize < 36 Then
            ' RTF sizes are in half points. For fSize 12 rising to 14, every "\fs24" becomes
            ' "\fs28", while runs in any other size are left alone. The size stops at 34.
            rtbSong.Rtf = Replace(rtbSong.Rtf, "\fs" & (2 * mySong.fSize).ToString, "\fs" & (2 * fsize).ToString)
            mySong.fSize = fsize
        End If
    End Sub
    Public Sub FontDown()
        Dim fs As Single = mySong.fSize - 2.0
        If fs >= 8 Then
            ' The floor is 8, so 10 goes down to 8 and 8 stays.
            rtbSong.Rtf = Replace(rtbSong.Rtf, "\fs" & (2 * mySong.fSize).ToString, "\fs" & (2 * fs).ToString)
            mySong.fSize = fs
        End If
    End Sub
    Private Sub EnableUndoButtons(ByVal bVal As Boolean)
        cmUndo.Enabled = bVal
        tsbUndo.Enabled = bVal
    End Sub
    Private Sub cmUndo_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmUndo.Click
        'undo stack handles each rtb independently - so be aware that undo for the lyrics and the hidden rtb will move at different paces!
        If rtbSong.CanUndo Then rtbSong.Undo()
    End Sub

    Private Sub cmRedo_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmRedo.Click
        'undo stack handles each rtb independently - so be aware that undo for the lyrics and the hidden rtb will move at different paces!
        If rtbSong.CanRedo Then rtbSong.Redo()
    End Sub

    Private Sub cmSelAll_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmSelAll.Click
        'put it in a try catch for safety - but should always work because of menu enabling in general so no message
        Try
            rtbSong.SelectAll()
        Catch ex As Exception
            GlobalVar.showWarningMessagbox(LanguageStrings.getLangCopyPaste("Unable to select all."), LanguageStrings.getLangCopyPaste("Select all"), "OK", "")
        End Try
    End Sub
    Private Sub cmCopy_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmCopy.Click
        mCopy()
    End Sub
    Private Sub mCopy()
        '----trying to copy a system message.
        Try
            rtbSong.Copy()
        Catch ex As Exception
            GlobalVar.showWarningMessagbox(LanguageStrings.getLangCopyPaste("Unable to copy."), LanguageStrings.getLangCopyPaste("Copy"), "OK", "")
        End Try
    End Sub
    Private Sub cmCut_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmCut.Click
        mCut()
    End Sub
    Private Sub mCut()
        Try
            rtbSong.Cut()
        Catch ex As Exception
            GlobalVar.showWarningMessagbox(LanguageStrings.getLangCopyPaste("Unable to cut."), LanguageStrings.getLangCopyPaste("Cut"), "OK", "")
        End Try

    End Sub
    Private Sub cmPaste_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmPaste.Click
        mPaste()
    End Sub

    Private Sub PasteIntoRichTextBox(ByVal rtb As System.Windows.Forms.RichTextBox)
        '----modified 27/01/2011 as some programmes (eg outlook) paste text as RTF.
        Try
            Dim data As IDataObject = Windows.Forms.Clipboard.GetDataObject()
            If data.GetDataPresent(DataFormats.Rtf, False) Then
                ' RTF on the clipboard is preferred over plain text. Tabs become intSpace spaces
                ' in either case.
                rtb.SelectedRtf = Replace(data.GetData(DataFormats.Rtf).ToString(), vbTab, Space(intSpace))

            ElseIf data.GetDataPresent(DataFormats.Text, True) Then
                rtb.SelectedText = Replace(data.GetData(DataFormats.Text, True).ToString(), vbTab, Space(intSpace))
            End If
        Catch ex As Exception
            GlobalVar.showWarningMessagbox(LanguageStrings.getLangCopyPaste("Unable to paste."), LanguageStrings.getLangCopyPaste("Paste"), "OK", "")
        End Try
    End Sub
    Private Sub getCopyText()
        '----Pasting text from elsewhere so ammend text so chords dont pop up
        '----also any color introduced must be the standard text color as determined
        '    by whether chords displayed or not - otherwise chord color might interfere
        '    with resetting of lyric/chord colors when either display changes

        If rtbSong.Text = strText Then rtbSong.Text = ""

        Try
            ' Assigning Text drops rtbCopy's formatting, so ParseText below sets colours and fonts
            ' from scratch.
            rtbCopy.Text = Replace(rtbCopy.Text, vbTab, Space(intSpace))
            trimLines()
            Dim myText As New Song()
            With myText
                .sLanguage = pLanguage
                .fSize = mySong.fSize
            End With

            GlobalVar.ParseText(rtbCopy, myText)
            rtbCopy.SelectionStart = 0
            rtbCopy.SelectionLength = rtbCopy.TextLength
            ' Inserts at the caret in rtbSong and replaces any selection there. Any error is
            ' swallowed, so a failed paste leaves rtbSong unchanged.
            rtbSong.SelectedRtf = rtbCopy.SelectedRtf
        Catch
        End Try


    End Sub
    Private Sub mPaste()
        Try
            rtbCopy.Clear()
            PasteIntoRichTextBox(rtbCopy)
            GlobalVar.checkchordprortf(rtbCopy, pLanguage)
            getCopyText()
        Catch ex As Exception
            GlobalVar.showWarningMessagbox(LanguageStrings.getLangCopyPaste("Unable to paste."), LanguageStrings.getLangCopyPaste("Paste"), "OK", "")
        End Try
    End Sub

    Private Sub cmFind_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmFind.Click
        mFind()
    End Sub
    Private Sub cmFindReplace_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmFindReplace.Click
        mReplace()
    End Sub

    Private Sub mFind()
        Dim myFindform As New frmReplace
        With myFindform
            .activeParent = Me.FindForm()
            .Show()
        End With
    End Sub
    Private Sub mReplace()
        Dim myFindform As New frmReplace
        With myFindform
            .activeParent = Me.FindForm()
            .Show()
        End With
    End Sub
    Private Sub tsbUndo_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsbUndo.Click
        If rtbSong.CanUndo Then rtbSong.Undo()
    End Sub

    Private Sub tsbRedo_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsbRedo.Click
        If rtbSong.CanRedo Then rtbSong.Redo()
    End Sub

    Private Sub tsbFind_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsbFind.Click
        mFind()
    End Sub
    Private Sub tsbReplace_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsbReplace.Click
        mReplace()
    End Sub
    Private Sub tsbCopy_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsbCopy.Click
        mCopy()
    End Sub
    Private Sub tsbCut_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsbCut.Click
        mCut()
    End Sub
    Private Sub tsbPaste_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsbPaste.Click
        mPaste()
    End Sub

    Private Sub tsbChItalic_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsbChItalic.Click
        chitalics()
    End Sub
    Private Sub chitalics()
        If Not rtbSong.SelectionFont Is Nothing Then
            If rtbSong.SelectionFont.Italic Then
                rtbSong.SelectionFont = New Font(GlobalVar.ff, mySong.fSize, GlobalVar.CurrentUser.fstyle)
            Else
                rtbSong.SelectionFont = New Font(GlobalVar.ff, mySong.fSize, GlobalVar.CurrentUser.fstyle Or FontStyle.Italic)
            End If
        Else
            rtbSong.SelectionFont = New Font(GlobalVar.ff, mySong.fSize, GlobalVar.CurrentUser.fstyle Or FontStyle.Italic)
        End If
    End Sub
    Private Sub csmItalics_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles csmItalics.Click
        chitalics()
    End Sub
    Private Sub tab3_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tab3.CheckedChanged
        If mbsetTab Then Exit Sub
        mbsetTab = True
        ' With CheckOnClick, clicking the checked item unchecks it. intSpace then stays the same,
        ' and setTabSpace checks that item again.
        If tab3.Checked Then
            intSpace = 3
        End If
        setTabSpace()
        mbsetTab = False
    End Sub

    Private Sub tab5_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tab5.CheckedChanged
        If mbsetTab Then Exit Sub
        mbsetTab = True
        If tab5.Checked Then
            intSpace = 5
        End If
        setTabSpace()
        mbsetTab = False

    End Sub

    Private Sub tab8_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tab8.CheckedChanged
        If mbsetTab Then Exit Sub
        mbsetTab = True
        If tab8.Checked Then
            intSpace = 8
        End If
        setTabSpace()
        mbsetTab = False

    End Sub

    Private Sub openchordpro()
        Dim OpenFileDialog1 As New OpenFileDialog
        Dim strFile As String

        Try
            With OpenFileDialog1
                .Filter = "Text files(*.*)|*.*"
                If .ShowDialog() = Windows.Forms.DialogResult.OK Then
                    strFile = .FileName
                    If strFile = "" Then Exit Sub
                    Dim cpText As String = GlobalVar.ConvertFromChordPro(strFile)
                    If cpText <> "" Then
                        ' A ChordPro file that converts to "" inserts nothing.
                        rtbCopy.Text = cpText
                        getCopyText()
                    End If
                Else
                    Exit Sub
                End If
            End With

        Catch ex As Exception
            GlobalVar.ShowMessageBox(ex.Message, "Error", "OK", "")
            Exit Sub
        End Try
    End Sub
    Private Sub openpdf()
        Dim OpenFileDialog1 As New OpenFileDialog
        Dim strFile As String

        Try
            With OpenFileDialog1
                .Filter = "PDF files(*.pdf)|*.pdf;*.PDF"
                If .ShowDialog() = Windows.Forms.DialogResult.OK Then
                    strFile = .FileName
                    If strFile = "" Then Exit Sub
                    Dim pdfDialog As New ImportChordsPDF2(strFile, intSpace)
                    pdfDialog.intLanguage = pLanguage
                    pdfDialog.ShowDialog()
                    If pdfDialog.DialogResult = DialogResult.OK Then
                        rtbCopy.Text = ""
                        ' Only the dialog's plain text is taken. getCopyText applies the
                        ' formatting.
                        rtbCopy.SelectedText = pdfDialog.rtbText.Text
                        getCopyText()
                    End If
                    pdfDialog.Dispose()
                End If
            End With

        Catch ex As Exception
            GlobalVar.ShowMessageBox(ex.Message, "Error", "OK", "")
            Exit Sub
        End Try
    End Sub

    Private Sub openFile()

        Dim OpenFileDialog1 As New OpenFileDialog
        Dim strFile As String
        Dim strext As String

        Try
            With OpenFileDialog1
                .Filter = "Text files(*.txt;*.rtf)|*.txt;*.rtf"
                .FilterIndex = 1
                .AddExtension = True
                If .ShowDialog() = Windows.Forms.DialogResult.OK Then
                    strFile = .FileName
                    If strFile = "" Then Exit Sub
                    strext = My.Computer.FileSystem.GetFileInfo(OpenFileDialog1.FileName).Extension

                    ' The extension is compared in lower case. Files that are neither .txt nor
                    ' .rtf are ignored without a message.
                    strext = strext.ToLower
                Else
                    Exit Sub
                End If
            End With

            Select Case strext
                Case ".rtf"
                    rtbCopy.LoadFile(strFile, RichTextBoxStreamType.RichText)
                    getCopyText()
                Case ".txt"
                    Dim str As String
                    Using objReader As System.IO.StreamReader = System.IO.File.OpenText(strFile)
                        str = objReader.ReadToEnd
                    End Using
                    ' An empty .txt file inserts nothing.
                    If str <> "" Then
                        rtbCopy.Text = str
                        ' Only .txt content and pastes go through checkchordprortf. An .rtf file
                        ' goes straight to getCopyText.
                        GlobalVar.checkchordprortf(rtbCopy, pLanguage)  '---assume its not formatted as a chordsheet
                        getCopyText()
                    End If
                Case Else

            End Select

        Catch ex As Exception
            GlobalVar.ShowMessageBox(ex.Message, "Error", "OK", "")
            Exit Sub
        End Try
    End Sub

    Private Sub btnBar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnBar.Click
        InsertChar("|")
    End Sub

    Private Sub btnColon_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnColon.Click
        InsertChar(":")
    End Sub

    Private Sub btnBracket_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnBracket.Click
        InsertChar("()")  '---makes it easier to create chord positions which require brackets
    End Sub
    Private Sub InsertChar(ByVal strchar As String)
        '----------Inserts char from toolbar
        Dim i As Integer
        Dim fCharno As Integer
        Dim str As String
        If rtbSong.Text = strText Then rtbSong.Text = ""
        '------dont move screen whilst selecting.
        Dim firstline As Integer = MoveDisplay.FirstVisibleLine(rtbSong)
        rtbTrans.Rtf = rtbSong.Rtf
        rtbTrans.SelectionStart = rtbSong.SelectionStart

        With rtbTrans
            Dim lntget As Integer = .GetLineFromCharIndex(.SelectionStart)
            Dim StringStartAtRow As Integer = .GetFirstCharIndexOfCurrentLine
            Dim fCharIndex As Integer = .SelectionStart
            fCharno = fCharIndex - StringStartAtRow
            If .Text = "" Then
                .SelectedText = vbCrLf
                .SelectionStart = 0
            End If
            If Trim(.Lines(lntget)) <> "" Then  '---Only allow parses of text not any rows added beyond 
                If GlobalVar.IsChordLn(.Lines(lntget), pLanguage) = False Then
                    '----no chord we need to add a chordline
                    If lntget = 0 Then  '-first line always starts with chordline
                        CreateChordLine(lntget, fCharno)
                        '---Line for chordline created so adjust the chordline and the text line
                        lntget += 1
                    Else  '----use previous line to decide
                        If GlobalVar.IsChordLn(.Lines(lntget - 1), pLanguage) = False Then
                            CreateChordLine(lntget, fCharno)
                            lntget += 1
                        End If
                    End If
                    StringStartAtRow = .GetFirstCharIndexFromLine(lntget)
                    fCharIndex = StringStartAtRow + fCharno '--now on chordline therefore references point to text line

                    If lntget > 0 Then
                        Dim tgtno As Integer = lntget - 1
                        Dim p As Integer = .GetFirstCharIndexFromLine(tgtno)
                        .SelectionStart = p + fCharno
                        If .SelectionStart >= StringStartAtRow Then  '--chord text overlaps with lyrics in next line
                            .SelectionStart = StringStartAtRow + (StringStartAtRow - p - 1)  '--1 extra space required between chord and lyrics
                            .SelectionLength = fCharIndex - .SelectionStart  '--select the text to be removed between chordline and lyrics
                            str = Replace(.SelectedText, vbTab, Space(intSpace))  '--replace tabs with spaces and copy result
                            str = Space(str.Length)
                            .SelectionStart = StringStartAtRow - 1  '--if in the middle of a chord or word then splitline will occur here
                            .SelectionLength = 0
                            .SelectedText = str  '--move the text up by creating the equivalent spaces before lyrics
                            fCharIndex = fCharIndex + str.Length  '--the original char index will be s times down the line so adjust accordingly
                        End If
                    End If
                End If
                '----Now add the chord at point of cursor in the chord line
                .SelectionLength = 0
                If .SelectionStart > .GetFirstCharIndexOfCurrentLine Then
                    str = Mid(.Text, .SelectionStart, 1)
                    If InStr(" |:()/" & vbTab, str) <= 0 Then
                        str = Mid(.Text, .SelectionStart, 1)
                        '-----if string starts with a space then do not add extra space.
                        '    may eb after a chord add a space before this chord!
                        While InStr(" |:()/" + vbTab, str) <= 0
                            If InStr(vbCrLf & vbCrLf, str) > 0 Then
                                .SelectedText = " "
                                Exit While
                            ' Same walk as in InsertChord, but brackets and slash also count as
                            ' separators.
                            ElseIf .TextLength > .SelectionStart Then
                                .SelectionStart += 1
                            Else
                                .SelectedText = " "
                                Exit While
                            End If
                            str = Mid(.Text, .SelectionStart, 1)
                        End While
                    End If
                End If
            End If
            .SelectionFont = New Font(GlobalVar.ff, mySong.fSize, GlobalVar.CurrentUser.fstyle)
            .SelectionColor = GlobalVar.CurrentUser.userRTFColour.ChordCol
            .SelectedText = strchar
            ' For "()" the caret is stepped back one so the next chord goes between the brackets.
            If strchar.Length > 1 Then .SelectionStart -= 1
        End With
        rtbSong.Rtf = rtbTrans.Rtf
        rtbSong.SelectionStart = rtbTrans.SelectionStart
        rtbSong.Focus()
        If rtbSong.GetLineFromCharIndex(rtbSong.SelectionStart) >= firstline Then
            ' dont bother if new line does not cause new line or scroll
            Dim lastline As Integer = MoveDisplay.FirstVisibleLine(rtbSong) '-- user last visible line.
            Try
                MoveDisplay.ScrollTo(rtbSong, firstline - lastline)
            Catch
                'not important if fails leave the text where it is.
            End Try
        End If

    End Sub

    Private Sub btnParse_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsbParse.Click
        doParse()
    End Sub

    Public Sub doParse()
        If rtbSong.Text = strText Then rtbSong.Text = ""

        ' The caret is restored by character index. If parsing changes the text length, it can
        ' land on a different character.
        Dim lngstart As Integer = rtbSong.SelectionStart
        rtbTrans.Rtf = rtbSong.Rtf
        '----cannot always assume current language is correct because of copy between songs.
        Dim tempSong As New Song()
        With tempSong
            .sLanguage = pLanguage
            .fSize = mySong.fSize
        End With

        ' Parsing uses a temporary song so the current panel language and font size apply,
        ' whatever the text came from.
        GlobalVar.ParseText(rtbTrans, tempSong)
        rtbSong.Rtf = rtbTrans.Rtf
        rtbSong.SelectionStart = lngstart

    End Sub

    Private Sub rtbSong_DragDrop(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles rtbSong.DragDrop
        '----drop only allowed in text not chord line
        If e.Data.GetDataPresent(DataFormats.Text) Then
            e.Effect = DragDropEffects.Copy
        Else
            e.Effect = DragDropEffects.None
        End If
    End Sub

    Private Sub rtbSong_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles rtbSong.Enter
        If rtbSong.Text = strText Then rtbSong.Text = ""  'remove standard text if this control clicked into
    End Sub

    Private Sub rtbSong_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles rtbSong.KeyDown
        ' The Tab key is caught in KeyDown because KeyPress only sees the character. AcceptsTab
        ' keeps the tab in the box instead of moving focus.
        If e.KeyCode = Windows.Forms.Keys.Tab Then
            pTab = True
        Else
            pTab = False
        End If

    End Sub

    Private Sub rtbSong_KeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles rtbSong.KeyPress
        '----Need to ensure whatever you type it starts with the correct format of color, paragraph latin or indian text
        '    and figure out the format of the preceding char

        Try
            ' Typing resets the font to the user's font at the song size, keeping italics only
            ' when the current selection is already italic.
            If rtbSong.SelectionFont Is Nothing Then
                rtbSong.SelectionFont = New Font(GlobalVar.ff, mySong.fSize, GlobalVar.CurrentUser.fstyle)
            ElseIf Not rtbSong.SelectionFont.Italic Then
                rtbSong.SelectionFont = New Font(GlobalVar.ff, mySong.fSize, GlobalVar.CurrentUser.fstyle)
            Else
                rtbSong.SelectionFont = New Font(GlobalVar.ff, mySong.fSize, GlobalVar.CurrentUser.fstyle Or FontStyle.Italic)
            End If
        Catch
        End Try
        ' Typed characters always take the lyric colour, even on a chord line. Parsing recolours
        ' them later.
        rtbSong.SelectionColor = GlobalVar.CurrentUser.userRTFColour.Textcol
        If pTab = True Then
            rtbSong.SelectedText = Space(intSpace)
            ' Handled stops the tab character itself, so only the intSpace spaces are inserted.
            e.Handled = True
            pTab = False
        End If
    End Sub


    Private Sub cbChord_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cbChord.SelectedIndexChanged
        If cbAdd.Items.Count > 0 Then
            cbAdd.SelectedIndex = 0
        End If
        If cbNum.Items.Count > 0 Then
            cbNum.SelectedIndex = 0
        End If
        If cbBass.Items.Count > 0 Then
            cbBass.SelectedIndex = 0
        End If
        btnAddChord.Focus()
    End Sub

    Private Sub btnSlash_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSlash.Click
        InsertChar("/")
    End Sub
    Private Sub Insert_page_break()
        '----Insert a page break 
        Dim i As Integer = 0  '---Used as no of linefeeds needed before page break
        With rtbSong
            If .Text = "" Then
                i = 1
            ElseIf .Lines(.GetLineFromCharIndex(.SelectionStart)).ToString <> "" Then
                If .GetFirstCharIndexOfCurrentLine < .SelectionStart Then
                    i += 1
                End If
                ' i counts the line breaks needed. Caret at the start of a non-empty line gives 1,
                ' so the break is written above it. Mid-line gives 2, so the break gets its own
                ' line between the two halves. At the end of a line gives 3, so the break goes on
                ' a new line after it. An empty line gives 0, and empty text gives 1.
                If .SelectionStart < .Lines(.GetLineFromCharIndex(.SelectionStart)).Length + .GetFirstCharIndexOfCurrentLine Then
                    i += 1
                Else
                    i += 2
                End If
            End If

            rtbSong.SelectionColor = GlobalVar.CurrentUser.userRTFColour.Textcol
            Select Case i
                Case 0
                    rtbSong.SelectedText = "<page break>"
                Case 1
                    rtbSong.SelectedText = "<page break>" & vbCrLf
                Case 2
                    rtbSong.SelectedText = vbCrLf & "<page break>" & vbCrLf
                Case 3
                    rtbSong.SelectedText = vbCrLf & "<page break>"
            End Select
        End With
        rtbSong.Focus()

    End Sub

    Private Sub btnPage_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnPage.Click
        Insert_page_break()
    End Sub

    Private Sub InsertPageBreakToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles InsertPageBreakToolStripMenuItem.Click
        Insert_page_break()

    End Sub

    Public Function fsCapoDisplayText() As String
        '----------NB Display language must be the same as the song language!
        '     This means that all keys must be in this language, the capo keys of English
        '     with also have sharps and flats in the same language
        '     Bear in mind that the capo display will also have any fixed chords turned to capo repr
        '   Returns capodisplay text.


        If rtbSong.Text = strText Then rtbSong.Text = ""

        ' An empty rtbSong has no lines, and then its RTF is returned unconverted.
        rtbCapo.Rtf = rtbSong.Rtf
        If rtbCapo.Lines.Count > 0 Then
            ' Capo chords are written in the song language.
            curCapoKey.keyEuro = pLanguage
            curCapoKey.setKeyCol(curCapoKey.TransposeKey)
            Dim tempSong As New Song()
            With tempSong
                .sLanguage = pLanguage
                .fSize = mySong.fSize
            End With
            GlobalVar.CreateCapoChords(rtbCapo, tempSong, curCapoKey)
        End If
        Return rtbCapo.Rtf

    End Function

    Private Sub setCapoDisplayText(ByVal strrtf As String)
        '-----routine must already have original file and key saved
        rtbCapo.Rtf = strrtf
        If rtbCapo.Lines.Count > 0 Then
            curCapoKey.keyEuro = pLanguage
            curCapoKey.setKeyCol(curCapoKey.TransposeKey)
            GlobalVar.CreateCapoChords(rtbCapo, mySong, mySong.CapoKey)
            mySong.CapoDisplayText = rtbCapo.Rtf
        End If
    End Sub

    Private Sub cbaCapoKey_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cbaCapokey.SelectedIndexChanged
        ' mbfirst is False while code fills the list, and then nothing is marked.
        If mbfirst = False Then Exit Sub
        curCapoKey.TransposeKey = CType(cbaCapokey.SelectedItem, String)
        curCapoKey.getTransVal()
        mbChanged = True
        ' Skips raising Ontagchanged again when the panel is already marked changed.
        If Tag = "changed" Then Exit Sub
        Tag = "changed"
    End Sub

    Private Sub chkCapo_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkCapo.CheckedChanged
        If mbfirst = False Then Exit Sub
        mbChanged = True
        Tag = "changed"
    End Sub

    Private Sub btnFlat_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnFlat.Click
        If mySong Is Nothing Then Exit Sub
        If mbfirst = False Then Exit Sub
        ToggleList(True)
    End Sub

    Private Sub btnSharp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSharp.Click
        If mySong Is Nothing Then Exit Sub
        If mbfirst = False Then Exit Sub
        ToggleList(False)
    End Sub

    Private Sub EditChords_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Resize
        If GlobalVar.gClosingDown = True Then Exit Sub
        ' Keeps the splitter from hiding part of the chord column, and is skipped while the
        ' application closes.
        If tlpChords.Width > SplitContainer1.SplitterDistance Then SplitContainer1.SplitterDistance = tlpChords.Width
    End Sub


    Private Sub rtbSong_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rtbSong.TextChanged
        If mbfirst = False Then Exit Sub
        ' Tag is set only when the RTF differs from the stored display text. mbChanged is left for
        ' hasChanges to work out.
        If rtbSong.Rtf = mySong.DisplayText Then Exit Sub
        Tag = "changed"

    End Sub

    Public Sub changeIndex() Implements IISongEditorPanel.changeIndex

    End Sub
    Public Sub setAddParams(ByVal cmd As VistaDB.Provider.VistaDBCommand) Implements IISongEditorPanel.setAddParams
        Dim tempSong As New Song
        With tempSong
            .sLanguage = pLanguage
            .fSize = mySong.fSize
            .SongFile = rtbSong.Rtf
            .getPages()
        End With
        ' pps is clamped to 1..Pages here too, the same as in Save.
        If pps = 0 Then pps = 1
        If tempSong.Pages = 0 Then
            pps = 1

        ElseIf pps > tempSong.Pages Then
            pps = tempSong.Pages
        End If
        doParse()  '----make sure text is 'clean'
        Dim strChordsheet As String = Replace(rtbSong.Text, "'", "''")  'menacing single quotes 2019-05-08
        Dim songFile As String = Replace(rtbSong.Rtf, "'", "''")  'menacing single quotes 2019-05-08
        With cmd
            ' Unlike Save, these parameters are expected to exist on cmd already.
            .Parameters.Item("@FSize").Value = mySong.fSize
            .Parameters.Item("@SongFile").Value = rtbSong.Rtf
            .Parameters.Item("@SongKey").Value = GlobalVar.getEnglishChord(curKey.CurrentKey)
            .Parameters.Item("@keyFlat").Value = curKey.keyFlat
            .Parameters.Item("@CapoKey").Value = GlobalVar.getEnglishChord(cbaCapokey.Text)
            .Parameters.Item("@ChordSheet").Value = rtbSong.Text
            .Parameters.Item("@ppsChords").Value = pps
            .Parameters.Item("@DisplayCapo").Value = chkCapo.Checked
        End With
    End Sub
    '---invoke in 64 bit version fails if graphic is bigger!
    '   Note provided no tab character then image must be only 16 x 16 else it disappears into the heading
    'like the toolbar icons if too big
    Private Sub Label12_Click(sender As System.Object, e As EventArgs) Handles lblInsertCh.Click
        Dim HelpStr As String
        HelpStr = "Valid characters in a chord line are:" & vbCrLf.ToString &
        "  |   :   /   ()   *   -   +  " & vbCrLf.ToString &
        "These characters will be ignored when 'parsing' " &
        "the text for a valid chord line"
        MessageBox.Show(HelpStr, "Valid chord line characters",
                        MessageBoxButtons.OK, MessageBoxIcon.Information)
    End Sub


    Private Sub tsbHelp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsbHelp.Click
        callhelp.specialhelp("", My.Resources.chordeditor, "Watch a video on this feature", "https://help.example/hc/en-gb/articles/115000656869-Help-video-Chord-sheet-editor", True)
    End Sub
    Private Sub trimLines()
        Dim s As String = ""
        With rtbCopy
            For i = 0 To .Lines.Length - 1
                If i = 0 Then
                    s = RTrim(.Lines(i))
                Else
                    ' Lines are rejoined with a bare LF after right-trimming (Mono's RichTextBox
                    ' takes no bare CR as a line break), and assigning Text drops any formatting
                    ' left in rtbCopy.
                    s &= vbLf & RTrim(.Lines(i))
                End If

            Next
            .Text = s
        End With
    End Sub

    Private Sub tsmpdftext_Click(sender As System.Object, e As EventArgs) Handles tsmpdf.Click
        openpdf()
    End Sub

    Private Sub tsmchordpro_Click(sender As System.Object, e As EventArgs) Handles tsmchordpro.Click
        openchordpro()
    End Sub

    Private Sub tsmtext_Click(sender As System.Object, e As EventArgs) Handles tsmtext.Click
        openFile()
    End Sub

    Private Sub btnAuto_Click(sender As System.Object, e As EventArgs) Handles btnAuto.Click
        Dim PageNum As Integer

        If rtbSong.Text = strText Or Trim(rtbSong.Text) = "" Then
            GlobalVar.showWarningMessagbox("Please add text", "No text", "OK", "")
            Exit Sub
        End If
        '---use this data routine to get the data from rtb into a list of integers (intTypes) and a list of string (strlines)
        If rtbSong.Text <> strOrigText Or rtbSong.Rtf <> mySong.DisplayText Or songlst.Count = 0 Then
            ' The line list is rebuilt only when the text or RTF differs from the loaded version
            ' or the list is empty. Otherwise the previous list is reused.
            songlst = GlobalVar.getSongLines(rtbSong, pmySong)
        End If

        If songlst.Count > 0 Then
            Dim applyChords As New ChordLayout(songlst, pps)
            applyChords.ShowDialog()
            If applyChords.DialogResult = Windows.Forms.DialogResult.OK Then
                GlobalVar.LinestoRTB(rtbSong, GlobalVar.Llist, mySong.fSize)
                If GlobalVar.gppschords <> pps Then
                    Dim currmdi As MDIMain = My.Forms.MDIMain
                    Dim i As Integer
                    For i = 0 To currmdi.MdiChildren.Length - 1
                        If currmdi.MdiChildren(i).Name = "SongEditor" Then
                            ' Every open SongEditor gets the new value. Its combo is 0-based, so
                            ' index 0 means 1.
                            CType(currmdi.MdiChildren(i), SongEditor).cbappschords.SelectedIndex = GlobalVar.gppschords - 1
                        End If
                    Next
                    pps = GlobalVar.gppschords
                End If
            End If
            applyChords.Dispose()

        End If

    End Sub

    Private Sub pichelp_Click(sender As System.Object, e As EventArgs)
        Dim HelpStr As String
        HelpStr = "Valid characters in a chord line are:" & vbCrLf.ToString &
        "  |   :   /   ()   *   - " & vbCrLf.ToString &
        "These characters will be ignored when 'parsing' " &
        "the text for a valid chord line"
        MessageBox.Show(HelpStr, "Valid chord line characters",
                        MessageBoxButtons.OK, MessageBoxIcon.Information)
    End Sub

    Private Sub pichelp_Click_1(sender As System.Object, e As EventArgs) Handles pichelp.Click
        Dim HelpStr As String
        HelpStr = "Valid characters in a chord line are:" & vbCrLf.ToString &
        "  |   :   /   ()   *   - " & vbCrLf.ToString &
        "These characters will be ignored when 'parsing' " &
        "the text for a valid chord line"
        MessageBox.Show(HelpStr, "Valid chord line characters",
                        MessageBoxButtons.OK, MessageBoxIcon.Information)
    End Sub

    Private Sub SplitLineChords()
        '----to split line at the current character position - rich text should auto convert to the next line

        With rtbSong
            ' There is nothing to split at the very start or the very end of the text.
            If .SelectionStart < 1 Then Exit Sub
            If .SelectionStart = .TextLength Then Exit Sub
            .SelectionLength = 0
            Dim fCharIndex As Integer = .SelectionStart
            Dim lngCurrLine As Integer = .GetLineFromCharIndex(fCharIndex)
            Dim lngCursorAtcol As Integer = fCharIndex - .GetFirstCharIndexFromLine(lngCurrLine) ' calculate it's position along the line
            If lngCursorAtcol = 0 Then Exit Sub  '---splitting at the start does nothing
            If .Lines(lngCurrLine).Length = lngCursorAtcol Then Exit Sub  ' splitting at the end does nothing
            If Trim(.Lines(lngCurrLine)).Length = 0 Then Exit Sub  '----nothing to do on an empty line
            If Trim(.Lines(lngCurrLine)).ToLower = "<page break>" Then Exit Sub  '---nothing to do on a page break

            Dim testText As String = .Text  ' a copy of the text to parse
            Dim str As String = testText.Substring(fCharIndex, 1)  '--isolate the first char after the split
            ' A split needs a space at the caret or just before it. Example: a caret between "g"
            ' and "r" in "grace" is refused.
            If str <> " " And testText.Substring(fCharIndex - 1, 1) <> " " Then
                GlobalVar.showInfoMessage("Cannot split within chord or word", "Cannot split", "OK", "")
                Exit Sub
            End If
            testText = Nothing
            ' specifically exclude the lyrics on a chord line because they may need to move down to accomodate extra line
            ' This will now be done by the new LinetoRTB routine

            If Not GlobalVar.SplitEditorLines(rtbSong, lngCurrLine, fCharIndex, mySong.fSize, pLanguage) Then .SelectedText = vbCrLf   '----cannot find a reason to exclude this line.
            rtbSong.Focus()
        End With

    End Sub

    Private Sub btnSplit_Click(sender As System.Object, e As EventArgs) Handles btnSplit.Click
        SplitLineChords()
    End Sub

#End Region

End Class

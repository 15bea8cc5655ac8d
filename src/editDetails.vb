' A panel for one song's details (tempo, melody code, notes and attached audio file) that loads
' from a Song, tracks edits and writes them back. LoadSettings copies the Song's values into the
' controls while change tracking is paused. Each edit handler compares its control with the Song
' and, on a difference, sets Tag to "changed", which raises Ontagchanged for the host. The host
' then reads hasChanges and IsValid and calls Save, setAddParams or updateMySong. Audio selection
' holds the chosen path in pAudioPath rather than in the Song, so the Song keeps the stored value
' until updateMySong runs.
Imports VistaDB
Imports VistaDB.Provider
Imports VistaDB.DDA
Imports System.IO
Imports JalriLin.ServerCode

Public Class editDetails
    Implements IISongEditorPanel
    Public Delegate Sub TagChangedEventHandler(ByVal sender As Object, ByVal e As TagEventArgs)
    ''' <summary>
    ''' Raised from the Tag setter, so the host hears of every edit that sets Tag to "changed".
    ''' </summary>
    Public Event Ontagchanged As TagChangedEventHandler
    Private pmySong As Song
    ''' <summary>
    ''' mbEdit marks an existing song and gates Save. mbFirst is False during LoadSettings so that
    ''' filling nTempo is not counted as an edit.
    ''' </summary>
    Private mbEdit, mbSuccess, mbFirst, mbChanged As Boolean
    Private pErrmsg As String = ""
    Private nonMelody As Boolean = False
    ''' <summary>
    ''' Working audio path; it is compared with mySong.AudioPath to detect a change and is what
    ''' Save, setAddParams and updateMySong write.
    ''' </summary>
    Private pAudioPath As String = ""
    Private frmTempo As Tempo
    Private strNotes As String = ""
    ''' <summary>
    ''' Set only by the three-argument constructor; LoadSettings reads it.
    ''' </summary>
    Private pPL As Boolean = False

    ''' <summary>
    ''' Shadows the control's Tag so that each assignment also raises Ontagchanged.
    ''' </summary>
    Public Shadows Property Tag() As Object Implements IISongEditorPanel.Tag
        Get
            Return MyBase.Tag
        End Get
        Set(ByVal value As Object)
            MyBase.Tag = value
            Dim e As New TagEventArgs(value)
            RaiseEvent Ontagchanged(Me, e)
        End Set
    End Property

    Public Sub AddToList() Implements IISongEditorPanel.AddToList

    End Sub
    ''' <summary>
    ''' Creates a new instance of editdetails with the thisEdit, thisSong and bPL parameters set
    ''' </summary>
    ''' <param name="thisEdit">boolean to set whether this form contains New values or is for editing an existing song</param>
    ''' <remarks>Used to manipulate the form object rather than creating values from database</remarks>
    Sub New(ByVal thisEdit As Boolean, ByVal thisSong As Song, bPL As Boolean)
        ' This overload also takes bPL into pPL; the two-argument overload leaves it False.
        MyBase.New()
        InitializeComponent()
        mbEdit = thisEdit
        pmySong = thisSong
        pPL = bPL
    End Sub
    Property errormessage() As String Implements IISongEditorPanel.errormessage
        Get
            Return pErrmsg
        End Get
        Set(ByVal Value As String)
            pErrmsg = Value
        End Set
    End Property

    Public Function hasChanges() As Boolean Implements IISongEditorPanel.hasChanges
        Dim ret As Boolean
        ' Melody has no direct test here because tbMelody_TextChanged has already set Tag to
        ' "changed" when it differs from the Song.
        If pAudioPath <> mySong.AudioPath Then
            ret = True
        ElseIf nTempo.Value <> mySong.Tempo Then
            ret = True
        ElseIf rtbNotes.Text <> mySong.Notes Then
            ret = True
        ElseIf Tag = "changed" Then
            ret = True
        Else
            ret = False
        End If
        Return ret
    End Function
    Public Function IsValid() As Boolean Implements IISongEditorPanel.IsValid
        Dim ret As Boolean = True
        ' A blank or all-space melody passes; any other entry must be exactly seven characters,
        ' such as "uududdd". The length is measured on the untrimmed text.
        If Trim(tbMelody.Text) <> "" Then
            If tbMelody.Text.Length <> 7 Then
                MsgBox("Please enter the first seven pitch changes", MsgBoxStyle.Information, "No melody")
                ret = False
                tbMelody.Focus()
            End If
        End If
        Return ret
    End Function
    Public Sub LoadSettings() Implements IISongEditorPanel.LoadSettings
        ' The tempo handler ignores changes while this is False. The text handlers instead compare
        ' with the Song, so reloading the same values raises no change.
        mbFirst = False
        Try
            With mySong
                Me.tbMelody.Text = .Melody
                ' Only the last path segment is shown, e.g. "C:\Music\hymn.mp3" shows "hymn.mp3".
                ' A path without "\" is shown whole.
                If InStr(.AudioPath, "\") > 0 Then
                    Dim aP As String() = Split(.AudioPath, "\")
                    Me.lblAudio.Text = aP(aP.Length - 1)
                Else
                    Me.lblAudio.Text = .AudioPath
                End If
                pAudioPath = .AudioPath
                Me.lblAPath.Text = pAudioPath
                If pAudioPath = "" Then
                    ' Clear is offered only when there is a path to clear.
                    Me.llClear.Visible = False
                Else
                    Me.llClear.Visible = True
                End If
                ' The Minimum is lowered first because assigning a Value below Minimum throws.
                If .Tempo < Me.nTempo.Minimum Then Me.nTempo.Minimum = .Tempo
                Me.nTempo.Value = .Tempo
                Me.rtbNotes.Text = .Notes
                If pPL Then
                    If SelectSong.curPLSong.PLNotes <> mySong.Notes Then
                    End If
                End If
            End With
        Catch ex As Exception
            ' A failure shows a warning and leaves the rest of the controls unloaded; mbFirst is
            ' still reset to True below.
            showWarningMessagbox("Error loading Details settings", getLangMessage("Error"), "OK", "")
        End Try
        mbFirst = True
    End Sub
    ''' <summary>
    ''' Creates a new instance of editdetails and sets it's mbedit value to thisEdit and applies values from thisSong
    ''' </summary>
    ''' <param name="thisEdit">boolean to set whether mbEdit is true</param>
    ''' <param name="thisSong">Read only song with values to load into form</param>
    ''' <remarks>Creates new form and loads values in form and validates, saves, updates or deletes the new form</remarks>
    Sub New(ByVal thisEdit As Boolean, ByVal thisSong As Song)
        MyBase.New()
        InitializeComponent()
        mbEdit = thisEdit
        pmySong = thisSong
    End Sub

    Public Property mySong() As Song Implements IISongEditorPanel.mySong
        Get
            Return pmySong
        End Get
        Set(ByVal value As Song)
            pmySong = value
        End Set
    End Property

    Public Sub RemoveFromList() Implements IISongEditorPanel.RemoveFromList

    End Sub
    '-----------------------------------------------------------------------------------
    ' Save
    ' Update a repertoire entry
    ' 
    Public Sub Save(ByVal cmd As VistaDB.Provider.VistaDBCommand) Implements IISongEditorPanel.Save
        With Me
            ' New songs are saved through setAddParams instead, so this does nothing unless the
            ' panel is editing.
            If Not .mbEdit Then Exit Sub
            Dim sql1 As String

            pErrmsg = ""
            Try
                cmd.CommandType = Data.CommandType.Text
                ' Single quotes are doubled for the SQL literals, e.g. Don't becomes Don''t. Notes
                ' are trimmed and cut to their first 500 characters before the quotes are doubled.
                sql1 = "Update songs set maintdate = GETDATE(), Tempo = " & nTempo.Value _
                & ", melody = '" & Replace(Me.tbMelody.Text, "'", "''") _
                & "', Notes = '" & Replace(Mid(Trim(Me.rtbNotes.Text), 1, 500), "'", "''") _
                & "', audiopath = '" & Replace(.pAudioPath, "'", "''") _
                & "' where songID = " & mySong.SongID
                cmd.CommandText = sql1
                ' Success requires exactly one affected row; zero rows, e.g. an unknown SongID, is
                ' reported through errormessage.
                If cmd.ExecuteNonQuery = 1 Then
                    'successful
                    pErrmsg = ""
                Else
                    .pErrmsg = ("Cannot update song with new details")
                End If
            Catch ex As Exception
                ' A database exception leaves its message in errormessage for the caller to read
                ' after Save returns.
                errormessage() = ex.Message
            End Try
        End With
    End Sub
    Public Sub HidePopupWindows()
        ' Closes the tempo window if one was shown and not yet disposed.
        If frmTempo IsNot Nothing Then
            If frmTempo.Created Then
                frmTempo.Close()
            End If
        End If
    End Sub
    Private Sub nTempo_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles nTempo.KeyPress
        Dim strNewTempo As String
        If e.KeyChar = vbCr Then
            ' Marking Enter handled stops it from going further than the tempo box.
            e.Handled = True
            strNewTempo = nTempo.Value.ToString
        End If
    End Sub
    Private Sub pbTempo_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles pbTempo.Click
        ShowTempo()
    End Sub
    Sub ShowTempo()
        ' Any open tempo window is closed, so at most one exists and each new one starts from the
        ' current tempo value.
        If frmTempo IsNot Nothing Then
            If frmTempo.Created Then
                frmTempo.Close()
            End If
        End If
        ' A fresh form is not yet Created, so the first branch runs. It is owned by the host form
        ' and returns focus to this panel.
        frmTempo = New Tempo(nTempo.Value, CurrentUser.Introsecs)
        With frmTempo
            If Not .Created Then
                .Owner = Me.FindForm
                .lblTempo.Text = nTempo.Value.ToString
                .StartPosition = FormStartPosition.CenterScreen
                .Show()
                Me.Focus()
            Else
                If .Visible Then
                    .Close()
                Else
                    .Show()
                    Me.Focus()
                End If
            End If
        End With
    End Sub

    Private Sub pbRecord_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles pbRecord.Click
        HidePopupWindows()
        ' The modal SetTempo dialog leaves its result in gdefTempo. Assigning nTempo.Value then
        ' raises ValueChanged, which marks the panel changed once loading is done.
        Dim st As New SetTempo
        st.ShowDialog()
        If st.DialogResult = Windows.Forms.DialogResult.OK Then nTempo.Value = gdefTempo
    End Sub
    Private Sub nTempo_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles nTempo.ValueChanged
        If mbFirst Then
            mbChanged = True
            Tag = "changed"
        End If
    End Sub
    Private Sub llAudio_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles llAudio.LinkClicked
        Dim ofile As OpenFileDialog
        Dim strAFile As String
        ' The confirmation appears only when editing a song that already has audio, because OrElse
        ' skips MsgBox otherwise. Only Yes continues; No and Cancel both abort.
        If Not (mbEdit And mySong.AudioPath <> "") OrElse MsgBox("Warning - this song currently uses " & mySong.AudioPath _
            & "; are you sure you want to change this?" & Chr(13) & Chr(10) & getLangMessage("Do you want to continue?"), _
            MsgBoxStyle.YesNoCancel, "Confirm change") = MsgBoxResult.Yes Then
            HidePopupWindows()

            ofile = New OpenFileDialog
            ofile.Filter = "Windows Media Player(*.mp3;*.wav;*.mid;*.midi;*.wma;*.wmv;*.avi)|*.mp3;*.wav;*.mid;*.midi;*.wma;*.wmv;*.avi|Other(*.mp4;*m4a;)|*.mp4;*m4a"
            ofile.FilterIndex = 1
            ofile.InitialDirectory = Environment.GetFolderPath(Environment.SpecialFolder.MyMusic)
            ofile.RestoreDirectory = True
            If ofile.ShowDialog() = Windows.Forms.DialogResult.OK Then
                ' Filter index 2 is the mp4/m4a group. Those files need extra confirmation, and
                ' Cancel abandons the pick before anything changes.
                If ofile.FilterIndex = 2 Then
                    If MsgBox("You have selected a file format which is not normally compatible with Windows Media Player." & Chr(13) & Chr(10) _
                           & "Please make sure this file will play in Windows Media Player before attaching to a song in VeldaRa" & Chr(13) & Chr(10) _
                           & "Press OK if you have already installed a codec to allow this to play in WMP", MsgBoxStyle.OkCancel, "Confirm file selection") = MsgBoxResult.Cancel Then
                        Exit Sub
                    End If
                End If
                ' Mono's dialog gives "/" paths; the name is split, and PlaySongAudio tells a full path, at "\".
                Dim aP As String() = Split(ofile.FileName.Replace("/", "\"), "\")
                strAFile = aP(aP.Length - 1)
                Try
                    pAudioPath = ofile.FileName.Replace("/", "\")
                    ' These also enable the main window's audio toolbar and menu items, so the new
                    ' file can be played straight away.
                    MDIMain.tbAudio.Enabled = True
                    MDIMain.mnuAudio.Enabled = True
                    pbAudio.Visible = True
                    llClear.Visible = True
                Catch ex As Exception

                End Try
                lblAPath.Text = pAudioPath
                lblAudio.Text = strAFile
            End If
            ofile = Nothing
            ' This runs even when the file dialog was cancelled. It compares the working path with
            ' the stored one, so an earlier unsaved pick still counts.
            If pAudioPath <> mySong.AudioPath Then
                mbChanged = True
                Tag = "changed"
            End If
        End If
    End Sub
    Private Sub pbAudio_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles pbAudio.Click
        ' Nothing plays when no path is set.
        If Me.pAudioPath <> "" Then
            PlaySongAudio(pAudioPath)
        End If
    End Sub

    Private Sub llClear_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles llClear.LinkClicked
        pAudioPath = ""
        lblAudio.Text = ""
        ' Clearing disables the main window's audio controls, the reverse of a successful pick.
        MDIMain.tbAudio.Enabled = False
        MDIMain.mnuAudio.Enabled = False
        pbAudio.Visible = False
        lblAPath.Text = ""
        llClear.Visible = False
        ' lblAudio.Text is now empty, so this flags a change only when the stored song had an
        ' audio path.
        If lblAudio.Text <> mySong.AudioPath Then
            mbChanged = True
            Tag = "changed"
        End If
    End Sub
    Private Sub tbMelody_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles tbMelody.KeyDown
        ' KeyDown sorts the key and KeyPress drops its character, so the box accepts only u, d and
        ' s in either case (KeyCode ignores Shift), plus Delete, Backspace, Enter and Tab.
        nonMelody = False
        Select Case e.KeyCode
            Case Keys.Delete, Keys.Back, Keys.U, Keys.D, Keys.Return, Keys.S, Keys.Tab
            Case Else
                nonMelody = True
        End Select
    End Sub
    Private Sub tbMelody_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles tbMelody.KeyPress
        If nonMelody Then
            e.Handled = True
        End If
    End Sub
    Private Sub tbMelody_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tbMelody.TextChanged
        If tbMelody.Text <> mySong.Melody Then
            mbChanged = True
            Tag = "changed"
        End If
    End Sub
    Private Sub rtbNotes_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rtbNotes.TextChanged
        If rtbNotes.Text <> mySong.Notes Then
            mbChanged = True
            Tag = "changed"
        End If
    End Sub

    Public Sub changeIndex() Implements IISongEditorPanel.changeIndex

    End Sub

    Public Sub updateMySong() Implements IISongEditorPanel.updateMySong
        Dim sg As Song

        ' The cached Song is found in GlobalVar.curSongs by the SongID as a string and updated in
        ' place. Unlike Save, Notes are stored here untrimmed and without the 500-character limit.
        sg = CType(GlobalVar.curSongs(mySong.SongID.ToString), Song)
        sg.Tempo = nTempo.Value
        sg.Melody = tbMelody.Text
        sg.Notes = rtbNotes.Text
        sg.AudioPath = pAudioPath
    End Sub
    ''' <summary>
    ''' The insert command must already define all five parameters. Measure is always set to 4.
    ''' </summary>
    Public Sub setAddParams(ByVal cmd As VistaDB.Provider.VistaDBCommand) Implements IISongEditorPanel.setAddParams
        With cmd
            .Parameters("@Tempo").Value = nTempo.Value
            .Parameters("@Measure").Value = 4
            .Parameters("@Melody").Value = tbMelody.Text
            .Parameters("@Notes").Value = Me.rtbNotes.Text.ToString
            .Parameters("@AudioPath").Value = pAudioPath
        End With
    End Sub
    Private Sub btnMelodyHelp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnMelodyHelp.Click
        Dim strMsg As String
        strMsg = "This is used to search for a song. " & Chr(13) & Chr(10) _
        & "u = Up" & Chr(13) & Chr(10) _
        & "d = Down" & Chr(13) & Chr(10) _
        & "s = Same" & Chr(13) & Chr(10) _
        & "If you can hum the tune you can find the song! All you need to know is whether the pitch of each note is higher, lower or the same as the previous note." & Chr(13) & Chr(10) _
        & "For example, in ‘Amazing Grace’, the second note goes up, so type ‘u’. The third note also goes up, so type another ‘u’. The fourth note goes down, so type ‘d’, and so on until you have ‘uududdd‘." & Chr(13) & Chr(10) _
        & "Enter the first seven pitch changes. Leave blank if not required or unknown."

        ' Shown modally, so the panel waits until the help box is closed.
        Dim infobox As New QuickHelp(strMsg, "", "", "", False)
        infobox.ShowDialog()
    End Sub

End Class

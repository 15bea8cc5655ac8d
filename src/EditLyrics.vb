''' <summary>
''' Hosts a rich-text editor for a song's lyrics as one panel of the song editor, working through
''' the IISongEditorPanel members. LoadSettings fills the box from the Song, either from stored RTF
''' or from plain lyrics, and records a snapshot of the text. After that, edits mark the panel as
''' changed and set Tag to "changed", and every Tag assignment raises Ontagchanged. On save, an
''' existing song is updated directly through Save, while a new song gets its values through
''' setAddParams. updateMySong copies the editor's RTF and plain text into the cached song, and the
''' toolbar handlers handle clipboard, font styling, alignment, find and file import.
''' </summary>
Public Class EditLyrics
    Inherits System.Windows.Forms.UserControl
    Implements IISongEditorPanel

    Public Delegate Sub TagChangedEventHandler(sender As Object, e As TagEventArgs)
    Public Event Ontagchanged As TagChangedEventHandler
    ''' <summary>
    ''' Shadows the base Tag so that every assignment, even of an equal value, raises Ontagchanged
    ''' with the new value.
    ''' </summary>
    Public Shadows Property Tag As Object Implements IISongEditorPanel.Tag
        Get
            Return MyBase.Tag
        End Get
        Set(value As Object)
            MyBase.Tag = value
            RaiseEvent Ontagchanged(Me, New TagEventArgs(value))
        End Set
    End Property

    ''' <summary>
    ''' Song being edited; LoadSettings and Save read it, so it must be set before either runs.
    ''' </summary>
    Private pmySong As Song
    ''' <summary>
    ''' True when editing an existing song. It decides whether Save writes anything and whether
    ''' loaded lyrics count as a change.
    ''' </summary>
    Private mbEdit As Boolean
    ''' <summary>
    ''' Stays False while LoadSettings fills the box, so rtbLyrics_TextChanged ignores text set
    ''' during loading.
    ''' </summary>
    Private mbFirst As Boolean
    ''' <summary>
    ''' Once True, it stays True until the next LoadSettings.
    ''' </summary>
    Private mbChanged As Boolean
    Dim pErrmsg As String = ""
    Private rtbCopy As RichTextBoxPrintCtrl
    ''' <summary>
    ''' Plain-text snapshot taken at the end of LoadSettings; hasChanges compares the current text
    ''' against it.
    ''' </summary>
    Dim strOrigtext As String
    Sub New(thisEdit As Boolean, thisSong As Song)

        InitializeComponent()

        mbEdit = thisEdit
        pmySong = thisSong

    End Sub

    Property errormessage() As String Implements IISongEditorPanel.errormessage
        Get
            Return pErrmsg
        End Get
        Set(ByVal Value As String)
            pErrmsg = Value
        End Set
    End Property

    ''' <summary>
    ''' Reports a change if the text now differs from the snapshot or an edit was already flagged. A
    ''' flag that has been raised is never cleared here, so undoing back to the original text still
    ''' counts as changed.
    ''' </summary>
    Public Function hasChanges() As Boolean Implements IISongEditorPanel.hasChanges
        If rtbLyrics.Text <> strOrigtext Then
            mbChanged = True
        End If
        Return mbChanged
    End Function

    Public Function IsValid() As Boolean Implements IISongEditorPanel.IsValid

        Return True

    End Function

    ''' <summary>
    ''' Each of the next two Tag assignments raises Ontagchanged, so listeners see two notifications
    ''' that end with an empty string.
    ''' </summary>
    Public Sub LoadSettings() Implements IISongEditorPanel.LoadSettings
        mbFirst = False
        Tag = New Object
        Tag = ""
        If pmySong.LyricsFile = "" Then
            ' Plain lyrics are inserted at the current selection instead of replacing the box
            ' contents.
            rtbLyrics.SelectedText = pmySong.Lyrics
        Else
            Try
                ' Setting Rtf throws when the string is not valid RTF. In that case the stored
                ' value is shown as raw text.
                rtbLyrics.Rtf = pmySong.LyricsFile
            Catch ex As Exception
                rtbLyrics.Text = pmySong.LyricsFile
            End Try
        End If

        strOrigtext = rtbLyrics.Text
        mbFirst = True
        mbChanged = False
        ' For a new song, lyrics that are already present count as a change right away, so they
        ' are saved without any edit.
        If strOrigtext <> "" AndAlso Not mbEdit Then
            Tag = "changed"
            mbChanged = True
        End If

    End Sub

    Property mySong() As Song Implements IISongEditorPanel.mySong
        Get
            Return pmySong
        End Get
        Set(ByVal objvalue As Song)
            pmySong = objvalue
        End Set
    End Property

    ''' <summary>
    ''' Runs only for existing songs; for new songs setAddParams supplies the values instead. It
    ''' writes both the RTF and the plain text. On exactly one affected row the error message is
    ''' cleared, any other row count sets a message, and an exception leaves its own message in
    ''' errormessage.
    ''' </summary>
    Public Sub Save(ByVal cmd As VistaDB.Provider.VistaDBCommand) Implements IISongEditorPanel.Save
        If mbEdit Then
            Try
                cmd.CommandType = CommandType.Text
                cmd.CommandText = "Update songs set maintdate = GETDATE(), LyricsFile = @LyricsFile, LyricsText = @LyricsText where songID = " & mySong.SongID
                cmd.Parameters.Clear()
                cmd.Parameters.AddWithValue("@LyricsFile", rtbLyrics.Rtf)
                cmd.Parameters.AddWithValue("@LyricsText", rtbLyrics.Text)
                If cmd.ExecuteNonQuery <> 1 Then
                    pErrmsg = "Cannot update song with new lyrics"
                Else
                    pErrmsg = ""
                End If
            Catch ex As Exception
                Me.errormessage = ex.Message

            End Try
        End If

    End Sub


    ''' <summary>
    ''' Only fires the change marking after LoadSettings has set mbFirst.
    ''' </summary>
    Private Sub rtbLyrics_TextChanged(sender As Object, e As EventArgs) Handles rtbLyrics.TextChanged
        If mbFirst Then
            mbChanged = True
            Tag = "changed"
        End If
    End Sub
    ''' <summary>
    ''' Affects only cmUndo, not cmRedo.
    ''' </summary>
    Private Sub EnableUndoButtons(ByVal bVal As Boolean)

        cmUndo.Enabled = bVal
    End Sub
    Private Sub cmUndo_Click(sender As Object, e As EventArgs) Handles cmUndo.Click
        If rtbLyrics.CanUndo Then
            rtbLyrics.Undo()
        End If
    End Sub

    Private Sub cmRedo_Click(sender As Object, e As EventArgs) Handles cmRedo.Click
        If rtbLyrics.CanRedo Then
            rtbLyrics.Redo()
        End If
    End Sub

    Private Sub cmSelAll_Click(sender As Object, e As EventArgs) Handles cmSelAll.Click
        Try
            rtbLyrics.SelectAll()
        Catch ex As Exception
            GlobalVar.showWarningMessagbox(LanguageStrings.getLangCopyPaste("Unable to select all."), LanguageStrings.getLangCopyPaste("Select all"), "OK", "")
        End Try
    End Sub

    Private Sub cmCopy_Click(sender As Object, e As EventArgs) Handles cmCopy.Click
        Try
            rtbLyrics.Copy()
        Catch ex As Exception
            GlobalVar.showWarningMessagbox(LanguageStrings.getLangCopyPaste("Unable to copy."), LanguageStrings.getLangCopyPaste("Copy"), "OK", "")
        End Try
    End Sub

    Private Sub cmCut_Click(sender As Object, e As EventArgs) Handles cmCut.Click
        Try
            rtbLyrics.Cut()
        Catch ex As Exception
            GlobalVar.showWarningMessagbox(LanguageStrings.getLangCopyPaste("Unable to cut."), LanguageStrings.getLangCopyPaste("Cut"), "OK", "")
        End Try
    End Sub

    Private Sub cmPaste_Click(sender As Object, e As EventArgs) Handles cmPaste.Click
        Try
            PasteIntoRichTextBox(rtbLyrics)
        Catch ex As Exception
            GlobalVar.showWarningMessagbox(LanguageStrings.getLangCopyPaste("Unable to paste."), LanguageStrings.getLangCopyPaste("Paste"), "OK", "")
        End Try
    End Sub

    ''' <summary>
    ''' Prefers RTF over plain text and replaces every tab with five spaces, so "a&lt;tab&gt;b"
    ''' becomes "a" followed by five spaces and then "b". In the RTF case, the replacement runs on
    ''' the raw RTF string. If neither format is on the clipboard, nothing is inserted.
    ''' </summary>
    Private Sub PasteIntoRichTextBox(ByVal rtb As RichTextBox)
        Try
            Dim objCB As IDataObject = Clipboard.GetDataObject
            If objCB.GetDataPresent(DataFormats.Rtf, False) Then
                rtb.SelectedRtf = Replace(objCB.GetData(DataFormats.Rtf).ToString, vbTab, Space(5))
            ElseIf objCB.GetDataPresent(DataFormats.Text, True) Then
                rtb.SelectedText = Replace(objCB.GetData(DataFormats.Text, True).ToString, vbTab, Space(5))
            End If
        Catch ex As Exception
            GlobalVar.showWarningMessagbox(LanguageStrings.getLangCopyPaste("Unable to paste."), LanguageStrings.getLangCopyPaste("Paste"), "OK", "")
        End Try

    End Sub


    ''' <summary>
    ''' Opens the find/replace form without blocking and hands it the containing form. cmFindReplace
    ''' does the same.
    ''' </summary>
    Private Sub cmFind_Click(sender As Object, e As EventArgs) Handles cmFind.Click
        Dim dlg As frmReplace = New frmReplace
        dlg.activeParent = FindForm()
        dlg.Show()
    End Sub

    Private Sub cmFindReplace_Click(sender As Object, e As EventArgs) Handles cmFindReplace.Click
        Dim dlg = New frmReplace
        dlg.activeParent = FindForm()
        dlg.Show()
    End Sub

    Private Sub csmItalics_Click(sender As Object, e As EventArgs) Handles csmItalics.Click
        makeItalics()
    End Sub
    ''' <summary>
    ''' SelectionFont is Nothing when the selection mixes fonts, and then nothing changes. Otherwise
    ''' italic is toggled on top of the existing style, so Bold|Italic becomes Bold and Bold becomes
    ''' Bold|Italic.
    ''' </summary>
    Private Sub makeItalics()
        If rtbLyrics.SelectionFont IsNot Nothing Then
            Dim font As Font = rtbLyrics.SelectionFont
            Dim fontStyle As FontStyle
            If (rtbLyrics.SelectionFont Is Nothing) Then
                fontStyle = font.Style Or FontStyle.Italic
            ElseIf rtbLyrics.SelectionFont.Italic Then 'Checks to see if currently italic

                fontStyle = font.Style And Not FontStyle.Italic
            Else
                fontStyle = font.Style Or FontStyle.Italic
            End If
            rtbLyrics.SelectionFont = New Font(font.FontFamily, font.Size, fontStyle)
        End If
    End Sub

    ''' <summary>
    ''' Imports a PDF, RTF or text file according to its extension. Any other extension does
    ''' nothing, and any exception is shown in a message box.
    ''' </summary>
    Private Sub tsOpen_Click(sender As Object, e As EventArgs) Handles tsOpen.Click

        Dim objOpen As System.Windows.Forms.OpenFileDialog = New OpenFileDialog
        Dim strExt As String
        Dim strFile As String
        Dim strtext As String = ""

        Try

            With objOpen
                .Filter = "Pdf files(*.pdf;*.txt;*.rtf)|*.pdf;*.txt;*.rtf"
                .FilterIndex = 1
                .AddExtension = True
                If .ShowDialog = System.Windows.Forms.DialogResult.OK Then
                    strFile = .FileName
                    If strFile = "" Then
                        Exit Sub
                    End If
                    strExt = My.Computer.FileSystem.GetFileInfo(.FileName).Extension
                    ' Lower-casing lets ".PDF" or ".Txt" match the cases below.
                    strExt = strExt.ToLower
                Else
                    Exit Sub
                End If
            End With
            Select Case strExt

                Case ".pdf"
                    ' The text the dialog returns is inserted at the selection only when the
                    ' dialog closes with OK.
                    Dim frm As ImportChordsPDF2 = New ImportChordsPDF2(strFile, 5)
                    frm.intLanguage = mySong.sLanguage
                    frm.ShowDialog()
                    If frm.DialogResult = System.Windows.Forms.DialogResult.OK Then
                        rtbLyrics.SelectedText = frm.rtbText.Text
                    End If

                Case ".rtf"
                    ' LoadFile replaces the whole box. The previous plain text, without its
                    ' formatting, is then inserted at the selection of the loaded document.
                    strtext = rtbLyrics.Text
                    rtbLyrics.LoadFile(strFile, RichTextBoxStreamType.RichText)
                    If strtext <> "" Then
                        rtbLyrics.SelectedText = strtext
                    End If

                Case ".txt"
                    Dim read As String
                    Using tw As System.IO.StreamReader = System.IO.File.OpenText(strFile)
                        read = tw.ReadToEnd
                    End Using
                    ' The file text is inserted at the selection, and then the caret moves to the
                    ' very start with nothing selected.
                    If read <> "" Then
                        rtbLyrics.SelectedText = read
                        rtbLyrics.SelectionStart = 0
                        rtbLyrics.SelectionLength = 0
                    End If
            End Select

        Catch ex As Exception
            ShowMessageBox(ex.Message, LanguageStrings.getLangMessage("Error"), "OK", "")
        End Try

    End Sub

    ''' <summary>
    ''' Toggles bold while keeping the other style bits; for example Bold|Underline becomes
    ''' Underline. It does nothing when the selection mixes fonts.
    ''' </summary>
    Private Sub tbrBold_Click(sender As Object, e As EventArgs) Handles tbrBold.Click

        If rtbLyrics.SelectionFont IsNot Nothing Then
            Dim oldFont As Font = rtbLyrics.SelectionFont
            Dim newFontStyle As FontStyle
            If rtbLyrics.SelectionFont.Bold Then 'Checks to see if currently bold
                newFontStyle = oldFont.Style And Not FontStyle.Bold
            Else
                newFontStyle = oldFont.Style Or FontStyle.Bold
            End If
            rtbLyrics.SelectionFont = New Font(oldFont.FontFamily, oldFont.Size, newFontStyle)
        End If
    End Sub

    Private Sub tbrItalic_Click(sender As Object, e As EventArgs) Handles tbrItalic.Click
        makeItalics()
    End Sub

    ''' <summary>
    ''' Toggles underline in the same way as bold, keeping the other style bits.
    ''' </summary>
    Private Sub tbrUnderline_Click(sender As Object, e As EventArgs) Handles tbrUnderline.Click

        If rtbLyrics.SelectionFont IsNot Nothing Then
            Dim oldFont As Font = rtbLyrics.SelectionFont
            Dim newFontStyle As FontStyle
            If rtbLyrics.SelectionFont.Underline Then 'Checks to see if currently underlined
                newFontStyle = oldFont.Style And Not FontStyle.Underline
            Else
                newFontStyle = oldFont.Style Or FontStyle.Underline
            End If
            rtbLyrics.SelectionFont = New Font(oldFont.FontFamily, oldFont.Size, newFontStyle)
        End If
    End Sub

    ''' <summary>
    ''' The dialog starts from the selection's font, or from no font when the selection mixes fonts.
    ''' The chosen font is applied only on OK.
    ''' </summary>
    Private Sub tbrFont_Click(sender As Object, e As EventArgs) Handles tbrFont.Click
        If rtbLyrics.SelectionFont IsNot Nothing Then
            FontDialog1.Font = rtbLyrics.SelectionFont
        Else
            FontDialog1.Font = Nothing
        End If
        FontDialog1.ShowApply = True
        If FontDialog1.ShowDialog = DialogResult.OK Then
            rtbLyrics.SelectionFont = FontDialog1.Font
        End If
    End Sub

    ''' <summary>
    ''' The alignment buttons act on the paragraphs that the selection covers.
    ''' </summary>
    Private Sub tbrLeft_Click(sender As Object, e As EventArgs) Handles tbrLeft.Click
        rtbLyrics.SelectionAlignment = HorizontalAlignment.Left
    End Sub

    Private Sub tbrCenter_Click(sender As Object, e As EventArgs) Handles tbrCenter.Click
        rtbLyrics.SelectionAlignment = HorizontalAlignment.Center
    End Sub

    Private Sub tbrRight_Click(sender As Object, e As EventArgs) Handles tbrRight.Click
        rtbLyrics.SelectionAlignment = HorizontalAlignment.Right
    End Sub

    Public Sub AddToList() Implements IISongEditorPanel.AddToList

    End Sub

    Public Sub RemoveFromList() Implements IISongEditorPanel.RemoveFromList

    End Sub

    Public Sub changeIndex() Implements IISongEditorPanel.changeIndex

    End Sub

    ''' <summary>
    ''' Writes the editor's RTF and plain text into the song held in curSongs under the song's ID as
    ''' a string, so later readers of that collection see the edited lyrics.
    ''' </summary>
    Public Sub updateMySong() Implements IISongEditorPanel.updateMySong
        Dim editSong As Song = curSongs(mySong.SongID.ToString)
        editSong.LyricsFile = rtbLyrics.Rtf
        editSong.Lyrics = rtbLyrics.Text

    End Sub

    Public Sub setAddParams(ByVal cmd As VistaDB.Provider.VistaDBCommand) Implements IISongEditorPanel.setAddParams
        With cmd
            .Parameters("@LyricsFile").Value = rtbLyrics.Rtf
            .Parameters("@LyricsText").Value = rtbLyrics.Text
        End With
    End Sub
End Class

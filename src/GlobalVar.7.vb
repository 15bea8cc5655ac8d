' Converts chord sheets between note-naming systems and between bracketed-chord files and
' chord-over-lyric text, and restyles lines in a rich text box as chord or lyric lines.
' Translation keeps columns aligned with the lyric underneath. It does this by tracking how much
' wider or narrower each translated chord is, then adding or dropping spaces at the next
' separator. ParseandTranslateText selects each line, tests it with IsChordLn and replaces chord
' lines with TranslatedChordLine output, which calls translatedKey for each chord. HourGlass shows
' the wait cursor for the lifetime of a Using block.
Option Explicit On

Imports System.Drawing.Text

Imports System.IO
Imports System.Security.Cryptography
Imports System.Runtime.InteropServices
Imports System.Data.SqlClient
Imports System.Data.Common
Imports GdPicture14
Imports System.Drawing.Printing
Imports GdPicture14.ImagingMode
Imports System.ServiceModel
Imports Newtonsoft.Json
Imports Syncfusion.DocToPDFConverter
Imports Syncfusion.Pdf.Graphics
Imports Syncfusion.Pdf
Imports Syncfusion.DocIO.DLS
Imports Syncfusion.DocIO
Imports System.Runtime.Serialization.Formatters.Binary
Imports System.Net.Http
Imports System.Net.Mail
Imports Syncfusion.EMF.Graphics


Partial Module GlobalVar

    ''' <summary>
    ''' Index values for the Win32 GetWindowLong/SetWindowLong family; the negative GWL/GWLP values
    ''' address window data and the DWLP values address dialog data.
    ''' </summary>
    Public Enum WindowLongFlags As Integer
        GWL_EXSTYLE = -20
        GWLP_HINSTANCE = -6
        GWLP_HWNDPARENT = -8
        GWL_ID = -12
        GWL_STYLE = -16
        GWL_USERDATA = -21
        GWL_WNDPROC = -4
        DWLP_USER = &H8
        DWLP_MSGRESULT = &H0
        DWLP_DLGPROC = &H4
    End Enum

    ''' <summary>
    ''' Walks a chord line one character at a time using 1-based Mid positions and returns it with
    ''' every recognised chord root passed through translatedKey. Separators, parenthesised text and
    ''' chord suffixes are copied as they are. intPrevLang sets how a root is recognised (0: letters
    ''' A-G, 1: A-H with s/is/es endings, 2: two- or three-letter syllables) and intcurLang is
    ''' passed on unchanged.
    ''' </summary>
    Public Function TranslatedChordLine(ByVal strText As String, ByVal intcurLang As Integer, ByVal intPrevLang As Integer) As String
        ' now translate the chord values
        Dim strTemp As String = ""
        ' Column balance: positive means translated chords came out shorter and spaces are still
        ' owed; negative means they came out longer and spaces must be swallowed.
        Dim intCount As Integer = 0
        Dim strChar As String = ""
        Dim strDoubleChar As String = ""
        Dim strChord As String = ""

        Dim temppos As Integer

        ' temppos is advanced inside the body to consume multi-character tokens, and the For
        ' increment then steps past them, so every GoTo nextline or Continue For moves on by one
        ' more position.
        For temppos = 1 To strText.Length ' char for char checking
            If temppos > strText.Length Then
                Return strTemp
            End If
            strChar = Mid(strText, temppos, 1)
            Select Case strChar
                ' On a separator, owed spaces are written first so that text after the chord
                ' starts in its original column.
                Case " ", "|", ":", "/", "*", "-"

                    If intCount > 0 Then
                        strTemp = strTemp & Space(intCount)
                        intCount = 0
                    End If

                    ' When chords ran long, one space of a separator pair is dropped to win back a
                    ' column; for "| ", ": " and similar, the symbol is kept and the following
                    ' space is skipped instead.
                    If temppos + 1 <= strText.Length And intCount < 0 Then
                        strDoubleChar = Mid(strText, temppos, 2)

                        Select Case strDoubleChar
                            Case "  ", " |", " :", " (", " /", " *", " -"
                                intCount = intCount + 1

                            Case "| ", ": ", "/ ", "* ", "- "
                                intCount = intCount + 1
                                strTemp = strTemp & strChar
                                temppos = temppos + 1
                            Case Else
                                strTemp = strTemp & strChar

                        End Select
                    Else
                        strTemp = strTemp & strChar
                    End If

                    Continue For

                ' Parenthesised text is copied verbatim up to and including ")", and an unclosed
                ' "(" ends the result at the end of the line.
                Case "("
                    If intCount > 0 Then
                        strTemp = strTemp & Space(intCount)
                        intCount = 0
                    End If
                    strTemp = strTemp & strChar
                    'now need to skip to end brace
                    While strChar <> ")" 'skip to end
                        temppos = temppos + 1
                        If temppos > strText.Length Then
                            Return strTemp
                        End If
                        strChar = Mid(strText, temppos, 1)
                        strTemp = strTemp & strChar
                        If strChar = ")" Then
                            GoTo nextline
                        End If
                    End While
                    Continue For
                Case Else
                    Dim blnChordChar As Boolean = False
                    ' A character that is not a recognised root (for example "x" in a lyric) is
                    ' copied as it is.
                    Select Case intPrevLang
                        Case 0
                            If InStr("ABCDEFG", strChar) > 0 Then blnChordChar = True
                        Case 1
                            If InStr("ABCDEFGH", strChar) > 0 Then blnChordChar = True
                        ' Syllable roots are two characters long, so temppos is advanced onto
                        ' their last character; the accidental check below then looks at the
                        ' character after the whole syllable.
                        Case 2
                            If temppos < strText.Length Then
                                strChord = Mid(strText, temppos, 2)
                                Select Case strChord

                                    Case "La", "Si", "Do", "Re", "Ré", "Mi", "Fa"
                                        blnChordChar = True
                                        strChar = Mid(strText, temppos, 2)
                                        temppos = temppos + 1

                                    ' "So" counts only when it continues to "Sol", and temppos
                                    ' then moves to the "l".
                                    Case "So"
                                        If temppos + 1 < strText.Length Then
                                            If Mid(strText, temppos, 3) = "Sol" Then
                                                blnChordChar = True
                                                strChar = "Sol"
                                                temppos = temppos + 2
                                            End If
                                        End If
                                End Select
                            End If

                    End Select

                    If blnChordChar Then 'if a valid note then translate it
                        strChord = strChar
                        If temppos < strText.Length Then
                            strDoubleChar = Mid(strText, temppos + 1, 1)
                            ' For system 1, "As" and "Es" take one extra letter and any root
                            ' followed by "is" or "es" takes two; other systems take a single
                            ' following "b" or "#", so "F#" is translated as one chord.
                            Select Case intPrevLang
                                Case 1
                                    If strDoubleChar = "s" Then
                                        If strChar = "A" Or strChar = "E" Then
                                            strChord = strChar & strDoubleChar
                                            temppos = temppos + 1
                                        End If
                                    ElseIf temppos + 1 < strText.Length Then
                                        strDoubleChar = Mid(strText, temppos + 1, 2)
                                        If strDoubleChar = "is" Or strDoubleChar = "es" Then
                                            strChord = strChar & strDoubleChar
                                            temppos = temppos + 2
                                        End If
                                    End If
                                Case Else
                                    If strDoubleChar = "b" Or strDoubleChar = "#" Then
                                        strChord = strChar & strDoubleChar
                                        temppos = temppos + 1
                                    End If
                            End Select
                        End If
                        ' For example, if a two-character chord such as "F#" comes back as a
                        ' three-character name, intCount changes by 2 - 3 = -1, and the next
                        ' double space loses one space.
                        Dim strTranslated As String = translatedKey(strChord, intcurLang, intPrevLang)
                        strTemp = strTemp & strTranslated
                        intCount = intCount + strChord.Length - strTranslated.Length

                        ' Copies the rest of the chord token (such as "m7" or "sus4") untranslated
                        ' until a separator is reached, then hands control back to the outer loop.
                        Do
                            temppos = temppos + 1
                            If temppos > strText.Length Then
                                Return strTemp
                            Else

                                'now skip to end of spaces

                                If temppos + 1 <= strText.Length And intCount < 0 Then
                                    ' While columns are still owed, a space pair right after the
                                    ' chord is consumed as one absorbed column, and the For
                                    ' increment then skips the second character.
                                    strDoubleChar = Mid(strText, temppos, 2)
                                    Select Case strDoubleChar

                                        Case "  ", " |", " :", " (", " /", " *", " -"
                                            intCount = intCount + 1
                                            GoTo nextline
                                        Case Else
                                            GoTo checkforseparator
                                    End Select
                                Else
checkforseparator:
                                    strChar = Mid(strText, temppos, 1)
                                    Select Case strChar
                                        ' "/" is appended here so the bass note after it is
                                        ' handled by the outer loop as a new chord. Other
                                        ' separators step temppos back one, so the outer loop sees
                                        ' them again and applies the padding or absorbing rules.
                                        Case " ", "|", ":", "/", "*", "-"

                                            If strChar = "/" Then
                                                strTemp = strTemp & strChar
                                            Else
                                                temppos = temppos - 1
                                            End If
                                            GoTo nextline
                                        ' A parenthesis inside a chord token is copied through ")"
                                        ' and scanning of the same token then continues.
                                        Case "("
                                            strTemp = strTemp & strChar
                                            While strChar <> ")" 'skip to end
                                                temppos = temppos + 1
                                                If temppos > strText.Length Then
                                                    Return strTemp
                                                End If
                                                strChar = Mid(strText, temppos, 1)
                                                strTemp = strTemp & strChar
                                            End While
                                        ' Any other character is treated as part of the chord
                                        ' suffix and copied as it is.
                                        Case Else
                                            strTemp = strTemp & strChar

                                    End Select
                                End If

                            End If
                        Loop
                    Else
                        strTemp = strTemp & strChar
                    End If

nextline:
            End Select

        Next
        Return strTemp

    End Function
    ''' <summary>
    ''' Sets each line's font to ff at fsize with the user's style, keeping italics. Lines that
    ''' IsChordLn accepts for intPrevLang are recoloured with the chord colour and replaced by their
    ''' translation; every other line gets the text colour. Any exception ends the pass silently and
    ''' leaves the lines done so far changed.
    ''' </summary>
    Public Sub ParseandTranslateText(ByVal rtbctl As RichTextBoxPrintCtrl, ByVal fsize As Single, ByVal intCurLang As Integer, ByVal intPrevLang As Integer)
        ' now translate the chord values
        Dim i As Integer = 0

        With rtbctl

            Try
                ' The upper bound is read once, which holds only because replacing a line's
                ' selected text with its translation adds no line breaks.
                For i = 0 To .Lines.Length - 1
                    ' Select the current line.
                    .SelectionStart = .GetFirstCharIndexFromLine(i)
                    .SelectionLength = .Lines(i).Length
                    ' An empty line would give a zero-length selection, so one character (the line
                    ' break) is selected and the font and colour still apply there.
                    If .SelectionLength = 0 Then .SelectionLength = 1 'check for blank lines
                    If rtbctl.SelectionFont Is Nothing Then
                        rtbctl.SelectionFont = New System.Drawing.Font(ff, fsize, CurrentUser.fstyle)
                    ElseIf rtbctl.SelectionFont.Italic Then
                        ' Setting the Italic bit keeps an italic line italic while the size and
                        ' family change.
                        rtbctl.SelectionFont = New System.Drawing.Font(ff, fsize, CurrentUser.fstyle Or System.Drawing.FontStyle.Italic)
                    Else
                        rtbctl.SelectionFont = New System.Drawing.Font(ff, fsize, CurrentUser.fstyle)
                    End If
                    ' Change the text if it is a chordline.
                    If IsChordLn(.Lines(i), intPrevLang) Then
                        ' Setting the colour before assigning SelectedText makes the inserted
                        ' translation take the chord colour.
                        rtbctl.SelectionColor = CurrentUser.userRTFColour.ChordCol 'change the chord colour
                        'change the text
                        rtbctl.SelectedText = TranslatedChordLine(.Lines(i), intCurLang, intPrevLang)
                    Else
                        rtbctl.SelectionColor = CurrentUser.userRTFColour.Textcol
                    End If
                Next
                ' The selection is collapsed at the start so the last line processed is not left
                ' highlighted.
                .SelectionStart = 0
                .SelectionLength = 0
            Catch
            End Try
        End With

    End Sub
    ''' <summary>
    ''' Normalises RTF by loading it into a temporary RichTextBox and reading back the markup the
    ''' control produces; text that is not valid RTF makes the Rtf setter throw, and the exception
    ''' is not caught here.
    ''' </summary>
    Public Function ConverttoRtf(ByVal input As String) As String
        Dim strtemp As String = String.Empty
        Using rtb As New RichTextBox
            rtb.WordWrap = False
            rtb.Rtf = input
            strtemp = rtb.Rtf
        End Using
        Return strtemp
    End Function

    ''' <summary>
    ''' Extracts plain text from RTF by loading it into a temporary control; as above, RTF the
    ''' control rejects throws to the caller.
    ''' </summary>
    Public Function ConvertRtfToText(ByVal input As String) As String
        Dim strtemp As String = String.Empty
        Using rtb As New RichTextBox
            rtb.WordWrap = False
            rtb.Rtf = input
            strtemp = rtb.Text
        End Using
        Return strtemp
    End Function

    ''' <summary>
    ''' Gives a button its enabled or disabled look together with its Enabled state, so the light
    ''' grey background always goes with a disabled button.
    ''' </summary>
    Public Sub btnscolour(ByVal btn As Button, ByVal bVal As Boolean)

        If bVal Then
            btn.ForeColor = Color.Black
            btn.BackColor = Color.WhiteSmoke
            btn.Enabled = True

        Else
            btn.ForeColor = Color.Black
            btn.BackColor = Color.LightGray
            btn.Enabled = False
        End If

    End Sub
    Public Sub rtbLink_Clicked(ByVal sender As Object, ByVal e As LinkClickedEventArgs)

        Try
            Dim target As Uri = Nothing
            If Not Uri.TryCreate(e.LinkText, UriKind.Absolute, target) Then
                Uri.TryCreate("http://" & e.LinkText, UriKind.Absolute, target)
            End If
            If target IsNot Nothing AndAlso (target.Scheme = Uri.UriSchemeHttp OrElse target.Scheme = Uri.UriSchemeHttps OrElse target.Scheme = Uri.UriSchemeFtp OrElse target.Scheme = Uri.UriSchemeMailto) Then
                System.Diagnostics.Process.Start(target.AbsoluteUri)
            End If
        Catch ex As Exception

        End Try

    End Sub
    ''' <summary>
    ''' Returns False only when pinging the host from PingHost throws an exception, for example when
    ''' the name cannot be resolved.
    ''' </summary>
    Public Function IsConnected() As Boolean
        Try
            My.Computer.Network.Ping(My.Settings.PingHost)
            Return True

        Catch ex As Exception

            Return False

        End Try
    End Function
    ''' <summary>
    ''' Cleans pasted or imported chord text before it is parsed. Whitespace-only input returns an
    ''' empty string.
    ''' </summary>
    Public Function fixtextchords(ByVal str As String) As String

        Dim strTemp As String = "", strDoubleChar As String = ""

        If Trim(str) = "" Then
            Return ""
        End If

        ' The steps run in order: a "#" isolated on its own line is joined back first, so the
        ' later space rules see it next to its chord.
        str = Replace(str, vbCrLf & "#" & vbCrLf, "#") 'bug fix for problem chord
        ' Each tab becomes five spaces, so column alignment no longer depends on tab stops.
        str = Replace(str, vbTab, Space(5)) 'bug fix for tabs
        ' Sharps and flats split by spaces are joined to their root; for example "F # m" becomes
        ' "F# m" and then "F#m".
        str = Replace(str, " #", "#") 'bug fix 
        str = Replace(str, "# m", "#m") 'bug fix 
        str = Replace(str, " b ", "b") 'bug fix 
        str = Replace(str, " # ", "#") 'bug fix 
        ' Several single characters are mapped to a plain double quote, apostrophe or hyphen.
        str = str.Replace(Chr(147), ControlChars.Quote)
        str = str.Replace(Chr(148), ControlChars.Quote)
        str = str.Replace(Chr(145), "'")
        str = str.Replace(Chr(146), "'")
        str = str.Replace("`", "'")
        str = str.Replace(Chr(180), "'")
        str = str.Replace(Chr(135), "-")
        str = Replace(str, "’", ChrW(39))
        Return str
    End Function

    ''' <summary>
    ''' Reads a bracketed-chord file and returns chord-over-lyric text. Each [chord] is moved to a
    ''' chord line above the lyric and placed at the column where it occurred. A path that does not
    ''' exist returns an empty string.
    ''' </summary>
    Public Function ConvertFromChordPro(ByVal strFilePath As String) As String

        Dim strContent As String = ""
        If My.Computer.FileSystem.FileExists(strFilePath) Then
            Using reader As New StreamReader(strFilePath)
                Dim line As String = ""
                Do While Not reader.EndOfStream
                    line = reader.ReadLine()
                    If line IsNot Nothing Then
                        Dim iFirstBracket As Integer = 0
                        Dim iLastBracket As Integer = 0
                        Dim iPreviousLastPos As Integer = 0
                        Dim strConverted As String = ""
                        Dim strRemainingText As String = ""
                        Dim iPreviousChordLen As Integer = 0
                        Dim strTemp As String = ""
                        Dim strSpaces As String = ""
                        Try
                            ' Chorus markers become a plain heading line, and any other line fully
                            ' wrapped in braces becomes an empty line.
                            If line = "{start_of_chorus}" Then line = "Chorus:"
                            If line = "{comment: Chorus}" Then line = "Chorus"
                            If line.Length > 1 Then
                                ' Jumping to skipnextline with line set to "" makes the While
                                ' condition fail at once, so the directive gives an empty result.
                                If line.Substring(0, 1) = "{" And line.Substring(line.Length - 1, 1) = "}" Then
                                    line = ""
                                    GoTo skipnextline
                                End If
                            End If

                            ' iPreviousLastPos is the index just after the last "]", and
                            ' iPreviousChordLen is how wide the previous chord already is on the
                            ' chord line.
                            While iPreviousLastPos < line.Length
                                iFirstBracket = line.IndexOf("[", iPreviousLastPos)
                                If iFirstBracket >= 0 Then
                                    iLastBracket = line.IndexOf("]", iFirstBracket)
                                    If iLastBracket >= 0 Then
                                        strTemp = line.Substring(iFirstBracket + 1, iLastBracket - iFirstBracket - 1)
                                        ' Pads by the lyric length between chords minus the
                                        ' previous chord's width. For example, "[G]Amazing
                                        ' [C]grace" gives 11 - 3 - 1 = 7 spaces, so "C" sits above
                                        ' the "g" of "grace".
                                        If iFirstBracket - iPreviousLastPos - iPreviousChordLen > 0 Then
                                            strSpaces = New String(" "c, iFirstBracket - iPreviousLastPos - iPreviousChordLen)
                                        ElseIf iFirstBracket > 0 Then
                                            ' When the lyric gap is narrower than the previous
                                            ' chord, or chords are adjacent, one space is still
                                            ' inserted so the chords stay separate.
                                            strSpaces = " "
                                        Else
                                            strSpaces = ""

                                        End If
                                        strConverted = strConverted & strSpaces & strTemp
                                        ' Lyric text is built from the pieces between brackets, so
                                        ' its columns match the positions used for the chord line.
                                        strRemainingText = strRemainingText & line.Substring(iPreviousLastPos, iFirstBracket - iPreviousLastPos)
                                        iPreviousChordLen = strTemp.Length
                                        iPreviousLastPos = iLastBracket + 1
                                    Else
                                        ' An unclosed "[" is left in the lyric text together with
                                        ' everything after it.
                                        strRemainingText = strRemainingText & line.Substring(iPreviousLastPos)
                                        iPreviousLastPos = line.Length
                                    End If
                                Else
                                    strRemainingText = strRemainingText & line.Substring(iPreviousLastPos)
                                    iPreviousLastPos = line.Length
                                End If
skipnextline:
                            End While

                        Catch ex As Exception

                        End Try

                        ' No separator is written until some content exists, so empty lines at the
                        ' start of the file are dropped.
                        If strContent <> "" Then
                            strContent = strContent & Environment.NewLine
                        End If

                        ' A line with chords gives a chord line and, if lyrics remain, a lyric
                        ' line under it; a line without chords passes through as it is.
                        If strConverted = "" Then
                            strContent = strContent & strRemainingText
                        Else
                            If strRemainingText = "" Then
                                strContent = strContent & strConverted
                            Else
                                strContent = strContent & strConverted & Environment.NewLine & strRemainingText
                            End If
                        End If

                    End If

                Loop
            End Using

        End If

        Return strContent
    End Function

    ''' <summary>
    ''' Converts bracketed chords in the control's lines in place, using the same rules as
    ''' ConvertFromChordPro. The split is kept only when IsChordLn accepts the extracted chord line
    ''' for intlang; otherwise the original line is restored, so lyrics that merely contain brackets
    ''' survive.
    ''' </summary>
    Public Sub checkchordprortf(ByVal rtbctl As RichTextBoxPrintCtrl, ByVal intlang As Integer)
        Dim strContent(-1) As String, iCounter As Integer = 0

        With rtbctl

            Try
                For Each str As String In rtbctl.Lines
                    Dim stroriginal As String = str
                    Dim iFirstBracket As Integer = 0
                    Dim iLastBracket As Integer = 0
                    Dim iPreviousLastPos As Integer = 0
                    Dim strConverted As String = ""
                    Dim strRemainingText As String = ""
                    Dim iPreviousChordLen As Integer = 0
                    Dim strTemp As String = ""
                    Dim strSpaces As String = ""
                    Try
                        ' Unlike the file version, brace directives here become empty lines that
                        ' are always kept, including any at the top.
                        If str = "{start_of_chorus}" Then str = "Chorus:"
                        If str = "{comment: Chorus}" Then str = "Chorus"
                        If str.Length > 1 Then
                            If str.Substring(0, 1) = "{" And str.Substring(str.Length - 1, 1) = "}" Then
                                str = ""
                                GoTo skipnextline
                            End If
                        End If

                        While iPreviousLastPos < str.Length
                            iFirstBracket = str.IndexOf("[", iPreviousLastPos)
                            If iFirstBracket >= 0 Then
                                iLastBracket = str.IndexOf("]", iFirstBracket)
                                If iLastBracket >= 0 Then
                                    strTemp = str.Substring(iFirstBracket + 1, iLastBracket - iFirstBracket - 1)
                                    If iFirstBracket - iPreviousLastPos - iPreviousChordLen > 0 Then
                                        strSpaces = New String(" "c, iFirstBracket - iPreviousLastPos - iPreviousChordLen)
                                    ElseIf iFirstBracket > 0 Then
                                        strSpaces = " "
                                    Else
                                        strSpaces = ""

                                    End If
                                    strConverted = strConverted & strSpaces & strTemp
                                    strRemainingText = strRemainingText & str.Substring(iPreviousLastPos, iFirstBracket - iPreviousLastPos)
                                    iPreviousChordLen = strTemp.Length
                                    iPreviousLastPos = iLastBracket + 1
                                Else
                                    strRemainingText = strRemainingText & str.Substring(iPreviousLastPos)
                                    iPreviousLastPos = str.Length
                                End If
                            Else
                                strRemainingText = strRemainingText & str.Substring(iPreviousLastPos)
                                iPreviousLastPos = str.Length
                            End If
skipnextline:
                        End While

                    Catch ex As Exception

                    End Try

                    ' The array grows by one slot per output line, and by a second one when a
                    ' chord line also has lyrics.
                    ReDim Preserve strContent(UBound(strContent) + 1)

                    If strConverted = "" Then
                        strContent(iCounter) = strRemainingText
                        iCounter = iCounter + 1
                    Else
                        If IsChordLn(strConverted, intlang) Then
                            strContent(iCounter) = strConverted
                            iCounter = iCounter + 1
                            If strRemainingText <> "" Then
                                ReDim Preserve strContent(UBound(strContent) + 1)
                                strContent(iCounter) = strRemainingText
                                iCounter = iCounter + 1
                            End If
                        Else
                            ' The original line is used, not the bracket-stripped text, so a
                            ' rejected line is unchanged.
                            strContent(iCounter) = stroriginal
                            iCounter = iCounter + 1

                        End If
                    End If

                Next

                ' Assigning Lines replaces the whole text of the control with the rebuilt lines.
                .Lines = strContent

            Catch
            End Try
        End With

    End Sub


End Module

''' <summary>
''' Shows the application-wide wait cursor from construction until Dispose, so it is meant to wrap
''' long work in a Using block.
''' </summary>
Public Class HourGlass
    Implements IDisposable

    Public Sub New()
        Enabled = True ' Turn on hourglass cursor.
    End Sub

    Public Property Enabled() As Boolean
        Get
            Return Application.UseWaitCursor
        End Get
        Set(value As Boolean)
            ' The check makes repeated assignments of the same value do nothing, so nothing is
            ' sent again.
            If value <> Application.UseWaitCursor Then
                Application.UseWaitCursor = value
                Dim fm As Form = Form.ActiveForm
                If fm IsNot Nothing Then
                    If Not String.IsNullOrEmpty(fm.Handle.ToString) Then

                        ' Sends message &H20 to the active form, with its own handle as the wParam
                        ' and 1 as the lParam; when no form is active, only the application flag
                        ' changes.
                        SendMessage(fm.Handle, &H20, fm.Handle, 1)
                    End If
                End If
            End If
        End Set

    End Property

#Region "IDisposable Support"
    Private disposedValue As Boolean ' To detect redundant calls

    ''' <summary>
    ''' The disposing argument is not used, so the cursor is reset whichever path calls this.
    ''' </summary>
    Protected Overridable Sub Dispose(disposing As Boolean)
        If Not Me.disposedValue Then
            ' Switch back to the normal cursor.
            Enabled = False
        End If
        ' Marking the object disposed makes a second Dispose leave the cursor alone, even if
        ' another HourGlass has turned it back on.
        Me.disposedValue = True
    End Sub

    ' This code added by Visual Basic to correctly implement the disposable pattern.
    Public Sub Dispose() Implements IDisposable.Dispose
        ' Do not change this code.  Put cleanup code in Dispose(disposing As Boolean) above.
        Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub
#End Region
End Class

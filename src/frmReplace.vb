''' <summary>
''' Find-and-replace dialog that works on a SongEditor form held in activeParent, acting on the
''' lyrics box or the chords box depending on which node the editor reports as current. Find
''' searches from the start of the text, Find Next from just past the current selection, and Replace
''' overwrites the current selection before searching on from the caret. Each of these selects,
''' scrolls to and focuses the match it lands on, or shows a not-found message. Replace All hands
''' the chosen box to ReplaceAllIn and then puts the earlier selection back. Exceptions inside each
''' Try are caught and discarded without notice.
''' </summary>
Public Class frmReplace
    ''' <summary>
    ''' Every handler does nothing while this is Nothing or while its Name is not "SongEditor";
    ''' otherwise it is cast to SongEditor.
    ''' </summary>
    Public activeParent As Form

    Private Sub btnFind_Click(sender As Object, e As EventArgs) Handles btnFind.Click
        Try
            Dim intPosition As Integer
            ' Binary comparison makes the search case-sensitive and text comparison makes it
            ' ignore case, following the Match case box.
            Dim strMatchCase As CompareMethod

            If chkMatchCase.Checked Then
                strMatchCase = vbBinaryCompare
            Else
                strMatchCase = vbTextCompare
            End If

            If activeParent IsNot Nothing Then
                If activeParent.Name = "SongEditor" Then
                    Dim oParent As SongEditor
                    oParent = CType(activeParent, SongEditor)

                    ' Only the "nodeLyrics" and "nodeChords" values have a box to search; any
                    ' other current node falls through and nothing happens.
                    Select Case oParent.strCurrentNodeName
                        Case Is = "nodeLyrics"
                            ' InStr searches the whole text from position 1 and returns a 1-based
                            ' position, or 0 when the term is absent; an empty term returns 1,
                            ' which leaves the caret at the start with nothing highlighted.
                            intPosition = InStr(1, oParent.pnlLyrics.rtbLyrics.Text, txtSearchTerm.Text, strMatchCase)
                            If intPosition = 0 Then
                                MessageBox.Show("String: " & txtSearchTerm.Text.ToString & " not found", "No Matches", MessageBoxButtons.OK, MessageBoxIcon.Information)
                                Exit Sub
                            Else
                                ' Select takes a 0-based start, hence the minus one: a match InStr
                                ' reports at 5 begins at index 4, and the selection spans the
                                ' term's length.
                                oParent.pnlLyrics.rtbLyrics.Select(intPosition - 1, txtSearchTerm.Text.Length)
                                oParent.pnlLyrics.rtbLyrics.ScrollToCaret()
                                ' Focus is moved to the editor box so its selection is shown
                                ' there.
                                oParent.pnlLyrics.rtbLyrics.Focus()
                            End If
                        Case Is = "nodeChords"
                            intPosition = InStr(1, oParent.pnlChords.rtbSong.Text, txtSearchTerm.Text, strMatchCase)
                            If intPosition = 0 Then
                                MessageBox.Show("String: " & txtSearchTerm.Text.ToString & " not found", "No Matches", MessageBoxButtons.OK, MessageBoxIcon.Information)
                                Exit Sub
                            Else
                                oParent.pnlChords.rtbSong.Select(intPosition - 1, txtSearchTerm.Text.Length)
                                oParent.pnlChords.rtbSong.ScrollToCaret()
                                oParent.pnlChords.rtbSong.Focus()
                            End If


                    End Select

                    oParent = Nothing
                End If
            End If

        Catch
        End Try
    End Sub

    Private Sub btnFindNext_Click(sender As Object, e As EventArgs) Handles btnFindNext.Click
        Try
            If activeParent IsNot Nothing Then
                Dim intPosition As Integer
                Dim strMatchCase As CompareMethod

                If chkMatchCase.Checked Then
                    strMatchCase = vbBinaryCompare
                Else
                    strMatchCase = vbTextCompare
                End If


                If activeParent.Name = "SongEditor" Then
                    Dim oParent As SongEditor
                    oParent = CType(activeParent, SongEditor)

                    Select Case oParent.strCurrentNodeName
                        Case Is = "nodeLyrics"
                            ' SelectionStart is 0-based, so adding 2 starts InStr one character
                            ' past the selection's start: with a match selected at index 4
                            ' (position 5) the search begins at position 6 and cannot find that
                            ' same match again; with no selection the character at the caret is
                            ' skipped.
                            intPosition = oParent.pnlLyrics.rtbLyrics.SelectionStart + 2
                            ' There is no wrap-around: once the start passes the end of the text,
                            ' InStr returns 0 and the not-found message is shown.
                            intPosition = InStr(intPosition, oParent.pnlLyrics.rtbLyrics.Text, txtSearchTerm.Text, strMatchCase)
                            If intPosition = 0 Then
                                MessageBox.Show("String: '" & txtSearchTerm.Text.ToString & "' not found", "No Matches", MessageBoxButtons.OK, MessageBoxIcon.Information)
                                Exit Sub
                            Else
                                oParent.pnlLyrics.rtbLyrics.Select(intPosition - 1, txtSearchTerm.Text.Length)
                                oParent.pnlLyrics.rtbLyrics.ScrollToCaret()
                                oParent.pnlLyrics.rtbLyrics.Focus()
                            End If
                        Case Is = "nodeChords"
                            intPosition = oParent.pnlChords.rtbSong.SelectionStart + 2
                            ' Same stepping as the lyrics case, applied to the chords box.
                            intPosition = InStr(intPosition, oParent.pnlChords.rtbSong.Text, txtSearchTerm.Text, strMatchCase)
                            If intPosition = 0 Then
                                MessageBox.Show("String: '" & txtSearchTerm.Text.ToString & "' not found", "No Matches", MessageBoxButtons.OK, MessageBoxIcon.Information)
                                Exit Sub
                            Else
                                oParent.pnlChords.rtbSong.Select(intPosition - 1, txtSearchTerm.Text.Length)
                                oParent.pnlChords.rtbSong.ScrollToCaret()
                                oParent.pnlChords.rtbSong.Focus()
                            End If


                    End Select

                    oParent = Nothing
                End If
            End If

        Catch
        End Try
    End Sub

    Private Sub btnReplace_Click(sender As Object, e As EventArgs) Handles btnReplace.Click
        Dim strMatchCase As CompareMethod
        Dim intPosition As Integer

        If chkMatchCase.Checked Then
            strMatchCase = vbBinaryCompare
        Else
            strMatchCase = vbTextCompare
        End If

        Try


            'Replace current string only if found (if there is a selection active)
            If activeParent IsNot Nothing Then
                If activeParent.Name = "SongEditor" Then
                    Dim oParent As SongEditor
                    oParent = CType(activeParent, SongEditor)

                    Select Case oParent.strCurrentNodeName
                        Case Is = "nodeLyrics"
                            ' Any non-empty selection is overwritten, so Replace right after Find
                            ' or Find Next swaps the highlighted match; with nothing selected,
                            ' only the search below runs.
                            If oParent.pnlLyrics.rtbLyrics.SelectedText.Length <> 0 Then
                                oParent.pnlLyrics.rtbLyrics.SelectedText = txtReplacementText.Text
                            End If

                            'search for next occurance
                            intPosition = oParent.pnlLyrics.rtbLyrics.SelectionStart + 1
                            ' The search resumes from the caret after the inserted text; the caret
                            ' offset is 0-based, so adding 1 starts right at it.
                            intPosition = InStr(intPosition, oParent.pnlLyrics.rtbLyrics.Text, txtSearchTerm.Text, strMatchCase)
                            If intPosition = 0 Then
                                MessageBox.Show("String: '" & txtSearchTerm.Text.ToString & "' not found", "No Matches", MessageBoxButtons.OK, MessageBoxIcon.Information)
                                Exit Sub
                            Else
                                oParent.pnlLyrics.rtbLyrics.Select(intPosition - 1, txtSearchTerm.Text.Length)
                                oParent.pnlLyrics.rtbLyrics.ScrollToCaret()
                                oParent.pnlLyrics.rtbLyrics.Focus()
                            End If
                        Case Is = "nodeChords"
                            ' The chords box follows the same replace-then-search steps as the
                            ' lyrics case.
                            If oParent.pnlChords.rtbSong.SelectedText.Length <> 0 Then
                                oParent.pnlChords.rtbSong.SelectedText = txtReplacementText.Text
                            End If

                            'search for next occurance
                            intPosition = oParent.pnlChords.rtbSong.SelectionStart + 1
                            ' Example: replacing the selected "cat" at index 4 with "dog" leaves
                            ' the caret at 7, so InStr starts at position 8, which is that same
                            ' index 7.
                            intPosition = InStr(intPosition, oParent.pnlChords.rtbSong.Text, txtSearchTerm.Text, strMatchCase)
                            If intPosition = 0 Then
                                MessageBox.Show("String: '" & txtSearchTerm.Text.ToString & "' not found", "No Matches", MessageBoxButtons.OK, MessageBoxIcon.Information)
                                Exit Sub
                            Else
                                oParent.pnlChords.rtbSong.Select(intPosition - 1, txtSearchTerm.Text.Length)
                                oParent.pnlChords.rtbSong.ScrollToCaret()
                                oParent.pnlChords.rtbSong.Focus()
                            End If


                    End Select

                    oParent = Nothing
                End If
            End If
        Catch

        End Try
    End Sub

    ''' <summary>
    ''' Replaces every occurrence in the box's text, then puts the selection back.
    ''' </summary>
    Private Sub btnReplaceAll_Click(sender As Object, e As EventArgs) Handles btnReplaceAll.Click
        Try

            If activeParent IsNot Nothing Then
                If activeParent.Name = "SongEditor" Then
                    Dim oParent As SongEditor
                    oParent = CType(activeParent, SongEditor)

                    Select Case oParent.strCurrentNodeName
                        Case Is = "nodeLyrics"
                            Dim lngSelStart As Integer
                            Dim lngSelLength As Integer

                            ' Replacing moves the selection, so it is saved here and restored
                            ' after the rewrite.
                            lngSelStart = oParent.pnlLyrics.rtbLyrics.SelectionStart
                            lngSelLength = oParent.pnlLyrics.rtbLyrics.SelectionLength
                            ' Both terms are trimmed here, unlike the other buttons, and the Match
                            ' case box maps to a RichTextBoxFinds flag rather than a
                            ' CompareMethod.
                            ReplaceAllIn(oParent.pnlLyrics.rtbLyrics, Trim(txtSearchTerm.Text), Trim(txtReplacementText.Text), If(chkMatchCase.Checked, RichTextBoxFinds.MatchCase, RichTextBoxFinds.None))
                            ' The saved offsets are put back as numbers, so if replacements before
                            ' them change the text length, the restored range covers different
                            ' characters.
                            oParent.pnlLyrics.rtbLyrics.SelectionStart = lngSelStart
                            oParent.pnlLyrics.rtbLyrics.SelectionLength = lngSelLength
                            oParent.pnlLyrics.rtbLyrics.Focus()
                        Case Is = "nodeChords"
                            Dim lngSelStart As Integer
                            Dim lngSelLength As Integer

                            lngSelStart = oParent.pnlChords.rtbSong.SelectionStart
                            lngSelLength = oParent.pnlChords.rtbSong.SelectionLength
                            ' Same save, replace and restore sequence for the chords box.
                            ReplaceAllIn(oParent.pnlChords.rtbSong, Trim(txtSearchTerm.Text), Trim(txtReplacementText.Text), If(chkMatchCase.Checked, RichTextBoxFinds.MatchCase, RichTextBoxFinds.None))
                            oParent.pnlChords.rtbSong.SelectionStart = lngSelStart
                            oParent.pnlChords.rtbSong.SelectionLength = lngSelLength
                            oParent.pnlChords.rtbSong.Focus()
                    End Select

                    oParent = Nothing
                End If
            End If
        Catch
        End Try
    End Sub

    ''' <summary>
    ''' Walks the box with RichTextBox.Find, overwriting each hit through the selection until Find
    ''' returns -1; the selection is left on the last edit, which is why the caller restores it
    ''' afterwards.
    ''' </summary>
    Private Sub ReplaceAllIn(rtbTarget As RichTextBox, strSearch As String, strReplacement As String, optFinds As RichTextBoxFinds)
        ' An empty search term exits at once and leaves the text untouched.
        If strSearch.Length = 0 Then Exit Sub
        ' Find searches from index 0 with the given options and returns the 0-based index of the
        ' match, or -1 when there is none.
        Dim intFound As Integer = rtbTarget.Find(strSearch, 0, optFinds)
        Do While intFound >= 0
            rtbTarget.Select(intFound, strSearch.Length)
            rtbTarget.SelectedText = strReplacement
            ' Searching resumes just past the inserted replacement, so text inside it is never
            ' rescanned: replacing "a" with "aa" at index 0 resumes at 2, which keeps a
            ' replacement that contains the search term from looping forever.
            intFound = rtbTarget.Find(strSearch, intFound + strReplacement.Length, optFinds)
        Loop
    End Sub
End Class

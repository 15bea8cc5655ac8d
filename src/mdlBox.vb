''' <summary>
''' Holds user and session values for the whole application, plus helpers for two DataGridViews that
''' list matching records side by side. CompareGrids matches one row of the first grid to a row of
''' the second grid by a key column. It writes a 16x16 icon into the Image cell of each row, and the
''' icon's Tag is one of the img constants. It also calls checkVisible on each second-grid row it
''' scans, which shows or hides that row by a filter number. SearchGridValue then moves the current
''' cell to the next visible row whose column contains a given text, wrapping to the top, so hidden
''' rows are skipped.
''' </summary>
Module mdlBox

    Public gUserID As Integer
    Public gUserName As String
    Public gUserType As String ' Registered, Lifetime
    Public gAllowedStorage As Int64 = 0
    Public gActualStorage As Int64 = 0
    Public gRefreshSongs As Boolean = False
    Public gRefreshPLs As Boolean = False

    ''' <summary>
    ''' CompareGrids puts these tag strings on the status icons, and checkVisible reads them back to
    ''' decide which rows a filter shows.
    ''' </summary>
    Public Const imgLocal As String = "local"
    Public Const imgSync As String = "sync"
    Public Const imgNewer As String = "newer"
    Public Const imgOlder As String = "older"
    Public gPassword As String = ""
    Public gUserEmail As String = ""
    Public intBoxFilter As Integer = 0
    Public intPCFilter As Integer = 0

    ''' <summary>
    ''' Does a case-insensitive, trimmed substring search on one column, and sets CurrentCell and
    ''' returns True on a hit. The search starts at the first visible row after the current one,
    ''' runs to the end, then wraps from row 0 back up to the start row, so the start row may be
    ''' tested twice.
    ''' </summary>
    Public Function SearchGridValue(ByVal dtg As DataGridView, ByVal ColumnName As String, ByVal ValueToSearch As String) As Boolean

        Dim IsValueFound As Boolean = False
        Dim FormatText As String = ValueToSearch.Trim.ToLower
        Dim rw As Integer = -1
        Try
            If dtg.CurrentRow IsNot Nothing Then
                rw = dtg.CurrentRow.Index + 1

                ' Wraps to the top: with 5 rows and the current row at index 4, rw becomes 5,
                ' which is past the last index, so the scan starts again at 0.
                If (rw >= dtg.RowCount) Then
                    rw = 0
                End If
                For i As Integer = rw To dtg.RowCount - 1
                    If dtg.Rows(i).Visible Then
                        rw = i
                        Exit For
                    End If
                Next
                ' If no visible row follows, rw can still point at a hidden row, so it falls back
                ' to the current row's index.
                If dtg.Rows(rw).Visible = False Then rw = dtg.CurrentRow.Index
            Else
                For i As Integer = 0 To dtg.RowCount - 1
                    If dtg.Rows(i).Visible Then
                        rw = i
                        Exit For
                    End If
                Next
            End If
            ' This is reached only when there is no current row and no row is visible, which
            ' includes an empty grid.
            If rw < 0 Then Return False
            'Search after the current selected cell
            For i As Integer = rw To dtg.RowCount - 1 'Start after the current row because the current row is selected already
                If dtg.Rows(i).Visible = True Then
                    ' Because of Value.ToString, a cell holding Nothing raises an exception, which
                    ' ends the search through the Catch below.
                    If dtg.Rows(i).Cells(ColumnName).Value.ToString.Trim.ToLower.Contains(FormatText) Then
                        Dim CellToSelect = dtg.Rows(i).Cells(ColumnName)
                        dtg.CurrentCell = CellToSelect
                        IsValueFound = True
                    End If
                    If IsValueFound Then
                        Exit For 'If search value is found then exit Loop
                    End If
                End If
            Next
            'Search before the current selected cell
            If Not IsValueFound Then
                ' This wrap-around pass covers row 0 up to and including rw, so a match above the
                ' current row is found when none follows it.
                For i As Integer = 0 To rw
                    If dtg.Rows(i).Visible Then
                        If dtg.Rows(i).Cells(ColumnName).Value.ToString.Trim.ToLower.Contains(FormatText) Then
                            Dim CellToSelect = dtg.Rows(i).Cells(ColumnName)
                            dtg.CurrentCell = CellToSelect
                            IsValueFound = True
                        End If
                        If IsValueFound Then
                            Exit For 'If search value is found then exit Loop
                        End If
                    End If
                Next
            End If
        Catch ex As Exception
            ' The error is shown to the user, and the method then returns whatever IsValueFound
            ' held at that point.
            MsgBox(LanguageStrings.getLangMessage("Error: ") & ex.Message, MsgBoxStyle.Information)
        End Try
        Return IsValueFound
    End Function
    ''' <summary>
    ''' Image.GetThumbnailImage needs this as its abort callback; returning False never asks for an
    ''' abort.
    ''' </summary>
    Private Function noImage() As Boolean
        Return False
    End Function
    ''' <summary>
    ''' Compares row dtg1index of dtg1 against dtg2 by the trimmed ColumnName text and the MaintDate
    ''' cells, and writes a status icon into the Image column of both matched rows. A DBNull
    ''' MaintDate counts as older than any date, and two DBNull dates count as in sync. If no dtg2
    ''' row matches, only dtg1's row is marked local. dtg2index is the filter number handed to
    ''' checkVisible.
    ''' </summary>
    Public Sub CompareGrids(ByVal dtg1 As DataGridView, ByVal dtg1index As Integer, _
                            ByVal dtg2 As DataGridView, ByVal ColumnName As String, ByVal dtg2index As Integer)
        Dim bd As Boolean = False
        Dim stFind As String = dtg1.Rows(dtg1index).Cells(ColumnName).Value.ToString.Trim

        ' Each grid gets its own thumbnail objects, so the two matched rows never hold the same
        ' Image instance; the Tag set below is what checkVisible filters on.
        Dim x16switch As Image = My.Resources.synced.GetThumbnailImage(16, 16, AddressOf noImage, IntPtr.Zero)
        Dim x16flagskipblue As Image = My.Resources.flagblue.GetThumbnailImage(16, 16, AddressOf noImage, IntPtr.Zero)
        Dim x16flagskipred As Image = My.Resources.flagred.GetThumbnailImage(16, 16, AddressOf noImage, IntPtr.Zero)
        Dim x16switchPC As Image = My.Resources.synced.GetThumbnailImage(16, 16, AddressOf noImage, IntPtr.Zero)
        Dim x16flagskipblue2 As Image = My.Resources.flagblue.GetThumbnailImage(16, 16, AddressOf noImage, IntPtr.Zero)
        Dim x16flagskipred2 As Image = My.Resources.flagred.GetThumbnailImage(16, 16, AddressOf noImage, IntPtr.Zero)

        x16switch.Tag = imgSync
        x16switchPC.Tag = imgSync
        x16flagskipblue.Tag = imgNewer
        x16flagskipblue2.Tag = imgNewer
        x16flagskipred.Tag = imgOlder
        x16flagskipred2.Tag = imgOlder

        Dim x16bullet As Image = My.Resources.bullet_star.GetThumbnailImage(16, 16, AddressOf noImage, IntPtr.Zero)
        x16bullet.Tag = imgLocal
        Dim dt1, dt2 As Date
        Try
            ' The scan stops at the first match, so only dtg2 rows up to and including it pass
            ' through checkVisible; rows after it keep their visibility.
            For i As Integer = 0 To dtg2.RowCount - 1
                Dim stEach As String = dtg2.Rows(i).Cells(ColumnName).Value.ToString.Trim
                'Check if found a record
                If stEach = stFind Then
                    'Gets the modification date of the respective records.
                    If dtg2.Rows(i).Cells("MaintDate").Value Is DBNull.Value Then
                        If dtg1.Rows(dtg1index).Cells("MaintDate").Value Is DBNull.Value Then
                            dtg2.Rows(i).Cells("Image").Value = x16switchPC
                            dtg1.Rows(dtg1index).Cells("Image").Value = x16switch
                        Else
                            ' dtg2 has no date but dtg1 does, so dtg2 gets the red older flag and
                            ' dtg1 the blue newer flag.
                            dtg2.Rows(i).Cells("Image").Value = x16flagskipred2
                            dtg1.Rows(dtg1index).Cells("Image").Value = x16flagskipblue
                        End If
                    Else
                        If dtg1.Rows(dtg1index).Cells("MaintDate").Value Is DBNull.Value Then

                            ' This is the mirror case: dtg1 has no date, so dtg2 is marked newer
                            ' and dtg1 older.
                            dtg2.Rows(i).Cells("Image").Value = x16flagskipblue2
                            dtg1.Rows(dtg1index).Cells("Image").Value = x16flagskipred
                        Else
                            Dim ce As System.Globalization.CultureInfo = System.Globalization.CultureInfo.CurrentCulture
                            dt1 = CDate(dtg1.Rows(dtg1index).Cells("MaintDate").Value)
                            dt2 = CDate(dtg2.Rows(i).Cells("MaintDate").Value)
                            ' Formatting to whole seconds and parsing back with the same culture
                            ' drops the fraction of a second, so 10:15:30.200 and 10:15:30.900
                            ' compare as equal.
                            dt1 = Date.ParseExact(dt1.ToString("MM/dd/yyyy HH:mm:ss"), "MM/dd/yyyy HH:mm:ss", ce)
                            dt2 = Date.ParseExact(dt2.ToString("MM/dd/yyyy HH:mm:ss"), "MM/dd/yyyy HH:mm:ss", ce)
                            Select Case Date.Compare(dt1, dt2)
                                Case 0  ' the 2 dates are equal
                                    dtg2.Rows(i).Cells("Image").Value = x16switchPC
                                    dtg1.Rows(dtg1index).Cells("Image").Value = x16switch
                                ' For example, dt1 at 09:00:00 and dt2 at 09:00:05 give a negative
                                ' result, so dtg2 is flagged newer and dtg1 older.
                                Case Is < 0  ' t1 < t2
                                    dtg2.Rows(i).Cells("Image").Value = x16flagskipblue2
                                    dtg1.Rows(dtg1index).Cells("Image").Value = x16flagskipred
                                Case Is > 0  ' t1 > t2
                                    dtg2.Rows(i).Cells("Image").Value = x16flagskipred2
                                    dtg1.Rows(dtg1index).Cells("Image").Value = x16flagskipblue
                            End Select
                        End If
                    End If
                    bd = True
                End If
                checkVisible(dtg2, i, dtg2index)
                If bd Then Exit For
            Next

            If bd = False Then
                ' No key in dtg2 matched, so dtg1's record is marked as present only on its own
                ' side.
                dtg1.Rows(dtg1index).Cells("Image").Value = x16bullet
            End If
        Catch ex As Exception
        End Try

    End Sub

    ''' <summary>
    ''' Shows or hides row i by the Tag of the icon in its Image cell. intIndex 1 keeps local rows,
    ''' 2 synced rows, 3 newer rows and 4 older rows. Any other value shows the row whatever its
    ''' icon. An exception, such as an empty Image cell in cases 1 to 4, is swallowed and leaves the
    ''' row's visibility unchanged.
    ''' </summary>
    Public Sub checkVisible(ByVal dtg As DataGridView, ByVal i As Integer, ByVal intIndex As Integer)
        Try

            Select Case intIndex

                Case 1
                    If DirectCast(dtg.Rows(i).Cells("Image").Value, Image).Tag = imgLocal Then
                        dtg.Rows(i).Visible = True
                    Else
                        ' The grid does not let the row holding the current cell be hidden, so the
                        ' current cell is cleared first when it sits on row i; cases 2 to 4 repeat
                        ' this step.
                        If dtg.CurrentCell IsNot Nothing Then
                            If dtg.CurrentRow.Index = i Then dtg.CurrentCell = Nothing
                        End If
                        dtg.Rows(i).Visible = False
                    End If
                Case 2
                    If DirectCast(dtg.Rows(i).Cells("Image").Value, Image).Tag = imgSync Then
                        dtg.Rows(i).Visible = True
                    Else
                        If dtg.CurrentCell IsNot Nothing Then
                            If dtg.CurrentRow.Index = i Then dtg.CurrentCell = Nothing
                        End If
                        dtg.Rows(i).Visible = False
                    End If
                Case 3
                    If DirectCast(dtg.Rows(i).Cells("Image").Value, Image).Tag = imgNewer Then
                        dtg.Rows(i).Visible = True
                    Else
                        If dtg.CurrentCell IsNot Nothing Then
                            If dtg.CurrentRow.Index = i Then dtg.CurrentCell = Nothing
                        End If
                        dtg.Rows(i).Visible = False
                    End If
                Case 4
                    If DirectCast(dtg.Rows(i).Cells("Image").Value, Image).Tag = imgOlder Then
                        dtg.Rows(i).Visible = True
                    Else
                        If dtg.CurrentCell IsNot Nothing Then
                            If dtg.CurrentRow.Index = i Then dtg.CurrentCell = Nothing
                        End If
                        dtg.Rows(i).Visible = False
                    End If
                Case Else
                    ' A filter of 0, or any number outside 1 to 4, means no filtering.
                    dtg.Rows(i).Visible = True
            End Select

        Catch ex As Exception

        End Try
    End Sub
End Module

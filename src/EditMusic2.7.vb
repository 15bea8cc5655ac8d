' Reorders and duplicates the pages of the editor control, and holds a small record type for
' replaying one image edit. Toolbar buttons, the move popup's combo boxes and its start and end
' buttons all turn the selected thumbnail index, itemXsel, and a target into zero-based indices
' for MoveThisPage. MoveThisPage moves the thumbnail item and then calls MovePage with the same
' pair, so the thumbnails and the page data stay in the same order. The shared flag mbFirstMove
' blocks the combo boxes' change handlers while the code fills them or moves a page, so those
' updates do not start another move.
Option Strict Off
Option Explicit On
Imports GdPicture14
Imports System.Windows.Forms
Imports System.Drawing.Printing

Partial Public Class EditMusic2
    Inherits System.Windows.Forms.UserControl

    Public Delegate Sub TagChangedEventHandler(sender As Object, e As TagEventArgs)

    Private Class pagescollection
        'no longer needed - replaced by PageInfo class 
        Public Property pageFileName As String
        Public Property pageImageID As Integer
        Public Property selPageIndex As Integer
    End Class

    ''' <summary>
    ''' Holds one image edit: the action type, the crop rectangle, the brightness and contrast
    ''' values and a rotation value, for later replay through performAction.
    ''' </summary>
    Private Class ScanAction
        Public intActionType As Integer
        Public rectL As Integer = 0
        Public rectT As Integer = 0
        Public rectW As Integer = 0
        Public rectH As Integer = 0
        Public bValue As Integer
        Public cValue As Integer
        Public rotateValue As Integer
        Public applyAction As Boolean = True
        Public Sub New()

        End Sub

        ''' <summary>
        ''' Chooses the edit by intActionType. Rotation always turns by 90 and ignores rotateValue,
        ''' and any type outside 0 to 3 does nothing.
        ''' </summary>
        Public Sub performAction(imgctl As imagectl, pViewer As GdViewer)
            Select Case intActionType
                Case 0 'rotation
                    Call imgctl.imgRotate(90)
                    Exit Select
                Case 1 'cropping
                    ' The crop area is placed on the viewer first, because imgCrop takes its area
                    ' from there.
                    Call pViewer.SetRectCoordinatesOnDocument(rectL, rectT, rectW, rectH)
                    Call imgctl.imgCrop()
                    Exit Select

                Case 2 'brightness and contrast
                    ' Filters run only when the viewer exists and holds a page, and at least one
                    ' of the two values is non-zero.
                    If pViewer IsNot Nothing AndAlso pViewer.PageCount > 0 Then
                        If ((bValue <> 0) Or (cValue <> 0)) Then
                            Call imgctl.ApplyImageFilters(False, False, False, False, bValue, cValue)
                            System.Windows.Forms.Application.DoEvents()
                        End If
                    End If
                    Exit Select
                Case 3 'deskew
                    Call imgctl.AutoDeskewImage()
                    Exit Select
                Case Else

            End Select
        End Sub
    End Class

    ' Limit the max amount of undo levels
    Private Sub tsbMovePage_Click(sender As Object, e As EventArgs) Handles tsbMovePage.Click
        ' The popup needs at least two pages and a selection inside the thumbnail range. The combo
        ' boxes are rebuilt only when their item count no longer matches the page count.
        If ((pImages.Count >= 2) AndAlso ((itemXsel >= 0) AndAlso (itemXsel <= ThumbnailEx1.ItemCount - 1))) Then
            If pImages.Count <> cbAfter.Items.Count Then
                Call setMovecbo()
            End If

            lblMovePage.Text = LanguageStrings.langMusicEditor("Move page") + " " + (itemXsel + 1).ToString + vbCrLf + LanguageStrings.langMusicEditor("(Thumbnails can also be dragged and dropped to move)")
            ' Centres the popup when it fits inside the control. For example, an 800x600 control
            ' and a 300x200 popup give the point (250, 200). Otherwise the popup goes at (10, 10).
            If ((popupMove.Width < Me.Width) And (popupMove.Height < Me.Height)) Then
                popupMove.ShowPopup(New Drawing.Point(CInt((Me.Width - popupMove.Width) / 2), CInt((Me.Height - popupMove.Height) / 2)))
            Else
                popupMove.ShowPopup(New Drawing.Point(10, 10))
            End If
        End If
    End Sub
    ''' <summary>
    ''' With n pages, cbAfter lists 1 to n-1 and cbBefore lists 2 to n. For n = 4 that gives "1,2,3"
    ''' and "2,3,4". Setting the first index raises SelectedIndexChanged, which mbFirstMove turns
    ''' into a no-op.
    ''' </summary>
    Private Sub setMovecbo()
        mbFirstMove = True
        cbAfter.Items.Clear()
        cbBefore.Items.Clear()
        For iPageIndex As Integer = 1 To ThumbnailEx1.ItemCount 'here populated with imageindex - displayed image index for thumbnails starts at 1
            If iPageIndex <> ThumbnailEx1.ItemCount Then
                cbAfter.Items.Add(iPageIndex.ToString)
            End If
            If iPageIndex <> 1 Then
                cbBefore.Items.Add(iPageIndex.ToString)
            End If
        Next iPageIndex
        If cbAfter.Items.Count > 0 Then
            cbAfter.SelectedIndex = 0
        End If
        If cbBefore.Items.Count > 0 Then
            cbBefore.SelectedIndex = 0
        End If
        mbFirstMove = False
    End Sub
    ''' <summary>
    ''' The left, right, start and end buttons each check bounds before moving, so the first page is
    ''' never moved left or to the start, and the last page never right or to the end.
    ''' </summary>
    Private Sub tsbMoveLeft_Click(sender As Object, e As EventArgs) Handles tsbMoveLeft.Click
        If itemXsel > 0 Then
            MoveThisPage(itemXsel, itemXsel - 1)
        End If
    End Sub
    Private Sub tsbMoveRight_Click(sender As Object, e As EventArgs) Handles tsbMoveRight.Click
        If itemXsel < ThumbnailEx1.ItemCount - 1 Then
            MoveThisPage(itemXsel, itemXsel + 1)
        End If
    End Sub
    Private Sub btnStart_Click(sender As Object, e As EventArgs) Handles btnStart.Click
        If itemXsel > 0 Then
            MoveThisPage(itemXsel, 0)
        End If
    End Sub


    Private Sub btnEnd_Click(sender As Object, e As EventArgs) Handles btnEnd.Click
        If itemXsel < ThumbnailEx1.ItemCount - 1 Then
            MoveThisPage(itemXsel, ThumbnailEx1.ItemCount - 1)
        End If
    End Sub
    Private Sub btnAfter_Click(sender As Object, e As EventArgs) Handles btnAfter.Click
        MoveAfter()
    End Sub
    Private Sub btnBefore_Click(sender As Object, e As EventArgs) Handles btnBefore.Click
        moveBefore()
    End Sub
    ''' <summary>
    ''' Entry i of cbAfter is page number i+1. Taking a page out ahead of the target shifts the
    ''' target down one place, so the target index stays i. A page from behind goes to i+1. For
    ''' example, with five pages and "2" chosen (i = 1), index 3 moves to 2 and index 0 moves to 1.
    ''' </summary>
    Private Sub MoveAfter()
        If cbAfter.SelectedIndex >= 0 Then
            Dim iAfter As Integer = cbAfter.SelectedIndex
            If iAfter + 1 = ThumbnailEx1.ItemCount OrElse itemXsel <= iAfter Then 'dropped at end of list, or page taken from ahead of the target
                MoveThisPage(itemXsel, iAfter)
            Else
                MoveThisPage(itemXsel, iAfter + 1)
            End If
        End If
    End Sub
    Private Sub moveBefore()
        If cbBefore.SelectedIndex >= 0 Then
            ' Entry i of cbBefore is page number i+2. The selected index is the destination when
            ' the page comes from ahead of it, and the next slot otherwise.
            Dim iBefore As Integer = cbBefore.SelectedIndex
            ' With five pages and "3" chosen (iBefore = 1), index 4 moves to 2 and index 0 moves
            ' to 1, so either way the page lands just before the old page 3.
            If itemXsel > iBefore Then iBefore += 1
            MoveThisPage(itemXsel, iBefore)
        End If
    End Sub

    Private Sub cbAfter_DrawItem(sender As Object, e As System.Windows.Forms.DrawItemEventArgs) Handles cbAfter.DrawItem
        ' Index is -1 when there is no item to draw. Text is drawn centred in black.
        If (e.Index >= 0) Then
            TextRenderer.DrawText(e.Graphics, CType(cbAfter.Items(e.Index), String), cbAfter.Font, e.Bounds, Color.Black, Color.Empty, TextFormatFlags.HorizontalCenter Or TextFormatFlags.VerticalCenter)
        End If
    End Sub


    Private Sub cbAfter_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cbAfter.SelectedIndexChanged
        ' Picking an entry moves the page straight away, unless the list is being filled or a move
        ' is under way.
        If (mbFirstMove = False) And (cbAfter.SelectedIndex >= 0) Then
            MoveAfter()
        End If
    End Sub

    Private Sub cbBefore_DrawItem(sender As Object, e As System.Windows.Forms.DrawItemEventArgs) Handles cbBefore.DrawItem
        If (e.Index >= 0) Then
            TextRenderer.DrawText(e.Graphics, CType(cbBefore.Items(e.Index), String), cbBefore.Font, e.Bounds, Color.Black, Color.Empty, TextFormatFlags.HorizontalCenter Or TextFormatFlags.VerticalCenter)
        End If
    End Sub

    Private Sub cbBefore_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cbBefore.SelectedIndexChanged
        If (mbFirstMove = False) And (cbBefore.SelectedIndex >= 0) Then
            moveBefore()
        End If
    End Sub
    Private Sub MoveThisPage(ByVal srcIdx As Integer, ByVal dstIdx As Integer)

        ' An equal source and target does nothing. mbFirstMove keeps the SelectItem refreshes from
        ' firing the combo handlers during the move.
        If ((srcIdx <> dstIdx)) Then
            Try
                mbFirstMove = True
                mbmoving = True 'locks scan for duration of movement
                ThumbnailEx1.MoveItem(srcIdx, dstIdx)
                MovePage(srcIdx, dstIdx)
                ThumbnailEx1.SelectItem(dstIdx) 'causes repeated refresh (one for each page passed)
                itemXsel = dstIdx
                mbFirstMove = False
                mbmoving = False

                ' The label shows the page's new one-based position.
                lblMovePage.Text = LanguageStrings.langMusicEditor("Move page") + " " + (dstIdx + 1).ToString + vbCrLf + LanguageStrings.langMusicEditor("(Thumbnails can also be dragged and dropped to move)")
                popupMove.HidePopup()
            Catch ex1 As Exception

            End Try

        End If
    End Sub

    Private Sub tsbDuplicate_Click(sender As Object, e As EventArgs) Handles tsbDuplicate.Click
        ' Only duplicates when the thumbnail at itemXsel is selected, passing its image path to
        ' addPage.
        If ThumbnailEx1.GetItemSelectState(itemXsel) Then
            addPage(pImages(itemXsel).thisImagePath, 0)
        End If
    End Sub
End Class

' Handles part of the full-screen viewer form: burning annotations permanently into a sheet-music
' page, re-arming the current drawing tool, scrolling the navigation bar, passing key-ups from the
' embedded media player to the form, re-laying the playlist out on resize, and copying one
' annotation. For a burn, tsBurn_Click checks and confirms, then calls updateImageFile. That
' method replays the viewer's annotations onto a fresh off-screen copy of the page, repoints the
' page's database row at a new PNG, and writes that PNG. Only then does the visible viewer flatten
' and clear its own annotations. Navigation scrolling is driven by Timer2 between a scroll
' button's mouse-down and its mouse-up or mouse-leave.
Imports GdPicture14


Partial Public Class FullScreenNew
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Direction flag read on every Timer2 tick: True steps with LinksScrollLeft, False with
    ''' LinksScrollRight. The right-hand button sets it True and the left-hand button sets it False.
    ''' </summary>
    Private mbNavScrollLeft As Boolean

    ''' <summary>
    ''' Returns True only when the SongImages update changes exactly one row; in that case the
    ''' burned PNG is written and the in-memory song is updated. If saving the XMP fails it returns
    ''' False at once, before the database is touched.
    ''' </summary>
    Private Function updateImageFile() As Boolean
        Dim sresult As Integer = 0
        Dim blok As Boolean = False
        Dim sBurnImage As String = ""
        ' The name changes once per millisecond and uses a 24-hour clock (HH). The XMP name below
        ' shares the same timestamp format.
        sBurnImage = "PM5_burnAnnot_" & Format(Now, "yyMMdd_HH_mm_ss_fff") & ".png"
        Dim sTempXMP As String = ""
        sTempXMP = Format(Now, "yyMMdd_HH_mm_ss_fff") & ".xmp"
        ' A separate image control loads the page file from disk, so the burn is done on a clean
        ' copy rather than on the displayed viewer.
        Dim burnpic As New imagectl
        ' The temporary XMP is written under this folder, so the folder must exist before
        ' SaveAnnotationsToXMP is called.
        If My.Computer.FileSystem.DirectoryExists(GlobalVar.picFolder & "\Annotations") = False Then
            My.Computer.FileSystem.CreateDirectory(GlobalVar.picFolder & "\Annotations")
        End If
        ' The viewer's annotations are serialised to XMP and then loaded onto the second control,
        ' which copies them from one control to the other.
        If thispicviewer.SaveAnnotationsToXMP(GlobalVar.picFolder & "\Annotations\" & sTempXMP) = GdPictureStatus.OK Then
            burnpic.displaySingleImage(GlobalVar.picFolder & "\" & picviewer.ImagePath)

            burnpic.mypb.LoadAnnotationsFromXMP(GlobalVar.picFolder & "\Annotations\" & sTempXMP)
            burnpic.mypb.BurnAnnotationsToPage(False)
            ' The temporary XMP is needed only between the load and the burn, so it is deleted as
            ' soon as the annotations are flattened.
            My.Computer.FileSystem.DeleteFile(GlobalVar.picFolder & "\Annotations\" & sTempXMP)

        Else
            Return False
        End If
        Using lconn As New VistaDB.Provider.VistaDBConnection(GlobalVar.dbConnections.curConString)
            Try
                lconn.Open()
                Dim lcmd As VistaDB.Provider.VistaDBCommand = lconn.CreateCommand
                Try
                    sresult = 0
                    ' The WHERE clause matches the song, the current path and the page position,
                    ' so only this page's row is changed. The annotation and jump-mark columns are
                    ' cleared because those marks are now pixels in the new image.
                    lcmd.CommandText = "Update SongImages set imgpath = @imgpath, imgAnnotation = '', JumpMark = '', JumpMarkType = 0 where SongID = @songid and imgPath = @oldpath and posn = @posn"
                    lcmd.Parameters.AddWithValue("@imgpath", sBurnImage)
                    lcmd.Parameters.AddWithValue("@songid", mySong.SongID)
                    lcmd.Parameters.AddWithValue("@oldpath", picviewer.ImagePath)
                    lcmd.Parameters.AddWithValue("@posn", picviewer.songPageNo)
                    lcmd.CommandType = CommandType.Text
                    sresult = lcmd.ExecuteNonQuery
                    ' Zero rows (for example, the path no longer matches) or more than one row
                    ' both count as failure, so no PNG is written.
                    blok = (sresult = 1)
                Catch ex As Exception
                    blok = False
                    MessageBox.Show(ex.Message, LanguageStrings.getAnnotMessage("Failed to burn annotation"))
                End Try

                Try
                    sresult = 0
                    ' Runs whether or not the image update succeeded, and any error here is
                    ' ignored.
                    lcmd.CommandText = "update songs set maintdate = GETDATE() where SongID = @songid"
                    ' The command object is reused, so the earlier @imgpath, @oldpath and @posn
                    ' parameters must be removed before the new statement runs.
                    lcmd.Parameters.Clear()
                    lcmd.Parameters.AddWithValue("@songid", mySong.SongID)
                    sresult = lcmd.ExecuteNonQuery
                Catch ex As Exception

                End Try

                ' The PNG is written only after the database already names it; the image control
                ' is then cleared.
                If blok = True Then
                    burnpic.savePNG(GlobalVar.picFolder & "\" & sBurnImage)
                    burnpic.clearImage()
                    With mySong
                        ' Mirrors the database change in the loaded song, so the viewer and page
                        ' list use the new file without a reload.
                        .Images(picviewer.ImgIndex).thisImagePath = sBurnImage
                        .Images(picviewer.ImgIndex).pageJumpMark = ""
                        .Images(picviewer.ImgIndex).pageAnnotPath = ""
                        .Images(picviewer.ImgIndex).JumpMarkType = 0
                        picviewer.ImagePath = sBurnImage
                        picviewer.AnnotPath = ""
                    End With
                End If
                lconn.Close()
            Catch ex As Exception
                blok = False
                lconn.Close()
                MessageBox.Show(ex.Message, "Failed to burn annotation")
            End Try
        End Using
        Return blok
    End Function
    ''' <summary>
    ''' Any exception in the burn flow is caught here and its message is shown to the user.
    ''' </summary>
    Private Sub tsBurn_Click(sender As System.Object, e As System.EventArgs) Handles tsBurnAnnot.Click
        Dim i As Integer
        Try
            ' Display type 0 is refused with the chord-sheet message.
            If picviewer.dispType = 0 Then
                MessageBox.Show(LanguageStrings.getAnnotMessage("Cannot burn annotations to chord sheets!") & vbNewLine &
                            LanguageStrings.getAnnotMessage("You can only burn to 'Sheet Music'") & vbNewLine & vbNewLine &
                            LanguageStrings.getAnnotMessage("Create your chords as sheet music images if you wish to burn annotations, or use Performance Notes"), LanguageStrings.getAnnotMessage("Cannot burn to chords"))
                Exit Sub
            End If
            If thispicviewer.GetAnnotationCount = 0 Then
                GlobalVar.showInfoMessage(LanguageStrings.getAnnotMessage("No annotations on this page!"), LanguageStrings.getAnnotMessage("No annotations to burn"), "OK", "")
                Exit Sub
            End If
            If MsgBox(LanguageStrings.getAnnotMessage("Are you sure you want to burn the annotations to this page?") & vbNewLine &
                      LanguageStrings.getAnnotMessage("This cannot be undone, and you will be unable to edit these annotations.") & vbNewLine & vbNewLine &
                      LanguageStrings.getAnnotMessage("NOTE: It is not advisable to burn annotations if the colour settings in sheet music are changed,") & vbNewLine &
                      LanguageStrings.getAnnotMessage("You may get unexpected results!"), MsgBoxStyle.Exclamation + MsgBoxStyle.YesNo,
                      LanguageStrings.getAnnotMessage("Confirm burn annotations")) = MsgBoxResult.Yes Then
                ' Toolbar states are reset and open windows are closed before the burn begins.
                uncheckToolStripItems(sender) : CloseWindows(0)
                If updateImageFile() Then
                    ' Once the file is saved, the visible viewer flattens its own annotations, so
                    ' the screen matches the new PNG.
                    thispicviewer.BurnAnnotationsToPage(False)
                    ' The count is read once when the loop starts, and index 0 is deleted each
                    ' time. With 3 annotations, index 0 is deleted three times, which leaves none.
                    For i = 1 To thispicviewer.GetAnnotationCount()
                        thispicviewer.DeleteAnnotation(0)
                    Next
                    mbAdded = False
                    endAnnot()
                Else
                    GlobalVar.showInfoMessage(LanguageStrings.getAnnotMessage("The burned image has not been saved"), LanguageStrings.getAnnotMessage("Save failed"), "OK", "")
                End If
            End If
        Catch ex As Exception
            MessageBox.Show(ex.Message, LanguageStrings.getAnnotMessage("Failed to burn annotation"))
        End Try

    End Sub

    ''' <summary>
    ''' Re-selects the tool that matches m_drawingMode. Values 9 and 11 both draw outline rectangles
    ''' and differ only in the number passed to setRectangle1 (0 or 0.3); 10 and 12 do the same for
    ''' filled ones (-1 or 0.3). Value 21 and unlisted values select nothing, but mbAdded is still
    ''' set True.
    ''' </summary>
    Private Sub redoannot()

        Select Case m_drawingMode
            Case 1
                addHighlightRect()
            Case 2
                setFreehandHighlighter()
            Case 3
                drawText()
            Case 4
                drawSticky()
            Case 5
                drawline()
            Case 6
                drawConnectedline()
            Case 7
                drawFreehand()
            Case 8
                drawArrow()
            Case 9
                setRectangle1(System.Drawing.Color.Empty, 0, False)
                drawRect()
            Case 10
                setRectangle1(pShapeFillColour, -1, True)
                drawFilledRect()
            Case 11
                setRectangle1(System.Drawing.Color.Empty, 0.3, False)
                drawRect()
            Case 12
                setRectangle1(pShapeFillColour, 0.3, True)
                drawFilledRect()
            Case 13
                drawEllipse()
            Case 14
                drawFilledEllipse()
            Case 18
                setEraser()
            Case 19
                drawlink()
            Case 20
                DrawFinePen()
            Case 21

        End Select
        mbAdded = True
    End Sub

    ''' <summary>
    ''' Moves back 54 pixels per call. When the position is already below 1, it is reset to 0 and
    ''' the panel does not move.
    ''' </summary>
    Private Sub LinksScrollRight()
        If intscrollposX < 1 Then
            intscrollposX = 0
            Exit Sub
        End If

        intscrollposX -= 54
        ' AutoScrollPosition reads back as negative offsets but is set with positive ones, which
        ' is why the Y value is passed through Abs.
        pnlNavBar.AutoScrollPosition = New System.Drawing.Point(intscrollposX, System.Math.Abs(currentPoint.Y))
    End Sub

    ''' <summary>
    ''' Moves forward 54 pixels per call, up to Maximum - 54. For example, with Maximum 500, a
    ''' position above 446 is clamped to 446 without moving the panel.
    ''' </summary>
    Private Sub LinksScrollLeft()
        If intscrollposX > pnlNavBar.HorizontalScroll.Maximum - 54 Then
            intscrollposX = pnlNavBar.HorizontalScroll.Maximum - 54
            Exit Sub
        End If

        intscrollposX += 54
        pnlNavBar.AutoScrollPosition = New System.Drawing.Point(intscrollposX, System.Math.Abs(currentPoint.Y))
    End Sub

    Private Sub Timer2_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer2.Tick
        If mbNavScrollLeft = True Then
            LinksScrollLeft()
        Else
            LinksScrollRight()
        End If

    End Sub

    ''' <summary>
    ''' Reads the current offset, takes one step at once so a single click moves the bar, and then
    ''' starts the timer to repeat while the button is held.
    ''' </summary>
    Private Sub btnRightScroll_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles btnRightScroll.MouseDown
        currentPoint = pnlNavBar.AutoScrollPosition
        intscrollposX = System.Math.Abs(currentPoint.X)
        LinksScrollLeft()
        mbNavScrollLeft = True
        Timer2.Enabled = True
    End Sub

    Private Sub btnLeftScroll_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles btnLeftScroll.MouseDown
        currentPoint = pnlNavBar.AutoScrollPosition
        intscrollposX = System.Math.Abs(currentPoint.X)
        LinksScrollRight()
        mbNavScrollLeft = False
        Timer2.Enabled = True
    End Sub

    ''' <summary>
    ''' Stops the timer when the pointer leaves the button, as well as on mouse-up, so scrolling
    ''' does not go on after the pointer moves away while still pressed.
    ''' </summary>
    Private Sub btnLeftScroll_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnLeftScroll.MouseLeave
        If Timer2.Enabled = True Then
            Timer2.Enabled = False
        End If
    End Sub

    Private Sub btnLeftScroll_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles btnLeftScroll.MouseUp
        Timer2.Enabled = False
    End Sub

    Private Sub btnRightScroll_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnRightScroll.MouseLeave
        Timer2.Enabled = False
    End Sub

    Private Sub btnRightScroll_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles btnRightScroll.MouseUp
        Timer2.Enabled = False
    End Sub

    Private Sub pnlNavContainer_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles pnlNavContainer.LostFocus
        ' The navigation panel hides itself once it loses focus.
        If pnlNavContainer.Visible = True Then showNavigation(False)
    End Sub

    ''' <summary>
    ''' Toggles navigation only when the paging button is visible. Focus then returns to the form so
    ''' its key handling goes on working.
    ''' </summary>
    Private Sub lblpaging_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles lblpaging.Click
        If btnPaging.Visible = True Then
            mbaction = True
            showNavigation(Not pnlNavBar.Visible)
            Focus()
        End If
    End Sub


#Region " AxWindowsMediaPlayer1 "

    ''' <summary>
    ''' Forwards key-ups from the player to the form's key-down handler, except for mouse buttons,
    ''' Pause, A and the listed numeric codes, which are ignored.
    ''' </summary>
    Private Sub AxWindowsMediaPlayer1_KeyUpEvent(ByVal sender As Object, ByVal e As AxWMPLib._WMPOCXEvents_KeyUpEvent) Handles AxWindowsMediaPlayer1.KeyUpEvent

        Dim blClass As KeyEventArgs
        Select Case e.nKeyCode

            Case System.Windows.Forms.Keys.LButton, System.Windows.Forms.Keys.RButton, System.Windows.Forms.Keys.MButton, System.Windows.Forms.Keys.Pause, System.Windows.Forms.Keys.A, 173 To 175, 178, 250

            Case Else
                blClass = New KeyEventArgs(e.nKeyCode)
                ' When mbkeydown is set, this key-up is not forwarded; the flag is only cleared,
                ' so just one key-up is held back.
                If mbkeydown = False Then
                    FullScreen_KeyDown(sender, blClass)
                Else
                    mbkeydown = False
                End If
        End Select

    End Sub

#End Region

    Private Sub lbPlaylist_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles lbPlaylist.Leave

        ' Forces the list box to repaint when it loses focus.
        lbPlaylist.Update()
    End Sub

    Private Sub lbPlaylist_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles lbPlaylist.LostFocus

        lbPlaylist.Update()
    End Sub

    Private Sub FullScreenNew_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Resize

        ' FSpps 0 picks tablet mode from the shape of the window (for example, 768 wide by 1024
        ' high gives tablet mode). 1 always selects tablet mode, and any other value never does.
        Select Case GlobalVar.CurrentUser.FSpps
            Case 0
                If Me.Width < Me.Height Then mbTabletMode = True Else mbTabletMode = False
            Case 1
                mbTabletMode = True
            Case Else
                mbTabletMode = False
        End Select

        ' Layout is skipped until the image-control collection exists.
        If pcolImgCtls Is Nothing = False Then
            ' A visible playlist is hidden and rebuilt by DisplayPlaylist so it fits the new size.
            If pnlPL.Visible Then
                pnlPL.Visible = False
                DisplayPlaylist()
            Else
                With pnlPL
                    ' In landscape, or with PLMode off, the playlist floats at width pw with a
                    ' horizontal splitter. Otherwise it docks at the bottom with height ph and a
                    ' vertical splitter.
                    If GlobalVar.CurrentUser.PLMode = False Or Me.Width > Me.Height Then
                        .Dock = DockStyle.None
                        .Width = pw
                        scPL.Orientation = Orientation.Horizontal
                    Else
                        .Dock = DockStyle.Bottom
                        .Height = ph
                        scPL.Orientation = Orientation.Vertical
                    End If
                End With
            End If
            ' List type 0 redraws through DisplayPLSong and any other value through DisplaySong.
            If listType = 0 Then
                DisplayPLSong()
            Else
                DisplaySong()
            End If
        End If
    End Sub

    Private Sub pb_AnnotationClicked(ByVal AnnotationIdx As Integer)

        ' Stores the index of the clicked annotation for other handlers to use.
        intcurannotIdx = AnnotationIdx

    End Sub

    ''' <summary>
    ''' Checking the button captures the selected annotation's XML into strannotxml; mbCopied is
    ''' True only when that XML is non-empty.
    ''' </summary>
    Private Sub tsbCopy_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsbCopy.Click
        If tsbCopy.CheckState = CheckState.Checked Then
            mbCopied = False
            If mbStopAnnot = True Or picviewer.AnnoteEditing = False Then resetCopy(False) : Exit Sub
            Dim lint As Integer = 0
            If thispicviewer.GetSelectedAnnotationIdx() >= 0 Then
                lint = thispicviewer.GetSelectedAnnotationIdx()
                Dim lManager As AnnotationManager = thispicviewer.GetAnnotationManager
                ' Annotations are saved to the page first, so the XML reflects their current
                ' state. The manager is closed whether or not the save succeeds.
                If lManager.SaveAnnotationsToPage() = GdPictureStatus.OK Then
                    strannotxml = lManager.GetAnnotationXML(lint)
                    If strannotxml <> "" Then
                        mbCopied = True
                        thispicviewer.Cursor = Cursors.Cross
                    End If
                End If
                lManager.Close()
            Else
                GlobalVar.showInfoMessage("No annotation selected for copy", "Please select annotation to copy", "OK", "")
                resetCopy(False) : Exit Sub
            End If


            If mbCopied = True Then
                uncheckToolStripItems(sender)
                If Not pnlProps Is Nothing Then pnlProps.Visible = False
            Else
                resetCopy(False) : Exit Sub
            End If
        Else
            ' Unchecking while a copy is held puts the check back, so clicking the button again
            ' does not drop the copied annotation.
            If mbCopied = True And strannotxml <> "" Then
                tsbCopy.CheckState = CheckState.Checked : Exit Sub
            End If
            resetCopy(False)
        End If

    End Sub

#Region " Help Menu "
    Private Sub tsmhelp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsmhelp.Click
        ' Shows the annotation help text with a link to a help video.
        callhelp.specialhelp("The default annotation is the pencil, so simply begin drawing." & vbNewLine &
                         "To use another annotation choose from the tools. The method of adding depends on the annotation:" & vbNewLine &
                         "Text, URL link and Sticky notes - press and drag to draw the size of the box, then double-click to enter text or use the properties box (link)." & vbNewLine &
                         "Shapes, including rectangle highlighter - press and drag to draw the shape." & vbNewLine &
                         "Highlighter, eraser, lines - begin drawing." & vbNewLine &
                         "Gallery, Performance Marks and Page Jump - use window provided to create and select then click on page to 'drop'." & vbNewLine &
                         "Copy - this will copy a selected annotation, then click on the page to paste. Click again to paste again. Selecting another annotation will stop the copy and paste." & vbNewLine &
                         "Select - use this to select an annotation.", "", "Watch a video on this feature", "https://support.example/hc/en-gb/articles/115000667985-Help-video-An-overview-of-annotations", True)

    End Sub
#End Region

    Private Sub AxWindowsMediaPlayer1_PositionChange(sender As System.Object, e As AxWMPLib._WMPOCXEvents_PositionChangeEvent) Handles AxWindowsMediaPlayer1.PositionChange

        ' Any error while reading the position leaves the label as it was.
        Try
            lblposn.Text = AxWindowsMediaPlayer1.Ctlcontrols.currentPositionString
        Catch ex As Exception
        End Try
    End Sub


End Class

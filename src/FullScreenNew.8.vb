' Handles annotation work on the page viewer: saving a page's annotations to an XMP file and a
' database row, updating the song data and the page's navigation button, zoom menu commands, and
' starting each drawing tool. A tool click clears the other tool buttons, calls CloseWindows(0),
' sets m_drawingMode, and calls beginAnnot to reset state and create a fresh curAnnotation.
' setInitAttr and setAnnotProperties then copy that annotation's settings into the property panel
' and the m_ colour fields. For most tools, the viewer's interactive add call is made last.
' SaveAnnotations fills strjumpmark and intMarkType, which updateSongAnnots and updatePageMark
' read afterwards, so those two must run only after a save has set them.
Option Strict Off
Option Explicit On
Imports GdPicture14
Imports VB = Microsoft.VisualBasic
Partial Public Class FullScreenNew
    Inherits System.Windows.Forms.Form

    'Annotations
    Dim curAnnotation As PageAnnotation

    'Annotation variables

    'Highlight properties
    'end annot variables



    Private Sub SaveAnnotations()
        Dim strFilePath As String
        Dim annotFile As String
        Dim i As Integer
        Dim isDupImage As Integer
        Dim rowsCtr As Integer

        annotFile = ""
        isDupImage = 0
        i = 0
        ' The jump mark fields are cleared first so that a page with no tagged embedded image
        ' saves an empty mark and type 0.
        strjumpmark = ""
        intMarkType = 0

        resetCopy(False)

        rowsCtr = 0

        ' With no annotations in the viewer and no file saved for the page, there is nothing to
        ' write or delete, so the user is told and annotation mode is ended.
        If thispicviewer.GetAnnotationCount = 0 And picviewer.AnnotPath = "" Then
            showInfoMessage(getAnnotMessage("Nothing to save!"), getAnnotMessage("No annotations to save"), "OK", "")
            mbAdded = False
            endAnnot()
            Exit Sub
        End If

        Dim annotsNo As Integer = thispicviewer.GetAnnotationCount
        If annotsNo > 0 Then
            ' The loop walks from the highest index down because DeleteAnnotation(i) shifts later
            ' indices; deleting index 2 of 3 leaves indices 1 and 0 still valid for the next
            ' passes.
            For i = annotsNo - 1 To 0 Step -1
                Dim gotoMark As GdPicture14.Annotations.Annotation = thispicviewer.GetAnnotationFromIdx(i)
                ' An exception on one annotation is swallowed, so the scan continues with the
                ' rest.
                Try
                    ' Sticky notes and text annotations with empty text are removed, as are links
                    ' missing either their link or their text. Embedded images are kept, and a
                    ' non-empty Tag becomes the page's jump mark. Because the loop runs downward,
                    ' the tagged image with the lowest index is the one that remains in
                    ' strjumpmark.
                    Select Case gotoMark.GetAnnotationType
                        Case Annotations.Annotation.GdPictureAnnotationType.AnnotationTypeStickyNote
                            If CType(gotoMark, Annotations.AnnotationStickyNote).Text = "" Then
                                thispicviewer.DeleteAnnotation(i)
                            End If
                        Case Annotations.Annotation.GdPictureAnnotationType.AnnotationTypeText
                            If CType(gotoMark, Annotations.AnnotationText).Text = "" Then
                                thispicviewer.DeleteAnnotation(i)
                            End If
                        Case Annotations.Annotation.GdPictureAnnotationType.AnnotationTypeLink
                            If CType(gotoMark, Annotations.AnnotationLink).Link = "" Or CType(gotoMark, Annotations.AnnotationLink).Text = "" Then
                                thispicviewer.DeleteAnnotation(i)
                            End If
                        Case Annotations.Annotation.GdPictureAnnotationType.AnnotationTypeEmbeddedImage
                            If gotoMark.Tag <> "" Then
                                strjumpmark = gotoMark.Tag
                                ' A numeric tag such as "12" gives type 0, and any other tag such
                                ' as "A" gives type 1.
                                If IsNumeric(strjumpmark) Then intMarkType = 0 Else intMarkType = 1
                            End If

                    End Select
                Catch ex As Exception

                End Try
            Next


        End If

        'don't save or alter database
        If thispicviewer.GetAnnotationCount = 0 And picviewer.AnnotPath = "" Then
            'Just remove from page
        Else
            ' Pruning can leave the page empty even though a file was saved earlier, so the user
            ' must confirm wiping it. On Cancel, the empty annotations removed above stay removed
            ' from the viewer.
            If thispicviewer.GetAnnotationCount = 0 And picviewer.AnnotPath <> "" Then
                If MsgBox(getAnnotMessage("You have no annotations. If you continue to save then all previous annotations for this page will be permanently deleted.") & vbCrLf & getLangMessage("Do you want to continue?"), vbOKCancel + vbExclamation, getAnnotMessage("Confirm save")) = MsgBoxResult.Cancel Then
                    Exit Sub
                End If
            End If
            ' The Annotations folder must exist before SaveAnnotationsToXMP writes into it.
            If Not My.Computer.FileSystem.DirectoryExists(picFolder & "\Annotations") Then My.Computer.FileSystem.CreateDirectory(picFolder & "\Annotations")

            ' strFilePath keeps the previous file's full path so it can be deleted once the
            ' database points at the new file; it is empty when the page had none.
            If picviewer.AnnotPath <> "" Then
                strFilePath = picFolder & "\Annotations\" & picviewer.AnnotPath
            Else
                strFilePath = ""
            End If

            ' The Using block disposes the connection even when a database call throws.
            Using VBVCon As New VistaDB.Provider.VistaDBConnection(dbConnections.curConString)

                VBVCon.Open()

                Dim VBAcmd As New VistaDB.Provider.VistaDBCommand
                Dim DA As VistaDB.Provider.VistaDBDataAdapter
                Dim ds As DataSet
                Dim DT As DataTable

                VBAcmd.Connection = VBVCon
                VBAcmd.CommandType = CommandType.Text

                Try
                    ' Display type 0 pages keep their file name in SongChordAnnots, keyed by
                    ' SongID and pageno; every other type updates SongImages, keyed by SongID,
                    ' imgPath and posn.
                    If picviewer.dispType = 0 Then
                        If thispicviewer.GetAnnotationCount = 0 Then
                            annotFile = ""
                            ' With no annotations left, the page's row is deleted, and the count
                            ' of deleted rows becomes rowsCtr below.
                            VBAcmd.CommandText = "Delete from SongChordAnnots where SongID = " & mySong.SongID & " and pageno = " & picviewer.songPageNo & ""
                        Else
                            ' The timestamp makes each save a new file,
                            ' chord_<page>_<yyMMdd_HH_mm_ss>.xmp, instead of overwriting the old
                            ' one. The old file is removed only after the database points at the
                            ' new one.
                            annotFile = "chord" & "_" & picviewer.songPageNo & "_" & Format(Now(), "yyMMdd_HH_mm_ss") & ".xmp"
                            ' With no previous file, any stale row for the page is deleted first,
                            ' ignoring errors. A new row is then inserted with SongID, page number
                            ' and file name in that order.
                            If picviewer.AnnotPath = "" Then
                                VBAcmd.CommandText = "Delete from SongChordAnnots where SongID = " & mySong.SongID & " and pageno = " & picviewer.songPageNo & ""
                                Try
                                    VBAcmd.ExecuteNonQuery()
                                Catch ex As Exception

                                End Try

                                VBAcmd.CommandText = "Insert into SongChordAnnots values(" & mySong.SongID & "," & picviewer.songPageNo & "," & "'" & annotFile & "')"

                            Else
                                'update annotations field to keep it on the pages in songchordannots
                                VBAcmd.CommandText = "Update SongChordAnnots set pageAnnotation = '" & annotFile & "' where SongID = " & mySong.SongID & " and pageno = " & picviewer.songPageNo & ""

                            End If


                        End If
                    Else
                        If thispicviewer.GetAnnotationCount = 0 Then
                            annotFile = ""
                        Else
                            ' Image pages get the same timestamped name scheme with a music
                            ' prefix, for example music_3_<timestamp>.xmp for page 3. With no
                            ' annotations the field is set to an empty string instead of a row
                            ' being deleted.
                            annotFile = "music" & "_" & picviewer.songPageNo & "_" & Format(Now(), "yyMMdd_HH_mm_ss") & ".xmp"
                        End If
                        'update annotations field to keep it on the songimages
                        VBAcmd.CommandText = "Update SongImages set imgAnnotation = @annotFile, JumpMark = @jumpMark, JumpMarkType = " & intMarkType & " " & _
                            "where SongID = " & mySong.SongID & " and imgPath = @imgPath and posn = " & picviewer.songPageNo & ""
                        VBAcmd.Parameters.AddWithValue("@annotFile", annotFile)
                        VBAcmd.Parameters.AddWithValue("@jumpMark", strjumpmark)
                        ' A Nothing ImagePath is passed as an empty string.
                        VBAcmd.Parameters.AddWithValue("@imgPath", If(picviewer.ImagePath, ""))

                    End If
                    ' When annotations exist, the XMP file is written first and the database is
                    ' changed only if that write returns OK. A failed write leaves rowsCtr at 0,
                    ' which leads to the "Could not save" message.
                    If thispicviewer.GetAnnotationCount = 0 Then
                        rowsCtr = VBAcmd.ExecuteNonQuery
                    Else
                        If thispicviewer.SaveAnnotationsToXMP(picFolder & "\Annotations\" & annotFile) = GdPictureStatus.OK Then
                            rowsCtr = VBAcmd.ExecuteNonQuery
                        End If
                    End If

                    ' Only exactly one affected row counts as success; zero or several matched
                    ' rows are treated as a failed save and skip every later step.
                    If rowsCtr = 1 Then
                        Try
                            VBAcmd.Parameters.Clear()
                            ' Parameters are cleared because this statement has none and the
                            ' command object is reused.
                            VBAcmd.CommandText = "update songs set maintdate = GETDATE() where SongID = " & mySong.SongID
                            VBAcmd.ExecuteNonQuery()

                        Catch ex As Exception

                        End Try

                    End If

                    ' The count is taken while picviewer.AnnotPath still holds the old file name.
                    ' On an image page its own row now names the new file, so any match means
                    ' another SongImages row still uses the old file.
                    If rowsCtr = 1 Then
                        'now check for duplicate imgPath
                        DA = New VistaDB.Provider.VistaDBDataAdapter
                        ds = New DataSet
                        DT = New DataTable

                        VBAcmd.Parameters.Clear()
                        VBAcmd.CommandText = "Select imgpath from songimages where imgAnnotation = @annotPath"
                        VBAcmd.Parameters.AddWithValue("@annotPath", If(picviewer.AnnotPath, ""))

                        DA.SelectCommand = VBAcmd

                        DA.Fill(ds, "DuplicateImage")
                        isDupImage = ds.Tables("DuplicateImage").Rows.Count
                    End If

                Catch ex As Exception
                    ' Any database error is shown to the user, and rowsCtr keeps whatever value it
                    ' had reached.
                    MessageBox.Show(ex.Message)
                End Try


                VBVCon.Close()

            End Using


            ' The steps below run only after a one-row database change.
            If rowsCtr = 1 Then

                Dim curSelected As Boolean = False
                curSelected = False

                ' Whether an annotation was selected is recorded before saving; if the check
                ' throws, it counts as not selected.
                Try
                    If thispicviewer.GetSelectedAnnotationIdx >= 0 Then curSelected = True
                Catch ex As Exception

                End Try


                thispicviewer.SaveAnnotationsToPage()
                mbAdded = False
                ' AnnotPath now names the new file, or is empty when all annotations were removed,
                ' so the next save takes the update or insert branch accordingly.
                picviewer.AnnotPath = annotFile

                ' The old file is deleted only when no other SongImages row refers to it. An empty
                ' strFilePath fails FileExists, so nothing is deleted.
                If isDupImage = 0 Then
                    If My.Computer.FileSystem.FileExists(strFilePath) Then My.Computer.FileSystem.DeleteFile(strFilePath)
                End If

                ' This pushes the new path and jump mark into mySong and, for image pages, into
                ' the navigation button.
                updateSongAnnots()

                ' If an annotation was selected, AnnotPath is cleared and the page's annotations
                ' are reloaded through loadAnnotations.
                If curSelected Then
                    picviewer.AnnotPath = ""
                    loadAnnotations(picviewer, mySong)
                End If
            Else
                showInfoMessage(getAnnotMessage("Could not save annotations"), getAnnotMessage("Annotations not saved"), "OK", "")

            End If


        End If

    End Sub
    ''' <summary>
    ''' Finds navigation buttons whose Tag equals intID, either directly in pnlNavBar or one level
    ''' down inside a TableLayoutPanel. Each match shows the page number, and any jump mark on a
    ''' second line with a background image chosen by intMarkType. For example, intID 4 with mark
    ''' "B" and type 1 shows "4", then "B", on the mark1 image.
    ''' </summary>
    Private Sub updatePageMark(ByVal intID As Integer)
        Dim nCtrl As Control
        For Each curC As Control In pnlNavBar.Controls
            If TypeOf curC Is TableLayoutPanel Then
                For Each nCtrl In CType(curC, TableLayoutPanel).Controls
                    If TypeOf nCtrl Is Button Then
                        With nCtrl
                            ' Under Option Strict Off, the Tag is compared late-bound with the
                            ' number's text, so a Tag holding "4" matches intID 4.
                            If .Tag = intID.ToString Then
                                'put in some middle font size so no need to allow for userStyle
                                If UsingLargeFont(Me) Then
                                    .Font = New System.Drawing.Font("Arial", 8)
                                Else
                                    .Font = New System.Drawing.Font("Arial", 11)
                                End If

                                ' An empty jump mark restores the plain page number and removes
                                ' any previous background image.
                                If strjumpmark = "" Then
                                    .Text = intID.ToString
                                    .BackgroundImage = Nothing
                                Else

                                    .Text = intID.ToString & vbCrLf & strjumpmark
                                    ' SaveAnnotations sets only 0 or 1; any other value falls to
                                    ' the mark2 image.
                                    Select Case intMarkType
                                        Case 0 'user marks
                                            .BackgroundImage = My.Resources.mark0
                                        Case 1 'system marks
                                            .BackgroundImage = My.Resources.mark1
                                        Case Else 'pagejump
                                            .BackgroundImage = My.Resources.mark2
                                    End Select

                                End If
                                ' Exit For leaves only the inner loop over this panel's controls;
                                ' the outer loop keeps scanning the rest of pnlNavBar.
                                Exit For

                            End If
                        End With

                    End If
                Next
            ElseIf TypeOf curC Is Button Then
                With curC
                    If .Tag = intID.ToString Then
                        'put in some middle font size so no need to allow for userStyle
                        If UsingLargeFont(Me) Then
                            .Font = New System.Drawing.Font("Arial", 8)
                        Else
                            .Font = New System.Drawing.Font("Arial", 11)
                        End If

                        If strjumpmark = "" Then
                            .Text = intID.ToString
                            .BackgroundImage = Nothing
                        Else
                            .Text = intID.ToString & vbCrLf & strjumpmark
                            Select Case intMarkType
                                Case 0 'user marks
                                    .BackgroundImage = My.Resources.mark0
                                Case 1 'system
                                    .BackgroundImage = My.Resources.mark1
                                Case Else 'pagejump
                                    .BackgroundImage = My.Resources.mark2
                            End Select


                        End If


                    End If
                End With
            End If
        Next
    End Sub
    ''' <summary>
    ''' Copies the page's new annotation path into mySong and, for image pages, the jump mark and
    ''' type as well. It then flags the song as annotated, ends annotation mode, and refreshes that
    ''' page's navigation button. Errors are swallowed at each level, so a failed update leaves the
    ''' UI as it was.
    ''' </summary>
    Private Sub updateSongAnnots()
        Try
            With picviewer
                'update mydstab and keep it consistent
                If .dispType = 0 Then
                    Try
                        ' Removing first lets Add reuse the page-number key, since adding an
                        ' existing key fails; when no entry exists yet, the failed Remove is
                        ' ignored.
                        mySong.chordAnnots.Remove(.songPageNo.ToString)
                    Catch ex As Exception

                    End Try

                    ' The chord annotation entry is stored under the page number as text, with the
                    ' file name as the value; an empty file name is stored as well.
                    mySong.chordAnnots.Add(.AnnotPath, .songPageNo.ToString)
                Else
                    'music
                    Try

                        ' ImgIndex is zero-based, while navigation buttons are tagged from 1,
                        ' hence the +1 below; for example, ImgIndex 0 updates the button tagged
                        ' "1".
                        mySong.Images(.ImgIndex).pageAnnotPath = .AnnotPath
                        mySong.Images(.ImgIndex).pageJumpMark = strjumpmark
                        mySong.Images(.ImgIndex).JumpMarkType = intMarkType

                    Catch ex As Exception

                    End Try
                End If
                ' endAnnot runs for both display types, but only image pages have a navigation
                ' button to update.
                m_curAnnotated = True
                endAnnot()

                'append a song annot icon in the tabheader

                If .dispType > 0 Then
                    updatePageMark(.ImgIndex + 1)
                End If
            End With
        Catch ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' Fixed menu zooms set Zoom as a factor, so 1.0 is 100 percent and 0.5 below is half size.
    ''' </summary>
    Private Sub tsm100_click(sender As Object, e As System.EventArgs) Handles tsm100.Click
        thispicviewer.Zoom = 1.0#
    End Sub
    Private Sub Zoom150_Click(sender As Object, e As System.EventArgs) Handles tsm150.Click
        thispicviewer.Zoom = 1.5#
    End Sub
    Private Sub Zoom200_Click(sender As Object, e As System.EventArgs) Handles tsm200.Click
        thispicviewer.Zoom = 2.0#
    End Sub
    ''' <summary>
    ''' Zoom in and out use the viewer's own step from the current zoom.
    ''' </summary>
    Private Sub ZoomINToolStripMenuItem_Click(sender As Object, e As System.EventArgs) Handles tsmZoomIN.Click
        thispicviewer.ZoomIN()
    End Sub
    Private Sub ZoomOUTToolStripMenuItem_Click(sender As Object, e As System.EventArgs) Handles tsmZoomOUT.Click
        thispicviewer.ZoomOUT()
    End Sub
    ''' <summary>
    ''' The fit commands switch the viewer to a zoom mode instead of a fixed factor.
    ''' </summary>
    Private Sub FitToViewerToolStripMenuItem_Click(sender As Object, e As System.EventArgs) Handles tsmFitToViewer.Click
        thispicviewer.ZoomMode = ViewerZoomMode.ZoomModeFitToViewer
    End Sub
    Private Sub FitToHeightToolStripMenuItem_Click(sender As Object, e As System.EventArgs) Handles FitToHeightToolStripMenuItem.Click
        thispicviewer.ZoomMode = ViewerZoomMode.ZoomModeHeightViewer
    End Sub
    Private Sub FitToWidthToolStripMenuItem_Click(sender As Object, e As System.EventArgs) Handles FitToWidthToolStripMenuItem.Click
        thispicviewer.ZoomMode = ViewerZoomMode.ZoomModeWidthViewer
    End Sub
    Private Sub tsm50_Click(sender As System.Object, e As System.EventArgs) Handles tsm50.Click
        thispicviewer.Zoom = 0.5#

    End Sub
    ''' <summary>
    ''' Copies curAnnotation's settings into the property panel controls and the m_ colour, arrow
    ''' and opacity fields, but only for the properties its has flags enable. mbFirst is True while
    ''' the controls are filled and is set back to False at the end. It does nothing without a
    ''' current annotation.
    ''' </summary>
    Private Sub setAnnotProperties()
        Dim pAnnot As PageAnnotation
        If curAnnotation Is Nothing Then Exit Sub
        Try
            mbFirst = True
            pAnnot = curAnnotation
            With pAnnot
                ' Fields whose has flag is False keep their previous value, so later drawing calls
                ' reuse the last colour or width set for that property.
                If .hasWidth Then nupLineWidth.Value = CDec(.PenWidth)
                If .hasSColour Then
                    m_StrokingColor = .StrokingColour
                    btStrokingColor.BackColor = m_StrokingColor
                End If

                If .hasFillColour Then
                    m_FillingColor = .FillColour
                    btFillingColor.BackColor = m_FillingColor
                End If

                If .hasText Then lblFont.Text = .myFont.Name.ToString & ", " & .myFont.Size & "pt," & .myFont.Style.ToString

                If .hasTransparency Then btnTrans.Visible = True Else btnTrans.Visible = False
                If .hasLink Then
                    ' Links whose aTag is "22" leave the link text boxes unchanged.
                    If .aTag <> "22" Then 'user marks and musicpage transfer marks
                        tbLinkText.Text = .LinkDesc
                        tbLink.Text = .LinkText
                    End If
                End If

                If .hasArrowHead Then
                    mb_arrowFilled = .ArrowFilled
                    rbArrow2.Checked = mb_arrowFilled
                    'set autodraw of arrows properties
                    m_arrowheight = .ArrowHeight
                    m_arrowWidth = .ArrowWidth
                    nArrowW.Value = CDec(m_arrowWidth)
                    nArrowH.Value = CDec(m_arrowheight)

                End If

                If .hasRotate Then chkRotate.Checked = .rotateOn
                If .hasOpacity Then
                    lblOpacity.Text = .Opacity.ToString
                    ' The trackbar holds opacity times ten; for example, opacity 0.5 sets position
                    ' 5.
                    tbOpacity.Value = CInt(.Opacity * 10)
                End If

                ' The panel shows exactly the groups flagged on this annotation.
                setgbVisible(.hasWidth, .hasSColour, .hasFillColour, .hasText, .hasLink, .hasRotate, .hasOpacity, .hasArrowHead)
            End With

            mbFirst = False
        Catch ex As Exception

        End Try

    End Sub
    ''' <summary>
    ''' Each flag sets its panel's visibility directly. gbHeight starts at 50 and adds each shown
    ''' panel's height plus 6; for example, width and pen colour panels of 30 each give 50 + 36 + 36
    ''' = 122.
    ''' </summary>
    Private Sub setgbVisible(ByVal lwidthShow As Boolean, ByVal pencolShow As Boolean, ByVal fillcolShow As Boolean, ByVal textShow As Boolean, ByVal linkShow As Boolean, ByVal rotateShow As Boolean, ByVal opacityShow As Boolean, ByVal arrowShow As Boolean)
        Dim gbHeight As Integer = 50
        If lwidthShow = True Then gbHeight = gbHeight + (pnlLWidth.Height + 6)
        If pencolShow = True Then gbHeight = gbHeight + (pnlPenColour.Height + 6)
        If fillcolShow = True Then gbHeight = gbHeight + (pnlFillColour.Height + 6)
        If textShow = True Then gbHeight = gbHeight + (pnlFont.Height + 6)
        If linkShow = True Then gbHeight = gbHeight + (pnlLink.Height + 6)
        If rotateShow Then gbHeight = gbHeight + (pnlRotate.Height + 6)
        If opacityShow Then gbHeight = gbHeight + (pnlOpacity.Height + 6)
        If arrowShow Then gbHeight = gbHeight + (pnlArrow.Height + 6)

        pnlLWidth.Visible = lwidthShow
        pnlPenColour.Visible = pencolShow
        pnlFillColour.Visible = fillcolShow
        pnlFont.Visible = textShow
        If linkShow Then pnlLink.Visible = True Else pnlLink.Visible = False
        pnlRotate.Visible = rotateShow
        pnlOpacity.Visible = opacityShow
        pnlArrow.Visible = arrowShow

    End Sub
    ''' <summary>
    ''' Resets shared drawing state before any tool starts. Any half-finished interactive add is
    ''' cancelled first.
    ''' </summary>
    Private Sub beginAnnot()
        thispicviewer.CancelLastAnnotInteractiveAdd()
        Try
            ' Each open gallery window has its selection cleared unless it is the one whose insert
            ' flag is set. This lets insertSymbol, insertmark and insertpageLink set their flag
            ' before calling here to keep their own selection.
            If Not m_musicsymbols Is Nothing Then If m_musicsymbols.Created And Not mbInsertingSymbol Then m_musicsymbols.deselectImage()
        Catch ex As Exception

        End Try
        Try
            If Not m_marks Is Nothing Then If m_marks.Created And Not mbInsertingMarks Then m_marks.deselectImage()
        Catch ex As Exception

        End Try

        Try
            If Not m_pagejump Is Nothing Then If m_pagejump.Created And Not mbInsertingPJump Then m_pagejump.deselectImage()
        Catch ex As Exception

        End Try

        ' All three insert flags are cleared afterwards, so each flag only survives long enough to
        ' skip the deselect above.
        mbInsertingSymbol = False
        mbInsertingMarks = False
        mbInsertingPJump = False

        mbKeepDrawing = True

        thispicviewer.MouseMode = ViewerMouseMode.MouseModePan
        pnlProps.Visible = False
        ' A fresh PageAnnotation replaces the previous one, so callers must set colours on
        ' curAnnotation after this call, not before.
        curAnnotation = New PageAnnotation
    End Sub
    Private Sub addHighlightRect()
        beginAnnot()
        ' The fill is set before setInitAttr and setAnnotProperties, which copy it into
        ' m_FillingColor; the viewer is then given m_FillingColor, so this order decides the
        ' highlight colour.
        curAnnotation.FillColour = pHighlightRectColour

        curAnnotation.setInitAttr(Annotations.Annotation.GdPictureAnnotationType.AnnotationTypeRectangleHighlighter)

        setAnnotProperties()

        m_drawingMode = 1
        thispicviewer.AddRectangleHighlighterAnnotInteractive(m_FillingColor)
    End Sub
    Private Sub tsHighlightedRectangle_Click(sender As System.Object, e As System.EventArgs) Handles tsbRect.Click
        uncheckToolStripItems(sender)
        CloseWindows(0)
        addHighlightRect()
    End Sub
    Private Sub tsFreeHandHighlighter_fine_Click(sender As System.Object, e As System.EventArgs) Handles tsbFHFine.Click
        uncheckToolStripItems(sender)
        CloseWindows(0)
        ' The line width must be set before setFreehandHighlighter, which passes fhHLLineWidth to
        ' the viewer.
        fhHLLineWidth = 0.05
        setFreehandHighlighter()
    End Sub
    Private Sub tsFreeHandHighlighter_med_Click(sender As System.Object, e As System.EventArgs) Handles tsbFHMedium.Click
        uncheckToolStripItems(sender)
        CloseWindows(0)
        fhHLLineWidth = 0.1
        setFreehandHighlighter()
    End Sub
    Private Sub tsFreeHandHighlighter_broad_Click(sender As System.Object, e As System.EventArgs) Handles tsbFHBroad.Click
        uncheckToolStripItems(sender)
        CloseWindows(0)
        fhHLLineWidth = 0.2
        setFreehandHighlighter()
    End Sub
    Private Sub setFreehandHighlighter()
        beginAnnot()
        curAnnotation.StrokingColour = pHighlightColour
        curAnnotation.setInitAttr(Annotations.Annotation.GdPictureAnnotationType.AnnotationTypeFreeHandHighlighter)
        setAnnotProperties()


        m_drawingMode = 2
        ' m_StrokingColor comes from curAnnotation through setAnnotProperties just above.
        thispicviewer.AddFreeHandHighlighterAnnotInteractive(m_StrokingColor, fhHLLineWidth)
    End Sub
    Private Sub tsRectangle_Click(sender As System.Object, e As System.EventArgs) Handles tsbRectangle.Click
        uncheckToolStripItems(sender)
        CloseWindows(0)
        m_drawingMode = 9
        ' A radius factor of 0.0 gives square corners, while the rounded tool passes 0.3.
        setRectangle1(Color.Empty, 0.0, False)
        drawRect()
    End Sub
    Private Sub tsRectangle_rnd_Click(sender As System.Object, e As System.EventArgs) Handles tsbRoundRect.Click
        uncheckToolStripItems(sender)
        CloseWindows(0)
        m_drawingMode = 11
        setRectangle1(Color.Empty, 0.3, False)
        drawRect()
    End Sub
    Private Sub drawRect()
        ' The outline colour and width come from pShapeOutlineColour and rcLineWidth directly, not
        ' from curAnnotation.
        thispicviewer.AddRectangleAnnotInteractive(False, True, Nothing, pShapeOutlineColour, rcLineWidth, 1.0)
    End Sub
    Private Sub tsFilledRectangle_Click(sender As System.Object, e As System.EventArgs) Handles tsbFillRect.Click
        uncheckToolStripItems(sender)
        CloseWindows(0)
        m_drawingMode = 10
        ' A negative radius factor leaves RadiusFactr at whatever the new PageAnnotation holds.
        setRectangle1(pShapeFillColour, -1.0, True)
        drawFilledRect()
    End Sub
    Private Sub tsbFillRoundRect_Click(sender As System.Object, e As System.EventArgs) Handles tsbFillRoundRect.Click
        uncheckToolStripItems(sender)
        CloseWindows(0)
        m_drawingMode = 12
        setRectangle1(pShapeFillColour, 0.3, True)

        drawFilledRect()
    End Sub
    Private Sub drawFilledRect()
        ' Filled rectangles pass fill, outline, frcLineWidth and pShapeOpacity from the shared
        ' shape settings.
        thispicviewer.AddRectangleAnnotInteractive(True, True, pShapeFillColour, pShapeOutlineColour, frcLineWidth, pShapeOpacity)
    End Sub
    ''' <summary>
    ''' Prepares curAnnotation for all four rectangle tools. rfact is applied only when it is zero
    ''' or more. Unfilled shapes turn opacity off, while filled ones take pShapeOpacity.
    ''' </summary>
    Private Sub setRectangle1(ByVal fcolor As Color, ByVal rfact As Single, ByVal boolFill As Boolean)
        beginAnnot()
        curAnnotation.StrokingColour = pShapeOutlineColour
        curAnnotation.FillColour = fcolor
        If rfact >= 0 Then curAnnotation.RadiusFactr = rfact
        curAnnotation.setInitAttr(Annotations.Annotation.GdPictureAnnotationType.AnnotationTypeRectangle)
        If Not boolFill Then
            curAnnotation.hasOpacity = False
        Else
            curAnnotation.Opacity = pShapeOpacity
        End If
        setAnnotProperties()

        ' The fill panel is hidden after setAnnotProperties, so it stays hidden for outline
        ' rectangles whatever setgbVisible chose.
        If boolFill = False Then pnlFillColour.Visible = False


    End Sub
    Private Sub tsEllipse_Click(sender As System.Object, e As System.EventArgs) Handles tsbEllipse.Click
        uncheckToolStripItems(sender)
        CloseWindows(0)
        m_drawingMode = 13
        drawEllipse()
    End Sub
    Private Sub drawEllipse()
        beginAnnot()
        curAnnotation.FillColour = Color.Empty
        ' On a black form background, a black user pen colour is swapped for white so the outline
        ' shows.
        If Me.BackColor = Color.Black Then
            If CurrentUser.PenColour = Color.Black Then
                curAnnotation.StrokingColour = Color.White
            Else
                curAnnotation.StrokingColour = pShapeOutlineColour
            End If
        Else
            curAnnotation.StrokingColour = pShapeOutlineColour
        End If

        curAnnotation.setInitAttr(Annotations.Annotation.GdPictureAnnotationType.AnnotationTypeEllipse)
        curAnnotation.hasOpacity = False
        setAnnotProperties()
        pnlFillColour.Visible = False

        ' Unlike the rectangle tools, this call passes curAnnotation.StrokingColour, so the white
        ' substitution above reaches the viewer.
        thispicviewer.AddEllipseAnnotInteractive(False, True, Nothing, curAnnotation.StrokingColour, elLineWidth, 1.0)
    End Sub
    Private Sub tsFilledEllipse_Click(sender As System.Object, e As System.EventArgs) Handles tsbFillEllipse.Click
        uncheckToolStripItems(sender)
        CloseWindows(0)
        m_drawingMode = 14
        drawFilledEllipse()
    End Sub
    Private Sub drawFilledEllipse()
        beginAnnot()
        curAnnotation.StrokingColour = pShapeOutlineColour
        curAnnotation.FillColour = pShapeFillColour

        curAnnotation.setInitAttr(Annotations.Annotation.GdPictureAnnotationType.AnnotationTypeEllipse)
        ' Opacity is forced on and set to pShapeOpacity, matching the opacity passed to the viewer
        ' below.
        curAnnotation.hasOpacity = True
        curAnnotation.Opacity = pShapeOpacity
        setAnnotProperties()

        thispicviewer.AddEllipseAnnotInteractive(True, True, pShapeFillColour, pShapeOutlineColour, felLineWidth, pShapeOpacity)
    End Sub
    ''' <summary>
    ''' No interactive add is started here; only the symbol file name, the drawing mode and a cross
    ''' cursor are set. The insert flag is set before beginAnnot so this gallery keeps its
    ''' selection.
    ''' </summary>
    Public Sub insertSymbol(ByVal fl As String)
        mbInsertingSymbol = True
        pMusicSymbol = fl
        beginAnnot()
        m_drawingMode = DrawingMode.AnnotationsGallery
        curAnnotation.setInitAttr(Annotations.Annotation.GdPictureAnnotationType.AnnotationTypeEmbeddedImage)
        setAnnotProperties()
        thispicviewer.Cursor = Cursors.Cross
    End Sub
    ''' <summary>
    ''' Works like insertSymbol but stores the value in pjumpmark and uses the Marks drawing mode.
    ''' </summary>
    Public Sub insertmark(ByVal fl As String)
        mbInsertingMarks = True
        pjumpmark = fl
        beginAnnot()
        m_drawingMode = DrawingMode.Marks
        curAnnotation.setInitAttr(Annotations.Annotation.GdPictureAnnotationType.AnnotationTypeEmbeddedImage)
        setAnnotProperties()
        thispicviewer.Cursor = Cursors.Cross
    End Sub
    ''' <summary>
    ''' Works like insertSymbol but stores the value in pPageNo and uses drawing mode 23.
    ''' </summary>
    Public Sub insertpageLink(ByVal fl As String)
        mbInsertingPJump = True
        pPageNo = fl
        beginAnnot()
        m_drawingMode = 23
        curAnnotation.setInitAttr(Annotations.Annotation.GdPictureAnnotationType.AnnotationTypeEmbeddedImage)
        setAnnotProperties()
        thispicviewer.Cursor = Cursors.Cross
    End Sub
End Class

' Handles annotation editing in the full-screen picture viewer. A click on the viewer either
' pastes a copied annotation at the click point, by rewriting the Left and Top values in its XML,
' or drops an embedded-image annotation (a gallery symbol, a mark or a page jump) centred on the
' click. The toolstrip handlers prepare curAnnotation through beginAnnot, setInitAttr and
' setAnnotProperties, then put the viewer into an interactive add mode recorded in m_drawingMode.
' The colour dialogs and link text boxes push changes to the selected annotation and set mbAdded.
' The three tool windows are kept mutually exclusive by CloseWindows, and drag handlers move the
' toolbar and property panels.
Imports VistaDB
Imports GdPicture14
Imports System.IO
Imports Microsoft.Win32
Imports Syncfusion.Windows.Forms.PdfViewer
Imports Syncfusion.Windows.Forms.Tools
Imports Syncfusion.GridConverter
Imports System.Deployment.Application
Imports Syncfusion.DataSource
Imports Syncfusion.DataSource.Events

Partial Public Class FullScreenNew
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Acts only while picviewer.AnnoteEditing is on. The click is first offered to the paste path;
    ''' if that does not run, the click is handled according to m_drawingMode.
    ''' </summary>
    Private Sub thispicviewer_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles thispicviewer.Click
        If picviewer.AnnoteEditing = True Then
            ' Dividing the document position by the viewer's resolution gives inches, the same
            ' unit as gInchW and gInchH. For example, 300 at 150 dpi gives 2.0.
            Dim myLeft As Single = thispicviewer.GetMouseLeftInDocument / thispicviewer.HorizontalResolution
            Dim myTop As Single = thispicviewer.GetMouseTopInDocument / thispicviewer.VerticalResolution
            ' The paste path needs three things: a copy was made, the stored XML is not empty, and
            ' the Copy button is checked. If any is missing, the click falls through to the
            ' drawing-mode handling below.
            If mbCopied = True Then
                If strannotxml <> "" Then
                    If tsbCopy.CheckState = CheckState.Checked Then
                        Dim lngPos1, lngPos2 As Integer
                        Dim mystring, mystringtop As String

                        ' The value lies between "<Left>" and "</Left"; the +6 skips the six
                        ' characters of the opening tag. For "<Left>1.5</Left>", lngPos1 is 1 and
                        ' lngPos2 is 10, so Mid takes 3 characters from position 7 and returns
                        ' "1.5".
                        lngPos1 = InStr(strannotxml, "<Left>")
                        lngPos2 = InStr(strannotxml, "</Left")
                        If lngPos1 >= 0 And lngPos2 > 0 Then
                            mystring = Mid(strannotxml, lngPos1 + 6, lngPos2 - lngPos1 - 6)
                            ' Only a numeric value is replaced, so a tag holding other text stays
                            ' as it is. Replace changes every occurrence of "<Left>" followed by
                            ' the old value.
                            If IsNumeric(mystring) Then strannotxml = Replace(strannotxml, "<Left>" & mystring, "<Left>" & myLeft.ToString)
                        End If
                        ' This is the same extraction for Top, where the tag is five characters
                        ' long. For "<Top>2</Top>", lngPos1 is 1 and lngPos2 is 7, so Mid(s, 6, 1)
                        ' returns "2".
                        lngPos1 = InStr(strannotxml, "<Top>")
                        lngPos2 = InStr(strannotxml, "</Top")
                        If lngPos1 >= 0 And lngPos2 > 0 Then
                            mystringtop = Mid(strannotxml, lngPos1 + 5, lngPos2 - lngPos1 - 5)
                            If IsNumeric(mystringtop) Then strannotxml = Replace(strannotxml, "<Top>" & mystringtop, "<Top>" & myTop.ToString)
                        End If

                        ' Refresh the annotations in the image
                        Dim gdpic As New GdPicture14.AnnotationManager
                        Dim curAnnot As Annotations.Annotation ' Annotation object used to store temporary annotations
                        Try
                            'initialisation from viewer
                            If gdpic.InitFromGdViewer(thispicviewer) = GdPicture14.GdPictureStatus.OK Then
                                ' Select image page with annotations
                                If gdpic.SelectPage(1) = GdPicture14.GdPictureStatus.OK Then
                                    ' Load annotation from file
                                    curAnnot = gdpic.AddAnnotationFromXML(strannotxml)
                                    ' Save annotations
                                    If curAnnot IsNot Nothing Then
                                        ' The annotation is saved to the page before Redraw so
                                        ' that it appears. mbAdded records that the page's
                                        ' annotations have changed.
                                        gdpic.SaveAnnotationsToPage()
                                        thispicviewer.Redraw()
                                        thispicviewer.Cursor = Cursors.Cross
                                        mbAdded = True
                                    End If
                                End If
                            End If
                        Catch ex As Exception

                        End Try
                        gdpic.Close()
                        gdpic.Dispose()
                        ' Pasting ends the click, so mode-based placement is skipped and one click
                        ' gives one annotation. This method leaves mbCopied and strannotxml set.
                        Exit Sub
                    End If
                End If
            End If
            ' A click that selects no annotation while Copy is enabled resets the copy state
            ' through resetCopy(False).
            If thispicviewer.GetSelectedAnnotationIdx < 0 And tsbCopy.Enabled Then
                resetCopy(False)
            End If


            ' Only gallery symbols, marks and mode 23 place an image on a click; any other drawing
            ' mode does nothing here.
            Select Case m_drawingMode
                Case DrawingMode.AnnotationsGallery, DrawingMode.Marks, 23 'music symbol, marks, pagejump

                    ' mbKeepDrawing must be set for a placement to happen. gotoSelectMode, called
                    ' at the end of this case, clears it again.
                    If mbKeepDrawing = False Then
                        Exit Sub
                    End If
                    ' For marks and page jumps, an open tool window with no image chosen ends the
                    ' click. If the window was never created, this check is skipped; the Select
                    ' below then adds nothing, but the save and the switch to select mode still
                    ' run.
                    If m_drawingMode = DrawingMode.Marks Then
                        'If no current mark then exit sub
                        If m_marks.Created = True Then
                            If m_marks.curBitMap Is Nothing Then
                                Exit Sub
                            End If
                        End If
                    End If
                    If m_drawingMode = 23 Then
                        'If no current pagejump then exit sub
                        If m_pagejump.Created = True Then
                            If m_pagejump.curBitMap Is Nothing Then
                                Exit Sub
                            End If
                        End If
                    End If
                    ' This path uses the viewer's own annotation manager, not a new one as the
                    ' paste path does. It is closed after saving.
                    Dim myManager As GdPicture14.AnnotationManager = thispicviewer.GetAnnotationManager
                    Dim myVar As Annotations.AnnotationEmbeddedImage
                    ' getHeightWidth recomputes gInchW and gInchH for the current display before
                    ' they size the image.
                    getHeightWidth()
                    Dim imaging As New GdPictureImaging
                    Dim imgID As Integer = 0
                    Try
                        Select Case m_drawingMode
                            Case DrawingMode.AnnotationsGallery
                                ' The symbol is loaded from the file path in pMusicSymbol into a
                                ' GdPicture image handle.
                                imgID = imaging.CreateGdPictureImageFromFile(pMusicSymbol)
                                If GlobalVar.CurrentUser.DropAnnotColor <> Color.Black Then imaging.SwapColor(imgID, Color.Black, GlobalVar.CurrentUser.DropAnnotColor, 70) 'convert colour so annotation.aTag identifies correct annotation
                                ' Subtracting half the width and half the height centres the image
                                ' on the click. With a click at (2.0, 3.0) and a 0.5 by 0.5 inch
                                ' size, the box starts at (1.75, 2.75).
                                myVar = myManager.AddEmbeddedImageAnnot(imgID, CSng(myLeft - GlobalVar.gInchW / 2), CSng(myTop - GlobalVar.gInchH / 2), GlobalVar.gInchW, GlobalVar.gInchH)
                                ' The image is released once the annotation has embedded it. imgID
                                ' is then reset to 0 so the Finally block does not release it a
                                ' second time.
                                imaging.ReleaseGdPictureImage(imgID)
                                imgID = 0
                                myVar.CanRotate = False
                                myVar.CanSelect = True
                                myVar.ClientTag = ""
                                ' Any error while resetting the symbol window is ignored, so it
                                ' cannot stop the annotation from being saved.
                                Try
                                    If m_musicsymbols.Created Then
                                        m_musicsymbols.deselectImage()
                                        m_musicsymbols.scMain.Panel2Collapsed = True
                                    End If
                                Catch ex As Exception

                                End Try
                            Case DrawingMode.Marks
                                If m_marks.Created Then
                                    If m_marks.curBitMap Is Nothing = False Then
                                        myVar = myManager.AddEmbeddedImageAnnot(m_marks.curBitMap, CSng(myLeft - GlobalVar.gInchW / 2), CSng(myTop - GlobalVar.gInchH / 2), GlobalVar.gInchW, GlobalVar.gInchH)
                                        myVar.CanRotate = False
                                        myVar.CanSelect = True
                                        myVar.ClientTag = ""
                                        ' A primary mark gets JumpMarkTag. Every other
                                        ' embedded-image annotation whose Tag differs is then
                                        ' cleared, so only annotations that share this tag keep a
                                        ' non-empty Tag. A mark that is not primary gets an empty
                                        ' Tag.
                                        If m_marks.chkPrimary.Checked = True Then
                                            myVar.Tag = m_marks.JumpMarkTag
                                            'remove all other jump mark tag entries if it is primary
                                            For intC As Integer = 0 To thispicviewer.GetAnnotationCount - 1
                                                Dim myAnnot As Annotations.Annotation = thispicviewer.GetAnnotationFromIdx(intC)
                                                If myAnnot.GetAnnotationType = Annotations.Annotation.GdPictureAnnotationType.AnnotationTypeEmbeddedImage Then
                                                    If myAnnot.Tag <> myVar.Tag Then 'different mark id
                                                        myAnnot.Tag = ""
                                                    End If
                                                End If
                                            Next
                                        Else
                                            myVar.Tag = ""
                                        End If
                                        m_marks.deselectImage()
                                    End If
                                End If
                            Case 23 'page jump
                                If m_pagejump.Created Then
                                    If m_pagejump.curBitMap Is Nothing = False Then
                                        myVar = myManager.AddEmbeddedImageAnnot(m_pagejump.curBitMap, CSng(myLeft - GlobalVar.gInchW / 2), CSng(myTop - GlobalVar.gInchH / 2), GlobalVar.gInchW, GlobalVar.gInchH)
                                        myVar.CanRotate = False
                                        myVar.CanSelect = True
                                        ' A page jump stores its jump tag in ClientTag, while
                                        ' marks use Tag.
                                        myVar.ClientTag = m_pagejump.JumpMarkTag
                                        m_pagejump.deselectImage()
                                    End If
                                End If
                        End Select
                    Catch ex As Exception
                    Finally
                        ' If an exception occurs between loading and releasing the image, the
                        ' handle is released here. The exception itself is swallowed, and saving
                        ' still goes ahead.
                        If imgID <> 0 Then imaging.ReleaseGdPictureImage(imgID)
                        imaging.Dispose()
                    End Try
                    ' Saving, closing, redrawing and switching to select mode run even when no
                    ' image was added. tsbSelect is passed as the sender, as if Select had been
                    ' pressed.
                    myManager.SaveAnnotationsToPage()
                    myManager.Close()
                    thispicviewer.Redraw()
                    mbAdded = True
                    gotoSelectMode(tsbSelect)
            End Select

        End If

    End Sub
    ''' <summary>
    ''' Converts the pixel size in gPixelH and gPixelW into inches for the current display. When
    ''' dispType is 0, it divides by the viewer's resolution. Otherwise, in fit-to-viewer zoom, the
    ''' result is scaled by the image-to-viewer ratio along the longer image side. In any other zoom
    ''' mode, it divides by picviewer's stored resolutions.
    ''' </summary>
    Private Sub getHeightWidth()
        If picviewer.dispType = 0 Then
            GlobalVar.gInchH = GlobalVar.gPixelH / thispicviewer.VerticalResolution
            GlobalVar.gInchW = GlobalVar.gPixelW / thispicviewer.HorizontalResolution
        Else
            If thispicviewer.ZoomMode = GdPicture14.ViewerZoomMode.ZoomModeFitToViewer Then
                ' The same factor is applied to height and width, so the gPixelW to gPixelH ratio
                ' is kept. For example, with gPixelH 100, vRes 200, image height 2000 and viewer
                ' height 1000, gInchH is 0.5 times 2, which is 1.0.
                If picviewer.imgHeight > picviewer.imgWidth Then
                    GlobalVar.gInchH = (GlobalVar.gPixelH / picviewer.vRes) * (picviewer.imgHeight / thispicviewer.Height)
                    GlobalVar.gInchW = (GlobalVar.gPixelW / picviewer.vRes) * (picviewer.imgHeight / thispicviewer.Height)
                Else
                    GlobalVar.gInchH = (GlobalVar.gPixelH / picviewer.hRes) * (picviewer.imgWidth / thispicviewer.Width)
                    GlobalVar.gInchW = (GlobalVar.gPixelW / picviewer.hRes) * (picviewer.imgWidth / thispicviewer.Width)
                End If
            Else
                GlobalVar.gInchH = GlobalVar.gPixelH / picviewer.vRes
                GlobalVar.gInchW = GlobalVar.gPixelW / picviewer.hRes
            End If
        End If
    End Sub


    ''' <summary>
    ''' Each toolbar handler follows one pattern. It unchecks the other items, calls CloseWindows(0)
    ''' to hide all three tool windows (0 matches none of 1 to 3), then starts the tool.
    ''' </summary>
    Private Sub tsLine_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles tsbStraightline.Click
        uncheckToolStripItems(sender)
        CloseWindows(0)
        drawline()
    End Sub
    ''' <summary>
    ''' The draw methods share an order: beginAnnot, then m_drawingMode, then the curAnnotation
    ''' attributes, then setInitAttr and setAnnotProperties, and last the viewer's interactive add.
    ''' Here the viewer receives m_StrokingColor, while curAnnotation keeps the colour chosen below.
    ''' </summary>
    Private Sub drawline()
        beginAnnot()
        m_drawingMode = 5
        ' On a black form background, a black user pen colour is swapped for white so the stroke
        ' stays visible. In every other case plineColour is used.
        If BackColor = Color.Black Then
            If GlobalVar.CurrentUser.PenColour = Color.Black Then
                curAnnotation.StrokingColour = Color.White
            Else
                curAnnotation.StrokingColour = plineColour
            End If

        Else
            curAnnotation.StrokingColour = plineColour
        End If
        curAnnotation.PenWidth = lnLineWidth
        curAnnotation.Opacity = pLineOpacity
        curAnnotation.setInitAttr(Annotations.Annotation.GdPictureAnnotationType.AnnotationTypeLine)
        setAnnotProperties()

        thispicviewer.AddLineAnnotInteractive(m_StrokingColor, lnLineWidth, System.Drawing.Drawing2D.LineCap.Flat, System.Drawing.Drawing2D.LineCap.Flat, pLineOpacity)

    End Sub

    Private Sub tsConnectedLines_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles tsbConnectedLine.Click
        uncheckToolStripItems(sender)
        CloseWindows(0)
        drawConnectedline()
    End Sub
    ''' <summary>
    ''' Connected lines use plineColour with no black-background swap.
    ''' </summary>
    Private Sub drawConnectedline()
        beginAnnot()
        m_drawingMode = 6
        curAnnotation.StrokingColour = plineColour
        curAnnotation.PenWidth = lnLineWidth
        curAnnotation.Opacity = pLineOpacity
        curAnnotation.setInitAttr(Annotations.Annotation.GdPictureAnnotationType.AnnotationTypeConnectedLines)
        setAnnotProperties()
        thispicviewer.AddConnectedLinesAnnotInteractive(m_StrokingColor, lnLineWidth, pLineOpacity)
    End Sub
    Private Sub tsLineArraw_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles tsbArrow.Click
        uncheckToolStripItems(sender)
        CloseWindows(0)
        drawArrow()
    End Sub
    ''' <summary>
    ''' The arrow uses the same background colour swap as a straight line. It adds the arrow width,
    ''' height and fill settings, which are passed to the viewer as well.
    ''' </summary>
    Private Sub drawArrow()
        beginAnnot()
        m_drawingMode = 8
        If BackColor = Color.Black Then
            If GlobalVar.CurrentUser.PenColour = Color.Black Then
                curAnnotation.StrokingColour = Color.White
            Else
                curAnnotation.StrokingColour = plineColour
            End If

        Else
            curAnnotation.StrokingColour = plineColour
        End If

        curAnnotation.PenWidth = lnLineWidth
        curAnnotation.ArrowWidth = m_arrowWidth
        curAnnotation.ArrowHeight = m_arrowheight
        curAnnotation.ArrowFilled = mb_arrowFilled
        curAnnotation.Opacity = pLineOpacity
        curAnnotation.setInitAttr(Annotations.Annotation.GdPictureAnnotationType.AnnotationTypeLineArrow)
        setAnnotProperties()
        thispicviewer.AddLineArrowAnnotInteractive(m_StrokingColor, lnLineWidth, m_arrowWidth, m_arrowheight, mb_arrowFilled, pLineOpacity)
    End Sub
    Private Sub tsText_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles tsText.Click
        uncheckToolStripItems(sender)
        CloseWindows(0)
        drawText()

    End Sub
    ''' <summary>
    ''' Text uses annFont with the text foreground and fill colours. The viewer receives the default
    ''' text, the font name, style and size, m_StrokingColor and m_FillingColor.
    ''' </summary>
    Private Sub drawText()
        beginAnnot()
        m_drawingMode = 3
        curAnnotation.myFont = annFont
        curAnnotation.StrokingColour = pTextForeColour
        curAnnotation.FillColour = ptbFillColour
        curAnnotation.setInitAttr(Annotations.Annotation.GdPictureAnnotationType.AnnotationTypeText)
        curAnnotation.Opacity = pTextOpacity
        setAnnotProperties()
        thispicviewer.AddTextAnnotationInteractive(pDefaultText, m_StrokingColor, annFont.Name, annFont.Style, annFont.SizeInPoints, True, Color.Black, m_FillingColor, pTextOpacity, 0)
    End Sub
    Private Sub tsStickyNote_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles tsStickyNote.Click
        uncheckToolStripItems(sender)
        CloseWindows(0)
        drawSticky()
    End Sub
    ''' <summary>
    ''' The sticky note's point size is converted with CType to Integer, which rounds to the nearest
    ''' even integer on a tie. So 10.5 becomes 10 and 11.5 becomes 12.
    ''' </summary>
    Private Sub drawSticky()
        beginAnnot()
        m_drawingMode = 4
        curAnnotation.myFont = annSFont
        curAnnotation.setInitAttr(Annotations.Annotation.GdPictureAnnotationType.AnnotationTypeStickyNote)
        setAnnotProperties()
        thispicviewer.AddStickyNoteAnnotationInteractive(pDefaultText, Color.Black, annSFont.Name, annSFont.Style, CType(annSFont.SizeInPoints, Integer), 1, 0)

    End Sub


    Private Sub tsbFinePen_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles tsbFinePen.Click
        uncheckToolStripItems(sender)
        CloseWindows(0)
        DrawFinePen()
    End Sub
    ''' <summary>
    ''' The fine pen uses a fixed width of 0.01 and opacity 1. It turns off hasOpacity, hasWidth and
    ''' hasRotate on curAnnotation. col is read after the colour branch, so the viewer and
    ''' curAnnotation get the same colour.
    ''' </summary>
    Private Sub DrawFinePen()
        beginAnnot()
        m_drawingMode = 20
        If BackColor = Color.Black Then
            If GlobalVar.CurrentUser.PenColour = Color.Black Then
                curAnnotation.StrokingColour = Color.White
            Else
                curAnnotation.StrokingColour = GlobalVar.CurrentUser.PenColour
            End If

        Else
            curAnnotation.StrokingColour = GlobalVar.CurrentUser.PenColour
        End If
        Dim col As Color = curAnnotation.StrokingColour
        curAnnotation.PenWidth = 0.01
        curAnnotation.Opacity = 1
        curAnnotation.setInitAttr(Annotations.Annotation.GdPictureAnnotationType.AnnotationTypeFreeHand)
        curAnnotation.hasOpacity = False
        curAnnotation.hasWidth = False
        curAnnotation.hasRotate = False
        setAnnotProperties()
        thispicviewer.AddFreeHandAnnotInteractive(col, 0.01, System.Drawing.Drawing2D.LineCap.Flat, System.Drawing.Drawing2D.LineCap.Flat, 1)
    End Sub
    Private Sub tsFreeHand_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles tsbFreehandLine.Click
        uncheckToolStripItems(sender)
        CloseWindows(0)
        drawFreehand()
    End Sub
    ''' <summary>
    ''' curAnnotation records fhLineWidth, while the viewer draws with nupLineWidth.Value.
    ''' </summary>
    Private Sub drawFreehand()
        beginAnnot()
        m_drawingMode = 7
        If BackColor = Color.Black Then
            If GlobalVar.CurrentUser.PenColour = Color.Black Then
                curAnnotation.StrokingColour = Color.White
            Else
                curAnnotation.StrokingColour = pPencolour
            End If

        Else
            curAnnotation.StrokingColour = pPencolour
        End If

        curAnnotation.PenWidth = fhLineWidth
        curAnnotation.Opacity = pfhOpacity
        curAnnotation.setInitAttr(Annotations.Annotation.GdPictureAnnotationType.AnnotationTypeFreeHand)
        setAnnotProperties()
        thispicviewer.AddFreeHandAnnotInteractive(m_StrokingColor, nupLineWidth.Value, System.Drawing.Drawing2D.LineCap.Flat, System.Drawing.Drawing2D.LineCap.Flat, pfhOpacity)

    End Sub
    Private Sub tsLink_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles tsLink.Click
        uncheckToolStripItems(sender)
        CloseWindows(0)
        drawlink()

    End Sub
    ''' <summary>
    ''' aTag is set before setInitAttr, and changeLink tests it. The link style adds Underline (4)
    ''' to Bold (1), giving 5, the same as combining them with Or because the bits do not overlap.
    ''' </summary>
    Private Sub drawlink()
        beginAnnot()
        m_drawingMode = 19
        curAnnotation.aTag = "19" 'emtails that annotation is not to be deleted if it is a link
        curAnnotation.setInitAttr(Annotations.Annotation.GdPictureAnnotationType.AnnotationTypeLink)
        setAnnotProperties()
        thispicviewer.AddLinkAnnotationInteractive(tbLinkText.Text, tbLink.Text, Color.Blue, Color.Red, "Arial", FontStyle.Underline, FontStyle.Underline + FontStyle.Bold, 1.0F, 0)

    End Sub

    ''' <summary>
    ''' Page jumps take their link texts from curAnnotation.LinkDesc and LinkText rather than from
    ''' the text boxes. aTag "22" stops changeLink from overwriting them.
    ''' </summary>
    Private Sub drawPageJump()
        beginAnnot()
        m_drawingMode = 22
        curAnnotation.aTag = "22" 'Tggles that annotation is not to be deleted if it is a pagejump
        curAnnotation.setInitAttr(Annotations.Annotation.GdPictureAnnotationType.AnnotationTypeLink)
        setAnnotProperties()
        thispicviewer.AddLinkAnnotationInteractive(curAnnotation.LinkDesc, curAnnotation.LinkText, Color.Blue, Color.Red, "Arial", FontStyle.Underline, FontStyle.Underline + FontStyle.Bold, 1.0F, 0)
    End Sub
    ''' <summary>
    ''' The three eraser buttons differ only in the width they set before calling setEraser: 0.04,
    ''' 0.1 or 0.2.
    ''' </summary>
    Private Sub tsbRFine_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles tsbRFine2.Click
        uncheckToolStripItems(sender)
        CloseWindows(0)

        eraserLinew = 0.04
        setEraser()
    End Sub

    Private Sub tsbRMedium_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles tsbRMedium2.Click
        uncheckToolStripItems(sender)
        CloseWindows(0)
        eraserLinew = 0.1
        setEraser()
    End Sub

    Private Sub tsbRBroad_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles tsbRBroad2.Click
        uncheckToolStripItems(sender)
        CloseWindows(0)
        eraserLinew = 0.2
        setEraser()
    End Sub
    ''' <summary>
    ''' Erasing adds an opaque white freehand stroke in mode 18 over the page. Nothing under the
    ''' stroke is removed.
    ''' </summary>
    Private Sub setEraser()
        beginAnnot()
        m_drawingMode = 18

        curAnnotation.StrokingColour = Color.White
        curAnnotation.PenWidth = eraserLinew
        curAnnotation.setInitAttr(Annotations.Annotation.GdPictureAnnotationType.AnnotationTypeFreeHand)
        curAnnotation.hasOpacity = False
        curAnnotation.hasWidth = False
        curAnnotation.hasRotate = False
        setAnnotProperties()
        thispicviewer.AddFreeHandAnnotInteractive(Color.White, eraserLinew, System.Drawing.Drawing2D.LineCap.Flat, System.Drawing.Drawing2D.LineCap.Flat, 1)

    End Sub
    Private Sub tsbSelect_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles tsbSelect.Click
        gotoSelectMode(sender)
        CloseWindows(0)
    End Sub
    ''' <summary>
    ''' Cancels any pending interactive add, hides the property panel, and clears mbKeepDrawing
    ''' along with the three inserting flags. The sender is passed on to uncheckToolStripItems.
    ''' </summary>
    Sub gotoSelectMode(sender As Object)
        mbKeepDrawing = False
        thispicviewer.CancelLastAnnotInteractiveAdd()
        pnlProps.Visible = False
        mbInsertingMarks = False
        mbInsertingSymbol = False
        mbInsertingPJump = False
        uncheckToolStripItems(sender)
    End Sub
    ''' <summary>
    ''' Unless drawing continues, the pending interactive add is cancelled before the dialog opens.
    ''' If the dialog is cancelled, nothing changes.
    ''' </summary>
    Private Sub chgStrokeColour()
        If mbKeepDrawing = False Then
            thispicviewer.CancelLastAnnotInteractiveAdd()
        End If
        Dim myDialog As New System.Windows.Forms.ColorDialog

        If myDialog.ShowDialog() = Windows.Forms.DialogResult.OK Then
            ' The chosen colour is kept as the default pen even when no annotation is selected.
            m_StrokingColor = myDialog.Color
            btStrokingColor.BackColor = m_StrokingColor
            If mbFirst = False Then
                ' The colour is applied only when mbFirst is false and an annotation is selected.
                ' It then goes to both the curAnnotation wrapper and the library annotation at
                ' that index, and the grid is refreshed.
                If curAnnotation IsNot Nothing And picviewer IsNot Nothing Then
                    Dim intIndex As Integer = thispicviewer.GetSelectedAnnotationIdx
                    If intIndex >= 0 Then
                        curAnnotation.StrokingColour = m_StrokingColor
                        curAnnotation.curAnnot = thispicviewer.GetAnnotationFromIdx(intIndex)
                        curAnnotation.curAnnot.StrokeColor = m_StrokingColor
                        PropertyGrid1.Refresh()
                        mbAdded = True
                    End If
                End If
            End If
        End If
    End Sub
    ''' <summary>
    ''' The fill colour is stored and shown on the button, then applied by annotation type to the
    ''' selected annotation. For types not listed in the Select, only curAnnotation.FillColour
    ''' changes. Cast errors are swallowed, and mbAdded is set either way.
    ''' </summary>
    Private Sub chgFillColour()
        If mbKeepDrawing = False Then
            thispicviewer.CancelLastAnnotInteractiveAdd()
        End If
        Dim myDialog As New System.Windows.Forms.ColorDialog

        If myDialog.ShowDialog() = Windows.Forms.DialogResult.OK Then
            m_FillingColor = myDialog.Color
            btFillingColor.BackColor = m_FillingColor
            If mbFirst = False Then
                If curAnnotation IsNot Nothing And picviewer IsNot Nothing Then
                    Dim intIndex As Integer = thispicviewer.GetSelectedAnnotationIdx
                    If intIndex >= 0 Then
                        curAnnotation.FillColour = m_FillingColor
                        curAnnotation.curAnnot = thispicviewer.GetAnnotationFromIdx(intIndex)
                        Try
                            Select Case curAnnotation.curAnnot.GetAnnotationType
                                Case 2 'highlight
                                    pHighlightRectColour = m_FillingColor
                                    Dim myFillRect As Annotations.AnnotationRectangleHighlighter = CType(curAnnotation.curAnnot, Annotations.AnnotationRectangleHighlighter)
                                    myFillRect.FillColor = m_FillingColor
                                    GlobalVar.CurrentUser.HighlightColour = pHighlightColour
                                    GlobalVar.CurrentUser.saveHighlightColour()
                                ' Type 1 is cast to a rectangle and type 6 to an ellipse. Both
                                ' update pShapeFillColour, which is the stored default for shape
                                ' fills.
                                Case 1
                                    pShapeFillColour = m_FillingColor
                                    Dim myFillRect As Annotations.AnnotationRectangle = CType(curAnnotation.curAnnot, Annotations.AnnotationRectangle)
                                    myFillRect.FillColor = m_FillingColor
                                Case 6
                                    pShapeFillColour = m_FillingColor
                                    Dim myFillEllipse As Annotations.AnnotationEllipse = CType(curAnnotation.curAnnot, Annotations.AnnotationEllipse)
                                    myFillEllipse.FillColor = m_FillingColor
                                Case 8 'text
                                    ptbFillColour = m_FillingColor
                                    Dim myTextFill As Annotations.AnnotationText = CType(curAnnotation.curAnnot, Annotations.AnnotationText)
                                    myTextFill.FillColor = m_FillingColor
                            End Select
                        Catch ex As Exception

                        End Try
                        PropertyGrid1.Refresh()
                        mbAdded = True
                    End If
                End If
            End If
        End If
    End Sub
    Private Sub btStrokingColor_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btStrokingColor.Click
        chgStrokeColour()

    End Sub

    Private Sub btFillingColor_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btFillingColor.Click
        chgFillColour()
    End Sub

    Private Sub tbLinkText_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles tbLinkText.TextChanged
        changeLink()
    End Sub
    ''' <summary>
    ''' Runs on every keystroke in either link text box. It is skipped while mbFirst is set and for
    ''' annotations with aTag "22", so typing does not overwrite a page jump's link. Any exception
    ''' is swallowed.
    ''' </summary>
    Private Sub changeLink()
        'changes link text for link annotations
        Try                              'has 2 string properties linkdesc and linktext
            If mbFirst = False Then
                If mbKeepDrawing = False Then
                    thispicviewer.CancelLastAnnotInteractiveAdd()
                End If
                If curAnnotation IsNot Nothing And picviewer IsNot Nothing Then
                    Dim intIndex As Integer = thispicviewer.GetSelectedAnnotationIdx
                    If intIndex >= 0 And curAnnotation.aTag <> "22" Then
                        curAnnotation.LinkDesc = tbLinkText.Text
                        curAnnotation.LinkText = tbLink.Text 'linktext is not used in title
                        curAnnotation.curAnnot = thispicviewer.GetAnnotationFromIdx(intIndex)
                        curAnnotation.setLinkText() 'Updates annotation list box
                        PropertyGrid1.Refresh()
                        mbAdded = True
                    End If
                End If
            End If

        Catch ex As Exception

        End Try
    End Sub

    Private Sub tbLink_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles tbLink.TextChanged
        changeLink()
    End Sub
    ''' <summary>
    ''' The grab point is stored in button coordinates. Each move shifts the panel by the offset
    ''' from that point: grabbing at (10, 5) and moving to (25, 5) moves tsPanel 15 pixels to the
    ''' right.
    ''' </summary>
    Private Sub btnMove_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles btnMove.MouseDown
        allowCoolMove = True
        myCoolPoint = New System.Drawing.Point(e.X, e.Y)
        Me.Cursor = System.Windows.Forms.Cursors.SizeAll
    End Sub

    Private Sub btnMove_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles btnMove.MouseMove
        If allowCoolMove = True Then
            Dim lng1 As Integer = tsPanel.Location.X + e.X - myCoolPoint.X
            Dim lng2 As Integer = tsPanel.Location.Y + e.Y - myCoolPoint.Y
            tsPanel.Location = New System.Drawing.Point(lng1, lng2)
        End If
    End Sub

    Private Sub btnMove_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles btnMove.MouseUp
        allowCoolMove = False
        Me.Cursor = System.Windows.Forms.Cursors.Default
    End Sub
    ''' <summary>
    ''' intSender names the window to keep open: 1 for marks, 2 for page jump, 3 for symbols. 0
    ''' hides all three. Windows are hidden rather than closed, so they stay Created and the start
    ''' methods can show them again.
    ''' </summary>
    Private Sub CloseWindows(ByVal intSender As Integer)
        'called by toolstrip buttom to mate sure only one Window is active
        If intSender <> 1 Then
            Try
                If m_marks Is Nothing = False Then
                    If m_marks.Created = True Then
                        m_marks.Hide()
                    End If
                End If
            Catch ex As Exception

            End Try
        End If
        If intSender <> 2 Then
            Try
                If Me.m_pagejump Is Nothing = False Then
                    If Me.m_pagejump.Created = True Then
                        Me.m_pagejump.Hide()
                    End If
                End If
            Catch ex As Exception
            End Try
        End If
        If intSender <> 3 Then
            Try
                If Me.m_musicsymbols Is Nothing = False Then
                    If Me.m_musicsymbols.Created = True Then
                        Me.m_musicsymbols.Hide()
                    End If
                End If
            Catch ex As Exception
            End Try
        End If
    End Sub
    Private Sub tsbGallery_click(ByVal sender As Object, ByVal e As System.EventArgs) Handles tsbGallery.Click
        startGallery()
    End Sub
    ''' <summary>
    ''' Any pending interactive add is cancelled and the other tool windows are hidden. An instance
    ''' whose Created is False is replaced with a new one. The window is left-aligned with tsPanel
    ''' and placed below it only when both heights fit within the form. Errors are shown in a
    ''' message box.
    ''' </summary>
    Private Sub startGallery()
        thispicviewer.CancelLastAnnotInteractiveAdd()
        CloseWindows(3)
        If m_musicsymbols Is Nothing Then
            m_musicsymbols = New InsertSymbol()
        End If
        Try

            If Me.m_musicsymbols.Created = False Then
                m_musicsymbols = New InsertSymbol()
            End If

            Me.m_musicsymbols.Owner = Me
            Me.m_musicsymbols.Show()
            Me.m_musicsymbols.Left = tsPanel.Left
            If tsPanel.Height + m_musicsymbols.Height < Me.Height Then
                Me.m_musicsymbols.Top = tsPanel.Top + tsPanel.Height
            End If
            Me.m_musicsymbols.Activate()

        Catch ex As Exception
            MessageBox.Show(ex.Message)
        End Try
    End Sub
    Private Sub tsbMarkers_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles tsbMarkers.Click
        startMarks()
    End Sub
    ''' <summary>
    ''' Works like startGallery but for marks, placed 80 pixels to the right of tsPanel's left edge.
    ''' </summary>
    Private Sub startMarks()
        thispicviewer.CancelLastAnnotInteractiveAdd()
        CloseWindows(1)
        If m_marks Is Nothing Then
            m_marks = New InsertMark()
        End If
        Try

            If Me.m_marks.Created = False Then
                m_marks = New InsertMark()
            End If

            Me.m_marks.Owner = Me
            Me.m_marks.Show()
            Me.m_marks.Left = tsPanel.Left + 80
            If tsPanel.Height + m_marks.Height < Me.Height Then
                Me.m_marks.Top = tsPanel.Top + tsPanel.Height
            End If
            Me.m_marks.Activate()

        Catch ex As Exception
            MessageBox.Show(ex.Message)
        End Try
    End Sub
    Private Sub tsPageJump_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles tsPageJump.Click
        startPageJump()

    End Sub
    ''' <summary>
    ''' Works like startMarks, except that checkPages receives the song's image count after the
    ''' window is shown and before it is activated.
    ''' </summary>
    Private Sub startPageJump()
        thispicviewer.CancelLastAnnotInteractiveAdd()
        CloseWindows(2)
        If m_pagejump Is Nothing Then
            m_pagejump = New InsertGoTo()
        End If
        Try

            If Me.m_pagejump.Created = False Then
                m_pagejump = New InsertGoTo()
            End If

            Me.m_pagejump.Owner = Me
            Me.m_pagejump.Show()
            Me.m_pagejump.Left = tsPanel.Left + 80
            If tsPanel.Height + m_pagejump.Height < Me.Height Then
                Me.m_pagejump.Top = tsPanel.Top + tsPanel.Height
            End If
            m_pagejump.checkPages(mySong.Images.Count)
            Me.m_pagejump.Activate()

        Catch ex As Exception
            MessageBox.Show(ex.Message)
        End Try
    End Sub
    ''' <summary>
    ''' The property panel can be dragged by either btnMove2 or lblType. Both share allowPropMove
    ''' and pCoolPoint, so a drag must end with a MouseUp on the same control to stop it.
    ''' </summary>
    Private Sub btnMove2_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles btnMove2.MouseDown
        allowPropMove = True
        pCoolPoint = New System.Drawing.Point(e.X, e.Y)
        Me.Cursor = System.Windows.Forms.Cursors.SizeAll
    End Sub

    Private Sub btnMove2_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles btnMove2.MouseMove
        If allowPropMove = True Then
            Dim lng1 As Integer = pnlProps.Location.X + e.X - pCoolPoint.X
            Dim lng2 As Integer = pnlProps.Location.Y + e.Y - pCoolPoint.Y
            pnlProps.Location = New System.Drawing.Point(lng1, lng2)

        End If
    End Sub

    Private Sub btnMove2_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles btnMove2.MouseUp
        allowPropMove = False
        Me.Cursor = System.Windows.Forms.Cursors.Default
    End Sub
    Private Sub lblProps_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles lblType.MouseDown
        allowPropMove = True
        pCoolPoint = New System.Drawing.Point(e.X, e.Y)
        Me.Cursor = System.Windows.Forms.Cursors.SizeAll
    End Sub

    Private Sub lblProps_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles lblType.MouseMove
        If allowPropMove = True Then
            Dim lng1 As Integer = pnlProps.Location.X + e.X - pCoolPoint.X
            Dim lng2 As Integer = pnlProps.Location.Y + e.Y - pCoolPoint.Y
            pnlProps.Location = New System.Drawing.Point(lng1, lng2)

        End If
    End Sub

    Private Sub lblProps_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles lblType.MouseUp
        allowPropMove = False
        Me.Cursor = System.Windows.Forms.Cursors.Default
    End Sub

    ''' <summary>
    ''' btnPColour and btnFColour call the same dialogs as btStrokingColor and btFillingColor, so
    ''' both sets of buttons update the same colours.
    ''' </summary>
    Private Sub btnPColour_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnPColour.Click
        chgStrokeColour()
    End Sub

    Private Sub btnFColour_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnFColour.Click
        chgFillColour()
    End Sub

End Class

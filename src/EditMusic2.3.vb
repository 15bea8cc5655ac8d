' This partial class is a song-editor panel for sheet-music pages. Pages are grouped into parts in
' pPMParts, keyed by the part ID as a string, and pImages points at the active part. The user
' edits the current page in a GdPicture viewer (crop, rotate, deskew, brightness and contrast),
' saves it as a PNG in the picture folder, and addPage appends it to pImages and the thumbnail
' strip. Save then picks the part to keep, updates the Songs row and, only when Tag is "changed",
' writes the images. Edits made while tab 2 or 3 is selected are also recorded as ScanAction
' objects in pActions at position intAction so that adjustimage can replay them.
Imports System.Drawing.Imaging
Imports Microsoft.VisualBasic.FileIO
Imports System.IO
Imports Microsoft.VisualBasic.CompilerServices
Imports VistaDB
Imports GdPicture14
Imports VistaDB.Provider
Imports WebEye

Partial Public Class EditMusic2
    Inherits System.Windows.Forms.UserControl
    Implements IISongEditorPanel
    ''' <summary>
    ''' Persists the panel's state into the database through the caller's command and reports any
    ''' failure through pErrmsg, where an empty string means success.
    ''' </summary>
    Public Sub Save(ByVal cmd As VistaDBCommand) Implements IISongEditorPanel.Save
        ' While the background worker runs, nothing is written and pErrmsg is left as it was,
        ' because the return comes before the reset below.
        If (Not BackgroundWorker1 Is Nothing AndAlso BackgroundWorker1.IsBusy = True) Then Return
        Dim j As Integer = 0
        Dim strKey As String = GlobalVar.getEnglishChord(mySong.MusicKey)
        Dim rowsAffected As Integer = 0
        pErrmsg = ""
        ' Picks the part j to keep, preferring the user's stored part when it has pages. A key
        ' missing from the Collection throws, and the catch falls back to intPartID. For example,
        ' with intuserpart=2 and no part "2", j becomes intPartID.
        If intPartID <> intuserpart Then
            Try
                If CType(pPMParts.Item(intuserpart.ToString), PMPart) IsNot Nothing Then
                    If CType(pPMParts.Item(intuserpart.ToString), PMPart).Count > 0 Then
                        j = intuserpart
                    End If
                End If
            Catch ex As Exception
                j = intPartID
            End Try
        End If
        ' When the user's part was not chosen, the current part is tried next. If that lookup
        ' throws, the loop takes the last part that has pages, because it has no Exit For.
        If j <> intuserpart Then
            Try
                If CType(pPMParts.Item(intPartID.ToString), PMPart) IsNot Nothing Then
                    If CType(pPMParts.Item(intPartID.ToString), PMPart).Count > 0 Then
                        j = intPartID
                    End If
                End If
            Catch ex As Exception
                ' Microsoft.VisualBasic.Collection indexes from 1, so this walks parts 1 to Count
                ' by position rather than by key.
                For l = 1 To pPMParts.Count
                    If CType(pPMParts.Item(l), PMPart).Count > 0 Then
                        j = CType(pPMParts.Item(l), PMPart).PartID
                    End If
                Next
            End Try
        End If
        ' Clamps pps into 1 to pImages.Count and moves intimgtopage by the same amount. For
        ' example, pps=5 with 3 images gives intimgtopage -= 2 and pps=3, and pps=0 gives pps=1
        ' and intimgtopage += 1.
        If pPMParts.Count = 0 Then
            pImages.Clear()
            pps = 0
        Else
            pImages = pPMParts.Item(j.ToString)
            If pps = 0 Then
                pps = 1
                intimgtopage += 1
            ElseIf pps > pImages.Count Then
                intimgtopage += pImages.Count - pps
                pps = pImages.Count
            End If
        End If
        ' The database rows are updated only for an existing song (mbEdit). The UserSongParts row
        ' changes only when the chosen part differs from the stored one.
        If mbEdit Then
            If j <> intuserpart Then
                cmd.CommandText = 1
                cmd.CommandText = "Update UserSongParts set PartID = " & j & " where userID = " & GlobalVar.CurrentUser.userID & " and SongID = " & mySong.SongID
                cmd.ExecuteNonQuery()
            End If

            ' The Songs row is written only when pps, intimgtopage or intDefaultDisplay differs
            ' from the loaded song. Any row count other than exactly 1 is reported as an error,
            ' and that also blocks the image write below.
            If pps <> mySong.ppsMusic Or intimgtopage <> mySong.OrigImgToPage Or intDefaultDisplay <> mySong.defaultDisplay Then
                ' Update song
                With cmd
                    .CommandType = CommandType.Text
                    ' imgtopage is written only when it is positive; otherwise the stored value is
                    ' left as it is.
                    If intimgtopage > 0 Then
                        .CommandText = "Update Songs set maintdate = GETDATE(), imgtopage = " & intimgtopage & ", ppsmusic = " & pps & ", DefaultDisplay = " & intDefaultDisplay & " where SongID = " & mySong.SongID
                    Else
                        .CommandText = "Update Songs set maintdate = GETDATE(), ppsmusic = " & pps & ", DefaultDisplay = " & intDefaultDisplay & " where SongID = " & mySong.SongID
                    End If
                    rowsAffected = .ExecuteNonQuery()
                End With
                If rowsAffected <> 1 Then
                    pErrmsg = langMusicEditor("Cannot update song with sheet music changes")
                Else
                    pErrmsg = ""
                End If
            End If
        End If
        ' Images are written only after the song row update succeeded and something marked the
        ' panel "changed". An exception from UpdateImages is reported through pErrmsg.
        If pErrmsg = "" And Me.Tag.ToString.ToLower = "changed" Then
            Try
                pErrmsg = VistaDBConn.UpdateImages(cmd, mySong.SongID, pPMParts, mySong, mySong.MusicKey, strKey)
            Catch ex As Exception
                pErrmsg = ex.Message
            End Try
        End If
        ' On success, a new song stores the chosen part per user through saveUserSongPart.
        ' intuserpart is then updated so that the next Save sees no part change.
        If pErrmsg = "" Then
            If Not mbEdit Then
                GlobalVar.dbConnections.saveUserSongPart(mySong.SongID, j, GlobalVar.CurrentUser.userID)
            End If
            intuserpart = j
        End If
    End Sub

    ''' <summary>
    ''' Prepares the panel each time it loads: it creates the viewer once, clears edit state and
    ''' hides the PDF and page-edit tools. The webcam list, parts and thumbnails are set up only
    ''' when the picture folder exists.
    ''' </summary>
    Private Sub EditMusic_Load(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Load


        If (picViewer Is Nothing) Then
            createViewer()
        End If

        mbChanged = False
        GlobalVar.checkpicfolder()

        enablePDFdisplay(False)
        enablePageEdit(False)
        resetAllEffects()
        tsSnapshot.Visible = False

        ThumbnailEx1.AllowDrop = True
        ThumbnailEx1.OwnDrop = True

        ' Without the picture folder, pages can be neither shown nor saved, so the panel is marked
        ' invalid through mbValid instead.
        If My.Computer.FileSystem.DirectoryExists(GlobalVar.picFolder) Then

            cbaDPI.Text = "150"
            enableImgProcessing(False)

            Try
                ' Get the list of eligible video capture devices and fill combo box
                _localStreams = New List(Of WebEye.Stream)(WebEye.Stream.GetLocalStreams())

                Dim bds As New BindingSource()
                bds.DataSource = _localStreams
                With cbWebCam
                    .DataSource = bds.DataSource
                    .DisplayMember = "Name"
                    .ValueMember = "Name"
                End With
                ' create local devices list and select the first one
                If cbWebCam.Items.Count > 0 Then
                    ' Selects the stream whose name matches the user's saved webcam. If none
                    ' matches, the first device (index 0) is selected.
                    Dim selIndex As Integer = 0
                    For l = 0 To _localStreams.Count - 1
                        If _localStreams(l).Name = GlobalVar.CurrentUser.WebCamName Then
                            selIndex = l
                            Exit For
                        End If
                    Next
                    cbWebCam.SelectedItem = cbWebCam.Items(selIndex)
                End If

            Catch ex As Exception
            End Try
            setPartButtons()
            lbParts.SelectedIndex = intPartsIndex

            ' setCurPart is called only when no thumbnails were loaded yet.
            If ThumbnailEx1.ItemCount = 0 Then setCurPart()

            tsScan.Visible = False
            tsSnapshot.Visible = False
            tsRepeat.Visible = False

            tsUpdatePage.Visible = True
            ' itemXsel holds the selected thumbnail index that checkSavecurrent and tsUpdatePage
            ' check before saving a page.
            If ThumbnailEx1.ItemCount > 0 Then
                itemXsel = 0
                ThumbnailEx1.SelectItem(0)
            End If
        Else
            MsgBox(langMusicEditor("Cannot display or save sheet music because the sheet music library cannot be found"), MsgBoxStyle.Critical, langMusicEditor("Missing sheet music library"))
            mbValid = False
        End If
        ' The original colours of lvPage are kept in fcol and bcol on both branches.
        fcol = lvPage.ForeColor
        bcol = lvPage.BackColor
        cbaPDFdpi.Text = "150"
        mbpagedisplayed = False
        mbfirst = True
    End Sub


    Public Sub AddToList() Implements IISongEditorPanel.AddToList

    End Sub

    Public Sub RemoveFromList() Implements IISongEditorPanel.RemoveFromList

    End Sub

    ''' <summary>
    ''' Fills the insert parameters, which must already exist on cmd because they are looked up by
    ''' name. pps is raised to 1 when thumbnails exist.
    ''' </summary>
    Public Sub setAddParams(ByVal cmd As VistaDBCommand) Implements IISongEditorPanel.setAddParams
        With cmd
            If ThumbnailEx1.ItemCount > 0 And pps = 0 Then pps = 1
            .Parameters.Item("@ppsMusic").Value = pps
            .Parameters.Item("@musicKey").Value = mySong.MusicKey
        End With
    End Sub
    ''' <summary>
    ''' Copies the panel state into the cached Song in GlobalVar.curSongs, keyed by the SongID
    ''' string. Images becomes a new PMPart filled from pImages, so later additions to pImages do
    ''' not appear in the cache.
    ''' </summary>
    Public Sub updateMySong() Implements IISongEditorPanel.updateMySong
        If ThumbnailEx1.ItemCount > 0 And pps = 0 Then
            pps = 1
        ElseIf pImages.Count > 0 And pps = 0 Then
            pps = 1
        End If
        With CType(GlobalVar.curSongs.Item(mySong.SongID.ToString), Song)
            .ppsMusic = pps
            .defaultDisplay = intDefaultDisplay
            .PMParts = pPMParts
            .PartID = intuserpart
            .Images = New PMPart
            With CType(GlobalVar.curSongs.Item(mySong.SongID.ToString), Song).Images
                For j = 0 To pImages.Count - 1
                    .Add(pImages.Item(j))
                Next
            End With
        End With

    End Sub
    Public Sub changeIndex() Implements IISongEditorPanel.changeIndex

    End Sub


    ''' <summary>
    ''' The imagectl wraps the viewer control. Area-selection mouse mode is what lets IsRect and the
    ''' crop coordinates work in the crop and import code.
    ''' </summary>
    Private Sub createViewer()
        ' CREATE VIEWER OBJECT AND SETUP DEFAULT PROPERTIES AND EVENTS
        mImageCtl = New imagectl(0, PnlDisplayImg.Height, PnlDisplayImg, 1)
        picViewer = mImageCtl.mypb

        mImageCtl.intExtraWidth = 0
        ' Set the Dock style to fill the entire client area
        picViewer.Dock = DockStyle.Fill
        picViewer.DocumentAlignment = ViewerDocumentAlignment.DocumentAlignmentCenter
        picViewer.MouseMode = ViewerMouseMode.MouseModeAreaSelection
        mImageCtl.AnnotateMe = False
        picViewer.BackColor = Color.Gray

    End Sub

    ''' <summary>
    ''' Clears the recorded action list and its insertion position, and resets the brightness and
    ''' contrast sliders.
    ''' </summary>
    Private Sub resetAllEffects()
        pActions = New Microsoft.VisualBasic.Collection
        mbCropped = False

        resetEffects()
        intAction = 0
        mbChangesApplied = False
    End Sub

    ''' <summary>
    ''' Clears the main viewer and its annotation flag when the image control exists.
    ''' </summary>
    Private Sub CloseImage()
        If (mImageCtl IsNot Nothing) Then
            mImageCtl.clearImage()
            mImageCtl.AnnotLoaded = False
        End If
    End Sub

    Private Sub enableImgProcessing(ByVal bVal As Boolean)
        tsPages.Enabled = bVal
    End Sub

    Private Sub enablePageEdit(ByVal bVal As Boolean)
        toolstripEdit.Enabled = bVal
        toolStripAdjust.Enabled = bVal
        toolstripSave.Enabled = bVal

    End Sub
    Private Sub enablePDFdisplay(ByVal bVal As Boolean)
        mbPDFdisplayed = bVal
        tsPDF.Visible = bVal
        tsbAddSelPDF.Visible = bVal
        ssPDF.Visible = bVal
        tsPDFSelection.Visible = bVal
    End Sub


    Public Sub clearPDFimages()
        If pdfImagectl IsNot Nothing Then
            Try
                pdfImagectl.clearImage()
                pdfImagectl.closePDF()
            Catch ex As Exception
            End Try
        End If
    End Sub

    ''' <summary>
    ''' Releases every GdPicture image handle this panel owns; 0 marks an empty slot, so each slot
    ''' is reset to 0 after release. The undo buffer has 10 slots. Errors are swallowed, but undo
    ''' and redo are disabled either way.
    ''' </summary>
    Public Sub ClearImages()
        Try
            ' clear screen
            CloseImage()
            'clear images
            If ImageID <> 0 Then
                oGdPictureImaging.ReleaseGdPictureImage(ImageID)
            End If
            ImageID = 0
            If clonedImageID <> 0 Then
                oGdPictureImaging.ReleaseGdPictureImage(clonedImageID)
            End If
            clonedImageID = 0
            For i = 0 To 9
                If (arImagesUndo(i) <> 0) Then
                    oGdPictureImaging.ReleaseGdPictureImage(arImagesUndo(i))
                    arImagesUndo(i) = 0
                End If
            Next

        Catch ex As Exception

        End Try
        tsUndo.Enabled = False
        tsRedo.Enabled = False
    End Sub

    ''' <summary>
    ''' Opens the brightness/contrast popup on a clone of the current page. The popup viewer is
    ''' built only on first use and added to SplitContainer3.Panel2. Later calls release the
    ''' previous clone unless it is the image shown in the main viewer.
    ''' </summary>
    Private Sub tsAdjust_Click(sender As Object, e As EventArgs) Handles tsAdjust.Click

        If (pImageCtl IsNot Nothing) Then
            If (clonedImageID <> mImageCtl.ctl_CurrentImage) Then
                oGdPictureImaging.ReleaseGdPictureImage(clonedImageID)
            End If
        Else
            ' CREATE VIEWER OBJECT AND SETUP DEFAULT PROPERTIES AND EVENTS
            pImageCtl = New imagectl
            pImageCtl.intExtraWidth = 0
            picviewerpopupup = pImageCtl.mypb
            With picviewerpopupup
                .Dock = DockStyle.Fill
                .DocumentAlignment = ViewerDocumentAlignment.DocumentAlignmentCenter
                .MouseMode = ViewerMouseMode.MouseModeDefault
                .BackColor = Color.DarkGray
            End With

            SplitContainer3.Panel2.Controls.Add(picviewerpopupup)

        End If
        resetEffects()
        clonedImageID = oGdPictureImaging.CreateClonedGdPictureImage(mImageCtl.ctl_CurrentImage)
        ' A zero clone handle means cloning failed, so the popup is not shown.
        If clonedImageID = 0 Then Exit Sub
        picviewerpopupup.ZoomMode = ViewerZoomMode.ZoomModeFitToViewer
        pImageCtl.displayfromExternalImage(clonedImageID)
        ' Centres the popup, shrinking any dimension that exceeds the panel to the panel's size
        ' and pinning that axis to 0. For example, an 800x600 panel with a 400x300 popup places it
        ' at (200,150).
        If pccAdjust.Height < Me.Height Then
            If pccAdjust.Width < Me.Width Then
                pccAdjust.ShowPopup(New Point((Me.Width - pccAdjust.Width) / 2, (Me.Height - pccAdjust.Height) / 2))
            Else
                pccAdjust.Width = Me.Width
                pccAdjust.ShowPopup(New Point(0, (Me.Height - pccAdjust.Height) / 2))
            End If
        Else
            pccAdjust.Height = Me.Height
            If pccAdjust.Width < Me.Width Then
                pccAdjust.ShowPopup(New Point((Me.Width - pccAdjust.Width) / 2, 0))
            Else
                pccAdjust.Width = Me.Width
                pccAdjust.ShowPopup(Point.Empty)
            End If
        End If
    End Sub


    ''' <summary>
    ''' Commits the previewed clone: the main image is released and replaced by a copy of the clone,
    ''' so the clone can be cleared without losing the result.
    ''' </summary>
    Private Sub btnApply_Click(sender As Object, e As EventArgs) Handles btnApply.Click
        picViewer.ReleaseGdPictureImage(mImageCtl.ctl_CurrentImage)
        Dim tempImageID As Integer = oGdPictureImaging.CreateClonedGdPictureImage(clonedImageID)
        mImageCtl.displayfromExternalImage(tempImageID)
        pImageCtl.clearImage()
        clonedImageID = 0
        pccAdjust.HidePopup()
        SaveGraphicState()
        Select Case tcaMenu.SelectedIndex
            Case 2, 3
                Dim newFX As New ScanAction
                newFX.intActionType = 2 ' adjust brightness/contrast
                newFX.bValue = curBrightness
                newFX.cValue = curContrast
                newFX.applyAction = True
                ' Collection.Add's fourth argument is After, so the action is inserted after
                ' position intAction. For example, with 3 actions and intAction=1 it lands at
                ' position 2; otherwise it is appended.
                If intAction >= 1 And intAction <= pActions.Count Then
                    pActions.Add(newFX, , , intAction)
                Else
                    pActions.Add(newFX)
                End If
                intAction = intAction + 1
            Case Else
        End Select
    End Sub

    ''' <summary>
    ''' A nonzero handle converts to True, so only an existing clone is released before the preview
    ''' is discarded.
    ''' </summary>
    Private Sub tsbCancel_Click(sender As Object, e As EventArgs) Handles tsbCancel.Click
        If clonedImageID Then oGdPictureImaging.ReleaseGdPictureImage(clonedImageID)
        clonedImageID = 0
        pImageCtl.clearImage()
        resetEffects()
        pccAdjust.HidePopup()
        mbFiltersApplied = False
    End Sub

    ''' <summary>
    ''' The previous value is kept in prevContrast before the preview is redrawn with the new one.
    ''' </summary>
    Private Sub tbContrast_Scroll(sender As Object, e As EventArgs) Handles tbContrast.Scroll
        lblcontrast.Text = tbContrast.Value.ToString
        prevContrast = curContrast
        curContrast = tbContrast.Value
        realTimeAdjust()
    End Sub

    ''' <summary>
    ''' The previous value is kept in prevBrightness before the preview is redrawn with the new one.
    ''' </summary>
    Private Sub tbBrightness_Scroll(sender As Object, e As EventArgs) Handles tbBrightness.Scroll
        lblBrightness.Text = tbBrightness.Value.ToString
        prevBrightness = curBrightness
        curBrightness = tbBrightness.Value
        realTimeAdjust()
    End Sub


    ''' <summary>
    ''' Sets sliders, labels and current values back to 0, which realTimeAdjust treats as no change.
    ''' </summary>
    Private Sub resetEffects()
        tbBrightness.Value = 0
        tbContrast.Value = 0
        lblBrightness.Text = "0"
        lblcontrast.Text = "0"
        curContrast = 0
        curBrightness = 0
    End Sub

    ''' <summary>
    ''' Rebuilds the preview from the unmodified current image each time, so slider moves do not
    ''' accumulate. Brightness 10 and then 20 gives 20, not 30. Any error is swallowed so that
    ''' scrolling continues.
    ''' </summary>
    Private Sub realTimeAdjust()
        Try
            If (clonedImageID <> 0) Then oGdPictureImaging.ReleaseGdPictureImage(clonedImageID)
            clonedImageID = oGdPictureImaging.CreateClonedGdPictureImage(mImageCtl.ctl_CurrentImage)
            If (curBrightness <> 0) Then oGdPictureImaging.SetBrightness(clonedImageID, curBrightness)
            If (curContrast <> 0) Then oGdPictureImaging.SetContrast(clonedImageID, curContrast)
            pImageCtl.displayfromExternalImage(clonedImageID)
            Application.DoEvents()
        Catch
        End Try
    End Sub

    ''' <summary>
    ''' Replays the recorded actions in list order on the main image, skipping those whose
    ''' applyAction is False.
    ''' </summary>
    Private Sub adjustimage()

        For i = 1 To pActions.Count
            Dim curaction As ScanAction = CType(pActions.Item(i), ScanAction)
            If curaction.applyAction Then
                curaction.performAction(mImageCtl, picViewer)
            End If
            curaction = Nothing
        Next
    End Sub

    Private Sub tsAutoDeskew_Click(sender As Object, e As EventArgs) Handles tsAutoDeskew.Click
        If picViewer.PageCount = 0 Then Exit Sub
        mImageCtl.AutoDeskewImage()
        Application.DoEvents()
        SaveGraphicState()
        Select Case tcaMenu.SelectedIndex
            Case 2, 3
                Dim newFX As New ScanAction
                newFX.intActionType = 3 ' deskew
                newFX.applyAction = True
                If intAction >= 1 And intAction <= pActions.Count Then
                    pActions.Add(newFX, , , intAction)
                Else
                    pActions.Add(newFX)
                End If
                intAction = intAction + 1
            Case Else
        End Select
    End Sub


    ''' <summary>
    ''' intRotate counts quarter turns across clicks, and the recorded rotateValue is that running
    ''' count: the third click stores 3, not 90.
    ''' </summary>
    Private Sub tsRotate_Click(sender As Object, e As EventArgs) Handles tsRotate.Click
        If picViewer.PageCount = 0 Then Exit Sub
        mImageCtl.imgRotate(90)
        Application.DoEvents()
        intRotate += 1
        SaveGraphicState()
        Select Case tcaMenu.SelectedIndex
            Case 2, 3
                Dim newFX As New ScanAction
                newFX.intActionType = 0 ' rotate
                newFX.rotateValue = intRotate
                newFX.applyAction = True
                If intAction >= 1 And intAction <= pActions.Count Then
                    pActions.Add(newFX, , , intAction)
                Else
                    pActions.Add(newFX)
                End If
                intAction = intAction + 1
            Case Else
        End Select
    End Sub

    Private Sub tsFitScreen_Click(sender As Object, e As EventArgs) Handles tsFitScreen.Click
        If picViewer.PageCount = 0 Then Exit Sub
        picViewer.ZoomMode = GdPicture14.ViewerZoomMode.ZoomModeFitToViewer
    End Sub

    ''' <summary>
    ''' Shows the page at 100% while ignoring its stored resolution.
    ''' </summary>
    Private Sub tsActual_Click(sender As Object, e As EventArgs) Handles tsActual.Click
        If picViewer.PageCount = 0 Then Exit Sub
        picViewer.ZoomMode = GdPicture14.ViewerZoomMode.ZoomMode100
        picViewer.IgnoreDocumentResolution = True
    End Sub

    Private Sub tsZoomIn_Click(sender As Object, e As EventArgs) Handles tsZoomIn.Click
        If picViewer.PageCount = 0 Then Exit Sub
        picViewer.ZoomIN()
    End Sub

    Private Sub tsZoomOut_Click(sender As Object, e As EventArgs) Handles tsZoomOut.Click
        If picViewer.PageCount = 0 Then Exit Sub
        picViewer.ZoomOUT()
    End Sub

    ''' <summary>
    ''' Saves the current viewer image, or the selected area if one exists, as a new PNG and appends
    ''' it as a page. The name combines strType and a timestamp; if that file exists, "_1" is
    ''' appended once, without a further check.
    ''' </summary>
    Private Sub ImportPage(ByVal strType As String)
        Try
            If picViewer.PageCount = 0 Then Exit Sub
            Me.Cursor = System.Windows.Forms.Cursors.WaitCursor

            GlobalVar.fName = "PM5_" & strType & "_" & Format(Now, "yyMMdd_hh_mm_ss")
            If My.Computer.FileSystem.FileExists(GlobalVar.picFolder & "\" & GlobalVar.fName & ".png") Then GlobalVar.fName &= "_1"
            GlobalVar.fName &= ".png"

            ' On tab 3, despeckling runs only when the page is detected as black and white, and
            ' any detection error is ignored.
            If tcaMenu.SelectedIndex = 3 Then
                Try
                    Dim colDetect As GdPictureOutputIntent = oGdPictureImaging.ColorDetection(mImageCtl.ctl_CurrentImage, True, False, False)
                    If colDetect = GdPictureOutputIntent.BlackAndWhite Then
                        Application.DoEvents()
                        oGdPictureImaging.FxBitonalDespeckle(mImageCtl.ctl_CurrentImage)

                    End If
                Catch ex As Exception
                End Try
            End If


            With picViewer
                ' Each pass deletes index 0 so that the remaining annotations shift down until all
                ' are gone. The empty set is then saved to the page before the image is written.
                If .GetAnnotationCount > 0 Then
                    Dim j As Integer = .GetAnnotationCount
                    For i = 1 To j
                        .DeleteAnnotation(0)
                    Next
                    .SaveAnnotationsToPage()
                End If
            End With
            ' On the first selection-based save, the rectangle coordinates are stored and
            ' mbCropped is set, so later saves keep the first stored rectangle.
            If picViewer.IsRect = True Then
                If mbCropped = False Then
                    mbCropped = True
                    picViewer.GetRectCoordinatesOnDocument(rl, rt, rw, rh)
                End If
                mImageCtl.saveImageFromSelection(GlobalVar.picFolder & "\" & GlobalVar.fName)
            Else
                mImageCtl.savePNG(GlobalVar.picFolder & "\" & GlobalVar.fName)
            End If

            addPage(GlobalVar.fName, 0)

        Catch ex As Exception
            Me.Cursor = System.Windows.Forms.Cursors.Default
            GlobalVar.ShowMessageBox(ex.Message, getLangMessage("Error"), "OK", "")
        End Try
        Me.Cursor = System.Windows.Forms.Cursors.Default

    End Sub

    ''' <summary>
    ''' Appends a page to the active part and the thumbnail strip. inti &gt; 0 is a GdPicture image
    ''' handle; 0 means the thumbnail is loaded from strfname in the picture folder.
    ''' </summary>
    Private Sub addPage(ByVal strfname As String, ByVal inti As Integer)
        Try

            ' With no parts yet, a part "Default" with ID 0 and key "0" is created and made
            ' current. The part list is refreshed while mbPartsFirst is False.
            If pPMParts.Count = 0 Then
                ' create default part
                Dim defpart As New PMPart
                With defpart
                    .PartID = 0
                    .PMPartName = "Default"
                    .ImageKey = mySong.EnglishMusicKey
                    .pageStart = 1
                    pPMParts.Add(defpart, "0")
                    intPartID = 0
                    pImages = defpart
                End With
                mbPartsFirst = False
                refreshlbparts()
                mbPartsFirst = True
            End If

            Dim nCurPage As MusicPage

            Dim sITag As String
            Dim imgIdx As Integer
            ' PageNoPart is the page's position within its part, while PageNoImg and PageNoAnnot
            ' take the running total pOrigPageTotal. That total is also stored as the thumbnail
            ' tag.
            pOrigPageTotal += 1
            nCurPage = New MusicPage
            With nCurPage
                .thisImagePath = strfname
                .PageNoPart = pImages.Count + 1
                .PageNoImg = pOrigPageTotal
                .PageNoAnnot = pOrigPageTotal
                .pageAnnotPath = ""
                .pageJumpMark = ""
                .JumpMarkType = 0
                .PartId = intPartID
                pImages.Add(nCurPage)
            End With
            If inti > 0 Then
                ThumbnailEx1.AddItemFromGdPictureImage(inti)
            Else
                ThumbnailEx1.AddItemFromFile(GlobalVar.picFolder & "\" & strfname)
            End If
            If ThumbnailEx1.ItemCount < pImages.Count Then
                Try
                    ThumbnailEx1.Refresh()
                    Application.DoEvents()
                Catch ex As Exception
                End Try
            End If
            imgIdx = ThumbnailEx1.ItemCount - 1

            sITag = pOrigPageTotal.ToString
            ThumbnailEx1.SetItemText(imgIdx, getLangMessage("Page ") & nCurPage.PageNoPart)
            ThumbnailEx1.SetItemTag(imgIdx, sITag)
            ThumbnailEx1.EnsureVisibleItem(imgIdx)
            mbChanged = True
            ' Setting Tag to "changed" is what lets Save call UpdateImages.
            If Tag = "" Then
                Tag = "changed"
            End If
            ' The parent form must be a SongEditor; any other parent makes the cast throw, which
            ' the catch reports.
            CType(Me.ParentForm, SongEditor).chgppsmusic()
            If tcaMenu.SelectedIndex = 0 Then ThumbnailEx1.SelectItem(imgIdx)

        Catch ex As Exception
            GlobalVar.ShowMessageBox(ex.Message, "Error", "OK", "")
        End Try
        Me.Cursor = System.Windows.Forms.Cursors.Default

    End Sub

#Region "Scan Functions"

    Private Sub tsUndo_Click(sender As Object, e As EventArgs) Handles tsUndo.Click
        Undo()
    End Sub

    Private Sub tsRedo_Click(sender As Object, e As EventArgs) Handles tsRedo.Click
        Redo()
    End Sub

#End Region

#Region "Edit Functions"

    ''' <summary>
    ''' Crops only when an area is selected, storing its coordinates first so that a recorded crop
    ''' action can repeat the same rectangle.
    ''' </summary>
    Private Sub tsCrop_Click(sender As Object, e As EventArgs) Handles tsCrop.Click
        If picViewer.PageCount = 0 Then Exit Sub
        If picViewer.IsRect() = True Then
            picViewer.GetRectCoordinatesOnDocument(rl, rt, rw, rh)
            mImageCtl.imgCrop()
            SaveGraphicState()
            Select Case tcaMenu.SelectedIndex
                Case 2, 3
                    Dim newFX As New ScanAction
                    newFX.intActionType = 1 ' crop
                    newFX.rectL = rl
                    newFX.rectT = rt
                    newFX.rectW = rw
                    newFX.rectH = rh
                    newFX.applyAction = True
                    If intAction >= 1 And intAction <= pActions.Count Then
                        pActions.Add(newFX, , , intAction)
                    Else
                        pActions.Add(newFX)
                    End If
                    intAction = intAction + 1
                Case Else
            End Select
            mbCropped = True
        Else
            MessageBox.Show(getLangMessage("No area selected") & "!", getLangMessage("Select a crop area"))
        End If

    End Sub


    ''' <summary>
    ''' The button is disabled during the import so that a second click cannot start another save.
    ''' On tabs 2 and 3, a page is imported only when ImageID is nonzero.
    ''' </summary>
    Private Sub tsAddPage_Click(sender As Object, e As EventArgs) Handles tsAddPage.Click
        Select Case tcaMenu.SelectedIndex
            Case 0
                tsAddPage.Enabled = False
                ImportPage("modify")
                tsAddPage.Enabled = True
            Case 2, 3
                Try
                    If ImageID Then
                        Me.tsAddPage.Enabled = False
                        Me.tsRepeat.Enabled = False
                        ImportPage("scan")
                        Me.tsAddPage.Enabled = True
                        Me.tsRepeat.Enabled = True
                    End If
                Catch ex As Exception
                    GlobalVar.ShowMessageBox(ex.Message, getLangString("Error"), "OK", "")
                End Try
        End Select
    End Sub

    ''' <summary>
    ''' On tab 0 with undo enabled, writes the edited current page to a new PNG and points the
    ''' selected page entry and its thumbnail at it. Nothing happens when the viewer is empty or the
    ''' thumbnail at itemXsel is not selected.
    ''' </summary>
    Public Sub checkSavecurrent()
        If tcaMenu.SelectedIndex = 0 Then
            If tsUndo.Enabled Then
                Try
                    If (picViewer.PageCount = 0) Then Exit Sub
                    If (ThumbnailEx1.GetItemSelectState(itemXsel) = False) Then Exit Sub
                    ' An active selection is cropped before saving, so only the selected area is
                    ' written.
                    If (picViewer.IsRect = True) Then mImageCtl.imgCrop()
                    Dim strfname = ""
                    Dim strbase As String = "PM5_modify_" & Format(Now, "yyMMdd_hh_mm_ss")
                    strfname = strbase & ".png"
                    Dim n As Integer = 0
                    ' Adds a numeric suffix until the name is free. If the base name exists, "_1"
                    ' is tried, then "_2", and so on.
                    Do While My.Computer.FileSystem.FileExists(GlobalVar.picFolder & "\" & strfname)
                        n += 1
                        strfname = strbase & "_" & n & ".png"
                    Loop
                    mImageCtl.savePNG(GlobalVar.picFolder & "\" & strfname)
                    pImages.Item(itemXsel).thisImagePath = strfname
                    ThumbnailEx1.SetItemBitmap(itemXsel, mImageCtl.ctl_CurrentImage)
                    Me.tssFname.Text = strfname
                    mbChanged = True
                    If Me.Tag = "" Then
                        Me.Tag = "changed"
                    End If
                Catch ex As Exception
                    GlobalVar.ShowMessageBox(ex.Message, getLangMessage("Error"), "OK", "")
                End Try
            End If
        End If

    End Sub

    ''' <summary>
    ''' Applies the edits to the selected page only when an image is shown and the thumbnail at
    ''' itemXsel is selected. mbChangesApplied is set only if savepagechanges returns without an
    ''' error.
    ''' </summary>
    Private Sub tsUpdatePage_Click(sender As Object, e As EventArgs) Handles tsUpdatePage.Click
        Try
            If (picViewer.PageCount = 0) Then Exit Sub
            If (ThumbnailEx1.GetItemSelectState(itemXsel) = False) Then Exit Sub
            savepagechanges()
            mbChangesApplied = True
        Catch ex As Exception
            GlobalVar.gMsgResult = GlobalVar.ShowMessageBox(ex.Message, getLangMessage("Error"), "OK", "")
        End Try
    End Sub

#End Region

End Class

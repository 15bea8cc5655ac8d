' Lets the user edit a song's page images and import pages from a PDF file. Selecting a page
' thumbnail loads that image into the editor and records it as the first undo state. Each later
' snapshot goes into a fixed array of cloned image handles indexed by nUndoIDX, which Undo and
' Redo step through. Leaving an edited page can save it as a new timestamped PNG that replaces the
' page's file name in pImages. On the PDF side, opening a file fills a page list, and paging
' re-renders the current page while keeping any selected rectangle. The flags mbmoving, mbPDFfirst
' and pChanged stop event handlers from reacting to changes the code itself makes, and mbChanged
' with Tag "changed" marks unsaved work.
Partial Public Class EditMusic2
    Inherits UserControl

    Implements IISongEditorPanel

    '''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
    ' Page Editing

    '''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
    ' PDF selection

    '''''''''''''''''''''''''''''''''''''''''''''''''''''''
    ' PDF INFO
    '''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''

#Region "Shared Subs Members and Properties"
    ''' <summary>
    ''' Writes the current editor image to a new PNG in picFolder and points the selected page at
    ''' it, so the previous file on disk is left alone. If a rectangle is drawn, the user may first
    ''' crop to it. Names follow PM5_modify_yyMMdd_HH_mm_ss.png, so two saves in the same second
    ''' share a name. On any exception the user sees the message and the steps after the failure do
    ''' not run.
    ''' </summary>
    Private Sub savepagechanges()
        Try
            If Me.picViewer.IsRect Then
                If MsgBox(LanguageStrings.langMusicEditor("Save selected area only?"), MsgBoxStyle.YesNo + MsgBoxStyle.Question, LanguageStrings.langMusicEditor("Choose area to save")) = MsgBoxResult.Yes Then
                    Me.mImageCtl.imgCrop()
                End If
            End If
            Dim pgPath As String = ""

            pgPath = "PM5_modify_" & Format(Now(), "yyMMdd_HH_mm_ss") & ".png"
            mImageCtl.savePNG(GlobalVar.picFolder & "\" & pgPath)

            ' Only the bare file name is stored; EditPage adds the picFolder prefix back when
            ' loading.
            pImages(itemXsel).thisImagePath = pgPath
            ThumbnailEx1.SetItemBitmap(itemXsel, Me.mImageCtl.ctl_CurrentImage)
            tssFname.Text = pgPath
            ' Tag is set only while empty, so a Tag value that is already there is kept.
            mbChanged = True
            If Me.Tag = "" Then Me.Tag = "changed"
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.OkOnly, LanguageStrings.getLangMessage("Error"))
        End Try
    End Sub

    ''' <summary>
    ''' intChg is ignored here, so unlike changepps this never marks the song as changed.
    ''' </summary>
    Public Sub changeDefDisplay(ByVal intDefDisplay As Integer, ByVal intChg As Integer)
        intDefaultDisplay = intDefDisplay
    End Sub

    Public Sub changepps(ByVal intpps As Integer, ByVal intarchive As Integer, ByVal intChg As Integer)
        pps = intpps
        intimgtopage = intarchive
        ' Only intChg = 1 counts as a user edit; any other value just stores the new values.
        If intChg = 1 Then
            mbChanged = True
            If Me.Tag = "" Then Me.Tag = "changed"
        End If

    End Sub

    Public Sub changelanguage(ByVal intLang As Integer)

    End Sub

#End Region

    ''' <summary>
    ''' mbmoving stays set for the whole move so selection events raised by the thumbnail control
    ''' during it skip the "apply changes" prompt.
    ''' </summary>
    Private Sub ThumbnailEx1_ItemMoved(ByVal srcIdx As Integer, ByVal dstIdx As Integer) Handles ThumbnailEx1.ItemMoved
        Me.mbmoving = True
        MovePage(srcIdx, dstIdx)
        Me.mbmoving = False
    End Sub

    ''' <summary>
    ''' Relabels the thumbnails and renumbers PageNoPart only across the range between the two
    ''' indexes, inclusive. Moving 1 to 3 gives step 1, so indexes 1, 2 and 3 become "Page 2", "Page
    ''' 3", "Page 4" with PageNoPart 2, 3, 4. Moving 4 to 1 gives step -1 and relabels indexes 4
    ''' down to 1.
    ''' </summary>
    Private Sub MovePage(ByVal srcIdx As Integer, ByVal dstIdx As Integer)
        If Not srcIdx = dstIdx Then
            Dim i As Integer = 1
            ' The step sign must point from srcIdx toward dstIdx; with the wrong sign both For
            ' loops would run zero times.
            If srcIdx > dstIdx Then
                i = -1
            Else
                i = 1
            End If
            If ThumbnailEx1.ItemCount > 0 Then
                For n As Integer = srcIdx To dstIdx Step i
                    ThumbnailEx1.SetItemText(n, LanguageStrings.getLangMessage("Page ") & (n + 1).ToString)
                Next
            End If

            pImages.Move(srcIdx, dstIdx)
            ' Runs after pImages.Move so each index is numbered by the item now sitting there.
            For n As Integer = srcIdx To dstIdx Step i
                pImages(n).PageNoPart = n + 1
            Next
            mbChanged = True
            If Me.Tag = "" Then Me.Tag = "changed"
        End If
    End Sub

    ''' <summary>
    ''' On deselection, offers to save the page that was being edited. On selection, loads the
    ''' chosen page unless mbFirstMove is set. Exceptions from loading are swallowed, leaving the
    ''' editor as EditPage left it.
    ''' </summary>
    Private Sub ThumbnailEx1_ItemSelectionChanged(ByVal Idx As Integer, ByVal Selected As Boolean) Handles ThumbnailEx1.ItemSelectionChanged
        If Selected = False Then
            ' tsUndo being enabled stands for "edited since load", because SaveGraphicState
            ' enables it only once nUndoIDX is above 0. The prompt is limited to the page-edit tab
            ' (index 0) and is skipped during moves and once changes are applied.
            If Me.itemXsel >= 0 And tsUndo.Enabled = True And tcaMenu.SelectedIndex = 0 And Not mbmoving And Not mbChangesApplied Then
                If GlobalVar.showInfoMessage(LanguageStrings.langMusicEditor("Page has changed.") & vbCrLf & LanguageStrings.langMusicEditor("Apply changes?"), LanguageStrings.langMusicEditor("Apply changes?"), LanguageStrings.getLangString("Yes"), LanguageStrings.getLangString("No")) = Windows.Forms.DialogResult.OK Then
                    Me.savepagechanges()
                End If
            End If
            ' Set after the optional save, because savepagechanges writes through itemXsel.
            Me.itemXsel = -1
            Exit Sub
        End If
        If Not Me.mbFirstMove Then
            If mbPDFdisplayed Then
                ' Handing the viewer back to page editing ends PDF mode.
                mbPDFdisplayed = False
            End If
            Me.itemXsel = Idx
            If Me.itemXsel >= 0 AndAlso itemXsel <= ThumbnailEx1.ItemCount - 1 Then
                Try
                    Me.tssFname.Text = pImages(Me.itemXsel).thisImagePath
                    Me.EditPage()
                Catch ex As Exception
                End Try
            End If

        End If
    End Sub

    ''' <summary>
    ''' Deletes the selected page after confirmation. It then selects the previous page, or the
    ''' first one, or clears the viewer when none remain. Pages from the deleted index onward are
    ''' renumbered: deleting index 2 of 5 selects index 1 and relabels indexes 2 and 3 as "Page 3"
    ''' and "Page 4".
    ''' </summary>
    Private Sub tsbDeletePage_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsbDeletePage.Click
        If Me.itemXsel >= 0 AndAlso itemXsel <= ThumbnailEx1.ItemCount - 1 Then
            Dim Idx As Integer = itemXsel
            Try
                If ThumbnailEx1.GetItemSelectState(itemXsel) Then
                    If GlobalVar.showInfoMessage(LanguageStrings.langMusicEditor("Are you sure you want to remove this page?"), LanguageStrings.getLangMessage("Confirm delete"), LanguageStrings.getLangString("Yes"), LanguageStrings.getLangString("No")) = Windows.Forms.DialogResult.Cancel Then Exit Sub
                    pImages.RemoveAt(itemXsel)
                    ThumbnailEx1.RemoveItem(itemXsel)
                    ' Blocks the save prompt while the selection is moved programmatically off the
                    ' removed page.
                    Me.mbmoving = True
                    If Idx > 0 Then
                        ThumbnailEx1.SelectItem(Idx - 1)
                    Else
                        If ThumbnailEx1.ItemCount > 0 Then
                            ThumbnailEx1.SelectItem(0)
                        Else
                            Me.ClearImages()
                        End If
                    End If
                    Me.mbmoving = False
                    If ThumbnailEx1.ItemCount > 0 Then
                        For n As Integer = Idx To ThumbnailEx1.ItemCount - 1
                            ThumbnailEx1.SetItemText(n, LanguageStrings.getLangMessage("Page ") & (n + 1).ToString)
                            pImages(n).PageNoPart = (n + 1)
                        Next
                    End If

                End If
            Catch ex As Exception
            End Try

            mbChanged = True
            If Me.Tag = "" Then Me.Tag = "changed"
            ' Requires the hosting form to be a SongEditor; this cast sits outside the Try.
            CType(Me.ParentForm, SongEditor).chgppsmusic()
        End If

    End Sub

    ''' <summary>
    ''' Works only on the page-edit tab; from any other tab it just switches to tpEditpage. Clearing
    ''' and resetting come before the load so that the undo snapshot taken afterwards is of the
    ''' plain page image. The annotation XMP file, if named, is read from the Annotations subfolder
    ''' of picFolder.
    ''' </summary>
    Private Sub EditPage()
        If tcaMenu.SelectedIndex = 0 Then
            Try
                Me.enablePDFdisplay(False)
                Me.ClearImages()
                Me.resetAllEffects()

                If ThumbnailEx1.GetItemSelectState(itemXsel) Then
                    ' Reset first so AnnotLoaded ends up True only when this page's annotation
                    ' file was found and loaded.
                    mImageCtl.AnnotLoaded = False
                    mImageCtl.mypb.ZoomMode = GdPicture14.ViewerZoomMode.ZoomModeFitToViewer
                    mImageCtl.displaySingleImage(GlobalVar.picFolder & "\" & pImages(Me.itemXsel).thisImagePath)
                    mImageCtl.mypb.Visible = True
                    mImageCtl.songPageNo = pImages(itemXsel).PageNoAnnot
                    mImageCtl.AnnotPath = pImages(itemXsel).pageAnnotPath
                    If mImageCtl.AnnotPath <> "" Then
                        Dim fname As String = GlobalVar.picFolder & "\Annotations\" & mImageCtl.AnnotPath
                        Try
                            If My.Computer.FileSystem.FileExists(fname) Then

                                mImageCtl.mypb.LoadAnnotationsFromXMP(fname)
                                mImageCtl.AnnotLoaded = True
                            End If

                        Catch
                        End Try
                    End If
                    ' Records the freshly loaded image as an undo state. The undo and update
                    ' buttons are then forced off, so the loaded state counts as the starting
                    ' point rather than as an edit.
                    Me.SaveGraphicState()
                    Me.enablePageEdit(True)
                    tsAddPage.Enabled = True
                    tsUndo.Enabled = False
                    tsUpdatePage.Enabled = False
                Else
                    Me.enablePageEdit(False)
                End If
            Catch ex As Exception
                enablePageEdit(False)
            End Try
            Me.enableImgProcessing(True)
        Else
            Me.tcaMenu.SelectedTab = Me.tpEditpage
        End If
    End Sub

    Private Sub ThumbnailEx1_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles ThumbnailEx1.MouseDown
        ThumbnailEx1.Cursor = Cursors.Hand
    End Sub


    Private Sub ThumbnailEx1_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles ThumbnailEx1.MouseUp
        ThumbnailEx1.Cursor = Cursors.Default
    End Sub

    ''' <summary>
    ''' Pushes a clone of the current image into arImagesUndo, where a slot value of 0 means empty.
    ''' When the array is full, the oldest handle is released and the rest shift down. With
    ''' UNDO_LEVEL 5 and nUndoIDX 4, the push makes 5, slot 0 is released, slots 1–4 move to 0–3,
    ''' the index is clamped to 4 and the clone lands in slot 4.
    ''' </summary>
    Private Sub SaveGraphicState()
        Dim I As Integer

        Me.tsRedo.Enabled = False
        Me.nUndoIDX += 1
        If nUndoIDX > UNDO_LEVEL - 1 Then
            Me.oGdPictureImaging.ReleaseGdPictureImage(arImagesUndo(0))
            For I = 0 To UNDO_LEVEL - 2
                Me.arImagesUndo(I) = Me.arImagesUndo(I + 1)
                Me.nUndoIDX = UNDO_LEVEL - 1
            Next
        Else
            ' A new state invalidates the redo branch, so every later slot is released and zeroed.
            ' Redo relies on that zero to stop.
            For I = nUndoIDX + 1 To UNDO_LEVEL - 1
                ' A non-zero handle converts to True here, so only occupied slots are released.
                If arImagesUndo(I) Then
                    oGdPictureImaging.ReleaseGdPictureImage(arImagesUndo(I))
                    arImagesUndo(I) = 0
                End If
            Next I
        End If
        Me.arImagesUndo(Me.nUndoIDX) = Me.oGdPictureImaging.CreateClonedGdPictureImage(Me.mImageCtl.ctl_CurrentImage)

        If nUndoIDX <= 0 Then
            Me.tsUndo.Enabled = False
            Me.tsUpdatePage.Enabled = False
        Else
            Me.tsUndo.Enabled = True
            Me.tsUpdatePage.Enabled = True
        End If
        ' Marks the page as edited but not yet applied, which re-arms the save prompt in
        ' ItemSelectionChanged.
        mbChangesApplied = False
    End Sub

    ''' <summary>
    ''' Steps back one snapshot without releasing anything, so Redo can return to it. On tabs 2 and
    ''' 3 it also marks the scan action at intAction as not applied and moves intAction back, never
    ''' below 1.
    ''' </summary>
    Private Sub Undo()
        Dim I As Integer
        If nUndoIDX <= 0 Then
            Me.tsUndo.Enabled = False
            Me.tsUpdatePage.Enabled = False
            Exit Sub
        End If
        Try
            I = tcaMenu.SelectedIndex
            If I >= 2 And I <= 3 Then
                If Me.pActions.Count >= intAction And intAction > 0 Then
                    CType(Me.pActions.Item(intAction), ScanAction).applyAction = False
                End If
                If intAction > 1 Then intAction -= 1
            End If
        Catch ex As Exception
        End Try


        Me.nUndoIDX -= 1
        Me.mImageCtl.displayfromExternalImage(Me.arImagesUndo(nUndoIDX))
        Me.tsRedo.Enabled = True
        If Me.nUndoIDX = 0 Then
            Me.tsUndo.Enabled = False
            Me.tsUpdatePage.Enabled = False
        Else
            ' An empty slot just below the index means no further undo is possible, even though
            ' the index is above 0.
            If Me.arImagesUndo(nUndoIDX - 1) = 0 Then
                Me.tsUndo.Enabled = False
                Me.tsUpdatePage.Enabled = False
            Else
                Me.tsUndo.Enabled = True
                Me.tsUpdatePage.Enabled = True
            End If
        End If
    End Sub

    ''' <summary>
    ''' Mirror of Undo: it stops at the last slot or at an empty next slot. It re-applies the scan
    ''' action at intAction and advances intAction, never past pActions.Count.
    ''' </summary>
    Private Sub Redo()
        Dim I As Integer
        If nUndoIDX >= UNDO_LEVEL - 1 Then
            Me.tsRedo.Enabled = False
            Exit Sub
        End If
        If Me.arImagesUndo(nUndoIDX + 1) = 0 Then
            Me.tsRedo.Enabled = False
            Exit Sub
        End If

        Try
            I = tcaMenu.SelectedIndex
            If I >= 2 And I <= 3 Then
                If Me.pActions.Count >= intAction And intAction > 0 Then
                    CType(Me.pActions.Item(intAction), ScanAction).applyAction = True
                End If
                If intAction < pActions.Count Then intAction += 1
            End If
        Catch ex As Exception
        End Try

        Me.nUndoIDX += 1
        Me.mImageCtl.displayfromExternalImage(Me.arImagesUndo(nUndoIDX))
        Me.tsUndo.Enabled = True
        Me.tsUpdatePage.Enabled = True
        If Me.nUndoIDX = UNDO_LEVEL - 1 Then
            Me.tsRedo.Enabled = False
        Else
            If Me.arImagesUndo(nUndoIDX + 1) = 0 Then
                Me.tsRedo.Enabled = False
            Else
                Me.tsRedo.Enabled = True
            End If
        End If
    End Sub

    ''' <summary>
    ''' Opens a PDF into a newly created pdfImagectl after resetting page indexes, clearing the page
    ''' list and deselecting any edited thumbnail. On failure, pdfname is emptied and PDF display is
    ''' disabled. On success, the current page is shown if the PDF has any pages.
    ''' </summary>
    Private Sub BrowseFiles(ByVal strfname As String)

        Dim frmloading As New frmWait

        Try
            With frmloading
                .lblwait.Text = LanguageStrings.getLangMessage("Please wait ...")
                .FormBorderStyle = FormBorderStyle.FixedSingle
                .TopMost = True
                .Left = Me.Width \ 3
                .Top = Me.Height \ 3
                .Show()
            End With
            ' Lets the wait form paint before the blocking open.
            Application.DoEvents()
            Me.Cursor = Cursors.WaitCursor
            Me.tcPDF.Enabled = False
            ' Makes the first showPDFpage call fill the page list and keeps the lvPage handlers
            ' quiet while it does.
            Me.mbPDFfirst = True
            intPDFindex = 0
            intcurrentPage = 0
            Me.ClearImages()
            If itemXsel >= 0 Then
                If ThumbnailEx1.GetItemSelectState(itemXsel) Then
                    ThumbnailEx1.SetItemSelectState(itemXsel, False)
                    itemXsel = -1
                End If
            End If
            mbPDFdisplayed = True
            Me.clearPDFimages()
            pdfImagectl = New imagectl

            Me.lvPage.Items.Clear()

            Me.oGdPictureStatus = Me.pdfImagectl.openPDF(strfname)
            If oGdPictureStatus <> GdPicture14.GdPictureStatus.OK Then
                Me.Cursor = Cursors.Default
                Me.mbPDFfirst = False
                If frmWait.Created Then frmWait.Close()
                Me.enablePDFdisplay(False)
                GlobalVar.showInfoMessage(LanguageStrings.getLangMessage("Error opening ") & strfname, LanguageStrings.getLangMessage("Cannot open file"), "OK", "")
                pdfname = ""
            Else
                pdfname = strfname
                Me.enablePDFdisplay(True)
                If Me.pdfImagectl.oGdPicturePDF.GetPageCount() > 0 Then
                    Me.showPDFpage()
                End If
            End If
            Me.Cursor = Cursors.Default
            If frmloading.Created Then frmloading.Close()
        Catch ex As Exception
            Me.Cursor = Cursors.Default
            If frmloading.Created Then frmloading.Close()
            GlobalVar.gMsgResult = GlobalVar.ShowMessageBox(ex.Message, LanguageStrings.getLangMessage("Error"), "OK", "")
        End Try
        Me.Cursor = Cursors.Default
    End Sub
    ''' <summary>
    ''' Shows a dialog filtered to .pdf; cancelling or getting an empty name returns without
    ''' touching the loaded PDF.
    ''' </summary>
    Private Sub OpenPDF()

        Dim OpenFileDialog1 As New OpenFileDialog
        Try
            Dim mystr As String
            With OpenFileDialog1
                .Filter = "Pdf files(*.pdf)|*.pdf"
                .FilterIndex = 1
                .AddExtension = True
                If .ShowDialog() = Windows.Forms.DialogResult.OK Then
                    mystr = OpenFileDialog1.FileName
                    If mystr = "" Then Exit Sub
                    My.Computer.FileSystem.GetFileInfo(.FileName).Extension.ToLower()

                Else
                    Exit Sub
                End If
            End With
            BrowseFiles(mystr)
        Catch ex As Exception
            GlobalVar.gMsgResult = GlobalVar.ShowMessageBox(ex.Message, "Error", "OK", "")
        End Try
    End Sub
    ''' <summary>
    ''' Adds one "Page n" item per PDF page, starting at 1, so list index i-1 maps to PDF page i.
    ''' </summary>
    Private Sub DisplayPages()

        Dim strpg As String = LanguageStrings.getLangMessage("Page ")
        Dim i As Integer
        Try
            For i = 1 To Me.pdfImagectl.oGdPicturePDF.GetPageCount
                Me.lvPage.Items.Add(strpg & i.ToString)
            Next
        Catch
            Me.mbPDFfirst = False
        End Try
    End Sub

    ''' <summary>
    ''' Puts the drawn rectangle, or else the stored crop area, into rl, rt, rw, rh and returns
    ''' True. The crop area is used only once because mbCropped is cleared. On False the four values
    ''' are left unchanged. Callers keep the result in mbSel so showPDFpage can redraw the same
    ''' rectangle on the next page.
    ''' </summary>
    Private Function AreaSelected() As Boolean
        If Me.picViewer.IsRect Then
            Me.picViewer.GetRectCoordinatesOnDocument(rl, rt, rw, rh)
            Return True
        ElseIf Me.mbCropped Then
            rl = nLeft_c
            rt = nTop_c
            rw = nWidth_c
            rh = nHeight_c
            mbCropped = False
            Return True
        End If
        Return False
    End Function

    ''' <summary>
    ''' Renders the PDF's current page into the editor and syncs the page list to it. The softening
    ''' value is the slider times 10, so 3 passes 30.
    ''' </summary>
    Private Sub showPDFpage()
        Me.enableImgProcessing(False)
        Dim bGrey As Boolean = Me.rbPDFgrey.Checked
        If mbPDFfirst Then
            Me.tcPDF.Enabled = True
            If frmWait.Created Then frmWait.Close()
            DisplayPages()
            mbPDFfirst = False
        End If

        ' A pdpi of 0 means unset; it becomes 150 when nothing is chosen or the combo text is not
        ' a number. Once pdpi is non-zero this block keeps it.
        If pdpi = 0 Then
            If cbaPDFdpi.SelectedIndex < 0 Then
                pdpi = 150
            Else
                Try
                    pdpi = CInt(Me.cbaPDFdpi.Text)
                Catch
                    pdpi = 150
                End Try
            End If
        End If

        intcurrentPage = Me.pdfImagectl.oGdPicturePDF.GetCurrentPage()
        If Me.pdfImagectl.oGdPicturePDF.GetStat = GdPicture14.GdPictureStatus.OK Then
            ImageID = Me.pdfImagectl.ImagefromPDFPage(pdpi, bGrey, Hsoften.Value * 10, intcurrentPage)

            Me.mImageCtl.displayfromExternalImage(ImageID)

            If picViewer.MouseMode <> GdPicture14.ViewerMouseMode.MouseModeAreaSelection Then picViewer.MouseMode = GdPicture14.ViewerMouseMode.MouseModeAreaSelection
            If picViewer.ZoomMode <> GdPicture14.ViewerZoomMode.ZoomModeFitToViewer Then
                picViewer.ZoomMode = GdPicture14.ViewerZoomMode.ZoomModeFitToViewer
            End If
            ' Redraws the rectangle captured before the page change, so the same area stays
            ' selected while paging.
            If mbSel Then
                picViewer.SetRectCoordinatesOnDocument(rl, rt, rw, rh)
            End If
            Try
                ' Set while the list selection is changed in code so lvPage_SelectedIndexChanged
                ' does not navigate again.
                mbPDFfirst = True
                Me.lvPage.SelectedItems.Clear()
                Me.lvPage.Items(intcurrentPage - 1).Selected = True
                Me.lvPage.Items(intcurrentPage - 1).EnsureVisible()
            Catch ex As Exception
            End Try
            mbPDFfirst = False
        End If
    End Sub

    ''' <summary>
    ''' Shows the current PDF page, rendered with the user's colour settings, in a modal Preview
    ''' window. The page is cropped first if an area is selected. Unlike showPDFpage, the dpi is
    ''' re-read from the combo on every call. The dialog is disposed in Finally, and the rendered
    ''' image is released afterwards.
    ''' </summary>
    Private Sub PreviewFS()
        Dim oimage As Integer = 0
        Dim p As New Preview
        If Me.AreaSelected Then mbSel = True Else mbSel = False
        Try
            If Not IsNothing(Me.pdfImagectl.oGdPicturePDF) Then
                intcurrentPage = Me.pdfImagectl.oGdPicturePDF.GetCurrentPage()
                If Me.pdfImagectl.oGdPicturePDF.GetStat <> GdPicture14.GdPictureStatus.OK Then Exit Sub
                If cbaPDFdpi.SelectedIndex < 0 Then
                    pdpi = 150
                Else
                    Try
                        pdpi = CInt(Me.cbaPDFdpi.Text)
                    Catch
                        pdpi = 150
                    End Try
                End If


                With p
                    .pViewer = New imagectl(0, Me.Height, .PnlDisplay.Panel1, 1)
                    .pViewer.intExtraWidth = 0
                    .pViewer.mypb.Dock = DockStyle.Fill
                    .pViewer.mypb.DocumentAlignment = GdPicture14.ViewerDocumentAlignment.DocumentAlignmentMiddleCenter
                    .pViewer.mypb.MouseMode = GdPicture14.ViewerMouseMode.MouseModeDefault
                    .pViewer.mypb.BackColor = Color.White
                    .PnlDisplay.Panel2Collapsed = True
                    Dim bGrey As Boolean = Me.rbPDFgrey.Checked
                    oimage = Me.pdfImagectl.returnImageFromPDF(pdpi, bGrey, Me.Hsoften.Value * 10, intcurrentPage, GlobalVar.CurrentUser.ColThreshold, GlobalVar.CurrentUser.userRTFColour.BackColour, GlobalVar.CurrentUser.userRTFColour.Textcol, GlobalVar.CurrentUser.MusicColour)
                    ' 0 means rendering produced no image, so cropping and display are skipped.
                    If mbSel And oimage <> 0 Then
                        Me.oGdPictureImaging.Crop(oimage, rl, rt, rw, rh)
                        Application.DoEvents()
                    End If
                    If oimage <> 0 Then
                        .pViewer.ctl_CurrentImage = oimage

                        .Owner = Me.ParentForm

                        .ShowDialog()
                    End If
                End With
            End If
        Catch ex As Exception
            GlobalVar.gMsgResult = GlobalVar.ShowMessageBox(ex.Message, "Error", "OK", "")
        Finally
            p.Dispose()
        End Try
        If oimage <> 0 Then
            Try
                Me.oGdPictureImaging.ReleaseGdPictureImage(oimage)
            Catch
            End Try
        End If
    End Sub

    ''' <summary>
    ''' Captures the selected area before changing pages so showPDFpage can restore it.
    ''' </summary>
    Private Sub tsbFirst_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsbFirst.Click
        If Me.pdfImagectl.oGdPicturePDF.GetCurrentPage > 1 Then
            mbSel = AreaSelected()
            Me.pdfImagectl.oGdPicturePDF.SelectPage(1)
            showPDFpage()
        End If
    End Sub

    Private Sub tsbLast_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsbLast.Click
        ' Does nothing when already on the last page.
        If Me.pdfImagectl.oGdPicturePDF.GetCurrentPage < Me.pdfImagectl.oGdPicturePDF.GetPageCount Then
            mbSel = AreaSelected()
            Me.pdfImagectl.oGdPicturePDF.SelectPage(Me.pdfImagectl.oGdPicturePDF.GetPageCount)
            showPDFpage()
        End If
    End Sub

    Private Sub tsbNext_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsbNext.Click
        intcurrentPage = Me.pdfImagectl.oGdPicturePDF.GetCurrentPage()
        ' GetStat reports whether the GetCurrentPage call just made succeeded.
        If Me.pdfImagectl.oGdPicturePDF.GetStat = GdPicture14.GdPictureStatus.OK Then
            If intcurrentPage < Me.pdfImagectl.oGdPicturePDF.GetPageCount Then
                intcurrentPage += 1
                mbSel = AreaSelected()
                Me.pdfImagectl.oGdPicturePDF.SelectPage(intcurrentPage)
                showPDFpage()
            End If
        End If
    End Sub

    Private Sub tsbPrev_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsbPrev.Click
        intcurrentPage = Me.pdfImagectl.oGdPicturePDF.GetCurrentPage()
        If Me.pdfImagectl.oGdPicturePDF.GetStat = GdPicture14.GdPictureStatus.OK Then
            ' Page 1 is the lower bound, so Prev does nothing on the first page.
            If intcurrentPage > 1 Then
                intcurrentPage -= 1
                mbSel = AreaSelected()
                Me.pdfImagectl.oGdPicturePDF.SelectPage(intcurrentPage)
                showPDFpage()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Skipped when every item is already checked. pChanged makes lvPage_ItemChecked ignore each
    ''' box as it is checked, so the selection does not jump through every page.
    ''' </summary>
    Private Sub tsbSelAll_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsbSelAllPages.Click
        If Me.lvPage.Items.Count Then
            If Me.lvPage.CheckedItems.Count <> Me.lvPage.Items.Count Then
                Try
                    Me.pChanged = True
                    For i As Integer = 0 To Me.lvPage.Items.Count - 1
                        Me.lvPage.Items.Item(i).Checked = True
                    Next
                    Me.pChanged = False
                Catch
                End Try
            End If
        End If
    End Sub

    ''' <summary>
    ''' Same suppression as Select All, so unchecking never changes the shown page.
    ''' </summary>
    Private Sub tsbClearAll_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsbClearAllPages.Click
        If Me.lvPage.Items.Count Then
            Try
                Me.pChanged = True
                For i As Integer = 0 To Me.lvPage.Items.Count - 1
                    Me.lvPage.Items.Item(i).Checked = False
                Next
                Me.pChanged = False
            Catch
            End Try
        End If
    End Sub

    ''' <summary>
    ''' Selects the list item for intPDFindex, resetting it to 0 when it is past the end.
    ''' intcurrentPage is zeroed first: if selecting the item made lvPage_SelectedIndexChanged
    ''' navigate, it is non-zero afterwards, and otherwise this method selects and shows the page
    ''' itself. Index 2 maps to page 3.
    ''' </summary>
    Private Sub checkPDFselection()
        If Me.lvPage.Items.Count - 1 < intPDFindex Then intPDFindex = 0
        Me.lvPage.SelectedItems.Clear()
        Me.intcurrentPage = Nothing
        Me.lvPage.Items(intPDFindex).Selected = True
        Try
            If Me.intcurrentPage = Nothing Then
                Me.intcurrentPage = intPDFindex + 1
                If Me.intcurrentPage <> Me.pdfImagectl.oGdPicturePDF.GetCurrentPage() Then
                    Me.pdfImagectl.oGdPicturePDF.SelectPage(Me.intcurrentPage)
                    Me.showPDFpage()
                End If
            End If
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' True shows the item highlighted in white on blue; False restores the stored fcol and bcol
    ''' colours.
    ''' </summary>
    Private Sub pageselcols(ByVal bVal As Boolean, ByVal lv As ListViewItem)
        If bVal Then
            lv.ForeColor = Color.White
            lv.BackColor = Color.Blue
        Else
            lv.ForeColor = fcol
            lv.BackColor = bcol
        End If
    End Sub

    ''' <summary>
    ''' Ignored during bulk checking and while the list is being filled. Checking an item selects
    ''' it, and the selection then navigates; unchecking does nothing.
    ''' </summary>
    Private Sub lvPage_ItemChecked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.ItemCheckedEventArgs) Handles lvPage.ItemChecked
        If pChanged Or mbPDFfirst Then Exit Sub

        Try
            If e.Item.Checked Then
                Me.lvPage.SelectedItems.Clear()
                Me.lvPage.Items.Item(e.Item.Index).Selected = True
                intPDFindex = e.Item.Index
            End If
        Catch

        End Try
    End Sub



    ''' <summary>
    ''' Reacts only to a single selected item. It converts the 0-based list index to a 1-based page
    ''' and re-renders only when that page differs from the PDF's current page.
    ''' </summary>
    Private Sub lvPage_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lvPage.SelectedIndexChanged
        If Me.mbPDFfirst Then Exit Sub
        Try
            If Me.lvPage.SelectedItems.Count = 1 Then
                mbSel = AreaSelected()
                intcurrentPage = Me.lvPage.SelectedItems(0).Index + 1
                If intcurrentPage <> Me.pdfImagectl.oGdPicturePDF.GetCurrentPage() Then
                    Me.pdfImagectl.oGdPicturePDF.SelectPage(intcurrentPage)
                    Me.showPDFpage()
                End If
            End If
        Catch
        End Try
    End Sub

    Private Sub tsbSelCurrent_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsbSelCurrentPage.Click
        If Me.lvPage.Items.Count Then
            Try
                intcurrentPage = Me.pdfImagectl.oGdPicturePDF.GetCurrentPage()
                If pdfImagectl.oGdPicturePDF.GetStat <> GdPicture14.GdPictureStatus.OK Then
                    pChanged = False : Exit Sub
                End If

                ' pChanged keeps lvPage_ItemChecked from reselecting the item and navigating while
                ' the box is checked here.
                If Not Me.lvPage.Items.Item(intcurrentPage - 1).Checked Then
                    Me.pChanged = True
                    Me.lvPage.Items.Item(intcurrentPage - 1).Checked = True
                    Me.pChanged = False
                End If
            Catch
            End Try
        End If
    End Sub

End Class

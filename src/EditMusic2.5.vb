' Part of the EditMusic2 user control that brings page images into the editor from a PDF, a TWAIN
' or WIA scanner, or a webcam. A PDF import runs on a BackgroundWorker: the add-selection click
' builds the checkInd list of checked pages. DoWork renders, crops, resizes and saves each page as
' a PNG and attaches a small thumbnail clone. ProgressChanged, which runs on the UI thread, passes
' each finished page to addPage in order, and RunWorkerCompleted restores the UI and shows any
' collected errors. For scanning, one combo box lists either TWAIN or WIA sources, with a
' remembered index for each mode; getScanImage opens the chosen source, acquires into ImageID and
' shows the result. The tab-change handler moves the shared pnlEdit panel onto the active tab and
' sets up the toolbar for that source.
Option Strict Off
Option Explicit On
Imports System.ComponentModel
Imports GdPicture14

Partial Public Class EditMusic2
    Inherits System.Windows.Forms.UserControl
    Implements IISongEditorPanel

    ''' <summary>
    ''' Starts a background import of the checked PDF pages. It captures every setting the worker
    ''' needs (selection rectangle use, DPI, grey mode) into fields before the worker starts,
    ''' because DoWork reads those fields instead of the controls.
    ''' </summary>
    Private Sub tsAddSel_Click(sender As Object, e As EventArgs) Handles tsbAddSelPDF.Click
        Dim intSel As Integer
        ' A second click while an import is still running is ignored, so checkInd and the progress
        ' counters are never reset under a running worker.
        If Not BackgroundWorker1 Is Nothing Then
            If BackgroundWorker1.IsBusy Then Exit Sub
        End If
        If Not pdfImagectl.oGdPicturePDF Is Nothing Then
            intSel = pdfImagectl.oGdPicturePDF.GetPageCount
            ' A failed load status or a document with zero pages stops the import before any page
            ' list is built.
            If pdfImagectl.oGdPicturePDF.GetStat <> GdPictureStatus.OK Or intSel = 0 Then
                showInfoMessage(LanguageStrings.getLangMessage("Cannot add - error loading file"), LanguageStrings.getLangMessage("Error"), "OK", "")
                Exit Sub
            End If
            ' With a single-page document and nothing checked, that page is checked automatically,
            ' so a one-page PDF imports without the user ticking a box.
            If lvPage.CheckedIndices.Count = 0 And lvPage.Items.Count = 1 Then
                lvPage.Items(0).Checked = True
            End If

            ' Each entry records the zero-based list index of a checked page. pageImageID stays 0
            ' and pageFileName stays empty until DoWork fills them in, and ProgressChanged treats
            ' a 0 ID as a failed page.
            checkInd = New Collection
            For Each intChecked As Integer In lvPage.CheckedIndices
                Dim pagesob As New pagescollection
                pagesob.selPageIndex = intChecked
                pagesob.pageImageID = 0
                pagesob.pageFileName = ""
                checkInd.Add(pagesob)
            Next

            If checkInd.Count = 0 Then
                MsgBox(LanguageStrings.langMusicEditor("Please check the boxes of the page/s you want to import"), MsgBoxStyle.Information, LanguageStrings.langMusicEditor("No pages selected"))
                Exit Sub
            End If
            errMessage = ""

            '****************************************************************************************
            ' Create a new Background worker
            '****************************************************************************************

            picwidth = picViewer.PageWidth
            ' The viewer's page size is the reference for scaling the selection rectangle.
            ' Cropping is used only when an area is selected and both sizes are positive, which
            ' keeps DoWork from dividing by zero.
            picheight = picViewer.PageHeight
            If AreaSelected() And picwidth > 0 And picheight > 0 Then
                mbSel = True
            Else
                mbSel = False
            End If
            ' With no DPI chosen, or text that CInt cannot convert, the render falls back to 150
            ' DPI.
            If cbaPDFdpi.SelectedIndex < 0 Then
                pdpi = 150
            Else
                Try
                    pdpi = CInt(cbaPDFdpi.Text)
                Catch
                    pdpi = 150
                End Try
            End If
            If rbPDFgrey.Checked Then
                mbPDFgrey = True
            Else
                mbPDFgrey = False
            End If

            ' A fresh worker is created for every import. Reporting progress drives the per-page
            ' hand-off to the UI thread, and cancellation support lets btnCancel stop the loop
            ' between pages.
            mbStop = True
            strMessage = ""

            BackgroundWorker1 = New System.ComponentModel.BackgroundWorker
            With BackgroundWorker1
                .WorkerReportsProgress = True
                .WorkerSupportsCancellation = True
            End With

            ' drvCount is fixed here and used for the "page X of Y" label and for
            ' GoBackgroundWorker's choice of whether to show the cancel button. For that reason it
            ' must be set before GoBackgroundWorker(True).
            drvCount = checkInd.Count

            Me.Cursor = Cursors.WaitCursor
            GoBackgroundWorker(True)
            lblOperation.Text = ""
            pbProcess.Value = 0
            intPerc = 0
            dblPerc = 0
            mbCancelled = False
            ' intPageNo is the 1-based position of the next page ProgressChanged will pull from
            ' checkInd. It must start at 1 to match the order in which DoWork reports.
            intPageNo = 1
            lblsongs.Text = "Importing page " & intPageNo.ToString & " of " & drvCount
            '****************************************************************************************
            ' Start the background worker
            '****************************************************************************************
            BackgroundWorker1.RunWorkerAsync(drvCount)
        End If
    End Sub

    ''' <summary>
    ''' Runs off the UI thread and processes checkInd in order, one page per iteration. It always
    ''' reports exactly one progress step per page, so ProgressChanged can pair each report with the
    ''' next collection entry. Errors are collected into strMessage instead of being shown here.
    ''' </summary>
    Private Sub BackgroundWorker1_DoWork(ByVal sender As Object, ByVal e As System.ComponentModel.DoWorkEventArgs) Handles BackgroundWorker1.DoWork
        fnameTime = ""
        fName = "_PM5_pdf"
        Dim mSelIndex As Integer
        Dim bCtrlName As Boolean = True
        Dim handleFile As Integer
        Try

            Dim counter As Integer = 0
            For Each drv As EditMusic2.pagescollection In checkInd
                ' Cancellation is checked only at the start of each page, so the page in progress
                ' is always finished first. By then the previous page's image has already been
                ' released.
                If BackgroundWorker1.CancellationPending Then
                    Exit Sub
                End If
                bCtrlName = True
                ' Builds a file name that does not yet exist in picFolder from the current time
                ' and a counter. The counter is not reset between pages, so names in one import
                ' keep rising, for example "..._1_PM5_pdf", then "..._2_PM5_pdf".
                While bCtrlName
                    counter = counter + 1
                    fnameTime = Format(Now, "yyMMdd_hh_mm_ss") & "_" & counter.ToString & fName
                    If Not My.Computer.FileSystem.FileExists(picFolder & "\" & fnameTime & ".png") Then
                        bCtrlName = False
                    End If
                End While

                fnameTime = fnameTime & ".png"
                mSelIndex = drv.selPageIndex
                ' The list index is zero-based and the render call gets mSelIndex + 1, so the
                ' first list item renders as PDF page 1.
                handleFile = pdfImagectl.returnImageFromPDF(pdpi, mbPDFgrey, Hsoften.Value * 10, mSelIndex + 1, CurrentUser.ColThreshold, Color.White, Color.Black, False)
                If mbSel And handleFile <> 0 Then
                    ' The selection rectangle (rl, rt, rw, rh) is in viewer page units and is
                    ' scaled to the rendered bitmap. For example, a 1275-pixel-wide render shown
                    ' in an 850-wide viewer page gives a ratio of 1.5, so a left edge of 100
                    ' becomes pixel 150.
                    iwratio = oGdPictureImaging.GetWidth(handleFile) / picwidth
                    ilratio = oGdPictureImaging.GetHeight(handleFile) / picheight
                    oGdPictureImaging.Crop(handleFile, CInt(rl * iwratio), CInt(rt * ilratio), CInt(rw * iwratio), CInt(rh * ilratio))
                End If
                Application.DoEvents()
                If handleFile <> 0 Then
                    Try
                        Dim hght, wdth As Integer
                        hght = oGdPictureImaging.GetHeight(handleFile)
                        wdth = oGdPictureImaging.GetWidth(handleFile)
                        ' Only the longer side is limited to 2560 pixels, with the aspect ratio
                        ' kept. For example, a 2550x3300 portrait render becomes about 1978x2560.
                        ' A square image matches neither test and is saved at full size.
                        If hght > wdth Then
                            If hght > 2560 Then
                                oGdPictureImaging.ResizeHeightRatio(handleFile, 2560, System.Drawing.Drawing2D.InterpolationMode.HighQualityBicubic)
                            End If
                        End If
                        If wdth > hght Then
                            If wdth > 2560 Then
                                oGdPictureImaging.ResizeWidthRatio(handleFile, 2560, System.Drawing.Drawing2D.InterpolationMode.HighQualityBicubic)
                            End If
                        End If
                        ' The full-size PNG goes to disk, and a separate clone shrunk to 100
                        ' pixels wide travels with the entry as its thumbnail. ProgressChanged
                        ' later releases that clone.
                        oGdPictureImaging.SaveAsPNG(handleFile, picFolder & "\" & fnameTime)
                        drv.pageFileName = fnameTime
                        clonedImageID = oGdPictureImaging.CreateClonedGdPictureImage(handleFile)
                        oGdPictureImaging.ResizeWidthRatio(clonedImageID, 100, Drawing2D.InterpolationMode.Low)
                        drv.pageImageID = clonedImageID
                        ' Clearing the shared field means RunWorkerCompleted will not release a
                        ' thumbnail that now belongs to the collection entry.
                        clonedImageID = 0
                    Catch ex As Exception
                        ' A failure on one page is recorded and the loop continues. That entry
                        ' keeps pageImageID 0, so ProgressChanged reports it as not added.
                        strRTBmessage = ex.Message & vbCrLf
                        AddtoMessage()
                    End Try
                End If
                ' The full-size render is released every iteration and handleFile is reset to 0.
                ' Because of this, the release after the loop only runs when an exception skipped
                ' this step.
                If handleFile <> 0 Then
                    Try
                        oGdPictureImaging.ReleaseGdPictureImage(handleFile)
                        handleFile = 0
                    Catch
                    End Try
                End If
                If intPageNo >= 1 Then
                    ' Progress is accumulated as a Double so rounding does not drift. With 3 pages
                    ' the values are 33.33, 66.67 and 100, which report as 33, 67 and 100. The cap
                    ' keeps the ProgressBar value within 0 to 100.
                    dblPerc = dblPerc + 100 / checkInd.Count
                    intPerc = CInt(dblPerc)
                End If
                If intPerc > 100 Then intPerc = 100
                BackgroundWorker1.ReportProgress(intPerc)
            Next


        Catch ex As Exception
            strRTBmessage = ex.Message & vbCrLf
            AddtoMessage()
        End Try
        If handleFile <> 0 Then
            Try
                oGdPictureImaging.ReleaseGdPictureImage(handleFile)
            Catch
            End Try
        End If
    End Sub
    ''' <summary>
    ''' Runs on the UI thread once per reported page. It takes entry intPageNo (a 1-based Collection
    ''' index) as the page DoWork just finished, adds it to the song through addPage, then frees its
    ''' thumbnail. Any exception here is swallowed, so one bad page does not stop the later ones.
    ''' </summary>
    Private Sub BackgroundWorker1_ProgressChanged(ByVal sender As Object, ByVal e As System.ComponentModel.ProgressChangedEventArgs) Handles BackgroundWorker1.ProgressChanged
        pbProcess.Value = e.ProgressPercentage
        Try
            If intPageNo <= checkInd.Count Then
                Dim pgCollection As EditMusic2.pagescollection
                pgCollection = checkInd(intPageNo)
                If pgCollection.pageImageID <> 0 Then
                    addPage(pgCollection.pageFileName, pgCollection.pageImageID)
                    oGdPictureImaging.ReleaseGdPictureImage(pgCollection.pageImageID)
                Else
                    strRTBmessage = "Unable to add page " & intPageNo & vbCrLf
                    AddtoMessage()
                End If
            End If
        Catch ex As Exception
        End Try
        ' intPageNo advances even when the page failed or threw, which keeps it aligned with
        ' DoWork's one-report-per-page order.
        intPageNo += 1
        If BackgroundWorker1.CancellationPending Then
            lblOperation.Text = LanguageStrings.getLangMessage("Cancellation pending .. please wait")
        Else
            lblOperation.Text = ""
            If intPageNo <= drvCount Then
                lblsongs.Text = "Importing page " & intPageNo.ToString & " of " & drvCount
            End If
        End If
    End Sub
    ''' <summary>
    ''' Runs on the UI thread after DoWork ends normally, by cancellation, or by exception. It
    ''' re-enables the UI, shows the accumulated error text in the report dialog if there is any,
    ''' and then clears the message and page list for the next import.
    ''' </summary>
    Private Sub BackgroundWorker1_RunWorkerCompleted(ByVal sender As Object, ByVal e As System.ComponentModel.RunWorkerCompletedEventArgs) Handles BackgroundWorker1.RunWorkerCompleted
        lblOperation.Text = ""
        pbProcess.Value = 0
        GoBackgroundWorker(False)
        Me.Cursor = Cursors.Default
        If strMessage <> "" Then
            pdfReport.rtbReport.Text = strMessage
            pdfReport.ShowDialog()
        End If

        mbCancelled = False
        strMessage = ""
        checkInd.Clear()
        ' Releases a cloned thumbnail only if DoWork was interrupted between cloning it and
        ' handing it to the collection entry.
        If clonedImageID <> 0 Then
            oGdPictureImaging.ReleaseGdPictureImage(clonedImageID)
        End If
        clonedImageID = 0
    End Sub
    ''' <summary>
    ''' Locks or unlocks the UI for a background import. The main toolbar and the tab control are
    ''' disabled while bVal is True, and the progress panel is centred over the control.
    ''' </summary>
    Private Sub GoBackgroundWorker(ByVal bVal As Boolean)
        MDIMain.ToolStripMain.Enabled = Not bVal
        tcaMenu.Enabled = Not bVal
        If bVal Then
            Try
                pnlProgess.Left = (Me.Width - pnlProgess.Width) \ 2
                pnlProgess.Top = (Me.Height - pnlProgess.Height) \ 2

            Catch ex As Exception

            End Try
        End If

        pnlProgess.Visible = bVal
        pnlProgess.Enabled = bVal
        If bVal Then pbProcess.Visible = bVal
        If bVal Then btnCancel.Visible = True
        If bVal Then
            ' The cancel button is hidden for a one-page import, because cancellation is only
            ' checked between pages and would have no effect.
            If drvCount = 1 Then
                btnCancel.Visible = False
            Else
                btnCancel.Visible = True
            End If
        End If
    End Sub
    ''' <summary>
    ''' Appends strRTBmessage to the running report, separating entries with a line break. The first
    ''' entry is taken as it is, so the report never starts with a blank line.
    ''' </summary>
    Private Sub AddtoMessage()
        If strMessage = "" Then
            strMessage = strRTBmessage
        Else
            strMessage = strMessage & vbCrLf & strRTBmessage
        End If
    End Sub

    ''' <summary>
    ''' Only requests cancellation. DoWork stops at the start of the next page, and
    ''' RunWorkerCompleted still runs afterwards.
    ''' </summary>
    Private Sub btnCancel_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles btnCancel.Click
        If BackgroundWorker1.IsBusy Then
            BackgroundWorker1.CancelAsync()
        End If
    End Sub

    Private Sub btnPreview_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles btnPreview.Click
        PreviewFS()
    End Sub

    Private Sub Hsoften_ValueChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Hsoften.ValueChanged
        lblSoften.Text = Hsoften.Value.ToString
    End Sub
    Private Sub rbPDFgrey_CheckChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles rbPDFgrey.CheckedChanged
        gbGrey.Enabled = rbPDFgrey.Checked
        lblSoften.Enabled = rbPDFgrey.Checked
    End Sub
    ''' <summary>
    ''' When the user draws a selection on a displayed PDF page, that page's list item is checked,
    ''' so the page is included in the next import. GetCurrentPage is 1-based while list items are
    ''' 0-based, hence the -1.
    ''' </summary>
    Private Sub picViewer_RectEditedByUser() Handles picViewer.RectEditedByUser
        If mbPDFdisplayed Then
            If lvPage.Items.Count = 0 Then
                Exit Sub
            End If
            Try
                intcurrentPage = pdfImagectl.oGdPicturePDF.GetCurrentPage
                If pdfImagectl.oGdPicturePDF.GetStat <> GdPictureStatus.OK Then
                    ' pChanged is True only while this code sets the item's Checked state, and it
                    ' is False on every exit path.
                    pChanged = False
                    Exit Sub
                End If
                If lvPage.Items(intcurrentPage - 1).Checked Then
                    Exit Sub
                Else
                    pChanged = True
                    lvPage.Items(intcurrentPage - 1).Checked = True
                    pChanged = False
                End If
            Catch

            End Try
        End If
    End Sub

    Private Sub tsOpen_Click(eventSender As Object, eventArgs As EventArgs) Handles tsOpen.Click
        OpenPDF()
    End Sub

    ''' <summary>
    ''' Resets effects, hides adjustments, turns off the PDF display and stops any camera before
    ''' setting up the newly selected tab. Errors from stopping a camera that is not running are
    ''' ignored.
    ''' </summary>
    Private Sub tcaMenu_SelectedIndexChanged(eventSender As Object, eventArgs As EventArgs) Handles tcaMenu.SelectedIndexChanged
        resetAllEffects()
        pccAdjust.Hide()
        enablePDFdisplay(False)
        Try
            StopCamera()
        Catch ex As Exception
        End Try
        Select Case tcaMenu.SelectedIndex
            Case 0
                ' pnlEdit is one shared panel. Adding it to another tab's Controls moves it there,
                ' because a WinForms control has only one parent.
                tcaMenu.TabPages(0).Controls.Add(pnlEdit)
                pnlEdit.Dock = DockStyle.Fill
                tsScan.Visible = False
                tsRepeat.Visible = False
                tsUpdatePage.Visible = True
                resizeTab()
                EditPage()
            Case 1 'PDF
                tssFname.Text = ""
                ' Any selected thumbnail is deselected, and the image area is cleared when leaving
                ' the edit tab, so a scanned or captured image is not confused with an existing
                ' page.
                If itemXsel >= 0 Then
                    If ThumbnailEx1.GetItemSelectState(itemXsel) Then ThumbnailEx1.SetItemSelectState(itemXsel, False)
                End If
                enablePageEdit(False)
                ClearImages()
                ' The PDF view is only re-enabled if a document's pages are already listed.
                If lvPage.Items.Count <> 0 Then
                    enablePDFdisplay(True)
                    checkPDFselection()
                End If

            Case 2 ' Twain or WIA scanner
                tssFname.Text = ""
                tcaMenu.TabPages(2).Controls.Add(pnlEdit)
                pnlEdit.Dock = DockStyle.Fill
                ' Index 0 in the z-order is docked last, so the Fill-docked panel takes the space
                ' left over by the tab's other docked controls.
                tcaMenu.TabPages(2).Controls.SetChildIndex(pnlEdit, 0)

                If itemXsel >= 0 Then
                    If ThumbnailEx1.GetItemSelectState(itemXsel) Then ThumbnailEx1.SetItemSelectState(itemXsel, False)
                End If
                ClearImages()
                enablePageEdit(False)
                tsUpdatePage.Visible = False
                tsRepeat.Visible = True
                tsScan.Visible = True
                toolstripSave.Enabled = True
                tsAddPage.Enabled = False
                tsRepeat.Enabled = False
                ' TWAIN sources are enumerated only when the combo does not already hold them. The
                ' WIA list is rebuilt every time this tab opens with WIA selected.
                If Not mbAddedTwain And rbTwain.Checked Then
                    DisplayTwainDevices()
                End If
                If rbWIA.Checked Then
                    DisplayWIADevices()
                End If
                If cbaTwain.SelectedIndex >= 0 Then
                    tsScan.Enabled = True
                Else
                    tsScan.Enabled = False
                End If
                resizeTab()
            Case 3 ' Webcam
                tssFname.Text = ""
                tcaMenu.TabPages(3).Controls.Add(pnlEdit)
                pnlEdit.Dock = DockStyle.Fill
                tcaMenu.TabPages(3).Controls.SetChildIndex(pnlEdit, 0)
                If itemXsel >= 0 Then
                    If ThumbnailEx1.GetItemSelectState(itemXsel) Then ThumbnailEx1.SetItemSelectState(itemXsel, False)
                End If
                ClearImages()
                enablePageEdit(False)
                tsUpdatePage.Visible = False
                tsRepeat.Visible = True
                tsScan.Visible = True
                toolstripSave.Enabled = True
                tsAddPage.Enabled = False
                tsRepeat.Enabled = False
                ' The webcam stream control is created once, and only if at least one camera is
                ' listed. After that it stays in pviewer across tab changes.
                If StreamControl1 Is Nothing Then
                    If cbWebCam.Items.Count > 0 Then
                        StreamControl1 = New WebEye.StreamControl.WinForms.StreamControl
                        With StreamControl1
                            .PreserveStreamAspectRatio = True
                            .BackColor = Color.Black
                        End With

                        pviewer.Controls.Add(StreamControl1)
                        lblNA.Visible = False
                        StreamControl1.Dock = DockStyle.Fill
                        intpViewerHeight = 0
                    End If
                End If
                ' When no stream is playing, a camera is selected. Otherwise capture is enabled
                ' only if the viewer has a hosted control.
                If Not IsPlaying Then
                    selectWebCam()
                Else
                    If pviewer.Controls.Count > 0 Then
                        tsScan.Enabled = True
                    Else
                        tsScan.Enabled = False
                    End If
                End If
                resizeTab()
            Case 4
                tssFname.Text = ""
                If itemXsel >= 0 Then
                    If ThumbnailEx1.GetItemSelectState(itemXsel) Then ThumbnailEx1.SetItemSelectState(itemXsel, False)
                End If
                ClearImages()
                enablePageEdit(False)
        End Select
    End Sub

    ''' <summary>
    ''' The one combo is shared by both modes, so the selection is remembered separately for each
    ''' mode and restored when the user switches back.
    ''' </summary>
    Private Sub cbaTwain_SelectedIndexChanged(eventSender As Object, eventArgs As EventArgs) Handles cbaTwain.SelectedIndexChanged
        If cbaTwain.SelectedIndex >= 0 Then
            If rbTwain.Checked Then
                curTwainIndex = cbaTwain.SelectedIndex
            Else
                curWIAIndex = cbaTwain.SelectedIndex
            End If
        End If
    End Sub

    Private Sub rbTwain_CheckedChanged(eventSender As Object, eventArgs As EventArgs) Handles rbTwain.CheckedChanged
        ' Refills the combo for the newly chosen mode and restores that mode's remembered index
        ' when it is still in range.
        If rbTwain.Checked Then
            DisplayTwainDevices()
            If cbaTwain.Items.Count > curTwainIndex Then
                cbaTwain.SelectedIndex = curTwainIndex
            End If
        Else
            DisplayWIADevices()
            If cbaTwain.Items.Count > curWIAIndex Then
                cbaTwain.SelectedIndex = curWIAIndex
            End If
        End If
    End Sub

    ''' <summary>
    ''' Fills the combo with TWAIN source names, numbered from 1. mbAddedTwain stays True until
    ''' DisplayWIADevices clears it, so repeated calls skip re-enumeration while the TWAIN list is
    ''' showing.
    ''' </summary>
    Private Sub DisplayTwainDevices()
        If mbAddedTwain Then Exit Sub
        Dim strSource As String = ""
        Dim intDevice As Integer
        Dim intCount As Integer
        cbaTwain.Items.Clear()
        intCount = 0
        Try
            intCount = oGdPictureImaging.TwainGetSourceCount(IntPtr.Zero)
        Catch ex As Exception
        End Try
        ' A failed count leaves intCount at 0, and a name that cannot be read is skipped, so the
        ' list may be shorter than the count.
        If intCount > 0 Then
            For intDevice = 1 To intCount
                Try
                    strSource = oGdPictureImaging.TwainGetSourceName(IntPtr.Zero, intDevice)
                    cbaTwain.Items.Add(strSource)
                Catch ex As Exception
                End Try
            Next
        End If
        mbAddedTwain = True
        If cbaTwain.Items.Count > 0 Then
            ' A remembered index past the end of the new list falls back to the first source and
            ' is reset to 0.
            If curTwainIndex < cbaTwain.Items.Count Then
                cbaTwain.SelectedIndex = curTwainIndex
            Else
                cbaTwain.SelectedIndex = 0
                curTwainIndex = 0
            End If
        End If
    End Sub
    ''' <summary>
    ''' Clears mbAddedTwain so the next TWAIN request rebuilds the list. Each WIA entry reads "name
    ''' - type", with sources numbered from 1. An enumeration error is shown, and whatever entries
    ''' were added before it remain.
    ''' </summary>
    Private Sub DisplayWIADevices()

        mbAddedTwain = False
        cbaTwain.Items.Clear()
        Try
            Dim wiaSourceCount As Integer = oGdPictureImaging.WiaGetSourceCount
            Dim intDevice As Integer
            For intDevice = 1 To wiaSourceCount
                cbaTwain.Items.Add($"{oGdPictureImaging.WiaGetSourceName(intDevice)} - {oGdPictureImaging.WiaGetSourceType(intDevice).ToString}")
            Next
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
        If cbaTwain.Items.Count > 0 Then
            If curWIAIndex < cbaTwain.Items.Count Then
                cbaTwain.SelectedIndex = curWIAIndex
            Else
                cbaTwain.SelectedIndex = 0
                curWIAIndex = 0
            End If
        End If

    End Sub
    ''' <summary>
    ''' Opens the source chosen in the combo for the current mode. It returns True only when the
    ''' library reports the source is open. Every failure path resets the cursor, shows a message
    ''' and returns False.
    ''' </summary>
    Private Function OpenSelectedSource() As Boolean
        If cbaTwain.Items.Count > 0 Then
            Dim intDevice As Integer = cbaTwain.SelectedIndex
            Try
                If intDevice >= 0 Then
                    Try
                        Dim bOpen As Boolean
                        If rbTwain.Checked Then
                            curTwainIndex = intDevice
                            ' TWAIN sources are opened by the name shown in the combo.
                            bOpen = oGdPictureImaging.TwainOpenSource(Me.Handle, cbaTwain.Items(intDevice))
                            Application.DoEvents()
                            If Not bOpen Then
                                Me.Cursor = Cursors.Default
                                ShowMessageBox(LanguageStrings.langMusicEditor("Can't open device"), LanguageStrings.getLangString("Error"), "OK", "")
                            End If
                        Else
                            curWIAIndex = intDevice
                            ' WIA sources are opened by ID, fetched with the 1-based position
                            ' intDevice + 1 that matches the numbering used to fill the list.
                            bOpen = oGdPictureImaging.WiaOpenSource(oGdPictureImaging.WiaGetSourceID(intDevice + 1))
                            If Not bOpen Then
                                Me.Cursor = Cursors.Default
                                ShowMessageBox(LanguageStrings.langMusicEditor("Can't open selected device"), LanguageStrings.getLangString("Error"), "OK", "")
                            End If
                        End If

                        Return bOpen
                    Catch ex As Exception
                        Me.Cursor = Cursors.Default
                        ShowMessageBox(ex.Message, LanguageStrings.getLangString("Error"), "OK", "")
                        Return False
                    End Try
                Else
                    Me.Cursor = Cursors.Default
                    ShowMessageBox(LanguageStrings.langMusicEditor("Please, select a device first !"), LanguageStrings.getLangString("Error"), "OK", "")
                    Return False
                End If
            Catch ex As Exception
                Me.Cursor = Cursors.Default
                ShowMessageBox(LanguageStrings.langMusicEditor("Can't open selected device"), LanguageStrings.getLangString("Error"), "OK", "")
                Return False
            End Try
        Else
            Me.Cursor = Cursors.Default
            ShowMessageBox(LanguageStrings.langMusicEditor("No Device available !"), LanguageStrings.getLangString("Error"), "OK", "")
            Return False
        End If
    End Function
    ''' <summary>
    ''' Acquires one TWAIN image into ImageID without the device's own dialog. DPI comes from
    ''' cbaDPI, with 200 used when the text is not numeric. It returns True whenever acquisition
    ''' does not throw, so callers must also check ImageID for a non-zero handle. The source is
    ''' closed on both the success and error paths.
    ''' </summary>
    Private Function ScanImage() As Boolean
        Me.Cursor = Cursors.WaitCursor
        If OpenSelectedSource() Then
            Try

                oGdPictureImaging.TwainSetHideUI(True)
                oGdPictureImaging.TwainSetIndicators(True)
                If IsNumeric(cbaDPI.Text) Then
                    oGdPictureImaging.TwainSetResolution(CInt(cbaDPI.Text))
                Else
                    oGdPictureImaging.TwainSetResolution(200)
                End If

                If rbScanGrey.Checked Then
                    oGdPictureImaging.TwainSetPixelType(TwainPixelType.TWPT_GRAY)
                Else
                    oGdPictureImaging.TwainSetPixelType(TwainPixelType.TWPT_RGB)
                End If

                oGdPictureImaging.TwainSetBitDepth(24)
                Me.Cursor = Cursors.WaitCursor
                ImageID = oGdPictureImaging.TwainAcquireToGdPictureImage(Me.Handle)
                Me.Cursor = Cursors.Default
                Try

                    oGdPictureImaging.TwainCloseSource()
                Catch
                End Try
                Return True
            Catch ex As Exception
                Me.Cursor = Cursors.Default
                gMsgResult = ShowMessageBox(ex.Message, LanguageStrings.getLangMessage("Error"), "OK", "")
                ImageID = 0
                Try
                    oGdPictureImaging.TwainCloseSource()
                Catch
                End Try
                Return False
            End Try
        Else
            Me.Cursor = Cursors.Default
            Return False
        End If
    End Function
    ''' <summary>
    ''' The WIA counterpart of ScanImage. It chooses grey or colour intent, sets the horizontal DPI
    ''' (200 by default) and scans from the flatbed rather than a feeder. An acquisition error is
    ''' rethrown to the outer handler, which shows it, zeroes ImageID and closes the source.
    ''' </summary>
    Private Function ScanWIAImage() As Boolean
        Me.Cursor = Cursors.WaitCursor
        Application.DoEvents()
        If OpenSelectedSource() Then
            Try
                If rbScanGrey.Checked Then
                    oGdPictureImaging.WiaSetImageIntent(WiaImageIntent.WIA_GRAYSCALE)
                Else
                    oGdPictureImaging.WiaSetImageIntent(WiaImageIntent.WIA_COLOR)
                End If

                If IsNumeric(cbaDPI.Text) Then
                    oGdPictureImaging.WiaSetHorizontalResolution(CInt(cbaDPI.Text))
                Else
                    oGdPictureImaging.WiaSetHorizontalResolution(200)
                End If

                oGdPictureImaging.WiaSelectFeeder(False)
                Try
                    ImageID = oGdPictureImaging.WiaAcquireToGdPictureImage
                Catch
                    Throw
                End Try
                Me.Cursor = Cursors.Default
                Try
                    oGdPictureImaging.WiaCloseSource()
                Catch
                End Try
                Return True
            Catch ex As Exception
                Me.Cursor = Cursors.Default
                gMsgResult = ShowMessageBox(ex.Message, LanguageStrings.getLangMessage("Error"), "OK", "")
                ImageID = 0
                Try
                    oGdPictureImaging.WiaCloseSource()
                Catch
                End Try
                Return False
            End Try
        Else
            Me.Cursor = Cursors.Default
            Return False
        End If
    End Function

    Private Sub btnScan_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles tsScan.Click
        Try
            resetAllEffects()
            getScanImage()
            ' intAction is reset to 0 after each capture attempt.
            intAction = 0
        Catch ex As Exception
            ShowMessageBox(ex.Message, LanguageStrings.getLangString("Error"), "OK", "")
        End Try
    End Sub

    ''' <summary>
    ''' Clears the image area, then captures from the device that matches the active tab: scanner on
    ''' tab 2 and webcam on tab 3. Any other tab returns at once. An image is shown and made
    ''' editable only when both the capture result and ImageID are set.
    ''' </summary>
    Private Sub getScanImage()
        Try
            Dim bResult As Boolean = False
            enableImgProcessing(False)
            ClearImages()
            enablePageEdit(False)
            tsAddPage.Enabled = False
            tsRepeat.Enabled = False
            Cursor.Current = Cursors.WaitCursor
            Select Case tcaMenu.SelectedIndex
                Case 2
                    If rbTwain.Checked Then
                        bResult = ScanImage()
                    Else
                        bResult = ScanWIAImage()
                    End If
                Case 3
                    bResult = CaptureWebcamImage()
                Case Else
                    Exit Sub
            End Select
            If ImageID <> 0 And bResult = True Then
                picViewer.ZoomMode = ViewerZoomMode.ZoomModeFitToViewer
                mImageCtl.displayfromExternalImage(ImageID)
                Application.DoEvents()
                ' The graphic state is saved right after display, before any adjustment is
                ' applied.
                SaveGraphicState()
                enablePageEdit(True)
                adjustimage()
                tsAddPage.Enabled = True
            Else
                toolstripSave.Enabled = True
            End If
        Catch ex As Exception
            ShowMessageBox(ex.Message, LanguageStrings.getLangString("Error"), "OK", "")
        End Try
        Cursor.Current = Cursors.Default
        ' Image-processing tools stay enabled only while the thumbnail strip has at least one
        ' page.
        If ThumbnailEx1.ItemCount > 0 Then enableImgProcessing(True) Else enableImgProcessing(False)
    End Sub

    ''' <summary>
    ''' Setting a stream moves the three event subscriptions from the old stream to the new one, so
    ''' the handlers only follow the current stream.
    ''' </summary>
    Public Property mStream() As WebEye.Stream
        Get
            Return _stream
        End Get
        Set(ByVal value As WebEye.Stream)
            UnSubscribeFromStreamEvents(_stream)
            _stream = value
            SubscribeToStreamEvents(_stream)
        End Set
    End Property

    ''' <summary>
    ''' A null stream is skipped, which lets the property setter accept Nothing.
    ''' </summary>
    Private Sub SubscribeToStreamEvents(ByVal pstream As WebEye.Stream)
        If Not pstream Is Nothing Then
            AddHandler pstream.StreamFailed, New EventHandler(Of WebEye.StreamFailedEventArgs)(AddressOf HandleStreamFailed)
            AddHandler pstream.StreamStopped, New EventHandler(AddressOf HandleStreamStopped)
            AddHandler pstream.FrameRecieved, New EventHandler(Of WebEye.FrameRecievedEventArgs)(AddressOf HandleFrameRecieved)
        End If

    End Sub

End Class

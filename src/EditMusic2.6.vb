' Handles the webcam, image-file import, layout and part-list side of the sheet music editor
' control. WebEye stream events arrive off the UI thread and are posted back with BeginInvoke,
' which keeps the latest frame in _currentFrame for CaptureWebcamImage and switches IsPlaying and
' the scan button. Imported files are copied into GlobalVar.picFolder under a free name and added
' as pages. Parts live in pPMParts, a keyed collection bound to lbParts; mbPartsFirst is cleared
' while the list is rebound so SelectedIndexChanged does not display a part mid-update, and
' pImages holds the pages of the part on show. The PDF dpi handler re-renders the page and
' rescales any selected area by stored ratios.
Imports System.ComponentModel
Imports System.ComponentModel.design
Imports Syncfusion.Licensing
Imports Syncfusion.WinForms.ListView.Events
Imports System.IO
Imports GdPicture14
Imports System.Net.Http
Imports System.Net.Http.Headers
Imports System.Text.RegularExpressions
Imports System.Drawing.Imaging
Imports System.Drawing.Printing
Imports System.Security.Cryptography.X509Certificates
Imports System.Data.SqlClient
Imports SD = System.Drawing
Imports Syncfusion.WinForms.TextEditor
Imports System.Runtime.InteropServices
Imports VistaDB.Provider
Imports VistaDB.Engine
Imports VistaDB.DDA
Imports Newtonsoft.Json
Imports WebEye
Imports System.Reflection
Partial Public Class EditMusic2
    Inherits System.Windows.Forms.UserControl
    Implements IISongEditorPanel

    ''' <summary>
    ''' Detaches the three handlers this control attaches to a stream and does nothing when given
    ''' Nothing; RemoveHandler with a delegate that was never added does not throw.
    ''' </summary>
    Private sub UnSubscribeFromStreamEvents(pstream as WebEye.Stream)
      if pstream isnot nothing then
        RemoveHandler pstream.StreamFailed, AddressOf me.HandleStreamFailed
        RemoveHandler pstream.StreamStopped, AddressOf me.HandleStreamStopped
        RemoveHandler pstream.FrameRecieved, AddressOf me.HandleFrameRecieved
      end if
    End Sub


    private sub HandleFrameRecieved(sender As object, e As FrameRecievedEventArgs) 
      ' Frames arrive on the stream's own thread, so the work is posted to the UI thread;
      ' BeginInvoke returns at once and needs the control's window handle to exist.
      me.BeginInvoke(DirectCast(Sub() DisplayFrame(e), MethodInvoker))
    End Sub


    private sub DisplayFrame(e As FrameRecievedEventArgs)
      ' The stream control draws the frame; the latest one is kept for CaptureWebcamImage.
      _currentFrame = e.Frame
    End Sub

    private sub ReportError(ex As Exception)
      ' Clears the playing flag and disables capture before the message is shown, so capture stays
      ' off once a stream has failed.
      IsPlaying = False
      tsScan.enabled = False
      GlobalVar.showMessageBox(ex.Message, LanguageStrings.getLangString("SelectWebCam Error"), "OK", "")
    End Sub

    private sub HandleStreamStopped(sender As object, e As EventArgs) 
      ' Posted to the UI thread because tsScan is a control; with IsPlaying False,
      ' CaptureWebcamImage reports that there is nothing to capture.
      me.BeginInvoke(DirectCast(Sub()
                        IsPlaying = false
        tsScan.enabled = False
                      End Sub, MethodInvoker))
    End Sub


    private sub HandleStreamFailed(sender As object, e As StreamFailedEventArgs) 
      ' The underlying exception is reported on the UI thread through ReportError, which also
      ' turns capture off.
      me.BeginInvoke(DirectCast(Sub() me.ReportError(e.UnderlayingException), MethodInvoker))
    End Sub

    private Sub StartCamera()
      try
        ' A negative index means no camera is selected, and nothing is started.
        if cbWebCam.SelectedIndex >= 0 Then
          mStream = _localStreams(cbWebCam.selectedIndex)
          ' Errors here are passed on to the catch in selectWebCam.
          StreamControl1.AttachStream(_stream)
          _stream.Start()
          ' The camera name is written to the user settings only when it differs from the stored
          ' one, so picking the same camera again does not save it again.
          If mStream.Name <> GlobalVar.CurrentUser.WebCamName Then
            GlobalVar.CurrentUser.WebCamName = _stream.Name
            GlobalVar.CurrentUser.setWebCamName()
          End If
        end if
      catch ex as exception
        ' Throw with no argument keeps the original stack trace, and the caller decides how to
        ' report the error.
        Throw
      end try
    End Sub

    private Sub StopWebcam()
      _stream?.Stop()
    End Sub

    ''' <summary>
    ''' The detach and the disposal each have their own Try, so a failed detach still lets the
    ''' streams be disposed; all exceptions are discarded and callers get no failure signal.
    ''' </summary>
    Public Sub CloseStream()
      try
        If StreamControl1 IsNot Nothing Then

          StreamControl1.DetachStream()
        End If
      catch ex as exception

      End Try
      try
        For Each local As WebEye.Stream In _localStreams
          local.Dispose()
        Next
      catch ex as exception

      End Try
      
    End Sub

    ''' <summary>
    ''' tsScan is disabled even when there is no stream, so capture is off after this call unless
    ''' Stop throws first.
    ''' </summary>
    Public Sub StopCamera()
      try
        If _stream IsNot Nothing Then
          _stream.Stop()
          IsPlaying = False
        End If
        tsScan.enabled = false
      catch ex as exception

      End Try
    End Sub

    ''' <summary>
    ''' Restarts an existing stream only; with no stream nothing happens and the scan button keeps
    ''' its current state.
    ''' </summary>
    Public Sub Startwebcam()
      try
        If _stream IsNot Nothing Then
          _stream.Start()
          IsPlaying = True
          tsScan.enabled = true
        End If
      catch ex as exception

      End Try
    End Sub

    Private Sub selectWebCam()
      Try
        StopCamera()
      Catch ex As Exception

      End Try
      ' Acts only while the webcam tab is showing; scan, add-page and repeat are disabled first so
      ' they stay off when no camera is selected or the start fails.
      If tcaMenu.SelectedTab.Name = "tpWebcam" Then
        tsScan.enabled = False
        tsAddPage.enabled = False
        tsRepeat.enabled = False
        If cbWebCam.SelectedIndex >= 0 Then
          Me.Cursor = Cursors.WaitCursor
          Try
            StartCamera()
            'capture from Webcam button is now enabled
            tsScan.enabled = True
            ' Both this reset and enabling tsScan are skipped when StartCamera throws, because
            ' control jumps straight to the catch.
            intpViewerHeight = 0

          Catch ex As Exception
            GlobalVar.showMessageBox(ex.Message, LanguageStrings.getLangString("SelectWebCam Error"), "OK", "")
          End Try
          ' The cursor is restored after either outcome, since the catch does not leave the
          ' method.
          Me.Cursor = Cursors.Default
        End If
      End If
    End Sub

    Private Sub _
      cbWebCam_SelectedIndexChanged(sender As Object, e As EventArgs) _
      Handles cbWebCam.SelectedIndexChanged
      'the captureimage button is disabled inside selectwebcam function
      If mbfirst Then
        ' Selection changes are ignored until mbfirst is True.
        selectWebCam()
      End If
    End Sub

    Private Sub tsRepeat_Click(sender As Object, e As EventArgs) Handles tsRepeat.Click
      Try
        getScanImage()
        ' A zero ImageID after getScanImage means there is no image, so no page is imported and
        ' tsRepeat is left as it was.
        If ImageID <> 0 Then
          ImportPage("scan")
          tsRepeat.Enabled = True
        End If
      Catch ex As Exception
        GlobalVar.showMessageBox(ex.Message, LanguageStrings.getLangString("Error"), "OK", "")

      End Try
    End Sub

    Private Function CaptureWebcamImage() As Boolean
      ' Needs both a running stream and at least one received frame; And evaluates both sides,
      ' which is harmless here since neither has side effects.
      If IsPlaying And _currentFrame IsNot Nothing Then
        Try
          ' Turns the last frame into a GdPicture image whose ID replaces ImageID; when the ID is
          ' zero no adjustment is made and the method still returns True.
          ImageID = oGdPictureImaging.CreateGdPictureImageFromBitmap(_currentFrame)
          If ImageID <> 0 Then

            ' Brightness is raised by a fixed 10 before the optional grey-scale conversion chosen
            ' with rbCamgrey.
            oGdPictureImaging.SetBrightness(ImageID, 10)
            If rbCamgrey.Checked Then
              oGdPictureImaging.ConvertTo8BppGrayScaleAdv(ImageID)
            End If
          End If
          Return True

        Catch ex As Exception
          GlobalVar.gMsgResult = GlobalVar.showMessageBox(ex.Message, LanguageStrings.getLangMessage("Error"), "OK", "")
          Return False
        End Try

      Else
        GlobalVar.gMsgResult = GlobalVar.showMessageBox("Nothing to capture", "Nothing to capture", "OK", "")
      End If
    End Function

    Private Sub btnImportImage_Click(sender As Object, e As EventArgs) Handles btnImportImage.Click
      ImportImage()
    End Sub

    Private Sub ImportImage()
      Dim OpenFileDialog1 As New OpenFileDialog()
      Try

        With OpenFileDialog1
          .Filter =
          "Picture files(*.bmp;*.jpg;*.gif;*.png;*.tif;*.tiff;*.fh)|*.bmp;*.jpg;*.gif;*.png;*.tif;*.tiff;*.fh"
          .FilterIndex = 1
          .AddExtension = True
          .RestoreDirectory = True
          ' Several files can be picked at once; each becomes a page, in the order the dialog
          ' returns them.
          .Multiselect = True
        End With

        If OpenFileDialog1.ShowDialog() = DialogResult.OK Then
          Dim bigfiles As String = ""

          For Each filespath As String In OpenFileDialog1.FileNames
            ' Mono's dialog gives "/" paths; the names below are split at "\".
            filespath = filespath.Replace("/", "\")
            Dim picfilearr = Split(filespath, "\")
            Dim fexists As Boolean = False

            ' The last segment is the file name; for C:\pics\song.png this gives song.png, and
            ' filefolder is the length minus the name minus one separator, C:\pics.
            Dim newbasefilename = picfilearr(picfilearr.Length - 1)

            Dim filefolder = Mid(filespath, 1, filespath.Length - newbasefilename.Length - 1)

            ' Files already in picFolder are added as pages under their own name without any copy.
            If filefolder = GlobalVar.picFolder Then

            Else
              ' On a name clash a counter is appended to the base name until a free name is found;
              ' with song.png and song_1.png already present the file is saved as song_2.png.
              If My.Computer.FileSystem.FileExists(GlobalVar.picFolder + "\" + newbasefilename) Then
                fexists = True
                Dim snum As Integer = 0

                Dim Newext = ""
                picfilearr = Split(newbasefilename, ".")
                ' A name without a dot keeps an empty extension, so song becomes song_1; only the
                ' last dot separates the extension, so my.song.png has the base my.song.
                If picfilearr.Length > 1 Then
                  Newext = "." + picfilearr(picfilearr.Length - 1)
                  newbasefilename = String.Join(".", picfilearr, 0, picfilearr.Length - 1)
                End If

                Do While fexists
                  snum += 1
                  If My.Computer.FileSystem.FileExists(GlobalVar.picFolder + "\" + newbasefilename + "_" + snum.ToString + Newext) Then
                  Else
                    newbasefilename = newbasefilename + "_" + snum.ToString + Newext
                    fexists = False

                  End If
                Loop
              End If
              Dim fi As IO.FileInfo = My.Computer.FileSystem.GetFileInfo(filespath)
              Dim fileext As String = fi.Extension

              ' Files over 1 MB (1048576 bytes) go through imagectl.getImagename; an empty result
              ' means the original is copied unchanged and listed as large, while any other result
              ' replaces the name and is listed only if that file is still over 1 MB.
              If fi.Length / 1024 / 1024 > 1 Then
                Dim ict As New imagectl
                Dim sr As String = ict.getImagename(filespath, GlobalVar.picFolder, newbasefilename, fileext)
                If sr = "" Then
                  My.Computer.FileSystem.CopyFile(filespath, GlobalVar.picFolder + "\" + newbasefilename)
                  bigfiles = bigfiles + vbCrLf + newbasefilename
                Else
                  newbasefilename = sr
                  If My.Computer.FileSystem.GetFileInfo(GlobalVar.picFolder + "\" + newbasefilename).Length / 1024 / 1024 > 1 Then
                    bigfiles = bigfiles + vbCrLf + newbasefilename
                  End If
                End If
              Else
                My.Computer.FileSystem.CopyFile(filespath, GlobalVar.picFolder + "\" + newbasefilename)
              End If
            End If
            ' addpage runs for every selected file with the name chosen above, whether or not the
            ' file was copied.
            addpage(newbasefilename, 0)

          Next

          If bigfiles <> "" Then
            GlobalVar.showMessageBox(LanguageStrings.langMusicEditor("The following images are over 1MB. This may result in slow page loading.") & vbCrLf & bigfiles, LanguageStrings.langMusicEditor("Large file size"), "OK", "")
          End If

          ' After the import the last thumbnail becomes current and its image is shown fitted to
          ' the viewer, with AnnotLoaded False and AnnotPath emptied.
          If ThumbnailEx1.ItemCount > 0 Then
            itemXsel = ThumbnailEx1.ItemCount - 1
            Try
              mImageCtl.AnnotLoaded = False
              mImageCtl.UseMusicColour = GlobalVar.CurrentUser.MusicColour
              mImageCtl.displayPicImage(GlobalVar.picFolder + "\" + pImages(itemXsel).thisImagePath, 0, Color.Black, Color.White, GlobalVar.CurrentUser.ViewerFit)
              picViewer.ZoomMode = ViewerZoomMode.ZoomModeFitToViewer
              mImageCtl.songPageNo = pImages(itemXsel).PageNoImg
              mImageCtl.AnnotPath = ""
              ' Lets pending paint messages run so the new page appears before the handler
              ' returns.
              Application.DoEvents()
            Catch ex As Exception
            End Try
          End If

        Else

          Exit Sub
        End If

      Catch ex As Exception
        MessageBox.Show(ex.Message)
      Finally
        ' The dialog is disposed on every path, including the Exit Sub taken when it is cancelled,
        ' because Finally still runs.
        OpenFileDialog1.Dispose()
      End Try
    End Sub

    Public Sub SaveSplitter()
      Try
        ' A wide control stores the splitter as Splitter3 and a tall one as Splitter4, matching
        ' the orientation set in EditMusic2_Resize, so each layout keeps its own position.
        If Me.Width > Me.Height Then
          GlobalVar.CurrentUser.Splitter3 = SplitContainer1.SplitterDistance
          GlobalVar.CurrentUser.saveSplitter3()
        Else
          GlobalVar.CurrentUser.Splitter4 = SplitContainer1.SplitterDistance
          GlobalVar.CurrentUser.saveSplitter4()
        End If
      Catch ex As Exception

      End Try
    End Sub

    Private Sub EditMusic2_Resize(sender As Object, e As EventArgs) Handles Me.Resize
      ' Skipped while the editor or the whole application is closing.
      If mbEditSongClosing Or GlobalVar.gClosingDown Then
      Else
        If Me.Width > Me.Height Then
          SplitContainer1.Orientation = Orientation.Vertical
          Try
            ' A stored value of 0 or less counts as unset and an equal value is not reassigned;
            ' setting SplitterDistance out of range for the current size throws, hence the Try.
            If GlobalVar.CurrentUser.Splitter3 > 0 And GlobalVar.CurrentUser.Splitter3 <> SplitContainer1.SplitterDistance Then
              SplitContainer1.SplitterDistance = GlobalVar.CurrentUser.Splitter3
            End If
          Catch ex As Exception

          End Try
        Else
          SplitContainer1.Orientation = Orientation.Horizontal
          Try
            If GlobalVar.CurrentUser.Splitter4 > 0 And GlobalVar.CurrentUser.Splitter4 <> SplitContainer1.SplitterDistance Then
              SplitContainer1.SplitterDistance = GlobalVar.CurrentUser.Splitter4
            End If

          Catch ex As Exception

          End Try
        End If
        resizeTab()
      End If
    End Sub

    Private Sub resizeTab()
      ' Index 0 is the edit tab, 2 scan and 3 webcam; tab 1 needs no change.
      Select Case tcaMenu.SelectedIndex
        Case 0 'edit
          If SplitContainer1.Orientation = Orientation.Vertical Then
            toolStripAdjust.LayoutStyle = ToolStripLayoutStyle.VerticalStackWithOverflow
          Else
            toolStripAdjust.LayoutStyle = ToolStripLayoutStyle.Flow
          End If
        Case 1
        Case 2 'scan
          If SplitContainer1.Orientation = Orientation.Vertical Then
            'change dock style
            tlpscan.Dock = DockStyle.Top
          Else
            tlpscan.Dock = DockStyle.Left
          End If
          ' With the edit panel scrolling vertically and the toolstrip not yet Flow it becomes
          ' Flow; in every other case, including when it is already Flow, it becomes a vertical
          ' stack.
          If pnlEdit.VerticalScroll.Visible And toolStripAdjust.LayoutStyle <> ToolStripLayoutStyle.Flow Then
            toolStripAdjust.LayoutStyle = ToolStripLayoutStyle.Flow
          Else
            toolStripAdjust.LayoutStyle = ToolStripLayoutStyle.VerticalStackWithOverflow
          End If

        Case 3 'webcam
          If SplitContainer1.Orientation = Orientation.Vertical Then
            'change dock style
            tlpwebcam.Dock = DockStyle.Top
          Else
            tlpwebcam.Dock = DockStyle.Left
          End If
          If pnlEdit.VerticalScroll.Visible And toolStripAdjust.LayoutStyle <> ToolStripLayoutStyle.Flow Then
            toolStripAdjust.LayoutStyle = ToolStripLayoutStyle.Flow
          Else
            toolStripAdjust.LayoutStyle = ToolStripLayoutStyle.VerticalStackWithOverflow
          End If

      End Select
    End Sub

    Private Sub tsAddPart_Click(sender As Object, e As EventArgs) Handles tsAddPart.Click
      ' Opens the part dialog in add mode, mbChange False, with rename and delete hidden;
      ' myparentform gives the dialog a reference to this editor.
      Dim fnewpart = New NewPart
      fnewpart.myparentform = Me
      fnewpart.mbChange = False
      fnewpart.btnOK.Visible = True
      fnewpart.tsbrename.Visible = False
      fnewpart.tsbDelete.Visible = False
      fnewpart.ShowDialog()
    End Sub

    Private Sub tsChangePart_Click(sender As Object, e As EventArgs) Handles tsChangePart.Click
      Dim fnewpart = New NewPart
      fnewpart.myparentform = Me
      ' Same dialog in change mode; it differs from the add button only in mbChange being True.
      fnewpart.mbChange = True
      fnewpart.btnOK.Visible = True
      fnewpart.tsbrename.Visible = False
      fnewpart.tsbDelete.Visible = False
      fnewpart.ShowDialog()
    End Sub

    Private Sub tsDeletepart_Click(sender As Object, e As EventArgs) Handles tsDeletepart.Click
      If lbParts.SelectedIndex >= 0 Then
        Dim selpart As Integer = lbParts.SelectedIndex
        If ThumbnailEx1.ItemCount > 0 Then
          ' Confirmation is asked only when the part has pages; a Cancel result leaves the part in
          ' place.
          If GlobalVar.showInfoMessage(LanguageStrings.langMusicEditor("Are you sure you want to remove this part?"), LanguageStrings.getLangMessage("Confirm delete"), LanguageStrings.getLangString("Yes"), LanguageStrings.getLangString("No")) = DialogResult.Cancel Then
            Exit Sub
          End If
        End If
        Try
          ' The part is removed by its key, the PartID held in SelectedValue.
          pPMParts.Remove(lbParts.SelectedValue.ToString)
          ' mbPartsFirst is False while the list rebinds so the selection events raised by the
          ' rebinding do not display a part.
          mbPartsFirst = False
          refreshlbparts()
          mbPartsFirst = True
          ThumbnailEx1.ClearAllItems()
          ThumbnailEx1.AllowMoveItems = True

          pImages.Clear()
          If lbParts.Items.Count > 0 Then
            If lbParts.SelectedItems.Count = 0 Then
              ' Reselects the same position, or the one before when the last part was removed;
              ' deleting index 2 of 3 parts leaves 2 and selects index 1, whose change event then
              ' displays it.
              If lbParts.Items.Count > selpart Then
                lbParts.SelectedIndex = selpart
              Else
                lbParts.SelectedIndex = selpart - 1

              End If
            Else
              ' The rebinding kept a selection but its event was suppressed, so the part is shown
              ' directly.
              DisplayThisPart()
            End If
          Else
            ' With no parts left the viewer is cleared and all image effects are reset.
            pImages.Clear()
            ClearImages()
            resetAllEffects()
          End If

          setPartButtons()
          mbChanged = True
          ' Tag is set only when empty, so an existing marker is kept.
          If Tag = "" Then
            Tag = "changed"
          End If

        Catch ex As Exception

        End Try

      End If
    End Sub

    Private Sub refreshlbparts()
      Try
        With lbParts
          ' Clearing DataSource first makes the list rebind to the changed collection; ValueMember
          ' PartID is what SelectedValue returns to DisplayThisPart and the delete handler.
          .DataSource = Nothing
          .DataSource = pPMParts
          .ValueMember = "PartID"
          .DisplayMember = "PMPartName"

        End With

      Catch ex As Exception

      End Try
    End Sub

    Private Sub lbParts_SelectedIndexChanged(sender As Object, e As EventArgs) Handles lbParts.SelectedIndexChanged
      'get parts and images
      If lbParts.SelectedIndex >= 0 And mbPartsFirst Then

        DisplayThisPart()

      End If
    End Sub
    Private Sub DisplayThisPart()
      ' SelectedValue is the PartID, which setCurPart uses as the key into pPMParts.
      intPartID = lbParts.SelectedValue
      intPartsIndex = lbParts.SelectedIndex
      setCurPart()

      tsScan.visible = False
      tsSnapshot.visible = False
      tsRepeat.visible = False
      tsUpdatePage.visible = True
      mbChanged = True
      Tag = "Changed"
      enablePDFdisplay(False)
      ClearImages()
      resetAllEffects()

      If ThumbnailEx1.ItemCount > 0 Then
        ' On tab 5 the first page is shown at once, with annotations from the Annotations
        ' subfolder when that file exists; on any other tab the first thumbnail is just selected.
        If tcaMenu.SelectedIndex = 5 Then
          itemXsel = 0
          Try
            mImageCtl.AnnotLoaded = False
            mImageCtl.UseMusicColour = GlobalVar.CurrentUser.MusicColour
            mImageCtl.displayPicImage(GlobalVar.picFolder + "\" + pImages(itemXsel).thisImagePath, 0, Color.Black, Color.White, GlobalVar.CurrentUser.ViewerFit)
            tssFname.Text = pImages(itemXsel).thisImagePath
            ' Here the song page number comes from PageNoAnnot, whereas ImportImage uses
            ' PageNoImg.
            mImageCtl.songPageNo = pImages(itemXsel).PageNoAnnot
            mImageCtl.AnnotPath = pImages(itemXsel).pageAnnotPath
            If mImageCtl.AnnotPath <> "" Then
              Dim sPath As String = GlobalVar.picFolder + "\Annotations\" + mImageCtl.AnnotPath
              Try
                If My.Computer.FileSystem.FileExists(sPath) Then
                  mImageCtl.mypb.LoadAnnotationsFromXMP(sPath)
                  mImageCtl.AnnotLoaded = True
                End If
              Catch ex As Exception

              End Try
            End If
            Application.DoEvents()
          Catch ex As Exception

          End Try
        Else
          ThumbnailEx1.SelectItem(0)
        End If
      End If
    End Sub
    Private Sub setCurPart()
      ' The thumbnails are rebuilt from scratch from the pages of the part keyed by intPartID.
      ThumbnailEx1.ClearAllItems()
      ThumbnailEx1.AllowMoveItems = True
      tssFname.Text = ""
      Dim fwait As New frmWait
      Try
        pImages = pPMParts(intPartID.ToString)
       
        ' The wait form is shown only for more than three pages, and it is closed afterwards only
        ' if it was created.
        If pImages.Count > 3 Then
          Cursor = Cursors.WaitCursor
          With fwait
            .lblwait.Text = LanguageStrings.getLangMessage("Please wait ...")
            .FormBorderStyle = FormBorderStyle.FixedSingle
            .TopMost = True
            .StartPosition = FormStartPosition.CenterScreen
            .Show()
            Application.DoEvents()
          End With
        End If
        With pImages
            For i = 0 To .Count - 1
            ThumbnailEx1.AddItemFromFile(GlobalVar.picFolder + "\" + .Item(i).thisImagePath)
            ' Each item's tag is its zero-based index as text.
            ThumbnailEx1.SetItemTag(i, i.ToString)
            ThumbnailEx1.SetItemText(i, LanguageStrings.getLangMessage("Page ") & i + (1).ToString)
            Application.DoEvents()
          Next

          End With
        setPartButtons()

      Catch ex As Exception

      End Try
      Cursor = Cursors.Default
      Try
        If fwait.Created Then fwait.Close()
      Catch ex As Exception

      End Try
    End Sub

    ''' <summary>
    ''' Copies the pages of pImages in thumbnail order into new MusicPage objects numbered from 1 in
    ''' PageNoPart, then replaces the current part's contents with them. The part is found by
    ''' position intPartsIndex + 1 because Collection positions start at 1, and pImages is then
    ''' reloaded by PartID key. pImages must hold at least ItemCount pages in thumbnail order.
    ''' </summary>
    Private Sub setPartImages()
      Dim coll As New Collection
      Try
        For i = 1 To ThumbnailEx1.ItemCount
          Dim Mp As New MusicPage()
          Mp.PageNoPart = i
          Mp.PageNoImg = pImages(i - 1).PageNoImg
          Mp.PageNoAnnot = pImages(i - 1).PageNoAnnot
          Mp.pageAnnotPath = pImages(i - 1).pageAnnotPath
          Mp.thisImagePath = pImages(i - 1).thisImagePath
          Mp.JumpMarkType = pImages(i - 1).JumpMarkType
          Mp.pageJumpMark = pImages(i - 1).pageJumpMark
          Mp.PartId = pImages(i - 1).PartId
          coll.Add(Mp, i.ToString)
        Next
        With CType(pPMParts(intPartsIndex + 1), PMPart)
          .Clear()
          For i = 1 To coll.Count
            .Add(CType(coll.Item(i), MusicPage))
          Next
        End With
        pImages = pPMParts(intPartID.ToString)
      Catch ex As Exception

      End Try
    End Sub

    Public Sub addthisparttolist(pPart As PMPart) 
      With lbParts
        ' A part whose name is already in the list is just selected, not added again.
        Dim num As Integer = .FindStringExact(pPart.PMPartName)
        If num <> -1 Then
          .SetSelected(num, True)
        Else

          ' A new part takes the song's key and starts after the pOrigPageTotal original pages.
          pPart.ImageKey = mySong.EnglishMusicKey
          pPart.pageStart = pOrigPageTotal + 1
          pPMParts.Add(pPart, pPart.PartID.ToString)
          mbPartsFirst = False
          refreshlbparts()
          mbPartsFirst = True
          num = .FindStringExact(pPart.PMPartName)

          ' Switching to tab 5 before selecting the part means DisplayThisPart shows its first
          ' page directly.
          If tcaMenu.SelectedIndex <> 5 Then
            tcaMenu.SelectedIndex = 5
          End If
          If num <> -1 Then
            .SetSelected(num, True)
          End If
        End If
      End With
    End Sub
    Public Sub changethisPart(pPart As PMPart)

      Try
        Dim num As Integer = lbParts.SelectedIndex
        ' Collection positions start at 1 while list indexes start at 0, hence num + 1.
        Dim pPartold As PMPart = pPMParts(num + 1)
        mbPartsFirst = False
        pPart.ImageKey = pPartold.ImageKey
        pPart.pageStart = pPartold.pageStart
        intPartID = pPart.PartID
        ' Every page moves to the new part and takes its PartID.
        For j = 0 To pPartold.Count - 1
          pPartold(j).PartId = pPart.PartID
          pPart.Add(pPartold(j))
        Next
        ' Inserting after position num + 1 and then removing that position leaves the new part
        ' where the old one was, so the order of parts is kept.
        pPMParts.Add(pPart, pPart.PartID.ToString, , num + 1)
        pPMParts.Remove(num + 1)
        refreshlbparts()
        lbParts.SetSelected(num, True)
        lblPart.Text = pPart.PMPartName
        mbPartsFirst = True

        pPartold = Nothing
        pImages = pPMParts(num + 1)
        mbChanged = True
        Tag = "Changed"
      Catch ex As Exception

      End Try
    End Sub
    Private Sub setPartButtons()
      ' With one part or none the generic editor title is shown; a PartID with no matching key
      ' falls back to it too.
      If pPMParts.Count > 1 Then
        Try
          lblPart.Text = CType(pPMParts(intPartID.ToString), PMPart).PMPartName
        Catch ex As Exception
          lblPart.Text = LanguageStrings.langMusicEditor("Sheet Music Editor")
        End Try
      Else
        lblPart.Text = LanguageStrings.langMusicEditor("Sheet Music Editor")
      End If
    End Sub

    Private Sub ToolStripButton1_Click(sender As Object, e As EventArgs)

      If tcaMenu.SelectedIndex <> 5 Then
        tcaMenu.SelectedIndex = 5
      End If
    End Sub

    Private Sub _
      cbaPDFdpi_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cbaPDFdpi.SelectedIndexChanged
      ' Returns while the combo is being filled, when no PDF page is shown, or when the dpi has
      ' not changed.
      If mbPDFfirst Then
        Exit Sub
      End If
      If mbPDFdisplayed Then

        If pdpi = CInt(cbaPDFdpi.Text) Then
          Exit Sub
        End If
      Else
        Exit Sub
      End If

      picwidth = picViewer.PageWidth
      picheight = picViewer.PageHeight
      ' A selection is kept as fractions of the page size so it can be mapped onto the new render;
      ' a left edge at 300 on a 1200-wide page gives 0.25, which becomes 450 on an 1800-wide page.
      If AreaSelected() Then
        iwratio = rw / picViewer.PageWidth
        ihratio = rh / picViewer.PageHeight
        ilratio = rl / picViewer.PageWidth
        itratio = rt / picViewer.PageHeight

        mbSel = True
      Else
        mbSel = False
      End If

      ' On the first render the dpi falls back to 150 when nothing is selected or the text is not
      ' a number.
      If pdpi = 0 Then
        If cbaPDFdpi.SelectedIndex < 0 Then
          pdpi = 150
        Else

          Try
            pdpi = CInt(cbaPDFdpi.Text)
          Catch ex As Exception
            pdpi = 150
          End Try
        End If
      Else
        pdpi = CInt(cbaPDFdpi.Text)
      End If
      enableImgProcessing(False)
      If picViewer.ZoomMode <> ViewerZoomMode.ZoomModeFitToViewer Then
        picViewer.ZoomMode = ViewerZoomMode.ZoomModeFitToViewer
      End If
      Dim prgb As Boolean = rbPDFgrey.Checked
      ' rbPDFgrey picks grey output, and the Hsoften value is multiplied by 10 before it is passed
      ' on.
      ImageID = pdfImagectl.ImagefromPDF(pdpi, prgb, Hsoften.Value * 10)
      If ImageID <> 0 Then
        mImageCtl.displayfromExternalImage(ImageID)
        If mbSel Then
          rl = oGdPictureImaging.GetWidth(ImageID) * ilratio
          rt = oGdPictureImaging.GetHeight(ImageID) * itratio
          rw = oGdPictureImaging.GetWidth(ImageID) * iwratio
          rh = oGdPictureImaging.GetHeight(ImageID) * ihratio
          picViewer.SetRectCoordinatesOnDocument(rl, rt, rw, rh)
        End If
      End If
      ' Area-selection mouse mode and fit-to-viewer zoom are restored after the re-render, so the
      ' user can go on selecting at once.
      If picViewer.MouseMode <> ViewerMouseMode.MouseModeAreaSelection Then
        picViewer.MouseMode = ViewerMouseMode.MouseModeAreaSelection
      End If
      If picViewer.ZoomMode <> ViewerZoomMode.ZoomModeFitToViewer Then
        picViewer.ZoomMode = ViewerZoomMode.ZoomModeFitToViewer
      End If
    End Sub

    Private Sub btnCloseMove_Click(sender As Object, e As EventArgs) Handles btnCloseMove.Click
      popupMove.HidePopup()
    End Sub

  End Class

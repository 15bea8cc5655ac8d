' A song-editor panel for a song's music pages, built as a partial user control behind
' IISongEditorPanel. The constructor stores the edit flag and the song, copies the song's ppsMusic
' value and sets toolbar captions from the current user's language. LoadSettings must run before
' the panel is used. It fills pPMParts, a Collection of PMPart keyed by part ID text, from
' VistaDBConn when editing, from the song when new, or as one default part, then points pImages at
' the current part. IsValid drops empty parts and fails when none remain. hasChanges treats any
' non-empty Tag as a change.
Imports System.ComponentModel
Imports VistaDB.Engine
Imports VistaDB
Imports VistaDB.Provider
Imports com.webeye
Imports GdPicture14
Imports Syncfusion.Windows.Forms.Tools
Imports Syncfusion.Windows.Forms
Imports Television_Mixer_Lib
Imports Syncfusion.Pdf

Partial Public Class EditMusic2
    Inherits System.Windows.Forms.UserControl
    Implements IISongEditorPanel

    Public WithEvents picViewer As GdPicture14.GdViewer

    Private pImagePath As String = ""
    ''' <summary>
    ''' Parts of the song, one PMPart each, looked up by the part ID as a string key; LoadSettings
    ''' rebuilds it and IsValid removes parts with no pages.
    ''' </summary>
    Public pPMParts As New Collection
    Private pImageDir As String = Environment.GetFolderPath(Environment.SpecialFolder.MyPictures)
    Private mbSuccess As Boolean = False
    Private mbChanged As Boolean = False
    Private mbValid As Boolean = True
    Private pErrmsg As String = ""
    Private intorigannotcount As Integer = 0
    Private intKeyIndex As Integer = 0
    Private strorigkey As String = ""
    Private ImageID As Integer = 0
    Private oGdPictureImaging As New GdPictureImaging
    Private m_ip As IntPtr = IntPtr.Zero
    Private rl As Integer = 0
    Private rt As Integer = 0
    Private rw As Integer = 0
    Private rh As Integer = 0
    Private curBrightness As Integer = 0
    Private curContrast As Integer = 0
    Private prevBrightness As Integer = 0
    Private prevContrast As Integer = 0
    Private AdjustImageID As Integer = 0
    Private Const UNDO_LEVEL As Integer = 10
    ''' <summary>
    ''' UNDO_LEVEL - 1 is the upper bound, so the array has exactly UNDO_LEVEL (10) slots, indexes 0
    ''' to 9.
    ''' </summary>
    Private arImagesUndo(UNDO_LEVEL - 1) As Integer
    Private nUndoIDX As Integer = -1
    Private mbfirst As Boolean = False
    Private itemXsel As Integer = -1
    Private mbCropped As Boolean = False
    Private mbStop As Boolean = False
    Private pdfname As String = ""
    Private mbPDFdisplayed As Boolean = False
    Private mbpagedisplayed As Boolean = False
    Private intcurrentPage As Integer = 0
    Public clonedImageID As Integer = 0
    Private mbFiltersApplied As Boolean = False
    Private mbRotated As Boolean = False
    Private mbAutoDeskew As Boolean = False
    Private intPartID As Integer = 0
    Private intRotate As Integer = 0
    Private mbPDFfirst As Boolean = True
    Private intPartsIndex As Integer = 0
    Private mbPartsFirst As Boolean = True
    Private pActions As New Collection
    Private intAction As Integer = 0
    Private intPDFindex As Integer = 0
    Private intStartImageID As Integer = 0
    Private intpViewerHeight As Integer = 0
    Public mbEditSongClosing As Boolean = False
    Private mbFirstMove As Boolean = False
    Private mbmoving As Boolean = False
    Private mbChangesApplied As Boolean = False
    Public WithEvents BackgroundWorker1 As System.ComponentModel.BackgroundWorker
    Private strRTBmessage As String = ""
    Private errMessage As String = ""
    Private strMessage As String = ""
    Private dblPerc As Double = 0
    Private intPerc As Integer = 0
    Private mbPDFgrey As Boolean = True
    Private drvCount As Integer = 0
    Private fnameTime As String = ""
    Private intPageNo As Integer = 0
    Private IsPlaying As Boolean = False
    Private mbAddedTwain As Boolean = False
    Private curTwainIndex As Integer = 0
    Private curWIAIndex As Integer = 0

    ''' <summary>
    ''' Shadows hides the base Tag, so the Ontagchanged event is raised only when Tag is set through
    ''' this type or the interface; code that sets it through a Control reference changes the base
    ''' value without the event.
    ''' </summary>
    Public Shadows Property Tag() As Object Implements IISongEditorPanel.Tag
        Get
            Return MyBase.Tag
        End Get
        Set(ByVal Value As Object)
            MyBase.Tag = Value
            Dim tagArgs As New TagEventArgs(Value)
            RaiseEvent Ontagchanged(Me, tagArgs)
        End Set
    End Property

    Public Sub New(ByVal thisEdit As Boolean, ByVal thisSong As Song)
        MyBase.New()


        ' This call is required by the designer.
        InitializeComponent()

        mbEdit = thisEdit
        ' pmySong must be set before the next line, because mySong reads it to get ppsMusic.
        pmySong = thisSong
        pps = mySong.ppsMusic
        Dim language As String
        language = GlobalVar.CurrentUser.UserLanguage
        ' Any language other than French or German gets the English captions; only the German
        ' branch also sets the three part buttons, so elsewhere they keep their designer text.
        Select Case language
            Case "French"
                tsUpdatePage.Text = "Appliquer" & vbCrLf & "les modifications"
                tsAddPage.Text = "Ajouter" & vbCrLf & "Nouvelle page"
                tsRepeat.Text = "Refaire scanner" & vbCrLf & "et ajouter"
                tsOpen.Text = "Ouverte" & vbCrLf & "PDF"
                tsbAddSelPDF.Text = "Ajouter" & vbCrLf & "la sélection"
                tsbSelCurrentPage.Text = "Sélectionner" & vbCrLf & "l'actuel"
            Case "German"
                tsUpdatePage.Text = "Änderungen" & vbCrLf & "übernehmen"
                tsAddPage.Text = "Seite" & vbCrLf & "hinzufügen"
                tsRepeat.Text = "Nochmal Scannen" & vbCrLf & "und Hinzufügen"
                tsOpen.Text = "PDF" & vbCrLf & "öffnen"
                tsbAddSelPDF.Text = "Auswahl" & vbCrLf & "hinzufügen"
                tsbSelCurrentPage.Text = "Wähle" & vbCrLf & "Aktuelles"
                tsAddPart.Text = "Einzelstimme" & vbCrLf & "hinzufügen"
                tsChangePart.Text = "Einzelstimme" & vbCrLf & "ändern"
                tsDeletepart.Text = "Einzelstimme" & vbCrLf & "entfernen"
            Case Else
                tsUpdatePage.Text = "Apply" & vbCrLf & "changes"
                tsAddPage.Text = "Add as" & vbCrLf & "new page"
                tsRepeat.Text = "Redo scan" & vbCrLf & "and add"
                tsOpen.Text = "Open" & vbCrLf & "PDF"
                tsbAddSelPDF.Text = "Add" & vbCrLf & "selection"
                tsbSelCurrentPage.Text = "Select" & vbCrLf & "current"
        End Select
        cbWebCam.Font = New Font(FontFamily.GenericSansSerif, 11)
        cbaTwain.Font = New Font(FontFamily.GenericSansSerif, 11)
        cbaDPI.Font = New Font(FontFamily.GenericSansSerif, 11)
        cbaPDFdpi.Font = New Font(FontFamily.GenericSansSerif, 11)
    End Sub

    Public Property errormessage As String Implements IISongEditorPanel.errormessage
        Get
            errormessage = pErrmsg
        End Get
        Set(ByVal Value As String)
            pErrmsg = Value
        End Set
    End Property

    Public Function hasChanges() As Boolean Implements IISongEditorPanel.hasChanges
        ' Any non-empty Tag sets mbChanged, and nothing here clears it again; only LoadSettings
        ' resets it to False.
        If Tag <> "" Then mbChanged = True
        hasChanges = mbChanged
    End Function

    Public Function IsValid() As Boolean Implements IISongEditorPanel.IsValid
        Dim i As Integer
        ' The loop walks backwards because removing from the 1-based Collection shifts later items
        ' down. For example, parts with 3, 0 and 5 pages: i=3 is kept, i=2 is removed, i=1 is
        ' kept, leaving two parts.
        For i = pPMParts.Count To 1 Step -1
            If CType(pPMParts(i), PMPart).Count = 0 Then
                pPMParts.Remove(i)
            End If
        Next
        ' The error text is set only when no parts remain; otherwise the result is whatever
        ' mbValid holds.
        If pPMParts.Count = 0 Then
            pErrmsg = "There are no music pages!"
            IsValid = False
        Else
            IsValid = mbValid
        End If
    End Function

    Public Sub LoadSettings() Implements IISongEditorPanel.LoadSettings
        Dim oPart As PMPart
        ' Tag ends as an empty string, so hasChanges starts False unless the new-song branch below
        ' sets it to "changed".
        Tag = New Object
        Tag = ""
        mbAddedTwain = False
        intimgtopage = mySong.ImgToPage
        mbChanged = False
        Dim i As Integer
        pOrigPageTotal = 0
        If mbEdit Then
            With pmySong
                ' Clamps pages per screen to the number of images. For example, 4 with 2 images
                ' becomes 2.
                If .ppsMusic > .Images.Count Then .ppsMusic = .Images.Count
            End With
            intPartID = mySong.PartID
            intuserpart = intPartID
            ' With several parts, all parts are reloaded by song ID. With one part, that part is
            ' fetched by its ID and rebuilt by setthissongpart; if that throws, the song's own
            ' part collection is used as it stands.
            If mySong.PMParts.Count > 1 Then
                pPMParts = VistaDBConn.getAllSongParts(mySong.SongID)
            Else
                oPart = VistaDBConn.getSongPart(mySong, CType(mySong.PMParts.Item(intPartID.ToString), PMPart).PartID)
                Try
                    setthissongpart(oPart)
                Catch ex As Exception
                    pPMParts = mySong.PMParts
                End Try
            End If
        Else
            ' A new song that already has parts takes them from the song itself and counts as
            ' changed straight away.
            If mySong.PMParts.Count > 0 Then
                With pmySong
                    If .ppsMusic > .Images.Count Then .ppsMusic = .Images.Count
                End With
                intPartID = pmySong.PartID
                intuserpart = intPartID
                If mySong.PMParts.Count > 1 Then
                    pPMParts = pmySong.PMParts
                Else
                    oPart = pmySong.Images
                    Try
                        setthissongpart(oPart)
                    Catch ex As Exception
                        pPMParts = pmySong.PMParts
                    End Try
                End If
                Tag = "changed"
                mbChanged = True
            Else
                ' With no parts, one part is created for the current user. If that user's part ID
                ' is not in PartsCol, the part gets ID 0 and the name "Default", but it is still
                ' keyed and selected by the user's part ID.
                pPMParts = New Collection
                oPart = New PMPart
                oPart.PartID = GlobalVar.CurrentUser.UserPartID
                Try
                    oPart.PMPartName = CType(GlobalVar.dbConnections.PartsCol(GlobalVar.CurrentUser.UserPartID.ToString), PMPart).PMPartName
                Catch ex As Exception
                    oPart.PartID = 0
                    oPart.PMPartName = "Default"
                End Try
                oPart.ImageKey = mySong.EnglishMusicKey
                oPart.pageStart = 1
                pPMParts.Add(oPart, GlobalVar.CurrentUser.UserPartID.ToString)
                intPartID = GlobalVar.CurrentUser.UserPartID
                intuserpart = GlobalVar.CurrentUser.UserPartID
                mySong.Images = oPart
            End If
        End If
        ' After the parts list is refreshed, this loop finds the zero-based position of the
        ' current part and totals all pages. For example, parts of 3 and 5 pages with the second
        ' current give intPartsIndex 1 and pOrigPageTotal 8.
        mbPartsFirst = False
        refreshlbparts()
        For i = 1 To pPMParts.Count
            oPart = CType(pPMParts.Item(i), PMPart)
            If oPart.PartID = intPartID Then intPartsIndex = i - 1
            pOrigPageTotal += oPart.Count
        Next
        mbPartsFirst = True
        ' This needs a part keyed by intPartID's string; a Collection lookup with a missing key
        ' throws.
        pImages = CType(pPMParts.Item(intPartID.ToString), PMPart)


        intDefaultDisplay = mySong.defaultDisplay
        pLanguage = mySong.sLanguage
        prevLanguage = pLanguage
        mbfirst = False
        strorigkey = mySong.EnglishMusicKey
        setMovecbo()
        ' Each call adds 5 pixels to the current item height of both combo boxes.
        With cbAfter
            .ItemHeight = .ItemHeight + 5
        End With
        With cbBefore
            .ItemHeight = .ItemHeight + 5
        End With
    End Sub

    ''' <summary>
    ''' Replaces pPMParts with a one-part collection holding fresh copies of the given part's pages.
    ''' Pages are renumbered 1..n in PageNoPart and tagged with the intPartID field, so that field
    ''' must be set first, as LoadSettings does before it calls this. A part with no pages gives an
    ''' empty copy, which IsValid will later remove.
    ''' </summary>
    Private Sub setthissongpart(ppart As PMPart)
        Dim oPage As MusicPage
        Dim i As Integer
        Dim newPart As PMPart
        pPMParts = New Collection
        newPart = New PMPart
        newPart.ImageKey = ppart.ImageKey
        newPart.PartID = ppart.PartID
        newPart.PMPartName = ppart.PMPartName
        newPart.pageStart = ppart.pageStart
        For i = 0 To ppart.Count - 1
            oPage = New MusicPage
            oPage.PageNoPart = i + 1
            oPage.PageNoImg = ppart(i).PageNoImg
            oPage.thisImagePath = ppart(i).thisImagePath
            oPage.pageJumpMark = ppart(i).pageJumpMark
            oPage.JumpMarkType = ppart(i).JumpMarkType
            oPage.pageAnnotPath = ppart(i).pageAnnotPath
            oPage.PageNoAnnot = ppart(i).PageNoAnnot
            oPage.PartId = intPartID
            newPart.Add(oPage)
        Next
        pPMParts.Add(newPart, newPart.PartID.ToString)
    End Sub


    ''' <summary>
    ''' Reads and writes pmySong directly, with no checks and no change event.
    ''' </summary>
    Public Property mySong() As Song Implements IISongEditorPanel.mySong
        Get
            mySong = pmySong
        End Get
        Set(ByVal Value As Song)
            pmySong = Value
        End Set
    End Property

End Class

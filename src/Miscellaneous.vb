' Translates fixed English interface strings for the sheet-music editor, chord layout and playlist
' menus into French or German, and supplies two collection classes. Each translation call reads
' the current user's language afresh, so a language change takes effect on the next lookup without
' any caching. One collection holds song-to-book entries as typed Library objects. The other
' builds clickable 32-pixel icon buttons on a host FlowLayoutPanel from image bytes, opens each
' button's stored link when it is clicked, and keeps its list, the panel's controls and a tooltip
' map in step so the last icon added can be removed and disposed.
#Region "Imports"
Imports System.Data.SqlClient
Imports System.Deployment.Application
Imports System.IO
Imports System.Runtime.Serialization.Formatters.Binary
Imports Microsoft.Win32
Imports Syncfusion.DocIO.DLS
Imports Syncfusion.DocIO.ReaderWriter
Imports Syncfusion.DocIO
Imports Syncfusion.DocToPDFConverter
Imports Syncfusion.Windows.Forms.Tools
Imports Syncfusion.Windows.Forms
Imports System.Net.Http
Imports System.Drawing.Imaging
Imports Newtonsoft.Json
Imports System.Collections.Generic
#End Region
Partial Friend Module LanguageStrings

    ''' <summary>
    ''' Matches the exact English text passed in and returns the translation for the user's
    ''' language. Several French branches return strtext itself, so French users see the English
    ''' text for those keys. A key that is not listed, or a language other than French or German,
    ''' falls through to the final Return.
    ''' </summary>
    Public Function langMusicEditor(ByVal strtext As String) As String
        Select Case strtext
            Case "Sheet Music Editor"
                ' The inner Select has no Case Else, so any other language, for example "English",
                ' leaves the outer Select and reaches the final Return with the input unchanged.
                Select Case GlobalVar.CurrentUser.UserLanguage
                    Case "French"
                        Return "L'éditeur partition"
                    Case "German"
                        Return "Noten-Editor"
                End Select
            Case "Cannot update song with sheet music changes"
                Select Case GlobalVar.CurrentUser.UserLanguage
                    Case "French"
                        Return strtext
                    Case "German"
                        Return "Die gewünschten Änderungen im Song können nicht übernommen werden"
                End Select
            Case "Cannot display or save sheet music because the sheet music library cannot be found"
                Select Case GlobalVar.CurrentUser.UserLanguage
                    Case "French"
                        Return strtext
                    Case "German"
                        Return "Die Noten können nicht angezeigt oder gesichert werden da die Bibliothek nicht gefunden wurde"
                End Select
            Case "Missing sheet music library"
                Select Case GlobalVar.CurrentUser.UserLanguage
                    Case "French"
                        Return strtext
                    Case "German"
                        Return "Bibliothek fehlt"
                End Select
            Case "Save selected area only?"
                Select Case GlobalVar.CurrentUser.UserLanguage
                    Case "French"
                        Return strtext
                    Case "German"
                        Return "Speichere nur den gewählten Bereich?"
                End Select
            Case "Choose area to save"
                Select Case GlobalVar.CurrentUser.UserLanguage
                    Case "French"
                        Return strtext
                    Case "German"
                        Return "Wähle Bereich zum Speichern"
                End Select
            Case "Please check the boxes of the page/s you want to import"
                Select Case GlobalVar.CurrentUser.UserLanguage
                    Case "French"
                        Return strtext
                    Case "German"
                        Return "Bitte überprüfe die Kästchen jener Seite/n die importiert werden sollen"
                End Select
            Case "No pages selected"
                Select Case GlobalVar.CurrentUser.UserLanguage
                    Case "French"
                        Return strtext
                    Case "German"
                        Return "Keine Seiten ausgewählt"
                End Select
            Case "Can't open device"
                Select Case GlobalVar.CurrentUser.UserLanguage
                    Case "French"
                        Return "Impossible d'ouvrir le scanner"
                    Case "German"
                        Return "Gerät kann nicht geöffnet werden"
                End Select
            Case "Can't open selected device"
                Select Case GlobalVar.CurrentUser.UserLanguage
                    Case "French"
                        Return strtext
                    Case "German"
                        Return "Das ausgewählte Gerät kann nicht geöffnet werden"
                End Select
            Case "Please, select a device first !"
                Select Case GlobalVar.CurrentUser.UserLanguage
                    Case "French"
                        Return strtext
                    Case "German"
                        Return "Bitte wählen Sie zunächst ein Gerät aus!"
                End Select
            Case "No Device available !"
                Select Case GlobalVar.CurrentUser.UserLanguage
                    Case "French"
                        Return strtext
                    Case "German"
                        Return "Kein Gerät verfügbar!"
                End Select
            Case "The following images are over 1MB. This may result in slow page loading."
                Select Case GlobalVar.CurrentUser.UserLanguage
                    Case "French"
                        Return strtext
                    Case "German"
                        Return "Die folgenden Bilder sind größer als 1 MB. Dies kann dazu führen, dass die Seiten langsamer geladen werden"
                End Select
            Case "Large file size"
                Select Case GlobalVar.CurrentUser.UserLanguage
                    Case "French"
                        Return strtext
                    Case "German"
                        Return "Große Datei"
                End Select
            Case "Are you sure you want to remove this part?"
                Select Case GlobalVar.CurrentUser.UserLanguage
                    Case "French"
                        Return strtext
                    Case "German"
                        Return "Wollen Sie diese Stimme wirklich entfernen?"
                End Select
            Case "Are you sure you want to remove this page?"
                Select Case GlobalVar.CurrentUser.UserLanguage
                    Case "French"
                        Return "Êtes-vous sûr de vouloir supprimer cette page?"
                    Case "German"
                        Return "Sind Sie sicher, dass Sie diese Seite zu entfernen?"
                End Select
            Case "Move page"
                Select Case GlobalVar.CurrentUser.UserLanguage
                    Case "French"
                        Return "Déplacer la page"
                    Case "German"
                        Return "Zug Seite"
                End Select
            Case "(Thumbnails can also be dragged and dropped to move)"
                Select Case GlobalVar.CurrentUser.UserLanguage
                    Case "French"
                        Return "(Les vignettes peuvent aussi être glissés et déposés à se déplacer)"
                    Case "German"
                        Return "(Thumbnails können auch per Drag & Drop zu verschieben)"
                End Select
            Case "Apply changes?"
                Select Case GlobalVar.CurrentUser.UserLanguage
                    Case "French"
                        Return "Appliquer?"
                    Case "German"
                        Return "Änderungen übernehmen?"
                End Select
            Case "Page has changes."
                Select Case GlobalVar.CurrentUser.UserLanguage
                    Case "French"
                        Return "Page a changé."
                    Case "German"
                        Return "Seite hat sich geändert."
                End Select
        End Select
        ' Fallback for unknown keys and unsupported languages, so callers always get a non-empty
        ' caption back when they pass one in.
        Return strtext
    End Function
    ''' <summary>
    ''' Same lookup pattern as langMusicEditor, applied to the chord layout and paging labels. The
    ''' keys include their punctuation, so "Longest line (chars)" without the colon would not match
    ''' and would come back unchanged.
    ''' </summary>
    Public Function GetLangChordLayout(ByVal strtext As String) As String
        Select Case strtext
            Case "Longest line (chars):"
                Select Case GlobalVar.CurrentUser.UserLanguage
                    Case "French"
                        Return "Ligne la plus longue (caractères)"
                    Case "German"
                        Return "Längste Zeile (Zeichen):"
                End Select
            Case "Longest page (lines):"
                Select Case GlobalVar.CurrentUser.UserLanguage
                    Case "French"
                        Return "Page la plus longue (lignes):"
                    Case "German"
                        Return "Längste Seite (Zeilen):"
                End Select
            Case "Paging"
                Select Case GlobalVar.CurrentUser.UserLanguage
                    Case "French"
                        Return "Pagination"
                    Case "German"
                        Return "Paging"
                End Select
            Case "Done"
                Select Case GlobalVar.CurrentUser.UserLanguage
                    Case "French"
                        Return "Terminé"
                    Case "German"
                        Return "Fertig"
                End Select
            ' The trailing space is part of both the key and the translations so callers can
            ' append a count directly; for German, "Total pages: " plus "12" displays as "Alle
            ' Seiten: 12".
            Case "Total pages: "
                Select Case GlobalVar.CurrentUser.UserLanguage
                    Case "French"
                        Return "Pages: "
                    Case "German"
                        Return "Alle Seiten: "
                End Select
        End Select
        Return strtext
    End Function
    ''' <summary>
    ''' Translates playlist menu captions; for "Chord Sheet" the German branch returns the English
    ''' text unchanged.
    ''' </summary>
    Public Function GetLangPLMenu(ByVal strtext As String) As String
        Select Case strtext
            Case "File"
                Select Case GlobalVar.CurrentUser.UserLanguage
                    Case "French"
                        Return "Fichier"
                    Case "German"
                        Return "Datei"
                End Select
            Case "New"
                Select Case GlobalVar.CurrentUser.UserLanguage
                    Case "French"
                        Return "Nouveau"
                    Case "German"
                        Return "Neuer"
                End Select

            Case "Export Lyrics to Word/PDF"
                Select Case GlobalVar.CurrentUser.UserLanguage
                    Case "French"
                        Return "Exporter les paroles vers Word/PDF"
                    Case "German"
                        Return "Exportieren Liedtext nach Word/PDF"
                End Select
            Case "Print"
                Select Case GlobalVar.CurrentUser.UserLanguage
                    Case "French"
                        Return "Imprimer"
                    Case "German"
                        Return "Drucke"
                End Select
            Case "Print Playlist"
                Select Case GlobalVar.CurrentUser.UserLanguage
                    Case "French"
                        Return "Imprimer liste de lecture"
                    Case "German"
                        Return "Drucke Playlist"
                End Select
            Case "Chord Sheet"
                Select Case GlobalVar.CurrentUser.UserLanguage
                    Case "French"
                        Return "Tablature"
                    Case "German"
                        Return strtext
                End Select
            Case "Print Song"
                Select Case GlobalVar.CurrentUser.UserLanguage
                    Case "French"
                        Return "Imprimer le chant"
                    Case "German"
                        Return "Drucke Song"
                End Select
        End Select

        ' Reached for unlisted captions or languages, returning the caption exactly as passed in.
        Return strtext
    End Function

End Module
''' <summary>
''' Typed wrapper over CollectionBase's untyped List. Reads are cast back to Library, and an index
''' outside 0 to Count-1 raises ArgumentOutOfRangeException from the underlying list.
''' </summary>
Public Class Libraries
    Inherits System.Collections.CollectionBase
    Default Public Property Item(ByVal index As Integer) As Library
        Get
            ' CType fails with InvalidCastException if something other than a Library was stored
            ' through the base IList.
            Return CType(List.Item(index), Library)
        End Get
        Set(ByVal value As Library)
            List.Item(index) = value
        End Set
    End Property

    ''' <summary>
    ''' Library does not override Equals here, so the search compares references and returns -1 when
    ''' this exact instance is not stored.
    ''' </summary>
    Public Function IndexOf(ByVal value As Library) As Integer
        Return (List.IndexOf(value))

    End Function

    ''' <summary>
    ''' Returns the zero-based position of the new entry, which equals the previous Count.
    ''' </summary>
    Public Function Add(ByVal value As Library) As Integer
        Return (List.Add(value))
    End Function
    ''' <summary>
    ''' CollectionBase removes the first matching reference and raises ArgumentException if the
    ''' value is not in the list, or ArgumentNullException for Nothing.
    ''' </summary>
    Public Function Remove(ByVal value As Library) As Integer
        List.Remove(value)
    End Function

End Class
''' <summary>
''' Plain data holder pairing a library name with a book name and the song's number in that book.
''' </summary>
Public Class Library
    Private pSongID As Integer
    Private pSongNo As String
    Private pBookName As String
    Private pLibName As String
    Public Property LibName As String
        Get
            Return pLibName
        End Get
        Set(value As String)
            pLibName = value
        End Set
    End Property
    ''' <summary>
    ''' The song number is kept as text, so values are stored exactly as entered, with no numeric
    ''' conversion or validation.
    ''' </summary>
    Public Property librarySongNo() As String

        Get
            Return pSongNo
        End Get
        Set(ByVal value As String)
            pSongNo = value
        End Set
    End Property
    Public Property BookName() As String

        Get
            Return pBookName
        End Get
        Set(ByVal value As String)
            pBookName = value
        End Set
    End Property
End Class
''' <summary>
''' Creates new hyperlink icons on a toolbar panel
''' </summary>
''' <remarks></remarks>
Public Class linkArray2
    Inherits System.Collections.CollectionBase
    ''' <summary>
    ''' Panel that receives every button this collection creates. It is fixed at construction and
    ''' must not be Nothing, or adding or removing a button fails.
    ''' </summary>
    Private ReadOnly HostPanel As FlowLayoutPanel
    ''' <summary>
    ''' Maps each button to its own ToolTip component. A ToolTip is not a child control of the
    ''' panel, so this map is what lets Remove find it and dispose it.
    ''' </summary>
    Private ReadOnly ToolTips As New Dictionary(Of PictureBox, ToolTip)

    ''' <summary>
    ''' Creates one icon button from a LinkIcon and registers it in the list, the tooltip map and
    ''' the host panel. It then wires the paint and click handlers and returns the button so the
    ''' caller can adjust it further.
    ''' </summary>
    Public Function AddNewLinkBtn(ByVal thisIcon As LinkIcon) As PictureBox

        Dim NewButton As New PictureBox
        Dim newToolTip As New ToolTip
        List.Add(NewButton)
        ToolTips(NewButton) = newToolTip
        AddHandler NewButton.Paint, AddressOf pictureBox_Paint

        With thisIcon
            ' The stream wraps ImageBytes itself, so Write copies the bytes onto their own
            ' positions and leaves the content unchanged. It does, however, move the position to
            ' the end, which is why Position is reset to 0 before the Bitmap reads the image. The
            ' stream is left open, as GDI+ expects for a Bitmap created from a stream.
            Dim ms As New MemoryStream(.ImageBytes, True)
            ms.Write(.ImageBytes, 0, .ImageBytes.Length)
            ms.Position = 0
            NewButton.Image = New Bitmap(ms)
            ' The Tag carries the link string that ClickHandler later passes to Process.Start.
            NewButton.Tag = .LinkURL
            newToolTip.SetToolTip(NewButton, .LinkName)
        End With

        ' A fixed 32x32 box with Zoom scales icons of any size to fit while keeping their aspect
        ' ratio. The margin of 4 left, 3 top, 0 right and 1 bottom sets the spacing between icons
        ' in the flow.
        NewButton.Width = 32
        NewButton.Height = 32
        NewButton.SizeMode = PictureBoxSizeMode.Zoom
        NewButton.Margin = New Padding(4, 3, 0, 1)
        NewButton.Cursor = Cursors.Hand
        ' FlowLayoutPanel lays children out in insertion order, so icons appear in the order
        ' AddNewLinkBtn is called, which is also the order Remove undoes.
        HostPanel.Controls.Add(NewButton)
        AddHandler NewButton.Click, AddressOf ClickHandler

        Return NewButton
    End Function
    ''' <summary>
    ''' Binds the collection to its host panel. No buttons exist until AddNewLinkBtn is called.
    ''' </summary>
    Public Sub New(ByVal host As FlowLayoutPanel)

        MyBase.New()
        HostPanel = host

    End Sub

    ''' <summary>
    ''' Read-only indexer, so buttons can only enter the collection through AddNewLinkBtn, which
    ''' keeps the panel and the tooltip map consistent.
    ''' </summary>
    Default Public ReadOnly Property Item(ByVal Index As Integer) As PictureBox
        Get
            Return DirectCast(List.Item(Index), PictureBox)
        End Get

    End Property

    ''' <summary>
    ''' Removes only the most recently added button (last in, first out) and does nothing when the
    ''' collection is empty. The button reference is taken before RemoveAt, because Me(Count - 1)
    ''' points to a different item once the list shrinks.
    ''' </summary>
    Public Sub Remove()

        If (Count > 0) Then

            Dim btn As PictureBox = Me(Count - 1)
            ' The button is detached from the panel before it is disposed, so the layout updates
            ' and never holds a disposed control.
            HostPanel.Controls.Remove(btn)
            List.RemoveAt(Count - 1)
            Dim tip As ToolTip = Nothing
            ' The lookup still works after the list removal because the map is keyed by the button
            ' reference. The entry is dropped and its ToolTip disposed so neither outlives the
            ' button.
            If ToolTips.TryGetValue(btn, tip) Then
                ToolTips.Remove(btn)
                tip.Dispose()
            End If
            ' The image is a separate GDI+ object created in AddNewLinkBtn, so it is disposed
            ' explicitly along with the button.
            If btn.Image IsNot Nothing Then btn.Image.Dispose()
            btn.Dispose()

        End If

    End Sub
    ''' <summary>
    ''' Attached to every button in AddNewLinkBtn. It sets anti-aliasing, high-quality compositing
    ''' and bicubic interpolation on the Graphics supplied for that paint pass.
    ''' </summary>
    Public Sub pictureBox_Paint(ByVal sender As System.Object, ByVal e As System.Windows.Forms.PaintEventArgs)
        e.Graphics.SmoothingMode = System.Drawing.Drawing2D.SmoothingMode.AntiAlias
        e.Graphics.CompositingQuality = System.Drawing.Drawing2D.CompositingQuality.HighQuality
        e.Graphics.InterpolationMode = System.Drawing.Drawing2D.InterpolationMode.HighQualityBicubic
    End Sub
    ''' <summary>
    ''' Casts the sender back to the clicked PictureBox and passes its Tag text to Process.Start. On
    ''' the .NET Framework this opens the link with the shell's default handler, such as a browser
    ''' for a web address.
    ''' </summary>
    Public Sub ClickHandler(sender As Object, e As EventArgs)
        Try
            Process.Start(CStr(CType(sender, PictureBox).Tag))
        Catch ex As Exception
            ' Any failure to start the link is shown to the user in a message box with a localized
            ' "Error" title, and the box result is stored in GlobalVar.gMsgResult.
            GlobalVar.gMsgResult = GlobalVar.ShowMessageBox(ex.Message, getLangMessage("Error"), "OK", "")
        End Try
    End Sub

End Class

' Defines the in-memory song record and its helpers: a holder for one popup-list choice, a
' ComboBox popup chooser, and a Song class. Callers fill most Song properties directly. Titles,
' chord annotations, authors, topics, Bible references, links and libraries are instead fetched
' from a VistaDB database on first read. Each fetch opens its own connection from
' dbConnections.curConString, queries by the song's ID and caches the result in a private field,
' so SongID must be set before any of these properties is first read. Errors inside each fetch's
' Try block are shown in a message box rather than rethrown. Option Compare Text makes string
' comparisons here case-insensitive, including Select Case.
Option Compare Text
Option Explicit On

''' <summary>
''' Carries one choice from a popup list: its collection key, its display text and its position in
''' the source list. showcbPopUplist reads itemIndex from the popup's gSelItem to select the
''' matching ComboBox entry.
''' </summary>
Public Class SelItem
	Private pKey As String ' the unique Key for this item in the list
	Private pItem As String ' the item details

	Public Property itemKey() As String
		Get
			Return pKey
		End Get
		Set(ByVal value As String)
			pKey = value
		End Set
	End Property

	Public Property itemText() As String
		Get
			Return pItem
		End Get
		Set(ByVal value As String)
			pItem = value
		End Set
	End Property

	Public Property itemIndex() As Integer
		Get
			Return pIndex
		End Get
		Set(ByVal value As Integer)
			pIndex = value
		End Set
	End Property
	Private pIndex As Integer
End Class

Public Class SharedMethods
	''' <summary>
	''' Guards against a second popup opening while one is already showing. It is set on entry and
	''' cleared on every exit path of showcbPopUplist.
	''' </summary>
	Dim mbshowingList As Boolean = False

	Public Sub New()
	End Sub

	''' <summary>
	''' Only a ComboBox gets a popup. Any other control is enabled again and the method returns
	''' without showing anything. The flag and the Enabled state are restored on every path, because
	''' both Catch blocks handle errors without rethrowing them.
	''' </summary>
	Public Sub showcbPopUplist(ByRef cb As Control, ByVal fsize As Single, ByVal fcol As Color, ByVal bcol As Color, ByVal intMax As Integer)
		' this shows either a combobox or a textbox with a dropdown selection list. - cb is passed as a control so that both types can be passed

		If Not mbshowingList Then
			mbshowingList = True
			' Stays 0 only when the control is not a ComboBox. For a ComboBox it is replaced by
			' SelectedIndex, which is -1 when nothing is selected, and that value is handed to the
			' popup as the starting selection.
			Dim CurIndex As Integer = 0
			' Disabling the control while the dialog is open keeps further clicks on it from
			' re-entering this method.
			cb.Enabled = False
			Dim ListItems As Microsoft.VisualBasic.Collection = New Microsoft.VisualBasic.Collection
			Dim pSel As PopupContainer = Nothing
			Try
				If TypeOf cb Is ComboBox Then ' this needs a combobox - 
					CurIndex = CType(cb, ComboBox).SelectedIndex
					For i As Integer = 0 To CType(cb, ComboBox).Items.Count - 1
						' Each entry is keyed by its zero-based position as text, so item 3 gets
						' key "3". The keys cannot collide because positions are unique.
						ListItems.Add(CType(cb, ComboBox).Items(i).ToString, i.ToString)
					Next
				Else
					mbshowingList = False
					cb.Enabled = True
					Exit Sub
				End If
				pSel = New PopupContainer(ListItems, fsize, fcol, bcol, CurIndex, intMax)
				' Point.Empty converted to screen coordinates is the control's top-left corner, so
				' the popup opens over the ComboBox.
				pSel.Location = cb.PointToScreen(Point.Empty)
				' Only an OK result changes the selection; any other result leaves the ComboBox as
				' it was.
				If pSel.ShowDialog = Windows.Forms.DialogResult.OK Then
					Application.DoEvents() ' hide the popup Form - does not go until code finished unless you call this.
					Try
						If TypeOf cb Is ComboBox Then
							' The empty Catch below swallows any failure to apply the index, such
							' as one outside the item range, so the popup is still closed
							' afterwards.
							CType(cb, ComboBox).SelectedIndex = pSel.gSelItem.itemIndex
						End If
					Catch ex As Exception

					End Try
				End If
				pSel.Close()
				pSel.Dispose()
			Catch ex As Exception
				' Disposed here because the normal Close and Dispose calls are skipped when an
				' exception is thrown before them.
				If pSel IsNot Nothing Then pSel.Dispose()
				gMsgResult = ShowMessageBox(ex.Message, LanguageStrings.getLangMessage("Error"), "OK", "")
			End Try
			mbshowingList = False
			cb.Enabled = True
		End If
	End Sub
End Class

''' <summary>
''' Holds one song's record. The collection properties are loaded lazily: each getter builds its
''' collection from pSongID on first read and caches it, so changing SongID afterwards does not
''' reload them. Assigning Nothing through a setter makes the next read query again.
''' </summary>
Public Class Song
	Private pTitles As Microsoft.VisualBasic.Collection
	Private pTopics As SongTopics
	Private pAuthors As SongAuthors
	Private pBiblerefs As SongBiblerefs
	Private pLibraries As SongLibraries
	Private pChordLines As Microsoft.VisualBasic.Collection
	Private pSongLinks As SongLinks

	Private pChordAnnots As Microsoft.VisualBasic.Collection
	Private pSongID As Integer
	Private pSongKey As SongKey
	Private pMelody As String
	Private pUseImage As Boolean
	Private pAudioPath As String
	Private pNotes As String
	Private pfSize As Single
	Private pCurrentTitle As String

	Private pSongFile As String
	Private pDisplayText As String
	Private pDisplayFsize As Single
	Private pImgToPage As Integer
	Private pLyrics As String
	Private pDisplayMusic As Boolean
	''' <summary>
	''' Tempo and Measure keep these defaults, 120 and 4, until a caller assigns other values.
	''' </summary>
	Private pTempo As Integer = 120
	Private pMeasure As Integer = 4
	''' <summary>
	''' Default RTF colour table, kept until getColour finds a table in a song's text.
	''' </summary>
	Private pSongColour As String = "{\colortbl ;\red0\green0\blue0;\red128\green128\blue128;}"
	Private pSongChordCol As Color
	Private pSongTextCol As Color
	Private pppsChords As Integer
	Private pPages As Integer
	Private pDisplayBoth As Boolean
	Private pUseBoth As Boolean
	Private pppsBoth As Integer
	Private pFirstLine As String

	Private pDefTitle As String
	Private pauthor As String
	Private pCopyInfo As String
	Private pUsageType As Integer
	Private pLyricsFile As String
	Private pCreateDate As Date
	Private pdefDisplay As Integer
	Private pSongType As Integer
	Private pCapoKey As SongKey
	Private pDisplayCapoChords As Boolean
	Private pCapoDisplayText As String
	Private pEurokey As Integer

	Private pTopicstr As String
	Private pSBSong As Boolean
	Private pBibleref As String
	Private pGUID As String
	Private pPublisherID As Integer
	Private pPMBoxID As Integer
	Private pOrigImgToPage As Integer
	Private pMusicKey As String
	Private pEnglishMusicKey As String
	Private pCCLINumber As String
	Private pcurDisplay As Integer
	Private pppsMusic As Integer
	Private pSLanguage As Integer
	Private pModifyDate As Date
	Private pPartID As Integer = -1
	Private pPMParts As Microsoft.VisualBasic.Collection
	Private pimages As PMPart
	Private parchiveNo As String
	''' <summary>
	''' Marker that getPages counts in SongFile. Its 12-character length is used to step past each
	''' match.
	''' </summary>
	Private Const Pagebreak As String = "<Page Break>"
	Private pDisablePrint As Boolean = False
	Private pDisableUpload As Boolean = False

	Public Property DisablePrint() As Boolean
		Get
			Return pDisablePrint
		End Get
		Set(ByVal value As Boolean)
			pDisablePrint = value
		End Set
	End Property
	Public Property DisableUpload() As Boolean
		Get
			Return pDisableUpload
		End Get
		Set(ByVal value As Boolean)
			pDisableUpload = value
		End Set
	End Property

	Public Property ArchiveNumber() As String
		Get
			Return parchiveNo
		End Get
		Set(ByVal value As String)
			parchiveNo = value
		End Set
	End Property

	Public Property PMParts() As Microsoft.VisualBasic.Collection
		Get
			Return pPMParts
		End Get
		Set(ByVal value As Microsoft.VisualBasic.Collection)
			pPMParts = value
		End Set
	End Property

	Public Property PartID() As Integer
		Get
			Return pPartID
		End Get
		Set(ByVal value As Integer)
			pPartID = value
		End Set
	End Property

	Public Property ModifyDate() As Date
		Get
			Return pModifyDate
		End Get
		Set(ByVal value As Date)
			pModifyDate = value
		End Set
	End Property

	Public Property EnglishMusicKey() As String
		Get
			Return pEnglishMusicKey
		End Get
		Set(ByVal value As String)
			pEnglishMusicKey = value
		End Set
	End Property

	Public Property sLanguage() As Integer
		Get
			Return pSLanguage
		End Get
		Set(ByVal value As Integer)
			pSLanguage = value
		End Set
	End Property

	Public Property curDisplay() As Integer
		Get
			Return pcurDisplay
		End Get
		Set(ByVal value As Integer)
			pcurDisplay = value
		End Set
	End Property

	Public Property CCLINumber() As String
		Get
			Return pCCLINumber
		End Get
		Set(ByVal value As String)
			pCCLINumber = value
		End Set
	End Property

	Public Property MusicKey() As String
		Get
			Return pMusicKey
		End Get
		Set(ByVal value As String)
			pMusicKey = value
		End Set
	End Property

	Public Property OrigImgToPage() As Integer
		Get
			Return pOrigImgToPage
		End Get
		Set(ByVal value As Integer)
			pOrigImgToPage = value
		End Set
	End Property

	Public Property songGUID() As String
		Get
			Return pGUID
		End Get
		Set(ByVal value As String)
			pGUID = value
		End Set
	End Property

	Public Property PublisherID() As Integer
		Get
			Return pPublisherID
		End Get
		Set(ByVal value As Integer)
			pPublisherID = value
		End Set
	End Property

	Public Property PMBoxID() As Integer
		Get
			Return pPMBoxID
		End Get
		Set(ByVal value As Integer)
			pPMBoxID = value
		End Set
	End Property

	Public Property BibleRefstr() As String
		Get
			Return pBibleref
		End Get
		Set(ByVal value As String)
			pBibleref = value
		End Set
	End Property

	Public Property SBsong() As Boolean
		Get
			Return pSBSong
		End Get
		Set(ByVal value As Boolean)
			pSBSong = value
		End Set
	End Property

	Public Property TopicStr() As String
		Get
			Return pTopicstr
		End Get
		Set(ByVal value As String)
			pTopicstr = value
		End Set
	End Property

	Public Property Eurokey() As Integer
		Get
			Return pEurokey
		End Get
		Set(ByVal value As Integer)
			pEurokey = value
		End Set
	End Property

	Public Property CapoDisplayText() As String
		Get
			Return pCapoDisplayText
		End Get
		Set(ByVal value As String)
			pCapoDisplayText = value
		End Set
	End Property

	Public Property DisplayCapoChords() As Boolean
		Get
			Return pDisplayCapoChords
		End Get
		Set(ByVal value As Boolean)
			pDisplayCapoChords = value
		End Set
	End Property

	Public Property CapoKey() As SongKey
		Get
			' Built on first read from whatever Eurokey holds at that moment, then cached. Eurokey
			' must therefore be set before CapoKey is first read, and later Eurokey changes do not
			' reach the cached key.
			If pCapoKey Is Nothing Then
				If pEurokey = 0 Then
					pEurokey = 0
				End If
				pCapoKey = New SongKey(pEurokey)
			End If
			Return pCapoKey
		End Get
		Set(ByVal value As SongKey)
			pCapoKey = value
		End Set
	End Property

	Public Property SongType() As Integer
		Get
			Return pSongType
		End Get
		Set(ByVal value As Integer)
			pSongType = value
		End Set
	End Property

	Public Property defaultDisplay() As Integer
		Get
			Return pdefDisplay
		End Get
		Set(ByVal value As Integer)
			pdefDisplay = value
		End Set
	End Property

	Public Property CreateDate() As Date
		Get
			Return pCreateDate
		End Get
		Set(ByVal value As Date)
			pCreateDate = value
		End Set
	End Property

	Public Property LyricsFile() As String
		Get
			Return pLyricsFile
		End Get
		Set(ByVal value As String)
			pLyricsFile = value
		End Set
	End Property

	Public Property UsageType() As Integer
		Get
			Return pUsageType
		End Get
		Set(ByVal value As Integer)
			pUsageType = value
		End Set
	End Property

	Public Property CopyInfo() As String
		Get
			Return pCopyInfo
		End Get
		Set(ByVal value As String)
			pCopyInfo = value
		End Set
	End Property

	Public Property Author() As String
		Get
			Return pauthor
		End Get
		Set(ByVal value As String)
			pauthor = value
		End Set
	End Property

	Public Property defTitle() As String
		Get
			Return pDefTitle
		End Get
		Set(ByVal value As String)
			pDefTitle = value
		End Set
	End Property

	Public Property FirstLine() As String
		Get
			Return pFirstLine
		End Get
		Set(ByVal value As String)
			pFirstLine = value
		End Set
	End Property

	Public Property ppsBoth() As Integer
		Get
			Return pppsBoth
		End Get
		Set(ByVal value As Integer)
			pppsBoth = value
		End Set
	End Property

	Public Property ppsMusic() As Integer
		Get
			Return pppsMusic
		End Get
		Set(ByVal value As Integer)
			pppsMusic = value
		End Set
	End Property

	Public Property Useboth() As Boolean
		Get
			Return pUseBoth
		End Get
		Set(ByVal value As Boolean)
			pUseBoth = value
		End Set
	End Property

	Public Property DisplayBoth() As Boolean
		Get
			Return pDisplayBoth
		End Get
		Set(ByVal value As Boolean)
			pDisplayBoth = value
		End Set
	End Property

	Public Property Pages() As Integer
		Get
			Return pPages
		End Get
		Set(ByVal value As Integer)
			pPages = value
		End Set
	End Property

	Public Property ppsChords() As Integer
		Get
			Return pppsChords
		End Get
		Set(ByVal value As Integer)
			pppsChords = value
		End Set
	End Property

	Public Property SongChordCol() As Color
		Get
			Return pSongChordCol
		End Get
		Set(ByVal value As Color)
			pSongChordCol = value
		End Set
	End Property

	Public Property SongTextcol() As Color
		Get
			Return pSongTextCol
		End Get
		Set(ByVal value As Color)
			pSongTextCol = value
		End Set
	End Property

	Public Property SongColour() As String
		Get
			Return pSongColour
		End Get
		Set(ByVal value As String)
			pSongColour = value
		End Set
	End Property

	Public Property Tempo() As Integer
		Get
			Return pTempo
		End Get
		Set(ByVal value As Integer)
			pTempo = value
		End Set
	End Property

	Public Property Measure() As Integer
		Get
			Return pMeasure
		End Get
		Set(ByVal value As Integer)
			pMeasure = value
		End Set
	End Property

	Public Property DisplayMusic() As Boolean
		Get
			Return pDisplayMusic
		End Get
		Set(ByVal value As Boolean)
			pDisplayMusic = value
		End Set
	End Property

	Public Property Lyrics() As String
		Get
			Return pLyrics
		End Get
		Set(ByVal value As String)
			pLyrics = value
		End Set
	End Property

	Public Property ImgToPage() As Integer
		Get
			Return pImgToPage
		End Get
		Set(ByVal value As Integer)
			pImgToPage = value
		End Set
	End Property

	Public Property ChordLines() As Microsoft.VisualBasic.Collection
		Get
			Return pChordLines
		End Get
		Set(ByVal value As Microsoft.VisualBasic.Collection)
			pChordLines = value
		End Set
	End Property

	Public Property DisplayFsize() As Single
		Get
			Return pDisplayFsize
		End Get
		Set(ByVal value As Single)
			pDisplayFsize = value
		End Set
	End Property

	Public Property DisplayText() As String
		Get
			Return pDisplayText
		End Get
		Set(ByVal value As String)
			pDisplayText = value
		End Set
	End Property

	Public Property SongFile() As String
		Get
			Return pSongFile
		End Get
		Set(ByVal value As String)
			pSongFile = value
		End Set
	End Property

	''' <summary>
	''' Counts pages as one more than the number of page-break markers in SongFile. For "A&lt;Page
	''' Break&gt;B", the first search finds the marker at 2, Pages becomes 1 and the search resumes
	''' at 14. The second search returns 0, Pages becomes 2 and the loop ends. Text with no marker
	''' gives 1.
	''' </summary>
	Public Sub getPages()
		Dim intI As Integer = 1
		Pages = 0
		' InStr returning 0 is the only stop signal. Pages is incremented before that test, so the
		' segment after the last marker is counted too.
		Do Until intI = 0
			intI = InStr(intI, SongFile, Pagebreak, CompareMethod.Text)
			Pages += 1
			' Stepping past the whole marker avoids finding the same one again. A start beyond the
			' string's length makes InStr return 0, which ends the loop.
			If intI <> 0 Then intI += Pagebreak.Length
		Loop
	End Sub

	''' <summary>
	''' Copies the first RTF colour table in str, from "{\colortbl" up to and including the first
	''' closing brace after it, into SongColour. If the table starts at 5 and its brace is at 40,
	''' Mid takes 40 + 1 - 5 = 36 characters. When either part is missing, the current value is
	''' kept.
	''' </summary>
	Public Sub getColour(ByVal str As String)
		Dim i1 As Integer = 0
		Dim i2 As Integer = 0
		i1 = InStr(str, "{\colortbl", CompareMethod.Text)
		If i1 > 0 Then
			i2 = InStr(i1 + 1, str, "}", CompareMethod.Text)
			If i2 > i1 Then
				pSongColour = Mid(str, i1, i2 + 1 - i1)
			End If
		End If
	End Sub

	Public Sub New()
	End Sub

	Public Property Titles() As Microsoft.VisualBasic.Collection
		Get
			' An unsaved song (SongID 0) gets an empty collection without touching the database;
			' otherwise getTitles fills the field.
			If IsNothing(pTitles) Then
				If pSongID = 0 Then
					pTitles = New Microsoft.VisualBasic.Collection
				Else
					getTitles()
				End If
			End If
			Return pTitles
		End Get
		Set(ByVal value As Microsoft.VisualBasic.Collection)
			pTitles = value
		End Set
	End Property

	Public Property SongID() As Integer
		Get
			Return pSongID
		End Get
		Set(ByVal value As Integer)
			pSongID = value
		End Set
	End Property

	Public Property SongKey() As SongKey
		Get
			' Built lazily like CapoKey from the same Eurokey value, but as a separate SongKey
			' object, so changing one key does not change the other.
			If pSongKey Is Nothing Then
				If pEurokey = 0 Then
					pEurokey = 0
				End If
				pSongKey = New SongKey(pEurokey)
			End If
			Return pSongKey
		End Get
		Set(ByVal value As SongKey)
			pSongKey = value
		End Set
	End Property

	Public Property Melody() As String
		Get
			Return pMelody
		End Get
		Set(ByVal value As String)
			pMelody = value
		End Set
	End Property

	Public Property mySongBiblerefs() As SongBiblerefs
		Get
			If pBiblerefs Is Nothing Then
				pBiblerefs = New SongBiblerefs(pSongID)
			End If
			Return pBiblerefs
		End Get
		Set(ByVal value As SongBiblerefs)
			pBiblerefs = value
		End Set
	End Property

	Public Property mySongAuthors() As SongAuthors
		Get
			If pAuthors Is Nothing Then
				pAuthors = New SongAuthors(pSongID)
			End If
			Return pAuthors
		End Get
		Set(ByVal value As SongAuthors)
			pAuthors = value
		End Set
	End Property

	Public Property Topics() As SongTopics
		Get
			If IsNothing(pTopics) Then
				pTopics = New SongTopics(pSongID)
			End If
			Return pTopics
		End Get
		Set(ByVal value As SongTopics)
			pTopics = value
		End Set
	End Property

	Public Property SLinks() As SongLinks
		Get
			If IsNothing(pSongLinks) Then
				pSongLinks = New SongLinks(pSongID)
			End If
			Return pSongLinks
		End Get
		Set(ByVal value As SongLinks)
			pSongLinks = value
		End Set
	End Property

	Public Property mySongLibraries() As SongLibraries
		Get
			If pLibraries Is Nothing Then
				pLibraries = New SongLibraries(pSongID)
			End If
			Return pLibraries
		End Get
		Set(ByVal value As SongLibraries)
			pLibraries = value
		End Set
	End Property

	Public Property UseImage() As Boolean
		Get
			Return pUseImage
		End Get
		Set(ByVal value As Boolean)
			pUseImage = value
		End Set
	End Property

	Public Property Images() As PMPart
		Get
			Return pimages
		End Get
		Set(ByVal value As PMPart)
			pimages = value
		End Set
	End Property

	Public Property chordAnnots() As Microsoft.VisualBasic.Collection
		Get
			If IsNothing(pChordAnnots) Then
				If pSongID = 0 Then
					pChordAnnots = New Microsoft.VisualBasic.Collection
				Else
					getChordAnnots()
				End If
			End If
			Return pChordAnnots
		End Get
		Set(ByVal value As Microsoft.VisualBasic.Collection)
			pChordAnnots = value
		End Set
	End Property

	Public Property AudioPath() As String
		Get
			Return pAudioPath
		End Get
		Set(ByVal value As String)
			pAudioPath = value
		End Set
	End Property

	Public Property Notes() As String
		Get
			Return pNotes
		End Get
		Set(ByVal value As String)
			pNotes = value
		End Set
	End Property

	Public Property fSize() As Single
		Get
			Return pfSize
		End Get
		Set(ByVal value As Single)
			pfSize = value
		End Set
	End Property

	Public Property CurrentTitle() As String
		Get
			Return pCurrentTitle
		End Get
		Set(ByVal value As String)
			pCurrentTitle = value
		End Set
	End Property

	''' <summary>
	''' conn.Open runs before the Try, so a connection failure propagates to the caller and leaves
	''' pTitles as Nothing. A failure after that point is shown in a message box, and the titles
	''' read so far stay cached.
	''' </summary>
	Private Sub getTitles()
		'Using: When the user code has finished with the object it will be disposed.
		Using conn As New VistaDB.Provider.VistaDBConnection(dbConnections.curConString)
			Dim cmd As New VistaDB.Provider.VistaDBCommand
			Dim reader As VistaDB.Provider.VistaDBDataReader
			conn.Open()
			cmd.Connection = conn
			cmd.CommandType = CommandType.StoredProcedure
			cmd.CommandText = "getSongTitles"
			' Created before the query so that even a failed read leaves a non-Nothing collection,
			' which stops the Titles getter from querying again.
			pTitles = New Microsoft.VisualBasic.Collection
			Try
				With cmd
					.Parameters.Add("@SongID", VistaDB.VistaDBType.Int)
					.Parameters(0).Value = pSongID
				End With
				reader = cmd.ExecuteReader()
				While reader.Read
					' Added without a key, so titles are reached by position in reader order and
					' duplicates are allowed.
					pTitles.Add(reader.GetString(0), Nothing, Nothing, Nothing)
				End While
				reader.Close()
			Catch ex As Exception
				gMsgResult = ShowMessageBox(ex.Message, LanguageStrings.getLangMessage("Error"), "OK", "")
			End Try
		End Using
	End Sub

	Private Sub getChordAnnots()
		'Using: When the user code has finished with the object it will be disposed.
		Using conn As New VistaDB.Provider.VistaDBConnection(dbConnections.curConString)
			Dim cmd As New VistaDB.Provider.VistaDBCommand
			Dim reader As VistaDB.Provider.VistaDBDataReader
			conn.Open()
			cmd.Connection = conn
			cmd.CommandType = CommandType.StoredProcedure
			cmd.CommandText = "getChordAnnots"
			' As in getTitles, this collection exists before the query, so a failed read is cached
			' as a partial or empty result.
			pChordAnnots = New Microsoft.VisualBasic.Collection
			Try
				With cmd
					.Parameters.Add("@SongID", VistaDB.VistaDBType.Int)
					.Parameters(0).Value = pSongID
				End With
				reader = cmd.ExecuteReader()
				While reader.Read
					' Each annotation text (column 1) is keyed by its integer ID (column 0) as
					' text, so it can be looked up by ID. A repeated ID makes Collection.Add
					' throw; the Catch reports it and the rows already added are kept.
					pChordAnnots.Add(reader.GetString(1), reader.GetInt32(0).ToString, Nothing, Nothing)
				End While
				reader.Close()
			Catch ex As Exception
				gMsgResult = ShowMessageBox(ex.Message, LanguageStrings.getLangMessage("Error"), "OK", "")
			End Try
		End Using
	End Sub

	''' <summary>
	''' Loads the Bible references linked to a song into the inherited list at construction. An ID
	''' of 0 yields an empty list without a query.
	''' </summary>
	Public Class SongBiblerefs
		Inherits Biblerefs

		Public Sub New(ByVal pSongID As Integer)
			If pSongID <> 0 Then
				'Using: When the user code has finished with the object it will be disposed.
				Using conn As New VistaDB.Provider.VistaDBConnection(dbConnections.curConString)
					Dim cmd As New VistaDB.Provider.VistaDBCommand
					Dim reader As VistaDB.Provider.VistaDBDataReader
					Dim myBible As Bible
					conn.Open()
					cmd.Connection = conn
					cmd.CommandType = CommandType.Text
					' Only the book-name column differs between the three queries, so the columns
					' read below keep the same positions whatever the user's language.
					Select Case CurrentUser.UserLanguage
						Case "French"
							cmd.CommandText = "Select BibleLink.BookID, Bible.BookDescFr, BibleLink.Chapter, BibleLink.Verses from BibleLink inner join Bible on BibleLink.BookID = Bible.BookID and BibleLink.SongID = @SongID"
						Case "German"
							cmd.CommandText = "Select BibleLink.BookID, Bible.BookDescGer, BibleLink.Chapter, BibleLink.Verses from BibleLink inner join Bible on BibleLink.BookID = Bible.BookID and BibleLink.SongID = @SongID"
						Case Else
							cmd.CommandText = "Select BibleLink.BookID, Bible.BookDesc, BibleLink.Chapter, BibleLink.Verses from BibleLink inner join Bible on BibleLink.BookID = Bible.BookID and BibleLink.SongID = @SongID"
					End Select
					cmd.Parameters.Add("@SongID", VistaDB.VistaDBType.Int).Value = pSongID
					Try
						reader = cmd.ExecuteReader()
						While reader.Read
							myBible = New Bible
							With myBible
								.BookID = reader.GetInt32(0)
								.BookDesc = reader.GetString(1)
								' Chapter is read as text and converted with CInt, so a
								' non-numeric value throws and ends the load through the Catch.
								.Chapter = CInt(reader.GetString(2))
								.Verses = reader.GetString(3)
								' Builds the display form: book "John" with chapter 3 gives "John
								' 3", and with verses "16" it gives "John 3:16".
								.BibleString = .BookDesc & " " & .Chapter
								If Not .Verses = "" Then .BibleString &= ":" & .Verses
							End With
							Me.Add(myBible)
						End While
						reader.Close()
					Catch ex As Exception
						gMsgResult = ShowMessageBox(ex.Message, LanguageStrings.getLangMessage("Error"), "OK", "")
					End Try
				End Using
			End If
		End Sub
	End Class

	''' <summary>
	''' Loads the authors linked to a song at construction. Columns of AllAuthors.* are read by
	''' position as ID, display name, forename and surname, so the table's column order matters.
	''' </summary>
	Public Class SongAuthors
		Inherits Authors

		Public Sub New(ByVal pSongID As Integer)
			If pSongID <> 0 Then
				'Using: When the user code has finished with the object it will be disposed.
				Using conn As New VistaDB.Provider.VistaDBConnection(dbConnections.curConString)
					Dim cmd As New VistaDB.Provider.VistaDBCommand
					Dim reader As VistaDB.Provider.VistaDBDataReader
					Dim myAuthor As Author
					conn.Open()
					cmd.Connection = conn
					cmd.CommandType = CommandType.Text
					cmd.CommandText = "Select AllAuthors.* from AllAuthors inner join AuthorLink on AllAuthors.AuthorID = AuthorLink.AuthorID and AuthorLink.SongID = @SongID"
					cmd.Parameters.Add("@SongID", VistaDB.VistaDBType.Int).Value = pSongID

					Try
						reader = cmd.ExecuteReader()

						While reader.Read
							myAuthor = New Author
							myAuthor.AuthorID = reader.GetInt32(0)
							myAuthor.AuthorName = reader.GetString(1)
							myAuthor.Forename = reader.GetString(2)
							myAuthor.Surname = reader.GetString(3)
							Me.Add(myAuthor)
						End While
						reader.Close()
					Catch ex As Exception
						gMsgResult = ShowMessageBox(ex.Message, LanguageStrings.getLangMessage("Error"), "OK", "")
					End Try
				End Using
			End If
		End Sub
	End Class

	''' <summary>
	''' Typed list of Topic over CollectionBase. It is filled at construction from the getSongTopics
	''' stored procedure, and an ID of 0 leaves it empty.
	''' </summary>
	Public Class SongTopics
		Inherits CollectionBase
		Default Public Property Item(ByVal index As Integer) As Topic
			Get
				Return CType(List(index), Topic)
			End Get
			Set(ByVal value As Topic)
				List(index) = value
			End Set
		End Property

		Public Function IndexOf(ByVal value As Topic) As Integer
			Return (List.IndexOf(value))
		End Function

		Public Overloads Function Add(ByVal value As Topic) As Integer
			Return List.Add(value)
		End Function

		Public Overloads Function Remove(ByVal value As Topic) As Integer
			List.Remove(value)
		End Function

		Public Sub New(ByVal pSongID As Integer)
			If pSongID <> 0 Then
				'Using: When the user code has finished with the object it will be disposed.
				Using conn As New VistaDB.Provider.VistaDBConnection(dbConnections.curConString)
					Dim cmd As New VistaDB.Provider.VistaDBCommand
					Dim reader As VistaDB.Provider.VistaDBDataReader
					conn.Open()
					cmd.Connection = conn
					cmd.CommandType = CommandType.StoredProcedure
					cmd.CommandText = "getSongTopics"
					Dim myTopic As Topic
					Try
						With cmd
							.Parameters.Add("@SongID", VistaDB.VistaDBType.Int)
							.Parameters(0).Value = pSongID
						End With
						reader = cmd.ExecuteReader()
						While reader.Read
							myTopic = New Topic
							myTopic.TopicID = reader.GetInt32(0)
							myTopic.TopicDesc = reader.GetString(1)
							Me.Add(myTopic)
						End While
						reader.Close()
					Catch ex As Exception
						gMsgResult = ShowMessageBox(ex.Message, LanguageStrings.getLangMessage("Error"), "OK", "")
					End Try
				End Using
			End If
		End Sub
	End Class

	''' <summary>
	''' Unlike the other loaders, this fills a DataTable through a data adapter and then builds
	''' LinkIcon entries from its rows, reading most columns by name.
	''' </summary>
	Public Class SongLinks
		Inherits CollectionBase

		Default Public Property Item(ByVal index As Integer) As LinkIcon
			Get
				Return CType(List(index), LinkIcon)
			End Get
			Set(ByVal value As LinkIcon)
				List(index) = value
			End Set
		End Property

		Public Function IndexOf(ByVal value As LinkIcon) As Integer
			Return (List.IndexOf(value))
		End Function

		Public Overloads Function Add(ByVal value As LinkIcon) As Integer
			Return List.Add(value)
		End Function

		Public Overloads Function Remove(ByVal value As LinkIcon) As Integer
			List.Remove(value)
		End Function

		Public Sub New(ByVal pSongID As Integer)
			If pSongID <> 0 Then
				Try
					Dim pTbl As New DataTable
					' this section is needed to avoid  not allowing duplicate primary keys
					Using conn As New VistaDB.Provider.VistaDBConnection(dbConnections.curConString)
						Dim cmd As New VistaDB.Provider.VistaDBCommand
						conn.Open()
						' Any query failure is swallowed here, leaving the table empty so the song
						' shows no links rather than an error.
						Try
							cmd.Connection = conn
							cmd.CommandType = CommandType.StoredProcedure
							cmd.CommandText = "getSongLinks"
							With cmd
								.Parameters.Clear()
								.Parameters.Add("@songID", VistaDB.VistaDBType.Int).Value = pSongID
							End With

							Dim pAdapter As New VistaDB.Provider.VistaDBDataAdapter(cmd)
							pAdapter.Fill(pTbl)
						Catch ex As Exception
							' failed
						End Try
						conn.Close()
					End Using

					' curIcons is replaced with a new Collection each time a SongLinks is built,
					' before any row is read.
					curIcons = New Collection
					For Each dr As DataRow In pTbl.Rows
						Dim pli As New LinkIcon
						' The icon column is cast directly to a byte array, so a null value
						' throws. The outer Catch reports it and keeps the links added so far.
						Dim mybytes() As Byte = CType(dr("LinkIcon"), Byte())
						pli.ImageBytes = mybytes
						' Read by ordinal, so the third column returned by getSongLinks must stay
						' the icon ID.
						pli.iconID = dr(2)  ' iconID column
						pli.LinkID = dr("LinkID")
						pli.iconGUID = dr("iconGUID").ToString
						pli.LinkName = dr("LinkName").ToString
						pli.LinkURL = dr("LinkURL").ToString
						pli.canAssignIcon = CType(dr("CanAssign"), Boolean)
						pli.canEditSongLink = CType(dr("CanEdit"), Boolean)
						Me.Add(pli)
					Next dr

				Catch ex As Exception
					gMsgResult = ShowMessageBox(ex.Message, LanguageStrings.getLangMessage("Error"), "OK", "")
				End Try
			End If
		End Sub
	End Class

	Public Class SongLibraries
		Inherits Libraries

		Public Sub New(ByVal pSongID As Integer)
			If pSongID <> 0 Then
				'Using: When the user code has finished with the object it will be disposed.
				Using conn As New VistaDB.Provider.VistaDBConnection(dbConnections.curConString)
					Dim cmd As New VistaDB.Provider.VistaDBCommand
					Dim reader As VistaDB.Provider.VistaDBDataReader
					Dim mylibrary As Library
					conn.Open()
					cmd.Connection = conn
					cmd.CommandType = CommandType.Text
					' DISTINCT over the trimmed book name merges rows that differ only in trailing
					' spaces.
					cmd.CommandText = "Select DISTINCT SongNo, RTRIM(BookName) as BookName from SongBook where SongID = @SongID"
					cmd.Parameters.Add("@SongID", VistaDB.VistaDBType.Int).Value = pSongID
					Try
						reader = cmd.ExecuteReader()

						While reader.Read
							mylibrary = New Library
							With mylibrary
								.librarySongNo = reader.GetString(0)
								.BookName = reader.GetString(1)
								' Book "Hymns" with number "12" becomes "Hymns (No. 12)"; an empty
								' number leaves just "Hymns".
								If .librarySongNo <> "" Then
									.LibName = .BookName & " (No. " & .librarySongNo & ")"
								Else
									.LibName = .BookName
								End If
							End With
							Me.Add(mylibrary)
						End While
						reader.Close()
					Catch ex As Exception
						gMsgResult = ShowMessageBox(ex.Message, LanguageStrings.getLangMessage("Error"), "OK", "")
					End Try
				End Using
			End If
		End Sub
	End Class

End Class

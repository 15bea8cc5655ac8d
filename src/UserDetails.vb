''' <summary>
''' Holds one user's preferences in memory and mirrors them to named values under the
''' HKEY_CURRENT_USER key in userAppSetting. The key in PM4Setting is consulted only while a missing
''' value is being seeded. The constructor runs three steps in a fixed order: language detection,
''' then the bulk settings load, then the database path load. The bulk load needs the language
''' because its default library name depends on it. Properties change only the in-memory fields. A
''' change reaches the registry only when the matching save or set method is called, and the next
''' instance reads it back.
''' </summary>
Public Class UserDetails
    Private pUsername As String
    Private pPassword As String
    ''' <summary>
    ''' Version is never read from or written to the registry, so it stays 0 unless a caller assigns
    ''' it.
    ''' </summary>
    Private pVersion As Integer = 0
    ''' <summary>
    ''' False on every new instance. Only ValidateKey or the property setter changes it, and it is
    ''' never persisted.
    ''' </summary>
    Private pValidKey As Boolean
    ''' <summary>
    ''' Fallback RTF colour table used until getuserSettings rebuilds it from the stored chord and
    ''' text colours. With this table, \cf1 selects black and \cf2 selects grey.
    ''' </summary>
    Private pdefault1 As String = "{\colortbl ;\red0\green0\blue0;\red128\green128\blue128;}"
    ''' <summary>
    ''' Holds the same two entries as pdefault1 in swapped order, so \cf1 selects grey here and
    ''' black there. getuserSettings always rebuilds both tables together.
    ''' </summary>
    Private pdefault2 As String = "{\colortbl ;\red128\green128\blue128;\red0\green0\blue0;}"
    Private prtfColour As rtfColour
    Private pPrintColour As rtfColour
    Private pIntroSecs As Integer
    Private pTempoTick As Boolean
    Private pDefaultTempo As Integer
    ''' <summary>
    ''' Every read and write in the class targets this key. Registry.GetValue returns Nothing only
    ''' when this key itself is absent. When only the named value is missing, it returns the
    ''' supplied default instead.
    ''' </summary>
    Private userAppSetting As String = "HKEY_CURRENT_USER\SOFTWARE\VeldaRa 5"
    ''' <summary>
    ''' Read only inside the seeding branches of getuserSettings. Colour components, Introsecs,
    ''' TempoTick, EuroInt and PLMode can be copied from here into the current key.
    ''' </summary>
    Private PM4Setting As String = "HKEY_CURRENT_USER\SOFTWARE\VeldaRa 4"
    Private pPageturnUse As Integer
    Private pMaxFsize As Single
    Private pAutoPL As Boolean
    Private pStartMenu As Integer
    Private pShowStartMenu As Boolean
    Private pShowReview As Boolean
    Private pPlayAudio As Boolean
    Private pMaxLines As Integer
    Private pdbasename As String
    Private pminDelay As Integer
    Private pTabValue As Integer
    Private pFontInd As Integer
    Private pEuroInd As Integer
    Private pnsize As Integer
    Private pCCLI As Integer
    Private pOrg As String
    Private pPLMode As Boolean
    Private pDisplayMode As Integer
    ''' <summary>
    ''' Only Regular or Bold is ever loaded. A stored fonttype equal to regular gives Regular, and
    ''' any other stored text gives Bold.
    ''' </summary>
    Private pfstyle As FontStyle
    Private pVendorID As Integer
    Private pViewerFit As Boolean
    Private pMusicColour As Boolean
    Private pColThreshold As Integer
    Private pshowPDFtip As Boolean
    Private pLibrary As String
    ''' <summary>
    ''' Set True only by the instance that sees a stored application version differing from the
    ''' running one. That same instance rewrites the stored version.
    ''' </summary>
    Private pAppVersion As Boolean
    Private pLanguage As String
    Private pUseBible As Boolean = False
    Private psetPref As Boolean = False
    ''' <summary>
    ''' Holds -1 when SymbolType is absent or not numeric. Otherwise it holds the stored index.
    ''' </summary>
    Private pSymbolNo As Integer
    Private pDropAnnotColor As Color
    Private pHighlightColour As Color
    Private pPenColour As Color
    Private pAnnotTextcolour As Color
    Private pMarkNo As Integer
    Private pMarkFont As FontFamily
    ''' <summary>
    ''' The size fields start at 10, matching their registry defaults. They keep that value if
    ''' getuserSettings stops with an exception before reaching them.
    ''' </summary>
    Private pChordsize As Integer = 10
    Private pQuicksize As Integer = 10
    Private pNotessize As Integer = 10
    Private pBarsize As Integer = 10
    Private pDynamicsize As Integer = 10
    Private pAccentsize As Integer = 10
    Private pMark0size As Integer = 10
    Private pMark1size As Integer = 10
    Private pMark2size As Integer = 10
    ''' <summary>
    ''' Splitter positions start at 0, the same default that Split1 to Split4 get in the registry.
    ''' </summary>
    Private pSplitter1 As Integer = 0
    Private pSplitter2 As Integer = 0
    Private pSplitter3 As Integer = 0
    Private pSplitter4 As Integer = 0
    Private paVolume As Integer = 0
    Private pCCLIcountry As String
    Private pAutoTempo As Boolean = False
    ''' <summary>
    ''' Empty until getuserSettings reads userGUID. An empty stored value makes that method generate
    ''' and save a new GUID, so the same identifier is reused on later runs.
    ''' </summary>
    Private puserGuid As String = ""
    Private pUserID As Integer = 0
    Private puserPartID As Integer = 0
    Private pFSpps As Integer
    Private pshowaudio As Boolean
    Private pUserAnnotPath As String
    Private pAnnotTextSize As Single
    ''' <summary>
    ''' Media player geometry starts at 0. It is loaded from WMPwidth, WMPheight, WMPleft and
    ''' WMPtop, and saveWMPsettings writes all four together.
    ''' </summary>
    Private pWMPw As Integer = 0
    Private pWMPh As Integer = 0
    Private pWMPl As Integer = 0
    Private pWMPt As Integer = 0
    Private pWebCamName As String = ""
    Private pWRusername As String = ""
    Private pPageNoFont As FontFamily
    Private pPageNoSize As Integer = 10
    ''' <summary>
    ''' Persisted under DPIsetting. Its starting value of 0 matches the registry default used on
    ''' load.
    ''' </summary>
    Private pdpiawareSetting As Integer = 0
    ''' <summary>
    ''' The setter only changes memory. Call saveDPIsetting to write the DPIsetting value.
    ''' </summary>
    Public Property dpiAwareSetting As Integer
        Get
            Return pdpiawareSetting
        End Get
        Set(value As Integer)
            pdpiawareSetting = value
        End Set
    End Property
    ''' <summary>
    ''' Built on load from the PageNoFont name, with Arial as the default. savePageNoFont writes
    ''' back only the family name. The field stays Nothing if the load stopped before reaching it.
    ''' </summary>
    Public Property GotoPageFont As FontFamily
        Get
            Return pPageNoFont
        End Get
        Set(value As FontFamily)
            pPageNoFont = value
        End Set
    End Property
    ''' <summary>
    ''' Backed by the PageNosize value, which defaults to 10. savePageNoSize persists it.
    ''' </summary>
    Public Property GotoPageSize As Integer
        Get
            Return pPageNoSize
        End Get
        Set(value As Integer)
            pPageNoSize = value
        End Set
    End Property
    ' Remote User name
    Public Property WRusername As String
        Get
            Return pWRusername
        End Get
        Set(value As String)
            pWRusername = value
        End Set
    End Property
    ' webcam Name
    Public Property WebCamName As String
        Get
            Return pWebCamName
        End Get
        Set(value As String)
            pWebCamName = value
        End Set
    End Property
    ' Media Player width
    Public Property WMPw As Integer
        Get
            Return pWMPw
        End Get
        Set(value As Integer)
            pWMPw = value
        End Set
    End Property
    ' Media Player height
    Public Property WMPh As Integer
        Get
            Return pWMPh
        End Get
        Set(value As Integer)
            pWMPh = value
        End Set
    End Property
    ' Media player left
    Public Property WMPl As Integer
        Get
            Return pWMPl
        End Get
        Set(value As Integer)
            pWMPl = value
        End Set
    End Property
    ' Media Player top
    Public Property WMPt As Integer
        Get
            Return pWMPt
        End Get
        Set(value As Integer)
            pWMPt = value
        End Set
    End Property
    ''' <summary>
    ''' Loaded from the userAnnotTextSize value, defaulting to 12. saveAnnotTextSize writes the same
    ''' value name.
    ''' </summary>
    Public Property AnnotTextSize As Single
        Get
            Return pAnnotTextSize
        End Get
        Set(value As Single)
            pAnnotTextSize = value
        End Set
    End Property
    ''' <summary>
    ''' SaveUserAnnotPath writes userAnnotPath and updates this field in one call. The setter alone
    ''' changes only memory.
    ''' </summary>
    Public Property UserAnnotPath As String
        Get
            Return pUserAnnotPath
        End Get
        Set(value As String)
            pUserAnnotPath = value
        End Set
    End Property
    ''' <summary>
    ''' Pairs with the showAudio value, which defaults to True. SaveShowAudio persists it.
    ''' </summary>
    Public Property ShowAudio As Boolean
        Get
            Return pshowaudio
        End Get
        Set(value As Boolean)
            pshowaudio = value
        End Set
    End Property
    ''' <summary>
    ''' Pairs with the FSpps value, which defaults to 0. setFSpps persists it.
    ''' </summary>
    Public Property FSpps As Integer
        Get
            Return pFSpps
        End Get
        Set(value As Integer)
            pFSpps = value
        End Set
    End Property
    ''' <summary>
    ''' UserPartID and userID live only in memory. Nothing in this class loads or saves either one,
    ''' so both start at 0 on each new instance.
    ''' </summary>
    Public Property UserPartID As Integer
        Get
            Return puserPartID
        End Get
        Set(value As Integer)
            puserPartID = value
        End Set
    End Property
    Public Property userID As Integer
        Get
            Return pUserID
        End Get
        Set(value As Integer)
            pUserID = value
        End Set
    End Property
    ''' <summary>
    ''' Assigning here does not touch the registry. userGUID is written only when getuserSettings
    ''' generates a fresh GUID.
    ''' </summary>
    Public Property userGUID As String
        Get
            Return puserGuid
        End Get
        Set(value As String)
            puserGuid = value
        End Set
    End Property
    ''' <summary>
    ''' Stored under the ShowTempo value name, not AutoTempo. Both getuserSettings and saveAutoTempo
    ''' use ShowTempo.
    ''' </summary>
    Public Property AutoTempo As Boolean
        Get
            Return pAutoTempo
        End Get
        Set(value As Boolean)
            pAutoTempo = value
        End Set
    End Property
    ''' <summary>
    ''' Defaults to UK when absent. saveCCLIcountry writes it back.
    ''' </summary>
    Public Property CCLIcountry As String
        Get
            Return pCCLIcountry
        End Get
        Set(value As String)
            pCCLIcountry = value
        End Set
    End Property
    ''' <summary>
    ''' Stored as AudioVol, with 50 as the default. saveAudioVolume persists it.
    ''' </summary>
    Public Property aVolume As Integer
        Get
            Return paVolume
        End Get
        Set(value As Integer)
            paVolume = value
        End Set
    End Property
    ''' <summary>
    ''' Splitter1 to Splitter4 map to Split1 to Split4. Each has its own saveSplitterN method, so
    ''' one position can be stored without rewriting the others.
    ''' </summary>
    Public Property Splitter1 As Integer
        Get
            Return pSplitter1
        End Get
        Set(value As Integer)
            pSplitter1 = value
        End Set
    End Property
    Public Property Splitter2 As Integer
        Get
            Return pSplitter2
        End Get
        Set(value As Integer)
            pSplitter2 = value
        End Set
    End Property
    Public Property Splitter3 As Integer
        Get
            Return pSplitter3
        End Get
        Set(value As Integer)
            pSplitter3 = value
        End Set
    End Property
    Public Property Splitter4 As Integer
        Get
            Return pSplitter4
        End Get
        Set(value As Integer)
            pSplitter4 = value
        End Set
    End Property

    ''' <summary>
    ''' Each size property pairs with a registry value of the same name and its own save method, and
    ''' all of them default to 10. The pairs are Mark2size, Mark1size, Mark0size, Accentsize,
    ''' Dynamicsize, Barsize, Notessize, Quicksize and Chordsize.
    ''' </summary>
    Public Property Mark2Size As Integer
        Get
            Return pMark2size
        End Get
        Set(value As Integer)
            pMark2size = value
        End Set
    End Property
    Public Property Mark1Size As Integer
        Get
            Return pMark1size
        End Get
        Set(value As Integer)
            pMark1size = value
        End Set
    End Property
    Public Property Mark0Size As Integer
        Get
            Return pMark0size
        End Get
        Set(value As Integer)
            pMark0size = value
        End Set
    End Property
    Public Property AccentSize As Integer
        Get
            Return pAccentsize
        End Get
        Set(value As Integer)
            pAccentsize = value
        End Set
    End Property
    Public Property DynamicSize As Integer
        Get
            Return pDynamicsize
        End Get
        Set(value As Integer)
            pDynamicsize = value
        End Set
    End Property
    Public Property BarSize As Integer
        Get
            Return pBarsize
        End Get
        Set(value As Integer)
            pBarsize = value
        End Set
    End Property
    Public Property NotesSize As Integer
        Get
            Return pNotessize
        End Get
        Set(value As Integer)
            pNotessize = value
        End Set
    End Property
    Public Property QuickSize As Integer
        Get
            Return pQuicksize
        End Get
        Set(value As Integer)
            pQuicksize = value
        End Set
    End Property
    Public Property ChordSize As Integer
        Get
            Return pChordsize
        End Get
        Set(value As Integer)
            pChordsize = value
        End Set
    End Property
    ''' <summary>
    ''' Loaded with New FontFamily from the stored name, which throws ArgumentException for a font
    ''' that is not installed. That exception is caught by the outer handler in getuserSettings, and
    ''' every later field then keeps its initial value.
    ''' </summary>
    Public Property MarkFont As FontFamily
        Get
            Return pMarkFont
        End Get
        Set(value As FontFamily)
            pMarkFont = value
        End Set
    End Property
    ''' <summary>
    ''' Backed by the MarkType value, with -1 meaning none stored or non-numeric. saveMarkType
    ''' writes it as text.
    ''' </summary>
    Public Property MarkNo As Integer
        Get
            Return pMarkNo
        End Get
        Set(value As Integer)
            pMarkNo = value
        End Set
    End Property
    ''' <summary>
    ''' The four annotation colours are stored as ColorTranslator HTML text, such as #FF8000 or a
    ''' known name like Black. An empty stored value loads Black, except for the highlight colour,
    ''' which loads Yellow.
    ''' </summary>
    Public Property AnnotTextColour As Color
        Get
            Return pAnnotTextcolour
        End Get
        Set(value As Color)
            pAnnotTextcolour = value
        End Set
    End Property
    Public Property PenColour As Color
        Get
            Return pPenColour
        End Get
        Set(value As Color)
            pPenColour = value
        End Set
    End Property
    Public Property HighlightColour As Color
        Get
            Return pHighlightColour
        End Get
        Set(value As Color)
            pHighlightColour = value
        End Set
    End Property
    Public Property DropAnnotColor As Color
        Get
            Return pDropAnnotColor
        End Get
        Set(value As Color)
            pDropAnnotColor = value
        End Set
    End Property
    ''' <summary>
    ''' Backed by the SymbolType value, with -1 as the fallback. saveMusicSymbol persists it.
    ''' </summary>
    Public Property SymbolNo As Integer
        Get
            Return pSymbolNo
        End Get
        Set(value As Integer)
            pSymbolNo = value
        End Set
    End Property
    ''' <summary>
    ''' Pairs with the setPref value, which defaults to False. saveSetPref persists it, and a
    ''' Boolean passed to SetValue is stored as its text, True or False.
    ''' </summary>
    Public Property setpref As Boolean
        Get
            Return psetPref
        End Get
        Set(value As Boolean)
            psetPref = value
        End Set
    End Property
    ''' <summary>
    ''' Pairs with the useBible value, which defaults to True. saveUseBible persists it.
    ''' </summary>
    Public Property UseBible As Boolean
        Get
            Return pUseBible
        End Get
        Set(value As Boolean)
            pUseBible = value
        End Set
    End Property
    ''' <summary>
    ''' After loading this holds English, French or German. setuserLang maps any other text to the
    ''' EN code when persisting.
    ''' </summary>
    Public Property UserLanguage As String
        Get
            Return pLanguage
        End Get
        Set(value As String)
            pLanguage = value
        End Set
    End Property
    ''' <summary>
    ''' Computed during load by comparing the stored and running versions. It has no save method.
    ''' </summary>
    Public Property NewAppVersion As Boolean
        Get
            Return pAppVersion
        End Get
        Set(value As Boolean)
            pAppVersion = value
        End Set
    End Property
    ''' <summary>
    ''' Pairs with the Library value, whose default depends on the language. setLibrary writes it
    ''' back.
    ''' </summary>
    Public Property currentLibrary As String
        Get
            Return pLibrary
        End Get
        Set(value As String)
            pLibrary = value
        End Set
    End Property
    Public Property showPDFtip As Boolean
        Get
            Return pshowPDFtip
        End Get
        Set(value As Boolean)
            pshowPDFtip = value
        End Set
    End Property
    ''' <summary>
    ''' Kept in memory only. No registry value is read or written for it in this class.
    ''' </summary>
    Public Property Password As String
        Get
            Return pPassword
        End Get
        Set(value As String)
            pPassword = value
        End Set
    End Property
    ''' <summary>
    ''' Loaded from ColThreshold. An absent or empty stored value is reset to 90. saveColThreshold
    ''' persists it.
    ''' </summary>
    Public Property ColThreshold As Integer
        Get
            Return pColThreshold
        End Get
        Set(value As Integer)
            pColThreshold = value
        End Set
    End Property
    Public Property MusicColour As Boolean
        Get
            Return pMusicColour
        End Get
        Set(value As Boolean)
            pMusicColour = value
        End Set
    End Property
    ''' <summary>
    ''' getuserSettings sets this to True on every load. saveFitViewer writes it under FitViewer.
    ''' </summary>
    Public Property ViewerFit As Boolean
        Get
            Return pViewerFit
        End Get
        Set(value As Boolean)
            pViewerFit = value
        End Set
    End Property
    ''' <summary>
    ''' getuserSettings sets this to 0 on every load. It has no registry value.
    ''' </summary>
    Public Property VendorID As Integer
        Get
            Return pVendorID
        End Get
        Set(value As Integer)
            pVendorID = value
        End Set
    End Property
    ''' <summary>
    ''' saveFontFamily persists the style as the text regular or bold, together with FontIndex.
    ''' </summary>
    Public Property fstyle As FontStyle
        Get
            Return pfstyle
        End Get
        Set(value As FontStyle)
            pfstyle = value
        End Set
    End Property
    ''' <summary>
    ''' Backed by displaymode, defaulting to 3. Both setDisplayMode and saveDefaultDisplay write it,
    ''' because registry value names are not case-sensitive.
    ''' </summary>
    Public Property DisplayMode As Integer
        Get
            Return pDisplayMode
        End Get
        Set(value As Integer)
            pDisplayMode = value
        End Set
    End Property
    ''' <summary>
    ''' Backed by the PLMode value. setPLMode persists it.
    ''' </summary>
    Public Property PLMode As Boolean
        Get
            Return pPLMode
        End Get
        Set(value As Boolean)
            pPLMode = value
        End Set
    End Property
    ''' <summary>
    ''' Backed by the org value, defaulting to empty. saveOrg persists it.
    ''' </summary>
    Public Property Organisation As String
        Get
            Return pOrg
        End Get
        Set(value As String)
            pOrg = value
        End Set
    End Property
    ''' <summary>
    ''' Backed by the ccli value, defaulting to 0. saveCCLI persists it.
    ''' </summary>
    Public Property CCLINo As Integer
        Get
            Return pCCLI
        End Get
        Set(value As Integer)
            pCCLI = value
        End Set
    End Property
    ''' <summary>
    ''' Backed by the nsize value, defaulting to 10. saveNsize persists it.
    ''' </summary>
    Public Property nSize As Integer
        Get
            Return pnsize
        End Get
        Set(value As Integer)
            pnsize = value
        End Set
    End Property
    ''' <summary>
    ''' Backed by the EuroInt value, defaulting to 4. It is saved by saveLanguage.
    ''' </summary>
    Public Property EuroInd As Integer
        Get
            Return pEuroInd
        End Get
        Set(value As Integer)
            pEuroInd = value
        End Set
    End Property
    ''' <summary>
    ''' Backed by fontInd, defaulting to 4. saveFontFamily persists it together with fstyle.
    ''' </summary>
    Public Property FontIndex As Integer
        Get
            Return pFontInd
        End Get
        Set(value As Integer)
            pFontInd = value
        End Set
    End Property
    ''' <summary>
    ''' Backed by tabVal, defaulting to 5. saveTabValue persists it.
    ''' </summary>
    Public Property tabValue As Integer
        Get
            Return pTabValue
        End Get
        Set(value As Integer)
            pTabValue = value
        End Set
    End Property
    ''' <summary>
    ''' Backed by minDelay, defaulting to 500. setPageturnSettings persists it together with
    ''' PageTurn, Maxfsize and Maxlines.
    ''' </summary>
    Public Property minDelay As Integer
        Get
            Return pminDelay
        End Get
        Set(value As Integer)
            pminDelay = value
        End Set
    End Property
    ''' <summary>
    ''' getdbasesettings assigns this through the property. SaveDBaseName writes the current field
    ''' to the dBase value.
    ''' </summary>
    Public Property dBaseName As String
        Get
            Return pdbasename
        End Get
        Set(value As String)
            pdbasename = value
        End Set
    End Property
    ''' <summary>
    ''' PlayAudio, ShowStartMenu, ShowReview, StartMenu and AutoPL each have their own save method
    ''' and registry value. The defaults are False, True, True, 1 and True.
    ''' </summary>
    Public Property PlayAudio As Boolean
        Get
            Return pPlayAudio
        End Get
        Set(value As Boolean)
            pPlayAudio = value
        End Set
    End Property
    Public Property ShowStartMenu As Boolean
        Get
            Return pShowStartMenu
        End Get
        Set(value As Boolean)
            pShowStartMenu = value
        End Set
    End Property
    Public Property ShowReview As Boolean
        Get
            Return pShowReview
        End Get
        Set(value As Boolean)
            pShowReview = value
        End Set
    End Property
    Public Property StartMenu As Integer
        Get
            Return pStartMenu
        End Get
        Set(value As Integer)
            pStartMenu = value
        End Set
    End Property
    Public Property AutoPL As Boolean
        Get
            Return pAutoPL
        End Get
        Set(value As Boolean)
            pAutoPL = value
        End Set
    End Property
    ''' <summary>
    ''' Loaded with CSng from Maxfsize, defaulting to 36. It is written by setPageturnSettings.
    ''' </summary>
    Public Property maxFsize As Single
        Get
            Return pMaxFsize
        End Get
        Set(value As Single)
            pMaxFsize = value
        End Set
    End Property
    ''' <summary>
    ''' Loaded with CInt from Maxlines, defaulting to 40 on load.
    ''' </summary>
    Public Property maxLines As Integer
        Get
            Return pMaxLines
        End Get
        Set(value As Integer)
            pMaxLines = value
        End Set
    End Property
    ''' <summary>
    ''' Backed by the PageTurn value, defaulting to 1.
    ''' </summary>
    Public Property PageTurnUse As Integer
        Get
            Return pPageturnUse
        End Get
        Set(setting As Integer)
            pPageturnUse = setting
        End Set
    End Property
    ''' <summary>
    ''' getuserSettings sets this to 120 on every load. No registry value backs it.
    ''' </summary>
    Public Property DefaultTempo As Integer
        Get
            Return pDefaultTempo
        End Get
        Set(value As Integer)
            pDefaultTempo = value
        End Set
    End Property
    Public Property TempoTick As Boolean
        Get
            Return pTempoTick
        End Get
        Set(value As Boolean)
            pTempoTick = value
        End Set
    End Property
    ''' <summary>
    ''' Backed by Introsecs, defaulting to 10. setTempoSettings persists it together with TempoTick.
    ''' </summary>
    Public Property Introsecs As Integer
        Get
            Return pIntroSecs
        End Get
        Set(delay As Integer)
            pIntroSecs = delay
        End Set
    End Property
    ''' <summary>
    ''' After a successful load this holds an empty first entry, then the chord colour, then the
    ''' text colour. With the defaults of chord 255,0,0 and text 0,0,0, it becomes {\colortbl
    ''' ;\red255\green0\blue0;\red0\green0\blue0;}.
    ''' </summary>
    Public Property DefaultColour_1 As String
        Get
            Return pdefault1
        End Get
        Set(value As String)
            pdefault1 = value
        End Set
    End Property
    ''' <summary>
    ''' The mirror of DefaultColour_1, with the text colour first and the chord colour second. It is
    ''' rebuilt at the same moment as DefaultColour_1.
    ''' </summary>
    Public Property DefaultColour_2 As String
        Get
            Return pdefault2
        End Get
        Set(value As String)
            pdefault2 = value
        End Set
    End Property
    ''' <summary>
    ''' Saveusername writes the Username value and updates this field in one call. The setter
    ''' changes memory only.
    ''' </summary>
    Public Property Username As String
        Get
            Return pUsername
        End Get
        Set(value As String)
            pUsername = value
        End Set
    End Property
    Public Property Version As Integer
        Get
            Return pVersion
        End Get
        Set(value As Integer)
            pVersion = value
        End Set
    End Property
    ''' <summary>
    ''' Set True by ValidateKey. The value is not persisted.
    ''' </summary>
    Public Property ValidKey As Boolean
        Get
            Return pValidKey
        End Get
        Set(value As Boolean)
            pValidKey = value
        End Set
    End Property
    ''' <summary>
    ''' Print colours come from the ChordPrint and TextPrint components plus TextFSize.
    ''' setUserSettings and savePrintFSize write from whichever object this field holds when they
    ''' run.
    ''' </summary>
    Public Property PrintColour As rtfColour
        Get
            Return pPrintColour
        End Get
        Set(value As rtfColour)
            pPrintColour = value
        End Set
    End Property
    ''' <summary>
    ''' Display colours, including BackColour. setUserSettings writes the components back to the
    ''' values that getuserSettings reads.
    ''' </summary>
    Public Property userRTFColour As rtfColour
        Get
            Return prtfColour
        End Get
        Set(value As rtfColour)
            prtfColour = value
        End Set
    End Property
    ''' <summary>
    ''' Order matters, because getuserSettings picks its default library name from the language
    ''' chosen by getLanguageSettings. Each step has its own catch. An exception in one step leaves
    ''' that step's remaining fields at their initial values while the next step still runs.
    ''' </summary>
    Public Sub New()
        ' set up a blank user
        Try
            getLanguageSettings()
        Catch ex As Exception

        End Try
        Try
            getuserSettings()
        Catch

        End Try

        Try
            ' The database path is read last and on its own, so it is set even when the bulk
            ' settings load failed.
            getdbasesettings()
        Catch

        End Try

    End Sub
    ''' <summary>
    ''' Decides pLanguage from the stored userLang code, or from the Windows UI culture when no code
    ''' is stored. Only the stored-code path rewrites the code and switches the calling thread's
    ''' culture. The first-run path leaves the culture alone until setuserLang is called.
    ''' </summary>
    Private Sub getLanguageSettings()
        If My.Computer.Registry.GetValue(userAppSetting, "userLang", "") Is Nothing Then
            My.Computer.Registry.CurrentUser.CreateSubKey("userLang")
        End If
        Dim strlang As Object = My.Computer.Registry.GetValue(userAppSetting, "userLang", "")
        ' A missing key yields Nothing and a missing value yields the empty default. With
        ' late-bound comparison, Nothing compares equal to an empty string, so either case is
        ' treated as a first run.
        If strlang = "" Then 'first time load check Windows region
            ' Takes the first two letters of the UI culture name: fr-CA gives fr and so French,
            ' and de-AT gives German. The invariant culture has an empty name, which falls through
            ' to English.
            Dim strwinlang As String = Mid(Globalization.CultureInfo.CurrentUICulture.Name, 1, 2)
            Select Case strwinlang
                Case "fr", "FR"
                    pLanguage = "French"
                Case "de", "DE"
                    pLanguage = "German"
                Case "en", "EN"
                    pLanguage = "English"
                Case Else
                    pLanguage = "English"
            End Select

        Else
            ' Only FR or DE select French or German. Any other stored text falls to English and is
            ' rewritten as EN, so later loads see a normalised code.
            Select Case strlang
                Case "FR"
                    pLanguage = "French"
                    My.Computer.Registry.SetValue(userAppSetting, "userLang", "FR")
                    ' CurrentCulture controls number and date formatting, and CurrentUICulture
                    ' controls resource lookup. Both change only on the calling thread.
                    Threading.Thread.CurrentThread.CurrentCulture = New System.Globalization.CultureInfo("fr-FR")
                    Threading.Thread.CurrentThread.CurrentUICulture = New System.Globalization.CultureInfo("fr-FR")
                Case "DE"
                    pLanguage = "German"
                    My.Computer.Registry.SetValue(userAppSetting, "userLang", "DE")
                    Threading.Thread.CurrentThread.CurrentCulture = New System.Globalization.CultureInfo("de-DE")
                    Threading.Thread.CurrentThread.CurrentUICulture = New System.Globalization.CultureInfo("de-DE")
                Case Else
                    pLanguage = "English"
                    My.Computer.Registry.SetValue(userAppSetting, "userLang", "EN")
                    Threading.Thread.CurrentThread.CurrentCulture = New System.Globalization.CultureInfo("en-US")
                    Threading.Thread.CurrentThread.CurrentUICulture = New System.Globalization.CultureInfo("en-US")
            End Select
        End If
    End Sub
    ''' <summary>
    ''' Loads every persisted preference in a fixed order. For each value it seeds a default when
    ''' the lookup returns Nothing, then reads the value into its field with an implicit or explicit
    ''' conversion. One outer Try covers everything after the version check. The first value that
    ''' fails to convert or construct therefore shows an error, and every later field keeps its
    ''' initial value.
    ''' </summary>
    Private Sub getuserSettings()
        ' Both colour objects are created before any registry access, so they exist for
        ' setUserSettings and the colour properties even if loading fails.
        prtfColour = New rtfColour
        pPrintColour = New rtfColour
        Try
            ' The version check has its own catch, so a registry failure here still lets the rest
            ' of the load run.
            If My.Computer.Registry.GetValue(userAppSetting, "AppVersion", My.Application.Info.Version.ToString) Is Nothing Then
                My.Computer.Registry.CurrentUser.CreateSubKey("AppVersion")
                My.Computer.Registry.SetValue(userAppSetting, "AppVersion", My.Application.Info.Version.ToString)
            Else
                If My.Computer.Registry.GetValue(userAppSetting, "AppVersion", My.Application.Info.Version.ToString) <> My.Application.Info.Version.ToString Then
                    pAppVersion = True
                    My.Computer.Registry.SetValue(userAppSetting, "AppVersion", My.Application.Info.Version.ToString)
                Else
                    pAppVersion = False
                End If
            End If
        Catch ex As Exception

        End Try
        Try
            ' The default library name follows the language: French gives Tous les chants, German
            ' gives Alle Songs, and anything else gives All Songs. A stored name is used as it is,
            ' whatever the language.
            Select Case pLanguage
                Case "French"
                    If My.Computer.Registry.GetValue(userAppSetting, "Library", "Tous les chants") Is Nothing Then
                        My.Computer.Registry.CurrentUser.CreateSubKey("Library")
                        My.Computer.Registry.SetValue(userAppSetting, "Library", "Tous les chants")
                        pLibrary = "Tous les chants"
                    Else
                        pLibrary = My.Computer.Registry.GetValue(userAppSetting, "Library", "Tous les chants").ToString
                    End If
                Case "German"
                    If My.Computer.Registry.GetValue(userAppSetting, "Library", "Alle Songs") Is Nothing Then
                        My.Computer.Registry.CurrentUser.CreateSubKey("Library")
                        My.Computer.Registry.SetValue(userAppSetting, "Library", "Alle Songs")
                        pLibrary = "Alle Songs"
                    Else
                        pLibrary = My.Computer.Registry.GetValue(userAppSetting, "Library", "Alle Songs").ToString
                    End If
                Case Else
                    If My.Computer.Registry.GetValue(userAppSetting, "Library", "All Songs") Is Nothing Then
                        My.Computer.Registry.CurrentUser.CreateSubKey("Library")
                        My.Computer.Registry.SetValue(userAppSetting, "Library", "All Songs")
                        pLibrary = "All Songs"
                    Else
                        pLibrary = My.Computer.Registry.GetValue(userAppSetting, "Library", "All Songs").ToString
                    End If
            End Select
            ' An empty stored colour means Black here. Any other text must be accepted by
            ' ColorTranslator.FromHtml, such as #FFFF00 or Yellow; otherwise it throws into the
            ' outer catch.
            If My.Computer.Registry.GetValue(userAppSetting, "dropAnnotColor", "") Is Nothing Then
                My.Computer.Registry.CurrentUser.CreateSubKey("dropAnnotColor")
                My.Computer.Registry.SetValue(userAppSetting, "dropAnnotColor", "")
            End If
            If My.Computer.Registry.GetValue(userAppSetting, "dropAnnotColor", "") = "" Then
                pDropAnnotColor = Drawing.Color.Black
            Else
                pDropAnnotColor = ColorTranslator.FromHtml(CType(My.Computer.Registry.GetValue(userAppSetting, "dropAnnotColor", ""), String))
            End If
            If My.Computer.Registry.GetValue(userAppSetting, "HighlightColor", "") Is Nothing Then
                My.Computer.Registry.CurrentUser.CreateSubKey("HighlightColor")
                My.Computer.Registry.SetValue(userAppSetting, "HighlightColor", "")
            End If
            ' The highlight colour falls back to Yellow rather than Black when its value is empty.
            If My.Computer.Registry.GetValue(userAppSetting, "HighlightColor", "") = "" Then
                pHighlightColour = Drawing.Color.Yellow
            Else
                pHighlightColour = ColorTranslator.FromHtml(CType(My.Computer.Registry.GetValue(userAppSetting, "HighlightColor", ""), String))
            End If
            If My.Computer.Registry.GetValue(userAppSetting, "PenColor", "") Is Nothing Then
                My.Computer.Registry.CurrentUser.CreateSubKey("PenColor")
                My.Computer.Registry.SetValue(userAppSetting, "PenColor", "")
            End If
            If My.Computer.Registry.GetValue(userAppSetting, "PenColor", "") = "" Then
                pPenColour = Drawing.Color.Black
            Else
                pPenColour = ColorTranslator.FromHtml(CType(My.Computer.Registry.GetValue(userAppSetting, "PenColor", ""), String))
            End If
            If My.Computer.Registry.GetValue(userAppSetting, "AnnotTextColor", "") Is Nothing Then
                My.Computer.Registry.CurrentUser.CreateSubKey("AnnotTextColor")
                My.Computer.Registry.SetValue(userAppSetting, "AnnotTextColor", "")
            End If
            If My.Computer.Registry.GetValue(userAppSetting, "AnnotTextColor", "") = "" Then
                pAnnotTextcolour = Drawing.Color.Black
            Else
                pAnnotTextcolour = ColorTranslator.FromHtml(My.Computer.Registry.GetValue(userAppSetting, "AnnotTextColor", ""))
            End If
            If My.Computer.Registry.GetValue(userAppSetting, "MarkFont", "Arial") Is Nothing Then
                My.Computer.Registry.CurrentUser.CreateSubKey("SOFTWARE\VeldaRa 5")
                My.Computer.Registry.SetValue(userAppSetting, "MarkFont", "Arial")
            End If
            ' New FontFamily throws ArgumentException for a family that is not installed. That
            ' ends the load before the page-number font and everything after it.
            pMarkFont = New FontFamily(My.Computer.Registry.GetValue(userAppSetting, "MarkFont", "Arial").ToString)
            If My.Computer.Registry.GetValue(userAppSetting, "PageNoFont", "Arial") Is Nothing Then
                My.Computer.Registry.CurrentUser.CreateSubKey("PageNoFont")
                My.Computer.Registry.SetValue(userAppSetting, "PageNoFont", "Arial")
            End If
            pPageNoFont = New FontFamily(My.Computer.Registry.GetValue(userAppSetting, "PageNoFont", "Arial").ToString)
            If My.Computer.Registry.GetValue(userAppSetting, "Chordsize", "10") Is Nothing Then
                My.Computer.Registry.CurrentUser.CreateSubKey("Chordsize")
                My.Computer.Registry.SetValue(userAppSetting, "Chordsize", "10")
            End If
            ' The stored object is converted implicitly. A DWORD returns as an Integer, text such
            ' as 12 is parsed, and text that is not numeric throws InvalidCastException into the
            ' outer catch.
            pChordsize = My.Computer.Registry.GetValue(userAppSetting, "Chordsize", "10")
            If My.Computer.Registry.GetValue(userAppSetting, "Quicksize", "10") Is Nothing Then
                My.Computer.Registry.CurrentUser.CreateSubKey("Quicksize")
                My.Computer.Registry.SetValue(userAppSetting, "Quicksize", "10")
            End If
            pQuicksize = My.Computer.Registry.GetValue(userAppSetting, "Quicksize", "10")
            If My.Computer.Registry.GetValue(userAppSetting, "Notessize", "10") Is Nothing Then
                My.Computer.Registry.CurrentUser.CreateSubKey("Notessize")
                My.Computer.Registry.SetValue(userAppSetting, "Notessize", "10")
            End If
            pNotessize = My.Computer.Registry.GetValue(userAppSetting, "Notessize", "10")
            If My.Computer.Registry.GetValue(userAppSetting, "Barsize", "10") Is Nothing Then
                My.Computer.Registry.CurrentUser.CreateSubKey("Barsize")
                My.Computer.Registry.SetValue(userAppSetting, "Barsize", "10")
            End If
            pBarsize = My.Computer.Registry.GetValue(userAppSetting, "Barsize", "10")
            If My.Computer.Registry.GetValue(userAppSetting, "Dynamicsize", "10") Is Nothing Then
                My.Computer.Registry.CurrentUser.CreateSubKey("Dynamicsize")
                My.Computer.Registry.SetValue(userAppSetting, "Dynamicsize", "10")
            End If
            pDynamicsize = My.Computer.Registry.GetValue(userAppSetting, "Dynamicsize", "10")
            If My.Computer.Registry.GetValue(userAppSetting, "Accentsize", "10") Is Nothing Then
                My.Computer.Registry.CurrentUser.CreateSubKey("Accentsize")
                My.Computer.Registry.SetValue(userAppSetting, "Accentsize", "10")
            End If
            pAccentsize = My.Computer.Registry.GetValue(userAppSetting, "Accentsize", "10")
            If My.Computer.Registry.GetValue(userAppSetting, "Mark0size", "10") Is Nothing Then
                My.Computer.Registry.CurrentUser.CreateSubKey("Mark0size")
                My.Computer.Registry.SetValue(userAppSetting, "Mark0size", "10")
            End If
            pMark0size = My.Computer.Registry.GetValue(userAppSetting, "Mark0size", "10")
            If My.Computer.Registry.GetValue(userAppSetting, "Mark1size", "10") Is Nothing Then
                My.Computer.Registry.CurrentUser.CreateSubKey("Mark1size")
                My.Computer.Registry.SetValue(userAppSetting, "Mark1size", "10")
            End If
            pMark1size = My.Computer.Registry.GetValue(userAppSetting, "Mark1size", "10")
            If My.Computer.Registry.GetValue(userAppSetting, "Mark2size", "10") Is Nothing Then
                My.Computer.Registry.CurrentUser.CreateSubKey("Mark2size")
                My.Computer.Registry.SetValue(userAppSetting, "Mark2size", "10")
            End If
            pMark2size = My.Computer.Registry.GetValue(userAppSetting, "Mark2size", "10")
            If My.Computer.Registry.GetValue(userAppSetting, "PageNosize", "10") Is Nothing Then
                My.Computer.Registry.CurrentUser.CreateSubKey("PageNosize")
                My.Computer.Registry.SetValue(userAppSetting, "PageNosize", "10")
            End If
            pPageNoSize = My.Computer.Registry.GetValue(userAppSetting, "PageNosize", "10")
            If My.Computer.Registry.GetValue(userAppSetting, "Split1", "0") Is Nothing Then
                My.Computer.Registry.CurrentUser.CreateSubKey("Split1")
                My.Computer.Registry.SetValue(userAppSetting, "Split1", "0")
            End If
            pSplitter1 = My.Computer.Registry.GetValue(userAppSetting, "Split1", "0")
            If My.Computer.Registry.GetValue(userAppSetting, "Split2", "0") Is Nothing Then
                My.Computer.Registry.CurrentUser.CreateSubKey("Split2")
                My.Computer.Registry.SetValue(userAppSetting, "Split2", "0")
            End If
            pSplitter2 = My.Computer.Registry.GetValue(userAppSetting, "Split2", "0")
            If My.Computer.Registry.GetValue(userAppSetting, "Split3", "0") Is Nothing Then
                My.Computer.Registry.CurrentUser.CreateSubKey("Split3")
                My.Computer.Registry.SetValue(userAppSetting, "Split3", "0")
            End If
            pSplitter3 = My.Computer.Registry.GetValue(userAppSetting, "Split3", "0")
            If My.Computer.Registry.GetValue(userAppSetting, "Split4", "0") Is Nothing Then
                My.Computer.Registry.CurrentUser.CreateSubKey("Split4")
                My.Computer.Registry.SetValue(userAppSetting, "Split4", "0")
            End If
            pSplitter4 = My.Computer.Registry.GetValue(userAppSetting, "Split4", "0")
            ' For each colour component, a lookup that returns Nothing is seeded from the same
            ' name under PM4Setting when that key yields a value, and otherwise from the listed
            ' default. The defaults give red chords on screen and in print, black screen text,
            ' grey printed text and a white background.
            If My.Computer.Registry.GetValue(userAppSetting, "ChordR", "255") Is Nothing Then
                My.Computer.Registry.CurrentUser.CreateSubKey("ChordR")
                If My.Computer.Registry.GetValue(PM4Setting, "ChordR", "255") Is Nothing Then
                    My.Computer.Registry.SetValue(userAppSetting, "ChordR", "255")
                Else
                    My.Computer.Registry.SetValue(userAppSetting, "ChordR", My.Computer.Registry.GetValue(PM4Setting, "ChordR", "255"))
                End If
            End If
            If My.Computer.Registry.GetValue(userAppSetting, "ChordG", "0") Is Nothing Then
                My.Computer.Registry.CurrentUser.CreateSubKey("ChordG")
                If My.Computer.Registry.GetValue(PM4Setting, "ChordG", "0") Is Nothing Then
                    My.Computer.Registry.SetValue(userAppSetting, "ChordG", "0")
                Else
                    My.Computer.Registry.SetValue(userAppSetting, "ChordG", My.Computer.Registry.GetValue(PM4Setting, "ChordG", "0"))
                End If
            End If
            If My.Computer.Registry.GetValue(userAppSetting, "ChordB", "0") Is Nothing Then
                My.Computer.Registry.CurrentUser.CreateSubKey("ChordB")
                If My.Computer.Registry.GetValue(PM4Setting, "ChordB", "0") Is Nothing Then
                    My.Computer.Registry.SetValue(userAppSetting, "ChordB", "0")
                Else
                    My.Computer.Registry.SetValue(userAppSetting, "ChordB", My.Computer.Registry.GetValue(PM4Setting, "ChordB", "0"))
                End If
            End If
            If My.Computer.Registry.GetValue(userAppSetting, "TextR", "0") Is Nothing Then
                My.Computer.Registry.CurrentUser.CreateSubKey("TextR")
                If My.Computer.Registry.GetValue(PM4Setting, "TextR", "0") Is Nothing Then
                    My.Computer.Registry.SetValue(userAppSetting, "TextR", "0")
                Else
                    My.Computer.Registry.SetValue(userAppSetting, "TextR", My.Computer.Registry.GetValue(PM4Setting, "TextR", "0"))
                End If
            End If
            If My.Computer.Registry.GetValue(userAppSetting, "TextG", "0") Is Nothing Then
                My.Computer.Registry.CurrentUser.CreateSubKey("TextG")
                If My.Computer.Registry.GetValue(PM4Setting, "TextG", "0") Is Nothing Then
                    My.Computer.Registry.SetValue(userAppSetting, "TextG", "0")
                Else
                    My.Computer.Registry.SetValue(userAppSetting, "TextG", My.Computer.Registry.GetValue(PM4Setting, "TextG", "0"))
                End If
            End If
            If My.Computer.Registry.GetValue(userAppSetting, "TextB", "0") Is Nothing Then
                My.Computer.Registry.CurrentUser.CreateSubKey("TextB")
                If My.Computer.Registry.GetValue(PM4Setting, "TextB", "0") Is Nothing Then
                    My.Computer.Registry.SetValue(userAppSetting, "TextB", "0")
                Else
                    My.Computer.Registry.SetValue(userAppSetting, "TextB", My.Computer.Registry.GetValue(PM4Setting, "TextB", "0"))
                End If
            End If
            If My.Computer.Registry.GetValue(userAppSetting, "ChordPrintR", "255") Is Nothing Then
                My.Computer.Registry.CurrentUser.CreateSubKey("ChordPrintR")
                If My.Computer.Registry.GetValue(PM4Setting, "ChordPrintR", "255") Is Nothing Then
                    My.Computer.Registry.SetValue(userAppSetting, "ChordPrintR", "255")
                Else
                    My.Computer.Registry.SetValue(userAppSetting, "ChordPrintR", My.Computer.Registry.GetValue(PM4Setting, "ChordPrintR", "255"))
                End If
            End If
            If My.Computer.Registry.GetValue(userAppSetting, "ChordPrintG", "0") Is Nothing Then
                My.Computer.Registry.CurrentUser.CreateSubKey("ChordPrintG")
                If My.Computer.Registry.GetValue(PM4Setting, "ChordPrintG", "0") Is Nothing Then
                    My.Computer.Registry.SetValue(userAppSetting, "ChordPrintG", "0")
                Else
                    My.Computer.Registry.SetValue(userAppSetting, "ChordPrintG", My.Computer.Registry.GetValue(PM4Setting, "ChordPrintG", "0"))
                End If
            End If
            If My.Computer.Registry.GetValue(userAppSetting, "ChordPrintB", "0") Is Nothing Then
                My.Computer.Registry.CurrentUser.CreateSubKey("ChordPrintB")
                If My.Computer.Registry.GetValue(PM4Setting, "ChordPrintB", "0") Is Nothing Then
                    My.Computer.Registry.SetValue(userAppSetting, "ChordPrintB", "0")
                Else
                    My.Computer.Registry.SetValue(userAppSetting, "ChordPrintB", My.Computer.Registry.GetValue(PM4Setting, "ChordPrintB", "0"))
                End If
            End If
            If My.Computer.Registry.GetValue(userAppSetting, "TextPrintR", "128") Is Nothing Then
                My.Computer.Registry.CurrentUser.CreateSubKey("TextPrintR")
                If My.Computer.Registry.GetValue(PM4Setting, "TextPrintR", "128") Is Nothing Then
                    My.Computer.Registry.SetValue(userAppSetting, "TextPrintR", "128")
                Else
                    My.Computer.Registry.SetValue(userAppSetting, "TextPrintR", My.Computer.Registry.GetValue(PM4Setting, "TextPrintR", "128"))
                End If
            End If
            If My.Computer.Registry.GetValue(userAppSetting, "TextPrintG", "128") Is Nothing Then
                My.Computer.Registry.CurrentUser.CreateSubKey("TextPrintG")
                If My.Computer.Registry.GetValue(PM4Setting, "TextPrintG", "128") Is Nothing Then
                    My.Computer.Registry.SetValue(userAppSetting, "TextPrintG", "128")
                Else
                    My.Computer.Registry.SetValue(userAppSetting, "TextPrintG", My.Computer.Registry.GetValue(PM4Setting, "TextPrintG", "128"))
                End If
            End If
            If My.Computer.Registry.GetValue(userAppSetting, "TextPrintB", "128") Is Nothing Then
                My.Computer.Registry.CurrentUser.CreateSubKey("TextPrintB")
                If My.Computer.Registry.GetValue(PM4Setting, "TextPrintB", "128") Is Nothing Then
                    My.Computer.Registry.SetValue(userAppSetting, "TextPrintB", "128")
                Else
                    My.Computer.Registry.SetValue(userAppSetting, "TextPrintB", My.Computer.Registry.GetValue(PM4Setting, "TextPrintB", "128"))
                End If
            End If
            ' TextFSize has no fallback to the older key. It is read below into the print font
            ' size.
            If My.Computer.Registry.GetValue(userAppSetting, "TextFSize", "12") Is Nothing Then
                My.Computer.Registry.CurrentUser.CreateSubKey("TextFSize")
                My.Computer.Registry.SetValue(userAppSetting, "TextFSize", "12")
            End If
            If My.Computer.Registry.GetValue(userAppSetting, "BackColourR", "255") Is Nothing Then
                My.Computer.Registry.CurrentUser.CreateSubKey("BackColourR")
                If My.Computer.Registry.GetValue(PM4Setting, "BackColourR", "255") Is Nothing Then
                    My.Computer.Registry.SetValue(userAppSetting, "BackColourR", "255")
                Else
                    My.Computer.Registry.SetValue(userAppSetting, "BackColourR", My.Computer.Registry.GetValue(PM4Setting, "BackColourR", "255"))
                End If
            End If
            If My.Computer.Registry.GetValue(userAppSetting, "BackColourG", "255") Is Nothing Then
                My.Computer.Registry.CurrentUser.CreateSubKey("BackColourG")
                If My.Computer.Registry.GetValue(PM4Setting, "BackColourG", "255") Is Nothing Then
                    My.Computer.Registry.SetValue(userAppSetting, "BackColourG", "255")
                Else
                    My.Computer.Registry.SetValue(userAppSetting, "BackColourG", My.Computer.Registry.GetValue(PM4Setting, "BackColourG", "255"))
                End If
            End If
            If My.Computer.Registry.GetValue(userAppSetting, "BackColourB", "255") Is Nothing Then
                My.Computer.Registry.CurrentUser.CreateSubKey("BackColourB")
                If My.Computer.Registry.GetValue(PM4Setting, "BackColourB", "255") Is Nothing Then
                    My.Computer.Registry.SetValue(userAppSetting, "BackColourB", "255")
                Else
                    My.Computer.Registry.SetValue(userAppSetting, "BackColourB", My.Computer.Registry.GetValue(PM4Setting, "BackColourB", "255"))
                End If
            End If
            ' now load user colours for display
            With prtfColour
                ' With the defaults this builds \red255\green0\blue0 for chords and the same
                ' Color. Color.FromArgb throws ArgumentException for any component outside 0 to
                ' 255, which ends the load.
                .ChordR = My.Computer.Registry.GetValue(userAppSetting, "ChordR", "255")
                .ChordG = My.Computer.Registry.GetValue(userAppSetting, "ChordG", "0")
                .ChordB = My.Computer.Registry.GetValue(userAppSetting, "ChordB", "0")
                .ChordColour = "\red" & .ChordR.ToString & "\green" & .ChordG.ToString & "\blue" & .ChordB.ToString
                .ChordCol = Color.FromArgb(.ChordR, .ChordG, .ChordB)

                .TextR = My.Computer.Registry.GetValue(userAppSetting, "TextR", "0")
                .TextG = My.Computer.Registry.GetValue(userAppSetting, "TextG", "0")
                .TextB = My.Computer.Registry.GetValue(userAppSetting, "TextB", "0")
                .textColour = "\red" & .TextR.ToString & "\green" & .TextG.ToString & "\blue" & .TextB.ToString
                .Textcol = Color.FromArgb(.TextR, .TextG, .TextB)
                ' The first table lists chord then text and the second lists text then chord, each
                ' after an empty entry. So \cf1 picks the chord colour with DefaultColour_1 and
                ' the text colour with DefaultColour_2. Only the display colours feed these
                ' tables.
                pdefault1 = "{\colortbl ;" & .ChordColour & ";" & .textColour & ";}"
                pdefault2 = "{\colortbl ;" & .textColour & ";" & .ChordColour & ";}"
                ' The background is kept only as a Color. setUserSettings splits it back into
                ' BackColourR, BackColourG and BackColourB when saving.
                Dim r As Integer = My.Computer.Registry.GetValue(userAppSetting, "BackColourR", "255")
                Dim g As Integer = My.Computer.Registry.GetValue(userAppSetting, "BackColourG", "255")
                Dim b As Integer = My.Computer.Registry.GetValue(userAppSetting, "BackColourB", "255")
                .BackColour = Color.FromArgb(r, g, b)
            End With
            ' Print colours carry a font size from TextFSize but no background colour.
            With pPrintColour
                .ChordR = My.Computer.Registry.GetValue(userAppSetting, "ChordPrintR", "0")
                .ChordG = My.Computer.Registry.GetValue(userAppSetting, "ChordPrintG", "0")
                .ChordB = My.Computer.Registry.GetValue(userAppSetting, "ChordPrintB", "0")
                .ChordColour = "\red" & .ChordR.ToString & "\green" & .ChordG.ToString & "\blue" & .ChordB.ToString
                .ChordCol = Color.FromArgb(.ChordR, .ChordG, .ChordB)

                .TextR = My.Computer.Registry.GetValue(userAppSetting, "TextPrintR", "0")
                .TextG = My.Computer.Registry.GetValue(userAppSetting, "TextPrintG", "0")
                .TextB = My.Computer.Registry.GetValue(userAppSetting, "TextPrintB", "0")
                .textColour = "\red" & .TextR.ToString & "\green" & .TextG.ToString & "\blue" & .TextB.ToString
                .Textcol = Color.FromArgb(.TextR, .TextG, .TextB)
                .fSize = My.Computer.Registry.GetValue(userAppSetting, "TextFSize", "12")
            End With
            If My.Computer.Registry.GetValue(userAppSetting, "Introsecs", "10") Is Nothing Then
                My.Computer.Registry.CurrentUser.CreateSubKey("Introsecs")
                If My.Computer.Registry.GetValue(PM4Setting, "Introsecs", "10") Is Nothing Then
                    My.Computer.Registry.SetValue(userAppSetting, "Introsecs", "10")
                Else
                    My.Computer.Registry.SetValue(userAppSetting, "Introsecs", My.Computer.Registry.GetValue(PM4Setting, "Introsecs", "10"))
                End If
            End If
            ' Introsecs falls back to the older key's value, then to 10, before this conversion.
            pIntroSecs = My.Computer.Registry.GetValue(userAppSetting, "Introsecs", "10")
            If My.Computer.Registry.GetValue(userAppSetting, "TempoTick", "False") Is Nothing Then
                My.Computer.Registry.CurrentUser.CreateSubKey("TempoTick")
                If My.Computer.Registry.GetValue(PM4Setting, "TempoTick", "False") Is Nothing Then
                    My.Computer.Registry.SetValue(userAppSetting, "TempoTick", "False")
                Else
                    My.Computer.Registry.SetValue(userAppSetting, "TempoTick", My.Computer.Registry.GetValue(PM4Setting, "TempoTick", "False"))
                End If
            End If
            ' A Boolean saved through SetValue is stored as the text True or False. The implicit
            ' conversion accepts that text as well as numeric text.
            pTempoTick = My.Computer.Registry.GetValue(userAppSetting, "TempoTick", "False")
            ' The default tempo is fixed at 120 here on every load. Nothing saves it.
            pDefaultTempo = 120
            If My.Computer.Registry.GetValue(userAppSetting, "PageTurn", "1") Is Nothing Then
                My.Computer.Registry.CurrentUser.CreateSubKey("PageTurn")
                My.Computer.Registry.SetValue(userAppSetting, "PageTurn", "1")
            End If
            ' PageTurn, minDelay, Maxfsize and Maxlines are read here with defaults of 1, 500, 36
            ' and 40. setPageturnSettings writes all four back.
            pPageturnUse = CInt(My.Computer.Registry.GetValue(userAppSetting, "PageTurn", "1"))
            If My.Computer.Registry.GetValue(userAppSetting, "minDelay", "500") Is Nothing Then
                My.Computer.Registry.CurrentUser.CreateSubKey("minDelay")
                My.Computer.Registry.SetValue(userAppSetting, "minDelay", "500")
            End If
            pminDelay = CInt(My.Computer.Registry.GetValue(userAppSetting, "minDelay", "500"))
            If My.Computer.Registry.GetValue(userAppSetting, "Maxfsize", "36") Is Nothing Then
                My.Computer.Registry.CurrentUser.CreateSubKey("Maxfsize")
                My.Computer.Registry.SetValue(userAppSetting, "Maxfsize", "36")
            End If
            pMaxFsize = CSng(My.Computer.Registry.GetValue(userAppSetting, "Maxfsize", "36"))
            If My.Computer.Registry.GetValue(userAppSetting, "Maxlines", "40") Is Nothing Then
                My.Computer.Registry.CurrentUser.CreateSubKey("Maxlines")
                My.Computer.Registry.SetValue(userAppSetting, "Maxlines", "40")
            End If
            pMaxLines = CInt(My.Computer.Registry.GetValue(userAppSetting, "Maxlines", "40"))
            If My.Computer.Registry.GetValue(userAppSetting, "AutoPL", "True") Is Nothing Then
                My.Computer.Registry.CurrentUser.CreateSubKey("AutoPL")
                My.Computer.Registry.SetValue(userAppSetting, "AutoPL", "True")
            End If
            ' CBool accepts True or False text in any letter case, and numeric text where 0 means
            ' False. Any other text throws into the outer catch.
            pAutoPL = CBool(My.Computer.Registry.GetValue(userAppSetting, "AutoPL", "True"))
            If My.Computer.Registry.GetValue(userAppSetting, "StartMenu", "1") Is Nothing Then
                My.Computer.Registry.CurrentUser.CreateSubKey("StartMenu")
                My.Computer.Registry.SetValue(userAppSetting, "StartMenu", "1")
            End If
            pStartMenu = CInt(My.Computer.Registry.GetValue(userAppSetting, "StartMenu", "1"))
            If My.Computer.Registry.GetValue(userAppSetting, "ShowStartMenu", "True") Is Nothing Then
                My.Computer.Registry.CurrentUser.CreateSubKey("ShowStartMenu")
                My.Computer.Registry.SetValue(userAppSetting, "ShowStartMenu", "True")
            End If
            pShowStartMenu = CBool(My.Computer.Registry.GetValue(userAppSetting, "ShowStartMenu", "True"))
            If My.Computer.Registry.GetValue(userAppSetting, "ShowReview", "True") Is Nothing Then
                My.Computer.Registry.CurrentUser.CreateSubKey("ShowReview")
                My.Computer.Registry.SetValue(userAppSetting, "ShowReview", "True")
            End If
            pShowReview = CBool(My.Computer.Registry.GetValue(userAppSetting, "ShowReview", "True"))
            If My.Computer.Registry.GetValue(userAppSetting, "PlayAudio", "False") Is Nothing Then
                My.Computer.Registry.CurrentUser.CreateSubKey("PlayAudio")
                My.Computer.Registry.SetValue(userAppSetting, "PlayAudio", "False")
            End If
            pPlayAudio = CBool(My.Computer.Registry.GetValue(userAppSetting, "PlayAudio", "False"))
            If My.Computer.Registry.GetValue(userAppSetting, "ShowTempo", "False") Is Nothing Then
                My.Computer.Registry.CurrentUser.CreateSubKey("ShowTempo")
                My.Computer.Registry.SetValue(userAppSetting, "ShowTempo", "False")
            End If
            ' AutoTempo is loaded from the ShowTempo value, which is the same name saveAutoTempo
            ' writes.
            pAutoTempo = CBool(My.Computer.Registry.GetValue(userAppSetting, "ShowTempo", "False"))
            If My.Computer.Registry.GetValue(userAppSetting, "tabVal", "5") Is Nothing Then
                My.Computer.Registry.CurrentUser.CreateSubKey("tabVal")
                My.Computer.Registry.SetValue(userAppSetting, "tabVal", "5")
            End If
            pTabValue = CInt(My.Computer.Registry.GetValue(userAppSetting, "tabVal", "5"))
            'fix drop down box error - check fonts table
            If My.Computer.Registry.GetValue(userAppSetting, "fontInd", "4") Is Nothing Then
                My.Computer.Registry.CurrentUser.CreateSubKey("fontInd")
                My.Computer.Registry.SetValue(userAppSetting, "fontInd", "4")
            End If
            ' fontInd defaults to 4 and has no fallback to the older key. EuroInt below does fall
            ' back to it.
            pFontInd = CInt(My.Computer.Registry.GetValue(userAppSetting, "fontInd", "4"))
            If My.Computer.Registry.GetValue(userAppSetting, "EuroInt", "4") Is Nothing Then
                My.Computer.Registry.CurrentUser.CreateSubKey("EuroInt")
                If My.Computer.Registry.GetValue(PM4Setting, "EuroInt", "4") Is Nothing Then
                    My.Computer.Registry.SetValue(userAppSetting, "EuroInt", "4")
                Else
                    My.Computer.Registry.SetValue(userAppSetting, "EuroInt", My.Computer.Registry.GetValue(PM4Setting, "EuroInt", "4"))
                End If
            End If
            pEuroInd = CInt(My.Computer.Registry.GetValue(userAppSetting, "EuroInt", "4"))
            If My.Computer.Registry.GetValue(userAppSetting, "nsize", "10") Is Nothing Then
                My.Computer.Registry.CurrentUser.CreateSubKey("nsize")
                My.Computer.Registry.SetValue(userAppSetting, "nsize", "10")
            End If
            pnsize = CInt(My.Computer.Registry.GetValue(userAppSetting, "nsize", "10"))
            If My.Computer.Registry.GetValue(userAppSetting, "ccli", "0") Is Nothing Then
                My.Computer.Registry.CurrentUser.CreateSubKey("ccli")
                My.Computer.Registry.SetValue(userAppSetting, "ccli", "0")
            End If
            pCCLI = CInt(My.Computer.Registry.GetValue(userAppSetting, "ccli", "0"))
            If My.Computer.Registry.GetValue(userAppSetting, "org", "") Is Nothing Then
                My.Computer.Registry.CurrentUser.CreateSubKey("org")
                My.Computer.Registry.SetValue(userAppSetting, "org", "")
            End If
            pOrg = CType(My.Computer.Registry.GetValue(userAppSetting, "org", ""), String)
            If My.Computer.Registry.GetValue(userAppSetting, "PLMode", "True") Is Nothing Then
                My.Computer.Registry.CurrentUser.CreateSubKey("PLMode")
                ' While seeding, PLMode is copied from the older key, with True as the default
                ' passed for that lookup.
                My.Computer.Registry.SetValue(userAppSetting, "PLMode", My.Computer.Registry.GetValue(PM4Setting, "PLMode", "True"))
            End If
            pPLMode = CBool(My.Computer.Registry.GetValue(userAppSetting, "PLMode", "True"))
            If My.Computer.Registry.GetValue(userAppSetting, "FSpps", "0") Is Nothing Then
                My.Computer.Registry.CurrentUser.CreateSubKey("FSpps")
                My.Computer.Registry.SetValue(userAppSetting, "FSpps", "0")
            End If
            pFSpps = CInt(My.Computer.Registry.GetValue(userAppSetting, "FSpps", "0"))
            If My.Computer.Registry.GetValue(userAppSetting, "displaymode", "3") Is Nothing Then
                My.Computer.Registry.CurrentUser.CreateSubKey("displaymode")
                My.Computer.Registry.SetValue(userAppSetting, "displaymode", "3")
            End If
            pDisplayMode = CInt(My.Computer.Registry.GetValue(userAppSetting, "displaymode", "3"))
            ' fonttype doubles as a first-use marker. An absent or empty value is written as
            ' regular and inverts the shared gFirstUse flag, while any stored value sets that flag
            ' to False. Because the flag is inverted rather than set, the first-use result depends
            ' on its value before construction.
            If My.Computer.Registry.GetValue(userAppSetting, "fonttype", "") Is Nothing Or My.Computer.Registry.GetValue(userAppSetting, "fonttype", "") = "" Then
                My.Computer.Registry.CurrentUser.CreateSubKey("SOFTWARE\VeldaRa 5")
                My.Computer.Registry.SetValue(userAppSetting, "fonttype", "regular")
                gFirstUse = Not gFirstUse
            Else
                gFirstUse = False
            End If
            ' Only the exact text regular gives Regular. Text such as bold, or anything else,
            ' gives Bold.
            If My.Computer.Registry.GetValue(userAppSetting, "fonttype", "regular") = "regular" Then
                pfstyle = FontStyle.Regular
            Else
                pfstyle = FontStyle.Bold
            End If
            pVendorID = 0
            If My.Computer.Registry.GetValue(userAppSetting, "FitViewer", "True") Is Nothing Then
                My.Computer.Registry.CurrentUser.CreateSubKey("FitViewer")
                My.Computer.Registry.SetValue(userAppSetting, "FitViewer", "True")
            End If
            ' ViewerFit is assigned True here. The FitViewer value seeded above does not feed it.
            pViewerFit = True
            If My.Computer.Registry.GetValue(userAppSetting, "MusicColour", "False") Is Nothing Then
                My.Computer.Registry.CurrentUser.CreateSubKey("MusicColour")
                My.Computer.Registry.SetValue(userAppSetting, "MusicColour", "False")
            End If
            pMusicColour = CBool(My.Computer.Registry.GetValue(userAppSetting, "MusicColour", "False"))
            ' ColThreshold is rewritten to 90 when it is absent or stored empty, so the CInt below
            ' fails only on stored text that is not numeric.
            If My.Computer.Registry.GetValue(userAppSetting, "ColThreshold", "90") Is Nothing Or My.Computer.Registry.GetValue(userAppSetting, "ColThreshold", "") = "" Then
                My.Computer.Registry.CurrentUser.CreateSubKey("SOFTWARE\VeldaRa 5")
                My.Computer.Registry.SetValue(userAppSetting, "ColThreshold", "90")
            End If
            pColThreshold = CInt(My.Computer.Registry.GetValue(userAppSetting, "ColThreshold", "90"))
            If My.Computer.Registry.GetValue(userAppSetting, "Username", "") Is Nothing Then
                My.Computer.Registry.CurrentUser.CreateSubKey("Username")
                My.Computer.Registry.SetValue(userAppSetting, "Username", "")
            End If
            ' Username defaults to an empty string. Saveusername writes this value directly.
            pUsername = My.Computer.Registry.GetValue(userAppSetting, "Username", "").ToString
            If My.Computer.Registry.GetValue(userAppSetting, "showPDFtip", "True") Is Nothing Then
                My.Computer.Registry.CurrentUser.CreateSubKey("showPDFtip")
                My.Computer.Registry.SetValue(userAppSetting, "showPDFtip", "True")
            End If
            pshowPDFtip = My.Computer.Registry.GetValue(userAppSetting, "showPDFtip", "True")
            If My.Computer.Registry.GetValue(userAppSetting, "useBible", "True") Is Nothing Then
                My.Computer.Registry.CurrentUser.CreateSubKey("useBible")
                My.Computer.Registry.SetValue(userAppSetting, "useBible", "True")
            End If
            pUseBible = My.Computer.Registry.GetValue(userAppSetting, "useBible", "True")
            If My.Computer.Registry.GetValue(userAppSetting, "setPref", "False") Is Nothing Then
                My.Computer.Registry.CurrentUser.CreateSubKey("setPref")
                My.Computer.Registry.SetValue(userAppSetting, "setPref", "False")
            End If
            psetPref = My.Computer.Registry.GetValue(userAppSetting, "setPref", "False")
            If My.Computer.Registry.GetValue(userAppSetting, "SymbolType", "-1") Is Nothing Then
                My.Computer.Registry.CurrentUser.CreateSubKey("SymbolType")
                My.Computer.Registry.SetValue(userAppSetting, "SymbolType", "-1")
            End If
            ' IsNumeric guards only SymbolType and MarkType. Text that is not numeric falls back
            ' to -1 instead of aborting the load.
            If IsNumeric(My.Computer.Registry.GetValue(userAppSetting, "SymbolType", "-1")) Then
                pSymbolNo = My.Computer.Registry.GetValue(userAppSetting, "SymbolType", "-1")
            Else
                pSymbolNo = -1
            End If
            If My.Computer.Registry.GetValue(userAppSetting, "MarkType", "-1") Is Nothing Then
                My.Computer.Registry.CurrentUser.CreateSubKey("MarkType")
                My.Computer.Registry.SetValue(userAppSetting, "MarkType", "-1")
            End If
            If IsNumeric(My.Computer.Registry.GetValue(userAppSetting, "MarkType", "-1")) Then
                pMarkNo = My.Computer.Registry.GetValue(userAppSetting, "MarkType", "-1")
            Else
                pMarkNo = -1
            End If
            If My.Computer.Registry.GetValue(userAppSetting, "AudioVol", "50") Is Nothing Then
                My.Computer.Registry.CurrentUser.CreateSubKey("AudioVol")
                My.Computer.Registry.SetValue(userAppSetting, "AudioVol", "50")
            End If
            ' AudioVol defaults to 50 and is converted implicitly, like the sizes above.
            paVolume = My.Computer.Registry.GetValue(userAppSetting, "AudioVol", "50")
            If My.Computer.Registry.GetValue(userAppSetting, "showAudio", "True") Is Nothing Then
                My.Computer.Registry.CurrentUser.CreateSubKey("showAudio")
                My.Computer.Registry.SetValue(userAppSetting, "showAudio", "True")
            End If
            pshowaudio = My.Computer.Registry.GetValue(userAppSetting, "showAudio", "True")
            If My.Computer.Registry.GetValue(userAppSetting, "CCLIcountry", "UK") Is Nothing Then
                My.Computer.Registry.CurrentUser.CreateSubKey("CCLIcountry")
                My.Computer.Registry.SetValue(userAppSetting, "CCLIcountry", "UK")
            End If
            ' CCLIcountry defaults to UK. saveCCLIcountry writes it back.
            pCCLIcountry = CType(My.Computer.Registry.GetValue(userAppSetting, "CCLIcountry", "UK"), String)
            If My.Computer.Registry.GetValue(userAppSetting, "userGUID", "") Is Nothing Then
                My.Computer.Registry.CurrentUser.CreateSubKey("userGUID")
                My.Computer.Registry.SetValue(userAppSetting, "userGUID", "")
            End If
            puserGuid = CType(My.Computer.Registry.GetValue(userAppSetting, "userGUID", ""), String)
            'create GUID for user here

            If puserGuid = "" Then
                ' Guid.NewGuid().ToString gives the 36-character hyphenated form. Writing it
                ' immediately means every later instance reads the same identifier.
                puserGuid = Guid.NewGuid.ToString()
                My.Computer.Registry.SetValue(userAppSetting, "userGUID", puserGuid)
            End If

            If My.Computer.Registry.GetValue(userAppSetting, "userAnnotPath", "") Is Nothing Then
                My.Computer.Registry.CurrentUser.CreateSubKey("userAnnotPath")
                My.Computer.Registry.SetValue(userAppSetting, "userAnnotPath", "")
            End If
            ' userAnnotPath defaults to empty. SaveUserAnnotPath writes it without an existence
            ' check.
            pUserAnnotPath = CType(My.Computer.Registry.GetValue(userAppSetting, "userAnnotPath", ""), String)

            If My.Computer.Registry.GetValue(userAppSetting, "AnnotTextSize", "12") Is Nothing Then
                My.Computer.Registry.CurrentUser.CreateSubKey("AnnotTextSize")
                My.Computer.Registry.SetValue(userAppSetting, "AnnotTextSize", "12")
            End If
            ' Reads userAnnotTextSize, the name saveAnnotTextSize writes. CType to Single parses
            ' stored text using the current thread culture.
            pAnnotTextSize = CType(My.Computer.Registry.GetValue(userAppSetting, "userAnnotTextSize", "12"), Single)
            If My.Computer.Registry.GetValue(userAppSetting, "WMPwidth", "0") Is Nothing Then
                My.Computer.Registry.CurrentUser.CreateSubKey("WMPwidth")
                My.Computer.Registry.SetValue(userAppSetting, "WMPwidth", "0")
            End If
            ' The four media player values default to 0. saveWMPsettings writes them back as a
            ' group.
            pWMPw = CType(My.Computer.Registry.GetValue(userAppSetting, "WMPwidth", "0"), Integer)


            If My.Computer.Registry.GetValue(userAppSetting, "WMPheight", "0") Is Nothing Then
                My.Computer.Registry.CurrentUser.CreateSubKey("WMPheight")
                My.Computer.Registry.SetValue(userAppSetting, "WMPheight", "0")
            End If
            pWMPh = CType(My.Computer.Registry.GetValue(userAppSetting, "WMPheight", "0"), Integer)

            If My.Computer.Registry.GetValue(userAppSetting, "WMPleft", "0") Is Nothing Then
                My.Computer.Registry.CurrentUser.CreateSubKey("WMPleft")
                My.Computer.Registry.SetValue(userAppSetting, "WMPleft", "0")
            End If
            pWMPl = CType(My.Computer.Registry.GetValue(userAppSetting, "WMPleft", "0"), Integer)

            If My.Computer.Registry.GetValue(userAppSetting, "WMPtop", "0") Is Nothing Then
                My.Computer.Registry.CurrentUser.CreateSubKey("WMPtop")
                My.Computer.Registry.SetValue(userAppSetting, "WMPtop", "0")
            End If
            pWMPt = CType(My.Computer.Registry.GetValue(userAppSetting, "WMPtop", "0"), Integer)
            If My.Computer.Registry.GetValue(userAppSetting, "WCName", "") Is Nothing Then
                My.Computer.Registry.CurrentUser.CreateSubKey("WCName")
                My.Computer.Registry.SetValue(userAppSetting, "WCName", "")
            End If
            ' The webcam name and remote user name are stored as WCName and WRName. setWebCamName
            ' and setWRusername write them.
            pWebCamName = CType(My.Computer.Registry.GetValue(userAppSetting, "WCName", ""), String)
            If My.Computer.Registry.GetValue(userAppSetting, "WRName", "") Is Nothing Then
                My.Computer.Registry.CurrentUser.CreateSubKey("WRName")
                My.Computer.Registry.SetValue(userAppSetting, "WRName", "")
            End If
            pWRusername = CType(My.Computer.Registry.GetValue(userAppSetting, "WRName", ""), String)
            If My.Computer.Registry.GetValue(userAppSetting, "DPIsetting", "0") Is Nothing Then
                My.Computer.Registry.CurrentUser.CreateSubKey("DPIsetting")
                My.Computer.Registry.SetValue(userAppSetting, "DPIsetting", "0")
            End If
            ' DPIsetting is the last value loaded. If anything earlier throws, the DPI setting
            ' keeps its initial value of 0.
            pdpiawareSetting = CType(My.Computer.Registry.GetValue(userAppSetting, "DPIsetting", "0"), Integer)

        Catch ex As Exception
            ' The exception text is shown in the program's message box with a localised Error
            ' title. The result is stored in gMsgResult, and construction carries on with
            ' getdbasesettings.
            gMsgResult = ShowMessageBox(ex.Message, getLangMessage("Error"), "OK", "")
        End Try
        Return
    End Sub
    ''' <summary>
    ''' Reads the database file path into dBaseName. The default path is the shared dataPath folder
    ''' followed by \PM5jubaldb.vdb5. It is public and can be called again to reload the path after
    ''' it changes.
    ''' </summary>
    Public Sub getdbasesettings()
        ' get Database name from registry
        Try
            If My.Computer.Registry.GetValue(userAppSetting, "dBase", dataPath & "\PM5jubaldb.vdb5") Is Nothing Then
                My.Computer.Registry.CurrentUser.CreateSubKey("dBase")
                My.Computer.Registry.SetValue(userAppSetting, "dBase", dataPath & "\PM5jubaldb.vdb5")
            End If
            ' A stored path is returned unchanged. Only when no value is stored does dBaseName get
            ' the default built from dataPath.
            dBaseName = My.Computer.Registry.GetValue(userAppSetting, "dBase", dataPath & "\PM5jubaldb.vdb5").ToString
        Catch ex As Exception
            gMsgResult = ShowMessageBox(ex.Message, getLangMessage("Error"), "OK", "")
        End Try
    End Sub
    ''' <summary>
    ''' Writes the display and print colour components back to the value names getuserSettings
    ''' reads, so a later instance rebuilds the same colour tables. It does not recompute
    ''' DefaultColour_1, DefaultColour_2 or the Color fields, which are rebuilt only during load.
    ''' The first failing write shows an error and skips every write after it.
    ''' </summary>
    Public Sub setUserSettings()
        ' store in registry
        Try
            If My.Computer.Registry.GetValue(userAppSetting, "ChordR", "0") Is Nothing Then
                My.Computer.Registry.CurrentUser.CreateSubKey("ChordR")
            End If
            ' SetValue infers the registry kind from the runtime type. An Integer becomes a DWORD
            ' and most other types are stored as their ToString text. The load path converts
            ' either form.
            My.Computer.Registry.SetValue(userAppSetting, "ChordR", prtfColour.ChordR)
            If My.Computer.Registry.GetValue(userAppSetting, "ChordG", "0") Is Nothing Then
                My.Computer.Registry.CurrentUser.CreateSubKey("ChordG")
            End If
            My.Computer.Registry.SetValue(userAppSetting, "ChordG", prtfColour.ChordG)
            If My.Computer.Registry.GetValue(userAppSetting, "ChordB", "0") Is Nothing Then
                My.Computer.Registry.CurrentUser.CreateSubKey("ChordB")
            End If
            My.Computer.Registry.SetValue(userAppSetting, "ChordB", prtfColour.ChordB)
            If My.Computer.Registry.GetValue(userAppSetting, "TextR", "128") Is Nothing Then
                My.Computer.Registry.CurrentUser.CreateSubKey("TextR")
            End If
            My.Computer.Registry.SetValue(userAppSetting, "TextR", prtfColour.TextR)
            If My.Computer.Registry.GetValue(userAppSetting, "TextG", "128") Is Nothing Then
                My.Computer.Registry.CurrentUser.CreateSubKey("TextG")
            End If
            My.Computer.Registry.SetValue(userAppSetting, "TextG", prtfColour.TextG)
            If My.Computer.Registry.GetValue(userAppSetting, "TextB", "128") Is Nothing Then
                My.Computer.Registry.CurrentUser.CreateSubKey("TextB")
            End If
            My.Computer.Registry.SetValue(userAppSetting, "TextB", prtfColour.TextB)
            If My.Computer.Registry.GetValue(userAppSetting, "BackColour", "white") Is Nothing Then
                My.Computer.Registry.CurrentUser.CreateSubKey("BackColour")
            End If
            ' The background is split into three text values; white gives 255 for each of R, G and
            ' B. getuserSettings reads them back into a single Color.
            My.Computer.Registry.SetValue(userAppSetting, "BackColourR", prtfColour.BackColour.R.ToString)
            My.Computer.Registry.SetValue(userAppSetting, "BackColourG", prtfColour.BackColour.G.ToString)
            My.Computer.Registry.SetValue(userAppSetting, "BackColourB", prtfColour.BackColour.B.ToString)
            If My.Computer.Registry.GetValue(userAppSetting, "ChordPrintR", "0") Is Nothing Then
                My.Computer.Registry.CurrentUser.CreateSubKey("ChordPrintR")
            End If
            ' Print components use the ChordPrint and TextPrint names, keeping them separate from
            ' the display values written above.
            My.Computer.Registry.SetValue(userAppSetting, "ChordPrintR", pPrintColour.ChordR)
            If My.Computer.Registry.GetValue(userAppSetting, "ChordPrintG", "0") Is Nothing Then
                My.Computer.Registry.CurrentUser.CreateSubKey("ChordPrintG")
            End If
            My.Computer.Registry.SetValue(userAppSetting, "ChordPrintG", pPrintColour.ChordG)
            If My.Computer.Registry.GetValue(userAppSetting, "ChordPrintB", "0") Is Nothing Then
                My.Computer.Registry.CurrentUser.CreateSubKey("ChordPrintB")
            End If
            My.Computer.Registry.SetValue(userAppSetting, "ChordPrintB", pPrintColour.ChordB)
            If My.Computer.Registry.GetValue(userAppSetting, "TextPrintR", "128") Is Nothing Then
                My.Computer.Registry.CurrentUser.CreateSubKey("TextPrintR")
            End If
            My.Computer.Registry.SetValue(userAppSetting, "TextPrintR", pPrintColour.TextR)
            If My.Computer.Registry.GetValue(userAppSetting, "TextPrintG", "128") Is Nothing Then
                My.Computer.Registry.CurrentUser.CreateSubKey("TextPrintG")
            End If
            My.Computer.Registry.SetValue(userAppSetting, "TextPrintG", pPrintColour.TextG)
            If My.Computer.Registry.GetValue(userAppSetting, "TextPrintB", "128") Is Nothing Then
                My.Computer.Registry.CurrentUser.CreateSubKey("TextPrintB")
            End If
            My.Computer.Registry.SetValue(userAppSetting, "TextPrintB", pPrintColour.TextB)
        Catch ex As Exception
            gMsgResult = ShowMessageBox(ex.Message, getLangMessage("Error"), "OK", "")
            Return
        End Try
    End Sub
    ''' <summary>
    ''' Persists currentLibrary under Library. The language switch only changes the default passed
    ''' to the existence check, and every branch ends in the same write of pLibrary.
    ''' </summary>
    Public Sub setLibrary()
        Select Case pLanguage
            Case "French"
                If My.Computer.Registry.GetValue(userAppSetting, "Library", "Tous les chants") Is Nothing Then
                    My.Computer.Registry.CurrentUser.CreateSubKey("Library")
                End If
            Case "German"
                If My.Computer.Registry.GetValue(userAppSetting, "Library", "Alle Songs") Is Nothing Then
                    My.Computer.Registry.CurrentUser.CreateSubKey("Library")
                End If
            Case Else
                If My.Computer.Registry.GetValue(userAppSetting, "Library", "All Songs") Is Nothing Then
                    My.Computer.Registry.CurrentUser.CreateSubKey("Library")
                End If
        End Select
        My.Computer.Registry.SetValue(userAppSetting, "Library", pLibrary)
    End Sub
    ''' <summary>
    ''' Writes displaymode. saveDefaultDisplay writes DisplayMode, and because registry value names
    ''' are not case-sensitive, both methods update the same value.
    ''' </summary>
    Public Sub setDisplayMode()   '-ve=document mode
        If My.Computer.Registry.GetValue(userAppSetting, "displaymode", "3") Is Nothing Then
            My.Computer.Registry.CurrentUser.CreateSubKey("displaymode")
        End If
        My.Computer.Registry.SetValue(userAppSetting, "displaymode", pDisplayMode)
    End Sub
    ''' <summary>
    ''' PLMode is stored as the text True or False and read back with CBool.
    ''' </summary>
    Public Sub setPLMode()
        If My.Computer.Registry.GetValue(userAppSetting, "PLMode", "True") Is Nothing Then
            My.Computer.Registry.CurrentUser.CreateSubKey("PLMode")
        End If
        My.Computer.Registry.SetValue(userAppSetting, "PLMode", pPLMode)
    End Sub
    ''' <summary>
    ''' Writes FSpps for the next load. The default there is 0.
    ''' </summary>
    Public Sub setFSpps()
        If My.Computer.Registry.GetValue(userAppSetting, "FSpps", "0") Is Nothing Then
            My.Computer.Registry.CurrentUser.CreateSubKey("FSpps")
        End If
        My.Computer.Registry.SetValue(userAppSetting, "FSpps", pFSpps)
    End Sub
    ''' <summary>
    ''' Writes both the intro seconds and the tick flag. saveTempoTick writes the flag alone.
    ''' </summary>
    Public Sub setTempoSettings()
        If My.Computer.Registry.GetValue(userAppSetting, "Introsecs", "10") Is Nothing Then
            My.Computer.Registry.CurrentUser.CreateSubKey("Introsecs")
        End If
        My.Computer.Registry.SetValue(userAppSetting, "Introsecs", pIntroSecs)
        If My.Computer.Registry.GetValue(userAppSetting, "TempoTick", "False") Is Nothing Then
            My.Computer.Registry.CurrentUser.CreateSubKey("TempoTick")
        End If
        My.Computer.Registry.SetValue(userAppSetting, "TempoTick", pTempoTick)
    End Sub
    ''' <summary>
    ''' Use this when only the tick flag changed. setTempoSettings also rewrites Introsecs.
    ''' </summary>
    Public Sub saveTempoTick()
        If My.Computer.Registry.GetValue(userAppSetting, "TempoTick", "False") Is Nothing Then
            My.Computer.Registry.CurrentUser.CreateSubKey("TempoTick")
        End If
        My.Computer.Registry.SetValue(userAppSetting, "TempoTick", pTempoTick)
    End Sub
    ''' <summary>
    ''' Writes the same registry value as setDisplayMode. Only the default given to the existence
    ''' check differs.
    ''' </summary>
    Public Sub saveDefaultDisplay()
        If My.Computer.Registry.GetValue(userAppSetting, "DisplayMode", "0") Is Nothing Then
            My.Computer.Registry.CurrentUser.CreateSubKey("DisplayMode")
        End If
        My.Computer.Registry.SetValue(userAppSetting, "DisplayMode", pDisplayMode)
    End Sub
    ''' <summary>
    ''' AudioVol is read back through an implicit conversion to Integer.
    ''' </summary>
    Public Sub saveAudioVolume()
        If My.Computer.Registry.GetValue(userAppSetting, "AudioVol", "50") Is Nothing Then
            My.Computer.Registry.CurrentUser.CreateSubKey("AudioVol")
        End If
        My.Computer.Registry.SetValue(userAppSetting, "AudioVol", paVolume)
    End Sub
    ''' <summary>
    ''' Stores the country text as it is. The load falls back to UK only when the value is absent.
    ''' </summary>
    Public Sub saveCCLIcountry()
        If My.Computer.Registry.GetValue(userAppSetting, "CCLIcountry", "UK") Is Nothing Then
            My.Computer.Registry.CurrentUser.CreateSubKey("CCLIcountry")
        End If
        My.Computer.Registry.SetValue(userAppSetting, "CCLIcountry", pCCLIcountry)
    End Sub
    ''' <summary>
    ''' Each splitter has its own save method, so one position can be stored without touching the
    ''' other three.
    ''' </summary>
    Public Sub saveSplitter1()
        If My.Computer.Registry.GetValue(userAppSetting, "Split1", "0") Is Nothing Then
            My.Computer.Registry.CurrentUser.CreateSubKey("Split1")
        End If
        My.Computer.Registry.SetValue(userAppSetting, "Split1", pSplitter1)
    End Sub
    Public Sub saveSplitter2()
        If My.Computer.Registry.GetValue(userAppSetting, "Split2", "0") Is Nothing Then
            My.Computer.Registry.CurrentUser.CreateSubKey("Split2")
        End If
        My.Computer.Registry.SetValue(userAppSetting, "Split2", pSplitter2)
    End Sub
    Public Sub saveSplitter3()
        If My.Computer.Registry.GetValue(userAppSetting, "Split3", "0") Is Nothing Then
            My.Computer.Registry.CurrentUser.CreateSubKey("Split3")
        End If
        My.Computer.Registry.SetValue(userAppSetting, "Split3", pSplitter3)
    End Sub
    Public Sub saveSplitter4()
        If My.Computer.Registry.GetValue(userAppSetting, "Split4", "0") Is Nothing Then
            My.Computer.Registry.CurrentUser.CreateSubKey("Split4")
        End If
        My.Computer.Registry.SetValue(userAppSetting, "Split4", pSplitter4)
    End Sub
    ''' <summary>
    ''' Writes the DPI setting as an Integer, which SetValue stores as a DWORD.
    ''' </summary>
    Public Sub saveDPIsetting()
        If My.Computer.Registry.GetValue(userAppSetting, "DPIsetting", "0") Is Nothing Then
            My.Computer.Registry.CurrentUser.CreateSubKey("DPIsetting")
        End If
        My.Computer.Registry.SetValue(userAppSetting, "DPIsetting", pdpiawareSetting)
    End Sub
    ''' <summary>
    ''' Each size save method writes only its own value. Call the matching one after changing a size
    ''' property.
    ''' </summary>
    Public Sub saveChordSize()
        If My.Computer.Registry.GetValue(userAppSetting, "Chordsize", "10") Is Nothing Then
            My.Computer.Registry.CurrentUser.CreateSubKey("Chordsize")
        End If
        My.Computer.Registry.SetValue(userAppSetting, "Chordsize", pChordsize)
    End Sub
    Public Sub saveQuickSize()
        If My.Computer.Registry.GetValue(userAppSetting, "Quicksize", "10") Is Nothing Then
            My.Computer.Registry.CurrentUser.CreateSubKey("Quicksize")
        End If
        My.Computer.Registry.SetValue(userAppSetting, "Quicksize", pQuicksize)
    End Sub
    Public Sub saveNotesSize()
        If My.Computer.Registry.GetValue(userAppSetting, "Notessize", "10") Is Nothing Then
            My.Computer.Registry.CurrentUser.CreateSubKey("Notessize")
        End If
        My.Computer.Registry.SetValue(userAppSetting, "Notessize", pNotessize)
    End Sub
    Public Sub saveBarSize()
        If My.Computer.Registry.GetValue(userAppSetting, "Barsize", "10") Is Nothing Then
            My.Computer.Registry.CurrentUser.CreateSubKey("Barsize")
        End If
        My.Computer.Registry.SetValue(userAppSetting, "Barsize", pBarsize)
    End Sub
    Public Sub saveDynamicSize()
        If My.Computer.Registry.GetValue(userAppSetting, "Dynamicsize", "10") Is Nothing Then
            My.Computer.Registry.CurrentUser.CreateSubKey("Dynamicsize")
        End If
        My.Computer.Registry.SetValue(userAppSetting, "Dynamicsize", pDynamicsize)
    End Sub
    Public Sub saveAccentSize()
        If My.Computer.Registry.GetValue(userAppSetting, "Accentsize", "10") Is Nothing Then
            My.Computer.Registry.CurrentUser.CreateSubKey("Accentsize")
        End If
        My.Computer.Registry.SetValue(userAppSetting, "Accentsize", pAccentsize)
    End Sub
    Public Sub saveMark0Size()
        If My.Computer.Registry.GetValue(userAppSetting, "Mark0size", "10") Is Nothing Then
            My.Computer.Registry.CurrentUser.CreateSubKey("Mark0size")
        End If
        My.Computer.Registry.SetValue(userAppSetting, "Mark0size", pMark0size)

    End Sub
    Public Sub saveMark1Size()
        If My.Computer.Registry.GetValue(userAppSetting, "Mark1size", "10") Is Nothing Then
            My.Computer.Registry.CurrentUser.CreateSubKey("Mark1size")
        End If
        My.Computer.Registry.SetValue(userAppSetting, "Mark1size", pMark1size)

    End Sub
    Public Sub saveMark2Size()
        If My.Computer.Registry.GetValue(userAppSetting, "Mark2size", "10") Is Nothing Then
            My.Computer.Registry.CurrentUser.CreateSubKey("Mark2size")
        End If
        My.Computer.Registry.SetValue(userAppSetting, "Mark2size", pMark2size)
    End Sub
    ''' <summary>
    ''' The page-number size has no fallback to the older key. It defaults to 10 on load.
    ''' </summary>
    Public Sub savePageNoSize()
        If My.Computer.Registry.GetValue(userAppSetting, "PageNosize", "10") Is Nothing Then
            My.Computer.Registry.CurrentUser.CreateSubKey("PageNosize")
        End If
        My.Computer.Registry.SetValue(userAppSetting, "PageNosize", pPageNoSize)
    End Sub
    ''' <summary>
    ''' showAudio is stored as True or False text and read back with an implicit Boolean conversion.
    ''' </summary>
    Public Sub SaveShowAudio()
        If My.Computer.Registry.GetValue(userAppSetting, "showAudio", "True") Is Nothing Then
            My.Computer.Registry.CurrentUser.CreateSubKey("showAudio")
        End If
        My.Computer.Registry.SetValue(userAppSetting, "showAudio", pshowaudio)
    End Sub
    ''' <summary>
    ''' useBible is read back with an implicit conversion, defaulting to True.
    ''' </summary>
    Public Sub saveUseBible()
        If My.Computer.Registry.GetValue(userAppSetting, "useBible", "True") Is Nothing Then
            My.Computer.Registry.CurrentUser.CreateSubKey("useBible")
        End If
        My.Computer.Registry.SetValue(userAppSetting, "useBible", pUseBible)
    End Sub
    ''' <summary>
    ''' setPref is read back with an implicit conversion, defaulting to False.
    ''' </summary>
    Public Sub saveSetPref()
        If My.Computer.Registry.GetValue(userAppSetting, "setPref", "False") Is Nothing Then
            My.Computer.Registry.CurrentUser.CreateSubKey("setPref")
        End If
        My.Computer.Registry.SetValue(userAppSetting, "setPref", psetPref)
    End Sub
    ''' <summary>
    ''' Stores ColorTranslator.ToHtml text. That is a name for known colours, so Color.Black gives
    ''' Black, and #RRGGBB otherwise, so 255,128,0 gives #FF8000, with alpha dropped. FromHtml in
    ''' getuserSettings accepts both forms.
    ''' </summary>
    Public Sub saveAnnotColour()
        If My.Computer.Registry.GetValue(userAppSetting, "dropAnnotColor", "") Is Nothing Then
            My.Computer.Registry.CurrentUser.CreateSubKey("dropAnnotColor")
            My.Computer.Registry.SetValue(userAppSetting, "dropAnnotColor", "")
        End If
        My.Computer.Registry.SetValue(userAppSetting, "dropAnnotColor", System.Drawing.ColorTranslator.ToHtml(pDropAnnotColor))
    End Sub
    ''' <summary>
    ''' Same HTML text format as saveAnnotColour. An empty stored value reloads as Yellow.
    ''' </summary>
    Public Sub saveHighlightColour()
        If My.Computer.Registry.GetValue(userAppSetting, "HighlightColor", "") Is Nothing Then
            My.Computer.Registry.CurrentUser.CreateSubKey("HighlightColor")
            My.Computer.Registry.SetValue(userAppSetting, "HighlightColor", "")
        End If
        My.Computer.Registry.SetValue(userAppSetting, "HighlightColor", System.Drawing.ColorTranslator.ToHtml(pHighlightColour))
    End Sub
    ''' <summary>
    ''' Same HTML text format. An empty stored value reloads as Black.
    ''' </summary>
    Public Sub savePencilColour()
        If My.Computer.Registry.GetValue(userAppSetting, "PenColor", "") Is Nothing Then
            My.Computer.Registry.CurrentUser.CreateSubKey("PenColor")
            My.Computer.Registry.SetValue(userAppSetting, "PenColor", "")
        End If
        My.Computer.Registry.SetValue(userAppSetting, "PenColor", System.Drawing.ColorTranslator.ToHtml(pPenColour))
    End Sub
    ''' <summary>
    ''' Same HTML text format. FromHtml reads it back into AnnotTextColour on the next load.
    ''' </summary>
    Public Sub saveAnnotTextColour()
        If My.Computer.Registry.GetValue(userAppSetting, "AnnotTextColor", "") Is Nothing Then
            My.Computer.Registry.CurrentUser.CreateSubKey("AnnotTextColor")
            My.Computer.Registry.SetValue(userAppSetting, "AnnotTextColor", "")
        End If
        My.Computer.Registry.SetValue(userAppSetting, "AnnotTextColor", System.Drawing.ColorTranslator.ToHtml(pAnnotTextcolour))
    End Sub
    ''' <summary>
    ''' The size is written to userAnnotTextSize, the name getuserSettings reads. A Single is stored
    ''' as its ToString text.
    ''' </summary>
    Public Sub saveAnnotTextSize()
        If My.Computer.Registry.GetValue(userAppSetting, "AnnotTextSize", "12") Is Nothing Then
            My.Computer.Registry.CurrentUser.CreateSubKey("AnnotTextSize")
            My.Computer.Registry.SetValue(userAppSetting, "AnnotTextSize", "12")
        End If
        My.Computer.Registry.SetValue(userAppSetting, "userAnnotTextSize", pAnnotTextSize)
    End Sub
    ''' <summary>
    ''' Stores only the family name. Style and size are kept in other values, and the load rebuilds
    ''' the family with New FontFamily.
    ''' </summary>
    Public Sub saveMarkFont()
        If My.Computer.Registry.GetValue(userAppSetting, "MarkFont", "Arial") Is Nothing Then
            My.Computer.Registry.CurrentUser.CreateSubKey("MarkFont")
            My.Computer.Registry.SetValue(userAppSetting, "MarkFont", "Arial")
        End If
        My.Computer.Registry.SetValue(userAppSetting, "MarkFont", pMarkFont.Name)
    End Sub
    ''' <summary>
    ''' Writes the page-number family name that getuserSettings uses to rebuild GotoPageFont.
    ''' </summary>
    Public Sub savePageNoFont()
        If My.Computer.Registry.GetValue(userAppSetting, "PageNoFont", "Arial") Is Nothing Then
            My.Computer.Registry.CurrentUser.CreateSubKey("PageNoFont")
            My.Computer.Registry.SetValue(userAppSetting, "PageNoFont", "Arial")
        End If
        My.Computer.Registry.SetValue(userAppSetting, "PageNoFont", pPageNoFont.Name)
    End Sub
    ''' <summary>
    ''' showPDFtip defaults to True when it is absent on load.
    ''' </summary>
    Public Sub saveShowPDFtip()
        If My.Computer.Registry.GetValue(userAppSetting, "showPDFtip", "True") Is Nothing Then
            My.Computer.Registry.CurrentUser.CreateSubKey("showPDFtip")
        End If
        My.Computer.Registry.SetValue(userAppSetting, "showPDFtip", pshowPDFtip)
    End Sub
    Public Sub saveMusicColour()
        If My.Computer.Registry.GetValue(userAppSetting, "MusicColour", "False") Is Nothing Then
            My.Computer.Registry.CurrentUser.CreateSubKey("MusicColour")
        End If
        My.Computer.Registry.SetValue(userAppSetting, "MusicColour", pMusicColour)
    End Sub
    ''' <summary>
    ''' Written as text such as 3 or -1, so the IsNumeric check on load accepts it.
    ''' </summary>
    Public Sub saveMusicSymbol()
        If My.Computer.Registry.GetValue(userAppSetting, "SymbolType", "-1") Is Nothing Then
            My.Computer.Registry.CurrentUser.CreateSubKey("SymbolType")
        End If
        My.Computer.Registry.SetValue(userAppSetting, "SymbolType", pSymbolNo.ToString)
    End Sub
    ''' <summary>
    ''' Written as text, like SymbolType. A stored value that is not numeric reloads as -1.
    ''' </summary>
    Public Sub saveMarkType()
        If My.Computer.Registry.GetValue(userAppSetting, "MarkType", "-1") Is Nothing Then
            My.Computer.Registry.CurrentUser.CreateSubKey("MarkType")
        End If
        My.Computer.Registry.SetValue(userAppSetting, "MarkType", pMarkNo.ToString)
    End Sub
    ''' <summary>
    ''' Writes the threshold that loads with a default of 90.
    ''' </summary>
    Public Sub saveColThreshold()
        If My.Computer.Registry.GetValue(userAppSetting, "ColThreshold", "90") Is Nothing Then
            My.Computer.Registry.CurrentUser.CreateSubKey("ColThreshold")
        End If
        My.Computer.Registry.SetValue(userAppSetting, "ColThreshold", pColThreshold)
    End Sub
    ''' <summary>
    ''' Writes ViewerFit under FitViewer.
    ''' </summary>
    Public Sub saveFitViewer()
        If My.Computer.Registry.GetValue(userAppSetting, "FitViewer", "False") Is Nothing Then
            My.Computer.Registry.CurrentUser.CreateSubKey("FitViewer")
        End If
        My.Computer.Registry.SetValue(userAppSetting, "FitViewer", pViewerFit)
    End Sub
    ''' <summary>
    ''' tabVal loads with CInt, defaulting to 5.
    ''' </summary>
    Public Sub saveTabValue()
        If My.Computer.Registry.GetValue(userAppSetting, "tabVal", "5") Is Nothing Then
            My.Computer.Registry.CurrentUser.CreateSubKey("tabVal")
        End If
        My.Computer.Registry.SetValue(userAppSetting, "tabVal", pTabValue)
    End Sub
    ''' <summary>
    ''' Writes only the print font size. Any failure is silently ignored, whereas setUserSettings
    ''' reports its failures.
    ''' </summary>
    Public Sub savePrintFSize()
        Try
            If My.Computer.Registry.GetValue(userAppSetting, "TextFSize", "12") Is Nothing Then
                My.Computer.Registry.CurrentUser.CreateSubKey("TextFSize")
            End If
            My.Computer.Registry.SetValue(userAppSetting, "TextFSize", pPrintColour.fSize)
        Catch

        End Try
    End Sub
    ''' <summary>
    ''' Stores the font index and the style together. Any style other than Regular, such as Italic,
    ''' is written as bold and reloads as Bold. Failures are swallowed.
    ''' </summary>
    Public Sub saveFontFamily()
        Try
            If My.Computer.Registry.GetValue(userAppSetting, "fontInd", "4") Is Nothing Then
                My.Computer.Registry.CurrentUser.CreateSubKey("fontInd")
            End If
            My.Computer.Registry.SetValue(userAppSetting, "fontInd", pFontInd)
            If My.Computer.Registry.GetValue(userAppSetting, "fonttype", "regular") Is Nothing Then
                My.Computer.Registry.CurrentUser.CreateSubKey("fonttype")
            End If
            If pfstyle = FontStyle.Regular Then
                My.Computer.Registry.SetValue(userAppSetting, "fonttype", "regular")
            Else
                My.Computer.Registry.SetValue(userAppSetting, "fonttype", "bold")
            End If
        Catch
        End Try
    End Sub
    ''' <summary>
    ''' PlayAudio defaults to False when it is absent on load.
    ''' </summary>
    Public Sub SavePlayAudio()
        If My.Computer.Registry.GetValue(userAppSetting, "PlayAudio", "False") Is Nothing Then
            My.Computer.Registry.CurrentUser.CreateSubKey("PlayAudio")
        End If
        My.Computer.Registry.SetValue(userAppSetting, "PlayAudio", pPlayAudio)
    End Sub
    ''' <summary>
    ''' AutoPL defaults to True when it is absent on load.
    ''' </summary>
    Public Sub saveAutoPL()
        If My.Computer.Registry.GetValue(userAppSetting, "AutoPL", "True") Is Nothing Then
            My.Computer.Registry.CurrentUser.CreateSubKey("AutoPL")
        End If
        My.Computer.Registry.SetValue(userAppSetting, "AutoPL", pAutoPL)
    End Sub
    ''' <summary>
    ''' Uses the ShowTempo name, the same one getuserSettings reads into AutoTempo.
    ''' </summary>
    Public Sub saveAutoTempo()
        If My.Computer.Registry.GetValue(userAppSetting, "ShowTempo", "False") Is Nothing Then
            My.Computer.Registry.CurrentUser.CreateSubKey("ShowTempo")
        End If
        My.Computer.Registry.SetValue(userAppSetting, "ShowTempo", pAutoTempo)
    End Sub
    ''' <summary>
    ''' StartMenu loads with CInt, defaulting to 1.
    ''' </summary>
    Public Sub SaveStartMenu()
        If My.Computer.Registry.GetValue(userAppSetting, "StartMenu", "1") Is Nothing Then
            My.Computer.Registry.CurrentUser.CreateSubKey("StartMenu")
        End If
        My.Computer.Registry.SetValue(userAppSetting, "StartMenu", pStartMenu)
    End Sub
    ''' <summary>
    ''' Writes ShowStartMenu, which defaults to True when it is absent on load.
    ''' </summary>
    Public Sub SaveShowStart()
        If My.Computer.Registry.GetValue(userAppSetting, "ShowStartMenu", "True") Is Nothing Then
            My.Computer.Registry.CurrentUser.CreateSubKey("ShowStartMenu")
        End If
        My.Computer.Registry.SetValue(userAppSetting, "ShowStartMenu", pShowStartMenu)
    End Sub
    ''' <summary>
    ''' Writes ShowReview, which defaults to True when it is absent on load.
    ''' </summary>
    Public Sub SaveShowReview()
        If My.Computer.Registry.GetValue(userAppSetting, "ShowReview", "True") Is Nothing Then
            My.Computer.Registry.CurrentUser.CreateSubKey("ShowReview")
        End If
        My.Computer.Registry.SetValue(userAppSetting, "ShowReview", pShowReview)
    End Sub
    ''' <summary>
    ''' Writes the current database path to dBase. getdbasesettings reads it back on the next
    ''' construction or call.
    ''' </summary>
    Public Sub SaveDBaseName()
        If My.Computer.Registry.GetValue(userAppSetting, "dBase", dataPath & "\PM5jubaldb.vdb5") Is Nothing Then
            My.Computer.Registry.CurrentUser.CreateSubKey("dBase")
        End If
        My.Computer.Registry.SetValue(userAppSetting, "dBase", pdbasename)
    End Sub
    ''' <summary>
    ''' Writes only the EuroInt index. The language code itself is written by setuserLang.
    ''' </summary>
    Public Sub saveLanguage()
        If My.Computer.Registry.GetValue(userAppSetting, "EuroInt", "0") Is Nothing Then
            My.Computer.Registry.CurrentUser.CreateSubKey("EuroInt")
        End If
        My.Computer.Registry.SetValue(userAppSetting, "EuroInt", pEuroInd)
    End Sub
    ''' <summary>
    ''' nsize loads with CInt, defaulting to 10.
    ''' </summary>
    Public Sub saveNsize()
        If My.Computer.Registry.GetValue(userAppSetting, "nsize", "10") Is Nothing Then
            My.Computer.Registry.CurrentUser.CreateSubKey("nsize")
        End If
        My.Computer.Registry.SetValue(userAppSetting, "nsize", pnsize)
    End Sub
    ''' <summary>
    ''' ccli loads with CInt, defaulting to 0.
    ''' </summary>
    Public Sub saveCCLI()
        If My.Computer.Registry.GetValue(userAppSetting, "ccli", "0") Is Nothing Then
            My.Computer.Registry.CurrentUser.CreateSubKey("ccli")
        End If
        My.Computer.Registry.SetValue(userAppSetting, "ccli", pCCLI)
    End Sub
    ''' <summary>
    ''' org loads as a String, defaulting to empty.
    ''' </summary>
    Public Sub saveOrg()
        If My.Computer.Registry.GetValue(userAppSetting, "org", "") Is Nothing Then
            My.Computer.Registry.CurrentUser.CreateSubKey("org")
        End If
        My.Computer.Registry.SetValue(userAppSetting, "org", pOrg)
    End Sub
    ''' <summary>
    ''' Only the in-memory flag changes and the argument is not used. Nothing is persisted, so a new
    ''' instance starts with ValidKey False.
    ''' </summary>
    Public Sub ValidateKey(ByVal strKey As String)
        ' set key validated here
        pValidKey = True
        Return
    End Sub
    ''' <summary>
    ''' Writes the page-turn group of PageTurn, Maxfsize, Maxlines and minDelay, which
    ''' getuserSettings reads back with defaults of 1, 36, 40 and 500.
    ''' </summary>
    Public Sub setPageturnSettings()
        If My.Computer.Registry.GetValue(userAppSetting, "PageTurn", "1") Is Nothing Then
            My.Computer.Registry.CurrentUser.CreateSubKey("PageTurn")
        End If
        My.Computer.Registry.SetValue(userAppSetting, "PageTurn", pPageturnUse)
        If My.Computer.Registry.GetValue(userAppSetting, "Maxfsize", "36") Is Nothing Then
            My.Computer.Registry.CurrentUser.CreateSubKey("Maxfsize")
        End If
        My.Computer.Registry.SetValue(userAppSetting, "Maxfsize", pMaxFsize)
        If My.Computer.Registry.GetValue(userAppSetting, "Maxlines", "37") Is Nothing Then
            My.Computer.Registry.CurrentUser.CreateSubKey("Maxlines")
        End If
        My.Computer.Registry.SetValue(userAppSetting, "Maxlines", pMaxLines)
        If My.Computer.Registry.GetValue(userAppSetting, "minDelay", "500") Is Nothing Then
            My.Computer.Registry.CurrentUser.CreateSubKey("minDelay")
        End If
        My.Computer.Registry.SetValue(userAppSetting, "minDelay", pminDelay)
    End Sub
    ''' <summary>
    ''' The registry write happens before the field update, so if the write throws, the field keeps
    ''' its old value and the exception reaches the caller. SetValue creates the key when it is
    ''' missing.
    ''' </summary>
    Public Sub Saveusername(ByVal strUsername As String)
        My.Computer.Registry.SetValue(userAppSetting, "Username", strUsername)
        pUsername = strUsername
    End Sub
    ''' <summary>
    ''' Same order as Saveusername: write first, then update the field. No catch is present, so
    ''' failures reach the caller.
    ''' </summary>
    Public Sub SaveUserAnnotPath(ByVal strUserAnnotPath As String)
        My.Computer.Registry.SetValue(userAppSetting, "userAnnotPath", strUserAnnotPath)
        pUserAnnotPath = strUserAnnotPath
    End Sub
    ''' <summary>
    ''' Writes the shared picFolder under imgFolder. defpicFolder is only the default for the
    ''' existence check, and nothing in this class reads imgFolder back.
    ''' </summary>
    Public Sub setPicFolder()
        If My.Computer.Registry.GetValue(userAppSetting, "imgFolder", defpicFolder) Is Nothing Then
            My.Computer.Registry.CurrentUser.CreateSubKey("imgFolder")
        End If
        My.Computer.Registry.SetValue(userAppSetting, "imgFolder", picFolder)
    End Sub
    ''' <summary>
    ''' Writes WCName, which getuserSettings reads into WebCamName.
    ''' </summary>
    Public Sub setWebCamName()
        If My.Computer.Registry.GetValue(userAppSetting, "WCName", "") Is Nothing Then
            My.Computer.Registry.CurrentUser.CreateSubKey("WCName")
        End If
        My.Computer.Registry.SetValue(userAppSetting, "WCName", pWebCamName)
    End Sub
    ''' <summary>
    ''' Writes WRName, which getuserSettings reads into WRusername.
    ''' </summary>
    Public Sub setWRusername()
        If My.Computer.Registry.GetValue(userAppSetting, "WRName", "") Is Nothing Then
            My.Computer.Registry.CurrentUser.CreateSubKey("WRName")
        End If
        My.Computer.Registry.SetValue(userAppSetting, "WRName", pWRusername)
    End Sub
    ''' <summary>
    ''' The inverse of the stored-code branch in getLanguageSettings. French maps to FR, German to
    ''' DE and any other pLanguage to EN. The calling thread's culture switches immediately rather
    ''' than at the next load, while other threads keep theirs.
    ''' </summary>
    Public Sub setuserLang()
        If My.Computer.Registry.GetValue(userAppSetting, "userLang", "") Is Nothing Then
            My.Computer.Registry.CurrentUser.CreateSubKey("userLang")
        End If
        Select Case pLanguage
            Case "French"
                My.Computer.Registry.SetValue(userAppSetting, "userLang", "FR")
                Threading.Thread.CurrentThread.CurrentCulture = New System.Globalization.CultureInfo("fr-FR")
                Threading.Thread.CurrentThread.CurrentUICulture = New System.Globalization.CultureInfo("fr-FR")
            Case "German"
                My.Computer.Registry.SetValue(userAppSetting, "userLang", "DE")
                Threading.Thread.CurrentThread.CurrentCulture = New System.Globalization.CultureInfo("de-DE")
                Threading.Thread.CurrentThread.CurrentUICulture = New System.Globalization.CultureInfo("de-DE")
            Case Else
                My.Computer.Registry.SetValue(userAppSetting, "userLang", "EN")
                Threading.Thread.CurrentThread.CurrentCulture = New System.Globalization.CultureInfo("en-US")
                Threading.Thread.CurrentThread.CurrentUICulture = New System.Globalization.CultureInfo("en-US")
        End Select


    End Sub
    ''' <summary>
    ''' Writes all four media player values, which the next load reads back into WMPw, WMPh, WMPl
    ''' and WMPt.
    ''' </summary>
    Public Sub saveWMPsettings()
        If My.Computer.Registry.GetValue(userAppSetting, "WMPwidth", "0") Is Nothing Then
            My.Computer.Registry.CurrentUser.CreateSubKey("WMPwidth")
        End If
        My.Computer.Registry.SetValue(userAppSetting, "WMPwidth", pWMPw)
        If My.Computer.Registry.GetValue(userAppSetting, "WMPheight", "0") Is Nothing Then
            My.Computer.Registry.CurrentUser.CreateSubKey("WMPheight")
        End If
        My.Computer.Registry.SetValue(userAppSetting, "WMPheight", pWMPh)

        If My.Computer.Registry.GetValue(userAppSetting, "WMPleft", "0") Is Nothing Then
            My.Computer.Registry.CurrentUser.CreateSubKey("WMPleft")
        End If
        My.Computer.Registry.SetValue(userAppSetting, "WMPleft", pWMPl)

        If My.Computer.Registry.GetValue(userAppSetting, "WMPtop", "0") Is Nothing Then
            My.Computer.Registry.CurrentUser.CreateSubKey("WMPtop")
        End If
        My.Computer.Registry.SetValue(userAppSetting, "WMPtop", pWMPt)
    End Sub
End Class

' Partial Windows Forms class for a full-screen viewer that holds image paging counters,
' annotation defaults (colours, line widths, opacities, arrow size and fonts) and flags for its
' insert and editing modes. Some of these defaults come from GlobalVar.CurrentUser while the form
' is being constructed. The constructor builds the form's controls, and Dispose releases the
' component container before the base form.
Imports GdPicture14
Imports WMPLib
Imports System.IO

Partial Public Class FullScreenNew
    Inherits System.Windows.Forms.Form

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

#Region "Declarations"
    Dim intPos As Integer = 0
    Dim imgCount As Integer = 0
    Public curImage As Integer = 1
    Dim imgToPage As Integer = 1
    Dim pPlaylist As Boolean = False
    ''' <summary>
    ''' One SongNotes form is created with each FullScreenNew instance, so its state lasts as long
    ''' as this form.
    ''' </summary>
    Dim frmNotes As SongNotes = New SongNotes

    Dim mbDoFirst As Boolean = True
    Dim topLine, nextNon_spaceLine, prevNon_spaceLine, next_spaceLine, prev_spaceLine As Integer

    Dim mbMusicDisplayed As Boolean = False
    Dim pw As Integer = 211 'width
    Dim ph As Integer = 300 'height

    Dim m_curAnnotated As Boolean = False
    Public mbDispAnnotTip As Boolean = False
    ''' <summary>
    ''' WithEvents lets methods of this class handle the viewer's events through Handles clauses.
    ''' </summary>
    Private WithEvents picviewer As imagectl = New imagectl
    ''' <summary>
    ''' The temp path is read once, at construction, not on each use.
    ''' </summary>
    Private tempFolder As String = System.IO.Path.GetTempPath()
    Public mbInsertingSymbol, mbInsertingMarks As Boolean

    Dim mbAdded As Boolean = False
    Dim m_StrokingColor As Color = Color.Black
    Dim m_FillingColor As Color = Color.Red
    Dim m_penWidth As Single = 0.02
    Dim eraserLinew As Single = 0.02
    Dim fhHLLineWidth As Single = 0.02
    Dim rcLineWidth As Single = 0.02
    Dim frcLineWidth As Single = 0.01
    Dim elLineWidth As Single = 0.02
    Dim felLineWidth As Single = 0.01
    Dim lnLineWidth As Single = 0.02
    Dim fhLineWidth As Single = 0.02
    ''' <summary>
    ''' GlobalVar.CurrentUser is read by the field initializers, so it must be set before this form
    ''' is created.
    ''' </summary>
    Dim pHighlightRectColour As Color = GlobalVar.CurrentUser.HighlightColour
    Dim pHighlightColour As Color = Color.Yellow
    Dim pShapeOutlineColour As Color = Color.Black
    Dim plineColour As Color = Color.Black
    Dim pPencolour As Color = Color.Black
    Dim pShapeFillColour As Color = Color.Red

    Dim pTextForeColour As Color = GlobalVar.CurrentUser.AnnotTextColour
    Dim ptbFillColour As Color = Color.Transparent

    Dim m_arrowWidth As Single = 5
    Dim m_arrowheight As Single = 7
    Dim mb_arrowFilled As Boolean = True

    Dim allowCoolMove As Boolean = False
    Dim myCoolPoint As New Point
    Dim allowPropMove As Boolean = False
    Dim pCoolPoint As New Point

    ''' <summary>
    ''' The annotation font size comes from the user's AnnotTextSize in points, while annSFont is
    ''' fixed at 20 points.
    ''' </summary>
    Dim annFont As New Font("Arial", GlobalVar.CurrentUser.AnnotTextSize, FontStyle.Regular, GraphicsUnit.Point)
    Dim annSFont As New Font("Arial", 20, FontStyle.Regular, GraphicsUnit.Point)

    Dim pShapeOpacity As Single = 1 'shapes/ellipse
    Dim pLineOpacity As Single = 1
    Dim pTextOpacity As Single = 1
    Dim pDefaultText As String = "Text"
    Dim pfhOpacity As Single = 1 'freehand/highlighter
    Dim mbKeepDrawing As Boolean = False
    Public pMusicSymbol As String = ""
    Public pjumpmark As String = ""
    Public pPageNo As String = ""
    Dim mbTextEditing, mbEscaping As Boolean
    Dim mbaction As Boolean
    Dim mbPLfirst As Boolean = True 'for mouse selection
    Dim intpadding As Integer = 0
    Dim intscrollposX As Integer = 0
    Dim ptStored As Boolean = False
    Dim mbDefaultStarted As Boolean = False
    Dim pFingersymbol As String = ""
    Dim mbcancelannot As Boolean = False
    Dim strjumpmark As String = ""
    Dim intMarkType As Integer = 0
    Dim intctlsWidth As Integer = 0 'width of right controls.
    Dim mbkeydown As Boolean = False
    Dim mbTabletMode As Boolean
    Dim mbStopAnnot As Boolean = True
    Dim intcurannotIdx As Integer = -1
    Dim annotXML As String = ""
#End Region

#Region "New stuff temp"
    Public mbInsertingPJump As Boolean
    Dim strannotxml As String = ""
    Dim mbCopied As Boolean = False
#End Region

    ''' <summary>
    ''' By the time InitializeComponent runs, the field initializers above have already run, so
    ''' controls created there can use these defaults.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
    End Sub

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' Try/Finally makes sure MyBase.Dispose still runs if disposing the components throws.
        Try
            ' The components are disposed only on an explicit Dispose call and only when the
            ' container exists.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

End Class

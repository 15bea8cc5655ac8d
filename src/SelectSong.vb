' Declares the shared state of a form class: designer-style controls and menu items, plus fields
' for printing, playlists, drag-and-drop, display and a cancellable background task. Because the
' class is Partial, these fields are visible to every other part of the same class, which is where
' they are read and written.
Imports System.ComponentModel
Imports System.Threading

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class SelectSong
    Inherits System.Windows.Forms.Form

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' WithEvents lets Handles clauses anywhere in the partial class wire event handlers to these
    ''' controls, and assigning a new object to one of these fields moves those handlers to the new
    ''' object.
    ''' </summary>
    Friend WithEvents cbAuthor As ComboBox
    Friend WithEvents cbTopic As ComboBox
    Friend WithEvents tsNewPL As ToolStripMenuItem
    Friend WithEvents tsddPrint As ToolStripMenuItem
    Friend WithEvents tsPrintPL As ToolStripMenuItem
    Friend WithEvents tsPrintChordsheet As ToolStripMenuItem
    Friend WithEvents tsPrintSong As ToolStripMenuItem
    Friend WithEvents ToolStripSeparator9 As ToolStripSeparator
    Friend WithEvents tsDelete As ToolStripButton
    Friend WithEvents PLNameDataGridViewTextBoxColumn As DataGridViewTextBoxColumn
    Friend WithEvents PlaylistnameDataGridViewTextBoxColumn As DataGridViewTextBoxColumn
    Friend WithEvents CreateDateDataGridViewTextBoxColumn As DataGridViewTextBoxColumn
    Friend WithEvents MaintDateDataGridViewTextBoxColumn As DataGridViewTextBoxColumn
    Friend WithEvents PLIDDataGridViewTextBoxColumn As DataGridViewTextBoxColumn
    Friend WithEvents ToolStripSeparator10 As ToolStripSeparator
    Friend WithEvents tsExportPL As ToolStripMenuItem
    Friend WithEvents tsImportPL As ToolStripMenuItem

    ''' <summary>
    ''' Value-type fields here start at 0 or False, and the string and object fields start as
    ''' Nothing until some code assigns them.
    ''' </summary>
    Private checkPrint As Integer
    Private intPageNo As Integer
    Private printPageNo As Integer
    Private mbPageBreak As Boolean
    Private printrtf As String
    Private printSong As PLSong
    Private mySong As Song
    Private mPLNo As Integer
    Private curPrintPLNo As Integer
    Public curSong As Song
    ''' <summary>
    ''' Dim at class level declares a Private field.
    ''' </summary>
    Dim curRow As DataRow
    Dim m_ControlsCollection As ControlsCollection

    Dim m_closed As Boolean
    Private p_control As Control

    Public DSTitles As DataSet
    Public DSFirstLines As DataSet
    Dim incVal As Short
    Public rtbHidden As RichTextBoxPrintCtrl
    Dim rtbTrans As RichTextBoxPrintCtrl
    Dim rtbCapo As RichTextBoxPrintCtrl
    ''' <summary>
    ''' The single As clause gives both intImg and totImg the type Integer.
    ''' </summary>
    Dim intImg, totImg As Integer
    Public mbPlaylist As Boolean
    Public curPLSong As PLSong
    Dim frmTempo As Tempo

    Private indexToDrag As Integer
    Private indexToDrop As Integer
    Private dragBoxFromMouseDown As Rectangle
    Private screenOffSet As Point
    Friend WithEvents UseCustomCursorsCheck As CheckBox
    Friend WithEvents DropLocationLabel As Label
    Private indexOfItemUnderMouseToDrag As Integer
    Private indexOfItemUnderMouseToDrop As Integer

    Private MyNoDropCursor, MyNormalCursor As Cursor ' Declare two cursor variables.
    Public mbChangePlaylist As Boolean
    Private tpb As TextToPictureBox
    Public curChordsheet As Integer
    Private curPage As Integer
    Private imgY As Integer
    Dim strPLName As String
    ''' <summary>
    ''' Both table adapters start as Nothing, so they must be created before any query or update
    ''' goes through them.
    ''' </summary>
    Dim taPlaylists As VeldaRaDataSetTableAdapters.PlaylistsTableAdapter
    Dim taPLDetails As VeldaRaDataSetTableAdapters.PlaylistDetailsTableAdapter

    Private fl As Collection
    Public transIndex As Integer
    Dim pBible As Bible
    Private maintSong As Song
    Private pTempo As Integer
    Private pMeasure As Integer
    Private strErr As String
    Private BGTask As Task
    ''' <summary>
    ''' Cancelling through this source only signals its token, so BGTask stops early only if its
    ''' work checks that token.
    ''' </summary>
    Private BGTokenSource As CancellationTokenSource
    Private mbTaskCompleted As Boolean
    Private mbLinkScrollLeft As Boolean
    Private pLinkArray As linkArray2
    Private pImageCtl As imagectl
    Private pcolImgCtls As Collection
    Public intCurDisplay As Integer

End Class

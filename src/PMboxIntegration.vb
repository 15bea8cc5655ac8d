' A Windows Forms window whose shown code only builds and tears itself down. The constructor runs
' the designer's InitializeComponent, and Dispose releases the designer's component container
' before handing off to the base form. Everything else is per-instance state: a SOAP client
' created along with the form, plus flags, counters, sort settings and strings that start at the
' defaults listed.
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class PMboxIntegration
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Created in the field initializer, so every form instance gets its own client before the
    ''' constructor body runs.
    ''' </summary>
    Private PMService As New PM5WebService.PM5userSoapClient
    Private thisSongID As Integer
    Private thisPLID As Integer
    Private errmessage As String
    Private mbSuccess As Boolean
    ''' <summary>
    ''' This flag starts True, while every other Boolean flag here starts False.
    ''' </summary>
    Private mbImgDownloaded As Boolean = True
    Private mbEdit As Boolean = False
    Private dupSongID As Integer
    Private strThreadOp As String
    Private mbUpdating As Boolean = False
    Private intOverwrite As Integer
    Private mbUploaded As Boolean = False
    Private strRTBmessage As String = ""

    Private drv As DataGridViewRow
    Private drvIndex As Integer
    Private drvCount As Integer
    Private mgr As DataGridViewSelectedRowCollection
    Private intPerc As Integer = 0
    Private mbCancelled As Boolean
    Private mbSongUpdated As Boolean

    Private lnSize As Long = 0
    Private curTotSize As Long = 0
    Private mbStorageWarning As Boolean = False
    Private PMSortedColumn As DataGridViewColumn
    Private PMsortDirection As ComponentModel.ListSortDirection
    Private BoxSortedColumn As DataGridViewColumn
    Private BoxsortDirection As ComponentModel.ListSortDirection
    Private lastUpdateSong As String = ""

    Private dsLocal As DataSet
    Private strFilter As String = ""
    Private mbPublisherSong As Boolean
    Private dtCreateDate As DateTime
    Private visibleRows As Integer = 0
    Private strMessage As String = ""
    Private dblPerc As Double = 0
    Private strPLSongs As String
    Private mbConnectionError As Boolean = False
    Private mbLibUpdate As Boolean = False
    Private rtbHidden As RichTextBoxPrintCtrl
    Private curMusicKey As String = ""
    Private missingIconGUIDs As String = ""
    Private uploadedIconGUIDs As String = ""
    Private notUploadedIconGuids As String = ""

    ''' <summary>
    ''' InitializeComponent has to run before any control is touched. The field initializers above
    ''' have already run by this point.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
    End Sub

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' The Finally makes sure the base form is still disposed even if releasing the components
        ' throws.
        Try
            ' Components are released only on an explicit Dispose, where disposing is True, not on
            ' a finalizer call. The Nothing check covers a form that never created a container.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

End Class

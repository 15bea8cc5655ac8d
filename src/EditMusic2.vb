' Holds the state of a user control that acts as a song editor panel. The designer-created
' controls cover a progress area with start, end and cancel buttons, plus separate layouts for
' scanning and webcam capture. Grey and colour radio-button pairs serve PDF, scanner and camera
' input, each alongside a combo box, and a Twain/WIA pair picks the scanner interface. Other
' fields keep the song, its key, language, page counters, image controls and webcam stream
' objects.
Imports GdPicture14
Imports Syncfusion.Windows.Forms

Imports WebEye
Imports System.Drawing.Drawing2D
Imports GdPicture14.WIA
Imports WMPLib

Imports System.Data.OleDb
Imports VistaDB.DDA
Imports VistaDB.Provider
Imports JalriLin.DataLayer
Imports JalriLin.DBUtils
Imports System.ComponentModel
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class EditMusic2
    Inherits System.Windows.Forms.UserControl
    Implements IISongEditorPanel

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' Declared WithEvents so handlers in the class can attach to these controls through Handles
    ''' clauses. Each stays Nothing until it is assigned.
    ''' </summary>
    Friend WithEvents btnEnd As System.Windows.Forms.Button
    Friend WithEvents btnStart As System.Windows.Forms.Button
    Friend WithEvents pnlProgess As System.Windows.Forms.Panel
    Friend WithEvents lblsongs As System.Windows.Forms.Label
    Friend WithEvents PictureBox3 As System.Windows.Forms.PictureBox
    Friend WithEvents lblOperation As System.Windows.Forms.Label
    Friend WithEvents lblimpwait As System.Windows.Forms.Label
    Friend WithEvents pbProcess As System.Windows.Forms.ProgressBar
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents tlpscan As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents tlpwebcam As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents FlowLayoutPanel2 As System.Windows.Forms.FlowLayoutPanel
    Friend WithEvents rbPDFgrey As System.Windows.Forms.RadioButton
    Friend WithEvents rbPDFcolour As System.Windows.Forms.RadioButton
    Friend WithEvents cbaPDFdpi As System.Windows.Forms.ComboBox
    Friend WithEvents FlowLayoutPanel1 As System.Windows.Forms.FlowLayoutPanel
    Friend WithEvents rbScanGrey As System.Windows.Forms.RadioButton
    Friend WithEvents rbScanColour As System.Windows.Forms.RadioButton
    Friend WithEvents cbaDPI As System.Windows.Forms.ComboBox
    Friend WithEvents cbaTwain As System.Windows.Forms.ComboBox
    Friend WithEvents FlowLayoutPanel3 As System.Windows.Forms.FlowLayoutPanel
    Friend WithEvents rbCamgrey As System.Windows.Forms.RadioButton
    Friend WithEvents rbCamColour As System.Windows.Forms.RadioButton
    Friend WithEvents cbWebCam As System.Windows.Forms.ComboBox
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents FlowLayoutPanel4 As System.Windows.Forms.FlowLayoutPanel
    Friend WithEvents rbTwain As System.Windows.Forms.RadioButton
    Friend WithEvents rbWIA As System.Windows.Forms.RadioButton

    Private pmySong As Song
    Private mbEdit As Boolean
    Public pImages As PMPart
    Private curMusicKey As SongKey
    Private pLanguage As Integer
    Private intDefaultDisplay As Integer
    Private intimgtopage As Integer
    Private pps As Integer
    Private prevLanguage As Integer

    ''' <summary>
    ''' Raised with RaiseEvent. When no handler is attached, raising it does nothing.
    ''' </summary>
    Public Event Ontagchanged As TagChangedEventHandler

    Public mImageCtl As imagectl

    Private oGdPictureStatus As GdPictureStatus
    ''' <summary>
    ''' A VB Collection that stays Nothing until one is created, so any member call before that
    ''' throws a NullReferenceException.
    ''' </summary>
    Private coliBaseFilters As Collection


    'PDF
    Private pOrigPageTotal As Integer
    ''' <summary>
    ''' Boolean flags start as False and Integer fields start at zero until they are assigned.
    ''' </summary>
    Private mbSel As Boolean
    Private pChanged As Boolean
    Private pdpi As Integer
    Private nTop_c As Integer
    Private nLeft_c As Integer
    Private nWidth_c As Integer
    Private nHeight_c As Integer
    Private pdfImagectl As imagectl

    ''' <summary>
    ''' A class-level Dim gives Private access, the same as the Private fields around it.
    ''' </summary>
    Dim fcol As Color
    Dim bcol As Color

    Public picviewerpopupup As GdViewer
    Private pImageCtl As imagectl
    Private intuserpart As Integer

    'Moving pages 
    ''' <summary>
    ''' A 1-based VB Collection; keys are compared as strings, and removing a key that is not
    ''' present throws.
    ''' </summary>
    Private checkInd As Collection
    ''' <summary>
    ''' Starts as False, so no cancellation is recorded until it is set.
    ''' </summary>
    Private mbCancelled As Boolean
    Private itratio As Double
    Private ihratio As Double
    Private ilratio As Double
    Private iwratio As Double
    Private picwidth As Integer
    Private picheight As Integer
    'Webcam
    Dim pagesadded As Collection
    Dim StreamControl1 As WebEye.StreamControl.WinForms.StreamControl
    ' this member will hold the local streams we support
    Private _localStreams As List(Of WebEye.Stream)
    Private _stream As WebEye.Stream
    Private _currentFrame As Bitmap
End Class

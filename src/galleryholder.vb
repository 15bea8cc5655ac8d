' Fills a FlowLayoutPanel with clickable tiles showing symbol images or text. The constructor
' picks a folder under the application's base directory from a type code and keeps that code.
' addNewImg and addNewText each size a new control by the code, set its tooltip, tag it with its
' source string, add it to the panel and return it so the caller can attach handlers. The tiles
' are held only in the panel's Controls collection.
Imports System.IO
Public Class galleryHolder
    Inherits CollectionBase

    Private ReadOnly HostPanel As FlowLayoutPanel
    ''' <summary>
    ''' Type code set once in the constructor; it decides tile sizes and how tooltip text is cut
    ''' from file names.
    ''' </summary>
    Dim picType As Integer
    ''' <summary>
    ''' Stays Nothing for codes the constructor does not list, such as 10.
    ''' </summary>
    Public linkfolder As String


    ''' <summary>
    ''' add new images to panel
    ''' </summary>
    ''' <param name="host">FlowLayoutPanel control</param>
    ''' <param name="intType">picture type</param>
    Public Sub New(ByVal host As FlowLayoutPanel, ByVal intType As Integer, strCh As String)
        HostPanel = host
        Select Case intType
            Case 0 ' chord
                ' Only chords add strCh as a further subfolder.
                linkfolder = AppDomain.CurrentDomain.BaseDirectory & "\symbols\chords\" & strCh
            Case 1
                linkfolder = AppDomain.CurrentDomain.BaseDirectory & "\symbols\notes"
            Case 2
                linkfolder = AppDomain.CurrentDomain.BaseDirectory & "\symbols\quick"
            Case 3
                linkfolder = AppDomain.CurrentDomain.BaseDirectory & "\symbols\barmarks"
            Case 4
                linkfolder = AppDomain.CurrentDomain.BaseDirectory & "\symbols\accents"
            Case 5
                linkfolder = AppDomain.CurrentDomain.BaseDirectory & "\symbols\dynamics"
            Case 20, 21
                linkfolder = AppDomain.CurrentDomain.BaseDirectory & "\Marks\R1"
            Case 22, 23
                linkfolder = AppDomain.CurrentDomain.BaseDirectory & "\Marks\RA"
        End Select

        picType = intType
    End Sub
    Function addNewImg(ByVal strFile As String, ByVal tooltp As ToolTip) As PictureBox

        Dim _pic As New PictureBox
        ' Used only for its Name, which includes the extension.
        Dim f As New FileInfo(My.Computer.FileSystem.GetFileInfo(strFile).ToString)
        With _pic
            .BackColor = Color.White
            .Cursor = Cursors.Hand
            Select Case picType
                Case 0 'chord
                    .Height = 85
                    .Width = 80
                    ' Drops the first three and last four characters, then turns x into / and _
                    ' into #: 01_C_xG.png (11 chars) gives C_xG, then C#/G. A name under seven
                    ' characters gives Mid a negative length, which throws.
                    Dim strName As String = Replace(Mid(f.Name, 4, f.Name.Length - 7), "x", "/")
                    strName = Replace(strName, "_", "#")

                    tooltp.SetToolTip(_pic, strName)
                Case 10 'alternate type
                    ' Type 10 makes one tile the size of the whole panel.
                    .Height = HostPanel.Height
                    .Width = HostPanel.Width

                Case 20 To 23
                    .Height = 40
                    .Width = 40
                    ' Drops a four-character extension: Coda.png becomes Coda.
                    tooltp.SetToolTip(_pic, Mid(f.Name, 1, f.Name.Length - 4))

                Case Else
                    .Height = 40
                    .Width = 40
                    ' Skips a two-character prefix and the extension: n_half.png (10 chars) gives
                    ' half.
                    tooltp.SetToolTip(_pic, Mid(f.Name, 3, f.Name.Length - 6))
            End Select
            .BorderStyle = BorderStyle.None

            ' Image.FromFile keeps the file open while the image is in use.
            .Image = Image.FromFile(strFile)
            ' Centering applies only when the image is smaller on both sides: 30x30 in a 40x40
            ' tile is centered, 50x30 is zoomed.
            If .Height > .Image.Height And .Width > .Image.Width Then
                .SizeMode = PictureBoxSizeMode.CenterImage
            Else
                .SizeMode = PictureBoxSizeMode.Zoom
            End If


            ' The full path lets a click handler find the source file.
            .Tag = strFile
        End With
        HostPanel.Controls.Add(_pic)
        Return _pic
    End Function
    ''' <summary>
    ''' Here strFile is the text itself, not a path; both branches below give the same 40x40 size
    ''' and tooltip.
    ''' </summary>
    Function addNewText(ByVal strFile As String, ByVal tooltp As ToolTip) As Label

        Dim _pic As New Label
        With _pic
            .BackColor = Color.White
            .Cursor = Cursors.Hand
            Select Case picType
                Case 20 To 23
                    .Height = 40
                    .Width = 40
                    tooltp.SetToolTip(_pic, strFile)

                Case Else
                    .Height = 40
                    .Width = 40
                    tooltp.SetToolTip(_pic, strFile)
            End Select
            ' A single border sets text tiles apart from the borderless image tiles.
            .BorderStyle = BorderStyle.FixedSingle

            .Text = strFile
            .Tag = strFile
        End With
        HostPanel.Controls.Add(_pic)
        Return _pic
    End Function

End Class

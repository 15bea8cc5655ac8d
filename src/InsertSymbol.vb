Imports System.IO

''' <summary>
''' Palette of music symbols for the full-screen annotator (owner FullScreenNew). A pick passes the
''' symbol's file to the owner's insertSymbol, and the next tap on the page places it at the size
''' the user keeps for that kind of symbol.
''' </summary>
Public Class InsertSymbol
    ' galleryHolder types in the order of tscbType: notes, quick, bar marks, accents, dynamics, chords.
    Private ReadOnly kinds() As Integer = {1, 2, 3, 4, 5, 0}
    Private ReadOnly tip As New ToolTip
    Private curPic As PictureBox

    Private Sub InsertSymbol_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        scMain.SplitterDistance = Math.Max(scMain.Panel1MinSize, scMain.Height - 60)
        Dim chordDir As String = AppDomain.CurrentDomain.BaseDirectory & "\symbols\chords"
        If Directory.Exists(chordDir) Then
            For Each d As String In Directory.GetDirectories(chordDir)
                tscbChord.Items.Add(Path.GetFileName(d))
            Next
        End If
        If tscbChord.Items.Count > 0 Then tscbChord.SelectedIndex = 0
        tscbType.SelectedIndex = Math.Max(0, Array.IndexOf(kinds, CurrentUser.SymbolNo))
    End Sub

    Private Sub tscbType_SelectedIndexChanged(sender As Object, e As EventArgs) Handles tscbType.SelectedIndexChanged, tscbChord.SelectedIndexChanged
        If tscbType.SelectedIndex < 0 Then Exit Sub
        Dim kind As Integer = kinds(tscbType.SelectedIndex)
        tscbChord.Visible = (kind = 0)
        If CurrentUser.SymbolNo <> kind Then
            CurrentUser.SymbolNo = kind
            CurrentUser.saveMusicSymbol()
        End If
        deselectImage()
        scMain.Panel2Collapsed = True
        For Each c As Control In flpSymbols.Controls.Cast(Of Control).ToList
            c.Dispose()
        Next
        fillGallery(New galleryHolder(flpSymbols, kind, tscbChord.Text), tip, AddressOf symbol_Click)
    End Sub

    ''' <summary>A picture on the gallery's panel for each PNG file of its folder; a click on one goes to onPick.</summary>
    Friend Shared Sub fillGallery(ByVal gallery As galleryHolder, ByVal tip As ToolTip, ByVal onPick As EventHandler)
        ' The folder is named with backslashes, which Mono's image loader does not take.
        Dim folder As String = gallery.linkfolder.Replace("\"c, Path.DirectorySeparatorChar)
        If Not Directory.Exists(folder) Then Exit Sub
        Dim files() As String = Directory.GetFiles(folder, "*.png")
        Array.Sort(files)
        For Each f As String In files
            AddHandler gallery.addNewImg(f, tip).Click, onPick
        Next
    End Sub

    Private Sub symbol_Click(sender As Object, e As EventArgs)
        deselectImage()
        curPic = CType(sender, PictureBox)
        curPic.BackColor = Color.LightBlue
        pbSelected.Image = curPic.Image
        nudSize.Value = Math.Min(nudSize.Maximum, Math.Max(nudSize.Minimum, kindSize()))
        scMain.Panel2Collapsed = False
        setPixelSize()
        CType(Owner, FullScreenNew).insertSymbol(curPic.Tag.ToString)
    End Sub

    ''' <summary>Clears the pick; the owner calls it once the symbol is placed or another tool starts.</summary>
    Public Sub deselectImage()
        If curPic IsNot Nothing Then curPic.BackColor = Color.White
        curPic = Nothing
    End Sub

    Private Function kindSize() As Integer
        Select Case CurrentUser.SymbolNo
            Case 0 : Return CurrentUser.ChordSize
            Case 1 : Return CurrentUser.NotesSize
            Case 2 : Return CurrentUser.QuickSize
            Case 3 : Return CurrentUser.BarSize
            Case 4 : Return CurrentUser.AccentSize
            Case Else : Return CurrentUser.DynamicSize
        End Select
    End Function

    Private Sub nudSize_ValueChanged(sender As Object, e As EventArgs) Handles nudSize.ValueChanged
        If curPic Is Nothing Then Exit Sub
        Dim sz As Integer = CInt(nudSize.Value)
        If sz <> kindSize() Then
            Select Case CurrentUser.SymbolNo
                Case 0 : CurrentUser.ChordSize = sz : CurrentUser.saveChordSize()
                Case 1 : CurrentUser.NotesSize = sz : CurrentUser.saveNotesSize()
                Case 2 : CurrentUser.QuickSize = sz : CurrentUser.saveQuickSize()
                Case 3 : CurrentUser.BarSize = sz : CurrentUser.saveBarSize()
                Case 4 : CurrentUser.AccentSize = sz : CurrentUser.saveAccentSize()
                Case Else : CurrentUser.DynamicSize = sz : CurrentUser.saveDynamicSize()
            End Select
        End If
        setPixelSize()
    End Sub

    ''' <summary>
    ''' The owner sizes the placed symbol from gPixelW and gPixelH. A size step is 4 screen pixels
    ''' of height (the default 10 gives 40), the width following the picture's proportions.
    ''' </summary>
    Private Sub setPixelSize()
        GlobalVar.gPixelH = CInt(nudSize.Value) * 4
        GlobalVar.gPixelW = CInt(GlobalVar.gPixelH * pbSelected.Image.Width / pbSelected.Image.Height)
    End Sub
End Class

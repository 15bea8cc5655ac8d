''' <summary>
''' The key of a song, or of its capo chords, in one note-naming system (keyEuro): 0 letters with
''' # and b, 1 German names (H is B natural, B is B flat, -is/-es), 2 solfège (Do, Ré, Mi ...).
''' The key lists are 1-based and run up from C, so a key's position is its semitones above C + 1.
''' </summary>
Public Class SongKey
    Private Shared ReadOnly SharpNames As String()() = {
        New String() {"C", "C#", "D", "D#", "E", "F", "F#", "G", "G#", "A", "A#", "B"},
        New String() {"C", "Cis", "D", "Dis", "E", "F", "Fis", "G", "Gis", "A", "Ais", "H"},
        New String() {"Do", "Do#", "Ré", "Ré#", "Mi", "Fa", "Fa#", "Sol", "Sol#", "La", "La#", "Si"}}
    Private Shared ReadOnly FlatNames As String()() = {
        New String() {"C", "Db", "D", "Eb", "E", "F", "Gb", "G", "Ab", "A", "Bb", "B"},
        New String() {"C", "Des", "D", "Es", "E", "F", "Ges", "G", "As", "A", "B", "H"},
        New String() {"Do", "Réb", "Ré", "Mib", "Mi", "Fa", "Solb", "Sol", "Lab", "La", "Sib", "Si"}}

    Private pKeyEuro As Integer
    Private pListFlat As Boolean
    Private pKeys As Collection

    Public Property CurrentKey As String
    Public Property OriginalKey As String
    Public Property OriginalEnharmonic As String
    Public Property TransposeKey As String
    Public Property TransposeChord As String = ""
    ''' <summary>Semitones from CurrentKey to TransposeKey.</summary>
    Public Property TransValue As Integer
    Public Property keyFlat As Boolean
    Public Property originalkeyFlat As Boolean
    Public Property Minor As Boolean
    Public Property CurKeyPos As Integer = 1
    Public Property TransKeyPos As Integer = 1

    Public Sub New()
        Me.New(0)
    End Sub

    Public Sub New(ByVal language As Integer)
        keyEuro = language
        CurrentKey = pKeys(1).ToString
        TransposeKey = CurrentKey
    End Sub

    ''' <summary>The naming system; setting it rebuilds the key list in that system.</summary>
    Public Property keyEuro As Integer
        Get
            Return pKeyEuro
        End Get
        Set(ByVal value As Integer)
            pKeyEuro = If(value < 0 OrElse value > 2, 0, value)
            buildKeys(pListFlat)
        End Set
    End Property

    ''' <summary>The twelve key names in the current spelling, from C.</summary>
    Public ReadOnly Property AllKeys As Collection
        Get
            Return pKeys
        End Get
    End Property

    ''' <summary>The chord roots offered with the key: the same twelve names.</summary>
    Public ReadOnly Property RootKeys As Collection
        Get
            Return pKeys
        End Get
    End Property

    ''' <summary>The chord root at position i (1 to 12) of the key column set by setKeyCol.</summary>
    Public ReadOnly Property Chordstr(ByVal i As Integer) As String
        Get
            Return pKeys(i).ToString
        End Get
    End Property

    Private Sub buildKeys(ByVal flat As Boolean)
        pListFlat = flat
        pKeys = New Collection
        For Each s As String In If(flat, FlatNames, SharpNames)(pKeyEuro)
            pKeys.Add(s)
        Next
    End Sub

    ''' <summary>
    ''' Semitones above C of a note name in this naming system, or -1 if it is not one;
    ''' accidental is -1 for a flat spelling, 1 for a sharp one and 0 for a natural.
    ''' </summary>
    Private Function noteOf(ByVal key As String, ByRef accidental As Integer) As Integer
        accidental = 0
        If String.IsNullOrEmpty(key) Then Return -1
        Dim natural As Integer = -1
        Dim rest As String = ""
        If pKeyEuro = 2 Then
            For Each root As String In New String() {"Sol", "Do", "Ré", "Re", "Mi", "Fa", "La", "Si"}
                If key.StartsWith(root, StringComparison.Ordinal) Then
                    natural = Array.IndexOf(SharpNames(2), If(root = "Re", "Ré", root))
                    rest = key.Substring(root.Length)
                    Exit For
                End If
            Next
        Else
            natural = "C_D_EF_G_A_B".IndexOf(key(0))
            rest = key.Substring(1)
            If pKeyEuro = 1 Then
                If key(0) = "H"c Then natural = 11
                If key(0) = "B"c Then
                    accidental = -1
                    Return If(rest = "", 10, -1)
                End If
            End If
        End If
        If natural < 0 Then Return -1
        If pKeyEuro = 1 Then
            Select Case rest
                Case ""
                Case "is" : accidental = 1
                Case "es" : accidental = -1
                Case "s" : If key(0) = "A"c Or key(0) = "E"c Then accidental = -1 Else Return -1
                Case Else : Return -1
            End Select
        Else
            Select Case rest
                Case ""
                Case "#" : accidental = 1
                Case "b" : accidental = -1
                Case Else : Return -1
            End Select
        End If
        Return (natural + accidental + 12) Mod 12
    End Function

    Private Function noteOf(ByVal key As String) As Integer
        Return noteOf(key, 0)
    End Function

    Private Function noteName(ByVal note As Integer, ByVal flat As Boolean) As String
        Return If(flat, FlatNames, SharpNames)(pKeyEuro)(((note Mod 12) + 12) Mod 12)
    End Function

    ''' <summary>
    ''' Whether names in the key of key are spelt with flats: a black key as it is spelt, a white
    ''' key by its signature or else by keyFlat.
    ''' </summary>
    Private Function spellsFlat(ByVal key As String) As Boolean
        Dim accidental As Integer
        If noteOf(key, accidental) < 0 Then Return keyFlat
        If accidental <> 0 Then Return accidental < 0
        Return keyFlat OrElse getflat(key)
    End Function

    Public Function isFlat(ByVal key As String) As Boolean
        Dim accidental As Integer
        Return noteOf(key, accidental) >= 0 AndAlso accidental < 0
    End Function

    Public Function isWhite(ByVal key As String) As Boolean
        Dim accidental As Integer
        Return noteOf(key, accidental) >= 0 AndAlso accidental = 0
    End Function

    ''' <summary>
    ''' Whether the key's signature has flats: a flat-spelt key, F major, or D, G, C or F minor.
    ''' </summary>
    Public Function getflat(ByVal key As String) As Boolean
        Dim accidental As Integer
        Dim note As Integer = noteOf(key, accidental)
        If note < 0 Then Return False
        If accidental <> 0 Then Return accidental < 0
        If Minor Then Return note = 2 OrElse note = 7 OrElse note = 0 OrElse note = 5
        Return note = 5
    End Function

    Public Sub setflat(ByVal key As String)
        keyFlat = getflat(key)
    End Sub

    ''' <summary>Respells the key list (and its column) for key.</summary>
    Public Sub chgFlat(ByVal key As String)
        buildKeys(spellsFlat(key))
        If noteOf(key) >= 0 Then CurKeyPos = noteOf(key) + 1
    End Sub

    ''' <summary>Selects the column of key: the chord names of that key and its position.</summary>
    Public Sub setKeyCol(ByVal key As String)
        chgFlat(key)
    End Sub

    ''' <summary>A# for Bb and so on; a natural or unknown name comes back unchanged.</summary>
    Public Function enharmonicEquivalent(ByVal key As String) As String
        Dim accidental As Integer
        Dim note As Integer = noteOf(key, accidental)
        If note < 0 OrElse accidental = 0 Then Return key
        Return noteName(note, accidental > 0)
    End Function

    ''' <summary>
    ''' The key name in this naming system: a name of this system in its usual spelling, or a name
    ''' of another system translated; anything else unchanged.
    ''' </summary>
    Public Function validKey(ByVal key As String) As String
        Dim own As Integer = pKeyEuro
        Try
            For Each system As Integer In New Integer() {own, 0, 1, 2}
                pKeyEuro = system
                Dim accidental As Integer
                Dim note As Integer = noteOf(key, accidental)
                If note >= 0 Then
                    pKeyEuro = own
                    Return noteName(note, accidental < 0)
                End If
            Next
        Finally
            pKeyEuro = own
        End Try
        Return key
    End Function

    ''' <summary>Works out TransValue (-5 to 6) from CurrentKey to TransposeKey and returns it.</summary>
    Public Function getTransVal() As Integer
        Dim fromNote As Integer = noteOf(CurrentKey)
        Dim toNote As Integer = noteOf(TransposeKey)
        If fromNote < 0 OrElse toNote < 0 Then
            TransValue = 0
        Else
            TransValue = (toNote - fromNote + 12) Mod 12
            If TransValue > 6 Then TransValue -= 12
        End If
        Return TransValue
    End Function

    ''' <summary>TransposeKey becomes CurrentKey moved by steps semitones, spelt as the key list.</summary>
    Public Sub setTransposeKey(ByVal steps As Integer)
        Dim note As Integer = noteOf(CurrentKey)
        If note >= 0 Then TransposeKey = noteName(note + steps, pListFlat)
    End Sub

    ''' <summary>TransKeyPos becomes the list position of key moved by steps semitones.</summary>
    Public Sub Transpose(ByVal key As String, ByVal steps As Integer)
        TransKeyPos = (((Math.Max(noteOf(key), 0) + steps) Mod 12) + 12) Mod 12 + 1
    End Sub

    ''' <summary>
    ''' TransposeChord becomes the chord root moved by transValue semitones, spelt for
    ''' TransposeKey; a root that is not a note name is kept.
    ''' </summary>
    Public Sub setTransposeChord(ByVal chord As String, ByVal transValue As Integer)
        Dim note As Integer = noteOf(chord)
        TransposeChord = If(note < 0, chord, noteName(note + transValue, spellsFlat(TransposeKey)))
    End Sub
End Class

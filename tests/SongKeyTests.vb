' Keys and chord transposition (SongKey) in the note-naming systems: 0 letters, 1 German, 2 solfege.
<TestFixture>
Public Class SongKeyTests
    <Test>
    Public Sub TransposedChordsAreSpeltForTheTargetKey()
        ' Naming system 0 spells chords with letters; setting the key to D and calling chgFlat
        ' first means transposed chords are spelt for whatever key they land in.
        Dim k As New SongKey(0)
        k.CurrentKey = "D"
        k.chgFlat("D")
        ' Three semitones up from D gives F.
        k.setTransposeKey(3)
        Assert.AreEqual("F", k.TransposeKey)
        k.setTransposeChord("F#", 3)
        Assert.AreEqual("A", k.TransposeChord)
        ' G plus three semitones is the pitch between A and B, and it comes out as Bb because the
        ' target key F is spelt with flats.
        k.setTransposeChord("G", 3)
        Assert.AreEqual("Bb", k.TransposeChord)
        ' A move of two semitones lands on E, a sharp key, so C# plus two comes out as D# rather
        ' than Eb.
        k.setTransposeKey(2)
        k.setTransposeChord("G", 2)
        Assert.AreEqual("A", k.TransposeChord)
        k.setTransposeChord("C#", 2)
        Assert.AreEqual("D#", k.TransposeChord)
    End Sub

    <Test>
    Public Sub CapoTransposeValueIsTheShortestMoveBetweenKeys()
        Dim capo As New SongKey(0)
        capo.CurrentKey = "Bb"
        capo.TransposeKey = "G"
        ' Bb to G is -3 rather than +9, the shorter of the two directions.
        Assert.AreEqual(-3, capo.getTransVal())
        capo.CurrentKey = "E"
        capo.TransposeKey = "D"
        Assert.AreEqual(-2, capo.getTransVal())
        capo.TransposeKey = "Bb"
        ' E to Bb is six semitones either way, and the expected value is +6.
        Assert.AreEqual(6, capo.getTransVal())
    End Sub

    <Test>
    Public Sub GermanAndSolfegeNamesTranspose()
        Dim de As New SongKey(1)
        ' In German naming H is the natural seventh note, so one semitone up gives C.
        de.CurrentKey = "H"
        de.chgFlat("H")
        de.setTransposeKey(1)
        Assert.AreEqual("C", de.TransposeKey)
        ' German B is the flat note below H, so two semitones up gives C.
        de.setTransposeChord("B", 2)
        Assert.AreEqual("C", de.TransposeChord)
        de.setTransposeChord("As", 1)
        Assert.AreEqual("A", de.TransposeChord)
        Dim so As New SongKey(2)
        so.CurrentKey = "Sol"
        so.TransposeKey = "Sib"
        ' Re plus three semitones is Fa; Sol plus three lands on the flat spelling Sib, which
        ' matches the target key.
        so.setTransposeChord("Re", 3)
        Assert.AreEqual("Fa", so.TransposeChord)
        so.setTransposeChord("Sol", 3)
        Assert.AreEqual("Sib", so.TransposeChord)
    End Sub

    <Test>
    Public Sub KeyListPositionsFollowTheSemitonesAboveC()
        Dim k As New SongKey(0)
        k.keyFlat = True
        k.chgFlat("C")
        ' TransKeyPos indexes AllKeys, so A plus five gives D, and C minus one wraps round to B.
        k.Transpose("A", 5)
        Assert.AreEqual("D", k.AllKeys(k.TransKeyPos))
        k.Transpose("C", -1)
        Assert.AreEqual("B", k.AllKeys(k.TransKeyPos))
        k.Transpose("Db", 1)
        Assert.AreEqual("D", k.AllKeys(k.TransKeyPos))
    End Sub

    <Test>
    Public Sub StoredKeysAreReadIntoTheSongsNamingSystem()
        Dim de As New SongKey(1)
        ' Names from any system come back in the song's own system, and a name that matches
        ' nothing, such as Xyz, is returned unchanged.
        Assert.AreEqual("B", de.validKey("Bb"))
        Assert.AreEqual("Gis", de.validKey("Sol#"))
        Assert.AreEqual("H", de.validKey("H"))
        Dim en As New SongKey(0)
        Assert.AreEqual("B", en.validKey("B"))
        Assert.AreEqual("D", en.validKey("Re"))
        Assert.AreEqual("Xyz", en.validKey("Xyz"))
    End Sub

    <Test>
    Public Sub FlatSignaturesDependOnMajorOrMinor()
        Dim k As New SongKey(0)
        Assert.IsTrue(k.getflat("F"))
        Assert.IsFalse(k.getflat("D"))
        ' Setting Minor moves the answer: D takes flats as a minor key but not as a major one.
        k.Minor = True
        Assert.IsTrue(k.getflat("D"))
        Assert.IsFalse(k.getflat("E"))
        Assert.AreEqual("Bb", k.enharmonicEquivalent("A#"))
        Assert.AreEqual("C", k.enharmonicEquivalent("C"))
    End Sub

    <Test>
    Public Sub CapoChordsKeepTheWholeBassNoteOfASlashChord()
        Dim capo As New SongKey(1) With {.CurrentKey = "C", .TransposeKey = "Cis"}
        ' The output shows each chord followed by its capo chord in brackets, with runs of spaces
        ' reduced to one; the key moves up by one semitone.
        Using rtb As New RichTextBoxPrintCtrl With {.Text = "C   G/Fis"}
            GlobalVar.CreateCapoChords(rtb, New Song With {.sLanguage = 1, .fSize = 12}, capo)
            Assert.AreEqual("C(Cis) G/Fis(Gis/G)", rtb.Text)
        End Using
        Using rtb As New RichTextBoxPrintCtrl With {.Text = "Asm7   Esmaj7"}
            GlobalVar.CreateCapoChords(rtb, New Song With {.sLanguage = 1, .fSize = 12}, capo)
            ' The s in As and Es belongs to the root, so only the root moves and suffixes such as
            ' m7 and maj7 stay.
            Assert.AreEqual("Asm7(Am7) Esmaj7(Emaj7)", rtb.Text)
        End Using
        Dim solfa As New SongKey(2) With {.CurrentKey = "Do", .TransposeKey = "Re"}
        Using rtb As New RichTextBoxPrintCtrl With {.Text = "Do    Fa/Solm    Re/Fa#m    Fa/Sol"}
            GlobalVar.CreateCapoChords(rtb, New Song With {.sLanguage = 2, .fSize = 12}, solfa)
            ' In solfege both halves of a slash chord move, and a minor m stays on the bass note;
            ' Do comes out as Ré with an accent.
            Assert.AreEqual("Do(Ré) Fa/Solm(Sol/Lam) Re/Fa#m(Mi/Sol#m) Fa/Sol(Sol/La)", rtb.Text)
        End Using
    End Sub
End Class

' Key names across the note-naming systems (GlobalVar.translatedKey): 0 letters, 1 German, 2 solfege.
<TestFixture>
Public Class KeyNotationTests
    <Test>
    Public Sub EnglishKeysBecomeGermanAndBack()
        ' The arguments are the key, the system to translate into, and the system it is written
        ' in. The round trip below relies on this order.
        Assert.AreEqual("H", GlobalVar.translatedKey("B", 1, 0))
        Assert.AreEqual("B", GlobalVar.translatedKey("Bb", 1, 0))
        Assert.AreEqual("Fis", GlobalVar.translatedKey("F#", 1, 0))
        ' German B means English Bb, so translating it back from 1 to 0 must give "Bb" and not
        ' "B".
        Assert.AreEqual("Bb", GlobalVar.translatedKey(GlobalVar.translatedKey("Bb", 1, 0), 0, 1))
    End Sub

    <Test>
    Public Sub SolfegeKeepsTheAccidentalAndMode()
        Assert.AreEqual("Sib", GlobalVar.translatedKey("Bb", 2, 0))
        Assert.AreEqual("Fa#m", GlobalVar.translatedKey("F#m", 2, 0))
    End Sub
End Class

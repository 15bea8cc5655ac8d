' The colour page of the preferences (pnlColorSettings.Save) hands new display and print colours to MDIMain.
Imports System.Drawing

<TestFixture>
Public Class ColourSettingsTests
    <Test>
    Public Sub OnlyAChangedColourIsHandedOnAsRtfAndColourValues()
        Dim pnl As New pnlColorSettings
        pnl.LoadSettings()
        ' Cleared first, so the assertion after Save shows that saving the just-loaded settings
        ' unchanged hands nothing on.
        GlobalVar.gChgColours = False
        pnl.Save()
        Assert.IsFalse(GlobalVar.gChgColours)

        pnl.btnBackCol.BackColor = Color.Navy
        pnl.btnChordCol.BackColor = Color.FromArgb(0, 128, 0)
        pnl.Save()
        Assert.IsTrue(GlobalVar.gChgColours)
        Assert.AreEqual(Color.Navy.ToArgb(), GlobalVar.chgColour.BackColour.ToArgb())
        ' The chord colour goes out twice: once as an RTF colour-table entry with decimal
        ' components, and once as a Color.
        Assert.AreEqual("\red0\green128\blue0", GlobalVar.chgColour.ChordColour)
        Assert.AreEqual(Color.FromArgb(0, 128, 0), GlobalVar.chgColour.ChordCol)
        Assert.AreEqual(GlobalVar.CurrentUser.PrintColour.textColour, GlobalVar.chgPrintColour.textColour)
    End Sub
End Class

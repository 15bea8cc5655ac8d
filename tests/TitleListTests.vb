' Editing a song's titles in the song editor (EditTitles on its SongListEdit).
Imports System.Windows.Forms
<TestFixture>
Public Class TitleListTests
    <Test>
    Public Sub RemovingATitleLeavesTheOthersAndTheChosenDefault()
        ' Three titles, with the middle one set as the default.
        Dim song As New Song
        Dim titles As New Microsoft.VisualBasic.Collection
        titles.Add("Amazing Grace") : titles.Add("How Sweet the Sound") : titles.Add("New Britain")
        song.Titles = titles
        song.defTitle = "How Sweet the Sound"
        Dim page As New EditTitles(True, song)
        page.LoadSettings()
        Dim list As ListBox = CType(page.Controls.Find("lbItems", True)(0), ListBox)
        ' After loading, the list selects the default title.
        Assert.AreEqual(1, list.SelectedIndex)
        ' Removing the selected title, which was the default, leaves the other two and counts as a
        ' change.
        page.RemoveFromList()
        CollectionAssert.AreEqual({"Amazing Grace", "New Britain"}, list.Items.Cast(Of Object).Select(Function(o) o.ToString()).ToArray())
        Assert.IsTrue(page.hasChanges())
        ' Choosing another entry before validating makes it the new default title.
        list.SelectedIndex = 1
        Assert.IsTrue(page.IsValid())
        Assert.AreEqual("New Britain", page.strNewDefTitle)
    End Sub
End Class

' Preferences, display scaling, the Start Guide, help and the main window's frame.
Imports System.Windows.Forms
<TestFixture>
Public Class SettingsJobsTests
    <Test>
    Public Sub ChoosingFrenchInPreferencesTranslatesTheProgramAndIsKept()
        Try
            ' Choosing the language node in the preferences tree shows the language panel in the
            ' right-hand split.
            Using p As New myPreferences
                p.Show()
                p.tvPref.SelectedNode = p.tvPref.Nodes.Cast(Of TreeNode).First(Function(n) n.Name = "NodeLanguage")
                Dim lang As pnlLanguageSettings = p.SplitContainer1.Panel2.Controls.OfType(Of pnlLanguageSettings).Single()
                Assert.IsTrue(lang.Visible)
                lang.cboLanguage.Text = "French"
                p.btnSave.PerformClick()
            End Using
            ' After Save the message comes from the French strings, and a new UserDetails reports
            ' French, so the choice was stored and not only held in memory.
            Assert.AreEqual("Visitez notre centre de support", LanguageStrings.getLangWebMsg("Visit our support centre"))
            Assert.AreEqual("French", New UserDetails().UserLanguage)
        Finally
            ' Finally puts English back for the tests that follow, even when an assertion above
            ' fails.
            CurrentUser.UserLanguage = "English"
            CurrentUser.setuserLang()
        End Try
    End Sub

    <Test>
    Public Sub DisplayScalingChoiceIsSavedAndShownNextTime()
        Using d As New frmDPIaware
            d.Show()
            ' The system setting is expected first. The choice is then switched to aware and back,
            ' each time confirmed with OK and read back as 1 and then 0.
            Assert.IsTrue(d.rbSystem.Checked)
            d.rbAware.Checked = True
            d.OK_Button.PerformClick()
        End Using
        Assert.AreEqual(1, New UserDetails().dpiAwareSetting)
        Using d As New frmDPIaware
            d.Show()
            Assert.IsTrue(d.rbAware.Checked)
            d.rbSystem.Checked = True
            d.OK_Button.PerformClick()
        End Using
        Assert.AreEqual(0, New UserDetails().dpiAwareSetting)
    End Sub

    <Test>
    Public Sub StartGuideOkIsOnlyOfferedForAChangeAndSavesShowAtStart()
        Dim before As Boolean = CurrentUser.ShowStartMenu
        Try
            Using g As New StartGuide
                g.Show()
                ' OK starts disabled, is enabled by a change to the box, and is disabled again
                ' once that change is saved.
                Assert.IsFalse(g.OK_Button.Enabled)
                g.chkShow.Checked = Not before
                Assert.IsTrue(g.OK_Button.Enabled)
                g.OK_Button.PerformClick()
                Assert.IsFalse(g.OK_Button.Enabled)
            End Using
            Assert.AreEqual(Not before, New UserDetails().ShowStartMenu)
        Finally
            ' The earlier value is put back and saved, so later tests and runs start as before.
            CurrentUser.ShowStartMenu = before
            CurrentUser.SaveShowStart()
        End Try
    End Sub

    <Test>
    Public Sub GeneralHelpShowsTheTextAndTheSupportLink()
        Dim shown As String = Nothing
        Using answers As New DialogAnswerer(Function(f)
                                                Dim q As QuickHelp = TryCast(f, QuickHelp)
                                                ' The help form's text, link text and link
                                                ' visibility are joined into one string, so a single
                                                ' comparison checks all three.
                                                If q IsNot Nothing Then shown = q.rtb.Text & "|" & q.llVideo.Text & "|" & q.llVideo.Visible
                                                Return False
                                            End Function)
            callhelp.generalhelp()
        End Using
        Assert.AreEqual("We have a series of video tutorials online plus help on many topics|Visit our support centre|True", shown)
    End Sub

    <Test>
    Public Sub FrameClosesTheActiveWindowAndHidesTheToolbar()
        Using answers As New DialogAnswerer, f As New MDIMain
            Dim child As New Form With {.MdiParent = f}
            f.Show()
            child.Show()
            child.Activate()
            ' tsbCancel on the frame must close the active MDI child. Either a disposed or a
            ' hidden child counts.
            f.tsbCancel.PerformClick()
            Assert.IsTrue(child.IsDisposed OrElse Not child.Visible)
            f.ToolBarToolStripMenuItem.Checked = False
            f.ToolBarToolStripMenuItem.PerformClick()
            ' After the click the toolbar's visibility must follow the menu item's checked state.
            Assert.AreEqual(f.ToolBarToolStripMenuItem.Checked, f.ToolStripMain.Visible)
        End Using
    End Sub

    <Test>
    Public Sub AVeryLongPageTurnDelayIsIgnoredOnSave()
        Dim before As Integer = CurrentUser.minDelay
        Using p As New myPreferences
            p.Show()
            p.tvPref.SelectedNode = p.tvPref.Nodes.Cast(Of TreeNode).First(Function(n) n.Name = "NodePaging")
            ' Fourteen digits do not fit an Integer. Saving must keep the old delay both in memory
            ' and in the stored settings.
            p.SplitContainer1.Panel2.Controls.OfType(Of pnlPageTurning).Single().txtDelay.Text = "12345678901234"
            p.btnSave.PerformClick()
        End Using
        Assert.AreEqual(before, CurrentUser.minDelay)
        Assert.AreEqual(before, New UserDetails().minDelay)
    End Sub

    <Test>
    Public Sub SaveWithABadPrintSizeKeepsPreferencesOpen()
        Using answers As New DialogAnswerer, p As New myPreferences
            p.Show()
            p.tvPref.SelectedNode = p.tvPref.Nodes.Cast(Of TreeNode).First(Function(n) n.Name = "NodeColours")
            ' A print size of 4 must stop the save. The dialog stays visible and its DialogResult
            ' stays None.
            p.SplitContainer1.Panel2.Controls.OfType(Of pnlColorSettings).Single().cbPrintSize.Text = "4"
            p.btnSave.PerformClick()
            Assert.IsTrue(p.Visible)
            Assert.AreEqual(DialogResult.None, p.DialogResult)
        End Using
    End Sub
End Class

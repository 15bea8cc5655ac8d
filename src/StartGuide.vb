' Runs the start-up guide dialog, in which each start choice sets an integer from 1 to 5 in the
' current user's StartMenu, saves it together with the "show at start" checkbox, and closes with
' DialogResult.OK. The OK button only saves the checkbox state and stays disabled until that state
' differs from the saved value. On load, the form fills its labels, builds a popup of libraries
' from GlobalVar.colLibraries when any exist, and then labels the first choice with the current
' library. Picking a library in the popup changes and saves the current library, updates the main
' window's library button, and then takes choice 1.
Imports System.Windows.Forms
Imports System.Diagnostics
Imports System.Data.OleDb
Imports VB = Microsoft.VisualBasic
Imports VistaDB.Engine
Imports VistaDB.DDA
Imports VistaDB

Public Class StartGuide
    ''' <summary>
    ''' Saves only the checkbox setting without closing the dialog. Disabling the button here
    ''' matches chkShow_CheckedChanged, because the saved value now equals the checkbox.
    ''' </summary>
    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK_Button.Click
        GlobalVar.CurrentUser.ShowStartMenu = chkShow.Checked
        GlobalVar.CurrentUser.SaveShowStart()
        OK_Button.Enabled = False
    End Sub

    Private Sub Cancel_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancel_Button.Click
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

    Private Sub ll1_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles ll1.LinkClicked
        ReturnResult(1)
    End Sub

    Private Sub ll2_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles ll2.LinkClicked
        ReturnResult(2)
    End Sub

    Private Sub ll3_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles ll3.LinkClicked
        ReturnResult(3)
    End Sub

    Private Sub ll4_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs)
        ReturnResult(4)
    End Sub

    Private Sub ll5_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles ll5.LinkClicked
        ReturnResult(5)
    End Sub
    ''' <summary>
    ''' All start choices funnel through here: 1 comes from ll1, pbAll or a library pick, 2 from ll2
    ''' or pbAdd, 3 from ll3 or pbPL, and 5 from ll5 or pbImport. The checkbox state is saved along
    ''' with the choice, so a pending unsaved change is not lost.
    ''' </summary>
    Private Sub ReturnResult(ByVal intInd As Integer)
        GlobalVar.CurrentUser.StartMenu = intInd
        GlobalVar.CurrentUser.ShowStartMenu = chkShow.Checked
        GlobalVar.CurrentUser.SaveStartMenu()
        Me.DialogResult = Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

    Private Sub chkShow_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkShow.CheckedChanged
        ' Setting chkShow.Checked in Load also raises this event, but the value then matches the
        ' saved one, so OK starts disabled.
        If chkShow.Checked <> GlobalVar.CurrentUser.ShowStartMenu Then
            OK_Button.Enabled = True
        Else
            OK_Button.Enabled = False
        End If
    End Sub

    Private Sub StartGuide_HelpRequested(ByVal sender As Object, ByVal hlpevent As System.Windows.Forms.HelpEventArgs) Handles Me.HelpRequested
        callhelp.generalhelp()
    End Sub

    Private Sub StartGuide_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' The end year comes from the clock, so the range always ends at the current year.
        lblCopy.Text = "© 2007 - " & DatePart(DateInterval.Year, Date.Now).ToString & " Evsator Software" & vbNewLine & "All rights reserved"
        chkShow.Checked = GlobalVar.CurrentUser.ShowStartMenu
        lblTitle.Text = LanguageStrings.getLangString("Welcome to") & vbNewLine & "VeldaRa Professional"
        ' Errors from hiding the popup are ignored so that loading always goes on.
        Try
            If popuplib.IsShowing() = True Then
                popuplib.HidePopup()
            End If
        Catch ex As Exception
        End Try
        ' With no libraries the picker is hidden, but setlibtext still labels ll1 from the stored
        ' current library.
        If GlobalVar.colLibraries.Count > 0 Then
            fillLibPopup()
            pblib.Visible = True
        Else
            pblib.Visible = False
        End If
        setlibtext()
    End Sub

    Private Sub LinkLabel1_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs)
        goLink("https://support.example/Support/Help/Tutorials-for-Windows")
    End Sub

    Private Sub pbAll_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles pbAll.Click
        ReturnResult(1)
    End Sub

    Private Sub pbAdd_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles pbAdd.Click
        ReturnResult(2)
    End Sub

    ''' <summary>
    ''' Process.Start opens the address with the system's default handler. Any failure is shown in a
    ''' localized message box instead of being thrown.
    ''' </summary>
    Private Sub goLink(ByVal strurl As String)
        Try
            System.Diagnostics.Process.Start(strurl)
        Catch ex As Exception
            GlobalVar.ShowMessageBox(LanguageStrings.getLangWebMsg("Cannot open web page. Make sure you are connected to the internet.") & vbCr & LanguageStrings.getLangMessage("Error: ") & ex.Message, LanguageStrings.getLangWebMsg("Cannot open web page"), "OK", "")
        End Try
    End Sub

    Private Sub PictureBox3_Click_1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PictureBox3.Click
        goLink("https://support.example/Support/Help/Tutorials-for-Windows")
    End Sub

    Private Sub LinkLabel2_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles LinkLabel2.LinkClicked
        goLink("https://support.example/Support/Help/Tutorials-for-Windows")
    End Sub

    Private Sub pbPL_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles pbPL.Click
        ReturnResult(3)
    End Sub

    Private Sub PictureBox2_Click_1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles pbImport.Click
        ReturnResult(5)
    End Sub

    Private Sub Label1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lblCopy.Click
        goLink("https://vendor.example")
    End Sub
    ''' <summary>
    ''' Names in the "All Songs" group are compared in several languages, so a stored name from any
    ''' of them is recognized. Other names longer than 14 characters are cut to their first 12
    ''' characters plus "..", so a 20-character name shows as 14 characters and a 14-character name
    ''' shows in full.
    ''' </summary>
    Private Sub setlibtext()
        Select Case GlobalVar.CurrentUser.currentLibrary
            Case "All Songs", "Tous les chants", "Alle Songs"
                Select Case GlobalVar.CurrentUser.UserLanguage
                    Case "French"
                        ll1.Text = "Tous les chants"
                    Case Else
                        ll1.Text = LanguageStrings.getLangString("Start using") & vbNewLine & LanguageStrings.getLangString("All Songs")
                End Select
            Case Else
                If GlobalVar.CurrentUser.currentLibrary.Length > 14 Then
                    ll1.Text = LanguageStrings.getLangString("Start using") & vbNewLine & Strings.Mid(GlobalVar.CurrentUser.currentLibrary.ToString, 1, 12) & ".."
                Else
                    ll1.Text = LanguageStrings.getLangString("Start using") & vbNewLine & GlobalVar.CurrentUser.currentLibrary.ToString
                End If
        End Select
    End Sub
    ''' <summary>
    ''' Item 0 is always the localized "All Songs". Loop indices 1 through Count read the library
    ''' names. blnFound only becomes true when the current library matches one of those names.
    ''' </summary>
    Private Sub fillLibPopup()
        tsLib.Items.Clear()
        tsLib.Dock = DockStyle.None
        popuplib.AutoSize = True
        Dim pButton As ToolStripButton
        Dim blnFound As Boolean = False
        ' Runs Count + 1 times so that the extra "All Songs" entry comes first.
        For lngv As Integer = 0 To GlobalVar.colLibraries.Count
            pButton = New ToolStripButton("", My.Resources.empty24)
            pButton.DisplayStyle = ToolStripItemDisplayStyle.ImageAndText
            pButton.TextImageRelation = TextImageRelation.ImageBeforeText
            pButton.ImageAlign = ContentAlignment.MiddleLeft
            pButton.ImageScaling = ToolStripItemImageScaling.None
            pButton.TextAlign = ContentAlignment.MiddleLeft
            If lngv = 0 Then
                pButton.Text = LanguageStrings.getLangString("All Songs")
            Else
                pButton.Text = GlobalVar.colLibraries(lngv).ToString
                If GlobalVar.CurrentUser.currentLibrary = GlobalVar.colLibraries(lngv).ToString Then
                    blnFound = True
                End If
            End If
            AddHandler pButton.Click, AddressOf ClickHandler
            tsLib.Items.Add(pButton)
            ' A separator follows "All Songs" only when at least one library follows it.
            If lngv = 0 And GlobalVar.colLibraries.Count > 0 Then
                Dim separator As New ToolStripSeparator()
                tsLib.Items.Add(separator)
            End If
        Next
        resizelibmenu()
        ' An unknown current library, which includes the "All Songs" case itself, is reset to the
        ' localized "All Songs" and saved.
        If blnFound = False Then
            GlobalVar.CurrentUser.currentLibrary = LanguageStrings.getLangString("All Songs")
            GlobalVar.CurrentUser.setLibrary()
        End If
    End Sub
    ''' <summary>
    ''' Keeps the popup on screen. Worked example: with a working height of 1040, pblib at Y 900 and
    ''' a height of 40, the menu starts at 960 and has 80 pixels free. A 300-pixel tool strip then
    ''' gets an 80-pixel popup, widened by the scroll bar width plus 24, with the strip docked to
    ''' the top.
    ''' </summary>
    Private Sub resizelibmenu()
        Try
            If popuplib.IsShowing() = True Then
                popuplib.HidePopup()
            End If
        Catch ex As Exception
        End Try

        Dim iScreenHeight As Integer = Screen.PrimaryScreen.WorkingArea.Height 'screen height
        Dim pos As Point
        Dim ptMenu As Integer
        popuplib.AutoSize = True
        pos = pblib.PointToScreen(Point.Empty) 'popup menu position
        ptMenu = pos.Y + pblib.Height + 20 'starting position of popup menu
        Try
            If tsLib.Height > iScreenHeight - ptMenu Then
                Dim iSize As Integer = popuplib.Width + SystemInformation.VerticalScrollBarWidth + 24
                ' AutoSize must be off before the height and width are set, or the popup would
                ' resize itself back to fit its content.
                popuplib.AutoSize = False
                popuplib.Height = iScreenHeight - ptMenu
                popuplib.Width = iSize
                tsLib.Dock = DockStyle.Top
            End If
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Shared by every button in the popup. The clicked button's text becomes the new current
    ''' library, so the localized "All Songs" text selects all songs.
    ''' </summary>
    Private Sub ClickHandler(ByVal sender As Object, ByVal e As EventArgs)
        Dim libname As String
        popuplib.HidePopup()
        Try
            libname = ""

            If GlobalVar.CurrentUser.currentLibrary = libname Then Exit Sub
            GlobalVar.CurrentUser.currentLibrary = DirectCast(sender, ToolStripButton).Text
            GlobalVar.CurrentUser.setLibrary()
            setlibtext()
            ' The main window button uses a tighter limit than ll1. Names longer than 12
            ' characters keep their first 10 plus "..", so a 15-character name becomes 12
            ' characters.
            If GlobalVar.CurrentUser.currentLibrary.Length > 12 Then
                MDIMain.tsbLibSongs.Text = Strings.Mid(GlobalVar.CurrentUser.currentLibrary.ToString, 1, 10) & ".."
            Else
                MDIMain.tsbLibSongs.Text = GlobalVar.CurrentUser.currentLibrary.ToString
            End If
            ' Once the library is chosen, the dialog closes as if choice 1 were taken.
            ReturnResult(1)
        Catch ex As Exception
            GlobalVar.gMsgResult = GlobalVar.ShowMessageBox(ex.Message, LanguageStrings.getLangMessage("Error"), "OK", "")
        End Try
    End Sub

    Private Sub pblib_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles pblib.Click
        Dim pos As Point
        pos = pblib.PointToScreen(Point.Empty)
        ' Opens the popup 10 pixels to the right of pblib's left edge, directly below it. Focusing
        ' the strip allows keyboard navigation at once.
        popuplib.ShowPopup(New Point(pos.X + 10, pos.Y + pblib.Height))
        tsLib.Focus()
    End Sub
End Class

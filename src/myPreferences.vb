''' <summary>
''' Preferences dialog that hosts nine settings panels and shows one at a time in the right half of
''' a split container, chosen from a tree of pages. On load, every panel reads the current settings
''' and the first tree node is selected, which runs the AfterSelect handler to dock that node's
''' panel. Save checks six panels with IsValid and, only if all pass, saves all nine and closes with
''' OK, while Cancel closes with Cancel. EnableSave marks the settings as changed and enables the
''' save button when hooked to control change events.
''' </summary>
Public Class myPreferences

    Dim EditDisplaySettings As New pnlDisplaySettings
    Dim EditLanguageSettings As New pnlLanguageSettings
    Dim EditColourSettings As New pnlColorSettings
    Dim EditTempo As New pnlTempo
    Dim EditPageTurning As New pnlPageTurning
    Dim EditPLsettings As New pnlPLsettings
    Dim EditBibleSettings As New pnlDisplayBible
    Dim EditAnnotColours As New pnlAnnotations
    Dim EditFSmode As New pnlFullScreen

    ''' <summary>
    ''' Becomes True the first time the tempo page is selected and is never reset, so every later
    ''' page change asks the tempo panel to hide its pop-ups.
    ''' </summary>
    Dim mbTempoShown As Boolean = False
    ''' <summary>
    ''' The panel currently docked in Panel2; Nothing until the first node is selected.
    ''' </summary>
    Dim mActivePanel As UserControl
    Dim statusChanged As Boolean = False


    Private Sub tvPref_AfterSelect(ByVal sender As Object, ByVal e As System.Windows.Forms.TreeViewEventArgs) Handles tvPref.AfterSelect

        Dim newPane As UserControl = Nothing

        ' Make sure the pop-up panel especially tempo is closed before changing the page visibility
        If mbTempoShown Then EditTempo.HidePopupWindows()

        ' Node names are assigned in Load; a node whose name matches no case leaves newPane
        ' Nothing, so the current page stays shown.
        Select Case e.Node.Name
            Case "NodeDisplay" : newPane = EditDisplaySettings
            Case "NodeLanguage" : newPane = EditLanguageSettings
            Case "NodeColours" : newPane = EditColourSettings
            Case "NodeAnnots" : newPane = EditAnnotColours
            Case "NodeTempo" : newPane = EditTempo : mbTempoShown = True
            Case "NodePaging" : newPane = EditPageTurning
            Case "NodeFS" : newPane = EditFSmode
            Case "NodePL" : newPane = EditPLsettings
            Case "NodeBible" : newPane = EditBibleSettings
        End Select

        If Not newPane Is Nothing Then
            ' On the very first selection there is no earlier panel to hide or remove.
            If Not mActivePanel Is Nothing Then
                mActivePanel.Hide()
                Me.SplitContainer1.Panel2.Controls.Remove(mActivePanel)
            End If
            newPane.Show()
            newPane.Dock = DockStyle.Fill
            Me.SplitContainer1.Panel2.Controls.Add(newPane)
            mActivePanel = newPane
        End If

    End Sub

    Private Sub myPreferences_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Mono does not read a TreeNode's Name from the resources, so the pages' nodes are named here.
        Dim nodeNames() As String = {"NodeDisplay", "NodeLanguage", "NodeColours", "NodeAnnots", "NodeTempo", "NodePaging", "NodeFS", "NodePL", "NodeBible"}
        ' Top-level nodes are named by position, so the tree's node order must match the array; a
        ' tenth node would index past its nine entries.
        For i As Integer = 0 To tvPref.Nodes.Count - 1
            tvPref.Nodes(i).Name = nodeNames(i)
        Next

        'Load Settings to those screens  - Loads "current" settings
        EditDisplaySettings.LoadSettings()
        EditLanguageSettings.LoadSettings()
        EditColourSettings.LoadSettings()
        EditTempo.LoadSettings()
        EditPageTurning.LoadSettings()
        EditPLsettings.LoadSettings()
        EditBibleSettings.LoadSettings()
        EditAnnotColours.LoadSettings()
        EditFSmode.LoadSettings()

        'Hide all screens - Only show one at a time
        EditDisplaySettings.Visible = False
        ' The panels are not yet in Panel2 here; AfterSelect shows and docks only the page that is
        ' picked.
        EditLanguageSettings.Visible = False
        EditColourSettings.Visible = False
        EditTempo.Visible = False
        EditPageTurning.Visible = False
        EditPLsettings.Visible = False
        EditBibleSettings.Visible = False
        EditAnnotColours.Visible = False
        EditFSmode.Visible = False

        ' Show the correct panel
        tvPref.SelectedNode = tvPref.Nodes(0) ' select first node

    End Sub

    Private Sub AddEnableSaveOnChanges(obj As Control)

        ' This sub adds an event to the save button so that changing
        ' Stuff on the screen (controls) will make the save button enabled

        Dim ctl As Control
        ' Recursing into any control that has children reaches check boxes and radio buttons
        ' nested inside group boxes or panels.
        For Each ctl In obj.Controls

            If TypeOf ctl Is CheckBox Then
                AddHandler CType(ctl, CheckBox).CheckedChanged, AddressOf EnableSave
            End If

            If TypeOf ctl Is RadioButton Then
                AddHandler CType(ctl, RadioButton).CheckedChanged, AddressOf EnableSave
            End If

            If TypeOf ctl Is ListView Then
                AddHandler CType(ctl, ListView).SelectedIndexChanged, AddressOf EnableSave
            End If

            If ctl.Controls.Count > 0 Then
                AddEnableSaveOnChanges(ctl)
            End If

        Next

    End Sub

    Private Sub EnableSave(sender As Object, e As EventArgs)

        ' Written only by this handler in the code shown.
        statusChanged = True
        btnSave.Enabled = True

    End Sub

    Private Sub btnClose_Click(sender As Object, e As System.EventArgs) Handles btnCancel.Click

        DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Close()

    End Sub

    Private Sub btnSave_Click(sender As Object, e As System.EventArgs) Handles btnSave.Click

        ' Does all the data entered in the prefs screens validate OK
        Dim IsValid As Boolean = True

        ' And, not AndAlso, runs every IsValid call even after one returns False. The Bible,
        ' annotation and full-screen panels are not checked here but are still saved.
        If IsValid And
           EditDisplaySettings.IsValid() And
           EditLanguageSettings.IsValid() And
           EditColourSettings.IsValid() And
           EditTempo.IsValid() And
           EditPageTurning.IsValid() And
           EditPLsettings.IsValid() Then

            EditDisplaySettings.Save()
            EditLanguageSettings.Save()
            EditColourSettings.Save()
            EditTempo.Save()
            EditPageTurning.Save()
            EditPLsettings.Save()
            EditBibleSettings.Save()
            EditAnnotColours.Save()
            EditFSmode.Save()

            ' When any check fails, nothing is saved and the dialog stays open with no
            ' DialogResult set.
            DialogResult = System.Windows.Forms.DialogResult.OK
            Me.Close()

        End If

    End Sub

End Class

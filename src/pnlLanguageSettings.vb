''' <summary>
''' Preference panel for two language settings on GlobalVar.CurrentUser: a regional index, EuroInd,
''' shown by three radio buttons, and a UserLanguage name shown in a combo box. LoadSettings fills
''' the controls from the user object. Save compares each control with the stored value and assigns
''' and persists only when they differ. A changed EuroInd also sets GlobalVar.gLangChanged; a
''' changed combo-box language does not.
''' </summary>
Public Class pnlLanguageSettings
    Implements iUserControlPrefPanel
    ''' <summary>
    ''' With no Return statement, the function yields the Boolean default, False.
    ''' </summary>
    Public Function hasChanges() As Boolean Implements iUserControlPrefPanel.hasChanges

    End Function

    Public Function IsValid() As Boolean Implements iUserControlPrefPanel.IsValid
        Return True
    End Function

    Public Sub LoadSettings() Implements iUserControlPrefPanel.LoadSettings
        ' Index 0 and any value outside 0 to 2 both select English, so a stored index of 7 shows
        ' as English and is rewritten as 0 on Save.
        Select Case GlobalVar.CurrentUser.EuroInd
            Case 0
                rbEnglish.Checked = True
            Case 1
                rbNEuro.Checked = True
            Case 2
                rbFrench.Checked = True
            Case Else
                rbEnglish.Checked = True
        End Select


        '  FORMAT COMBO BOXES
        With cboLanguage
            ' Clearing first keeps repeated loads from duplicating the three entries; Text is set
            ' afterward, so a stored name that is not one of them still shows.
            .Items.Clear()
            .Items.Add("English")
            .Items.Add("French")
            .Items.Add("German")
            .Text = GlobalVar.CurrentUser.UserLanguage
        End With
    End Sub

    Public Sub Save() Implements iUserControlPrefPanel.Save
        With GlobalVar.CurrentUser
            ' If no radio button is checked, no case matches and EuroInd, the flag and the saved
            ' language stay unchanged.
            Select Case True
                Case rbEnglish.Checked = True
                    If .EuroInd <> 0 Then
                        .EuroInd = 0
                        GlobalVar.gLangChanged = True
                        .saveLanguage()
                    End If
                Case rbNEuro.Checked = True
                    If .EuroInd <> 1 Then
                        .EuroInd = 1
                        GlobalVar.gLangChanged = True
                        .saveLanguage()
                    End If
                Case rbFrench.Checked = True
                    If .EuroInd <> 2 Then
                        .EuroInd = 2
                        GlobalVar.gLangChanged = True
                        .saveLanguage()
                    End If
            End Select

            ' Whatever text the combo holds is compared and stored, not only the listed entries.
            If .UserLanguage <> cboLanguage.Text Then
                .UserLanguage = cboLanguage.Text
                .setuserLang()
            End If
        End With

    End Sub


End Class

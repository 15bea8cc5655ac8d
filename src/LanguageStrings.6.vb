' Translates fixed English messages about page annotations (saving, deleting and burning them into
' page images) into French or German for the current user. The single function is a two-level
' lookup: the outer Select Case picks the message by its exact English text, and an inner Select
' Case on GlobalVar.CurrentUser.UserLanguage picks the translation. Whenever either level finds no
' match, the English text passed in comes back unchanged, so a caller always gets something to
' display. Messages that callers assemble from several pieces are listed as separate fragments,
' each translated on its own.
Partial Module LanguageStrings

    ''' <summary>
    ''' Returns the translation of strText for the language in GlobalVar.CurrentUser.UserLanguage.
    ''' If the text is not listed, or the language is neither "French" nor "German", strText itself
    ''' comes back. Callers must pass the English wording character for character, including spaces
    ''' and punctuation, because each key is matched as a whole string. A reworded message silently
    ''' stays in English.
    ''' </summary>
    Function getAnnotMessage(ByVal strText As String) As String
        ' The user's language is read only after a key matches. An unlisted text therefore leaves
        ' through the final Case Else without touching GlobalVar.CurrentUser. A listed text read
        ' while CurrentUser is unset fails when UserLanguage is accessed.
        Select Case strText

            Case "Save annotations"

                ' Every key repeats this inner pattern. Adding a language means adding a Case to
                ' each of these inner blocks; otherwise that language falls through to Case Else
                ' and shows English for that message.
                Select Case GlobalVar.CurrentUser.UserLanguage
                    Case "French"
                        Return "Enregistrer les annotations"
                    Case "German"
                        Return "Anmerkungen sichern"
                    ' English, an empty language value, or any spelling other than exactly
                    ' "French" or "German" ends up here and gets the key text back as is.
                    Case Else
                        Return strText
                End Select

            ' The whole two-sentence warning is a single key, so it must be passed as one string
            ' and is translated as one string.
            Case "You have no annotations. If you continue to save then all previous annotations for this page will be permanently deleted."

                Select Case GlobalVar.CurrentUser.UserLanguage
                    Case "French"
                        Return "Vous n'avez pas d'annotations. Si vous continuez d'enregistrer toutes les précédentes annotations de cette page seront effacées définitivement."
                    Case "German"
                        Return "Sie haben keine Anmerkungen. Wenn sie mit dem Speichern fortfahren werden alle vorher gemachten Anmerkungen für immer gelöscht sein."
                    Case Else
                        Return strText
                End Select

            Case "Confirm save"

                Select Case GlobalVar.CurrentUser.UserLanguage
                    Case "French"
                        Return "Confirmer l'enregistrement"
                    Case "German"
                        Return "Speichern bestätigen"
                    Case Else
                        Return strText
                End Select

            Case "Remove all annotations from this page?"

                Select Case GlobalVar.CurrentUser.UserLanguage
                    Case "French"
                        Return "Effacer toutes les annotations de cette page?"
                    Case "German"
                        Return "Alle Anmerkungen von dieser Seite löschen?"
                    Case Else
                        Return strText
                End Select

            Case "Nothing to delete"

                Select Case GlobalVar.CurrentUser.UserLanguage
                    Case "French"
                        Return "Rien à supprimer"
                    Case "German"
                        Return "Nichts zum Löschen vorhanden"
                    Case Else
                        Return strText
                End Select

            Case "Confirm delete"

                Select Case GlobalVar.CurrentUser.UserLanguage
                    Case "French"
                        Return "Confirmer suppression"
                    Case "German"
                        Return "Löschen bestätigen"
                    Case Else
                        Return strText
                End Select

            Case "No annotations"

                Select Case GlobalVar.CurrentUser.UserLanguage
                    Case "French"
                        Return "Pas d'annotations"
                    Case "German"
                        Return "Keine Anmerkungen"
                    Case Else
                        Return strText
                End Select

            ' This key and "Cannot burn to chords" further down are separate entries whose German
            ' texts differ only by the closing exclamation mark. Editing one wording does not
            ' change the other.
            Case "Cannot burn annotations to chord sheets!"

                Select Case GlobalVar.CurrentUser.UserLanguage
                    Case "French"
                        Return "Ne peut pas graver les annotations aux tablatures !"
                    Case "German"
                        Return "Kann auf Akkord-Seiten keine Anmerkungen fix integrieren!"
                    Case Else
                        Return strText
                End Select

            ' The quoted 'Sheet Music' is part of the key. French keeps the quotes around its own
            ' term, while the German text drops them.
            Case "You can only burn to 'Sheet Music'"

                Select Case GlobalVar.CurrentUser.UserLanguage
                    Case "French"
                        Return "Vous ne pouvez graver que vers 'Partition'"
                    Case "German"
                        Return "Sie können das nur bei Musiknoten fix integrieren"
                    Case Else
                        Return strText
                End Select

            ' The French text renders "Performance Notes" as "Commentaires sur la partition", so
            ' that term reads differently here from its English form.
            Case "Create your chords as sheet music images if you wish to burn annotations, or use Performance Notes"

                Select Case GlobalVar.CurrentUser.UserLanguage
                    Case "French"
                        Return "Créer vos accords en tant que images de partition si vous souhaitez graver les annotations, ou utiliser Commentaires sur la partition"
                    Case "German"
                        Return "Wenn Sie Anmerkungen integrieren wollen dann kreieren Sie ihre Akkord-Seiten als Musiknoten-Image oder verwenden Sie die Aufführungs-Notizen"
                    Case Else
                        Return strText
                End Select

            Case "Cannot burn to chords"

                Select Case GlobalVar.CurrentUser.UserLanguage
                    Case "French"
                        Return "Ne peut pas graver aux tablatures"
                    Case "German"
                        Return "Kann auf Akkord-Seiten keine Anmerkungen fix integrieren"
                    Case Else
                        Return strText
                End Select

            Case "No annotations on this page!"

                Select Case GlobalVar.CurrentUser.UserLanguage
                    Case "French"
                        Return "Pas d'annotations sur cette page !"
                    Case "German"
                        Return "Keine Anmerkungen auf dieser Seite!"
                    Case Else
                        Return strText
                End Select

            Case "No annotations to burn"

                Select Case GlobalVar.CurrentUser.UserLanguage
                    Case "French"
                        Return "Pas d'annotations à graver"
                    Case "German"
                        Return "Keine Anmerkungen zum integrieren"
                    Case Else
                        Return strText
                End Select

            ' This question and the following sentence are separate keys, so a confirmation built
            ' from them is translated one sentence at a time.
            Case "Are you sure you want to burn the annotations to this page?"

                Select Case GlobalVar.CurrentUser.UserLanguage
                    Case "French"
                        Return "Êtes-vous sûr de vouloir graver les annotations sur cette page?"
                    Case "German"
                        Return "Sind sie sicher, dass Sie diese Anmerkungen auf der Seite fix integrieren wollen?"
                    Case Else
                        Return strText
                End Select

            Case "This cannot be undone, and you will be unable to edit these annotations."

                Select Case GlobalVar.CurrentUser.UserLanguage
                    Case "French"
                        Return "Ne peut pas être défait, et vous serez incapable d'éditer ces annotations."
                    Case "German"
                        Return "Das kann nicht rückgängig gemacht werden und sie können diese Anmerkungen auch nicht mehr bearbeiten."
                    Case Else
                        Return strText
                End Select

            ' The key ends with a comma and both translations keep it. The fragment must be passed
            ' with that comma to match, and it reads the same way in every language when more text
            ' follows it.
            Case "NOTE: It is not advisable to burn annotations if the colour settings in sheet music are changed,"

                Select Case GlobalVar.CurrentUser.UserLanguage
                    Case "French"
                        Return "REMARQUE: Il est déconseillé de graver les annotations si les réglages de couleur de la partition sont modifiés,"
                    Case "German"
                        Return "Achtung: Es ist nicht ratsam Anmerkungen anzubringen wenn die Farbeinstellungen der Musiknoten geändert wurden,"
                    Case Else
                        Return strText
                End Select

            ' This is a key of its own, separate from the NOTE fragment above, so each piece has
            ' to be looked up separately.
            Case "You may get unexpected results!"

                Select Case GlobalVar.CurrentUser.UserLanguage
                    Case "French"
                        Return "Il est possible que vous obtenez des résultats inattendu !"
                    Case "German"
                        Return "Sie können unerwartete Resultate erhalten!"
                    Case Else
                        Return strText
                End Select

            ' Only French is listed for this key, so a German user reaches Case Else and gets the
            ' English title.
            Case "Confirm burn annotations"

                Select Case GlobalVar.CurrentUser.UserLanguage
                    Case "French"
                        Return "Confirmer graver les annotations"
                    Case Else
                        Return strText
                End Select

            Case "The burned image has not been saved"

                Select Case GlobalVar.CurrentUser.UserLanguage
                    Case "French"
                        Return "L'image gravée n'a pas été enregistré"
                    Case "German"
                        Return "Das Image mit den Anmerkungen wurde nicht gespeichert"
                    Case Else
                        Return strText
                End Select

            ' Two keys share one translation. A French or German user gets the same text for
            ' either key, while any other language gets back whichever key was passed in.
            Case "Save failed", "CannotSave"

                Select Case GlobalVar.CurrentUser.UserLanguage
                    Case "French"
                        Return "Enregistrement échoué"
                    Case "German"
                        Return "Speichern fehlgeschlagen"
                    Case Else
                        Return strText
                End Select

            Case "Failed to burn annotation"

                Select Case GlobalVar.CurrentUser.UserLanguage
                    Case "French"
                        Return "Échouer de graver l'annotation"
                    Case "German"
                        Return "Die Integration der Anmerkungen ist fehlgeschlagen"
                    Case Else
                        Return strText
                End Select

            ' The German user gets a distinct text here, unlike the two keys above that have no
            ' German entry.
            Case "Annotations deleted"

                Select Case GlobalVar.CurrentUser.UserLanguage
                    Case "French"
                        Return "Annotations effacer"
                    Case "German"
                        Return "Anmerkungen löschen"
                    Case Else
                        Return strText
                End Select

            ' Only French is listed, so German users see the English word through Case Else.
            Case "Saved"

                Select Case GlobalVar.CurrentUser.UserLanguage
                    Case "French"
                        Return "Sauvegardées"
                    Case Else
                        Return strText
                End Select

            ' This key and "Annotations not saved" below are near-synonyms kept as separate keys,
            ' so each has its own translations and must be matched by its own wording.
            Case "Could not save annotations"

                Select Case GlobalVar.CurrentUser.UserLanguage
                    Case "French"
                        Return "Incapable d'enregistrer les annotations"
                    Case "German"
                        Return "Konnte Anmerkungen nicht speichern"
                    Case Else
                        Return strText
                End Select

            Case "Annotations not saved"

                Select Case GlobalVar.CurrentUser.UserLanguage
                    Case "French"
                        Return "Annotations pas enregistré"
                    Case "German"
                        Return "Anmerkungen nicht gespeichert"
                    Case Else
                        Return strText
                End Select

            ' This key and "No annotations to save" below both cover an empty save. They are
            ' distinct keys, so the caller's exact wording decides which translation appears.
            Case "Nothing to save!"

                Select Case GlobalVar.CurrentUser.UserLanguage
                    Case "French"
                        Return "Rien à enregistrer !"
                    Case "German"
                        Return "Nichts zum Speichern vorhanden!"
                    Case Else
                        Return strText
                End Select

            Case "No annotations to save"

                Select Case GlobalVar.CurrentUser.UserLanguage
                    Case "French"
                        Return "Pas d'annotations à enregistrer"
                    Case "German"
                        Return "Keine Anmerkungen zum abspeichern"
                    Case Else
                        Return strText
                End Select

            ' "Page " keeps a trailing space and the next key a leading space, so a caller can put
            ' a page label between the two looked-up pieces. For example, a French user joining
            ' "Page ", "3" and the next key gets "La page 3 a échoué de s'afficher. Vérifiez que
            ' le fichier existe." Trimming either key stops it from matching.
            Case "Page "

                Select Case GlobalVar.CurrentUser.UserLanguage
                    Case "French"
                        Return "La page "
                    Case "German"
                        Return "Die Seite "
                    Case Else
                        Return strText
                End Select

            ' The leading space belongs to the key and to each translation, so the joined text
            ' keeps a space after whatever label precedes it.
            Case " has failed to display. Check that the file exists."

                Select Case GlobalVar.CurrentUser.UserLanguage
                    Case "French"
                        Return " a échoué de s'afficher. Vérifiez que le fichier existe."
                    Case "German"
                        Return " kann nicht angezeigt werden. Überprüfen Sie ob die Datei existiert."
                    Case Else
                        Return strText
                End Select

            ' Any text not listed above is returned unchanged without the language being checked.
            Case Else
                Return strText
        End Select
    End Function

End Module

' Translates fixed English interface strings into French or German for the current user, and
' returns the English text when no translation applies. Each of the four functions uses the exact
' English string as a lookup key and matches it in an outer Select Case. An inner Select Case then
' reads GlobalVar.CurrentUser.UserLanguage to pick the translated text. Unknown keys go straight
' back out through Case Else, and a known key with no branch for the user's language drops out of
' both Selects to the final Return, so every path yields a string. The functions share no state
' except that global language setting, which is read on each call, so a language change takes
' effect on the next lookup.
Partial Module LanguageStrings
    ''' <summary>
    ''' Handles the two halves of the tempo countdown message. Keys keep their leading and trailing
    ''' spaces, so a caller must pass each piece exactly as written, spaces included.
    ''' </summary>
    Public Function getlangT(strText As String) As String
        Select Case (strText)
            Case "Tempo indicator will close after "
                ' Joined around a count of 5, the German pieces read "Die Tempo-Anzeige wird in 5
                ' Sekunden geschlossen.", with the verb carried by the second piece.
                Select Case GlobalVar.CurrentUser.UserLanguage
                    Case "French"
                        Return "L’indicateur de tempo disparaîtra dans "
                    Case "German"
                        Return "Die Tempo-Anzeige wird in "
                End Select
            ' The leading space is part of the key, so the number placed before this piece needs
            ' no separator of its own.
            Case " seconds."
                Select Case GlobalVar.CurrentUser.UserLanguage
                    Case "French"
                        Return " secondes."
                    Case "German"
                        Return " Sekunden geschlossen."
                End Select
            ' Any string that is not listed comes back unchanged, including Nothing, which VB
            ' compares like an empty string and so matches no key.
            Case Else
                Return strText
        End Select
        ' Reached only when a key matched but the inner Select had no branch for the user's
        ' language, for example any language other than French or German. The English key then
        ' becomes the displayed text.
        Return strText
    End Function
    ''' <summary>
    ''' Looks up song-title, import and author messages, using the same key-then-language pattern as
    ''' getlangT.
    ''' </summary>
    Public Function getLangTitleMsg(strText As String) As String
        Select Case (strText)
            ' " titles, " and " titles" are separate keys that differ only by the trailing comma
            ' and space, so each spelling needs its own entry to be translated.
            Case " titles, "
                Select Case GlobalVar.CurrentUser.UserLanguage
                    Case "French"
                        Return " titres, "
                    Case "German"
                        Return " Titel, "
                End Select
            Case " titles"
                Select Case GlobalVar.CurrentUser.UserLanguage
                    Case "French"
                        Return " titres"
                    Case "German"
                        Return " titel"
                End Select
            ' French is the only branch here. For a German user, " songs" falls through the inner
            ' Select, and the final Return gives back " songs" in English.
            Case " songs"
                Select Case GlobalVar.CurrentUser.UserLanguage
                    Case "French"
                        Return " chants"
                End Select
            ' Gives the same French text as " songs" above, so a French user sees both keys
            ' displayed identically.
            Case " songs with first line"
                Select Case GlobalVar.CurrentUser.UserLanguage
                    Case "French"
                        Return " chants"
                End Select
            Case "Enter Title"
                Select Case GlobalVar.CurrentUser.UserLanguage
                    Case "French"
                        Return "Insérer le titre"
                    Case "German"
                        Return "Titel eingeben"
                End Select
            ' A German user gets a translation for this key, but the next key, "Title already
            ' exists for another song!", has only a French branch and stays in English for them.
            Case "This title is added already!"
                Select Case GlobalVar.CurrentUser.UserLanguage
                    Case "French"
                        Return "Ce titre est déjà ajouté !"
                    Case "German"
                        Return "Dieser Titel wurde bereits hinzugefügt!"
                End Select
            Case "Duplicate title"
                Select Case GlobalVar.CurrentUser.UserLanguage
                    Case "French"
                        Return "Copier le titre"
                    Case "German"
                        Return "Titel duplizieren"
                End Select
            Case "Title already exists for another song!"
                Select Case GlobalVar.CurrentUser.UserLanguage
                    Case "French"
                        Return "Titre existe déjà pour un autre chant"
                End Select
            Case "Error updating Authors"
                Select Case GlobalVar.CurrentUser.UserLanguage
                    Case "French"
                        Return "Auteurs erreur de mise à jour"
                    Case "German"
                        Return "Fehler beim Updaten der Autoren"
                End Select

            Case "Songs to be imported"
                Select Case GlobalVar.CurrentUser.UserLanguage
                    Case "French"
                        Return "Chants à importer"
                    Case "German"
                        Return "Zu importierende Songs"
                End Select
            Case "Import to Library:"
                Select Case GlobalVar.CurrentUser.UserLanguage
                    Case "French"
                        Return "Importer à la bibliothèque:"
                End Select
            Case Else
                Return strText
        End Select
        ' The fallback for matched keys without a branch for the current language, for example
        ' "Import to Library:" for a German user.
        Return strText
    End Function
    ''' <summary>
    ''' Looks up library and category messages. Keys are matched whole, so a longer message that
    ''' only begins with one of these strings is returned unchanged.
    ''' </summary>
    Public Function getLangLibMsg(strText As String) As String
        Select Case (strText)
            Case "Create Library"
                Select Case GlobalVar.CurrentUser.UserLanguage
                    Case "French"
                        Return "Créer une bibliothèque"
                End Select
            ' The key ends in an opening quote, and each translation ends the same way, so the
            ' library name and any closing text can be appended identically in every language.
            Case "Song is already in Library '"
                Select Case GlobalVar.CurrentUser.UserLanguage
                    Case "French"
                        Return "Chant déjà dans la bibliothèque '"
                    Case "German"
                        Return "Song ist bereits in der Bibliothek vorhanden '"
                End Select
            ' Three different keys share one branch, so a French user gets the same returned text
            ' for all three. Any other user gets back whichever of the three keys was passed.
            Case "Select Library", "No library selected to delete!", "No library selected."
                Select Case GlobalVar.CurrentUser.UserLanguage
                    Case "French"
                        Return "Choisir la bibliothèque '"
                End Select
            Case "Are you sure you want to delete this Library?"
                Select Case GlobalVar.CurrentUser.UserLanguage
                    Case "French"
                        Return "Êtes-vous sûr que vous voulez annuler cette bibliothèque?"
                End Select
            Case "(Songs will not be deleted but will be removed from the library)"
                Select Case GlobalVar.CurrentUser.UserLanguage
                    Case "French"
                        Return "(Les chants ne seront pas effacer de la bibliothèque)"
                End Select
            Case "Confirm Library Delete"
                Select Case GlobalVar.CurrentUser.UserLanguage
                    Case "French"
                        Return "Confirmer l'effacement"
                End Select
            Case "Song not added to library"
                Select Case GlobalVar.CurrentUser.UserLanguage
                    Case "French"
                        Return "Chant n'est pas ajouté à la bibliothèque"
                    Case "German"
                        Return "Song der Bibliothek nicht hinzugefügt"
                End Select
            Case "Confirm open"
                Select Case GlobalVar.CurrentUser.UserLanguage
                    Case "French"
                        Return "Confirmer ouverte"
                End Select
            Case "Error removing song from library"
                Select Case GlobalVar.CurrentUser.UserLanguage
                    Case "French"
                        Return "Erreur pendant la suppression de chant de la bibliothèque"
                    Case "German"
                        Return "Fehler beim Entfernen des Songs aus der Bibliothek"
                End Select
            Case "Library exists"
                Select Case GlobalVar.CurrentUser.UserLanguage
                    Case "French"
                        Return "La bibliothèque existe"
                    Case "German"
                        Return "Bibliothek existiert"
                End Select
            ' The quoted library name inside the message is translated as well, so the French text
            ' names 'Tous les chants' rather than 'All Songs'.
            Case "You cannot name a Library 'All Songs'"
                Select Case GlobalVar.CurrentUser.UserLanguage
                    Case "French"
                        Return "Vous ne pouvez pas nommer une bibliothèque 'Tous les chants'"
                End Select
            Case "Invalid name"
                Select Case GlobalVar.CurrentUser.UserLanguage
                    Case "French"
                        Return "Nom non valid"
                End Select
            Case "This song is not in the current library and will be removed from the list."
                Select Case GlobalVar.CurrentUser.UserLanguage
                    Case "French"
                        Return "Ce chant n'est pas dans la bibliothèque actuelle et sera effacé de la liste."
                    Case "German"
                        Return "Dieser Song ist nicht in der aktuellen Bibliothek und wird von der Liste entfernt."
                End Select
            Case "Song in library"
                Select Case GlobalVar.CurrentUser.UserLanguage
                    Case "French"
                        Return "Chant dans la bibliothèque"
                    Case "German"
                        Return "Song in Bibliothek"
                End Select
            Case "Enter new name of library"
                Select Case GlobalVar.CurrentUser.UserLanguage
                    Case "French"
                        Return "Insérer un nouveau nom de Bibliothèque"
                    Case "German"
                        Return "Neuen Bibliothek-Namen eingeben"
                End Select
            Case "Rename Library"
                Select Case GlobalVar.CurrentUser.UserLanguage
                    Case "French"
                        Return "Renommer une bibliothèque"
                    Case "German"
                        Return "Bibliothek umbenennen"
                End Select
            Case "Enter new name of Category"
                Select Case GlobalVar.CurrentUser.UserLanguage
                    Case "French"
                        Return "Insérer un nouveau nom de Catégorie"
                    Case "German"
                        Return "Neuen Kategorie-Namen eingeben"
                End Select
            Case "Rename Category"
                Select Case GlobalVar.CurrentUser.UserLanguage
                    Case "French"
                        Return "Renommer une catégorie"
                    Case "German"
                        Return "Kategorie umbenennen"
                End Select
            ' The parenthesised name here is translated consistently with the French and German
            ' wording used for 'All Songs' in the message above.
            Case "None (All Songs)"
                Select Case GlobalVar.CurrentUser.UserLanguage
                    Case "French"
                        Return "Aucun (Tous les chants)"
                    Case "German"
                        Return "Keiner (Alle Songs)"
                End Select
            Case "Manage Categories"
                Select Case GlobalVar.CurrentUser.UserLanguage
                    Case "French"
                        Return "Organiser les catégories"
                    Case "German"
                        Return "Kategorien verwalten"
                End Select
            Case Else
                Return strText
        End Select
        ' Uses the same fallback as the other functions: a listed key with no branch for the
        ' user's language returns its English form.
        Return strText
    End Function
    ''' <summary>
    ''' Looks up dialog labels, column headings and log-toggle text, using the same
    ''' key-then-language pattern.
    ''' </summary>
    Public Function getLangBox(strText As String) As String
        Select Case (strText)
            ' The trailing colon and space are part of the key, so a count can follow the returned
            ' text directly, for example German "Anzahl der Playlists: 3".
            Case "No. of Playlists: "
                Select Case GlobalVar.CurrentUser.UserLanguage
                    Case "French"
                        Return "Nb de listes de lecture: "
                    Case "German"
                        Return "Anzahl der Playlists: "
                End Select
            Case "Create Date"
                Select Case GlobalVar.CurrentUser.UserLanguage
                    Case "French"
                        Return "Date de création"
                    Case "German"
                        Return "Erstellungsdatum"
                End Select
            Case "Modified"
                Select Case GlobalVar.CurrentUser.UserLanguage
                    Case "French"
                        Return "Modifié"
                    Case "German"
                        Return "Geändert"
                End Select
            Case "Name"
                Select Case GlobalVar.CurrentUser.UserLanguage
                    Case "French"
                        Return "Nom"
                End Select
            ' "Show Log" and "Hide Log" are separate keys, so switching between the two labels
            ' means a fresh call with the other key.
            Case "Show Log"
                Select Case GlobalVar.CurrentUser.UserLanguage
                    Case "French"
                        Return "Montrer l'historique"
                    Case "German"
                        Return "Log anzeigen"
                End Select
            Case "Hide Log"
                Select Case GlobalVar.CurrentUser.UserLanguage
                    Case "French"
                        Return "Cacher l'historique"
                    Case "German"
                        Return "Log hide"
                End Select
            Case "Import completed"
                Select Case GlobalVar.CurrentUser.UserLanguage
                    Case "French"
                        Return "Importation complète"
                End Select
            ' Unlisted labels, such as column headings not named here, come back in English for
            ' every user.
            Case Else
                Return strText
        End Select
        ' Reached only from a matched key whose inner Select lacks the user's language, for
        ' example "Name" or "Import completed" for a German user.
        Return strText
    End Function
End Module

' Translates fixed English user-interface messages into French or German, for the playlist screens
' and for the copy, cut, paste and select-all commands. Each function takes the English text
' itself as its lookup key and matches it against a set of literal cases. For a matched key, it
' then picks the wording by the language stored on GlobalVar.CurrentUser at the moment of the
' call. Any key or language without an entry yields the input string unchanged, so callers can
' pass every message through without checking whether a translation exists. No state is kept
' between calls, so a change to the user's language shows on the next lookup.
Partial Module LanguageStrings

    ''' <summary>
    ''' Looks up the playlist message whose English text is strText and returns it in the current
    ''' user's language. Every branch assigns to the function name, so the function always returns
    ''' something. For example, getLangPLMsg("No playlists") gives "Keine Playlists" when
    ''' UserLanguage is "German", and gives back "No playlists" when it is "Spanish".
    ''' </summary>
    Public Function getLangPLMsg(ByVal strText As String) As String

        ' The key must equal one of the case literals including punctuation and spacing. For
        ' example, "No playlists." with a period would not match "No playlists" and would come
        ' back untranslated through the outer Case Else.
        Select Case strText

            Case "There are no saved playlists."
                ' The language is read only after a key has matched, so an unmatched key never
                ' touches CurrentUser. For a matched key, it is re-read on every call, with
                ' nothing cached.
                Select Case GlobalVar.CurrentUser.UserLanguage
                    Case "French"
                        getLangPLMsg = "Il n'y a pas de listes de lecture sauvegardées."
                    Case "German"
                        getLangPLMsg = "Es existieren keine gespeicherten Playlists"
                    ' Any language other than the two exact names "French" and "German", English
                    ' included, falls back to the English key. The same inner pattern repeats for
                    ' every key below.
                    Case Else
                        getLangPLMsg = strText
                End Select
            Case "Use Import playlist to open an exported playlist"
                Select Case GlobalVar.CurrentUser.UserLanguage
                    Case "French"
                        getLangPLMsg = "Utiliser importer la liste de lecture pour ouvrir une liste de lecture exportée"
                    Case "German"
                        getLangPLMsg = "Verwenden Sie Playlist importieren um eine exportierte Playlist zu verwenden"
                    Case Else
                        getLangPLMsg = strText
                End Select
            Case "No playlists"
                Select Case GlobalVar.CurrentUser.UserLanguage
                    Case "French"
                        getLangPLMsg = "Pas de liste de lecture"
                    Case "German"
                        getLangPLMsg = "Keine Playlists"
                    Case Else
                        getLangPLMsg = strText
                End Select
            Case "Browse to Playlist"
                Select Case GlobalVar.CurrentUser.UserLanguage
                    Case "French"
                        getLangPLMsg = "Trouver la liste de lecture"
                    Case "German"
                        getLangPLMsg = "Nach Playlists durchsuchen"
                    Case Else
                        getLangPLMsg = strText
                End Select
            Case "Opening playlist ..."
                Select Case GlobalVar.CurrentUser.UserLanguage
                    Case "French"
                        getLangPLMsg = "Ouvrir la liste de lecture"
                    Case "German"
                        getLangPLMsg = "Playlist öffnen"
                    Case Else
                        getLangPLMsg = strText
                End Select
            ' Long messages are keyed by their whole sentence. Rewording the English at a call
            ' site without rewording this case makes that message silently stop being translated,
            ' because it then falls through to the outer Case Else.
            Case "The playlist has been deleted from the data store - the songs are still displayed as the current playlist."
                Select Case GlobalVar.CurrentUser.UserLanguage
                    Case "French"
                        getLangPLMsg = "La liste de lecture a été effacé de la réserve de données - les chants sont toujours affichés dans la liste de lecture actuelle."
                    Case "German"
                        getLangPLMsg = "Die Playlist wurde aus der Datenbank entfernt - die Songs werden in der aktuellen Playlist weiterhin angezeigt"
                    Case Else
                        getLangPLMsg = strText
                End Select
            ' Related texts, such as this question and "Confirm clear playlist" just below, are
            ' separate keys. A caller showing both needs two lookups, and each key must be passed
            ' exactly.
            Case "Are you sure you want to clear the current Playlist?"
                Select Case GlobalVar.CurrentUser.UserLanguage
                    Case "French"
                        getLangPLMsg = "Êtes-vous sûr de vouloir effacer l'actuelle liste de lecture?"
                    Case "German"
                        getLangPLMsg = "Sind sie sicher, dass Sie die aktuelle Playlist leeren wollen?"
                    Case Else
                        getLangPLMsg = strText
                End Select
            Case "Confirm clear playlist"
                Select Case GlobalVar.CurrentUser.UserLanguage
                    Case "French"
                        getLangPLMsg = "Confirmer suppression de liste de lecture"
                    Case "German"
                        getLangPLMsg = "Playlist-leeren bestätigen"
                    Case Else
                        getLangPLMsg = strText
                End Select
            Case "Are you sure you want to open a new playlist?"
                Select Case GlobalVar.CurrentUser.UserLanguage
                    Case "French"
                        getLangPLMsg = "Êtes-vous sûr de vouloir ouvrir une nouvelle liste de lecture?"
                    Case "German"
                        getLangPLMsg = "Sind Sie sicher, dass Sie eine neue Playlist öffnen wollen?"
                    Case Else
                        getLangPLMsg = strText
                End Select
            ' This short follow-up sentence is its own entry, separate from the question before
            ' it. Joining the two English sentences into one string before the lookup would match
            ' neither key.
            Case "This will clear the current list"
                Select Case GlobalVar.CurrentUser.UserLanguage
                    Case "French"
                        getLangPLMsg = "Ce qui effacer l'actuelle liste de lecture"
                    Case "German"
                        getLangPLMsg = "Das wird die aktuelle Liste leeren"
                    Case Else
                        getLangPLMsg = strText
                End Select
            ' Only a French wording exists for this key, so a German user receives the English
            ' sentence unchanged through the inner Case Else.
            Case "Are you sure you want to delete the selected Playlist(s)"
                Select Case GlobalVar.CurrentUser.UserLanguage
                    Case "French"
                        getLangPLMsg = "Êtes-vous sûr que vous voulez effacer la liste(s) de lecture sélectionné"
                    Case Else
                        getLangPLMsg = strText
                End Select
            ' As with the previous key, only French is translated here. Both German and English
            ' users get strText back.
            Case "Are you sure you want to delete this Playlist?"
                Select Case GlobalVar.CurrentUser.UserLanguage
                    Case "French"
                        getLangPLMsg = "Êtes-vous sûr que vous voulez effacer cette liste de lecture?"
                    Case Else
                        getLangPLMsg = strText
                End Select
            Case "Enter a name for this Playlist"
                Select Case GlobalVar.CurrentUser.UserLanguage
                    Case "French"
                        getLangPLMsg = "Insérer un nom de liste de lecture"
                    Case "German"
                        getLangPLMsg = "Geben Sie einen Namen für diese Playlist ein"
                    Case Else
                        getLangPLMsg = strText
                End Select
            Case "Name of Playlist"
                Select Case GlobalVar.CurrentUser.UserLanguage
                    Case "French"
                        getLangPLMsg = "Nom de liste de lecture"
                    Case "German"
                        getLangPLMsg = "Name der Playlist"
                    Case Else
                        getLangPLMsg = strText
                End Select
            Case "Playlist has not been saved"
                Select Case GlobalVar.CurrentUser.UserLanguage
                    Case "French"
                        getLangPLMsg = "Liste de lecture n'a pas été enregistré"
                    Case "German"
                        getLangPLMsg = "Playlist wurde nicht gespeichert"
                    Case Else
                        getLangPLMsg = strText
                End Select
            Case "No name entered"
                Select Case GlobalVar.CurrentUser.UserLanguage
                    Case "French"
                        getLangPLMsg = "Pas de nom inséré"
                    Case "German"
                        getLangPLMsg = "Kein Name eingegeben"
                    Case Else
                        getLangPLMsg = strText
                End Select
            Case "No playlist song selected"
                Select Case GlobalVar.CurrentUser.UserLanguage
                    Case "French"
                        getLangPLMsg = "Pas de chant de la liste de lecture sélectionné"
                    Case "German"
                        getLangPLMsg = "Kein Playlist-Song gewählt"
                    Case Else
                        getLangPLMsg = strText
                End Select
            ' This longer sentence and the shorter "No chord sheets in playlist" below are
            ' distinct keys. Each is looked up on its own and neither stands in for the other.
            Case "There are no chord sheets in the playlist to print"
                Select Case GlobalVar.CurrentUser.UserLanguage
                    Case "French"
                        getLangPLMsg = "Il n'y a pas de tablature dans la liste de lecture à imprimer"
                    Case "German"
                        getLangPLMsg = "Es gibt keine Akkord-Seiten in der Playlist zum Drucken"
                    Case Else
                        getLangPLMsg = strText
                End Select
            Case "No chord sheets in playlist"
                Select Case GlobalVar.CurrentUser.UserLanguage
                    Case "French"
                        getLangPLMsg = "Pas de tablature dans la liste de lecture"
                    Case "German"
                        getLangPLMsg = "Keine Akkord-Noten in der Playlist"
                    Case Else
                        getLangPLMsg = strText
                End Select
            Case "Cannot open Playlist"
                Select Case GlobalVar.CurrentUser.UserLanguage
                    Case "French"
                        getLangPLMsg = "Ne peut pas ouvrir la liste de lecture"
                    Case "German"
                        getLangPLMsg = "Kann die Playlist nicht öffnen"
                    Case Else
                        getLangPLMsg = strText
                End Select
            Case "Please select which playlist to preview"
                Select Case GlobalVar.CurrentUser.UserLanguage
                    Case "French"
                        getLangPLMsg = "Veuillez sélectionner la liste de lecture à visionner"
                    Case "German"
                        getLangPLMsg = "Bitte wählen, welche Playlist angezeigt werden soll"
                    Case Else
                        getLangPLMsg = strText
                End Select
            Case "Select playlist"
                Select Case GlobalVar.CurrentUser.UserLanguage
                    Case "French"
                        getLangPLMsg = "Sélectionner la liste de lecture"
                    Case "German"
                        getLangPLMsg = "Playlist auswählen"
                    Case Else
                        getLangPLMsg = strText
                End Select
            ' Only a German wording exists for this key, so a French user receives the English
            ' text unchanged.
            Case "Type the title of the songsheet"
                Select Case GlobalVar.CurrentUser.UserLanguage
                    Case "German"
                        getLangPLMsg = "Geben Sie den Titel der Noten ein"
                    Case Else
                        getLangPLMsg = strText
                End Select
            ' Unknown keys are returned exactly as given, so a message never added here still
            ' displays, in English. A Nothing strText matches no case and is returned as Nothing.
            Case Else
                getLangPLMsg = strText
        End Select
    End Function

    ''' <summary>
    ''' Uses the same two-level lookup as getLangPLMsg, for command labels and their failure
    ''' messages. Each label and its "Unable to ..." message are separate keys, so "Copy" and
    ''' "Unable to copy." need separate calls. The result again falls back to strText for any
    ''' unmatched key or language.
    ''' </summary>
    Public Function getLangCopyPaste(ByVal strText As String) As String

        ' Keys are matched as whole strings. A label passed with extra spaces or surrounding
        ' characters matches no case and is returned unchanged.
        Select Case strText

            ' The failure messages carry a trailing period while the command labels such as
            ' "Select all" do not. A failure key has to be passed with its period to match.
            Case "Unable to select all."
                Select Case GlobalVar.CurrentUser.UserLanguage
                    Case "French"
                        getLangCopyPaste = "Impossible de tout sélectionner"
                    Case "German"
                        getLangCopyPaste = "Alles Markieren nicht möglich"
                    Case Else
                        getLangCopyPaste = strText
                End Select
            Case "Select all"
                Select Case GlobalVar.CurrentUser.UserLanguage
                    Case "French"
                        getLangCopyPaste = "Tout sélectionner"
                    Case "German"
                        getLangCopyPaste = "Alles Markieren"
                    Case Else
                        getLangCopyPaste = strText
                End Select
            Case "Unable to copy."
                Select Case GlobalVar.CurrentUser.UserLanguage
                    Case "French"
                        getLangCopyPaste = "Impossible de copier."
                    Case "German"
                        getLangCopyPaste = "Kopieren nicht möglich."
                    Case Else
                        getLangCopyPaste = strText
                End Select
            ' A short label matches only on its exact text, so the same word used elsewhere with
            ' added punctuation is a different key and returns untranslated.
            Case "Copy"
                Select Case GlobalVar.CurrentUser.UserLanguage
                    Case "French"
                        getLangCopyPaste = "Copier"
                    Case "German"
                        getLangCopyPaste = "Kopieren"
                    Case Else
                        getLangCopyPaste = strText
                End Select
            Case "Unable to paste."
                Select Case GlobalVar.CurrentUser.UserLanguage
                    Case "French"
                        getLangCopyPaste = "Impossible de paste."
                    Case "German"
                        getLangCopyPaste = "Einfügen nicht möglich."
                    Case Else
                        getLangCopyPaste = strText
                End Select
            Case "Paste"
                Select Case GlobalVar.CurrentUser.UserLanguage
                    Case "French"
                        getLangCopyPaste = "Coller"
                    Case "German"
                        getLangCopyPaste = "Einfügen"
                    Case Else
                        getLangCopyPaste = strText
                End Select
            ' Only a French wording exists for this failure message, so a German user receives
            ' "Unable to cut." unchanged. The "Cut" label that follows has both languages.
            Case "Unable to cut."
                Select Case GlobalVar.CurrentUser.UserLanguage
                    Case "French"
                        getLangCopyPaste = "Impossible de couper."
                    Case Else
                        getLangCopyPaste = strText
                End Select
            Case "Cut"
                Select Case GlobalVar.CurrentUser.UserLanguage
                    Case "French"
                        getLangCopyPaste = "Couper"
                    Case "German"
                        getLangCopyPaste = "Ausschneiden"
                    Case Else
                        getLangCopyPaste = strText
                End Select
            ' As in getLangPLMsg, an unmatched text comes back unchanged rather than empty, so the
            ' caller always has something to display.
            Case Else
                getLangCopyPaste = strText
        End Select
    End Function
End Module

Partial Module LanguageStrings

    ''' <summary>
    ''' Maps an English interface phrase to French or German according to
    ''' GlobalVar.CurrentUser.UserLanguage. Matching is on the whole string, including spaces,
    ''' punctuation and case, so callers must pass the phrase exactly as it is keyed here.
    ''' </summary>
    Function getLangString(ByVal strtext As String) As String
        ' result starts as Nothing, and every inner Select ends in Case Else, so a matched key
        ' never returns Nothing. An inner Select added without Case Else would return Nothing for
        ' any language it does not list.
        Dim result As String
        ' Select Case tests its Case clauses from the top and stops at the first one that matches.
        ' If the same key were written twice, only the earlier entry's translations would ever be
        ' used, and a later Case cannot override an earlier one.
        Select Case strtext
            ' Worked case: getLangString("Author") with UserLanguage "German" matches here, skips
            ' the French branch and returns "Autor". With "French" it returns "Auteur", and with
            ' "English" or any other value it returns "Author" itself.
            Case "Author"
                ' CurrentUser is read only after a key matches, so an unknown phrase comes back
                ' even when no user is set. A known phrase with CurrentUser at Nothing raises
                ' NullReferenceException.
                Select Case GlobalVar.CurrentUser.UserLanguage
                    ' Languages are compared as exact strings, so "french", an empty string or
                    ' Nothing falls to Case Else and the English key comes back.
                    Case "French"
                        ' Each branch only assigns result, and the outer Select then ends. Control
                        ' always leaves through the single Return at the bottom, so nothing after
                        ' the match changes the chosen string.
                        result = "Auteur"
                    ' "French" and "German" are distinct exact strings, so the order of these two
                    ' Cases does not affect which one matches.
                    Case "German"
                        result = "Autor"
                    ' Returning strtext rather than a fixed English literal gives back the
                    ' caller's exact spelling for English. This matters for entries that accept
                    ' several spellings, such as the ones listed together further down.
                    Case Else
                        result = strtext
                End Select
            ' The leading space is part of the key and is kept in both translations, so the result
            ' can be appended straight to a title: "Amazing Grace" followed by this gives "Amazing
            ' Grace (Standardtitel)" in German.
            Case " (DEFAULT TITLE)"
                ' UserLanguage is read afresh on every call with no caching. Once the user's
                ' language changes, the next call returns the new language, but strings fetched
                ' earlier and already shown keep their old text until they are fetched again.
                Select Case GlobalVar.CurrentUser.UserLanguage
                    Case "French"
                        ' Literals here contain letters such as é, and others contain ö and ß. The
                        ' source file must be saved in an encoding that keeps those characters, or
                        ' the returned strings will differ from what is written.
                        result = " (Titre par défaut)"
                    Case "German"
                        result = " (Standardtitel)"
                    Case Else
                        result = strtext
                End Select
            ' Neither the key nor its translations carry a trailing space. Any gap before text
            ' that follows must come from the caller's own concatenation.
            Case "Start using"
                Select Case GlobalVar.CurrentUser.UserLanguage
                    Case "French"
                        result = "Usage de"
                    Case "German"
                        result = "Starten Sie mit"
                    Case Else
                        result = strtext
                End Select
            ' Keys are matched independently, so this entry and the longer "Cannot remove from All
            ' Songs" entry below are translated separately. Changing the wording here does not
            ' change the phrase inside that longer message.
            Case "All Songs"
                Select Case GlobalVar.CurrentUser.UserLanguage
                    Case "French"
                        result = "Tous les chants"
                    Case "German"
                        result = "Alle Songs"
                    Case Else
                        result = strtext
                End Select
            Case "Open all Songs"
                Select Case GlobalVar.CurrentUser.UserLanguage
                    Case "French"
                        result = "Ouvrir tous les titres"
                    Case "German"
                        result = "Öffnen Sie alle Songs"
                    Case Else
                        result = strtext
                End Select
            ' In French the embedded phrase repeats "Tous les chants" exactly as the "All Songs"
            ' entry gives it. In German it is inflected as "allen Songs", so the two German texts
            ' do not share the same wording.
            Case "Cannot remove from All Songs"
                Select Case GlobalVar.CurrentUser.UserLanguage
                    Case "French"
                        result = "Ne peut pas supprimer de Tous les chants"
                    Case "German"
                        result = "Kann nicht von allen Songs entfernen"
                    Case Else
                        result = strtext
                End Select
            ' As with "Start using", there is no trailing space. Passing "Welcome to" and then
            ' adding a space and a name gives "Willkommen bei" followed by that name in German.
            Case "Welcome to"
                Select Case GlobalVar.CurrentUser.UserLanguage
                    Case "French"
                        result = "Bienvenue à"
                    Case "German"
                        result = "Willkommen bei"
                    Case Else
                        result = strtext
                End Select
            ' Both keys share one translation in French and German. Case Else returns whichever
            ' key was passed, so English users still see the two different phrases.
            Case "Finished", "Packing completed"
                Select Case GlobalVar.CurrentUser.UserLanguage
                    Case "French"
                        result = "Fini"
                    Case "German"
                        result = "Fertig"
                    Case Else
                        result = strtext
                End Select
            ' "Add title", "Delete title" and the other add, delete and edit entries that follow
            ' each stand alone. A new action label needs its own Case even when its wording only
            ' swaps one noun.
            Case "Add title"
                Select Case GlobalVar.CurrentUser.UserLanguage
                    Case "French"
                        result = "Ajouter un titre"
                    Case "German"
                        result = "Titel hinzufügen"
                    Case Else
                        result = strtext
                End Select
            ' German keeps "Playlist" as in the key. The French result, "Nouvelle liste de
            ' lecture", is more than twice the key's length, so translated lengths vary widely
            ' between languages.
            Case "New Playlist"
                Select Case GlobalVar.CurrentUser.UserLanguage
                    Case "French"
                        result = "Nouvelle liste de lecture"
                    Case "German"
                        result = "Neue Playlist"
                    Case Else
                        result = strtext
                End Select
            ' The parentheses are part of the key. A caller that passes only "Edit Titles",
            ' without the bracketed hint, falls through to Case Else and gets that text back
            ' unchanged.
            Case "Edit Titles (select to make Default)"
                Select Case GlobalVar.CurrentUser.UserLanguage
                    Case "French"
                        result = "Éditer des titres (sélectionner pour standardiser)"
                    Case "German"
                        result = "Titel bearbeiten (den Standardtitel wählen)"
                    Case Else
                        result = strtext
                End Select
            Case "Delete title"
                Select Case GlobalVar.CurrentUser.UserLanguage
                    Case "French"
                        result = "Effacer le titre"
                    Case "German"
                        result = "Titel löschen"
                    Case Else
                        result = strtext
                End Select
            ' The slash in the key is kept in both translations. German uses the singular
            ' "Autor/Komponist", while the key and the French text use plural forms.
            Case "Edit authors/composers"
                Select Case GlobalVar.CurrentUser.UserLanguage
                    Case "French"
                        result = "Éditer les auteurs/compositeurs"
                    Case "German"
                        result = "Autor/Komponist bearbeiten"
                    Case Else
                        result = strtext
                End Select
            Case "Add author"
                Select Case GlobalVar.CurrentUser.UserLanguage
                    Case "French"
                        result = "Ajouter un auteur"
                    Case "German"
                        result = "Autor hinzufügen"
                    Case Else
                        result = strtext
                End Select
            Case "Delete author"
                Select Case GlobalVar.CurrentUser.UserLanguage
                    Case "French"
                        result = "Effacer un auteur"
                    Case "German"
                        result = "Autor löschen"
                    Case Else
                        result = strtext
                End Select
            ' Category entries follow the same edit, add and delete pattern as titles and authors.
            ' French uses "Effacer" for every delete key here and also for "Remove from Library"
            ' and "Remove link" below.
            Case "Edit categories"
                Select Case GlobalVar.CurrentUser.UserLanguage
                    Case "French"
                        result = "Éditer les catégories"
                    Case "German"
                        result = "Kategorien bearbeiten"
                    Case Else
                        result = strtext
                End Select
            Case "Add category"
                Select Case GlobalVar.CurrentUser.UserLanguage
                    Case "French"
                        result = "Ajouter une catégorie"
                    Case "German"
                        result = "Kategorie hinzufügen"
                    Case Else
                        result = strtext
                End Select
            Case "Delete category"
                Select Case GlobalVar.CurrentUser.UserLanguage
                    Case "French"
                        result = "Effacer une catégorie"
                    Case "German"
                        result = "Kategorie löschen"
                    Case Else
                        result = strtext
                End Select
            ' This key uses "Libraries" in the plural with a capital L, while "Add to Library" and
            ' "Remove from Library" use the singular. Callers must match each form exactly as
            ' written here.
            Case "Edit Libraries"
                Select Case GlobalVar.CurrentUser.UserLanguage
                    Case "French"
                        result = "Éditer les bibliothèques"
                    Case "German"
                        result = "Bibliotheken bearbeiten"
                    Case Else
                        result = strtext
                End Select
            Case "Add to Library"
                Select Case GlobalVar.CurrentUser.UserLanguage
                    Case "French"
                        result = "Ajouter à la bibliothèque"
                    Case "German"
                        result = "Zur Bibliothek hinzufügen"
                    Case Else
                        result = strtext
                End Select
            ' German uses "entfernen" for this key and for "Remove link", but "löschen" for the
            ' delete keys. The English remove and delete distinction is therefore kept in German,
            ' while French uses "Effacer" for both.
            Case "Remove from Library"
                Select Case GlobalVar.CurrentUser.UserLanguage
                    Case "French"
                        result = "Effacer de la bibliothèque"
                    Case "German"
                        result = "Aus Bibliothek entfernen"
                    Case Else
                        result = strtext
                End Select
            Case "Edit Bible references"
                Select Case GlobalVar.CurrentUser.UserLanguage
                    Case "French"
                        result = "Éditer les références bibliques"
                    Case "German"
                        result = "Bibel Referenzen bearbeiten"
                    Case Else
                        result = strtext
                End Select
            ' Only a full-string match counts. "Add reference " with a trailing space, or "add
            ' reference" in lowercase, comes back unchanged in every language.
            Case "Add reference"
                Select Case GlobalVar.CurrentUser.UserLanguage
                    Case "French"
                        result = "Ajouter une référence"
                    Case "German"
                        result = "Referenz hinzufügen"
                    Case Else
                        result = strtext
                End Select
            Case "Delete reference"
                Select Case GlobalVar.CurrentUser.UserLanguage
                    Case "French"
                        result = "Effacer une référence"
                    Case "German"
                        result = "Referenz löschen"
                    Case Else
                        result = strtext
                End Select
            ' Only French is listed here, so German users get the English key back. "Link URL: ",
            ' "Advanced Filter" and "Hide Filter" behave the same way.
            Case "Link name: "
                ' For a German user, the Case Else branch here returns the English label "Link
                ' name: " with its colon and space. A German screen can therefore show this label
                ' in English beside German ones.
                Select Case GlobalVar.CurrentUser.UserLanguage
                    Case "French"
                        result = "Nom du lien: "
                    Case Else
                        result = strtext
                End Select
            Case "Link URL: "
                Select Case GlobalVar.CurrentUser.UserLanguage
                    Case "French"
                        ' The French text keeps the key's ending ": ", so a URL joined after the
                        ' label stays separated just as it does in English.
                        result = "URL du lien: "
                    Case Else
                        result = strtext
                End Select
            ' Unlike the two link-label keys above, this entry and the add and remove link entries
            ' do list German. A German screen can therefore mix translated link buttons with
            ' English link labels.
            Case "Edit web links"
                Select Case GlobalVar.CurrentUser.UserLanguage
                    Case "French"
                        result = "Éditer un lien internet"
                    Case "German"
                        result = "Weblinks bearbeiten"
                    Case Else
                        result = strtext
                End Select
            Case "Add link"
                Select Case GlobalVar.CurrentUser.UserLanguage
                    Case "French"
                        result = "Ajouter un lien"
                    Case "German"
                        result = "Link hinzufügen"
                    Case Else
                        result = strtext
                End Select
            Case "Remove link"
                Select Case GlobalVar.CurrentUser.UserLanguage
                    Case "French"
                        result = "Effacer un lien"
                    Case "German"
                        result = "Link entfernen"
                    Case Else
                        result = strtext
                End Select
            ' "Advanced Filter" and "Hide Filter" are distinct keys. Switching a caption between
            ' them means calling this function again with the other key.
            Case "Advanced Filter"
                Select Case GlobalVar.CurrentUser.UserLanguage
                    Case "French"
                        result = "Filtre détaillé"
                    Case Else
                        result = strtext
                End Select
            Case "Hide Filter"
                Select Case GlobalVar.CurrentUser.UserLanguage
                    Case "French"
                        result = "Cacher le filtre"
                    Case Else
                        result = strtext
                End Select
            ' Keys ending in ": " keep that colon and space in every translation, so a value
            ' concatenated after the label stays separated: "Seite Nr: " followed by 3 gives
            ' "Seite Nr: 3".
            Case "Page No : "
                ' The key has a space before the colon ("No : ") that neither translation has. A
                ' caller must pass the spaced form to match, and "Page No: " without that space
                ' returns unchanged in every language.
                Select Case GlobalVar.CurrentUser.UserLanguage
                    Case "French"
                        result = "No. de page: "
                    Case "German"
                        result = "Seite Nr: "
                    Case Else
                        result = strtext
                End Select
            ' Worked case: "Total used storage: " for a French user gives "Mémoire totale
            ' utilisée: ", and a size string appended after it follows the colon and space.
            Case "Total used storage: "
                Select Case GlobalVar.CurrentUser.UserLanguage
                    Case "French"
                        result = "Mémoire totale utilisée: "
                    Case "German"
                        result = "Benutzter Speicher total: "
                    Case Else
                        result = strtext
                End Select
            ' There is no space after "No." in the key, so "No. of used files: " with a space does
            ' not match. The French result keeps the same unspaced "No.de".
            Case "No.of used files: "
                Select Case GlobalVar.CurrentUser.UserLanguage
                    Case "French"
                        result = "No.de fichiers utilisés: "
                    Case "German"
                        result = "Anzahl verwendeter Dateien: "
                    Case Else
                        result = strtext
                End Select
            ' The German text begins with a lowercase "nicht" and is returned exactly as written.
            ' This function does no capitalisation of its own.
            Case "Total unused file size: "
                Select Case GlobalVar.CurrentUser.UserLanguage
                    Case "French"
                        result = "Taille totale des fichiers inutilisés: "
                    Case "German"
                        result = "nicht verwendete Dateigröße total: "
                    Case Else
                        result = strtext
                End Select
            ' The four used and unused file labels are separate entries. Renaming one label in the
            ' caller means changing only its own key here to keep its translation.
            Case "No.of unused files: "
                Select Case GlobalVar.CurrentUser.UserLanguage
                    Case "French"
                        result = "No.de fichiers inutilisés: "
                    Case "German"
                        result = "Anzahl nicht verwendeter Dateien: "
                    Case Else
                        result = strtext
                End Select
            ' The whole sentence is the key. A change of one character in either the caller's text
            ' or this key stops the match, and the English sentence is shown.
            Case "These files are currently not used by VeldaRa, possibly due to deleting songs. You may recover disc space by deleting unused files."
                Select Case GlobalVar.CurrentUser.UserLanguage
                    Case "French"
                        result = "Ces fichiers ne sont pas actuellement utilisés par VeldaRa, probablement dû à l'effacement de chants. Vous pouvez regagner de l'espace de mémoire en effaçant les fichiers inutilisés."
                    Case "German"
                        result = "Diese Dateien werden aktuell von VeldaRa nicht verwendet, möglicherweise wurden die Songs gelöscht. Wenn nicht verwendete Dateien gelöscht werden wird Speicherplatz freigestellt."
                    Case Else
                        result = strtext
                End Select
            ' "Cancel" and "Close" are separate keys with different translations in both
            ' languages. A button whose caption switches between them must request the new key
            ' each time.
            Case "Cancel"
                Select Case GlobalVar.CurrentUser.UserLanguage
                    Case "French"
                        result = "Annuler"
                    Case "German"
                        result = "Abbrechen"
                    Case Else
                        result = strtext
                End Select
            ' "Download cancelled" is its own key and is not built from the "Download" and
            ' "Cancel" entries, so none of its translated words come from those entries.
            Case "Download cancelled"
                Select Case GlobalVar.CurrentUser.UserLanguage
                    Case "French"
                        result = "Téléchargement annulé"
                    Case "German"
                        result = "Download abgebrochen"
                    Case Else
                        result = strtext
                End Select
            ' In German, this key and "Downloading" both give "Download", so the two phrases read
            ' the same in German text.
            Case "Download"
                Select Case GlobalVar.CurrentUser.UserLanguage
                    Case "French"
                        result = "Télécharger"
                    Case "German"
                        result = "Download"
                    Case Else
                        result = strtext
                End Select
            ' The key has a capital C in "Complete", so "Download complete" in lowercase falls
            ' through unchanged.
            Case "Download Complete"
                Select Case GlobalVar.CurrentUser.UserLanguage
                    Case "French"
                        result = "Téléchargement achevé"
                    Case "German"
                        result = "Download vollständig"
                    Case Else
                        result = strtext
                End Select
            Case "Close"
                Select Case GlobalVar.CurrentUser.UserLanguage
                    Case "French"
                        result = "Fermer"
                    Case "German"
                        result = "Schließen"
                    Case Else
                        result = strtext
                End Select
            ' The longer sentences below quote 'Install update', and each translation quotes its
            ' own form, 'Installer la mise à jour' or 'Update Installieren', in the same way. The
            ' button caption and the sentence therefore agree in every language.
            Case "Install update"
                Select Case GlobalVar.CurrentUser.UserLanguage
                    Case "French"
                        result = "Installer la mise à jour"
                    Case "German"
                        result = "Update Installieren"
                    Case Else
                        result = strtext
                End Select
            ' The Professional and Essentials sentences are separate keys that differ only in the
            ' edition name. A wording change must be made in each of them.
            Case "If you click 'Install update' VeldaRa Professional will close and the installation will begin."
                Select Case GlobalVar.CurrentUser.UserLanguage
                    Case "French"
                        result = "Si vous appuyer sur 'Installer la mise à jour' VeldaRa Professional fermera et l'installation commencera."
                    Case "German"
                        result = "Wenn Sie 'Update Installieren' anklicken wird VeldaRa Professional geschlossen und die Installation beginnt"
                    Case Else
                        result = strtext
                End Select
            Case "If you click 'Install update' VeldaRa Essentials will close and the installation will begin."
                Select Case GlobalVar.CurrentUser.UserLanguage
                    Case "French"
                        result = "Si vous appuyer sur 'Installer la mise à jour' VeldaRa Essentials fermera et l'installation commencera."
                    Case "German"
                        result = "Wenn Sie 'Update Installieren' anklicken wird VeldaRa Essentials geschlossen und die Installation beginnt"
                    Case Else
                        result = strtext
                End Select
            ' Worked case: "OR" gives "ODER" in German, all capitals like the key, but "Ou" in
            ' French with only the first letter capital. The casing of the result depends on the
            ' language.
            Case "OR"
                Select Case GlobalVar.CurrentUser.UserLanguage
                    Case "French"
                        result = "Ou"
                    Case "German"
                        result = "ODER"
                    Case Else
                        result = strtext
                End Select
            ' The key ends with a full stop that every translation keeps, and the caller must pass
            ' the key with that full stop.
            Case "You can install the update later."
                Select Case GlobalVar.CurrentUser.UserLanguage
                    Case "French"
                        result = "Vous pouvez installer la mise à jour plus tard."
                    Case "German"
                        result = "Sie können das Update später installieren."
                    Case Else
                        result = strtext
                End Select
            ' This key ends in a colon with no following space, unlike the ": " labels above. Any
            ' space before a path that follows must be added by the caller.
            Case "Location of update:"
                Select Case GlobalVar.CurrentUser.UserLanguage
                    Case "French"
                        result = "Emplacement de la mise à jour:"
                    Case "German"
                        result = "Speicherort des Updates:"
                    Case Else
                        result = strtext
                End Select
            ' The key begins with ".msi", and both translations keep that start. Text placed
            ' directly in front of the result therefore joins onto ".msi" the same way in all
            ' three languages.
            Case ".msi is already downloaded"
                Select Case GlobalVar.CurrentUser.UserLanguage
                    Case "French"
                        result = ".msi est déjà téléchargé"
                    Case "German"
                        result = ".msi ist bereits heruntergeladen"
                    Case Else
                        result = strtext
                End Select
            ' The key has a space before the ellipsis, which the caller's text must also have. The
            ' German result has no such space and is returned as stored.
            Case "Downloading, please wait ..."
                Select Case GlobalVar.CurrentUser.UserLanguage
                    Case "French"
                        result = "Le téléchargement, attendez svp ..."
                    Case "German"
                        result = "Download, Bitte warten..."
                    Case Else
                        result = strtext
                End Select
            ' Only German gives this key and "Download" the same text. French still tells them
            ' apart, with "Télécharger" for the other key and "Téléchargement" here.
            Case "Downloading"
                Select Case GlobalVar.CurrentUser.UserLanguage
                    Case "French"
                        result = "Téléchargement"
                    Case "German"
                        result = "Download"
                    Case Else
                        result = strtext
                End Select
            ' Like the downloading message, this key includes the space before "...". "Loading,
            ' please wait..." without that space returns unchanged.
            Case "Loading, please wait ..."
                Select Case GlobalVar.CurrentUser.UserLanguage
                    Case "French"
                        result = "Chargement, attendez svp ..."
                    Case "German"
                        result = "Laden, bitte warten ..."
                    Case Else
                        result = strtext
                End Select
            ' "Select alternative location" and "Select location" are separate keys. Neither
            ' matches as a prefix of the other, because the whole string is compared.
            Case "Select alternative location"
                Select Case GlobalVar.CurrentUser.UserLanguage
                    Case "French"
                        result = "Sélectionner un emplacement alternatif"
                    Case "German"
                        result = "Wählen Sie einen anderen Ort"
                    Case Else
                        result = strtext
                End Select
            Case "Select location"
                Select Case GlobalVar.CurrentUser.UserLanguage
                    Case "French"
                        result = "Sélectionner l'emplacement"
                    Case "German"
                        result = "Wählen Sie einen Ort"
                    Case Else
                        result = strtext
                End Select
            ' Worked case: "Yes" gives "Oui" in French, "Ja" in German, and "Yes" for any other
            ' language.
            Case "Yes"
                Select Case GlobalVar.CurrentUser.UserLanguage
                    Case "French"
                        result = "Oui"
                    Case "German"
                        result = "Ja"
                    Case Else
                        result = strtext
                End Select
            ' "No" matches only when passed alone. The "No" inside "Page No : " or "No.of used
            ' files: " is part of those keys and never reaches this entry.
            Case "No"
                Select Case GlobalVar.CurrentUser.UserLanguage
                    Case "French"
                        result = "Non"
                    Case "German"
                        result = "Nein"
                    Case Else
                        result = strtext
                End Select

            ' "PDF" is kept in capitals in both translations. The key is matched with its exact
            ' capitalisation, so "Use pdf embedded title" returns unchanged.
            Case "Use PDF embedded title"
                Select Case GlobalVar.CurrentUser.UserLanguage
                    Case "French"
                        result = "Utiliser le titre PDF incorporé"
                    Case "German"
                        result = "Verwende eingebetteten PDF Titel"
                    Case Else
                        result = strtext
                End Select
            ' Both spellings are listed so that either one is translated. French and German always
            ' get the capitalised "Mineur" or "Moll", while other languages get back the spelling
            ' that was passed.
            Case "Minor", "minor"
                Select Case GlobalVar.CurrentUser.UserLanguage
                    Case "French"
                        ' Worked case: "minor" from a French user gives "Mineur" with a capital M.
                        ' The same "minor" from an English user comes back lowercase.
                        result = "Mineur"
                    Case "German"
                        result = "Moll"
                    Case Else
                        result = strtext
                End Select
            ' "Next" is compared whole, so "Next " or "next" returns unchanged. French gives
            ' "Après" and German gives "Nächstes".
            Case "Next"
                Select Case GlobalVar.CurrentUser.UserLanguage
                    Case "French"
                        result = "Après"
                    Case "German"
                        result = "Nächstes"
                    Case Else
                        result = strtext
                End Select
            ' Any phrase not listed comes back unchanged. Nothing compares equal to no key here,
            ' so Nothing is returned as Nothing. A new phrase needs its own Case carrying the
            ' caller's exact text.
            Case Else
                ' No exception is raised for an unknown phrase. A result equal to the input can
                ' mean either an unlisted phrase or a language with no branch for that key, and
                ' the caller cannot tell which from the value alone.
                result = strtext
        End Select
        ' Every branch above assigns result before reaching here. For any input that is not
        ' Nothing, the returned value is either a stored translation or the input itself.
        Return result
    End Function

End Module

' Translates fixed English interface strings into French or German, depending on the current
' user's language. There are two lookups: one for song tag and label captions, and one for the
' find-song panel text. Both read GlobalVar.CurrentUser.UserLanguage on every call, so a change of
' language applies to the next lookup without any reset. Each works the same way: an outer Select
' picks the English key and an inner Select picks the language. Any key or language not listed
' falls through to a final Return of the input, so the caller gets the English text back.
Partial Module LanguageStrings

    ''' <summary>
    ''' Maps a tag caption to the current language. Keys are compared as whole strings, so "First
    ''' line " with a trailing space or any other wording is not recognised and is returned
    ''' unchanged.
    ''' </summary>
    Public Function getTagstring(ByVal strtext As String) As String
        Select Case strtext
            Case "First line"
                ' Only the exact values "French" and "German" are handled here. Any other language
                ' value, such as "English" or an empty string, leaves the inner Select without
                ' returning, reaches the end of the outer Select, and ends at the fallback Return
                ' below.
                Select Case GlobalVar.CurrentUser.UserLanguage
                    Case "French"
                        Return "Première ligne"
                    Case "German"
                        Return "Erste Zeile"
                End Select
            Case "Current Title"
                Select Case GlobalVar.CurrentUser.UserLanguage
                    Case "French"
                        Return "Titre"
                    Case "German"
                        Return "Aktueller Titel"
                End Select
            Case "All Titles"
                Select Case GlobalVar.CurrentUser.UserLanguage
                    Case "French"
                        Return "Tous les Titres"
                    Case "German"
                        Return "Alle Titel"
                End Select
            Case "Libraries"
                Select Case GlobalVar.CurrentUser.UserLanguage
                    Case "French"
                        Return "Bibliothèques"
                    Case "German"
                        Return "Bibliotheken"
                End Select
            Case "None"
                Select Case GlobalVar.CurrentUser.UserLanguage
                    Case "French"
                        Return "Aucun"
                    Case "German"
                        Return "Keiner"
                End Select
            Case "Melody"
                Select Case GlobalVar.CurrentUser.UserLanguage
                    Case "French"
                        Return "Mélodie"
                    Case "German"
                        Return "Melodie"
                End Select
            Case "Copyright Information"
                Select Case GlobalVar.CurrentUser.UserLanguage
                    Case "French"
                        Return "Information sur les droits d'auteur"
                    Case "German"
                        ' The German branch returns the same text as the key, yet it still exits
                        ' here rather than at the fallback.
                        Return "Copyright Information"
                End Select
            ' Tempo is returned for every language without checking UserLanguage.
            Case "Tempo"
                Return "Tempo"
            Case "Author"
                Select Case GlobalVar.CurrentUser.UserLanguage
                    Case "French"
                        Return "Auteur"
                    Case "German"
                        Return "Autor"
                End Select
            Case "Categories"
                Select Case GlobalVar.CurrentUser.UserLanguage
                    Case "French"
                        Return "Catégories"
                    Case "German"
                        Return "Kategorien"
                End Select
            Case "Bible references"
                Select Case GlobalVar.CurrentUser.UserLanguage
                    Case "French"
                        Return "Références bibliques"
                    Case "German"
                        Return "Bibel-Referenzen"
                End Select
            Case "Audio path"
                Select Case GlobalVar.CurrentUser.UserLanguage
                    Case "French"
                        Return "Lien audio"
                    Case "German"
                        Return "Audio Pfad"
                End Select
            Case "Performance notes"
                Select Case GlobalVar.CurrentUser.UserLanguage
                    Case "French"
                        Return "Commentaires sur la prestation"
                    Case "German"
                        Return "Ausführungs Notizen"
                End Select
            Case "Missing information"
                Select Case GlobalVar.CurrentUser.UserLanguage
                    Case "French"
                        Return "Information manquante"
                    Case "German"
                        Return "Fehlende Information"
                End Select
            Case "Press Edit to add this information."
                Select Case GlobalVar.CurrentUser.UserLanguage
                    Case "French"
                        ' The doubled quotes are Visual Basic's escape for one quote mark, so the
                        ' result reads Appuyer sur "Éditer" with the word in quotes.
                        Return "Appuyer sur ""Éditer"" pour ajouter ces informations."
                    Case "German"
                        Return "Drücke Bearbeiten um diese Information hinzuzufügen."
                End Select
            Case "Playlist song Notes"
                Select Case GlobalVar.CurrentUser.UserLanguage
                    Case "French"
                        Return "Remarques de la liste de lecture"
                    Case "German"
                        Return "Notizen der Playlist"
                End Select
            ' Two English spellings share one branch, so the long and abbreviated forms both give
            ' the same translated caption.
            Case "Archive number", "Archive No."
                Select Case GlobalVar.CurrentUser.UserLanguage
                    Case "French"
                        Return "Numéro d'archive"
                    Case "German"
                        Return "Archivnummer"
                End Select
            Case "(Use ; to separate multiple search phrases)"
                Select Case GlobalVar.CurrentUser.UserLanguage
                    Case "French"
                        Return "(Utilisation ; pour séparer plusieurs phrases de recherche)"
                    Case "German"
                        Return "(Verwende ;  als Trennzeichen für kombinierte Suchanfragen)"
                End Select

        End Select
        ' Fallback for every case where no inner branch returned. For example, an unknown key, or
        ' "Author" with a language of "Spanish", comes back as the original English string.
        Return strtext
    End Function
    ''' <summary>
    ''' Same two-level lookup as getTagstring, applied to the instruction text of the find-song
    ''' panel. Unmatched keys and languages likewise return the English input.
    ''' </summary>
    Public Function findsongstr(ByVal strtext As String) As String
        Select Case strtext
            Case "Select from the list to view song details"
                Select Case GlobalVar.CurrentUser.UserLanguage
                    Case "French"
                        Return "Choisissez de la liste pour voir des détails de chanson"
                    Case "German"
                        Return "Um Details zu sehen wähle einen Song aus der Liste "
                End Select
            Case "Find songs matching any text in:"
                Select Case GlobalVar.CurrentUser.UserLanguage
                    Case "French"
                        Return "Trouvez des chansons correspondant à n'importe quel texte dans:"
                    Case "German"
                        ' The German text for this key does not follow the English line split. It
                        ' already begins the field list with Titel and Liedtext, which in English
                        ' belong to the next key.
                        Return "Suche Song nach Titel, Liedtext,"
                End Select
            Case "Title, Lyrics, Notes, Author, Category,"
                Select Case GlobalVar.CurrentUser.UserLanguage
                    Case "French"
                        Return "Titres, Parole, Commentaires, Auteur, Catégories,"
                    Case "German"
                        ' This German text continues the field list started in the previous German
                        ' string, rather than translating this key's English fields one for one.
                        Return "Kommentaren, Autor, Kategorie,"
                End Select
            Case "Bible reference, CCLI Number, Archive Number"
                Select Case GlobalVar.CurrentUser.UserLanguage
                    Case "French"
                        Return "Références bibliques, CCLI Nombre, Numéro d'archives"
                    Case "German"
                        Return "Bibel-Referenzen, CCLI Nummer, Archiv-Nummer"
                End Select

            Case "Title, Lyrics, Notes,"
                Select Case GlobalVar.CurrentUser.UserLanguage
                    Case "French"
                        Return "Titres, Parole, Commentaires,"
                    Case "German"
                        ' In German, this key returns Archiv-Nummer along with the other fields,
                        ' although in English Archive Number belongs to the key that follows.
                        Return "Kommentaren, Autor, Kategorie, Archiv-Nummer"
                End Select

            Case "Author, Category, Archive Number"
                Select Case GlobalVar.CurrentUser.UserLanguage
                    Case "French"
                        Return "Auteur, Catégories, Numéro d'archives"
                    Case "German"
                        ' German returns an empty string here instead of falling back to the
                        ' English key. The Return runs before control reaches the final Return
                        ' strtext.
                        Return ""
                End Select
            ' The French and German texts keep the literal example mozart+rondo unchanged, so the
            ' search syntax shown is the same in every language.
            Case "(Use + to combine multiple search phrases e.g. mozart+rondo)"
                Select Case GlobalVar.CurrentUser.UserLanguage
                    Case "French"
                        Return "(Utilisation + pour séparer plusieurs phrases de recherche e.g. mozart+rondo)"
                    Case "German"
                        Return "(Verwende +  als Trennzeichen für kombinierte Suchanfragen e.g. mozart+rondo)"
                End Select

        End Select
        ' Fallback for unmatched keys or languages: the English input is returned as passed in.
        Return strtext
    End Function

End Module

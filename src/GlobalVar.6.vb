' Converts a musical key name from one note-naming convention to another, chosen by integer
' indexes for the source (intprevlang) and target (intcurLang) conventions. Index 0 spells
' accidentals with b and # ("Bb", "F#"), index 1 uses H, B and -is/-es forms ("H", "B", "Fis",
' "Es"), and index 2 uses syllables ("La", "Si", "Sol#"). The outer Select picks the source and
' the inner branch picks the target. Any name, index pair or same-language request that no table
' covers returns the input unchanged, so callers can pass any string without a prior check.
Partial Module GlobalVar
    'Translate key to selected language
    Public Function translatedKey(ByVal strkey As String, ByVal intcurLang As Integer, ByVal intprevlang As Integer) As String
        ' Each source branch returns directly; only combinations the branches do not handle reach
        ' the final Return at the end.
        Select Case intprevlang
            Case 0 'Lang is Specific (FR-GB-DE-IT-ES-BE-NL)
                ' Index 0 to index 1 matches whole strings only, so a name with a suffix such as
                ' "Bm" falls to Case Else and comes back as is.
                If intcurLang = 1 Then
                    Select Case strkey
                        Case "A"
                            Return strkey
                        Case "C"
                            Return strkey
                        Case "D"
                            Return strkey
                        Case "E"
                            Return strkey
                        Case "F"
                            Return strkey
                        Case "G"
                            Return strkey
                        ' The letter B means different notes in the two conventions: index 0 "B"
                        ' becomes "H", while index 0 "Bb" becomes plain "B" two cases below.
                        Case "B"
                            Return "H"
                        Case "Ab"
                            Return "As"
                        Case "Bb"
                            Return "B"
                        Case "Db"
                            Return "Des"
                        Case "Eb"
                            Return "Es"
                        Case "Gb"
                            Return "Ges"
                        Case "A#"
                            Return "Ais"
                        Case "C#"
                            Return "Cis"
                        Case "D#"
                            Return "Dis"
                        Case "F#"
                            Return "Fis"
                        Case "G#"
                            Return "Gis"
                        ' The natural letters listed above also return strkey, so they behave the
                        ' same as this fallback; flats and sharps missing from the table, such as
                        ' "Cb" or "E#", pass through here unchanged.
                        Case Else
                            Return strkey
                    End Select
                ElseIf intcurLang = 2 Then
                    ' Index 0 to index 2 maps only the first letter and appends the rest
                    ' unchanged, so any accidental or suffix carries over: "Bb" gives "Si" & "b" =
                    ' "Sib", and "F#" gives "Fa#". An empty key yields an empty first character
                    ' and reaches Case Else.
                    Select Case Mid(strkey, 1, 1)
                        Case "A"
                            Return "La" & Mid(strkey, 2)
                        Case "B"
                            Return "Si" & Mid(strkey, 2)
                        Case "C"
                            Return "Do" & Mid(strkey, 2)
                        Case "D"
                            Return "Ré" & Mid(strkey, 2)
                        Case "E"
                            Return "Mi" & Mid(strkey, 2)
                        Case "F"
                            Return "Fa" & Mid(strkey, 2)
                        Case "G"
                            Return "Sol" & Mid(strkey, 2)
                        Case Else
                            Return strkey
                    End Select
                Else
                    ' Covers both the same-language request (0 to 0) and any unknown target index.
                    Return strkey
                End If
            ' This branch reverses the index 0 to index 1 table, so "H" returns to "B" and "B"
            ' returns to "Bb"; it also matches exact strings only.
            Case 1 'Lang is English
                If intcurLang = 0 Then
                    Select Case strkey
                        Case "A"
                            Return strkey
                        Case "C"
                            Return strkey
                        Case "D"
                            Return strkey
                        Case "E"
                            Return strkey
                        Case "F"
                            Return strkey
                        Case "G"
                            Return strkey
                        Case "H"
                            Return "B"
                        Case "As"
                            Return "Ab"
                        Case "B"
                            Return "Bb"
                        Case "Des"
                            Return "Db"
                        Case "Es"
                            Return "Eb"
                        Case "Ges"
                            Return "Gb"
                        Case "Ais"
                            Return "A#"
                        Case "Cis"
                            Return "C#"
                        Case "Dis"
                            Return "D#"
                        Case "Fis"
                            Return "F#"
                        Case "Gis"
                            Return "G#"
                        Case Else
                            Return strkey
                    End Select
                ElseIf intcurLang = 2 Then
                    ' Index 1 to index 2 cannot reuse the letter-prefix approach, because the
                    ' -is/-es forms carry the accidental inside the word; each name is therefore
                    ' listed in full, for example "Es" to "Mib" and "Cis" to "Do#".
                    Select Case strkey
                        Case "A"
                            Return "La"
                        Case "C"
                            Return "Do"
                        Case "D"
                            Return "Ré"
                        Case "E"
                            Return "Mi"
                        Case "F"
                            Return "Fa"
                        Case "G"
                            Return "Sol"
                        Case "H"
                            ' Index 1 "H" is the note written "B" in index 0, so it maps to "Si",
                            ' while index 1 "B" maps to "Sib".
                            Return "Si"
                        Case "As"
                            Return "Lab"
                        Case "B"
                            Return "Sib"
                        Case "Des"
                            Return "Réb"
                        Case "Es"
                            Return "Mib"
                        Case "Ges"
                            Return "Solb"
                        Case "Ais"
                            Return "La#"
                        Case "Cis"
                            Return "Do#"
                        Case "Dis"
                            Return "Ré#"
                        Case "Fis"
                            Return "Fa#"
                        Case "Gis"
                            Return "Sol#"
                        Case Else
                            Return strkey
                    End Select
                Else
                    Return strkey
                End If
            ' The six syllables whose letter is the same in both targets are resolved first; "Si"
            ' and every accidental depend on the target, so they are left to the nested Select
            ' under Case Else.
            Case 2 'Lang is Italian/Spain
                ' When the source and target are both index 2, neither condition holds, so control
                ' leaves the Select and reaches the final Return with strkey unchanged.
                If intcurLang = 0 Or intcurLang = 1 Then
                    Select Case strkey
                        Case "La"
                            Return "A"
                        Case "Do"
                            Return "C"
                        ' Both the accented and unaccented spellings are accepted here, although
                        ' the branches that produce index 2 names always write the accented "Ré".
                        Case "Ré", "Re"
                            Return "D"
                        Case "Mi"
                            Return "E"
                        Case "Fa"
                            Return "F"
                        Case "Sol"
                            Return "G"
                        Case Else
                            ' The target index decides the spelling of B and of the accidentals:
                            ' "Si" becomes "B" here and "H" in the other branch, and "Sib" becomes
                            ' "Bb" here and "B" there.
                            If intcurLang = 0 Then
                                Select Case strkey
                                    Case "Si"
                                        Return "B"
                                    Case "Lab"
                                        Return "Ab"
                                    Case "La#"
                                        Return "A#"
                                    Case "Sib"
                                        Return "Bb"
                                    Case "Do#"
                                        Return "C#"
                                    Case "Réb", "Reb"
                                        Return "Db"
                                    Case "Ré#", "Re#"
                                        Return "D#"
                                    Case "Mib"
                                        Return "Eb"
                                    Case "Fa#"
                                        Return "F#"
                                    Case "Solb"
                                        Return "Gb"
                                    Case "Sol#"
                                        Return "G#"
                                    Case Else
                                        ' The reverse tables match whole strings, so a suffixed
                                        ' name made by the index 0 to index 2 prefix mapping, such
                                        ' as "Lam" from "Am", comes back unchanged here instead of
                                        ' as "Am".
                                        Return strkey
                                End Select
                            Else
                                Select Case strkey
                                    Case "Si"
                                        Return "H"
                                    Case "Lab"
                                        Return "As"
                                    Case "La#"
                                        Return "Ais"
                                    Case "Sib"
                                        Return "B"
                                    Case "Do#"
                                        Return "Cis"
                                    Case "Réb", "Reb"
                                        Return "Des"
                                    Case "Ré#", "Re#"
                                        Return "Dis"
                                    Case "Mib"
                                        Return "Es"
                                    Case "Fa#"
                                        Return "Fis"
                                    Case "Solb"
                                        Return "Ges"
                                    Case "Sol#"
                                        Return "Gis"
                                    Case Else
                                        Return strkey
                                End Select
                            End If

                    End Select
                End If

        End Select
        ' Reached when intprevlang is outside 0 to 2, or when source and target are both index 2;
        ' the key is returned untranslated.
        Return strkey
    End Function

End Module

' Translates a fixed set of English messages about web pages, internet connections, login and
' storage limits into French or German, according to the current user's language setting. The
' single function looks up the exact English text, then picks the translation by language, and
' hands back the English unchanged when either lookup fails. Nothing is cached or stored, so the
' result always reflects the user's language at the moment of the call. The only outside state
' read is the current user's language on the global user object.
Imports System.Resources
Imports System.Deployment

Partial Module LanguageStrings

#Region "Web"

    ''' <summary>
    ''' Callers pass the English message itself as the key, so the text must match one of the cases
    ''' below exactly for a translation to come back. For example, "Maximum storage reached" with
    ''' the language "German" returns "Maximales Speichervolumen erreicht", while the same key with
    ''' "Spanish" returns "Maximum storage reached" unchanged.
    ''' </summary>
    Public Function getLangWebMsg(strText As String) As String
        ' Every branch of the outer and inner Select assigns this variable before it is returned,
        ' so the function never returns it unset.
        Dim retdefault As String
        ' Matching follows the project's string comparison setting, which for Visual Basic is
        ' binary unless changed, so any difference in case, spacing or punctuation misses every
        ' key and falls through to the final Case Else.
        Select Case strText
            Case "We have a series of video tutorials online plus help on many topics"
                ' The language is read only after a key has matched, so the global current user
                ' must be set before this function is called with a known message. An unknown
                ' message never touches the user object.
                Select Case GlobalVar.CurrentUser.UserLanguage
                    Case "French"
                        retdefault = "Nous avons une séries de vidéo d'instructions en ligne et de l'aide sur plusieurs sujets"
                    Case "German"
                        retdefault = "Wir haben eine Serie von Video Tutorials und Hilfen zu vielen Themen online gestellt"
                    ' Any language other than the two literal names, including a differently cased
                    ' name under binary comparison, gets the English text back rather than an
                    ' error.
                    Case Else
                        retdefault = strText
                End Select
            Case "Visit our support centre"
                Select Case GlobalVar.CurrentUser.UserLanguage
                    Case "French"
                        retdefault = "Visitez notre centre de support"
                    Case "German"
                        retdefault = "Besuchen sie unsere Support Seite"
                    Case Else
                        retdefault = strText
                End Select
            Case "Cannot open web page. Make sure you are connected to the internet."
                Select Case GlobalVar.CurrentUser.UserLanguage
                    Case "French"
                        retdefault = "Ne peut pas ouvrir la page web. Vérifier que veux êtes bien connecter sur internet."
                    Case "German"
                        retdefault = "Website kann nicht geöffnet werden. Versichern Sie sich, dass Sie mit dem Internet verbunden sind"
                    Case Else
                        retdefault = strText
                End Select
            Case "Cannot open web page"
                Select Case GlobalVar.CurrentUser.UserLanguage
                    Case "French"
                        retdefault = "Ne peut pas ouvrir la page web"
                    Case "German"
                        retdefault = "Website kann nicht geöffnet werden."
                    Case Else
                        retdefault = strText
                End Select
            Case "You must be connected to the internet to activate VeldaRa Professional!"
                Select Case GlobalVar.CurrentUser.UserLanguage
                    Case "French"
                        retdefault = "Vous devez être connecté à internet pour activer VeldaRa Professional !"
                    Case "German"
                        retdefault = "Um VeldaRa Professional aktivieren zu können ist eine Internet Verbindung erforderlich"
                    Case Else
                        retdefault = strText
                End Select
            Case "An internet connection is required"
                Select Case GlobalVar.CurrentUser.UserLanguage
                    Case "French"
                        retdefault = "Une connexion Internet est nécessaire"
                    Case "German"
                        retdefault = "Eine Internetverbindung ist erforderlich"
                    Case Else
                        retdefault = strText
                End Select
            Case "No connection detected"
                Select Case GlobalVar.CurrentUser.UserLanguage
                    Case "French"
                        retdefault = "Pas de connexion détectée"
                    Case "German"
                        retdefault = "Es konnte keine Verbindung erkannt werden"
                    Case Else
                        retdefault = strText
                End Select
            ' This lowercase fragment is a separate key from the capitalised sentence further
            ' down. A caller gets a translation only for the exact spelling it passes, and the two
            ' keys carry different French and German wording.
            Case "check your internet connection and try again later."
                Select Case GlobalVar.CurrentUser.UserLanguage
                    Case "French"
                        retdefault = "contrôler votre connexion internet et essayer encore."
                    Case "German"
                        retdefault = "überprüfen Sie Ihre Internet-Verbindung und versuchen es später nochmal"
                    Case Else
                        retdefault = strText
                End Select
            Case "Cannot load page, please check your internet connection"
                Select Case GlobalVar.CurrentUser.UserLanguage
                    Case "French"
                        retdefault = "Ne pas ouvrir la page, veuillez vérifier votre connexion internet"
                    Case "German"
                        retdefault = "Die Seite kann nicht geladen werden. Bitte überprüfen Sie Ihre Internet Verbindung"
                    Case Else
                        retdefault = strText
                End Select
            Case "Cannot connect, please check your internet connection"
                Select Case GlobalVar.CurrentUser.UserLanguage
                    Case "French"
                        retdefault = "Ne peut pas se connecter à Internet, veuillez vérifier votre connexion internet"
                    Case "German"
                        retdefault = "Verbindung nicht möglich. Bitte überprüfen Sie Ihre Internetverbindung oder probieren Sie es später noch einmal"
                    Case Else
                        retdefault = strText
                End Select
            Case "Please check your internet connection and try again later."
                Select Case GlobalVar.CurrentUser.UserLanguage
                    Case "French"
                        retdefault = "Veuillez vérifier votre connexion internet et essayer encore."
                    Case "German"
                        retdefault = "Bitte überprüfen Sie Ihre Internetverbindung oder probieren Sie es später noch einmal."
                    Case Else
                        retdefault = strText
                End Select
            Case "Error encountered - check your internet connection"
                Select Case GlobalVar.CurrentUser.UserLanguage
                    Case "French"
                        retdefault = "Erreur - vérifier votre connexion internet"
                    Case "German"
                        retdefault = "Fehler entdeckt - überprüfen Sie ihre Internetverbindung"
                    Case Else
                        retdefault = strText
                End Select
            ' The key has to match this long sentence in full, including the run-together company
            ' name. The translated versions spell the name differently, which matters if the
            ' output is ever compared or searched.
            Case "Error encountered while checking storage details - please check your internet connection or contact EvsatorSoftware"
                Select Case GlobalVar.CurrentUser.UserLanguage
                    Case "French"
                        retdefault = "Erreur pendant la vérification des détails de la mémoire - veuillez vérifier votre connexion internet ou contacter Evsator software"
                    Case "German"
                        retdefault = "Fehler entdeckt während der Speicher überprüft wurde - bitte überprüfen Sie Ihre Internet-Verbindung oder kontaktieren Sie Evsator Software"
                    Case Else
                        retdefault = strText
                End Select
            ' This sentence and the next one are independent keys. Code that shows both must
            ' translate each one separately, and a change to one key does not affect the other.
            Case "You have reached the storage capacity on your Box."
                Select Case GlobalVar.CurrentUser.UserLanguage
                    Case "French"
                        retdefault = "Vous avez atteint la limite de votre Box"
                    Case "German"
                        retdefault = "Sie haben die Speicherkapazität ihrer Box ausgereizt"
                    Case Else
                        retdefault = strText
                End Select
            Case "Either delete some songs or upgrade your subscription."
                Select Case GlobalVar.CurrentUser.UserLanguage
                    Case "French"
                        retdefault = "Soit effacer quelques chants soit mettez à jour votre abonnement."
                    Case "German"
                        retdefault = "Entweder löschen Sie in paar Songs oder sie upgraden Ihr Abo."
                    Case Else
                        retdefault = strText
                End Select
            Case "Maximum storage reached"
                Select Case GlobalVar.CurrentUser.UserLanguage
                    Case "French"
                        retdefault = "Mémoire pleine"
                    Case "German"
                        retdefault = "Maximales Speichervolumen erreicht"
                    Case Else
                        retdefault = strText
                End Select
            ' Two English keys share one translation here. In the fallback branch the function
            ' returns whichever of the two was actually passed, not a single normalised form.
            Case "Unable to connect", "Cannot connect"
                Select Case GlobalVar.CurrentUser.UserLanguage
                    Case "French"
                        retdefault = "Ne peut pas se connecter"
                    Case "German"
                        retdefault = "Verbindung nicht möglich"
                    Case Else
                        retdefault = strText
                End Select
            Case "Invalid login!"
                Select Case GlobalVar.CurrentUser.UserLanguage
                    Case "French"
                        retdefault = "Connexion invalide !"
                    Case "German"
                        retdefault = "Ungültiger Login!"
                    Case Else
                        retdefault = strText
                End Select
            ' Unrecognised text, including Nothing, matches no key and is returned as given. New
            ' messages therefore show in English until a case is added for them here.
            Case Else
                retdefault = strText
        End Select
        ' New translations follow the same pattern: add an outer Case with the exact English text,
        ' and an inner Select that ends with Case Else returning strText. That keeps the English
        ' fallback and the rule that every path assigns a value.
        Return retdefault
    End Function

#End Region

End Module

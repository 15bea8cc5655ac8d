Imports System
Imports System.IO
Imports VistaDB
Imports VistaDB.Engine
Imports Microsoft.VisualBasic.FileIO
Imports System.Data.DataTableExtensions
Imports System.Data.SqlTypes
Imports VistaDB.DDA
Imports System.Deployment.Application

Partial Module LanguageStrings

    ''' <summary>
    ''' Maps an English interface message to French or German, chosen by
    ''' GlobalVar.CurrentUser.UserLanguage. The English text is itself the lookup key, so callers
    ''' must pass it exactly as written here. The result is the translation, or strText unchanged
    ''' when the key is unknown or has no entry for the current language. A Nothing argument
    ''' compares equal to "" in Visual Basic string comparison, so it matches no key and comes back
    ''' as Nothing through Case Else.
    ''' </summary>
    Public Function getLangMessage(ByVal strText As String) As String


        ' Keys are tested from top to bottom and the first matching Case wins, so a key repeated
        ' further down is never reached. Matching is on the whole string, including punctuation,
        ' leading and trailing spaces, and trailing dots. Changing the English wording here
        ' without changing the call site, or the other way round, silently drops the translation.
        ' Comparison follows the file's Option Compare setting, which is case-sensitive Binary by
        ' default. Each call walks the list in order, so keys near the end cost more comparisons
        ' than keys near the top.
        Select Case strText
            ' The key ends with a full stop, so a caller that leaves it off gets the English text
            ' back. Both translations also end with a full stop, so the output still reads as a
            ' complete sentence when it is shown on its own.
            Case "Once the update is complete you will need to restart VeldaRa."
                ' Only the exact values "French" and "German" select a translation. Any other
                ' value, including an empty setting, leaves this inner Select without returning
                ' and falls through to the final Return. GlobalVar.CurrentUser is read only after
                ' a key has matched; unknown keys return through Case Else without touching it.
                ' The same pattern repeats for every key below.
                Select Case GlobalVar.CurrentUser.UserLanguage
                    ' Return leaves the function at once. No later Case is tested, and the Return
                    ' after the outer Select is not reached for this user.
                    Case "French"
                        Return "Une fois que la mise à jour est achevée, vous devez redémarrer VeldaRa."
                    ' German is tested only after French has failed to match. The order of the two
                    ' inner branches does not change the result, because a language value can
                    ' equal only one of them.
                    Case "German"
                        Return "Nach Fertigstellung des Updates muss VeldaRa neu gestartet werden."
                End Select
            ' This key has only a French branch. German users get the English key back through the
            ' Return after the outer Select.
            Case "Update PM Pro"
                ' This key has no German branch, so a German user leaves this inner Select without
                ' a Return and gets the key itself back. For example, "Update PM Pro" comes back
                ' unchanged.
                Select Case GlobalVar.CurrentUser.UserLanguage
                    Case "French"
                        Return "La mise à jour de PM Pro"
                End Select
            ' This key differs from the one above only in its last word. Whole-string matching
            ' keeps the two apart, so each caller must pass the exact wording of the edition it
            ' means.
            Case "Update PM Essentials"
                Select Case GlobalVar.CurrentUser.UserLanguage
                    Case "French"
                        Return "La mise à jour de PM Essentials"
                End Select
            ' The key has no final full stop, and neither translation has one. A caller that adds
            ' a full stop to the English wording no longer matches this entry.
            Case "This feature is coming soon, watch for free updates"
                Select Case GlobalVar.CurrentUser.UserLanguage
                    Case "French"
                        Return "Cette caractéristique sera bientôt disponible, veillez sur les mises à jour gratuites"
                    Case "German"
                        ' This German text is returned exactly as written. Any change to it
                        ' appears directly in the user interface, because nothing after the Return
                        ' alters the string.
                        Return "Diese Funktion kommt demnächst, schauen Sie nach, ob freie Updates verfügbar sine"
                End Select
            ' This is a short label and a separate key from the longer sentence above that begins
            ' "This feature is coming soon". Whole-string matching means neither text can pick up
            ' the other's translation.
            Case "Coming soon"
                Select Case GlobalVar.CurrentUser.UserLanguage
                    Case "French"
                        Return "Prochainement"
                    Case "German"
                        Return "Kommt demnächst"
                End Select
            ' This key and the next both begin "This section is for adding". Only the complete
            ' string decides the match, so the shared opening words do not cause one to be taken
            ' for the other.
            Case "This section is for adding many songs from a folder of PDF files."
                Select Case GlobalVar.CurrentUser.UserLanguage
                    Case "French"
                        ' The apostrophe in "d'un" is an ordinary character inside a double-quoted
                        ' Visual Basic literal and needs no doubling. Only the double quote
                        ' character has to be doubled.
                        Return "Cette partie est pour ajouter plusieurs chants à partir d'un dossier contenant des fichiers PDF."
                    Case "German"
                        Return "In diesem Bereich können viele Songs aus einem PDF Folder hinzugefügt werden"
                End Select
            ' The key spells "pdf" in lowercase, while the key above uses "PDF". Under binary
            ' comparison a caller must keep the same case as this key for the translation to
            ' apply.
            Case "This section is for adding more than one song from a pdf file which contains many songs."
                Select Case GlobalVar.CurrentUser.UserLanguage
                    Case "French"
                        Return "Cette partie est pour ajouter plus d'un chant à partir d'un fichier PDF contenant plusieurs chants."
                    Case "German"
                        Return "In diesem Bereich können Sie mehr als einen Song aus einem PDF, das viele Songs beinhaltet, importieren"
                End Select
            ' This is a general confirmation prompt. Its French and German texts are the same as
            ' those returned for "Are you sure you want to cancel the import?" below.
            Case "Are you sure you want to do this?"
                Select Case GlobalVar.CurrentUser.UserLanguage
                    Case "French"
                        Return "Êtes-vous sûr que vous voulez effectuer cette action?"
                    Case "German"
                        Return "Sind sie sicher, dass Sie das tun möchten?"
                End Select
            ' This key returns exactly the same French and German text as the general "Are you
            ' sure you want to do this?" key above. If the two translations are meant to stay
            ' identical, an edit to one has to be copied to the other.
            Case "Are you sure you want to cancel the import?"
                Select Case GlobalVar.CurrentUser.UserLanguage
                    Case "French"
                        Return "Êtes-vous sûr que vous voulez effectuer cette action?"
                    Case "German"
                        Return "Sind sie sicher, dass Sie das tun möchten?"
                End Select
            ' The single quotes around No and New Song are plain characters inside the
            ' double-quoted literal. A caller must use single quotes, not double quotes, to match
            ' this key.
            Case "If you just want to import one song then press 'No', go to 'New Song' and import chord sheet or sheet music"
                Select Case GlobalVar.CurrentUser.UserLanguage
                    Case "French"
                        ' The French text keeps the single quotes of the key around 'Non' and
                        ' 'Nouveau Chant'. The German branch below uses doubled double quotes
                        ' instead.
                        Return "Si vous voulez tout juste importer un chant appuyant 'Non', allez à 'Nouveau Chant' et importez la tablature ou les partitions"
                    Case "German"
                        ' A doubled quote mark inside a Visual Basic string literal stands for one
                        ' quote character. The German text therefore shows NEIN and Neuer Song in
                        ' double quotes, while the key and the French text use single quotes.
                        Return "Wenn sie nur einen Song importieren möchten, pressen Sie ""NEIN"". Gehen Sie zu ""Neuer Song"" und importieren Sie Noten oder Akkordnoten"
                End Select

            ' There is only a French branch. "Confirm" is a separate key from "Confirm close",
            ' "Confirm delete" and the other titles below, which must each be looked up on their
            ' own.
            Case "Confirm"
                ' For a German user, "Confirm" comes back unchanged through the final Return.
                Select Case GlobalVar.CurrentUser.UserLanguage
                    Case "French"
                        Return "Confirmer"
                End Select
            ' This key names a vendor inside the sentence. The name is part of the match and is
            ' carried into both translations, so all three strings must be edited together if it
            ' ever changes.
            Case "Error loading songs, contact Evsator Software or close down and try again."
                Select Case GlobalVar.CurrentUser.UserLanguage
                    Case "French"
                        Return "Erreur pendant le chargement des chants, contacter Evsator Software ou fermer et réessayer."
                    Case "German"
                        Return "Fehler beim Laden des Songs, kontaktieren Sie Evsator Software oder schließen Sie das Fenster und versuchen es erneut"
                End Select
            ' "Error" is a whole-string key. It does not match "Error: ", "Error loading" or any
            ' other longer text that starts with the same word; each of those has its own entry or
            ' none.
            Case "Error"
                Select Case GlobalVar.CurrentUser.UserLanguage
                    Case "French"
                        Return "Erreur"
                    Case "German"
                        Return "Fehler"
                End Select
            ' This key and "Error loading image" below are separate keys that return the same
            ' French text. Neither has a German branch, so German users get the English wording of
            ' whichever key was passed.
            Case "Error loading picture"
                Select Case GlobalVar.CurrentUser.UserLanguage
                    Case "French"
                        Return "Erreur pendant le chargement de l'image"
                End Select
            ' The French text here is the same as for "Error loading picture". A caller can use
            ' either English key and a French user sees identical output.
            Case "Error loading image"
                Select Case GlobalVar.CurrentUser.UserLanguage
                    Case "French"
                        Return "Erreur pendant le chargement de l'image"
                End Select
            ' Only French is translated here. A German user sees the English text through the
            ' final Return.
            Case "Close VeldaRa"
                Select Case GlobalVar.CurrentUser.UserLanguage
                    Case "French"
                        Return "Fermer VeldaRa"
                End Select
            ' The question mark is part of the key and is kept in both translations. A caller that
            ' omits it matches nothing and gets its own text back through Case Else.
            Case "Are you sure you want to close VeldaRa?"
                Select Case GlobalVar.CurrentUser.UserLanguage
                    Case "French"
                        Return "Êtes-vous sûr que vous voulez fermer VeldaRa?"
                    Case "German"
                        Return "Sind Sie sicher, dass Sie VeldaRa schließen wollen?"
                End Select
            ' The slash in "Add/Edit" is an ordinary character in the key and must be passed
            ' exactly. The French text keeps a slash in the same place.
            Case "You will lose unsaved changes in Add/Edit song."
                Select Case GlobalVar.CurrentUser.UserLanguage
                    Case "French"
                        Return "Vous allez perdre les modifications pas encore sauvegardées dans Ajouter/Éditer un chant."
                    Case "German"
                        Return "Sie werden ungesicherte Änderungen in Song hinzufügen/ändern verlieren"
                End Select
            ' This dialog title has only a French branch. "Confirm close" is matched separately
            ' from "Confirm", "Confirm delete", "Confirm cancel" and the other Confirm titles.
            Case "Confirm close"
                Select Case GlobalVar.CurrentUser.UserLanguage
                    Case "French"
                        Return "Confirmer fermer"
                End Select
            ' The French branch returns a single word with no equivalent of "Song", while the
            ' German text keeps both parts. Where the result is shown is not controlled here; this
            ' function only returns the string.
            Case "Select Song"
                Select Case GlobalVar.CurrentUser.UserLanguage
                    Case "French"
                        Return "Sélectionner"
                    Case "German"
                        Return "Song Auswählen"
                End Select
            ' The key ends with a full stop. The French text keeps it and the German text does
            ' not, which has no effect on matching because only strText is compared.
            Case "The Select Song window will be closed before performing this operation."
                Select Case GlobalVar.CurrentUser.UserLanguage
                    Case "French"
                        Return "La fenêtre Sélectionner un Chant se fermera avant d'effectuer cette opération."
                    Case "German"
                        Return "Das Song Auswählen Fenster wird geschlossen bevor Sie diese Operation ausführen können"
                End Select

            ' "OK" is the same in all three languages. In the German text it comes first in the
            ' sentence.
            Case "Press OK to let VeldaRa close the window."
                Select Case GlobalVar.CurrentUser.UserLanguage
                    Case "French"
                        Return "Appuyer sur OK pour laisser VeldaRa fermer la fenêtre."
                    Case "German"
                        Return "OK drücken um VeldaRa das Fenster schließen zu lassen"
                End Select
            ' The key has no full stop, but the French result ends with one. Only the key's form
            ' matters for matching, so a caller must pass the exact English text without a full
            ' stop.
            Case "Close Active windows"
                Select Case GlobalVar.CurrentUser.UserLanguage
                    Case "French"
                        Return "Fermer les fenêtres actives."
                    Case "German"
                        Return "Aktive Fenster schließen"
                End Select

            ' The key has no final full stop. A caller that adds one falls through to Case Else
            ' and gets the English back.
            Case "The current display does not allow this action"
                Select Case GlobalVar.CurrentUser.UserLanguage
                    Case "French"
                        Return "L'affichage actuel ne permet pas cette action"
                    Case "German"
                        Return "In der aktuellen Anzeige ist diese Aktion nicht gestattet"
                End Select

            ' This key is matched only as the exact two words. Longer texts such as "Error loading
            ' image" or "Error loading songs, ..." never reach this branch, whatever their
            ' position in the list.
            Case "Error loading"
                Select Case GlobalVar.CurrentUser.UserLanguage
                    Case "French"
                        Return "Erreur de chargement"
                    Case "German"
                        Return "Fehler beim Laden"
                End Select

            ' This is a short title key with both translations. A caller that adds a reason after
            ' the words must use a different key, or the whole text comes back in English.
            Case "Cannot import"
                Select Case GlobalVar.CurrentUser.UserLanguage
                    Case "French"
                        Return "Ne peut pas importer"
                    Case "German"
                        Return "Importieren nicht möglich"
                End Select

            ' The key has a space before the three dots. A caller passing "Please wait..." without
            ' the space does not match this entry.
            Case "Please wait ..."
                Select Case GlobalVar.CurrentUser.UserLanguage
                    Case "French"
                        Return "Attendez svp ..."
                    Case "German"
                        Return "Bitte warten ..."
                End Select

            ''''' Registration
            Case "Registration has failed with an error:"
                ' Ends with a colon, so error detail is expected to follow. Both translations also
                ' end with a colon.
                Select Case GlobalVar.CurrentUser.UserLanguage
                    ' Keeping the colon in each translation means a caller that appends the error
                    ' detail gets, for example, "Fehlers nicht durchgeführt werden:" followed
                    ' directly by that detail. Any space after the colon has to come from the
                    ' caller.
                    Case "French"
                        Return "L'inscription a échoué à cause d'une erreur:"
                    Case "German"
                        Return "Die Registrierung konnte wegen eines Fehlers nicht durchgeführt werden:"
                End Select
            ' This shorter sentence is a separate key from the one above that ends with a colon.
            ' It has only a French branch, so German users see the English sentence.
            Case "Registration has failed."
                Select Case GlobalVar.CurrentUser.UserLanguage
                    Case "French"
                        Return "L'inscription a échoué."
                End Select
            ' This key is close in meaning to "Registration has failed." but is a separate entry,
            ' and unlike that one it has a German branch.
            Case "Registration failure"
                Select Case GlobalVar.CurrentUser.UserLanguage
                    Case "French"
                        Return "Échec de l'inscription"
                    Case "German"
                        Return "Registrierung fehlgeschlagen"
                End Select
            ' Ends mid-sentence on "or", so further text is expected to follow. Each translation
            ' likewise ends on its own word for "or" ("ou", "oder") so the continuation still
            ' reads on.
            Case "Please make sure you use a valid email address or"
                ' The translations keep the sentence unfinished. A caller joining a second
                ' fragment must look that fragment up separately; this function translates only
                ' the exact string it is given.
                Select Case GlobalVar.CurrentUser.UserLanguage
                    Case "French"
                        Return "Vérifiez bien d'utiliser une adresse email valide ou"
                    Case "German"
                        Return "Bitte vergewissern Sie sich dass Sie eine gültige eMail Adresse verwenden oder"
                End Select
            ' This long sentence has no final full stop in the key or the French text, while the
            ' German text ends with one. The caller must still pass the key without a full stop.
            Case "VeldaRa Professional has been successfully registered and activated. Please keep a note of your Product Key"
                Select Case GlobalVar.CurrentUser.UserLanguage
                    Case "French"
                        Return "VeldaRa Professional a été inscrit et activé avec succès. Veuillez prendre note de votre clé de produit"
                    Case "German"
                        Return "VeldaRa Professional wurde erfogreich registriert und aktiviert. Bitte verwahren Sie Ihren Produkt-Schlüssel sicher."
                End Select
            ' This is a title key with both translations. It is matched separately from the longer
            ' success sentence above.
            Case "Successful activation"
                Select Case GlobalVar.CurrentUser.UserLanguage
                    Case "French"
                        Return "Activation avec succès"
                    Case "German"
                        Return "Erfolgreiche Aktivierung"
                End Select
            ' The capital R is part of this key. "Registration successful" further down is a
            ' different key with its own branches, although both return the same French text.
            Case "Successful Registration"
                Select Case GlobalVar.CurrentUser.UserLanguage
                    Case "French"
                        Return "Inscription avec succès"
                    Case "German"
                        Return "Erfolgreiche Registrierung"
                End Select
            ' The key ends with a full stop that both translations keep. Passing the sentence
            ' without the full stop returns the English unchanged.
            Case "Thank you for registering VeldaRa Essentials."
                Select Case GlobalVar.CurrentUser.UserLanguage
                    Case "French"
                        Return "Merci de vous enregistrer VeldaRa Essentials."
                    Case "German"
                        Return "Danke für die Registrierung VeldaRa Essentials."
                End Select
            ' The key is a full sentence ending in a full stop. Both translations keep that full
            ' stop.
            Case "If an update is available please download and install."
                Select Case GlobalVar.CurrentUser.UserLanguage
                    Case "French"
                        Return "Si une mise à jour est disponible s'il vous plaît télécharger et installer."
                    Case "German"
                        Return "Wenn ein Update verfügbar ist downloaden und installieren."
                End Select
            ' The key ends with a full stop. Both branches return their text unchanged as written
            ' here.
            Case "There has been a problem activating your Product Key. Please try again later."
                Select Case GlobalVar.CurrentUser.UserLanguage
                    Case "French"
                        Return "Il avait un problème pendant l'activation de votre clé de produit. Essayer encore plus tard, svp."
                    Case "German"
                        Return "Wenn ein Update verfügbar ist downloaden und installieren."
                End Select
            ' This is a short title key with both translations. It is matched independently of the
            ' longer activation messages around it.
            Case "Activation not successful"
                Select Case GlobalVar.CurrentUser.UserLanguage
                    Case "French"
                        Return "Activation échoué"
                    Case "German"
                        Return "Aktivierung nicht erfolgreich"
                End Select
            ' The spaced hyphen in the key must be passed exactly. A caller using a different dash
            ' character matches nothing and gets the English back.
            Case "Incorrect Product Key - please re-enter"
                Select Case GlobalVar.CurrentUser.UserLanguage
                    Case "French"
                        Return "Clé de produit incorrecte - réessayer svp"
                    Case "German"
                        Return "Produkt-Schlüssel nicht korrekt - Bitte erneut eingeben"
                End Select
            ' The key is all lowercase after the first letter, while "Incorrect Product Key -
            ' please re-enter" above capitalises "Product Key". Each must be passed with its own
            ' case.
            Case "Invalid product key"
                Select Case GlobalVar.CurrentUser.UserLanguage
                    Case "French"
                        Return "Clé de produit invalide"
                    Case "German"
                        Return "Ungültiger Produkt-Schlüssel"
                End Select
            ' The key contains an en dash before "contact", not a hyphen. A caller that builds
            ' this text with a plain hyphen will not match and gets the English text back. The
            ' translations use a hyphen in that position, which has no effect on matching.
            Case "This Product Key has been used more times than is permitted by the Licence terms and conditions – contact support@songware.example or phone (+44) 1632 960123 with your Product Key and personal details for further information."
                ' Contact details inside the key are part of the match. Changing them in the
                ' caller's text, even by spacing, stops either translation from being returned.
                Select Case GlobalVar.CurrentUser.UserLanguage
                    Case "French"
                        Return "Cette clé de produit a été utilisé plus de fois que ce que permet les conditions de la License - contactez support@songware.example ou appelez le (+44) 1632960123 avec votre clé de produit et vos coordonnées personnels pour plus d'informations."
                    Case "German"
                        Return "Dieser Produkt-Schlüssel wurde öfters verwendet als es in den Lizenzbedingungen gestattet ist. Kontaktieren Sie support@songware.example oder rufen Sie uns unter (+44) 1632960123 an. Halten Sie den Produkt-Schlüssel und die persönlichen Details bereit um weitere Informationen zu erhalten"
                End Select
            ' The exclamation mark is part of the key. The French text ends with a full stop
            ' instead, and there is no German branch.
            Case "Please enter your Product Key!"
                Select Case GlobalVar.CurrentUser.UserLanguage
                    Case "French"
                        Return "S'il vous plaît, entrez votre clé de produit."
                End Select
            ' This key has only a French branch. A German user receives this English sentence with
            ' its exclamation mark.
            Case "Please enter your full name or organisation!"
                Select Case GlobalVar.CurrentUser.UserLanguage
                    Case "French"
                        Return "S'il vous plaît, entrez votre nom et/ou l'organisation."
                End Select
            ' The French text puts a space before the exclamation mark; the key does not. That
            ' difference has no effect on matching.
            Case "Invalid email address!"
                Select Case GlobalVar.CurrentUser.UserLanguage
                    Case "French"
                        Return "Email invalide !"
                End Select
            ' This key has only a French branch, so German users see the English sentence.
            Case "Email addresses do not match!"
                Select Case GlobalVar.CurrentUser.UserLanguage
                    Case "French"
                        Return "Adresses e-mail ne correspondent pas !"
                End Select
            ' This key has only a French branch. The English text returned to other users keeps
            ' its exclamation mark.
            Case "You have successfully logged in to your VeldaRa Box account!"
                Select Case GlobalVar.CurrentUser.UserLanguage
                    Case "French"
                        Return "Vous êtes connecté avec succès à votre compte VeldaRa Box !"
                End Select
            ' This long key has a comma and a final full stop, both part of the match. Both
            ' translations end with a full stop too.
            Case "When your Voucher Code is successfully validated, all the songs in the songbook will be placed in your VeldaRa Box account, ready for download to VeldaRa."
                Select Case GlobalVar.CurrentUser.UserLanguage
                    Case "French"
                        Return "Dès que votre coupon sera validé, toutes les chants dans le songbook seront disponibles dans votre compte VeldaRa Box, prêtes à être téléchargé sur VeldaRa."
                    Case "German"
                        Return "Sobald ihr Gutschein-Code erfolgreich validiert ist werden alle Songs aus dem Songbook in Ihrer VeldaRa Box plaziert und stehen zum Download in VeldaRa bereit."
                End Select
            ' The key is two sentences in one string. The whole text must be passed as a single
            ' argument; passing each sentence on its own matches neither.
            Case "Registration is successful. Please log in now to use your voucher code."
                Select Case GlobalVar.CurrentUser.UserLanguage
                    Case "French"
                        Return "L'inscription a marché. Veuillez vous connecter maintenant en utilisant le code de votre coupon."
                    Case "German"
                        Return "Registrierung erfolgreich. Bitte loggen Sie sich jetzt ein und verwenden Sie Ihren Gutschein-Code."
                End Select
            ' The lowercase s makes this a different key from "Successful Registration" above.
            ' Both French branches return "Inscription avec succès", while their German texts
            ' differ in word order.
            Case "Registration successful"
                Select Case GlobalVar.CurrentUser.UserLanguage
                    Case "French"
                        Return "Inscription avec succès"
                    Case "German"
                        Return "Registrierung erfolgreich"
                End Select
            ' The key ends with a full stop that both translations keep. It is matched
            ' independently of the voucher-validation sentence above with similar wording.
            Case "All the songs in the songbook are now in your VeldaRa Box account, ready for download to VeldaRa."
                Select Case GlobalVar.CurrentUser.UserLanguage
                    Case "French"
                        Return "Tous les chants dans le songbook sont maintenant disponibles dans votre compte VeldaRa Box, prêtes à être téléchargé sur VeldaRa."
                    Case "German"
                        Return "Alle Songs aus dem Songbook befinden sich jetzt auf Ihrem VeldaRa Box Konto. Sie können über VeldaRa heruntergeladen werden."
                End Select
            ' The key has an exclamation mark and a full stop inside one string. The French text
            ' adds a space before the exclamation mark.
            Case "Success! Your voucher code has been accepted."
                Select Case GlobalVar.CurrentUser.UserLanguage
                    Case "French"
                        Return "Succès ! Votre coupon a été accepté."
                    Case "German"
                        Return "Erfolgreich! Ihr Gutschein Code wurde akzeptiert."
                End Select
            ' This is a short title key with both translations.
            Case "Error applying voucher"
                Select Case GlobalVar.CurrentUser.UserLanguage
                    Case "French"
                        Return "Erreur d'application coupon"
                    Case "German"
                        Return "Fehler bei der Anfrage des Gutscheins"
                End Select
            ' The key ends with a colon, so error detail can follow it. The French text keeps the
            ' colon in the same place.
            Case "Voucher validation has failed with an error:"
                Select Case GlobalVar.CurrentUser.UserLanguage
                    Case "French"
                        Return "La validation du coupon a échoué à cause d'une erreur:"
                    Case "German"
                        Return "Die Gutschein-Validierung ist fehlgeschlagen"
                End Select
            ' This key has only a French branch, so German users get the English title.
            Case "Validation failure"
                Select Case GlobalVar.CurrentUser.UserLanguage
                    Case "French"
                        Return "La validation a échoué"
                End Select
            ' The key uses two dots between spaces, not three. A caller must pass exactly ".."
            ' with a space on each side for this entry to match.
            Case "Cancellation pending .. please wait"
                Select Case GlobalVar.CurrentUser.UserLanguage
                    Case "French"
                        Return "Annulation en attendant .. attendez svp"
                    Case "German"
                        Return "Stornierung noch nicht erledigt .. bitte warten"
                End Select
            ' This is a single-word key with only a French branch. German users see the English
            ' word.
            Case "Stopped"
                Select Case GlobalVar.CurrentUser.UserLanguage
                    Case "French"
                        Return "Arrêté"
                End Select
            ' This key and "Import was stopped" below return identical French and German text. A
            ' change meant for both must be made in both places.
            Case "Operation was cancelled"
                Select Case GlobalVar.CurrentUser.UserLanguage
                    Case "French"
                        Return "L'opération a été annulé"
                    Case "German"
                        Return "Die Operation wurde abgebrochen"
                End Select
            ' Passing this key gives the same output as "Operation was cancelled"; French and
            ' German users do not see the word "import".
            Case "Import was stopped"
                Select Case GlobalVar.CurrentUser.UserLanguage
                    Case "French"
                        Return "L'opération a été annulé"
                    Case "German"
                        Return "Die Operation wurde abgebrochen"
                End Select
            ' The trailing colon and space are part of the key. The French text keeps them so an
            ' appended value follows after a space.
            Case "Checking for duplicates: "
                ' A German user gets "Checking for duplicates: " back, trailing space included,
                ' through the final Return.
                Select Case GlobalVar.CurrentUser.UserLanguage
                    Case "French"
                        Return "Vérification des copies: "
                End Select
            ' The trailing space is part of the key and of the French text, because the item that
            ' could not be downloaded is appended after it.
            Case "Could not download "
                ' This key has no German branch, so a German user gets the English prefix back
                ' with its trailing space still in place.
                Select Case GlobalVar.CurrentUser.UserLanguage
                    Case "French"
                        Return "Impossible de télécharger "
                End Select
            ' "Cancelled ..." with a space and three dots is a separate key from plain "Cancelled"
            ' below. The French text keeps the same space-and-dots ending.
            Case "Cancelled ..."
                Select Case GlobalVar.CurrentUser.UserLanguage
                    Case "French"
                        Return "Annulé ..."
                End Select
            ' This is the bare word without dots. It matches only if the caller passes exactly
            ' "Cancelled".
            Case "Cancelled"
                Select Case GlobalVar.CurrentUser.UserLanguage
                    Case "French"
                        Return "Annulé"
                End Select
            ' This key has only a French branch. German users see the English text.
            Case "Download stopped"
                Select Case GlobalVar.CurrentUser.UserLanguage
                    Case "French"
                        Return "Téléchargement annulé"
                End Select
            ' The leading and trailing spaces are part of the key. The French text keeps both so
            ' that text joined on either side stays separated, e.g. " - téléchargement Page " & 2
            ' ends in "Page 2".
            Case " - downloading Page "
                ' A German user receives " - downloading Page " unchanged, with both spaces in
                ' place.
                Select Case GlobalVar.CurrentUser.UserLanguage
                    Case "French"
                        Return " - téléchargement Page "
                End Select
            ' Visual Basic literals have no escape sequences, so the trailing backslash is a
            ' literal character. Text appended by the caller follows it directly, for example
            ' "Erreur téléchargement: Annotations\" followed by a file name.
            Case "Error downloading: Annotations\"
                ' The French text keeps the English folder name "Annotations" with its trailing
                ' backslash, so a file name appended by the caller forms the same path fragment in
                ' either language.
                Select Case GlobalVar.CurrentUser.UserLanguage
                    Case "French"
                        Return "Erreur téléchargement: Annotations\"
                End Select
            ' Trailing ": " is kept in the French text so the appended song title is separated
            ' from the label. German users get the English label.
            Case "Song added: "
                ' The French text keeps the colon and trailing space of the key. For example,
                ' "Chant ajouté: " followed by a title gives "Chant ajouté: " and then that title.
                Select Case GlobalVar.CurrentUser.UserLanguage
                    Case "French"
                        Return "Chant ajouté: "
                End Select
            ' The French text keeps the trailing ": " of the key, so the appended title follows
            ' after a colon and a space. There is no German branch.
            Case "Song updated: "
                Select Case GlobalVar.CurrentUser.UserLanguage
                    Case "French"
                        Return "Chant est mis à jour: "
                End Select
            ' Starts with " - " because it is appended after other text. The French text keeps the
            ' same prefix so the joined line reads the same way.
            Case " - duplicate image not replaced"
                ' This key has only a French branch. German users get the English suffix with its
                ' leading " - " intact.
                Select Case GlobalVar.CurrentUser.UserLanguage
                    Case "French"
                        Return " - image dupliquée pas remplacé"
                End Select
            ' The key ends with an exclamation mark and the French text with a full stop. Only the
            ' key's form matters for matching.
            Case "Please select country!"
                Select Case GlobalVar.CurrentUser.UserLanguage
                    Case "French"
                        Return "S'il vous plaît choisissez un pays."
                End Select
            ' The key has no final punctuation, and neither does the French text. There is no
            ' German branch.
            Case "Please acknowledge that you agree to the Terms and Conditions"
                Select Case GlobalVar.CurrentUser.UserLanguage
                    Case "French"
                        Return "S'il vous plaît reconnaissez que vous acceptez les conditions d'inscription"
                End Select
            ' The trailing space is kept in both translations so the appended file name does not
            ' run into the last word.
            Case "VeldaRa cannot find the file "
                Select Case GlobalVar.CurrentUser.UserLanguage
                    Case "French"
                        ' The French text ends with a space, as the key does, so an appended file
                        ' name becomes, for example, "fichier " followed by that name.
                        Return "VeldaRa ne localise pas le fichier "
                    Case "German"
                        Return "VeldaRa kann die Datei nicht finden "
                End Select
            ' This key has no final full stop and neither translation has one. It is matched
            ' separately from "VeldaRa cannot find the file ", which ends with a space.
            Case "The file may have been moved or deleted"
                Select Case GlobalVar.CurrentUser.UserLanguage
                    Case "French"
                        Return "Le fichier a été déplacé ou effacé"
                    Case "German"
                        Return "Die Datei wurde verschoben oder gelöscht"
                End Select
            ' This key has only a French branch, which returns a single word.
            Case "Deletion completed"
                Select Case GlobalVar.CurrentUser.UserLanguage
                    Case "French"
                        Return "Effacé"
                End Select
            ' Starts with a space because a count is placed directly before it by the caller; the
            ' key must keep that space to match.
            Case " files deleted."
                ' With a count of 5 placed in front, the French result reads "5 fichiers
                ' effacés."; a German user gets " files deleted." back.
                Select Case GlobalVar.CurrentUser.UserLanguage
                    Case "French"
                        Return " fichiers effacés."
                End Select
            ' This is a short title key with both translations. It does not match "Cannot find "
            ' or other file messages, because only whole strings are compared.
            Case "File not found"
                Select Case GlobalVar.CurrentUser.UserLanguage
                    Case "French"
                        Return "Fichier pas trouvé"
                    Case "German"
                        Return "Datei nicht gefunden"
                End Select
            ' The question mark is part of the key. Both translations keep it, so the result still
            ' reads as a question.
            Case "Select alternative location?"
                Select Case GlobalVar.CurrentUser.UserLanguage
                    Case "French"
                        Return "Sélectionner un emplacement alternatif?"
                    Case "German"
                        Return "Wählen Sie einen anderen Ort?"
                End Select
            ' The key ends with a full stop that both translations keep. It is a separate key from
            ' "Browse for folder" further down.
            Case "Browse for folder which contains captured sheet music."
                Select Case GlobalVar.CurrentUser.UserLanguage
                    Case "French"
                        Return "Trouver des fichiers qui contiennent des partitions saisies."
                    Case "German"
                        Return "Nach einem Ordner suchen der Musiknoten beinhalten."
                End Select
            ' The exclamation mark is part of the key. Both translations also end with one, the
            ' French text after a space.
            Case "Surname cannot be empty!"
                Select Case GlobalVar.CurrentUser.UserLanguage
                    Case "French"
                        Return "Le champs Nom ne peut pas être vide !"
                    Case "German"
                        Return "Nachname muss ausgefüllt sein!"
                End Select
            ' This title key pairs with the message above and has both translations.
            Case "Surname missing"
                Select Case GlobalVar.CurrentUser.UserLanguage
                    Case "French"
                        Return "Nom manquant"
                    Case "German"
                        Return "Nachname fehlt"
                End Select
            ' The exclamation mark is part of the key. Both translations keep it.
            Case "You must select an image for the icon!"
                Select Case GlobalVar.CurrentUser.UserLanguage
                    Case "French"
                        Return "Vous devez sélectionner une image comme icône !"
                    Case "German"
                        Return "Sie müssen für das Icon ein Bild auswählen!"
                End Select
            ' This key has no final punctuation; a caller that adds a full stop gets the English
            ' back.
            Case "Press the Browse button"
                Select Case GlobalVar.CurrentUser.UserLanguage
                    Case "French"
                        Return "Appuyer le bouton Naviguer"
                    Case "German"
                        Return "Auf Datei klicken"
                End Select
            ' This is a short title key with both translations.
            Case "No image selected"
                Select Case GlobalVar.CurrentUser.UserLanguage
                    Case "French"
                        Return "Pas d'image sélectionnée"
                    Case "German"
                        Return "Kein Bild ausgewählt"
                End Select
            ' The key ends with an exclamation mark. French puts a space before it, and German
            ' keeps it without one.
            Case "You must give the icon a name!"
                Select Case GlobalVar.CurrentUser.UserLanguage
                    Case "French"
                        Return "Vous devez nommer l'icône !"
                    Case "German"
                        Return "Sie müssen dem Icon einen Namen geben!"
                End Select
            ' This is a short two-word title key, matched only in exactly this form.
            Case "No name"
                Select Case GlobalVar.CurrentUser.UserLanguage
                    Case "French"
                        Return "Pas de nom"
                    Case "German"
                        Return "Kein Name"
                End Select
            ' The key ends with an exclamation mark. The German text has none, which does not
            ' affect matching.
            Case "You must enter a URL!"
                Select Case GlobalVar.CurrentUser.UserLanguage
                    Case "French"
                        Return "Vous devez saisir un URL !"
                    Case "German"
                        Return "Sie müssen eine URL eingeben"
                End Select
            ' This is a short title key paired with the URL message above.
            Case "No URL"
                Select Case GlobalVar.CurrentUser.UserLanguage
                    Case "French"
                        Return "Pas de URL"
                    Case "German"
                        Return "Keine URL"
                End Select
            ' The key has no final punctuation, and neither translation adds any.
            Case "Unable to add this Link Icon"
                Select Case GlobalVar.CurrentUser.UserLanguage
                    Case "French"
                        Return "Impossible d'ajouter cette icône de lien"
                    Case "German"
                        Return "Link Icon kann nicht hinzugefügt werden"
                End Select
            ' This is a short title key with both translations.
            Case "Error saving image"
                Select Case GlobalVar.CurrentUser.UserLanguage
                    Case "French"
                        Return "Erreur pendant l'enregistrement de l'image"
                    Case "German"
                        Return "Fehler beim Speichern des Bildes"
                End Select
            Case "Error: "
                Select Case GlobalVar.CurrentUser.UserLanguage
                    Case "French"
                        ' The French and German texts both keep the colon and space, so "Erreur: "
                        ' followed by an exception message reads "Erreur: " and then that message.
                        ' The appended message itself is not translated here.
                        Return "Erreur: "
                    Case "German"
                        Return "Fehler: "
                End Select
            ' The key has no final full stop, and neither translation adds one.
            Case "Please select the item you wish to delete"
                Select Case GlobalVar.CurrentUser.UserLanguage
                    Case "French"
                        Return "Veuillez choisir l'article que vous souhaitez effacer"
                    Case "German"
                        Return "Bitte wählen Sie das Element, das Sie löschen wollen"
                End Select
            ' This is a short title key with both translations.
            Case "No selection"
                Select Case GlobalVar.CurrentUser.UserLanguage
                    Case "French"
                        Return "Pas de sélection"
                    Case "German"
                        Return "Keine Auswahl"
                End Select
            ' The key has no final punctuation, so a caller that adds a colon or full stop gets
            ' the English back.
            Case "Select which songs you want to import"
                Select Case GlobalVar.CurrentUser.UserLanguage
                    Case "French"
                        Return "Sélectionner les chants que vous voulez importer"
                    Case "German"
                        Return "Auswahl, welche Songs Sie importieren wollen"
                End Select
            ' The key ends with a question mark. The German text keeps it and the French text ends
            ' without one.
            Case "Are you sure you want to delete this Link Icon?"
                Select Case GlobalVar.CurrentUser.UserLanguage
                    Case "French"
                        Return "Êtes-vous sûr que vous voulez effacer cette icône de lien"
                    Case "German"
                        Return "Sind sie sicher dass das Link Icon gelöscht werden soll?"
                End Select
            ' The capitalised NOT is part of the key. Under binary comparison a caller writing
            ' "not" in lowercase does not match this entry.
            Case "If it is in use by any songs it will NOT be deleted."
                Select Case GlobalVar.CurrentUser.UserLanguage
                    Case "French"
                        Return "Si il est en usage par un chant il ne sera PAS effacé."
                    Case "German"
                        Return "Wenn es von irgend einem Song verwendet wird kann es nicht gelöscht werden."
                End Select
            ' "Confirm delete" is its own key, with both translations, separate from "Confirm" and
            ' "Confirm close".
            Case "Confirm delete"
                Select Case GlobalVar.CurrentUser.UserLanguage
                    Case "French"
                        Return "Confirmer l'effacement"
                    Case "German"
                        Return "Löschen bestätigen"
                End Select
            ' The key writes "LinkIcon" as one word, while "Unable to add this Link Icon" above
            ' has two words. Each must be passed exactly as written in its own Case.
            Case "Cannot delete - LinkIcon is in use!"
                Select Case GlobalVar.CurrentUser.UserLanguage
                    Case "French"
                        Return "Ne peut pas effacer - L'icône du lien est en usage !"
                    Case "German"
                        Return "Kann nicht gelöscht werden - Link Icon ist in Verwendung!"
                End Select
            ' The key keeps the spaced hyphen and exclamation mark; both translations use the same
            ' pattern.
            Case "Cannot delete - this author is in use!"
                Select Case GlobalVar.CurrentUser.UserLanguage
                    Case "French"
                        Return "Ne peut pas effacer - cet auteur est en usage !"
                    Case "German"
                        Return "Kann nicht gelöscht werden - Autor ist in Verwendung!"
                End Select
            ' This key follows the same pattern as the author key above but names a category.
            ' Whole-string matching keeps the two apart.
            Case "Cannot delete - this category is in use!"
                Select Case GlobalVar.CurrentUser.UserLanguage
                    Case "French"
                        Return "Ne peut pas effacer - cette catégorie est en usage !"
                    Case "German"
                        Return "Kann nicht gelöscht werden - Kategorien ist in Verwendung!"
                End Select
            ' This shorter title key does not match the longer "Cannot delete - ..." messages
            ' above, because only whole strings are compared.
            Case "Cannot delete"
                Select Case GlobalVar.CurrentUser.UserLanguage
                    Case "French"
                        Return "Ne peut pas effacer"
                    Case "German"
                        Return "Kann nicht gelöscht werden"
                End Select
            ' This short key is separate from "Browse for folder which contains captured sheet
            ' music." and from "Browse" further down.
            Case "Browse for folder"
                Select Case GlobalVar.CurrentUser.UserLanguage
                    Case "French"
                        Return "Trouver des fichiers"
                    Case "German"
                        Return "Nach einem Ordner suchen"
                End Select
            ' The key has no final full stop, and neither translation adds one.
            Case "There is insufficient available space on this drive for a backup"
                Select Case GlobalVar.CurrentUser.UserLanguage
                    Case "French"
                        Return "Il n'y a pas assez d'espace sur ce disque pour une copie sauvegarde"
                    Case "German"
                        Return "Der verfügbare Speicherplatz auf diesem Laufwerk reicht nicht für ein Backup"
                End Select
            ' This key and "Copying sheet music ..." below return identical French and German
            ' text. A French or German user sees the same status text for both.
            Case "Copying image files ..."
                Select Case GlobalVar.CurrentUser.UserLanguage
                    Case "French"
                        Return "Copie de la partition en cours ..."
                    Case "German"
                        Return "Musiknoten kopieren"
                End Select
            ' This key returns exactly the same strings as "Copying image files ..." above.
            Case "Copying sheet music ..."
                Select Case GlobalVar.CurrentUser.UserLanguage
                    Case "French"
                        Return "Copie de la partition en cours ..."
                    Case "German"
                        Return "Musiknoten kopieren"
                End Select
            ' The key ends with a space and three dots, which must be passed exactly. Both
            ' translations keep the same ending.
            Case "Copying database ..."
                Select Case GlobalVar.CurrentUser.UserLanguage
                    Case "French"
                        Return "Copie de la base de donnée en cours ..."
                    Case "German"
                        Return "Datenbank kopieren ..."
                End Select
            ' The key is two sentences in one string. The French text is a single shorter
            ' sentence, while the German text keeps both sentences.
            Case "VeldaRa has encountered a problem with copying files. The operation will be cancelled."
                Select Case GlobalVar.CurrentUser.UserLanguage
                    Case "French"
                        Return "La copie de fichiers d'erreur."
                    Case "German"
                        Return "VeldaRa hat beim Kopieren der Dateien einen Fehler festgestellt. Dieser Vorgang wird storniert."
                End Select
            ' This is a short status key with both translations.
            Case "Backup completed"
                Select Case GlobalVar.CurrentUser.UserLanguage
                    Case "French"
                        Return "Copie sauvegarde achevée"
                    Case "German"
                        Return "Backup fertiggestellt"
                End Select
            ' The trailing " = " is kept in both translations so an appended size reads, for
            ' example, "Speicherplatz für das Backup erforderlich = " followed by the figure.
            Case "Space required for backup = "
                Select Case GlobalVar.CurrentUser.UserLanguage
                    Case "French"
                        ' The French text keeps the trailing " = ", so an appended figure follows
                        ' the equals sign after a space.
                        Return "Espace nécessaire pour copie sauvegarde = "
                    Case "German"
                        Return "Speicherplatz für das Backup erforderlich = "
                End Select
            ' The trailing ": " is kept in both translations so the appended path follows a colon
            ' and a space.
            Case "Current data path: "
                Select Case GlobalVar.CurrentUser.UserLanguage
                    Case "French"
                        ' The French text ends with a colon and space, so "Chemin d'accès au
                        ' fichier actuel: " followed by a path keeps the path separated from the
                        ' label.
                        Return "Chemin d'accès au fichier actuel: "
                    Case "German"
                        Return "Aktueller Pfad: "
                End Select
            ' The key ends with a space and three dots, as do both translations.
            Case "Retrieving space required ..."
                Select Case GlobalVar.CurrentUser.UserLanguage
                    Case "French"
                        Return "Récupération espace requis ..."
                    Case "German"
                        Return "Speicherplatz freimachen erforderlich ..."
                End Select
            ' The key is three sentences ending in a question mark, all in one string. The whole
            ' text must be passed at once for a match.
            Case "Warning: all current connections will be released. Make sure all other users are aware of this. Continue?"
                Select Case GlobalVar.CurrentUser.UserLanguage
                    Case "French"
                        Return "Attention: toutes les connections en cours seront interrompues. Assurez-vous que tout autre utilisateur est au courant. Continuez?"
                    Case "German"
                        Return "Warnung: alle aktuellen Verbindungen werden aufgelöst. Vergewissern Sie sich, dass sich alle anderen Benutzer dessen bewusst sind. Fortsetzen?"
                End Select
            ' "Confirm proceed" is a separate title key from the other Confirm titles.
            Case "Confirm proceed"
                Select Case GlobalVar.CurrentUser.UserLanguage
                    Case "French"
                        Return "Confirmer la procédure"
                    Case "German"
                        Return "Fortfahren bestätigen"
                End Select
            ' The key ends with a space and three dots, which both translations keep.
            Case "Please wait while the database is being packed ..."
                Select Case GlobalVar.CurrentUser.UserLanguage
                    Case "French"
                        Return "Attendez pendant le package de la base de donnée ..."
                    Case "German"
                        Return "Bitte warten bis die Datenbank komprimiert ist ..."
                End Select
            ' The spaced hyphen and the final full stop are part of the key. Both translations
            ' keep them in the same positions.
            Case "An attempt to pack the database failed - this may be due to other connections open."
                Select Case GlobalVar.CurrentUser.UserLanguage
                    Case "French"
                        Return "Une tentative de package de la base de donnée à échouée - ceci peut-être à cause d'autres connections en cours."
                    Case "German"
                        Return "Der Versuch die Datenbank zu komprimieren ist fehlgeschlagen - es könnte sein, dass noch andere Verbindungen geöffnet sind."
                End Select
            ' The key has no final full stop, and both translations follow it.
            Case "Please try again later when all other connections are closed"
                Select Case GlobalVar.CurrentUser.UserLanguage
                    Case "French"
                        Return "Essayez encore plus tard lorsque toutes les connections sont fermées"
                    Case "German"
                        Return "Bitte versuchen Sie es später nochmal wenn alle anderen Verbindungen geschlossen wurden"
                End Select
            ' This is a short status key with both translations.
            Case "Packing completed"
                Select Case GlobalVar.CurrentUser.UserLanguage
                    Case "French"
                        Return "Opération achevée"
                    Case "German"
                        Return "Komprimierung fertiggestellt"
                End Select
            ' The key contains an exclamation mark and a question mark in one string. Both
            ' translations keep both marks.
            Case "Editing notes! Do you want to save changes?"
                Select Case GlobalVar.CurrentUser.UserLanguage
                    Case "French"
                        Return "En train d'éditer les remarques ! Voulez-vous enregistrer les modifications?"
                    Case "German"
                        Return "Notizen bearbeiten! Wollen sie die Änderungen speichern?"
                End Select
            ' The key ends with a question mark. There is only a French branch, so German users
            ' see the English question.
            Case "Do you want to save your changes?"
                Select Case GlobalVar.CurrentUser.UserLanguage
                    Case "French"
                        Return "Voulez-vous enregistrer les modifications?"
                End Select
            ' The spaced hyphen and the slash are part of this key. There is only a French branch.
            Case "VeldaRa - Add/Edit song"
                Select Case GlobalVar.CurrentUser.UserLanguage
                    Case "French"
                        Return "VeldaRa - Ajouter/Éditer un chant"
                End Select
            ' The brackets are part of the key. Both translations keep them, so the result still
            ' appears in brackets.
            Case "(Playlist notes only)"
                Select Case GlobalVar.CurrentUser.UserLanguage
                    Case "French"
                        Return "(Remarques de la liste de lecture seulement)"
                    Case "German"
                        Return "(Nur Notizen der Playlist)"
                End Select
            ' The key has no final punctuation. It is a separate key from "Do you want to save
            ' your changes?".
            Case "Save changes"
                Select Case GlobalVar.CurrentUser.UserLanguage
                    Case "French"
                        Return "Enregistrer les modifications"
                    Case "German"
                        Return "Änderungen zu speichern"
                End Select
            ' The key ends with a question mark, which both translations keep.
            Case "Save Playlist?"
                Select Case GlobalVar.CurrentUser.UserLanguage
                    Case "French"
                        Return "Enregistrer la liste de lecture?"
                    Case "German"
                        Return "Playlist speichern?"
                End Select
            ' The key ends with a full stop. Only the German branch omits it in its result, and
            ' matching is not affected.
            Case "The song file to import is not in this folder."
                Select Case GlobalVar.CurrentUser.UserLanguage
                    Case "French"
                        Return "Le fichier à importer n'est pas dans ce dossier"
                    Case "German"
                        Return "Die zu importierende Song-Datei befindet sich nicht in diesem Ordner"
                End Select
            ' The trailing space is kept in both translations because the missing item is appended
            ' after it.
            Case "Cannot find "
                Select Case GlobalVar.CurrentUser.UserLanguage
                    Case "French"
                        ' The French text ends with a space, so an appended name reads "Ne
                        ' localise pas " followed by that name.
                        Return "Ne localise pas "
                    Case "German"
                        Return "Nicht gefunden "
                End Select

            ' This title key and the sentence below return the same French and German text.
            Case "Invalid backup folder"
                Select Case GlobalVar.CurrentUser.UserLanguage
                    Case "French"
                        Return "Dossier de copie sauvegarde invalide"
                    Case "German"
                        Return "Ungültiger Backup Ordner"
                End Select
            ' This full-sentence key returns the same text as the short "Invalid backup folder"
            ' title.
            Case "This is not a valid backup folder."
                Select Case GlobalVar.CurrentUser.UserLanguage
                    Case "French"
                        Return "Dossier de copie sauvegarde invalide"
                    Case "German"
                        Return "Ungültiger Backup Ordner"
                End Select
            ' The key has three dots with no space before them, unlike "Please wait ..." above.
            ' The two keys are therefore distinct, and a caller must use this exact spacing.
            Case "Please wait while VeldaRa prepares the import data..."
                Select Case GlobalVar.CurrentUser.UserLanguage
                    Case "French"
                        Return "Svp, patientez pendant que VeldaRa prépare les données à importer ..."
                    Case "German"
                        Return "Bitte warten während VeldaRa den Datenimport vorbereitet"
                End Select
            ' The key is two sentences in one string with an exclamation mark between them. Both
            ' translations keep that shape.
            Case "This is the current database in use! Please browse to another one for import."
                Select Case GlobalVar.CurrentUser.UserLanguage
                    Case "French"
                        Return "Ceci est la base de donnée en usage ! Trouver une autre à importer."
                    Case "German"
                        Return "Das ist die aktuell verwendete Datenbank! Bitte suchen Sie nach einer Weiteren für den Import."
                End Select
            ' This is a short title key paired with the message above.
            Case "In use"
                Select Case GlobalVar.CurrentUser.UserLanguage
                    Case "French"
                        Return "En usage"
                    Case "German"
                        Return "In Verwendung"
                End Select
            ' The key has no final full stop, and both translations follow it.
            Case "Could not convert previous database for import"
                Select Case GlobalVar.CurrentUser.UserLanguage
                    Case "French"
                        Return "Impossible de convertir la précédente base de donnée pour l'import"
                    Case "German"
                        Return "Vorhergehende Datenbank konnte für den Import nicht konvertiert werden"
                End Select
            ' This is a separate, shorter key from the one above. Its French text is the same as
            ' for the longer key, while its German text is different.
            Case "Unable to convert database"
                Select Case GlobalVar.CurrentUser.UserLanguage
                    Case "French"
                        Return "Impossible de convertir la précédente base de donnée pour l'import"
                    Case "German"
                        Return "Konvertieren der Datenbank nicht möglich"
                End Select
            ' The key is two sentences. Both translations end with a full stop, as the key does.
            Case "Web Links in songs are not imported. To transfer songs complete with web links use VeldaRa box."
                Select Case GlobalVar.CurrentUser.UserLanguage
                    Case "French"
                        Return "Les liens internet des chants ne sont pas importés. Veuillez utiliser VeldaRa Box pour transférer des chants ayant des liens internet."
                    Case "German"
                        Return "Weblinks in Songs wurden nicht importiert. Um Songs vollständig mit den Weblinks zu transferieren verwenden Sie die VeldaRa Box."
                End Select
            ' The slash in "text/chords" is part of the key. Both translations keep a slash in the
            ' same place.
            Case "There is nothing to display, you must insert text/chords first"
                Select Case GlobalVar.CurrentUser.UserLanguage
                    Case "French"
                        Return "Il n'y a rien à afficher, vous devez d'abord insérer un texte/des accords"
                    Case "German"
                        Return "Es kann nichts angezeigt werden, Sie müssen zuerst Text/Akkorde hinzufügen"
                End Select
            ' This key differs from the one above only at the end. Whole-string matching keeps the
            ' two apart.
            Case "There is nothing to display, you must add music first"
                Select Case GlobalVar.CurrentUser.UserLanguage
                    Case "French"
                        Return "Il n'y a rien à afficher, vous devez d'abord ajouter de la musique"
                    Case "German"
                        Return "Es kann nichts angezeigt werden, Sie müssen zuerst Noten hinzufügen"
                End Select
            ' This is a short title key paired with the chords message above.
            Case "No chords"
                Select Case GlobalVar.CurrentUser.UserLanguage
                    Case "French"
                        Return "Pas d'accords"
                    Case "German"
                        Return "Keine Akkorde"
                End Select
            ' This is a short title key paired with the music message above.
            Case "No music"
                Select Case GlobalVar.CurrentUser.UserLanguage
                    Case "French"
                        Return "Pas de musique"
                    Case "German"
                        Return "Keine Noten"
                End Select
            ' If a caller joins this key, a count and the next key, German gives "Sie haben " & 40
            ' & " Zeilen eingegeben aber ..." which reads "Sie haben 40 Zeilen eingegeben aber
            ' ...". Each part must be looked up separately.
            Case "You have entered "
                Select Case GlobalVar.CurrentUser.UserLanguage
                    Case "French"
                        Return "Vous avez insérer "
                    Case "German"
                        Return "Sie haben "
                End Select
            ' Starts with a space because a number is placed directly before it. All three
            ' languages keep that space so the count does not run into the first word.
            Case " lines but no page breaks, so your text may appear small on the screen."
                Select Case GlobalVar.CurrentUser.UserLanguage
                    Case "French"
                        Return " lignes mais aucun saut de page, ainsi votre texte pourra apparaitre petit sur l'écran."
                    Case "German"
                        Return " Zeilen eingegeben aber keine Seitenumbrüche. Ihr Text kann eventuell sehr klein angezeigt werden."
                End Select
            ' The single quotes around 'Auto pages' are part of the key. French keeps that phrase
            ' in quotes, and German quotes a different phrase.
            Case "Use Page breaks and Pages per screen to improve the appearance of your chord sheet, or use 'Auto pages'."
                Select Case GlobalVar.CurrentUser.UserLanguage
                    Case "French"
                        Return "Utiliser les sauts de pages et Pages par écran pour améliorer l'apparence de votre tablature, ou utiliser 'Auto pages'."
                    Case "German"
                        Return "Verwende Seitenumbrüche und 'Seiten per Bildfläche' um die Darstellung der Akkordnoten zu verbessern, oder verwenden Seitenlayout."
                End Select
            ' The key ends with an exclamation mark. Neither translation has one, which does not
            ' affect matching.
            Case "The selected icon is not allowed to be assigned to a song!"
                Select Case GlobalVar.CurrentUser.UserLanguage
                    Case "French"
                        Return "L'icône sélection n'est pas autorisée d'être attribué à un chant"
                    Case "German"
                        Return "Das gewählte Icon darf keinem Song zugeteilt werden"
                End Select
            ' This is a short title key. It is distinct from "Unable to assign icon" below,
            ' although both describe the same situation.
            Case "Cannot assign this icon"
                Select Case GlobalVar.CurrentUser.UserLanguage
                    Case "French"
                        Return "Ne peut pas attribuer cette icône"
                    Case "German"
                        Return "Kann dieses Icon nicht zuteilen"
                End Select
            ' This is a separate title key from "Cannot assign this icon", with its own
            ' translations.
            Case "Unable to assign icon"
                Select Case GlobalVar.CurrentUser.UserLanguage
                    Case "French"
                        Return "Impossible d'attribuer l'icône"
                    Case "German"
                        Return "Icon nicht zuteilbar"
                End Select
            ' The key ends with an exclamation mark. Both translations keep it.
            Case "Please select an icon to assign to the song!"
                Select Case GlobalVar.CurrentUser.UserLanguage
                    Case "French"
                        Return "Sélectionner une icône à assigner au chant, svp !"
                    Case "German"
                        Return "Bitte wählen Sie ein Icon um es einem Song zuzuteilen!"
                End Select
            ' This is a short title key paired with the message above.
            Case "No icon to assign"
                Select Case GlobalVar.CurrentUser.UserLanguage
                    Case "French"
                        Return "Pas d'icône à assigner"
                    Case "German"
                        Return "Kein Icon zum Zuteilen"
                End Select
            ' This is a short key with both translations and no trailing punctuation.
            Case "Error setting properties"
                Select Case GlobalVar.CurrentUser.UserLanguage
                    Case "French"
                        Return "Erreur pendant le réglage des propriétés"
                    Case "German"
                        Return "Fehler beim Setzen der Eigenschaften"
                End Select
            ' The trailing comma and space are kept so a name can follow. There is only a French
            ' branch, so German users get the English greeting.
            Case "Welcome, "
                Select Case GlobalVar.CurrentUser.UserLanguage
                    Case "French"
                        ' The French text keeps the comma and space, so "Bienvenu, " followed by a
                        ' name reads as a greeting.
                        Return "Bienvenu, "
                End Select
            ' The trailing ": " is kept in both translations; "Anzahl der Songs: " & 250 gives
            ' "Anzahl der Songs: 250".
            Case "No. of songs: "
                Select Case GlobalVar.CurrentUser.UserLanguage
                    Case "French"
                        Return "Nb de chants: "
                    Case "German"
                        Return "Anzahl der Songs: "
                End Select
            ' This is a single-word key with only a French branch.
            Case "Subscribe"
                Select Case GlobalVar.CurrentUser.UserLanguage
                    Case "French"
                        Return "Souscrire"
                End Select
            Case "Upgrade"
                Select Case GlobalVar.CurrentUser.UserLanguage
                    Case "French"
                        ' A French user gets the French word. A German user gets "Upgrade" from
                        ' the German branch, and any other language gets the same word from the
                        ' final Return.
                        Return "Améliorer"
                    Case "German"
                        ' The German branch returns the same word as the key. Removing it would
                        ' not change the output, because the final Return yields the key anyway.
                        Return "Upgrade"
                End Select
            ' The key ends with a space and three dots, which both translations keep.
            Case "Loading song list from VeldaRa Box ..."
                Select Case GlobalVar.CurrentUser.UserLanguage
                    Case "French"
                        Return "Chargement liste de chants de VeldaRa Box ..."
                    Case "German"
                        Return "Song Liste von VeldaRa Box herunterladen ..."
                End Select
            ' The spaced hyphen is part of the key. Both translations keep it in the same place.
            Case "Cannot extract - error loading file"
                Select Case GlobalVar.CurrentUser.UserLanguage
                    Case "French"
                        Return "Ne peut pas extraire - erreur pendant le chargement du fichier"
                    Case "German"
                        Return "Kann nicht extrahieren - Fehler beim Laden der Datei"
                End Select
            ' The key spells "PDf" with a lowercase f. Under the default binary comparison, the
            ' caller's string must use that same spelling for either translation to apply.
            Case "Cannot extract - PDf file not loaded"
                Select Case GlobalVar.CurrentUser.UserLanguage
                    Case "French"
                        Return "Ne peut pas extraire - le fichier PDF n'est pas chargé"
                    Case "German"
                        Return "Kann nicht extrahieren - PDF nicht geladen"
                End Select
            ' The key is two sentences with a full stop after each. Both translations keep both
            ' sentences.
            Case "No area selected. Hold the left mouse button and drag to select an area."
                Select Case GlobalVar.CurrentUser.UserLanguage
                    Case "French"
                        Return "Pas de sélection. Appuyer le bouton gauche et glisser pour sélectionner une zone."
                    Case "German"
                        Return "Kein Bereich ausgewählt. Halten Sie die linke Maustaste und ziehen Sie den Zeiger über einen Bereich."
                End Select
            ' This short title key returns the same French and German text as "Select a crop area"
            ' below.
            Case "No area selected"
                Select Case GlobalVar.CurrentUser.UserLanguage
                    Case "French"
                        Return "Pas de sélection"
                    Case "German"
                        Return "Kein Bereich ausgewählt"
                End Select
            ' This key's French and German branches return the same text as "No area selected".
            ' Neither translation renders the words "crop area".
            Case "Select a crop area"
                Select Case GlobalVar.CurrentUser.UserLanguage
                    Case "French"
                        Return "Pas de sélection"
                    Case "German"
                        Return "Kein Bereich ausgewählt"
                End Select
            ' The key ends with a question mark, which both translations keep.
            Case "Do you want to save this text?"
                Select Case GlobalVar.CurrentUser.UserLanguage
                    Case "French"
                        Return "Voulez-vous enregistrer ce texte?"
                    Case "German"
                        Return "Wollen Sie diesen Text speichern?"
                End Select
            ' "Confirm cancel" is its own title key, separate from "Confirm" and the other Confirm
            ' titles.
            Case "Confirm cancel"
                Select Case GlobalVar.CurrentUser.UserLanguage
                    Case "French"
                        Return "Confirmer annuler"
                    Case "German"
                        Return "Abbrechen bestätigen"
                End Select
            ' The trailing space is kept in both translations so the item name appended by the
            ' caller stays separated from the label.
            Case "Error opening "
                Select Case GlobalVar.CurrentUser.UserLanguage
                    Case "French"
                        ' The French text ends with a space, so an appended file name follows
                        ' "ouverture " directly after that space.
                        Return "Erreur pendant l'ouverture "
                    Case "German"
                        Return "Fehler beim Öffnen "
                End Select
            ' This is a short title key with both translations.
            Case "Cannot open file"
                Select Case GlobalVar.CurrentUser.UserLanguage
                    Case "French"
                        Return "Ne peut pas ouvrir le fichier"
                    Case "German"
                        Return "Kann Datei nicht öffnen"
                End Select
            ' This key and the longer one below return identical French and German text.
            Case "Cannot add - error loading file"
                Select Case GlobalVar.CurrentUser.UserLanguage
                    Case "French"
                        Return "Ne peut pas ajouter - erreur pendant le chargement du fichier"
                    Case "German"
                        Return "Kann nichts hinzufügen - Fehler beim Laden der Datei"
                End Select
            ' The extra words "to auto-process" are not reflected in either translation; the
            ' output equals that of "Cannot add - error loading file".
            Case "Cannot add - error loading file to auto-process"
                Select Case GlobalVar.CurrentUser.UserLanguage
                    Case "French"
                        Return "Ne peut pas ajouter - erreur pendant le chargement du fichier"
                    Case "German"
                        Return "Kann nichts hinzufügen - Fehler beim Laden der Datei"
                End Select
            ' This is a short key with both translations and no trailing punctuation.
            Case "Please extract text to import"
                Select Case GlobalVar.CurrentUser.UserLanguage
                    Case "French"
                        Return "Veuillez importer le texte pour importer"
                    Case "German"
                        Return "Bitte extrahieren Sie den Text für den Import"
                End Select
            ' The key ends with a question mark, which both translations keep.
            Case "Do you want to continue?"
                Select Case GlobalVar.CurrentUser.UserLanguage
                    Case "French"
                        Return "Voulez-vous continuer?"
                    Case "German"
                        Return "Wollen Sie fortfahren?"
                End Select
            ' The key has no question mark, so a caller adding one gets the English text back.
            ' There is only a French branch.
            Case "Are you sure you want to delete the selected song(s)"
                Select Case GlobalVar.CurrentUser.UserLanguage
                    Case "French"
                        Return "Êtes-vous sûr que vous voulez effacer le chant(s) sélectionné"
                End Select
            ' A single lowercase word used as a fragment. Under binary comparison it does not
            ' match "Selected", and it has only a French branch.
            Case "selected"
                ' A German user gets the word "selected" back unchanged.
                Select Case GlobalVar.CurrentUser.UserLanguage
                    Case "French"
                        Return "sélectionné"
                End Select
            ' The trailing space is part of the key, so a song title can be appended. Both
            ' translations keep the trailing space.
            Case "Are you sure you want to delete the song "
                Select Case GlobalVar.CurrentUser.UserLanguage
                    Case "French"
                        Return "Êtes-vous sûr que vous voulez effacer le chant "
                    Case "German"
                        Return "Sind Sie sicher, dass Sie diesen Song löschen wollen "
                End Select
            ' The key ends with an exclamation mark. There is only a French branch.
            Case "All titles for this song will be deleted!"
                Select Case GlobalVar.CurrentUser.UserLanguage
                    Case "French"
                        Return "Tous les titres de ce chant seront effacé !"
                End Select
            ' The key ends with a question mark. There is only a French branch.
            Case "Are you sure you want to remove the selected page?"
                Select Case GlobalVar.CurrentUser.UserLanguage
                    Case "French"
                        Return "Êtes-vous sûr que vous voulez effacer la page sélectionnée?"
                End Select
            ' Ends with an opening single quote, so the name that follows appears quoted only if
            ' the caller closes the quote. Both translations end with the same quote character so
            ' the pair stays balanced.
            Case "Are you sure you want to delete the author '"
                Select Case GlobalVar.CurrentUser.UserLanguage
                    Case "French"
                        Return "Êtes-vous sûr que vous voulez effacer l'auteur '"
                    Case "German"
                        Return "Sind Sie sicher, dass Sie diesen Autor löschen wollen '"
                End Select
            ' This key follows the author key above, with a category in place of the author. Both
            ' translations likewise end on an opening single quote.
            Case "Are you sure you want to delete the category '"
                Select Case GlobalVar.CurrentUser.UserLanguage
                    Case "French"
                        Return "Êtes-vous sûr que vous voulez effacer la catégorie '"
                    Case "German"
                        Return "Sind Sie sicher, dass Sie diesen Kategorie löschen wollen '"
                End Select
            ' The question mark is part of the key. There is only a French branch.
            Case "Are you sure you want to delete the selected files?"
                Select Case GlobalVar.CurrentUser.UserLanguage
                    Case "French"
                        Return "Êtes-vous sûr que vous voulez effacer les fichiers sélectionnée?"
                End Select
            ' The key ends with a full stop, which both translations keep.
            Case "You have selected a file format which is not normally compatible with Windows Media Player."
                Select Case GlobalVar.CurrentUser.UserLanguage
                    Case "French"
                        Return "Vous avez sélectionné un format qui n'est pas normalement compatible avec Windows Media Player."
                    Case "German"
                        Return "Sie haben ein Dateiformat gewählt, das normalerweise mit dem Windows Media Player nicht kompatibel ist."
                End Select
            ' The key has no final full stop, and neither translation adds one.
            Case "Please make sure this file will play in Windows Media Player before attaching to a song in VeldaRa"
                Select Case GlobalVar.CurrentUser.UserLanguage
                    Case "French"
                        Return "Veuillez-vous assurer que ce fichier jouera sur Windows Media Player avant de le relier à un chant dans VeldaRa"
                    Case "German"
                        Return "Bitte vergewissern Sie sich noch bevor eine Datei zu einem Song in VeldaRa hinzugefügt wird, dass sich diese im Windows Media Player abspielen lässt"
                End Select
            ' The key has no final punctuation. "OK" is kept as it is in both translations.
            Case "Press OK if you have already installed a codec to allow this to play in WMP"
                Select Case GlobalVar.CurrentUser.UserLanguage
                    Case "French"
                        Return "Appuyer OK si vous avez déjà installé un codec pour permettre que ça joue sur WMP"
                    Case "German"
                        Return "Falls Sie bereits einen Codec installiert haben, mit dem Sie diese Datei auf WMP abspielen können, klicken Sie auf OK"
                End Select
            ' This is a title key with both translations.
            Case "Confirm file selection"
                Select Case GlobalVar.CurrentUser.UserLanguage
                    Case "French"
                        Return "Confirmer le fichier sélectionné"
                    Case "German"
                        Return "Datei-Auswahl bestätigen"
                End Select
            ' The French branch returns the same text as the key. German replaces only the word
            ' "Page" and keeps the trailing space for an appended number.
            Case "PDF Page "
                Select Case GlobalVar.CurrentUser.UserLanguage
                    Case "French"
                        Return "PDF Page "
                    Case "German"
                        Return "PDF Seite "
                End Select
            ' The trailing space separates the page number appended by the caller; "Seite " & 3
            ' gives "Seite 3". The French branch returns the same text as the key, so removing it
            ' would not change the output.
            Case "Page "
                Select Case GlobalVar.CurrentUser.UserLanguage
                    Case "French"
                        Return "Page "
                    Case "German"
                        Return "Seite "
                End Select
            ' This single word is matched only as itself. It does not match "Browse for folder" or
            ' the longer browse sentence above.
            Case "Browse"
                Select Case GlobalVar.CurrentUser.UserLanguage
                    Case "French"
                        Return "Trouver"
                    Case "German"
                        Return "Datei"
                End Select
            ' This key has only a German branch, so French users receive the English sentence
            ' through the final Return.
            Case "This folder does not contain a VeldaRa 5 database."
                Select Case GlobalVar.CurrentUser.UserLanguage
                    Case "German"
                        ' A German user gets this sentence. Any other language, French included,
                        ' receives the English key through the final Return.
                        Return "Dieser Ordner enthält keine VeldaRa 5 Datenbank."
                End Select
            ' A comma-separated Case list matches either key, so the short title and the full
            ' message both get the same translated text. Adding separate wording for one of them
            ' means splitting this Case.
            Case "Invalid date range", "From date cannot be greater than To date!"
                Select Case GlobalVar.CurrentUser.UserLanguage
                    Case "French"
                        ' The result is the same short title whichever of the two keys was passed,
                        ' even for the longer message key.
                        Return "Plage de dates non valide"
                    Case "German"
                        Return "Ungültiger Datumsbereich"
                End Select
            ' Unknown keys return here without reading the user's language. Free text such as file
            ' names or exception messages passed through this function therefore comes back
            ' untouched.
            Case Else
                Return strText
        End Select
        ' Reached only when a key matched but its inner Select had no branch for the user's
        ' language. For example, German with "Confirm" returns "Confirm" here unchanged.
        Return strText
    End Function

End Module

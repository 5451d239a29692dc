Option Strict Off
Option Explicit On
Imports DevExpress.LookAndFeel
Imports DevExpress.XtraEditors
Imports System.Windows.Forms
Imports ADODB
Imports System.Threading

''' <summary>
''' Numbered message catalogue. AlerteAfficherMessage routes a code by its first digit to one Get
''' function, which builds the text, and to one display function, which shows it. The Get functions
''' are public so the text can be had without a box.
''' </summary>
Public Module Alerte1

    ''' <summary>
    ''' When True, information, warning and error codes show nothing and return Ok at once. Codes 0
    ''' to 999, questions and OK/Cancel errors are still shown.
    ''' </summary>
    Public gblnNoErrorOrWarningMessageBox As Boolean = False
    ''' <summary>
    ''' When True, the built text of information, warning and error messages is passed to
    ''' General.AddEntreeRapport before any box is shown. Errors pass True as the fourth argument.
    ''' Questions, OK/Cancel errors and codes 0 to 999 are never written.
    ''' </summary>
    Public gblnWriteMessageErrorOrWarningInLogZalvinia As Boolean = False

    ''Suppression de la touche escape sur un msgBoxResult.
    Private WithEvents TimerAlerte As System.Windows.Forms.Timer = New System.Windows.Forms.Timer
    ''' <summary>
    ''' Nothing until the first call to AlerteAfficherMessage, which replaces it each time.
    ''' </summary>
    Private DefautLookAndFeel As UserLookAndFeel

    ''' <summary>
    ''' Win32 key-state query. The high bit (&amp;H8000) of the result is set while the given
    ''' virtual key is held down. TimerAlerte_Tick passes 27, the Escape key.
    ''' </summary>
    Private Declare Function GetAsyncKeyState Lib "user32" (ByVal uAction As Integer) As Short



    'Crée un message d'information correspondant à l'ID passé en paramètre.
    Private Function AlerteAfficherMessageInformation(ByVal intCodeErreur As Integer, Optional ByVal strTexte As String = "", Optional ByVal strText2 As String = "") As MsgBoxResult
        ' Information codes (1xxx): OK button and information icon. Reached only from
        ' AlerteAfficherMessage, after DefautLookAndFeel has been set.
        Dim sTexteAAfficher As String
        sTexteAAfficher = GetMessageInformation(intCodeErreur, strTexte, strText2)
        ' Logging comes before the suppression test, so with both flags on the text is still
        ' written to the report even though no box appears.
        If gblnWriteMessageErrorOrWarningInLogZalvinia Then
            General.AddEntreeRapport(sTexteAAfficher)
        End If
        ' When gblnNoErrorOrWarningMessageBox is set, information, warning and error messages
        ' return Ok without showing anything. The question catalogues (6, 7) and the OK/Cancel
        ' errors (9) do not read this flag and are always shown.
        If gblnNoErrorOrWarningMessageBox Then
            Return MsgBoxResult.Ok
        Else
            ' The skinned XtraMessageBox is used only on a thread that has no name and is not a
            ' background thread. Any named thread, even a foreground one, and any background
            ' thread gets the plain MessageBox through XtraMessageBoxModal. Only the skinned
            ' branch passes the text and the title through General.Traduire; the other branch
            ' shows the catalogue text as it was built.
            If Thread.CurrentThread.Name Is Nothing AndAlso Thread.CurrentThread.IsBackground = False Then
                ' The CType from DialogResult to MsgBoxResult works because both enums use the
                ' same numbers for OK, Cancel, Abort, Retry, Ignore, Yes and No.
                Return CType(XtraMessageBox.Show(DefautLookAndFeel, General.Traduire(sTexteAAfficher), General.Traduire("SoldeLia"), MessageBoxButtons.OK, MessageBoxIcon.Information), MsgBoxResult)
            Else
                ' On this path, code 1100 shows its French literal as written, while code 1101
                ' still shows its two fixed fragments as they were translated when the text was
                ' built.
                Return CType(XtraMessageBoxModal(sTexteAAfficher, "SoldeLia", MessageBoxButtons.OK, MessageBoxIcon.Information, MessageBoxDefaultButton.Button1), MsgBoxResult)
            End If
        End If
    End Function
    ''' <summary>
    ''' Returns the information text (1xxx) for intCodeErreur without showing it. strTexte and
    ''' strTexte2 are read only by the codes that insert them. An unknown code returns "Une erreur
    ''' inconnue s'est produite (code)." instead of raising.
    ''' </summary>
    Public Function GetMessageInformation(ByVal intCodeErreur As Integer, Optional ByVal strTexte As String = "", Optional ByVal strTexte2 As String = "") As String
        Dim sTexteAAfficher As String
        ' Every Case assigns the text, so this "" is only returned if a Case is left empty.
        sTexteAAfficher = ""

        ' Each Case matches one exact value, so codes such as 11171 to 11176 or 11442 to 11444 are
        ' separate entries. No value appears twice in this catalogue, so the order of the Case
        ' lines does not change which text is returned.
        Select Case intCodeErreur
            ' From here to the Case Else, a code whose text is a single literal reads neither
            ' strTexte nor strTexte2; both are ignored.
            Case 1100
                sTexteAAfficher = "La mise à jour des montants s'est effectuée correctement."
            Case 1101
                ' When a value is inserted, each fixed fragment is translated separately and the
                ' value is placed between fragments. Plain literals are left for the translation
                ' done at display. For example, strTexte "12" gives "Le texte a été remplacé 12
                ' fois." before that final pass.
                sTexteAAfficher = General.Traduire("Le texte a été remplacé") & " " & strTexte & " " & General.Traduire("fois.")
            ' A plain literal like this is translated only by the skinned box at display, so on a
            ' named or background thread the sentence stays in French.
            Case 1102
                sTexteAAfficher = "L'initialisation des soldes s'est déroulée correctement."
            Case 1103
                sTexteAAfficher = "L'initialisation des comptes s'est déroulée correctement."
            Case 1104
                sTexteAAfficher = "Vous n'avez pas souhaité modifier ce compte. L'intégration n'aura pas lieu."
            Case 1105
                sTexteAAfficher = "Vous n'avez pas souhaité créer ce compte. L'intégration n'aura pas lieu."
            Case 1106
                ' strTexte is the count placed after "Les" and is not tested, so "1" still
                ' produces the plural sentence. Only question 6550 switches to a singular wording
                ' when its strTexte is "1".
                sTexteAAfficher = General.Traduire("Attention, vous avez modifié les données communes au serveur.") & vbCrLf & General.Traduire("Les") & " " & strTexte & " " & General.Traduire("cartes paramétres associées a ce serveur vont être modifiées.")
            Case 1107
                ' Codes 1107 to 1111 differ only in the module named. All are fixed texts with no
                ' parameter.
                sTexteAAfficher = "Le module de sauvegarde / restauration n'est pas présent."
            Case 1108
                sTexteAAfficher = "Le logiciel de mise à jour n'est pas présent."
            Case 1109
                sTexteAAfficher = "Le module de communication bancaire n'est pas présent."
            Case 1110
                sTexteAAfficher = "Le logiciel de maintenance n'est pas présent."
            Case 1111
                sTexteAAfficher = "Le module d'importation / exportation n'est pas présent."
            Case 1112
                sTexteAAfficher = "Le logiciel de maintenance n'est pas utilisable lors d'une installation en SQL Server. Merci de contacter votre Banque pour plus d'information."
            Case 1113
                sTexteAAfficher = "Copie terminée."
            Case 1114
                sTexteAAfficher = "Copie interrompue."
            Case 1115
                sTexteAAfficher = "Aucune édition n'a été effectuée. Tous les extraits sont vides."
            Case 1116
                sTexteAAfficher = "Le module de conversion des bases TVI n'est pas présent."
            Case 1117
                ' strTexte is appended right after the full stop with no separator.
                sTexteAAfficher = General.Traduire("Le dictionnaire sélectionné n'existe pas.") & strTexte
            Case 11171
                ' As with 1117, strTexte is joined directly to the full stop, so a caller that
                ' wants a space or a line break must put it at the start of strTexte.
                sTexteAAfficher = General.Traduire("Le répertoire du projet Visual Studio n'existe pas.") & strTexte
            Case 11172
                sTexteAAfficher = "Il n'y a pas de profil à modifier"
            Case 11173
                sTexteAAfficher = "Cet Id est deja utilisé. Veuillez le changer"
            Case 11174
                sTexteAAfficher = "Il n'y a pas de paramètre à supprimer"
            Case 11175
                ' strTexte goes on a second line after a tab. For example, strTexte "abc" gives
                ' the first sentence, a line break, a tab, then "abc".
                sTexteAAfficher = General.Traduire("La conversion des opérations ETEBAC 3 vers l'EBICS est terminée.") & vbCrLf & vbTab & strTexte
            Case 11176 'Alerte 1176
                ' The trailing remark names 1176, but the value matched is 11176, so callers must
                ' pass 11176. It still routes here because its first digit is 1.
                sTexteAAfficher = "Service enregistré."
            Case 1118
                sTexteAAfficher = "Test OK : la version d'outlook installée est compatible."
            Case 1119
                sTexteAAfficher = "Toutes les LCR étant acceptées, aucun fichier ne sera impacté."
            Case 1120
                ' The quoted name is joined outside Traduire and only the two sentences go through
                ' it. The doubled quote marks inside the literals each produce one quote character
                ' in the shown text.
                sTexteAAfficher = """Ellisphère"" " & General.Traduire("fonctionne correctement avec les informations saisies.") & vbCrLf & General.Traduire("Cliquez sur ""Enregistrer"" pour utiliser le service.")
            Case 1121
                ' The doubled quotes inside the literal put quote marks around the file name in
                ' the shown text.
                sTexteAAfficher = "Le fichier ""PaquetMAJ.exe"" n'est pas présent."
            Case 1122
                ' strTexte is wrapped in parentheses after the first sentence. For example, "7"
                ' gives "La réorganisation a supprimé des écritures (7). Pas de correspondance
                ' ...".
                sTexteAAfficher = General.Traduire("La réorganisation a supprimé des écritures") & " (" & strTexte & "). " & General.Traduire("Pas de correspondance entre le(s) écriture(s) supprimée(s) et les relevés intégrés.")
            Case 1123
                sTexteAAfficher = "La sirenisation de vos tirés est incomplète. Veuillez renseigner la fiche client via la rubrique ""Clients"" du module ""Portefeuille""."
            Case 1124
                sTexteAAfficher = "La réorganisation est terminée."
            Case 1125
                sTexteAAfficher = "Rapport Ellisphère n'est pas présent."
            Case 1126
                ' strTexte is the account, placed between two translated fragments with a space on
                ' each side. An empty strTexte leaves two spaces after "Le compte".
                sTexteAAfficher = General.Traduire("Le compte") & " " & strTexte & " " & General.Traduire("n'est pas renseigné. L'intégration d'un extrait jour (intraday) nécessite l'intégration d'un extrait de compte classique. L'intégration n'aura pas lieu.")
            Case 1127
                ' Built the same way as 1126; only the closing sentences differ.
                sTexteAAfficher = General.Traduire("Le compte") & " " & strTexte & " " & General.Traduire("n'est pas renseigné. Veuillez vous rendre dans le module Société pour paramétrer ce compte. L'intégration de la remise n'aura pas lieu.")
            Case 1128
                ' The second line starts with strTexte. For example, "3" gives "3 modification(s)
                ' effectuée(s)." under the first sentence.
                sTexteAAfficher = General.Traduire("La conversion s'est déroulée correctement.") & vbCrLf & strTexte & " " & General.Traduire("modification(s) effectuée(s).")
            Case 1130
                sTexteAAfficher = "Ce bénéficiaire final est actuellement utilisé dans un virement SEPA, il ne peut être supprimé."
            Case 1131
                sTexteAAfficher = "Ce Donneur d'ordre initial est actuellement utilisé dans un virement SEPA, il ne peut être supprimé."
            Case 1132
                ' This is a fixed literal. The text itself announces that the application will
                ' close, but this function only returns the text.
                sTexteAAfficher = "L'interface utilisateur à été restaurée avec les paramètres par défaut, l'application va être fermée pour la prise en compte."
            Case 1133
                sTexteAAfficher = "Aucune donnée à imprimer."
            Case 1134
                sTexteAAfficher = "Le type du fichier n'est pas connu, l'édition n'est pas possible."

            Case 1135
                ' The second fragment starts with a space, so the line after vbCrLf begins with
                ' one space.
                sTexteAAfficher = General.Traduire("Un ou plusieurs compte n'ont pas été paramétré pour les virements d'équilibrage.") & vbCrLf & _
                                  General.Traduire(" Vous allez être redirigé vers la fenêtre de paramétrage de vos comptes.")
            Case 1136
                ' Two translated sentences on separate lines; no parameter is read.
                sTexteAAfficher = General.Traduire("Le paramétrage des placements d'excédent n'a pas été effectué.") & vbCrLf & _
                                  General.Traduire("Vous allez être redirigé vers la fenêtre de paramétrage.")
            Case 1137
                sTexteAAfficher = "La suppression des écritures issues de relevé n'est pas autorisée."
            Case 1138
                sTexteAAfficher = "Aucune écriture ne peut être supprimée car la suppression des écritures issues de relevé n'est pas autorisée."
            Case 1139
                ' Example: strTexte "3" and strTexte2 "5" give "3 sur 5 correction(s) de
                ' domiciliation effectuées".
                sTexteAAfficher = strTexte & " " & General.Traduire("sur") & " " & strTexte2 & " " & General.Traduire("correction(s) de domiciliation effectuées")
            Case 1140
                ' strTexte leads as a count, for example "5" gives "5 écritures prévisionelles
                ' créées". No full stop is added.
                sTexteAAfficher = strTexte & " " & General.Traduire("écritures prévisionelles créées")
            Case 1141
                sTexteAAfficher = "Mise à jour effectuée"
            Case 1142
                ' strTexte leads as a count. For example, "2" gives "2 mise(s) à jour non
                ' effectuée(s) car ...".
                sTexteAAfficher = strTexte & " " & General.Traduire("mise(s) à jour non effectuée(s) car la date de l'information est antérieure à la dernière date de mise à jour")
            Case 1143
                ' This one-fragment text is already passed through Traduire while it is built, so
                ' it appears translated on both display paths, unlike plain literals such as 1141
                ' just above.
                sTexteAAfficher = General.Traduire("Aucun flux à affecter")

            Case 1144
                ' strTexte, the destination, follows a space. An empty strTexte leaves the text
                ' ending in a space after "vers".
                sTexteAAfficher = General.Traduire("Historique exporté vers") & " " & strTexte
            Case 1145
                ' strTexte must not be Nothing, because Trim is called on it. A blank or
                ' whitespace-only strTexte gives just "Fichier sauvegardé"; otherwise " sous " and
                ' the path are appended.
                sTexteAAfficher = General.Traduire("Fichier sauvegardé") & _
                                  If(strTexte.Trim.Length = 0, "", General.Traduire(" sous ") & strTexte)
            Case 1146
                ' strTexte is shown between single quotes. For example, "admin" gives "Le profil
                ' 'admin' a été supprimé." followed by the second line.
                sTexteAAfficher = General.Traduire("Le profil") & " '" & strTexte & "' " & General.Traduire("a été supprimé.") & vbCrLf & _
                                  General.Traduire("Veuillez-vous reloguer.")
            Case 1147
                ' General.gstrNomProduitSem is placed in front of the sentence untranslated.
                sTexteAAfficher = General.gstrNomProduitSem & General.Traduire(" a été réinitialisé.") & vbCrLf & _
                                  General.Traduire("Veuillez-vous rendre dans la fenêtre de paramétrage pour procéder à l'enregistrement de cette Suite Entreprise v2.")
            Case 1148
                sTexteAAfficher = "Aucune opération intégrable."
            Case 1149
                ' The wording is close to 1145 called with a blank strTexte, but this text is
                ' fixed and not translated while built. The two codes are independent.
                sTexteAAfficher = "Fichier sauvegardé avec succès"
            Case 1150
                sTexteAAfficher = "La suppression d'un relevé associé à un compte libre est interdite."
            Case 11442
                ' 11442 and 11443 are the singular and plural forms of one notice. The caller
                ' picks the form by code; no count is passed.
                sTexteAAfficher = "En supprimant ce fichier, certains mandats sont repassés à l'état FIRST (première utilisation du mandat)"
            Case 11443
                sTexteAAfficher = "En supprimant ces fichiers, certains mandats sont repassés à l'état FIRST (première utilisation du mandat)"
            Case 11444
                sTexteAAfficher = "Aucune erreur à sauvegarder"

            Case 1151
                ' " FIRST" is appended untranslated. For example, "4" gives "4 mandat(s)
                ' repassé(s) à FIRST".
                sTexteAAfficher = strTexte & " " & General.Traduire("mandat(s)") & " " & General.Traduire("repassé(s) à") & " FIRST"
            Case 1152
                ' Each word group is translated separately. For example, "10" gives "10 montant(s)
                ' mis à jour".
                sTexteAAfficher = strTexte & " " & General.Traduire("montant(s)") & " " & General.Traduire("mis à jour")
            Case 1153
                sTexteAAfficher = "Aucun disque réseau n'a été trouvé sur ce poste, l'opération n'est donc pas nécessaire"
            Case 1154
                ' strTexte leads as a count, and no full stop is appended.
                sTexteAAfficher = strTexte & " " & General.Traduire("demande(s) de règlement représentée(s)")
            Case 1155
                sTexteAAfficher = "Aucune demande à représenter"
            Case 1156
                sTexteAAfficher = "Création d'un relevé de correction impossible. Contactez votre banque pour obtenir un relevé corrigé."

            Case 11570 'Alerte 1157
                ' The trailing remark names 1157, but 11570 is the value to pass. Its first digit
                ' still routes it to the information catalogue.
                sTexteAAfficher = "Un serveur SQL a été detecté mais n'est pas directement rattaché à votre profil. Veuillez vous connecter avec un profil Suite Entreprise Administrateur pour pourvoir y Impoter/Exporter des données."
            Case 11571
                ' This is a fixed text; no server name is inserted, even though one is referred
                ' to.
                sTexteAAfficher = "Le serveur SQL renseigné n'est pas accessible."
            ' Produces exactly the same text as code 1120.
            Case 1160 'Alerte 1160
                sTexteAAfficher = """Ellisphère"" " & General.Traduire("fonctionne correctement avec les informations saisies.") & vbCrLf & _
                                  General.Traduire("Cliquez sur ""Enregistrer"" pour utiliser le service.")

            Case 1170 'Alerte 1170
                ' strTexte follows "code banque" with no space. None of this text is translated
                ' here; only the translation applied when the box is shown can reach it.
                sTexteAAfficher = "Attention, le code banque" & strTexte & " ne sera bientôt plus valide " & vbCrLf & _
                                " Merci de contacter votre destinataire pour obtenir ses nouvelles coordonnées bancaires."

            Case 1180 'Alerte 1180
                ' vbNewLine is the same carriage-return and line-feed pair as vbCrLf on Windows,
                ' so the two sentences sit on separate lines.
                sTexteAAfficher = "Suite à un changement réglementaire, les frais sont partagés entre émetteur et bénéficiaire pour les échanges entre pays de l'EEE." & vbNewLine & _
                    "Les modifications ont été appliquées automatiquement à la remise générée."
            ' The unknown-code text carries the number so the missing entry can be traced. Every
            ' catalogue ends with the same form.
            Case Else
                ' The & operator turns the code into digits, so 1999 gives "Une erreur inconnue
                ' s'est produite (1999)." Only the fixed part goes through Traduire.
                sTexteAAfficher = General.Traduire("Une erreur inconnue s'est produite") & " (" & intCodeErreur & ")."
        End Select
        ' Every path through the Select ends here; no Case returns early.
        Return sTexteAAfficher
    End Function

    'Crée un message d'avertissement d'information correspondant à l'ID passé en paramètre.
    Private Function AlerteAfficherMessageAvertissement(ByVal intCodeErreur As Integer, Optional ByVal strTexte As String = "", Optional ByVal strTexte2 As String = "") As MsgBoxResult
        Dim sTexteAAfficher As String
        ' Warning codes (5xxx): OK button and warning icon. Same logging and suppression rules as
        ' information messages.
        sTexteAAfficher = GetMessageAvertissement(intCodeErreur, strTexte, strTexte2)
        ' This is the same single-argument report call as for information messages. Only the error
        ' path also sets the fourth argument.
        If gblnWriteMessageErrorOrWarningInLogZalvinia Then
            General.AddEntreeRapport(sTexteAAfficher)
        End If
        If gblnNoErrorOrWarningMessageBox Then
            ' A suppressed warning reads as Ok, the same answer the one-button box would give, so
            ' the caller cannot tell the two apart.
            Return MsgBoxResult.Ok
        Else
            ' A UI thread that has been given a name fails this test and gets the plain box, even
            ' if it could host the skinned one.
            If Thread.CurrentThread.Name Is Nothing AndAlso Thread.CurrentThread.IsBackground = False Then
                ' The whole built text goes through Traduire a second time here, together with the
                ' fixed title.
                Return CType(XtraMessageBox.Show(DefautLookAndFeel, General.Traduire(sTexteAAfficher), General.Traduire("SoldeLia"), MessageBoxButtons.OK, MessageBoxIcon.Warning), MsgBoxResult)
            Else
                ' The plain box shows the text as built, so literal-only codes such as 5100 appear
                ' untranslated on this path.
                Return CType(XtraMessageBoxModal(sTexteAAfficher, "SoldeLia", MessageBoxButtons.OK, MessageBoxIcon.Warning, MessageBoxDefaultButton.Button1), MsgBoxResult)
            End If
        End If
    End Function
    ''' <summary>
    ''' Returns the warning text (5xxx) without showing it. It follows the same contract as
    ''' GetMessageInformation: parameters are used only where inserted, and an unknown code returns
    ''' the unknown-error text with the code.
    ''' </summary>
    Public Function GetMessageAvertissement(ByVal intCodeErreur As Integer, Optional ByVal strTexte As String = "", Optional ByVal strTexte2 As String = "") As String
        Dim sTexteAAfficher As String
        sTexteAAfficher = ""

        ' Every value here starts with 5. Five-digit entries such as 51151, 53071, 53991 or 59290
        ' sit among the four-digit ones but match only their exact value.
        Select Case intCodeErreur
            Case 5100
                ' Most of the following prompts are fixed literals asking for a missing field.
                ' They read no parameter and are translated only at display.
                sTexteAAfficher = "Veuillez renseigner le numero de Siret."
            Case 5101
                sTexteAAfficher = "Veuillez renseigner le nom du contact."
            Case 5102
                sTexteAAfficher = "Veuillez renseigner l'intitulé du compte."
            Case 5103
                sTexteAAfficher = "Veuillez renseigner l'Agence."
            Case 5104
                sTexteAAfficher = "Veuillez renseigner le siège social."
            Case 5105
                sTexteAAfficher = "Veuillez renseigner le nom de fichier."
            Case 5106
                sTexteAAfficher = "Veuillez renseigner le numéro d'emetteur pour les prélèvements."
            Case 5107
                sTexteAAfficher = "Veuillez renseigner le premier champ d'adresse de la banque ou son code BIC."
            Case 5108
                sTexteAAfficher = "Veuillez renseigner le nom de la banque."
            Case 5109
                sTexteAAfficher = "Veuillez renseigner le pays de la banque."
            Case 5110
                sTexteAAfficher = "Veuillez renseigner la devise du compte bancaire."
            Case 5111
                sTexteAAfficher = "Veuillez renseigner la devise du compte de frais."
            Case 5112
                sTexteAAfficher = "Veuillez renseigner la banque du compte à débiter."
            Case 5113
                sTexteAAfficher = "Veuillez renseigner le pays de la banque à débiter."
            Case 5114
                sTexteAAfficher = "Les comptes impliqués dans les virements internationaux et domiciliés en Europe doivent être identifiés par un IBAN valide (obligatoire à partir du 15/12/2006)."
            Case 5115
                sTexteAAfficher = "Veuillez sélectionner au moins une application rattachée pour ce compte."
            Case 51151
                sTexteAAfficher = "Il existe déjà une ligne DATE DE DEBUT"
            Case 51152
                sTexteAAfficher = "Il existe déjà une ligne DATE DE FIN"
            Case 51153
                sTexteAAfficher = "Veuillez saisir le paramètre et la valeur ou bien effacez la ligne"
            Case 51154
                sTexteAAfficher = "Il existe déjà une ligne TEST TRUE"
            Case 51155
                sTexteAAfficher = "Veuillez saisir une date au format jj/mm/aaaa"
            Case 51156
                ' The fixed fragment ends with a space, so strTexte follows it directly. For
                ' example, "DATE DE FIN" reproduces the wording of 51152 with a translated prefix.
                sTexteAAfficher = General.Traduire("Il existe déjà une ligne ") & strTexte
            Case 51157
                sTexteAAfficher = "Il n'y a pas de profil à supprimer"
            Case 51158
                ' A bare line feed (vbLf) separates the two fragments here, rather than the vbCrLf
                ' pair used by most multi-line texts.
                sTexteAAfficher = General.Traduire("Les certificats n’ont pas été envoyés à la banque, ") & vbLf & General.Traduire("la lettre d’initialisation ne peut être éditée")
            Case 51159
                ' strTexte is wrapped in parentheses, and the surrounding spaces come from the two
                ' fragments. For example, "x" gives "Le moteur d'envoi (x) n'a pas été trouvé".
                sTexteAAfficher = General.Traduire("Le moteur d'envoi ") & "(" & strTexte & ")" & General.Traduire(" n'a pas été trouvé")
            Case 51160
                sTexteAAfficher = "Aucune société de paramétrée et votre profil n'a pas l'autorisation nécessaire pour accéder au module ""Société""."
            Case 51161
                ' strTexte is appended right after the colon and space that end the translated
                ' prefix.
                sTexteAAfficher = General.Traduire("Erreur IdBenefNouvBase : ") & strTexte
            Case 51162
                sTexteAAfficher = "Les profils rattachés à ce serveur sont supprimés"
            Case 51163
                ' strTexte, the missing file, sits between single spaces. The closing sentence
                ' tells the user to reset the interface.
                sTexteAAfficher = General.Traduire("ERREUR : Le fichier graphique") & " " & strTexte & " " & General.Traduire("n'a pas été trouvé. Pour résoudre le problème, faire une réinitialisation de l'interface")
            Case 5117
                sTexteAAfficher = "Veuillez renseigner l'identifiant du créancier pour les prélèvements SEPA."
            Case 5118
                sTexteAAfficher = "Veuillez renseigner l'identifiant SEPAmail."
            Case 5119
                sTexteAAfficher = "Veuillez renseigner le QXBAN."
            Case 5200
                ' The 52xx prompts concern server, operation and scenario fields. Each is a fixed
                ' literal with no parameter.
                sTexteAAfficher = "Veuillez renseigner le nom du serveur."
            Case 5201
                sTexteAAfficher = "Veuillez renseigner le numéro Transpac du serveur."
            Case 5202
                sTexteAAfficher = "Veuillez renseigner le code banque du serveur."
            Case 5203
                sTexteAAfficher = "Veuillez renseigner l'identifiant client du serveur."
            Case 5204
                sTexteAAfficher = "Veuillez renseigner la position pour l'identifiant client du serveur."
            Case 5205
                sTexteAAfficher = "Veuillez renseigner le mot de passe du serveur."
            Case 5206
                sTexteAAfficher = "Veuillez renseigner la position pour le mot de passe du serveur."
            Case 5207
                sTexteAAfficher = "Veuillez renseigner le complément d'identification du serveur."
            Case 5208
                sTexteAAfficher = "Veuillez renseigner la position pour le complément d'identification du serveur."
            Case 5209
                sTexteAAfficher = "Veuillez renseigner le nom de l'opération."
            Case 5210
                sTexteAAfficher = "Veuillez renseigner la taille de l'opération."
            Case 5211
                sTexteAAfficher = "Veuillez renseigner la carte paramètre."
            Case 5212
                sTexteAAfficher = "Veuillez renseigner le rang."
            Case 5213
                sTexteAAfficher = "Veuillez renseigner le type d'envoi."
            Case 5214
                sTexteAAfficher = "Veuillez sélectionnez le sens de l'opération."
            Case 5215
                sTexteAAfficher = "Veuillez renseigner l'heure de début d'ouverture du serveur."
            Case 5216
                sTexteAAfficher = "Veuillez renseigner l'heure de fin d'ouverture du serveur."
            Case 5217
                sTexteAAfficher = "Veuillez renseigner le nom du scénario."
            Case 5218
                sTexteAAfficher = "Veuillez sélectionner au moins une opération pour ce scénario."
            Case 5219
                sTexteAAfficher = "L'adresse internet spécifiée est incorrecte. Veuillez la ressaisir."
            Case 5220
                sTexteAAfficher = "Veuillez renseigner le mot de passe pour la confirmation par internet ou décocher la case correspondante."
            Case 5221
                sTexteAAfficher = "Vous avez spécifié un login pour la confirmation par internet. Veuillez renseigner l'adresse de confirmation."
            Case 5222
                sTexteAAfficher = "Vous avez spécifié un mot de passe pour la confirmation par internet. Veuillez renseigner le login."
            Case 5223
                sTexteAAfficher = "Veuillez à utiliser cette option avec précaution. Le mot de passe ne vous sera pas redemandé lors de la confirmation."
            Case 5224
                ' The field names in 5224 to 5226 are English words embedded in the French
                ' literal. They are translated, if at all, only with the whole sentence at
                ' display.
                sTexteAAfficher = "Veuillez renseigner le File Format."
            Case 5225
                sTexteAAfficher = "Veuillez renseigner le RequestType."
            Case 5226
                sTexteAAfficher = "Veuillez renseigner le FileInfo."
            Case 5227
                sTexteAAfficher = "La taille de découpage est vide ou erronée, veuillez la saisir à nouveau."

            Case 5300
                ' The 53xx prompts are fixed too, except 53072, which appends strTexte.
                sTexteAAfficher = "Veuillez renseigner le code client."
            Case 5301
                sTexteAAfficher = "Veuillez renseigner le code bénéficiaire."
            Case 5302
                sTexteAAfficher = "Veuillez renseigner le code destinataire."
            Case 5303
                sTexteAAfficher = "Veuillez renseigner la raison sociale."
            Case 5304
                sTexteAAfficher = "Veuillez renseigner le compte bancaire."
            Case 5305
                sTexteAAfficher = "Le RIB est incomplet. Veuillez le ressaisir."
            Case 5306
                sTexteAAfficher = "L'IBAN est incomplet. Veuillez le ressaisir."
            Case 5307
                sTexteAAfficher = "Veuillez renseigner l'adresse."
            Case 53071
                sTexteAAfficher = "Dans le cadre des directives européennes de lutte contre le blanchiment d’argent, une adresse est désormais obligatoire."
            Case 53072
                ' This is the 53071 sentence plus a request with strTexte after the colon. Nothing
                ' in it goes through Traduire while it is built.
                sTexteAAfficher = "Dans le cadre des directives européennes de lutte contre le blanchiment d’argent, une adresse est désormais obligatoire. Veuillez vérifier l'adresse postale de : " & strTexte
            Case 5308
                sTexteAAfficher = "Veuillez renseigner le code postal."
            Case 5309
                sTexteAAfficher = "Veuillez renseigner la ville."
            Case 5310
                sTexteAAfficher = "Veuillez renseigner le montant."
            Case 5311
                sTexteAAfficher = "Veuillez renseigner le code d'acceptation."
            Case 5312
                sTexteAAfficher = "Veuillez renseigner le type de la remise."
            Case 5313
                sTexteAAfficher = "Veuillez renseigner le nom de groupe."
            Case 5314
                sTexteAAfficher = "Veuillez renseigner le nom du groupe ou supprimer la ligne."
            Case 5315
                sTexteAAfficher = "Veuillez renseigner la périodicité."
            Case 5316
                sTexteAAfficher = "Veuillez renseigner le nombre total de prélèvements."
            Case 5317
                sTexteAAfficher = "Veuillez renseigner le nombre total de virements."
            Case 5318
                sTexteAAfficher = "Veuillez renseigner le code pays du bénéficiaire."
            Case 53181
                sTexteAAfficher = "Veuillez renseigner le code pays du destinataire."
            Case 5319
                ' Same text as 5108 under a different code.
                sTexteAAfficher = "Veuillez renseigner le nom de la banque."
            Case 5320
                sTexteAAfficher = "Veuillez renseigner le code pays de la banque."
            Case 5321
                sTexteAAfficher = "Veuillez renseigner l'adresse de la banque."
            Case 5322
                sTexteAAfficher = "Veuillez renseigner le motif du virement."
            Case 5323
                sTexteAAfficher = "Veuiller renseigner le code pays Banque de France."
            Case 5324
                sTexteAAfficher = "Veuillez sélectionner une société."
            Case 5325
                sTexteAAfficher = "Veuillez renseigner les 2 premiers champs d'adresse du bénéficiaire."
            Case 5326
                sTexteAAfficher = "Veuillez renseigner l'identification national."
            Case 5327
                sTexteAAfficher = "Veuillez renseigner la référence opération."
            Case 5328
                sTexteAAfficher = "Veuillez renseigner le montant maximum pour les virements européens."
            Case 5329
                sTexteAAfficher = "L'IBAN du compte de frais est incomplet. Veuillez le ressaisir."
            Case 5330
                ' Same text as 5544 under a different code.
                sTexteAAfficher = "Veuillez renseigner la devise."
            Case 5331
                sTexteAAfficher = "Veuillez renseigner la référence contrat."
            Case 5332
                sTexteAAfficher = "Veuillez renseigner le cours de change."
            Case 5333
                sTexteAAfficher = "Veuillez renseigner le code économique."
            Case 5334
                sTexteAAfficher = "Veuillez renseigner le code frais."
            Case 5335
                sTexteAAfficher = "Veuillez renseigner le mode de règlement."
            Case 5336
                sTexteAAfficher = "Veuillez renseigner l'intitulée du pays."
            Case 5337
                sTexteAAfficher = "Veuillez renseigner le code Iso du pays."
            Case 5338
                sTexteAAfficher = "Veuillez renseigner l'intitulée de la devise."
            Case 5339
                sTexteAAfficher = "Veuillez renseigner le code Iso de la devise."
            Case 5340
                sTexteAAfficher = "Veuillez renseigner le nombre de décimales de la devise."
            Case 5341
                sTexteAAfficher = "Veuillez renseigner le cours de la devise."
            Case 5342
                sTexteAAfficher = "Veuillez renseigner l'adresse du bénéficiaires (1er champ)."
            Case 5343
                sTexteAAfficher = "Veuillez renseigner la référence de la remise."
            Case 5344
                sTexteAAfficher = "Veuillez renseigner le SIREN."
            Case 5345
                ' The threshold General.SEUIL_BALANCE_PAIEMENTS is turned into text by &, and "
                ' euros." is appended without translation.
                sTexteAAfficher = General.Traduire("Veuillez renseigner le code économique. Celui-ci est obligatoire pour les virements supérieurs à") & " " & General.SEUIL_BALANCE_PAIEMENTS & " euros."
            Case 5346
                sTexteAAfficher = "Veuillez renseigner au moins la raison sociale, le téléphone ou le SIREN du client."
            Case 5347
                sTexteAAfficher = "Veuillez renseigner le nombre total d'écritures."
            Case 53471
                sTexteAAfficher = "Veuillez renseigner un nombre total d'écritures inférieur ou égal à 99."
            Case 5348
                sTexteAAfficher = "Les comptes bénéficiaires domiciliés en Europe doivent être identifiés par un code BIC et un IBAN valides (option du paramétrage général)."
            Case 5349
                sTexteAAfficher = "Les banques domiciliées en Europe doivent être identifiés par un code BIC (obligatoire à partir du 01/01/2007)."
            Case 5350
                sTexteAAfficher = "Les comptes bénéficiaires de virements en EUROS domicilié en Europe doivent être identifiés par un code BIC et un IBAN valides (obligatoire à partir du 01/01/2007)."
            Case 5351
                ' The amounts in this sentence are part of the literal. They do not follow any
                ' configured threshold such as the one 5345 inserts.
                sTexteAAfficher = "Veuillez renseigner les champs pour la déclaration à la Balance des Paiements. Ils sont obligatoires pour les transactions supérieures à 50.000€ vers les pays de l'Union Européenne et 12.500€ hors Union Européenne."
            Case 5352
                sTexteAAfficher = "Veuillez renseigner les champs pour la déclaration à la Balance des Paiements."
            Case 5353
                sTexteAAfficher = "Veuillez saisir un nouveau nom de groupe différent de l'ancien."
            Case 5354
                sTexteAAfficher = "Veuillez saisir la Raison Sociale du Donneur d'ordre initial."
            Case 5355
                sTexteAAfficher = "Veuillez saisir le Pays du Donneur d'ordre initial."
            Case 5356
                sTexteAAfficher = "Veuillez saisir l'Identifiant du Donneur d'ordre initial."
            Case 5357
                sTexteAAfficher = "Veuillez saisir la Raison Sociale du Bénéficiaire final."
            Case 5358
                sTexteAAfficher = "Veuillez saisir le Pays du Bénéficiaire final."
            Case 5359
                sTexteAAfficher = "Veuillez saisir l'Identifiant du Bénéficiaire final."
            Case 5360
                sTexteAAfficher = "Veuillez saisir le Partner ID."
            Case 5361
                sTexteAAfficher = "Veuillez saisir le User ID."
            Case 5362
                sTexteAAfficher = "Veuillez remplir le certificat PKCS11."
            Case 5363
                sTexteAAfficher = "Veuillez saisir le chemin du fichier PKCS12."
            Case 5364
                sTexteAAfficher = "Veuillez remplir le certificat CAPI."
            Case 5365
                sTexteAAfficher = "Veuillez saisir le Compte."
            Case 5366
                sTexteAAfficher = "Veuillez saisir l'Host ID."
            Case 5367
                sTexteAAfficher = "Veuillez saisir l'URL."
            Case 5368
                sTexteAAfficher = "Veuillez renseigner le Compte ou supprimer la ligne."
            Case 5369
                sTexteAAfficher = "Veuillez saisir un type d'authentification."
            Case 5370
                sTexteAAfficher = "Le certificat logiciel (PKCS12) n'a pas été trouvé."
            Case 5371
                sTexteAAfficher = "Le certificat matériel (PKCS11) n'a pas été trouvé."
            Case 5372
                sTexteAAfficher = "Veuillez saisir le n° de série du certificat matériel (CAPI)."
            Case 5373
                sTexteAAfficher = "Le certificat matériel (CAPI) n'a pas été trouvé."
            Case 5374
                sTexteAAfficher = "Veuillez saisir un type de chiffrement."
            Case 5375
                sTexteAAfficher = "Veuillez saisir un type de signature."
            Case 5376
                sTexteAAfficher = "Veuillez saisir un type de serveur."
            Case 5377
                sTexteAAfficher = "Ce profil a déjà été paramétré, veuillez en sélectionner un autre."
            Case 5378
                sTexteAAfficher = "Veuillez sélectionner un mandat."
            Case 5379
                sTexteAAfficher = "Veuillez sélectionner un mandat avec une date de signature."
            Case 5380
                sTexteAAfficher = "La détection de certificat matériel n'a pas trouvé de certificat."
            Case 5381
                sTexteAAfficher = "La détection de certificat matériel a trouvé des certificats mais ils ne sont pas compatibles avec EBICS."
            Case 5382
                sTexteAAfficher = "Les certificats logiciels doivent être différents."
            Case 5383
                sTexteAAfficher = "Veuillez renseigner la référence du mandat."
            Case 5384
                sTexteAAfficher = "Veuillez renseigner le mandat rattaché à ce destinataire."
            Case 5385
                sTexteAAfficher = "Veuillez renseigner la périodicité du prélèvement automatique."
            Case 5386
                sTexteAAfficher = "Veuillez renseigner le mandat rattaché à ce groupe."
            Case 5387
                sTexteAAfficher = "Un mandat doit comporter une date de signature pour pouvoir être assigné à un groupe."
            Case 5388
                sTexteAAfficher = "Veuillez renseigner un ICS (référence emetteur) pour ce mandat."
            Case 53880
                sTexteAAfficher = "Veuillez renseigner un type de mandat"
            Case 53881
                sTexteAAfficher = "L'utilisation du profil Transport est activée dans les options de ce serveur. Il faut soit associer un PartnerId/UserId au profil Transport, soit désactiver cette option."
            Case 5389

                sTexteAAfficher = "Veuillez renseigner le dossier de remises."
            Case 5390
                sTexteAAfficher = "Veuillez renseigner le dossier de relevés."
            Case 5391
                sTexteAAfficher = "Le certificat de signature doit être matériel si le certificat d'authentification ou de chiffrement est matériel."
            ' 53991 to 53999 share a prefix with 5399 but are separate codes, each a fixed prompt.
            Case 53991
                sTexteAAfficher = "Veuillez renseigner l'hôte."
            Case 53992
                sTexteAAfficher = "Veuillez renseigner le port."
            Case 53993
                sTexteAAfficher = "Veuillez renseigner l'identifiant."
            Case 53994
                sTexteAAfficher = "Veuillez renseigner le mot de passe."
            Case 53995
                sTexteAAfficher = "Veuillez renseigner le service."
            Case 53996
                sTexteAAfficher = "Veuillez renseigner le BIC donneur d'ordre."
            Case 53997
                sTexteAAfficher = "Veuillez renseigner le Requester."
            Case 53998
                sTexteAAfficher = "Veuillez renseigner le Responder."
            Case 53999
                sTexteAAfficher = "Veuillez renseigner le mode de connexion."
            Case 5392
                sTexteAAfficher = "Veuillez renseigner le nombre de jour avant expiration."

            Case 5400
                ' 5400 to 5409 ask for paths and delays. All are fixed literals.
                sTexteAAfficher = "Veuillez renseigner le chemin d'accès aux bases de données."
            Case 5401
                sTexteAAfficher = "Veuillez renseigner le chemin de stockage des remises."
            Case 5402
                sTexteAAfficher = "Veuillez renseigner le chemin de réception des fichiers bancaires."
            Case 5403
                sTexteAAfficher = "Veuillez renseigner le chemin d'accès à l'outil de télétransmission."
            Case 5404
                sTexteAAfficher = "Veuillez renseigner le chemin d'accès au lecteur de disquette."
            Case 5405
                sTexteAAfficher = "Veuillez renseigner le répertoire de sauvegarde."
            Case 5406
                sTexteAAfficher = "Les deux tris sélectionnés pour les éditions des bordereaux de remise doivent être différents."
            Case 5407
                sTexteAAfficher = "Veuillez renseigner la durée de l'historique"
            Case 5408
                sTexteAAfficher = "Veuillez renseigner le délai de sauvegarde"
            Case 5409
                sTexteAAfficher = "Veuillez renseigner le délai de rappel pour les opération en stock"
            Case 5500
                sTexteAAfficher = "Veuillez renseigner le pourcentage d'augmentation."
            Case 5501
                sTexteAAfficher = "Veuillez renseigner le pourcentage de réduction."
            Case 5502
                sTexteAAfficher = "Veuillez renseigner le nouveau montant."
            Case 55020
                ' strTexte is shown in parentheses at the end of the first sentence, before the
                ' line break and the advice.
                sTexteAAfficher = General.Traduire("L'édition de ces lettres n'a pu s'effectuer correctement.") & " (" & strTexte & ")" & vbCrLf & General.Traduire("Merci de réessayer depuis l'historique des prélèvements SEPA ou la boîte d'envoi.")
            Case 5510
                sTexteAAfficher = "Veuillez sélectionner la société destination."
            Case 5511
                sTexteAAfficher = "Veuillez sélectionner le module de destination."
            Case 5520
                sTexteAAfficher = "Vous n'avez pas de catégorie de sélectionné alors que l'option est active."
            Case 5521
                sTexteAAfficher = "Veuiller saisir un montant."
            Case 5530
                sTexteAAfficher = "Veuiller sélectionner une lettre type ou en créer une."

            Case 5531
                sTexteAAfficher = "Veuillez préciser le fichier de la fusion."
            Case 5540
                sTexteAAfficher = "Veuillez saisir un motif de refus pour tous les montants refusés."
            Case 5541
                sTexteAAfficher = "Veuillez renseigner le login du compte Ellisphère."
            Case 55411
                sTexteAAfficher = "Veuillez renseigner le mot de passe du compte Ellisphère."
            Case 55412
                sTexteAAfficher = "Veuillez renseigner le numéro de contrat du compte Ellisphère."
            Case 5542
                sTexteAAfficher = "Veuillez saisir un pays."
            Case 5543
                sTexteAAfficher = "Veuillez renseigner le type (Débit ou Crédit)."
            Case 5544
                ' Same text as 5330 under a different code.
                sTexteAAfficher = "Veuillez renseigner la devise."
            Case 5545
                sTexteAAfficher = "Veuillez renseigner l'écart de montant."
            Case 5546
                sTexteAAfficher = "Veuillez renseigner l'écart de jours."
            Case 5547
                ' Same text as 5304 under a different code.
                sTexteAAfficher = "Veuillez renseigner le compte bancaire."
            Case 5548
                sTexteAAfficher = "Veuillez renseigner l'indice de priorité."
            Case 5549
                sTexteAAfficher = "Veuillez renseigner l'abréviation."
            Case 5550
                sTexteAAfficher = "Veuillez renseigner le libellé de l'écriture."
            Case 5551
                sTexteAAfficher = "Veuillez renseigner le libellé de la règle."
            Case 5552
                sTexteAAfficher = "Veuillez renseigner le montant maximum."
            Case 5553
                sTexteAAfficher = "Veuillez renseigner le montant minimum."
            Case 5554
                sTexteAAfficher = "Veuillez renseigner au moins un code opération associé à la règle."
            Case 5555
                sTexteAAfficher = "Le montant minimum indiqué est supérieur au montant maximum."
            Case 5556
                sTexteAAfficher = "Le libellé de la règle est déjà présent dans la liste des règles, veuillez le modifier."
            Case 5557
                sTexteAAfficher = "Une règle existe déjà avec les mêmes paramètres renseignés."
            Case 5560
                sTexteAAfficher = "L'écriture réelle est de signe différent de la (ou des) écriture(s) prévisionnelle(s) sélectionnée(s)."
            Case 5561
                sTexteAAfficher = "Le plafond simple signature ne peut être supérieur au plafond double signature."
            Case 5562
                ' strTexte follows the translated fragment after one space, which comes from the "
                ' " literal.
                sTexteAAfficher = General.Traduire("La mise à jour du plafond double signature n'a pas pu être effectuée :") & " " & strTexte
            Case 5563
                ' Two translated sentences on separate lines; no parameter is read.
                sTexteAAfficher = General.Traduire("Certains soldes n'ont pas été calculés suite à un problème d'accès aux données.") & vbCrLf & _
                                    General.Traduire("Veuillez quitter le module relevé et retourner dans le tableau de trésorerie pour forcer le recalcul des soldes.")
            Case 5600
                ' The 56xx codes report badly formed values. All are fixed literals.
                sTexteAAfficher = "Le code postal est incorrect. Veuillez le ressaisir (5 caractères)."
            Case 5601
                sTexteAAfficher = "Le RIB est incorrect. Veuillez le ressaisir."
            Case 5602
                sTexteAAfficher = "L'IBAN est incorrect. Veuillez le ressaisir."
            Case 56021
                sTexteAAfficher = "Le QXBAN est incorrect. Veuillez le ressaisir."
            Case 5603
                sTexteAAfficher = "Le code BIC de la banque est erroné (longueur ou format incorrect). Veuillez le modifier."
            Case 5604
                sTexteAAfficher = "La position de l'identifiant client du serveur est incorrecte. Veuillez la corriger."
            Case 5605
                sTexteAAfficher = "La longueur de l'identifiant client du serveur est incorrecte. Veuillez la corriger."
            Case 5606
                sTexteAAfficher = "La position du mot de passe du serveur est incorrecte. Veuillez la corriger."
            Case 5607
                sTexteAAfficher = "La longueur du mot de passe du serveur est incorrecte. Veuillez la corriger."
            Case 5608
                sTexteAAfficher = "La position du complément d'identification du serveur est incorrecte. Veuillez la corriger."
            Case 5609
                sTexteAAfficher = "La longueur du complément d'identification du serveur est incorrecte. Veuillez la corriger."
            Case 5611
                sTexteAAfficher = "Le signe du montant est en désaccord avec le type d'opération sélectionné."
            Case 5612
                sTexteAAfficher = "L'E-mail n'est pas valide. Veuillez le ressaisir."
            Case 5613
                sTexteAAfficher = "Le numéro de SIREN doit comporter 9 caractères. Veuillez le ressaisir."
            Case 5614
                sTexteAAfficher = "L'IBAN du compte de frais est incorrect. Veuillez le ressaisir."
            Case 5615
                sTexteAAfficher = "Le BBAN est incorrect. Veuillez le ressaisir."
            Case 5616
                sTexteAAfficher = "Le BBAN du compte de frais est incorrect. Veuillez le ressaisir."
            Case 5617
                sTexteAAfficher = "L'identifiant du créancier (ICS) est incorrect. Veuillez le ressaisir."
            Case 5618
                sTexteAAfficher = "Le montant saisi est incorrect, il ne peux être négatif. Veuillez le ressaisir."
            Case 5619
                sTexteAAfficher = "Les champs ne peuvent commencer ou finir par un / ou contenir //. "
            Case 5620
                sTexteAAfficher = "Le code banque de l'IBAN saisi est obsolète. Veuillez la corriger. "
            Case 5700
                ' The 57xx codes report names or codes already in use. All are fixed literals.
                sTexteAAfficher = "La raison sociale saisie est déjà utilisée. Veuillez la modifier."
            Case 5701
                sTexteAAfficher = "L'intitulé du compte saisi est déjà utilisé. Veuillez le modifier."
            Case 5702
                sTexteAAfficher = "L'intitulé du compte est déjà utilisé pour une autre devise. Veuillez le modifier."
            Case 5703
                sTexteAAfficher = "Le nom du fichier saisi est déjà utilisé. Veuillez le modifier."
            Case 5704
                sTexteAAfficher = "Le nom de l'opération est déjà utilisé. Veuillez la modifier."
            Case 5705
                sTexteAAfficher = "Le nom du serveur est déjà utilisé. Veuillez le modifier."
            Case 5706
                sTexteAAfficher = "Le nom de l'opération est déjà utilisé. Veuillez le modifier."
            Case 5707
                sTexteAAfficher = "Le nom de la banque est déjà utilisé. Veuillez le modifier."
            Case 5708
                sTexteAAfficher = "Le nom du scenario est déjà utilisé. Veuillez le modifier."
            Case 5709
                sTexteAAfficher = "Le nom de groupe est déjà utilisé. Veuillez le modifier."
            Case 5710
                sTexteAAfficher = "Ce code bénéficiaire existe déjà pour cette société. Veuillez le modifier."
            Case 5711
                sTexteAAfficher = "Ce code bénéficiaire existe déjà pour une autre société. Veuillez le modifier."
            Case 5712
                sTexteAAfficher = "Ce code destinataire existe déjà pour cette société. Veuillez le modifier."
            Case 5713
                sTexteAAfficher = "Ce code destinataire existe déjà pour une autre société. Veuillez le modifier."
            Case 5714
                sTexteAAfficher = "Ce Bénéficiaire final associé existe déjà pour une autre société. Veuillez le modifier."
            Case 5715
                sTexteAAfficher = "Ce Donneur d'ordre initial  existe déjà pour une autre société. Veuillez le modifier."
            Case 5720
                sTexteAAfficher = "Le nom du pays est déjà utilisé. Veuillez le modifier."
            Case 5721
                sTexteAAfficher = "Le code ISO du pays est déjà utilisé. Veuillez le modifier."
            Case 5722
                sTexteAAfficher = "Le code ISO de la devise est déjà utilisé. Veuillez le modifier."
            Case 5800
                ' 5800 to 5803 report duplicate associations. All are fixed literals.
                sTexteAAfficher = "Ce groupe est déjà rattaché au compte. Veuillez en sélectionner un autre."
            Case 5801
                sTexteAAfficher = "Cet élément a déjà été ajouté à la liste."
            Case 5803
                sTexteAAfficher = "Ce compte est déjà associé au groupe."
            Case 5900
                sTexteAAfficher = "ATTENTION, vous allez initialiser la base connexion. Veillez à ce que personne n'y soit connecté avant de procéder au déverrouillage."
            Case 59001
                sTexteAAfficher = "Attention ! Une mise à jour de votre produit est nécessaire."
            Case 5901
                sTexteAAfficher = "La gestion du risque est activée pour cette société. Vous devez créer ce client dans l'onglet CLIENTS afin de pouvoir connaitre son risque. Vous pourrez ensuite créer votre effet en sécurité."
            Case 5902
                sTexteAAfficher = "Rapport Ellisphère non disponible pour ce client. Veuillez renseigner le SIREN de celui-ci et réessayer."
            Case 5903
                sTexteAAfficher = "Un des comptes sélectionnés est dans une devise dont le cours est à 0."

            Case 5904
                ' strTexte is shown on its own line, between blank lines. strTexte2 is placed
                ' after "différent de :" at the end of the sentence.
                sTexteAAfficher = General.Traduire("Vous êtes sous Windows VISTA avec UAC activé et votre logiciel est installée dans un répertoire incompatible : ") & vbCrLf & vbCrLf & _
                                  strTexte & vbCrLf & vbCrLf & _
                                  General.Traduire("Veuillez désinstaller puis réinstaller la plateforme de gestion de flux dans un répertoire différent de : ") & strTexte2 & _
                                  ". " & General.Traduire("Ou désactivez l'UAC définitivement.")
            Case 5905
                sTexteAAfficher = "Vous n'avez pas sélectionné de catégorie alors que l'option est active."
            Case 5906
                sTexteAAfficher = "Veuillez saisir un montant."
            Case 5907
                ' strTexte ends the first sentence and is followed by ". " and two line breaks
                ' before the advice.
                sTexteAAfficher = General.Traduire("Vous êtes sous Windows VISTA avec UAC activé et la clé de registre utilisée est à un emplacement incompatible : ") & strTexte & ". " & vbCrLf & vbCrLf & _
                                  General.Traduire("Veuillez désinstaller puis réinstaller votre plateforme de gestion de flux avec une version compatible VISTA. Ou désactivez l'UAC définitivement.")
            Case 5908
                sTexteAAfficher = "Le cours de change n'est pas correct : il doit être inférieur à 10 000."
            Case 5909
                sTexteAAfficher = "Aucune opération bancaire n'est affectée par la conversion en cours, celle-ci ne sera pas effectuée."
            Case 5910
                sTexteAAfficher = "Veuillez renseigner le Paramètre et la Valeur ou supprimer la ligne."
            Case 5911
                ' The statement continues after & without an underscore, which the language allows
                ' after a binary operator.
                sTexteAAfficher = General.Traduire("Un ou plusieurs repère(s) n'ont pas de mandat indiqué(s) car le compte du destinataire possédant ce mandat est attaché à une ou des société(s) émettrice ayant plusieurs ICS (référence emetteur).") & vbCrLf &
                                  General.Traduire("Vous devrez choisir un mandat pour chaque compte attaché à un repère sans mandat avant de pouvoir effectuer des opérations de prélèvement groupées.")
            Case 5912
                sTexteAAfficher = "La prise en compte du Config.xml partagé nécessite de redémarrer l'application."
            Case 5913
                sTexteAAfficher = General.Traduire("Veuillez renseigner le compte titre.")
            Case 5914
                sTexteAAfficher = General.Traduire("Veuillez renseigner le genre.")
            Case 5915
                sTexteAAfficher = General.Traduire("Veuillez renseigner le numéro de télécopie (Fax).")
            Case 5916
                sTexteAAfficher = General.Traduire("Veuillez ajouter au moins une SICAV.")
            Case 5917
                ' strTexte stands alone on the first line, above the translated reason. An empty
                ' strTexte makes the text start with a line break.
                sTexteAAfficher = strTexte & vbCrLf & _
                                  General.Traduire("Le fichier est trop volumineux pour être édité.")
            Case 59170
                sTexteAAfficher = General.Traduire("Le fichier dépasse la taille maximale d'analyse") & vbCrLf & _
                                  General.Traduire("Lancement de l'édition en mode simplifié")
            Case 5918
                ' Same layout as 5917, with a different reason under strTexte.
                sTexteAAfficher = strTexte & vbCrLf & _
                                  General.Traduire("Structure du fichier non reconnue.")
            Case 5919
                sTexteAAfficher = General.Traduire("Aucune remise n'a été créée.")
            Case 5920
                ' The Trim on strTexte2 is reached only when it is not Nothing. IIf evaluates both
                ' results before choosing, which is harmless here because concatenating Nothing
                ' gives "". Example: strTexte "a.xml" with strTexte2 "" gives "...fichier 'a.xml'
                ' ."; with strTexte2 "code 3" it gives "...fichier 'a.xml' (code 3) .".
                sTexteAAfficher = General.Traduire("Il y a eu un problème lors de la génération du fichier '") & strTexte & "'" & IIf(strTexte2 IsNot Nothing AndAlso strTexte2.Trim.Length > 0, " (" & strTexte2 & ")", "").ToString & " ." & vbCrLf &
                                  General.Traduire("Les virements d'équilibrage ont été annulés.")
            Case 5921
                sTexteAAfficher = General.Traduire("Le compte pivot doit être un compte issu du groupe BPCE. Vous allez être redirigé vers la page de paramétrage du compte pivot.")
            Case 5922
                sTexteAAfficher = General.Traduire("Il y a eu un problème lors de la génération de virements d'équilibrage.")
            Case 5923
                sTexteAAfficher = "Aucun chemin de certificat n'a été trouvé, la conversion ne sera pas effectuée."
            Case 5924
                sTexteAAfficher = "Veuillez ajouter au moins un compte dans ce groupe avec compte pivot."
            Case 5925
                sTexteAAfficher = "Veuillez renseigner tous les champs."
            Case 59250
                sTexteAAfficher = "Veuillez renseigner le nom du groupe."
            Case 59251
                sTexteAAfficher = "Certains mandats sélectionnés ont des informations (Date de signature, ICS, état, ...) différentes des autres."
            Case 5926
                sTexteAAfficher = "Il doit y avoir au moins un compte dans ce groupe sans compte pivot."
            Case 5927
                ' Three translated sentences, each on its own line; no parameter is read.
                sTexteAAfficher = General.Traduire("Aucune lettre d'ouverture de dépôt paramétrée pour ce groupe.") & vbCrLf & _
                                  General.Traduire("Vous allez être redirigé vers la fenêtre de paramétrage des placements d'excédent.") & vbCrLf & _
                                  General.Traduire("L'opération de validation continuera ensuite")
            Case 5928
                sTexteAAfficher = "Le compte de placement ne fait plus partie de ce groupe. Il doit être paramétré."
            Case 5929
                sTexteAAfficher = General.Traduire("Il y a eu un problème à l'envoi du mail.") & vbCrLf & _
                                General.Traduire("Veuillez choisir où sauvegarder le détail de l'erreur pour l'envoyer ensuite par un autre moyen.")
            Case 59290
                ' strTexte is the number of days, inserted between spaces. For example, "5" gives
                ' "... délai obligatoire de 5 jour(s) entre ...".
                sTexteAAfficher = General.Traduire("Afin de respecter le délai obligatoire de") & " " & strTexte & " " & General.Traduire("jour(s) entre la première utilisation du mandat et la suivante, certaines dates d’exécution ont été décalées.")
            Case 59291
                sTexteAAfficher = "Impossible d'afficher toutes les informations."
            Case 59292
                ' strTexte must convert with CDbl under the current culture, or an
                ' InvalidCastException is raised. "1" gives "1 destinataire(s) (...) n'a pas...",
                ' and "4" gives "... n'ont pas...". The "n'" fragment is not translated.
                sTexteAAfficher = strTexte & " " & General.Traduire("destinataire(s)") & " (" & strTexte2 & ") n'" & If(CDbl(strTexte) > 1, "ont", "a") & " " & General.Traduire("pas de prélèvements automatiques paramétrés.")

            Case 5930
                sTexteAAfficher = General.Traduire("Attention : le fichier") & " '" & strTexte & "' " & General.Traduire("contenant ce virement d'équilibrage n'a pas été trouvé.") & vbCrLf & _
                                  General.Traduire("Veuillez vérifier que l'ordre de virement n'a pas déjà été envoyé, et le cas échéant prévenez la banque pour annuler le virement.")
            Case 59300
                ' strTexte lists the accounts between spaces. The second sentence goes on a new
                ' line.
                sTexteAAfficher = General.Traduire("Le(s) compte(s)") & " " & strTexte & " " & General.Traduire("n'ont pas de code BIC spécifié et ne peuvent donc pas recevoir de fichier SEPA.") & vbCrLf &
                                    General.Traduire("Veuillez saisir un code BIC sur ces comptes pour pouvoir envoyer des fichiers SEPA vers eux.")
            Case 59301
                sTexteAAfficher = "Certains changements nécessitent le redémarrage du logiciel."
            Case 59302
                ' The product name sits untranslated between fragments, and the closing "." is
                ' added outside Traduire.
                sTexteAAfficher = General.Traduire("Il est nécessaire de re-procéder au paramétrage du Parapheur, de") & " " & General.gstrNomProduitSem & " " & General.Traduire("ou des restrictions de compte pour les comptes déplacés si il y a lieu") & "."
            Case 5931
                sTexteAAfficher = General.Traduire("Une association est déjà en cours.") & vbCrLf &
                                  General.Traduire("Veuillez en attendre la fin ou la supprimer avant de procéder à une nouvelle association.")
            Case 5932
                sTexteAAfficher = "Ce nom de fichier existe déjà."
            Case 5940
                ' 5940 and 5941 differ only in the kind of certificate named. Their second lines
                ' are identical.
                sTexteAAfficher = General.Traduire("Des certificats logiciels arrivent à expiration dans moins de 3 mois. Vous devez procéder au renouvellement.") & vbCrLf &
                                  General.Traduire("Un assistant va vous être présenté pour renouveler facilement vos certificats arrivant à expiration.")
            Case 5941
                sTexteAAfficher = General.Traduire("Des certificats matériels arrivent à expiration dans moins de 3 mois. Vous devez procéder au renouvellement.") & vbCrLf &
                                  General.Traduire("Un assistant va vous être présenté pour renouveler facilement vos certificats arrivant à expiration.")
            Case 5942
                sTexteAAfficher = General.Traduire("CertEurope change d'autorité de certification passant de 'CERTEUROPE ADVANCED CA V4' à 'CertEurope eID User'. Vous devez procéder au renouvellement.") & vbCrLf &
                                  General.Traduire("Un assistant va vous être présenté pour renouveler facilement vos certificats devant être renouvelés. Si des erreurs interviennent, merci de contacter votre banque vous ayant fourni le produit Suite Entreprise.")
            Case Else
                ' Same unknown-code form as the other catalogues.
                sTexteAAfficher = General.Traduire("Une erreur inconnue s'est produite") & " (" & intCodeErreur & ")."
        End Select
        Return sTexteAAfficher
    End Function

    'Crée un message de question correspondant à l'ID passé en paramètre.
    Private Function AlerteAfficherMessageQuestion(ByVal intCodeErreur As Integer, Optional ByVal strTexte As String = "", Optional ByVal strTexte2 As String = "", Optional ByVal strTexte3 As String = "") As MsgBoxResult
        Dim sTexteAAfficher As String
        ' Yes is the default button, so Enter answers Yes, even for deletion confirmations.
        ' Questions are never logged and never hidden by gblnNoErrorOrWarningMessageBox. Escape is
        ' remapped only because AlerteAfficherMessage runs TimerAlerte around this call.
        sTexteAAfficher = GetMessageQuestion(intCodeErreur, strTexte, strTexte2, strTexte3)
        If Thread.CurrentThread.Name Is Nothing AndAlso Thread.CurrentThread.IsBackground = False Then
            ' The box returns Yes or No, and CType keeps the same numeric value as the
            ' DialogResult.
            Return CType(XtraMessageBox.Show(DefautLookAndFeel, General.Traduire(sTexteAAfficher), General.Traduire("SoldeLia"), MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button1), MsgBoxResult)
        Else
            ' The plain Windows Yes/No box has no Cancel button, so by itself it ignores Escape
            ' and disables its close button. The timer's Alt+N is what lets Escape answer here.
            Return CType(XtraMessageBoxModal(sTexteAAfficher, "SoldeLia", MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button1), MsgBoxResult)
        End If
    End Function
    ''' <summary>
    ''' Returns the question text (6xxx) without showing it. sTexteAAfficher starts unassigned here,
    ''' so every new Case must set it. An unknown code returns the unknown-error text with the code
    ''' rather than raising.
    ''' </summary>
    Public Function GetMessageQuestion(ByVal intCodeErreur As Integer, Optional ByVal strTexte As String = "", Optional ByVal strTexte2 As String = "", Optional ByVal strTexte3 As String = "") As String
        ' Every listed Case assigns on each path, including both branches of 6550, and Case Else
        ' covers all other values, so Nothing is never returned.
        Dim sTexteAAfficher As String

        ' Every value here starts with 6, from four-digit codes up to six-digit ones such as
        ' 696701 and 698005.
        Select Case intCodeErreur
            Case 6100
                ' Codes 6100 to 6111 share one pattern: strTexte is the number of days between two
                ' fragments. For example, "5" gives "Il existe des effets arrivant à échéance dans
                ' 5 jours. Souhaitez-vous les visualiser ?".
                sTexteAAfficher = General.Traduire("Il existe des effets arrivant à échéance dans") & " " & strTexte & " " & General.Traduire("jours. Souhaitez-vous les visualiser ?")
            Case 6101
                sTexteAAfficher = General.Traduire("Il existe des virements arrivant à exécution dans") & " " & strTexte & " " & General.Traduire("jours. Souhaitez-vous les visualiser ?")
            Case 6102
                sTexteAAfficher = General.Traduire("Il existe des prélèvements arrivant à exécution dans") & " " & strTexte & " " & General.Traduire("jours. Souhaitez-vous les visualiser ?")
            Case 6103
                sTexteAAfficher = General.Traduire("Il existe des virements européens arrivant à exécution dans") & " " & strTexte & " " & General.Traduire("jours. Souhaitez-vous les visualiser ?")
            Case 6104
                sTexteAAfficher = General.Traduire("Il existe des virements internationaux arrivant à exécution dans") & " " & strTexte & " " & General.Traduire("jours. Souhaitez-vous les visualiser ?")
            Case 6105
                sTexteAAfficher = General.Traduire("Il existe des virements SEPA arrivant à exécution dans") & " " & strTexte & " " & General.Traduire("jours. Souhaitez-vous les visualiser ?")
            Case 6106
                sTexteAAfficher = General.Traduire("Il existe des prélèvements automatiques arrivant à leur terme dans") & " " & strTexte & " " & General.Traduire("jours. Souhaitez-vous les visualiser ?")
            Case 6107
                sTexteAAfficher = General.Traduire("Il existe des MT101 arrivant à exécution dans") & " " & strTexte & " " & General.Traduire("jours. Souhaitez-vous les visualiser ?")
            Case 6108
                sTexteAAfficher = General.Traduire("Il existe des prélèvements SEPA arrivant à exécution dans") & " " & strTexte & " " & General.Traduire("jours. Souhaitez-vous les visualiser ?")
            Case 61080
                ' 61080 and 61090 use the same pattern with the B2B wording. They sit next to 6108
                ' and 6109 but are separate codes.
                sTexteAAfficher = General.Traduire("Il existe des prélèvements SEPA B2B arrivant à exécution dans") & " " & strTexte & " " & General.Traduire("jours. Souhaitez-vous les visualiser ?")
            Case 6109
                sTexteAAfficher = General.Traduire("Il existe des prélèvements SEPA automatiques arrivant à leur terme dans") & " " & strTexte & " " & General.Traduire("jours. Souhaitez-vous les visualiser ?")
            Case 61090
                sTexteAAfficher = General.Traduire("Il existe des prélèvements SEPA B2B automatiques arrivant à leur terme dans") & " " & strTexte & " " & General.Traduire("jours. Souhaitez-vous les visualiser ?")
            Case 6110
                sTexteAAfficher = General.Traduire("Il existe des demandes de règlement arrivant à exécution dans") & " " & strTexte & " " & General.Traduire("jours. Souhaitez-vous les visualiser ?")
            Case 6111
                sTexteAAfficher = General.Traduire("Il existe des demandes de règlement automatiques arrivant à exécution dans") & " " & strTexte & " " & General.Traduire("jours. Souhaitez-vous les visualiser ?")

            Case 6200
                ' strTexte is the account and strTexte2 the target currency. "?" follows strTexte2
                ' with no space.
                sTexteAAfficher = General.Traduire("Vous disposez déjà d'un compte") & " " & strTexte & " " & General.Traduire("paramétré sans devise. Souhaitez-vous modificer ce compte et la passer en") & " " & strTexte2 & "?"
            Case 6201
                ' One of the few codes that uses strTexte3. The order is account (strTexte),
                ' current currency (strTexte2), then new currency (strTexte3).
                sTexteAAfficher = General.Traduire("Vous disposez déjà d'un compte") & " " & strTexte & " " & General.Traduire("paramétré en") & " " & strTexte2 & ". " & General.Traduire("Souhaitez-vous modificer ce compte et la passer en") & " " & strTexte3 & "?"
            Case 6202
                ' strTexte is the account, placed between two translated fragments.
                sTexteAAfficher = General.Traduire("Le compte") & " " & strTexte & " " & General.Traduire("n'est pas paramétré. Souhaitez-vous créer ce nouveau compte ?")
            Case 6203
                sTexteAAfficher = General.Traduire("Aucun compte n'est paramétré pour cette société. Voulez-vous créer et paramétrer un compte ?")
            Case 6204
                sTexteAAfficher = "Aucune société n'est paramétrée pour ce module. Voulez-vous créer une nouvelle société ?"
            Case 6205
                sTexteAAfficher = "Aucune société n'est disponible pour ce module. Voulez-vous créer une nouvelle société ?"
            Case 6206
                sTexteAAfficher = "Voulez-vous créer dès maintenant les opérations correspondant aux applications que vous avez rattachées au compte ?"
            Case 6207
                sTexteAAfficher = "Le nom du fichier saisi est déjà utilisé par un autre compte bancaire. Voulez-vous continuer ?"
            Case 6300
                ' 6300 to 6304 warn that data will be lost. No is the answer that keeps the data.
                sTexteAAfficher = "Vous allez perdre toutes les données concernant le compte précédent. Voulez-vous continuer ?"
            Case 6301
                sTexteAAfficher = "Vous allez perdre toutes les données concernant la banque précédente. Voulez-vous continuer ?"
            Case 6302
                sTexteAAfficher = "Vous allez perdre toutes les données concernant le contact précédent. Voulez-vous continuer ?"
            Case 6304
                sTexteAAfficher = "Vous avez modifié des opérations groupées, vous allez perdre ces modifications. Voulez-vous continuer ?"
            Case 6400
                ' This is the single-item form; 64001 is the multi-item form and takes the count
                ' in strTexte.
                sTexteAAfficher = "Confirmez-vous la suppression de l'effet ?"
            Case 64001
                ' For example, "3" gives "Confirmez-vous la suppression de ces 3 effets ?".
                sTexteAAfficher = General.Traduire("Confirmez-vous la suppression de ces") & " " & strTexte & " " & General.Traduire("effets ?")
            Case 6401
                sTexteAAfficher = "Confirmez-vous la suppression du prélèvement ?"
            Case 64011
                sTexteAAfficher = General.Traduire("Confirmez-vous la suppression des") & " " & strTexte & " " & General.Traduire("prélèvements ?")
            Case 6402
                sTexteAAfficher = "Confirmez-vous la suppression du virement ?"
            Case 64021
                sTexteAAfficher = General.Traduire("Confirmez-vous la suppression des") & " " & strTexte & " " & General.Traduire("virements ?")
            Case 6403
                sTexteAAfficher = "Confirmez-vous la suppression du Virement SEPA ?"
            Case 64031
                sTexteAAfficher = General.Traduire("Confirmez-vous la suppression des") & " " & strTexte & " " & General.Traduire("Virements SEPA ?")
            Case 6404
                ' Same text as 6412.
                sTexteAAfficher = "Confirmez-vous la suppression du relevé ?"
            Case 6405
                sTexteAAfficher = "Confirmez-vous la suppression de ce client et de tous ses comptes bancaires ?"
            Case 64051
                sTexteAAfficher = General.Traduire("Confirmez-vous la suppression des") & " " & strTexte & " " & General.Traduire("clients et de tous leurs comptes bancaires ?")
            Case 6406
                sTexteAAfficher = "Confirmez-vous la suppression de ce destinataire et de tous ses comptes bancaires ?"
            Case 64061
                sTexteAAfficher = General.Traduire("Confirmez-vous la suppression de ces") & " " & strTexte & " " & General.Traduire("destinataires et de tous leurs comptes bancaires ?")
            Case 6407
                sTexteAAfficher = "Confirmez-vous la suppression de ce bénéficiaire et de tous ses comptes bancaires ?"
            Case 64071
                sTexteAAfficher = General.Traduire("Confirmez-vous la suppression de ces") & " " & strTexte & " " & General.Traduire("bénéficiaires et de tous leurs comptes bancaires ?")
            Case 6408
                sTexteAAfficher = "Confirmez-vous la suppression de ce bénéficiaire final ?"
            Case 64081
                sTexteAAfficher = "Confirmez-vous la suppression de ce donneur d'ordre ?"
            Case 6409
                sTexteAAfficher = "Confirmez-vous la suppression de ce scénario ?"
            Case 6410
                sTexteAAfficher = "Confirmez-vous la suppression de cette opération ?"
            Case 64100
                sTexteAAfficher = General.Traduire("Confirmez-vous la suppression de ces") & " " & strTexte & " " & General.Traduire("opérations ?")
            Case 6411
                sTexteAAfficher = "Confirmez-vous la suppression de ce destinataire du groupe ?"
            Case 64111
                sTexteAAfficher = General.Traduire("Confirmez-vous la suppression de ces") & " " & strTexte & " " & General.Traduire("destinataires du groupe ?")
            Case 6412
                ' Same text as 6404.
                sTexteAAfficher = "Confirmez-vous la suppression du relevé ?"
            Case 6413
                sTexteAAfficher = "Confirmez-vous la suppression de ce bénéficiaire du groupe ?"
            Case 64131
                sTexteAAfficher = General.Traduire("Confirmez-vous la suppression de ces") & " " & strTexte & " " & General.Traduire("bénéficiaires du groupe ?")
            Case 6414
                sTexteAAfficher = "Confirmez-vous la suppression de ce profil ?"
            Case 6415
                ' The count in strTexte sits between "de(s)" and "prélèvement(s) SEPA ?", so one
                ' wording covers one item or many.
                sTexteAAfficher = General.Traduire("Confirmez-vous la suppression de(s)") & " " & strTexte & " " & General.Traduire("prélèvement(s) SEPA ?")
            Case 64151
                sTexteAAfficher = "Confirmez-vous la suppression de cette règle ?"
            Case 64152
                sTexteAAfficher = General.Traduire("Confirmez-vous la suppression de") & " " & strTexte & " " & General.Traduire("demande(s) de règlement ?")
            Case 6416
                sTexteAAfficher = "Confirmez-vous la suppression de cette banque ?"
            Case 64161
                sTexteAAfficher = "Confirmez-vous la suppression de ce groupe ?"
            Case 64162
                sTexteAAfficher = "Confirmez-vous la suppression de ce service ?"
            Case 64163
                ' strTexte is the profile name. The second line asks whether to remove it.
                sTexteAAfficher = General.Traduire("Le profil") & " " & strTexte & " " & General.Traduire("est présent dans le paramétrage du Parapheur mais n'existe pas dans le fichier Config.XML") & vbCrLf & _
                                  General.Traduire("Désirez-vous retirer ce profil du Parapheur ?")
            Case 64164
                ' The product name is followed directly by the next translated fragment, and it
                ' appears again before " ?" on the second line.
                sTexteAAfficher = General.Traduire("Le profil") & " " & strTexte & " " & General.Traduire("est présent dans le paramétrage de") & " " & General.gstrNomProduitSem & General.Traduire("mais n'existe pas dans le fichier Config.XML") & vbCrLf & _
                                  General.Traduire("Désirez-vous retirer ce profil de ") & General.gstrNomProduitSem & " ?"

            Case 64165
                sTexteAAfficher = "Confirmez-vous la suppression des relevés sélectionnés ?"
            Case 6417
                sTexteAAfficher = "Confirmez-vous la suppression de ce pays ?"
            Case 6418
                sTexteAAfficher = "Confirmez-vous la suppression de ce destinataire, de tous ses comptes bancaires et de tous ces mandats ?"
            Case 6419
                ' This is the count-based plural form of 6418, with strTexte as the number of
                ' recipients.
                sTexteAAfficher = General.Traduire("Confirmez-vous la suppression des") & " " & strTexte & " " & General.Traduire("destinataire(s), de tous leurs comptes bancaires et de leurs mandats ?")
            Case 6420
                sTexteAAfficher = "Ce destinataire a des comptes associés à un ou plusieurs groupes. Confirmez-vous la suppression de ce destinataire et de tous ses comptes ?"
            Case 64201
                sTexteAAfficher = "Ces destinataires ont des comptes associés à un ou plusieurs groupes. Confirmez-vous la suppression de ces destinataires et de tous leurs comptes ?"
            Case 6421
                sTexteAAfficher = "Ce bénéficiaire a des comptes associés à un ou plusieurs groupes. Confirmez-vous la suppression de ce bénéficiaire et de tous ses comptes ?"
            Case 64211
                sTexteAAfficher = "Ces bénéficiaires ont des comptes associés à un ou plusieurs groupes. Confirmez-vous la suppression de ces bénéficiaires et de tous leurs comptes ?"
            Case 6422
                sTexteAAfficher = "Un ou plusieurs destinataire(s) a des comptes associés à un ou plusieurs groupes. Confirmez-vous la suppression ce(s) destinataire(s), de tous ses comptes et de tous ses mandats ?"
            Case 6423
                ' strTexte lists the groups after " : " and is closed by a full stop.
                sTexteAAfficher = General.Traduire("Ce compte est associé au(x) groupe(s) suivant(s)") & " : " & strTexte & "." & vbCrLf &
                                  General.Traduire("Confirmez-vous la suppression de ce compte ?")
            Case 6424
                sTexteAAfficher = General.Traduire("Vous allez supprimer tous les prélèvements permanents associés à ce groupe de destinataires.") & vbCrLf &
                                  General.Traduire("Les destinataires ne seront pas supprimés.") & vbCrLf &
                                  General.Traduire("Confirmez-vous la suppression du groupe ?")
            Case 6425
                sTexteAAfficher = General.Traduire("Vous allez supprimer tous les virements permanents associés à ce groupe de bénéficiaires.") & vbCrLf &
                                  General.Traduire("Les bénéficiaires ne seront pas supprimés.") & vbCrLf &
                                  General.Traduire("Confirmez-vous la suppression du groupe ?")
            Case 6426
                sTexteAAfficher = General.Traduire("La suppression d'une écriture a une incidence sur la valeur calculée du solde de votre compte.") & vbCrLf &
                                  General.Traduire("Confirmez-vous la suppression de l'écriture ?")
            Case 64260
                sTexteAAfficher = General.Traduire("Confirmez-vous la suppression de l'écriture ?")
            Case 6427
                sTexteAAfficher = General.Traduire("Vous allez perdre toutes les informations relatives à cette société. Une sauvegarde est fortement conseillée.") & vbCrLf &
                                  General.Traduire("Voulez-vous supprimer cette société ?")
            Case 6428
                sTexteAAfficher = General.Traduire("Vous allez perdre toutes les informations relatives à ce compte. Une sauvegarde est fortement conseillée.") & vbCrLf &
                                  General.Traduire("Voulez-vous supprimer ce compte ?")
            Case 6429
                sTexteAAfficher = "Le contact va être supprimé pour toutes les société qui l'utilisent. Voulez-vous continuer ?"
            Case 6430
                sTexteAAfficher = General.Traduire("Toutes les opérations associées à ce serveur seront également supprimées.") & vbCrLf & _
                                  General.Traduire("Confirmez-vous la suppression de ce serveur ?")
            Case 6431
                sTexteAAfficher = "L'opération sélectionnée est liée à un scénario au moins. Confirmez-vous la suppression de cette opération ?"
            Case 64310
                ' This is the named form of 6431: strTexte is the operation, shown in single
                ' quotes.
                sTexteAAfficher = General.Traduire("L'opération") & " '" & strTexte & "' " & General.Traduire("est liée à un scénario au moins. Confirmez-vous la suppression de cette opération ?")
            Case 6432
                sTexteAAfficher = "Le scénario sélectionné est le scénario par défaut. Confirmez-vous la suppression de ce scénario ?"
            Case 6433
                sTexteAAfficher = "Au moins une des opérations qui vont être supprimées est liée à un scénario. Souhaitez-vous continuer ?"
            Case 6434
                sTexteAAfficher = "La fonctionnalité Ellisphère, y compris la gestion du risque, va être supprimé pour cette société. Voulez-vous continuer ?"
            Case 6435
                ' strTexte is the number of entries to delete. The question goes on a new line.
                sTexteAAfficher = General.Traduire("Vous allez supprimer") & " " & strTexte & " " & General.Traduire("écritures") & ". " & General.Traduire("Cette suppression a une incidence sur la valeur calculée du solde de vos comptes.") & vbCrLf &
                                  General.Traduire("Confirmez-vous la suppression de ces écritures ?")
            Case 6436
                sTexteAAfficher = General.Traduire("Vous allez supprimer tous les virements SEPA permanents associés à ce groupe de bénéficiaires.") & vbCrLf &
                                  General.Traduire("Les bénéficiaires ne seront pas supprimés.") & vbCrLf &
                                  General.Traduire("Confirmez-vous la suppression du groupe ?")
            Case 64362
                sTexteAAfficher = General.Traduire("Vous allez supprimer tous les prélèvements SEPA permanents associés à ce groupe de destinataires.") & vbCrLf &
                                  General.Traduire("Les destinataires ne seront pas supprimés.") & vbCrLf &
                                  General.Traduire("Confirmez-vous la suppression du groupe ?")
            Case 64363
                sTexteAAfficher = General.Traduire("Vous allez supprimer toutes les demandes de règlement permanentes associées à ce groupe de destinataires.") & vbCrLf &
                                  General.Traduire("Les destinataires ne seront pas supprimés.") & vbCrLf &
                                  General.Traduire("Confirmez-vous la suppression du groupe ?")
            Case 6437
                sTexteAAfficher = General.Traduire("La fonctionnalité Ellisphère, y compris la gestion du risque, va être supprimé pour toutes les sociétés de ce compte TurboRating.") & vbCrLf &
                                  General.Traduire("Voulez-vous continuer ?")
            Case 6438
                sTexteAAfficher = "Confirmez-vous la suppression de ce mandat ?"
            Case 6440
                sTexteAAfficher = "Etes-vous certain de vouloir supprimer cette remise de l'historique ?"
            Case 64401
                ' This is the plural form of 6440, with the count in strTexte.
                sTexteAAfficher = General.Traduire("Etes-vous certain de vouloir supprimer ces") & " " & strTexte & " " & General.Traduire("remises de l'historique ?")

            Case 6441
                sTexteAAfficher = "Etes-vous certain de vouloir supprimer ce fichier de log ?"
            Case 6442
                sTexteAAfficher = "Etes-vous certain de vouloir supprimer ce fichier de relevés ?"
            Case 64421
                sTexteAAfficher = "Etes-vous certain de vouloir supprimer ce fichier d'écritures comptables ?"
            Case 6443
                sTexteAAfficher = "Etes-vous certain de vouloir supprimer ce fichier d'informations complémentaires ?"
            Case 6444
                sTexteAAfficher = "Etes-vous certain de vouloir supprimer ce fichier de remises ?"
            Case 64441
                sTexteAAfficher = General.Traduire("Etes-vous certain de vouloir supprimer ces") & " " & strTexte & " " & General.Traduire("fichiers de remises ?")
            ' The value matched is 64442. The 6446 in the trailing remark is a separate Case below
            ' with a different text.
            Case 64442 'Alerte 6446
                sTexteAAfficher = "La suppression engendrera une remise à FIRST des mandats, souhaitez-vous les repasser à FIRST ?"
            Case 6445
                sTexteAAfficher = "Etes-vous certain de vouloir supprimer cette remise du fichier ?"
            Case 6446
                ' Same sentence as 6438, but translated while built, so it also appears translated
                ' on the plain display path.
                sTexteAAfficher = General.Traduire("Confirmez-vous la suppression de ce mandat ?")
            Case 64460
                ' This is the plural form of 6446, with the count in strTexte.
                sTexteAAfficher = General.Traduire("Confirmez-vous la suppression de ces") & " " & strTexte & " " & General.Traduire("mandats ?")
            Case 6500
                sTexteAAfficher = "Ce client est rattaché à plusieurs sociétés. Toute modification sera reportée sur toutes les sociétés. Etes-vous certain de vouloir continuer ?"
            Case 6501
                sTexteAAfficher = "Ce destinataire est rattaché à plusieurs sociétés. Toute modification sera reportée sur toutes les sociétés. Etes-vous certain de vouloir continuer ?"
            Case 6502
                sTexteAAfficher = "Ce bénéficiaire est rattaché à plusieurs sociétés. Toute modification sera reportée sur toutes les sociétés. Etes-vous certain de vouloir continuer ?"
            Case 6503
                sTexteAAfficher = "Vous avez modifié les données de la banque. Ces modifications seront reportées sur tous les comptes rattachés à cette banque. Etes-vous certain de vouloir continuer ?"
            Case 6504
                sTexteAAfficher = "Vous avez modifié les données du donneur d'ordre. Ces modifications seront reportées sur tous les donneurs d'ordres rattachés à cette société. Etes-vous certain de vouloir continuer ?"
            Case 6510
                ' strTexte is the company that already holds the client.
                ' General.gstrSocieteSelectionne, read when the text is built, is the company it
                ' would be attached to.
                sTexteAAfficher = General.Traduire("Ce client existe déjà pour la société") & " " & strTexte & ". " & vbCrLf & General.Traduire("Etes-vous certain de vouloir le rattacher à la société") & " " & General.gstrSocieteSelectionne & " ?"
            Case 6511
                sTexteAAfficher = General.Traduire("Ce destinataire existe déjà pour la société") & " " & strTexte & ". " & vbCrLf & General.Traduire("Etes-vous certain de vouloir le rattacher à la société") & " " & General.gstrSocieteSelectionne & " ?"
            Case 6512
                sTexteAAfficher = General.Traduire("Ce bénéficiaire existe déjà pour la société") & " " & strTexte & ". " & vbCrLf & General.Traduire("Etes-vous certain de vouloir le rattacher à la société") & " " & General.gstrSocieteSelectionne & " ?"
            Case 6524
                sTexteAAfficher = "Un serveur existe déjà avec ce nom. Il va être modifié. Souhaitez-vous continuer ?"
            Case 6525
                sTexteAAfficher = "La devise va être modifiée pour tous les pays qui lui sont associés. Souhaitez-vous continuer ?"
            Case 6530
                ' strTexte identifies the party that already holds the RIB. Codes 6531 to 6536
                ' repeat this pattern for other kinds of party and account number.
                sTexteAAfficher = General.Traduire("Le Rib existe déjà pour le client suivant") & " : " & strTexte & ". " & General.Traduire("Souhaitez-vous continuer ?")
            Case 6531
                sTexteAAfficher = General.Traduire("Le Rib existe déjà pour le destinataire suivant") & " : " & strTexte & ". " & General.Traduire("Souhaitez-vous continuer ?")
            Case 6532
                sTexteAAfficher = General.Traduire("Le Rib existe déjà pour le bénéficiaire suivant") & " : " & strTexte & ". " & General.Traduire("Souhaitez-vous continuer ?")
            Case 6534
                sTexteAAfficher = General.Traduire("L'Iban/Bban existe déjà pour le bénéficiaire européen/international suivant") & " : " & strTexte & ". " & General.Traduire("Souhaitez-vous continuer ?")
            Case 6535
                sTexteAAfficher = General.Traduire("Le QXBAN existe déjà pour le destinataire suivant") & " : " & strTexte & ". " & General.Traduire("Souhaitez-vous continuer ?")
            Case 6536
                sTexteAAfficher = General.Traduire("L'Iban existe déjà pour le destinataire suivant") & " : " & strTexte & ". " & General.Traduire("Souhaitez-vous continuer ?")
            Case 6540
                sTexteAAfficher = "Un effet existe déjà avec ces données. Voulez-vous continuer ?"
            Case 6541
                sTexteAAfficher = "Un prélèvement existe déjà avec ces données. Voulez-vous continuer ?"
            Case 6542
                sTexteAAfficher = "Un virement existe déjà avec ces données. Voulez-vous continuer ?"
            Case 6543
                sTexteAAfficher = "Un virement européen existe déjà avec ces données. Voulez-vous continuer ?"
            Case 6544
                sTexteAAfficher = "Un virement SEPA existe déjà avec ces données. Voulez-vous continuer ?"
            Case 6545
                sTexteAAfficher = "Un prélèvement SEPA existe déjà avec ces données. Voulez-vous continuer ?"
            Case 6546
                sTexteAAfficher = "Une demande de règlement existe déjà avec ces données. Voulez-vous continuer ?"
            Case 6550
                ' Only the exact string "1" picks the singular sentence. "01" or " 1" take the
                ' plural branch and show the number.
                If strTexte = "1" Then
                    ' Singular wording with no count, used only when strTexte is exactly "1".
                    sTexteAAfficher = General.Traduire("Attention, vous avez modifié les données communes au serveur.") & vbCrLf &
                        General.Traduire("La carte paramètres associée à ce serveur va être modifiée.") & vbCrLf &
                        General.Traduire("Souhaitez-vous continuer ?")

                Else
                    ' Plural wording with the count. For example, "3" gives "Les 3 cartes
                    ' paramètres associées à ce serveur vont être modifiées."
                    sTexteAAfficher = General.Traduire("Attention, vous avez modifié les données communes au serveur.") & vbCrLf &
                      General.Traduire("Les") & " " & strTexte & " " & General.Traduire("cartes paramètres associées à ce serveur vont être modifiées.") & vbCrLf &
                      General.Traduire("Souhaitez-vous continuer ?")
                End If
            Case 6560
                ' strTexte is a middle line between the notice and the question.
                sTexteAAfficher = General.Traduire("L'effet est mis en attente de validation du gestionnaire du risque.") & vbCrLf &
                  strTexte & vbCrLf &
                  General.Traduire("Souhaitez-vous poursuivre l'enregistrement ?")
            Case 6561
                ' strTexte is the whole first line, so the caller supplies the context and this
                ' code adds only the question.
                sTexteAAfficher = strTexte & vbCrLf &
                    General.Traduire("Souhaitez-vous poursuivre l'enregistrement ?")
            Case 6562
                ' Same text as 6565.
                sTexteAAfficher = "Le mot de passe Ellisphère sera modifié pour toutes les sociétés rattachées à ce compte. Voulez-vous continuer ?"
            Case 6563
                sTexteAAfficher = General.Traduire("ATTENTION : Plusieurs comptes emetteurs ont le même identifiant du créancier (ICS).") & vbCrLf &
                                  General.Traduire("Vous vous apprêtez à changer l'ICS sur un de ces comptes, par conséquent tous les mandats ayant cet ICS (tous comptes emetteurs confondus) seront modifiés et auront la valeur du nouvel ICS saisie.") & vbCrLf &
                                  General.Traduire("Etes-vous sûr de vouloir effectuer ce changement ? Dans le cas contraire l'ICS ne sera pas modifié.")
            Case 6564
                sTexteAAfficher = General.Traduire("Vous avez modifié l'identifiant du créancier (ICS) du compte émetteur.") & vbCrLf &
                                  General.Traduire("Les mandats possedant cet ICS vont également être modifiés, voulez-vous continuer ? Dans le cas contraire l'ICS ne sera pas modifié.")
            Case 6565
                ' Same text as 6562.
                sTexteAAfficher = "Le mot de passe Ellisphère sera modifié pour toutes les sociétés rattachées à ce compte. Voulez-vous continuer ?"
            Case 6600
                ' strTexte is the destination company, followed by " ?".
                sTexteAAfficher = General.Traduire("Confirmez-vous la copie des clients sélectionnés vers la société") & " " & strTexte & " ?"
            Case 6601
                sTexteAAfficher = General.Traduire("Confirmez-vous la copie des destinataires sélectionnés vers la société") & " " & strTexte & " ?"
            Case 6602
                sTexteAAfficher = General.Traduire("Confirmez-vous la copie des bénéficiaires sélectionnés vers la société") & " " & strTexte & " ?"
            Case 6603
                ' strTexte is the target account, followed by " ?".
                sTexteAAfficher = General.Traduire("Confirmez-vous le déplacement vers le compte") & " " & strTexte & " ?"
            Case 6604
                sTexteAAfficher = General.Traduire("Confirmez-vous la copie des éléments sélectionnés vers le module") & " " & strTexte & " ?"
            Case 6700
                sTexteAAfficher = "Etes-vous certain de vouloir réinjecter les effets de cette remise ?"
            Case 6701
                sTexteAAfficher = "Etes-vous certain de vouloir réinjecter les prélèvements de cette remise ?"
            Case 6702
                sTexteAAfficher = "Etes-vous certain de vouloir réinjecter les virements de cette remise ?"
            Case 6703
                sTexteAAfficher = "Etes-vous certain de vouloir réinjecter le relevé de cette remise ?"
            Case 6704
                ' strTexte names the operation type between two fragments.
                sTexteAAfficher = General.Traduire("Etes-vous certain de vouloir réinjecter les opérations de type") & " " & strTexte & " " & General.Traduire("de cette remise ?")
            Case 6705
                sTexteAAfficher = "Etes-vous certain de vouloir réinjecter les prélèvements SEPA de cette remise ?"
            Case 6706
                sTexteAAfficher = "Etes-vous certain de vouloir réinjecter les demandes de règlement de cette remise ?"
            Case 6800
                ' strTexte is the percentage. For example, "10" gives "Etes-vous certain de
                ' vouloir augmenter les montants de 10% ?".
                sTexteAAfficher = General.Traduire("Etes-vous certain de vouloir augmenter les montants de") & " " & strTexte & "% ?"
            Case 6801
                sTexteAAfficher = General.Traduire("Etes-vous certain de vouloir réduire les montants de") & " " & strTexte & "% ?"
            Case 6802
                sTexteAAfficher = "Etes-vous certain de vouloir modifier ce montant ?"
            Case 68100
                ' The file name in strTexte goes on a second line, indented by a tab after
                ' "Fichier : ".
                sTexteAAfficher = General.Traduire("Etes vous sûr de vouloir envoyer une opération insuffisamment signée ?") & vbCrLf & vbTab &
                  General.Traduire("Fichier : ") & strTexte
            Case 68101
                ' strTexte is the profile, in single quotes. The question goes on a new line.
                sTexteAAfficher = General.Traduire("Les règles uniquement associées au profil") & " '" & strTexte & "' " & General.Traduire("seront supprimées.") & vbCrLf & _
                                  General.Traduire("Souhaitez-vous continuer ?")
            Case 68102
                ' Codes 68102 to 68113 are worded as statements, but because they are in the 6
                ' catalogue they still open a Yes/No box.
                sTexteAAfficher = "Vous devez renseigner la société."
            Case 68103
                sTexteAAfficher = "Vous devez renseigner le compte rattaché."
            Case 68104
                sTexteAAfficher = "Vous devez renseigner l'opération associée."
            Case 68105
                sTexteAAfficher = "Vous devez renseigner le nombre de signataires."
            Case 68106
                sTexteAAfficher = "La valeur du compte renseignée est nulle ou incorrecte, veuillez renseigner le compte de nouveau."
            Case 68107
                sTexteAAfficher = "Vous devez entrer une valeur de montant seuil avant double signature différente de 0."
            Case 68109
                sTexteAAfficher = "Vous devez ajouter un profil au panier pour valider ce service."
            Case 68110
                sTexteAAfficher = "Aucun profil n'a été associé au groupe A."

            Case 68111
                sTexteAAfficher = "Aucun profil n'a été associé au groupe B."
            Case 68112
                sTexteAAfficher = "Aucun couple de profil n'a été associé. Veuillez associer au moins un couple de profils pour ce service."
            Case 68113
                sTexteAAfficher = "Aucun signataire n'a été renseigné, veuillez renseigner au moins un signataire."
            Case 68117
                sTexteAAfficher = "Le passage de ce signataire en signataire validant seul la signature impliquera la suppression de celui-ci dans les signataires de flux requerrant deux signatures, voulez-vous continuer ?"
            Case 68118
                sTexteAAfficher = "Le passage de ce signataire validant seul la signature implique la suppression de celui-ci dans les signataire de flux requerrant deux signatures, voulez-vous continuer ?"
            Case 68119
                sTexteAAfficher = "Confirmez-vous la suppression du fichier de signature de ce fichier ?"

            Case 6900
                ' 6900, 6901, 6902 and 6919 share the closing question after a blank line; only
                ' the module named differs.
                sTexteAAfficher = General.Traduire("Le lancement du module de sauvegarde et restauration nécessite la fermeture de votre logiciel.") & vbCrLf & vbCrLf &
                                  General.Traduire("Souhaitez-vous quitter le logiciel maintenant ?")
            Case 69000
                ' CInt(strTexte) equal to 1 gives "a", and any other number gives "ont". A
                ' non-numeric strTexte raises. General.gintDelaiRappelExpMandat is inserted as the
                ' number of days.
                sTexteAAfficher = strTexte & " " & General.Traduire("mandat(s)") & " " & If(CInt(strTexte) = 1, General.Traduire("a"), General.Traduire("ont")) & " " & General.Traduire("une période d'inactivité à moins de") & " " & General.gintDelaiRappelExpMandat & " " & General.Traduire("jour(s) de la période maximale (3 ans).") & vbCrLf &
                                  General.Traduire("Voulez-vous les éditer ?")
            Case 69001
                ' Both CDbl tests use the same rule: a value equal to 1 gives the singular words
                ' "a" and "est", anything else the plural "ont" and "sont".
                sTexteAAfficher = strTexte & " " & General.Traduire("mandat(s)") & " " & If(CDbl(strTexte) = 1, General.Traduire("a"), General.Traduire("ont")) & " " & General.Traduire("une période d'inactivité supérieure à 3 ans.") & vbCrLf &
                                  General.Traduire("Il(s)") & " " & If(CDbl(strTexte) = 1, General.Traduire("est"), General.Traduire("sont")) & " " & General.Traduire("maintenant obsolète(s).") & vbCrLf &
                                  General.Traduire("Voulez-vous éditer les mandats concernés ?")
            Case 6901
                sTexteAAfficher = General.Traduire("Le lancement du module d'importation et d'exportation nécessite la fermeture de votre logiciel.") & vbCrLf & vbCrLf &
                                  General.Traduire("Souhaitez-vous quitter le logiciel maintenant ?")
            Case 6902
                sTexteAAfficher = General.Traduire("Le lancement du module de mise à jour nécessite la fermeture de votre logiciel.") & vbCrLf & vbCrLf &
                                  General.Traduire("Souhaitez-vous quitter le logiciel maintenant ?")
            Case 6903
                sTexteAAfficher = "Cette intégration entrainera une erreur de calcul de vos soldes. Souhaitez-vous forcer l'intégration ?"
            Case 6904
                sTexteAAfficher = "Le montant n'a pu être approché à plus ou moins 10%. Voulez-vous afficher l'effet directement supérieur ? (Sinon saisir un autre montant)"
            Case 6905
                ' The text tells the user that No deletes the previous remise and Yes adds to it,
                ' so callers must treat No as the destructive answer.
                sTexteAAfficher = General.Traduire("Le fichier de remise est déjà présent.") & vbCrLf &
                                  General.Traduire("Voulez-vous ajouter cette remise à la précedente ? (Sélectionnez NON pour supprimer la remise précédente)")
            Case 6906
                sTexteAAfficher = "La remise a bien été créée. Souhaitez-vous éditer le bordereau d'accompagnement ?"
            Case 6907
                sTexteAAfficher = "Attention, les champs du serveur ne sont pas bien renseignés. Voulez-vous les modifier maintenant ?"
            Case 6908
                ' General.gstrNomProduit is inserted with a following "." outside Traduire. The
                ' question comes after a blank line.
                sTexteAAfficher = General.Traduire("Le lancement de du logiciel de maintenance nécessite la fermeture de") & " " & General.gstrNomProduit & "." & vbCrLf & vbCrLf & General.Traduire("Souhaitez-vous quitter le logiciel maintenant ?")
            Case 6909
                sTexteAAfficher = General.Traduire("Attention : Il n'y a aucun profil administrateur enregistré. Quitter la gestion des profils maintenant désactivera l'accès par profil au logiciel.") & vbCrLf & _
                                  General.Traduire("Voulez-vous vraiment quitter la gestion des profils ?")
            Case 69091
                sTexteAAfficher = "Voulez-vous éditer les lettres de notification des destinataires ?"
            Case 69092
                sTexteAAfficher = "Voulez-vous éditer uniquement les lettres de notification des destinataires dont il s'agissait du premier prélèvement SEPA ?"
            Case 6910
                ' strTexte is the account. 69100 and 6911 use the same frame to synchronise an
                ' account or to reset every account of a company.
                sTexteAAfficher = General.Traduire("Vous allez réinitialiser le compte") & " " & strTexte & ". " & General.Traduire("Cette opération est irréversible. Souhaitez-vous continuer ?")
            Case 69100
                sTexteAAfficher = General.Traduire("Vous allez synchroniser le compte") & " " & strTexte & ". " & General.Traduire("Cette opération est irréversible. Souhaitez-vous continuer ?")
            Case 69101
                sTexteAAfficher = "Voulez-vous intégrer les prélèvements rejetés ?"
            Case 69102
                sTexteAAfficher = "Voulez-vous intégrer les virements SEPA rejetés ?"
            Case 69103
                sTexteAAfficher = "Voulez-vous intégrer les prélèvements SEPA rejetés ?"
            Case 69104
                sTexteAAfficher = "Voulez-vous intégrer les virements rejetés ?"
            Case 69105
                sTexteAAfficher = "Voulez-vous intégrer les prélèvements SEPA B2B rejetés ?"
            Case 69106
                sTexteAAfficher = "Voulez-vous intégrer les SEPAmail Reports ?"
            Case 69107
                sTexteAAfficher = "Voulez-vous intégrer les SEPAmail Enroll ?"
            Case 69108
                sTexteAAfficher = "Voulez-vous intégrer les SEPAmail Acknowledgements ?"
            Case 69109
                sTexteAAfficher = "Voulez-vous intégrer les SEPAmail Requests ?"
            Case 6911
                sTexteAAfficher = General.Traduire("Vous allez réinitialiser tous les comptes de la société") & " " & strTexte & ". " & General.Traduire("Cette opération est irréversible. Souhaitez-vous continuer ?")
            Case 6912
                ' Three translated parts; the question follows a blank line.
                sTexteAAfficher = General.Traduire("Vous avez activé la gestion des profils.") & vbCrLf &
                        General.Traduire("Pour être complète, cette opération nécessite le redémarrage de logiciel.") & vbCrLf & vbCrLf &
                        General.Traduire("Souhaitez-vous quitter le logiciel maintenant ?")
            Case 6913
                sTexteAAfficher = "Désirez-vous accéder au module de Transmission afin de transmettre la(les) remise(s) créée(s) ?"
            Case 6914
                sTexteAAfficher = General.Traduire("Vous avez changé de numéro de série.") & vbCrLf &
                            General.Traduire("Pour être complète, cette opération nécessite le redémarrage de votre logiciel.") & vbCrLf & vbCrLf &
                            General.Traduire("Souhaitez-vous quitter le logiciel maintenant ?")
            Case 6915
                ' The continuation after & keeps the question on the same shown line. strTexte is
                ' the file name.
                sTexteAAfficher = General.Traduire("Le fichier suivant est déjà présent sur la disquette") & " : " & strTexte & ". " &
                General.Traduire("Souhaitez-vous l'écraser ?")
            Case 6916
                sTexteAAfficher = "Vous allez réinitialiser tous les comptes de TOUTES LES SOCIETES. Cette opération est irréversible. Souhaitez-vous continuer ?"
            Case 6917
                sTexteAAfficher = "Le compte étant domicilié en FRANCE avec pour devise l'EURO, il n'apparaîtra pas dans l'onglet 'Comptes en devises'. Souhaitez-vous continuer ?"

            Case 6919
                sTexteAAfficher = General.Traduire("Le lancement du module de conversion des bases TVI nécessite la fermeture de votre logiciel.") & vbCrLf & vbCrLf & _
                                  General.Traduire("Souhaitez-vous quitter le logiciel maintenant ?")

            Case 6920
                ' The doubled quotes put quote marks in the text, and the product name is inserted
                ' between spaces.
                sTexteAAfficher = General.Traduire("La récupération des informations liées à ""Ellisphère"" est en cours. Quitter la") & " " & _
                                  General.gstrNomProduit & " " & General.Traduire("maintenant interrompra cette opération, l'évolution de celle-ci est visible en bas à droite de votre logiciel.") & vbCrLf & vbCrLf & _
                                  General.Traduire("Souhaitez-vous quitter le logiciel maintenant ?")

            Case 6921 '6921 - Alerte conseillant d'installer les mises à jour
                ' This is translated while built. The recommended answer is stated inside the
                ' text, not set as the default button.
                sTexteAAfficher = General.Traduire("Souhaitez-vous installer les mises à jour de votre plateforme de gestion de flux maintenant ? (Réponse conseillée : Oui)")

            Case 6922
                ' strTexte, in parentheses, is placed before the full stop of the first sentence.
                sTexteAAfficher = General.Traduire("Cette action entraînera un risque de l'encours hors des limites pour cette société") & " (" & strTexte & ")." & vbCrLf & _
                    General.Traduire("Souhaitez-vous forcer cette action ?")
            Case 6923
                ' The fragment starts with a space, so strTexte is followed by one space. For
                ' example, "3" gives "3 écritures vont être crées. ...".
                sTexteAAfficher = strTexte & General.Traduire(" écritures vont être crées. Cette action est irréversible. Souhaitez-vous continuer ?")
            Case 6924
                ' Three translated sentences separated by blank lines; no parameter is read.
                sTexteAAfficher = General.Traduire("Vous avez demandé la synchronisation des informations de vos tirés.") & vbCrLf & vbCrLf & _
                    General.Traduire("Cette prestation vous est facturée aux conditions figurant dans votre contrat Ellisphère.") & vbCrLf & vbCrLf & _
                    General.Traduire("Souhaitez-vous continuer ?")
            Case 6925
                ' strTexte names the drawee after " : ".
                sTexteAAfficher = General.Traduire("Vous avez demandé le Rapport Ellisphère pour le tiré") & " : " & strTexte & "." & vbCrLf & vbCrLf & _
                    General.Traduire("Cette prestation vous est facturée aux conditions figurant dans votre contrat Ellisphère.") & vbCrLf & vbCrLf & _
                    General.Traduire("Souhaitez-vous continuer ?")
            Case 6926
                ' strTexte is the drawee just done and strTexte2 the next one, shown in double
                ' quotes. As the text states, Yes continues and No stops.
                sTexteAAfficher = General.Traduire("La sirenisation du tiré suivant est terminée") & " : " & strTexte & "." & vbCrLf & vbCrLf & _
                    General.Traduire("Souhaitez-vous sirener le tiré") & " """ & strTexte2 & """ ?" & vbCrLf & _
                    General.Traduire("(Oui) pour continuer (non) pour arrêter la sirenisation.")
            Case 6927
                ' strTexte and strTexte2 are the index before and after. Each goes on its own
                ' line, with a blank line between them.
                sTexteAAfficher = General.Traduire("Indice pondéré de l'encours non remis avant création de la remise") & " : " & strTexte & vbCrLf & vbCrLf & _
                    General.Traduire("Indice pondéré de l'encours non remis tel qu'il sera après création de la remise") & " : " & strTexte2 & vbCrLf & vbCrLf & _
                    General.Traduire("Souhaitez-vous continuer ?")

            Case 6928
                sTexteAAfficher = "Vous allez perdre les modification effectuées. Souhaitez-vous continuer ?"
            Case 6929
                ' strTexte is the number of operations the conversion would change.
                sTexteAAfficher = General.Traduire("La conversion va modifier") & " " & strTexte & " " & General.Traduire("opération(s) bancaire(s).") & vbCrLf & _
                General.Traduire("Voulez vous continuer ?")

            Case 6930
                ' strTexte names the file. The text states that existing data are deleted if the
                ' user goes on.
                sTexteAAfficher = General.Traduire("Le fichier suivant n'est pas un fichier de remise de virements SEPA valide") & " : " & strTexte & "." & vbCrLf & _
                                  General.Traduire("Toutes les données existantes vont être supprimées avant création de la nouvelle remise.") & " " & General.Traduire("Souhaitez-vous continuer?")

            Case 6931
                sTexteAAfficher = "Souhaitez-vous lancer la reprise des bénéficiaires de virement domestique vers le module virement SEPA ?"
            Case 6932
                sTexteAAfficher = "Souhaitez-vous lancer la reprise des bénéficiaires de virement européen vers le module virement SEPA ?"
            Case 6933
                sTexteAAfficher = General.Traduire("Il y a des remises en attente de télétransmission.") & vbCrLf & _
                    General.Traduire("Désirez-vous les transmettre ?")
            Case 6934
                sTexteAAfficher = General.Traduire("Un avertissement par email à déjà été envoyé aux signataires du fichier sélectionné.") & vbCrLf & _
                    General.Traduire("Voulez vous quand même générer à nouveau cet avertissement ?")
            Case 6935
                sTexteAAfficher = "Souhaitez-vous lancer la reprise des destinataires de prélèvement domestique vers le module prélèvement SEPA ?"
            Case 6936
                sTexteAAfficher = General.Traduire("Etes vous sûr de vouloir remettre l'état de migration de ce mandat à zéro ?") & vbCrLf & _
              General.Traduire("Cela informera à nouveau votre banque que ce mandat est une reprise d'un avis de prélèvement domestique.")
            Case 6937
                ' strTexte names the operation, and Yes forces the creation. Error 8843 is the
                ' one-button form that refuses instead.
                sTexteAAfficher = General.Traduire("L'opération suivante contient un code BIC erroné ") & " : " & strTexte & "." & vbCrLf & _
                                  General.Traduire("Souhaitez-vous forcer la création de la remise ?")
            Case 6938
                ' Same frame as 6937, for a bank that is not eligible. Error 8844 is its refusing
                ' counterpart.
                sTexteAAfficher = General.Traduire("L'opération suivante concerne une banque non elligible au SEPA ") & " : " & strTexte & "." & vbCrLf & _
                                  General.Traduire("Souhaitez-vous forcer la création de la remise ?")
            Case 6939
                ' Two translated lines; no parameter is read.
                sTexteAAfficher = General.Traduire("Un ou plusieurs destinataires ont déjà fait l'objet d'un prélèvement SEPA. Cette opération est interdite sauf en cas d'impossibilité d'émettre des flux SEPA.") & vbCrLf & _
                    General.Traduire("Souhaitez-vous continuer ?")
            Case 6940
                ' As the text states, Yes means removing the signature and No means cancelling.
                sTexteAAfficher = General.Traduire("Vous allez modifier un fichier déjà signé ou validé. Cette action rendra invalide la signature ou la validation existante.") & vbCrLf &
                        General.Traduire("Souhaitez-vous continuez ? (Oui : Supprimer la signature, Non : Annuler)")
            Case 69401
                ' This is the plural form of 6940, with the same meaning for Yes and No.
                sTexteAAfficher = General.Traduire("Vous allez modifier des fichiers déjà signés ou validés. Cette action rendra invalide la signature ou la validation existante.") & vbCrLf &
                        General.Traduire("Souhaitez-vous continuez ? (Oui : Supprimer la signature, Non : Annuler)")
            Case 6941
                sTexteAAfficher = General.Traduire("Voulez-vous procéder aux virements d'équilibrages ?")
            Case 6942
                sTexteAAfficher = General.Traduire("Voulez-vous procéder aux placements d'excédents de trésorerie ?")
            Case 6943
                ' Two translated lines; no parameter is read.
                sTexteAAfficher = General.Traduire("Le rapprochement a bien été effectué.") & vbCrLf &
                        General.Traduire("Voulez-vous éditer la liste des opérations effectuées ?")

            Case 6944
                sTexteAAfficher = General.Traduire("Certaines écritures prévisionnelles ont été déplacées à J.") & vbCrLf &
                                  General.Traduire("Voulez-vous enregistrer ces modifications ?")
            Case 6945
                sTexteAAfficher = General.Traduire("Voulez-vous effectuer un rapprochement ?")
            Case 6946
                sTexteAAfficher = General.Traduire("Voulez-vous sauvegarder les changements effectués ?")
            Case 6947
                sTexteAAfficher = General.Traduire("Les opérations de virement ne sont pas paramétrées sur un ou plusieurs comptes.") & vbCrLf & _
                                    General.Traduire("Les virements d’équilibrage correspondants ne seront donc pas créés.") & vbCrLf & _
                                    General.Traduire("Etes-vous sûr de vouloir continuer ?")
            Case 6948
                ' A single translated sentence; no parameter is read.
                sTexteAAfficher = General.Traduire("Modifier manuellement le solde de votre compte titre est critique et peut entrainer des erreurs de calcul du solde. Vous allez notamment perdre l'historique de vos placements. Êtes-vous sûr de vouloir continuer ?")
            Case 6949
                sTexteAAfficher = General.Traduire("Les opérations paramétrées vont amener le solde du compte pivot en dessous de son pied de compte. Êtes-vous sûr de vouloir continuer ?")
            Case 6950
                sTexteAAfficher = General.Traduire("Désirez-vous accéder au module parapheur afin de signer la(les) remise(s) créée(s) ?")
            Case 6951
                sTexteAAfficher = General.Traduire("Confirmez-vous la création d'un relevé de correction ?")
            Case 69511
                sTexteAAfficher = General.Traduire("Confirmez vous la suppression de ce relevé ?")
            Case 69512
                sTexteAAfficher = General.Traduire("Confirmez-vous la suppression des relevés doublons ?")
            Case 6952
                sTexteAAfficher = General.Traduire("L'annulation de cette opération peut rendre inexacte les informations de votre trésorerie. Êtes-vous sûr de vouloir continuer ?")
            Case 6953
                sTexteAAfficher = General.Traduire("Voulez-vous recalculer les propositions de placements d'excédent en fonction de vos placements manuels ?")
            Case 6954
                sTexteAAfficher = General.Traduire("Intégrer ces cours de devises ?")
            Case 6955
                sTexteAAfficher = General.Traduire("Voulez-vous éditer les cours de devise mis à jour ?")
            Case 6956
                sTexteAAfficher = General.Traduire("Intégrer ces corrections de domiciliation ?")

            Case 6957
                ' Same frame as 6929; strTexte counts certificate paths instead of operations.
                sTexteAAfficher = General.Traduire("La conversion va modifier") & " " & strTexte & " " & General.Traduire("chemin(s) de certificat(s).") & vbCrLf & _
                                General.Traduire("Voulez vous continuer ?")
            Case 6958
                sTexteAAfficher = General.Traduire("Intégrer ce relevé d'informations ?")
            Case 69580
                sTexteAAfficher = General.Traduire("Intégrer ces relevés d'opérations ?")
            Case 6959
                sTexteAAfficher = General.Traduire("Voulez-vous intégrer les réponses aux LCR acceptés en prévisionnel ?")
            Case 6960
                sTexteAAfficher = General.Traduire("Voulez-vous sauvegarder les changements de compte de placement ?")
            Case 6961
                sTexteAAfficher = General.Traduire("Êtes-vous sûr de vouloir supprimer cette solution de placement ?")
            ' 6961 and 6962 differ only in "sûr" versus "sûr(e)".
            Case 6962
                sTexteAAfficher = General.Traduire("Êtes-vous sûr(e) de vouloir supprimer cette solution de placement ?")
            Case 6963
                ' 6963 to 69650 are fixed literals.
                sTexteAAfficher = "Êtes-vous sûr(e) de vouloir valider ces propositions de virement d'équilibrage ?"
            Case 6964
                sTexteAAfficher = "Êtes-vous sûr(e) de vouloir valider ces propositions de placement d'excédent ?"
            Case 6965
                sTexteAAfficher = "Êtes-vous sûr(e) de vouloir valider ce rapprochement ?"
            Case 69650
                sTexteAAfficher = "Validez-vous ce rapprochement ?"
            Case 6967
                ' strTexte is the account, placed between spaces.
                sTexteAAfficher = General.Traduire("Le compte") & " " & strTexte & " " & General.Traduire("n'existe pas. Voulez-vous le créer ?")
            Case 69671
                sTexteAAfficher = "Désirez-vous poursuivre l'intégration ?"
            Case 6968
                sTexteAAfficher = General.Traduire("Confirmez-vous la remise à disposition pour validation de ce flux ?")
            Case 69681
                sTexteAAfficher = General.Traduire("Êtes-vous sûr(e) de vouloir tout intégrer ?")
            Case 69682
                ' Two translated lines; no parameter is read.
                sTexteAAfficher = General.Traduire("Certains fichier contiennent des données incorrectes.") & vbCrLf &
                        General.Traduire("Désirez-vous poursuivre l'envoi ?")
            Case 69683
                sTexteAAfficher = "Voulez-vous procéder à la maintenance des bases de données ?"
            Case 69684
                sTexteAAfficher = "Voulez-vous supprimer les écritures réalisées non rattachées à un relevé ?"
            Case 69685
                sTexteAAfficher = General.Traduire("La date de signature n'est pas saisie.") & vbCrLf & General.Traduire("Désirez-vous poursuivre l'enregistrement ?")
            Case 69686
                ' strTexte is the file name, strTexte2 is placed right after "a déjà été intégré",
                ' and strTexte3 is quoted after "par".
                sTexteAAfficher = General.Traduire("Le fichier") & " '" & strTexte & "' " & General.Traduire("a déjà été intégré") & " " & strTexte2 & " " & General.Traduire("par") & " '" & strTexte3 & "'." & vbCrLf &
                                    General.Traduire("Êtes-vous certain de vouloir le re-intégrer ?")
            Case 69687
                ' 69687, 69688 and 69689 share the second line; only the kind of party differs.
                sTexteAAfficher = General.Traduire("Ce bénéficiaire appartient à plusieurs sociétés.") & vbCrLf &
                                     General.Traduire("Voulez-vous le supprimer de toutes ces sociétés ?")
            Case 69688
                sTexteAAfficher = General.Traduire("Ce destinataire appartient à plusieurs sociétés.") & vbCrLf &
                                     General.Traduire("Voulez-vous le supprimer de toutes ces sociétés ?")
            Case 69689
                sTexteAAfficher = General.Traduire("Ce client appartient à plusieurs sociétés.") & vbCrLf &
                                    General.Traduire("Voulez-vous le supprimer de toutes ces sociétés ?")
            Case 6969
                ' strTexte, in parentheses, names the device to remove.
                sTexteAAfficher = General.Traduire("Etes-vous sur de vouloir supprimer ce smartphone") & " (" & strTexte & ") " & General.Traduire("de cet utilisateur ?") & vbCrLf & _
                                    General.Traduire("Cet utilisateur ne pourra plus utiliser ce smartphone pour visualiser et valider ses flux.")
            Case 69691

                ' strTexte is the profile, in single quotes. 69692 and 69670 use the same frame.
                sTexteAAfficher = General.Traduire("Le profil") & " '" & strTexte & "' " & General.Traduire("possède au moins un smartphone mais n'a pas le droit à la validation ni au relevé.") & vbCrLf &
                                    General.Traduire("Êtes-vous sur de vouloir continuer ?")
            Case 69692
                sTexteAAfficher = General.Traduire("Le profil") & " '" & strTexte & "' " & General.Traduire("possède le droit à la validation mais n'est présent dans aucun service.") & vbCrLf &
                                    General.Traduire("Êtes-vous sur de vouloir continuer ?")
            Case 69693
                ' strTexte is the action already done, placed before the full stop.
                sTexteAAfficher = General.Traduire("Ce flux a déjà été") & " " & strTexte & "." & vbCrLf &
                                    General.Traduire("L'ajout, la modification ou la suppression d'une pièce jointe entrainera l'annulation de cette action et la remise à disposition du flux aux valideurs.") & vbCrLf &
                                    General.Traduire("Êtes-vous sur de vouloir continuer ?")
            Case 69694
                sTexteAAfficher = General.Traduire("Êtes-vous certain de vouloir valider ce flux ?")
            Case 69695
                sTexteAAfficher = General.Traduire("Êtes-vous certain de vouloir refuser ce flux ?")
            Case 69696
                ' strTexte is the verb placed between "vouloir" and "ce(s)". strTexte2 is the
                ' count and is shown only above 1: "3" gives "... ce(s) 3 flux en attente ?", and
                ' "1" gives "... ce(s) flux en attente ?". strTexte2 must be numeric.
                sTexteAAfficher = General.Traduire("Êtes-vous certain de vouloir") & " " & strTexte & " " & General.Traduire("ce(s)") & " " & _
                        If(CDbl(strTexte2) > 1, strTexte2 & " ", "") & _
                        General.Traduire("flux en attente ?")
            Case 69697
                ' The count in strTexte appears only when CInt(strTexte) is above 1.
                sTexteAAfficher = General.Traduire("Êtes-vous certain de vouloir remettre à disposition ce(s)") & " " & If(CInt(strTexte) > 1, strTexte & " ", "") & _
                                    General.Traduire("flux refusé(s)") & " ?"
            Case 69698
                sTexteAAfficher = General.Traduire("Une synchronisation complète remettra tout les flux non envoyés en attente.") & vbCrLf &
                                    General.Traduire("Il s'agit d'une remise à zéro à faire en cas de problème de synchronisation.") & vbCrLf &
                                    General.Traduire("Êtes-vous sur de vouloir continuer ?")
            Case 69699
                sTexteAAfficher = General.Traduire("Votre suite est inconnue du service de synchronisation (ou a été déclarée invalide).") & vbCrLf &
                                   General.Traduire("Souhaitez-vous reinitialiser") & " " & General.gstrNomProduitSem & " ?" & vbCrLf &
                                   General.Traduire("Tout les smartphones devront être à nouveau associés")
            ' This Case sits after 69699 in the list. Matching is by value, so its position has no
            ' effect.
            Case 69670
                sTexteAAfficher = General.Traduire("Le profil") & " '" & strTexte & "' " & General.Traduire("n'a pas le droit à la validation mais est présent dans au moins un service.") & vbCrLf &
                                    General.Traduire("Êtes-vous sur de vouloir continuer ?")
            ' Six-digit codes 696701 to 696708 still route here because their first digit is 6.
            Case 696701
                sTexteAAfficher = "Voulez-vous éditer les lettres de migration des mandats créés ?"
            Case 696702
                sTexteAAfficher = "Voulez-vous ouvrir le fichier créé ?"
            Case 696703
                sTexteAAfficher = General.Traduire("Certains codes BIC ne sont pas cohérents avec les numéros de comptes saisis.") & vbCrLf & _
                                    General.Traduire("Voulez-vous lancer l'utilitaire de contrôle de cohérence BIC-IBAN ?")
            Case 696704
                sTexteAAfficher = General.Traduire("Ce fichier a été signé, refusé ou validé.") & vbCrLf & _
                                  General.Traduire("La conversion/correction d'un fichier entraine la suppression des informations de signature et de validation.") & vbCrLf & _
                                  General.Traduire("Êtes-vous certains de vouloir convertir/corriger ce fichier ?")
            Case 696705
                sTexteAAfficher = "Confirmez-vous la suppression du mandat numérisé associé ?"
            Case 696706

                sTexteAAfficher = General.Traduire("Le numéro de compte n'est pas spécifié pour ce relevé de ce fichier.") & vbCrLf & _
                                      General.Traduire("Voulez-vous procéder à l'intégration des relevés suivants ?")

            Case 696707
                sTexteAAfficher = General.Traduire("Les mandats sélectionnés repasseront à l'état de première utilisation (FIRST). Souhaitez-vous continuer ?")

            Case 696708
                sTexteAAfficher = "Cette opération remplacera les lettres réseau en leur chemin UNC associé dans les opérations, les certificats EBICS et le config XML. Souhaitez-vous continuer ?"

            Case 69700
                sTexteAAfficher = General.Traduire("L'écriture prévisionelle créée ne tiendra pas compte des pénalités éventuelles établies dans votre contrat de dépôt pour cloture anticipée et pourra donc ne pas correspondre au montant perçu.") & vbCrLf &
                                    General.Traduire("Confirmez-vous la clôture de ce compte ?")
            Case 69701
                sTexteAAfficher = "Souhaitez-vous réinitialiser toutes les règles de rapprochement ?"
            Case 698000
                ' The second line tells the user that No keeps their current settings.
                sTexteAAfficher = General.Traduire("Le config XML de référence a été modifié. Souhaitez-vous mettre à jour votre config XML ?") & vbCrLf &
                                General.Traduire("En répondant 'Non', vous conserverez votre paramétrage.")
            Case 698001
                ' strTexte is the profile, in single quotes.
                sTexteAAfficher = General.Traduire("Le profil") & " '" & strTexte & "' " & General.Traduire("est disponible dans le config XML de référence.") & vbCrLf &
              General.Traduire("Souhaitez-vous l'importer dans votre config XML ?")
            Case 698002
                sTexteAAfficher = "Vous allez mettre à jour les montants indiqués ci-dessous dans les fiches bénéficiaires, souhaitez-vous continuer ?"
            Case 698003
                sTexteAAfficher = "Vous allez mettre à jour les montants indiqués ci-dessous dans les fiches destinataires, souhaitez-vous continuer ?"
            Case 698004
                ' CDbl(strTexte) above 1 picks the plural sentence; 1 or less picks the singular.
                sTexteAAfficher = General.Traduire("Souhaitez-vous représenter") & " " & _
                    If(CDbl(strTexte) > 1, General.Traduire("les demandes de règlement sélectionnées ?"), General.Traduire("la demande de règlement sélectionnée ?"))

            Case 698005
                ' Three translated lines; no parameter is read.
                sTexteAAfficher = General.Traduire("La migration des bases de données peut entrainer la suppression du contenu des bases de données SQL Server (les bases Access ne seront pas impactées).") & vbCrLf &
                                  General.Traduire("Assurez-vous d'avoir sauvegardé les bases de données SQL Server avant (SaveSQLDatabase.exe).") & vbCrLf &
                                  General.Traduire("Souhaitez-vous continuer ?")

            Case Else
                ' Same unknown-code form as the other catalogues.
                sTexteAAfficher = General.Traduire("Une erreur inconnue s'est produite") & " (" & intCodeErreur & ")."
        End Select
        Return sTexteAAfficher
    End Function

    'Crée un message de question correspondant à l'ID passé en paramètre.
    Private Function AlerteAfficherMessageQuestion2(ByVal intCodeErreur As Integer, Optional ByVal strTexte As String = "", Optional ByVal strTexte2 As String = "", Optional ByVal strTexte3 As String = "") As MsgBoxResult
        Dim sTexteAAfficher As String
        ' Yes/No/Cancel box with Yes as the default. TimerAlerte is not started for this type. As
        ' with type 6, nothing is logged or suppressed.
        sTexteAAfficher = GetMessageQuestion2(intCodeErreur, strTexte, strTexte2, strTexte3)
        If Thread.CurrentThread.Name Is Nothing AndAlso Thread.CurrentThread.IsBackground = False Then
            ' This three-button box returns Yes, No or Cancel, so callers of 7xxx codes must
            ' handle three results.
            Return CType(XtraMessageBox.Show(DefautLookAndFeel, General.Traduire(sTexteAAfficher), General.Traduire("SoldeLia"), MessageBoxButtons.YesNoCancel, MessageBoxIcon.Question, MessageBoxDefaultButton.Button1), MsgBoxResult)
        Else
            ' Because the plain Windows box has a Cancel button here, Escape and the close button
            ' return Cancel without any timer.
            Return CType(XtraMessageBoxModal(sTexteAAfficher, "SoldeLia", MessageBoxButtons.YesNoCancel, MessageBoxIcon.Question, MessageBoxDefaultButton.Button1), MsgBoxResult)
        End If
    End Function
    ''' <summary>
    ''' Returns the Yes/No/Cancel question text (7xxx) without showing it. Parameters are used only
    ''' where inserted, and an unknown code returns the unknown-error text.
    ''' </summary>
    Public Function GetMessageQuestion2(ByVal intCodeErreur As Integer, Optional ByVal strTexte As String = "", Optional ByVal strTexte2 As String = "", Optional ByVal strTexte3 As String = "") As String
        Dim sTexteAAfficher As String
        sTexteAAfficher = ""

        ' Every value here starts with 7. 73080, 73081 and 73090 sit among the four-digit codes.
        Select Case intCodeErreur
            Case 7100
                ' 7100 to 7117 ask whether to save changes. All are fixed literals.
                sTexteAAfficher = "Vous avez modifié les données de la société. Voulez-vous enregistrer les modifications ?"
            Case 7101
                sTexteAAfficher = "Vous avez modifié les données du compte bancaire. Voulez-vous enregistrer les modifications ?"
            Case 7102
                sTexteAAfficher = "Vous avez modifié les données du client. Voulez-vous enregistrer les modifications ?"
            Case 7103
                sTexteAAfficher = "Vous avez modifié les données du destinataire. Voulez-vous enregistrer les modifications ?"
            Case 7104
                sTexteAAfficher = "Vous avez modifié les données du bénéficiaire. Voulez-vous enregistrer les modifications ?"
            Case 7105
                sTexteAAfficher = "Vous avez modifié les données du donneur d'ordre. Voulez-vous enregistrer les modifications ?"
            Case 7106
                sTexteAAfficher = "Vous avez modifié les données de l'effet. Voulez-vous enregistrer les modifications ?"
            Case 7107
                sTexteAAfficher = "Vous avez modifié les données du prélèvement. Voulez-vous enregistrer les modifications ?"
            Case 7108
                sTexteAAfficher = "Vous avez modifié les données du virement. Voulez-vous enregistrer les modifications ?"
            Case 7110
                sTexteAAfficher = "Vous avez modifié les données du serveur. Voulez-vous enregistrer les modifications ?"
            Case 7111
                sTexteAAfficher = "Vous avez modifié les données de l'operation. Voulez-vous enregistrer les modifications ?"
            Case 7112
                sTexteAAfficher = "Vous avez modifié les données du contact Voulez-vous enregistrer les modifications ?"
            Case 7113
                sTexteAAfficher = "Vous avez modifié les données de la banque. Voulez-vous enregistrer les modifications ? (Ces modifications seront reportées sur tous les comptes rattachés à cette banque)"
            Case 7114
                sTexteAAfficher = "Vous avez modifié les données de l'ecriture. Voulez-vous enregistrer les modifications ?"
            Case 7115
                sTexteAAfficher = "Vous avez modifié les données du Virement SEPA. Voulez-vous enregistrer les modifications ?"
            Case 7116
                sTexteAAfficher = "Vous avez modifié les données du mandat. Voulez-vous enregistrer les modifications ?"
            Case 7117 ' Alerte 7117 Ajout règles de filtre WDS : À la fermeture de la page d'ajout/modification d'une règle de filtre
                sTexteAAfficher = "Vous allez perdre les informations de cette règle, voulez-vous enregistrer les modifications ?"

            Case 7200
                sTexteAAfficher = "Une saisie est en cours. Voulez-vous enregistrer les informations ?"
            Case 7201
                ' Same frame as question 6915, but shown with a Cancel button as well.
                sTexteAAfficher = General.Traduire("Le fichier suivante est déjà présent sur la disquette") & " : " & strTexte & ". " & General.Traduire("Souhaitez-vous l'écraser ?")
            Case 7202
                ' 7202, 7203 and 7204 differ only in the kind of transfer named on the second
                ' line. 7205 uses the same frame for a different cause.
                sTexteAAfficher = General.Traduire("Cette banque n'est pas elligible au SEPA.") & " " &
                   General.Traduire("Le virement SEPA ne peut être créé.") & vbCrLf &
                   General.Traduire("Vous allez être redirigé vers la création d'un virement domestique.") & " " & General.Traduire("Souhaitez-vous continuer ?")
            Case 7203
                sTexteAAfficher = General.Traduire("Cette banque n'est pas elligible au SEPA.") & " " &
                    General.Traduire("Le virement SEPA ne peut être créé.") & vbCrLf &
                    General.Traduire("Vous allez être redirigé vers la création d'un virement européen.") & " " & General.Traduire("Souhaitez-vous continuer ?")
            Case 7204
                sTexteAAfficher = General.Traduire("Cette banque n'est pas elligible au SEPA.") & " " &
                   General.Traduire("Le virement SEPA ne peut être créé.") & vbCrLf &
                   General.Traduire("Vous allez être redirigé vers la création d'un virement international.") & " " & General.Traduire("Souhaitez-vous continuer ?")
            Case 7205
                sTexteAAfficher = General.Traduire("Le RIB fait référence à une banque de Monaco.") & " " &
                   General.Traduire("Le virement ne peut être créé dans le module virement SEPA.") & vbCrLf &
                   General.Traduire("Vous allez être redirigé vers la création d'un virement domestique.") & " " & General.Traduire("Souhaitez-vous continuer ?")
            Case 7206
                ' Translated while built. Being a 7 code, it offers Cancel as a third answer.
                sTexteAAfficher = General.Traduire("Annuler l'intégration ?")
            Case 7207
                sTexteAAfficher = General.Traduire("Ignorer l'intégration des destinataires sélectionnés ?")
            Case 7300
                ' General.gstrSocieteSelectionne is read when the text is built, so it names the
                ' company selected at that moment.
                sTexteAAfficher = General.Traduire("Le client existe déjà pour la société") & " " & General.gstrSocieteSelectionne & "." & vbCrLf & General.Traduire("Voulez-vous enregistrer les modifications ?")
            Case 7301
                ' Same frame as 7300, naming the recipient instead of the client.
                sTexteAAfficher = General.Traduire("Le destinataire existe déjà pour la société") & " " & General.gstrSocieteSelectionne & "." & vbCrLf & General.Traduire("Voulez-vous enregistrer les modifications ?")
            Case 7302
                sTexteAAfficher = General.Traduire("Le bénéficiaire existe déjà pour la société") & " " & General.gstrSocieteSelectionne & "." & vbCrLf & General.Traduire("Voulez-vous enregistrer les modifications ?")
            Case 7304
                ' Two translated lines; no company name is inserted.
                sTexteAAfficher = General.Traduire("La banque existe déjà.") & vbCrLf & _
                        General.Traduire("Voulez-vous enregistrer les modifications ?")
            Case 7305
                sTexteAAfficher = General.Traduire("Ce compte existe déjà.") & vbCrLf & _
                                  General.Traduire("Voulez-vous enregistrer les modifications ?")
            Case 7306
                ' Same frame as 7300, for an international beneficiary.
                sTexteAAfficher = General.Traduire("Le bénéficiaire international existe déjà pour la société") & " " & General.gstrSocieteSelectionne & "." & vbCrLf & General.Traduire("Voulez-vous enregistrer les modifications ?")
            Case 7307
                ' strTexte is the issuing account, in single quotes.
                sTexteAAfficher = General.Traduire("Le compte émetteur") & " '" & strTexte & "' " & General.Traduire("n'existe pas.") & vbCrLf & _
                                  General.Traduire("Voulez-vous procéder à sa création ?")
            Case 7308
                ' 7308, 73080, 73081, 7309 and 73090 share this frame; only the missing option
                ' differs.
                sTexteAAfficher = General.Traduire("Le compte émetteur") & " '" & strTexte & "' " & General.Traduire("n'a pas l'option de prélèvement SEPA.") & vbCrLf & _
                                  General.Traduire("Voulez-vous le modifier ?")
            Case 73080
                sTexteAAfficher = General.Traduire("Le compte émetteur") & " '" & strTexte & "' " & General.Traduire("n'a pas l'option de virement SEPA.") & vbCrLf & _
                                  General.Traduire("Voulez-vous le modifier ?")
            Case 73081
                sTexteAAfficher = General.Traduire("Le compte émetteur") & " '" & strTexte & "' " & General.Traduire("n'a pas l'option de prélèvement.") & vbCrLf & _
                                  General.Traduire("Voulez-vous le modifier ?")
            Case 7309
                sTexteAAfficher = General.Traduire("Le compte émetteur") & " '" & strTexte & "' " & General.Traduire("n'a pas d'ICS de spécifié.") & vbCrLf & _
                                  General.Traduire("Voulez-vous le modifier ?")
            Case 73090
                sTexteAAfficher = General.Traduire("Le compte émetteur") & " '" & strTexte & "' " & General.Traduire("n'a pas d'NNE de spécifié.") & vbCrLf & _
                                  General.Traduire("Voulez-vous le modifier ?")
            Case 7310
                ' Two translated lines; no parameter is read.
                sTexteAAfficher = General.Traduire("Certains comptes appartiennent à d'autres groupes et seront donc déplacés dans ce groupe.") & vbCrLf & _
                                  General.Traduire("Êtes-vous sûr de vouloir continuer ?")
            Case Else
                ' Same unknown-code form as the other catalogues.
                sTexteAAfficher = General.Traduire("Une erreur inconnue s'est produite") & " (" & intCodeErreur & ")."
        End Select
        Return sTexteAAfficher
    End Function

    'Crée un message d'erreur correspondant à l'ID passé en paramètre.
    Private Function AlerteAfficherMessageErreur(ByVal intCodeErreur As Integer, Optional ByVal strTexte As String = "", Optional ByVal strTexte2 As String = "") As MsgBoxResult
        Dim sTexteAAfficher As String
        ' OK-only error box. The text is logged with True as the fourth argument of
        ' AddEntreeRapport, and the box is subject to gblnNoErrorOrWarningMessageBox.
        sTexteAAfficher = GetMessageErreur(intCodeErreur, strTexte, strTexte2)
        If gblnWriteMessageErrorOrWarningInLogZalvinia Then
            ' The two empty argument slots leave AddEntreeRapport's second and third optional
            ' parameters at their defaults; only the fourth is given.
            General.AddEntreeRapport(sTexteAAfficher, , , True)
        End If
        If gblnNoErrorOrWarningMessageBox Then
            ' A suppressed error returns Ok, the only answer its box can give.
            Return MsgBoxResult.Ok
        Else
            If Thread.CurrentThread.Name Is Nothing AndAlso Thread.CurrentThread.IsBackground = False Then
                ' Error icon. The built text and the title go through Traduire again here.
                Return CType(XtraMessageBox.Show(DefautLookAndFeel, General.Traduire(sTexteAAfficher), General.Traduire("SoldeLia"), MessageBoxButtons.OK, MessageBoxIcon.Error), MsgBoxResult)
            Else
                ' The plain box shows the text as built, so literal-only error texts stay
                ' untranslated.
                Return CType(XtraMessageBoxModal(sTexteAAfficher, "SoldeLia", MessageBoxButtons.OK, MessageBoxIcon.Error, MessageBoxDefaultButton.Button1), MsgBoxResult)
            End If
        End If
    End Function
    ''' <summary>
    ''' Returns the error text (8xxx) without showing it. sTexteAAfficher starts unassigned, so
    ''' every Case must set it before any "&amp;=". Codes 89692, 89698 and 89699 do so on their
    ''' first line.
    ''' </summary>
    Public Function GetMessageErreur(ByVal intCodeErreur As Integer, Optional ByVal strTexte As String = "", Optional ByVal strTexte2 As String = "") As String
        Dim sTexteAAfficher As String

        ' Every value here starts with 8, including long ones such as 88021, 882051, 890001,
        ' 895810 and 833920. Each is matched by its exact value.
        Select Case intCodeErreur
            Case 8100
                sTexteAAfficher = "Aucun élément n'est sélectionné."
            Case 8101
                sTexteAAfficher = "La date d'exécution de la remise ne peut être antérieure à la date du jour."
            Case 8102
                ' strTexte names the image, followed by a full stop.
                sTexteAAfficher = General.Traduire("L'image suivante n'a pas pu être chargée correctement") & " : " & strTexte & "."
            Case 8103
                sTexteAAfficher = "La date d'échéance ne peut etre antérieure à la date de création."
            Case 8104
                sTexteAAfficher = General.Traduire("Une erreur s'est produite lors de la récupération des informations dans la base de données.") & vbCrLf &
                        General.Traduire("Il se peut que l'élément sélectionné ait été supprimé de la base de données.") & vbCrLf &
                        General.Traduire("Veuillez faire une réorganisation des bases.")
            Case 8105
                sTexteAAfficher = "La date de dernier prélèvement ne peut être antérieure à la date de premier prélèvement."
            Case 8106
                sTexteAAfficher = "Aucune application de Portefeuille, Virement, Virement européen ou Prélèvement ne peut être rattachée à un compte paramétré dans une devise étrangère."
            Case 8107
                sTexteAAfficher = "Opération impossible. Un autre utilisateur effectue des modifications nécessitant le blocage de cette fonctionnalité."
            Case 8108
                ' The If operator evaluates only the chosen branch, so BaseDeDonnees.CodeToBDD is
                ' called only when General.IsEmpty(strTexte2, True) is false. In that case
                ' strTexte2 is taken as a database code and its resolved name is inserted.
                sTexteAAfficher = General.Traduire("Il y a eu un problème lors de l'exécution de la requête suivante") &
                                    If(Not General.IsEmpty(strTexte2, True), " (Base " & BaseDeDonnees.CodeToBDD(strTexte2) & ")", "") &
                                    " : " & vbCrLf &
                                    strTexte & "."
            Case 8109
                sTexteAAfficher = "Edition impossible. L'élément n'existe plus ou contient des données erronées."
            Case 8110
                sTexteAAfficher = "Aucune imprimante n'est installée sur ce poste. Pour visualiser l'aperçu ou imprimer, veuillez installer une imprimante."
            Case 8111
                ' strTexte is the account, closed by a full stop.
                sTexteAAfficher = General.Traduire("Erreur de cohérence lors du recalcul des soldes pour le compte") & " " & strTexte & "."
            Case 8112
                sTexteAAfficher = "La monnaie du compte (FRF) n'est plus valide. L'extrait ne peut pas être intégré."
            Case 8113
                sTexteAAfficher = "Intégration impossible. Le nombre de décimales du compte et du relevé à intégrer sont différents."
            Case 8114
                ' The middle line starts with a tab and carries the untranslated " Compte concerné
                ' : " label, then strTexte for the account and strTexte2 for the company.
                sTexteAAfficher = General.Traduire("Le solde (ou la date) de début de relevé n'est pas cohérent(e) avec le solde (ou la date) de fin de relevé précédent") & vbCrLf &
                      vbTab & " Compte concerné : " & strTexte & General.Traduire(" de la société ") & strTexte2 & ". " & vbCrLf &
                        General.Traduire("Veuillez contacter votre Service après vente.")
            Case 8115
                sTexteAAfficher = "Edition impossible. Le fichier est incorrect."
            Case 8116
                sTexteAAfficher = "Le nom de l'utilisateur est vide. Veuillez le renseigner."
            Case 8117
                ' strTexte, in parentheses, carries the reason.
                sTexteAAfficher = General.Traduire("Affichage de l'aperçu impossible") & " (" & strTexte & ")."
            Case 8118
                sTexteAAfficher = "Problème lors de l'affichage de l'aperçu. Veuillez relancer l'édition."
            Case 8119
                ' strTexte follows " : " and is not closed by a full stop.
                sTexteAAfficher = General.Traduire("Copie des fichiers sur la disquette interrompue") & " : " & strTexte
            Case 8120
                sTexteAAfficher = "Le média utilisé pour transmettre les fichiers n'a pas été spécifié."
            Case 8121
                sTexteAAfficher = "Veuillez paramétrer au moins une opération bancaire avant de créer ou modifier un scénario."

            Case 8122
                sTexteAAfficher = "Ce compte ne comporte pas de devise. Veuillez ouvrir la fenêtre de modification du compte dans le module Société et cliquer sur ENREGISTRER."
            Case 8123
                sTexteAAfficher = "Un des éléments de la liste a été supprimé. Veuillez rafraichir la page ou faire une réorganisation."
            Case 8124
                sTexteAAfficher = "Un problème a eu lieu lors de l'enregistrement des données dans la base. Veuillez faire une réorganisation des bases ou contacter votre SAV."
            Case 8125
                sTexteAAfficher = "Outlook n'est pas installé sur le poste."
            Case 8126
                ' strTexte, in parentheses, carries the installed version.
                sTexteAAfficher = General.Traduire("La version d'Outlook installée n'est pas compatible") & " (" & strTexte & ")."
            Case 8127
                ' 8127, 8128 and 8129 share one layout: a translated sentence, " : ", then
                ' strTexte.
                sTexteAAfficher = General.Traduire("Le message est trop long et ne peut être envoyé à votre serveur de messagerie par défaut") & " : " & strTexte
            Case 8128
                sTexteAAfficher = General.Traduire("Impossible de générer le mail : il n'y a peut etre pas de serveur de messagerie par defaut") & " : " & strTexte
            Case 8129
                sTexteAAfficher = General.Traduire("Impossible de générer le mail Outlook") & " : " & strTexte

            Case 8130
                sTexteAAfficher = "Récupération des données depuis le site Ellisphère impossible (compte TurboRating ou SIREN invalide)."
            Case 8131
                sTexteAAfficher = "Connexion au site Ellisphère impossible. Veuillez vérifier votre connexion internet."
            Case 8132
                sTexteAAfficher = """Ellisphère"" n'est pas accessible, vérifiez les informations saisies."
            Case 8133
                ' strTexte in parentheses ends the first sentence, and the second says the action
                ' is refused. Question 6922 offers the same situation as a choice.
                sTexteAAfficher = General.Traduire("Cette action entraînera un risque de l'encours hors des limites imposées pour cette société") & " (" & strTexte & ")." & vbCrLf & _
                    General.Traduire("L'action n'est pas autorisée.")
            Case 8134
                ' strTexte, in parentheses, carries the current value.
                sTexteAAfficher = General.Traduire("Les données paramétrées ne sont pas en conformité avec la valeur de l'encours actuel") & " (" & strTexte & ")."
            Case 8135
                sTexteAAfficher = "Vous devez posséder les droits administrateur pour accéder à cette fonctionalité."
            Case 8136
                sTexteAAfficher = "Les informations de cette société ne sont pas disponibles."
            Case 8137
                sTexteAAfficher = "La date de derniere écriture ne peut être antérieure à la date de premiere écriture."
            Case 8138
                sTexteAAfficher = "Aucune société n'a été trouvée avec les critères de votre fiche client."
            Case 8139
                sTexteAAfficher = General.Traduire("Aucun compte Ellisphère n'est renseigné. La sirenisation ne peut pas avoir lieu.") & vbCrLf &
                    General.Traduire("Contactez votre banque pour le paramétrage de vos identifiants TurboRating.")
            Case 8140
                sTexteAAfficher = "Une erreur s'est produite lors de la préparation ou de l'affichage du graphique. Veuillez faire une réorganisation des bases ou contacter votre SAV."
            Case 8141
                sTexteAAfficher = General.Traduire("Impossible de trouver le fichier design") & " " & strTexte
            Case 8142
                ' strTexte is the amount, followed by " EUR.". The next translated sentence
                ' follows with no space.
                sTexteAAfficher = General.Traduire("L'effet a été validé par le gestionnaire du risque pour le montant suivant") & " : " & strTexte & " EUR." &
                    General.Traduire("Vous ne pouvez pas augmenter ce montant.")
            Case 8143
                ' Same text as 8135.
                sTexteAAfficher = "Vous devez posséder les droits administrateur pour accéder à cette fonctionalité."
            Case 8144
                sTexteAAfficher = "Le rapport sélectionné n'existe pas. Veuillez sélectionner un autre rapport Ellisphère."
            Case 8145
                sTexteAAfficher = "Veuillez sélectionner un rapport Ellisphère."
            Case 8146
                sTexteAAfficher = "Un problème est intervenu, les informations retournées sont erronées. Veuillez réessayer dans quelques secondes."
            Case 8147
                sTexteAAfficher = "La société par défaut doit faire partie des sociétés verrouillées pour ce profil."
            Case 8148
                sTexteAAfficher = "Veuillez sélectionnez une société dans la liste des sociétés disponibles."
            Case 8149
                sTexteAAfficher = General.Traduire("Une erreur est intervenue pendant la conversion des opérations bancaires.") & vbCrLf &
                    General.Traduire("Détail :") & " " & strTexte
            Case 8150
                sTexteAAfficher = "Le processus a été stoppé en raison d'une erreur bloquante ou récurrente."
            Case 8151
                ' Two translated lines separated by a blank line; no parameter is read.
                sTexteAAfficher = General.Traduire("Votre numéro de série a été désactivé. L'application ne peut pas démarrer.") & vbCrLf & vbCrLf & _
                    General.Traduire("Veuillez contacter votre banque.")
            Case 8152
                ' The doubled quotes show _DEFAULT_ in quote marks in the text.
                sTexteAAfficher = "Le nom de l'utilisateur ""_DEFAULT_"" est interdit, veuillez en saisir un autre."
            Case 8153
                sTexteAAfficher = General.Traduire("Echec de l'interface utilisateur.") & vbCrLf & _
                      General.Traduire("Détail :") & " " & strTexte
            Case 8154
                sTexteAAfficher = General.Traduire("Un problème est intervenu lors de la sauvegarde de vos paramètres d'inferface.")
            Case 8155
                sTexteAAfficher = "Veuillez sélectionnez un serveur ETEBAC 3 et un serveur EBICS."
            Case 8156
                ' The product name follows "dans" with no space and is closed by a full stop.
                sTexteAAfficher = General.Traduire("L'utilisation du parapheur nécessite l'utilisation de profils dans") & General.gstrNomProduit & "."
            Case 8157
                sTexteAAfficher = "Veuillez renseigner la date de premier prélèvement."
            Case 8158
                sTexteAAfficher = "Ce mandat est déjà enregistré. Veuillez utiliser la gestion des mandats pour le supprimer."

            Case 8159
                ' strTexte is the mandate reference, in single quotes.
                sTexteAAfficher = General.Traduire("Le mandat ne peut pas être enregistré car la RUM '") & strTexte & "' " & General.Traduire("existe déjà.")
            Case 8160
                ' 8160 : Problème lors de l'exécution de l'édition du fichier ... : ...
                sTexteAAfficher = General.Traduire("Problème lors de l'exécution de l'édition du fichier") & " " & strTexte & " : " & vbCrLf & _
                        strTexte2

            Case 8161
                ' strTexte is the detail, after "Détail :" on the second line.
                sTexteAAfficher = General.Traduire("Une erreur est intervenue pendant la conversion des chemins de certificats.") & vbCrLf & General.Traduire("Détail :") & " " & strTexte
            Case 8162
                sTexteAAfficher = "Ajout impossible, vous devez renseigner la date du dernier prélèvement à effectuer."
            Case 8163
                sTexteAAfficher = "Ajout impossible, vous devez renseigner le nombre de prélèvements à effectuer."
            Case 8164
                sTexteAAfficher = "Une erreur est intervenue pendant l'ajout des éléments au groupe. L'ajout n'a pas été effectué."

            Case 8165 'Alerte 8165
                sTexteAAfficher = "Le prélèvement SEPA n'est activé sur aucun des comptes émetteurs paramétrés, veuillez activer le prélèvement SEPA sur au moins un compte émetteur"

            Case 8166 'Alerte 8166 Erreur lors de l'enregistrement d'une pièce jointe
                ' strTexte follows the colon after one space.
                sTexteAAfficher = General.Traduire("Erreur lors de l'enregistrement de la pièce jointe :") & " " & strTexte

            Case 8200
                sTexteAAfficher = "Troisième erreur consécutive lors de la saisie du mot de passe. L'application va être arrêtée."
            Case 8201
                sTexteAAfficher = "Le mot de passe ne peut pas être nul."
            Case 8202
                sTexteAAfficher = "Le mot de passe est incorrect."
            Case 8203
                sTexteAAfficher = "Le numéro de série que vous avez saisi est incorrect."
            Case 8204
                ' Two translated lines; the second announces that the application will stop.
                sTexteAAfficher = General.Traduire("Le numéro de série est erroné") & vbCrLf & General.Traduire("L'application va être arrêtée.")
            Case 8205
                sTexteAAfficher = "Pour un profil ayant les droits de gestionnaire du risque, le mot de passe ne peut pas être nul."
            Case 8206
                ' The two parameters are joined with no separator, so the caller supplies the
                ' whole message.
                sTexteAAfficher = strTexte & strTexte2
            Case 8207
                sTexteAAfficher = "Une erreur liée à Ellisphère s'est produite."
            Case 8208
                sTexteAAfficher = """Ellisphère"" n'est pas accessible, vérifiez les informations saisies."
            Case 8209
                ' Two line breaks separate the fixed label from strTexte, which carries the
                ' detail. Nothing here is translated while built.
                sTexteAAfficher = "TurboRating : " & vbCrLf & vbCrLf & strTexte

            Case 8250
                ' strTexte is the detail, and the shutdown notice follows on a new line.
                sTexteAAfficher = General.Traduire("Une erreur s'est produite lors de la mise à jour des bases") & " : " & strTexte & "." & vbCrLf & General.Traduire("L'application va être arrêtée.")
            Case 8251
                ' strTexte names the database. 8252 and 8303 use the same frame for closing.
                sTexteAAfficher = General.Traduire("Problème lors de l'ouverture de la base") & " " & strTexte & "."
            Case 8252
                sTexteAAfficher = General.Traduire("Problème lors de la fermeture de la base") & " " & strTexte & "."
            Case 8253
                sTexteAAfficher = "Une erreur s'est produite lors de la mise à jour de la base de données. Les informations saisies n'ont pas pu être enregistrées."
            Case 8254
                ' strTexte follows the sentence after a space and is closed by a full stop.
                sTexteAAfficher = General.Traduire("Vous devez lancer l'utilitaire de mise à jour pour terminer la montée de version de la base SEPA.") & " " & strTexte & "."

            Case 8300
                ' Neither part is translated while built. strTexte is the missing database, with
                ' no closing full stop.
                sTexteAAfficher = "Le chemin que vous avez précisé ne contient pas la base " & strTexte
            Case 8301
                sTexteAAfficher = "Vous n'avez pas précisé le chemin d'accès aux bases de données."
            Case 8302
                ' strTexte names the database, and strTexte2 is the detail after "Détail : " on
                ' the third line.
                sTexteAAfficher = General.Traduire("Problème lors de la connexion à la base") & " " & strTexte & "." & vbCrLf & General.Traduire("L'application va être arrêtée.") & vbCrLf & General.Traduire("Détail") & " : " & strTexte2

            Case 8303
                ' Same text as 8252.
                sTexteAAfficher = General.Traduire("Problème lors de la fermeture de la base") & " " & strTexte & "."
            Case 8304
                ' The middle sentence is a literal outside Traduire, so only the first and last
                ' parts are translated while built.
                sTexteAAfficher = General.Traduire("Impossible de trouver la base de données") & " " & strTexte & ". Vérifiez que le fichier soit présent ou que la base de donnée SQL soit correctement créée. " & vbCrLf &
                      General.Traduire("L'application va être arrêtée.")
            Case 8305
                sTexteAAfficher = General.Traduire("Erreur pendant le contrôle de présence des bases de données. Impossible d'ouvrir la clé registre") & " " & strTexte & "." & vbCrLf &
                    General.Traduire("L'application va être arrêtée.")

            Case 8306
                sTexteAAfficher = General.Traduire("Erreur pendant le contrôle de présence des bases de données.") & vbCrLf &
                    General.Traduire("L'application va être arrêtée.")
            Case 8307
                sTexteAAfficher = "ATTENTION : Impossible de supprimer les enregistrements dans la table connexion. Veuillez faire un déverrouillage après vous être assuré que personne n'utilise l'application en réseau."
            Case 8308
                ' strTexte is the configuration, in parentheses. The detail line with its
                ' untranslated "Détail : " label is added only when General.IsEmpty(strTexte2,
                ' True) is false.
                sTexteAAfficher = General.Traduire("Erreur lors du test des configurations") & " (" & strTexte & ")." & If(Not General.IsEmpty(strTexte2, True), vbCrLf & "Détail : " & strTexte2, "") & vbCrLf &
                    General.Traduire("L'application va être arrêtée.")

            Case 8309
                ' 8309 to 8315 each insert strTexte after a translated phrase; 8314 inserts the
                ' product name instead.
                sTexteAAfficher = General.Traduire("Impossible de créer la clé registre") & " : " & strTexte & "."
            Case 8310
                sTexteAAfficher = General.Traduire("Impossible de supprimer la clé de registre") & " : " & strTexte & "."
            Case 8311
                sTexteAAfficher = General.Traduire("Impossible de créer la valeur") & " " & strTexte & "."
            Case 8312
                sTexteAAfficher = General.Traduire("Impossible de lire la valeur") & " " & strTexte & "."
            Case 8313
                sTexteAAfficher = General.Traduire("Impossible de supprimer la value") & " " & strTexte & "."
            Case 8314
                sTexteAAfficher = General.Traduire("Impossible de créer les Clés registres nécessaires au fonctionnement de") & " " & General.gstrNomProduit & "."
            Case 8315
                sTexteAAfficher = General.Traduire("Impossible de lire la clé registre") & " : " & strTexte & "."
            Case 8316
                sTexteAAfficher = "Le chemin d'accès aux bases de données spécifié n'existe pas ou est invalide. Veuillez le modifier."

            Case 8317
                sTexteAAfficher = "Le chemin de stockage des remises spécifié n'existe pas ou est invalide. Veuillez le modifier."
            Case 8318
                sTexteAAfficher = "Le chemin de réception des fichiers bancaires spécifié n'existe pas ou est invalide. Veuillez le modifier."
            Case 8319
                sTexteAAfficher = "L'outil de télétransmission spécifié n'existe pas. Veuillez le modifier."
            Case 8320
                sTexteAAfficher = "Le lecteur de disquette spécifié est incorrect. Veuillez le modifier."
            Case 8321
                sTexteAAfficher = General.Traduire("La gestion de profil est activée, mais aucun profil utilisateur n'est paramétré.") & vbCrLf &
                      General.Traduire("L'application va être arrêtée.")
            Case 8322
                ' strTexte is the directory, after " : ".
                sTexteAAfficher = General.Traduire("Le répertoire suivant n'existe pas ou n'est pas valide") & " : " & strTexte & "."
            Case 8323
                sTexteAAfficher = General.Traduire("Changement de profil") & " : " & strTexte
            Case 8324
                ' The product name and strTexte are both inserted, in that order, around " : ".
                sTexteAAfficher = General.Traduire("Lancement") & " " & General.gstrNomProduit & " : " & strTexte
            Case 8325
                sTexteAAfficher = "Le chemin de sauvegarde saisi n'existe pas ou est invalide. Veuillez le modifier."

            Case 8326
                sTexteAAfficher = General.Traduire("Impossible de trouver la base de données") & " " & strTexte & "."

            Case 8327
                ' strTexte is the directory, and the shutdown notice follows on a new line.
                sTexteAAfficher = General.Traduire("Le répertoire des bases de données suivant n'existe pas ou n'est pas disponible") & " : " & strTexte & "." & vbCrLf &
                  General.Traduire("L'application va être arrêtée.")

            Case 8328
                sTexteAAfficher = General.Traduire("Erreur lors du test des configurations (BPEuro.ini).") & vbCrLf &
                    General.Traduire("L'application va être arrêtée.")
            Case 8329
                ' Same first sentence as 8327, without the shutdown line.
                sTexteAAfficher = General.Traduire("Le répertoire des bases de données suivant n'existe pas ou n'est pas disponible") & " : " & strTexte & "."
            Case 8330
                sTexteAAfficher = "Impossible de récupérer la liste des sociétés dans la base de données spécifiée. Celle-ci n'est pas disponible."

            Case 8331
                ' The "." after "est intervenu" is followed by the next sentence with no space.
                ' strTexte2 is the detail on the last line.
                sTexteAAfficher = General.Traduire("Un problème d'accès au répertoire") & " " & strTexte & " " & General.Traduire("est intervenu") & "." &
                    General.Traduire("Vérifier vos droits d'accès ou la disponibilité de ce répertoire.") & vbCrLf &
                    General.Traduire("Détail :") & " " & strTexte2

            Case 8332 'Alert 8332
                ' strTexte is the detail, on the third line.
                sTexteAAfficher = General.Traduire("Une mise à jour ou une compression des bases de données est en cours, veuillez attendre quelques secondes avant d'ouvrir de votre logiciel.") & vbCrLf &
                  General.Traduire("Si le problème persiste, veuillez contacter votre banque.") & vbCrLf &
                  General.Traduire("Détail :") & " " & strTexte

            Case 8333
                ' strTexte is the file and strTexte2 the detail on the second line.
                sTexteAAfficher = General.Traduire("Le fichier") & " " & strTexte & " " & General.Traduire("est corrompu") & ". " & General.Traduire("Effectuez une restauration ou contactez votre banque.") & vbCrLf &
                        General.Traduire("Détail :") & " " & strTexte2

            Case 8334 'Alert 8334
                ' strTexte is the detail, on the second line.
                sTexteAAfficher = General.Traduire("Les composants du MDAC sont probablement mal installés, veuillez contacter votre banque.") & vbCrLf &
                    General.Traduire("Détail :") & " " & strTexte


            Case 8335 'Alerte 8335
                ' "+" binds tighter than "&". Every operand here is a string, so the result
                ' matches plain "&". A non-string operand next to "+" would, under Option Strict
                ' Off, be converted as a number instead.
                sTexteAAfficher = General.Traduire("Une erreur est intervenue lors de la lecture du fichier de configuration de votre plateforme de gestion de flux") & " : " + vbCrLf +
                    vbTab & strTexte & vbCrLf &
                    General.Traduire("Détails") & " : " & strTexte2

            Case 8336 'Alerte 8336
                ' vbCrLf + vbTab joins two strings, so + acts as concatenation here. The file line
                ' starts with a tab.
                sTexteAAfficher = General.Traduire("Impossible de créer le fichier de configuration nécessaire au fonctionnement de") & " " & General.gstrNomProduit & "." & vbCrLf + vbTab &
                    General.Traduire("Fichier") & " : " & strTexte & vbCrLf &
                    General.Traduire("Détails") & " : " & strTexte2

            Case 8337 'Alert 8337
                ' Same + pattern as 8335, with only string operands. The doubled quotes put quote
                ' marks around the file name.
                sTexteAAfficher = General.Traduire("Une erreur est intervenue pendant le control de validité du ""Config.xml"", impossible de vérifier le HASH.") & " : " + vbCrLf +
                    vbTab & strTexte & vbCrLf &
                    General.Traduire("Détails") & " : " & strTexte2

            Case 8338 'Alert 8338
                ' strTexte is the error message, on the third line.
                sTexteAAfficher = General.Traduire("Problème lors de la création de la base de donnée.") & vbCrLf &
                    General.Traduire("Vérifier les droits d'accès sur le répertoire des données.") & vbCrLf &
                    General.Traduire("Message d'erreur : ") & strTexte

            Case 8339
                sTexteAAfficher = "Le chemin du Config.xml saisi n'existe pas ou est invalide. Veuillez le modifier."

            Case 83390 '8339
                ' 83390 and 83391 share the remark 8339, but they are separate codes, distinct
                ' from 8339 and from each other.
                sTexteAAfficher = General.Traduire("Le compte") & " '" & strTexte & "' " & General.Traduire("n'existe pas.")
            Case 83391 '8339
                sTexteAAfficher = General.Traduire("Le compte") & " '" & strTexte & "' " & General.Traduire("est un compte domestique et non un compte ne devise.")
            Case 83392 '8340 - Numéro de compte non spécifié pour ce relevé de ce fichier (Fichier Wincard EXT)
                ' Same sentence as the first line of question 696706, but shown here as a
                ' one-button error.
                sTexteAAfficher = "Le numéro de compte n'est pas spécifié pour ce relevé de ce fichier."
            Case 833920 '8393
                ' Six-digit 833920 still routes to errors because its first digit is 8.
                sTexteAAfficher = General.Traduire("Erreur lors de la création des comptes émetteurs avant intégration :") & " " & strTexte

            Case 8400
                ' strTexte is the file, followed by ". " and the advice.
                sTexteAAfficher = General.Traduire("Impossible de créer le fichier de remise") & " : " & strTexte & ". " & General.Traduire("Veuillez vérifier vos droits d'accès.")
            Case 8401
                ' strTexte goes on its own line below the translated sentence.
                sTexteAAfficher = General.Traduire("La remise ne peut pas être créée.") & vbCrLf & strTexte
            Case 8403
                sTexteAAfficher = General.Traduire("Impossible de créer le fichier") & " " & strTexte & "."
            Case 8404
                sTexteAAfficher = General.Traduire("Impossible de supprimer le fichier") & " " & strTexte & "."
            Case 8405
                sTexteAAfficher = General.Traduire("Le fichier suivant est déjà utilisé") & " : " & strTexte & "."
            Case 8406
                sTexteAAfficher = "Le texte n'a pas été trouvé."
            Case 8407
                ' 8407 to 8410 share one layout: strTexte is the file, then ". " and strTexte2
                ' appended as further detail.
                sTexteAAfficher = General.Traduire("Création de la remise impossible. Le fichier suivant a été supprimé") & " : " & strTexte & ". " & strTexte2
            Case 8408
                sTexteAAfficher = General.Traduire("Création de la remise impossible. Attention ! Le fichier suivant n'a pas été supprimé") & " : " & strTexte & ". " & strTexte2
            Case 8409
                sTexteAAfficher = General.Traduire("Création de la remise impossible. Le fichier suivant a été restauré") & " : " & strTexte & ". " & strTexte2
            Case 8410
                sTexteAAfficher = General.Traduire("Création de la remise impossible. Attention ! Le fichier suivant n'a pas été restauré") & " : " & strTexte & ". " & strTexte2
            Case 8411
                sTexteAAfficher = "Le fichier de remise est inexistant ou a été récemment supprimé."
            Case 8412
                sTexteAAfficher = "Le fichier de log est inexistant ou a été récemment supprimé."
            Case 8413
                sTexteAAfficher = "Le fichier de relévé est inexistant ou a été récemment supprimé."
            Case 8414
                sTexteAAfficher = "Le fichier d'informations complémentaires est inexistant ou a été récemment supprimé."
            Case 8415
                sTexteAAfficher = "Le fichier n'est pas intégrable."
            Case 8416
                sTexteAAfficher = "Veuillez sélectionner au moins un virement avec un montant non nul pour créer la remise."
            Case 8417
                sTexteAAfficher = "Veuillez sélectionner au moins un prélèvements avec un montant non nul pour créer la remise."
            Case 8418
                sTexteAAfficher = "Veuillez sélectionner au moins un virement européen avec un montant non nul pour créer la remise."
            Case 8420
                sTexteAAfficher = "Suppression de la remise impossible."
            Case 8421
                sTexteAAfficher = "Problème lors de l'intégration, réessayez une autre fois."


            Case 8422
                sTexteAAfficher = "Création de la remise impossible. Veuillez renseigner le nom du fichier de remise pour le compte sélectionné."

            Case 8423
                sTexteAAfficher = "Veuillez sélectionner au moins un virement SEPA avec un montant non nul pour créer la remise."

            Case 8424
                ' 8424 to 8427 use the same file-then-detail layout as 8407.
                sTexteAAfficher = General.Traduire("Erreur lors de la validation du fichier suivant") & " : " & strTexte & ". " & strTexte2
            Case 8425
                sTexteAAfficher = General.Traduire("Erreur lors de la lecture du fichier suivant") & " : " & strTexte & ". " & strTexte2
            Case 8426
                sTexteAAfficher = General.Traduire("Erreur lors de la récupération des données du fichier suivant") & " : " & strTexte & ". " & strTexte2
            Case 8427
                sTexteAAfficher = General.Traduire("Erreur lors du contrôle des signatures") & " : " & strTexte & ". " & strTexte2
            Case 8428
                sTexteAAfficher = "Veuillez sélectionner au moins un prélèvement SEPA avec un montant non nul pour créer la remise."

            Case 84281
                sTexteAAfficher = "Veuillez indiquer au moins une demande de règlement avec un montant non nul pour créer la remise."

            Case 8429
                sTexteAAfficher = "Création de la remise impossible, des ICS différents sont présents dans les mandats des prélèvements SEPA sélectionnés. A une remise ne peut être associé qu'un ICS."
            Case 8430
                ' strTexte follows the translated prefix directly, and strTexte2 goes on the next
                ' line.
                sTexteAAfficher = General.Traduire("Erreur lors de la sérialisation XML du fichier : ") & strTexte & vbCrLf & strTexte2
            Case 8431
                sTexteAAfficher = "L'envoi a été refusé car le paramétrage du parapheur empêche la transmission des flux en mode transport s'ils sont associés à un service et insuffisamment signés."
            Case 8432
                sTexteAAfficher = "L'envoi a été refusé car le paramétrage du parapheur empêche la transmission de tout flux insuffisamment signé."
            Case 8433
                sTexteAAfficher = "L'envoi a été refusé car le flux n'a pas été validé."
            Case 8434
                sTexteAAfficher = "Aucun mandat n'est rattaché à ce destinataire, veuillez associer un mandat"
            Case 8435
                ' strTexte lists the mandates between spaces.
                sTexteAAfficher = General.Traduire("Le fichier de prélèvement SEPA ne peut être créé, les mandats suivants :") & " " & strTexte & " " & General.Traduire("n'ont pas de date de signature")
            Case 8500
                sTexteAAfficher = "Aucun compte n'est paramétré pour cette société. Vous ne pouvez pas en créer tant que la société est utilisée par quelqu'un d'autre."
            Case 8501
                sTexteAAfficher = "Aucune société n'est paramétrée pour accéder à ce module."
            Case 8502
                sTexteAAfficher = "La société a été supprimée."
            Case 8503
                sTexteAAfficher = "Impossible de retrouver la société dans la table."
            Case 8504
                sTexteAAfficher = "Aucune société n'est paramétrée."
            Case 8600
                sTexteAAfficher = "Sélection impossible. Le client est en cours d'utilisation par une autre personne."
            Case 8601
                sTexteAAfficher = "Sélection impossible. Le destinataire est en cours d'utilisation par une autre personne."
            Case 8602
                sTexteAAfficher = "Sélection impossible. Le bénéficiaire est en cours d'utilisation par une autre personne."
            Case 8604
                sTexteAAfficher = "Sélection impossible. La société est en cours d'utilisation par une autre personne."
            Case 8605
                sTexteAAfficher = "Sélection impossible. Le contact est en cours d'utilisation par une autre personne."
            Case 8606
                sTexteAAfficher = "Sélection impossible. Le serveur est en cours d'utilisation par une autre personne."
            Case 8607
                sTexteAAfficher = "Création du compte impossible. La société est en cours d'utilisation par une autre personne."
            Case 8608
                sTexteAAfficher = "Sélection impossible. La banque est en cours d'utilisation par une autre personne."
            Case 8609
                sTexteAAfficher = "Sélection impossible. Le bénéficiaire international est en cours d'utilisation par une autre personne."
            Case 8610
                sTexteAAfficher = "Sélection impossible. La devise est en cours de modification par une autre personne."
            Case 8611
                sTexteAAfficher = "Création d'écriture. La société est en cours d'utilisation par une autre personne."
            Case 8612
                sTexteAAfficher = "Création impossible. Le RIB fait référence à une banque de Monaco. Vous devez passer par le module Virement pour créer ce virement."
            Case 8613
                sTexteAAfficher = "Accès aux lettres d'initialisation impossible, veuillez vérifier que les lettres ont été générées, le cas échéant, veuillez recréer le profil EBICS."
            Case 8700
                sTexteAAfficher = "Modification impossible. Le client sélectionné est en cours d'utilisation par une autre personne."
            Case 8701
                sTexteAAfficher = "Modification impossible. Le destinataire sélectionné est en cours d'utilisation par une autre personne."
            Case 8702
                sTexteAAfficher = "Modification impossible. Le bénéficiaire sélectionné est en cours d'utilisation par une autre personne."
            Case 8704
                sTexteAAfficher = "Modification impossible. L'effet sélectionné est en cours d'utilisation par une autre personne."
            Case 8705
                sTexteAAfficher = "Modification impossible. Le prélèvement sélectionné est en cours d'utilisation par une autre personne."
            Case 8706
                sTexteAAfficher = "Modification impossible. Le virement sélectionné est en cours d'utilisation par une autre personne."
            Case 8708
                sTexteAAfficher = "Modification impossible. La société sélectionnée est en cours d'utilisation par une autre personne."
            Case 8709
                sTexteAAfficher = "Modification impossible. Le contact sélectionné est en cours d'utilisation par une autre personne."


            Case 8710
                sTexteAAfficher = "Modification impossible. Le serveur sélectionné est en cours d'utilisation par une autre personne."
            Case 8711
                sTexteAAfficher = "Modification impossible. Le scenario sélectionné est en cours d'utilisation par une autre personne."
            Case 8712
                sTexteAAfficher = "Modification impossible. La banque sélectionnée est en cours d'utilisation par une autre personne."
            Case 8713
                sTexteAAfficher = "Modification impossible. L'écriture sélectionnée est en cours d'utilisation par une autre personne."
            Case 8714
                sTexteAAfficher = "Modification impossible. L'opération sélectionnée est en cours d'utilisation par une autre personne."
            Case 8715
                sTexteAAfficher = "Modification impossible. La banque associée à ce virement est en cours d'utilisation par une autre personne."
            Case 8716
                sTexteAAfficher = "Modification impossible. La banque associée à l'unique compte de ce bénéficiaire est en cours d'utilisation par une autre personne."
            Case 8717
                sTexteAAfficher = "Modification impossible. Le bénéficiaire sélectionné est en cours d'utilisation par une autre personne."

            Case 8718
                sTexteAAfficher = "Modification impossible. Le virement international sélectionné est en cours d'utilisation par une autre personne."

            Case 8719
                sTexteAAfficher = "Modification impossible. La devise associée à ce pays est en cours de modification par une autre personne."


            Case 8720
                sTexteAAfficher = "Modification impossible. Un ou plusieusr destinataires appartenant à ce groupe sont en cours d'utilisation par une autre personne."
            Case 8721
                sTexteAAfficher = "Modification impossible. Un ou plusieurs bénéficiaires appartenant à ce groupe sont en cours d'utilisation par une autre personne."
            Case 8723
                sTexteAAfficher = "Modification impossible. Une ou plusieurs sociétés sont en cours d'utilisation par une autre personne."
            Case 8724
                sTexteAAfficher = "Modification impossible. Le pays sélectionné est en cours de modification par une autre personne."
            Case 8725
                sTexteAAfficher = "Modification impossible. Le relevé sélectionné est en cours d'utilisation par une autre personne."
            Case 8726
                sTexteAAfficher = "Modification impossible. Le virement SEPA sélectionné est en cours d'utilisation par une autre personne."
            Case 8727
                sTexteAAfficher = "Modification impossible. La banque sélectionnée n'est pas éligible au SEPA."

            Case 8728
                ' strTexte is the file, in single quotes, and strTexte2 the reason after the
                ' colon.
                sTexteAAfficher = General.Traduire("Suppression du fichier") & " '" & strTexte & "' " & General.Traduire("impossible :") & " " & strTexte2
            Case 8800
                sTexteAAfficher = "Un problème a eu lieu lors de l'enregistrement dans la base. Certains effets n'ont pas été remis."
            Case 8801
                sTexteAAfficher = "Un problème a eu lieu lors de l'enregistrement dans la base. Certains prélèvements n'ont pas été remis."
            Case 8802
                sTexteAAfficher = "Un problème a eu lieu lors de l'enregistrement dans la base. Certains virements n'ont pas été remis."
            Case 88021
                sTexteAAfficher = "Un problème a eu lieu lors de la création de la remise."
            Case 88022
                sTexteAAfficher = "Un problème a eu lieu lors de l'enregistrement dans la base. Certains virements SEPA n'ont pas été remis."
            Case 88023
                sTexteAAfficher = "Un problème a eu lieu lors de l'enregistrement dans la base. Certains Prélèvements SEPA n'ont pas été remis."
            Case 88024
                sTexteAAfficher = "Un problème a eu lieu lors de l'enregistrement dans la base. Certaines demandes de règlements n'ont pas été générées."
            Case 8804
                sTexteAAfficher = "Création de la remise impossible. Une autre personne effectue une remise sur cette société. Veuillez réessayer dans quelques instants."
            Case 8805
                sTexteAAfficher = "Création de la remise impossible. Certains effets sont en cours d'utilisation par une autre personne."
            Case 8806
                sTexteAAfficher = "Création de la remise impossible. Certains prélèvements sont en cours d'utilisation par une autre personne."

            Case 8807
                sTexteAAfficher = "Création de la remise impossible. Certains virements  sont en cours d'utilisation par une autre personne."
            Case 8809
                sTexteAAfficher = "Création de la remise impossible. Certains effets ont été modifiés ou supprimés par une autre personne."
            Case 8810
                sTexteAAfficher = "Création de la remise impossible. Certains prélèvements ont été modifiés ou supprimés par une autre personne."
            Case 8811
                sTexteAAfficher = "Création de la remise impossible. Certains virements ont été modifiés ou supprimés par une autre personne."

            Case 8813
                sTexteAAfficher = "Création de la remise impossible. Certains effets ont été remis par une autre personne."
            Case 8814
                sTexteAAfficher = "Création de la remise impossible. Certains prélèvements ont été remis par une autre personne."
            Case 8815
                sTexteAAfficher = "Création de la remise impossible. Certains virements ont été remis par une autre personne."
            Case 8817
                sTexteAAfficher = "Création de la remise impossible. Certains effets sont en attente d'acceptation."
            Case 8818
                sTexteAAfficher = "Création de la remise impossible. Certains virements n'ont pas de motif de règlement ou pas de référence."

            Case 88181
                sTexteAAfficher = "Création de la remise impossible. Certains virements SEPA sont domiciliés à Monaco."

            Case 8819
                sTexteAAfficher = "Création de la remise impossible. Certains virements ont la banque mal renseignée (l'adresse de la banque doit être présente si le code BIC ne l'est pas)."
            Case 88191
                ' strTexte is the beneficiary. The second line says the remise cannot be created.
                sTexteAAfficher = General.Traduire("Le bénéficiaire suivant est domicilié en Europe sans IBAN ou sans BIC valide") & " : " & strTexte & "." & vbCrLf &
                    General.Traduire("La remise ne peut être créée. (données obligatoires pour les virements en EUROS à partir du 01/01/2007)")
            Case 88192
                sTexteAAfficher = "Pour créer une remise de virements internationaux sur un compte domicilié en Europe, celui-ci doit être identifié par un IBAN valide (obligatoire à partir du 15/12/2006)."
            Case 88193
                sTexteAAfficher = "Le compte de frais ou le compte à débiter n'est pas correct. Domicilié en Europe, celui-ci doit être identifié par un IBAN valide (obligatoire à partir du 15/12/2006)."
            Case 88194
                sTexteAAfficher = "Création de la remise impossible. Certains virements SEPA sont en cours d'utilisation par une autre personne."
            Case 88195
                sTexteAAfficher = "Création de la remise impossible. Certains virements SEPA ont été remis par une autre personne."
            Case 88196
                sTexteAAfficher = "Création de la remise impossible. Certains virements SEPA ont été modifiés ou supprimés par une autre personne."
            Case 88197
                sTexteAAfficher = "Création de la remise impossible. Certains virements SEPA n'ont pas de motif de règlement."
            Case 88198
                sTexteAAfficher = "Création de la remise impossible. Certains virements SEPA n'ont pas de référence."
            Case 88199
                sTexteAAfficher = "Création de la remise impossible. Certains virements ne possèdent pas les informations pour la déclaration à la Balance des Paiements. " &
                    "Elles sont obligatoires pour les transactions supérieures à 50.000 euros vers un non-résident."
            Case 88200
                sTexteAAfficher = "Création de la remise impossible. Certains prélèvements ne possèdent pas de référence Mandat ou le mandat à été supprimé."
            Case 88201
                sTexteAAfficher = "Création de la remise impossible. Certains prélèvements utilisent un mandat qui n'est plus valide."
            Case 88202
                sTexteAAfficher = "Création de la remise impossible. Certains prélèvements SEPA sont en cours d'utilisation par une autre personne."
            Case 88203
                sTexteAAfficher = "Création de la remise impossible. Certains prélèvements SEPA ont été remis par une autre personne."
            Case 88204
                sTexteAAfficher = "Création de la remise impossible. Certains prélèvements SEPA ont été modifiés ou supprimés par une autre personne."
            Case 88205
                sTexteAAfficher = "Création de la remise impossible. Certains prélèvements SEPA n'ont pas de référence."
            Case 882051
                sTexteAAfficher = "Création de la remise impossible. Certaines demandes de règlement n'ont pas de référence."
            Case 8820
                sTexteAAfficher = "Réinjection impossible. Un ou plusieurs comptes ou clients de cette remise ont été supprimés."
            Case 8821
                sTexteAAfficher = "Réinjection impossible. Un ou plusieurs comptes ou destinataires  de cette remise ont été supprimés."
            Case 8822
                sTexteAAfficher = "Réinjection impossible. Un ou plusieurs comptes ou bénéficiaires de cette remise ont été supprimés."
            Case 8823
                sTexteAAfficher = "Réinjection impossible. Une ou plusieurs banques associées aux virements de cette remise ont été supprimées."
            Case 8824
                sTexteAAfficher = "Réinjection impossible. Un ou plusieurs comptes ou bénéficiaires de cette remise ont été supprimés ou modifiés."
            Case 8825
                sTexteAAfficher = "Réinjection impossible. Une ou plusieurs banques associées aux virements de cette remise ont été supprimées ou modifiées."
            Case 8826
                sTexteAAfficher = "Réinjection impossible. Un ou plusieurs comptes, destinataires ou mandats de cette remise ont été supprimés."
            Case 8830
                sTexteAAfficher = "Enregistrement impossible. Le client est en cours d'utilisation par un autre utilisateur."
            Case 8831
                sTexteAAfficher = "Enregistrement impossible. Le destinataire est en cours d'utilisation par un autre utilisateur."
            Case 8832
                sTexteAAfficher = "Enregistrement impossible. Le bénéficiaire est en cours d'utilisation par un autre utilisateur."
            Case 8833
                sTexteAAfficher = "Enregistrement impossible. Le donneur d'ordre est en cours d'utilisation par un autre utilisateur."
            Case 8834
                sTexteAAfficher = "Enregistrement impossible. Le serveur est en cours d’utilisation par un autre utilisateur."
            Case 8835
                sTexteAAfficher = "Enregistrement impossible. La banque est en cours d’utilisation par un autre utilisateur."


            Case 8836
                sTexteAAfficher = "Enregistrement impossible. Le bénéficiaire international est en cours d'utilisation par un autre utilisateur."

            Case 8840
                ' strTexte, in single quotes, leads the sentence.
                sTexteAAfficher = "'" & strTexte & "' " & General.Traduire("appartient déjà à la société destination.")
            Case 8841
                ' strTexte is the maximum number of servers, between spaces.
                sTexteAAfficher = General.Traduire("Vous n'êtes pas autorisé à paramétrer plus de") & " " & strTexte & " " & General.Traduire("serveurs.")
            Case 8842
                ' strTexte is the transfer. The second line says the remise cannot be created.
                sTexteAAfficher = General.Traduire("Le virement suivant a pour mode de règlement 'virement' et ne contient pas d'IBAN/BBAN") & " : " & strTexte & "." & vbCrLf &
                    General.Traduire("La remise ne peut être créée.")
            Case 8843
                ' This is the refusing counterpart of question 6937: same first sentence, but
                ' creation is refused instead of offered.
                sTexteAAfficher = General.Traduire("L'opération suivante contient un code BIC erroné ") & " : " & strTexte & "." & vbCrLf &
                  General.Traduire("La remise ne peut être créée.")
            Case 8844
                ' This is the refusing counterpart of question 6938.
                sTexteAAfficher = General.Traduire("L'opération suivante concerne une banque non elligible au SEPA ") & " : " & strTexte & "." & vbCrLf &
                  General.Traduire("La remise ne peut être créée.")

            Case 8845
                ' Same frame as 8840, naming a destination module instead of a company.
                sTexteAAfficher = "'" & strTexte & "' " & General.Traduire("appartient déjà au module de destination.")

            Case 8850
                sTexteAAfficher = "Enregistrement impossible. La banque est associée à au moins un virement européen en attente. Son pays doit appartenir à la zone Euro et son code BIC doit être rempli."
            Case 8851
                sTexteAAfficher = "Enregistrement impossible. La bénéficiaire est associé à au moins un virement européen en attente. Son pays doit appartenir à la zone Euro."
            Case 8852
                sTexteAAfficher = "Enregistrement impossible. La compte est associé à au moins un virement européen en attente. Il doit posséder un IBAN et sa banque doit appartenir à la zone Euro et posséder un code BIC."
            Case 8853
                ' strTexte follows the colon after one space.
                sTexteAAfficher = General.Traduire("L'intégration des enrôlements a échoué :") & " " & strTexte
            Case 8900
                sTexteAAfficher = "Suppression impossible. Ce client est en cours d'utilisation par une autre personne."
            Case 8901
                sTexteAAfficher = "Suppression impossible. Ce destinataire est en cours d'utilisation par une autre personne."
            Case 8902
                sTexteAAfficher = "Suppression impossible. Ce bénéficiaire est en cours d'utilisation par une autre personne."
            Case 8903
                sTexteAAfficher = "Suppression impossible. Ce relevé est en cours d'utilisation par une autre personne."
            Case 8904
                sTexteAAfficher = "Suppression impossible. Cet effet est en cours d'utilisation par une autre personne."
            Case 8905
                sTexteAAfficher = "Suppression impossible. Ce prélèvement est en cours d'utilisation par une autre personne."
            Case 8906
                sTexteAAfficher = "Suppression impossible. Ce virement est en cours d'utilisation par une autre personne."
            Case 8908
                sTexteAAfficher = "Suppression impossible. Cette banque est en cours d'utilisation par une autre personne."
            Case 8909
                sTexteAAfficher = "Suppression impossible. Ce virement SEPA est en cours d'utilisation par une autre personne."
            Case 8910
                sTexteAAfficher = "Suppression impossible. Ce client possède un ou plusieurs effets en attente."

            Case 8911
                sTexteAAfficher = "Suppression impossible. Un ou plusieurs destinataire(s) possède(nt) un ou plusieurs prélèvements en attente."
            Case 8912
                sTexteAAfficher = "Suppression impossible. Ce bénéficiaire possède un ou plusieurs virements en attente."
            Case 8913
                sTexteAAfficher = "Suppression impossible. Un ou plusieurs bénéficiaire(s) possède(nt) un ou plusieurs virements étrangers en attente."

            Case 8914
                sTexteAAfficher = "Suppression impossible. Cette banque est rattachée à des bénéficiaires européens ou internationaux."

            Case 8915
                sTexteAAfficher = "Suppression impossible. Un ou plusieurs bénéficiaire(s) possède(nt) un ou plusieurs virements SEPA en attente."

            Case 89151
                sTexteAAfficher = "Suppression impossible. Un ou plusieurs destinataire(s) possède(nt) un ou plusieurs prélevements SEPA en attente."
            Case 89152
                sTexteAAfficher = "Suppression impossible. Un ou plusieurs destinataire(s) possède(nt) une ou plusieurs demandes de règlement en attente."

            Case 8916
                sTexteAAfficher = "Suppression impossible. Cette banque est rattachée à des bénéficiaires."
            Case 89161
                sTexteAAfficher = "Suppression impossible. Cette banque est rattachée à des destinataires."
            Case 8917
                sTexteAAfficher = "Suppression impossible. Ce pays est rattaché à des banques, bénéficiaires ou virements internationaux."
            Case 8918
                sTexteAAfficher = "Suppression impossible. Ce mandat est en cours d'utilisation par une autre personne."
            Case 8920
                sTexteAAfficher = "Suppression impossible. Un ou plusieurs destinataires appartenant à ce groupe sont en cours d'utilisation par une autre personne."
            Case 8921
                sTexteAAfficher = "Suppression impossible. Un ou plusieurs bénéficiaires appartenant à ce groupe sont en cours d'utilisation par une autre personne."
            Case 8930
                sTexteAAfficher = "Suppression impossible. Le client ne possède qu'un seul compte bancaire (un client doit posséder au moins un compte)."
            Case 8931
                sTexteAAfficher = "Suppression impossible. Le destinataire ne possède qu'un seul compte bancaire (un destinataire doit posséder au moins un compte)."
            Case 8932
                sTexteAAfficher = "Suppression impossible. Le bénéficiaire ne possède qu'un seul compte bancaire (un bénéficiaire doit posséder au moins un compte)."
            Case 8933
                sTexteAAfficher = "Suppression impossible. Le bénéficiaire ne possède aucun compte bancaire."
            Case 8940
                sTexteAAfficher = "Suppression impossible. La société dispose d'au moins un compte bancaire associé."
            Case 8941
                sTexteAAfficher = "Suppression impossible. La société est en cours d'utilisation par une autre personne."
            Case 8942
                sTexteAAfficher = "Suppression impossible. Ce serveur est en cours d'utilisation par une autre personne."
            Case 8943
                sTexteAAfficher = "Suppression impossible. Cette operation est en cours d'utilisation par une autre personne."
            Case 8944
                sTexteAAfficher = "Suppression impossible. Ce scenario est en cours d'utilisation par une autre personne."
            Case 8945
                sTexteAAfficher = "Suppression impossible. Une ou plusieurs opérations rattachées à ce serveur sont en cours d'utilisation par une autre personne."
            Case 8946
                sTexteAAfficher = "Suppression impossible. Une ou plusieurs scénarios contenant cette opération sont en cours d'utilisation par une autre personne."

            Case 8947
                sTexteAAfficher = "Suppression impossible. Le relevé est en cours d'utilisation par une autre personne."
            Case 8948
                sTexteAAfficher = "Suppression impossible. L'ecriture est en cours d'utilisation par une autre personne."
            Case 8949
                sTexteAAfficher = "Suppression impossible. La société possède un compte Ellisphère. Veuillez la désabonner dans le menu TurboRating avant de la supprimer."
            Case 8950
                sTexteAAfficher = "Suppression impossible. Ce compte possède un ou plusieurs effets en attente."

            Case 8951
                sTexteAAfficher = "Suppression impossible. Ce compte possède un ou plusieurs prélèvements en attente."

            Case 8952
                sTexteAAfficher = "Suppression impossible. Ce compte possède un ou plusieurs virements en attente."

            Case 8953
                sTexteAAfficher = "Suppression impossible. Ce compte possède un ou plusieurs virements étrangers en attente."

            Case 8955
                sTexteAAfficher = "Le scénario par défaut n'est pas renseigné, veuillez aller dans le paramètrage général."

            Case 8956
                sTexteAAfficher = "Suppression impossible. Ce compte possède un ou plusieurs virements SEPA en attente."
            Case 89561
                sTexteAAfficher = "Suppression impossible. Ce compte possède une ou plusieurs demandes de règlement en attente."

            Case 8957
                sTexteAAfficher = "Erreur Ellisphère."
            Case 8958
                sTexteAAfficher = "Suppression impossible. Ce mandat possède un ou plusieurs prélèvements SEPA en attente."
            Case 89581
                sTexteAAfficher = "Veuillez indiquer la société."
            Case 89582
                sTexteAAfficher = "Veuillez indiquer le compte bancaire."
            Case 89583
                sTexteAAfficher = "Veuillez indiquer l'opération."
            Case 89584
                sTexteAAfficher = "Veuillez indiquer le nombre de signataires."
            Case 89585
                sTexteAAfficher = "Veuillez indiquer un montant seuil avant double signature."
            Case 89586
                sTexteAAfficher = "Le panier doit contenir au moins deux signataires."
            Case 89587
                sTexteAAfficher = "Le Groupe A est vide."
            Case 89588
                sTexteAAfficher = "Le Groupe B est vide."
            Case 89589
                sTexteAAfficher = "Vous ne pouvez pas placer tous les signataires dans un seul groupe."
            Case 895810
                sTexteAAfficher = "Aucun couple de signataire n'a été renseigné."
            Case 895811
                sTexteAAfficher = "Aucun signataire n'a été renseigné."
            Case 895812
                sTexteAAfficher = "Un ou des profils ont déjà été rattachés à ce service ou à un service identique."
            Case 890001
                ' strTexte is the file and strTexte2 the detail on the next line.
                sTexteAAfficher = General.Traduire("Erreur lors du contrôle de l'intégration du fichier") & " " & strTexte & vbCrLf & strTexte2
            Case 890002
                ' strTexte goes on the line below the translated prefix.
                sTexteAAfficher = General.Traduire("Erreur lors de la récupération du format d'intégration d'écritures comptables depuis le paramétrage :") & " " & vbCrLf & strTexte
            Case 890003
                sTexteAAfficher = General.Traduire("Erreur lors du recalcul du solde après intégration") & " " & vbCrLf & strTexte
            Case 8959
                sTexteAAfficher = "Le nom du fichier ne peut contenir '?' ou '*' en sens retour."
            Case 8960
                ' strTexte is the executable, in single quotes.
                sTexteAAfficher = General.Traduire("L'executable") & " '" & strTexte & "' " & General.Traduire("n'est pas présent.")
            Case 89600
                ' strTexte is the file, in single quotes. The second line asks the user to check
                ' that the file is not open.
                sTexteAAfficher = General.Traduire("Le fichier") & " '" & strTexte & "' " & General.Traduire("n'est pas accessible.") & vbCrLf & General.Traduire("Merci de vérifiez qu'il ne soit pas déjà ouvert.")
            Case 89601
                sTexteAAfficher = "Il y a eu un problème concernant la création de la pièce jointe. Merci de l'ajouter ultérieurement depuis la boite d'envoi."
            Case 89602
                sTexteAAfficher = "Il y a eu un problème d'accès à la pièce jointe. Merci de vérifier si la pièce est accessible et non utilisée et de l'ajouter ultérieurement depuis la boite d'envoi."
            Case 89603 'Erreur 8003 - Impression échéancier 
                sTexteAAfficher = "Impression de l'échéancier impossible, aucun mandat récurrent n'est rattaché à ce destinataire"

            Case 89604 'Erreur 8098 - Erreur interne mise à jour
                sTexteAAfficher = "Erreur interne lors de la mise à jour des montants, consulter le fichier log\SEv2Erreur.log pour plus de détails"

            Case 8961
                sTexteAAfficher = "Il n'y a aucun compte donneur d'ordre"
            Case 8962
                sTexteAAfficher = "Il n'y a aucun compte bénéficiaire"
            Case 8963
                ' Two translated lines; no parameter is read.
                sTexteAAfficher = General.Traduire("Suppression impossible.") & " " & vbCrLf & General.Traduire("Ce compte doit au moins être bénéficiaire ou donneur d'ordre.")
            Case 8964
                sTexteAAfficher = "Cette valeur ne peut être inférieur à 0"
            Case 8965
                ' This is the variant of 8964 with the lower limit given in strTexte.
                sTexteAAfficher = General.Traduire("Cette valeur ne peut être inférieur à") & " " & strTexte
            Case 8966
                sTexteAAfficher = "Toutes les informations concernant les solutions de placements doivent être remplies."
            Case 8967
                sTexteAAfficher = "Vous n'avez aucun compte issu du groupe BPCE. Veuillez contacter votre établissement bancaire."
            Case 89610
                sTexteAAfficher = General.Traduire("Certains dépôts à terme ne sont plus reliés à un groupe existant.") & vbCrLf &
                    General.Traduire("Veuillez les associer avec un groupe pour continuer.")
            Case 89611
                ' This is the upper-limit counterpart of 8965.
                sTexteAAfficher = General.Traduire("Cette valeur ne peut-être supérieur à") & " " & strTexte
            Case 89612
                sTexteAAfficher = "Impossible de clore un dépôt à terme déjà clos."
            Case 89613
                sTexteAAfficher = "Impossible de créer un nouveau placement, aucun fonds n'est paramétré. Veuillez créer un nouveau fonds depuis le menu de paramétrage."
            Case 8968
                sTexteAAfficher = "Veuillez saisir une adresse mail pour cet utilisateur."
            Case 89681
                sTexteAAfficher = "Aucun fichier à convertir."
            Case 8969
                sTexteAAfficher = "La conversion automatique est activée mais aucun type de fichier à convertir n'a été choisi."
            Case 89690
                sTexteAAfficher = "Veuillez renseigner au moins un valideur"
            Case 89691
                sTexteAAfficher = "Veuillez choisir une pièce jointe ou un commentaire"
            Case 89692
                ' The fragment ends with a space; the branches below append the limit and its
                ' unit.
                sTexteAAfficher = General.Traduire("La taille des pièces jointes est limitée à") & " "
                ' The limit is in bytes and is divided by 1000, not 1024, then rounded to two
                ' decimals. The decimal separator follows the current culture. Examples: 500 gives
                ' "500 bytes", 2500 gives "2.5 Ko" (shown as "2,5 Ko" under a French culture), and
                ' 3450000 gives "3.45 Mo". The unit words are appended untranslated.
                If ZALVINIA.gintTailleMaxPieceJointe < 1000 Then
                    ' Below 1000 the raw number is shown. For example, 800 gives "800 bytes".
                    sTexteAAfficher &= ZALVINIA.gintTailleMaxPieceJointe & " bytes"
                ElseIf ZALVINIA.gintTailleMaxPieceJointe >= 1000 AndAlso ZALVINIA.gintTailleMaxPieceJointe < 1000000 Then
                    ' "/" gives a Double here, so 2500 / 1000 is 2.5 before rounding. Math.Round
                    ' with two decimals rounds exact halves to the even digit by default.
                    sTexteAAfficher &= Math.Round(ZALVINIA.gintTailleMaxPieceJointe / 1000, 2) & " Ko"
                Else
                    ' This branch is reached for 1000000 and above. For example, 1500000 gives
                    ' "1.5 Mo".
                    sTexteAAfficher &= Math.Round(ZALVINIA.gintTailleMaxPieceJointe / 1000000, 2) & " Mo"
                End If

            Case 89693
                sTexteAAfficher = "Le chemin de pièce jointe saisi n'est pas valide."
            Case 89694
                sTexteAAfficher = "Ce champ ne peut être vide."
            Case 89695
                sTexteAAfficher = General.Traduire("Il y a eu une erreur lors de l'exécution de cette requête.") & vbCrLf & _
                                  General.Traduire("Nous vous invitons a retenter cette opération ultérieurement.") & vbCrLf & _
                                  General.Traduire("Si le problème persiste, veuillez contacter le service connectique de votre banque")
            Case 89696 'Alert 8510
                sTexteAAfficher = General.Traduire("Il y a eu un problème à l'ouverture du fichier") & " '" & strTexte & "'." & vbCrLf &
                                  General.Traduire("Une application pouvant ouvrir ce type de fichier est-elle installée ?")
            Case 89697
                ' The limit part is built only when General.IsEmpty(strTexte, True) is false;
                ' otherwise the sentence goes straight on to "pour ce numéro de série.".
                sTexteAAfficher = General.Traduire("Vous avez atteint le nombre maximal de Smartphones") & _
                    If(General.IsEmpty(strTexte, True), "", " (" & General.Traduire("limité à") & strTexte & ")") & " " &
                    General.Traduire("pour ce numéro de série.") & vbCrLf &
                    General.Traduire("Pour en ajouter de nouveaux, veuillez en supprimer ou contacter votre banque.")
            Case 89698 'Alerte 8522

                sTexteAAfficher = General.Traduire("La taille des mandats numérisés est limitée à") & " "
                ' Same byte-to-unit scheme as code 89692, applied to
                ' ZALVINIA.gintTailleMaxMandatNumerise.
                If ZALVINIA.gintTailleMaxMandatNumerise < 1000 Then
                    ' For example, 750 gives "750 bytes".
                    sTexteAAfficher &= ZALVINIA.gintTailleMaxMandatNumerise & " bytes"
                ElseIf ZALVINIA.gintTailleMaxMandatNumerise >= 1000 AndAlso ZALVINIA.gintTailleMaxMandatNumerise < 1000000 Then
                    ' For example, 1234 gives 1.234, rounded to "1.23 Ko".
                    sTexteAAfficher &= Math.Round(ZALVINIA.gintTailleMaxMandatNumerise / 1000, 2) & " Ko"
                Else
                    ' For example, 2048000 gives 2.048, rounded to "2.05 Mo".
                    sTexteAAfficher &= Math.Round(ZALVINIA.gintTailleMaxMandatNumerise / 1000000, 2) & " Mo"
                End If

            Case 89699

                sTexteAAfficher = General.Traduire("La taille des pièces jointes est limitée à") & " "
                ' Same byte-to-unit scheme as code 89692, applied to ZALVINIA.gintTailleMaxPJ_SMR.
                If ZALVINIA.gintTailleMaxPJ_SMR < 1000 Then
                    ' For example, 999 gives "999 bytes", since only values from 1000 move to Ko.
                    sTexteAAfficher &= ZALVINIA.gintTailleMaxPJ_SMR & " bytes"
                ElseIf ZALVINIA.gintTailleMaxPJ_SMR >= 1000 AndAlso ZALVINIA.gintTailleMaxPJ_SMR < 1000000 Then
                    ' For example, 999999 gives 999.999, which rounds to "1000 Ko", because the
                    ' switch to Mo happens only at 1000000.
                    sTexteAAfficher &= Math.Round(ZALVINIA.gintTailleMaxPJ_SMR / 1000, 2) & " Ko"
                Else
                    ' For example, 5000000 gives "5 Mo".
                    sTexteAAfficher &= Math.Round(ZALVINIA.gintTailleMaxPJ_SMR / 1000000, 2) & " Mo"
                End If

            Case 89701
                ' strTexte is the limit, followed by "mandats" and a closing parenthesis.
                sTexteAAfficher = General.Traduire("Ajout d'un mandat impossible, nombre de mandats maximum atteint (limite fixée à") & " " & strTexte & " " & General.Traduire("mandats") & ")."
            Case 89702 'Alerte 8524, 85024 si comme erreur supplémentaire le fichier d'un mandat numérisé ne correspond pas à une dimension ou taille de fichier
                sTexteAAfficher = "Problème lors de l'ajout du mandat numérisé."
            Case 89703
                sTexteAAfficher = "Problème lors de l'ajout de la pièce jointe."
            Case 8970 ' Alerte Informations des comptes rémunérés
                sTexteAAfficher = "Toutes les informations concernant les comptes rémunérés doivent être remplies."

            Case 8971
                sTexteAAfficher = "Le plafond d'un compte rémunéré doit être au moins supérieur à son pied de compte."

            Case 8972
                sTexteAAfficher = "Problème à l'intégration du fichier" ' Alert 8972
            Case 89731
                ' strTexte follows the colon after one space.
                sTexteAAfficher = General.Traduire("Erreur lors de la suppression des doublons d'écriture :") & " " & strTexte ' Alert 8973
            Case 8973
                sTexteAAfficher = "Erreur lors de la mise à jour" ' Alert 8974
            Case 8974
                sTexteAAfficher = "Service identique existant" ' Alert 8975 Base/Disque Réseau
            Case 8975
                sTexteAAfficher = "Le chemin spécifié n'est pas valide." ' Alert 8976 Base/Sauvegarde Générale (alerte 8981 Service/Disque Réseau)
            Case 89750
                sTexteAAfficher = "Le chemin spécifié n'est pas valide ou le répertoire n'est pas accessible."
            Case 8976
                sTexteAAfficher = "Veuillez précisez un chemin et un nom de fichier valide." ' Alert 8977
            Case 8977
                sTexteAAfficher = "Veuillez précisez un nom de fichier valide." ' Alert 8978
            Case 89770
                ' Two translated lines; no parameter is read.
                sTexteAAfficher = General.Traduire("L'opération demandée demande trop de mémoire vive.") & vbCrLf &
                                  General.Traduire("Veuillez opérer sur moins d'élément ou retenter utltérieurement.")
            Case 89771
                sTexteAAfficher = "La Référence Unique du Mandat est limitée à 35 caratères, la génération risque de créer des doublons de RUM avec ce paramétrage."
            Case 89772
                sTexteAAfficher = "Veuillez spécifier au moins une règle de création."
            Case 89773 ' Erreur lors de la validation de règle de génération de RUM
                sTexteAAfficher = "Il doit y avoir au moins un texte fixe ou dépendant du fichier à convertir."
            Case 89774 ' Erreur lors de la validation de règle de génération de RUM
                sTexteAAfficher = "Il doit y avoir au moins un élément variant ou dépendant du fichier à convertir."
            Case 897731 ' Erreur lors de la validation de règle de génération de RUM lors de la conversion interne
                sTexteAAfficher = "Conversion interne : Il doit y avoir au moins un texte fixe ou dynamique pour la génération de la RUM."
            Case 897741 ' Erreur lors de la validation de règle de génération de RUM lors de la conversion interne
                sTexteAAfficher = "Conversion interne : Il doit y avoir au moins un élément dépendant du destinataire pour la génération de la RUM."
            Case 897732 ' Erreur lors de la validation de règle de génération de RUM
                sTexteAAfficher = "Le texte fixe ne peut être vide"

            Case 89775 ' Erreur lors de la validation du Format avec une erreur de date
                sTexteAAfficher = "Le format doit faire mention du jour, mois et année."
            Case 89776 ' Erreur lors de la validation de la sauvegarde du paramétrage par exemple posséder la même position sur 2 champs
                sTexteAAfficher = General.Traduire("Erreur sur la saisie de la date de signature, de l'indicateur de migration ou d'état :") & " " & vbCrLf &
                                    General.Traduire("L'une des colonnes a la même position qu'une autre ou l'un des champs appartient à un autre.")
            Case 89777 ' Erreur lors d'une sauvegarde
                ' The colon and strTexte are appended only when General.IsEmpty(strTexte, True) is
                ' false; otherwise the text is just the translated prefix.
                sTexteAAfficher = General.Traduire("Problème lors de la sauvegarde") & If(General.IsEmpty(strTexte, True), "", " : " & strTexte)
            Case 89778 ' Erreur lors de la préparation de mandats
                sTexteAAfficher = "L'intitulé d'un compte ne peut être vide."
            Case 89779
                sTexteAAfficher = "La banque ne peut être vide."
            Case 89780
                ' strTexte is the limit, shown in parentheses.
                sTexteAAfficher = General.Traduire("Vous avez atteint le nombre maximum de mandats") & " (" & strTexte & ") " & General.Traduire("fixé par votre banque.")
            Case 89781
                sTexteAAfficher = "Veuillez indiquer au moins une règle pour la conversion interne."
            Case 89782
                sTexteAAfficher = "Le paramétrage de conversion interne risque de générer des RUM vides. Veuillez ajouter au moins une règle avec un texte fixe"
            Case 89783 'Erreur 6907, Génération de référence de mandat selon une période personalisée sans aucune règle
                sTexteAAfficher = "La générération de référence de mandat est en mode personnalisé mais aucune règle de création n'est spécifiée, la conversion a été annulée."
            Case 8999
                ' strTexte and strTexte2 each get their own line below the translated label.
                sTexteAAfficher = General.Traduire("Erreur technique :") & vbCrLf &
                                  strTexte & vbCrLf &
                                  strTexte2

            Case 89784
                sTexteAAfficher = "Dû à la restriction des comptes bancaires sur ce profil, le document n'a pu être édité."

            Case 89785
                sTexteAAfficher = "Les paramètres d'automatisation n'ont pu être mis à jour correctement"

            Case 89786
                sTexteAAfficher = General.Traduire("Les paramètres divers n'ont pu être mis à jour correctement :") & " " & strTexte

            Case 89787
                sTexteAAfficher = "La date de demande de paiement dépasse la date d'expiration"

            Case 89788
                sTexteAAfficher = "Le fichier ne correspond pas à un type de rapport archivé"

            Case 89789
                sTexteAAfficher = "Le fichier est un virement de salaire, il ne peut donc pas être généré en fichiers mono opération"

            Case 89790
                sTexteAAfficher = General.Traduire("Erreur lors de l'enregistrement, veuillez réessayer")

            Case 89801 'Alerte 6ty pour le code banque du destinataire quand le code banque est obsolète et intègre déjà la nouvelle banque de substitution
                ' strTexte is shown as the code that no longer exists and strTexte2 as its
                ' replacement. This text is not passed through General.Traduire when it is built.
                sTexteAAfficher = "Le code banque  " & strTexte & " n'existe plus, c'est désormais " & strTexte2 & " " & vbCrLf &
                    "Merci de contacter votre destinataire pour obtenir ses nouvelles coordonnées bancaires"

            Case 89802 'Alerte 6ty pour le code banque de la banque créditrice quand le code banque est obsolète et intègre déjà la nouvelle banque de substitution
                ' Same first line as 89801; only the second line differs.
                sTexteAAfficher = "Le code banque  " & strTexte & " n'existe plus, c'est désormais " & strTexte2 & " " & vbCrLf &
                    "Attention, les guichets ont été renumérotés suite à la fusion, veuillez confirmer les nouvelles coordonnées auprès du client ou de la banque."

            Case 89803 'Alerte 6ty pour le code banque de la banque créditrice quand la banque est encore active mais le compte associé renuméroté
                ' This is a fixed literal, not translated while built.
                sTexteAAfficher = "Compte renuméroté suite à une fusion. " & vbCrLf &
                    "Merci de contacter votre client ou fournisseur pour obtenir ses nouvelles coordonnées bancaires"

            Case 89804 'Alerte 6ty pour le code banque de la banque créditrice quand la banque est désactivé via options et remplacée par une autre (l'ancienne ne figure plus dans la config.xml)
                ' This is a fixed literal, not translated while built.
                sTexteAAfficher = "Le code banque n’est plus valide suite à une fusion ou une renumérotation. " & vbCrLf &
                    "Merci de contacter votre destinataire pour obtenir ses nouvelles coordonnées bancaires"

            Case Else
                ' Same unknown-code form as the other catalogues.
                sTexteAAfficher = General.Traduire("Une erreur inconnue s'est produite") & " (" & intCodeErreur & ")."
        End Select
        ' Reached by every path; no Case returns early.
        Return sTexteAAfficher
    End Function

    ''' <summary>
    ''' Shows the 9xxx texts with OK, Cancel and the error icon. The caller gets Ok or Cancel back,
    ''' and since the box has a Cancel button, Escape and the close button give Cancel.
    ''' </summary>
    Private Function AlerteAfficherMessageErreurOkCancel(ByVal intCodeErreur As Integer, Optional ByVal strTexte As String = "", Optional ByVal strTexte2 As String = "") As MsgBoxResult
        Dim sTexteAAfficher As String
        ' The text is neither logged nor suppressed. The skinned branch passes no default button;
        ' the plain branch makes OK the default.
        sTexteAAfficher = GetMessageErreurOkCancel(intCodeErreur, strTexte, strTexte2)

        ' Same thread test as the other display functions.
        If Thread.CurrentThread.Name Is Nothing AndAlso Thread.CurrentThread.IsBackground = False Then

            Return CType(XtraMessageBox.Show(DefautLookAndFeel, General.Traduire(sTexteAAfficher), General.Traduire("SoldeLia"), MessageBoxButtons.OKCancel, MessageBoxIcon.Error), MsgBoxResult)
        Else
            ' The plain box shows the text as built, with OK as the first button.
            Return CType(XtraMessageBoxModal(sTexteAAfficher, "SoldeLia", MessageBoxButtons.OKCancel, MessageBoxIcon.Error, MessageBoxDefaultButton.Button1), MsgBoxResult)
        End If
    End Function

    ''' <summary>
    ''' Returns the OK/Cancel error text (9xxx) without showing it. Only codes 9000 to 9003 are
    ''' defined; anything else returns the unknown-error text.
    ''' </summary>
    Public Function GetMessageErreurOkCancel(ByVal intCodeErreur As Integer, Optional ByVal strTexte As String = "", Optional ByVal strTexte2 As String = "") As String
        Dim sTexteAAfficher As String
        sTexteAAfficher = ""


        ' Only four codes exist here, and each states in its own wording what OK and Cancel mean.
        Select Case intCodeErreur
            Case 9000
                ' The text defines OK as continuing with the other statements of the file and
                ' Cancel as stopping the whole file.
                sTexteAAfficher = General.Traduire("Le solde (ou la date) de début de relevé n'est pas cohérent(e) avec le solde (ou la date) de fin de relevé précédent : ") & vbCrLf &
                    vbTab & " " & General.Traduire("Compte concerné :") & " " & strTexte & General.Traduire(" de la société ") & strTexte2 & ". " & vbCrLf & vbCrLf &
                    General.Traduire("(OK pour continuer l'intégration des autres relevés du fichier, ANNULER pour arrêter l'intégration du fichier.)")
            Case 9001
                ' The text explains that continuing deletes the purchase or subscription
                ' operations.
                sTexteAAfficher = General.Traduire("Des opérations d'achat ou de souscription ont été effectuées sur cette solution de placement.") & vbCrLf & _
                                    General.Traduire("Le changement de la quantité disponible entrainera la suppression de ces opérations.")
            Case 9002
                ' The product name is inserted twice, each time untranslated between translated
                ' fragments.
                sTexteAAfficher = General.Traduire("Cette opération entrainera la suppression de toutes les informations") & vbCrLf & _
                  General.Traduire("liées à") & " " & General.gstrNomProduitSem & "." & vbCrLf & _
                  General.Traduire("Êtes-vous certain de vouloir procéder à la réinitialisation de") & " " & General.gstrNomProduitSem & " ?"
            Case 9003
                ' The text defines OK as deleting while skipping the mandates still in use.
                sTexteAAfficher = General.Traduire("Au moins un des mandats sélectionnés est utilisé dans un prélèvements SEPA en attente.") & vbCrLf & _
                    General.Traduire("Désirez-vous poursuivre la suppression et ignorer ceux-ci (OK) ou annuler ?")
            Case Else
                ' Same unknown-code form as the other catalogues.
                sTexteAAfficher = General.Traduire("Une erreur inconnue s'est produite") & " (" & intCodeErreur & ")."
        End Select
        Return sTexteAAfficher
    End Function

    ''' <summary>
    ''' Shows a plain MessageBox.Show, not the skinned box. The optional defaults (OK, Exclamation,
    ''' first button) apply only when an argument is omitted, and every call in this module passes
    ''' all five.
    ''' </summary>
    Private Function XtraMessageBoxModal(ByVal strMessage As String, ByVal Titre As String,
                       Optional ByVal Buttons As System.Windows.Forms.MessageBoxButtons = System.Windows.Forms.MessageBoxButtons.OK,
                       Optional ByVal icons As System.Windows.Forms.MessageBoxIcon = System.Windows.Forms.MessageBoxIcon.Exclamation,
                       Optional ByVal ButtonDefault As System.Windows.Forms.MessageBoxDefaultButton = System.Windows.Forms.MessageBoxDefaultButton.Button1) As DialogResult

        ' Shows the standard Windows Forms MessageBox with no owner window and no skin. Every
        ' caller except the Case Else in AlerteAfficherMessage passes text and title untranslated.
        Return MessageBox.Show(strMessage, Titre, Buttons, icons, ButtonDefault)
    End Function

    ''' <summary>
    ''' Public entry point. It builds the text for intCodeErreur, shows it in the box matching the
    ''' code's first digit and returns the answer. strTexte3 reaches only the question catalogues (6
    ''' and 7).
    ''' </summary>
    Public Function AlerteAfficherMessage(ByVal intCodeErreur As Integer, Optional ByVal strTexte As String = "", Optional ByVal strTexte2 As String = "", Optional ByVal strTexte3 As String = "") As MsgBoxResult
        ' DefautLookAndFeel is rebuilt on every call, before any box is shown. The private
        ' Alerte... functions read it without checking it, so they must only be reached through
        ' this function.
        DefautLookAndFeel = New UserLookAndFeel(Nothing)
        ' Style is also set to Skin so that this look and feel draws with the named skin.
        DefautLookAndFeel.SetSkinStyle("Office 2007 Blue")
        DefautLookAndFeel.Style = DevExpress.LookAndFeel.LookAndFeelStyle.Skin

        Dim intTypeMessage As Integer

        ' The value -1 survives only for codes of 999 or less, and that path returns before the
        ' Select is reached.
        intTypeMessage = -1
        ' The first decimal digit of the code picks the catalogue: 1 information, 5 warning, 6
        ' Yes/No question, 7 Yes/No/Cancel question, 8 error, 9 OK/Cancel error. The length of the
        ' code does not matter: 89692 and 833920 both go to the error catalogue, and 11171 goes to
        ' information. A new code must be added to the Get function matching its first digit.
        ' Placed in any other catalogue, it is only reachable by calling that Get function
        ' directly. Codes starting with 2, 3 or 4 fall to Case Else.
        If intCodeErreur > 999 Then
            ' For a code of 1000 or more, ToString has no sign and starts with a non-zero digit,
            ' so this is always 1 to 9. For example, 6400 gives "6" and goes to
            ' AlerteAfficherMessageQuestion.
            intTypeMessage = CInt(Mid(intCodeErreur.ToString, 1, 1))
        Else
            'Alerte/erreur 0 à 999 non classifiés
            If Thread.CurrentThread.Name Is Nothing AndAlso Thread.CurrentThread.IsBackground = False Then
                ' Codes of 999 or less, including 0 and negative codes, bypass every catalogue.
                ' strTexte is shown exactly as given in an error box: it is not translated, not
                ' logged, and not hidden by gblnNoErrorOrWarningMessageBox. An empty strTexte
                ' gives an empty box.
                Return CType(XtraMessageBox.Show(DefautLookAndFeel, strTexte, General.Traduire("SoldeLia"), MessageBoxButtons.OK, MessageBoxIcon.Error), MsgBoxResult)
            Else
                ' On a named or background thread, strTexte is still shown untranslated, under the
                ' literal title.
                Return CType(XtraMessageBoxModal(strTexte, "SoldeLia", MessageBoxButtons.OK, MessageBoxIcon.Error, MessageBoxDefaultButton.Button1), MsgBoxResult)
            End If
        End If

        ' Each Case assigns the result through the function name, so the enum's zero default is
        ' never returned.
        Select Case intTypeMessage
            Case 1
                ' The inner function already returns MsgBoxResult, so this CType changes nothing;
                ' the same holds in the other Cases.
                AlerteAfficherMessage = CType(AlerteAfficherMessageInformation(intCodeErreur, strTexte, strTexte2), MsgBoxResult)
            Case 5
                ' Same logging and suppression rules as the information path, with the warning
                ' icon.
                AlerteAfficherMessage = CType(AlerteAfficherMessageAvertissement(intCodeErreur, strTexte, strTexte2), MsgBoxResult)
            Case 6
                ' Interval is in milliseconds. This is a Windows Forms timer, so its ticks run
                ' through the message loop that the modal question box keeps pumping. The timer is
                ' active only between this Start and the Stop below. If Stop is moved before the
                ' call, Escape inside the question stops being mapped; if it is moved further
                ' away, Escape in later windows keeps being turned into Alt+N.
                TimerAlerte.Interval = 10
                ' Start only enables the timer. Its ticks are dispatched once the question box is
                ' running its own message loop.
                TimerAlerte.Start()
                ' While this call waits for the user, the box's message loop keeps delivering
                ' timer ticks, which is what makes Escape work inside it.
                AlerteAfficherMessage = CType(AlerteAfficherMessageQuestion(intCodeErreur, strTexte, strTexte2, strTexte3), MsgBoxResult)
                ' Stop is reached only when the question returns normally. An exception from
                ' AlerteAfficherMessageQuestion leaves the timer running.
                TimerAlerte.Stop()
            Case 7
                ' The answer can be Cancel as well as Yes or No, which is why no timer is started
                ' for this type.
                AlerteAfficherMessage = CType(AlerteAfficherMessageQuestion2(intCodeErreur, strTexte, strTexte2, strTexte3), MsgBoxResult)
            Case 8
                ' The error path logs with the error flag and honours
                ' gblnNoErrorOrWarningMessageBox.
                AlerteAfficherMessage = CType(AlerteAfficherMessageErreur(intCodeErreur, strTexte, strTexte2), MsgBoxResult)
            Case 9
                ' Unlike the 8 catalogue, this path is neither logged nor suppressed.
                AlerteAfficherMessage = CType(AlerteAfficherMessageErreurOkCancel(intCodeErreur, strTexte, strTexte2), MsgBoxResult)
            Case Else
                ' Reached when the first digit is 2, 3 or 4. For example, Integer.MaxValue,
                ' 2147483647, starts with 2 and lands here.
                If Thread.CurrentThread.Name Is Nothing AndAlso Thread.CurrentThread.IsBackground = False Then
                    ' This box is shown without DefautLookAndFeel, unlike every other skinned box
                    ' in the module.
                    XtraMessageBox.Show(General.Traduire("Une erreur inconnue s'est produite") & " (" & intCodeErreur & ").", General.Traduire("SoldeLia"), MessageBoxButtons.OK, MessageBoxIcon.Error)
                Else
                    ' The box's own result is discarded; Abort below is returned whatever the user
                    ' clicks.
                    XtraMessageBoxModal(General.Traduire("Une erreur inconnue s'est produite") & " (" & intCodeErreur & ").", General.Traduire("SoldeLia"), MessageBoxButtons.OK, MessageBoxIcon.Error, MessageBoxDefaultButton.Button1)
                End If
                ' Abort is returned only here. None of the boxes in this module offer an Abort
                ' button, so a caller can tell an unrouted code from a real answer.
                AlerteAfficherMessage = MsgBoxResult.Abort
        End Select

    End Function

    ''' <summary>
    ''' Runs every 10 ms, and only while a type-6 Yes/No question is open. GetAsyncKeyState(27) asks
    ''' whether the Escape key is down. If it is, Alt+N is sent to the focused window, so Escape
    ''' picks whichever button has N as its access key.
    ''' </summary>
    Private Sub TimerAlerte_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TimerAlerte.Tick
        Dim ipressedKey As Long

        ' Any exception from the key query or from SendKeys is discarded, so a tick never raises
        ' into the message loop that is running the open dialog.
        Try
            ' GetAsyncKeyState reads the physical key state at that instant, whatever window has
            ' focus. Escape pressed in another application while the question is open also counts.
            ipressedKey = GetAsyncKeyState(27)

            ' The high bit of the returned Short is set while the key is down at the moment of the
            ' call. Storing the result in a Long sign-extends it. A down key returning &H8001
            ' becomes -32767, and -32767 And &H8000 (the Integer literal -32768) gives -32768,
            ' which is non-zero, so the test passes. A result of 1, which only reports an earlier
            ' press, gives 0 and is ignored. Holding Escape across several ticks sends Alt+N on
            ' each of them.
            If (ipressedKey And &H8000) Then
                ' In SendKeys syntax "%" is the Alt modifier, so this sends Alt+N.
                SendKeys.Send("%N")
            End If

        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' Handlers to attach to unhandled-exception events. Both report through
    ''' AlerteGestionExceptions, which shows version, exception type, message and throwing method.
    ''' </summary>
    Public Class GestionDesExceptionsNonInterceptees
        ''' <summary>
        ''' Set only through the constructor; no member shown here changes it afterwards.
        ''' </summary>
        Private blnCacherQuitter As Boolean = False

        ''' <summary>
        ''' Calling New() leaves the flag False, the same state as New(False).
        ''' </summary>
        Public Sub New(Optional ByVal blnCacherQuitterPP As Boolean = False)
            Me.blnCacherQuitter = blnCacherQuitterPP
        End Sub
        ''' <summary>
        ''' Procedure de gestion des erreurs non interceptée,
        ''' </summary>
        Public Sub OnThreadException(ByVal sender As System.Object, ByVal e As System.Threading.ThreadExceptionEventArgs)
            ' Matches the ThreadExceptionEventHandler signature, so it can be attached to
            ' Application.ThreadException.
            Call AlerteGestionExceptions(e.Exception)
        End Sub

        ''' <summary>
        ''' The (Object, Exception) signature fits no standard framework event delegate, so this
        ''' must be called directly or through a delegate of that exact shape.
        ''' </summary>
        Public Sub OnException(ByVal sender As System.Object, ByVal e As System.Exception)
            ' Takes the exception itself as the second parameter, not event arguments.
            Call AlerteGestionExceptions(e)
        End Sub

        ''' <summary>
        ''' Builds an RTF string, loads it into a RichTextBox only to turn it into plain text, then
        ''' shows that text in a plain MessageBox. Fonts and sizes are dropped; only the paragraph
        ''' breaks from \par remain as line breaks.
        ''' </summary>
        Private Sub AlerteGestionExceptions(ByVal ExceptionAGerer As System.Exception)
            Dim MsgRawRtf As String

            'Ajoute un lien vers le site web
            ExceptionAGerer.HelpLink = General.gstrAdresseWeb

            ' \fs gives font size in half-points: \fs17 is 8.5 pt body text, and \fs3 makes 1.5 pt
            ' spacer paragraphs between lines.
            MsgRawRtf = "{\rtf1\ansi"
            ' ToString(4) prints all four parts of the version: major, minor, build and revision.
            MsgRawRtf = MsgRawRtf & "\fs17\par  SoldeLia  : " & My.Application.Info.Version.ToString(4) & " \par"
            ' Each \fs3\par adds a tiny empty paragraph, which becomes an extra blank line in the
            ' plain text finally shown.
            MsgRawRtf = MsgRawRtf & "\fs3\par"
            ' GetType.ToString gives the full type name, such as System.InvalidOperationException.
            ' The version and type name are inserted as they are; only the message is escaped.
            MsgRawRtf = MsgRawRtf & "\fs17\par Une exception du type : " & ExceptionAGerer.GetType.ToString & " s'est produite. \par"
            MsgRawRtf = MsgRawRtf & "\fs3\par"
            ' A backslash or a brace is RTF syntax, so it is escaped to stay literal.
            MsgRawRtf = MsgRawRtf & "\fs17 Le message que contient l'exception est : " & Replace(Replace(Replace(ExceptionAGerer.Message, "\", "\\"), "{", "\{"), "}", "\}") & "\par"
            MsgRawRtf = MsgRawRtf & "\fs3\par"
            ' TargetSite.Name gives only the name of the throwing method, without its declaring
            ' type or parameters.
            MsgRawRtf = MsgRawRtf & "\fs17 La source de l'exception est : " & ExceptionAGerer.TargetSite.Name & "\par"
            ' This extra empty paragraph separates the technical lines from the closing advice.
            MsgRawRtf = MsgRawRtf & "\par"
            ' The final "}" closes the group opened by "{\rtf1", which the Rtf setter needs for a
            ' complete document.
            MsgRawRtf = MsgRawRtf & "\fs17 Pour avoir plus d'informations sur cette erreur et avoir une assistance : Veuillez contacter votre banque. \par}"

            ' The RichTextBox is never shown or given a parent. Using disposes it once the message
            ' box has closed.
            Using rtbMessage As New RichTextBox
                ' Assigning Rtf parses the markup, which is why the message text is escaped above:
                ' an unescaped brace in it would upset the group structure.
                rtbMessage.Rtf = MsgRawRtf
                ' Text holds the plain text with \par turned into line breaks. MessageBox.Show
                ' with only a message gives a box with no title and a single OK button.
                MessageBox.Show(rtbMessage.Text)
            End Using

        End Sub
    End Class

End Module

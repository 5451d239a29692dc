' Records user and system actions as rows of a LOG table and turns action and element codes into
' translated labels for display. InsertLog builds a sentence from the module, action and element
' type, adds any extra information and a file hash, then writes the row with either SQL Server
' parameters or an Access literal query, depending on IsBaseSQL(ListeBDD.LOG). UpdateLog rewrites
' the label, and optionally the code, of rows found by hash and code, and ExistElementLog checks
' whether such a row exists. PurgerLog deletes log, file-content and integrated-file rows older
' than a retention read from the ini file and empties old attachments. The shared GestionLog
' instance is the entry point for these calls, while Ecrit_Log_Exception appends to a plain text
' file outside the database.
Imports SoldeLia.SQLHelper
Public Module GestionLogs

    ''' <summary>
    ''' The numeric value, not the member name, is what InsertLog writes to CODE_ACTION and what
    ''' UpdateLog and ExistElementLog match on, so stored rows depend on each value staying the
    ''' same.
    ''' </summary>
    Public Enum CodeActionLog
        'ATTENTION : NE PAS RENUMEROTER LES CODES MEME POUR LES FUTUTRES ENRGISTREMENTS (pour les écritures par exemple quand on utilise la nouvelle mécanique d'execution => il y a plus un fichier json)
        'Il faudrait juste renommer la valeur de code dans le f(Libelle)
        Inconnu = 0
        ''' <summary>
        ''' Connexion and the two activation codes are declared first but take values 23 to 25,
        ''' after DecoupeFichier's 22; only the assigned number matters, so declaration order has no
        ''' effect on stored data.
        ''' </summary>
        Connexion = 23
        ActivationParapheur = 24
        ActivationSEM = 25
        Creation = 1
        Modification = 2
        Suppression = 3
        Integration = 4
        Envoi = 5
        Signature = 6
        RefusSignature = 7
        ValidationSEM = 8
        RefusSEM = 9
        AjoutPieceJointeSEM = 10
        AjoutCommentaireSEM = 11
        AjoutCommentaireEtPieceJointeSEM = 12
        Teletransmission = 13
        RemiseADisposition = 14
        Reception = 15
        EnvoiEmailSignatureValidation = 16
        Cloture = 17
        Execution = 18
        ConversionSCT = 19
        ConversionSDD = 20
        CorrectionHistorique = 21
        DecoupeFichier = 22
    End Enum

    ''' <summary>
    ''' Each value is stored as TYPE_ELEMENT by InsertLog and compared by ExistElementLog, so the
    ''' same stability applies as for CodeActionLog.
    ''' </summary>
    Public Enum TypeElementLog
        Inconnu = 0
        Operation = 1
        ClientDestBenef = 2
        Banque = 3
        PaysDevise = 4
        Compte = 5
        Societe = 6
        Ecriture = 7
        Releve = 8
        Fichier = 9
        Profil = 10
        Parametrage = 11
        Email = 12
        Depot = 13
        FondPlacement = 14
        VirementEquilibrage = 15
        PlacementExcedent = 16
        Rapprochement = 17
        Smartphone = 18
        SuiteEntrepriseMobile = 19

        ''' <summary>
        ''' Signature, Mandat and SuiteEntreprise continue the sequence at 20 to 22 after the blank
        ''' line.
        ''' </summary>
        Signature = 20
        Mandat = 21
        SuiteEntreprise = 22
    End Enum
    ''' <summary>
    ''' Each known code maps to a fixed French text passed through Traduire. With
    ''' blnUseLibelleIconnu left True, an unmatched code still gives a translated "Inconnu". With it
    ''' False, the caller gets Nothing and can tell that no label exists.
    ''' </summary>
    Function GetLibelleAction(ByVal enumCodeAction As CodeActionLog, Optional blnUseLibelleIconnu As Boolean = True) As String
        Select Case enumCodeAction
            Case CodeActionLog.Creation
                Return Traduire("Création")
            Case CodeActionLog.Modification
                Return Traduire("Modification")
            Case CodeActionLog.Suppression
                Return Traduire("Suppression")
            Case CodeActionLog.Integration
                Return Traduire("Intégration")
            Case CodeActionLog.Envoi
                Return Traduire("Envoi")
            Case CodeActionLog.Signature
                Return Traduire("Signature")
            Case CodeActionLog.RefusSignature
                Return Traduire("Refus signature")
            Case CodeActionLog.ValidationSEM
                Return Traduire("Validation SEM")
            Case CodeActionLog.RefusSEM
                Return Traduire("Refus SEM")
            Case CodeActionLog.AjoutPieceJointeSEM
                Return Traduire("Ajout pièce jointe SEM")
            Case CodeActionLog.AjoutCommentaireSEM
                Return Traduire("Ajout commentaire SEM")
            Case CodeActionLog.AjoutCommentaireEtPieceJointeSEM
                Return Traduire("Ajout commentaire et pièce jointe SEM")
            Case CodeActionLog.Teletransmission
                Return Traduire("Télétransmission")
            Case CodeActionLog.RemiseADisposition
                Return Traduire("Remise à disposition")
            Case CodeActionLog.Reception
                Return Traduire("Réception")
            Case CodeActionLog.EnvoiEmailSignatureValidation
                Return Traduire("Envoi email de signature/validation a effectuer")
            Case CodeActionLog.Cloture
                Return Traduire("Clôture")
            Case CodeActionLog.Execution
                Return Traduire("Exécution")
            Case CodeActionLog.ConversionSCT
                Return Traduire("Conversion vers un SCT")
            Case CodeActionLog.ConversionSDD
                Return Traduire("Conversion vers un SDD")
            Case CodeActionLog.CorrectionHistorique
                Return Traduire("Correction depuis historique")
            Case CodeActionLog.DecoupeFichier
                Return Traduire("Découpe du fichier de remise")
            Case CodeActionLog.Connexion
                Return Traduire("Connexion")
            Case CodeActionLog.ActivationParapheur
                Return Traduire("Activation / désactivation du parapheur")
            Case CodeActionLog.ActivationSEM
                ' Only the fixed prefix is translated; the product name in gstrNomProduitSem is
                ' appended as it is, after a single space.
                Return Traduire("Activation / désactivation de") & " " & gstrNomProduitSem
            ' CodeActionLog.Inconnu (0) has no case of its own and lands here, as does any integer
            ' cast to the enum without a member, such as CType(99, CodeActionLog). So Inconnu
            ' returns Nothing when blnUseLibelleIconnu is False.
            Case Else
                If blnUseLibelleIconnu Then
                    Return Traduire("Inconnu")
                Else
                    Return Nothing
                End If
        End Select
    End Function

    ''' <summary>
    ''' Works like GetLibelleAction, but the two product-type elements return global product names
    ''' untranslated instead of a Traduire result.
    ''' </summary>
    Function GetLibelleTypeElement(ByVal enumTypeElement As TypeElementLog, Optional blnUseLibelleIconnu As Boolean = True) As String
        Select Case enumTypeElement
            ' Unlike GetLibelleAction, Inconnu has an explicit case here, so element type 0
            ' returns "Inconnu" even when blnUseLibelleIconnu is False.
            Case TypeElementLog.Inconnu
                Return Traduire("Inconnu")
            Case TypeElementLog.Operation
                Return Traduire("Opération")
            Case TypeElementLog.ClientDestBenef
                Return Traduire("ClientDestinataireBeneficiaires")
            Case TypeElementLog.Banque
                Return Traduire("Banque")
            Case TypeElementLog.PaysDevise
                Return Traduire("PaysDevise")
            Case TypeElementLog.Compte
                Return Traduire("Compte")
            Case TypeElementLog.Societe
                Return Traduire("Société")
            Case TypeElementLog.Ecriture
                Return Traduire("Ecriture")
            Case TypeElementLog.Releve
                Return Traduire("Releve")
            Case TypeElementLog.Fichier
                Return Traduire("Fichier")
            Case TypeElementLog.Profil
                Return Traduire("Profil")
            Case TypeElementLog.Parametrage
                Return Traduire("Paramétrage")
            Case TypeElementLog.Email
                Return Traduire("Email")
            Case TypeElementLog.Depot
                Return Traduire("Dépôt")
            Case TypeElementLog.FondPlacement
                Return Traduire("Fond de placement")
            Case TypeElementLog.PlacementExcedent
                Return Traduire("Placement excédent")
            Case TypeElementLog.VirementEquilibrage
                Return Traduire("Virement d'équilibrage")
            Case TypeElementLog.Rapprochement
                Return Traduire("Rapprochement")
            Case TypeElementLog.Smartphone
                Return Traduire("Smartphone")
            ' The product name itself is the label, returned without Traduire.
            Case TypeElementLog.SuiteEntrepriseMobile
                Return gstrNomProduitSem
            Case TypeElementLog.SuiteEntreprise
                Return gstrNomProduit
            ' Signature (20) and Mandat (21) have no case above, so they reach this branch:
            ' "Inconnu" by default, or Nothing when blnUseLibelleIconnu is False.
            Case Else
                If blnUseLibelleIconnu Then
                    Return Traduire("Inconnu")
                Else
                    Return Nothing
                End If
        End Select
    End Function

    ''' <summary>
    ''' One module-level instance shared by every caller; the class keeps no fields, so all its
    ''' state comes from globals and from the LOG database.
    ''' </summary>
    Public GestionLog As New clsGestionLog
    ''' <summary>
    ''' Groups the reads and writes on the LOG database. Each method that writes has two query
    ''' paths: a parameterized one when IsBaseSQL(ListeBDD.LOG) is true, and a literal one with
    ''' quotes doubled by hand otherwise.
    ''' </summary>
    Class clsGestionLog
        ''' <summary>
        ''' Fonction d'enregistrement d'une ligne dans la table LOG
        ''' </summary>
        ''' <param name="strModule"></param>
        ''' <param name="cdAction"></param>
        ''' <param name="tpElement"></param>
        ''' <param name="strNomElement"></param>
        ''' <param name="blnPrioritaire"></param>
        ''' <param name="strComplementInformation"></param>
        ''' <param name="blnAfficherMessageGenerique"></param>
        ''' <param name="strHashFichier"></param>
        ''' <returns></returns>
        Public Function InsertLog(ByVal strModule As String, ByVal cdAction As CodeActionLog, _
                        ByVal tpElement As TypeElementLog, ByVal strNomElement As String, Optional ByVal blnPrioritaire As Boolean = True, _
                        Optional ByVal strComplementInformation As String = Nothing, Optional ByVal blnAfficherMessageGenerique As Boolean = True, _
                        Optional ByVal strHashFichier As String = Nothing, Optional ByVal strValideurRefuseur As String = Nothing, _
                        Optional strLibelle As String = Nothing, Optional blnUseLabelPreformate As Boolean = True, _
                        Optional ByVal strNomProfil As String = Nothing, Optional ByVal strFichierAction As String = Nothing) As Boolean
            ' An exception is traced and reported in the Catch below, but that block has no
            ' Return, so the function then yields Boolean's default, False, just as when the
            ' insert affects no row.
            Try
                Dim strLibelleAction As String = Nothing

                ' Preformatted sentences exist only for some module and action pairs; every other
                ' pair, and every call with blnUseLabelPreformate False, uses strLibelle as given.
                If blnUseLabelPreformate Then

                    ' strModule is compared with each module's ValeurModule, and the same value is
                    ' stored in MODULE_ACTION, so it must be that exact string for a preformatted
                    ' label to be chosen.
                    Select Case strModule
                        Case AccesModules.ListeModule.ModuleTransmission.ValeurModule
                            Select Case cdAction
                                Case CodeActionLog.Envoi
                                    Select Case tpElement
                                        Case TypeElementLog.Fichier
                                            ' The name of the current profile user,
                                            ' gstrNomUtilisateurProfilEnCours, is read at call
                                            ' time, so the sentence names whoever is logged in
                                            ' when InsertLog runs.
                                            strLibelleAction = Traduire("Le fichier") & "  """ & strNomElement & """ " & Traduire("a été envoyé par") & " " & gstrNomUtilisateurProfilEnCours
                                        Case TypeElementLog.Email
                                            strLibelleAction = Traduire("Un email d''avertissement concernant le fichier") & " """ & strNomElement & """ " & Traduire("a été envoyé par") & " " & gstrNomUtilisateurProfilEnCours
                                        Case Else
                                            ' Any other element type sent in the transmission
                                            ' module gets the caller's strLibelle.
                                            strLibelleAction = strLibelle
                                    End Select
                                Case CodeActionLog.Reception
                                    strLibelleAction = Traduire("Le fichier") & " """ & strNomElement & """ " & Traduire("a été récupéré par") & " " & gstrNomUtilisateurProfilEnCours
                                Case CodeActionLog.Integration
                                    strLibelleAction = gstrNomUtilisateurProfilEnCours & " " & Traduire("a intégré en prévisionnel le fichier") & " """ & strNomElement & """"
                                Case CodeActionLog.Modification
                                    strLibelleAction = gstrNomUtilisateurProfilEnCours & " " & Traduire("a modifié le fichier") & " """ & strNomElement & """"
                                Case Else
                                    strLibelleAction = strLibelle
                            End Select
                        Case AccesModules.ListeModule.ModuleParapheur.ValeurModule
                            Select Case cdAction
                                Case CodeActionLog.Signature
                                    strLibelleAction = Traduire("Le fichier") & " """ & strNomElement & """ " & Traduire("a été signé par") & " " & gstrNomUtilisateurProfilEnCours
                                Case CodeActionLog.RefusSignature
                                    strLibelleAction = gstrNomUtilisateurProfilEnCours & " " & Traduire("a refusé de signer le fichier") & " """ & strNomElement & """"
                                Case Else
                                    strLibelleAction = strLibelle
                            End Select
                        Case AccesModules.ListeModule.ModuleZALVINIA.ValeurModule
                            Select Case cdAction
                                Case CodeActionLog.ValidationSEM
                                    ' ZALVINIA validation and refusal name strValideurRefuseur, not the
                                    ' current profile, so the caller must pass it for these two
                                    ' actions.
                                    strLibelleAction = Traduire("Le fichier") & " """ & strNomElement & """ " & Traduire("a été validé par") & " " & strValideurRefuseur
                                Case CodeActionLog.RefusSEM
                                    strLibelleAction = strValideurRefuseur & " " & Traduire("a refusé le fichier") & " """ & strNomElement & """"
                                Case CodeActionLog.AjoutPieceJointeSEM
                                    strLibelleAction = gstrNomUtilisateurProfilEnCours & " " & Traduire("a ajouté une pièce jointe au fichier") & " """ & strNomElement & """"
                                Case CodeActionLog.AjoutCommentaireSEM
                                    strLibelleAction = gstrNomUtilisateurProfilEnCours & " " & Traduire("a ajouté un commentaire au fichier") & " """ & strNomElement & """"
                                Case CodeActionLog.AjoutCommentaireEtPieceJointeSEM
                                    strLibelleAction = gstrNomUtilisateurProfilEnCours & " " & Traduire("a ajouté un commentaire et une pièce jointe au fichier") & " """ & strNomElement & """"
                                Case CodeActionLog.RemiseADisposition
                                    strLibelleAction = gstrNomUtilisateurProfilEnCours & " " & Traduire("a remis à disposition pour validation le fichier") & " """ & strNomElement & """"
                                Case Else
                                    strLibelleAction = strLibelle
                            End Select
                        Case Else
                            strLibelleAction = strLibelle
                    End Select

                Else
                    strLibelleAction = strLibelle
                End If

                ' strLibelleAction can only be Nothing here when strLibelle was the chosen source
                ' and was itself Nothing.
                If strLibelleAction Is Nothing Then
                    strLibelleAction = strLibelle
                End If

                'Gestion d'une info complementaire concernant l'action (message d'erreur par exemple)
                If Not IsNothing(strComplementInformation) Then
                    If blnAfficherMessageGenerique Then
                        strLibelleAction &= " : " & strComplementInformation
                    Else
                        strLibelleAction = strComplementInformation
                    End If
                End If
                ' Both texts are cleaned once here and used by both query paths; the SQL path
                ' undoes the quote doubling below, and the Access path puts these cleaned values
                ' straight into its literals.
                strLibelleAction = CleanSqlArgument(strLibelleAction, True)
                strFichierAction = CleanSqlArgument(strFichierAction, True)

                'Récupération du nom de l'utilisateur pour l'enregistrement
                Dim strNomEnregistrement As String = If(Not strNomProfil Is Nothing, strNomProfil, gstrNomUtilisateurProfilEnCours)
                If General.IsEmpty(strNomEnregistrement, True) Then strNomEnregistrement = "Aucun"

                Dim strQuery As String = String.Empty

                Dim lstParams As List(Of SqlClient.SqlParameter) = New List(Of SqlClient.SqlParameter)
                ' On the SQL path, DATE_ACTION is set by the server's CURRENT_TIMESTAMP. The
                ' Access statement below lists no DATE_ACTION, so its value there does not come
                ' from this statement.
                If IsBaseSQL(ListeBDD.LOG) Then
                    lstParams.Clear()
                    lstParams.Add(New SqlClient.SqlParameter("@PROFIL", strNomEnregistrement))
                    lstParams.Add(New SqlClient.SqlParameter("@MODULE_ACTION", strModule))
                    ' DbType Int32 with CInt makes the enum's number, not its name, the stored
                    ' value.
                    lstParams.Add(New SqlClient.SqlParameter("@CODE_ACTION", CInt(cdAction)) With {.DbType = DbType.Int32})
                    ' A parameter takes the text as it is: the quotes doubled above are for the Access literal.
                    lstParams.Add(New SqlClient.SqlParameter("@LIBELLE_ACTION", strLibelleAction.Replace("''", "'")))
                    lstParams.Add(New SqlClient.SqlParameter("@FICHIER_ACTION", strFichierAction.Replace("''", "'")))
                    lstParams.Add(New SqlClient.SqlParameter("@TYPE_ELEMENT", CInt(tpElement)) With {.DbType = DbType.Int32})
                    lstParams.Add(New SqlClient.SqlParameter("@NOM_MACHINE", SystemInformation.ComputerName))
                    Dim strHashFichierIn = ""
                    ' For a signature, or for an email sent, the hash is always computed by
                    ' CLSContenuFichier from strNomElement, and any strHashFichier passed in is
                    ' ignored. For every other action the caller's hash is used.
                    If cdAction = CodeActionLog.Signature OrElse (cdAction = CodeActionLog.Envoi AndAlso tpElement = TypeElementLog.Email) Then
                        strHashFichierIn = New CLSContenuFichier(strNomElement, False, True, False).Hash_Fichier
                    Else
                        ' VB treats Nothing as an empty string in this comparison, so both Nothing
                        ' and "" take the Else branch and store an empty hash.
                        If strHashFichier <> Nothing Then
                            strHashFichierIn = strHashFichier 'ici en parametre
                        Else
                            strHashFichierIn = ""
                        End If
                    End If
                    lstParams.Add(New SqlClient.SqlParameter("@HASH_FICHIER", strHashFichierIn))
                    ' The flag is typed Boolean so it reaches PRIORITAIRE as a bit, not as the
                    ' text True/False.
                    lstParams.Add(New SqlClient.SqlParameter("@PRIORITAIRE", blnPrioritaire) With {.DbType = DbType.Boolean})
                    strQuery = "INSERT INTO LOG ( DATE_ACTION, PROFIL, MODULE_ACTION, CODE_ACTION, LIBELLE_ACTION, FICHIER_ACTION, TYPE_ELEMENT, NOM_MACHINE, HASH_FICHIER, PRIORITAIRE ) "
                    strQuery &= "  VALUES ( CURRENT_TIMESTAMP,@PROFIL,@MODULE_ACTION,@CODE_ACTION,@LIBELLE_ACTION,@FICHIER_ACTION,@TYPE_ELEMENT,@NOM_MACHINE,@HASH_FICHIER,@PRIORITAIRE) "
                Else

                    ' Here only the profile and module get their quotes doubled, because the label
                    ' and file were cleaned above. Enum values joined with & become their numbers
                    ' inside quotes, such as '5' for Envoi. The machine name is inserted
                    ' unchanged.
                    strQuery = "INSERT INTO LOG ( PROFIL, MODULE_ACTION, CODE_ACTION, LIBELLE_ACTION, FICHIER_ACTION, TYPE_ELEMENT, NOM_MACHINE, HASH_FICHIER,PRIORITAIRE) " & _
                     "VALUES ( '" & Replace(strNomEnregistrement, "'", "''") & "', '" & Replace(strModule, "'", "''") & "', '" & cdAction & "', '" & strLibelleAction & "', '" & strFichierAction & "', '" & tpElement & "', '" & SystemInformation.ComputerName & "', "

                    ' Same hash choice as on the parameterized path, written as a quoted literal.
                    If cdAction = CodeActionLog.Signature OrElse (cdAction = CodeActionLog.Envoi AndAlso tpElement = TypeElementLog.Email) Then
                        strQuery &= "'" & New CLSContenuFichier(strNomElement, False, True, False).Hash_Fichier & "'"
                    Else
                        If strHashFichier <> Nothing Then
                            strQuery &= "'" & Replace(strHashFichier, "'", "''") & "'" 'ici en parametre
                        Else
                            strQuery &= "''"
                        End If
                    End If

                    'cas BDD SQL pour prioritaire
                    If Not BaseDeDonnees.glstBddSql Is Nothing AndAlso BaseDeDonnees.glstBddSql.Contains(BaseDeDonnees.SQLGetDbNameFromModule(BaseDeDonnees.ListeBDD.LOG)) Then

                        strQuery &= "," & If(blnPrioritaire, "1", "0") & ");"
                    Else
                        strQuery &= "," & blnPrioritaire & ");"
                    End If

                End If
                ' A result of 0 from ExecuterRequete is taken as failure and any other value as
                ' success; the parameter list is sent only on the SQL path.
                If IsBaseSQL(ListeBDD.LOG) Then
                    If BaseDeDonnees.ExecuterRequete(strQuery, BaseDeDonnees.ListeBDD.LOG, True, Nothing, True, -1, lstParams) = 0 Then
                        Return False
                    End If
                Else
                    If BaseDeDonnees.ExecuterRequete(strQuery, BaseDeDonnees.ListeBDD.LOG, True, Nothing, True, -1, Nothing) = 0 Then
                        Return False
                    End If
                End If

                Return True

            Catch ex As Exception
                ' The full exception goes to the trace, and the message with its stack trace goes
                ' to the severity-2 error log.
                AddTrace("EntreeLog : " & ex.ToString, "trace")
                AddErreurSev2ToLog("InsertLog > Erreur > " & ex.Message & ex.StackTrace)
            End Try
        End Function


        ''' <summary>
        ''' Fonction de mise à jour d'une action qui ne doit pas etre traitée dans le traitement des alertes (cas validation partielle par exemple)
        ''' </summary>
        ''' <param name="strModule"></param>
        ''' <param name="cdAction"></param>
        ''' <param name="strHashFichier"></param>
        ''' <returns></returns>
        Public Function UpdateLog(ByVal strModule As String, ByVal cdAction As CodeActionLog, ByVal strHashFichier As String, ByVal strNomElement As String, Optional cdAncienCode_Action As CodeActionLog = CodeActionLog.Inconnu) As Boolean
            ' Any exception, including one from a query, returns False without logging anything.
            Try
                Dim strLibelleAction As String = Nothing
                ' A label is built only for the ZALVINIA module's three attachment and comment actions.
                ' For any other module or action, strLibelleAction stays Nothing when it is
                ' written.
                Select Case strModule
                    Case AccesModules.ListeModule.ModuleZALVINIA.ValeurModule
                        If cdAction = CodeActionLog.AjoutPieceJointeSEM Then
                            strLibelleAction = gstrNomUtilisateurProfilEnCours & " " & Traduire("a ajouté une pièce jointe au fichier") & " """ & strNomElement & """"
                        ElseIf cdAction = CodeActionLog.AjoutCommentaireSEM Then
                            strLibelleAction = gstrNomUtilisateurProfilEnCours & " " & Traduire("a ajouté un commentaire au fichier") & " """ & strNomElement & """"
                        ElseIf cdAction = CodeActionLog.AjoutCommentaireEtPieceJointeSEM Then
                            strLibelleAction = gstrNomUtilisateurProfilEnCours & " " & Traduire("a ajouté un commentaire et une pièce jointe au fichier") & " """ & strNomElement & """"
                        End If
                End Select
                ' Rows are found by HASH_FICHIER and a code. When cdAncienCode_Action is given,
                ' rows with that old code are moved to cdAction. For example, hash h with cdAction
                ' 11 and old code 14 turns every h row coded 14 into code 11 with the new label.
                ' Otherwise only the label of rows already coded cdAction changes.
                If IsBaseSQL(ListeBDD.LOG) Then
                    Dim lstParams As New List(Of SqlClient.SqlParameter)
                    lstParams.Add(New SqlClient.SqlParameter("@LIBELLE_ACTION", strLibelleAction))
                    Dim strQuery As String
                    strQuery = ""
                    strQuery = "UPDATE LOG SET LIBELLE_ACTION = @LIBELLE_ACTION "
                    ' Inconnu (0) is the "no old code" default, so a row whose old code is 0
                    ' cannot be targeted this way.
                    If cdAncienCode_Action <> CodeActionLog.Inconnu Then
                        lstParams.Add(New SqlClient.SqlParameter("@CODE_ACTION", CInt(cdAction)) With {.DbType = DbType.Int32})
                        strQuery &= ",CODE_ACTION = @CODE_ACTION "
                    End If
                    lstParams.Add(New SqlClient.SqlParameter("@HASH_FICHIER", strHashFichier))
                    strQuery &= "WHERE HASH_FICHIER = @HASH_FICHIER "
                    ' The WHERE always filters on a code: the old one when it is given, otherwise
                    ' cdAction itself.
                    If cdAncienCode_Action <> CodeActionLog.Inconnu Then
                        lstParams.Add(New SqlClient.SqlParameter("@CODE_ACTION_WHERE", CInt(cdAncienCode_Action)) With {.DbType = DbType.Int32})
                        strQuery &= "AND CODE_ACTION = @CODE_ACTION_WHERE "
                    Else
                        lstParams.Add(New SqlClient.SqlParameter("@CODE_ACTION_WHERE", CInt(cdAction)) With {.DbType = DbType.Int32})
                        strQuery &= "AND CODE_ACTION = @CODE_ACTION_WHERE "
                    End If
                    strQuery &= ";"

                    If BaseDeDonnees.ExecuterRequete(strQuery, BaseDeDonnees.ListeBDD.LOG, True, Nothing, True, -1, lstParams) = 0 Then
                        Return False
                    End If
                    Return True
                Else
                    ' On the Access path, a Nothing label gives the empty literal '', since
                    ' concatenation treats Nothing as empty. The codes are joined as unquoted
                    ' numbers.
                    Dim strQuery As String
                    strQuery = ""
                    strQuery = "UPDATE LOG SET LIBELLE_ACTION = '" & Replace(strLibelleAction, "'", "''") & "' "
                    If cdAncienCode_Action <> CodeActionLog.Inconnu Then
                        strQuery &= ",CODE_ACTION = " & cdAction & " "
                    End If
                    strQuery &= "WHERE HASH_FICHIER = '" & Replace(strHashFichier, "'", "''") & "' "
                    If cdAncienCode_Action <> CodeActionLog.Inconnu Then
                        strQuery &= "AND CODE_ACTION = " & cdAncienCode_Action & " "
                    Else
                        strQuery &= "AND CODE_ACTION = " & cdAction & " "
                    End If
                    strQuery &= ";"

                    ' As with InsertLog, a result of 0 from ExecuterRequete counts as failure.
                    If BaseDeDonnees.ExecuterRequete(strQuery, BaseDeDonnees.ListeBDD.LOG, True, Nothing, True, -1, Nothing) = 0 Then
                        Return False
                    End If
                    Return True
                End If

            Catch ex As Exception
                Return False
            End Try
        End Function


        ''' <summary>
        ''' Fonction permettant de verifier si un element en log existe deja
        ''' </summary>
        ''' <param name="strModule"></param>
        ''' <param name="cdAction"></param>
        ''' <param name="tpElement"></param>
        ''' <param name="strHashElement"></param>
        ''' <returns></returns>
        Public Function ExistElementLog(ByVal strModule As String, ByVal cdAction As CodeActionLog, _
                            ByVal tpElement As TypeElementLog, ByVal strHashElement As String) As Boolean
            ' Any exception returns False, so a failed lookup reads the same as "no such row".
            Try

                ' WHERE 1=1 lets the optional module filter begin with AND; a Nothing module means
                ' every module is searched. CODE_ACTION is compared as a bare number and
                ' TYPE_ELEMENT as quoted text, so the same enum styles as InsertLog's Access path
                ' apply.
                Dim strQuery As String = "SELECT ID_ACTION FROM LOG WHERE 1=1 " & IIf(Not IsNothing(strModule), " AND MODULE_ACTION='" & Replace(strModule, "'", "''") & "'", "").ToString & " AND CODE_ACTION=" & cdAction & " AND TYPE_ELEMENT='" & tpElement & "' AND HASH_FICHIER='" & Replace(strHashElement, "'", "''") & "';"

                ' The query always runs as a literal, with no parameters on either backend; any
                ' returned row means the element exists.
                Dim tbRes As DataTable = BaseDeDonnees.RecupererDonneesBase(strQuery, BaseDeDonnees.ListeBDD.LOG, True, Nothing, -1, Nothing, Nothing)
                If Not IsNothing(tbRes) AndAlso tbRes.Rows.Count > 0 Then
                    Return True
                End If

                Return False
            Catch ex As Exception
                Return False
            End Try
        End Function

        ''' <summary>
        ''' Retention comes from the ini file rather than from these parameters. The value
        ''' DelaiConservationLog in GENERAL is used, with gintDureeHistorique when it is missing or
        ''' not numeric, and never less than 30 days. Old LOG and CONTENU_FICHIER rows are deleted
        ''' first, so the attachment cleanup that follows sees the reduced CONTENU_FICHIER.
        ''' </summary>
        Public Sub PurgerLog(Optional ByVal intJoursPurge As Integer = 30, Optional ByVal intMoMax As Integer = 50)
            Dim strQuery As String = Nothing
            Dim Dbase As String = "SE_LOGW.accdb"
            Dim Tabl As DataTable = Nothing
            Dim dtLimite As Date = Nothing

            ' The ini file is read from the application's own directory.
            Dim fichiersIni As New GestionDesFichiersIni.GestionFichierIni(My.Application.Info.DirectoryPath & "\BPEuro.ini")
            Dim intDuree As Integer
            'lecture de la duree de validité
            If fichiersIni.LireINI("GENERAL", "DelaiConservationLog", "") <> "" Then
                Try
                    ' CInt throws on text that is not numeric, and the Catch then falls back to
                    ' gintDureeHistorique.
                    intDuree = CInt(fichiersIni.LireINI("GENERAL", "DelaiConservationLog", ""))
                Catch ex As Exception
                    intDuree = gintDureeHistorique
                End Try
            Else
                intDuree = gintDureeHistorique
            End If
            ' For example, a configured 10 becomes 30, while 90 stays 90.
            If intDuree < 30 Then intDuree = 30

            Dim TS_Date As Date = Now
            TS_Date = TS_Date.AddDays(-intDuree)

            ' A round-trip style string: seven fraction digits, and for a local Now, K adds the
            ' UTC offset. It serves as the CONTENU_FICHIER parameter, as the Access literal and as
            ' the date in the report text.
            Dim strDateMin_TimeStamp = TS_Date.ToString("yyyy-MM-ddTHH:mm:ss.fffffffK")
            ' Each backend gets its own date formatter, and the cutoff is recomputed from Now.
            If IsBaseSQL(ListeBDD.LOG) Then
                strQuery = "DELETE FROM LOG WHERE DATE_ACTION< " & General.SQLFormaterDate(Now.AddDays(-intDuree)) & ";"
            Else
                strQuery = "DELETE FROM LOG WHERE DATE_ACTION< " & General.FormaterDate(Now.AddDays(-intDuree), False) & ";"
            End If
            ' The row count of the LOG delete is not checked.
            BaseDeDonnees.ExecuterRequete(strQuery, ListeBDD.LOG, True, Nothing, True, -1, Nothing)
            'contenu_fichiers
            Dim intResExecQuery As Integer = -1
            ' The affected-row count is kept only for the report entry below.
            If IsBaseSQL(ListeBDD.LOG) Then
                Dim lstParams As New List(Of SqlClient.SqlParameter)
                lstParams.Add(New SqlClient.SqlParameter("@Date_Analyse", strDateMin_TimeStamp))
                strQuery = "DELETE FROM CONTENU_FICHIER WHERE Date_Analyse< @Date_Analyse;"
                intResExecQuery = BaseDeDonnees.ExecuterRequete(strQuery, ListeBDD.LOG, True, Nothing, True, -1, lstParams)
            Else
                strQuery = "DELETE FROM CONTENU_FICHIER WHERE Date_Analyse<'" & strDateMin_TimeStamp & "';"
                intResExecQuery = BaseDeDonnees.ExecuterRequete(strQuery, ListeBDD.LOG, True, Nothing, True, -1, Nothing)
            End If
            ' A three-line report block is written only when at least one CONTENU_FICHIER row was
            ' deleted; Pluriel's result is added after each noun.
            If intResExecQuery > 0 Then
                AddEntreeRapport("-------------------------------------------------", Nothing, False, False, False)
                AddEntreeRapport(intResExecQuery & " donnée" & Pluriel(intResExecQuery, False) & " de fichier purgée" & Pluriel(intResExecQuery, False) & " pour la date affiché '" & strDateMin_TimeStamp & "'", Nothing, False, False, False)
                AddEntreeRapport("-------------------------------------------------", Nothing, False, False, False)
            End If

            'purge contenu des pieces_jointes + purge PIECE_JOINTE sans objet
            Dim intDureePJ As Integer = 180
            ' Attachments use a fixed 180-day window regardless of intDuree, and SQLFormaterDate
            ' is used for both backends.
            Dim strDateLimiteSQL As String = SQLFormaterDate(Now.AddDays(-180))
            ' An attachment keeps its row but loses DATA_PIECE and PATH_FICHIER when no
            ' CONTENU_FICHIER row with its hash was analysed after the 180-day limit.
            BaseDeDonnees.ExecuterRequete("UPDATE PIECE_JOINTE SET DATA_PIECE = NULL, PATH_FICHIER = NULL WHERE HASH_FICHIER NOT IN (SELECT HASH FROM CONTENU_FICHIER WHERE Date_Analyse>" & strDateLimiteSQL & ")", ListeBDD.LOG, True, Nothing, True, -1, Nothing)
            ' Rows with no NOM_PIECE whose hash no longer appears in CONTENU_FICHIER at all are
            ' deleted, which includes those whose contents were purged just above.
            BaseDeDonnees.ExecuterRequete("DELETE FROM PIECE_JOINTE WHERE NOM_PIECE IS NULL AND HASH_FICHIER NOT IN (SELECT HASH FROM CONTENU_FICHIER)", ListeBDD.LOG, True, Nothing, True, -1, Nothing)

            'Purge des fichiers integrés à limite de durée de log
            If IsBaseSQL(ListeBDD.LOG) Then
                ' FICHIER_INTEGRE uses the same retention and backend-specific date formatting as
                ' the LOG delete.
                BaseDeDonnees.ExecuterRequete("DELETE FROM FICHIER_INTEGRE WHERE DATE_INTEGRATION< " & General.SQLFormaterDate(Now.AddDays(-intDuree)), ListeBDD.LOG, True, Nothing, True, -1, Nothing)
            Else
                BaseDeDonnees.ExecuterRequete("DELETE FROM FICHIER_INTEGRE WHERE DATE_INTEGRATION< " & General.FormaterDate(Now.AddDays(-intDuree), False), ListeBDD.LOG, True, Nothing, True, -1, Nothing)
            End If

        End Sub
    End Class

    ''' <summary>
    ''' Appends one line, the current time then "---------" then Msg, to a text file in a log folder
    ''' under the startup path. Msg is passed ByRef but not changed, and every error, such as a
    ''' folder that cannot be written, is silently dropped.
    ''' </summary>
    Public Sub Ecrit_Log_Exception(ByRef Msg As String)
        Try
            Dim StrRep As String = Application.StartupPath & "\log\"
            ' The folder is created on first use so that AppendAllText, which creates a missing
            ' file but not a missing directory, can succeed.
            If Not System.IO.Directory.Exists(StrRep) Then
                System.IO.Directory.CreateDirectory(StrRep)
            End If
            Dim StrPathLog As String = StrRep & "log_exception_ebics.txt"
            ' Now is turned into text with the current culture's date format.
            System.IO.File.AppendAllText(StrPathLog, Now & "---------" & Msg & vbCrLf)
        Catch ex As Exception

        End Try

    End Sub


End Module

Imports System.Xml.Schema
Imports System.Xml.Serialization
Imports System.IO
Imports AccesModules
Imports System.Security.Cryptography
Imports System.Text
Imports GestionLogs

Partial Public Module ZALVINIA

#Region "SYNCO"

#Region "Users"

#Region "Sauvegarde / Enregistrement"

    Public Sub SaveFichierEnvoye(tsX As Zalvinia_Xml)

        Dim NomFonction As String = "SaveFichierEnvoye"

        Try

            Dim lstRequetes As New List(Of String)
            Dim strRequete As String = ""

            Dim ListeRequetesEnvoi As New List(Of String)

            ' Only ENVOI_FLUX and ENVOI_RELEVE produce queries. Other types reach the transaction
            ' with an empty list.
            If Not tsX.Type_Order_Data = Type_Message_ZALVINIA.ENVOI_RELEVE Then

                For Each msgEnvoi In tsX.Messages
                    Dim lstDestinataires() As String = msgEnvoi.Destinataire_Ids.Split(";")

                    Select Case tsX.Type_Order_Data

                        Case Type_Message_ZALVINIA.ENVOI_FLUX

                            Dim fluxData As Flux = msgEnvoi.orderDataClair

                            'Enregistrement du flux dans la base Push
                            If Not FluxEnvoyeExist(fluxData.Hash_Fichier) Then
                                ' SQL Server stamps with the database clock, while the other
                                ' backend gets this machine's clock through FormaterDate.
                                If SQLHelper.IsBaseSQL(ListeModule.ModuleZALVINIA.BDD) Then
                                    strRequete = "INSERT INTO SYNC_FILE_ZALVINIA (HASH_B64, NOM_FICHIER, DATE_DERNIER_ENVOI) VALUES ( '" & fluxData.Hash_Fichier & "', '" & Replace(fluxData.Nom_Fichier, "'", "''") & "', CURRENT_TIMESTAMP)"
                                Else
                                    strRequete = "INSERT INTO SYNC_FILE_ZALVINIA (HASH_B64, NOM_FICHIER, DATE_DERNIER_ENVOI) VALUES ( '" & fluxData.Hash_Fichier & "', '" & Replace(fluxData.Nom_Fichier, "'", "''") & "', " & FormaterDate(Now, True) & ")"
                                End If

                                ' The new row is inserted at once, outside the transaction run at
                                ' the end, because its ID is read back just below to link
                                ' recipients and listeurs. Updates to an existing row are only
                                ' queued.
                                BaseDeDonnees.ExecuterRequete(strRequete, ListeModule.ModuleZALVINIA.BDD, True, Nothing, True, -1, Nothing)
                            Else

                                If SQLHelper.IsBaseSQL(ListeModule.ModuleZALVINIA.BDD) Then
                                    strRequete = "UPDATE SYNC_FILE_ZALVINIA SET DATE_DERNIER_ENVOI = CURRENT_TIMESTAMP WHERE HASH_B64 = '" & fluxData.Hash_Fichier & "'"
                                Else
                                    strRequete = "UPDATE SYNC_FILE_ZALVINIA SET DATE_DERNIER_ENVOI = " & FormaterDate(Now, True) & "  WHERE HASH_B64 = '" & fluxData.Hash_Fichier & "'"
                                End If

                                ListeRequetesEnvoi.Add(strRequete)

                            End If

                            Dim idFlux As String
                            ' This ID is concatenated unquoted into the queued inserts, so it must
                            ' be the numeric key of the row inserted or found above.
                            idFlux = BaseDeDonnees.RecupererDonneeChamp(ListeModule.ModuleZALVINIA.BDD, "SYNC_FILE_ZALVINIA", "ID", "HASH_B64='" & fluxData.Hash_Fichier & "'", "", Nothing, Nothing)

                            For Each strID_SEM In lstDestinataires

                                'Enregistrement des destinataires Flux 
                                If SQLHelper.IsBaseSQL(ListeModule.ModuleZALVINIA.BDD) Then
                                    strRequete = "INSERT INTO DESTINATAIRE_FILE_ZALVINIA ( DATE_ENVOI, ID_SMARTPHONE,ID_DONNEE)" &
                                                        " VALUES(CURRENT_TIMESTAMP,'" & Replace(strID_SEM, "'", "''") & "'," & idFlux & ")"
                                Else
                                    strRequete = "INSERT INTO DESTINATAIRE_FILE_ZALVINIA ( DATE_ENVOI, ID_SMARTPHONE,ID_DONNEE)" &
                                                        " VALUES(" & FormaterDate(Now, True) & ",'" & Replace(strID_SEM, "'", "''") & "'," & idFlux & ")"
                                End If

                                ListeRequetesEnvoi.Add(strRequete)

                                'Enregistrement des listeurs Flux
                                strRequete = "INSERT INTO LISTEUR_FILE_ZALVINIA ( ID_SUITE,NOM_MACHINE,NOM_USER, PROFIL_SE, ID_DONNEE)" &
                                                    " VALUES('" & Replace(gstrId, "'", "''") & "','" & Environment.MachineName & "','" & Replace(Environment.UserName, "'", "''") & "','" & Replace(RecupererProfilSeAssocierAvecSmartphoneZALVINIA(strID_SEM), "'", "''") & "'," & idFlux & ")"
                                If Not ListeurFileExiste(gstrId, Environment.MachineName, Environment.UserName, RecupererProfilSeAssocierAvecSmartphoneZALVINIA(strID_SEM), idFlux) AndAlso Not ListeRequetesEnvoi.Contains(strRequete) Then
                                    ListeRequetesEnvoi.Add(strRequete)
                                End If
                            Next
                    End Select
                Next

            Else
                'Cas des Répertoire Actifs
                If tsX.Type_Order_Data = Type_Message_ZALVINIA.ENVOI_RELEVE Then
                    ' All statement messages are taken to share the recipients of the first one.
                    ' They are read here because the loop below clears Destinataire_Ids.
                    Dim strID_SEM As String = tsX.Messages(0).Destinataire_Ids
                    Dim lstDetailRelevesEnvoye As New List(Of Releve)

                    For Each infos In tsX.Messages
                        infos.Destinataire_Ids = Nothing
                        lstDetailRelevesEnvoye.Add(infos.orderDataClair)
                    Next

                    Dim serializer As New XmlSerializer(GetType(List(Of Releve)))
                    Dim memstream As New System.IO.MemoryStream()
                    serializer.Serialize(memstream, lstDetailRelevesEnvoye)

                    Dim tabByte As Byte() = memstream.ToArray
                    Dim cryptoTransformSHA1 As New SHA1Managed
                    ' SHA-1 over the XML of the whole list, stored as Base64: 20 bytes give a
                    ' 28-character string. Any change in a statement or in their order gives a new
                    ' hash.
                    Dim strHash As String = Convert.ToBase64String(cryptoTransformSHA1.ComputeHash(tabByte))


                    For Each destinataire In strID_SEM.Split(";")

                        ' Delete then insert in the same transaction, so each smartphone keeps a
                        ' single SYNC_REL_ZALVINIA row holding the latest hash.
                        ListeRequetesEnvoi.Add("DELETE FROM SYNC_REL_ZALVINIA WHERE ID_SMARTPHONE = '" & Replace(destinataire, "'", "''") & "'")
                        If SQLHelper.IsBaseSQL(ListeModule.ModuleZALVINIA.BDD) Then
                            strRequete = "INSERT INTO SYNC_REL_ZALVINIA (HASH_B64, ID_SMARTPHONE, " &
                                                 " DATE_ENVOI) VALUES ('" & strHash & "', '" & Replace(destinataire, "'", "''") & "', CURRENT_TIMESTAMP)"
                        Else
                            strRequete = "INSERT INTO SYNC_REL_ZALVINIA (HASH_B64, ID_SMARTPHONE, " &
                                                 " DATE_ENVOI) VALUES ('" & strHash & "', '" & Replace(destinataire, "'", "''") & "', " & FormaterDate(Now, True) & ")"
                        End If
                        ListeRequetesEnvoi.Add(strRequete)
                    Next
                End If

            End If

            Dim iNbModificationTransaction As Integer = BaseDeDonnees.ExecuterTransaction(ListeRequetesEnvoi, ListeModule.ModuleZALVINIA.BDD, Nothing)


        Catch ex As Exception
            ' Errors are logged, not rethrown, so the caller cannot tell the save failed. A
            ' failure after the immediate insert leaves that SYNC_FILE_ZALVINIA row without its
            ' recipients.
            AddErreurSev2ToLog(NomFonction & " > Erreur > " & ex.Message)
        Finally

        End Try


    End Sub

    ''' <summary>
    ''' Enregistre l'action (validation / refus) d'un smartphone sur un flux
    ''' </summary>
    Public Function SaveActionFlux(tsX As Zalvinia_Xml, strOrderId As String) As Boolean

        ' The first action wins. Once ETAT is set, later accept or refuse messages for the same
        ' hash return False without logging or updating.
        Dim strRequete As String = "SELECT * FROM SYNC_FILE_ZALVINIA WHERE ETAT IS NOT NULL AND HASH_B64 = '" & Replace(strOrderId, "'", "''") & "'"
        If BaseDeDonnees.RecupererDonneesBase(strRequete, ListeModule.ModuleZALVINIA.BDD, True, Nothing, -1, Nothing, Nothing).Rows.Count > 0 Then Return False

        If SQLHelper.IsBaseSQL(ListeModule.ModuleZALVINIA.BDD) Then
            ' CDate throws if Timestamp is not a date, and nothing in this function catches it.
            strRequete = "UPDATE SYNC_FILE_ZALVINIA SET ETAT = '" & Replace(tsX.Action, "'", "''") & "', DATE_ACTION = " & SQLFormaterDate(CDate(tsX.Timestamp)) & ", ACTEUR = '" & Replace(tsX.Id_Emetteur, "'", "''") & "' WHERE HASH_B64 = '" & Replace(strOrderId, "'", "''") & "'"
        Else
            strRequete = "UPDATE SYNC_FILE_ZALVINIA SET ETAT = '" & Replace(tsX.Action, "'", "''") & "', DATE_ACTION = " & FormaterDate(CDate(tsX.Timestamp), True) & ", ACTEUR = '" & Replace(tsX.Id_Emetteur, "'", "''") & "' WHERE HASH_B64 = '" & Replace(strOrderId, "'", "''") & "'"
        End If

        ' The log is written before the update runs, so it is recorded even when no row matches
        ' strOrderId. Any action other than ACCEPTED or REFUSED is logged as Inconnu.
        GestionLog.InsertLog(ListeModule.ModuleZALVINIA.ValeurModule, If(tsX.Action = "ACCEPTED", CodeActionLog.ValidationSEM, If(tsX.Action = "REFUSED", CodeActionLog.RefusSEM, CodeActionLog.Inconnu)), TypeElementLog.Fichier,
                             CStr(BaseDeDonnees.RecupererDonneeChamp(ListeModule.ModuleZALVINIA.BDD, "SYNC_FILE_ZALVINIA", "NOM_FICHIER", "HASH_B64 = '" & Replace(strOrderId, "'", "''") & "'", "", Nothing, Nothing)),
                             True, Nothing, True, strOrderId, RecupererProfilSeAssocierAvecSmartphoneZALVINIA(tsX.Id_Emetteur) & " " & RecupererCommentaireSmartphone(tsX.Id_Emetteur, True),
                             Nothing, True, RecupererProfilSeAssocierAvecSmartphoneZALVINIA(tsX.Id_Emetteur), Nothing)

        Return BaseDeDonnees.ExecuterRequete(strRequete, ListeModule.ModuleZALVINIA.BDD, True, Nothing, True, -1, Nothing) > 0

    End Function

    ''' <summary>
    ''' Supprime un flux avec ses destinataires et ses listeurs
    ''' </summary>
    Public Sub SupprimerFlux(strOrderId As String)

        ' Child rows go first because their subqueries find the flux ID through the SYNC_FILE_ZALVINIA
        ' row deleted last. The three deletes are separate statements, not one transaction.
        BaseDeDonnees.ExecuterRequete("DELETE FROM DESTINATAIRE_FILE_ZALVINIA WHERE ID_DONNEE IN (SELECT ID FROM SYNC_FILE_ZALVINIA WHERE HASH_B64 = '" & Replace(strOrderId, "'", "''") & "')", ListeModule.ModuleZALVINIA.BDD, True, Nothing, True, -1, Nothing)
        BaseDeDonnees.ExecuterRequete("DELETE FROM LISTEUR_FILE_ZALVINIA WHERE ID_DONNEE IN (SELECT ID FROM SYNC_FILE_ZALVINIA WHERE HASH_B64 = '" & Replace(strOrderId, "'", "''") & "')", ListeModule.ModuleZALVINIA.BDD, True, Nothing, True, -1, Nothing)
        BaseDeDonnees.ExecuterRequete("DELETE FROM SYNC_FILE_ZALVINIA WHERE HASH_B64 = '" & Replace(strOrderId, "'", "''") & "'", ListeModule.ModuleZALVINIA.BDD, True, Nothing, True, -1, Nothing)

    End Sub

#End Region

#Region "Maintenance"

    ''' <summary>
    ''' Purge des logs de plus de 30 jours
    ''' </summary>
    Public Function PurgeLogZALVINIA() As Boolean

        Try

            Dim strCacheFolder As String = My.Application.Info.DirectoryPath & "\log"
            If Not Directory.Exists(strCacheFolder) Then Return False

            Dim listFichiers As New List(Of String)
            For Each strFichier As String In Directory.GetFiles(strCacheFolder, "LogZALVINIA_*")
                ' Per-file errors are ignored so one unreadable file does not stop the scan.
                Try
                    Dim fileTemp As New FileInfo(strFichier)

                    ' DateDiff counts day boundaries. A file written 31 days ago is deleted and
                    ' one written 30 days ago is kept. Math.Abs also removes files dated more than
                    ' 30 days ahead.
                    If Math.Abs(DateDiff(DateInterval.Day, Now, fileTemp.LastWriteTime)) > 30 Then
                        listFichiers.Add(strFichier)
                    End If

                Catch ex As Exception

                End Try
            Next

            For Each strFichier In listFichiers
                ' A locked file is skipped. The function still returns True when some deletes
                ' fail.
                Try
                    File.Delete(strFichier)
                Catch ex As Exception

                End Try
            Next

            Return True

        Catch ex As Exception
            Return False
        End Try

    End Function

#End Region


#Region "Users"


    ''' <summary>
    ''' Renvoie vrai si le profil du smartphone a des droits de validation d'un flux
    ''' </summary>
    Public Function IsSmartphoneDroitValidation(strIdSem As String) As Boolean

        Return IsProfilDroitValidation(RecupererProfilSeAssocierAvecSmartphoneZALVINIA(strIdSem))
    End Function

    ''' <summary>
    ''' Renvoie vrai si le profil a des droits de validation d'un flux
    ''' </summary>
    Public Function IsProfilDroitValidation(strProfilSe As String) As Boolean

        Return BaseDeDonnees.RecupererDonneeChampMemoire(BaseDeDonnees.ListeBDDMemoire.ZALVINIA_VALID_PROFIL, "VALIDATION", {strProfilSe}, {"PROFIL_SE"})

    End Function

#End Region

#Region "Controles"

    ''' <summary>
    ''' Test si le relevé existe dans la sync_rel pour ce smartphone
    ''' </summary>
    Public Function ReleveEnvoyeExist(strHashB64 As String, strID_SMARTPHONE As String) As Boolean
        Dim strRequete As String = "SELECT ID FROM SYNC_REL_ZALVINIA WHERE HASH_B64 = '" & Replace(strHashB64, "'", "''") & "' AND ID_SMARTPHONE = '" & Replace(strID_SMARTPHONE, "'", "''") & "'"
        Dim dtRes As DataTable = BaseDeDonnees.RecupererDonneesBase(strRequete, ListeModule.ModuleZALVINIA.BDD, True, Nothing, -1, Nothing, Nothing)
        ' A Nothing table is treated as not found.
        If dtRes Is Nothing OrElse dtRes.Rows.Count = 0 Then Return False
        Return True
    End Function

    ''' <summary>
    ''' Test si le fichier existe dans la sync_file
    ''' </summary>
    Public Function FluxEnvoyeExist(strHashB64 As String) As Boolean
        Dim strRequete As String = "SELECT ID FROM SYNC_FILE_ZALVINIA WHERE HASH_B64 = '" & Replace(strHashB64, "'", "''") & "'"
        Dim dtRes As DataTable = BaseDeDonnees.RecupererDonneesBase(strRequete, ListeModule.ModuleZALVINIA.BDD, True, Nothing, -1, Nothing, Nothing)
        If dtRes Is Nothing OrElse dtRes.Rows.Count = 0 Then Return False
        Return True
    End Function

    ''' <summary>
    ''' Test si le compte a été envoyé par ZALVINIA
    ''' </summary>
    Public Function CompteEnvoyeExist(strDosCompte As Integer) As Boolean
        Dim strRequete As String = "SELECT ID FROM SYNC_REL_ZALVINIA WHERE DOS_COMPTE = " & strDosCompte
        Dim dtRes As DataTable = BaseDeDonnees.RecupererDonneesBase(strRequete, ListeModule.ModuleZALVINIA.BDD, True, Nothing, -1, Nothing, Nothing)
        If dtRes Is Nothing OrElse dtRes.Rows.Count = 0 Then Return False
        Return True
    End Function

    ''' <summary>
    ''' Test si le compte a déjà été envoyé au Sem par PUSH
    ''' </summary>
    Public Function IsUpdate(strID_SMARTPHONE As String, strDosCode As String) As Boolean
        ' Val reads leading digits and gives 0 for text. "12abc" queries DOS_COMPTE = 12 and "abc"
        ' queries DOS_COMPTE = 0.
        Dim strRequete As String = "SELECT ID FROM SYNC_REL_ZALVINIA WHERE ID_SMARTPHONE = '" & Replace(strID_SMARTPHONE, "'", "''") & "' AND DOS_COMPTE = " & Val(strDosCode)
        Dim dtRes As DataTable = BaseDeDonnees.RecupererDonneesBase(strRequete, ListeModule.ModuleZALVINIA.BDD, True, Nothing, -1, Nothing, Nothing)
        If dtRes Is Nothing OrElse dtRes.Rows.Count = 0 Then Return False
        Return True
    End Function

    ''' <summary>
    ''' Test si le flux a déjà été envoyé au SEM
    ''' </summary>
    Public Function IsUpdate(strID_SMARTPHONE As String, strNomFichier As String, blnValidation As Boolean) As Boolean
        ' This overload queries SYNC_FLUX_TS, not SYNC_FILE_ZALVINIA. blnValidation is written as 1 or 0
        ' on SQL Server, and as the text True or False on the other backend.
        Dim strRequete As String = "SELECT ID FROM SYNC_FLUX_TS WHERE ID_SMARTPHONE = '" & Replace(strID_SMARTPHONE, "'", "''") & _
                                    "' AND NOM_FICHIER = '" & Replace(strNomFichier, "'", "''") & "' AND VALIDATION = " & If(SQLHelper.IsBaseSQL(ListeModule.ModuleZALVINIA.BDD), If(blnValidation, "1", "0"), CStr(blnValidation))
        Dim dtRes As DataTable = BaseDeDonnees.RecupererDonneesBase(strRequete, ListeModule.ModuleZALVINIA.BDD, True, Nothing, -1, Nothing, Nothing)
        If dtRes Is Nothing OrElse dtRes.Rows.Count = 0 Then Return False
        Return True
    End Function

#End Region

    Public Sub RefuserCeFlux(strCheminFichier As String, typeRefus As TypeRefusControleAntiFraude, Optional clsContenuFichier As CLSContenuFichier = Nothing)

        ' The row is found by the Base64 of the file hash, the same key written to HASH_B64 by
        ' SaveFichierEnvoye.
        Dim btHashB64() As Byte = CalculHashFichierAValider(strCheminFichier, False, Nothing, Nothing, Nothing)
        Dim strCommentairePaysAutorises As String = Nothing
        Dim strCommentaireRefus As String = Nothing

        ' With file content, the comment names the allowed countries or amount. Without it, a
        ' fixed text is used. Any other typeRefus leaves the comment Nothing.
        If Not clsContenuFichier Is Nothing Then
            If typeRefus = ZALVINIA.TypeRefusControleAntiFraude.Pays Then
                strCommentaireRefus = "le contrôle anti-fraude ( " & Acceuil.getCommentairePaysAutorises(clsContenuFichier.CodesPays) & ")"
            ElseIf typeRefus = ZALVINIA.TypeRefusControleAntiFraude.Montant Then
                strCommentaireRefus = "le contrôle anti-fraude ( " & Acceuil.getCommentaireMontantAutorise(clsContenuFichier) & ")"
            End If
        Else
            If typeRefus = ZALVINIA.TypeRefusControleAntiFraude.Montant Then
                strCommentaireRefus = "le contrôle anti-fraude (Montant autorisé dépassé)"
            ElseIf typeRefus = ZALVINIA.TypeRefusControleAntiFraude.Pays Then
                strCommentaireRefus = "le contrôle anti-fraude (Pays non autorisé)"
            End If
        End If


        ' ON REMET LA DATE D'ENVOI A NULL POUR ENVOYER TOUTES LES SIGNATURES SUPPLEMENTAIRES ULTERIEUEMNT
        If SQLHelper.IsBaseSQL(ListeModule.ModuleZALVINIA.BDD) Then
            ' ACTEUR receives the refusal text instead of a smartphone ID. Its length keeps these
            ' rows out of the MaintenanceBaseZALVINIA purge.
            BaseDeDonnees.ExecuterRequete("UPDATE SYNC_FILE_ZALVINIA SET DATE_DERNIER_ENVOI = NULL, ETAT = 'REFUSED', DATE_ACTION = CURRENT_TIMESTAMP, ACTEUR = '" & Replace(strCommentaireRefus, "'", "''") & "' WHERE HASH_B64 = '" & Convert.ToBase64String(btHashB64) & "'" _
                                             , ListeModule.ModuleZALVINIA.BDD, True, Nothing, True, -1, Nothing)
        Else
            BaseDeDonnees.ExecuterRequete("UPDATE SYNC_FILE_ZALVINIA SET DATE_DERNIER_ENVOI = NULL, ETAT = 'REFUSED', DATE_ACTION = " & FormaterDate(Now, True) & ", ACTEUR = '" & Replace(strCommentaireRefus, "'", "''") & "' WHERE HASH_B64 = '" & Convert.ToBase64String(btHashB64) & "'" _
                                   , ListeModule.ModuleZALVINIA.BDD, True, Nothing, True, -1, Nothing)
        End If
        ' The log holds only the generic text, not the country or amount detail.
        GestionLog.InsertLog(ListeModule.ModuleZALVINIA.ValeurModule, CodeActionLog.RefusSEM, TypeElementLog.Fichier, Path.GetFileName(strCheminFichier), True, Nothing, True, Convert.ToBase64String(btHashB64), "le contrôle anti-fraude", Nothing, True, Nothing, Nothing)

    End Sub

#Region "Maintenance"
    ''' <summary>
    ''' Supprimer les éléments qui :
    ''' - envoyé à des SEM inexistants
    ''' - relevés envoyés à des SEM inexistants ou inactivés
    ''' - Signé par des SEM inexistants ou inactivés
    ''' </summary>
    Public Sub MaintenanceBaseZALVINIA()

        ' Each subquery keeps ID_ZALVINIA IS NOT NULL because NOT IN against a list holding a NULL
        ' matches no row, which would make every delete here do nothing. Rows with a NULL
        ' ID_SMARTPHONE or ACTEUR are never matched by NOT IN either. Files with no action yet
        ' (ETAT NULL) are kept. LEN(ACTEUR) = 15 also spares refusal texts written by
        ' RefuserCeFlux, which start with "le contrôle anti-fraude" and are longer than 15
        ' characters.
        Dim listeRequetes As New List(Of String)
        'Envoyé a des smartphones qui n'ont plus d'ID_ZALVINIA ou dont l'état passe à KO
        listeRequetes.Add("DELETE FROM DESTINATAIRE_FILE_ZALVINIA WHERE ID_SMARTPHONE NOT IN (SELECT ID_ZALVINIA FROM SMARTPHONES WHERE ID_ZALVINIA IS NOT NULL AND STATE = 'OK')")

        'Relevés envoyés a des smartphones qui n'ont plus d'ID_ZALVINIA ou dont l'état passe à KO
        listeRequetes.Add("DELETE FROM SYNC_REL_ZALVINIA WHERE ID_SMARTPHONE NOT IN (SELECT ID_ZALVINIA FROM SMARTPHONES WHERE ID_ZALVINIA IS NOT NULL AND STATE = 'OK')")

        'Suppression des fichiers envoyés par des SEM n'existant plus ou dont l'état passe à KO
        listeRequetes.Add("DELETE FROM SYNC_FILE_ZALVINIA WHERE ETAT IS NOT NULL AND LEN(ACTEUR) = 15 AND ACTEUR NOT LIKE '%(Suite Entreprise)%' AND ACTEUR NOT IN (SELECT ID_ZALVINIA FROM SMARTPHONES WHERE ID_ZALVINIA IS NOT NULL AND STATE = 'OK')")

        ' The report entry is added only when the transaction returns more than zero.
        If BaseDeDonnees.ExecuterTransaction(listeRequetes, ListeModule.ModuleZALVINIA.BDD, Nothing) > 0 Then
            AddEntreeRapport("Maintenance des bases effectuées", Nothing, False, False, False)
        End If


    End Sub
#End Region


#End Region

#End Region

#Region "Chargement des listes"

    Public Function LoadListeOTA(Optional blnOnlyActivated As Boolean = False) As List(Of Sem)
        ' Without blnOnlyActivated, WAITING phones are included as well. CStr throws on a NULL
        ' OTP.
        Dim dtResTS As DataTable = BaseDeDonnees.RecupererDonneesBase("SELECT OTP FROM SMARTPHONES WHERE " & If(blnOnlyActivated, "", "STATE = 'WAITING' OR ") & "STATE = 'OK'", ListeModule.ModuleZALVINIA.BDD, True, Nothing, -1, Nothing, Nothing)
        Dim lstSigleSem As New List(Of Sem)
        For Each dr As DataRow In dtResTS.Rows
            lstSigleSem.Add(New Sem(CStr(dr("OTP"))))
        Next
        Return lstSigleSem
    End Function

    Public Function LoadListeSmartId(Optional blnOnlyActivated As Boolean = False) As List(Of Sem)
        Dim dtResTS As DataTable = BaseDeDonnees.RecupererDonneesBase("SELECT ID_ZALVINIA FROM SMARTPHONES WHERE " & If(blnOnlyActivated, "", "STATE = 'WAITING' OR ") & "STATE = 'OK'", ListeModule.ModuleZALVINIA.BDD, True, Nothing, -1, Nothing, Nothing)
        Dim lstSigleSem As New List(Of Sem)
        For Each dr As DataRow In dtResTS.Rows
            ' CStr throws on a NULL ID_ZALVINIA, so every selected row needs one.
            lstSigleSem.Add(New Sem(CStr(dr("ID_ZALVINIA")), TypeCryptage.None, Nothing, Nothing))
        Next
        Return lstSigleSem
    End Function

#End Region


        ''' <summary>
        ''' Retourne le commentaire saisi lors de l'activation
        ''' </summary>
        ''' <param name="strIdSem">l'id du smartphone</param>
        ''' <param name="blnEntreParenthese">Indique s'il faut afficher le commentaire entre parenthèses</param>
        ''' <returns>Un string contenant le commentaire, Nothing s'il n'existe pas</returns>
        Public Function RecupererCommentaireSmartphone(strIdSem As String, Optional blnEntreParenthese As Boolean = False) As String

            Dim objResultat As Object = BaseDeDonnees.RecupererDonneeChampMemoire(BaseDeDonnees.ListeBDDMemoire.ZALVINIA_SMARTPHONES, _
                                                                                          "COMMENTAIRE", {strIdSem}, {"ID_ZALVINIA"})
            If objResultat Is DBNull.Value Then
                Return Nothing
            Else
                If blnEntreParenthese Then
                    ' The result starts with a space, as " (comment)", since callers append it
                    ' directly. Only DBNull yields Nothing.
                    Return " (" & General.TransformeCStr(objResultat, False, True) & ")"
                Else
                    Return CType(objResultat, String)
                End If
            End If
        End Function

        Public Function LoadBytePieceJointe(strFichier As String, strB64HashFichier As String, Optional ByRef strFileName As String = Nothing, _
                                        Optional ByRef strCommentaire As String = Nothing, _
                                        Optional ByRef btDataPieceJointe As Byte() = Nothing) As Byte()

            ' Attachments are read from the LOG database, not from ListeModule.ModuleZALVINIA.BDD.
            Dim drResTS As DataRow = BaseDeDonnees.RecupererDonneesDataRow("SELECT NOM_PIECE,DATA_PIECE,TEXTE_PIECE FROM PIECE_JOINTE WHERE HASH_FICHIER = '" & Replace(strB64HashFichier, "'", "''") & "' AND PATH_FICHIER = '" & Replace(strFichier, "'", "''") & "'", BaseDeDonnees.ListeBDD.LOG, Nothing, True, -1, Nothing, Nothing)

            ' A row counts when it has a name or data, or a text.
            If Not drResTS Is Nothing AndAlso
                (Not (drResTS.Item(0) Is DBNull.Value AndAlso drResTS.Item(1) Is DBNull.Value) OrElse
                Not drResTS.Item(2) Is DBNull.Value) Then

                strFileName = General.TransformeCStr(drResTS.Item(0), True, True)
                strCommentaire = General.TransformeCStr(drResTS.Item(2), True, True)
                btDataPieceJointe = If(Not drResTS.Item(1) Is DBNull.Value, Convert.FromBase64String(drResTS.Item(1)), New Byte() {})

                ' The hash covers name, comment and the data as its stored Base64 text, not the
                ' decoded bytes, encoded in UTF-8. SHA-1 gives 20 bytes.
                Dim concatenationPieceJointe As String = strFileName & strCommentaire & General.TransformeCStr(drResTS.Item(1), False, True)
                Dim cryptoTransformSHA1 As New SHA1Managed()
                Dim encoding As New UTF8Encoding()

                Return cryptoTransformSHA1.ComputeHash(encoding.GetBytes(concatenationPieceJointe))

            End If

            ' An empty array means no usable row. The ByRef outputs are then left as passed.
            Return New Byte() {}

        End Function

        Public Sub ActiverUpdateReleveZALVINIA(Optional blnActiver As Boolean = True)

            If AccesModule.NumeroSerie.ZALVINIA Then
                ' Runs only when the serial number enables ZALVINIA. SQL Server gets 1 or 0, while the
                ' other backend gets the Boolean as the text True or False.
                If SQLHelper.IsBaseSQL(ListeModule.ModuleZALVINIA.BDD) Then
                    BaseDeDonnees.ExecuterRequete("UPDATE AUTH_SEV2 SET ENVOI_RELEVE_NECESSAIRE = " & If(blnActiver, "1", "0"), ListeModule.ModuleZALVINIA.BDD, True, Nothing, True, -1, Nothing)
                Else
                    BaseDeDonnees.ExecuterRequete("UPDATE AUTH_SEV2 SET ENVOI_RELEVE_NECESSAIRE = " & blnActiver, ListeModule.ModuleZALVINIA.BDD, True, Nothing, True, -1, Nothing)
                End If
            End If

        End Sub

        Public Function IsSmartphoneCapableZip(strIdSmartphone As String) As Boolean
            Dim strInfos As String = BaseDeDonnees.RecupererDonneeChamp(ListeModule.ModuleZALVINIA.BDD, "SMARTPHONES", "APP_VERS", "ID_ZALVINIA = '" & Replace(strIdSmartphone, "'", "''") & "'", "", Nothing, Nothing)
            ' The match is a case-sensitive substring of APP_VERS. A phone without APP_VERS
            ' returns False.
            Return Not strInfos Is Nothing AndAlso strInfos.Contains("ZIP=True")
        End Function

        ''' <summary>
        ''' Enlever toutes les signatures ZALVINIA pour permettre un nouvel envoi de l'ensemble des signatures pour les fichiers non envoyés
        ''' </summary>
        Public Sub EnleverTouteSignatureZALVINIA()

            ' Only rows with no ENVOYEUR lose their signatures.
            BaseDeDonnees.ExecuterRequete("UPDATE SYNC_FILE_ZALVINIA SET SIGNATURES = NULL WHERE ENVOYEUR IS NULL", ListeModule.ModuleZALVINIA.BDD, True, Nothing, True, -1, Nothing)

        End Sub

    Public Function ListeOfSignaturesToBlob(lstSignatures As List(Of SignatureZalvinia)) As String
        Dim strSignatures As String = ""
        ' A Nothing list gives an empty string.
        If lstSignatures Is Nothing Then Return ""
        For Each si As SignatureZalvinia In lstSignatures
            If strSignatures.Length > 0 Then
                strSignatures &= "&"
            End If
            ' Each signature is "date|profil", joined by "&". For example, two signatures give
            ' "d1|p1&d2|p2". Values are not escaped, so neither may contain & or |.
            strSignatures &= si.Date_Signature & "|" & si.Profil_Signature
        Next
        Return strSignatures
    End Function

    Public Function BlobSignaturesToListOfSignatures(strSignatures As String) As List(Of SignatureZalvinia)
        ' Empty or Nothing input returns Nothing, not an empty list. Each item must contain a "|",
        ' or reading index 1 throws.
        If strSignatures Is Nothing OrElse strSignatures.Length = 0 Then Return Nothing
        Dim lstSignatures As New List(Of SignatureZalvinia)
        For Each si In strSignatures.Split("&")
            lstSignatures.Add(New SignatureZalvinia(si.Split("|")(0), si.Split("|")(1)))
        Next
        If lstSignatures.Count = 0 Then Return Nothing
        Return lstSignatures
    End Function

End Module

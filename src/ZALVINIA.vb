' Holds the shared settings and state for exchanging signed file flows with a remote validation
' server, plus the helpers around that exchange. SynchronisationSEM posts a synchronisation
' message, deserializes and authenticates the reply, then passes it to
' TraiterReponseSynchronisationSEM. That method stores the new reference date, queues invalidation
' updates for flows and smartphones, runs them in one transaction and calls maintenance.
' CalculHashFichierAValider derives the identifying hash of a file plus any attachment, and
' InsertionInformationEnvoiFlux records sender, date and signatures against that hash in
' SYNC_FILE_ZALVINIA. The certificate helpers need gstrCurrentCertificatePath set, and
' synchronisation needs gstrId set, before they are called.
#Region "Imports"

Imports System.Data.OleDb
Imports System.Linq.Expressions
Imports System.Security.Cryptography
Imports System.Text
Imports SoldeLia.TurboHashCompute
Imports SoldeLia.Zalvinia_Xml.MessageZalvinia
Imports System.Security.Cryptography.X509Certificates
Imports System.Runtime.InteropServices
Imports System.Net
Imports System.Threading
Imports System.Data.SqlClient
Imports System.Reflection
Imports ControlUtil
Imports System.Xml.XPath
Imports System.Xml.Serialization
Imports System.Web
Imports System.IO
Imports System.IO.Compression

#End Region

Partial Public Module ZALVINIA

    Public ghtSmartList As Hashtable
    ''' <summary>
    ''' Every X509Certificate2 built in this module opens its PKCS#12 data with this password,
    ''' whether the data comes from the file or from the database copy.
    ''' </summary>
    Private strPasswordCertificat As String = "CERTIFICATE_PASSWORD"

    Private blnPremiereVerification As Boolean = True


    Public glstDateSynchro As New List(Of DateSynchroReleve)

    ''' <summary>
    ''' Evaluated once, during initialization of the module's type, so later changes seen by
    ''' GetTailleMaxPieceJointe are not picked up without assigning this field again.
    ''' </summary>
    Public gintTailleMaxPieceJointe As Integer = GetTailleMaxPieceJointe()

    Public gintTailleMaxMandatNumerise As Integer = 1000000

    Public gintTailleMaxPJ_SMR As Integer = 140000

    ''' <summary>
    ''' Endpoint that SynchronisationSEM posts its serialized message to.
    ''' </summary>
    Public gstrServeurZALVINIA As String = "https://sem.validation-server.example/"
    Public gstrServeurAdmin As String = "https://se.admin-server.example/Smartphone/reception_requete_init_sev2.php"

    ''' <summary>
    ''' The name is computed once when the module is initialized, giving LogZALVINIA_yyyy_MM_dd.txt. A
    ''' run that crosses midnight keeps the start day's name.
    ''' </summary>
    Public gstrFileNameRapportZALVINIA As String = "LogZALVINIA_" & Now.Year & "_" & Format(Now.Month, "00") & "_" & Format(Now.Day, "00") & ".txt"
    Public gblnEnvoiStats As Boolean = False
    Public gblnEnvoiReleves As Boolean = False
    Public gblnIntegrationAuto As Boolean = False
    Public gblnIntegrationImpayesAuto As Boolean = False
    Public gblnConversionOperationsCFONB As Boolean = False
    Public gblnIntegrationSEPAmail As Boolean = False

    Public glstLogsZalvinia As List(Of LogZalvinia) = New List(Of ZALVINIA.LogZalvinia)
    Public gstrCurrentCertificatePath As String = Nothing
    Public gblnGenerationFichierClair As Boolean = False

    Public gbtCurrentAESKey As Byte() = Nothing

    Public gstrProfilsXMLForRequete As String = "", gstrProfilsForRequete As String = ""


    Public gstrB64CertificatZALVINIA As String = "MIICyzCCAbOgAwIBAgIDBaw/MA0GCSqGSIb3DQEBCwUAMBoxGDAWBgNVBAMTD1NFVjItU21hcnRwaG9uZTAeFw0xMTA3MjgxMTM2NTFaFw0xNjA3MjYxMTM2NTFaMBoxGDAWBgNVBAMTD1NFVjItU21hcnRwaG9uZTCCASIwDQYJKoZIhvcNAQEBBQADggEPADCCAQoCggEBANAAOpvIfinIy4B3sbBSiZkIYh1OLxqMFPCqYG2XETzr+3Yxfp16xn5mtKFoY1AE6tTSR78fIyMwd5xueJq6IWzd2xuaO+g8p+q123e3D+3QRc+I58iEyHjnGXyaRzSno+mfTLkz88HmtsSfEOArE/obLKAo2yEmyJupT+VSd3Nc2ylStP44IbG8ANzDJaV48PPTqIyN+TafOdW4v+QqycOghwBIt1F2MZFSe/KqSwSBoIReWYIm+5oMUFVHoxSXfIA9Qx1F40qozTlY21VDV2tGoIAadA67LOec2ABuuxaMrbowYn9Gq2ovHag+4xxolHqf9spkaq1Xxp9cjRU+VpUCAwEAAaMaMBgwCQYDVR0TBAIwADALBgNVHQ8EBAMCBSAwDQYJKoZIhvcNAQELBQADggEBAHtww7LBvee/AKqv9cE2LRjpXhW/HY3kcVZoEPXCpCVaWwnOYLX7ci+AOkeimSeLJQPswVWFjBdBMKZ0yW00xTmY7/NwpEsARTQNo86mPcYfUJRfHdXC4Tom4bP6rMExwwPvtoL1OlCoSK8K2zmcMG08koCBP9P5YTVBo55FoI02CbgpNrut0USG9Deh1JUFomtxtfgN9wvYskd5IO9YgzgM++5WPXvCTRHNGCmh+wBPXjNrvNTlPmWHM+2GyFVYki9a58p9OuwFgU9STpT4OvHGcZ/o+kfe1gx+KoW+ugBtdn5X0OvHtHo76w2Fx3Ta31VIjAeoFVqf0dJn7q9SUTU="


    Public glstCheminBaseDeDonnee As New List(Of String)

    Public gintNbEcrituresReleveMax As Integer = 15
    Public gintNbEcrituresFichierMax As Integer = 15
    Public gblnEcritureDernierReleveUniquement As Boolean = True

    ''' <summary>
    ''' SynchronisationSEM does nothing while this is Nothing. The value "SUITE_PIPO" stops
    ''' TraiterReponseSynchronisationSEM from invalidating smartphones the server does not know.
    ''' </summary>
    Public gstrId As String = Nothing
    Public lstIdSemToResendData As New List(Of String)

    Public gblnFullLogDebug As Boolean = False

    Public gblnDesactivationLogEnBDD As Boolean?
    Public gblnActivationLogTexte As Boolean?

    ''' <summary>
    ''' When True, a conflict reply (code ending in ".22") sets DATE_REFERENCE to 'RESYNCHRO'
    ''' instead of 'CONFLIT'.
    ''' </summary>
    Public gblnDesactivationCheckSynchroZALVINIA As Boolean = False
    Public gblnIsSeparationRoleValideurSignataire As Boolean?


    ''' <summary>
    ''' Reads the ID column from the in-memory copy of the AUTH_SEV2 table rather than querying the
    ''' database.
    ''' </summary>
    Public Function RecupererID() As String
        RecupererID = RecupererDonneeChampMemoire(ListeBDDMemoire.ZALVINIA_AUTH_SEV2, "ID", Nothing, Nothing)
    End Function

    ''' <summary>
    ''' Returns True when the UPDATE touched at least one row whose HASH_B64 matches. The read-back
    ''' wait that follows is only logged and never changes this result.
    ''' </summary>
    Public Function InsertionInformationEnvoiFlux(ByVal strHashAValide As String, _
                                                  ByVal strProfilEnvoyeur As String, _
                                                  ByVal dtDateTimeEnvoi As Date, _
                                                  ByVal lstSignatures As List(Of SignatureZalvinia)) As Boolean
        ' An empty or blank hash returns False without running any query.
        If IsEmpty(strHashAValide, True) Then Return False

        ' Quotes are doubled because both values are inlined as SQL literals. An empty signature
        ' blob is written as NULL instead of an empty string.
        Dim strSignatures As String = Replace(ListeOfSignaturesToBlob(lstSignatures), "'", "''")
        Dim strHashSQL As String = Replace(strHashAValide, "'", "''")

        ' A Nothing sender only rewrites SIGNATURES and leaves ENVOYEUR and DATE_ENVOI untouched.
        ' The other two branches differ only in how the date literal is formatted for SQL Server
        ' versus other bases.
        If strProfilEnvoyeur Is Nothing Then
            InsertionInformationEnvoiFlux = ExecuterRequete("UPDATE SYNC_FILE_ZALVINIA SET SIGNATURES " & If(IsEmpty(strSignatures, True), "= NULL", " = '" & strSignatures & "'") & " WHERE  HASH_B64 = '" & strHashSQL & "'", AccesModules.ListeModule.ModuleZALVINIA.BDD(), True) > 0
        ElseIf SQLHelper.IsBaseSQL(AccesModules.ListeModule.ModuleZALVINIA.BDD()) Then
            InsertionInformationEnvoiFlux = ExecuterRequete("UPDATE SYNC_FILE_ZALVINIA SET ENVOYEUR = " & If(strProfilEnvoyeur Is Nothing, "NULL", "'" & Replace(strProfilEnvoyeur, "'", "''") & "'") & ", DATE_ENVOI = " & If(strProfilEnvoyeur Is Nothing, "NULL", SQLFormaterDate(dtDateTimeEnvoi)) & ", SIGNATURES " & If(IsEmpty(strSignatures, True), "= NULL", " = '" & strSignatures & "'") & " WHERE  HASH_B64 = '" & strHashSQL & "'", AccesModules.ListeModule.ModuleZALVINIA.BDD(), True) > 0
        Else
            InsertionInformationEnvoiFlux = ExecuterRequete("UPDATE SYNC_FILE_ZALVINIA SET ENVOYEUR = " & If(strProfilEnvoyeur Is Nothing, "NULL", "'" & Replace(strProfilEnvoyeur, "'", "''") & "'") & ", DATE_ENVOI = " & If(strProfilEnvoyeur Is Nothing, "NULL", FormaterDate(dtDateTimeEnvoi, True)) & ", SIGNATURES " & If(IsEmpty(strSignatures, True), "= NULL", " = '" & strSignatures & "'") & " WHERE  HASH_B64 = '" & strHashSQL & "'", AccesModules.ListeModule.ModuleZALVINIA.BDD(), True) > 0
        End If

        ' Polls the stored ENVOYEUR every 100 ms, for up to 30 seconds, until it reads back equal
        ' to the sender. This way the caller only returns once the write is visible.
        If InsertionInformationEnvoiFlux AndAlso strProfilEnvoyeur IsNot Nothing Then
            Dim dtTimestart As Date = Now
            Dim blnIsEcritureReussie As Boolean = False
            Do
                blnIsEcritureReussie = TransformeCStr(RecupererDonneeChamp(AccesModules.ListeModule.ModuleZALVINIA.BDD(), "SYNC_FILE_ZALVINIA", "ENVOYEUR", "HASH_B64 = '" & strHashSQL & "'", ""), False, True) = strProfilEnvoyeur
                If blnIsEcritureReussie = False Then
                    Thread.Sleep(100)
                End If
            Loop While (Now - dtTimestart).TotalSeconds < 30 AndAlso blnIsEcritureReussie = False
            ' Logs the elapsed seconds and whether the value was seen. For example, 0.3 s means
            ' three failed reads were followed by a match.
            AddEntreeRapport("Délai d'insertion d'information d'envoi (Res : " & If(blnIsEcritureReussie, "inséré", "non inséré") & ") : " & (Now - dtTimestart).TotalSeconds & "s")
        End If

    End Function

    Public Function SigToListOfZALVINIASignature(Nom_Fichier As String) As List(Of SignatureZalvinia)
        SigToListOfZALVINIASignature = New List(Of SignatureZalvinia)

        Dim strSigNameFromFilePaths As String = Nom_Fichier & ".sig"

        If File.Exists(strSigNameFromFilePaths) = False Then
            Return Nothing
        End If

        Dim objUserSignatureData = TripleDesDecrypt(File.ReadAllBytes(strSigNameFromFilePaths))
        Dim UserSignatureData As ParapheurValideur.ClassParapheurValideur.UserSignatureData = DeserializeXMLToObject(objUserSignatureData, GetType(ParapheurValideur.ClassParapheurValideur.UserSignatureData))
        For Each signature As ParapheurValideur.ClassParapheurValideur.OrderSignatureData In UserSignatureData.OrderSignatureDataCollection
            ' Without X509CRL bytes, the constructor receives Date.MinValue. Otherwise those bytes
            ' are decoded as UTF-8 text and passed instead.
            If signature.X509Data.X509CRL Is Nothing Then
                SigToListOfZALVINIASignature.Add(New SignatureZalvinia(Date.MinValue, signature.X509Data.X509SubjectName))
            Else
                SigToListOfZALVINIASignature.Add(New SignatureZalvinia(Encoding.UTF8.GetString(signature.X509Data.X509CRL), signature.X509Data.X509SubjectName))
            End If
        Next

    End Function

    ''' <summary>
    ''' Maps a server error code to French text using only what follows the first dot, so "X.20"
    ''' becomes 20. Without a dot, IndexOf gives -1 and the whole string is parsed. Numbers 16, 21
    ''' and anything above 22 fall to the default message.
    ''' </summary>
    Public Function TraductionCodeErreur(ByVal strCodeErreur As String) As String
        ' Kept because strCodeErreur is cut down below, and a non-numeric code such as "ERR.abc"
        ' makes CInt throw, so the untouched input is returned.
        Dim strOriginCodeError As String = String.Copy(strCodeErreur)
        Try
            strCodeErreur = strCodeErreur.Substring(strCodeErreur.IndexOf(".") + 1)
            Select Case CInt(strCodeErreur)
                Case 0
                    Return "Problème interne du serveur"
                Case 1
                    Return "Suite inconnue"
                Case 2
                    Return "Suite invalidée"
                Case 3
                    Return "Smartphone inconnu"
                Case 4
                    Return "Smartphone invalidé"
                Case 5
                    Return "One Time Activation inconnu"
                Case 6
                    Return "One Time Activation déjà utilisé"
                Case 7
                    Return "One Time Activation invalidé"
                Case 8, 17
                    Return "Requête invalide"
                Case 9
                    Return "Pas de mise à jour"
                Case 10, 11
                    Return "Pas de donnée"
                Case 12
                    Return "Fichier inconnu"
                Case 13
                    Return "Matricule déjà enregistré"
                Case 14, 15
                    Return "Problème de correspondance avec le site d'aministration"
                Case 18
                    Return "Problème d'authentification"
                Case 19
                    Return "Opération non autorisée"
                Case 20
                    Return "Flux déjà validé, refusé ou supprimé"
                Case 22
                    Return "Suite en conflit"
                Case Else
                    Return "Problème inconnu"
            End Select
        Catch E As Exception
            Return strOriginCodeError
        End Try
    End Function


    ''' <summary>
    ''' -> Calcul du hash SHA1 du fichier (ou récupération du hash stocké si utilisation du hash rapide)
    ''' -> Combinaison avec la pièce jointe éventuelle
    ''' </summary>
    Public Function CalculHashFichierAValider(ByVal strFichier As String, _
                                              Optional ByRef blnIsPieceJointe As Boolean = False, _
                                              Optional ByRef strFileName As String = Nothing, _
                                              Optional ByRef strCommentaire As String = Nothing, _
                                              Optional ByRef btDataPieceJointe As Byte() = Nothing _
                                              ) As Byte()
        Dim strHashSHA1Fichier As String = ""

        ' In fast-hash mode, a row in the LOG base's Contenu_Fichier table with the same quick
        ' hash supplies the stored HASH column. This avoids rereading the whole file, and a full
        ' hash is computed only when no row matches.
        If gblnUseHashRapide = True Then
            Dim strRequete As String = "SELECT * FROM Contenu_Fichier WHERE Hash_Rapide = '" & GestionDesFichiers.CalculHashRapideFichier(strFichier, "") & "';"
            Dim drOCF As DataRow = RecupererDonneesDataRow(strRequete, BaseDeDonnees.ListeBDD.LOG)
            If drOCF IsNot Nothing Then
                Dim strOCF As String = System.Text.Encoding.UTF8.GetString(Convert.FromBase64String(drOCF.Item("Contenu_Fichier")))
                Dim ocf As CLSContenuFichier = DeserializeXMLToObject(strOCF, GetType(CLSContenuFichier))
                strHashSHA1Fichier = TransformeCStr(drOCF.Item("HASH"))
            Else
                strHashSHA1Fichier = GestionDesFichiers.CalculHashSHA1Fichier(strFichier)
            End If
        Else
            strHashSHA1Fichier = GestionDesFichiers.CalculHashSHA1Fichier(strFichier)
        End If

        ' LoadBytePieceJointe also fills the ByRef name, comment and attachment data for the
        ' caller. An empty array means there is no attachment.
        Dim btPieceJointe As Byte() = LoadBytePieceJointe(strFichier, strHashSHA1Fichier, strFileName, strCommentaire, btDataPieceJointe)
        ' The file hash is stored as Base64, so its decoded bytes are the start of the buffer that
        ' gets hashed.
        Dim lstbtPJandHASHtoCalcul As New List(Of Byte)(Convert.FromBase64String(strHashSHA1Fichier))
        If btPieceJointe.Length > 0 Then
            lstbtPJandHASHtoCalcul.AddRange(btPieceJointe)
            blnIsPieceJointe = True
        End If

        ' The flow identity is SHA1 over the file-hash bytes followed by any attachment bytes.
        Dim btHashToReturn As Byte() = New System.Security.Cryptography.SHA1Managed().ComputeHash(lstbtPJandHASHtoCalcul.ToArray)
        ' If this identity was already sent (DATE_ENVOI set), a new one is derived so the same
        ' content can be sent again under a distinct hash.
        Dim drResult As DataRow = RecupererDonneesDataRow("SELECT * FROM SYNC_FILE_ZALVINIA WHERE HASH_B64 = '" & Convert.ToBase64String(btHashToReturn) & "' AND DATE_ENVOI IS NOT NULL", AccesModules.ListeModule.ModuleZALVINIA.BDD())
        If drResult IsNot Nothing Then
            'Le flux existe déjà
            Dim blnCheck As Boolean = True
            Dim lstbtOriginalHash As New List(Of Byte)(btHashToReturn)
            lstbtPJandHASHtoCalcul = New List(Of Byte)(btHashToReturn)
            ' Each pass hashes the base hash plus the text of DATE_ENVOI from the row just found.
            ' If that also exists, it restarts from the base hash with the new row's date.
            ' Example: H was sent at D1, so H1 = SHA1(H+D1). If H1 was sent at D2, then H2 =
            ' SHA1(H+D2). If H2 is unknown, H2 is returned.
            Do
                blnCheck = True
                ' The date is converted with Date.ToString in the current culture, so the derived
                ' hash depends on that format.
                lstbtPJandHASHtoCalcul.AddRange(New UTF8Encoding().GetBytes(TransformeCDateTime(drResult.Item("DATE_ENVOI")).ToString))
                Dim btHashModifie As Byte() = New System.Security.Cryptography.SHA1Managed().ComputeHash(lstbtPJandHASHtoCalcul.ToArray)
                drResult = RecupererDonneesDataRow("SELECT * FROM SYNC_FILE_ZALVINIA WHERE HASH_B64 = '" & Convert.ToBase64String(btHashModifie) & "' AND DATE_ENVOI IS NOT NULL", AccesModules.ListeModule.ModuleZALVINIA.BDD())
                If drResult IsNot Nothing Then
                    blnCheck = False
                    lstbtPJandHASHtoCalcul = New List(Of Byte)(btHashToReturn)
                End If
            Loop Until blnCheck = True
            ' Recomputes the hash of the final buffer, which equals the last unmatched
            ' btHashModifie.
            Return New System.Security.Cryptography.SHA1Managed().ComputeHash(lstbtPJandHASHtoCalcul.ToArray)
        End If
        Return btHashToReturn
    End Function

    ''' <summary>
    ''' Returns False when the module connection is not open. When it is open, the result is True
    ''' only if the Smartphone serial flag is set and ACTIF is true in the in-memory AUTH_SEV2. Any
    ''' other connection type falls through and returns the Boolean default, False.
    ''' </summary>
    Public Function IsSuiteActive() As Boolean
        Dim objConn = RecupererObjConnBases(AccesModules.ListeModule.ModuleZALVINIA.BDD(), True)

        If objConn.GetType Is GetType(OleDbConnection) Then
            Dim ObjConnADO As OleDbConnection = objConn
            If ObjConnADO.State <> ConnectionState.Open Then
                Return False
            Else
                Return (AccesModules.AccesModule.NumeroSerie.Smartphone AndAlso CBool(RecupererDonneeChampMemoire(ListeBDDMemoire.ZALVINIA_AUTH_SEV2, "ACTIF", Nothing, Nothing)))
            End If
        ElseIf objConn.GetType Is GetType(SqlConnection) Then
            Dim ObjConnSQL As SqlConnection = objConn
            If ObjConnSQL.State <> ConnectionState.Open Then
                Return False
            Else
                Return (AccesModules.AccesModule.NumeroSerie.Smartphone AndAlso CBool(RecupererDonneeChampMemoire(ListeBDDMemoire.ZALVINIA_AUTH_SEV2, "ACTIF", Nothing, Nothing)))
            End If
        End If
    End Function

    ''' <summary>
    ''' Returns False on a missing id, no response, an undeserializable reply, a wrong message type
    ''' or count, or a failed authenticity check. Otherwise it returns the result of processing the
    ''' reply.
    ''' </summary>
    Public Function SynchronisationSEM() As Boolean
        If gstrId Is Nothing Then Return False

        AddEntreeRapport("Vérification de l'activation de la suite et synchronisation")

        Dim NumVariante As Integer = SoldeLia.Type_Message_ZALVINIA.SYNC_SEM
        Dim strZalviniaXml As New Zalvinia_Xml(NumVariante)
        ' The reference dates are read before posting because strZalviniaXml is replaced by the
        ' server's response below.
        Dim strNewDateDeRef As String = strZalviniaXml.Nouvelle_Date_De_Reference
        Dim strOldDateDeRef As String = strZalviniaXml.Ancienne_Date_De_Reference

        ' PostDonnee returns Nothing when no response is received, which is treated as a failed
        ' synchronisation.
        Dim WebResponse As WebResponse = PostDonnee(gstrServeurZALVINIA, strZalviniaXml.Serialize.ToArray)

        If WebResponse Is Nothing Then
            Return False
        End If

        'WebResponse existe
        Dim Response As StreamReader = New StreamReader(WebResponse.GetResponseStream)
        ' The whole body is read as text first, so it can be logged verbatim if it is not valid
        ' XML.
        Dim lResponseContent As String = Response.ReadToEnd()
        Response.Close()

        Dim deserializer As New XmlSerializer(GetType(Zalvinia_Xml))
        Dim memoryStream As New MemoryStream(New UTF8Encoding().GetBytes(lResponseContent))

        ' A reply that is not a Zalvinia_Xml document is treated as an error code.
        ' TraductionCodeErreur turns it into readable text for the report.
        Try
            strZalviniaXml = CType(deserializer.Deserialize(memoryStream), Zalvinia_Xml)
        Catch ex As Exception
            AddEntreeRapport("Problème lors de la vérification de l'activation de la suite : " & lResponseContent & "(" & TraductionCodeErreur(lResponseContent) & ")", , , True)
            ' Code 22 is "Suite en conflit". It marks the stored reference date so the conflict
            ' stays visible until it is handled.
            If lResponseContent.EndsWith(".22") Then
                AddEntreeRapport("Ce jeu de bases de données est en conflit. Dernière date de référence : '" & strOldDateDeRef & "', Nouvelle date de référence : '" & strNewDateDeRef & "'", , True)
                If gblnDesactivationCheckSynchroZALVINIA = True Then
                    ExecuterRequete("UPDATE AUTH_SEV2 SET DATE_REFERENCE = 'RESYNCHRO'", AccesModules.ListeModule.ModuleZALVINIA.BDD(), True)
                Else
                    ExecuterRequete("UPDATE AUTH_SEV2 SET DATE_REFERENCE = 'CONFLIT'", AccesModules.ListeModule.ModuleZALVINIA.BDD(), True)
                End If
            End If
            Return False
        End Try

        ' Exactly one message of type SYNC_SEM is required, because the processing step reads only
        ' Messages(0).
        If strZalviniaXml.Type_Order_Data = SoldeLia.Type_Message_ZALVINIA.SYNC_SEM AndAlso strZalviniaXml.Messages.Count = 1 Then
            If strZalviniaXml.VerificationAutenticite = False Then
                AddEntreeRapport("Problème d'authentification", , , True)
                Return False
            End If
        Else
            AddEntreeRapport("Problème de format de fichier", , , True)
            Return False
        End If

        Return TraiterReponseSynchronisationSEM(strZalviniaXml, strNewDateDeRef)
    End Function

    ''' <summary>
    ''' Suite de SynchronisationSEM derrière la vérification d'authenticité de la réponse : état des smartphones et de la suite
    ''' </summary>
    Public Function TraiterReponseSynchronisationSEM(ByVal strZalviniaXml As Zalvinia_Xml, ByVal strNewDateDeRef As String) As Boolean
        ' A message that yields no ZalviniaResponse stops processing before any database write.
        Dim zalviniaResponse As ZalviniaResponse = strZalviniaXml.Messages(0).GetZalviniaResponse
        If zalviniaResponse Is Nothing Then
            Return (False)
        End If

        ' The new reference date read before posting is stored first, and it is kept even if the
        ' later updates fail.
        ExecuterRequete("UPDATE AUTH_SEV2 SET DATE_REFERENCE = '" & Replace(strNewDateDeRef, "'", "''") & "'", AccesModules.ListeModule.ModuleZALVINIA.BDD(), True)

        Dim blnIsUpdate As Boolean = False
        Dim lstRequetesInvalideSemSuiteZALVINIA As New List(Of String)
        ' Any Sem flagged Update raises the update flag. An invalid Sem queues a reset of every
        ' flow whose ACTEUR is that Sem, clearing its state, sender and send dates.
        For Each Sem As Sem In zalviniaResponse.Sems
            If Sem.Update Then blnIsUpdate = True
            If Sem.Invalide Then
                lstRequetesInvalideSemSuiteZALVINIA.Add("UPDATE SYNC_FILE_ZALVINIA SET ETAT = NULL,DATE_ACTION = NULL, ACTEUR = NULL, ENVOYEUR = NULL, DATE_ENVOI = NULL, DERNIER_ESSAI_ENVOI = NULL WHERE ACTEUR = '" & Replace(Sem.Id_Sem, "'", "''") & "'")
            End If
        Next

        ' Local smartphones that have an ID but are missing from the server's list, and are not
        ' already KO, are queued to be set KO with the current date. Each one also raises the
        ' update flag.
        For Each drSmartphone In RecupererDonneesBaseMemoire(Nothing, Nothing, ListeBDDMemoire.ZALVINIA_SMARTPHONES)
            'Zalvinia non récupéré, mais l'état du smartphone est valide
            If drSmartphone("ID_ZALVINIA") IsNot DBNull.Value Then
                If zalviniaResponse.Sems.Find(Function(objSem) objSem.Id_Sem = TransformeCStr(drSmartphone("ID_ZALVINIA"), False, True)) Is Nothing AndAlso TransformeCStr(drSmartphone("STATE"), False, True) <> "KO" Then
                    If gstrId <> "SUITE_PIPO" Then
                        blnIsUpdate = True
                        AddEntreeRapport("Invalidation de '" & TransformeCStr(drSmartphone("ID_ZALVINIA"), False, True) & "' car inconnu de ZALVINIA", , True)

                        If SQLHelper.IsBaseSQL(AccesModules.ListeModule.ModuleZALVINIA.BDD()) Then
                            ' SQL Server receives an ISO date text built with the invariant
                            ' culture. Other bases get the literal produced by FormaterDate.
                            lstRequetesInvalideSemSuiteZALVINIA.Add("UPDATE SMARTPHONES SET STATE = 'KO', DATE_INVALIDE = '" & Date.Now.ToString("yyyy-MM-dd'T'HH:mm:ss", System.Globalization.CultureInfo.InvariantCulture) & "' WHERE ID_ZALVINIA = '" & Replace(TransformeCStr(drSmartphone("ID_ZALVINIA"), False, True), "'", "''") & "'")
                        Else
                            lstRequetesInvalideSemSuiteZALVINIA.Add("UPDATE SMARTPHONES SET STATE = 'KO', DATE_INVALIDE = " & FormaterDate(Now, True) & " WHERE ID_ZALVINIA = '" & Replace(TransformeCStr(drSmartphone("ID_ZALVINIA"), False, True), "'", "''") & "'")
                        End If
                    End If
                End If
            End If
        Next

        If blnIsUpdate Then
            If SQLHelper.IsBaseSQL(AccesModules.ListeModule.ModuleZALVINIA.BDD()) Then
                ExecuterRequete("UPDATE AUTH_SEV2 SET UPDATE_SEM = 1", AccesModules.ListeModule.ModuleZALVINIA.BDD(), True)
            Else
                ' On a non-SQL Server base, True is concatenated into the query as its text form.
                ExecuterRequete("UPDATE AUTH_SEV2 SET UPDATE_SEM = " & True, AccesModules.ListeModule.ModuleZALVINIA.BDD(), True)
            End If
        End If

        ' All queued invalidations run in one transaction. This happens after the separate
        ' AUTH_SEV2 updates, and its outcome does not change the True returned below.
        ExecuterTransaction(lstRequetesInvalideSemSuiteZALVINIA, AccesModules.ListeModule.ModuleZALVINIA.BDD())

        MaintenanceBaseZALVINIA()

        Return True

    End Function

    ''' <summary>
    ''' Returns the raw DER bytes of the certificate file at gstrCurrentCertificatePath, or Nothing
    ''' when that file does not exist.
    ''' </summary>
    Public Function RecupererCertif() As Byte()
        If File.Exists(gstrCurrentCertificatePath) Then
            Dim certif As New X509Certificates.X509Certificate2(gstrCurrentCertificatePath, strPasswordCertificat)
            Return certif.GetRawCertData()
        Else
            Return Nothing
        End If
    End Function

    ''' <summary>
    ''' Prefers the Base64 PKCS#12 stored in AUTH_SEV2. When that is empty and the file exists, the
    ''' file is copied into the table so later calls use the database copy. It returns Nothing when
    ''' neither source exists.
    ''' </summary>
    Public Function RecupererP12SuiteZALVINIA(Optional ByVal strPath As String = Nothing, Optional ByVal strMDP As String = "") As X509Certificates.X509Certificate2
        Dim B64P12 = RecupererDonneeChamp(AccesModules.ListeModule.ModuleZALVINIA.BDD(), "AUTH_SEV2", "CERTIFICAT", "", "")
        If IsEmpty(B64P12, True) Then
            If File.Exists(gstrCurrentCertificatePath) Then
                Dim fs As FileStream = New FileStream(gstrCurrentCertificatePath, FileMode.Open, FileAccess.Read)
                Dim bt = ReadAllBytesFromStream2(fs)
                fs.Close()
                ' SQL Server gets the Base64 text through a parameter, while other bases get it
                ' inlined as a literal.
                If SQLHelper.IsBaseSQL(AccesModules.ListeModule.ModuleZALVINIA.BDD()) Then
                    Dim lstParamSQL As New List(Of SqlClient.SqlParameter)
                    lstParamSQL.Add(New SqlParameter("@CERTIFICAT", Convert.ToBase64String(bt)))
                    ExecuterRequete("UPDATE AUTH_SEV2 SET CERTIFICAT = @CERTIFICAT", AccesModules.ListeModule.ModuleZALVINIA.BDD(), True, , , , lstParamSQL)
                Else
                    ExecuterRequete("UPDATE AUTH_SEV2 SET CERTIFICAT = '" & Convert.ToBase64String(bt) & "'", AccesModules.ListeModule.ModuleZALVINIA.BDD(), True)
                End If
                ' Builds the certificate from the bytes already read, so the file is not opened a
                ' second time.
                Dim certif As New X509Certificates.X509Certificate2(bt, strPasswordCertificat)
                Return certif
            End If
        Else
            Return New X509Certificates.X509Certificate2(Convert.FromBase64String(B64P12), strPasswordCertificat)
        End If
        Return Nothing
    End Function

End Module

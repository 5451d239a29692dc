' Validates and integrates bank statement files and keeps the module's processing flags in the
' GESTION_AUTO table. RelevesIntegrationCamt052 deserializes a CAMT 052 XML file and integrates it
' account by account inside one SQL transaction. It then either commits and archives the file, or
' rolls back and moves every counted account to the rejected total. The conformity checks come
' before integration: SEPAmail missive files are analysed message by message, and other statement
' files are sent to the CAMT 052/053 analysers when they are XML. Any other statement file is read
' line by line, checking the order of record types and a running amount total. The flag helpers
' and the remittance-mode getter and setter read and write single values that the rest of the
' module polls.
Option Strict Off
Option Explicit On

Imports System.IO
Imports System.Xml
Imports System.Xml.Serialization
Imports System.Text.RegularExpressions

Partial Public Module Releve

#Region "Intégration des relevés Camt052/053"

    ''' <summary>
    ''' Integration des relevés CAMT 052 - Extraits de compte à partir de fichiers XML
    ''' </summary>
    ''' <param name="strFichier">Chemin du fichier XML a integrer</param>
    ''' <returns>True si l'intégration s'est bien deroulée, false si il y a une erreur bloquante</returns>
    Public Function RelevesIntegrationCamt052(ByVal strFichier As String) As Boolean
        ' The stream and reader are declared outside the inner Try so that its Finally can close
        ' them whether or not deserialization succeeds.
        Dim f As FileStream = Nothing
        Dim reader As XmlTextReader = Nothing
        Dim xmlSerial As XmlSerializer = Nothing
        Dim doc As camt_052_001_02.Document = Nothing

        ' Both counters are module-level and reset on every call, so after a call they describe
        ' only this file.
        intNBExtraitsIntegres = 0
        intNBExtraitsRejetes = 0

        Dim tr As SqlClient.SqlTransaction = Nothing
        Dim cnect As SqlClient.SqlConnection = Nothing
        ' A connection and transaction are opened only when the module's database is SQL;
        ' otherwise cnect and tr stay Nothing and are passed on as Nothing to the per-account
        ' integration.
        If SQLHelper.IsBaseSQL(AccesModules.ListeModule.ModuleReleve.BDD) Then
            cnect = New SqlClient.SqlConnection(gstrConnectionString)
            cnect.Open()
            ' The connection is switched to SE_RELW before the transaction starts, so every write
            ' made through tr lands in that database.
            cnect.ChangeDatabase("SE_RELW")

            tr = cnect.BeginTransaction
        End If
        ' bErreurGlobale alone decides, in the outer Finally, whether the transaction is rolled
        ' back or committed.
        Dim bErreurGlobale As Boolean = False

        Try
            '-- Deserialisation du XML
            Try
                xmlSerial = New XmlSerializer(GetType(camt_052_001_02.Document))
                f = New FileStream(strFichier, FileMode.Open, FileAccess.Read)
                reader = New XmlTextReader(f)
                doc = CType(xmlSerial.Deserialize(reader), camt_052_001_02.Document)
            Catch ex As Exception
                ' A file that cannot be opened or deserialized returns False before anything is
                ' written; the outer Finally still runs and releases the connection.
                Return False
            Finally
                If reader IsNot Nothing Then
                    reader.Close()
                End If
                If f IsNot Nothing Then
                    f.Close()
                End If
            End Try

            '-- Integration du fichier 
            Dim bErreurCompte As Boolean = False
            Dim bErreurIntegration As Boolean = False
            ' Accounts are processed in document order, and the first blocking error on any
            ' account stops the loop for the whole file.
            For Each compte As camt_052_001_02.AccountReport11 In doc.BkToCstmrAcctRpt.Rpt
                'Recuperation des informations à stocker
                Dim strNumeroCompte As String = compte.Acct.Id.IBAN
                ' The currency defaults to EUR when the account carries no Ccy element; this value
                ' is used both for the dossier lookup and for the integration call.
                Dim strDevise As String = "EUR"
                If compte.Acct.Ccy IsNot Nothing Then
                    strDevise = compte.Acct.Ccy.ToString
                End If
                Dim strBic As String = compte.Acct.Svcr.FinInstnId.BIC

                Dim strCompteNom As String = ""
                If compte.Acct.Ownr IsNot Nothing Then
                    strCompteNom = compte.Acct.Ownr.Nm
                Else
                    strCompteNom = compte.Acct.Nm
                End If

                ' The global is set to the current IBAN before any check, so any code that reads
                ' it while this account is processed sees this account.
                gstrCompteEnCoursIntegration = strNumeroCompte

                'Comptage du nombre d'enregistrements
                Dim intNombreEnregistrements As Integer = 0
                If compte.Ntry IsNot Nothing AndAlso compte.Ntry.Length > 0 Then
                    For Each ntry2 As camt_052_001_02.ReportEntry2 In compte.Ntry
                        intNombreEnregistrements += 1
                    Next
                End If

                Dim bOkPourIntegration As Boolean = True

                ' An account without an IBAN cannot be matched to a dossier. It is logged and
                ' stops the loop, but it is not added to the rejected count itself.
                If (strNumeroCompte Is Nothing) Then
                    AddEntreeErreurIntegration(GetMessageErreur(83392, "", ""))
                    bErreurCompte = True
                    Exit For
                End If

                'Recherche du dossier
                Dim strCodeDossier As String = GetDosCodeFromRibIban(strNumeroCompte, strDevise)
                If (IsEmpty(strCodeDossier, True) AndAlso bOkPourIntegration) Then
                    AddEntreeErreurIntegration(GetMessageErreur(83390, strNumeroCompte, ""))
                    bErreurCompte = True
                    Exit For
                End If
                Dim dtPeriodeDebut As Date = Date.MinValue
                Dim dtPeriodeFin As Date = Date.MaxValue

                Dim dSoldeOuverture As Decimal = 0
                Dim dSoldeFermeture As Decimal = 0

                If bOkPourIntegration Then
                    'Mise à jour des soldes de comptes
                    'Ajout du solde d'ouverture
                    Dim bCreation As Boolean = False
                    ' An empty DOS_NUM_PREM_RLV for this dossier in the in-memory
                    ' SE_SOC_DOMICILIATION table sets bCreation, which is handed to the balance
                    ' and movement integration. CInt throws on a non-numeric dossier code, and the
                    ' outer Catch handles that.
                    Dim objNumPrem As Object = RecupererDonneeChampMemoire(BaseDeDonnees.ListeBDDMemoire.SE_SOC_DOMICILIATION, "DOS_NUM_PREM_RLV", New Object() {CInt(strCodeDossier)}, New String() {"DOS_CODE"})
                    bCreation = IsEmpty(objNumPrem, True)

                    ' The period bounds start at Date.MinValue and Date.MaxValue and the balances
                    ' at zero before they are handed, with the connection and transaction, to the
                    ' per-account integration of balances and movements.
                    If Not RelevesIntegrationDesSoldesEtMouvementsCamt052(compte, CInt(strCodeDossier), bCreation, Path.GetFileName(strFichier), dtPeriodeDebut, dSoldeOuverture, dtPeriodeFin, dSoldeFermeture, strDevise, 0, cnect, tr) Then
                        'Echec de l'integration des soldes et des mouvements (erreur bloquante sur le releve)
                        RecupererTransaction(AccesModules.ListeModule.ModuleReleve.BDD).Rollback()
                        bErreurIntegration = True
                        AddEntreeErreurIntegration(GetMessageErreur(890001, "", ""))
                        ' Accounts integrated earlier in the same file are moved to the rejected
                        ' count below, since the rollback discards them.
                        intNBExtraitsRejetes += 1
                        Exit For
                    Else
                        intNBExtraitsIntegres += 1
                    End If

                End If
            Next

            ' Any account-level failure rejects the whole file. For example, with three accounts
            ' where two integrate and the third has no dossier, the counts go from 2 integrated
            ' and 0 rejected to 0 and 2. If the third instead fails integration, they end at 0 and
            ' 3.
            If bErreurCompte OrElse bErreurIntegration Then
                bErreurGlobale = True
                intNBExtraitsRejetes += intNBExtraitsIntegres
                intNBExtraitsIntegres = 0
                ' Because bErreurGlobale is set, the Finally rolls back every account written so
                ' far in this file.
                Return False
            End If


            'Copie du fichier d'archivage
            Dim strErreurArchivageReleve As String = ArchiverReleve(strFichier)
            If (strErreurArchivageReleve <> "OK") Then
                AddErreurSev2ToLog("Erreur lors de l'archivage du relevé : " & strErreurArchivageReleve)
                ' bErreurGlobale is not set on this path, so the Finally commits the integrated
                ' accounts even though the function returns False.
                Return False
            End If
            Return True
        Catch ex As Exception
            ' Any unexpected exception, including a failed CInt or a missing element in the XML
            ' tree, ends up here. The function then falls through and returns the Boolean default,
            ' False.
            AddErreurSev2ToLog("RelevesIntegrationCamt052 : Erreur : " & ex.Message & ex.StackTrace)
            bErreurGlobale = True
        Finally
            ' Commit or rollback is wrapped in its own Try so that a failure there is logged
            ' without preventing the connection from being closed below.
            Try
                If tr IsNot Nothing Then
                    If bErreurGlobale Then
                        tr.Rollback()
                    Else
                        tr.Commit()
                    End If

                    tr.Dispose()
                    tr = Nothing
                End If
            Catch ex As Exception
                AddErreurSev2ToLog("RelevesIntegrationCamt052 : Erreur du commit / fermeture de la transaction SQL : " & ex.Message & ex.StackTrace)
            End Try
            Try
                If cnect IsNot Nothing Then
                    cnect.Close()
                    cnect.Dispose()
                    cnect = Nothing
                End If
            Catch ex As Exception
                AddErreurSev2ToLog("RelevesIntegrationCamt052 : Erreur lors de la fermeture de la connexion : " & ex.Message & ex.StackTrace)
            End Try
        End Try

    End Function

#End Region

    Public Sub GenerationEnCours()
        ' The flag is written on every row of GESTION_AUTO; IsGenerationEnCours reads it back and
        ' treats only the string 1 as running.
        ExecuterRequete("UPDATE GESTION_AUTO SET ETAT_GENERATION_SOLDE = 1", AccesModules.ListeModule.ModuleReleve.BDD, True, Nothing, True, -1, Nothing)
    End Sub

    Public Sub FinGeneration()
        ExecuterRequete("UPDATE GESTION_AUTO SET ETAT_GENERATION_SOLDE = 0", AccesModules.ListeModule.ModuleReleve.BDD, True, Nothing, True, -1, Nothing)
    End Sub

    Public Function IsGenerationEnCours() As Boolean
        ' The field value is turned into a string and compared with 1, so any other value,
        ' including an empty one, reads as not running.
        Return (TransformeCStr(RecupererDonneeChamp(AccesModules.ListeModule.ModuleReleve.BDD, "GESTION_AUTO", "ETAT_GENERATION_SOLDE", "", False, ""), False, True) = "1")
    End Function

    Public Sub IntegrationEnCours()
        ' ETAT_INTEGRATION holds three states used by the helpers here: 1 while integrating, 2
        ' after an error and 0 when finished.
        ExecuterRequete("UPDATE GESTION_AUTO SET ETAT_INTEGRATION = 1", AccesModules.ListeModule.ModuleReleve.BDD, True, Nothing, True, -1, Nothing)
    End Sub

    Public Sub IntegrationEnErreur()
        ExecuterRequete("UPDATE GESTION_AUTO SET ETAT_INTEGRATION = 2", AccesModules.ListeModule.ModuleReleve.BDD, True, Nothing, True, -1, Nothing)
    End Sub

    Public Sub FinIntegration()
        ExecuterRequete("UPDATE GESTION_AUTO SET ETAT_INTEGRATION = 0", AccesModules.ListeModule.ModuleReleve.BDD, True, Nothing, True, -1, Nothing)
    End Sub

    Public Function IsIntegrationEnCours() As Boolean
        Return (TransformeCStr(RecupererDonneeChamp(AccesModules.ListeModule.ModuleReleve.BDD, "GESTION_AUTO", "ETAT_INTEGRATION", "", False, ""), False, True) = "1")
    End Function

    Public Function IsIntegrationEnErreur() As Boolean
        ' Only the exact value 2 reports an error, so an error state is lost as soon as
        ' IntegrationEnCours or FinIntegration overwrite it.
        Return (TransformeCStr(RecupererDonneeChamp(AccesModules.ListeModule.ModuleReleve.BDD, "GESTION_AUTO", "ETAT_INTEGRATION", "", False, ""), False, True) = "2")
    End Function

    Public Function IsIntegrationPrevAutoActivee() As Boolean
        ' Mode 2 means automatic and mode 3 semi-automatic; GetModeIntegrationRemise supplies the
        ' value.
        Return (GetModeIntegrationRemise() = "2")
    End Function

    Public Function IsIntegrationPrevSemiAutoActivee() As Boolean
        Return (GetModeIntegrationRemise() = "3")
    End Function

    Public Function GetModeIntegrationRemise() As String
        ' The mode is looked up under the key ModeIntegrationRemise in the PARAM_DIVERS store.
        ' When the key is missing, the InteRemise entry of the RELEVES section of the ini file is
        ' used instead, defaulting to 1, and that value is added to the store.
        Dim objInfo As New Chaine(AccesModules.ListeModule.ModuleReleve.BDD, "PARAM_DIVERS", "PARAM_DIVERS", True)
        If Not objInfo.IsClePresente("ModeIntegrationRemise") Then
            Dim iniFile As New GestionDesFichiersIni.GestionFichierIni(gstrPathRalreRexIni)
            Dim TypeIntegrationRemise As String = iniFile.LireINI("RELEVES", "InteRemise", "1")
            objInfo.Add("ModeIntegrationRemise", TypeIntegrationRemise)
        End If
        Return objInfo.GetValeur("ModeIntegrationRemise")
    End Function

    ''' <summary>
    ''' Creates the key if it is absent and overwrites it otherwise. Any exception from the store
    ''' returns False instead of propagating.
    ''' </summary>
    Public Function SetModeIntegrationRemise(ByVal ModeIntegrationRemise As String) As Boolean
        Try
            Dim objInfo As New Chaine(AccesModules.ListeModule.ModuleReleve.BDD, "PARAM_DIVERS", "PARAM_DIVERS", True)
            If Not objInfo.IsClePresente("ModeIntegrationRemise") Then
                objInfo.Add("ModeIntegrationRemise", ModeIntegrationRemise)
            Else
                objInfo("ModeIntegrationRemise") = ModeIntegrationRemise
            End If
            Return True
        Catch ex As Exception
            Return False
        End Try
    End Function

    ''' <summary>
    ''' docSMR is ByRef so that the caller receives the parsed missive file for later integration.
    ''' The returned string is empty when the file passes and holds an error text otherwise.
    ''' </summary>
    Public Function RelevesControleConformiteFichiersSEPAmail(ByVal strFichierAIntegrer As String, ByRef docSMR As SEPAMAIL.SEPAMAIL_Fichier) As String
        Dim strResultat As String
        Dim fichierRlv As System.IO.FileInfo
        Dim intLigne As Integer
        Dim strEnregistrement As String
        Dim strCodeEnreg As String
        Dim strTypeLigne As String
        Dim strExpressionRegExp As String
        Dim strNumCompteMouvement As String
        Dim dblTotalMontant As Double
        Dim strDevise As String
        Dim intDecimales As Integer
        Dim dtrCompte As DataRow
        Dim intCalculNb As Integer
        Dim intTotalNbEnreg As Integer
        Dim intTotalAlpha As Integer

        intLigne = 0
        strResultat = ""
        strEnregistrement = ""
        strCodeEnreg = "01"
        strNumCompteMouvement = ""
        dblTotalMontant = 0.0
        strExpressionRegExp = ""
        strDevise = ""
        intDecimales = 2
        intCalculNb = 0
        intTotalNbEnreg = 0
        intTotalAlpha = 0

        If System.IO.File.Exists(strFichierAIntegrer) = True Then

            ' The attributes are compared for equality, so only a file that is exactly ReadOnly,
            ' or exactly ReadOnly plus Archive, is reset to Archive. A read-only file with any
            ' other attribute, such as Hidden, keeps its attributes.
            If (System.IO.File.GetAttributes(strFichierAIntegrer) = _
                                             (System.IO.FileAttributes.ReadOnly Or System.IO.FileAttributes.Archive)) _
                                             Or _
                                             (System.IO.File.GetAttributes(strFichierAIntegrer) = System.IO.FileAttributes.ReadOnly) Then
                'Réinitialisation des attributs du fichier
                System.IO.File.SetAttributes(strFichierAIntegrer, FileAttributes.Archive)
            End If

            fichierRlv = New FileInfo(strFichierAIntegrer)

            ' Only XML files are analysed here; an existing file that is not XML leaves
            ' strResultat empty and so returns an empty string.
            If Transmission.isXML(strFichierAIntegrer) Then
                docSMR = SEPAmailRUBIS.SMRGetMissiveFile(strFichierAIntegrer)
                If Not docSMR Is Nothing Then
                    strResultat = RelevesAnalyseSEPAmailMissiveFile(docSMR, fichierRlv)
                Else
                    ' A parse that yields Nothing is reported as an incorrect file rather than
                    ' raising.
                    strResultat = "Fichier incorrect"
                End If

                Return strResultat
            End If

        Else
            Dim int1 As Integer = 1
            Do While InStr(int1, strFichierAIntegrer, "\", CompareMethod.Text) <> 0
                int1 = InStr(int1, strFichierAIntegrer, "\", CompareMethod.Text) + 1
            Loop

            strResultat = "Fichier inexistant."
        End If

        Return strResultat
    End Function

    ''' <summary>
    ''' Missives are checked one by one, and the file passes as soon as at least one of them passes.
    ''' </summary>
    Public Function RelevesAnalyseSEPAmailMissiveFile(ByVal doc As SEPAMAIL.SEPAMAIL_Fichier, fi As FileInfo) As String
        Try
            Dim i As Integer = -1
            Dim type As SoldeLia.smr.MessageType? = Nothing
            Dim libelletype As String = String.Empty
            Dim etat As Boolean = False
            Dim lstMssgErr As New List(Of String)

            'BLOCS DES VERIFICATIONS
            For Each msv As SoldeLia.smr.Missive In doc.MsvCollection
                Dim TtlRecCrd As Boolean = True

                ' The index counts every missive, acknowledgements included, so the numbers in the
                ' error messages are zero-based positions within the whole collection.
                i = i + 1

                ' Un acquittement n'a pas de message à contrôler : il est rapproché à l'intégration
                If msv.sepamail_missive_001.MsvTyp = smr.MissiveType.Acknowledgement OrElse msv.sepamail_missive_001.MsvTyp = smr.MissiveType.Acquittement Then
                    etat = True
                    Continue For
                End If

                Dim nbrReport As Integer = 0
                Dim nbrRequest As Integer = 0
                ' The message type and its label are taken from the first non-acknowledgement
                ' missive only, and every later missive is checked as if it had that same type.
                If Not type.HasValue Then
                    type = msv.sepamail_missive_001.MsvBdy.sepamail_message_001.MsgHdr.MsgTyp
                    If type = smr.MessageType.activationreportpaymentactivation Then
                        libelletype = "SEPAmail - Report"
                    ElseIf type = smr.MessageType.activationrequestpaymentactivation Then
                        libelletype = "SEPAmail - Request"
                    ElseIf type = smr.MessageType.activationenrollpaymentactivation Then
                        libelletype = "SEPAmail - Enroll"
                    Else
                        ' Types other than report, request and enroll get a generic label and
                        ' match none of the branches below, so they produce neither a pass nor an
                        ' error.
                        libelletype = "SEPAmail - " & type.Value.ToString
                    End If
                End If

                Dim nummandat As String = String.Empty
                Dim daterefus As Date? = Nothing
                Dim cpte As Compte_Emetteur = Nothing
                Dim idmissive As String = msv.sepamail_missive_001.MsvId

                If type = smr.MessageType.activationreportpaymentactivation Then
                    Dim rprt As SoldeLia.pain014.CreditorPaymentActivationRequestStatusReportV01 = msv.sepamail_missive_001.MsvBdy.sepamail_message_001.MsgBdy.PaymentActivationReport.sepamail_message_payment_activation_report_001.RepCompl.Report
                    Dim xt_OrgnlCreDtTm As DateTime = rprt.OrgnlGrpInfAndSts.OrgnlCreDtTm
                    daterefus = xt_OrgnlCreDtTm
                    ' Only the creditor account of the first transaction of the first original
                    ' payment block is used; an empty collection throws and is caught below as a
                    ' blocking error.
                    Dim xt_accountidentification4choice As SoldeLia.pain014.AccountIdentification4Choice = rprt.OrgnlPmtInfAndStsCollection(0).TxInfAndStsCollection(0).OrgnlTxRef.CdtrAcct.Id
                    Dim strIban As String = xt_accountidentification4choice.IBAN
                    Dim strDevise As String = "EUR"
                    'Recherche du dossier 
                    cpte = ContenuFichier.Recuperation_Info_Compte(strIban, strDevise, "")
                    xt_accountidentification4choice.IBAN = strIban
                    nummandat = cpte.Libelle_Compte
                    rprt = Nothing
                End If

                If libelletype = "SEPAmail - Report" Then
                    Dim rpt As SoldeLia.smr.sepamail_message_payment_activation_report_001 = msv.sepamail_missive_001.MsvBdy.sepamail_message_001.MsgBdy.PaymentActivationReport.sepamail_message_payment_activation_report_001

                    Dim FoundDrenumber As Integer = 0
                    ' A report passes only when its payment request number can be found in the
                    ' database; otherwise the missive is skipped with an error.
                    Dim drenum As String = SEPAmailRUBIS.SMRGetDRENumFromMissiveP14(msv)
                    If IsEmpty(drenum, True) Then
                        lstMssgErr.Add("Missive " & CStr(i) & " : " & "La demande de règlement associée n'a pas été retrouvée en base")
                        GoTo continueforeach
                    End If

                    Dim etatbdd As String = String.Empty
                    etatbdd = rpt.RepCompl.Report.OrgnlPmtInfAndStsCollection(0).TxInfAndStsCollection(0).TxSts.ToString

                    ' Only the four status codes ACSC, ACSP, ACWC and RJCT are accepted and turned
                    ' into readable labels; any other code records an error for this missive.
                    Select Case etatbdd
                        Case "ACSC"
                            etatbdd = "Accepté avec règlement complet"
                        Case "ACSP"
                            etatbdd = "Accepté par le débiteur"
                        Case "ACWC"
                            etatbdd = "Accepté avec changements sur le règlement"
                        Case "RJCT"
                            etatbdd = "Rejeté"
                        Case Else
                            lstMssgErr.Add("Missive " & CStr(i) & " : " & "Etat inconnu : " & etatbdd)
                            GoTo continueforeach
                    End Select

                    nbrReport = nbrReport + 1
                    etat = True

                ElseIf libelletype = "SEPAmail - Request" Then
                    cpte = ContenuFichier.Recuperation_Info_Compte(msv.sepamail_missive_001.MsvBdy.sepamail_message_001.MsgBdy.PaymentActivationRequest.sepamail_message_payment_activation_request_001.ReqCompl.Request.PmtInfCollection(0).CdtTrfTxCollection(0).CdtrAcct.Id.IBAN, "EUR", "")
                    ' A Dos_Code of -1 from the lookup means the creditor IBAN matches no known
                    ' account.
                    If cpte.Dos_Code = -1 Then
                        lstMssgErr.Add("Missive " & CStr(i) & " : " & "Compte émetteur inconnu")
                        GoTo continueforeach
                    End If
                    nbrRequest = nbrRequest + 1
                    etat = True

                ElseIf libelletype = "SEPAmail - Enroll" Then
                    ' Enrollment missives pass without any further check.
                    nbrReport = nbrReport + 1
                    etat = True

                End If

continueforeach:
            Next

            ' A single passing missive makes the whole file pass, and the collected errors of the
            ' other missives are then discarded. An empty collection leaves etat False and returns
            ' the error prefix with an empty list.
            If etat Then
                Return String.Empty
            End If

            Return "Erreur lors de l'analyse : " & String.Join(vbNewLine, lstMssgErr.ToArray)

        Catch ex As Exception
            ' The message and stack trace are returned as text instead of propagating, so the
            ' caller always gets a string.
            Return "Erreur bloquante lors de l'analyse : " & ex.Message & ex.StackTrace
        End Try
    End Function

    ''' <summary>
    ''' Returns an empty string when the file conforms, and otherwise the first error found.
    ''' </summary>
    Public Function RelevesControleConformiteFichiersExtraits(ByVal strFichierAIntegrer As String) As String

        Dim strResultat As String
        Dim fichierRlv As System.IO.FileInfo
        Dim intLigne As Integer
        Dim strEnregistrement As String
        Dim strCodeEnreg As String
        Dim strTypeLigne As String
        Dim strExpressionRegExp As String
        Dim strNumCompteMouvement As String
        Dim dblTotalMontant As Double
        Dim strDevise As String
        Dim intDecimales As Integer
        Dim dtrCompte As DataRow
        Dim intCalculNb As Integer
        Dim intTotalNbEnreg As Integer
        Dim intTotalAlpha As Integer

        intLigne = 0
        strResultat = ""
        strEnregistrement = ""
        strCodeEnreg = "01"
        strNumCompteMouvement = ""
        dblTotalMontant = 0.0
        strExpressionRegExp = ""
        strDevise = ""
        intDecimales = 2
        intCalculNb = 0
        intTotalNbEnreg = 0
        intTotalAlpha = 0
        ' Compte nommé par un refus : celui du fichier contrôlé, jamais celui de l'intégration précédente
        gstrCompteEnCoursIntegration = Nothing

        If System.IO.File.Exists(strFichierAIntegrer) = True Then
            'Gestion des CAMT 053
            Dim sr As System.IO.StreamReader

            ' The account list is loaded once and cached in the module-level DataViewCompte,
            ' sorted on DOS_CB, DOS_CG and DOS_COMPTE. It is never reloaded, so accounts added
            ' later are not seen until the module is reset.
            If DataViewCompte Is Nothing Then

                Dim requeteListeCompte As String = "SELECT * FROM Domiciliation_Societe, Societe WHERE domiciliation_societe.SOC_CODE=societe.SOC_CODE;"
                Dim dataCompte As DataTable = RecupererDonneesBase(requeteListeCompte, AccesModules.ListeModule.ModuleSociete.BDD, True, Nothing, -1, Nothing, Nothing)
                DataViewCompte = New DataView(dataCompte)

                DataViewCompte.Sort = "DOS_CB, DOS_CG, DOS_COMPTE"

            End If

            If (System.IO.File.GetAttributes(strFichierAIntegrer) = _
                                             (System.IO.FileAttributes.ReadOnly Or System.IO.FileAttributes.Archive)) _
                                             Or _
                                             (System.IO.File.GetAttributes(strFichierAIntegrer) = System.IO.FileAttributes.ReadOnly) Then
                'Réinitialisation des attributs du fichier
                System.IO.File.SetAttributes(strFichierAIntegrer, FileAttributes.Archive)
            End If

            fichierRlv = New FileInfo(strFichierAIntegrer)

            If Transmission.isXML(strFichierAIntegrer) Then
                ' XML files are sent to the CAMT 052 or 053 analyser and return straight away;
                ' only non-XML files reach the line reader below.
                If General.IsCamt052(strFichierAIntegrer) Then
                    Return ReleveAnalyseCamt052(strFichierAIntegrer)
                Else
                    Return ReleveAnalyseCamt053(strFichierAIntegrer)
                End If
            End If

            sr = New System.IO.StreamReader(fichierRlv.FullName, System.Text.Encoding.Default)
            ' The Finally closes the reader even when the validator or a CInt conversion throws
            ' while a line is processed.
            Try
            intLigne = 0
            While sr.Peek() >= 0
                intLigne = intLigne + 1
                strEnregistrement = sr.ReadLine
                ' Each line is validated against the record code expected after the previous line,
                ' with the current account key and running total. The first failing line stops the
                ' read, and its number is added to the message.
                strResultat = RelevesControlerEnregistrementsFichiersExtraits(strEnregistrement, strCodeEnreg, strNumCompteMouvement, dblTotalMontant, strExpressionRegExp)
                If strResultat <> "" Then
                    strResultat = "Erreur " & strResultat & " Dans le fichier à la ligne " & intLigne & "."
                    Exit While
                End If
                ' The expected sequence is a 01 line, then 04 or 07, then any run of 04 or 05
                ' lines, then a 07 that returns the expectation to 01.
                strTypeLigne = Left(strEnregistrement, 2)
                Select Case strTypeLigne
                    Case "01"
                        strCodeEnreg = "04/07"

                        ' The key is built from the characters at positions 3 to 7, 12 to 16 and
                        ' 22 to 32. Each non-alphanumeric character becomes 0, giving a
                        ' 21-character string.
                        strExpressionRegExp = Regex.Replace(Mid(strEnregistrement, 3, 5), "[^A-Za-z0-9]", "0") & _
                                              Regex.Replace(Mid(strEnregistrement, 12, 5), "[^A-Za-z0-9]", "0") & _
                                              Regex.Replace(Mid(strEnregistrement, 22, 11), "[^A-Za-z0-9]", "0")
                        ' The check key that GeneralControlerRib computes for the 21 characters
                        ' followed by 00 is appended, so refusal messages name the full account of
                        ' the file being checked.
                        gstrCompteEnCoursIntegration = strExpressionRegExp & General.GeneralControlerRib(strExpressionRegExp & "00")
                        strDevise = Trim(Mid(strEnregistrement, 17, 3))
                        ' Position 20 gives the number of decimals for the amount; when it is
                        ' blank, EUR uses 2 and any other currency uses 0. For example, a blank
                        ' digit with USD gives 0, and a digit of 3 gives 3 whatever the currency.
                        If Trim(Mid(strEnregistrement, 20, 1)) = "" Then
                            If strDevise = "EUR" Then
                                intDecimales = 2
                            Else
                                intDecimales = 0
                            End If
                        Else
                            intDecimales = CInt(Trim(Mid(strEnregistrement, 20, 1)))
                        End If
                        ' The total starts from the amount at positions 91 to 104 of the 01 line.
                        dblTotalMontant = RelevesControlerMontant(Trim(Mid(strEnregistrement, 91, 14)), intDecimales)

                    Case "04"
                        strCodeEnreg = "04/05/07"

                        strDevise = Trim(Mid(strEnregistrement, 17, 3))
                        If Trim(Mid(strEnregistrement, 20, 1)) = "" Then
                            If strDevise = "EUR" Then
                                intDecimales = 2
                            Else
                                intDecimales = 0
                            End If
                        Else
                            intDecimales = CInt(Trim(Mid(strEnregistrement, 20, 1)))
                        End If
                        ' Each 04 amount is added through Decimal before being stored back as a
                        ' Double. For example, 1000.00 from the 01 line plus 25.50 and 4.50 from
                        ' two 04 lines gives 1030.00 by the time the 07 line is validated.
                        dblTotalMontant = CDec(dblTotalMontant) + CDec(RelevesControlerMontant(Trim(Mid(strEnregistrement, 91, 14)), intDecimales))

                    ' A 05 line only continues the current block and does not change the total.
                    Case "05"
                        strCodeEnreg = "04/05/07"

                    Case "07"
                        strCodeEnreg = "01"

                        strDevise = Trim(Mid(strEnregistrement, 17, 3))
                        If Trim(Mid(strEnregistrement, 20, 1)) = "" Then
                            If strDevise = "EUR" Then
                                intDecimales = 2
                            Else
                                intDecimales = 0
                            End If
                        Else
                            intDecimales = CInt(Trim(Mid(strEnregistrement, 20, 1)))
                        End If

                        ' The 07 line has already been validated against the accumulated total
                        ' above, so resetting the total here only prepares the next 01 block.
                        dblTotalMontant = 0.0
                        intCalculNb = 0

                End Select
            End While

            Finally
                sr.Close()
            End Try
        Else
            Dim int1 As Integer = 1
            Do While InStr(int1, strFichierAIntegrer, "\", CompareMethod.Text) <> 0
                int1 = InStr(int1, strFichierAIntegrer, "\", CompareMethod.Text) + 1
            Loop

            strResultat = "Fichier inexistant."
        End If

        ' The outcome is assigned to the function name, so a missing file returns its message and
        ' a conforming file returns an empty string.
        RelevesControleConformiteFichiersExtraits = strResultat

    End Function


End Module

Imports System.IO
Imports System.Xml.Serialization
Imports System.Text

Public Module Statistic

    ''' <summary>
    ''' Shared instance that UploadStatistic reads and serializes. It must be created and filled,
    ''' usually through StatisticClient.Load, before the upload runs. If it is Nothing, the first
    ''' access throws, and the Catch in UploadStatistic only logs the error.
    ''' </summary>
    Public gCurrentStatistic As StatisticClient = Nothing

    ''' <summary>
    ''' Envoi des statistiques sur le site web
    ''' </summary>
    <System.Reflection.Obfuscation(Exclude:=False, Feature:="preset(maximum);")> _
    Public Sub UploadStatistic()

        ' Every failure in the upload is logged through AddEntreeRapport and never rethrown, so
        ' the caller cannot tell whether the statistics were sent. Before serializing,
        ' Coface.Logins in the shared object is replaced by its Crypter output, and it keeps that
        ' form after the call.
        Try


            'chiffrement des logins coface
            If gCurrentStatistic.Coface IsNot Nothing AndAlso Not IsEmpty(gCurrentStatistic.Coface.Logins, True) Then gCurrentStatistic.Coface.Logins = Crypter(gCurrentStatistic.Coface.Logins)

            'serialiser notre classe de stats
            Dim memStream As MemoryStream = New MemoryStream()
            ' XmlSerializer writes every public read/write property of StatisticClient and of the
            ' nested classes. A property added to any of them is sent automatically. Sub-objects
            ' still Nothing, such as modules that are not licensed, are left out of the XML.
            Dim ser As XmlSerializer = New XmlSerializer(GetType(StatisticClient))
            ' The serializer writes into the memory stream. ToArray on the next line returns all
            ' written bytes whatever the stream position is, so no rewind is needed.
            ser.Serialize(memStream, gCurrentStatistic)

            ' Decodes the bytes as UTF-8, the encoding XmlSerializer uses by default when writing
            ' to a stream.
            Dim strXML = Encoding.UTF8.GetString(memStream.ToArray)

            'chiffrer la citation serialiser
            Dim bytesKey As Byte() = New UTF8Encoding().GetBytes("CLE_AES_16_OCTET")
            ' The key and the IV are the UTF-8 bytes of two 16-character ASCII strings, so each is
            ' 16 bytes long: the AES block size needed for the IV, and a 128-bit key. The
            ' receiving page must use the same pair to decrypt the payload.
            Dim bytesIV As Byte() = New UTF8Encoding().GetBytes("VECTEUR_INIT_16O")
            ' The encrypted bytes are turned into Base64 so they can travel as a plain text form
            ' field.
            Dim strCryptXml As String = Convert.ToBase64String(EncryptTextToMemoryAES(strXML, bytesKey, bytesIV))

            'envoyer les statistiques
            Dim urlDestination As String = _
                New GestionDesFichiersIni.GestionFichierIni(GestionDesFichiersIni.gstrPathRalreRexIni).LireINI("Internet", "ServeurWeb", Nothing)

            ' When the INI key is missing or blank, a built-in base address is used instead.
            If IsEmpty(urlDestination, True) _
            Then urlDestination = "https://se.statistiques.example"

            ' Plain concatenation, so a base address ending in "/" in the INI file would produce a
            ' doubled slash before the path.
            Dim urlAPI As String = urlDestination & "/se2/accueilse2.php"

            ' The payload is posted under the form field name "data_stat". The Boolean result is
            ' the only success signal, and there is no retry.
            Dim resultDL As Boolean = Internet.PostDonnee(urlAPI, "data_stat", strCryptXml)

            If Not resultDL Then
                ' A failed post is recorded in the report, and the method still returns normally.
                AddEntreeRapport("Problème lors de l'upload des données", Nothing, True, False, False)
            End If

        Catch ex As Exception
            ' Exceptions from serialization, encryption, INI reading or the post all end up here,
            ' with only their message kept.
            AddEntreeRapport("Problème lors de l'upload des données : " & ex.Message, Nothing, True, False, False)
        End Try

    End Sub

#Region "Classes"

    ''' <summary>
    ''' Payload class. Load fills it from INI files, configuration, the module databases and the log
    ''' database. A module sub-object is created only when its section runs, so sections that don't
    ''' run stay Nothing and are absent from the XML.
    ''' </summary>
    Public Class StatisticClient
        Public Property NumVersion As String = Nothing
        Public Property NumeroSerie As String = Nothing
        Public Property VersionSev2 As String = Nothing

        Public Property Portefeuille As StatisticModule = Nothing
        Public Property Virement As StatisticModule = Nothing
        Public Property Prelevement As StatisticModule = Nothing
        Public Property VirementInternational As StatisticModule = Nothing
        Public Property Releve As StatisticReleve = Nothing
        Public Property SCT As StatisticSCT = Nothing
        Public Property SDD As StatisticSDD = Nothing
        Public Property SMR As StatisticSMR = Nothing
        Public Property B2B As StatisticB2B = Nothing
        Public Property Transmission As StatisticTransmission = Nothing
        Public Property Coface As StatisticCoface = Nothing
        ''' <summary>
        ''' Unlike its neighbours it has no initializer, but as a reference-type property it still
        ''' starts as Nothing.
        ''' </summary>
        Public Property ZALVINIA As StatisticSem
        Public Property Divers As StatisticDiverses = Nothing
        Public Property Conversion As StatisticConversion = Nothing

        '; Information concernant la résolution
        Public Property Resolution As String = Nothing
        Public Property OS As String = Nothing

#Disable Warning BC42105, BC42106, BC42353

        ''' <summary>
        ''' Most counters are updated with += and strings are appended, so calling Load twice on the
        ''' same instance doubles the counts and repeats the lists. NbBases and NbProfil are
        ''' assigned, and OS and Resolution are filled only while they are Nothing.
        ''' </summary>
        Public Sub Load()

            ' An exception anywhere outside the inner Try blocks stops the remaining sections.
            ' Earlier sections stay filled and the error is only logged.
            Try
                'recuperer le numero de version par fichier ini et le numero de serie
                NumVersion = New GestionDesFichiersIni.GestionFichierIni(GestionDesFichiersIni.gstrPathRalreRexIni).LireINI("GENERAL", "NumVersion", "0")
                ' The serial number comes from the loaded XML configuration, not from the INI
                ' file.
                NumeroSerie = ConfigXMLSe.NUM_SERIE

                ' VersionSev2 is filled from the file's ProductVersion only when that executable
                ' sits in the application folder. Otherwise it stays Nothing and is omitted from
                ' the XML.
                If File.Exists(My.Application.Info.DirectoryPath & "\Suite Entreprise.exe") Then
                    Dim fvi As FileVersionInfo
                    fvi = FileVersionInfo.GetVersionInfo(My.Application.Info.DirectoryPath & "\Suite Entreprise.exe")
                    VersionSev2 = fvi.ProductVersion
                End If

                '; Obtention des informations sur la résolution et version de Windows
                If OS Is Nothing Then
                    Try
                        ' Combines the friendly OS name with the runtime version string. Example:
                        ' "Microsoft Windows 10 Pro (Microsoft Windows NT 10.0.19045.0)".
                        OS = My.Computer.Info.OSFullName & " (" & Environment.OSVersion.VersionString & ")"
                    Catch ex As Exception
                        AddEntreeRapport("Problème lors de la constitution des stats - de l'OS : " & ex.Message, Nothing, True, False, False)
                        ' Fallback so the OS field is never left empty once this step has failed.
                        OS = "Windows"
                    End Try
                End If

                If Resolution Is Nothing Then
                    Try
                        ' On the first screen Resolution is still Nothing, so no separator is
                        ' added. Each later screen gets "|" first. Two screens of 1920x1080 and
                        ' 1280x1024 therefore give "1920x1080|1280x1024".
                        For Each Screen As System.Windows.Forms.Screen In System.Windows.Forms.Screen.AllScreens
                            If Resolution IsNot Nothing Then
                                Resolution &= "|"
                            End If
                            Resolution &= CStr(Screen.Bounds.Width) & "x" & CStr(Screen.Bounds.Height)
                        Next
                    Catch ex As Exception
                        AddEntreeRapport("Problème lors de la constitution des stats - de la résolution : " & ex.Message, Nothing, True, False, False)
                        ' After a failure, the field carries this error text instead of sizes, and
                        ' the inner Catch lets the rest of Load go on.
                        Resolution = "Problème lors de la constitution des stats de la résolution"
                    End Try
                End If

                '***PORTEFEUILLE***
                Dim row As DataRow = Nothing

                ' Gestion des erreurs dans le SELECT COUNT() (Nombre de fiches)
                If AccesModule.NumeroSerie.Portefeuille Then   'si le module est activé
                    ' Counts portfolio clients in the portfolio module's own database. The object
                    ' is created even when the query returns no row, so a failed query still sends
                    ' an NbFiche of 0.
                    row = RecupererDonneesDataRow("SELECT COUNT(ID_CLIENT) FROM CLIENT", ListeModule.ModulePortefeuille.BDD(), Nothing, True, -1, Nothing, Nothing)

                    If Portefeuille Is Nothing Then
                        Portefeuille = New StatisticModule
                    End If
                    If row IsNot Nothing Then
                        Portefeuille.NbFiche += TransformeCInt(row(0), 0D)
                    End If
                End If

                '***VIREMENT***
                If AccesModule.NumeroSerie.Virement Then
                    ' BENEFICIAIRE is also counted for international transfers and SEPA credit
                    ' transfers. Each query runs against a different module database, so the three
                    ' counts are separate.
                    row = RecupererDonneesDataRow("SELECT COUNT(ID_BENEF) FROM BENEFICIAIRE", ListeModule.ModuleVirement.BDD(), Nothing, True, -1, Nothing, Nothing)

                    If Virement Is Nothing Then
                        Virement = New StatisticModule
                    End If
                    If row IsNot Nothing Then
                        Virement.NbFiche += TransformeCInt(row(0), 0D)
                    End If
                End If

                '***PRELEVEMENT***
                If AccesModule.NumeroSerie.Prelevement Then
                    row = RecupererDonneesDataRow("SELECT COUNT(ID_DEST) FROM DESTINATAIRE", ListeModule.ModulePrelevement.BDD(), Nothing, True, -1, Nothing, Nothing)

                    If Prelevement Is Nothing Then
                        Prelevement = New StatisticModule
                    End If
                    If row IsNot Nothing Then
                        Prelevement.NbFiche += TransformeCInt(row(0), 0D)
                    End If
                End If

                '***VIREMENT INTERNATIONAL***
                If AccesModule.NumeroSerie.VirementInternational Then
                    ' Here the object is created before the query rather than after it. The result
                    ' is the same: it exists whenever the module is licensed.
                    If VirementInternational Is Nothing Then
                        VirementInternational = New StatisticModule
                    End If

                    row = RecupererDonneesDataRow("SELECT COUNT(ID_BENEF) FROM BENEFICIAIRE", ListeModule.ModuleVIRINT.BDD(), Nothing, True, -1, Nothing, Nothing)
                    If row IsNot Nothing Then
                        VirementInternational.NbFiche += TransformeCInt(row(0), 0D)
                    End If
                End If

                '***RELEVE DE COMPTE***
                If AccesModule.NumeroSerie.Releve Then
                    ' Two counts are taken from the statement database, entries and statements. A
                    ' missing row for one does not affect the other.
                    If Me.Releve Is Nothing Then
                        Me.Releve = New StatisticReleve
                    End If

                    ' Gestion des erreurs dans le SELECT COUNT() (Nombre d'écritures)
                    row = RecupererDonneesDataRow("SELECT Count(ECR_NUM) FROM ECRITURE", ListeModule.ModuleReleve.BDD(), Nothing, True, -1, Nothing, Nothing)
                    If row IsNot Nothing Then
                        Releve.NbEcriture += TransformeCInt(row(0), 0D)
                    End If

                    ' Gestion des erreurs dans le SELECT COUNT() (Nombre de relevés)
                    row = RecupererDonneesDataRow("SELECT Count(REL_NUM) FROM RELEVE", ListeModule.ModuleReleve.BDD(), Nothing, True, -1, Nothing, Nothing)
                    If row IsNot Nothing Then
                        Releve.NbReleve += TransformeCInt(row(0), 0D)
                    End If
                End If

                '***SEPA CREDIT TRANSFERT***
                If AccesModule.NumeroSerie.SEPACreditTransfert Then
                    ' NbFiche counts all beneficiaries. NbGenere counts only transfers whose
                    ' remittance was created on or after now minus 30 days, through the date
                    ' literal that FormaterDate builds.
                    If Me.SCT Is Nothing Then
                        Me.SCT = New StatisticSCT
                    End If

                    row = RecupererDonneesDataRow("SELECT COUNT(ID_BENEF) FROM BENEFICIAIRE", ListeModule.ModuleSEPACreditTransfert.BDD(), Nothing, True, -1, Nothing, Nothing)
                    If row IsNot Nothing Then
                        Me.SCT.NbFiche += TransformeCInt(row(0), 0D)
                    End If

                    ' Gestion des erreurs dans le SELECT COUNT()
                    row = RecupererDonneesDataRow("SELECT Count(CT_NUM) FROM CREDIT_TRANSFERT, REMISE_CT WHERE CREDIT_TRANSFERT.RECT_NUM = REMISE_CT.RECT_NUM AND REMISE_CT.RECT_CREATION >= " & FormaterDate(Now.AddDays(-30), False), ListeModule.ModuleSEPACreditTransfert.BDD(), Nothing, True, -1, Nothing, Nothing)
                    ' A Nothing row, for instance from a failed query, leaves NbGenere at its
                    ' previous value.
                    If row IsNot Nothing Then
                        Me.SCT.NbGenere += TransformeCInt(row(0), 0D)
                    End If
                End If

                '***SEPA DEBIT DIRECT***
                If AccesModule.NumeroSerie.SEPADebitDirect Then
                    ' The direct debit section takes four counts: recipients, all mandates,
                    ' mandates with a dematerialized id, and debits from remittances of the last
                    ' 30 days.
                    If Me.SDD Is Nothing Then
                        Me.SDD = New StatisticSDD
                    End If

                    row = RecupererDonneesDataRow("SELECT COUNT(ID_DEST) FROM DESTINATAIRE", ListeModule.ModuleSEPADebitDirect.BDD(), Nothing, True, -1, Nothing, Nothing)
                    If row IsNot Nothing Then
                        Me.SDD.NbFiche += TransformeCInt(row(0), 0D)
                    End If

                    row = RecupererDonneesDataRow("SELECT Count(ID_MANDAT) FROM MANDAT", ListeModule.ModuleSEPADebitDirect.BDD(), Nothing, True, -1, Nothing, Nothing)
                    If row IsNot Nothing Then
                        Me.SDD.NbMandat += TransformeCInt(row(0), 0D)
                    End If
                    ' Only mandates whose ID_MANDAT_DEMAT is set are counted, so NbMandatDemat is
                    ' a subset of NbMandat.
                    row = RecupererDonneesDataRow("SELECT Count(ID_MANDAT) FROM MANDAT WHERE ID_MANDAT_DEMAT IS NOT NULL", ListeModule.ModuleSEPADebitDirect.BDD(), Nothing, True, -1, Nothing, Nothing)
                    If row IsNot Nothing Then
                        Me.SDD.NbMandatDemat += TransformeCInt(row(0), 0D)
                    End If

                    ' Gestion des erreurs dans le SELECT COUNT()
                    row = RecupererDonneesDataRow("SELECT Count(DD_NUM) As NB_SDD FROM DEBIT_DIRECT, REMISE_DD WHERE DEBIT_DIRECT.DD_NUM = REMISE_DD.REDD_NUM AND REMISE_DD.REDD_CREATION >= " & FormaterDate(Now.AddDays(-30), False), ListeModule.ModuleSEPADebitDirect.BDD(), Nothing, True, -1, Nothing, Nothing)
                    If row IsNot Nothing Then
                        Me.SDD.NbGenere += TransformeCInt(row(0), 0D)
                    End If
                End If

                ' The same recipient and 30-day debit queries as the direct debit section, run
                ' against the B2B module database.
                If AccesModule.NumeroSerie.SEPADebitDirectB2b Then
                    If B2B Is Nothing Then
                        B2B = New StatisticB2B
                    End If

                    row = RecupererDonneesDataRow("SELECT COUNT(ID_DEST) FROM DESTINATAIRE", ListeModule.ModuleSEPADebitDirectB2B.BDD(), Nothing, True, -1, Nothing, Nothing)
                    If row IsNot Nothing Then
                        Me.B2B.NbFiche += TransformeCInt(row(0), 0D)
                    End If

                    row = RecupererDonneesDataRow("SELECT Count(DD_NUM) As NB_SDD FROM DEBIT_DIRECT, REMISE_DD WHERE DEBIT_DIRECT.DD_NUM = REMISE_DD.REDD_NUM AND REMISE_DD.REDD_CREATION >= " & FormaterDate(Now.AddDays(-30), False), ListeModule.ModuleSEPADebitDirectB2B.BDD(), Nothing, True, -1, Nothing, Nothing)
                    If row IsNot Nothing Then
                        Me.B2B.NbGenere += TransformeCInt(row(0), 0D)
                    End If
                End If

                '***DIVERS (Sociétés et Banques)***
                If Divers Is Nothing Then
                    Divers = New StatisticDiverses
                End If

                ' The Divers section runs whatever the licence, so Divers is always present in the
                ' payload.
                row = RecupererDonneesDataRow("SELECT COUNT(DOS_CODE) FROM DOMICILIATION_SOCIETE", ListeModule.ModuleSociete.BDD(), Nothing, True, -1, Nothing, Nothing)
                If row IsNot Nothing Then
                    Divers.NbCompte += TransformeCInt(row(0), 0D)
                End If

                ' NbBanques is the number of distinct BIC values among company accounts, taken
                ' from the row count rather than from a COUNT query.
                Dim tabRow As DataRowCollection = RecupererDonneesTabDataRow("SELECT DISTINCT DOS_BIC FROM DOMICILIATION_SOCIETE", ListeModule.ModuleSociete.BDD(), Nothing, True, -1, Nothing)
                If tabRow IsNot Nothing Then
                    Divers.NbBanques += TransformeCInt(tabRow.Count, 0D)
                End If

                ' Gestion des erreurs dans le SELECT COUNT()
                row = RecupererDonneesDataRow("SELECT Count(SOC_CODE) FROM SOCIETE", ListeModule.ModuleSociete.BDD(), Nothing, True, -1, Nothing, Nothing)
                If row IsNot Nothing Then
                    Divers.NbSociete += TransformeCInt(row(0), 0D)
                    ' The name/identifier list is appended only when the company count query
                    ' returned a row.
                    Divers.ListeSIREN &= GetListeSocieteSIREN()
                End If

                ' Assigned, not added, so repeated loads do not inflate it.
                Divers.NbBases = glstCheminBaseDeDonnee.Count

                ' One is subtracted from the profile count. With an empty collection the result is
                ' -1.
                Divers.NbProfil = ConfigXMLSe.PROFILSCollection.Count - 1

                Try
                    ' Only the first profile not named "_DEFAULT_" that has a SQL Server
                    ' connection string is used; Exit For stops the loop there. Its decrypted
                    ' database list is split on commas, so "a,b,c" gives NbBasesSQL = 3. Errors in
                    ' this loop are ignored.
                    For Each itemProfil As PROFILS In ConfigXMLSe.PROFILSCollection
                        If itemProfil.NOM <> "_DEFAULT_" Then
                            If Not String.IsNullOrEmpty(itemProfil.SQL_SERVER_CONNECTION_STRING) Then
                                Divers.IsSQL = True
                                If itemProfil.SQL_SERVER_LISTE_BDD IsNot Nothing Then Divers.NbBasesSQL = DeCrypter(itemProfil.SQL_SERVER_LISTE_BDD).Split(","c).Length
                                Exit For
                            End If
                        End If
                    Next
                Catch ex As Exception
                    ' nothing
                End Try

                '--mise à jour de la liste des pays
                Dim lst As List(Of String) = StatistiquesListeCodePays()
                ' Merges codes already in ListePays with the fresh list. An empty ListePays splits
                ' into one empty string, which the IsNullOrEmpty test skips.
                Dim tbPaysDivers() As String = Divers.ListePays.Split(","c)
                For i As Integer = 0 To tbPaysDivers.Length - 1
                    ' Codes carried over are added after the already sorted fresh codes, so the
                    ' result is not fully sorted. Fresh BE,FR plus existing DE,FR gives
                    ' "BE,FR,DE".
                    If Not lst.Contains(tbPaysDivers(i)) AndAlso Not String.IsNullOrEmpty(tbPaysDivers(i)) Then
                        AddList(lst, tbPaysDivers(i))
                    End If
                Next
                Divers.ListePays = String.Join(",", lst.ToArray)


                '***SIGNATURE ELECTRONIQUE (Transmission)***
                If AccesModule.NumeroSerie.Transmission Then
                    If Me.Transmission Is Nothing Then
                        Me.Transmission = New StatisticTransmission
                    End If

                    ' Counts distinct bank codes of EBICS servers whose HPB value is not blank.
                    ' When no row is returned, the counter is left unchanged.
                    Dim dt As DataTable = RecupererDonneesBase("SELECT DISTINCT(CODE_BANQUE) FROM SERV_EBICS,SERVEUR WHERE HPB <> '' AND SERVEUR.ID_SERVEUR = SERV_EBICS.ID_SERVEUR", ListeModule.ModuleTransmission.BDD(), True, Nothing, -1, Nothing, Nothing)
                    If dt IsNot Nothing AndAlso dt.Rows.Count > 0 Then
                        Me.Transmission.NbServeurEbics += TransformeCInt(dt.Rows.Count, 0D)
                    End If


                    ' Signature actions are read from the log database over the last calendar
                    ' month (AddMonths(-1)), whereas the SEPA counts above use a 30-day window.
                    row = RecupererDonneesDataRow("SELECT COUNT(ID_ACTION) FROM Log WHERE CODE_ACTION=" & CStr(CodeActionLog.Signature) & " AND DATE_ACTION>=" & FormaterDate(Now.AddMonths(-1), False), ListeBDD.LOG, Nothing, True, -1, Nothing, Nothing)
                    If row IsNot Nothing Then
                        Me.Transmission.NbSignatureMoisGlissant += TransformeCInt(row(0), 0D)
                    End If
                End If


                '***COFACE RATING (SPV)***
                If CDbl(New GestionDesFichiersIni.GestionFichierIni(GestionDesFichiersIni.gstrPathRalreRexIni).LireINI("CofaceRating", "ActiverCofaceRating", "-1")) = 1 Then
                    ' This section depends on the INI flag ActiverCofaceRating being 1, not on the
                    ' licence. The default "-1" disables it. A non-numeric INI value makes CDbl
                    ' throw, which ends Load through the outer Catch.
                    If Coface Is Nothing Then
                        Coface = New StatisticCoface
                    End If

                    row = RecupererDonneesDataRow("SELECT COUNT(CLI_SIREN) FROM RATING", ListeBDD.COFACERATING, Nothing, True, -1, Nothing, Nothing)
                    If row IsNot Nothing Then
                        Me.Coface.NbSiren += TransformeCInt(row(0), 0D)
                    End If

                    Dim dt As DataTable = RecupererDonneesBase("SELECT distinct(LOGIN) FROM SOCIETE,COMPTE_COFACE WHERE SOCIETE.ID_COFACE=COMPTE_COFACE.ID_COFACE", ListeModule.ModuleSociete.BDD(), True, Nothing, -1, Nothing, Nothing)
                    If dt IsNot Nothing AndAlso dt.Rows.Count > 0 Then
                        For Each itm As DataRow In dt.Rows
                            ' The ";" separator is added only when Logins already holds non-blank
                            ' text, so two logins give "a;b". UploadStatistic encrypts this string
                            ' before sending.
                            If Me.Coface.Logins IsNot Nothing AndAlso Me.Coface.Logins.Trim.Length > 0 Then
                                Me.Coface.Logins &= ";"
                            End If
                            Me.Coface.Logins &= itm.Item("LOGIN")
                        Next
                    End If
                End If
                '***SMARTPHONE (ZALVINIA)***
                If AccesModule.NumeroSerie.Smartphone Then
                    If Me.ZALVINIA Is Nothing Then
                        Me.ZALVINIA = New StatisticSem()
                    End If

                    ' The active flag comes from the ACTIF field of AUTH_SEV2. When it is false,
                    ' the device and log queries still run but each counter adds 0.
                    Dim zalviniaActive As Boolean = TransformeCBool(RecupererDonneeChamp(ListeModule.ModuleZALVINIA.BDD(), "AUTH_SEV2", "ACTIF", "", "", Nothing, Nothing))
                    row = RecupererDonneesDataRow("SELECT Count(ID) As NB_APPAREIL FROM SMARTPHONES WHERE STATE='OK'", ListeModule.ModuleZALVINIA.BDD(), Nothing, True, -1, Nothing, Nothing)
                    If row IsNot Nothing Then
                        ' Counts only devices whose STATE is 'OK'.
                        Me.ZALVINIA.NbSem += If(zalviniaActive, TransformeCInt(row(0), 0D), 0)
                    End If

                    row = RecupererDonneesDataRow("SELECT count(ID_ACTION) FROM Log WHERE CODE_ACTION=" & CStr(CodeActionLog.ValidationSEM) & " AND DATE_ACTION>=" & FormaterDate(Now.AddMonths(-1), False), ListeBDD.LOG, Nothing, True, -1, Nothing, Nothing)
                    If row IsNot Nothing Then
                        Me.ZALVINIA.NbValidationSemMoisGlissant += If(zalviniaActive, TransformeCInt(row(0), 0D), 0)
                    End If

                    row = RecupererDonneesDataRow("SELECT count(ID_ACTION) FROM Log WHERE CODE_ACTION=" & CStr(CodeActionLog.RefusSEM) & " AND DATE_ACTION>=" & FormaterDate(Now.AddMonths(-1), False), ListeBDD.LOG, Nothing, True, -1, Nothing, Nothing)
                    If row IsNot Nothing Then
                        Me.ZALVINIA.NbRefusSemMoisGlissant += If(zalviniaActive, TransformeCInt(row(0), 0D), 0)
                    End If

                    ' Comment counts include the combined comment-and-attachment code. The
                    ' attachment count below includes it too, so one combined action is counted in
                    ' both.
                    row = RecupererDonneesDataRow("SELECT COUNT(ID_ACTION) FROM Log WHERE (CODE_ACTION=" & CStr(CodeActionLog.AjoutCommentaireSEM) & " OR CODE_ACTION=" & CStr(CodeActionLog.AjoutCommentaireEtPieceJointeSEM) & ") AND DATE_ACTION>=" & FormaterDate(Now.AddMonths(-1), False), ListeBDD.LOG, Nothing, True, -1, Nothing, Nothing)
                    If row IsNot Nothing Then
                        Me.ZALVINIA.NbCommentaireSemMoisGlissant += If(zalviniaActive, TransformeCInt(row(0), 0D), 0)
                    End If

                    row = RecupererDonneesDataRow("SELECT COUNT(ID_ACTION) FROM Log WHERE (CODE_ACTION=" & CStr(CodeActionLog.AjoutPieceJointeSEM) & " OR CODE_ACTION=" & CStr(CodeActionLog.AjoutCommentaireEtPieceJointeSEM) & ") AND DATE_ACTION>=" & FormaterDate(Now.AddMonths(-1), False), ListeBDD.LOG, Nothing, True, -1, Nothing, Nothing)
                    If row IsNot Nothing Then
                        Me.ZALVINIA.NbPieceJointeSemMoisGlissant += If(zalviniaActive, TransformeCInt(row(0), 0D), 0)
                    End If
                End If

                '***SEPA mail RUBIS***
                If AccesModule.NumeroSerie.SEPAmailRUBIS Then
                    If Me.SMR Is Nothing Then
                        Me.SMR = New StatisticSMR()
                    End If

                    ' The SEPAmail section counts recipients and payment requests from remittances
                    ' created in the last 30 days.
                    row = RecupererDonneesDataRow("SELECT COUNT(ID_DEST) FROM DESTINATAIRE", ListeModule.ModuleSEPAmailRUBIS.BDD(), Nothing, True, -1, Nothing, Nothing)
                    If row IsNot Nothing Then
                        Me.SMR.NbFiche += TransformeCInt(row(0), 0D)
                    End If

                    ' Gestion des erreurs dans le SELECT COUNT()
                    row = RecupererDonneesDataRow("SELECT Count(DRE_NUM) As NB_DRE FROM DEMANDE_REGLEMENT, REMISE_DRE WHERE DEMANDE_REGLEMENT.DRE_NUM = REMISE_DRE.REDRE_NUM AND REMISE_DRE.REDRE_CREATION >= " & FormaterDate(Now.AddDays(-30), False), ListeModule.ModuleSEPAmailRUBIS.BDD(), Nothing, True, -1, Nothing, Nothing)
                    If row IsNot Nothing Then
                        Me.SMR.NbGenere += TransformeCInt(row(0), 0D)
                    End If
                End If


                '***Conversion***
                If AccesModule.NumeroSerie.ConvertisseurSCT OrElse AccesModule.NumeroSerie.ConvertisseurSDD Then
                    If Me.Conversion Is Nothing Then
                        Me.Conversion = New StatisticConversion()
                    End If

                    row = RecupererDonneesDataRow("SELECT count(ID_ACTION) FROM Log WHERE CODE_ACTION=" & CStr(CodeActionLog.ConversionSCT) & " AND DATE_ACTION>=" & FormaterDate(Now.AddMonths(-1), False), ListeBDD.LOG, Nothing, True, -1, Nothing, Nothing)
                    If row IsNot Nothing Then
                        Me.Conversion.NbSCT += TransformeCInt(row(0), 0D)
                    End If

                    row = RecupererDonneesDataRow("SELECT count(ID_ACTION) FROM Log WHERE CODE_ACTION=" & CStr(CodeActionLog.ConversionSDD) & " AND DATE_ACTION>=" & FormaterDate(Now.AddMonths(-1), False), ListeBDD.LOG, Nothing, True, -1, Nothing, Nothing)
                    If row IsNot Nothing Then
                        Me.Conversion.NbSDD += TransformeCInt(row(0), 0D)
                    End If
                End If

            Catch ex As Exception
                ' Logs the message only. Fields filled before the failure stay in place and are
                ' still uploaded.
                AddEntreeRapport("Problème lors de la constitution des stats : " & ex.Message, Nothing, True, False, False)
            End Try
        End Sub

#Enable Warning BC42105, BC42106, BC42353

        ''' <summary>
        ''' Counts how many of 17 module database names, each resolved by SQLGetDbNameFromModule,
        ''' appear in glstBddSql. The result lies between 0 and 17. If a lookup throws, the count
        ''' reached so far is returned and the error goes to the log.
        ''' </summary>
        Private Function GetNombreBddSql() As Integer
            Dim value As Integer = 0

            Try
                If glstBddSql.Contains(SQLGetDbNameFromModule(ListeBDD.COFACERATING)) Then value += 1 'cofaceRating
                If glstBddSql.Contains(SQLGetDbNameFromModule(ListeBDD.CONNEXION)) Then value += 1 'Connexion
                If glstBddSql.Contains(SQLGetDbNameFromModule(ListeModule.ModuleTransmission.BDD)) Then value += 1 'Transmission
                If glstBddSql.Contains(SQLGetDbNameFromModule(ListeBDD.LOG)) Then value += 1 'log
                If glstBddSql.Contains(SQLGetDbNameFromModule(ListeBDD.MANDATS)) Then value += 1 'mandat
                If glstBddSql.Contains(SQLGetDbNameFromModule(ListeBDD.PAYSDEVISE)) Then value += 1 'paysdevise
                If glstBddSql.Contains(SQLGetDbNameFromModule(ListeModule.ModuleSEPAmailRUBIS.BDD)) Then value += 1 'sepa_mail_rubis
                If glstBddSql.Contains(SQLGetDbNameFromModule(ListeBDD.PJ_SMR)) Then value += 1 'sepa_mail_rubis PJ
                If glstBddSql.Contains(SQLGetDbNameFromModule(ListeModule.ModulePortefeuille.BDD)) Then value += 1 'se_portefeuille
                If glstBddSql.Contains(SQLGetDbNameFromModule(ListeBDD.RELEVELCR)) Then value += 1 'releveLCR
                If glstBddSql.Contains(SQLGetDbNameFromModule(ListeModule.ModuleReleve.BDD)) Then value += 1 'se_releve
                If glstBddSql.Contains(SQLGetDbNameFromModule(ListeModule.ModuleSEPACreditTransfert.BDD)) Then value += 1 'se_sepa_ct
                If glstBddSql.Contains(SQLGetDbNameFromModule(ListeModule.ModuleSEPADebitDirect.BDD)) Then value += 1 'se_sepa_dd
                If glstBddSql.Contains(SQLGetDbNameFromModule(ListeModule.ModuleSEPADebitDirectB2B.BDD)) Then value += 1 'se_sepa_dd_b2b
                If glstBddSql.Contains(SQLGetDbNameFromModule(ListeModule.ModuleSociete.BDD)) Then value += 1 'se_societe
                If glstBddSql.Contains(SQLGetDbNameFromModule(ListeModule.ModuleZALVINIA.BDD)) Then value += 1 'ZALVINIA
                If glstBddSql.Contains(SQLGetDbNameFromModule(ListeModule.ModuleVIRINT.BDD)) Then value += 1 'se_virint

            Catch ex As Exception
                General.AddErreurSev2ToLog(String.Format("GetNombreBddSql > Erreur > {0} {1}", ex.Message, ex.StackTrace))
            End Try

            Return value
        End Function

        ''' <summary>
        ''' Builds "name|siret;" for each company, for example two companies A and B give
        ''' "A|111;B|222;". Apostrophes are then replaced by spaces. Any exception returns an empty
        ''' string, so the caller's append adds nothing.
        ''' </summary>
        Private Function GetListeSocieteSIREN() As String
            Dim _retour As String

            Try
                Dim dt As New DataTable
                Dim sb As New StringBuilder

                ' The column read is SOC_SIRET, even though the method name suggests another
                ' identifier.
                dt = RecupererDonneesBase("SELECT SOC_NOM, SOC_SIRET FROM SOCIETE", ListeModule.ModuleSociete.BDD(), True, Nothing, -1, Nothing, Nothing)
                If dt IsNot Nothing Then
                    For Each row As DataRow In dt.Rows
                        sb.Append(row.Item("SOC_NOM") & "|" & row.Item("SOC_SIRET") & ";")
                    Next
                End If

                ' Replace is applied to the whole built string, names and numbers alike.
                _retour = Replace(sb.ToString, "'", " ")

            Catch ex As Exception
                _retour = ""
            End Try

            Return _retour
        End Function

        ' Retourne une liste alphabétique ordonnée des codes pays
        ' La clé d'un client, d'un bénéficiaire, d'un virement/prlvt international, d'une banque = code du pays
        Public Function StatistiquesListeCodePays() As List(Of String)
            ' Gathers BQE_CODEPAYS values from the BANQUE table of each licensed SEPA or
            ' international transfer database, adding them through General.AddList. Each value is
            ' converted by TransformeCStr before it is added.
            Dim lstRetour As New List(Of String)
            Dim dt As DataTable

            Try
                dt = Nothing

                If AccesModule.NumeroSerie.SEPACreditTransfert Then
                    dt = RecupererDonneesBase("SELECT DISTINCT BQE_CODEPAYS FROM BANQUE", ListeModule.ModuleSEPACreditTransfert.BDD(), False, Nothing, -1, Nothing, Nothing)
                    If dt IsNot Nothing AndAlso dt.Rows.Count > 0 Then
                        For Each dr As DataRow In dt.Rows
                            General.AddList(lstRetour, General.TransformeCStr(dr.Item(0), False, True))
                        Next
                    End If
                End If

                If AccesModule.NumeroSerie.SEPADebitDirect Then
                    dt = RecupererDonneesBase("SELECT DISTINCT BQE_CODEPAYS FROM BANQUE", ListeModule.ModuleSEPADebitDirect.BDD(), False, Nothing, -1, Nothing, Nothing)
                    If dt IsNot Nothing AndAlso dt.Rows.Count > 0 Then
                        For Each dr As DataRow In dt.Rows
                            General.AddList(lstRetour, General.TransformeCStr(dr.Item(0), False, True))
                        Next
                    End If
                End If

                If AccesModule.NumeroSerie.SEPADebitDirectB2b Then
                    dt = RecupererDonneesBase("SELECT DISTINCT BQE_CODEPAYS FROM BANQUE", ListeModule.ModuleSEPADebitDirectB2B.BDD(), False, Nothing, -1, Nothing, Nothing)
                    If dt IsNot Nothing AndAlso dt.Rows.Count > 0 Then
                        For Each dr As DataRow In dt.Rows
                            General.AddList(lstRetour, General.TransformeCStr(dr.Item(0), False, True))
                        Next
                    End If
                End If

                If AccesModule.NumeroSerie.VirementInternational Then
                    dt = RecupererDonneesBase("SELECT DISTINCT BQE_CODEPAYS FROM BANQUE", ListeModule.ModuleVIRINT.BDD(), False, Nothing, -1, Nothing, Nothing)
                    If dt IsNot Nothing AndAlso dt.Rows.Count > 0 Then
                        For Each dr As DataRow In dt.Rows
                            General.AddList(lstRetour, General.TransformeCStr(dr.Item(0), False, True))
                        Next
                    End If
                End If

                ' Sorting uses the default string comparer. If an exception happens before this
                ' line, the list is returned as gathered and unsorted.
                lstRetour.Sort()

            Catch ex As Exception
                ' The failure is logged and the partial list is still returned, so Load's merge of
                ' country codes goes ahead.
                AddEntreeRapport("Problème lors de la constitution des stats de la liste des pays : " & ex.Message, Nothing, True, False, False)
            End Try

            Return lstRetour
        End Function
    End Class

    ''' <summary>
    ''' Record count for modules where only one number, NbFiche, is reported.
    ''' </summary>
    Public Class StatisticModule
        Public Property NbFiche As Integer = 0
    End Class

    Public Class StatisticSCT
        Public Property NbFiche As Integer = 0
        Public Property NbGenere As Integer = 0
    End Class

    Public Class StatisticSem
        Public Property NbSem As Integer = 0
        Public Property NbValidationSemMoisGlissant As Integer = 0
        Public Property NbRefusSemMoisGlissant As Integer = 0
        Public Property NbPieceJointeSemMoisGlissant As Integer = 0
        Public Property NbCommentaireSemMoisGlissant As Integer = 0
    End Class

    Public Class StatisticReleve
        Public Property NbEcriture As Integer = 0
        Public Property NbReleve As Integer = 0
    End Class

    Public Class StatisticB2B
        Public Property NbFiche As Integer = 0
        Public Property NbGenere As Integer = 0
    End Class

    Public Class StatisticSMR
        Public Property NbFiche As Integer = 0
        Public Property NbGenere As Integer = 0
    End Class

    Public Class StatisticSDD
        Public Property NbFiche As Integer = 0
        Public Property NbMandat As Integer = 0
        Public Property NbMandatDemat As Integer = 0
        Public Property NbGenere As Integer = 0
    End Class

    ''' <summary>
    ''' Counters that are always sent. ListePays is a comma-separated list of country codes and
    ''' ListeSIREN uses "name|siret;" entries. Both start empty so the split and appends in Load
    ''' work on a first run.
    ''' </summary>
    Public Class StatisticDiverses
        Public Property NbSociete As Integer = 0
        Public Property NbCompte As Integer = 0
        Public Property NbProfil As Integer = 0
        Public Property NbBasesSQL As Integer = 0
        Public Property NbBases As Integer = 0
        Public Property NbBanques As Integer = 0
        Public Property ListePays As String = String.Empty
        Public Property ListeSIREN As String = String.Empty
        Public Property IsSQL As Boolean = False
    End Class

    'conversion
    Public Class StatisticConversion
        Public Property NbSCT As Integer = 0
        Public Property NbSDD As Integer = 0
    End Class

    'transmission
    Public Class StatisticTransmission
        ''' <summary>
        ''' NbServeurEbics counts distinct bank codes. NbSignatureMoisGlissant counts signature log
        ''' actions of the last month.
        ''' </summary>
        Public Property NbServeurEbics As Integer = 0
        Public Property NbSignatureMoisGlissant As Integer = 0
    End Class

    'coface
    Public Class StatisticCoface
        ''' <summary>
        ''' NbSiren counts RATING rows. Logins holds the ";"-joined login list, which
        ''' UploadStatistic overwrites with its encrypted form.
        ''' </summary>
        Public Property NbSiren As Integer = 0
        Public Property Logins As String = Nothing
    End Class

#End Region

End Module

' Reads a bank notification file in camt.054 form and records its SEPA transactions in the
' databases, then writes a semicolon-separated report. RelevesIntegrerCamt054 deserializes the
' file and passes the document to RelevesIntegrationCAMT054. That method picks a handler from each
' transaction's bank transaction code label: rejected direct debits, rejected B2B debits and
' rejected credit transfers are re-inserted as pending operations, and received transfers are
' matched to SEPAmail payment requests. The acmt.022 and acmt.02z corrections held in docAcmt022
' and docAcmt02z are processed after that. The handlers and callers share strLigneCouranteRapport,
' lstMessagesCourant, the notif/entry/transaction indices and the counters: a handler writes them
' and its caller reads them back.
Imports System.IO
Imports System.Xml.Serialization
Imports System.Xml
Imports System.Text
Imports SoldeLia.camt_054_001_02
Imports SoldeLia.acmt_022_001_02
Imports SoldeLia.acmt_02z_001_01

Partial Public Module Releve

    'Title: Integration Batv2 => Releve - Methode globale
#Region "Releve - Methode globale"

    ''' <summary>
    ''' Récupère les paiements sepa du camt054 et les intègre dans la bdd
    ''' </summary>
    ''' <param name="docCamt54">Document a intégrer</param>
    ''' <param name="strMessageErreur">Parametre de sortie, string contenant un message d'erreur si nécessaire</param>
    Public Function RelevesIntegrationCAMT054(ByVal strFilePath As String, ByRef docCamt54 As SoldeLia.camt_054_001_02.Document, ByRef strMessageErreur As String, ByRef dvRemittanceInformationSMR As DataView, ByRef lstRapportFormate As List(Of String), ByRef blnContainsSMRData As Boolean)


        ' With no deserialized document there is nothing to integrate, and none of the summary
        ' lines are written.
        If docCamt54 Is Nothing Then Exit Function

        ' Called once per document, before any entry is handled.
        AjoutIntegrationFichier(strFilePath)

        For Each accountNotification As camt_054_001_02.AccountNotification2 In docCamt54.BkToCstmrDbtCdtNtfctn.NtfctnCollection
            ' Each account notification has its own Try, so a failure reports an error and moves
            ' on to the next notification. intIndiceNotif is still incremented after the Catch.
            Try
                ' These reads throw when Acct, Svcr or TxsSummry is missing, and the whole
                ' notification is then skipped through the outer Catch.
                Dim strCompteIban As String = accountNotification.Acct.Id.IBAN
                Dim strCompteMonnaie As String = accountNotification.Acct.Ccy
                Dim strCompteNom As String = accountNotification.Acct.Nm
                Dim strCompteBic As String = accountNotification.Acct.Svcr.FinInstnId.BIC
                Dim intCreditNbOfEntries As Integer = accountNotification.TxsSummry.TtlCdtNtries.NbOfNtries
                Dim decCreditSum As Decimal = accountNotification.TxsSummry.TtlCdtNtries.Sum
                Dim intDebitNbOfEntries As Integer = accountNotification.TxsSummry.TtlDbtNtries.NbOfNtries
                Dim decDebitSum As Decimal = accountNotification.TxsSummry.TtlDbtNtries.Sum

                For Each entry As camt_054_001_02.ReportEntry2 In accountNotification.NtryCollection
                    ' A failing entry drops its remaining transactions, but intIndiceEntry still
                    ' advances so later report lines keep their position.
                    Try

                        ' The label selects the branch below. Any other label falls to Case Else,
                        ' and strLigneCouranteRapport then stays Nothing, so no formatted line is
                        ' added for that transaction.
                        Dim libelleBankTransactionCode As String = BankTransactionCodeIntegrable(entry.BkTxCd.Prtry.Cd, entry.BkTxCd.Domn.Cd, entry.BkTxCd.Domn.Fmly.Cd, entry.BkTxCd.Domn.Fmly.SubFmlyCd)
                        If entry.NtryDtlsCollection.Count > 0 Then
                            ' Only the first NtryDtls block of the entry is read.
                            Dim entryDetails = entry.NtryDtlsCollection(0)
                            For Each txDtls As camt_054_001_02.EntryTransaction2 In entryDetails.TxDtlsCollection
                                ' Resets the per-transaction state, so the handler starts a fresh
                                ' report line and an empty message list.
                                strLigneCouranteRapport = Nothing
                                lstMessagesCourant.Clear()

                                Select Case libelleBankTransactionCode
                                    Case "B3"
                                        intNbSDDTotal += 1
                                        ' Counter snapshot: the result column is 1 only if the
                                        ' handler incremented intNbSDDFait. An unknown debtor
                                        ' skipped without creation returns no error but leaves the
                                        ' counter unchanged, which gives 0.
                                        Dim intNbSDDFaitAvant As Integer = intNbSDDFait
                                        AddEntreeRapport("Intégration d'un prélèvement SEPA", False)
                                        IntegrationSDDRejete(accountNotification, entry, txDtls, False, blnErreurSDD, intNbCreationDestSDD, intNbSDDFait, blnToujoursAjouterSDD, blnJamaisAjouterSDD)
                                        ' Appends the 0/1 result and an empty column after the
                                        ' seven fields written by IntegrationOperationRejetee, for
                                        ' example "f.xml;0;2;5;NOM;IBAN;12.50;1;;" followed by the
                                        ' messages.
                                        strLigneCouranteRapport = strLigneCouranteRapport & If(intNbSDDFaitAvant = intNbSDDFait, 0, 1) & ";;"
                                        Dim blnFirstLine As Boolean = True
                                        For Each strInfo In lstMessagesCourant
                                            If Not blnFirstLine Then strLigneCouranteRapport &= "|"
                                            blnFirstLine = False
                                            strLigneCouranteRapport &= strInfo
                                            ' On error, strMessageErreur keeps the last message of
                                            ' this transaction. A later failing transaction
                                            ' overwrites it, and a success does not clear it.
                                            If blnErreurSDD Then strMessageErreur = strInfo
                                        Next
                                        ' Counted for every transaction that reached a handler,
                                        ' whether it succeeded or not.
                                        intNbEcrituresFaites += 1

                                        lstRapport.AppendLine("")
                                    Case "B4"
                                        intNbB2BTotal += 1
                                        Dim intNbB2BFaitAvant As Integer = intNbB2BFait
                                        AddEntreeRapport("Intégration d'un prélèvement SEPA B2B", False)
                                        ' True selects the B2B database and the B2B domiciliation
                                        ' memory table inside IntegrationSDDRejete.
                                        IntegrationSDDRejete(accountNotification, entry, txDtls, True, blnErreurB2B, intNbCreationDestB2B, intNbB2BFait, blnToujoursAjouterB2B, blnJamaisAjouterB2B)
                                        strLigneCouranteRapport = strLigneCouranteRapport & If(intNbB2BFaitAvant = intNbB2BFait, 0, 1) & ";;"
                                        Dim blnFirstLine As Boolean = True
                                        For Each strInfo In lstMessagesCourant
                                            If Not blnFirstLine Then strLigneCouranteRapport &= "|"
                                            blnFirstLine = False
                                            strLigneCouranteRapport &= strInfo
                                            If blnErreurB2B Then strMessageErreur = strInfo
                                        Next
                                        intNbEcrituresFaites += 1

                                        lstRapport.AppendLine("")
                                    Case "12"
                                        intNbSCTTotal += 1

                                        AddEntreeRapport("Intégration d'un virement SEPA", False)
                                        Dim intNbSCTFaitAvant As Integer = intNbSCTFait
                                        ' Unlike the debit branches, the credit transfer handler
                                        ' writes the shared SCT flags and counters directly rather
                                        ' than through ByRef arguments.
                                        IntegrationSCTRejete(accountNotification, entry, txDtls)
                                        strLigneCouranteRapport = strLigneCouranteRapport & If(intNbSCTFaitAvant = intNbSCTFait, 0, 1) & ";;"
                                        Dim blnFirstLine As Boolean = True
                                        For Each strInfo In lstMessagesCourant
                                            If Not blnFirstLine Then strLigneCouranteRapport &= "|"
                                            blnFirstLine = False
                                            strLigneCouranteRapport &= strInfo
                                        Next
                                        intNbEcrituresFaites += 1

                                        lstRapport.AppendLine("")
                                    Case "05"
                                        ' The payment requests are loaded on the first "05"
                                        ' transaction only and are kept for later calls through
                                        ' the ByRef parameter. The LEFT JOIN keeps requests that
                                        ' have no remittance.
                                        If dvRemittanceInformationSMR Is Nothing Then
                                            dvRemittanceInformationSMR = New DataView(BaseDeDonnees.RecupererDonneesBase("SELECT DRE_NUM, DEMANDE_REGLEMENT.REDRE_NUM, DRE_EXECUTION, DRE_EXPIRATION, DOS_CODE, DRE_REF_ID FROM DEMANDE_REGLEMENT LEFT JOIN REMISE_DRE ON DEMANDE_REGLEMENT.REDRE_NUM = REMISE_DRE.REDRE_NUM", AccesModules.ListeModule.ModuleSEPAmailRUBIS.BDD(), True, Nothing, -1, Nothing, Nothing))
                                            ' FindRows searches the Sort column, so this sort is
                                            ' what lets IntegrationVirementRecu look requests up
                                            ' by DRE_REF_ID.
                                            dvRemittanceInformationSMR.Sort = "DRE_REF_ID ASC"
                                        End If
                                        intNbVirementRecuTotal += 1

                                        AddEntreeRapport("Intégration d'un virement reçu", False)
                                        Dim intNbVirementRecuFaitAvant As Integer = intNbVirementRecuFait
                                        ' This handler adds its own SMR line to lstRapportFormate.
                                        IntegrationVirementRecu(accountNotification, entry, txDtls, dvRemittanceInformationSMR, strFilePath, lstRapportFormate, blnContainsSMRData)
                                        strLigneCouranteRapport = strLigneCouranteRapport & If(intNbVirementRecuFait = intNbVirementRecuFait, 0, 1) & ";;"
                                        Dim blnFirstLine As Boolean = True
                                        For Each strInfo In lstMessagesCourant
                                            If Not blnFirstLine Then strLigneCouranteRapport &= "|"
                                            blnFirstLine = False
                                            strLigneCouranteRapport &= strInfo
                                        Next
                                        ' Emptied so that the test below adds nothing more for a
                                        ' received transfer, whose report line is the SMR entry.
                                        strLigneCouranteRapport = ""
                                        intNbEcrituresFaites += 1

                                        lstRapport.AppendLine("")

                                    Case Else
                                End Select

                                ' Advanced for every transaction, including those with unhandled
                                ' codes, so the index matches the transaction's position.
                                intIndiceTransaction += 1

                                ' Nothing and empty lines are both skipped.
                                If strLigneCouranteRapport IsNot Nothing AndAlso strLigneCouranteRapport.Length > 0 Then
                                    lstRapportFormate.Add(strLigneCouranteRapport)
                                End If
                            Next
                        End If
                    Catch ex As System.Exception
                        ' Records the error and continues with the next entry, so the method can
                        ' finish with strMessageErreur set.
                        strMessageErreur = "Erreur lors de l'intégration d'une entrée d'un élément du CAMT054 : " & ex.Message
                        AddEntreeRapport("Erreur lors de l'intégration d'une entrée d'un élément du CAMT054 : " & ex.Message & ex.StackTrace, False)

                    End Try
                    intIndiceEntry += 1
                Next
            Catch ex As System.Exception
                strMessageErreur = "Erreur lors de l'intégration d'une entrée d'un élément du CAMT054 : " & ex.Message
                AddEntreeRapport("Erreur lors de l'intégration d'un élément du CAMT054 : " & ex.Message & ex.StackTrace, False)

            End Try
            intIndiceNotif += 1
        Next

        ' Summary lines are written only for the operation kinds enabled by their integration
        ' flag. IIf returns Object, hence the ToString.
        If blnIntegrerSct Then
            AddEntreeRapport(IIf(intNbCreationBenefSCT = 0, "Aucun bénéficiaire SEPA créé", intNbCreationBenefSCT & " bénéficiaire" & General.Pluriel(intNbCreationBenefSCT, False) & " SEPA créé" & General.Pluriel(intNbCreationBenefSCT, False)).ToString(), True)
            AddEntreeRapport(intNbSCTFait & " virement" & General.Pluriel(intNbSCTFait, False) & " SEPA en attente généré" & General.Pluriel(intNbSCTFait, False) & " sur " & intNbSCTTotal & " virement" & General.Pluriel(intNbSCTTotal, False) & " SEPA rejeté" & General.Pluriel(intNbSCTTotal, False), True)
        End If

        If blnIntegrerVirementRecu Then
            ' {0} is the matched count, {1} its plural, which also applies to "virement", "reçu"
            ' and "rapproché", {2} is the integrated count and {3} its plural.
            Dim strInfoVirementRecu As String = String.Format("{0} virement{1} reçu{1} rapproché{1} sur {2} virement{3} reçu{3} intégré{3}", intNbVirementRecuRapproche, General.Pluriel(intNbVirementRecuRapproche, False), intNbVirementRecuFait, General.Pluriel(intNbVirementRecuFait, False))
            AddEntreeRapport(strInfoVirementRecu, True)
        End If

        If blnIntegrerSdd Then
            AddEntreeRapport(IIf(intNbCreationDestSDD = 0, "Aucun destinataire créé", intNbCreationDestSDD & " destinataire" & General.Pluriel(intNbCreationDestSDD, False) & " créé" & General.Pluriel(intNbCreationDestSDD, False)).ToString(), True)
            AddEntreeRapport(intNbSDDFait & " prélèvement" & General.Pluriel(intNbSDDFait, False) & " SEPA en attente généré" & General.Pluriel(intNbSDDFait, False) & " sur " & intNbSDDTotal & " prélèvement" & General.Pluriel(intNbSDDTotal, False) & " SEPA rejeté" & General.Pluriel(intNbSDDTotal, False), True)
        End If

        If blnIntegrerB2B Then
            AddEntreeRapport(IIf(intNbCreationDestB2B = 0, "Aucun destinataire créé", intNbCreationDestB2B & " destinataire" & General.Pluriel(intNbCreationDestB2B, False) & " créé" & General.Pluriel(intNbCreationDestB2B, False)).ToString(), True)
            AddEntreeRapport(intNbB2BFait & " prélèvement" & General.Pluriel(intNbB2BFait, False) & " SEPA B2B en attente généré" & General.Pluriel(intNbB2BFait, False) & " sur " & intNbB2BTotal & " prélèvement" & General.Pluriel(intNbB2BTotal, False) & " SEPA B2B rejeté" & General.Pluriel(intNbB2BTotal, False), True)
        End If

    End Function
#End Region

    ''' <summary>
    ''' Fonction principale d'intégration des relevés
    ''' </summary>
    ''' <param name="strMessageErreur">Parametre de sortie, renvoie un string non null en cas d'erreur</param>
    Public Function RelevesIntegrerCamt054(ByRef strMessageErreur As String) As Boolean

        ' Any failure after deserialization ends here, and the method returns False with the file
        ' name in the message.
        Try

            Dim dvRemittanceInformationSMR As DataView = Nothing

            ' Declared outside the inner Try so the Finally block can close whatever was opened.
            Dim e As XmlSerializer = Nothing
            Dim f As FileStream = Nothing
            Dim txt As XmlTextReader = Nothing
            Dim objR As SoldeLia.camt_054_001_02.Document = Nothing
            Dim blnContainsSMRData As Boolean = False
            Try
                e = New XmlSerializer(GetType(SoldeLia.camt_054_001_02.Document))
                f = New FileStream(gstrNomFichierEnCoursIntegration, FileMode.Open, FileAccess.Read)
                txt = New XmlTextReader(f)
                ' With no resolver, the reader does not fetch external DTDs or entities referenced
                ' by the file.
                txt.XmlResolver = Nothing
                ' Un avis ACMT n'a pas de CAMT054 à désérialiser
                If e.CanDeserialize(txt) Then objR = DirectCast(e.Deserialize(txt), SoldeLia.camt_054_001_02.Document)

            Catch ex As System.Exception
                ' A file that cannot be read stops integration before any report entry is written.
                strMessageErreur = "Erreur lors de la désérialisation du CAMT054 : " & ex.Message & ex.StackTrace
                Return False
            Finally
                ' The reader is closed before the stream it wraps.
                If txt IsNot Nothing Then txt.Close()
                If f IsNot Nothing Then f.Close()
            End Try

            AddEntreeRapport("Fichier " & gstrNomFichierEnCoursIntegration & " de type CAMT054", False)
            ' strFilePath must be set before integration, because IntegrationOperationRejetee
            ' writes it as the first column of each report line.
            strFilePath = gstrNomFichierEnCoursIntegration
            ' objR stays Nothing when CanDeserialize rejects the root element, and only the acmt
            ' documents are then processed.
            If objR IsNot Nothing Then
                RelevesIntegrationCAMT054(strFilePath, objR, strMessageErreur, dvRemittanceInformationSMR, lstRapportFormate, blnContainsSMRData)
            End If

            ' Each acmt.022 modification produces one formatted line: the current
            ' strLigneCouranteRapport, then 1 or 0 for success, ";;", and the current messages
            ' joined by "|".
            If docAcmt022 IsNot Nothing Then
                For Each modif As acmt_022_001_02.IdentificationModification2 In docAcmt022.IdModAdvc.ModCollection
                    ' Converted to the acmt.02z form and sent through the same correction as the
                    ' flux 5.
                    Dim blnSuccess As Boolean = IntegrationCorrectionDomiciliation(modif)
                    intIndiceNotif += 1
                    strLigneCouranteRapport = strLigneCouranteRapport & If(blnSuccess, 1, 0) & ";;"
                    Dim blnFirstLine As Boolean = True
                    For Each strInfo In lstMessagesCourant
                        If Not blnFirstLine Then strLigneCouranteRapport &= "|"
                        blnFirstLine = False
                        strLigneCouranteRapport &= strInfo
                    Next
                    lstRapportFormate.Add(strLigneCouranteRapport)
                Next
            End If

            ' acmt.02z modifications go straight to the flux 5 correction, and their report lines
            ' are built the same way.
            If docAcmt02z IsNot Nothing Then
                For Each modif As acmt_02z_001_01.IdentificationModification2 In docAcmt02z.AcctSwtchngInfSvcRptV01.ModCollection
                    Dim blnSuccess As Boolean = IntegrationCorrectionDomiciliationFlux5(modif)
                    intIndiceNotif += 1
                    strLigneCouranteRapport = strLigneCouranteRapport & If(blnSuccess, 1, 0) & ";;"
                    Dim blnFirstLine As Boolean = True
                    For Each strInfo In lstMessagesCourant
                        If Not blnFirstLine Then strLigneCouranteRapport &= "|"
                        blnFirstLine = False
                        strLigneCouranteRapport &= strInfo
                    Next
                    lstRapportFormate.Add(strLigneCouranteRapport)
                Next
            End If


            ' Nothing is written when no line was produced.
            If lstRapportFormate.Count > 0 Then
                Dim strFileName As String = "\log\RapportFormate.txt"
                ' blnContainsSMRData is set only when a received transfer found a matching payment
                ' request, and it sends every line of this file to the SMR report instead.
                If blnContainsSMRData Then
                    strFileName = "\log\RapportSMR.txt"
                End If
                ' The second argument True appends to the file in the application's log folder
                ' rather than overwriting it.
                Using swRapportFormate As StreamWriter = New StreamWriter(My.Application.Info.DirectoryPath & strFileName, True)
                    For Each strLigneFormatee In lstRapportFormate
                        swRapportFormate.WriteLine(strLigneFormatee)
                    Next
                End Using
                ' Cleared so that the next integrated file does not write these lines again.
                lstRapportFormate.Clear()
            End If

        Catch ex As System.Exception
            strMessageErreur = "Erreur bloquante lors de l'intégration du CAMT054 " & gstrNomFichierEnCoursIntegration & " : " & ex.Message & ex.StackTrace
            Return False
        End Try
        Return True
    End Function

#Region "Ecritures du CAMT054 : rejets, virements reçus, corrections de domiciliation"

    ''' <summary>
    ''' Prélèvement SEPA rejeté (impayé) : régénéré en attente sur la domiciliation du débiteur. Un débiteur inconnu
    ''' est créé, sauf si l'ajout est refusé (jamais ajouter sans toujours ajouter).
    ''' </summary>
    Private Sub IntegrationSDDRejete(ByVal notif As camt_054_001_02.AccountNotification2, ByVal entry As camt_054_001_02.ReportEntry2, ByVal txDtls As camt_054_001_02.EntryTransaction2, ByVal blnB2B As Boolean, ByRef blnErreur As Boolean, ByRef intNbCreationDest As Integer, ByRef intNbFait As Integer, ByVal blnToujoursAjouter As Boolean, ByVal blnJamaisAjouter As Boolean)
        ' blnCreerTiers is False only when JamaisAjouter is set without ToujoursAjouter. For
        ' example, Toujours=False and Jamais=True gives False, and Toujours=True gives True
        ' whatever Jamais is. blnErreur is the inverse of the helper's result.
        blnErreur = Not IntegrationOperationRejetee(entry, txDtls, True, If(blnB2B, AccesModules.ListeModule.ModuleSEPADebitDirectB2B.BDD(), AccesModules.ListeModule.ModuleSEPADebitDirect.BDD()),
                                                    If(blnB2B, BaseDeDonnees.ListeBDDMemoire.SDD_B2B_DOMICILIATION_DESTINATAIRE, BaseDeDonnees.ListeBDDMemoire.SDD_DOMICILIATION_DESTINATAIRE),
                                                    notif.Acct.Id.IBAN, blnToujoursAjouter OrElse Not blnJamaisAjouter, intNbCreationDest, intNbFait)
    End Sub

    ''' <summary>
    ''' Virement SEPA rejeté : régénéré en attente sur la domiciliation du bénéficiaire, créé s'il est inconnu sauf si
    ''' l'ajout est refusé.
    ''' </summary>
    Private Sub IntegrationSCTRejete(ByVal notif As camt_054_001_02.AccountNotification2, ByVal entry As camt_054_001_02.ReportEntry2, ByVal txDtls As camt_054_001_02.EntryTransaction2)
        ' Uses the same creation rule as IntegrationSDDRejete, with the SCT flags.
        blnErreurSCT = Not IntegrationOperationRejetee(entry, txDtls, False, AccesModules.ListeModule.ModuleSEPACreditTransfert.BDD(), BaseDeDonnees.ListeBDDMemoire.SCT_DOMICILIATION_BENEFICIAIRE,
                                                       notif.Acct.Id.IBAN, blnToujoursAjouterSCT OrElse Not blnJamaisAjouterSCT, intNbCreationBenefSCT, intNbSCTFait)
    End Sub

    ''' <summary>
    ''' Opération rejetée : prélèvement (blnSDD, tiers débiteur, DEBIT_DIRECT) ou virement (tiers créancier,
    ''' CREDIT_TRANSFERT). Commence la ligne du rapport, retrouve la domiciliation du tiers par son IBAN (sinon crée le
    ''' tiers rattaché à la société du compte si blnCreerTiers) et ajoute l'opération en attente, c'est-à-dire sans
    ''' remise. False en cas d'erreur, le message étant dans lstMessagesCourant.
    ''' </summary>
    Private Function IntegrationOperationRejetee(ByVal entry As camt_054_001_02.ReportEntry2, ByVal txDtls As camt_054_001_02.EntryTransaction2, ByVal blnSDD As Boolean, ByVal strBase As String, ByVal strMemoireDom As String,
                                                 ByVal strIbanCompte As String, ByVal blnCreerTiers As Boolean, ByRef intNbCreation As Integer, ByRef intNbFait As Integer) As Boolean
        ' Tiers, table des tiers, préfixe de sa domiciliation, table et préfixe de l'opération
        Dim n() As String = If(blnSDD, New String() {"DEST", "DESTINATAIRE", "DOD", "DEBIT_DIRECT", "DD"}, New String() {"BENEF", "BENEFICIAIRE", "DOB", "CREDIT_TRANSFERT", "CT"})
        ' For a debit, n gives DEST, DESTINATAIRE, DOD, DEBIT_DIRECT and DD, so the queries below
        ' name tables such as DOMICILIATION_DESTINATAIRE and columns such as DOD_IBAN.
        Try
            Dim strNom As String = If(blnSDD, txDtls.RltdPties.Dbtr.Nm, txDtls.RltdPties.Cdtr.Nm)
            Dim strIban As String = If(blnSDD, txDtls.RltdPties.DbtrAcct.Id.IBAN, txDtls.RltdPties.CdtrAcct.Id.IBAN)
            ' Holds the first seven report columns: file, notification index, entry index,
            ' transaction index, party name, party IBAN and amount. The caller appends the result
            ' and the messages.
            strLigneCouranteRapport = strFilePath & ";" & intIndiceNotif & ";" & intIndiceEntry & ";" & intIndiceTransaction & ";" & strNom & ";" & strIban & ";" & entry.Amt.Value & ";"
            ' The domiciliation is found by the third party's IBAN in the in-memory table, not by
            ' its name.
            Dim drvDom As DataRowView = BaseDeDonnees.RecupererDonneesDataRowMemoire(New Object() {strIban}, New String() {n(2) & "_IBAN"}, strMemoireDom)
            If drvDom Is Nothing Then
                If Not blnCreerTiers Then
                    lstMessagesCourant.Add(If(blnSDD, "Destinataire", "Bénéficiaire") & " inconnu, opération non générée")
                    ' Returns True because this is not an error, but intNbFait is not incremented,
                    ' so the caller writes 0.
                    Return True
                End If
                ' The party code is the name after CutString with 35. A failed insert throws, and
                ' the Catch turns it into a False result.
                If BaseDeDonnees.ExecuterRequete("INSERT INTO " & n(1) & " (" & n(0) & "_CODE) VALUES (@P0)", strBase, True, Nothing, True, -1, ParametresSQL(General.CutString(strNom, 35))) <= 0 Then Throw New Exception("Création du tiers impossible")
                ' The new party's id is read right after its insert on the same database and links
                ' the domiciliation and the company to it.
                Dim intIdTiers As Integer = BaseDeDonnees.RecupererDonneeIdDernierChampInserer(strBase)
                BaseDeDonnees.ExecuterRequete("INSERT INTO DOMICILIATION_" & n(1) & " (ID_" & n(0) & ", " & n(2) & "_IBAN) VALUES (@P0, @P1)", strBase, True, Nothing, True, -1, ParametresSQL(intIdTiers, strIban))
                ' The company is the one whose domiciliation has the notified account's IBAN.
                ' Without a match, the party is created with no company link.
                Dim objSocCode As Object = BaseDeDonnees.RecupererDonneeChampMemoire(BaseDeDonnees.ListeBDDMemoire.SE_SOC_DOMICILIATION, "SOC_CODE", New Object() {strIbanCompte}, New String() {"DOS_IBAN"})
                If Not General.IsEmpty(objSocCode, True) Then BaseDeDonnees.ExecuterRequete("INSERT INTO SOCIETE_" & n(1) & " (SOC_CODE, ID_" & n(0) & ") VALUES (@P0, @P1)", strBase, True, Nothing, True, -1, ParametresSQL(objSocCode, intIdTiers))
                intNbCreation += 1
                ' Re-read from memory so that the DOD_CODE or DOB_CODE of the new domiciliation is
                ' available for the operation insert.
                drvDom = BaseDeDonnees.RecupererDonneesDataRowMemoire(New Object() {strIban}, New String() {n(2) & "_IBAN"}, strMemoireDom)
                If drvDom Is Nothing Then Throw New Exception("Domiciliation " & strIban & " introuvable après sa création")
            End If
            ' The reject reason code exists only when the transaction carries return information.
            Dim strMotif As String = If(txDtls.RtrInf Is Nothing, Nothing, txDtls.RtrInf.Rsn.Cd)
            ' Only the first unstructured remittance line becomes the label.
            Dim strLibelle As String = If(txDtls.RmtInf IsNot Nothing AndAlso txDtls.RmtInf.UstrdCollection.Count > 0, txDtls.RmtInf.UstrdCollection(0), Nothing)
            ' The last column is the mandate id for a debit, or the fixed operation code "SCT" for
            ' a transfer. No remittance is set, which is what leaves the operation pending.
            If BaseDeDonnees.ExecuterRequete("INSERT INTO " & n(3) & " (" & n(2) & "_CODE, " & n(4) & "_MONTANT, " & n(4) & "_REF_ID, " & n(4) & "_LIBELLE, " & n(4) & "_MOTIF_REJET, " & If(blnSDD, "DD_MANDAT", "CODE_OPE") & ") VALUES (@P0, @P1, @P2, @P3, @P4, @P5)",
                                             strBase, True, Nothing, True, -1, ParametresSQL(drvDom(n(2) & "_CODE"), entry.Amt.Value, txDtls.Refs.EndToEndId, strLibelle, strMotif, If(blnSDD, txDtls.Refs.MndtId, "SCT"))) <= 0 Then Throw New Exception("Insertion en attente impossible")
            intNbFait += 1
            ' With a reason XX the message reads "Prélèvement rejeté (XX) généré en attente", and
            ' without a reason the parentheses are left out.
            lstMessagesCourant.Add(If(blnSDD, "Prélèvement", "Virement") & " rejeté" & If(General.IsEmpty(strMotif, True), "", " (" & strMotif & ")") & " généré en attente")
            Return True
        Catch ex As Exception
            ' The message goes into the report line, and the caller copies it to strMessageErreur
            ' because it receives an error flag.
            lstMessagesCourant.Add("Erreur lors de la génération en attente : " & ex.Message)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Virement reçu : rapproché de la demande de règlement SEPAmail dont la référence DRE_REF_ID est sa référence de bout
    ''' en bout ou une ligne de son libellé. La demande passe à l'état PAYE avec la date et le montant reçus, avec une
    ''' ligne d'historique. Chaque virement reçu donne une ligne du rapport SMR.
    ''' </summary>
    Private Sub IntegrationVirementRecu(ByVal notif As camt_054_001_02.AccountNotification2, ByVal entry As camt_054_001_02.ReportEntry2, ByVal txDtls As camt_054_001_02.EntryTransaction2, ByRef dvDemandes As DataView, ByVal strFichier As String, ByRef lstRapportFormate As List(Of String), ByRef blnContainsSMRData As Boolean)
        ' Counted before matching, so the summary's integrated count covers every received
        ' transfer, and intNbVirementRecuRapproche counts only those that were matched.
        intNbVirementRecuFait += 1
        ' The defaults describe the unmatched case and are kept when no reference is found.
        Dim ligne As New EntreeRapportSMR With {.NomFichier = strFichier, .TypeDonnee = "Virement reçu", .Destinataire = txDtls.RltdPties.Dbtr.Nm, .QXBAN_Destinataire = txDtls.RltdPties.DbtrAcct.Id.IBAN,
                                                .Emetteur = notif.Acct.Nm, .QXBAN_Emetteur = notif.Acct.Id.IBAN, .Resultat = "0", .Commentaire = "Aucune demande de règlement rapprochée"}
        ' The end-to-end reference is tried first, then each unstructured remittance line in
        ' order. The first reference found stops the search.
        Dim lstReferences As New List(Of String) From {txDtls.Refs.EndToEndId}
        If txDtls.RmtInf IsNot Nothing Then lstReferences.AddRange(txDtls.RmtInf.UstrdCollection.Cast(Of String))
        For Each strReference As String In lstReferences
            ' Surrounding spaces are trimmed before the lookup. If several requests share the
            ' reference, only the first row is updated.
            Dim drvDemandes() As DataRowView = dvDemandes.FindRows(Trim(strReference))
            If drvDemandes.Length = 0 Then Continue For
            Dim objDreNum As Object = drvDemandes(0)("DRE_NUM")
            Dim strBase As String = AccesModules.ListeModule.ModuleSEPAmailRUBIS.BDD()
            ' OrElse means the history row is inserted only when the update changed a row. If
            ' either step affects no row, the error comment is written and Resultat stays "0".
            If BaseDeDonnees.ExecuterRequete("UPDATE DEMANDE_REGLEMENT SET ETAT_DRE = 'PAYE', DATE_LAST_ETAT = @P0, DATE_ACCEPTE = @P0, MONTANT_ACCEPTE = @P1 WHERE DRE_NUM = @P2", strBase, True, Nothing, True, -1, ParametresSQL(entry.BookgDt.Dt, entry.Amt.Value, objDreNum)) <= 0 OrElse
               BaseDeDonnees.ExecuterRequete("INSERT INTO HISTO_DRE (DRE_NUM, PROFIL_SE, LIBELLE_INFO, TYPE_INFO, TYPE_ACTION, LIBELLE_ACTION) VALUES (@P0, @P1, @P2, @P3, @P4, @P5)", strBase, True, Nothing, True, -1,
                                             ParametresSQL(objDreNum, gstrNomUtilisateurProfilEnCours, "Virement reçu le " & entry.BookgDt.Dt.ToShortDateString & " : " & entry.Amt.Value, "Payé", "Intégration virement reçu", "Fichier d'origine : '" & strFichier & "'")) <= 0 Then
                ligne.Commentaire = "Erreur lors de la mise à jour de la demande de règlement " & strReference
            Else
                intNbVirementRecuRapproche += 1
                ligne.Resultat = "1"
                ligne.Commentaire = "Demande de règlement " & strReference & " payée"
            End If
            ' Set as soon as a reference is found, even if the update failed, which sends this
            ' file's report to RapportSMR.txt.
            blnContainsSMRData = True
            Exit For
        Next
        ' Exactly one SMR line is added per received transfer, whether or not it was matched.
        lstRapportFormate.Add(ligne.ToString)
    End Sub

    ''' <summary>
    ''' Correction de domiciliation d'un avis acmt.022 : ses BIC et IBAN d'origine et corrigés, repris dans la forme de
    ''' l'acmt.02z, passent par la même correction que le flux 5.
    ''' </summary>
    Public Function IntegrationCorrectionDomiciliation(ByVal modif As acmt_022_001_02.IdentificationModification2) As Boolean
        ' Only the original and updated BIC and IBAN are copied; every other field of the acmt.02z
        ' modification keeps its default value.
        Dim correction As New acmt_02z_001_01.IdentificationModification2
        correction.OrgnlPtyAndAcctId.Agt.FinInstnId.BICFI = modif.OrgnlPtyAndAcctId.Agt.FinInstnId.BICFI
        correction.OrgnlPtyAndAcctId.Acct.IBAN = modif.OrgnlPtyAndAcctId.Acct.IBAN
        correction.UpdtdPtyAndAcctId.Agt.FinInstnId.BICFI = modif.UpdtdPtyAndAcctId.Agt.FinInstnId.BICFI
        correction.UpdtdPtyAndAcctId.Acct.IBAN = modif.UpdtdPtyAndAcctId.Acct.IBAN
        Return IntegrationCorrectionDomiciliationFlux5(correction)
    End Function

    ''' <summary>
    ''' Paramètres @P0, @P1... d'une requête SQL dans l'ordre des valeurs ; Nothing devient NULL.
    ''' </summary>
    Private Function ParametresSQL(ByVal ParamArray valeurs() As Object) As List(Of SqlClient.SqlParameter)
        ' The index overload of Select numbers the parameters, so the argument order must follow
        ' @P0, @P1 and so on. For example, ParametresSQL(5, Nothing) gives @P0=5 and @P1=DBNull. A
        ' query may use the same placeholder more than once with a single value.
        Return valeurs.Select(Function(v, i) New SqlClient.SqlParameter("@P" & i, If(v, DBNull.Value))).ToList()
    End Function

    ''' <summary>
    ''' Désérialise le fichier en T, ou Nothing s'il n'est pas de ce type ou ne peut être lu.
    ''' </summary>
    Private Function ReleveLireXML(Of T As Class)(ByVal strFichier As String) As T
        ' Any read or format error is swallowed and the function returns Nothing, as it does for a
        ' file of another type.
        Try
            ' The Using block closes the reader and then the stream, even when Deserialize throws.
            Using f As New FileStream(strFichier, FileMode.Open, FileAccess.Read), txt As New XmlTextReader(f)
                txt.XmlResolver = Nothing
                Dim xs As New XmlSerializer(GetType(T))
                If xs.CanDeserialize(txt) Then Return DirectCast(xs.Deserialize(txt), T)
            End Using
        Catch ex As Exception
        End Try
        Return Nothing
    End Function

#End Region

    ''' <summary>
    ''' True when the debtor IBAN is present and starts with a letter. For example, "FR76…" gives
    ''' True, while an IBAN starting with a digit, or an empty one, gives False.
    ''' </summary>
    Public Function IsSepa(ByVal txDtls As EntryTransaction2) As Boolean
        Return Not General.IsEmpty(txDtls.RltdPties.DbtrAcct.Id.IBAN, True) AndAlso txDtls.RltdPties.DbtrAcct.Id.IBAN.Length > 0 AndAlso Char.IsLetter(txDtls.RltdPties.DbtrAcct.Id.IBAN.Chars(0))

    End Function
End Module

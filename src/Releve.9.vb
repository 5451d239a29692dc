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


        ' A missing document leaves the counters and the report untouched, and no summary
        ' lines are added.
        If docCamt54 Is Nothing Then Exit Function

        AjoutIntegrationFichier(strFilePath)

        For Each accountNotification As camt_054_001_02.AccountNotification2 In docCamt54.BkToCstmrDbtCdtNtfctn.NtfctnCollection
            Try
                Dim strCompteIban As String = accountNotification.Acct.Id.IBAN
                Dim strCompteMonnaie As String = accountNotification.Acct.Ccy
                Dim strCompteNom As String = accountNotification.Acct.Nm
                Dim strCompteBic As String = accountNotification.Acct.Svcr.FinInstnId.BIC
                ' A notification without Acct or TxsSummry throws in these reads. The outer
                ' Catch then skips every entry of that notification.
                Dim intCreditNbOfEntries As Integer = accountNotification.TxsSummry.TtlCdtNtries.NbOfNtries
                Dim decCreditSum As Decimal = accountNotification.TxsSummry.TtlCdtNtries.Sum
                Dim intDebitNbOfEntries As Integer = accountNotification.TxsSummry.TtlDbtNtries.NbOfNtries
                Dim decDebitSum As Decimal = accountNotification.TxsSummry.TtlDbtNtries.Sum

                For Each entry As camt_054_001_02.ReportEntry2 In accountNotification.NtryCollection
                    Try

                        ' If BkTxCd or any of its parts is missing, this throws. The inner
                        ' Catch then skips the whole entry, and later entries are still
                        ' processed.
                        Dim libelleBankTransactionCode As String = BankTransactionCodeIntegrable(entry.BkTxCd.Prtry.Cd, entry.BkTxCd.Domn.Cd, entry.BkTxCd.Domn.Fmly.Cd, entry.BkTxCd.Domn.Fmly.SubFmlyCd)
                        ' Only the first detail block of an entry is read. Any further blocks
                        ' in the same entry are ignored.
                        If entry.NtryDtlsCollection.Count > 0 Then
                            Dim entryDetails = entry.NtryDtlsCollection(0)
                            For Each txDtls As camt_054_001_02.EntryTransaction2 In entryDetails.TxDtlsCollection
                                ' Reset for each transaction so messages and line text from
                                ' the previous transaction are not carried into this one.
                                strLigneCouranteRapport = Nothing
                                lstMessagesCourant.Clear()

                                Select Case libelleBankTransactionCode
                                    Case "B3"
                                        intNbSDDTotal += 1
                                        ' Captured before the call so the 1/0 flag shows
                                        ' whether this one transaction was generated.
                                        Dim intNbSDDFaitAvant As Integer = intNbSDDFait
                                        AddEntreeRapport("Intégration d'un prélèvement SEPA", False)
                                        IntegrationSDDRejete(accountNotification, entry, txDtls, False, blnErreurSDD, intNbCreationDestSDD, intNbSDDFait, blnToujoursAjouterSDD, blnJamaisAjouterSDD)
                                        ' Result line format: earlier content, then 1 if the
                                        ' routine raised the done counter or 0 if not, then
                                        ' ";;", then the current messages joined by "|". For
                                        ' example, messages "A" and "B" after a success give
                                        ' "1;;A|B".
                                        strLigneCouranteRapport = strLigneCouranteRapport & If(intNbSDDFaitAvant = intNbSDDFait, 0, 1) & ";;"
                                        Dim blnFirstLine As Boolean = True
                                        For Each strInfo In lstMessagesCourant
                                            If Not blnFirstLine Then strLigneCouranteRapport &= "|"
                                            blnFirstLine = False
                                            strLigneCouranteRapport &= strInfo
                                            ' strMessageErreur keeps only the last message of
                                            ' the list while the error flag is set.
                                            If blnErreurSDD Then strMessageErreur = strInfo
                                        Next
                                        intNbEcrituresFaites += 1

                                        lstRapport.AppendLine("")
                                    Case "B4"
                                        intNbB2BTotal += 1
                                        Dim intNbB2BFaitAvant As Integer = intNbB2BFait
                                        AddEntreeRapport("Intégration d'un prélèvement SEPA B2B", False)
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
                                        If dvRemittanceInformationSMR Is Nothing Then
                                            ' Loaded only on the first received transfer and
                                            ' then reused for the rest of the run through the
                                            ' ByRef parameter. It is sorted on DRE_REF_ID so the
                                            ' view can be searched by that column.
                                            dvRemittanceInformationSMR = New DataView(BaseDeDonnees.RecupererDonneesBase("SELECT DRE_NUM, DEMANDE_REGLEMENT.REDRE_NUM, DRE_EXECUTION, DRE_EXPIRATION, DOS_CODE, DRE_REF_ID FROM DEMANDE_REGLEMENT LEFT JOIN REMISE_DRE ON DEMANDE_REGLEMENT.REDRE_NUM = REMISE_DRE.REDRE_NUM", AccesModules.ListeModule.ModuleSEPAmailRUBIS.BDD(), True, Nothing, -1, Nothing, Nothing))
                                            dvRemittanceInformationSMR.Sort = "DRE_REF_ID ASC"
                                        End If
                                        intNbVirementRecuTotal += 1

                                        AddEntreeRapport("Intégration d'un virement reçu", False)
                                        Dim intNbVirementRecuFaitAvant As Integer = intNbVirementRecuFait
                                        IntegrationVirementRecu(accountNotification, entry, txDtls, dvRemittanceInformationSMR, strFilePath, lstRapportFormate, blnContainsSMRData)
                                        strLigneCouranteRapport = strLigneCouranteRapport & If(intNbVirementRecuFait = intNbVirementRecuFait, 0, 1) & ";;"
                                        Dim blnFirstLine As Boolean = True
                                        For Each strInfo In lstMessagesCourant
                                            If Not blnFirstLine Then strLigneCouranteRapport &= "|"
                                            blnFirstLine = False
                                            strLigneCouranteRapport &= strInfo
                                        Next
                                        ' The line built above is emptied here, so the check
                                        ' after the Select adds nothing for a received
                                        ' transfer. IntegrationVirementRecu is given
                                        ' lstRapportFormate directly instead.
                                        strLigneCouranteRapport = ""
                                        intNbEcrituresFaites += 1

                                        lstRapport.AppendLine("")

                                    Case Else
                                End Select

                                ' Counted for every transaction, including codes that are not
                                ' integrated.
                                intIndiceTransaction += 1

                                ' The line is Nothing when no case matched, because it was
                                ' reset at the top of the loop, and empty for code "05".
                                ' Neither is written.
                                If strLigneCouranteRapport IsNot Nothing AndAlso strLigneCouranteRapport.Length > 0 Then
                                    lstRapportFormate.Add(strLigneCouranteRapport)
                                End If
                            Next
                        End If
                    Catch ex As System.Exception
                        strMessageErreur = "Erreur lors de l'intégration d'une entrée d'un élément du CAMT054 : " & ex.Message
                        AddEntreeRapport("Erreur lors de l'intégration d'une entrée d'un élément du CAMT054 : " & ex.Message & ex.StackTrace, False)

                    End Try
                    ' Counted even when the entry failed or had no details, so the index
                    ' tracks the position in the file.
                    intIndiceEntry += 1
                Next
            Catch ex As System.Exception
                strMessageErreur = "Erreur lors de l'intégration d'une entrée d'un élément du CAMT054 : " & ex.Message
                AddEntreeRapport("Erreur lors de l'intégration d'un élément du CAMT054 : " & ex.Message & ex.StackTrace, False)

            End Try
            ' Advanced even when the notification failed, keeping the index aligned with the
            ' file.
            intIndiceNotif += 1
        Next

        ' Summary lines appear only for the enabled kinds. The counters are module-level and
        ' are not reset in this method, so their values include everything counted before.
        If blnIntegrerSct Then
            ' IIf evaluates both branches and returns Object, hence the ToString.
            AddEntreeRapport(IIf(intNbCreationBenefSCT = 0, "Aucun bénéficiaire SEPA créé", intNbCreationBenefSCT & " bénéficiaire" & General.Pluriel(intNbCreationBenefSCT, False) & " SEPA créé" & General.Pluriel(intNbCreationBenefSCT, False)).ToString(), True)
            AddEntreeRapport(intNbSCTFait & " virement" & General.Pluriel(intNbSCTFait, False) & " SEPA en attente généré" & General.Pluriel(intNbSCTFait, False) & " sur " & intNbSCTTotal & " virement" & General.Pluriel(intNbSCTTotal, False) & " SEPA rejeté" & General.Pluriel(intNbSCTTotal, False), True)
        End If

        If blnIntegrerVirementRecu Then
            ' {1} and {3} receive the plural suffix for the count that comes just before them.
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

        ' Any failure past deserialisation is turned into a blocking message naming the file,
        ' with a return of False.
        Try

            Dim dvRemittanceInformationSMR As DataView = Nothing

            Dim e As XmlSerializer = Nothing
            Dim f As FileStream = Nothing
            Dim txt As XmlTextReader = Nothing
            Dim objR As SoldeLia.camt_054_001_02.Document = Nothing
            Dim blnContainsSMRData As Boolean = False
            Try
                e = New XmlSerializer(GetType(SoldeLia.camt_054_001_02.Document))
                f = New FileStream(gstrNomFichierEnCoursIntegration, FileMode.Open, FileAccess.Read)
                txt = New XmlTextReader(f)
                ' With no resolver, the reader does not fetch external DTDs or entities named
                ' in the file.
                txt.XmlResolver = Nothing
                objR = DirectCast(e.Deserialize(txt), SoldeLia.camt_054_001_02.Document)

            Catch ex As System.Exception
                strMessageErreur = "Erreur lors de la désérialisation du CAMT054 : " & ex.Message & ex.StackTrace
                Return False
            Finally
                ' Runs after the Return False in the Catch as well, so the file is never left
                ' open. The reader is closed before the stream under it.
                If txt IsNot Nothing Then txt.Close()
                If f IsNot Nothing Then f.Close()
            End Try

            AddEntreeRapport("Fichier " & gstrNomFichierEnCoursIntegration & " de type CAMT054", False)
            ' The module field strFilePath is set here. RelevesIntegrationCAMT054 takes its
            ' own parameter of the same name.
            strFilePath = gstrNomFichierEnCoursIntegration
            If objR IsNot Nothing Then
                RelevesIntegrationCAMT054(strFilePath, objR, strMessageErreur, dvRemittanceInformationSMR, lstRapportFormate, blnContainsSMRData)
            End If

            ' Account-switch modifications are processed only when a document is held in
            ' docAcmt022. Each one adds a line in the same 1/0 ";;" messages format, with 1
            ' when the correction succeeded.
            If docAcmt022 IsNot Nothing Then
                For Each modif As acmt_022_001_02.IdentificationModification2 In docAcmt022.IdModAdvc.ModCollection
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

            ' Same as above for the acmt_02z notice, with the modifications read from
            ' AcctSwtchngInfSvcRptV01.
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


            ' All lines of the run go to a single file: RapportSMR.txt if any received
            ' transfer set blnContainsSMRData, otherwise RapportFormate.txt. The file sits in
            ' the log folder under the application directory.
            If lstRapportFormate.Count > 0 Then
                Dim strFileName As String = "\log\RapportFormate.txt"
                If blnContainsSMRData Then
                    strFileName = "\log\RapportSMR.txt"
                End If
                ' Opened in append mode, so earlier runs are kept. If the log folder does not
                ' exist, this throws and the outer Catch returns False.
                Using swRapportFormate As StreamWriter = New StreamWriter(My.Application.Info.DirectoryPath & strFileName, True)
                    For Each strLigneFormatee In lstRapportFormate
                        swRapportFormate.WriteLine(strLigneFormatee)
                    Next
                End Using
                ' Emptied after writing so the same lines are not written again by the next
                ' call.
                lstRapportFormate.Clear()
            End If

        Catch ex As System.Exception
            strMessageErreur = "Erreur bloquante lors de l'intégration du CAMT054 " & gstrNomFichierEnCoursIntegration & " : " & ex.Message & ex.StackTrace
            Return False
        End Try

    End Function

    ''' <summary>
    ''' True when the debtor IBAN is present and starts with a letter, as an IBAN country code
    ''' does. For example, "FR76..." gives True and "1234..." gives False. This throws if
    ''' RltdPties or DbtrAcct is Nothing.
    ''' </summary>
    Public Function IsSepa(ByVal txDtls As EntryTransaction2) As Boolean
        Return Not General.IsEmpty(txDtls.RltdPties.DbtrAcct.Id.IBAN, True) AndAlso txDtls.RltdPties.DbtrAcct.Id.IBAN.Length > 0 AndAlso Char.IsLetter(txDtls.RltdPties.DbtrAcct.Id.IBAN.Chars(0))

    End Function
End Module

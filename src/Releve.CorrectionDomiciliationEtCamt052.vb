' Applies bank account-correction notices and writes camt.052 account-report entries into the
' statement ledger. IntegrationCorrectionDomiciliationFlux5 checks the original and corrected
' BIC/IBAN of one notice. It rewrites the matching bank, beneficiary, recipient and mandate rows
' in the credit-transfer and direct-debit databases, and hands company account rows to
' IntegrationCorrectionDomComptesEmetteurs. Its results go into the shared lstMessagesCourant list
' and strLigneCouranteRapport line. RelevesIntegrationDesSoldesEtMouvementsCamt052 turns each
' report entry into one main ECRITURE row plus one linked complementary row per extracted detail,
' commits its own transaction when the statement database is not SQL, and then triggers balance
' recalculation.
Imports VB = Microsoft.VisualBasic
Imports System.Collections.Generic
Imports System.Text
Imports System.Data.Common
Imports System.Runtime.InteropServices
Imports System.Data.SqlClient
Imports DonneesSQL.SQLHelper
Imports DonneesSQL
Imports System.Text.RegularExpressions

Partial Public Module Releve

    ''' <summary>
    ''' Returns False when the original BIC or IBAN is missing. Otherwise it returns True only when
    ''' at least one row changed in the beneficiary, recipient or company-account IBAN updates. It
    ''' reads strFilePath and intIndiceNotif from module state, which must be set before the call.
    ''' </summary>
    Public Function IntegrationCorrectionDomiciliationFlux5(ByVal correction As acmt_02z_001_01.IdentificationModification2) As Boolean

        ' Clearing first means the list only describes this notice, so a caller must read the
        ' messages before handling the next notice.
        lstMessagesCourant.Clear()

        ' The report line is built before any check, puts intIndiceNotif in two columns, and ends
        ' with a separator so that later columns can be appended.
        strLigneCouranteRapport = strFilePath & ";" & intIndiceNotif & ";" _
                                                    & correction.OrgnlPtyAndAcctId.Agt.FinInstnId.BICFI & ";" _
                                                    & correction.OrgnlPtyAndAcctId.Acct.IBAN & ";" _
                                                    & intIndiceNotif & ";" _
                                                    & correction.UpdtdPtyAndAcctId.Agt.FinInstnId.BICFI & ";" _
                                                    & correction.UpdtdPtyAndAcctId.Acct.IBAN & ";"

        ' A missing original identifier cancels every update, while a missing corrected identifier
        ' only falls back to the original value, as the flags below record.
        Dim blnAValiderDonneesNotif As Boolean = True
        Dim blnDomiciliationCorrigee As Boolean = False
        Dim blnBICACorriger As Boolean = True
        Dim blnIBANACorriger As Boolean = True

        ' Both original checks run even if the first fails, so the message list can report both
        ' missing values at once.
        If IsEmpty(correction.OrgnlPtyAndAcctId.Agt.FinInstnId.BICFI, True) Then
            lstMessagesCourant.Add("Le BIC d'origine n'est pas précisé.")
            blnAValiderDonneesNotif = False
        End If

        If IsEmpty(correction.OrgnlPtyAndAcctId.Acct.IBAN, True) Then
            lstMessagesCourant.Add("L'IBAN d'origine n'est pas précisé.")
            blnAValiderDonneesNotif = False
        End If

        ' A missing corrected BIC is only reported here; the bank rows stay unchanged because the
        ' BIC block further down also requires a non-empty new BIC.
        If IsEmpty(correction.UpdtdPtyAndAcctId.Agt.FinInstnId.BICFI, True) Then
            lstMessagesCourant.Add("Le BIC corrigé n'est pas précisé. Celui d'origine sera conservé.")
            blnBICACorriger = False
        End If

        ' When the corrected IBAN is missing, strNouvelIban falls back to the original, so the
        ' IBAN updates below write each row's own value back and can still count those rows as
        ' corrected.
        If IsEmpty(correction.UpdtdPtyAndAcctId.Acct.IBAN, True) Then
            lstMessagesCourant.Add("L'IBAN corrigé n'est pas précisé. Celui d'origine sera conservé.")
            blnIBANACorriger = False
        End If

        If blnAValiderDonneesNotif Then

            ' These counters start at -1 so that an update that never ran, such as the BIC updates
            ' when the BIC is unchanged, fails the "> 0" tests below exactly like a zero-row
            ' update.
            Dim intNbLignesBIC As Integer = -1
            Dim intNbLignesIBAN As Integer = -1
            Dim intNbLignesBICDest As Integer = -1
            Dim intNbLignesIBANDest As Integer = -1
            Dim intNbLignesIBANCompteEmetteur As Integer = -1

            Dim strCodeBanqueBIC As String = String.Empty
            Dim strLibelleDomiciliation As String = String.Empty

            ' Example: original IBAN A and an empty corrected IBAN give strNouvelIban = A, so
            ' every later UPDATE filters on A and sets A.
            Dim strNouvelIban As String = correction.UpdtdPtyAndAcctId.Acct.IBAN
            If Not blnIBANACorriger Then strNouvelIban = correction.OrgnlPtyAndAcctId.Acct.IBAN

            ' Dans le cas du 052, le libelle de la domiciliation correspond au nom du bénéficiaire, et pour les autres flux du debiteur.
            ' Pour le 053, c'est possible qu'il s'agît du nom du créditeur.
            If Not correction.TxRprt Is Nothing Then
                ' Only the first transaction report and its first details are read. A creditor
                ' block takes priority over the debtor even when its name is Nothing, which leaves
                ' the label empty. The label only appears in the log text.
                If Not correction.TxRprt(0).TxDtls Is Nothing Then
                    If Not correction.TxRprt(0).TxDtls(0).RltdPties Is Nothing Then
                        With correction.TxRprt(0).TxDtls(0).RltdPties
                            If Not .Cdtr Is Nothing Then
                                If Not .Cdtr.Nm Is Nothing Then
                                    strLibelleDomiciliation = .Cdtr.Nm
                                End If
                            ElseIf Not .Dbtr Is Nothing Then
                                If Not .Dbtr.Nm Is Nothing Then
                                    strLibelleDomiciliation = .Dbtr.Nm
                                End If
                            End If
                        End With
                    End If
                End If
            End If

            ' Le libelle de l'agence bancaire est modifié avec le nouveau BIC.
            ' -----------------------------------------------------------------
            If correction.OrgnlPtyAndAcctId.Agt.FinInstnId.BICFI <> correction.UpdtdPtyAndAcctId.Agt.FinInstnId.BICFI Then
                ' Bank rows change only when the BIC differs and the new BIC is present; an empty
                ' corrected BIC differs from the original but is skipped here.
                If Not IsEmpty(correction.UpdtdPtyAndAcctId.Agt.FinInstnId.BICFI, True) Then
                    ' When no agency name comes back for the BIC, the bank name becomes "BANQUE"
                    ' followed by the BIC, e.g. BIC XXXXFRPP gives "BANQUEXXXXFRPP".
                    strCodeBanqueBIC = GetAgenceFromCodeBic(correction.UpdtdPtyAndAcctId.Agt.FinInstnId.BICFI)
                    If String.IsNullOrEmpty(strCodeBanqueBIC) Then strCodeBanqueBIC = "BANQUE" & correction.UpdtdPtyAndAcctId.Agt.FinInstnId.BICFI
                    ' This runs before the IBAN update further down because its subquery finds the
                    ' bank through DOB_IBAN still holding the original IBAN; once that column has
                    ' changed, no bank would match.
                    intNbLignesBIC = BaseDeDonnees.ExecuterRequete("UPDATE BANQUE SET BQE_NOM ='" & EchapperSql(strCodeBanqueBIC) & "', BQE_BIC = '" & EchapperSql(correction.UpdtdPtyAndAcctId.Agt.FinInstnId.BICFI) & "' WHERE ID_BANQUE IN (SELECT ID_BANQUE FROM DOMICILIATION_BENEFICIAIRE WHERE DOB_IBAN = '" & EchapperSql(correction.OrgnlPtyAndAcctId.Acct.IBAN) & "')", AccesModules.ListeModule.ModuleSEPACreditTransfert.BDD(), True, Nothing, True, -1, Nothing)
                    ' The direct-debit recipients get the same treatment in their own database. It
                    ' must also run before DOD_IBAN is rewritten further down.
                    intNbLignesBICDest = BaseDeDonnees.ExecuterRequete("UPDATE BANQUE SET BQE_NOM ='" & EchapperSql(strCodeBanqueBIC) & "', BQE_BIC = '" & EchapperSql(correction.UpdtdPtyAndAcctId.Agt.FinInstnId.BICFI) & "' WHERE ID_BANQUE IN (SELECT ID_BANQUE FROM DOMICILIATION_DESTINATAIRE WHERE DOD_IBAN = '" & EchapperSql(correction.OrgnlPtyAndAcctId.Acct.IBAN) & "')", AccesModules.ListeModule.ModuleSEPADebitDirect.BDD(), True, Nothing, True, -1, Nothing)
                    ' -----------------------------------------------------------------------------
                    ' Dans le cas ou il s'agit d'un IBAN et BIC de domiciliation de destinataire 
                    ' d'un prélèvement SEPA, puisqu'on va les modifier il faudra donc  
                    ' concerver au niveau du mandat les anciens IBAN et BIC.
                    ' -----------------------------------------------------------------------------
                    BaseDeDonnees.ExecuterRequete("UPDATE MANDAT AS mdt INNER JOIN DOMICILIATION_DESTINATAIRE AS dom ON mdt.DOD_CODE = dom.DOD_CODE SET mdt.OLD_UPDATE_DEST_BIC=1, mdt.OLD_DEST_BIC = '" & EchapperSql(correction.OrgnlPtyAndAcctId.Agt.FinInstnId.BICFI) & "' WHERE dom.DOD_IBAN ='" & EchapperSql(correction.OrgnlPtyAndAcctId.Acct.IBAN) & "'", AccesModules.ListeModule.ModuleSEPADebitDirect.BDD(), True, Nothing, True, -1, Nothing)
                    ' The mandate copy of the old IBAN also joins on the original DOD_IBAN, so it
                    ' must precede the recipient IBAN update. Because it sits inside the
                    ' BIC-change branch, the old IBAN is stored on mandates only when the BIC
                    ' changes too.
                    BaseDeDonnees.ExecuterRequete("UPDATE DOMICILIATION_DESTINATAIRE INNER JOIN MANDAT ON DOMICILIATION_DESTINATAIRE.DOD_CODE = MANDAT.DOD_CODE SET MANDAT.OLD_UPDATE_DEST_IBAN= 1, MANDAT.OLD_DEST_IBAN ='" & EchapperSql(correction.OrgnlPtyAndAcctId.Acct.IBAN) & "'WHERE (((DOMICILIATION_DESTINATAIRE.DOD_IBAN)='" & EchapperSql(correction.OrgnlPtyAndAcctId.Acct.IBAN) & "'));", AccesModules.ListeModule.ModuleSEPADebitDirect.BDD(), True, Nothing, True, -1, Nothing)
                End If
            End If

            ' The IBAN updates run whether or not the BIC changed, each one against the database
            ' of its own module.
            intNbLignesIBAN = BaseDeDonnees.ExecuterRequete("UPDATE DOMICILIATION_BENEFICIAIRE SET DOB_IBAN = '" & EchapperSql(strNouvelIban) & "' WHERE DOB_IBAN = '" & EchapperSql(correction.OrgnlPtyAndAcctId.Acct.IBAN) & "'", AccesModules.ListeModule.ModuleSEPACreditTransfert.BDD(), True, Nothing, True, -1, Nothing)
            intNbLignesIBANDest = BaseDeDonnees.ExecuterRequete("UPDATE DOMICILIATION_DESTINATAIRE SET DOD_IBAN = '" & EchapperSql(strNouvelIban) & "' WHERE DOD_IBAN = '" & EchapperSql(correction.OrgnlPtyAndAcctId.Acct.IBAN) & "'", AccesModules.ListeModule.ModuleSEPADebitDirect.BDD(), True, Nothing, True, -1, Nothing)
            ' The corrected BIC is passed as received even when empty; the callee then leaves the
            ' company BIC column unchanged.
            intNbLignesIBANCompteEmetteur = IntegrationCorrectionDomComptesEmetteurs(strNouvelIban, correction.UpdtdPtyAndAcctId.Agt.FinInstnId.BICFI, correction.OrgnlPtyAndAcctId.Acct.IBAN)

            ' BIC counts are reported only under a non-zero IBAN count. Example: intNbLignesIBAN =
            ' 0 and intNbLignesBIC = 2 produce no message at all.
            If intNbLignesIBAN > 0 Then
                lstMessagesCourant.Add(intNbLignesIBAN & " domiciliation" & Pluriel(intNbLignesIBAN, False) & " de bénéficiaire de virement SEPA corrigée" & Pluriel(intNbLignesIBAN, False))

                If intNbLignesBIC > 0 Then
                    lstMessagesCourant.Add(intNbLignesBIC & " code" & Pluriel(intNbLignesBIC, False) & " BIC de banque corrigé" & Pluriel(intNbLignesBIC, False))
                End If
            End If

            ' This is the same reporting rule for direct-debit recipients: the recipient BIC count
            ' shows only when recipient IBAN rows changed.
            If intNbLignesIBANDest > 0 Then
                lstMessagesCourant.Add(intNbLignesIBANDest & " domiciliation" & Pluriel(intNbLignesIBANDest, False) & " de destinataire de prélèvement SEPA corrigée" & Pluriel(intNbLignesIBANDest, False))

                If intNbLignesBICDest > 0 Then
                    lstMessagesCourant.Add(intNbLignesBICDest & " code" & Pluriel(intNbLignesBICDest, False) & " BIC de banque corrigé" & Pluriel(intNbLignesBICDest, False))
                End If
            End If

            If intNbLignesIBANCompteEmetteur > 0 Then
                lstMessagesCourant.Add(intNbLignesIBANCompteEmetteur & " domiciliation" & Pluriel(intNbLignesIBANCompteEmetteur, False) & " de compte émetteur corrigée" & Pluriel(intNbLignesIBANCompteEmetteur, False))
            End If

            ' When all three counts are zero or negative, nothing matched the original IBAN, so no
            ' log entry is written and the function returns False.
            If intNbLignesIBAN <= 0 AndAlso intNbLignesIBANDest <= 0 AndAlso intNbLignesIBANCompteEmetteur <= 0 Then
                lstMessagesCourant.Add("La domiciliation n'existe ni parmi les destinataires de prélèvement SEPA ni parmi les bénéficiaires de virement SEPA.")
            Else
                blnDomiciliationCorrigee = True

                ' The log entry is written only after at least one row changed, and both IBANs
                ' pass through GeneralCaviarderIban before going into the text.
                GestionLogs.GestionLog.InsertLog("Relevé", GestionLogs.CodeActionLog.Integration, GestionLogs.TypeElementLog.Releve, Nothing, True, Nothing, True, Nothing, Nothing, "Correction de la domiciliation " & strLibelleDomiciliation & " : de " & GeneralCaviarderIban(correction.OrgnlPtyAndAcctId.Acct.IBAN) & " à " & GeneralCaviarderIban(strNouvelIban) & " effectuée", True, Nothing, Nothing)
            End If
        End If

        ' A failed validation returns False even though its messages are already in
        ' lstMessagesCourant; otherwise the result reflects only whether rows changed.
        If Not blnAValiderDonneesNotif Then
            Return False
        End If

        Return blnDomiciliationCorrigee

    End Function

    ''' <summary>
    ''' Rewrites every DOMICILIATION_SOCIETE row whose IBAN equals AncienIban and returns the value
    ''' ExecuterRequete gives back, which the caller treats as a row count.
    ''' </summary>
    Private Function IntegrationCorrectionDomComptesEmetteurs(ByVal NouvelIban As String, ByVal NouveauBic As String, ByVal AncienIban As String) As Integer

        Dim strSQL As String = ""

        strSQL = "UPDATE DOMICILIATION_SOCIETE SET "
        strSQL = strSQL & "DOMICILIATION_SOCIETE.DOS_IBAN = '" & EchapperSql(NouvelIban) & "'"

        ' In Visual Basic a Nothing string compares equal to "", so a Nothing or empty BIC leaves
        ' DOS_BIC out of the SET list.
        If NouveauBic <> "" Then
            strSQL = strSQL & ",DOMICILIATION_SOCIETE.DOS_BIC = '" & EchapperSql(NouveauBic) & "'"
        End If

        ' Champs spécifiques au RIB
        If NouvelIban.StartsWith("FR") Then
            ' French IBANs also fill the RIB columns from fixed offsets: 5-character bank code
            ' from 4, 5-character branch code from 9, 11-character account from 14, 2-character
            ' key from 25. Example: FR7612345678901234567890189 gives 12345, 67890, 12345678901
            ' and 89. An IBAN shorter than 27 characters makes Substring throw.
            strSQL = strSQL & _
                     ", DOMICILIATION_SOCIETE.DOS_CB = '" & EchapperSql(NouvelIban.Substring(4, 5)) & "'," & _
                       "DOMICILIATION_SOCIETE.DOS_CG = '" & EchapperSql(NouvelIban.Substring(9, 5)) & "'," & _
                       "DOMICILIATION_SOCIETE.DOS_COMPTE = '" & EchapperSql(NouvelIban.Substring(14, 11)) & "'," & _
                       "DOMICILIATION_SOCIETE.DOS_CLERIB= '" & EchapperSql(NouvelIban.Substring(25, 2)) & "'"
        End If

        strSQL = strSQL & "WHERE DOMICILIATION_SOCIETE.DOS_IBAN = '" & EchapperSql(AncienIban) & "'"

        ' The statement runs on the company module's database, so it stays apart from the
        ' credit-transfer and direct-debit updates made by the caller.
        Return BaseDeDonnees.ExecuterRequete(strSQL, AccesModules.ListeModule.ModuleSociete.BDD(), True, Nothing, True, -1, Nothing)

    End Function

    ' ----------------------------------------------------------------------------------------
    ' Processus d'integration d'un releve de Banque
    ' Paramètres :
    ' - stmt = Rapport de compte contenant les mouvements à intégrer
    ' - blnPremierReleveAIntegrerPourLeCompte = Indique si c'est le premier relevé du compte à intégrer
    ' - strNomFichierExtrait = Nom original du fichier extrait (sans le chemin d'accès)
    ' - intIDCompte = Identifiant du compte traité. Nécessaire pour sécuriser l'intégration d'un relevé
    ' - dtDateDebut : Date de début de la période sur laquelle porte l'extrait de compte
    ' - decSoldeDebut : Solde du compte de banque connu à la date de début
    ' - dtDateFin ; Date de fin où est attesté le solde de fin
    ' - decSoldeFin : Solde du compte connu à la date de fin
    '
    ' Retourne True si tout est okay ou sinon faux s'il y a eu un quelconque problème
    ' ----------------------------------------------------------------------------------------
    Public Function RelevesIntegrationDesSoldesEtMouvementsCamt052(ByVal stmt As camt_052_001_02.AccountReport11, ByVal intIDCompte As Integer, ByVal blnPremierReleveAIntegerPourLeCompte As Boolean, ByVal strNomFichierExtrait As String, ByVal dtDateDebut As Date, ByVal decSoldeDebut As Decimal, ByVal dtDateFin As Date, ByVal decSoldeFin As Decimal, ByVal strDevise As String, Optional ByVal intTypeReleve As Integer = 0, Optional ByRef sqlConnection As SqlClient.SqlConnection = Nothing, Optional ByRef sqlTransaction As SqlClient.SqlTransaction = Nothing) As Boolean

        Dim strRequete As String

        ' blnResult holds the outcome of the last insert tried, while blnEchecCommentaire stays
        ' True once any complementary insert has failed in any entry.
        Dim blnResult As Boolean = False
        Dim blnEchecCommentaire As Boolean = False

        If Not SQLHelper.IsBaseSQL(AccesModules.ListeModule.ModuleReleve.BDD()) Then
            ' When IsBaseSQL is false, this module opens its own transaction and commits it once the
            ' entries are written; a failed entry leaves it open for the caller to roll back.
            ' Otherwise the inserts use the connection and transaction passed in by the caller.
            BaseDeDonnees.OuvrirTransaction(AccesModules.ListeModule.ModuleReleve.BDD())
        End If

        ' ---------------------------------------------------------------------------------------------
        ' Intégration : Automatiser l'identification de le Banque, le Guichet, ...
        ' ---------------------------------------------------------------------------------------------

        If gblnEditionRapportIntegration Then
            ' For a French EUR account, the IBAN without its first four characters is treated as
            ' the RIB and split into bank, branch, account and key codes. Other accounts pass the
            ' IBAN and currency whole. This only happens when report editing is enabled.
            If strDevise = "EUR" AndAlso Not stmt.Acct.Id.IBAN Is Nothing AndAlso stmt.Acct.Id.IBAN.StartsWith("FR") Then
                ' Integration des codes de l'extrait 
                ReleveRenseignerCodeIntegration(strNomFichierExtrait, GetCodeBanqueFromRIB(stmt.Acct.Id.IBAN.Substring(4)), GetCodeGuichetFromRIB(stmt.Acct.Id.IBAN.Substring(4)), GetNumeroDeCompteFromRIB(stmt.Acct.Id.IBAN.Substring(4)), GetClefRibFromRIB(stmt.Acct.Id.IBAN.Substring(4)), "EUR")
            Else
                ReleveRenseignerCodeIntegration(strNomFichierExtrait, stmt.Acct.Id.IBAN, strDevise)
            End If
        End If

        ' A report with no entries skips the loop, commits through the ElseIf at the end, and
        ' still recalculates balances.
        If Not stmt.Ntry Is Nothing AndAlso stmt.Ntry.Length > 0 Then

            Dim Ntry As camt_052_001_02.ReportEntry2
            For Each Ntry In stmt.Ntry

                ' A new dictionary is made for each entry. Each pair becomes one complementary
                ' row, and its keys stay distinct because the unstructured lines are numbered and
                ' the other labels are fixed.
                Dim collCodeBarreValeur As New Dictionary(Of String, String)

                ' Recuperation des champs
                ' -----------------------------------------------------
                ' On supprime les retours charriot dans les differents
                ' champs de libelles.
                ' -----------------------------------------------------
                Dim strEndToEndId As String = String.Empty
                Dim strInstrId As String = String.Empty
                Dim strRmtInf As String = String.Empty
                Dim strLbl As String = String.Empty
                Dim strCdtrNm As String = String.Empty
                Dim strCdtrAcctID As String = String.Empty
                Dim strDbtrNm As String = String.Empty
                Dim strMndtId As String = String.Empty
                Dim strAddtlTxInf As String = String.Empty
                Dim strPmtInfId As String = String.Empty

                Dim ntryDtls As camt_052_001_02.EntryDetails1 = Nothing
                Dim ntryTxDtls As camt_052_001_02.EntryTransaction2 = Nothing
                Dim txRefs As camt_052_001_02.TransactionReferences2 = Nothing
                Dim txBtch As camt_052_001_02.BatchInformation2 = Nothing
                Dim txRltdParties As camt_052_001_02.TransactionParty2 = Nothing

                ' Only the first NtryDtls and its first TxDtls are read, so an entry with several
                ' transactions contributes only the first one's references and parties.
                If Not Ntry Is Nothing AndAlso Not Ntry.NtryDtls Is Nothing AndAlso Ntry.NtryDtls.Length > 0 Then
                    ntryDtls = Ntry.NtryDtls(0)
                End If

                If Not ntryDtls Is Nothing AndAlso Not ntryDtls.TxDtls Is Nothing AndAlso ntryDtls.TxDtls.Length > 0 Then
                    ntryTxDtls = ntryDtls.TxDtls(0)
                End If

                If Not ntryTxDtls Is Nothing AndAlso Not ntryTxDtls.Refs Is Nothing Then
                    txRefs = ntryTxDtls.Refs
                End If

                If Not ntryDtls Is Nothing AndAlso Not ntryDtls.Btch Is Nothing Then
                    txBtch = ntryDtls.Btch
                End If

                If Not ntryTxDtls Is Nothing AndAlso Not ntryTxDtls.RltdPties Is Nothing Then
                    txRltdParties = ntryTxDtls.RltdPties
                End If

                ' Each field falls back to "" as soon as any link in its path is missing, so the
                ' text steps below never work on Nothing.
                strEndToEndId = If(txRefs IsNot Nothing AndAlso txRefs.EndToEndId IsNot Nothing, TransformeCStr(txRefs.EndToEndId, False, True), "")
                strInstrId = If(txRefs IsNot Nothing AndAlso txRefs.InstrId IsNot Nothing, TransformeCStr(txRefs.InstrId, False, True), "")
                strMndtId = If(txRefs IsNot Nothing AndAlso txRefs.MndtId IsNot Nothing, TransformeCStr(txRefs.MndtId, False, True), "")
                strAddtlTxInf = If(ntryTxDtls IsNot Nothing AndAlso ntryTxDtls.AddtlTxInf IsNot Nothing, TransformeCStr(ntryTxDtls.AddtlTxInf, False, True), "")
                strCdtrNm = If(txRltdParties IsNot Nothing AndAlso txRltdParties.Cdtr IsNot Nothing AndAlso txRltdParties.Cdtr.Nm IsNot Nothing, TransformeCStr(txRltdParties.Cdtr.Nm, False, True), "")
                strCdtrAcctID = If(txRltdParties IsNot Nothing AndAlso txRltdParties.CdtrAcct IsNot Nothing AndAlso txRltdParties.CdtrAcct.Id IsNot Nothing, TransformeCStr(txRltdParties.CdtrAcct.Id.IBAN, False, True), "")
                strDbtrNm = If(txRltdParties IsNot Nothing AndAlso txRltdParties.Dbtr IsNot Nothing AndAlso txRltdParties.Dbtr.Nm IsNot Nothing, TransformeCStr(txRltdParties.Dbtr.Nm, False, True), "")

                ' Unlike the other fields, PmtInfId is copied without passing through
                ' TransformeCStr.
                strPmtInfId = If(txBtch IsNot Nothing AndAlso txBtch.PmtInfId IsNot Nothing, txBtch.PmtInfId, "")

                If Not ntryTxDtls Is Nothing AndAlso Not ntryTxDtls.RmtInf Is Nothing AndAlso Not ntryTxDtls.RmtInf.Ustrd Is Nothing AndAlso ntryTxDtls.RmtInf.Ustrd.Length > 0 Then

                    Dim sb As New StringBuilder
                    ' Each unstructured line is stored raw as "LIB 1", "LIB 2", ... and is also
                    ' appended to sb followed by a "|".
                    For intCompteurLibelle As Integer = 0 To ntryTxDtls.RmtInf.Ustrd.Length - 1
                        sb.Append(TransformeCStr(ntryTxDtls.RmtInf.Ustrd(intCompteurLibelle), False, True)).Append("|")
                        collCodeBarreValeur.Add("LIB " & intCompteurLibelle + 1 & "", ntryTxDtls.RmtInf.Ustrd(intCompteurLibelle))
                    Next
                    ' This drops the trailing "|" left by the last iteration; the length check
                    ' above guarantees at least one character to remove.
                    sb.Remove(sb.Length - 1, 1)

                    ' The "|" separators become newlines, which the newline removal further down
                    ' then deletes. Example: {"FACT 12", "CLIENT 5"} ends up as "FACT 12CLIENT 5".
                    strRmtInf = sb.ToString.Replace("|", vbNewLine)

                End If

                ' ----------------------------------------------------------------------------------------
                ' Virement crediteur : Trim des champs, suppression des retour à la ligne dans ces champs
                ' et extraction du mot clé ADDTLTXINF
                ' ----------------------------------------------------------------------------------------
                strAddtlTxInf = strAddtlTxInf.Replace(vbNewLine, "")
                ' After CRLF pairs are removed, any run of whitespace, including tabs or lone line
                ' feeds, collapses to one space.
                strAddtlTxInf = Regex.Replace(strAddtlTxInf, "\s+", " ")

                ' Upper-casing first lets "/lib/" match in any case. Example: "abc/lib/def"
                ' becomes "ABC - DEF".
                strAddtlTxInf = strAddtlTxInf.ToUpper().Replace("/LIB/", " - ")

                ' Only CRLF pairs are stripped from these fields; lone CR or LF characters remain.
                strCdtrNm = strCdtrNm.Replace(vbNewLine, "")
                strCdtrAcctID = strCdtrAcctID.Replace(vbNewLine, "")
                strDbtrNm = strDbtrNm.Replace(vbNewLine, "")

                strEndToEndId = strEndToEndId.Replace(vbNewLine, "")
                strInstrId = strInstrId.Replace(vbNewLine, "")
                strMndtId = strMndtId.Replace(vbNewLine, "")

                strPmtInfId = strPmtInfId.Replace(vbNewLine, "")

                strRmtInf = strRmtInf.Replace(vbNewLine, "")
                strRmtInf = Regex.Replace(strRmtInf, "\s+", " ")

                ' ------------------------------------------------
                ' Cas du champ NOREF sur les balises obligatoires
                ' ------------------------------------------------                                         
                If strAddtlTxInf = "NONREF" Then
                    ' The NONREF tests are exact and case-sensitive. Only AddtlTxInf has been
                    ' upper-cased, so a lower-case "nonref" in the other fields is kept.
                    strAddtlTxInf = String.Empty
                End If
                If strCdtrNm = "NONREF" Then
                    strCdtrNm = String.Empty
                End If
                If strCdtrAcctID = "NONREF" Then
                    strCdtrAcctID = String.Empty
                End If
                If strDbtrNm = "NONREF" Then
                    strDbtrNm = String.Empty
                End If
                If strEndToEndId = "NONREF" Then
                    strEndToEndId = String.Empty
                End If
                If strInstrId = "NONREF" Then
                    strInstrId = String.Empty
                End If
                If strMndtId = "NONREF" Then
                    strMndtId = String.Empty
                End If
                If strPmtInfId = "NONREF" Then
                    strPmtInfId = String.Empty
                End If
                If strRmtInf = "NONREF" Then
                    strRmtInf = String.Empty
                End If

                ' -------------------------------------------------------------------------
                ' Récupération du libellé qui sera injecté dans la balise écritures label
                ' -------------------------------------------------------------------------

                Dim strLibelle As String = String.Empty
                ' The label takes the first non-empty value in this order: InstrId, RmtInf,
                ' PmtInfId, AddtlTxInf.
                Dim strLibelleRC1 As String = String.Empty

                If Not IsEmpty(strInstrId, True) Then
                    strLibelle = strInstrId
                ElseIf Not IsEmpty(strRmtInf, True) Then
                    strLibelle = strRmtInf
                ElseIf Not IsEmpty(strPmtInfId, True) Then
                    strLibelle = strPmtInfId
                ElseIf Not IsEmpty(strAddtlTxInf, True) Then
                    strLibelle = strAddtlTxInf
                End If

                ' ------------------------------------------------------------------------------------
                ' Récupération des informations complémentaires pour la balise écriture complémentaire
                ' ------------------------------------------------------------------------------------
                If strLibelle <> strRmtInf Then
                    ' The second label is RmtInf unless RmtInf already is the label, and then
                    ' PmtInfId. Example: empty InstrId and RmtInf "X" make "X" the label and
                    ' PmtInfId, possibly empty, the second label. With all fields empty, both
                    ' labels stay empty.
                    strLibelleRC1 = strRmtInf
                ElseIf strLibelle <> strPmtInfId Then
                    strLibelleRC1 = strPmtInfId
                End If

                ' A reference gets a complementary row only when it appears in neither label, so
                ' the same text is not shown twice for one entry.
                If Not IsEmpty(strInstrId, True) AndAlso strLibelle <> strInstrId AndAlso strLibelleRC1 <> strInstrId Then
                    collCodeBarreValeur.Add("Référence de l'opération", strInstrId)
                End If

                If Not IsEmpty(strPmtInfId, True) AndAlso strLibelle <> strPmtInfId AndAlso strLibelleRC1 <> strPmtInfId Then
                    collCodeBarreValeur.Add("Référence de la remise", strPmtInfId)
                End If

                ' End-to-end reference, party names, creditor account and mandate are never used
                ' as labels, so each one gets its own row whenever it is non-empty.
                If Not IsEmpty(strEndToEndId, True) Then
                    collCodeBarreValeur.Add("Référence bout-en-bout", strEndToEndId)
                End If

                If Not IsEmpty(strCdtrNm, True) Then
                    collCodeBarreValeur.Add("Nom du créditeur", strCdtrNm)
                End If

                If Not IsEmpty(strCdtrAcctID, True) Then
                    collCodeBarreValeur.Add("Compte du créditeur", strCdtrAcctID)
                End If

                If Not IsEmpty(strDbtrNm, True) Then
                    collCodeBarreValeur.Add("Nom du débiteur", strDbtrNm)
                End If

                If Not IsEmpty(strMndtId, True) Then
                    collCodeBarreValeur.Add("Mandat", strMndtId)
                End If

                ' --------------------------------------------------------------------------------------
                ' AddtlTxInf : Dans le cas d'un DDPSEUR, contient soit mot clé se terminant par #REF 
                ' soit suite d'informations sous la forme LIB1 ; info1 / LIB2 ; info 2 .../ LIB5...
                ' --------------------------------------------------------------------------------------
                If Not IsEmpty(strAddtlTxInf, True) AndAlso strLibelle <> strAddtlTxInf AndAlso strLibelleRC1 <> strAddtlTxInf Then
                    collCodeBarreValeur.Add("Informations additionnelles", strAddtlTxInf)
                End If

                ' ----------------------------------------------------------------------------------
                ' Les valeurs des balises sont d'abord converties en code opération Cfonb à PLAT avant
                ' d'être converties en balise code opération statement API.
                ' ----------------------------------------------------------------------------------
                Dim strCodeOperation As String = String.Empty
                Dim strCodeOperationCfonb As String = String.Empty
                Dim intExoneration As Integer = 0
                Dim strMontantTransmis As String = String.Empty
                Dim strCRDTDBIT As String = String.Empty
                Dim blnCodeCfonb As Boolean = False

                ' ---------------------------------------------------------------------------------------------------
                ' Prends le code Cfonb CTRL du code operation exemple : exemple => 0007701 pour le code 77 CTRL 01
                ' ---------------------------------------------------------------------------------------------------
                strCodeOperationCfonb = BankTransactionCodeToCodeCfonb(Ntry.BkTxCd.Prtry.Cd, Ntry.BkTxCd.Domn.Cd, Ntry.BkTxCd.Domn.Fmly.Cd, Ntry.BkTxCd.Domn.Fmly.SubFmlyCd, False, False, True, blnCodeCfonb)
                intExoneration = AdditionalEntryInformationToIndicateurExoneration(Ntry.AddtlNtryInf)

                ' -------------------------------------------------------------
                ' L'identification des montants sera faite grace au code CRDT/DBIT
                ' -------------------------------------------------------------
                strMontantTransmis = String.Empty
                ' The ToString of the credit/debit indicator is compared with the text "CRDT", so
                ' any other value is handled as a debit.
                strCRDTDBIT = Ntry.CdtDbtInd.ToString()

                ' -----------------------------------------------------------------------------------------------
                ' DEBIT/CREDIT  => On met les montants correspondant dans la colonne debit ou credit correspondrante
                ' -----------------------------------------------------------------------------------------------
                If strCRDTDBIT = "CRDT" Then
                    strMontantTransmis = TransformeCStr(Ntry.Amt.Value, False, True)
                Else
                    ' Debits are stored negative through a Double conversion that uses the current
                    ' culture. Example: an amount of 12.5 on a DBIT entry gives -12.5.
                    strMontantTransmis = -1 * CDbl(TransformeCStr(Ntry.Amt.Value, False, True))
                End If
                Dim strOperationInterne As String = String.Empty

                ' --------------------------------------------------------------------------------------------------
                ' Prends le code du bank transaction code comme code operation interne exemple : 77 M.A.<0>AUTRE EMI
                ' ---------------------------------------------------------------------------------------------------
                If Not Ntry.BkTxCd.Prtry.Cd Is Nothing Then
                    ' The internal code is the trimmed text after the first "/" of the proprietary
                    ' code, passed through CutString with 4. Example: "12/ AB " gives "AB", and a
                    ' code with no "/" gives "".
                    strOperationInterne = CutString(Trim(If(Ntry.BkTxCd.Prtry.Cd.Contains("/"), Ntry.BkTxCd.Prtry.Cd.Substring(Ntry.BkTxCd.Prtry.Cd.IndexOf("/") + 1), "")), 4)
                End If
                Dim strAcctSvcrRef As String = ""
                Dim strValAcctServiceRef As String = String.Empty
                Dim bolReleveLCBFT As Boolean = False
                Dim bolTraitementRejet As Boolean = False

                ' The main row uses ECR_PREV -1 and an empty ECR_COMPL, while complementary rows
                ' further down use ECR_PREV 0 and carry their text in ECR_COMPL.
                Dim insb1Releve As New CLSRequeteInsert("ECRITURE")
                With insb1Releve
                    .addInteger("DOS_CODE", intIDCompte)
                    .addInteger("REL_NUM", "")
                    .add("ECR_05", "0", 0, True, "", False)

                    .addBrut("ECR_COMPL", "''")

                    .add("ECR_CODEOPE", strCodeOperationCfonb, 0, True, "", False)

                    If String.IsNullOrEmpty(strOperationInterne) Then
                        .addBrut("ECR_OPE_INTERNE", "''")
                    Else
                        .add("ECR_OPE_INTERNE", strOperationInterne, 0, True, "", False)
                    End If

                    .add("ECR_PREV", "-1", 0, True, "", False)

                    .addDate("ECR_DATEOPE", Ntry.BookgDt.Dt.ToShortDateString())
                    .addDate("ECR_DATEVAL", Ntry.ValDt.Dt.ToShortDateString())

                    .add("ECR_LIBELLE", CutString(strLibelle, 250), 0, True, "", False)
                    .add("ECR_REF", CutString(strLibelleRC1, 250), 0, True, "", False)

                    .addInteger("ECR_EXO", intExoneration)
                    ' The account servicer reference is formatted and then passed through
                    ' CutString with 7 before being stored as the document number.
                    .add("ECR_NUMPIECE", CutString(RelevesFormaterTexte(Ntry.AcctSvcrRef), 7), 0, True, "", False)

                    .addMontant("ECR_MONTANT_TRANSMIS", strMontantTransmis)
                    .addBrut("ECR_DEVISE_TRANSMISE", "''")
                    .addBrut("ECR_DMO", "''")
                    .addBrut("ECR_MONTANT_ORIGINE", "NULL")

                End With
                strRequete = insb1Releve.ToRequeteString(False, False)
                Dim lngIDEcritureOriginale As Integer = -1

                ' A failed main row ends the whole report at once. Rows from earlier entries stay
                ' in the open transaction, the commit is skipped, and no balances are
                ' recalculated.
                blnResult = BaseDeDonnees.AddRequeteTransaction(strRequete, AccesModules.ListeModule.ModuleReleve.BDD(), True, "", sqlConnection, sqlTransaction)
                If blnResult Then
                    ' The new ID is read through the same connection and transaction so it refers
                    ' to the row just inserted; the row then stores that ID in its own ECR_NUM_04.
                    lngIDEcritureOriginale = BaseDeDonnees.RecupererDonneeIdDernierChampInserer(AccesModules.ListeModule.ModuleReleve.BDD(), -1, sqlConnection, sqlTransaction)
                Else

                    Return False
                End If

                ' -------------------------------------------------------------------------------
                ' Ajout du lien entre l'écriture majeure et les écritures complémentaires
                ' ------------------------------------------------------------------------------
                BaseDeDonnees.AddRequeteTransaction(String.Format("UPDATE ECRITURE SET ECR_NUM_04 = {0} WHERE ECR_NUM = {0}", lngIDEcritureOriginale), AccesModules.ListeModule.ModuleReleve.BDD(), True, "", sqlConnection, sqlTransaction)
                ' ------------------------------------------------------------------------------
                ' Ajout des E/C ecritures complémentaires lorsqu'il y en a.
                ' ------------------------------------------------------------------------------
                For Each ligneCodeBarresValeur As KeyValuePair(Of String, String) In collCodeBarreValeur
                    ' Complementary rows set ECR_05 to "1" on a SQL database and "-1" otherwise,
                    ' while the main row uses "0".
                    Dim strEcritureCommentaire As String = If(SQLHelper.IsBaseSQL(AccesModules.ListeModule.ModuleReleve.BDD()), "1", "-1")

                    insb1Releve = New CLSRequeteInsert("ECRITURE")
                    With insb1Releve
                        .addInteger("DOS_CODE", intIDCompte)
                        .addInteger("ECR_COMMENTAIRE", "0")
                        .addInteger("ECR_05", strEcritureCommentaire)

                        ' The value starts with an opening quote and holds "key : value" with both
                        ' parts cleaned, because addBrut puts it into the SQL unchanged.
                        Dim strECR_COMPL As String = String.Format("'{0} : {1}", CleanSqlArgument(ligneCodeBarresValeur.Key, True), CleanSqlArgument(ligneCodeBarresValeur.Value, True))

                        ' Par suite de l'introduction des fonctions de type CutString 
                        ' (traitement multi octets), la chaine d'entrée doit être beaucoup
                        ' plus courte de l'initiatl pour avoir le résultat voulu
                        strECR_COMPL = IIf(strECR_COMPL.Length < 250, strECR_COMPL, CutString(strECR_COMPL, 249))

                        strECR_COMPL += "'"

                        .addBrut("ECR_COMPL", strECR_COMPL)
                        ' Sharing the main row's ID in ECR_NUM_04 groups each main row with its
                        ' complementary rows, since the main row holds its own ID in that column.
                        .addInteger("ECR_NUM_04", lngIDEcritureOriginale)

                        .add("ECR_CODEOPE", strCodeOperationCfonb, 0, True, "", False)
                        .add("ECR_OPE_INTERNE", strOperationInterne, 0, True, "", False)

                        ' The 0 here is what separates complementary rows from the main row, which
                        ' used -1.
                        .add("ECR_PREV", "0", 0, True, "", False) ' False
                        .addDate("ECR_DATEOPE", Ntry.BookgDt.Dt.ToShortDateString())
                        .addDate("ECR_DATEVAL", Ntry.ValDt.Dt.ToShortDateString())
                        .addInteger("ECR_EXO", intExoneration)

                        .add("ECR_LIBELLE", CutString(strLibelle, 250), 0, True, "", False)
                        .add("ECR_REF", CutString(strLibelleRC1, 250), 0, True, "", False)
                        .add("ECR_NUMPIECE", CutString(RelevesFormaterTexte(Ntry.AcctSvcrRef), 7), 0, True, "", False)

                        .addMontant("ECR_MONTANT_TRANSMIS", strMontantTransmis)
                        .addBrut("ECR_DEVISE_TRANSMISE", "''")
                        .addBrut("ECR_DMO", "''")

                        .addBrut("ECR_MONTANT_ORIGINE", "NULL")
                    End With

                    strRequete = insb1Releve.ToRequeteString(False, False)
                    Dim strErrorLigneECC As String = String.Empty
                    ' A failed comment entry is logged and the loop goes on. Any such failure
                    ' makes the function return False after the loop without recalculating the
                    ' balances.
                    blnResult = BaseDeDonnees.AddRequeteTransaction(strRequete, AccesModules.ListeModule.ModuleReleve.BDD(), True, strErrorLigneECC, sqlConnection, sqlTransaction)
                    If Not blnResult Then
                        AddErreurSev2ToLog("Erreur lors de l'insertion de l'écriture complémentaire ou de commentaire : " & strErrorLigneECC)
                        blnEchecCommentaire = True
                    End If
                Next

            Next

            ' This check comes before the commit, so a failed entry leaves the transaction to the
            ' caller's rollback and the balance calculation is skipped.
            If Not blnResult OrElse blnEchecCommentaire Then
                Return False
            End If

            ' The commit happens only after every entry and complementary row was inserted, so a
            ' partial report is never committed here.
            If Not SQLHelper.IsBaseSQL(AccesModules.ListeModule.ModuleReleve.BDD()) Then
                BaseDeDonnees.CommitTransaction(AccesModules.ListeModule.ModuleReleve.BDD())
            End If
        ElseIf Not SQLHelper.IsBaseSQL(AccesModules.ListeModule.ModuleReleve.BDD()) Then
            ' With no entries, the transaction opened at the start is still committed so it is not
            ' left open.
            BaseDeDonnees.CommitTransaction(AccesModules.ListeModule.ModuleReleve.BDD())
        End If
        ' ---------------------------------------------------------------------------------------------
        ' Calcul des soldes suite à l'integration de toutes les ecritures.
        ' ---------------------------------------------------------------------------------------------
        ReleveActiverCalculSoldes(intIDCompte)

        ' True is returned once all entries are written and the balance recalculation has been
        ' started.
        Return True

    End Function

End Module

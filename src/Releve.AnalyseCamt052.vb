' Reads a camt.052 account report XML file and turns it into rows of TableDetailFichierAIntegrer.
' The file is deserialized into a Document, and each account report is processed in turn. Each
' report adds one "01" header row with its balances, dates, account identifiers and any conformity
' message. It then adds one "04" row per entry, followed by one "05" row per extra detail of that
' entry. A report that fails a check keeps its header row but adds no entry rows. Errors come back
' as the returned message text, and an empty string means success.
Imports System.IO
Imports System.Text.RegularExpressions
Imports System.Xml
Imports SoldeLia.camt_052_001_02
Partial Public Module Releve

    ''' <summary>
    ''' Returns "" on success or when the file cannot be deserialized, since that failure is
    ''' recorded as a row rather than returned. Returns an exception message when that error row
    ''' cannot be added or when processing a report throws. Rows added before such an exception stay
    ''' in the table.
    ''' </summary>
    Public Function ReleveAnalyseCamt052(ByVal strFichier As String) As String
        Try
            Dim fs As FileStream = Nothing
            Dim xmlTextReader As XmlTextReader = Nothing
            Dim xmlSerializer As System.Xml.Serialization.XmlSerializer = Nothing
            Dim rapport As Document = Nothing
            ' Deserialization gets its own Try so that a malformed file becomes a single "01" row
            ' carrying the parser's message, instead of aborting with an error string.
            Try
                xmlSerializer = New System.Xml.Serialization.XmlSerializer(GetType(Document))
                fs = New FileStream(strFichier, FileMode.Open, FileAccess.Read)
                xmlTextReader = New XmlTextReader(fs)
                rapport = CType(xmlSerializer.Deserialize(xmlTextReader), Document)
            Catch ex As Exception
                ' A file that cannot be parsed still appears in the table as one header row, keyed
                ' only by file name, with the exception text as its conformity report. Only a
                ' failure to build that row is returned to the caller.
                Try
                    Dim row As DataRow = TableDetailFichierAIntegrer.NewRow
                    row("Code_Enregistrement") = "01"
                    row("Nom_Fichier") = IO.Path.GetFileName(strFichier)
                    row("RAPPORT_CONFORMITE_EXTRAIT") = ex.Message
                    TableDetailFichierAIntegrer.Rows.Add(row)
                    Return ""
                Catch ex2 As Exception
                    Return ex2.Message
                End Try
            Finally
                ' The Finally runs even after the Return statements in the Catch, so the reader
                ' and then the stream are closed on every path.
                If Not xmlTextReader Is Nothing Then xmlTextReader.Close()
                If Not fs Is Nothing Then fs.Close()
            End Try
            ' Counts reports across the file; it is incremented just before each header row, so
            ' the first report gets REL_NUM 1 and its entries reuse that number.
            Dim NumeroReleve As Integer = 0
            For Each releve As camt_052_001_02.AccountReport11 In rapport.BkToCstmrAcctRpt.Rpt
                ' balance
                Dim DateDebut As Date = Nothing
                ' Default end date used when neither FrToDt nor a CLBD balance supplies one. It
                ' keeps the later start-before-end check meaningful against an unset start date.
                Dim DateFin As Date = Date.MaxValue.AddDays(-2)
                Dim MontantDebut As Decimal = 0
                Dim MontantFin As Decimal = 0
                Dim Devise As String = ""

                ' The account is identified by its IBAN unless Othr.Id is present. In VB,
                ' comparing a Nothing string to "" is True, so a missing Othr.Id keeps the IBAN
                ' path.
                Dim blnRibDepuisIban As Boolean = True
                Dim Rib As String = releve.Acct.Id.IBAN
                Dim Bban As String = releve.Acct.Id.Othr.Id
                If Bban <> "" Then blnRibDepuisIban = False

                If Not releve.FrToDt Is Nothing Then
                    ' For a Date, Equals(Nothing) compares against the default value, so an unset
                    ' FrDtTm or ToDtTm leaves the previous default in place.
                    If Not releve.FrToDt.FrDtTm.Equals(Nothing) Then DateDebut = releve.FrToDt.FrDtTm
                    If Not releve.FrToDt.ToDtTm.Equals(Nothing) Then DateFin = releve.FrToDt.ToDtTm
                End If
                ' Balances override the FrToDt dates when present. An OPBD or PRCD balance sets
                ' the opening amount and date, and a CLBD balance sets the closing ones; if
                ' several match, the last one in the collection wins.
                For Each item As camt_052_001_02.CashBalance3 In releve.BalCollection
                    If Not item.Tp Is Nothing AndAlso Not item.Tp.CdOrPrtry Is Nothing Then
                        If item.Tp.CdOrPrtry.Cd = BalanceType12Code.OPBD Or item.Tp.CdOrPrtry.Cd = BalanceType12Code.PRCD Then
                            ' Debit balances are stored negative. For example, a DBIT opening
                            ' balance of 150.00 gives MontantDebut = -150.00, while a CRDT one
                            ' stays +150.00.
                            MontantDebut = (If(item.CdtDbtInd = CreditDebitCode.DBIT, -1, 1)) * item.Amt.Value
                            ' The currency is taken from the first matching balance with a
                            ' non-empty Ccy, and later balances never replace it.
                            If Not IsEmpty(item.Amt.Ccy, True) AndAlso IsEmpty(Devise, True) Then Devise = item.Amt.Ccy
                            DateDebut = item.Dt.Dt
                        End If
                        If item.Tp.CdOrPrtry.Cd = BalanceType12Code.CLBD Then
                            MontantFin = (If(item.CdtDbtInd = CreditDebitCode.DBIT, -1, 1)) * item.Amt.Value
                            If Not IsEmpty(item.Amt.Ccy, True) AndAlso IsEmpty(Devise, True) Then Devise = item.Amt.Ccy
                            DateFin = item.Dt.Dt
                        End If
                    End If
                Next

                ' -1 marks a summary figure as absent; each check below only applies to figures
                ' that were actually supplied.
                Dim CountNtriesTotal As Integer = -1
                Dim CountNtriesDebitTotal As Integer = -1
                Dim CountNtriesCreditTotal As Integer = -1
                Dim AmountNtriesTotal As Decimal = -1
                Dim AmountNtriesDebitTotal As Decimal = -1
                Dim AmountNtriesCreditTotal As Decimal = -1
                If Not releve.TxsSummry Is Nothing Then
                    With releve.TxsSummry
                        If Not .TtlNtries Is Nothing Then
                            CountNtriesTotal = CInt(.TtlNtries.NbOfNtries)
                            ' A summary sum is read only when objSumSpecified is set, otherwise it
                            ' stays -1 like a missing block.
                            AmountNtriesTotal = If(.TtlNtries.objSumSpecified, .TtlNtries.Sum, -1)
                        End If
                        If Not .TtlDbtNtries Is Nothing Then
                            CountNtriesDebitTotal = CInt(.TtlDbtNtries.NbOfNtries)
                            AmountNtriesDebitTotal = If(.TtlDbtNtries.objSumSpecified, .TtlDbtNtries.Sum, -1)
                        End If
                        If Not .TtlCdtNtries Is Nothing Then
                            CountNtriesCreditTotal = CInt(.TtlCdtNtries.NbOfNtries)
                            AmountNtriesCreditTotal = If(.TtlCdtNtries.objSumSpecified, .TtlCdtNtries.Sum, -1)
                        End If
                    End With
                End If


                Dim RapportConformiteExtrait As String = Nothing

                ' When a total count exists, credit plus debit counts (absent ones count as 0)
                ' must equal it. For example, TtlNtries 5 with only TtlCdtNtries 3 gives 3 ≠ 5 and
                ' sets the message.
                If Not CountNtriesTotal = -1 Then
                    If ((If(CountNtriesCreditTotal = -1, 0, CountNtriesCreditTotal)) + (If(CountNtriesDebitTotal = -1, 0, CountNtriesDebitTotal))) <> CountNtriesTotal Then
                        RapportConformiteExtrait = "Le nombre d'écriture débit (TtlDbtNtries) et crédit (TtlCdtNtries) ne correspond pas au nombre total d'écriture (TtlNtries) spécifié dans le TransactionsSummary"
                    End If
                End If
                ' The total amount is accepted if it equals either |credits − debits| or |credits
                ' + debits|. With credits 300 and debits 100, a total of 200 or 400 passes and
                ' anything else fails. A failure here replaces the count message set just above.
                If AmountNtriesTotal <> -1 Then
                    Dim Max As Decimal = Math.Abs((If(AmountNtriesCreditTotal = -1, 0, AmountNtriesCreditTotal)) - ((If(AmountNtriesDebitTotal = -1, 0, AmountNtriesDebitTotal))))
                    Dim Min As Decimal = Math.Abs((If(AmountNtriesCreditTotal = -1, 0, AmountNtriesCreditTotal)) + (If(AmountNtriesDebitTotal = -1, 0, AmountNtriesDebitTotal)))
                    If (Min <> AmountNtriesTotal) And (Max <> AmountNtriesTotal) Then
                        RapportConformiteExtrait = "Le montant total des écritures débits (TtlDbtNtries) et crédits (TtlCdtNtries) ne correspond pas au montant total (TtlNtries) spécifié dans le TransactionsSummary"
                    End If
                End If
                ' The entries are only counted and summed when the summary is internally
                ' consistent.
                If RapportConformiteExtrait Is Nothing Then
                    Dim CountNtriesReel As Integer = 0
                    Dim AmountNtriesReel As Decimal = 0
                    Dim CountNtriesDebitReel As Integer = 0
                    Dim AmountNtriesDebitReel As Decimal = 0
                    Dim CountNtriesCreditReel As Integer = 0
                    Dim AmountNtriesCreditReel As Decimal = 0
                    ' A report without entries gets an empty array, so Length is 0 and the loops
                    ' below, including the entry loop after the header row, run zero times.
                    If releve.Ntry Is Nothing Then releve.Ntry = New camt_052_001_02.ReportEntry2() {}
                    CountNtriesReel = releve.Ntry.Length
                    If Not CountNtriesTotal = -1 Then
                        If CountNtriesReel <> CountNtriesTotal Then
                            RapportConformiteExtrait = "Le nombre d'écriture spécifié dans le TransactionsSummary est différent du nombre d'écriture contenu dans ce relevé"
                        End If
                    End If
                    If RapportConformiteExtrait Is Nothing Then
                        ' Any indicator other than CRDT is counted as a debit. Amounts are summed
                        ' unsigned, so debits and credits are kept in separate totals.
                        For Each operation As camt_052_001_02.ReportEntry2 In releve.Ntry
                            If operation.CdtDbtInd = CreditDebitCode.CRDT Then
                                AmountNtriesCreditReel += operation.Amt.Value
                                CountNtriesCreditReel += 1
                            Else
                                CountNtriesDebitReel += 1
                                AmountNtriesDebitReel += operation.Amt.Value
                            End If
                        Next
                        ' From here each check runs only while no message has been set, so the
                        ' first mismatch found is the one reported.
                        If Not CountNtriesDebitTotal = -1 AndAlso CountNtriesDebitReel <> CountNtriesDebitTotal Then
                            RapportConformiteExtrait = "Le nombre d'écriture au débit spécifié dans le TransactionsSummary est différent du nombre d'écriture au débit contenu dans ce relevé"
                        End If
                        If RapportConformiteExtrait Is Nothing Then
                            If AmountNtriesDebitTotal <> -1 AndAlso AmountNtriesDebitReel <> AmountNtriesDebitTotal Then
                                RapportConformiteExtrait = "La somme totale des montants des écritures au débit spécifiée dans le TransactionsSummary est différente de celle du nombre d'écriture au débit contenu dans ce relevé"
                            End If
                        End If
                        If RapportConformiteExtrait Is Nothing Then
                            If Not CountNtriesCreditTotal = -1 AndAlso CountNtriesCreditReel <> CountNtriesCreditTotal Then
                                RapportConformiteExtrait = "Le nombre d'écriture au débit spécifié dans le TransactionsSummary est différent du nombre d'écriture au débit contenu dans ce relevé"
                            End If
                        End If
                        If RapportConformiteExtrait Is Nothing Then
                            If Not AmountNtriesCreditTotal = -1 AndAlso AmountNtriesCreditReel <> AmountNtriesCreditTotal Then
                                RapportConformiteExtrait = "La somme totale des montants des écritures au crédit spécifiée dans le TransactionsSummary est différente de celle du nombre d'écriture au crédit contenu dans ce relevé"
                            End If
                        End If
                        If RapportConformiteExtrait Is Nothing Then
                            ' The opening balance is already signed, so debits are subtracted and
                            ' credits added. For example, opening 1000, debits 200 and credits 50
                            ' give 850, which must equal MontantFin exactly.
                            If (MontantDebut - AmountNtriesDebitReel + AmountNtriesCreditReel) <> MontantFin Then
                                RapportConformiteExtrait = "Le solde de début additionné au montant des opérations est différent du solde de fin"
                            End If
                        End If
                    End If
                End If
                If RapportConformiteExtrait Is Nothing Then
                    ' Runs after the amount checks and only if they all passed; equal start and
                    ' end dates are rejected too.
                    If Not DateDebut < DateFin Then
                        RapportConformiteExtrait = "La date de début de relevé est supérieure ou égale à la date de fin"
                    End If
                End If

                ' The account holder name comes from the XML when an owner is present, and
                ' otherwise falls back to the company found through the domiciliation below.
                Dim Raison As String = If(releve.Acct.Ownr IsNot Nothing, releve.Acct.Ownr.Nm, Nothing)
                Dim Intitule As String = String.Empty
                Dim NomBanque As String = releve.Acct.Svcr.FinInstnId.Nm
                Dim AgenceBanque As String = String.Empty
                Dim Bic As String = releve.Acct.Svcr.FinInstnId.BIC
                ' on recherche le compte domiciliaire dans les compte SoldeLia version 3
                Dim Rw As DataRowView = BaseDeDonnees.RecupererDonneesDataRowMemoire(New String() {releve.Acct.Id.IBAN}, New String() {"DOS_IBAN"}, BaseDeDonnees.ListeBDDMemoire.SE_SOC_DOMICILIATION)
                If Not Rw Is Nothing Then
                    ' The title and branch come only from the matched domiciliation row and stay
                    ' empty when no row matches.
                    Intitule = TransformeCStr(Rw.Item("DOS_INTITULE"), False, True)
                    AgenceBanque = TransformeCStr(Rw.Item("DOS_AGENCE"), False, True)
                End If
                If IsEmpty(Raison, True) And Not Rw Is Nothing Then
                    ' The company name is looked up from SE_SOC using the SOC_CODE of the matched
                    ' domiciliation row.
                    Raison = CStr(BaseDeDonnees.RecupererDonneeChampMemoire(BaseDeDonnees.ListeBDDMemoire.SE_SOC, "SOC_NOM", New String() {TransformeCStr(Rw.Item("SOC_CODE"), False, True)}, New String() {"SOC_CODE"}))
                End If
                If IsEmpty(NomBanque, True) And Not Rw Is Nothing Then
                    ' The bank name from the XML takes precedence; the domiciliation value only
                    ' fills an empty one.
                    NomBanque = TransformeCStr(Rw.Item("DOS_BANQUE"), False, True)
                End If
                NumeroReleve += 1
                Dim row = TableDetailFichierAIntegrer.NewRow
                row("Code_Enregistrement") = "01"
                row("REL_NUM") = NumeroReleve
                row("Nom_Fichier") = IO.Path.GetFileName(strFichier)
                If blnRibDepuisIban Then
                    ' Substring(4) drops the IBAN's two-letter country code and two check digits,
                    ' leaving the national part that the RIB splitters read. An IBAN shorter than
                    ' four characters would throw here.
                    row("DOS_CB") = GetCodeBanqueFromRIB(Rib.Substring(4))
                    row("DOS_CG") = GetCodeGuichetFromRIB(Rib.Substring(4))
                    row("DOS_COMPTE") = GetNumeroDeCompteFromRIB(Rib.Substring(4))
                    row("DOS_CLERIB") = GetClefRibFromRIB(Rib.Substring(4))
                Else
                    row("DOS_CB") = GetCodeBanqueFromRIB(Bban)
                    row("DOS_CG") = GetCodeGuichetFromRIB(Bban)
                    row("DOS_COMPTE") = GetNumeroDeCompteFromRIB(Bban)
                    row("DOS_CLERIB") = GetClefRibFromRIB(Bban)
                End If


                row("DOS_INTITULE") = Intitule
                row("DOS_AGENCE") = AgenceBanque
                row("DOS_BANQUE") = NomBanque

                row("SOC_NOM") = Raison

                ' The creation date comes from the file system, not from the XML content.
                row("Date_Creation_Fichier") = New FileInfo(strFichier).CreationTime
                row("REL_DEVISE") = Devise
                row("ECR_NUM") = 0 ' On ne se sert pas de ce champ => colonne de la table detail import MVT à la norme du fichier d'import concernant une info qui figure sur la cinquantaine de ligne d'un fichier CFONB
                ' Two decimals are written for every report regardless of the currency.
                row("DOS_NBDECIMALE") = 2
                row("REL_DATE_DEBUT") = DateDebut
                row("REL_SOLDE_DEBUT") = MontantDebut
                row("REL_DATE_FIN") = DateFin
                row("REL_SOLDE_FIN") = MontantFin
                ' The Nothing test matters here because a report rejected by the summary checks
                ' never went through the empty-array replacement above.
                row("Nb_Ecritures_Extrait") = If(releve.Ntry Is Nothing, 0, releve.Ntry.Length)
                If Not RapportConformiteExtrait Is Nothing Then row("RAPPORT_CONFORMITE_EXTRAIT") = RapportConformiteExtrait
                row("DOS_IBAN") = Rib
                TableDetailFichierAIntegrer.Rows.Add(row)
                ' Rejected reports stop after their header row, so no "04" or "05" rows exist for
                ' them.
                If Not RapportConformiteExtrait Is Nothing Then Continue For
                ' Starts at -1 so the first entry of each report is numbered 0; numbering restarts
                ' for every report.
                Dim NumeroLigne As Integer = -1

                ' Ntry is never Nothing at this point, because reaching this loop means the
                ' empty-array replacement above has run.
                For Each operation As camt_052_001_02.ReportEntry2 In releve.Ntry
                    NumeroLigne += 1
                    Dim RapportConformiteEcriture As String = ""
                    Dim AmountDC As Decimal = operation.Amt.Value
                    Dim DateValeur As Date = operation.ValDt.Dt

                    Dim DateOperation As Date = operation.BookgDt.Dt

                    ' lib rapproche 
                    Dim DictionnaireInfosLibelle As New Dictionary(Of String, String)
                    Dim RemittanceInformations As String = String.Empty
                    Dim Reference As String = String.Empty
                    Dim InfoAdditionnelle As String = String.Empty
                    Dim compte As String = String.Empty
                    Dim nom As String = String.Empty
                    Dim debiteur As String = String.Empty
                    Dim Mandat As String = String.Empty
                    Dim EntryDetails As EntryDetails1 = Nothing
                    Dim EntryTransaction As EntryTransaction2 = Nothing
                    Dim TransactionReferences As TransactionReferences2 = Nothing
                    Dim BatchInformation As BatchInformation2 = Nothing
                    Dim RelatedParties As TransactionParty2 = Nothing

                    ' Only the first NtryDtls element and its first TxDtls element are read; any
                    ' further details or transactions in an entry are ignored.
                    If Not operation Is Nothing AndAlso Not operation.NtryDtls Is Nothing AndAlso operation.NtryDtls.Length > 0 Then EntryDetails = operation.NtryDtls(0)
                    If Not EntryDetails Is Nothing AndAlso Not EntryDetails.TxDtls Is Nothing AndAlso EntryDetails.TxDtls.Length > 0 Then EntryTransaction = EntryDetails.TxDtls(0)
                    If Not EntryTransaction Is Nothing AndAlso Not EntryTransaction.Refs Is Nothing Then TransactionReferences = EntryTransaction.Refs
                    If Not EntryDetails Is Nothing AndAlso Not EntryDetails.Btch Is Nothing Then BatchInformation = EntryDetails.Btch
                    If Not EntryTransaction Is Nothing AndAlso Not EntryTransaction.RltdPties Is Nothing Then RelatedParties = EntryTransaction.RltdPties

                    ' Each optional field is read through a full chain of Nothing checks and
                    ' becomes "" when any link is missing, so the cleanup below can call Replace
                    ' safely.
                    Dim EndToEndIdentification As String = If(Not TransactionReferences Is Nothing AndAlso Not TransactionReferences.EndToEndId Is Nothing, TransformeCStr(TransactionReferences.EndToEndId, False, True), "")
                    Dim InstructionIdentification As String = If(Not TransactionReferences Is Nothing AndAlso Not TransactionReferences.InstrId Is Nothing, TransformeCStr(TransactionReferences.InstrId, False, True), "")
                    Mandat = If(Not TransactionReferences Is Nothing AndAlso Not TransactionReferences.MndtId Is Nothing, TransformeCStr(TransactionReferences.MndtId, False, True), "")
                    InfoAdditionnelle = If(Not EntryTransaction Is Nothing AndAlso Not EntryTransaction.AddtlTxInf Is Nothing, TransformeCStr(EntryTransaction.AddtlTxInf, False, True), "")
                    compte = If(Not RelatedParties Is Nothing AndAlso Not RelatedParties.CdtrAcct Is Nothing AndAlso Not RelatedParties.CdtrAcct.Id Is Nothing AndAlso Not RelatedParties.CdtrAcct.Id.IBAN Is Nothing, TransformeCStr(RelatedParties.CdtrAcct.Id.IBAN, False, True), "")
                    nom = If(Not RelatedParties Is Nothing AndAlso Not RelatedParties.Cdtr Is Nothing AndAlso Not RelatedParties.Cdtr.Nm Is Nothing, TransformeCStr(RelatedParties.Cdtr.Nm, False, True), "")
                    debiteur = If(Not RelatedParties Is Nothing AndAlso Not RelatedParties.Dbtr Is Nothing AndAlso Not RelatedParties.Dbtr.Nm Is Nothing, TransformeCStr(RelatedParties.Dbtr.Nm, False, True), "")
                    ' The batch PmtInfId is used unconverted, unlike the other fields, which go
                    ' through TransformeCStr.
                    Reference = If(Not BatchInformation Is Nothing AndAlso Not BatchInformation.PmtInfId Is Nothing, BatchInformation.PmtInfId, "")
                    ' on part de la RemittanceInformations qui est le plus précise
                    If Not EntryTransaction Is Nothing AndAlso Not EntryTransaction.RmtInf Is Nothing AndAlso Not EntryTransaction.RmtInf.Ustrd Is Nothing AndAlso EntryTransaction.RmtInf.Ustrd.Length > 0 Then
                        Dim sb As New System.Text.StringBuilder
                        ' Each unstructured remittance line is also kept separately as "LIB 1",
                        ' "LIB 2", and so on, using the raw XML text; these become their own "05"
                        ' detail rows.
                        For index As Integer = 0 To EntryTransaction.RmtInf.Ustrd.Length - 1
                            sb.Append(TransformeCStr(EntryTransaction.RmtInf.Ustrd(index), False, True)).Append("|")
                            DictionnaireInfosLibelle.Add("LIB " & index + 1 & "", EntryTransaction.RmtInf.Ustrd(index))
                        Next
                        ' Removes the trailing separator. The joined lines are then split with
                        ' CrLf, which the cleanup below removes again. For example, lines "FACT"
                        ' and "42" end up as "FACT42".
                        sb.Remove(sb.Length - 1, 1)
                        RemittanceInformations = sb.ToString.Replace("|", vbCrLf)
                    End If
                    InfoAdditionnelle = InfoAdditionnelle.Replace(vbCrLf, "")
                    ' Collapses every run of whitespace to one space after the line breaks are
                    ' removed, so multi-line text becomes a single line.
                    InfoAdditionnelle = Regex.Replace(InfoAdditionnelle, "\s+", " ")
                    nom = nom.Replace(vbCrLf, "")
                    compte = compte.Replace(vbCrLf, "")
                    debiteur = debiteur.Replace(vbCrLf, "")
                    EndToEndIdentification = EndToEndIdentification.Replace(vbCrLf, "")
                    InstructionIdentification = InstructionIdentification.Replace(vbCrLf, "")
                    Mandat = Mandat.Replace(vbCrLf, "")
                    Reference = Reference.Replace(vbCrLf, "")
                    RemittanceInformations = RemittanceInformations.Replace(vbCrLf, "")
                    RemittanceInformations = Regex.Replace(RemittanceInformations, "\s+", " ")
                    ' "NONREF" is the placeholder for an absent reference and is cleared only on
                    ' an exact match after cleanup.
                    If InfoAdditionnelle = "NONREF" Then InfoAdditionnelle = String.Empty
                    If nom = "NONREF" Then nom = String.Empty
                    If compte = "NONREF" Then compte = String.Empty
                    If debiteur = "NONREF" Then debiteur = String.Empty
                    If EndToEndIdentification = "NONREF" Then EndToEndIdentification = String.Empty
                    If InstructionIdentification = "NONREF" Then InstructionIdentification = String.Empty
                    If Mandat = "NONREF" Then Mandat = String.Empty
                    If Reference = "NONREF" Then Reference = String.Empty
                    If RemittanceInformations = "NONREF" Then RemittanceInformations = String.Empty
                    ' The displayed label takes the first non-empty value in this order:
                    ' instruction id, remittance text, batch reference, additional information. It
                    ' stays empty if all four are empty.
                    Dim libelleAafficher As String = String.Empty
                    If Not IsEmpty(InstructionIdentification, True) Then
                        libelleAafficher = InstructionIdentification
                    ElseIf Not IsEmpty(RemittanceInformations, True) Then
                        libelleAafficher = RemittanceInformations
                    ElseIf Not IsEmpty(Reference, True) Then
                        libelleAafficher = Reference
                    ElseIf Not IsEmpty(InfoAdditionnelle, True) Then
                        libelleAafficher = InfoAdditionnelle
                    End If
                    ' ECR_REF gets the remittance text when it differs from the label. Otherwise
                    ' it gets the batch reference when that differs from the label. For example,
                    ' with instruction id "X1" and remittance "FACT 42", the label is X1 and the
                    ' reference is FACT 42.
                    If libelleAafficher <> RemittanceInformations Then
                        RapportConformiteEcriture = RemittanceInformations
                    ElseIf libelleAafficher <> Reference Then
                        RapportConformiteEcriture = Reference
                    End If
                    ' The instruction id, batch reference and additional information become detail
                    ' lines only when they are not already shown as the label or the reference.
                    ' The fixed keys differ from one another and from the "LIB n" keys, so Add
                    ' does not collide.
                    If Not IsEmpty(InstructionIdentification, True) AndAlso libelleAafficher <> InstructionIdentification AndAlso RapportConformiteEcriture <> InstructionIdentification Then DictionnaireInfosLibelle.Add("Référence de l'opération", InstructionIdentification)
                    If Not IsEmpty(Reference, True) AndAlso libelleAafficher <> Reference AndAlso RapportConformiteEcriture <> Reference Then DictionnaireInfosLibelle.Add("Référence de la remise", Reference)
                    If Not IsEmpty(EndToEndIdentification, True) Then DictionnaireInfosLibelle.Add("Référence bout-en-bout", EndToEndIdentification)
                    If Not IsEmpty(nom, True) Then DictionnaireInfosLibelle.Add("Nom du créditeur", nom)
                    If Not IsEmpty(compte, True) Then DictionnaireInfosLibelle.Add("Compte du créditeur", compte)
                    If Not IsEmpty(debiteur, True) Then DictionnaireInfosLibelle.Add("Nom du débiteur", debiteur)
                    If Not IsEmpty(Mandat, True) Then DictionnaireInfosLibelle.Add("Mandat", Mandat)
                    If Not IsEmpty(InfoAdditionnelle, True) AndAlso libelleAafficher <> InfoAdditionnelle AndAlso RapportConformiteEcriture <> InfoAdditionnelle Then DictionnaireInfosLibelle.Add("Informations additionnelles", InfoAdditionnelle)
                    ' ECR_NUMPIECE takes AcctSvcrRef passed through CutString with a limit of 7.
                    Dim NumeroPiece As String = CutString(operation.AcctSvcrRef, 7)
                    Dim EstCredit As Boolean = operation.CdtDbtInd = CreditDebitCode.CRDT
                    Dim SsFamille As String = Nothing
                    ' BkTxCd with both Prtry and Domn (and its Fmly) is dereferenced directly. An
                    ' entry lacking one throws, and the outer Catch then returns the message with
                    ' earlier rows left in the table.
                    Dim Prtry As String = operation.BkTxCd.Prtry.Cd
                    Dim Domn As String = operation.BkTxCd.Domn.Cd
                    Dim Fmly As String = operation.BkTxCd.Domn.Fmly.Cd
                    SsFamille = operation.BkTxCd.Domn.Fmly.SubFmlyCd
                    ' Maps the ISO 20022 bank transaction code to the CFONB operation code used by
                    ' the import table; a SEPA direct debit carries its mandate reference.
                    Dim NumeroCodeOperation As String = BankTransactionCodeToCodeCfonb(Prtry, Domn, Fmly, SsFamille,
                          blnSepa:=Not IsEmpty(Mandat, True), blnCredit:=EstCredit)

                    ' Entry amounts are unsigned in the XML; debits are negated here, so a 25.00
                    ' debit is written as -25.00.
                    If Not EstCredit Then AmountDC *= -1

                    ' Reuses the header row variable; the header was already added to the table,
                    ' so reassigning it does not affect that row.
                    row = TableDetailFichierAIntegrer.NewRow
                    row("Code_Enregistrement") = "04"
                    row("Nom_Fichier") = IO.Path.GetFileName(strFichier)
                    row("REL_NUM") = NumeroReleve
                    row("ECR_NUM") = NumeroLigne
                    row("ECR_DATEOPE") = DateOperation
                    row("ECR_LIBELLE") = CutString(libelleAafficher, 250)
                    row("ECR_REF") = CutString(RapportConformiteEcriture, 250)
                    row("ECR_NUMPIECE") = NumeroPiece
                    row("ECR_DATEVAL") = DateValeur
                    row("ECR_MONTANT") = AmountDC
                    row("REL_DEVISE") = Devise
                    row("DOS_NBDECIMALE") = 2
                    row("ECR_CODEOPE") = NumeroCodeOperation
                    ' Each entry row counts as one entry, unlike the header row, which carries the
                    ' report's entry total.
                    row("NB_ECRITURES_EXTRAIT") = 1

                    TableDetailFichierAIntegrer.Rows.Add(row)

                    ' Each detail becomes a "05" row that repeats the entry's number, dates,
                    ' amount and code, with a label such as "Mandat : M123" and an empty
                    ' reference.
                    For Each element In DictionnaireInfosLibelle
                        row = TableDetailFichierAIntegrer.NewRow
                        row("Code_Enregistrement") = "05"
                        row("Nom_Fichier") = IO.Path.GetFileName(strFichier)
                        row("REL_NUM") = NumeroReleve
                        row("ECR_NUM") = NumeroLigne
                        row("ECR_DATEOPE") = DateOperation
                        row("ECR_LIBELLE") = element.Key & " : " & element.Value
                        row("ECR_REF") = ""
                        row("ECR_NUMPIECE") = NumeroPiece
                        row("ECR_DATEVAL") = DateValeur
                        row("ECR_MONTANT") = AmountDC
                        row("REL_DEVISE") = Devise
                        row("DOS_NBDECIMALE") = 2
                        row("ECR_CODEOPE") = NumeroCodeOperation
                        row("NB_ECRITURES_EXTRAIT") = 1
                        TableDetailFichierAIntegrer.Rows.Add(row)
                    Next
                Next
            Next
        Catch ex As Exception
            ' Any exception while processing reports is returned as its message; reports and
            ' entries already added stay in the table.
            Return ex.Message
        End Try
        ' Reached only when every report was processed without an exception, including reports
        ' rejected by the conformity checks.
        Return ""
    End Function

End Module

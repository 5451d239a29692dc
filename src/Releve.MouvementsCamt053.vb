' Loads bank statement data into the statement database. A CAMT.053 account statement becomes one
' RELEVE row, then one main ECRITURE row per entry plus one complementary ECRITURE row per
' extracted detail field, all tied to that RELEVE id, and finally the account's
' DOMICILIATION_SOCIETE row is updated and its balances recomputed. The RELEVE insert must come
' first because its identity value is read back and reused by every later row and update. The two
' ReleveRenseignerCodeIntegration overloads flag matching rows in the shared
' TableDetailFichierAIntegrer table. RelevesIntegrationImpayes scans the import folder, keeps
' files that are CAMT.054 or ACMT, and hands each to RelevesIntegrerCamt054 through the shared
' current-file globals.
Option Strict Off
Option Explicit On

Imports ADODB
Imports System.Text.RegularExpressions
Imports System.Xml
Imports System.Xml.Serialization
Imports System.IO
Imports System.Text
Imports DevExpress.XtraGrid.Views.Grid
Imports DevExpress.XtraGrid.Columns

Partial Public Module Releve

#Region "Intégration des CAMT.053"

    ''' <summary>
    ''' Returns False as soon as the RELEVE insert, a main entry insert, the last insert of an
    ''' entry, the closing RELEVE update or the account update fails. sqlConnection and
    ''' sqlTransaction are passed unchanged to every statement run against the statement database,
    ''' so the caller's transaction covers those statements.
    ''' </summary>
    Public Function RelevesIntegrationDesSoldesEtMouvementsCamt053(ByVal stmt As camt_053_001_02.AccountStatement2, _
                                                                   ByVal intIDCompte As Integer, _
                                                                   ByVal blnPremierReleveAIntegerPourLeCompte As Boolean, _
                                                                   ByVal strNomFichierExtrait As String, _
                                                                   ByVal dtDateDebut As Date, _
                                                                   ByVal decSoldeDebut As Decimal, _
                                                                   ByVal dtDateFin As Date, _
                                                                   ByVal decSoldeFin As Decimal, _
                                                                   ByVal strDevise As String, _
                                                                   Optional ByVal intTypeReleve As Integer = 0, _
                                                                   Optional ByRef sqlConnection As SqlClient.SqlConnection = Nothing, _
                                                                   Optional ByRef sqlTransaction As SqlClient.SqlTransaction = Nothing) As Boolean

        Dim strRequete As String
        Dim lngIdReleve As Integer
        Dim e As Boolean

        ' On a non-SQL statement database the function opens its own transaction here and commits
        ' it only after the closing RELEVE update.
        If SQLHelper.IsBaseSQL(AccesModules.ListeModule.ModuleReleve.BDD()) = False Then
            'Ouverture de la transaction
            OuvrirTransaction(AccesModules.ListeModule.ModuleReleve.BDD())
        End If

        ''''''''''''''''''''
        '' Relevé relevé '' 
        ''''''''''''''''''''
        If SQLHelper.IsBaseSQL(AccesModules.ListeModule.ModuleReleve.BDD()) = True Then
            ' The closing balance starts at '0' and is set from decSoldeFin only after every entry
            ' is written. Dates use the SQL formatter here and the generic formatter in the other
            ' branch, and single quotes in the currency are doubled before it goes into the
            ' literal.
            strRequete = "INSERT INTO RELEVE (DOS_CODE, REL_DATE_DEBUT, REL_SOLDE_DEBUT, REL_DATE_FIN, REL_SOLDE_FIN, REL_DEVISE, REL_TYPE_RELEVE)" & _
                        " VALUES ( '" & intIDCompte & "', " & General.SQLFormaterDate(dtDateDebut) & ", " & General.TransformerMontant(CStr(decSoldeDebut), False, 2) & ", " & General.SQLFormaterDate(dtDateFin) & ", '0', " & "'" & Replace(strDevise, "'", "''") & "', " & intTypeReleve & ");"
        Else
            strRequete = "INSERT INTO RELEVE (DOS_CODE, REL_DATE_DEBUT, REL_SOLDE_DEBUT, REL_DATE_FIN, REL_SOLDE_FIN, REL_DEVISE, REL_TYPE_RELEVE)" & _
                        " VALUES ( '" & intIDCompte & "', " & General.FormaterDate(dtDateDebut, False) & ", " & General.TransformerMontant(CStr(decSoldeDebut), False, 2) & ", " & General.FormaterDate(dtDateFin, False) & ", '0', " & "'" & Replace(strDevise, "'", "''") & "', " & intTypeReleve & ");"
        End If
        ' A failed RELEVE insert stops the function before any entry is written.
        If AddRequeteTransaction(strRequete, AccesModules.ListeModule.ModuleReleve.BDD(), True, "", sqlConnection, sqlTransaction) = False Then
            Return False
        End If
        ' The new RELEVE id is read back on the same connection and transaction. It becomes
        ' REL_NUM for every ECRITURE row, the key of the closing update, and the first and last
        ' statement numbers on the account.
        lngIdReleve = BaseDeDonnees.RecupererDonneeIdDernierChampInserer(AccesModules.ListeModule.ModuleReleve.BDD(), -1, sqlConnection, sqlTransaction)

        ' For a euro account with a French IBAN, Substring(4) drops the country code and the two
        ' check digits (for example the leading "FR76"). The remaining RIB part is split into
        ' bank, branch, account and key, so that rows are found by those columns. Every other
        ' account is matched on its full IBAN and currency.
        If General.gblnEditionRapportIntegration = True Then
            'Faire cela sur toutes les lignes du type détail de fichier pour le fichier en cours
            If strDevise = "EUR" AndAlso stmt.Acct.Id.IBAN IsNot Nothing AndAlso stmt.Acct.Id.IBAN.StartsWith("FR") Then
                ReleveRenseignerCodeIntegration(strNomFichierExtrait, General.GetCodeBanqueFromRIB(stmt.Acct.Id.IBAN.Substring(4)), General.GetCodeGuichetFromRIB(stmt.Acct.Id.IBAN.Substring(4)), General.GetNumeroDeCompteFromRIB(stmt.Acct.Id.IBAN.Substring(4)), General.GetClefRibFromRIB(stmt.Acct.Id.IBAN.Substring(4)), "EUR")
            Else
                ReleveRenseignerCodeIntegration(strNomFichierExtrait, stmt.Acct.Id.IBAN, strDevise)
            End If
        End If

        'Boucle sur tous les ReportEntry2 du StatementEntry
        For Each rpt As camt_053_001_02.ReportEntry2 In stmt.NtryCollection
            ' Collects label/value pairs, and each pair later becomes one complementary ECRITURE
            ' row. Every fixed key is added at most once and the "LIB n" keys are numbered, so Add
            ' never sees a duplicate key.
            Dim champs As New Dictionary(Of String, String)()
            '' Renseigner : '' 
            ' Champs à remplir : 
            Dim Ref As String = String.Empty
            Dim EndToEndId As String = String.Empty
            Dim InstrId As String = String.Empty
            Dim PmtInfId As String = String.Empty
            Dim AddtlTxInf As String = String.Empty
            Dim Cdtr As String = String.Empty
            Dim CdtrAcct As String = String.Empty
            Dim Dbtr As String = String.Empty
            Dim MndtId As String = String.Empty
            ' Variables intermédiaires : 
            Dim details As camt_053_001_02.EntryDetails1 = Nothing
            Dim transactiondetails As camt_053_001_02.EntryTransaction2 = Nothing
            Dim transactionrefs As camt_053_001_02.TransactionReferences2 = Nothing
            Dim batchinfo As camt_053_001_02.BatchInformation2 = Nothing
            Dim transactionparty As camt_053_001_02.TransactionParty2 = Nothing
            ' Récupération des informations utiles à l'insertion
            If (rpt IsNot Nothing AndAlso rpt.NtryDtlsCollection IsNot Nothing AndAlso rpt.NtryDtlsCollection.Count > 0) Then
                ' Only the first entry detail and its first transaction feed the label, reference
                ' and party fields. Each step stays Nothing when its parent or collection is
                ' missing or empty, so a bare entry yields empty strings.
                details = rpt.NtryDtlsCollection(0)
            End If
            If (details IsNot Nothing AndAlso details.TxDtlsCollection IsNot Nothing AndAlso details.TxDtlsCollection.Count > 0) Then
                transactiondetails = details.TxDtlsCollection(0)
            End If
            If (transactiondetails IsNot Nothing AndAlso transactiondetails.Refs IsNot Nothing) Then
                transactionrefs = transactiondetails.Refs
            End If
            If (details IsNot Nothing AndAlso details.Btch IsNot Nothing) Then
                batchinfo = details.Btch
            End If
            If (transactiondetails IsNot Nothing AndAlso transactiondetails.RltdPties IsNot Nothing) Then
                transactionparty = transactiondetails.RltdPties
            End If
            ' Remplissage des informations précédentes
            EndToEndId = If((transactionrefs IsNot Nothing AndAlso transactionrefs.EndToEndId IsNot Nothing), General.TransformeCStr(transactionrefs.EndToEndId, False, True), "")
            InstrId = If((transactionrefs IsNot Nothing AndAlso transactionrefs.InstrId IsNot Nothing), General.TransformeCStr(transactionrefs.InstrId, False, True), "")
            MndtId = If((transactionrefs IsNot Nothing AndAlso transactionrefs.MndtId IsNot Nothing), General.TransformeCStr(transactionrefs.MndtId, False, True), "")
            AddtlTxInf = If((transactiondetails IsNot Nothing AndAlso transactiondetails.AddtlTxInf IsNot Nothing), General.TransformeCStr(transactiondetails.AddtlTxInf, False, True), "")
            Cdtr = If((transactionparty IsNot Nothing AndAlso transactionparty.Cdtr IsNot Nothing AndAlso transactionparty.Cdtr.Nm IsNot Nothing), General.TransformeCStr(transactionparty.Cdtr.Nm, False, True), "")
            CdtrAcct = If((transactionparty IsNot Nothing AndAlso transactionparty.CdtrAcct IsNot Nothing AndAlso transactionparty.CdtrAcct.Id IsNot Nothing AndAlso transactionparty.CdtrAcct.Id.IBAN IsNot Nothing), General.TransformeCStr(transactionparty.CdtrAcct.Id.IBAN, False, True), "")
            Dbtr = If((transactionparty IsNot Nothing AndAlso transactionparty.Dbtr IsNot Nothing AndAlso transactionparty.Dbtr.Nm IsNot Nothing), General.TransformeCStr(transactionparty.Dbtr.Nm, False, True), "")
            ' Unlike the other fields, the batch payment id is taken as is, without
            ' TransformeCStr.
            PmtInfId = If((batchinfo IsNot Nothing AndAlso batchinfo.PmtInfId IsNot Nothing), batchinfo.PmtInfId, "")

            ' Each unstructured remittance line is stored raw as "LIB 1", "LIB 2" and so on. A
            ' cleaned copy is also joined with "|" to build Ref.
            If transactiondetails IsNot Nothing AndAlso transactiondetails.RmtInf IsNot Nothing AndAlso transactiondetails.RmtInf.UstrdCollection IsNot Nothing AndAlso transactiondetails.RmtInf.UstrdCollection.Count > 0 Then
                Dim builder As New System.Text.StringBuilder()
                For n As Integer = 0 To transactiondetails.RmtInf.UstrdCollection.Count - 1
                    builder.Append(General.TransformeCStr(transactiondetails.RmtInf.UstrdCollection(n), False, True)).Append("|")
                    champs.Add("LIB " & (n + 1), transactiondetails.RmtInf.UstrdCollection(n))
                Next
                ' Count > 0 guarantees at least one trailing "|", so removing the last character
                ' is always valid.
                builder.Remove(builder.Length - 1, 1)
                Ref = builder.ToString().Replace("|", vbNewLine)
            End If

            ' Correction des valeurs 
            AddtlTxInf = AddtlTxInf.Replace(vbNewLine, "")
            ' Whitespace runs are collapsed before the upper-casing and the "/LIB/" replacement.
            ' For example "ref  /lib/ rent" becomes "REF /LIB/ RENT", then "REF  -  RENT".
            AddtlTxInf = Regex.Replace(AddtlTxInf, "\s+", " ")
            AddtlTxInf = AddtlTxInf.ToUpper().Replace("/LIB/", " - ")
            Cdtr = Cdtr.Replace(vbNewLine, "")
            CdtrAcct = CdtrAcct.Replace(vbNewLine, "")
            Dbtr = Dbtr.Replace(vbNewLine, "")
            EndToEndId = EndToEndId.Replace(vbNewLine, "")
            InstrId = InstrId.Replace(vbNewLine, "")
            MndtId = MndtId.Replace(vbNewLine, "")
            PmtInfId = PmtInfId.Replace(vbNewLine, "")
            Ref = Ref.Replace(vbNewLine, "")
            Ref = Regex.Replace(Ref, "\s+", " ")
            ' Banks fill absent values with "NONREF", and these checks clear it. Only AddtlTxInf
            ' is upper-cased first, so the other fields are cleared only when they match that
            ' exact case.
            If AddtlTxInf = "NONREF" Then
                AddtlTxInf = String.Empty
            End If
            If Cdtr = "NONREF" Then
                Cdtr = String.Empty
            End If
            If CdtrAcct = "NONREF" Then
                CdtrAcct = String.Empty
            End If
            If Dbtr = "NONREF" Then
                Dbtr = String.Empty
            End If
            If EndToEndId = "NONREF" Then
                EndToEndId = String.Empty
            End If
            If InstrId = "NONREF" Then
                InstrId = String.Empty
            End If
            If MndtId = "NONREF" Then
                MndtId = String.Empty
            End If
            If PmtInfId = "NONREF" Then
                PmtInfId = String.Empty
            End If
            If Ref = "NONREF" Then
                Ref = String.Empty
            End If

            'Libelle et Ref
            Dim TmpLibelle As String = String.Empty
            Dim TmpRef As String = String.Empty
            'Récupération du libellé
            If Not General.IsEmpty(InstrId, True) Then
                TmpLibelle = InstrId
            ElseIf Not General.IsEmpty(Ref, True) Then
                TmpLibelle = Ref
            ElseIf Not General.IsEmpty(PmtInfId, True) Then
                TmpLibelle = PmtInfId
            ElseIf Not General.IsEmpty(AddtlTxInf, True) Then
                TmpLibelle = AddtlTxInf
            End If
            'Récupération de la référence
            If TmpLibelle <> Ref Then
                TmpRef = Ref
            ElseIf TmpLibelle <> PmtInfId Then
                TmpRef = PmtInfId
            End If
            ' Champs supplémentaires
            If Not General.IsEmpty(InstrId, True) AndAlso TmpLibelle <> InstrId AndAlso TmpRef <> InstrId Then
                champs.Add("Référence de l'opération", InstrId)
            End If
            If Not General.IsEmpty(PmtInfId, True) AndAlso TmpLibelle <> PmtInfId AndAlso TmpRef <> PmtInfId Then
                champs.Add("Référence de la remise", PmtInfId)
            End If
            If Not General.IsEmpty(EndToEndId, True) Then
                champs.Add("Référence bout-en-bout", EndToEndId)
            End If
            If Not General.IsEmpty(Cdtr, True) Then
                champs.Add("Nom du créditeur", Cdtr)
            End If
            If Not General.IsEmpty(CdtrAcct, True) Then
                champs.Add("Compte du créditeur", CdtrAcct)
            End If
            If Not General.IsEmpty(Dbtr, True) Then
                champs.Add("Nom du débiteur", Dbtr)
            End If
            If Not General.IsEmpty(MndtId, True) Then
                champs.Add("Mandat", MndtId)
            End If
            If Not General.IsEmpty(AddtlTxInf, True) AndAlso TmpLibelle <> AddtlTxInf AndAlso TmpRef <> AddtlTxInf Then
                champs.Add("Informations additionnelles", AddtlTxInf)
            End If


            ' Transcodage
            Dim Prtry_Cd As String = rpt.BkTxCd.Prtry.Cd
            ' These are the proprietary code and the ISO 20022 domain, family and sub-family
            ' codes. They are read without null checks, so every entry needs a complete BkTxCd.
            ' Together with the mandate and credit flags, they select the CFONB operation code
            ' stored on every row of the entry.
            Dim Domn_Cd As String = rpt.BkTxCd.Domn.Cd
            Dim Domn_Fmly_Cd As String = rpt.BkTxCd.Domn.Fmly.Cd
            Dim Domn_Fmly_SubFmlyCd As String = rpt.BkTxCd.Domn.Fmly.SubFmlyCd
            ' Un prélèvement SEPA porte la référence de son mandat
            Dim strCodeCfonb As String = BankTransactionCodeToCodeCfonb(Prtry_Cd, Domn_Cd, Domn_Fmly_Cd, Domn_Fmly_SubFmlyCd, _
                                                                        blnSepa:=Not General.IsEmpty(MndtId, True), blnCredit:=rpt.CdtDbtInd.ToString() = "CRDT")

            ' Indicateur d'exonération
            Dim intIndicateurExo As Integer = AdditionalEntryInformationToIndicateurExoneration(rpt.AddtlNtryInf)

            ' Montant 
            Dim montant As String = String.Empty
            ' Only "CRDT" keeps the amount positive, and any other indicator negates it through a
            ' Double conversion. For example, 125.40 on a "DBIT" entry becomes -125.4.
            Dim capDebit As String = rpt.CdtDbtInd.ToString()
            If capDebit = "CRDT" Then
                montant = General.TransformeCStr(rpt.Amt.Value, False, True)
            Else
                montant = CStr(-1 * CDbl(General.TransformeCStr(rpt.Amt.Value, False, True)))
            End If


            ' Code interne opération
            Dim codeOpeInterne As String = String.Empty
            ' On garde la partie du code située après le "/", limitée à 4 caractères
            If rpt.BkTxCd.Prtry.Cd IsNot Nothing Then
                ' Keeps the text after the first "/", trimmed and cut to 4 characters. For example
                ' "AB/ CDEFG" gives "CDEF", and a code without "/" gives an empty value.
                codeOpeInterne = General.CutString((Trim((If(rpt.BkTxCd.Prtry.Cd.Contains("/"), rpt.BkTxCd.Prtry.Cd.Substring(rpt.BkTxCd.Prtry.Cd.IndexOf("/") + 1), "")))), 4)
            End If

            ' Récupération des informations complémentaires
            Dim AddtlTxInfTransaction As String = String.Empty
            Dim motifRetour As String = String.Empty

            ' Récupération depuis les transactions
            For Each det As camt_053_001_02.EntryDetails1 In rpt.NtryDtlsCollection
                For Each Transaction As camt_053_001_02.EntryTransaction2 In det.TxDtlsCollection
                    ' Information complémentaire
                    If Not General.IsEmpty(Transaction.AddtlTxInf, True) Then
                        If (AddtlTxInfTransaction IsNot Nothing) Then
                            AddtlTxInfTransaction += " "
                        End If
                        AddtlTxInfTransaction += Transaction.AddtlTxInf
                    End If
                    ' Motif de retour
                    If Not General.IsEmpty(Transaction.RtrInf.Rsn.Cd, True) OrElse Not General.IsEmpty(Transaction.RtrInf.Rsn.Prtry, True) Then
                        motifRetour = General.CutString(If(Not General.IsEmpty(Transaction.RtrInf.Rsn.Cd, True), Transaction.RtrInf.Rsn.Cd, Transaction.RtrInf.Rsn.Prtry), 4)
                    End If
                Next Transaction
                ' Dernière chance pour avoir une information complémentaire...
                ' On prend le premier PaymentInformation
                If (AddtlTxInfTransaction Is Nothing AndAlso Not General.IsEmpty(det.Btch.PmtInfId, True)) Then
                    AddtlTxInfTransaction = det.Btch.PmtInfId
                End If
            Next det

            ' Insertion de l'écriture principale...
            Dim insertrequest As New CLSRequeteInsert("ECRITURE")
            With insertrequest
                .addInteger("DOS_CODE", intIDCompte)
                .addInteger("REL_NUM", lngIdReleve)
                .add("ECR_05", "0", 0, True, "", False)
                .addBrut("ECR_COMPL", "''")
                '' Modification du 03/11/2014 pour l'ajout du support des codes Cfonb indéfinis/ambigüs
                '' (remplacement de intCodeCFONB par strCodeCfonb)
                .add("ECR_CODEOPE", strCodeCfonb, 0, True, "", False)
                ' An empty internal code goes in as a raw '' literal on the main row, while
                ' complementary rows always pass it through add.
                If String.IsNullOrEmpty(codeOpeInterne) Then
                    .addBrut("ECR_OPE_INTERNE", "''")
                Else
                    .add("ECR_OPE_INTERNE", codeOpeInterne, 0, True, "", False)
                End If
                .add("ECR_PREV", "0", 0, True, "", False)
                .addDate("ECR_DATEOPE", rpt.BookgDt.Dt.ToShortDateString())
                .addDate("ECR_DATEVAL", rpt.ValDt.Dt.ToShortDateString())
                .add("ECR_LIBELLE", General.CutString(TmpLibelle, 250), 0, True, "", False)
                .add("ECR_REF", General.CutString(TmpRef, 250), 0, True, "", False)
                ''Modification le 02/02/2016 -> Ajout de la gestion des montants mot et consolidation
                .addInteger("ECR_EXO", intIndicateurExo)
                .add("ECR_NUMPIECE", General.CutString(RelevesFormaterTexte(rpt.AcctSvcrRef), 7), 0, True, "", False)
                .addMontant("ECR_MONTANT_TRANSMIS", montant)
                .addBrut("ECR_DEVISE_TRANSMISE", "''")
                .addBrut("ECR_DMO", "''")
                .addBrut("ECR_MONTANT_ORIGINE", "NULL")
            End With
            strRequete = insertrequest.ToRequeteString(False, False)
            ' A failed main insert aborts the whole integration. On success, its id is read back
            ' so that the complementary rows can point to it.
            e = AddRequeteTransaction(strRequete, AccesModules.ListeModule.ModuleReleve.BDD(), True, "", sqlConnection, sqlTransaction)
            Dim lastId As Integer = -1
            If e Then
                lastId = RecupererDonneeIdDernierChampInserer(AccesModules.ListeModule.ModuleReleve.BDD(), -1, sqlConnection, sqlTransaction)
            Else
                Return False
            End If
            ' Mise à jour de l'id de l'écriture complémentaire
            AddRequeteTransaction(String.Format("UPDATE ECRITURE SET ECR_NUM_04 = {0} WHERE ECR_NUM = {0}", lastId), AccesModules.ListeModule.ModuleReleve.BDD(), True, "", sqlConnection, sqlTransaction)

            ' Insertion des informations complémentaires en tant qu'écritures complémentaires
            For Each champ As KeyValuePair(Of String, String) In champs
                ' ECR_05 holds "1" on a SQL statement database and "-1" otherwise, the same
                ' pairing that DOS_GEN_SOLDE uses further down.
                Dim TypeValeur As String = If(SQLHelper.IsBaseSQL(AccesModules.ListeModule.ModuleReleve.BDD()), "1", "-1")
                insertrequest = New CLSRequeteInsert("ECRITURE")
                With insertrequest
                    .addInteger("DOS_CODE", intIDCompte)
                    .addInteger("REL_NUM", lngIdReleve)
                    .addInteger("ECR_COMMENTAIRE", "0")
                    .addInteger("ECR_05", TypeValeur)
                    ' Built as a raw literal with its own opening quote because addBrut inserts
                    ' the text unchanged. Key and value both pass through CleanSqlArgument.
                    Dim strTmp As String = String.Format("'{0} : {1}", General.CleanSqlArgument(champ.Key, True), General.CleanSqlArgument(champ.Value, True))
                    ' The text, opening quote included, is cut to 249 characters when it reaches
                    ' 250, and the closing quote is added afterwards. For example, a 300-character
                    ' text is stored as 249 characters plus "'", 250 in total.
                    strTmp = CStr(IIf(strTmp.Length < 250, strTmp, General.CutString(strTmp, 249))) & "'"
                    .addBrut("ECR_COMPL", strTmp)
                    .addInteger("ECR_NUM_04", lastId)
                    .add("ECR_CODEOPE", strCodeCfonb, 0, True, "", False)
                    .add("ECR_OPE_INTERNE", codeOpeInterne, 0, True, "", False)
                    .add("ECR_PREV", "0", 0, True, "", False)
                    .addDate("ECR_DATEOPE", rpt.BookgDt.Dt.ToShortDateString())
                    .addDate("ECR_DATEVAL", rpt.ValDt.Dt.ToShortDateString())
                    .addInteger("ECR_EXO", intIndicateurExo)
                    .add("ECR_LIBELLE", General.CutString(TmpLibelle, 250), 0, True, "", False)
                    .add("ECR_REF", General.CutString(TmpRef, 250), 0, True, "", False)
                    .add("ECR_NUMPIECE", General.CutString(RelevesFormaterTexte(rpt.AcctSvcrRef), 7), 0, True, "", False)
                    .addMontant("ECR_MONTANT_TRANSMIS", montant)
                    .addBrut("ECR_DEVISE_TRANSMISE", "''")
                    .addBrut("ECR_DMO", "''")
                    .addBrut("ECR_MONTANT_ORIGINE", "NULL")
                End With
                strRequete = insertrequest.ToRequeteString(False, False)
                Dim libelleErreur As String = String.Empty
                ' A failed detail row is logged at severity 2 and the loop goes on to the next
                ' field.
                e = AddRequeteTransaction(strRequete, AccesModules.ListeModule.ModuleReleve.BDD(), True, libelleErreur, sqlConnection, sqlTransaction)
                If Not e Then
                    General.AddErreurSev2ToLog("Erreur lors de l'insertion de l'écriture complémentaire ou de commentaire : " & libelleErreur)
                End If
            Next

            ' e holds only the last insert of this entry, either the last detail row or the main
            ' row when there are no details. Only a failure there aborts the function.
            If Not e Then
                Return False
            End If
        Next rpt

        ''''''''''''''''''''
        '' Relevé relevé '' 
        ''''''''''''''''''''

        If SQLHelper.IsBaseSQL(AccesModules.ListeModule.ModuleReleve.BDD()) = True Then
            ' Closes the statement with its end date and real closing balance once all entries are
            ' written, replacing the provisional '0'.
            strRequete = "UPDATE RELEVE SET REL_DATE_FIN=" & General.SQLFormaterDate(dtDateFin) & _
                        ", REL_SOLDE_FIN=" & General.TransformerMontant(CStr(decSoldeFin), False, 2) & _
                        " WHERE REL_NUM=" & lngIdReleve & ";"
        Else
            strRequete = "UPDATE RELEVE SET REL_DATE_FIN=" & General.FormaterDate(dtDateFin, False) & _
                        ", REL_SOLDE_FIN=" & General.TransformerMontant(CStr(decSoldeFin), False, 2) & _
                        " WHERE REL_NUM=" & lngIdReleve & ";"
        End If
        If AddRequeteTransaction(strRequete, AccesModules.ListeModule.ModuleReleve.BDD(), True, "", sqlConnection, sqlTransaction) = False Then
            Return False

        End If

        ' Commits the transaction opened at the start. Statements on a SQL database stay under the
        ' caller's connection and transaction.
        If SQLHelper.IsBaseSQL(AccesModules.ListeModule.ModuleReleve.BDD()) = False Then
            'Valider la transaction
            CommitTransaction(AccesModules.ListeModule.ModuleReleve.BDD())
        End If


        ' gestion de la table DOMICILIATION_SOCIETE --> mise à jour de la date du dernier relevé et du solde 
        If SQLHelper.IsBaseSQL(AccesModules.ListeModule.ModuleSociete.BDD()) = True Then
            strRequete = "UPDATE DOMICILIATION_SOCIETE SET "
            strRequete &= "DOS_DATE_DERN_RLV=" & General.SQLFormaterDate(dtDateFin) & ", "
            strRequete &= "DOS_SOLDE_DERN_RLV=" & General.TransformerMontant(CStr(decSoldeFin), False, 2) & ", "
            If blnPremierReleveAIntegerPourLeCompte = True Then
                strRequete = strRequete & "DOS_NUM_PREM_RLV='" & lngIdReleve & "', "
            End If
            strRequete = strRequete & "DOS_GEN_SOLDE='1', "
            strRequete = strRequete & "DOS_NUM_DERN_RLV='" & lngIdReleve & "' "
            strRequete = strRequete & "WHERE DOS_CODE=" & intIDCompte & ";"
        Else
            strRequete = "UPDATE DOMICILIATION_SOCIETE SET "
            strRequete &= "DOS_DATE_DERN_RLV=" & General.FormaterDate(dtDateFin, False) & ", "
            strRequete &= "DOS_SOLDE_DERN_RLV=" & General.TransformerMontant(CStr(decSoldeFin), False, 2) & ", "
            If blnPremierReleveAIntegerPourLeCompte = True Then
                strRequete = strRequete & "DOS_NUM_PREM_RLV='" & lngIdReleve & "', "
            End If
            strRequete = strRequete & "DOS_GEN_SOLDE='-1', "
            strRequete = strRequete & "DOS_NUM_DERN_RLV='" & lngIdReleve & "' "
            strRequete = strRequete & "WHERE DOS_CODE=" & intIDCompte & ";"
        End If

        ' A zero return from ExecuterRequete counts as failure.
        e = ExecuterRequete(strRequete, AccesModules.ListeModule.ModuleSociete.BDD(), True, Nothing, True, -1, Nothing) <> 0
        If e = False Then
            Return False
        End If

        ' Runs only after the statement, its entries and the account row have all been written, so
        ' the recomputation sees the new statement.
        ReleveActiverCalculSoldes(intIDCompte)

        Return True
    End Function

#End Region

#Region "Méthodes d'intégration des CAMT.054"

    ''' <summary>
    ''' Initialise un tableau de détail des fichiers à intégrer
    ''' Utilisation de la globale TableDetailFichierAIntegrer
    ''' </summary>
    ''' <remarks>C'est utile pour savoir quels relevés vont réellement avoir lieu ou non à la fin de l'intégration</remarks>
    Public Sub ReleveRenseignerCodeIntegration(ByVal strNomDuFichier As String, _
                                               ByVal strCodeBanque As String, _
                                               ByVal strCodeGuichet As String, _
                                               ByVal strNumCompte As String, _
                                               ByVal strCleRIB As String, _
                                               ByVal strDeviseCompte As String)

        ' tabVar lists the search values in the same order as the Sort columns, as DataView.Find
        ' requires. "01" is the record code, and "False" is the Code_Integration value of rows not
        ' yet flagged.
        Dim dvData As DataView
        Dim tabVar() As Object
        Dim lngIndexReleveATraiter As Integer

        tabVar = New Object() {strNomDuFichier, "01", strCodeBanque, strCodeGuichet, strNumCompte, strCleRIB, strDeviseCompte, "False"}
        lngIndexReleveATraiter = 0

        'Trier la colonne du tableau
        If TableDetailFichierAIntegrer Is Nothing OrElse TableDetailFichierAIntegrer.Rows.Count = 0 Then
            ' Without a loaded detail table there is nothing to flag, and the call does nothing.
            Exit Sub
        End If
        dvData = New DataView(TableDetailFichierAIntegrer)
        dvData.Sort = "Nom_Fichier, Code_Enregistrement, DOS_CB, DOS_CG, DOS_COMPTE, DOS_CLERIB, REL_DEVISE, Code_Integration"

        ' Change notifications and constraint checks stay suspended while rows are flagged, and
        ' EndLoadData restores them.
        dvData.Table.BeginLoadData()

        ' Each pass flags one matching row. Because Code_Integration is also the last sort key, a
        ' flagged row should stop matching and Find moves on to the next one. The loop stops when
        ' Find returns -1.
        Do While lngIndexReleveATraiter <> -1
            lngIndexReleveATraiter = dvData.Find(tabVar)
            If lngIndexReleveATraiter <> -1 Then
                'marquer ce relevé comme étant valide pour integration
                dvData.Item(lngIndexReleveATraiter).Item("Code_Integration") = True
            End If
        Loop

        dvData.Table.EndLoadData()

    End Sub

    ''' <summary>
    ''' Initialise un tableau de détail des fichiers à intégrer
    ''' Utilisation de la globale TableDetailFichierAIntegrer
    ''' </summary>
    ''' <remarks>C'est utile pour savoir quels relevés vont réellement avoir lieu ou non à la fin de l'intégration</remarks>
    Public Sub ReleveRenseignerCodeIntegration(ByVal strNomDuFichier As String, _
                                               ByVal strIBAN As String, _
                                               ByVal strDeviseCompte As String)

        Dim dvData As DataView
        Dim tabVar() As Object
        Dim lngIndexReleveATraiter As Integer

        ' Same search as the RIB overload, but the account is identified by its IBAN column
        ' instead of bank, branch, account and key.
        tabVar = New Object() {strNomDuFichier, "01", strIBAN, strDeviseCompte, "False"}
        lngIndexReleveATraiter = 0

        'Trier la colonne du tableau
        If TableDetailFichierAIntegrer Is Nothing OrElse TableDetailFichierAIntegrer.Rows.Count = 0 Then
            Exit Sub
        End If
        dvData = New DataView(TableDetailFichierAIntegrer)
        dvData.Sort = "Nom_Fichier, Code_Enregistrement, DOS_IBAN, REL_DEVISE, Code_Integration"

        dvData.Table.BeginLoadData()

        Do While lngIndexReleveATraiter <> -1
            ' The loop ends when no row with these values is still unflagged.
            lngIndexReleveATraiter = dvData.Find(tabVar)
            If lngIndexReleveATraiter <> -1 Then
                'marquer ce relevé comme étant valide pour integration
                dvData.Item(lngIndexReleveATraiter).Item("Code_Integration") = True
            End If
        Loop

        dvData.Table.EndLoadData()

    End Sub

#End Region

#Region "Méthodes d'intégration des impayés"

    ''' <summary>
    ''' Returns True even when individual files fail, since errors are only written to the report.
    ''' blnAuMoinsUneIntegration is only ever set to True here, so the caller must initialise it.
    ''' </summary>
    Public Function RelevesIntegrationImpayes(ByRef blnAuMoinsUneIntegration As Boolean) As Boolean

        Dim di As New DirectoryInfo(General.gstrCheminAFB)
        Dim FiInfo As FileInfo

        Dim strCmdSQL As String
        Dim datRelevesParticulier As New System.Data.DataTable

        ' Loads every account joined with its company into the shared DataViewCompte. It is sorted
        ' on bank, branch and account so that it can be searched on those three keys.
        strCmdSQL = "SELECT * FROM Domiciliation_Societe, Societe WHERE domiciliation_societe.SOC_CODE=societe.SOC_CODE;"
        datRelevesParticulier = BaseDeDonnees.RecupererDonneesBase(strCmdSQL, AccesModules.ListeModule.ModuleSociete.BDD(), True, Nothing, -1, Nothing, Nothing)

        DataViewCompte = New DataView(datRelevesParticulier)
        DataViewCompte.Sort = "DOS_CB, DOS_CG, DOS_COMPTE"

        gblnIntegrationOK = False
        AddEntreeRapport("Récupération de la liste des fichiers d'impayés", False)

        For Each fichierSurServeur As FileInfo In di.GetFiles("*.*")

            FiInfo = fichierSurServeur
            ' The extension test is case-insensitive through UCase. Files with any of the five
            ' listed extensions are skipped.
            If UCase(FiInfo.Extension) <> ".EXT" AndAlso UCase(FiInfo.Extension) <> ".BAK" AndAlso UCase(FiInfo.Extension) <> ".EXJ" AndAlso UCase(FiInfo.Extension) <> ".940" AndAlso UCase(FiInfo.Extension) <> ".942" Then

                ' Nothing means the file has not been integrated yet, so files already integrated
                ' are skipped on every run.
                If IsFichierDejaIntegre(FiInfo.FullName) Is Nothing Then

                    ' Set before the format check, so it is also True when the only new file is
                    ' then rejected. AjoutIntegrationFichier likewise records a file before it is
                    ' checked.
                    blnAuMoinsUneIntegration = True

                    General.gstrNomUtilisateurProfilEnCours = "Intégration Impayé"
                    AjoutIntegrationFichier(FiInfo.FullName)
                    gstrNomFichierEnCoursIntegration = FiInfo.FullName
                    AddEntreeRapport("Intégration du fichier " & gstrNomFichierEnCoursIntegration, False)

                    'Vérifier que c'est du XML CAMT054 pour intégrer des impayés, ou un avis de changement de domiciliation ACMT
                    docAcmt022 = ReleveLireXML(Of acmt_022_001_02.Document)(gstrNomFichierEnCoursIntegration)
                    docAcmt02z = ReleveLireXML(Of acmt_02z_001_01.Document)(gstrNomFichierEnCoursIntegration)
                    If Not General.IsCamt054(gstrNomFichierEnCoursIntegration) AndAlso docAcmt022 Is Nothing AndAlso docAcmt02z Is Nothing Then
                        AddEntreeRapport("Le fichier n'est pas de type XML CAMT054 ni ACMT, l'intégration n'aura pas lieu pour ce fichier en mode batch", False)
                        Continue For
                    End If

                    Dim fcf As New CLSContenuFichier(FiInfo.FullName, True, True, False)

                    Dim strMessageErreur As String = String.Empty
                    ' A failed file is reported and the loop goes on to the next file.
                    If RelevesIntegrerCamt054(strMessageErreur) = False Then
                        AddEntreeRapport("Erreur lors de l'intégration : " & strMessageErreur, False)
                    End If

                End If
            End If
        Next

        Return True
    End Function

#End Region

End Module

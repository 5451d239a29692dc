' Validates a CAMT.053 bank statement file and deletes a stored statement. ReleveAnalyseCamt053
' deserializes the XML into camt_053_001_02.Document. For each account statement it reads the
' opening and closing booked balances, checks the optional transactions summary against itself and
' against the entries, and checks the opening balance, the entries and the closing balance against
' each other. It also checks that the opening date comes before the closing date. It returns
' Nothing when every check passes, otherwise a French error message or an exception message.
' ReleveSupprimerInfosReleve deletes a statement's entries before the statement row.
Imports System.Data.SqlClient
Imports System.IO
Imports System.Xml
Imports System.Xml.Serialization
Imports System.Xml.Schema


Partial Public Module Releve

#Region "Fonctions du Reader CAMT052"

    ''' <summary>
    ''' Sert à analyser la validité d'un relevé CAMT053
    ''' </summary>
    Public Function ReleveAnalyseCamt053(ByVal strFichier As String) As String
        Dim objDocument As camt_053_001_02.Document = Nothing
        Dim sFileStream As System.IO.FileStream = Nothing
        Dim sXmlTextReader As System.Xml.XmlTextReader = Nothing
        Dim sXmlSerializer As System.Xml.Serialization.XmlSerializer = Nothing
        ' Stays Nothing unless a check fails, and is not reset between statements. Most later
        ' checks run only while it is Nothing, so one failure usually suppresses the remaining
        ' checks for every following statement.
        Dim strErreur As String = Nothing

        Try
            Try
                sXmlSerializer = New System.Xml.Serialization.XmlSerializer(GetType(camt_053_001_02.Document))
                sFileStream = New System.IO.FileStream(strFichier, System.IO.FileMode.Open, System.IO.FileAccess.Read)
                sXmlTextReader = New System.Xml.XmlTextReader(sFileStream)
                ' With DTDs prohibited, a file that declares one throws during Deserialize. The
                ' catch below then returns that exception's message.
                sXmlTextReader.DtdProcessing = System.Xml.DtdProcessing.Prohibit
                ' Any failure here ends the function with the exception text. This covers a
                ' missing file, malformed XML, or content that does not fit the Document type.
                objDocument = sXmlSerializer.Deserialize(sXmlTextReader)
            Catch ex As Exception
                Return ex.Message
            Finally
                ' Runs on both the success and error paths. It closes the reader before the stream
                ' it wraps.
                If sXmlTextReader IsNot Nothing Then
                    sXmlTextReader.Close()
                End If
                If sFileStream IsNot Nothing Then
                    sFileStream.Close()
                End If
            End Try

            For Each objStatement As camt_053_001_02.AccountStatement2 In objDocument.BkToCstmrStmt.StmtCollection
                ' The extreme defaults make the date check at the end pass when a statement has no
                ' OPBD or CLBD balance.
                Dim dteDebut As Date = Date.MinValue
                Dim dteFin As Date = Date.MaxValue
                ' Gets acccount number
                Dim strCompteNum As String = IIf(objStatement.Acct.Id.IBAN <> "", objStatement.Acct.Id.IBAN, objStatement.Acct.Id.Othr.Id)

                ''' OBLIGATOIRE'

                Dim curSoldeDebutDePeriode As Decimal = 0
                Dim curSoldeFinDePeriode As Decimal = 0
                Dim strCodeDevise As String = ""
                ' Only OPBD and CLBD balances feed the checks. If a type appears twice, the later
                ' one overwrites the earlier.
                For Each objBalance As camt_053_001_02.CashBalance3 In objStatement.BalCollection
                    If objBalance.Tp IsNot Nothing AndAlso objBalance.Tp.CdOrPrtry IsNot Nothing Then
                        If objBalance.Tp.CdOrPrtry.Cd = camt_053_001_02.BalanceType12Code.ITAV Then
                            ' OK mais non utilisé
                        ElseIf objBalance.Tp.CdOrPrtry.Cd = camt_053_001_02.BalanceType12Code.CLAV Then
                            ' OK mais non utilisé
                        ElseIf objBalance.Tp.CdOrPrtry.Cd = camt_053_001_02.BalanceType12Code.OPBD Then
                            ' A DBIT indicator makes the balance negative. For example, an OPBD of
                            ' 100 marked DBIT gives -100, and any other indicator keeps +100.
                            curSoldeDebutDePeriode = (If(objBalance.CdtDbtInd = camt_053_001_02.CreditDebitCode.DBIT, -1, 1) * objBalance.Amt.Value)
                            ' The currency is taken from the first of these balances that carries
                            ' one and is never overwritten afterwards.
                            If Not General.IsEmpty(objBalance.Amt.Ccy, True) AndAlso General.IsEmpty(strCodeDevise, True) Then strCodeDevise = objBalance.Amt.Ccy
                            dteDebut = objBalance.Dt.Dt

                        ElseIf objBalance.Tp.CdOrPrtry.Cd = camt_053_001_02.BalanceType12Code.CLBD Then
                            curSoldeFinDePeriode = (If(objBalance.CdtDbtInd = camt_053_001_02.CreditDebitCode.DBIT, -1, 1) * objBalance.Amt.Value)
                            If Not General.IsEmpty(objBalance.Amt.Ccy, True) AndAlso General.IsEmpty(strCodeDevise, True) Then strCodeDevise = objBalance.Amt.Ccy
                            dteFin = objBalance.Dt.Dt
                        End If
                    End If
                Next

                ''' FACULTATIF ''
                ' 1) Vérificatino de la somme total des débits et crédit si existant
                Dim intNbOperationsATotal As Integer = -1
                ' -1 marks a summary field that is absent. Every check below ignores a value equal
                ' to -1.
                Dim intNbOperationsADebit As Integer = -1
                Dim intNbOperationsACredit As Integer = -1
                Dim curMontantOperationsATotal As Decimal = -1
                Dim curMontantOperationsADebit As Decimal = -1
                Dim curMontantOperationsACredit As Decimal = -1
                ' Charge les infos optionnels contenu dans le TransactionsSummary
                If objStatement.TxsSummry IsNot Nothing Then
                    Dim objTransactionsSummary As camt_053_001_02.TotalTransactions2 = objStatement.TxsSummry
                    ' Total operations
                    If objTransactionsSummary.TtlNtries IsNot Nothing Then
                        intNbOperationsATotal = CInt(objTransactionsSummary.TtlNtries.NbOfNtries)
                        ' The sum is used only when the specified flag is set. Otherwise it stays
                        ' at the -1 sentinel.
                        curMontantOperationsATotal = If(objTransactionsSummary.TtlNtries.objSumSpecified, objTransactionsSummary.TtlNtries.Sum, -1)
                    End If
                    ' Debit
                    If objTransactionsSummary.TtlDbtNtries IsNot Nothing Then
                        intNbOperationsADebit = CInt(objTransactionsSummary.TtlDbtNtries.NbOfNtries)
                        curMontantOperationsADebit = If(objTransactionsSummary.TtlDbtNtries.objSumSpecified, objTransactionsSummary.TtlDbtNtries.Sum, -1)
                    End If
                    ' Credit
                    If objTransactionsSummary.TtlCdtNtries IsNot Nothing Then
                        intNbOperationsACredit = CInt(objTransactionsSummary.TtlCdtNtries.NbOfNtries)
                        curMontantOperationsACredit = If(objTransactionsSummary.TtlCdtNtries.objSumSpecified, objTransactionsSummary.TtlCdtNtries.Sum, -1)
                    End If
                    objTransactionsSummary = Nothing
                End If

                ''  Vérification du nombre d'écriture
                If intNbOperationsATotal <> -1 AndAlso (If(intNbOperationsACredit = -1, 0, intNbOperationsACredit) + If(intNbOperationsADebit = -1, 0, intNbOperationsADebit)) <> intNbOperationsATotal Then
                    ' A missing side counts as 0. For example, a total of 5 with 3 credits and no
                    ' debit count gives 3, which is not 5, so this message is set.
                    strErreur = "Le nombre d'écriture débit (TtlDbtNtries) et crédit (TtlCdtNtries) ne correspond pas au nombre total d'écriture (TtlNtries) spécifié dans le TransactionsSummary"
                End If

                ''  Vérification du montant total des écritures débits + crédit
                If curMontantOperationsATotal <> -1 Then
                    Dim intTypeCalcul As Integer = 0
                    ' The summary total is accepted if it matches either |credit - debit| or
                    ' |credit + debit|. With credits 300 and debits 100, a total of 200 or 400
                    ' passes and 250 fails.
                    Dim ecartMax As Decimal = Math.Abs((If(curMontantOperationsACredit = -1, 0, curMontantOperationsACredit) - If(curMontantOperationsADebit = -1, 0, curMontantOperationsADebit)))
                    Dim ecartMin As Decimal = Math.Abs((If(curMontantOperationsACredit = -1, 0, curMontantOperationsACredit) + If(curMontantOperationsADebit = -1, 0, curMontantOperationsADebit)))
                    If ecartMax <> Math.Abs(curMontantOperationsATotal) AndAlso ecartMin <> Math.Abs(curMontantOperationsATotal) Then
                        ' This check does not test strErreur first, so it can replace a message
                        ' set earlier.
                        strErreur = "Le montant total des écritures débits (TtlDbtNtries) et crédits (TtlCdtNtries) ne correspond pas au montant total (TtlNtries) spécifié dans le TransactionsSummary"
                    End If
                End If

                ' Vérification du solde début +/- le total des entries = solde de fin         (MGC+ / MGD-)
                ' La vérification ci-dessous se fait dans l'ordre suivant                     *partie1
                If strErreur Is Nothing Then
                    Dim curMontantEcritures As Decimal = 0
                    ' The number of entries actually present is compared with the summary total
                    ' only when that total was given.
                    Dim intNbEntry As Integer = objStatement.NtryCollection.Count
                    If intNbOperationsATotal <> -1 AndAlso intNbEntry <> intNbOperationsATotal Then
                        strErreur = "Le nombre d'écriture spécifié dans le TransactionsSummary est différent du nombre d'écriture contenu dans ce relevé"
                    End If

                    If strErreur Is Nothing Then
                        Dim curReleveMGC As Decimal = 0
                        Dim intNbEntryCredit As Integer = 0
                        Dim curReleveMGD As Decimal = 0
                        Dim intNbEntryDebit As Integer = 0
                        ' Entry amounts are added unsigned. Anything not marked CRDT is counted on
                        ' the debit side.
                        For Each objEntry As camt_053_001_02.ReportEntry2 In objStatement.NtryCollection
                            If objEntry.CdtDbtInd = camt_053_001_02.CreditDebitCode.CRDT Then
                                curReleveMGC += objEntry.Amt.Value
                                intNbEntryCredit += 1
                            Else
                                intNbEntryDebit += 1
                                curReleveMGD += objEntry.Amt.Value
                            End If
                        Next

                        ' These four checks run in order, and the first mismatch wins. Each
                        ' compares a recomputed count or sum with its summary value only when that
                        ' value was provided.
                        If intNbOperationsADebit <> -1 AndAlso intNbEntryDebit <> intNbOperationsADebit Then
                            strErreur = "Le nombre d'écriture au débit spécifié dans le TransactionsSummary est différent du nombre d'écriture au débit contenu dans ce relevé"
                        End If
                        If strErreur Is Nothing AndAlso curMontantOperationsADebit <> -1 AndAlso curReleveMGD <> curMontantOperationsADebit Then
                            strErreur = "La somme totale des montants des écritures au débit spécifiée dans le TransactionsSummary est différentes de celle du nombre d'écriture au débit contenu dans ce relevé"
                        End If
                        If strErreur Is Nothing AndAlso intNbOperationsACredit <> -1 AndAlso intNbEntryCredit <> intNbOperationsACredit Then
                            strErreur = "Le nombre d'écriture au crédit spécifié dans le TransactionsSummary est différent du nombre d'écriture au crédit contenu dans ce relevé"
                        End If
                        If strErreur Is Nothing AndAlso curMontantOperationsACredit <> -1 AndAlso curReleveMGC <> curMontantOperationsACredit Then
                            strErreur = "La somme totale des montants des écritures au crédit spécifiée dans le TransactionsSummary est différentes de celle du nombre d'écriture au crédit contenu dans ce relevé"
                        End If

                        ' Vérification du solde débutant + Montant totale des opérations = Solde de fin
                        ' (MGC+ / MGD-)
                        If strErreur Is Nothing Then
                            ' Debits subtract and credits add, with exact decimal equality. For
                            ' example, an opening of 1000 with debits of 250 and credits of 100
                            ' requires a closing balance of exactly 850.
                            If (curSoldeDebutDePeriode - curReleveMGD + curReleveMGC) <> curSoldeFinDePeriode Then
                                strErreur = "Le solde de début additionné au montant des opérations est différent du solde de fin"
                            End If
                        End If
                    End If
                End If

                ' Vérification de la coherance des dates
                If strErreur Is Nothing Then
                    ' Equal dates are rejected, as well as an opening date later than the closing
                    ' date.
                    If dteDebut >= dteFin Then
                        strErreur = "La date de début de relevé est supérieure ou égale à la date de fin"
                    End If
                End If

            Next
        Catch ex As Exception
            ' An exception thrown while walking the statements ends validation with its message.
            ' For example, a balance with no amount or no date would throw here.
            Return ex.Message
        End Try

        ' Carries the last message set across all statements, or Nothing when every check passed.
        Return strErreur
    End Function

#End Region

#Region "Téléversement d'un CAMT"

    ''' <summary>
    ''' Supprimer toutes les écritures d'un relevé et le relevé lui-même
    ''' </summary>
    ''' <param name="intIDReleve">Numéro du relevé à supprimer</param>
    ''' <returns>True ou False</returns>
    Public Function ReleveSupprimerInfosReleve(ByVal intIDReleve As Integer) As Boolean
        ' Entries are deleted before the statement they reference. The integer ID is concatenated
        ' directly into the SQL.
        Dim strSQL As String = "DELETE FROM ECRITURE WHERE REL_NUM = " & intIDReleve & ";"
        ' ExecuterRequete returning -1 is treated as failure. If this first delete fails, the
        ' statement row is left untouched.
        If BaseDeDonnees.ExecuterRequete(strSQL, AccesModules.ListeModule.ModuleReleve.BDD(), True, Nothing, True, -1, Nothing) = -1 Then Return False

        strSQL = "DELETE FROM RELEVE WHERE REL_NUM= " & intIDReleve & ";"
        ' If this second delete fails, False is returned even though the entries were already
        ' deleted by the previous step.
        If BaseDeDonnees.ExecuterRequete(strSQL, AccesModules.ListeModule.ModuleReleve.BDD(), True, Nothing, True, -1, Nothing) = -1 Then Return False

        ' True only when both deletes reported a result other than -1.
        Return True
    End Function

#End Region


End Module

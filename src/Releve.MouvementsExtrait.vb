' Loads one line of a fixed-width bank statement extract into the RELEVE and ECRITURE tables, and
' picks the work from the two-character record code at the start of the line. A caller passes the
' lines of a file in order through the same ByRef variables. The 01 record creates a statement and
' sets intIDReleve. Each 04 record inserts a movement and stores its own line and predicted entry
' number, and each following 05 record inserts a row that copies most columns from that stored 04
' line. The 07 record closes the statement and updates the account. Every SQL string is built
' twice, once for the backend SQLHelper.IsBaseSQL reports and once for the other; the two versions
' differ in date rendering and in some flag values.
Imports ADODB.Connection
Imports ADODB.Recordset
Imports System.Text.RegularExpressions
Imports System.Data.SqlClient
Partial Public Module Releve
#Region "Release 2.51"
    ''' <summary>
    ''' Returns True when the line was handled, or when its code is not 01, 04, 05 or 07. Returns
    ''' False as soon as an insert, update or verification read fails. intIDReleve,
    ''' intIDEcritureCourante, intIDEcriture04 and strLigneExtraitEcriture04 carry state from one
    ''' call to the next, so the caller must keep the same variables for a whole file. intTypeReleve
    ''' values 2 and 3 switch several branches below.
    ''' </summary>
    Public Function RelevesIntegrationDesSoldesEtMouvements(ByVal strLigneExtrait As String, ByVal intIDCompte As Integer, ByRef intIDReleve As Integer, ByRef intIDEcritureCourante As Integer, ByRef intIDEcriture04 As Integer, ByRef strLigneExtraitEcriture04 As String, ByVal blnPremierReleveAIntegerPourLeCompte As Boolean, ByVal intNBDeDecimal As Integer, ByVal strNomFichierExtrait As String, Optional ByVal intTypeReleve As Integer = 0) As Boolean
        Dim strSql As String
        Dim adotblTemp As New DataTable
        Dim intRes As Integer

        ' Left$ on a line shorter than two characters returns what is there, so an empty or
        ' one-character line matches no Case and the function returns True without writing
        ' anything.
        Select Case Left$(strLigneExtrait, 2)

            Case "01" 'Integration du solde de début et de la situation financiere (sur la multidevise)
                If IsNumeric(intIDCompte) Then
                    ' When the account number is 0, no statement is created and intIDReleve keeps
                    ' whatever value it had on entry; the reporting step further down still runs.
                    If intIDCompte <> 0 Then

                        'On integre le solde de debut
                        'Modification pour Oracle 
                        If SQLHelper.IsBaseSQL(ListeModule.ModuleReleve.BDD()) Then
                            ' Fields are read at 1-based fixed positions. The date at 35 for 6
                            ' characters is stored as both start and end date until the 07 record
                            ' sets the real end. The amount at 91 for 14 characters is the opening
                            ' balance. The currency is at 17 for 3 characters. REL_SOLDE_FIN
                            ' starts as '0' and is overwritten by the 07 record.
                            strSql = "INSERT INTO RELEVE (DOS_CODE, REL_DATE_DEBUT, REL_SOLDE_DEBUT, REL_DATE_FIN, REL_SOLDE_FIN, REL_DEVISE, REL_TYPE_RELEVE) " &
                                        "VALUES ( '" & intIDCompte & "', " &
                                        SQLFormaterDate(RelevesFormaterDates(Trim$(Mid$(strLigneExtrait, 35, 6)))) & ", " &
                                        TransformerMontant(RelevesControlerMontant(Trim$(Mid$(strLigneExtrait, 91, 14)), intNBDeDecimal), False, 2) & ", " &
                                        SQLFormaterDate(RelevesFormaterDates(Trim$(Mid$(strLigneExtrait, 35, 6)))) & ", " &
                                        "'0', '" &
                                        RelevesFormaterTexte(Trim$(Mid$(strLigneExtrait, 17, 3))) & "', " &
                                        CStr(intTypeReleve) & ");"
                        Else
                            ' Same insert for the other backend; only the date rendering changes,
                            ' through FormaterDate with False instead of SQLFormaterDate, so a new
                            ' column must be added to both strings.
                            strSql = "INSERT INTO RELEVE (DOS_CODE, REL_DATE_DEBUT, REL_SOLDE_DEBUT, REL_DATE_FIN, REL_SOLDE_FIN, REL_DEVISE, REL_TYPE_RELEVE) " &
                                        "VALUES ( '" & intIDCompte & "', " &
                                        FormaterDate(RelevesFormaterDates(Trim$(Mid$(strLigneExtrait, 35, 6))), False) & ", " &
                                        TransformerMontant(RelevesControlerMontant(Trim$(Mid$(strLigneExtrait, 91, 14)), intNBDeDecimal), False, 2) & ", " &
                                        FormaterDate(RelevesFormaterDates(Trim$(Mid$(strLigneExtrait, 35, 6))), False) & ", " &
                                        "'0', '" &
                                        RelevesFormaterTexte(Trim$(Mid$(strLigneExtrait, 17, 3))) & "', " &
                                        CStr(intTypeReleve) & ");"
                        End If
                        ' A result of 0 or -1 from ExecuterRequete is taken as failure; any other
                        ' value lets the new statement number be read back.
                        intRes = ExecuterRequete(strSql, ListeModule.ModuleReleve.BDD(), True, Nothing, True, -1, Nothing)
                        If intRes = 0 Or intRes = -1 Then
                            RelevesIntegrationDesSoldesEtMouvements = False
                            Exit Function
                        End If
                        ' The new statement's number is found by looking up the account, start
                        ' date, opening balance and currency just inserted, not taken from the
                        ' insert itself. It then reaches every later 04, 05 and 07 line of the
                        ' file through the ByRef parameter. The currency passed here is trimmed
                        ' but not run through RelevesFormaterTexte as it was for the insert.
                        intIDReleve = RecupererIdReleve(intIDCompte, RelevesFormaterDates(Trim$(Mid$(strLigneExtrait, 35, 6))),
                                                             TransformerMontant(RelevesControlerMontant(Trim$(Mid$(strLigneExtrait, 91, 14)), intNBDeDecimal), False, 2),
                                                             Trim$(Mid$(strLigneExtrait, 17, 3)))
                        ' A lookup result of 0 means no matching statement was found, so the line
                        ' fails rather than leaving later movements without a statement.
                        If intIDReleve = 0 Then
                            RelevesIntegrationDesSoldesEtMouvements = False
                            Exit Function
                        End If
                    End If 'on evite les comptes integres avec le numero 0 (numero generique)
                End If
                ' Runs for every 01 line when the global flag is set, including account 0 lines
                ' that wrote nothing. In each identifier slice, every character that is not a
                ' letter or digit becomes '0', so ' 1234' becomes '01234'. The three slices (3 for
                ' 5, 12 for 5, 22 for 11) are also joined with a trailing '00' and passed to
                ' GeneralControlerRib, and the raw currency goes last.
                If gblnEditionRapportIntegration Then
                    ReleveRenseignerCodeIntegration(strNomFichierExtrait,
                        System.Text.RegularExpressions.Regex.Replace(Mid(strLigneExtrait, 3, 5), "[^A-Za-z0-9]", "0"),
                        System.Text.RegularExpressions.Regex.Replace(Mid(strLigneExtrait, 3 + 9, 5), "[^A-Za-z0-9]", "0"),
                        System.Text.RegularExpressions.Regex.Replace(Mid(strLigneExtrait, 22, 11), "[^A-Za-z0-9]", "0"),
                         GeneralControlerRib(System.Text.RegularExpressions.Regex.Replace(Mid(strLigneExtrait, 3, 5), "[^A-Za-z0-9]", "0") +
                                        System.Text.RegularExpressions.Regex.Replace(Mid(strLigneExtrait, 3 + 9, 5), "[^A-Za-z0-9]", "0") +
                                        System.Text.RegularExpressions.Regex.Replace(Mid(strLigneExtrait, 22, 11), "[^A-Za-z0-9]", "0") + "00"),
                                        Trim$(Mid$(strLigneExtrait, 17, 3)))

                End If

            Case "04" 'Integration de l original de l ecriture

                If IsNumeric(intIDCompte) Then
                    If intIDCompte <> 0 Then
                        ' Traced case by case. For type 2 the inner And is False, so the Not makes
                        ' the test True. For type 3 the trailing Or makes it True. For any other
                        ' type the test reduces to Not (intIDReleve = 0), so the movement is
                        ' written only once a 01 record has produced a statement. For example,
                        ' type 0 with intIDReleve 0 skips the line and keeps the previous
                        ' intIDEcriture04 and stored line.
                        If (Not ((intIDReleve = 0 Or intTypeReleve = 2 Or intTypeReleve = 3) And intTypeReleve <> 2)) Or (intTypeReleve = 3) Then

                            ' The new entry's number is predicted as one past the current counter
                            ' and written into ECR_NUM_04, so the verification below can find the
                            ' row again. The whole 04 line is kept because the 05 records that
                            ' follow take most of their columns from it. Both assignments happen
                            ' before the insert, so they stay changed even if the insert fails.
                            intIDEcriture04 = intIDEcritureCourante + 1
                            strLigneExtraitEcriture04 = strLigneExtrait

                            ' Types other than 2 and 3 store ECR_PREV as '0' and keep the value
                            ' date as given. Types 2 and 3 store ECR_PREV as '-1' and shift the
                            ' value date through ReleveDecalerDate.
                            If intTypeReleve <> 2 And intTypeReleve <> 3 Then

                                'On integre l 04
                                If SQLHelper.IsBaseSQL(ListeModule.ModuleReleve.BDD()) Then

                                    ' The VALUES list must follow the column list exactly:
                                    ' account, statement, ECR_05 '0' (05 rows get a nonzero value
                                    ' there), predicted number, empty ECR_COMPL, then line slices.
                                    ' These are ECR_MOTIF_REJET 41/2, ECR_CODEOPE 33/2,
                                    ' ECR_OPE_INTERNE 8/4, operation date 35/6, value date 43/6,
                                    ' ECR_LIBELLE 49/31, ECR_NUMPIECE 82/7, ECR_EXO 89/1, ECR_REF
                                    ' 105/16 and the amount 91/14.
                                    strSql = "INSERT INTO ECRITURE (DOS_CODE, REL_NUM, ECR_05, ECR_NUM_04, ECR_COMPL, ECR_MOTIF_REJET, ECR_CODEOPE, ECR_PREV, ECR_OPE_INTERNE, " &
                                               "ECR_DATEOPE, ECR_DATEVAL, ECR_LIBELLE, ECR_NUMPIECE, ECR_EXO, ECR_REF, ECR_MONTANT_TRANSMIS, ECR_DEVISE_TRANSMISE, ECR_DMO, ECR_MONTANT_ORIGINE) " &
                                                "VALUES ( '" & intIDCompte & "', '" &
                                                    intIDReleve & "', '0', '" &
                                                    intIDEcriture04 & "', '', '" &
                                                    RelevesFormaterTexte(Trim$(Mid$(strLigneExtrait, 41, 2))) & "', '" &
                                                    RelevesFormaterTexte(Trim$(Mid$(strLigneExtrait, 33, 2))) & "', '0', '" &
                                                    RelevesFormaterTexte(Trim$(Mid$(strLigneExtrait, 8, 4))) & "', " &
                                                    SQLFormaterDate(RelevesFormaterDates(Trim$(Mid$(strLigneExtrait, 35, 6)))) & ", " &
                                                    SQLFormaterDate(RelevesFormaterDates(Trim$(Mid$(strLigneExtrait, 43, 6)))) & ", '" &
                                                    RelevesFormaterTexte(Trim$(Mid$(strLigneExtrait, 49, 31))) & "', '" &
                                                    RelevesFormaterTexte(Trim$(Mid$(strLigneExtrait, 82, 7))) & "', '" &
                                                    RelevesFormaterTexte(Trim$(Mid$(strLigneExtrait, 89, 1))) & "', '" &
                                                    RelevesFormaterTexte(Trim$(Mid$(strLigneExtrait, 105, 16))) & "', " &
                                                    TransformerMontant(RelevesControlerMontant(Trim$(Mid$(strLigneExtrait, 91, 14)), intNBDeDecimal), False, 2) & ", " &
                                                            "'', '', NULL);"
                                Else
                                    ' Identical to the insert above except that dates go through
                                    ' FormaterDate with False.
                                    strSql = "INSERT INTO ECRITURE (DOS_CODE, REL_NUM, ECR_05, ECR_NUM_04, ECR_COMPL, ECR_MOTIF_REJET, ECR_CODEOPE, ECR_PREV, ECR_OPE_INTERNE, " &
                                               "ECR_DATEOPE, ECR_DATEVAL, ECR_LIBELLE, ECR_NUMPIECE, ECR_EXO, ECR_REF, ECR_MONTANT_TRANSMIS, ECR_DEVISE_TRANSMISE, ECR_DMO, ECR_MONTANT_ORIGINE) " &
                                                "VALUES ( '" & intIDCompte & "', '" &
                                                    intIDReleve & "', '0', '" &
                                                    intIDEcriture04 & "', '', '" &
                                                    RelevesFormaterTexte(Trim$(Mid$(strLigneExtrait, 41, 2))) & "', '" &
                                                    RelevesFormaterTexte(Trim$(Mid$(strLigneExtrait, 33, 2))) & "', '0', '" &
                                                    RelevesFormaterTexte(Trim$(Mid$(strLigneExtrait, 8, 4))) & "', " &
                                                    FormaterDate(RelevesFormaterDates(Trim$(Mid$(strLigneExtrait, 35, 6))), False) & ", " &
                                                    FormaterDate(RelevesFormaterDates(Trim$(Mid$(strLigneExtrait, 43, 6))), False) & ", '" &
                                                    RelevesFormaterTexte(Trim$(Mid$(strLigneExtrait, 49, 31))) & "', '" &
                                                    RelevesFormaterTexte(Trim$(Mid$(strLigneExtrait, 82, 7))) & "', '" &
                                                    RelevesFormaterTexte(Trim$(Mid$(strLigneExtrait, 89, 1))) & "', '" &
                                                    RelevesFormaterTexte(Trim$(Mid$(strLigneExtrait, 105, 16))) & "', " &
                                                    TransformerMontant(RelevesControlerMontant(Trim$(Mid$(strLigneExtrait, 91, 14)), intNBDeDecimal), False, 2) & ", " &
                                                            "'', '', NULL);"
                                End If
                            Else

                                'On integre l 04
                                If SQLHelper.IsBaseSQL(ListeModule.ModuleReleve.BDD()) Then

                                    ' ECR_PREV is '-1' here instead of '0'. The value date is
                                    ' passed through ReleveDecalerDate with the operation code and
                                    ' account before formatting, so the stored date may differ
                                    ' from the one in the file.
                                    strSql = "INSERT INTO ECRITURE (DOS_CODE, REL_NUM, ECR_05, ECR_NUM_04, ECR_COMPL, ECR_MOTIF_REJET, ECR_CODEOPE, ECR_PREV, ECR_OPE_INTERNE, " &
                                               "ECR_DATEOPE, ECR_DATEVAL, ECR_LIBELLE, ECR_NUMPIECE, ECR_EXO, ECR_REF, ECR_MONTANT_TRANSMIS, ECR_DEVISE_TRANSMISE, ECR_DMO, ECR_MONTANT_ORIGINE) " &
                                                "VALUES ( '" & intIDCompte & "', '" &
                                                    intIDReleve & "', '0', '" &
                                                    intIDEcriture04 & "', '', '" &
                                                    RelevesFormaterTexte(Trim$(Mid$(strLigneExtrait, 41, 2))) & "', '" &
                                                    RelevesFormaterTexte(Trim$(Mid$(strLigneExtrait, 33, 2))) & "', '-1', '" &
                                                    RelevesFormaterTexte(Trim$(Mid$(strLigneExtrait, 8, 4))) & "', " &
                                                    SQLFormaterDate(RelevesFormaterDates(Trim$(Mid$(strLigneExtrait, 35, 6)))) & ", " &
                                                    SQLFormaterDate(ReleveDecalerDate(RelevesFormaterDates(Trim$(Mid$(strLigneExtrait, 43, 6))), Trim$(Mid$(strLigneExtrait, 33, 2)), intIDCompte)) & ", '" &
                                                    RelevesFormaterTexte(Trim$(Mid$(strLigneExtrait, 49, 31))) & "', '" &
                                                    RelevesFormaterTexte(Trim$(Mid$(strLigneExtrait, 82, 7))) & "', '" &
                                                    RelevesFormaterTexte(Trim$(Mid$(strLigneExtrait, 89, 1))) & "', '" &
                                                    RelevesFormaterTexte(Trim$(Mid$(strLigneExtrait, 105, 16))) & "', " &
                                                    TransformerMontant(RelevesControlerMontant(Trim$(Mid$(strLigneExtrait, 91, 14)), intNBDeDecimal), False, 2) & ", " &
                                                            "'', '', NULL);"

                                Else
                                    ' Same shifted value date and ECR_PREV '-1' as the branch
                                    ' above, with dates rendered by FormaterDate with False.
                                    strSql = "INSERT INTO ECRITURE (DOS_CODE, REL_NUM, ECR_05, ECR_NUM_04, ECR_COMPL, ECR_MOTIF_REJET, ECR_CODEOPE, ECR_PREV, ECR_OPE_INTERNE, " &
                                               "ECR_DATEOPE, ECR_DATEVAL, ECR_LIBELLE, ECR_NUMPIECE, ECR_EXO, ECR_REF, ECR_MONTANT_TRANSMIS, ECR_DEVISE_TRANSMISE, ECR_DMO, ECR_MONTANT_ORIGINE) " &
                                                "VALUES ( '" & intIDCompte & "', '" &
                                                    intIDReleve & "', '0', '" &
                                                    intIDEcriture04 & "', '', '" &
                                                    RelevesFormaterTexte(Trim$(Mid$(strLigneExtrait, 41, 2))) & "', '" &
                                                    RelevesFormaterTexte(Trim$(Mid$(strLigneExtrait, 33, 2))) & "', '-1', '" &
                                                    RelevesFormaterTexte(Trim$(Mid$(strLigneExtrait, 8, 4))) & "', " &
                                                    FormaterDate(RelevesFormaterDates(Trim$(Mid$(strLigneExtrait, 35, 6))), False) & ", " &
                                                    FormaterDate(ReleveDecalerDate(RelevesFormaterDates(Trim$(Mid$(strLigneExtrait, 43, 6))), Trim$(Mid$(strLigneExtrait, 33, 2)), intIDCompte), False) & ", '" &
                                                    RelevesFormaterTexte(Trim$(Mid$(strLigneExtrait, 49, 31))) & "', '" &
                                                    RelevesFormaterTexte(Trim$(Mid$(strLigneExtrait, 82, 7))) & "', '" &
                                                    RelevesFormaterTexte(Trim$(Mid$(strLigneExtrait, 89, 1))) & "', '" &
                                                    RelevesFormaterTexte(Trim$(Mid$(strLigneExtrait, 105, 16))) & "', " &
                                                    TransformerMontant(RelevesControlerMontant(Trim$(Mid$(strLigneExtrait, 91, 14)), intNBDeDecimal), False, 2) & ", " &
                                                            "'', '', NULL);"
                                End If
                            End If

                            ' On failure, intIDEcritureCourante has not moved, but intIDEcriture04
                            ' and the stored 04 line already hold this line's values.
                            intRes = ExecuterRequete(strSql, ListeModule.ModuleReleve.BDD(), True, Nothing, True, -1, Nothing)
                            If intRes = 0 Or intRes = -1 Then
                                RelevesIntegrationDesSoldesEtMouvements = False
                                Exit Function
                            End If

                            'VERIFICATION 
                            'Permet de gérer un problème qui apparaissait avec mysql,
                            'ECR_NUM_04 n'etait pas remplie alors que ECR_NUM était integre dans l'enregistrement.
                            strSql = "SELECT ECRITURE.ECR_NUM, ECRITURE.ECR_NUM_04 FROM ECRITURE WHERE ECRITURE.ECR_NUM_04=" & intIDEcriture04 & ";"
                            ' The row is found by its predicted ECR_NUM_04 rather than by ECR_NUM,
                            ' because the number the database assigned to ECR_NUM may not equal
                            ' the prediction.
                            adotblTemp = RecupererDonneesBase(strSql, ListeModule.ModuleReleve.BDD(), True, Nothing, -1, Nothing, Nothing)
                            If adotblTemp Is Nothing Then
                                RelevesIntegrationDesSoldesEtMouvements = False
                                Exit Function
                            Else
                                ' Exactly one match is required; no match, or several rows sharing
                                ' that ECR_NUM_04, cannot be resolved and fails the line.
                                ' DirectCast below needs both columns to come back boxed as
                                ' Integer; any other numeric type would throw
                                ' InvalidCastException.
                                If adotblTemp.Rows.Count = 1 Then
                                    'Cas ou ECR_NUM et ECR_NUM_04 sont differents
                                    If DirectCast(adotblTemp.Rows(0).Item("ECR_NUM"), Integer) <> DirectCast(adotblTemp.Rows(0).Item("ECR_NUM_04"), Integer) Then
                                        ' When the assigned number differs from the prediction,
                                        ' ECR_NUM_04 is rewritten to the real ECR_NUM and both
                                        ' counters are set to it. The next prediction is then the
                                        ' real number plus one, and later 05 rows point at the
                                        ' real entry. For example, counter 41 predicts 42 but the
                                        ' row gets 57; ECR_NUM_04, intIDEcriture04 and
                                        ' intIDEcritureCourante all become 57, and the next 04
                                        ' predicts 58. Here only a result of 0 is treated as
                                        ' failure.
                                        strSql = "UPDATE ECRITURE SET ECR_NUM_04='" & adotblTemp.Rows(0).Item("ECR_NUM").ToString & "' WHERE ECRITURE.ECR_NUM=" & adotblTemp.Rows(0).Item("ECR_NUM").ToString & ";"
                                        If ExecuterRequete(strSql, ListeModule.ModuleReleve.BDD(), True, Nothing, True, -1, Nothing) = 0 Then
                                            RelevesIntegrationDesSoldesEtMouvements = False
                                            Exit Function
                                        End If
                                        intIDEcriture04 = CInt(adotblTemp.Rows(0).Item("ECR_NUM"))
                                        intIDEcritureCourante = adotblTemp.Rows(0).Item("ECR_NUM")
                                    Else
                                        ' The prediction was right, so the counter simply moves on
                                        ' to the new number.
                                        intIDEcritureCourante += 1
                                    End If
                                Else
                                    'Situation improbable c'est un echec !
                                    RelevesIntegrationDesSoldesEtMouvements = False
                                    Exit Function
                                End If
                            End If
                            'FIN VERIFICATION
                        End If
                    End If
                End If

            Case "05" 'Integration de l ecriture

                ' For 05 rows the ECR_05 column takes this backend-dependent value, '1' on the
                ' backend IsBaseSQL reports and '-1' otherwise, unlike the '0' written for 04
                ' rows.
                Dim strECR_PREV As String
                'Modification Oracle avec le changement des numero d'ecriture. 
                'les informations des 04 sont contenues dans les 05
                If SQLHelper.IsBaseSQL(ListeModule.ModuleReleve.BDD()) Then
                    strECR_PREV = "1"
                Else
                    strECR_PREV = "-1"
                End If

                ' Unlike 04, this insert checks neither the account number nor intIDReleve, so it
                ' always writes a row. That row is tied to the last statement and the last 04
                ' number carried in the ByRef parameters; a 05 arriving before any 04 uses
                ' whatever those parameters held on entry.
                If intTypeReleve <> 2 And intTypeReleve <> 3 Then

                    'On integre le 05
                    If SQLHelper.IsBaseSQL(ListeModule.ModuleReleve.BDD()) Then
                        ' Only four values come from the 05 line: ECR_COMPL (49 for 70), the
                        ' operation code (33/2), the operation date (35/6) and ECR_05_CODE (46/3).
                        ' ECR_05_CODE is checked by ReleveControlerECR_05_CODE and inserted
                        ' without quotes, so that function's result must already be a valid SQL
                        ' literal. Every other column, including the amount, is copied from the
                        ' stored 04 line.
                        strSql = "INSERT INTO ECRITURE (DOS_CODE, REL_NUM, ECR_05, ECR_NUM_04, ECR_COMPL, ECR_MOTIF_REJET, ECR_CODEOPE, ECR_OPE_INTERNE, " &
                                   "ECR_DATEOPE, ECR_DATEVAL, ECR_LIBELLE, ECR_NUMPIECE, ECR_EXO, ECR_REF, ECR_MONTANT_TRANSMIS, ECR_DEVISE_TRANSMISE, ECR_DMO, ECR_MONTANT_ORIGINE, ECR_05_CODE) " &
                                    "VALUES ( '" & intIDCompte & "', '" &
                                        intIDReleve & "', " & strECR_PREV & ", '" &
                                        intIDEcriture04 & "', '" &
                                        RelevesFormaterTexte(Trim$(Mid$(strLigneExtrait, 49, 70))) & "', '" &
                                        RelevesFormaterTexte(Trim$(Mid$(strLigneExtraitEcriture04, 41, 2))) & "', '" &
                                        RelevesFormaterTexte(Trim$(Mid$(strLigneExtrait, 33, 2))) & "', '" &
                                        RelevesFormaterTexte(Trim$(Mid$(strLigneExtraitEcriture04, 8, 4))) & "', " &
                                        SQLFormaterDate(RelevesFormaterDates(Trim$(Mid$(strLigneExtrait, 35, 6)))) & ", " &
                                        SQLFormaterDate(RelevesFormaterDates(Trim$(Mid$(strLigneExtraitEcriture04, 43, 6)))) & ", '" &
                                        RelevesFormaterTexte(Trim$(Mid$(strLigneExtraitEcriture04, 49, 31))) & "', '" &
                                        RelevesFormaterTexte(Trim$(Mid$(strLigneExtraitEcriture04, 82, 7))) & "', '" &
                                        RelevesFormaterTexte(Trim$(Mid$(strLigneExtraitEcriture04, 89, 1))) & "', '" &
                                        RelevesFormaterTexte(Trim$(Mid$(strLigneExtraitEcriture04, 105, 16))) & "', " &
                                        TransformerMontant(RelevesControlerMontant(Trim$(Mid$(strLigneExtraitEcriture04, 91, 14)), intNBDeDecimal), False, 2) & ", '', '', NULL, " &
                                        ReleveControlerECR_05_CODE(Trim$(Mid$(strLigneExtrait, 46, 3))) & ");"

                    Else
                        ' Same column mapping as above, with dates rendered by FormaterDate with
                        ' False.
                        strSql = "INSERT INTO ECRITURE (DOS_CODE, REL_NUM, ECR_05, ECR_NUM_04, ECR_COMPL, ECR_MOTIF_REJET, ECR_CODEOPE, ECR_OPE_INTERNE, " &
                                "ECR_DATEOPE, ECR_DATEVAL, ECR_LIBELLE, ECR_NUMPIECE, ECR_EXO, ECR_REF, ECR_MONTANT_TRANSMIS, ECR_DEVISE_TRANSMISE, ECR_DMO, ECR_MONTANT_ORIGINE, ECR_05_CODE) " &
                                 "VALUES ( '" & intIDCompte & "', '" &
                                     intIDReleve & "', " & strECR_PREV & ", '" &
                                     intIDEcriture04 & "', '" &
                                     RelevesFormaterTexte(Trim$(Mid$(strLigneExtrait, 49, 70))) & "', '" &
                                     RelevesFormaterTexte(Trim$(Mid$(strLigneExtraitEcriture04, 41, 2))) & "', '" &
                                     RelevesFormaterTexte(Trim$(Mid$(strLigneExtrait, 33, 2))) & "', '" &
                                     RelevesFormaterTexte(Trim$(Mid$(strLigneExtraitEcriture04, 8, 4))) & "', " &
                                     FormaterDate(RelevesFormaterDates(Trim$(Mid$(strLigneExtrait, 35, 6))), False) & ", " &
                                     FormaterDate(RelevesFormaterDates(Trim$(Mid$(strLigneExtraitEcriture04, 43, 6))), False) & ", '" &
                                     RelevesFormaterTexte(Trim$(Mid$(strLigneExtraitEcriture04, 49, 31))) & "', '" &
                                     RelevesFormaterTexte(Trim$(Mid$(strLigneExtraitEcriture04, 82, 7))) & "', '" &
                                     RelevesFormaterTexte(Trim$(Mid$(strLigneExtraitEcriture04, 89, 1))) & "', '" &
                                     RelevesFormaterTexte(Trim$(Mid$(strLigneExtraitEcriture04, 105, 16))) & "', " &
                                     TransformerMontant(RelevesControlerMontant(Trim$(Mid$(strLigneExtraitEcriture04, 91, 14)), intNBDeDecimal), False, 2) & ", '', '', NULL, " &
                                     ReleveControlerECR_05_CODE(Trim$(Mid$(strLigneExtrait, 46, 3))) & ");"
                    End If

                Else

                    'On integre le 05
                    If SQLHelper.IsBaseSQL(ListeModule.ModuleReleve.BDD()) Then
                        ' Types 2 and 3 add ECR_PREV with '-1' right after ECR_05. The column list
                        ' and the VALUES list both gain that entry, so they must change together.
                        strSql = "INSERT INTO ECRITURE (DOS_CODE, REL_NUM, ECR_05, ECR_PREV, ECR_NUM_04, ECR_COMPL, ECR_MOTIF_REJET, ECR_CODEOPE, ECR_OPE_INTERNE, " &
                                   "ECR_DATEOPE, ECR_DATEVAL, ECR_LIBELLE, ECR_NUMPIECE, ECR_EXO, ECR_REF, ECR_MONTANT_TRANSMIS, ECR_DEVISE_TRANSMISE, ECR_DMO, ECR_MONTANT_ORIGINE, ECR_05_CODE) " &
                                    "VALUES ( '" & intIDCompte & "', '" &
                                        intIDReleve & "', " & strECR_PREV & ", '-1', '" &
                                        intIDEcriture04 & "', '" &
                                        RelevesFormaterTexte(Trim$(Mid$(strLigneExtrait, 49, 70))) & "', '" &
                                        RelevesFormaterTexte(Trim$(Mid$(strLigneExtraitEcriture04, 41, 2))) & "', '" &
                                        RelevesFormaterTexte(Trim$(Mid$(strLigneExtrait, 33, 2))) & "', '" &
                                        RelevesFormaterTexte(Trim$(Mid$(strLigneExtraitEcriture04, 8, 4))) & "', " &
                                        SQLFormaterDate(RelevesFormaterDates(Trim$(Mid$(strLigneExtrait, 35, 6)))) & ", " &
                                        SQLFormaterDate(RelevesFormaterDates(Trim$(Mid$(strLigneExtraitEcriture04, 43, 6)))) & ", '" &
                                        RelevesFormaterTexte(Trim$(Mid$(strLigneExtraitEcriture04, 49, 31))) & "', '" &
                                        RelevesFormaterTexte(Trim$(Mid$(strLigneExtraitEcriture04, 82, 7))) & "', '" &
                                        RelevesFormaterTexte(Trim$(Mid$(strLigneExtraitEcriture04, 89, 1))) & "', '" &
                                        RelevesFormaterTexte(Trim$(Mid$(strLigneExtraitEcriture04, 105, 16))) & "', " &
                                        TransformerMontant(RelevesControlerMontant(Trim$(Mid$(strLigneExtraitEcriture04, 91, 14)), intNBDeDecimal), False, 2) & ", '', '', NULL, " &
                                        ReleveControlerECR_05_CODE(Trim$(Mid$(strLigneExtrait, 46, 3))) & ");"
                    Else
                        ' Same extra ECR_PREV '-1' entry, with dates rendered by FormaterDate with
                        ' False.
                        strSql = "INSERT INTO ECRITURE (DOS_CODE, REL_NUM, ECR_05, ECR_PREV, ECR_NUM_04, ECR_COMPL, ECR_MOTIF_REJET, ECR_CODEOPE, ECR_OPE_INTERNE, " &
                                    "ECR_DATEOPE, ECR_DATEVAL, ECR_LIBELLE, ECR_NUMPIECE, ECR_EXO, ECR_REF, ECR_MONTANT_TRANSMIS, ECR_DEVISE_TRANSMISE, ECR_DMO, ECR_MONTANT_ORIGINE, ECR_05_CODE) " &
                                     "VALUES ( '" & intIDCompte & "', '" &
                                         intIDReleve & "', " & strECR_PREV & ", '-1', '" &
                                         intIDEcriture04 & "', '" &
                                         RelevesFormaterTexte(Trim$(Mid$(strLigneExtrait, 49, 70))) & "', '" &
                                         RelevesFormaterTexte(Trim$(Mid$(strLigneExtraitEcriture04, 41, 2))) & "', '" &
                                         RelevesFormaterTexte(Trim$(Mid$(strLigneExtrait, 33, 2))) & "', '" &
                                         RelevesFormaterTexte(Trim$(Mid$(strLigneExtraitEcriture04, 8, 4))) & "', " &
                                         FormaterDate(RelevesFormaterDates(Trim$(Mid$(strLigneExtrait, 35, 6))), False) & ", " &
                                         FormaterDate(RelevesFormaterDates(Trim$(Mid$(strLigneExtraitEcriture04, 43, 6))), False) & ", '" &
                                         RelevesFormaterTexte(Trim$(Mid$(strLigneExtraitEcriture04, 49, 31))) & "', '" &
                                         RelevesFormaterTexte(Trim$(Mid$(strLigneExtraitEcriture04, 82, 7))) & "', '" &
                                         RelevesFormaterTexte(Trim$(Mid$(strLigneExtraitEcriture04, 89, 1))) & "', '" &
                                         RelevesFormaterTexte(Trim$(Mid$(strLigneExtraitEcriture04, 105, 16))) & "', " &
                                         TransformerMontant(RelevesControlerMontant(Trim$(Mid$(strLigneExtraitEcriture04, 91, 14)), intNBDeDecimal), False, 2) & ", '', '', NULL, " &
                                          ReleveControlerECR_05_CODE(Trim$(Mid$(strLigneExtrait, 46, 3))) & ");"
                    End If

                End If

                ' On success the counter moves up by one on the assumption that the 05 row took
                ' the next number; 05 rows get no read-back check like 04 rows do.
                intRes = ExecuterRequete(strSql, ListeModule.ModuleReleve.BDD(), True, Nothing, True, -1, Nothing)
                If intRes = 0 Or intRes = -1 Then
                    RelevesIntegrationDesSoldesEtMouvements = False
                    Exit Function
                Else
                    intIDEcritureCourante += 1
                End If

            Case "07" 'Integration du solde de fin et de la situation financiere (sur la multidevise)

                ' Types other than 2 and 3 write the closing date and balance straight from the
                ' line. Types 2 and 3 leave RELEVE alone and hand the balance work to
                ' ReleveActiverCalculSoldes.
                If intTypeReleve <> 2 And intTypeReleve <> 3 Then

                    If SQLHelper.IsBaseSQL(ListeModule.ModuleReleve.BDD()) Then
                        ' The statement selected by intIDReleve, set by the 01 line, gets the 07
                        ' date (35/6) as its end date and the 07 amount (91/14) as its closing
                        ' balance. These replace the provisional end date and the '0' balance.
                        strSql = "UPDATE RELEVE SET REL_DATE_FIN=" & SQLFormaterDate(RelevesFormaterDates(Trim$(Mid$(strLigneExtrait, 35, 6)))) &
                                ", REL_SOLDE_FIN=" & TransformerMontant(RelevesControlerMontant(Trim$(Mid$(strLigneExtrait, 91, 14)), intNBDeDecimal), False, 2) &
                                " WHERE REL_NUM=" & intIDReleve & ";"
                        intRes = ExecuterRequete(strSql, ListeModule.ModuleReleve.BDD(), True, Nothing, True, -1, Nothing)
                        If intRes = 0 Or intRes = -1 Then
                            RelevesIntegrationDesSoldesEtMouvements = False
                            Exit Function
                        End If

                        ' The account record receives the same date and amount as its
                        ' last-statement values, and DOS_NUM_DERN_RLV points at this statement.
                        strSql = "UPDATE DOMICILIATION_SOCIETE SET "
                        strSql = strSql & "DOS_DATE_DERN_RLV=" & SQLFormaterDate(RelevesFormaterDates(Trim$(Mid$(strLigneExtrait, 35, 6)))) & ", "
                        strSql = strSql & "DOS_SOLDE_DERN_RLV=" & TransformerMontant(RelevesControlerMontant(Trim$(Mid$(strLigneExtrait, 91, 14)), intNBDeDecimal), False, 2) & ", "

                        'Dans le cas d'un relevé individuel, on integre le numero du premier releve.
                        If blnPremierReleveAIntegerPourLeCompte = True Then
                            ' Without the flag, the stored first-statement number is left as it
                            ' was.
                            strSql = strSql & "DOS_NUM_PREM_RLV='" & intIDReleve & "', "
                        End If

                        ' DOS_GEN_SOLDE is written as '1' here and as '-1' in the other backend
                        ' branch.
                        strSql = strSql & "DOS_GEN_SOLDE='1', "
                        strSql = strSql & "DOS_NUM_DERN_RLV='" & intIDReleve & "' "
                        ' Every SET clause above ends with ', ' and DOS_NUM_DERN_RLV comes last
                        ' without one, so any new clause must go before it.
                        strSql = strSql & "WHERE DOS_CODE=" & intIDCompte & ";"

                    Else
                        ' Same two updates for the other backend, with dates rendered by
                        ' FormaterDate with False.
                        strSql = "UPDATE RELEVE SET REL_DATE_FIN=" & FormaterDate(RelevesFormaterDates(Trim$(Mid$(strLigneExtrait, 35, 6))), False) &
                                                  ", REL_SOLDE_FIN=" & TransformerMontant(RelevesControlerMontant(Trim$(Mid$(strLigneExtrait, 91, 14)), intNBDeDecimal), False, 2) &
                                                  " WHERE REL_NUM=" & intIDReleve & ";"
                        intRes = ExecuterRequete(strSql, ListeModule.ModuleReleve.BDD(), True, Nothing, True, -1, Nothing)
                        If intRes = 0 Or intRes = -1 Then
                            RelevesIntegrationDesSoldesEtMouvements = False
                            Exit Function
                        End If

                        strSql = "UPDATE DOMICILIATION_SOCIETE SET "
                        strSql = strSql & "DOS_DATE_DERN_RLV=" & FormaterDate(RelevesFormaterDates(Trim$(Mid$(strLigneExtrait, 35, 6))), False) & ", "
                        strSql = strSql & "DOS_SOLDE_DERN_RLV=" & TransformerMontant(RelevesControlerMontant(Trim$(Mid$(strLigneExtrait, 91, 14)), intNBDeDecimal), False, 2) & ", "

                        'Dans le cas d'un relevé individuel, on integre le numero du premier releve.
                        If blnPremierReleveAIntegerPourLeCompte = True Then
                            strSql = strSql & "DOS_NUM_PREM_RLV='" & intIDReleve & "', "
                        End If

                        strSql = strSql & "DOS_GEN_SOLDE='-1', "
                        strSql = strSql & "DOS_NUM_DERN_RLV='" & intIDReleve & "' "
                        strSql = strSql & "WHERE DOS_CODE=" & intIDCompte & ";"
                    End If
                    ' This update runs against the ModuleSociete database, not the ModuleReleve
                    ' one. RELEVE may already hold the closing values when this update fails and
                    ' the function returns False.
                    intRes = ExecuterRequete(strSql, ListeModule.ModuleSociete.BDD(), True, Nothing, True, -1, Nothing)
                    If intRes = 0 Or intRes = -1 Then
                        RelevesIntegrationDesSoldesEtMouvements = False
                        Exit Function
                    End If

                Else

                    'Algorithme de calcul classique
                    ReleveActiverCalculSoldes(intIDCompte)

                End If

        End Select

        ' Reached after any handled record, and for record codes that no Case matches.
        RelevesIntegrationDesSoldesEtMouvements = True

    End Function
#End Region

End Module

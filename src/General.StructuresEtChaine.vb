' Groups helpers for timing logs, for a pipe-separated settings string, for French IBANs and for
' archiving statement files. ResultatLog formats measured durations into one semicolon-separated
' line, averaging its lists and the per-phone LogSmartphone records. Chaine mirrors a
' "key=value|key=value" string into a Hashtable. Every change goes through
' CorrelationChaineTableau, which then calls MajTableSQL to rewrite the single-row table named by
' the instance, unless database interaction was turned off. ArchiverReleve reads its folder and
' naming options from BPEuro.ini, moves the file with DeplacerReleve, which updates the path
' ByRef, and then renames it to .BAK in its new folder.
Partial Public Module General

#Region "Structures"

    ''' <summary>
    ''' Holds the durations measured for one run: single steps as TimeSpan, repeated steps as lists,
    ''' and per-phone detail as LogSmartphone records. ToString reduces all of it to one line.
    ''' </summary>
    Public Structure ResultatLog
        Public tempsSynchronisationSem As TimeSpan
        ''' <summary>
        ''' One entry per association. ToString prints their average, not each value.
        ''' </summary>
        Public tempsAssociationSmartphone As List(Of TimeSpan)
        Public tempsRecuperationFluxEtAction As TimeSpan
        Public tempsEnvoiFlux As List(Of TimeSpan)
        Public tempsReceptionDateSynchro As TimeSpan
        Public tempsEnvoiReleve As TimeSpan
        ''' <summary>
        ''' Per-phone measurements. ToString averages them over the number of phones into four
        ''' fields.
        ''' </summary>
        Public smartphones As List(Of LogSmartphone)
        Public tempsDeleteOTA As TimeSpan

        ''' <summary>
        ''' The output is eleven semicolon-separated whole-millisecond fields, in this order:
        ''' tempsSynchronisationSem, average association, flux retrieval, average flux send, sync
        ''' date reception, statement send, four smartphone averages, then the total. A list that is
        ''' Nothing or empty yields 0 for its fields.
        ''' </summary>
        Public Overrides Function ToString() As String
            Dim lstr As New Text.StringBuilder
            ' CInt on a Double rounds halves to even and raises OverflowException past the Int32
            ' range, which is roughly 24.8 days in milliseconds.
            lstr.Append(CInt(tempsSynchronisationSem.TotalMilliseconds))
            lstr.Append(";")

            Dim tempsTotal As Double = 0
            ' Checking for Nothing and for an empty list avoids a division by zero. Either case
            ' prints 0 and leaves tempsTotal at 0 for the final total.
            If Not (tempsAssociationSmartphone Is Nothing) AndAlso tempsAssociationSmartphone.Count > 0 Then
                For Each temp As TimeSpan In tempsAssociationSmartphone
                    ' Each entry is rounded to whole milliseconds before summing. For example,
                    ' 100.4, 200.6 and 301 ms add as 100 + 201 + 301 = 602.
                    tempsTotal += CInt(temp.TotalMilliseconds)
                Next
                lstr.Append(CInt(tempsTotal / tempsAssociationSmartphone.Count))
                ' tempsTotal keeps the unrounded average, 602 / 3 = 200.67 in the example, so the
                ' final total is computed from it rather than from the printed 201.
                tempsTotal /= tempsAssociationSmartphone.Count
                lstr.Append(";")
            Else
                lstr.Append(0)
                lstr.Append(";")
            End If

            lstr.Append(CInt(tempsRecuperationFluxEtAction.TotalMilliseconds))
            lstr.Append(";")

            Dim tempsTotalEnvoiFlux As Double = 0
            ' Same Nothing-or-empty guard as above. tempsTotalEnvoiFlux stays 0 when there is
            ' nothing to average.
            If Not (tempsEnvoiFlux Is Nothing) AndAlso tempsEnvoiFlux.Count > 0 Then
                For Each temp As TimeSpan In tempsEnvoiFlux
                    tempsTotalEnvoiFlux += CInt(temp.TotalMilliseconds)
                Next
                lstr.Append(CInt(tempsTotalEnvoiFlux / tempsEnvoiFlux.Count))
                ' Keeps the unrounded average for the total field, as done for the association
                ' times.
                tempsTotalEnvoiFlux /= tempsEnvoiFlux.Count
                lstr.Append(";")
            Else
                lstr.Append(0)
                lstr.Append(";")
            End If

            lstr.Append(CInt(tempsReceptionDateSynchro.TotalMilliseconds))
            lstr.Append(";")

            lstr.Append(CInt(tempsEnvoiReleve.TotalMilliseconds))
            lstr.Append(";")

            ' Decimal accumulators keep the per-phone sums and their division by the phone count
            ' exact until the final Convert.ToInt32.
            Dim tempsReceptionListeFlux As Decimal = 0
            Dim tempsReceptionFlux As Decimal = 0
            Dim tempsReceptionReleve As Decimal = 0
            Dim tempsActionFlux As Decimal = 0

            If Not (smartphones Is Nothing) AndAlso smartphones.Count > 0 Then
                For Each smartphone As LogSmartphone In General.log.smartphones
                    tempsReceptionListeFlux += CInt(smartphone.tempsReceptionListeFlux.TotalMilliseconds)
                    If Not (smartphone.tempsReceptionFlux Is Nothing) AndAlso smartphone.tempsReceptionFlux.Count > 0 Then
                        Dim tempsReception As Decimal = 0
                        For Each temp As TimeSpan In smartphone.tempsReceptionFlux
                            tempsReception += CInt(temp.TotalMilliseconds)
                        Next
                        ' Each phone contributes its own rounded average. For a phone with 10 and
                        ' 11 ms, the average is 10.5 and CInt on a Decimal rounds half to even,
                        ' giving 10.
                        tempsReceptionFlux += CInt(tempsReception / smartphone.tempsReceptionFlux.Count)
                    End If

                    tempsReceptionReleve += CInt(smartphone.tempsReceptionReleve.TotalMilliseconds)
                    tempsActionFlux += CInt(smartphone.tempsActionFlux.TotalMilliseconds)
                Next
                ' Convert.ToInt32 on a Decimal rounds halves to even. The four averages are
                ' divided by the number of smartphones, including phones whose tempsReceptionFlux
                ' is Nothing or empty and so added nothing to the flux sum.
                lstr.Append(Convert.ToInt32(tempsReceptionListeFlux / smartphones.Count) & ";" & Convert.ToInt32(tempsReceptionFlux / smartphones.Count) & ";" & Convert.ToInt32(tempsReceptionReleve / smartphones.Count) & ";" & Convert.ToInt32(tempsActionFlux / smartphones.Count))
                ' The four sums become unrounded averages here so that the last field can add them
                ' without the per-field rounding.
                tempsReceptionListeFlux /= smartphones.Count
                tempsReceptionFlux /= smartphones.Count
                tempsReceptionReleve /= smartphones.Count
                tempsActionFlux /= smartphones.Count
            Else
                ' Four zeros keep the field count at eleven when there are no phones.
                lstr.Append("0;0;0;0")
            End If

            ' The total adds unrounded averages and single durations, then rounds once. It can
            ' therefore differ from the sum of the printed fields: averages of 200.5 and 100.5
            ' print as 200 and 100, but their total is 301.
            lstr.Append(";" & CInt(tempsTotal + tempsTotalEnvoiFlux + tempsEnvoiReleve.TotalMilliseconds + tempsReceptionDateSynchro.TotalMilliseconds + tempsRecuperationFluxEtAction.TotalMilliseconds + tempsSynchronisationSem.TotalMilliseconds + tempsActionFlux + tempsReceptionListeFlux + tempsReceptionFlux + tempsReceptionReleve))

            Return lstr.ToString
        End Function
    End Structure

    ''' <summary>
    ''' Pairs the size of one flux with the time taken to send it.
    ''' </summary>
    Public Structure RapportTailleFluxTempsEnvoi
        Public intTailleFlux As Integer
        Public tempsEnvoiFlux As TimeSpan

        Sub New(ByVal intTailleFluxPP As Integer, ByVal tpsEnvoiFlux As TimeSpan)
            intTailleFlux = intTailleFluxPP
            tempsEnvoiFlux = tpsEnvoiFlux
        End Sub
    End Structure

    ''' <summary>
    ''' A class, not a structure, so a LogSmartphone taken from a list refers to the stored
    ''' instance. Changing its fields changes the entry in the list.
    ''' </summary>
    Public Class LogSmartphone
        Public tempsReceptionListeFlux As TimeSpan
        Public tempsReceptionFlux As List(Of TimeSpan)
        Public tempsReceptionReleve As TimeSpan
        Public tempsActionFlux As TimeSpan
    End Class
#End Region

    ''' <summary>
    ''' Permet de manipuler les chaines du type champ1=1|champ2=2
    ''' </summary>
    ''' <remarks>
    ''' Une classe a été créée pour avances sur la base d'avance MIO pour avoir une méthode GetValeur(strChampPP)
    ''' </remarks>
    Public Class Chaine
        ''' <summary>
        ''' The authoritative "key=value|key=value" text. ToString returns it and MajTableSQL writes
        ''' it.
        ''' </summary>
        Private _Chaine As String = String.Empty
        ''' <summary>
        ''' Key-to-value mirror of _Chaine, rebuilt by CorrelationChaineTableau. A piece without "="
        ''' has no entry here, and a duplicate key keeps its last value.
        ''' </summary>
        Private _TableauChaine As New Hashtable
        Private _strModule As String = String.Empty
        Private _strTable As String = String.Empty
        Private _strChampSQL As String = String.Empty
        ''' <summary>
        ''' When False, MajTableSQL returns at once, so changes stay in memory.
        ''' </summary>
        Private _blnInteractionSQL As Boolean = True

        ''' <summary>
        ''' Leaves table, module and field empty while database interaction stays on. Any later
        ''' change then reaches MajTableSQL and raises the "Table non renseignée" alert unless
        ''' table, strModule and ChampSQL are set first.
        ''' </summary>
        Sub New()

        End Sub

        Sub New(ByVal strChainePipeePP As String)
            _Chaine = strChainePipeePP
            ' The gate is turned off before parsing, so the MajTableSQL call made by
            ' CorrelationChaineTableau exits without touching a database.
            _blnInteractionSQL = False
            CorrelationChaineTableau("CHAINE", "05_Constructeur1")
        End Sub

        ''' <param name="input">Chaine à trier de type champ1=val1|champ2=val2</param>
        Private Function StringToSortedDictionary(ByVal input As String) As SortedDictionary(Of String, String)
            ' The sorted dictionary orders keys with the default string comparer, so two strings
            ' holding the same pairs in a different order produce the same result.
            Dim sortedDict As New SortedDictionary(Of String, String)

            Try
                ' Only the first "=" separates key from value. "a=b=c" keeps "b" as the value and
                ' drops "c".
                Dim pairs = input.Split("|"c)
                For Each pair In pairs
                    Dim keyValue = pair.Split("="c)
                    Dim key = keyValue(0)
                    ' A piece with no "=" is kept as a key with an empty value, unlike
                    ' CorrelationChaineTableau, which drops such pieces.
                    Dim value = If(keyValue.Length > 1, keyValue(1), "")
                    ' Add throws on a repeated key. The Catch then logs it and the method returns
                    ' only the pairs read before the duplicate.
                    sortedDict.Add(key, value)
                Next
            Catch ex As Exception
                AddErreurSev2ToLog(String.Format("StringToSortedDictionary > Erreur > {0} {1}",
                                                 ex.Message, ex.StackTrace))
            End Try


            Return sortedDict
        End Function

        Private Function SortedDictionaryToString(ByVal sd As SortedDictionary(Of String, String)) As String
            Dim strRes As String = String.Empty

            Dim sb As New Text.StringBuilder
            Dim separator As String

            Try
                separator = ""
                For Each key In sd.Keys
                    ' Writes pairs in key order with "|" between them, so "b=2|a=1" becomes
                    ' "a=1|b=2".
                    sb.Append(separator).Append(key).Append("=").Append(sd(key))
                    separator = "|"
                Next
                strRes = sb.ToString
            Catch ex As Exception
                AddErreurSev2ToLog(String.Format("SortedDictionaryToString > Erreur > {0} {1}",
                                                 ex.Message, ex.StackTrace))
            End Try

            Return strRes

        End Function

        Private Function IsUpdateChaineNeeded(ByVal From As String,
                                              ByVal strParamsOld As String,
                                              ByVal strParamsNew As String) As Boolean
            Dim res As Boolean = False

            Try

                ' Both strings are normalised the same way before comparing, so a difference in
                ' key order alone does not count as a change.
                Dim sortedDict1 As SortedDictionary(Of String, String) = StringToSortedDictionary(strParamsOld)
                Dim sortedString1 As String = SortedDictionaryToString(sortedDict1)

                Dim sortedDict2 As SortedDictionary(Of String, String) = StringToSortedDictionary(strParamsNew)
                Dim sortedString2 As String = SortedDictionaryToString(sortedDict2)

                ' Example: "b=2|a=1" against "a=1|b=2" yields equal strings and returns False. Any
                ' exception also returns False, which means no update.
                If sortedString1.Equals(sortedString2) Then
                    res = False
                Else
                    res = True
                End If
            Catch ex As Exception
                AddErreurSev2ToLog(String.Format("IsUpdateNeeded > Erreur > {0} {1}",
                                                 ex.Message, ex.StackTrace))
            End Try

            Return res
        End Function

        Private Sub MajTableSQL(ByVal From As String)
            Try
                ' Constructors and Add, Remove, Sort and the Item setter all end up here through
                ' CorrelationChaineTableau.
                If Not _blnInteractionSQL Then Exit Sub

                ' All three targets must be non-empty. A missing one is reported through the alert
                ' in the Catch below, not raised to the caller.
                If _strTable.Length = 0 Then Throw New Exception("Table non renseignée")
                If _strModule.Length = 0 Then Throw New Exception("Base de données non renseignée")
                If _strChampSQL.Length = 0 Then Throw New Exception("Champ SQL à mettre à jour non renseigné")

                ' In this branch every call replaces the table content: all rows are deleted and
                ' one row holding the full string is inserted.
                If SQLHelper.IsBaseSQL(_strModule) Then
                    Dim sql As String = "DELETE FROM " & _strTable
                    BaseDeDonnees.ExecuterRequete(sql, _strModule)

                    ' Single quotes in the value are doubled so the string literal stays valid.
                    sql = "INSERT INTO " & _strTable & " (" & _strChampSQL & " ) VALUES ('" & Replace(_Chaine, "'", "''") & "')"
                    BaseDeDonnees.ExecuterRequete(sql, _strModule, False, Nothing, True, -1, Nothing)
                Else
                    'Ajout d'un test rapide si il y a différence avec ce qu'on a en base
                    If BaseDeDonnees.RecupererDonneeChamp(_strModule, _strTable, _strChampSQL, _strChampSQL & "='" & Replace(_Chaine, "'", "''") & "'") Is Nothing Then
                        ' Reached only when the lookup above returns Nothing for the current
                        ' value. The previous value is read for logging and comparison.
                        Dim strParamsOld As String = String.Empty
                        Dim dt As DataTable
                        ' The old value always comes from the first column of the first row of
                        ' PARAM_DIVERS, whatever _strTable names.
                        dt = BaseDeDonnees.RecupererDonneesBase("SELECT * FROM PARAM_DIVERS", _strModule)

                        If dt Is Nothing Then
                            GestionLogs.GestionLog.InsertLog(Traduire("Général"), GestionLogs.CodeActionLog.Modification,
                                                         GestionLogs.TypeElementLog.SuiteEntreprise, "PARAM_DIVERS", True, , , , ,
                                                         String.Format("From={0} WARN_RECUP_PARAM_DIVERS : DT IS NULL", From))
                        ElseIf dt.Rows.Count = 0 Then
                            GestionLogs.GestionLog.InsertLog(Traduire("Général"), GestionLogs.CodeActionLog.Modification,
                                                         GestionLogs.TypeElementLog.SuiteEntreprise, "PARAM_DIVERS", True, , , , ,
                                                         String.Format("From={0} WARN_RECUP_PARAM_DIVERS : DT IS EMPTY", From))
                        Else
                            ' Only the first row is read. A Nothing table or an empty table leaves
                            ' strParamsOld empty and logs a warning instead.
                            strParamsOld = TransformeCStr(dt.Rows(0).Item(0), , True)
                        End If

                        Dim isUpdateNeeded As Boolean = True
                        ' Only the PARAM_DIVERS field gets the order-insensitive comparison. Every
                        ' other field is rewritten whenever the lookup found no identical row.
                        If _strChampSQL = "PARAM_DIVERS" Then
                            isUpdateNeeded = IsUpdateChaineNeeded(From, strParamsOld, _Chaine)
                        End If

                        ' The change, the old value and the new value are logged before the delete
                        ' and insert.
                        If isUpdateNeeded Then
                            GestionLogs.GestionLog.InsertLog(Traduire("Général"), GestionLogs.CodeActionLog.Modification,
                                        GestionLogs.TypeElementLog.SuiteEntreprise, "PARAM_DIVERS", True, , , , ,
                                        String.Format("From={0} NEW : Modification détectée : {1}={2}", From, _strChampSQL, _Chaine))

                            GestionLogs.GestionLog.InsertLog(Traduire("Général"), GestionLogs.CodeActionLog.Modification,
                                                        GestionLogs.TypeElementLog.SuiteEntreprise, "PARAM_DIVERS", True, , , , ,
                                                        String.Format("From={0} MAJ PARAM_DIVERS : Avant : '{1}'", From, strParamsOld))

                            GestionLogs.GestionLog.InsertLog(Traduire("Général"), GestionLogs.CodeActionLog.Modification,
                                         GestionLogs.TypeElementLog.SuiteEntreprise, "PARAM_DIVERS", True, , , , ,
                                         String.Format("From={0} MAJ_PARAM_DIVERS : Après : '{1}'", From, _Chaine))

                            ' The delete and the insert are separate calls. If the insert fails
                            ' after the delete, the table is left without its row and the Catch
                            ' only shows the alert.
                            Dim sql As String = "DELETE FROM " & _strTable
                            BaseDeDonnees.ExecuterRequete(sql, _strModule)

                            sql = "INSERT INTO " & _strTable & " (" & _strChampSQL & " ) VALUES ('" & Replace(_Chaine, "'", "''") & "')"
                            BaseDeDonnees.ExecuterRequete(sql, _strModule, False, Nothing, True, -1, Nothing)
                        End If
                    End If
                End If

            Catch ex As Exception
                ' Every failure in this method is shown as alert 8999 with the table and module
                ' names. None is raised to the caller.
                Alerte1.AlerteAfficherMessage(8999, "Erreur lors de la mise à jour SQL de la table " & _strTable & " : " & ex.Message & " Module : " & _strModule)
            End Try
        End Sub

        Public Overrides Function ToString() As String
            Return _Chaine
        End Function

        'Pour les manipulations sur la base du param diver par exemple
        Sub New(ByVal strChaineInputPP As String, ByVal strModulePP As String, ByVal strTablePP As String, ByVal strChampSQLPP As String)
            ' _blnInteractionSQL keeps its default True, so the parse below already writes the
            ' string to the target table.
            _Chaine = strChaineInputPP
            _strModule = strModulePP
            _strTable = strTablePP
            _strChampSQL = strChampSQLPP
            CorrelationChaineTableau("CHAINE", "06_Constructeur2")
            ' The string is parsed after the target fields are set, so parsing already writes it
            ' to _strTable and this call writes it again.
            MajTableSQL("07_Constructeur2")
        End Sub

        ''' <summary>
        ''' Loads the string from the database instead of taking it as an argument. Passing False
        ''' for the last parameter keeps later changes in memory only.
        ''' </summary>
        Public Sub New(ByVal strModulePP As String, ByVal strTablePP As String, ByVal strChampSQLPP As String, Optional ByVal blnModificationsMySQLPP As Boolean = True)
            _strModule = strModulePP
            _strTable = strTablePP
            _strChampSQL = strChampSQLPP
            _blnInteractionSQL = blnModificationsMySQLPP
            ' Runs after all four fields are set because RecupChaine needs them to build its
            ' query.
            RecupChaine()
        End Sub

        Private Sub RecupChaine()
            Try
                ' Only the first row returned is used. The field is read by name from that row.
                Dim sql As String = "SELECT " & _strChampSQL & " FROM " & _strTable
                Dim dt As DataTable = BaseDeDonnees.RecupererDonneesBase(sql, _strModule)

                If Not (dt Is Nothing) AndAlso dt.Rows.Count > 0 Then
                    ' A DBNull field gives an empty string through ToString.
                    _Chaine = dt.Rows(0)(_strChampSQL).ToString
                Else
                    ' Only PARAM_DIVERS in AccesModules.ListeModule.ModuleReleve is seeded with
                    ' default settings. _Chaine is then read back from the seeded row.
                    If dt.Rows.Count = 0 AndAlso _strModule = AccesModules.ListeModule.ModuleReleve.BDD() AndAlso _strTable = "PARAM_DIVERS" Then

                        'On a rien : Erreur de développement : 
                        sql = "INSERT INTO PARAM_DIVERS ( PARAM_DIVERS  )  VALUES ( " _
                                & " 'REPOSITIONNEMENT_A_J=1" _
                                & "|EQUI_TYPE_AVANT=V.S.O.T. (Vir. Trésorerie)" _
                                & "|NB_ITERATION=10000" _
                                & "|PROFONDEUR_ANALYSE_ECRITURE=90" _
                                & "|EQUI_TYPE_APRES=Virement SEPA" _
                                & "|EQUI_HEURE_CHGT=11:00" _
                                & "|SEPARERROLES=False" _
                                & "|ModeIntegrationRemise=1" _
                                & "|REGROUPEMENT_CHEQUES=0" _
                                & "'  )"

                        ' The seed statement is also written to the console before it runs.
                        Console.WriteLine(sql)

                        ' The default settings string is inserted into the seeded module's
                        ' database and then read back with the normal query, so _Chaine holds what
                        ' was stored.
                        BaseDeDonnees.ExecuterRequete(sql, AccesModules.ListeModule.ModuleReleve.BDD())
                        dt = BaseDeDonnees.RecupererDonneesBase("SELECT " & _strChampSQL & " FROM " & _strTable, _strModule)
                        If Not (dt Is Nothing) AndAlso dt.Rows.Count > 0 Then
                            _Chaine = dt.Rows(0)(_strChampSQL).ToString
                        End If

                    ElseIf Not (dt Is Nothing) Then
                        ' When the query returns an empty table outside the seeded case, a
                        ' one-column Memo table named after the field is created and the string
                        ' starts empty.
                        sql = "CREATE TABLE " & _strTable & " ("
                        sql = sql & _strChampSQL & " Memo "
                        sql = sql & ")"
                        BaseDeDonnees.ExecuterRequete(sql, _strModule)
                        _Chaine = ""
                    Else
                        _Chaine = ""
                    End If
                End If

                ' Parsing also calls MajTableSQL, so a freshly loaded string is written back when
                ' _blnInteractionSQL is True. In the non-SQL branch, this write is skipped when
                ' the identical value is already stored.
                CorrelationChaineTableau("CHAINE", "01_RecupChaine")

            Catch ex As Exception
                ' On any error the string is left empty and the Hashtable is not rebuilt.
                AddErreurSev2ToLog(String.Format("RecupChaine > Erreur > {0} {1}", ex.Message, ex.StackTrace))
                _Chaine = ""
            End Try
        End Sub

        Public Sub Affiche()
            Dim strChaine As String = String.Empty
            ' Lists the count, then each pair in Hashtable enumeration order, which need not match
            ' the order in _Chaine.
            strChaine = strChaine & _TableauChaine.Count & " Données :" & vbCrLf & vbCrLf
            For Each strCle As String In _TableauChaine.Keys
                strChaine = strChaine & strCle & " = " & _TableauChaine.Item(strCle).ToString & vbCrLf
            Next

            MsgBox(strChaine)
        End Sub

        ''' <summary>
        ''' Maintient synchrone la chaine et le tableau interne pour faciliter les opérations
        ''' </summary>
        Private Sub CorrelationChaineTableau(ByVal strDepart As String, ByVal From As String)
            ' "CHAINE" rebuilds the table from the string and "TABLEAU" rebuilds the string from
            ' the table. Any other value skips both rebuilds and only writes.
            Select Case strDepart
                Case "CHAINE"
                    ' The table is cleared first, so keys removed from the string do not linger.
                    _TableauChaine.Clear()
                    For Each lestr In _Chaine.Split("|"c)
                        ' Splitting on every "=" means "a=b=c" stores "b" for key "a".
                        Dim data() As String = lestr.Split("="c)
                        If data.Length > 1 Then
                            ' Using Item rather than Add lets a repeated key overwrite the earlier
                            ' value instead of throwing.
                            _TableauChaine.Item(data(0)) = data(1)
                        End If
                    Next
                Case "TABLEAU"
                    _Chaine = ""
                    ' The string is rebuilt in Hashtable enumeration order, so Remove or the Item
                    ' setter can reorder the pairs in _Chaine.
                    For Each strCle As String In _TableauChaine.Keys
                        Dim strValeur As String = _TableauChaine.Item(strCle)
                        _Chaine &= strCle & "=" & strValeur & "|"
                    Next
                    ' Drops the trailing "|". An empty table leaves _Chaine empty.
                    If _Chaine.Length > 0 Then _Chaine = _Chaine.Substring(0, _Chaine.Length - 1)
            End Select
            ' Every synchronisation ends with a database write attempt, which the gate in
            ' MajTableSQL may cancel.
            MajTableSQL(From)
        End Sub

        ''' <summary>
        ''' Ajout d'un champ dans la chaine et le tableau interne
        ''' </summary>
        ''' <param name="strNomChamp">Champ à ajouter</param>
        ''' <param name="strValeurChamp">Valeur du champ</param>
        Public Sub Add(ByVal strNomChamp As String, ByVal strValeurChamp As String)
            Try
                ' A key already present is reported through the alert and nothing is added.
                If _TableauChaine.ContainsKey(strNomChamp) Then
                    Throw New Exception("Clé " & strNomChamp & " déjà présente")
                Else
                    ' The pair is appended as text, then re-parsed. A value containing "=" keeps
                    ' only the part before its first "=" in the table, while _Chaine keeps the
                    ' whole text.
                    If _Chaine.Length = 0 Then
                        _Chaine = strNomChamp & "=" & strValeurChamp
                    Else
                        _Chaine &= "|" & strNomChamp & "=" & strValeurChamp
                    End If
                End If
                ' The source label passed along includes the key and value and appears in the
                ' PARAM_DIVERS log entries.
                CorrelationChaineTableau("CHAINE", $"02_Add : '{strNomChamp}'='{strValeurChamp}'")
            Catch ex As Exception
                Alerte1.AlerteAfficherMessage(8999, ex.Message)
            End Try
        End Sub

        ''' <summary>
        ''' Supprimer un champ de la chaine et du tableau interne
        ''' </summary>
        ''' <param name="strNomChamp">Champ à supprimer</param>
        Public Sub Remove(ByVal strNomChamp As String)
            Try
                ' A missing key is reported through the alert and the string is left unchanged.
                If Not _TableauChaine.ContainsKey(strNomChamp) Then
                    Throw New Exception("Clé " & strNomChamp & "absente")
                Else
                    _TableauChaine.Remove(strNomChamp)
                    ' The string is regenerated from the table, so the remaining pairs may come
                    ' back in a different order.
                    CorrelationChaineTableau("TABLEAU", $"03_Remove strNomChamp={strNomChamp}")
                End If
            Catch ex As Exception
                Alerte1.AlerteAfficherMessage(8999, ex.Message)
            End Try
        End Sub

        Public Sub Sort()
            Try
                'Re setter la chaine pour être dans l'ordre alphabétique
                Dim arr As ICollection = _TableauChaine.Keys
                Dim arr2(_TableauChaine.Count - 1) As String
                arr.CopyTo(arr2, 0)

                ' Array.Sort on strings uses the current culture's comparer. For example, keys "B"
                ' and "a" come out as "a", "B".
                Array.Sort(arr2)

                _Chaine = ""
                For Each valeur As String In arr2
                    ' Values are taken from the table, so a duplicate or malformed piece in the
                    ' old string does not survive the rebuild.
                    _Chaine &= valeur & "=" & _TableauChaine.Item(valeur).ToString & "|"
                Next
                _Chaine = _Chaine.Substring(0, _Chaine.Length - 1)
                ' Re-parsing the sorted string keeps the table consistent and triggers the
                ' database write.
                CorrelationChaineTableau("CHAINE", "08_Sort")
            Catch ex As Exception
                Alerte1.AlerteAfficherMessage(8999, ex.Message)
            End Try
        End Sub

        Default Public Property Item(ByVal strKey As String) As String
            Get
                ' A missing key returns Nothing, since the Hashtable indexer does not throw.
                Return _TableauChaine.Item(strKey)
            End Get
            Set(ByVal value As String)
                ' Setting an unknown key adds it. The string is then rebuilt from the table and
                ' written.
                _TableauChaine.Item(strKey) = value
                CorrelationChaineTableau("TABLEAU", $"04_Property Tableau strKey={strKey}")
            End Set
        End Property

        Public ReadOnly Property GetValeur(ByVal strValeur As String) As String
            Get
                ' Same lookup as the Item getter. A missing key also gives Nothing.
                Return _TableauChaine.Item(strValeur)
            End Get
        End Property

        Public ReadOnly Property GetCles As String
            Get
                Try
                    Dim strCles As String
                    strCles = String.Empty
                    ' Keys are joined in Hashtable enumeration order.
                    For Each strCle As String In _TableauChaine.Keys
                        strCles &= strCle & "|"
                    Next
                    ' With no keys, Substring gets a negative length and throws. The Catch turns
                    ' that into an empty string.
                    strCles = strCles.Substring(0, strCles.Length - 1)
                    Return strCles
                Catch ex As Exception
                    Return ""
                End Try
            End Get
        End Property

        Public Function IsClePresente(ByVal strCle As String) As Boolean
            Return _TableauChaine.ContainsKey(strCle)
        End Function

        Public Function ToHashTable() As Hashtable
            ' This is the internal table itself. Edits made through it do not update _Chaine and
            ' are not written: a later "TABLEAU" sync keeps them, a later "CHAINE" sync discards
            ' them.
            Return _TableauChaine
        End Function

        ''' <summary>
        ''' Setting the table, strModule or ChampSQL does not write anything. They take effect on
        ''' the next change.
        ''' </summary>
        Public Property table As String
            Get
                Return _strTable
            End Get
            Set(ByVal value As String)
                _strTable = value
            End Set
        End Property

        Public Property strModule As String
            Get
                Return _strModule
            End Get
            Set(ByVal value As String)
                _strModule = value
            End Set
        End Property

        Public Property ChampSQL As String
            Get
                Return _strChampSQL
            End Get
            Set(ByVal value As String)
                _strChampSQL = value
            End Set
        End Property
    End Class

    Public Sub getRibFromIBAN(ByVal strIban As String,
                              ByRef strCodeBanque As String,
                              ByRef strCodeAgence As String,
                              ByRef strNumCompte As String,
                              ByRef strCleRib As String)
        ' A French IBAN has 27 characters: "FR", two check digits, then the 23-character RIB.
        ' Other inputs leave the ByRef arguments unchanged.
        If Not IsNothing(strIban) AndAlso strIban.Length = 27 Then
            If strIban.StartsWith("FR") Then
                ' Offsets skip "FR" and the check digits: bank code at 4, 5 chars; branch at 9, 5
                ' chars; account at 14, 11 chars; key at 25, 2 chars.
                strCodeBanque = strIban.Substring(4, 5)
                strCodeAgence = strIban.Substring(9, 5)
                strNumCompte = strIban.Substring(14, 11)
                strCleRib = strIban.Substring(25, 2)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Returns the whole RIB part, the 23 characters after index 4, or an empty string when the
    ''' input is not a 27-character string starting with "FR".
    ''' </summary>
    Public Function getRibFromIBAN(ByVal strIban As String)
        If Not IsNothing(strIban) AndAlso strIban.Length = 27 Then
            If strIban.StartsWith("FR") Then
                Return strIban.Substring(4)
            End If
        End If
        Return String.Empty
    End Function

    ''' <summary>
    ''' Copie du fichier dans un autre dossier. Mets à jour le chemin d'accès au fichier.
    ''' </summary>
    Private Function DeplacerReleve(ByRef Chemin_Complet_Fichier As String,
                                    ByVal Dossier_Destination As String) As String
        ' The destination keeps the source file name inside the target folder.
        Dim ChemNewFichier As String = System.IO.Path.Combine(Dossier_Destination, System.IO.Path.GetFileName(Chemin_Complet_Fichier))
        Try
            ' An existing file of the same name is deleted first because File.Move does not
            ' overwrite.
            If System.IO.File.Exists(ChemNewFichier) Then
                System.IO.File.Delete(ChemNewFichier)
            End If
        Catch ex As Exception
            ' Errors come back as message text rather than exceptions. The caller treats any
            ' result other than "OK" as a failure.
            Return "Le fichier '" & ChemNewFichier & "' existe déjà et n'a pas pu être supprimé"
        End Try

        Try
            ' A missing source file is not an error. The ByRef path is still switched to the
            ' destination below.
            If System.IO.File.Exists(Chemin_Complet_Fichier) Then
                System.IO.File.Move(Chemin_Complet_Fichier, ChemNewFichier)
            End If
        Catch ex As Exception
            Return "Le fichier '" & Chemin_Complet_Fichier & "' n'a pas pu être déplacé : " & ex.Message
        End Try

        'Mettre à jour le chemin du fichier avec le nouveau chemin
        Chemin_Complet_Fichier = ChemNewFichier
        ' Only this path updates the caller's variable. Both failure returns leave it pointing at
        ' the original file.
        Return "OK"
    End Function

    ''' <summary>
    ''' Archive le relevé dans le chemin spécifié dans le fichier BPEuro dans le dossier RELEVES / DossierArchivage avec 
    ''' comme option d'archivage la valeur enregistré dans le fichier BPEuro dans le dossier RELEVES / RenommerEtHorodater
    ''' La procédure va faire un "Exit Function" dès qu'elle est dans une erreur
    ''' </summary>
    Public Function ArchiverReleve(ByVal Chemin_Complet_Fichier As String) As String
        Try
            ' BPEuro.ini is read from the application folder.
            Dim gifBPEuro = New GestionDesFichiersIni.GestionFichierIni(My.Application.Info.DirectoryPath & "\BPEuro.ini")
            ' "False" is the sentinel for no archive folder. A blank value, as judged by
            ' General.IsEmpty, is mapped to it below.
            Dim CheminDossierArchivage As String = gifBPEuro.LireINI("RELEVES", "DossierArchivage", "False")
            If General.IsEmpty(CheminDossierArchivage, True) Then
                CheminDossierArchivage = "False"
            End If

            'Lecture du type d'archive
            Dim TypeArchive As String = gifBPEuro.LireINI("RELEVES", "RenommerEtHorodater", "Renommer") 'Valeur par défaut de RenommerEtHorodater

            Dim deplacerDuFichier As Boolean = True
            ' The move is skipped when no folder is configured or when the file already sits in
            ' the archive folder. The comparison ignores case.
            If CheminDossierArchivage = "False" OrElse System.IO.Path.GetDirectoryName(Chemin_Complet_Fichier).Equals(CheminDossierArchivage, StringComparison.InvariantCultureIgnoreCase) Then
                'Ne pas archiver dans un dossier
                deplacerDuFichier = False
            Else
                'Archiver dans un dossier
                If Not System.IO.Directory.Exists(CheminDossierArchivage) Then
                    'Si le dossier d'archivage n'existe pas, il faut tenter de le créer
                    Try
                        Dim InfoDossier As System.IO.DirectoryInfo = System.IO.Directory.CreateDirectory(CheminDossierArchivage)
                        'Teste si le dossier a été créé
                        If Not InfoDossier.Exists Then
                            'Si un dossier existe, ça ne veut pas dire le dossier Archive ; par exemple un fichier du même nom qu'une répertoire
                            'Le test du .Exists ne permet pas de différencier un dossier d'un fichier. donc tester avec le résultat du create (si peut créer, c'est ue
                            'FileInfo et dans le cas d'un dossier, c'est un DirectoryInfo)
                            Return "Le dossier d'archivage '" & CheminDossierArchivage & "' n'existe pas et il est impossible de le créer"
                        End If
                    Catch ex As Exception
                        ' A folder creation error is only logged. The file stays where it is and
                        ' is still renamed below.
                        AddErreurSev2ToLog("Erreur lors de la création du dossier d'archivage '" & CheminDossierArchivage & " : " & ex.Message)
                        CheminDossierArchivage = System.IO.Path.GetDirectoryName(Chemin_Complet_Fichier)
                        deplacerDuFichier = False
                        'On continue l'intégration du relevé sans archiver
                    End Try
                End If
            End If

            If deplacerDuFichier Then
                ' The path is passed ByRef, so after a successful move the rename below works on
                ' the file in the archive folder.
                Dim ControleCopie As String = DeplacerReleve(Chemin_Complet_Fichier, CheminDossierArchivage)
                ' A failed move is logged only. The path is unchanged, so the rename then happens
                ' in the original folder.
                If ControleCopie <> "OK" Then
                    AddErreurSev2ToLog("Erreur lors du déplacement du relevé dans le répertoire d'archive '" & CheminDossierArchivage &
                                        "' : " & ControleCopie)
                    'On n'arrête pas ici, on continue le renommage, si c'est spécifié
                End If
            End If

            Dim Nouveau_Nom_Fichier As String = String.Empty
            Select Case TypeArchive
                Case "Renommer"
                    ' "Renommer" replaces the extension with ".BAK". Any other value adds an
                    ' underscore and a date-time stamp before ".BAK", so repeated archives of one
                    ' file do not collide.
                    Nouveau_Nom_Fichier = System.IO.Path.GetFileNameWithoutExtension(Chemin_Complet_Fichier) & ".BAK"
                Case Else
                    Dim Horodattage As String
                    ' "HH" is the 24-hour clock, so 9:05:07 in the evening gives 21.05.07.
                    Horodattage = Format(Date.Now, "yyyy-MM-dd HH.mm.ss")
                    Nouveau_Nom_Fichier = System.IO.Path.GetFileNameWithoutExtension(Chemin_Complet_Fichier) & "_" & Horodattage & ".BAK"
            End Select
            ' The .BAK file stays in the folder the file currently occupies: the archive folder
            ' after a move, otherwise its original folder.
            Dim Nouveau_Chemin_Fichier As String = System.IO.Path.Combine(System.IO.Path.GetDirectoryName(Chemin_Complet_Fichier), Nouveau_Nom_Fichier)
            Try
                ' Deleting an existing .BAK first lets the new one replace it, since File.Move
                ' would otherwise fail.
                If System.IO.File.Exists(Nouveau_Chemin_Fichier) Then
                    System.IO.File.Delete(Nouveau_Chemin_Fichier)
                End If
            Catch ex As Exception
                ' The inner exceptions are rethrown with a clearer message, then caught by the
                ' outer Catch and returned as text.
                Throw New Exception("Erreur lors de la suppression du fichier '" & Nouveau_Chemin_Fichier &
                                            "' avant renommage du fichier intégré")
            End Try
            Try
                If System.IO.File.Exists(Chemin_Complet_Fichier) Then
                    System.IO.File.Move(Chemin_Complet_Fichier, Nouveau_Chemin_Fichier)
                End If
            Catch ex As Exception
                Throw New Exception("Erreur lors du renommage du relevé en .BAK : " & ex.Message)
            End Try
        Catch ex As Exception
            ' Every failure becomes the returned message. Callers compare the result with "OK".
            Return ex.Message
        End Try

        Return ("OK")
    End Function

    Partial Public Class RegleCreation
        Public TexteFixe As String
    End Class

End Module

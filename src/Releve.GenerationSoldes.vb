' Rebuilds the stored daily balances and per-group movement totals of every bank account selected
' for regeneration, one account at a time. Accounts come from the ModuleSociete database, entries
' and statements from the ModuleReleve database, and the operation groups from the BPEURO
' database. For each account it works out opening balances at the earliest statement start, writes
' one TRESO_GENERALE row per day across the statement and entry span, then, when exactly fourteen
' groups exist, writes per-value-date group totals into TRESO_DETAILLEE and TRESO_DETAILLEE_QUOTA.
' Old rows of all selected accounts are deleted before the loop starts, and each account's
' DOS_GEN_SOLDE flag is cleared at the end of its pass unless a transaction returns -1. Many
' queries exist in a SQL Server form and a form for the other engine, chosen by
' SQLHelper.IsBaseSQL.
Imports System.Data.SqlTypes
Imports System.Windows.Forms
Imports System.Data.SqlClient
Imports System.Collections.Generic
Imports SoldeLia.General

Partial Public Module Releve

    ''' <summary>
    ''' Takes no arguments and returns nothing; its whole effect is in the databases. The order of
    ''' steps matters: the bulk deletes for all selected accounts run before any account is
    ''' processed, so an account that leaves early through ProchainCompte ends the run with no rows
    ''' in the three TRESO tables. An account whose transaction returns -1 keeps its flag, so the
    ''' next call selects it again.
    ''' </summary>
    Public Sub GenerationDesSoldes()

        Dim sSQL As String
        Dim T_Solde As New DataTable
        Dim V_Solde As DataView
        Dim T_Ecriture As New DataTable
        Dim V_Ecriture As DataView
        Dim T_Dates As New DataTable
        Dim V_Dates As DataView
        ' Receives the six balance columns below and is wrapped by V_Dates. Inside the account
        ' loop the variable is reassigned to each account's value-date sums, while V_Dates.Table
        ' keeps referring to this first table, which holds the per-day rows of every account in
        ' turn.
        Dim T_Ecr_V As New DataTable
        Dim T_DetailLigne_Ec As New DataTable
        Dim T_DetailLigne_Ec_Quota As New DataTable
        Dim T_GroupOpe As New DataTable
        Dim T_PremierReleveEnCours As DataTable
        Dim Lcol_Solde As DataColumn
        ' Set for each account from DATE_MIN and then advanced one day per generated row, so once
        ' the day loop ends it sits two days past DateFinMax and no longer holds the start date.
        Dim DateDebMin As Date
        ' Declared outside the loop but always assigned for an account before it is read, since
        ' every path that would leave it unassigned goes to ProchainCompte first.
        Dim DateFinMax As Date
        Dim DateTmp As Date = Date.MaxValue
        Dim CptChamp As Integer = 0
        ' Set to True whenever a transaction returns -1; the loop then carries on with the next
        ' account.
        Dim ExisteErreur As Boolean = False

        'Charge le solde des comptes general en cours
        SynchronisationComptes()

        ' Only accounts flagged DOS_GEN_SOLDE (1 on SQL Server, -1 otherwise) and with an emitter
        ' row with APPL_CODE 'TRVW' are regenerated.
        sSQL = "SELECT DOMICILIATION_SOCIETE.DOS_CODE, DOMICILIATION_SOCIETE.DOS_INTITULE, DOS_CB, DOS_CG, " & _
                "DOS_COMPTE, DOS_CLERIB, DOS_DEVISE, DOS_SOLDE_INI, DOS_SOLDE_DEVISE_INI, DOS_NBDECIMALE, DOS_NUM_PREM_RLV" & _
                " FROM DOMICILIATION_SOCIETE INNER JOIN NO_EMETTEUR ON DOMICILIATION_SOCIETE.DOS_CODE = NO_EMETTEUR.DOS_CODE" & _
                " WHERE NO_EMETTEUR.APPL_CODE = 'TRVW' AND DOS_GEN_SOLDE=" & If(SQLHelper.IsBaseSQL(AccesModules.ListeModule.ModuleSociete.BDD()), "1", "-1")

        ' One row per join match, so an account with several matching NO_EMETTEUR rows appears
        ' several times here; the distinct list built further down absorbs those repeats.
        ' DOS_SOLDE_INI seeds all four running balances and a null DOS_NUM_PREM_RLV makes the
        ' account skip generation.
        T_Solde = BaseDeDonnees.RecupererDonneesBase(sSQL, AccesModules.ListeModule.ModuleSociete.BDD(), True, Nothing, -1, Nothing, Nothing)


        'ajout des champs solde au datatable pour calcul, fait a l'aide des cles primaires de la table
        CptChamp = 0
        ' Runs for CptChamp 0 to 5, adding six columns in that order: the account code, the day,
        ' then the accounting and value balances, each in a plain form built from ECR_PREV=0
        ' entries and a _PREV form built from all entries. The day loop fills DOS_CODE and
        ' DATE_COMPTABLE, the balance loop fills the other four.
        Do While CptChamp <= 5
            Lcol_Solde = New DataColumn
            Select Case CptChamp
                Case 0
                    Lcol_Solde.DataType = System.Type.GetType("System.Int32")
                    Lcol_Solde.Caption = "DOS_CODE"
                    Lcol_Solde.ColumnName = "DOS_CODE"
                Case 1
                    Lcol_Solde.DataType = System.Type.GetType("System.DateTime")
                    Lcol_Solde.Caption = "DATE_COMPTABLE"
                    Lcol_Solde.ColumnName = "DATE_COMPTABLE"
                Case 2
                    Lcol_Solde.DataType = System.Type.GetType("System.Double")
                    Lcol_Solde.Caption = "SOLDE_COMPTABLE"
                    Lcol_Solde.ColumnName = "SOLDE_COMPTABLE"
                Case 3
                    Lcol_Solde.DataType = System.Type.GetType("System.Double")
                    Lcol_Solde.Caption = "SOLDE_VALEUR"
                    Lcol_Solde.ColumnName = "SOLDE_VALEUR"
                Case 4
                    Lcol_Solde.DataType = System.Type.GetType("System.Double")
                    Lcol_Solde.Caption = "SOLDE_COMPTABLE_PREV"
                    Lcol_Solde.ColumnName = "SOLDE_COMPTABLE_PREV"
                Case 5
                    Lcol_Solde.DataType = System.Type.GetType("System.Double")
                    Lcol_Solde.Caption = "SOLDE_VALEUR_PREV"
                    Lcol_Solde.ColumnName = "SOLDE_VALEUR_PREV"
            End Select
            T_Ecr_V.Columns.Add(Lcol_Solde)
            CptChamp = CptChamp + 1
        Loop

        ' The view keeps its own reference to this table, so every later use of V_Dates.Table
        ' reaches these six columns whatever T_Ecr_V is reassigned to.
        V_Dates = New DataView(T_Ecr_V)


        ' Earliest statement start per account over statement types 0, 1 and -1, for all accounts
        ' in one query. The view is sorted on DOS_CODE because FindRows searches on the sort key;
        ' an account with no such statement has no row here, and its running balances then stay at
        ' DOS_SOLDE_INI alone.
        sSQL = String.Format("SELECT Min(REL_DATE_DEBUT) AS DATE_MIN, DOS_CODE FROM RELEVE " & _
                             "WHERE REL_TYPE_RELEVE={0} OR REL_TYPE_RELEVE={1} OR REL_TYPE_RELEVE={2} " & _
                             "GROUP BY DOS_CODE;", _
                                CStr(0), _
                                CStr(1), _
                                CStr(-1))
        Dim V_DateMin As DataView = New DataView(BaseDeDonnees.RecupererDonneesBase(sSQL, AccesModules.ListeModule.ModuleReleve.BDD(), True, Nothing, -1, Nothing, Nothing), "", "DOS_CODE ASC", DataViewRowState.CurrentRows)

        ''####################################################################################################################'
        ''################################## Creation des transactions pour chaque compte ####################################'
        ''####################################################################################################################'
        sSQL = "SELECT * FROM GROUPE_OPERATION;"
        ' Read once for all accounts. Its rows are used by position, 0 to 13, in the detail
        ' queries; with no ORDER BY here, those positions are the order in which the database
        ' returns the rows.
        T_GroupOpe = BaseDeDonnees.RecupererDonneesBase(sSQL, BaseDeDonnees.ListeBDD.BPEURO, True, Nothing, -1, Nothing, Nothing)


        ''recuperations des compte_personnel en cours
        Dim ListeCptPerso As New List(Of Object)
        ' Collects each DOS_CODE once; List.Contains compares boxed values with Equals, so
        ' repeated rows for one account add a single entry. The list feeds both the bulk deletes
        ' and the duplicate check at the top of the account loop.
        For Each Ligne_T_Solde As DataRow In T_Solde.Rows
            If Not ListeCptPerso.Contains(Ligne_T_Solde.Item("DOS_CODE")) Then
                ListeCptPerso.Add(Ligne_T_Solde.Item("DOS_CODE"))
            End If
        Next

        ''suppression du releve avant execution
        sSQL = "DELETE FROM TRESO_DETAILLEE WHERE DOS_CODE IN ({0});"
        ' Clears the three output tables for all selected accounts, one statement per table, the
        ' code list being passed for the IN ({0}) placeholder. Because this runs before any
        ' regeneration, an account skipped later keeps no old rows either.
        BaseDeDonnees.ExecuterRequeteManyIndices(sSQL, ListeCptPerso, AccesModules.ListeModule.ModuleReleve.BDD(), True, Nothing, True, False, False)
        sSQL = "DELETE FROM TRESO_DETAILLEE_QUOTA WHERE DOS_CODE IN ({0});"
        BaseDeDonnees.ExecuterRequeteManyIndices(sSQL, ListeCptPerso, AccesModules.ListeModule.ModuleReleve.BDD(), True, Nothing, True, False, False)
        sSQL = "DELETE FROM TRESO_GENERALE WHERE DOS_CODE IN ({0});"
        BaseDeDonnees.ExecuterRequeteManyIndices(sSQL, ListeCptPerso, AccesModules.ListeModule.ModuleReleve.BDD(), True, Nothing, True, False, False)


        ' Everything declared inside this loop, including the four running balances, starts afresh
        ' for each account; only the shared day table carries over, and it is cleared before being
        ' refilled.
        For Each Lrow_Cpt_Perso As DataRow In T_Solde.Rows
            ' Each code leaves the list on its first row, so later rows of the same account are passed over.
            If Not ListeCptPerso.Remove(Lrow_Cpt_Perso.Item("DOS_CODE")) Then Continue For
            ' An account without DOS_NUM_PREM_RLV is not regenerated: it goes straight to
            ' ProchainCompte, which clears its flag, and since the bulk deletes already ran it
            ' ends with no balance rows.
            If Lrow_Cpt_Perso.Item("DOS_NUM_PREM_RLV") Is Convert.DBNull Then
                GoTo ProchainCompte
            End If

            ' Stays empty when DOS_DEVISE is null; the final value is written unchanged into
            ' DOS_DEVISE of every TRESO_GENERALE row of this account.
            Dim Devise As String = ""
            If Not Lrow_Cpt_Perso.Item("DOS_DEVISE") Is Convert.DBNull Then
                Devise = Lrow_Cpt_Perso.Item("DOS_DEVISE")
                ' Only a value equal to one space becomes EUR; any other text is written as read.
                If Devise = " " Then Devise = "EUR"
            End If

            '###################################################################################################################'
            '########################################### Creation GENERALE #####################################################'
            '###################################################################################################################'
            Dim Lrow_Detail As DataRow = Nothing
            ' All four running balances start at DOS_SOLDE_INI. The C pair follows operation dates
            ' (ECR_DATEOPE) and the V pair follows value dates (ECR_DATEVAL); each plain balance
            ' adds only ECR_PREV=0 entries while each Prev balance adds every entry.
            Dim CumulV As Decimal = Lrow_Cpt_Perso.Item("DOS_SOLDE_INI")
            Dim CumulC As Decimal = Lrow_Cpt_Perso.Item("DOS_SOLDE_INI")
            Dim CumulVPrev As Decimal = Lrow_Cpt_Perso.Item("DOS_SOLDE_INI")
            Dim CumulCPrev As Decimal = Lrow_Cpt_Perso.Item("DOS_SOLDE_INI")

            Dim DateDeb As Date
            ' When the account has a statement start, three queries move the balances from
            ' DOS_SOLDE_INI to their values at DateDeb by adding the entries dated before it;
            ' without one the balances stay at DOS_SOLDE_INI.
            Dim CptSolCpt As DataRowView() = V_DateMin.FindRows(Lrow_Cpt_Perso.Item("DOS_CODE"))
            If CptSolCpt.Length > 0 Then
                DateDeb = CptSolCpt(0).Item("DATE_MIN")

                'requete pour cumuler les ecriture pour chaque releve
                If SQLHelper.IsBaseSQL(AccesModules.ListeModule.ModuleReleve.BDD()) Then
                    ' First query: entries value-dated before DateDeb but booked on or after it.
                    ' They belong in the value balances at DateDeb but not in the accounting ones,
                    ' so the result goes to CumulV and CumulVPrev only. The excluded flag value
                    ' for ECR_05 and ECR_COMMENTAIRE is 1 on SQL Server and -1 otherwise, as for
                    ' DOS_GEN_SOLDE.
                    sSQL = "SELECT Sum(IIF(ECR_PREV=0, ECR_MONTANT_TRANSMIS*1000, 0))/1000 AS MONTANT_VALEUR, " _
                            & "Sum(ECR_MONTANT_TRANSMIS*1000)/1000 AS MONTANT_VALEUR_PREV " _
                            & "FROM ECRITURE " _
                            & "WHERE DOS_CODE=" & Lrow_Cpt_Perso.Item("DOS_CODE").ToString _
                            & " AND ECR_DATEVAL < " & General.SQLFormaterDate(DateDeb) _
                            & " AND ECR_DATEOPE >= " & General.SQLFormaterDate(DateDeb) _
                            & " AND ECR_05<>1 AND ECR_COMMENTAIRE<>1 GROUP BY DOS_CODE"
                Else
                    ' Same query for the other engine, differing only in date formatting and the
                    ' flag value. MONTANT_VALEUR keeps ECR_PREV=0 entries, MONTANT_VALEUR_PREV all
                    ' of them; each sum runs on amounts multiplied by 1000 and is divided by 1000
                    ' at the end.
                    sSQL = "SELECT Sum(IIF(ECR_PREV=0, ECR_MONTANT_TRANSMIS*1000, 0))/1000 AS MONTANT_VALEUR, " _
                            & "Sum(ECR_MONTANT_TRANSMIS*1000)/1000 AS MONTANT_VALEUR_PREV " _
                            & "FROM ECRITURE " _
                            & "WHERE DOS_CODE=" & Lrow_Cpt_Perso.Item("DOS_CODE").ToString _
                            & " AND ECR_DATEVAL < " & General.FormaterDate(DateDeb, False) _
                            & " AND ECR_DATEOPE >= " & General.FormaterDate(DateDeb, False) _
                            & " AND ECR_05<>-1 AND ECR_COMMENTAIRE<>-1 GROUP BY DOS_CODE"
                End If

                ' Grouping by DOS_CODE under a single-account filter yields at most one row, and
                ' none when no entry matches, which is why the row count is checked before
                ' reading.
                Dim TsoldeDateValeur As DataTable = BaseDeDonnees.RecupererDonneesBase(sSQL, AccesModules.ListeModule.ModuleReleve.BDD(), True, Nothing, -1, Nothing, Nothing)

                If (Not TsoldeDateValeur Is Nothing AndAlso TsoldeDateValeur.Rows.Count > 0) Then
                    Dim cpt As DataRow = TsoldeDateValeur.Rows(0)
                    Dim MontantValeur As Decimal = 0
                    Dim MontantValeurPrev As Decimal = 0

                    ' Columns are read by position: 0 is the ECR_PREV=0 total, 1 the total over
                    ' all entries.
                    MontantValeur = cpt(0)
                    MontantValeurPrev = cpt(1)


                    'on retranche le montant en date de valeur avant la date de debut du releve pour avoir le solde a la date debut du releve
                    CumulV += MontantValeur
                    CumulVPrev += MontantValeurPrev
                End If

                ''requete pour cumuler les ecriture pour chaque releve
                If SQLHelper.IsBaseSQL(AccesModules.ListeModule.ModuleReleve.BDD()) Then
                    ' Second query, the mirror case: entries booked before DateDeb but value-dated
                    ' on or after it. They belong in the accounting balances at DateDeb only, so
                    ' the result goes to CumulC and CumulCPrev.
                    sSQL = "SELECT Sum(IIF(ECR_PREV=0, ECR_MONTANT_TRANSMIS*1000, 0))/1000 AS MONTANT_VALEUR, " _
                            & "Sum(ECR_MONTANT_TRANSMIS*1000)/1000 AS MONTANT_VALEUR_PREV " _
                            & "FROM ECRITURE " _
                            & "WHERE DOS_CODE=" & Lrow_Cpt_Perso.Item("DOS_CODE").ToString _
                            & " AND ECR_DATEVAL >= " & General.SQLFormaterDate(DateDeb) _
                            & " AND ECR_DATEOPE < " & General.SQLFormaterDate(DateDeb) _
                            & " AND ECR_05<>1 AND ECR_COMMENTAIRE<>1 GROUP BY DOS_CODE"
                Else
                    sSQL = "SELECT Sum(IIF(ECR_PREV=0, ECR_MONTANT_TRANSMIS*1000, 0))/1000 AS MONTANT_VALEUR, " _
                            & "Sum(ECR_MONTANT_TRANSMIS*1000)/1000 AS MONTANT_VALEUR_PREV " _
                            & "FROM ECRITURE " _
                            & "WHERE DOS_CODE=" & Lrow_Cpt_Perso.Item("DOS_CODE").ToString _
                            & " AND ECR_DATEVAL >= " & General.FormaterDate(DateDeb, False) _
                            & " AND ECR_DATEOPE < " & General.FormaterDate(DateDeb, False) _
                            & " AND ECR_05<>-1 AND ECR_COMMENTAIRE<>-1 GROUP BY DOS_CODE"
                End If
                Dim TsoldeDateOpe As DataTable = BaseDeDonnees.RecupererDonneesBase(sSQL, AccesModules.ListeModule.ModuleReleve.BDD(), True, Nothing, -1, Nothing, Nothing)

                If (Not TsoldeDateOpe Is Nothing AndAlso TsoldeDateOpe.Rows.Count > 0) Then
                    Dim cpt As DataRow = TsoldeDateOpe.Rows(0)
                    Dim MontantValeur As Decimal = 0
                    Dim MontantValeurPrev As Decimal = 0

                    MontantValeur = cpt(0)
                    MontantValeurPrev = cpt(1)


                    'on retranche le montant en date de valeur avant la date de debut du releve pour avoir le solde a la date debut du releve
                    CumulC += MontantValeur
                    CumulCPrev += MontantValeurPrev
                End If

                ''requete pour cumuler les ecriture pour chaque releve
                If SQLHelper.IsBaseSQL(AccesModules.ListeModule.ModuleReleve.BDD()) Then
                    ' Third query: entries with both dates before DateDeb belong in all four
                    ' balances. Example with DOS_SOLDE_INI 1000: an entry of -200 value-dated
                    ' before DateDeb and booked after it, plus an entry of 50 with both dates
                    ' before, gives CumulV 850 and CumulC 1050.
                    sSQL = "SELECT Sum(IIF(ECR_PREV=0, ECR_MONTANT_TRANSMIS*1000, 0))/1000 AS MONTANT_VALEUR, " _
                            & "Sum(ECR_MONTANT_TRANSMIS*1000)/1000 AS MONTANT_VALEUR_PREV " _
                            & "FROM ECRITURE " _
                            & "WHERE DOS_CODE=" & Lrow_Cpt_Perso.Item("DOS_CODE").ToString _
                            & " AND ECR_DATEVAL < " & General.SQLFormaterDate(DateDeb) _
                            & " AND ECR_DATEOPE < " & General.SQLFormaterDate(DateDeb) _
                            & " AND ECR_05<>1 AND ECR_COMMENTAIRE<>1 GROUP BY DOS_CODE"
                Else
                    sSQL = "SELECT Sum(IIF(ECR_PREV=0, ECR_MONTANT_TRANSMIS*1000, 0))/1000 AS MONTANT_VALEUR, " _
                            & "Sum(ECR_MONTANT_TRANSMIS*1000)/1000 AS MONTANT_VALEUR_PREV " _
                            & "FROM ECRITURE " _
                            & "WHERE DOS_CODE=" & Lrow_Cpt_Perso.Item("DOS_CODE").ToString _
                            & " AND ECR_DATEVAL < " & General.FormaterDate(DateDeb, False) _
                            & " AND ECR_DATEOPE < " & General.FormaterDate(DateDeb, False) _
                            & " AND ECR_05<>-1 AND ECR_COMMENTAIRE<>-1 GROUP BY DOS_CODE"
                End If
                Dim TsoldeCommun As DataTable = BaseDeDonnees.RecupererDonneesBase(sSQL, AccesModules.ListeModule.ModuleReleve.BDD(), True, Nothing, -1, Nothing, Nothing)

                If (Not TsoldeCommun Is Nothing AndAlso TsoldeCommun.Rows.Count > 0) Then
                    Dim cpt As DataRow = TsoldeCommun.Rows(0)
                    Dim MontantValeur As Decimal = 0
                    Dim MontantValeurPrev As Decimal = 0

                    MontantValeur = cpt(0)
                    MontantValeurPrev = cpt(1)


                    'on retranche le montant en date de valeur avant la date de debut du releve pour avoir le solde a la date debut du releve
                    CumulV += MontantValeur
                    CumulVPrev += MontantValeurPrev
                    ' Unlike the two earlier results, which each feed one pair, these shared
                    ' amounts go into both pairs.
                    CumulC += MontantValeur
                    CumulCPrev += MontantValeurPrev
                End If
            End If
            ''######################################################################################'

            ''###################################################################################'
            ''####################### Creation de la CLE PRIMAIRE de la table  #############################'
            '' Le champs numero premier releve est present pour des problemes de synchronisation
            ''Avec l'ancien turbo dans certains cas.
            'on prend la date de premiere ecriture + la date de fin du releve plus récent


            sSQL = "SELECT Min(REL_DATE_DEBUT) AS DATE_MIN, Max(RELEVE.REL_DATE_FIN) As DATE_MAX_REL, Max(RELEVE.REL_DATE_FIN) AS DATEOPE_MAX_ECR, Max(REL_DATE_DEBUT) AS DATEVAL_MAX_ECR " _
                    & "FROM RELEVE  " _
                    & "WHERE RELEVE.DOS_CODE=" & Lrow_Cpt_Perso.Item("DOS_CODE").ToString _
                    & " AND (REL_TYPE_RELEVE=" & CStr(0) & " OR REL_TYPE_RELEVE=" & CStr(1) & " OR REL_TYPE_RELEVE=" & CStr(-1) & ");"

            ' An aggregate without GROUP BY returns exactly one row, so Rows(0) exists even when
            ' the account has no matching statement; its values are then null. DATE_MIN and
            ' DATE_MAX_REL come from statements; the DATEOPE_MAX_ECR and DATEVAL_MAX_ECR columns
            ' read here from RELEVE are overwritten just below.
            T_Dates = BaseDeDonnees.RecupererDonneesBase(sSQL, AccesModules.ListeModule.ModuleReleve.BDD(), True, Nothing, -1, Nothing, Nothing)

            'bug sur la requete de base d'origine 
            sSQL = "SELECT Max(ECRITURE.ECR_DATEOPE) AS DATEOPE_MAX_ECR, Max(ECRITURE.ECR_DATEVAL) AS DATEVAL_MAX_ECR " _
            & "FROM   ECRITURE WHERE ECRITURE.DOS_CODE=" & Lrow_Cpt_Perso.Item("DOS_CODE").ToString & ";"

            ' Latest operation and value dates over all the account's entries, with no ECR_05 or
            ' ECR_COMMENTAIRE filter; a single row, null when the account has no entries.
            Dim T_T_Dates As DataTable = BaseDeDonnees.RecupererDonneesBase(sSQL, AccesModules.ListeModule.ModuleReleve.BDD(), True, Nothing, -1, Nothing, Nothing)

            ' Copies the entry dates into the statement row so the end-date choice below reads all
            ' three dates from one row; the receiving columns come from date aggregates, so they
            ' accept dates and nulls.
            T_Dates.Rows(0).Item("DATEOPE_MAX_ECR") = T_T_Dates.Rows(0).Item("DATEOPE_MAX_ECR")
            T_Dates.Rows(0).Item("DATEVAL_MAX_ECR") = T_T_Dates.Rows(0).Item("DATEVAL_MAX_ECR")


            sSQL = "SELECT REL_SOLDE_DEBUT FROM Releve " _
                    & "WHERE REL_NUM=" & Lrow_Cpt_Perso.Item("DOS_NUM_PREM_RLV").ToString & ";"

            ' Opening balance of the statement numbered DOS_NUM_PREM_RLV. A null table sends the
            ' account to ProchainCompte; no row or a null balance lets generation go on; a balance
            ' that differs from DOS_SOLDE_INI clears the account's three TRESO tables and also
            ' ends at ProchainCompte.
            T_PremierReleveEnCours = BaseDeDonnees.RecupererDonneesBase(sSQL, AccesModules.ListeModule.ModuleReleve.BDD(), True, Nothing, -1, Nothing, Nothing)

            ''Si un solde ouverture du premier releve a ete mise en base
            ''On verifie si il est le meme que le solde ouverture du turbo
            ''Dans le cas ou elle est different c'est que des elements ont ete supprimé
            ''Ou ajouté. On doit donc reglée le solde pour arreter les erreurs d'affichage. Ce qui implique 
            ''De supprimer les soldes et de regenerer.
            If Not T_PremierReleveEnCours Is Nothing Then
                If T_PremierReleveEnCours.Rows.Count <> 0 Then
                    If Not T_PremierReleveEnCours.Rows(0).Item("REL_SOLDE_DEBUT") Is Convert.DBNull Then
                        ' Both values are compared as Double after DirectCast, which needs each
                        ' column to hold a Double already. On a mismatch, for example 1200 against
                        ' 1000, the account ends with no rows in any of the three tables and its
                        ' flag cleared, so it is not selected again until DOS_GEN_SOLDE is set
                        ' once more.
                        If DirectCast(T_PremierReleveEnCours.Rows(0).Item("REL_SOLDE_DEBUT"), Double) <> DirectCast(Lrow_Cpt_Perso.Item("DOS_SOLDE_INI"), Double) Then
                            ''On supprimme toute la table treso_general
                            ''Et truncate sur les deux tables treso_detaillee_et treso_detaillee_qutoa
                            ''Et on passe en mode regeneration de cle pourtout le compte 

                            sSQL = "DELETE FROM TRESO_GENERALE WHERE DOS_CODE = " & Lrow_Cpt_Perso.Item("DOS_CODE").ToString & ";"

                            BaseDeDonnees.ExecuterRequete(sSQL, AccesModules.ListeModule.ModuleReleve.BDD(), True, Nothing, True, -1, Nothing)

                            sSQL = "DELETE FROM TRESO_DETAILLEE WHERE DOS_CODE = " & Lrow_Cpt_Perso.Item("DOS_CODE").ToString & ";"

                            BaseDeDonnees.ExecuterRequete(sSQL, AccesModules.ListeModule.ModuleReleve.BDD(), True, Nothing, True, -1, Nothing)

                            sSQL = "DELETE FROM TRESO_DETAILLEE_QUOTA WHERE DOS_CODE = " & Lrow_Cpt_Perso.Item("DOS_CODE").ToString & ";"

                            BaseDeDonnees.ExecuterRequete(sSQL, AccesModules.ListeModule.ModuleReleve.BDD(), True, Nothing, True, -1, Nothing)
                            GoTo ProchainCompte
                        End If
                    End If
                End If
            Else
                ' A null result table skips the account the same way as the mismatch path, without
                ' the deletes, and its flag is still cleared.
                GoTo ProchainCompte
            End If

            'fin de correction
            ''#################################################################################''
            ''################### Creation de la CLE PRIMAIRE de la table #################''
            'Trier T_Ecriture par DATE_Valeur et Date_Comptable
            sSQL = "SELECT FIRST(DOS_CODE), " _
                    & "ECR_DATEOPE, " _
                    & "Sum(IIF(ECR_PREV=0, ECR_MONTANT_TRANSMIS*1000, 0))/1000 AS MONTANT_COMPTABLE, " _
                    & "Sum(ECR_MONTANT_TRANSMIS*1000)/1000 AS MONTANT_COMPTABLE_PREV " _
                    & "FROM ECRITURE " _
                    & "WHERE DOS_CODE=" & Lrow_Cpt_Perso.Item("DOS_CODE").ToString _
                    & " AND ECR_05<>-1 AND ECR_COMMENTAIRE<>-1 " _
                    & "GROUP BY ECR_DATEOPE;"
            ' The statement above, using FIRST, serves the other engine; for SQL Server it is
            ' replaced by one grouping on both ECR_DATEOPE and DOS_CODE. Either way T_Ecriture
            ' ends with one row per operation date holding MONTANT_COMPTABLE (ECR_PREV=0 only) and
            ' MONTANT_COMPTABLE_PREV (all entries).
            If SQLHelper.IsBaseSQL(AccesModules.ListeModule.ModuleReleve.BDD()) Then
                sSQL = "SELECT DOS_CODE, " _
                       & "ECR_DATEOPE, " _
                       & "Sum( CASE WHEN ECR_PREV=0 THEN ECR_MONTANT_TRANSMIS*1000 ELSE 0 END)/1000 AS MONTANT_COMPTABLE, " _
                       & "Sum(ECR_MONTANT_TRANSMIS*1000)/1000 AS MONTANT_COMPTABLE_PREV " _
                       & "FROM ECRITURE " _
                       & "WHERE DOS_CODE= " & Lrow_Cpt_Perso.Item("DOS_CODE").ToString _
                       & " And ECR_05 != 1 And ECR_COMMENTAIRE != 1 " _
                       & "GROUP BY ECR_DATEOPE, DOS_CODE;"
            End If
            T_Ecriture = BaseDeDonnees.RecupererDonneesBase(sSQL, AccesModules.ListeModule.ModuleReleve.BDD(), True, Nothing, -1, Nothing, Nothing)

            sSQL = "SELECT FIRST(DOS_CODE), " _
                    & "ECR_DATEVAL, " _
                    & "Sum(IIF(ECR_PREV=0, ECR_MONTANT_TRANSMIS*1000, 0))/1000 AS MONTANT_VALEUR, " _
                    & "Sum(ECR_MONTANT_TRANSMIS*1000)/1000 AS MONTANT_VALEUR_PREV " _
                    & "FROM ECRITURE " _
                    & "WHERE DOS_CODE=" & Lrow_Cpt_Perso.Item("DOS_CODE").ToString _
                    & " AND ECR_05<>-1 AND ECR_COMMENTAIRE<>-1 " _
                    & "GROUP BY ECR_DATEVAL;"
            ' Same pattern keyed on value dates: the result has one row per ECR_DATEVAL with the
            ' MONTANT_VALEUR and MONTANT_VALEUR_PREV totals.
            If SQLHelper.IsBaseSQL(AccesModules.ListeModule.ModuleReleve.BDD()) Then
                sSQL = "Select DOS_CODE, " _
                        & "ECR_DATEVAL, Sum(CASE WHEN ECR_PREV=0 THEN ECR_MONTANT_TRANSMIS*1000 ELSE 0 END)/1000 As MONTANT_VALEUR,  " _
                        & "Sum(ECR_MONTANT_TRANSMIS*1000)/1000 As MONTANT_VALEUR_PREV " _
                        & "FROM ECRITURE WHERE DOS_CODE=" & Lrow_Cpt_Perso.Item("DOS_CODE").ToString _
                        & " And ECR_05 != 1 And ECR_COMMENTAIRE != 1 GROUP BY ECR_DATEVAL, DOS_CODE"
            End If

            ' Reassigning this variable leaves V_Dates untouched, so the day rows built below
            ' still go into the table created before the loop.
            T_Ecr_V = BaseDeDonnees.RecupererDonneesBase(sSQL, AccesModules.ListeModule.ModuleReleve.BDD(), True, Nothing, -1, Nothing, Nothing)


            ''About the great deb problem of the 15/02/2013 "alea" = generate function failure.
            ''We will rewrite so it is sure that the last releve of the generation see every thing even the last day even when it is incomplete 22/02/2013
            If Not T_Dates.Rows(0).Item("DATE_MAX_REL") Is Convert.DBNull Then
                ' An account without any statement of types 0, 1 or -1 has a null DATE_MAX_REL and
                ' leaves through ProchainCompte. Otherwise DateFinMax becomes the latest of the
                ' last statement end, the last operation date and the last value date, compared in
                ' whole days; with no entries at all only the statement end is used.
                If Not T_Dates.Rows(0).Item("DATEOPE_MAX_ECR") Is Convert.DBNull And Not T_Dates.Rows(0).Item("DATEVAL_MAX_ECR") Is Convert.DBNull Then
                    ' The statement end wins only when it is strictly later than both entry
                    ' maxima; otherwise the later entry date is taken, the operation date on a
                    ' tie. Example: statement end the 10th, last operation the 12th, last value
                    ' date the 11th: the 10th is not after the 12th and the value date is not
                    ' after the operation date, so DateFinMax is the 12th.
                    If DateDiff(DateInterval.Day, T_Dates.Rows(0).Item("DATEOPE_MAX_ECR"), T_Dates.Rows(0).Item("DATE_MAX_REL")) > 0 And DateDiff(DateInterval.Day, T_Dates.Rows(0).Item("DATEVAL_MAX_ECR"), T_Dates.Rows(0).Item("DATE_MAX_REL")) > 0 Then
                        DateFinMax = T_Dates.Rows(0).Item("DATE_MAX_REL")
                    Else
                        If DateDiff(DateInterval.Day, T_Dates.Rows(0).Item("DATEOPE_MAX_ECR"), T_Dates.Rows(0).Item("DATEVAL_MAX_ECR")) > 0 Then
                            DateFinMax = T_Dates.Rows(0).Item("DATEVAL_MAX_ECR")
                        Else
                            DateFinMax = T_Dates.Rows(0).Item("DATEOPE_MAX_ECR")
                        End If
                    End If
                Else
                    DateFinMax = T_Dates.Rows(0).Item("DATE_MAX_REL")
                End If
            Else
                GoTo ProchainCompte
            End If
            'end 22/02/2013 


            If Not T_Dates.Rows(0).Item("DATE_Min") Is Convert.DBNull Then
                ' This is the account's earliest statement start, the same date DateDeb took from
                ' V_DateMin through the same type filter, so the day rows begin exactly where the
                ' opening balances were computed.
                DateDebMin = T_Dates.Rows(0).Item("DATE_MIN")
                If DateDebMin < DateTmp Then
                    DateTmp = DateDebMin
                End If
            Else
                GoTo ProchainCompte
            End If
            ''########################################################################'

            V_Dates.Table.Rows.Clear()
            Dim Lrow_Date As DataRow
            ' Adds one row per day from DateDebMin through the day after DateFinMax, both
            ' included, moving DateDebMin forward as it goes. Example: a start on the 1st and
            ' DateFinMax on the 3rd yields rows for the 1st, 2nd, 3rd and 4th; the four balance
            ' columns stay null until the next loop fills them.
            While DateDiff(DateInterval.Day, DateDebMin, DateFinMax.AddDays(1)) >= 0
                Lrow_Date = V_Dates.Table.NewRow
                Lrow_Date.Item("DATE_COMPTABLE") = DateDebMin
                Lrow_Date.Item("DOS_CODE") = Lrow_Cpt_Perso.Item("DOS_CODE")
                V_Dates.Table.Rows.Add(Lrow_Date)
                DateDebMin = DateDebMin.AddDays(1)
            End While


            ' Sorting each view on its date column lets Find look a day up directly; each source
            ' has one row per date, so Find returns that row's index, or -1 when nothing falls on
            ' that day.
            V_Ecriture = New DataView(T_Ecriture)
            V_Solde = New DataView(T_Ecr_V)

            V_Ecriture.Sort = "ECR_DATEOPE"
            V_Solde.Sort = "ECR_DATEVAL"

            Dim IndexLigneEcr As Integer = 0
            Dim IndexLigneSol As Integer = 0

            ' Walks the days oldest first, in the order they were added. Each row receives the
            ' balance before that day's movements, and the day's totals are added afterwards, so
            ' the row for the day after DateFinMax carries the balance after every movement.
            ' Example: CumulC 1000, +200 on the 1st, nothing on the 2nd: the 1st gets 1000 and the
            ' 2nd gets 1200.
            For Each Lrow_Date In V_Dates.Table.Rows
                'rechercher les date correspondantes dans les tables datatable
                'T_Ecriture
                IndexLigneEcr = V_Ecriture.Find(Lrow_Date.Item("DATE_COMPTABLE"))
                ' Find needs an exact key match, so a day's totals are picked up only when the
                ' entry date equals that row's DATE_COMPTABLE. Entries before DateDebMin are
                ' already in the opening balances and none lies after DateFinMax, so each entry
                ' within the range reaches each balance once.
                IndexLigneSol = V_Solde.Find(Lrow_Date.Item("DATE_COMPTABLE"))

                'ajout solde en fonction de date ecritures
                If IndexLigneEcr <> -1 Then
                    Lrow_Date.Item("SOLDE_COMPTABLE") = CumulC
                    Lrow_Date.Item("SOLDE_COMPTABLE_PREV") = CumulCPrev
                    ' Each day's total is rounded to five decimals before entering the running
                    ' balance, so stored balances are sums of rounded daily totals.
                    CumulC += Math.Round(CType(V_Ecriture.Item(IndexLigneEcr).Item("MONTANT_COMPTABLE"), Decimal), 5)
                    CumulCPrev += Math.Round(CType(V_Ecriture.Item(IndexLigneEcr).Item("MONTANT_COMPTABLE_PREV"), Decimal), 5)
                Else
                    Lrow_Date.Item("SOLDE_COMPTABLE") = CumulC
                    Lrow_Date.Item("SOLDE_COMPTABLE_PREV") = CumulCPrev
                End If
                'ajout solde en fonction de date ecritures
                If IndexLigneSol <> -1 Then
                    ' The value balances follow the same rule against V_Solde, whose keys are
                    ' value dates; a given day may carry operation totals, value totals, both or
                    ' neither.
                    Lrow_Date.Item("SOLDE_VALEUR") = CumulV
                    Lrow_Date.Item("SOLDE_VALEUR_PREV") = CumulVPrev
                    CumulV += Math.Round(CType(V_Solde.Item(IndexLigneSol).Item("MONTANT_VALEUR"), Decimal), 5)
                    CumulVPrev += Math.Round(CType(V_Solde.Item(IndexLigneSol).Item("MONTANT_VALEUR_PREV"), Decimal), 5)
                Else
                    Lrow_Date.Item("SOLDE_VALEUR") = CumulV
                    Lrow_Date.Item("SOLDE_VALEUR_PREV") = CumulVPrev
                End If
            Next

            'generation de la commande sql pour insertion dans la base
            Dim sListeRequete As New List(Of String)


            ' Builds one INSERT per day row, all sent later in a single transaction. The first
            ' form quotes every value and relies on the default string conversion of the date and
            ' the balances; the SQL Server form writes the balances unquoted through
            ' TransformeCStr with commas turned into points, but keeps the date quoted in its
            ' default string form.
            For Each Lrow_Date In V_Dates.Table.Rows
                'requete d'insertion dans la bdd
                sSQL = String.Format("INSERT INTO TRESO_GENERALE (DOS_CODE, DATE_COMPTABLE, SOLDE_COMPTABLE, SOLDE_COMPTABLE_PREV, SOLDE_VALEUR, SOLDE_VALEUR_PREV, DOS_DEVISE) VALUES ( '{0}', '{1}', '{2}', '{3}', '{4}', '{5}', '{6}');",
                                             Lrow_Date.Item("DOS_CODE"), _
                                             Lrow_Date.Item("DATE_COMPTABLE"), _
                                             Lrow_Date.Item("SOLDE_COMPTABLE"), _
                                             Lrow_Date.Item("SOLDE_COMPTABLE_PREV"), _
                                             Lrow_Date.Item("SOLDE_VALEUR"), _
                                             Lrow_Date.Item("SOLDE_VALEUR_PREV"), _
                                             Devise)

                If SQLHelper.IsBaseSQL(AccesModules.ListeModule.ModuleReleve.BDD()) Then
                    sSQL = String.Format("INSERT INTO TRESO_GENERALE (DOS_CODE, DATE_COMPTABLE, SOLDE_COMPTABLE, SOLDE_COMPTABLE_PREV, SOLDE_VALEUR, SOLDE_VALEUR_PREV, DOS_DEVISE) VALUES ( '{0}', '{1}', {2}, {3}, {4}, {5}, '{6}');",
                               Lrow_Date.Item("DOS_CODE"), _
                               Lrow_Date.Item("DATE_COMPTABLE"), _
                               General.TransformeCStr(Lrow_Date.Item("SOLDE_COMPTABLE"), False, True).Replace(",", "."), _
                               General.TransformeCStr(Lrow_Date.Item("SOLDE_COMPTABLE_PREV"), False, True).Replace(",", "."), _
                               General.TransformeCStr(Lrow_Date.Item("SOLDE_VALEUR"), False, True).Replace(",", "."), _
                               General.TransformeCStr(Lrow_Date.Item("SOLDE_VALEUR_PREV"), False, True).Replace(",", "."), _
                               Devise)
                End If

                sListeRequete.Add(sSQL)
            Next


            Dim retour As Integer = 0
            ' A failed transaction leaves through Continue For and skips ProchainCompte, so
            ' DOS_GEN_SOLDE stays set and the account is taken again on the next run. Every GoTo
            ' exit clears the flag instead.
            retour = BaseDeDonnees.ExecuterTransaction(sListeRequete, AccesModules.ListeModule.ModuleReleve.BDD(), Nothing)

            ''GERER LE CAS OU DU MONTANT EST EN TEXTE
            If retour = -1 Then
                ' A result of -1 is the only value treated as failure here; the detail section is
                ' then skipped for this account too.
                ExisteErreur = True
                Continue For
            End If

            '###################################################################################################################'
            '########################################### Creation DETAILLEE #####################################################'
            '###################################################################################################################'
            ''Up + 1 groupe pour gerer les cheques pour le cpt .usd
            ''11/06/2013
            If T_GroupOpe.Rows.Count = 14 Then
                ' Reached only when GROUPE_OPERATION has exactly fourteen rows; any other count
                ' skips to ProchainCompte with no detail rows. CODE_GROUPE is chosen per entry: a
                ' negative amount is tested against the ECR_CODEOPE lists of rows 0 to 6 in order
                ' and falls back to row 7's code; a zero or positive amount is tested against rows
                ' 8 to 12 with row 13 as fallback. Placeholders 26 to 51 repeat 0 to 25 because
                ' GROUP BY must repeat the expression, and 52 is the account code.
                sSQL = String.Format("SELECT FIRST(DOS_CODE) AS ID_COMPTE, ECR_DATEVAL, " _
                      & "Sum(IIF(ECR_PREV = 0, ECR_MONTANT_TRANSMIS, 0)) as MONTANT, " _
                      & "Sum(IIF(ECR_PREV <> 0, ECR_MONTANT_TRANSMIS, 0)) AS MONTANTPREV, " _
                      & "IIF(ECR_MONTANT_TRANSMIS<0, " _
                      & "IIF(ECR_CODEOPE In ({0}),'{1}', " _
                      & "IIF(ECR_CODEOPE In ({2}), '{3}', " _
                      & "IIF(ECR_CODEOPE In ({4}), '{5}', " _
                      & "IIF(ECR_CODEOPE In ({6}), '{7}', " _
                      & "IIF(ECR_CODEOPE In ({8}), '{9}', " _
                      & "IIF(ECR_CODEOPE In ({10}), '{11}', " _
                      & "IIF(ECR_CODEOPE In ({12}), '{13}', '{14}'))))))), " _
                      & "IIF(ECR_CODEOPE In ({15}), '{16}', " _
                      & "IIF(ECR_CODEOPE In ({17}), '{18}', " _
                      & "IIF(ECR_CODEOPE In ({19}), '{20}', " _
                      & "IIF(ECR_CODEOPE In ({21}), '{22}', " _
                      & "IIF(ECR_CODEOPE In ({23}), '{24}', '{25}')))))) AS CODE_GROUPE " _
                      & "FROM ECRITURE " _
                      & "WHERE DOS_CODE={52} AND ECR_05=False AND ECR_COMMENTAIRE<>-1 " _
                      & "GROUP BY ecriture.ECR_DATEVAL , " _
                      & "IIF(ECR_MONTANT_TRANSMIS<0, " _
                      & "IIF(ECR_CODEOPE In ({26}),'{27}', " _
                      & "IIF(ECR_CODEOPE In ({28}), '{29}', " _
                      & "IIF(ECR_CODEOPE In ({30}), '{31}', " _
                      & "IIF(ECR_CODEOPE In ({32}), '{33}', " _
                      & "IIF(ECR_CODEOPE In ({34}), '{35}', " _
                      & "IIF(ECR_CODEOPE In ({36}), '{37}', " _
                      & "IIF(ECR_CODEOPE In ({38}), '{39}', '{40}'))))))), " _
                      & "IIF(ECR_CODEOPE In ({41}), '{42}', " _
                      & "IIF(ECR_CODEOPE In ({43}), '{44}', " _
                      & "IIF(ECR_CODEOPE In ({45}), '{46}', " _
                      & "IIF(ECR_CODEOPE In ({47}), '{48}', IIF(ECR_CODEOPE In ({49}), '{50}', '{51}'))))));",
                             T_GroupOpe.Rows(0).Item("ECR_CODEOPE"), _
                             T_GroupOpe.Rows(0).Item("CODE_GROUPE_OPE"), _
                             T_GroupOpe.Rows(1).Item("ECR_CODEOPE"), _
                             T_GroupOpe.Rows(1).Item("CODE_GROUPE_OPE"), _
                             T_GroupOpe.Rows(2).Item("ECR_CODEOPE"), _
                             T_GroupOpe.Rows(2).Item("CODE_GROUPE_OPE"), _
                             T_GroupOpe.Rows(3).Item("ECR_CODEOPE"), _
                             T_GroupOpe.Rows(3).Item("CODE_GROUPE_OPE"), _
                             T_GroupOpe.Rows(4).Item("ECR_CODEOPE"), _
                             T_GroupOpe.Rows(4).Item("CODE_GROUPE_OPE"), _
                             T_GroupOpe.Rows(5).Item("ECR_CODEOPE"), _
                             T_GroupOpe.Rows(5).Item("CODE_GROUPE_OPE"), _
                             T_GroupOpe.Rows(6).Item("ECR_CODEOPE"), _
                             T_GroupOpe.Rows(6).Item("CODE_GROUPE_OPE"), _
                             T_GroupOpe.Rows(7).Item("CODE_GROUPE_OPE"), _
                             T_GroupOpe.Rows(8).Item("ECR_CODEOPE"), _
                             T_GroupOpe.Rows(8).Item("CODE_GROUPE_OPE"), _
                             T_GroupOpe.Rows(9).Item("ECR_CODEOPE"), _
                             T_GroupOpe.Rows(9).Item("CODE_GROUPE_OPE"), _
                             T_GroupOpe.Rows(10).Item("ECR_CODEOPE"), _
                             T_GroupOpe.Rows(10).Item("CODE_GROUPE_OPE"), _
                             T_GroupOpe.Rows(11).Item("ECR_CODEOPE"), _
                             T_GroupOpe.Rows(11).Item("CODE_GROUPE_OPE"), _
                             T_GroupOpe.Rows(12).Item("ECR_CODEOPE"), _
                             T_GroupOpe.Rows(12).Item("CODE_GROUPE_OPE"), _
                             T_GroupOpe.Rows(13).Item("CODE_GROUPE_OPE"), _
                             T_GroupOpe.Rows(0).Item("ECR_CODEOPE"), _
                             T_GroupOpe.Rows(0).Item("CODE_GROUPE_OPE"), _
                             T_GroupOpe.Rows(1).Item("ECR_CODEOPE"), _
                             T_GroupOpe.Rows(1).Item("CODE_GROUPE_OPE"), _
                             T_GroupOpe.Rows(2).Item("ECR_CODEOPE"), _
                             T_GroupOpe.Rows(2).Item("CODE_GROUPE_OPE"), _
                             T_GroupOpe.Rows(3).Item("ECR_CODEOPE"), _
                             T_GroupOpe.Rows(3).Item("CODE_GROUPE_OPE"), _
                             T_GroupOpe.Rows(4).Item("ECR_CODEOPE"), _
                             T_GroupOpe.Rows(4).Item("CODE_GROUPE_OPE"), _
                             T_GroupOpe.Rows(5).Item("ECR_CODEOPE"), _
                             T_GroupOpe.Rows(5).Item("CODE_GROUPE_OPE"), _
                             T_GroupOpe.Rows(6).Item("ECR_CODEOPE"), _
                             T_GroupOpe.Rows(6).Item("CODE_GROUPE_OPE"), _
                             T_GroupOpe.Rows(7).Item("CODE_GROUPE_OPE"), _
                             T_GroupOpe.Rows(8).Item("ECR_CODEOPE"), _
                             T_GroupOpe.Rows(8).Item("CODE_GROUPE_OPE"), _
                             T_GroupOpe.Rows(9).Item("ECR_CODEOPE"), _
                             T_GroupOpe.Rows(9).Item("CODE_GROUPE_OPE"), _
                             T_GroupOpe.Rows(10).Item("ECR_CODEOPE"), _
                             T_GroupOpe.Rows(10).Item("CODE_GROUPE_OPE"), _
                             T_GroupOpe.Rows(11).Item("ECR_CODEOPE"), _
                             T_GroupOpe.Rows(11).Item("CODE_GROUPE_OPE"), _
                             T_GroupOpe.Rows(12).Item("ECR_CODEOPE"), _
                             T_GroupOpe.Rows(12).Item("CODE_GROUPE_OPE"), _
                             T_GroupOpe.Rows(13).Item("CODE_GROUPE_OPE"), _
                             Lrow_Cpt_Perso.Item("DOS_CODE"))


                ' Each ECR_CODEOPE value is placed inside In (...) as raw text, so it has to read
                ' as a valid SQL list, while the CODE_GROUPE_OPE values are quoted. Rows 7 and 13
                ' supply only a code; their ECR_CODEOPE is never read. This form differs in taking
                ' DOS_CODE from the GROUP BY instead of FIRST and in testing flags against 0 and
                ' 1.
                If SQLHelper.IsBaseSQL(AccesModules.ListeModule.ModuleReleve.BDD()) Then
                    sSQL = String.Format("SELECT DOS_CODE AS ID_COMPTE, ECR_DATEVAL, " _
                   & "Sum(IIF(ECR_PREV = 0, ECR_MONTANT_TRANSMIS, 0)) as MONTANT, " _
                   & "Sum(IIF(ECR_PREV <> 0, ECR_MONTANT_TRANSMIS, 0)) AS MONTANTPREV, " _
                   & "IIF(ECR_MONTANT_TRANSMIS<0, " _
                   & "IIF(ECR_CODEOPE In ({0}),'{1}', " _
                   & "IIF(ECR_CODEOPE In ({2}), '{3}', " _
                   & "IIF(ECR_CODEOPE In ({4}), '{5}', " _
                   & "IIF(ECR_CODEOPE In ({6}), '{7}', " _
                   & "IIF(ECR_CODEOPE In ({8}), '{9}', " _
                   & "IIF(ECR_CODEOPE In ({10}), '{11}', " _
                   & "IIF(ECR_CODEOPE In ({12}), '{13}', '{14}'))))))), " _
                   & "IIF(ECR_CODEOPE In ({15}), '{16}', " _
                   & "IIF(ECR_CODEOPE In ({17}), '{18}', " _
                   & "IIF(ECR_CODEOPE In ({19}), '{20}', " _
                   & "IIF(ECR_CODEOPE In ({21}), '{22}', " _
                   & "IIF(ECR_CODEOPE In ({23}), '{24}', '{25}')))))) AS CODE_GROUPE " _
                   & "FROM ECRITURE " _
                   & "WHERE DOS_CODE={52} AND ECR_05=0 AND ECR_COMMENTAIRE != 1 " _
                   & "GROUP BY ecriture.ECR_DATEVAL , ecriture.DOS_CODE, " _
                   & "IIF(ECR_MONTANT_TRANSMIS<0, " _
                   & "IIF(ECR_CODEOPE In ({26}),'{27}', " _
                   & "IIF(ECR_CODEOPE In ({28}), '{29}', " _
                   & "IIF(ECR_CODEOPE In ({30}), '{31}', " _
                   & "IIF(ECR_CODEOPE In ({32}), '{33}', " _
                   & "IIF(ECR_CODEOPE In ({34}), '{35}', " _
                   & "IIF(ECR_CODEOPE In ({36}), '{37}', " _
                   & "IIF(ECR_CODEOPE In ({38}), '{39}', '{40}'))))))), " _
                   & "IIF(ECR_CODEOPE In ({41}), '{42}', " _
                   & "IIF(ECR_CODEOPE In ({43}), '{44}', " _
                   & "IIF(ECR_CODEOPE In ({45}), '{46}', " _
                   & "IIF(ECR_CODEOPE In ({47}), '{48}', IIF(ECR_CODEOPE In ({49}), '{50}', '{51}'))))));",
                                           T_GroupOpe.Rows(0).Item("ECR_CODEOPE"), _
                                           T_GroupOpe.Rows(0).Item("CODE_GROUPE_OPE"), _
                                           T_GroupOpe.Rows(1).Item("ECR_CODEOPE"), _
                                           T_GroupOpe.Rows(1).Item("CODE_GROUPE_OPE"), _
                                           T_GroupOpe.Rows(2).Item("ECR_CODEOPE"), _
                                           T_GroupOpe.Rows(2).Item("CODE_GROUPE_OPE"), _
                                           T_GroupOpe.Rows(3).Item("ECR_CODEOPE"), _
                                           T_GroupOpe.Rows(3).Item("CODE_GROUPE_OPE"), _
                                           T_GroupOpe.Rows(4).Item("ECR_CODEOPE"), _
                                           T_GroupOpe.Rows(4).Item("CODE_GROUPE_OPE"), _
                                           T_GroupOpe.Rows(5).Item("ECR_CODEOPE"), _
                                           T_GroupOpe.Rows(5).Item("CODE_GROUPE_OPE"), _
                                           T_GroupOpe.Rows(6).Item("ECR_CODEOPE"), _
                                           T_GroupOpe.Rows(6).Item("CODE_GROUPE_OPE"), _
                                           T_GroupOpe.Rows(7).Item("CODE_GROUPE_OPE"), _
                                           T_GroupOpe.Rows(8).Item("ECR_CODEOPE"), _
                                           T_GroupOpe.Rows(8).Item("CODE_GROUPE_OPE"), _
                                           T_GroupOpe.Rows(9).Item("ECR_CODEOPE"), _
                                           T_GroupOpe.Rows(9).Item("CODE_GROUPE_OPE"), _
                                           T_GroupOpe.Rows(10).Item("ECR_CODEOPE"), _
                                           T_GroupOpe.Rows(10).Item("CODE_GROUPE_OPE"), _
                                           T_GroupOpe.Rows(11).Item("ECR_CODEOPE"), _
                                           T_GroupOpe.Rows(11).Item("CODE_GROUPE_OPE"), _
                                           T_GroupOpe.Rows(12).Item("ECR_CODEOPE"), _
                                           T_GroupOpe.Rows(12).Item("CODE_GROUPE_OPE"), _
                                           T_GroupOpe.Rows(13).Item("CODE_GROUPE_OPE"), _
                                           T_GroupOpe.Rows(0).Item("ECR_CODEOPE"), _
                                           T_GroupOpe.Rows(0).Item("CODE_GROUPE_OPE"), _
                                           T_GroupOpe.Rows(1).Item("ECR_CODEOPE"), _
                                           T_GroupOpe.Rows(1).Item("CODE_GROUPE_OPE"), _
                                           T_GroupOpe.Rows(2).Item("ECR_CODEOPE"), _
                                           T_GroupOpe.Rows(2).Item("CODE_GROUPE_OPE"), _
                                           T_GroupOpe.Rows(3).Item("ECR_CODEOPE"), _
                                           T_GroupOpe.Rows(3).Item("CODE_GROUPE_OPE"), _
                                           T_GroupOpe.Rows(4).Item("ECR_CODEOPE"), _
                                           T_GroupOpe.Rows(4).Item("CODE_GROUPE_OPE"), _
                                           T_GroupOpe.Rows(5).Item("ECR_CODEOPE"), _
                                           T_GroupOpe.Rows(5).Item("CODE_GROUPE_OPE"), _
                                           T_GroupOpe.Rows(6).Item("ECR_CODEOPE"), _
                                           T_GroupOpe.Rows(6).Item("CODE_GROUPE_OPE"), _
                                           T_GroupOpe.Rows(7).Item("CODE_GROUPE_OPE"), _
                                           T_GroupOpe.Rows(8).Item("ECR_CODEOPE"), _
                                           T_GroupOpe.Rows(8).Item("CODE_GROUPE_OPE"), _
                                           T_GroupOpe.Rows(9).Item("ECR_CODEOPE"), _
                                           T_GroupOpe.Rows(9).Item("CODE_GROUPE_OPE"), _
                                           T_GroupOpe.Rows(10).Item("ECR_CODEOPE"), _
                                           T_GroupOpe.Rows(10).Item("CODE_GROUPE_OPE"), _
                                           T_GroupOpe.Rows(11).Item("ECR_CODEOPE"), _
                                           T_GroupOpe.Rows(11).Item("CODE_GROUPE_OPE"), _
                                           T_GroupOpe.Rows(12).Item("ECR_CODEOPE"), _
                                           T_GroupOpe.Rows(12).Item("CODE_GROUPE_OPE"), _
                                           T_GroupOpe.Rows(13).Item("CODE_GROUPE_OPE"), _
                                           Lrow_Cpt_Perso.Item("DOS_CODE"))
                End If

                ' One row per value date and group code. MONTANT sums entries with ECR_PREV=0 and
                ' MONTANTPREV only the others, unlike the general section where the _PREV totals
                ' include every entry. Example: on one value date, ECR_PREV=0 entries of -30 and
                ' -20 whose codes are in row 2's list and one of +50 matching none of rows 8 to 12
                ' give two rows: row 2's code with -50 and row 13's code with 50.
                T_DetailLigne_Ec = BaseDeDonnees.RecupererDonneesBase(sSQL, AccesModules.ListeModule.ModuleReleve.BDD(), True, Nothing, -1, Nothing, Nothing)

                '#########display  limite par compte qui doit etre afficher au total et pas au detail ##########
                'a afficher au total pas au detail
                'construire la requete pour prendre en compte les previsions spécifiques
                If currentQuotaManager Is Nothing Then currentQuotaManager = New QuotaManager()
                ' currentQuotaManager is created only while still Nothing, so one instance serves
                ' all later accounts and calls. The quota query repeats the detail query with
                ' ToConditionSurCodeOpe's text for this account as placeholder 53, right after the
                ' fixed filter and directly before GROUP BY with no separator, so that text must
                ' be empty or a full extra condition with its own leading connective and trailing
                ' space.
                sSQL = String.Format("SELECT FIRST(DOS_CODE) AS ID_COMPTE, ECR_DATEVAL, " _
                        & "Sum(IIF(ECR_PREV = 0, ECR_MONTANT_TRANSMIS, 0)) as MONTANT, " _
                        & "Sum(IIF(ECR_PREV <> 0, ECR_MONTANT_TRANSMIS, 0)) AS MONTANTPREV, " _
                        & "IIF(ECR_MONTANT_TRANSMIS<0, " _
                        & "IIF(ECR_CODEOPE In ({0}),'{1}', " _
                        & "IIF(ECR_CODEOPE In ({2}), '{3}', " _
                        & "IIF(ECR_CODEOPE In ({4}), '{5}', " _
                        & "IIF(ECR_CODEOPE In ({6}), '{7}', " _
                        & "IIF(ECR_CODEOPE In ({8}), '{9}', " _
                        & "IIF(ECR_CODEOPE In ({10}), '{11}', " _
                        & "IIF(ECR_CODEOPE In ({12}), '{13}', '{14}'))))))), " _
                        & "IIF(ECR_CODEOPE In ({15}), '{16}', " _
                        & "IIF(ECR_CODEOPE In ({17}), '{18}', " _
                        & "IIF(ECR_CODEOPE In ({19}), '{20}', " _
                        & "IIF(ECR_CODEOPE In ({21}), '{22}', " _
                        & "IIF(ECR_CODEOPE In ({23}), '{24}', '{25}')))))) AS CODE_GROUPE " _
                        & "FROM ECRITURE " _
                        & "WHERE DOS_CODE={52} AND ECR_05=False AND ECR_COMMENTAIRE<>-1 {53}" _
                        & "GROUP BY ecriture.ECR_DATEVAL , " _
                        & "IIF(ECR_MONTANT_TRANSMIS<0, " _
                        & "IIF(ECR_CODEOPE In ({26}),'{27}', " _
                        & "IIF(ECR_CODEOPE In ({28}), '{29}', " _
                        & "IIF(ECR_CODEOPE In ({30}), '{31}', " _
                        & "IIF(ECR_CODEOPE In ({32}), '{33}', " _
                        & "IIF(ECR_CODEOPE In ({34}), '{35}', " _
                        & "IIF(ECR_CODEOPE In ({36}), '{37}', " _
                        & "IIF(ECR_CODEOPE In ({38}), '{39}', '{40}'))))))), " _
                        & "IIF(ECR_CODEOPE In ({41}), '{42}', " _
                        & "IIF(ECR_CODEOPE In ({43}), '{44}', " _
                        & "IIF(ECR_CODEOPE In ({45}), '{46}', " _
                        & "IIF(ECR_CODEOPE In ({47}), '{48}', IIF(ECR_CODEOPE In ({49}), '{50}', '{51}'))))));",
                               T_GroupOpe.Rows(0).Item("ECR_CODEOPE"), _
                               T_GroupOpe.Rows(0).Item("CODE_GROUPE_OPE"), _
                               T_GroupOpe.Rows(1).Item("ECR_CODEOPE"), _
                               T_GroupOpe.Rows(1).Item("CODE_GROUPE_OPE"), _
                               T_GroupOpe.Rows(2).Item("ECR_CODEOPE"), _
                               T_GroupOpe.Rows(2).Item("CODE_GROUPE_OPE"), _
                               T_GroupOpe.Rows(3).Item("ECR_CODEOPE"), _
                               T_GroupOpe.Rows(3).Item("CODE_GROUPE_OPE"), _
                               T_GroupOpe.Rows(4).Item("ECR_CODEOPE"), _
                               T_GroupOpe.Rows(4).Item("CODE_GROUPE_OPE"), _
                               T_GroupOpe.Rows(5).Item("ECR_CODEOPE"), _
                               T_GroupOpe.Rows(5).Item("CODE_GROUPE_OPE"), _
                               T_GroupOpe.Rows(6).Item("ECR_CODEOPE"), _
                               T_GroupOpe.Rows(6).Item("CODE_GROUPE_OPE"), _
                               T_GroupOpe.Rows(7).Item("CODE_GROUPE_OPE"), _
                               T_GroupOpe.Rows(8).Item("ECR_CODEOPE"), _
                               T_GroupOpe.Rows(8).Item("CODE_GROUPE_OPE"), _
                               T_GroupOpe.Rows(9).Item("ECR_CODEOPE"), _
                               T_GroupOpe.Rows(9).Item("CODE_GROUPE_OPE"), _
                               T_GroupOpe.Rows(10).Item("ECR_CODEOPE"), _
                               T_GroupOpe.Rows(10).Item("CODE_GROUPE_OPE"), _
                               T_GroupOpe.Rows(11).Item("ECR_CODEOPE"), _
                               T_GroupOpe.Rows(11).Item("CODE_GROUPE_OPE"), _
                               T_GroupOpe.Rows(12).Item("ECR_CODEOPE"), _
                               T_GroupOpe.Rows(12).Item("CODE_GROUPE_OPE"), _
                               T_GroupOpe.Rows(13).Item("CODE_GROUPE_OPE"), _
                               T_GroupOpe.Rows(0).Item("ECR_CODEOPE"), _
                               T_GroupOpe.Rows(0).Item("CODE_GROUPE_OPE"), _
                               T_GroupOpe.Rows(1).Item("ECR_CODEOPE"), _
                               T_GroupOpe.Rows(1).Item("CODE_GROUPE_OPE"), _
                               T_GroupOpe.Rows(2).Item("ECR_CODEOPE"), _
                               T_GroupOpe.Rows(2).Item("CODE_GROUPE_OPE"), _
                               T_GroupOpe.Rows(3).Item("ECR_CODEOPE"), _
                               T_GroupOpe.Rows(3).Item("CODE_GROUPE_OPE"), _
                               T_GroupOpe.Rows(4).Item("ECR_CODEOPE"), _
                               T_GroupOpe.Rows(4).Item("CODE_GROUPE_OPE"), _
                               T_GroupOpe.Rows(5).Item("ECR_CODEOPE"), _
                               T_GroupOpe.Rows(5).Item("CODE_GROUPE_OPE"), _
                               T_GroupOpe.Rows(6).Item("ECR_CODEOPE"), _
                               T_GroupOpe.Rows(6).Item("CODE_GROUPE_OPE"), _
                               T_GroupOpe.Rows(7).Item("CODE_GROUPE_OPE"), _
                               T_GroupOpe.Rows(8).Item("ECR_CODEOPE"), _
                               T_GroupOpe.Rows(8).Item("CODE_GROUPE_OPE"), _
                               T_GroupOpe.Rows(9).Item("ECR_CODEOPE"), _
                               T_GroupOpe.Rows(9).Item("CODE_GROUPE_OPE"), _
                               T_GroupOpe.Rows(10).Item("ECR_CODEOPE"), _
                               T_GroupOpe.Rows(10).Item("CODE_GROUPE_OPE"), _
                               T_GroupOpe.Rows(11).Item("ECR_CODEOPE"), _
                               T_GroupOpe.Rows(11).Item("CODE_GROUPE_OPE"), _
                               T_GroupOpe.Rows(12).Item("ECR_CODEOPE"), _
                               T_GroupOpe.Rows(12).Item("CODE_GROUPE_OPE"), _
                               T_GroupOpe.Rows(13).Item("CODE_GROUPE_OPE"), _
                               Lrow_Cpt_Perso.Item("DOS_CODE"), _
                               currentQuotaManager.ToConditionSurCodeOpe(CStr(Lrow_Cpt_Perso.Item("DOS_CODE"))))
                ' SQL Server form of the quota query, with the same differences as the detail
                ' query and the same placeholder 53.
                If SQLHelper.IsBaseSQL(AccesModules.ListeModule.ModuleReleve.BDD()) Then
                    sSQL = String.Format("SELECT DOS_CODE AS ID_COMPTE, ECR_DATEVAL, " _
                    & "Sum(IIF(ECR_PREV = 0, ECR_MONTANT_TRANSMIS, 0)) as MONTANT, " _
                    & "Sum(IIF(ECR_PREV <> 0, ECR_MONTANT_TRANSMIS, 0)) AS MONTANTPREV, " _
                    & "IIF(ECR_MONTANT_TRANSMIS<0, " _
                    & "IIF(ECR_CODEOPE In ({0}),'{1}', " _
                    & "IIF(ECR_CODEOPE In ({2}), '{3}', " _
                    & "IIF(ECR_CODEOPE In ({4}), '{5}', " _
                    & "IIF(ECR_CODEOPE In ({6}), '{7}', " _
                    & "IIF(ECR_CODEOPE In ({8}), '{9}', " _
                    & "IIF(ECR_CODEOPE In ({10}), '{11}', " _
                    & "IIF(ECR_CODEOPE In ({12}), '{13}', '{14}'))))))), " _
                    & "IIF(ECR_CODEOPE In ({15}), '{16}', " _
                    & "IIF(ECR_CODEOPE In ({17}), '{18}', " _
                    & "IIF(ECR_CODEOPE In ({19}), '{20}', " _
                    & "IIF(ECR_CODEOPE In ({21}), '{22}', " _
                    & "IIF(ECR_CODEOPE In ({23}), '{24}', '{25}')))))) AS CODE_GROUPE " _
                    & "FROM ECRITURE " _
                    & "WHERE DOS_CODE={52} AND ECR_05=0 AND ECR_COMMENTAIRE != 1 {53}" _
                    & "GROUP BY ecriture.ECR_DATEVAL, ecriture.DOS_CODE , " _
                    & "IIF(ECR_MONTANT_TRANSMIS<0, " _
                    & "IIF(ECR_CODEOPE In ({26}),'{27}', " _
                    & "IIF(ECR_CODEOPE In ({28}), '{29}', " _
                    & "IIF(ECR_CODEOPE In ({30}), '{31}', " _
                    & "IIF(ECR_CODEOPE In ({32}), '{33}', " _
                    & "IIF(ECR_CODEOPE In ({34}), '{35}', " _
                    & "IIF(ECR_CODEOPE In ({36}), '{37}', " _
                    & "IIF(ECR_CODEOPE In ({38}), '{39}', '{40}'))))))), " _
                    & "IIF(ECR_CODEOPE In ({41}), '{42}', " _
                    & "IIF(ECR_CODEOPE In ({43}), '{44}', " _
                    & "IIF(ECR_CODEOPE In ({45}), '{46}', " _
                    & "IIF(ECR_CODEOPE In ({47}), '{48}', IIF(ECR_CODEOPE In ({49}), '{50}', '{51}'))))));",
                            T_GroupOpe.Rows(0).Item("ECR_CODEOPE"), _
                            T_GroupOpe.Rows(0).Item("CODE_GROUPE_OPE"), _
                            T_GroupOpe.Rows(1).Item("ECR_CODEOPE"), _
                            T_GroupOpe.Rows(1).Item("CODE_GROUPE_OPE"), _
                            T_GroupOpe.Rows(2).Item("ECR_CODEOPE"), _
                            T_GroupOpe.Rows(2).Item("CODE_GROUPE_OPE"), _
                            T_GroupOpe.Rows(3).Item("ECR_CODEOPE"), _
                            T_GroupOpe.Rows(3).Item("CODE_GROUPE_OPE"), _
                            T_GroupOpe.Rows(4).Item("ECR_CODEOPE"), _
                            T_GroupOpe.Rows(4).Item("CODE_GROUPE_OPE"), _
                            T_GroupOpe.Rows(5).Item("ECR_CODEOPE"), _
                            T_GroupOpe.Rows(5).Item("CODE_GROUPE_OPE"), _
                            T_GroupOpe.Rows(6).Item("ECR_CODEOPE"), _
                            T_GroupOpe.Rows(6).Item("CODE_GROUPE_OPE"), _
                            T_GroupOpe.Rows(7).Item("CODE_GROUPE_OPE"), _
                            T_GroupOpe.Rows(8).Item("ECR_CODEOPE"), _
                            T_GroupOpe.Rows(8).Item("CODE_GROUPE_OPE"), _
                            T_GroupOpe.Rows(9).Item("ECR_CODEOPE"), _
                            T_GroupOpe.Rows(9).Item("CODE_GROUPE_OPE"), _
                            T_GroupOpe.Rows(10).Item("ECR_CODEOPE"), _
                            T_GroupOpe.Rows(10).Item("CODE_GROUPE_OPE"), _
                            T_GroupOpe.Rows(11).Item("ECR_CODEOPE"), _
                            T_GroupOpe.Rows(11).Item("CODE_GROUPE_OPE"), _
                            T_GroupOpe.Rows(12).Item("ECR_CODEOPE"), _
                            T_GroupOpe.Rows(12).Item("CODE_GROUPE_OPE"), _
                            T_GroupOpe.Rows(13).Item("CODE_GROUPE_OPE"), _
                            T_GroupOpe.Rows(0).Item("ECR_CODEOPE"), _
                            T_GroupOpe.Rows(0).Item("CODE_GROUPE_OPE"), _
                            T_GroupOpe.Rows(1).Item("ECR_CODEOPE"), _
                            T_GroupOpe.Rows(1).Item("CODE_GROUPE_OPE"), _
                            T_GroupOpe.Rows(2).Item("ECR_CODEOPE"), _
                            T_GroupOpe.Rows(2).Item("CODE_GROUPE_OPE"), _
                            T_GroupOpe.Rows(3).Item("ECR_CODEOPE"), _
                            T_GroupOpe.Rows(3).Item("CODE_GROUPE_OPE"), _
                            T_GroupOpe.Rows(4).Item("ECR_CODEOPE"), _
                            T_GroupOpe.Rows(4).Item("CODE_GROUPE_OPE"), _
                            T_GroupOpe.Rows(5).Item("ECR_CODEOPE"), _
                            T_GroupOpe.Rows(5).Item("CODE_GROUPE_OPE"), _
                            T_GroupOpe.Rows(6).Item("ECR_CODEOPE"), _
                            T_GroupOpe.Rows(6).Item("CODE_GROUPE_OPE"), _
                            T_GroupOpe.Rows(7).Item("CODE_GROUPE_OPE"), _
                            T_GroupOpe.Rows(8).Item("ECR_CODEOPE"), _
                            T_GroupOpe.Rows(8).Item("CODE_GROUPE_OPE"), _
                            T_GroupOpe.Rows(9).Item("ECR_CODEOPE"), _
                            T_GroupOpe.Rows(9).Item("CODE_GROUPE_OPE"), _
                            T_GroupOpe.Rows(10).Item("ECR_CODEOPE"), _
                            T_GroupOpe.Rows(10).Item("CODE_GROUPE_OPE"), _
                            T_GroupOpe.Rows(11).Item("ECR_CODEOPE"), _
                            T_GroupOpe.Rows(11).Item("CODE_GROUPE_OPE"), _
                            T_GroupOpe.Rows(12).Item("ECR_CODEOPE"), _
                            T_GroupOpe.Rows(12).Item("CODE_GROUPE_OPE"), _
                            T_GroupOpe.Rows(13).Item("CODE_GROUPE_OPE"), _
                            Lrow_Cpt_Perso.Item("DOS_CODE"), _
                            currentQuotaManager.ToConditionSurCodeOpe(CStr(Lrow_Cpt_Perso.Item("DOS_CODE"))))
                End If
                ' Holds the quota totals in the same shape as T_DetailLigne_Ec, so both tables are
                ' written through the same INSERT pattern below.
                T_DetailLigne_Ec_Quota = BaseDeDonnees.RecupererDonneesBase(sSQL, AccesModules.ListeModule.ModuleReleve.BDD(), True, Nothing, -1, Nothing, Nothing)

                ' A fresh list, so the general INSERTs already executed are not sent again; the
                ' detail and quota INSERTs then share one transaction.
                sListeRequete = New List(Of String)
                For Each Lrow_DetailLigne As DataRow In T_DetailLigne_Ec.Rows
                    ' Amounts are stored as absolute values; a total's direction is carried by its
                    ' group code, since the code was chosen from the sign of each entry.
                    ' DirectCast to Double needs the sums to come back as Double. The first form
                    ' quotes every value and uses the default string conversion of the date and
                    ' amounts.
                    sSQL = String.Format("INSERT INTO TRESO_DETAILLEE (DOS_CODE, CODE_OPE_GROUPE, DATE_VALEUR, MONTANT_VALEUR, MONTANT_VALEUR_PREV) VALUES ( '{0}', '{1}', '{2}', '{3}', '{4}');",
                                                 Lrow_DetailLigne.Item("ID_COMPTE"), _
                                                 Lrow_DetailLigne.Item("CODE_GROUPE"), _
                                                 Lrow_DetailLigne.Item("ECR_DATEVAL"), _
                                                 CStr(Math.Abs(DirectCast(Lrow_DetailLigne.Item("MONTANT"), Double))), _
                                                 CStr(Math.Abs(DirectCast(Lrow_DetailLigne.Item("MONTANTPREV"), Double))))


                    If SQLHelper.IsBaseSQL(AccesModules.ListeModule.ModuleReleve.BDD()) Then
                        ' The SQL Server variant writes numbers unquoted and turns decimal commas
                        ' into points, so a comma-decimal culture still yields a valid literal.
                        ' SQLFormaterDate gives the date already quoted.
                        sSQL = String.Format("INSERT INTO TRESO_DETAILLEE (DOS_CODE, CODE_OPE_GROUPE, DATE_VALEUR, MONTANT_VALEUR, MONTANT_VALEUR_PREV) VALUES ( {0}, '{1}', {2}, {3}, {4});",
                                                    Lrow_DetailLigne.Item("ID_COMPTE"), _
                                                    Lrow_DetailLigne.Item("CODE_GROUPE"), _
                                                    General.SQLFormaterDate(CDate(Lrow_DetailLigne.Item("ECR_DATEVAL"))), _
                                                    General.TransformeCStr(Math.Abs(DirectCast(Lrow_DetailLigne.Item("MONTANT"), Double)), False, True).Replace(",", "."), _
                                                    General.TransformeCStr(Math.Abs(DirectCast(Lrow_DetailLigne.Item("MONTANTPREV"), Double)), False, True).Replace(",", "."))
                    End If


                    sListeRequete.Add(sSQL)

                Next

                ''QUOTAS
                For Each Lrow_DetailLigne As DataRow In T_DetailLigne_Ec_Quota.Rows
                    ' Same INSERT pattern as the detail rows, aimed at TRESO_DETAILLEE_QUOTA and
                    ' fed from the quota query.
                    sSQL = String.Format("INSERT INTO TRESO_DETAILLEE_QUOTA (DOS_CODE, CODE_OPE_GROUPE, DATE_VALEUR, MONTANT_VALEUR, MONTANT_VALEUR_PREV) VALUES ( '{0}', '{1}', '{2}', '{3}', '{4}');",
                               Lrow_DetailLigne.Item("ID_COMPTE"), _
                               Lrow_DetailLigne.Item("CODE_GROUPE"), _
                               Lrow_DetailLigne.Item("ECR_DATEVAL"), _
                               CStr(Math.Abs(DirectCast(Lrow_DetailLigne.Item("MONTANT"), Double))), _
                               CStr(Math.Abs(DirectCast(Lrow_DetailLigne.Item("MONTANTPREV"), Double))))

                    If SQLHelper.IsBaseSQL(AccesModules.ListeModule.ModuleReleve.BDD()) Then
                        sSQL = String.Format("INSERT INTO TRESO_DETAILLEE_QUOTA (DOS_CODE, CODE_OPE_GROUPE, DATE_VALEUR, MONTANT_VALEUR, MONTANT_VALEUR_PREV) VALUES ( {0}, '{1}', {2}, {3}, {4});",
                               Lrow_DetailLigne.Item("ID_COMPTE"), _
                               Lrow_DetailLigne.Item("CODE_GROUPE"), _
                               General.SQLFormaterDate(CDate(Lrow_DetailLigne.Item("ECR_DATEVAL"))), _
                               General.TransformeCStr(Math.Abs(DirectCast(Lrow_DetailLigne.Item("MONTANT"), Double)), False, True).Replace(",", "."), _
                               General.TransformeCStr(Math.Abs(DirectCast(Lrow_DetailLigne.Item("MONTANTPREV"), Double)), False, True).Replace(",", "."))
                    End If

                    sListeRequete.Add(sSQL)

                Next
                'Insertion
                retour = BaseDeDonnees.ExecuterTransaction(sListeRequete, AccesModules.ListeModule.ModuleReleve.BDD(), Nothing)
                ''GERER LE CAS OU DU MONTANT EST EN TEXTE
                If retour = -1 Then
                    ' The general rows written by the earlier transaction stay in place; because
                    ' the flag remains set, the next run's bulk deletes remove them and the
                    ' account is rebuilt from the start.
                    ExisteErreur = True
                    Continue For
                End If

            End If



' Shared exit for every skip and for a full pass. The flag is cleared in the ModuleSociete
' database, where the accounts were selected; 0 is written on both engines, while the selection
' tested 1 or -1.
ProchainCompte:
            'Maj du compte dans la table des compte pour eviter qu'il soit traiter lors des transactions suivante
            sSQL = "UPDATE Domiciliation_Societe SET DOS_GEN_SOLDE = 0 WHERE DOS_CODE = " & Lrow_Cpt_Perso.Item("DOS_CODE").ToString & ";"

            BaseDeDonnees.ExecuterRequete(sSQL, AccesModules.ListeModule.ModuleSociete.BDD(), True, Nothing, True, -1, Nothing)
        Next


    End Sub


End Module

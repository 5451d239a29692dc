Imports SoldeLia.AccesModules
Imports DevExpress.XtraEditors
Imports DevExpress.XtraGrid
Imports SoldeLia.Enumerations

Partial Public Module MiseAJourBases

    ''' <summary>
    ''' Brings the module database up to version 14. Returns True only after every checked step
    ''' succeeds and the version number is written. Returns False when a checked step returns -1
    ''' or anything throws, and in both cases the version is left unchanged.
    ''' </summary>
    Private Function MAJ_RELW_13() As Boolean
        ' Every step runs inside this Try, including the RechercherColonne and RechercherTable
        ' checks and the final version write. An exception from any of them ends in the Catch, and
        ' the function returns False. This method does not undo statements that finished before
        ' the failure, which is why each step checks the schema before it acts.
        Try
            ' Read once here only to pick the dialect. The statements below fetch
            ' ListeModule.ModuleReleve.BDD again for each call.
            Dim BDD_TS As Integer = AccesModules.ListeModule.ModuleReleve.BDD
            ' One string serves every statement. Each ExecuterRequete call sends the text assigned
            ' just before it, so a new step must assign strSQL before its own call and never rely
            ' on the value left by the previous step.
            Dim strSQL As String

            ' Chooses the SQL dialect. If the module's database name is in the SQL Server
            ' list, the SQL Server statements below run. Otherwise, including when the list is
            ' Nothing, the Access branch runs. A column or table added to one branch needs its
            ' counterpart in the other.
            If SoldeLia.BaseDeDonnees.glstBddSql IsNot Nothing AndAlso SoldeLia.BaseDeDonnees.glstBddSql.Contains(BaseDeDonnees.SQLGetDbNameFromModule(BDD_TS)) Then '//MGR-RELW-13

                ' Each column is added only when RechercherColonne reports it missing, so the
                ' upgrade can run again on a partly upgraded database. In this branch every
                ' ALTER, backfill UPDATE and CREATE TABLE stops the upgrade on -1.
                If RechercherColonne("PORTEFEUILLE_SOLUTION", "ID_GROUPE", ListeModule.ModuleReleve.BDD) = False Then
                    ' The column is a nullable int with no default. Rows present at this point
                    ' would get NULL, but the DELETE just after this block empties the table on
                    ' the same pass.
                    strSQL = "ALTER TABLE PORTEFEUILLE_SOLUTION ADD ID_GROUPE int"
                    ' Every ExecuterRequete call in this method passes the same arguments after
                    ' the SQL text and the database. A new step can copy this call and change only
                    ' the string assigned to strSQL.
                    If SoldeLia.BaseDeDonnees.ExecuterRequete(strSQL, ListeModule.ModuleReleve.BDD, True, Nothing, True, -1, Nothing) = -1 Then Return False
                End If
                ' Runs on every pass, not only in the pass that adds ID_GROUPE, so all rows in
                ' PORTEFEUILLE_SOLUTION are removed each time this upgrade runs. Its result is
                ' not checked, so a failed delete does not stop the upgrade.
                strSQL = "DELETE FROM PORTEFEUILLE_SOLUTION"
                ' The DELETE comes after the ID_GROUPE step. If that ALTER returns -1, the
                ' function leaves before this line and the existing rows are kept. Only a pass
                ' that gets past the column step empties the table.
                SoldeLia.BaseDeDonnees.ExecuterRequete(strSQL, ListeModule.ModuleReleve.BDD, True, Nothing, True, -1, Nothing)

                ' COMPTE_TITRE, ID_CONTACT and SIGNATAIRE are added without any UPDATE. Every
                ' existing group row therefore holds NULL in these three columns until other code
                ' writes a value.
                If RechercherColonne("GROUPE_EQUILIBRAGE", "COMPTE_TITRE", ListeModule.ModuleReleve.BDD) = False Then
                    strSQL = "ALTER TABLE GROUPE_EQUILIBRAGE ADD COMPTE_TITRE varchar(255)"
                    If SoldeLia.BaseDeDonnees.ExecuterRequete(strSQL, ListeModule.ModuleReleve.BDD, True, Nothing, True, -1, Nothing) = -1 Then Return False
                End If
                ' ID_CONTACT is a plain int. This statement declares no foreign key, so nothing
                ' here ties its values to another table.
                If RechercherColonne("GROUPE_EQUILIBRAGE", "ID_CONTACT", ListeModule.ModuleReleve.BDD) = False Then
                    strSQL = "ALTER TABLE GROUPE_EQUILIBRAGE ADD ID_CONTACT int"
                    If SoldeLia.BaseDeDonnees.ExecuterRequete(strSQL, ListeModule.ModuleReleve.BDD, True, Nothing, True, -1, Nothing) = -1 Then Return False
                End If
                ' SIGNATAIRE uses varchar(255) here and string in the Access branch. On SQL
                ' Server, a value longer than 255 characters does not fit in this column.
                If RechercherColonne("GROUPE_EQUILIBRAGE", "SIGNATAIRE", ListeModule.ModuleReleve.BDD) = False Then
                    strSQL = "ALTER TABLE GROUPE_EQUILIBRAGE ADD SIGNATAIRE varchar(255)"
                    If SoldeLia.BaseDeDonnees.ExecuterRequete(strSQL, ListeModule.ModuleReleve.BDD, True, Nothing, True, -1, Nothing) = -1 Then Return False
                End If
                ' Worked example: in the pass that creates the column, a group with DOS_CPT_PIVOT
                ' = 42 gets DOS_CPT_PLACEMENT = 42. A group whose DOS_CPT_PIVOT is NULL gets NULL,
                ' because the copy has no WHERE clause or fallback value.
                If RechercherColonne("GROUPE_EQUILIBRAGE", "DOS_CPT_PLACEMENT", ListeModule.ModuleReleve.BDD) = False Then
                    strSQL = "ALTER TABLE GROUPE_EQUILIBRAGE ADD DOS_CPT_PLACEMENT int"
                    If SoldeLia.BaseDeDonnees.ExecuterRequete(strSQL, ListeModule.ModuleReleve.BDD, True, Nothing, True, -1, Nothing) = -1 Then Return False
                    ' Backfills the new column from DOS_CPT_PIVOT, which must already exist in
                    ' GROUPE_EQUILIBRAGE, or this statement fails and the upgrade returns
                    ' False. It runs only in the pass that adds the column, so values set
                    ' later are not overwritten by a rerun.
                    strSQL = "UPDATE GROUPE_EQUILIBRAGE SET DOS_CPT_PLACEMENT = DOS_CPT_PIVOT"
                    ' The code treats -1 as failure. Returning here skips MajNumVersion, so
                    ' the version stays below 14 and the remaining steps wait for the next
                    ' run.
                    If SoldeLia.BaseDeDonnees.ExecuterRequete(strSQL, ListeModule.ModuleReleve.BDD, True, Nothing, True, -1, Nothing) = -1 Then Return False
                End If
                ' Neither DEPASSEMENT column gets a backfill. On existing rows, code reading them
                ' can meet NULL as well as 0 and 1.
                If RechercherColonne("GROUPE_EQUILIBRAGE", "DEPASSEMENT_PIED_COMPTE", ListeModule.ModuleReleve.BDD) = False Then
                    ' bit here matches YesNo in the Access branch. Existing rows get NULL,
                    ' because no default is written.
                    strSQL = "ALTER TABLE GROUPE_EQUILIBRAGE ADD DEPASSEMENT_PIED_COMPTE bit"
                    If SoldeLia.BaseDeDonnees.ExecuterRequete(strSQL, ListeModule.ModuleReleve.BDD, True, Nothing, True, -1, Nothing) = -1 Then Return False
                End If
                If RechercherColonne("GROUPE_EQUILIBRAGE", "DEPASSEMENT_DECOUVERT", ListeModule.ModuleReleve.BDD) = False Then
                    strSQL = "ALTER TABLE GROUPE_EQUILIBRAGE ADD DEPASSEMENT_DECOUVERT bit"
                    If SoldeLia.BaseDeDonnees.ExecuterRequete(strSQL, ListeModule.ModuleReleve.BDD, True, Nothing, True, -1, Nothing) = -1 Then Return False
                End If
                ' Each CDN, BMT and DAT column is added and backfilled inside the same If. Suppose
                ' the ALTER succeeds and the UPDATE then returns -1: the function returns False,
                ' the next run finds the column, and it skips the whole block. Existing rows then
                ' keep NULL in that column.
                If RechercherColonne("GROUPE_EQUILIBRAGE", "CDN_MONTANT_MIN", ListeModule.ModuleReleve.BDD) = False Then
                    strSQL = "ALTER TABLE GROUPE_EQUILIBRAGE ADD CDN_MONTANT_MIN float"
                    If SoldeLia.BaseDeDonnees.ExecuterRequete(strSQL, ListeModule.ModuleReleve.BDD, True, Nothing, True, -1, Nothing) = -1 Then Return False
                    ' There is no WHERE clause, so every existing group gets 150000. Rows
                    ' inserted later get NULL, because the column has no DEFAULT. The same
                    ' holds for every backfill in this block.
                    strSQL = "UPDATE GROUPE_EQUILIBRAGE SET CDN_MONTANT_MIN = 150000"
                    If SoldeLia.BaseDeDonnees.ExecuterRequete(strSQL, ListeModule.ModuleReleve.BDD, True, Nothing, True, -1, Nothing) = -1 Then Return False
                End If
                ' Trace for a database with three existing groups and no CDN columns. After this
                ' pass, each of the three rows holds CDN_MONTANT_MIN 150000, CDN_DUREE_MIN 1 and
                ' CDN_DUREE_PAS 'JOUR'. A group inserted afterwards holds NULL in all three unless
                ' its own insert sets them.
                If RechercherColonne("GROUPE_EQUILIBRAGE", "CDN_DUREE_MIN", ListeModule.ModuleReleve.BDD) = False Then
                    strSQL = "ALTER TABLE GROUPE_EQUILIBRAGE ADD CDN_DUREE_MIN int"
                    If SoldeLia.BaseDeDonnees.ExecuterRequete(strSQL, ListeModule.ModuleReleve.BDD, True, Nothing, True, -1, Nothing) = -1 Then Return False
                    ' Each minimum duration pairs with the step set just after it. CDN gets 1
                    ' with 'JOUR', BMT gets 1 with 'AN', and DAT gets 1 with 'MOIS'.
                    strSQL = "UPDATE GROUPE_EQUILIBRAGE SET CDN_DUREE_MIN = 1"
                    If SoldeLia.BaseDeDonnees.ExecuterRequete(strSQL, ListeModule.ModuleReleve.BDD, True, Nothing, True, -1, Nothing) = -1 Then Return False
                End If
                ' The backfilled step values are upper-case literals: 'JOUR' here, 'AN' for BMT
                ' and 'MOIS' for DAT. The varchar(255) column has no check constraint, so later
                ' writes are not limited to these spellings.
                If RechercherColonne("GROUPE_EQUILIBRAGE", "CDN_DUREE_PAS", ListeModule.ModuleReleve.BDD) = False Then
                    strSQL = "ALTER TABLE GROUPE_EQUILIBRAGE ADD CDN_DUREE_PAS varchar(255)"
                    If SoldeLia.BaseDeDonnees.ExecuterRequete(strSQL, ListeModule.ModuleReleve.BDD, True, Nothing, True, -1, Nothing) = -1 Then Return False
                    strSQL = "UPDATE GROUPE_EQUILIBRAGE SET CDN_DUREE_PAS = 'JOUR'"
                    If SoldeLia.BaseDeDonnees.ExecuterRequete(strSQL, ListeModule.ModuleReleve.BDD, True, Nothing, True, -1, Nothing) = -1 Then Return False
                End If
                ' The BMT block repeats the CDN pattern column for column. The two prefixes differ
                ' only in the step string written a few lines below.
                If RechercherColonne("GROUPE_EQUILIBRAGE", "BMT_MONTANT_MIN", ListeModule.ModuleReleve.BDD) = False Then
                    strSQL = "ALTER TABLE GROUPE_EQUILIBRAGE ADD BMT_MONTANT_MIN float"
                    If SoldeLia.BaseDeDonnees.ExecuterRequete(strSQL, ListeModule.ModuleReleve.BDD, True, Nothing, True, -1, Nothing) = -1 Then Return False
                    strSQL = "UPDATE GROUPE_EQUILIBRAGE SET BMT_MONTANT_MIN = 150000"
                    If SoldeLia.BaseDeDonnees.ExecuterRequete(strSQL, ListeModule.ModuleReleve.BDD, True, Nothing, True, -1, Nothing) = -1 Then Return False
                End If
                ' Because each column has its own existence check, a database that already has
                ' BMT_MONTANT_MIN still gets BMT_DUREE_MIN and its backfill on the next pass.
                If RechercherColonne("GROUPE_EQUILIBRAGE", "BMT_DUREE_MIN", ListeModule.ModuleReleve.BDD) = False Then
                    strSQL = "ALTER TABLE GROUPE_EQUILIBRAGE ADD BMT_DUREE_MIN int"
                    If SoldeLia.BaseDeDonnees.ExecuterRequete(strSQL, ListeModule.ModuleReleve.BDD, True, Nothing, True, -1, Nothing) = -1 Then Return False
                    strSQL = "UPDATE GROUPE_EQUILIBRAGE SET BMT_DUREE_MIN = 1"
                    If SoldeLia.BaseDeDonnees.ExecuterRequete(strSQL, ListeModule.ModuleReleve.BDD, True, Nothing, True, -1, Nothing) = -1 Then Return False
                End If
                ' This is the third column of the BMT set. Once it exists, a rerun skips this
                ' block entirely and leaves whatever values the rows hold.
                If RechercherColonne("GROUPE_EQUILIBRAGE", "BMT_DUREE_PAS", ListeModule.ModuleReleve.BDD) = False Then
                    strSQL = "ALTER TABLE GROUPE_EQUILIBRAGE ADD BMT_DUREE_PAS varchar(255)"
                    If SoldeLia.BaseDeDonnees.ExecuterRequete(strSQL, ListeModule.ModuleReleve.BDD, True, Nothing, True, -1, Nothing) = -1 Then Return False
                    strSQL = "UPDATE GROUPE_EQUILIBRAGE SET BMT_DUREE_PAS = 'AN'"
                    If SoldeLia.BaseDeDonnees.ExecuterRequete(strSQL, ListeModule.ModuleReleve.BDD, True, Nothing, True, -1, Nothing) = -1 Then Return False
                End If
                If RechercherColonne("GROUPE_EQUILIBRAGE", "DAT_MONTANT_MIN", ListeModule.ModuleReleve.BDD) = False Then
                    strSQL = "ALTER TABLE GROUPE_EQUILIBRAGE ADD DAT_MONTANT_MIN float"
                    If SoldeLia.BaseDeDonnees.ExecuterRequete(strSQL, ListeModule.ModuleReleve.BDD, True, Nothing, True, -1, Nothing) = -1 Then Return False
                    ' DAT gets 1500, a different default from the 150000 given to CDN and BMT.
                    strSQL = "UPDATE GROUPE_EQUILIBRAGE SET DAT_MONTANT_MIN = 1500"
                    If SoldeLia.BaseDeDonnees.ExecuterRequete(strSQL, ListeModule.ModuleReleve.BDD, True, Nothing, True, -1, Nothing) = -1 Then Return False
                End If
                ' Trace for a database without the DAT columns. After this pass, every existing
                ' group reads DAT_MONTANT_MIN 1500, DAT_DUREE_MIN 1 and DAT_DUREE_PAS 'MOIS'.
                If RechercherColonne("GROUPE_EQUILIBRAGE", "DAT_DUREE_MIN", ListeModule.ModuleReleve.BDD) = False Then
                    strSQL = "ALTER TABLE GROUPE_EQUILIBRAGE ADD DAT_DUREE_MIN int"
                    If SoldeLia.BaseDeDonnees.ExecuterRequete(strSQL, ListeModule.ModuleReleve.BDD, True, Nothing, True, -1, Nothing) = -1 Then Return False
                    strSQL = "UPDATE GROUPE_EQUILIBRAGE SET DAT_DUREE_MIN = 1"
                    If SoldeLia.BaseDeDonnees.ExecuterRequete(strSQL, ListeModule.ModuleReleve.BDD, True, Nothing, True, -1, Nothing) = -1 Then Return False
                End If
                ' DAT_DUREE_PAS is the last column with a backfill in this branch. The columns
                ' after it are added empty.
                If RechercherColonne("GROUPE_EQUILIBRAGE", "DAT_DUREE_PAS", ListeModule.ModuleReleve.BDD) = False Then
                    strSQL = "ALTER TABLE GROUPE_EQUILIBRAGE ADD DAT_DUREE_PAS varchar(255)"
                    If SoldeLia.BaseDeDonnees.ExecuterRequete(strSQL, ListeModule.ModuleReleve.BDD, True, Nothing, True, -1, Nothing) = -1 Then Return False
                    strSQL = "UPDATE GROUPE_EQUILIBRAGE SET DAT_DUREE_PAS = 'MOIS'"
                    If SoldeLia.BaseDeDonnees.ExecuterRequete(strSQL, ListeModule.ModuleReleve.BDD, True, Nothing, True, -1, Nothing) = -1 Then Return False
                End If
                ' The name combines the three prefixes used above. It is still one integer column,
                ' with no backfill, so existing groups hold NULL in it.
                If RechercherColonne("GROUPE_EQUILIBRAGE", "DAT_BMT_CDN_ID_CONTACT", ListeModule.ModuleReleve.BDD) = False Then
                    ' As with the neighbouring ALTERs in this branch, a failure here returns
                    ' False.
                    strSQL = "ALTER TABLE GROUPE_EQUILIBRAGE ADD DAT_BMT_CDN_ID_CONTACT integer"
                    If SoldeLia.BaseDeDonnees.ExecuterRequete(strSQL, ListeModule.ModuleReleve.BDD, True, Nothing, True, -1, Nothing) = -1 Then Return False
                End If
                ' The three PRC_REPARTITION columns and TYPE_REPARTITION get no backfill and no
                ' constraint. Existing groups read NULL in all four, and nothing here ties the
                ' three floats to each other or to TYPE_REPARTITION.
                If RechercherColonne("GROUPE_EQUILIBRAGE", "PRC_REPARTITION_SICAV", ListeModule.ModuleReleve.BDD) = False Then
                    strSQL = "ALTER TABLE GROUPE_EQUILIBRAGE ADD PRC_REPARTITION_SICAV float"
                    If SoldeLia.BaseDeDonnees.ExecuterRequete(strSQL, ListeModule.ModuleReleve.BDD, True, Nothing, True, -1, Nothing) = -1 Then Return False
                End If
                If RechercherColonne("GROUPE_EQUILIBRAGE", "PRC_REPARTITION_DAT_BMT_CDN", ListeModule.ModuleReleve.BDD) = False Then
                    strSQL = "ALTER TABLE GROUPE_EQUILIBRAGE ADD PRC_REPARTITION_DAT_BMT_CDN float"
                    If SoldeLia.BaseDeDonnees.ExecuterRequete(strSQL, ListeModule.ModuleReleve.BDD, True, Nothing, True, -1, Nothing) = -1 Then Return False
                End If
                If RechercherColonne("GROUPE_EQUILIBRAGE", "PRC_REPARTITION_EPARGNE", ListeModule.ModuleReleve.BDD) = False Then
                    strSQL = "ALTER TABLE GROUPE_EQUILIBRAGE ADD PRC_REPARTITION_EPARGNE float"
                    If SoldeLia.BaseDeDonnees.ExecuterRequete(strSQL, ListeModule.ModuleReleve.BDD, True, Nothing, True, -1, Nothing) = -1 Then Return False
                End If
                If RechercherColonne("GROUPE_EQUILIBRAGE", "TYPE_REPARTITION", ListeModule.ModuleReleve.BDD) = False Then
                    strSQL = "ALTER TABLE GROUPE_EQUILIBRAGE ADD TYPE_REPARTITION varchar(255)"
                    If SoldeLia.BaseDeDonnees.ExecuterRequete(strSQL, ListeModule.ModuleReleve.BDD, True, Nothing, True, -1, Nothing) = -1 Then Return False
                End If
                ' LETTRE_DAT is the last GROUPE_EQUILIBRAGE column added here. A new column for
                ' this table belongs in both branches, using one of these type pairs: int/integer,
                ' varchar(255)/string, float/double or bit/YesNo.
                If RechercherColonne("GROUPE_EQUILIBRAGE", "LETTRE_DAT", ListeModule.ModuleReleve.BDD) = False Then
                    strSQL = "ALTER TABLE GROUPE_EQUILIBRAGE ADD LETTRE_DAT varchar(255)"
                    If SoldeLia.BaseDeDonnees.ExecuterRequete(strSQL, ListeModule.ModuleReleve.BDD, True, Nothing, True, -1, Nothing) = -1 Then Return False
                End If

                ' There is no backfill, so existing fund history rows keep NULL in ID_GROUPE
                ' and ID_REMISE.
                If RechercherColonne("HISTO_SICAV", "ID_GROUPE", ListeModule.ModuleReleve.BDD) = False Then
                    strSQL = "ALTER TABLE HISTO_SICAV ADD ID_GROUPE int"
                    If SoldeLia.BaseDeDonnees.ExecuterRequete(strSQL, ListeModule.ModuleReleve.BDD, True, Nothing, True, -1, Nothing) = -1 Then Return False
                End If
                ' ID_REMISE is a plain int with no foreign key. Its check is separate from the
                ' ID_GROUPE check, so either column can be added alone on a rerun.
                If RechercherColonne("HISTO_SICAV", "ID_REMISE", ListeModule.ModuleReleve.BDD) = False Then
                    strSQL = "ALTER TABLE HISTO_SICAV ADD ID_REMISE int"
                    If SoldeLia.BaseDeDonnees.ExecuterRequete(strSQL, ListeModule.ModuleReleve.BDD, True, Nothing, True, -1, Nothing) = -1 Then Return False
                End If

                ' There is no backfill, so existing transfer history rows keep NULL in
                ' ID_GROUPE.
                If RechercherColonne("VIR_EQUI_HISTO", "ID_GROUPE", ListeModule.ModuleReleve.BDD) = False Then
                    ' VIR_EQUI_HISTO gets only this column in this upgrade, and the failure path
                    ' is the same as the other ALTERs.
                    strSQL = "ALTER TABLE VIR_EQUI_HISTO ADD ID_GROUPE int"
                    If SoldeLia.BaseDeDonnees.ExecuterRequete(strSQL, ListeModule.ModuleReleve.BDD, True, Nothing, True, -1, Nothing) = -1 Then Return False
                End If

                ' Created only when RechercherTable reports it missing. IDENTITY(1,1) numbers
                ' IDs from 1 in steps of 1. No foreign key ties ID_SICAV to another table in
                ' this statement.
                If RechercherTable("HISTORIQUE_PORTEFEUILLE", ListeModule.ModuleReleve.BDD, Nothing) = False Then
                    ' TAUX, FRAIS, NOTE_R and PRIX are SQL Server float, which defaults to 8-byte
                    ' precision. DATE_UPD is datetime with no default, so an insert that omits it
                    ' stores NULL.
                    strSQL = "CREATE TABLE HISTORIQUE_PORTEFEUILLE " & _
                             " ( ID int IDENTITY(1,1) PRIMARY KEY , " & _
                             " DATE_UPD datetime, " & _
                             " ID_SICAV integer, " & _
                             " TAUX float, FRAIS float, NOTE_R float, PRIX float)"
                    ' The check above looks at the table name only. If a HISTORIQUE_PORTEFEUILLE
                    ' table already exists with other columns, it is left as it is and no column
                    ' is added to it.
                    If SoldeLia.BaseDeDonnees.ExecuterRequete(strSQL, ListeModule.ModuleReleve.BDD, True, Nothing, True, -1, Nothing) = -1 Then Return False
                End If

                ' Each HISTO_DAT row has its own IDENTITY key, so several rows can share one
                ' ID_GROUPE. Nothing in this statement limits a group to a single row.
                If RechercherTable("HISTO_DAT", ListeModule.ModuleReleve.BDD, Nothing) = False Then
                    ' ID_GROUPE is a plain int with no foreign key, so nothing in this
                    ' statement keeps it matching a row in GROUPE_EQUILIBRAGE.
                    strSQL = "CREATE TABLE HISTO_DAT " & _
                             " ( ID int IDENTITY(1,1) PRIMARY KEY , " & _
                             " ID_GROUPE int , " & _
                             " DATE_ENTREE datetime, " & _
                             " DATE_OUVERTURE datetime, " & _
                             " TAUX float, " & _
                             " DATE_RENSEIGNEMENT_TAUX datetime, " & _
                             " MODE_VERSEMENT int, DATE_DERNIER_VERSEMENT datetime, MONTANT_DERNIER_VERSEMENT float, DATE_CLOTURE datetime, DATE_CLOS datetime, CAPITAL float, " & _
                             " TYPE_DEPOT varchar(255))"
                    ' A -1 here stops the upgrade after HISTORIQUE_PORTEFEUILLE may already exist.
                    ' The rerun finds that table, skips its creation and comes straight back to
                    ' this step.
                    If SoldeLia.BaseDeDonnees.ExecuterRequete(strSQL, ListeModule.ModuleReleve.BDD, True, Nothing, True, -1, Nothing) = -1 Then Return False
                End If

            Else
                '//ACCESS
                If RechercherColonne("PORTEFEUILLE_SOLUTION", "ID_GROUPE", ListeModule.ModuleReleve.BDD) = False Then
                    ' Access DDL uses integer, string, double, YesNo and autoincrement where
                    ' the SQL Server branch uses int, varchar(255), float, bit and IDENTITY.
                    ' As in that branch, every ALTER result here is checked.
                    strSQL = "ALTER TABLE PORTEFEUILLE_SOLUTION ADD ID_GROUPE integer"
                    ' In Access DDL, integer is a 4-byte whole number, so it holds the same range
                    ' as int in the SQL Server branch.
                    If SoldeLia.BaseDeDonnees.ExecuterRequete(strSQL, ListeModule.ModuleReleve.BDD, True, Nothing, True, -1, Nothing) = -1 Then Return False
                End If
                ' The result is ignored, but an exception thrown by this call still reaches the
                ' Catch and returns False. Only a -1 return lets the upgrade continue past a
                ' failed delete.
                strSQL = "DELETE FROM PORTEFEUILLE_SOLUTION"
                SoldeLia.BaseDeDonnees.ExecuterRequete(strSQL, ListeModule.ModuleReleve.BDD, True, Nothing, True, -1, Nothing)

                ' The Access steps follow the SQL Server steps in the same order. A database that
                ' stopped part way can be compared step for step between the two branches.
                If RechercherColonne("GROUPE_EQUILIBRAGE", "COMPTE_TITRE", ListeModule.ModuleReleve.BDD) = False Then
                    strSQL = "ALTER TABLE GROUPE_EQUILIBRAGE ADD COMPTE_TITRE string"
                    If SoldeLia.BaseDeDonnees.ExecuterRequete(strSQL, ListeModule.ModuleReleve.BDD, True, Nothing, True, -1, Nothing) = -1 Then Return False
                End If
                If RechercherColonne("GROUPE_EQUILIBRAGE", "ID_CONTACT", ListeModule.ModuleReleve.BDD) = False Then
                    strSQL = "ALTER TABLE GROUPE_EQUILIBRAGE ADD ID_CONTACT integer"
                    If SoldeLia.BaseDeDonnees.ExecuterRequete(strSQL, ListeModule.ModuleReleve.BDD, True, Nothing, True, -1, Nothing) = -1 Then Return False
                End If
                If RechercherColonne("GROUPE_EQUILIBRAGE", "SIGNATAIRE", ListeModule.ModuleReleve.BDD) = False Then
                    strSQL = "ALTER TABLE GROUPE_EQUILIBRAGE ADD SIGNATAIRE string"
                    If SoldeLia.BaseDeDonnees.ExecuterRequete(strSQL, ListeModule.ModuleReleve.BDD, True, Nothing, True, -1, Nothing) = -1 Then Return False
                End If
                If RechercherColonne("GROUPE_EQUILIBRAGE", "DOS_CPT_PLACEMENT", ListeModule.ModuleReleve.BDD) = False Then
                    strSQL = "ALTER TABLE GROUPE_EQUILIBRAGE ADD DOS_CPT_PLACEMENT integer"
                    ' Here the ALTER result is checked before the backfill. A failed column
                    ' add stops the upgrade, so the UPDATE never runs against a missing
                    ' column.
                    If SoldeLia.BaseDeDonnees.ExecuterRequete(strSQL, ListeModule.ModuleReleve.BDD, True, Nothing, True, -1, Nothing) = -1 Then Return False
                    ' The copy reads DOS_CPT_PIVOT on each row, exactly as on SQL Server. Both
                    ' engines therefore start each group with the same placement value.
                    strSQL = "UPDATE GROUPE_EQUILIBRAGE SET DOS_CPT_PLACEMENT = DOS_CPT_PIVOT"
                    If SoldeLia.BaseDeDonnees.ExecuterRequete(strSQL, ListeModule.ModuleReleve.BDD, True, Nothing, True, -1, Nothing) = -1 Then Return False
                End If
                ' Neither YesNo column receives an UPDATE. The value existing groups hold comes
                ' from how the engine fills a newly added column, not from this code.
                If RechercherColonne("GROUPE_EQUILIBRAGE", "DEPASSEMENT_PIED_COMPTE", ListeModule.ModuleReleve.BDD) = False Then
                    strSQL = "ALTER TABLE GROUPE_EQUILIBRAGE ADD DEPASSEMENT_PIED_COMPTE YesNo"
                    If SoldeLia.BaseDeDonnees.ExecuterRequete(strSQL, ListeModule.ModuleReleve.BDD, True, Nothing, True, -1, Nothing) = -1 Then Return False
                End If
                If RechercherColonne("GROUPE_EQUILIBRAGE", "DEPASSEMENT_DECOUVERT", ListeModule.ModuleReleve.BDD) = False Then
                    strSQL = "ALTER TABLE GROUPE_EQUILIBRAGE ADD DEPASSEMENT_DECOUVERT YesNo"
                    If SoldeLia.BaseDeDonnees.ExecuterRequete(strSQL, ListeModule.ModuleReleve.BDD, True, Nothing, True, -1, Nothing) = -1 Then Return False
                End If
                ' The backfill values in this branch (150000, 1, 'JOUR', 150000, 1, 'AN', 1500, 1,
                ' 'MOIS') must stay equal to those in the SQL Server branch. Otherwise groups
                ' would start with different settings depending on the engine.
                If RechercherColonne("GROUPE_EQUILIBRAGE", "CDN_MONTANT_MIN", ListeModule.ModuleReleve.BDD) = False Then
                    strSQL = "ALTER TABLE GROUPE_EQUILIBRAGE ADD CDN_MONTANT_MIN double"
                    If SoldeLia.BaseDeDonnees.ExecuterRequete(strSQL, ListeModule.ModuleReleve.BDD, True, Nothing, True, -1, Nothing) = -1 Then Return False
                    strSQL = "UPDATE GROUPE_EQUILIBRAGE SET CDN_MONTANT_MIN = 150000"
                    If SoldeLia.BaseDeDonnees.ExecuterRequete(strSQL, ListeModule.ModuleReleve.BDD, True, Nothing, True, -1, Nothing) = -1 Then Return False
                End If
                ' Trace for Access, with two existing groups and none of the CDN columns. Both
                ' rows end with CDN_MONTANT_MIN 150000, CDN_DUREE_MIN 1 and CDN_DUREE_PAS 'JOUR',
                ' the same as on SQL Server.
                If RechercherColonne("GROUPE_EQUILIBRAGE", "CDN_DUREE_MIN", ListeModule.ModuleReleve.BDD) = False Then
                    strSQL = "ALTER TABLE GROUPE_EQUILIBRAGE ADD CDN_DUREE_MIN integer"
                    If SoldeLia.BaseDeDonnees.ExecuterRequete(strSQL, ListeModule.ModuleReleve.BDD, True, Nothing, True, -1, Nothing) = -1 Then Return False
                    strSQL = "UPDATE GROUPE_EQUILIBRAGE SET CDN_DUREE_MIN = 1"
                    If SoldeLia.BaseDeDonnees.ExecuterRequete(strSQL, ListeModule.ModuleReleve.BDD, True, Nothing, True, -1, Nothing) = -1 Then Return False
                End If
                If RechercherColonne("GROUPE_EQUILIBRAGE", "CDN_DUREE_PAS", ListeModule.ModuleReleve.BDD) = False Then
                    strSQL = "ALTER TABLE GROUPE_EQUILIBRAGE ADD CDN_DUREE_PAS string"
                    If SoldeLia.BaseDeDonnees.ExecuterRequete(strSQL, ListeModule.ModuleReleve.BDD, True, Nothing, True, -1, Nothing) = -1 Then Return False
                    strSQL = "UPDATE GROUPE_EQUILIBRAGE SET CDN_DUREE_PAS = 'JOUR'"
                    If SoldeLia.BaseDeDonnees.ExecuterRequete(strSQL, ListeModule.ModuleReleve.BDD, True, Nothing, True, -1, Nothing) = -1 Then Return False
                End If
                If RechercherColonne("GROUPE_EQUILIBRAGE", "BMT_MONTANT_MIN", ListeModule.ModuleReleve.BDD) = False Then
                    strSQL = "ALTER TABLE GROUPE_EQUILIBRAGE ADD BMT_MONTANT_MIN double"
                    If SoldeLia.BaseDeDonnees.ExecuterRequete(strSQL, ListeModule.ModuleReleve.BDD, True, Nothing, True, -1, Nothing) = -1 Then Return False
                    strSQL = "UPDATE GROUPE_EQUILIBRAGE SET BMT_MONTANT_MIN = 150000"
                    If SoldeLia.BaseDeDonnees.ExecuterRequete(strSQL, ListeModule.ModuleReleve.BDD, True, Nothing, True, -1, Nothing) = -1 Then Return False
                End If
                ' As on SQL Server, BMT takes a duration of 1 in the 'AN' step. The amount written
                ' just above is the same 150000 used for CDN.
                If RechercherColonne("GROUPE_EQUILIBRAGE", "BMT_DUREE_MIN", ListeModule.ModuleReleve.BDD) = False Then
                    strSQL = "ALTER TABLE GROUPE_EQUILIBRAGE ADD BMT_DUREE_MIN integer"
                    If SoldeLia.BaseDeDonnees.ExecuterRequete(strSQL, ListeModule.ModuleReleve.BDD, True, Nothing, True, -1, Nothing) = -1 Then Return False
                    strSQL = "UPDATE GROUPE_EQUILIBRAGE SET BMT_DUREE_MIN = 1"
                    If SoldeLia.BaseDeDonnees.ExecuterRequete(strSQL, ListeModule.ModuleReleve.BDD, True, Nothing, True, -1, Nothing) = -1 Then Return False
                End If
                If RechercherColonne("GROUPE_EQUILIBRAGE", "BMT_DUREE_PAS", ListeModule.ModuleReleve.BDD) = False Then
                    strSQL = "ALTER TABLE GROUPE_EQUILIBRAGE ADD BMT_DUREE_PAS string"
                    If SoldeLia.BaseDeDonnees.ExecuterRequete(strSQL, ListeModule.ModuleReleve.BDD, True, Nothing, True, -1, Nothing) = -1 Then Return False
                    strSQL = "UPDATE GROUPE_EQUILIBRAGE SET BMT_DUREE_PAS = 'AN'"
                    If SoldeLia.BaseDeDonnees.ExecuterRequete(strSQL, ListeModule.ModuleReleve.BDD, True, Nothing, True, -1, Nothing) = -1 Then Return False
                End If
                ' DAT_MONTANT_MIN takes 1500 here too. Access double stores both 1500 and 150000
                ' exactly, so no rounding enters the backfill.
                If RechercherColonne("GROUPE_EQUILIBRAGE", "DAT_MONTANT_MIN", ListeModule.ModuleReleve.BDD) = False Then
                    strSQL = "ALTER TABLE GROUPE_EQUILIBRAGE ADD DAT_MONTANT_MIN double"
                    If SoldeLia.BaseDeDonnees.ExecuterRequete(strSQL, ListeModule.ModuleReleve.BDD, True, Nothing, True, -1, Nothing) = -1 Then Return False
                    strSQL = "UPDATE GROUPE_EQUILIBRAGE SET DAT_MONTANT_MIN = 1500"
                    If SoldeLia.BaseDeDonnees.ExecuterRequete(strSQL, ListeModule.ModuleReleve.BDD, True, Nothing, True, -1, Nothing) = -1 Then Return False
                End If
                If RechercherColonne("GROUPE_EQUILIBRAGE", "DAT_DUREE_MIN", ListeModule.ModuleReleve.BDD) = False Then
                    strSQL = "ALTER TABLE GROUPE_EQUILIBRAGE ADD DAT_DUREE_MIN integer"
                    If SoldeLia.BaseDeDonnees.ExecuterRequete(strSQL, ListeModule.ModuleReleve.BDD, True, Nothing, True, -1, Nothing) = -1 Then Return False
                    strSQL = "UPDATE GROUPE_EQUILIBRAGE SET DAT_DUREE_MIN = 1"
                    If SoldeLia.BaseDeDonnees.ExecuterRequete(strSQL, ListeModule.ModuleReleve.BDD, True, Nothing, True, -1, Nothing) = -1 Then Return False
                End If
                If RechercherColonne("GROUPE_EQUILIBRAGE", "DAT_DUREE_PAS", ListeModule.ModuleReleve.BDD) = False Then
                    strSQL = "ALTER TABLE GROUPE_EQUILIBRAGE ADD DAT_DUREE_PAS string"
                    If SoldeLia.BaseDeDonnees.ExecuterRequete(strSQL, ListeModule.ModuleReleve.BDD, True, Nothing, True, -1, Nothing) = -1 Then Return False
                    strSQL = "UPDATE GROUPE_EQUILIBRAGE SET DAT_DUREE_PAS = 'MOIS'"
                    If SoldeLia.BaseDeDonnees.ExecuterRequete(strSQL, ListeModule.ModuleReleve.BDD, True, Nothing, True, -1, Nothing) = -1 Then Return False
                End If
                ' This statement and its SQL Server counterpart both write integer for this
                ' column, not the int spelling used elsewhere on SQL Server.
                If RechercherColonne("GROUPE_EQUILIBRAGE", "DAT_BMT_CDN_ID_CONTACT", ListeModule.ModuleReleve.BDD) = False Then
                    strSQL = "ALTER TABLE GROUPE_EQUILIBRAGE ADD DAT_BMT_CDN_ID_CONTACT integer"
                    If SoldeLia.BaseDeDonnees.ExecuterRequete(strSQL, ListeModule.ModuleReleve.BDD, True, Nothing, True, -1, Nothing) = -1 Then Return False
                End If
                ' Access double stands in for SQL Server float. The three PRC_REPARTITION columns
                ' keep the same 8-byte precision on either engine and start as empty as they do
                ' there.
                If RechercherColonne("GROUPE_EQUILIBRAGE", "PRC_REPARTITION_SICAV", ListeModule.ModuleReleve.BDD) = False Then
                    strSQL = "ALTER TABLE GROUPE_EQUILIBRAGE ADD PRC_REPARTITION_SICAV double"
                    If SoldeLia.BaseDeDonnees.ExecuterRequete(strSQL, ListeModule.ModuleReleve.BDD, True, Nothing, True, -1, Nothing) = -1 Then Return False
                End If
                If RechercherColonne("GROUPE_EQUILIBRAGE", "PRC_REPARTITION_DAT_BMT_CDN", ListeModule.ModuleReleve.BDD) = False Then
                    strSQL = "ALTER TABLE GROUPE_EQUILIBRAGE ADD PRC_REPARTITION_DAT_BMT_CDN double"
                    If SoldeLia.BaseDeDonnees.ExecuterRequete(strSQL, ListeModule.ModuleReleve.BDD, True, Nothing, True, -1, Nothing) = -1 Then Return False
                End If
                If RechercherColonne("GROUPE_EQUILIBRAGE", "PRC_REPARTITION_EPARGNE", ListeModule.ModuleReleve.BDD) = False Then
                    strSQL = "ALTER TABLE GROUPE_EQUILIBRAGE ADD PRC_REPARTITION_EPARGNE double"
                    If SoldeLia.BaseDeDonnees.ExecuterRequete(strSQL, ListeModule.ModuleReleve.BDD, True, Nothing, True, -1, Nothing) = -1 Then Return False
                End If
                ' TYPE_REPARTITION and LETTRE_DAT use string, the Access counterpart of
                ' varchar(255). Neither gets a backfill.
                If RechercherColonne("GROUPE_EQUILIBRAGE", "TYPE_REPARTITION", ListeModule.ModuleReleve.BDD) = False Then
                    strSQL = "ALTER TABLE GROUPE_EQUILIBRAGE ADD TYPE_REPARTITION string"
                    If SoldeLia.BaseDeDonnees.ExecuterRequete(strSQL, ListeModule.ModuleReleve.BDD, True, Nothing, True, -1, Nothing) = -1 Then Return False
                End If
                If RechercherColonne("GROUPE_EQUILIBRAGE", "LETTRE_DAT", ListeModule.ModuleReleve.BDD) = False Then
                    strSQL = "ALTER TABLE GROUPE_EQUILIBRAGE ADD LETTRE_DAT string"
                    If SoldeLia.BaseDeDonnees.ExecuterRequete(strSQL, ListeModule.ModuleReleve.BDD, True, Nothing, True, -1, Nothing) = -1 Then Return False
                End If

                ' HISTO_SICAV gains the same two integer columns as on SQL Server, each behind its
                ' own check, with no backfill and no index.
                If RechercherColonne("HISTO_SICAV", "ID_GROUPE", ListeModule.ModuleReleve.BDD) = False Then
                    strSQL = "ALTER TABLE HISTO_SICAV ADD ID_GROUPE integer"
                    If SoldeLia.BaseDeDonnees.ExecuterRequete(strSQL, ListeModule.ModuleReleve.BDD, True, Nothing, True, -1, Nothing) = -1 Then Return False
                End If
                If RechercherColonne("HISTO_SICAV", "ID_REMISE", ListeModule.ModuleReleve.BDD) = False Then
                    strSQL = "ALTER TABLE HISTO_SICAV ADD ID_REMISE integer"
                    If SoldeLia.BaseDeDonnees.ExecuterRequete(strSQL, ListeModule.ModuleReleve.BDD, True, Nothing, True, -1, Nothing) = -1 Then Return False
                End If

                If RechercherColonne("VIR_EQUI_HISTO", "ID_GROUPE", ListeModule.ModuleReleve.BDD) = False Then
                    strSQL = "ALTER TABLE VIR_EQUI_HISTO ADD ID_GROUPE integer"
                    If SoldeLia.BaseDeDonnees.ExecuterRequete(strSQL, ListeModule.ModuleReleve.BDD, True, Nothing, True, -1, Nothing) = -1 Then Return False
                End If

                ' RechercherTable gets the same arguments in both branches. Only the CREATE TABLE
                ' text that follows differs between engines.
                If RechercherTable("HISTORIQUE_PORTEFEUILLE", ListeModule.ModuleReleve.BDD, Nothing) = False Then
                    ' autoincrement plays the part of IDENTITY(1,1) in the SQL Server branch.
                    ' The column list must stay in step with that statement.
                    strSQL = "CREATE TABLE HISTORIQUE_PORTEFEUILLE " & _
                             " ( ID autoincrement PRIMARY KEY , " & _
                             " DATE_UPD datetime, " & _
                             " ID_SICAV integer, " & _
                             " TAUX double, FRAIS double, NOTE_R double, PRIX double)"
                    ' An Access autoincrement column starts at 1 and steps by 1 by default. Both
                    ' engines therefore number the first HISTORIQUE_PORTEFEUILLE row 1.
                    If SoldeLia.BaseDeDonnees.ExecuterRequete(strSQL, ListeModule.ModuleReleve.BDD, True, Nothing, True, -1, Nothing) = -1 Then Return False
                End If

                If RechercherTable("HISTO_DAT", ListeModule.ModuleReleve.BDD, Nothing) = False Then
                    ' The column list must match the SQL Server HISTO_DAT above, with double
                    ' for float and string for varchar(255).
                    strSQL = "CREATE TABLE HISTO_DAT " & _
                             " ( ID autoincrement PRIMARY KEY , " & _
                             " ID_GROUPE integer , " & _
                             " DATE_ENTREE datetime, " & _
                             " DATE_OUVERTURE datetime, " & _
                             " TAUX double, " & _
                             " DATE_RENSEIGNEMENT_TAUX datetime, " & _
                             " MODE_VERSEMENT integer, DATE_DERNIER_VERSEMENT datetime, MONTANT_DERNIER_VERSEMENT double, DATE_CLOTURE datetime, DATE_CLOS datetime, CAPITAL double, " & _
                             " TYPE_DEPOT string)"
                    ' This is the last checked step in the Access branch. Once it passes, only the
                    ' version write remains before the function reports True.
                    If SoldeLia.BaseDeDonnees.ExecuterRequete(strSQL, ListeModule.ModuleReleve.BDD, True, Nothing, True, -1, Nothing) = -1 Then Return False
                End If

            End If

            ' Reached only when no step returned False and nothing threw, so an interrupted
            ' upgrade leaves the old version number and runs again next time. The column and
            ' table checks make that rerun skip finished steps, but the DELETE on
            ' PORTEFEUILLE_SOLUTION runs again. The result of MajNumVersion is not checked.
            MajNumVersion(ListeModule.ModuleReleve.BDD(), 14)

        Catch ex As Exception
            ' The exception is discarded here, without being logged or rethrown. The caller gets
            ' only False and cannot tell a thrown error from a step that returned -1.
            Return False
        End Try

        ' Every earlier exit returns False from inside the Try. Control reaches this line only by
        ' leaving the Try after the version write, so True means that call returned without
        ' throwing.
        Return True
    End Function

End Module

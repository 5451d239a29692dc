' Brings the database of ListeModule.ModuleReleve forward one schema version at a time: each
' MAJ_RELW_n function moves it from version n to the next and then records the new number with
' MajNumVersion. Every function first checks whether the module's database name is listed in
' glstBddSql. If it is, the function issues SQL Server DDL (int, float, bit, IDENTITY); otherwise
' it issues Access DDL (integer, double, YesNo, autoincrement, memo). Tables and columns are
' created only when RechercherTable or RechercherColonne reports them absent, so a step can be run
' again. MAJ_RELW_8, MAJ_RELW_9 and MAJ_RELW_11 alter tables created by earlier steps, so the
' steps must run in ascending order. A function returns False when an exception occurs or when a
' checked ExecuterRequete call returns -1, and in that case the new version number is not
' recorded.
Imports ADODB
Imports ProxyDonneesSage

Partial Public Module MiseAJourBases

#Region "RELW"

    '*******************************************************************************
    'Objet:     Mise à jour des bases de releve à partir de la version 4
    '           RELEVE -> 4 -> 5
    'Date:      20/02/2010
    '*******************************************************************************
    Private Function MAJ_RELW_4() As Boolean
        ' The Try covers every statement, so any exception ends the step with False before
        ' MajNumVersion runs, and the base stays at version 4.
        Try
            ' The BDD id is used here only to get the database name for the SQL Server test; the
            ' later calls read ListeModule.ModuleReleve.BDD() again.
            Dim lngBdd As Integer = ListeModule.ModuleReleve.BDD()

            ' Two cases lead to the Access branch: glstBddSql being Nothing, or the name not being
            ' in the list. The SQL Server branch is taken only when the list exists and contains
            ' the name.
            If Not glstBddSql Is Nothing AndAlso glstBddSql.Contains(SQLGetDbNameFromModule(lngBdd)) Then
                'Nouvelles tables pour virement 
                'Table VIR_EQUI
                If RechercherTable("VIR_EQUI", ListeModule.ModuleReleve.BDD(), Nothing) = False Then
                    ' The SQL Server form of the account table: DOS_CODE is the key,
                    ' DOS_PIVOT_ESCLAVE holds one character (later queries test it for 'P'), and
                    ' DOS_A_EQUILIBRER is a bit flag that later steps compare with 1. It uses the
                    ' shared strRequete rather than a local variable.
                    strRequete = "CREATE TABLE VIR_EQUI " & _
                    " ( DOS_CODE int NOT NULL PRIMARY KEY, " & _
                    " DOS_INTITULE varchar(250), " & _
                    " DOS_PIVOT_ESCLAVE varchar(1)," & _
                    " DOS_PIED_COMPTE float, " & _
                    " DOS_A_EQUILIBRER bit, " & _
                    " DOS_BANQUE varchar(250), " & _
                    " DOS_SOCIETE varchar(250), " & _
                    " DOS_RIB varchar(23), " & _
                    " DOS_IBAN varchar(250), " & _
                    " DOS_CODEPAYS varchar(3) )"
                    ' The result of this CREATE is not tested in the SQL Server branch; a failure
                    ' here shows up only if ExecuterRequete throws.
                    ExecuterRequete(strRequete, ListeModule.ModuleReleve.BDD(), True, Nothing, True, -1, Nothing)
                End If

                '-------------------------------------------------------------
                'Table VIR_EQUI_HISTO
                If RechercherTable("VIR_EQUI_HISTO", ListeModule.ModuleReleve.BDD(), Nothing) = False Then
                    ' History table for balancing operations. It holds the pivot and slave account
                    ' of each movement, each with its balance before and after, plus DOS_SENS and
                    ' DOS_MONTANT. IDENTITY(1,1) numbers rows 1, 2, 3 and so on.
                    strRequete = "CREATE TABLE VIR_EQUI_HISTO " & _
                    " ( ID_HISTO_EQUI int IDENTITY(1,1) NOT NULL, " & _
                    " DOS_CODE_PIVOT int, " & _
                    " DOS_INTITULE_PIVOT varchar(250)," & _
                    " DOS_PIED_COMPTE_PIVOT float, " & _
                    " DOS_SOLDE_INITIAL_PIVOT float, " & _
                    " DOS_SOLDE_APRES_EQUI_PIVOT float, " & _
                    " DOS_CODE_ESCLAVE int, " & _
                    " DOS_INTITULE_ESCLAVE varchar(250), " & _
                    " DOS_PIED_COMPTE_ESCLAVE float, " & _
                    " DOS_SOLDE_INITIAL_ESCLAVE float," & _
                    " DOS_SOLDE_APRES_EQUI_ESCLAVE float, " & _
                    " DOS_TYPE_OPE varchar(250), " & _
                    " DOS_SENS int, " & _
                    " DOS_MONTANT float, " & _
                    " DOS_DATE datetime " & _
                    " )"
                    ' As with VIR_EQUI, the return value is ignored in this branch.
                    ExecuterRequete(strRequete, ListeModule.ModuleReleve.BDD(), True, Nothing, True, -1, Nothing)
                End If
                '-------------------------------------------------------------
                'Table PARAM_DIVERS
                If RechercherTable("PARAM_DIVERS", ListeModule.ModuleReleve.BDD(), Nothing) = False Then

                    ' PARAM_DIVERS has a single text column. It is filled with one row whose value
                    ' packs several settings as KEY=VALUE pairs separated by '|'.
                    strRequete = "CREATE TABLE PARAM_DIVERS " & _
                        " ( PARAM_DIVERS text )"
                    ExecuterRequete(strRequete, ListeModule.ModuleReleve.BDD(), True, Nothing, True, -1, Nothing)

                    ' The default row is inserted only when the table has just been created, so
                    ' running the step again never adds a second settings row. Here
                    ' REPOSITIONNEMENT_A_J starts at 1 and REGROUPEMENT_CHEQUES at 0.
                    strRequete = "INSERT INTO PARAM_DIVERS ( PARAM_DIVERS  ) " & _
                            " VALUES ( " & _
                            " 'REPOSITIONNEMENT_A_J=1|REGROUPEMENT_CHEQUES=0' " & _
                            " )"

                    ' This insert is the only statement whose -1 result aborts the SQL Server
                    ' branch of this step.
                    If ExecuterRequete(strRequete, ListeModule.ModuleReleve.BDD(), True, Nothing, True, -1, Nothing) = -1 Then Return False
                End If
            Else
                ' The Access branch creates the same three tables with Jet types, and every
                ' statement's -1 result aborts the step.
                If RechercherTable("VIR_EQUI", ListeModule.ModuleReleve.BDD(), Nothing) = False Then
                    ' Access equivalent of VIR_EQUI: float becomes double and bit becomes YesNo,
                    ' so queries against this branch compare DOS_A_EQUILIBRER with True instead of
                    ' 1.
                    strRequete = "CREATE TABLE VIR_EQUI " & _
                    " ( DOS_CODE integer NOT NULL PRIMARY KEY , " & _
                    " DOS_INTITULE varchar(250), " & _
                    " DOS_PIVOT_ESCLAVE varchar(1)," & _
                    " DOS_PIED_COMPTE double, " & _
                    " DOS_A_EQUILIBRER YesNo, " & _
                    " DOS_BANQUE varchar(250), " & _
                    " DOS_SOCIETE varchar(250), " & _
                    " DOS_RIB varchar(23), " & _
                    " DOS_IBAN varchar(250), " & _
                    " DOS_CODEPAYS varchar(3) )"
                    If ExecuterRequete(strRequete, ListeModule.ModuleReleve.BDD(), True, Nothing, True, -1, Nothing) = -1 Then Return False
                End If

                '-------------------------------------------------------------
                'Table VIR_EQUI_HISTO
                If RechercherTable("VIR_EQUI_HISTO", ListeModule.ModuleReleve.BDD(), Nothing) = False Then
                    ' The Access version uses autoincrement and declares ID_HISTO_EQUI as the
                    ' primary key.
                    strRequete = "CREATE TABLE VIR_EQUI_HISTO " & _
                    " ( ID_HISTO_EQUI autoincrement PRIMARY KEY , " & _
                    " DOS_CODE_PIVOT integer, " & _
                    " DOS_INTITULE_PIVOT varchar(250)," & _
                    " DOS_PIED_COMPTE_PIVOT double, " & _
                    " DOS_SOLDE_INITIAL_PIVOT double, " & _
                    " DOS_SOLDE_APRES_EQUI_PIVOT double, " & _
                    " DOS_CODE_ESCLAVE integer, " & _
                    " DOS_INTITULE_ESCLAVE varchar(250), " & _
                    " DOS_PIED_COMPTE_ESCLAVE double, " & _
                    " DOS_SOLDE_INITIAL_ESCLAVE double," & _
                    " DOS_SOLDE_APRES_EQUI_ESCLAVE double, " & _
                    " DOS_TYPE_OPE varchar(250), " & _
                    " DOS_SENS integer, " & _
                    " DOS_MONTANT double, " & _
                    " DOS_DATE datetime " & _
                    " )"
                    If ExecuterRequete(strRequete, ListeModule.ModuleReleve.BDD(), True, Nothing, True, -1, Nothing) = -1 Then Return False
                End If
                '-------------------------------------------------------------
                'Table PARAM_DIVERS
                If RechercherTable("PARAM_DIVERS", ListeModule.ModuleReleve.BDD(), Nothing) = False Then
                    ' In the Access branch the memo column is itself the primary key, under the
                    ' constraint name prim1.
                    strRequete = "CREATE TABLE PARAM_DIVERS " & _
                        " ( PARAM_DIVERS memo CONSTRAINT prim1 PRIMARY KEY )"
                    If ExecuterRequete(strRequete, ListeModule.ModuleReleve.BDD(), True, Nothing, True, -1, Nothing) = -1 Then Return False

                    ' Same single settings row as in the SQL Server branch.
                    strRequete = "INSERT INTO PARAM_DIVERS ( PARAM_DIVERS  ) " & _
                                " VALUES ( " & _
                                " 'REPOSITIONNEMENT_A_J=1|REGROUPEMENT_CHEQUES=0' " & _
                                " )"
                    If ExecuterRequete(strRequete, ListeModule.ModuleReleve.BDD(), True, Nothing, True, -1, Nothing) = -1 Then Return False
                End If
            End If

            ' Reached only when no early Return False and no exception occurred. It records
            ' version 5, and its own result is not tested.
            MajNumVersion(ListeModule.ModuleReleve.BDD(), 5)
        Catch ex As Exception
            ' The exception object is discarded; the caller learns only that the step failed.
            Return False
        End Try

        ' True means every statement either ran or was skipped because its table already existed.
        Return True
    End Function

    '*******************************************************************************
    'Objet:     Mise à jour des bases de releve à partir de la version 5
    '           RELEVE -> 5 -> 6
    'Date:      03/03/2010
    '*******************************************************************************
    Private Function MAJ_RELW_5() As Boolean
        ' Adds three tables for sicav operations: contacts, a portfolio of solutions, and a
        ' history of entries that refers to both.
        Try
            ' As in MAJ_RELW_4, the id only selects the database name tested against glstBddSql.
            Dim lngBdd As Integer = ListeModule.ModuleReleve.BDD()

            ' In the SQL Server branch no ExecuterRequete return value is tested, so this branch
            ' returns False only when an exception reaches the Catch.
            If Not glstBddSql Is Nothing AndAlso glstBddSql.Contains(SQLGetDbNameFromModule(lngBdd)) Then
                'Nouvelles tables pour la sicav 
                'Table INTERLOCUTEUR_OPERATIONNEL
                If RechercherTable("INTERLOCUTEUR_OPERATIONNEL", ListeModule.ModuleReleve.BDD(), Nothing) = False Then
                    ' Contact table; ID_CONTACT is the IDENTITY value that HISTO_SICAV.ID_CONTACT
                    ' stores.
                    strRequete = "CREATE TABLE INTERLOCUTEUR_OPERATIONNEL " & _
                    " ( ID_CONTACT int IDENTITY(1,1) NOT NULL , " & _
                    " NOM_CONTACT varchar(250) NULL, " & _
                    " SOCIETE_CONTACT varchar(250) NULL," & _
                    " GENRE_CONTACT varchar(250) NULL, " & _
                    " NUMERO_FAX varchar(250) NULL)"
                    ExecuterRequete(strRequete, ListeModule.ModuleReleve.BDD(), True, Nothing, True, -1, Nothing)
                End If

                '-------------------------------------------------------------
                'Table PORTEFEUILLE_SOLUTION
                'Entrée du portefeuille de solution
                If RechercherTable("PORTEFEUILLE_SOLUTION", ListeModule.ModuleReleve.BDD(), Nothing) = False Then
                    ' Portfolio entries; ID_SICAV is the IDENTITY value that HISTO_SICAV.ID_SICAV
                    ' stores, and NB_DISPO is an integer count column.
                    strRequete = "CREATE TABLE PORTEFEUILLE_SOLUTION " & _
                    " ( ID_SICAV int IDENTITY(1,1) NOT NULL, " & _
                    " NOM_SICAV varchar(250) NULL, " & _
                    " PRIX float," & _
                    " CODE_VALEUR varchar(250) NULL, " & _
                    " TAUX float, " & _
                    " FRAIS float, " & _
                    " NOTE_R float, " & _
                    " NB_DISPO int )"
                    ExecuterRequete(strRequete, ListeModule.ModuleReleve.BDD(), True, Nothing, True, -1, Nothing)
                End If

                '-------------------------------------------------------------
                'Table HISTO_SICAV
                If RechercherTable("HISTO_SICAV", ListeModule.ModuleReleve.BDD(), Nothing) = False Then
                    ' Each history row stores the ids ID_SICAV, ID_CONTACT and DOS_CODE_PIVOT
                    ' together with the name, price, rate, bank and contact values as separate
                    ' columns. A row therefore carries those values itself rather than reading
                    ' them through a join.
                    strRequete = "CREATE TABLE HISTO_SICAV " & _
                    " ( ID_ENTREE int IDENTITY(1,1) NOT NULL , " & _
                    " DATE_ENTREE datetime, " & _
                    " COMPTE_TITRE varchar(250) NULL," & _
                    " ID_SICAV int, " & _
                    " NOM_SICAV varchar(250) NULL, " & _
                    " PRIX float, " & _
                    " CODE_VALEUR varchar(250) NULL, " & _
                    " TAUX float ," & _
                    " FRAIS float ," & _
                    " NB_ACHAT int ," & _
                    " DOS_CODE_PIVOT int ," & _
                    " DOS_INTITULE_PIVOT varchar(250) NULL," & _
                    " DOS_BANQUE_PIVOT varchar(250) NULL," & _
                    " DOS_BBAN_IBAN_PIVOT varchar(250) NULL," & _
                    " ID_CONTACT int ," & _
                    " NOM_CONTACT varchar(250) NULL," & _
                    " GENRE_CONTACT varchar(250) NULL," & _
                    " SOCIETE_CONTACT varchar(250) NULL," & _
                    " NUM_FAX_CONTACT varchar(250) NULL," & _
                    " SOLDE_AU_DERNIER_CALCUL float ," & _
                    " MONTANT float ," & _
                    " TYPE_OPE varchar(250) NULL" & _
                    " )"
                    ExecuterRequete(strRequete, ListeModule.ModuleReleve.BDD(), True, Nothing, True, -1, Nothing)
                End If
            Else
                ' Access branch: same tables, with autoincrement primary keys and each statement's
                ' -1 result checked.
                If RechercherTable("INTERLOCUTEUR_OPERATIONNEL", ListeModule.ModuleReleve.BDD(), Nothing) = False Then
                    strRequete = "CREATE TABLE INTERLOCUTEUR_OPERATIONNEL " & _
                    " ( ID_CONTACT autoincrement PRIMARY KEY , " & _
                    " NOM_CONTACT varchar(250), " & _
                    " SOCIETE_CONTACT varchar(250)," & _
                    " GENRE_CONTACT varchar(250), " & _
                    " NUMERO_FAX varchar(250) )"
                    If ExecuterRequete(strRequete, ListeModule.ModuleReleve.BDD(), True, Nothing, True, -1, Nothing) = -1 Then Return False
                End If

                '-------------------------------------------------------------
                'Table PORTEFEUILLE_SOLUTION
                'Entrée du portefeuille de solution
                If RechercherTable("PORTEFEUILLE_SOLUTION", ListeModule.ModuleReleve.BDD(), Nothing) = False Then
                    ' PRIX and CODE_VALEUR sit on one line of the string; the column order matches
                    ' the SQL Server version.
                    strRequete = "CREATE TABLE PORTEFEUILLE_SOLUTION " & _
                    " ( ID_SICAV autoincrement PRIMARY KEY , " & _
                    " NOM_SICAV varchar(250), " & _
                    " PRIX double, CODE_VALEUR varchar(250), " & _
                    " TAUX double, " & _
                    " FRAIS double, " & _
                    " NOTE_R double, " & _
                    " NB_DISPO integer )"
                    If ExecuterRequete(strRequete, ListeModule.ModuleReleve.BDD(), True, Nothing, True, -1, Nothing) = -1 Then Return False
                End If

                '-------------------------------------------------------------
                'Table HISTO_SICAV
                If RechercherTable("HISTO_SICAV", ListeModule.ModuleReleve.BDD(), Nothing) = False Then
                    ' Access form of HISTO_SICAV, using the same columns with double and integer
                    ' in place of float and int.
                    strRequete = "CREATE TABLE HISTO_SICAV " & _
                    " ( ID_ENTREE autoincrement PRIMARY KEY , " & _
                    " DATE_ENTREE datetime, " & _
                    " COMPTE_TITRE varchar(250)," & _
                    " ID_SICAV integer, " & _
                    " NOM_SICAV varchar(250), " & _
                    " PRIX double, " & _
                    " CODE_VALEUR varchar(250), " & _
                    " TAUX double ," & _
                    " FRAIS double ," & _
                    " NB_ACHAT integer ," & _
                    " DOS_CODE_PIVOT integer ," & _
                    " DOS_INTITULE_PIVOT varchar(250) ," & _
                    " DOS_BANQUE_PIVOT varchar(250) ," & _
                    " DOS_BBAN_IBAN_PIVOT varchar(250) ," & _
                    " ID_CONTACT integer ," & _
                    " NOM_CONTACT varchar(250) ," & _
                    " GENRE_CONTACT varchar(250) ," & _
                    " SOCIETE_CONTACT varchar(250) ," & _
                    " NUM_FAX_CONTACT varchar(250) ," & _
                    " SOLDE_AU_DERNIER_CALCUL double ," & _
                    " MONTANT double ," & _
                    " TYPE_OPE varchar(250) " & _
                    " )"

                    If ExecuterRequete(strRequete, ListeModule.ModuleReleve.BDD(), True, Nothing, True, -1, Nothing) = -1 Then Return False
                End If
            End If

            ' Records version 6 only after both branches finish without an early return.
            MajNumVersion(ListeModule.ModuleReleve.BDD(), 6)
        Catch ex As Exception
            Return False
        End Try

        Return True
    End Function

    '*******************************************************************************
    'Objet:     Mise à jour des bases de releve à partir de la version 6
    '           RELEVE -> 6 -> 7
    'Date:      28/06/2010
    '*******************************************************************************
    Private Function MAJ_RELW_6() As Boolean
        ' Adds one table that links a history entry (ID_HISTO plus TYPE_HISTO) to an entry number
        ' ECR_NUM and a file path.
        Try
            Dim lngBdd As Integer = ListeModule.ModuleReleve.BDD()

            If Not glstBddSql Is Nothing AndAlso glstBddSql.Contains(SQLGetDbNameFromModule(lngBdd)) Then
                'Table SYNC_PLACEMENT_ECR_PREV
                If RechercherTable("SYNC_PLACEMENT_ECR_PREV", ListeModule.ModuleReleve.BDD(), Nothing) = False Then
                    ' This step declares strRequete locally inside each If block, unlike
                    ' MAJ_RELW_4 and MAJ_RELW_5, which use the outer variable.
                    Dim strRequete As String = "CREATE TABLE SYNC_PLACEMENT_ECR_PREV " & _
                    " ( ID_SYNC int IDENTITY(1,1) NOT NULL , " & _
                    " ID_HISTO int, " & _
                    " ECR_NUM decimal(18,0)," & _
                    " FILE_PATH varchar(250) NULL," & _
                    " TYPE_HISTO varchar(250) NULL)"
                    ' Unchecked in the SQL Server branch; only an exception makes this step return
                    ' False.
                    ExecuterRequete(strRequete, ListeModule.ModuleReleve.BDD(), True, Nothing, True, -1, Nothing)

                End If
            Else
                If RechercherTable("SYNC_PLACEMENT_ECR_PREV", ListeModule.ModuleReleve.BDD(), Nothing) = False Then
                    ' Access version, with ID_SYNC as an autoincrement primary key.
                    Dim strRequete As String = "CREATE TABLE SYNC_PLACEMENT_ECR_PREV " & _
                    " ( ID_SYNC autoincrement PRIMARY KEY , " & _
                    " ID_HISTO integer, " & _
                    " ECR_NUM decimal," & _
                    " FILE_PATH varchar(250)," & _
                    " TYPE_HISTO varchar(250))"
                    ' A -1 here returns False, which skips MajNumVersion, so the base stays at
                    ' version 6.
                    If ExecuterRequete(strRequete, ListeModule.ModuleReleve.BDD(), True, Nothing, True, -1, Nothing) = -1 Then Return False
                End If
            End If

            ' Records version 7.
            MajNumVersion(ListeModule.ModuleReleve.BDD(), 7)
        Catch ex As Exception
            Return False
        End Try

        Return True
    End Function

    '*******************************************************************************
    'Objet:     Mise à jour des bases de releve à partir de la version 8
    '           RELEVE -> 8 -> 9
    'Date:      23/09/2010
    '*******************************************************************************
    Private Function MAJ_RELW_8() As Boolean
        ' Adds EQUI_INTRA_SOC to VIR_EQUI and TYPE_EQUI to VIR_EQUI_HISTO. Both tables must
        ' already exist from MAJ_RELW_4.
        Try
            Dim lngBdd As Integer = ListeModule.ModuleReleve.BDD()

            If Not glstBddSql Is Nothing AndAlso glstBddSql.Contains(SQLGetDbNameFromModule(lngBdd)) Then
                'Ajout du champ EQUI_INTRA_SOC
                If RechercherColonne("VIR_EQUI", "EQUI_INTRA_SOC", ListeModule.ModuleReleve.BDD()) = False Then
                    Dim strRequete As String = "ALTER TABLE VIR_EQUI ADD EQUI_INTRA_SOC bit"
                    ExecuterRequete(strRequete, ListeModule.ModuleReleve.BDD(), True, Nothing, True, -1, Nothing)
                End If

                ' The backfill sits inside the same existence test as the ALTER. It therefore runs
                ' only at the moment the column is created, and never overwrites TYPE_EQUI values
                ' written later.
                If RechercherColonne("VIR_EQUI_HISTO", "TYPE_EQUI", ListeModule.ModuleReleve.BDD()) = False Then
                    'Ajout du champ TYPE_EQUI
                    Dim strRequete As String = "ALTER TABLE VIR_EQUI_HISTO ADD TYPE_EQUI varchar(250)"
                    ExecuterRequete(strRequete, ListeModule.ModuleReleve.BDD(), True, Nothing, True, -1, Nothing)

                    'MAJ du champ TYPE_EQUI
                    strRequete = "UPDATE VIR_EQUI_HISTO SET TYPE_EQUI = 'CPT_PIVOT'"
                    ' Only the backfill's -1 result aborts the SQL Server branch; the two ALTER
                    ' statements are not tested.
                    If ExecuterRequete(strRequete, ListeModule.ModuleReleve.BDD(), True, Nothing, True, -1, Nothing) = -1 Then Return False
                End If
            Else
                ' Access branch: YesNo replaces bit, and every statement is checked.
                If RechercherColonne("VIR_EQUI", "EQUI_INTRA_SOC", ListeModule.ModuleReleve.BDD()) = False Then
                    'Ajout du champ EQUI_INTRA_SOC
                    Dim strRequete As String = "ALTER TABLE VIR_EQUI ADD EQUI_INTRA_SOC YesNo"

                    If ExecuterRequete(strRequete, ListeModule.ModuleReleve.BDD(), True, Nothing, True, -1, Nothing) = -1 Then Return False
                End If

                If RechercherColonne("VIR_EQUI_HISTO", "TYPE_EQUI", ListeModule.ModuleReleve.BDD()) = False Then
                    'Ajout du champ TYPE_EQUI
                    Dim strRequete As String = "ALTER TABLE VIR_EQUI_HISTO ADD TYPE_EQUI varchar(250)"
                    If ExecuterRequete(strRequete, ListeModule.ModuleReleve.BDD(), True, Nothing, True, -1, Nothing) = -1 Then Return False

                    'MAJ du champ TYPE_EQUI
                    strRequete = "UPDATE VIR_EQUI_HISTO SET TYPE_EQUI = 'CPT_PIVOT'"
                    ' Same 'CPT_PIVOT' backfill, with a -1 check.
                    If ExecuterRequete(strRequete, ListeModule.ModuleReleve.BDD(), True, Nothing, True, -1, Nothing) = -1 Then Return False
                End If

            End If

            ' This step moves the base from 8 to 9.
            MajNumVersion(ListeModule.ModuleReleve.BDD(), 9)
        Catch ex As Exception
            Return False
        End Try

        Return True
    End Function


    '*******************************************************************************
    'Objet:     Mise à jour des bases de releve à partir de la version 9
    '           RELEVE -> 9 -> NUM_VERSION_SEPA_DD
    'Date:      20/10/2010
    '*******************************************************************************
    Private Function MAJ_RELW_9() As Boolean
        ' Groups balanced accounts. It creates GROUPE_EQUILIBRAGE, seeds a default group from the
        ' pivot account, then adds VIR_EQUI.ID_GROUPE and points the flagged accounts at that
        ' group. The group must exist before the UPDATE that joins against it.
        Try
            ' The id again serves only the SQL Server / Access test.
            Dim lngBdd As Integer = ListeModule.ModuleReleve.BDD()

            ' Version SQL
            If Not glstBddSql Is Nothing AndAlso glstBddSql.Contains(SQLGetDbNameFromModule(lngBdd)) Then

                'Ajout table GROUPE_EQUILIBRAGE
                If RechercherTable("GROUPE_EQUILIBRAGE", ListeModule.ModuleReleve.BDD(), Nothing) = False Then
                    ' The SQL Server result of this CREATE is ignored; the following query assumes
                    ' the table now exists.
                    Dim strRequete As String = "CREATE TABLE GROUPE_EQUILIBRAGE " & _
                    " ( ID int IDENTITY(1,1) NOT NULL , " & _
                    " GROUP_NAME varchar(250) NULL, " & _
                    " TYPE_EQUI varchar(250) NULL, " & _
                    " DOS_CPT_PIVOT int)"
                    ExecuterRequete(strRequete, ListeModule.ModuleReleve.BDD(), True, Nothing, True, -1, Nothing)

                    'Initialisation de la table avec les comptes à equilibrer
                    Dim dtaResult As DataTable = RecupererDonneesBase("SELECT DOS_CODE, DOS_PIVOT_ESCLAVE FROM VIR_EQUI WHERE DOS_A_EQUILIBRER = 1 OR DOS_PIVOT_ESCLAVE = 'P'", ListeModule.ModuleReleve.BDD(), True, Nothing, -1, Nothing, Nothing)

                    If dtaResult.Select("DOS_PIVOT_ESCLAVE = 'P'").Length > 0 Then
                        ' The group is seeded only when a row has DOS_PIVOT_ESCLAVE = 'P'; otherwise
                        ' the group table stays empty. With several pivot rows, only the first one
                        ' found names the group.
                        Dim drPivot As DataRow() = dtaResult.Select("DOS_PIVOT_ESCLAVE = 'P'")
                        ' The Object in DOS_CODE is converted implicitly to Integer. For example,
                        ' a pivot DOS_CODE of 12 gives VALUES('GROUPE 1','CPT_PIVOT',12).
                        Dim lngCodePivot As Integer = drPivot(0)("DOS_CODE")

                        ' The pivot code is concatenated into the SQL as a number, which is
                        ' possible because lngCodePivot is an Integer.
                        strRequete = "INSERT INTO GROUPE_EQUILIBRAGE (GROUP_NAME,TYPE_EQUI, DOS_CPT_PIVOT) " & _
                        "VALUES('GROUPE 1','CPT_PIVOT'," & lngCodePivot & ")"

                        If ExecuterRequete(strRequete, ListeModule.ModuleReleve.BDD(), True, Nothing, True, -1, Nothing) = -1 Then Return False
                    End If

                End If

                ' Runs whether or not a group was seeded above; the column is added in both cases.
                If RechercherColonne("VIR_EQUI", "ID_GROUPE", ListeModule.ModuleReleve.BDD()) = False Then
                    'Ajout champ ID_GROUPE table VIR_EQUI
                    Dim strRequete As String = "ALTER TABLE VIR_EQUI ADD ID_GROUPE int"
                    ExecuterRequete(strRequete, ListeModule.ModuleReleve.BDD(), True, Nothing, True, -1, Nothing)

                    'Initialisation du groupe par defaut
                    strRequete = "UPDATE VIR_EQUI SET VIR_EQUI.ID_GROUPE = GROUPE_EQUILIBRAGE.ID " _
                                 & "FROM VIR_EQUI,GROUPE_EQUILIBRAGE " _
                                 & "WHERE VIR_EQUI.DOS_A_EQUILIBRER = 1 OR DOS_PIVOT_ESCLAVE = 'P'"

                    ' Only this UPDATE's -1 result aborts the SQL Server branch of this step.
                    If ExecuterRequete(strRequete, ListeModule.ModuleReleve.BDD(), True, Nothing, True, -1, Nothing) = -1 Then Return False
                End If

                ' Version MS Access
            Else

                'Ajout table GROUPE_EQUILIBRAGE
                If RechercherTable("GROUPE_EQUILIBRAGE", ListeModule.ModuleReleve.BDD(), Nothing) = False Then
                    ' Access version of the group table, with an autoincrement ID.
                    Dim strRequete As String = "CREATE TABLE GROUPE_EQUILIBRAGE " & _
                    " ( ID autoincrement PRIMARY KEY , " & _
                    " GROUP_NAME varchar(250), " & _
                    " TYPE_EQUI varchar(250), " & _
                    " DOS_CPT_PIVOT integer)"
                    If ExecuterRequete(strRequete, ListeModule.ModuleReleve.BDD(), True, Nothing, True, -1, Nothing) = -1 Then Return False

                    ' Same selection as in the SQL Server branch, but YesNo columns are compared
                    ' with True instead of 1.
                    Dim dtaResult As DataTable = RecupererDonneesBase("SELECT DOS_CODE, DOS_PIVOT_ESCLAVE FROM VIR_EQUI WHERE DOS_A_EQUILIBRER = True OR DOS_PIVOT_ESCLAVE = 'P'", ListeModule.ModuleReleve.BDD(), True, Nothing, -1, Nothing, Nothing)

                    ' Same rule as the SQL Server branch: the first 'P' row found supplies
                    ' DOS_CPT_PIVOT, and nothing is inserted if there is none.
                    If dtaResult.Select("DOS_PIVOT_ESCLAVE = 'P'").Length > 0 Then
                        Dim drPivot As DataRow() = dtaResult.Select("DOS_PIVOT_ESCLAVE = 'P'")
                        ' Implicit Object-to-Integer conversion, as in the SQL Server branch.
                        Dim lngCodePivot As Integer = drPivot(0)("DOS_CODE")

                        strRequete = "INSERT INTO GROUPE_EQUILIBRAGE (GROUP_NAME,TYPE_EQUI, DOS_CPT_PIVOT) " & _
                        "VALUES('GROUPE 1','CPT_PIVOT'," & lngCodePivot & ")"

                        If ExecuterRequete(strRequete, ListeModule.ModuleReleve.BDD(), True, Nothing, True, -1, Nothing) = -1 Then Return False
                    End If
                End If

                If RechercherColonne("VIR_EQUI", "ID_GROUPE", ListeModule.ModuleReleve.BDD()) = False Then
                    'Ajout champ ID_GROUPE table VIR_EQUI
                    Dim strRequete As String = "ALTER TABLE VIR_EQUI ADD ID_GROUPE integer"
                    If ExecuterRequete(strRequete, ListeModule.ModuleReleve.BDD(), True, Nothing, True, -1, Nothing) = -1 Then Return False

                    'Initialisation du groupe par defaut
                    strRequete = "UPDATE VIR_EQUI,GROUPE_EQUILIBRAGE " _
                                 & "SET VIR_EQUI.ID_GROUPE = GROUPE_EQUILIBRAGE.ID " _
                                 & "WHERE VIR_EQUI.DOS_A_EQUILIBRER = True OR DOS_PIVOT_ESCLAVE = 'P'"

                    If ExecuterRequete(strRequete, ListeModule.ModuleReleve.BDD(), True, Nothing, True, -1, Nothing) = -1 Then Return False
                End If
            End If

            ' Records the version as the constant NUM_VERSION_SEPA_DD rather than a literal.
            MajNumVersion(ListeModule.ModuleReleve.BDD(), NUM_VERSION_SEPA_DD)
        Catch ex As Exception
            Return False
        End Try

        Return True
    End Function


    '*******************************************************************************
    'Objet:     Mise à jour des bases de releve à partir de la version NUM_VERSION_SEPA_DD
    '           RELEVE -> NUM_VERSION_SEPA_DD -> 11
    'Date:      10/12/2010
    '*******************************************************************************
    Private Function MAJ_RELW_10() As Boolean
        ' Creates the table of integration delays, which holds a number of days NB_J_DECALAGE per
        ' bank (DOS_BANQUE) and operation code (ECR_CODEOPE).
        Try
            ' Used only for the branch test.
            Dim lngBdd As Integer = ListeModule.ModuleReleve.BDD()

            ' Version SQL
            If Not glstBddSql Is Nothing AndAlso glstBddSql.Contains(SQLGetDbNameFromModule(lngBdd)) Then

                'Ajout table DECALAGE_INTEGRATION_PREV
                If RechercherTable("DECALAGE_INTEGRATION_PREV", ListeModule.ModuleReleve.BDD(), Nothing) = False Then
                    ' SQL Server version with an IDENTITY ID; its result is not tested.
                    Dim strRequete As String = "CREATE TABLE DECALAGE_INTEGRATION_PREV " & _
                    " ( ID int IDENTITY(1,1) NOT NULL , " & _
                    " DOS_BANQUE varchar(250) NULL, " & _
                    " ECR_CODEOPE int," & _
                    " NB_J_DECALAGE int)"
                    ExecuterRequete(strRequete, ListeModule.ModuleReleve.BDD(), True, Nothing, True, -1, Nothing)

                End If

                ' Version MS Access
            Else

                'Ajout table DECALAGE_INTEGRATION_PREV
                If RechercherTable("DECALAGE_INTEGRATION_PREV", ListeModule.ModuleReleve.BDD(), Nothing) = False Then
                    ' Access version with an autoincrement primary key.
                    Dim strRequete As String = "CREATE TABLE DECALAGE_INTEGRATION_PREV " & _
                    " ( ID autoincrement PRIMARY KEY , " & _
                    " DOS_BANQUE varchar(250), " & _
                    " ECR_CODEOPE integer," & _
                    " NB_J_DECALAGE integer)"
                    ' A -1 here returns False and skips the version update.
                    If ExecuterRequete(strRequete, ListeModule.ModuleReleve.BDD(), True, Nothing, True, -1, Nothing) = -1 Then Return False
                End If

            End If

            ' Records NUM_VERSION_LOGW, the version that MAJ_RELW_11 starts from.
            MajNumVersion(ListeModule.ModuleReleve.BDD(), NUM_VERSION_LOGW)
        Catch ex As Exception
            Return False
        End Try

        Return True
    End Function


    '*******************************************************************************
    'Objet:     Mise à jour des bases de releve à partir de la version NUM_VERSION_LOGW
    '           RELEVE -> NUM_VERSION_LOGW -> 12
    '*******************************************************************************
    Private Function MAJ_RELW_11() As Boolean
        ' Adds MODE_CALCUL and QUOTA to DECALAGE_INTEGRATION_PREV, which MAJ_RELW_10 must have
        ' created first, and fills both columns for rows that already exist.
        Try
            ' Used only for the branch test.
            Dim lngBdd As Integer = ListeModule.ModuleReleve.BDD()

            ' Version SQL
            If Not glstBddSql Is Nothing AndAlso glstBddSql.Contains(SQLGetDbNameFromModule(lngBdd)) Then
                'Ajout du champ MODE_CALCUL
                If RechercherColonne("DECALAGE_INTEGRATION_PREV", "MODE_CALCUL", ListeModule.ModuleReleve.BDD()) = False Then
                    ' A newly added column is NULL in every existing row, so the UPDATE that
                    ' follows gives those rows a value.
                    Dim strRequete As String = "ALTER TABLE DECALAGE_INTEGRATION_PREV ADD MODE_CALCUL varchar(250)"
                    ExecuterRequete(strRequete, ListeModule.ModuleReleve.BDD(), True, Nothing, True, -1, Nothing)

                    'MAJ du champ MODE_CALCUL
                    strRequete = "UPDATE DECALAGE_INTEGRATION_PREV SET MODE_CALCUL = 'Calendaire'"
                    ' This SQL Server backfill result is not tested; only the QUOTA backfill below
                    ' is.
                    ExecuterRequete(strRequete, ListeModule.ModuleReleve.BDD(), True, Nothing, True, -1, Nothing)
                End If

                'Ajout du champ QUOTA
                If RechercherColonne("DECALAGE_INTEGRATION_PREV", "QUOTA", ListeModule.ModuleReleve.BDD()) = False Then
                    ' bit column in SQL Server; its backfill uses 1.
                    Dim strRequete As String = "ALTER TABLE DECALAGE_INTEGRATION_PREV ADD QUOTA bit"
                    ExecuterRequete(strRequete, ListeModule.ModuleReleve.BDD(), True, Nothing, True, -1, Nothing)

                    'MAJ du champ QUOTA
                    strRequete = "UPDATE DECALAGE_INTEGRATION_PREV SET QUOTA = 1"
                    ' A -1 from this backfill is the only result that aborts the SQL Server
                    ' branch.
                    If ExecuterRequete(strRequete, ListeModule.ModuleReleve.BDD(), True, Nothing, True, -1, Nothing) = -1 Then Return False
                End If

            Else

                'Ajout du champ MODE_CALCUL
                If RechercherColonne("DECALAGE_INTEGRATION_PREV", "MODE_CALCUL", ListeModule.ModuleReleve.BDD()) = False Then
                    ' Access branch: same two columns, with each statement checked.
                    Dim strRequete As String = "ALTER TABLE DECALAGE_INTEGRATION_PREV ADD MODE_CALCUL varchar(250)"
                    If ExecuterRequete(strRequete, ListeModule.ModuleReleve.BDD(), True, Nothing, True, -1, Nothing) = -1 Then Return False

                    'MAJ du champ MODE_CALCUL
                    strRequete = "UPDATE DECALAGE_INTEGRATION_PREV SET MODE_CALCUL = 'Calendaire'"
                    If ExecuterRequete(strRequete, ListeModule.ModuleReleve.BDD(), True, Nothing, True, -1, Nothing) = -1 Then Return False
                End If

                'Ajout du champ QUOTA
                If RechercherColonne("DECALAGE_INTEGRATION_PREV", "QUOTA", ListeModule.ModuleReleve.BDD()) = False Then
                    ' YesNo is the Access counterpart of bit.
                    Dim strRequete As String = "ALTER TABLE DECALAGE_INTEGRATION_PREV ADD QUOTA YesNo"
                    If ExecuterRequete(strRequete, ListeModule.ModuleReleve.BDD(), True, Nothing, True, -1, Nothing) = -1 Then Return False

                    'MAJ du champ QUOTA
                    strRequete = "UPDATE DECALAGE_INTEGRATION_PREV SET QUOTA = " & True
                    If ExecuterRequete(strRequete, ListeModule.ModuleReleve.BDD(), True, Nothing, True, -1, Nothing) = -1 Then Return False
                End If

            End If

            ' Records version 12 as a literal number, unlike the two preceding steps.
            MajNumVersion(ListeModule.ModuleReleve.BDD(), 12)
        Catch ex As Exception
            ' The exception is discarded, as in the other steps; the caller sees only False.
            Return False
        End Try

        ' True means every ALTER and backfill either ran or was skipped because its column already
        ' existed.
        Return True
    End Function

#End Region


End Module

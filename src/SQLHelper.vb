' Copies data from Access .accdb files into SQL Server databases and rewrites Access-style SQL
' text as T-SQL. MigrerBddFullSQL is the main path. It checks its inputs and the SQL instance,
' then builds the list of bases, adding numbered SE_MANDATS_nn files. It creates any missing SQL
' database through CreerBaseSQL and its resource script, and asks VerifierBaseSQLServeurDejaMigree
' whether existing data may be overwritten. It then copies each table through InsererDonneesSQL
' and, on success, saves the server settings into the config XML or the ini file and reloads them
' with GetParametresSQLServer, which fills the shared BaseDeDonnees.gstrConnectionString and
' glstBddSql read by IsBaseSQL. Progress and errors go through BackgroundWorker.ReportProgress,
' which throws unless the worker has WorkerReportsProgress enabled.
Imports System.Data.SqlClient
Imports System.Data.OleDb
Imports System.Text.RegularExpressions
Imports System.IO

''' <summary>
''' All members are Shared, and the class keeps no fields of its own; state lives in the shared
''' fields of BaseDeDonnees, GestionFichierXML and GestionDesFichiersIni.
''' </summary>
Public Class SQLHelper

    ''' <summary>
    ''' Indique si un message doit être affiché comme quoi la base n'y est pas
    ''' </summary>
    ''' <param name="strModule"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared Function IsBaseSQL(ByVal strModule As String) As Boolean

        ' Gives False rather than an exception while the shared list is still Nothing.
        ' GetParametresSQLServer fills the list in upper case, and List.Contains compares
        ' case-sensitively, so the name derived from the module must have the same casing to be
        ' found.
        If BaseDeDonnees.glstBddSql IsNot Nothing AndAlso
            BaseDeDonnees.glstBddSql.Contains(BaseDeDonnees.SQLGetDbNameFromModule(strModule)) Then
            Return True
        Else
            Return False
        End If
    End Function

    ''' <summary>
    ''' Mets à jour une requete SQL qui n'a pas été ecrite en TSQL.
    ''' Ex: on remplace "Date()" par "GETDATE()"
    ''' </summary>
    ''' <param name="requeteSQL"></param>
    ''' <remarks></remarks>
    Public Shared Sub SQLServerUpdateRequete(ByRef requeteSQL As String)

        ' Each step is a plain, case-sensitive substring replacement run in a fixed order, so only
        ' the exact spellings listed change; "delete * from" or "text(35)" stay as they are. A
        ' Nothing query throws on the first Replace, is logged and stays Nothing for the caller.
        Try

            '---TOP INSERT/DELETE
            requeteSQL = requeteSQL.Replace("DELETE * FROM", "DELETE FROM")
            '---/TOP INSERT/DELETE
            requeteSQL = requeteSQL.Replace("ADD COLUMN ", "ADD ")

            '---NUMEROTATION
            requeteSQL = requeteSQL.Replace("TEXT(35)", "NVARCHAR(35)")
            ' Only lengths 35 and 255 are mapped, each in upper case and capitalised spelling; a
            ' TEXT(50) column type passes through unchanged.
            requeteSQL = requeteSQL.Replace("Text(35)", "NVARCHAR(35)")
            requeteSQL = requeteSQL.Replace("TEXT(255)", "NVARCHAR(255)")
            requeteSQL = requeteSQL.Replace("Text(255)", "NVARCHAR(255)")
            '---/NUMEROTATION
            '---NBJOURS RESTANT / DATE
            If Not String.IsNullOrEmpty(requeteSQL) AndAlso requeteSQL.Contains("#") Then
                ' Date literals become quoted ISO strings before the Date() rewrites run; text
                ' without any # skips the regex work entirely.
                MigrateDateAccessToSQL(requeteSQL)
            End If
            ' This longer pattern has to run before the generic DateDiff rewrite, because its
            ' Date() follows a comma-space inside the call and is caught here directly;
            ' "DateDiff('d', Date(), DATE_FIN)" becomes "DateDiff(DAY, GETDATE(), DATE_FIN)".
            requeteSQL = requeteSQL.Replace("DateDiff('d', Date()", "DateDiff(DAY, GETDATE()")
            ' Generic case: "DateDiff('d',DATE_DEB, Date())" first becomes "DateDiff(DAY,
            ' DATE_DEB, Date())", then the next replacement turns " Date()" into " GETDATE()".
            requeteSQL = requeteSQL.Replace("DateDiff('d',", "DateDiff(DAY, ")
            ' Needs a leading space: "= Date()" is converted, while "(Date()" or ">=Date()" are
            ' left untouched.
            requeteSQL = requeteSQL.Replace(" Date()", " GETDATE()")
            '------/NBJOURS RESTANT

        Catch ex As Exception
            ' Only logged; through ByRef the caller keeps the query as far as it had been
            ' rewritten when the exception occurred.
            General.LogSql("SQLServerUpdateRequete > Erreur > " & ex.Message & ex.StackTrace)
        End Try
    End Sub

    ''' <summary>
    ''' Permet d'avoir un format de date ACCESS en format date SQL.
    ''' Ex: On met #6/1/2019# pour #1er Juin 2019#-> ' 2019-01-06T00:00:00'
    ''' </summary>
    ''' <param name="chaineSQL"></param>
    Public Shared Sub MigrateDateAccessToSQL(ByRef chaineSQL As String)
        ' The outer handler covers the regex call; each literal has its own handler, so one bad
        ' literal is logged and left as is while the others are still converted.
        Try
            ' The lazy pattern pairs each # with the next one, so "#1/2/2020# AND #3/4/2020#"
            ' yields two separate matches, never one spanning both. The collection comes from the
            ' string as it was on entry, so changing chaineSQL inside the loop does not shift the
            ' matches.
            Dim hashtagArray As MatchCollection = Regex.Matches(chaineSQL, "#(.*?)#")

            For Each hashtag As Match In hashtagArray
                Try

                    Dim hashtagValue As String = hashtag.Value
                    ' Removes the delimiters; what remains is read as month/day/year with an
                    ' optional time after a space.
                    Dim ValueWithoutHashtag As String = hashtagValue.Replace("#", "")
                    Dim anneeInt As Integer = 0
                    Dim moisInt As Integer = 0
                    Dim jourInt As Integer = 0
                    Dim heureInt As Integer = 0
                    Dim minuteInt As Integer = 0
                    Dim secondeInt As Integer = 0
                    ' Parts are read month first: "6/1/2019" gives month 6, day 1, year 2019,
                    ' which ends as '2019-06-01T00:00:00'. With fewer than three parts every
                    ' component stays 0, so the DateTime constructor throws and this literal keeps
                    ' its original text.
                    Dim dateSplitted As String() = ValueWithoutHashtag.Split("/")
                    If dateSplitted IsNot Nothing AndAlso dateSplitted.Length > 2 Then
                        ' Convert.ToInt32 throws a FormatException on non-numeric parts, which the
                        ' per-literal handler catches.
                        moisInt = Convert.ToInt32(dateSplitted(0))
                        jourInt = Convert.ToInt32(dateSplitted(1))
                        ' A space separates the year from the time: "2019 14:30:05" gives year
                        ' "2019" and time "14:30:05".
                        Dim yearSplitted As String() = dateSplitted(2).Split(" ")
                        anneeInt = Convert.ToInt32(yearSplitted(0))
                        If yearSplitted.Length > 1 Then
                            Dim heuresSplitted As String() = yearSplitted(1).Split(":")
                            ' The time is applied only when hours, minutes and seconds are all
                            ' present; "14:30" leaves the value at midnight.
                            If heuresSplitted.Length > 2 Then
                                heureInt = Convert.ToInt32(heuresSplitted(0))
                                minuteInt = Convert.ToInt32(heuresSplitted(1))
                                secondeInt = Convert.ToInt32(heuresSplitted(2))
                            End If
                        End If
                    End If

                    'petit hack : une année à 1 est refusée par le SQL Server, l'année 1900 reste acceptable
                    If anneeInt.Equals(1) Then
                        ' Only year 1 is remapped, so "#1/1/1#" becomes '1900-01-01T00:00:00';
                        ' every other year is kept as written.
                        anneeInt = 1900
                    End If

                    ' Out-of-range parts, such as month 13 or day 31 in June, throw
                    ' ArgumentOutOfRangeException here and the literal stays unchanged.
                    Dim dateValue As New DateTime(anneeInt, moisInt, jourInt, heureInt, minuteInt, secondeInt)
                    ' ISO form with the T separator, wrapped in single quotes so that it reads as
                    ' a T-SQL string literal.
                    Dim dateSqlServeur As String = "'" & dateValue.ToString("yyyy-MM-dd'T'HH:mm:ss") & "'"
                    ' Replace changes every occurrence of this literal at once, so a date written
                    ' twice is converted on its first match and the later identical match finds
                    ' nothing left to replace.
                    chaineSQL = chaineSQL.Replace(hashtagValue, dateSqlServeur)
                Catch ex As Exception
                    ' The log shows the query as rewritten so far; the loop then goes on to the
                    ' next literal.
                    General.LogSql("MigrateDateAccessToSQL > Erreur 1 (input = " & chaineSQL & ") > " & ex.Message & ex.StackTrace)
                End Try
            Next
        Catch ex As Exception
            General.LogSql("MigrateDateAccessToSQL > Erreur 2 (input = " & chaineSQL & ") > " & ex.Message & ex.StackTrace)
        End Try
    End Sub

    ''' <summary>
    ''' Permet d'effectuer la migration de la base de données d'Access depuis la Suite Entreprise V2 vers SQL Server.
    ''' </summary>
    ''' <param name="CheminDonneesAccess"></param>
    ''' <param name="ConnectionStringSQLServer"></param>
    Public Shared Sub MigrerBdd(ByVal CheminDonneesAccess As String, ByVal ConnectionStringSQLServer As String, ByVal strListeBdd As String, ByRef bgw As System.ComponentModel.BackgroundWorker)


        ' Copies each listed base table by table, deleting and then bulk-inserting. Unlike
        ' MigrerBddFullSQL, it asks nothing about overwriting, does not batch MANDATS and writes
        ' no configuration. Any failure not caught per table, such as an Access file that cannot
        ' be opened, ends the whole run with a single report.
        Try
            bgw.ReportProgress(1, "Lancement de la migration ...")

            '------------------------------- MIGRATION BDD ACCESS ----------------------------------
            Dim CscBuilder As New System.Data.SqlClient.SqlConnectionStringBuilder(ConnectionStringSQLServer)
            ' The stored login and password replace whatever the caller's string carries, so every
            ' SQL connection below uses them.
            CscBuilder.UserID = General.getBddLoginSQLServer()
            CscBuilder.Password = General.getBddPassSQLServer()
            ConnectionStringSQLServer = CscBuilder.ToString()

            ' Names are used exactly as split, so "SE_SOCW, SE_LOGW" yields " SE_LOGW" with a
            ' leading space, which then matches neither a database nor an .accdb file.
            Dim arrListeBdd As String() = strListeBdd.Split(",")
            '------------------------------- BOUCLE SUR LES BDD -------------------------------------
            For Each BddName As String In arrListeBdd

                bgw.ReportProgress(1, "Migration de la base " & BddName)

                'Connexion à la base de données SQL
                bgw.ReportProgress(1, "Connexion SQL Server")
                ' This first connection only makes sure the SQL database exists, and it is closed
                ' before the Access file is read.
                Using dbConnectionSQL As New SqlConnection(ConnectionStringSQLServer)

                    Try
                        dbConnectionSQL.Open()

                        '---Vérification si BDD SQL Server existe
                        Dim DatabaseExist As Boolean = False
                        ' GetSchema("Databases") returns one row per database with a database_name
                        ' column; String.Equals is ordinal and case-sensitive, so "se_socw" does
                        ' not match "SE_SOCW".
                        Dim dtDatabasesFind As DataTable = dbConnectionSQL.GetSchema("Databases")
                        For Each dr As DataRow In dtDatabasesFind.Rows
                            Dim DatabaseName As String = Convert.ToString(dr("database_name"))
                            If DatabaseName.Equals(BddName) Then
                                DatabaseExist = True
                                Exit For
                            End If
                        Next

                        '-----> Si non, on la créer
                        If Not DatabaseExist Then
                            bgw.ReportProgress(1, "Base SQL " & BddName & " introuvable, création de la base sur SQL Server")
                            ' The Boolean result is ignored here; a failed creation is reported by
                            ' CreerBaseSQL and later shows up as a missing base for each table.
                            SQLHelper.CreerBaseSQL(ConnectionStringSQLServer, BddName, bgw)
                        End If
                        '---/Vérification si BDD SQL Server existe

                    Catch ex As Exception
                        ' The failure is reported but the base is not abandoned; the Access file
                        ' is still opened below.
                        bgw.ReportProgress(1, "Erreur lors du contrôle de la présence de la base sur SQL Server : " & ex.Message & ex.StackTrace)
                    End Try

                End Using

                bgw.ReportProgress(1, "Connexion à la base de données Access")
                ' Connection string for the ACE OLE DB provider on <folder>\<base>.accdb; the
                ' ADODB read-write mode enum is concatenated as its numeric value.
                Dim connectionStringAccess As String = _
                                    "Provider=Microsoft.ACE.OLEDB.12.0;" & _
                                    "Jet OLEDB:Database Password=" & General.getBddPass() & ";" & _
                                    "Data Source=" & IO.Path.Combine(CheminDonneesAccess, BddName & ".accdb") & ";" & _
                                    "Mode=" & ADODB.ConnectModeEnum.adModeReadWrite & ";" & _
                                    "Persist Security Info=False"

                Using dbConnectionAccess As OleDbConnection = New OleDb.OleDbConnection(connectionStringAccess)

                    bgw.ReportProgress(1, "Connexion Access ...")
                    dbConnectionAccess.Open()
                    bgw.ReportProgress(1, "Connexion Access OK, récupération des noms de table ...")
                    ' One schema row per table, read through TABLE_NAME; names starting with MSYS
                    ' are skipped in the loop.
                    Dim dbTables As DataTable = dbConnectionAccess.GetSchema("Tables")

                    '-------------------------- BOUCLE SUR CHAQUE TABLE ------------------------------------------
                    bgw.ReportProgress(1, "Balayage par table ...")
                    For Each dr As DataRow In dbTables.Rows
                        Try
                            Dim TableName As String = Convert.ToString(dr("TABLE_NAME"))
                            ' Access system table names begin with MSys, and ToUpper makes the
                            ' prefix test case-insensitive.
                            If TableName.ToUpper.StartsWith("MSYS") Then Continue For
                            bgw.ReportProgress(1, "Passage à la table " & TableName & " ...")
                            Dim listeChampsSql As String = "SELECT * FROM [" & Convert.ToString(TableName) & "]"
                            Dim command As OleDbCommand = New OleDb.OleDbCommand(listeChampsSql, dbConnectionAccess)

                            Dim adapter As OleDbDataAdapter = New OleDb.OleDbDataAdapter(command)

                            Dim dtTableAccess As DataTable = New DataTable

                            ' The whole table is loaded into memory before it is copied.
                            adapter.Fill(dtTableAccess)

                            ' Empty Access tables are skipped entirely, so the matching SQL Server
                            ' table keeps whatever rows it had.
                            If dtTableAccess IsNot Nothing AndAlso dtTableAccess.Rows.Count > 0 Then

                                Dim NbEnregs As Integer = dtTableAccess.Rows.Count
                                Dim PluriEnregs As String = If(NbEnregs > 1, "s", "")

                                bgw.ReportProgress(1, NbEnregs & " enregistrement" & PluriEnregs & " trouvé" & PluriEnregs)
                                bgw.ReportProgress(1, "Connexion à la base SQL Server ...")
                                ' Each table opens its own connection and repeats the database
                                ' existence check before writing.
                                Using dbConnectionSQL As New SqlConnection(ConnectionStringSQLServer)

                                    Try
                                        dbConnectionSQL.Open()
                                        '---Vérification si BDD SQL Server existe
                                        Dim DatabaseExist As Boolean = False
                                        Dim dtDatabasesFind As DataTable = dbConnectionSQL.GetSchema("Databases")
                                        For Each drDatabases As DataRow In dtDatabasesFind.Rows
                                            Dim DatabaseName As String = Convert.ToString(drDatabases("database_name"))
                                            If DatabaseName.Equals(BddName) Then
                                                DatabaseExist = True
                                                Exit For
                                            End If
                                        Next

                                        If Not DatabaseExist Then
                                            bgw.ReportProgress(1, "Base SQL " & BddName & " introuvable")
                                            ' Continue For moves on to the next Access table;
                                            ' leaving the Using block closes this connection.
                                            Continue For
                                        End If

                                        '---Vider les anciennes données de la table dans SQL Svr
                                        dbConnectionSQL.ChangeDatabase(BddName)
                                        ' Closing brackets are doubled, so "A]B" gives DELETE FROM
                                        ' [A]]B];. The delete runs before the transaction is
                                        ' opened, so a failed bulk copy does not bring the deleted
                                        ' rows back.
                                        Dim DeleteQuery As String = "DELETE FROM [" & TableName.Replace("]", "]]") & "];"
                                        Dim cmdDeleteSQL As New SqlCommand(DeleteQuery, dbConnectionSQL)
                                        cmdDeleteSQL.ExecuteNonQuery()
                                        '---/Vider les anciennes données de la table dans SQL Svr

                                        '----Insertion en Bulk
                                        Using dbTransaction As SqlTransaction = dbConnectionSQL.BeginTransaction()
                                            ' KeepIdentity writes the source identity values
                                            ' instead of generating new ones, TableLock takes a
                                            ' bulk update lock, and FireTriggers runs the insert
                                            ' triggers. With no ColumnMappings, SqlBulkCopy
                                            ' matches columns by position, so the Access column
                                            ' order must match the SQL table.
                                            Dim bulkCopy As New SqlBulkCopy(dbConnectionSQL, SqlBulkCopyOptions.KeepIdentity Or SqlBulkCopyOptions.TableLock Or SqlBulkCopyOptions.FireTriggers, dbTransaction)
                                            ' The raw Access name is used, without bracket
                                            ' quoting, as the destination name.
                                            bulkCopy.DestinationTableName = TableName
                                            bulkCopy.WriteToServer(dtTableAccess)
                                            ' Only the bulk insert belongs to this transaction; if
                                            ' WriteToServer throws, disposing the uncommitted
                                            ' transaction rolls it back.
                                            dbTransaction.Commit()
                                            bgw.ReportProgress(1, "Migration terminée")
                                        End Using
                                        Dim nbEnregistrementsInsérés As Integer = dtTableAccess.Rows.Count
                                    Catch ex As Exception
                                        ' SQL-side failures are reported per table, and the loop
                                        ' continues with the next table.
                                        bgw.ReportProgress(1, "Erreur lors l'insertion : " & ex.Message & ex.StackTrace)
                                    End Try
                                    'BULK
                                End Using
                            End If

                        Catch ex As Exception
                            ' Errors outside the SQL block, such as a failing Access SELECT, go to
                            ' the console only and never reach the progress output.
                            Console.WriteLine("Erreur lors de l'insertion en Bulk : " & ex.Message & ex.StackTrace)
                        End Try

                    Next


                    '------------------------------ /BOUCLE SUR CHAQUE TABLE -------------------------------------

                End Using
                '-------------------------------------- OPENFILEACCESS ----------------------------------
            Next
            '------------------------------- /BOUCLE SUR LES BDD ------------------------------------

        Catch ex As Exception
            bgw.ReportProgress(1, "Erreur lors de la migration : " & ex.Message & ex.StackTrace)
        End Try

    End Sub

    ''' <summary>
    ''' Verifie si une base SQL a déjà été migrée
    ''' </summary>
    ''' <param name="bgw"></param>
    ''' <param name="connectionStringSQL"></param>
    ''' <param name="dtTables"></param>
    ''' <param name="NomBddToMigrate"></param>
    ''' <returns></returns>
    Private Shared Function VerifierBaseSQLServeurDejaMigree(ByVal bgw As System.ComponentModel.BackgroundWorker, ByVal connectionStringSQL As String, ByVal dtTables As DataTable, _
                                                             ByVal NomBddToMigrate As String, ByRef blnEcraserLesDonnes As Nullable(Of Boolean)) As Boolean
        ' Returns True when at least one user table of the base already holds rows on SQL Server;
        ' the VERSION table and the whole SE_PAYSDEVISE base never count. blnEcraserLesDonnes is
        ' tri-state, and Nothing means the user must be asked; the answer goes back through ByRef,
        ' and the caller reuses it for every later base.
        Dim retour As Boolean = False
        bgw.ReportProgress(1, "Balayage des tables sur SQL Server pour voir si elles sont déjà migrées...")
        ' The connection is opened on the first non-system table only and then switched to the
        ' base being checked.
        Using dbConnectionSQL As New SqlConnection(connectionStringSQL)
            Try
                For Each dr As DataRow In dtTables.Rows
                    Dim TableName As String = Convert.ToString(dr("TABLE_NAME"))
                    If TableName.ToUpper.StartsWith("MSYS") Then Continue For

                    ' Open and ChangeDatabase run once; later tables reuse the open connection.
                    If dbConnectionSQL.State <> ConnectionState.Open Then
                        dbConnectionSQL.Open()
                        dbConnectionSQL.ChangeDatabase(NomBddToMigrate)
                    End If

                    ' Reading at most 10 rows is enough to tell whether the table is empty; the
                    ' Access table name is bracket-escaped before it goes into the query.
                    Dim dtDonneesSql As DataTable = BaseDeDonnees.RecupererDonneesBase("Select TOP 10 * FROM [" & TableName.Replace("]", "]]") & "]", NomBddToMigrate, False, Nothing, -1, dbConnectionSQL, Nothing)
                    ' The loop keeps scanning after a hit, and any qualifying table with rows
                    ' makes the result True. A filled VERSION table alone, or data anywhere in
                    ' SE_PAYSDEVISE, does not.
                    If dtDonneesSql.Rows.Count > 0 AndAlso NomBddToMigrate <> "SE_PAYSDEVISE" AndAlso TableName <> "VERSION" Then
                        If Not blnEcraserLesDonnes.HasValue Then
                            ' Shown only while the answer is unknown; once Yes (True) or No
                            ' (False) is stored, the box does not appear again in this call or in
                            ' later calls that receive the same variable.
                            Dim Reponse As MsgBoxResult = MsgBox("Vos bases de données SQL Server pour Suite Entreprise v2 contiennent déjà des données." & Environment.NewLine & "Souhaitez-vous ECRASER vos données ?", MsgBoxStyle.YesNo, "Souhaitez-vous ECRASER vos données ?")
                            If Reponse = MsgBoxResult.No Then
                                blnEcraserLesDonnes = False
                                bgw.ReportProgress(1, "La table " & TableName & " de la base de donnée " & NomBddToMigrate & " contient déjà des données sur le SQL Server sélectionné." & Environment.NewLine & "La migration est annulée.")
                            Else
                                blnEcraserLesDonnes = True
                            End If
                        End If
                        ' Set whether or not the user chose to overwrite; the caller combines this
                        ' result with the stored answer.
                        retour = True
                    End If
                Next
            Catch ex As Exception
                ' Any error ends the scan early, and the result found up to then is returned.
                bgw.ReportProgress(1, "Erreur lors de la vérification des bases SQL Server : " & ex.Message & ex.StackTrace)
                Return retour
            End Try

        End Using
        Return retour
    End Function


    ''' <summary>
    ''' Procède à l'insertion de données dans la base SQL Server
    ''' </summary>
    ''' <param name="connectionStringSQL"></param>
    ''' <param name="dtEnregistrementsAccess"></param>
    ''' <param name="NomBddToMigrate"></param>
    ''' <param name="strCheminCompletBaseAccess"></param>
    ''' <param name="NomTable"></param>
    ''' <param name="bgw"></param>
    ''' <param name="isMigrationBddOk"></param>
    ''' <param name="err"></param>
    ''' <remarks></remarks>
    Private Shared Sub InsererDonneesSQL(ByVal connectionStringSQL As String, ByVal dtEnregistrementsAccess As DataTable, ByVal NomBddToMigrate As String, ByVal strCheminCompletBaseAccess As String, _
                                         ByVal NomTable As String, ByVal bgw As System.ComponentModel.BackgroundWorker, ByRef isMigrationBddOk As Boolean, ByRef err As String)
        ' err is filled only by the outermost handler. A failure in the SQL work sets
        ' isMigrationBddOk to False and leaves err empty, so callers must check both. The flag is
        ' never set back to True here, which keeps a caller's earlier failures.
        err = ""
        Try
            ' Nothing or an empty table returns at once without touching SQL Server, so the
            ' destination keeps its rows.
            If dtEnregistrementsAccess IsNot Nothing AndAlso dtEnregistrementsAccess.Rows.Count > 0 Then

                Dim NbEnregs As Integer = dtEnregistrementsAccess.Rows.Count
                Dim PluriEnregs As String = If(NbEnregs > 1, "s", "")

                bgw.ReportProgress(1, NbEnregs & " enregistrement" & PluriEnregs & " trouvé" & PluriEnregs)
                bgw.ReportProgress(1, "Connexion à la base SQL Server ...")
                Using dbConnectionSQL As New SqlConnection(connectionStringSQL)

                    Dim dbTransaction As SqlTransaction = Nothing
                    Try
                        dbConnectionSQL.Open()

                        '---Vérification si BDD SQL Server existe
                        Dim DatabaseExist As Boolean = False
                        ' Same database_name check as elsewhere: ordinal and case-sensitive.
                        Dim dtDatabasesFind As DataTable = dbConnectionSQL.GetSchema("Databases")
                        For Each drDatabases As DataRow In dtDatabasesFind.Rows
                            Dim DatabaseName As String = Convert.ToString(drDatabases("database_name"))
                            If DatabaseName.Equals(NomBddToMigrate) Then
                                DatabaseExist = True
                                Exit For
                            End If
                        Next

                        If Not DatabaseExist Then
                            bgw.ReportProgress(1, "Base SQL " & strCheminCompletBaseAccess & " introuvable")
                            ' A missing database ends the call without changing err or
                            ' isMigrationBddOk; the message shows the Access file path rather than
                            ' the database name.
                            Exit Sub
                        End If
                        dbConnectionSQL.ChangeDatabase(NomBddToMigrate)

                        '---Vider les anciennes données de la table dans SQL Svr si n'est pas la 
                        '---table MANDAT qui peut contenir des millions d'enregistrements
                        '---> on insert donc en "APPEND"
                        If Not NomTable.Equals("MANDATS") Then
                            ' Every table except MANDATS is emptied first. MANDATS rows are
                            ' appended, which lets MigrerBddFullSQL call this method once per
                            ' batch after it has emptied that table itself.
                            Dim DeleteQuery As String = "DELETE FROM [" & NomTable.Replace("]", "]]") & "];"
                            Dim cmdDeleteSQL As New SqlCommand(DeleteQuery, dbConnectionSQL)
                            cmdDeleteSQL.ExecuteNonQuery()
                        End If
                        '---/Vider les anciennes données de la table dans SQL Svr

                        '----Insertion en Bulk
                        dbTransaction = dbConnectionSQL.BeginTransaction()

                        ' Same options as in MigrerBdd; the copy maps columns by position, so the
                        ' DataTable column order must match the SQL table.
                        Dim bulkCopy As New SqlBulkCopy(dbConnectionSQL, SqlBulkCopyOptions.KeepIdentity Or SqlBulkCopyOptions.TableLock Or SqlBulkCopyOptions.FireTriggers, dbTransaction)

                        ' The unquoted table name becomes the bulk copy destination.
                        bulkCopy.DestinationTableName = NomTable
                        bulkCopy.WriteToServer(dtEnregistrementsAccess)
                        ' The commit covers only the bulk insert; the delete above has already run
                        ' on its own and is not undone by the rollback below.
                        dbTransaction.Commit()

                        Dim nbEnregistrementsInsérés As Integer = dtEnregistrementsAccess.Rows.Count

                        '---Post traitements
                        If NomTable.Equals("ECRITURE") Then
                            ' After the copy, ECRITURE rows whose ECR_PREV is -1 are set to 1;
                            ' this update runs after the commit, outside the transaction.
                            Dim sqlSetPrevdAf1 As String = "UPDATE [dbo].[ECRITURE] SET [ECR_PREV] = 1 WHERE [ECR_PREV] = -1;"
                            Dim cmdUpdatePrevdAf1 As New SqlCommand(sqlSetPrevdAf1, dbConnectionSQL)
                            cmdUpdatePrevdAf1.ExecuteNonQuery()
                        End If
                        '---/Post traitements

                    Catch ex As Exception
                        ' Because the flag is ByRef and shared by the caller, it stays False for
                        ' the rest of the migration.
                        isMigrationBddOk = False
                        If dbTransaction IsNot Nothing Then
                            ' The transaction exists only if the failure came after
                            ' BeginTransaction; earlier failures have nothing to roll back.
                            dbTransaction.Rollback()
                        End If
                        bgw.ReportProgress(1, "Erreur lors l'insertion : " & ex.Message & ex.StackTrace)
                    End Try
                    'BULK

                End Using
            End If

        Catch ex As Exception
            bgw.ReportProgress(1, "Erreur lors de l'insertion des données dans la base SQL : " & ex.Message & ex.StackTrace)
            ' Only errors raised outside the SQL block end up here, and they are handed back to
            ' the caller through err.
            err = ex.Message & ex.StackTrace
        End Try

    End Sub


    ''' <summary>
    ''' Effectue la migration d'Access à SQL Server à partir des fichiers ACCDB Access
    ''' </summary>
    ''' <param name="CheminDonneesAccess"></param>
    ''' <param name="ConnectionStringSQLServer"></param>
    ''' <param name="strFichierConfigXml"></param>
    ''' <param name="bgw"></param>
    ''' <param name="strListeBdd"></param>
    ''' <returns></returns>
    Public Shared Function MigrerBddFullSQL(ByVal CheminDonneesAccess As String, ByVal ConnectionStringSQLServer As String, _
                                            ByVal strFichierConfigXml As String, ByVal bgw As System.ComponentModel.BackgroundWorker, _
                                            ByVal strListeBdd As String) As Boolean

        ' Returns the accumulated success flag. A base or table that fails, or a failed check in
        ' the ini branch, makes it False. Exceptions that reach the outermost handler are only
        ' reported, and the flag keeps its current value.
        Dim connectionStringSQL As String = String.Empty
        ' Overwrite choice shared by all bases: False skips every base that already has data,
        ' Nothing asks the user once, and True overwrites.
        Dim blnEcraserLesDonnes As Nullable(Of Boolean) = False
        ' True only when the helper ini file did not exist at start; it gates the ini update near
        ' the end.
        Dim isFirstLaunch As Boolean = False
        ' Moves only from True to False, so one failure anywhere leaves the final result False.
        Dim isMigrationBddOk As Boolean = True

        Try
            bgw.ReportProgress(1, ("=============================================="))
            bgw.ReportProgress(1, ("Lancement de la migration des bases de données"))
            bgw.ReportProgress(1, (""))

            '-----------------------------
            'TEST DONNEES D'ENTREE
            '-----------------------------
            connectionStringSQL = ConnectionStringSQLServer
            Dim CheminAccess As String = CheminDonneesAccess
            ' Missing inputs stop the run before anything is read or written.
            If String.IsNullOrEmpty(CheminAccess) Then Throw New Exception("Chemin des bases de données Access non renseigné")
            If String.IsNullOrEmpty(connectionStringSQL) Then Throw New Exception("ConnexionString non renseignée")


            '------------------------------
            'FICHIER INI
            '------------------------------
            Dim strHelperPath As String = Path.Combine(System.AppDomain.CurrentDomain.BaseDirectory, "MigrationAccessToSQL.ini")
            ' Helper ini beside the executable; its GENERAL/EcrasementDonnees key turns the
            ' overwrite question on.
            Dim gestionIniAccessToSQLServer As New GestionDesFichiersIni.GestionFichierIni(strHelperPath)
            Dim EcrasementDonnees As Boolean = False
            If File.Exists(strHelperPath) Then
                ' Any value other than a parsable "True" leaves the flag False; for example, "1"
                ' or "oui" do not enable it.
                Boolean.TryParse(gestionIniAccessToSQLServer.LireINI("GENERAL", "EcrasementDonnees", "False"), EcrasementDonnees)
                ' Nothing makes VerifierBaseSQLServeurDejaMigree show the overwrite question for
                ' the first base that has data.
                If EcrasementDonnees Then blnEcraserLesDonnes = Nothing
            Else
                ' The first run creates the helper file with overwriting off and records that this
                ' is the first launch.
                gestionIniAccessToSQLServer.EcrireINI("GENERAL", "EcrasementDonnees", "False")
                isFirstLaunch = True
            End If


            '------------------------------
            'CONNEXION SQL SERVER
            '------------------------------
            Dim CscBuilder As New System.Data.SqlClient.SqlConnectionStringBuilder(ConnectionStringSQLServer)
            ' Injects the stored credentials, as every other SQL connection in this class does.
            CscBuilder.UserID = General.getBddLoginSQLServer()
            CscBuilder.Password = General.getBddPassSQLServer()
            connectionStringSQL = CscBuilder.ToString()


            ' Opens and closes a connection only to confirm the instance is reachable; a failure
            ' is wrapped with a clear message and stops the run.
            Using dbConnectionSQL As New SqlConnection(connectionStringSQL)
                Try
                    dbConnectionSQL.Open()
                Catch ex As Exception
                    Throw New Exception("Impossible de se connecter à l'instance SQL : " & ex.Message)
                End Try
            End Using

            '-----------------------------
            'RECUPERATION DES BASES ACCESS
            '-----------------------------
            Dim lstBase As New List(Of String)
            ' Names from the caller come first, in their given order; the numbered mandate bases
            ' found below are appended after them.
            lstBase.AddRange(strListeBdd.Split(","))
            'Récupération de liste des fichiers ACCDB sur le Workgroup
            Dim intNumeroBaseMandats As Integer = 2
            Do
                ' Numbered mandate files start at 02 and are probed in sequence up to 999; PadLeft
                ' gives 2 -> "02" and 100 -> "100". The first missing number stops the scan, so
                ' SE_MANDATS_04 is not found when SE_MANDATS_03 is absent. Entries added here are
                ' base names without extension, like the names from strListeBdd.
                Dim cheminBaseAccess As String = Path.Combine(CheminAccess, "SE_MANDATS_" & intNumeroBaseMandats.ToString.PadLeft(2, "0") & ".accdb")
                If File.Exists(cheminBaseAccess) Then
                    lstBase.Add(Path.GetFileNameWithoutExtension(cheminBaseAccess))
                Else
                    Exit Do
                End If
                intNumeroBaseMandats += 1
            Loop Until intNumeroBaseMandats > 999


            '------------------------------------------------------------------------------
            'BOUCLE SUR LES BDD
            '------------------------------------------------------------------------------
            Dim blnIsBaseMandat As Boolean = False
            For Each BddName As String In lstBase
                Try

                    ' Holds the full .accdb path: folder "D:\Data" and base "SE_SOCW" give
                    ' "D:\Data\SE_SOCW.accdb".
                    Dim connectionStringAccess As String = Path.Combine(CheminAccess, BddName & ".accdb")

                    bgw.ReportProgress(1, ("==============================="))
                    bgw.ReportProgress(1, ("Base " & BddName))
                    bgw.ReportProgress(1, ("==============================="))

                    '---Gestion des bases secondaires Mandat
                    If BddName.Contains("SE_MANDATS") Then
                        ' Contains matches both the plain SE_MANDATS base and the numbered
                        ' SE_MANDATS_nn files, so all of them use the batched MANDATS copy.
                        blnIsBaseMandat = True
                    Else
                        blnIsBaseMandat = False
                    End If

                    '------------------------------------------------------------------------------
                    'VERIFICATION SI BDD SE_SOCIETE EXISTE
                    '------------------------------------------------------------------------------
                    bgw.ReportProgress(1, ("Connexion à la base SQL Server ..."))
                    Using dbConnectionSQL As New SqlConnection(connectionStringSQL)
                        Try
                            dbConnectionSQL.Open()

                            '---Vérification si BDD SQL Server existe
                            Dim DatabaseExist As Boolean = False
                            ' database_name is compared ordinally and case-sensitively against the
                            ' base name.
                            Dim dtDatabasesFind As DataTable = dbConnectionSQL.GetSchema("Databases")
                            For Each drDatabases As DataRow In dtDatabasesFind.Rows
                                Dim DatabaseName As String = Convert.ToString(drDatabases("database_name"))
                                If DatabaseName.Equals(BddName) Then
                                    DatabaseExist = True
                                    Exit For
                                End If
                            Next

                            '-----> Si non, on la créer
                            If Not DatabaseExist Then
                                bgw.ReportProgress(1, ("Base SQL " & BddName & " introuvable" & ", création de la base sur SQL Server"))
                                Dim creationOk As Boolean = CreerBaseSQL(connectionStringSQL, BddName, bgw)
                                ' This exception is caught just below and only reported, so the
                                ' base is still processed; if its database is absent, each table
                                ' then reports it as missing.
                                If Not creationOk Then Throw New Exception("Impossible de créer la base de données SQL Server " & connectionStringAccess)
                            End If
                            '---/Vérification si BDD SQL Server existe

                        Catch ex As Exception
                            bgw.ReportProgress(1, ("Erreur lors du contrôle de la présence de la base sur SQL Server : " & ex.Message & ex.StackTrace))
                        End Try
                    End Using


                    '******************************
                    'CONNEXION SQL ACCESS
                    '******************************
                    Dim cheminCompletBddAccess As String = connectionStringAccess
                    ' Connection string for the .accdb file through the ACE OLE DB provider; the
                    ' read-write mode enum is concatenated as its number.
                    Dim connectionStringAccessBdd As String = _
                                        "Provider=Microsoft.ACE.OLEDB.12.0;" & _
                                        "Jet OLEDB:Database Password=ACCESS_DB_PASSWORD;" & _
                                        "Data Source=" & cheminCompletBddAccess & ";" & _
                                        "Mode=" & ADODB.ConnectModeEnum.adModeReadWrite & ";" & _
                                        "Persist Security Info=False"

                    Using dbConnectionAccess As OleDbConnection = New OleDb.OleDbConnection(connectionStringAccessBdd)

                        bgw.ReportProgress(1, ("Connexion Access ..."))
                        ' An Access file that cannot be opened throws to the per-base handler,
                        ' which marks the run failed and moves to the next base.
                        dbConnectionAccess.Open()
                        bgw.ReportProgress(1, ("Connexion Access OK, récupération des noms de table ..."))
                        Dim dbTables As DataTable = dbConnectionAccess.GetSchema("Tables")

                        '------------------------------------------------------------------------------
                        'VERIFICATION SI BASE SQL EST DEJA MIGREE
                        '------------------------------------------------------------------------------
                        Dim dejaMigree As Boolean = False
                        ' The answer stored in blnEcraserLesDonnes is written back here and reused
                        ' for every later base.
                        dejaMigree = SQLHelper.VerifierBaseSQLServeurDejaMigree(bgw, connectionStringSQL, dbTables, BddName, blnEcraserLesDonnes)
                        ' Skips a base that already has data unless the choice is True. Starting
                        ' from False, no question is shown and every filled base is skipped. After
                        ' a No, all later filled bases are skipped too. A value still Nothing
                        ' makes the condition false, so the base is migrated.
                        If Not blnEcraserLesDonnes AndAlso dejaMigree Then Continue For


                        '------------------------------------------------------------------------------
                        'BOUCLE SUR TABLES
                        '------------------------------------------------------------------------------
                        bgw.ReportProgress(1, ("Balayage par table ..."))
                        For Each dr As DataRow In dbTables.Rows
                            Try
                                Dim TableName As String = Convert.ToString(dr("TABLE_NAME"))
                                ' Same system-table filter as in the checks above.
                                If TableName.ToUpper.StartsWith("MSYS") Then Continue For
                                bgw.ReportProgress(1, ("Passage à la table " & TableName & " ..."))

                                '-------------------------
                                'RESTRICTION MANDATS
                                '-------------------------
                                If blnIsBaseMandat AndAlso TableName.Equals("MANDATS") Then
                                    '------------------------------------------------------------------------------
                                    'VIDAGE AVANT CHARGEMENT (INSERTION ENSUITE PAR LOTS DE 10 POUR LES MANDATS)
                                    '------------------------------------------------------------------------------
                                    Using dbConnectionSQL As New SqlConnection(connectionStringSQL)
                                        ' This is the only delete applied to MANDATS, because
                                        ' InsererDonneesSQL appends to that table; if it fails,
                                        ' the batches are still added to the existing rows.
                                        Try
                                            dbConnectionSQL.Open()
                                            dbConnectionSQL.ChangeDatabase(BddName)
                                            '---Vider les anciennes données de la table MANDATS dans SQL Svr,
                                            '---les lots sont ensuite insérés en "APPEND"
                                            Dim DeleteQuery As String = "DELETE FROM [" & TableName.Replace("]", "]]") & "];"
                                            Dim cmdDeleteSQL As New SqlCommand(DeleteQuery, dbConnectionSQL)
                                            cmdDeleteSQL.ExecuteNonQuery()
                                            '---/Vider les anciennes données de la table dans SQL Svr
                                        Catch ex As Exception
                                            bgw.ReportProgress(1, ("Erreur lors de la supprimer des enregistrements dans la base MANDAT : " & ex.Message & ex.StackTrace))
                                        End Try
                                    End Using
                                    ' Batches stay contiguous only while the step added to
                                    ' NumeroMandat is this size plus one, since BETWEEN includes
                                    ' both ends.
                                    Dim NbEnregsParLot As Integer = 10
                                    'Sous requete pour décoller les mandats et leur PJ pour mieux insérer ensuites
                                    '-1 de base pour présence enregistrement FROMMAN comme le ID <> Numéro de mandat
                                    Dim NumeroMandat As Integer = -11
                                    Do
                                        ' Starting at -11 and adding 11 per pass gives BETWEEN 0
                                        ' AND 10, then 11 AND 21, then 22 AND 32. rownumber starts
                                        ' at 1, so the first batch holds rows 1 to 10 and each
                                        ' later batch holds 11 rows, with no gap or overlap.
                                        NumeroMandat = NumeroMandat + (NbEnregsParLot + 1)
                                        '---Extraction et insertion de données par LOT
                                        Dim listeChampsSql As String = _
                                            String.Format("SELECT *" & Chr(13) + Chr(10) + _
                                            "                                            FROM (" & Chr(13) + Chr(10) + _
                                            "                                                SELECT ID,MANDAT_DEMATERIALISE,NOM_FICHIER,DATE_AJOUT,HASH_RAPIDE," & Chr(13) + Chr(10) + _
                                            "                                                       (SELECT COUNT(c2.ID)" & Chr(13) + Chr(10) + _
                                            "                                                        FROM MANDATS AS c2" & Chr(13) + Chr(10) + _
                                            "                                                        WHERE c2.ID <= c1.ID) AS rownumber                " & Chr(13) + Chr(10) + _
                                            "                                                FROM MANDATS AS c1" & Chr(13) + Chr(10) + _
                                            "                                            )" & Chr(13) + Chr(10) + _
                                            "                                            WHERE rownumber BETWEEN {0} AND {1}", NumeroMandat, NumeroMandat + NbEnregsParLot)
                                        ' The query numbers each MANDATS row by counting the IDs
                                        ' up to its own, so rownumber runs 1..n for unique IDs
                                        ' whatever gaps the ID values have. Only five named
                                        ' columns plus rownumber are selected, and the counting
                                        ' subquery rescans MANDATS for every row.
                                        Dim command As OleDbCommand = New OleDb.OleDbCommand(listeChampsSql, dbConnectionAccess)

                                        Dim adapter As OleDbDataAdapter = New OleDb.OleDbDataAdapter(command)

                                        Dim dtDonneeMandat As DataTable = New DataTable
                                        adapter.Fill(dtDonneeMandat)
                                        ' An empty batch is the exit signal; a 25-row table stops
                                        ' on the fourth query, BETWEEN 33 AND 43, after batches of
                                        ' 10, 11 and 4 rows.
                                        If dtDonneeMandat Is Nothing OrElse dtDonneeMandat.Rows.Count = 0 Then Exit Do

                                        '---Suppression de la colonne ligne_numero
                                        dtDonneeMandat.Columns.RemoveAt(dtDonneeMandat.Columns.Count - 1)
                                        Dim strError As String = ""
                                        InsererDonneesSQL(connectionStringSQL, dtDonneeMandat, BddName, cheminCompletBddAccess, TableName, bgw, isMigrationBddOk, strError)
                                        ' Only an error returned through err stops the batches; a
                                        ' failed bulk copy just clears isMigrationBddOk, and the
                                        ' loop goes on to the next batch.
                                        If Not String.IsNullOrEmpty(strError) Then Throw New Exception(strError)

                                    Loop
                                Else
                                    '-------------------------
                                    'TABLE NORMALE
                                    '-------------------------
                                    Dim listeChampsSql As String = "SELECT * FROM [" & Convert.ToString(TableName) & "]"
                                    Dim command As OleDbCommand = New OleDb.OleDbCommand(listeChampsSql, dbConnectionAccess)

                                    Dim adapter As OleDbDataAdapter = New OleDb.OleDbDataAdapter(command)

                                    Dim dtEnregistrementsAccess As DataTable = New DataTable

                                    adapter.Fill(dtEnregistrementsAccess)
                                    Dim strError As String = ""
                                    ' Ordinary tables are read whole; InsererDonneesSQL empties
                                    ' the SQL table first, except for one named MANDATS.
                                    InsererDonneesSQL(connectionStringSQL, dtEnregistrementsAccess, BddName, cheminCompletBddAccess, TableName, bgw, isMigrationBddOk, strError)
                                    If Not String.IsNullOrEmpty(strError) Then Throw New Exception(strError)
                                End If

                            Catch ex As Exception
                                ' A failing table marks the run failed, and the next table still
                                ' runs.
                                isMigrationBddOk = False
                                bgw.ReportProgress(1, ("Erreur lors de l'insertion en Bulk : " & ex.Message & ex.StackTrace))
                            End Try

                        Next
                        '------------------------------------------------------------------------------
                        'FIN BOUCLE SUR LES TABLES
                        '------------------------------------------------------------------------------
                        If isMigrationBddOk Then
                            ' Because the flag covers the whole run, this message appears only
                            ' while no earlier base or table has failed.
                            bgw.ReportProgress(1, ("Toutes les tables de la base " & BddName & " ont été migrées avec succès."))
                        End If
                    End Using
                Catch ex As Exception
                    ' Per-base failure: reported, and the loop moves to the next base.
                    isMigrationBddOk = False
                    bgw.ReportProgress(1, ("Erreur : " & ex.Message & ex.StackTrace))
                End Try
            Next
            '------------------------------------------------------------------------------
            'FIN BOUCLE SUR LES BDD
            '------------------------------------------------------------------------------

            '------------------------------------------------------------------------------
            'MODIFICATION DU FICHIER CONFIGXML OU BPEuro.ini
            '------------------------------------------------------------------------------
            If isMigrationBddOk Then
                bgw.ReportProgress(1, ("La migration des bases s'est bien déroulée"))

                ' The config XML branch runs only when the given file exists; otherwise the ini
                ' branch below may apply.
                If File.Exists(strFichierConfigXml) AndAlso Not String.IsNullOrEmpty(strFichierConfigXml) Then
                    Try

                        bgw.ReportProgress(1, ("Mise à jour du fichier " & strFichierConfigXml))
                        'Sauvegarde du CONFIG.XML au cas où
                        bgw.ReportProgress(1, ("Backup du fichier config.XML"))
                        Dim strDataConfig As String = ""
                        Using reader As New StreamReader(strFichierConfigXml)
                            strDataConfig = reader.ReadToEnd
                        End Using
                        If Not String.IsNullOrEmpty(strDataConfig) Then
                            ' backup_config.xml beside the config is overwritten on every run; an
                            ' empty config produces no backup.
                            File.WriteAllText(Path.Combine(Path.GetDirectoryName(strFichierConfigXml), "backup_config.xml"), strDataConfig)
                            bgw.ReportProgress(1, ("Le fichier de config XML a été backupé dans le fichier suivant : "))
                            bgw.ReportProgress(1, (Path.Combine(Path.GetDirectoryName(strFichierConfigXml), "backup_config.xml")))
                        End If

                        'Copie en local si necessaire
                        If Not Path.GetDirectoryName(strFichierConfigXml).Equals(Path.GetDirectoryName(System.AppDomain.CurrentDomain.BaseDirectory), StringComparison.InvariantCultureIgnoreCase) Then
                            ' BaseDirectory normally ends with a separator, so GetDirectoryName
                            ' only strips it: "C:\App\" gives "C:\App", the same as for
                            ' "C:\App\config.xml". A config stored elsewhere replaces any
                            ' config.xml beside the executable, and this copy is taken before the
                            ' profiles are updated.
                            bgw.ReportProgress(1, ("Le chemin du config XML " & Path.GetDirectoryName(strFichierConfigXml) &
                                                   " est différent du dossier de l'exécutable " & System.AppDomain.CurrentDomain.BaseDirectory &
                                                   ", copie dans le dossier local à l'exécutable"))
                            Dim strDestinationConfigXmlLocal As String = Path.Combine(System.AppDomain.CurrentDomain.BaseDirectory, "config.xml")
                            If File.Exists(strDestinationConfigXmlLocal) Then
                                File.Delete(strDestinationConfigXmlLocal)
                            End If
                            File.Copy(strFichierConfigXml, Path.Combine(System.AppDomain.CurrentDomain.BaseDirectory, "config.xml"))
                        End If

                        'Mise à jour du fichier sauvegardé
                        Dim cscBuilderSQLServer As New System.Data.SqlClient.SqlConnectionStringBuilder(connectionStringSQL)
                        ' User name and password are blanked before encryption, so the saved
                        ' string never holds them; GetParametresSQLServer adds them back from
                        ' General when it loads the string.
                        cscBuilderSQLServer.UserID = ""
                        cscBuilderSQLServer.Password = ""
                        Dim cscSQLServerCrypté As String = General.Crypter(cscBuilderSQLServer.ToString)
                        ' The saved list is the fixed GetListBddFullSql list joined with commas,
                        ' not the bases processed above, so numbered SE_MANDATS_nn bases are not
                        ' in it.
                        Dim listeBddSQLServerCryptée As String = General.Crypter(String.Join(",", GetListBddFullSql().ToArray))

                        Dim ConfigXML As New GestionFichierXML.CONFIG_SE
                        ConfigXML.Deserialize(Nothing, False)
                        ' Both this check and the profile loop read the shared
                        ' GestionFichierXML.ConfigXMLSe, not the ConfigXML local.
                        If GestionFichierXML.ConfigXMLSe Is Nothing Then Throw New Exception("Le config XML n'a pas pu être analysé")


                        Dim profil As GestionFichierXML.PROFILS = Nothing
                        For Each p As GestionFichierXML.PROFILS In GestionFichierXML.ConfigXMLSe.PROFILSCollection
                            ' Every profile whose data folder equals the Access folder, ignoring
                            ' case, receives the new settings; only the first match is kept for
                            ' the test. "d:\data" matches "D:\Data", but "D:\Data\" does not.
                            If p.CHEMINDONNEES.Equals(CheminAccess, StringComparison.InvariantCultureIgnoreCase) Then
                                p.SQL_SERVER_CONNECTION_STRING = cscSQLServerCrypté
                                p.SQL_SERVER_LISTE_BDD = listeBddSQLServerCryptée
                                If profil Is Nothing Then
                                    profil = p
                                End If
                            End If
                        Next


                        ' No matching profile aborts the config update before anything is written
                        ' back.
                        If profil Is Nothing Then Throw New Exception("Aucun profil du config XML ne correspond au chemin " & CheminAccess)

                        'Sauvegarde du CONFIG XML
                        Try
                            ' Serialization goes through the ConfigXML local to the original path;
                            ' an error is rethrown with context and handled by the config handler,
                            ' which leaves the migration result unchanged.
                            bgw.ReportProgress(1, ("Sérialisation du config XML ..."))
                            'Utilisation d'un nouveau Fichier XML pour la configuration
                            ConfigXML.Serialize(strFichierConfigXml, True)
                            bgw.ReportProgress(1, ("Sérialisation du config XML effectuée avec succès"))
                        Catch ex As Exception
                            Throw New Exception("Erreur lors de la sérialisation du config XML : " & ex.Message & ex.StackTrace)
                        End Try

                        bgw.ReportProgress(1, (""))
                        bgw.ReportProgress(1, ("Tests d'accès à l'instance depuis le premier profil du config XML : " & profil.NOM & " - " & strFichierConfigXml))
                        ' Reloads the saved settings into BaseDeDonnees.gstrConnectionString and
                        ' glstBddSql; the checks below read those shared fields.
                        GetParametresSQLServer(profil)
                        Dim successMigration As Boolean = True

                        ' In this branch a failed check prints a warning only and does not change
                        ' the returned result.
                        If String.IsNullOrEmpty(BaseDeDonnees.gstrConnectionString) Then
                            bgw.ReportProgress(1, ("Attention : la chaine de connexion présente dans le config.xml n'a pas pu être contrôlée. 
                            Profils utilisé : " & profil.NOM & ". Merci de vérifier manuellement si la connexion au serveur SQL fonctionne."))
                        Else
                            bgw.ReportProgress(1, ("Test de la chaine de connexion => OK"))
                        End If

                        If BaseDeDonnees.glstBddSql Is Nothing OrElse BaseDeDonnees.glstBddSql.Count = 0 Then
                            bgw.ReportProgress(1, ("Attention : la chaine de connexion présente dans le config.xml n'a pas pu être contrôlée. 
                            Profils utilisé : " & profil.NOM & ". Merci de vérifier manuellement si la connexion au serveur SQL fonctionne."))
                        Else
                            bgw.ReportProgress(1, ("Test de vérification des bases migrées => OK"))
                        End If

                        If successMigration Then
                            bgw.ReportProgress(1, ("Test de la migration du config XML OK"))
                        Else
                            bgw.ReportProgress(1, ("Le Test de la migration du config XML a échoué, restauration du backup"))
                            Using writer As New System.IO.StreamWriter(Path.Combine(Path.GetDirectoryName(strFichierConfigXml), "backup_config.xml"))
                                writer.Write(strFichierConfigXml)
                            End Using
                        End If

                    Catch ex As Exception
                        bgw.ReportProgress(1, ("Erreur lors de la migration du fichier Config.xml : " & ex.Message & ex.StackTrace))
                    End Try

                Else
                    ' The ini branch is taken when the config XML does not exist, and only when
                    ' BPEuro.ini sits beside the executable and the helper ini was created during
                    ' this run.
                    If File.Exists(Path.Combine(System.AppDomain.CurrentDomain.BaseDirectory, "BPEuro.ini")) Then
                        If isFirstLaunch Then    'ajout d'une condition sur classique que la première fois
                            Dim strIniPath As String = Path.Combine(System.AppDomain.CurrentDomain.BaseDirectory, "BPEuro.ini")
                            Dim gestionIni As New GestionDesFichiersIni.GestionFichierIni(strIniPath)
                            Dim cscBuilderSQLServer As New System.Data.SqlClient.SqlConnectionStringBuilder(connectionStringSQL)
                            cscBuilderSQLServer.UserID = ""
                            cscBuilderSQLServer.Password = ""
                            ' Written in clear text, unlike the encrypted values in the config
                            ' XML; the credentials are blanked here as well.
                            gestionIni.EcrireINI("SQL", "ConnectionString", cscBuilderSQLServer.ToString)
                            gestionIni.EcrireINI("SQL", "ListeBdd", String.Join(",", GetListBddFullSql().ToArray))

                            bgw.ReportProgress(1, (""))
                            bgw.ReportProgress(1, ("Tests d'accès à l'instance depuis les paramètres du BPEuro.ini"))
                            ' Called without a profile, so the config XML default profile is tried
                            ' first when profile management is off, and the ini is read only when
                            ' that gives no connection string.
                            GetParametresSQLServer()
                            Dim successMigration As Boolean = True

                            If String.IsNullOrEmpty(BaseDeDonnees.gstrConnectionString) Then
                                bgw.ReportProgress(1, "Erreur : la chaine de connexion n'a pas pu être insérée correctement dans le config XML")
                                successMigration = False
                                ' Unlike the config branch, a failed check here makes the whole
                                ' migration return False.
                                isMigrationBddOk = successMigration
                            Else
                                bgw.ReportProgress(1, ("Test de la chaine de connexion => OK"))
                            End If

                            If BaseDeDonnees.glstBddSql Is Nothing OrElse BaseDeDonnees.glstBddSql.Count = 0 Then
                                bgw.ReportProgress(1, "Erreur : la chaine de connexion n'a pas pu être insérée correctement dans le config XML")
                                successMigration = False
                                isMigrationBddOk = successMigration
                            Else
                                bgw.ReportProgress(1, ("Test de vérification des bases migrées => OK"))
                            End If

                            If successMigration Then
                                bgw.ReportProgress(1, ("Les données de connexion sont bien inscrites dans le BPEuro.ini"))
                            End If
                        End If
                    End If
                End If
            End If

        Catch ex As Exception
            bgw.ReportProgress(1, ("Migration de la base de données > Erreur > " & ex.Message & ex.StackTrace))
        End Try

        Return isMigrationBddOk
    End Function


    ''' <summary>
    ''' Retourne la liste des bases à migrer
    ''' </summary>
    ''' <returns></returns>
    Private Shared Function GetListBddFullSql() As List(Of String)
        ' A new list on each call, holding 17 fixed base names. It is what gets saved as the SQL
        ' Server base list, which GetParametresSQLServer later loads into glstBddSql for
        ' IsBaseSQL.
        Dim retour As New List(Of String)

        retour.Add("SE_CONNEXION")
        retour.Add("SE_LOGW")
        retour.Add("SE_RELW")
        retour.Add("SE_ZALVINIA")
        retour.Add("SE_ETEW")
        retour.Add("SE_MANDATS")
        retour.Add("SE_PAYSDEVISE")
        retour.Add("SE_SMR")
        retour.Add("SE_PJ_SMR")
        retour.Add("SE_COFACERATING")
        retour.Add("SE_PTFW")
        retour.Add("SE_SEPA_CT")
        retour.Add("SE_SEPA_DD")
        retour.Add("SE_SEPA_DD_B2B")
        retour.Add("SE_SOCW")
        retour.Add("SE_VIRINTW")
        retour.Add("SE_RELLCRW")

        Return retour
    End Function

    ''' <summary>
    ''' Création d'une base SQL à partir du script de création présent dans les ressources
    ''' </summary>
    ''' <param name="ConnectionStringSQL"></param>
    ''' <param name="strNomBase"></param>
    ''' <returns></returns>
    Private Shared Function CreerBaseSQL(ByVal ConnectionStringSQL As String, ByVal strNomBase As String, ByRef bgw As System.ComponentModel.BackgroundWorker) As Boolean
        ' Returns False instead of throwing; every failure is reported through the worker.
        Dim isOk As Boolean = True

        Try
            'lecture du script de création dans les ressources
            bgw.ReportProgress(1, ("Création de la base " & strNomBase))
            ' The resource key is the base name itself, for example "SE_SOCW"; with no script, no
            ' database is created at all.
            Dim chaineInsertionTables As String = GetChaineInsertionTablesFromResources(strNomBase)
            If String.IsNullOrEmpty(chaineInsertionTables) Then Throw New Exception("Impossible de trouver la ressource de création de base de données pour la base " & strNomBase)

            Using dbConnectionSQL As New SqlConnection(ConnectionStringSQL)
                Try

                    dbConnectionSQL.Open()

                    '-------------------------------------------------
                    'CREATION DE LA BASE DE DONNEES
                    '-------------------------------------------------
                    Const CST_DB_CREATION_SQL As String = "CREATE DATABASE [{0}];"
                    ' Closing brackets are doubled: "A]B" gives CREATE DATABASE [A]]B];.
                    Dim strSqlBddCreation As String = String.Format(CST_DB_CREATION_SQL, strNomBase.Replace("]", "]]"))
                    Try
                        Using cmd As New SqlCommand(strSqlBddCreation, dbConnectionSQL)
                            Dim intNbRowsAffected As Integer = cmd.ExecuteNonQuery()
                        End Using
                    Catch ex As Exception
                        Dim strErrMsg As String = "Erreur lors de la création de la base " & strNomBase & " : " & ex.Message & ex.StackTrace
                        bgw.ReportProgress(1, (strErrMsg))
                        ' Rethrowing sends the error to the enclosing handler, which reports it a
                        ' second time and sets the result to False.
                        Throw
                    End Try

                    '-------------------------------------------------
                    'CHANGEMENT DE BASE DE DONNEES
                    '------------------------------------------------
                    Try
                        ' Switches to the new database so that the script builds its tables there
                        ' and not in the login's default database.
                        dbConnectionSQL.ChangeDatabase(strNomBase)
                    Catch ex As Exception
                        Dim strErrMsg As String = "Erreur lors du changement de base : " & ex.Message & ex.StackTrace
                        bgw.ReportProgress(1, (strErrMsg))
                        Throw
                    End Try

                    '-------------------------------------------------
                    'INSERTION DES TABLES
                    '-------------------------------------------------
                    Dim cmdInsertionTables As New SqlCommand(chaineInsertionTables, dbConnectionSQL)
                    ' The whole script is sent as one command, so it must be a single T-SQL batch;
                    ' GO separators belong to client tools and SqlCommand rejects them. If the
                    ' script fails, the empty database remains, and a later run finds it existing
                    ' and does not run the script again.
                    Dim ret As Integer = cmdInsertionTables.ExecuteNonQuery()
                    bgw.ReportProgress(1, ("Bases correctement créées"))
                Catch ex As Exception
                    bgw.ReportProgress(1, ("Erreur lors de la création de la base et des tables : " & ex.Message & ex.StackTrace))
                    isOk = False
                End Try
            End Using
        Catch ex As Exception
            bgw.ReportProgress(1, ("CreerBasesSQL > Erreur > " & ex.Message & ex.StackTrace))
            isOk = False
        End Try

        Return isOk
    End Function

    ''' <summary>
    ''' Renvoie le string de la requete de création SQL Server de la base de données
    ''' </summary>
    ''' <param name="rulename"></param>
    ''' <returns></returns>
    Private Shared Function GetChaineInsertionTablesFromResources(ByVal rulename As String) As String
        ' ResourceManager.GetString returns Nothing for an unknown name; Nothing and empty both
        ' become "", which CreerBaseSQL treats as a missing script.
        Dim returnedValue As String = Nothing
        Dim rm As Resources.ResourceManager = My.Resources.RequetesSQL.ResourceManager
        returnedValue = rm.GetString(rulename)

        If returnedValue IsNot Nothing AndAlso returnedValue <> "" Then
            Return returnedValue
        Else
            Return ""
        End If

    End Function


    ''' <summary>
    ''' Récupère les paramètres SQL Server et mets à jour la variable gstrConnectionString
    ''' </summary>
    Public Shared Sub GetParametresSQLServer(Optional profil As GestionFichierXML.PROFILS = Nothing)
        ' Sources are tried in this order: the given profile, or else the config XML _DEFAULT_
        ' profile when profile management decrypts to "non"; then the ini SQL section when neither
        ' gave a connection string. Profile values are decrypted with General.DeCrypter, while ini
        ' values are read as plain text.
        Try
            Try
                Dim ConnectionString As String = Nothing
                Dim ListeBdd As String = Nothing

                '-----Lecture Bpeuro.ini (pour notre Client ) ou de Config.XML
                Dim gestionIni As GestionDesFichiersIni.GestionFichierIni = Nothing
                ' Uses the globally known ini path when it is set, otherwise Bpeuro.ini in the
                ' application folder.
                If Not String.IsNullOrEmpty(GestionDesFichiersIni.gstrPathBPEuroIni) Then
                    gestionIni = New GestionDesFichiersIni.GestionFichierIni(GestionDesFichiersIni.gstrPathBPEuroIni)
                Else
                    Dim strIniPath As String = My.Application.Info.DirectoryPath & "\Bpeuro.ini"
                    gestionIni = New GestionDesFichiersIni.GestionFichierIni(strIniPath)
                End If


                '------------------------------------------ PROFIL IN CONFIG.XML OR BPEuro.ini ------------------------------------------
                If profil Is Nothing Then
                    '-----CONFIG.XML-----
                    If General.DeCrypter(GestionFichierXML.ConfigXMLSe.GESTION_DES_PROFILS) = "non" Then
                        '---Config XML Pc Client
                        'Recupère le profil par defaut "_DEFAULT_"
                        If Not String.IsNullOrEmpty(General.DeCrypter(GestionFichierXML.ConfigXMLSe.PROFILSCollection(GestionFichierXML.ConfigXMLSe.RecupIndexProfils("_DEFAULT_")).SQL_SERVER_CONNECTION_STRING)) Then
                            ' The default profile's list is read only when that profile has a
                            ' connection string; otherwise both values come from the ini.
                            ConnectionString = General.DeCrypter(GestionFichierXML.ConfigXMLSe.PROFILSCollection(GestionFichierXML.ConfigXMLSe.RecupIndexProfils("_DEFAULT_")).SQL_SERVER_CONNECTION_STRING)
                            If Not String.IsNullOrEmpty(GestionFichierXML.ConfigXMLSe.PROFILSCollection(GestionFichierXML.ConfigXMLSe.RecupIndexProfils("_DEFAULT_")).SQL_SERVER_LISTE_BDD) Then
                                ListeBdd = General.DeCrypter(GestionFichierXML.ConfigXMLSe.PROFILSCollection(GestionFichierXML.ConfigXMLSe.RecupIndexProfils("_DEFAULT_")).SQL_SERVER_LISTE_BDD).ToUpper
                            End If
                        End If
                    End If
                Else
                    ' An empty connection string here falls through to the ini below, which also
                    ' replaces any list already read from the profile.
                    If Not String.IsNullOrEmpty(profil.SQL_SERVER_CONNECTION_STRING) Then
                        ConnectionString = General.DeCrypter(profil.SQL_SERVER_CONNECTION_STRING)
                    End If
                    If Not String.IsNullOrEmpty(profil.SQL_SERVER_LISTE_BDD) Then
                        ' Lists from a profile, the _DEFAULT_ profile or the ini are uppercased.
                        ListeBdd = General.DeCrypter(profil.SQL_SERVER_LISTE_BDD).ToUpper
                    End If
                End If

                '-----BPEURO.INI-----
                If String.IsNullOrEmpty(ConnectionString) Then
                    '---Lecture Bpeuro.ini (pour notre Client )
                    'Récupére la listebdd associés au paramètres (en cas de DCS par ex.)
                    Try
                        ' Read errors are swallowed, so the list keeps whatever value it had
                        ' before this point.
                        ListeBdd = gestionIni.LireINI("SQL", "ListeBdd", "").ToUpper
                    Catch ex As Exception

                    End Try
                    'Connection String contient la localisation du serveur SQL SERVER,  le nom de la base de données, le type d'authentification et le nom d'utilisateur et mot de passe
                    Try
                        ConnectionString = gestionIni.LireINI("SQL", "ConnectionString", "")
                    Catch ex As Exception

                    End Try
                End If


                ' Credentials always come from General and override any in the stored string; the
                ' strings this class saves have them blank.
                If Not String.IsNullOrEmpty(ConnectionString) Then
                    If Not String.IsNullOrEmpty(ConnectionString) Then
                        'CSB User et MDP 
                        Dim CscBuilder As New System.Data.SqlClient.SqlConnectionStringBuilder(ConnectionString)
                        CscBuilder.UserID = General.getBddLoginSQLServer()
                        CscBuilder.Password = General.getBddPassSQLServer()

                        'Valeur de la connectionString
                        BaseDeDonnees.gstrConnectionString = CscBuilder.ToString()

                        ' An empty list leaves glstBddSql as it was, while a non-empty one
                        ' replaces it; "SE_SOCW,SE_LOGW,SE_SOCW" gives SE_SOCW and SE_LOGW, with
                        ' the duplicate dropped and the order kept.
                        If Not String.IsNullOrEmpty(ListeBdd) Then
                            BaseDeDonnees.glstBddSql.Clear()
                            Dim arrayBdd As String() = ListeBdd.Split(",")
                            For Each strEnt As String In arrayBdd
                                If Not BaseDeDonnees.glstBddSql.Contains(strEnt) Then
                                    BaseDeDonnees.glstBddSql.Add(strEnt)
                                End If
                            Next
                        End If


                    End If

                Else
                    ' With no connection string from any source, both shared settings are cleared,
                    ' so IsBaseSQL then returns False for every module.
                    BaseDeDonnees.gstrConnectionString = Nothing
                    BaseDeDonnees.glstBddSql.Clear()
                End If

            Catch ex As Exception
                ' Errors are logged, not thrown; callers find out about a failure by checking the
                ' shared fields afterwards, as MigrerBddFullSQL does.
                General.AddErreurSev2ToLog("GetParametresSQLServer > Erreur > " & ex.Message & ex.StackTrace)
            End Try

        Finally

        End Try

    End Sub

End Class

' Runs SQL statements in bulk against a named base whose connection may be OleDb or SqlClient,
' picking the branch by the exact runtime type of the connection object. The index-list methods
' split a list into lots of at most 500, put each lot into the single {0} placeholder of a query
' template, and add up the affected-row counts. The transaction methods run a list of statements
' on one command inside a freshly begun transaction, then commit or roll back the whole list.
' Caught failures are mostly reported by returning -1, usually after ConnectioNeedToBeChecked is
' called for the base. A positive total triggers PurgeBddMemoire for the base, except in the
' overload that receives a connection object.
Imports System.Data.OleDb
Imports SoldeLia.SQLHelper
Imports SoldeLia.General
Imports SoldeLia.GestionLog
Imports SoldeLia.CompressionHelper
Imports System.Data.Sql
Imports System.Data.SqlClient
Partial Public Module BaseDeDonnees

    ''' <summary>
    ''' Doubles each single quote inside String elements, so O'Brien becomes O''Brien before it is
    ''' placed between quotes in SQL text. When blnIsString is False the input array itself is
    ''' returned unchanged. In string mode the values go into a new array and non-String elements
    ''' are copied as they are, so the caller's lot is never modified.
    ''' </summary>
    Private Function DoublerApostrophesIndices(ByVal lstIndicesLot() As Object, ByVal blnIsString As Boolean) As Object()
        If Not blnIsString Then Return lstIndicesLot
        Dim lstResultat(lstIndicesLot.Length - 1) As Object
        For j As Integer = 0 To lstIndicesLot.Length - 1
            If TypeOf lstIndicesLot(j) Is String Then
                lstResultat(j) = CStr(lstIndicesLot(j)).Replace("'", "''")
            Else
                lstResultat(j) = lstIndicesLot(j)
            End If
        Next
        Return lstResultat
    End Function

    ''' <summary>
    ''' Runs RequeteSQL once per lot of at most 500 indices, each lot replacing {0}, as in DELETE
    ''' FROM T WHERE ID IN ({0}). With 1200 indices the lots are 500, 500 and 200, giving three
    ''' executions, and the result is the sum of their counts, or -1 on failure. An empty list still
    ''' runs the query once with a zero-length lot.
    ''' </summary>
    Public Function ExecuterRequeteManyIndices(ByVal RequeteSQL As String, ByVal lstIndices As List(Of Object), _
                         ByVal strBase As String, Optional ByVal blnAfficherMessage As Boolean = True, _
                         Optional ByVal connexion As Object = Nothing, Optional ByVal blnPurgeBddConcernee As Boolean = True, _
                         Optional ByVal blnIsString As Boolean = False, Optional ByVal blnIsDate As Boolean = False) As Integer
        Dim i As Integer = 0
        Dim connexionToUse As Object

        ' A caller-supplied connection only decides which branch runs; the lots themselves always
        ' go through ExecuterRequete with strBase.
        If connexion Is Nothing Then
            connexionToUse = RecupererObjConnBases(strBase, True, -1)
        Else
            connexionToUse = connexion
        End If

        ' The type test is exact, so a connection of any other type matches neither branch:
        ' nothing is executed, i stays 0 and no purge happens.
        If connexionToUse.[GetType]() Is GetType(OleDb.OleDbConnection) Then
            Dim connexionOLE As OleDb.OleDbConnection = CType(connexionToUse, OleDb.OleDbConnection)
            ' A transaction already registered for strBase is reused, and only when none exists is
            ' one opened here. blnOuvrirTransaction records that ownership, so the commit below
            ' happens only for a transaction this call started and an outer caller's transaction
            ' is left for that caller to finish.
            Dim transaction As OleDb.OleDbTransaction = CType(RecupererTransaction(strBase), OleDb.OleDbTransaction)
            Dim blnOuvrirTransaction As Boolean = False
            If transaction Is Nothing Then
                blnOuvrirTransaction = True
                OuvrirTransaction(strBase)
            End If
            Dim dt As DataTable = Nothing
            ' On supprime par lots de 500, il y avait trop de données à supprimer et la gestion du log de SQL Server sature
            Dim lstIndicesSuppr As New List(Of Object)(lstIndices.ToArray())

            Try
                Do
                    ' The lot size is the smaller of the remaining count and 500; for 1200 indices
                    ' it is 500, then 500, then 200.
                    Dim lstIndicesLot(If(lstIndicesSuppr.Count < 500, lstIndicesSuppr.Count, 500) - 1) As Object
                    lstIndicesSuppr.CopyTo(0, lstIndicesLot, 0, If(lstIndicesSuppr.Count < 500, lstIndicesSuppr.Count, 500))
                    ' In string mode the quotes are doubled and a single quote is passed as the
                    ' third argument; in numeric mode that argument is an empty string.
                    Dim strList As String = General.ListOfStringToListWithComma(DoublerApostrophesIndices(lstIndicesLot, blnIsString), ", ", If(blnIsString, "'", ""))
                    ' String.Format fills the {0} of RequeteSQL with the lot text, so any literal
                    ' braces in the template must be doubled or the format call throws.
                    Dim iRet As Integer = ExecuterRequete(String.Format(RequeteSQL, strList), strBase, True, Nothing, True, -1, Nothing)

                    ' A -1 from ExecuterRequete is turned into an exception so that every failed
                    ' lot ends in the same Catch, which then sets the total to -1 whatever the
                    ' earlier lots counted.
                    If iRet = -1 Then Throw New Exception
                    i += iRet
                    ' Removing the processed lot from the front is what moves the loop forward;
                    ' the loop ends once the copy is empty.
                    lstIndicesSuppr.RemoveRange(0, If(lstIndicesSuppr.Count < 500, lstIndicesSuppr.Count, 500))
                Loop While lstIndicesSuppr.Count > 0
                ' The commit is reached only after every lot succeeded, and only for a transaction
                ' opened in this call.
                If blnOuvrirTransaction Then CommitTransaction(strBase)
            Catch exthra As Threading.ThreadAbortException
                ' A thread abort returns 0 without the alert, the connection check or the purge.
                Return 0
            Catch ex As Exception
                ' Alert 8108 is shown only for this fixed set of bases and only when
                ' blnAfficherMessage is True; for other bases the failure shows only as the -1
                ' result.
                If (strBase = ListeBDD.COFACERATING OrElse strBase = ListeBDD.BPBQUEINT OrElse strBase = ListeBDD.BPBQUEAG OrElse _
                    strBase = ListeBDD.BPCPVille OrElse strBase = ListeBDD.SWIFT_BICPlusIBAN OrElse strBase = ListeBDD.BPBICSEPA OrElse _
                    strBase = ListeBDD.LOG OrElse strBase = ListeBDD.ZALVINIA) AndAlso blnAfficherMessage Then
                    Alerte1.AlerteAfficherMessage(8108, RequeteSQL + vbCrLf + " (" + ex.Message + ")", strBase, "")
                End If
                i = -1

                ' Flags the connection of strBase for checking after any failed lot.
                ConnectioNeedToBeChecked(strBase, True)
            End Try

        ElseIf connexionToUse.[GetType]() Is GetType(SqlConnection) Then
            Dim connexionSql As SqlConnection = CType(connexionToUse, SqlConnection)
            Dim adResultat As DataTable = Nothing
            ' On supprime par lots de 500, il y avait trop de données à supprimer et la gestion du log de SQL Server sature
            Dim lstIndicesSuppr As New List(Of Object)(lstIndices.ToArray())
            ' The SqlClient branch runs the same lot loop but does not look up, open or commit any
            ' transaction here. requeteSqlCourante holds the template, not the formatted lot, for
            ' the error log.
            Dim requeteSqlCourante As String = String.Empty

            Try
                Do
                    Dim lstIndicesLot(If(lstIndicesSuppr.Count < 500, lstIndicesSuppr.Count, 500) - 1) As Object
                    lstIndicesSuppr.CopyTo(0, lstIndicesLot, 0, If(lstIndicesSuppr.Count < 500, lstIndicesSuppr.Count, 500))
                    Dim strList As String = General.ListOfStringToListWithComma(DoublerApostrophesIndices(lstIndicesLot, blnIsString), ", ", If(blnIsString, "'", ""))
                    ' On ne peut pas passer par le SQLHelper ici puisqu'on est dans une transaction et qu'on concatene les lots. Donc on 
                    ' ne peut pas formater la liste avant l'appel de la fonction
                    requeteSqlCourante = RequeteSQL
                    Dim iRet As Integer = ExecuterRequete(String.Format(RequeteSQL, strList), strBase, True, Nothing, True, -1, Nothing)

                    If iRet = -1 Then Throw New Exception
                    i += iRet
                    lstIndicesSuppr.RemoveRange(0, If(lstIndicesSuppr.Count < 500, lstIndicesSuppr.Count, 500))
                Loop While lstIndicesSuppr.Count > 0

            Catch exthra As Threading.ThreadAbortException
                Return 0
            Catch ex As Exception
                ' The log line carries the template, the message and the stack trace, and it is
                ' written before the alert test, so every base gets it.
                General.LogSql("Erreur avec la requête " + requeteSqlCourante + " : " + ex.Message + ex.StackTrace)
                If (strBase = ListeBDD.COFACERATING OrElse strBase = ListeBDD.BPBQUEINT OrElse strBase = ListeBDD.BPBQUEAG OrElse _
                    strBase = ListeBDD.BPCPVille OrElse strBase = ListeBDD.SWIFT_BICPlusIBAN OrElse strBase = ListeBDD.BPBICSEPA OrElse _
                    strBase = ListeBDD.LOG OrElse strBase = ListeBDD.ZALVINIA) AndAlso blnAfficherMessage Then
                    Alerte1.AlerteAfficherMessage(8108, RequeteSQL + vbCrLf + " (" + ex.Message + ")", strBase, "")
                End If
                i = -1

                ConnectioNeedToBeChecked(strBase, True)
            End Try
        End If

        ' The purge runs only when rows were affected and the caller asked for it; a result of 0
        ' or -1 leaves PurgeBddMemoire uncalled.
        If i > 0 AndAlso blnPurgeBddConcernee Then
            PurgeBddMemoire(strBase)
        End If
        Return i
    End Function

    ''' <summary>
    ''' Exécution d'une transaction
    ''' </summary>
    Public Function ExecuterTransaction(ByVal requetesSQL() As String, ByVal strBase As String) As Integer
        ' Nothing or an empty array returns 0 before any connection is fetched.
        If requetesSQL Is Nothing OrElse requetesSQL.Length = 0 Then
            Return 0
        End If

        ' When the Releve module's base is SQL and is the target, the whole batch is handed to
        ' ExecuterTransactionSQL with no parameters. Its result is returned as it is, without the
        ' purge below.
        If IsBaseSQL(ListeModule.ModuleReleve.BDD) AndAlso strBase = ListeModule.ModuleReleve.BDD Then
            Return ExecuterTransactionSQL(requetesSQL, ListeModule.ModuleReleve.BDD, Nothing)
        End If

        Dim resultRequete As Integer = 0
        Dim connexionToUse As Object = RecupererObjConnBases(strBase, True, -1)

        If connexionToUse.[GetType]() Is GetType(OleDb.OleDbConnection) Then
            Dim connexionOLE As OleDb.OleDbConnection = CType(connexionToUse, OleDb.OleDbConnection)
            Dim commandOLE As OleDb.OleDbCommand = connexionOLE.CreateCommand()
            ' All statements share this one command and transaction, so they commit or roll back
            ' together. BeginTransaction sits outside the Try, so an error there reaches the
            ' caller instead of becoming -1.
            Dim transactionOLE As OleDb.OleDbTransaction = connexionOLE.BeginTransaction()
            commandOLE.Connection = connexionOLE
            commandOLE.Transaction = transactionOLE

            Try
                For Each requeteSQL As String In requetesSQL
                    commandOLE.CommandText = requeteSQL
                    ' The counts are summed; three updates touching 2, 0 and 5 rows give 7.
                    resultRequete += commandOLE.ExecuteNonQuery()
                Next
                transactionOLE.Commit()
            Catch eTransaction As Exception
                Try
                    ' Only an OleDbException from Rollback is swallowed, so the -1 result still
                    ' comes back in that case; other exception types raised by Rollback leave the
                    ' method.
                    transactionOLE.Rollback()
                Catch eRollback As OleDb.OleDbException
                    If Not transactionOLE.Connection Is Nothing Then
                    End If
                End Try
                ConnectioNeedToBeChecked(strBase, True)
                Return -1
            End Try
        ElseIf connexionToUse.[GetType]() Is GetType(SqlClient.SqlConnection) Then
            Dim connexionSql As SqlConnection = CType(connexionToUse, SqlConnection)
            Dim commandSQL As SqlCommand = connexionSql.CreateCommand()
            Dim transactionSQL As SqlTransaction = connexionSql.BeginTransaction()
            commandSQL.Connection = connexionSql
            commandSQL.Transaction = transactionSQL

            Try
                For Each requeteSQL As String In requetesSQL
                    SQLServerUpdateRequete(requeteSQL)
                    commandSQL.CommandText = requeteSQL
                    resultRequete += commandSQL.ExecuteNonQuery()
                Next
                transactionSQL.Commit()
            Catch eTransaction As Exception
                Try
                    ' Any exception from Rollback is swallowed here, unlike the OleDb branch,
                    ' which catches only OleDbException.
                    transactionSQL.Rollback()
                Catch eRollback As Exception
                    If Not transactionSQL.Connection Is Nothing Then
                    End If
                End Try
                ConnectioNeedToBeChecked(strBase, True)
                Return -1
            End Try
        End If

        ' The purge follows only a committed batch that affected rows, because the failure paths
        ' have already returned -1.
        If resultRequete > 0 Then
            PurgeBddMemoire(strBase)
        End If
        Return resultRequete
    End Function

    ''' <summary>
    ''' Exécute une transaction, les erreurs sont ignorées. 
    ''' </summary>
    Public Function ExecuterTransactionOrIgnore(ByVal requetesSQL As List(Of String), ByVal strBase As String) As Integer
        If requetesSQL Is Nothing OrElse requetesSQL.Count = 0 Then
            Return 0
        End If

        ' isSqlServer is set only in the SqlClient branch, so the log call in that branch's Catch
        ' always runs.
        Dim isSqlServer As Boolean = False
        Dim resultRequete As Integer = 0
        Dim connexionToUse As Object = RecupererObjConnBases(strBase, True, -1)

        If connexionToUse.[GetType]() Is GetType(OleDb.OleDbConnection) Then
            Dim connexionOLE As OleDb.OleDbConnection = CType(connexionToUse, OleDb.OleDbConnection)
            Dim commandOLE As OleDb.OleDbCommand = connexionOLE.CreateCommand()
            Dim transactionOLE As OleDb.OleDbTransaction = connexionOLE.BeginTransaction()
            commandOLE.Connection = connexionOLE
            commandOLE.Transaction = transactionOLE

            Try
                For Each requeteSQL As String In requetesSQL
                    commandOLE.CommandText = requeteSQL
                    Try
                        ' A failing statement is skipped silently and adds nothing to the count,
                        ' while the remaining statements still run and are committed. A total of 0
                        ' therefore looks the same whether statements failed or simply touched no
                        ' rows.
                        resultRequete += commandOLE.ExecuteNonQuery()
                    Catch
                    End Try
                Next
                ' The outer Catch is reached by a failing Commit rather than by a failing
                ' statement, and it then rolls back the whole list.
                transactionOLE.Commit()
            Catch eTransaction As Exception
                Try
                    transactionOLE.Rollback()
                Catch
                End Try
                ConnectioNeedToBeChecked(strBase, True)
                Return -1
            End Try
        ElseIf connexionToUse.[GetType]() Is GetType(SqlClient.SqlConnection) Then
            isSqlServer = True
            Dim connexionSql As SqlConnection = CType(connexionToUse, SqlConnection)
            Dim commandSQL As SqlCommand = connexionSql.CreateCommand()
            Dim transactionSQL As SqlTransaction = connexionSql.BeginTransaction()
            commandSQL.Connection = connexionSql
            commandSQL.Transaction = transactionSQL
            Dim requeteCourante As String = ""

            Try
                For Each requeteSQL As String In requetesSQL
                    SQLServerUpdateRequete(requeteSQL)
                    requeteCourante = requeteSQL
                    commandSQL.CommandText = requeteSQL
                    Try
                        ' Statements are swallowed one by one as in the OleDb branch; if Commit
                        ' fails, requeteCourante still names the last statement attempted.
                        resultRequete += commandSQL.ExecuteNonQuery()
                    Catch
                    End Try
                Next

                transactionSQL.Commit()
            Catch eTransaction As Exception
                If isSqlServer Then
                    General.LogSql("Erreur avec la requête " + requeteCourante + " : " + eTransaction.Message + eTransaction.StackTrace)
                End If
                Try
                    transactionSQL.Rollback()
                Catch
                End Try
                ConnectioNeedToBeChecked(strBase, True)
                Return -1
            End Try
        End If

        If resultRequete > 0 Then
            PurgeBddMemoire(strBase)
        End If
        Return resultRequete
    End Function

    ''' <summary>
    ''' Exécute une transaction, les paramètres sont des requêtes paramètrées. Les erreurs sont loggées. 
    ''' </summary>
    Public Function ExecuterTransaction(ByVal requetesSQL As List(Of String), ByVal strBase As String, Optional ByVal lstLstParams As List(Of List(Of SqlParameter)) = Nothing) As Integer
        If requetesSQL Is Nothing OrElse requetesSQL.Count = 0 Then
            Return 0
        End If

        ' This uses the same shortcut as the array overload, but it passes lstLstParams through to
        ' ExecuterTransactionSQL.
        If IsBaseSQL(ListeModule.ModuleReleve.BDD) AndAlso strBase = ListeModule.ModuleReleve.BDD Then
            Return ExecuterTransactionSQL(requetesSQL.ToArray(), ListeModule.ModuleReleve.BDD, lstLstParams)
        End If

        Dim resultRequete As Integer = 0
        Dim connexionToUse As Object = RecupererObjConnBases(strBase, True, -1)

        ' Each branch returns on its own, so a connection of neither type reaches End Function and
        ' yields the Integer default 0.
        If connexionToUse.[GetType]() Is GetType(OleDb.OleDbConnection) Then
            Dim connexionOLE As OleDb.OleDbConnection = CType(connexionToUse, OleDb.OleDbConnection)
            Dim commandOLE As OleDb.OleDbCommand = connexionOLE.CreateCommand()
            Dim transactionOLE As OleDb.OleDbTransaction = connexionOLE.BeginTransaction()
            commandOLE.Connection = connexionOLE
            commandOLE.Transaction = transactionOLE

            Try
                For Each requeteSQL As String In requetesSQL
                    commandOLE.CommandText = requeteSQL
                    resultRequete += commandOLE.ExecuteNonQuery()
                Next

                transactionOLE.Commit()
            Catch eTransaction As Exception
                ' Unlike the array overload, the error is written with AddErreurSev2ToLog before
                ' the rollback, and a failed rollback is logged as well.
                General.AddErreurSev2ToLog("ExecuterTransaction > Erreur > " + eTransaction.Message + eTransaction.StackTrace)

                Try
                    transactionOLE.Rollback()
                Catch eRollback As OleDb.OleDbException
                    General.AddErreurSev2ToLog("ExecuterTransaction > Erreur 2 > " + eRollback.Message + eRollback.StackTrace)

                    If Not transactionOLE.Connection Is Nothing Then
                    End If
                End Try
                ConnectioNeedToBeChecked(strBase, True)
                Return -1
            End Try
            If resultRequete > 0 Then
                PurgeBddMemoire(strBase)
            End If
            Return resultRequete
        ElseIf connexionToUse.[GetType]() Is GetType(SqlClient.SqlConnection) Then
            Dim connexionSql As SqlConnection = CType(connexionToUse, SqlConnection)
            Dim commandSQL As SqlCommand = connexionSql.CreateCommand()
            ' SqlConnection does not allow parallel transactions, so a transaction registered for
            ' strBase is closed through FermerTransaction before a new one is begun here.
            Dim transactionSQL As SqlTransaction = CType(RecupererTransaction(strBase), SqlTransaction)
            If Not transactionSQL Is Nothing Then
                FermerTransaction(strBase)
            End If
            ' Using disposes the transaction on every exit, including the Return -1 inside the
            ' Catch.
            Using transactionCourante As SqlTransaction = connexionSql.BeginTransaction()
                commandSQL.Connection = connexionSql
                commandSQL.Transaction = transactionCourante
                ' index follows the position in requetesSQL, so statement n takes lstLstParams(n).
                ' If the parameter list is shorter, the later statements run without parameters;
                ' with 3 statements and 2 lists, the third runs unparameterised.
                Dim index As Integer = -1

                Try
                    For Each requeteSQL As String In requetesSQL
                        index += 1
                        Dim parameters As List(Of SqlParameter) = Nothing
                        If Not lstLstParams Is Nothing AndAlso lstLstParams.Count > index Then
                            parameters = lstLstParams.Item(index)
                        End If
                        SQLServerUpdateRequete(requeteSQL)
                        commandSQL.CommandText = requeteSQL
                        If Not parameters Is Nothing Then
                            commandSQL.Parameters.AddRange(parameters.ToArray())
                        End If
                        resultRequete += commandSQL.ExecuteNonQuery()
                        ' Clearing after each statement keeps one statement's parameters off the
                        ' next and releases the SqlParameter objects, which can belong to only one
                        ' collection at a time.
                        commandSQL.Parameters.Clear()
                    Next

                    ' commandSQL.Transaction is transactionCourante, so this commits the
                    ' transaction begun above.
                    commandSQL.Transaction.Commit()
                Catch eTransaction As Exception
                    General.AddErreurSev2ToLog("ExecuterTransaction SQL > Erreur > " + eTransaction.Message + eTransaction.StackTrace)

                    Try
                        If Not transactionCourante Is Nothing Then
                            transactionCourante.Rollback()
                        End If
                    Catch eRollback As Exception
                        General.AddErreurSev2ToLog("ExecuterTransaction SQL > Erreur 2 > " + eRollback.Message + eRollback.StackTrace)

                        If Not transactionCourante.Connection Is Nothing Then
                        End If
                    End Try
                    ConnectioNeedToBeChecked(strBase, True)
                    Return -1
                End Try
            End Using
            If resultRequete > 0 Then
                PurgeBddMemoire(strBase)
            End If
            Return resultRequete
        End If
    End Function

    ''' <summary>
    ''' Runs the statements one after another with no transaction begun here, so statements that
    ''' succeeded before a failure are not undone by this method. The first failure stops the loop
    ''' and returns -1, and the statements after it are not run.
    ''' </summary>
    Public Function ExecuterRequeteMultiple(ByVal requetesSQL As List(Of String), ByVal strBase As String) As Integer
        If requetesSQL Is Nothing OrElse requetesSQL.Count = 0 Then
            Return 0
        End If

        Dim resultRequete As Integer = 0
        Dim connexionToUse As Object = RecupererObjConnBases(strBase, True, -1)

        If connexionToUse.[GetType]() Is GetType(OleDb.OleDbConnection) Then
            Dim connexionOLE As OleDb.OleDbConnection = CType(connexionToUse, OleDb.OleDbConnection)
            Dim commandOLE As OleDb.OleDbCommand = connexionOLE.CreateCommand()
            commandOLE.Connection = connexionOLE

            Try
                For Each requeteSQL As String In requetesSQL
                    commandOLE.CommandText = requeteSQL
                    resultRequete += commandOLE.ExecuteNonQuery()
                Next
            Catch e As Exception
                General.AddErreurSev2ToLog("ExecuterRequeteMultiple > Erreur > " + e.Message + e.StackTrace)
                ConnectioNeedToBeChecked(strBase, True)
                Return -1
            End Try

            If resultRequete > 0 Then
                PurgeBddMemoire(strBase)
            End If
            Return resultRequete
        ElseIf connexionToUse.[GetType]() Is GetType(SqlClient.SqlConnection) Then
            Dim connexionSql As SqlConnection = CType(connexionToUse, SqlConnection)
            Dim requeteSqlCourante As String = String.Empty

            ' Using disposes the command even when the method returns from inside the block.
            Using commandSQL As SqlCommand = connexionSql.CreateCommand()
                commandSQL.Connection = connexionSql

                Try
                    For Each requeteSQL As String In requetesSQL
                        SQLServerUpdateRequete(requeteSQL)
                        requeteSqlCourante = requeteSQL
                        commandSQL.CommandText = requeteSQL
                        resultRequete += commandSQL.ExecuteNonQuery()
                    Next
                Catch e As Exception
                    ' The failing statement's text goes to both the SQL log and the severity-2
                    ' log.
                    General.LogSql("Erreur Requete : " + requeteSqlCourante + " : " + e.Message + e.StackTrace)
                    General.AddErreurSev2ToLog("ExecuterRequeteMultiple SQL > Erreur avec la requete : " + requeteSqlCourante + ": " + e.Message + e.StackTrace)
                    ConnectioNeedToBeChecked(strBase, True)
                    Return -1
                End Try

                If resultRequete > 0 Then
                    PurgeBddMemoire(strBase)
                End If
                Return resultRequete
            End Using
        End If
    End Function

    ''' <summary>
    ''' Exécution d'une transaction avec une connextion fournie en paramètre
    ''' </summary>
    Public Function ExecuterTransaction(ByVal requetesSQL As List(Of String), ByVal objConnection As Object) As Integer
        If requetesSQL Is Nothing OrElse requetesSQL.Count = 0 Then
            Return 0
        End If

        ' strBase is set to the Releve module's base only for a SqlConnection whose database is
        ' SE_RELW, which is the case that can take the shortcut below.
        Dim strBase As String = String.Empty
        If objConnection.[GetType]() Is GetType(SqlConnection) Then
            Dim sqlConnection As SqlConnection = CType(objConnection, SqlConnection)
            Dim nomConnection As String = sqlConnection.Database
            If nomConnection = "SE_RELW" Then
                strBase = ListeModule.ModuleReleve.BDD
            End If
        End If

        If IsBaseSQL(ListeModule.ModuleReleve.BDD) AndAlso strBase = ListeModule.ModuleReleve.BDD Then
            ' The shortcut goes to ExecuterTransactionSQL by base name, so objConnection itself is
            ' not used on that path.
            Return ExecuterTransactionSQL(requetesSQL.ToArray(), ListeModule.ModuleReleve.BDD, Nothing)
        End If

        ' Without a base name this overload neither purges nor calls ConnectioNeedToBeChecked; it
        ' only commits or rolls back and returns the count or -1.
        Dim resultRequete As Integer = 0

        If objConnection.[GetType]() Is GetType(OleDb.OleDbConnection) Then
            Dim connexionOLE As OleDb.OleDbConnection = CType(objConnection, OleDb.OleDbConnection)
            Dim commandOLE As OleDb.OleDbCommand = connexionOLE.CreateCommand()
            Dim transactionOLE As OleDb.OleDbTransaction = connexionOLE.BeginTransaction()
            commandOLE.Connection = connexionOLE
            commandOLE.Transaction = transactionOLE

            Try
                For Each requeteSQL As String In requetesSQL
                    commandOLE.CommandText = requeteSQL
                    resultRequete += commandOLE.ExecuteNonQuery()
                Next

                transactionOLE.Commit()
            Catch eTransaction As Exception
                Try
                    transactionOLE.Rollback()
                Catch eRollback As OleDb.OleDbException
                    If Not transactionOLE.Connection Is Nothing Then
                    End If
                End Try
                Return -1
            End Try

        ElseIf objConnection.[GetType]() Is GetType(SqlClient.SqlConnection) Then
            Dim connexionSql As SqlConnection = CType(objConnection, SqlConnection)
            Dim commandSQL As SqlCommand = connexionSql.CreateCommand()
            Dim transactionSQL As SqlTransaction = connexionSql.BeginTransaction()
            commandSQL.Connection = connexionSql
            commandSQL.Transaction = transactionSQL
            Dim requetePosition As String = String.Empty

            Try
                For Each requeteSQL As String In requetesSQL
                    SQLServerUpdateRequete(requeteSQL)
                    requetePosition = requeteSQL
                    commandSQL.CommandText = requeteSQL
                    resultRequete += commandSQL.ExecuteNonQuery()
                Next

                transactionSQL.Commit()
            Catch eTransaction As Exception
                ' requetePosition names the statement that was running, or the last one if Commit
                ' failed.
                General.LogSql("Erreur avec la requête " + requetePosition + " : " + eTransaction.Message + eTransaction.StackTrace)
                Try
                    transactionSQL.Rollback()
                Catch eRollback As Exception
                    If Not transactionSQL.Connection Is Nothing Then
                    End If
                End Try
                Return -1
            End Try

        End If

        Return resultRequete
    End Function

    ''' <summary>
    ''' Exécute une requete sans transaction, sur plusieurs indices. 
    ''' Tous les indices sont passés dans la requete. Utiliser LIKE dans la requete permet de sélectionner tous les indices
    ''' </summary>
    Public Function ExecuterRequeteManyIndicesSansTransaction(ByVal RequeteSQL As String, ByVal lstIndices As List(Of Object),
                                                              ByVal strBase As String, Optional ByVal blnAfficherMessage As Boolean = True,
                            Optional ByVal connexion As OleDb.OleDbConnection = Nothing, Optional ByVal blnPurgeBddConcernee As Boolean = True,
                            Optional ByVal blnIsString As Boolean = False, Optional ByVal blnIsDate As Boolean = False) As Integer
        ' Uses the same lot loop as ExecuterRequeteManyIndices, but each lot goes through
        ' ExecuterRequeteSansTransaction and no transaction is looked up or opened here. Lots that
        ' ran before a failure are therefore not undone by this method.
        Dim i As Integer = 0
        Dim adResultat As DataTable = Nothing
        ' Works on a copy, so the caller's list keeps all its indices.
        Dim lstIndicesSuppr As New List(Of Object)(lstIndices.ToArray())

        Try
            Do
                Dim lstIndicesLot(If(lstIndicesSuppr.Count < 500, lstIndicesSuppr.Count, 500) - 1) As Object
                lstIndicesSuppr.CopyTo(0, lstIndicesLot, 0, If(lstIndicesSuppr.Count < 500, lstIndicesSuppr.Count, 500))
                Dim strList As String = General.ListOfStringToListWithComma(DoublerApostrophesIndices(lstIndicesLot, blnIsString), ", ", If(blnIsString, "'", ""))
                Dim iRet As Integer = ExecuterRequeteSansTransaction(String.Format(RequeteSQL, strList), strBase, True, Nothing, True, -1)

                ' A -1 stops the remaining lots and drops the running total in favour of -1 in the
                ' Catch.
                If iRet = -1 Then Throw New Exception
                i += iRet
                lstIndicesSuppr.RemoveRange(0, If(lstIndicesSuppr.Count < 500, lstIndicesSuppr.Count, 500))
            Loop While lstIndicesSuppr.Count > 0
        Catch exthra As Threading.ThreadAbortException
            Return 0
        Catch ex As Exception
            If (strBase = ListeBDD.COFACERATING OrElse strBase = ListeBDD.BPBQUEINT OrElse strBase = ListeBDD.BPBQUEAG OrElse _
                strBase = ListeBDD.BPCPVille OrElse strBase = ListeBDD.SWIFT_BICPlusIBAN OrElse strBase = ListeBDD.BPBICSEPA OrElse _
                strBase = ListeBDD.LOG OrElse strBase = ListeBDD.ZALVINIA) AndAlso blnAfficherMessage Then
                Alerte1.AlerteAfficherMessage(8108, RequeteSQL + vbCrLf + " (" + ex.Message + ")", strBase, "")
            End If
            i = -1

            ConnectioNeedToBeChecked(strBase, True)
        End Try

        ' As in the other lot method, the purge needs both a positive total and
        ' blnPurgeBddConcernee.
        If i > 0 AndAlso blnPurgeBddConcernee Then
            PurgeBddMemoire(strBase)
        End If
        Return i
    End Function
End Module

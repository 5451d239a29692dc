' Purges stale session records and checks that a module's database can be reached.
' NettoyageConnexion collects DELETE statements for the CONNEXION and ALIVE tables and runs them
' in one transaction. It uses SQL Server date syntax when the connection database is listed in
' glstBddSql, and Access-style syntax otherwise. IsFullSQL reports whether glstBddSql holds at
' least 17 names. TestPresenceBaseDeDonneeSQL opens gstrConnectionString, switches to the module's
' database and returns False after logging any failure.
Imports System.Data.SqlClient
Imports System.Collections.Generic

Partial Public Module BaseDeDonnees

    Private Sub NettoyageConnexion()
        ' The SQL Server branch applies only when glstBddSql exists and lists the connection
        ' database.
        If glstBddSql IsNot Nothing AndAlso glstBddSql.Contains(SQLGetDbNameFromModule(ListeBDD.CONNEXION)) Then
            Dim lstrRequetes As List(Of String) = New List(Of String)

            ' Users whose last ALIVE heartbeat is older than gintDureeLimiteConnexion minutes lose
            ' their CONNEXION rows. Single quotes in the id are doubled so the string literal
            ' stays intact.
            For Each drAlive As DataRow In RecupererDonneesBase("SELECT * FROM ALIVE WHERE DATEDIFF(MINUTE,HEURE_POINTAGE,GETDATE()) > " & gintDureeLimiteConnexion, ListeBDD.CONNEXION, True, Nothing, -1, Nothing, Nothing).Rows
                lstrRequetes.Add("DELETE FROM CONNEXION WHERE idUtilisateur = '" & TransformeCStr(drAlive.Item("ID_UTILISATEUR"), False, True).Replace("'", "''") & "'")
            Next drAlive
            lstrRequetes.Add("DELETE FROM CONNEXION WHERE DATEDIFF(MINUTE,HEURE_VEROUILLAGE,GETDATE()) > " & gintDureeLimiteConnexion & " OR HEURE_VEROUILLAGE IS NULL")
            ' ALIVE rows are purged only after the SELECT above has already read the expired user
            ' ids.
            lstrRequetes.Add("DELETE FROM ALIVE WHERE DATEDIFF(MINUTE,HEURE_POINTAGE,GETDATE()) > " & gintDureeLimiteConnexion)
            ExecuterTransaction(lstrRequetes, ListeBDD.CONNEXION, Nothing)
        Else
            Dim lstrRequetes As List(Of String) = New List(Of String)

            ' Access form of the same query: DATEDIFF('n', …, Now()) counts minutes.
            For Each drAlive As DataRow In RecupererDonneesBase("SELECT * FROM ALIVE WHERE DATEDIFF('n',HEURE_POINTAGE,Now()) > " & gintDureeLimiteConnexion, ListeBDD.CONNEXION, True, Nothing, -1, Nothing, Nothing).Rows
                lstrRequetes.Add("DELETE FROM CONNEXION WHERE idUtilisateur = '" & TransformeCStr(drAlive.Item("ID_UTILISATEUR"), False, True).Replace("'", "''") & "'")
            Next drAlive
            lstrRequetes.Add("DELETE FROM CONNEXION WHERE DATEDIFF('n',HEURE_VEROUILLAGE,Now()) > " & gintDureeLimiteConnexion & " OR HEURE_VEROUILLAGE IS NULL")
            lstrRequetes.Add("DELETE FROM ALIVE WHERE DATEDIFF('n',HEURE_POINTAGE,Now()) > " & gintDureeLimiteConnexion)
            ExecuterTransaction(lstrRequetes, ListeBDD.CONNEXION, Nothing)
        End If
    End Sub

    Public Function IsFullSQL() As Boolean
        ' A count of 16 gives False and a count of 17 gives True.
        If glstBddSql Is Nothing OrElse (glstBddSql IsNot Nothing AndAlso glstBddSql.Count < 17) Then
            IsFullSQL = False
        Else
            IsFullSQL = True
        End If
    End Function

    Public Function TestPresenceBaseDeDonneeSQL(ByVal strModule As String, Optional ByVal intIndiceBase As Integer = -1) As Boolean
        If String.IsNullOrEmpty(gstrConnectionString) Then
            AddErreurSev2ToLog("SQL : OuvertureBaseDeDonneeZALVINIA_SQL > Erreur > ConnectionString non renseignée dans le Config.xml ou le BPEuro.ini.")
            Return False
        End If

        Try
            If Not String.IsNullOrEmpty(gstrConnectionString) Then
                Using conn As New SqlConnection(gstrConnectionString)

                Try
                    conn.Open()
                Catch ex As Exception
                    AddErreurSev2ToLog("SQL : Erreur lors de l'ouverture de la SqlConnection (conn.open()) : " & ex.Message & ex.StackTrace)
                    ' The rethrow reaches the outer Catch, which logs again and returns False.
                    Throw
                End Try

                Try
                    ' Indices above 1 add a two-digit suffix, so 3 gives "_03" and 12 gives "_12".
                    ' The default -1, 0 and 1 use the base name.
                    If intIndiceBase > 1 Then
                        Dim strNomDb As String
                        strNomDb = SQLGetDbNameFromModule(strModule) & "_" & intIndiceBase.ToString.PadLeft(2, "0"c)
                        conn.ChangeDatabase(strNomDb)
                    Else
                        conn.ChangeDatabase(SQLGetDbNameFromModule(strModule))
                    End If
                Catch ex As Exception
                    AddErreurSev2ToLog("SQL : Erreur lors de l'accès à la base de données " & SQLGetDbNameFromModule(strModule) & " : " & ex.Message & ex.StackTrace)
                    Throw
                End Try
                End Using
            End If
        Catch ex As Exception
            AddErreurSev2ToLog("SQL : OuvertureBaseDeDonneeZALVINIA_SQL > Erreur > " & ex.Message & ex.StackTrace)
            Return False
        End Try

        Return True
    End Function

End Module

#Region "Imports"

Imports DevExpress.XtraEditors
Imports System.Windows.Forms
Imports System.IO
Imports ADODB
Imports System.Data.SqlClient


#End Region

Partial Public Module BaseDeDonnees

    Private RalreRexIni As New GestionDesFichiersIni.GestionFichierIni(GestionDesFichiersIni.gstrPathRalreRexIni)

#Region "Fonctions lecture base de données"


    ''' <summary>
    ''' Récupère le dernier Id inserer
    ''' </summary>
    ''' <returns>un entier</returns>
    Public Function RecupererDonneeIdDernierChampInserer(ByVal strBase As String, Optional ByVal intIndiceBase As Integer = -1, Optional ByVal sqlConnection As SqlClient.SqlConnection = Nothing, Optional ByVal sqlTransaction As SqlClient.SqlTransaction = Nothing) As Integer
        Try
            'le @@IDENTITY est traité par OleDB et par SQLServer (SCOPE_IDENTITY() lu dans un autre lot que l'insertion est NULL)
            Dim dtrDonnees As DataRow

            If SQLHelper.IsBaseSQL(strBase) = True Then
                dtrDonnees = RecupererDonneesDataRow("SELECT @@IDENTITY", strBase, Nothing, True, intIndiceBase, sqlConnection, sqlTransaction)
                Return General.TransformeCInt(dtrDonnees.Item(0), -1D)
            End If

            dtrDonnees = RecupererDonneesDataRow("SELECT @@IDENTITY", strBase, Nothing, True, intIndiceBase, Nothing, Nothing)
            Return General.TransformeCInt(dtrDonnees.Item(0), -1D)

        Catch ex As Exception
            General.AddErreurSev2ToLog("Problème lors de  la requete : SELECT @@IDENTITY. " & ex.Message)
            Return -1
        End Try
    End Function


    ''' <summary>
    ''' Fonction qui permet de récuperer tous les enregistrement d'une table d'une base de données via une requete SQL
    ''' </summary>
    ''' <param name="strRequeteSQL">la requete SQL (exemple  "Select * From APPELS Where IDAppel =1 ")</param>
    ''' <param name="strBasedeDonnees">le nom de la base de données (exemple "APPELS.mdb")</param>
    ''' <param name="blnAfficherMessage">Permet d'activer ou non  l'affichage d'un message d'erreur en cas dincident</param>
    ''' <returns>retourne une DataTable contenant tous les enregistrements (DataTable vide si aucun enregistrement)</returns>
    Public Function RecupererDonneesBase(ByVal strRequeteSQL As String, ByVal strBasedeDonnees As String, Optional ByVal blnAfficherMessage As Boolean = True, Optional ByVal connexion As Object = Nothing, Optional ByVal intIndiceBase As Integer = -1, Optional ByVal sqlConnection As SqlClient.SqlConnection = Nothing, Optional ByVal sqlTransaction As SqlClient.SqlTransaction = Nothing) As System.Data.DataTable
        Dim ds As New System.Data.DataSet()
        Dim dt As New System.Data.DataTable
        Dim connAccess As System.Data.OleDb.OleDbConnection = Nothing
        Dim cnnSql As SqlClient.SqlConnection = Nothing
        Dim isSQLServer As Boolean = False

        If sqlConnection IsNot Nothing Then
            cnnSql = sqlConnection
        Else
            If connexion Is Nothing Then
                Dim objBase = RecupererObjConnBases(strBasedeDonnees, True, intIndiceBase)

                If objBase IsNot Nothing AndAlso objBase.GetType Is GetType(System.Data.OleDb.OleDbConnection) Then
                    connAccess = DirectCast(objBase, System.Data.OleDb.OleDbConnection)
                ElseIf objBase IsNot Nothing AndAlso objBase.GetType Is GetType(System.Data.SqlClient.SqlConnection) Then
                    cnnSql = DirectCast(objBase, System.Data.SqlClient.SqlConnection)
                    isSQLServer = True
                End If
            Else
                connAccess = DirectCast(connexion, System.Data.OleDb.OleDbConnection)
            End If
        End If

        Try
            If (connAccess IsNot Nothing) Then
                'La base actuelle est Access
                Dim odDataAdapter As New System.Data.OleDb.OleDbDataAdapter(strRequeteSQL, connAccess)
                odDataAdapter.SelectCommand.Transaction = DirectCast(RecupererTransaction(strBasedeDonnees), System.Data.OleDb.OleDbTransaction)
                odDataAdapter.Fill(ds, "SuiteEntreprise")
            ElseIf (cnnSql IsNot Nothing) Then
                'La base actuelle est S.Q.L
                SQLHelper.SQLServerUpdateRequete(strRequeteSQL)

                'Exécution de la requete SQL
                If sqlConnection IsNot Nothing Then
                    Using sqlAdapter = New SqlDataAdapter(strRequeteSQL, sqlConnection)
                        sqlAdapter.SelectCommand.Transaction = DirectCast(If(sqlTransaction Is Nothing, RecupererTransaction(strBasedeDonnees), sqlTransaction), SqlClient.SqlTransaction)
                        sqlAdapter.Fill(ds, "SuiteEntreprise")
                    End Using
                Else
                    Using odDataAdapter As New System.Data.SqlClient.SqlDataAdapter(strRequeteSQL, cnnSql)
                        odDataAdapter.SelectCommand.Transaction = DirectCast(If(sqlTransaction Is Nothing, RecupererTransaction(strBasedeDonnees), sqlTransaction), SqlClient.SqlTransaction)
                        odDataAdapter.Fill(ds, "SuiteEntreprise")
                    End Using
                End If
            End If

            dt = ds.Tables("SuiteEntreprise")

        Catch ex As Exception
            If isSQLServer Then
                If cnnSql IsNot Nothing Then
                    General.LogSql("Erreur avec le connecteur SQL  de la base " & cnnSql.Database)
                    Dim chaineDeConnectionWithoutLoginInfo = ""
                    ' efface le login et le mot de passe de la connectionstring
                    Dim SqlConnectionString = New SqlConnectionStringBuilder(cnnSql.ConnectionString)
                    SqlConnectionString.UserID = ""
                    SqlConnectionString.Password = ""
                    General.LogSql("Connectionstring= " & SqlConnectionString.ToString())
                End If
                General.LogSql("Erreur avec la requête " & strRequeteSQL & " : " & ex.Message & ex.StackTrace)
            End If

            If strBasedeDonnees = ListeBDD.COFACERATING OrElse strBasedeDonnees = ListeBDD.BPBQUEINT _
                OrElse strBasedeDonnees = ListeBDD.BPBQUEAG OrElse strBasedeDonnees = ListeBDD.BPCPVille _
                OrElse strBasedeDonnees = ListeBDD.SWIFT_BICPlusIBAN OrElse strBasedeDonnees = ListeBDD.BPBICSEPA _
                OrElse strBasedeDonnees = ListeBDD.LOG Then
                If blnAfficherMessage = True Then
                    Alerte1.AlerteAfficherMessage(8108, strRequeteSQL & vbLf & vbCr & " (" & ex.Message & ")", strBasedeDonnees, "")
                End If
            End If

            ConnectioNeedToBeChecked(strBasedeDonnees, True)
            RecupererDonneesBase = Nothing
            Exit Function
        End Try
        Return dt
    End Function

    ''' <summary>
    ''' Fonction qui permet de récuperer tous les enregistrement d'une table d'une base de données via une requete SQL
    ''' </summary>
    ''' <param name="strRequeteSQL">la requete SQL (exemple  "Select * From APPELS Where IDAppel =1 ")</param>
    ''' <param name="strBDD">le nom de la base de données (exemple "APPELS.mdb")</param>
    ''' <returns>retourne un DataSet contenant tous les enregistrements (DataSet vide si aucun enregistrement)</returns>
    Public Function Recup_Donnees_Base_SQL(ByVal strRequeteSQL As String, ByVal strNomTable As String, ByVal strBDD As String) As System.Data.DataSet
        Dim dSetDonnees As New System.Data.DataSet
        Dim dt As New System.Data.DataTable
        Dim connSQL As SqlClient.SqlConnection = Nothing
        Dim isSQLServer As Boolean = False

        connSQL = DirectCast(RecupererObjConnBases(strBDD, True, -1), SqlClient.SqlConnection)
        If connSQL Is Nothing Then Return Nothing

        Try
            SQLHelper.SQLServerUpdateRequete(strRequeteSQL)

            'Exécution de la requete SQL
            Using SqlAdaptator = New SqlDataAdapter(strRequeteSQL, connSQL)
                SqlAdaptator.Fill(dSetDonnees, strNomTable)
            End Using

        Catch ex As Exception
            XtraMessageBox.Show("Une erreur inconnue s'est produite dans Recup_Donnees_Base_SQL. Détail : " & vbCrLf & vbCrLf & ex.Message, "Import/Export", MessageBoxButtons.OK, MessageBoxIcon.Stop)
            Return Nothing
        End Try

        Return dSetDonnees

    End Function

    ''' <summary>
    ''' Fonction qui permet de récuperer tous les enregistrement d'une table d'une base de données via une liste d'indices
    ''' </summary>
    ''' <param name="strRequete">la requete SQL (exemple  "Select * From APPELS Where IDAppel IN ({0}) ")</param>
    ''' <param name="lstIndices">la liste d'indices</param>
    ''' <param name="strBDD">le nom de la base de données (exemple "APPELS.mdb")</param>
    ''' <returns>retourne une DataTable contenant tous les enregistrements (DataTable vide si aucun enregistrement)</returns>
    Public Function RecupererDonneesBaseIndices(ByVal strRequete As String, ByVal lstIndices As List(Of Object), ByVal strBDD As String, Optional ByVal blnIsString As Boolean = False, Optional ByVal blnIsDate As Boolean = False) As System.Data.DataTable
        Dim dt As DataTable = Nothing
        Dim ltsIdCopy As New List(Of Object)(lstIndices.ToArray())

        Try
            Do
                Dim ids(If(ltsIdCopy.Count < 500, ltsIdCopy.Count, 500) - 1) As Object
                ltsIdCopy.CopyTo(0, ids, 0, If(ltsIdCopy.Count < 500, ltsIdCopy.Count, 500))
                Dim strId As String = General.ListOfStringToListWithComma(ids, ", ", If(blnIsString = True, "'", ""))

                Dim tab As DataTable = RecupererDonneesBase(String.Format(strRequete, strId), strBDD)

                If dt Is Nothing Then
                    dt = tab
                Else
                    For Each row As DataRow In tab.Rows
                        dt.ImportRow(row)
                    Next
                End If

                ltsIdCopy.RemoveRange(0, If(ltsIdCopy.Count < 500, ltsIdCopy.Count, 500))
            Loop While ltsIdCopy.Count > 0

        Catch ex1 As System.Threading.ThreadAbortException
            Return Nothing
        Catch ex As Exception
            If strBDD <> ListeBDD.COFACERATING AndAlso strBDD <> ListeBDD.BPBQUEINT AndAlso strBDD <> ListeBDD.BPBQUEAG _
                AndAlso strBDD <> ListeBDD.BPCPVille AndAlso strBDD <> ListeBDD.SWIFT_BICPlusIBAN AndAlso strBDD <> ListeBDD.BPBICSEPA _
                AndAlso strBDD <> ListeBDD.LOG AndAlso strBDD <> ListeBDD.ZALVINIA _
            Then
                Alerte1.AlerteAfficherMessage(8108, strRequete & vbLf & vbCr & " (" & ex.Message & ")", strBDD, "")
            End If

            Return Nothing
        End Try

        Return dt
    End Function

    ''' <summary>
    ''' Fonction qui permet de récuperer tous les enregistrement d'une table d'une base de données via une requete SQL
    ''' </summary>
    ''' <param name="strRequete">la requete SQL (exemple  "Select * From APPELS Where IDAppel ".</param>
    ''' <param name="strBaseDeDonnees">le nom de la base de données (exemple "APPELS.mdb").</param>
    ''' <param name="strCheminDonnees">Le chemin d'accés aux données</param>
    ''' <returns>retourne une DataRow contenant tous les enregistrements (DataRow=Nothing si aucun enregistrement)</returns>
    Public Function RecupererDonneesDataRow(ByVal strRequete As String, ByVal strBaseDeDonnees As String, Optional ByVal strCheminDonnees As String = Nothing, Optional ByVal blnAfficherMessage As Boolean = True, Optional ByVal intIndiceBase As Integer = -1, Optional ByVal sqlConnection As SqlClient.SqlConnection = Nothing, Optional ByVal sqlTransaction As SqlClient.SqlTransaction = Nothing) As System.Data.DataRow
        Dim connAccess As System.Data.OleDb.OleDbConnection = Nothing

        If strCheminDonnees IsNot Nothing Then
            connAccess = New System.Data.OleDb.OleDbConnection("Provider=Microsoft.ACE.OLEDB.12.0;Jet OLEDB:Database Password=" & General.getBddPass() & ";Data Source=" & Path.Combine(strCheminDonnees, BaseDeDonneesToNomFichierACCDB(strBaseDeDonnees)) & _
                                                    ";Mode=" & 3 & ";Persist Security Info=False")
            connAccess.Open()
        End If

        'Récupére la Datatable
        Dim dtRetour As DataTable = Nothing
        Dim dtrRetour As DataRow = Nothing

        dtRetour = RecupererDonneesBase(strRequete, strBaseDeDonnees, blnAfficherMessage, connAccess, intIndiceBase, sqlConnection, sqlTransaction)

        If connAccess IsNot Nothing Then connAccess.Close()


        If dtRetour IsNot Nothing Then
            If dtRetour.Rows.Count > 0 Then
                dtrRetour = dtRetour.Rows(0)
            End If
        End If

        Return dtrRetour
    End Function

    ''' <summary>
    ''' Fonction qui permet de récuperer tous les enregistrement d'une table d'une base de données via une requete SQL
    ''' </summary>
    ''' <param name="strRequete">la requete SQL (exemple  "Select * From APPELS Where IDAppel .</param>
    ''' <param name="strBaseDeDonnees">le nom de la base de données (exemple "APPELS.mdb").</param>
    ''' <param name="strCheminDonnees">Le chemin d'accés aux données</param>
    ''' <returns>retourne une DataRow contenant tous les enregistrements (DataRow=Nothing si aucun enregistrement)</returns>
    Public Function RecupererDonneesTabDataRow(ByVal strRequete As String, ByVal strBaseDeDonnees As String, Optional ByVal strCheminDonnees As String = Nothing, Optional ByVal blnAfficherMessage As Boolean = True, Optional ByVal intIndiceBase As Integer = -1, Optional ByVal sqlConnection As SqlClient.SqlConnection = Nothing) As System.Data.DataRowCollection
        Dim connAccess As System.Data.OleDb.OleDbConnection = Nothing

        If strCheminDonnees IsNot Nothing Then
            connAccess = New System.Data.OleDb.OleDbConnection("Provider=Microsoft.ACE.OLEDB.12.0;Jet OLEDB:Database Password=" & General.getBddPass() & ";Data Source=" & Path.Combine(strCheminDonnees, BaseDeDonneesToNomFichierACCDB(strBaseDeDonnees)) & _
                                                    ";Mode=" & 3 & ";Persist Security Info=False")
            connAccess.Open()
        End If

        'Récupére la Datatable
        Dim dtRetour As DataTable = Nothing

        dtRetour = RecupererDonneesBase(strRequete, strBaseDeDonnees, blnAfficherMessage, connAccess, intIndiceBase, sqlConnection)

        If connAccess IsNot Nothing Then connAccess.Close()

        If dtRetour IsNot Nothing Then
            If dtRetour.Rows.Count > 0 Then
                Return dtRetour.Rows
            End If
        End If

        Return Nothing
    End Function

    ''' <summary>
    ''' Fonction qui permet de récuperer un champ d'une table d'une base de données via une requete SQL
    ''' </summary>
    ''' <param name="strBaseDeDonnees">le nom de la base de données (exemple "APPELS.mdb"</param>
    ''' <param name="strNomTable">le nom de la table</param>
    ''' <param name="strChampTable">le nom du champ à récupérer</param>
    ''' <param name="strConditions">les conditions de la sélection</param>
    ''' <param name="strOrder">permet de trier les enregistrements par ordre alphabétique croissant (ASC), décroissant (DESC)</param>
    ''' <param name="objConnexion">la connexion déjà ouverte sur la base</param>
    ''' <returns>retourne un object contenant le champ récupéré avec le bon type (ex : Datetime) (Nothing si aucun enregistrement)</returns>
    Public Function RecupererDonneeChamp(ByVal strBaseDeDonnees As String, ByVal strNomTable As String, ByVal strChampTable As String, ByVal strConditions As String, Optional ByVal strOrder As String = "", Optional ByVal objConnexion As Data.OleDb.OleDbConnection = Nothing, Optional ByVal sqlConnection As SqlClient.SqlConnection = Nothing) As Object
        Dim strRequete As String = "SELECT " & strChampTable & " FROM " & strNomTable

        If strConditions.Trim() <> "" Then
            strRequete = strRequete & " WHERE " & strConditions
        End If

        If strOrder.Trim() <> "" Then
            strRequete = strRequete & " ORDER BY " & strOrder
        End If

        If strChampTable.Contains(".") Then
            strChampTable = strChampTable.Substring(strChampTable.LastIndexOf(".") + 1)
        End If

        'Récupére la Datatable
        Dim dtRetour As System.Data.DataTable = Nothing
        dtRetour = RecupererDonneesBase(strRequete, strBaseDeDonnees, True, objConnexion, , sqlConnection)
        If dtRetour IsNot Nothing Then
            If dtRetour.Rows.Count > 0 Then
                If dtRetour.Rows(0)(strChampTable) Is DBNull.Value Then
                    Return Nothing
                Else
                    Return dtRetour.Rows(0)(strChampTable)
                End If
            End If
        End If

        Return Nothing
    End Function

    ''' <summary>
    ''' Fonction qui permet de récuperer une liste de champ d'une table d'une base de données via une requete SQL
    ''' </summary>
    ''' <param name="strBaseDeDonnees">le nom de la base de données (exemple "APPELS.mdb"</param>
    ''' <param name="strNomTable">le nom de la table</param>
    ''' <param name="strChampTable">le nom du champ à récupérer</param>
    ''' <param name="strConditions">les conditions de la sélection</param>
    ''' <param name="strOrder">permet de trier les enregistrements par ordre alphabétique croissant (ASC), décroissant (DESC)</param>
    ''' <param name="objConnexion">la connexion déjà ouverte sur la base</param>
    ''' <returns>retourne une liste d'objet contenant les champs récupérés avec le bon type (ex : Datetime) (Nothing si aucun enregistrement)</returns>
    Public Function RecupererDonneeListe(ByVal strBaseDeDonnees As String, ByVal strNomTable As String, ByVal strChampTable As String, ByVal strConditions As String, Optional ByVal strOrder As String = "", Optional ByVal objConnexion As Data.OleDb.OleDbConnection = Nothing) As List(Of String)
        Dim strRequete As String = "SELECT " & strChampTable & " FROM " & strNomTable

        If strConditions.Trim() <> "" Then
            strRequete = strRequete & " WHERE " & strConditions
        End If

        If strOrder.Trim() <> "" Then
            strRequete = strRequete & " ORDER BY " & strOrder
        End If

        If strChampTable.Contains(".") Then
            strChampTable = strChampTable.Substring(strChampTable.LastIndexOf(".") + 1)
        End If

        'Récupére la Datatable
        Dim dtRetour As System.Data.DataTable = Nothing
        Dim res = New List(Of String)
        dtRetour = RecupererDonneesBase(strRequete, strBaseDeDonnees, True, objConnexion)
        If dtRetour IsNot Nothing Then
            If dtRetour.Rows.Count > 0 Then
                For Each row As DataRow In dtRetour.Rows
                    res.Add(If(row(strChampTable) Is DBNull.Value, Nothing, CStr(row(strChampTable))))
                Next
                Return res
            End If
        End If

        Return Nothing
    End Function

    ''' <summary>
    ''' Surdéfinition de la fonction qui permet de récuperer un champ d'une table d'une base de données via une requete SQL sans la connexion déjà ouverte
    ''' </summary>
    ''' <param name="strBaseDeDonnees">le nom de la base de données (exemple "APPELS.mdb"</param>
    ''' <param name="strNomTable">le nom de la table</param>
    ''' <param name="strChampTable">le nom du champ à récupérer</param>
    ''' <param name="strConditions">les conditions de la sélection</param>
    ''' <param name="blnAfficherMessage">Permet d'activer ou non  l'affichage d'un message d'erreur en cas dincident</param>
    ''' <param name="strOrder">permet de trier les enregistrements par ordre alphabétique croissant (ASC), décroissant (DESC)</param>
    ''' <returns>retourne un object contenant le champ récupéré avec le bon type (ex : Datetime) (Nothing si aucun enregistrement)</returns>
    Public Function RecupererDonneeChamp(ByVal strBaseDeDonnees As String, ByVal strNomTable As String, ByVal strChampTable As String, ByVal strConditions As String, ByVal blnAfficherMessage As Boolean, Optional ByVal strOrder As String = "") As Object
        Dim strRequete As String = "SELECT " & strChampTable & " FROM " & strNomTable

        If strConditions.Trim() <> "" Then
            strRequete = strRequete & " WHERE " & strConditions
        End If

        If strOrder.Trim() <> "" Then
            strRequete = strRequete & " ORDER BY " & strOrder
        End If

        If strChampTable.Contains(".") Then
            strChampTable = strChampTable.Substring(strChampTable.LastIndexOf(".") + 1)
        End If

        'Récupére la Datatable
        Dim dtRetour As System.Data.DataTable = Nothing

        dtRetour = RecupererDonneesBase(strRequete, strBaseDeDonnees, blnAfficherMessage)

        If dtRetour IsNot Nothing Then
            If dtRetour.Rows.Count > 0 Then
                Return dtRetour.Rows(0)(strChampTable)
            End If
        End If

        Return Nothing
    End Function

#End Region

#Region "Fonctions écritures base de données"

    ''' <summary>
    ''' Fonction qui permet d'executer une requete SQL fournie en paramètre
    ''' </summary>
    ''' <param name="RequeteSQL">la requete SQL (exemple "INSERT INTO APPELS (Evenements) Values ('okokoko') ")</param>
    ''' <param name="strBase">le nom de la base de données (exemple "APPELS.mdb"</param>
    ''' <param name="blnPurgeBddConcernee">Active ou pas la purge de la base de donnée concernée</param>
    ''' <param name="blnAfficherMessage">Permet d'activer ou non  l'affichage d'un message d'erreur en cas dincident</param>
    Public Function ExecuterRequete(ByVal RequeteSQL As String, _
                                    ByVal strBase As String, _
                                    Optional ByVal blnAfficherMessage As Boolean = True, _
                                    Optional ByVal connexion As Object = Nothing, _
                                    Optional ByVal blnPurgeBddConcernee As Boolean = True, _
                                    Optional ByVal intIndiceBase As Integer = -1, _
                                    Optional ByVal lstParams As List(Of SqlParameter) = Nothing _
                                    ) As Integer
        Dim intRetour As Integer = 0
        Dim blnSqlserver As Boolean = False

        ' Si Log Textuel activé, toute opération sur le log SQL est remplacée par un simple LOG avecAddErreurSev2ToLog
        If ZALVINIA.gblnActivationLogTexte Is Nothing Then ZALVINIA.gblnActivationLogTexte = CBool(RalreRexIni.LireINI("ZALVINIA", "ActivationLogTexte", "false"))

        If (ZALVINIA.gblnActivationLogTexte = True AndAlso strBase = ListeBDD.LOG AndAlso
            (RequeteSQL.StartsWith("INSERT") Or RequeteSQL.StartsWith("DELETE") Or RequeteSQL.StartsWith("UPDATE"))) Then
            General.AddErreurSev2ToLog(RequeteSQL & vbCrLf)
            ' Si la requête est envoyée sur LOG (SQL), on l'envoie sur Log Texte uniquement et on ne fait rien d'autre
            Dim lstRequetes1 = New List(Of String)
            lstRequetes1.Add(RequeteSQL)

            ExecuterTransaction(lstRequetes1, ListeBDD.LOG, Nothing)
            Return 1
        End If

        Dim objConnAccess As System.Data.OleDb.OleDbConnection = Nothing
        Dim objConnSql As SqlClient.SqlConnection = Nothing

        If connexion Is Nothing Then
            Dim objBase = RecupererObjConnBases(strBase, True, intIndiceBase)

            If objBase.GetType() Is GetType(System.Data.OleDb.OleDbConnection) Then
                objConnAccess = DirectCast(objBase, System.Data.OleDb.OleDbConnection)
            ElseIf objBase.GetType() Is GetType(System.Data.SqlClient.SqlConnection) Then
                blnSqlserver = True
                objConnSql = DirectCast(objBase, System.Data.SqlClient.SqlConnection)
            End If
        Else
            If connexion.GetType() Is GetType(System.Data.SqlClient.SqlConnection) Then
                objConnSql = DirectCast(connexion, System.Data.SqlClient.SqlConnection)
            Else
                objConnAccess = DirectCast(connexion, System.Data.OleDb.OleDbConnection)
            End If
        End If

        Try
            Dim cmdAccess As System.Data.OleDb.OleDbCommand
            Dim cmdSql As SqlClient.SqlCommand

            If (objConnAccess IsNot Nothing) Then
                'La base actuelle est Access
                cmdAccess = New System.Data.OleDb.OleDbCommand(RequeteSQL, objConnAccess)
                cmdAccess.Transaction = DirectCast(RecupererTransaction(strBase), Data.OleDb.OleDbTransaction)
                cmdAccess.CommandTimeout = 120
                intRetour = cmdAccess.ExecuteNonQuery()

            ElseIf (objConnSql IsNot Nothing) Then
                'La base actuelle est S.Q.L
                If objConnSql.State <> ConnectionState.Open Then objConnSql.Open()

                SQLHelper.SQLServerUpdateRequete(RequeteSQL)

                cmdSql = New System.Data.SqlClient.SqlCommand(RequeteSQL, objConnSql)
                cmdSql.Transaction = DirectCast(RecupererTransaction(strBase), SqlClient.SqlTransaction)
                If lstParams IsNot Nothing Then
                    For Each param In lstParams
                        cmdSql.Parameters.Add(param)
                    Next
                End If
                cmdSql.CommandTimeout = 120
                intRetour = Math.Max(cmdSql.ExecuteNonQuery(), 0) ' SqlClient rend -1 pour une instruction sans lignes (CREATE, ALTER) : ce n'est pas l'erreur -1
                cmdSql.Parameters.Clear()
            End If

        Catch ex As Exception
            If blnSqlserver Then
                General.LogSql("Erreur avec la requête " & RequeteSQL & " : " & ex.Message & ex.StackTrace)
            End If

            If strBase = ListeBDD.COFACERATING OrElse strBase = ListeBDD.BPBQUEINT OrElse strBase = ListeBDD.BPBQUEAG _
                OrElse strBase = ListeBDD.BPCPVille OrElse strBase = ListeBDD.SWIFT_BICPlusIBAN OrElse strBase = ListeBDD.BPBICSEPA _
                OrElse strBase = ListeBDD.LOG OrElse strBase = ListeBDD.ZALVINIA OrElse strBase = ListeBDD.CONNEXION Then

                If blnAfficherMessage = True Then
                    Alerte1.AlerteAfficherMessage(8108, General.CutString(RequeteSQL, 40) & vbCrLf & " (" & ex.Message & ")", strBase, "")
                End If
            End If

            If strBase = ListeBDD.CONNEXION Then
                General.AddErreurSev2ToLog(RequeteSQL & vbCrLf & " (" & ex.Message & ")")
            End If

            intRetour = -1
            ConnectioNeedToBeChecked(strBase, True)
        End Try

        If intRetour > 0 AndAlso blnPurgeBddConcernee Then
            PurgeBddMemoire(strBase)
        End If

        Return intRetour
    End Function

    ''' <summary>
    ''' fonction resynchronsiant la table appel même si les données ont déjà été modifiées
    ''' </summary>
    Public Function ExecuterRequeteAvecLogSEv2(ByVal RequeteSQL As String, ByVal strBase As String, Optional ByVal blnAfficherMessage As Boolean = True, Optional ByVal connexion As Object = Nothing, Optional ByVal blnPurgeBddConcernee As Boolean = True, Optional ByVal intIndiceBase As Integer = -1) As Integer
        Dim intRetour As Integer = 0
        Dim objBase = RecupererObjConnBases(strBase, True, intIndiceBase)

        ' Utiliser pour connexion après Update ou Insert Update de l'enregistrement pour rafraichir la ligne modifier
        If objBase.GetType() Is GetType(System.Data.OleDb.OleDbConnection) Then
            Dim objConnAccess As System.Data.OleDb.OleDbConnection = DirectCast(objBase, System.Data.OleDb.OleDbConnection)
            If connexion Is Nothing Then
                objConnAccess = DirectCast(RecupererObjConnBases(strBase, True, intIndiceBase), System.Data.OleDb.OleDbConnection)
            Else
                objConnAccess = DirectCast(connexion, System.Data.OleDb.OleDbConnection)
            End If
            Try
                Dim cmdAccess As New System.Data.OleDb.OleDbCommand(RequeteSQL, objConnAccess)
                cmdAccess.Transaction = DirectCast(RecupererTransaction(strBase), Data.OleDb.OleDbTransaction)
                intRetour = cmdAccess.ExecuteNonQuery()

            Catch ex As Exception

                If strBase = ListeBDD.COFACERATING OrElse strBase = ListeBDD.BPBQUEINT OrElse strBase = ListeBDD.BPBQUEAG _
                    OrElse strBase = ListeBDD.BPCPVille OrElse strBase = ListeBDD.SWIFT_BICPlusIBAN OrElse strBase = ListeBDD.BPBICSEPA _
                    OrElse strBase = ListeBDD.LOG OrElse strBase = ListeBDD.ZALVINIA OrElse strBase = ListeBDD.CONNEXION Then

                    If blnAfficherMessage = True Then
                        Alerte1.AlerteAfficherMessage(8108, General.CutString(RequeteSQL, 40) & If(RequeteSQL.Length > 40, "...", "") & vbCrLf & " (" & ex.Message & ")", strBase, "")
                    End If
                End If
                Dim requeteTronque As String
                requeteTronque = If(RequeteSQL.Length > 50, General.CutString(RequeteSQL, 30) & " ... " & General.CutString(RequeteSQL, RequeteSQL.Length - 20, 20), RequeteSQL)

                General.AddErreurSev2ToLog(requeteTronque & vbCrLf & " (" & ex.Message & ")")
                intRetour = -1
                ConnectioNeedToBeChecked(strBase, True)
            End Try
        ElseIf objBase.GetType() Is GetType(System.Data.SqlClient.SqlConnection) Then
            Dim objConnSql As System.Data.SqlClient.SqlConnection = DirectCast(objBase, System.Data.SqlClient.SqlConnection)
            If connexion IsNot Nothing Then
                objConnSql = DirectCast(connexion, System.Data.SqlClient.SqlConnection)
            End If

            Try
                If objConnSql.State <> ConnectionState.Open Then
                    objConnSql.Open()
                End If

                SQLHelper.SQLServerUpdateRequete(RequeteSQL)
                Dim cmdSql As New System.Data.SqlClient.SqlCommand(RequeteSQL, objConnSql)
                cmdSql.Transaction = DirectCast(RecupererTransaction(strBase), SqlClient.SqlTransaction)
                intRetour = cmdSql.ExecuteNonQuery()
            Catch ex As Exception
                If strBase = ListeBDD.COFACERATING OrElse strBase = ListeBDD.BPBQUEINT OrElse strBase = ListeBDD.BPBQUEAG OrElse strBase = ListeBDD.BPCPVille OrElse strBase = ListeBDD.SWIFT_BICPlusIBAN OrElse strBase = ListeBDD.BPBICSEPA OrElse strBase = ListeBDD.LOG OrElse strBase = ListeBDD.ZALVINIA OrElse strBase = ListeBDD.CONNEXION Then

                    If blnAfficherMessage = True Then
                        Alerte1.AlerteAfficherMessage(8108, General.CutString(RequeteSQL, 40) & If(RequeteSQL.Length > 40, " ...", "") & vbCrLf & " (" & ex.Message & ")", strBase, "")
                    End If
                End If
                Dim requeteTronque As String
                requeteTronque = If(RequeteSQL.Length > 50, General.CutString(RequeteSQL, 30) & " ... " & General.CutString(RequeteSQL, RequeteSQL.Length - 20, 20), RequeteSQL)

                General.AddErreurSev2ToLog(requeteTronque & vbCrLf & " (" & ex.Message & ")")

                intRetour = -1
                ConnectioNeedToBeChecked(strBase, True)
            End Try
        End If

        If intRetour > 0 AndAlso blnPurgeBddConcernee Then
            PurgeBddMemoire(strBase)
        End If

        Return intRetour
    End Function

#End Region
End Module

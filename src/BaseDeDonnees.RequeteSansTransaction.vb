Imports ADODB
Imports System.Data.OleDb
Imports System.Data.SqlClient
Imports VB = Microsoft.VisualBasic
Imports System.Diagnostics
Imports System.Windows.Forms
Imports SoldeLia.BaseDeDonnees


Partial Public Module BaseDeDonnees


#Region "Gestion Bdd (non métier)"
#Region "Récupération ... "


    ''' <summary>Execute une requete sans ouverture de transaction</summary>
    ''' <param name="RequeteSQL">Instruction SQL</param>
    ''' <param name="strBase">Nom de la base de données en cours</param>
    ''' <param name="blnAfficherMessage">Affiche un message par défaut ou renvoie le code erreur de retour</param>
    ''' <param name="connexion">Connexion par défaut si aucune passée, recherche sur la base en cours</param>
    ''' <param name="blnPurgeBddConcernee">Vrai si purge de la bdd en cours, faux si purge bdd delegue</param>
    ''' <param name="intIndiceBase">Indice de la base de données en cours dans le cas d'un multi dossier</param>
    ''' <returns>Nombre de lignes affectées si exécution réussie, -1 si exécution en échec</returns>
    ''' <remarks></remarks>
    Public Function ExecuterRequeteSansTransaction(ByVal RequeteSQL As String, ByVal strBase As String, Optional ByVal blnAfficherMessage As Boolean = True, Optional ByVal connexion As System.Data.OleDb.OleDbConnection = Nothing, Optional ByVal blnPurgeBddConcernee As Boolean = True, Optional ByVal intIndiceBase As Integer = -1) As Integer
        Dim retour As Integer = 0
        Dim objConnexion As System.Data.OleDb.OleDbConnection
        Dim objConnexionSql As System.Data.SqlClient.SqlConnection



        objConnexionSql = Nothing
        objConnexion = Nothing

        ' on cherche la connexion liée à la requete si elle n'est pas présente
        If connexion Is Nothing Then
            ' recuperation de l'objet de connexion associ à la base
            Dim Objet As Object = RecupererObjConnBases(strBase, True, intIndiceBase)
            ' If the looked-up object is neither connection type, both stay Nothing, nothing runs
            ' and the function returns 0.
            If Objet.GetType Is GetType(System.Data.OleDb.OleDbConnection) Then
                objConnexion = Objet
            ElseIf Objet.GetType Is GetType(System.Data.SqlClient.SqlConnection) Then
                objConnexionSql = Objet
            End If
        Else
            ' A supplied connection is always treated as OleDb and is not opened here, so it must
            ' already be open or execution fails and returns -1.
            objConnexion = connexion
        End If

        'gestion des erreurs
        Try
            If Not objConnexion Is Nothing Then
                'Lancement de la requete
                Dim objCommand As New System.Data.OleDb.OleDbCommand(RequeteSQL, objConnexion)
                retour = objCommand.ExecuteNonQuery()
            ElseIf Not objConnexionSql Is Nothing Then
                ' The SQL connection is opened on demand and left open afterwards.
                If objConnexionSql.State <> ConnectionState.Open Then objConnexionSql.Open()
                Dim objCommandsql As New System.Data.SqlClient.SqlCommand(RequeteSQL, objConnexionSql)
                retour = objCommandsql.ExecuteNonQuery()
            End If

        Catch ex As Exception
            ' Only the SqlClient path writes to the SQL log.
            If objConnexionSql IsNot Nothing Then
                General.LogSql("Erreur avec la requête " & RequeteSQL & " : " & ex.Message & ex.StackTrace)
            End If
            ' The alert is shown only for these reference databases, and only when the caller
            ' asked for messages.
            If strBase = ListeBDD.COFACERATING OrElse strBase = ListeBDD.BPBQUEINT OrElse strBase = ListeBDD.BPBQUEAG OrElse strBase = ListeBDD.BPCPVille OrElse strBase = ListeBDD.SWIFT_BICPlusIBAN OrElse strBase = ListeBDD.BPBICSEPA OrElse strBase = ListeBDD.LOG OrElse strBase = ListeBDD.ZALVINIA OrElse strBase = ListeBDD.CONNEXION Then
                If blnAfficherMessage Then
                    Alerte1.AlerteAfficherMessage(8108, General.CutString(RequeteSQL, 40) & vbNewLine & " (" & ex.Message & ")", strBase, "")
                End If
            End If
            If strBase = ListeBDD.CONNEXION Then
                General.AddErreurSev2ToLog(RequeteSQL & vbNewLine & " (" & ex.Message & ")")
            End If
            retour = -1
            ' Every failure flags the connection for checking, whatever the database.
            ConnectioNeedToBeChecked(strBase, True)
        End Try


        ' The cache is purged only when rows changed. A result of 0, a failure (-1), or a
        ' statement for which ExecuteNonQuery reports -1 leaves cached data untouched.
        If retour > 0 Then
            If blnPurgeBddConcernee Then
                PurgeBddMemoire(strBase)
            End If
        End If
        Return retour
    End Function

#End Region

#End Region

End Module

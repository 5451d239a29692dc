Imports System.IO
Imports System.Data.OleDb
Imports System.Data.SqlClient

Partial Public Module MiseAJourBases


#Region "Gestion de version automatique"

#Region "MDB"

#Region "Gestion des erreurs"
    ''' <summary>Teste une BDD , vérifient leurs intégrités et validités.</summary>
    Public Sub TesterBDD_MDB(ByVal strBDD As String)

        ' Filled from strBDD below; it stays Nothing for an unrecognised strBDD, and then
        ' Path.Combine throws before the existence check, outside the Try, so the exception
        ' reaches the caller.
        Dim strFichier As String = Nothing
        Dim strCheminFichier As String = Nothing
        Dim strCheminFichierBak As String = Nothing

        'Permet de connaitre le nom de la BDD.
        Select Case strBDD
            ' Each case maps a database key to its back-end file name in gstrCheminDonnees;
            ' RestaurerBackUpBDD_MDB repeats the same mapping, and the two must stay identical for
            ' a file to be both testable and restorable.
            Case ListeModule.ModulePortefeuille.BDD : strFichier = "SE_PtfW_BE.MDB"
            Case ListeModule.ModuleVirement.BDD : strFichier = "SE_VirW_BE.MDB"
            Case ListeModule.ModuleVIRINT.BDD : strFichier = "SE_VirINTW_BE.MDB"
            Case ListeModule.ModulePrelevement.BDD : strFichier = "SE_PreW_BE.MDB"
            Case ListeModule.ModuleReleve.BDD : strFichier = "SE_RelW_BE.MDB"
            Case ListeModule.ModuleTransmission.BDD : strFichier = "SE_etew_BE.MDB"
            Case ListeModule.ModuleSociete.BDD : strFichier = "SE_socw_BE.MDB"
            Case SoldeLia.BaseDeDonnees.ListeBDD.CONNEXION : strFichier = "SE_connexion_BE.MDB"
            Case SoldeLia.BaseDeDonnees.ListeBDD.COFACERATING : strFichier = "SE_COFACERATING_BE.MDB"
            Case SoldeLia.BaseDeDonnees.ListeBDD.RELEVELCR : strFichier = "SE_RELLCRW_BE.MDB"
            Case ListeModule.ModuleSEPACreditTransfert.BDD : strFichier = "SE_SEPA_CT_BE.MDB"
            Case ListeModule.ModuleSEPADebitDirect.BDD : strFichier = "SE_SEPA_DD_BE.MDB"
            Case ListeModule.ModuleSEPAmailRUBIS.BDD : strFichier = "SE_SMR_BE.MDB"
            Case BaseDeDonnees.ListeBDD.LOG : strFichier = "SE_LOGW_BE.MDB" 'PatchBaseLogW
            Case BaseDeDonnees.ListeBDD.ZALVINIA : strFichier = "SE_ZALVINIA_BE.MDB"

            Case BaseDeDonnees.ListeBDD.PAYSDEVISE : strFichier = "SE_PaysDevise_BE.MDB" 'PatchBasePayDev

        End Select

        'Chemin complet du Fichier MDB.
        strCheminFichier = Path.Combine(gstrCheminDonnees, strFichier)

        'Si le fichier n'existe pas (on ne peut tester la base vu qu'il n'en existe pas).
        If File.Exists(strCheminFichier) = False Then Exit Sub

        ' Used only as a probe: a file that cannot be opened, or has no readable VERSION table,
        ' makes Open or the execution throw, which sends control to the Catch.
        Dim strRequeteVersion As String = "SELECT * FROM VERSION;"
        Dim objConnexion As OleDbConnection = Nothing
        Dim strChaineConnexion As String = Nothing

        Try

            'Fermeture des bases qui doivent être si elles sont ouvertes afin de pouvoir les modifier.
            BaseDeDonnees.FermetureBasesDeDonnees(strBDD, True)

            'Suppression des attributes ReadyOnly
            If File.GetAttributes(strCheminFichier) = (FileAttributes.Archive Or FileAttributes.ReadOnly) Or File.GetAttributes(strCheminFichier) = FileAttributes.ReadOnly Then
                ' The whole attribute value is compared, so only a file marked exactly ReadOnly,
                ' or ReadOnly plus Archive, is changed; a combination such as ReadOnly with Hidden
                ' is left as it is. Setting Archive alone clears ReadOnly.
                File.SetAttributes(strCheminFichier, FileAttributes.Archive)
            End If

            'Création du fichier BAK de sure garde.
            strCheminFichierBak = strCheminFichier.Substring(0, strCheminFichier.Length - Path.GetExtension(strCheminFichier).Length + 1) + "bak"

            'Test de la validité de la base de donnée.
            strChaineConnexion = "Provider=Microsoft.ACE.OLEDB.12.0;Jet OLEDB:Database Password=" & General.getBddPass() & ";" _
                & "Data Source=" & strCheminFichier & ";" _
                & "Mode=" & 1 & ";" _
                & "Persist Security Info=False"

            ' The .bak path built just above follows the same rule as in RestaurerBackUpBDD_MDB,
            ' so the file deleted at the end of this Sub is the very copy a restore would use.
            objConnexion = New OleDbConnection(strChaineConnexion)

            ' Open and the execution below are the two steps expected to fail on a bad database;
            ' both sit inside the Try, so either one leads to the log entry and the restore call.
            objConnexion.Open()
            Dim objCommand As New OleDbCommand(strRequeteVersion, objConnexion)

            ' The rows returned by SELECT * are never read; the statement only has to run without
            ' error for the database to count as valid.
            objCommand.ExecuteNonQuery()

        Catch ex As Exception
            'Ajout d'un message pour traçabilité client.
            General.AddErreurSev2ToLog("Problème lors du test de '" & Path.Combine(gstrCheminDonnees, UCase(strFichier)) & "' remplacement de la base par ca copie : " & ex.ToString)

            'Si il y a un problème dans la base mdb alors on restaure le fichier BAK.
            RestaurerBackUpBDD(strBDD)

        Finally : objConnexion.Close()
        End Try

        'Dans tout les cas, si l'on arrive jusqu'ici nous somme sur que la base testée est en bon état et on supprimera
        'le fichier BAK.
        File.Delete(strCheminFichierBak)

    End Sub

    ''' <summary>Remplace une base par sa copie. Dans le cas où on a eu un problème dans la chaine de Patch.</summary>
    Public Sub RestaurerBackUpBDD_MDB(ByVal strBDD As String)

        ' Every failure, including an unknown strBDD or a missing .bak, is logged and thrown to the
        ' caller.
        Try

            Dim strFichier As String = Nothing
            Dim strCheminFichier As String = Nothing
            Dim strCheminFichierBak As String = Nothing

            Select Case strBDD
                Case ListeModule.ModulePortefeuille.BDD : strFichier = "SE_PtfW_BE.MDB"
                Case ListeModule.ModuleVirement.BDD : strFichier = "SE_VirW_BE.MDB"
                Case ListeModule.ModuleVIRINT.BDD : strFichier = "SE_VirINTW_BE.MDB"
                Case ListeModule.ModulePrelevement.BDD : strFichier = "SE_PreW_BE.MDB"
                Case ListeModule.ModuleReleve.BDD : strFichier = "SE_RelW_BE.MDB"
                Case ListeModule.ModuleTransmission.BDD : strFichier = "SE_etew_BE.MDB"
                Case ListeModule.ModuleSociete.BDD : strFichier = "SE_socw_BE.MDB"
                Case SoldeLia.BaseDeDonnees.ListeBDD.CONNEXION : strFichier = "SE_connexion_BE.MDB"
                Case SoldeLia.BaseDeDonnees.ListeBDD.COFACERATING : strFichier = "SE_COFACERATING_BE.MDB"
                Case SoldeLia.BaseDeDonnees.ListeBDD.RELEVELCR : strFichier = "SE_RELLCRW_BE.MDB"
                Case ListeModule.ModuleSEPACreditTransfert.BDD : strFichier = "SE_SEPA_CT_BE.MDB"
                Case ListeModule.ModuleSEPADebitDirect.BDD : strFichier = "SE_SEPA_DD_BE.MDB"
                Case ListeModule.ModuleSEPAmailRUBIS.BDD : strFichier = "SE_SMR_BE.MDB"
                Case BaseDeDonnees.ListeBDD.LOG : strFichier = "SE_LOGW_BE.MDB" 'PatchBaseLogW
                Case BaseDeDonnees.ListeBDD.ZALVINIA : strFichier = "SE_ZALVINIA_BE.MDB"

                Case BaseDeDonnees.ListeBDD.PAYSDEVISE : strFichier = "SE_PaysDevise_BE.MDB" 'PatchBasePayDev

            End Select

            'Chemin d'accès a la base de donnée.
            strCheminFichier = Path.Combine(gstrCheminDonnees, strFichier)

            'La base n'existe pas, il n'y a donc aucune sauvegarde a lancer.
            If File.Exists(strCheminFichier) = False Then
                ' A missing live file counts as nothing to restore, even when a .bak exists, so a
                ' deleted database is not brought back from its copy.
                Exit Sub
            End If

            'Suppression des attributes ReadyOnly
            If File.GetAttributes(strCheminFichier) = (FileAttributes.Archive Or FileAttributes.ReadOnly) Or File.GetAttributes(strCheminFichier) = FileAttributes.ReadOnly Then
                ' Same exact-match attribute rule as in TesterBDD_MDB; it has to run before
                ' CopyTo, because overwriting a read-only target file throws.
                File.SetAttributes(strCheminFichier, FileAttributes.Archive)
            End If

            'Création du fichier BAK de sure garde.
            strCheminFichierBak = strCheminFichier.Substring(0, strCheminFichier.Length - Path.GetExtension(strCheminFichier).Length + 1) + "bak"

            ' The .bak path keeps the name up to and including the dot, so
            ' "C:\Data\SE_PtfW_BE.MDB" gives "C:\Data\SE_PtfW_BE.bak". It is copied over the live
            ' file with overwrite on. A missing .bak throws here.
            Dim objFileInfo As New FileInfo(strCheminFichierBak)
            objFileInfo.CopyTo(strCheminFichier, True)
            objFileInfo = Nothing

        Catch ex As Exception
            ' The log names strBDD as given, not the file name; Throw without an argument passes
            ' the original exception and stack trace to the caller.
            AddErreurSev2ToLog("Erreur lors de la restauration de la base " & strBDD & " > " & ex.ToString)
            Throw
        End Try

    End Sub
#End Region


    ''' <summary>Procedure qui a un nom de table, un nom de colonne et un type renvoie true si les données ont bien était transféré dans une colonne temporaire et false sinon</summary>
    Private Function TransfererDonnees(ByVal strTable As String, ByVal strColonne As String, ByVal strType As String, ByVal strModule As String, Optional ByVal strValeurNull As String = "") As Boolean

        ' Rebuilds a column with a new type through a temporary twin named strColonne & "2": add
        ' the twin, copy, drop the original, re-add the original as strType, copy back, drop the
        ' twin. With table CLIENT, column CODE and type TEXT(50), the twin is CODE2. Each step
        ' stops at the first -1 and returns False, keeping the earlier steps; after the first
        ' DROP, the data lives only in the twin until the copy back succeeds.
        strRequete = "ALTER TABLE " & strTable & " ADD COLUMN " & strColonne & "2 " & strType & ";"
        If BaseDeDonnees.ExecuterRequete(strRequete, strModule, True, Nothing, True, -1, Nothing) = -1 Then _
            Return False

        ' Only the exact text "NULL" changes the copy: IIF then stores NULL for both empty strings
        ' and NULLs, so a CODE of '' becomes NULL in CODE2. Any other strValeurNull, including the
        ' default empty string, gives a plain copy.
        If strValeurNull = "NULL" Then
            strRequete = "UPDATE " & strTable & " SET " & strColonne & "2 = IIF(" & strColonne & "= '' or " & strColonne & " IS NULL, " & strValeurNull & ", " & strColonne & ");"
            If BaseDeDonnees.ExecuterRequete(strRequete, strModule, True, Nothing, True, -1, Nothing) = -1 Then _
                Return False
        Else
            strRequete = "UPDATE " & strTable & " SET " & strColonne & "2 = " & strColonne & ";"
            If BaseDeDonnees.ExecuterRequete(strRequete, strModule, True, Nothing, True, -1, Nothing) = -1 Then _
                Return False
        End If

        strRequete = "ALTER TABLE " & strTable & " DROP COLUMN " & strColonne & ";"
        If BaseDeDonnees.ExecuterRequete(strRequete, strModule, True, Nothing, True, -1, Nothing) = -1 Then _
            Return False

        ' Re-adding under the original name is what gives the column the program uses its new type
        ' strType.
        strRequete = "ALTER TABLE " & strTable & " ADD COLUMN " & strColonne & " " & strType & ";"
        If BaseDeDonnees.ExecuterRequete(strRequete, strModule, True, Nothing, True, -1, Nothing) = -1 Then _
            Return False

        strRequete = "UPDATE " & strTable & " SET " & strColonne & " = " & strColonne & "2;"
        If BaseDeDonnees.ExecuterRequete(strRequete, strModule, True, Nothing, True, -1, Nothing) = -1 Then _
            Return False

        strRequete = "ALTER TABLE " & strTable & " DROP COLUMN " & strColonne & "2;"
        If BaseDeDonnees.ExecuterRequete(strRequete, strModule, True, Nothing, True, -1, Nothing) = -1 Then _
            Return False

        Return True

    End Function

    ''' <summary>
    ''' Returns True when a base table named strTable exists, either on the connection passed in or,
    ''' if none is passed, on the module's connection from RecupererObjConnBases. Schema
    ''' restrictions go in the order catalog, schema, name, type; an object of any other connection
    ''' type reaches End Function and returns the default False.
    ''' </summary>
    Public Function RechercherTable(ByVal strTable As String, ByVal strModule As String, Optional ByVal objConnexion As Object = Nothing) As Boolean

        Dim objConnexionMDB As OleDbConnection
        Dim objConnexionSql As SqlConnection
        Dim objConnexionActived As Object

        If IsNothing(objConnexion) Then
            objConnexionActived = BaseDeDonnees.RecupererObjConnBases(strModule, True, -1)
        Else
            objConnexionActived = objConnexion
        End If


        If objConnexionActived.GetType() Is GetType(OleDbConnection) Then

            objConnexionMDB = objConnexionActived

            ' The "TABLE" type leaves out views and system tables, so only real tables named
            ' strTable count.
            Dim dt As DataTable = objConnexionMDB.GetOleDbSchemaTable(OleDbSchemaGuid.Tables, New Object() {Nothing, Nothing, strTable, "TABLE"})
            ' A Nothing schema is shown to the user as message 8250 and treated as not found
            ' rather than thrown.
            If IsNothing(dt) Then
                ' not found
                Alerte1.AlerteAfficherMessage(8250, " " & General.Traduire("Erreur lors la récupération des schémas des tables."), "", "")
                Return False
            End If

            If dt.Rows.Count = 0 Then
                ' not found
                Return False
            Else
                ' found
                Return True
            End If

        ElseIf objConnexionActived.GetType() Is GetType(SqlConnection) Then

            objConnexionSql = objConnexionActived

            ' "BASE TABLE" is the SqlClient type for real tables, matching the "TABLE" filter of
            ' the OleDb branch.
            Dim dt As DataTable = objConnexionSql.GetSchema("Tables", New String() {Nothing, Nothing, strTable, "BASE TABLE"})

            If IsNothing(dt) Then
                ' not found
                Alerte1.AlerteAfficherMessage(8250, " " & General.Traduire("Erreur lors la récupération des schémas des tables."), "", "")
                Return False
            End If

            If dt.Rows.Count = 0 Then
                ' not found
                Return False
            Else
                ' found
                Return True
            End If
        End If

    End Function

    ''' <summary>
    ''' Always uses the module's own connection from RecupererObjConnBases, unlike RechercherTable,
    ''' which accepts one. On OleDb the column name is a schema restriction. On SqlClient every
    ''' column of strTable is fetched and compared by name ignoring case, so "elli_login" matches
    ''' ELLI_LOGIN. A Nothing or empty SqlClient schema, or any other connection type, runs no
    ''' Return and yields False.
    ''' </summary>
    Private Function RechercherColonne(ByVal strTable As String, ByVal strColonne As String, ByVal strModule As String) As Boolean

        Dim objConnectionActived As Object = BaseDeDonnees.RecupererObjConnBases(strModule, True, -1)

        If objConnectionActived.GetType Is GetType(OleDbConnection) Then
            Dim objConnection As OleDbConnection = objConnectionActived
            Dim dt As DataTable = objConnection.GetOleDbSchemaTable(OleDbSchemaGuid.Columns, New Object() {Nothing, Nothing, strTable, strColonne})

            If IsNothing(dt) Then
                ' not found
                Alerte1.AlerteAfficherMessage(8250, " " & General.Traduire("Erreur lors la récupération des schémas des tables."), "", "")
                Return False
            End If

            If dt.Rows.Count = 0 Then
                ' not found
                Return False
            Else
                ' found
                Return True
            End If
        ElseIf objConnectionActived.GetType Is GetType(SqlConnection) Then
            Dim objConnection As SqlConnection = objConnectionActived
            Dim dt As DataTable = objConnection.GetSchema("Columns", New String() {Nothing, Nothing, strTable})

            If IsNothing(dt) = False Then
                If dt.Rows.Count > 0 Then
                    'Si la colonne de la table n'est pas présente alors ont la rajoute.
                    For Each objDtrw As DataRow In dt.Rows
                        Dim strNomColonne As String = General.TransformeCStr(objDtrw.Item("COLUMN_NAME"), False, True)
                        If strNomColonne.Equals(strColonne, StringComparison.InvariantCultureIgnoreCase) Then Return True
                    Next
                    Return False
                Else
                    'Table not found
                End If
            End If
        End If

    End Function

    ''' <summary>Procedure qui récupère le numéro de version de la base de données, renvoie -1 en cas d'erreur</summary>
    Function RecupererNumVersion(ByVal strModule As String, Optional ByVal strCheminDonnees As String = Nothing, Optional ByRef objConnexion As OleDbConnection = Nothing) As Integer
        Dim strRequeteVersion As String

        ' Three branches do the same read: the module's database is listed in glstBddSql, is not
        ' listed, or there is no list. Only the listed branch calls RechercherTable without
        ' objConnexion and leaves objConnexion open; the other two close the ByRef connection,
        ' when it is not Nothing, after reading or on finding no table.
        Try

            ' The result is NUM_VERSION from the first row; AjouterTableVersion and MajNumVersion
            ' keep VERSION to that single row.
            strRequeteVersion = "SELECT NUM_VERSION FROM VERSION ;"
            If Not BaseDeDonnees.glstBddSql Is Nothing Then
                If BaseDeDonnees.glstBddSql.Contains(SQLGetDbNameFromModule(strModule)) Then
                    If RechercherTable("VERSION", strModule) Then
                        '   Table exiqte
                        Dim dt As DataTable
                        ' A Nothing result is thrown and ends in the Catch as -1. An existing but
                        ' empty table also gives -1, so a caller cannot tell a read error from a
                        ' base that still needs its first update.
                        dt = BaseDeDonnees.RecupererDonneesBase(strRequeteVersion, strModule, True, objConnexion, -1, Nothing, Nothing)

                        If dt Is Nothing Then
                            Throw New Exception("Erreur lors la récupération du numéro de version de la base '" & BaseDeDonneesToNomFichierACCDB(strModule) & "'.") ' liste_fichier.fichier n'a rien renvoyé c'est que la table n'existe pas ou est mal configurée
                        End If

                        If dt.Rows.Count = 0 Then
                            ' table vide
                            Return -1
                        Else
                            ' retourner le numéro de version
                            Return dt.Rows(0).Item("NUM_VERSION")
                        End If
                    Else            'La table VERSION n'existe pas jamais passé pas la mise à jour.
                        Return -1   'Donc, on retourne -1 pour qu'il y a mise à jour.
                    End If
                Else
                    If RechercherTable("VERSION", strModule, objConnexion) Then
                        '   Table exiqte
                        Dim dt As DataTable = BaseDeDonnees.RecupererDonneesBase(strRequeteVersion, strModule, True, objConnexion, -1, Nothing, Nothing)

                        ' Closed before the result is examined, so the connection is released
                        ' whether or not the read succeeded.
                        If Not IsNothing(objConnexion) Then
                            objConnexion.Close()
                        End If

                        If dt Is Nothing Then
                            Throw New Exception("Erreur lors la récupération du numéro de version de la base '" & BaseDeDonneesToNomFichierACCDB(strModule) & "'.") ' liste_fichier.fichier n'a rien renvoyé c'est que la table n'existe pas ou est mal configurée
                        End If

                        If dt.Rows.Count = 0 Then
                            ' table vide
                            Return -1
                        Else
                            ' retourner le numéro de version
                            Return dt.Rows(0).Item("NUM_VERSION")
                        End If
                    Else            'La table VERSION n'existe pas jamais passé pas la mise à jour.
                        If Not IsNothing(objConnexion) Then
                            objConnexion.Close()
                        End If
                        Return -1   'Donc, on retourne -1 pour qu'il y a mise à jour.
                    End If
                End If
            Else
                If RechercherTable("VERSION", strModule, objConnexion) Then
                    '   Table exiqte
                    Dim dt As DataTable = BaseDeDonnees.RecupererDonneesBase(strRequeteVersion, strModule, True, objConnexion, -1, Nothing, Nothing)

                    If Not IsNothing(objConnexion) Then
                        objConnexion.Close()
                    End If

                    If dt Is Nothing Then
                        Throw New Exception("Erreur lors la récupération du numéro de version de la base '" & BaseDeDonneesToNomFichierACCDB(strModule) & "'.") ' liste_fichier.fichier n'a rien renvoyé c'est que la table n'existe pas ou est mal configurée
                    End If

                    If dt.Rows.Count = 0 Then
                        ' table vide
                        Return -1
                    Else
                        ' retourner le numéro de version
                        Return dt.Rows(0).Item("NUM_VERSION")
                    End If
                Else            'La table VERSION n'existe pas jamais passé pas la mise à jour.
                    If Not IsNothing(objConnexion) Then
                        objConnexion.Close()
                    End If
                    Return -1   'Donc, on retourne -1 pour qu'il y a mise à jour.
                End If
            End If

        Catch exc As Exception
            ' Every exception ends here as -1, including the ones thrown above and a failed
            ' conversion of NUM_VERSION to Integer, for example a DBNull value; the function
            ' itself never throws.
            General.AddErreurSev2ToLog("RecupererNumVersion > Erreur > " & exc.Message & exc.StackTrace) 'Ajout au fichier log.
            Return -1
        End Try
    End Function

    ''' <summary>Procedure qui ajoute ou remplace la table version dans la bdd, renvoie false si un problème survient</summary>
    Private Function AjouterTableVersion(ByVal strModule As String) As Boolean
        ' Creates VERSION when RechercherTable finds none, otherwise empties it, then inserts a
        ' single 0. On success the table holds exactly one row with NUM_VERSION 0, which
        ' RecupererNumVersion then reads. Any exception becomes False.
        Try
            If Not BaseDeDonnees.glstBddSql Is Nothing Then
                If BaseDeDonnees.glstBddSql.Contains(SQLGetDbNameFromModule(strModule)) Then
                    If RechercherTable("VERSION", strModule) = False Then
                        ' In this branch the column is typed int and the CREATE result is not
                        ' tested, so only the later INSERT decides success; the other branches use
                        ' integer and stop on a failed CREATE.
                        strRequete = "CREATE TABLE VERSION (NUM_VERSION int NOT NULL);"
                        BaseDeDonnees.ExecuterRequete(strRequete, strModule, True, Nothing, True, -1, Nothing)
                    Else
                        strRequete = "DELETE * FROM VERSION;"
                        If BaseDeDonnees.ExecuterRequete(strRequete, strModule, True, Nothing, True, -1, Nothing) = -1 Then _
                            Return False
                    End If

                    strRequete = "INSERT INTO VERSION (NUM_VERSION) values (0);"
                    If BaseDeDonnees.ExecuterRequete(strRequete, strModule, True, Nothing, True, -1, Nothing) = -1 Then _
                        Return False
                Else
                    If RechercherTable("VERSION", strModule) = False Then
                        strRequete = "CREATE TABLE VERSION (NUM_VERSION integer NOT NULL);"
                        If BaseDeDonnees.ExecuterRequete(strRequete, strModule, True, Nothing, True, -1, Nothing) = -1 Then _
                            Return False
                    Else
                        strRequete = "DELETE * FROM VERSION;"
                        If BaseDeDonnees.ExecuterRequete(strRequete, strModule, True, Nothing, True, -1, Nothing) = -1 Then _
                            Return False
                    End If

                    strRequete = "INSERT INTO VERSION (NUM_VERSION) values (0);"
                    If BaseDeDonnees.ExecuterRequete(strRequete, strModule, True, Nothing, True, -1, Nothing) = -1 Then _
                        Return False
                End If
            Else
                If RechercherTable("VERSION", strModule) = False Then
                    strRequete = "CREATE TABLE VERSION (NUM_VERSION integer NOT NULL);"
                    If BaseDeDonnees.ExecuterRequete(strRequete, strModule, True, Nothing, True, -1, Nothing) = -1 Then _
                        Return False
                Else
                    strRequete = "DELETE * FROM VERSION;"
                    If BaseDeDonnees.ExecuterRequete(strRequete, strModule, True, Nothing, True, -1, Nothing) = -1 Then _
                        Return False
                End If

                strRequete = "INSERT INTO VERSION (NUM_VERSION) values (0);"
                If BaseDeDonnees.ExecuterRequete(strRequete, strModule, True, Nothing, True, -1, Nothing) = -1 Then _
                    Return False
            End If


        Catch exc As Exception
            Return False
        End Try
        Return True
    End Function

    ''' <summary>Procedure qui met à jour le numéro de version de la base de donnée, renvoie Fasle si un problème survient</summary>
    Private Function MajNumVersion(ByVal strModule As String, ByVal intNumVersion As Integer) As Boolean
        Try
            ' With no WHERE clause every row of VERSION takes intNumVersion, for example 1 after
            ' MAJ_COFACE_1. If VERSION is empty no row is written, so AjouterTableVersion must
            ' have run first.
            strRequete = "UPDATE VERSION SET NUM_VERSION = " & intNumVersion & ";"
            If BaseDeDonnees.ExecuterRequete(strRequete, strModule, True, Nothing, True, -1, Nothing) = -1 Then _
                Return False
        Catch exc As Exception
            Return False
        End Try

        Return True
    End Function

    ''' <summary>Procedure qui teste si la base comporte des données</summary>
    Private Function VerifierPresenceDonnees(ByVal strModule As String) As Boolean
        Dim objConnexion As Object
        Dim strRequete As String
        Dim dttTables As DataTable
        ' The connection type picks the schema call; the late-bound Object calls are resolved at
        ' run time. Item(2) is TABLE_NAME in both schema tables.
        objConnexion = RecupererObjConnBases(strModule, True, -1)
        If TypeOf objConnexion Is SqlConnection Then
            ' Column 2 of the SqlClient tables schema is TABLE_NAME too; "BASE TABLE" leaves out views.
            dttTables = objConnexion.GetSchema("Tables", New String() {Nothing, Nothing, Nothing, "BASE TABLE"})
        Else
            dttTables = objConnexion.GetOleDbSchemaTable(OleDbSchemaGuid.Tables, New Object() {Nothing, Nothing, Nothing, "TABLE"})
        End If

        ' A base with no tables at all is reported as an error rather than as empty; nothing here
        ' catches it, so the exception reaches the caller.
        If dttTables Is Nothing OrElse dttTables.Rows.Count = 0 Then
            Throw New Exception("Erreur lors la récupération des schémas des tables.")
        End If

        For i As Integer = 0 To dttTables.Rows.Count - 1
            ' VERSION is skipped because AjouterTableVersion always leaves a row in it. The
            ' comparison is exact and case-sensitive, so a table named "version" would still be
            ' counted.
            If dttTables.Rows(i).Item(2).ToString <> "VERSION" Then
                ' Tables are checked in schema order, and the first non-zero count returns at
                ' once: with table A empty and table B holding 3 rows, two counts run and the
                ' result is True.
                strRequete = "SELECT COUNT (*) FROM " & dttTables.Rows(i).Item(2).ToString & ";"

                Dim dttRes As DataTable = Nothing
                dttRes = RecupererDonneesBase(strRequete, strModule, True, Nothing, -1, Nothing, Nothing)

                If dttRes Is Nothing Then
                    Throw New Exception("Erreur lors la récupération des données de la table " & dttTables.Rows(i).Item(2).ToString)
                End If

                ' The count is read from the only cell of the result; DirectCast requires it to
                ' arrive boxed as an Integer.
                If DirectCast(dttRes.Rows(0).Item(0), Integer) <> 0 Then
                    Return True
                End If
            End If
        Next

        ' Reached only when every table other than VERSION has zero rows.
        Return False

    End Function

    Private Function MAJ_COFACE_1() As Boolean

        Try

            ' The COFACERATING key is held in an Integer and converted implicitly wherever the
            ' helpers expect a module string.
            Dim strNomBase As Integer = ListeBDD.COFACERATING
            If Not BaseDeDonnees.glstBddSql Is Nothing Then
                If BaseDeDonnees.glstBddSql.Contains(SQLGetDbNameFromModule(strNomBase)) Then

                    ' Each of the four varchar(255) columns of liste_operations is added only if
                    ' RechercherColonne does not find it, so rerunning the step adds just the
                    ' missing ones. In this branch a failed ALTER is not checked and the remaining
                    ' columns are still tried; the other two branches return False at the first
                    ' -1.
                    If RechercherColonne("liste_operations", "ELLI_LOGIN", strNomBase) = False Then
                        Dim strRequeteDonnees As String = "ALTER TABLE liste_operations ADD ELLI_LOGIN varchar(255)"
                        BaseDeDonnees.ExecuterRequete(strRequeteDonnees, strNomBase, True, Nothing, True, -1, Nothing)
                    End If

                    If RechercherColonne("liste_operations", "ELLI_MDP", strNomBase) = False Then
                        Dim strRequeteDonnees As String = "ALTER TABLE liste_operations ADD ELLI_MDP varchar(255)"
                        BaseDeDonnees.ExecuterRequete(strRequeteDonnees, strNomBase, True, Nothing, True, -1, Nothing)
                    End If

                    If RechercherColonne("liste_operations", "ELLI_NumContrat", strNomBase) = False Then
                        Dim strRequeteDonnees As String = "ALTER TABLE liste_operations ADD ELLI_NumContrat varchar(255)"
                        BaseDeDonnees.ExecuterRequete(strRequeteDonnees, strNomBase, True, Nothing, True, -1, Nothing)
                    End If

                    If RechercherColonne("liste_operations", "ELLI_NumClient", strNomBase) = False Then
                        Dim strRequeteDonnees As String = "ALTER TABLE liste_operations ADD ELLI_NumClient varchar(255)"
                        BaseDeDonnees.ExecuterRequete(strRequeteDonnees, strNomBase, True, Nothing, True, -1, Nothing)
                    End If
                Else
                    If RechercherColonne("liste_operations", "ELLI_LOGIN", strNomBase) = False Then
                        Dim strRequeteDonnees As String = "ALTER TABLE liste_operations ADD ELLI_LOGIN varchar(255)"
                        If BaseDeDonnees.ExecuterRequete(strRequeteDonnees, strNomBase, True, Nothing, True, -1, Nothing) = -1 Then Return False
                    End If

                    If RechercherColonne("liste_operations", "ELLI_MDP", strNomBase) = False Then
                        Dim strRequeteDonnees As String = "ALTER TABLE liste_operations ADD ELLI_MDP varchar(255)"
                        If BaseDeDonnees.ExecuterRequete(strRequeteDonnees, strNomBase, True, Nothing, True, -1, Nothing) = -1 Then Return False
                    End If

                    If RechercherColonne("liste_operations", "ELLI_NumContrat", strNomBase) = False Then
                        Dim strRequeteDonnees As String = "ALTER TABLE liste_operations ADD ELLI_NumContrat varchar(255)"
                        If BaseDeDonnees.ExecuterRequete(strRequeteDonnees, strNomBase, True, Nothing, True, -1, Nothing) = -1 Then Return False
                    End If

                    If RechercherColonne("liste_operations", "ELLI_NumClient", strNomBase) = False Then
                        Dim strRequeteDonnees As String = "ALTER TABLE liste_operations ADD ELLI_NumClient varchar(255)"
                        If BaseDeDonnees.ExecuterRequete(strRequeteDonnees, strNomBase, True, Nothing, True, -1, Nothing) = -1 Then Return False
                    End If
                End If
            Else
                If RechercherColonne("liste_operations", "ELLI_LOGIN", strNomBase) = False Then
                    Dim strRequeteDonnees As String = "ALTER TABLE liste_operations ADD ELLI_LOGIN varchar(255)"
                    If BaseDeDonnees.ExecuterRequete(strRequeteDonnees, strNomBase, True, Nothing, True, -1, Nothing) = -1 Then Return False
                End If

                If RechercherColonne("liste_operations", "ELLI_MDP", strNomBase) = False Then
                    Dim strRequeteDonnees As String = "ALTER TABLE liste_operations ADD ELLI_MDP varchar(255)"
                    If BaseDeDonnees.ExecuterRequete(strRequeteDonnees, strNomBase, True, Nothing, True, -1, Nothing) = -1 Then Return False
                End If

                If RechercherColonne("liste_operations", "ELLI_NumContrat", strNomBase) = False Then
                    Dim strRequeteDonnees As String = "ALTER TABLE liste_operations ADD ELLI_NumContrat varchar(255)"
                    If BaseDeDonnees.ExecuterRequete(strRequeteDonnees, strNomBase, True, Nothing, True, -1, Nothing) = -1 Then Return False
                End If

                If RechercherColonne("liste_operations", "ELLI_NumClient", strNomBase) = False Then
                    Dim strRequeteDonnees As String = "ALTER TABLE liste_operations ADD ELLI_NumClient varchar(255)"
                    If BaseDeDonnees.ExecuterRequete(strRequeteDonnees, strNomBase, True, Nothing, True, -1, Nothing) = -1 Then Return False
                End If
            End If
            '  numéro de la dernière version majeure
            MajNumVersion(strNomBase, 1)

        Catch ex As Exception
            ' Only an exception gives False; the result of MajNumVersion above is not used, so the
            ' step returns True once the columns have been handled.
            Return False
        End Try

        Return True
    End Function

    Private Function MAJ_CONN_1() As Boolean

        Try

            ' Same Integer-held key, converted implicitly to the module string the helpers take.
            Dim strNomBase As Integer = ListeBDD.CONNEXION

            If Not BaseDeDonnees.glstBddSql Is Nothing Then
                If BaseDeDonnees.glstBddSql.Contains(SQLGetDbNameFromModule(strNomBase)) Then
                    ' HEURE_VEROUILLAGE defaults to the current time for rows inserted without a
                    ' value: CURRENT_TIMESTAMP in this branch, NOW() in the other two. Here the
                    ' ALTER result is not checked, while the other branches return False on -1.
                    If RechercherColonne("connexion", "HEURE_VEROUILLAGE", strNomBase) = False Then
                        strRequete = "ALTER TABLE connexion ADD COLUMN HEURE_VEROUILLAGE datetime DEFAULT CURRENT_TIMESTAMP ; "
                        BaseDeDonnees.ExecuterRequete(strRequete, strNomBase, True, Nothing, True, -1, Nothing)
                    End If
                Else
                    If RechercherColonne("connexion", "HEURE_VEROUILLAGE", strNomBase) = False Then
                        strRequete = "ALTER TABLE connexion ADD COLUMN HEURE_VEROUILLAGE datetime DEFAULT NOW() ; "
                        If BaseDeDonnees.ExecuterRequete(strRequete, strNomBase, True, Nothing, True, -1, Nothing) = -1 Then Return False
                    End If
                End If
            Else
                If RechercherColonne("connexion", "HEURE_VEROUILLAGE", strNomBase) = False Then
                    strRequete = "ALTER TABLE connexion ADD COLUMN HEURE_VEROUILLAGE datetime DEFAULT NOW() ; "
                    If BaseDeDonnees.ExecuterRequete(strRequete, strNomBase, True, Nothing, True, -1, Nothing) = -1 Then Return False
                End If
            End If

            '  numéro de la dernière version majeure
            MajNumVersion(strNomBase, 1)

        Catch ex As Exception
            ' As in MAJ_COFACE_1, only an exception gives False; the MajNumVersion result above
            ' does not change the True returned below.
            Return False
        End Try

        Return True
    End Function

#End Region

#End Region
End Module

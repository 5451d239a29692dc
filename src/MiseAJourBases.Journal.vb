''' <summary>
''' Schema upgrades for the LOG and ZALVINIA bases. Each step adds one missing column or table in SQL
''' Server or Access syntax, then records the new version number.
''' </summary>
Public Module MiseAJourBases

    ''' <summary>
    ''' NUM_VERSION_SEPA_DD is the version written by MAJ_LOGW_9 and NUM_VERSION_LOGW the one
    ''' written by MAJ_LOGW_10. Each LOG step n records version n+1, so these two must stay 10 and
    ''' 11, right after the literal 9 written by MAJ_LOGW_8.
    ''' </summary>
    Public Const NUM_VERSION_SEPA_DD As Integer = 10
    ''' <summary>
    ''' This is the highest LOG version written in this module, and only the last step, MAJ_LOGW_10,
    ''' records it.
    ''' </summary>
    Public Const NUM_VERSION_LOGW As Integer = 11

#Region "Variables globales"
    ''' <summary>
    ''' Most ALTER steps fill this query text just before ExecuterRequete, so it keeps the last
    ''' statement between calls. The CREATE TABLE steps declare a local of the same name, which
    ''' leaves this field untouched.
    ''' </summary>
    Private strRequete As String
#End Region

#Region "Mises à jour de la base LOG"

#Region "Création colonne 'PRIORITAIRE'"
    ''' <summary>
    ''' Adds the PRIORITAIRE flag to Log, sets it on every existing row, then records LOG version 6.
    ''' The column check comes before both statements, so a rerun finds the column and goes straight
    ''' to the version update.
    ''' </summary>
    Private Function MAJ_LOGW_5() As Boolean
        Try
            Dim intBase As Integer = BaseDeDonnees.ListeBDD.LOG
            ' SQL Server syntax is used only when the SQL database list exists and holds the name
            ' derived from the LOG base. Any other case, a Nothing list included, falls to the
            ' Access statements below.
            If Not glstBddSql Is Nothing AndAlso glstBddSql.Contains(BaseDeDonnees.SQLGetDbNameFromModule(intBase)) Then
                If Not RechercherColonne("Log", "PRIORITAIRE", BaseDeDonnees.ListeBDD.LOG) Then
                    strRequete = "ALTER TABLE Log ADD COLUMN PRIORITAIRE bit ; "
                    ' In this branch the return value is not examined. Only an exception stops the
                    ' step before the UPDATE and the version update.
                    BaseDeDonnees.ExecuterRequete(strRequete, BaseDeDonnees.ListeBDD.LOG, True, Nothing, True, -1, Nothing)
                    ' Concatenation turns True into the text "True", so the statement sent is
                    ' "UPDATE Log SET PRIORITAIRE = True" with no WHERE clause, which sets the
                    ' flag on all existing rows.
                    BaseDeDonnees.ExecuterRequete("UPDATE Log SET PRIORITAIRE = " & True, BaseDeDonnees.ListeBDD.LOG, True, Nothing, True, -1, Nothing)
                End If
            Else
                If Not RechercherColonne("Log", "PRIORITAIRE", BaseDeDonnees.ListeBDD.LOG) Then
                    ' Access takes YesNo here where the SQL Server branch uses bit.
                    strRequete = "ALTER TABLE Log ADD COLUMN PRIORITAIRE YesNo ; "
                    ' A -1 from ExecuterRequete counts as failure. The step returns False before
                    ' the UPDATE and before MajNumVersion, so the stored version is left unchanged
                    ' and the step can run again.
                    If BaseDeDonnees.ExecuterRequete(strRequete, BaseDeDonnees.ListeBDD.LOG, True, Nothing, True, -1, Nothing) = -1 Then
                        Return False
                    End If
                    BaseDeDonnees.ExecuterRequete("UPDATE Log SET PRIORITAIRE = " & True, BaseDeDonnees.ListeBDD.LOG, True, Nothing, True, -1, Nothing)
                End If
            End If

            ' This is reached both when the column was just added and when it already existed.
            ' Rerunning the step therefore only writes version 6 again.
            MajNumVersion(BaseDeDonnees.ListeBDD.LOG, 6)

        Catch ex As Exception
            ' Any exception, including one from MajNumVersion, gives False. The column may already
            ' have been added, and the RechercherColonne check absorbs that on the next run.
            Return False
        End Try
        Return True
    End Function
#End Region

#Region "Création de la colonne 'HASH_RAPIDE_PJ' dans 'PIECE_JOINTE' - Log"
    ''' <summary>
    ''' Adds a 255-character HASH_RAPIDE_PJ column to PIECE_JOINTE and records version 7. Both
    ''' branches send identical text and differ only in whether a -1 result aborts the step.
    ''' </summary>
    Private Function MAJ_LOGW_6() As Boolean
        Try
            Dim intBase As Integer = BaseDeDonnees.ListeBDD.LOG
            If Not glstBddSql Is Nothing AndAlso glstBddSql.Contains(BaseDeDonnees.SQLGetDbNameFromModule(intBase)) Then
                If Not RechercherColonne("PIECE_JOINTE", "HASH_RAPIDE_PJ", BaseDeDonnees.ListeBDD.LOG) Then
                    strRequete = "ALTER TABLE PIECE_JOINTE ADD COLUMN HASH_RAPIDE_PJ varchar(255) ; "
                    ' As in MAJ_LOGW_5, the SQL Server branch ignores the result and goes on to
                    ' record version 7.
                    BaseDeDonnees.ExecuterRequete(strRequete, BaseDeDonnees.ListeBDD.LOG, True, Nothing, True, -1, Nothing)
                End If
            Else
                If Not RechercherColonne("PIECE_JOINTE", "HASH_RAPIDE_PJ", BaseDeDonnees.ListeBDD.LOG) Then
                    strRequete = "ALTER TABLE PIECE_JOINTE ADD COLUMN HASH_RAPIDE_PJ varchar(255) ; "
                    If BaseDeDonnees.ExecuterRequete(strRequete, BaseDeDonnees.ListeBDD.LOG, True, Nothing, True, -1, Nothing) = -1 Then
                        Return False
                    End If
                End If
            End If

            MajNumVersion(BaseDeDonnees.ListeBDD.LOG, 7)

        Catch ex As Exception
            Return False
        End Try
        Return True
    End Function
#End Region

#Region "Création de la colonne 'REFERENCE' dans 'Contenu_Fichier' (ALL) - Log"
    ''' <summary>
    ''' Adds REFERENCE to Contenu_Fichier and records version 8, with the same check-then-alter
    ''' pattern as MAJ_LOGW_6.
    ''' </summary>
    Private Function MAJ_LOGW_7() As Boolean
        Try
            Dim intBase As Integer = BaseDeDonnees.ListeBDD.LOG
            If Not glstBddSql Is Nothing AndAlso glstBddSql.Contains(BaseDeDonnees.SQLGetDbNameFromModule(intBase)) Then
                If Not RechercherColonne("Contenu_Fichier", "REFERENCE", BaseDeDonnees.ListeBDD.LOG) Then
                    strRequete = "ALTER TABLE Contenu_Fichier ADD COLUMN REFERENCE varchar(255) ; "
                    BaseDeDonnees.ExecuterRequete(strRequete, BaseDeDonnees.ListeBDD.LOG, True, Nothing, True, -1, Nothing)
                End If
            Else
                If Not RechercherColonne("Contenu_Fichier", "REFERENCE", BaseDeDonnees.ListeBDD.LOG) Then
                    strRequete = "ALTER TABLE Contenu_Fichier ADD COLUMN REFERENCE varchar(255) ; "
                    If BaseDeDonnees.ExecuterRequete(strRequete, BaseDeDonnees.ListeBDD.LOG, True, Nothing, True, -1, Nothing) = -1 Then
                        Return False
                    End If
                End If
            End If

            MajNumVersion(BaseDeDonnees.ListeBDD.LOG, 8)

        Catch ex As Exception
            Return False
        End Try
        Return True
    End Function
#End Region

#Region "Création de la table 'SUIVI_FLUX' - Log"
    ''' <summary>
    ''' Creates SUIVI_FLUX only when RechercherTable does not find it, then records version 9. An
    ''' existing SUIVI_FLUX is left as it is, and its TYPE_FLUX column is added by MAJ_LOGW_9
    ''' instead.
    ''' </summary>
    Private Function MAJ_LOGW_8() As Boolean
        Try
            'SUIVI_FLUX

            Dim intBase As Integer = BaseDeDonnees.ListeBDD.LOG
            If Not glstBddSql Is Nothing AndAlso glstBddSql.Contains(BaseDeDonnees.SQLGetDbNameFromModule(intBase)) Then
                If Not RechercherTable("SUIVI_FLUX", BaseDeDonnees.ListeBDD.LOG, Nothing) Then
                    ' This local shadows the module-level strRequete for the rest of this block.
                    Dim strRequete As String
                    ' SQL Server definition: an IDENTITY(1,1) key numbered from 1 in steps of 1,
                    ' text for SIGNATURE and int for MODE_ENVOI.
                    strRequete = "CREATE TABLE SUIVI_FLUX " & _
                                 " ( ID int IDENTITY(1,1) NOT NULL PRIMARY KEY , " & _
                                 " HASH_FICHIER varchar(255), " & _
                                 " HASH_RAPIDE varchar(255), " & _
                                 " NOM_FICHIER varchar(255)," & _
                                 " VALIDEUR varchar(255), " & _
                                 " DATE_VALIDATION datetime, " & _
                                 " SIGNATURE text, " & _
                                 " ENVOYEUR varchar(255), " & _
                                 " DATE_ENVOI datetime, " & _
                                 " MODE_ENVOI int, " & _
                                 " ORDER_ID varchar(255), " & _
                                 " HOST_ID varchar(255), " & _
                                 " FILE_FORMAT varchar(255))"
                    ' Unlike the ALTER steps, this SQL Server branch also checks for -1, so a
                    ' failed CREATE returns before version 9 is recorded.
                    If BaseDeDonnees.ExecuterRequete(strRequete, BaseDeDonnees.ListeBDD.LOG, True, Nothing, True, -1, Nothing) = -1 Then
                        Return False
                    End If
                End If
            Else
                If Not RechercherTable("SUIVI_FLUX", BaseDeDonnees.ListeBDD.LOG, Nothing) Then
                    Dim strRequete As String
                    ' Access equivalents: an autoincrement key, memo for SIGNATURE and integer for
                    ' MODE_ENVOI. The other columns match the SQL Server definition.
                    strRequete = "CREATE TABLE SUIVI_FLUX " & _
                                 " ( ID autoincrement PRIMARY KEY , " & _
                                 " HASH_FICHIER varchar(255), " & _
                                 " HASH_RAPIDE varchar(255), " & _
                                 " NOM_FICHIER varchar(255)," & _
                                 " VALIDEUR varchar(255), " & _
                                 " DATE_VALIDATION datetime, " & _
                                 " SIGNATURE memo, " & _
                                 " ENVOYEUR varchar(255), " & _
                                 " DATE_ENVOI datetime, " & _
                                 " MODE_ENVOI integer, " & _
                                 " ORDER_ID varchar(255), " & _
                                 " HOST_ID varchar(255), " & _
                                 " FILE_FORMAT varchar(255))"
                    If BaseDeDonnees.ExecuterRequete(strRequete, BaseDeDonnees.ListeBDD.LOG, True, Nothing, True, -1, Nothing) = -1 Then
                        Return False
                    End If
                End If
            End If

            MajNumVersion(BaseDeDonnees.ListeBDD.LOG, 9)

        Catch ex As Exception
            Return False
        End Try
        Return True
    End Function
#End Region

#Region "Création de colonne TYPE_FLUX (Suivi des flux) dans SUIVI_FLUX (Toutes) - Log"
    ''' <summary>
    ''' Only the column is looked up, so this step relies on SUIVI_FLUX having been created by
    ''' MAJ_LOGW_8. It records version 10 through NUM_VERSION_SEPA_DD.
    ''' </summary>
    Private Function MAJ_LOGW_9() As Boolean
        Try
            Dim intBase As Integer = BaseDeDonnees.ListeBDD.LOG
            If Not glstBddSql Is Nothing AndAlso glstBddSql.Contains(BaseDeDonnees.SQLGetDbNameFromModule(intBase)) Then
                If Not RechercherColonne("SUIVI_FLUX", "TYPE_FLUX", BaseDeDonnees.ListeBDD.LOG) Then
                    strRequete = "ALTER TABLE SUIVI_FLUX ADD COLUMN TYPE_FLUX varchar(255) ;"
                    ' The result goes unexamined here, as in the other SQL Server ALTER branches.
                    BaseDeDonnees.ExecuterRequete(strRequete, BaseDeDonnees.ListeBDD.LOG, True, Nothing, True, -1, Nothing)
                End If
            Else
                If Not RechercherColonne("SUIVI_FLUX", "TYPE_FLUX", BaseDeDonnees.ListeBDD.LOG) Then
                    strRequete = "ALTER TABLE SUIVI_FLUX ADD COLUMN TYPE_FLUX varchar(255) ;"
                    If BaseDeDonnees.ExecuterRequete(strRequete, BaseDeDonnees.ListeBDD.LOG, True, Nothing, True, -1, Nothing) = -1 Then
                        Return False
                    End If
                End If
            End If

            MajNumVersion(BaseDeDonnees.ListeBDD.LOG, NUM_VERSION_SEPA_DD)

        Catch ex As Exception
            Return False
        End Try
        Return True
    End Function
#End Region

#Region "Création de la table 'FICHIER_INTEGRE' - Log"
    ''' <summary>
    ''' Creates FICHIER_INTEGRE with the same hash and file name columns as SUIVI_FLUX plus
    ''' DATE_INTEGRATION and PROFIL_INTEGRATEUR, then records NUM_VERSION_LOGW, which is 11.
    ''' </summary>
    Private Function MAJ_LOGW_10() As Boolean
        Try
            Dim intBase As Integer = BaseDeDonnees.ListeBDD.LOG
            If Not glstBddSql Is Nothing AndAlso glstBddSql.Contains(BaseDeDonnees.SQLGetDbNameFromModule(intBase)) Then
                If Not RechercherTable("FICHIER_INTEGRE", BaseDeDonnees.ListeBDD.LOG, Nothing) Then
                    Dim strRequete As String
                    strRequete = "CREATE TABLE FICHIER_INTEGRE " & _
                                 " ( ID int IDENTITY(1,1) NOT NULL PRIMARY KEY , " & _
                                 " HASH_FICHIER varchar(255), " & _
                                 " HASH_RAPIDE varchar(255), " & _
                                 " NOM_FICHIER varchar(255)," & _
                                 " DATE_INTEGRATION datetime, " & _
                                 " PROFIL_INTEGRATEUR varchar(255))"
                    ' A -1 here returns False and leaves the LOG version at whatever the previous
                    ' steps recorded.
                    If BaseDeDonnees.ExecuterRequete(strRequete, BaseDeDonnees.ListeBDD.LOG, True, Nothing, True, -1, Nothing) = -1 Then
                        Return False
                    End If
                End If
            Else
                If Not RechercherTable("FICHIER_INTEGRE", BaseDeDonnees.ListeBDD.LOG, Nothing) Then
                    Dim strRequete As String
                    strRequete = "CREATE TABLE FICHIER_INTEGRE " & _
                                 " ( ID autoincrement PRIMARY KEY , " & _
                                 " HASH_FICHIER varchar(255), " & _
                                 " HASH_RAPIDE varchar(255), " & _
                                 " NOM_FICHIER varchar(255)," & _
                                 " DATE_INTEGRATION datetime, " & _
                                 " PROFIL_INTEGRATEUR varchar(255))"
                    ' Same check as the SQL Server branch: on -1, NUM_VERSION_LOGW is not written.
                    If BaseDeDonnees.ExecuterRequete(strRequete, BaseDeDonnees.ListeBDD.LOG, True, Nothing, True, -1, Nothing) = -1 Then
                        Return False
                    End If
                End If
            End If

            MajNumVersion(BaseDeDonnees.ListeBDD.LOG, NUM_VERSION_LOGW)

        Catch ex As Exception
            Return False
        End Try
        Return True
    End Function
#End Region

#End Region

#Region "Mises à jour de la base ZALVINIA"

#Region "Création de colonne 'DATE_INVALIDE' dans SMARTPHONES - ZALVINIA"
    ''' <summary>
    ''' ZALVINIA numbering starts here, and this step records version 1.
    ''' </summary>
    Private Function MAJ_ZALVINIA_1() As Boolean
        ' Unlike the LOG steps, the base comes from the ZALVINIA module entry, not ListeBDD.LOG,
        ' and DATE_INVALIDE is TEXT(255) in both branches.
        Try
            ' Both the database name lookup and the column check use the ZALVINIA module's base.
            Dim intBase As Integer = AccesModules.ListeModule.ModuleZALVINIA.BDD
            If Not glstBddSql Is Nothing AndAlso glstBddSql.Contains(BaseDeDonnees.SQLGetDbNameFromModule(intBase)) Then
                If Not RechercherColonne("SMARTPHONES", "DATE_INVALIDE", AccesModules.ListeModule.ModuleZALVINIA.BDD) Then
                    strRequete = "ALTER TABLE SMARTPHONES ADD COLUMN DATE_INVALIDE TEXT(255) ; "
                    ' The SQL Server branch does not examine this result, so version 1 is recorded
                    ' even when the ALTER returns -1.
                    BaseDeDonnees.ExecuterRequete(strRequete, AccesModules.ListeModule.ModuleZALVINIA.BDD, True, Nothing, True, -1, Nothing)
                End If
            Else
                If Not RechercherColonne("SMARTPHONES", "DATE_INVALIDE", AccesModules.ListeModule.ModuleZALVINIA.BDD) Then
                    strRequete = "ALTER TABLE SMARTPHONES ADD COLUMN DATE_INVALIDE TEXT(255) ; "
                    ' A -1 result returns False before any ZALVINIA version is written.
                    If BaseDeDonnees.ExecuterRequete(strRequete, AccesModules.ListeModule.ModuleZALVINIA.BDD, True, Nothing, True, -1, Nothing) = -1 Then
                        Return False
                    End If
                End If
            End If

            ' MajNumVersion receives the ZALVINIA base here, so this version 1 is written against
            ' that base and not against LOG.
            MajNumVersion(AccesModules.ListeModule.ModuleZALVINIA.BDD, 1)

        Catch ex As Exception
            ' Any exception, including one raised while recording the version, makes the step
            ' report failure.
            Return False
        End Try
        Return True
    End Function
#End Region

#End Region

End Module

' Brings the connection base and the transmission module base up to numbered schema versions by
' creating tables and columns that are missing. Each function picks a module's base, checks
' whether that base's name is in glstBddSql and then uses one of two SQL dialects: IDENTITY,
' CLUSTERED and bracketed constraint names in one, autoincrement, memo, double and NOW() in the
' other. Every step first asks RechercherTable or RechercherColonne whether the object exists, so
' running a function again only creates what is still missing. MajNumVersion is called last, and
' only when no step returned early and nothing threw. The ETEW functions write each statement into
' strRequete, which is not declared inside them.
Imports Proxyv2.Utils

Imports System.Data.SqlClient

Partial Public Module MiseAJourBases

#Region " Functions privées d'initialisation de la base "


#Region " Mise à jour MEG "


#Region " Mise à jour Connexions "

    ''' <summary>
    ''' Takes the connection base to version 2 by adding the ALIVE table; returns False on a failed
    ''' statement in the second dialect or on any exception, True otherwise.
    ''' </summary>
    Private Function MAJ_CONN_2() As Boolean
        Try

            ' Both branches below and MajNumVersion work on this same module id.
            Dim modeId As Integer = ListeBDD.CONNEXION
            ' AndAlso stops Contains from being called on a Nothing list, so a Nothing glstBddSql
            ' sends the base down the Else branch with the second dialect.
            If glstBddSql IsNot Nothing AndAlso glstBddSql.Contains(SQLGetDbNameFromModule(modeId)) Then

                ' The existence check lets this function run again on a base that already has
                ' ALIVE without raising a duplicate-table error.
                If Not RechercherTable("ALIVE", modeId, Nothing) Then
                    ' ID_UTILISATEUR is the primary key, so ALIVE holds at most one row per user
                    ' id; HEURE_POINTAGE is filled with the server's current time when an insert
                    ' leaves it out.
                    Dim strRequete As String = "CREATE TABLE " & "ALIVE" & _
                                 "  ( " & _
                                 "ID_UTILISATEUR varchar(255) PRIMARY KEY , " & _
                                 " HEURE_POINTAGE datetime DEFAULT CURRENT_TIMESTAMP , " & _
                                 "PROFIL_SE varchar(255))"

                    ' In this branch the return value is not checked, so a failed CREATE still
                    ' goes on to MajNumVersion.
                    ExecuterRequete(strRequete, modeId, True, Nothing, True, -1, Nothing)
                End If

            Else
                ' Same table as above, written for the second dialect, where the default time
                ' comes from NOW() instead of CURRENT_TIMESTAMP.
                If Not RechercherTable("ALIVE", modeId, Nothing) Then
                    Dim strRequete As String = "CREATE TABLE " & "ALIVE" & _
                                 "  ( " & _
                                 "ID_UTILISATEUR varchar(255) PRIMARY KEY , " & _
                                 " HEURE_POINTAGE datetime DEFAULT NOW() , " & _
                                 "PROFIL_SE varchar(255))"

                    ' A -1 from ExecuterRequete is treated as failure here: returning False skips
                    ' MajNumVersion, so the version stays below 2 and the next run tries again.
                    If ExecuterRequete(strRequete, modeId, True, Nothing, True, -1, Nothing) = -1 Then
                        Return False
                    End If
                End If
            End If

            ' Reached only after the table exists or its creation was not reported as -1; passes 2
            ' as the version for the connection module.
            MajNumVersion(modeId, 2)

        Catch ex As Exception
            ' Any exception, including one from MajNumVersion itself, turns into False with the
            ' version left as it was.
            Return False
        End Try
        Return True
    End Function

#End Region

#Region " Mise à Jour EBICS "

    ''' <summary>
    ''' Takes the transmission module base to version 1 by adding three nullable certificate
    ''' configuration columns to SERV_EBICS_PROFIL, assuming that table already exists.
    ''' </summary>
    Private Function MAJ_ETEW_1() As Boolean
        Try
            Dim modeId As Integer = AccesModules.ListeModule.ModuleTransmission.BDD
            If glstBddSql IsNot Nothing AndAlso glstBddSql.Contains(SQLGetDbNameFromModule(modeId)) Then

                ' Each column is checked and added on its own, so a base that already has some of
                ' the three gets only the missing ones.
                If Not RechercherColonne("SERV_EBICS_PROFIL", "CERT_AUTH_CONFIG_NEW", modeId) Then
                    ' strRequete is reused by every step; each assignment replaces the previous
                    ' statement before it is run.
                    strRequete = "ALTER TABLE " & "SERV_EBICS_PROFIL" & " ADD COLUMN " & "CERT_AUTH_CONFIG_NEW" & " text" & " NULL ; "
                    ' The result is ignored in this branch, so a failed ALTER does not stop the
                    ' next column or the version update.
                    ExecuterRequete(strRequete, modeId, True, Nothing, True, -1, Nothing)
                End If

                If Not RechercherColonne("SERV_EBICS_PROFIL", "CERT_ENCR_CONFIG_NEW", modeId) Then
                    strRequete = "ALTER TABLE " & "SERV_EBICS_PROFIL" & " ADD COLUMN " & "CERT_ENCR_CONFIG_NEW" & " text" & " NULL ; "
                    ExecuterRequete(strRequete, modeId, True, Nothing, True, -1, Nothing)
                End If

                If Not RechercherColonne("SERV_EBICS_PROFIL", "CERT_SIGN_CONFIG_NEW", modeId) Then
                    strRequete = "ALTER TABLE " & "SERV_EBICS_PROFIL" & " ADD COLUMN " & "CERT_SIGN_CONFIG_NEW" & " text" & " NULL ; "
                    ExecuterRequete(strRequete, modeId, True, Nothing, True, -1, Nothing)
                End If
            Else
                ' The second dialect uses memo where the first uses text for the same columns.
                If Not RechercherColonne("SERV_EBICS_PROFIL", "CERT_AUTH_CONFIG_NEW", modeId) Then
                    strRequete = "ALTER TABLE " & "SERV_EBICS_PROFIL" & " ADD COLUMN " & "CERT_AUTH_CONFIG_NEW" & " memo" & " NULL ; "
                    ' Example: if CERT_AUTH_CONFIG_NEW already exists and adding
                    ' CERT_ENCR_CONFIG_NEW returns -1, the function returns False without touching
                    ' CERT_SIGN_CONFIG_NEW or the version; the next run skips AUTH and retries
                    ' ENCR.
                    If ExecuterRequete(strRequete, modeId, True, Nothing, True, -1, Nothing) = -1 Then
                        Return False
                    End If
                End If

                If Not RechercherColonne("SERV_EBICS_PROFIL", "CERT_ENCR_CONFIG_NEW", modeId) Then
                    strRequete = "ALTER TABLE " & "SERV_EBICS_PROFIL" & " ADD COLUMN " & "CERT_ENCR_CONFIG_NEW" & " memo" & " NULL ; "
                    If ExecuterRequete(strRequete, modeId, True, Nothing, True, -1, Nothing) = -1 Then
                        Return False
                    End If
                End If

                If Not RechercherColonne("SERV_EBICS_PROFIL", "CERT_SIGN_CONFIG_NEW", modeId) Then
                    strRequete = "ALTER TABLE " & "SERV_EBICS_PROFIL" & " ADD COLUMN " & "CERT_SIGN_CONFIG_NEW" & " memo" & " NULL ; "
                    If ExecuterRequete(strRequete, modeId, True, Nothing, True, -1, Nothing) = -1 Then
                        Return False
                    End If
                End If

            End If
            ' Version 1 is passed for the transmission module only after all three columns were
            ' handled without a -1 in the second dialect.
            MajNumVersion(modeId, 1)
        Catch ex As Exception
            ' An exception from a column check or an ALTER lands here, and the version number is
            ' not passed on.
            Return False
        End Try
        Return True
    End Function

#End Region

#Region " Mise à jour eBextTraiment "

    ''' <summary>
    ''' Takes the transmission module base to version 2 by creating PARAPHEUR with one seed row and
    ''' the SIGN_ tables used for signatures. Each table is created only if absent, and each branch
    ''' follows its own order of steps.
    ''' </summary>
    Private Function MAJ_ETEW_2() As Boolean
        Try
            Dim modeId As Integer = AccesModules.ListeModule.ModuleTransmission.BDD
            If glstBddSql IsNot Nothing AndAlso glstBddSql.Contains(SQLGetDbNameFromModule(modeId)) Then


                ' PARAPHEUR is seeded only right after it is created, so a base that already has
                ' the table never gets a second row.
                If Not RechercherTable("PARAPHEUR", modeId, Nothing) Then

                    ' ACTIF is the primary key, so the table can hold only one row per ACTIF
                    ' value.
                    strRequete = "CREATE TABLE PARAPHEUR ( " & _
                                 "ACTIF int,  " & _
                                 "ENVOI_MODE_T int,   " & _
                                 "CONSTRAINT [PARAPHEUR$prim1] PRIMARY KEY CLUSTERED (" & vbTab & "[ACTIF] ASC))"

                    ' The CREATE result is not checked; if it failed, the INSERT below is the
                    ' statement whose -1 makes the function return False.
                    ExecuterRequete(strRequete, modeId, True, Nothing, True, -1, Nothing)
                    ' Seeds the single row with ACTIF 0 and ENVOI_MODE_T 0, so readers of
                    ' PARAPHEUR find one row from the start.
                    strRequete = "INSERT INTO PARAPHEUR ( ACTIF, ENVOI_MODE_T) " & _
                                 " VALUES ( 0, 0  )"
                    ' This is the only check on a result in this branch; every later CREATE here
                    ' is run without looking at its return value.
                    If ExecuterRequete(strRequete, modeId, True, Nothing, True, -1, Nothing) = -1 Then
                        Return False
                    End If

                End If


                ' IDENTITY(1,1) numbers ID_SERVICE from 1 upward, and the key combines it with
                ' PROFIL_SE.
                If Not RechercherTable("SIGN_COLLEGE", modeId, Nothing) Then
                    strRequete = "CREATE TABLE SIGN_COLLEGE  ( " & _
                                "ID_SERVICE int IDENTITY(1,1) NOT NULL , " & _
                                " PROFIL_SE varchar(255),  " & _
                                "GROUPE varchar(255), " & _
                                "CONSTRAINT [SIGN_COLLEGE$cle_SIGN_COLLEGE] PRIMARY KEY CLUSTERED ([ID_SERVICE] ASC,[PROFIL_SE] ASC))"
                    ExecuterRequete(strRequete, modeId, True, Nothing, True, -1, Nothing)
                End If


                ' SIGN_PANIER has the same key shape as SIGN_COLLEGE but no GROUPE column.
                If Not RechercherTable("SIGN_PANIER", modeId, Nothing) Then
                    strRequete = "CREATE TABLE SIGN_PANIER  ( " & _
                                 "ID_SERVICE int IDENTITY(1,1) NOT NULL , " & _
                                 " PROFIL_SE varchar(255), " & _
                                 " CONSTRAINT [SIGN_PANIER$cle_SIGN_PANIER] PRIMARY KEY CLUSTERED ([ID_SERVICE] ASC,[PROFIL_SE] ASC) )"
                    ExecuterRequete(strRequete, modeId, True, Nothing, True, -1, Nothing)
                End If

                ' The key spans ID_SERVICE and both profile columns, so one row stands for a pair
                ' of profiles under one service id.
                If Not RechercherTable("SIGN_P2P", modeId, Nothing) Then
                    strRequete = "CREATE TABLE SIGN_P2P  ( " & _
                                 "ID_SERVICE int IDENTITY(1,1) NOT NULL , " & _
                                 " PROFIL_SE_1 varchar(255), " & _
                                 " PROFIL_SE_2 varchar(255), " & _
                                 " CONSTRAINT [SIGN_P2P$cle_SIGN_PANIER] PRIMARY KEY CLUSTERED (" & vbTab & "[ID_SERVICE] ASC,[PROFIL_SE_1] ASC,[PROFIL_SE_2] ASC) )"

                    ExecuterRequete(strRequete, modeId, True, Nothing, True, -1, Nothing)
                End If

                ' One row per PROFIL_SE, carrying three integer rights columns, a mail address and
                ' two float amount thresholds.
                If Not RechercherTable("SIGN_PROFIL", modeId, Nothing) Then
                    strRequete = "CREATE TABLE SIGN_PROFIL  ( " & _
                                "PROFIL_SE varchar(255), " & _
                                " DROITS_T int, " & _
                                " DROITS_S int, " & _
                                " DROITS_V int, " & _
                                " ADRESSEMAIL varchar(255), " & _
                                " MONTANT_SIMPLE_SIGNATURE float, " & _
                                " MONTANT_DOUBLE_SIGNATURE float, " & _
                                " CONSTRAINT [SIGN_PROFIL$prim1] PRIMARY KEY CLUSTERED ([PROFIL_SE] ASC))"

                    ExecuterRequete(strRequete, modeId, True, Nothing, True, -1, Nothing)
                End If

                ' NB_SIGNATAIRES is NOT NULL, so any insert into SIGN_SERVICE must give a number
                ' of signers; the other columns may be left null.
                If Not RechercherTable("SIGN_SERVICE", modeId, Nothing) Then
                    strRequete = "CREATE TABLE SIGN_SERVICE  ( " & _
                                "ID_SERVICE int IDENTITY(1,1) NOT NULL, " & _
                                " SOC_CODE int, " & _
                                " DOS_CODE int, " & _
                                " TYPE_OPERATION varchar(255), " & _
                                " MONTANT float, " & _
                                " NB_SIGNATAIRES int NOT NULL, " & _
                                " MODE varchar(255)," & _
                                " CONSTRAINT [SIGN_SERVICE$prim1] PRIMARY KEY CLUSTERED ([ID_SERVICE] ASC)  )"
                    ExecuterRequete(strRequete, modeId, True, Nothing, True, -1, Nothing)
                End If

                ' This table is created only in this branch of version 2; in the second dialect it
                ' first appears in MAJ_ETEW_3.
                If Not RechercherTable("SIGN_SUPER_SIGNATAIRE", modeId, Nothing) Then
                    strRequete = "CREATE TABLE SIGN_SUPER_SIGNATAIRE  ( " & _
                                  "ID_SERVICE int IDENTITY(1,1) NOT NULL , " & _
                                  " PROFIL_SE varchar(255), " & _
                                  " CONSTRAINT [SIGN_SUPER_SIGNATAIRE$cle_SIGN_SUPER_SIGNATAIRE] PRIMARY KEY CLUSTERED ([ID_SERVICE] ASC, [PROFIL_SE] ASC) )"
                    ExecuterRequete(strRequete, modeId, True, Nothing, True, -1, Nothing)
                End If
            Else
                ' In the second dialect every statement is checked, and the first -1 ends the
                ' function with False before the version is passed on.
                If Not RechercherTable("PARAPHEUR", modeId, Nothing) Then

                    strRequete = "CREATE TABLE PARAPHEUR ( " & _
                                 "ACTIF integer CONSTRAINT prim1 PRIMARY KEY, " & _
                                 " ENVOI_MODE_T integer  )"

                    If ExecuterRequete(strRequete, modeId, True, Nothing, True, -1, Nothing) = -1 Then
                        Return False
                    End If

                    ' Same seed row as in the first dialect; it runs only after a CREATE that did
                    ' not return -1.
                    strRequete = "INSERT INTO PARAPHEUR ( ACTIF, ENVOI_MODE_T) " & _
                                 " VALUES ( 0, 0  )"
                    If ExecuterRequete(strRequete, modeId, True, Nothing, True, -1, Nothing) = -1 Then
                        Return False
                    End If

                End If

                If Not RechercherTable("SIGN_COLLEGE", modeId, Nothing) Then
                    ' autoincrement is the second dialect's form of the IDENTITY column above, and
                    ' the composite key is declared without brackets.
                    strRequete = "CREATE TABLE SIGN_COLLEGE  ( " & _
                                 "ID_SERVICE autoincrement , " & _
                                 " PROFIL_SE varchar(255), " & _
                                 " GROUPE varchar(255), " & _
                                 "constraint cle_SIGN_COLLEGE PRIMARY KEY (ID_SERVICE, PROFIL_SE) )"
                    If ExecuterRequete(strRequete, modeId, True, Nothing, True, -1, Nothing) = -1 Then
                        Return False
                    End If
                End If

                ' If this CREATE fails, SIGN_COLLEGE and PARAPHEUR stay in place, and the next run
                ' starts again from SIGN_PANIER since the earlier checks find those tables.
                If Not RechercherTable("SIGN_PANIER", modeId, Nothing) Then
                    strRequete = "CREATE TABLE SIGN_PANIER  ( " & _
                                 "ID_SERVICE autoincrement , " & _
                                 " PROFIL_SE varchar(255), " & _
                                 " constraint cle_SIGN_PANIER PRIMARY KEY (ID_SERVICE, PROFIL_SE) )"
                    If ExecuterRequete(strRequete, modeId, True, Nothing, True, -1, Nothing) = -1 Then
                        Return False
                    End If
                End If

                ' Key over ID_SERVICE and the two profile columns, matching the first dialect's
                ' SIGN_P2P.
                If Not RechercherTable("SIGN_P2P", modeId, Nothing) Then
                    strRequete = "CREATE TABLE SIGN_P2P  ( " & _
                                 "ID_SERVICE autoincrement , " & _
                                 " PROFIL_SE_1 varchar(255), " & _
                                 " PROFIL_SE_2 varchar(255), " & _
                                 " constraint cle_SIGN_PANIER PRIMARY KEY (ID_SERVICE, PROFIL_SE_1, PROFIL_SE_2) )"
                    If ExecuterRequete(strRequete, modeId, True, Nothing, True, -1, Nothing) = -1 Then
                        Return False
                    End If
                End If

                ' Amount columns are double here where the first dialect uses float.
                If Not RechercherTable("SIGN_PROFIL", modeId, Nothing) Then
                    strRequete = "CREATE TABLE SIGN_PROFIL  ( " & _
                                "PROFIL_SE varchar(255) CONSTRAINT prim1 PRIMARY KEY, " & _
                                " DROITS_T integer, " & _
                                " DROITS_S integer, " & _
                                " DROITS_V integer, " & _
                                " ADRESSEMAIL varchar(255), " & _
                                " MONTANT_SIMPLE_SIGNATURE double, " & _
                                " MONTANT_DOUBLE_SIGNATURE double  )"
                    If ExecuterRequete(strRequete, modeId, True, Nothing, True, -1, Nothing) = -1 Then
                        Return False
                    End If
                End If

                ' SIGN_SERVICE is the last table this branch creates; no SIGN_SUPER_SIGNATAIRE
                ' table is made here.
                If Not RechercherTable("SIGN_SERVICE", modeId, Nothing) Then
                    strRequete = "CREATE TABLE SIGN_SERVICE  ( " & _
                                "ID_SERVICE autoincrement CONSTRAINT prim1 PRIMARY KEY, " & _
                                " SOC_CODE integer, " & _
                                " DOS_CODE integer, " & _
                                " TYPE_OPERATION varchar(255), " & _
                                " MONTANT double, " & _
                                " NB_SIGNATAIRES integer NOT NULL, " & _
                                " MODE varchar(255)  )"
                    If ExecuterRequete(strRequete, modeId, True, Nothing, True, -1, Nothing) = -1 Then
                        Return False
                    End If
                End If

            End If

            ' Passes version 2 for the transmission module after either branch; the two branches
            ' can therefore leave different table sets behind the same number.
            MajNumVersion(modeId, 2)
        Catch ex As Exception
            ' An exception in any step skips MajNumVersion and reports False.
            Return False
        End Try
        Return True
    End Function


    ''' <summary>
    ''' Takes the transmission module base to version 3 by repeating every table step of version 2
    ''' in both dialects and adding SIGN_SUPER_SIGNATAIRE to the second one. On a base already at
    ''' version 2, the existence checks skip all repeated tables and their seed rows.
    ''' </summary>
    Private Function MAJ_ETEW_3() As Boolean
        Try

            Dim modeId As Integer = AccesModules.ListeModule.ModuleTransmission.BDD
            If glstBddSql IsNot Nothing AndAlso glstBddSql.Contains(SQLGetDbNameFromModule(modeId)) Then

                ' PARAPHEUR already exists on a base at version 2, so this block and its seed
                ' insert are skipped; on a base that lacks it, it is created and seeded exactly as
                ' in MAJ_ETEW_2.
                If Not RechercherTable("PARAPHEUR", modeId, Nothing) Then

                    strRequete = "CREATE TABLE PARAPHEUR ( " & _
                                 "ACTIF int,  " & _
                                 "ENVOI_MODE_T int,   " & _
                                 "CONSTRAINT [PARAPHEUR$prim1] PRIMARY KEY CLUSTERED (" & vbTab & "[ACTIF] ASC))"

                    ExecuterRequete(strRequete, modeId, True, Nothing, True, -1, Nothing)
                    strRequete = "INSERT INTO PARAPHEUR ( ACTIF, ENVOI_MODE_T) " & _
                                 " VALUES ( 0, 0  )"
                    If ExecuterRequete(strRequete, modeId, True, Nothing, True, -1, Nothing) = -1 Then
                        Return False
                    End If

                End If


                ' Same SIGN_COLLEGE definition as in version 2, so an existing table is left
                ' untouched.
                If Not RechercherTable("SIGN_COLLEGE", modeId, Nothing) Then
                    strRequete = "CREATE TABLE SIGN_COLLEGE  ( " & _
                                "ID_SERVICE int IDENTITY(1,1) NOT NULL , " & _
                                " PROFIL_SE varchar(255),  " & _
                                "GROUPE varchar(255), " & _
                                "CONSTRAINT [SIGN_COLLEGE$cle_SIGN_COLLEGE] PRIMARY KEY CLUSTERED ([ID_SERVICE] ASC,[PROFIL_SE] ASC))"
                    ExecuterRequete(strRequete, modeId, True, Nothing, True, -1, Nothing)
                End If


                ' Same definition as in MAJ_ETEW_2; the result is ignored as there.
                If Not RechercherTable("SIGN_PANIER", modeId, Nothing) Then
                    strRequete = "CREATE TABLE SIGN_PANIER  ( " & _
                                 "ID_SERVICE int IDENTITY(1,1) NOT NULL , " & _
                                 " PROFIL_SE varchar(255), " & _
                                 " CONSTRAINT [SIGN_PANIER$cle_SIGN_PANIER] PRIMARY KEY CLUSTERED ([ID_SERVICE] ASC,[PROFIL_SE] ASC) )"
                    ExecuterRequete(strRequete, modeId, True, Nothing, True, -1, Nothing)
                End If

                ' Same definition as in MAJ_ETEW_2; skipped when the table is already there.
                If Not RechercherTable("SIGN_P2P", modeId, Nothing) Then
                    strRequete = "CREATE TABLE SIGN_P2P  ( " & _
                                 "ID_SERVICE int IDENTITY(1,1) NOT NULL , " & _
                                 " PROFIL_SE_1 varchar(255), " & _
                                 " PROFIL_SE_2 varchar(255), " & _
                                 " CONSTRAINT [SIGN_P2P$cle_SIGN_PANIER] PRIMARY KEY CLUSTERED (" & vbTab & "[ID_SERVICE] ASC,[PROFIL_SE_1] ASC,[PROFIL_SE_2] ASC) )"

                    ExecuterRequete(strRequete, modeId, True, Nothing, True, -1, Nothing)
                End If

                ' One row per profile, as in version 2; skipped if SIGN_PROFIL exists.
                If Not RechercherTable("SIGN_PROFIL", modeId, Nothing) Then
                    strRequete = "CREATE TABLE SIGN_PROFIL  ( " & _
                                "PROFIL_SE varchar(255), " & _
                                " DROITS_T int, " & _
                                " DROITS_S int, " & _
                                " DROITS_V int, " & _
                                " ADRESSEMAIL varchar(255), " & _
                                " MONTANT_SIMPLE_SIGNATURE float, " & _
                                " MONTANT_DOUBLE_SIGNATURE float, " & _
                                " CONSTRAINT [SIGN_PROFIL$prim1] PRIMARY KEY CLUSTERED ([PROFIL_SE] ASC))"

                    ExecuterRequete(strRequete, modeId, True, Nothing, True, -1, Nothing)
                End If

                ' NB_SIGNATAIRES stays NOT NULL in this repeat as well.
                If Not RechercherTable("SIGN_SERVICE", modeId, Nothing) Then
                    strRequete = "CREATE TABLE SIGN_SERVICE  ( " & _
                                "ID_SERVICE int IDENTITY(1,1) NOT NULL, " & _
                                " SOC_CODE int, " & _
                                " DOS_CODE int, " & _
                                " TYPE_OPERATION varchar(255), " & _
                                " MONTANT float, " & _
                                " NB_SIGNATAIRES int NOT NULL, " & _
                                " MODE varchar(255)," & _
                                " CONSTRAINT [SIGN_SERVICE$prim1] PRIMARY KEY CLUSTERED ([ID_SERVICE] ASC)  )"
                    ExecuterRequete(strRequete, modeId, True, Nothing, True, -1, Nothing)
                End If

                ' On a base that went through MAJ_ETEW_2 in this branch, this table already exists
                ' and nothing runs.
                If Not RechercherTable("SIGN_SUPER_SIGNATAIRE", modeId, Nothing) Then
                    strRequete = "CREATE TABLE SIGN_SUPER_SIGNATAIRE  ( " & _
                                  "ID_SERVICE int IDENTITY(1,1) NOT NULL , " & _
                                  " PROFIL_SE varchar(255), " & _
                                  " CONSTRAINT [SIGN_SUPER_SIGNATAIRE$cle_SIGN_SUPER_SIGNATAIRE] PRIMARY KEY CLUSTERED ([ID_SERVICE] ASC, [PROFIL_SE] ASC) )"
                    ExecuterRequete(strRequete, modeId, True, Nothing, True, -1, Nothing)
                End If
            Else
                ' Checked results apply as in version 2: the first -1 stops the function and
                ' leaves the version below 3.
                If Not RechercherTable("PARAPHEUR", modeId, Nothing) Then

                    strRequete = "CREATE TABLE PARAPHEUR ( " & _
                                 "ACTIF integer CONSTRAINT prim1 PRIMARY KEY, " & _
                                 " ENVOI_MODE_T integer  )"

                    If ExecuterRequete(strRequete, modeId, True, Nothing, True, -1, Nothing) = -1 Then
                        Return False
                    End If

                    strRequete = "INSERT INTO PARAPHEUR ( ACTIF, ENVOI_MODE_T) " & _
                                 " VALUES ( 0, 0  )"
                    If ExecuterRequete(strRequete, modeId, True, Nothing, True, -1, Nothing) = -1 Then
                        Return False
                    End If

                End If

                ' Repeated from version 2; skipped on a base where SIGN_COLLEGE exists.
                If Not RechercherTable("SIGN_COLLEGE", modeId, Nothing) Then
                    strRequete = "CREATE TABLE SIGN_COLLEGE  ( " & _
                                 "ID_SERVICE autoincrement , " & _
                                 " PROFIL_SE varchar(255), " & _
                                 " GROUPE varchar(255), " & _
                                 "constraint cle_SIGN_COLLEGE PRIMARY KEY (ID_SERVICE, PROFIL_SE) )"
                    If ExecuterRequete(strRequete, modeId, True, Nothing, True, -1, Nothing) = -1 Then
                        Return False
                    End If
                End If

                ' Repeated from version 2; skipped when SIGN_PANIER exists.
                If Not RechercherTable("SIGN_PANIER", modeId, Nothing) Then
                    strRequete = "CREATE TABLE SIGN_PANIER  ( " & _
                                 "ID_SERVICE autoincrement , " & _
                                 " PROFIL_SE varchar(255), " & _
                                 " constraint cle_SIGN_PANIER PRIMARY KEY (ID_SERVICE, PROFIL_SE) )"
                    If ExecuterRequete(strRequete, modeId, True, Nothing, True, -1, Nothing) = -1 Then
                        Return False
                    End If
                End If

                ' Repeated from version 2; skipped when SIGN_P2P exists.
                If Not RechercherTable("SIGN_P2P", modeId, Nothing) Then
                    strRequete = "CREATE TABLE SIGN_P2P  ( " & _
                                 "ID_SERVICE autoincrement , " & _
                                 " PROFIL_SE_1 varchar(255), " & _
                                 " PROFIL_SE_2 varchar(255), " & _
                                 " constraint cle_SIGN_PANIER PRIMARY KEY (ID_SERVICE, PROFIL_SE_1, PROFIL_SE_2) )"
                    If ExecuterRequete(strRequete, modeId, True, Nothing, True, -1, Nothing) = -1 Then
                        Return False
                    End If
                End If

                ' Repeated from version 2; skipped when SIGN_PROFIL exists.
                If Not RechercherTable("SIGN_PROFIL", modeId, Nothing) Then
                    strRequete = "CREATE TABLE SIGN_PROFIL  ( " & _
                                "PROFIL_SE varchar(255) CONSTRAINT prim1 PRIMARY KEY, " & _
                                " DROITS_T integer, " & _
                                " DROITS_S integer, " & _
                                " DROITS_V integer, " & _
                                " ADRESSEMAIL varchar(255), " & _
                                " MONTANT_SIMPLE_SIGNATURE double, " & _
                                " MONTANT_DOUBLE_SIGNATURE double  )"
                    If ExecuterRequete(strRequete, modeId, True, Nothing, True, -1, Nothing) = -1 Then
                        Return False
                    End If
                End If

                ' Repeated from version 2; skipped when SIGN_SERVICE exists.
                If Not RechercherTable("SIGN_SERVICE", modeId, Nothing) Then
                    strRequete = "CREATE TABLE SIGN_SERVICE  ( " & _
                                "ID_SERVICE autoincrement CONSTRAINT prim1 PRIMARY KEY, " & _
                                " SOC_CODE integer, " & _
                                " DOS_CODE integer, " & _
                                " TYPE_OPERATION varchar(255), " & _
                                " MONTANT double, " & _
                                " NB_SIGNATAIRES integer NOT NULL, " & _
                                " MODE varchar(255)  )"
                    If ExecuterRequete(strRequete, modeId, True, Nothing, True, -1, Nothing) = -1 Then
                        Return False
                    End If
                End If

                ' The one table this version adds in the second dialect: a service id from
                ' autoincrement plus a profile, keyed on both.
                If Not RechercherTable("SIGN_SUPER_SIGNATAIRE", modeId, Nothing) Then
                    strRequete = "CREATE TABLE SIGN_SUPER_SIGNATAIRE  ( " & _
                                 "ID_SERVICE autoincrement , " & _
                                 " PROFIL_SE varchar(255), " & _
                                 " constraint cle_SIGN_SUPER_SIGNATAIRE PRIMARY KEY (ID_SERVICE, PROFIL_SE) )"
                    ' A -1 here leaves every other table in place but keeps the version at 2, so a
                    ' later run retries only this table.
                    If ExecuterRequete(strRequete, modeId, True, Nothing, True, -1, Nothing) = -1 Then
                        Return False
                    End If
                End If
            End If
            ' Version 3 is passed only after SIGN_SUPER_SIGNATAIRE was found or created without a
            ' reported failure in the second dialect.
            MajNumVersion(modeId, 3)
        Catch ex As Exception
            ' An exception in any check, CREATE, INSERT or in MajNumVersion leaves the version
            ' below 3 and returns False.
            Return False
        End Try
        Return True
    End Function

#End Region

#End Region

#End Region

End Module

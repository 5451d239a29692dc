' Upgrades the schemas of three module databases one version step per function: the base that
' ListeModule.ModuleReleve points to, the SEPA credit-transfer base and the SEPA direct-debit
' base. Each step first checks whether the module's database name is in glstBddSql. If it is, the
' step issues SQL Server DDL (IDENTITY, bit, CURRENT_TIMESTAMP); otherwise it issues Access/Jet
' DDL (autoincrement, YesNo, NOW()). Before changing anything it probes the schema with
' RechercherColonne or RechercherTable, so a step can run again on a partly upgraded base. A step
' records its target version through MajNumVersion and returns True. Any exception, or a -1 from
' ExecuterRequete where the result is tested, returns False before the version is written. Later
' steps use what earlier ones built, so the steps must run in ascending version order.
Imports SoldeLia.BaseDeDonnees

Partial Public Module MiseAJourBases
    ' Stockage de la requete à exécuter

    Private Function MAJ_RELW_14() As Boolean
        ' Step 14 to 15 adds the CALCUL_SOLDE_NECESSAIRE flag to GROUPE_EQUILIBRAGE and sets it to
        ' true on every existing row.
        Try
            Dim intBdd As Integer
            ' BDD goes through CInt and then CStr before the name lookup, so a BDD of 3 gives the
            ' key "3". A value that is not numeric throws InvalidCastException, which the Catch
            ' turns into False with no version change.
            intBdd = CInt(ListeModule.ModuleReleve.BDD)
            ' When glstBddSql is Nothing the Access branch is always taken; otherwise the branch
            ' depends on whether this module's database name is in the list.
            If Not glstBddSql Is Nothing AndAlso glstBddSql.Contains(SQLGetDbNameFromModule(CStr(intBdd))) Then
                If Not RechercherColonne("GROUPE_EQUILIBRAGE", "CALCUL_SOLDE_NECESSAIRE", ListeModule.ModuleReleve.BDD) Then
                    Dim strRequete = "ALTER TABLE GROUPE_EQUILIBRAGE ADD CALCUL_SOLDE_NECESSAIRE bit"
                    ' In this branch the ALTER result is not tested, so only a -1 from the
                    ' following UPDATE makes the step return False.
                    ExecuterRequete(strRequete, ListeModule.ModuleReleve.BDD)
                    ' The UPDATE runs only in the same call that adds the column, so a rerun never
                    ' overwrites flags already changed; 1 here and True in the Access branch are
                    ' the bit and YesNo spellings of the same value.
                    strRequete = "UPDATE GROUPE_EQUILIBRAGE SET CALCUL_SOLDE_NECESSAIRE = 1"
                    If ExecuterRequete(strRequete, ListeModule.ModuleReleve.BDD) = -1 Then Return False
                End If
            Else
                If Not RechercherColonne("GROUPE_EQUILIBRAGE", "CALCUL_SOLDE_NECESSAIRE", ListeModule.ModuleReleve.BDD) Then
                    Dim strRequete = "ALTER TABLE GROUPE_EQUILIBRAGE ADD CALCUL_SOLDE_NECESSAIRE YesNo"
                    If ExecuterRequete(strRequete, ListeModule.ModuleReleve.BDD) = -1 Then Return False
                    strRequete = "UPDATE GROUPE_EQUILIBRAGE SET CALCUL_SOLDE_NECESSAIRE = True"
                    If ExecuterRequete(strRequete, ListeModule.ModuleReleve.BDD) = -1 Then Return False
                End If
            End If

            ' Version actuelle : 14
            ' Version cible : 15
            MajNumVersion(ListeModule.ModuleReleve.BDD, 15)
        Catch ex As Exception
            ' Returning False skips MajNumVersion, so the base keeps its old version number and
            ' the next run retries the whole step.
            Return False
        End Try

        ' Reached only after MajNumVersion has returned without throwing; its own return value, if
        ' any, is not examined.
        Return True
    End Function

    ''' <summary>
    ''' Step 15 to 16 widens DECALAGE_INTEGRATION_PREV.ECR_CODEOPE to varchar(250). The guard is
    ''' positive because ALTER COLUMN needs the column to exist, and a base that lacks the column
    ''' still moves to version 16.
    ''' </summary>
    Private Function MAJ_RELW_15() As Boolean
        Try
            Dim intBdd As Integer
            intBdd = CInt(ListeModule.ModuleReleve.BDD)
            If Not glstBddSql Is Nothing AndAlso glstBddSql.Contains(SQLGetDbNameFromModule(CStr(intBdd))) Then
                If RechercherColonne("DECALAGE_INTEGRATION_PREV", "ECR_CODEOPE", ListeModule.ModuleReleve.BDD) Then
                    Dim strRequete = "ALTER TABLE DECALAGE_INTEGRATION_PREV ALTER COLUMN ECR_CODEOPE varchar(250)"
                    ExecuterRequete(strRequete, ListeModule.ModuleReleve.BDD)
                End If
            Else
                If RechercherColonne("DECALAGE_INTEGRATION_PREV", "ECR_CODEOPE", ListeModule.ModuleReleve.BDD) Then
                    ' Same statement text as the SQL Server branch; only here does a -1 abort the
                    ' step before the version is written.
                    Dim strRequete = "ALTER TABLE DECALAGE_INTEGRATION_PREV ALTER COLUMN ECR_CODEOPE varchar(250)"
                    If ExecuterRequete(strRequete, ListeModule.ModuleReleve.BDD) = -1 Then Return False
                End If
            End If

            ' Version actuelle : 15
            ' Version cible : 16
            MajNumVersion(ListeModule.ModuleReleve.BDD, 16)
        Catch ex As Exception
            Return False
        End Try

        Return True
    End Function

    ''' <summary>
    ''' Step 16 to 17 retypes four ECRITURE text columns: three become varchar(250) and
    ''' ECR_MOTIF_REJET becomes varchar(4). Each column is changed only if present, so a base
    ''' lacking one of them still reaches version 17.
    ''' </summary>
    Private Function MAJ_RELW_16() As Boolean
        Try
            Dim intBdd As Integer
            intBdd = CInt(ListeModule.ModuleReleve.BDD)
            If Not glstBddSql Is Nothing AndAlso glstBddSql.Contains(SQLGetDbNameFromModule(CStr(intBdd))) Then
                If RechercherColonne("ECRITURE", "ECR_COMPL", ListeModule.ModuleReleve.BDD) Then
                    Dim strRequete = "ALTER TABLE ECRITURE ALTER COLUMN ECR_COMPL varchar(250)"
                    ExecuterRequete(strRequete, ListeModule.ModuleReleve.BDD)
                End If
                If RechercherColonne("ECRITURE", "ECR_LIBELLE", ListeModule.ModuleReleve.BDD) Then
                    Dim strRequete = "ALTER TABLE ECRITURE ALTER COLUMN ECR_LIBELLE varchar(250)"
                    ExecuterRequete(strRequete, ListeModule.ModuleReleve.BDD)
                End If
                If RechercherColonne("ECRITURE", "ECR_REF", ListeModule.ModuleReleve.BDD) Then
                    Dim strRequete = "ALTER TABLE ECRITURE ALTER COLUMN ECR_REF varchar(250)"
                    ExecuterRequete(strRequete, ListeModule.ModuleReleve.BDD)
                End If
                If RechercherColonne("ECRITURE", "ECR_MOTIF_REJET", ListeModule.ModuleReleve.BDD) Then
                    Dim strRequete = "ALTER TABLE ECRITURE ALTER COLUMN ECR_MOTIF_REJET varchar(4)"
                    ExecuterRequete(strRequete, ListeModule.ModuleReleve.BDD)
                End If
            Else
                ' The four checks are independent and run in order. A -1 on one column stops the
                ' step there, leaving earlier columns already retyped and the version at 16. A
                ' retry issues those ALTERs again, because the guard tests only that a column
                ' exists, not its type.
                If RechercherColonne("ECRITURE", "ECR_COMPL", ListeModule.ModuleReleve.BDD) Then
                    Dim strRequete = "ALTER TABLE ECRITURE ALTER COLUMN ECR_COMPL varchar(250)"
                    If ExecuterRequete(strRequete, ListeModule.ModuleReleve.BDD) = -1 Then Return False
                End If
                If RechercherColonne("ECRITURE", "ECR_LIBELLE", ListeModule.ModuleReleve.BDD) Then
                    Dim strRequete = "ALTER TABLE ECRITURE ALTER COLUMN ECR_LIBELLE varchar(250)"
                    If ExecuterRequete(strRequete, ListeModule.ModuleReleve.BDD) = -1 Then Return False
                End If
                If RechercherColonne("ECRITURE", "ECR_REF", ListeModule.ModuleReleve.BDD) Then
                    Dim strRequete = "ALTER TABLE ECRITURE ALTER COLUMN ECR_REF varchar(250)"
                    If ExecuterRequete(strRequete, ListeModule.ModuleReleve.BDD) = -1 Then Return False
                End If
                If RechercherColonne("ECRITURE", "ECR_MOTIF_REJET", ListeModule.ModuleReleve.BDD) Then
                    Dim strRequete = "ALTER TABLE ECRITURE ALTER COLUMN ECR_MOTIF_REJET varchar(4)"
                    If ExecuterRequete(strRequete, ListeModule.ModuleReleve.BDD) = -1 Then Return False
                End If
            End If

            ' Version actuelle : 16
            ' Version cible : 17
            MajNumVersion(ListeModule.ModuleReleve.BDD, 17)
        Catch ex As Exception
            Return False
        End Try

        Return True
    End Function

    ''' <summary>
    ''' Step 17 onward creates GESTION_AUTO with an auto-numbered ID and two integer state columns,
    ''' then seeds one row whose states are NULL. It records NUM_VERSION_RELW rather than a literal,
    ''' so the stored number follows that constant.
    ''' </summary>
    Private Function MAJ_RELW_17() As Boolean
        Try
            Dim intBdd As Integer
            intBdd = CInt(ListeModule.ModuleReleve.BDD)
            If Not glstBddSql Is Nothing AndAlso glstBddSql.Contains(SQLGetDbNameFromModule(CStr(intBdd))) Then
                If Not RechercherTable("GESTION_AUTO", ListeModule.ModuleReleve.BDD) Then
                    Dim strRequete = "CREATE TABLE GESTION_AUTO " & _
                                    " ( ID int IDENTITY(1,1) NOT NULL PRIMARY KEY , " & _
                                    " ETAT_INTEGRATION int , " & _
                                    " ETAT_GENERATION_SOLDE int)"
                    ExecuterRequete(strRequete, ListeModule.ModuleReleve.BDD)
                    ' The seed row is inserted only in the call that creates the table, so a rerun
                    ' on an existing table adds no second row; the INSERT result is not tested in
                    ' either branch.
                    ExecuterRequete("INSERT INTO GESTION_AUTO (ETAT_INTEGRATION, ETAT_GENERATION_SOLDE) VALUES (NULL,NULL)", ListeModule.ModuleReleve.BDD)
                End If
            Else
                If Not RechercherTable("GESTION_AUTO", ListeModule.ModuleReleve.BDD) Then
                    Dim strRequete = "CREATE TABLE GESTION_AUTO " & _
                                    " ( ID autoincrement PRIMARY KEY , " & _
                                    " ETAT_INTEGRATION integer , " & _
                                    " ETAT_GENERATION_SOLDE integer)"
                    If ExecuterRequete(strRequete, ListeModule.ModuleReleve.BDD) = -1 Then Return False
                    ExecuterRequete("INSERT INTO GESTION_AUTO (ETAT_INTEGRATION, ETAT_GENERATION_SOLDE) VALUES (NULL,NULL)", ListeModule.ModuleReleve.BDD)
                End If
            End If

            ' Version actuelle : 17
            ' Version cible : 18
            MajNumVersion(ListeModule.ModuleReleve.BDD, NUM_VERSION_RELW)
        Catch ex As Exception
            Return False
        End Try

        Return True
    End Function

#Region "Module SCT"

    ''' <summary>
    ''' Met à jour la base vers version 4
    ''' </summary>
    Private Function MAJ_SCT_4() As Boolean
        ' Step to SCT version 4 adds CODE_OPE to CREDIT_TRANSFERT and fills it with 'SCT' where it
        ' is NULL. Unlike the RELW steps, BDD is passed as a string with no CInt round trip.
        Try
            Dim strBdd As String
            strBdd = ListeModule.ModuleSEPACreditTransfert.BDD
            If Not glstBddSql Is Nothing AndAlso glstBddSql.Contains(SQLGetDbNameFromModule(strBdd)) Then
                If Not RechercherColonne("CREDIT_TRANSFERT", "CODE_OPE", strBdd) Then
                    ' strRequete has no Dim in this method, so it is a variable declared outside
                    ' it and shared with the other SCT and SDD steps; its value persists after
                    ' each call.
                    strRequete = "ALTER TABLE CREDIT_TRANSFERT ADD COLUMN CODE_OPE varchar(50) ; "
                    ExecuterRequete(strRequete, strBdd)
                    ' The WHERE CODE_OPE IS NULL limits the backfill to rows that have no code
                    ' yet. The result is not tested, so a failed backfill still lets the version
                    ' advance.
                    ExecuterRequete("UPDATE CREDIT_TRANSFERT SET CODE_OPE = 'SCT' WHERE CODE_OPE IS NULL", strBdd)
                End If
            Else
                If Not RechercherColonne("CREDIT_TRANSFERT", "CODE_OPE", strBdd) Then
                    strRequete = "ALTER TABLE CREDIT_TRANSFERT ADD COLUMN CODE_OPE varchar(50) ; "
                    If ExecuterRequete(strRequete, strBdd) = -1 Then Return False
                    ExecuterRequete("UPDATE CREDIT_TRANSFERT SET CODE_OPE = 'SCT' WHERE CODE_OPE IS NULL", strBdd)
                End If
            End If

            ' Runs after either branch and also when the column already existed, so a base that
            ' already has CODE_OPE still reaches version 4.
            MajNumVersion(strBdd, 4)
        Catch ex As Exception
            Return False
        End Try

        Return True
    End Function

    ''' <summary>
    ''' Met à jour la base vers version 5
    ''' </summary>
    Private Function MAJ_SCT_5() As Boolean
        ' Step to SCT version 5 adds CATEGORY_PURPOSE varchar(255) to REMISE_CT. When it adds the
        ' column it also repeats the CREDIT_TRANSFERT CODE_OPE backfill from version 4, which
        ' touches only rows that are still NULL.
        Try
            Dim strBdd As String
            strBdd = ListeModule.ModuleSEPACreditTransfert.BDD
            If Not glstBddSql Is Nothing AndAlso glstBddSql.Contains(SQLGetDbNameFromModule(strBdd)) Then
                If Not RechercherColonne("REMISE_CT", "CATEGORY_PURPOSE", strBdd) Then
                    strRequete = "ALTER TABLE REMISE_CT ADD COLUMN CATEGORY_PURPOSE varchar(255) ; "
                    ExecuterRequete(strRequete, strBdd)
                    ExecuterRequete("UPDATE CREDIT_TRANSFERT SET CODE_OPE = 'SCT' WHERE CODE_OPE IS NULL", strBdd)
                End If
            Else
                If Not RechercherColonne("REMISE_CT", "CATEGORY_PURPOSE", strBdd) Then
                    strRequete = "ALTER TABLE REMISE_CT ADD COLUMN CATEGORY_PURPOSE varchar(255) ; "
                    If ExecuterRequete(strRequete, strBdd) = -1 Then Return False
                    ExecuterRequete("UPDATE CREDIT_TRANSFERT SET CODE_OPE = 'SCT' WHERE CODE_OPE IS NULL", strBdd)
                End If
            End If

            MajNumVersion(strBdd, 5)
        Catch ex As Exception
            Return False
        End Try

        Return True
    End Function

    ''' <summary>
    ''' Met à jour la base vers version 6
    ''' </summary>
    Private Function MAJ_SCT_6() As Boolean
        ' Step to SCT version 6 adds the HIGH_PRIORITY flag to REMISE_CT with no DEFAULT clause
        ' and no UPDATE of existing rows.
        Try
            Dim strBdd As String
            strBdd = ListeModule.ModuleSEPACreditTransfert.BDD
            If Not glstBddSql Is Nothing AndAlso glstBddSql.Contains(SQLGetDbNameFromModule(strBdd)) Then
                If Not RechercherColonne("REMISE_CT", "HIGH_PRIORITY", strBdd) Then
                    strRequete = "ALTER TABLE REMISE_CT ADD COLUMN HIGH_PRIORITY bit ; "
                    ExecuterRequete(strRequete, strBdd)
                End If
            Else
                If Not RechercherColonne("REMISE_CT", "HIGH_PRIORITY", strBdd) Then
                    strRequete = "ALTER TABLE REMISE_CT ADD COLUMN HIGH_PRIORITY YesNo ; "
                    If ExecuterRequete(strRequete, strBdd) = -1 Then Return False
                End If
            End If

            MajNumVersion(strBdd, 6)
        Catch ex As Exception
            Return False
        End Try

        Return True
    End Function

#End Region

#Region "Module SDD"

    ''' <summary>
    ''' Met à jour la base vers version 3
    ''' </summary>
    Private Function MAJ_SDD_3() As Boolean
        ' Step to SDD version 3 adds two flag columns to MANDAT. Each is guarded on its own, so a
        ' base that already has one of them gets only the other.
        Try
            Dim strBdd As String
            strBdd = ListeModule.ModuleSEPADebitDirect.BDD
            If Not glstBddSql Is Nothing AndAlso glstBddSql.Contains(SQLGetDbNameFromModule(strBdd)) Then
                If Not RechercherColonne("MANDAT", "OLD_UPDATE_DEST_BIC", strBdd) Then
                    strRequete = "ALTER TABLE MANDAT ADD COLUMN OLD_UPDATE_DEST_BIC bit ; "
                    ExecuterRequete(strRequete, strBdd)
                End If
                If Not RechercherColonne("MANDAT", "OLD_UPDATE_DEST_IBAN", strBdd) Then
                    strRequete = "ALTER TABLE MANDAT ADD COLUMN OLD_UPDATE_DEST_IBAN bit ; "
                    ExecuterRequete(strRequete, strBdd)
                End If
            Else
                If Not RechercherColonne("MANDAT", "OLD_UPDATE_DEST_BIC", strBdd) Then
                    strRequete = "ALTER TABLE MANDAT ADD COLUMN OLD_UPDATE_DEST_BIC YesNo ; "
                    If ExecuterRequete(strRequete, strBdd) = -1 Then Return False
                End If
                If Not RechercherColonne("MANDAT", "OLD_UPDATE_DEST_IBAN", strBdd) Then
                    strRequete = "ALTER TABLE MANDAT ADD COLUMN OLD_UPDATE_DEST_IBAN YesNo ; "
                    If ExecuterRequete(strRequete, strBdd) = -1 Then Return False
                End If
            End If

            MajNumVersion(strBdd, 3)
        Catch ex As Exception
            Return False
        End Try

        Return True
    End Function

    ''' <summary>
    ''' Met à jour la base vers version 4
    ''' </summary>
    Private Function MAJ_SDD_4() As Boolean
        ' Step to SDD version 4 adds ID_MANDAT_DEMAT as an integer; the version 10 step later
        ' retypes this same column to varchar(55).
        Try
            Dim strBdd As String
            strBdd = ListeModule.ModuleSEPADebitDirect.BDD
            If Not glstBddSql Is Nothing AndAlso glstBddSql.Contains(SQLGetDbNameFromModule(strBdd)) Then
                If Not RechercherColonne("MANDAT", "ID_MANDAT_DEMAT", strBdd) Then
                    strRequete = "ALTER TABLE MANDAT ADD COLUMN ID_MANDAT_DEMAT int ; "
                    ExecuterRequete(strRequete, strBdd)
                End If
            Else
                If Not RechercherColonne("MANDAT", "ID_MANDAT_DEMAT", strBdd) Then
                    strRequete = "ALTER TABLE MANDAT ADD COLUMN ID_MANDAT_DEMAT integer ; "
                    If ExecuterRequete(strRequete, strBdd) = -1 Then Return False
                End If
            End If

            MajNumVersion(strBdd, 4)
        Catch ex As Exception
            Return False
        End Try

        Return True
    End Function

    ''' <summary>
    ''' Met à jour la base vers version 5
    ''' </summary>
    Private Function MAJ_SDD_5() As Boolean
        ' Step to SDD version 5 adds REFERENCE_FIXE and DATE_CREATION to MANDAT. The default is
        ' spelled CURRENT_TIMESTAMP for SQL Server and NOW() for Access.
        Try
            Dim strBdd As String
            strBdd = ListeModule.ModuleSEPADebitDirect.BDD
            If Not glstBddSql Is Nothing AndAlso glstBddSql.Contains(SQLGetDbNameFromModule(strBdd)) Then
                If Not RechercherColonne("MANDAT", "REFERENCE_FIXE", strBdd) Then
                    strRequete = "ALTER TABLE MANDAT ADD COLUMN REFERENCE_FIXE varchar(40) ; "
                    ExecuterRequete(strRequete, strBdd)
                End If
                If Not RechercherColonne("MANDAT", "DATE_CREATION", strBdd) Then
                    ' Rows inserted later without a DATE_CREATION value take the current date and
                    ' time from the DEFAULT clause.
                    strRequete = "ALTER TABLE MANDAT ADD COLUMN DATE_CREATION datetime DEFAULT CURRENT_TIMESTAMP ; "
                    ExecuterRequete(strRequete, strBdd)
                End If
            Else
                If Not RechercherColonne("MANDAT", "REFERENCE_FIXE", strBdd) Then
                    strRequete = "ALTER TABLE MANDAT ADD COLUMN REFERENCE_FIXE varchar(40) ; "
                    If ExecuterRequete(strRequete, strBdd) = -1 Then Return False
                End If
                If Not RechercherColonne("MANDAT", "DATE_CREATION", strBdd) Then
                    strRequete = "ALTER TABLE MANDAT ADD COLUMN DATE_CREATION datetime DEFAULT NOW() ; "
                    If ExecuterRequete(strRequete, strBdd) = -1 Then Return False
                End If
            End If

            MajNumVersion(strBdd, 5)
        Catch ex As Exception
            Return False
        End Try

        Return True
    End Function

    ''' <summary>
    ''' Met à jour la base vers version 6
    ''' </summary>
    Private Function MAJ_SDD_6() As Boolean
        ' Step to SDD version 6 creates HISTO_MANDAT. ID_HISTO is auto-numbered, ID_MANDAT is
        ' required, DATE_ENTREE is stamped at insert and CONVERSION defaults to 0. Here the SQL
        ' Server CREATE result is tested as well.
        Try
            Dim strBdd As String
            strBdd = ListeModule.ModuleSEPADebitDirect.BDD
            If Not glstBddSql Is Nothing AndAlso glstBddSql.Contains(SQLGetDbNameFromModule(strBdd)) Then
                If Not RechercherTable("HISTO_MANDAT", strBdd) Then
                    Dim strRequete = "CREATE TABLE HISTO_MANDAT " & _
                                    " ( ID_HISTO int IDENTITY(1,1) NOT NULL PRIMARY KEY , " & _
                                    " ID_MANDAT int NOT NULL, " & _
                                    "DATE_ENTREE datetime DEFAULT CURRENT_TIMESTAMP , " & _
                                    "PROFIL_SE varchar(255), " & _
                                    "LIBELLE varchar(255), " & _
                                    "CONVERSION int DEFAULT 0)"
                    If ExecuterRequete(strRequete, strBdd) = -1 Then Return False
                End If
            Else
                If Not RechercherTable("HISTO_MANDAT", strBdd) Then
                    Dim strRequete = "CREATE TABLE HISTO_MANDAT " & _
                                    " ( ID_HISTO autoincrement PRIMARY KEY , " & _
                                    " ID_MANDAT integer  NOT NULL, " & _
                                    "DATE_ENTREE datetime DEFAULT NOW() , " & _
                                    "PROFIL_SE varchar(255), " & _
                                    "LIBELLE varchar(255), " & _
                                    "CONVERSION integer DEFAULT 0)"
                    If ExecuterRequete(strRequete, strBdd) = -1 Then Return False
                End If
            End If

            MajNumVersion(strBdd, 6)
        Catch ex As Exception
            Return False
        End Try

        Return True
    End Function

    ''' <summary>
    ''' Met à jour la base vers version 7
    ''' </summary>
    Private Function MAJ_SDD_7() As Boolean
        ' Step to SDD version 7 indexes HISTO_MANDAT.ID_MANDAT, so it relies on the table created
        ' in version 6. No existence probe comes before the CREATE INDEX, so the statement is
        ' issued on every call. In the Access branch a -1 returns False without recording version
        ' 7.
        Try
            Dim strBdd As String
            strBdd = ListeModule.ModuleSEPADebitDirect.BDD
            If Not glstBddSql Is Nothing AndAlso glstBddSql.Contains(SQLGetDbNameFromModule(strBdd)) Then
                strRequete = "CREATE INDEX indexID_MANDAT " & _
                             " ON HISTO_MANDAT " & _
                             " (ID_MANDAT)"
                ExecuterRequete(strRequete, strBdd)
            Else
                strRequete = "CREATE INDEX indexID_MANDAT " & _
                             " ON HISTO_MANDAT " & _
                             " (ID_MANDAT)"
                If ExecuterRequete(strRequete, strBdd) = -1 Then Return False
            End If

            MajNumVersion(strBdd, 7)
        Catch ex As Exception
            Return False
        End Try

        Return True
    End Function

    ''' <summary>
    ''' Met à jour la base vers version 8
    ''' </summary>
    Private Function MAJ_SDD_8() As Boolean
        ' Step to SDD version 8 adds the DATE_EMISSION_FIRST datetime column to MANDAT; the same
        ' statement text serves both branches.
        Try
            Dim strBdd As String
            strBdd = ListeModule.ModuleSEPADebitDirect.BDD
            If Not glstBddSql Is Nothing AndAlso glstBddSql.Contains(SQLGetDbNameFromModule(strBdd)) Then
                If Not RechercherColonne("MANDAT", "DATE_EMISSION_FIRST", strBdd) Then
                    strRequete = "ALTER TABLE MANDAT ADD COLUMN DATE_EMISSION_FIRST datetime; "
                    ExecuterRequete(strRequete, strBdd)
                End If
            Else
                If Not RechercherColonne("MANDAT", "DATE_EMISSION_FIRST", strBdd) Then
                    strRequete = "ALTER TABLE MANDAT ADD COLUMN DATE_EMISSION_FIRST datetime; "
                    If ExecuterRequete(strRequete, strBdd) = -1 Then Return False
                End If
            End If

            MajNumVersion(strBdd, 8)
        Catch ex As Exception
            Return False
        End Try

        Return True
    End Function

    ''' <summary>
    ''' Met à jour la base vers version 9
    ''' </summary>
    Private Function MAJ_SDD_9() As Boolean
        ' Step to SDD version 9 creates the PARAM_DIVERS name/value table, adds
        ' NUM_INCREMENT_CONVERSION to MANDAT and seeds the INCREMENT_CONVERSION entry with '0'.
        ' The table must exist before the seed SELECT and INSERT further down.
        Try
            Dim strBdd As String
            strBdd = ListeModule.ModuleSEPADebitDirect.BDD
            If Not glstBddSql Is Nothing AndAlso glstBddSql.Contains(SQLGetDbNameFromModule(strBdd)) Then
                If Not RechercherTable("PARAM_DIVERS", strBdd) Then
                    ' This Dim shadows the outer strRequete only inside this If block; the ALTER
                    ' below writes the outer variable.
                    Dim strRequete = "CREATE TABLE PARAM_DIVERS " & _
                                    " ( NOM_PARAM varchar(255) PRIMARY KEY, " & _
                                    "VALEUR_PARAM text NOT NULL)"
                    If ExecuterRequete(strRequete, strBdd) = -1 Then Return False
                End If
                If Not RechercherColonne("MANDAT", "NUM_INCREMENT_CONVERSION", strBdd) Then
                    strRequete = "ALTER TABLE MANDAT ADD COLUMN NUM_INCREMENT_CONVERSION int; "
                    ExecuterRequete(strRequete, strBdd)
                End If
                ' A Nothing result from RecupererDonneesDataRow is taken to mean that no row
                ' exists. So '0' is written only when the key is absent, and an existing value is
                ' kept on a rerun.
                If RecupererDonneesDataRow("SELECT * FROM PARAM_DIVERS WHERE NOM_PARAM = 'INCREMENT_CONVERSION'", strBdd) Is Nothing Then
                    ' A -1 from this INSERT returns False in both branches, so the version stays
                    ' where it was and the next run retries the seed.
                    If ExecuterRequete("INSERT INTO PARAM_DIVERS (NOM_PARAM, VALEUR_PARAM) VALUES ('INCREMENT_CONVERSION','0')", strBdd) = -1 Then Return False
                End If
            Else
                If Not RechercherTable("PARAM_DIVERS", strBdd) Then
                    Dim strRequete = "CREATE TABLE PARAM_DIVERS " & _
                                    " ( NOM_PARAM varchar(255) PRIMARY KEY, " & _
                                    "VALEUR_PARAM text NOT NULL)"
                    If ExecuterRequete(strRequete, strBdd) = -1 Then Return False
                End If
                If Not RechercherColonne("MANDAT", "NUM_INCREMENT_CONVERSION", strBdd) Then
                    strRequete = "ALTER TABLE MANDAT ADD COLUMN NUM_INCREMENT_CONVERSION integer; "
                    If ExecuterRequete(strRequete, strBdd) = -1 Then Return False
                End If
                If RecupererDonneesDataRow("SELECT * FROM PARAM_DIVERS WHERE NOM_PARAM = 'INCREMENT_CONVERSION'", strBdd) Is Nothing Then
                    If ExecuterRequete("INSERT INTO PARAM_DIVERS (NOM_PARAM, VALEUR_PARAM) VALUES ('INCREMENT_CONVERSION','0')", strBdd) = -1 Then Return False
                End If
            End If

            MajNumVersion(strBdd, 9)
        Catch ex As Exception
            Return False
        End Try

        Return True
    End Function

    ''' <summary>
    ''' Met à jour la base vers version 10
    ''' </summary>
    Private Function MAJ_SDD_10() As Boolean
        ' Step to SDD version 10 retypes ID_MANDAT_DEMAT from the integer added in version 4 to
        ' varchar(55), but only if the column exists.
        Try
            Dim strBdd As String
            strBdd = ListeModule.ModuleSEPADebitDirect.BDD
            If Not glstBddSql Is Nothing AndAlso glstBddSql.Contains(SQLGetDbNameFromModule(strBdd)) Then
                If RechercherColonne("MANDAT", "ID_MANDAT_DEMAT", strBdd) Then
                    strRequete = "ALTER TABLE MANDAT ALTER COLUMN ID_MANDAT_DEMAT varchar(55);"
                    ExecuterRequete(strRequete, strBdd)
                End If
            Else
                If RechercherColonne("MANDAT", "ID_MANDAT_DEMAT", strBdd) Then
                    strRequete = "ALTER TABLE MANDAT ALTER COLUMN ID_MANDAT_DEMAT varchar(55);"
                    If ExecuterRequete(strRequete, strBdd) = -1 Then Return False
                End If
            End If

            ' Records NUM_VERSION_SEPA_DD rather than a literal, so the stored number follows that
            ' constant.
            MajNumVersion(strBdd, NUM_VERSION_SEPA_DD)
        Catch ex As Exception
            Return False
        End Try

        Return True
    End Function

#End Region

End Module

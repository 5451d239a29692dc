' Brings the company database and the log database schema forward one numbered step at a time:
' each private function adds or retypes columns, creates missing tables or fills nulls, then
' stamps a version through MajNumVersion. Each step first checks whether its database name is in
' glstBddSql and picks SQL Server-style types (text, bit, IDENTITY) or Jet types (memo, YesNo,
' autoincrement) to match. RechercherTable or RechercherColonne guards each change, so a rerun
' does not try to recreate what already exists. Statements go through ExecuterRequete, several of
' them via the strRequete variable declared outside these functions and shared between steps. An
' exception, or a -1 on the Jet path, returns False before the version is stamped. Later steps
' rely on earlier ones: the PROFILS_SE columns added in steps 4 and 5 need the table created in
' step 2.
Partial Public Module MiseAJourBases

#Region "Mise à jour de la base SOCW"

    ''' <summary>
    ''' Makes DOS_EMETTEUR in NO_EMETTEUR a TEXT(35) column whether or not it already exists. An
    ''' existing column is retyped with ALTER COLUMN and a missing one is added, so both paths end
    ''' in the same shape before version 1 is stamped.
    ''' </summary>
    Private Function MAJ_SOCW_1() As Boolean
        Try

            ' numBDD is read once and then drives both the engine test and the target of every
            ' query below.
            Dim numBDD As Integer = AccesModules.ListeModule.ModuleSociete.BDD()

            ' glstBddSql may be Nothing. AndAlso stops before Contains is called on it, and a
            ' Nothing list sends the step down the Jet path.
            If Not glstBddSql Is Nothing AndAlso glstBddSql.Contains(SQLGetDbNameFromModule(numBDD)) Then
                If RechercherColonne("NO_EMETTEUR", "DOS_EMETTEUR", numBDD) Then 'TEXT(35)
                    strRequete = "ALTER TABLE NO_EMETTEUR ALTER COLUMN DOS_EMETTEUR TEXT(35) ; "
                    ' On this path the ExecuterRequete result is not checked, so the step goes on
                    ' to the version stamp whatever the statement returned.
                    ExecuterRequete(strRequete, numBDD, True)
                Else 'TEXT(35) 
                    strRequete = "ALTER TABLE NO_EMETTEUR ADD COLUMN DOS_EMETTEUR TEXT(35) ; "
                    ExecuterRequete(strRequete, numBDD, True)
                End If
            Else
                If RechercherColonne("NO_EMETTEUR", "DOS_EMETTEUR", numBDD) Then 'TEXT(35)
                    strRequete = "ALTER TABLE NO_EMETTEUR ALTER COLUMN DOS_EMETTEUR TEXT(35) ; "
                    ' On the Jet path a -1 from ExecuterRequete ends the step with False, leaving
                    ' the stored version unchanged so the step can be tried again.
                    If ExecuterRequete(strRequete, numBDD, True) = -1 Then : Return False : End If
                Else 'TEXT(35) 
                    strRequete = "ALTER TABLE NO_EMETTEUR ADD COLUMN DOS_EMETTEUR TEXT(35) ; "
                    If ExecuterRequete(strRequete, numBDD, True) = -1 Then : Return False : End If
                End If
            End If

            ' Reached only when no exception was thrown and no checked statement returned -1. The
            ' number passed is this step's own number.
            MajNumVersion(numBDD, 1)

        Catch ex As Exception
            ' Any exception, including one from RechercherColonne or MajNumVersion, is swallowed
            ' and reported only as False.
            Return False
        End Try

        Return True
    End Function

    ''' <summary>
    ''' Creates PROFILS_SE and RESTRICTION_COMPTE_PROFIL when they are missing. An existing table is
    ''' left as it is, even if its columns differ from the definitions here.
    ''' </summary>
    Private Function MAJ_SOCW_2() As Boolean
        Try

            Dim numBDD As Integer = AccesModules.ListeModule.ModuleSociete.BDD()

            If Not glstBddSql Is Nothing AndAlso glstBddSql.Contains(SQLGetDbNameFromModule(numBDD)) Then 'BDD EN SQL

                'DETECTION TABLE
                If Not RechercherTable("PROFILS_SE", numBDD) Then
                    ' PROFIL_SE is the primary key, so two rows cannot share the same profile
                    ' name. Each bit column is an independent flag with no default, so rows
                    ' inserted without it hold NULL.
                    Dim strReq As String = "CREATE TABLE PROFILS_SE " & _
                    " ( PROFIL_SE varchar(255) PRIMARY KEY ,  DATE_MODIF datetime, " & _
                    " DATE_DERNIERE_CONNEXION datetime," & _
                    " MDP varchar(255), " & _
                    " CHEMIN_DONNEES text, " & _
                    " CHEMIN_REMISE text, " & _
                    " CHEMIN_AFB text, " & _
                    " DROIT_ADMIN bit, " & _
                    " DROIT_GESTIONNAIRE_RISQUE bit, " & _
                    " RESTRICTION_COMPTE bit, " & _
                    " ACCES_PORT bit, " & _
                    " ACCES_PREL bit, " & _
                    " ACCES_SDD bit, " & _
                    " ACCES_VIR bit, " & _
                    " ACCES_SCT bit, " & _
                    " ACCES_OPESWIFT bit, " & _
                    " ACCES_VIREUR bit, " & _
                    " ACCES_VIRINT bit, " & _
                    " ACCES_REL bit, " & _
                    " ACCES_SOC bit, " & _
                    " ACCES_TRANS bit, " & _
                    " INTERDIRE_VISU_HISTO bit, " & _
                    " INTERDIRE_VISU_JOURNAL_TELETRANS bit, " & _
                    " INTERDIRE_VISU_JOURNAL_ACTION bit, " & _
                    " INTERDIRE_GESTION_CLIENT bit, " & _
                    " PROFIL_SUPPRIME bit)"
                    ' Unlike the column changes elsewhere in this module, the SQL path here does
                    ' check for -1, so a failed CREATE TABLE stops the step before version 2.
                    If ExecuterRequete(strReq, numBDD, True) = -1 Then : Return False : End If
                End If

                'MISE A JOUR TABLE
                If Not RechercherTable("RESTRICTION_COMPTE_PROFIL", numBDD) Then
                    ' Rows pair a PROFIL_SE value with a SOC_CODE and DOS_CODE. The schema
                    ' declares no foreign key or uniqueness on them, so the database accepts
                    ' duplicate or orphan rows. ID is generated by the engine, starting at 1 and
                    ' stepping by 1.
                    Dim strReq As String = "CREATE TABLE RESTRICTION_COMPTE_PROFIL " & _
                    " ( ID int IDENTITY(1,1) NOT NULL PRIMARY KEY , " & _
                    " PROFIL_SE varchar(255), " & _
                    " SOC_CODE int, " & _
                    " DOS_CODE int)"
                    If ExecuterRequete(strReq, numBDD, True) = -1 Then : Return False : End If
                End If

            Else 'BDD EN JET

                'DETECTION TABLE
                If Not RechercherTable("PROFILS_SE", numBDD) Then
                    ' Same column list as the SQL definition above, with memo for text and YesNo
                    ' for bit, so code reading PROFILS_SE sees the same names on both engines.
                    Dim strReq As String = "CREATE TABLE PROFILS_SE " & _
                    " ( PROFIL_SE varchar(255) PRIMARY KEY ,  DATE_MODIF datetime, " & _
                    " DATE_DERNIERE_CONNEXION datetime," & _
                    " MDP varchar(255), " & _
                    " CHEMIN_DONNEES memo, " & _
                    " CHEMIN_REMISE memo, " & _
                    " CHEMIN_AFB memo, " & _
                    " DROIT_ADMIN YesNo, " & _
                    " DROIT_GESTIONNAIRE_RISQUE YesNo, " & _
                    " RESTRICTION_COMPTE YesNo, " & _
                    " ACCES_PORT YesNo, " & _
                    " ACCES_PREL YesNo, " & _
                    " ACCES_SDD YesNo, " & _
                    " ACCES_VIR YesNo, " & _
                    " ACCES_SCT YesNo, " & _
                    " ACCES_OPESWIFT YesNo, " & _
                    " ACCES_VIREUR YesNo, " & _
                    " ACCES_VIRINT YesNo, " & _
                    " ACCES_REL YesNo, " & _
                    " ACCES_SOC YesNo, " & _
                    " ACCES_TRANS YesNo, " & _
                    " INTERDIRE_VISU_HISTO YesNo, " & _
                    " INTERDIRE_VISU_JOURNAL_TELETRANS YesNo, " & _
                    " INTERDIRE_VISU_JOURNAL_ACTION YesNo, " & _
                    " INTERDIRE_GESTION_CLIENT YesNo, " & _
                    " PROFIL_SUPPRIME YesNo)"
                    If ExecuterRequete(strReq, numBDD, True) = -1 Then : Return False : End If
                End If

                'MISE A JOUR TABLE
                If Not RechercherTable("RESTRICTION_COMPTE_PROFIL", numBDD) Then
                    ' autoincrement is the Jet counterpart of IDENTITY(1,1) in the SQL branch, and
                    ' integer stands in for int.
                    Dim strReq As String = "CREATE TABLE RESTRICTION_COMPTE_PROFIL " & _
                    " ( ID autoincrement PRIMARY KEY , " & _
                    " PROFIL_SE varchar(255), " & _
                    " SOC_CODE integer, " & _
                    " DOS_CODE integer)"
                    If ExecuterRequete(strReq, numBDD, True) = -1 Then : Return False : End If
                End If

            End If

            MajNumVersion(numBDD, 2)

        Catch ex As Exception
            Return False
        End Try

        Return True
    End Function

    ''' <summary>
    ''' Gives every DOMICILIATION_SOCIETE row with no DOS_TYPE the value 2. Rows that already have a
    ''' type keep it.
    ''' </summary>
    Private Function MAJ_SOCW_3() As Boolean
        Try

            Dim numBDD As Integer = AccesModules.ListeModule.ModuleSociete.BDD()

            ' One UPDATE serves both engines, so there is no SQL/Jet branch here. Rerunning is
            ' harmless: after the first run no row matches, the statement affects 0 rows, and 0
            ' passes the < 0 test.
            Dim strReq As String = "UPDATE DOMICILIATION_SOCIETE SET DOS_TYPE = 2 WHERE DOS_TYPE IS NULL"
            ' The < 0 test applies on both engines, so any negative result aborts before version
            ' 3.
            If ExecuterRequete(strReq, AccesModules.ListeModule.ModuleSociete.BDD(), True) < 0 Then : Return False : End If

            MajNumVersion(numBDD, 3)

        Catch ex As Exception
            Return False
        End Try

        Return True
    End Function

    ''' <summary>
    ''' Adds the INTERDIRE_VISU_VIREMENTS_SALAIRE flag to PROFILS_SE when absent, as bit on SQL and
    ''' YesNo on Jet. The table must already exist, which MAJ_SOCW_2 provides.
    ''' </summary>
    Private Function MAJ_SOCW_4() As Boolean
        Try

            Dim numBDD As Integer = AccesModules.ListeModule.ModuleSociete.BDD()

            If Not glstBddSql Is Nothing AndAlso glstBddSql.Contains(SQLGetDbNameFromModule(numBDD)) Then
                If Not RechercherColonne("PROFILS_SE", "INTERDIRE_VISU_VIREMENTS_SALAIRE", numBDD) Then 'bit
                    strRequete = "ALTER TABLE PROFILS_SE ADD COLUMN INTERDIRE_VISU_VIREMENTS_SALAIRE bit ; "
                    ExecuterRequete(strRequete, numBDD, True)
                End If
            Else
                If Not RechercherColonne("PROFILS_SE", "INTERDIRE_VISU_VIREMENTS_SALAIRE", numBDD) Then
                    strRequete = "ALTER TABLE PROFILS_SE ADD COLUMN INTERDIRE_VISU_VIREMENTS_SALAIRE YesNo ; "
                    If ExecuterRequete(strRequete, numBDD, True) = -1 Then : Return False : End If
                End If
            End If

            MajNumVersion(numBDD, 4)

        Catch ex As Exception
            Return False
        End Try

        Return True
    End Function

    ''' <summary>
    ''' Adds six columns across DOMICILIATION_SOCIETE, PROFILS_SE and SOCIETE, each guarded by its
    ''' own existence check, so a partly applied earlier run only adds what is still missing.
    ''' </summary>
    Private Function MAJ_SOCW_5() As Boolean
        Try

            Dim numBDD As Integer = AccesModules.ListeModule.ModuleSociete.BDD()

            If Not glstBddSql Is Nothing AndAlso glstBddSql.Contains(SQLGetDbNameFromModule(numBDD)) Then
                If Not RechercherColonne("DOMICILIATION_SOCIETE", "DOS_QXBAN_ENROLL", numBDD) Then
                    strRequete = "ALTER TABLE DOMICILIATION_SOCIETE ADD COLUMN DOS_QXBAN_ENROLL varchar(255) ; "
                    ExecuterRequete(strRequete, numBDD, True)
                End If

                If Not RechercherColonne("DOMICILIATION_SOCIETE", "DOS_QXBAN_RECEPTION", numBDD) Then
                    strRequete = "ALTER TABLE DOMICILIATION_SOCIETE ADD COLUMN DOS_QXBAN_RECEPTION varchar(255) ; "
                    ExecuterRequete(strRequete, numBDD, True)
                End If

                If Not RechercherColonne("DOMICILIATION_SOCIETE", "DOS_QXBAN", numBDD) Then
                    strRequete = "ALTER TABLE DOMICILIATION_SOCIETE ADD COLUMN DOS_QXBAN varchar(255) ; "
                    ExecuterRequete(strRequete, numBDD, True)
                End If

                If Not RechercherColonne("PROFILS_SE", "ACCES_SMR", numBDD) Then
                    strRequete = "ALTER TABLE PROFILS_SE ADD COLUMN ACCES_SMR bit ; "
                    ExecuterRequete(strRequete, numBDD, True)
                End If

                ' LOGO and TEXTE use the unbounded text type on SQL and memo on Jet, while the
                ' DOMICILIATION_SOCIETE columns are capped at varchar(255) on both.
                If Not RechercherColonne("SOCIETE", "LOGO", numBDD) Then
                    strRequete = "ALTER TABLE SOCIETE ADD COLUMN LOGO text ; "
                    ExecuterRequete(strRequete, numBDD, True)
                End If

                If Not RechercherColonne("SOCIETE", "TEXTE", numBDD) Then
                    strRequete = "ALTER TABLE SOCIETE ADD COLUMN TEXTE text ; "
                    ExecuterRequete(strRequete, numBDD, True)
                End If

            Else

                ' On Jet the checks run in order and the first -1 returns False, so columns after
                ' the failing one are not added until the step runs again. On that rerun, the
                ' columns already added are skipped by their checks.
                If Not RechercherColonne("DOMICILIATION_SOCIETE", "DOS_QXBAN_ENROLL", numBDD) Then
                    strRequete = "ALTER TABLE DOMICILIATION_SOCIETE ADD COLUMN DOS_QXBAN_ENROLL varchar(255) ; "
                    If ExecuterRequete(strRequete, numBDD, True) = -1 Then : Return False : End If
                End If

                If Not RechercherColonne("DOMICILIATION_SOCIETE", "DOS_QXBAN_RECEPTION", numBDD) Then
                    strRequete = "ALTER TABLE DOMICILIATION_SOCIETE ADD COLUMN DOS_QXBAN_RECEPTION varchar(255) ; "
                    If ExecuterRequete(strRequete, numBDD, True) = -1 Then : Return False : End If
                End If

                If Not RechercherColonne("DOMICILIATION_SOCIETE", "DOS_QXBAN", numBDD) Then
                    strRequete = "ALTER TABLE DOMICILIATION_SOCIETE ADD COLUMN DOS_QXBAN varchar(255) ; "
                    If ExecuterRequete(strRequete, numBDD, True) = -1 Then : Return False : End If
                End If

                If Not RechercherColonne("PROFILS_SE", "ACCES_SMR", numBDD) Then
                    strRequete = "ALTER TABLE PROFILS_SE ADD COLUMN ACCES_SMR YesNo ; "
                    If ExecuterRequete(strRequete, numBDD, True) = -1 Then : Return False : End If
                End If

                If Not RechercherColonne("SOCIETE", "LOGO", numBDD) Then
                    strRequete = "ALTER TABLE SOCIETE ADD COLUMN LOGO memo ; "
                    If ExecuterRequete(strRequete, numBDD, True) = -1 Then : Return False : End If
                End If

                If Not RechercherColonne("SOCIETE", "TEXTE", numBDD) Then
                    strRequete = "ALTER TABLE SOCIETE ADD COLUMN TEXTE memo ; "
                    If ExecuterRequete(strRequete, numBDD, True) = -1 Then : Return False : End If
                End If

            End If

            MajNumVersion(numBDD, 5)

        Catch ex As Exception
            Return False
        End Try

        Return True
    End Function

    ''' <summary>
    ''' Adds four varchar(255) columns with the ELLI_ prefix to COMPTE_COFACE when missing. The
    ''' statement text is the same on both engines and omits the COLUMN keyword; only the handling
    ''' of the ExecuterRequete result differs between the branches.
    ''' </summary>
    Private Function MAJ_SOCW_6() As Boolean
        Try

            Dim numBDD As Integer = AccesModules.ListeModule.ModuleSociete.BDD()

            If Not glstBddSql Is Nothing AndAlso glstBddSql.Contains(SQLGetDbNameFromModule(numBDD)) Then
                ' Each strReq is declared inside its own If block, so the name can be reused
                ' without clashing, and this step leaves the shared strRequete untouched.
                If Not RechercherColonne("COMPTE_COFACE", "ELLI_LOGIN", numBDD) Then
                    Dim strReq As String = "ALTER TABLE COMPTE_COFACE ADD ELLI_LOGIN varchar(255)"
                    ExecuterRequete(strReq, numBDD, True)
                End If
                If Not RechercherColonne("COMPTE_COFACE", "ELLI_MDP", numBDD) Then
                    Dim strReq As String = "ALTER TABLE COMPTE_COFACE ADD ELLI_MDP varchar(255)"
                    ExecuterRequete(strReq, numBDD, True)
                End If
                If Not RechercherColonne("COMPTE_COFACE", "ELLI_NumContrat", numBDD) Then
                    Dim strReq As String = "ALTER TABLE COMPTE_COFACE ADD ELLI_NumContrat varchar(255)"
                    ExecuterRequete(strReq, numBDD, True)
                End If
                If Not RechercherColonne("COMPTE_COFACE", "ELLI_NumClient", numBDD) Then
                    Dim strReq As String = "ALTER TABLE COMPTE_COFACE ADD ELLI_NumClient varchar(255)"
                    ExecuterRequete(strReq, numBDD, True)
                End If
            Else
                If Not RechercherColonne("COMPTE_COFACE", "ELLI_LOGIN", numBDD) Then
                    Dim strReq As String = "ALTER TABLE COMPTE_COFACE ADD ELLI_LOGIN varchar(255)"
                    If ExecuterRequete(strReq, numBDD, True) = -1 Then : Return False : End If
                End If
                If Not RechercherColonne("COMPTE_COFACE", "ELLI_MDP", numBDD) Then
                    Dim strReq As String = "ALTER TABLE COMPTE_COFACE ADD ELLI_MDP varchar(255)"
                    If ExecuterRequete(strReq, numBDD, True) = -1 Then : Return False : End If
                End If
                If Not RechercherColonne("COMPTE_COFACE", "ELLI_NumContrat", numBDD) Then
                    Dim strReq As String = "ALTER TABLE COMPTE_COFACE ADD ELLI_NumContrat varchar(255)"
                    If ExecuterRequete(strReq, numBDD, True) = -1 Then : Return False : End If
                End If
                If Not RechercherColonne("COMPTE_COFACE", "ELLI_NumClient", numBDD) Then
                    Dim strReq As String = "ALTER TABLE COMPTE_COFACE ADD ELLI_NumClient varchar(255)"
                    If ExecuterRequete(strReq, numBDD, True) = -1 Then : Return False : End If
                End If
            End If

            ' Stamps version 6 only after all four checks have run. On Jet, a failure earlier in
            ' the list returns False before this line.
            MajNumVersion(numBDD, 6)

        Catch ex As Exception
            Return False
        End Try

        Return True
    End Function

#End Region

#Region "Mises à jour de la base LOG"

    ''' <summary>
    ''' Creates PIECE_JOINTE in the log database when missing. Unlike the company steps, the
    ''' database number comes directly from ListeBDD.LOG rather than a module lookup.
    ''' </summary>
    Private Function MAJ_LOGW_1() As Boolean
        Try

            Dim numBDD As Integer = ListeBDD.LOG

            If Not glstBddSql Is Nothing AndAlso glstBddSql.Contains(SQLGetDbNameFromModule(numBDD)) Then
                If Not RechercherTable("PIECE_JOINTE", ListeBDD.LOG) Then
                    ' DATA_PIECE is unbounded (text here, memo on Jet), while the hash, path, name
                    ' and text columns are capped at 255 characters.
                    Dim strReq As String = "CREATE TABLE PIECE_JOINTE " & _
                    " ( ID int IDENTITY(1,1) NOT NULL PRIMARY KEY , " & _
                    " HASH_FICHIER varchar(255), " & _
                    " PATH_FICHIER varchar(255)," & _
                    " NOM_PIECE varchar(255), " & _
                    " DATA_PIECE text, " & _
                    " TEXTE_PIECE varchar(255))"
                    If ExecuterRequete(strReq, ListeBDD.LOG, True) = -1 Then : Return False : End If
                End If
            Else
                If Not RechercherTable("PIECE_JOINTE", ListeBDD.LOG) Then
                    Dim strReq As String = "CREATE TABLE PIECE_JOINTE " & _
                    " ( ID autoincrement PRIMARY KEY , " & _
                    " HASH_FICHIER varchar(255), " & _
                    " PATH_FICHIER varchar(255)," & _
                    " NOM_PIECE varchar(255), " & _
                    " DATA_PIECE memo, " & _
                    " TEXTE_PIECE varchar(255))"
                    If ExecuterRequete(strReq, ListeBDD.LOG, True) = -1 Then : Return False : End If
                End If
            End If

            ' The log steps stamp their own number plus one: MAJ_LOGW_1 records 2, MAJ_LOGW_2
            ' records 3, and so on up to 5 for MAJ_LOGW_4.
            MajNumVersion(ListeBDD.LOG, 2)

        Catch ex As Exception
            Return False
        End Try

        Return True
    End Function

    ''' <summary>
    ''' Makes Hash_Rapide in Contenu_Fichier a TEXT(255) column, retyping it if present and adding
    ''' it otherwise, then stamps version 3.
    ''' </summary>
    Private Function MAJ_LOGW_2() As Boolean
        Try

            Dim numBDD As Integer = ListeBDD.LOG

            If Not glstBddSql Is Nothing AndAlso glstBddSql.Contains(SQLGetDbNameFromModule(numBDD)) Then
                ' Both branches send identical statements; they differ only in whether a -1 from
                ' ExecuterRequete aborts the step.
                If RechercherColonne("Contenu_Fichier", "Hash_Rapide", ListeBDD.LOG) Then 'TEXT(255)
                    strRequete = "ALTER TABLE Contenu_Fichier ALTER COLUMN Hash_Rapide TEXT(255) ; "
                    ExecuterRequete(strRequete, ListeBDD.LOG, True)
                Else 'TEXT(255) 
                    strRequete = "ALTER TABLE Contenu_Fichier ADD COLUMN Hash_Rapide TEXT(255) ; "
                    ExecuterRequete(strRequete, ListeBDD.LOG, True)
                End If
            Else
                If RechercherColonne("Contenu_Fichier", "Hash_Rapide", ListeBDD.LOG) Then 'TEXT(255)
                    strRequete = "ALTER TABLE Contenu_Fichier ALTER COLUMN Hash_Rapide TEXT(255) ; "
                    If ExecuterRequete(strRequete, ListeBDD.LOG, True) = -1 Then : Return False : End If
                Else 'TEXT(255) 
                    strRequete = "ALTER TABLE Contenu_Fichier ADD COLUMN Hash_Rapide TEXT(255) ; "
                    If ExecuterRequete(strRequete, ListeBDD.LOG, True) = -1 Then : Return False : End If
                End If
            End If

            MajNumVersion(ListeBDD.LOG, 3)

        Catch ex As Exception
            Return False
        End Try

        Return True
    End Function

    ''' <summary>
    ''' Follows the MAJ_LOGW_2 pattern for Hash_Ebics: retype if present, add if absent, then stamp
    ''' version 4.
    ''' </summary>
    Private Function MAJ_LOGW_3() As Boolean
        Try

            Dim numBDD As Integer = ListeBDD.LOG

            If Not glstBddSql Is Nothing AndAlso glstBddSql.Contains(SQLGetDbNameFromModule(numBDD)) Then
                ' Uses ListeBDD.LOG directly in each call rather than the local numBDD, which
                ' holds the same value here.
                If RechercherColonne("Contenu_Fichier", "Hash_Ebics", ListeBDD.LOG) Then 'TEXT(255)
                    strRequete = "ALTER TABLE Contenu_Fichier ALTER COLUMN Hash_Ebics TEXT(255) ; "
                    ExecuterRequete(strRequete, ListeBDD.LOG, True)
                Else 'TEXT(255) 
                    strRequete = "ALTER TABLE Contenu_Fichier ADD COLUMN Hash_Ebics TEXT(255) ; "
                    ExecuterRequete(strRequete, ListeBDD.LOG, True)
                End If
            Else
                If RechercherColonne("Contenu_Fichier", "Hash_Ebics", ListeBDD.LOG) Then 'TEXT(255)
                    strRequete = "ALTER TABLE Contenu_Fichier ALTER COLUMN Hash_Ebics TEXT(255) ; "
                    If ExecuterRequete(strRequete, ListeBDD.LOG, True) = -1 Then : Return False : End If
                Else 'TEXT(255) 
                    strRequete = "ALTER TABLE Contenu_Fichier ADD COLUMN Hash_Ebics TEXT(255) ; "
                    If ExecuterRequete(strRequete, ListeBDD.LOG, True) = -1 Then : Return False : End If
                End If
            End If

            MajNumVersion(ListeBDD.LOG, 4)

        Catch ex As Exception
            Return False
        End Try

        Return True
    End Function

    ''' <summary>
    ''' Same pattern for Date_Analyse, declared as TEXT(255) rather than a date type, so the column
    ''' stores text and not a date value.
    ''' </summary>
    Private Function MAJ_LOGW_4() As Boolean
        Try

            Dim numBDD As Integer = ListeBDD.LOG

            If Not glstBddSql Is Nothing AndAlso glstBddSql.Contains(SQLGetDbNameFromModule(numBDD)) Then
                If RechercherColonne("Contenu_Fichier", "Date_Analyse", ListeBDD.LOG) Then 'TEXT(255)
                    strRequete = "ALTER TABLE Contenu_Fichier ALTER COLUMN Date_Analyse TEXT(255) ; "
                    ExecuterRequete(strRequete, ListeBDD.LOG, True)
                Else 'TEXT(255) 
                    strRequete = "ALTER TABLE Contenu_Fichier ADD COLUMN Date_Analyse TEXT(255) ; "
                    ExecuterRequete(strRequete, ListeBDD.LOG, True)
                End If
            Else
                If RechercherColonne("Contenu_Fichier", "Date_Analyse", ListeBDD.LOG) Then 'TEXT(255)
                    strRequete = "ALTER TABLE Contenu_Fichier ALTER COLUMN Date_Analyse TEXT(255) ; "
                    If ExecuterRequete(strRequete, ListeBDD.LOG, True) = -1 Then : Return False : End If
                Else 'TEXT(255) 
                    strRequete = "ALTER TABLE Contenu_Fichier ADD COLUMN Date_Analyse TEXT(255) ; "
                    If ExecuterRequete(strRequete, ListeBDD.LOG, True) = -1 Then : Return False : End If
                End If
            End If

            ' As in every step here, the version moves only after the column change has been
            ' issued. An exception jumps to the Catch and returns False instead.
            MajNumVersion(ListeBDD.LOG, 5)

        Catch ex As Exception
            Return False
        End Try

        Return True
    End Function

#End Region

End Module

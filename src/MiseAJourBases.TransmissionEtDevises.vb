' Schema upgrades for the transmission module database and the country and currency database, each
' function taking one step to a numbered version. Each step chooses a dialect by checking whether
' glstBddSql holds the name that SQLGetDbNameFromModule returns for the module: if so it sends
' statements typed float, bit, int and IDENTITY, otherwise statements typed double, YesNo, integer
' and autoincrement. Every ALTER, CREATE and fill is wrapped in a RechercherColonne or
' RechercherTable check, so rerunning a step skips work already done. ExecuterRequete runs each
' statement, and a return of -1 is read as failure. MajNumVersion records the version only after a
' step's statements have run, and any exception makes the step return False without undoing what
' already ran.
Imports AccesModules.BaseDeDonnees
Imports DevExpress.XtraEditors
Imports System.Security.Cryptography
Imports System.Runtime.InteropServices
Imports System.Net.Sockets
Imports AccesModules
Imports System.Data.SqlClient


Partial Public Module MiseAJourBases

#Region "Mise a jour de la base de donnees"

    '*****************************************************************************************************
    '* Cette fonction met a jour les modules des versions anterieures a la version compact 4.2.7.0 du 23 Septembre
    '*****************************************************************************************************
    Private Function MAJ_ETEW_4() As Boolean

        ' Adds a ceiling column PLAFOND to SIGN_SUPER_SIGNATAIRE, SIGN_PANIER and SIGN_COLLEGE,
        ' and two columns PLAFOND_1 and PLAFOND_2 to SIGN_P2P, then records version 4 for the
        ' transmission database.
        Try
            ' The same module id drives the dialect test, every column lookup, every statement and
            ' the version write, so all of them target one database.
            Dim IdModule As Integer = ListeModule.ModuleTransmission.BDD
            ' The And-Also order matters: Contains is only evaluated once glstBddSql is known not
            ' to be Nothing. When the list is missing or lacks this database's name, control falls
            ' to the Else branch and its other type names.
            If Not BaseDeDonnees.glstBddSql Is Nothing AndAlso BaseDeDonnees.glstBddSql.Contains(BaseDeDonnees.SQLGetDbNameFromModule(IdModule)) Then
                '************************************************************************************************************************************************************
                ' MISE A JOUR DE LA TABLE SIGN_SUPER_SIGNATAIRE
                '************************************************************************************************************************************************************
                If RechercherColonne("SIGN_SUPER_SIGNATAIRE", "PLAFOND", IdModule) = False Then
                    ' The column lookup makes the step repeatable: on a second run PLAFOND already
                    ' exists, both the ALTER and the UPDATE are skipped, and values set since then
                    ' are kept.
                    strRequete = "ALTER TABLE SIGN_SUPER_SIGNATAIRE ADD COLUMN PLAFOND float;"
                    If BaseDeDonnees.ExecuterRequete(strRequete, IdModule, True, Nothing, True, -1, Nothing) = -1 Then
                        Return False
                    End If
                    ' Existing rows are filled with twelve nines, that is 10^12 - 1. This is well
                    ' below 2^53, about 9.007 × 10^15, so a float or double column stores it
                    ' exactly. It is written only in the run that adds the column.
                    strRequete = "UPDATE SIGN_SUPER_SIGNATAIRE SET PLAFOND = 999999999999"
                    ' Here a -1 from either the ALTER or the UPDATE ends the upgrade with False,
                    ' before the version is recorded.
                    If BaseDeDonnees.ExecuterRequete(strRequete, IdModule, True, Nothing, True, -1, Nothing) = -1 Then
                        Return False
                    End If
                End If

                '************************************************************************************************************************************************************
                ' MISE A JOUR DE LA TABLE SIGN_PANIER
                '************************************************************************************************************************************************************
                If RechercherColonne("SIGN_PANIER", "PLAFOND", IdModule) = False Then
                    ' In this block and the next three SQL-branch blocks, the ALTER's return value
                    ' is not tested. Only a -1 from the following UPDATE makes the step return
                    ' False.
                    strRequete = "ALTER TABLE SIGN_PANIER ADD COLUMN PLAFOND float;"
                    BaseDeDonnees.ExecuterRequete(strRequete, IdModule, True, Nothing, True, -1, Nothing)
                    strRequete = "UPDATE SIGN_PANIER SET PLAFOND = 999999999999"
                    If BaseDeDonnees.ExecuterRequete(strRequete, IdModule, True, Nothing, True, -1, Nothing) = -1 Then
                        Return False
                    End If
                End If

                '************************************************************************************************************************************************************
                ' MISE A JOUR DE LA TABLE SIGN_P2P
                '************************************************************************************************************************************************************
                If RechercherColonne("SIGN_P2P", "PLAFOND_1", IdModule) = False Then
                    ' SIGN_P2P gets two separate ceiling columns. Each has its own lookup, so a
                    ' table that already has PLAFOND_1 only gains PLAFOND_2.
                    strRequete = "ALTER TABLE SIGN_P2P ADD COLUMN PLAFOND_1 float;"
                    BaseDeDonnees.ExecuterRequete(strRequete, IdModule, True, Nothing, True, -1, Nothing)
                    strRequete = "UPDATE SIGN_P2P SET PLAFOND_1 = 999999999999"
                    If BaseDeDonnees.ExecuterRequete(strRequete, IdModule, True, Nothing, True, -1, Nothing) = -1 Then
                        Return False
                    End If
                End If
                ' This guard is independent of the PLAFOND_1 block, and PLAFOND_2 gets the same
                ' twelve-nines fill in the run that adds it.
                If RechercherColonne("SIGN_P2P", "PLAFOND_2", IdModule) = False Then
                    strRequete = "ALTER TABLE SIGN_P2P ADD COLUMN PLAFOND_2 float;"
                    BaseDeDonnees.ExecuterRequete(strRequete, IdModule, True, Nothing, True, -1, Nothing)
                    strRequete = "UPDATE SIGN_P2P SET PLAFOND_2 = 999999999999"
                    If BaseDeDonnees.ExecuterRequete(strRequete, IdModule, True, Nothing, True, -1, Nothing) = -1 Then
                        Return False
                    End If
                End If

                '************************************************************************************************************************************************************
                ' MISE A JOUR DE LA TABLE SIGN_COLLEGE
                '************************************************************************************************************************************************************
                If RechercherColonne("SIGN_COLLEGE", "PLAFOND", IdModule) = False Then
                    ' SIGN_COLLEGE is the last table handled in this branch. Once its UPDATE
                    ' succeeds, control leaves the If and goes on to the version write.
                    strRequete = "ALTER TABLE SIGN_COLLEGE ADD COLUMN PLAFOND float;"
                    BaseDeDonnees.ExecuterRequete(strRequete, IdModule, True, Nothing, True, -1, Nothing)
                    strRequete = "UPDATE SIGN_COLLEGE SET PLAFOND = 999999999999"
                    If BaseDeDonnees.ExecuterRequete(strRequete, IdModule, True, Nothing, True, -1, Nothing) = -1 Then
                        Return False
                    End If
                End If
            Else

                '************************************************************************************************************************************************************
                ' MISE A JOUR DE LA TABLE SIGN_SUPER_SIGNATAIRE
                '************************************************************************************************************************************************************
                If RechercherColonne("SIGN_SUPER_SIGNATAIRE", "PLAFOND", IdModule) = False Then
                    ' In this branch the column is typed double, and both the ALTER and the UPDATE
                    ' are checked, so any -1 stops the step before the version is written.
                    strRequete = "ALTER TABLE SIGN_SUPER_SIGNATAIRE ADD COLUMN PLAFOND double;"
                    If BaseDeDonnees.ExecuterRequete(strRequete, IdModule, True, Nothing, True, -1, Nothing) = -1 Then
                        Return False
                    End If
                    strRequete = "UPDATE SIGN_SUPER_SIGNATAIRE SET PLAFOND = 999999999999"
                    If BaseDeDonnees.ExecuterRequete(strRequete, IdModule, True, Nothing, True, -1, Nothing) = -1 Then
                        Return False
                    End If
                End If

                '************************************************************************************************************************************************************
                ' MISE A JOUR DE LA TABLE SIGN_PANIER
                '************************************************************************************************************************************************************
                If RechercherColonne("SIGN_PANIER", "PLAFOND", IdModule) = False Then
                    ' This follows the SIGN_SUPER_SIGNATAIRE pattern: add the column as double,
                    ' fill it with twelve nines, and return False on a -1 from either statement.
                    strRequete = "ALTER TABLE SIGN_PANIER ADD COLUMN PLAFOND double;"
                    If BaseDeDonnees.ExecuterRequete(strRequete, IdModule, True, Nothing, True, -1, Nothing) = -1 Then
                        Return False
                    End If
                    strRequete = "UPDATE SIGN_PANIER SET PLAFOND = 999999999999"
                    If BaseDeDonnees.ExecuterRequete(strRequete, IdModule, True, Nothing, True, -1, Nothing) = -1 Then
                        Return False
                    End If
                End If

                '************************************************************************************************************************************************************
                ' MISE A JOUR DE LA TABLE SIGN_P2P
                '************************************************************************************************************************************************************
                If RechercherColonne("SIGN_P2P", "PLAFOND_1", IdModule) = False Then
                    ' The first of the two SIGN_P2P columns. It is typed double here, while the
                    ' other branch uses float for the same column.
                    strRequete = "ALTER TABLE SIGN_P2P ADD COLUMN PLAFOND_1 double;"
                    If BaseDeDonnees.ExecuterRequete(strRequete, IdModule, True, Nothing, True, -1, Nothing) = -1 Then
                        Return False
                    End If
                    strRequete = "UPDATE SIGN_P2P SET PLAFOND_1 = 999999999999"
                    If BaseDeDonnees.ExecuterRequete(strRequete, IdModule, True, Nothing, True, -1, Nothing) = -1 Then
                        Return False
                    End If
                End If
                If RechercherColonne("SIGN_P2P", "PLAFOND_2", IdModule) = False Then
                    ' The second SIGN_P2P column is added and filled only when it is still absent,
                    ' whatever the state of PLAFOND_1.
                    strRequete = "ALTER TABLE SIGN_P2P ADD COLUMN PLAFOND_2 double;"
                    If BaseDeDonnees.ExecuterRequete(strRequete, IdModule, True, Nothing, True, -1, Nothing) = -1 Then
                        Return False
                    End If
                    strRequete = "UPDATE SIGN_P2P SET PLAFOND_2 = 999999999999"
                    If BaseDeDonnees.ExecuterRequete(strRequete, IdModule, True, Nothing, True, -1, Nothing) = -1 Then
                        Return False
                    End If
                End If

                '************************************************************************************************************************************************************
                ' MISE A JOUR DE LA TABLE SIGN_COLLEGE
                '************************************************************************************************************************************************************
                If RechercherColonne("SIGN_COLLEGE", "PLAFOND", IdModule) = False Then
                    ' A failure on SIGN_COLLEGE returns False even though the earlier tables may
                    ' already have their columns. Because of the lookups, a rerun only redoes what
                    ' is missing.
                    strRequete = "ALTER TABLE SIGN_COLLEGE ADD COLUMN PLAFOND double;"
                    If BaseDeDonnees.ExecuterRequete(strRequete, IdModule, True, Nothing, True, -1, Nothing) = -1 Then
                        Return False
                    End If
                    strRequete = "UPDATE SIGN_COLLEGE SET PLAFOND = 999999999999"
                    If BaseDeDonnees.ExecuterRequete(strRequete, IdModule, True, Nothing, True, -1, Nothing) = -1 Then
                        Return False
                    End If
                End If
            End If

            ' Reached only when no checked statement returned -1. An exception thrown here is also
            ' caught and turns into False.
            MajNumVersion(IdModule, 4)
        Catch ex As Exception
            ' Statements already sent stay applied. Version 4 is simply not recorded, and the
            ' column lookups let a later attempt resume.
            Return False
        End Try

        ' True means every checked statement succeeded and MajNumVersion ran without throwing.
        Return True

    End Function


    '*****************************************************************************************************
    '* Cette fonction met a jour les modules des versions anterieures a la version TURBO 5.9.2.0 du 27 Novembre 2008
    '*****************************************************************************************************
    Private Function MAJ_ETEW_5() As Boolean

        ' Replaces the two SIGN_P2P ceiling columns added at version 4 with a single PLAFOND
        ' column, then records version 5.
        Try
            Dim IdModule As Integer = ListeModule.ModuleTransmission.BDD
            If Not BaseDeDonnees.glstBddSql Is Nothing AndAlso BaseDeDonnees.glstBddSql.Contains(BaseDeDonnees.SQLGetDbNameFromModule(IdModule)) Then
                '************************************************************************************************************************************************************
                ' MISE A JOUR DE LA TABLE SIGN_P2P
                '************************************************************************************************************************************************************
                If RechercherColonne("SIGN_P2P", "PLAFOND_1", IdModule) = True Then
                    ' PLAFOND_1 is dropped only when the lookup finds it. Its values are not
                    ' copied anywhere, because the new PLAFOND is filled with a constant.
                    strRequete = "ALTER TABLE SIGN_P2P DROP COLUMN PLAFOND_1;"
                    ' The drop's return value is not tested in this branch, so the step carries on
                    ' to the next lookup either way.
                    BaseDeDonnees.ExecuterRequete(strRequete, IdModule, True, Nothing, True, -1, Nothing)
                End If
                ' PLAFOND_2 is handled on its own, so a table that lost only one of the two
                ' columns earlier is still brought to the same shape.
                If RechercherColonne("SIGN_P2P", "PLAFOND_2", IdModule) = True Then
                    strRequete = "ALTER TABLE SIGN_P2P DROP COLUMN PLAFOND_2;"
                    BaseDeDonnees.ExecuterRequete(strRequete, IdModule, True, Nothing, True, -1, Nothing)
                End If
                If RechercherColonne("SIGN_P2P", "PLAFOND", IdModule) = False Then
                    ' The add comes after both drops, so the table ends with PLAFOND alone. On a
                    ' database where PLAFOND already exists, nothing is added or overwritten.
                    strRequete = "ALTER TABLE SIGN_P2P ADD COLUMN PLAFOND float;"
                    BaseDeDonnees.ExecuterRequete(strRequete, IdModule, True, Nothing, True, -1, Nothing)

                    ' Every existing row gets the same twelve-nines ceiling. Only this UPDATE's -1
                    ' stops the step in the SQL branch.
                    strRequete = "UPDATE SIGN_P2P SET PLAFOND = 999999999999"
                    If BaseDeDonnees.ExecuterRequete(strRequete, IdModule, True, Nothing, True, -1, Nothing) = -1 Then
                        Return False
                    End If
                End If
            Else
                '************************************************************************************************************************************************************
                ' MISE A JOUR DE LA TABLE SIGN_P2P
                '************************************************************************************************************************************************************
                If RechercherColonne("SIGN_P2P", "PLAFOND_1", IdModule) = True Then
                    ' In this branch each drop is checked, and a -1 returns False before PLAFOND
                    ' is added or the version is written.
                    strRequete = "ALTER TABLE SIGN_P2P DROP COLUMN PLAFOND_1;"
                    If BaseDeDonnees.ExecuterRequete(strRequete, IdModule, True, Nothing, True, -1, Nothing) = -1 Then
                        Return False
                    End If
                End If
                If RechercherColonne("SIGN_P2P", "PLAFOND_2", IdModule) = True Then
                    ' As with PLAFOND_1, the drop runs only if the column is present, and a failed
                    ' drop ends the step with False.
                    strRequete = "ALTER TABLE SIGN_P2P DROP COLUMN PLAFOND_2;"
                    If BaseDeDonnees.ExecuterRequete(strRequete, IdModule, True, Nothing, True, -1, Nothing) = -1 Then
                        Return False
                    End If
                End If
                If RechercherColonne("SIGN_P2P", "PLAFOND", IdModule) = False Then
                    ' The column is typed double here, the counterpart of float in the other
                    ' branch.
                    strRequete = "ALTER TABLE SIGN_P2P ADD COLUMN PLAFOND double;"
                    If BaseDeDonnees.ExecuterRequete(strRequete, IdModule, True, Nothing, True, -1, Nothing) = -1 Then
                        Return False
                    End If

                    ' The fill runs only on the pass that created PLAFOND, so rerunning the step
                    ' keeps ceilings edited afterwards.
                    strRequete = "UPDATE SIGN_P2P SET PLAFOND = 999999999999"
                    If BaseDeDonnees.ExecuterRequete(strRequete, IdModule, True, Nothing, True, -1, Nothing) = -1 Then
                        Return False
                    End If
                End If
            End If

            ' Version 5 is written once the drops and the add have gone through without a checked
            ' -1.
            MajNumVersion(IdModule, 5)
        Catch ex As Exception
            Return False
        End Try

        Return True

    End Function

    '*****************************************************************************************************
    '* Cette fonction met a jour la table de correspondance des formats de fichiers vs libellés Opérations 
    '*****************************************************************************************************
    Private Function MAJ_ETEW_6() As Boolean

        ' Creates the empty table CORRESPONDANCE_OPE, linking an ID_SERVEUR to a FILE_FORMAT and
        ' TYPE_FLUX pair, and records version 6. No rows are inserted.
        Try
            Dim IdModule As Integer = ListeModule.ModuleTransmission.BDD
            If Not BaseDeDonnees.glstBddSql Is Nothing AndAlso BaseDeDonnees.glstBddSql.Contains(BaseDeDonnees.SQLGetDbNameFromModule(IdModule)) Then
                '****************************************************************
                ' CREATION DE LA TABLE CORRESPONDANCE_OPE
                '****************************************************************
                If RechercherTable("CORRESPONDANCE_OPE", IdModule, Nothing) = False Then
                    ' IDENTITY(1,1) numbers ID_CORRESPONDANCE automatically, starting at 1 and
                    ' rising by 1 for each inserted row, so inserts need not supply it.
                    strRequete = "CREATE TABLE CORRESPONDANCE_OPE " _
                    & " ( ID_CORRESPONDANCE int IDENTITY(1,1) ," _
                    & "  ID_SERVEUR int," _
                    & "  FILE_FORMAT varchar(255), TYPE_FLUX varchar(255) )"
                    ' The CREATE's return value is not tested in this branch, so the version is
                    ' written even when the statement returns -1.
                    BaseDeDonnees.ExecuterRequete(strRequete, IdModule, True, Nothing, True, -1, Nothing)
                End If
            Else
                '****************************************************************
                ' CREATION DE LA TABLE CORRESPONDANCE_OPE
                '****************************************************************
                If RechercherTable("CORRESPONDANCE_OPE", IdModule, Nothing) = False Then
                    ' autoincrement gives the same automatic key numbering in this dialect.
                    ' integer replaces int for ID_SERVEUR, and the varchar(255) columns are
                    ' unchanged.
                    strRequete = "CREATE TABLE CORRESPONDANCE_OPE " _
                    & " ( ID_CORRESPONDANCE autoincrement ," _
                    & "  ID_SERVEUR integer," _
                    & "  FILE_FORMAT varchar(255), TYPE_FLUX varchar(255) )"
                    ' Here a -1 from the CREATE ends the step with False before version 6 is
                    ' written.
                    If BaseDeDonnees.ExecuterRequete(strRequete, IdModule, True, Nothing, True, -1, Nothing) = -1 Then
                        Return False
                    End If
                End If
            End If
            '******************************************************
            'Maj du numéro de version de la base de données
            '******************************************************
            MajNumVersion(IdModule, 6)

        Catch ex As Exception
            Return False
        End Try

        Return True

    End Function

    '*****************************************************************************************************
    '* Cette fonction met a jour la table de parametrage EBICS
    '*****************************************************************************************************
    Private Function MAJ_ETEW_7() As Boolean

        ' Adds two flag columns, PROFIL_T_ALLER and PROFIL_T_RETOUR, to SERV_EBICS with every
        ' existing row set to off, then records version 7.
        Try
            Dim IdModule As Integer = ListeModule.ModuleTransmission.BDD
            If Not BaseDeDonnees.glstBddSql Is Nothing AndAlso BaseDeDonnees.glstBddSql.Contains(BaseDeDonnees.SQLGetDbNameFromModule(IdModule)) Then
                If RechercherColonne("SERV_EBICS", "PROFIL_T_ALLER", IdModule) = False Then
                    ' The flag is a bit column. Each of the two flags has its own lookup, so a
                    ' rerun adds only the one still missing.
                    strRequete = "ALTER TABLE SERV_EBICS ADD COLUMN PROFIL_T_ALLER bit;"
                    BaseDeDonnees.ExecuterRequete(strRequete, IdModule, True, Nothing, True, -1, Nothing)

                    ' Existing rows are set to 0, so no row keeps an empty flag after the column
                    ' appears.
                    strRequete = "UPDATE SERV_EBICS SET PROFIL_T_ALLER = 0"
                    If BaseDeDonnees.ExecuterRequete(strRequete, IdModule, True, Nothing, True, -1, Nothing) = -1 Then
                        Return False
                    End If
                End If
                If RechercherColonne("SERV_EBICS", "PROFIL_T_RETOUR", IdModule) = False Then
                    ' Same pattern as PROFIL_T_ALLER: the ALTER is not tested, and only the
                    ' UPDATE's -1 stops the step.
                    strRequete = "ALTER TABLE SERV_EBICS ADD COLUMN PROFIL_T_RETOUR bit;"
                    BaseDeDonnees.ExecuterRequete(strRequete, IdModule, True, Nothing, True, -1, Nothing)

                    strRequete = "UPDATE SERV_EBICS SET PROFIL_T_RETOUR = 0"
                    If BaseDeDonnees.ExecuterRequete(strRequete, IdModule, True, Nothing, True, -1, Nothing) = -1 Then
                        Return False
                    End If
                End If
            Else
                '******************************************************
                'Ajout colonne PROFIL_T_ALLER
                '******************************************************
                If RechercherColonne("SERV_EBICS", "PROFIL_T_ALLER", IdModule) = False Then
                    ' YesNo is the boolean type in this dialect. Its fill below uses false rather
                    ' than 0.
                    strRequete = "ALTER TABLE SERV_EBICS ADD COLUMN PROFIL_T_ALLER YesNo;"
                    '********************************************************************
                    'Exécuter la requete sans fenetre de warning
                    '********************************************************************
                    If BaseDeDonnees.ExecuterRequete(strRequete, IdModule, True, Nothing, True, -1, Nothing) = -1 Then
                        Return False
                    End If

                    'mise à jour des données
                    '*************************
                    strRequete = "UPDATE SERV_EBICS SET PROFIL_T_ALLER = false"
                    ' The UPDATE runs only after the ALTER succeeded, so a failure of either one
                    ' ends the step before the second flag is touched.
                    If BaseDeDonnees.ExecuterRequete(strRequete, IdModule, True, Nothing, True, -1, Nothing) = -1 Then
                        Return False
                    End If
                End If

                '****************************************************
                'Ajout colonne PROFIL_T_RETOUR
                '*****************************************************
                If RechercherColonne("SERV_EBICS", "PROFIL_T_RETOUR", IdModule) = False Then
                    ' This second flag follows the same add-then-fill order and runs whether or
                    ' not PROFIL_T_ALLER was added in this run.
                    strRequete = "ALTER TABLE SERV_EBICS ADD COLUMN PROFIL_T_RETOUR YesNo;"
                    '********************************************************************
                    'Exécuter la requete sans fenetre de warning
                    '********************************************************************
                    If BaseDeDonnees.ExecuterRequete(strRequete, IdModule, True, Nothing, True, -1, Nothing) = -1 Then
                        Return False
                    End If

                    'mise à jour des données
                    '*************************
                    strRequete = "UPDATE SERV_EBICS SET PROFIL_T_RETOUR = false"
                    ' A -1 here returns False, leaving PROFIL_T_RETOUR added but unfilled. A rerun
                    ' skips it, because the lookup finds the column.
                    If BaseDeDonnees.ExecuterRequete(strRequete, IdModule, True, Nothing, True, -1, Nothing) = -1 Then
                        Return False
                    End If
                End If
            End If

            '******************************************************
            'Maj du numéro de version de la base de données
            '******************************************************
            MajNumVersion(IdModule, 7)

        Catch ex As Exception
            Return False
        End Try

        Return True

    End Function

    '*****************************************************************************************************
    '* Cette fonction met a jour la table RELANCE
    '*****************************************************************************************************
    Private Function MAJ_ETEW_8() As Boolean

        ' Adds to RELANCE an integer IDEXE column with an index on it and a datetime column
        ' TIMESTAMP_EXE, then records version 8.
        Try
            Dim IdModule As Integer = ListeModule.ModuleTransmission.BDD
            If Not BaseDeDonnees.glstBddSql Is Nothing AndAlso BaseDeDonnees.glstBddSql.Contains(BaseDeDonnees.SQLGetDbNameFromModule(IdModule)) Then
                If RechercherColonne("RELANCE", "IDEXE", IdModule) = False Then
                    ' Both branches check the ALTER and the CREATE INDEX here, unlike several
                    ' other SQL-branch blocks in this file.
                    strRequete = "ALTER TABLE RELANCE ADD COLUMN IDEXE int;"
                    If BaseDeDonnees.ExecuterRequete(strRequete, IdModule, True, Nothing, True, -1, Nothing) = -1 Then
                        Return False
                    End If

                    ' The index is built only in the run that adds IDEXE, because it sits inside
                    ' the same guard. If IDEXE already exists, no index statement is sent.
                    strRequete = "CREATE INDEX indexIDEXE  ON RELANCE  (IDEXE)"
                    If BaseDeDonnees.ExecuterRequete(strRequete, IdModule, True, Nothing, True, -1, Nothing) = -1 Then
                        Return False
                    End If
                End If

                If RechercherColonne("RELANCE", "TIMESTAMP_EXE", IdModule) = False Then
                    ' No UPDATE follows, so existing rows are not given a value for TIMESTAMP_EXE.
                    strRequete = "ALTER TABLE RELANCE ADD COLUMN TIMESTAMP_EXE datetime;"
                    '********************************************************************
                    'Exécuter la requete sans fenetre de warning
                    '********************************************************************
                    If BaseDeDonnees.ExecuterRequete(strRequete, IdModule, True, Nothing, True, -1, Nothing) = -1 Then
                        Return False
                    End If
                End If
            Else
                '******************************************************
                'Ajout colonne IDEXE
                '******************************************************
                If RechercherColonne("RELANCE", "IDEXE", IdModule) = False Then
                    ' This dialect spells the type integer. The index statement below is identical
                    ' in both branches.
                    strRequete = "ALTER TABLE RELANCE ADD COLUMN IDEXE integer;"
                    '********************************************************************
                    'Exécuter la requete sans fenetre de warning
                    '********************************************************************
                    If BaseDeDonnees.ExecuterRequete(strRequete, IdModule, True, Nothing, True, -1, Nothing) = -1 Then
                        Return False
                    End If

                    'Création de l'index sur IDEXE
                    '*****************************
                    strRequete = "CREATE INDEX indexIDEXE  ON RELANCE  (IDEXE)"
                    ' A -1 from the index creation returns False with IDEXE already added. A rerun
                    ' then skips both the column and the index.
                    If BaseDeDonnees.ExecuterRequete(strRequete, IdModule, True, Nothing, True, -1, Nothing) = -1 Then
                        Return False
                    End If
                End If

                '******************************************************
                'Ajout colonne TIMESTAMP_EXE
                '******************************************************
                If RechercherColonne("RELANCE", "TIMESTAMP_EXE", IdModule) = False Then
                    ' The datetime column is added without a fill, the same as in the other
                    ' branch.
                    strRequete = "ALTER TABLE RELANCE ADD COLUMN TIMESTAMP_EXE datetime;"
                    '********************************************************************
                    'Exécuter la requete sans fenetre de warning
                    '********************************************************************
                    If BaseDeDonnees.ExecuterRequete(strRequete, IdModule, True, Nothing, True, -1, Nothing) = -1 Then
                        Return False
                    End If
                End If
            End If

            '******************************************************
            'Maj du numéro de version de la base de données
            '******************************************************
            MajNumVersion(IdModule, 8)

        Catch ex As Exception
            ' Any exception, including one from MajNumVersion, makes the step return False and
            ' leaves version 8 unrecorded.
            Return False
        End Try

        Return True

    End Function

#Region "MISE A JOUR DE LA BASE PS_PAYS ET DEVISES"


    '*****************************************************************************************************
    '* Cette fonction met a jour les modules des versions anterieures a la version LCRDILTRANS 3.
    '*****************************************************************************************************
    Private Function MAJ_PAYS_DEVISES_3() As Boolean

        ' Adds a DEV_DATE_MAJ datetime column to DEVISE in the country and currency database, then
        ' records version 4 for that database.
        Try
            ' IdModule is used only for the dialect test. The lookup, the statements and the
            ' version write pass ListeBDD.PAYSDEVISE directly, which is the same value.
            Dim IdModule As Integer = ListeBDD.PAYSDEVISE
            If Not BaseDeDonnees.glstBddSql Is Nothing AndAlso BaseDeDonnees.glstBddSql.Contains(BaseDeDonnees.SQLGetDbNameFromModule(IdModule)) Then
                '**************************************************
                '* Alimentation de la colonne DEV_DATE_MAJ
                '**************************************************
                If RechercherColonne("DEVISE", "DEV_DATE_MAJ", ListeBDD.PAYSDEVISE) = False Then
                    Dim laRequete As String = "ALTER TABLE DEVISE ADD COLUMN DEV_DATE_MAJ datetime;"
                    ' The ALTER's return value is not tested in this branch, and no fill follows,
                    ' so existing DEVISE rows get no date.
                    BaseDeDonnees.ExecuterRequete(laRequete, ListeBDD.PAYSDEVISE, True, Nothing, True, -1, Nothing)
                End If
            Else
                '**************************************************
                '* Alimentation de la colonne DEV_DATE_MAJ
                '**************************************************
                If RechercherColonne("DEVISE", "DEV_DATE_MAJ", ListeBDD.PAYSDEVISE) = False Then
                    Dim laRequete As String = "ALTER TABLE DEVISE ADD COLUMN DEV_DATE_MAJ datetime;"
                    ' Here a -1 from the ALTER returns False before the version is written.
                    If BaseDeDonnees.ExecuterRequete(laRequete, ListeBDD.PAYSDEVISE, True, Nothing, True, -1, Nothing) = -1 Then
                        Return False
                    End If
                End If
            End If

            ' Writes 4 as the PAYSDEVISE version, one higher than the number in the function's
            ' name.
            MajNumVersion(ListeBDD.PAYSDEVISE, 4)
        Catch ex As Exception
            Return False
        End Try

        ' True is returned once the column is present or added and the version write did not
        ' throw.
        Return True

    End Function
#End Region


#End Region

End Module

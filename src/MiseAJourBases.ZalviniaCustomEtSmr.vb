' Schema upgrade steps for the ZALVINIA, CUSTOM and SMR databases, each bringing one database to
' one version and recording it through MajNumVersion as its last action. Every step except
' MAJ_SMR_1 picks a dialect by checking whether BaseDeDonnees.glstBddSql lists the database's SQL
' name. If it does, the step issues SQL types (int, bit, text, float, CURRENT_TIMESTAMP);
' otherwise it issues Access types (integer, YesNo, memo, double, NOW()). Schema changes are
' guarded by RechercherColonne or RechercherTable, and the statement text passes through the
' shared module field strRequete. MAJ_SMR_1 instead compacts two Access files on disk with DAO,
' keeping a copy to restore if the compacted file cannot be opened, then writes version 1 for both
' databases.
Imports ADODB
Imports System.Data.OleDb
Imports System.IO
Imports System.Reflection

Imports DevExpress

Partial Public Module MiseAJourBases

    ''' <summary>
    ''' Brings the ZALVINIA database to version 6. Each column is added only when RechercherColonne does
    ''' not find it, so running the step again adds just what is missing. Any exception returns
    ''' False before the version is written.
    ''' </summary>
    Private Function MAJ_ZALVINIA_6() As Boolean
        ' The Try also covers MajNumVersion, so if writing the version throws, the step returns
        ' False even though the columns may already have been added.
        Try

            ' intNumBDD serves only the dialect test; each statement below calls
            ' ModuleZALVINIA.BDD() again.
            Dim intNumBDD As Integer = AccesModules.ListeModule.ModuleZALVINIA.BDD()

            ' The SQL branch runs only when glstBddSql is not Nothing and contains the name that
            ' SQLGetDbNameFromModule returns for this database; AndAlso keeps Contains from being
            ' called on Nothing, and every other case takes the Access branch.
            If BaseDeDonnees.glstBddSql IsNot Nothing AndAlso _
               BaseDeDonnees.glstBddSql.Contains(BaseDeDonnees.SQLGetDbNameFromModule(intNumBDD)) Then

                ' In this branch the value returned by ExecuterRequete is never checked, so only
                ' an exception keeps version 6 from being written.
                If RechercherColonne("AUTH_SEV2", "PROFONDEUR_J_GRAPHIQUE", AccesModules.ListeModule.ModuleZALVINIA.BDD()) = False Then
                    strRequete = "ALTER TABLE AUTH_SEV2 ADD COLUMN PROFONDEUR_J_GRAPHIQUE int;"
                    BaseDeDonnees.ExecuterRequete(strRequete, AccesModules.ListeModule.ModuleZALVINIA.BDD())
                    ' The value 50 is written only in the run that creates the column, so a rerun
                    ' never resets values already changed in existing rows.
                    BaseDeDonnees.ExecuterRequete("UPDATE AUTH_SEV2 SET PROFONDEUR_J_GRAPHIQUE = 50", AccesModules.ListeModule.ModuleZALVINIA.BDD())
                End If

                If RechercherColonne("AUTH_SEV2", "TRANSMISSION_AUTO", AccesModules.ListeModule.ModuleZALVINIA.BDD()) = False Then
                    strRequete = "ALTER TABLE AUTH_SEV2 ADD COLUMN TRANSMISSION_AUTO bit;"
                    BaseDeDonnees.ExecuterRequete(strRequete, AccesModules.ListeModule.ModuleZALVINIA.BDD())
                End If

                If RechercherColonne("AUTH_SEV2", "PROFIL_SE_TRANSMISSION", AccesModules.ListeModule.ModuleZALVINIA.BDD()) = False Then
                    strRequete = "ALTER TABLE AUTH_SEV2 ADD COLUMN PROFIL_SE_TRANSMISSION varchar(255);"
                    BaseDeDonnees.ExecuterRequete(strRequete, AccesModules.ListeModule.ModuleZALVINIA.BDD())
                End If

                If RechercherColonne("SYNC_FILE_ZALVINIA", "DERNIER_ESSAI_ENVOI", AccesModules.ListeModule.ModuleZALVINIA.BDD()) = False Then
                    strRequete = "ALTER TABLE SYNC_FILE_ZALVINIA ADD COLUMN DERNIER_ESSAI_ENVOI datetime;"
                    BaseDeDonnees.ExecuterRequete(strRequete, AccesModules.ListeModule.ModuleZALVINIA.BDD())
                End If

            Else

                ' Same four columns with Access type names. Here a -1 from any ALTER returns False
                ' and MajNumVersion is not reached, while columns added before the failure stay in
                ' place; the guards skip those columns on a later call.
                If RechercherColonne("AUTH_SEV2", "PROFONDEUR_J_GRAPHIQUE", AccesModules.ListeModule.ModuleZALVINIA.BDD()) = False Then
                    strRequete = "ALTER TABLE AUTH_SEV2 ADD COLUMN PROFONDEUR_J_GRAPHIQUE integer;"
                    If BaseDeDonnees.ExecuterRequete(strRequete, AccesModules.ListeModule.ModuleZALVINIA.BDD()) = -1 Then Return False
                    ' The result of the seeding UPDATE is not checked, so a failed update does not
                    ' stop the step.
                    BaseDeDonnees.ExecuterRequete("UPDATE AUTH_SEV2 SET PROFONDEUR_J_GRAPHIQUE = 50", AccesModules.ListeModule.ModuleZALVINIA.BDD())
                End If

                If RechercherColonne("AUTH_SEV2", "TRANSMISSION_AUTO", AccesModules.ListeModule.ModuleZALVINIA.BDD()) = False Then
                    strRequete = "ALTER TABLE AUTH_SEV2 ADD COLUMN TRANSMISSION_AUTO YesNo;"
                    If BaseDeDonnees.ExecuterRequete(strRequete, AccesModules.ListeModule.ModuleZALVINIA.BDD()) = -1 Then Return False
                End If

                If RechercherColonne("AUTH_SEV2", "PROFIL_SE_TRANSMISSION", AccesModules.ListeModule.ModuleZALVINIA.BDD()) = False Then
                    strRequete = "ALTER TABLE AUTH_SEV2 ADD COLUMN PROFIL_SE_TRANSMISSION varchar(255);"
                    If BaseDeDonnees.ExecuterRequete(strRequete, AccesModules.ListeModule.ModuleZALVINIA.BDD()) = -1 Then Return False
                End If

                If RechercherColonne("SYNC_FILE_ZALVINIA", "DERNIER_ESSAI_ENVOI", AccesModules.ListeModule.ModuleZALVINIA.BDD()) = False Then
                    strRequete = "ALTER TABLE SYNC_FILE_ZALVINIA ADD COLUMN DERNIER_ESSAI_ENVOI datetime;"
                    If BaseDeDonnees.ExecuterRequete(strRequete, AccesModules.ListeModule.ModuleZALVINIA.BDD()) = -1 Then Return False
                End If

            End If

            ' Reached only when no Return False fired, after every column check in the chosen
            ' branch.
            MajNumVersion(AccesModules.ListeModule.ModuleZALVINIA.BDD(), 6)

        Catch ex As System.Exception
            Return False
        End Try

        Return True

    End Function

    ''' <summary>
    ''' Brings ZALVINIA to version 7 by adding ETAT_TELETRANS_AUTO as varchar(255) in both dialects;
    ''' unlike versions 6, 8 and 9, no UPDATE follows the column creation.
    ''' </summary>
    Private Function MAJ_ZALVINIA_7() As Boolean
        Try

            Dim intNumBDD As Integer = AccesModules.ListeModule.ModuleZALVINIA.BDD()

            If BaseDeDonnees.glstBddSql IsNot Nothing AndAlso _
               BaseDeDonnees.glstBddSql.Contains(BaseDeDonnees.SQLGetDbNameFromModule(intNumBDD)) Then

                If RechercherColonne("AUTH_SEV2", "ETAT_TELETRANS_AUTO", AccesModules.ListeModule.ModuleZALVINIA.BDD()) = False Then
                    strRequete = "ALTER TABLE AUTH_SEV2 ADD COLUMN ETAT_TELETRANS_AUTO varchar(255);"
                    BaseDeDonnees.ExecuterRequete(strRequete, AccesModules.ListeModule.ModuleZALVINIA.BDD())
                End If

            Else

                If RechercherColonne("AUTH_SEV2", "ETAT_TELETRANS_AUTO", AccesModules.ListeModule.ModuleZALVINIA.BDD()) = False Then
                    strRequete = "ALTER TABLE AUTH_SEV2 ADD COLUMN ETAT_TELETRANS_AUTO varchar(255);"
                    ' Only the Access branch turns a -1 result into False; the SQL branch above
                    ' goes on to the version write.
                    If BaseDeDonnees.ExecuterRequete(strRequete, AccesModules.ListeModule.ModuleZALVINIA.BDD()) = -1 Then Return False
                End If

            End If

            MajNumVersion(AccesModules.ListeModule.ModuleZALVINIA.BDD(), 7)

        Catch ex As System.Exception
            Return False
        End Try

        Return True

    End Function

    ''' <summary>
    ''' Brings ZALVINIA to version 8 by adding NB_SEM_MAX and setting it to -1 on every existing
    ''' row, only in the run that creates the column.
    ''' </summary>
    Private Function MAJ_ZALVINIA_8() As Boolean
        Try

            Dim intNumBDD As Integer = AccesModules.ListeModule.ModuleZALVINIA.BDD()

            If BaseDeDonnees.glstBddSql IsNot Nothing AndAlso _
               BaseDeDonnees.glstBddSql.Contains(BaseDeDonnees.SQLGetDbNameFromModule(intNumBDD)) Then

                If RechercherColonne("AUTH_SEV2", "NB_SEM_MAX", AccesModules.ListeModule.ModuleZALVINIA.BDD()) = False Then
                    strRequete = "ALTER TABLE AUTH_SEV2 ADD COLUMN NB_SEM_MAX int;"
                    BaseDeDonnees.ExecuterRequete(strRequete, AccesModules.ListeModule.ModuleZALVINIA.BDD())

                    ' In the SQL branch this UPDATE runs whatever the ALTER returned.
                    strRequete = "UPDATE AUTH_SEV2 SET NB_SEM_MAX = -1"
                    BaseDeDonnees.ExecuterRequete(strRequete, AccesModules.ListeModule.ModuleZALVINIA.BDD())
                End If

            Else

                If RechercherColonne("AUTH_SEV2", "NB_SEM_MAX", AccesModules.ListeModule.ModuleZALVINIA.BDD()) = False Then
                    strRequete = "ALTER TABLE AUTH_SEV2 ADD COLUMN NB_SEM_MAX integer;"
                    ' A -1 here returns before the UPDATE, so in this branch the -1 value is
                    ' written only after a successful ALTER.
                    If BaseDeDonnees.ExecuterRequete(strRequete, AccesModules.ListeModule.ModuleZALVINIA.BDD()) = -1 Then Return False

                    strRequete = "UPDATE AUTH_SEV2 SET NB_SEM_MAX = -1"
                    BaseDeDonnees.ExecuterRequete(strRequete, AccesModules.ListeModule.ModuleZALVINIA.BDD())
                End If

            End If

            MajNumVersion(AccesModules.ListeModule.ModuleZALVINIA.BDD(), 8)

        Catch ex As System.Exception
            Return False
        End Try

        Return True

    End Function

    ''' <summary>
    ''' Brings ZALVINIA to version 9 by adding TYPE_SOLDE and seeding it from the ini file, in the
    ''' same column-guarded way as the earlier steps.
    ''' </summary>
    Private Function MAJ_ZALVINIA_9() As Boolean
        Try

            Dim intNumBDD As Integer = AccesModules.ListeModule.ModuleZALVINIA.BDD()

            If BaseDeDonnees.glstBddSql IsNot Nothing AndAlso _
               BaseDeDonnees.glstBddSql.Contains(BaseDeDonnees.SQLGetDbNameFromModule(intNumBDD)) Then

                If RechercherColonne("AUTH_SEV2", "TYPE_SOLDE", AccesModules.ListeModule.ModuleZALVINIA.BDD()) = False Then
                    strRequete = "ALTER TABLE AUTH_SEV2 ADD COLUMN TYPE_SOLDE int;"
                    BaseDeDonnees.ExecuterRequete(strRequete, AccesModules.ListeModule.ModuleZALVINIA.BDD())

                    ' The initial TYPE_SOLDE comes from key TypeSolde of section ZALVINIA in
                    ' RalreRex.ini beside the executable, with "0" when the key is absent. It is
                    ' read once, when the column is created, so later edits to the file do not
                    ' reach the table.
                    Dim gobjFichierIni As New GestionDesFichiersIni.GestionFichierIni(My.Application.Info.DirectoryPath & "\RalreRex.ini")
                    ' The ini text passes through General.TransformeCInt, and its result is
                    ' concatenated into the UPDATE, so the SQL text carries only that function's
                    ' output.
                    BaseDeDonnees.ExecuterRequete("UPDATE AUTH_SEV2 SET TYPE_SOLDE = " & General.TransformeCInt(gobjFichierIni.LireINI("ZALVINIA", "TypeSolde", "0")), AccesModules.ListeModule.ModuleZALVINIA.BDD())
                End If

            Else

                If RechercherColonne("AUTH_SEV2", "TYPE_SOLDE", AccesModules.ListeModule.ModuleZALVINIA.BDD()) = False Then
                    strRequete = "ALTER TABLE AUTH_SEV2 ADD COLUMN TYPE_SOLDE integer;"
                    If BaseDeDonnees.ExecuterRequete(strRequete, AccesModules.ListeModule.ModuleZALVINIA.BDD()) = -1 Then Return False

                    Dim gobjFichierIni As New GestionDesFichiersIni.GestionFichierIni(My.Application.Info.DirectoryPath & "\RalreRex.ini")
                    ' The ini read and the UPDATE are the same as in the SQL branch; only the
                    ' ALTER before them is checked for -1.
                    BaseDeDonnees.ExecuterRequete("UPDATE AUTH_SEV2 SET TYPE_SOLDE = " & General.TransformeCInt(gobjFichierIni.LireINI("ZALVINIA", "TypeSolde", "0")), AccesModules.ListeModule.ModuleZALVINIA.BDD())
                End If
            End If

            MajNumVersion(AccesModules.ListeModule.ModuleZALVINIA.BDD(), 9)

        Catch ex As System.Exception
            Return False
        End Try

        Return True

    End Function

    ''' <summary>
    ''' Creates GENERATION_REF_MANDAT in the CUSTOM database if absent. Unlike the ZALVINIA steps, both
    ''' dialects return False on a -1 result.
    ''' </summary>
    Private Function MAJ_CUSTOM_1() As Boolean
        Try

            ' CUSTOM is addressed through BaseDeDonnees.ListeBDD.CUSTOM directly, both for the
            ' dialect test and for the statements, instead of through a module's BDD() value.
            If BaseDeDonnees.glstBddSql IsNot Nothing AndAlso _
                BaseDeDonnees.glstBddSql.Contains(BaseDeDonnees.SQLGetDbNameFromModule(BaseDeDonnees.ListeBDD.CUSTOM)) Then

                ' CREATION TABLE GENERATION_REF_MANDAT
                If RechercherTable("GENERATION_REF_MANDAT", BaseDeDonnees.ListeBDD.CUSTOM) = False Then
                    ' DATE_CREATION defaults to the insertion time, so an insert that lists only
                    ' EXPRESSION still gets a timestamp; the Access branch gets the same effect
                    ' with memo and NOW().
                    strRequete = "CREATE TABLE GENERATION_REF_MANDAT " & _
                                 " ( EXPRESSION text , " & _
                                 " DATE_CREATION datetime DEFAULT CURRENT_TIMESTAMP )"

                    If BaseDeDonnees.ExecuterRequete(strRequete, BaseDeDonnees.ListeBDD.CUSTOM) = -1 Then Return False
                End If
            Else
                ' CREATION TABLE GENERATION_REF_MANDAT
                If RechercherTable("GENERATION_REF_MANDAT", BaseDeDonnees.ListeBDD.CUSTOM) = False Then
                    strRequete = "CREATE TABLE GENERATION_REF_MANDAT " & _
                                 " ( EXPRESSION memo , " & _
                                 " DATE_CREATION datetime DEFAULT NOW() )"

                    If BaseDeDonnees.ExecuterRequete(strRequete, BaseDeDonnees.ListeBDD.CUSTOM) = -1 Then Return False
                End If
            End If

            ' Also reached when the table already existed, in which case the version write is the
            ' only effect of the step.
            MajNumVersion(BaseDeDonnees.ListeBDD.CUSTOM, 1)

        Catch ex As System.Exception
            Return False
        End Try

        Return True
    End Function

    ''' <summary>
    ''' Unlike the other steps, this one is Public and reports failure through both the return value
    ''' and strMessageErreur, which ends up holding the message of the last file that failed. An
    ''' error outside the per-file handlers is rethrown rather than returned as False.
    ''' </summary>
    Public Function MAJ_SMR_1(ByRef strMessageErreur As String) As Boolean
        Dim blnretour As Boolean = True
        Dim strChemin As String = String.Empty

        Try

            ' The two files are handled in this order, each independently: a failure on the first
            ' still lets the second be compacted, but it blocks the version writes below.
            Dim strListeBase() As String = "SE_SMR.ACCDB;SE_PJ_SMR.ACCDB".Split(";"c)
            Dim strNomBaseSMR As String = String.Empty
            Dim strNomBaseCopySMR As String = String.Empty

            For Each basename As String In strListeBase

                ' strChemin is declared outside the Try so that both handlers can restore the copy
                ' to the original path.
                strChemin = Path.Combine(BaseDeDonnees.gstrCheminDonnees, basename)
                Dim fi As New FileInfo(strChemin)

                ' Only the exact attribute sets ReadOnly and ReadOnly|Archive are reset to
                ' Archive; a read-only file with any other flag, such as Hidden, keeps its
                ' attributes. This check sits outside the inner Try, so a missing file makes
                ' GetAttributes throw into the outer handler.
                If File.GetAttributes(strChemin) = (FileAttributes.ReadOnly Or FileAttributes.Archive) Or _
                File.GetAttributes(strChemin) = FileAttributes.ReadOnly Then
                    File.SetAttributes(strChemin, FileAttributes.Archive)
                End If

                ' The extension is cut off but its dot is kept. For example,
                ' D:\Donnees\SE_SMR.ACCDB has an extension of length 6, so Substring keeps
                ' everything up to and including the dot, and the result is D:\Donnees\SE_SMR.bak,
                ' or .cpy on the next line.
                strNomBaseSMR = fi.FullName.Substring(0, fi.FullName.Length - Path.GetExtension(fi.FullName).Length + 1) + "bak"
                strNomBaseCopySMR = fi.FullName.Substring(0, fi.FullName.Length - Path.GetExtension(fi.FullName).Length + 1) + "cpy"

                Try
                    ' A leftover .bak is deleted first because DAO CompactDatabase fails when the
                    ' destination file already exists.
                    If File.Exists(strNomBaseSMR) Then
                        If File.GetAttributes(strNomBaseSMR) = (FileAttributes.ReadOnly Or FileAttributes.Archive) Or _
                        File.GetAttributes(strNomBaseSMR) = FileAttributes.ReadOnly Then
                            File.SetAttributes(strNomBaseSMR, FileAttributes.Archive)
                        End If
                        File.Delete(strNomBaseSMR)
                    End If

                    ' The .cpy file is the rollback source for both handlers below; overwrite is
                    ' True so that a copy left by an earlier run is replaced.
                    fi.CopyTo(strNomBaseCopySMR, True)

                    Dim engine As New DAO.DBEngine
                    ' The locale and options arguments are left out with Missing so that DAO uses
                    ' its defaults; the password from General.getBddPass lets the source file be
                    ' opened.
                    engine.CompactDatabase(fi.FullName, strNomBaseSMR, Reflection.Missing.Value, Reflection.Missing.Value, ";pwd=" + General.getBddPass() + "")

                    ' The original is deleted and the compacted file is moved into its place, so
                    ' the database keeps its path. Between these two calls the path holds no file,
                    ' a case the outer handler covers by moving the copy back.
                    fi.Delete()
                    File.Move(strNomBaseSMR, fi.FullName)

                    ' This local strRequete shadows the module field. ExecuteNonQuery is used only
                    ' to prove that the compacted file opens with the password and has a VERSION
                    ' table; any failure leads to the restore below.
                    Dim strRequete As String = "SELECT * FROM VERSION;"
                    Dim strChaineConnexionSMR As String = Nothing
                    Dim connectionSMR As OleDbConnection = Nothing
                    Dim commandSMR As OleDbCommand = Nothing

                    ' Data Source uses the upper-cased file name in the same folder, which names
                    ' the same file on a case-insensitive file system; Mode receives the numeric
                    ' value of the ADODB enum.
                    strChaineConnexionSMR = "Provider=Microsoft.ACE.OLEDB.12.0;Jet OLEDB:Database Password=" & General.getBddPass() & ";Data Source=" & Path.Combine(BaseDeDonnees.gstrCheminDonnees, UCase(fi.Name)) & ";Mode=" & ConnectModeEnum.adModeReadWrite & ";Persist Security Info=False"

                    Try

                        connectionSMR = New OleDbConnection(strChaineConnexionSMR)
                        connectionSMR.Open()

                        commandSMR = New OleDbCommand(strRequete, connectionSMR)
                        commandSMR.ExecuteNonQuery()

                    Catch ex As Exception

                        ' The message is written to the SEV2 log and is also left in
                        ' strMessageErreur for the caller.
                        strMessageErreur = "Problème lors du compactage de '" & Path.Combine(BaseDeDonnees.gstrCheminDonnees, UCase(fi.Name)) & "' remplacement de la base par ca copie : " & ex.ToString

                        General.AddErreurSev2ToLog(strMessageErreur)

                        ' The copy is put back over the compacted file at the original path.
                        If File.Exists(strNomBaseCopySMR) Then
                            ' The connection is closed first so that the open file does not block
                            ' File.Copy.
                            If connectionSMR IsNot Nothing Then connectionSMR.Close()
                            File.Copy(strNomBaseCopySMR, strChemin, True)
                        End If

                        blnretour = False

                    Finally
                        connectionSMR.Close()
                    End Try

                    ' Reached after success and after a restore. The .bak has already been moved
                    ' by now, and File.Delete does not throw for a missing file.
                    File.Delete(strNomBaseSMR)
                    File.Delete(strNomBaseCopySMR)

                Catch ex As Exception

                    ' Dropping ".bak" leaves the path without any extension; for example,
                    ' D:\Donnees\SE_SMR.bak becomes D:\Donnees\SE_SMR in the message.
                    strMessageErreur = "Problème lors du compactage de '" & strNomBaseSMR.Replace(".bak", "") & "' : " & ex.ToString

                    ' The copy is moved back only when the original is gone, which happens when
                    ' the failure came after fi.Delete; if the original still exists, it is left
                    ' untouched and the copy is deleted.
                    If File.Exists(strNomBaseCopySMR) Then
                        If Not File.Exists(strChemin) Then
                            File.Move(strNomBaseCopySMR, strChemin)
                        End If
                    End If

                    File.Delete(strNomBaseCopySMR)

                    ' Any error here is swallowed, so this cleanup cannot replace the compaction
                    ' error already recorded.
                    Try
                        If File.Exists(strNomBaseSMR) Then
                            File.Delete(strNomBaseSMR)
                        End If
                    Catch
                    End Try

                    fi = Nothing

                    ' Only a generic line is logged here; the detailed message reaches the caller
                    ' only through strMessageErreur.
                    General.AddErreurSev2ToLog("Erreur lors du compactage")

                    blnretour = False
                End Try
            Next basename

            ' The versions are written only when both files were compacted and reopened without
            ' error.
            If blnretour = True Then
                Try

                    MajNumVersion(AccesModules.ListeModule.ModuleSEPAmailRUBIS.BDD(), 1)

                    Dim strChaineConnexion As String = Nothing
                    strChaineConnexion = "Provider=Microsoft.ACE.OLEDB.12.0;Jet OLEDB:Database Password=" & General.getBddPass() & ";Data Source=" & Path.Combine(BaseDeDonnees.gstrCheminDonnees, "SE_PJ_SMR.ACCDB") & ";Mode=" & ConnectModeEnum.adModeReadWrite & ";Persist Security Info=False"

                    ' A new connection to SE_PJ_SMR.ACCDB is opened and stored in the shared field
                    ' BaseDeDonnees.objConnPJ_SMR before the PJ_SMR version is written.
                    BaseDeDonnees.objConnPJ_SMR = New OleDbConnection(strChaineConnexion)
                    BaseDeDonnees.objConnPJ_SMR.Open()

                    MajNumVersion(BaseDeDonnees.ListeBDD.PJ_SMR, 1)

                Catch ex As Exception
                    strMessageErreur = "Erreur lors la mise à jour de la base SMR (version 1) : " & ex.Message & ex.StackTrace
                    blnretour = False
                End Try
            End If

        Catch ex As System.Exception
            ' Only the Message of the original exception is carried into the new one.
            Throw New Exception("Erreur lors la mise à jour de la base SMR (version " & CStr(intNumVersionSMR + 1) & ") : " & ex.Message)
        Finally
            ' The Finally block runs on every path, including the rethrow, so both databases are
            ' tested whatever happened above.
            TesterBDD(AccesModules.ListeModule.ModuleSEPAmailRUBIS.BDD())
            TesterBDD(BaseDeDonnees.ListeBDD.PJ_SMR)
        End Try

        Return blnretour
    End Function

    ''' <summary>
    ''' Brings SMR to version 2 by adding the nullable DRE_COMMENTAIRE column to DEMANDE_REGLEMENT,
    ''' as text for SQL and memo for Access.
    ''' </summary>
    Private Function MAJ_SMR_2(ByRef strMessageErreur As String) As Boolean
        Try

            If BaseDeDonnees.glstBddSql IsNot Nothing AndAlso _
            BaseDeDonnees.glstBddSql.Contains(BaseDeDonnees.SQLGetDbNameFromModule(AccesModules.ListeModule.ModuleSEPAmailRUBIS.BDD())) Then

                If RechercherColonne("DEMANDE_REGLEMENT", "DRE_COMMENTAIRE", AccesModules.ListeModule.ModuleSEPAmailRUBIS.BDD()) = False Then
                    strRequete = "ALTER TABLE DEMANDE_REGLEMENT " & _
                    "ADD COLUMN DRE_COMMENTAIRE text NULL;"

                    BaseDeDonnees.ExecuterRequete(strRequete, AccesModules.ListeModule.ModuleSEPAmailRUBIS.BDD())
                End If

            Else

                If RechercherColonne("DEMANDE_REGLEMENT", "DRE_COMMENTAIRE", AccesModules.ListeModule.ModuleSEPAmailRUBIS.BDD()) = False Then
                    strRequete = "ALTER TABLE DEMANDE_REGLEMENT " & _
                    "ADD COLUMN DRE_COMMENTAIRE memo NULL;"

                    If BaseDeDonnees.ExecuterRequete(strRequete, AccesModules.ListeModule.ModuleSEPAmailRUBIS.BDD()) = -1 Then Return False
                End If

            End If

            MajNumVersion(AccesModules.ListeModule.ModuleSEPAmailRUBIS.BDD(), 2)

        Catch ex As System.Exception
            Return False
        End Try
        Return True
    End Function

    ''' <summary>
    ''' Brings SMR to version 3 by changing the type of MONTANT_ACCEPTE and MONTANT_PAYE. The guards
    ''' are the reverse of the other steps: a column is altered only when RechercherColonne finds
    ''' it, and a missing column is skipped.
    ''' </summary>
    Private Function MAJ_SMR_3(ByRef strMessageErreur As String) As Boolean
        Try

            If BaseDeDonnees.glstBddSql IsNot Nothing AndAlso _
           BaseDeDonnees.glstBddSql.Contains(BaseDeDonnees.SQLGetDbNameFromModule(AccesModules.ListeModule.ModuleSEPAmailRUBIS.BDD())) Then

                ' 	MONTANT_ACCEPTE	float
                If RechercherColonne("DEMANDE_REGLEMENT", "MONTANT_ACCEPTE", AccesModules.ListeModule.ModuleSEPAmailRUBIS.BDD()) Then

                    strRequete = "ALTER TABLE DEMANDE_REGLEMENT ALTER COLUMN MONTANT_ACCEPTE float;"

                    BaseDeDonnees.ExecuterRequete(strRequete, AccesModules.ListeModule.ModuleSEPAmailRUBIS.BDD())

                End If
                ' 	MONTANT_PAYE	float
                If RechercherColonne("DEMANDE_REGLEMENT", "MONTANT_PAYE", AccesModules.ListeModule.ModuleSEPAmailRUBIS.BDD()) Then

                    strRequete = "ALTER TABLE DEMANDE_REGLEMENT ALTER COLUMN MONTANT_PAYE float;"

                    BaseDeDonnees.ExecuterRequete(strRequete, AccesModules.ListeModule.ModuleSEPAmailRUBIS.BDD())

                End If

            Else

                If RechercherColonne("DEMANDE_REGLEMENT", "MONTANT_ACCEPTE", AccesModules.ListeModule.ModuleSEPAmailRUBIS.BDD()) Then

                    strRequete = "ALTER TABLE DEMANDE_REGLEMENT ALTER COLUMN MONTANT_ACCEPTE double;"

                    If BaseDeDonnees.ExecuterRequete(strRequete, AccesModules.ListeModule.ModuleSEPAmailRUBIS.BDD()) = -1 Then Return False

                End If

                If RechercherColonne("DEMANDE_REGLEMENT", "MONTANT_PAYE", AccesModules.ListeModule.ModuleSEPAmailRUBIS.BDD()) Then

                    strRequete = "ALTER TABLE DEMANDE_REGLEMENT ALTER COLUMN MONTANT_PAYE double;"

                    If BaseDeDonnees.ExecuterRequete(strRequete, AccesModules.ListeModule.ModuleSEPAmailRUBIS.BDD()) = -1 Then Return False

                End If

            End If


            ' Version 3 is written even when neither column existed.
            MajNumVersion(AccesModules.ListeModule.ModuleSEPAmailRUBIS.BDD(), 3)

        Catch ex As System.Exception
            Return False
        End Try

        Return True
    End Function


End Module

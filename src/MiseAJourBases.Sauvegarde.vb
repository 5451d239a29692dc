' Backs up, checks and restores the Access files of the application's bases, each one named by a
' ListeModule or ListeBDD key. EffectuerBackUpBDD copies a base to a .bak file next to it.
' TesterBDD later opens the base read-only and queries its VERSION table; if that fails, it calls
' RestaurerBackUpBDD to copy the .bak back over the base, and it then deletes the .bak unless the
' restore failed. All three map a key to the same file names and folders: CUSTOM lives in the
' application folder and every other base lives in gstrCheminDonnees. Bases listed in glstBddSql
' are hosted on SQL Server and are not copied. EffectuerBackUpBDD_MDB makes the same kind of copy
' for older .MDB back-end files.
Imports System.IO
Imports DevExpress.XtraEditors

Partial Public Module MiseAJourBases
    ''' <summary>
    ''' Copies the base's Access file to a .bak next to it. Every error is caught and ignored, so
    ''' the caller gets no sign when no backup was made.
    ''' </summary>
    Sub EffectuerBackUpBDD(ByVal strBDD As String)
        Try
            Dim strNomBase As String = Nothing
            Dim strSource As String = Nothing
            Dim strBAK As String = Nothing

            ' A key that matches no Case leaves strNomBase as Nothing. Path.Combine then throws,
            ' and the empty Catch ends the method.
            Select Case strBDD
                Case ListeModule.ModulePortefeuille.BDD : strNomBase = "SE_PtfW.accdb"
                Case ListeModule.ModuleVirement.BDD : strNomBase = "SE_VirW.accdb"
                Case ListeModule.ModuleVIRINT.BDD : strNomBase = "SE_VirINTW.accdb"
                Case ListeModule.ModulePrelevement.BDD : strNomBase = "SE_PreW.accdb"
                Case ListeModule.ModuleReleve.BDD : strNomBase = "SE_RelW.accdb"
                Case ListeModule.ModuleTransmission.BDD : strNomBase = "SE_etew.accdb"
                Case ListeModule.ModuleSociete.BDD : strNomBase = "SE_socw.accdb"
                Case ListeBDD.CONNEXION : strNomBase = "SE_connexion.accdb"
                Case ListeBDD.COFACERATING : strNomBase = "SE_COFACERATING.accdb"
                Case ListeBDD.RELEVELCR : strNomBase = "SE_RELLCRW.accdb"
                Case ListeModule.ModuleSEPACreditTransfert.BDD : strNomBase = "SE_SEPA_CT.accdb"
                Case ListeModule.ModuleSEPADebitDirect.BDD : strNomBase = "SE_SEPA_DD.accdb"
                Case ListeModule.ModuleSEPAmailRUBIS.BDD : strNomBase = "SE_SMR.ACCDB"
                Case ListeBDD.LOG : strNomBase = "SE_LOGW.accdb"
                Case ListeBDD.ZALVINIA : strNomBase = "SE_ZALVINIA.accdb"
                Case ListeBDD.MANDATS : strNomBase = "SE_MANDATS.accdb"
                Case ListeBDD.PJ_SMR : strNomBase = "SE_PJ_SMR.accdb"
                Case ListeBDD.PAYSDEVISE : strNomBase = "SE_PaysDevise.accdb"
                Case ListeBDD.CUSTOM : strNomBase = "SE_CUSTOM.accdb"

            End Select
            If strBDD = ListeBDD.CUSTOM Then
                strSource = Path.Combine(My.Application.Info.DirectoryPath, strNomBase)

            Else
                strSource = Path.Combine(gstrCheminDonnees, strNomBase)
            End If
            ' The SQL list is checked against the upper-case name without its extension. For
            ' example, SE_SMR.ACCDB and SE_PtfW.accdb become SE_SMR and SE_PTFW, so the mixed case
            ' of the names above does not matter.
            Dim BDDTesterSql As String = strNomBase.ToUpper().Replace(".ACCDB", "")

            If Not glstBddSql Is Nothing AndAlso glstBddSql.Contains(BDDTesterSql) Then
                Exit Sub
            End If


            ' Only the exact attribute sets ReadOnly and ReadOnly+Archive are changed, and
            ' SetAttributes replaces the whole set with Archive alone. Any other mix that includes
            ' ReadOnly, such as ReadOnly+Hidden, is left as it is.
            If (File.GetAttributes(strSource) = (FileAttributes.Archive Or FileAttributes.ReadOnly)) Or (File.GetAttributes(strSource) = FileAttributes.ReadOnly) Then
                File.SetAttributes(strSource, FileAttributes.Archive)
            End If


            Dim fl As FileInfo = New FileInfo(strSource)
            ' Keeps the path up to and including the dot, then appends bak. For a path ending in
            ' SE_PtfW.accdb, the extension .accdb has 6 characters, so Length-6+1 keeps everything
            ' up to SE_PtfW. and the result ends in SE_PtfW.bak.
            strBAK = strSource.Substring(0, strSource.Length - Path.GetExtension(strSource).Length + 1) & "bak"
            ' CopyTo without overwrite throws when a .bak already exists, so a .bak left from an
            ' earlier run is kept rather than refreshed.
            fl.CopyTo(strBAK)
            fl = Nothing


        Catch ex As Exception

        End Try
    End Sub


    ''' <summary>
    ''' Checks that a base still works after a change and rolls it back from its .bak if it does
    ''' not. SQL-hosted bases are checked through SQL Server and never restored; local ones are
    ''' opened through ACE OLEDB.
    ''' </summary>
    Public Sub TesterBDD(ByVal strBDD As String)


        Dim strNomBase As String = Nothing
        Dim strChemin As String = Nothing
        Dim strBAK As String = Nothing
        Dim StrRequete As String = "SELECT * FROM VERSION;"
        ' This mapping must stay in step with the one in the backup and restore methods, or the
        ' test would check a different file from the one that was copied.
        Select Case strBDD
            Case ListeModule.ModulePortefeuille.BDD : strNomBase = "SE_PtfW.accdb"
            Case ListeModule.ModuleVirement.BDD : strNomBase = "SE_VirW.accdb"
            Case ListeModule.ModuleVIRINT.BDD : strNomBase = "SE_VirINTW.accdb"
            Case ListeModule.ModulePrelevement.BDD : strNomBase = "SE_PreW.accdb"
            Case ListeModule.ModuleReleve.BDD : strNomBase = "SE_RelW.accdb"
            Case ListeModule.ModuleTransmission.BDD : strNomBase = "SE_etew.accdb"
            Case ListeModule.ModuleSociete.BDD : strNomBase = "SE_socw.accdb"
            Case ListeBDD.CONNEXION : strNomBase = "SE_connexion.accdb"
            Case ListeBDD.COFACERATING : strNomBase = "SE_COFACERATING.accdb"
            Case ListeBDD.RELEVELCR : strNomBase = "SE_RELLCRW.accdb"
            Case ListeModule.ModuleSEPACreditTransfert.BDD : strNomBase = "SE_SEPA_CT.accdb"
            Case ListeModule.ModuleSEPADebitDirect.BDD : strNomBase = "SE_SEPA_DD.accdb"
            Case ListeBDD.LOG : strNomBase = "SE_LOGW.accdb"
            Case ListeBDD.ZALVINIA : strNomBase = "SE_ZALVINIA.accdb"
            Case ListeBDD.MANDATS : strNomBase = "SE_MANDATS.accdb"
            Case ListeBDD.PJ_SMR : strNomBase = "SE_PJ_SMR.accdb"
            Case ListeBDD.PAYSDEVISE : strNomBase = "SE_PaysDevise.accdb"
            Case ListeBDD.CUSTOM : strNomBase = "SE_CUSTOM.accdb"
            Case ListeModule.ModuleSEPAmailRUBIS.BDD : strNomBase = "SE_SMR.ACCDB"
            Case ListeBDD.PJ_SMR : strNomBase = "SE_PJ_SMR.ACCDB"
        End Select

        Dim dbConnexion As OleDb.OleDbConnection = Nothing
        Dim cnBase As SqlClient.SqlConnection = Nothing
        Dim strConnect As String = Nothing

        Try
            Try

                Dim strNomBaseModuleVersionSql As String = strNomBase.ToUpper().Replace(".ACCDB", "")

                ' Here SQL hosting is decided with SQLGetDbNameFromModule, not with the stripped
                ' file name that the backup and restore methods use.
                If glstBddSql.Contains(SQLGetDbNameFromModule(strBDD)) Then

                    ' The result is cast to SqlConnection, so RecupererObjConnBases must return a
                    ' SQL Server connection for keys in the SQL list.
                    cnBase = CType(RecupererObjConnBases(strBDD, True, -1), SqlClient.SqlConnection)

                    SQLHelper.SQLServerUpdateRequete(StrRequete)

                    Dim MySqlcmd As New SqlClient.SqlCommand(StrRequete, cnBase)

                    ' Only success matters here: running the query shows that the VERSION table
                    ' can be read.
                    MySqlcmd.ExecuteNonQuery()

                    ' Leaving here skips the .bak cleanup at the end of the method. The outer
                    ' Finally still runs, but dbConnexion is Nothing at that point.
                    Exit Sub

                End If


            Catch ex As Exception
                ' An SQL error is logged and ends the method; no restore is attempted.
                AddErreurSev2ToLog("SQL > Erreur lors du test de la base " & strBDD & " > " & ex.Message & ex.StackTrace)
                Exit Sub
            End Try


            FermetureBasesDeDonnees(strBDD, True)


            If strBDD = ListeBDD.CUSTOM Then
                strChemin = Path.Combine(My.Application.Info.DirectoryPath, strNomBase)

            Else
                strChemin = Path.Combine(gstrCheminDonnees, strNomBase)
            End If

            ' Clears the read-only flag in the same way as the backup does, so that a later
            ' restore can overwrite this file.
            If (File.GetAttributes(strChemin) = (FileAttributes.Archive Or FileAttributes.ReadOnly)) Or (File.GetAttributes(strChemin) = FileAttributes.ReadOnly) Then
                File.SetAttributes(strChemin, FileAttributes.Archive)
            End If

            strBAK = strChemin.Substring(0, strChemin.Length - Path.GetExtension(strChemin).Length + 1) & "bak"

            ' Opens the file read-only with the shared password from getBddPass. Mode takes the
            ' numeric value of adModeRead, so the test itself cannot change the file.
            strConnect = "Provider=Microsoft.ACE.OLEDB.12.0;Jet OLEDB:Database Password=" & getBddPass() & ";Data Source=" & strChemin & ";Mode=" & ADODB.ConnectModeEnum.adModeRead & ";Persist Security Info=False"

            dbConnexion = New OleDb.OleDbConnection(strConnect)
            dbConnexion.Open()

            ' TEST de la connexion 
            Dim CMDcom As New OleDb.OleDbCommand(StrRequete, dbConnexion)
            ' A missing VERSION table, a wrong password or a damaged file all throw here and send
            ' control to the restore below.
            CMDcom.ExecuteNonQuery()

        Catch ex As Exception
            AddErreurSev2ToLog("Problème lors du test de '" & Path.Combine(gstrCheminDonnees, UCase(strNomBase)) & "' remplacement de la base par ca copie : " & ex.ToString)
            If dbConnexion IsNot Nothing AndAlso dbConnexion.State = ConnectionState.Open Then dbConnexion.Close()
            ' Overwrites the file with the copy made by EffectuerBackUpBDD before the change.
            ' A failed restore keeps the .bak.
            Try
                RestaurerBackUpBDD(strBDD)
            Catch exRestauration As Exception
                ' RestaurerBackUpBDD has already logged the error; clearing strBAK only changes
                ' what the cleanup below does.
                strBAK = Nothing
            End Try
        Finally
            ' Runs before the .bak deletion below, so the test connection releases the file on
            ' every path.
            If dbConnexion IsNot Nothing Then
                If dbConnexion.State = ConnectionState.Open Then dbConnexion.Close()
            End If
        End Try

        ' Runs after both success and restore; the .bak is kept only when the restore failed or its
        ' path was never built. File.Delete does nothing when the file is absent.
        If strBAK IsNot Nothing Then File.Delete(strBAK)
    End Sub


    ''' <summary>
    ''' Overwrites the local Access file of strBDD with its .bak and leaves the .bak in place.
    ''' SQL-hosted bases are skipped; any error is logged and thrown to the caller.
    ''' </summary>
    Sub RestaurerBackUpBDD(ByVal strBDD As String)
        Try
            Dim strNomBase As String = Nothing
            Dim strSource As String = Nothing
            Dim strBAK As String = Nothing
            Select Case strBDD
                Case ListeModule.ModulePortefeuille.BDD : strNomBase = "SE_PtfW.accdb"
                Case ListeModule.ModuleVirement.BDD : strNomBase = "SE_VirW.accdb"
                Case ListeModule.ModuleVIRINT.BDD : strNomBase = "SE_VirINTW.accdb"
                Case ListeModule.ModulePrelevement.BDD : strNomBase = "SE_PreW.accdb"
                Case ListeModule.ModuleReleve.BDD : strNomBase = "SE_RelW.accdb"
                Case ListeModule.ModuleTransmission.BDD : strNomBase = "SE_etew.accdb"
                Case ListeModule.ModuleSociete.BDD : strNomBase = "SE_socw.accdb"
                Case ListeBDD.CONNEXION : strNomBase = "SE_connexion.accdb"
                Case ListeBDD.COFACERATING : strNomBase = "SE_COFACERATING.accdb"
                Case ListeBDD.RELEVELCR : strNomBase = "SE_RELLCRW.accdb"
                Case ListeModule.ModuleSEPACreditTransfert.BDD : strNomBase = "SE_SEPA_CT.accdb"
                Case ListeModule.ModuleSEPADebitDirect.BDD : strNomBase = "SE_SEPA_DD.accdb"
                Case ListeBDD.LOG : strNomBase = "SE_LOGW.accdb"
                Case ListeBDD.ZALVINIA : strNomBase = "SE_ZALVINIA.accdb"
                Case ListeBDD.MANDATS : strNomBase = "SE_MANDATS.accdb"
                Case ListeBDD.PJ_SMR : strNomBase = "SE_PJ_SMR.accdb"
                Case ListeBDD.PAYSDEVISE : strNomBase = "SE_PaysDevise.accdb"
                Case ListeBDD.CUSTOM : strNomBase = "SE_CUSTOM.accdb"
                Case ListeModule.ModuleSEPAmailRUBIS.BDD : strNomBase = "SE_SMR.ACCDB"
            End Select

            ' As in EffectuerBackUpBDD, SQL hosting is judged from the stripped file name, so a
            ' SQL-hosted base returns before any file is touched.
            Dim MyNomBDD As String = strNomBase.ToUpper().Replace(".ACCDB", "")

            If Not glstBddSql Is Nothing AndAlso glstBddSql.Contains(MyNomBDD) Then
                Exit Sub
            End If
            If strBDD = ListeBDD.CUSTOM Then
                strSource = Path.Combine(My.Application.Info.DirectoryPath, strNomBase)

            Else
                strSource = Path.Combine(gstrCheminDonnees, strNomBase)
            End If

            ' The target must not be read-only, or the overwriting copy below would fail.
            If (File.GetAttributes(strSource) = (FileAttributes.Archive Or FileAttributes.ReadOnly)) Or (File.GetAttributes(strSource) = FileAttributes.ReadOnly) Then
                File.SetAttributes(strSource, FileAttributes.Archive)
            End If

            ' Builds the same .bak name as the backup does; for example, SE_SMR.ACCDB gives
            ' SE_SMR.bak.
            strBAK = strSource.Substring(0, strSource.Length - Path.GetExtension(strSource).Length + 1) & "bak"

            Dim fl As FileInfo = New FileInfo(strBAK)
            ' Unlike the backup, this copy may overwrite. A missing .bak makes CopyTo throw, and
            ' the Catch below logs that and passes it on.
            fl.CopyTo(strSource, True)
            fl = Nothing
        Catch ex As Exception
            AddErreurSev2ToLog("Erreur lors de la restauration de la base " & strBDD & " > " & ex.ToString)
            ' Rethrowing tells TesterBDD that the restore failed, so TesterBDD keeps the .bak.
            Throw
        End Try
    End Sub

    ''' <summary>
    ''' Copies an older .MDB back-end file to a .bak. A missing file is skipped, and every error is
    ''' caught and ignored.
    ''' </summary>
    Sub EffectuerBackUpBDD_MDB(ByVal strBDD As String)
        Try
            Dim strNomBase As String = Nothing
            Dim strSource As String = Nothing
            Dim strBAK As String = Nothing
            ' This mapping has no CUSTOM, MANDATS or PJ_SMR entry, every file comes from
            ' gstrCheminDonnees, and no SQL list is checked.
            Select Case strBDD
                Case ListeModule.ModulePortefeuille.BDD : strNomBase = "SE_PtfW_BE.MDB"
                Case ListeModule.ModuleVirement.BDD : strNomBase = "SE_VirW_BE.MDB"
                Case ListeModule.ModuleVIRINT.BDD : strNomBase = "SE_VirINTW_BE.MDB"
                Case ListeModule.ModulePrelevement.BDD : strNomBase = "SE_PreW_BE.MDB"
                Case ListeModule.ModuleReleve.BDD : strNomBase = "SE_RelW_BE.MDB"
                Case ListeModule.ModuleTransmission.BDD : strNomBase = "SE_etew_BE.MDB"
                Case ListeModule.ModuleSociete.BDD : strNomBase = "SE_socw_BE.MDB"
                Case ListeBDD.CONNEXION : strNomBase = "SE_connexion_BE.MDB"
                Case ListeBDD.COFACERATING : strNomBase = "SE_COFACERATING_BE.MDB"
                Case ListeBDD.RELEVELCR : strNomBase = "SE_RELLCRW_BE.MDB"
                Case ListeModule.ModuleSEPACreditTransfert.BDD : strNomBase = "SE_SEPA_CT_BE.MDB"
                Case ListeModule.ModuleSEPADebitDirect.BDD : strNomBase = "SE_SEPA_DD_BE.MDB"
                Case ListeModule.ModuleSEPAmailRUBIS.BDD : strNomBase = "SE_SMR_BE.MDB"
                Case ListeBDD.LOG : strNomBase = "SE_LOGW_BE.MDB"
                Case ListeBDD.ZALVINIA : strNomBase = "SE_ZALVINIA_BE.MDB"
                Case ListeBDD.PAYSDEVISE : strNomBase = "SE_PaysDevise_BE.MDB"
            End Select

            strSource = Path.Combine(gstrCheminDonnees, strNomBase)

            ' Unlike in the .accdb backup, a missing file is an expected case and ends the method
            ' quietly.
            If Not File.Exists(strSource) Then Exit Sub

            If (File.GetAttributes(strSource) = (FileAttributes.Archive Or FileAttributes.ReadOnly)) Or (File.GetAttributes(strSource) = FileAttributes.ReadOnly) Then
                File.SetAttributes(strSource, FileAttributes.Archive)
            End If

            Dim fl As FileInfo = New FileInfo(strSource)
            ' SE_PtfW_BE.MDB gives SE_PtfW_BE.bak, so it does not collide with the SE_PtfW.bak
            ' made by the .accdb backup of the same module.
            strBAK = strSource.Substring(0, strSource.Length - Path.GetExtension(strSource).Length + 1) & "bak"
            fl.CopyTo(strBAK)
            fl = Nothing
        Catch ex As Exception

        End Try
    End Sub

 End Module

' Keeps per-database check deadlines and probes whether a module's database connection can still
' be queried. ConnectioNeedToBeChecked maps a module name, a ListeBDD database name or an
' in-memory table name to the database that holds it, and moves that database's dtConn timestamp
' to two minutes ahead, or moves every timestamp at once. IsConnectionOK takes the connection and
' current transaction registered for a module and checks that they are usable by reading the
' VERSION table through whichever provider the connection belongs to. Neither method calls the
' other, and they touch different module-level fields.
Imports System.Runtime.InteropServices
Imports System.Data.OleDb
Imports System.Threading
Imports DevExpress.XtraEditors

Partial Public Module BaseDeDonnees

#Region "Gestion des connexions aux bases de données"

    ' Cette syb declare la gestion des connexions

    ' Cette fonction determine si la gestion de la connexion devrait etre reverifiee ou pas
    Public Sub ConnectioNeedToBeChecked(ByVal strModule As String, Optional ByVal blnAllNeedToBeChecked As Boolean = True)
        ' On doit verifier la connexion.
        If blnAllNeedToBeChecked = True Or strModule = AccesModules.ListeModule.ModulePortefeuille.ValeurModule Then dtConnPORT = Now.AddSeconds(120)

        ' Each If tests one database. It fires when blnAllNeedToBeChecked is True or when
        ' strModule equals that database's module value, its ListeBDD name or one of its in-memory
        ' table names, and then sets the matching dtConn field to Now plus 120 seconds. With the
        ' default True, every field is reset whatever strModule holds. With False and a name that
        ' no line lists, nothing changes. Or does not short-circuit, so every comparison runs, but
        ' none has side effects.
        If blnAllNeedToBeChecked = True Or strModule = AccesModules.ListeModule.ModuleVirement.ValeurModule Or strModule = ListeBDDMemoire.SE_VIR_SOCIETE_BENEFICIAIRE Or strModule = ListeBDDMemoire.SE_VIR_DOMICILIATION_BENEFICIAIRE Or strModule = ListeBDDMemoire.VIR_BENEFICIAIRE Or strModule = ListeBDDMemoire.VIR_REPERE_BENEFICIAIRE Then dtConnVIR = Now.AddSeconds(120)

        If blnAllNeedToBeChecked = True Or strModule = AccesModules.ListeModule.ModuleVIRINT.ValeurModule Or strModule = ListeBDDMemoire.SE_VIREUR_SOCIETE_BENEFICIAIRE Or strModule = ListeBDDMemoire.SE_VIREUR_DOMICILIATION_BENEFICIAIRE Then dtConnVIRINT = Now.AddSeconds(120)

        If blnAllNeedToBeChecked = True Or strModule = AccesModules.ListeModule.ModulePrelevement.ValeurModule Or strModule = ListeBDDMemoire.PRE_DESTINATAIRE Or strModule = ListeBDDMemoire.PRE_DOMICILIATION_DESTINATAIRE Or strModule = ListeBDDMemoire.PRE_REPERE_DESTINATAIRE Or strModule = ListeBDDMemoire.PRE_SOCIETE_DESTINATAIRE Then dtConnPREL = Now.AddSeconds(120)

        ' The statement and treasury modules, plus the SE_REL_RELEVE table, all share the single
        ' dtConnREL deadline.
        If blnAllNeedToBeChecked = True Or strModule = AccesModules.ListeModule.ModuleReleve.ValeurModule Or strModule = AccesModules.ListeModule.ModuleTresorerie.ValeurModule Or strModule = ListeBDDMemoire.SE_REL_RELEVE Then dtConnREL = Now.AddSeconds(120)

        If blnAllNeedToBeChecked = True Or strModule = AccesModules.ListeModule.ModuleTransmission.ValeurModule Or strModule = ListeBDDMemoire.ETEW_SIGN_SERVICE Or strModule = ListeBDDMemoire.ETEW_SIGN_SUPER_SIGNATAIRE Or strModule = ListeBDDMemoire.ETEW_SIGN_PROFIL Or strModule = ListeBDDMemoire.ETEW_SIGN_P2P Or strModule = ListeBDDMemoire.ETEW_SIGN_PANIER Or strModule = ListeBDDMemoire.ETEW_SIGN_COLLEGE Then dtConnTRANS = Now.AddSeconds(120)

        If blnAllNeedToBeChecked = True Or strModule = AccesModules.ListeModule.ModuleSociete.ValeurModule Or strModule = ListeBDDMemoire.SE_SOC Or strModule = ListeBDDMemoire.SE_SOC_DOMICILIATION Or strModule = ListeBDDMemoire.SE_SOC_NO_EMETTEUR Then dtConnSOC = Now.AddSeconds(120)

        ' From here on most lines are keyed by ListeBDD database names rather than module values.
        ' For example, BANQUE_BANQUE passed with False touches only dtConnBPBQUEAG.
        If blnAllNeedToBeChecked = True Or strModule = ListeBDD.CONNEXION Then dtConnCONNEXION = Now.AddSeconds(120)
        If blnAllNeedToBeChecked = True Or strModule = ListeBDD.BPEURO Then dtConnBPEURO = Now.AddSeconds(120)
        If blnAllNeedToBeChecked = True Or strModule = ListeBDD.BPBQUEAG Or strModule = ListeBDDMemoire.BANQUE_BANQUE Or strModule = ListeBDDMemoire.BANQUE_AGENCE Then dtConnBPBQUEAG = Now.AddSeconds(120)
        If blnAllNeedToBeChecked = True Or strModule = ListeBDD.BPCPVille Then dtConnBPCPVille = Now.AddSeconds(120)
        If blnAllNeedToBeChecked = True Or strModule = ListeBDD.PAYSDEVISE Then dtConnPAYSDEVISE = Now.AddSeconds(120)
        If blnAllNeedToBeChecked = True Or strModule = ListeBDD.BPBQUEINT Then dtConnBPBQUEINT = Now.AddSeconds(120)

        If blnAllNeedToBeChecked = True Or strModule = ListeBDD.COFACERATING Then dtConnCOFACERATING = Now.AddSeconds(120)
        If blnAllNeedToBeChecked = True Or strModule = ListeBDD.RELEVELCR Then dtConnRELEVELCR = Now.AddSeconds(120)
        If blnAllNeedToBeChecked = True Or strModule = ListeBDD.SEMAPHORE Then dtConnSEMAPHORE = Now.AddSeconds(120)

        If blnAllNeedToBeChecked = True Or strModule = AccesModules.ListeModule.ModuleSEPACreditTransfert.ValeurModule Or strModule = ListeBDDMemoire.SCT_DOMICILIATION_BENEFICIAIRE Or strModule = ListeBDDMemoire.SCT_BENEFICIAIRE Or strModule = ListeBDDMemoire.SCT_REPERE_BENEFICIAIRE Or strModule = ListeBDDMemoire.SCT_BANQUE Or strModule = ListeBDDMemoire.SCT_SOCIETE_BENEFICIAIRE Then dtConnSCT = Now.AddSeconds(120)

        If blnAllNeedToBeChecked = True Or strModule = AccesModules.ListeModule.ModuleSEPAmailRUBIS.ValeurModule Or strModule = ListeBDDMemoire.SMR_DESTINATAIRE Or strModule = ListeBDDMemoire.SMR_DOMICILIATION_DESTINATAIRE Or strModule = ListeBDDMemoire.SMR_REPERE_DESTINATAIRE Or strModule = ListeBDDMemoire.SMR_BANQUE Or strModule = ListeBDDMemoire.SMR_SOCIETE_DESTINATAIRE Or strModule = ListeBDDMemoire.SMR_DEMANDE_REGLEMENT Or strModule = ListeBDDMemoire.SMR_HISTO_DRE Or strModule = ListeBDDMemoire.SMR_REMISE_DRE Or strModule = ListeBDDMemoire.SMR_DEMANDE_REGLEMENT_MSGID_MSVID Or strModule = ListeBDDMemoire.SMR_PARAMS_DIVERS Then dtConnSMR = Now.AddSeconds(120)

        If blnAllNeedToBeChecked = True Or strModule = AccesModules.ListeModule.ModuleSEPADebitDirect.ValeurModule Or strModule = ListeBDDMemoire.SDD_DOMICILIATION_DESTINATAIRE Or strModule = ListeBDDMemoire.SDD_HISTO_MANDAT Or strModule = ListeBDDMemoire.SDD_DESTINATAIRE Or strModule = ListeBDDMemoire.SDD_BANQUE Or strModule = ListeBDDMemoire.SDD_MANDAT Or strModule = ListeBDDMemoire.SDD_SOCIETE_DESTINATAIRE Then dtConnSDD = Now.AddSeconds(120)
        ' The B2B direct-debit tables have their own deadline, separate from dtConnSDD, even
        ' though their names resemble the SDD ones.
        If blnAllNeedToBeChecked = True Or strModule = AccesModules.ListeModule.ModuleSEPADebitDirectB2B.ValeurModule Or strModule = ListeBDDMemoire.SDD_B2B_DOMICILIATION_DESTINATAIRE Or strModule = ListeBDDMemoire.SDD_B2B_DESTINATAIRE Or strModule = ListeBDDMemoire.SDD_B2B_BANQUE Or strModule = ListeBDDMemoire.SDD_B2B_MANDAT Or strModule = ListeBDDMemoire.SDD_B2B_SOCIETE_DESTINATAIRE Or strModule = ListeBDDMemoire.SDD_B2B_HISTO_MANDAT Then dtConnSDD_B2B = Now.AddSeconds(120)

        ' ListeBDD.SWIFT_BICPlusIBAN also satisfies the later SWIFT line, so that value sets
        ' dtConnSWIFT_BICPlusIBAN twice. The later line adds the two SWIFT in-memory tables.
        If blnAllNeedToBeChecked = True Or strModule = ListeBDD.SWIFT_BICPlusIBAN Then dtConnSWIFT_BICPlusIBAN = Now.AddSeconds(120)

        If blnAllNeedToBeChecked = True Or strModule = ListeBDD.LOG Or strModule = ListeBDDMemoire.LOG_SUIVI_FLUX_JOIN_CONTENU_FICHIER Then dtConnLOG = Now.AddSeconds(120)

        If blnAllNeedToBeChecked = True Or strModule = ListeBDDMemoire.SWIFT_BICPlusIBAN_Banque Or strModule = ListeBDDMemoire.SWIFT_BICPlusIBAN_TailleCodeBanque Or strModule = ListeBDD.SWIFT_BICPlusIBAN Then dtConnSWIFT_BICPlusIBAN = Now.AddSeconds(120)

        ' These two lines accept either the in-memory name or the database name, so both spellings
        ' reset the same deadline.
        If blnAllNeedToBeChecked = True Or strModule = ListeBDDMemoire.BPBICSEPA Or strModule = ListeBDD.BPBICSEPA Then dtConnBPBICSEPA = Now.AddSeconds(120)
        If blnAllNeedToBeChecked = True Or strModule = ListeBDDMemoire.REFBIP Or strModule = ListeBDD.REFBIP Then dtConnREFBIP = Now.AddSeconds(120)

        ' Every ZALVINIA in-memory table listed here resolves to the one dtConnZALVINIA deadline.
        If blnAllNeedToBeChecked = True Or strModule = ListeBDD.ZALVINIA Or strModule = ListeBDDMemoire.ZALVINIA_SMARTPHONES Or strModule = ListeBDDMemoire.ZALVINIA_VALID_PROFIL Or strModule = ListeBDDMemoire.ZALVINIA_SYNC_FILE_ZALVINIA Or strModule = ListeBDDMemoire.ZALVINIA_LISTEUR_FILE_ZALVINIA Or strModule = ListeBDDMemoire.ZALVINIA_VALID_SERVICE Or strModule = ListeBDDMemoire.ZALVINIA_VALID_VALIDEUR Or strModule = ListeBDDMemoire.ZALVINIA_AUTH_SEV2 Or strModule = ListeBDDMemoire.ZALVINIA_SYNC_REL_ZALVINIA Then dtConnZALVINIA = Now.AddSeconds(120)
        If blnAllNeedToBeChecked = True Or strModule = ListeBDD.CUSTOM Then dtConnCUSTOM = Now.AddSeconds(120)
        If blnAllNeedToBeChecked = True Or strModule = ListeBDD.MANDATS Then dtConnMANDATS = Now.AddSeconds(120)
    End Sub

    ' Cette fonction determine si la connexion est ouverte et peut etre utilisee
    Public Function IsConnectionOK(ByVal strModule As String) As Boolean
        ' When the global check switch is off, the probe is skipped and every module is reported
        ' usable without its connection being touched.
        If gblnCheckConnectionState = False Then
            IsConnectionOK = True
            Exit Function
        End If

        Dim objConn As Object
        ' Declared as Object because the helper can return either an OleDb or a SqlClient
        ' connection. Any other type falls past both branches, and the function then returns its
        ' default False. If the helper returns Nothing, GetType throws outside any Try, and the
        ' exception reaches the caller.
        objConn = RecupererObjConnBases(strModule, False, -1)
        ' Verifier si la connexion est ouverte
        If objConn.GetType Is GetType(OleDbConnection) Then
            Dim cnn As OleDbConnection = CType(objConn, OleDbConnection)

            ' This branch does not open the connection itself. DbDataAdapter.Fill opens a closed
            ' connection for the query and closes it again afterwards.
            Try
                ' On cherche à vérifier qu'on est capable d'effectuer une sélection sur l'une des tables, 
                ' elle doit exister pour tous et le contenu peut etre vide..
                Dim dataAdapterTemp As New OleDbDataAdapter("SELECT * FROM VERSION", cnn)
                ' The probe is enlisted in the module's current transaction, because a command on
                ' a connection with a pending transaction must carry it. A Nothing transaction
                ' leaves the command without one. A transaction of the wrong provider type makes
                ' CType throw, and the Catch turns that into False.
                dataAdapterTemp.SelectCommand.Transaction = CType(RecupererTransaction(strModule), OleDbTransaction)

                Dim dsTemp As New DataSet
                ' Only success matters here. The rows and the DataSet table name are discarded, so
                ' an empty VERSION table still counts as a working connection.
                dataAdapterTemp.Fill(dsTemp, "SuiteEntreprise")

            Catch ex As Exception
                ' Any failure, whether a broken link, a missing VERSION table or a transaction
                ' that does not match, is reported as an unusable connection instead of
                ' propagating.
                Return False
            End Try

            Return True
        ElseIf objConn.GetType Is GetType(SqlClient.SqlConnection) Then
            Dim cnn As SqlClient.SqlConnection = CType(objConn, SqlClient.SqlConnection)

            Try
                ' Unlike the OleDb branch, the SQL Server connection is opened explicitly. Because
                ' it is already open when Fill runs, it stays open after the probe.
                If cnn.State <> ConnectionState.Open Then cnn.Open()

                ' On cherche à vérifier qu'on est capable d'effectuer une sélection sur l'une des tables, 
                ' elle doit exister pour tous et le contenu peut etre vide..
                Dim dataAdapterTemp As New SqlClient.SqlDataAdapter("SELECT * FROM VERSION", cnn)
                ' Same enlistment rule as the OleDb branch. The transaction must belong to this
                ' SqlConnection, or the query throws.
                dataAdapterTemp.SelectCommand.Transaction = CType(RecupererTransaction(strModule), SqlClient.SqlTransaction)

                Dim dsTemp As New DataSet
                dataAdapterTemp.Fill(dsTemp, "SuiteEntreprise")

            Catch ex As Exception
                ' A failed Open is also caught here, so an unreachable server yields False rather
                ' than an exception.
                Return False
            End Try

            ' Reached only when the open, the transaction assignment and the VERSION read all
            ' succeeded.
            Return True
        End If
    End Function

#End Region

End Module

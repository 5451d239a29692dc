' Opens SQL Server connections and hands out the shared connection object that belongs to a module
' or in-memory table name. The public connection properties are module-level state, so every
' caller of RecupererObjConnBases gets the same object for the same key. RecupererObjConnBases
' first decides whether the key's database is listed as SQL, optionally triggers the opening
' routine, then returns either the OleDb-style connection or its _SQL counterpart. The two SQL
' opening routines take the connection ByRef, so the caller's variable receives the new or opened
' object, and both switch to the database name derived from the module.
Imports System.IO
Imports System.Data.SqlClient
Imports System.Data.OleDb
Imports System.Data.Common

Partial Public Module BaseDeDonnees

#Region "Déclaration des chemins de base de données"
    ''' <summary>
    ''' Module-level OleDb connections, one per database and shared by the whole process;
    ''' RecupererObjConnBases returns these when the key's database is not listed in glstBddSql.
    ''' </summary>
    Public Property objConnPORT As System.Data.OleDb.OleDbConnection
    Public Property objConnVIR As System.Data.OleDb.OleDbConnection
    Public Property objConnVIRINT As System.Data.OleDb.OleDbConnection
    Public Property objConnPREL As System.Data.OleDb.OleDbConnection
    Public Property objConnREL As System.Data.OleDb.OleDbConnection
    Public Property objConnTRANS As System.Data.OleDb.OleDbConnection
    Public Property objConnSOC As System.Data.OleDb.OleDbConnection
    Public Property objConnCONNEXION As System.Data.OleDb.OleDbConnection
    Public Property objConnBPEURO As System.Data.OleDb.OleDbConnection
    Public Property objConnBPBQUEAG As System.Data.OleDb.OleDbConnection

#End Region

    ''' <summary>
    ''' Reuses the caller's connection when one exists, otherwise creates it from
    ''' strConnexionString; an existing object keeps its own connection string even if
    ''' strConnexionString differs.
    ''' </summary>
    Public Sub OuvertureBaseDeDonneeSQLAutonome(ByRef objConn As System.Data.SqlClient.SqlConnection, ByVal strConnexionString As String, ByVal strModule As String)
        Try
            ' Because objConn is ByRef, the caller's variable now holds this new connection and
            ' later calls reuse it.
            If objConn Is Nothing Then objConn = New System.Data.SqlClient.SqlConnection(strConnexionString)
            Try
                ' Any state other than Open, for example Closed, leads to an Open call.
                If Not objConn.State = ConnectionState.Open Then
                    objConn.Open()
                End If
            Catch ex As Exception
                ' Each inner failure is logged here, rethrown, and then logged again by the outer
                ' Catch, so one error produces two log entries.
                AddErreurSev2ToLog("SQL : Erreur lors de l'ouverture de la SqlConnection (conn.open()) : " & ex.Message & ex.StackTrace)
                Throw
            End Try
            Try
                ' The connection string selects the server; the actual database is chosen
                ' afterwards from the module name, so the string's own initial catalog is
                ' replaced.
                objConn.ChangeDatabase(SQLGetDbNameFromModule(strModule))
            Catch ex As Exception
                AddErreurSev2ToLog("SQL : Erreur lors de l'accès à la base de données " & SQLGetDbNameFromModule(strModule) & " : " & ex.Message & ex.StackTrace)
                Throw
            End Try
        Catch ex As Exception
            AddErreurSev2ToLog("SQL : OuvertureBaseDeDonneeSQLAutonome > Erreur > " & ex.Message & ex.StackTrace)
            Throw
        End Try
    End Sub

    ''' <summary>
    ''' Procédure d'ouverture des base de données ZALVINIA
    ''' </summary>
    ''' <param name="objConn">Objet connexion qui va attribué sa connexion à sa base de données</param>
    Private Sub OuvertureBaseDeDonneeZALVINIA_SQL(ByRef objConn As System.Data.SqlClient.SqlConnection, ByVal strModule As String, Optional ByVal intIndiceBase As Integer = -1)
        ' NeedToBeOpen decides first, so an already usable connection is left untouched and
        ' nothing below runs.
        If Not NeedToBeOpen(objConn, strModule) Then Exit Sub
        ' A missing connection string is only logged: the Sub returns without throwing and objConn
        ' stays as it was, so callers must check the connection themselves.
        If String.IsNullOrEmpty(gstrConnectionString) Then
            AddErreurSev2ToLog("SQL : OuvertureBaseDeDonneeZALVINIA_SQL > Erreur > ConnectionString non renseignée dans le BPEURO.INI, rubrique [SQL], ligne ConnectionString=")
            Exit Sub
        End If
        Try
            If Not String.IsNullOrEmpty(gstrConnectionString) Then
                ' A fresh SqlConnection always replaces the caller's reference here rather than
                ' reopening the previous object.
                objConn = New SqlConnection(gstrConnectionString)
                Try
                    objConn.Open()
                Catch ex As Exception
                    AddErreurSev2ToLog("SQL : Erreur lors de l'ouverture de la SqlConnection (conn.open()) : " & ex.Message & ex.StackTrace)
                    Throw
                End Try
                Try
                    ' Only indexes above 1 select a numbered database; the default -1, as well as
                    ' 0 and 1, use the plain module database.
                    If intIndiceBase > 1 Then
                        ' The index is left-padded to two digits: for intIndiceBase = 3 and a
                        ' module database named X this gives "X_03", while 12 gives "X_12" and 123
                        ' gives "X_123", since PadLeft never truncates.
                        Dim strDB As String = SQLGetDbNameFromModule(strModule) & "_" & intIndiceBase.ToString.PadLeft(2, "0"c)
                        objConn.ChangeDatabase(strDB)
                    Else
                        objConn.ChangeDatabase(SQLGetDbNameFromModule(strModule))
                    End If

                Catch ex As Exception
                    AddErreurSev2ToLog("SQL : Erreur lors de l'accès à la base de données " & SQLGetDbNameFromModule(strModule) & " : " & ex.Message & ex.StackTrace)
                    Throw
                End Try
            End If
        Catch ex As Exception
            AddErreurSev2ToLog("SQL : OuvertureBaseDeDonneeZALVINIA_SQL > Erreur > " & ex.Message & ex.StackTrace)
            Throw
        End Try
    End Sub

    ''' <summary>
    ''' No return type is declared, so the result is typed Object; intIndiceBase only reaches the
    ''' opening call, and the returned object depends on strModule alone.
    ''' </summary>
    Public Function RecupererObjConnBases(ByVal strModule As String, Optional ByVal blnOuverture As Boolean = True, Optional ByVal intIndiceBase As Integer = -1)
        Dim blnIsSQL As Boolean = False
        ' With no SQL list loaded, every key is treated as non-SQL.
        If Not glstBddSql Is Nothing Then
            ' The database name is reduced to its file name without extension before the lookup,
            ' so for a name such as "ABC.mdb" the list must contain "ABC".
            If glstBddSql.Contains(System.IO.Path.GetFileNameWithoutExtension(SQLGetDbNameFromModule(strModule))) Then blnIsSQL = True
        End If
        ' Opening happens before the lookup so that the returned object is normally already open;
        ' with blnOuverture = False the connection is returned in whatever state it currently has.
        If blnOuverture = True Then OuvertureBaseDeDonneeZALVINIA(strModule, ADODB.ConnectModeEnum.adModeReadWrite, False, intIndiceBase)

        ' Select Case compares strings and stops at the first matching Case, so a key listed twice
        ' is decided by its earliest occurrence.
        Select Case strModule
            Case ListeModule.ModulePortefeuille.ValeurModule
                ' Each module pairs an OleDb-style connection with a _SQL counterpart, chosen by
                ' blnIsSQL.
                If blnIsSQL = False Then : Return objConnPORT : Else : Return objConnPORT_SQL : End If
            ' Module values and in-memory table names that live in the same database share one
            ' Case and therefore one connection.
            Case ListeModule.ModuleVirement.ValeurModule, _
                ListeBDDMemoire.SE_VIR_SOCIETE_BENEFICIAIRE, _
                ListeBDDMemoire.SE_VIR_DOMICILIATION_BENEFICIAIRE, _
                ListeBDDMemoire.VIR_BENEFICIAIRE, _
                ListeBDDMemoire.VIR_REPERE_BENEFICIAIRE
                If blnIsSQL = False Then : Return objConnVIR : Else : Return objConnVIR_SQL : End If
            Case ListeModule.ModuleVIRINT.ValeurModule, _
                ListeBDDMemoire.SE_VIREUR_SOCIETE_BENEFICIAIRE, _
                ListeBDDMemoire.SE_VIREUR_DOMICILIATION_BENEFICIAIRE
                If blnIsSQL = False Then : Return objConnVIRINT : Else : Return objConnVIRINT_SQL : End If
            Case ListeModule.ModulePrelevement.ValeurModule, _
                ListeBDDMemoire.PRE_SOCIETE_DESTINATAIRE, _
                ListeBDDMemoire.PRE_DESTINATAIRE, _
                ListeBDDMemoire.PRE_DOMICILIATION_DESTINATAIRE, _
                ListeBDDMemoire.PRE_REPERE_DESTINATAIRE
                If blnIsSQL = False Then : Return objConnPREL : Else : Return objConnPREL_SQL : End If
            ' The statement and treasury modules share the statement connection.
            Case ListeModule.ModuleReleve.ValeurModule, _
                ListeModule.ModuleTresorerie.ValeurModule, _
                ListeBDDMemoire.SE_REL_RELEVE
                If blnIsSQL = False Then : Return objConnREL : Else : Return objConnREL_SQL : End If
            Case ListeModule.ModuleTransmission.ValeurModule, _
                ListeBDDMemoire.ETEW_SIGN_SERVICE, _
                ListeBDDMemoire.ETEW_SIGN_SUPER_SIGNATAIRE, _
                ListeBDDMemoire.ETEW_SIGN_PROFIL, _
                ListeBDDMemoire.ETEW_SIGN_P2P, _
                ListeBDDMemoire.ETEW_SIGN_PANIER, _
                ListeBDDMemoire.ETEW_SIGN_COLLEGE
                If blnIsSQL = False Then : Return objConnTRANS : Else : Return objConnTRANS_SQL : End If
            Case ListeModule.ModuleSociete.ValeurModule, _
                ListeBDDMemoire.SE_SOC, _
                ListeBDDMemoire.SE_SOC_DOMICILIATION, _
                ListeBDDMemoire.SE_SOC_NO_EMETTEUR
                If blnIsSQL = False Then : Return objConnSOC : Else : Return objConnSOC_SQL : End If
            Case ListeBDD.CONNEXION
                If blnIsSQL = False Then : Return objConnCONNEXION : Else : Return objConnCONNEXION_SQL : End If
            ' This key, like BPBQUEAG, BPCPVille, BPBQUEINT, SWIFT_BICPlusIBAN, BPBICSEPA, REFBIP
            ' and CUSTOM, has no SQL variant and returns the same object even when blnIsSQL is
            ' True.
            Case ListeBDD.BPEURO : Return objConnBPEURO
            Case ListeBDD.BPBQUEAG, _
                ListeBDDMemoire.BANQUE_BANQUE, _
                ListeBDDMemoire.BANQUE_AGENCE : Return objConnBPBQUEAG
            Case ListeBDD.BPCPVille : Return objConnBPCPVille
            Case ListeBDD.PAYSDEVISE
                If blnIsSQL = False Then : Return objConnPAYSDEVISE : Else : Return objConnPAYSDEVISE_SQL : End If
            Case ListeBDD.BPBQUEINT : Return objConnBPBQUEINT
            Case ListeBDD.COFACERATING
                If blnIsSQL = False Then : Return objConnCOFACERATING : Else : Return objConnCOFACERATING_SQL : End If
            Case ListeBDD.RELEVELCR
                If blnIsSQL = False Then : Return objConnRELEVELCR : Else : Return objConnRELEVELCR_SQL : End If
            Case ListeBDD.SEMAPHORE
                If blnIsSQL = False Then : Return objConnSEMAPHORE : Else : Return objConnSEMAPHORE_SQL : End If
            Case ListeModule.ModuleSEPACreditTransfert.ValeurModule, _
                ListeBDDMemoire.SCT_DOMICILIATION_BENEFICIAIRE, _
                ListeBDDMemoire.SCT_BENEFICIAIRE, _
                ListeBDDMemoire.SCT_BANQUE, _
                ListeBDDMemoire.SCT_REPERE_BENEFICIAIRE, _
                ListeBDDMemoire.SCT_SOCIETE_BENEFICIAIRE
                If blnIsSQL = False Then : Return objConnSCT : Else : Return objConnSCT_SQL : End If
            Case ListeModule.ModuleSEPAmailRUBIS.ValeurModule, _
                ListeBDDMemoire.SMR_BANQUE, _
                ListeBDDMemoire.SMR_DESTINATAIRE, _
                ListeBDDMemoire.SMR_DOMICILIATION_DESTINATAIRE, _
                ListeBDDMemoire.SMR_REPERE_DESTINATAIRE, _
                ListeBDDMemoire.SMR_SOCIETE_DESTINATAIRE, _
                ListeBDDMemoire.SMR_DEMANDE_REGLEMENT, _
                ListeBDDMemoire.SMR_HISTO_DRE, _
                ListeBDDMemoire.SMR_REMISE_DRE, _
                ListeBDDMemoire.SMR_PARAMS_DIVERS, _
                ListeBDDMemoire.SMR_DEMANDE_REGLEMENT_MSGID_MSVID
                If blnIsSQL = False Then : Return objConnSMR : Else : Return objConnSMR_SQL : End If
            Case ListeModule.ModuleSEPADebitDirect.ValeurModule, _
                ListeBDDMemoire.SDD_DOMICILIATION_DESTINATAIRE, _
                ListeBDDMemoire.SDD_HISTO_MANDAT, _
                ListeBDDMemoire.SDD_DESTINATAIRE, _
                ListeBDDMemoire.SDD_BANQUE, _
                ListeBDDMemoire.SDD_MANDAT, _
                ListeBDDMemoire.SDD_MANDAT_REF, _
                ListeBDDMemoire.SDD_SOCIETE_DESTINATAIRE, _
                ListeBDDMemoire.SDD_DESTINATAIRE_LEFT_JOIN_DOMICILIATION_DESTINATAIRE, _
                "SE_SEPA_DD"
                If blnIsSQL = False Then : Return objConnSDD : Else : Return objConnSDD_SQL : End If
            Case ListeModule.ModuleSEPADebitDirectB2B.ValeurModule, _
                ListeBDDMemoire.SDD_B2B_DOMICILIATION_DESTINATAIRE, _
                ListeBDDMemoire.SDD_B2B_DESTINATAIRE, _
                ListeBDDMemoire.SDD_B2B_BANQUE, _
                ListeBDDMemoire.SDD_B2B_MANDAT, _
                ListeBDDMemoire.SDD_B2B_SOCIETE_DESTINATAIRE, _
                ListeBDDMemoire.SDD_B2B_HISTO_MANDAT
                If blnIsSQL = False Then : Return objConnSDD_B2B : Else : Return objConnSDD_B2B_SQL : End If
            Case ListeBDD.SWIFT_BICPlusIBAN : Return objConnSWIFT_BICPlusIBAN
            Case ListeBDD.LOG, _
                ListeBDDMemoire.LOG_SUIVI_FLUX_JOIN_CONTENU_FICHIER
                If blnIsSQL = False Then : Return objConnLOG : Else : Return objConnLOG_SQL : End If
            ' ListeBDD.SWIFT_BICPlusIBAN already matched the earlier Case, so only the two
            ' in-memory SWIFT names reach this one; both Cases return the same connection.
            Case ListeBDDMemoire.SWIFT_BICPlusIBAN_Banque, ListeBDDMemoire.SWIFT_BICPlusIBAN_TailleCodeBanque, ListeBDD.SWIFT_BICPlusIBAN : Return objConnSWIFT_BICPlusIBAN
            Case ListeBDDMemoire.BPBICSEPA, ListeBDD.BPBICSEPA : Return objConnBPBICSEPA
            Case ListeBDDMemoire.REFBIP, ListeBDD.REFBIP : Return objConnREFBIP
            Case ListeBDD.ZALVINIA, _
                ListeBDDMemoire.ZALVINIA_SMARTPHONES, _
                ListeBDDMemoire.ZALVINIA_VALID_PROFIL, _
                ListeBDDMemoire.ZALVINIA_SYNC_FILE_ZALVINIA, _
                ListeBDDMemoire.ZALVINIA_LISTEUR_FILE_ZALVINIA, _
                ListeBDDMemoire.ZALVINIA_VALID_SERVICE, _
                ListeBDDMemoire.ZALVINIA_VALID_VALIDEUR, _
                ListeBDDMemoire.ZALVINIA_AUTH_SEV2, _
                ListeBDDMemoire.ZALVINIA_SYNC_REL_ZALVINIA
                If blnIsSQL = False Then : Return objConnZALVINIA : Else : Return objConnZALVINIA_SQL : End If
            Case ListeBDD.CUSTOM : Return objConnCUSTOM
            Case ListeBDD.MANDATS
                If blnIsSQL = False Then : Return objConnMANDATS : Else : Return objConnMANDATS_SQL : End If
            Case ListeBDD.PJ_SMR
                If blnIsSQL = False Then : Return objConnPJ_SMR : Else : Return objConnPJ_SMR_SQL : End If
            ' Currency rates are read through the country and currency connection, following the
            ' same SQL or non-SQL choice.
            Case ListeBDDMemoire.COURS_DEVISES
                If blnIsSQL = False Then : Return objConnPAYSDEVISE : Else : Return objConnPAYSDEVISE_SQL : End If
            Case Else
                ' Unknown keys give Nothing rather than an exception, so callers must test the
                ' result before use.
                Return Nothing
        End Select
    End Function

End Module

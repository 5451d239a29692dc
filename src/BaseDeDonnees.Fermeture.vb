' Records, closes and tests the database connections that the rest of the program shares through
' common fields. ResetDateDerniereVerifConnBases maps a module name or an in-memory table name to
' one last-check timestamp field and sets that field to the current time. The first
' FermetureBasesDeDonnees overload closes every OleDb and SQL Server connection field, sets each
' one to Nothing and then calls PurgeBddMemoire(Nothing). The second overload closes only the
' connection that RecupererObjConnBases returns for one base, and may then purge that base.
' TesterBaseOuverte asks the same lookup for a module's connection and reports whether its State
' is Open.
Imports System.Data
Imports System.Data.OleDb
Imports VB = Microsoft.VisualBasic
Imports AccesModules
Imports System.Data.SqlClient

Partial Public Module BaseDeDonnees
    ''' <summary>
    ''' Sets the last-check timestamp of the connection that serves strModule to Now. One timestamp
    ''' is shared by a module value and by the names of that module's in-memory tables. For example,
    ''' ListeBDD.BPBQUEAG, ListeBDDMemoire.BANQUE_BANQUE and ListeBDDMemoire.BANQUE_AGENCE all set
    ''' dtConnBPBQUEAG, so a check made through any one of those tables counts for the whole
    ''' bank/branch connection.
    ''' </summary>
    Public Sub ResetDateDerniereVerifConnBases(ByVal strModule As String)

        Select Case strModule
            Case ListeModule.ModulePortefeuille.ValeurModule : dtConnPORT = Now
            ' The transfer module value and its four beneficiary tables all share dtConnVIR.
            ' Touching any one of them refreshes the date for the whole transfer connection.
            Case ListeModule.ModuleVirement.ValeurModule, ListeBDDMemoire.SE_VIR_SOCIETE_BENEFICIAIRE, ListeBDDMemoire.SE_VIR_DOMICILIATION_BENEFICIAIRE, _
            ListeBDDMemoire.VIR_BENEFICIAIRE, ListeBDDMemoire.VIR_REPERE_BENEFICIAIRE : dtConnVIR = Now
            Case ListeModule.ModuleVIRINT.ValeurModule, ListeBDDMemoire.SE_VIREUR_SOCIETE_BENEFICIAIRE, ListeBDDMemoire.SE_VIREUR_DOMICILIATION_BENEFICIAIRE : dtConnVIRINT = Now
            Case ListeModule.ModulePrelevement.ValeurModule, ListeBDDMemoire.PRE_DESTINATAIRE, ListeBDDMemoire.PRE_DOMICILIATION_DESTINATAIRE, ListeBDDMemoire.PRE_REPERE_DESTINATAIRE, _
            ListeBDDMemoire.PRE_SOCIETE_DESTINATAIRE : dtConnPREL = Now
            ' Two modules, Relevé and Trésorerie, share the single dtConnREL timestamp. Activity
            ' in either module therefore refreshes the other's date too.
            Case ListeModule.ModuleReleve.ValeurModule, ListeModule.ModuleTresorerie.ValeurModule, ListeBDDMemoire.SE_REL_RELEVE : dtConnREL = Now
            Case ListeModule.ModuleTransmission.ValeurModule, ListeBDDMemoire.ETEW_SIGN_SERVICE, ListeBDDMemoire.ETEW_SIGN_SUPER_SIGNATAIRE, ListeBDDMemoire.ETEW_SIGN_PROFIL, _
            ListeBDDMemoire.ETEW_SIGN_P2P, ListeBDDMemoire.ETEW_SIGN_PANIER, ListeBDDMemoire.ETEW_SIGN_COLLEGE : dtConnTRANS = Now
            Case ListeModule.ModuleSociete.ValeurModule, ListeBDDMemoire.SE_SOC, ListeBDDMemoire.SE_SOC_DOMICILIATION, ListeBDDMemoire.SE_SOC_NO_EMETTEUR : dtConnSOC = Now
            Case ListeBDD.CONNEXION : dtConnCONNEXION = Now
            Case ListeBDD.BPEURO : dtConnBPEURO = Now
            Case ListeBDD.BPBQUEAG, ListeBDDMemoire.BANQUE_BANQUE, ListeBDDMemoire.BANQUE_AGENCE : dtConnBPBQUEAG = Now
            Case ListeBDD.BPCPVille : dtConnBPCPVille = Now
            Case ListeBDD.PAYSDEVISE, ListeBDDMemoire.COURS_DEVISES : dtConnPAYSDEVISE = Now
            Case ListeBDD.BPBQUEINT : dtConnBPBQUEINT = Now
            Case ListeBDD.COFACERATING : dtConnCOFACERATING = Now
            Case ListeBDD.RELEVELCR : dtConnRELEVELCR = Now
            Case ListeBDD.SEMAPHORE : dtConnSEMAPHORE = Now
            Case ListeModule.ModuleSEPACreditTransfert.ValeurModule, ListeBDDMemoire.SCT_DOMICILIATION_BENEFICIAIRE, ListeBDDMemoire.SCT_BENEFICIAIRE, ListeBDDMemoire.SCT_BANQUE, _
            ListeBDDMemoire.SCT_REPERE_BENEFICIAIRE, ListeBDDMemoire.SCT_SOCIETE_BENEFICIAIRE : dtConnSCT = Now
            Case ListeModule.ModuleSEPAmailRUBIS.ValeurModule, ListeBDDMemoire.SMR_BANQUE, ListeBDDMemoire.SMR_DESTINATAIRE, ListeBDDMemoire.SMR_DOMICILIATION_DESTINATAIRE, _
            ListeBDDMemoire.SMR_REPERE_DESTINATAIRE, ListeBDDMemoire.SMR_SOCIETE_DESTINATAIRE, ListeBDDMemoire.SMR_DEMANDE_REGLEMENT, ListeBDDMemoire.SMR_HISTO_DRE, ListeBDDMemoire.SMR_REMISE_DRE, _
            ListeBDDMemoire.SMR_DEMANDE_REGLEMENT_MSGID_MSVID, ListeBDDMemoire.SMR_PARAMS_DIVERS : dtConnSMR = Now
            Case ListeModule.ModuleSEPADebitDirect.ValeurModule, ListeBDDMemoire.SDD_DOMICILIATION_DESTINATAIRE, _
            ListeBDDMemoire.SDD_HISTO_MANDAT, ListeBDDMemoire.SDD_DESTINATAIRE, ListeBDDMemoire.SDD_BANQUE, ListeBDDMemoire.SDD_MANDAT, ListeBDDMemoire.SDD_SOCIETE_DESTINATAIRE : dtConnSDD = Now
            Case ListeModule.ModuleSEPADebitDirectB2B.ValeurModule, ListeBDDMemoire.SDD_B2B_DOMICILIATION_DESTINATAIRE, ListeBDDMemoire.SDD_B2B_DESTINATAIRE, _
            ListeBDDMemoire.SDD_B2B_BANQUE, ListeBDDMemoire.SDD_B2B_MANDAT, ListeBDDMemoire.SDD_B2B_SOCIETE_DESTINATAIRE, ListeBDDMemoire.SDD_B2B_HISTO_MANDAT : dtConnSDD_B2B = Now
            Case ListeBDD.SWIFT_BICPlusIBAN : dtConnSWIFT_BICPlusIBAN = Now
            Case ListeBDD.LOG, ListeBDDMemoire.LOG_SUIVI_FLUX_JOIN_CONTENU_FICHIER : dtConnLOG = Now
            ' ListeBDD.SWIFT_BICPlusIBAN is already matched by the earlier case, and Select Case
            ' takes the first match. Only the two in-memory SWIFT names therefore reach this
            ' branch, and both branches set the same field.
            Case ListeBDDMemoire.SWIFT_BICPlusIBAN_Banque, ListeBDDMemoire.SWIFT_BICPlusIBAN_TailleCodeBanque, ListeBDD.SWIFT_BICPlusIBAN : dtConnSWIFT_BICPlusIBAN = Now
            Case ListeBDDMemoire.BPBICSEPA, ListeBDD.BPBICSEPA : dtConnBPBICSEPA = Now
            Case ListeBDDMemoire.REFBIP, ListeBDD.REFBIP : dtConnREFBIP = Now
            Case ListeBDD.ZALVINIA, ListeBDDMemoire.ZALVINIA_SMARTPHONES, ListeBDDMemoire.ZALVINIA_VALID_PROFIL, ListeBDDMemoire.ZALVINIA_SYNC_FILE_ZALVINIA, ListeBDDMemoire.ZALVINIA_LISTEUR_FILE_ZALVINIA, ListeBDDMemoire.ZALVINIA_VALID_SERVICE, _
            ListeBDDMemoire.ZALVINIA_VALID_VALIDEUR, ListeBDDMemoire.ZALVINIA_AUTH_SEV2, ListeBDDMemoire.ZALVINIA_SYNC_REL_ZALVINIA : dtConnZALVINIA = Now
            Case ListeBDD.CUSTOM : dtConnCUSTOM = Now
            Case ListeBDD.MANDATS : dtConnMANDATS = Now
            ' A name that matches no case leaves every timestamp unchanged and raises no error.
            Case Else
        End Select
    End Sub

    ''' <summary>
    ''' Releases every connection field, OleDb ones first and then the _SQL SqlClient ones, and
    ''' finishes by purging in-memory data for all bases. Each field goes through the same two
    ''' steps: close it if it is open, then set it to Nothing. One Try covers everything, so an
    ''' exception from any Close skips all the fields after it as well as the purge.
    ''' </summary>
    Public Sub FermetureBasesDeDonnees()
        ' informe les objets Connexion des bases de données de se déconnecter si nécessaire

        Try
            ' AndAlso short-circuits, so State is never read on a field that is Nothing. A
            ' connection in any state other than Open is not closed, but it is still dropped on
            ' the next line.
            If Not (objConnCONNEXION Is Nothing) AndAlso (objConnCONNEXION.State = ConnectionState.Open) Then objConnCONNEXION.Close()
            ' The field is cleared whether or not Close ran. A Nothing field then marks the
            ' connection as released for any code that tests it.
            objConnCONNEXION = Nothing
            If Not (objConnBPEURO Is Nothing) AndAlso (objConnBPEURO.State = ConnectionState.Open) Then objConnBPEURO.Close()
            objConnBPEURO = Nothing
            If Not (objConnCOFACERATING Is Nothing) AndAlso (objConnCOFACERATING.State = ConnectionState.Open) Then objConnCOFACERATING.Close()
            objConnCOFACERATING = Nothing
            If Not (objConnBPBQUEAG Is Nothing) AndAlso (objConnBPBQUEAG.State = ConnectionState.Open) Then objConnBPBQUEAG.Close()
            objConnBPBQUEAG = Nothing
            If Not (objConnBPBQUEINT Is Nothing) AndAlso (objConnBPBQUEINT.State = ConnectionState.Open) Then objConnBPBQUEINT.Close()
            objConnBPBQUEINT = Nothing
            If Not (objConnBPCPVille Is Nothing) AndAlso (objConnBPCPVille.State = ConnectionState.Open) Then objConnBPCPVille.Close()
            objConnBPCPVille = Nothing
            If Not (objConnSWIFT_BICPlusIBAN Is Nothing) AndAlso (objConnSWIFT_BICPlusIBAN.State = ConnectionState.Open) Then objConnSWIFT_BICPlusIBAN.Close()
            objConnSWIFT_BICPlusIBAN = Nothing
            If Not (objConnBPBICSEPA Is Nothing) AndAlso (objConnBPBICSEPA.State = ConnectionState.Open) Then objConnBPBICSEPA.Close()
            objConnBPBICSEPA = Nothing
            If Not (objConnREFBIP Is Nothing) AndAlso (objConnREFBIP.State = ConnectionState.Open) Then objConnREFBIP.Close()
            objConnREFBIP = Nothing
            If Not (objConnLOG Is Nothing) AndAlso (objConnLOG.State = ConnectionState.Open) Then objConnLOG.Close()
            objConnLOG = Nothing
            If Not (objConnSEMAPHORE Is Nothing) AndAlso (objConnSEMAPHORE.State = ConnectionState.Open) Then objConnSEMAPHORE.Close()
            objConnSEMAPHORE = Nothing
            If Not (objConnPAYSDEVISE Is Nothing) AndAlso (objConnPAYSDEVISE.State = ConnectionState.Open) Then objConnPAYSDEVISE.Close()
            objConnPAYSDEVISE = Nothing
            If Not (objConnSOC Is Nothing) AndAlso (objConnSOC.State = ConnectionState.Open) Then objConnSOC.Close()
            objConnSOC = Nothing
            If Not (objConnPORT Is Nothing) AndAlso (objConnPORT.State = ConnectionState.Open) Then objConnPORT.Close()
            objConnPORT = Nothing
            If Not (objConnVIR Is Nothing) AndAlso (objConnVIR.State = ConnectionState.Open) Then objConnVIR.Close()
            objConnVIR = Nothing
            If Not (objConnPREL Is Nothing) AndAlso (objConnPREL.State = ConnectionState.Open) Then objConnPREL.Close()
            objConnPREL = Nothing
            If Not (objConnREL Is Nothing) AndAlso (objConnREL.State = ConnectionState.Open) Then objConnREL.Close()
            objConnREL = Nothing
            If Not (objConnTRANS Is Nothing) AndAlso (objConnTRANS.State = ConnectionState.Open) Then objConnTRANS.Close()
            objConnTRANS = Nothing
            If Not (objConnVIRINT Is Nothing) AndAlso (objConnVIRINT.State = ConnectionState.Open) Then objConnVIRINT.Close()
            objConnVIRINT = Nothing
            If Not (objConnRELEVELCR Is Nothing) AndAlso (objConnRELEVELCR.State = ConnectionState.Open) Then objConnRELEVELCR.Close()
            objConnRELEVELCR = Nothing
            If Not (objConnSCT Is Nothing) AndAlso (objConnSCT.State = ConnectionState.Open) Then objConnSCT.Close()
            objConnSCT = Nothing
            If Not (objConnSMR Is Nothing) AndAlso (objConnSMR.State = ConnectionState.Open) Then objConnSMR.Close()
            objConnSMR = Nothing
            If Not (objConnPJ_SMR Is Nothing) AndAlso (objConnPJ_SMR.State = ConnectionState.Open) Then objConnPJ_SMR.Close()
            objConnPJ_SMR = Nothing
            If Not (objConnSDD Is Nothing) AndAlso (objConnSDD.State = ConnectionState.Open) Then objConnSDD.Close()
            objConnSDD = Nothing
            If Not (objConnMANDATS Is Nothing) AndAlso (objConnMANDATS.State = ConnectionState.Open) Then objConnMANDATS.Close()
            objConnMANDATS = Nothing
            If Not (objConnSDD_B2B Is Nothing) AndAlso (objConnSDD_B2B.State = ConnectionState.Open) Then objConnSDD_B2B.Close()
            objConnSDD_B2B = Nothing
            If Not (objConnZALVINIA Is Nothing) AndAlso (objConnZALVINIA.State = ConnectionState.Open) Then objConnZALVINIA.Close()
            objConnZALVINIA = Nothing
            If Not (objConnCUSTOM Is Nothing) AndAlso (objConnCUSTOM.State = ConnectionState.Open) Then objConnCUSTOM.Close()
            objConnCUSTOM = Nothing
            ' From here on, the fields are the SqlClient counterparts of the connections above.
            ' They are closed and cleared with the same Nothing check and State check.
            If Not (objConnCONNEXION_SQL Is Nothing) AndAlso (objConnCONNEXION_SQL.State = ConnectionState.Open) Then objConnCONNEXION_SQL.Close()
            objConnCONNEXION_SQL = Nothing
            If Not (objConnREL_SQL Is Nothing) AndAlso (objConnREL_SQL.State = ConnectionState.Open) Then objConnREL_SQL.Close()
            objConnREL_SQL = Nothing
            If Not (objConnZALVINIA_SQL Is Nothing) AndAlso (objConnZALVINIA_SQL.State = ConnectionState.Open) Then objConnZALVINIA_SQL.Close()
            objConnZALVINIA_SQL = Nothing
            If Not (objConnLOG_SQL Is Nothing) AndAlso (objConnLOG_SQL.State = ConnectionState.Open) Then objConnLOG_SQL.Close()
            objConnLOG_SQL = Nothing
            If Not (objConnPORT_SQL Is Nothing) AndAlso (objConnPORT_SQL.State = ConnectionState.Open) Then objConnPORT_SQL.Close()
            objConnPORT_SQL = Nothing
            If Not (objConnTRANS_SQL Is Nothing) AndAlso (objConnTRANS_SQL.State = ConnectionState.Open) Then objConnTRANS_SQL.Close()
            objConnTRANS_SQL = Nothing
            If Not (objConnSOC_SQL Is Nothing) AndAlso (objConnSOC_SQL.State = ConnectionState.Open) Then objConnSOC_SQL.Close()
            objConnSOC_SQL = Nothing
            If Not (objConnCOFACERATING_SQL Is Nothing) AndAlso (objConnCOFACERATING_SQL.State = ConnectionState.Open) Then objConnCOFACERATING_SQL.Close()
            objConnCOFACERATING_SQL = Nothing
            If Not (objConnRELEVELCR_SQL Is Nothing) AndAlso (objConnRELEVELCR_SQL.State = ConnectionState.Open) Then objConnRELEVELCR_SQL.Close()
            objConnRELEVELCR_SQL = Nothing
            If Not (objConnSCT_SQL Is Nothing) AndAlso (objConnSCT_SQL.State = ConnectionState.Open) Then objConnSCT_SQL.Close()
            objConnSCT_SQL = Nothing
            If Not (objConnSMR_SQL Is Nothing) AndAlso (objConnSMR_SQL.State = ConnectionState.Open) Then objConnSMR_SQL.Close()
            objConnSMR_SQL = Nothing
            If Not (objConnSDD_SQL Is Nothing) AndAlso (objConnSDD_SQL.State = ConnectionState.Open) Then objConnSDD_SQL.Close()
            objConnSDD_SQL = Nothing
            If Not (objConnSDD_B2B_SQL Is Nothing) AndAlso (objConnSDD_B2B_SQL.State = ConnectionState.Open) Then objConnSDD_B2B_SQL.Close()
            objConnSDD_B2B_SQL = Nothing
            If Not (objConnMANDATS_SQL Is Nothing) AndAlso (objConnMANDATS_SQL.State = ConnectionState.Open) Then objConnMANDATS_SQL.Close()
            objConnMANDATS_SQL = Nothing
            If Not (objConnPJ_SMR_SQL Is Nothing) AndAlso (objConnPJ_SMR_SQL.State = ConnectionState.Open) Then objConnPJ_SMR_SQL.Close()
            objConnPJ_SMR_SQL = Nothing
            If Not (objConnVIR_SQL Is Nothing) AndAlso (objConnVIR_SQL.State = ConnectionState.Open) Then objConnVIR_SQL.Close()
            objConnVIR_SQL = Nothing
            If Not (objConnVIRINT_SQL Is Nothing) AndAlso (objConnVIRINT_SQL.State = ConnectionState.Open) Then objConnVIRINT_SQL.Close()
            objConnVIRINT_SQL = Nothing
            If Not (objConnPREL_SQL Is Nothing) AndAlso (objConnPREL_SQL.State = ConnectionState.Open) Then objConnPREL_SQL.Close()
            objConnPREL_SQL = Nothing
            If Not (objConnPAYSDEVISE_SQL Is Nothing) AndAlso (objConnPAYSDEVISE_SQL.State = ConnectionState.Open) Then objConnPAYSDEVISE_SQL.Close()
            objConnPAYSDEVISE_SQL = Nothing
            If Not (objConnSEMAPHORE_SQL Is Nothing) AndAlso (objConnSEMAPHORE_SQL.State = ConnectionState.Open) Then objConnSEMAPHORE_SQL.Close()
            objConnSEMAPHORE_SQL = Nothing
            ' Passing Nothing instead of a base name asks for the purge of in-memory data for
            ' every base. It runs only after all the fields above were released without an
            ' exception.
            PurgeBddMemoire(Nothing)
        Catch ex As Exception
            ' The error is reported as message 8303 with the file name and the exception text. It
            ' is not rethrown, so the caller carries on as if the close had finished.
            AlerteAfficherMessage(8303, strNomFichier, ex.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' Closes the connection of a single base and, unless blnPurge is False, purges that base's
    ''' in-memory data. The connection comes from RecupererObjConnBases with False and -1, and only
    ''' an OleDbConnection or a SqlConnection is closed. Any other object, or Nothing, is left
    ''' alone, but the purge still runs.
    ''' </summary>
    Public Sub FermetureBasesDeDonnees(ByVal strBase As String, Optional ByVal blnPurge As Boolean = True)
        ' informe les objets Connexion des bases de données de se déconnecter si nécessaire

        Try
            ' objConn is typed As Object, so the later Close calls are late-bound. That works
            ' because both connection classes expose a Close method.
            Dim objConn As Object = RecupererObjConnBases(strBase, False, -1)

            If Not (objConn Is Nothing) Then
                ' GetType Is compares exact runtime types. An object of a class derived from
                ' OleDbConnection or SqlConnection would match neither branch and would not be
                ' closed.
                If objConn.GetType Is GetType(OleDbConnection) Then
                    objConn.Close()
                ElseIf objConn.GetType Is GetType(SqlConnection) Then
                    objConn.Close()
                End If
            End If

            objConn = Nothing

            ' Passing blnPurge = False lets a caller close the connection while keeping the
            ' in-memory tables built for strBase.
            If blnPurge Then PurgeBddMemoire(strBase)

        Catch ex As Exception
            ' This uses the same non-rethrowing 8303 report as the full overload. A failure in the
            ' lookup, the Close or the purge ends here.
            AlerteAfficherMessage(8303, strNomFichier, ex.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' Returns True only when the connection found for strModule is an OleDbConnection or a
    ''' SqlConnection whose State is Open. The lookup passes True and -1 to RecupererObjConnBases,
    ''' where the close path passes False. For any other connection type, neither branch assigns a
    ''' result, so the function returns the Boolean default, False.
    ''' </summary>
    Public Function TesterBaseOuverte(ByVal strModule As String) As Boolean
        ' teste si la base est ouverte
        ' nécessaire dans le cas ou les objets connexion sont nuls mais que chaine de connexion est remplie

        Dim objConn As Object = RecupererObjConnBases(strModule, True, -1)

        ' Casting the Object to the concrete type gives the State read a strong type. State values
        ' other than Open, such as Closed or Broken, all give False.
        If objConn.GetType Is GetType(OleDbConnection) Then
            Dim Conn As OleDbConnection = objConn
            If Conn.State = ConnectionState.Open Then
                TesterBaseOuverte = True
            Else
                TesterBaseOuverte = False
            End If
        ElseIf objConn.GetType Is GetType(SqlConnection) Then
            ' This is the SqlClient branch and follows the same rule as the OleDb branch above:
            ' only ConnectionState.Open yields True.
            Dim Conn As SqlConnection = objConn
            If Conn.State = ConnectionState.Open Then
                TesterBaseOuverte = True
            Else
                TesterBaseOuverte = False
            End If
        End If
    End Function


End Module

' Works out which of the program's databases a module or table key belongs to and opens a
' connection to it in a module-level field. Keys that share a database share one connection field.
' For each key, a database name found in glstBddSql sends that key's SQL Server field to
' OuvertureBaseDeDonneeZALVINIA_SQL. Otherwise an OleDb connection to an .accdb file is built,
' either in gstrCheminDonnees with the password from getBddPass, or for reference lists in the
' application folder without a password. The MANDATS and PJ_SMR file numbers in use are kept in
' module fields so that a later call can tell whether the file must change.
Imports System.Data.OleDb
Imports System.Data.SqlClient
Imports System.IO
Imports System.Data.Common
Imports System.Runtime.InteropServices

Partial Public Module BaseDeDonnees


    ''' <summary>
    ''' Opens the connection that serves strModule and keeps it in a module-level field shared by
    ''' the whole program. A database listed by name in glstBddSql goes through
    ''' OuvertureBaseDeDonneeZALVINIA_SQL; otherwise an Access file is opened. Only MANDATS and PJ_SMR
    ''' use intIndiceBase. Opening errors become an alert, or are thrown again when blnNoAlert is
    ''' True.
    ''' </summary>
    Public Sub OuvertureBaseDeDonneeZALVINIA(ByVal strModule As String, Optional ByVal mode As ADODB.ConnectModeEnum = ADODB.ConnectModeEnum.adModeReadWrite, Optional ByVal blnNoAlert As Boolean = False, Optional ByVal intIndiceBase As Integer = -1)

        If gblnAdministrationDesLanguesEnCours = True Then
        End If


        ' The file name stays Nothing on every SQL path and until an Access branch assigns it, yet
        ' the Catch block passes it into the alert text, so an error raised before the assignment
        ' shows an alert with no file name.
        Dim strNomFichier As String = Nothing
        ' Built once per branch just before the connection is created; it is never reused across
        ' calls, so each Access open parses a fresh string.
        Dim strConnexion As String = Nothing

        'bases de données à ouvrir en fonction du module
        'on contrôle en début de sous-programme si une connexion existe déjà
        Try
            ' Matching is on the string value, and the first Case that holds it wins; a key that
            ' matches no Case opens nothing, raises nothing and leaves every field as it was. Most
            ' Case lines list ListeBDDMemoire table keys next to the module key, so asking for one
            ' of those tables opens the same connection and file as asking for its module.
            Select Case strModule

                ' Portfolio module: the SQL test calls SQLGetDbNameFromModule on the key and looks
                ' the result up in glstBddSql; when glstBddSql is Nothing the Access file is
                ' always used.
                Case ListeModule.ModulePortefeuille.ValeurModule
                    'Si SQL, on redirige
                    If glstBddSql IsNot Nothing AndAlso glstBddSql.Contains(SQLGetDbNameFromModule(strModule)) Then
                        ' The SQL path passes -1 as the base index and does not call NeedToBeOpen
                        ' here; the SQL connection field is handed over by reference to the SQL
                        ' opener.
                        OuvertureBaseDeDonneeZALVINIA_SQL(objConnPORT_SQL, strModule, -1)
                    Else    'access
                        ' When NeedToBeOpen returns False the sub leaves at once and the existing
                        ' field is kept as it is; this check runs before any new connection object
                        ' is created, so an open connection is never replaced on this path.
                        If Not NeedToBeOpen(objConnPORT, strModule) Then Exit Sub
                        strNomFichier = "SE_PtfW.accdb"
                        ' The caller's mode, by default adModeReadWrite, is written into the Mode
                        ' keyword. Persist Security Info=False keeps the password out of the
                        ' connection string that OleDb reports once the connection is open.
                        strConnexion = "Provider=Microsoft.ACE.OLEDB.12.0;Jet OLEDB:Database Password=" & getBddPass() _
                                            & ";Data Source=" & Path.Combine(gstrCheminDonnees, strNomFichier) & ";Mode=" & mode & ";" & _
                                            "Persist Security Info=False"
                        ' The field is assigned before Open, so if Open throws, the field holds
                        ' the new, unopened connection rather than the previous one.
                        objConnPORT = New OleDbConnection(strConnexion)
                        objConnPORT.Open()
                    End If

                ' Virement module and its beneficiary tables all use objConnVIR or objConnVIR_SQL.
                Case ListeModule.ModuleVirement.ValeurModule, ListeBDDMemoire.SE_VIR_SOCIETE_BENEFICIAIRE, ListeBDDMemoire.SE_VIR_DOMICILIATION_BENEFICIAIRE, ListeBDDMemoire.VIR_BENEFICIAIRE, ListeBDDMemoire.VIR_REPERE_BENEFICIAIRE


                    'si SQL-Serveur
                    If glstBddSql IsNot Nothing AndAlso glstBddSql.Contains(SQLGetDbNameFromModule(strModule)) Then
                        OuvertureBaseDeDonneeZALVINIA_SQL(objConnVIR_SQL, strModule, -1)
                    Else    'access
                        ' Same sequence as the portfolio branch: existing-connection check, then
                        ' string, assignment and Open against SE_VirW.accdb in the data folder.
                        If Not NeedToBeOpen(objConnVIR, strModule) Then Exit Sub
                        strNomFichier = "SE_VirW.accdb"
                        strConnexion = "Provider=Microsoft.ACE.OLEDB.12.0;Jet OLEDB:Database Password=" & getBddPass() _
                                            & ";Data Source=" & Path.Combine(gstrCheminDonnees, strNomFichier) & ";Mode=" & mode & ";" & _
                                            "Persist Security Info=False"
                        objConnVIR = New OleDbConnection(strConnexion)
                        objConnVIR.Open()
                    End If

                ' International transfer keys get their own connection pair, separate from the
                ' domestic virement one.
                Case ListeModule.ModuleVIRINT.ValeurModule, ListeBDDMemoire.SE_VIREUR_SOCIETE_BENEFICIAIRE, ListeBDDMemoire.SE_VIREUR_DOMICILIATION_BENEFICIAIRE

                    'si SQL-Serveur
                    If glstBddSql IsNot Nothing AndAlso glstBddSql.Contains(SQLGetDbNameFromModule(strModule)) Then
                        OuvertureBaseDeDonneeZALVINIA_SQL(objConnVIRINT_SQL, strModule, -1)
                    Else    'access
                        If Not NeedToBeOpen(objConnVIRINT, strModule) Then Exit Sub
                        strNomFichier = "SE_VirINTW.accdb"
                        strConnexion = "Provider=Microsoft.ACE.OLEDB.12.0;Jet OLEDB:Database Password=" & getBddPass() _
                                            & ";Data Source=" & Path.Combine(gstrCheminDonnees, strNomFichier) & ";Mode=" & mode & ";" & _
                                            "Persist Security Info=False"
                        objConnVIRINT = New OleDbConnection(strConnexion)
                        objConnVIRINT.Open()
                    End If

                ' Prelevement module and its destination tables share objConnPREL or
                ' objConnPREL_SQL.
                Case ListeModule.ModulePrelevement.ValeurModule, ListeBDDMemoire.PRE_DESTINATAIRE, ListeBDDMemoire.PRE_DOMICILIATION_DESTINATAIRE, ListeBDDMemoire.PRE_REPERE_DESTINATAIRE, ListeBDDMemoire.PRE_SOCIETE_DESTINATAIRE

                    'si SQL
                    If glstBddSql IsNot Nothing AndAlso glstBddSql.Contains(SQLGetDbNameFromModule(strModule)) Then
                        OuvertureBaseDeDonneeZALVINIA_SQL(objConnPREL_SQL, strModule, -1)
                    Else    'access
                        If Not NeedToBeOpen(objConnPREL, strModule) Then Exit Sub
                        strNomFichier = "SE_PreW.accdb"
                        strConnexion = "Provider=Microsoft.ACE.OLEDB.12.0;Jet OLEDB:Database Password=" & getBddPass() _
                                            & ";Data Source=" & Path.Combine(gstrCheminDonnees, strNomFichier) & ";Mode=" & mode & ";" & _
                                            "Persist Security Info=False"
                        objConnPREL = New OleDbConnection(strConnexion)
                        objConnPREL.Open()
                    End If

                ' The Releve and Tresorerie modules, plus the SE_REL_RELEVE table key, all land on
                ' the same connection, so opening one makes the others see it as already present.
                Case ListeModule.ModuleReleve.ValeurModule, ListeModule.ModuleTresorerie.ValeurModule, ListeBDDMemoire.SE_REL_RELEVE

                    'si avec SQL server
                    If glstBddSql IsNot Nothing AndAlso glstBddSql.Contains(SQLGetDbNameFromModule(strModule)) Then
                        OuvertureBaseDeDonneeZALVINIA_SQL(objConnREL_SQL, strModule, -1)
                    Else    'MODE access
                        If Not NeedToBeOpen(objConnREL, strModule) Then Exit Sub
                        strNomFichier = "SE_RelW.accdb"
                        strConnexion = "Provider=Microsoft.ACE.OLEDB.12.0;Jet OLEDB:Database Password=" & getBddPass() _
                                            & ";Data Source=" & Path.Combine(gstrCheminDonnees, strNomFichier) & ";Mode=" & mode & ";" & _
                                            "Persist Security Info=False"
                        objConnREL = New OleDbConnection(strConnexion)
                        objConnREL.Open()
                    End If


                ' Transmission module and the ETEW_SIGN table keys share the SE_etew.accdb
                ' connection.
                Case ListeModule.ModuleTransmission.ValeurModule, ListeBDDMemoire.ETEW_SIGN_SERVICE, ListeBDDMemoire.ETEW_SIGN_SUPER_SIGNATAIRE, ListeBDDMemoire.ETEW_SIGN_PROFIL, ListeBDDMemoire.ETEW_SIGN_COLLEGE, ListeBDDMemoire.ETEW_SIGN_P2P, ListeBDDMemoire.ETEW_SIGN_PANIER

                    'si SQL-Serveur
                    If glstBddSql IsNot Nothing AndAlso glstBddSql.Contains(SQLGetDbNameFromModule(strModule)) Then
                        OuvertureBaseDeDonneeZALVINIA_SQL(objConnTRANS_SQL, strModule, -1)
                    Else    'access
                        If Not NeedToBeOpen(objConnTRANS, strModule) Then Exit Sub
                        strNomFichier = "SE_etew.accdb"
                        strConnexion = "Provider=Microsoft.ACE.OLEDB.12.0;Jet OLEDB:Database Password=" & getBddPass() _
                                            & ";Data Source=" & Path.Combine(gstrCheminDonnees, strNomFichier) & ";Mode=" & mode & ";" & _
                                            "Persist Security Info=False"
                        objConnTRANS = New OleDbConnection(strConnexion)
                        objConnTRANS.Open()
                    End If

                ' Company keys use objConnSOC; the same lookup through SQLGetDbNameFromModule
                ' decides between SQL Server and Access.
                Case ListeModule.ModuleSociete.ValeurModule, ListeBDDMemoire.SE_SOC, ListeBDDMemoire.SE_SOC_DOMICILIATION, ListeBDDMemoire.SE_SOC_NO_EMETTEUR
                    'si SQL
                    If glstBddSql IsNot Nothing AndAlso glstBddSql.Contains(SQLGetDbNameFromModule(strModule)) Then
                        OuvertureBaseDeDonneeZALVINIA_SQL(objConnSOC_SQL, strModule, -1)
                    Else    'access
                        If Not NeedToBeOpen(objConnSOC, strModule) Then Exit Sub
                        strNomFichier = "SE_socw.accdb"
                        strConnexion = "Provider=Microsoft.ACE.OLEDB.12.0;Jet OLEDB:Database Password=" & getBddPass() _
                                            & ";Data Source=" & Path.Combine(gstrCheminDonnees, strNomFichier) & ";Mode=" & mode & ";" & _
                                            "Persist Security Info=False"
                        objConnSOC = New OleDbConnection(strConnexion)
                        objConnSOC.Open()
                    End If

                ' CONNEXION is a ListeBDD key rather than a module value, but it follows the same
                ' SQL-or-Access pattern.
                Case ListeBDD.CONNEXION
                    'si avec SQL Server
                    If glstBddSql IsNot Nothing AndAlso glstBddSql.Contains(SQLGetDbNameFromModule(strModule)) Then
                        OuvertureBaseDeDonneeZALVINIA_SQL(objConnCONNEXION_SQL, strModule, -1)
                    Else    'si avec access
                        If Not NeedToBeOpen(objConnCONNEXION, strModule) Then Exit Sub
                        strNomFichier = "SE_connexion.accdb"
                        strConnexion = "Provider=Microsoft.ACE.OLEDB.12.0;Jet OLEDB:Database Password=" & getBddPass() _
                                            & ";Data Source=" & Path.Combine(gstrCheminDonnees, strNomFichier) & ";Mode=" & mode & ";" & _
                                            "Persist Security Info=False"
                        objConnCONNEXION = New OleDbConnection(strConnexion)
                        objConnCONNEXION.Open()
                    End If


                ' Reference file in the application folder, not in gstrCheminDonnees. It always
                ' opens with adModeRead whatever mode the caller passed, uses user id=admin
                ' without a database password, and has no SQL Server route.
                Case ListeBDD.BPEURO
                    If Not NeedToBeOpen(objConnBPEURO, strModule) Then Exit Sub
                    strNomFichier = "SE_Bpeuro.accdb"
                    strConnexion = "Provider=Microsoft.ACE.OLEDB.12.0;user id=admin;Data Source=" _
                                    & Path.Combine(My.Application.Info.DirectoryPath, strNomFichier) & ";Mode=" & ADODB.ConnectModeEnum.adModeRead & ";Persist Security Info=False"
                    objConnBPEURO = New OleDbConnection(strConnexion)
                    objConnBPEURO.Open()


                ' The bank and agency table keys open the same read-only reference file as
                ' BPBQUEAG.
                Case ListeBDD.BPBQUEAG, ListeBDDMemoire.BANQUE_AGENCE, ListeBDDMemoire.BANQUE_BANQUE
                    If Not NeedToBeOpen(objConnBPBQUEAG, strModule) Then Exit Sub
                    strNomFichier = "SE_BQUEAG.accdb"
                    strConnexion = "Provider=Microsoft.ACE.OLEDB.12.0;user id=admin;Data Source=" _
                                    & Path.Combine(My.Application.Info.DirectoryPath, strNomFichier) & ";Mode=" & ADODB.ConnectModeEnum.adModeRead & ";Persist Security Info=False"
                    objConnBPBQUEAG = New OleDbConnection(strConnexion)
                    objConnBPBQUEAG.Open()

                ' Read-only reference file in the application folder, with the same fixed read
                ' mode and no SQL route.
                Case ListeBDD.BPCPVille
                    If Not NeedToBeOpen(objConnBPCPVille, strModule) Then Exit Sub
                    strNomFichier = "SE_CPVille.accdb"
                    strConnexion = "Provider=Microsoft.ACE.OLEDB.12.0;user id=admin;Data Source=" _
                                    & Path.Combine(My.Application.Info.DirectoryPath, strNomFichier) & ";Mode=" & ADODB.ConnectModeEnum.adModeRead & ";Persist Security Info=False"
                    objConnBPCPVille = New OleDbConnection(strConnexion)
                    objConnBPCPVille.Open()

                ' Country and currency data, including the COURS_DEVISES table key, lives in the
                ' data folder and can move to SQL Server, unlike the other application-folder
                ' reference lists.
                Case ListeBDD.PAYSDEVISE, ListeBDDMemoire.COURS_DEVISES
                    'SI SQL
                    If glstBddSql IsNot Nothing AndAlso glstBddSql.Contains(SQLGetDbNameFromModule(strModule)) Then
                        OuvertureBaseDeDonneeZALVINIA_SQL(objConnPAYSDEVISE_SQL, strModule, -1)
                    Else    'access
                        If Not NeedToBeOpen(objConnPAYSDEVISE, strModule) Then Exit Sub
                        strNomFichier = "SE_PaysDevise.accdb"
                        strConnexion = "Provider=Microsoft.ACE.OLEDB.12.0;Jet OLEDB:Database Password=" & getBddPass() _
                                            & ";Data Source=" & Path.Combine(gstrCheminDonnees, strNomFichier) & ";Mode=" & mode & ";" & _
                                            "Persist Security Info=False"
                        objConnPAYSDEVISE = New OleDbConnection(strConnexion)
                        objConnPAYSDEVISE.Open()
                    End If

                ' Read-only reference file from the application folder, opened the same way as
                ' SE_BQUEAG.accdb.
                Case ListeBDD.BPBQUEINT

                    If Not NeedToBeOpen(objConnBPBQUEINT, strModule) Then Exit Sub
                    strNomFichier = "SE_BQUEINT.accdb"
                    strConnexion = "Provider=Microsoft.ACE.OLEDB.12.0;user id=admin;Data Source=" _
                                    & Path.Combine(My.Application.Info.DirectoryPath, strNomFichier) & ";Mode=" & ADODB.ConnectModeEnum.adModeRead & ";Persist Security Info=False"
                    objConnBPBQUEINT = New OleDbConnection(strConnexion)
                    objConnBPBQUEINT.Open()

                ' Rating data follows the password-protected data-folder pattern with an SQL
                ' Server alternative.
                Case ListeBDD.COFACERATING

                    'SI SQL
                    If glstBddSql IsNot Nothing AndAlso glstBddSql.Contains(SQLGetDbNameFromModule(strModule)) Then
                        OuvertureBaseDeDonneeZALVINIA_SQL(objConnCOFACERATING_SQL, strModule, -1)
                    Else    'access
                        If Not NeedToBeOpen(objConnCOFACERATING, strModule) Then Exit Sub
                        strNomFichier = "SE_COFACERATING.accdb"
                        strConnexion = "Provider=Microsoft.ACE.OLEDB.12.0;Jet OLEDB:Database Password=" & getBddPass() _
                                            & ";Data Source=" & Path.Combine(gstrCheminDonnees, strNomFichier) & ";Mode=" & mode & ";" & _
                                            "Persist Security Info=False"
                        objConnCOFACERATING = New OleDbConnection(strConnexion)
                        objConnCOFACERATING.Open()
                    End If

                ' Relevé LCR keys have a connection pair distinct from objConnREL, so the two
                ' statement databases open independently.
                Case ListeBDD.RELEVELCR

                    'si serveur SQL
                    If glstBddSql IsNot Nothing AndAlso glstBddSql.Contains(SQLGetDbNameFromModule(strModule)) Then
                        OuvertureBaseDeDonneeZALVINIA_SQL(objConnRELEVELCR_SQL, strModule, -1)
                    Else    'mode access
                        If Not NeedToBeOpen(objConnRELEVELCR, strModule) Then Exit Sub
                        strNomFichier = "SE_RELLCRW.accdb"
                        strConnexion = "Provider=Microsoft.ACE.OLEDB.12.0;Jet OLEDB:Database Password=" & getBddPass() _
                                            & ";Data Source=" & Path.Combine(gstrCheminDonnees, strNomFichier) & ";Mode=" & mode & ";" & _
                                            "Persist Security Info=False"
                        objConnRELEVELCR = New OleDbConnection(strConnexion)
                        objConnRELEVELCR.Open()
                    End If

                ' Semaphore database uses the same SQL-or-Access choice; the mode argument applies
                ' only on the Access path.
                Case ListeBDD.SEMAPHORE

                    'si avec sql-server
                    If glstBddSql IsNot Nothing AndAlso glstBddSql.Contains(SQLGetDbNameFromModule(strModule)) Then
                        OuvertureBaseDeDonneeZALVINIA_SQL(objConnSEMAPHORE_SQL, strModule, -1)
                    Else    'mode Access
                        If Not NeedToBeOpen(objConnSEMAPHORE, strModule) Then Exit Sub
                        strNomFichier = "SE_semaphore.accdb"
                        strConnexion = "Provider=Microsoft.ACE.OLEDB.12.0;Jet OLEDB:Database Password=" & getBddPass() _
                                            & ";Data Source=" & Path.Combine(gstrCheminDonnees, strNomFichier) & ";Mode=" & mode & ";" & _
                                            "Persist Security Info=False"
                        objConnSEMAPHORE = New OleDbConnection(strConnexion)
                        objConnSEMAPHORE.Open()
                    End If

                ' SEPA credit transfer module and its tables share objConnSCT or objConnSCT_SQL.
                Case ListeModule.ModuleSEPACreditTransfert.ValeurModule, ListeBDDMemoire.SCT_DOMICILIATION_BENEFICIAIRE, ListeBDDMemoire.SCT_BENEFICIAIRE, ListeBDDMemoire.SCT_REPERE_BENEFICIAIRE, ListeBDDMemoire.SCT_BANQUE, ListeBDDMemoire.SCT_SOCIETE_BENEFICIAIRE

                    'si avec sql-server
                    If glstBddSql IsNot Nothing AndAlso glstBddSql.Contains(SQLGetDbNameFromModule(strModule)) Then
                        OuvertureBaseDeDonneeZALVINIA_SQL(objConnSCT_SQL, strModule, -1)
                    Else    'si avec access
                        If Not NeedToBeOpen(objConnSCT, strModule) Then Exit Sub
                        strNomFichier = "SE_SEPA_CT.accdb"
                        strConnexion = "Provider=Microsoft.ACE.OLEDB.12.0;Jet OLEDB:Database Password=" & getBddPass() _
                                            & ";Data Source=" & Path.Combine(gstrCheminDonnees, strNomFichier) & ";Mode=" & mode & ";" & _
                                            "Persist Security Info=False"
                        objConnSCT = New OleDbConnection(strConnexion)
                        objConnSCT.Open()
                    End If

                ' The SMR module key and every SMR table key listed over these two lines resolve
                ' to one connection pair.
                Case ListeModule.ModuleSEPAmailRUBIS.ValeurModule, ListeBDDMemoire.SMR_BANQUE, ListeBDDMemoire.SMR_DESTINATAIRE, ListeBDDMemoire.SMR_DOMICILIATION_DESTINATAIRE, ListeBDDMemoire.SMR_REPERE_DESTINATAIRE, ListeBDDMemoire.SMR_SOCIETE_DESTINATAIRE,
                    ListeBDDMemoire.SMR_DEMANDE_REGLEMENT, ListeBDDMemoire.SMR_HISTO_DRE, ListeBDDMemoire.SMR_REMISE_DRE, ListeBDDMemoire.SMR_PARAMS_DIVERS, ListeBDDMemoire.SMR_DEMANDE_REGLEMENT_MSGID_MSVID
                    'SI SQL_SERVER
                    If glstBddSql IsNot Nothing AndAlso glstBddSql.Contains(SQLGetDbNameFromModule(strModule)) Then
                        OuvertureBaseDeDonneeZALVINIA_SQL(objConnSMR_SQL, strModule, -1)
                    Else    'si avec microsoft access
                        If Not NeedToBeOpen(objConnSMR, strModule) Then Exit Sub
                        strNomFichier = "SE_SMR.accdb"
                        strConnexion = "Provider=Microsoft.ACE.OLEDB.12.0;Jet OLEDB:Database Password=" & getBddPass() _
                                            & ";Data Source=" & Path.Combine(gstrCheminDonnees, strNomFichier) & ";Mode=" & mode & ";" & _
                                            "Persist Security Info=False"
                        objConnSMR = New OleDbConnection(strConnexion)
                        objConnSMR.Open()
                    End If

                ' SEPA direct debit core keys, including the mandate tables, use objConnSDD; B2B
                ' keys below have a separate pair.
                Case ListeModule.ModuleSEPADebitDirect.ValeurModule, ListeBDDMemoire.SDD_DOMICILIATION_DESTINATAIRE, ListeBDDMemoire.SDD_DESTINATAIRE, ListeBDDMemoire.SDD_BANQUE, ListeBDDMemoire.SDD_HISTO_MANDAT, ListeBDDMemoire.SDD_MANDAT, ListeBDDMemoire.SDD_MANDAT_REF, ListeBDDMemoire.SDD_SOCIETE_DESTINATAIRE
                    'si avec sql-server
                    If glstBddSql IsNot Nothing AndAlso glstBddSql.Contains(SQLGetDbNameFromModule(strModule)) Then
                        OuvertureBaseDeDonneeZALVINIA_SQL(objConnSDD_SQL, strModule, -1)
                    Else    'si avec access
                        If Not NeedToBeOpen(objConnSDD, strModule) Then Exit Sub
                        strNomFichier = "SE_SEPA_DD.accdb"
                        strConnexion = "Provider=Microsoft.ACE.OLEDB.12.0;Jet OLEDB:Database Password=" & getBddPass() _
                                            & ";Data Source=" & Path.Combine(gstrCheminDonnees, strNomFichier) & ";Mode=" & mode & ";" & _
                                            "Persist Security Info=False"
                        objConnSDD = New OleDbConnection(strConnexion)
                        objConnSDD.Open()
                    End If

                ' B2B direct debit keys, listed over two lines, map to SE_SEPA_DD_B2B.accdb or
                ' objConnSDD_B2B_SQL.
                Case ListeModule.ModuleSEPADebitDirectB2B.ValeurModule, ListeBDDMemoire.SDD_B2B_DOMICILIATION_DESTINATAIRE, ListeBDDMemoire.SDD_B2B_DESTINATAIRE, ListeBDDMemoire.SDD_B2B_BANQUE, ListeBDDMemoire.SDD_B2B_MANDAT, ListeBDDMemoire.SDD_B2B_SOCIETE_DESTINATAIRE,
                    ListeBDDMemoire.SDD_B2B_HISTO_MANDAT
                    'si avec sql-server
                    If glstBddSql IsNot Nothing AndAlso glstBddSql.Contains(SQLGetDbNameFromModule(strModule)) Then
                        OuvertureBaseDeDonneeZALVINIA_SQL(objConnSDD_B2B_SQL, strModule, -1)
                    Else    'si avec access
                        If Not NeedToBeOpen(objConnSDD_B2B, strModule) Then Exit Sub
                        strNomFichier = "SE_SEPA_DD_B2B.accdb"
                        strConnexion = "Provider=Microsoft.ACE.OLEDB.12.0;Jet OLEDB:Database Password=" & getBddPass() _
                                            & ";Data Source=" & Path.Combine(gstrCheminDonnees, strNomFichier) & ";Mode=" & mode & ";" & _
                                            "Persist Security Info=False"
                        objConnSDD_B2B = New OleDbConnection(strConnexion)
                        objConnSDD_B2B.Open()
                    End If

                Case ListeBDD.SWIFT_BICPlusIBAN, ListeBDDMemoire.SWIFT_BICPlusIBAN_Banque, ListeBDDMemoire.SWIFT_BICPlusIBAN_TailleCodeBanque, ListeBDD.SWIFT_BICPlusIBAN
                    ' SWIFT BIC and IBAN reference data opens read-only from the application
                    ' folder, with no password and no SQL route.
                    If Not NeedToBeOpen(objConnSWIFT_BICPlusIBAN, strModule) Then Exit Sub
                    strNomFichier = "SE_SWIFT_BICPlusIBAN.accdb"
                    strConnexion = "Provider=Microsoft.ACE.OLEDB.12.0;user id=admin;Data Source=" _
                                    & Path.Combine(My.Application.Info.DirectoryPath, strNomFichier) & ";Mode=" & ADODB.ConnectModeEnum.adModeRead & ";Persist Security Info=False"
                    objConnSWIFT_BICPlusIBAN = New OleDbConnection(strConnexion)
                    objConnSWIFT_BICPlusIBAN.Open()

                    'BICSEPA
                Case ListeBDD.BPBICSEPA, ListeBDDMemoire.BPBICSEPA
                    ' SEPA BIC reference list: same read-only application-folder pattern,
                    ' reachable through both the ListeBDD and the ListeBDDMemoire key.
                    If Not NeedToBeOpen(objConnBPBICSEPA, strModule) Then Exit Sub
                    strNomFichier = "SE_BICSEPA.accdb"
                    strConnexion = "Provider=Microsoft.ACE.OLEDB.12.0;user id=admin;Data Source=" _
                                    & Path.Combine(My.Application.Info.DirectoryPath, strNomFichier) & ";Mode=" & ADODB.ConnectModeEnum.adModeRead & ";Persist Security Info=False"
                    objConnBPBICSEPA = New OleDbConnection(strConnexion)
                    objConnBPBICSEPA.Open()

                    'REFBIP
                Case ListeBDD.REFBIP, ListeBDDMemoire.REFBIP
                    ' REFBIP reference list, opened read-only from the application folder like the
                    ' other reference files.
                    If Not NeedToBeOpen(objConnREFBIP, strModule) Then Exit Sub
                    strNomFichier = "SE_REFBIP.accdb"
                    strConnexion = "Provider=Microsoft.ACE.OLEDB.12.0;user id=admin;Data Source=" _
                                    & Path.Combine(My.Application.Info.DirectoryPath, strNomFichier) & ";Mode=" & ADODB.ConnectModeEnum.adModeRead & ";Persist Security Info=False"
                    objConnREFBIP = New OleDbConnection(strConnexion)
                    objConnREFBIP.Open()

                ' Log database and its file-content join table share one connection; it can be
                ' moved to SQL Server like the working databases.
                Case ListeBDD.LOG, ListeBDDMemoire.LOG_SUIVI_FLUX_JOIN_CONTENU_FICHIER
                    'si avec sql-server
                    If glstBddSql IsNot Nothing AndAlso glstBddSql.Contains(SQLGetDbNameFromModule(strModule)) Then
                        OuvertureBaseDeDonneeZALVINIA_SQL(objConnLOG_SQL, strModule, -1)
                    Else    'si avec access
                        If Not NeedToBeOpen(objConnLOG, strModule) Then Exit Sub
                        strNomFichier = "SE_LOGW.accdb"
                        strConnexion = "Provider=Microsoft.ACE.OLEDB.12.0;Jet OLEDB:Database Password=" & getBddPass() _
                                            & ";Data Source=" & Path.Combine(gstrCheminDonnees, strNomFichier) & ";Mode=" & mode & ";" & _
                                            "Persist Security Info=False"
                        objConnLOG = New OleDbConnection(strConnexion)
                        objConnLOG.Open()
                    End If

                ' All the ZALVINIA table keys over these lines resolve to objConnZALVINIA or
                ' objConnZALVINIA_SQL.
                Case ListeBDD.ZALVINIA, ListeBDDMemoire.ZALVINIA_AUTH_SEV2, ListeBDDMemoire.ZALVINIA_LISTEUR_FILE_ZALVINIA, ListeBDDMemoire.ZALVINIA_SMARTPHONES,
                    ListeBDDMemoire.ZALVINIA_SYNC_FILE_ZALVINIA, ListeBDDMemoire.ZALVINIA_VALID_PROFIL, ListeBDDMemoire.ZALVINIA_VALID_SERVICE,
                    ListeBDDMemoire.ZALVINIA_VALID_VALIDEUR, ListeBDDMemoire.ZALVINIA_SYNC_REL_ZALVINIA
                    'si avec sql-server
                    If glstBddSql IsNot Nothing AndAlso glstBddSql.Contains(SQLGetDbNameFromModule(strModule)) Then
                        OuvertureBaseDeDonneeZALVINIA_SQL(objConnZALVINIA_SQL, strModule, -1)
                    Else    'si avec access
                        If Not NeedToBeOpen(objConnZALVINIA, strModule) Then Exit Sub
                        strNomFichier = "SE_ZALVINIA.accdb"
                        strConnexion = "Provider=Microsoft.ACE.OLEDB.12.0;Jet OLEDB:Database Password=" & getBddPass() _
                                            & ";Data Source=" & Path.Combine(gstrCheminDonnees, strNomFichier) & ";Mode=" & mode & ";" & _
                                            "Persist Security Info=False"
                        objConnZALVINIA = New OleDbConnection(strConnexion)
                        objConnZALVINIA.Open()
                    End If

                    'CUSTOM
                Case ListeBDD.CUSTOM
                    ' CUSTOM is opened from the application folder with no password, but unlike
                    ' the other files there it uses the caller's mode, so it opens read-write by
                    ' default.
                    If Not NeedToBeOpen(objConnCUSTOM, strModule) Then Exit Sub
                    strNomFichier = "SE_CUSTOM.accdb"   'non cryptée...
                    strConnexion = "Provider=Microsoft.ACE.OLEDB.12.0;user id=admin;Data Source=" _
                                    & Path.Combine(My.Application.Info.DirectoryPath, strNomFichier) & ";Mode=" & mode & ";Persist Security Info=False"
                    objConnCUSTOM = New OleDbConnection(strConnexion)
                    objConnCUSTOM.Open()

                    'mandats
                Case ListeBDD.MANDATS
                    'si avec sql-server
                    If glstBddSql IsNot Nothing AndAlso glstBddSql.Contains(SQLGetDbNameFromModule(strModule)) Then
                        ' This is the SQL call that passes the caller's intIndiceBase; the PJ_SMR
                        ' SQL call below passes -1.
                        OuvertureBaseDeDonneeZALVINIA_SQL(objConnMANDATS_SQL, strModule, intIndiceBase)
                    Else    'si avec access

                        'si les indices de base sont identiques, pas besoin de fermer/ouvrir
                        If intIndiceBase = intIndiceBaseCourantMANDATS AndAlso Not NeedToBeOpen(objConnMANDATS, strModule) Then Exit Sub

                        ' A different index first calls FermetureBasesDeDonnees for MANDATS with
                        ' True. For example, recorded 2 and requested 3 goes through this call
                        ' before the field is given the connection for index 3.
                        If intIndiceBase <> intIndiceBaseCourantMANDATS Then FermetureBasesDeDonnees(ListeBDD.MANDATS, True)

                        ' An index of 1 or less, including the default -1, gives the plain name
                        ' SE_MANDATS.accdb. From 2 upward, an underscore and the result of
                        ' General.ComblerString for the index are inserted before the extension.
                        strNomFichier = "SE_MANDATS" & If(intIndiceBase > 1, "_" & General.ComblerString(intIndiceBase, True, "0", 2), "") & ".accdb"
                        ' The MANDATS files are in the data folder, but their string uses user
                        ' id=admin and no database password, unlike the other data-folder files.
                        strConnexion = "Provider=Microsoft.ACE.OLEDB.12.0;user id=admin;Data Source=" _
                                        & Path.Combine(gstrCheminDonnees, strNomFichier) & ";Mode=" & mode & ";Persist Security Info=False"
                        objConnMANDATS = New OleDbConnection(strConnexion)
                        objConnMANDATS.Open()
                        ' The index is recorded only after Open succeeds; if Open throws, the
                        ' previous index stays recorded, so the next call with the new index goes
                        ' through the close step again.
                        intIndiceBaseCourantMANDATS = intIndiceBase

                    End If

                    'PJ_SMR
                Case ListeBDD.PJ_SMR
                    'si avec sql-server
                    If glstBddSql IsNot Nothing AndAlso glstBddSql.Contains(SQLGetDbNameFromModule(strModule)) Then
                        ' The SQL path ignores intIndiceBase and passes -1, so the numbering below
                        ' applies only to the Access files.
                        OuvertureBaseDeDonneeZALVINIA_SQL(objConnPJ_SMR_SQL, strModule, -1)
                    Else    'si avec access
                        ' Same reuse rule as MANDATS, this time against
                        ' intIndiceBaseCourantPJ_SMR.
                        If intIndiceBase = intIndiceBaseCourantPJ_SMR AndAlso Not NeedToBeOpen(objConnPJ_SMR, strModule) Then Exit Sub

                        ' Changing the index triggers FermetureBasesDeDonnees for PJ_SMR before
                        ' the new file is opened.
                        If intIndiceBase <> intIndiceBaseCourantPJ_SMR Then FermetureBasesDeDonnees(ListeBDD.PJ_SMR, True)

                        ' Same naming rule as MANDATS: index 1 or less gives SE_PJ_SMR.accdb, and
                        ' 2 or more adds an underscore and the ComblerString result.
                        strNomFichier = "SE_PJ_SMR" & If(intIndiceBase > 1, "_" & General.ComblerString(intIndiceBase, True, "0", 2), "") & ".accdb"
                        ' Unlike the MANDATS files, these indexed files carry the password from
                        ' getBddPass and sit in gstrCheminDonnees.
                        strConnexion = "Provider=Microsoft.ACE.OLEDB.12.0;Jet OLEDB:Database Password=" & getBddPass() _
                                            & ";Data Source=" & Path.Combine(gstrCheminDonnees, strNomFichier) & ";Mode=" & mode & ";" & _
                                            "Persist Security Info=False"
                        objConnPJ_SMR = New OleDbConnection(strConnexion)
                        objConnPJ_SMR.Open()
                        ' Recorded only after a successful Open, so the stored index always names
                        ' a file that did open.
                        intIndiceBaseCourantPJ_SMR = intIndiceBase
                    End If

            End Select

        Catch ex As Exception

            ' With blnNoAlert left False, every failure becomes a user alert and the sub returns
            ' normally, so the caller gets no signal that the field may be unusable.
            If blnNoAlert = False Then

                ' The test compares exact types, so a class derived from OleDbException would skip
                ' this branch and go to the generic handling below.
                If ex.GetType() Is GetType(OleDbException) Then
                    Dim myExcept As OleDbException = CType(ex, OleDbException)
                    ' Only the first entry of the Errors collection decides the message; its
                    ' NativeError value is matched against the three codes below, and anything
                    ' else falls to the default alert.
                    Select Case myExcept.Errors(0).NativeError

                        Case -536544260
                            ' The alert is built from the file name and the provider message.
                            Alerte1.AlerteAfficherMessage(8333, strNomFichier, ex.Message, "")

                        Case -534709256
                            ' This case passes the data folder path rather than the file name,
                            ' together with the provider message.
                            Alerte1.AlerteAfficherMessage(8331, gstrCheminDonnees, ex.Message, "")
                        Case -67044352
                            ' This case passes only the provider message.
                            Alerte1.AlerteAfficherMessage(8332, ex.Message, "", "")
                        Case Else
                            ' Unmatched native codes get the same alert number as non-OleDb
                            ' errors, with file name and message.
                            Alerte1.AlerteAfficherMessage(8302, strNomFichier, ex.Message, "")
                    End Select

                Else
                    ' Again an exact type check, so derived exception types get the generic alert.
                    If ex.GetType() Is GetType(InvalidOperationException) Then
                        Alerte1.AlerteAfficherMessage(8334, ex.Message, "", "")
                    Else
                        ' Any other failure, including ones from the SQL opener, NeedToBeOpen or
                        ' getBddPass, ends here; the file name may be Nothing at that point.
                        Alerte1.AlerteAfficherMessage(8302, strNomFichier, ex.Message, "")
                    End If
                End If
            Else
                ' With blnNoAlert True no alert is shown and the exception goes back to the
                ' caller, which must handle it itself.
                Throw ex
            End If

        End Try

    End Sub

End Module

' Runs SQL statements inside the transaction held for a given base and keeps a count of the
' statements sent per base. AddRequeteTransaction gets the base's connection and picks OleDb or
' SqlClient by its runtime type. It attaches the stored or caller-supplied transaction, executes
' the statement, and then calls IncrementTransaction. IncrementTransaction maps the base name,
' either a module value or one of its in-memory table names, to a shared module-level counter.
' Once the pending count read through RecupererNbTransactionAttente passes LIMIT_NB_TRANSACTION,
' the transaction is committed, the base is closed and a new transaction is opened.
Imports ADODB
Imports System
Imports System.Windows.Forms
Imports System.Data.OleDb
Imports System.runtime.InteropServices
Imports System.Data.SqlClient
Imports SoldeLia.AccesModules


Partial Public Module BaseDeDonnees


    ' ***********************************************************************************************************
    ' *                                          VARIABLES GLOBALES
    ' ***********************************************************************************************************

#Region "Variables globales"

    ' ce nombre doit tenir compte de la limite gérée par SQL native pour acces et odbc

#End Region

    ' ***********************************************************************************************************
    ' *                                          FONCTIONS SUR LES VARIABLES DE TRANSACTION
    ' ***********************************************************************************************************


#Region "Fonctions sur les transactions"



    ' ***********************************************************************************************************
    ' Nom: IncrementTransaction
    ' Objet: Incrementation du nombre de transactions par base
    ' ***********************************************************************************************************
    Public Sub IncrementTransaction(ByVal strBase As String, Optional ByVal intValeurIncrement As Integer = 1)
        ' Adds one to the counter of the group strBase belongs to, and several names share one
        ' counter: ListeBDDMemoire.VIR_BENEFICIAIRE and the virement module value both raise
        ' intNbTransVIR. A name that matches no Case leaves every counter unchanged.
        Select Case strBase

            Case ListeModule.ModulePortefeuille.ValeurModule()
                intNbTransPORT = intNbTransPORT + 1

            Case ListeModule.ModuleVirement.ValeurModule(), ListeBDDMemoire.SE_VIR_SOCIETE_BENEFICIAIRE, ListeBDDMemoire.SE_VIR_DOMICILIATION_BENEFICIAIRE, ListeBDDMemoire.VIR_BENEFICIAIRE, ListeBDDMemoire.VIR_REPERE_BENEFICIAIRE
                intNbTransVIR = intNbTransVIR + 1

            Case ListeModule.ModuleVIRINT.ValeurModule(), ListeBDDMemoire.SE_VIREUR_SOCIETE_BENEFICIAIRE, ListeBDDMemoire.SE_VIREUR_DOMICILIATION_BENEFICIAIRE
                intNbTransVIRINT = intNbTransVIRINT + 1

            Case ListeModule.ModulePrelevement.ValeurModule(), ListeBDDMemoire.PRE_DESTINATAIRE, ListeBDDMemoire.PRE_DOMICILIATION_DESTINATAIRE, ListeBDDMemoire.PRE_REPERE_DESTINATAIRE, ListeBDDMemoire.PRE_SOCIETE_DESTINATAIRE
                intNbTransPREL = intNbTransPREL + 1

            Case ListeModule.ModuleReleve.ValeurModule(), ListeModule.ModuleTresorerie.ValeurModule(), ListeBDDMemoire.SE_REL_RELEVE
                intNbTransREL = intNbTransREL + 1

            Case ListeModule.ModuleTransmission.ValeurModule(), ListeBDDMemoire.ETEW_SIGN_SERVICE, ListeBDDMemoire.ETEW_SIGN_SUPER_SIGNATAIRE, ListeBDDMemoire.ETEW_SIGN_PROFIL, ListeBDDMemoire.ETEW_SIGN_P2P, ListeBDDMemoire.ETEW_SIGN_PANIER, ListeBDDMemoire.ETEW_SIGN_COLLEGE
                intNbTransTRANS = intNbTransTRANS + 1

            Case ListeModule.ModuleSociete.ValeurModule(), ListeBDDMemoire.SE_SOC, ListeBDDMemoire.SE_SOC_DOMICILIATION, ListeBDDMemoire.SE_SOC_NO_EMETTEUR
                intNbTransSOC = intNbTransSOC + 1

            Case ListeBDD.CONNEXION
                intNbTransCONNEXION = intNbTransCONNEXION + 1

            Case ListeBDD.BPEURO
                intNbTransBPEURO = intNbTransBPEURO + 1

            Case ListeBDD.BPBQUEAG
                intNbTransBPBQUEAG = intNbTransBPBQUEAG + 1

            Case ListeBDD.BPCPVille
                intNbTransBPCPVille = intNbTransBPCPVille + 1

            Case ListeBDD.PAYSDEVISE
                intNbTransPAYSDEVISE = intNbTransPAYSDEVISE + 1

            Case ListeBDD.BPBQUEINT
                intNbTransBPBQUEINT = intNbTransBPBQUEINT + 1

            Case ListeBDD.COFACERATING
                intNbTransCOFACERATING = intNbTransCOFACERATING + 1

            Case ListeBDD.RELEVELCR
                intNbTransRELEVELCR = intNbTransRELEVELCR + 1

            Case ListeBDD.SEMAPHORE
                intNbTransSEMAPHORE = intNbTransSEMAPHORE + 1

            Case ListeModule.ModuleSEPACreditTransfert.ValeurModule(), ListeBDDMemoire.SCT_DOMICILIATION_BENEFICIAIRE, ListeBDDMemoire.SCT_BENEFICIAIRE, ListeBDDMemoire.SCT_BANQUE, ListeBDDMemoire.SCT_REPERE_BENEFICIAIRE, ListeBDDMemoire.SCT_SOCIETE_BENEFICIAIRE
                intNbTransSCT = intNbTransSCT + 1

            Case ListeModule.ModuleSEPAmailRUBIS.ValeurModule(), ListeBDDMemoire.SMR_BANQUE, ListeBDDMemoire.SMR_DESTINATAIRE, ListeBDDMemoire.SMR_DOMICILIATION_DESTINATAIRE, ListeBDDMemoire.SMR_REPERE_DESTINATAIRE, ListeBDDMemoire.SMR_SOCIETE_DESTINATAIRE _
                , ListeBDDMemoire.SMR_DEMANDE_REGLEMENT, ListeBDDMemoire.SMR_HISTO_DRE, ListeBDDMemoire.SMR_REMISE_DRE, ListeBDDMemoire.SMR_DEMANDE_REGLEMENT_MSGID_MSVID, ListeBDDMemoire.SMR_PARAMS_DIVERS
                intNbTransSMR = intNbTransSMR + 1

            Case ListeModule.ModuleSEPADebitDirect.ValeurModule(), ListeBDDMemoire.SDD_DOMICILIATION_DESTINATAIRE, ListeBDDMemoire.SDD_MANDAT, ListeBDDMemoire.SDD_HISTO_MANDAT, ListeBDDMemoire.SDD_BANQUE, ListeBDDMemoire.SDD_DESTINATAIRE, ListeBDDMemoire.SDD_SOCIETE_DESTINATAIRE
                intNbTransSDD = intNbTransSDD + 1

            Case ListeModule.ModuleSEPADebitDirectB2B.ValeurModule(), ListeBDDMemoire.SDD_B2B_DOMICILIATION_DESTINATAIRE, ListeBDDMemoire.SDD_B2B_MANDAT, ListeBDDMemoire.SDD_B2B_BANQUE, ListeBDDMemoire.SDD_B2B_DESTINATAIRE, ListeBDDMemoire.SDD_B2B_SOCIETE_DESTINATAIRE, ListeBDDMemoire.SDD_B2B_HISTO_MANDAT
                intNbTransSDD_B2B = intNbTransSDD_B2B + 1

            Case ListeBDD.SWIFT_BICPlusIBAN
                intNbTransSWIFT_BICPlusIBAN = intNbTransSWIFT_BICPlusIBAN + 1

            Case ListeBDD.BPBICSEPA
                intNbTransBPBICSEPA = intNbTransBPBICSEPA + 1

            Case ListeBDD.LOG, ListeBDDMemoire.LOG_SUIVI_FLUX_JOIN_CONTENU_FICHIER
                intNbTransLOG = intNbTransLOG + 1

            ' Select Case stops at the first matching Case, so ListeBDD.SWIFT_BICPlusIBAN is
            ' already taken above and only the two in-memory SWIFT names reach this branch; both
            ' paths raise the same counter.
            Case ListeBDDMemoire.SWIFT_BICPlusIBAN_Banque, ListeBDDMemoire.SWIFT_BICPlusIBAN_TailleCodeBanque, ListeBDD.SWIFT_BICPlusIBAN
                intNbTransSWIFT_BICPlusIBAN = intNbTransSWIFT_BICPlusIBAN + 1

            ' As above, ListeBDD.BPBICSEPA is caught by the earlier Case, so only the in-memory
            ' name arrives here.
            Case ListeBDDMemoire.BPBICSEPA, ListeBDD.BPBICSEPA
                intNbTransBPBICSEPA = intNbTransBPBICSEPA + 1

            Case ListeBDDMemoire.REFBIP, ListeBDD.REFBIP
                intNbTransREFBIP = intNbTransREFBIP + 1

            Case ListeBDD.ZALVINIA, ListeBDDMemoire.ZALVINIA_SMARTPHONES, ListeBDDMemoire.ZALVINIA_VALID_PROFIL, ListeBDDMemoire.ZALVINIA_SYNC_FILE_ZALVINIA, ListeBDDMemoire.ZALVINIA_LISTEUR_FILE_ZALVINIA, ListeBDDMemoire.ZALVINIA_VALID_SERVICE, ListeBDDMemoire.ZALVINIA_VALID_VALIDEUR, ListeBDDMemoire.ZALVINIA_AUTH_SEV2, ListeBDDMemoire.ZALVINIA_SYNC_REL_ZALVINIA
                intNbTransZALVINIA = intNbTransZALVINIA + 1

            Case ListeBDD.CUSTOM
                intNbTransCUSTOM = intNbTransCUSTOM + 1

            Case ListeBDD.MANDATS
                intNbTransMANDATS = intNbTransMANDATS + 1

            Case ListeBDD.PJ_SMR
                intNbTransPJ_SMR = intNbTransPJ_SMR + 1

        End Select

    End Sub

#End Region


    '***********************************************************************************************************
    'Nom ; AddRequeteTransaction
    'Objet : Ajout de la requete dans la transaction courante
    '***********************************************************************************************************

#Region "AddRequeteTransaction"
    ''' <summary>
    ''' Returns False after any exception, with its message in strExceptionInsert. Otherwise it
    ''' returns True, also when the connection is neither OleDb nor SqlClient; in that case nothing
    ''' is executed and no counter moves, but the batching check still runs.
    ''' </summary>
    Public Function AddRequeteTransaction(ByVal strRequete As String, ByVal strBase As String, Optional ByVal blnWriteErrorMessage As Boolean = True, Optional ByRef strExceptionInsert As String = "", Optional ByRef sqlConnection As System.Data.SqlClient.SqlConnection = Nothing, Optional ByRef sqlTransaction As System.Data.SqlClient.SqlTransaction = Nothing) As Boolean

        Try

            Dim objConn As Object
            objConn = RecupererObjConnBases(strBase, True, -1)

            ' The connection comes back as Object, so its exact runtime type picks the provider; a
            ' subclass of either type would match neither branch.
            If objConn.GetType() Is GetType(System.Data.OleDb.OleDbConnection) Then

                Dim olConnect As System.Data.OleDb.OleDbConnection = objConn
                Using olCmd As System.Data.OleDb.OleDbCommand = olConnect.CreateCommand
                ' When a connection has a pending local transaction, ADO.NET refuses to execute a
                ' command whose Transaction is unset, so the transaction stored for strBase is
                ' attached first.
                olCmd.Transaction = RecupererTransaction(strBase)

                olCmd.CommandText = strRequete
                olCmd.ExecuteNonQuery()
                End Using

                'incrémentation des variables Transaction
                IncrementTransaction(strBase)

            ElseIf objConn.GetType() Is GetType(System.Data.SqlClient.SqlConnection) Then
                Dim sqConnect As System.Data.SqlClient.SqlConnection
                ' A connection and transaction passed by the caller take precedence over the
                ' stored ones. Supply both or neither, because SqlCommand rejects a transaction
                ' that belongs to a different connection.
                If Not sqlConnection Is Nothing Then
                    sqConnect = sqlConnection
                Else
                    sqConnect = objConn
                End If
                Using sqCmd As System.Data.SqlClient.SqlCommand = sqConnect.CreateCommand
                If Not sqlTransaction Is Nothing Then
                    sqCmd.Transaction = sqlTransaction
                Else
                    sqCmd.Transaction = RecupererTransaction(strBase)
                End If
                SQLHelper.SQLServerUpdateRequete(strRequete)

                sqCmd.CommandText = strRequete
                ' Any SqlException from the server lands in the Catch below and makes the function
                ' return False, with no counter change.
                sqCmd.ExecuteNonQuery()
                End Using

                'incrémentation des variables Transaction
                IncrementTransaction(strBase)
            End If


        Catch ex As Exception

            ' Set through ByRef so the caller can read the failure reason even when
            ' blnWriteErrorMessage suppresses the log entry.
            strExceptionInsert = ex.Message

            If blnWriteErrorMessage Then
                AddErreurSev2ToLog("Erreur lors de l'ajout d'une requete à une transaction : " & ex.ToString)
            End If

            ' Leaving here skips the batching block, so a failed statement never triggers an
            ' intermediate commit.
            Return False

        End Try

        ' The test checks the Releve module's base, not strBase, so whether any base gets
        ' intermediate commits depends only on whether that one base is SQL Server.
        If Not SQLHelper.IsBaseSQL(ListeModule.ModuleReleve.BDD()) Then
            ' Example: when the pending count for strBase is one above LIMIT_NB_TRANSACTION,
            ' everything sent so far is committed at once. Later statements of the same batch then
            ' go into a new transaction, and rolling that back cannot undo the rows already
            ' committed.
            If RecupererNbTransactionAttente(strBase) > LIMIT_NB_TRANSACTION Then
                ' The commit must come before the close, since closing a connection with a pending
                ' transaction discards its work.
                CommitTransaction(strBase)
                FermetureBasesDeDonnees(strBase, False)
                ' A collection is forced between closing and reopening so that objects released by
                ' the close are reclaimed before the base is used again.
                GC.Collect()
                ' Reopened so that the next call finds a transaction through RecupererTransaction;
                ' without it, later commands would run without one.
                OuvrirTransaction(strBase)
            End If
        End If

        Return True

    End Function
#End Region

End Module

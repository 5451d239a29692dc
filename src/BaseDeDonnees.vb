''' <summary>
''' A Module's members are all Shared, so every field here is one copy per application domain, seen
''' by every form and thread. Nothing in this module serializes access, so callers that share a
''' connection, transaction or counter across threads must coordinate it themselves.
''' </summary>
Public Module BaseDeDonnees
    'maximum de transaction
    Public LIMIT_NB_TRANSACTION As Integer
    ''' <summary>
    ''' Const, so an assembly that reads it keeps the value it was built with; changing 60 here only
    ''' reaches callers that are recompiled.
    ''' </summary>
    Public Const LIMIT_SECONDE_CHECK_CONNECTION As Integer = 60
    ''' <summary>
    ''' Const, like the one above, so callers keep the value they were built with until recompiled.
    ''' </summary>
    Public Const LIMIT_MIN_CHECK_DATE_MEMORY As Integer = 10
    ''' <summary>
    ''' Const, like the two above, so callers keep the value they were built with until recompiled.
    ''' </summary>
    Public Const TAILLE_MAX_BASE_DONNEE As Integer = 500000

    ''' <summary>
    ''' Stays Nothing until assigned, so code that builds a connection from it must not run first.
    ''' </summary>
    Private sConnection As String

    Private strNomFichier As String
    Private strNomMachine As String

#Region "1 - Variable pour construire dynamiquement les déclarations SQL"


    ''' <summary>
    ''' SQL Server connection per payment database. Each one has a matching OLE DB field in the next
    ''' region and a transaction, counter and date field in the regions after it, all linked only by
    ''' the shared name suffix. Adding a database means adding its field in every region.
    ''' </summary>
    Private _objConnPORT_SQL As System.Data.SqlClient.SqlConnection
    Private _objConnVIR_SQL As System.Data.SqlClient.SqlConnection
    Private _objConnVIRINT_SQL As System.Data.SqlClient.SqlConnection
    Private _objConnPREL_SQL As System.Data.SqlClient.SqlConnection
    Private _objConnREL_SQL As System.Data.SqlClient.SqlConnection
    Private _objConnTRANS_SQL As System.Data.SqlClient.SqlConnection
    Private _objConnSOC_SQL As System.Data.SqlClient.SqlConnection
    Private _objConnCONNEXION_SQL As System.Data.SqlClient.SqlConnection
    Private _objConnBPEURO_SQL As System.Data.SqlClient.SqlConnection
    Private _objConnBPBQUEAG_SQL As System.Data.SqlClient.SqlConnection
    Private _objConnBPCPVille_SQL As System.Data.SqlClient.SqlConnection
    Private _objConnPAYSDEVISE_SQL As System.Data.SqlClient.SqlConnection
    Private _objConnBPBQUEINT_SQL As System.Data.SqlClient.SqlConnection
    Private _objConnSWIFT_BICPlusIBAN_SQL As System.Data.SqlClient.SqlConnection
    Private _objConnBPBICSEPA_SQL As System.Data.SqlClient.SqlConnection
    Private _objConnREFBIPSQL As System.Data.SqlClient.SqlConnection
    Private _objConnCOFACERATING_SQL As System.Data.SqlClient.SqlConnection
    Private _objConnRELEVELCR_SQL As System.Data.SqlClient.SqlConnection
    Private _objConnSEMAPHORE_SQL As System.Data.SqlClient.SqlConnection
    Private _objConnSCT_SQL As System.Data.SqlClient.SqlConnection
    Private _objConnSMR_SQL As System.Data.SqlClient.SqlConnection
    Private _objConnSDD_SQL As System.Data.SqlClient.SqlConnection
    Private _objConnSDD_B2B_SQL As System.Data.SqlClient.SqlConnection
    Private _objConnLOG_SQL As System.Data.SqlClient.SqlConnection
    Private _objConnZALVINIA_SQL As System.Data.SqlClient.SqlConnection
    Private _objConnCUSTOM_SQL As System.Data.SqlClient.SqlConnection
    Private _objConnMANDATS_SQL As System.Data.SqlClient.SqlConnection
    Private _objConnPJ_SMR_SQL As System.Data.SqlClient.SqlConnection
#End Region

#Region "2 - Variable pour la gestion des BDD classique dans l'architecture"

    ''' <summary>
    ''' OLE DB counterparts of the SQL Server connections above, one per database, same suffixes.
    ''' Each field is Nothing until a connection object is assigned.
    ''' </summary>
    Private _objConnPORT As OleDb.OleDbConnection
    Private _objConnVIR As OleDb.OleDbConnection
    Private _objConnVIRINT As OleDb.OleDbConnection
    Private _objConnPREL As OleDb.OleDbConnection
    Private _objConnREL As OleDb.OleDbConnection
    Private _objConnTRANS As OleDb.OleDbConnection
    Private _objConnSOC As OleDb.OleDbConnection
    Private _objConnCONNEXION As OleDb.OleDbConnection
    Private _objConnBPEURO As OleDb.OleDbConnection
    Private _objConnBPBQUEAG As OleDb.OleDbConnection
    Private _objConnBPCPVille As OleDb.OleDbConnection
    Private _objConnPAYSDEVISE As OleDb.OleDbConnection
    Private _objConnBPBQUEINT As OleDb.OleDbConnection
    Private _objConnSWIFT_BICPlusIBAN As OleDb.OleDbConnection
    Private _objConnBPBICSEPA As OleDb.OleDbConnection
    Private _objConnREFBIP As OleDb.OleDbConnection
    Private _objConnCOFACERATING As OleDb.OleDbConnection
    Private _objConnRELEVELCR As OleDb.OleDbConnection
    Private _objConnSEMAPHORE As OleDb.OleDbConnection
    Private _objConnSCT As OleDb.OleDbConnection
    Private _objConnSMR As OleDb.OleDbConnection
    Private _objConnSDD As OleDb.OleDbConnection
    Private _objConnSDD_B2B As OleDb.OleDbConnection
    Private _objConnLOG As OleDb.OleDbConnection
    Private _objConnZALVINIA As OleDb.OleDbConnection
    Private _objConnCUSTOM As OleDb.OleDbConnection
    Private _objConnMANDATS As OleDb.OleDbConnection
    Private _objConnPJ_SMR As OleDb.OleDbConnection
#End Region

#Region "3 - Variable pour la gestion de la transactionnalité dans l'architecture"
    ''' <summary>
    ''' Typed Object, so the compiler never checks that the stored transaction matches the provider
    ''' of the connection it is used with. Every use needs a cast to the right transaction type, and
    ''' a wrong pairing fails only at run time.
    ''' </summary>
    Private _transPORT As Object
    Private _transVIR As Object
    Private _transVIRINT As Object
    Private _transPREL As Object
    Private _transREL As Object
    Private _transTRANS As Object
    Private _transSOC As Object
    Private _transCONNEXION As Object
    Private _transBPEURO As Object
    Private _transBPBQUEAG As Object
    Private _transBPCPVille As Object
    Private _transPAYSDEVISE As Object
    Private _transBPBQUEINT As Object
    Private _transSWIFT_BICPlusIBAN As Object
    Private _transBPBICSEPA As Object
    Private _transREFBIP As Object
    Private _transCOFACERATING As Object
    Private _transRELEVELCR As Object
    Private _transSEMAPHORE As Object
    Private _transSCT As Object
    Private _transSMR As Object
    Private _transSDD As Object
    Private _transLOG As Object
    Private _transZALVINIA As Object
    Private _transCUSTOM As Object
    Private _transMANDATS As Object
    Private _transPJ_SMR As Object
    Private _transSDD_B2B As Object

#End Region

#Region "4 - Variable pour Gestion de la connaissance de l'état des connections ouvertes en sessions"
    'variable types Entier
    Private _intNbTransPORT As Integer
    ''' <summary>
    ''' Integer counters start at 0.
    ''' </summary>
    Private _intNbTransVIR As Integer
    Private _intNbTransVIRINT As Integer
    Private _intNbTransPREL As Integer
    Private _intNbTransREL As Integer
    Private _intNbTransTRANS As Integer
    Private _intNbTransSOC As Integer
    Private _intNbTransCONNEXION As Integer
    Private _intNbTransBPEURO As Integer
    Private _intNbTransBPBQUEAG As Integer
    Private _intNbTransBPCPVille As Integer
    Private _intNbTransPAYSDEVISE As Integer
    Private _intNbTransBPBQUEINT As Integer
    Private _intNbTransSWIFT_BICPlusIBAN As Integer
    Private _intNbTransBPBICSEPA As Integer
    Private _intNbTransREFBIP As Integer
    Private _intNbTransCOFACERATING As Integer
    Private _intNbTransRELEVELCR As Integer
    Private _intNbTransSEMAPHORE As Integer
    Private _intNbTransSCT As Integer
    Private _intNbTransSMR As Integer
    Private _intNbTransSDD As Integer
    Private _intNbTransSDD_B2B As Integer
    Private _intNbTransLOG As Integer
    Private _intNbTransZALVINIA As Integer
    Private _intNbTransCUSTOM As Integer
    Private _intNbTransMANDATS As Integer
    Private _intNbTransPJ_SMR As Integer
    'typage Date
    Private _dtConnPORT As Date
    ''' <summary>
    ''' An unset Date holds Date.MinValue, 1 January of year 1. A test of time elapsed since an
    ''' unset date therefore sees an interval of roughly two thousand years.
    ''' </summary>
    Private _dtConnVIR As Date
    Private _dtConnVIRINT As Date
    Private _dtConnPREL As Date
    Private _dtConnREL As Date
    Private _dtConnTRANS As Date
    Private _dtConnSOC As Date
    Private _dtConnCONNEXION As Date
    Private _dtConnBPEURO As Date
    Private _dtConnBPBQUEAG As Date
    Private _dtConnBPCPVille As Date
    Private _dtConnPAYSDEVISE As Date
    Private _dtConnBPBQUEINT As Date
    Private _dtConnSWIFT_BICPlusIBAN As Date
    Private _dtConnBPBICSEPA As Date
    Private _dtConnREFBIP As Date
    Private _dtConnCOFACERATING As Date
    Private _dtConnRELEVELCR As Date
    Private _dtConnSEMAPHORE As Date
    Private _dtConnSCT As Date
    Private _dtConnSMR As Date
    Private _dtConnSDD As Date
    Private _dtConnSDD_B2B As Date
    Private _dtConnLOG As Date
    Private _dtConnZALVINIA As Date
    Private _dtConnCUSTOM As Date
    Private _dtConnMANDATS As Date
#End Region

#Region "5 - Variable de controle de l'état des base de données"
    ''' <summary>
    ''' Starts at 0 until assigned, and 0 is also a valid index value.
    ''' </summary>
    Public intIndiceBaseCourantMANDATS As Integer
    Public intIndiceBaseCourantPJ_SMR As Integer
#End Region

#Region "6 - Variables propres au SEV1"
    ''' <summary>
    ''' False until set.
    ''' </summary>
    Private _gblnOnlyFR As Boolean
#End Region

#Region "Variables concernant l'utilisation de la base de donnée en mémoire"

    ''' <summary>
    ''' In-memory views stay Nothing until loaded, so a caller must test for Nothing before
    ''' filtering or reading one. A DataView shows its underlying DataTable live, so later changes
    ''' to that table appear through the view.
    ''' </summary>
    Private _DataView_300_BANQUE As DataView
    Private _DataView_300_AGENCE As DataView
    Private _DataView_1000_BANQUE As DataView
    Private _DataView_1000_LISTE_BIC_SEPA As DataView
    Private _DataView_1100_LISTE_BIC_SEPA As DataView
    Private _DataView_1400_REFBIP As DataView
    Private _DataView_1000_TAILLE_CODE_BANQUE As DataView
    Private _DataView_SOC As DataView
    Private _DataView_SOC_DOMICILIATION As DataView
    Private _DataView_SOC_NO_EMETTEUR As DataView
    Private _DataView_VIR_SOCIETE_BENEFICAIRE As DataView
    Private _DataView_VIR_DOMICILIATION_BENEFICIAIRE As DataView
    Private _DataView_VIREUR_SOCIETE_BENEFICAIRE As DataView
    Private _DataView_VIREUR_DOMICILIATION_BENEFICIAIRE As DataView
    Private _DataView_ETEW_SIGN_SERVICE As DataView
    Private _DataView_ETEW_SIGN_SUPER_SIGNATAIRE As DataView
    Private _DataView_ETEW_SIGN_PROFIL As DataView
    Private _DataView_ETEW_SIGN_P2P As DataView
    Private _DataView_ETEW_SIGN_PANIER As DataView
    Private _DataView_ETEW_SIGN_COLLEGE As DataView
    Private _DataView_ZALVINIA_SMARTPHONES As DataView
    Private _DataView_ZALVINIA_VALID_PROFIL As DataView
    Private _DataView_ZALVINIA_SYNC_FILE_ZALVINIA As DataView
    Private _DataView_ZALVINIA_SYNC_REL_ZALVINIA As DataView
    Private _DataView_ZALVINIA_LISTEUR_FILE_ZALVINIA As DataView
    Private _DataView_ZALVINIA_VALID_SERVICE As DataView
    Private _DataView_ZALVINIA_VALID_VALIDEUR As DataView
    Private _DataView_ZALVINIA_AUTH_SEV2 As DataView
    Private _DataView_SE_REL_RELEVE As DataView
    Private _DataView_SDD_DOMICILIATION_DESTINATAIRE As DataView
    Private _DataView_SDD_HISTO_MANDAT As DataView
    Private _DataView_SCT_DOMICILIATION_BENEFICIAIRE As DataView
    Private _DataView_SCT_BENEFICIAIRE As DataView
    Private _DataView_SCT_SOCIETE_BENEFICIAIRE As DataView
    Private _DataView_SCT_BANQUE As DataView
    Private _DataView_SCT_REPERE_BENEFICIAIRE As DataView
    Private _DataView_SMR_DOMICILIATION_DESTINATAIRE As DataView
    Private _DataView_SMR_DESTINATAIRE As DataView
    Private _DataView_LOG_SUIVI_FLUX_JOIN_CONTENU_FICHIER As DataView
    Private _DataView_SMR_DEMANDE_REGLEMENT As DataView
    Private _DataView_SMR_SMR_DEMANDE_REGLEMENT_MSGID_MSVID As DataView
    Private _DataView_SMR_REMISE_DRE As DataView
    Private _DataView_SMR_PARAMS_DIVERS As DataView
    Private _DataView_SMR_HISTO_DRE As DataView
    Private _DataView_SMR_SOCIETE_DESTINATAIRE As DataView
    Private _DataView_SMR_BANQUE As DataView
    Private _DataView_SMR_REPERE_DESTINATAIRE As DataView
    Private _DataView_PRE_DESTINATAIRE As DataView
    Private _DataView_PRE_DOMICILIATION_DESTINATAIRE As DataView
    Private _DataView_PRE_SOCIETE_DESTINATAIRE As DataView
    Private _DataView_PRE_REPERE_DESTINATAIRE As DataView
    Private _DataView_VIR_BENEFICIAIRE As DataView
    Private _DataView_VIR_REPERE_BENEFICIAIRE As DataView
    Private _DataView_SDD_DESTINATAIRE As DataView
    Private _DataView_SDD_DESTINATAIRE_LEFT_JOIN_DOMICILIATION_DESTINATAIRE As DataView
    Private _DataView_SDD_BANQUE As DataView
    Private _DataView_SDD_MANDAT As DataView
    Private _DataView_SDD_MANDAT_REF As DataView
    Private _DataView_SDD_SOCIETE_DESTINATAIRE As DataView
    Private _DataView_SDD_B2B_DOMICILIATION_DESTINATAIRE As DataView
    Private _DataView_SDD_B2B_DESTINATAIRE As DataView
    Private _DataView_SDD_B2B_BANQUE As DataView
    Private _DataView_SDD_B2B_MANDAT As DataView
    Private _DataView_SDD_B2B_HISTO_MANDAT As DataView
    Private _DataView_SDD_B2B_SOCIETE_DESTINATAIRE As DataView
    Private _DataView_COURS_DEVISES As DataView

    ''' <summary>
    ''' Refresh date for each cached view, paired with the view by name suffix. While still
    ''' Date.MinValue, any age check against these times treats the view as long out of date.
    ''' </summary>
    Private _Date_Maj_300_BANQUE As Date
    Private _Date_Maj_300_AGENCE As Date
    Private _Date_Maj_1000_BANQUE As Date
    Private _Date_Maj_1000_LISTE_BIC_SEPA As Date
    Private _Date_Maj_1400_REFBIP As Date
    Private _Date_Maj_1100_LISTE_BIC_SEPA As Date
    Private _Date_Maj_1000_TAILLE_CODE_BANQUE As Date
    Private _Date_Maj_SOC As Date
    Private _Date_Maj_SOC_DOMICILIATION As Date
    Private _Date_Maj_SOC_NO_EMETTEUR As Date
    Private _Date_Maj_VIREUR_SOCIETE_BENEFICAIRE As Date
    Private _Date_Maj_VIREUR_DOMICILIATION_BENEFICIAIRE As Date
    Private _Date_Maj_ETEW_SIGN_SERVICE As Date
    Private _Date_Maj_ETEW_SIGN_SUPER_SIGNATAIRE As Date
    Private _Date_Maj_ETEW_SIGN_PROFIL As Date
    Private _Date_Maj_ETEW_SIGN_P2P As Date
    Private _Date_Maj_ETEW_SIGN_PANIER As Date
    Private _Date_Maj_ETEW_SIGN_COLLEGE As Date
    Private _Date_Maj_ZALVINIA_SMARTPHONES As Date
    Private _Date_Maj_ZALVINIA_VALID_PROFIL As Date
    Private _Date_Maj_ZALVINIA_SYNC_FILE_ZALVINIA As Date
    Private _Date_Maj_ZALVINIA_SYNC_REL_ZALVINIA As Date
    Private _Date_Maj_ZALVINIA_LISTEUR_FILE_ZALVINIA As Date
    Private _Date_Maj_ZALVINIA_VALID_SERVICE As Date
    Private _Date_Maj_ZALVINIA_VALID_VALIDEUR As Date
    Private _Date_Maj_ZALVINIA_AUTH_SEV2 As Date
    Private _Date_Maj_SE_REL_RELEVE As Date
    Private _Date_Maj_SDD_DOMICILIATION_DESTINATAIRE As Date
    Private _Date_Maj_SDD_HISTO_MANDAT As Date
    Private _Date_Maj_SCT_DOMICILIATION_BENEFICIAIRE As Date
    Private _Date_Maj_SCT_BENEFICIAIRE As Date
    Private _Date_Maj_SCT_SOCIETE_BENEFICIAIRE As Date
    Private _Date_Maj_SCT_BANQUE As Date
    Private _Date_Maj_SCT_REPERE_BENEFICIAIRE As Date
    Private _Date_Maj_SMR_DOMICILIATION_DESTINATAIRE As Date
    Private _Date_Maj_SMR_DESTINATAIRE As Date
    Private _Date_Maj_LOG_SUIVI_FLUX_JOIN_CONTENU_FICHIER As Date
    Private _Date_Maj_SMR_DEMANDE_REGLEMENT As Date
    Private _Date_Maj_SMR_SMR_DEMANDE_REGLEMENT_MSGID_MSVID As Date
    Private _Date_Maj_SMR_REMISE_DRE As Date
    Private _Date_Maj_SMR_PARAMS_DIVERS As Date
    Private _Date_Maj_SMR_HISTO_DRE As Date
    Private _Date_Maj_SMR_SOCIETE_DESTINATAIRE As Date
    Private _Date_Maj_SMR_BANQUE As Date
    Private _Date_Maj_SMR_REPERE_DESTINATAIRE As Date
    Private _Date_Maj_PRE_DESTINATAIRE As Date
    Private _Date_Maj_PRE_DOMICILIATION_DESTINATAIRE As Date
    Private _Date_Maj_PRE_SOCIETE_DESTINATAIRE As Date
    Private _Date_Maj_PRE_REPERE_DESTINATAIRE As Date
    Private _Date_Maj_VIR_BENEFICIAIRE As Date
    Private _Date_Maj_SE_VIR_DOMICILIATION_BENEFICIAIRE As Date
    Private _Date_Maj_SE_VIR_SOCIETE_BENEFICIAIRE As Date
    Private _Date_Maj_VIR_REPERE_BENEFICIAIRE As Date
    Private _Date_Maj_SDD_DESTINATAIRE As Date
    Private _Date_Maj_SDD_DESTINATAIRE_LEFT_JOIN_DOMICILIATION_DESTINATAIRE As Date
    Private _Date_Maj_SDD_BANQUE As Date
    Private _Date_Maj_SDD_MANDAT As Date
    Private _Date_Maj_SDD_SOCIETE_DESTINATAIRE As Date
    Private _Date_Maj_SDD_B2B_DOMICILIATION_DESTINATAIRE As Date
    Private _Date_Maj_SDD_B2B_DESTINATAIRE As Date
    Private _Date_Maj_SDD_B2B_BANQUE As Date
    Private _Date_Maj_SDD_B2B_MANDAT As Date
    Private _Date_Maj_SDD_B2B_HISTO_MANDAT As Date
    Private _Date_Maj_SDD_B2B_SOCIETE_DESTINATAIRE As Date
    Private _Date_Maj_COURS_DEVISES As Date
#End Region

    ''' <summary>
    ''' Public globals start at their type defaults, False for Boolean, Nothing for String and
    ''' objects, and 0 for Integer, until the host assigns them.
    ''' </summary>
    Public gblnCheckConnectionState As Boolean
    Public gblnRapprocherMandatAvecCompteBancaire As Boolean
    Public gstrCheminDonnees As String
    Public gstrConnectionString As String

    ''' <summary>
    ''' Nothing until a list is created; calling Add before that throws NullReferenceException.
    ''' </summary>
    Public glstBddSql As List(Of String)

    ''' <summary>
    ''' Nothing until assigned, so any member access before setup throws NullReferenceException.
    ''' </summary>
    Public ListeBDD As clsListeTypeBDD
    Public ListeBDDMemoire As clsListeTypeBDDInMemory

    ''' <summary>
    ''' False unless set, so the in-memory views are off by default.
    ''' </summary>
    Public gblnAccesMemoireSiDispo As Boolean

    Private BPEuroIni As GestionDesFichiersIni.GestionFichierIni

    ''' <summary>
    ''' Stays 0 unless the host sets it.
    ''' </summary>
    Public gintDureeLimiteConnexion As Integer

End Module

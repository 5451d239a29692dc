''' <summary>
''' Holds process-wide database state as shared module members: limit constants, private connection
''' text and file name, one OleDbConnection slot per named database, transaction slots typed Object,
''' per-database counters and dates, cached DataViews, and two public strings. It contains no
''' methods, so no order of calls is set here. Every private field is reachable only from code
''' inside this module, and each starts at its type's default until assigned.
''' </summary>
Public Module BaseDeDonnees
    'maximum de transaction
    ''' <summary>
    ''' Const, so an assembly that reads it keeps the value it was built with; changing 60 here only
    ''' reaches callers that are recompiled.
    ''' </summary>
    Public Const LIMIT_SECONDE_CHECK_CONNECTION As Integer = 60
    ''' <summary>
    ''' Also a Const, so callers keep the value they were compiled with. Nothing in this module
    ''' reads it or the size limit below.
    ''' </summary>
    Public Const LIMIT_MIN_CHECK_DATE_MEMORY As Integer = 10
    Public Const TAILLE_MAX_BASE_DONNEE As Integer = 500000

    ''' <summary>
    ''' Separate from the public gstrConnectionString further down. Assigning one does not change
    ''' the other.
    ''' </summary>
    Private sConnection As String

    Private strNomFichier As String

#Region "1 - Variable pour construire dynamiquement les déclarations SQL"


#End Region

#Region "2 - Variable pour la gestion des BDD classique dans l'architecture"

    ''' <summary>
    ''' Module-level, so each connection is a single instance shared by every caller in the process.
    ''' Each is Nothing until assigned, and nothing here synchronizes access from several threads.
    ''' </summary>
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
    ''' Typed Object, so any transaction class can be stored here. Calling its members needs either
    ''' a cast or late binding. Some names in this region, such as PORT, VIR or BPEURO, have no
    ''' matching OleDbConnection field in the region above.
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
    ''' These counters start at 0 and are plain Integers. Nothing in this module increments,
    ''' decrements or bounds them.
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
    ''' Unassigned Date fields hold Date.MinValue. Any elapsed-time check against them would see a
    ''' very large gap until a real time is stored.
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
#End Region

#Region "6 - Variables propres au SEV1"
    ''' <summary>
    ''' Defaults to False until some code sets it.
    ''' </summary>
    Private _gblnOnlyFR As Boolean
#End Region

#Region "Variables concernant l'utilisation de la base de donnée en mémoire"

    ''' <summary>
    ''' A DataView filters and sorts a DataTable's rows without becoming a separate table, and each
    ''' of these views is Nothing until built. The numbers in the names are used as they stand.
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

#End Region

    ''' <summary>
    ''' Public members of a Module are shared and can be used anywhere in the project without the
    ''' module name. Any code can therefore change this path.
    ''' </summary>
    Public gstrCheminDonnees As String
    ''' <summary>
    ''' Publicly writable and independent of the private sConnection above. Code reading one of them
    ''' will not see changes made to the other.
    ''' </summary>
    Public gstrConnectionString As String






End Module

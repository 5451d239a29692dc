' Holds, for each database, the schema version number this program expects, next to private
' module-level fields meant for the version numbers recorded in the databases. The two sets can
' then be compared so that an outdated database is brought up to date.
Imports SoldeLia.NomTables
Imports SoldeLia.MISEAJOUR.DeclarationTables

Partial Public Module MiseAJourBases

#Region "Déclaration des versions actuelles à comparer avec celles des bases de données pour mise à jour"

    ''' <summary>
    ''' Each constant is the expected version for one database. For example, with NUM_VERSION_ETEW
    ''' at 8, a database recording 7 is one version lower than expected.
    ''' </summary>
    Public Const NUM_VERSION_COFACERATING As Integer = 1
    Public Const NUM_VERSION_CONNEXION As Integer = 2
    Public Const NUM_VERSION_ETEW As Integer = 8
    Public Const NUM_VERSION_PAYSDEVISE As Integer = 4
    ''' <summary>
    ''' These expected versions are 0, the same value the matching fields below start with.
    ''' </summary>
    Public Const NUM_VERSION_PREW As Integer = 0
    Public Const NUM_VERSION_PTFW As Integer = 0
    Public Const NUM_VERSION_RELLCRW As Integer = 0
    Public Const NUM_VERSION_RELW As Integer = 18
    Public Const NUM_VERSION_SEMAPHORE As Integer = 0
    Public Const NUM_VERSION_SEPA_CT As Integer = 6
    Public Const NUM_VERSION_SOCW As Integer = 6
    Public Const NUM_VERSION_VIRINTW As Integer = 0
    Public Const NUM_VERSION_VIRMO As Integer = 0
    Public Const NUM_VERSION_VIRW As Integer = 0
    Public Const NUM_VERSION_ZALVINIA As Integer = 9
    Public Const NUM_VERSION_CUSTOM As Integer = 1
    Public Const NUM_VERSION_SMR As Integer = 3

#End Region

#Region "Numéro de version dans les bases de données"

    ''' <summary>
    ''' Assigning Nothing to an Integer yields 0, so every field starts at 0 until a value is
    ''' stored.
    ''' </summary>
    Private intNumVersionCOFACERATING As Integer = Nothing
    Private intNumVersionCONNEXION As Integer = Nothing
    Private intNumVersionETEW As Integer = Nothing
    Private intNumVersionPAYSDEVISE As Integer = Nothing
    Private intNumVersionPREW As Integer = Nothing
    Private intNumVersionPTFW As Integer = Nothing
    Private intNumVersionRELLCRW As Integer = Nothing
    Private intNumVersionRELW As Integer = Nothing
    Private intNumVersionSEMAPHORE As Integer = Nothing
    Private intNumVersionSEPA_CT As Integer = Nothing
    ''' <summary>
    ''' SEPA_DD and LOGW have fields here but no expected-version constant above.
    ''' </summary>
    Private intNumVersionSEPA_DD As Integer = Nothing
    Private intNumVersionSOCW As Integer = Nothing
    Private intNumVersionVIRINTW As Integer = Nothing
    Private intNumVersionVIRMO As Integer = Nothing
    Private intNumVersionVIRW As Integer = Nothing
    Private intNumVersionLOGW As Integer = Nothing
    Private intNumVersionZALVINIA As Integer = Nothing
    Private intNumVersionCustom As Integer = Nothing
    Private intNumVersionSMR As Integer = Nothing

#End Region

End Module

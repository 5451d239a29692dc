' Three string lookups tie the program's module and table keys to its database names.
' SQLGetDbNameFromModule turns a module key, or a ListeBDDMemoire in-memory table key, into an
' upper-cased SQL database name. SQLGetModuleFromDBName maps a database name back to its module
' key, ignoring case. BaseDeDonneesToNomFichierACCDB maps a module key to an Access .accdb file
' name. Each function returns its input when nothing matches, so unknown names pass through. The
' three tables are parallel lists kept by hand, so a new database needs an entry in each one.
Imports System.Reflection
Imports ADODB
Imports System.Data.SqlClient
Imports SoldeLia.Bases

Partial Public Module BaseDeDonnees


#Region "Liste des types de Bases de données"

#End Region

#Region "Conversions d'un nom de module à un nom de Base de données"
    ''' <summary>
    ''' Many cases list several keys so that every in-memory table key resolves to the database that
    ''' stores it. For example, ListeBDDMemoire.BANQUE_AGENCE and ListeBDDMemoire.BANQUE_BANQUE both
    ''' give SE_BQUEAG. strModule is compared as given, without upper-casing, unlike in the reverse
    ''' lookup below. The first case that matches wins.
    ''' </summary>
    Public Function SQLGetDbNameFromModule(ByVal strModule As String) As String
        Dim strDBName As String = String.Empty
        Select Case strModule
            Case ListeBDD.SEMAPHORE : strDBName = "SE_semaphore"
            Case ListeBDD.CONNEXION : strDBName = "SE_connexion"
            Case ListeBDD.BPEURO : strDBName = "SE_Bpeuro"
            Case ListeBDD.CUSTOM : strDBName = "SE_CUSTOM"
            Case ListeBDD.COFACERATING : strDBName = "SE_COFACERATING"
            Case ListeBDD.BPBQUEAG, ListeBDDMemoire.BANQUE_AGENCE, ListeBDDMemoire.BANQUE_BANQUE : strDBName = "SE_BQUEAG"
            Case ListeBDD.BPBQUEINT : strDBName = "SE_BQUEINT"
            Case ListeBDD.BPCPVille : strDBName = "SE_CPVille"
            Case ListeBDD.SWIFT_BICPlusIBAN, ListeBDDMemoire.SWIFT_BICPlusIBAN_Banque, ListeBDDMemoire.SWIFT_BICPlusIBAN_TailleCodeBanque : strDBName = "SE_SWIFT_BICPlusIBAN"
            Case ListeBDD.BPBICSEPA, ListeBDDMemoire.BPBICSEPA : strDBName = "SE_BICSEPA"
            Case ListeBDD.PAYSDEVISE, ListeBDDMemoire.COURS_DEVISES : strDBName = "SE_PaysDevise"
            ' Case expressions such as ModuleSociete.BDD() are method calls, evaluated at run time
            ' in order each time the Select is reached. A key that matches a later case therefore
            ' also triggers the BDD() calls in all earlier cases.
            Case AccesModules.ListeModule.ModuleSociete.BDD(), ListeBDDMemoire.SE_SOC, ListeBDDMemoire.SE_SOC_DOMICILIATION, ListeBDDMemoire.SE_SOC_NO_EMETTEUR : strDBName = "SE_socw"
            Case ListeBDD.LOG, ListeBDDMemoire.LOG_SUIVI_FLUX_JOIN_CONTENU_FICHIER : strDBName = "SE_LOGW"
            Case AccesModules.ListeModule.ModulePortefeuille.BDD() : strDBName = "SE_PtfW"

            Case AccesModules.ListeModule.ModuleVirement.BDD(), ListeBDDMemoire.VIR_BENEFICIAIRE, ListeBDDMemoire.VIR_REPERE_BENEFICIAIRE, ListeBDDMemoire.SE_VIR_SOCIETE_BENEFICIAIRE, ListeBDDMemoire.SE_VIR_DOMICILIATION_BENEFICIAIRE : strDBName = "SE_VirW"
            Case AccesModules.ListeModule.ModulePrelevement.BDD(), ListeBDDMemoire.PRE_DESTINATAIRE, ListeBDDMemoire.PRE_DOMICILIATION_DESTINATAIRE, ListeBDDMemoire.PRE_REPERE_DESTINATAIRE, ListeBDDMemoire.PRE_SOCIETE_DESTINATAIRE : strDBName = "SE_PreW"
            Case AccesModules.ListeModule.ModuleReleve.BDD(), ListeBDDMemoire.SE_REL_RELEVE : strDBName = "SE_RelW"
            ' Every ETEW_SIGN_* table key resolves to the transmission database SE_etew, the same
            ' as the transmission module itself.
            Case AccesModules.ListeModule.ModuleTransmission.BDD(), ListeBDDMemoire.ETEW_SIGN_COLLEGE, ListeBDDMemoire.ETEW_SIGN_P2P, ListeBDDMemoire.ETEW_SIGN_PANIER, ListeBDDMemoire.ETEW_SIGN_PROFIL, ListeBDDMemoire.ETEW_SIGN_SERVICE, ListeBDDMemoire.ETEW_SIGN_SUPER_SIGNATAIRE : strDBName = "SE_etew"


            Case AccesModules.ListeModule.ModuleVIRINT.BDD() : strDBName = "SE_VirINTW"

            Case AccesModules.ListeModule.ModuleSEPACreditTransfert.BDD(), ListeBDDMemoire.SCT_BANQUE, ListeBDDMemoire.SCT_BENEFICIAIRE, ListeBDDMemoire.SCT_DOMICILIATION_BENEFICIAIRE, ListeBDDMemoire.SCT_REPERE_BENEFICIAIRE, ListeBDDMemoire.SCT_SOCIETE_BENEFICIAIRE : strDBName = "SE_SEPA_CT"

            Case AccesModules.ListeModule.ModuleSEPADebitDirect.BDD(), ListeBDDMemoire.SDD_BANQUE, ListeBDDMemoire.SDD_DESTINATAIRE, ListeBDDMemoire.SDD_DESTINATAIRE_LEFT_JOIN_DOMICILIATION_DESTINATAIRE, ListeBDDMemoire.SDD_DOMICILIATION_DESTINATAIRE, ListeBDDMemoire.SDD_HISTO_MANDAT, ListeBDDMemoire.SDD_MANDAT, ListeBDDMemoire.SDD_MANDAT_REF, ListeBDDMemoire.SDD_SOCIETE_DESTINATAIRE : strDBName = "SE_SEPA_DD"
            Case AccesModules.ListeModule.ModuleSEPADebitDirectB2B.BDD(), ListeBDDMemoire.SDD_B2B_BANQUE, ListeBDDMemoire.SDD_B2B_DESTINATAIRE, ListeBDDMemoire.SDD_B2B_DOMICILIATION_DESTINATAIRE, ListeBDDMemoire.SDD_B2B_HISTO_MANDAT, ListeBDDMemoire.SDD_B2B_MANDAT, ListeBDDMemoire.SDD_B2B_SOCIETE_DESTINATAIRE, ListeBDDMemoire.SDD_B2B_SOCIETE_DESTINATAIRE : strDBName = "SE_SEPA_DD_B2B"

            ' ZALVINIA has no module object here; its base key and each of its in-memory table
            ' keys come from the two key lists.
            Case ListeBDD.ZALVINIA, ListeBDDMemoire.ZALVINIA_AUTH_SEV2, ListeBDDMemoire.ZALVINIA_LISTEUR_FILE_ZALVINIA, ListeBDDMemoire.ZALVINIA_SMARTPHONES, ListeBDDMemoire.ZALVINIA_SYNC_FILE_ZALVINIA, ListeBDDMemoire.ZALVINIA_SYNC_REL_ZALVINIA, ListeBDDMemoire.ZALVINIA_VALID_PROFIL, ListeBDDMemoire.ZALVINIA_VALID_SERVICE, ListeBDDMemoire.ZALVINIA_VALID_VALIDEUR : strDBName = "SE_ZALVINIA"
            Case ListeBDD.PJ_SMR : strDBName = "SE_PJ_SMR"
            Case AccesModules.ListeModule.ModuleSEPAmailRUBIS.BDD(), ListeBDDMemoire.SMR_BANQUE, ListeBDDMemoire.SMR_DEMANDE_REGLEMENT, ListeBDDMemoire.SMR_DEMANDE_REGLEMENT_MSGID_MSVID, ListeBDDMemoire.SMR_DESTINATAIRE, ListeBDDMemoire.SMR_DOMICILIATION_DESTINATAIRE, ListeBDDMemoire.SMR_HISTO_DRE, ListeBDDMemoire.SMR_PARAMS_DIVERS, ListeBDDMemoire.SMR_REMISE_DRE, ListeBDDMemoire.SMR_REPERE_DESTINATAIRE, ListeBDDMemoire.SMR_SOCIETE_DESTINATAIRE : strDBName = "SE_SMR"


            Case ListeBDD.MANDATS : strDBName = "SE_MANDATS"
            Case ListeBDD.RELEVELCR : strDBName = "SE_RELLCRW"
            ' An unknown key is used as the database name itself, so callers can pass a real
            ' database name and still get it back.
            Case Else : strDBName = strModule
        End Select
        ' Every result, matched or not, is upper-cased. For example, ListeBDD.PAYSDEVISE gives
        ' "SE_PAYSDEVISE", and an unmatched "MaBase" gives "MABASE".
        Return strDBName.ToUpper
    End Function
#End Region

#Region "Conversions d'un nom de Base de données à un nom de module"
    Public Function SQLGetModuleFromDBName(ByVal strDBName As String) As String
        Dim strModule As String = String.Empty
        ' ToUpper with no arguments uses the current culture. Both sides of each comparison are
        ' upper-cased the same way, so they stay consistent with each other.
        Select Case strDBName.ToUpper
            Case "SE_semaphore".ToUpper : strModule = ListeBDD.SEMAPHORE
            Case "SE_connexion".ToUpper : strModule = ListeBDD.CONNEXION
            Case "SE_Bpeuro".ToUpper : strModule = ListeBDD.BPEURO
            Case "SE_CUSTOM".ToUpper : strModule = ListeBDD.CUSTOM
            Case "SE_COFACERATING".ToUpper : strModule = ListeBDD.COFACERATING
            Case "SE_BQUEAG".ToUpper : strModule = ListeBDD.BPBQUEAG
            Case "SE_BQUEINT".ToUpper : strModule = ListeBDD.BPBQUEINT
            Case "SE_CPVille".ToUpper : strModule = ListeBDD.BPCPVille
            Case "SE_SWIFT_BICPlusIBAN".ToUpper : strModule = ListeBDD.SWIFT_BICPlusIBAN
            Case "SE_BICSEPA".ToUpper : strModule = ListeBDD.BPBICSEPA
            Case "SE_PaysDevise".ToUpper : strModule = ListeBDD.PAYSDEVISE
            Case "SE_socw".ToUpper : strModule = AccesModules.ListeModule.ModuleSociete.BDD()
            Case "SE_LOGW".ToUpper : strModule = ListeBDD.LOG
            Case "SE_PTFW".ToUpper : strModule = AccesModules.ListeModule.ModulePortefeuille.BDD()
            Case "SE_VirW".ToUpper : strModule = AccesModules.ListeModule.ModuleVirement.BDD()
            Case "SE_PreW".ToUpper : strModule = AccesModules.ListeModule.ModulePrelevement.BDD()
            Case "SE_RelW".ToUpper : strModule = AccesModules.ListeModule.ModuleReleve.BDD()
            Case "SE_etew".ToUpper : strModule = AccesModules.ListeModule.ModuleTransmission.BDD()
            Case "SE_VirINTW".ToUpper : strModule = AccesModules.ListeModule.ModuleVIRINT.BDD()
            Case "SE_SEPA_CT".ToUpper : strModule = AccesModules.ListeModule.ModuleSEPACreditTransfert.BDD()
            Case "SE_SEPA_DD".ToUpper : strModule = AccesModules.ListeModule.ModuleSEPADebitDirect.BDD()
            Case "SE_SEPA_DD_B2B".ToUpper : strModule = AccesModules.ListeModule.ModuleSEPADebitDirectB2B.BDD()
            Case "SE_ZALVINIA".ToUpper : strModule = ListeBDD.ZALVINIA
            Case "SE_PJ_SMR".ToUpper : strModule = ListeBDD.PJ_SMR
            Case "SE_SMR".ToUpper : strModule = AccesModules.ListeModule.ModuleSEPAmailRUBIS.BDD()
            Case "SE_MANDATS".ToUpper : strModule = ListeBDD.MANDATS
            Case "SE_RELLCRW".ToUpper : strModule = ListeBDD.RELEVELCR
            ' An unknown database name is returned as the module key, then upper-cased on return.
            Case Else : strModule = strDBName
        End Select
        ' The module key is also returned upper-cased. Where a ListeBDD constant or a BDD() value
        ' contains lower-case letters, the result will differ from it in case.
        Return strModule.ToUpper
    End Function
#End Region

#Region "Conversions de Base de données vers les noms de fichiers ACCDB"
    ''' <summary>
    ''' Only module and ListeBDD keys are listed here. In-memory ListeBDDMemoire keys have no case,
    ''' so they fall to Case Else and are not redirected to their database's file. strBase is
    ''' compared as given, and the result is not upper-cased.
    ''' </summary>
    Public Function BaseDeDonneesToNomFichierACCDB(strBase As String) As String
        Select Case strBase
            Case ListeBDD.SEMAPHORE : Return "SE_semaphore.accdb"
            Case ListeBDD.CONNEXION : Return "SE_connexion.accdb"
            Case ListeBDD.BPEURO : Return "SE_Bpeuro.accdb"
            Case ListeBDD.CUSTOM : Return "SE_CUSTOM.accdb"
            Case ListeBDD.COFACERATING : Return "SE_COFACERATING.accdb"
            Case ListeBDD.BPBQUEAG : Return "SE_BQUEAG.accdb"
            Case ListeBDD.BPBQUEINT : Return "SE_BQUEINT.accdb"
            Case ListeBDD.BPCPVille : Return "SE_CPVille.accdb"
            Case ListeBDD.SWIFT_BICPlusIBAN : Return "SE_SWIFT_BICPlusIBAN.accdb"
            Case ListeBDD.BPBICSEPA : Return "SE_BICSEPA.accdb"
            Case ListeBDD.PAYSDEVISE : Return "SE_PaysDevise.accdb"
            Case AccesModules.ListeModule.ModuleSociete.BDD() : Return "SE_socw.accdb"
            Case ListeBDD.LOG : Return "SE_LOGW.accdb"
            Case AccesModules.ListeModule.ModulePortefeuille.BDD() : Return "SE_PtfW.accdb"

            Case AccesModules.ListeModule.ModuleVirement.BDD() : Return "SE_VirW.accdb"
            Case AccesModules.ListeModule.ModulePrelevement.BDD() : Return "SE_PreW.accdb"
            Case AccesModules.ListeModule.ModuleReleve.BDD() : Return "SE_RelW.accdb"
            Case AccesModules.ListeModule.ModuleTransmission.BDD() : Return "SE_etew.accdb"

            Case AccesModules.ListeModule.ModuleVIRINT.BDD() : Return "SE_VirINTW.accdb"

            Case AccesModules.ListeModule.ModuleSEPACreditTransfert.BDD() : Return "SE_SEPA_CT.accdb"

            Case AccesModules.ListeModule.ModuleSEPADebitDirect.BDD() : Return "SE_SEPA_DD.accdb"
            Case AccesModules.ListeModule.ModuleSEPADebitDirectB2B.BDD() : Return "SE_SEPA_DD_B2B.accdb"

            Case ListeBDD.ZALVINIA : Return "SE_ZALVINIA.accdb"
            ' The file name case follows each literal, so these two entries return an upper-case
            ' extension.
            Case ListeBDD.PJ_SMR : Return "SE_PJ_SMR.ACCDB"
            Case AccesModules.ListeModule.ModuleSEPAmailRUBIS.BDD() : Return "SE_SMR.ACCDB"

            Case ListeBDD.MANDATS : Return "SE_MANDATS.accdb"
            Case ListeBDD.RELEVELCR : Return "SE_RELLCRW.accdb"

            ' An unmatched key is returned unchanged, with no ".accdb" appended. A caller passing
            ' a full file name therefore gets it back as is.
            Case Else : Return strBase
        End Select

    End Function
#End Region
End Module

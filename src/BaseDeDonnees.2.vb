Option Strict Off
Option Explicit On

Imports System.Data.SqlClient
Imports System.Data.OleDb
Imports System.Collections.Generic

Imports SoldeLia.ComptaDORVIMEX.DAL
Imports SoldeLia.SMR
Imports SoldeLia.Constantes

Partial Public Module BaseDeDonnees

   '------------------------------------------------------------------------------------------------------------------
   ' Connexions
   '------------------------------------------------------------------------------------------------------------------

   Public WithEvents objConnPORT_SQL As New SqlConnection
   ''' <summary>
   ''' Each base has one SqlClient connection here and one OleDb connection in the next block. New
   ''' gives a closed connection with an empty ConnectionString, which must be set before Open.
   ''' WithEvents lets handlers attach through Handles, for example to StateChange.
   ''' </summary>
   Public WithEvents objConnVIR_SQL As New SqlConnection
   Public WithEvents objConnVIRINT_SQL As New SqlConnection
   Public WithEvents objConnPREL_SQL As New SqlConnection
   Public WithEvents objConnREL_SQL As New SqlConnection
   Public WithEvents objConnTRANS_SQL As New SqlConnection
   Public WithEvents objConnSOC_SQL As New SqlConnection
   Public WithEvents objConnCONNEXION_SQL As New SqlConnection
   Public WithEvents objConnBPEURO_SQL As New SqlConnection
   Public WithEvents objConnBPBQUEAG_SQL As New SqlConnection
   Public WithEvents objConnBPCPVille_SQL As New SqlConnection
   Public WithEvents objConnPAYSDEVISE_SQL As New SqlConnection
   Public WithEvents objConnBPBQUEINT_SQL As New SqlConnection
   Public WithEvents objConnSWIFT_BICPlusIBAN_SQL As New SqlConnection
   Public WithEvents objConnBPBICSEPA_SQL As New SqlConnection
   Public WithEvents objConnREFBIPSQL As New SqlConnection
   Public WithEvents objConnCOFACERATING_SQL As New SqlConnection
   Public WithEvents objConnRELEVELCR_SQL As New SqlConnection
   Public WithEvents objConnSEMAPHORE_SQL As New SqlConnection
   Public WithEvents objConnSCT_SQL As New SqlConnection
   Public WithEvents objConnSMR_SQL As New SqlConnection
   Public WithEvents objConnSDD_SQL As New SqlConnection
   Public WithEvents objConnSDD_B2B_SQL As New SqlConnection
   Public WithEvents objConnLOG_SQL As New SqlConnection
   Public WithEvents objConnZALVINIA_SQL As New SqlConnection
   '¤383956
   Public WithEvents objConnCUSTOM_SQL As New SqlConnection
   ' LANCEMENT SDD / B2B IVE
   Public WithEvents objConnMANDATS_SQL As New SqlConnection

    '<ADD> 16/22/2012
    Public WithEvents objConnPJ_SMR_SQL As New SqlConnection
    '</ADD>

   Public WithEvents objConnPORT As New OleDbConnection
   ''' <summary>
   ''' These are the OleDb counterparts of the SqlClient connections above. The transaction fields
   ''' below are OleDbTransaction, and only an OleDbConnection can begin one of those, so these are
   ''' the connections that carry them.
   ''' </summary>
   Public WithEvents objConnVIR As New OleDbConnection
   Public WithEvents objConnVIRINT As New OleDbConnection
   Public WithEvents objConnPREL As New OleDbConnection
   Public WithEvents objConnREL As New OleDbConnection
   Public WithEvents objConnTRANS As New OleDbConnection
   Public WithEvents objConnSOC As New OleDbConnection
   Public WithEvents objConnCONNEXION As New OleDbConnection
   Public WithEvents objConnBPEURO As New OleDbConnection
   Public WithEvents objConnBPBQUEAG As New OleDbConnection
   Public WithEvents objConnBPCPVille As New OleDbConnection
   Public WithEvents objConnPAYSDEVISE As New OleDbConnection
   Public WithEvents objConnBPBQUEINT As New OleDbConnection
   Public WithEvents objConnSWIFT_BICPlusIBAN As New OleDbConnection
   Public WithEvents objConnBPBICSEPA As New OleDbConnection
   Public WithEvents objConnREFBIP As New OleDbConnection
   Public WithEvents objConnCOFACERATING As New OleDbConnection
   Public WithEvents objConnRELEVELCR As New OleDbConnection
   Public WithEvents objConnSEMAPHORE As New OleDbConnection
   Public WithEvents objConnSCT As New OleDbConnection
   Public WithEvents objConnSMR As New OleDbConnection
   Public WithEvents objConnSDD As New OleDbConnection
   Public WithEvents objConnSDD_B2B As New OleDbConnection
   Public WithEvents objConnLOG As New OleDbConnection
   Public WithEvents objConnZALVINIA As New OleDbConnection
   '¤383956
   Public WithEvents objConnCUSTOM As New OleDbConnection
   ' LANCEMENT SDD / B2B IVE
   Public WithEvents objConnMANDATS As New OleDbConnection

    '<ADD> 16/22/2012
    Public WithEvents objConnPJ_SMR As New OleDbConnection
    '</ADD>

   Public gblAccesBaseAG As Boolean
   Public gblnAlimSuperRenseigBaseCentrale As Boolean

#Region "TRANSACTIONS"

#Region "TRANSACTIONS MODE COMPATIBLE"

#Region "COUCHE D'ACCES AUX DONNEES"

   ''' <summary>
   ''' Nothing means no transaction is held on that base. An OleDbConnection allows only one open
   ''' transaction at a time, so a second BeginTransaction on the same connection throws while one
   ''' is pending. A transaction is bound to the connection it was begun on, so it must be committed
   ''' or rolled back before that connection is closed or replaced.
   ''' </summary>
   Public transPORT As OleDbTransaction = Nothing
   Public transVIR As OleDbTransaction = Nothing
   Public transVIRINT As OleDbTransaction = Nothing
   Public transPREL As OleDbTransaction = Nothing
   Public transREL As OleDbTransaction = Nothing
   Public transTRANS As OleDbTransaction = Nothing
   Public transSOC As OleDbTransaction = Nothing
   Public transCONNEXION As OleDbTransaction = Nothing
   Public transBPEURO As OleDbTransaction = Nothing
   Public transBPBQUEAG As OleDbTransaction = Nothing
   Public transBPCPVille As OleDbTransaction = Nothing
   Public transPAYSDEVISE As OleDbTransaction = Nothing
   Public transBPBQUEINT As OleDbTransaction = Nothing
   Public transSWIFT_BICPlusIBAN As OleDbTransaction = Nothing
   Public transBPBICSEPA As OleDbTransaction = Nothing
   Public transREFBIP As OleDbTransaction = Nothing
   Public transCOFACERATING As OleDbTransaction = Nothing
   Public transRELEVELCR As OleDbTransaction = Nothing
   Public transSEMAPHORE As OleDbTransaction = Nothing
   Public transSCT As OleDbTransaction = Nothing
   Public transSMR As OleDbTransaction = Nothing
   Public transSDD As OleDbTransaction = Nothing
   Public transLOG As OleDbTransaction = Nothing
   Public transZALVINIA As OleDbTransaction = Nothing
   Public transCUSTOM As OleDbTransaction = Nothing
   ' LANCEMENT SDD / B2B IVE.
   Public transMANDATS As OleDbTransaction = Nothing
   Public transSDD_B2B As OleDbTransaction = Nothing

    '<ADD> 16/22/2012
    Public transPJ_SMR As OleDbTransaction = Nothing
    '</ADD>

   'Gestion du douçha des transactions
   Public intNbTransPORT As Integer = 0
   ''' <summary>
   ''' The counters, transactions and connection dates share the same base suffix. When a base is
   ''' added, all the parallel lists here need a matching entry.
   ''' </summary>
   Public intNbTransVIR As Integer = 0
   Public intNbTransVIRINT As Integer = 0
   Public intNbTransPREL As Integer = 0
   Public intNbTransREL As Integer = 0
   Public intNbTransTRANS As Integer = 0
   Public intNbTransSOC As Integer = 0
   Public intNbTransCONNEXION As Integer = 0
   Public intNbTransBPEURO As Integer = 0
   Public intNbTransBPBQUEAG As Integer = 0
   Public intNbTransBPCPVille As Integer = 0
   Public intNbTransPAYSDEVISE As Integer = 0
   Public intNbTransBPBQUEINT As Integer = 0
   Public intNbTransSWIFT_BICPlusIBAN As Integer = 0
   Public intNbTransBPBICSEPA As Integer = 0
   Public intNbTransREFBIP As Integer = 0
   Public intNbTransCOFACERATING As Integer = 0
   Public intNbTransRELEVELCR As Integer = 0
   Public intNbTransSEMAPHORE As Integer = 0
   Public intNbTransSCT As Integer = 0
   Public intNbTransSMR As Integer = 0
   Public intNbTransSDD As Integer = 0
   Public intNbTransSDD_B2B As Integer = 0
   Public intNbTransLOG As Integer = 0
   Public intNbTransZALVINIA As Integer = 0
   Public intNbTransCUSTOM As Integer = 0
   ' LANCEMENT SDD / B2B IVE
   Public intNbTransMANDATS As Integer = 0

    '<ADD> 16/22/2012
    Public intNbTransPJ_SMR As Integer = 0
    '</ADD>

   Public Const LIMIT_NB_TRANSACTION As Integer = 10000

   'Gestion du douçha des connexions
   Public dtConnPORT As Date
   ''' <summary>
   ''' These Date fields have no initializer, so they start at Date.MinValue. The time elapsed since
   ''' an unset value spans the whole calendar range, unlike the Date_Maj_ fields below, which start
   ''' at Now.
   ''' </summary>
   Public dtConnVIR As Date
   Public dtConnVIRINT As Date
   Public dtConnPREL As Date
   Public dtConnREL As Date
   Public dtConnTRANS As Date
   Public dtConnSOC As Date
   Public dtConnCONNEXION As Date
   Public dtConnBPEURO As Date
   Public dtConnBPBQUEAG As Date
   Public dtConnBPCPVille As Date
   Public dtConnPAYSDEVISE As Date
   Public dtConnBPBQUEINT As Date
   Public dtConnSWIFT_BICPlusIBAN As Date
   Public dtConnBPBICSEPA As Date
   Public dtConnREFBIP As Date
   Public dtConnCOFACERATING As Date
   Public dtConnRELEVELCR As Date
   Public dtConnSEMAPHORE As Date
   Public dtConnSCT As Date
   Public dtConnSMR As Date
   Public dtConnSDD As Date
   Public dtConnSDD_B2B As Date
   Public dtConnLOG As Date
   Public dtConnZALVINIA As Date
   Public dtConnCUSTOM As Date
   ' LANCEMENT SDD / B2B IVE
   Public dtConnMANDATS As Date

   'Indice des bases sur les quelles on travaille en base BD BASE SI ANCIENNES CLASSES
   Public intIndiceBaseCourantMANDATS As Integer = -1

    ' <ADD> 16/22/2012
    Public intIndiceBaseCourantPJ_SMR As Integer = -1
    ' </ADD>


#End Region

#Region "COUCHE PRESENTATION CLASSE DONNEES"

#End Region

#End Region


#Region "TRANSACTIONS SQL SERVER"
   '*** NPI ***
#Region "COUCHE D'ACCES AUX DONNEES"


#End Region

#Region "COUCHE PRESENTATION CLASSE DONNEES"

#End Region

#End Region

#End Region

#Region "VUES"

#Region "CONDITION SUR BD"
   Public gblnOnlyFR As Boolean = False
#End Region

   ''' <summary>
   ''' All cached views start as Nothing, and calling a member on one before it is filled throws
   ''' NullReferenceException. Check for Nothing first.
   ''' </summary>
   Public DataView_300_BANQUE As DataView = Nothing
   Public DataView_300_AGENCE As DataView = Nothing
   Public DataView_1000_BANQUE As DataView = Nothing
   Public DataView_1000_LISTE_BIC_SEPA As DataView = Nothing
   Public DataView_1100_LISTE_BIC_SEPA As DataView = Nothing
   Public DataView_1400_REFBIP As DataView = Nothing
   Public DataView_1000_TAILLE_CODE_BANQUE As DataView = Nothing
   Public DataView_SOC As DataView = Nothing
   Public DataView_SOC_DOMICILIATION As DataView = Nothing
   Public DataView_SOC_NO_EMETTEUR As DataView = Nothing
   Public DataView_VIR_SOCIETE_BENEFICAIRE As DataView = Nothing
   Public DataView_VIR_DOMICILIATION_BENEFICIAIRE As DataView = Nothing
   Public DataView_VIREUR_SOCIETE_BENEFICAIRE As DataView = Nothing
   Public DataView_VIREUR_DOMICILIATION_BENEFICIAIRE As DataView = Nothing

   Public DataView_ETEW_SIGN_SERVICE As DataView = Nothing
   Public DataView_ETEW_SIGN_SUPER_SIGNATAIRE As DataView = Nothing
   Public DataView_ETEW_SIGN_PROFIL As DataView = Nothing
   Public DataView_ETEW_SIGN_P2P As DataView = Nothing
   Public DataView_ETEW_SIGN_PANIER As DataView = Nothing
   Public DataView_ETEW_SIGN_COLLEGE As DataView = Nothing

   Public DataView_SE_REL_RELEVE As DataView = Nothing

   'SMARTPHONES
   Public DataView_ZALVINIA_SMARTPHONES As DataView = Nothing
   'PARAMETRAGE DES VALIDEURS POUR VALIDATION SIGNATURE
   Public DataView_ZALVINIA_VALID_PROFIL As DataView = Nothing
   Public DataView_ZALVINIA_SYNC_FILE_ZALVINIA As DataView = Nothing
   Public DataView_ZALVINIA_SYNC_REL_ZALVINIA As DataView = Nothing
   Public DataView_ZALVINIA_LISTEUR_FILE_ZALVINIA As DataView = Nothing
   Public DataView_ZALVINIA_VALID_SERVICE As DataView = Nothing
   Public DataView_ZALVINIA_VALID_VALIDEUR As DataView = Nothing
   'AUTHENTIFICATION FORTE DES CLIENTS SOCIETE
   Public DataView_ZALVINIA_AUTH_SEV2 As DataView = Nothing

   Public DataView_SDD_DOMICILIATION_DESTINATAIRE As DataView = Nothing
   Public DataView_SDD_HISTO_MANDAT As DataView = Nothing
   Public DataView_SCT_DOMICILIATION_BENEFICIAIRE As DataView = Nothing
   Public DataView_SCT_BENEFICIAIRE As DataView = Nothing
   Public DataView_SCT_SOCIETE_BENEFICIAIRE As DataView = Nothing
   Public DataView_SCT_BANQUE As DataView = Nothing
   Public DataView_SCT_REPERE_BENEFICIAIRE As DataView = Nothing
   Public DataView_SMR_DOMICILIATION_DESTINATAIRE As DataView = Nothing
   Public DataView_SMR_DESTINATAIRE As DataView = Nothing
   ' MODULE DE RATTRAPAGE DES FICHIERS, LIST BOX :
   Public DataView_LOG_SUIVI_FLUX_JOIN_CONTENU_FICHIER As DataView = Nothing
   Public DataView_SMR_DEMANDE_REGLEMENT As DataView = Nothing
   ' VUE PERMETTANT DE FAIRE LE LIEN ENTRE LE S_IdMTD ET LE S_IdDemandeReglement afin de réconciler plusieurs bases
   Public DataView_SMR_SMR_DEMANDE_REGLEMENT_MSGID_MSVID As DataView = Nothing
   Public DataView_SMR_REMISE_DRE As DataView = Nothing
   Public DataView_SMR_PARAMS_DIVERS As DataView = Nothing
   Public DataView_SMR_HISTO_DRE As DataView = Nothing
   Public DataView_SMR_SOCIETE_DESTINATAIRE As DataView = Nothing
   Public DataView_SMR_BANQUE As DataView = Nothing
   Public DataView_SMR_REPERE_DESTINATAIRE As DataView = Nothing


   Public DataView_PRE_DESTINATAIRE As DataView = Nothing
   Public DataView_PRE_DOMICILIATION_DESTINATAIRE As DataView = Nothing
   Public DataView_PRE_SOCIETE_DESTINATAIRE As DataView = Nothing
   Public DataView_PRE_REPERE_DESTINATAIRE As DataView = Nothing

   Public DataView_VIR_BENEFICIAIRE As DataView = Nothing
   Public DataView_VIR_REPERE_BENEFICIAIRE As DataView = Nothing


   Public DataView_SDD_DESTINATAIRE As DataView = Nothing
   Public DataView_SDD_DESTINATAIRE_LEFT_JOIN_DOMICILIATION_DESTINATAIRE As DataView = Nothing
   Public DataView_SDD_BANQUE As DataView = Nothing
   Public DataView_SDD_MANDAT As DataView = Nothing
   ' MODULE COMPACT WEB SERVICE
   Public DataView_SDD_MANDAT_REF As DataView = Nothing
   Public DataView_SDD_SOCIETE_DESTINATAIRE As DataView = Nothing
   Public DataView_SDD_B2B_DOMICILIATION_DESTINATAIRE As DataView = Nothing
   Public DataView_SDD_B2B_DESTINATAIRE As DataView = Nothing
   Public DataView_SDD_B2B_BANQUE As DataView = Nothing
   Public DataView_SDD_B2B_MANDAT As DataView = Nothing
   Public DataView_SDD_B2B_HISTO_MANDAT As DataView = Nothing
   Public DataView_SDD_B2B_SOCIETE_DESTINATAIRE As DataView = Nothing

   Public DataView_COURS_DEVISES As DataView = Nothing

   ''' <summary>
   ''' Every Date_Maj_ field starts at the moment the module is first initialized, not when its view
   ''' is loaded, while every view above starts as Nothing. A recent date therefore does not prove
   ''' that the matching view holds data.
   ''' </summary>
   Public Date_Maj_300_BANQUE As Date = Now
   Public Date_Maj_300_AGENCE As Date = Now
   Public Date_Maj_1000_BANQUE As Date = Now
   '¤383956
   Public Date_Maj_1000_LISTE_BIC_SEPA As Date = Now
   Public Date_Maj_1400_REFBIP As Date = Now
   Public Date_Maj_1100_LISTE_BIC_SEPA As Date = Now
   Public Date_Maj_1000_TAILLE_CODE_BANQUE As Date = Now
   Public Date_Maj_SOC As Date = Now
   Public Date_Maj_SOC_DOMICILIATION As Date = Now
   Public Date_Maj_SOC_NO_EMETTEUR As Date = Now
   Public Date_Maj_VIREUR_SOCIETE_BENEFICAIRE As Date = Now
   Public Date_Maj_VIREUR_DOMICILIATION_BENEFICIAIRE As Date = Now

   Public Date_Maj_ETEW_SIGN_SERVICE As Date = Now
   Public Date_Maj_ETEW_SIGN_SUPER_SIGNATAIRE As Date = Now
   Public Date_Maj_ETEW_SIGN_PROFIL As Date = Now
   Public Date_Maj_ETEW_SIGN_P2P As Date = Now
   Public Date_Maj_ETEW_SIGN_PANIER As Date = Now
   Public Date_Maj_ETEW_SIGN_COLLEGE As Date = Now
   ' Ticket 588
   Public Date_Maj_ZALVINIA_SMARTPHONES As Date = Now
   Public Date_Maj_ZALVINIA_VALID_PROFIL As Date = Now
   Public Date_Maj_ZALVINIA_SYNC_FILE_ZALVINIA As Date = Now
   Public Date_Maj_ZALVINIA_SYNC_REL_ZALVINIA As Date = Now
   Public Date_Maj_ZALVINIA_LISTEUR_FILE_ZALVINIA As Date = Now
   Public Date_Maj_ZALVINIA_VALID_SERVICE As Date = Now
   Public Date_Maj_ZALVINIA_VALID_VALIDEUR As Date = Now
   Public Date_Maj_ZALVINIA_AUTH_SEV2 As Date = Now
   '<ADD> Vues pour Extraction Releve3.0 Phase 1
   Public Date_Maj_SE_REL_RELEVE As Date = Now
   '</ADD>

   Public Date_Maj_SDD_DOMICILIATION_DESTINATAIRE As Date = Now
   Public Date_Maj_SDD_HISTO_MANDAT As Date = Now
   Public Date_Maj_SCT_DOMICILIATION_BENEFICIAIRE As Date = Now
   Public Date_Maj_SCT_BENEFICIAIRE As Date = Now
   Public Date_Maj_SCT_SOCIETE_BENEFICIAIRE As Date = Now
   Public Date_Maj_SCT_BANQUE As Date = Now
   Public Date_Maj_SCT_REPERE_BENEFICIAIRE As Date = Now
   Public Date_Maj_SMR_DOMICILIATION_DESTINATAIRE As Date = Now
   Public Date_Maj_SMR_DESTINATAIRE As Date = Now
   ' MODULE DE RATTRAPAGE DE FICHIER
   Public Date_Maj_LOG_SUIVI_FLUX_JOIN_CONTENU_FICHIER As Date = Now
   Public Date_Maj_SMR_DEMANDE_REGLEMENT As Date = Now
   ' VUE PERMETTANT DE FAIRE LE LIEN ENTRE LE S_IdMTD ET LE S_IdDemandeReglement afin de réconciler plusieurs bases
   Public Date_Maj_SMR_SMR_DEMANDE_REGLEMENT_MSGID_MSVID As Date = Now
   Public Date_Maj_SMR_REMISE_DRE As Date = Now
   Public Date_Maj_SMR_PARAMS_DIVERS As Date = Now
   Public Date_Maj_SMR_HISTO_DRE As Date = Now
   Public Date_Maj_SMR_SOCIETE_DESTINATAIRE As Date = Now
   Public Date_Maj_SMR_BANQUE As Date = Now
   Public Date_Maj_SMR_REPERE_DESTINATAIRE As Date = Now

   Public Date_Maj_PRE_DESTINATAIRE As Date = Now
   Public Date_Maj_PRE_DOMICILIATION_DESTINATAIRE As Date = Now
   Public Date_Maj_PRE_SOCIETE_DESTINATAIRE As Date = Now
   Public Date_Maj_PRE_REPERE_DESTINATAIRE As Date = Now

   Public Date_Maj_VIR_BENEFICIAIRE As Date = Now
   Public Date_Maj_SE_VIR_DOMICILIATION_BENEFICIAIRE As Date = Now
   Public Date_Maj_SE_VIR_SOCIETE_BENEFICIAIRE As Date = Now
   Public Date_Maj_VIR_REPERE_BENEFICIAIRE As Date = Now

   Public Date_Maj_SDD_DESTINATAIRE As Date = Now
   Public Date_Maj_SDD_DESTINATAIRE_LEFT_JOIN_DOMICILIATION_DESTINATAIRE As Date = Now
   Public Date_Maj_SDD_BANQUE As Date = Now
   Public Date_Maj_SDD_MANDAT As Date = Now
   Public Date_Maj_SDD_SOCIETE_DESTINATAIRE As Date = Now
   Public Date_Maj_SDD_B2B_DOMICILIATION_DESTINATAIRE As Date = Now
   Public Date_Maj_SDD_B2B_DESTINATAIRE As Date = Now
   Public Date_Maj_SDD_B2B_BANQUE As Date = Now
   Public Date_Maj_SDD_B2B_MANDAT As Date = Now
   Public Date_Maj_SDD_B2B_HISTO_MANDAT As Date = Now
   '</ADD>
   Public Date_Maj_SDD_B2B_SOCIETE_DESTINATAIRE As Date = Now
   Public Date_Maj_COURS_DEVISES As Date = Now
#End Region

   '------------------------------------------------------------------------------------------------------------------
   ' Contexte global
   '------------------------------------------------------------------------------------------------------------------
   Public strNomMachine As String = System.Windows.Forms.SystemInformation.ComputerName

   'DETERMINE SI ON DOIT CHECKER LE STATUT DE LA CONNEXION AVANT CHAQUE REQUETE
   'SI TRUE, TIENS COMPTE DE LA DUREE DU THREAD DE RECONNEXION
   Public gblnCheckConnectionState As Boolean = False


   ''modif pour prise en compte rapprochement Mandat 
   '11/10/2013
   Public gblnRapprocherMandatAvecCompteBancaire As Boolean = False
   ''' <summary>
   ''' List(Of String) is not safe for concurrent writes, so code that fills this list from more
   ''' than one thread needs its own locking.
   ''' </summary>
   Public glstBddSql As New List(Of String)
   'DETERMINE SI LE LOGIN EST EN COURS
   'un seul login à la fois pour sécurité (intégrité)
   Public gblnDuringLOGIN As Boolean

   '------------------------------------------------------------------------------------------------------------------
   ' Dictionnaire des Bases de données
   '------------------------------------------------------------------------------------------------------------------

   Public ListeBDD As clsListeTypeBDD = clsListeTypeBDD.getInstance()
   ''' <summary>
   ''' Both instances are fetched once, at module initialization. These fields keep whatever
   ''' getInstance returned at that time unless they are reassigned.
   ''' </summary>
   Public ListeBDDMemoire As clsListeTypeBDDInMemory = clsListeTypeBDDInMemory.getInstance()
   ''' <summary>
   ''' Unset, this is Date.MinValue, so it compares as older than any real refresh date.
   ''' </summary>
   Public Date_Derniere_Maj_BDDMemoire As Date
   Public Date_des_Dictionnaires_Chgt_BaseCentrale As Date
    Public gblnAccesMemoireSiDispo As Boolean = False

   '<ADD> 14/03/2013
   Public BPEuroIni As GestionDesFichiersIni.GestionFichierIni = New GestionDesFichiersIni.GestionFichierIni(GestionDesFichiersIni.gstrPathBPEuroIni)
   ''' <summary>
   ''' Read only once, when this module is first initialized, so this line alone does not pick up
   ''' later edits to the INI file. Module fields are initialized in declaration order, so BPEuroIni
   ''' must stay declared above this line. CInt throws on text that is not a number, and an
   ''' exception thrown here surfaces as a TypeInitializationException on first use of any member of
   ''' this module, not just this one.
   ''' </summary>
   Public gintDureeLimiteConnexion As Integer = CInt(BPEuroIni.LireINI("ZALVINIA", "DureeLimiteConnexion", "10"))
   '</ADD>

End Module

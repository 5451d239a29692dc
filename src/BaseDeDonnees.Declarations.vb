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

   ''' <summary>
   ''' These are the OleDb counterparts of the SqlClient connections above. The transaction fields
   ''' below are OleDbTransaction, and only an OleDbConnection can begin one of those, so these are
   ''' the connections that carry them.
   ''' </summary>
   '¤383956
   ' LANCEMENT SDD / B2B IVE

    '<ADD> 16/22/2012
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
   ' LANCEMENT SDD / B2B IVE.

    '<ADD> 16/22/2012
    '</ADD>

   'Gestion du douçha des transactions
   ''' <summary>
   ''' The counters, transactions and connection dates share the same base suffix. When a base is
   ''' added, all the parallel lists here need a matching entry.
   ''' </summary>
   ' LANCEMENT SDD / B2B IVE

    '<ADD> 16/22/2012
    '</ADD>

   Public Const LIMIT_NB_TRANSACTION As Integer = 10000

   'Gestion du douçha des connexions
   ''' <summary>
   ''' These Date fields have no initializer, so they start at Date.MinValue. The time elapsed since
   ''' an unset value spans the whole calendar range, unlike the Date_Maj_ fields below, which start
   ''' at Now.
   ''' </summary>
   ' LANCEMENT SDD / B2B IVE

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
#End Region

   ''' <summary>
   ''' All cached views start as Nothing, and calling a member on one before it is filled throws
   ''' NullReferenceException. Check for Nothing first.
   ''' </summary>



   'SMARTPHONES
   'PARAMETRAGE DES VALIDEURS POUR VALIDATION SIGNATURE
   'AUTHENTIFICATION FORTE DES CLIENTS SOCIETE

   ' MODULE DE RATTRAPAGE DES FICHIERS, LIST BOX :
   ' VUE PERMETTANT DE FAIRE LE LIEN ENTRE LE S_IdMTD ET LE S_IdDemandeReglement afin de réconciler plusieurs bases





   ' MODULE COMPACT WEB SERVICE


   ''' <summary>
   ''' Every Date_Maj_ field starts at the moment the module is first initialized, not when its view
   ''' is loaded, while every view above starts as Nothing. A recent date therefore does not prove
   ''' that the matching view holds data.
   ''' </summary>
   '¤383956

   ' Ticket 588
   '<ADD> Vues pour Extraction Releve3.0 Phase 1
   '</ADD>

   ' MODULE DE RATTRAPAGE DE FICHIER
   ' VUE PERMETTANT DE FAIRE LE LIEN ENTRE LE S_IdMTD ET LE S_IdDemandeReglement afin de réconciler plusieurs bases



   '</ADD>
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
   Public ListeTypeElement As clsListeTypeElement = clsListeTypeElement.getInstance()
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

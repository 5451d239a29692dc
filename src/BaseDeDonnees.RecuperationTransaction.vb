' Maps a module value or base name to the transaction object kept for it, so callers can reach the
' right transaction from one string key. RecupererTransaction compares the key against module
' values from AccesModules.ListeModule and against base names from ListeBDD and ListeBDDMemoire.
' It groups each module's in-memory tables under that module's transaction. The result is typed
' Object, so callers must cast it, and a key that matches nothing yields Nothing.
Partial Public Module BaseDeDonnees

    ''' <summary>
    ''' strBase may be a module value or a base name; the function returns the current value of the
    ''' matching module-level transaction variable, which is Nothing if that variable has not been
    ''' assigned.
    ''' </summary>
    Public Function RecupererTransaction(ByVal strBase As String) As Object

        ' Select Case tests the Case lists from top to bottom and stops at the first list holding
        ' a matching value, so a key named in two lists is answered by the earlier one; the string
        ' equality used follows the Option Compare setting in effect.
        Select Case strBase
            Case AccesModules.ListeModule.ModulePortefeuille.ValeurModule
                Return transPORT
            ' The transfer module value and its beneficiary, domiciliation and reference tables
            ' are all served by the same transVIR object.
            Case AccesModules.ListeModule.ModuleVirement.ValeurModule, _
                    ListeBDDMemoire.SE_VIR_SOCIETE_BENEFICIAIRE, _
                    ListeBDDMemoire.SE_VIR_DOMICILIATION_BENEFICIAIRE, _
                    ListeBDDMemoire.VIR_BENEFICIAIRE, _
                    ListeBDDMemoire.VIR_REPERE_BENEFICIAIRE
                Return transVIR
            Case AccesModules.ListeModule.ModulePrelevement.ValeurModule, _
               ListeBDDMemoire.PRE_DESTINATAIRE, _
               ListeBDDMemoire.PRE_DOMICILIATION_DESTINATAIRE, _
               ListeBDDMemoire.PRE_REPERE_DESTINATAIRE, _
               ListeBDDMemoire.PRE_SOCIETE_DESTINATAIRE
                Return transPREL

            ' Internal transfer keys get their own transVIRINT, separate from the transVIR
            ' returned for ordinary transfers.
            Case AccesModules.ListeModule.ModuleVIRINT.ValeurModule, _
                ListeBDDMemoire.SE_VIREUR_SOCIETE_BENEFICIAIRE, _
                ListeBDDMemoire.SE_VIREUR_DOMICILIATION_BENEFICIAIRE
                Return transVIRINT

            ' Two module values, Releve and Tresorerie, share the single transREL object along
            ' with the statement table.
            Case AccesModules.ListeModule.ModuleReleve.ValeurModule, AccesModules.ListeModule.ModuleTresorerie.ValeurModule, ListeBDDMemoire.SE_REL_RELEVE
                Return transREL

            ' The transmission module and every ETEW_SIGN signature table share transTRANS.
            Case AccesModules.ListeModule.ModuleTransmission.ValeurModule, ListeBDDMemoire.ETEW_SIGN_SERVICE _
            , ListeBDDMemoire.ETEW_SIGN_SUPER_SIGNATAIRE, _
            ListeBDDMemoire.ETEW_SIGN_PROFIL, _
            ListeBDDMemoire.ETEW_SIGN_P2P, _
            ListeBDDMemoire.ETEW_SIGN_PANIER, _
            ListeBDDMemoire.ETEW_SIGN_COLLEGE
                Return transTRANS

            Case AccesModules.ListeModule.ModuleSociete.ValeurModule, ListeBDDMemoire.SE_SOC, _
                    ListeBDDMemoire.SE_SOC_DOMICILIATION, ListeBDDMemoire.SE_SOC_NO_EMETTEUR
                Return transSOC

            Case ListeBDD.CONNEXION
                Return transCONNEXION

            Case ListeBDD.BPEURO
                Return transBPEURO

            Case ListeBDD.BPBQUEAG
                Return transBPBQUEAG
            Case ListeBDD.BPCPVille
                Return transBPCPVille

            ' The in-memory currency rates table uses the same transaction as the country and
            ' currency base.
            Case ListeBDD.PAYSDEVISE, ListeBDDMemoire.COURS_DEVISES
                Return transPAYSDEVISE

            Case ListeBDD.BPBQUEINT
                Return transBPBQUEINT
            Case ListeBDD.COFACERATING
                Return transCOFACERATING

            Case ListeBDD.RELEVELCR
                Return transRELEVELCR


            Case ListeBDD.SEMAPHORE
                Return transSEMAPHORE

            ' The related SMR table names appear in a later Case that returns this same transSMR.
            Case AccesModules.ListeModule.ModuleSEPAmailRUBIS.ValeurModule
                Return transSMR

            Case AccesModules.ListeModule.ModuleSEPACreditTransfert.ValeurModule, ListeBDDMemoire.SCT_DOMICILIATION_BENEFICIAIRE _
                , ListeBDDMemoire.SCT_BENEFICIAIRE, ListeBDDMemoire.SCT_BANQUE, ListeBDDMemoire.SCT_REPERE_BENEFICIAIRE, ListeBDDMemoire.SCT_SOCIETE_BENEFICIAIRE
                Return transSCT

            ' Only the SMR table names reach this list, because the module value at its head is
            ' matched by the earlier Case, with the same result.
            Case AccesModules.ListeModule.ModuleSEPAmailRUBIS.ValeurModule, ListeBDDMemoire.SMR_BANQUE, ListeBDDMemoire.SMR_DESTINATAIRE _
            , ListeBDDMemoire.SMR_DOMICILIATION_DESTINATAIRE, ListeBDDMemoire.SMR_REPERE_DESTINATAIRE, ListeBDDMemoire.SMR_SOCIETE_DESTINATAIRE _
            , ListeBDDMemoire.SMR_DEMANDE_REGLEMENT, ListeBDDMemoire.SMR_HISTO_DRE, ListeBDDMemoire.SMR_REMISE_DRE, ListeBDDMemoire.SMR_DEMANDE_REGLEMENT_MSGID_MSVID _
            , ListeBDDMemoire.SMR_PARAMS_DIVERS
                Return transSMR

            Case AccesModules.ListeModule.ModuleSEPADebitDirect.ValeurModule, ListeBDDMemoire.SDD_DOMICILIATION_DESTINATAIRE, ListeBDDMemoire.SDD_HISTO_MANDAT, ListeBDDMemoire.SDD_MANDAT _
            , ListeBDDMemoire.SDD_MANDAT_REF, ListeBDDMemoire.SDD_BANQUE, ListeBDDMemoire.SDD_DESTINATAIRE _
             , ListeBDDMemoire.SDD_SOCIETE_DESTINATAIRE, ListeBDDMemoire.SDD_DESTINATAIRE_LEFT_JOIN_DOMICILIATION_DESTINATAIRE

                Return transSDD

            Case AccesModules.ListeModule.ModuleSEPADebitDirectB2B.ValeurModule, ListeBDDMemoire.SDD_B2B_DOMICILIATION_DESTINATAIRE, _
                ListeBDDMemoire.SDD_B2B_MANDAT, ListeBDDMemoire.SDD_B2B_BANQUE, ListeBDDMemoire.SDD_B2B_DESTINATAIRE, _
                 ListeBDDMemoire.SDD_B2B_SOCIETE_DESTINATAIRE, ListeBDDMemoire.SDD_B2B_HISTO_MANDAT

                Return transSDD_B2B

            ' ListeBDD.SWIFT_BICPlusIBAN matches here first; the later Case adds the in-memory
            ' bank and bank-code-size tables on the same object.
            Case ListeBDD.SWIFT_BICPlusIBAN
                Return transSWIFT_BICPlusIBAN

            Case ListeBDD.BPBICSEPA
                Return transBPBICSEPA

            ' The log base and its flow-tracking join over file contents share transLOG.
            Case ListeBDD.LOG, ListeBDDMemoire.LOG_SUIVI_FLUX_JOIN_CONTENU_FICHIER
                Return transLOG

            Case ListeBDDMemoire.SWIFT_BICPlusIBAN_Banque, _
                   ListeBDDMemoire.SWIFT_BICPlusIBAN_TailleCodeBanque, ListeBDD.SWIFT_BICPlusIBAN
                Return transSWIFT_BICPlusIBAN

            Case ListeBDDMemoire.BPBICSEPA, ListeBDD.BPBICSEPA
                Return transBPBICSEPA

            Case ListeBDDMemoire.REFBIP, ListeBDD.REFBIP
                Return transREFBIP

            ' The ZALVINIA base and each of its in-memory tables, covering devices, validations,
            ' syncs and authentication, share transZALVINIA.
            Case ListeBDD.ZALVINIA, ListeBDDMemoire.ZALVINIA_SMARTPHONES, ListeBDDMemoire.ZALVINIA_VALID_PROFIL, ListeBDDMemoire.ZALVINIA_SYNC_FILE_ZALVINIA, _
               ListeBDDMemoire.ZALVINIA_LISTEUR_FILE_ZALVINIA, ListeBDDMemoire.ZALVINIA_VALID_SERVICE, _
               ListeBDDMemoire.ZALVINIA_VALID_VALIDEUR, ListeBDDMemoire.ZALVINIA_AUTH_SEV2, ListeBDDMemoire.ZALVINIA_SYNC_REL_ZALVINIA
                Return transZALVINIA

            Case ListeBDD.CUSTOM
                Return transCUSTOM

            Case ListeBDD.MANDATS
                Return transMANDATS

            Case ListeBDD.PJ_SMR
                Return transPJ_SMR

            ' An unrecognised key, such as a misspelt module name, gives Nothing rather than an
            ' exception, so callers must test the result before casting or using it.
            Case Else
                Return Nothing
        End Select

    End Function

End Module

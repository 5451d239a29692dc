' Looks up how many transactions are pending for a database, module or in-memory table, given its
' name, by mapping that name onto one of the module's shared counters. A single Select Case puts
' each module value in the same case as the in-memory tables listed with it, so a table and its
' module read the same counter. The function only reads the counters and never changes them. A
' name that matches no case gives -1.
Imports AccesDonnees
Imports AccessClassi
Imports System.Security.Cryptography
Imports AccesModules
Imports SoldeLia.BaseDeDonnees.clsListeTypeBDDInMemory
Partial Public Module BaseDeDonnees

    ''' <summary>
    ''' strBase may be a module value, a ListeBDD name or a ListeBDDMemoire name. The result is the
    ''' current value of the matching counter, so two calls can differ if that counter changes in
    ''' between.
    ''' </summary>
    Public Function RecupererNbTransactionAttente(ByVal strBase As String) As Integer

        ' Select Case tests the cases in order and stops at the first match. A name listed in more
        ' than one case is therefore answered by the earliest of them.
        Select Case strBase

            Case ListeModule.ModulePortefeuille.ValeurModule
                Return intNbTransPORT

            ' Both the transfer module and its beneficiary tables give intNbTransVIR. For example,
            ' passing VIR_BENEFICIAIRE returns the same count as passing the module value.
            Case ListeModule.ModuleVirement.ValeurModule, ListeBDDMemoire.SE_VIR_SOCIETE_BENEFICIAIRE, ListeBDDMemoire.SE_VIR_DOMICILIATION_BENEFICIAIRE, ListeBDDMemoire.VIR_BENEFICIAIRE, ListeBDDMemoire.VIR_REPERE_BENEFICIAIRE
                Return intNbTransVIR

            Case ListeModule.ModuleVIRINT.ValeurModule, ListeBDDMemoire.SE_VIREUR_SOCIETE_BENEFICIAIRE, ListeBDDMemoire.SE_VIREUR_DOMICILIATION_BENEFICIAIRE
                Return intNbTransVIRINT

            Case ListeModule.ModulePrelevement.ValeurModule, ListeBDDMemoire.PRE_DESTINATAIRE, ListeBDDMemoire.PRE_SOCIETE_DESTINATAIRE, ListeBDDMemoire.PRE_DOMICILIATION_DESTINATAIRE, ListeBDDMemoire.PRE_REPERE_DESTINATAIRE
                Return intNbTransPREL

            ' The statement (Releve) module and the treasury module share one counter,
            ' intNbTransREL, together with the SE_REL_RELEVE table.
            Case ListeModule.ModuleReleve.ValeurModule, ListeBDDMemoire.SE_REL_RELEVE, ListeModule.ModuleTresorerie.ValeurModule
                Return intNbTransREL

            ' Every ETEW_SIGN table listed here falls under the transmission counter, not under a
            ' counter of its own.
            Case ListeModule.ModuleTransmission.ValeurModule, ListeBDDMemoire.ETEW_SIGN_SERVICE, ListeBDDMemoire.ETEW_SIGN_P2P, ListeBDDMemoire.ETEW_SIGN_PANIER, ListeBDDMemoire.ETEW_SIGN_COLLEGE, ListeBDDMemoire.ETEW_SIGN_PROFIL, ListeBDDMemoire.ETEW_SIGN_SUPER_SIGNATAIRE
                Return intNbTransTRANS

            Case ListeModule.ModuleSociete.ValeurModule, ListeBDDMemoire.SE_SOC, ListeBDDMemoire.SE_SOC_NO_EMETTEUR, ListeBDDMemoire.SE_SOC_DOMICILIATION
                Return intNbTransSOC

            ' From here, several cases match a single ListeBDD name, each with a counter of its
            ' own.
            Case ListeBDD.CONNEXION
                Return intNbTransCONNEXION

            Case ListeBDD.BPEURO
                Return intNbTransBPEURO

            Case ListeBDD.BPBQUEAG
                Return intNbTransBPBQUEAG

            Case ListeBDD.BPCPVille
                Return intNbTransBPCPVille

            Case ListeBDD.PAYSDEVISE
                Return intNbTransPAYSDEVISE

            Case ListeBDD.BPBQUEINT
                Return intNbTransBPBQUEINT

            Case ListeBDD.COFACERATING
                Return intNbTransCOFACERATING

            Case ListeBDD.RELEVELCR
                Return intNbTransRELEVELCR

            Case ListeBDD.SEMAPHORE
                Return intNbTransSEMAPHORE

            ' The SEPA credit transfer module and its SCT tables, including SCT_BANQUE, all read
            ' intNbTransSCT.
            Case ListeModule.ModuleSEPACreditTransfert.ValeurModule, ListeBDDMemoire.SCT_DOMICILIATION_BENEFICIAIRE, ListeBDDMemoire.SCT_BENEFICIAIRE, ListeBDDMemoire.SCT_REPERE_BENEFICIAIRE, ListeBDDMemoire.SCT_SOCIETE_BENEFICIAIRE, ListeBDDMemoire.SCT_BANQUE
                Return intNbTransSCT

            Case ListeModule.ModuleSEPAmailRUBIS.ValeurModule, ListeBDDMemoire.SMR_BANQUE, ListeBDDMemoire.SMR_DESTINATAIRE, ListeBDDMemoire.SMR_DOMICILIATION_DESTINATAIRE, ListeBDDMemoire.SMR_REPERE_DESTINATAIRE, ListeBDDMemoire.SMR_SOCIETE_DESTINATAIRE, ListeBDDMemoire.SMR_DEMANDE_REGLEMENT, ListeBDDMemoire.SMR_REMISE_DRE, ListeBDDMemoire.SMR_HISTO_DRE, ListeBDDMemoire.SMR_DEMANDE_REGLEMENT_MSGID_MSVID, ListeBDDMemoire.SMR_PARAMS_DIVERS
                Return intNbTransSMR

            Case ListeModule.ModuleSEPADebitDirect.ValeurModule, ListeBDDMemoire.SDD_BANQUE, ListeBDDMemoire.SDD_DESTINATAIRE, ListeBDDMemoire.SDD_DOMICILIATION_DESTINATAIRE, ListeBDDMemoire.SDD_MANDAT, ListeBDDMemoire.SDD_SOCIETE_DESTINATAIRE, ListeBDDMemoire.SDD_HISTO_MANDAT
                Return intNbTransSDD

            Case ListeModule.ModuleSEPADebitDirectB2B.ValeurModule, ListeBDDMemoire.SDD_B2B_BANQUE, ListeBDDMemoire.SDD_B2B_DESTINATAIRE, ListeBDDMemoire.SDD_B2B_DOMICILIATION_DESTINATAIRE, ListeBDDMemoire.SDD_B2B_MANDAT, ListeBDDMemoire.SDD_B2B_SOCIETE_DESTINATAIRE, ListeBDDMemoire.SDD_B2B_HISTO_MANDAT
                Return intNbTransSDD_B2B

            Case ListeBDD.SWIFT_BICPlusIBAN
                Return intNbTransSWIFT_BICPlusIBAN

            Case ListeBDD.BPBICSEPA
                Return intNbTransBPBICSEPA

            ' The LOG_SUIVI_FLUX_JOIN_CONTENU_FICHIER view is counted with the LOG database.
            Case ListeBDD.LOG, ListeBDDMemoire.LOG_SUIVI_FLUX_JOIN_CONTENU_FICHIER
                Return intNbTransLOG

            ' ListeBDD.SWIFT_BICPlusIBAN already matches the earlier case, so only the two
            ' memory-table names reach this one. Both cases return intNbTransSWIFT_BICPlusIBAN, so
            ' the answer is the same either way.
            Case ListeBDDMemoire.SWIFT_BICPlusIBAN_Banque, ListeBDDMemoire.SWIFT_BICPlusIBAN_TailleCodeBanque, ListeBDD.SWIFT_BICPlusIBAN
                Return intNbTransSWIFT_BICPlusIBAN

            Case ListeBDDMemoire.BPBICSEPA, ListeBDD.BPBICSEPA
                Return intNbTransBPBICSEPA
            ' REFBIP returns the same counter whether it is named as a database or as an in-memory
            ' table.
            Case ListeBDDMemoire.REFBIP, ListeBDD.REFBIP
                Return intNbTransREFBIP
            ' Every ZALVINIA in-memory table listed here shares the counter of the ZALVINIA
            ' database.
            Case ListeBDD.ZALVINIA, ListeBDDMemoire.ZALVINIA_SMARTPHONES, ListeBDDMemoire.ZALVINIA_VALID_PROFIL, ListeBDDMemoire.ZALVINIA_LISTEUR_FILE_ZALVINIA, ListeBDDMemoire.ZALVINIA_SYNC_FILE_ZALVINIA, ListeBDDMemoire.ZALVINIA_VALID_SERVICE, ListeBDDMemoire.ZALVINIA_VALID_VALIDEUR, ListeBDDMemoire.ZALVINIA_AUTH_SEV2, ListeBDDMemoire.ZALVINIA_SYNC_REL_ZALVINIA

                Return intNbTransZALVINIA

            Case ListeBDD.CUSTOM

                Return intNbTransCUSTOM

            Case ListeBDD.MANDATS

                Return intNbTransMANDATS

            Case ListeBDD.PJ_SMR

                Return intNbTransPJ_SMR

        End Select
        ' This is reached only when no case matched. The -1 lets callers tell an unrecognised name
        ' apart from a real count.
        Return -1
    End Function

End Module

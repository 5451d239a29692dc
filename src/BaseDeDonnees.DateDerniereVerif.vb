' Maps a name to the date of the last connection check for the database behind it. Callers pass
' either a module value from ListeModule or a database or in-memory table name from ListeBDD or
' ListeBDDMemoire. Several names share one date variable, so a module and the tables it owns
' report the same check time. The function only reads those date variables: nothing here records
' or refreshes them, and it opens no connection.
Imports System
Imports System.Data.OleDb
Imports System.Convert


Partial Public Module BaseDeDonnees

#Region "Date de derniere verification de connexion aux bases de données par module"

   ''' <summary>
   ''' strModule is compared with each Case list in order, and the first list that contains it
   ''' decides which stored date is returned, so a name listed in two Case clauses only ever reaches
   ''' the earlier one.
   ''' </summary>
   Public Function RecupererDateDerniereVerifConnBases(ByVal strModule As String) As Date

      Select Case strModule

         Case ListeModule.ModulePortefeuille.ValeurModule
            Return dtConnPORT

         ' The transfer module and its beneficiary tables share one date, so asking about any of
         ' them returns dtConnVIR.
         Case ListeModule.ModuleVirement.ValeurModule, _
              ListeBDDMemoire.SE_VIR_SOCIETE_BENEFICIAIRE, _
              ListeBDDMemoire.SE_VIR_DOMICILIATION_BENEFICIAIRE, _
              ListeBDDMemoire.VIR_BENEFICIAIRE, _
              ListeBDDMemoire.VIR_REPERE_BENEFICIAIRE
            Return dtConnVIR

         Case ListeModule.ModuleVIRINT.ValeurModule, _
              ListeBDDMemoire.SE_VIREUR_SOCIETE_BENEFICIAIRE, _
              ListeBDDMemoire.SE_VIREUR_DOMICILIATION_BENEFICIAIRE
            Return dtConnVIRINT

         Case ListeModule.ModulePrelevement.ValeurModule, _
              ListeBDDMemoire.PRE_DESTINATAIRE, _
              ListeBDDMemoire.PRE_DOMICILIATION_DESTINATAIRE, _
              ListeBDDMemoire.PRE_REPERE_DESTINATAIRE, _
              ListeBDDMemoire.PRE_SOCIETE_DESTINATAIRE
            Return dtConnPREL

         ' Two modules share this date: both the statement module and the treasury module return
         ' dtConnREL, as does the SE_REL_RELEVE table.
         Case ListeModule.ModuleReleve.ValeurModule, _
              ListeModule.ModuleTresorerie.ValeurModule, _
              ListeBDDMemoire.SE_REL_RELEVE
            Return dtConnREL

         Case ListeModule.ModuleTransmission.ValeurModule, _
              ListeBDDMemoire.ETEW_SIGN_SERVICE, _
              ListeBDDMemoire.ETEW_SIGN_SUPER_SIGNATAIRE, _
              ListeBDDMemoire.ETEW_SIGN_PROFIL, _
              ListeBDDMemoire.ETEW_SIGN_P2P, _
              ListeBDDMemoire.ETEW_SIGN_PANIER, _
              ListeBDDMemoire.ETEW_SIGN_COLLEGE
            Return dtConnTRANS

         Case ListeModule.ModuleSociete.ValeurModule, _
              ListeBDDMemoire.SE_SOC, _
              ListeBDDMemoire.SE_SOC_DOMICILIATION, _
              ListeBDDMemoire.SE_SOC_NO_EMETTEUR
            Return dtConnSOC

         ' From here on, most ListeBDD entries map one database to its own date, while BPBQUEAG
         ' and PAYSDEVISE also cover their in-memory tables.
         Case ListeBDD.CONNEXION
            Return dtConnCONNEXION

         Case ListeBDD.BPEURO
            Return dtConnBPEURO

         Case ListeBDD.BPBQUEAG, _
              ListeBDDMemoire.BANQUE_BANQUE, _
              ListeBDDMemoire.BANQUE_AGENCE
            Return dtConnBPBQUEAG

         Case ListeBDD.BPCPVille
            Return dtConnBPCPVille

         Case ListeBDD.PAYSDEVISE, _
              ListeBDDMemoire.COURS_DEVISES
            Return dtConnPAYSDEVISE

         Case ListeBDD.BPBQUEINT
            Return dtConnBPBQUEINT

         Case ListeBDD.COFACERATING
            Return dtConnCOFACERATING

         Case ListeBDD.RELEVELCR
            Return dtConnRELEVELCR

         Case ListeBDD.SEMAPHORE
            Return dtConnSEMAPHORE

         ' The SEPA credit transfer module, its beneficiary and bank tables, and
         ' SCT_DOMICILIATION_BENEFICIAIRE all resolve to dtConnSCT.
         Case ListeModule.ModuleSEPACreditTransfert.ValeurModule, _
              ListeBDDMemoire.SCT_DOMICILIATION_BENEFICIAIRE, _
              ListeBDDMemoire.SCT_BENEFICIAIRE, _
              ListeBDDMemoire.SCT_BANQUE, _
              ListeBDDMemoire.SCT_REPERE_BENEFICIAIRE, _
              ListeBDDMemoire.SCT_SOCIETE_BENEFICIAIRE
          Return dtConnSCT

         ' SCT_DOMICILIATION_BENEFICIAIRE is also in the SEPA credit transfer case above, and
         ' Select Case stops at the first match, so that name returns dtConnSCT rather than
         ' dtConnSMR.
         Case ListeModule.ModuleSEPAmailRUBIS.ValeurModule, _
              ListeBDDMemoire.SCT_DOMICILIATION_BENEFICIAIRE, _
              ListeBDDMemoire.SMR_BANQUE, _
              ListeBDDMemoire.SMR_DESTINATAIRE, _
              ListeBDDMemoire.SMR_DOMICILIATION_DESTINATAIRE, _
              ListeBDDMemoire.SMR_REPERE_DESTINATAIRE, _
              ListeBDDMemoire.SMR_SOCIETE_DESTINATAIRE, _
              ListeBDDMemoire.SMR_DEMANDE_REGLEMENT, _
              ListeBDDMemoire.SMR_HISTO_DRE, _
              ListeBDDMemoire.SMR_REMISE_DRE, _
              ListeBDDMemoire.SMR_PARAMS_DIVERS, _
              ListeBDDMemoire.SMR_DEMANDE_REGLEMENT_MSGID_MSVID
            Return dtConnSMR

         Case ListeModule.ModuleSEPADebitDirect.ValeurModule, _
              ListeBDDMemoire.SDD_DOMICILIATION_DESTINATAIRE, _
              ListeBDDMemoire.SDD_HISTO_MANDAT, _
              ListeBDDMemoire.SDD_DESTINATAIRE, _
              ListeBDDMemoire.SDD_BANQUE, _
              ListeBDDMemoire.SDD_MANDAT, _
              ListeBDDMemoire.SDD_SOCIETE_DESTINATAIRE
            Return dtConnSDD

         Case ListeModule.ModuleSEPADebitDirectB2B.ValeurModule, _
              ListeBDDMemoire.SDD_B2B_DOMICILIATION_DESTINATAIRE, _
              ListeBDDMemoire.SDD_B2B_DESTINATAIRE, _
              ListeBDDMemoire.SDD_B2B_BANQUE, _
              ListeBDDMemoire.SDD_B2B_MANDAT, _
              ListeBDDMemoire.SDD_B2B_SOCIETE_DESTINATAIRE, _
              ListeBDDMemoire.SDD_B2B_HISTO_MANDAT
            Return dtConnSDD_B2B

         ' ListeBDD.SWIFT_BICPlusIBAN matches here first, so its repeat in the next case is never
         ' reached; both branches return the same date.
         Case ListeBDD.SWIFT_BICPlusIBAN
            Return dtConnSWIFT_BICPlusIBAN

         Case ListeBDD.LOG, _
               ListeBDDMemoire.LOG_SUIVI_FLUX_JOIN_CONTENU_FICHIER
            Return dtConnLOG

         ' The two SWIFT BIC Plus IBAN in-memory tables share the date of their source database.
         Case ListeBDDMemoire.SWIFT_BICPlusIBAN_Banque, _
              ListeBDDMemoire.SWIFT_BICPlusIBAN_TailleCodeBanque, _
              ListeBDD.SWIFT_BICPlusIBAN
            Return dtConnSWIFT_BICPlusIBAN

         Case ListeBDDMemoire.BPBICSEPA, _
              ListeBDD.BPBICSEPA
           Return dtConnBPBICSEPA

         Case ListeBDDMemoire.REFBIP, _
              ListeBDD.REFBIP
            Return dtConnREFBIP

         ' The ZALVINIA database and all eight of its in-memory tables share one date.
         Case ListeBDD.ZALVINIA, _
              ListeBDDMemoire.ZALVINIA_SMARTPHONES, _
              ListeBDDMemoire.ZALVINIA_VALID_PROFIL, _
              ListeBDDMemoire.ZALVINIA_SYNC_FILE_ZALVINIA, _
              ListeBDDMemoire.ZALVINIA_LISTEUR_FILE_ZALVINIA, _
              ListeBDDMemoire.ZALVINIA_VALID_SERVICE, _
              ListeBDDMemoire.ZALVINIA_VALID_VALIDEUR, _
              ListeBDDMemoire.ZALVINIA_AUTH_SEV2, _
              ListeBDDMemoire.ZALVINIA_SYNC_REL_ZALVINIA
            Return dtConnZALVINIA

          Case ListeBDD.CUSTOM
            Return dtConnCUSTOM

         Case ListeBDD.MANDATS
            Return dtConnMANDATS

         ' Any name not listed above gets Date.MinValue, the earliest value a Date can hold. This
         ' keeps an unknown name apart from any real check time while still returning a Date
         ' instead of throwing.
         Case Else
            Return Date.MinValue

      End Select

   End Function

#End Region

End Module

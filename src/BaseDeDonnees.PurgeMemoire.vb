' Releases the in-memory table caches held in module-level fields of BaseDeDonnees, leaving each
' one empty, as if it had never been loaded. The single argument chooses what is cleared. Nothing
' clears every cache. A database key, either a ListeBDD constant or the string returned by a
' ListeModule module's BDD(), clears every cache tied to that database. A ListeBDDMemoire key
' clears one cache, or two where two caches share a key. Each block tests the selector, skips a
' field that is already Nothing, calls Dispose and then clears the field, and blocks do not depend
' on one another.
Option Strict Off
Option Explicit On

Imports System.Data.SqlClient
Imports AccesModules
Imports AccesModules.GestionDesErreurs

Partial Public Module BaseDeDonnees

#Region "Purge en mémoire des bases de données"

    ''' <summary>Permet de purger en mémoire les tables de la base pour les enmgasiner à nouveau</summary>
    ''' <param name="strBase">base souhaitée à purger (optionnel, par défaut prend toutes les bases)</param>
    Public Sub PurgeBddMemoire(Optional ByVal strBase As String = Nothing)

        'A-1000-Banque
        If strBase Is Nothing OrElse strBase = ListeBDD.SWIFT_BICPlusIBAN OrElse strBase = ListeBDDMemoire.SWIFT_BICPlusIBAN_Banque Then
            ' The Is Nothing guard skips a cache that was never loaded or was already purged,
            ' instead of calling Dispose on Nothing and raising a NullReferenceException. A second
            ' call with the same argument therefore finds every selected field at Nothing and does
            ' nothing to it. An empty string is not Nothing, so passing one does not take the
            ' purge-all path; it only clears what its string comparisons select.
            If Not DataView_1000_BANQUE Is Nothing Then
                ' Dispose is called while the field still holds the reference, because clearing
                ' the field first would drop the only reference this Sub has and leave the object
                ' undisposed. No Try block surrounds the call, so if Dispose throws, this field
                ' keeps its value and every later block of the Sub is skipped, which leaves the
                ' remaining caches loaded.
                DataView_1000_BANQUE.Dispose()
                ' Setting the field to Nothing after Dispose means that a later Is Nothing test on
                ' this field sees an empty cache rather than a disposed object, which is the same
                ' state this Sub's own guards treat as nothing to purge.
                DataView_1000_BANQUE = Nothing
            End If
        End If

        'A-1000-Liste_bic_sepa
        If strBase Is Nothing OrElse strBase = ListeBDD.SWIFT_BICPlusIBAN Then
            ' This cache has no ListeBDDMemoire key of its own and is cleared only when strBase is
            ' Nothing or equals ListeBDD.SWIFT_BICPlusIBAN. Passing
            ' ListeBDDMemoire.SWIFT_BICPlusIBAN_Banque or
            ' ListeBDDMemoire.SWIFT_BICPlusIBAN_TailleCodeBanque leaves it loaded.
            If Not DataView_1000_LISTE_BIC_SEPA Is Nothing Then
                DataView_1000_LISTE_BIC_SEPA.Dispose()
                DataView_1000_LISTE_BIC_SEPA = Nothing
            End If
        End If

        'A-1000-Taille_code_banque
        If strBase Is Nothing OrElse strBase = ListeBDD.SWIFT_BICPlusIBAN OrElse strBase = ListeBDDMemoire.SWIFT_BICPlusIBAN_TailleCodeBanque Then
            ' Worked case for the SWIFT_BICPlusIBAN group: with strBase =
            ' ListeBDD.SWIFT_BICPlusIBAN, all three caches of the group are cleared. With strBase
            ' = ListeBDDMemoire.SWIFT_BICPlusIBAN_TailleCodeBanque, only this one is cleared in
            ' the group, together with the currency-rate cache at the end of the Sub, which
            ' ignores the argument.
            If Not DataView_1000_TAILLE_CODE_BANQUE Is Nothing Then
                DataView_1000_TAILLE_CODE_BANQUE.Dispose()
                DataView_1000_TAILLE_CODE_BANQUE = Nothing
            End If
        End If

        'A-1100-Liste_BIC_SEPA
        If strBase Is Nothing OrElse strBase = ListeBDD.BPBICSEPA OrElse strBase = ListeBDDMemoire.BPBICSEPA Then
            ' The 1100 and 1400 caches test exactly the same pair of keys, ListeBDD.BPBICSEPA and
            ' ListeBDDMemoire.BPBICSEPA. Either key therefore clears both this view and
            ' DataView_1400_REFBIP below, and neither can be purged on its own.
            If Not DataView_1100_LISTE_BIC_SEPA Is Nothing Then
                DataView_1100_LISTE_BIC_SEPA.Dispose()
                DataView_1100_LISTE_BIC_SEPA = Nothing
            End If
        End If

        'A-1400-Refbip
        If strBase Is Nothing OrElse strBase = ListeBDD.BPBICSEPA OrElse strBase = ListeBDDMemoire.BPBICSEPA Then
            ' The condition repeats the one above word for word, so this cache is always cleared
            ' or kept together with DataView_1100_LISTE_BIC_SEPA. Changing one of the two
            ' conditions without the other would split that pairing.
            If Not DataView_1400_REFBIP Is Nothing Then
                DataView_1400_REFBIP.Dispose()
                DataView_1400_REFBIP = Nothing
            End If
        End If

        'A-300-AGENCE
        If strBase Is Nothing OrElse strBase = ListeBDD.BPBQUEAG OrElse strBase = ListeBDDMemoire.BANQUE_AGENCE Then
            ' The two 300 caches share the database key ListeBDD.BPBQUEAG, but each has its own
            ' memory key. ListeBDDMemoire.BANQUE_AGENCE clears only the agency view here, and
            ' ListeBDDMemoire.BANQUE_BANQUE clears only the bank view below.
            If Not DataView_300_AGENCE Is Nothing Then
                DataView_300_AGENCE.Dispose()
                DataView_300_AGENCE = Nothing
            End If
        End If

        'A-300-BANQUE
        If strBase Is Nothing OrElse strBase = ListeBDD.BPBQUEAG OrElse strBase = ListeBDDMemoire.BANQUE_BANQUE Then
            If Not DataView_300_BANQUE Is Nothing Then
                DataView_300_BANQUE.Dispose()
                DataView_300_BANQUE = Nothing
            End If
        End If

        'A-SE-SOC
        If strBase Is Nothing OrElse strBase = ListeModule.ModuleSociete.BDD() OrElse strBase = ListeBDDMemoire.SE_SOC Then
            ' From here on, most groups are selected by the string returned from a ListeModule
            ' module's BDD() call rather than by a ListeBDD constant. Because OrElse
            ' short-circuits, BDD() is not called at all when strBase is Nothing. The
            ' ListeBDDMemoire key is not compared once the BDD() result has matched.
            If Not DataView_SOC Is Nothing Then
                DataView_SOC.Dispose()
                DataView_SOC = Nothing
            End If
        End If

        'A-SE-SOC_DOMICILIATION
        If strBase Is Nothing OrElse strBase = ListeModule.ModuleSociete.BDD() OrElse strBase = ListeBDDMemoire.SE_SOC_DOMICILIATION Then
            If Not DataView_SOC_DOMICILIATION Is Nothing Then
                DataView_SOC_DOMICILIATION.Dispose()
                DataView_SOC_DOMICILIATION = Nothing
            End If
        End If

        'A-SE-SOC_NO_EMETTEUR
        If strBase Is Nothing OrElse strBase = ListeModule.ModuleSociete.BDD() OrElse strBase = ListeBDDMemoire.SE_SOC_NO_EMETTEUR Then
            If Not DataView_SOC_NO_EMETTEUR Is Nothing Then
                DataView_SOC_NO_EMETTEUR.Dispose()
                DataView_SOC_NO_EMETTEUR = Nothing
            End If
        End If

        'A-SE-VIR_DOMICILIATION_BENEFICIAIRE
        If strBase Is Nothing OrElse strBase = ListeModule.ModuleVirement.BDD() OrElse strBase = ListeBDDMemoire.SE_VIR_DOMICILIATION_BENEFICIAIRE Then
            ' Four caches answer to ListeModule.ModuleVirement.BDD(). Their single keys are not
            ' named alike: two carry the SE_ prefix (SE_VIR_DOMICILIATION_BENEFICIAIRE and
            ' SE_VIR_SOCIETE_BENEFICIAIRE) and two do not (VIR_BENEFICIAIRE and
            ' VIR_REPERE_BENEFICIAIRE). A caller purging one of them must pass the exact
            ' ListeBDDMemoire member tested in that block.
            If Not DataView_VIR_DOMICILIATION_BENEFICIAIRE Is Nothing Then
                DataView_VIR_DOMICILIATION_BENEFICIAIRE.Dispose()
                DataView_VIR_DOMICILIATION_BENEFICIAIRE = Nothing
            End If
        End If

        'A-SE-VIR_SOCIETE_BENEFICAIRE
        If strBase Is Nothing OrElse strBase = ListeModule.ModuleVirement.BDD() OrElse strBase = ListeBDDMemoire.SE_VIR_SOCIETE_BENEFICIAIRE Then
            If Not DataView_VIR_SOCIETE_BENEFICAIRE Is Nothing Then
                DataView_VIR_SOCIETE_BENEFICAIRE.Dispose()
                DataView_VIR_SOCIETE_BENEFICAIRE = Nothing
            End If
        End If

        'A-SE-VIR_BENEFICIAIRE
        If strBase Is Nothing OrElse strBase = ListeModule.ModuleVirement.BDD() OrElse strBase = ListeBDDMemoire.VIR_BENEFICIAIRE Then
            If Not DataView_VIR_BENEFICIAIRE Is Nothing Then
                DataView_VIR_BENEFICIAIRE.Dispose()
                DataView_VIR_BENEFICIAIRE = Nothing
            End If
        End If

        'A-SE-VIR_REPERE_BENEFICIAIRE
        If strBase Is Nothing OrElse strBase = ListeModule.ModuleVirement.BDD() OrElse strBase = ListeBDDMemoire.VIR_REPERE_BENEFICIAIRE Then
            If Not DataView_VIR_REPERE_BENEFICIAIRE Is Nothing Then
                DataView_VIR_REPERE_BENEFICIAIRE.Dispose()
                DataView_VIR_REPERE_BENEFICIAIRE = Nothing
            End If
        End If

        'A-SE-VIREUR_SOCIETE_BENEFICAIRE
        If strBase Is Nothing OrElse strBase = ListeModule.ModuleVIREUR.BDD() OrElse strBase = ListeBDDMemoire.SE_VIREUR_SOCIETE_BENEFICIAIRE Then
            ' These two caches are selected by ListeModule.ModuleVIREUR.BDD(), not by
            ' ModuleVirement.BDD() as the four above are. A database key for one module clears the
            ' other module's caches only if both BDD() calls return the same string.
            If Not DataView_VIREUR_SOCIETE_BENEFICAIRE Is Nothing Then
                DataView_VIREUR_SOCIETE_BENEFICAIRE.Dispose()
                DataView_VIREUR_SOCIETE_BENEFICAIRE = Nothing
            End If
        End If

        'A-SE-VIREUR_DOMICILIATION_BENEFICIAIRE
        If strBase Is Nothing OrElse strBase = ListeModule.ModuleVIREUR.BDD() OrElse strBase = ListeBDDMemoire.SE_VIREUR_DOMICILIATION_BENEFICIAIRE Then
            If Not DataView_VIREUR_DOMICILIATION_BENEFICIAIRE Is Nothing Then
                DataView_VIREUR_DOMICILIATION_BENEFICIAIRE.Dispose()
                DataView_VIREUR_DOMICILIATION_BENEFICIAIRE = Nothing
            End If
        End If

        ' ETEW SIGN

        ' DataView_ETEW_SIGN_SERVICE
        If strBase Is Nothing OrElse strBase = ListeModule.ModuleTransmission.BDD() OrElse strBase = ListeBDDMemoire.ETEW_SIGN_SERVICE Then
            ' Six caches are grouped under ListeModule.ModuleTransmission.BDD(). Each also has its
            ' own ETEW_SIGN_ key in ListeBDDMemoire, so a single one can be cleared without
            ' dropping the other five.
            If Not DataView_ETEW_SIGN_SERVICE Is Nothing Then
                DataView_ETEW_SIGN_SERVICE.Dispose()
                DataView_ETEW_SIGN_SERVICE = Nothing
            End If
        End If
        ' DataView_ETEW_SIGN_SUPER_SIGNATAIRE
        If strBase Is Nothing OrElse strBase = ListeModule.ModuleTransmission.BDD() OrElse strBase = ListeBDDMemoire.ETEW_SIGN_SUPER_SIGNATAIRE Then
            If Not DataView_ETEW_SIGN_SUPER_SIGNATAIRE Is Nothing Then
                DataView_ETEW_SIGN_SUPER_SIGNATAIRE.Dispose()
                DataView_ETEW_SIGN_SUPER_SIGNATAIRE = Nothing
            End If
        End If

        ' DataView_ETEW_SIGN_PROFIL
        If strBase Is Nothing OrElse strBase = ListeModule.ModuleTransmission.BDD() OrElse strBase = ListeBDDMemoire.ETEW_SIGN_PROFIL Then
            If Not DataView_ETEW_SIGN_PROFIL Is Nothing Then
                DataView_ETEW_SIGN_PROFIL.Dispose()
                DataView_ETEW_SIGN_PROFIL = Nothing
            End If
        End If

        ' DataView_ETEW_SIGN_P2P
        If strBase Is Nothing OrElse strBase = ListeModule.ModuleTransmission.BDD() OrElse strBase = ListeBDDMemoire.ETEW_SIGN_P2P Then
            If Not DataView_ETEW_SIGN_P2P Is Nothing Then
                DataView_ETEW_SIGN_P2P.Dispose()
                DataView_ETEW_SIGN_P2P = Nothing
            End If
        End If

        ' DataView_ETEW_SIGN_PANIER
        If strBase Is Nothing OrElse strBase = ListeModule.ModuleTransmission.BDD() OrElse strBase = ListeBDDMemoire.ETEW_SIGN_PANIER Then
            If Not DataView_ETEW_SIGN_PANIER Is Nothing Then
                DataView_ETEW_SIGN_PANIER.Dispose()
                DataView_ETEW_SIGN_PANIER = Nothing
            End If
        End If

        ' DataView_ETEW_SIGN_COLLEGE
        If strBase Is Nothing OrElse strBase = ListeModule.ModuleTransmission.BDD() OrElse strBase = ListeBDDMemoire.ETEW_SIGN_COLLEGE Then
            If Not DataView_ETEW_SIGN_COLLEGE Is Nothing Then
                DataView_ETEW_SIGN_COLLEGE.Dispose()
                DataView_ETEW_SIGN_COLLEGE = Nothing
            End If
        End If

        ' ZALVINIA
        ' DataView_ZALVINIA_SMARTPHONES
        If strBase Is Nothing OrElse strBase = ListeBDD.ZALVINIA OrElse strBase = ListeBDDMemoire.ZALVINIA_SMARTPHONES Then
            ' The ZALVINIA tables are matched on the constant ListeBDD.ZALVINIA, not on a module call. Each
            ' of the eight also has its own key for a single purge.
            If Not DataView_ZALVINIA_SMARTPHONES Is Nothing Then
                DataView_ZALVINIA_SMARTPHONES.Dispose()
                DataView_ZALVINIA_SMARTPHONES = Nothing
            End If
        End If
        ' DataView_ZALVINIA_VALID_PROFIL
        If strBase Is Nothing OrElse strBase = ListeBDD.ZALVINIA OrElse strBase = ListeBDDMemoire.ZALVINIA_VALID_PROFIL Then
            If Not DataView_ZALVINIA_VALID_PROFIL Is Nothing Then
                DataView_ZALVINIA_VALID_PROFIL.Dispose()
                DataView_ZALVINIA_VALID_PROFIL = Nothing
            End If
        End If

        ' DataView_ZALVINIA_SYNC_FILE_ZALVINIA
        If strBase Is Nothing OrElse strBase = ListeBDD.ZALVINIA OrElse strBase = ListeBDDMemoire.ZALVINIA_SYNC_FILE_ZALVINIA Then
            If Not DataView_ZALVINIA_SYNC_FILE_ZALVINIA Is Nothing Then
                DataView_ZALVINIA_SYNC_FILE_ZALVINIA.Dispose()
                DataView_ZALVINIA_SYNC_FILE_ZALVINIA = Nothing
            End If
        End If

        ' DataView_ZALVINIA_SYNC_REL_ZALVINIA
        If strBase Is Nothing OrElse strBase = ListeBDD.ZALVINIA OrElse strBase = ListeBDDMemoire.ZALVINIA_SYNC_REL_ZALVINIA Then
            If Not DataView_ZALVINIA_SYNC_REL_ZALVINIA Is Nothing Then
                DataView_ZALVINIA_SYNC_REL_ZALVINIA.Dispose()
                DataView_ZALVINIA_SYNC_REL_ZALVINIA = Nothing
            End If
        End If

        ' DataView_ZALVINIA_LISTEUR_FILE_ZALVINIA
        If strBase Is Nothing OrElse strBase = ListeBDD.ZALVINIA OrElse strBase = ListeBDDMemoire.ZALVINIA_LISTEUR_FILE_ZALVINIA Then
            If Not DataView_ZALVINIA_LISTEUR_FILE_ZALVINIA Is Nothing Then
                DataView_ZALVINIA_LISTEUR_FILE_ZALVINIA.Dispose()
                DataView_ZALVINIA_LISTEUR_FILE_ZALVINIA = Nothing
            End If
        End If

        ' DataView_ZALVINIA_VALID_SERVICE
        If strBase Is Nothing OrElse strBase = ListeBDD.ZALVINIA OrElse strBase = ListeBDDMemoire.ZALVINIA_VALID_SERVICE Then
            If Not DataView_ZALVINIA_VALID_SERVICE Is Nothing Then
                DataView_ZALVINIA_VALID_SERVICE.Dispose()
                DataView_ZALVINIA_VALID_SERVICE = Nothing
            End If
        End If

        ' DataView_ZALVINIA_VALID_VALIDEUR
        If strBase Is Nothing OrElse strBase = ListeBDD.ZALVINIA OrElse strBase = ListeBDDMemoire.ZALVINIA_VALID_VALIDEUR Then
            If Not DataView_ZALVINIA_VALID_VALIDEUR Is Nothing Then
                DataView_ZALVINIA_VALID_VALIDEUR.Dispose()
                DataView_ZALVINIA_VALID_VALIDEUR = Nothing
            End If
        End If

        ' DataView_ZALVINIA_AUTH_SEV2
        If strBase Is Nothing OrElse strBase = ListeBDD.ZALVINIA OrElse strBase = ListeBDDMemoire.ZALVINIA_AUTH_SEV2 Then
            If Not DataView_ZALVINIA_AUTH_SEV2 Is Nothing Then
                DataView_ZALVINIA_AUTH_SEV2.Dispose()
                DataView_ZALVINIA_AUTH_SEV2 = Nothing
            End If
        End If

        'A-SE-REL_RELEVE
        If strBase Is Nothing OrElse strBase = ListeModule.ModuleReleve.BDD() OrElse strBase = ListeBDDMemoire.SE_REL_RELEVE Then
            ' Within this Sub, only this block tests ListeModule.ModuleReleve.BDD() and
            ' ListeBDDMemoire.SE_REL_RELEVE. Either key therefore clears just this cache, besides
            ' the currency-rate cache that every call clears.
            If Not DataView_SE_REL_RELEVE Is Nothing Then
                DataView_SE_REL_RELEVE.Dispose()
                DataView_SE_REL_RELEVE = Nothing
            End If
        End If

        'A-SE-PRE_DESTINATAIRE
        If strBase Is Nothing OrElse strBase = ListeModule.ModulePrelevement.BDD() OrElse strBase = ListeBDDMemoire.PRE_DESTINATAIRE Then
            ' Worked case for the four caches under ListeModule.ModulePrelevement.BDD(): with
            ' strBase = ListeBDDMemoire.PRE_REPERE_DESTINATAIRE, the Is Nothing test and the BDD()
            ' test fail in all four blocks. Only the third test of the PRE_REPERE_DESTINATAIRE
            ' block matches, so that single cache is cleared and the other three stay loaded.
            If Not DataView_PRE_DESTINATAIRE Is Nothing Then
                DataView_PRE_DESTINATAIRE.Dispose()
                DataView_PRE_DESTINATAIRE = Nothing
            End If
        End If

        'A-SE-PRE_DOMICILIATION_DESTINATAIRE
        If strBase Is Nothing OrElse strBase = ListeModule.ModulePrelevement.BDD() OrElse strBase = ListeBDDMemoire.PRE_DOMICILIATION_DESTINATAIRE Then
            If Not DataView_PRE_DOMICILIATION_DESTINATAIRE Is Nothing Then
                DataView_PRE_DOMICILIATION_DESTINATAIRE.Dispose()
                DataView_PRE_DOMICILIATION_DESTINATAIRE = Nothing
            End If
        End If

        'A-SE-PRE_REPERE_DESTINATAIRE
        If strBase Is Nothing OrElse strBase = ListeModule.ModulePrelevement.BDD() OrElse strBase = ListeBDDMemoire.PRE_REPERE_DESTINATAIRE Then
            If Not DataView_PRE_REPERE_DESTINATAIRE Is Nothing Then
                DataView_PRE_REPERE_DESTINATAIRE.Dispose()
                DataView_PRE_REPERE_DESTINATAIRE = Nothing
            End If
        End If

        'A-SE-PRE_SOCIETE_DESTINATAIRE
        If strBase Is Nothing OrElse strBase = ListeModule.ModulePrelevement.BDD() OrElse strBase = ListeBDDMemoire.PRE_SOCIETE_DESTINATAIRE Then
            If Not DataView_PRE_SOCIETE_DESTINATAIRE Is Nothing Then
                DataView_PRE_SOCIETE_DESTINATAIRE.Dispose()
                DataView_PRE_SOCIETE_DESTINATAIRE = Nothing
            End If
        End If

        'A-SE-SDD_DOMICILIATION_DESTINATAIRE
        If strBase Is Nothing OrElse strBase = ListeModule.ModuleSEPADebitDirect.BDD() OrElse strBase = ListeBDDMemoire.SDD_DOMICILIATION_DESTINATAIRE Then
            ' The SEPA direct debit caches sit in two separate runs in this Sub: these two blocks,
            ' and six more after the SEPAmail blocks. Passing
            ' ListeModule.ModuleSEPADebitDirect.BDD() still clears all eight, because each block
            ' tests the selector on its own and its position does not matter.
            If Not DataView_SDD_DOMICILIATION_DESTINATAIRE Is Nothing Then
                DataView_SDD_DOMICILIATION_DESTINATAIRE.Dispose()
                DataView_SDD_DOMICILIATION_DESTINATAIRE = Nothing
            End If
        End If

        'A-SE-SDD_HISTO_MANDAT
        If strBase Is Nothing OrElse strBase = ListeModule.ModuleSEPADebitDirect.BDD() OrElse strBase = ListeBDDMemoire.SDD_HISTO_MANDAT Then
            If Not DataView_SDD_HISTO_MANDAT Is Nothing Then
                DataView_SDD_HISTO_MANDAT.Dispose()
                DataView_SDD_HISTO_MANDAT = Nothing
            End If
        End If

        'A-SE-SCT_DOMICILIATION_BENEFICIAIRE
        If strBase Is Nothing OrElse strBase = ListeModule.ModuleSEPACreditTransfert.BDD() OrElse strBase = ListeBDDMemoire.SCT_DOMICILIATION_BENEFICIAIRE Then
            ' Five caches answer to ListeModule.ModuleSEPACreditTransfert.BDD(): domiciliation,
            ' bénéficiaire, société, banque and repère. Each can also be cleared alone by the SCT_
            ' key tested in its block.
            If Not DataView_SCT_DOMICILIATION_BENEFICIAIRE Is Nothing Then
                DataView_SCT_DOMICILIATION_BENEFICIAIRE.Dispose()
                DataView_SCT_DOMICILIATION_BENEFICIAIRE = Nothing
            End If
        End If

        'A-SE-SCT_BENEFICIAIRE
        If strBase Is Nothing OrElse strBase = ListeModule.ModuleSEPACreditTransfert.BDD() OrElse strBase = ListeBDDMemoire.SCT_BENEFICIAIRE Then
            If Not DataView_SCT_BENEFICIAIRE Is Nothing Then
                DataView_SCT_BENEFICIAIRE.Dispose()
                DataView_SCT_BENEFICIAIRE = Nothing
            End If
        End If

        'A-SE-SCT_SOCIETE_BENEFICIAIRE
        If strBase Is Nothing OrElse strBase = ListeModule.ModuleSEPACreditTransfert.BDD() OrElse strBase = ListeBDDMemoire.SCT_SOCIETE_BENEFICIAIRE Then
            If Not DataView_SCT_SOCIETE_BENEFICIAIRE Is Nothing Then
                DataView_SCT_SOCIETE_BENEFICIAIRE.Dispose()
                DataView_SCT_SOCIETE_BENEFICIAIRE = Nothing
            End If
        End If

        'A-SE-SCT_BANQUE
        If strBase Is Nothing OrElse strBase = ListeModule.ModuleSEPACreditTransfert.BDD() OrElse strBase = ListeBDDMemoire.SCT_BANQUE Then
            If Not DataView_SCT_BANQUE Is Nothing Then
                DataView_SCT_BANQUE.Dispose()
                DataView_SCT_BANQUE = Nothing
            End If
        End If

        'A-SE-SCT_REPERE_BENEFICIAIRE
        If strBase Is Nothing OrElse strBase = ListeModule.ModuleSEPACreditTransfert.BDD() OrElse strBase = ListeBDDMemoire.SCT_REPERE_BENEFICIAIRE Then
            If Not DataView_SCT_REPERE_BENEFICIAIRE Is Nothing Then
                DataView_SCT_REPERE_BENEFICIAIRE.Dispose()
                DataView_SCT_REPERE_BENEFICIAIRE = Nothing
            End If
        End If

        'A-SE-SMR_DOMICILIATION_DESTINATAIRE
        If strBase Is Nothing OrElse strBase = ListeModule.ModuleSEPAmailRUBIS.BDD() OrElse strBase = ListeBDDMemoire.SMR_DOMICILIATION_DESTINATAIRE Then
            ' Ten blocks test ListeModule.ModuleSEPAmailRUBIS.BDD(), and the LOG block sits
            ' between them. The split has no effect on which caches a key selects, since no
            ' block's test depends on another block having run.
            If Not DataView_SMR_DOMICILIATION_DESTINATAIRE Is Nothing Then
                DataView_SMR_DOMICILIATION_DESTINATAIRE.Dispose()
                DataView_SMR_DOMICILIATION_DESTINATAIRE = Nothing
            End If
        End If

        'A-SE-SMR_DESTINATAIRE
        If strBase Is Nothing OrElse strBase = ListeModule.ModuleSEPAmailRUBIS.BDD() OrElse strBase = ListeBDDMemoire.SMR_DESTINATAIRE Then
            If Not DataView_SMR_DESTINATAIRE Is Nothing Then
                DataView_SMR_DESTINATAIRE.Dispose()
                DataView_SMR_DESTINATAIRE = Nothing
            End If
        End If

        'A-LOG-LOG_SUIVI_FLUX_JOIN_CONTENU_FICHIER
        If strBase Is Nothing OrElse strBase = ListeBDD.LOG OrElse strBase = ListeBDDMemoire.LOG_SUIVI_FLUX_JOIN_CONTENU_FICHIER Then
            ' This cache is selected only by Nothing, ListeBDD.LOG or its own memory key. Its
            ' place among the SEPAmail blocks does not make it part of that group, and the
            ' SEPAmail module key does not select it unless that string equals ListeBDD.LOG.
            If Not DataView_LOG_SUIVI_FLUX_JOIN_CONTENU_FICHIER Is Nothing Then
                DataView_LOG_SUIVI_FLUX_JOIN_CONTENU_FICHIER.Dispose()
                DataView_LOG_SUIVI_FLUX_JOIN_CONTENU_FICHIER = Nothing
            End If
        End If

        'A-SE-SMR_DEMANDE_REGLEMENT
        If strBase Is Nothing OrElse strBase = ListeModule.ModuleSEPAmailRUBIS.BDD() OrElse strBase = ListeBDDMemoire.SMR_DEMANDE_REGLEMENT Then
            If Not DataView_SMR_DEMANDE_REGLEMENT Is Nothing Then
                If Not DataView_SMR_DEMANDE_REGLEMENT Is Nothing Then
                    DataView_SMR_DEMANDE_REGLEMENT.Dispose()
                    DataView_SMR_DEMANDE_REGLEMENT = Nothing
                End If
            End If
        End If

        'A-SE-SMR_DEMANDE_REGLEMENT_MSGID_MSVID
        If strBase Is Nothing OrElse strBase = ListeModule.ModuleSEPAmailRUBIS.BDD() OrElse strBase = ListeBDDMemoire.SMR_DEMANDE_REGLEMENT_MSGID_MSVID Then
            If Not DataView_SMR_SMR_DEMANDE_REGLEMENT_MSGID_MSVID Is Nothing Then
                If Not DataView_SMR_SMR_DEMANDE_REGLEMENT_MSGID_MSVID Is Nothing Then
                    DataView_SMR_SMR_DEMANDE_REGLEMENT_MSGID_MSVID.Dispose()
                    DataView_SMR_SMR_DEMANDE_REGLEMENT_MSGID_MSVID = Nothing
                End If
            End If
        End If

        'A-SE-SMR_REMISE_DRE
        If strBase Is Nothing OrElse strBase = ListeModule.ModuleSEPAmailRUBIS.BDD() OrElse strBase = ListeBDDMemoire.SMR_REMISE_DRE Then
            If Not DataView_SMR_REMISE_DRE Is Nothing Then
                If Not DataView_SMR_REMISE_DRE Is Nothing Then
                    DataView_SMR_REMISE_DRE.Dispose()
                    DataView_SMR_REMISE_DRE = Nothing
                End If
            End If
        End If

        'A-SE-SMR_PARAMS_DIVERS
        If strBase Is Nothing OrElse strBase = ListeModule.ModuleSEPAmailRUBIS.BDD() OrElse strBase = ListeBDDMemoire.SMR_PARAMS_DIVERS Then
            If Not DataView_SMR_PARAMS_DIVERS Is Nothing Then
                If Not DataView_SMR_PARAMS_DIVERS Is Nothing Then
                    DataView_SMR_PARAMS_DIVERS.Dispose()
                    DataView_SMR_PARAMS_DIVERS = Nothing
                End If
            End If
        End If

        'A-SE-SMR_HISTO_DRE
        If strBase Is Nothing OrElse strBase = ListeModule.ModuleSEPAmailRUBIS.BDD() OrElse strBase = ListeBDDMemoire.SMR_HISTO_DRE Then
            If Not DataView_SMR_HISTO_DRE Is Nothing Then
                If Not DataView_SMR_HISTO_DRE Is Nothing Then
                    DataView_SMR_HISTO_DRE.Dispose()
                    DataView_SMR_HISTO_DRE = Nothing
                End If
            End If
        End If

        'A-SE-SMR_SOCIETE_DESTINATAIRE
        If strBase Is Nothing OrElse strBase = ListeModule.ModuleSEPAmailRUBIS.BDD() OrElse strBase = ListeBDDMemoire.SMR_SOCIETE_DESTINATAIRE Then
            ' Worked case: with strBase = ListeModule.ModuleSEPAmailRUBIS.BDD(), the ten SEPAmail
            ' caches, from domiciliation down to repère, are disposed and cleared, and so is the
            ' currency-rate cache. Every other cache is kept unless its own selector returns the
            ' same string.
            If Not DataView_SMR_SOCIETE_DESTINATAIRE Is Nothing Then
                DataView_SMR_SOCIETE_DESTINATAIRE.Dispose()
                DataView_SMR_SOCIETE_DESTINATAIRE = Nothing
            End If
        End If

        'A-SE-SMR_BANQUE
        If strBase Is Nothing OrElse strBase = ListeModule.ModuleSEPAmailRUBIS.BDD() OrElse strBase = ListeBDDMemoire.SMR_BANQUE Then
            If Not DataView_SMR_BANQUE Is Nothing Then
                DataView_SMR_BANQUE.Dispose()
                DataView_SMR_BANQUE = Nothing
            End If
        End If

        'A-SE-SMR_REPERE_DESTINATAIRE
        If strBase Is Nothing OrElse strBase = ListeModule.ModuleSEPAmailRUBIS.BDD() OrElse strBase = ListeBDDMemoire.SMR_REPERE_DESTINATAIRE Then
            If Not DataView_SMR_REPERE_DESTINATAIRE Is Nothing Then
                DataView_SMR_REPERE_DESTINATAIRE.Dispose()
                DataView_SMR_REPERE_DESTINATAIRE = Nothing
            End If
        End If

        'A-SE-SDD_DESTINATAIRE
        If strBase Is Nothing OrElse strBase = ListeModule.ModuleSEPADebitDirect.BDD() OrElse strBase = ListeBDDMemoire.SDD_DESTINATAIRE Then
            ' Worked case: with strBase = ListeBDDMemoire.SDD_DESTINATAIRE, only this cache is
            ' cleared in the group. The joined destinataire cache below has its own key,
            ' SDD_DESTINATAIRE_LEFT_JOIN_DOMICILIATION_DESTINATAIRE, and stays loaded. Clearing
            ' both by single keys takes one call per key, or a single call with the module key.
            If Not DataView_SDD_DESTINATAIRE Is Nothing Then
                DataView_SDD_DESTINATAIRE.Dispose()
                DataView_SDD_DESTINATAIRE = Nothing
            End If
        End If

        ' A-SE-SDD_DESTINATAIRE_LEFT_JOIN_DOMICILIATION_DESTINATAIRE
        If strBase Is Nothing OrElse strBase = ListeModule.ModuleSEPADebitDirect.BDD() OrElse strBase = ListeBDDMemoire.SDD_DESTINATAIRE_LEFT_JOIN_DOMICILIATION_DESTINATAIRE Then
            If Not DataView_SDD_DESTINATAIRE_LEFT_JOIN_DOMICILIATION_DESTINATAIRE Is Nothing Then
                DataView_SDD_DESTINATAIRE_LEFT_JOIN_DOMICILIATION_DESTINATAIRE.Dispose()
                DataView_SDD_DESTINATAIRE_LEFT_JOIN_DOMICILIATION_DESTINATAIRE = Nothing
            End If
        End If

        'A-SE-SDD_BANQUE
        If strBase Is Nothing OrElse strBase = ListeModule.ModuleSEPADebitDirect.BDD() OrElse strBase = ListeBDDMemoire.SDD_BANQUE Then
            If Not DataView_SDD_BANQUE Is Nothing Then
                DataView_SDD_BANQUE.Dispose()
                DataView_SDD_BANQUE = Nothing
            End If
        End If

        'A-SE-SDD_MANDAT
        If strBase Is Nothing OrElse strBase = ListeModule.ModuleSEPADebitDirect.BDD() OrElse strBase = ListeBDDMemoire.SDD_MANDAT Then
            If Not DataView_SDD_MANDAT Is Nothing Then
                DataView_SDD_MANDAT.Dispose()
                DataView_SDD_MANDAT = Nothing
            End If
        End If
        ' This block has no heading but follows the same pattern. It is cleared by Nothing, by the
        ' SEPA direct debit module key, or by ListeBDDMemoire.SDD_MANDAT_REF. Passing
        ' ListeBDDMemoire.SDD_MANDAT clears the block above but not this one.
        If strBase Is Nothing OrElse strBase = ListeModule.ModuleSEPADebitDirect.BDD() OrElse strBase = ListeBDDMemoire.SDD_MANDAT_REF Then
            If Not DataView_SDD_MANDAT_REF Is Nothing Then
                DataView_SDD_MANDAT_REF.Dispose()
                DataView_SDD_MANDAT_REF = Nothing
            End If
        End If

        'A-SE-SDD_SOCIETE_DESTINATAIRE
        If strBase Is Nothing OrElse strBase = ListeModule.ModuleSEPADebitDirect.BDD() OrElse strBase = ListeBDDMemoire.SDD_SOCIETE_DESTINATAIRE Then
            If Not DataView_SDD_SOCIETE_DESTINATAIRE Is Nothing Then
                DataView_SDD_SOCIETE_DESTINATAIRE.Dispose()
                DataView_SDD_SOCIETE_DESTINATAIRE = Nothing
            End If
        End If

        ' B2B
        If strBase Is Nothing OrElse strBase = ListeModule.ModuleSEPADebitDirectB2B.BDD() OrElse strBase = ListeBDDMemoire.SDD_B2B_DOMICILIATION_DESTINATAIRE Then
            ' Six B2B caches are selected by ListeModule.ModuleSEPADebitDirectB2B.BDD() and by
            ' SDD_B2B_ memory keys. The core direct debit key clears them only if the two BDD()
            ' calls return the same string.
            If Not DataView_SDD_B2B_DOMICILIATION_DESTINATAIRE Is Nothing Then
                DataView_SDD_B2B_DOMICILIATION_DESTINATAIRE.Dispose()
                DataView_SDD_B2B_DOMICILIATION_DESTINATAIRE = Nothing
            End If
        End If

        If strBase Is Nothing OrElse strBase = ListeModule.ModuleSEPADebitDirectB2B.BDD() OrElse strBase = ListeBDDMemoire.SDD_B2B_DESTINATAIRE Then
            If Not DataView_SDD_B2B_DESTINATAIRE Is Nothing Then
                DataView_SDD_B2B_DESTINATAIRE.Dispose()
                DataView_SDD_B2B_DESTINATAIRE = Nothing
            End If
        End If

        If strBase Is Nothing OrElse strBase = ListeModule.ModuleSEPADebitDirectB2B.BDD() OrElse strBase = ListeBDDMemoire.SDD_B2B_BANQUE Then
            If Not DataView_SDD_B2B_BANQUE Is Nothing Then
                DataView_SDD_B2B_BANQUE.Dispose()
                DataView_SDD_B2B_BANQUE = Nothing
            End If
        End If

        If strBase Is Nothing OrElse strBase = ListeModule.ModuleSEPADebitDirectB2B.BDD() OrElse strBase = ListeBDDMemoire.SDD_B2B_MANDAT Then
            If Not DataView_SDD_B2B_MANDAT Is Nothing Then
                DataView_SDD_B2B_MANDAT.Dispose()
                DataView_SDD_B2B_MANDAT = Nothing
            End If
        End If

        ' The B2B mandate history cache is kept apart from the core SDD_HISTO_MANDAT cache: each
        ' has its own memory key and its own module key, so clearing one history leaves the other
        ' loaded unless those strings coincide.
        If strBase Is Nothing OrElse strBase = ListeModule.ModuleSEPADebitDirectB2B.BDD() OrElse strBase = ListeBDDMemoire.SDD_B2B_HISTO_MANDAT Then
            If Not DataView_SDD_B2B_HISTO_MANDAT Is Nothing Then
                DataView_SDD_B2B_HISTO_MANDAT.Dispose()
                DataView_SDD_B2B_HISTO_MANDAT = Nothing
            End If
        End If

        If strBase Is Nothing OrElse strBase = ListeModule.ModuleSEPADebitDirectB2B.BDD() OrElse strBase = ListeBDDMemoire.SDD_B2B_SOCIETE_DESTINATAIRE Then
            If Not DataView_SDD_B2B_SOCIETE_DESTINATAIRE Is Nothing Then
                DataView_SDD_B2B_SOCIETE_DESTINATAIRE.Dispose()
                DataView_SDD_B2B_SOCIETE_DESTINATAIRE = Nothing
            End If
        End If

        'Cours_Devises
        If Not DataView_COURS_DEVISES Is Nothing Then
            ' The currency-rate cache has no selector test. It is disposed and cleared on every
            ' call, whatever strBase holds, even when the argument is a single-cache key for an
            ' unrelated table. Its Is Nothing guard still applies, so it is skipped when an
            ' earlier call has already cleared it and nothing has reloaded it since.
            DataView_COURS_DEVISES.Dispose()
            DataView_COURS_DEVISES = Nothing
        End If

    End Sub

#End Region

End Module

' Maps the name of an in-memory DataSet table to the SQL text used to fill it the first time. A
' single Select Case compares the name against ListeBDDMemoire constants. A few cases take the
' table name from the part of the argument after its first underscore; the rest use a fixed query
' that names its table directly. Two queries depend on the shared flag gblnOnlyFR, and three embed
' values produced by General.Crypter. Nothing runs against the database here: the caller gets
' plain text back, or an empty string when the name is not recognized.
Imports System.Data.Odbc

Partial Public Module BaseDeDonnees

#Region "Structures"

#End Region

#Region "Class"

#End Region

#Region "Variables"

#End Region

#Region "Méthodes et Fonctions"

    ''' <summary>
    ''' Renvoie la requête à utiliser pour remplir un DataSet, à sa première initialisation
    ''' </summary>
    ''' <param name="strNomTableDataSet">Nom du DataSet</param>
    ''' <returns>Une requête en texte brut</returns>
    ''' <remarks>L'argument, strNomTableDataSet, doit obligatoirement, pour l'instant, commencer par NOMDELABDD_(?)</remarks>
    Public Function GetRequetePremiereInitialisation(ByVal strNomTableDataSet As String) As String

        ' Starting from an empty string means any name that matches no case, or a case that
        ' assigns nothing, comes back as "" rather than Nothing, so callers must test for an empty
        ' query.
        Dim strRequete As String = ""

        Select Case strNomTableDataSet
            Case ListeBDDMemoire.BANQUE_AGENCE
                ' The table name is whatever follows the first underscore: a name such as
                ' "BANQUE_AGENCE" gives IndexOf = 6, Substring(7) = "AGENCE", so the query is
                ' "SELECT * FROM AGENCE". With no underscore, IndexOf returns -1 and Substring(0)
                ' keeps the whole name.
                strRequete = "SELECT * FROM " + strNomTableDataSet.Substring(strNomTableDataSet.IndexOf("_") + 1)
            Case ListeBDDMemoire.BANQUE_BANQUE
                strRequete = "SELECT * FROM " + strNomTableDataSet.Substring(strNomTableDataSet.IndexOf("_") + 1)
            Case ListeBDDMemoire.SWIFT_BICPlusIBAN_TailleCodeBanque
                ' Only the first underscore is cut, so a name such as
                ' "SWIFT_BICPlusIBAN_TailleCodeBanque" would read table
                ' "BICPlusIBAN_TailleCodeBanque". The If is inverted: when gblnOnlyFR is False
                ' nothing is appended and every row is loaded; when True the rows are limited to
                ' CODE_PAYS 'FR' or 'MC'.
                strRequete = "SELECT * FROM " + strNomTableDataSet.Substring(strNomTableDataSet.IndexOf("_") + 1) + If(Not gblnOnlyFR, "", " WHERE CODE_PAYS = 'FR' OR CODE_PAYS = 'MC'")
            Case ListeBDDMemoire.SWIFT_BICPlusIBAN_Banque
                ' Same gblnOnlyFR rule as above, but the country literals go through
                ' General.Crypter before being quoted. The filter therefore matches
                ' IbanCountryCode only in the form that function produces, not the plain "FR" or
                ' "MC".
                strRequete = "SELECT * FROM " + strNomTableDataSet.Substring(strNomTableDataSet.IndexOf("_") + 1) + If(Not gblnOnlyFR, "", " WHERE IbanCountryCode = '" + General.Crypter("FR") + "' OR IbanCountryCode = '" + General.Crypter("MC") + "'")
            Case ListeBDDMemoire.BPBICSEPA
                ' Unlike the two SWIFT cases, this filter does not depend on gblnOnlyFR and is
                ' always applied. Only rows whose SCHEME equals the General.Crypter form of "SCT",
                ' "SDD" or "SDB" are loaded.
                strRequete = "SELECT * FROM " + strNomTableDataSet.Substring(strNomTableDataSet.IndexOf("_") + 1) + " WHERE SCHEME = '" + General.Crypter("SCT") + "' OR SCHEME = '" + General.Crypter("SDD") + "' OR SCHEME = '" + General.Crypter("SDB") + "'"
            Case ListeBDDMemoire.REFBIP
                ' Only the BIC column is read, so this DataSet table has a single column.
                strRequete = "SELECT BIC FROM REFBIP"
            Case ListeBDDMemoire.LOG_SUIVI_FLUX_JOIN_CONTENU_FICHIER
                ' The LEFT JOIN keeps every CONTENU_FICHIER row, even one with no SUIVI_FLUX row
                ' whose HASH_FICHIER equals its HASH; the SUIVI_FLUX columns of such a row are
                ' null.
                strRequete = "SELECT * FROM CONTENU_FICHIER LEFT JOIN SUIVI_FLUX ON CONTENU_FICHIER.HASH = SUIVI_FLUX.HASH_FICHIER"
            Case ListeBDDMemoire.SE_SOC
                strRequete = "SELECT * FROM SOCIETE"
            Case ListeBDDMemoire.SE_SOC_DOMICILIATION
                strRequete = "SELECT * FROM DOMICILIATION_SOCIETE"
            Case ListeBDDMemoire.SE_SOC_NO_EMETTEUR
                strRequete = "SELECT * FROM NO_EMETTEUR"
            ' Both names share this two-column projection, so either DataSet table holds only
            ' SOC_CODE and ID_BENEF.
            Case ListeBDDMemoire.SE_VIR_SOCIETE_BENEFICIAIRE, ListeBDDMemoire.SE_VIREUR_SOCIETE_BENEFICIAIRE
                strRequete = "SELECT SOC_CODE, ID_BENEF FROM SOCIETE_BENEFICIAIRE"
            Case ListeBDDMemoire.VIR_BENEFICIAIRE
                strRequete = "SELECT * FROM BENEFICIAIRE"
            Case ListeBDDMemoire.VIR_REPERE_BENEFICIAIRE
                strRequete = "SELECT * FROM REPERE_BENEFICIAIRE"
            Case ListeBDDMemoire.SE_VIR_DOMICILIATION_BENEFICIAIRE
                ' The constant '' AS DOB_IBAN adds a DOB_IBAN column filled with empty strings, so
                ' the table has that column even though only these bank-detail columns are read.
                ' The SE_VIREUR case below reads the same table with SELECT *.
                strRequete = "SELECT DOB_CODE, ID_BENEF,  DOB_CB,  DOB_CG,  DOB_COMPTE,  DOB_CLERIB,  DOB_AGENCE, '' AS DOB_IBAN FROM DOMICILIATION_BENEFICIAIRE"
            Case ListeBDDMemoire.SE_VIREUR_DOMICILIATION_BENEFICIAIRE
                strRequete = "SELECT * FROM DOMICILIATION_BENEFICIAIRE"
            Case ListeBDDMemoire.ETEW_SIGN_SERVICE
                strRequete = "SELECT * FROM SIGN_SERVICE"
            Case ListeBDDMemoire.ETEW_SIGN_SUPER_SIGNATAIRE
                strRequete = "SELECT * FROM SIGN_SUPER_SIGNATAIRE"
            Case ListeBDDMemoire.ETEW_SIGN_PROFIL
                strRequete = "SELECT * FROM SIGN_PROFIL"
            Case ListeBDDMemoire.ETEW_SIGN_P2P
                strRequete = "SELECT * FROM SIGN_P2P"
            Case ListeBDDMemoire.ETEW_SIGN_PANIER
                strRequete = "SELECT * FROM SIGN_PANIER"
            Case ListeBDDMemoire.ETEW_SIGN_COLLEGE
                strRequete = "SELECT * FROM SIGN_COLLEGE"
            Case ListeBDDMemoire.ZALVINIA_SMARTPHONES
                strRequete = "SELECT * FROM SMARTPHONES"
            Case ListeBDDMemoire.ZALVINIA_VALID_PROFIL
                strRequete = "SELECT * FROM VALID_PROFIL"
            Case ListeBDDMemoire.ZALVINIA_SYNC_FILE_ZALVINIA
                strRequete = "SELECT * FROM SYNC_FILE_ZALVINIA"
            Case ListeBDDMemoire.ZALVINIA_SYNC_REL_ZALVINIA
                strRequete = "SELECT * FROM SYNC_REL_ZALVINIA"
            Case ListeBDDMemoire.ZALVINIA_LISTEUR_FILE_ZALVINIA
                strRequete = "SELECT * FROM LISTEUR_FILE_ZALVINIA"
            Case ListeBDDMemoire.ZALVINIA_VALID_SERVICE
                strRequete = "SELECT * FROM VALID_SERVICE"
            Case ListeBDDMemoire.ZALVINIA_VALID_VALIDEUR
                strRequete = "SELECT * FROM VALID_VALIDEUR"
            Case ListeBDDMemoire.ZALVINIA_AUTH_SEV2
                strRequete = "SELECT * FROM AUTH_SEV2"
            Case ListeBDDMemoire.SE_REL_RELEVE
                strRequete = "SELECT * FROM RELEVE"
            Case AccesModules.ListeModule.ModulePrelevement.ValeurModule()

            ' From here on, several names produce identical text (DESTINATAIRE, BANQUE, MANDAT,
            ' HISTO_MANDAT, SOCIETE_DESTINATAIRE and others). Each name still gets its own entry,
            ' so changing the query for one does not change the others.
            Case ListeBDDMemoire.PRE_DESTINATAIRE
                strRequete = "SELECT * FROM DESTINATAIRE"
            Case ListeBDDMemoire.PRE_DOMICILIATION_DESTINATAIRE
                strRequete = "SELECT * FROM DOMICILIATION_DESTINATAIRE"
            Case ListeBDDMemoire.PRE_REPERE_DESTINATAIRE
                strRequete = "SELECT * FROM REPERE_DESTINATAIRE"
            Case ListeBDDMemoire.PRE_SOCIETE_DESTINATAIRE
                strRequete = "SELECT * FROM SOCIETE_DESTINATAIRE"
            Case ListeBDDMemoire.SDD_DOMICILIATION_DESTINATAIRE
                strRequete = "SELECT * FROM DOMICILIATION_DESTINATAIRE"
            Case ListeBDDMemoire.SDD_HISTO_MANDAT
                strRequete = "SELECT * FROM HISTO_MANDAT"
            Case ListeBDDMemoire.SCT_DOMICILIATION_BENEFICIAIRE
                strRequete = "SELECT * FROM DOMICILIATION_BENEFICIAIRE"
            Case ListeBDDMemoire.SCT_BENEFICIAIRE
                strRequete = "SELECT * FROM BENEFICIAIRE"
            Case ListeBDDMemoire.SCT_SOCIETE_BENEFICIAIRE
                strRequete = "SELECT * FROM SOCIETE_BENEFICIAIRE"
            Case ListeBDDMemoire.SCT_BANQUE
                strRequete = "SELECT * FROM BANQUE"
            Case ListeBDDMemoire.SCT_REPERE_BENEFICIAIRE
                strRequete = "SELECT * FROM REPERE_BENEFICIAIRE"
            Case ListeBDDMemoire.SMR_DOMICILIATION_DESTINATAIRE
                strRequete = "SELECT * FROM DOMICILIATION_DESTINATAIRE"
            Case ListeBDDMemoire.SMR_DESTINATAIRE
                strRequete = "SELECT * FROM DESTINATAIRE"
            ' SMR_DEMANDE_REGLEMENT_MSGID_MSVID and SMR_DEMANDE_REGLEMENT return the same full
            ' DEMANDE_REGLEMENT query.
            Case ListeBDDMemoire.SMR_DEMANDE_REGLEMENT_MSGID_MSVID
                strRequete = "SELECT * FROM DEMANDE_REGLEMENT"
            Case ListeBDDMemoire.SMR_DEMANDE_REGLEMENT
                strRequete = "SELECT * FROM DEMANDE_REGLEMENT"
            Case ListeBDDMemoire.SMR_REMISE_DRE
                strRequete = "SELECT * FROM REMISE_DRE"
            Case ListeBDDMemoire.SMR_PARAMS_DIVERS
                strRequete = "SELECT * FROM PARAM_DIVERS"
            Case ListeBDDMemoire.SMR_HISTO_DRE
                strRequete = "SELECT * FROM HISTO_DRE"
            Case ListeBDDMemoire.SMR_SOCIETE_DESTINATAIRE
                strRequete = "SELECT * FROM SOCIETE_DESTINATAIRE"
            Case ListeBDDMemoire.SMR_BANQUE
                strRequete = "SELECT * FROM BANQUE"
            Case ListeBDDMemoire.SMR_REPERE_DESTINATAIRE
                strRequete = "SELECT * FROM REPERE_DESTINATAIRE"
            Case ListeBDDMemoire.SDD_DESTINATAIRE
                strRequete = "SELECT * FROM DESTINATAIRE"
            Case ListeBDDMemoire.SDD_BANQUE
                strRequete = "SELECT * FROM BANQUE"
            Case ListeBDDMemoire.SDD_MANDAT
                strRequete = "SELECT * FROM MANDAT"
            ' SDD_MANDAT_REF reads the same full MANDAT table as SDD_MANDAT.
            Case ListeBDDMemoire.SDD_MANDAT_REF
                strRequete = "SELECT * FROM MANDAT"
            Case ListeBDDMemoire.SDD_SOCIETE_DESTINATAIRE
                strRequete = "SELECT * FROM SOCIETE_DESTINATAIRE"
            Case ListeBDDMemoire.SDD_B2B_DOMICILIATION_DESTINATAIRE
                strRequete = "SELECT * FROM DOMICILIATION_DESTINATAIRE"
            Case ListeBDDMemoire.SDD_DESTINATAIRE_LEFT_JOIN_DOMICILIATION_DESTINATAIRE
                ' The join is wrapped in parentheses after FROM. Being a LEFT JOIN, each
                ' DESTINATAIRE row is kept even without a matching DOMICILIATION_DESTINATAIRE row
                ' on ID_DEST. A row with several matches appears once per match.
                strRequete = "SELECT * FROM (" +
                             "DESTINATAIRE LEFT JOIN DOMICILIATION_DESTINATAIRE " +
                             "ON DESTINATAIRE.ID_DEST = DOMICILIATION_DESTINATAIRE.ID_DEST" +
                             ")"
            Case ListeBDDMemoire.SDD_B2B_DESTINATAIRE
                strRequete = "SELECT * FROM DESTINATAIRE"
            Case ListeBDDMemoire.SDD_B2B_BANQUE
                strRequete = "SELECT * FROM BANQUE"
            Case ListeBDDMemoire.SDD_B2B_MANDAT
                strRequete = "SELECT * FROM MANDAT"
            Case ListeBDDMemoire.SDD_B2B_HISTO_MANDAT
                strRequete = "SELECT * FROM HISTO_MANDAT"
            Case ListeBDDMemoire.SDD_B2B_SOCIETE_DESTINATAIRE
                strRequete = "SELECT * FROM SOCIETE_DESTINATAIRE"
            ' The DataSet name and the table differ here: COURS_DEVISES is filled from DEVISE.
            Case ListeBDDMemoire.COURS_DEVISES
                strRequete = "SELECT * FROM DEVISE"

        End Select

        ' The text is returned as built. The caller decides how to execute it and does not receive
        ' parameters, since all values are already inlined in the string.
        Return strRequete

    End Function
#End Region

End Module

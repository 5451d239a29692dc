' Holds process-wide in-memory storage: cached DataView objects for many tables, plus Date_Maj
' timestamps, several of which share a name suffix with a view. Nothing in this module fills,
' refreshes or reads these properties. Callers assign and read them directly. Module members are
' implicitly Shared, so each property is one value for the whole application. Nothing here links a
' view to its timestamp, so keeping a view and its date in step is up to the code that assigns
' them.
Partial Public Module BaseDeDonnees

    ''' <summary>
    ''' These views sit in a module, so each one is a single instance shared by the whole process
    ''' and visible without qualification throughout SoldeLia. A RowFilter or Sort set on one of
    ''' them changes what every other reader of that property sees. Each view is Nothing until some
    ''' caller assigns it, so readers have to check for Nothing before use.
    ''' </summary>
    Public Property DataView_VIR_DOMICILIATION_BENEFICIAIRE() As System.Data.DataView
    ''' <summary>
    ''' Assigning a new DataView to one of these properties replaces only the stored reference. A
    ''' caller that copied the old view into a local variable keeps working on the old view, with
    ''' its old RowFilter and Sort.
    ''' </summary>
    Public Property DataView_VIREUR_SOCIETE_BENEFICAIRE() As System.Data.DataView
    Public Property DataView_VIREUR_DOMICILIATION_BENEFICIAIRE() As System.Data.DataView
    Public Property DataView_ETEW_SIGN_SERVICE() As System.Data.DataView
    Public Property DataView_ETEW_SIGN_SUPER_SIGNATAIRE() As System.Data.DataView
    Public Property DataView_ETEW_SIGN_PROFIL() As System.Data.DataView
    Public Property DataView_ETEW_SIGN_P2P() As System.Data.DataView
    Public Property DataView_ETEW_SIGN_PANIER() As System.Data.DataView
    Public Property DataView_ETEW_SIGN_COLLEGE() As System.Data.DataView
    ''' <summary>
    ''' The ZALVINIA group has eight views, from SMARTPHONES to AUTH_SEV2. Each has a Date_Maj
    ''' property with the same suffix further down.
    ''' </summary>
    Public Property DataView_ZALVINIA_SMARTPHONES() As System.Data.DataView
    Public Property DataView_ZALVINIA_VALID_PROFIL() As System.Data.DataView
    Public Property DataView_ZALVINIA_SYNC_FILE_ZALVINIA() As System.Data.DataView
    Public Property DataView_ZALVINIA_SYNC_REL_ZALVINIA() As System.Data.DataView
    Public Property DataView_ZALVINIA_LISTEUR_FILE_ZALVINIA() As System.Data.DataView
    Public Property DataView_ZALVINIA_VALID_SERVICE() As System.Data.DataView
    Public Property DataView_ZALVINIA_VALID_VALIDEUR() As System.Data.DataView
    Public Property DataView_ZALVINIA_AUTH_SEV2() As System.Data.DataView
    Public Property DataView_SE_REL_RELEVE() As System.Data.DataView
    Public Property DataView_SDD_DOMICILIATION_DESTINATAIRE() As System.Data.DataView
    Public Property DataView_SDD_HISTO_MANDAT() As System.Data.DataView
    Public Property DataView_SCT_DOMICILIATION_BENEFICIAIRE() As System.Data.DataView
    Public Property DataView_SCT_BENEFICIAIRE() As System.Data.DataView
    Public Property DataView_SCT_SOCIETE_BENEFICIAIRE() As System.Data.DataView
    Public Property DataView_SCT_BANQUE() As System.Data.DataView
    Public Property DataView_SCT_REPERE_BENEFICIAIRE() As System.Data.DataView
    Public Property DataView_SMR_DOMICILIATION_DESTINATAIRE() As System.Data.DataView
    Public Property DataView_SMR_DESTINATAIRE() As System.Data.DataView
    ''' <summary>
    ''' A DataView sits over exactly one DataTable. The columns this JOIN view exposes must
    ''' therefore already be present in the table it is built on. The same holds for the LEFT_JOIN
    ''' view below.
    ''' </summary>
    Public Property DataView_LOG_SUIVI_FLUX_JOIN_CONTENU_FICHIER() As System.Data.DataView
    Public Property DataView_SMR_DEMANDE_REGLEMENT() As System.Data.DataView
    Public Property DataView_SMR_SMR_DEMANDE_REGLEMENT_MSGID_MSVID() As System.Data.DataView
    Public Property DataView_SMR_REMISE_DRE() As System.Data.DataView
    Public Property DataView_SMR_PARAMS_DIVERS() As System.Data.DataView
    Public Property DataView_SMR_HISTO_DRE() As System.Data.DataView
    Public Property DataView_SMR_SOCIETE_DESTINATAIRE() As System.Data.DataView
    Public Property DataView_SMR_BANQUE() As System.Data.DataView
    Public Property DataView_SMR_REPERE_DESTINATAIRE() As System.Data.DataView
    Public Property DataView_PRE_DESTINATAIRE() As System.Data.DataView
    Public Property DataView_PRE_DOMICILIATION_DESTINATAIRE() As System.Data.DataView
    Public Property DataView_PRE_SOCIETE_DESTINATAIRE() As System.Data.DataView
    Public Property DataView_PRE_REPERE_DESTINATAIRE() As System.Data.DataView
    Public Property DataView_VIR_BENEFICIAIRE() As System.Data.DataView
    Public Property DataView_VIR_REPERE_BENEFICIAIRE() As System.Data.DataView
    Public Property DataView_SDD_DESTINATAIRE() As System.Data.DataView
    Public Property DataView_SDD_DESTINATAIRE_LEFT_JOIN_DOMICILIATION_DESTINATAIRE() As System.Data.DataView
    Public Property DataView_SDD_BANQUE() As System.Data.DataView
    Public Property DataView_SDD_MANDAT() As System.Data.DataView
    Public Property DataView_SDD_MANDAT_REF() As System.Data.DataView
    Public Property DataView_SDD_SOCIETE_DESTINATAIRE() As System.Data.DataView
    Public Property DataView_SDD_B2B_DOMICILIATION_DESTINATAIRE() As System.Data.DataView
    Public Property DataView_SDD_B2B_DESTINATAIRE() As System.Data.DataView
    Public Property DataView_SDD_B2B_BANQUE() As System.Data.DataView
    Public Property DataView_SDD_B2B_MANDAT() As System.Data.DataView
    Public Property DataView_SDD_B2B_HISTO_MANDAT() As System.Data.DataView
    Public Property DataView_SDD_B2B_SOCIETE_DESTINATAIRE() As System.Data.DataView
    ''' <summary>
    ''' COURS_DEVISES is the last view. No Date_Maj property in this module carries its suffix.
    ''' </summary>
    Public Property DataView_COURS_DEVISES() As System.Data.DataView

    ''' <summary>
    ''' Date is the Visual Basic keyword for System.DateTime. Until assigned, each of these holds
    ''' the type's default, Date.MinValue, which compares earlier than every other Date value.
    ''' </summary>
    Public Property Date_Maj_300_BANQUE() As Date
    Public Property Date_Maj_300_AGENCE() As Date
    Public Property Date_Maj_1000_BANQUE() As Date
    Public Property Date_Maj_1000_LISTE_BIC_SEPA() As Date
    Public Property Date_Maj_1400_REFBIP() As Date
    Public Property Date_Maj_1100_LISTE_BIC_SEPA() As Date

    ''' <summary>
    ''' The numbered prefixes on these Date_Maj properties (300, 1000, 1100, 1400) do not match any
    ''' DataView property declared in this module.
    ''' </summary>
    Public Property Date_Maj_1000_TAILLE_CODE_BANQUE() As Date


    ''' <summary>
    ''' From here on the properties are declared As DateTime rather than As Date. These are the same
    ''' type, so values move between the two groups without conversion. The three SOC timestamps
    ''' have no DataView counterpart in this module.
    ''' </summary>
    Public Property Date_Maj_SOC As DateTime

    Public Property Date_Maj_SOC_DOMICILIATION As DateTime

    Public Property Date_Maj_SOC_NO_EMETTEUR As DateTime

    ''' <summary>
    ''' From here to the end, each timestamp has a DataView above with the identical suffix,
    ''' including the BENEFICAIRE spelling. The two members of a pair are separate properties, so
    ''' setting one never updates the other.
    ''' </summary>
    Public Property Date_Maj_VIREUR_SOCIETE_BENEFICAIRE As DateTime

    Public Property Date_Maj_VIREUR_DOMICILIATION_BENEFICIAIRE As DateTime

    Public Property Date_Maj_ETEW_SIGN_SERVICE As DateTime

    Public Property Date_Maj_ETEW_SIGN_SUPER_SIGNATAIRE As DateTime

    Public Property Date_Maj_ETEW_SIGN_PROFIL As DateTime

    Public Property Date_Maj_ETEW_SIGN_P2P As DateTime

    Public Property Date_Maj_ETEW_SIGN_PANIER As DateTime

    Public Property Date_Maj_ETEW_SIGN_COLLEGE As DateTime

    Public Property Date_Maj_ZALVINIA_SMARTPHONES As DateTime

    Public Property Date_Maj_ZALVINIA_VALID_PROFIL As DateTime

    Public Property Date_Maj_ZALVINIA_SYNC_FILE_ZALVINIA As DateTime

    Public Property Date_Maj_ZALVINIA_SYNC_REL_ZALVINIA As DateTime

    Public Property Date_Maj_ZALVINIA_LISTEUR_FILE_ZALVINIA As DateTime

    Public Property Date_Maj_ZALVINIA_VALID_SERVICE As DateTime

    Public Property Date_Maj_ZALVINIA_VALID_VALIDEUR As DateTime

    Public Property Date_Maj_ZALVINIA_AUTH_SEV2 As DateTime

    ''' <summary>
    ''' Like every Date_Maj here, this is a value type, so it is never Nothing. An unset date can
    ''' only be detected by comparing it with Date.MinValue.
    ''' </summary>
    Public Property Date_Maj_SE_REL_RELEVE As DateTime

    Public Property Date_Maj_SDD_DOMICILIATION_DESTINATAIRE As DateTime

    Public Property Date_Maj_SDD_HISTO_MANDAT As DateTime

    Public Property Date_Maj_SCT_DOMICILIATION_BENEFICIAIRE As DateTime

    Public Property Date_Maj_SCT_BENEFICIAIRE As DateTime

    Public Property Date_Maj_SCT_SOCIETE_BENEFICIAIRE As DateTime

    Public Property Date_Maj_SCT_BANQUE As DateTime

    Public Property Date_Maj_SCT_REPERE_BENEFICIAIRE As DateTime

    ''' <summary>
    ''' This is the last timestamp. Views declared above from SMR_DESTINATAIRE onward, and several
    ''' earlier ones such as VIR_DOMICILIATION_BENEFICIAIRE, have no Date_Maj property in this
    ''' module.
    ''' </summary>
    Public Property Date_Maj_SMR_DOMICILIATION_DESTINATAIRE As DateTime


End Module

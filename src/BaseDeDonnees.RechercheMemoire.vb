' Looks up rows in in-memory DataViews held by the BaseDeDonnees module, picking one view by a
' table name string. The single function first calls InitialisationBase with that name, the linked
' columns and the initial query. It then switches on the name to select one module-level DataView.
' For six names it always runs DataView.FindRows on the supplied key values; for every other
' listed name it instead collects every row of the view when no key is given. Results come back as
' a DataRowView array: an unknown name gives an empty array, and any exception gives Nothing,
' sometimes after an alert for three bank-reference views.
Imports System.Data
Imports System.Data.OleDb
Imports System.Runtime.InteropServices
Imports System.Windows.Forms
Imports System.Data.SqlClient

Partial Public Module BaseDeDonnees
#Region "Méthodes Fonctions Test"
#Region "Recuperer Les Données"
    ''' <summary>
    ''' conditions holds key values matched, in order, against the selected view's Sort columns.
    ''' linkedColumn and strInitRequete are only forwarded to InitialisationBase, and its last
    ''' argument is always False here. blnAfficherMessage only matters for the
    ''' SWIFT_BICPlusIBAN_Banque, BPBICSEPA and SWIFT_BICPlusIBAN_TailleCodeBanque names when
    ''' something throws. There are three outcomes: the matching rows; an empty array when the name
    ''' matches no Case or no row matches; and Nothing when initialisation or the lookup throws.
    ''' Callers must therefore test for Nothing before reading Length.
    ''' </summary>
    Public Function RecupererDonneesBaseMemoire(Optional ByVal conditions() As Object = Nothing, Optional ByVal linkedColumn() As String = Nothing, Optional ByVal strNomTableDataView As String = Nothing, Optional ByVal blnAfficherMessage As Boolean = True, Optional ByVal strInitRequete As String = Nothing) As System.Data.DataRowView()
        ' This starts as a zero-length array rather than Nothing for two reasons. The grow-by-one
        ' loops below can read DVRows.Length from 0. A name that matches no Case also returns an
        ' empty result, which stays distinct from the Nothing returned on error.
        Dim DVRows() As DataRowView = {}
        ' Everything up to the final return is guarded. An exception from InitialisationBase, from
        ' FindRows, or from a selected view field that is Nothing ends in the Catch below.
        ' FindRows throws, for example, when the key count differs from the view's sort column
        ' count or when the view has no Sort.
        Try
            'Chargement de bases de donnees
            InitialisationBase(strNomTableDataView, linkedColumn, strInitRequete, False)

            'FINDROW
            Select Case strNomTableDataView
                ' The first six Cases pass conditions straight to FindRows with no all-rows
                ' fallback. Callers of BANQUE_BANQUE, BANQUE_AGENCE, the two SWIFT_BICPlusIBAN
                ' names, BPBICSEPA and REFBIP must therefore supply key values. With a Sort on two
                ' columns, conditions {v1, v2} returns only rows whose first sort column equals v1
                ' and second equals v2, in sort order.
                Case ListeBDDMemoire.BANQUE_BANQUE : DVRows = DataView_300_BANQUE.FindRows(conditions)
                ' Same direct lookup on DataView_300_AGENCE. When no row matches, FindRows returns
                ' a zero-length array, so this path does not count as a failure.
                Case ListeBDDMemoire.BANQUE_AGENCE : DVRows = DataView_300_AGENCE.FindRows(conditions)
                ' If this lookup throws, the Catch can raise the 8108 alert for this name when
                ' blnAfficherMessage is True.
                Case ListeBDDMemoire.SWIFT_BICPlusIBAN_TailleCodeBanque : DVRows = DataView_1000_TAILLE_CODE_BANQUE.FindRows(conditions)
                ' Also eligible for the alert in the Catch. The other direct-lookup names,
                ' BANQUE_BANQUE, BANQUE_AGENCE and REFBIP, fail silently with Nothing.
                Case ListeBDDMemoire.SWIFT_BICPlusIBAN_Banque : DVRows = DataView_1000_BANQUE.FindRows(conditions)
                ' Third and last alert-eligible name. Its view variable carries a different label
                ' (1100_LISTE_BIC_SEPA) from the constant, so use the field name exactly as
                ' written.
                Case ListeBDDMemoire.BPBICSEPA : DVRows = DataView_1100_LISTE_BIC_SEPA.FindRows(conditions)
                ' REFBIP ends the direct-lookup group. Every later Case first checks whether any
                ' key was given.
                Case ListeBDDMemoire.REFBIP : DVRows = DataView_1400_REFBIP.FindRows(conditions)
                Case ListeBDDMemoire.SE_SOC
                    ' From here on, every Case follows one pattern. When conditions is Nothing or
                    ' empty, the whole view is copied row by row; otherwise FindRows applies the
                    ' keys. OrElse short-circuits, so Length is never read on a Nothing array.
                    If conditions Is Nothing OrElse conditions.Length = 0 Then
                        ' Enumerating a DataView yields DataRowView items in the view's current
                        ' Sort and RowFilter order. Each item goes straight into the result
                        ' without conversion.
                        For Each drv As DataRowView In DataView_SOC
                            ' Grows the array by exactly one slot. ReDim takes an upper bound, so
                            ' passing the current Length adds one element, and Preserve keeps the
                            ' earlier ones. From 3 elements, ReDim Preserve DVRows(3) gives
                            ' indices 0 to 3, and the next line fills index 3. Each pass copies
                            ' the whole array, so listing N rows copies about N×N/2 references in
                            ' total.
                            ReDim Preserve DVRows(DVRows.Length)
                            ' DVRows.Length - 1 is the slot just created. On the first row, Length
                            ' is 1 after the ReDim, so index 0 is written.
                            DVRows(DVRows.Length - 1) = drv
                        Next
                    Else
                        ' With keys, FindRows returns a fresh array that replaces the empty
                        ' starting one entirely. Nothing from the all-rows branch mixes into it.
                        DVRows = DataView_SOC.FindRows(conditions)
                    End If
                Case ListeBDDMemoire.SE_SOC_DOMICILIATION
                    ' Passing either Nothing or a zero-length conditions array is how a caller
                    ' lists every row of DataView_SOC_DOMICILIATION; both are treated alike.
                    If conditions Is Nothing OrElse conditions.Length = 0 Then
                        For Each drv As DataRowView In DataView_SOC_DOMICILIATION
                            ReDim Preserve DVRows(DVRows.Length)
                            DVRows(DVRows.Length - 1) = drv
                        Next
                    Else
                        ' The key count must equal the number of columns in this view's Sort. With
                        ' a single sort column, a one-element array holding the wanted value is
                        ' expected.
                        DVRows = DataView_SOC_DOMICILIATION.FindRows(conditions)
                    End If
                Case ListeBDDMemoire.SE_SOC_NO_EMETTEUR
                    ' Rows hidden by the view's RowFilter or RowStateFilter cannot be returned by
                    ' either branch. FindRows and enumeration both see only what the view exposes.
                    If conditions Is Nothing OrElse conditions.Length = 0 Then
                        For Each drv As DataRowView In DataView_SOC_NO_EMETTEUR
                            ReDim Preserve DVRows(DVRows.Length)
                            DVRows(DVRows.Length - 1) = drv
                        Next
                    Else
                        DVRows = DataView_SOC_NO_EMETTEUR.FindRows(conditions)
                    End If

                ' The constant SE_VIR_SOCIETE_BENEFICIAIRE selects
                ' DataView_VIR_SOCIETE_BENEFICAIRE, whose name is spelled differently. When adding
                ' or editing Cases, copy the field name exactly as it is declared.
                Case ListeBDDMemoire.SE_VIR_SOCIETE_BENEFICIAIRE
                    If conditions Is Nothing OrElse conditions.Length = 0 Then
                        For Each drv As DataRowView In DataView_VIR_SOCIETE_BENEFICAIRE
                            ReDim Preserve DVRows(DVRows.Length)
                            DVRows(DVRows.Length - 1) = drv
                        Next
                    Else
                        DVRows = DataView_VIR_SOCIETE_BENEFICAIRE.FindRows(conditions)
                    End If
                ' VIR_BENEFICIAIRE has no SE_ prefix, unlike its neighbours. The caller's string
                ' must match this constant's value, not a name built from the view field.
                Case ListeBDDMemoire.VIR_BENEFICIAIRE
                    If conditions Is Nothing OrElse conditions.Length = 0 Then
                        For Each drv As DataRowView In DataView_VIR_BENEFICIAIRE
                            ReDim Preserve DVRows(DVRows.Length)
                            DVRows(DVRows.Length - 1) = drv
                        Next
                    Else
                        ' Keys are matched against whatever Sort the view holds at call time.
                        ' Changing that Sort elsewhere changes which columns these keys are
                        ' compared with, for every caller of this name.
                        DVRows = DataView_VIR_BENEFICIAIRE.FindRows(conditions)
                    End If
                Case ListeBDDMemoire.VIR_REPERE_BENEFICIAIRE
                    If conditions Is Nothing OrElse conditions.Length = 0 Then
                        ' Returned items are DataRowView objects bound to the view, not detached
                        ' copies. Edits made through them reach the underlying DataRow.
                        For Each drv As DataRowView In DataView_VIR_REPERE_BENEFICIAIRE
                            ReDim Preserve DVRows(DVRows.Length)
                            DVRows(DVRows.Length - 1) = drv
                        Next
                    Else
                        DVRows = DataView_VIR_REPERE_BENEFICIAIRE.FindRows(conditions)
                    End If
                ' SE_VIREUR_SOCIETE_BENEFICIAIRE reads DataView_VIREUR_SOCIETE_BENEFICAIRE, which
                ' has the same spelling as its VIR counterpart above.
                Case ListeBDDMemoire.SE_VIREUR_SOCIETE_BENEFICIAIRE
                    If conditions Is Nothing OrElse conditions.Length = 0 Then
                        For Each drv As DataRowView In DataView_VIREUR_SOCIETE_BENEFICAIRE
                            ReDim Preserve DVRows(DVRows.Length)
                            DVRows(DVRows.Length - 1) = drv
                        Next
                    Else
                        DVRows = DataView_VIREUR_SOCIETE_BENEFICAIRE.FindRows(conditions)
                    End If

                ' The VIR and VIREUR domiciliation names are separate views. Nothing here falls
                ' back from one to the other, so a caller must pick the name for the side it
                ' wants.
                Case ListeBDDMemoire.SE_VIR_DOMICILIATION_BENEFICIAIRE
                    If conditions Is Nothing OrElse conditions.Length = 0 Then
                        For Each drv As DataRowView In DataView_VIR_DOMICILIATION_BENEFICIAIRE
                            ReDim Preserve DVRows(DVRows.Length)
                            DVRows(DVRows.Length - 1) = drv
                        Next
                    Else
                        DVRows = DataView_VIR_DOMICILIATION_BENEFICIAIRE.FindRows(conditions)
                    End If
                Case ListeBDDMemoire.SE_VIREUR_DOMICILIATION_BENEFICIAIRE
                    If conditions Is Nothing OrElse conditions.Length = 0 Then
                        For Each drv As DataRowView In DataView_VIREUR_DOMICILIATION_BENEFICIAIRE
                            ReDim Preserve DVRows(DVRows.Length)
                            DVRows(DVRows.Length - 1) = drv
                        Next
                    Else
                        DVRows = DataView_VIREUR_DOMICILIATION_BENEFICIAIRE.FindRows(conditions)
                    End If
                    'Signature
                Case ListeBDDMemoire.ETEW_SIGN_SERVICE
                    ' This starts the six ETEW_SIGN Cases. Each uses the same all-rows-or-keyed
                    ' rule, and an empty result is a zero-length array, never Nothing.
                    If conditions Is Nothing OrElse conditions.Length = 0 Then
                        For Each drv As DataRowView In DataView_ETEW_SIGN_SERVICE
                            ReDim Preserve DVRows(DVRows.Length)
                            DVRows(DVRows.Length - 1) = drv
                        Next
                    Else
                        DVRows = DataView_ETEW_SIGN_SERVICE.FindRows(conditions)
                    End If
                ' Select Case compares the name with each Case from top to bottom and runs only
                ' the first match. If two ListeBDDMemoire constants ever held the same value, the
                ' later Case would never be reached.
                Case ListeBDDMemoire.ETEW_SIGN_SUPER_SIGNATAIRE
                    If conditions Is Nothing OrElse conditions.Length = 0 Then
                        For Each drv As DataRowView In DataView_ETEW_SIGN_SUPER_SIGNATAIRE
                            ReDim Preserve DVRows(DVRows.Length)
                            DVRows(DVRows.Length - 1) = drv
                        Next
                    Else
                        DVRows = DataView_ETEW_SIGN_SUPER_SIGNATAIRE.FindRows(conditions)
                    End If


                ' Row order in the all-rows branch follows the view's current Sort. Two calls can
                ' therefore return rows in a different order if the Sort is changed between them.
                Case ListeBDDMemoire.ETEW_SIGN_PROFIL
                    If conditions Is Nothing OrElse conditions.Length = 0 Then
                        For Each drv As DataRowView In DataView_ETEW_SIGN_PROFIL
                            ReDim Preserve DVRows(DVRows.Length)
                            DVRows(DVRows.Length - 1) = drv
                        Next
                    Else
                        DVRows = DataView_ETEW_SIGN_PROFIL.FindRows(conditions)
                    End If
                Case ListeBDDMemoire.ETEW_SIGN_P2P
                    If conditions Is Nothing OrElse conditions.Length = 0 Then
                        For Each drv As DataRowView In DataView_ETEW_SIGN_P2P
                            ReDim Preserve DVRows(DVRows.Length)
                            DVRows(DVRows.Length - 1) = drv
                        Next
                    Else
                        DVRows = DataView_ETEW_SIGN_P2P.FindRows(conditions)
                    End If
                ' A key lookup that finds nothing is not an error here. Only an exception reaches
                ' the Catch and turns the result into Nothing.
                Case ListeBDDMemoire.ETEW_SIGN_PANIER
                    If conditions Is Nothing OrElse conditions.Length = 0 Then
                        For Each drv As DataRowView In DataView_ETEW_SIGN_PANIER
                            ReDim Preserve DVRows(DVRows.Length)
                            DVRows(DVRows.Length - 1) = drv
                        Next
                    Else
                        DVRows = DataView_ETEW_SIGN_PANIER.FindRows(conditions)
                    End If
                Case ListeBDDMemoire.ETEW_SIGN_COLLEGE
                    If conditions Is Nothing OrElse conditions.Length = 0 Then
                        For Each drv As DataRowView In DataView_ETEW_SIGN_COLLEGE
                            ReDim Preserve DVRows(DVRows.Length)
                            DVRows(DVRows.Length - 1) = drv
                        Next
                    Else
                        DVRows = DataView_ETEW_SIGN_COLLEGE.FindRows(conditions)
                    End If
                    'FIN Signature
                Case ListeBDDMemoire.ZALVINIA_SMARTPHONES
                    ' This starts the eight ZALVINIA Cases, each with its own DataView field named
                    ' after the constant. The blank line after each FindRows carries no logic.
                    If conditions Is Nothing OrElse conditions.Length = 0 Then
                        For Each drv As DataRowView In DataView_ZALVINIA_SMARTPHONES
                            ReDim Preserve DVRows(DVRows.Length)
                            DVRows(DVRows.Length - 1) = drv
                        Next
                    Else
                        DVRows = DataView_ZALVINIA_SMARTPHONES.FindRows(conditions)

                    End If
                Case ListeBDDMemoire.ZALVINIA_VALID_PROFIL
                    If conditions Is Nothing OrElse conditions.Length = 0 Then
                        For Each drv As DataRowView In DataView_ZALVINIA_VALID_PROFIL
                            ReDim Preserve DVRows(DVRows.Length)
                            DVRows(DVRows.Length - 1) = drv
                        Next
                    Else
                        DVRows = DataView_ZALVINIA_VALID_PROFIL.FindRows(conditions)

                    End If
                Case ListeBDDMemoire.ZALVINIA_SYNC_FILE_ZALVINIA
                    If conditions Is Nothing OrElse conditions.Length = 0 Then
                        For Each drv As DataRowView In DataView_ZALVINIA_SYNC_FILE_ZALVINIA
                            ReDim Preserve DVRows(DVRows.Length)
                            DVRows(DVRows.Length - 1) = drv
                        Next
                    Else
                        DVRows = DataView_ZALVINIA_SYNC_FILE_ZALVINIA.FindRows(conditions)

                    End If
                ' As in every branch, a failing FindRows here returns Nothing without any alert,
                ' because only the three bank-reference names can alert.
                Case ListeBDDMemoire.ZALVINIA_SYNC_REL_ZALVINIA
                    If conditions Is Nothing OrElse conditions.Length = 0 Then
                        For Each drv As DataRowView In DataView_ZALVINIA_SYNC_REL_ZALVINIA
                            ReDim Preserve DVRows(DVRows.Length)
                            DVRows(DVRows.Length - 1) = drv
                        Next
                    Else
                        DVRows = DataView_ZALVINIA_SYNC_REL_ZALVINIA.FindRows(conditions)

                    End If
                Case ListeBDDMemoire.ZALVINIA_LISTEUR_FILE_ZALVINIA
                    If conditions Is Nothing OrElse conditions.Length = 0 Then
                        For Each drv As DataRowView In DataView_ZALVINIA_LISTEUR_FILE_ZALVINIA
                            ReDim Preserve DVRows(DVRows.Length)
                            DVRows(DVRows.Length - 1) = drv
                        Next
                    Else
                        DVRows = DataView_ZALVINIA_LISTEUR_FILE_ZALVINIA.FindRows(conditions)

                    End If
                Case ListeBDDMemoire.ZALVINIA_VALID_SERVICE
                    If conditions Is Nothing OrElse conditions.Length = 0 Then
                        For Each drv As DataRowView In DataView_ZALVINIA_VALID_SERVICE
                            ReDim Preserve DVRows(DVRows.Length)
                            DVRows(DVRows.Length - 1) = drv
                        Next
                    Else
                        DVRows = DataView_ZALVINIA_VALID_SERVICE.FindRows(conditions)

                    End If
                Case ListeBDDMemoire.ZALVINIA_VALID_VALIDEUR
                    If conditions Is Nothing OrElse conditions.Length = 0 Then
                        For Each drv As DataRowView In DataView_ZALVINIA_VALID_VALIDEUR
                            ReDim Preserve DVRows(DVRows.Length)
                            DVRows(DVRows.Length - 1) = drv
                        Next
                    Else
                        DVRows = DataView_ZALVINIA_VALID_VALIDEUR.FindRows(conditions)

                    End If
                ' AUTH_SEV2 ends the ZALVINIA group. Its view field keeps the full constant
                ' suffix.
                Case ListeBDDMemoire.ZALVINIA_AUTH_SEV2
                    If conditions Is Nothing OrElse conditions.Length = 0 Then
                        For Each drv As DataRowView In DataView_ZALVINIA_AUTH_SEV2
                            ReDim Preserve DVRows(DVRows.Length)
                            DVRows(DVRows.Length - 1) = drv
                        Next
                    Else
                        DVRows = DataView_ZALVINIA_AUTH_SEV2.FindRows(conditions)

                    End If
                ' SE_REL_RELEVE reads DataView_SE_REL_RELEVE, which keeps the SE_ prefix. SE_SOC,
                ' by contrast, reads DataView_SOC without it.
                Case ListeBDDMemoire.SE_REL_RELEVE
                    If conditions Is Nothing OrElse conditions.Length = 0 Then
                        For Each drv As DataRowView In DataView_SE_REL_RELEVE
                            ReDim Preserve DVRows(DVRows.Length)
                            DVRows(DVRows.Length - 1) = drv
                        Next
                    Else
                        DVRows = DataView_SE_REL_RELEVE.FindRows(conditions)

                    End If
                ' This starts the four PRE Cases: destinataire, domiciliation, repere and societe.
                ' Each uses the shared pattern unchanged.
                Case ListeBDDMemoire.PRE_DESTINATAIRE
                    If conditions Is Nothing OrElse conditions.Length = 0 Then
                        For Each drv As DataRowView In DataView_PRE_DESTINATAIRE
                            ReDim Preserve DVRows(DVRows.Length)
                            DVRows(DVRows.Length - 1) = drv
                        Next
                    Else
                        DVRows = DataView_PRE_DESTINATAIRE.FindRows(conditions)

                    End If
                Case ListeBDDMemoire.PRE_DOMICILIATION_DESTINATAIRE
                    If conditions Is Nothing OrElse conditions.Length = 0 Then
                        For Each drv As DataRowView In DataView_PRE_DOMICILIATION_DESTINATAIRE
                            ReDim Preserve DVRows(DVRows.Length)
                            DVRows(DVRows.Length - 1) = drv
                        Next
                    Else
                        DVRows = DataView_PRE_DOMICILIATION_DESTINATAIRE.FindRows(conditions)

                    End If
                Case ListeBDDMemoire.PRE_REPERE_DESTINATAIRE
                    If conditions Is Nothing OrElse conditions.Length = 0 Then
                        For Each drv As DataRowView In DataView_PRE_REPERE_DESTINATAIRE
                            ReDim Preserve DVRows(DVRows.Length)
                            DVRows(DVRows.Length - 1) = drv
                        Next
                    Else
                        DVRows = DataView_PRE_REPERE_DESTINATAIRE.FindRows(conditions)

                    End If
                Case ListeBDDMemoire.PRE_SOCIETE_DESTINATAIRE
                    If conditions Is Nothing OrElse conditions.Length = 0 Then
                        For Each drv As DataRowView In DataView_PRE_SOCIETE_DESTINATAIRE
                            ReDim Preserve DVRows(DVRows.Length)
                            DVRows(DVRows.Length - 1) = drv
                        Next
                    Else
                        DVRows = DataView_PRE_SOCIETE_DESTINATAIRE.FindRows(conditions)

                    End If

                ' SDD Cases are spread across this Select rather than grouped together. Search the
                ' whole list when checking whether an SDD name is already handled.
                Case ListeBDDMemoire.SDD_DOMICILIATION_DESTINATAIRE
                    If conditions Is Nothing OrElse conditions.Length = 0 Then
                        For Each drv As DataRowView In DataView_SDD_DOMICILIATION_DESTINATAIRE
                            ReDim Preserve DVRows(DVRows.Length)
                            DVRows(DVRows.Length - 1) = drv
                        Next
                    Else
                        DVRows = DataView_SDD_DOMICILIATION_DESTINATAIRE.FindRows(conditions)
                    End If
                Case ListeBDDMemoire.SDD_HISTO_MANDAT
                    If conditions Is Nothing OrElse conditions.Length = 0 Then
                        For Each drv As DataRowView In DataView_SDD_HISTO_MANDAT
                            ReDim Preserve DVRows(DVRows.Length)
                            DVRows(DVRows.Length - 1) = drv
                        Next
                    Else
                        DVRows = DataView_SDD_HISTO_MANDAT.FindRows(conditions)
                    End If
                ' This starts the five SCT Cases. Their keyed branch requires the same sort-column
                ' count rule as every other view.
                Case ListeBDDMemoire.SCT_DOMICILIATION_BENEFICIAIRE
                    If conditions Is Nothing OrElse conditions.Length = 0 Then
                        For Each drv As DataRowView In DataView_SCT_DOMICILIATION_BENEFICIAIRE
                            ReDim Preserve DVRows(DVRows.Length)
                            DVRows(DVRows.Length - 1) = drv
                        Next
                    Else
                        DVRows = DataView_SCT_DOMICILIATION_BENEFICIAIRE.FindRows(conditions)
                    End If
                Case ListeBDDMemoire.SCT_BENEFICIAIRE
                    If conditions Is Nothing OrElse conditions.Length = 0 Then
                        For Each drv As DataRowView In DataView_SCT_BENEFICIAIRE
                            ReDim Preserve DVRows(DVRows.Length)
                            DVRows(DVRows.Length - 1) = drv
                        Next
                    Else
                        DVRows = DataView_SCT_BENEFICIAIRE.FindRows(conditions)
                    End If

                Case ListeBDDMemoire.SCT_SOCIETE_BENEFICIAIRE
                    If conditions Is Nothing OrElse conditions.Length = 0 Then
                        For Each drv As DataRowView In DataView_SCT_SOCIETE_BENEFICIAIRE
                            ReDim Preserve DVRows(DVRows.Length)
                            DVRows(DVRows.Length - 1) = drv
                        Next
                    Else
                        DVRows = DataView_SCT_SOCIETE_BENEFICIAIRE.FindRows(conditions)
                    End If
                ' SCT_BANQUE, SMR_BANQUE, SDD_BANQUE and SDD_B2B_BANQUE are four distinct views. A
                ' key valid on one is only meaningful on the others if their Sort columns match.
                Case ListeBDDMemoire.SCT_BANQUE
                    If conditions Is Nothing OrElse conditions.Length = 0 Then
                        For Each drv As DataRowView In DataView_SCT_BANQUE
                            ReDim Preserve DVRows(DVRows.Length)
                            DVRows(DVRows.Length - 1) = drv
                        Next
                    Else
                        DVRows = DataView_SCT_BANQUE.FindRows(conditions)
                    End If
                Case ListeBDDMemoire.SCT_REPERE_BENEFICIAIRE
                    If conditions Is Nothing OrElse conditions.Length = 0 Then
                        For Each drv As DataRowView In DataView_SCT_REPERE_BENEFICIAIRE
                            ReDim Preserve DVRows(DVRows.Length)
                            DVRows(DVRows.Length - 1) = drv
                        Next
                    Else
                        DVRows = DataView_SCT_REPERE_BENEFICIAIRE.FindRows(conditions)
                    End If
                Case ListeBDDMemoire.SMR_DOMICILIATION_DESTINATAIRE
                    If conditions Is Nothing OrElse conditions.Length = 0 Then
                        For Each drv As DataRowView In DataView_SMR_DOMICILIATION_DESTINATAIRE
                            ReDim Preserve DVRows(DVRows.Length)
                            DVRows(DVRows.Length - 1) = drv
                        Next
                    Else
                        DVRows = DataView_SMR_DOMICILIATION_DESTINATAIRE.FindRows(conditions)
                    End If
                Case ListeBDDMemoire.SMR_DESTINATAIRE
                    If conditions Is Nothing OrElse conditions.Length = 0 Then
                        For Each drv As DataRowView In DataView_SMR_DESTINATAIRE
                            ReDim Preserve DVRows(DVRows.Length)
                            DVRows(DVRows.Length - 1) = drv
                        Next
                    Else
                        DVRows = DataView_SMR_DESTINATAIRE.FindRows(conditions)
                    End If
                ' The LOG_SUIVI_FLUX_JOIN_CONTENU_FICHIER view is looked up like any other. Its
                ' keys are matched only against that view's own Sort columns.
                Case ListeBDDMemoire.LOG_SUIVI_FLUX_JOIN_CONTENU_FICHIER
                    If conditions Is Nothing OrElse conditions.Length = 0 Then
                        For Each drv As DataRowView In DataView_LOG_SUIVI_FLUX_JOIN_CONTENU_FICHIER
                            ReDim Preserve DVRows(DVRows.Length)
                            DVRows(DVRows.Length - 1) = drv
                        Next
                    Else
                        DVRows = DataView_LOG_SUIVI_FLUX_JOIN_CONTENU_FICHIER.FindRows(conditions)
                    End If

                Case ListeBDDMemoire.SMR_DEMANDE_REGLEMENT
                    If conditions Is Nothing OrElse conditions.Length = 0 Then
                        For Each drv As DataRowView In DataView_SMR_DEMANDE_REGLEMENT
                            ReDim Preserve DVRows(DVRows.Length)
                            DVRows(DVRows.Length - 1) = drv
                        Next
                    Else
                        DVRows = DataView_SMR_DEMANDE_REGLEMENT.FindRows(conditions)
                    End If
                ' SMR_DEMANDE_REGLEMENT_MSGID_MSVID selects
                ' DataView_SMR_SMR_DEMANDE_REGLEMENT_MSGID_MSVID, with a doubled prefix. Copy that
                ' field name as written when touching this Case.
                Case ListeBDDMemoire.SMR_DEMANDE_REGLEMENT_MSGID_MSVID
                    If conditions Is Nothing OrElse conditions.Length = 0 Then
                        For Each drv As DataRowView In DataView_SMR_SMR_DEMANDE_REGLEMENT_MSGID_MSVID
                            ReDim Preserve DVRows(DVRows.Length)
                            DVRows(DVRows.Length - 1) = drv
                        Next
                    Else
                        DVRows = DataView_SMR_SMR_DEMANDE_REGLEMENT_MSGID_MSVID.FindRows(conditions)
                    End If

                Case ListeBDDMemoire.SMR_REMISE_DRE
                    If conditions Is Nothing OrElse conditions.Length = 0 Then
                        For Each drv As DataRowView In DataView_SMR_REMISE_DRE
                            ReDim Preserve DVRows(DVRows.Length)
                            DVRows(DVRows.Length - 1) = drv
                        Next
                    Else
                        DVRows = DataView_SMR_REMISE_DRE.FindRows(conditions)
                    End If
                Case ListeBDDMemoire.SMR_PARAMS_DIVERS
                    If conditions Is Nothing OrElse conditions.Length = 0 Then
                        For Each drv As DataRowView In DataView_SMR_PARAMS_DIVERS
                            ReDim Preserve DVRows(DVRows.Length)
                            DVRows(DVRows.Length - 1) = drv
                        Next
                    Else
                        DVRows = DataView_SMR_PARAMS_DIVERS.FindRows(conditions)
                    End If
                ' The all-rows branch holds references only, so a later change to the view's rows
                ' can affect the DataRowView items already returned.
                Case ListeBDDMemoire.SMR_HISTO_DRE
                    If conditions Is Nothing OrElse conditions.Length = 0 Then
                        For Each drv As DataRowView In DataView_SMR_HISTO_DRE
                            ReDim Preserve DVRows(DVRows.Length)
                            DVRows(DVRows.Length - 1) = drv
                        Next
                    Else
                        DVRows = DataView_SMR_HISTO_DRE.FindRows(conditions)
                    End If
                Case ListeBDDMemoire.SMR_SOCIETE_DESTINATAIRE
                    If conditions Is Nothing OrElse conditions.Length = 0 Then
                        For Each drv As DataRowView In DataView_SMR_SOCIETE_DESTINATAIRE
                            ReDim Preserve DVRows(DVRows.Length)
                            DVRows(DVRows.Length - 1) = drv
                        Next
                    Else
                        DVRows = DataView_SMR_SOCIETE_DESTINATAIRE.FindRows(conditions)
                    End If
                Case ListeBDDMemoire.SMR_BANQUE
                    If conditions Is Nothing OrElse conditions.Length = 0 Then
                        For Each drv As DataRowView In DataView_SMR_BANQUE
                            ReDim Preserve DVRows(DVRows.Length)
                            DVRows(DVRows.Length - 1) = drv
                        Next
                    Else
                        DVRows = DataView_SMR_BANQUE.FindRows(conditions)
                    End If
                Case ListeBDDMemoire.SMR_REPERE_DESTINATAIRE
                    If conditions Is Nothing OrElse conditions.Length = 0 Then
                        For Each drv As DataRowView In DataView_SMR_REPERE_DESTINATAIRE
                            ReDim Preserve DVRows(DVRows.Length)
                            DVRows(DVRows.Length - 1) = drv
                        Next
                    Else
                        DVRows = DataView_SMR_REPERE_DESTINATAIRE.FindRows(conditions)
                    End If
                Case ListeBDDMemoire.SDD_DESTINATAIRE
                    If conditions Is Nothing OrElse conditions.Length = 0 Then
                        For Each drv As DataRowView In DataView_SDD_DESTINATAIRE
                            ReDim Preserve DVRows(DVRows.Length)
                            DVRows(DVRows.Length - 1) = drv
                        Next
                    Else
                        DVRows = DataView_SDD_DESTINATAIRE.FindRows(conditions)
                    End If
                ' SDD_DESTINATAIRE_LEFT_JOIN_DOMICILIATION_DESTINATAIRE is handled like a plain
                ' table. Keyed lookups compare against its Sort columns, and listing all rows
                ' returns every row the view exposes.
                Case ListeBDDMemoire.SDD_DESTINATAIRE_LEFT_JOIN_DOMICILIATION_DESTINATAIRE
                    If conditions Is Nothing OrElse conditions.Length = 0 Then
                        For Each drv As DataRowView In DataView_SDD_DESTINATAIRE_LEFT_JOIN_DOMICILIATION_DESTINATAIRE
                            ReDim Preserve DVRows(DVRows.Length)
                            DVRows(DVRows.Length - 1) = drv
                        Next
                    Else
                        DVRows = DataView_SDD_DESTINATAIRE_LEFT_JOIN_DOMICILIATION_DESTINATAIRE.FindRows(conditions)
                    End If
                Case ListeBDDMemoire.SDD_BANQUE
                    If conditions Is Nothing OrElse conditions.Length = 0 Then
                        For Each drv As DataRowView In DataView_SDD_BANQUE
                            ReDim Preserve DVRows(DVRows.Length)
                            DVRows(DVRows.Length - 1) = drv
                        Next
                    Else
                        DVRows = DataView_SDD_BANQUE.FindRows(conditions)
                    End If
                Case ListeBDDMemoire.SDD_MANDAT
                    If conditions Is Nothing OrElse conditions.Length = 0 Then
                        For Each drv As DataRowView In DataView_SDD_MANDAT
                            ReDim Preserve DVRows(DVRows.Length)
                            DVRows(DVRows.Length - 1) = drv
                        Next
                    Else
                        DVRows = DataView_SDD_MANDAT.FindRows(conditions)
                    End If
                ' SDD_MANDAT_REF and SDD_MANDAT are separate Cases with separate views. A key
                ' meant for one is not tried on the other.
                Case ListeBDDMemoire.SDD_MANDAT_REF
                    If conditions Is Nothing OrElse conditions.Length = 0 Then
                        For Each drv As DataRowView In DataView_SDD_MANDAT_REF
                            ReDim Preserve DVRows(DVRows.Length)
                            DVRows(DVRows.Length - 1) = drv
                        Next
                    Else
                        DVRows = DataView_SDD_MANDAT_REF.FindRows(conditions)
                    End If
                Case ListeBDDMemoire.SDD_SOCIETE_DESTINATAIRE
                    If conditions Is Nothing OrElse conditions.Length = 0 Then
                        For Each drv As DataRowView In DataView_SDD_SOCIETE_DESTINATAIRE
                            ReDim Preserve DVRows(DVRows.Length)
                            DVRows(DVRows.Length - 1) = drv
                        Next
                    Else
                        DVRows = DataView_SDD_SOCIETE_DESTINATAIRE.FindRows(conditions)
                    End If
                ' This starts the six SDD_B2B Cases. They mirror the plain SDD ones but read their
                ' own views, so results never mix between the two families.
                Case ListeBDDMemoire.SDD_B2B_DOMICILIATION_DESTINATAIRE
                    If conditions Is Nothing OrElse conditions.Length = 0 Then
                        For Each drv As DataRowView In DataView_SDD_B2B_DOMICILIATION_DESTINATAIRE
                            ReDim Preserve DVRows(DVRows.Length)
                            DVRows(DVRows.Length - 1) = drv
                        Next
                    Else
                        DVRows = DataView_SDD_B2B_DOMICILIATION_DESTINATAIRE.FindRows(conditions)
                    End If
                Case ListeBDDMemoire.SDD_B2B_DESTINATAIRE
                    If conditions Is Nothing OrElse conditions.Length = 0 Then
                        For Each drv As DataRowView In DataView_SDD_B2B_DESTINATAIRE
                            ReDim Preserve DVRows(DVRows.Length)
                            DVRows(DVRows.Length - 1) = drv
                        Next
                    Else
                        DVRows = DataView_SDD_B2B_DESTINATAIRE.FindRows(conditions)
                    End If
                Case ListeBDDMemoire.SDD_B2B_BANQUE
                    If conditions Is Nothing OrElse conditions.Length = 0 Then
                        For Each drv As DataRowView In DataView_SDD_B2B_BANQUE
                            ReDim Preserve DVRows(DVRows.Length)
                            DVRows(DVRows.Length - 1) = drv
                        Next
                    Else
                        DVRows = DataView_SDD_B2B_BANQUE.FindRows(conditions)
                    End If
                Case ListeBDDMemoire.SDD_B2B_MANDAT
                    If conditions Is Nothing OrElse conditions.Length = 0 Then
                        For Each drv As DataRowView In DataView_SDD_B2B_MANDAT
                            ReDim Preserve DVRows(DVRows.Length)
                            DVRows(DVRows.Length - 1) = drv
                        Next
                    Else
                        DVRows = DataView_SDD_B2B_MANDAT.FindRows(conditions)
                    End If
                Case ListeBDDMemoire.SDD_B2B_HISTO_MANDAT
                    If conditions Is Nothing OrElse conditions.Length = 0 Then
                        For Each drv As DataRowView In DataView_SDD_B2B_HISTO_MANDAT
                            ReDim Preserve DVRows(DVRows.Length)
                            DVRows(DVRows.Length - 1) = drv
                        Next
                    Else
                        DVRows = DataView_SDD_B2B_HISTO_MANDAT.FindRows(conditions)
                    End If
                Case ListeBDDMemoire.SDD_B2B_SOCIETE_DESTINATAIRE
                    If conditions Is Nothing OrElse conditions.Length = 0 Then
                        For Each drv As DataRowView In DataView_SDD_B2B_SOCIETE_DESTINATAIRE
                            ReDim Preserve DVRows(DVRows.Length)
                            DVRows(DVRows.Length - 1) = drv
                        Next
                    Else
                        DVRows = DataView_SDD_B2B_SOCIETE_DESTINATAIRE.FindRows(conditions)
                    End If
                ' COURS_DEVISES is the last Case. Any other name skips the Select, leaving DVRows
                ' as the empty array from the start.
                Case ListeBDDMemoire.COURS_DEVISES
                    If conditions Is Nothing OrElse conditions.Length = 0 Then
                        For Each drv As DataRowView In DataView_COURS_DEVISES
                            ReDim Preserve DVRows(DVRows.Length)
                            DVRows(DVRows.Length - 1) = drv
                        Next
                    Else
                        DVRows = DataView_COURS_DEVISES.FindRows(conditions)
                    End If

            End Select
        Catch ex As Exception
            ' The If is evaluated only after a failure, so an exception from InitialisationBase is
            ' reported the same way as one from FindRows. Only the three bank-reference names, and
            ' only when blnAfficherMessage is True, raise alert 8108 through Alerte1. The alert
            ' receives the name, a vbLf & vbCr break, the exception text in parentheses, and the
            ' name again as a separate argument. Every other failure, and these three names when
            ' blnAfficherMessage is False, returns without any message.
            If (strNomTableDataView = ListeBDDMemoire.SWIFT_BICPlusIBAN_Banque _
                    OrElse strNomTableDataView = ListeBDDMemoire.BPBICSEPA _
                    OrElse strNomTableDataView = ListeBDDMemoire.SWIFT_BICPlusIBAN_TailleCodeBanque) _
                    AndAlso blnAfficherMessage = True Then
                'Erreur0100
                'Votre base de données locale n'est pas à jour
                Alerte1.AlerteAfficherMessage(8108, strNomTableDataView & vbLf & vbCr & " (" & ex.Message & ")", strNomTableDataView, "")
            End If
            ' On any exception, Nothing is returned rather than the partly built DVRows. A failure
            ' midway through an all-rows copy therefore never hands back a truncated list.
            Return Nothing
        End Try
        ' Reached both on success and when no Case matched. In the no-match case, DVRows is still
        ' the zero-length array from the start.
        Return DVRows
    End Function

#End Region

#End Region

End Module

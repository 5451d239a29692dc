' Adds one row to one of the module's in-memory DataViews, chosen by table name, and fills it from
' two parallel arrays of column names and values. The arrays are checked first, InitialisationBase
' is called with the name, and a Select Case picks the matching shared DataView field. For that
' view the code opens a pending row with AddNew, assigns each value to the column at the same
' index, and commits the row with EndEdit. The DataViews are module-level state, so a row
' committed here is visible to any other code in the module that reads the same view. Every
' failure returns False, and a row that was started but not committed is cancelled.
Imports ADODB
Imports Log
Imports System.Windows.Forms


Partial Public Module BaseDeDonnees

#Region "InsertionBdd"


#Region "InsertionMemoire"

    ''' <summary>
    ''' Insertion d'une ligne dans la bdd mémoire
    ''' </summary>
    ''' <param name="colonnes">les noms des colonnes</param>
    ''' <param name="valeurs">les valeurs</param>
    ''' <param name="strNomTableDataView">le nom de la table à ajouter</param>
    ''' <returns>True si réussi</returns>
    Public Function InsertionDonneesMemoire(ByVal colonnes As String(), ByVal valeurs As Object(), ByVal strNomTableDataView As String) As Boolean
        ' All failures, including null arrays, surface as False rather than an exception. The
        ' caller cannot tell a rejected call from one that failed partway through.
        ' The row being added, cancelled in the Catch when it could not be committed.
        Dim drvNouvelle As DataRowView = Nothing
        Try
            ' The arrays are parallel: colonnes(i) names the column that receives valeurs(i). For
            ' example, three names with two values fail here, and so do two empty arrays. Both
            ' return before InitialisationBase runs and before any view is touched.
            If colonnes.Length <> valeurs.Length OrElse colonnes.Length = 0 Then
                Return False
            End If
            ' This runs with the table name before the Select looks at any view. It runs for every
            ' name that passes the length check, including names that later fall to Case Else, so
            ' its effects happen even when the method returns False.
            InitialisationBase(strNomTableDataView, Nothing, Nothing, False)

            ' The match is on the exact string. A table name that matches no case adds nothing,
            ' skips the Catch and returns False. A new in-memory table therefore needs its
            ' own case here to get a row.
            Select Case strNomTableDataView
                ' Each supported case follows the same steps: AddNew, then one assignment per
                ' index, then EndEdit. Supporting another table means repeating this block with
                ' that table's view.
                Case ListeBDDMemoire.BANQUE_BANQUE
                    ' AddNew creates a row that is pending in the view and is not yet in the
                    ' table. If the view refuses new rows, AddNew throws before drvNouvelle is
                    ' set, so the Catch has no row to cancel.
                    drvNouvelle = DataView_300_BANQUE.AddNew
                    With drvNouvelle
                        ' The loop runs from 0 to colonnes.Length - 1, and the earlier length
                        ' check makes the same index valid in valeurs. Columns that are not named
                        ' keep the table's default value for that column.
                        For index As Integer = 0 To colonnes.Length - 1
                            ' Assignment is by column name. With colonnes {"A", "A"} and valeurs
                            ' {1, 2}, the second pass overwrites the first and A ends as 2. An
                            ' unknown column name, or a value that cannot be converted to the
                            ' column's type, throws, and the Catch cancels the row.
                            .Item(colonnes(index)) = valeurs(index)
                        Next
                        ' This commits the row into the view's underlying DataTable. Table
                        ' constraints such as unique keys or non-null columns are enforced here,
                        ' so a violation throws from EndEdit and the Catch cancels the row rather
                        ' than leaving it pending.
                        .EndEdit()
                    End With
                Case ListeBDDMemoire.BANQUE_AGENCE
                    Throw New Global.System.NotImplementedException()
                Case ListeBDDMemoire.SWIFT_BICPlusIBAN_TailleCodeBanque
                    Throw New Global.System.NotImplementedException()
                Case ListeBDDMemoire.SWIFT_BICPlusIBAN_Banque
                    Throw New Global.System.NotImplementedException()
                Case ListeBDDMemoire.BPBICSEPA
                    Throw New Global.System.NotImplementedException()

                ' This uses the same fill-and-commit steps as the BANQUE case, aimed at
                ' DataView_SOC. The names in colonnes must exist in this view's table, and
                ' matching names in another view's table do not count.
                Case ListeBDDMemoire.SE_SOC
                    drvNouvelle = DataView_SOC.AddNew
                    With drvNouvelle
                        For index As Integer = 0 To colonnes.Length - 1
                            .Item(colonnes(index)) = valeurs(index)
                        Next
                        .EndEdit()
                    End With
                Case ListeBDDMemoire.SE_SOC_DOMICILIATION
                    drvNouvelle = DataView_SOC_DOMICILIATION.AddNew
                    With drvNouvelle
                        For index As Integer = 0 To colonnes.Length - 1
                            .Item(colonnes(index)) = valeurs(index)
                        Next
                        .EndEdit()
                    End With
                Case ListeBDDMemoire.SE_SOC_NO_EMETTEUR
                    drvNouvelle = DataView_SOC_NO_EMETTEUR.AddNew
                    With drvNouvelle
                        For index As Integer = 0 To colonnes.Length - 1
                            .Item(colonnes(index)) = valeurs(index)
                        Next
                        .EndEdit()
                    End With

                Case ListeBDDMemoire.SE_VIR_SOCIETE_BENEFICIAIRE
                    drvNouvelle = DataView_VIR_SOCIETE_BENEFICAIRE.AddNew
                    With drvNouvelle
                        For index As Integer = 0 To colonnes.Length - 1
                            .Item(colonnes(index)) = valeurs(index)
                        Next
                        .EndEdit()
                    End With
                Case ListeBDDMemoire.SE_VIREUR_SOCIETE_BENEFICIAIRE
                    Throw New Global.System.NotImplementedException()
                Case ListeBDDMemoire.SE_VIR_DOMICILIATION_BENEFICIAIRE
                    drvNouvelle = DataView_VIR_DOMICILIATION_BENEFICIAIRE.AddNew
                    With drvNouvelle
                        For index As Integer = 0 To colonnes.Length - 1
                            .Item(colonnes(index)) = valeurs(index)
                        Next
                        .EndEdit()
                    End With


                ' After it is committed, the row stays in the table even if the view's RowFilter
                ' hides it. A caller that reads this view afterwards may therefore not see the row
                ' it just added, even though the method returned True.
                Case ListeBDDMemoire.VIR_BENEFICIAIRE
                    drvNouvelle = DataView_VIR_BENEFICIAIRE.AddNew
                    With drvNouvelle
                        For index As Integer = 0 To colonnes.Length - 1
                            .Item(colonnes(index)) = valeurs(index)
                        Next
                        .EndEdit()
                    End With
                Case ListeBDDMemoire.VIR_REPERE_BENEFICIAIRE
                    drvNouvelle = DataView_VIR_REPERE_BENEFICIAIRE.AddNew
                    With drvNouvelle
                        For index As Integer = 0 To colonnes.Length - 1
                            .Item(colonnes(index)) = valeurs(index)
                        Next
                        .EndEdit()
                    End With


                Case ListeBDDMemoire.SE_VIREUR_DOMICILIATION_BENEFICIAIRE
                    Throw New Global.System.NotImplementedException()

                Case ListeBDDMemoire.ETEW_SIGN_SERVICE
                    Throw New Global.System.NotImplementedException()
                Case ListeBDDMemoire.ETEW_SIGN_SUPER_SIGNATAIRE
                    Throw New Global.System.NotImplementedException()
                Case ListeBDDMemoire.ETEW_SIGN_PROFIL
                    Throw New Global.System.NotImplementedException()
                Case ListeBDDMemoire.ETEW_SIGN_P2P
                    Throw New Global.System.NotImplementedException()
                Case ListeBDDMemoire.ETEW_SIGN_PANIER
                    Throw New Global.System.NotImplementedException()
                Case ListeBDDMemoire.ETEW_SIGN_COLLEGE
                    Throw New Global.System.NotImplementedException()
                Case ListeBDDMemoire.ZALVINIA_SMARTPHONES
                    Throw New Global.System.NotImplementedException()
                Case ListeBDDMemoire.ZALVINIA_VALID_PROFIL
                    Throw New Global.System.NotImplementedException()
                Case ListeBDDMemoire.ZALVINIA_SYNC_FILE_ZALVINIA
                    Throw New Global.System.NotImplementedException()
                Case ListeBDDMemoire.ZALVINIA_SYNC_REL_ZALVINIA
                    Throw New Global.System.NotImplementedException()
                Case ListeBDDMemoire.ZALVINIA_LISTEUR_FILE_ZALVINIA
                    Throw New Global.System.NotImplementedException()
                Case ListeBDDMemoire.ZALVINIA_VALID_SERVICE
                    Throw New Global.System.NotImplementedException()
                Case ListeBDDMemoire.ZALVINIA_VALID_VALIDEUR
                    Throw New Global.System.NotImplementedException()
                Case ListeBDDMemoire.ZALVINIA_AUTH_SEV2
                    Throw New Global.System.NotImplementedException()

                Case ListeBDDMemoire.SE_REL_RELEVE
                    Throw New Global.System.NotImplementedException()


                ' Each call adds to exactly one view. A destinataire row inserted here puts
                ' nothing into the related domiciliation, repere or societe views, so callers that
                ' need linked rows make one call per view.
                Case ListeBDDMemoire.PRE_DESTINATAIRE
                    drvNouvelle = DataView_PRE_DESTINATAIRE.AddNew
                    With drvNouvelle
                        For index As Integer = 0 To colonnes.Length - 1
                            .Item(colonnes(index)) = valeurs(index)
                        Next
                        .EndEdit()
                    End With


                Case ListeBDDMemoire.PRE_DOMICILIATION_DESTINATAIRE
                    drvNouvelle = DataView_PRE_DOMICILIATION_DESTINATAIRE.AddNew
                    With drvNouvelle
                        For index As Integer = 0 To colonnes.Length - 1
                            .Item(colonnes(index)) = valeurs(index)
                        Next
                        .EndEdit()
                    End With
                Case ListeBDDMemoire.PRE_REPERE_DESTINATAIRE
                    drvNouvelle = DataView_PRE_REPERE_DESTINATAIRE.AddNew
                    With drvNouvelle
                        For index As Integer = 0 To colonnes.Length - 1
                            .Item(colonnes(index)) = valeurs(index)
                        Next
                        .EndEdit()
                    End With
                Case ListeBDDMemoire.PRE_SOCIETE_DESTINATAIRE
                    drvNouvelle = DataView_PRE_SOCIETE_DESTINATAIRE.AddNew
                    With drvNouvelle
                        For index As Integer = 0 To colonnes.Length - 1
                            .Item(colonnes(index)) = valeurs(index)
                        Next
                        .EndEdit()
                    End With

                Case ListeBDDMemoire.SDD_DOMICILIATION_DESTINATAIRE
                    drvNouvelle = DataView_SDD_DOMICILIATION_DESTINATAIRE.AddNew
                    With drvNouvelle
                        For index As Integer = 0 To colonnes.Length - 1
                            .Item(colonnes(index)) = valeurs(index)
                        Next
                        .EndEdit()
                    End With
                ' A history view gets a row like any other view. Nothing here reads existing rows,
                ' so a duplicate entry is rejected only if the table has a key that EndEdit
                ' enforces.
                Case ListeBDDMemoire.SDD_HISTO_MANDAT
                    drvNouvelle = DataView_SDD_HISTO_MANDAT.AddNew
                    With drvNouvelle
                        For index As Integer = 0 To colonnes.Length - 1
                            .Item(colonnes(index)) = valeurs(index)
                        Next
                        .EndEdit()
                    End With

                Case ListeBDDMemoire.SCT_DOMICILIATION_BENEFICIAIRE
                    drvNouvelle = DataView_SCT_DOMICILIATION_BENEFICIAIRE.AddNew
                    With drvNouvelle
                        For index As Integer = 0 To colonnes.Length - 1
                            .Item(colonnes(index)) = valeurs(index)
                        Next
                        .EndEdit()
                    End With

                Case ListeBDDMemoire.SCT_BENEFICIAIRE
                    drvNouvelle = DataView_SCT_BENEFICIAIRE.AddNew
                    With drvNouvelle
                        For index As Integer = 0 To colonnes.Length - 1
                            .Item(colonnes(index)) = valeurs(index)
                        Next
                        .EndEdit()
                    End With
                Case ListeBDDMemoire.SCT_SOCIETE_BENEFICIAIRE
                    drvNouvelle = DataView_SCT_SOCIETE_BENEFICIAIRE.AddNew
                    With drvNouvelle
                        For index As Integer = 0 To colonnes.Length - 1
                            .Item(colonnes(index)) = valeurs(index)
                        Next
                        .EndEdit()
                    End With
                Case ListeBDDMemoire.SCT_BANQUE
                    drvNouvelle = DataView_SCT_BANQUE.AddNew
                    With drvNouvelle
                        For index As Integer = 0 To colonnes.Length - 1
                            .Item(colonnes(index)) = valeurs(index)
                        Next
                        .EndEdit()
                    End With
                Case ListeBDDMemoire.SCT_REPERE_BENEFICIAIRE
                    drvNouvelle = DataView_SCT_REPERE_BENEFICIAIRE.AddNew
                    With drvNouvelle
                        For index As Integer = 0 To colonnes.Length - 1
                            .Item(colonnes(index)) = valeurs(index)
                        Next
                        .EndEdit()
                    End With

                Case ListeBDDMemoire.SMR_DOMICILIATION_DESTINATAIRE
                    drvNouvelle = DataView_SMR_DOMICILIATION_DESTINATAIRE.AddNew
                    With drvNouvelle
                        For index As Integer = 0 To colonnes.Length - 1
                            .Item(colonnes(index)) = valeurs(index)
                        Next
                        .EndEdit()
                    End With

                Case ListeBDDMemoire.SMR_DESTINATAIRE
                    drvNouvelle = DataView_SMR_DESTINATAIRE.AddNew
                    With drvNouvelle
                        For index As Integer = 0 To colonnes.Length - 1
                            .Item(colonnes(index)) = valeurs(index)
                        Next
                        .EndEdit()
                    End With

                ' A DataView wraps a single DataTable, so this row lands in that one table with
                ' all the given columns, whatever the view's name suggests about joined data.
                Case ListeBDDMemoire.LOG_SUIVI_FLUX_JOIN_CONTENU_FICHIER
                    drvNouvelle = DataView_LOG_SUIVI_FLUX_JOIN_CONTENU_FICHIER.AddNew
                    With drvNouvelle
                        For index As Integer = 0 To colonnes.Length - 1
                            .Item(colonnes(index)) = valeurs(index)
                        Next
                        .EndEdit()
                    End With
                Case ListeBDDMemoire.SMR_DEMANDE_REGLEMENT
                    drvNouvelle = DataView_SMR_DEMANDE_REGLEMENT.AddNew
                    With drvNouvelle
                        For index As Integer = 0 To colonnes.Length - 1
                            .Item(colonnes(index)) = valeurs(index)
                        Next
                        .EndEdit()
                    End With
                Case ListeBDDMemoire.SMR_DEMANDE_REGLEMENT_MSGID_MSVID
                    drvNouvelle = DataView_SMR_SMR_DEMANDE_REGLEMENT_MSGID_MSVID.AddNew
                    With drvNouvelle
                        For index As Integer = 0 To colonnes.Length - 1
                            .Item(colonnes(index)) = valeurs(index)
                        Next
                        .EndEdit()
                    End With


                ' This uses the same steps as the other SMR cases, sending the row to
                ' DataView_SMR_REMISE_DRE. The values are stored exactly as given, with no
                ' formatting or conversion beyond what the column type forces on assignment.
                Case ListeBDDMemoire.SMR_REMISE_DRE
                    drvNouvelle = DataView_SMR_REMISE_DRE.AddNew
                    With drvNouvelle
                        For index As Integer = 0 To colonnes.Length - 1
                            .Item(colonnes(index)) = valeurs(index)
                        Next
                        .EndEdit()
                    End With
                Case ListeBDDMemoire.SMR_PARAMS_DIVERS
                    drvNouvelle = DataView_SMR_PARAMS_DIVERS.AddNew
                    With drvNouvelle
                        For index As Integer = 0 To colonnes.Length - 1
                            .Item(colonnes(index)) = valeurs(index)
                        Next
                        .EndEdit()
                    End With
                Case ListeBDDMemoire.SMR_HISTO_DRE
                    drvNouvelle = DataView_SMR_HISTO_DRE.AddNew
                    With drvNouvelle
                        For index As Integer = 0 To colonnes.Length - 1
                            .Item(colonnes(index)) = valeurs(index)
                        Next
                        .EndEdit()
                    End With
                Case ListeBDDMemoire.SMR_SOCIETE_DESTINATAIRE
                    drvNouvelle = DataView_SMR_SOCIETE_DESTINATAIRE.AddNew
                    With drvNouvelle
                        For index As Integer = 0 To colonnes.Length - 1
                            .Item(colonnes(index)) = valeurs(index)
                        Next
                        .EndEdit()
                    End With
                Case ListeBDDMemoire.SMR_BANQUE
                    drvNouvelle = DataView_SMR_BANQUE.AddNew
                    With drvNouvelle
                        For index As Integer = 0 To colonnes.Length - 1
                            .Item(colonnes(index)) = valeurs(index)
                        Next
                        .EndEdit()
                    End With
                Case ListeBDDMemoire.SMR_REPERE_DESTINATAIRE
                    drvNouvelle = DataView_SMR_REPERE_DESTINATAIRE.AddNew
                    With drvNouvelle
                        For index As Integer = 0 To colonnes.Length - 1
                            .Item(colonnes(index)) = valeurs(index)
                        Next
                        .EndEdit()
                    End With

                ' The SDD destinataire view receives the row alone. As with the other cases,
                ' values are not compared with the banque, mandat or societe views, so consistency
                ' across these views is left to the caller and to each table's own constraints.
                Case ListeBDDMemoire.SDD_DESTINATAIRE
                    drvNouvelle = DataView_SDD_DESTINATAIRE.AddNew
                    With drvNouvelle
                        For index As Integer = 0 To colonnes.Length - 1
                            .Item(colonnes(index)) = valeurs(index)
                        Next
                        .EndEdit()
                    End With
                ' This view also wraps one DataTable, so the inserted row goes to that table only.
                ' The values are not split across the two sources that the name refers to.
                Case ListeBDDMemoire.SDD_DESTINATAIRE_LEFT_JOIN_DOMICILIATION_DESTINATAIRE
                    drvNouvelle = DataView_SDD_DESTINATAIRE_LEFT_JOIN_DOMICILIATION_DESTINATAIRE.AddNew
                    With drvNouvelle
                        For index As Integer = 0 To colonnes.Length - 1
                            .Item(colonnes(index)) = valeurs(index)
                        Next
                        .EndEdit()
                    End With

                Case ListeBDDMemoire.SDD_BANQUE
                    drvNouvelle = DataView_SDD_BANQUE.AddNew
                    With drvNouvelle
                        For index As Integer = 0 To colonnes.Length - 1
                            .Item(colonnes(index)) = valeurs(index)
                        Next
                        .EndEdit()
                    End With

                ' No lookup guards against a mandate that already exists. Two calls with the same
                ' values add two rows unless the table's constraints reject the second one at
                ' EndEdit.
                Case ListeBDDMemoire.SDD_MANDAT
                    drvNouvelle = DataView_SDD_MANDAT.AddNew
                    With drvNouvelle
                        For index As Integer = 0 To colonnes.Length - 1
                            .Item(colonnes(index)) = valeurs(index)
                        Next
                        .EndEdit()
                    End With
                Case ListeBDDMemoire.SDD_MANDAT_REF
                    drvNouvelle = DataView_SDD_MANDAT_REF.AddNew
                    With drvNouvelle
                        For index As Integer = 0 To colonnes.Length - 1
                            .Item(colonnes(index)) = valeurs(index)
                        Next
                        .EndEdit()
                    End With
                Case ListeBDDMemoire.SDD_SOCIETE_DESTINATAIRE
                    drvNouvelle = DataView_SDD_SOCIETE_DESTINATAIRE.AddNew
                    With drvNouvelle
                        For index As Integer = 0 To colonnes.Length - 1
                            .Item(colonnes(index)) = valeurs(index)
                        Next
                        .EndEdit()
                    End With


                ' The B2B cases write to their own DataView fields. Which table each view wraps is
                ' decided elsewhere, so the column names passed in must match that view's table
                ' and not the plain SDD one.
                Case ListeBDDMemoire.SDD_B2B_DOMICILIATION_DESTINATAIRE
                    drvNouvelle = DataView_SDD_B2B_DOMICILIATION_DESTINATAIRE.AddNew
                    With drvNouvelle
                        For index As Integer = 0 To colonnes.Length - 1
                            .Item(colonnes(index)) = valeurs(index)
                        Next
                        .EndEdit()
                    End With
                Case ListeBDDMemoire.SDD_B2B_DESTINATAIRE
                    drvNouvelle = DataView_SDD_B2B_DESTINATAIRE.AddNew
                    With drvNouvelle
                        For index As Integer = 0 To colonnes.Length - 1
                            .Item(colonnes(index)) = valeurs(index)
                        Next
                        .EndEdit()
                    End With
                Case ListeBDDMemoire.SDD_B2B_BANQUE
                    drvNouvelle = DataView_SDD_B2B_BANQUE.AddNew
                    With drvNouvelle
                        For index As Integer = 0 To colonnes.Length - 1
                            .Item(colonnes(index)) = valeurs(index)
                        Next
                        .EndEdit()
                    End With
                ' The fill-and-commit steps are the same as above. A failure at any step cancels
                ' only this new row, and rows committed by earlier calls are not affected.
                Case ListeBDDMemoire.SDD_B2B_MANDAT
                    drvNouvelle = DataView_SDD_B2B_MANDAT.AddNew
                    With drvNouvelle
                        For index As Integer = 0 To colonnes.Length - 1
                            .Item(colonnes(index)) = valeurs(index)
                        Next
                        .EndEdit()
                    End With
                Case ListeBDDMemoire.SDD_B2B_HISTO_MANDAT
                    drvNouvelle = DataView_SDD_B2B_HISTO_MANDAT.AddNew
                    With drvNouvelle
                        For index As Integer = 0 To colonnes.Length - 1
                            .Item(colonnes(index)) = valeurs(index)
                        Next
                        .EndEdit()
                    End With
                ' This is the last supported case. Like every other supported case, it adds at
                ' most one row per call.
                Case ListeBDDMemoire.SDD_B2B_SOCIETE_DESTINATAIRE
                    drvNouvelle = DataView_SDD_B2B_SOCIETE_DESTINATAIRE.AddNew
                    With drvNouvelle
                        For index As Integer = 0 To colonnes.Length - 1
                            .Item(colonnes(index)) = valeurs(index)
                        Next
                        .EndEdit()
                    End With
                ' This branch returns before any AddNew, so drvNouvelle stays Nothing and no row
                ' is left pending. InitialisationBase has still run for the name.
                Case Else
                    Return False
            End Select
            ' True means that one row was committed to the matching view.
            Return True
        Catch ex As Exception
            ' Every exception ends up here, including those thrown by cases that do not support
            ' insertion. The exception detail is not kept, so the caller only sees False.
            ' Without this the half-filled row stays pending and the next AddNew on that view
            ' commits it.
            If drvNouvelle IsNot Nothing Then drvNouvelle.CancelEdit()
            ' This runs after CancelEdit, so a False from this path leaves no pending row in the
            ' view. Rows committed by earlier calls stay in place.
            Return False
        End Try
    End Function
#End Region

#End Region

End Module

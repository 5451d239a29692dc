' Brings each of the application's databases up to the schema version this code expects, one
' numbered step at a time. MiseAJourBasesDeDonnees first reads every base's stored version into
' shared intNumVersion globals. It then decides whether any base is behind (a forced update) or
' ahead (reported through blnTurboUpdateNecessaire), and returns early when nothing is behind.
' Otherwise it closes all connections and walks the bases in a fixed order: for each base that is
' behind, it backs it up, opens it exclusively and runs one step per missing version until the
' target is reached. A failed step closes the databases and throws, which skips every later base;
' both handlers append the text to err and rethrow.
#Region "Imports"
Imports ADODB
Imports System.Windows.Forms
Imports System.IO
Imports System.Security
#End Region

Partial Public Module MiseAJourBases

    ''' <summary>
    ''' blnTurboUpdateNecessaire is only ever set to True here, or forced back to False when an
    ''' upgrade is needed, so the caller's incoming value survives when no base is ahead. err is
    ''' appended to and never cleared, so text already in it is kept. Every failure is recorded in
    ''' err and then rethrown rather than swallowed.
    ''' </summary>
    Public Sub MiseAJourBasesDeDonnees(ByRef blnTurboUpdateNecessaire As Boolean, Optional ByRef err As String = "")

        Try

            ' ----------------------------------------------------------------
            ' Mise à jour automatique des bases de données
            '
            ' Cette méthode vérifie les numéros de versions, et corrige si
            ' besoin est les anomalies.
            ' ----------------------------------------------------------------

            If gblnEnvoiStats Then Exit Sub

            ' Like the statistics check just above, this returns before any version is read, so
            ' blnTurboUpdateNecessaire and err stay exactly as the caller passed them and no base
            ' is touched.
            If gblnAdministrationDesLanguesEnCours Then Exit Sub

            ' Set by any base whose stored version is below its target. It alone decides whether
            ' the connection close, the backups and the upgrade sections further down run at all.
            Dim blnMaJForcee As Boolean = False

            ' This inner handler records the error like the outer one, but it also tries to close
            ' the databases before rethrowing. A failure in any section therefore does not leave
            ' the exclusive connections it opened behind it.
            Try

                ' 20071210 - Numéros de versions utilisés pour la Mise à Jour automatique des bases de données
                intNumVersionCOFACERATING = 1
                ' Each default equals the threshold that the detection checks below compare
                ' against, so a base whose version is not read afterwards neither forces an
                ' upgrade nor flags a newer schema. intNumVersionVIRMO is never re-read and always
                ' stays 0. In full-SQL mode, VIRW, PREW, SEMAPHORE and Custom also keep these
                ' defaults.
                intNumVersionCONNEXION = 2
                intNumVersionETEW = 8
                intNumVersionPAYSDEVISE = 4
                intNumVersionPREW = 0
                intNumVersionPTFW = 0 '20080425 - pour gerer la creation de la base pour les clients upgradants de" < 4_15 " à "4_15 "
                intNumVersionRELLCRW = 0
                intNumVersionRELW = NUM_VERSION_RELW
                intNumVersionSEMAPHORE = 0
                intNumVersionSEPA_CT = 6
                intNumVersionSEPA_DD = NUM_VERSION_SEPA_DD
                intNumVersionSOCW = 6
                intNumVersionVIRINTW = 0
                intNumVersionVIRMO = 0
                intNumVersionVIRW = 0
                intNumVersionLOGW = NUM_VERSION_LOGW '20110106 Ajout table Param dans le Log
                intNumVersionZALVINIA = 9
                intNumVersionCustom = 1
                intNumVersionSMR = 3


                ' Stored versions now replace the defaults. A value of -1 is handled in every
                ' section by a Case that adds the version table first, after which the loop
                ' continues from 0.
                intNumVersionPTFW = RecupererNumVersion(ListeModule.ModulePortefeuille.ValeurModule, Nothing, Nothing)
                ' In full-SQL mode these four bases are not queried and keep their defaults. The
                ' matching forced and turbo checks, and the CUSTOM section, are guarded by the
                ' same test.
                If Not IsFullSQL() Then
                    intNumVersionVIRW = RecupererNumVersion(ListeModule.ModuleVirement.ValeurModule, Nothing, Nothing)
                    intNumVersionPREW = RecupererNumVersion(ListeModule.ModulePrelevement.ValeurModule, Nothing, Nothing)
                    intNumVersionSEMAPHORE = RecupererNumVersion(ListeBDD.SEMAPHORE, Nothing, Nothing)
                    intNumVersionCustom = RecupererNumVersion(ListeBDD.CUSTOM, Nothing, Nothing)
                End If
                intNumVersionRELW = RecupererNumVersion(ListeModule.ModuleReleve.ValeurModule, Nothing, Nothing)
                intNumVersionETEW = RecupererNumVersion(ListeModule.ModuleTransmission.ValeurModule, Nothing, Nothing)
                intNumVersionVIRINTW = RecupererNumVersion(ListeModule.ModuleVIRINT.ValeurModule, Nothing, Nothing)
                intNumVersionSEPA_CT = RecupererNumVersion(ListeModule.ModuleSEPACreditTransfert.ValeurModule, Nothing, Nothing)
                intNumVersionSEPA_DD = RecupererNumVersion(ListeModule.ModuleSEPADebitDirect.ValeurModule, Nothing, Nothing)
                intNumVersionRELLCRW = RecupererNumVersion(ListeBDD.RELEVELCR, Nothing, Nothing)
                intNumVersionZALVINIA = RecupererNumVersion(ListeModule.ModuleZALVINIA.BDD, Nothing, Nothing)

                intNumVersionCOFACERATING = RecupererNumVersion(ListeBDD.COFACERATING, Nothing, Nothing)
                intNumVersionCONNEXION = RecupererNumVersion(ListeBDD.CONNEXION, Nothing, Nothing)
                intNumVersionPAYSDEVISE = RecupererNumVersion(ListeBDD.PAYSDEVISE, Nothing, Nothing)
                intNumVersionSOCW = RecupererNumVersion(ListeModule.ModuleSociete.ValeurModule, Nothing, Nothing)
                intNumVersionLOGW = RecupererNumVersion(ListeBDD.LOG, Nothing, Nothing) '20110106 Ajout table Param dans le Log

                ' Without the SEPAmailRUBIS serial-number option the version is pinned to 3, its
                ' target. In that case the SmartRouting bases can never force an upgrade or set
                ' the turbo flag.
                intNumVersionSMR = If(AccesModule.NumeroSerie.SEPAmailRUBIS, RecupererNumVersion(ListeModule.ModuleSEPAmailRUBIS.ValeurModule, Nothing, Nothing), 3)

                ' detection si blnMaJForcee
                If intNumVersionCOFACERATING < 1 Then blnMaJForcee = True
                ' A single base below its target is enough to set the flag. These thresholds must
                ' stay equal to the While bounds of the matching upgrade sections; otherwise a
                ' base could force the upgrade path without its section doing anything, or the
                ' reverse. PTFW, RELLCRW, VIRINTW and VIRMO are compared with 0, so only a -1 from
                ' them forces an update.
                If intNumVersionCONNEXION < 2 Then blnMaJForcee = True
                If intNumVersionETEW < 8 Then blnMaJForcee = True
                If intNumVersionPAYSDEVISE < 4 Then blnMaJForcee = True
                If intNumVersionPTFW < 0 Then blnMaJForcee = True
                If intNumVersionRELLCRW < 0 Then blnMaJForcee = True
                If intNumVersionRELW < NUM_VERSION_RELW Then blnMaJForcee = True
                If intNumVersionSEPA_CT < 6 Then blnMaJForcee = True
                If intNumVersionSEPA_DD < NUM_VERSION_SEPA_DD Then blnMaJForcee = True
                If intNumVersionSOCW < 6 Then blnMaJForcee = True
                If intNumVersionVIRINTW < 0 Then blnMaJForcee = True
                If intNumVersionVIRMO < 0 Then blnMaJForcee = True
                If intNumVersionLOGW < NUM_VERSION_LOGW Then blnMaJForcee = True '20110106 Ajout table Param dans le Log
                If intNumVersionZALVINIA < 9 Then blnMaJForcee = True
                ' Custom, VIRW and PREW are only compared when their versions were actually read
                ' from the bases. In full-SQL mode their defaults could not trigger these checks
                ' anyway.
                If Not IsFullSQL() Then
                    If intNumVersionCustom < 1 Then blnMaJForcee = True
                    If intNumVersionVIRW < 0 Then blnMaJForcee = True
                    If intNumVersionPREW < 0 Then blnMaJForcee = True
                End If
                ' Checked whatever the serial-number option says. Without the option the value was
                ' set to 3 above, so this line cannot fire.
                If intNumVersionSMR < 3 Then blnMaJForcee = True

                ' detection si blnTurboUpdateNecessaire
                If intNumVersionCOFACERATING > 1 Then blnTurboUpdateNecessaire = True
                ' The turbo flag marks a base whose stored version is above what this code knows
                ' how to reach. Example: a TRANSMISSION base read at 9 against the bound 8 sets
                ' it, while a base at 8 leaves the flag as passed in. PTFW, VIRINTW and PREW have
                ' no such check, and Custom is only checked outside full-SQL mode.
                If intNumVersionSMR > 3 Then blnTurboUpdateNecessaire = True
                If intNumVersionCONNEXION > 2 Then blnTurboUpdateNecessaire = True
                If intNumVersionETEW > 8 Then blnTurboUpdateNecessaire = True
                If intNumVersionPAYSDEVISE > 4 Then blnTurboUpdateNecessaire = True
                If intNumVersionRELLCRW > 0 Then blnTurboUpdateNecessaire = True
                If intNumVersionRELW > NUM_VERSION_RELW Then blnTurboUpdateNecessaire = True
                If intNumVersionSEPA_CT > 6 Then blnTurboUpdateNecessaire = True
                If intNumVersionSEPA_DD > NUM_VERSION_SEPA_DD Then blnTurboUpdateNecessaire = True
                If intNumVersionSOCW > 6 Then blnTurboUpdateNecessaire = True
                If intNumVersionVIRMO > 0 Then blnTurboUpdateNecessaire = True
                If intNumVersionVIRW > 0 Then blnTurboUpdateNecessaire = True
                If intNumVersionLOGW > NUM_VERSION_LOGW Then blnTurboUpdateNecessaire = True '20110106 Ajout table Param dans le Log
                If intNumVersionZALVINIA > 9 Then blnTurboUpdateNecessaire = True

                If Not IsFullSQL() Then
                    If intNumVersionCustom > 1 Then blnTurboUpdateNecessaire = True
                End If

                ' A forced upgrade takes precedence. When any base is behind, the caller is told
                ' no turbo update is needed, even if another base is ahead.
                If blnMaJForcee Then blnTurboUpdateNecessaire = False

                ' Nothing is behind, so the method ends here without closing connections or
                ' writing a report entry. Only the turbo flag may have changed.
                If Not blnMaJForcee Then Exit Sub

                ' Every connection is closed before any backup or exclusive open. Each section
                ' below opens its base with adModeShareExclusive, and that open cannot succeed
                ' while another connection still holds the same base.
                FermetureBasesDeDonnees()

                ' Holds the result of the latest upgrade step and is shared by every section: True
                ' means the step succeeded, and False closes the databases and throws. A Select
                ' Case with no branch for the current version leaves this value unchanged. A new
                ' target version therefore needs its own Case; otherwise the loop advances on the
                ' previous step's result, or on this initial False for the very first step.
                Dim booMiseAJourEnErreur As Boolean = False

                ' ----------------------------------------------------------------
                ' Mise à jour COFACERATING
                ' ----------------------------------------------------------------
                If intNumVersionCOFACERATING < 1 Then
                    ' Nested Try, repeated in most sections below. The inner Catch prefixes the
                    ' message with the base name and the version being built. The outer Finally
                    ' runs TesterBDD on the base whether the loop completed or threw.
                    Try
                        Try
                            ' The backup call comes before the exclusive open and before any step,
                            ' so it sees the base in the state it was read in.
                            EffectuerBackUpBDD(ListeBDD.COFACERATING)

                            ' Opened exclusively after the backup. The step methods below take no
                            ' connection argument and are only called once this open has returned.
                            OuvertureBaseDeDonneeZALVINIA(ListeBDD.COFACERATING, ConnectModeEnum.adModeShareExclusive, True, -1)

                            ' One step per pass. From -1, the version table is added first; then
                            ' MAJ_COFACE_1 raises version 0 to 1, so a base at -1 goes through two
                            ' passes.
                            While intNumVersionCOFACERATING < 1
                                Select Case intNumVersionCOFACERATING
                                    Case -1
                                        booMiseAJourEnErreur = AjouterTableVersion(ListeBDD.COFACERATING)
                                    Case 0
                                        booMiseAJourEnErreur = MAJ_COFACE_1()
                                End Select
                                ' A failed step closes every database before throwing, so the
                                ' Finally's TesterBDD runs after the connections are already
                                ' closed.
                                If Not booMiseAJourEnErreur Then
                                    FermetureBasesDeDonnees()
                                    ' The version in the message is the one being built (current +
                                    ' 1). The Catch below wraps this exception again with the same
                                    ' prefix, so the final text carries the base name twice.
                                    Throw New Exception("Erreur lors la mise à jour de la base COFACERATING (version " & intNumVersionCOFACERATING + 1 & ")")
                                End If
                                ' The counter is advanced in memory only after a successful step,
                                ' so the next pass selects the following Case and a failure
                                ' reports the step that did not complete.
                                intNumVersionCOFACERATING += 1
                            End While

                            ' Written only when the loop reached the target. Any throw above skips
                            ' this entry.
                            AddEntreeRapport("Mise à jour de la base COFACERATING effectuée.", Nothing, True, False, False)

                        Catch ex As Exception
                            ' Any exception from the backup, the open or a step, including the one
                            ' thrown just above, is re-raised here. It carries the counter + 1,
                            ' which for a backup or open failure is the first version that would
                            ' have been built.
                            Throw New Exception("Erreur lors la mise à jour de la base COFACERATING (version " & intNumVersionCOFACERATING + 1 & ") : " & ex.Message)
                        End Try
                    Finally
                        ' Runs on success and on failure alike, after the Catch has built its
                        ' wrapped exception.
                        TesterBDD(ListeBDD.COFACERATING)
                    End Try
                End If

                ' ----------------------------------------------------------------
                ' Mise à jour CONNEXION
                ' ----------------------------------------------------------------
                If Not SQLHelper.IsBaseSQL(ListeBDD.CONNEXION) Then
                    ' Only a CONNEXION base that is not SQL is upgraded here. A SQL CONNEXION base
                    ' below 2 still forces the upgrade path but is left unchanged by this section.
                    If intNumVersionCONNEXION < 2 Then
                        Try
                            Try
                                EffectuerBackUpBDD(ListeBDD.CONNEXION)
                                If SQLHelper.IsBaseSQL(ListeBDD.CONNEXION) Then
                                    OuvertureBaseDeDonneeZALVINIA(ListeBDD.CONNEXION, ConnectModeEnum.adModeReadWrite, False, -1)
                                Else
                                    OuvertureBaseDeDonneeZALVINIA(ListeBDD.CONNEXION, ConnectModeEnum.adModeShareExclusive, True, -1)

                                    ' Steps: -1 adds the version table, 0 runs MAJ_CONN_1 and 1
                                    ' runs MAJ_CONN_2. A base read at 0 therefore takes two passes
                                    ' to reach 2.
                                    While intNumVersionCONNEXION < 2
                                        Select Case intNumVersionCONNEXION
                                            Case -1
                                                booMiseAJourEnErreur = AjouterTableVersion(ListeBDD.CONNEXION)
                                            Case 0
                                                booMiseAJourEnErreur = MAJ_CONN_1()
                                            Case 1
                                                booMiseAJourEnErreur = MAJ_CONN_2()
                                        End Select

                                        If Not booMiseAJourEnErreur Then
                                            FermetureBasesDeDonnees()
                                            Throw New Exception("Erreur lors la mise à jour de la base CONNEXION (version " & intNumVersionCONNEXION + 1 & ")")
                                        End If
                                        intNumVersionCONNEXION += 1
                                    End While
                                    ' The report entry sits inside the non-SQL branch, right after
                                    ' the loop, so it is only written when that loop ran to
                                    ' completion.
                                    AddEntreeRapport("Mise à jour de la base CONNEXION effectuée.", Nothing, True, False, False)
                                End If
                            Catch ex As Exception
                                Throw New Exception("Erreur lors la mise à jour de la base CONNEXION (version " & intNumVersionCONNEXION + 1 & ") : " & ex.Message)
                            End Try
                        Finally
                            TesterBDD(ListeBDD.CONNEXION)
                        End Try
                    End If
                End If

                ' ----------------------------------------------------------------
                ' Mise à jour TRANSMISSION
                ' ----------------------------------------------------------------
                If intNumVersionETEW < 8 Then
                    Try
                        Try
                            ' TRANSMISSION is addressed through the module's BDD value for the
                            ' backup, the open and the final test, but through ValeurModule when
                            ' the version table is added at -1.
                            EffectuerBackUpBDD(ListeModule.ModuleTransmission.BDD)
                            OuvertureBaseDeDonneeZALVINIA(ListeModule.ModuleTransmission.BDD, ConnectModeEnum.adModeShareExclusive, True, -1)

                            ' Each pass runs the step named after the version it produces.
                            ' Example: a base read at 5 runs MAJ_ETEW_6, MAJ_ETEW_7 and
                            ' MAJ_ETEW_8, and leaves the loop at 8.
                            While intNumVersionETEW < 8
                                Select Case intNumVersionETEW
                                    Case -1
                                        booMiseAJourEnErreur = AjouterTableVersion(ListeModule.ModuleTransmission.ValeurModule)
                                    Case 0
                                        booMiseAJourEnErreur = MAJ_ETEW_1()
                                    Case 1
                                        booMiseAJourEnErreur = MAJ_ETEW_2()
                                    Case 2
                                        booMiseAJourEnErreur = MAJ_ETEW_3()
                                    Case 3
                                        booMiseAJourEnErreur = MAJ_ETEW_4()
                                    Case 4
                                        booMiseAJourEnErreur = MAJ_ETEW_5()
                                    Case 5
                                        booMiseAJourEnErreur = MAJ_ETEW_6()
                                    Case 6
                                        booMiseAJourEnErreur = MAJ_ETEW_7()
                                    Case 7
                                        booMiseAJourEnErreur = MAJ_ETEW_8()
                                End Select
                                If Not booMiseAJourEnErreur Then
                                    FermetureBasesDeDonnees()
                                    Throw New Exception("Erreur lors la mise à jour de la base TRANSMISSION (version " & intNumVersionETEW + 1 & ")")
                                End If
                                intNumVersionETEW += 1
                            End While

                            AddEntreeRapport("Mise à jour de la base TRANSMISSION effectuée.", Nothing, True, False, False)

                        Catch ex As Exception
                            Throw New Exception("Erreur lors la mise à jour de la base TRANSMISSION (version " & intNumVersionETEW + 1 & ") : " & ex.Message)
                        End Try
                    Finally
                        TesterBDD(ListeModule.ModuleTransmission.BDD)
                    End Try
                End If

                ' ----------------------------------------------------------------
                ' Mise à jour PAY_DEVISE
                ' ----------------------------------------------------------------
                If intNumVersionPAYSDEVISE < 4 Then
                    ' Same backup, exclusive open, loop and test sequence as COFACERATING, applied
                    ' to the country and currency base with a target of 4.
                    Try
                        Try
                            EffectuerBackUpBDD(ListeBDD.PAYSDEVISE)

                            OuvertureBaseDeDonneeZALVINIA(ListeBDD.PAYSDEVISE, ConnectModeEnum.adModeShareExclusive, True, -1)

                            ' Versions 0 to 2 have no work and pass straight through as successes.
                            ' Only version 3 runs a real step, MAJ_PAYS_DEVISES_3, whose name is
                            ' the version it starts from. Example: a base at 0 takes three empty
                            ' passes and one real step to reach 4.
                            While intNumVersionPAYSDEVISE < 4
                                Select Case intNumVersionPAYSDEVISE
                                    Case -1
                                        booMiseAJourEnErreur = AjouterTableVersion(ListeBDD.PAYSDEVISE)
                                    Case 0, 1, 2
                                        booMiseAJourEnErreur = True
                                    Case 3
                                        booMiseAJourEnErreur = MAJ_PAYS_DEVISES_3()
                                End Select
                                If Not booMiseAJourEnErreur Then
                                    FermetureBasesDeDonnees()
                                    Throw New Exception("Erreur lors la mise à jour de la base PAYSDEVISE (version " & intNumVersionPAYSDEVISE + 1 & ")")
                                End If
                                intNumVersionPAYSDEVISE += 1
                            End While

                            AddEntreeRapport("Mise à jour de la base PAYSDEVISE effectuée.", Nothing, True, False, False)

                        Catch ex As Exception
                            Throw New Exception("Erreur lors la mise à jour de la base PAYSDEVISE (version " & intNumVersionPAYSDEVISE + 1 & ") : " & ex.Message)
                        End Try
                    Finally
                        TesterBDD(ListeBDD.PAYSDEVISE)
                    End Try
                End If

                ' ----------------------------------------------------------------
                ' Mise à jour PRELEVEMENT
                ' ----------------------------------------------------------------
                If intNumVersionPREW < 0 Then
                    ' The target is 0, so this section only runs for a base reporting -1. One pass
                    ' adds the version table and the counter reaches 0.
                    Try
                        Try
                            EffectuerBackUpBDD(ListeModule.ModulePrelevement.BDD)

                            OuvertureBaseDeDonneeZALVINIA(ListeModule.ModulePrelevement.BDD, ConnectModeEnum.adModeShareExclusive, True, -1)

                            ' The loop bound is 0, so the only version reaching the Select here is
                            ' -1.
                            While intNumVersionPREW < 0
                                Select Case intNumVersionPREW
                                    Case -1
                                        booMiseAJourEnErreur = AjouterTableVersion(ListeModule.ModulePrelevement.ValeurModule)
                                    Case 0
                                        booMiseAJourEnErreur = True
                                End Select
                                If Not booMiseAJourEnErreur Then
                                    FermetureBasesDeDonnees()
                                    Throw New Exception("Erreur lors la mise à jour de la base PRELEVEMENT (version " & intNumVersionPREW + 1 & ")")
                                End If
                                intNumVersionPREW += 1
                            End While

                            AddEntreeRapport("Mise à jour de la base PRELEVEMENT effectuée.", Nothing, True, False, False)

                        Catch ex As Exception
                            Throw New Exception("Erreur lors la mise à jour de la base PRELEVEMENT (version " & intNumVersionPREW + 1 & ") : " & ex.Message)
                        End Try
                    Finally
                        TesterBDD(ListeModule.ModulePrelevement.BDD)
                    End Try
                End If

                ' ----------------------------------------------------------------
                ' Mise à jour PORTEFEUILLE
                ' ----------------------------------------------------------------
                If intNumVersionPTFW < 0 Then
                    ' Same shape as PRELEVEMENT. A portfolio base at -1 gets its version table in
                    ' one pass and ends at 0; no other step runs.
                    Try
                        Try
                            EffectuerBackUpBDD(ListeModule.ModulePortefeuille.BDD)

                            OuvertureBaseDeDonneeZALVINIA(ListeModule.ModulePortefeuille.BDD, ConnectModeEnum.adModeShareExclusive, True, -1)

                            ' Only -1 enters this loop, since the bound is 0.
                            While intNumVersionPTFW < 0
                                Select Case intNumVersionPTFW
                                    Case -1
                                        booMiseAJourEnErreur = AjouterTableVersion(ListeModule.ModulePortefeuille.ValeurModule)
                                    Case 0
                                        booMiseAJourEnErreur = True
                                End Select
                                If Not booMiseAJourEnErreur Then
                                    FermetureBasesDeDonnees()
                                    Throw New Exception("Erreur lors la mise à jour de la base PORTEFEUILLE (version " & intNumVersionPTFW + 1 & ")")
                                End If
                                intNumVersionPTFW += 1
                            End While

                            AddEntreeRapport("Mise à jour de la base PORTEFEUILLE effectuée.", Nothing, True, False, False)

                        Catch ex As Exception
                            Throw New Exception("Erreur lors la mise à jour de la base PORTEFEUILLE (version " & intNumVersionPTFW + 1 & ") : " & ex.Message)
                        End Try
                    Finally
                        TesterBDD(ListeModule.ModulePortefeuille.BDD)
                    End Try
                End If

                ' ----------------------------------------------------------------
                ' Mise à jour RELEVELCR
                ' ----------------------------------------------------------------
                If intNumVersionRELLCRW < 0 Then
                    ' Version table only, with a target of 0. Its error messages and report entry
                    ' say RELEVE, the same wording used by the statement section that follows.
                    Try
                        Try
                            EffectuerBackUpBDD(ListeBDD.RELEVELCR)

                            OuvertureBaseDeDonneeZALVINIA(ListeBDD.RELEVELCR, ConnectModeEnum.adModeShareExclusive, True, -1)

                            While intNumVersionRELLCRW < 0
                                Select Case intNumVersionRELLCRW
                                    Case -1
                                        booMiseAJourEnErreur = AjouterTableVersion(ListeBDD.RELEVELCR)
                                    Case 0
                                        booMiseAJourEnErreur = True
                                End Select
                                If Not booMiseAJourEnErreur Then
                                    FermetureBasesDeDonnees()
                                    Throw New Exception("Erreur lors la mise à jour de la base RELEVE (version " & intNumVersionRELLCRW + 1 & ")")
                                End If
                                intNumVersionRELLCRW += 1
                            End While

                            AddEntreeRapport("Mise à jour de la base RELEVE effectuée.", Nothing, True, False, False)

                        Catch ex As Exception
                            Throw New Exception("Erreur lors la mise à jour de la base RELEVE (version " & intNumVersionRELLCRW + 1 & ") : " & ex.Message)
                        End Try
                    Finally
                        TesterBDD(ListeBDD.RELEVELCR)
                    End Try
                End If

                ' ----------------------------------------------------------------
                ' Mise à jour RELEVE
                ' ----------------------------------------------------------------
                If Not SQLHelper.IsBaseSQL(ListeModule.ModuleReleve.BDD) Then
                    ' Only a non-SQL statement base below NUM_VERSION_RELW is upgraded. Unlike
                    ' most sections, the backup sits inside the non-SQL branch of the inner test
                    ' rather than before it.
                    If intNumVersionRELW < NUM_VERSION_RELW Then
                        Try
                            Try
                                If SQLHelper.IsBaseSQL(ListeModule.ModuleReleve.BDD) Then
                                    OuvertureBaseDeDonneeZALVINIA(ListeModule.ModuleReleve.BDD, ConnectModeEnum.adModeReadWrite, False, -1)
                                Else
                                    EffectuerBackUpBDD(ListeModule.ModuleReleve.BDD)

                                    OuvertureBaseDeDonneeZALVINIA(ListeModule.ModuleReleve.BDD, ConnectModeEnum.adModeShareExclusive, True, -1)

                                    ' Versions 0 to 2 and 7 pass without work. Every other version
                                    ' from 3 to 17 runs its own MAJ_RELW_n, named after the
                                    ' version it starts from; for example, 8 runs MAJ_RELW_8 and
                                    ' moves to 9. A NUM_VERSION_RELW above 18 would need a new
                                    ' Case, since a version without one keeps the previous step's
                                    ' result.
                                    While intNumVersionRELW < NUM_VERSION_RELW
                                        Select Case intNumVersionRELW
                                            Case -1
                                                booMiseAJourEnErreur = AjouterTableVersion(ListeModule.ModuleReleve.ValeurModule)
                                            Case 0, 1, 2 '2005 - Le changement de version de l ajout de champs réellement utilisés dans le releve concernait la NV2004
                                                booMiseAJourEnErreur = True
                                            Case 3
                                                booMiseAJourEnErreur = MAJ_RELW_3()
                                            Case 4
                                                booMiseAJourEnErreur = MAJ_RELW_4()
                                            Case 5
                                                booMiseAJourEnErreur = MAJ_RELW_5()
                                            Case 6 '20070618 - corrige pb stockage traduction relevé
                                                booMiseAJourEnErreur = MAJ_RELW_6()
                                            Case 7 '20080103 - corrige formatage des colonnes
                                                booMiseAJourEnErreur = True
                                            Case 8
                                                booMiseAJourEnErreur = MAJ_RELW_8()
                                            Case 9
                                                booMiseAJourEnErreur = MAJ_RELW_9()
                                            Case 10
                                                booMiseAJourEnErreur = MAJ_RELW_10()
                                            Case 11
                                                booMiseAJourEnErreur = MAJ_RELW_11()
                                            Case 12
                                                booMiseAJourEnErreur = MAJ_RELW_12()
                                            Case 13
                                                booMiseAJourEnErreur = MAJ_RELW_13()
                                            Case 14
                                                booMiseAJourEnErreur = MAJ_RELW_14()
                                            Case 15
                                                booMiseAJourEnErreur = MAJ_RELW_15()
                                            Case 16
                                                booMiseAJourEnErreur = MAJ_RELW_16()
                                            Case 17
                                                booMiseAJourEnErreur = MAJ_RELW_17()
                                        End Select

                                        If Not booMiseAJourEnErreur Then
                                            FermetureBasesDeDonnees()
                                            Throw New Exception("Erreur lors la mise à jour de la base RELEVE (version " & intNumVersionRELW + 1 & ")")
                                        End If
                                        intNumVersionRELW += 1
                                    End While

                                    AddEntreeRapport("Mise à jour de la base RELEVE effectuée.", Nothing, True, False, False)
                                End If

                            Catch ex As Exception
                                Throw New Exception("Erreur lors la mise à jour de la base RELEVE (version " & intNumVersionRELW + 1 & ") : " & ex.Message)
                            End Try
                        Finally
                            TesterBDD(ListeModule.ModuleReleve.BDD)
                        End Try
                    End If
                End If

                ' ----------------------------------------------------------------
                ' Mise à jour SEPA_CT
                ' ----------------------------------------------------------------
                If intNumVersionSEPA_CT < 6 Then
                    Try
                        Try
                            EffectuerBackUpBDD(ListeModule.ModuleSEPACreditTransfert.BDD)

                            OuvertureBaseDeDonneeZALVINIA(ListeModule.ModuleSEPACreditTransfert.BDD, ConnectModeEnum.adModeShareExclusive, True, -1)

                            ' Versions 0 to 3 all run MAJ_SCT_4, once per pass. A base at 1
                            ' therefore calls it three times before reaching 4; then MAJ_SCT_5 and
                            ' MAJ_SCT_6 bring it to 6.
                            While intNumVersionSEPA_CT < 6
                                Select Case intNumVersionSEPA_CT
                                    Case -1
                                        booMiseAJourEnErreur = AjouterTableVersion(ListeModule.ModuleSEPACreditTransfert.ValeurModule)
                                    Case 0 To 3
                                        booMiseAJourEnErreur = MAJ_SCT_4()
                                    Case 4
                                        booMiseAJourEnErreur = MAJ_SCT_5()
                                    Case 5
                                        booMiseAJourEnErreur = MAJ_SCT_6()
                                End Select
                                If Not booMiseAJourEnErreur Then
                                    FermetureBasesDeDonnees()
                                    Throw New Exception("Erreur lors la mise à jour de la base SEPA SCT (version " & intNumVersionSEPA_CT + 1 & ")")
                                End If
                                intNumVersionSEPA_CT += 1
                            End While

                            AddEntreeRapport("Mise à jour de la base SEPA SCT effectuée.", Nothing, True, False, False)

                        Catch ex As Exception
                            Throw New Exception("Erreur lors la mise à jour de la base SEPA SCT (version " & intNumVersionSEPA_CT + 1 & ") : " & ex.Message)
                        End Try
                    Finally
                        TesterBDD(ListeModule.ModuleSEPACreditTransfert.BDD)
                    End Try
                End If

                ' ----------------------------------------------------------------
                ' Mise à jour SEPA_DD
                ' ----------------------------------------------------------------
                If intNumVersionSEPA_DD < NUM_VERSION_SEPA_DD Then
                    Try
                        Try
                            EffectuerBackUpBDD(ListeModule.ModuleSEPADebitDirect.BDD)

                            OuvertureBaseDeDonneeZALVINIA(ListeModule.ModuleSEPADebitDirect.BDD, ConnectModeEnum.adModeShareExclusive, True, -1)

                            ' From version 2 upward, each version runs the step named after the
                            ' next version (2 runs MAJ_SDD_3, up to 9 running MAJ_SDD_10). A
                            ' NUM_VERSION_SEPA_DD above 10 would need a new Case.
                            While intNumVersionSEPA_DD < NUM_VERSION_SEPA_DD
                                Select Case intNumVersionSEPA_DD
                                    Case -1
                                        booMiseAJourEnErreur = AjouterTableVersion(ListeModule.ModuleSEPADebitDirect.ValeurModule)
                                    Case 0 To 1 '20131115
                                        ' Versions 0 and 1 have no local step. They pass only when
                                        ' glstBddSql is set and contains the module's SQL database
                                        ' name. Otherwise the databases are closed and this
                                        ' message is thrown, then wrapped by the Catch with the
                                        ' SEPA SDD prefix.
                                        If glstBddSql IsNot Nothing AndAlso glstBddSql.Contains(SQLGetDbNameFromModule(ListeModule.ModuleSEPADebitDirect.ValeurModule)) Then
                                            booMiseAJourEnErreur = True
                                        Else
                                            FermetureBasesDeDonnees()
                                            Throw New Exception("Mise à jour de ce jeu de bases de données via Sev2")
                                        End If
                                    Case 2
                                        booMiseAJourEnErreur = MAJ_SDD_3()
                                    Case 3
                                        booMiseAJourEnErreur = MAJ_SDD_4()
                                    Case 4
                                        booMiseAJourEnErreur = MAJ_SDD_5()
                                    Case 5
                                        booMiseAJourEnErreur = MAJ_SDD_6()
                                    Case 6
                                        booMiseAJourEnErreur = MAJ_SDD_7()
                                    Case 7
                                        booMiseAJourEnErreur = MAJ_SDD_8()
                                    Case 8
                                        booMiseAJourEnErreur = MAJ_SDD_9()
                                    Case 9
                                        booMiseAJourEnErreur = MAJ_SDD_10()
                                End Select
                                If Not booMiseAJourEnErreur Then
                                    FermetureBasesDeDonnees()
                                    Throw New Exception("Erreur lors la mise à jour de la base SEPA SDD (version " & intNumVersionSEPA_DD + 1 & ")")
                                End If
                                intNumVersionSEPA_DD += 1
                            End While

                            AddEntreeRapport("Mise à jour de la base SEPA SDD effectuée.", Nothing, True, False, False)

                        Catch ex As Exception
                            Throw New Exception("Erreur lors la mise à jour de la base SEPA SDD (version " & intNumVersionSEPA_DD + 1 & ") : " & ex.Message)
                        End Try
                    Finally
                        TesterBDD(ListeModule.ModuleSEPADebitDirect.BDD)
                    End Try
                End If

                ' ----------------------------------------------------------------
                ' Mise à jour SOCIETE
                ' ----------------------------------------------------------------
                If intNumVersionSOCW < 6 Then
                    Try
                        Try
                            EffectuerBackUpBDD(ListeModule.ModuleSociete.BDD)

                            OuvertureBaseDeDonneeZALVINIA(ListeModule.ModuleSociete.BDD, ConnectModeEnum.adModeShareExclusive, True, -1)

                            ' Steps are named after the version they produce: 0 runs MAJ_SOCW_1,
                            ' and so on up to 5 running MAJ_SOCW_6. A base at 3 therefore runs
                            ' MAJ_SOCW_4, _5 and _6.
                            While intNumVersionSOCW < 6
                                Select Case intNumVersionSOCW
                                    Case -1
                                        booMiseAJourEnErreur = AjouterTableVersion(ListeModule.ModuleSociete.ValeurModule)
                                    Case 0
                                        booMiseAJourEnErreur = MAJ_SOCW_1()
                                    Case 1
                                        booMiseAJourEnErreur = MAJ_SOCW_2()
                                    Case 2
                                        booMiseAJourEnErreur = MAJ_SOCW_3()
                                    Case 3
                                        booMiseAJourEnErreur = MAJ_SOCW_4()
                                    Case 4
                                        booMiseAJourEnErreur = MAJ_SOCW_5()
                                    Case 5
                                        booMiseAJourEnErreur = MAJ_SOCW_6()
                                End Select
                                If Not booMiseAJourEnErreur Then
                                    FermetureBasesDeDonnees()
                                    Throw New Exception("Erreur lors de la mise à jour de la base SOCIETE (version " & intNumVersionSOCW + 1 & ")")
                                End If
                                intNumVersionSOCW += 1
                            End While

                            AddEntreeRapport("Mise à jour de la base SOCIETE effectuée.", Nothing, True, False, False)

                        Catch ex As Exception
                            Throw New Exception("Erreur lors la mise à jour de la base SOCIETE (version " & intNumVersionSOCW + 1 & ") : " & ex.Message)
                        End Try
                    Finally
                        TesterBDD(ListeModule.ModuleSociete.BDD)
                    End Try
                End If

                ' ----------------------------------------------------------------
                ' Mise à jour VIREMENT_INTERNATIONAL
                ' ----------------------------------------------------------------
                If intNumVersionVIRINTW < 0 Then
                    ' Version table only, with a target of 0. A base at -1 takes a single pass and
                    ' ends at 0.
                    Try
                        Try
                            EffectuerBackUpBDD(ListeModule.ModuleVIRINT.BDD)

                            OuvertureBaseDeDonneeZALVINIA(ListeModule.ModuleVIRINT.BDD, ConnectModeEnum.adModeShareExclusive, True, -1)

                            While intNumVersionVIRINTW < 0
                                Select Case intNumVersionVIRINTW
                                    Case -1
                                        booMiseAJourEnErreur = AjouterTableVersion(ListeModule.ModuleVIRINT.ValeurModule)
                                    Case 0
                                        booMiseAJourEnErreur = True
                                End Select
                                If Not booMiseAJourEnErreur Then
                                    FermetureBasesDeDonnees()
                                    Throw New Exception("Erreur lors la mise à jour de la base VIREMENT INTERNATIONAL (version " & intNumVersionVIRINTW + 1 & ")")
                                End If
                                intNumVersionVIRINTW += 1
                            End While

                            AddEntreeRapport("Mise à jour de la base VIREMENT INTERNATIONAL effectuée.", Nothing, True, False, False)

                        Catch ex As Exception
                            Throw New Exception("Erreur lors la mise à jour de la base VIREMENT INTERNATIONAL (version " & intNumVersionVIRINTW + 1 & ") : " & ex.Message)
                        End Try
                    Finally
                        TesterBDD(ListeModule.ModuleVIRINT.BDD)
                    End Try
                End If

                ' ----------------------------------------------------------------
                ' Mise à jour VIREMENT
                ' ----------------------------------------------------------------
                If intNumVersionVIRW < 0 Then
                    ' In full-SQL mode intNumVersionVIRW keeps its default 0, so this section only
                    ' acts on a transfer base read outside that mode at -1. It adds the version
                    ' table and stops at 0.
                    Try
                        Try
                            EffectuerBackUpBDD(ListeModule.ModuleVirement.BDD)

                            OuvertureBaseDeDonneeZALVINIA(ListeModule.ModuleVirement.BDD, ConnectModeEnum.adModeShareExclusive, True, -1)

                            While intNumVersionVIRW < 0
                                Select Case intNumVersionVIRW
                                    Case -1
                                        booMiseAJourEnErreur = AjouterTableVersion(ListeModule.ModuleVirement.ValeurModule)
                                    Case 0
                                        booMiseAJourEnErreur = True
                                End Select
                                If Not booMiseAJourEnErreur Then
                                    FermetureBasesDeDonnees()
                                    Throw New Exception("Erreur lors la mise à jour de la base VIREMENT (version " & intNumVersionVIRW + 1 & ")")
                                End If
                                intNumVersionVIRW += 1
                            End While

                            AddEntreeRapport("Mise à jour de la base VIREMENT effectuée.", Nothing, True, False, False)

                        Catch ex As Exception
                            Throw New Exception("Erreur lors la mise à jour de la base VIREMENT (version " & intNumVersionVIRW + 1 & ") : " & ex.Message)
                        End Try
                    Finally
                        TesterBDD(ListeModule.ModuleVirement.BDD)
                    End Try
                End If

                ' ----------------------------------------------------------------
                ' Mise à jour LOG
                ' ----------------------------------------------------------------

                If Not SQLHelper.IsBaseSQL(ListeBDD.LOG) Then

                    ' Only a non-SQL LOG base below NUM_VERSION_LOGW is upgraded here. The
                    ' Try/Finally with TesterBDD wraps only the exclusive upgrade branch, so the
                    ' base is tested only when that branch is taken.
                    If intNumVersionLOGW < NUM_VERSION_LOGW Then


                        If SQLHelper.IsBaseSQL(ListeBDD.LOG) Then
                            OuvertureBaseDeDonneeZALVINIA(ListeBDD.LOG, ConnectModeEnum.adModeReadWrite, False, -1)
                        Else

                            ' Same nested Try as the other sections: wrap the message in the inner
                            ' Catch, then test the LOG base in the outer Finally.
                            Try
                                Try
                                    EffectuerBackUpBDD(ListeBDD.LOG)

                                    OuvertureBaseDeDonneeZALVINIA(ListeBDD.LOG, ConnectModeEnum.adModeShareExclusive, True, -1)

                                    ' Versions 0 and 1 both run MAJ_LOGW_1, so a base at 0 calls
                                    ' it twice. From 2 upward, each version runs the step carrying
                                    ' its own number, up to MAJ_LOGW_10 for version 10. A
                                    ' NUM_VERSION_LOGW above 11 would need a new Case here.
                                    While intNumVersionLOGW < NUM_VERSION_LOGW
                                        Select Case intNumVersionLOGW
                                            Case -1
                                                booMiseAJourEnErreur = AjouterTableVersion(ListeBDD.LOG)
                                            Case 0 To 1
                                                booMiseAJourEnErreur = MAJ_LOGW_1()
                                            Case 2
                                                booMiseAJourEnErreur = MAJ_LOGW_2()
                                            Case 3
                                                booMiseAJourEnErreur = MAJ_LOGW_3()
                                            Case 4
                                                booMiseAJourEnErreur = MAJ_LOGW_4()
                                            Case 5
                                                booMiseAJourEnErreur = MAJ_LOGW_5()
                                            Case 6
                                                booMiseAJourEnErreur = MAJ_LOGW_6()
                                            Case 7
                                                booMiseAJourEnErreur = MAJ_LOGW_7()
                                            Case 8
                                                booMiseAJourEnErreur = MAJ_LOGW_8()
                                            Case 9
                                                booMiseAJourEnErreur = MAJ_LOGW_9()
                                            Case 10
                                                booMiseAJourEnErreur = MAJ_LOGW_10()
                                        End Select
                                        If Not booMiseAJourEnErreur Then
                                            FermetureBasesDeDonnees()
                                            Throw New Exception("Erreur lors de la mise à jour de la base LOG (version " & intNumVersionLOGW + 1 & ")")
                                        End If
                                        intNumVersionLOGW += 1
                                    End While

                                    AddEntreeRapport("Mise à jour de la base LOG effectuée.", Nothing, True, False, False)

                                Catch ex As Exception
                                    Throw New Exception("Erreur lors la mise à jour de la base LOG (version " & intNumVersionLOGW + 1 & ") : " & ex.Message)
                                End Try
                            Finally
                                TesterBDD(ListeBDD.LOG)
                            End Try
                        End If

                    End If
                End If

                ' ----------------------------------------------------------------
                ' Mise à jour ZALVINIA
                ' ----------------------------------------------------------------

                If Not SQLHelper.IsBaseSQL(ListeModule.ModuleZALVINIA.BDD) Then
                    ' Only a ZALVINIA base that is not SQL is upgraded. A SQL one below 9 still forces
                    ' the upgrade path but is not changed.
                    If intNumVersionZALVINIA < 9 Then
                        Try
                            Try
                                EffectuerBackUpBDD(ListeModule.ModuleZALVINIA.BDD)

                                OuvertureBaseDeDonneeZALVINIA(ListeModule.ModuleZALVINIA.BDD, ConnectModeEnum.adModeShareExclusive, True, -1)

                                ' Steps are named after the version they produce. Example: a base
                                ' at 6 runs MAJ_ZALVINIA_7, _8 and _9 and leaves the loop at 9.
                                While intNumVersionZALVINIA < 9
                                    Select Case intNumVersionZALVINIA
                                        Case -1
                                            ' At -1, the version table is added using the module's
                                            ' BDD value, the same value used to read the version,
                                            ' rather than ValeurModule as in most sections.
                                            booMiseAJourEnErreur = AjouterTableVersion(ListeModule.ModuleZALVINIA.BDD)
                                        Case 0
                                            booMiseAJourEnErreur = MAJ_ZALVINIA_1()
                                        Case 1
                                            booMiseAJourEnErreur = MAJ_ZALVINIA_2()
                                        Case 2
                                            booMiseAJourEnErreur = MAJ_ZALVINIA_3()
                                        Case 3
                                            booMiseAJourEnErreur = MAJ_ZALVINIA_4()
                                        Case 4
                                            booMiseAJourEnErreur = MAJ_ZALVINIA_5()
                                        Case 5
                                            booMiseAJourEnErreur = MAJ_ZALVINIA_6()
                                        Case 6
                                            booMiseAJourEnErreur = MAJ_ZALVINIA_7()
                                        Case 7
                                            booMiseAJourEnErreur = MAJ_ZALVINIA_8()
                                        Case 8
                                            booMiseAJourEnErreur = MAJ_ZALVINIA_9()
                                    End Select
                                    If Not booMiseAJourEnErreur Then
                                        FermetureBasesDeDonnees()
                                        Throw New Exception("Erreur lors la mise à jour de la base ZALVINIA (version " & intNumVersionZALVINIA + 1 & ")")
                                    End If
                                    intNumVersionZALVINIA += 1
                                End While

                                AddEntreeRapport("Mise à jour de la base ZALVINIA effectuée.", Nothing, True, False, False)

                            Catch ex As Exception
                                Throw New Exception("Erreur lors la mise à jour de la base ZALVINIA (version " & intNumVersionZALVINIA + 1 & ") : " & ex.Message)
                            End Try
                        Finally
                            TesterBDD(ListeModule.ModuleZALVINIA.BDD)
                        End Try
                    End If
                End If

                ' ----------------------------------------------------------------
                ' Mise à jour CUSTOM
                ' ----------------------------------------------------------------

                If Not IsFullSQL() Then

                    ' Only outside full-SQL mode, matching where intNumVersionCustom is read. A
                    ' single Try carries both the Catch and the Finally here, with the same effect
                    ' as the nested form: TesterBDD runs after the wrapped exception is built.
                    If intNumVersionCustom < 1 Then
                        Try

                            EffectuerBackUpBDD(ListeBDD.CUSTOM)

                            OuvertureBaseDeDonneeZALVINIA(ListeBDD.CUSTOM, ConnectModeEnum.adModeShareExclusive, True, -1)
                            ' -1 adds the version table and 0 runs MAJ_CUSTOM_1, so the loop ends
                            ' at 1.
                            While intNumVersionCustom < 1
                                Select Case intNumVersionCustom
                                    Case -1
                                        booMiseAJourEnErreur = AjouterTableVersion(ListeBDD.CUSTOM)
                                    Case 0
                                        booMiseAJourEnErreur = MAJ_CUSTOM_1()
                                End Select
                                If Not booMiseAJourEnErreur Then
                                    FermetureBasesDeDonnees()
                                    Throw New Exception("Erreur lors la mise à jour de la base CUSTOM (version " & intNumVersionCustom + 1 & ")")
                                End If
                                intNumVersionCustom += 1
                            End While

                            AddEntreeRapport("Mise à jour de la base CUSTOM effectuée.", Nothing, True, False, False)

                        Catch ex As Exception
                            Throw New Exception("Erreur lors la mise à jour de la base CUSTOM (version " & intNumVersionCustom + 1 & ") : " & ex.Message)
                        Finally
                            TesterBDD(ListeBDD.CUSTOM)
                        End Try
                    End If

                End If

                ' ---------------------------------------------------------------------
                ' Mise à jour des bases propres à SmartRouting
                ' ---------------------------------------------------------------------

                If AccesModule.NumeroSerie.SEPAmailRUBIS Then

                    ' The SmartRouting upgrade needs both Access files in gstrCheminDonnees. If
                    ' either file is missing, the section is skipped without an error, even when a
                    ' version below 3 forced the upgrade path.
                    If File.Exists(Path.Combine(gstrCheminDonnees, "SE_SMR.ACCDB")) AndAlso
                        File.Exists(Path.Combine(gstrCheminDonnees, "SE_PJ_SMR.ACCDB")) Then
                        Try
                            ' One folder string, starting empty, is passed to every MAJ_SMR step.
                            ' It is declared outside the loop, so it is the same variable for all
                            ' the steps of this run.
                            Dim strDropTargetFolder As String = String.Empty

                            ' No backup or exclusive open is done here, and no report entry is
                            ' written on success. Steps run from the stored version up to 3; for
                            ' example, from 1 the loop runs MAJ_SMR_2 then MAJ_SMR_3.
                            While intNumVersionSMR < 3
                                Select Case intNumVersionSMR
                                    Case -1
                                        booMiseAJourEnErreur = AjouterTableVersion(ListeModule.ModuleSEPAmailRUBIS.BDD)
                                    Case 0
                                        booMiseAJourEnErreur = MAJ_SMR_1(strDropTargetFolder)
                                    Case 1
                                        booMiseAJourEnErreur = MAJ_SMR_2(strDropTargetFolder)
                                    Case 2
                                        booMiseAJourEnErreur = MAJ_SMR_3(strDropTargetFolder)

                                End Select
                                If Not booMiseAJourEnErreur Then
                                    FermetureBasesDeDonnees()
                                    Throw New Exception("Erreur lors la mise à jour de la base SEPAmail (version " & intNumVersionSMR + 1 & ")")
                                End If
                                intNumVersionSMR += 1
                            End While
                        Catch ex As Exception
                            Throw New Exception("Erreur lors la mise à jour de la base SMR (version " & intNumVersionSMR + 1 & ") : " & ex.Message)
                        Finally

                            ' Both SmartRouting bases are tested, the attachments base first,
                            ' whatever the outcome of the loop.
                            TesterBDD(ListeBDD.PJ_SMR)

                            TesterBDD(ListeModule.ModuleSEPAmailRUBIS.BDD)
                        End Try
                    End If
                End If

                ' Reached only when every section that ran has completed. It closes the
                ' connections those sections opened before writing the summary entry that names
                ' the data folder.
                FermetureBasesDeDonnees()
                AddEntreeRapport("Mise à jour des bases effectuées sur " & gstrCheminDonnees, Nothing, True, False, False)

            Catch ex As Exception
                ' The message and stack trace are appended to the caller's err before any cleanup,
                ' so they are kept even if the close that follows fails.
                err += ex.Message & ex.StackTrace
                ' The close is wrapped so that a second failure while closing cannot replace the
                ' original exception being reported.
                Try : FermetureBasesDeDonnees() : Catch : End Try
                ' Rethrown with the caught exception as inner. The outer handler below then
                ' receives it and appends to err a second time.
                Throw New Exception(ex.Message, ex)
            End Try
        Catch ex As Exception
            ' Catches what the early checks raise and what the inner handler rethrows, appends the
            ' message and stack trace again, and rethrows with the caught exception as inner.
            err += ex.Message & ex.StackTrace
            Throw New Exception(ex.Message, ex)
        End Try

    End Sub

End Module

' Opens a fresh database transaction for the base named by strBase and stores it in the
' module-level transaction field that belongs to that base. The method first prepares the base's
' connection through OuvertureBaseDeDonneeZALVINIA. It then maps the name, which is either a
' module value or an in-memory table name, to one slot made of a transaction field, two connection
' fields and an intNbTrans counter. In that slot it discards any transaction already held, begins
' a new one on the SQL or the other connection as SQLHelper.IsBaseSQL decides, and resets the
' counter to zero. Callers must finish the previous transaction on a slot before calling this
' again, because it is disposed here, not committed.
Partial Public Module BaseDeDonnees

#Region "Gestion des transactions avec ADO"

    ''' <summary>
    ''' Ouvre une transaction ADO sur une base de données.
    ''' </summary>
    ''' <param name="strBase">Nom de la base de données</param>
    ''' <remarks>Une transaction déjà ouverte sur la base est libérée avant l'ouverture de la nouvelle.</remarks>
    Public Sub OuvrirTransaction(ByVal strBase As String)
        ' Runs for every strBase before the Select, including names that no Case matches, so the
        ' connection fields used by the BeginTransaction calls below are handled first. Read-write
        ' mode is requested through the ADODB enum, and the last two arguments are the same for
        ' every base.
        OuvertureBaseDeDonneeZALVINIA(strBase, ADODB.ConnectModeEnum.adModeReadWrite, False, -1)
        ' Select Case tests the string against each Case in order and takes the first match, so a
        ' name listed in two Cases would only ever reach the earlier one. A name that no Case
        ' matches gets the opening call above but no transaction, and the method returns without
        ' error.
        Select Case strBase
            Case ListeModule.ModulePortefeuille.ValeurModule
                ' A transaction left in the slot by an earlier call is disposed here without being
                ' committed. Any work a caller wants to keep must be committed before a new
                ' transaction is opened on the same base.
                If Not transPORT Is Nothing Then
                    Try
                        transPORT.Dispose()
                    Finally
                        ' Finally clears the field even if Dispose throws. In that case the
                        ' exception leaves the method, the slot stays empty and no new transaction
                        ' is begun.
                        transPORT = Nothing
                    End Try
                End If
                ' Both connections feed the same transPORT field, so that field's type has to
                ' accept the transaction returned by either one; IsBaseSQL alone decides which
                ' connection is used.
                If SQLHelper.IsBaseSQL(strBase) Then
                    transPORT = objConnPORT_SQL.BeginTransaction
                Else
                    transPORT = objConnPORT.BeginTransaction
                End If
                ' The counter is reset only after BeginTransaction returns. If BeginTransaction
                ' throws, transPORT is already Nothing but intNbTransPORT keeps its earlier value;
                ' the same holds in every branch below.
                intNbTransPORT = 0
            ' The VIR module value and four in-memory beneficiary tables share transVIR and its
            ' counter. Opening a transaction for any of them replaces the transaction held for the
            ' others.
            Case ListeModule.ModuleVirement.ValeurModule, ListeBDDMemoire.SE_VIR_SOCIETE_BENEFICIAIRE, ListeBDDMemoire.SE_VIR_DOMICILIATION_BENEFICIAIRE, ListeBDDMemoire.VIR_BENEFICIAIRE, ListeBDDMemoire.VIR_REPERE_BENEFICIAIRE
                If Not transVIR Is Nothing Then
                    Try
                        transVIR.Dispose()
                    Finally
                        transVIR = Nothing
                    End Try
                End If
                If SQLHelper.IsBaseSQL(strBase) Then
                    transVIR = objConnVIR_SQL.BeginTransaction
                Else
                    transVIR = objConnVIR.BeginTransaction
                End If
                intNbTransVIR = 0
            ' VIRINT has its own slot, separate from VIR. Opening a transaction here leaves
            ' transVIR untouched, even though both lists name similar beneficiary tables.
            Case ListeModule.ModuleVIRINT.ValeurModule, ListeBDDMemoire.SE_VIREUR_SOCIETE_BENEFICIAIRE, ListeBDDMemoire.SE_VIREUR_DOMICILIATION_BENEFICIAIRE
                If Not transVIRINT Is Nothing Then
                    Try
                        transVIRINT.Dispose()
                    Finally
                        transVIRINT = Nothing
                    End Try
                End If
                If SQLHelper.IsBaseSQL(strBase) Then
                    transVIRINT = objConnVIRINT_SQL.BeginTransaction
                Else
                    transVIRINT = objConnVIRINT.BeginTransaction
                End If
                intNbTransVIRINT = 0
            ' The prelevement module value and its four destinataire tables all resolve to
            ' transPREL and intNbTransPREL.
            Case ListeModule.ModulePrelevement.ValeurModule, ListeBDDMemoire.PRE_DESTINATAIRE, ListeBDDMemoire.PRE_DOMICILIATION_DESTINATAIRE, ListeBDDMemoire.PRE_REPERE_DESTINATAIRE, ListeBDDMemoire.PRE_SOCIETE_DESTINATAIRE
                If Not transPREL Is Nothing Then
                    Try
                        transPREL.Dispose()
                    Finally
                        transPREL = Nothing
                    End Try
                End If
                If SQLHelper.IsBaseSQL(strBase) Then
                    transPREL = objConnPREL_SQL.BeginTransaction
                Else
                    transPREL = objConnPREL.BeginTransaction
                End If
                intNbTransPREL = 0
            ' Two module values, Releve and Tresorerie, plus SE_REL_RELEVE, share transREL and the
            ' objConnREL connections. A transaction opened for Tresorerie therefore replaces one
            ' opened for Releve, and the other way round.
            Case ListeModule.ModuleReleve.ValeurModule, ListeModule.ModuleTresorerie.ValeurModule, ListeBDDMemoire.SE_REL_RELEVE
                If Not transREL Is Nothing Then
                    Try
                        transREL.Dispose()
                    Finally
                        transREL = Nothing
                    End Try
                End If
                ' This is the only branch that retries; every other base makes a single
                ' BeginTransaction attempt, and a failure there leaves the method with its exception.
                If SQLHelper.IsBaseSQL(strBase) Then
                    'Pallier le problème de connexion à la base de données en boucle dans la transaction d'une importation vers la base Tresorerie
                    Dim intNbChampsMax As Integer = 100
                    ' Counts BeginTransaction attempts. Traced: each failed attempt raises it by
                    ' one and sleeps 100 ms. After the 100th failure it equals intNbChampsMax and
                    ' the check at the top of the loop throws, so the caller waits at least about
                    ' 10 seconds (100 × 100 ms) before seeing the failure.
                    Dim intNbChampsCourant As Integer = 0
                    Dim blnExportREL_OK As Boolean = False
                    While (blnExportREL_OK = False)
                        ' After 100 failed attempts the method fails as the other bases do on their
                        ' single attempt; transREL stays Nothing because it was cleared above.
                        If intNbChampsCourant = intNbChampsMax Then
                            Throw New Exception("Ouverture de la transaction impossible sur la base " & strBase)
                        End If
                        Try
                            ' The counter is raised before the attempt, so an attempt that throws
                            ' still counts toward the limit of 100.
                            intNbChampsCourant += 1
                            transREL = objConnREL_SQL.BeginTransaction
                            blnExportREL_OK = True
                        Catch ex As Exception
                            ' Any exception type is caught and the loop retries. The caught
                            ' exception is not kept, so the one thrown at the limit carries only
                            ' the base name. The sleep blocks the calling thread.
                            Threading.Thread.Sleep(100)
                        End Try
                    End While
                Else
                    transREL = objConnREL.BeginTransaction
                End If
                ' Reached only once a transaction was obtained, either through the loop on the SQL
                ' path or directly on the other path.
                intNbTransREL = 0
            ' The transmission module value and the six ETEW_SIGN in-memory tables all use
            ' transTRANS.
            Case ListeModule.ModuleTransmission.ValeurModule, ListeBDDMemoire.ETEW_SIGN_SERVICE, ListeBDDMemoire.ETEW_SIGN_SUPER_SIGNATAIRE, ListeBDDMemoire.ETEW_SIGN_PROFIL, ListeBDDMemoire.ETEW_SIGN_P2P, ListeBDDMemoire.ETEW_SIGN_PANIER, ListeBDDMemoire.ETEW_SIGN_COLLEGE
                If Not transTRANS Is Nothing Then
                    Try
                        transTRANS.Dispose()
                    Finally
                        transTRANS = Nothing
                    End Try
                End If
                If SQLHelper.IsBaseSQL(strBase) Then
                    transTRANS = objConnTRANS_SQL.BeginTransaction
                Else
                    transTRANS = objConnTRANS.BeginTransaction
                End If
                intNbTransTRANS = 0
            ' The societe module value and its three SE_SOC tables share transSOC.
            Case ListeModule.ModuleSociete.ValeurModule, ListeBDDMemoire.SE_SOC, ListeBDDMemoire.SE_SOC_DOMICILIATION, ListeBDDMemoire.SE_SOC_NO_EMETTEUR
                If Not transSOC Is Nothing Then
                    Try
                        transSOC.Dispose()
                    Finally
                        transSOC = Nothing
                    End Try
                End If
                If SQLHelper.IsBaseSQL(strBase) Then
                    transSOC = objConnSOC_SQL.BeginTransaction
                Else
                    transSOC = objConnSOC.BeginTransaction
                End If
                intNbTransSOC = 0
            ' CONNEXION and the reference bases that follow are each matched by a single ListeBDD
            ' name. Each name therefore owns its slot alone, and its transaction is replaced only
            ' by another call for that same name.
            Case ListeBDD.CONNEXION
                If Not transCONNEXION Is Nothing Then
                    Try
                        transCONNEXION.Dispose()
                    Finally
                        transCONNEXION = Nothing
                    End Try
                End If
                If SQLHelper.IsBaseSQL(strBase) Then
                    transCONNEXION = objConnCONNEXION_SQL.BeginTransaction
                Else
                    transCONNEXION = objConnCONNEXION.BeginTransaction
                End If
                intNbTransCONNEXION = 0
            Case ListeBDD.BPEURO
                If Not transBPEURO Is Nothing Then
                    Try
                        transBPEURO.Dispose()
                    Finally
                        transBPEURO = Nothing
                    End Try
                End If
                If SQLHelper.IsBaseSQL(strBase) Then
                    transBPEURO = objConnBPEURO_SQL.BeginTransaction
                Else
                    transBPEURO = objConnBPEURO.BeginTransaction
                End If
                intNbTransBPEURO = 0
            Case ListeBDD.BPBQUEAG
                If Not transBPBQUEAG Is Nothing Then
                    Try
                        transBPBQUEAG.Dispose()
                    Finally
                        transBPBQUEAG = Nothing
                    End Try
                End If
                If SQLHelper.IsBaseSQL(strBase) Then
                    transBPBQUEAG = objConnBPBQUEAG_SQL.BeginTransaction
                Else
                    transBPBQUEAG = objConnBPBQUEAG.BeginTransaction
                End If
                intNbTransBPBQUEAG = 0
            Case ListeBDD.BPCPVille
                If Not transBPCPVille Is Nothing Then
                    Try
                        transBPCPVille.Dispose()
                    Finally
                        transBPCPVille = Nothing
                    End Try
                End If
                If SQLHelper.IsBaseSQL(strBase) Then
                    transBPCPVille = objConnBPCPVille_SQL.BeginTransaction
                Else
                    transBPCPVille = objConnBPCPVille.BeginTransaction
                End If
                intNbTransBPCPVille = 0
            Case ListeBDD.PAYSDEVISE
                If Not transPAYSDEVISE Is Nothing Then
                    Try
                        transPAYSDEVISE.Dispose()
                    Finally
                        transPAYSDEVISE = Nothing
                    End Try
                End If
                If SQLHelper.IsBaseSQL(strBase) Then
                    transPAYSDEVISE = objConnPAYSDEVISE_SQL.BeginTransaction
                Else
                    transPAYSDEVISE = objConnPAYSDEVISE.BeginTransaction
                End If
                intNbTransPAYSDEVISE = 0
            Case ListeBDD.BPBQUEINT
                If Not transBPBQUEINT Is Nothing Then
                    Try
                        transBPBQUEINT.Dispose()
                    Finally
                        transBPBQUEINT = Nothing
                    End Try
                End If
                If SQLHelper.IsBaseSQL(strBase) Then
                    transBPBQUEINT = objConnBPBQUEINT_SQL.BeginTransaction
                Else
                    transBPBQUEINT = objConnBPBQUEINT.BeginTransaction
                End If
                intNbTransBPBQUEINT = 0
            Case ListeBDD.COFACERATING
                If Not transCOFACERATING Is Nothing Then
                    Try
                        transCOFACERATING.Dispose()
                    Finally
                        transCOFACERATING = Nothing
                    End Try
                End If
                If SQLHelper.IsBaseSQL(strBase) Then
                    transCOFACERATING = objConnCOFACERATING_SQL.BeginTransaction
                Else
                    transCOFACERATING = objConnCOFACERATING.BeginTransaction
                End If
                intNbTransCOFACERATING = 0
            Case ListeBDD.RELEVELCR
                If Not transRELEVELCR Is Nothing Then
                    Try
                        transRELEVELCR.Dispose()
                    Finally
                        transRELEVELCR = Nothing
                    End Try
                End If
                If SQLHelper.IsBaseSQL(strBase) Then
                    transRELEVELCR = objConnRELEVELCR_SQL.BeginTransaction
                Else
                    transRELEVELCR = objConnRELEVELCR.BeginTransaction
                End If
                intNbTransRELEVELCR = 0
            Case ListeBDD.SEMAPHORE
                If Not transSEMAPHORE Is Nothing Then
                    Try
                        transSEMAPHORE.Dispose()
                    Finally
                        transSEMAPHORE = Nothing
                    End Try
                End If
                If SQLHelper.IsBaseSQL(strBase) Then
                    transSEMAPHORE = objConnSEMAPHORE_SQL.BeginTransaction
                Else
                    transSEMAPHORE = objConnSEMAPHORE.BeginTransaction
                End If
                intNbTransSEMAPHORE = 0
            ' The SCT module value and five SCT in-memory tables, including SCT_BANQUE, share
            ' transSCT.
            Case ListeModule.ModuleSEPACreditTransfert.ValeurModule, ListeBDDMemoire.SCT_DOMICILIATION_BENEFICIAIRE, ListeBDDMemoire.SCT_BENEFICIAIRE, ListeBDDMemoire.SCT_BANQUE, ListeBDDMemoire.SCT_REPERE_BENEFICIAIRE, ListeBDDMemoire.SCT_SOCIETE_BENEFICIAIRE
                If Not transSCT Is Nothing Then
                    Try
                        transSCT.Dispose()
                    Finally
                        transSCT = Nothing
                    End Try
                End If
                If SQLHelper.IsBaseSQL(strBase) Then
                    transSCT = objConnSCT_SQL.BeginTransaction
                Else
                    transSCT = objConnSCT.BeginTransaction
                End If
                intNbTransSCT = 0
            ' Eleven names resolve to transSMR: the SEPAmail RUBIS module value and ten SMR
            ' tables. PJ_SMR is not among them and has a slot of its own further down.
            Case ListeModule.ModuleSEPAmailRUBIS.ValeurModule, ListeBDDMemoire.SMR_BANQUE, ListeBDDMemoire.SMR_DESTINATAIRE, ListeBDDMemoire.SMR_DOMICILIATION_DESTINATAIRE, ListeBDDMemoire.SMR_REPERE_DESTINATAIRE, ListeBDDMemoire.SMR_SOCIETE_DESTINATAIRE, ListeBDDMemoire.SMR_DEMANDE_REGLEMENT, ListeBDDMemoire.SMR_HISTO_DRE, ListeBDDMemoire.SMR_REMISE_DRE, ListeBDDMemoire.SMR_DEMANDE_REGLEMENT_MSGID_MSVID, ListeBDDMemoire.SMR_PARAMS_DIVERS
                If Not transSMR Is Nothing Then
                    Try
                        transSMR.Dispose()
                    Finally
                        transSMR = Nothing
                    End Try
                End If
                If SQLHelper.IsBaseSQL(strBase) Then
                    transSMR = objConnSMR_SQL.BeginTransaction
                Else
                    transSMR = objConnSMR.BeginTransaction
                End If
                intNbTransSMR = 0
            ' SDD and SDD_B2B (next Case) keep separate slots. Opening one leaves the other's
            ' transaction and counter untouched.
            Case ListeModule.ModuleSEPADebitDirect.ValeurModule, ListeBDDMemoire.SDD_DOMICILIATION_DESTINATAIRE, ListeBDDMemoire.SDD_HISTO_MANDAT, ListeBDDMemoire.SDD_MANDAT, ListeBDDMemoire.SDD_SOCIETE_DESTINATAIRE, ListeBDDMemoire.SDD_BANQUE, ListeBDDMemoire.SDD_DESTINATAIRE
                If Not transSDD Is Nothing Then
                    Try
                        transSDD.Dispose()
                    Finally
                        transSDD = Nothing
                    End Try
                End If
                If SQLHelper.IsBaseSQL(strBase) Then
                    transSDD = objConnSDD_SQL.BeginTransaction
                Else
                    transSDD = objConnSDD.BeginTransaction
                End If
                intNbTransSDD = 0
            ' The same kinds of tables with the B2B prefix, six in all, go to transSDD_B2B
            ' together with the B2B module value.
            Case ListeModule.ModuleSEPADebitDirectB2B.ValeurModule, ListeBDDMemoire.SDD_B2B_DOMICILIATION_DESTINATAIRE, ListeBDDMemoire.SDD_B2B_MANDAT, ListeBDDMemoire.SDD_B2B_SOCIETE_DESTINATAIRE, ListeBDDMemoire.SDD_B2B_BANQUE, ListeBDDMemoire.SDD_B2B_DESTINATAIRE, ListeBDDMemoire.SDD_B2B_HISTO_MANDAT
                If Not transSDD_B2B Is Nothing Then
                    Try
                        transSDD_B2B.Dispose()
                    Finally
                        transSDD_B2B = Nothing
                    End Try
                End If
                If SQLHelper.IsBaseSQL(strBase) Then
                    transSDD_B2B = objConnSDD_B2B_SQL.BeginTransaction
                Else
                    transSDD_B2B = objConnSDD_B2B.BeginTransaction
                End If
                intNbTransSDD_B2B = 0
            ' ListeBDD.SWIFT_BICPlusIBAN and its two ListeBDDMemoire tables use
            ' transSWIFT_BICPlusIBAN.
            Case ListeBDD.SWIFT_BICPlusIBAN, ListeBDDMemoire.SWIFT_BICPlusIBAN_Banque, ListeBDDMemoire.SWIFT_BICPlusIBAN_TailleCodeBanque
                If Not transSWIFT_BICPlusIBAN Is Nothing Then
                    Try
                        transSWIFT_BICPlusIBAN.Dispose()
                    Finally
                        transSWIFT_BICPlusIBAN = Nothing
                    End Try
                End If
                If SQLHelper.IsBaseSQL(strBase) Then
                    transSWIFT_BICPlusIBAN = objConnSWIFT_BICPlusIBAN_SQL.BeginTransaction
                Else
                    transSWIFT_BICPlusIBAN = objConnSWIFT_BICPlusIBAN.BeginTransaction
                End If
                intNbTransSWIFT_BICPlusIBAN = 0
            ' ListeBDD.BPBICSEPA and ListeBDDMemoire.BPBICSEPA are separate constants, and both
            ' land on transBPBICSEPA whichever string each one holds.
            Case ListeBDD.BPBICSEPA, ListeBDDMemoire.BPBICSEPA
                If Not transBPBICSEPA Is Nothing Then
                    Try
                        transBPBICSEPA.Dispose()
                    Finally
                        transBPBICSEPA = Nothing
                    End Try
                End If
                If SQLHelper.IsBaseSQL(strBase) Then
                    transBPBICSEPA = objConnBPBICSEPA_SQL.BeginTransaction
                Else
                    transBPBICSEPA = objConnBPBICSEPA.BeginTransaction
                End If
                intNbTransBPBICSEPA = 0
            Case ListeBDD.REFBIP, ListeBDDMemoire.REFBIP
                If Not transREFBIP Is Nothing Then
                    Try
                        transREFBIP.Dispose()
                    Finally
                        transREFBIP = Nothing
                    End Try
                End If
                If SQLHelper.IsBaseSQL(strBase) Then
                    ' In this method, the SQL connection for this slot is the only one named
                    ' without the underscore before SQL. A search for the usual _SQL pattern will
                    ' miss objConnREFBIPSQL.
                    transREFBIP = objConnREFBIPSQL.BeginTransaction
                Else
                    transREFBIP = objConnREFBIP.BeginTransaction
                End If
                intNbTransREFBIP = 0
            ' The LOG base and the LOG_SUIVI_FLUX_JOIN_CONTENU_FICHIER in-memory table share
            ' transLOG.
            Case ListeBDD.LOG, ListeBDDMemoire.LOG_SUIVI_FLUX_JOIN_CONTENU_FICHIER
                If Not transLOG Is Nothing Then
                    Try
                        transLOG.Dispose()
                    Finally
                        transLOG = Nothing
                    End Try
                End If
                If SQLHelper.IsBaseSQL(strBase) Then
                    transLOG = objConnLOG_SQL.BeginTransaction
                Else
                    transLOG = objConnLOG.BeginTransaction
                End If
                intNbTransLOG = 0
            ' Every ZALVINIA in-memory table listed here uses transZALVINIA, so a transaction opened for any
            ' one of them replaces the one held for the others.
            Case ListeBDD.ZALVINIA, ListeBDDMemoire.ZALVINIA_SMARTPHONES, ListeBDDMemoire.ZALVINIA_VALID_PROFIL, ListeBDDMemoire.ZALVINIA_SYNC_FILE_ZALVINIA, ListeBDDMemoire.ZALVINIA_LISTEUR_FILE_ZALVINIA, ListeBDDMemoire.ZALVINIA_VALID_SERVICE, ListeBDDMemoire.ZALVINIA_VALID_VALIDEUR, ListeBDDMemoire.ZALVINIA_AUTH_SEV2, ListeBDDMemoire.ZALVINIA_SYNC_REL_ZALVINIA
                If Not transZALVINIA Is Nothing Then
                    Try
                        transZALVINIA.Dispose()
                    Finally
                        transZALVINIA = Nothing
                    End Try
                End If
                If SQLHelper.IsBaseSQL(strBase) Then
                    ' The name reaching this branch may be an in-memory table name. IsBaseSQL is
                    ' asked about that name exactly as given, so the connection choice follows its
                    ' answer for the table, not for the ZALVINIA base itself.
                    transZALVINIA = objConnZALVINIA_SQL.BeginTransaction
                Else
                    transZALVINIA = objConnZALVINIA.BeginTransaction
                End If
                intNbTransZALVINIA = 0
            Case ListeBDD.CUSTOM
                If Not transCUSTOM Is Nothing Then
                    Try
                        transCUSTOM.Dispose()
                    Finally
                        transCUSTOM = Nothing
                    End Try
                End If
                If SQLHelper.IsBaseSQL(strBase) Then
                    transCUSTOM = objConnCUSTOM_SQL.BeginTransaction
                Else
                    transCUSTOM = objConnCUSTOM.BeginTransaction
                End If
                intNbTransCUSTOM = 0
            ' MANDATS is a ListeBDD base with its own slot, separate from the SDD mandate tables
            ' that use transSDD and transSDD_B2B.
            Case ListeBDD.MANDATS
                If Not transMANDATS Is Nothing Then
                    Try
                        transMANDATS.Dispose()
                    Finally
                        transMANDATS = Nothing
                    End Try
                End If
                If SQLHelper.IsBaseSQL(strBase) Then
                    transMANDATS = objConnMANDATS_SQL.BeginTransaction
                Else
                    transMANDATS = objConnMANDATS.BeginTransaction
                End If
                intNbTransMANDATS = 0
            ' PJ_SMR has its own transaction and connections. A transaction opened here coexists
            ' with transSMR, and neither call replaces the other.
            Case ListeBDD.PJ_SMR
                If Not transPJ_SMR Is Nothing Then
                    Try
                        transPJ_SMR.Dispose()
                    Finally
                        transPJ_SMR = Nothing
                    End Try
                End If
                If SQLHelper.IsBaseSQL(strBase) Then
                    transPJ_SMR = objConnPJ_SMR_SQL.BeginTransaction
                Else
                    transPJ_SMR = objConnPJ_SMR.BeginTransaction
                End If
                ' After this reset the slot holds a new transaction with its counter at zero. The
                ' method returns nothing, so callers reach the transaction only through the
                ' module-level fields.
                intNbTransPJ_SMR = 0
        End Select
    End Sub

#End Region

End Module

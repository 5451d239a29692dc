' Integrates bank statement files found in the folder General.gstrCheminAFB, and in one routine
' rewrites a company bank domiciliation when an account has moved to another branch of the same
' bank. The three directory routines share one pattern: filter files by extension, skip those
' IsFichierDejaIntegre already knows, register the file and set the module globals for the run,
' check conformity, then integrate. Each of them sets gblnIntegrationOK and returns False if any
' integration failed. The migration routine builds a new RIB key and a French IBAN, updates
' DOMICILIATION_SOCIETE and returns the matching domiciliation rows to the caller. Every quoted
' value in its SQL goes through EchapperSQL.
Imports System.IO
Imports SoldeLia.Devises
Imports ADODB
Imports CompteImpression = SoldeLia.Devises.CompteImpression
Imports System.Runtime.InteropServices


Partial Public Module Releve

    ' PPR 3315 : PPR 3315 Traitement des CFONB Arrêté et migré Banque à Banque, Modification de BP par Banque Postale
    '-- Fonction qui teste si il y a une migration BP vers BP (avec l'existance d'un compte DOS_compte)
    ' Si oui on traite ici la migration
    Public Function ReleveMigrationFusionBanqueMemeCodeBanque(ByVal strCodeBanque As String, ByVal strCodeGuichet As String, ByVal strCompte As String, ByVal strDeviseExtrait As String, ByVal intNBDeDecimal As Integer, ByVal intMontant As Double, ByVal dateRel_A_Integrer As Date, ByVal strNouveauBIC As String, Optional ByVal strIbanSelected As String = "")
        ' The result type is not declared, so the function returns Object: a DataTable of
        ' domiciliation rows joined with Societe, or Nothing when Exit Function is reached.
        Dim strSQL As String
        Dim rtblnfoCbanque As DataTable

        Dim strRibCle As String

        Dim intNbBanqueCodeGuichetdifferent As Integer = 0
        ' Holds the DOS_CODE of the domiciliation whose last statement matched, and is used as the
        ' key of the update below.
        Dim strCodeGuichetBQ_Trouvee As Integer = 0
        ' Traitement de la migration BP vers BP

        ' ajout iban
        If strIbanSelected <> "" Then
            ' IBAN branch: the domiciliation is looked up by DOS_Compte alone, and the first row
            ' returned is the one updated below.
            strSQL = "SELECT * " & "FROM Domiciliation_Societe, Societe " & "WHERE Domiciliation_Societe.DOS_Compte='" & EchapperSQL(strIbanSelected) & "' AND domiciliation_societe.SOC_CODE=societe.SOC_CODE "
            rtblnfoCbanque = RecupererDonneesBase(strSQL, AccesModules.ListeModule.ModuleSociete.BDD())
            ' The RIB key is computed with "00" in the key position, then appended to bank, branch
            ' and account to form the full RIB.
            strRibCle = General.GeneralControlerRib(strCodeBanque & strCodeGuichet & strIbanSelected & "00")
            Dim strNewRib As String = strCodeBanque & strCodeGuichet & strIbanSelected & strRibCle

            Dim strNewIban As String = ""

            Dim CpteQuiNeDoitPasEtreVide = "FR"
            ' The IBAN check digits are computed over "FR", a "00" placeholder and the RIB, then
            ' put where the placeholder was; a 23-character RIB (5+5+11+2) with a two-digit key
            ' gives a 27-character IBAN.
            Dim cleIban As String = General.CalculerClefIban(CpteQuiNeDoitPasEtreVide & "00" & strNewRib)

            strNewIban = CpteQuiNeDoitPasEtreVide & cleIban & strNewRib



            ' Account, IBAN, bank, branch, RIB key and new BIC are written onto that single row in
            ' one statement, keyed by its DOS_CODE.
            Dim newRequete As String = "UPDATE DOMICILIATION_SOCIETE" &
                                        " SET DOS_Compte = '" & EchapperSQL(strIbanSelected) &
                                       "', DOS_IBAN = '" & EchapperSQL(strNewIban) &
                                       "', DOS_CB = '" & EchapperSQL(strCodeBanque) &
                                       "', DOS_CG = '" & EchapperSQL(strCodeGuichet) &
                                       "', DOS_CLERIB = '" & EchapperSQL(strRibCle) &
                                       "', DOS_BIC = '" & EchapperSQL(strNouveauBIC) &
                                       "' WHERE DOS_CODE = " & rtblnfoCbanque.Rows(0).Item("DOS_CODE")


            ' When a row was updated, the domiciliation is read back with its new values, latest
            ' statement date first, so the caller receives it as it now stands; when nothing
            ' changed, the table from the first lookup is returned.
            If ExecuterRequete(newRequete, AccesModules.ListeModule.ModuleSociete.BDD()) > 0 Then
                strSQL = "SELECT * " & "FROM Domiciliation_Societe, Societe " & "WHERE Domiciliation_Societe.DOS_CB='" & EchapperSQL(strCodeBanque) & "' AND " & _
                "Domiciliation_Societe.DOS_CG='" & EchapperSQL(strCodeGuichet) & "' AND " & _
                "Domiciliation_Societe.DOS_COMPTE='" & EchapperSQL(strIbanSelected) & "' AND " & _
                "Domiciliation_Societe.DOS_CLERIB='" & EchapperSQL(strRibCle) & "' AND " & "Domiciliation_Societe.DOS_DEVISE='" & EchapperSQL(strDeviseExtrait) & "' AND Domiciliation_Societe.DOS_NBDECIMALE=" & intNBDeDecimal & " AND domiciliation_societe.SOC_CODE=societe.SOC_CODE "

                strSQL = strSQL & " ORDER BY DOS_DATE_DERN_RLV DESC;"

                Return RecupererDonneesBase(strSQL, AccesModules.ListeModule.ModuleSociete.BDD())
            Else
                Return rtblnfoCbanque
            End If

        Else

            ' Without an IBAN, the candidates are the domiciliations of the same bank, currency
            ' and number of decimals whose branch code differs from the incoming one, most
            ' recently statemented first.
            strSQL = "SELECT * " & "FROM Domiciliation_Societe, Societe " & "WHERE Domiciliation_Societe.DOS_CB='" & EchapperSQL(strCodeBanque) & "' AND " & _
     "Domiciliation_Societe.DOS_DEVISE='" & EchapperSQL(strDeviseExtrait) & "' AND Domiciliation_Societe.DOS_CG <>'" & EchapperSQL(strCodeGuichet) & "' AND Domiciliation_Societe.DOS_NBDECIMALE=" & intNBDeDecimal & " AND domiciliation_societe.SOC_CODE=societe.SOC_CODE "

            strSQL = strSQL & " ORDER BY DOS_DATE_DERN_RLV DESC;"
            Dim rtblnfoCbanqueGuichetDifferent = RecupererDonneesBase(strSQL, AccesModules.ListeModule.ModuleSociete.BDD())


            'si plusieurs comptes avec cb et théoriquement dos_cg different à verif avec le msacq
            '-- Boucle sur les rib de la banque à partir de la date du dernier rib integre
            Dim rtblnfoCHFTrouvee As DataTable
            ' Each candidate is tested by looking for one of its own statements whose closing
            ' balance and closing date equal the incoming amount and date, which marks it as the
            ' old domiciliation of the moved account.
            For Each drblinfoCG As DataRow In rtblnfoCbanqueGuichetDifferent.Rows
                If rtblnfoCbanqueGuichetDifferent Is Nothing OrElse rtblnfoCbanqueGuichetDifferent.Rows.Count = 0 Then
                    Return rtblnfoCbanqueGuichetDifferent
                End If

                Dim strCompteidem As String = drblinfoCG.Item("DOS_COMPTE")
                'Si Changement de solde et date de fin dans une nouvele bq

                strSQL = "SELECT * FROM Releve As Rel" & " WHERE Rel.DOS_CODE=" & drblinfoCG.Item("DOS_CODE").ToString & " AND REL_SOLDE_FIN = " & BaseDeDonnees.FormaterMontantSQL(intMontant.ToString) & " AND REL_DATE_FIN = " & General.FormaterDate(dateRel_A_Integrer)

                strSQL = strSQL & " ORDER BY Rel.REL_DATE_FIN DESC;"
                ' Statements are read from the statement module's database, while domiciliations
                ' come from the company module's database.
                rtblnfoCHFTrouvee = RecupererDonneesBase(strSQL, AccesModules.ListeModule.ModuleReleve.BDD())

                ' A candidate without such a statement is passed over. On a match, candidates are
                ' counted only when the incoming branch code is "10000"; with any other branch
                ' code the first match ends the function, which then returns Nothing.
                If rtblnfoCHFTrouvee Is Nothing OrElse rtblnfoCHFTrouvee.Rows.Count = 0 Then
                Else
                    '  la banque est trouvée en regardant le solde et la date du dernier relevé 
                    If strCodeGuichet = "10000" Then
                        intNbBanqueCodeGuichetdifferent += 1
                        strCodeGuichetBQ_Trouvee = CType(drblinfoCG.Item("DOS_CODE"), Integer)
                    Else
                        Exit Function
                    End If
                End If
            Next


            'si est unique cb avec cg differents 
            If intNbBanqueCodeGuichetdifferent = 1 Then

                ' Exactly one domiciliation matched, so its row is rewritten with the incoming
                ' branch and account, and the RIB key and IBAN are rebuilt as in the IBAN branch.
                ' Example: bank B moves an account to branch 10000 and one old domiciliation has a
                ' statement closing at the same balance and date, so that DOS_CODE is updated.
                strRibCle = General.GeneralControlerRib(strCodeBanque & strCodeGuichet & strCompte & "00")
                Dim strNewRib As String = strCodeBanque & strCodeGuichet & strCompte & strRibCle

                Dim strNewIban As String = ""

                Dim CpteQuiNeDoitPasEtreVide = "FR"
                Dim cleIban As String = General.CalculerClefIban(CpteQuiNeDoitPasEtreVide & "00" & strNewRib)

                strNewIban = CpteQuiNeDoitPasEtreVide & cleIban & strNewRib


                Dim newRequete As String = "UPDATE DOMICILIATION_SOCIETE" &
                                            " SET DOS_Compte = '" & EchapperSQL(strCompte) &
                                            "', DOS_IBAN = '" & EchapperSQL(strNewIban) &
                                            "', DOS_CB = '" & EchapperSQL(strCodeBanque) &
                                            "', DOS_CG = '" & EchapperSQL(strCodeGuichet) &
                                            "', DOS_CLERIB = '" & EchapperSQL(strRibCle) &
                                            "', DOS_BIC = '" & EchapperSQL(strNouveauBIC) &
                                            "' WHERE DOS_CODE = " & strCodeGuichetBQ_Trouvee

                ' If the update touched a row, the domiciliation is reread by its new bank,
                ' branch, account, key, currency and decimals. Otherwise the statement lookup of
                ' the last candidate is returned, which is not a domiciliation table.
                If ExecuterRequete(newRequete, AccesModules.ListeModule.ModuleSociete.BDD()) > 0 Then

                    strSQL = "SELECT * " & "FROM Domiciliation_Societe, Societe " & "WHERE Domiciliation_Societe.DOS_CB='" & EchapperSQL(strCodeBanque) & "' AND " &
                        "Domiciliation_Societe.DOS_CG='" & EchapperSQL(strCodeGuichet) & "' AND " &
                        "Domiciliation_Societe.DOS_COMPTE='" & EchapperSQL(strCompte) & "' AND " &
                         "Domiciliation_Societe.DOS_CLERIB='" & EchapperSQL(strRibCle) & "' AND " & "Domiciliation_Societe.DOS_DEVISE='" & EchapperSQL(strDeviseExtrait) & "' AND Domiciliation_Societe.DOS_NBDECIMALE=" & intNBDeDecimal & " AND domiciliation_societe.SOC_CODE=societe.SOC_CODE "

                    strSQL = strSQL & " ORDER BY DOS_DATE_DERN_RLV DESC;"

                    Return RecupererDonneesBase(strSQL, AccesModules.ListeModule.ModuleSociete.BDD())
                Else
                    Return rtblnfoCHFTrouvee
                End If

            ElseIf intNbBanqueCodeGuichetdifferent = 0 Then
                ' Pas de banque trouvée avec un solde et une date on rapatrie uniquement les codes banques differents
                ' ajout de and CG
                strSQL = "SELECT * " & "FROM Domiciliation_Societe, Societe " & "WHERE Domiciliation_Societe.DOS_CB='" & EchapperSQL(strCodeBanque) & "' AND " &
                "Domiciliation_Societe.DOS_CG <>'" & EchapperSQL(strCodeGuichet) & "' AND " &
                "Domiciliation_Societe.DOS_COMPTE='" & EchapperSQL(strCompte) & "' AND " &
                                 "Domiciliation_Societe.DOS_DEVISE='" & EchapperSQL(strDeviseExtrait) & "' AND Domiciliation_Societe.DOS_NBDECIMALE=" & intNBDeDecimal & " AND domiciliation_societe.SOC_CODE=societe.SOC_CODE "

                ' No match, which also covers the case with no candidates at all: nothing is
                ' updated, and the same-bank domiciliations on another branch that carry the same
                ' account number, currency and decimals are returned.
                strSQL = strSQL & " ORDER BY DOS_DATE_DERN_RLV DESC;"

                Return RecupererDonneesBase(strSQL, AccesModules.ListeModule.ModuleSociete.BDD())
            ElseIf intNbBanqueCodeGuichetdifferent > 1 Then
                ' ajout de and CG
                strSQL = "SELECT * " & "FROM Domiciliation_Societe, Societe " & "WHERE Domiciliation_Societe.DOS_CB='" & EchapperSQL(strCodeBanque) & "' AND " &
                "Domiciliation_Societe.DOS_CG <>'" & EchapperSQL(strCodeGuichet) & "' AND " & "Domiciliation_Societe.DOS_DEVISE='" & EchapperSQL(strDeviseExtrait) & "' AND domiciliation_societe.SOC_CODE=societe.SOC_CODE "

                ' Several matches: nothing is updated, and every same-bank, same-currency
                ' domiciliation on another branch is returned, without the account, decimals or
                ' ordering filters of the other cases.
                Return RecupererDonneesBase(strSQL, AccesModules.ListeModule.ModuleSociete.BDD())
            End If
        End If
    End Function
    ''' <summary>
    ''' Processes each not-yet-integrated .EXT, .EXJ, .940 and .942 file in gstrCheminAFB. It
    ''' returns False if at least one integration failed; a file rejected by the conformity check is
    ''' logged but does not make the result False. blnAuMoinsUneIntegration is only ever set to True
    ''' here, so the caller must initialise it.
    ''' </summary>
    Public Function RelevesGestionFichiersExtraits(ByRef blnAuMoinsUneIntegration As Boolean, Optional ByRef lstFichiersIntegres As List(Of String) = Nothing) As Boolean
        Dim myDir As New DirectoryInfo(General.gstrCheminAFB)
        Dim NomFichier As FileInfo
        Dim strValidite As String = ""
        Dim blnFlagOK As Boolean = False
        Dim blnChargementOK As Boolean = True
        Dim blnRejet As Boolean = False
        Dim sSQL As String = ""
        Dim rc As DataTable = New DataTable
        Dim n As Integer = 0
        Dim rsCompte As DataTable = New DataTable

        ' All domiciliations with their company are loaded once into the shared DataViewCompte,
        ' sorted on bank, branch and account, before any file is read.
        sSQL = "SELECT * FROM Domiciliation_Societe, Societe WHERE domiciliation_societe.SOC_CODE=societe.SOC_CODE;"
        rc = BaseDeDonnees.RecupererDonneesBase(sSQL, AccesModules.ListeModule.ModuleSociete.BDD())
        Releve.DataViewCompte = New DataView(rc)

        Releve.DataViewCompte.Sort = "DOS_CB, DOS_CG, DOS_COMPTE"
        ' Reset so that after the loop it is True only if this run integrated at least one file.
        Releve.gblnIntegrationOK = False

        For Each NomFichier In myDir.GetFiles("*.*")
            ' Extensions are compared in upper case, so .ext or .Ext is taken too; files with
            ' other extensions are ignored.
            If UCase(NomFichier.Extension) = ".EXT" OrElse _
               UCase(NomFichier.Extension) = ".EXJ" OrElse _
               UCase(NomFichier.Extension) = ".940" OrElse _
               UCase(NomFichier.Extension) = ".942" Then

                'verification si fichier déja integré
                Dim rtblnfoResultat As DataRow = IsFichierDejaIntegre(NomFichier.FullName)
                ' A returned row means the file is already recorded as integrated, so it is
                ' skipped.
                If rtblnfoResultat Is Nothing Then

                    blnAuMoinsUneIntegration = True

                    'Mise à jour du Nom du User Profil
                    gstrNomUtilisateurProfilEnCours = "Intégration Automatique"

                    ' The file is registered and named as current before its content is checked,
                    ' so the record exists even for a file that is later rejected.
                    AjoutIntegrationFichier(NomFichier.FullName)
                    gstrNomFichierEnCoursIntegration = NomFichier.FullName

                    ' Sets the format index handed to RelevesIntegrationExtrait: .EXT gives 0,
                    ' .940 gives 1, .EXJ gives 2 and .942 gives 3; for example releve.exj becomes
                    ' .EXJ and gives 2.
                    Select Case UCase(NomFichier.Extension)
                        Case ".EXT"
                            n = 0
                        Case ".940"
                            n = 1
                        Case ".EXJ"
                            n = 2
                        Case ".942"
                            n = 3
                    End Select

                    ' An empty validity string means the file passed; any other text is the error
                    ' message logged below.
                    strValidite = RelevesControleConformiteFichiersExtraits(NomFichier.FullName)

                    If General.IsEmpty(strValidite) Then

                        blnFlagOK = RelevesIntegrationExtrait(NomFichier.FullName, True, n)

                        If blnFlagOK Then
                            AddEntreeIntegrationEffectuee()
                            Releve.gblnIntegrationOK = True
                            ' The list is optional, and a path already in it is not added twice.
                            If lstFichiersIntegres IsNot Nothing AndAlso Not lstFichiersIntegres.Contains(NomFichier.FullName) Then
                                lstFichiersIntegres.Add(NomFichier.FullName)
                            End If
                        Else
                            ' A failed integration marks the run as failed, but the loop goes on
                            ' with the remaining files.
                            blnChargementOK = False
                        End If

                    Else
                        AddEntreeErreurIntegration(strValidite)
                    End If
                End If
            End If
        Next

        Return blnChargementOK

    End Function

    '20/01/2020 ajout gestion fichier SEPAMAIL
    Public Function RelevesGestionFichiersSEPAmail(ByRef blnAuMoinsUneIntegration As Boolean) As Boolean
        ' Processes SEPAmail files (.P13, .P14, .ENR) in the same way as the statement routine,
        ' and tests every other file as a payment status report. It returns False only when a
        ' SEPAmail integration fails.
        Dim myDir As New DirectoryInfo(General.gstrCheminAFB)
        Dim NomFichier As FileInfo
        Dim strValidite As String = ""
        Dim blnFlagOK As Boolean = False
        Dim blnChargementOK As Boolean = True

        Dim n As Integer = 0

        Releve.gblnIntegrationOK = False

        ' Archiving settings come from BPEuro.ini next to the executable; ArchiverReports defaults
        ' to False, so without that key nothing is archived.
        Dim gDIni As New GestionDesFichiersIni.GestionFichierIni(My.Application.Info.DirectoryPath & "\BPEuro.ini")
        Dim _DossierArchivage As String = gDIni.LireINI("SEPAmail", "DossierArchivage", "")
        Dim _archiverReport As Boolean = General.TransformeCBool(gDIni.LireINI("SEPAmail", "ArchiverReports", "False"))

        For Each NomFichier In myDir.GetFiles("*.*")
            ' Reset for each file so that a status document parsed from an earlier file is never
            ' reused.
            Dim auxExtDat As Pain_002_001_03.Document = Nothing '20/01/2020 EVO NoRelevés

            'verification si fichier déja integré
            If (UCase(NomFichier.Extension) = ".P13" OrElse
               UCase(NomFichier.Extension) = ".P14" OrElse
               UCase(NomFichier.Extension) = ".ENR") AndAlso IsFichierDejaIntegre(NomFichier.FullName) Is Nothing Then 'ajout SEPAmail_Camt

                blnAuMoinsUneIntegration = True

                'Mise à jour du Nom du User Profil
                gstrNomUtilisateurProfilEnCours = "Intégration Automatique"

                AjoutIntegrationFichier(NomFichier.FullName)
                gstrNomFichierEnCoursIntegration = NomFichier.FullName

                Select Case UCase(NomFichier.Extension)
                    Case ".P13"
                        n = 11
                    Case ".P14"
                        n = 10
                    Case ".ENR"
                        n = 12
                End Select

                Dim cfgSEPAmail As SEPAMAIL.SEPAMAIL_Fichier = Nothing
                ' The conformity check receives cfgSEPAmail, and the same variable is then handed
                ' to RelevesIntegrationSEPAmail together with a message holder that is filled on
                ' failure.
                strValidite = RelevesControleConformiteFichiersSEPAmail(NomFichier.FullName, cfgSEPAmail)

                If strValidite = "" Then
                    Dim _MsgRetour As String = String.Empty
                    blnFlagOK = RelevesIntegrationSEPAmail(NomFichier.FullName, cfgSEPAmail, _MsgRetour)

                    If blnFlagOK Then
                        AddEntreeIntegrationEffectuee()
                        gblnIntegrationOK = True
                    Else
                        ' On failure the message returned by the integration is logged at severity
                        ' 2.
                        General.AddErreurSev2ToLog(_MsgRetour)
                        blnChargementOK = False
                    End If
                Else
                    AddEntreeErreurIntegration(strValidite)
                End If

                'Bug 4505
                If _archiverReport = True Then
                    ' Archiving happens whether the file was integrated or rejected, whenever
                    ' ArchiverReports is true.
                    archiverFichier(NomFichier.FullName, _DossierArchivage)
                End If

            Else
                '20/01/2020 EVO GESTION NoRelevés "SI SMR EST BON ALORS ON EXPORTE CONCERNANT LE PSR"
                Dim aux_NomFichier As String = NomFichier.FullName
                ' Reached by every file not taken above, including files of other extensions and
                ' SEPAmail files already loaded. Each one not yet integrated is tested as a payment
                ' status report.
                Dim AuxTableauDesChampsEnErreur As DataTable = Nothing
                ' AndAlso makes the status report parsing run only for files not yet integrated;
                ' auxExtDat receives the parsed document that the report integration needs.
                Dim smrOK As Boolean = IsFichierDejaIntegre(aux_NomFichier) Is Nothing AndAlso General.IsPSRProtocolaireSEPAmail(aux_NomFichier, auxExtDat, AuxTableauDesChampsEnErreur)

                If smrOK Then
                    RelevesIntegrationSMR_PSR(NomFichier.FullName, auxExtDat, lstRapportFormate)

                    If lstRapportFormate IsNot Nothing AndAlso lstRapportFormate.Count > 0 Then

                        ' Formatted report lines are appended to log\RapportFormate.txt under the
                        ' application folder, and the file is created if it is absent.
                        Using sw As StreamWriter = New StreamWriter(IO.Path.Combine(Application.StartupPath, "log\RapportFormate.txt"), True)
                            For Each RapportSMR In lstRapportFormate
                                sw.WriteLine(RapportSMR)
                            Next
                        End Using
                        ' Clearing the list after writing keeps the next report from writing these
                        ' lines again.
                        lstRapportFormate.Clear()
                    End If
                End If
                '20/01/2020 EVO GESTION NoRelevés 
            End If
        Next

        ' False here means only that the integration of a .P13, .P14 or .ENR file failed.
        Return blnChargementOK

    End Function

    '24/03/2020 : PPR GESTION DES FICHIERS UNIQUEMENT MOB
    Public Function RelevesGestionFichiersMob(ByRef blnAuMoinsUneIntegration As Boolean) As Boolean
        ' Same flow as RelevesGestionFichiersSEPAmail with two differences: a file that fails the
        ' SEPAmail conformity check is not logged, and the status report test runs on every other
        ' file without checking whether it was already integrated.
        Dim myDir As New DirectoryInfo(General.gstrCheminAFB)
        Dim NomFichier As FileInfo
        Dim strValidite As String = ""
        Dim blnFlagOK As Boolean = False
        Dim blnChargementOK As Boolean = True

        Dim n As Integer = 0

        Releve.gblnIntegrationOK = False

        Dim gDIni As New GestionDesFichiersIni.GestionFichierIni(My.Application.Info.DirectoryPath & "\BPEuro.ini")
        Dim _DossierArchivage As String = gDIni.LireINI("SEPAmail", "DossierArchivage", "")
        Dim _archiverReport As Boolean = General.TransformeCBool(gDIni.LireINI("SEPAmail", "ArchiverReports", "False"))

        For Each NomFichier In myDir.GetFiles("*.*")
            Dim auxExtDat As Pain_002_001_03.Document = Nothing '20/01/2020 EVO NoRelevés

            'verification si fichier déja integré
            If (UCase(NomFichier.Extension) = ".P13" OrElse
               UCase(NomFichier.Extension) = ".P14" OrElse
               UCase(NomFichier.Extension) = ".ENR") AndAlso IsFichierDejaIntegre(NomFichier.FullName) Is Nothing Then 'ajout SEPAmail_Camt

                blnAuMoinsUneIntegration = True

                'Mise à jour du Nom du User Profil
                gstrNomUtilisateurProfilEnCours = "Intégration Automatique"

                AjoutIntegrationFichier(NomFichier.FullName)
                gstrNomFichierEnCoursIntegration = NomFichier.FullName

                Select Case UCase(NomFichier.Extension)
                    Case ".P13"
                        n = 11
                    Case ".P14"
                        n = 10
                    Case ".ENR"
                        n = 12
                End Select

                Dim cfgSEPAmail As SEPAMAIL.SEPAMAIL_Fichier = Nothing
                strValidite = RelevesControleConformiteFichiersSEPAmail(NomFichier.FullName, cfgSEPAmail)

                ' A non-empty validity string is dropped here with no log entry; the file is still
                ' archived below if archiving is configured.
                If strValidite = "" Then
                    Dim _MsgRetour As String = String.Empty
                    blnFlagOK = RelevesIntegrationSEPAmail(NomFichier.FullName, cfgSEPAmail, _MsgRetour)

                    If blnFlagOK Then
                        AddEntreeIntegrationEffectuee()
                        gblnIntegrationOK = True
                    Else
                        General.AddErreurSev2ToLog(_MsgRetour)
                        blnChargementOK = False
                    End If
                End If

                'Bug 4505
                If _archiverReport = True Then
                    archiverFichier(NomFichier.FullName, _DossierArchivage)
                End If

            Else
                '20/01/2020 EVO GESTION NoRelevés "SI SMR EST BON ALORS ON EXPORTE CONCERNANT LE PSR"
                Dim aux_NomFichier As String = NomFichier.FullName
                Dim AuxTableauDesChampsEnErreur As DataTable = Nothing
                ' Unlike the SEPAmail routine, no IsFichierDejaIntegre test guards this call.
                Dim smrOK As Boolean = General.IsPSRProtocolaireSEPAmail(aux_NomFichier, auxExtDat, AuxTableauDesChampsEnErreur)

                If smrOK Then
                    RelevesIntegrationSMR_PSR(NomFichier.FullName, auxExtDat, lstRapportFormate)

                    ' The report lines are written to the log file, but the list is not cleared in
                    ' this routine.
                    If lstRapportFormate IsNot Nothing AndAlso lstRapportFormate.Count > 0 Then

                        Using sw As StreamWriter = New StreamWriter(IO.Path.Combine(Application.StartupPath, "log\RapportFormate.txt"), True)
                            For Each RapportSMR In lstRapportFormate
                                sw.WriteLine(RapportSMR)
                            Next
                        End Using
                    End If
                End If
                '20/01/2020 EVO GESTION NoRelevés 
            End If
        Next

        ' False here means only that the integration of a .P13, .P14 or .ENR file failed; a
        ' conformity rejection does not change it.
        Return blnChargementOK

    End Function

    ' Double les apostrophes d'une valeur texte insérée dans une requête SQL
    Private Function EchapperSQL(ByVal strValeur As String) As String
        ' Nothing becomes an empty string, so the concatenated SQL holds ''. Each apostrophe is
        ' doubled, so D'ARC becomes D''ARC, which SQL reads back as a single apostrophe.
        If strValeur Is Nothing Then Return ""
        Return strValeur.Replace("'", "''")
    End Function

End Module

''' <summary>
''' Relevés : les fichiers de tests/donnees/releves, déposés dans le dossier des relevés du profil (CHEMINAFB),
''' passent par ce qu'appelle le Case "RELEVES" de Sub Main ; chaque test a ses comptes, sur le chemin SQL.
''' </summary>
Public Class RelevesTests
    Inherits TestsIntegration

    <Fact>
    Public Sub LeReleveCfonb120EstIntegreUneSeuleFoisEtLeReleveFauxRefuse()
        Dim d = Compte("FR7630004000010001234567830")
        Deposer("cfonb.EXT")
        Assert.True(Releve.RelevesGestionFichiersExtraits(False))
        File.Copy(Donnee("releves/cfonb_faux.EXT"), Path.Combine(DossierAfb, "cfonb_faux.EXT")) ' relevé faux d'un autre compte, après celui-ci
        Assert.True(Releve.RelevesGestionFichiersExtraits(False))
        Assert.Equal({"06 -250,5 0", "05 120 0", "06 -250,5 1 FACTURE 2024-001"}, Lignes(Rel, "SELECT ECR_CODEOPE, ECR_MONTANT_TRANSMIS, ECR_05, ECR_COMPL FROM ECRITURE WHERE DOS_CODE = " & d & " ORDER BY ECR_05, ECR_NUM"))
        Dim r = Lignes(Rel, "SELECT REL_NUM, REL_SOLDE_DEBUT, REL_SOLDE_FIN, REL_DATE_FIN FROM RELEVE WHERE DOS_CODE = " & d).Single().Split(" "c)
        Assert.Equal({"1000", "869,5", "31/03/2024"}, r.Skip(1).Take(3))
        Assert.Equal({r(0) & " 869,5 31/03/2024"}, Lignes(Soc, "SELECT DOS_NUM_DERN_RLV, DOS_SOLDE_DERN_RLV, DOS_DATE_DERN_RLV FROM DOMICILIATION_SOCIETE WHERE DOS_CODE = " & d))
        Assert.True(File.Exists(Path.Combine(DossierAfb, "cfonb.BAK")) AndAlso File.Exists(Path.Combine(DossierAfb, "cfonb_faux.EXT")))
        Assert.Contains(Lignes(BaseDeDonnees.ListeBDD.LOG, "SELECT LIBELLE_ACTION FROM LOG"), Function(l) l.Contains("cfonb_faux.EXT Compte concerné : 30004000010008765432102 - Erreur 1014"))
        Assert.Equal(2, Lignes(BaseDeDonnees.ListeBDD.LOG, "SELECT NOM_FICHIER FROM FICHIER_INTEGRE WHERE NOM_FICHIER IN ('cfonb.EXT', 'cfonb_faux.EXT')").Length)
        ' Le même fichier déposé à nouveau n'est pas intégré deux fois
        Deposer("cfonb.EXT")
        Releve.RelevesGestionFichiersExtraits(False)
        Assert.Equal(3, Lignes(Rel, "SELECT ECR_NUM FROM ECRITURE WHERE DOS_CODE = " & d).Length)
    End Sub

    ''' <summary>Un fichier CFONB 120 dont le second relevé rompt la continuité n'est pas archivé comme intégré ; le premier relevé, complet, reste.</summary>
    <Fact>
    Public Sub LeFichierCfonb120AuSecondReleveEnRuptureNEstPasArchive()
        Dim a = Compte("FR7630004000010007777777714"), b = Compte("FR7630004000010008888888852"), strReleve = File.ReadAllText(Donnee("releves/cfonb.EXT"))
        BaseDeDonnees.ExecuterRequete("UPDATE DOMICILIATION_SOCIETE SET DOS_DATE_DERN_RLV = '2024-02-15', DOS_SOLDE_DERN_RLV = 500 WHERE DOS_CODE = " & b, Soc)
        Deposer()
        File.WriteAllText(Path.Combine(DossierAfb, "cfonb_2.EXT"), strReleve.Replace("00012345678", "00077777777") & strReleve.Replace("00012345678", "00088888888"))
        Assert.False(Releve.RelevesGestionFichiersExtraits(False))
        Assert.True(File.Exists(Path.Combine(DossierAfb, "cfonb_2.EXT")) AndAlso Not File.Exists(Path.Combine(DossierAfb, "cfonb_2.BAK")))
        Assert.Equal({"1000 869,5"}, Lignes(Rel, "SELECT REL_SOLDE_DEBUT, REL_SOLDE_FIN FROM RELEVE WHERE DOS_CODE = " & a))
        Assert.Equal(3, Lignes(Rel, "SELECT ECR_NUM FROM ECRITURE WHERE DOS_CODE = " & a).Length)
        Assert.Empty(Lignes(Rel, "SELECT REL_NUM FROM RELEVE WHERE DOS_CODE = " & b))
    End Sub

    <Fact>
    Public Sub LeReleveCamt053EstIntegreAvecLesCodesOperationCfonb()
        Dim d = Compte("FR7630004000010008765432102")
        Deposer("camt053.EXT")
        File.WriteAllText(Path.Combine(DossierAfb, "camt053_faux.EXT"), File.ReadAllText(Donnee("releves/camt053.EXT")).Replace("STMT-B-1", "STMT-B-2").Replace("5300.00", "5400.00"))
        Assert.True(Releve.RelevesGestionFichiersExtraits(False))
        Assert.Equal({"5000 5300"}, Lignes(Rel, "SELECT REL_SOLDE_DEBUT, REL_SOLDE_FIN FROM RELEVE WHERE DOS_CODE = " & d))
        Assert.Equal({"A5 700", "06 -400"}, Lignes(Rel, "SELECT ECR_CODEOPE, ECR_MONTANT_TRANSMIS FROM ECRITURE WHERE ECR_05 = 0 AND DOS_CODE = " & d & " ORDER BY ECR_NUM"))
        Assert.Contains("Mandat : RUM-0042", Lignes(Rel, "SELECT ECR_COMPL FROM ECRITURE WHERE ECR_05 = 1 AND DOS_CODE = " & d))
        Assert.Contains(Lignes(BaseDeDonnees.ListeBDD.LOG, "SELECT LIBELLE_ACTION FROM LOG"), Function(l) l.Contains("camt053_faux.EXT") AndAlso l.Contains("est différent du solde de fin"))
    End Sub

    <Fact>
    Public Sub LeReleveIntrajournalierCamt052EstIntegreEnPrevisionnel()
        Dim d = Compte("FR7630004000020001111222227")
        Deposer("camt052.EXJ")
        Assert.True(Releve.RelevesGestionFichiersExtraits(False))
        Assert.Equal({"05 50 -1 02/04/2024"}, Lignes(Rel, "SELECT ECR_CODEOPE, ECR_MONTANT_TRANSMIS, ECR_PREV, ECR_DATEVAL FROM ECRITURE WHERE ECR_05 = 0 AND DOS_CODE = " & d))
        Assert.Equal({"1"}, Lignes(Soc, "SELECT DOS_GEN_SOLDE FROM DOMICILIATION_SOCIETE WHERE DOS_CODE = " & d))
        Assert.True(File.Exists(Path.Combine(DossierAfb, "camt052.BAK")))
    End Sub

    ''' <summary>Le contrôle d'un camt.052 écrit son rapport dans le détail des relevés à intégrer : le relevé faux n'y a que sa ligne 01.</summary>
    <Fact>
    Public Sub LeReleveCamt052AuSoldeDeFinIncoherentEstSignaleSansSesEcritures()
        Deposer()
        Dim f = Path.Combine(DossierAfb, "camt052_faux.EXJ")
        File.WriteAllText(f, File.ReadAllText(Donnee("releves/camt052.EXJ")).Replace("250.00", "260.00"))
        Releve.RelevesControleConformiteFichiersExtraits(f)
        Assert.Equal({"01 Le solde de début additionné au montant des opérations est différent du solde de fin"}, Releve.TableDetailFichierAIntegrer.Select("Nom_Fichier = 'camt052_faux.EXJ'").Select(Function(r) r("Code_Enregistrement") & " " & r("RAPPORT_CONFORMITE_EXTRAIT").ToString))
    End Sub

    ''' <summary>Un camt.052 dont le second rapport n'a aucune écriture est intégré : le rapport vide ne fait pas échouer l'analyse du fichier.</summary>
    <Fact>
    Public Sub LeFichierCamt052AvecUnRapportSansEcritureEstIntegre()
        Dim d = Compte("FR7630004000020003333333341"), s = File.ReadAllText(Donnee("releves/camt052.EXJ")).Replace("FR7630004000020001111222227", "FR7630004000020003333333341")
        Dim strVide = s.Substring(s.IndexOf("<Rpt>"), s.IndexOf("<TxsSummry>") - s.IndexOf("<Rpt>")).Replace("RPT-C-1", "RPT-C-2").Replace("200.00", "250.00") & "</Rpt>"
        Deposer()
        File.WriteAllText(Path.Combine(DossierAfb, "camt052_vide.EXJ"), s.Replace("</Rpt>", "</Rpt>" & strVide))
        Assert.True(Releve.RelevesGestionFichiersExtraits(False))
        Assert.Equal({"05 50"}, Lignes(Rel, "SELECT ECR_CODEOPE, ECR_MONTANT_TRANSMIS FROM ECRITURE WHERE ECR_05 = 0 AND DOS_CODE = " & d))
        Assert.True(File.Exists(Path.Combine(DossierAfb, "camt052_vide.BAK")))
    End Sub

    ''' <summary>Une écriture camt.052 sans texte de remise ni référence de lot a une ECR_REF vide, pas celle de l'écriture précédente.</summary>
    <Fact>
    Public Sub LEcritureCamt052SansRemiseNeReprendPasLaReferenceDeLaPrecedente()
        Dim s = File.ReadAllText(Donnee("releves/camt052.EXJ")).Replace("250.00", "300.00").Replace("<NbOfNtries>1</NbOfNtries><Sum>50.00</Sum>", "<NbOfNtries>2</NbOfNtries><Sum>100.00</Sum>")
        Dim strSansDetail = s.Substring(s.IndexOf("<Ntry>"), s.IndexOf("<NtryDtls>") - s.IndexOf("<Ntry>")) & "</Ntry>" ' seconde écriture : sa seule référence est AcctSvcrRef
        Deposer()
        Dim f = Path.Combine(DossierAfb, "camt052_ref.EXJ")
        File.WriteAllText(f, s.Replace("<Refs>", "<Refs><InstrId>VIR-5</InstrId>").Replace("</Ntry>", "</Ntry>" & strSansDetail))
        Assert.Equal("", Releve.RelevesControleConformiteFichiersExtraits(f))
        Assert.Equal({"VIR-5 ACOMPTE", " "}, Releve.TableDetailFichierAIntegrer.Select("Nom_Fichier = 'camt052_ref.EXJ' AND Code_Enregistrement = '04'", "ECR_NUM").Select(Function(r) r("ECR_LIBELLE") & " " & r("ECR_REF").ToString))
    End Sub

    <Fact>
    Public Sub LImpayeCamt054RegenereLePrelevementEnAttente()
        Compte("FR7630004000020001111222227")
        Deposer("camt054_impaye.xml")
        Dim dd = AccesModules.ListeModule.ModuleSEPADebitDirect.BDD()
        Dim strSql = "SELECT DEST_CODE, DOD_IBAN, DD_MONTANT, DD_MOTIF_REJET, DD_MANDAT, REDD_NUM FROM DEBIT_DIRECT JOIN DOMICILIATION_DESTINATAIRE ON DEBIT_DIRECT.DOD_CODE = DOMICILIATION_DESTINATAIRE.DOD_CODE JOIN DESTINATAIRE ON DESTINATAIRE.ID_DEST = DOMICILIATION_DESTINATAIRE.ID_DEST WHERE DD_REF_ID = 'E2E-PRLV-78'"
        For i = 1 To 2 ' en attente (sans remise REDD_NUM) ; le second passage n'intègre rien deux fois
            Assert.True(Releve.RelevesIntegrationImpayes(False))
            Assert.Equal({"CLIENT DEUX FR7610107001011234567890129 80 AM04 RUM-0042"}, Lignes(dd, strSql))
        Next
    End Sub

    <Fact>
    Public Sub LesAvisAcmtCorrigentLesDomiciliationsDesTiers()
        Deposer("acmt022.xml", "acmt02z.xml")
        Dim d = Compte("FR7630003003000000000000105") ' compte émetteur de la société, comme le bénéficiaire du flux 5
        Dim dd = AccesModules.ListeModule.ModuleSEPADebitDirect.BDD(), ct = AccesModules.ListeModule.ModuleSEPACreditTransfert.BDD()
        BaseDeDonnees.ExecuterRequete("INSERT INTO DOMICILIATION_DESTINATAIRE (DOD_IBAN) VALUES ('FR7610207000014444444444491')", dd)
        BaseDeDonnees.ExecuterRequete("INSERT INTO DOMICILIATION_BENEFICIAIRE (DOB_IBAN) VALUES ('FR7630003003000000000000105')", ct)
        Assert.True(Releve.RelevesIntegrationImpayes(False))
        Assert.Equal({"FR7630002005500000157841052"}, Lignes(dd, "SELECT DOD_IBAN FROM DOMICILIATION_DESTINATAIRE WHERE DOD_IBAN IN ('FR7610207000014444444444491', 'FR7630002005500000157841052')"))
        Assert.Equal({"FR7630006000019876543210173"}, Lignes(ct, "SELECT DOB_IBAN FROM DOMICILIATION_BENEFICIAIRE WHERE DOB_IBAN IN ('FR7630003003000000000000105', 'FR7630006000019876543210173')"))
        Assert.Equal({"30006 00001 98765432101 73 FR7630006000019876543210173 AGRIFRPPXXX"}, Lignes(Soc, "SELECT DOS_CB, DOS_CG, DOS_COMPTE, DOS_CLERIB, DOS_IBAN, DOS_BIC FROM DOMICILIATION_SOCIETE WHERE DOS_CODE = " & d))
        Assert.Equal(2, Lignes(BaseDeDonnees.ListeBDD.LOG, "SELECT LIBELLE_ACTION FROM LOG").Count(Function(l) l.Contains("Correction de la domiciliation  : de FR76") AndAlso (l.EndsWith("1052 effectuée") OrElse l.EndsWith("0173 effectuée"))))
    End Sub

    ''' <summary>Le Case "RELEVES" en entier ; les soldes détaillés lisent GROUPE_OPERATION de la base Access BPEURO, que Mono
    ''' ne peut ouvrir : GenerationDesSoldes s'arrête après TRESO_GENERALE du premier compte à régénérer.</summary>
    <Fact>
    Public Sub LaGenerationDesSoldesReconstruitLaTresorerieDuCompte()
        Dim d = Compte("FR7630004000010005555555535")
        Releve.SynchronisationComptes() ' les comptes des autres tests sont à jour : celui-ci sera le premier à régénérer
        BaseDeDonnees.ExecuterRequete("UPDATE DOMICILIATION_SOCIETE SET DOS_GEN_SOLDE = 0", Soc)
        Deposer()
        File.WriteAllText(Path.Combine(DossierAfb, "cfonb_d.EXT"), File.ReadAllText(Donnee("releves/cfonb.EXT")).Replace("00012345678", "00055555555"))
        Releve.RelevesGestionFichiersExtraits(False) : Releve.RelevesIntegrationImpayes(False) : Record.Exception(AddressOf Releve.GenerationDesSoldes)
        Dim s = Lignes(Rel, "SELECT SOLDE_COMPTABLE, SOLDE_VALEUR FROM TRESO_GENERALE WHERE DOS_CODE = " & d & " ORDER BY DATE_COMPTABLE")
        Assert.Equal(32, s.Length) ' du 01/03 au 01/04/2024, le solde d'un jour avant ses écritures
        Assert.Equal({"1000 1000", "749,5 749,5", "869,5 869,5", "869,5 869,5"}, {s(3), s(4), s(5), s(31)})
    End Sub

    <Fact>
    Public Sub LesMontantsCfonbEtLesCodesOperationIso()
        Assert.Equal({-250.5, 120, 1234.51, -1234.59, 0}, {"0000000002505}", "0000000001200{", "12345A", "12345R", "1234X"}.Select(Function(m) Releve.RelevesControlerMontant(m, 2)))
        Assert.Equal({"10", "A5", "A6", "B4", "B3", "46", "47", "00"}, {
            Releve.BankTransactionCodeToCodeCfonb("", "PMNT", "IDDT", "PRDD"), Releve.BankTransactionCodeToCodeCfonb("", "PMNT", "IDDT", "PRDD", blnSepa:=True),
            Releve.BankTransactionCodeToCodeCfonb("", "PMNT", "IDDT", "PRDD", True, True), Releve.BankTransactionCodeToCodeCfonb("B4", "PMNT", "IDDT", "UPDD"),
            Releve.BankTransactionCodeToCodeCfonb("A4", "PMNT", "IDDT", "UPDD"), Releve.BankTransactionCodeToCodeCfonb("", "FORX", "SPOT", "OTHR", blnCredit:=False),
            Releve.BankTransactionCodeToCodeCfonb("", "FORX", "SPOT", "OTHR"), Releve.BankTransactionCodeToCodeCfonb("", "PMNT", "XXXX", "OTHR")})
    End Sub

    <Fact>
    Public Sub LaContinuiteDesSoldesEtLeDecalageDesDatesDeValeur()
        Dim d = Compte("FR7630004000010006666666673", "BANQUE DECALEE"), strExj = File.ReadAllText(Donnee("releves/cfonb.EXT")).Replace("00012345678", "00066666666")
        Deposer() ' un relevé intrajournalier est refusé tant qu'aucun relevé classique n'est intégré
        File.WriteAllText(Path.Combine(DossierAfb, "cfonb_e0.EXJ"), strExj)
        Assert.False(Releve.RelevesGestionFichiersExtraits(False))
        Assert.Contains(Lignes(BaseDeDonnees.ListeBDD.LOG, "SELECT LIBELLE_ACTION FROM LOG"), Function(l) l.Contains("cfonb_e0.EXJ") AndAlso l.Contains("00066666666 (EUR) n") AndAlso l.Contains("extrait jour (intraday)"))
        Assert.Equal(1, Releve.RelevesControleContinuite(d, #3/1/2024#, 10, "x.EXT")) ' premier relevé du compte
        BaseDeDonnees.ExecuterRequete("UPDATE DOMICILIATION_SOCIETE SET DOS_DATE_DERN_RLV = '2024-03-31', DOS_SOLDE_DERN_RLV = 869.5 WHERE DOS_CODE = " & d, Soc)
        Assert.Equal({1, 0, 0, 1}, {Releve.RelevesControleContinuite(d, #3/31/2024#, 869.5, "x.EXT"), Releve.RelevesControleContinuite(d, #3/31/2024#, 869, "x.EXT"),
                                    Releve.RelevesControleContinuite(d, #4/1/2024#, 869.5, "x.EXT"), Releve.RelevesControleContinuite(d, #4/1/2024#, 869, "x.EXJ", 2)})
        Assert.Contains(Lignes(BaseDeDonnees.ListeBDD.LOG, "SELECT LIBELLE_ACTION FROM LOG"), Function(l) l.Contains("continuité de l") AndAlso l.Contains("(Compte 30004000010006666666673)"))
        ' Relevé intrajournalier CFONB du compte : les dates de valeur des opérations 05 de sa banque sont décalées de 3 jours
        BaseDeDonnees.ExecuterRequete("INSERT INTO DECALAGE_INTEGRATION_PREV (DOS_BANQUE, ECR_CODEOPE, NB_J_DECALAGE, MODE_CALCUL) VALUES ('BANQUE DECALEE', '5', 3, 'Calendaire')", Rel)
        Deposer()
        File.WriteAllText(Path.Combine(DossierAfb, "cfonb_e.EXJ"), strExj)
        Releve.RelevesGestionFichiersExtraits(False)
        Assert.Equal({"06 04/03/2024 -1", "05 08/03/2024 -1"}, Lignes(Rel, "SELECT ECR_CODEOPE, ECR_DATEVAL, ECR_PREV FROM ECRITURE WHERE ECR_05 = 0 AND DOS_CODE = " & d & " ORDER BY ECR_NUM"))
    End Sub

    ''' <summary>Un décalage en jours ouvrés avance d'un jour à la fois et saute samedis, dimanches et jours fériés.</summary>
    <Fact>
    Public Sub LeDecalageEnJoursOuvresSauteWeekEndsEtJoursFeries()
        Dim d = CStr(Compte("FR7630004000010007777777714", "BANQUE OUVREE"))
        BaseDeDonnees.ExecuterRequete("INSERT INTO DECALAGE_INTEGRATION_PREV (DOS_BANQUE, ECR_CODEOPE, NB_J_DECALAGE, MODE_CALCUL) VALUES ('BANQUE OUVREE', '5', 1, 'Ouvre')", Rel)
        BaseDeDonnees.ExecuterRequete("INSERT INTO DECALAGE_INTEGRATION_PREV (DOS_BANQUE, ECR_CODEOPE, NB_J_DECALAGE, MODE_CALCUL) VALUES ('BANQUE OUVREE', '6', 0, 'Ouvre')", Rel)
        Try
            Releve.dvListeDecalage = Nothing
            ' vendredi, 14 juillet, Assomption, Noël, lundis de Pâques et de Pentecôte ; un décalage nul garde la date
            Assert.Equal({#7/15/2019#, #7/15/2020#, #8/16/2019#, #12/26/2019#, #4/23/2019#, #6/10/2014#, #7/12/2019#},
                         {Releve.ReleveDecalerDate(#7/12/2019#, "05", d), Releve.ReleveDecalerDate(#7/13/2020#, "05", d), Releve.ReleveDecalerDate(#8/14/2019#, "05", d),
                          Releve.ReleveDecalerDate(#12/24/2019#, "05", d), Releve.ReleveDecalerDate(#4/19/2019#, "05", d), Releve.ReleveDecalerDate(#6/6/2014#, "05", d),
                          Releve.ReleveDecalerDate(#7/12/2019#, "06", d)})
        Finally
            BaseDeDonnees.ExecuterRequete("DELETE FROM DECALAGE_INTEGRATION_PREV WHERE DOS_BANQUE = 'BANQUE OUVREE'", Rel)
            Releve.dvListeDecalage = Nothing
        End Try
    End Sub

    ''' <summary>Une table PARAM_DIVERS vide des relevés reçoit les réglages par défaut, qui restent en base.</summary>
    <Fact>
    Public Sub LesReglagesParDefautDesRelevesSontGardes()
        Demarrer()
        BaseDeDonnees.ExecuterRequete("DELETE FROM PARAM_DIVERS", Rel)
        Assert.Equal("1", Releve.GetModeIntegrationRemise())
        Dim objInfo As New General.Chaine(Rel, "PARAM_DIVERS", "PARAM_DIVERS", False)
        Assert.Equal({"10000", "90", "0"}, {objInfo.GetValeur("NB_ITERATION"), objInfo.GetValeur("PROFONDEUR_ANALYSE_ECRITURE"), objInfo.GetValeur("REGROUPEMENT_CHEQUES")})
    End Sub

    ''' <summary>camt.054 : le virement reçu paie la demande de règlement SEPAmail de sa référence, le virement SEPA retourné et
    ''' le prélèvement B2B impayé sont régénérés en attente dans leur module.</summary>
    <Fact>
    Public Sub LesNotificationsCamt054VontAuModuleDeLeurOperation()
        Dim d = Compte("FR7630004000020001111222227"), smr = AccesModules.ListeModule.ModuleSEPAmailRUBIS.BDD()
        BaseDeDonnees.ExecuterRequete("INSERT INTO REMISE_DRE (DOS_CODE, REDRE_MISSIVE_ID) VALUES (" & d & ", 'MSV-REM-VIR')", smr)
        BaseDeDonnees.ExecuterRequete("INSERT INTO DEMANDE_REGLEMENT (REDRE_NUM, DEST_CODE, DRE_MONTANT, DRE_REF_ID, ETAT_DRE) SELECT MAX(REDRE_NUM), 'CLIENT QUATRE', 125.36, 'DRE-2024-0007', 'ENVOYE' FROM REMISE_DRE", smr)
        Deposer("camt054_operations.xml")
        Assert.True(Releve.RelevesIntegrationImpayes(False))
        Assert.Equal({"PAYE 125,36 06/04/2024"}, Lignes(smr, "SELECT ETAT_DRE, MONTANT_ACCEPTE, DATE_ACCEPTE FROM DEMANDE_REGLEMENT WHERE DRE_REF_ID = 'DRE-2024-0007'"))
        Assert.Contains("Virement reçu le 06/04/2024 : 125,36", Lignes(smr, "SELECT LIBELLE_INFO FROM HISTO_DRE JOIN DEMANDE_REGLEMENT ON HISTO_DRE.DRE_NUM = DEMANDE_REGLEMENT.DRE_NUM WHERE DRE_REF_ID = 'DRE-2024-0007'"))
        Assert.Equal({"FOURNISSEUR DEUX 300 AC04"}, Lignes(AccesModules.ListeModule.ModuleSEPACreditTransfert.BDD(), "SELECT BENEF_CODE, CT_MONTANT, CT_MOTIF_REJET FROM CREDIT_TRANSFERT JOIN DOMICILIATION_BENEFICIAIRE ON CREDIT_TRANSFERT.DOB_CODE = DOMICILIATION_BENEFICIAIRE.DOB_CODE JOIN BENEFICIAIRE ON BENEFICIAIRE.ID_BENEF = DOMICILIATION_BENEFICIAIRE.ID_BENEF WHERE CT_REF_ID = 'E2E-VIR-12'"))
        Assert.Equal({"150 MD07 RUM-B2B-7"}, Lignes(AccesModules.ListeModule.ModuleSEPADebitDirectB2B.BDD(), "SELECT DD_MONTANT, DD_MOTIF_REJET, DD_MANDAT FROM DEBIT_DIRECT WHERE DD_REF_ID = 'E2E-B2B-3'"))
    End Sub

End Class

''' <summary>Les intégrations renomment le profil en cours (« Intégration Automatique ») ; il est rendu aux tests suivants.</summary>
Public MustInherit Class TestsIntegration
    Implements IDisposable
    Public Sub Dispose() Implements IDisposable.Dispose
        General.gstrNomUtilisateurProfilEnCours = "_DEFAULT_"
    End Sub
End Class

''' <summary>Données et lectures des tests des relevés et du SEPAmail, par les fonctions SQL du programme.</summary>
Friend Module OutilsReleves

    Function Soc() As String
        Return AccesModules.ListeModule.ModuleSociete.BDD()
    End Function

    Function Rel() As String
        Return AccesModules.ListeModule.ModuleReleve.BDD()
    End Function

    Function Donnee(ByVal strNom As String) As String
        Return Path.Combine(Dossier, "../../../donnees", strNom)
    End Function

    ''' <summary>Vide le dossier des relevés du profil et y dépose les fichiers nommés de tests/donnees/releves.</summary>
    Sub Deposer(ByVal ParamArray fichiers() As String)
        Demarrer()
        Directory.CreateDirectory(Path.Combine(Dossier, "log")) ' à côté de l'exe dans le programme, où les intégrations écrivent leur rapport
        For Each f In Directory.GetFiles(DossierAfb) : File.Delete(f) : Next
        For Each f In fichiers : File.Copy(Donnee("releves/" & f), Path.Combine(DossierAfb, f)) : Next
    End Sub

    ''' <summary>Compte de la société (créé une fois) émetteur de relevés (TRVW), d'après son IBAN ; rend son DOS_CODE.</summary>
    Function Compte(ByVal strIban As String, Optional ByVal strBanque As String = "BANQUE DEMO") As Integer
        Demarrer()
        Dim strDos = "SELECT MAX(DOS_CODE) FROM DOMICILIATION_SOCIETE WHERE DOS_IBAN = '" & strIban & "'"
        If Lignes(Soc, strDos)(0) <> "" Then Return CInt(Lignes(Soc, strDos)(0))
        BaseDeDonnees.ExecuterRequete("INSERT INTO SOCIETE (SOC_NOM) SELECT 'SOCIETE DEMO' WHERE NOT EXISTS (SELECT * FROM SOCIETE)", Soc)
        BaseDeDonnees.ExecuterRequete(String.Format("INSERT INTO DOMICILIATION_SOCIETE (SOC_CODE, DOS_CB, DOS_CG, DOS_COMPTE, DOS_CLERIB, DOS_IBAN, DOS_BIC, DOS_DEVISE, DOS_NBDECIMALE, DOS_BANQUE, DOS_INTITULE, DOS_SOLDE_INI, DOS_QXBAN) " &
            "SELECT MIN(SOC_CODE), '{0}', '{1}', '{2}', '{3}', '{4}', 'BNPAFRPPXXX', 'EUR', 2, '{5}', 'COMPTE {2}', 0, 'QX44NATXFRPPXXX2718VK4T12F5OPK3ZCI' FROM SOCIETE",
            strIban.Substring(4, 5), strIban.Substring(9, 5), strIban.Substring(14, 11), strIban.Substring(25), strIban, strBanque), Soc)
        Dim d = CInt(Lignes(Soc, strDos)(0))
        BaseDeDonnees.ExecuterRequete("INSERT INTO NO_EMETTEUR (DOS_CODE, APPL_CODE, DOS_EMETTEUR) VALUES (" & d & ", 'TRVW', '')", Soc)
        Return d
    End Function

    ''' <summary>Lignes d'une requête, chaque ligne ses valeurs séparées d'un espace (dates sans l'heure).</summary>
    Function Lignes(ByVal strBase As String, ByVal strSql As String) As String()
        Return BaseDeDonnees.RecupererDonneesBase(strSql, strBase).Rows.Cast(Of DataRow).Select(Function(r) String.Join(" ", r.ItemArray.Select(Function(v) If(TypeOf v Is Date, CDate(v).ToString("dd/MM/yyyy"), v.ToString))).Trim()).ToArray()
    End Function

End Module

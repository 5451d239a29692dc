Imports System.Xml.Linq

''' <summary>
''' Fichiers de remise : contrôle de conformité, reconnaissance et nettoyage des fichiers, analyse du
''' contenu, limites de l'abonnement, envoi, EDIFACT, lecture des XML SEPA. Les fichiers d'essai (un de chaque sorte et
''' un mal formé) sont dans tests/donnees/remises et sont copiés dans le dossier de remises du profil.
''' </summary>
Public Class RemisesTests

    ''' <summary>
    ''' Climbs three directories from Dossier, the same climb that DossierIso and
    ''' OutilsReleves.Donnee make, then goes into donnees/remises, where the samples that Preparer
    ''' and Copier read live.
    ''' </summary>
    Private Shared ReadOnly Donnees As String = Path.Combine(Dossier, "..", "..", "..", "donnees", "remises")

    ''' <summary>Vide le dossier de remises du profil et y copie les fichiers d'essai nommés (tous sans nom).</summary>
    Private Shared Function Preparer(ParamArray noms() As String) As String()
        ' Demarrer runs before DossierRemises is emptied, as it does in Deposer and Compte on the
        ' statement side.
        Demarrer()
        ' Each test starts from an empty remittance folder. A file left by an earlier test would
        ' otherwise be checked, analysed or sent again, and counts such as "Envoi de 2 fichiers."
        ' would no longer hold.
        For Each f In Directory.GetFiles(DossierRemises) : File.Delete(f) : Next
        ' A call with no names copies every sample under its own name. The analysis test therefore
        ' expects exactly twelve results, one for each sample file.
        If noms.Length = 0 Then noms = Directory.GetFiles(Donnees).Select(Function(f) Path.GetFileName(f)).ToArray
        ' The returned full paths keep the order of the names given, so callers can index them,
        ' e.g. f(3) is SCT_V3.XML in the type-recognition test.
        Return noms.Select(Function(n) Copier(n, n)).ToArray
    End Function

    ''' <summary>Copie un fichier d'essai dans le dossier de remises, sous un autre nom et modifié (paires avant, après).</summary>
    Private Shared Function Copier(ByVal nom As String, ByVal nomCible As String, ParamArray remplacements() As String) As String
        ' The sample is read as text and written back by File.WriteAllText, which uses UTF-8
        ' without a byte order mark. Every copy therefore starts without one, whatever the sample
        ' held.
        Dim strTexte = File.ReadAllText(Path.Combine(Donnees, nom))
        ' The replacements come in pairs, the even index being the text to find and the next one
        ' its replacement. An odd count would read past the end on the last pair.
        For i = 0 To remplacements.Length - 1 Step 2
            ' String.Replace is ordinal and replaces every occurrence. One pair can therefore
            ' change a value in every transaction, and a later pair sees the output of earlier
            ' ones.
            strTexte = strTexte.Replace(remplacements(i), remplacements(i + 1))
        Next
        Dim strCible = Path.Combine(DossierRemises, nomCible)
        ' An existing file of the same name in the remittance folder is overwritten.
        File.WriteAllText(strCible, strTexte)
        Return strCible
    End Function

    ''' <summary>Les colonnes données des lignes d'un fichier dans la table des remises : "c1;c2 / c1;c2 ...".</summary>
    Private Shared Function Lignes(ByVal dt As DataTable, ByVal nom As String, ParamArray colonnes() As String) As String
        ' Rows marked Deleted are skipped, because reading a column of a deleted DataRow throws.
        ' DBNull prints as an empty string, which gives runs like "03;2;500;;;". Rows keep table
        ' order, and a name with no rows gives an empty string.
        Return String.Join(" / ", dt.Rows.Cast(Of DataRow).Where(Function(r) r.RowState <> DataRowState.Deleted AndAlso r("NOM_FICHIER").ToString = nom).Select(Function(r) String.Join(";", colonnes.Select(Function(c) r(c).ToString))))
    End Function

    ''' <summary>Contrôle de conformité sur une table des remises neuve, des fichiers donnés ou de tout le dossier.</summary>
    Private Shared Function Conformite(ParamArray fichiers() As String) As DataTable
        ' The table is rebuilt before each check, so rows from an earlier Conformite call cannot
        ' show up under the same file name.
        Transmission.TransmissionCreerTableFichierDeRemise()
        ' A ParamArray called with no arguments arrives as an empty array, not Nothing. The length
        ' test turns that case into Nothing, which selects the whole folder.
        Return Transmission.TransmissionVerifierLesFichiersDeRemise(Nothing, If(fichiers.Length = 0, Nothing, fichiers.ToList))
    End Function

    ''' <summary>Copie un CFONB d'essai dans le dossier de remises avec une de ses lignes changée.</summary>
    Private Shared Function Variante(ByVal nom As String, ByVal nomCible As String, ByVal intLigne As Integer, ByVal changement As Func(Of String, String)) As String
        ' ReadAllLines strips the line ends. intLigne is 1-based, so 2 changes lines(1), the first
        ' record after the header.
        Dim lignes = File.ReadAllLines(Path.Combine(Donnees, nom))
        lignes(intLigne - 1) = changement(lignes(intLigne - 1))
        Dim strCible = Path.Combine(DossierRemises, nomCible)
        ' Records are joined again with CRLF plus a final CRLF, so only the changed line differs
        ' from the sample.
        File.WriteAllText(strCible, String.Join(vbCrLf, lignes) & vbCrLf)
        Return strCible
    End Function

    Private Shared Function Requete(ByVal strSql As String, ByVal strBase As String) As DataTable
        ' This returns the raw DataTable, unlike OutilsReleves.Lignes. Callers read COUNT or MAX
        ' results from Rows(0)(0) or join whole rows through ItemArray.
        Return BaseDeDonnees.RecupererDonneesBase(strSql, strBase, True, Nothing, -1, Nothing, Nothing)
    End Function

    ''' <summary>Ce que l'analyse trouve : type, remises, opérations, montants, compte émetteur et son intitulé.</summary>
    Private Shared Function Contenu(ByVal c As CLSContenuFichier) As String
        ' Example for VIR02.VIR: "VIR | 2x200,75 | 200,75 EUR | 300040012300012345678 | COMPTE
        ' COURANT". Amounts keep the text the analysis gives them ("2x1250,00" for one file
        ' against "2x500" for another). An empty remittance collection leaves the second field
        ' empty.
        Return String.Join(" | ", c.Type_Fichier, String.Join("/", c.RemiseCollection.Select(Function(r) r.Nombre_Operations & "x" & r.Montant_Remise.Value)), c.Montant_Global.Value & " " & c.Montant_Global.Currency, c.Compte_Emetteur.Numero_Compte, c.Compte_Emetteur.Libelle_Compte)
    End Function

    ''' <summary>La liste des pays et montants autorisés de l'abonnement, chiffrée comme le serveur l'envoie (AES, Base64).</summary>
    Private Shared Function PaysChiffres(ByVal strListe As String) As String
        ' The list is written as country=maximum pairs joined by "|", e.g. "FR=5000|DE=1000". The
        ' 16 ASCII characters of each literal give a 16-byte key and a 16-byte IV, which are the
        ' sizes AES needs for a 128-bit key and its block.
        Return Convert.ToBase64String(General.EncryptTextToMemoryAES(strListe, Text.Encoding.UTF8.GetBytes("CLE_AES_16_OCTET"), Text.Encoding.UTF8.GetBytes("VECTEUR_INIT_16O")))
    End Function

    ''' <summary>
    ''' Every sample file goes through the conformity check at once. The expected strings pin the
    ''' record codes and per-row amounts written for each format.
    ''' </summary>
    <Fact>
    Public Sub LaConformiteRemplitLaTableDesRemisesPourChaqueFichier()
        Preparer()
        Dim dt = Conformite()
        ' Entête, opérations et fin de chaque remise CFONB ; lot (PII) et transactions des XML SEPA ; un message EDIFACT par opération
        Assert.Equal("03;2;500;;; / 04;0;;300;ORDONNATEUR UN;10107 00001 00098765432 41 / 04;0;;200;ORDONNATEUR DEUX;20041 01005 00011122233 84 / 08;2;500;;;", Lignes(dt, "VMO240.VMO", "CODE_ENREGISTREMENT", "NB_OPERATIONS", "MONTANT_TOTAL_REMISE", "MONTANT_OPERATION", "NOM_OPERANT", "RIB_OPERANT"))
        ' Header and trailer repeat the totals of the two 06 lines: operations 400+250=650, unpaid
        ' 0+250=250, to pay 400+0=400.
        Assert.Equal("03;2;650;250;400 / 06;0;400;0;400 / 06;0;250;250;0 / 08;2;650;250;400", Lignes(dt, "RLC240.RLC", "CODE_ENREGISTREMENT", "NB_OPERATIONS", "MONTANT_OPERATION", "MONTANT_IMPAYE", "MONTANT_A_PAYER"))
        ' The 1800 of the single operation appears in the header total, in the 04 amount to pay,
        ' in the 06 operation and in the trailer total.
        Assert.Equal("03;1800;;; / 04;;;1800; / 06;;1800;;FAC0000001 / 08;1800;;;", Lignes(dt, "VCOM400.VCO", "CODE_ENREGISTREMENT", "MONTANT_TOTAL_REMISE", "MONTANT_OPERATION", "MONTANT_A_PAYER", "REF_OPERATION"))
        ' The batch row (PII) carries the total 350,75, which is 200,5+150,25. The transaction
        ' rows (CTTI) carry only their own amounts.
        Assert.Equal("PII;350,75;; / CTTI;;200,5;FOURNISSEUR A / CTTI;;150,25;LIEFERANT GMBH", Lignes(dt, "SCT_V2.XML", "CODE_ENREGISTREMENT", "MONTANT_TOTAL_REMISE", "MONTANT_OPERATION", "NOM_OPERANT"))
        Assert.Equal("PII;1250 / CTTI; / CTTI;", Lignes(dt, "SCT_V3.XML", "CODE_ENREGISTREMENT", "MONTANT_TOTAL_REMISE"))
        Assert.Equal("PII;80 / DDTI; / DDTI;", Lignes(dt, "SDD_V2.XML", "CODE_ENREGISTREMENT", "MONTANT_TOTAL_REMISE"))
        ' There are two UNB rows, one per operation: 1500 and 320,5. The analysis test later
        ' reports them together as 1820,50.
        Assert.Equal("UNB;1500 / UNB;320,5", Lignes(dt, "PAYMUL.EDI", "CODE_ENREGISTREMENT", "MONTANT_OPERATION"))
        ' Le fichier mal formé (montant non numérique à la ligne 2) est rapporté en erreur, sans ses lignes
        Assert.Equal("03;2;Erreur dans le fichier à la ligne 2.", Lignes(dt, "MALFORME.VMO", "CODE_ENREGISTREMENT", "NUM_LIGNE", "RAPPORT_CONFORMITE_REMISE"))
        ' Les CFONB 160 et 320 lisent la base de référence BPEURO (Access seul) : erreur, comme pour une lecture ratée
        For Each n In {"PRE08.PRE", "VIR02.VIR", "LCR60.LCR", "ETR320.ETR"}
            ' Only the prefix is checked. Each of the four files must still produce a 03 row whose
            ' report begins with the file error.
            Assert.StartsWith("03;Erreur dans le fichier", Lignes(dt, n, "CODE_ENREGISTREMENT", "RAPPORT_CONFORMITE_REMISE"))
        Next
    End Sub

    ''' <summary>
    ''' Each file is classified by the format predicates, a UTF-8 byte order mark is stripped, and
    ''' character filtering runs for CFONB and for SEPA XML. CFONB files written with the wrong line
    ''' breaks are restored.
    ''' </summary>
    <Fact>
    Public Sub LeTypeDuFichierEstReconnuEtLeFichierNettoye()
        Dim f = Preparer("ETR320.ETR", "PAYMUL.EDI", "SCT_V2.XML", "SCT_V3.XML", "SDD_V2.XML")
        ' Each expected string holds isXML, isCFONB, IsEdifact, IsSEPAMAIL, the SEPA file type,
        ' then the XML description only for XML files, which leaves a trailing space otherwise.
        ' pain.001.001.02 is typed SCTv3 and pain.001.001.03 is typed SCTv4.
        Assert.Equal({"False True False False Type de fichier inconnu ", "False False True False Type de fichier inconnu ", "True False False False SCTv3 Virement SEPA", "True False False False SCTv4 Virement SEPA", "True False False False SDD Prélèvement SEPA"},
                     f.Select(Function(x) String.Join(" ", Transmission.isXML(x), Transmission.isCFONB(x), Edifact.IsEdifact(x), Transmission.IsSEPAMAIL(x), Transmission.GetFileTypeXMLSepa(x), If(Transmission.isXML(x), Transmission.TransmissionRecupTypeXML(x), ""))))
        ' La marque d'ordre des octets UTF-8 est ôtée
        Dim strBom = Path.Combine(DossierRemises, "BOM.XML")
        ' EF BB BF is the UTF-8 byte order mark. It is put in front of the SCT_V3 copy, which
        ' Copier wrote without one.
        File.WriteAllBytes(strBom, New Byte() {&HEF, &HBB, &HBF}.Concat(File.ReadAllBytes(f(3))).ToArray)
        Assert.True(Transmission.StartWithBOM(strBom))
        Transmission.Filtrage_BOM(strBom)
        ' Byte equality with the unmarked copy proves the filter removes exactly those three bytes
        ' and changes nothing else.
        Assert.Equal(File.ReadAllBytes(f(3)), File.ReadAllBytes(strBom))
        ' CFONB (bp_etew.ini [GENERAL] Filtrage=1) : un caractère hors de l'alphabet CFONB devient une espace, la longueur reste
        Dim strIni = Path.Combine(Dossier, "bp_etew.ini")
        ' The ini file is created only for this block and deleted in Finally, so later tests run
        ' with CFONB filtering off.
        File.WriteAllText(strIni, "[GENERAL]" & vbLf & "Filtrage=1" & vbLf)
        Try
            Dim strVir = Path.Combine(DossierRemises, "FILTRE.VIR")
            ' Code page 28591 is ISO-8859-1, so É is one byte. "CL'ÉNT UN" has the same nine
            ' characters as "CLIENT UN", and each record stays 160 bytes before filtering.
            File.WriteAllText(strVir, File.ReadAllText(Path.Combine(Donnees, "VIR02.VIR")).Replace("CLIENT UN", "CL'ÉNT UN"), Text.Encoding.GetEncoding(28591))
            Assert.True(Transmission.Filtrage_Fichier(strVir))
            ' Both the apostrophe and É fall outside the accepted characters, and each becomes one
            ' space: "CL  NT UN".
            Assert.Contains("CL  NT UN", File.ReadAllText(strVir))
            Assert.All(File.ReadAllLines(strVir), Sub(l) Assert.Equal(160, l.Length))
        Finally
            File.Delete(strIni)
        End Try
        ' SEPA : accents ôtés, barre oblique en fin d'identifiant corrigée, et la partie garde un seul de ses choix OrgId / PrvtId
        For Each t In {"SCT_V3.XML;Dbtr;pain.001.001.03;SCTV3-OP-1;SCT | 2x1250", "SDD_V2.XML;Cdtr;pain.008.001.02;SDDV2-OP-1;SDD | 2x80"}.Select(Function(x) x.Split(";"c))
            ' Two pairs are applied to the party named by t(1) (Dbtr for SCT, Cdtr for SDD). The
            ' first gives it an accented name and an OrgId. The second appends a slash to the
            ' first end-to-end id, e.g. "SCTV3-OP-1/".
            Dim strXml = Copier(t(0), "FILTRE_" & t(0), "<" & t(1) & "><Nm>SOCIETE TEST</Nm>", "<" & t(1) & "><Nm>SOCIÉTÉ TEST</Nm><Id><OrgId><Othr><Id>ORG1</Id></Othr></OrgId></Id>", t(3) & "<", t(3) & "/<")
            Assert.True(Transmission.Filtrage_Fichier_SEPA(strXml))
            Dim ns As XNamespace = "urn:iso:std:iso:20022:tech:xsd:" & t(2)
            Dim xPartie = XDocument.Load(strXml).Descendants(ns + t(1)).First
            ' The expected id ends in a dot, showing that the trailing slash is replaced rather
            ' than dropped. SOCIÉTÉ comes back without accents.
            Assert.Equal("SOCIETE TEST " & t(3) & ". OrgId", xPartie.Element(ns + "Nm").Value & " " & xPartie.Document.Descendants(ns + "EndToEndId").First.Value & " " & String.Join(" ", xPartie.Element(ns + "Id").Elements.Select(Function(e) e.Name.LocalName)))
            ' The filtered file must still analyse as before, e.g. "SCT | 2x1250". Only the start
            ' is compared.
            Assert.StartsWith(t(4), Contenu(New CLSContenuFichier(strXml, True)))
        Next
        ' Un CFONB coupé en lignes de 80 ou écrit d'un seul tenant est remis en enregistrements de sa longueur
        For Each n In {"VIR02.VIR", "VMO240.VMO"}
            Dim lignes = File.ReadAllLines(Path.Combine(Donnees, n))
            Dim strCible = Path.Combine(DossierRemises, "CONV" & n)
            ' A 160-character file is split into two 80-character halves per record. Other files,
            ' such as the 240-character VMO, are written as one run with no line breaks at all.
            File.WriteAllText(strCible, If(lignes(0).Length = 160, String.Join(vbCrLf, lignes.SelectMany(Function(l) {l.Substring(0, 80), l.Substring(80)})) & vbCrLf, String.Concat(lignes)))
            Transmission.TransmissionVerificationFichier(strCible)
            ' The verification must rewrite the file as the exact original records, line for line.
            Assert.Equal(lignes, File.ReadAllLines(strCible))
        Next
    End Sub

    ''' <summary>
    ''' The analysis is run for every sample against a company account, then its hash-keyed cache,
    ''' the operation detail, the flow for the validation server and the forecast entries are
    ''' checked.
    ''' </summary>
    <Fact>
    Public Sub LAnalyseDuContenuTrouveRemisesMontantsEtCompteEtSeMetEnCache()
        Dim fichiers = Preparer()
        Dim strSoc = AccesModules.ListeModule.ModuleSociete.BDD(), strRel = AccesModules.ListeModule.ModuleReleve.BDD()
        BaseDeDonnees.ExecuterRequete("INSERT INTO SOCIETE (SOC_NOM) VALUES ('SOCIETE TEST')", strSoc)
        ' The RIB parts make the emitter account shown for CFONB files: 30004, 00123 and
        ' 00012345678 concatenate to 300040012300012345678, without the key 43. XML files report
        ' the IBAN instead.
        BaseDeDonnees.ExecuterRequete("INSERT INTO DOMICILIATION_SOCIETE (SOC_CODE, DOS_CB, DOS_CG, DOS_COMPTE, DOS_CLERIB, DOS_IBAN, DOS_BIC, DOS_DEVISE, DOS_INTITULE, DOS_BANQUE, DOS_AGENCE) SELECT MAX(SOC_CODE), '30004', '00123', '00012345678', '43', 'FR7630004001230001234567843', 'BNPAFRPP', 'EUR', 'COMPTE COURANT', 'BANQUE', 'AGENCE' FROM SOCIETE", strSoc)
        ' MAX(DOS_CODE) picks the account just inserted. The Finally block uses it to delete that
        ' account and its entries.
        Dim strDosCode = Requete("SELECT MAX(DOS_CODE) FROM DOMICILIATION_SOCIETE", strSoc).Rows(0)(0).ToString
        BaseDeDonnees.PurgeBddMemoire()
        Try
            Dim lstContenus As New List(Of String)
            For Each f In fichiers
                ' The cache is cleared before each analysis, so a result stored under the same
                ' file hash by an earlier run is not reused.
                ContenuFichier.ResetContenuFichier(f)
                lstContenus.Add(Path.GetFileName(f) & " | " & Contenu(New CLSContenuFichier(f)))
            Next
            ' The results are sorted ordinally, so the check does not depend on the order in which
            ' Directory.GetFiles lists the folder.
            Assert.Equal({"ETR320.ETR | ETR | 1x2500 | 2500 EUR | FR7630004001230001234567843 | COMPTE COURANT",
                          "LCR60.LCR | LCR | 2x650 | 650 EUR | 300040012300012345678 | COMPTE COURANT",
                          "MALFORME.VMO | INCONNU |  | 0  | - | -",
                          "PAYMUL.EDI | VCOM | 2x1820,50 | 1820,50 EUR | 300040012300012345678 | COMPTE COURANT",
                          "PRE08.PRE | AVP | 2x200,75 | 200,75 EUR | 300040012300012345678 | COMPTE COURANT",
                          "RLC240.RLC | RLC | 2x400 | 400 EUR | 300040012300012345678 | COMPTE COURANT",
                          "SCT_V2.XML | SCT | 2x350,75 | 350,75 EUR | FR7630004001230001234567843 | COMPTE COURANT",
                          "SCT_V3.XML | SCT | 2x1250,00 | 1250,00 EUR | FR7630004001230001234567843 | COMPTE COURANT",
                          "SDD_V2.XML | SDD | 2x80,00 | 80,00 EUR | FR7630004001230001234567843 | COMPTE COURANT",
                          "VCOM400.VCO | VCOM | 1x1800 | 1800 EUR | FR7630004001230001234567843 | COMPTE COURANT",
                          "VIR02.VIR | VIR | 2x200,75 | 200,75 EUR | 300040012300012345678 | COMPTE COURANT",
                          "VMO240.VMO | VMO | 2x500 | 500 EUR | 300040012300012345678 | COMPTE COURANT"}, lstContenus.OrderBy(Function(x) x, StringComparer.Ordinal))
            Assert.StartsWith("Exception lors de l'analyse", New CLSContenuFichier(Path.Combine(DossierRemises, "MALFORME.VMO")).Commentaire)
            ' Le résultat est gardé dans la base LOG sous le hash du fichier, jusqu'à sa remise à zéro
            Dim strVir = Path.Combine(DossierRemises, "VIR02.VIR")
            ' The cache key is the SHA-1 of the file content. An identical file under another name
            ' would hit the same row.
            Dim strCache = "SELECT COUNT(*) FROM CONTENU_FICHIER WHERE HASH = '" & GestionDesFichiers.CalculHashSHA1Fichier(strVir, "FORCESHA1") & "'"
            Assert.Equal("1", Requete(strCache, BaseDeDonnees.ListeBDD.LOG).Rows(0)(0).ToString)
            ContenuFichier.ResetContenuFichier(strVir)
            Assert.Equal("0", Requete(strCache, BaseDeDonnees.ListeBDD.LOG).Rows(0)(0).ToString)
            ' Le détail des opérations, le flux pour le serveur de validation et l'intégration en prévisionnel (une fois)
            Dim cVir As New CLSContenuFichier(strVir, True)
            Assert.Equal({"CLIENT UN 125,5", "CLIENT DEUX 75,25"}, cVir.RemiseCollection(0).Operations.Select(Function(o) o.Nom_Operant & " " & o.Montant))
            Dim objFlux = cVir.ToFluxZALVINIA("HASH")
            Assert.Equal("VIR02.VIR 2 200,75", objFlux.Nom_Fichier & " " & objFlux.Nb_Operations_Fichier & " " & objFlux.Montant_Total_Fichier)
            ' The first call integrates and returns True. The second returns False, so the same
            ' file is not entered twice as a forecast.
            Assert.True(cVir.IntegrationEnPrevisionnel())
            Assert.False(cVir.IntegrationEnPrevisionnel())
            ' Sans option [TRESORERIE] ChoixIntegrationEcriture (défaut 1) : une écriture prévisionnelle par opération
            Assert.Equal({"-125,5 FACTURE", "-75,25 FACTURE"}, Requete("SELECT ECR_MONTANT_TRANSMIS, ECR_LIBELLE FROM ECRITURE WHERE ECR_PREV = 1 AND DOS_CODE = " & strDosCode & " ORDER BY ECR_MONTANT_TRANSMIS", strRel).Rows.Cast(Of DataRow).Select(Function(r) String.Join(" ", r.ItemArray)))
        Finally
            ' Cleanup runs even when an assertion fails, so later tests do not see this account or
            ' its entries.
            BaseDeDonnees.ExecuterRequete("DELETE FROM ECRITURE WHERE DOS_CODE = " & strDosCode, strRel)
            BaseDeDonnees.ExecuterRequete("DELETE FROM DOMICILIATION_SOCIETE WHERE DOS_CODE = " & strDosCode, strSoc)
            BaseDeDonnees.PurgeBddMemoire()
        End Try
    End Sub

    ''' <summary>
    ''' Country and amount limits from the subscription list are applied to a transfer, a CFONB 320
    ''' file and a direct debit. A file is then blocked whose beneficiary IBAN carries a bank code
    ''' the analysis reports as no longer valid.
    ''' </summary>
    <Fact>
    Public Sub LesLimitesDeLAbonnementSAppliquentAuxPaysEtAuxMontants()
        ' Expected arrays follow this order: SCT_V3, then ETR320, then SDD_V2.
        Dim f = Preparer("SCT_V3.XML", "ETR320.ETR", "SDD_V2.XML")
        Dim strAccueil = Path.Combine(Dossier, "accueil.XML")
        ' The file is deleted first, so the later absence check cannot pass on a leftover.
        File.Delete(strAccueil)
        Try
            Dim Limites = Function(strListe As String) f.Select(Function(x)
                                                                    ' The list is set before each file is analysed.
                                                                    ' Nothing stays Nothing, and the check is skipped.
                                                                    GestionFichierXML.ConfigXMLSe.LISTE_PAYS = If(strListe Is Nothing, Nothing, PaysChiffres(strListe))
                                                                    Dim strCommentaire As String = Nothing
                                                                    ' A comment left at Nothing prints as empty, which
                                                                    ' explains the trailing space in "True ".
                                                                    Return Acceuil.isFichierAutorise(New CLSContenuFichier(x), strCommentaire) & " " & strCommentaire
                                                                End Function).ToArray
            ' Sans liste de l'abonnement, pas de contrôle ; les prélèvements (encaissements) ne sont jamais visés
            Assert.Equal({"True ", "True ", "True "}, Limites(Nothing))
            ' With FR=5000 and DE=1000, the 2500 EUR operation of ETR320 to DE is over its limit,
            ' while SCT_V3 passes both countries.
            Assert.Equal({"True Montant autorisé Pays autorisé", "False Limite de montant dépassée pour le pays DE (opération de 2500 EUR* - montant non contractuel si devise d'origine non EUR)", "True "}, Limites("FR=5000|DE=1000"))
            ' With FR alone, both files paying DE are refused whatever the amount. The direct
            ' debit still passes.
            Assert.Equal({"False Pays de destination non autorisé (DE). ", "False Pays de destination non autorisé (DE). ", "True "}, Limites("FR=5000"))
            ' Le montant maximal vient d'accueil.XML du serveur, dont la signature reste contrôlée : le stand-in ne signe pas
            Assert.False(File.Exists(strAccueil))
            ' Un code banque fusionné dans l'IBAN d'un bénéficiaire bloque le fichier
            Dim strBloque = Copier("SCT_V3.XML", "BLOQUE.XML", "FR7610107000010009876543241", "FR7610638000010009876543241")
            Dim c As New CLSContenuFichier(strBloque)
            Assert.StartsWith("Le code banque 10638 n’est plus valide", c.Commentaire)
            Assert.False(Acceuil.isFichierAutorise(c, Nothing))
        Finally
            ' The list is cleared in Finally, so later tests run with no country control.
            GestionFichierXML.ConfigXMLSe.LISTE_PAYS = Nothing
        End Try
    End Sub

    ''' <summary>
    ''' Two files are sent, each is tracked in SUIVI_FLUX, and a repeated send skips them. A new
    ''' file is held back while the signature workflow flag is on and sent once it is off.
    ''' </summary>
    <Fact>
    Public Sub LEnvoiPasseLesFichiersEnAttenteALaTeletransmission()
        Preparer("VIR02.VIR", "SCT_V3.XML")
        ' Le programme de télétransmission (stand-in construit à côté de SoldeLia.exe) est celui de BPEuro.ini [GENERAL] ETEBAC
        Call New GestionDesFichiersIni.GestionFichierIni(Path.Combine(Dossier, "BPEuro.ini")).EcrireINI("GENERAL", "ETEBAC", Path.Combine(Dossier, "Turbo_Teletransmission.exe"))
        ZALVINIA.LoadFilesWithoutSmartphones() ' les fichiers du dossier de remises listés pour le serveur de validation
        Assert.Contains("Envoi de 2 fichiers.", RapportPendant(Sub() Transmission.EnvoyerToutFichiers("_DEFAULT_")))
        Dim strZal = AccesModules.ListeModule.ModuleZALVINIA.BDD()
        ' Both files must have a last-send time recorded in the validation server table.
        Assert.Equal(2, Requete("SELECT ID FROM SYNC_FILE_ZALVINIA WHERE DERNIER_ESSAI_ENVOI IS NOT NULL AND NOM_FICHIER IN ('VIR02.VIR', 'SCT_V3.XML')", strZal).Rows.Count)
        Dim strSuivi = "SELECT NOM_FICHIER, TYPE_FLUX, ENVOYEUR, ORDER_ID FROM SUIVI_FLUX WHERE NOM_FICHIER IN ('VIR02.VIR', 'SCT_V3.XML') ORDER BY NOM_FICHIER"
        Dim dt As DataTable = Nothing
        ' SUIVI_FLUX rows appear after the send returns. The loop polls up to 120 times at 500 ms,
        ' at most 60 s, and stops as soon as both rows are there.
        For i = 1 To 120
            dt = Requete(strSuivi, BaseDeDonnees.ListeBDD.LOG)
            If dt.Rows.Count >= 2 Then Exit For
            Threading.Thread.Sleep(500)
        Next
        ' Take(3) leaves out ORDER_ID, whose value is not fixed, and the query orders by name, so
        ' SCT_V3 comes first.
        Dim lstSuivi = dt.Rows.Cast(Of DataRow).Select(Function(r) String.Join(" ", r.ItemArray.Take(3))).ToList
        Assert.Equal({"SCT_V3.XML SCT _DEFAULT_", "VIR02.VIR VIR _DEFAULT_"}, lstSuivi)
        ' Le numéro d'ordre donné par la télétransmission ramène l'analyse du fichier envoyé
        Assert.Equal("SCT", ContenuFichier.GetClsContenuFichierFromOrderId(dt.Rows(0)("ORDER_ID").ToString).Type_Fichier)
        ' Un second envoi du même dossier ne renvoie pas ce qui a été envoyé (ses lignes de SUIVI_FLUX)
        Assert.Contains("Envoi de 0 fichier.", RapportPendant(Sub() Transmission.EnvoyerToutFichiers("_DEFAULT_")))
        ' Un fichier déposé ensuite est envoyé, mais pas sans signature quand le parapheur est actif (module du numéro de série)
        Copier("VIR02.VIR", "VIR03.VIR", "REM0001", "REM0002")
        ' Parapheur is restored in Finally even if the assertion fails, because later sends in
        ' this test and in others depend on it.
        AccesModules.AccesModule.NumeroSerie.Parapheur = True
        Try
            Assert.Contains("Envoi de 0 fichier.", RapportPendant(Sub() Transmission.EnvoyerToutFichiers("_DEFAULT_")))
        Finally
            AccesModules.AccesModule.NumeroSerie.Parapheur = False
        End Try
        ' With the flag off again, only VIR03.VIR is new, so exactly one file goes.
        Assert.Contains("Envoi de 1 fichier.", RapportPendant(Sub() Transmission.EnvoyerToutFichiers("_DEFAULT_")))
    End Sub

    <Fact>
    Public Sub LEdifactSeChargePourLaTransmissionEtPourLEdition()
        ' Preparer returns the single copied path.
        Dim f = Preparer("PAYMUL.EDI")(0)
        Dim dtEntete As DataTable = Nothing, dtDetail As DataTable = Nothing
        Edifact.LoadEdifactPourEdition(f, dtEntete, dtDetail)
        ' The header row holds sender and receiver identifiers, date, time and interchange
        ' reference in column order.
        Assert.Equal("SIRET/INSEE;123456789;SIRET/INSEE;BANQUE;15/12/2026;10:30;EDI0001", String.Join(";", dtEntete.Rows(0).ItemArray))
        Assert.Equal({"20/12/2026 00:00:00;EDI-OP-1;1500,00;EUR;10107 00001 00098765432 41;30004 00123 00012345678 43;FOURNISSEUR A;SOCIETE TEST",
                      "20/12/2026 00:00:00;EDI-OP-2;320,50;EUR;20041 01005 00011122233 84;30004 00123 00012345678 43;FOURNISSEUR B;SOCIETE TEST"}, dtDetail.Rows.Cast(Of DataRow).Select(Function(r) String.Join(";", r.ItemArray)))
        ' Le contrôle de conformité charge un message par opération : la société est le donneur d'ordre, l'opérant le bénéficiaire
        Assert.Equal("1;EDI-OP-1;1500;SOCIETE TEST;FOURNISSEUR A;10107 00001 00098765432 41;30004;43 / 2;EDI-OP-2;320,5;SOCIETE TEST;FOURNISSEUR B;20041 01005 00011122233 84;30004;43",
                     Lignes(Conformite(f), "PAYMUL.EDI", "ID_REMISE", "REF_OPERATION", "MONTANT_OPERATION", "RAISON_SOCIALE", "NOM_OPERANT", "RIB_OPERANT", "DOS_CB", "DOS_CLERIB"))
    End Sub

    ''' <summary>
    ''' Removing ":EUR" from the second MOA segment must not stop the editing load, the conformity
    ''' check or the analysis.
    ''' </summary>
    <Fact>
    Public Sub UnMontantEdifactSansDeviseNArretePasLeChargementNiLAnalyse()
        Preparer()
        Dim f = Copier("PAYMUL.EDI", "SANSDEVISE.EDI", "MOA+9:320.50:EUR", "MOA+9:320.50")
        Dim dtEntete As DataTable = Nothing, dtDetail As DataTable = Nothing
        Edifact.LoadEdifactPourEdition(f, dtEntete, dtDetail)
        ' The second operation keeps its amount with an empty currency, while the first keeps EUR.
        Assert.Equal({"1500,00;EUR", "320,50;"}, dtDetail.Rows.Cast(Of DataRow).Select(Function(r) r("VIR_MONTANT").ToString & ";" & r("VIR_DEVISE").ToString))
        Assert.Equal("1;1500 / 2;320,5", Lignes(Conformite(f), "SANSDEVISE.EDI", "ID_REMISE", "MONTANT_OPERATION"))
        ' The total is still 1500 + 320,50 = 1820,50 over two operations.
        Assert.StartsWith("VCOM | 2x1820,50 | 1820,50 ", Contenu(New CLSContenuFichier(f)))
        Assert.Equal({"FOURNISSEUR A 1500,00", "FOURNISSEUR B 320,50"}, New CLSContenuFichier(f, True).RemiseCollection(0).Operations.Select(Function(o) o.Nom_Operant & " " & o.Montant))
    End Sub

    ''' <summary>
    ''' The SEPA direct debit is read into objects, the transfers are read by the conformity check,
    ''' and an unreadable XML file is reported.
    ''' </summary>
    <Fact>
    Public Sub LesVirementsEtPrelevementsSEPASeLisentEnObjets()
        Dim f = Preparer("SDD_V2.XML", "SCT_V2.XML", "SCT_V3.XML")
        Dim strErreur As String = Nothing
        Dim objSdd = DebitDirect.DeserialiserXMLDebitDirect(New GestionDesFichiers.GestionFichier(DossierRemises, "SDD_V2.XML"), f(0), strErreur)
        Assert.Equal("SDDV2-0001 SOCIETE TEST MANDAT001:50,00:CLIENT UN MANDAT002:30,00:KUNDE ZWEI", objSdd.CstmrDrctDbtInitn.GrpHdr.MsgId & " " & objSdd.CstmrDrctDbtInitn.PmtInfCollection(0).Cdtr.Nm & " " &
                     String.Join(" ", objSdd.CstmrDrctDbtInitn.PmtInfCollection(0).DrctDbtTxInfCollection.Cast(Of SDD.DirectDebitTransactionInformation9).Select(Function(t) t.DrctDbtTx.MndtRltdInf.MndtId & ":" & t.InstdAmt.Value & ":" & t.Dbtr.Nm)))
        ' Les virements (pain.001.001.02 et .03) sont lus par le contrôle de conformité, qui en remplit une ligne par transaction
        Dim dt = Conformite(f(1), f(2))
        ' The batch row has no reference, IBAN or remittance text, hence ";;". Each transaction
        ' row carries its end-to-end id, creditor IBAN and unstructured text.
        Assert.Equal(";; / SCTV2-OP-1;FR7610107000010009876543241;FACTURE 1 / SCTV2-OP-2;DE89370400440532013000;FACTURE 2", Lignes(dt, "SCT_V2.XML", "REF_OPERATION", "IBAN_OPERANT", "VIR_MOTIF1"))
        Assert.Equal(";; / SCTV3-OP-1;FR7610107000010009876543241;FACTURE 3 / SCTV3-OP-2;DE89370400440532013000;FACTURE 4", Lignes(dt, "SCT_V3.XML", "REF_OPERATION", "IBAN_OPERANT", "VIR_MOTIF1"))
        ' Un XML illisible : pas d'objet, l'erreur est rendue, et la lecture simple le signale (alerte 8425)
        Dim strCasse = Copier("SDD_V2.XML", "CASSE.XML", "</Document>", "")
        Assert.Null(DebitDirect.DeserialiserXMLDebitDirect(New GestionDesFichiers.GestionFichier(DossierRemises, "CASSE.XML"), strCasse, strErreur))
        Assert.NotEmpty(strErreur)
        Assert.Contains("Erreur lors de la lecture du fichier suivant : " & strCasse, RapportPendant(Sub() DebitDirect.LireXML(strCasse)))
    End Sub

    ''' <summary>
    ''' Optional SEPA fields are removed or replaced by other forms, and the operations are still
    ''' loaded.
    ''' </summary>
    <Fact>
    Public Sub LesZonesFacultativesAbsentesDesXMLSEPANeFontPasRejeterLeFichier()
        Preparer()
        ' Motif structuré seul (référence créancier), déclaration sans détail, motif absent : les opérations sont chargées, sans motif
        Dim dt = Conformite(Copier("SCT_V2.XML", "STRD_V2.XML", "<RmtInf><Ustrd>FACTURE 1</Ustrd></RmtInf>", "<RgltryRptg><DbtCdtRptgInd>DEBT</DbtCdtRptgInd></RgltryRptg><RmtInf><Strd><CdtrRefInf><CdtrRef>RF18539007547034</CdtrRef></CdtrRefInf></Strd></RmtInf>"),
                            Copier("SCT_V3.XML", "STRD_V3.XML", "<RmtInf><Ustrd>FACTURE 3</Ustrd></RmtInf>", "<RmtInf><Strd><CdtrRefInf><Ref>RF18539007547034</Ref></CdtrRefInf></Strd></RmtInf>"),
                            Copier("SDD_V2.XML", "SANSMOTIF.XML", "<RmtInf><Ustrd>ABONNEMENT</Ustrd></RmtInf>", ""),
                            Copier("SDD_V2.XML", "ICS_OPE.XML", "<CdtrSchmeId><Id><PrvtId><Othr><Id>FR12ZZZ123456</Id><SchmeNm><Prtry>SEPA</Prtry></SchmeNm></Othr></PrvtId></Id></CdtrSchmeId>", "",
                                   "</MndtRltdInf>", "</MndtRltdInf><CdtrSchmeId><Id><PrvtId><Othr><Id>FR12ZZZ123456</Id><SchmeNm><Prtry>SEPA</Prtry></SchmeNm></Othr></PrvtId></Id></CdtrSchmeId>"))
        ' Only SCTV2-OP-1 had "FACTURE 1", so only its motive turns empty once it is replaced by a
        ' structured creditor reference.
        Assert.Equal("PII;; / CTTI;SCTV2-OP-1; / CTTI;SCTV2-OP-2;FACTURE 2", Lignes(dt, "STRD_V2.XML", "CODE_ENREGISTREMENT", "REF_OPERATION", "VIR_MOTIF1"))
        Assert.Equal("PII;; / CTTI;SCTV3-OP-1; / CTTI;SCTV3-OP-2;FACTURE 4", Lignes(dt, "STRD_V3.XML", "CODE_ENREGISTREMENT", "REF_OPERATION", "VIR_MOTIF1"))
        ' Both operations lose their motive, since Replace removes every occurrence of the
        ' ABONNEMENT block.
        Assert.Equal("PII;; / DDTI;SDDV2-OP-1; / DDTI;SDDV2-OP-2;", Lignes(dt, "SANSMOTIF.XML", "CODE_ENREGISTREMENT", "REF_OPERATION", "VIR_MOTIF1"))
        ' Identifiant créancier donné par opération et non par lot
        Assert.Equal("PII;FR12ZZZ123456 / DDTI; / DDTI;", Lignes(dt, "ICS_OPE.XML", "CODE_ENREGISTREMENT", "NUM_EMETTEUR"))
    End Sub

    <Fact>
    Public Sub LaVilleDuBeneficiaireCFONB400SuitSonCodePostal()
        Dim dt = Conformite(Preparer("VCOM400.VCO"))
        ' In the 04 record, the postal code 75001 is followed by the city PARIS.
        Assert.StartsWith("03;; / 04;75001;PARIS", Lignes(dt, "VCOM400.VCO", "CODE_ENREGISTREMENT", "CODE_POSTAL_OPERANT", "VILLE_OPERANT"))
    End Sub

    <Fact>
    Public Sub LaBarreObliqueDUnVirementSEPAV2EstCorrigeeQuandUnePartieEstIdentifieeParSonBIC()
        Preparer()
        ' The creditor gets an OrgId made only of a BIC, and the first end-to-end id gets a
        ' trailing slash.
        Dim strXml = Copier("SCT_V2.XML", "FILTRE_V2.XML", "<Cdtr><Nm>FOURNISSEUR A</Nm></Cdtr>", "<Cdtr><Nm>FOURNISSEUR A</Nm><Id><OrgId><BIC>CCBPFRPP</BIC></OrgId></Id></Cdtr>", "SCTV2-OP-1<", "SCTV2-OP-1/<")
        Assert.True(Transmission.Filtrage_Fichier_SEPA(strXml))
        Dim ns As XNamespace = "urn:iso:std:iso:20022:tech:xsd:pain.001.001.02"
        Dim xDoc = XDocument.Load(strXml)
        ' The slash becomes a dot even in this pain.001.001.02 form, and the BIC is kept as given.
        Assert.Equal("SCTV2-OP-1. CCBPFRPP", xDoc.Descendants(ns + "EndToEndId").First.Value & " " & xDoc.Descendants(ns + "Cdtr").First.Descendants(ns + "BIC").First.Value)
    End Sub

    <Fact>
    Public Sub UnXMLDeMoinsDe300CaracteresSansBarreObliqueEstFiltre()
        Preparer()
        ' Le premier bloc lu est plus court que les 300 caractères que le contrôle des barres obliques saute
        Dim strXml = Path.Combine(DossierRemises, "COURT.XML")
        ' The whole document is far shorter than 300 characters and has no slash.
        File.WriteAllText(strXml, "<?xml version=""1.0"" encoding=""UTF-8""?><Document><Nm>SOCIÉTÉ TEST</Nm></Document>")
        Assert.True(Transmission.Filtrage_Fichier_SEPA(strXml))
        ' Only the accents change, and the rest of the bytes of the declaration and elements stay
        ' the same.
        Assert.Equal("<?xml version=""1.0"" encoding=""UTF-8""?><Document><Nm>SOCIETE TEST</Nm></Document>", File.ReadAllText(strXml))
    End Sub

    <Fact>
    Public Sub LesEnregistrementsCFONBSontControlesSurLeurLongueurEtLeurEnchainement()
        Preparer()
        Dim fichiers = {Variante("VMO240.VMO", "CODE.VMO", 2, Function(l) "06" & l.Substring(2)),
                        Variante("VMO240.VMO", "LONG.VMO", 2, Function(l) l & "XXXXXXXXXX"),
                        Variante("RLC240.RLC", "CODE.RLC", 2, Function(l) "04" & l.Substring(2)),
                        Variante("VIR02.VIR", "ENTETE.VIR", 1, Function(l) "06" & l.Substring(2)),
                        Variante("ETR320.ETR", "CODE.ETR", 2, Function(l) "09" & l.Substring(2)),
                        Variante("VCOM400.VCO", "ENTETE.VCO", 1, Function(l) "FO" & l.Substring(2))}
        Dim dt = Conformite(fichiers)
        Assert.Equal({"03;2;Erreur 50202 : Alternance des enregistrements incorrecte. Dans le fichier à la ligne 2.",
                      "03;2;Erreur 50102 : Longueur des enregistrements incorrecte. Dans le fichier à la ligne 2.",
                      "03;2;Erreur 50202 : Alternance des enregistrements incorrecte. Dans le fichier à la ligne 2.",
                      "03;1;Erreur 50201 : Alternance des enregistrements 03 et 08 incorrecte. Dans le fichier à la ligne 1.",
                      "03;2;Erreur 50202 : Alternance des enregistrements incorrecte. Dans le fichier à la ligne 2.",
                      "H ;1;Erreur 50201 : Alternance des enregistrements H et T incorrecte. Dans le fichier à la ligne 1."},
                     fichiers.Select(Function(x) Lignes(dt, Path.GetFileName(x), "CODE_ENREGISTREMENT", "NUM_LIGNE", "RAPPORT_CONFORMITE_REMISE")))
    End Sub

    ''' <summary>
    ''' The announced control sums and transaction counts of the SEPA XML are changed one at a time,
    ''' and the analysis comment must report each mismatch.
    ''' </summary>
    <Fact>
    Public Sub LesTotauxEtNombresAnnoncesDesXMLSontComparesAuDetail()
        Preparer()
        ' Each call copies the sample as TOTAL_ plus its name, with one value replaced, and
        ' returns the analysis comment.
        Dim Commentaire = Function(nom As String, avant As String, apres As String) New CLSContenuFichier(Copier(nom, "TOTAL_" & nom, avant, apres)).Commentaire
        ' The indicated amount comes from the edited CtrlSum, and the computed one is the sum of
        ' the transactions: 350,75, 1250,00 and 80,00. The count case reports 3 announced against
        ' 2 found.
        Assert.Equal("Somme de contrôle incohérente. Montant indiqué : 400,00     Montant calculé : 350,75" & vbLf &
                     "Nombre d'opération incohérent. Nombre indiqué : 3     Nombre trouvé : 2" & vbLf &
                     "Somme de contrôle incohérente. Montant indiqué : 1300,00     Montant calculé : 1250,00" & vbLf &
                     "Somme de contrôle incohérente. Montant indiqué : 90,00     Montant calculé : 80,00", String.Join(vbLf,
                     Commentaire("SCT_V2.XML", "<CtrlSum>350.75</CtrlSum>", "<CtrlSum>400.00</CtrlSum>"),
                     Commentaire("SCT_V2.XML", "<NbOfTxs>2</NbOfTxs><CtrlSum>350.75", "<NbOfTxs>3</NbOfTxs><CtrlSum>350.75"),
                     Commentaire("SCT_V3.XML", "<CtrlSum>1250.00</CtrlSum><InitgPty>", "<CtrlSum>1300.00</CtrlSum><InitgPty>"),
                     Commentaire("SDD_V2.XML", "<CtrlSum>80.00</CtrlSum><InitgPty>", "<CtrlSum>90.00</CtrlSum><InitgPty>")))
    End Sub

End Class

Imports System.Xml.Serialization

''' <summary>
''' Validation par smartphone (ZALVINIA) : synchronisation avec le serveur de validation (le remplaçant web lancé par
''' tests/run), fichiers à valider et leur état, maintenance et solde du compte. La suite de test a un P12 de test
''' (tests/donnees/zalvinia/suite.p12, fait avec openssl, qui n'est pas la clef du produit).
''' </summary>
Public Class ZalviniaTests

    ''' <summary>
    ''' Suite ID written into AUTH_SEV2 by PreparerSuite; RecupererID is expected to return it, and
    ''' the server keeps this suite's files in a folder of the same name.
    ''' </summary>
    Private Const ID_SUITE As String = "SUITE-TEST-0001"
    ''' <summary>
    ''' Three levels above Dossier; this root holds the P12 under donnees and the server's files
    ''' under out/web.
    ''' </summary>
    Private Shared ReadOnly DossierTests As String = Path.GetFullPath(Path.Combine(Dossier, "..", "..", ".."))
    ''' <summary>
    ''' Folder the server reads suite.cer and sems.xml from, and writes reference.txt into, for this
    ''' suite.
    ''' </summary>
    Private Shared ReadOnly DossierSuiteWeb As String = Path.Combine(DossierTests, "out", "web", "ZALVINIA", ID_SUITE)

    Private Shared Function Bdd() As String
        Return AccesModules.ListeModule.ModuleZALVINIA.BDD()
    End Function

    ''' <summary>
    ''' Runs the statements in the order given and fails the test on a -1 result, so the DELETEs in
    ''' PreparerSuite finish before its INSERT.
    ''' </summary>
    Private Shared Sub Executer(ParamArray requetes As String())
        For Each strRequete In requetes
            Assert.NotEqual(-1, BaseDeDonnees.ExecuterRequete(strRequete, Bdd(), False))
        Next
    End Sub

    ''' <summary>
    ''' Without a base name the query runs on the ZALVINIA base; the balance test passes the company
    ''' base instead.
    ''' </summary>
    Private Shared Function Lignes(ByVal strRequete As String, Optional ByVal strBase As String = Nothing) As DataRowCollection
        Return BaseDeDonnees.RecupererDonneesBase(strRequete, If(strBase, Bdd()), False).Rows
    End Function

    ''' <summary>La suite (AUTH_SEV2 avec son P12) et ce que le serveur en connaît : son certificat et ses smartphones</summary>
    Private Shared Sub PreparerSuite(Optional ByVal strSems As String = "<Sems />")
        Demarrer()
        ' Un numéro faux mais de la forme d'un vrai (modules-...-matricule-clef) : le matricule part dans les requêtes
        AccesModules.AccesModule.NumeroSerie.Numero = "0-SE-TEST0001-XX"
        ' Empties the seven ZALVINIA tables the tests write, then stores the suite as one active
        ' AUTH_SEV2 row with its P12 as Base64 in CERTIFICAT.
        Executer("DELETE FROM AUTH_SEV2", "DELETE FROM SMARTPHONES", "DELETE FROM VALID_PROFIL", "DELETE FROM SYNC_FILE_ZALVINIA",
                 "DELETE FROM DESTINATAIRE_FILE_ZALVINIA", "DELETE FROM LISTEUR_FILE_ZALVINIA", "DELETE FROM SYNC_REL_ZALVINIA",
                 "INSERT INTO AUTH_SEV2 (ID, ACTIF, CERTIFICAT) VALUES ('" & ID_SUITE & "', 1, '" &
                 Convert.ToBase64String(File.ReadAllBytes(Path.Combine(DossierTests, "donnees", "zalvinia", "suite.p12"))) & "')")
        ' Purged after the raw SQL writes, as the tests also do after their own inserts, before
        ' code under test reads the base.
        BaseDeDonnees.PurgeBddMemoire()
        ' Cleared so each test sets the ID itself, either by RecupererID or by assigning ID_SUITE.
        ZALVINIA.gstrId = Nothing
        Directory.CreateDirectory(DossierSuiteWeb)
        ' The server gets the certificate of the P12 just stored, which lets it accept requests
        ' signed by the suite.
        File.WriteAllBytes(Path.Combine(DossierSuiteWeb, "suite.cer"), ZALVINIA.RecupererP12SuiteZALVINIA().GetRawCertData())
        ' sems.xml is the smartphone list the server answers with; the default holds no
        ' smartphone.
        File.WriteAllText(Path.Combine(DossierSuiteWeb, "sems.xml"), strSems)
        ' Removed so that, after a call, its presence shows the server took the request.
        File.Delete(Path.Combine(DossierSuiteWeb, "reference.txt"))
    End Sub

    <Fact>
    Public Sub LaSynchronisationDuDemarrageEstRefuseeParLaVerificationDeSignature()
        PreparerSuite()
        ' Starts True so the assert proves SynchronisationSEM returned False.
        Dim blnSynchro As Boolean = True
        ' La ligne Case "ZALVINIA" de Sub Main
        Dim strRapport = RapportPendant(Sub()
                                            ZALVINIA.gstrId = ZALVINIA.RecupererID()
                                            blnSynchro = ZALVINIA.SynchronisationSEM()
                                        End Sub)
        ' RecupererID reads back the ID stored by PreparerSuite.
        Assert.Equal(ID_SUITE, ZALVINIA.gstrId)
        Assert.False(blnSynchro)
        ' Le serveur a accepté la requête signée par la suite ; c'est sa réponse que le client refuse
        Assert.True(File.Exists(Path.Combine(DossierSuiteWeb, "reference.txt")))
        Assert.Contains("ERREUR : Problème d'authentification", strRapport)
        ' No reference date is saved from a response the client refuses.
        Assert.Null(BaseDeDonnees.RecupererDonneeChamp(Bdd(), "AUTH_SEV2", "DATE_REFERENCE", ""))
    End Sub

    <Fact>
    Public Sub LesRefusDuServeurSontRapportesEtLeConflitDeReferenceEstMarque()
        PreparerSuite()
        ZALVINIA.gstrId = ZALVINIA.RecupererID()
        ' La base a perdu la dernière date de référence donnée par le serveur
        File.WriteAllText(Path.Combine(DossierSuiteWeb, "reference.txt"), "2024-01-02T00:00:00.0000000+01:00")
        ' One day older than the server's reference.txt, and the conflict error is expected as a
        ' result.
        Executer("UPDATE AUTH_SEV2 SET DATE_REFERENCE = '2024-01-01T00:00:00.0000000+01:00'")
        Dim strRapport = RapportPendant(Sub() Assert.False(ZALVINIA.SynchronisationSEM()))
        Assert.Contains("X.22(Suite en conflit)", strRapport)
        Assert.Contains("Ce jeu de bases de données est en conflit. Dernière date de référence : '2024-01-01T00:00:00.0000000+01:00'", strRapport)
        ' On conflict the client writes CONFLIT into DATE_REFERENCE in place of a date.
        Assert.Equal("CONFLIT", BaseDeDonnees.RecupererDonneeChamp(Bdd(), "AUTH_SEV2", "DATE_REFERENCE", ""))
        ' An ID other than the suite's gets the unknown-suite error X.1.
        ZALVINIA.gstrId = "SUITE-INCONNUE"
        Assert.Contains("X.1(Suite inconnue)", RapportPendant(Sub() Assert.False(ZALVINIA.SynchronisationSEM())))
    End Sub

    <Fact>
    Public Sub DerriereLaVerificationLaReponseDuServeurMetAJourSmartphonesEtSuite()
        ' The server will list one smartphone, SEM000000000001, whose Ota OTA-1 matches the
        ' waiting local phone.
        PreparerSuite("<Sems><Sem><Id_Sem>SEM000000000001</Id_Sem><Date_Valide>2024-03-01T10:00:00</Date_Valide><Public_Key Type=""XML_KEY"">CLE</Public_Key>" &
                      "<Ota>OTA-1</Ota><Version_Sem>2.1;OAEP=1;ZIP=1</Version_Sem><Os>Android</Os></Sem></Sems>")
        ' OTA-1 is WAITING with no ID; OTA-2 is OK with an ID the server does not list.
        Executer("INSERT INTO VALID_PROFIL (PROFIL_SE, VALIDATION, RELEVE) VALUES ('TRESORIER', 1, 1)",
                 "INSERT INTO SMARTPHONES (OTP, PROFIL_SE, STATE, COMMENTAIRE) VALUES ('OTA-1', 'TRESORIER', 'WAITING', 'Tél. 1')",
                 "INSERT INTO SMARTPHONES (OTP, ID_ZALVINIA, PROFIL_SE, STATE) VALUES ('OTA-2', 'SEM000000000002', 'TRESORIER', 'OK')")
        ZALVINIA.gstrId = ZALVINIA.RecupererID()
        ' The request is posted and the response read here rather than through SynchronisationSEM,
        ' so the processing can be tested although the authenticity check fails.
        Dim requete As New ZALVINIA.Zalvinia_Xml(ZALVINIA.Type_Message_ZALVINIA.SYNC_SEM)
        Dim reponse As ZALVINIA.Zalvinia_Xml
        Using flux = Internet.PostDonnee(ZALVINIA.gstrServeurZALVINIA, requete.Serialize.ToArray).GetResponseStream
            reponse = New XmlSerializer(GetType(ZALVINIA.Zalvinia_Xml)).Deserialize(flux)
        End Using
        Assert.False(reponse.VerificationAutenticite)
        ' The request's new reference date is handed over so the suite row stores that exact
        ' value.
        Assert.True(ZALVINIA.TraiterReponseSynchronisationSEM(reponse, requete.Nouvelle_Date_De_Reference))
        ' Ordered by OTP, row 0 is OTA-1 and row 1 is OTA-2.
        Dim sm = Lignes("SELECT ID_ZALVINIA, STATE, OS, DATE_INVALIDE FROM SMARTPHONES ORDER BY OTP")
        ' OTA-1 gets the server's ID and OS and moves from WAITING to OK.
        Assert.Equal({"SEM000000000001", "OK", "Android"}, {sm(0)("ID_ZALVINIA"), sm(0)("STATE"), sm(0)("OS")})
        ' Inconnu du serveur : invalidé
        Assert.Equal("KO", sm(1)("STATE"))
        Assert.False(IsDBNull(sm(1)("DATE_INVALIDE")))
        Dim suite = Lignes("SELECT DATE_REFERENCE, UPDATE_SEM FROM AUTH_SEV2")(0)
        Assert.Equal(requete.Nouvelle_Date_De_Reference, suite("DATE_REFERENCE"))
        Assert.True(CBool(suite("UPDATE_SEM")))
    End Sub

    <Fact>
    Public Sub UnFichierAValiderEstListeEnvoyeAuxSmartphonesPuisValide()
        PreparerSuite()
        Executer("INSERT INTO SMARTPHONES (OTP, ID_ZALVINIA, PROFIL_SE, STATE, COMMENTAIRE) VALUES ('OTA-1', 'SEM00000000000A', 'TRESORIER', 'OK', 'Tél. A')")
        ' Set directly: this test makes no server call, so RecupererID is not needed.
        ZALVINIA.gstrId = ID_SUITE
        Dim strFichier = Path.Combine(DossierRemises, "ZALVINIA_A_VALIDER.txt")
        File.WriteAllText(strFichier, "Fichier à valider par smartphone")
        ' The file dropped in DossierRemises is registered in SYNC_FILE_ZALVINIA by name and hash
        ' and listed for profile ALL under this suite.
        ZALVINIA.LoadFilesWithoutSmartphones()
        ' Hashed the same way here so the row can be found by HASH_B64 and name.
        Dim strHash = Convert.ToBase64String(ZALVINIA.CalculHashFichierAValider(strFichier))
        Dim strId As String = Lignes("SELECT ID, NOM_FICHIER FROM SYNC_FILE_ZALVINIA WHERE HASH_B64 = '" & strHash & "' AND NOM_FICHIER = 'ZALVINIA_A_VALIDER.txt'")(0)("ID").ToString
        Assert.Equal(1, Lignes("SELECT ID FROM LISTEUR_FILE_ZALVINIA WHERE PROFIL_SE = 'ALL' AND ID_SUITE = '" & ID_SUITE & "' AND ID_DONNEE = " & strId).Count)
        ' Envoi au smartphone du profil TRESORIER
        Dim envoi As New ZALVINIA.Zalvinia_Xml With {.Type_Order_Data = ZALVINIA.Type_Message_ZALVINIA.ENVOI_FLUX, .Messages = New List(Of ZALVINIA.Message) From {
            New ZALVINIA.Message With {.Destinataire_Ids = "SEM00000000000A", .orderDataClair = New ZALVINIA.Flux With {.Hash_Fichier = strHash, .Nom_Fichier = "ZALVINIA_A_VALIDER.txt"}}}}
        ' Recording the send stamps DATE_DERNIER_ENVOI, adds the smartphone as recipient and lists
        ' the file for that phone's profile, TRESORIER.
        ZALVINIA.SaveFichierEnvoye(envoi)
        Assert.False(IsDBNull(Lignes("SELECT DATE_DERNIER_ENVOI FROM SYNC_FILE_ZALVINIA WHERE ID = " & strId)(0)(0)))
        Assert.Equal(1, Lignes("SELECT * FROM DESTINATAIRE_FILE_ZALVINIA WHERE ID_SMARTPHONE = 'SEM00000000000A' AND ID_DONNEE = " & strId).Count)
        Assert.Equal(1, Lignes("SELECT ID FROM LISTEUR_FILE_ZALVINIA WHERE PROFIL_SE = 'TRESORIER' AND ID_DONNEE = " & strId).Count)
        ' Validation par le smartphone
        Assert.True(ZALVINIA.SaveActionFlux(New ZALVINIA.Zalvinia_Xml With {.Action = "ACCEPTED", .Timestamp = "2024-05-02T10:00:00", .Id_Emetteur = "SEM00000000000A"}, strHash))
        ' The emitting phone becomes ACTEUR and the Timestamp text becomes DATE_ACTION.
        Dim fichier = Lignes("SELECT ETAT, ACTEUR, DATE_ACTION FROM SYNC_FILE_ZALVINIA WHERE ID = " & strId)(0)
        Assert.Equal({"ACCEPTED", "SEM00000000000A"}, {fichier("ETAT"), fichier("ACTEUR")})
        ' VB date literals are month/day, so this is 2 May 2024 at 10:00, the Timestamp sent
        ' above.
        Assert.Equal(#5/2/2024 10:00:00 AM#, CDate(fichier("DATE_ACTION")))
    End Sub

    <Fact>
    Public Sub UnFluxEnvoyeADeuxSmartphonesDuMemeProfilNAQuUnListeurPourCeProfil()
        PreparerSuite()
        ' The file row is inserted by SQL and the base purged before SaveFichierEnvoye looks it up
        ' by hash.
        Executer("INSERT INTO SMARTPHONES (OTP, ID_ZALVINIA, PROFIL_SE, STATE) VALUES ('OTA-1', 'SEM00000000000A', 'TRESORIER', 'OK')",
                 "INSERT INTO SMARTPHONES (OTP, ID_ZALVINIA, PROFIL_SE, STATE) VALUES ('OTA-2', 'SEM00000000000B', 'TRESORIER', 'OK')",
                 "INSERT INTO SYNC_FILE_ZALVINIA (HASH_B64, NOM_FICHIER) VALUES ('HASH-DEUX', 'DEUX.txt')")
        BaseDeDonnees.PurgeBddMemoire()
        ZALVINIA.gstrId = ID_SUITE
        ' Two IDs separated by ';' give two recipient rows, but both phones share TRESORIER, so
        ' only one lister row is expected.
        ZALVINIA.SaveFichierEnvoye(New ZALVINIA.Zalvinia_Xml With {.Type_Order_Data = ZALVINIA.Type_Message_ZALVINIA.ENVOI_FLUX, .Messages = New List(Of ZALVINIA.Message) From {
            New ZALVINIA.Message With {.Destinataire_Ids = "SEM00000000000A;SEM00000000000B", .orderDataClair = New ZALVINIA.Flux With {.Hash_Fichier = "HASH-DEUX", .Nom_Fichier = "DEUX.txt"}}}})
        Dim strId As String = Lignes("SELECT ID FROM SYNC_FILE_ZALVINIA WHERE HASH_B64 = 'HASH-DEUX'")(0)(0).ToString
        Assert.Equal(2, Lignes("SELECT ID_SMARTPHONE FROM DESTINATAIRE_FILE_ZALVINIA WHERE ID_DONNEE = " & strId).Count)
        Assert.Equal(1, Lignes("SELECT ID FROM LISTEUR_FILE_ZALVINIA WHERE PROFIL_SE = 'TRESORIER' AND ID_DONNEE = " & strId).Count)
    End Sub

    <Fact>
    Public Sub UnSmartphoneValideParLeServeurNAPasDeDateDInvalidation()
        PreparerSuite("<Sems><Sem><Id_Sem>SEM000000000001</Id_Sem><Date_Valide>2024-03-01T10:00:00</Date_Valide><Public_Key Type=""XML_KEY"">CLE</Public_Key>" &
                      "<Ota>OTA-1</Ota><Version_Sem>2.1;OAEP=1;ZIP=1</Version_Sem><Os>Android</Os></Sem></Sems>")
        ' A single WAITING phone that the server list matches; unlike OTA-2 in the earlier sync
        ' test, it must not get an invalidation date.
        Executer("INSERT INTO SMARTPHONES (OTP, PROFIL_SE, STATE) VALUES ('OTA-1', 'TRESORIER', 'WAITING')")
        ZALVINIA.gstrId = ZALVINIA.RecupererID()
        Dim requete As New ZALVINIA.Zalvinia_Xml(ZALVINIA.Type_Message_ZALVINIA.SYNC_SEM)
        Dim reponse As ZALVINIA.Zalvinia_Xml
        Using flux = Internet.PostDonnee(ZALVINIA.gstrServeurZALVINIA, requete.Serialize.ToArray).GetResponseStream
            reponse = New XmlSerializer(GetType(ZALVINIA.Zalvinia_Xml)).Deserialize(flux)
        End Using
        Assert.True(ZALVINIA.TraiterReponseSynchronisationSEM(reponse, requete.Nouvelle_Date_De_Reference))
        Dim sm = Lignes("SELECT STATE, DATE_INVALIDE FROM SMARTPHONES WHERE OTP = 'OTA-1'")(0)
        Assert.Equal("OK", sm("STATE"))
        Assert.True(IsDBNull(sm("DATE_INVALIDE")))
    End Sub

    <Fact>
    Public Sub LesReglesDesFluxPremiereActionRefusAntiFraudeEtSignatures()
        PreparerSuite()
        Dim strDossier = Path.Combine(Racine, "ZALVINIA_REGLES")
        Directory.CreateDirectory(strDossier)
        Dim hashes As New List(Of String)
        ' Each of A, B and C is hashed and registered by SQL before any action, so the actions
        ' below find an existing row.
        For Each strNom In {"A", "B", "C"}
            File.WriteAllText(Path.Combine(strDossier, strNom & ".txt"), "Flux " & strNom)
            hashes.Add(Convert.ToBase64String(ZALVINIA.CalculHashFichierAValider(Path.Combine(strDossier, strNom & ".txt"))))
            Executer("INSERT INTO SYNC_FILE_ZALVINIA (HASH_B64, NOM_FICHIER) VALUES ('" & hashes.Last & "', '" & strNom & ".txt')")
        Next
        ' La première action l'emporte
        Assert.True(ZALVINIA.SaveActionFlux(New ZALVINIA.Zalvinia_Xml With {.Action = "ACCEPTED", .Timestamp = "2024-05-02T10:00:00", .Id_Emetteur = "SEM00000000000A"}, hashes(0)))
        ' A later REFUSED on the same hash returns False and leaves A ACCEPTED by the first phone.
        Assert.False(ZALVINIA.SaveActionFlux(New ZALVINIA.Zalvinia_Xml With {.Action = "REFUSED", .Timestamp = "2024-05-02T11:00:00", .Id_Emetteur = "SEM00000000000B"}, hashes(0)))
        ' Refus par le contrôle anti-fraude, par pays et par montant
        ZALVINIA.RefuserCeFlux(Path.Combine(strDossier, "B.txt"), ZALVINIA.TypeRefusControleAntiFraude.Pays)
        ' RefuserCeFlux works from the file path: B and C are marked REFUSED with an actor text
        ' naming the anti-fraud reason.
        ZALVINIA.RefuserCeFlux(Path.Combine(strDossier, "C.txt"), ZALVINIA.TypeRefusControleAntiFraude.Montant)
        ' Ordered by file name, the rows come as A, B, C and are flattened into state and actor
        ' pairs.
        Dim etats = Lignes("SELECT ETAT, ACTEUR FROM SYNC_FILE_ZALVINIA ORDER BY NOM_FICHIER")
        Assert.Equal({"ACCEPTED", "SEM00000000000A", "REFUSED", "le contrôle anti-fraude (Pays non autorisé)", "REFUSED", "le contrôle anti-fraude (Montant autorisé dépassé)"},
                     etats.Cast(Of DataRow).SelectMany(Function(r) {r("ETAT"), r("ACTEUR")}))
        ' The refusal also writes one RefusSEM entry for C's hash in the LOG base.
        Assert.Equal(1, Lignes("SELECT ID_ACTION FROM LOG WHERE HASH_FICHIER = '" & hashes(2) & "' AND CODE_ACTION = " & CInt(GestionLogs.CodeActionLog.RefusSEM), BaseDeDonnees.ListeBDD.LOG).Count)
        ' Les signatures : liste -> colonne SIGNATURES -> liste ; une fois envoyé, le fichier a un autre hash
        Dim signatures As New List(Of ZALVINIA.SignatureZalvinia) From {New ZALVINIA.SignatureZalvinia("02/05/2024 09:00:00", "TRESORIER"), New ZALVINIA.SignatureZalvinia("02/05/2024 09:30:00", "DAF")}
        ' Stores the list in SIGNATURES; reading it back with BlobSignaturesToListOfSignatures
        ' must give the same dates and profiles in the same order.
        Assert.True(ZALVINIA.InsertionInformationEnvoiFlux(hashes(0), "TRESORIER", #5/2/2024 12:00:00 PM#, signatures))
        Dim relues = ZALVINIA.BlobSignaturesToListOfSignatures(Lignes("SELECT SIGNATURES FROM SYNC_FILE_ZALVINIA WHERE HASH_B64 = '" & hashes(0) & "'")(0)(0))
        Assert.Equal(signatures.Select(Function(si) si.Date_Signature & si.Profil_Signature), relues.Select(Function(si) si.Date_Signature & si.Profil_Signature))
        ' The hash is taken again from A.txt on disk and compared with the one stored before
        ' sending.
        Assert.NotEqual(hashes(0), Convert.ToBase64String(ZALVINIA.CalculHashFichierAValider(Path.Combine(strDossier, "A.txt"))))
    End Sub

    <Fact>
    Public Sub LaMaintenancePurgeLesVieuxRapportsEtCeQuiTientADesSmartphonesDisparus()
        PreparerSuite()
        ' Phones OK and KO are each recipient of file 1; SYNC_REL_ZALVINIA has rows for OK and for
        ' an ID no phone has; F1 and F2 are accepted by OK and KO, F3 is refused by anti-fraud,
        ' and F4 has no state. Afterwards only links to the OK phone remain, F3 stays although its
        ' actor is no phone, and F4 stays with no actor.
        Executer("INSERT INTO SMARTPHONES (OTP, ID_ZALVINIA, STATE) VALUES ('OTA-1', 'SEM0000000000OK', 'OK')",
                 "INSERT INTO SMARTPHONES (OTP, ID_ZALVINIA, STATE) VALUES ('OTA-2', 'SEM0000000000KO', 'KO')",
                 "INSERT INTO DESTINATAIRE_FILE_ZALVINIA (ID_SMARTPHONE, ID_DONNEE) VALUES ('SEM0000000000OK', 1)",
                 "INSERT INTO DESTINATAIRE_FILE_ZALVINIA (ID_SMARTPHONE, ID_DONNEE) VALUES ('SEM0000000000KO', 1)",
                 "INSERT INTO SYNC_REL_ZALVINIA (ID_SMARTPHONE, HASH_B64) VALUES ('SEM0000000000OK', 'R1')",
                 "INSERT INTO SYNC_REL_ZALVINIA (ID_SMARTPHONE, HASH_B64) VALUES ('SEM000000INCONU', 'R2')",
                 "INSERT INTO SYNC_FILE_ZALVINIA (HASH_B64, ETAT, ACTEUR) VALUES ('F1', 'ACCEPTED', 'SEM0000000000OK')",
                 "INSERT INTO SYNC_FILE_ZALVINIA (HASH_B64, ETAT, ACTEUR) VALUES ('F2', 'ACCEPTED', 'SEM0000000000KO')",
                 "INSERT INTO SYNC_FILE_ZALVINIA (HASH_B64, ETAT, ACTEUR) VALUES ('F3', 'REFUSED', 'le contrôle anti-fraude (Pays non autorisé)')",
                 "INSERT INTO SYNC_FILE_ZALVINIA (HASH_B64) VALUES ('F4')")
        ' Le dossier log à côté du programme (My.Application.Info.DirectoryPath)
        Dim strLog = Path.Combine(Dossier, "log")
        Directory.CreateDirectory(strLog)
        ' Log files aged 40 and 2 days by last write time; the purge must delete the first and
        ' keep the second, so its age limit lies between them.
        For Each j In {40, 2}
            File.WriteAllText(Path.Combine(strLog, "LogZALVINIA_J" & j & ".txt"), "")
            File.SetLastWriteTime(Path.Combine(strLog, "LogZALVINIA_J" & j & ".txt"), Now.AddDays(-j))
        Next
        Dim strRapport = RapportPendant(Sub()
                                            ZALVINIA.MaintenanceBaseZALVINIA()
                                            Assert.True(ZALVINIA.PurgeLogZALVINIA())
                                        End Sub)
        Assert.Contains("Maintenance des bases effectuées", strRapport)
        Assert.Equal({"SEM0000000000OK"}, Lignes("SELECT ID_SMARTPHONE FROM DESTINATAIRE_FILE_ZALVINIA").Cast(Of DataRow).Select(Function(r) r(0)))
        Assert.Equal({"R1"}, Lignes("SELECT HASH_B64 FROM SYNC_REL_ZALVINIA").Cast(Of DataRow).Select(Function(r) r(0)))
        Assert.Equal({"F1", "F3", "F4"}, Lignes("SELECT HASH_B64 FROM SYNC_FILE_ZALVINIA ORDER BY HASH_B64").Cast(Of DataRow).Select(Function(r) r(0)))
        Assert.False(File.Exists(Path.Combine(strLog, "LogZALVINIA_J40.txt")))
        Assert.True(File.Exists(Path.Combine(strLog, "LogZALVINIA_J2.txt")))
    End Sub

    <Fact>
    Public Sub LeSoldeDuCompteEtSonGraphiqueSontLusDansLesReleves()
        Demarrer()
        Dim strSoc = AccesModules.ListeModule.ModuleSociete.BDD(), strRel = AccesModules.ListeModule.ModuleReleve.BDD()
        BaseDeDonnees.ExecuterRequete("INSERT INTO SOCIETE (SOC_NOM) VALUES ('SOCIETE ZALVINIA')", strSoc, False)
        ' The new keys are read as the MAX of the code columns, which is the row just inserted
        ' when codes only grow.
        Dim strSocCode = Lignes("SELECT MAX(SOC_CODE) FROM SOCIETE", strSoc)(0)(0).ToString
        BaseDeDonnees.ExecuterRequete("INSERT INTO DOMICILIATION_SOCIETE (SOC_CODE, DOS_CB, DOS_INTITULE, DOS_DEVISE, DOS_MONTANT_DECOUVERT) VALUES (" & strSocCode & ", '30004', 'COMPTE ZALVINIA', 'EUR', 500)", strSoc, False)
        Dim strDos = Lignes("SELECT MAX(DOS_CODE) FROM DOMICILIATION_SOCIETE", strSoc)(0)(0).ToString
        ' Statement closing on 10 March at 900, one 150 movement on 8 March, and ledger balances
        ' of 850 on 8 March and 1000 on 9 March; the UPDATE gives each entry with no ECR_NUM_04
        ' its own ECR_NUM.
        For Each strRequete In {"INSERT INTO RELEVE (DOS_CODE, REL_DATE_FIN, REL_SOLDE_FIN, REL_DEVISE) VALUES (" & strDos & ", '2024-03-10T00:00:00', 900, 'EUR')",
                                "INSERT INTO ECRITURE (DOS_CODE, REL_NUM, ECR_05, ECR_COMMENTAIRE, ECR_CODEOPE, ECR_DATEOPE, ECR_LIBELLE, ECR_REF, ECR_MONTANT_TRANSMIS) SELECT " & strDos & ", MAX(REL_NUM), 0, 0, '05', '2024-03-08T00:00:00', 'VIR RECU', 'REF1', 150 FROM RELEVE",
                                "UPDATE ECRITURE SET ECR_NUM_04 = ECR_NUM WHERE ECR_NUM_04 IS NULL",
                                "INSERT INTO TRESO_GENERALE (DOS_CODE, DATE_COMPTABLE, SOLDE_COMPTABLE) VALUES (" & strDos & ", '2024-03-08T00:00:00', 850)",
                                "INSERT INTO TRESO_GENERALE (DOS_CODE, DATE_COMPTABLE, SOLDE_COMPTABLE) VALUES (" & strDos & ", '2024-03-09T00:00:00', 1000)"}
            BaseDeDonnees.ExecuterRequete(strRequete, strRel, False)
        Next
        BaseDeDonnees.PurgeBddMemoire()
        Dim releve As New ZALVINIA.Releve(strDos)
        Assert.Equal({"SOCIETE ZALVINIA", "30004", "COMPTE ZALVINIA", "EUR"}, {releve.Societe_Releve, releve.Code_Banque, releve.Intitule_Compte, releve.Devise_Releve})
        ' Le solde du lendemain du dernier mouvement
        Assert.Equal({1000D, 500D}, {releve.Solde, releve.Montant_Decouvert})
        ' Solde is the 1000 of 9 March, not the statement's 900, and Montant_Decouvert is the 500
        ' set on the account; Date_Fin follows the movement date, 8 March, not REL_DATE_FIN.
        Assert.Equal(#3/8/2024#, releve.Date_Fin)
        ' Points are dated one day before their ledger row: the 1000 of 9 March shows as 08/03 and
        ' the 850 of 8 March as 07/03, with the latest point given twice.
        Assert.Equal({"08/03/2024 - 1000", "08/03/2024 - 1000", "07/03/2024 - 850"}, releve.Graphique_Evolution.Points.Select(Function(p) p.ToString))
        Assert.Equal({"VIR RECU"}, releve.Ecritures.Select(Function(e) e.Libelle))
    End Sub

End Class

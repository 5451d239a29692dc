''' <summary>Config.XML, ses profils et sa signature ; fichiers ini.</summary>
Public Class ConfigurationTests

    ''' <summary>La configuration s'écrit, se relit avec ses profils et ses paramètres SQL ; sa signature refuse un fichier modifié.</summary>
    <Fact>
    Public Sub LaConfigurationSeRelitParProfilEtSaSignatureLaProtege()
        ' Demarrer runs the start-up steps once per run. Each test keeps the current
        ' GestionFichierXML.ConfigXMLSe object so the Finally block can give that same object to
        ' RestaurerConfiguration.
        Demarrer()
        Dim configAvant = GestionFichierXML.ConfigXMLSe
        Dim strFichier = configAvant.FichierConfig
        ' The connection string already in use is encrypted into the profile, so SQL parameters
        ' read from the profile still reach the running server.
        Dim strConnexion = BaseDeDonnees.gstrConnectionString
        Try
            Dim p = configAvant.PROFILSCollection.Add()
            p.NOM = "Compta" : p.CHEMINDONNEES = DossierDonnees
            p.SQL_SERVER_CONNECTION_STRING = General.Crypter(strConnexion)
            p.SQL_SERVER_LISTE_BDD = General.Crypter("se_socw,se_logw")
            ' Serialize writes and signs the file. ComparerHashingConfigXMLSe(False) checks the
            ' file only against its own SIGNATURE element, not against the SECURITE table.
            configAvant.Serialize(Nothing, True)
            Assert.True(GestionFichierXML.ComparerHashingConfigXMLSe(False))
            ' Deserialize puts a new object into GestionFichierXML.ConfigXMLSe instead of
            ' refilling the current one, hence NotSame below. Every later check reads c, not
            ' configAvant.
            Assert.True(configAvant.Deserialize(Nothing, True))
            Dim c = GestionFichierXML.ConfigXMLSe
            Assert.NotSame(configAvant, c)
            Assert.Equal(strFichier, c.FichierConfig)
            Assert.Equal(NUM_SERIE_FAUX, c.NUM_SERIE)
            ' GESTION_DES_PROFILS is stored encrypted, so it is read through DeCrypter. Its "non"
            ' comes from EcrireConfiguration.
            Assert.Equal("non", General.DeCrypter(c.GESTION_DES_PROFILS))
            ' Profile lookup ignores case, so "COMPTA" finds "Compta". Nothing selects _DEFAULT_.
            ' An unknown name gives -1, which must be checked before indexing the collection.
            Dim intCompta = c.RecupIndexProfils("COMPTA")
            Assert.Equal("Compta", c.PROFILSCollection(intCompta).NOM)
            Assert.Equal("_DEFAULT_", c.PROFILSCollection(c.RecupIndexProfils(Nothing)).NOM)
            Assert.Equal(-1, c.RecupIndexProfils("Inconnu"))

            ' les paramètres SQL du profil remplacent ceux de BPEuro.ini ; ceux du profil _DEFAULT_ de même
            SQLHelper.GetParametresSQLServer(c.PROFILSCollection(intCompta))
            ' "se_socw,se_logw" comes back split on commas, upper-cased and in the profile's
            ' order.
            Assert.Equal({"SE_SOCW", "SE_LOGW"}, BaseDeDonnees.glstBddSql.ToArray())
            Dim d = c.PROFILSCollection(c.RecupIndexProfils(Nothing))
            d.SQL_SERVER_CONNECTION_STRING = General.Crypter(strConnexion)
            d.SQL_SERVER_LISTE_BDD = General.Crypter("se_socw")
            ' With Nothing the _DEFAULT_ profile is read, and its list now names only se_socw. So
            ' the company base is on SQL and the log base is not.
            SQLHelper.GetParametresSQLServer(Nothing)
            Assert.True(SQLHelper.IsBaseSQL(AccesModules.ListeModule.ModuleSociete.BDD()))
            Assert.False(SQLHelper.IsBaseSQL(ListeBDD.LOG))

            ' un fichier modifié après sa signature est refusé
            File.WriteAllText(strFichier, File.ReadAllText(strFichier).Replace("Compta", "Compte"))
            ' After the edit the file no longer matches its embedded signature, so both the file
            ' check and Deserialize refuse it.
            Assert.False(GestionFichierXML.ComparerHashingConfigXMLSe(False))
            Assert.False(c.Deserialize(Nothing, True))
        Finally
            ' RestaurerConfiguration removes the added profiles, clears the SQL fields of
            ' _DEFAULT_, rewrites Config.XML and reloads the SQL parameters. The two assertions
            ' after the block confirm the signature and the full-SQL state.
            RestaurerConfiguration(configAvant)
        End Try
        Assert.True(GestionFichierXML.ComparerHashingConfigXMLSe(False))
        Assert.True(BaseDeDonnees.IsFullSQL())
    End Sub

    ''' <summary>Le dossier accentué d'un profil se relit inchangé de Config.XML (locale fr_FR.UTF-8 du poste).</summary>
    <Fact>
    Public Sub LeDossierAccentueDUnProfilSeRelitInchange()
        Demarrer()
        Dim configAvant = GestionFichierXML.ConfigXMLSe
        ' The folder name holds accented characters, and both paths must survive the Config.XML
        ' write-and-read round trip unchanged.
        Dim strDossier = Path.Combine(DossierDonnees, "Données direction É")
        Try
            Dim p = configAvant.PROFILSCollection.Add()
            p.NOM = "Direction" : p.CHEMINDONNEES = strDossier : p.CHEMINREMISES = strDossier
            configAvant.Serialize(Nothing, True)
            Assert.True(configAvant.Deserialize(Nothing, True))
            Dim c = GestionFichierXML.ConfigXMLSe
            ' Looking up "DIRECTION" also relies on case-insensitive profile search.
            Dim d = c.PROFILSCollection(c.RecupIndexProfils("DIRECTION"))
            Assert.Equal(strDossier, d.CHEMINDONNEES)
            Assert.Equal(strDossier, d.CHEMINREMISES)
        Finally
            RestaurerConfiguration(configAvant)
        End Try
    End Sub

    ''' <summary>Une configuration sécurisée garde son hash dans la table SECURITE, qui refuse ensuite un fichier modifié.</summary>
    <Fact>
    Public Sub UneConfigurationSecuriseeGardeSonHashDansSECURITE()
        Demarrer()
        Dim configAvant = GestionFichierXML.ConfigXMLSe
        Dim strSoc = AccesModules.ListeModule.ModuleSociete.BDD()
        Try
            ' SECURITE is emptied first so the row count is exact: signing a secured configuration
            ' must leave exactly one row.
            BaseDeDonnees.ExecuterRequete("DELETE FROM SECURITE", strSoc)
            ' The flag is compared in encrypted form, so it is set through Crypter.
            configAvant.SECURISER_CONFIG = General.Crypter("oui")
            configAvant.Serialize(Nothing, True)
            ' The signature is read straight from the root's SIGNATURE element so it can be
            ' compared with SECU_HASH and with the stored file path.
            Dim strSignature = XDocument.Load(configAvant.FichierConfig).Root.Element("SIGNATURE").Value
            Dim dtSecurite = BaseDeDonnees.RecupererDonneesBase("SELECT * FROM SECURITE", strSoc)
            Assert.Equal(1, dtSecurite.Rows.Count)
            Assert.Equal(strSignature, dtSecurite.Rows(0)("SECU_HASH"))
            Assert.Equal(configAvant.FichierConfig, dtSecurite.Rows(0)("SECU_CONFIG_PATH"))
            ' Passing True adds a comparison with the hash kept in SECURITE.
            Assert.True(GestionFichierXML.ComparerHashingConfigXMLSe(True))
            ' le fichier changé et re-signé à la main ne correspond plus au hash tenu en base
            File.WriteAllText(configAvant.FichierConfig, File.ReadAllText(configAvant.FichierConfig).Replace(NUM_SERIE_FAUX, "SE-AUTRE-XX"))
            ' Re-signing the edited file under "CONFIG_SE" makes the file-only check pass again.
            ' SECURITE still holds the old signature, so the check with True fails.
            GestionFichierXML.GestionFichierXMLAjoutHashingXML(configAvant.FichierConfig, "CONFIG_SE", True)
            Assert.True(GestionFichierXML.ComparerHashingConfigXMLSe(False))
            Assert.False(GestionFichierXML.ComparerHashingConfigXMLSe(True))
        Finally
            ' The table is emptied again before restoring. Restoration rewrites Config.XML with
            ' SECURISER_CONFIG set to "non".
            BaseDeDonnees.ExecuterRequete("DELETE FROM SECURITE", strSoc)
            RestaurerConfiguration(configAvant)
        End Try
    End Sub

    ''' <summary>Lecture et écriture des fichiers ini (chemins Windows, noms et clés sans casse), BPEuro.ini complété ou créé.</summary>
    <Fact>
    Public Sub LesFichiersIniSeLisentSEcriventEtSeCompletent()
        ' The file is created under "INI" but opened as "\ini\ESSAI.INI". Reading must therefore
        ' accept backslashes and ignore case in the path as well as in section and key names.
        Directory.CreateDirectory(Path.Combine(Racine, "INI"))
        File.WriteAllText(Path.Combine(Racine, "INI", "Essai.ini"), "[General]" & vbCrLf & "Historique=120" & vbCrLf)
        Dim strIni = Racine & "\ini\ESSAI.INI"
        Assert.Equal("120", GestionDesFichiersIni.LireFichierINI(strIni, "GENERAL", "historique"))
        ' A missing key returns the default given, "30".
        Assert.Equal("30", GestionDesFichiersIni.LireFichierINI(strIni, "GENERAL", "DelaiSauv", "30"))
        ' EcrireFichierINI returns a non-zero Long on success and creates the SQL section it
        ' lacks.
        Assert.NotEqual(0L, GestionDesFichiersIni.EcrireFichierINI(strIni, "SQL", "ListeBdd", "SE_SOCW"))
        Dim ini As New GestionDesFichiersIni.GestionFichierIni(strIni)
        Assert.Equal("SE_SOCW", ini.LireINI("sql", "LISTEBDD"))
        ' Without a default, a missing key reads as "-1".
        Assert.Equal("-1", ini.LireINI("SQL", "Login"))
        ini.EcrireINI("General", "Historique", "999")
        ini.SupprimeINI("SQL", "ListeBdd")
        ' The exact text shows that writing kept the original casing of "[General]" and
        ' "Historique". Deleting the only key of SQL leaves its bare header.
        Assert.Equal("[General]" & vbCrLf & "Historique=999" & vbCrLf & "[SQL]" & vbCrLf, File.ReadAllText(Path.Combine(Racine, "INI", "Essai.ini")))

        ' BPEuro.ini du poste : les clés manquantes, vides ou périmées prennent leur valeur par défaut, les autres restent
        Dim strBPEuro = Path.Combine(Dossier, "BPEuro.ini")
        ' Both station files are saved whole and written back in Finally, because the steps below
        ' overwrite them.
        Dim strAvant = File.ReadAllText(strBPEuro)
        Dim strRalreRex = Path.Combine(Dossier, "RalreRex.ini")
        Dim strRalreRexAvant = File.ReadAllText(strRalreRex)
        Try
            ' In this starting file Historique is empty and Tooltip is set. ActiverRFT and CodeEco
            ' hold values due to be replaced, and NumVersion and the SCT section are absent.
            File.WriteAllText(strBPEuro, "[GENERAL]" & vbCrLf & "Historique=" & vbCrLf & "Tooltip=False" & vbCrLf & "ActiverRFT=1" & vbCrLf &
                              "[Virements Internationaux]" & vbCrLf & "CodeEco=090" & vbCrLf)
            General.VerifierFichierIniBpeuro()
            Dim bpeuro As New GestionDesFichiersIni.GestionFichierIni(strBPEuro)
            ' The empty Historique takes 999 and Tooltip keeps "False". ActiverRFT becomes "-1"
            ' and CodeEco "010". The missing NumVersion and DateActivationUltimate are added.
            Assert.Equal("999", bpeuro.LireINI("GENERAL", "Historique"))
            Assert.Equal("False", bpeuro.LireINI("GENERAL", "Tooltip"))
            Assert.Equal("-1", bpeuro.LireINI("GENERAL", "ActiverRFT"))
            Assert.Equal("010", bpeuro.LireINI("Virements Internationaux", "CodeEco"))
            Assert.Equal(CStr(General.VERSION_MAJ), bpeuro.LireINI("GENERAL", "NumVersion"))
            Assert.Equal("06/01/2009", bpeuro.LireINI("SCT", "DateActivationUltimate"))

            ' création des valeurs par défaut (écrites dans RalreRex.ini) : les clés de la liste sont écrites, les autres restent
            File.WriteAllText(strRalreRex, "[Internet]" & vbCrLf & "ServeurWeb=http://127.0.0.1" & vbCrLf & "[GENERAL]" & vbCrLf & "Historique=120" & vbCrLf)
            ' Defaults go into RalreRex.ini. ServeurWeb keeps its value, while Historique=120 is
            ' overwritten with 999. ETEBAC points to the assembly's folder, and TypeFichierAutres
            ' is added.
            Assert.True(GestionDesFichiersIni.GestionFichiersIniCreerFichierINIBPeuro())
            Dim ralrerex As New GestionDesFichiersIni.GestionFichierIni(strRalreRex)
            Assert.Equal("http://127.0.0.1", ralrerex.LireINI("Internet", "ServeurWeb"))
            Assert.Equal("999", ralrerex.LireINI("GENERAL", "Historique"))
            Assert.Equal(Path.Combine(Dossier, "Turbo_Teletransmission.exe"), ralrerex.LireINI("GENERAL", "ETEBAC"))
            Assert.Equal("0,240", ralrerex.LireINI("Releves", "TypeFichierAutres"))
        Finally
            File.WriteAllText(strBPEuro, strAvant)
            File.WriteAllText(strRalreRex, strRalreRexAvant)
        End Try
    End Sub

    ''' <summary>Les sections d'un fichier ini se listent par leurs noms, sans leur terminateur.</summary>
    <Fact>
    Public Sub LesSectionsDUnFichierIniSeListentParLeurNom()
        Directory.CreateDirectory(Path.Combine(Racine, "INI"))
        File.WriteAllText(Path.Combine(Racine, "INI", "Sections.ini"), "[General]" & vbCrLf & "Historique=120" & vbCrLf & "[SQL]" & vbCrLf & "ListeBdd=SE_SOCW" & vbCrLf)
        ' Racine begins with "/", and "\INI\" is appended with backslashes; the mixed separators
        ' must still open the file.
        Dim ini As New GestionDesFichiersIni.GestionFichierIni(Racine & "\INI\Sections.ini")
        ' comparaison ordinale, comme le "=" du programme (la comparaison par culture ignore un Chr(0))
        Assert.Equal({"General", "SQL"}, ini.SectionsINI().Cast(Of String)(), StringComparer.Ordinal)
    End Sub

    ''' <summary>Un profil absent de Config.XML se charge de PROFILS_SE avec ses droits d'accès.</summary>
    <Fact>
    Public Sub UnProfilLuEnBaseGardeSesDroitsDAcces()
        Demarrer()
        Dim strSoc = AccesModules.ListeModule.ModuleSociete.BDD()
        Try
            ' ExecuterRequete returns the number of affected rows, 1 here. The profile exists only
            ' in PROFILS_SE, not in Config.XML.
            Assert.Equal(1, BaseDeDonnees.ExecuterRequete("INSERT INTO PROFILS_SE (PROFIL_SE, RESTRICTION_COMPTE, ACCES_REL, ACCES_VIR) VALUES ('TRESORIER BASE', 0, 1, 0)", strSoc))
            Dim profil = General.LoadProfilXmlFromBase("TRESORIER BASE")
            Assert.NotNull(profil)
            ' Assert.Single requires exactly one AUTORISATIONS entry. The integer columns 1 and 0
            ' come back as encrypted booleans.
            Dim autorisation = Assert.Single(profil.AUTORISATIONSCollection.Cast(Of GestionFichierXML.AUTORISATIONS)())
            Assert.Equal(General.BooleanToCodeCrypte(True), autorisation.ACCES_REL)
            Assert.Equal(General.BooleanToCodeCrypte(False), autorisation.ACCES_VIR)
        Finally
            ' The row is deleted in Finally so a failed assertion does not leave it behind for
            ' other tests.
            BaseDeDonnees.ExecuterRequete("DELETE FROM PROFILS_SE WHERE PROFIL_SE = 'TRESORIER BASE'", strSoc)
        End Try
    End Sub

    ''' <summary>Une configuration partagée sans profil _DEFAULT_ est déclarée incomplète, pas correcte.</summary>
    <Fact>
    Public Sub UneConfigurationPartageeIncompleteNEstPasCorrecte()
        Demarrer()
        Dim configAvant = GestionFichierXML.ConfigXMLSe
        Dim strPartage = Path.Combine(DossierDonnees, "ConfigPartagee.XML")
        Try
            configAvant.PARTAGE_CONFIG = General.Crypter("oui")
            ' With PARTAGE_CONFIG on, CONFIG_PATH points to the shared copy that the presence
            ' check reads.
            configAvant.CONFIG_PATH = strPartage
            configAvant.Serialize(Nothing, True)
            ' The shared copy is the local file with _DEFAULT_ renamed, so the required default
            ' profile is missing. The check returns DonneesManquantes rather than a valid state.
            File.WriteAllText(strPartage, File.ReadAllText(configAvant.FichierConfig).Replace("_DEFAULT_", "Autre"))
            Assert.Equal(LanceurGeneral.PresenceValiditeConfigXML.DonneesManquantes, LanceurGeneral.LanceurGeneralTestPresenceConfigXML(True))
        Finally
            File.Delete(strPartage)
            ' CONFIG_PATH is cleared before restoring, so the rewritten file no longer names the
            ' deleted shared copy.
            configAvant.CONFIG_PATH = Nothing
            RestaurerConfiguration(configAvant)
        End Try
    End Sub

End Class

''' <summary>
''' Start-up tests. One loads the configuration with the invalid serial number written by
''' EcrireConfiguration and reads the day's report for the refusal. The others use Demarrer, which
''' starts past that check, to observe the bases' versions and the folders chosen per profile. The
''' tests share global state (configuration, folders, base list), so the profile test saves it and
''' puts it back in Finally.
''' </summary>
Public Class DemarrageTests

    <Fact>
    Public Sub LeDemarrageRefuseUnNumeroDeSerieErrone()
        ' Messages go to the log instead of message boxes, so RapportPendant can read the refusal
        ' back.
        Alerte1.gblnNoErrorOrWarningMessageBox = True
        Alerte1.gblnWriteMessageErrorOrWarningInLogZalvinia = True
        EcrireConfiguration()
        Dim blnCharge As Boolean = True
        ' blnCharge starts at True, so the assertion proves that ChargementConfigXML really
        ' returned False.
        Dim strRapport = RapportPendant(Sub() blnCharge = LanceurGeneral.ChargementConfigXML("_DEFAULT_"))
        Assert.False(blnCharge)
        Assert.Contains("Le numéro de série est erroné", strRapport)
    End Sub

    <Fact>
    Public Sub DerriereLeNumeroDeSerieLeDemarrageAmeneLesBasesASaVersion()
        Demarrer()
        Assert.True(BaseDeDonnees.IsFullSQL())
        Assert.Equal(6, MiseAJourBases.RecupererNumVersion(AccesModules.ListeModule.ModuleSociete.BDD(), Nothing, Nothing))
        Assert.Equal(10, MiseAJourBases.RecupererNumVersion(AccesModules.ListeModule.ModuleSEPADebitDirect.BDD(), Nothing, Nothing))
    End Sub

    ''' <summary>Avec la gestion des profils, le démarrage prend les dossiers du profil nommé, ceux de _DEFAULT_ pour un nom inconnu.</summary>
    <Fact>
    Public Sub AvecLaGestionDesProfilsLeDemarragePrendLesDossiersDuProfilNomme()
        Demarrer()
        Dim configAvant = GestionFichierXML.ConfigXMLSe
        Dim strDossiersAvant = {General.gstrCheminRemises, General.gstrCheminAFB, BaseDeDonnees.gstrCheminDonnees}
        Dim lstBasesAvant = ZALVINIA.glstCheminBaseDeDonnee.ToList()
        Try
            configAvant.GESTION_DES_PROFILS = General.Crypter("oui")
            Dim p = configAvant.PROFILSCollection.Add()
            p.NOM = "TRESO" : p.CHEMINDONNEES = Path.Combine(Racine, "TRESO_DONNEES") : p.CHEMINREMISES = Path.Combine(Racine, "TRESO_REMISES") : p.CHEMINAFB = Path.Combine(Racine, "TRESO_AFB")
            configAvant.Serialize(Nothing, True)
            ' comme Sub Main : la gestion des profils est lue avant le numéro de série (8204), puis le profil nommé démarre
            Assert.False(LanceurGeneral.ChargementConfigXML("TRESO"))
            Assert.True(General.gblnGestionDesProfilsActivee)
            General.gstrNomUtilisateurProfilEnCours = "TRESO"
            Assert.True(LanceurGeneral.LanceurGeneralMainZALVINIA(Nothing))
            Assert.Equal({p.CHEMINREMISES, p.CHEMINAFB, p.CHEMINDONNEES}, {General.gstrCheminRemises, General.gstrCheminAFB, BaseDeDonnees.gstrCheminDonnees})
            General.gstrNomUtilisateurProfilEnCours = "INCONNU"
            ' An unknown name falls back to the _DEFAULT_ folders written by EcrireConfiguration.
            Assert.True(LanceurGeneral.LanceurGeneralMainZALVINIA(Nothing))
            Assert.Equal({DossierRemises, DossierAfb, DossierDonnees}, {General.gstrCheminRemises, General.gstrCheminAFB, BaseDeDonnees.gstrCheminDonnees})
        Finally
            RestaurerConfiguration(configAvant)
            General.gblnGestionDesProfilsActivee = False
            General.gstrNomUtilisateurProfilEnCours = "_DEFAULT_"
            General.gstrCheminRemises = strDossiersAvant(0) : General.gstrCheminAFB = strDossiersAvant(1) : BaseDeDonnees.gstrCheminDonnees = strDossiersAvant(2)
            ' The list is refilled in place, so any code holding the same list object sees the
            ' restored paths.
            ZALVINIA.glstCheminBaseDeDonnee.Clear() : ZALVINIA.glstCheminBaseDeDonnee.AddRange(lstBasesAvant)
        End Try
    End Sub

End Class

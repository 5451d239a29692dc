Public Class DemarrageTests

    <Fact>
    Public Sub LeDemarrageRefuseUnNumeroDeSerieErrone()
        Alerte1.gblnNoErrorOrWarningMessageBox = True
        Alerte1.gblnWriteMessageErrorOrWarningInLogZalvinia = True
        EcrireConfiguration()
        Dim blnCharge As Boolean = True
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

End Class

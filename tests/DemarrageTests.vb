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

End Class

Imports System.Net

''' <summary>Statistiques, page d'accueil du serveur et échanges HTTP avec le stand-in web de tests/run.</summary>
Public Class WebTests

    ''' <summary>
    ''' Base address of the local web server on PortWeb; the refusal report checked below must name
    ''' a URL built from it, so the client code and this value have to agree.
    ''' </summary>
    Private ReadOnly strServeur As String = "http://127.0.0.1:" & PortWeb
    ''' <summary>Dossier de données que tests/run donne au stand-in web.</summary>
    Private ReadOnly strDonneesWeb As String = Path.GetFullPath(Path.Combine(Dossier, "..", "..", "..", "out", "web"))

    ''' <summary>
    ''' Reads the first cell of the first row as text, so a COUNT(*) result can be compared with the
    ''' element text of the uploaded XML.
    ''' </summary>
    Private Function Compte(ByVal strRequete As String, ByVal strBdd As String) As String
        Return CStr(BaseDeDonnees.RecupererDonneesBase(strRequete, strBdd, False).Rows(0)(0))
    End Function

    <Fact>
    Public Sub LesStatistiquesDuDemarrageArriventDechiffreesAuServeur()
        Demarrer()
        AlertesTests.NouvelleSociete("STATS")
        Dim strDossier = Path.Combine(strDonneesWeb, "statistiques")
        ' Files already in the folder are noted before the upload, so the set difference below
        ' leaves only the file written for this call; a missing folder counts as empty.
        Dim lstAvant = If(Directory.Exists(strDossier), Directory.GetFiles(strDossier), {})
        Try
            ' The flag is module-wide state: it is on only for the upload, and the Finally turns
            ' it off even when Load or UploadStatistic throws.
            AccesModules.AccesModule.NumeroSerie.Releve = True
            ' Le Case "STATISTIQUES" de Sub Main
            Statistic.gCurrentStatistic = New Statistic.StatisticClient : Statistic.gCurrentStatistic.Load() : Statistic.UploadStatistic()
        Finally
            AccesModules.AccesModule.NumeroSerie.Releve = False
        End Try
        ' Single throws unless exactly one new file appeared, so a lost upload and a second upload
        ' both fail here.
        Dim x = XElement.Load(Directory.GetFiles(strDossier).Except(lstAvant).Single)
        Dim strSoc = AccesModules.ListeModule.ModuleSociete.BDD(), strRel = AccesModules.ListeModule.ModuleReleve.BDD()
        Assert.Equal(NUM_SERIE_FAUX, x.Element("NumeroSerie").Value)
        Assert.Equal(Compte("SELECT COUNT(*) FROM SOCIETE", strSoc), x.Element("Divers").Element("NbSociete").Value)
        Assert.Equal(Compte("SELECT COUNT(*) FROM DOMICILIATION_SOCIETE", strSoc), x.Element("Divers").Element("NbCompte").Value)
        ' The company made by NouvelleSociete must appear in the list as its name, a bar, its
        ' number and a semicolon.
        Assert.Contains("STATS|12345678900011;", x.Element("Divers").Element("ListeSIREN").Value)
        Assert.Equal(Compte("SELECT COUNT(*) FROM RELEVE", strRel), x.Element("Releve").Element("NbReleve").Value)
        Assert.Equal(Compte("SELECT COUNT(*) FROM ECRITURE", strRel), x.Element("Releve").Element("NbEcriture").Value)
        Assert.Null(x.Element("SDD"))
    End Sub

    <Fact>
    Public Sub LaPageDAccueilDuServeurEstRefuseeSansSignatureValable()
        Demarrer()
        Dim strAccueil = Path.Combine(Dossier, "accueil.XML")
        ' Removed first so the last File.Exists check shows the refused page was never saved.
        File.Delete(strAccueil)
        ' Starts True so the assert below proves recupAccueilXml cleared it.
        Dim blnSignatureOk As Boolean = True
        Dim strRapport = RapportPendant(Sub() Acceuil.recupAccueilXml(blnSignatureOk))
        Assert.False(blnSignatureOk)
        Assert.Contains("Erreur lors de la récupération de l'Accueil.xml : " & strServeur & "/se2/accueilse2.php?num_serie=" & NUM_SERIE_FAUX, strRapport)
        Assert.Contains("Signature incorrecte", strRapport)
        Assert.False(File.Exists(strAccueil))
        Assert.True(General.gblnProtectionSem)
    End Sub

    <Fact>
    Public Sub LesEchangesHttpFontLAllerRetourAvecLeServeur()
        Demarrer()
        Internet.DetectionProxy()
        ' A new Guid per run keeps the download from reading back a file left by an earlier run.
        Dim strUrl = strServeur & "/depot/" & Guid.NewGuid.ToString & ".txt"
        Dim strLocal = Path.Combine(DossierDonnees, "http.txt")
        File.WriteAllText(strLocal, "Remise 0001" & vbCrLf & "fin")
        Assert.Equal("Remise 0001" & vbCrLf & "fin", Internet.UploadFile(strUrl, strLocal))
        ' Deleted so DownloadUrl has to write the file again for the next check.
        File.Delete(strLocal)
        Assert.True(Internet.DownloadUrl(strUrl, strLocal))
        Assert.Equal("Remise 0001" & vbCrLf & "fin", File.ReadAllText(strLocal))
        Assert.Equal("Remise 0001" & vbCrLf & "fin", Internet.OpenUrl(strUrl))
        Using r = Internet.PostDonnee(strUrl, Text.Encoding.UTF8.GetBytes("<a>é</a>")), lecteur As New StreamReader(r.GetResponseStream)
            Assert.Equal("<a>é</a>", lecteur.ReadToEnd)
        End Using
        ' The name-value overloads send cle=valeur; the first only reports success, while the
        ' second returns the echoed body.
        Assert.True(Internet.PostDonnee(strUrl, "cle", "valeur"))
        Assert.Equal("cle=valeur", Internet.PostDonneeAvecRetour(strUrl, "cle", "valeur"))
        ' Ce que le serveur n'a pas, ou un serveur absent
        Assert.Null(Internet.OpenUrl(strServeur & "/absent.txt"))
        Assert.False(Internet.DownloadUrl(strServeur & "/absent.txt", strLocal))
        Dim strErreur As String = Nothing
        ' Port 1 on loopback has no listener, so the connection fails; this overload returns
        ' Nothing and puts the message in strErreur.
        Assert.Null(Internet.PostDonnee("http://127.0.0.1:1/", {1}, strErreur))
        Assert.NotNull(strErreur)
        ' The name-value overload returns False and writes the failure to the report instead.
        Assert.Contains("Erreur lors de l'envoi des statistiques", RapportPendant(Sub() Assert.False(Internet.PostDonnee("http://127.0.0.1:1/", "cle", "valeur"))))
    End Sub

End Class

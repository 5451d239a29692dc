' Stand-in for the teletransmission program that Transmission.EnvoyerToutFichiers launches (BPEuro.ini [GENERAL]
' ETEBAC) with /MOPE+ /reseau+ /FromZalvinia+ /profils+"PROFIL". It sends nothing. It reads the list that
' EnvoyerToutFichiers wrote (Scenario_Fichier.XML in its log folder: bp_etew.ini beside it, [LOG]
' PATH_LOG_TECHNIQUE, else log beside it) and records each file it was asked to send: a line in Envois.log beside
' that list, and, as the program does after a send, a row of the flow tracking (SuiviFlux.AjoutSuiviFlux, SUIVI_FLUX
' of the LOG base) under an order number that follows the lines of Envois.log.
Imports System.IO
Imports SoldeLia

Module Turbo_Teletransmission

    Sub Main(ByVal args As String())
        Dim strProfil As String = args.Where(Function(a) a.StartsWith("/profils+")).Select(Function(a) a.Substring(9).Trim(""""c)).FirstOrDefault()
        Dim strDossier As String = AppDomain.CurrentDomain.BaseDirectory
        Dim strLog As String = Path.Combine(strDossier, "log")
        If File.Exists(Path.Combine(strDossier, "bp_etew.ini")) Then strLog = New GestionDesFichiersIni.GestionFichierIni(Path.Combine(strDossier, "bp_etew.ini")).LireINI("LOG", "PATH_LOG_TECHNIQUE", strLog)
        Dim objListe As ListeFichier.Liste_Fichier
        Using objFlux As New FileStream(Path.Combine(strLog, "Scenario_Fichier.XML"), FileMode.Open, FileAccess.Read)
            objListe = CType(New Xml.Serialization.XmlSerializer(GetType(ListeFichier.Liste_Fichier)).Deserialize(objFlux), ListeFichier.Liste_Fichier)
        End Using
        ' Configuration (avec son contrôle de hash) et paramètres SQL du profil, comme au lancement du programme
        If Not GestionFichierXML.ConfigXMLSe.Deserialize() Then Environment.Exit(1)
        Dim intProfil As Integer = GestionFichierXML.ConfigXMLSe.RecupIndexProfils(strProfil)
        SQLHelper.GetParametresSQLServer(If(intProfil < 0, Nothing, GestionFichierXML.ConfigXMLSe.PROFILSCollection(intProfil)))
        Dim strEnvois As String = Path.Combine(strLog, "Envois.log")
        For Each objFichier As ListeFichier.Fichier In objListe.FichierCollection
            Dim strOrderId As String = "A" & ((If(File.Exists(strEnvois), File.ReadAllLines(strEnvois).Length, 0) + 1) Mod 1000).ToString("000")
            File.AppendAllText(strEnvois, String.Join(vbTab, Now.ToString("s"), strOrderId, strProfil, objFichier.Value) & vbCrLf)
            SuiviFlux.AjoutSuiviFlux(objFichier.Value, strOrderId, Nothing, Nothing, strProfil, ZALVINIA.SigToListOfZALVINIASignature(objFichier.Value), args.Contains("/FromZalvinia+"))
        Next
    End Sub

End Module

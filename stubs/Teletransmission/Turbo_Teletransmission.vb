' Stand-in for the teletransmission program that Transmission.EnvoyerToutFichiers launches (BPEuro.ini [GENERAL]
' ETEBAC) with /MOPE+ /reseau+ /FromZalvinia+ /profils+"PROFIL". It sends nothing. It reads the list that
' EnvoyerToutFichiers wrote (Scenario_Fichier.XML in its log folder: bp_etew.ini beside it, [LOG]
' PATH_LOG_TECHNIQUE, else log beside it) and records each file it was asked to send: a line in Envois.log beside
' that list, and, as the program does after a send, a row of the flow tracking (SuiviFlux.AjoutSuiviFlux, SUIVI_FLUX
' of the LOG base) under the order numbers A001, A002... in the order of the list.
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
        For i As Integer = 0 To objListe.Count - 1
            Dim strFichier As String = objListe(i).Value, strOrderId As String = "A" & (i + 1).ToString("000")
            File.AppendAllText(Path.Combine(strLog, "Envois.log"), String.Join(vbTab, Now.ToString("s"), strOrderId, strProfil, strFichier) & vbCrLf)
            SuiviFlux.AjoutSuiviFlux(strFichier, strOrderId, Nothing, Nothing, strProfil, ZALVINIA.SigToListOfZALVINIASignature(strFichier), args.Contains("/FromZalvinia+"))
        Next
    End Sub

End Module

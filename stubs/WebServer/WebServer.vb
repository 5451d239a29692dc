' Stand-in for the web servers named in the program, on 127.0.0.1 (usage: WebServer.exe PORT DATA_FOLDER):
' - the smartphone validation server (ZALVINIA.gstrServeurZALVINIA, BPEuro.ini [ZALVINIA] ServeurZALVINIA): POST "/"
'   answers SYNC_SEM with a Zalvinia_Xml, or an error code "X.nn" of ZALVINIA.TraductionCodeErreur. Its own data:
'   DATA_FOLDER\ZALVINIA\<suite id>\ (a known suite), suite.cer (the suite's certificate, given at its enrolment),
'   sems.xml (<Sems><Sem>... the smartphones enrolled for the suite), reference.txt (last reference date handed out).
'   It cannot sign with the product's key: its answers are signed with a key of its own, which the client refuses.
' - the home page and statistics site (BPEuro.ini / RalreRex.ini [Internet] ServeurWeb), /se2/accueilse2.php:
'   GET gives an ACCUEIL document built from the request, granting nothing and carrying no valid signature;
'   POST data_stat (the statistics of Statistic.UploadStatistic) is decrypted, parsed and kept in DATA_FOLDER\statistiques.
' - any other path (Internet.OpenUrl, DownloadUrl, UploadFile, PostDonnee): POST keeps the body (the file part of a
'   multipart upload) in DATA_FOLDER\fichiers and sends it back; GET sends back what was kept there, or 404.
Imports System.IO
Imports System.Net
Imports System.Security.Cryptography
Imports System.Security.Cryptography.X509Certificates
Imports System.Text
Imports System.Text.RegularExpressions

Module WebServer

    Private strDonnees As String
    Private ReadOnly Latin1 As Encoding = Encoding.GetEncoding(28591)

    Sub Main(ByVal args As String())
        strDonnees = args(1)
        Dim ecoute As New HttpListener
        ecoute.Prefixes.Add("http://127.0.0.1:" & args(0) & "/")
        ecoute.Start()
        Do
            Dim ctx As HttpListenerContext = ecoute.GetContext()
            Dim intCode As Integer = 200
            Dim btReponse As Byte()
            Try
                Using ms As New MemoryStream
                    ctx.Request.InputStream.CopyTo(ms)
                    btReponse = Traiter(ctx.Request, ms.ToArray, intCode)
                End Using
            Catch ex As Exception
                intCode = 500 : btReponse = Encoding.UTF8.GetBytes(ex.Message)
            End Try
            Console.WriteLine(ctx.Request.HttpMethod & " " & ctx.Request.RawUrl & " " & intCode)
            ctx.Response.StatusCode = intCode
            ctx.Response.OutputStream.Write(btReponse, 0, btReponse.Length)
            ctx.Response.Close()
        Loop
    End Sub

    Private Function Traiter(ByVal req As HttpListenerRequest, ByVal btCorps As Byte(), ByRef intCode As Integer) As Byte()
        Dim strChemin As String = req.Url.AbsolutePath
        If strChemin = "/" AndAlso req.HttpMethod = "POST" Then Return Encoding.UTF8.GetBytes(SynchroSem(Encoding.UTF8.GetString(btCorps)))
        If strChemin = "/se2/accueilse2.php" AndAlso req.HttpMethod = "GET" Then Return Encoding.UTF8.GetBytes(Accueil(req.QueryString))
        If strChemin = "/se2/accueilse2.php" Then Return Statistiques(Encoding.UTF8.GetString(btCorps))
        Dim strFichier As String = Path.Combine(strDonnees, "fichiers", strChemin.Trim("/"c).Replace("/", "_"))
        If req.HttpMethod = "POST" Then
            If If(req.ContentType, "").StartsWith("multipart/form-data") Then
                Dim strCorps As String = Latin1.GetString(btCorps)
                Dim intDebut As Integer = strCorps.IndexOf(vbCrLf & vbCrLf) + 4
                btCorps = Latin1.GetBytes(strCorps.Substring(intDebut, strCorps.LastIndexOf(vbCrLf & "--") - intDebut))
            End If
            Directory.CreateDirectory(Path.GetDirectoryName(strFichier))
            File.WriteAllBytes(strFichier, btCorps)
            Return btCorps
        End If
        If File.Exists(strFichier) Then Return File.ReadAllBytes(strFichier)
        intCode = 404
        Return Encoding.UTF8.GetBytes("Not found")
    End Function

    ''' <summary>Page d'accueil : les paramètres de la requête, aucun droit (0 terminal, 0 mandat, protection), pas de signature valable</summary>
    Private Function Accueil(ByVal q As Specialized.NameValueCollection) As String
        Return New XElement("ACCUEIL", New XElement("NUM_SERIE", q("num_serie")), New XElement("VERSION", q("version")), New XElement("VERSIONSE", q("versionse")), New XElement("DERNMAJ", q("dernmaj")),
                            New XElement("NB_SEM", 0), New XElement("NB_MANDATS", 0), New XElement("ProtectionSEM", True), New XElement("SIGNATURE")).ToString
    End Function

    ''' <summary>Statistiques : data_stat = Base64 de l'AES du StatisticClient sérialisé</summary>
    Private Function Statistiques(ByVal strCorps As String) As Byte()
        Dim strValeur As String = Uri.UnescapeDataString(strCorps.Substring(strCorps.IndexOf("data_stat=") + 10).Split("&"c)(0).Replace("+", " "))
        Dim btXml As Byte() = AES(Convert.FromBase64String(strValeur), Encoding.UTF8.GetBytes("CLE_AES_16_OCTET"), Encoding.UTF8.GetBytes("VECTEUR_INIT_16O"), False)
        Dim doc As XDocument = XDocument.Load(New MemoryStream(btXml))
        If doc.Root.Name <> "StatisticClient" Then Throw New InvalidDataException(doc.Root.Name.ToString)
        Directory.CreateDirectory(Path.Combine(strDonnees, "statistiques"))
        doc.Save(Path.Combine(strDonnees, "statistiques", doc.Root.Element("NumeroSerie")?.Value & "_" & Now.Ticks & ".xml"))
        Return Encoding.UTF8.GetBytes("OK")
    End Function

    ''' <summary>Réponse à SYNC_SEM : les smartphones enrôlés pour la suite (ceux des OTA de la requête quand elle est lisible)</summary>
    Private Function SynchroSem(ByVal strRequete As String) As String
        Dim r As XElement
        Try
            r = XDocument.Parse(strRequete).Root
        Catch ex As Exception
            Return "X.8"
        End Try
        Try
            If r.Name <> "Zalvinia_Xml" OrElse r.Element("Type_Order_Data")?.Value <> "SYNC_SEM" OrElse r.Element("Id_Emetteur") Is Nothing Then Return "X.8"
            Dim strSuite As String = r.Element("Id_Emetteur").Value
            Dim strDossier As String = Path.Combine(strDonnees, "ZALVINIA", strSuite)
            If Not Directory.Exists(strDossier) Then Return "X.1"
            ' La suite de test SUITE_PIPO échange ses clefs AES en clair ; les autres signent avec le certificat de la suite
            Dim blnPipo As Boolean = strSuite = "SUITE_PIPO"
            Dim rsaSuite As RSACryptoServiceProvider = Nothing
            If File.Exists(Path.Combine(strDossier, "suite.cer")) Then rsaSuite = New X509Certificate2(Path.Combine(strDossier, "suite.cer")).PublicKey.Key
            If If(rsaSuite Is Nothing, Not blnPipo, Not rsaSuite.VerifyData(Encoding.UTF8.GetBytes(Regex.Replace(strRequete, "<Auth_Signature>.*?</Auth_Signature>", "")), "SHA1", Convert.FromBase64String(If(r.Element("Auth_Signature")?.Value, "")))) Then Return "X.18"
            ' Conflit : la date de référence envoyée n'est pas la dernière donnée par le serveur
            Dim strAncienne As String = r.Element("Ancienne_Date_De_Reference")?.Value
            Dim strReference As String = Path.Combine(strDossier, "reference.txt")
            If File.Exists(strReference) AndAlso Not {File.ReadAllText(strReference), "FIRST_LAUNCH", "RESYNCHRO"}.Contains(strAncienne) Then Return "X.22"
            File.WriteAllText(strReference, r.Element("Nouvelle_Date_De_Reference")?.Value)
            Dim btIV As Byte() = Encoding.UTF8.GetBytes("LApoilATTITUDE17")
            Dim lstOta As List(Of String) = Nothing
            If blnPipo Then
                Dim msg As XElement = r.Element("Messages").Element("Message")
                lstOta = XDocument.Load(New MemoryStream(AES(Convert.FromBase64String(msg.Element("Order_Data").Value), Convert.FromBase64String(msg.Element("Aes_Keys").Element("Aes_Key").Value), btIV, False))).Descendants("Ota").Select(Function(o) o.Value).ToList
            End If
            Dim strSems As String = Path.Combine(strDossier, "sems.xml")
            Dim reponse As New XElement("Zalvinia_Response", New XElement("Timestamp", Now.ToString("yyyy-MM-ddTHH:mm:ss")), New XElement("Id_Sev2", strSuite),
                                        New XElement("Sems", If(File.Exists(strSems), XElement.Load(strSems).Elements("Sem").Where(Function(s) lstOta Is Nothing OrElse lstOta.Contains(s.Element("Ota")?.Value)), Nothing)))
            Dim btCle(31) As Byte
            RandomNumberGenerator.Create().GetBytes(btCle)
            Dim x As New XElement("Zalvinia_Xml", New XElement("Timestamp", Now.ToString("yyyy-MM-ddTHH:mm:ss")), New XElement("Id_Emetteur", "ZALVINIA"),
                                  New XElement("Ancienne_Date_De_Reference", strAncienne), New XElement("Nouvelle_Date_De_Reference", r.Element("Nouvelle_Date_De_Reference")?.Value),
                                  New XElement("Type_Order_Data", "SYNC_SEM"),
                                  New XElement("Messages", New XElement("Message", New XElement("Destinataire_Ids", strSuite),
                                      New XElement("Aes_Keys", New XElement("Aes_Key", New XAttribute("Destinataire_Id", strSuite), Convert.ToBase64String(If(blnPipo, btCle, rsaSuite.Encrypt(btCle, True))))),
                                      New XElement("Order_Data", Convert.ToBase64String(AES(Encoding.UTF8.GetBytes(reponse.ToString), btCle, btIV, True))))))
            ' Signée avec une clef propre au remplaçant, pas celle du produit : la vérification du client la refuse
            x.Add(New XElement("Auth_Signature", Convert.ToBase64String(New RSACryptoServiceProvider().SignData(Encoding.UTF8.GetBytes(x.ToString), "SHA1"))))
            Return x.ToString
        Catch ex As Exception
            Console.WriteLine(ex.ToString)
            Return "X.0"
        End Try
    End Function

    ''' <summary>AES (CBC, PKCS7), inverse des EncryptTextToMemoryAES / DecryptFromMemoryAES du programme</summary>
    Private Function AES(ByVal bt As Byte(), ByVal btCle As Byte(), ByVal btIV As Byte(), ByVal blnChiffrer As Boolean) As Byte()
        Using alg As New RijndaelManaged With {.Key = btCle, .IV = btIV}
            Return If(blnChiffrer, alg.CreateEncryptor, alg.CreateDecryptor).TransformFinalBlock(bt, 0, bt.Length)
        End Using
    End Function

End Module

Imports System.Xml
Imports System.IO
Imports GestionDesFichiersIni
Imports System.Text.RegularExpressions

''' <summary>
''' Decides whether an imported payment file may be processed, using limits from a downloaded
''' accueil.XML file and an encrypted country list held in the loaded configuration. recupAccueilXml
''' fetches accueil.XML from the web server and checks its signature. It may update the stored
''' country list, reads limits from the copy already on disk into shared globals, and then
''' overwrites that copy with the new response. getPaysAutorises decrypts the country list,
''' GetPaysMontantMax parses it into country/amount pairs, and the is* and getCommentaire* functions
''' compare a file's countries and per-country amounts against it. isFichierAutorise combines these
''' checks, and when the decrypted list is empty the country and amount checks are switched off.
''' </summary>
Public Module Acceuil

    ' SMA 29/05/2020 : GIE-7-1951 Ajout d'une fonction dédiée a la récupération du nb de mandats
    Public Function GetLimiteMandat() As Integer
        Dim listeRacineAcceuil As XmlNodeList
        ' A missing file, a load or parse error and a missing NB_MANDATS element all give -1, so
        ' callers can tell "no limit known" from a real count.
        If File.Exists(Path.Combine(My.Application.Info.DirectoryPath, "accueil.XML")) = False Then
            Return -1
        End If

        Try
            Dim oXMLDoc As New System.Xml.XmlDocument()
            ' Clearing the resolver stops the parser from fetching external DTDs or entities named
            ' in the file.
            oXMLDoc.XmlResolver = Nothing
            oXMLDoc.Load(My.Application.Info.DirectoryPath() + "\accueil.xml")
            listeRacineAcceuil = oXMLDoc.GetElementsByTagName("NB_MANDATS")
            If listeRacineAcceuil IsNot Nothing Then
                If listeRacineAcceuil.Count > 0 Then
                    ' Only the first NB_MANDATS element is read if several exist.
                    Return TransformeCInt(listeRacineAcceuil.Item(0).InnerText, 0D)
                End If
            End If
        Catch ex As Exception
        End Try
        Return -1
    End Function

    Public Function getPaysAutorises() As String
        Dim strErreur As String = ""
        ' RB 12/01/2023 : GIE-4-5856 - Refonte du chargement de la liste de pays

        Try
            ' Est-ce que le fichier Accueil.xml est généré (chargé) ? Permet d'éviter un import d'un fichier de config pas encore lu
            If GestionFichierXML.ConfigXMLSe Is Nothing OrElse IsEmpty(GestionFichierXML.ConfigXMLSe.NUM_SERIE, True) Then
                ' The configuration is (re)loaded when it was never loaded or has no serial
                ' number, so LISTE_PAYS is not read from a half-initialised object.
                ChargementConfigXML(Nothing)
            End If

            If GestionFichierXML.ConfigXMLSe IsNot Nothing AndAlso GestionFichierXML.ConfigXMLSe.LISTE_PAYS IsNot Nothing Then
                ' LISTE_PAYS is stored as Base64 text of the encrypted list; invalid Base64 throws
                ' here and is caught below. strErreur is passed so that the decryption's own error
                ' text reaches the log.
                Return AesDecrypt(Convert.FromBase64String(GestionFichierXML.ConfigXMLSe.LISTE_PAYS), strErreur)
            End If
        Catch ex As Exception
            AddErreurSev2ToLog("Erreur lors de la récupération des pays autorisés : " & strErreur & vbCrLf & ex.Message)
        Finally

        End Try
        ' Every failure path, as well as a missing configuration or country list, ends here with
        ' an empty string, which isControlePaysMontantActive reads as "no control".
        Return ""
    End Function

    Public Function getMontantMax() As Decimal
        Dim oXMLDoc As New System.Xml.XmlDocument()
        Dim listeRacineAcceuil As XmlNodeList
        oXMLDoc.XmlResolver = Nothing

        Try
            If File.Exists(Path.Combine(My.Application.Info.DirectoryPath, "accueil.XML")) Then
                oXMLDoc.Load(Path.Combine(My.Application.Info.DirectoryPath, "accueil.XML"))
            Else
                Dim blnSignatureOrBaseXmlOk As Boolean = False
                Dim blnConvSDD As Boolean = False
                Dim blnConvSCT As Boolean = False
                recupAccueilXml(blnSignatureOrBaseXmlOk, blnConvSDD, blnConvSCT)
            End If
            listeRacineAcceuil = oXMLDoc.GetElementsByTagName("MontantMax")
            If listeRacineAcceuil IsNot Nothing Then
                If listeRacineAcceuil.Count > 0 Then
                    ' Decimal.Parse uses the current culture, and any parse error is turned into 0
                    ' by the Catch.
                    getMontantMax = Decimal.Parse(listeRacineAcceuil.Item(0).InnerText)
                End If
            End If

        Catch ex As Exception
            getMontantMax = 0
        Finally

        End Try
        Return getMontantMax

    End Function

    'AM 07/06/2022 REP-120/PTR-242
    Public Function isPaysAutorises(strListePaysFichier As String) As Boolean
        Dim tabPaysFichier As Array
        Dim strPaysAutorises As String

        ' Split on Nothing or an empty string yields a single empty element, and Contains("") is
        ' true, so a file with no country codes passes.
        tabPaysFichier = Split(strListePaysFichier, ",")
        strPaysAutorises = getPaysAutorises()
        ' In VB comparing a string to Nothing is also true for "", so an empty or failed country
        ' list lets every file through.
        If strPaysAutorises = Nothing Then Return True

        For Each strPayFichier As String In tabPaysFichier
            ' This is a substring test on the decrypted text, which GetPaysMontantMax reads as
            ' "country=amount|...". With a list such as "FR=1000|DE=500", the code "FR" is found,
            ' and so is any other fragment of that text.
            If Not strPaysAutorises.Contains(strPayFichier) Then
                Return False
            End If
        Next
        Return True
    End Function

    Public Function isSDDAutorise(Commentaire As String) As Boolean
        '31-01-2024 AL REP-246 
        If Commentaire IsNot Nothing AndAlso Commentaire.Contains("interdit") Then
            Return False
        End If
        Return True
    End Function
    'FIN 07/06/2022

    'AM 10/06/2022 REP-120/PTR-242
    Public Function getCommentairePaysAutorises(strListePaysFichier As String) As String
        Dim tabPaysFichier As Array
        Dim strPaysAutorises As String
        Dim blnFlagPaysAutorises As Boolean = True

        tabPaysFichier = Split(strListePaysFichier, ",")
        strPaysAutorises = getPaysAutorises()
        If strPaysAutorises = Nothing Then Return ""

        For Each strPayFichier As String In tabPaysFichier
            ' The first code not found in the decrypted list stops the loop, and only that code is
            ' named in the message.
            If Not strPaysAutorises.Contains(strPayFichier) Then
                blnFlagPaysAutorises = False
                Return "Pays de destination non autorisé (" & strPayFichier & "). "
            End If
        Next
        ' JMI 10/02/2023 : (EN ATTENTE DE REDESIGN)  GIE-4-6688 : Opération SC notifié hors zone SCT
        If blnFlagPaysAutorises Then
            Return "Pays autorisé"
        Else
            Return "Pays de destination non autorisé (" & strListePaysFichier & "). "
        End If


    End Function
    'FIN 10/06/2022

    'AM Le 10/06/2022 REP-120/PTR-242
    Public Function getCommentaireMontantAutorise(ByRef ContenuFichier As CLSContenuFichier) As String
        Dim blnFlagMontantOK As Boolean = True
        Dim ListeMontantMaxParPays As List(Of ContenuFichier.PaysMontant)
        Dim decMontantMax As Decimal

        ' getMontantMax may trigger a download when accueil.XML is missing, so calling this
        ' function can cause network and file access.
        decMontantMax = getMontantMax()

        Dim strCommentaireMontantAutorise As String = Nothing

        ' Files with no per-country amounts, or an unparsable limit list, are reported as within
        ' limits.
        If ContenuFichier.ListeMontantMaxParPays Is Nothing Then Return "Montant autorisé"
        ListeMontantMaxParPays = GetPaysMontantMax()
        If ListeMontantMaxParPays Is Nothing Then Return "Montant autorisé"

        ' Each operation amount is compared only with the limit of the same country; countries
        ' absent from the limit list are never limited. Example: limit "FR=1000" and an FR
        ' operation of 1500 returns the "exceeded" text for FR, and the first exceeded pair ends
        ' the search.
        For Each opeMontant As ContenuFichier.PaysMontant In ContenuFichier.ListeMontantMaxParPays

            ' JMI 10/02/2023 : (EN ATTENTE DE REDESIGN)  GIE-4-6688 : Opération SC notifié hors zone SCT
            For Each paysMontant As ContenuFichier.PaysMontant In ListeMontantMaxParPays
                If paysMontant.Pays = opeMontant.Pays Then
                    If opeMontant.Montant > paysMontant.Montant Then
                        '12/12/2022 REP-316: correction contenu
                        If ContenuFichier.Type_Fichier = "XCT" Or ContenuFichier.Type_Fichier = "ETR" Then
                            Return "Limite de montant dépassée pour le pays " & opeMontant.Pays & " (opération de " & opeMontant.Montant & " EUR* - montant non contractuel si devise d'origine non EUR)"
                        Else
                            Return "Limite de montant dépassée pour le pays " & opeMontant.Pays & " (opération de " & opeMontant.Montant & " EUR)"
                        End If
                    End If
                End If
            Next

        Next
        Return "Montant autorisé"
    End Function

    'Adaptée pour AccueilSouscrip  avec ajout variables blnSignatureOrBaseXmlOk  blnConvSDD blnConvSCT
    '20/01/2015: [Mantis 2120 ] Rectification et alignement des numéros GRQ
    Public Sub recupAccueilXml(Optional ByRef isSignatureOK As Boolean = False, Optional ByRef blnConvSDD As Boolean = False, Optional ByRef blnConvSCT As Boolean = False)
        ' Server address, application version and last-update date are read from BPEuro.ini next
        ' to the executable; "-1" is the fallback for missing keys.
        Dim baseInit As New GestionFichierIni(Path.Combine(My.Application.Info.DirectoryPath, "BPEuro.ini"))
        Dim responseFromServer As String = ""
        Dim NumVersion As String = baseInit.LireINI("GENERAL", "NumVersion", "-1")
        Dim DernMaJ As String = baseInit.LireINI("GENERAL", "DernMiseAJour", "-1")
        Dim splitDernMaJ() As String = Split(DernMaJ, "/", -1, CompareMethod.Text)
        Dim myNewDernMaJ As Date = Nothing
        ' The INI date is split on "/" and read as month/day/year: part 2 is the year, part 0 the
        ' month and part 1 the day. Any other shape leaves the date unset, and the dernmaj
        ' parameter is then not sent.
        If splitDernMaJ.Length = 3 AndAlso IsNumeric(splitDernMaJ(2)) AndAlso IsNumeric(splitDernMaJ(1)) AndAlso IsNumeric(splitDernMaJ(0)) Then
            myNewDernMaJ = DateSerial(CInt(splitDernMaJ(2)), CInt(splitDernMaJ(0)), CInt(splitDernMaJ(1)))
        End If
        Dim strNumSerie As String = ConfigXMLSe.NUM_SERIE
        Dim strAccueilFile As String = Path.Combine(My.Application.Info.DirectoryPath, "accueil.XML")


        Dim serveurWeb As String = baseInit.LireINI("Internet", "ServeurWeb", "-1")
        If (serveurWeb = "-1") Or (serveurWeb = "") Then
            'SMA 03/04/2020 : DEVOPS-138 va a l'encontre des exigences non fonctionnelles
            '[DEVOPS-138] Il faut prendre par défaut le serveur "PROD" quand on prend la branche master du dépôt bpeuro
            serveurWeb = "https://se.example"
        End If

        Dim url As String
        Try
            ' The query tells the server which serial number and versions are asking. url is only
            ' assigned here, inside the Try.
            url = serveurWeb & "/se2/accueilse2.php?num_serie=" & strNumSerie & "&version=" & NumVersion & "&versionse=" & My.Application.Info.Version.ToString
            If myNewDernMaJ <> Nothing Then
                url = url & "&dernmaj=" & myNewDernMaJ.ToString("yyyy-MM-dd")
            End If
            '24/06/2015 GRQ mise en ouvrage de la signature du Accueil.XML
            '03/02/2015 : [MANTIS: 7245] Correction PG: Permet de ne pas valider la maj du parapheur
            responseFromServer = Internet.OpenUrl(url)
            'on verifie la signature du XML via un SHA ref par rapport au code en front

            Dim myXmlContentstring As String = Regex.Replace(responseFromServer, "<SIGNATURE>(.+?)</SIGNATURE>", "")
            myXmlContentstring = Regex.Replace(myXmlContentstring, "<HASH>(.+?)</HASH>", "")
            myXmlContentstring = Regex.Replace(myXmlContentstring, "[^A-Za-z0-9-.]", "")
            Dim myXmlContentSHA1 As String = ""
            Using sha As New System.Security.Cryptography.SHA1Managed()
                myXmlContentSHA1 = Convert.ToBase64String(sha.ComputeHash(System.Text.Encoding.UTF8.GetBytes(myXmlContentstring)))
            End Using
            Dim strSignature As String = ""
            Dim myXMLContent As New Xml.XmlDocument
            myXMLContent.XmlResolver = Nothing
            myXMLContent.Load(New System.IO.StringReader(responseFromServer))
            ' A response with no /ACCUEIL/SIGNATURE node throws here. Like a failed verification,
            ' this goes to the outer Catch, so the file on disk is not replaced.
            Dim myXMLSignatureStr As String = myXMLContent.SelectSingleNode("/ACCUEIL/SIGNATURE").InnerText
            isSignatureOK = VerifySignatureFromSitePublic(myXmlContentSHA1, myXMLSignatureStr, strSignature, "SHA1")
            If Not isSignatureOK Then
                Throw New Exception("Signature incorrecte")
            End If

            'alerte si pays emetteur SDD devient invalide (teste via un cryptage balise dans Accueil/XML)
            If myXMLContent.SelectSingleNode("/ACCUEIL/CodesPaysCrypt") IsNot Nothing AndAlso myXMLContent.SelectSingleNode("/ACCUEIL/CodesPaysCrypt").InnerText.Length > 0 AndAlso ConfigXMLSe IsNot Nothing AndAlso Not IsEmpty(ConfigXMLSe.MATRICULE, True) Then
                Dim strPaysSE As String = ConfigXMLSe.LISTE_PAYS
                Dim strPaysACCUEIL As String = myXMLContent.SelectSingleNode("/ACCUEIL/CodesPaysCrypt").InnerText
                If strPaysSE <> strPaysACCUEIL Then
                    ConfigXMLSe.LISTE_PAYS = myXMLContent.SelectSingleNode("/ACCUEIL/CodesPaysCrypt").InnerText
                    ConfigXMLSe.Serialize(Nothing, True)
                End If
                'si nouveaux pays emetteurs SDD : on  active l'option menu conversion SDD automatique dans le BPEuro
                If ConfigXMLSe.LISTE_PAYS.Length > 0 Then
                    Dim isCoursAuto As Boolean = TransformeCBool(baseInit.LireINI("GENERAL", "CoursDeviseAuto", "False"))
                    If isCoursAuto = False Then
                        baseInit.EcrireINI("GENERAL", "CoursDeviseAuto", True)
                    End If
                End If
            End If

            Dim myXMLContentXDoc As New Xml.XmlDocument
            myXMLContentXDoc.XmlResolver = Nothing
            Try
                ' This reads the accueil.XML still on disk, which is the previous download,
                ' because the new response is only written further down. The limits therefore lag
                ' one download behind.
                myXMLContentXDoc.Load(Path.Combine(My.Application.Info.DirectoryPath, "accueil.XML"))
                Dim nsmgr As New XmlNamespaceManager(myXMLContentXDoc.NameTable)
                nsmgr.AddNamespace("ns", "http://www.w3.org/2005/Atom")
                ParseXML(myXMLContentXDoc, nsmgr)
                ' A missing element or bad value in any of the three lines falls into the Catch.
                ' The Catch resets all three globals to the restrictive defaults: zero terminals,
                ' zero mandates, protection on.
                gintNbTerminauxMaxZALVINIA = Integer.Parse(myXMLContentXDoc.GetElementsByTagName("NB_SEM")(0).InnerText)
                gintNbMandatsMax = Integer.Parse(myXMLContentXDoc.GetElementsByTagName("NB_MANDATS")(0).InnerText)
                gblnProtectionSem = Boolean.Parse(myXMLContentXDoc.GetElementsByTagName("ProtectionSEM")(0).InnerText)
            Catch ex As Exception
                gintNbTerminauxMaxZALVINIA = 0
                gintNbMandatsMax = 0
                gblnProtectionSem = True
            Finally
            End Try

            Try
                ' Both flags are reset first, so a missing node, or a document left empty by a
                ' failed load above, reports both automatic conversions as off. Only the exact
                ' text "True" sets a flag.
                blnConvSCT = False : blnConvSDD = False
                Dim noeudAuto = myXMLContentXDoc.SelectSingleNode("ACCUEIL/DECLENCHER_SCT_AUTO")
                If Not noeudAuto Is Nothing Then
                    If noeudAuto.InnerText = "True" Then
                        blnConvSCT = True
                    End If
                End If
                noeudAuto = myXMLContentXDoc.SelectSingleNode("ACCUEIL/DECLENCHER_SDD_AUTO")
                If Not noeudAuto Is Nothing Then
                    If noeudAuto.InnerText = "True" Then
                        blnConvSDD = True
                    End If
                End If
            Catch ex As Exception
            Finally

            End Try
            'FIN FCO 10/02/2017


            If File.Exists(strAccueilFile) Then
                ' The old copy is deleted and rewritten with the raw server response. This only
                ' happens after the signature check has passed.
                File.Delete(strAccueilFile)
            End If
            If Not File.Exists(strAccueilFile) Then
                Dim writer As System.IO.StreamWriter
                writer = New System.IO.StreamWriter(strAccueilFile, False)
                writer.WriteLine(responseFromServer)
                writer.Flush()
                writer.Close()
            End If

        Catch ex As Exception
            gblnProtectionSem = True
            ' Any failure in the download, parse or signature steps ends here with protection
            ' forced on. The url and stack trace are logged, and the caller gets no exception.
            AddErreurSev2ToLog("Erreur lors de la récupération de l'Accueil.xml : " & url.ToString & vbCrLf & "Détails : " & ex.Message & vbCrLf & ex.StackTrace)
        End Try

    End Sub


    Public Sub ParseXML(xmlFile As XmlDocument, xmlnm As XmlNamespaceManager)
        ' Prefix "ns" must be bound to the Atom namespace in xmlnm, as recupAccueilXml does, or
        ' the XPath query fails. Matching elements are only written to the console.
        Dim nodes As XmlNodeList = xmlFile.SelectNodes("//ns:updated | //ns:expires | //ns:title | //ns:summary | //ns:state", xmlnm)

        For Each node As XmlNode In nodes
            Console.WriteLine(node.Name & " = " & node.InnerXml)
        Next
    End Sub

    'AM Le 07/06/2022
    Public Function isFichierAutorise(ByRef MyContenuFichier As CLSContenuFichier, ByRef Commentaires As String) As Boolean
        ' SMA 05/02/2020 : GIE-7-526 Le parametre bloquant prevaut sur la liste de pays autorisés si celui ci
        ' bloque la société
        ' SMA 09/09/2021 : GIE-7-2739 Je sais pas ce paramètre bloquant peut servir un jour mais il bloque
        ' le code BPM sans permettre le déblocage depuis le SE2
        If Not MyContenuFichier Is Nothing Then
            ' The checks run in a fixed order: forbidden SDD comment, blocking bank code, credit
            ' file types, then countries and amounts. The first two return False without setting
            ' Commentaires.
            If Not isSDDAutorise(MyContenuFichier.Commentaire) Then
                Return False
            End If
            'FDA 06/03/2023 Demande 42027 : Ajout du motif dans le message du fichier .INI
            'Paramétrage des erreurs bloquantes à gérer en ajoutant une ligne dans le bloc "[GENERAL]" du fichier "BpEuro.ini"
            If Not MyContenuFichier.Commentaire Is Nothing Then
                If MyContenuFichier.Commentaire.StartsWith("Le code banque") = True Then
                    Try
                        ' A missing CodeBloquant key defaults to "TRUE", so a comment starting "Le
                        ' code banque" blocks the file unless the INI explicitly sets another
                        ' value. An error reading the INI also blocks it.
                        If New GestionFichierIni(gstrPathBPEuroIni).LireINI("GENERAL", "CodeBloquant", "TRUE") = "TRUE" Then
                            isFichierAutorise = False
                            Exit Function
                        End If
                    Catch ex As Exception
                        isFichierAutorise = False
                        Exit Function
                    End Try
                End If
            End If

            ' File types listed in ParapheurValideur.Credits skip the country and amount checks
            ' entirely.
            If ParapheurValideur.Credits.Contains(MyContenuFichier.Type_Fichier) Then 'RUR 21/05/2024 REP_0373
                Return True
            End If

            If isControlePaysMontantActive() Then
                ' Each of the four branches recomputes the checks, and each call decrypts the
                ' country list again. Commentaires receives the amount text, the country text or
                ' both, depending on which check failed.
                If (isPaysAutorises(MyContenuFichier.CodesPays) AndAlso isMontantAutorise(MyContenuFichier)) Then
                    Commentaires = getCommentaireMontantAutorise(MyContenuFichier) & " " & getCommentairePaysAutorises(MyContenuFichier.CodesPays)
                    Return True
                End If

                If (Not isPaysAutorises(MyContenuFichier.CodesPays) AndAlso isMontantAutorise(MyContenuFichier)) Then
                    Commentaires = getCommentairePaysAutorises(MyContenuFichier.CodesPays)
                    Return False
                End If

                If (isPaysAutorises(MyContenuFichier.CodesPays) AndAlso Not isMontantAutorise(MyContenuFichier)) Then
                    Commentaires = getCommentaireMontantAutorise(MyContenuFichier)
                    Return False
                End If

                If (Not isPaysAutorises(MyContenuFichier.CodesPays) AndAlso Not isMontantAutorise(MyContenuFichier)) Then
                    Commentaires = getCommentaireMontantAutorise(MyContenuFichier) & " " & getCommentairePaysAutorises(MyContenuFichier.CodesPays)
                    Return False
                End If
            Else
                ' With no decrypted country list, country and amount control is off and the file
                ' is accepted.
                Return True
            End If
        Else
            Return False
        End If

    End Function


    Public Function isControlePaysMontantActive() As Boolean

        ' Any failure inside getPaysAutorises also yields "", so decryption errors disable the
        ' control instead of blocking files.
        If getPaysAutorises() = "" Then
            Return False
        Else
            Return True
        End If

    End Function

    'AM Le 10/06/2022 REP-120/PTR-242
    Public Function GetPaysMontantMax() As List(Of ContenuFichier.PaysMontant)
        Try
            Dim ListePaysMontantMaxFichier As New List(Of ContenuFichier.PaysMontant)
            Dim tabPaysMontantMaxEnBDD As String()
            Dim strPays As String
            Dim dblMontant As Double
            ' The decrypted text is parsed as "country=amount" pairs separated by "|".
            ' "FR=1000|DE=500" gives FR with 1000 and DE with 500. An entry without "=", a
            ' non-numeric amount or an empty list ("" splits to one entry with no index 1) throws,
            ' and the function returns Nothing.
            tabPaysMontantMaxEnBDD = Split(getPaysAutorises(), "|")

            For Each var As String In tabPaysMontantMaxEnBDD
                strPays = Split(var, "=")(0)
                dblMontant = Split(var, "=")(1)
                ListePaysMontantMaxFichier.Add(New ContenuFichier.PaysMontant(dblMontant, strPays))
            Next

            Return ListePaysMontantMaxFichier
        Catch ex As Exception
            Return Nothing
        End Try
    End Function

    ' CD 20/03/19 GIE-7-781-1
    ''' <summary>
    ''' retourne si le montant de l'opération est autorisé ou pas
    ''' </summary>
    ''' <param name="ContenuFichier"></param>
    ''' <returns></returns>
    Public Function isMontantAutorise(ByRef ContenuFichier As CLSContenuFichier) As Boolean
        Dim decMontantMax As Decimal
        'AM REP-120/PTR-242 10/06/2022            
        Dim ListeMontantMaxParPays As List(Of ContenuFichier.PaysMontant)
        'FIN AM 10/06/2022
        If ContenuFichier.ListeMontantMaxParPays Is Nothing Then Return True
        ' The global maximum from getMontantMax is fetched but the decision below uses only the
        ' per-country limits.
        decMontantMax = getMontantMax()
        ListeMontantMaxParPays = GetPaysMontantMax()
        If ListeMontantMaxParPays Is Nothing Then Return True

        'AM REP-120/PTR-242 10/06/2022
        For Each opeMontant As ContenuFichier.PaysMontant In ContenuFichier.ListeMontantMaxParPays
            ' The loop mirrors getCommentaireMontantAutorise: an amount strictly greater than its
            ' country's limit fails, and an amount equal to the limit passes.
            For Each paysMontant As ContenuFichier.PaysMontant In ListeMontantMaxParPays
                If paysMontant.Pays = opeMontant.Pays Then
                    If opeMontant.Montant > paysMontant.Montant Then
                        Return False
                    End If
                End If
            Next
        Next
        Return True


    End Function


End Module

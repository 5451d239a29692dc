Imports System.IO
Imports GestionDesFichiersIni
Imports System.Text
Imports System.Net.Mail
Imports System.Xml.Serialization
Imports System.Xml
Imports SoldeLia.pain_002_001_03


Partial Public Module General
    ''' <summary>
    ''' Written into Bpeuro.ini as the default NumVersion by VerifierFichierIniBpeuro, but only when
    ''' that key is absent, so an existing file keeps its stored number.
    ''' </summary>
    Public Const VERSION_MAJ As Integer = 32

    ''' <summary>
    ''' Nullable so that isIdentifiantInvalide can tell "not yet read" (Nothing) from a loaded flag;
    ''' the first call fills it from the NoCheckSlash key and later calls reuse it.
    ''' </summary>
    Public gblnControleIdentifiant As Boolean?

    ''' <summary>
    ''' This field and the product, web and theme fields below are filled by LireFichierIniLogo;
    ''' until it runs they hold their type defaults.
    ''' </summary>
    Public gintLogoPackage As Integer

    Public gstrAdresseWeb As String, gstrNomProduit As String, gstrNomProduitSem As String

    Public gblnAfficherLogoTurbo As Boolean
    Public gblnAfficherLogoSEM As Boolean
    Public gstrThemeProduit As String



    ''' <summary>
    ''' 
    '''  Créer le fichier bp
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub VerifierFichierIniBpeuro()

        ' Bpeuro.ini is resolved next to the executable, so each installation folder has its own
        ' settings file.
        Dim pathBpeuroIni As String = System.IO.Path.Combine(My.Application.Info.DirectoryPath, "Bpeuro.ini")
        Dim monIniBpeuro As GestionFichierIni = New GestionFichierIni(pathBpeuroIni)

        'La section GENERAL

        'La dernière version de la mise à jour (copie du fichier Net_Historique.txt)
        If monIniBpeuro.LireINI("GENERAL", "DernMiseAJour", "-1") = "-1" Then
            monIniBpeuro.EcrireINI("GENERAL", "DernMiseAJour", "")
        End If

        'Le numéro de version 
        If monIniBpeuro.LireINI("GENERAL", "NumVersion", "-1") = "-1" Then
            monIniBpeuro.EcrireINI("GENERAL", "NumVersion", CStr(VERSION_MAJ))
        End If

        'La variable date système utilisée pour la gestion de l'utilisation ponctuelle
        If monIniBpeuro.LireINI("GENERAL", "DateDernUtil", "-1") = "-1" Then
            monIniBpeuro.EcrireINI("GENERAL", "DateDernUtil", "")
        End If

        'La profondeur d'historique
        If monIniBpeuro.LireINI("GENERAL", "Historique", "-1") = "-1" OrElse monIniBpeuro.LireINI("GENERAL", "Historique", "-1") = "" Then
            monIniBpeuro.EcrireINI("GENERAL", "Historique", "999")
        End If

        'Le delai minuteur
        If monIniBpeuro.LireINI("GENERAL", "DelaiSauv", "-1") = "-1" OrElse monIniBpeuro.LireINI("GENERAL", "DelaiSauv", "-1") = "" Then
            monIniBpeuro.EcrireINI("GENERAL", "DelaiSauv", "30")
        End If

        'Le delai rappel
        If monIniBpeuro.LireINI("GENERAL", "DelaiRappel", "-1") = "-1" OrElse monIniBpeuro.LireINI("GENERAL", "DelaiRappel", "-1") = "" Then
            monIniBpeuro.EcrireINI("GENERAL", "DelaiRappel", "10")
        End If

        'Le media par défaut pour la sauvegarde
        If monIniBpeuro.LireINI("GENERAL", "MediaUtilise", "-1") = "-1" OrElse monIniBpeuro.LireINI("GENERAL", "MediaUtilise", "-1") = "" Then
            monIniBpeuro.EcrireINI("GENERAL", "MediaUtilise", "1")
        End If

        'Le chemin d'accès à la disquette
        If monIniBpeuro.LireINI("GENERAL", "CheminDisquette", "-1") = "-1" Then
            monIniBpeuro.EcrireINI("GENERAL", "CheminDisquette", "")
        End If

        'Chemin d'accès à la télétransmission Etebac
        If monIniBpeuro.LireINI("GENERAL", "ETEBAC", "-1") = "-1" Then
            monIniBpeuro.EcrireINI("GENERAL", "ETEBAC", System.IO.Path.Combine(My.Application.Info.DirectoryPath, "Turbo_Teletransmission.exe"))
        End If

        '@@@@@ SUITE ENTREPRISE @@@@@
        'Nom du profil utilisé
        If monIniBpeuro.LireINI("GENERAL", "Profil", "-1") = "-1" Then
            monIniBpeuro.EcrireINI("GENERAL", "Profil", "")
        End If

        'Afficher les tooltips
        If monIniBpeuro.LireINI("GENERAL", "Tooltip", "-1") = "-1" Then
            monIniBpeuro.EcrireINI("GENERAL", "Tooltip", "True")
        End If

        'Trie des points sur les relevés de comptes
        If monIniBpeuro.LireINI("GENERAL", "TriBordereaux", "-1") = "-1" Then
            monIniBpeuro.EcrireINI("GENERAL", "TriBordereaux", "0110")
        End If

        'Langue
        If monIniBpeuro.LireINI("GENERAL", "Langue", "-1") = "-1" Then
            monIniBpeuro.EcrireINI("GENERAL", "Langue", "FRA" & vbCrLf)
        End If

        'Chemin de sauvegarde Auto
        If monIniBpeuro.LireINI("GENERAL", "CheminSauvegardeAuto", "-1") = "-1" Then
            'Alimenter avec le chemin de Turbo si il n'y avait pas encore de souvegarde
            If monIniBpeuro.LireINI("SAUVEGARDE", "CheminSauvegarde", "-1") = "-1" Then
                monIniBpeuro.EcrireINI("GENERAL", "CheminSauvegardeAuto", "")
            Else
                monIniBpeuro.EcrireINI("GENERAL", "CheminSauvegardeAuto", monIniBpeuro.LireINI("SAUVEGARDE", "CheminSauvegarde", "-1"))
            End If
        End If

        'Afficher ou non le solde provisionnel dans les grilles 
        If monIniBpeuro.LireINI("GENERAL", "AfficherSoldesPrevisionnels", "-1") = "-1" OrElse monIniBpeuro.LireINI("GENERAL", "AfficherSoldesPrevisionnels", "-1") = "" Then
            monIniBpeuro.EcrireINI("GENERAL", "AfficherSoldesPrevisionnels", "1")
        End If

        'Afficher ou non les ecritures provisionnels dans les grilles 
        If monIniBpeuro.LireINI("GENERAL", "AfficherEcrituresPrevisionnelles", "-1") = "-1" OrElse monIniBpeuro.LireINI("GENERAL", "AfficherEcrituresPrevisionnelles", "-1") = "" Then
            monIniBpeuro.EcrireINI("GENERAL", "AfficherEcrituresPrevisionnelles", "1")
        End If


        'Activer ou non la compression de la base de donnes (au moins une fois par semaine)
        If monIniBpeuro.LireINI("GENERAL", "ActiverCompressionBase", "-1") = "-1" OrElse monIniBpeuro.LireINI("GENERAL", "ActiverCompressionBase", "-1") = "" Then
            monIniBpeuro.EcrireINI("GENERAL", "ActiverCompressionBase", "1")
        End If

        ' When ActiverMAJAuto has to be (re)created, the ActiverMAJSilent key is removed at the
        ' same time; if ActiverMAJAuto already holds a value, ActiverMAJSilent is left alone.
        If monIniBpeuro.LireINI("GENERAL", "ActiverMAJAuto", "-1") = "-1" OrElse monIniBpeuro.LireINI("GENERAL", "ActiverMAJAuto", "-1") = "" Then
            monIniBpeuro.EcrireINI("GENERAL", "ActiverMAJAuto", "1")
            monIniBpeuro.SupprimeINI("GENERAL", "ActiverMAJSilent")
        End If

        ' ActiverRFT is deleted whenever it exists, whatever its value, so it never survives a
        ' call to this routine.
        If monIniBpeuro.LireINI("GENERAL", "ActiverRFT", "-1") <> "-1" Then
            monIniBpeuro.SupprimeINI("GENERAL", "ActiverRFT")
        End If

        'Affichage des notations COFACE
        If monIniBpeuro.LireINI("CofaceRating", "DelaiAffichage", "-1") = "-1" Then
            monIniBpeuro.EcrireINI("CofaceRating", "DelaiAffichage", "10")
        End If
        If monIniBpeuro.LireINI("Releves", "TypeFichierAutres", "-1") = "-1" Then
            monIniBpeuro.EcrireINI("Releves", "TypeFichierAutres", "0,240")
        End If
        If monIniBpeuro.LireINI("Releves", "RelScenario", "-1") = "-1" Then
            monIniBpeuro.EcrireINI("Releves", "RelScenario", "")
        End If
        If monIniBpeuro.LireINI("Releves", "InteRemise", "-1") = "-1" Then
            monIniBpeuro.EcrireINI("Releves", "InteRemise", "1")
        End If
        'Valeurs par défaut
        Select Case monIniBpeuro.LireINI("Virements Internationaux", "CodeEco", "-1")
            Case "090", "103", "343", "344", "342", "340", "5X1", "", "-1"
                monIniBpeuro.EcrireINI("Virements Internationaux", "CodeEco", "010")
        End Select
        If monIniBpeuro.LireINI("Virements Internationaux", "CodeFrais", "-1") = "-1" Then
            monIniBpeuro.EcrireINI("Virements Internationaux", "CodeFrais", "14")
        End If
        If monIniBpeuro.LireINI("Virements Internationaux", "ModeReg", "-1") = "-1" Then
            monIniBpeuro.EcrireINI("Virements Internationaux", "ModeReg", "0")
        End If
        If monIniBpeuro.LireINI("Virements Internationaux", "IndiceDebitRemise", "-1") = "-1" Then
            monIniBpeuro.EcrireINI("Virements Internationaux", "IndiceDebitRemise", "2")
        End If

        'La section sauvegarde
        If monIniBpeuro.LireINI("SAUVEGARDE", "DernSauvegarde", "-1") = "-1" Then
            ' The date is written as month/day/year with no zero padding, built from Today's parts
            ' rather than a culture format.
            monIniBpeuro.EcrireINI("SAUVEGARDE", "DernSauvegarde", Today.Month & "/" & Today.Day & "/" & Today.Year)
        End If

        If monIniBpeuro.LireINI("SAUVEGARDE", "CheminSauvegarde", "-1") = "-1" Then
            monIniBpeuro.EcrireINI("SAUVEGARDE", "CheminSauvegarde", "")
        End If

        If monIniBpeuro.LireINI("SAUVEGARDE", "NomFichier", "-1") = "-1" Then
            monIniBpeuro.EcrireINI("SAUVEGARDE", "NomFichier", "")
        End If

        If monIniBpeuro.LireINI("SAUVEGARDE", "Taille", "-1") = "-1" Then
            monIniBpeuro.EcrireINI("SAUVEGARDE", "Taille", "")
        End If

        'SCT
        If monIniBpeuro.LireINI("SCT", "DateActivationUltimate", "-1").Length <> 10 OrElse monIniBpeuro.LireINI("SCT", "DateActivationUltimate", "-1") = "" Then
            monIniBpeuro.EcrireINI("SCT", "DateActivationUltimate", "06/01/2009")
        End If

        ' Only a value other than absent, empty or "0" is kept; the three listed cases all end up
        ' as "0".
        If monIniBpeuro.LireINI("SCT", "AutoriserUltimate", "-1") = "-1" OrElse monIniBpeuro.LireINI("SCT", "AutoriserUltimate", "-1") = "0" OrElse monIniBpeuro.LireINI("SCT", "AutoriserUltimate", "-1") = "" Then
            monIniBpeuro.EcrireINI("SCT", "AutoriserUltimate", "0")
        End If

    End Sub

    ''' <summary>
    ''' Permet de lire les informations concernant le logo à utiliser
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub LireFichierIniLogo()
        ' logo.ini is read from the startup folder; every key has a default, so a missing file or
        ' key still yields usable values.
        Dim strCheminFichierLogo As String = Application.StartupPath & "\logo.ini"
        Dim monIniLogo As GestionFichierIni = New GestionFichierIni(strCheminFichierLogo)

        ' The value returned by LireINI is assigned to Integer and Boolean fields through implicit
        ' conversion, so a stored value that cannot be converted raises an exception here.
        gintLogoPackage = monIniLogo.LireINI("LOGO", "Logo", 0)
        gstrNomProduit = monIniLogo.LireINI("LOGO", "NomProduit", "Turbo Suite Entreprise v2")
        gstrNomProduitSem = monIniLogo.LireINI("LOGO", "NomProduitSem", "Suite Entreprise Mobile")
        gstrAdresseWeb = monIniLogo.LireINI("LOGO", "AdresseWeb", "http://www.partenaire-bancaire.example")
        gblnAfficherLogoTurbo = monIniLogo.LireINI("LOGO", "AfficherLogoTurbo", "true")
        gblnAfficherLogoSEM = monIniLogo.LireINI("LOGO", "AfficherLogoSEM", "true")
        gstrThemeProduit = monIniLogo.LireINI("LOGO", "ThemeProduit", "Office 2007 Blue")

    End Sub

    ''' <summary>
    ''' Controle la clef d un numero de serie
    ''' </summary>
    ''' <param name="Numero_Serie">Le numero de serie (8 ou 9 chiffres)</param>
    ''' <returns>Vrai si le controle est correcte</returns>
    ''' <remarks></remarks>
    Public Function Controle_Numero_serie(ByVal Numero_Serie As String) As Boolean
        Dim Taille_Clef As Integer
        'On recupere la la taille du NDS suivant le code saisie
        If InStr(Right(Numero_Serie, 2), "-") <> 0 Then Taille_Clef = 1 Else Taille_Clef = 2
        'On recupere le NDS sans la clef
        Dim Mon_Premier_NDS As String = Left(Numero_Serie, Numero_Serie.Length - Taille_Clef - 1)
        Dim Clef_Calculer As Integer = 0
        'Pour chaque chiffre on calcul la clef
        For I As Integer = 1 To Mon_Premier_NDS.Length
            ' The key is the sum of the character codes of the body. For "1234567" the codes 49 to
            ' 55 add up to 364.
            Clef_Calculer += Asc(Mid(Mon_Premier_NDS, I, 1))
        Next
        ' Continuing the example, 364 Mod 97 = 73, so "1234567-73" is accepted. For a one-digit
        ' key, "12-2" gives body "12", 49+50 = 99, 99 Mod 97 = 2, and the check succeeds.
        Clef_Calculer = Clef_Calculer Mod 97
        'Clef saisi par l'utilisateur
        Dim NDS_clef As Integer = 0
        If (IsNumeric(Right(Numero_Serie, Taille_Clef))) Then
            ' The numeric text is converted implicitly to Integer; IsNumeric above guards against
            ' letters, which make the function return False.
            NDS_clef = Right(Numero_Serie, Taille_Clef)
        Else : Return False : End If ' Si ce n est pas un numerique faux
        'On verifie que la clef saisi est la bonne
        If Clef_Calculer = NDS_clef Then Return True Else Return False
    End Function

    ''' <summary>
    ''' Reads the stored CLE value, then recomputes a checksum of the configuration XML with CLE and
    ''' SIGNATURE removed, so the comparison is against the content alone.
    ''' </summary>
    Private Function GestionDesAnciensHashConfigXML() As Boolean

        Dim xmlfile As New XMLFile(ConfigXMLSe.FichierConfig)
        Dim hashActuel As String = ""
        Dim hashPrecedentSource As String = ""
        Dim hashPrecedent As String = ""

        Dim ms As New IO.MemoryStream

        hashActuel = xmlfile.GetElementValue("CONFIG_SE", "CLE", 0)

        xmlfile.RemoveElement("CONFIG_SE", "CLE", 0)
        xmlfile.RemoveElement("CONFIG_SE", "SIGNATURE", 0)

        ' The stripped document is saved only to memory; the configuration file on disk is not
        ' modified by the removals.
        xmlfile.SaveFile(ms)
        hashPrecedent = GestionDesFichiers.Checksum(ms.ToArray, ms, True)
        ms.Close()

        ' Each branch below, including the last, calls GestionFichierXMLAjoutHashingXML on the
        ' configuration file and returns True; the comparisons only choose which branch runs.
        If hashActuel = "D41D8CD98F00B204E9800998ECF8427E" Then
            'Missing signature
            GestionFichierXMLAjoutHashingXML(ConfigXMLSe.FichierConfig, "CONFIG_SE", False)
            Return True
        End If

        If hashPrecedent <> hashActuel Then
            'Compatibilité
            GestionFichierXMLAjoutHashingXML(ConfigXMLSe.FichierConfig, "CONFIG_SE", False)
            Return True
        End If

        GestionFichierXMLAjoutHashingXML(ConfigXMLSe.FichierConfig, "CONFIG_SE", False)
        Return True

    End Function

    'Permet de zipper 
    Public Function ZipByte(ByVal bt As Byte()) As Byte()

        Dim bt2() As Byte
        Using ms As New MemoryStream
            ' leaveOpen is True so that the MemoryStream is still readable after the GZip stream
            ' is closed. Closing gz writes out the remaining compressed data, which is why ToArray
            ' is called only after Close.
            Using gz As Compression.GZipStream = New Compression.GZipStream(ms, Compression.CompressionMode.Compress, True)
                Dim i As Integer = 0
                gz.Write(bt, 0, bt.Length)
                gz.Close()
                bt2 = ms.ToArray
            End Using
        End Using
        ' The report line is skipped for empty input to avoid dividing by zero. Example: 1000
        ' bytes compressed to 250 gives (1000-250)/1000*100 = 75%; incompressible input can give a
        ' negative gain.
        If bt.Length <> 0 Then AddEntreeRapport("Compression de " & bt.Length & " en " & bt2.Length & " (Gain de " & Math.Round(((bt.Length - bt2.Length) / bt.Length) * 100, 2) & "%)", Nothing, False, False, False)
        Return bt2

    End Function

    Public Function isFichierZip(strPathFichier As String) As Boolean

        Dim fs As FileStream = Nothing
        Try
            fs = New FileStream(strPathFichier, FileMode.Open, FileAccess.Read)
            ' Files shorter than four bytes are rejected before reading; a missing or locked file
            ' raises an exception that the Catch turns into False.
            If fs Is Nothing OrElse fs.Length < 4 Then Return False
            Dim _head As Byte() = New Byte(3) {}
            fs.Read(_head, 0, 4)
            ' The first four bytes are read as an Int32 through BitConverter, in the machine's
            ' byte order, and compared with a fixed constant.
            Return BitConverter.ToInt32(_head, 0) = 67324752
        Catch ex As Exception
            Return False

        Finally
            If fs IsNot Nothing Then fs.Close()
        End Try

    End Function



    Public Function isFichierZip(Bytes As Byte()) As Boolean

        Try
            ' Same test as the file overload, applied to a byte array; Nothing or fewer than four
            ' bytes returns False.
            If Bytes Is Nothing OrElse Bytes.Length < 4 Then Return False
            Dim _head As Byte() = New Byte(3) {}
            Dim myMemoryStream As New MemoryStream(Bytes)
            myMemoryStream.Read(_head, 0, 4)
            Return BitConverter.ToInt32(_head, 0) = 67324752
        Catch ex As Exception
            Return False

        End Try

    End Function

    Public Function IsPdfFile(ByRef bytes As Byte()) As Boolean

        ' Requires at least four bytes, the first four being the ASCII characters "%PDF"; later
        ' bytes are not examined.
        Return bytes IsNot Nothing AndAlso bytes.Length > 3 AndAlso AscW("%"c) = bytes(0) AndAlso AscW("P"c) = bytes(1) AndAlso AscW("D"c) = bytes(2) AndAlso AscW("F"c) = bytes(3)
    End Function

    Public Function IsPdfFile(FilePath As String) As Boolean
        Dim fs As FileStream = Nothing

        Try
            ' vérifie que le fichier existe
            If Not System.IO.File.Exists(FilePath) Then Return False

            fs = New FileStream(FilePath, FileMode.Open, FileAccess.Read)

            ' Files under 10 bytes are refused even though the byte overload needs only four.
            ' Unlike isFichierZip, read errors are rethrown to the caller, while a missing file
            ' returns False.
            If fs.Length < 10 Then Return False

            Dim headBytes As Byte() = New Byte(9) {}

            fs.Read(headBytes, 0, 10)

            Return IsPdfFile(headBytes)
        Catch ex As Exception
            Throw
        Finally
            If fs IsNot Nothing Then fs.Close()
        End Try
    End Function

    Public Sub AddList(ByRef lst As List(Of String), value As String)
        ' lst is ByRef, so a Nothing list is created and handed back to the caller. Values already
        ' present, compared with the default string equality, are not added again.
        If lst Is Nothing Then lst = New List(Of String)
        If Not lst.Contains(value) Then
            lst.Add(value)
        End If

    End Sub

    'Permet de savoir si fichier contient XML et est un sepamail

    Public Function IsPSRProtocolaireSEPAmail(strPath As String, ByRef doc As pain_002_001_03.Document, Optional ByRef TableDetailFichierInfoComplementaire As DataTable = Nothing, _
                                              Optional strNoeudSelectionne As String = "") As Boolean

        Dim ResultatVerif As String = Nothing
        Dim fs As FileStream = Nothing
        Dim xmlLecteur As XmlTextReader = Nothing
        Dim xmlS As XmlSerializer = Nothing

        Try
            'Crée un objet de sérialisation de type Document
            xmlS = New XmlSerializer(GetType(Document))

            'Crée un flux de lecture du fichier à importer
            fs = New FileStream(strPath, FileMode.Open, FileAccess.Read)
            xmlLecteur = New XmlTextReader(fs)
            ' Without a resolver, external resources referenced by the file are not fetched while
            ' reading.
            xmlLecteur.XmlResolver = Nothing

            doc = DirectCast(xmlS.Deserialize(xmlLecteur), Document)

            If doc IsNot Nothing Then
                ' The file counts as SEPAmail only if it has no per-payment status entries and its
                ' original message name contains "sepamail", with case taken into account; a
                ' missing CstmrPmtStsRpt raises an exception, which is caught and recorded below.
                If doc.CstmrPmtStsRpt.OrgnlPmtInfAndStsCollection.Count = 0 Then

                    If doc.CstmrPmtStsRpt.OrgnlGrpInfAndSts.OrgnlMsgNmId IsNot Nothing Then
                        If doc.CstmrPmtStsRpt.OrgnlGrpInfAndSts.OrgnlMsgNmId.Contains("sepamail") Then
                            Return True
                        End If
                    End If
                End If
            End If
            Return False
        Catch ex As Exception
            ' The error text is kept so that the Finally block can add it to the caller's table.
            ResultatVerif = ex.Message
            Return False
        Finally
            If xmlLecteur IsNot Nothing Then xmlLecteur.Close()
            If fs IsNot Nothing Then fs.Close()
            ' A row is added only when parsing failed, a table was supplied and the selected node
            ' is the complementary information module. It records the file name, creation time and
            ' the error text, with zero counts.
            If TableDetailFichierInfoComplementaire IsNot Nothing Then
                If ResultatVerif IsNot Nothing AndAlso TableDetailFichierInfoComplementaire IsNot Nothing AndAlso strNoeudSelectionne = AccesModules.ListeModule.ModuleReleve.REL_INFORMATIONS_COMPLEMENTAIRES Then
                    Dim ficInfo As New FileInfo(strPath)
                    Dim drCourante As DataRow = TableDetailFichierInfoComplementaire.NewRow
                    drCourante("CODE_ENREGISTREMENT") = "31"
                    drCourante("ID_RELEVE") = 0
                    drCourante("NOM_FICHIER") = ficInfo.Name
                    drCourante("DATE_RECEPTION") = ficInfo.CreationTime.ToString
                    drCourante("TYPE_ID") = "RETOUR_SEPA"
                    drCourante("RAPPORT_CONFORMITE") = ResultatVerif
                    drCourante("NB_EXTRAITS_FICHIER") = 0
                    drCourante("NB_ECRITURES_FICHIER") = 0
                    drCourante("NB_ECRITURES") = 0
                    TableDetailFichierInfoComplementaire.Rows.Add(drCourante)

                End If
            End If

        End Try

    End Function

    Public Sub archiverRapport()
        Try
            Dim strPathRapport As String = My.Application.Info.DirectoryPath & "\log\RapportFormate.txt"
            If System.IO.File.Exists(strPathRapport) Then
                'arrondi à la seconde pour éviter le soucis sur la ms != 0 pour windows 2003
                Dim ficInfo As New System.IO.FileInfo(strPathRapport)
                ' The archive name combines the creation date, the short time and three characters
                ' taken from the UTC file time through CutString, so reports created within the
                ' same minute get different names.
                Dim strDate As String = ficInfo.CreationTime.ToShortDateString() & "_" & ficInfo.CreationTime.ToShortTimeString() & "_" & CutString(ficInfo.CreationTime.ToFileTimeUtc().ToString(), ficInfo.CreationTime.ToFileTimeUtc().ToString().Length - 3, 3)
                ' Slashes and colons from the date and time are replaced because they cannot
                ' appear in a file name; other separators used by the current culture are left as
                ' they are.
                strDate = strDate.Replace("/", "-").Replace(":", "_")
                Dim strPathRapportNew As String = My.Application.Info.DirectoryPath & "\log\RapportFormate_" & strDate & ".log"

                ' If an archive with that name already exists, the current report is deleted
                ' instead of moved. Any error in this routine is silently ignored.
                If System.IO.File.Exists(strPathRapportNew) Then
                    System.IO.File.Delete(strPathRapport)
                Else
                    System.IO.File.Move(strPathRapport, strPathRapportNew)
                End If
            End If
        Catch
        End Try
    End Sub

    Public Sub archiverFichier(ByVal strCheminCompletFichier As String, ByVal strDossierArchivage As String)
        Try
            ' The archive folder is created on demand; nothing happens when the folder name is
            ' empty or the source file does not exist.
            If IsEmpty(strDossierArchivage, True) = False Then
                If System.IO.Directory.Exists(strDossierArchivage) = False Then
                    System.IO.Directory.CreateDirectory(strDossierArchivage)
                End If
            End If
            If IsEmpty(strDossierArchivage, True) = False AndAlso System.IO.Directory.Exists(strDossierArchivage) = True AndAlso IsEmpty(strCheminCompletFichier, True) = False Then
                If System.IO.File.Exists(strCheminCompletFichier) = False Then
                    Exit Sub
                End If
                Dim nomFichier As String = System.IO.Path.GetFileName(strCheminCompletFichier)
                ' The timestamp is accurate to the second, so a second archive of the same file
                ' within one second replaces the first, because the existing target is deleted
                ' just below.
                Dim strCheminPourArchivageFichier As String = System.IO.Path.Combine(strDossierArchivage, nomFichier & "_" & Format(System.DateTime.Now, "yyyy-MM-dd HH.mm.ss") & ".bak")
                If System.IO.File.Exists(strCheminPourArchivageFichier) Then
                    System.IO.File.Delete(strCheminPourArchivageFichier)
                End If
                If System.IO.File.Exists(strCheminCompletFichier) Then
                    System.IO.File.Move(strCheminCompletFichier, strCheminPourArchivageFichier)
                End If
            End If
        Catch ex As Exception
            ' A failure is both shown to the user in a message box and logged, including the stack
            ' trace.
            Dim strMsg As String = "Erreur lors du déplacement du fichier '" & strCheminCompletFichier & "' dans le répertoire d'archives '" & strDossierArchivage & "'" & vbNewLine & ex.Message & ex.StackTrace
            DevExpress.XtraEditors.XtraMessageBox.Show(strMsg)
            AddErreurSev2ToLog(strMsg)
        End Try
    End Sub

    'Confiance - ajout dans une Hash table
    Public Sub addToHashTable(ByRef hs As Hashtable, ByVal strCle As String, ByVal strValeur As String)
        ' hs is ByRef so a new table is created for a Nothing argument; an existing key is
        ' overwritten rather than causing an exception.
        If hs Is Nothing Then hs = New Hashtable
        If hs.ContainsKey(strCle) Then
            hs(strCle) = strValeur
        Else
            hs.Add(strCle, strValeur)
        End If
    End Sub

    Public Function hashTableToString(hs As Hashtable) As String
        If hs Is Nothing OrElse hs.Keys.Count = 0 Then Return String.Empty
        Dim sb As New StringBuilder

        ' Produces "key===value|||" for each entry. Markers found inside keys and values are
        ' stripped first, so they cannot break stringToHashTable; the order follows the
        ' Hashtable's enumeration. A Nothing value throws on ToString.
        For Each strKey As String In hs.Keys
            Dim str1 As String = strKey.Replace("===", "").Replace("|||", "")
            Dim str2 As String = hs.Item(strKey).ToString.Replace("===", "").Replace("|||", "")
            sb.Append(str1)
            sb.Append("===")
            sb.Append(str2)
            sb.Append("|||")
        Next

        ' Removes the trailing "|||", so {a:1, b:2} yields "a===1|||b===2".
        sb.Remove(sb.Length - 3, 3)
        Return sb.ToString
    End Function

    Public Function stringToHashTable(strInput As String) As Hashtable
        Dim hs As New Hashtable
        If IsEmpty(strInput, True) Then Return hs
        ' Empty pieces are dropped, so "a===1||||||b===2" still gives two entries.
        Dim tabString = strInput.Split(New String() {"|||"}, StringSplitOptions.RemoveEmptyEntries)
        Dim tabS() As String
        For Each str As String In tabString
            tabS = str.Split(New String() {"==="}, StringSplitOptions.RemoveEmptyEntries)
            ' A pair with an empty key or value splits into a single element and is skipped. A
            ' duplicate key makes Hashtable.Add throw, which this function does not catch.
            If tabS IsNot Nothing AndAlso tabS.Length > 1 Then hs.Add(tabS(0), tabS(1))
        Next
        Return hs
    End Function

    Public Function IsCamt054(strPath As String) As Boolean

        Dim doc As camt_054_001_02.Document = Nothing
        Dim strMsg As String = Nothing
        Dim fs As FileStream = Nothing
        Dim xmlLecteur As XmlTextReader = Nothing
        Dim xmlS As XmlSerializer = Nothing
        Try
            'Crée un objet de sérialisation de type Document
            xmlS = New XmlSerializer(GetType(camt_054_001_02.Document))
            'Crée un flux de lecture du fichier à importer
            fs = New FileStream(strPath, FileMode.Open, FileAccess.Read)
            xmlLecteur = New XmlTextReader(fs)
            xmlLecteur.XmlResolver = Nothing
            ' Returns True when the file deserializes as a camt.054 document; the parsed document
            ' and the error message are discarded. The Finally block closes the reader and file in
            ' both cases.
            doc = DirectCast(xmlS.Deserialize(xmlLecteur), camt_054_001_02.Document)
        Catch ex As System.Exception
            strMsg = ex.Message
            Return False

        Finally
            If xmlLecteur IsNot Nothing Then xmlLecteur.Close()
            If fs IsNot Nothing Then fs.Close()
        End Try

        Return True
    End Function

    Public Function IsCamt052(strPath As String) As Boolean

        Dim doc As camt_052_001_02.Document = Nothing
        Dim strMsg As String = Nothing

        Dim fs As FileStream = Nothing
        Dim xmlLecteur As XmlTextReader = Nothing
        Dim xmlS As XmlSerializer = Nothing
        Try
            'Crée un objet de sérialisation de type Document
            xmlS = New XmlSerializer(GetType(camt_052_001_02.Document))
            'Crée un flux de lecture du fichier à importer
            fs = New FileStream(strPath, FileMode.Open, FileAccess.Read)
            xmlLecteur = New XmlTextReader(fs)
            xmlLecteur.XmlResolver = Nothing
            ' Same test as IsCamt054, for the camt.052 schema.
            doc = DirectCast(xmlS.Deserialize(xmlLecteur), camt_052_001_02.Document)
        Catch ex As System.Exception
            strMsg = ex.Message
            Return False

        Finally
            If xmlLecteur IsNot Nothing Then xmlLecteur.Close()
            If fs IsNot Nothing Then fs.Close()
        End Try

        Return True
    End Function

    Public Function isMailValide(ByVal emailaddress As String) As Boolean
        Try
            ' Only FormatException is caught; other exceptions from the MailAddress constructor,
            ' for example for an empty or Nothing argument, reach the caller.
            Dim m As New MailAddress(emailaddress)

            Return True
        Catch ex As FormatException
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Permet de s'assurer que l'identifiant de connexion est valide
    ''' </summary>
    ''' <param name="identifiant"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function isIdentifiantInvalide(identifiant As String) As Boolean

        If (gblnControleIdentifiant Is Nothing) Then
            ' Read once and cached: later changes to NoCheckSlash are not seen until the
            ' application restarts.
            gblnControleIdentifiant = CBool(LireFichierINI(gstrPathBPEuroIni, "GENERAL", "NoCheckSlash", False))
        End If

        If Not gblnControleIdentifiant Then
            ' With checking active, "/abc", "abc/" and "a//b" are rejected, while "a/b" is
            ' accepted. A Nothing identifier throws here. When NoCheckSlash is True, any
            ' identifier is accepted.
            Return If(identifiant.StartsWith("/") OrElse identifiant.EndsWith("/") OrElse identifiant.Contains("//"), True, False)
        End If

        Return False
    End Function

End Module

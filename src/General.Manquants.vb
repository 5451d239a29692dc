Imports System.IO
Imports System.Text
Imports System.Globalization
Imports System.Security.Cryptography
Imports System.Security.Cryptography.X509Certificates
Imports System.Text.RegularExpressions
Imports System.Xml.Schema
Imports System.Xml.Serialization

Partial Public Module General

#Region "Variables globales"

    ''' <summary>Répertoire de réception des relevés : le CHEMINAFB du profil en cours, renseigné au lancement.</summary>
    Public gstrCheminAFB As String = ""
    Public gstrSocieteSelectionne As String = ""
    Public gstrModuleSelectionne As String = ""
    Public gintIdUtilisateur As Integer = 0
    ''' <summary>Montant (en euros) au-delà duquel un virement doit porter un code économique (balance des paiements).</summary>
    Public Const SEUIL_BALANCE_PAIEMENTS As Integer = 50000
    Public gblnAdministrationDesLanguesEnCours As Boolean = False
    Public gblnCheckMandatDejaEffectue As Boolean = False
    Public gblnLogPost As Boolean = False
    ''' <summary>Baissé par le contrôle des références de mandats, jamais remonté ici.</summary>
    Public gblnMandatOK As Boolean = True
    Public gblnProtectionSem As Boolean = True
    ''' <summary>Sans valeur tant que le paramètre AnalyseRapideFichier de BPEuro.ini n'a pas été lu.</summary>
    Public gblnUseHashRapide As Boolean? = Nothing
    Public gintNbMandatsMax As Integer = 0
    Public gintNbTerminauxMaxZALVINIA As Integer = 0

    ' Paramètres lus une fois dans BPEuro.ini, au premier usage du module.
    Public gintDureeHistorique As Integer = TransformeCInt(LireFichierINI(gstrPathBPEuroIni, "GENERAL", "Historique", "999"), 999)
    Public gintDelaiRappelExpMandat As Integer = TransformeCInt(LireFichierINI(gstrPathBPEuroIni, "GENERAL", "DelaiRappel", "10"), 10)
    ''' <summary>Taille maximale (octets) d'un fichier de remise analysé ; une valeur illisible donne 0 et tout fichier est refusé.</summary>
    Public gintTailleFichierMaxTransmission As Integer = TransformeCInt(LireFichierINI(gstrPathBPEuroIni, "Transmission", "TailleFichierMax", "100000000"), 0)
    Public gblnEditionRapportIntegration As Boolean = TransformeCBool(LireFichierINI(gstrPathBPEuroIni, "Releves", "EditionRapport", "0"))

#End Region

#Region "Conversions"

    ''' <summary>Valeur en texte ; Nothing et DBNull donnent "" (ou Nothing si blnNothingSiVide, comme un texte vide).</summary>
    Public Function TransformeCStr(ByVal objValeur As Object, Optional ByVal blnNothingSiVide As Boolean = False, Optional ByVal blnTrim As Boolean = False) As String
        Dim strValeur As String = String.Empty
        If objValeur IsNot Nothing AndAlso Not IsDBNull(objValeur) Then strValeur = If(TypeOf objValeur Is IConvertible, CStr(objValeur), objValeur.ToString)
        If blnTrim Then strValeur = strValeur.Trim
        Return If(blnNothingSiVide AndAlso strValeur.Length = 0, Nothing, strValeur)
    End Function

    ''' <summary>Nombre décimal ; un texte accepte la virgule ou le point, ce qui ne se lit pas donne decDefaut.</summary>
    Public Function TransformeCDec(ByVal objValeur As Object, Optional ByVal decDefaut As Decimal = 0D) As Decimal
        If objValeur Is Nothing OrElse IsDBNull(objValeur) Then Return decDefaut
        Dim decValeur As Decimal
        If TypeOf objValeur Is String Then
            If Decimal.TryParse(CStr(objValeur).Replace(" ", "").Replace(ChrW(160), "").Replace(",", "."), NumberStyles.Float, CultureInfo.InvariantCulture, decValeur) Then Return decValeur
            Return decDefaut
        End If
        Try
            Return CDec(objValeur)
        Catch
            Return decDefaut
        End Try
    End Function

    Public Function TransformeCInt(ByVal objValeur As Object, Optional ByVal intDefaut As Integer = 0) As Integer
        Try
            Return CInt(TransformeCDec(objValeur, intDefaut))
        Catch
            Return intDefaut
        End Try
    End Function

    ''' <summary>True, "True", -1, 1... donnent True ; ce qui ne se lit pas (DBNull, texte) donne False.</summary>
    Public Function TransformeCBool(ByVal objValeur As Object) As Boolean
        Try
            Return CBool(If(TypeOf objValeur Is String, CStr(objValeur).Trim, objValeur))
        Catch
            Return False
        End Try
    End Function

    ''' <summary>Date ; une valeur vide ou illisible donne Date.MinValue.</summary>
    Public Function TransformeCDateTime(ByVal objValeur As Object) As Date
        If TypeOf objValeur Is Date Then Return CDate(objValeur)
        Dim dtValeur As Date
        If objValeur IsNot Nothing AndAlso Not IsDBNull(objValeur) AndAlso Date.TryParse(objValeur.ToString.Trim, dtValeur) Then Return dtValeur
        Return Date.MinValue
    End Function

    ''' <summary>
    ''' Montant arrondi à intNbDecimales et écrit sans séparateur de milliers : avec un point pour
    ''' une requête SQL (blnFormatLocal False, ex. -1234.50), avec le séparateur de la culture
    ''' sinon, pour être relu par CDbl. Une insertion et sa recherche doivent passer ici toutes deux.
    ''' </summary>
    Public Function TransformerMontant(ByVal objMontant As Object, ByVal blnFormatLocal As Boolean, ByVal intNbDecimales As Integer) As String
        Dim decMontant As Decimal = Math.Round(TransformeCDec(objMontant), intNbDecimales, MidpointRounding.AwayFromZero)
        Return decMontant.ToString("F" & intNbDecimales, If(blnFormatLocal, CultureInfo.CurrentCulture, CultureInfo.InvariantCulture))
    End Function

    ''' <summary>Nothing, DBNull ou texte vide (blanc compris si blnTrim).</summary>
    Public Function IsEmpty(ByVal objValeur As Object, Optional ByVal blnTrim As Boolean = False) As Boolean
        If objValeur Is Nothing OrElse IsDBNull(objValeur) Then Return True
        Return If(blnTrim, objValeur.ToString.Trim, objValeur.ToString).Length = 0
    End Function

    ''' <summary>
    ''' Sous-chaîne de intLongueur caractères à partir de la position intDebut (base 0), bornée à la
    ''' chaîne. Le découpage se fait par caractère complet (traitement multi octets) : un caractère
    ''' composé ou une paire de substitution n'est jamais coupé.
    ''' </summary>
    Public Function CutString(ByVal strChaine As String, ByVal intDebut As Integer, ByVal intLongueur As Integer) As String
        If strChaine Is Nothing Then Return Nothing
        Dim siChaine As New StringInfo(strChaine)
        intDebut = Math.Max(intDebut, 0)
        If intDebut >= siChaine.LengthInTextElements OrElse intLongueur <= 0 Then Return String.Empty
        Return siChaine.SubstringByTextElements(intDebut, Math.Min(intLongueur, siChaine.LengthInTextElements - intDebut))
    End Function

    ''' <summary>Les intLongueur premiers caractères.</summary>
    Public Function CutString(ByVal strChaine As String, ByVal intLongueur As Integer) As String
        Return CutString(strChaine, 0, intLongueur)
    End Function

    ''' <summary>Complète la valeur jusqu'à intLongueur avec strCaractere, à gauche ou à droite (ex. 3 donne "03").</summary>
    Public Function ComblerString(ByVal objValeur As Object, ByVal blnAGauche As Boolean, ByVal strCaractere As String, ByVal intLongueur As Integer) As String
        Dim strValeur As String = TransformeCStr(objValeur)
        Return If(blnAGauche, strValeur.PadLeft(intLongueur, strCaractere(0)), strValeur.PadRight(intLongueur, strCaractere(0)))
    End Function

    Public Function FirstLetterToUpper(ByVal strTexte As String) As String
        If String.IsNullOrEmpty(strTexte) Then Return strTexte
        Return Char.ToUpper(strTexte(0)) & strTexte.Substring(1)
    End Function

    ''' <summary>Retire les accents (é donne e, ç donne c) ; les autres caractères restent.</summary>
    Public Function ReplaceAccent(ByVal strTexte As String) As String
        If strTexte Is Nothing Then Return Nothing
        Dim sb As New StringBuilder
        For Each c As Char In strTexte.Normalize(NormalizationForm.FormD)
            If CharUnicodeInfo.GetUnicodeCategory(c) <> UnicodeCategory.NonSpacingMark Then sb.Append(c)
        Next
        Return sb.ToString.Normalize(NormalizationForm.FormC)
    End Function

    ''' <summary>Texte aléatoire (générateur cryptographique) de caractères ASCII, un octet chacun en UTF-8.</summary>
    Public Function RandomString(ByVal intLongueur As Integer) As String
        Const CARACTERES As String = "ABCDEFGHIJKLMNOPQRSTUVWXYZabcdefghijklmnopqrstuvwxyz0123456789-_"
        Dim btAlea(intLongueur - 1) As Byte
        Using rng As New RNGCryptoServiceProvider
            rng.GetBytes(btAlea)
        End Using
        Return New String(btAlea.Select(Function(bt) CARACTERES(bt Mod CARACTERES.Length)).ToArray)
    End Function

    ''' <summary>La marque du pluriel ("s") au-delà de 1.</summary>
    Public Function Pluriel(ByVal intNombre As Integer, Optional ByVal blnMajuscule As Boolean = False) As String
        Return If(intNombre > 1, If(blnMajuscule, "S", "s"), "")
    End Function

    ''' <summary>Liste jointe par strSeparateur, chaque valeur entourée de strEncadrement (ex. 'A', 'B').</summary>
    Public Function ListOfStringToListWithComma(ByVal lstValeurs As IEnumerable, ByVal strSeparateur As String, ByVal strEncadrement As String, Optional ByVal blnDoublerApostrophes As Boolean = False) As String
        Return String.Join(strSeparateur, lstValeurs.Cast(Of Object).Select(Function(obj) strEncadrement & If(blnDoublerApostrophes, TransformeCStr(obj).Replace("'", "''"), TransformeCStr(obj)) & strEncadrement))
    End Function

    Public Function ReadAllBytesFromStream2(ByVal stmSource As Stream) As Byte()
        Using ms As New MemoryStream
            stmSource.CopyTo(ms)
            Return ms.ToArray
        End Using
    End Function

#End Region

#Region "Requêtes SQL"

    ''' <summary>Littéral de date Access prêt à insérer : #MM/dd/yyyy# ou #MM/dd/yyyy HH:mm:ss#.</summary>
    Public Function FormaterDate(ByVal dtDate As Date, Optional ByVal blnAvecHeure As Boolean = False) As String
        Return "#" & dtDate.ToString(If(blnAvecHeure, "MM/dd/yyyy HH:mm:ss", "MM/dd/yyyy"), CultureInfo.InvariantCulture) & "#"
    End Function

    ''' <summary>Littéral de date SQL Server prêt à insérer, ISO 8601 lu de même quelle que soit la langue : '2019-06-01T14:05:09'.</summary>
    Public Function SQLFormaterDate(ByVal dtDate As Date) As String
        Return "'" & dtDate.ToString("yyyy-MM-dd'T'HH:mm:ss", CultureInfo.InvariantCulture) & "'"
    End Function

    ''' <summary>Valeur à placer entre apostrophes dans une requête : apostrophes doublées, espaces de bord ôtés si blnTrim.</summary>
    Public Function CleanSqlArgument(ByVal strArgument As String, Optional ByVal blnTrim As Boolean = False) As String
        If strArgument Is Nothing Then Return String.Empty
        Return If(blnTrim, strArgument.Trim, strArgument).Replace("'", "''")
    End Function

    ''' <summary>Trace des erreurs SQL dans log\LogSql.txt.</summary>
    Public Sub LogSql(ByVal strMessage As String)
        AddTrace(strMessage, "LogSql.txt")
    End Sub

#End Region

#Region "Rapport et messages"

    Public Sub AddEntreeRapport(ByVal strTexte As String, ByVal blnSynthese As Boolean)
        AddEntreeRapport(strTexte, Nothing, blnSynthese, False, False)
    End Sub

    ''' <summary>
    ''' Ajoute une ligne datée au rapport du jour (log\LogZALVINIA_aaaa_mm_jj.txt, purgé par
    ''' PurgeLogZALVINIA) : marquée "*" pour une ligne de synthèse, précédée de ERREUR ou
    ''' AVERTISSEMENT, suivie du détail éventuel.
    ''' </summary>
    Public Sub AddEntreeRapport(ByVal strTexte As String, Optional ByVal objDetail As Object = Nothing, Optional ByVal blnSynthese As Boolean = False,
                                Optional ByVal blnErreur As Boolean = False, Optional ByVal blnAvertissement As Boolean = False)
        AddTrace(If(blnSynthese, "* ", "") & If(blnErreur, "ERREUR : ", If(blnAvertissement, "AVERTISSEMENT : ", "")) & strTexte &
                 If(objDetail Is Nothing, "", " (" & objDetail.ToString & ")"), ZALVINIA.gstrFileNameRapportZALVINIA)
    End Sub

    ''' <summary>Erreur de sévérité 2 (journalisée, non remontée) : écrite au rapport comme erreur.</summary>
    Public Sub AddErreurSev2ToLog(ByVal strMessage As String)
        AddEntreeRapport(strMessage, Nothing, False, True, False)
    End Sub

    ''' <summary>Aucune traduction n'est tenue : le texte français est rendu tel quel.</summary>
    Public Function Traduire(ByVal strTexte As String) As String
        Return strTexte
    End Function

#End Region

#Region "Chiffrement"

    ' Clé et vecteur AES partagés avec le serveur web (ceux de l'envoi des statistiques).
    Private ReadOnly btCleDonnees As Byte() = Encoding.UTF8.GetBytes("CLE_AES_16_OCTET")
    Private ReadOnly btVecteurDonnees As Byte() = Encoding.UTF8.GetBytes("VECTEUR_INIT_16O")

    Private Function TransformerSymetrique(ByVal algo As SymmetricAlgorithm, ByVal btDonnees As Byte(), ByVal btCle As Byte(), ByVal btVecteur As Byte(), ByVal blnChiffrer As Boolean) As Byte()
        Using algo
            Using transformation As ICryptoTransform = If(blnChiffrer, algo.CreateEncryptor(btCle, btVecteur), algo.CreateDecryptor(btCle, btVecteur))
                Return transformation.TransformFinalBlock(btDonnees, 0, btDonnees.Length)
            End Using
        End Using
    End Function

    ''' <summary>
    ''' Chiffre une valeur (Config.XML, bases de référence) : AES-CBC du texte UTF-8, chaque octet
    ''' écrit sur trois chiffres. Le résultat est stable (les recherches comparent des valeurs
    ''' chiffrées) et n'a que des chiffres (idModule en prend les neuf premiers comme nombre).
    ''' </summary>
    Public Function Crypter(ByVal strTexte As String) As String
        Dim sb As New StringBuilder
        For Each bt As Byte In TransformerSymetrique(Aes.Create(), Encoding.UTF8.GetBytes(If(strTexte, "")), btCleDonnees, btVecteurDonnees, True)
            sb.Append(bt.ToString("000"))
        Next
        Return sb.ToString
    End Function

    ''' <summary>Inverse de Crypter ; une valeur vide, DBNull ou qui n'est pas sous cette forme donne "".</summary>
    Public Function DeCrypter(ByVal objTexteCrypte As Object) As String
        Try
            Dim strTexteCrypte As String = TransformeCStr(objTexteCrypte)
            Dim btCrypte(strTexteCrypte.Length \ 3 - 1) As Byte
            For i As Integer = 0 To btCrypte.Length - 1
                btCrypte(i) = Byte.Parse(strTexteCrypte.Substring(i * 3, 3), CultureInfo.InvariantCulture)
            Next
            Return Encoding.UTF8.GetString(TransformerSymetrique(Aes.Create(), btCrypte, btCleDonnees, btVecteurDonnees, False))
        Catch
            Return String.Empty
        End Try
    End Function

    ''' <summary>Un droit de profil sous sa forme Config.XML : Crypter("oui") ou Crypter("non").</summary>
    Public Function BooleanToCodeCrypte(ByVal blnValeur As Boolean) As String
        Return Crypter(If(blnValeur, "oui", "non"))
    End Function

    ''' <summary>Déchiffre une donnée chiffrée par le serveur web (liste des pays) ; en cas d'échec strErreur dit pourquoi et l'erreur remonte.</summary>
    Public Function AesDecrypt(ByVal btDonnees As Byte(), ByRef strErreur As String) As String
        Try
            Return Encoding.UTF8.GetString(DecryptFromMemoryAES(btDonnees, btCleDonnees, btVecteurDonnees))
        Catch ex As Exception
            strErreur = "Déchiffrement AES impossible : " & ex.Message
            Throw
        End Try
    End Function

    ''' <summary>AES-CBC (PKCS7) du texte en UTF-8.</summary>
    Public Function EncryptTextToMemoryAES(ByVal strTexte As String, ByVal btCle As Byte(), ByVal btVecteur As Byte()) As Byte()
        Return TransformerSymetrique(Aes.Create(), Encoding.UTF8.GetBytes(strTexte), btCle, btVecteur, True)
    End Function

    ''' <summary>AES-CBC (PKCS7) des octets donnés en Base64.</summary>
    Public Function EncryptByteB64ToMemoryAES(ByVal strB64 As String, ByVal btCle As Byte(), ByVal btVecteur As Byte()) As Byte()
        Return TransformerSymetrique(Aes.Create(), Convert.FromBase64String(strB64), btCle, btVecteur, True)
    End Function

    Public Function DecryptFromMemoryAES(ByVal btDonnees As Byte(), ByVal btCle As Byte(), ByVal btVecteur As Byte()) As Byte()
        Return TransformerSymetrique(Aes.Create(), btDonnees, btCle, btVecteur, False)
    End Function

    ''' <summary>La clé AES du message en cours chiffrée par la clé publique RSA du destinataire ; Nothing si impossible.</summary>
    Public Function EncryptKeyAes(ByVal strDestinataireId As String, ByVal blnOAEP As Boolean) As Byte()
        Try
            Return ZALVINIA.RecupererRSACrypto(strDestinataireId).Encrypt(ZALVINIA.gbtCurrentAESKey, blnOAEP)
        Catch ex As Exception
            AddErreurSev2ToLog("EncryptKeyAes > Erreur > " & strDestinataireId & " : " & ex.Message)
            Return Nothing
        End Try
    End Function

    ''' <summary>Déchiffre un fichier de signatures (.sig) : Triple DES CBC (PKCS7), clé et 8 premiers octets du vecteur ci-dessus, texte UTF-8.</summary>
    Public Function TripleDesDecrypt(ByVal btDonnees As Byte()) As String
        Return Encoding.UTF8.GetString(TransformerSymetrique(TripleDES.Create(), btDonnees, btCleDonnees, btVecteurDonnees.Take(8).ToArray, False))
    End Function

    ''' <summary>Clé publique RSA d'une structure X.509 SubjectPublicKeyInfo (DER, corps d'un PEM) ; Nothing si ce n'en est pas une.</summary>
    Public Function DecodeX509PublicKey(ByVal btCle As Byte()) As RSACryptoServiceProvider
        Dim btOidRsa As Byte() = {&H6, &H9, &H2A, &H86, &H48, &H86, &HF7, &HD, &H1, &H1, &H1}
        Try
            Dim intPos As Integer = 0
            LireEnTeteDer(btCle, intPos, &H30)
            Dim intFinAlgo As Integer = LireEnTeteDer(btCle, intPos, &H30) + intPos
            If Not btCle.Skip(intPos).Take(btOidRsa.Length).SequenceEqual(btOidRsa) Then Return Nothing
            intPos = intFinAlgo
            LireEnTeteDer(btCle, intPos, &H3)
            intPos += 1 ' nombre de bits inutilisés de la BIT STRING
            LireEnTeteDer(btCle, intPos, &H30)
            Dim rsa As New RSACryptoServiceProvider
            rsa.ImportParameters(New RSAParameters With {.Modulus = LireEntierDer(btCle, intPos), .Exponent = LireEntierDer(btCle, intPos)})
            Return rsa
        Catch
            Return Nothing
        End Try
    End Function

    ' Lit l'en-tête DER (étiquette attendue, longueur) et rend la longueur du contenu.
    Private Function LireEnTeteDer(ByVal btDer As Byte(), ByRef intPos As Integer, ByVal btEtiquette As Byte) As Integer
        If btDer(intPos) <> btEtiquette Then Throw New CryptographicException("Structure DER inattendue")
        Dim intLongueur As Integer = btDer(intPos + 1)
        intPos += 2
        If intLongueur > &H7F Then
            Dim intNbOctets As Integer = intLongueur And &H7F
            intLongueur = 0
            For i As Integer = 1 To intNbOctets
                intLongueur = intLongueur * 256 + btDer(intPos)
                intPos += 1
            Next
        End If
        Return intLongueur
    End Function

    Private Function LireEntierDer(ByVal btDer As Byte(), ByRef intPos As Integer) As Byte()
        Dim intLongueur As Integer = LireEnTeteDer(btDer, intPos, &H2)
        Dim btEntier As Byte() = btDer.Skip(intPos).Take(intLongueur).SkipWhile(Function(bt) bt = 0).ToArray
        intPos += intLongueur
        Return btEntier
    End Function

    ''' <summary>
    ''' Vérifie la signature RSA (Base64) d'un condensé (Base64) avec la clé publique du certificat
    ''' serveur que tient le code (gstrB64CertificatZALVINIA). strErreur reçoit la cause d'un échec.
    ''' </summary>
    Public Function VerifySignatureFromSitePublic(ByVal strHashB64 As String, ByVal strSignatureB64 As String, ByRef strErreur As String, ByVal strAlgoHash As String) As Boolean
        Try
            Dim certificat As New X509Certificate2(Convert.FromBase64String(ZALVINIA.gstrB64CertificatZALVINIA))
            Return CType(certificat.PublicKey.Key, RSACryptoServiceProvider).VerifyHash(Convert.FromBase64String(strHashB64), CryptoConfig.MapNameToOID(strAlgoHash), Convert.FromBase64String(strSignatureB64))
        Catch ex As Exception
            strErreur = ex.Message
            Return False
        End Try
    End Function

#End Region

#Region "XML"

    ''' <summary>L'objet sérialisé en XML (déclaration UTF-8, sans BOM).</summary>
    Public Function SerializeObjectToXML(ByVal objSource As Object, ByVal tpObjet As Type) As String
        Using ms As New MemoryStream
            Using xw As XmlWriter = XmlWriter.Create(ms, New XmlWriterSettings With {.Encoding = New UTF8Encoding(False)})
                Dim serialiseur As New XmlSerializer(tpObjet)
                serialiseur.Serialize(xw, objSource)
            End Using
            Return Encoding.UTF8.GetString(ms.ToArray)
        End Using
    End Function

    Public Function DeserializeXMLToObject(ByVal strXml As String, ByVal tpObjet As Type) As Object
        Using sr As New StringReader(strXml)
            Return New XmlSerializer(tpObjet).Deserialize(sr)
        End Using
    End Function

    Private ReadOnly dicSchemasXsd As New Dictionary(Of String, XmlSchemaSet)

    ''' <summary>
    ''' Le fichier est-il écrit pour ce schéma ? Le schéma (strXsd, ".xsd" ajouté s'il manque) est
    ''' lu à côté du programme ; le fichier répond quand son élément racine est un élément global
    ''' de ce schéma (même nom, même espace de noms). Le détail des écarts au schéma est l'affaire
    ''' de ValidationFichierXML.
    ''' </summary>
    Public Function isValidFichierXML(ByVal strFichier As String, ByVal strXsd As String) As Boolean
        Try
            If Not strXsd.EndsWith(".xsd", StringComparison.OrdinalIgnoreCase) Then strXsd &= ".xsd"
            Dim schemas As XmlSchemaSet = Nothing
            SyncLock dicSchemasXsd
                If Not dicSchemasXsd.TryGetValue(strXsd, schemas) Then
                    schemas = New XmlSchemaSet
                    schemas.Add(Nothing, Path.Combine(My.Application.Info.DirectoryPath, strXsd))
                    schemas.Compile()
                    dicSchemasXsd.Add(strXsd, schemas)
                End If
            End SyncLock
            Using lecteur As XmlReader = XmlReader.Create(strFichier, New XmlReaderSettings With {.XmlResolver = Nothing, .DtdProcessing = DtdProcessing.Ignore})
                lecteur.MoveToContent()
                Return schemas.GlobalElements.Contains(New XmlQualifiedName(lecteur.LocalName, lecteur.NamespaceURI))
            End Using
        Catch
            Return False
        End Try
    End Function

#End Region

#Region "RIB et IBAN"

    ''' <summary>
    ''' 97 moins le reste modulo 97 du RIB lu comme un nombre (lettres du compte remplacées comme
    ''' le veut la norme RIB : A,J=1 B,K,S=2 ... I,R,Z=9). Avec "00" en place de la clé, c'est la
    ''' clé à ajouter (97 - (89 x banque + 15 x guichet + 3 x compte) mod 97) ; pour un RIB juste,
    ''' clé comprise, c'est "97". Un caractère hors chiffres et lettres donne "".
    ''' </summary>
    Public Function GeneralControlerRib(ByVal strRib As String) As String
        Const SYMBOLES As String = "0123456789ABCDEFGHIJKLMNOPQRSTUVWXYZ"
        Const VALEURS As String = "012345678912345678912345678923456789"
        Dim intReste As Integer = 0
        For Each c As Char In If(strRib, "").ToUpper
            Dim intIndice As Integer = SYMBOLES.IndexOf(c)
            If intIndice < 0 Then Return String.Empty
            intReste = (intReste * 10 + AscW(VALEURS(intIndice)) - AscW("0"c)) Mod 97
        Next
        Return (97 - intReste).ToString("00")
    End Function

    ''' <summary>Un RIB de 23 caractères écrit "banque guichet compte clé" ; toute autre valeur revient sans ses espaces.</summary>
    Public Function GeneralFormaterRIB(ByVal strRib As String) As String
        Dim strValeur As String = If(strRib, "").Replace(" ", "")
        If strValeur.Length <> 23 Then Return strValeur
        Return strValeur.Substring(0, 5) & " " & strValeur.Substring(5, 5) & " " & strValeur.Substring(10, 11) & " " & strValeur.Substring(21, 2)
    End Function

    ''' <summary>Un QXBAN écrit par groupes de quatre caractères, comme un IBAN imprimé.</summary>
    Public Function GeneralFormaterQXBAN(ByVal strQXBAN As String) As String
        Return Regex.Replace(If(strQXBAN, "").Replace(" ", ""), ".{4}(?!$)", "$0 ")
    End Function

    ''' <summary>IBAN masqué pour les journaux : pays, clé et quatre derniers caractères visibles.</summary>
    Public Function GeneralCaviarderIban(ByVal strIban As String) As String
        Dim strValeur As String = If(strIban, "")
        If strValeur.Length <= 8 Then Return strValeur
        Return strValeur.Substring(0, 4) & New String("*"c, strValeur.Length - 8) & strValeur.Substring(strValeur.Length - 4)
    End Function

    ''' <summary>Les comptes tenus chez Palatine (BIC BSPFFRPP) : numéro de compte vers DOS_CODE.</summary>
    Public Function RecalculComptesPalatine() As Dictionary(Of String, String)
        Dim dicComptes As New Dictionary(Of String, String)
        Dim dtComptes As DataTable = BaseDeDonnees.RecupererDonneesBase("SELECT DOS_CODE, DOS_COMPTE, DOS_BIC FROM DOMICILIATION_SOCIETE", AccesModules.ListeModule.ModuleSociete.BDD(), True, Nothing, -1, Nothing, Nothing)
        If dtComptes IsNot Nothing Then
            For Each drCompte As DataRow In dtComptes.Rows
                Dim strCompte As String = TransformeCStr(drCompte("DOS_COMPTE"), False, True)
                If TransformeCStr(drCompte("DOS_BIC"), False, True).ToUpper.StartsWith("BSPFFRPP") AndAlso Not dicComptes.ContainsKey(strCompte) Then
                    dicComptes.Add(strCompte, TransformeCStr(drCompte("DOS_CODE")))
                End If
            Next
        End If
        Return dicComptes
    End Function

#End Region

#Region "Accès aux bases"

    ''' <summary>Mot de passe des bases Access : BPEuro.ini [ACCESS] Password.</summary>
    Public Function getBddPass() As String
        Return LireFichierINI(gstrPathBPEuroIni, "ACCESS", "Password", "")
    End Function

    ''' <summary>Compte SQL Server : BPEuro.ini [SQL] Login.</summary>
    Public Function getBddLoginSQLServer() As String
        Return LireFichierINI(gstrPathBPEuroIni, "SQL", "Login", "")
    End Function

    ''' <summary>Mot de passe SQL Server : BPEuro.ini [SQL] Password.</summary>
    Public Function getBddPassSQLServer() As String
        Return LireFichierINI(gstrPathBPEuroIni, "SQL", "Password", "")
    End Function

#End Region

End Module

Partial Public Module GestionDesFichiersIni

    Public gstrPathBPEuroIni As String = My.Application.Info.DirectoryPath & "\BPEuro.ini"

End Module

Imports System.Collections.Generic
Imports System.Text
Imports System.Reflection
Imports System.IO
Imports System.Xml.Serialization
Imports System.Security
Imports System.Security.Principal
Imports System.Security.Permissions
Imports System.Security.Cryptography
Imports System.Linq
Imports System.Security.Cryptography.X509Certificates
Imports System.Windows.Forms
Imports System.Runtime.InteropServices

Partial Public Module ZALVINIA

    Partial Public Class Message
        ''' <summary>
        ''' Picks the certificate first. In admin mode it uses the embedded base64 certificate
        ''' gstrB64CertificatZALVINIA and its public key. Otherwise it uses the suite's P12
        ''' certificate and its private key. It then decrypts _Order_Data with the AES key addressed
        ''' to this recipient and deserializes the result as a ZalviniaResponse. It returns Nothing
        ''' on any exception or when no key entry matches.
        ''' </summary>
        <System.Reflection.Obfuscation(Exclude:=False, Feature:="preset(maximum);")>
        Public Function GetZalviniaResponse(Optional blnChiffreParAdmin As Boolean = False) As ZALVINIA.ZalviniaResponse
            Dim X509Respo As X509Certificate2 = Nothing
            If blnChiffreParAdmin Then X509Respo = New X509Certificate2(Convert.FromBase64String(gstrB64CertificatZALVINIA)) Else X509Respo = RecupererP12SuiteZALVINIA(Nothing, "")
            Dim strB64_Sev2Certif As String = Convert.ToBase64String(X509Respo.GetRawCertData())
            ' In admin mode the AES key is taken as is, so this public key is never used to
            ' decrypt.
            Dim rsaSev2 As RSACryptoServiceProvider = If(blnChiffreParAdmin, X509Respo.PublicKey.Key, X509Respo.PrivateKey)
            Dim strId_Sev2 As String = gstrId
            Try
                For Each Item As ZALVINIA.AesKey In _Aes_Keys
                    ' With gstrId Nothing, the first entry is taken whatever its recipient. In
                    ' admin mode only "admin" entries match, otherwise only entries for gstrId.
                    ' With gstrId "X" and entries [admin, X], normal mode picks the second one.
                    ' The key is decrypted with RSA OAEP, except in admin mode and for the id
                    ' "SUITE_PIPO", which read Key_Aes unchanged.
                    If strId_Sev2 Is Nothing OrElse Item.Destinataire_Id = If(blnChiffreParAdmin, "admin", strId_Sev2) Then

                        'Déchiffrement de la clef AES
                        Dim btAesKey As Byte() = If(strId_Sev2 = "SUITE_PIPO" OrElse blnChiffreParAdmin, Item.Key_Aes, rsaSev2.Decrypt(Item.Key_Aes, True))

                        'Déchiffrement des données
                        Dim btDonneesReponse As Byte() = General.DecryptFromMemoryAES(_Order_Data, btAesKey, New UTF8Encoding().GetBytes("LApoilATTITUDE17"))

                        'Désérialisation du flux
                        Dim stmXml As New MemoryStream(btDonneesReponse)
                        Dim strXml As String = New UTF8Encoding().GetString(stmXml.ToArray)
                        Dim ser As New XmlSerializer(GetType(ZALVINIA.ZalviniaResponse))
                        ' The stream was built over the decrypted bytes, so it is read from
                        ' position 0. Malformed XML throws and ends in Nothing.
                        Dim objResponse As ZALVINIA.ZalviniaResponse = ser.Deserialize(stmXml)

                        ' Only the first matching entry is tried. If decrypting it fails, the
                        ' Catch returns Nothing and later entries are never reached.
                        Return objResponse
                    End If
                Next
            Catch ex As Exception
                Return Nothing
            End Try
            ' Reached when no entry in _Aes_Keys names this recipient.
            Return Nothing
        End Function
    End Class

    ''' <summary>
    ''' Holds one AES key per recipient. The key bytes are the element text, written as base64, and
    ''' the recipient id is an attribute.
    ''' </summary>
    <XmlType("Aes_Key")>
    Public Class AesKey
        Public Sub New()
        End Sub
        Public Sub New(ByVal btKeyAes As Byte(), ByVal strZalviniaId As String)
            Key_Aes = btKeyAes
            Destinataire_Id = strZalviniaId
        End Sub

        <XmlText>
        Property Key_Aes As Byte()
        <XmlAttribute>
        Property Destinataire_Id As String
    End Class

    Public Structure MiniProfil
        Public Sub New(ByVal strIdSem As String, ByVal strDosCodes As String, ByVal blnZip As Boolean)
            IdSmartphone = strIdSem
            DosCodes = strDosCodes
            ZIP = blnZip
        End Sub
        Property IdSmartphone As String
        Property DosCodes As String
        Property ZIP As Boolean
        ''' <summary>
        ''' Returns the smartphone id, so a list of profiles shows ids.
        ''' </summary>
        Public Overrides Function ToString() As String
            Return IdSmartphone
        End Function
    End Structure

    Public Class Fichier_Mini
        Public Sub New()
        End Sub
        ''' <summary>
        ''' HashB64 stays Nothing when the caller gives no hash.
        ''' </summary>
        Public Sub New(strFichierPP As String, strDestinatairePP As String, blnZipPP As Boolean, Optional strHashB64 As String = Nothing)
            Fichier = strFichierPP
            Destinataires = strDestinatairePP
            Zip = blnZipPP
            HashB64 = strHashB64
        End Sub
        Property Fichier As String
        Property Destinataires As String
        Property HashB64 As String
        Property Zip As Boolean
    End Class

    ''' <summary>
    ''' Each message type fills only its own fields, and the rest stay Nothing. XmlSerializer writes
    ''' no element for a null reference member, so only the populated fields go on the wire.
    ''' </summary>
    <XmlType("Zalvinia_Request")>
    Public Class ZalviniaRequest
        Inherits Defaut_Message_ZALVINIA
        Public Sub New()
        End Sub
        Public Sub New(ByVal typeFichier As Type_Message_ZALVINIA,
                       Optional ByVal strOTA As String = Nothing,
                       Optional ByVal btClef As Byte() = Nothing,
                       Optional ByVal btSign As Byte() = Nothing,
                       Optional ByRef strProfilSE As String = Nothing)
            ' Uses the round-trip format with seven fractional digits and the local UTC offset.
            ' The invariant culture keeps the separators independent of the user's locale.
            Timestamp = Now.ToString("yyyy-MM-ddTHH:mm:ss.fffffffK", System.Globalization.CultureInfo.InvariantCulture)
            Select Case typeFichier
                Case ZALVINIA.Type_Message_ZALVINIA.CREATION_OTA
                    ProfilSE = strProfilSE
                Case ZALVINIA.Type_Message_ZALVINIA.ENROLLMENT_SEM
                    Ota = strOTA
                    Os = "TEST DE CHARGE"
                    ' Exports the suite certificate's public key as XML, without private
                    ' parameters, and tags it XML_KEY.
                    PublicKK = New PublicY(RecupererP12SuiteZALVINIA(Nothing, "").PublicKey.Key.ToXmlString(False), TypeCryptage.XML_KEY)
                    Version_Sem = "0"
                Case ZALVINIA.Type_Message_ZALVINIA.SYNC_FLUX
                    Order_Ids = New List(Of Order_Id)
                Case ZALVINIA.Type_Message_ZALVINIA.ENROLLMENT_SEV2
                    ' Sends the raw certificate data together with the admin authorization and
                    ' signature that the caller passed as btClef and btSign.
                    X509_Certificate = RecupererP12SuiteZALVINIA(Nothing, "").GetRawCertData()
                    Autorisation_Admin_SEv2 = btClef
                    Signature_Admin = btSign
                    Matricule = AccesModules.AccesModule.NumeroSerie.Matricule
                Case ZALVINIA.Type_Message_ZALVINIA.SYNC_SEM
                    ' Building this request touches the database. Only smartphones whose PROFIL_SE
                    ' is found in ZALVINIA_VALID_PROFIL become Sem entries. A profile without
                    ' validation or relevé rights has its rows purged from the matching table.
                    Dim drvZALVINIA_SMARTPHONES As DataRowView() = BaseDeDonnees.RecupererDonneesBaseMemoire(Nothing, Nothing, BaseDeDonnees.ListeBDDMemoire.ZALVINIA_SMARTPHONES, True, Nothing)
                    Sems = New List(Of Sem)
                    Matricule = AccesModules.AccesModule.NumeroSerie.Matricule
                    For Each drvZalviniaOta As DataRowView In drvZALVINIA_SMARTPHONES
                        'Si le profil SE existe dans la table des profils valides, alors ajout dans la liste 
                        Dim drvSemValid As DataRowView() = BaseDeDonnees.RecupererDonneesBaseMemoire({drvZalviniaOta("PROFIL_SE")}, {"PROFIL_SE"}, BaseDeDonnees.ListeBDDMemoire.ZALVINIA_VALID_PROFIL, True, Nothing)
                        If drvSemValid.Length > 0 Then
                            Dim Sem As New Sem
                            Sem.Ota = General.TransformeCStr(drvZalviniaOta("OTP"), False, True)
                            ' A profile "P1" with comment "test" gives the name "P1 (test)".
                            Sem.Nom = General.TransformeCStr(drvZalviniaOta("PROFIL_SE"), False, True) + " (" + General.TransformeCStr(drvZalviniaOta("COMMENTAIRE"), False, True) + ")"
                            ' Rights come from the first matching valid-profile row only.
                            Sem.Droit = New ZALVINIA.DroitZALVINIA(CBool(drvSemValid(0)("VALIDATION")), CBool(drvSemValid(0)("RELEVE")))
                            Sems.Add(Sem)
                            If Not Sem.Droit.Validation Then
                                ' The OR clause also deletes rows for any id missing from
                                ' SMARTPHONES. Each pass therefore cleans up orphans as well as
                                ' this device's rows.
                                BaseDeDonnees.ExecuterRequete("DELETE FROM DESTINATAIRE_FILE_ZALVINIA WHERE ID_SMARTPHONE = '" + Replace(General.TransformeCStr(drvZalviniaOta("ID_ZALVINIA"), False, True), "'", "''") + "' OR ID_SMARTPHONE NOT IN (SELECT ID_ZALVINIA FROM SMARTPHONES)", AccesModules.ListeModule.ModuleZALVINIA.BDD(), True, Nothing, True, -1, Nothing)
                            End If
                            If Not Sem.Droit.Releve Then
                                BaseDeDonnees.ExecuterRequete("DELETE FROM SYNC_REL_ZALVINIA WHERE ID_SMARTPHONE = '" + Replace(General.TransformeCStr(drvZalviniaOta("ID_ZALVINIA"), False, True), "'", "''") + "' OR ID_SMARTPHONE NOT IN (SELECT ID_ZALVINIA FROM SMARTPHONES)", AccesModules.ListeModule.ModuleZALVINIA.BDD(), True, Nothing, True, -1, Nothing)
                            End If
                        End If
                    Next
                Case ZALVINIA.Type_Message_ZALVINIA.DELETE_OTA
                    Ota = strOTA
                Case ZALVINIA.Type_Message_ZALVINIA.SYNCHRO_COMPLETE
                    Sems = ZALVINIA.LoadListeOTA(False)
                Case ZALVINIA.Type_Message_ZALVINIA.DATE_RECEPTION_RELEVE
                    Sems = ZALVINIA.LoadListeSmartId(True)
                Case ZALVINIA.Type_Message_ZALVINIA.SYNC_ACTION_FLUX
                    ' Asks for transport acknowledgement.
                    Version = New Version_Sev2(True)
                ' These types, and any type with no Case such as TEST, carry only the Timestamp.
                Case ZALVINIA.Type_Message_ZALVINIA.RECEPTION_FLUX
                Case ZALVINIA.Type_Message_ZALVINIA.RECEPTION_RELEVE
                Case ZALVINIA.Type_Message_ZALVINIA.ACK_ACTION_FLUX
                Case ZALVINIA.Type_Message_ZALVINIA.ACTION_FLUX
            End Select
        End Sub

        ''' <summary>
        ''' Set by the typed constructor. The parameterless one leaves it Nothing so deserialization
        ''' can fill it.
        ''' </summary>
        Property Timestamp As String = Nothing
        Property Autorisation_Admin_SEv2 As Byte() = Nothing
        Property Signature_Admin As Byte()
        Property X509_Certificate As Byte() = Nothing
        Property Ota As String = Nothing
        Property Matricule As String = Nothing
        Property Os As String = Nothing
        Property Version_Sem As String = Nothing
        ''' <summary>
        ''' Written as the element Public_Key.
        ''' </summary>
        <XmlElement("Public_Key")>
        Property PublicKK As PublicY = Nothing
        Property Sems As List(Of Sem) = Nothing
        Property ProfilSE As String = Nothing
        Property Order_Ids As List(Of Order_Id) = Nothing
        Property Version As Version_Sev2 = Nothing

        ''' <summary>
        ''' Serializes this object to UTF-8 XML and encrypts the text with AES. The passphrase
        ''' gbtCurrentAESKey is shared with ZalviniaResponse.GetBytes. Whichever call runs first
        ''' creates it, and later requests and responses reuse the same key until it is reset
        ''' elsewhere.
        ''' </summary>
        <System.Reflection.Obfuscation(Exclude:=False, Feature:="preset(maximum);")>
        Public Overrides Function GetBytes(Optional ByVal blnZip As Boolean = False) As Byte()
            'Création de l'xml from objet
            Dim stmXml As New MemoryStream()
            ' Me.GetType() serializes the runtime type, so a subclass is written with its own
            ' members.
            Dim ser As New XmlSerializer(Me.GetType())
            ser.Serialize(stmXml, Me)
            Dim strXml As String = System.Text.Encoding.UTF8.GetString(stmXml.ToArray())
            ' The XML has already been copied into strXml, so the stream can be released here.
            stmXml.Flush() : stmXml.Close() : stmXml.Dispose()
            'Génération de la clé AES
            If gbtCurrentAESKey Is Nothing Then
                ' Generated lazily, as the UTF-8 bytes of a 32-character RandomString.
                gbtCurrentAESKey = New UTF8Encoding().GetBytes(RandomString(32))
            End If
            Dim btPassPhraseAES As Byte() = gbtCurrentAESKey
            ' The salt is a fixed constant. GetZalviniaResponse decrypts with the same value, so
            ' the two must stay identical.
            Dim btSaltAES As Byte() = New UTF8Encoding().GetBytes("LApoilATTITUDE17")
            Dim btFileContentEncrypted As Byte() = EncryptTextToMemoryAES(strXml, btPassPhraseAES, btSaltAES)
            Return btFileContentEncrypted
        End Function
    End Class

    Public Class Version_Sev2

        Public Sub New()
        End Sub
        ''' <summary>
        ''' Sent with SYNC_ACTION_FLUX requests, which pass True.
        ''' </summary>
        Public Sub New(blnAckTransport As Boolean)
            Ack_Transport = blnAckTransport
        End Sub

        Property Ack_Transport As Boolean = False
    End Class

    ''' <summary>
    ''' Produced by GetBytes with the same AES scheme as requests. On the receiving side,
    ''' Message.GetZalviniaResponse decrypts it and deserializes it into this type.
    ''' </summary>
    <XmlType("Zalvinia_Response")>
    Public Class ZalviniaResponse
        Inherits Defaut_Message_ZALVINIA
        Public Sub New()
        End Sub
        Property Timestamp As String
        Property Id_Sev2 As String = Nothing
        Property Id_Sem As String = Nothing
        Property Sev2_Public_Key As List(Of PublicY)
        Property Code_Banque As String = Nothing
        Property Ota As String = Nothing
        Property Autorisation_Admin_SEv2 As Byte()
        Property Signature_Admin As Byte()
        ''' <summary>
        ''' A Date cannot be null, so this starts as 01/01/0001 and is always serialized.
        ''' </summary>
        Property Date_Synchro As Date = Nothing
        Property Dates_Synchros As List(Of DateSynchroReleve) = Nothing
        Property Zalvinia_Xmls As List(Of Zalvinia_Xml)
        Property Order_Ids As List(Of Order_Id)
        Property Sems As List(Of Sem)

        ''' <summary>
        ''' Follows the same steps as ZalviniaRequest.GetBytes, with the shared key and the same
        ''' fixed salt. Changing one without the other breaks decryption between the two sides.
        ''' </summary>
        <System.Reflection.Obfuscation(Exclude:=False, Feature:="preset(maximum);")>
        Public Overrides Function GetBytes(Optional ByVal blnZip As Boolean = False) As Byte()

            'Création de l'xml from objet
            Dim stmXml As New MemoryStream()
            Dim ser As New XmlSerializer(Me.GetType())
            ser.Serialize(stmXml, Me)
            Dim strXml As String = System.Text.Encoding.UTF8.GetString(stmXml.ToArray())
            stmXml.Flush() : stmXml.Close() : stmXml.Dispose()

            'Génération de la clé AES
            If gbtCurrentAESKey Is Nothing Then
                gbtCurrentAESKey = New UTF8Encoding().GetBytes(RandomString(32))
            End If
            Dim btPassPhraseAES As Byte() = gbtCurrentAESKey
            ' Must equal the salt used in ZalviniaRequest.GetBytes and GetZalviniaResponse.
            Dim btSaltAES As Byte() = New UTF8Encoding().GetBytes("LApoilATTITUDE17")
            Dim btFileContentEncrypted As Byte() = EncryptTextToMemoryAES(strXml, btPassPhraseAES, btSaltAES)
            Return btFileContentEncrypted
        End Function

    End Class

    ''' <summary>
    ''' The key text is the element content and its format is the Type attribute. The parameterless
    ''' constructor leaves Type as None and Key as Nothing.
    ''' </summary>
    Public Class PublicY
        Public Sub New()
        End Sub
        Public Sub New(strKey As String, tp As TypeCryptage)
            Key = strKey : Type = tp
        End Sub
        <XmlText>
        Property Key As String = Nothing
        <XmlAttribute>
        Property Type As TypeCryptage = TypeCryptage.None
    End Class

End Module

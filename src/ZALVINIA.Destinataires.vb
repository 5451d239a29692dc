' Works out which smartphones a message goes to, and builds the message envelopes sent to them.
' Recipients are ';'-separated strings of device IDs. They are built from profiles or
' mini-profiles through ListeSmartphonesProfil, which reads the in-memory ZALVINIA_SMARTPHONES
' table, or taken from the SMARTPHONES and FLUX_ENVOYE tables in the database.
' CleanListeReleveAEnvoyer narrows the recipients of a statement envelope to devices that still
' need those statements. It does this by comparing a content hash with earlier sends and with each
' device's last reception date. The Zalvinia_Xml constructor fills the envelope for one message
' type, then runs Clean and usually Signer, in that order.
Imports System.Security
Imports System.Xml.Serialization
Imports System.IO
Imports System.Security.Cryptography
Imports System.Collections.Generic
Imports ComponentFactory.Krypton.Toolkit

Partial Public Module ZALVINIA

    ''' <summary>
    ''' Keeps messages whose recipient string is neither blank nor a lone ";", in their original
    ''' order. Destinataire_Ids must not be Nothing here, because Trim is called on it directly.
    ''' </summary>
    Public Function CleanListFichierAEnvoyer(ByVal lstFichier As List(Of Message)) As List(Of Message)
        Dim lstTmpFichier As New List(Of Message)
        For Each fichier As Message In lstFichier
            If fichier.Destinataire_Ids.Trim <> "" AndAlso fichier.Destinataire_Ids.Trim <> ";" Then
                lstTmpFichier.Add(fichier)
            End If
        Next

        Return lstTmpFichier
    End Function

    ''' <summary>
    ''' Only the first message's recipient string is read, and the filtered result is written back
    ''' to every message. If no device qualifies, every message keeps Destinataire_Ids = Nothing, so
    ''' a later Clean drops them all.
    ''' </summary>
    Public Sub CleanListeReleveAEnvoyer(ByRef tsX As Zalvinia_Xml)
        If tsX.Messages.Count = 0 Then Exit Sub

        Dim strDestinataire As String = tsX.Messages.Item(0).Destinataire_Ids

        Dim lstReleve As New List(Of Releve)
        For Each msg As Message In tsX.Messages
            ' Recipients are cleared first so that the early exit below leaves the envelope with
            ' no addressed messages.
            msg.Destinataire_Ids = Nothing
            lstReleve.Add(msg.orderDataClair)
        Next

        Dim xs As New XmlSerializer(GetType(List(Of Releve)))
        Dim ms As New MemoryStream
        xs.Serialize(ms, lstReleve)

        ' This is a SHA-1 hash of the serialized statement list, in Base64. With the device ID it
        ' forms the key in ZALVINIA_SYNC_REL_ZALVINIA. The same statements in a different order give a
        ' different hash.
        Dim crypto As SHA1 = New SHA1Managed()
        Dim strB64H As String = Convert.ToBase64String(crypto.ComputeHash(ms.ToArray))

        Dim strIdSmartphoneAEnvoyerReleve As String = Nothing
        If Not strDestinataire Is Nothing Then
            Dim strIdSmartphone As String = Nothing
            ' A device is kept if it has no recorded send for this hash, has no entry in
            ' glstDateSynchro, or the recorded DATE_ENVOI day is later than its DateReception.
            ' Example: sent on the 12th with reception on the 10th means the device gets the
            ' statements again; sent on the 10th with reception on the 12th means it is skipped.
            For Each strIdSmartphone In strDestinataire.Split(";"c)
                Dim dateSynchroReleveASmartphone As DateSynchroReleve = glstDateSynchro.Find(Function(dateSynchro) dateSynchro.IdSem = strIdSmartphone)
                Dim _dataRow As DataRowView
                _dataRow = RecupererDonneesDataRowMemoire(New Object() {strB64H, strIdSmartphone}, New String() {"HASH_B64", "ID_SMARTPHONE"}, BaseDeDonnees.ListeBDDMemoire.ZALVINIA_SYNC_REL_ZALVINIA)
                If _dataRow Is Nothing OrElse dateSynchroReleveASmartphone Is Nothing OrElse TransformeCDateTime(_dataRow.Item("DATE_ENVOI")).Date > dateSynchroReleveASmartphone.DateReception Then
                    ' Builds "a;b;c" without a leading separator. The Nothing test works because
                    ' Nothing & "x" gives "x" in VB.
                    If Not strIdSmartphoneAEnvoyerReleve Is Nothing Then strIdSmartphoneAEnvoyerReleve = strIdSmartphoneAEnvoyerReleve & ";"
                    strIdSmartphoneAEnvoyerReleve = strIdSmartphoneAEnvoyerReleve & strIdSmartphone
                End If
            Next
        End If
        If strIdSmartphoneAEnvoyerReleve Is Nothing Then Exit Sub
        For Each msg As Message In tsX.Messages
            msg.Destinataire_Ids = strIdSmartphoneAEnvoyerReleve
        Next
    End Sub

    ''' <summary>
    ''' A separator is added only if the text does not already end with ";", and mini-profiles with
    ''' a Nothing IdSmartphone add nothing. Example: IDs "12", Nothing, "7" give "12;", then "12;"
    ''' again, then "12;7". A trailing ";" is removed at the end.
    ''' </summary>
    Public Function ListeMiniProfilsToListeSmartphones(ByVal groupeProfil As List(Of MiniProfil)) As String
        Dim strListeSmartphone As String = ""

        For Each mini As MiniProfil In groupeProfil
            If strListeSmartphone.Length > 0 AndAlso Not strListeSmartphone.EndsWith(";") Then strListeSmartphone = strListeSmartphone & ";"
            If Not mini.IdSmartphone Is Nothing Then strListeSmartphone = strListeSmartphone & mini.IdSmartphone
        Next
        If strListeSmartphone.EndsWith(";") Then strListeSmartphone = strListeSmartphone.Substring(0, strListeSmartphone.Length - 1)

        Return strListeSmartphone
    End Function

    ''' <summary>
    ''' Joins the device lists of each profile name. Example: profile A gives "3;5", B gives Nothing
    ''' and C gives "". The text becomes "3;5", then "3;5;", which stays as it is for C, and the
    ''' last ";" is stripped to give "3;5".
    ''' </summary>
    Public Function ListeProfilsToListeSmartphones(ByVal strProfils As String()) As String
        Dim strListeSmartphone As String = ""

        For Each strProfil As String In strProfils
            If strListeSmartphone.Length > 0 AndAlso Not strListeSmartphone.EndsWith(";") Then strListeSmartphone = strListeSmartphone & ";"
            Dim strListeSmartphonesProfil As String = ListeSmartphonesProfil(strProfil)
            If Not strListeSmartphonesProfil Is Nothing Then strListeSmartphone = strListeSmartphone & strListeSmartphonesProfil
        Next
        If strListeSmartphone.EndsWith(";") Then strListeSmartphone = strListeSmartphone.Substring(0, strListeSmartphone.Length - 1)

        Return strListeSmartphone
    End Function

    ''' <summary>
    ''' Does the same join as the public overload, but takes the profile names as one ';'-separated
    ''' string. An empty segment is passed to ListeSmartphonesProfil as an empty profile name.
    ''' </summary>
    Private Function ListeProfilsToListeSmartphones(ByVal strDestinataires As String) As String
        Dim strListeSmartphone As String = ""

        For Each strProfil As String In strDestinataires.Split(";"c)
            If strListeSmartphone.Length > 0 AndAlso Not strListeSmartphone.EndsWith(";") Then strListeSmartphone = strListeSmartphone & ";"
            Dim strListeSmartphonesProfil As String = ListeSmartphonesProfil(strProfil)
            If Not strListeSmartphonesProfil Is Nothing Then strListeSmartphone = strListeSmartphone & strListeSmartphonesProfil
        Next
        If strListeSmartphone.EndsWith(";") Then strListeSmartphone = strListeSmartphone.Substring(0, strListeSmartphone.Length - 1)

        Return strListeSmartphone
    End Function

    ''' <summary>
    ''' Returns the ID_ZALVINIA of the SMARTPHONES row with this numeric ID. Input that is not
    ''' numeric, or an ID with no row, gives Nothing.
    ''' </summary>
    Public Function RecupererID_TSSsmartphone(ByVal strIDsmartphone As String) As String

        Dim lngIdSmartphone As Long
        ' Parsing into a Long means only digits are put into the SQL text below.
        If Not Long.TryParse(strIDsmartphone, lngIdSmartphone) Then Return Nothing

        Dim dt As DataTable = RecupererDonneesBase("SELECT ID_ZALVINIA FROM SMARTPHONES WHERE ID = " & lngIdSmartphone.ToString, AccesModules.ListeModule.ModuleZALVINIA.BDD, True)

        If Not dt Is Nothing AndAlso dt.Rows.Count > 0 Then
            Return dt.Rows(0).Item("ID_ZALVINIA").ToString
        Else
            Return Nothing
        End If

    End Function

    ''' <summary>
    ''' Works like RecupererID_TSSsmartphone but returns the PROFIL_SE column, with the same Nothing
    ''' cases.
    ''' </summary>
    Public Function RecupererProfilSeAssocierAvecSmartphone(ByVal strIDsmartphone As String) As String

        Dim lngIdSmartphone As Long
        If Not Long.TryParse(strIDsmartphone, lngIdSmartphone) Then Return Nothing

        Dim dt As DataTable = RecupererDonneesBase("SELECT PROFIL_SE FROM SMARTPHONES WHERE ID = " & lngIdSmartphone.ToString, AccesModules.ListeModule.ModuleZALVINIA.BDD, True)

        If Not dt Is Nothing AndAlso dt.Rows.Count > 0 Then
            Return dt.Rows(0).Item("PROFIL_SE").ToString
        Else
            Return Nothing
        End If

    End Function

    ''' <summary>
    ''' Looks up the profile in the in-memory ZALVINIA_SMARTPHONES table by ID_ZALVINIA rather than
    ''' by the numeric database ID.
    ''' </summary>
    Public Function RecupererProfilSeAssocierAvecSmartphoneZALVINIA(ByVal strIdTSSsmartphone As String) As String

        Return CStr(RecupererDonneeChampMemoire(ListeBDDMemoire.ZALVINIA_SMARTPHONES, "PROFIL_SE", New Object() {strIdTSSsmartphone}, New String() {"ID_ZALVINIA"}))

    End Function

    Public Function RecupererProfilSeAvecSmartphone() As String()
        Dim drs As DataRowView() = RecupererDonneesBaseMemoire(Nothing, Nothing, ListeBDDMemoire.ZALVINIA_SMARTPHONES, True)

        Dim lstTmpProfil As New List(Of String)
        For Each dr As DataRowView In drs
            ' This returns each profile in ZALVINIA_VALID_PROFIL that is used by at least one
            ' smartphone, once each, in order of first appearance.
            If RecupererDonneesBaseMemoire(New Object() {dr.Item("PROFIL_SE")}, {"PROFIL_SE"}, ListeBDDMemoire.ZALVINIA_VALID_PROFIL, True).Length > 0 Then
                ' The Contains check keeps duplicates out when several devices share a profile.
                If Not lstTmpProfil.Contains(dr.Item("PROFIL_SE").ToString) Then
                    lstTmpProfil.Add(dr.Item("PROFIL_SE").ToString)
                End If
            End If
        Next

        Return lstTmpProfil.ToArray
    End Function

    ''' <summary>
    ''' Unlike ListeCompleteSmartphones, this counts only devices with STATE "OK" that belong to the
    ''' given profile.
    ''' </summary>
    Public Function ListeSmartphonesProfil(ByVal strProfil As String) As String
        Dim strListeSmartphone As String = ""
        ' Only devices in state "OK" count. The result is Nothing when no device matches, and ""
        ' when devices match but none has an ID_ZALVINIA.
        Dim drs As DataRowView() = RecupererDonneesBaseMemoire(New Object() {"OK", strProfil}, {"STATE", "PROFIL_SE"}, ListeBDDMemoire.ZALVINIA_SMARTPHONES, True)
        If drs.Length > 0 Then
            For Each dr As DataRowView In drs
                ' Rows without an ID_ZALVINIA are skipped, so they add no empty entry to the list.
                If dr.Item("ID_ZALVINIA") Is DBNull.Value Then Continue For
                If strListeSmartphone.Length > 0 AndAlso strListeSmartphone(strListeSmartphone.Length - 1) <> ";" Then strListeSmartphone = strListeSmartphone & ";"
                strListeSmartphone = strListeSmartphone & dr.Item("ID_ZALVINIA".ToString)
            Next
            Return strListeSmartphone
        End If
        Return Nothing
    End Function

    ''' <summary>
    ''' Lists every device that has an ID_ZALVINIA, whatever its state or profile, joined with ";".
    ''' Duplicate IDs are kept.
    ''' </summary>
    Public Function ListeCompleteSmartphones() As String
        Dim lstTmpSmartphone As New List(Of String)

        Dim dt As DataTable = RecupererDonneesBase("SELECT ID_ZALVINIA FROM SMARTPHONES WHERE ID_ZALVINIA IS NOT NULL", AccesModules.ListeModule.ModuleZALVINIA.BDD, True)
        If Not dt Is Nothing Then
            For Each dr As DataRow In dt.Rows
                lstTmpSmartphone.Add(dr.Item("ID_ZALVINIA").ToString)
            Next
        End If

        Dim strSmartphones As String = ""
        For Each strIdSmartphone As String In lstTmpSmartphone
            ' This returns "" when no smartphone has an ID_ZALVINIA.
            If strSmartphones.Trim.Length <> 0 Then strSmartphones = strSmartphones & ";"
            strSmartphones = strSmartphones & strIdSmartphone
        Next
        Return strSmartphones
    End Function

    ''' <summary>
    ''' Returns the distinct devices recorded in FLUX_ENVOYE for this content hash, in first-seen
    ''' order. It returns Nothing rather than an empty list when no rows are found, so callers must
    ''' test for Nothing.
    ''' </summary>
    Public Function RecupererDestinatairesFichier(ByVal strHashB64 As String) As List(Of String)
        Dim lstSmartphone As New List(Of String)
        ' Single quotes are doubled so the hash stays one SQL string literal.
        Dim dt As DataTable = RecupererDonneesBase("SELECT [ID_SMARTPHONE] FROM FLUX_ENVOYE WHERE HASH_B64 = '" & Replace(strHashB64, "'", "''") & "'", AccesModules.ListeModule.ModuleZALVINIA.BDD, True)
        If Not dt Is Nothing AndAlso dt.Rows.Count > 0 Then
            For Each dr As DataRow In dt.Rows
                If Not lstSmartphone.Contains(dr.Item("ID_SMARTPHONE").ToString) Then lstSmartphone.Add(dr.Item("ID_SMARTPHONE").ToString)
            Next

            Return lstSmartphone
        Else
            Return Nothing
        End If
    End Function

    ''' <summary>
    ''' Reads ZALVINIA/TailleMaxPieceJointe from the INI file, defaulting to 500000. Values above
    ''' 10000000 are capped. Lower values are returned as read.
    ''' </summary>
    Public Function GetTailleMaxPieceJointe() As Integer
        Try
            Dim gestionFichierINI As New GestionDesFichiersIni.GestionFichierIni(GestionDesFichiersIni.gstrPathBPEuroIni)
            Dim intTailleMaxPieceJointe As Integer = 500000 '500Ko
            intTailleMaxPieceJointe = CInt(gestionFichierINI.LireINI("ZALVINIA", "TailleMaxPieceJointe", "500000"))
            If intTailleMaxPieceJointe > 10000000 Then Return 10000000 'On ne dépasse pas 10Mo
            Return intTailleMaxPieceJointe
        Catch ex As Exception
            Return 500000 '500Ko
        End Try
    End Function

    ''' <summary>
    ''' Gives message payload types one shared way to turn themselves into bytes, with an optional
    ''' zip flag.
    ''' </summary>
    Public MustInherit Class Defaut_Message_ZALVINIA
        Public MustOverride Function GetBytes(Optional ByVal blnZip As Boolean = False) As Byte()
    End Class

    <XmlInclude(GetType(Releve))>
    <XmlInclude(GetType(Flux))>
    <XmlInclude(GetType(AesKey))>
    Partial Public Class Zalvinia_Xml

        ''' <summary>
        ''' XmlSerializer needs a public parameterless constructor to rebuild the envelope from XML.
        ''' </summary>
        Public Sub New()
        End Sub

        ''' <summary>
        ''' Most parameters apply only to certain message types. The Select below reads only those
        ''' each type needs, builds the message list, then cleans and, for every type except
        ''' ENVOI_RELEVE, signs the envelope.
        ''' </summary>
        Public Sub New(ByVal typeFichier As Type_Message_ZALVINIA, Optional ByVal strText As String = Nothing, Optional ByVal strDestinataires As String = Nothing, Optional ByRef dtData As DataTable = Nothing, Optional ByVal strDosCodes As String = Nothing, Optional ByVal drData As DataRow() = Nothing, Optional ByVal strCheminFichier As String = Nothing, Optional ByVal strOrderId As String = Nothing, Optional ByVal strAction As String = Nothing, Optional ByVal dtDateAction As DateTime = Nothing, Optional ByVal strProfilAction As String = Nothing, Optional ByVal strB64H As String = Nothing, Optional ByVal strOTA As String = Nothing, Optional ByVal btClef As Byte() = Nothing, Optional ByVal btSign As Byte() = Nothing, Optional ByRef strProfilSE As String = Nothing, Optional ByVal strIdSmartphone As String = Nothing, Optional ByVal strSignatures As String = Nothing, Optional ByVal blnZip As Boolean = False)
            Dim blnSigner As Boolean
            ' The round-trip format with offset ("K") keeps the time zone and seven fractional
            ' digits, independent of the machine's culture.
            Timestamp = Now.ToString("yyyy-MM-ddTHH:mm:ss.fffffffK", System.Globalization.CultureInfo.InvariantCulture)
            Id_Emetteur = gstrId
            Type_Order_Data = typeFichier
            gbtCurrentAESKey = Nothing
            blnSigner = True
            ' Types that carry their data in header fields set Messages to Nothing below, so the
            ' envelope is serialized without a message list.
            If Messages Is Nothing Then Messages = New List(Of Message)

            Select Case typeFichier
                Case Type_Message_ZALVINIA.CREATION_OTA
                    Messages.Add(New Message(typeFichier, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, strProfilSE, False, DateTime.MinValue))
                Case Type_Message_ZALVINIA.ENROLLMENT_SEM
                    Messages.Add(New Message(typeFichier, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, strOTA, Nothing, Nothing, Nothing, False, DateTime.MinValue))
                Case Type_Message_ZALVINIA.ENROLLMENT_SEV2
                    Messages.Add(New Message(typeFichier, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, btClef, btSign, Nothing, False, DateTime.MinValue))
                Case Type_Message_ZALVINIA.SYNC_SEM
                    ' The old reference date is "RESYNCHRO" when the synchro check is turned off.
                    ' Otherwise it is the stored AUTH_SEV2 DATE_REFERENCE, or "FIRST_LAUNCH" when
                    ' none is stored.
                    If gblnDesactivationCheckSynchroZALVINIA Then
                        Ancienne_Date_De_Reference = "RESYNCHRO"
                    Else
                        Ancienne_Date_De_Reference = TransformeCStr(RecupererDonneeChamp(AccesModules.ListeModule.ModuleZALVINIA.BDD, "AUTH_SEV2", "DATE_REFERENCE", "", "", Nothing, Nothing), True, True)
                    End If
                    If Ancienne_Date_De_Reference Is Nothing Then Ancienne_Date_De_Reference = "FIRST_LAUNCH"
                    Nouvelle_Date_De_Reference = Now.ToString("yyyy-MM-ddTHH:mm:ss.fffffffK", System.Globalization.CultureInfo.InvariantCulture)
                    Messages.Add(New Message(typeFichier, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, False, DateTime.MinValue))
                Case Type_Message_ZALVINIA.RECEPTION_RELEVE
                    Messages = Nothing
                    Date_Last_Sync = Now.AddYears(-10)
                Case Type_Message_ZALVINIA.SYNC_FLUX
                    ' A SYNC_FLUX envelope carries a message of type SYNC_ACTION_FLUX, not of its
                    ' own type.
                    Messages.Add(New Message(Type_Message_ZALVINIA.SYNC_ACTION_FLUX, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, False, DateTime.MinValue))
                Case Type_Message_ZALVINIA.ACTION_FLUX
                    Messages = Nothing
                    Me.Action = strAction
                    Order_Id = strOrderId
                    IdSems = strIdSmartphone
                Case Type_Message_ZALVINIA.ENVOI_FLUX
                    Dim dtDateEnvoi As DateTime = DateTime.MinValue
                    Messages.Add(New Message(typeFichier, Nothing, strDestinataires, strCheminFichier, Nothing, Nothing, strB64H, Nothing, Nothing, Nothing, Nothing, blnZip, dtDateEnvoi))
                    ' Timestamp is overwritten with dtDateEnvoi as it stands after the message is
                    ' built, replacing the creation time set above.
                    If Messages.Count > 0 Then Timestamp = dtDateEnvoi.ToString("yyyy-MM-ddTHH:mm:ss.fffffffK", System.Globalization.CultureInfo.InvariantCulture)
                Case Type_Message_ZALVINIA.RECEPTION_FLUX
                    Messages = Nothing
                    Order_Id = strOrderId
                Case Type_Message_ZALVINIA.ENVOI_RELEVE
                    ' Statement envelopes skip Signer. Each comma-separated file code becomes one
                    ' message, so "A1,B2" gives two messages with the same recipients. strDosCodes
                    ' must not be Nothing.
                    blnSigner = False
                    For Each strDosCode As String In strDosCodes.Split(","c)
                        Messages.Add(New Message(typeFichier, Nothing, strDestinataires, Nothing, Nothing, strDosCode, Nothing, Nothing, Nothing, Nothing, Nothing, blnZip, DateTime.MinValue))
                    Next
                Case Type_Message_ZALVINIA.DATE_RECEPTION_RELEVE
                    Messages.Add(New Message(typeFichier, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, False, DateTime.MinValue))
                Case Type_Message_ZALVINIA.SYNC_ACTION_FLUX
                    Messages.Add(New Message(typeFichier, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, False, DateTime.MinValue))
                Case Type_Message_ZALVINIA.ACK_ACTION_FLUX
                    Messages = Nothing
                    Order_Id = strOrderId
                    Me.Action = strAction
                    IdSems = strIdSmartphone
                    ' CStr formats the DateTime with the current culture, unlike the invariant
                    ' format used for Timestamp.
                    Date_Action = CStr(dtDateAction)
                    Profil_Action = strProfilAction
                    ' Signatures are attached only for the SENT and SIGNED actions.
                    If Me.Action = "SENT" OrElse Me.Action = "SIGNED" Then Signatures = BlobSignaturesToListOfSignatures(strSignatures)
                Case Type_Message_ZALVINIA.DELETE_OTA
                    Messages.Add(New Message(typeFichier, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, strOTA, Nothing, Nothing, Nothing, False, DateTime.MinValue))
                Case Type_Message_ZALVINIA.TEST
                    Messages.Add(New Message(typeFichier, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, False, DateTime.MinValue))
                Case Type_Message_ZALVINIA.SYNCHRO_COMPLETE
                    Messages.Add(New Message(typeFichier, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, False, DateTime.MinValue))
            End Select

            ' Clean runs before Signer, so Signer sees only the messages that survived the
            ' pruning.
            Clean()
            If blnSigner Then Signer()
        End Sub

        ''' <summary>
        ''' Drops messages with no payload, with blank or Nothing recipients, or with a Releve
        ''' payload that has no Dos_Code. An empty Signatures list becomes Nothing, but only when
        ''' there are messages, because of the early exit.
        ''' </summary>
        Public Sub Clean()
            If Messages Is Nothing OrElse Messages.Count = 0 Then Exit Sub
            If Signatures IsNot Nothing AndAlso Signatures.Count = 0 Then Signatures = Nothing

            ' Removal happens in a second pass because removing from a List during For Each throws
            ' InvalidOperationException.
            Dim lstASupprimer As New List(Of Message)
            For Each msg As Message In Messages
                If msg.orderDataClair Is Nothing OrElse msg.Destinataire_Ids Is Nothing OrElse msg.Destinataire_Ids.Trim = "" Then
                    lstASupprimer.Add(msg)
                ElseIf msg.orderDataClair.GetType Is GetType(Releve) Then
                    Dim releveMessage As Releve = CType(msg.orderDataClair, Releve)
                    If releveMessage.Dos_Code Is Nothing Then lstASupprimer.Add(msg)
                End If
            Next

            For Each msg As Message In lstASupprimer
                Messages.Remove(msg)
            Next
        End Sub

    End Class

End Module

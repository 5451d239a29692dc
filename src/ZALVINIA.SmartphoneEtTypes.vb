' Defines the records exchanged with ZALVINIA smartphones and keeps the SMARTPHONES table in step
' with one of them. Sem holds one device. GetAllMiniSmart builds Sem objects from the in-memory
' copy of the table, and Update writes a Sem back to the row whose OTP equals its Ota, but only
' after NeedToUpdate has compared it with that in-memory row. When the OAEP or ZIP options in the
' app version change, Update adds the device id to lstIdSemToResendData. The other classes use
' XmlSerializer attributes to set the XML shape of orders, bank data, images and roles, and the
' enums name the message types and key formats.
Imports System.Xml

Imports System.Xml.Serialization
Imports System.Security.Cryptography
Imports System.Reflection
Imports System.Reflection.Emit
Imports System.Drawing.Imaging
Imports System.Diagnostics.BooleanSwitch
Imports System.Resources

Imports System.Data.SqlClient

Imports Proxy.Proxy_V2
Imports ReportingTurbo
Imports System.Security.Permissions
Imports System.Security


Partial Public Module ZALVINIA

    ''' <summary>
    ''' One smartphone record. Id_Sem stays Nothing until the device is enrolled, and Update uses
    ''' that to write the WAITING state and null dates.
    ''' </summary>
    Public Class Sem
        ''' <summary>
        ''' A constructor without arguments keeps the type constructible by XmlSerializer, which
        ''' needs one.
        ''' </summary>
        Sub New()

        End Sub
        ''' <summary>
        ''' Called by GetAllMiniSmart for each stored row. It wraps the raw key text in a PublicY of
        ''' the stored format, then reads the OAEP option out of the version string.
        ''' </summary>
        Public Sub New(ByVal strSmartID As String, ByVal typeCrypt As ZALVINIA.TypeCryptage, ByVal strKey As String, ByVal strVersionSem As String)
            Id_Sem = strSmartID
            Public_Key = New PublicY(strKey, typeCrypt)
            DecoupageVersion_Sem(strVersionSem)
        End Sub
        ''' <summary>
        ''' Builds a device known only by its OTP. Id_Sem is Nothing, so a later Update writes STATE
        ''' WAITING and a NULL DATE_ACTIVATION.
        ''' </summary>
        Public Sub New(ByVal strOTA As String)
            Ota = strOTA
        End Sub
        Public Sub DecoupageVersion_Sem(ByVal strVersionSem As String)
            ' A Nothing, empty or blank version leaves OAEP unchanged.
            If strVersionSem Is Nothing OrElse strVersionSem.Trim.Length = 0 Then Return
            If strVersionSem.Contains("OAEP") Then
                ' Skips "OAEP" plus one separator character and keeps the text up to the next ";".
                ' For "1.2;OAEP=1;ZIP=0", IndexOf gives 4, the cut starts at 9, and "1;ZIP=0"
                ' becomes "1". A string ending in "OAEP" leaves no character to skip, so Substring
                ' throws.
                Dim strOaep As String = strVersionSem.Substring(strVersionSem.IndexOf("OAEP") + "OAEP".Length + 1)
                strOaep = strOaep.Substring(0, If(strOaep.IndexOf(";") = -1, strOaep.Length, strOaep.IndexOf(";")))
                ' The extracted text is assigned to the Boolean property OAEP.
                OAEP = strOaep
            End If
        End Sub
        ''' <summary>
        ''' Loads only rows with STATE "OK" and keys the table by ID_ZALVINIA. It returns Nothing, not an
        ''' empty table, when there are none. A repeated ID_ZALVINIA makes Hashtable.Add throw.
        ''' </summary>
        Public Shared Function GetAllMiniSmart() As Hashtable
            Dim rowsSem() As DataRowView = BaseDeDonnees.RecupererDonneesBaseMemoire(New Object() {"OK"}, New String() {"STATE"}, BaseDeDonnees.ListeBDDMemoire.ZALVINIA_SMARTPHONES, True, Nothing)
            If rowsSem.Length = 0 Then Return Nothing
            Dim htbMiniSmart As New Hashtable
            For Each row As DataRowView In rowsSem
                htbMiniSmart.Add(row.Item("ID_ZALVINIA").ToString, New Sem(row.Item("ID_ZALVINIA").ToString, If(IsDBNull(row.Item("TYPE_CRYPTAGE")), TypeCryptage.None, [Enum].Parse(GetType(TypeCryptage), row.Item("TYPE_CRYPTAGE").ToString)), row.Item("PUBLIC_KEY").ToString, General.TransformeCStr(row.Item("APP_VERS"), False, True)))
            Next
            Return htbMiniSmart
        End Function
        ''' <summary>
        ''' Returns True only when NeedToUpdate found a difference and an UPDATE was sent. The query
        ''' is parameterized when the module's database name is in glstBddSql, and built as literal
        ''' SQL text otherwise.
        ''' </summary>
        Public Function Update() As Boolean
            If BaseDeDonnees.glstBddSql IsNot Nothing AndAlso BaseDeDonnees.glstBddSql.Contains(BaseDeDonnees.SQLGetDbNameFromModule(ListeModule.ModuleZALVINIA.BDD)) Then
                Dim blnNeedToResendData As Boolean = False
                ' NeedToUpdate sets blnNeedToResendData by reference, so it must run before the
                ' flag is read below.
                If Me.NeedToUpdate(blnNeedToResendData) Then
                    Dim strRequete As String = "UPDATE SMARTPHONES SET STATE=@STATE, PUBLIC_KEY = @PUBLIC_KEY, TYPE_CRYPTAGE = @TYPE_CRYPTAGE, OS = @OS, APP_VERS = @APP_VERS, ID_ZALVINIA=@ID_ZALVINIA, DATE_ACTIVATION=@DATE_ACTIVATION, DATE_INVALIDE = @DATE_INVALIDE WHERE OTP = @OTP"
                    Dim lstSqlParams As New List(Of SqlClient.SqlParameter)
                    ' Invalide wins over everything and gives KO. Otherwise a device with no
                    ' Id_Sem is WAITING and an enrolled one is OK.
                    lstSqlParams.Add(New SqlClient.SqlParameter("@STATE", If(Invalide, "KO", If(Id_Sem Is Nothing, "WAITING", "OK"))))
                    lstSqlParams.Add(New SqlClient.SqlParameter("@PUBLIC_KEY", General.TransformeCStr(Public_Key.Key, False, True)))
                    lstSqlParams.Add(New SqlClient.SqlParameter("@TYPE_CRYPTAGE", Public_Key.Type.ToString))
                    lstSqlParams.Add(New SqlClient.SqlParameter("@OS", General.TransformeCStr(Os, False, True)))
                    lstSqlParams.Add(New SqlClient.SqlParameter("@APP_VERS", General.TransformeCStr(Version_Sem, False, True)))
                    lstSqlParams.Add(New SqlClient.SqlParameter("@ID_ZALVINIA", General.TransformeCStr(Id_Sem, False, True)))
                    ' The activation date is stored only once the device has an id, and DbType is
                    ' forced so that DBNull and Date share one column type.
                    lstSqlParams.Add(New SqlClient.SqlParameter("@DATE_ACTIVATION", If(Id_Sem Is Nothing, DBNull.Value, Date_Valide)) With {.DbType = DbType.DateTime})
                    ' As in the text branch below, DATE_INVALIDE is written only when Id_Sem is set
                    ' and the device is also Invalide.
                    lstSqlParams.Add(New SqlClient.SqlParameter("@DATE_INVALIDE", If(Id_Sem Is Nothing OrElse Not Invalide, DBNull.Value, Date_Invalide.ToString("yyyy-MM-dd'T'HH:mm:ss", System.Globalization.CultureInfo.InvariantCulture))))
                    ' OTP is the only match key. ID_ZALVINIA is itself overwritten by this
                    ' statement, so the id can change.
                    lstSqlParams.Add(New SqlClient.SqlParameter("@OTP", General.TransformeCStr(Ota, False, True)))
                    BaseDeDonnees.ExecuterRequete(strRequete, ListeModule.ModuleZALVINIA.BDD, True, Nothing, True, -1, lstSqlParams)
                    If blnNeedToResendData Then
                        General.AddEntreeRapport("Le smartphone '" & Id_Sem & "' a été mis à jour et ses capacités ont changé. Renvoi des données si nécessaire.", Nothing, False, False, True)
                        ' The id is queued so the data can be sent again to a device whose OAEP or
                        ' ZIP capability changed.
                        lstIdSemToResendData.Add(Id_Sem)
                    End If
                    Return True
                Else
                    Return False
                End If
            Else
                Dim blnNeedToResendData As Boolean = False
                If Me.NeedToUpdate(blnNeedToResendData) Then
                    ' Placeholders 0 to 5 fill the quoted text columns, with single quotes doubled
                    ' inside the values. Placeholder 6 is the same STATE rule as above, and 7 and
                    ' 8 are either General.FormaterDate output or the bare word NULL.
                    ' Public_Key.Type is formatted by its enum name.
                    Dim strUpdate As String = String.Format("UPDATE SMARTPHONES SET STATE='{6}', PUBLIC_KEY = '{0}', TYPE_CRYPTAGE = '{1}', OS = '{2}', APP_VERS = '{3}', ID_ZALVINIA='{4}', DATE_ACTIVATION={7}, DATE_INVALIDE = {8} WHERE OTP = '{5}'", Replace(Public_Key.Key, "'", "''"), Public_Key.Type, Replace(Os, "'", "''"), Replace(Version_Sem, "'", "''"), Replace(Id_Sem, "'", "''"), Replace(Ota, "'", "''"), If(Invalide, "KO", If(Id_Sem Is Nothing, "WAITING", "OK")), If(Id_Sem Is Nothing, "NULL", General.FormaterDate(Date_Valide, True)), If(Id_Sem IsNot Nothing AndAlso Invalide, General.FormaterDate(Date_Invalide, True), "NULL"))
                    BaseDeDonnees.ExecuterRequete(strUpdate, ListeModule.ModuleZALVINIA.BDD, True, Nothing, True, -1, Nothing)
                    If blnNeedToResendData Then
                        General.AddEntreeRapport("Le smartphone '" & Id_Sem & "' a été mis à jour et ses capacités ont changés. Renvoi des données si nécessaire.", Nothing, False, False, True)
                        lstIdSemToResendData.Add(Id_Sem)
                    End If
                    Return True
                Else
                    Return False
                End If
            End If
        End Function
        ''' <summary>
        ''' Compares this object with the in-memory row for its Ota and returns True at the first
        ''' differing field. The order is state, id, app version, OS, key type, then activation
        ''' date. No row means False, so Update writes nothing for an unknown OTP.
        ''' </summary>
        Public Function NeedToUpdate(ByRef blnNeedToResendData As Boolean) As Boolean
            Dim rowsSem() As DataRowView = BaseDeDonnees.RecupererDonneesBaseMemoire(New Object() {Ota}, New String() {"OTP"}, BaseDeDonnees.ListeBDDMemoire.ZALVINIA_SMARTPHONES, True, Nothing)
            If rowsSem.Length > 0 Then
                ' A stored KO on a device that is no longer Invalide counts as a change, and so
                ' does the reverse on the next line.
                If General.TransformeCStr(rowsSem(0).Item("STATE"), False, True) = "KO" AndAlso Not Invalide Then Return True
                If (General.TransformeCStr(rowsSem(0).Item("STATE"), False, True) = "OK" OrElse General.TransformeCStr(rowsSem(0).Item("STATE"), False, True) = "WAITING") AndAlso Invalide Then Return True
                ' Texts are trimmed before comparing, so padding in the stored columns does not
                ' count as a change.
                If General.TransformeCStr(rowsSem(0).Item("ID_ZALVINIA"), False, True).Trim <> General.TransformeCStr(Id_Sem, False, True).Trim Then Return True
                ' Only this branch can set blnNeedToResendData, and it always returns True. When
                ' the version differs, the OS, key type and date checks below are skipped.
                If General.TransformeCStr(rowsSem(0).Item("APP_VERS"), False, True).Trim <> General.TransformeCStr(Version_Sem, False, True).Trim Then
                    Dim strCurrentVersion As String = General.TransformeCStr(rowsSem(0).Item("APP_VERS"), False, True).Trim
                    Dim strNewVersion As String = General.TransformeCStr(Version_Sem, False, True).Trim
                    ' The resend flag is set when the "OAEP=" option appears in only one of the
                    ' versions. Otherwise the two values are compared: "OAEP=0;ZIP=1" against
                    ' "OAEP=1;ZIP=1" gives "0" and "1", which sets the flag.
                    If strNewVersion.Contains("OAEP=") <> strCurrentVersion.Contains("OAEP=") Then
                        blnNeedToResendData = True
                    Else
                        Dim val1 As String = Nothing
                        If strNewVersion.Contains("OAEP") Then
                            val1 = strNewVersion.Substring(strNewVersion.IndexOf("OAEP") + "OAEP".Length + 1)
                            val1 = val1.Substring(0, If(val1.IndexOf(";") = -1, val1.Length, val1.IndexOf(";")))
                        End If
                        Dim val2 As String = Nothing
                        If strCurrentVersion.Contains("OAEP") Then
                            val2 = strCurrentVersion.Substring(strCurrentVersion.IndexOf("OAEP") + "OAEP".Length + 1)
                            val2 = val2.Substring(0, If(val2.IndexOf(";") = -1, val2.Length, val2.IndexOf(";")))
                        End If
                        ' When neither version has the option, both values stay Nothing and
                        ' compare equal. VB string comparison treats Nothing like an empty string.
                        If val1 <> val2 Then blnNeedToResendData = True
                    End If
                    ' Same test as for OAEP, applied to the ZIP option.
                    If strNewVersion.Contains("ZIP=") <> strCurrentVersion.Contains("ZIP=") Then
                        blnNeedToResendData = True
                    Else
                        Dim val1 As String = Nothing
                        If strNewVersion.Contains("ZIP") Then
                            val1 = strNewVersion.Substring(strNewVersion.IndexOf("ZIP") + "ZIP".Length + 1)
                            val1 = val1.Substring(0, If(val1.IndexOf(";") = -1, val1.Length, val1.IndexOf(";")))
                        End If
                        Dim val2 As String = Nothing
                        If strCurrentVersion.Contains("ZIP") Then
                            val2 = strCurrentVersion.Substring(strCurrentVersion.IndexOf("ZIP") + "ZIP".Length + 1)
                            val2 = val2.Substring(0, If(val2.IndexOf(";") = -1, val2.Length, val2.IndexOf(";")))
                        End If
                        If val1 <> val2 Then blnNeedToResendData = True
                    End If
                    Return True
                End If
                If General.TransformeCStr(rowsSem(0).Item("OS"), False, True).Trim <> General.TransformeCStr(Os, False, True).Trim Then Return True
                ' The stored text is compared with the enum name, which is the form
                ' GetAllMiniSmart parses back with Enum.Parse.
                If General.TransformeCStr(rowsSem(0).Item("TYPE_CRYPTAGE"), False, True).Trim <> [Enum].GetName(GetType(TypeCryptage), Public_Key.Type) Then Return True
                ' Date_Valide <> Nothing means it is not the default DateTime. Both dates are
                ' compared through ToShortDateString, so only the calendar day in the current
                ' culture matters.
                If (rowsSem(0).Item("DATE_ACTIVATION") Is DBNull.Value AndAlso Date_Valide <> Nothing) OrElse (rowsSem(0).Item("DATE_ACTIVATION") IsNot DBNull.Value AndAlso CType(rowsSem(0).Item("DATE_ACTIVATION"), Date).ToShortDateString <> Date_Valide.ToShortDateString) Then Return True
            End If
            Return False
        End Function
        Public Property Id_Sem As String
        Public Property Date_Valide As DateTime
        Public Property Public_Key As PublicY
        Public Property Ota As String
        Public Property Nom As String
        Public Property Droit As DroitZALVINIA
        Public Property Version_Sem As String
        Public Property Os As String
        ''' <summary>
        ''' Drives the KO state, and with an id also the DATE_INVALIDE value that Update writes.
        ''' </summary>
        Public Property Invalide As Boolean
        Public Property Date_Invalide As DateTime
        ''' <summary>
        ''' Left out of XML serialization, so it is never sent with the record.
        ''' </summary>
        <XmlIgnoreAttribute()> _
        Public Property OAEP As Boolean
    End Class

    ''' <summary>
    ''' An order id sent with an action. The id is written as the element text and every other field
    ''' as an attribute.
    ''' </summary>
    Public Class Order_Id
        Sub New()

        End Sub
        Public Sub New(ByVal strOrderId As String, ByVal act As Action, ByVal dtTimestamp As Date)
            Order_Id = strOrderId
            Action = act
            Timestamp = dtTimestamp
        End Sub
        <XmlAttribute()> _
        Public Property Timestamp As DateTime
        <XmlAttribute()> _
        Public Property Id_Sem As String
        <XmlAttribute()> _
        Public Property Profil_Se As String
        <XmlText()> _
        Public Property Order_Id As String
        ''' <summary>
        ''' NONE is the default, so an order built with the parameterless constructor has a defined
        ''' action.
        ''' </summary>
        <XmlAttribute()> _
        Public Property Action As Action = ZALVINIA.Action.NONE
        <XmlAttribute()> _
        Public Property Sent_By As String
        <XmlAttribute()> _
        Public Property Sent_At As String
        <XmlAttribute()> _
        Public Property Signed_By As String
        <XmlAttribute()> _
        Public Property Signed_At As String
        Public Overrides Function ToString() As String
            ' Gives text such as "'A1' Action : 'NONE' On <timestamp> by 'S1'". Timestamp uses the
            ' current culture's format.
            Return "'" & Order_Id & "' Action : '" & Action.ToString & "' On " & Timestamp.ToString & " by '" & Id_Sem & "'"
        End Function
    End Class

    ''' <summary>
    ''' XmlType makes the element name Info_Banque instead of the class name.
    ''' </summary>
    <System.Xml.Serialization.XmlType(TypeName:="Info_Banque")> _
    Public Class InfoBanque
        Public Sub New()
            Liste_Codes = New List(Of CodeBanque)
            ' Unlike Liste_Codes, the image list starts as Nothing, so callers must create it
            ' before adding images.
            Liste_Image = Nothing
        End Sub
        <XmlArray(ElementName:="Liste_Images")> _
        Public Property Liste_Image As List(Of Image)
        <XmlArray(ElementName:="Liste_Codes")> _
        Public Property Liste_Codes As List(Of CodeBanque)
    End Class

    ''' <summary>
    ''' A hashed image. XmlSerializer writes the Byte() text as base64 inside the element.
    ''' </summary>
    Public Class Image
        Public Sub New()

        End Sub
        Public Sub New(ByVal strHash As String, ByVal bt As Byte())
            Hash = strHash
            Bytes = bt
        End Sub
        <XmlAttribute()> _
        Public Property Hash As String
        <XmlText()> _
        Public Property Bytes As Byte()
    End Class

    ''' <summary>
    ''' Serialized as Code_Banque, with the bank code as element text and the name, turbo flag and
    ''' sync date as attributes.
    ''' </summary>
    <System.Xml.Serialization.XmlType(TypeName:="Code_Banque")> _
    Public Class CodeBanque
        Public Sub New()
            Is_Turbo = False
        End Sub
        Public Sub New(ByVal strCodeBanque As String, ByVal blnIsTurbo As Boolean, ByVal strNomBanque As String)
            Code = strCodeBanque
            Nom = strNomBanque
            Is_Turbo = blnIsTurbo
        End Sub
        <XmlText()> _
        Public Property Code As String
        <XmlAttribute()> _
        Public Property Is_Turbo As Boolean = False
        <XmlAttribute()> _
        Public Property Nom As String
        <XmlAttribute()> _
        Public Property Date_Synchro As Date
    End Class

    ''' <summary>
    ''' Two permission flags for a device: validation and statement.
    ''' </summary>
    Public Class DroitZALVINIA
        Public Sub New()

        End Sub
        Public Sub New(ByVal blnValidation As Boolean, ByVal blnReleve As Boolean)
            Validation = blnValidation
            Releve = blnReleve
        End Sub
        Public Property Validation As Boolean
        Public Property Releve As Boolean
    End Class

    ''' <summary>
    ''' A role for one recipient. The enum value is written by its name as element text, and
    ''' VALIDATION is the default.
    ''' </summary>
    <System.Xml.Serialization.XmlType(TypeName:="Role")> _
    Public Class RoleZALVINIA
        Public Sub New()

        End Sub
        Public Sub New(ByVal strDestId As String, ByVal tr As TypeRoleZALVINIA)
            Destinataire_Id = strDestId
            TypeRole = tr
        End Sub
        <XmlAttribute()> _
        Public Property Destinataire_Id As String
        <XmlText()> _
        Public Property TypeRole As TypeRoleZALVINIA = TypeRoleZALVINIA.VALIDATION

    End Class

    ''' <summary>
    ''' When a statement was received and by which device.
    ''' </summary>
    Public Class DateSynchroReleve
        Public Sub New()

        End Sub
        Public Sub New(ByVal dtRecep As Date, ByVal strIdSem As String)
            DateReception = dtRecep
            IdSem = strIdSem
        End Sub
        Public Property DateReception As Date
        Public Property IdSem As String
        Public Overrides Function ToString() As String
            ' Without a culture argument, the "/" and ":" in the pattern are replaced by the
            ' current culture's separators.
            Return String.Format("{0} => {1}", IdSem, DateReception.ToString("yyyy/MM/dd HH:mm:ss"))
        End Function
    End Class

    ''' <summary>
    ''' Type du message échangé avec ZALVINIA, transmis par son nom (Type_Order_Data)
    ''' </summary>
    Public Enum Type_Message_ZALVINIA
        CREATION_OTA
        ENROLLMENT_SEM
        ENROLLMENT_SEV2
        SYNC_SEM
        RECEPTION_RELEVE
        SYNC_FLUX
        SYNC_ACTION_FLUX
        ACTION_FLUX
        ENVOI_FLUX
        RECEPTION_FLUX
        ENVOI_RELEVE
        DATE_RECEPTION_RELEVE
        ACK_ACTION_FLUX
        DELETE_OTA
        TEST
        SYNCHRO_COMPLETE
    End Enum

    ''' <summary>
    ''' Type de la clef publique d'un smartphone, stocké par son nom dans SMARTPHONES.TYPE_CRYPTAGE
    ''' </summary>
    Public Enum TypeCryptage
        ''' <summary>
        ''' Used by GetAllMiniSmart when TYPE_CRYPTAGE is DBNull.
        ''' </summary>
        None
        XML_KEY
        PEM_KEY
        X509
    End Enum

    Public Enum TypeRoleZALVINIA
        VALIDATION
    End Enum

    Public Enum TypeRefusControleAntiFraude
        Pays
        Montant
    End Enum

    ''' <summary>
    ''' NONE is the default action of Order_Id.
    ''' </summary>
    Public Enum Action
        NONE
    End Enum

    Public Class LogZalvinia
    End Class

End Module

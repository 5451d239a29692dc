' Finds a file's stored content from an order id. It takes the SUIVI_FLUX row for the order,
' optionally filtered by host id, follows its HASH_FICHIER to the Contenu_Fichier row, then
' decodes and deserializes that row's content into a CLSContenuFichier.
Partial Public Module ContenuFichier
    Private gcurrentObjParapheurValideur As ParapheurValideur.ClassParapheurValideur = Nothing
    Public glstCodeCredit As New List(Of String)({"08", "35", "09", "A1", "A2"})

    ''' <summary>
    ''' Extrait un objet fichier depuis un order Id
    ''' </summary>
    ''' <remarks>15/01/2010</remarks>
    Function GetClsContenuFichierFromOrderId(ByVal strOrderId As String, Optional ByVal strHostId As String = Nothing) As CLSContenuFichier
        ' Single quotes are doubled to escape them inside the SQL literals, and the host filter is
        ' added only when a host id is given; rows are sorted newest DATE_ENVOI first.
        Dim drSuiviFlux As DataRow = RecupererDonneesDataRow("SELECT * FROM SUIVI_FLUX WHERE ORDER_ID = '" & Replace(strOrderId, "'", "''") & "'" & If(IsEmpty(strHostId, True), "", " AND HOST_ID = '" & Replace(strHostId, "'", "''") & "'") & " ORDER BY DATE_ENVOI DESC", ListeBDD.LOG, Nothing, True, -1, Nothing, Nothing)
        If drSuiviFlux Is Nothing Then
            If Not IsEmpty(strHostId, True) Then
                ' The fallback matches only the first 8 characters of HOST_ID, so "ABCDEFGHIJ" is
                ' compared as "ABCDEFGH".
                If strHostId.Length > 8 Then strHostId = strHostId.Substring(0, 8)
                drSuiviFlux = RecupererDonneesDataRow("SELECT * FROM SUIVI_FLUX WHERE ORDER_ID = '" & Replace(strOrderId, "'", "''") & "' AND LEFT(HOST_ID,8) = '" & Replace(strHostId, "'", "''") & "' ORDER BY DATE_ENVOI DESC", ListeBDD.LOG, Nothing, True, -1, Nothing, Nothing)
            End If
            If drSuiviFlux Is Nothing Then Return Nothing
        End If

        Dim strSQL As String = "SELECT * FROM Contenu_Fichier WHERE HASH = '" & drSuiviFlux("HASH_FICHIER") & "';"
        Dim drContenuFichier As DataRow = RecupererDonneesDataRow(strSQL, ListeBDD.LOG, Nothing, True, -1, Nothing, Nothing)
        If drContenuFichier Is Nothing Then Return Nothing
        ' The stored content is Base64 text that decodes to UTF-8 XML.
        Dim StructAsXml = System.Text.Encoding.UTF8.GetString(Convert.FromBase64String(CStr(drContenuFichier("Contenu_Fichier"))))
        Return DeserializeXMLToObject(StructAsXml, GetType(CLSContenuFichier))
    End Function

End Module

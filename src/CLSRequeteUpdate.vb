Imports System.Text

''' <summary>
''' Collects SET pairs in a Hashtable and WHERE conditions in a NameValueCollection, then
''' toRequeteString joins them into one UPDATE statement; the order of SET pairs follows Hashtable
''' enumeration, not insertion order.
''' </summary>
Public Class CLSRequeteUpdate

    ''' <summary>
    ''' Values are SQL text or a boxed Integer; both are written through
    ''' StringBuilder.Append(Object), which calls ToString.
    ''' </summary>
    Private hs As Hashtable '#hashtable de type nom du champ->valeur

    ''# hashtable ou on fait passer toutes les cl mzp utiliser dans le where. par opposition  la hashtable hs, on ne vrifie pas les types de donnes, c'est  celui qui fait la requete de grer plus tard.
    Private hsWhere As Specialized.NameValueCollection

    ''' <summary>
    ''' Written as-is after UPDATE.
    ''' </summary>
    Private strTable As String

    Public Sub New(ByVal strTablePP As String)
        hs = New Hashtable
        hsWhere = New Specialized.NameValueCollection
        strTable = strTablePP
    End Sub

    Public Sub addDate(ByVal strCle As String, ByVal strDate As String)
        If General.IsEmpty(strDate, True) Then Exit Sub
        ' Blank text, or text that General.TransformeCDateTime turns into Date.MinValue, adds
        ' nothing to the SET list.
        If Date.Compare(General.TransformeCDateTime(strDate), Date.MinValue) = 0 Then Exit Sub
        hs.Add(strCle, General.FormaterDate(General.TransformeCDateTime(strDate), False))
    End Sub
    Public Sub addDate(ByVal strCle As String, ByVal dt As Date)
        If General.IsEmpty(dt, True) Then Exit Sub
        ' Date.MinValue is treated as no value and skipped.
        If Date.Compare(dt, Date.MinValue) = 0 Then Exit Sub
        hs.Add(strCle, General.FormaterDate(dt, False))
    End Sub
    Public Sub addMail(ByVal strCle As String, ByVal strValeur As String)
        If General.IsEmpty(strValeur, True) Then Exit Sub
        If Not General.isMailValide(strValeur) Then Exit Sub
        ' hs.Add throws when the key already exists, unlike add, addBrut and addInteger, which
        ' skip duplicates.
        hs.Add(strCle, "'" & strValeur.ToLower.Replace("'", "''") & "'")
    End Sub

    Public Sub addMontant(ByVal strNomChamp As String, ByVal strMontant As String)
        Dim dblTemp As Decimal = 0
        strMontant = strMontant.Replace(",", System.Threading.Thread.CurrentThread.CurrentCulture.NumberFormat.NumberDecimalSeparator).Replace(".", System.Threading.Thread.CurrentThread.CurrentCulture.NumberFormat.NumberDecimalSeparator)
        ' Parsing falls back to CDec on the normalized text, then CDec with commas replaced by
        ' dots, then 0, so a bad amount sets the column to 0 rather than skipping it.
        If Not Decimal.TryParse(strMontant, dblTemp) Then
            ' essai avec systme US
            Try
                dblTemp = CDec(strMontant)
            Catch
                Try
                    dblTemp = CDec(strMontant.Replace(",", "."))
                Catch
                    dblTemp = 0
                End Try
            End Try
        End If
        ' Always unquoted with a dot separator; there is no IsFullSQL branch here.
        hs.Add(strNomChamp, dblTemp.ToString.Replace(",", "."))
    End Sub

    Public Sub add(ByVal strCle As String, ByVal strValeur As String, Optional ByVal intTailleMax As Integer = 0)
        If intTailleMax <> 0 Then
            If Not General.IsEmpty(strValeur, True) Then
                strValeur = General.CutString(strValeur, intTailleMax)
            End If
        End If
        ' Truncation happens before the emptiness check; apostrophes are removed, not doubled, so
        ' "l'eau" is stored as 'leau', and blank values or keys already present are ignored.
        If Not hs.ContainsKey(strCle) AndAlso Not General.IsEmpty(strValeur, True) Then hs.Add(strCle, "'" & strValeur.Replace("'", "") & "'")
    End Sub

    Public Sub addBrut(ByVal strCle As String, ByVal strValeur As String)
        ' Unquoted and unescaped, so the caller supplies a complete SQL expression.
        If Not hs.ContainsKey(strCle) AndAlso Not General.IsEmpty(strValeur, True) Then hs.Add(strCle, strValeur)
    End Sub

    Public Sub addInteger(ByVal strCle As String, ByVal strValeur As String)
        Dim intValeur As Integer
        If Integer.TryParse(strValeur, intValeur) Then
            ' Stored as a boxed Integer; unparsable text and keys already present are ignored.
            If Not hs.ContainsKey(strCle) Then hs.Add(strCle, intValeur)
        End If
    End Sub


    ''' <summary>
    ''' Always True/False literals, without the 1/0 full SQL form used for inserts, and the value
    ''' must not be Nothing.
    ''' </summary>
    Public Sub addBoolean(ByVal strNomChamp As String, ByVal strValeurChamp As String)
        If strValeurChamp.Trim = "" OrElse strValeurChamp.ToLower = "0" Then
            hs.Add(strNomChamp, "False")
        ElseIf strValeurChamp.ToLower = "true" OrElse strValeurChamp.ToLower = "oui" OrElse strValeurChamp.ToLower = "-1" Then
            hs.Add(strNomChamp, "True")
        Else
            hs.Add(strNomChamp, "False")
        End If
    End Sub

    Public Sub addWhere(ByVal strcle As String, ByVal strValeur As String)
        ' Apostrophes are removed before quoting; adding the same key twice makes
        ' NameValueCollection join both values with a comma, giving A = 'x','y'.
        hsWhere.Add(strcle, "'" & strValeur.Replace("'", "") & "'")
    End Sub

    Public Sub addWhereInteger(ByVal strcle As String, ByVal strValeur As String)
        Dim intValeur As Integer
        If Integer.TryParse(strValeur, intValeur) Then
            ' The integer is stored as text in the collection, so it is written unquoted.
            hsWhere.Add(strcle, intValeur)
        End If
    End Sub

    ''' <summary>
    ''' # Transforme en requtes de type UPDATE une requte SQL
    ''' </summary>
    Public Function toRequeteString(Optional ByVal blnSupprimerChampsNuls As Boolean = False, _
                                    Optional ByVal blnSupprimerChampsVides As Boolean = False) As String
        '#on cre un table de hashtable des valeurs  inserer
        ' s'il y a un effacement ncessaire des champs "null"
        If blnSupprimerChampsNuls Then
            ' Each filter rebuilds hs, so removed pairs stay removed for later calls on the same
            ' instance.
            Dim hsTemporaire As New Hashtable
            For Each cle As String In hs.Keys
                If CStr(hs.Item(cle)) <> "NULL" Then
                    hsTemporaire.Add(cle, hs(cle))
                End If
            Next
            hs = hsTemporaire
        End If
        If blnSupprimerChampsVides Then
            Dim hsTemporaire As New Hashtable
            For Each cle As String In hs.Keys
                If CStr(hs.Item(cle)) <> "''" Then
                    hsTemporaire.Add(cle, hs(cle))
                End If
            Next
            hs = hsTemporaire
        End If
        Dim sbUpdate As System.Text.StringBuilder = New StringBuilder
        ' on ajoute l'en-tte 
        sbUpdate.Append("UPDATE ").Append(strTable).Append(" SET ")
        ' on balaye hs et on fait sbInsert
        For Each h As DictionaryEntry In hs
            sbUpdate.Append(h.Key).Append(" = ").Append(h.Value).Append(",")
        Next
        ' Drops the trailing comma of the last pair; at least one SET pair is needed for this to
        ' remove a comma.
        sbUpdate.Remove(sbUpdate.Length - 1, 1)
        'on ajoute le "WHERE"
        sbUpdate.Append(" WHERE ")
        ' With no conditions, "1 = 1" keeps the WHERE clause valid, so the statement updates every
        ' row of the table.
        If hsWhere.AllKeys.Length = 0 Then
            ' on est pas cens passer l mais bon, pour la forme
            sbUpdate.Append("1 = 1 AND ")
        Else
            For Each h As String In hsWhere
                sbUpdate.Append(h).Append(" = ").Append(hsWhere(h)).Append(" AND ")
            Next
        End If
        ' on supprime le dernier "AND" vide
        sbUpdate.Remove(sbUpdate.Length - 5, 5)
        ' The five removed characters are the last " AND ", so a SET of A = 'x' with a condition
        ' on ID 5 gives UPDATE T SET A = 'x' WHERE ID = 5;
        sbUpdate.Append(";")
        Return sbUpdate.ToString
    End Function

End Class

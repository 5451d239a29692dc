Imports System.Text

''' <summary>
''' Collects column/value pairs through the add methods, then ToRequeteString joins them into one
''' INSERT statement. The two dictionaries share keys for most adders, but addBoolean and the
''' blank-value branches of add fill only the formatted dictionary, so getValue returns Nothing for
''' those fields.
''' </summary>
Public Class CLSRequeteInsert

    ''' <summary>
    ''' Field name to the text written verbatim into VALUES, already quoted or formatted; every
    ''' adder uses Dictionary.Add, so adding the same field twice throws unless remove is called
    ''' first.
    ''' </summary>
    Public dicPaireClesValeurs As Dictionary(Of String, String)
    ''' <summary>
    ''' Unquoted values kept only for getValue; ToRequeteString never reads this dictionary.
    ''' </summary>
    Public dicPaireClesValeursBrutes As Dictionary(Of String, String)
    ''' <summary>
    ''' Written as-is after INSERT INTO; with the parameterless constructor it stays empty unless a
    ''' caller assigns it before building the statement.
    ''' </summary>
    Public strNomTable As String = String.Empty

    Public Sub New()
        dicPaireClesValeurs = New Dictionary(Of String, String)
        dicPaireClesValeursBrutes = New Dictionary(Of String, String)
    End Sub

    Public Sub New(ByVal strNomTablePP As String)
        strNomTable = strNomTablePP
        dicPaireClesValeurs = New Dictionary(Of String, String)
        dicPaireClesValeursBrutes = New Dictionary(Of String, String)
    End Sub

    ''' <summary>
    ''' Removes the field from both dictionaries and is a no-op when it is absent, which makes it
    ''' the way to replace a value before adding it again.
    ''' </summary>
    Public Sub remove(ByVal strKey As String)
        If dicPaireClesValeurs.ContainsKey(strKey) Then
            dicPaireClesValeurs.Remove(strKey)
        End If
        If dicPaireClesValeursBrutes.ContainsKey(strKey) Then
            dicPaireClesValeursBrutes.Remove(strKey)
        End If
    End Sub

    ''' <summary>
    ''' The value goes in without quotes or escaping, so the caller must pass text that is already a
    ''' valid SQL expression, such as a number or a function call.
    ''' </summary>
    Public Sub addBrut(ByVal strNomChamp As String, ByVal strValeurChamp As String)
        dicPaireClesValeurs.Add(strNomChamp, strValeurChamp)
        dicPaireClesValeursBrutes.Add(strNomChamp, strValeurChamp)
    End Sub

    ''' <summary>
    ''' # ATTENTION ON NE FAIT OUT SI LA CHAINE N'EST PAS VIDE OU ERRONE COMME MAIL
    ''' </summary>
    Public Sub addMail(ByVal strNomChamp As String, ByVal strValeurChamp As String)
        ' A value rejected by General.IsEmpty or General.isMailValide adds nothing, so the column
        ' is left out of the statement rather than set to NULL.
        If General.IsEmpty(strValeurChamp, True) Then Exit Sub
        If Not General.isMailValide(strValeurChamp) Then Exit Sub
        ' Lowercased and any single quote doubled inside the quoted literal; the raw dictionary
        ' keeps the lowercased text without the escaping.
        dicPaireClesValeurs.Add(strNomChamp, "'" & strValeurChamp.ToLower.Replace("'", "''") & "'")
        dicPaireClesValeursBrutes.Add(strNomChamp, strValeurChamp.ToLower)
    End Sub

    Public Sub add(ByVal strNomChamp As String, ByVal strValeurChamp As String, Optional ByVal intLimiteChamp As Integer = 0, _
                   Optional ByVal blnNeDoitPasEtreUneValeurNull As Boolean = True, Optional ByVal strValeurChampSiNull As String = "", _
                   Optional ByVal blnConserverApostrophes As Boolean = False)
        ' Blank here means Nothing or only whitespace; with nulls forbidden a quoted placeholder
        ' is stored, with nulls allowed the literal NULL, and in both cases the raw dictionary
        ' gets nothing.
        If (IsNothing(strValeurChamp) OrElse strValeurChamp.Trim = "") AndAlso blnNeDoitPasEtreUneValeurNull Then
            ' strValeurChampSiNull sert surtout pour les codes
            ' on insert donc une chaine vide au lieu d'un null
            If strValeurChampSiNull = "" Then
                ' A single space between quotes, not an empty literal, so the "''" test in
                ' ToRequeteString does not remove it.
                dicPaireClesValeurs.Add(strNomChamp, "' '")
            Else
                dicPaireClesValeurs.Add(strNomChamp, "'" & strValeurChampSiNull.Replace("'", "''") & "'")
            End If
        ElseIf (IsNothing(strValeurChamp) OrElse strValeurChamp.Trim = "") AndAlso Not blnNeDoitPasEtreUneValeurNull Then
            ' dans ce cas ou la valeur est nulle, on autorise
            dicPaireClesValeurs.Add(strNomChamp, "NULL")
            ' Par dfaut on retire tous les apostrophes de la donne pour viter les erreur. Mais certains champs types clob ou Blob peuvent dvoir en conserver
        Else
            ' Zero means no limit; with a limit of 5, an 8-character value goes through
            ' General.CutString while a 5-character one is left as is.
            If intLimiteChamp <> 0 Then
                If strValeurChamp.Length > intLimiteChamp Then
                    strValeurChamp = General.CutString(strValeurChamp, intLimiteChamp)
                End If
            End If
            If Not blnConserverApostrophes Then
                If Not General.IsEmpty(strValeurChamp, True) Then
                    ' By default every apostrophe is removed, so "l'eau" is stored as 'leau'; with
                    ' blnConserverApostrophes it is stored as 'l''eau' through the doubling on the
                    ' next line.
                    strValeurChamp = strValeurChamp.Replace("'", "")
                End If
            End If
            dicPaireClesValeurs.Add(strNomChamp, "'" & strValeurChamp.Replace("'", "''") & "'")
            ' The raw value is the one after truncation and apostrophe removal, not the caller's
            ' original text.
            dicPaireClesValeursBrutes.Add(strNomChamp, strValeurChamp)
        End If
    End Sub

    ''' <summary>
    ''' Only "true", "oui" or "-1" (any case, no surrounding spaces) count as true; "yes" or " oui"
    ''' become false, and the value must not be Nothing because Trim is called on it first.
    ''' </summary>
    Public Sub addBoolean(ByVal strNomChamp As String, ByVal strValeurChamp As String)
        'pour gerer si asb ou sql
        If BaseDeDonnees.IsFullSQL Then
            If strValeurChamp.Trim = "" OrElse strValeurChamp.ToLower = "0" Then
                dicPaireClesValeurs.Add(strNomChamp, "0")
            ElseIf strValeurChamp.ToLower = "true" OrElse strValeurChamp.ToLower = "oui" OrElse strValeurChamp.ToLower = "-1" Then
                dicPaireClesValeurs.Add(strNomChamp, "1")
            Else
                dicPaireClesValeurs.Add(strNomChamp, "0")
            End If
        Else
            If strValeurChamp.Trim = "" OrElse strValeurChamp.ToLower = "0" Then
                dicPaireClesValeurs.Add(strNomChamp, "False")
            ElseIf strValeurChamp.ToLower = "true" OrElse strValeurChamp.ToLower = "oui" OrElse strValeurChamp.ToLower = "-1" Then
                dicPaireClesValeurs.Add(strNomChamp, "True")
            Else
                dicPaireClesValeurs.Add(strNomChamp, "False")
            End If
        End If
    End Sub

    ''' <summary>
    ''' Returns the raw value, or Nothing when the field was never added or was added only in
    ''' formatted form.
    ''' </summary>
    Public Function getValue(ByVal strKey As String) As String
        If Not IsNothing(dicPaireClesValeursBrutes) Then
            If dicPaireClesValeursBrutes.ContainsKey(strKey) Then Return dicPaireClesValeursBrutes(strKey)
        End If
        Return Nothing
    End Function

    Public Sub addInteger(ByVal strNomChamp As String, ByVal strValeurChampInteger As String)
        Dim dblValeur As Integer = -1
        ' Unparsable text, including an empty string, is skipped silently; " 042 " is stored as 42
        ' while the raw dictionary keeps " 042 ".
        If Not Integer.TryParse(strValeurChampInteger, dblValeur) Then
            Exit Sub
        End If
        dicPaireClesValeurs.Add(strNomChamp, CStr(dblValeur))
        dicPaireClesValeursBrutes.Add(strNomChamp, strValeurChampInteger)
    End Sub

    Public Sub addInteger(ByVal strNomChamp As String, ByVal strValeurChampInteger As String, ByVal strValeurParDefaut As String)
        ' on ajoute une valeur  par dfaut. Si la valeur de base est NULL ('')
        ' alors on utilise la valeur par dfaut
        If General.IsEmpty(strValeurChampInteger, True) AndAlso Not (General.IsEmpty(strValeurParDefaut, True)) Then strValeurChampInteger = strValeurParDefaut
        Dim dblValeur As Integer = -1
        If Not Integer.TryParse(strValeurChampInteger, dblValeur) Then
            Exit Sub
        End If
        dicPaireClesValeurs.Add(strNomChamp, CStr(dblValeur))
        dicPaireClesValeursBrutes.Add(strNomChamp, strValeurChampInteger)
    End Sub
    ''' <summary>
    ''' DEPRECATED : prfrer l'utilisation de addDate
    ''' </summary>
    Public Sub add(ByVal strNomChamp As String, ByVal dblValeurChamp As Double)
        If IsNothing(dblValeurChamp) Then dblValeurChamp = 0.0
        ' The number is quoted and formatted with the current culture, so 1.5 under a
        ' comma-decimal culture becomes '1,5'.
        dicPaireClesValeurs.Add(strNomChamp, "'" & dblValeurChamp.ToString() & "'")
        dicPaireClesValeursBrutes.Add(strNomChamp, dblValeurChamp.ToString)
    End Sub

    Public Sub addMontant(ByVal strNomChamp As String, ByVal strMontant As String)
        Dim dblTemp As Decimal = 0
        ' Both comma and dot are turned into the current culture's decimal separator, so "12.5"
        ' under a comma culture becomes "12,5" and parses as 12.5.
        strMontant = strMontant.Replace(",", System.Threading.Thread.CurrentThread.CurrentCulture.NumberFormat.NumberDecimalSeparator).Replace(".", System.Threading.Thread.CurrentThread.CurrentCulture.NumberFormat.NumberDecimalSeparator)
        If strMontant.Contains(".") AndAlso System.Threading.Thread.CurrentThread.CurrentCulture.NumberFormat.NumberDecimalSeparator <> "." Then strMontant = strMontant.Replace(".", ",")
        ' When Decimal.TryParse fails, General.TransformeCDec is tried with Decimal.Zero as its
        ' second argument.
        If Not Decimal.TryParse(strMontant, dblTemp) Then dblTemp = General.TransformeCDec(strMontant, Decimal.Zero)
        If BaseDeDonnees.IsFullSQL Then
            dicPaireClesValeurs.Add(strNomChamp, BaseDeDonnees.FormaterMontantSQL(CStr(dblTemp)))
        Else
            ' Outside full SQL the decimal is written unquoted with a dot: 12.5 gives 12.5 even
            ' under a comma culture; the raw dictionary gets the separator-normalized text, here
            ' "12,5".
            dicPaireClesValeurs.Add(strNomChamp, dblTemp.ToString.Replace(",", "."))
        End If
        dicPaireClesValeursBrutes.Add(strNomChamp, strMontant)
    End Sub

    Public Sub addDate(ByVal strNomChamp As String, ByVal strDate As String)
        Dim d As Date = Nothing
        ' A blank date adds nothing, so the column is left out of the statement.
        If IsNothing(strDate) OrElse strDate.Trim = String.Empty Then Exit Sub

        ' cette vrification est une rcupration d'erreur.
        If Not Date.TryParse(strDate, d) Then
            ' Unparsable text is not skipped but replaced by 1 January 1970, which in the non-SQL
            ' branch gives #01/01/1970#.
            d = New Date(1970, 1, 1)
        End If
        Dim strDateInsert As String = Nothing
        If SoldeLia.BaseDeDonnees.IsFullSQL Then
            strDateInsert = General.SQLFormaterDate(d)
        Else
            ' Month/day/year between # signs, each padded to two digits; any time part of the date
            ' is dropped.
            strDateInsert = "#" & d.Month.ToString.PadLeft(2, "0") & "/" & d.Day.ToString.PadLeft(2, "0") & "/" & d.Year.ToString & "#"
        End If
        dicPaireClesValeurs.Add(strNomChamp, strDateInsert)
        ' The raw dictionary keeps the caller's text, not the substituted or formatted date.
        dicPaireClesValeursBrutes.Add(strNomChamp, strDate)
    End Sub

    Public Sub add(ByVal strNomChamp As String, ByVal intValeurChamp As Integer)
        ' Integers go in unquoted, with the same text in both dictionaries.
        dicPaireClesValeurs.Add(strNomChamp, intValeurChamp.ToString)
        dicPaireClesValeursBrutes.Add(strNomChamp, intValeurChamp.ToString)
    End Sub

    Public Sub add(ByVal strNomChamp As String, ByVal dateValeurChamp As Date)
        Dim dateInsertSql As String = Nothing
        If BaseDeDonnees.IsFullSQL Then
            dateInsertSql = General.SQLFormaterDate(dateValeurChamp)
        Else
            dateInsertSql = "#" & dateValeurChamp.Month.ToString.PadLeft(2, "0") & "/" & dateValeurChamp.Day.ToString.PadLeft(2, "0") & "/" & dateValeurChamp.Year.ToString & "#"
        End If
        dicPaireClesValeurs.Add(strNomChamp, dateInsertSql)
        ' Unlike addDate, the raw dictionary receives the formatted literal, not an unformatted
        ' value.
        dicPaireClesValeursBrutes.Add(strNomChamp, dateInsertSql)
    End Sub

    Public Function ToRequeteString(Optional ByVal blnSupprimerChampsNuls As Boolean = False, _
                                    Optional ByVal blnSupprimerChampsVides As Boolean = False) As String
        ' s'il y a un effacement ncessaire des champs "null"
        If blnSupprimerChampsNuls OrElse blnSupprimerChampsVides Then
            Dim dicPaireClesValeursTmp As Dictionary(Of String, String) = New Dictionary(Of String, String)

            For Each kvp As KeyValuePair(Of String, String) In dicPaireClesValeurs
                Dim blnAGarder As Boolean = True
                ' on regarde si on doit garder le champ
                If blnSupprimerChampsNuls AndAlso kvp.Value = "NULL" Then blnAGarder = False
                ' Drops values that General.IsEmpty accepts or that are exactly "''"; the "' '"
                ' placeholder from add and "NULL" are kept unless their own flag applies.
                If blnSupprimerChampsVides AndAlso (General.IsEmpty(kvp.Value, True) OrElse kvp.Value = "''") Then blnAGarder = False
                If blnAGarder Then dicPaireClesValeursTmp.Add(kvp.Key, kvp.Value)
            Next
            ' Builds, for example, INSERT INTO T (A,B ) VALUES ( 'x',1 ); from A='x' and B=1; at
            ' least one field must remain, since the last character removed here is taken to be a
            ' trailing comma.
            dicPaireClesValeurs = dicPaireClesValeursTmp
        End If

        ' on boucle sur les champs non supprimer pour composer la chaine de requete
        Dim sbInsert As StringBuilder = New StringBuilder
        ' on ajoute l'en-tte 
        sbInsert.Append("INSERT INTO ").Append(strNomTable).Append(" (")
        ' on ajoute les champs
        For Each kvp As KeyValuePair(Of String, String) In dicPaireClesValeurs
            ' Columns and values come from two loops over the same unmodified dictionary, which
            ' keeps each value aligned with its column.
            sbInsert.Append(kvp.Key).Append(",")
        Next

        ' on supprime la dernire virgule et on ajoute le dbut de la deuxime liste
        sbInsert = sbInsert.Remove(sbInsert.Length - 1, 1).Append(" ) VALUES ( ")

        ' on balaye le hashtable pour en extraire les valeurs
        For Each kvp As KeyValuePair(Of String, String) In dicPaireClesValeurs
            sbInsert.Append(kvp.Value).Append(",")
        Next

        sbInsert = sbInsert.Remove(sbInsert.Length - 1, 1).Append(" );")
        Return sbInsert.ToString
    End Function
End Class

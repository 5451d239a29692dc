' Stand-in for Microsoft SQL Server, for this project's tests and runs: the T-SQL that the project sends and that
' SQLite lacks, rewritten for SQLite (TOP, IDENTITY, CLUSTERED keys, ALTER COLUMN, [dbo]., '+' between strings,
' ISO dates, INFORMATION_SCHEMA and sysdatabases look-ups), the SQL Server functions it calls (GETDATE, DATEDIFF,
' LEN, LEFT, db_id, SCOPE_IDENTITY), and the TDS column type taken from each SQLite declared type.
Imports System.Globalization
Imports System.IO
Imports System.Linq
Imports System.Text
Imports System.Text.RegularExpressions
Imports Mono.Data.Sqlite

''' <summary>
''' Lets SQLite answer the T-SQL the project sends. Traduire sets string literals aside, rewrites
''' SQL Server syntax with regular expressions, then puts the literals back. EnregistrerFonctions
''' must run first so that the SQL Server functions the rewritten SQL calls exist. Dates are kept as
''' text, and TypeTds and Convertir give each result column a SQL Server type.
''' </summary>
Public Module TraductionSql

    Private Const Opt As RegexOptions = RegexOptions.IgnoreCase Or RegexOptions.Singleline
    Private ReadOnly Inv As CultureInfo = CultureInfo.InvariantCulture

    Public Sub EnregistrerFonctions()
        For Each t In {GetType(FnGetDate), GetType(FnDateDiff), GetType(FnLen), GetType(FnLeft), GetType(FnDbId)}
            SqliteFunction.RegisterFunction(t)
        Next
    End Sub

#Region "Découpage et réécriture"

    ''' <summary>Découpe sur le séparateur hors chaînes, crochets et parenthèses ; les commentaires -- tombent.</summary>
    Public Function Decouper(ByVal texte As String, ByVal separateur As Char) As List(Of String)
        Dim res As New List(Of String), sb As New StringBuilder(), profondeur = 0, fermeture = ChrW(0), i = 0
        While i < texte.Length
            Dim c = texte(i)
            If fermeture <> ChrW(0) Then
                If c = fermeture Then fermeture = ChrW(0)
            ElseIf c = "'"c OrElse c = """"c Then
                fermeture = c
            ElseIf c = "["c Then
                fermeture = "]"c
            ElseIf c = "-"c AndAlso i + 1 < texte.Length AndAlso texte(i + 1) = "-"c Then
                i = texte.IndexOf(ControlChars.Lf, i) : If i < 0 Then i = texte.Length
                Continue While
            ElseIf c = "("c Then
                profondeur += 1
            ElseIf c = ")"c Then
                profondeur -= 1
            ElseIf c = separateur AndAlso profondeur = 0 Then
                res.Add(sb.ToString()) : sb.Clear() : i += 1
                Continue While
            End If
            sb.Append(c) : i += 1
        End While
        res.Add(sb.ToString())
        Return res.Where(Function(s) s.Trim() <> "").ToList()
    End Function

    ''' <summary>Réécrit une instruction T-SQL pour SQLite ; les littéraux chaîne sont mis de côté pendant la réécriture.</summary>
    Public Function Traduire(ByVal sql As String, ByVal cnx As SqliteConnection, ByVal base As String) As String
        Dim litteraux As New List(Of String)
        Dim s = Regex.Replace(sql, "(N(?='))?'(?:[^']|'')*'", Function(m)
                                                                 Dim l = m.Value.TrimStart("N"c)
                                                                 litteraux.Add("'" & NormaliserDate(l.Substring(1, l.Length - 2)) & "'")
                                                                 Return ChrW(1) & (litteraux.Count - 1) & ChrW(2)
                                                             End Function)
        s = Regex.Replace(s, "(?:\[?\b\w+\]?\.)?\[?\bdbo\]?\.", "", Opt) ' base.dbo.table : la base de la connexion
        s = Regex.Replace(s, "^\s*UPDATE\s+\[?(\w+)\]?\s+SET\b.*", Function(m) Regex.Replace(m.Value, "\[?\b" & m.Groups(1).Value & "\]?\.", "", Opt), Opt) ' SET TABLE.COLONNE =
        ' last_insert_rowid is per connection rather than per scope, and it gives the rowid of an
        ' insert into any rowid table, so unlike SCOPE_IDENTITY it is not NULL after an insert
        ' into a table without an IDENTITY column.
        s = Regex.Replace(s, "\bSCOPE_IDENTITY\s*\(\s*\)|@@IDENTITY\b", "NULLIF(last_insert_rowid(), 0)", Opt)
        s = Regex.Replace(s, "\bDATEDIFF\s*\(\s*(\w+)\s*,", "DATEDIFF('$1',", Opt)
        s = Regex.Replace(s, "\bLEFT\s*\(", "TSQL_LEFT(", Opt)
        s = Regex.Replace(s, "\b(master\.\.sysdatabases|master\.sys\.databases|sys\.databases)\b", Function(m) "(" & String.Join(" UNION ALL ", Bases().Select(Function(n, i) String.Format(Inv,
            "SELECT '{0}' COLLATE NOCASE AS name, {1} AS dbid, {1} AS database_id, '{2}' AS crdate, '{2}' AS create_date", n.Replace("'", "''"), i + 1, DateSql(File.GetCreationTime(FichierBase(n)))))) & ")", Opt)
        Dim catalogue = "'" & base.Replace("'", "''") & "' COLLATE NOCASE AS TABLE_CATALOG, 'dbo' COLLATE NOCASE AS TABLE_SCHEMA"
        s = Regex.Replace(s, "\bINFORMATION_SCHEMA\.TABLES\b", "(SELECT " & catalogue & ", name COLLATE NOCASE AS TABLE_NAME, 'BASE TABLE' AS TABLE_TYPE FROM sqlite_master WHERE type = 'table' AND name NOT LIKE 'sqlite%')", Opt)
        ' For a (MAX) column the cast gives 0 as CHARACTER_MAXIMUM_LENGTH, where SQL Server
        ' reports -1, and the numeric and collation columns stay NULL, unlike SQL Server.
        s = Regex.Replace(s, "\bINFORMATION_SCHEMA\.COLUMNS\b", "(SELECT " & catalogue & ", m.name COLLATE NOCASE AS TABLE_NAME, p.name COLLATE NOCASE AS COLUMN_NAME, p.cid + 1 AS ORDINAL_POSITION, " &
            "p.dflt_value AS COLUMN_DEFAULT, CASE WHEN p.""notnull"" THEN 'NO' ELSE 'YES' END AS IS_NULLABLE, lower(trim(substr(p.type, 1, instr(p.type || '(', '(') - 1), ' []')) AS DATA_TYPE, " &
            "CASE WHEN p.type LIKE '%char%(%' THEN CAST(substr(p.type, instr(p.type, '(') + 1) AS INTEGER) END AS CHARACTER_MAXIMUM_LENGTH, NULL AS CHARACTER_OCTET_LENGTH, NULL AS NUMERIC_PRECISION, " &
            "NULL AS NUMERIC_PRECISION_RADIX, NULL AS NUMERIC_SCALE, NULL AS DATETIME_PRECISION, NULL AS CHARACTER_SET_CATALOG, NULL AS CHARACTER_SET_SCHEMA, NULL AS CHARACTER_SET_NAME, " &
            "NULL AS COLLATION_CATALOG FROM sqlite_master m JOIN pragma_table_info(m.name) p WHERE m.type = 'table' AND m.name NOT LIKE 'sqlite%')", Opt)
        ' SELECT TOP n … : LIMIT n à la fin du même niveau de parenthèses
        Dim top = Regex.Match(s, "\bSELECT\s+(DISTINCT\s+)?TOP\s*\(?\s*(\d+)\s*\)?", Opt)
        ' Only a literal count is matched, so TOP (@n), which SQL Server accepts, is left as it
        ' is.
        While top.Success
            Dim fin = top.Index + top.Length, profondeur = 0
            While fin < s.Length AndAlso Not (s(fin) = ")"c AndAlso profondeur = 0)
                profondeur += If(s(fin) = "("c, 1, If(s(fin) = ")"c, -1, 0)) : fin += 1
            End While
            s = s.Substring(0, top.Index) & "SELECT " & top.Groups(1).Value & s.Substring(top.Index + top.Length, fin - top.Index - top.Length).TrimEnd() & " LIMIT " & top.Groups(2).Value & s.Substring(fin)
            top = Regex.Match(s, "\bSELECT\s+(DISTINCT\s+)?TOP\s*\(?\s*(\d+)\s*\)?", Opt)
        End While
        ' '+' entre chaînes (littéral ou colonne de type caractère) : concaténation
        If s.Contains("+") Then
            Const operande = "(?:\x01\d+\x02|[\w.\[\]]+)"
            Dim texte As HashSet(Of String) = Nothing
            s = Regex.Replace(s, operande & "(?:\s*\+\s*" & operande & ")+", Function(m)
                                                                              If texte Is Nothing Then texte = New HashSet(Of String)(Lire(cnx, "SELECT p.name FROM sqlite_master m JOIN pragma_table_info(m.name) p WHERE m.type = 'table' AND (p.type LIKE '%char%' OR p.type LIKE '%text%')", Nothing).Select(Function(l) CStr(l(0))), StringComparer.OrdinalIgnoreCase)
                                                                              Dim chaine = m.Value.Split("+"c).Select(Function(x) x.Trim()).Any(Function(x) x.StartsWith(ChrW(1)) OrElse texte.Contains(x.Substring(x.LastIndexOf("."c) + 1).Trim("["c, "]"c)))
                                                                              Return If(chaine, Regex.Replace(m.Value, "\s*\+\s*", " || "), m.Value)
                                                                          End Function)
        End If
        If Regex.IsMatch(s, "^\s*(CREATE|ALTER)\s+TABLE\b", Opt) Then s = TraduireDdl(s)
        Return Regex.Replace(s, "\x01(\d+)\x02", Function(m) litteraux(CInt(m.Groups(1).Value)))
    End Function

    ''' <summary>Définitions de colonnes : IDENTITY en clé entière auto-incrémentée (l'autre clé primaire devient UNIQUE),
    ''' CLUSTERED retiré, date du jour par défaut, chaînes comparées sans la casse comme sous SQL Server.</summary>
    Private Function TraduireDdl(ByVal s As String) As String
        If Regex.IsMatch(s, "\bIDENTITY\b", Opt) Then
            s = Regex.Replace(s, "\[?\b(?:big)?int(?:eger)?\]?\s+IDENTITY\b(?:\s*\(\s*\d+\s*,\s*\d+\s*\))?((?:\s+NOT)?\s+NULL)?(?:\s+PRIMARY\s+KEY)?", "INTEGER PRIMARY KEY AUTOINCREMENT$1", Opt)
            s = Regex.Replace(s, "\bPRIMARY\s+KEY(?=\s*(?:(?:NON)?CLUSTERED\s*)?\()", "UNIQUE", Opt)
        End If
        s = Regex.Replace(s, "\s(?:NON)?CLUSTERED\b", "", Opt)
        s = Regex.Replace(s, "\bDEFAULT\s+(?:\(?\s*GETDATE\s*\(\s*\)\s*\)?|CURRENT_TIMESTAMP)", "DEFAULT (datetime('now', 'localtime'))", Opt)
        ' SQLite NOCASE folds only ASCII letters, so accented letters still compare by case,
        ' unlike a case-insensitive SQL Server collation.
        Return Regex.Replace(s, "\b(?:N?VARCHAR|N?CHAR|N?TEXT)\b(?:\s*\(\s*(?:\d+|MAX)\s*\))?", "$0 COLLATE NOCASE", Opt)
    End Function

    ''' <summary>ALTER COLUMN, ou ADD d'une colonne à valeur par défaut non constante : la table est recréée avec la
    ''' nouvelle définition, ses lignes et ses index repris (SQLite ne sait pas le faire en place).</summary>
    Public Sub Reconstruire(ByVal cnx As SqliteConnection, ByVal table As String, ByVal colonne As String, ByVal definition As String, ByVal remplacer As Boolean)
        Dim t = Lire(cnx, "SELECT name, sql FROM sqlite_master WHERE type = 'table' AND name = @t COLLATE NOCASE", Regex.Replace(table, "^\[?dbo\]?\.|[\[\]]", "", Opt)).FirstOrDefault()
        If t Is Nothing Then Throw New ErreurSql(4902, "Cannot find the object """ & table & """ because it does not exist or you do not have permissions.")
        Dim nom = CStr(t(0)), creation = CStr(t(1)), liste = String.Join(", ", Lire(cnx, "SELECT '[' || name || ']' FROM pragma_table_info(@t)", nom).Select(Function(l) CStr(l(0))))
        colonne = colonne.Trim("["c, "]"c)
        Dim defs = Decouper(creation.Substring(creation.IndexOf("("c) + 1, creation.LastIndexOf(")"c) - creation.IndexOf("("c) - 1), ","c)
        Dim nouvelle = "[" & colonne & "] " & TraduireDdl(definition)
        If remplacer Then
            Dim k = defs.FindIndex(Function(d) String.Equals(Regex.Match(d, "^\s*[\[""]?([^\]""\s(]+)").Groups(1).Value, colonne, StringComparison.OrdinalIgnoreCase))
            If k < 0 Then Throw New ErreurSql(4924, "ALTER TABLE ALTER COLUMN failed because column '" & colonne & "' does not exist in table '" & nom & "'.")
            defs(k) = nouvelle
        Else
            Dim k = defs.FindIndex(Function(d) Regex.IsMatch(d, "^\s*(CONSTRAINT|PRIMARY|UNIQUE|FOREIGN|CHECK)\b", Opt))
            defs.Insert(If(k < 0, defs.Count, k), nouvelle)
        End If
        Dim index = Lire(cnx, "SELECT sql FROM sqlite_master WHERE type = 'index' AND tbl_name = @t AND sql IS NOT NULL", nom).Select(Function(l) CStr(l(0))).ToList()
        Executer(cnx, "SAVEPOINT reconstruire")
        Try
            ' An added column gets NULL even when it has a default, where SQL Server fills in the
            ' default for a NOT NULL column, so a NOT NULL addition fails here and rolls back. An
            ' altered column keeps its values as stored, without SQL Server's conversion.
            Executer(cnx, "CREATE TABLE [" & nom & "__maj] (" & String.Join(",", defs) & ")")
            ' une colonne ajoutée reste NULL sur les lignes existantes, comme sous SQL Server
            Executer(cnx, "INSERT INTO [" & nom & "__maj] (" & liste & If(remplacer, "", ", [" & colonne & "]") & ") SELECT " & liste & If(remplacer, "", ", NULL") & " FROM [" & nom & "]")
            Executer(cnx, "DROP TABLE [" & nom & "]")
            Executer(cnx, "ALTER TABLE [" & nom & "__maj] RENAME TO [" & nom & "]")
            index.ForEach(Sub(i) Executer(cnx, i))
            Executer(cnx, "RELEASE reconstruire")
        Catch
            Executer(cnx, "ROLLBACK TO reconstruire") : Executer(cnx, "RELEASE reconstruire")
            Throw
        End Try
    End Sub

    Private Sub Executer(ByVal cnx As SqliteConnection, ByVal sql As String)
        Using c As New SqliteCommand(sql, cnx) : c.ExecuteNonQuery() : End Using
    End Sub

    Private Function Lire(ByVal cnx As SqliteConnection, ByVal sql As String, ByVal t As String) As List(Of Object())
        Dim res As New List(Of Object())
        Using c As New SqliteCommand(sql, cnx)
            c.Parameters.Add(New SqliteParameter("@t", t))
            Using rd = c.ExecuteReader()
                While rd.Read()
                    Dim v(rd.FieldCount - 1) As Object : rd.GetValues(v) : res.Add(v)
                End While
            End Using
        End Using
        Return res
    End Function

#End Region

#Region "Dates et types"

    ''' <summary>Forme dans laquelle les dates sont gardées : 'yyyy-MM-dd HH:mm:ss[.fff]', comparable comme chaîne.</summary>
    Public Function DateSql(ByVal d As Date) As String
        Return d.ToString("yyyy-MM-dd HH:mm:ss.fff", Inv).TrimEnd("0"c).TrimEnd("."c)
    End Function

    ''' <summary>Une date ISO écrite avec T ('2019-06-01T00:00:00'), ou jour/mois/année avec l'heure ('01/06/2019 00:00:00', DATEFORMAT dmy
    ''' d'une connexion en français), prend la forme gardée ; toute autre chaîne reste telle quelle.</summary>
    Public Function NormaliserDate(ByVal s As String) As String
        Dim j = Regex.Match(s, "^(\d\d)/(\d\d)/(\d{4}) (\d\d:\d\d:\d\d)$")
        If j.Success Then Return j.Groups(3).Value & "-" & j.Groups(2).Value & "-" & j.Groups(1).Value & " " & j.Groups(4).Value
        Dim m = Regex.Match(s, "^(\d{4}-\d\d-\d\d)T(\d\d:\d\d(?::\d\d)?)(\.\d+)?$")
        If Not m.Success Then Return s
        Return m.Groups(1).Value & " " & m.Groups(2).Value & (m.Groups(3).Value & "0").TrimEnd("0"c).TrimEnd("."c)
    End Function

    Private Function EstDate(ByVal v As Object) As Boolean
        Return TypeOf v Is String AndAlso Regex.IsMatch(CStr(v), "^\d{4}-\d\d-\d\d(?:[ T]\d\d:\d\d(?::\d\d(?:\.\d+)?)?)?$")
    End Function

    ''' <summary>Type TDS d'une colonne : du type déclaré, ou à défaut (expression) des valeurs rendues.</summary>
    Public Function TypeTds(ByVal typeDeclare As String, ByVal valeurs As IEnumerable(Of Object), ByRef echelle As Integer) As String
        Dim d = typeDeclare.ToUpperInvariant()
        If d = "" Then
            Dim v = valeurs.Where(Function(x) Not IsDBNull(x)).ToList()
            If v.Count > 0 AndAlso v.All(Function(x) TypeOf x Is Long) Then Return If(v.All(Function(x) CLng(x) >= Integer.MinValue AndAlso CLng(x) <= Integer.MaxValue), "int", "bigint")
            If v.Count > 0 AndAlso v.All(Function(x) TypeOf x Is Long OrElse TypeOf x Is Double) Then Return "float"
            If v.Count > 0 AndAlso v.All(Function(x) TypeOf x Is Byte()) Then Return "varbinary"
            If v.Count > 0 AndAlso v.All(AddressOf EstDate) Then Return "datetime"
            Return "nvarchar"
        End If
        If d.Contains("BIGINT") Then Return "bigint"
        If d.Contains("INT") Then Return "int"
        If d.Contains("BIT") OrElse d.Contains("BOOL") Then Return "bit"
        If d.Contains("DATE") OrElse d.Contains("TIME") Then Return "datetime"
        If d.Contains("FLOAT") OrElse d.Contains("REAL") OrElse d.Contains("DOUB") Then Return "float"
        If Regex.IsMatch(d, "DEC|NUM|MONEY") Then
            Dim e = Regex.Match(d, ",\s*(\d+)")
            echelle = If(e.Success, CInt(e.Groups(1).Value), If(d.Contains("MONEY"), 4, 0))
            Return "decimal"
        End If
        If d.Contains("BINARY") OrElse d.Contains("IMAGE") OrElse d.Contains("BLOB") Then Return "varbinary"
        Return "nvarchar"
    End Function

    ''' <summary>Valeur lue de SQLite mise dans le type .NET du type TDS de sa colonne.</summary>
    Public Function Convertir(ByVal v As Object, ByVal type As String, ByVal echelle As Integer) As Object
        If v Is Nothing OrElse IsDBNull(v) Then Return DBNull.Value
        Dim s = TryCast(v, String)
        Select Case type
            Case "int" : Return If(s Is Nothing, Convert.ToInt32(v), CInt(Double.Parse(s, NumberStyles.Float, Inv)))
            Case "bigint" : Return If(s Is Nothing, Convert.ToInt64(v), CLng(Double.Parse(s, NumberStyles.Float, Inv)))
            Case "float" : Return If(s Is Nothing, Convert.ToDouble(v), Double.Parse(s, NumberStyles.Float, Inv))
            Case "decimal" : Return Math.Round(If(s Is Nothing, Convert.ToDecimal(v), Decimal.Parse(s, NumberStyles.Float, Inv)), echelle, MidpointRounding.AwayFromZero)
            Case "bit" : Return If(s Is Nothing, Convert.ToBoolean(v), s = "1" OrElse s.ToLowerInvariant() = "true")
            Case "datetime" : Return If(s Is Nothing, Convert.ToDateTime(v), Date.Parse(s, Inv))
            Case "varbinary" : Return If(TypeOf v Is Byte(), v, Encoding.UTF8.GetBytes(Convert.ToString(v, Inv)))
        End Select
        If TypeOf v Is Date Then Return DateSql(CDate(v))
        If TypeOf v Is Boolean Then Return If(CBool(v), "1", "0")
        Return Convert.ToString(v, Inv)
    End Function

    Private Function EnDate(ByVal v As Object) As Date
        Return If(TypeOf v Is Date, CDate(v), Date.Parse(Convert.ToString(v, Inv), Inv))
    End Function

#End Region

#Region "Fonctions SQL Server"

    <SqliteFunction(Name:="GETDATE", Arguments:=0, FuncType:=FunctionType.Scalar)>
    Public Class FnGetDate
        Inherits SqliteFunction
        Public Overrides Function Invoke(ByVal a() As Object) As Object
            ' Gives text with trailing zeros of the milliseconds dropped, not a datetime value as
            ' SQL Server does.
            Return DateSql(Date.Now)
        End Function
    End Class

    ''' <summary>DATEDIFF(partie, début, fin) : nombre de limites de la partie franchies, comme SQL Server.</summary>
    <SqliteFunction(Name:="DATEDIFF", Arguments:=3, FuncType:=FunctionType.Scalar)>
    Public Class FnDateDiff
        Inherits SqliteFunction
        Public Overrides Function Invoke(ByVal a() As Object) As Object
            If IsDBNull(a(1)) OrElse IsDBNull(a(2)) Then Return DBNull.Value
            Dim d1 = EnDate(a(1)), d2 = EnDate(a(2)), unite As Long
            Select Case CStr(a(0)).ToLowerInvariant()
                Case "year", "yy", "yyyy" : Return CLng(d2.Year - d1.Year)
                Case "month", "mm", "m" : Return CLng((d2.Year - d1.Year) * 12 + d2.Month - d1.Month)
                Case "day", "dd", "d", "dayofyear", "dy", "y" : unite = TimeSpan.TicksPerDay
                Case "hour", "hh" : unite = TimeSpan.TicksPerHour
                Case "minute", "mi", "n" : unite = TimeSpan.TicksPerMinute
                Case "second", "ss", "s" : unite = TimeSpan.TicksPerSecond
                ' Parts such as week, quarter and millisecond, which SQL Server's DATEDIFF
                ' accepts, throw here.
                Case Else : Throw New ArgumentException("DATEDIFF : partie de date " & CStr(a(0)) & " non prise en charge")
            End Select
            Return d2.Ticks \ unite - d1.Ticks \ unite
        End Function
    End Class

    <SqliteFunction(Name:="LEN", Arguments:=1, FuncType:=FunctionType.Scalar)>
    Public Class FnLen
        Inherits SqliteFunction
        Public Overrides Function Invoke(ByVal a() As Object) As Object
            Return If(IsDBNull(a(0)), DBNull.Value, CObj(CLng(Convert.ToString(a(0), Inv).TrimEnd(" "c).Length)))
        End Function
    End Class

    <SqliteFunction(Name:="TSQL_LEFT", Arguments:=2, FuncType:=FunctionType.Scalar)>
    Public Class FnLeft
        Inherits SqliteFunction
        Public Overrides Function Invoke(ByVal a() As Object) As Object
            If IsDBNull(a(0)) OrElse IsDBNull(a(1)) Then Return DBNull.Value
            Dim s = Convert.ToString(a(0), Inv)
            Return s.Substring(0, Math.Min(s.Length, CInt(a(1))))
        End Function
    End Class

    ''' <summary>db_id(nom) : rang de la base dans le dossier de données, NULL si elle n'existe pas.</summary>
    <SqliteFunction(Name:="db_id", Arguments:=1, FuncType:=FunctionType.Scalar)>
    Public Class FnDbId
        Inherits SqliteFunction
        Public Overrides Function Invoke(ByVal a() As Object) As Object
            ' Gives the base's 1-based rank in Bases(), not a SQL Server database id. Only the
            ' one-argument form is registered, while SQL Server also answers db_id() with the
            ' current base.
            Dim i = Array.FindIndex(Bases(), Function(n) String.Equals(n, Convert.ToString(a(0), Inv), StringComparison.OrdinalIgnoreCase))
            Return If(i < 0, DBNull.Value, CObj(CLng(i + 1)))
        End Function
    End Class

#End Region

End Module

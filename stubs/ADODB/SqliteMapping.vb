' Stand-in for the ADODB COM library: the one shared mapping from the program's connection strings
' and SQL (written for Jet/Access and SQL Server) to SQLite, used by the ADODB stand-in and by the
' System.Data.OleDb stand-in (stubs/OleDb/OleDb.vb).
Imports System.Collections.Generic
Imports System.Data.Common
Imports System.Globalization
Imports System.IO
Imports System.Text
Imports Mono.Data.Sqlite

Namespace ADODB

    ''' <summary>Maps connection strings, SQL text and values between the program and SQLite.</summary>
    Public NotInheritable Class SqliteMapping

        ''' <summary>Environment variable naming the folder that holds the SQL Server databases (&lt;Initial Catalog&gt;.db).</summary>
        Public Const DataFolderVariable As String = "DALRORIO_DATA"

        Private Shared ReadOnly schemaCache As New System.Runtime.CompilerServices.ConditionalWeakTable(Of DbConnection, SchemaNames)

        Shared Sub New()
            SqliteFunction.RegisterFunction(GetType(IsNullFunction))
            SqliteFunction.RegisterFunction(GetType(ValFunction))
            SqliteFunction.RegisterFunction(GetType(LenFunction))
        End Sub

        Private Sub New()
        End Sub

        ''' <summary>Folder of the SQL Server databases: DALRORIO_DATA, else the program's folder.</summary>
        Public Shared Function DataFolder() As String
            Dim folder As String = Environment.GetEnvironmentVariable(DataFolderVariable)
            If String.IsNullOrEmpty(folder) Then folder = AppDomain.CurrentDomain.BaseDirectory
            Return folder
        End Function

        ''' <summary>The SQLite file a connection string names: a Jet "Data Source" path as it stands,
        ''' an SQL Server "Initial Catalog" as &lt;catalog&gt;.db in DataFolder().</summary>
        Public Shared Function DatabaseFile(ByVal connectionString As String) As String
            Dim parts As New Dictionary(Of String, String)(StringComparer.OrdinalIgnoreCase)
            For Each piece As String In If(connectionString, "").Split(";"c)
                Dim eq As Integer = piece.IndexOf("="c)
                If eq > 0 Then parts(piece.Substring(0, eq).Trim()) = piece.Substring(eq + 1).Trim().Trim(""""c, "'"c)
            Next
            Dim provider As String = If(parts.ContainsKey("Provider"), parts("Provider"), "")
            Dim catalog As String = Nothing
            If parts.ContainsKey("Initial Catalog") Then catalog = parts("Initial Catalog")
            If catalog Is Nothing AndAlso parts.ContainsKey("Database") Then catalog = parts("Database")
            Dim isJet As Boolean = provider.IndexOf("Jet", StringComparison.OrdinalIgnoreCase) >= 0 OrElse provider.IndexOf("ACE", StringComparison.OrdinalIgnoreCase) >= 0
            If Not isJet AndAlso Not String.IsNullOrEmpty(catalog) Then
                Return Path.Combine(DataFolder(), catalog & ".db")
            End If
            If parts.ContainsKey("Data Source") AndAlso parts("Data Source") <> "" AndAlso (isJet OrElse provider = "") Then
                Dim file As String = parts("Data Source")
                If Path.DirectorySeparatorChar = "/"c Then file = file.Replace("\"c, "/"c)
                Return file
            End If
            Throw New ArgumentException("Anslutningssträngen anger ingen databas: " & connectionString)
        End Function

        ''' <summary>Opens (creating if missing) the SQLite database a connection string names.</summary>
        Public Shared Function OpenDatabase(ByVal connectionString As String) As DbConnection
            Dim file As String = Path.GetFullPath(DatabaseFile(connectionString))
            Dim folder As String = Path.GetDirectoryName(file)
            If folder <> "" AndAlso Not Directory.Exists(folder) Then Directory.CreateDirectory(folder)
            Dim cn As New SqliteConnection("Data Source=" & file & ";Version=3;Default Timeout=30")
            cn.Open()
            Return cn
        End Function

        ' ---------------------------------------------------------------------------------------
        ' SQL: the T-SQL/Jet forms the program sends that SQLite reads otherwise. Rewrites, in order:
        '  1. "[dbo]." / "dbo." before a name is dropped (SQL Server schema prefix).
        '  2. "<int type> IDENTITY(s, i)" / "IDENTITY" in CREATE TABLE / ALTER TABLE becomes
        '     "INTEGER PRIMARY KEY AUTOINCREMENT" (SQL Server autonumber key).
        '  3. Text columns (nvarchar/varchar/nchar/char/ntext/text) declared in CREATE TABLE / ALTER
        '     TABLE get "COLLATE NOCASE", as Jet and SQL Server compare text without case.
        '  4. A name written with other upper/lower case of a non-ASCII letter than the schema has
        '     (e.g. "Planeradeåtgärder" for PlaneradeÅtgärder) is written as in the schema, as SQLite
        '     folds only ASCII letters.
        '  5. "+" between a 'text' literal and another operand becomes "||" (Jet and SQL Server join
        '     text with +, SQLite adds numbers with it).
        '  6. "ISNULL(" becomes "ADODB_ISNULL(" (ISNULL is an operator word in SQLite), the function
        '     added below for Jet's ISNULL(x) (-1/0) and SQL Server's ISNULL(x, y) (x, or y for Null).
        '  7. A plain name after "Table." is put in brackets ("BRFÄgare.From" → "BRFÄgare.[From]"), as
        '     Jet reads any word there as a column name and SQLite does not take keywords there.
        '  8. In "UPDATE T SET T.col = …" the "T." before the columns set is dropped (Jet takes it,
        '     SQLite takes a plain column name there).
        '  9. "@@IDENTITY" becomes "last_insert_rowid()", the key of the connection's last added row.
        ' Other functions SQLite lacks are added to it instead of rewritten (classes below):
        '  VAL(text) (Jet), LEN(text).
        ' "ALTER TABLE t ADD [COLUMN] c", "[bracketed names]", IIF, "Is Null", nested Jet joins
        ' and LIKE '%…%' are read by SQLite as they stand.
        ' ---------------------------------------------------------------------------------------
        Public Shared Function TranslateSql(ByVal sql As String, Optional ByVal cn As DbConnection = Nothing) As String
            ' SQL Server's CREATE DATABASE (sent to master) makes <name>.db in the data folder.
            Dim cd As System.Text.RegularExpressions.Match = System.Text.RegularExpressions.Regex.Match(sql, "^\s*CREATE\s+DATABASE\s+\[?([^\]\s;]+)\]?\s*;?\s*$", System.Text.RegularExpressions.RegexOptions.IgnoreCase)
            If cd.Success Then
                If File.Exists(Path.Combine(DataFolder(), cd.Groups(1).Value & ".db")) Then Throw New InvalidOperationException("Database '" & cd.Groups(1).Value & "' already exists.")
                OpenDatabase("Provider=SQLOLEDB;Initial Catalog=" & cd.Groups(1).Value).Dispose()
                Return "SELECT 0 WHERE 0"
            End If
            sql = System.Text.RegularExpressions.Regex.Replace(sql, "@@IDENTITY\b", "last_insert_rowid()", System.Text.RegularExpressions.RegexOptions.IgnoreCase)
            Dim toks As List(Of String) = Tokenize(sql)
            Dim isDdl As Boolean = False
            Dim first As String = FirstWord(toks)
            If String.Equals(first, "CREATE", StringComparison.OrdinalIgnoreCase) OrElse String.Equals(first, "ALTER", StringComparison.OrdinalIgnoreCase) Then isDdl = True
            Dim sb As New StringBuilder(sql.Length + 32)
            Dim i As Integer = 0
            Dim prevWord As String = ""
            Dim updTable As String = Nothing, inSet As Boolean = False
            While i < toks.Count
                Dim t As String = toks(i)
                If String.Equals(first, "UPDATE", StringComparison.OrdinalIgnoreCase) Then
                    ' 8. the updated table's name before a column of its SET clause
                    If updTable Is Nothing AndAlso IsName(t) AndAlso Not String.Equals(t, "UPDATE", StringComparison.OrdinalIgnoreCase) Then updTable = t.Trim("["c, "]"c)
                    If String.Equals(t, "SET", StringComparison.OrdinalIgnoreCase) Then inSet = True
                    If String.Equals(t, "WHERE", StringComparison.OrdinalIgnoreCase) Then inSet = False
                    If inSet AndAlso i + 1 < toks.Count AndAlso toks(i + 1) = "." AndAlso String.Equals(t.Trim("["c, "]"c), updTable, StringComparison.OrdinalIgnoreCase) Then
                        i += 2
                        Continue While
                    End If
                End If
                ' 1. [dbo]. / dbo.
                If (String.Equals(t, "dbo", StringComparison.OrdinalIgnoreCase) OrElse String.Equals(t, "[dbo]", StringComparison.OrdinalIgnoreCase)) AndAlso i + 1 < toks.Count AndAlso toks(i + 1) = "." Then
                    i += 2
                    Continue While
                End If
                If isDdl AndAlso String.Equals(t, "IDENTITY", StringComparison.OrdinalIgnoreCase) Then
                    ' 2. drop the int type written before, and the (seed, increment) after
                    Dim s As String = sb.ToString().TrimEnd()
                    Dim cut As Integer = s.Length
                    While cut > 0 AndAlso (Char.IsLetterOrDigit(s(cut - 1)))
                        cut -= 1
                    End While
                    Dim typeWord As String = s.Substring(cut)
                    If typeWord.ToLowerInvariant() Like "*int*" Then s = s.Substring(0, cut)
                    sb.Length = 0
                    sb.Append(s.TrimEnd()).Append(" INTEGER PRIMARY KEY AUTOINCREMENT")
                    i += 1
                    Dim j As Integer = SkipSpace(toks, i)
                    If j < toks.Count AndAlso toks(j) = "(" Then
                        While j < toks.Count AndAlso toks(j) <> ")"
                            j += 1
                        End While
                        i = j + 1
                    End If
                    Continue While
                End If
                If isDdl AndAlso IsTextType(t) AndAlso IsColumnType(toks, i) Then
                    ' 3. text columns compare without case
                    sb.Append(t)
                    i += 1
                    Dim j As Integer = SkipSpace(toks, i)
                    If j < toks.Count AndAlso toks(j) = "(" Then
                        While j < toks.Count AndAlso toks(j) <> ")"
                            j += 1
                        End While
                        For k As Integer = i To j
                            sb.Append(toks(k))
                        Next
                        i = j + 1
                    End If
                    sb.Append(" COLLATE NOCASE")
                    Continue While
                End If
                If t = "+" AndAlso Not isDdl AndAlso (prevWord.StartsWith("'") OrElse NextToken(toks, i).StartsWith("'")) Then
                    ' 5. text joined with + next to a 'text' literal
                    t = "||"
                End If
                If String.Equals(t, "ISNULL", StringComparison.OrdinalIgnoreCase) AndAlso NextToken(toks, i) = "(" Then
                    ' 6. ISNULL(...) is an operator word in SQLite: call the added function by its name
                    t = "ADODB_ISNULL"
                End If
                If Not isDdl AndAlso cn IsNot Nothing AndAlso IsName(t) AndAlso Not String.Equals(prevWord, "AS", StringComparison.OrdinalIgnoreCase) AndAlso HasNonAscii(t) Then
                    ' 4. non-ASCII letters in the schema's case
                    t = SchemaName(cn, t)
                End If
                If prevWord = "." AndAlso Char.IsLetter(t(0)) AndAlso i >= 2 AndAlso IsName(toks(i - 2)) AndAlso NextToken(toks, i) <> "(" Then
                    ' 7. a column written after "Table." in brackets, so a keyword name (Avtal.From) reads as a name
                    t = "[" & t & "]"
                End If
                If t.Trim() <> "" Then prevWord = t
                sb.Append(t)
                i += 1
            End While
            Return sb.ToString()
        End Function

        ''' <summary>For a SELECT on one table (joins allowed, no DISTINCT/GROUP BY/UNION), the same
        ''' SELECT with that table's rowid as first column, else Nothing; table gets the table name.</summary>
        Friend Shared Function WithRowId(ByVal sql As String, ByVal rowIdName As String, ByRef table As String) As String
            Dim toks As List(Of String) = Tokenize(sql)
            Dim depth As Integer = 0
            Dim selectAt As Integer = -1
            Dim fromAt As Integer = -1
            For i As Integer = 0 To toks.Count - 1
                Dim t As String = toks(i).ToUpperInvariant()
                If t = "(" Then
                    depth += 1
                ElseIf t = ")" Then
                    depth -= 1
                ElseIf depth = 0 Then
                    Select Case t
                        Case "SELECT"
                            If selectAt >= 0 Then Return Nothing
                            selectAt = i
                        Case "FROM"
                            If fromAt < 0 Then fromAt = i
                        Case "DISTINCT", "DISTINCTROW", "GROUP", "UNION", "HAVING", "TOP"
                            Return Nothing
                    End Select
                End If
            Next
            If selectAt < 0 OrElse fromAt < 0 Then Return Nothing
            Dim j As Integer = fromAt + 1
            While j < toks.Count AndAlso (toks(j).Trim() = "" OrElse toks(j) = "(")
                j += 1
            End While
            If j >= toks.Count OrElse Not IsName(toks(j)) Then Return Nothing
            table = toks(j).Trim("["c, "]"c)
            Dim qualifier As String = table
            Dim k As Integer = SkipSpace(toks, j + 1)
            If k < toks.Count AndAlso String.Equals(toks(k), "AS", StringComparison.OrdinalIgnoreCase) Then k = SkipSpace(toks, k + 1)
            If k < toks.Count AndAlso IsName(toks(k)) Then
                Select Case toks(k).ToUpperInvariant()
                    Case "WHERE", "INNER", "LEFT", "RIGHT", "OUTER", "JOIN", "ORDER", "CROSS", "ON", "LIMIT", "FULL"
                    Case Else
                        qualifier = toks(k).Trim("["c, "]"c)
                End Select
            End If
            Dim sb As New StringBuilder()
            For i As Integer = 0 To toks.Count - 1
                sb.Append(toks(i))
                If i = selectAt Then sb.Append(" [" & qualifier & "].rowid AS [" & rowIdName & "],")
            Next
            Return sb.ToString()
        End Function

        Private Shared Function FirstWord(ByVal toks As List(Of String)) As String
            For Each t As String In toks
                If t.Trim() <> "" AndAlso t <> "(" Then Return t
            Next
            Return ""
        End Function

        Private Shared Function NextToken(ByVal toks As List(Of String), ByVal i As Integer) As String
            Dim j As Integer = SkipSpace(toks, i + 1)
            Return If(j < toks.Count, toks(j), "")
        End Function

        Private Shared Function SkipSpace(ByVal toks As List(Of String), ByVal i As Integer) As Integer
            While i < toks.Count AndAlso toks(i).Trim() = ""
                i += 1
            End While
            Return i
        End Function

        Private Shared Function IsTextType(ByVal t As String) As Boolean
            Select Case t.ToLowerInvariant()
                Case "nvarchar", "varchar", "nchar", "char", "ntext", "text"
                    Return True
            End Select
            Return False
        End Function

        ' A type word stands right after a column name (a bracketed or plain name).
        Private Shared Function IsColumnType(ByVal toks As List(Of String), ByVal i As Integer) As Boolean
            Dim j As Integer = i - 1
            While j >= 0 AndAlso toks(j).Trim() = ""
                j -= 1
            End While
            Return j >= 0 AndAlso IsName(toks(j)) AndAlso j < i - 1
        End Function

        Private Shared Function IsName(ByVal t As String) As Boolean
            If t.Length = 0 Then Return False
            If t(0) = "["c Then Return True
            Return Char.IsLetter(t(0)) OrElse t(0) = "_"c
        End Function

        Private Shared Function HasNonAscii(ByVal t As String) As Boolean
            For Each c As Char In t
                If AscW(c) > 127 Then Return True
            Next
            Return False
        End Function

        ''' <summary>Splits SQL into 'strings', [names], "names", words, numbers, spaces and single marks.</summary>
        Private Shared Function Tokenize(ByVal sql As String) As List(Of String)
            Dim toks As New List(Of String)
            Dim i As Integer = 0
            Dim n As Integer = sql.Length
            While i < n
                Dim c As Char = sql(i)
                Dim start As Integer = i
                If c = "'"c OrElse c = """"c Then
                    i += 1
                    While i < n
                        If sql(i) = c Then
                            If i + 1 < n AndAlso sql(i + 1) = c Then
                                i += 2
                                Continue While
                            End If
                            Exit While
                        End If
                        i += 1
                    End While
                    i = Math.Min(i + 1, n)
                ElseIf c = "["c Then
                    While i < n AndAlso sql(i) <> "]"c
                        i += 1
                    End While
                    i = Math.Min(i + 1, n)
                ElseIf Char.IsWhiteSpace(c) Then
                    While i < n AndAlso Char.IsWhiteSpace(sql(i))
                        i += 1
                    End While
                ElseIf Char.IsLetterOrDigit(c) OrElse c = "_"c Then
                    While i < n AndAlso (Char.IsLetterOrDigit(sql(i)) OrElse sql(i) = "_"c)
                        i += 1
                    End While
                Else
                    i += 1
                End If
                toks.Add(sql.Substring(start, i - start))
            End While
            Return toks
        End Function

        Private Class SchemaNames
            Public Version As Long = -1
            Public Exact As New HashSet(Of String)(StringComparer.Ordinal)
            Public ByUpper As New Dictionary(Of String, String)(StringComparer.Ordinal)
        End Class

        ' The name as the schema writes it, for a name differing from it only in the case of letters.
        Private Shared Function SchemaName(ByVal cn As DbConnection, ByVal token As String) As String
            Dim bracket As Boolean = token.StartsWith("[")
            Dim name As String = If(bracket, token.Trim("["c, "]"c), token)
            Dim names As SchemaNames = schemaCache.GetValue(cn, Function(k) New SchemaNames())
            For attempt As Integer = 0 To 1
                If names.Exact.Contains(name) Then Return token
                Dim found As String = Nothing
                If names.ByUpper.TryGetValue(name.ToUpperInvariant(), found) Then
                    Return If(bracket, "[" & found & "]", found)
                End If
                If attempt = 0 Then
                    Dim ver As Long = CLng(Scalar(cn, "PRAGMA schema_version"))
                    If ver = names.Version Then Exit For
                    LoadSchemaNames(cn, names, ver)
                End If
            Next
            Return token
        End Function

        Private Shared Sub LoadSchemaNames(ByVal cn As DbConnection, ByVal names As SchemaNames, ByVal ver As Long)
            names.Exact.Clear()
            names.ByUpper.Clear()
            Dim tables As New List(Of String)
            Using cmd As New SqliteCommand("SELECT name FROM sqlite_master WHERE type IN ('table','view')", DirectCast(cn, SqliteConnection))
                Using r As SqliteDataReader = cmd.ExecuteReader()
                    While r.Read()
                        tables.Add(r.GetString(0))
                    End While
                End Using
            End Using
            For Each t As String In tables
                AddName(names, t)
                For Each col As String In TableColumns(cn, t).Keys
                    AddName(names, col)
                Next
            Next
            names.Version = ver
        End Sub

        Private Shared Sub AddName(ByVal names As SchemaNames, ByVal name As String)
            names.Exact.Add(name)
            names.ByUpper(name.ToUpperInvariant()) = name
        End Sub

        ''' <summary>Column name → declared type of a table (empty when there is no such table).</summary>
        Public Shared Function TableColumns(ByVal cn As DbConnection, ByVal table As String) As Dictionary(Of String, String)
            Dim cols As New Dictionary(Of String, String)(StringComparer.OrdinalIgnoreCase)
            Using cmd As New SqliteCommand("PRAGMA table_info(""" & table.Replace("""", """""") & """)", DirectCast(cn, SqliteConnection))
                Using r As SqliteDataReader = cmd.ExecuteReader()
                    While r.Read()
                        cols(Convert.ToString(r("name"))) = Convert.ToString(r("type"))
                    End While
                End Using
            End Using
            Return cols
        End Function

        Private Shared Function Scalar(ByVal cn As DbConnection, ByVal sql As String) As Object
            Using cmd As New SqliteCommand(sql, DirectCast(cn, SqliteConnection))
                Return cmd.ExecuteScalar()
            End Using
        End Function

        ' ---------------------------------------------------------------------------------------
        ' Values
        ' ---------------------------------------------------------------------------------------

        ''' <summary>A value read from SQLite as the program expects it for the column's declared type:
        ''' int → Integer, smallint → Short, float → Double, text → String, NULL → DBNull.</summary>
        Public Shared Function FromDb(ByVal value As Object, ByVal declaredType As String) As Object
            If value Is Nothing OrElse value Is DBNull.Value Then Return DBNull.Value
            Select Case BaseType(declaredType)
                Case "int", "integer", "long", "bigint"
                    If TypeOf value Is Long Then
                        Dim l As Long = CLng(value)
                        If l >= Integer.MinValue AndAlso l <= Integer.MaxValue Then Return CInt(l)
                        Return l
                    End If
                    Return NumberOr(value, GetType(Integer))
                Case "smallint", "tinyint", "short"
                    If TypeOf value Is Long Then
                        Dim l As Long = CLng(value)
                        If l >= Short.MinValue AndAlso l <= Short.MaxValue Then Return CShort(l)
                        Return CInt(l)
                    End If
                    Return NumberOr(value, GetType(Short))
                Case "float", "double", "real", "money", "decimal", "numeric", "currency"
                    Return NumberOr(value, GetType(Double))
                Case "nvarchar", "varchar", "nchar", "char", "ntext", "text", "memo"
                    If TypeOf value Is Double Then Return CDbl(value).ToString(CultureInfo.CurrentCulture)
                    Return Convert.ToString(value, CultureInfo.CurrentCulture)
                Case "bit", "yesno", "boolean"
                    If TypeOf value Is Boolean Then Return value
                    If TypeOf value Is Long Then Return CLng(value) <> 0
                    Return value
                Case Else
                    ' Expressions and untyped columns: whole numbers as Integer where they fit.
                    If TypeOf value Is Long Then
                        Dim l As Long = CLng(value)
                        If l >= Integer.MinValue AndAlso l <= Integer.MaxValue Then Return CInt(l)
                    End If
                    Return value
            End Select
        End Function

        ''' <summary>The .NET type FromDb gives for a declared column type; Nothing for expressions.</summary>
        Public Shared Function ClrType(ByVal declaredType As String) As Type
            Select Case BaseType(declaredType)
                Case "int", "integer", "long", "bigint"
                    Return GetType(Integer)
                Case "smallint", "tinyint", "short"
                    Return GetType(Short)
                Case "float", "double", "real", "money", "decimal", "numeric", "currency"
                    Return GetType(Double)
                Case "nvarchar", "varchar", "nchar", "char", "ntext", "text", "memo"
                    Return GetType(String)
                Case "bit", "yesno", "boolean"
                    Return GetType(Boolean)
            End Select
            Return Nothing
        End Function

        Private Shared Function NumberOr(ByVal value As Object, ByVal target As Type) As Object
            Try
                If TypeOf value Is String Then
                    Dim d As Double
                    If Not Double.TryParse(CStr(value), NumberStyles.Float, CultureInfo.CurrentCulture, d) AndAlso
                       Not Double.TryParse(CStr(value), NumberStyles.Float, CultureInfo.InvariantCulture, d) Then Return value
                    value = d
                End If
                If target Is GetType(Double) Then Return Convert.ToDouble(value, CultureInfo.InvariantCulture)
                If target Is GetType(Short) Then Return Convert.ToInt16(value, CultureInfo.InvariantCulture)
                Return Convert.ToInt32(value, CultureInfo.InvariantCulture)
            Catch ex As OverflowException
                Return value
            End Try
        End Function

        Private Shared Function BaseType(ByVal declaredType As String) As String
            Dim t As String = If(declaredType, "").Trim().ToLowerInvariant()
            Dim p As Integer = t.IndexOfAny(New Char() {"("c, " "c})
            If p >= 0 Then t = t.Substring(0, p)
            Return t
        End Function

        ''' <summary>A value the program writes, as SQLite should store it for the column's declared type
        ''' (as ADO converts it): True/False → -1/0, dates and numbers into text columns as text in
        ''' the program's culture, text into number columns as numbers.</summary>
        Public Shared Function ToDb(ByVal value As Object, Optional ByVal declaredType As String = "") As Object
            If value Is Nothing OrElse value Is DBNull.Value Then Return DBNull.Value
            If TypeOf value Is [Enum] Then value = Convert.ToInt32(value)
            Select Case BaseType(declaredType)
                Case "nvarchar", "varchar", "nchar", "char", "ntext", "text", "memo"
                    If TypeOf value Is Date Then Return DateText(CDate(value))
                    Return Convert.ToString(value, CultureInfo.CurrentCulture)
                Case "int", "integer", "long", "bigint", "smallint", "tinyint", "short", "bit", "yesno", "boolean"
                    If TypeOf value Is Boolean Then Return If(CBool(value), -1, 0)
                    If TypeOf value Is String Then
                        If CStr(value).Trim() = "" Then Return DBNull.Value
                        Return Math.Round(Double.Parse(CStr(value), NumberStyles.Float, CultureInfo.CurrentCulture))
                    End If
                    If TypeOf value Is Double OrElse TypeOf value Is Single OrElse TypeOf value Is Decimal Then Return CLng(Math.Round(Convert.ToDouble(value)))
                    Return value
                Case "float", "double", "real", "money", "decimal", "numeric", "currency"
                    If TypeOf value Is Boolean Then Return If(CBool(value), -1.0, 0.0)
                    If TypeOf value Is String Then
                        If CStr(value).Trim() = "" Then Return DBNull.Value
                        Return Double.Parse(CStr(value), NumberStyles.Float, CultureInfo.CurrentCulture)
                    End If
                    Return Convert.ToDouble(value, CultureInfo.InvariantCulture)
            End Select
            If TypeOf value Is Boolean Then Return If(CBool(value), -1, 0)
            If TypeOf value Is Date Then Return DateText(CDate(value))
            If TypeOf value Is Decimal OrElse TypeOf value Is Single Then Return Convert.ToDouble(value, CultureInfo.InvariantCulture)
            If TypeOf value Is Char Then Return value.ToString()
            Return value
        End Function

        Private Shared Function DateText(ByVal d As Date) As String
            If d.TimeOfDay = TimeSpan.Zero Then Return d.ToString("yyyy-MM-dd", CultureInfo.InvariantCulture)
            Return d.ToString("yyyy-MM-dd HH:mm:ss", CultureInfo.InvariantCulture)
        End Function

        ''' <summary>Runs a command and reads every row: column names, declared types and values
        ''' (converted by FromDb). Returns False when the statement gives no result set.</summary>
        Public Shared Function ReadAll(ByVal cmd As DbCommand, ByVal names As List(Of String), ByVal types As List(Of String), ByVal rows As List(Of Object()), ByRef recordsAffected As Integer) As Boolean
            Using r As DbDataReader = cmd.ExecuteReader()
                Dim hasResult As Boolean = r.FieldCount > 0
                Do While Not hasResult AndAlso r.NextResult()
                    hasResult = r.FieldCount > 0
                Loop
                If hasResult Then
                    For c As Integer = 0 To r.FieldCount - 1
                        ' SQLite names a column of a parenthesised join "Name:1" when the join has two of that name
                        names.Add(System.Text.RegularExpressions.Regex.Replace(r.GetName(c), ":[0-9]+$", ""))
                        Dim decl As String = ""
                        Try
                            decl = r.GetDataTypeName(c)
                        Catch ex As Exception
                        End Try
                        types.Add(decl)
                    Next
                    While r.Read()
                        Dim row(r.FieldCount - 1) As Object
                        For c As Integer = 0 To r.FieldCount - 1
                            Dim v As Object
                            Try
                                v = r.GetValue(c)
                            Catch ex As Exception
                                v = If(r.IsDBNull(c), DBNull.Value, CObj(r.GetString(c)))
                            End Try
                            row(c) = FromDb(v, types(c))
                        Next
                        rows.Add(row)
                    End While
                End If
                recordsAffected = r.RecordsAffected
                Return hasResult
            End Using
        End Function

        ''' <summary>A command on the SQLite connection, with the program's SQL translated and the
        ''' "?" parameters bound in order.</summary>
        Public Shared Function CreateCommand(ByVal cn As DbConnection, ByVal sql As String, Optional ByVal values As IEnumerable(Of Object) = Nothing) As DbCommand
            Dim cmd As New SqliteCommand(TranslateSql(sql, cn), DirectCast(cn, SqliteConnection))
            If values IsNot Nothing Then
                For Each v As Object In values
                    cmd.Parameters.Add(New SqliteParameter() With {.Value = ToDb(v)})
                Next
            End If
            Return cmd
        End Function

        ' ---------------------------------------------------------------------------------------
        ' Functions the program's SQL calls that SQLite does not have.
        ' ---------------------------------------------------------------------------------------

        ''' <summary>ISNULL(x): Jet, -1 when x is Null else 0. ISNULL(x, y): SQL Server, y when x is Null.</summary>
        <SqliteFunction(Name:="ADODB_ISNULL", Arguments:=-1, FuncType:=FunctionType.Scalar)>
        Private Class IsNullFunction
            Inherits SqliteFunction
            Public Overrides Function Invoke(ByVal args() As Object) As Object
                Dim isNull As Boolean = args.Length = 0 OrElse args(0) Is Nothing OrElse args(0) Is DBNull.Value
                If args.Length >= 2 Then Return If(isNull, args(1), args(0))
                Return If(isNull, -1, 0)
            End Function
        End Class

        ''' <summary>VAL(text): the number the text starts with (Jet), 0 when it starts with none.</summary>
        <SqliteFunction(Name:="VAL", Arguments:=1, FuncType:=FunctionType.Scalar)>
        Private Class ValFunction
            Inherits SqliteFunction
            Public Overrides Function Invoke(ByVal args() As Object) As Object
                If args(0) Is Nothing OrElse args(0) Is DBNull.Value Then Return DBNull.Value
                If TypeOf args(0) Is Long OrElse TypeOf args(0) Is Double Then Return Convert.ToDouble(args(0))
                Return Microsoft.VisualBasic.Conversion.Val(Convert.ToString(args(0), CultureInfo.InvariantCulture))
            End Function
        End Class

        ''' <summary>LEN(text): number of characters (Jet and SQL Server; SQL Server drops trailing blanks).</summary>
        <SqliteFunction(Name:="LEN", Arguments:=1, FuncType:=FunctionType.Scalar)>
        Private Class LenFunction
            Inherits SqliteFunction
            Public Overrides Function Invoke(ByVal args() As Object) As Object
                If args(0) Is Nothing OrElse args(0) Is DBNull.Value Then Return DBNull.Value
                Return CLng(Convert.ToString(args(0), CultureInfo.InvariantCulture).TrimEnd(" "c).Length)
            End Function
        End Class

    End Class

End Namespace

' A stand-in for SQL Server (not the real server): runs T-SQL on SQLite. Each database is one SQLite file in the
' data folder; a session opens its current database as SQLite's main schema and attaches the others under their
' names, so [db].[dbo].[table] names work. Statements are split, rewritten into SQLite's dialect and run with
' their parameters bound; result columns carry the types that the CREATE TABLE statements declared.
Imports Mono.Data.Sqlite

Class Col
    Public Name As String, Kind As String, Size As Integer, Prec As Integer, Scale As Integer
End Class

Class Result
    Public Cols As List(Of Col), Rows As List(Of Object())
    Public Count As Long, Counted As Boolean, TxEvent As Integer
    Public ErrNum As Integer, ErrMsg As String, ErrClass As Integer = 16
End Class

Class SqlErr
    Inherits Exception
    Public ReadOnly Number As Integer, Cls As Integer
    Sub New(number As Integer, msg As String, Optional cls As Integer = 16)
        MyBase.New(msg) : Me.Number = number : Me.Cls = cls
    End Sub
End Class

Class Tok
    Public K As Char, T As String, Pos As Integer
    ReadOnly Property U As String
        Get
            Return If(K = "i"c, T.ToUpperInvariant(), "")
        End Get
    End Property
    Function Text() As String
        Return If(K = "q"c, """" & T.Replace("""", """""") & """", T)
    End Function
End Class

Module Engine
    ''' <summary>
    ''' A fixed version string reported by this stub. A real SQL Server reports the build it is
    ''' actually running.
    ''' </summary>
    Public Const Version As String = "10.50.1600.1"
    Public ReadOnly VersionParts As Integer() = {10, 50, 1600}
    ''' <summary>Column name, and table.column, -> T-SQL type declared by the CREATE TABLE statements run (identity columns and aggregates use it).</summary>
    Public ReadOnly ColumnTypes As New Concurrent.ConcurrentDictionary(Of String, String)(StringComparer.OrdinalIgnoreCase)
    ''' <summary>Identity columns (SQLite's INTEGER key) by name: their declared type, not hidden by a same-named column elsewhere.</summary>
    Public ReadOnly IdentityTypes As New Concurrent.ConcurrentDictionary(Of String, String)(StringComparer.OrdinalIgnoreCase)
    ''' <summary>Database name -> how many times CREATE/DROP DATABASE made it anew, so sessions re-attach the new file.</summary>
    Public ReadOnly Generations As New Concurrent.ConcurrentDictionary(Of String, Integer)(StringComparer.OrdinalIgnoreCase)
    ReadOnly Inv As Globalization.CultureInfo = Globalization.CultureInfo.InvariantCulture
    Public Const NowExpr As String = "strftime('%Y-%m-%d %H:%M:%f','now','localtime')"
    Public Const NewIdExpr As String = "lower(hex(randomblob(4))||'-'||hex(randomblob(2))||'-'||hex(randomblob(2))||'-'||hex(randomblob(2))||'-'||hex(randomblob(6)))"
    Dim started As Boolean

    Sub Init()
        SyncLock ColumnTypes
            If Not started Then Learn()
            started = True
        End SyncLock
    End Sub

    Sub Learn()
        For Each t In {GetType(FnLen), GetType(FnCharIndex), GetType(FnLeft), GetType(FnRight), GetType(FnDateAdd), GetType(FnDateDiff), GetType(FnDatePart), GetType(FnFloor), GetType(FnCeiling), GetType(FnPower), GetType(FnSquare), GetType(FnYear), GetType(FnMonth), GetType(FnDay), GetType(CollateCiAs)}
            SqliteFunction.RegisterFunction(t)
        Next
        ' Learn the declared column types of the databases already in the data folder.
        For Each f In Directory.GetFiles(Program.DataDir, "*.db")
            Using c = OpenFile(f)
                Using cmd = c.CreateCommand()
                    cmd.CommandText = "SELECT sql FROM sqlite_master WHERE type='table' AND sql IS NOT NULL"
                    Using r = cmd.ExecuteReader()
                        While r.Read() : LearnTypes(r.GetString(0)) : End While
                    End Using
                End Using
            End Using
        Next
    End Sub

    ''' <summary>Learns the declared column types that a table's SQLite definition keeps in comments (the known ones kept unless overwrite).</summary>
    Sub LearnTypes(tableSql As String, Optional overwrite As Boolean = True)
        Dim table = Regex.Match(tableSql, """([^""]+)"" \(").Groups(1).Value
        For Each m As Match In Regex.Matches(tableSql, """([^""]+)"" /\*([^*]+)\*/")
            If overwrite OrElse Not ColumnTypes.ContainsKey(m.Groups(1).Value) Then ColumnTypes(m.Groups(1).Value) = m.Groups(2).Value
            ColumnTypes(table & "." & m.Groups(1).Value) = m.Groups(2).Value
        Next
        For Each m As Match In Regex.Matches(tableSql, """([^""]+)"" /\*([^*]+)\*/ INTEGER PRIMARY KEY AUTOINCREMENT")
            If overwrite OrElse Not IdentityTypes.ContainsKey(m.Groups(1).Value) Then IdentityTypes(m.Groups(1).Value) = m.Groups(2).Value
        Next
    End Sub

    ''' <summary>Opens a database file in WAL mode, so that one session writes while others read or have it attached
    ''' (SqliteConnection.Open would otherwise switch it to a rollback journal, which waits for every other session).</summary>
    Function OpenFile(f As String) As SqliteConnection
        Dim c As New SqliteConnection("Data Source=" & f & ";Journal Mode=WAL")
        c.Open()
        Return c
    End Function

    Function FileOf(db As String) As String
        Return Path.Combine(Program.DataDir, db & ".db")
    End Function

    Function Databases() As String()
        Return Directory.GetFiles(Program.DataDir, "*.db").Select(Function(f) Path.GetFileNameWithoutExtension(f)).ToArray()
    End Function

    ''' <summary>Runs every .sql file of a folder in name order, batches split on GO lines, as a sysadmin.</summary>
    Function RunScripts(folder As String) As Boolean
        Init()
        Dim c As New Conn("sa", True)
        c.Open("master")
        For Each f In Directory.GetFiles(folder, "*.sql").OrderBy(Function(x) x, StringComparer.Ordinal)
            ' Only a bare GO line, optionally followed by a -- comment, separates batches here.
            ' sqlcmd also accepts GO followed by a repeat count, but this pattern does not match
            ' such a line, so it stays inside the batch text.
            For Each batch In Regex.Split(File.ReadAllText(f), "^\s*GO\s*(?:--.*)?$", RegexOptions.Multiline Or RegexOptions.IgnoreCase)
                If batch.Trim() = "" Then Continue For
                Dim e = c.Execute(batch, Nothing, True).FirstOrDefault(Function(r) r.ErrMsg IsNot Nothing)
                If e IsNot Nothing Then Console.Error.WriteLine($"{Path.GetFileName(f)}: {e.ErrMsg}") : Return False
            Next
        Next
        c.Close()
        Return True
    End Function

    Function Tokenize(sql As String) As List(Of Tok)
        Dim l As New List(Of Tok), i = 0
        While i < sql.Length
            Dim c = sql(i), st = i
            If Char.IsWhiteSpace(c) Then
                i += 1 : Continue While
            ElseIf c = "-"c AndAlso i + 1 < sql.Length AndAlso sql(i + 1) = "-"c Then
                While i < sql.Length AndAlso sql(i) <> vbLf : i += 1 : End While
                Continue While
            ElseIf c = "/"c AndAlso i + 1 < sql.Length AndAlso sql(i + 1) = "*"c Then
                Dim e = sql.IndexOf("*/", i + 2)
                i = If(e < 0, sql.Length, e + 2) : Continue While
            End If
            Dim t As New Tok With {.Pos = i}
            If c = "'"c OrElse ((c = "N"c OrElse c = "n"c) AndAlso i + 1 < sql.Length AndAlso sql(i + 1) = "'"c) Then
                If c <> "'"c Then i += 1
                Dim sb As New StringBuilder("'")
                i += 1
                While i < sql.Length
                    If sql(i) = "'"c Then
                        If i + 1 < sql.Length AndAlso sql(i + 1) = "'"c Then sb.Append("''") : i += 2 : Continue While
                        Exit While
                    End If
                    sb.Append(sql(i)) : i += 1
                End While
                i += 1 : t.K = "s"c : t.T = sb.Append("'").ToString()
            ElseIf c = "["c OrElse c = """"c Then
                Dim close = If(c = "["c, "]"c, """"c), sb As New StringBuilder
                i += 1
                While i < sql.Length
                    If sql(i) = close Then
                        If i + 1 < sql.Length AndAlso sql(i + 1) = close Then sb.Append(close) : i += 2 : Continue While
                        Exit While
                    End If
                    sb.Append(sql(i)) : i += 1
                End While
                i += 1 : t.K = "q"c : t.T = sb.ToString()
            ElseIf c = "0"c AndAlso i + 1 < sql.Length AndAlso (sql(i + 1) = "x"c OrElse sql(i + 1) = "X"c) Then
                i += 2
                While i < sql.Length AndAlso Uri.IsHexDigit(sql(i)) : i += 1 : End While
                t.K = "s"c : t.T = "x'" & sql.Substring(st + 2, i - st - 2) & "'"
            ElseIf Char.IsDigit(c) OrElse (c = "."c AndAlso i + 1 < sql.Length AndAlso Char.IsDigit(sql(i + 1))) Then
                While i < sql.Length AndAlso (Char.IsDigit(sql(i)) OrElse sql(i) = "."c OrElse ((sql(i) = "e"c OrElse sql(i) = "E"c) AndAlso i + 1 < sql.Length AndAlso (Char.IsDigit(sql(i + 1)) OrElse sql(i + 1) = "-"c)) OrElse ((sql(i) = "-"c) AndAlso (sql(i - 1) = "e"c OrElse sql(i - 1) = "E"c)))
                    i += 1
                End While
                t.K = "n"c : t.T = sql.Substring(st, i - st)
            ElseIf Char.IsLetter(c) OrElse c = "_"c OrElse c = "#"c OrElse c = "@"c Then
                i += 1
                While i < sql.Length AndAlso (Char.IsLetterOrDigit(sql(i)) OrElse sql(i) = "_"c OrElse sql(i) = "@"c OrElse sql(i) = "#"c OrElse sql(i) = "$"c) : i += 1 : End While
                t.K = If(c = "@"c, "v"c, "i"c) : t.T = sql.Substring(st, i - st)
            Else
                i += 1
                If i < sql.Length AndAlso "<>!".Contains(c) AndAlso "=>".Contains(sql(i)) Then i += 1
                t.K = "o"c : t.T = sql.Substring(st, i - st)
            End If
            l.Add(t)
        End While
        Return l
    End Function

    Public ReadOnly Starters As New HashSet(Of String)({"SELECT", "INSERT", "UPDATE", "DELETE", "CREATE", "DROP", "ALTER", "DECLARE", "SET", "USE", "BACKUP", "RESTORE", "EXEC", "EXECUTE", "BEGIN", "COMMIT", "ROLLBACK", "PRINT", "RETURN", "TRUNCATE", "END", "IF", "WHILE"})

    ''' <summary>Splits a batch into statements: at ';' and at the keywords that start a statement at depth 0.</summary>
    Function SplitStatements(toks As List(Of Tok)) As List(Of List(Of Tok))
        Dim res As New List(Of List(Of Tok)), cur As New List(Of Tok), depth = 0, cases = 0
        For Each t In toks
            Dim u = t.U
            If t.T = "(" Then depth += 1
            If t.T = ")" Then depth -= 1
            If depth = 0 AndAlso t.T = ";" Then
                If cur.Count > 0 Then res.Add(cur)
                cur = New List(Of Tok) : Continue For
            End If
            If u = "CASE" Then cases += 1
            Dim starts = depth = 0 AndAlso cur.Count > 0 AndAlso Starters.Contains(u)
            If starts Then
                Dim first = cur(0).U, prev = cur(cur.Count - 1).U
                If u = "END" AndAlso cases > 0 Then cases -= 1 : starts = False
                If first = "CREATE" AndAlso cur.Count > 1 AndAlso (cur(1).U.StartsWith("PROC") OrElse cur(1).U = "VIEW") Then starts = False
                If u = "SELECT" AndAlso (prev = "UNION" OrElse prev = "ALL" OrElse prev = "EXCEPT" OrElse prev = "INTERSECT" OrElse prev = "AS" OrElse (first = "INSERT" AndAlso Not cur.Any(Function(x) x.U = "VALUES" OrElse x.U = "SELECT"))) Then starts = False
                If u = "SET" AndAlso first = "UPDATE" AndAlso Not cur.Any(Function(x) x.U = "SET") Then starts = False
                If (u = "SET" OrElse u = "DELETE" OrElse u = "UPDATE") AndAlso prev = "ON" Then starts = False
                If (u = "TRANSACTION" OrElse prev = "BEGIN" AndAlso u <> "BEGIN") Then starts = False
                If first = "IF" OrElse first = "WHILE" Then starts = False
            End If
            If starts Then res.Add(cur) : cur = New List(Of Tok)
            cur.Add(t)
        Next
        If cur.Count > 0 Then res.Add(cur)
        Return res
    End Function

    ''' <summary>Splits tokens [a, b) at depth-0 commas.</summary>
    Function SplitArgs(toks As List(Of Tok), a As Integer, b As Integer) As List(Of List(Of Tok))
        Dim res As New List(Of List(Of Tok)), cur As New List(Of Tok), depth = 0
        For i = a To b - 1
            Dim t = toks(i)
            If t.T = "(" Then depth += 1
            If t.T = ")" Then depth -= 1
            If depth = 0 AndAlso t.T = "," Then res.Add(cur) : cur = New List(Of Tok) : Continue For
            cur.Add(t)
        Next
        If cur.Count > 0 OrElse res.Count > 0 Then res.Add(cur)
        Return res
    End Function

    ''' <summary>Index of the ')' closing the '(' at index i.</summary>
    Function Closing(toks As List(Of Tok), i As Integer) As Integer
        Dim depth = 0
        For j = i To toks.Count - 1
            If toks(j).T = "(" Then depth += 1
            If toks(j).T = ")" Then depth -= 1 : If depth = 0 Then Return j
        Next
        Return toks.Count - 1
    End Function

    Function Join(toks As IEnumerable(Of Tok)) As String
        Return String.Join(" ", toks.Select(Function(t) t.Text()))
    End Function

    ''' <summary>A T-SQL type name, or a column's SQLite type ("real decimal(19,4)" for a decimal one) -> the column type sent to the client.</summary>
    Function TypeInfo(decl As String) As Col
        Dim m = Regex.Match(If(decl, "").ToLowerInvariant(), "^\s*(?:real\s+)?(\w+)\s*(?:\(\s*(\w+)\s*(?:,\s*(\d+))?\s*\))?")
        Dim n = m.Groups(1).Value, a = m.Groups(2).Value, len = If(a = "" OrElse a = "max", -1, CInt(Val(a)))
        Select Case n
            Case "int", "integer" : Return New Col With {.Kind = "int", .Size = 4}
            Case "bigint" : Return New Col With {.Kind = "bigint", .Size = 8}
            Case "smallint" : Return New Col With {.Kind = "smallint", .Size = 2}
            Case "tinyint" : Return New Col With {.Kind = "tinyint", .Size = 1}
            Case "bit", "boolean" : Return New Col With {.Kind = "bit", .Size = 1}
            Case "decimal", "numeric" : Return New Col With {.Kind = "decimal", .Prec = If(a = "", 18, CInt(Val(a))), .Scale = CInt(Val(m.Groups(3).Value))}
            ' smallmoney is reported here as money with 8 bytes. SQL Server stores smallmoney in 4
            ' bytes and reports it as its own type.
            Case "money", "smallmoney" : Return New Col With {.Kind = "money", .Size = 8}
            ' The length of float(n) is ignored here, so every float is reported as 8 bytes. In
            ' SQL Server, float(24) or less is a 4-byte real.
            Case "float", "double" : Return New Col With {.Kind = "float", .Size = 8}
            Case "real", "single" : Return New Col With {.Kind = "real", .Size = 4}
            ' smalldatetime, datetime2 and datetimeoffset are all reported as an 8-byte datetime
            ' here. SQL Server reports each as its own type, with its own precision and, for
            ' datetimeoffset, the offset.
            Case "datetime", "smalldatetime", "datetime2", "datetimeoffset" : Return New Col With {.Kind = "datetime", .Size = 8}
            Case "date" : Return New Col With {.Kind = "date"}
            Case "uniqueidentifier", "guid" : Return New Col With {.Kind = "uniqueidentifier", .Size = 16}
            ' time and xml are sent as nvarchar here, while SQL Server has its own time and xml
            ' types. A declared time(7), for example, comes out as nvarchar with Size 14.
            Case "nvarchar", "nchar", "sysname", "xml", "time" : Return New Col With {.Kind = "nvarchar", .Size = If(len < 0 OrElse len > 4000, -1, len * 2)}
            Case "ntext", "text", "string" : Return New Col With {.Kind = "nvarchar", .Size = -1}
            Case "varchar", "char" : Return New Col With {.Kind = "varchar", .Size = If(len > 8000, -1, len)}
            ' timestamp and rowversion have no length, so len is -1 and they are reported with
            ' Size -1, like varbinary(max). SQL Server reports rowversion as an 8-byte binary
            ' value.
            Case "varbinary", "binary", "image", "timestamp", "rowversion", "blob" : Return New Col With {.Kind = "varbinary", .Size = If(n = "image" OrElse len > 8000, -1, len)}
        End Select
        Return Nothing
    End Function

    ''' <summary>A value read from SQLite -> the .NET value that the column type sends.</summary>
    Function ToKind(v As Object, k As String) As Object
        If v Is Nothing OrElse TypeOf v Is DBNull Then Return Nothing
        Select Case k
            Case "int" : Return CInt(Num(v))
            Case "bigint" : Return CLng(Num(v))
            Case "smallint" : Return CShort(Num(v))
            Case "tinyint" : Return CByte(Num(v))
            Case "bit" : Return If(TypeOf v Is String, Not {"0", "false", ""}.Contains(CStr(v).ToLowerInvariant()), Num(v) <> 0)
            Case "decimal", "money" : Return If(TypeOf v Is String, Decimal.Parse(CStr(v), Globalization.NumberStyles.Float, Inv), Convert.ToDecimal(v, Inv))
            Case "float", "real" : Return Num(v)
            Case "datetime", "date" : Return If(TypeOf v Is Date, v, Date.Parse(Convert.ToString(v, Inv), Inv))
            Case "uniqueidentifier" : Return If(TypeOf v Is Guid, v, If(TypeOf v Is Byte(), New Guid(CType(v, Byte())), New Guid(CStr(v))))
            Case "varbinary" : Return If(TypeOf v Is Byte(), v, Encoding.Unicode.GetBytes(Convert.ToString(v, Inv)))
        End Select
        If TypeOf v Is Date Then Return CDate(v).ToString("yyyy-MM-dd HH:mm:ss.fff", Inv)
        If TypeOf v Is Boolean Then Return If(CBool(v), "1", "0")
        If TypeOf v Is Byte() Then Return Encoding.UTF8.GetString(CType(v, Byte()))
        Return Convert.ToString(v, Inv)
    End Function

    Function Num(v As Object) As Double
        If TypeOf v Is Boolean Then Return If(CBool(v), 1, 0)
        If TypeOf v Is String Then Return Double.Parse(CStr(v), Inv)
        Return Convert.ToDouble(v, Inv)
    End Function

    ''' <summary>A parameter value -> the value stored in SQLite (dates as sortable text, GUIDs as lower-case text).</summary>
    Function ToSqlite(v As Object) As Object
        If v Is Nothing Then Return DBNull.Value
        If TypeOf v Is Date Then Return CDate(v).ToString("yyyy-MM-dd HH:mm:ss.fff", Inv)
        If TypeOf v Is Guid Then Return v.ToString()
        If TypeOf v Is Decimal Then Return CDbl(v)
        If TypeOf v Is Boolean Then Return If(CBool(v), 1L, 0L)
        Return v
    End Function
End Module

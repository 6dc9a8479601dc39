' A stand-in for SQL Server (not the real server): one session's SQLite connection, and the statements of a
' T-SQL batch rewritten into SQLite's dialect and run there.
Imports Mono.Data.Sqlite

Class Conn
    Public ReadOnly Login As String, Admin As Boolean
    Public Database As String = "master"
    Dim sq As SqliteConnection, inTx As Boolean
    ''' <summary>Attached database -> its generation (CREATE/DROP DATABASE make a new one) when attached.</summary>
    ReadOnly attached As New Dictionary(Of String, Integer)(StringComparer.OrdinalIgnoreCase)
    Dim mainGen As Integer
    Shared ReadOnly Trace As Boolean = Environment.GetEnvironmentVariable("SQLSTUB_TRACE") = "1"
    Shared ReadOnly CI As StringComparer = StringComparer.OrdinalIgnoreCase

    Sub New(login As String, admin As Boolean)
        Me.Login = login : Me.Admin = admin
    End Sub

    ''' <summary>Makes a database the session's current one (SQLite's main schema); returns an error message or Nothing.</summary>
    Function Open(name As String) As String
        Engine.Init()
        If name.Equals("master", StringComparison.OrdinalIgnoreCase) Then CreateFile("master")
        Dim found = Databases().FirstOrDefault(Function(d) d.Equals(name, StringComparison.OrdinalIgnoreCase))
        If found Is Nothing Then Return $"Database '{name}' does not exist. Make sure that the name is entered correctly."
        Close()
        sq = OpenFile(FileOf(found))
        Database = found : attached.Clear() : inTx = False : mainGen = Gen(found)
        NonQuery("PRAGMA busy_timeout=30000")
        Sync()
        Return Nothing
    End Function

    Shared Sub CreateFile(name As String)
        If Not File.Exists(FileOf(name)) Then OpenFile(FileOf(name)).Dispose()
    End Sub

    Sub Close()
        sq?.Dispose() : sq = Nothing
    End Sub

    ''' <summary>Attaches the databases made since, detaches the dropped ones.</summary>
    Sub Sync()
        If inTx Then Return
        Dim dbs = Databases()
        If Gen(Database) <> mainGen AndAlso dbs.Contains(Database, CI) Then Open(Database) : Return
        For Each a In attached.Keys.Where(Function(x) Not dbs.Contains(x, CI) OrElse Gen(x) <> attached(x)).ToList()
            NonQuery($"DETACH ""{a}""") : attached.Remove(a)
        Next
        For Each d In dbs.Where(Function(x) Not x.Equals(Database, StringComparison.OrdinalIgnoreCase) AndAlso Not attached.ContainsKey(x))
            NonQuery($"ATTACH '{FileOf(d).Replace("'", "''")}' AS ""{d}""") : attached(d) = Gen(d)
        Next
    End Sub

    Sub NonQuery(sql As String)
        If Trace Then Console.WriteLine(sql)
        Using cmd = sq.CreateCommand()
            cmd.CommandText = sql : cmd.ExecuteNonQuery()
        End Using
    End Sub

    Sub Begin()
        If Not inTx Then NonQuery("BEGIN") : inTx = True
    End Sub
    Sub Commit()
        If inTx Then inTx = False : NonQuery("COMMIT")
    End Sub
    Sub Rollback()
        If Not inTx Then Return
        inTx = False
        Try
            NonQuery("ROLLBACK")
        Catch ex As SqliteException
        End Try
    End Sub

    Function Execute(sql As String, params As Dictionary(Of String, Object), bareProc As Boolean) As List(Of Result)
        Dim res As New List(Of Result)
        Dim vars As New Dictionary(Of String, Object)(CI)
        If params IsNot Nothing Then
            For Each p In params : vars(p.Key) = p.Value : Next
        End If
        Try
            Sync()
            Dim stmts = SplitStatements(Tokenize(sql))
            For i = 0 To stmts.Count - 1
                If Not Statement(stmts(i), vars, bareProc AndAlso i = 0, sql, res) Then Exit For
            Next
        Catch e As SqlErr
            res.Add(New Result With {.ErrNum = e.Number, .ErrMsg = e.Message, .ErrClass = e.Cls})
        Catch e As SqliteException
            res.Add(MapError(e))
        Catch e As Exception
            res.Add(New Result With {.ErrNum = 50000, .ErrMsg = e.Message})
        End Try
        Return res
    End Function

    Shared Function MapError(e As SqliteException) As Result
        Dim m = e.Message.Split({vbLf}, StringSplitOptions.RemoveEmptyEntries).Last().Trim(), x As Match
        x = Regex.Match(m, "no such table: (\S+)")
        If x.Success Then Return New Result With {.ErrNum = 208, .ErrMsg = $"Invalid object name '{x.Groups(1).Value}'."}
        x = Regex.Match(m, "no such column: (\S+)")
        If x.Success Then Return New Result With {.ErrNum = 207, .ErrMsg = $"Invalid column name '{x.Groups(1).Value}'."}
        x = Regex.Match(m, "UNIQUE constraint failed: (\w+)")
        ' Every unique failure, including one from a UNIQUE constraint or index, is reported as a
        ' primary-key violation named PK_ plus the table, where SQL Server names the constraint or
        ' index actually broken.
        If x.Success Then Return New Result With {.ErrNum = 2627, .ErrMsg = $"Violation of PRIMARY KEY constraint 'PK_{x.Groups(1).Value}'. Cannot insert duplicate key in object 'dbo.{x.Groups(1).Value}'."}
        x = Regex.Match(m, "NOT NULL constraint failed: (\w+)\.(\w+)")
        If x.Success Then Return New Result With {.ErrNum = 515, .ErrMsg = $"Cannot insert the value NULL into column '{x.Groups(2).Value}', table '{x.Groups(1).Value}'; column does not allow nulls. INSERT fails."}
        x = Regex.Match(m, "(?:table|view) ""?(\w+)""? already exists")
        If x.Success Then Return New Result With {.ErrNum = 2714, .ErrMsg = $"There is already an object named '{x.Groups(1).Value}' in the database."}
        ' Any other SQLite error becomes number 102 with SQLite's own message, not the number SQL
        ' Server would give.
        Return New Result With {.ErrNum = 102, .ErrMsg = m}
    End Function

    Sub NeedAdmin(what As String)
        If Not Admin Then Throw New SqlErr(262, $"{what} permission denied in database 'master'.", 14)
    End Sub

    ''' <summary>Runs one statement; False stops the batch (RETURN).</summary>
    Function Statement(t As List(Of Tok), vars As Dictionary(Of String, Object), first As Boolean, sql As String, res As List(Of Result)) As Boolean
        Dim u0 = t(0).U, u1 = If(t.Count > 1, t(1).U, "")
        Select Case u0
            Case "USE"
                Dim e = Open(t(1).T)
                If e IsNot Nothing Then Throw New SqlErr(911, e)
            Case "SET"
                If t(1).K = "v"c Then vars(t(1).T) = Scalar(t.Skip(3).ToList(), vars)
            Case "DECLARE"
                For Each a In SplitArgs(t, 1, t.Count)
                    Dim eq = a.FindIndex(Function(x) x.T = "=")
                    vars(a(0).T) = If(eq < 0, Nothing, Scalar(a.Skip(eq + 1).ToList(), vars))
                Next
            ' PRINT sends nothing back here and END is skipped, while SQL Server returns PRINT's
            ' text to the client as an informational message.
            Case "PRINT", "END"
            Case "RETURN" : Return False
            Case "BEGIN", "COMMIT", "ROLLBACK"
                If u0 = "BEGIN" AndAlso Not u1.StartsWith("TRAN") Then Return True
                ' Transactions do not nest: a second BEGIN TRAN is ignored and the first COMMIT or
                ' ROLLBACK ends the whole transaction, whereas SQL Server counts nesting levels
                ' and commits only at the outermost one.
                If u0 = "BEGIN" Then Begin() Else If u0 = "COMMIT" Then Commit() Else Rollback()
                res.Add(New Result With {.TxEvent = If(u0 = "BEGIN", 8, If(u0 = "COMMIT", 9, 10))})
            Case "IF", "WHILE" : Throw New SqlErr(50000, $"{u0} is not run by this SQL Server stand-in.")
            Case "EXEC", "EXECUTE" : ExecStatement(t, 1, vars, res)
            Case "BACKUP"
                Dim name = t(2).T, toIdx = t.FindIndex(Function(x) x.U = "DISK") + 2, withIdx = t.FindIndex(Function(x) x.U = "WITH")
                If Not Databases().Contains(name, CI) Then Throw New SqlErr(911, $"Database '{name}' does not exist. Make sure that the name is entered correctly.")
                Dim target = CStr(Scalar(t.GetRange(toIdx, If(withIdx < 0, t.Count, withIdx) - toIdx), vars))
                If File.Exists(target) Then File.Delete(target)
                ' The backup is a SQLite copy written by VACUUM INTO over any existing file, and
                ' WITH options are not read, whereas SQL Server appends to an existing media set
                ' unless INIT is given.
                NonQuery($"VACUUM {DbRef(name)} INTO '{target.Replace("'", "''")}'")
            Case "RESTORE"
                NeedAdmin("RESTORE DATABASE")
                Dim name = t(2).T, fromIdx = t.FindIndex(Function(x) x.U = "DISK") + 2, withIdx = t.FindIndex(Function(x) x.U = "WITH")
                Dim source = CStr(Scalar(t.GetRange(fromIdx, If(withIdx < 0, t.Count, withIdx) - fromIdx), vars))
                If Not File.Exists(source) Then Throw New SqlErr(3201, $"Cannot open backup device '{source}'. Operating system error 2(The system cannot find the file specified.).")
                If inTx Then Throw New SqlErr(3021, "Cannot perform a backup or restore operation within a transaction.")
                If Not Databases().Contains(name, CI) Then CreateFile(name) : Generations.AddOrUpdate(name, 1, Function(k, g) g + 1) : Sync()
                ' RESTORE reads no WITH options (MOVE, REPLACE and the like) and always overwrites
                ' the database with the backup's tables.
                Restore(DbRef(name), source)
            ' TRUNCATE runs as DELETE, so identity counters keep counting, while SQL Server's
            ' TRUNCATE TABLE resets the identity seed.
            Case "TRUNCATE" : Run(t.Skip(2).ToList(), vars, res, "DELETE FROM ")
            Case "CREATE", "ALTER", "DROP"
                Dim kind = t.Skip(1).FirstOrDefault(Function(x) Not {"UNIQUE", "CLUSTERED", "NONCLUSTERED", "OR"}.Contains(x.U))?.U
                Select Case kind
                    Case "DATABASE"
                        ' ALTER DATABASE is accepted and does nothing.
                        If u0 = "ALTER" Then Return True
                        NeedAdmin(u0 & " DATABASE")
                        For Each n In SplitArgs(t, 2, t.Count).Select(Function(a) a(0).T)
                            Dim exists = Databases().Contains(n, CI)
                            If u0 = "CREATE" Then
                                If exists Then Throw New SqlErr(1801, $"Database '{n}' already exists. Choose a different database name.")
                                CreateFile(n)
                                Generations.AddOrUpdate(n, 1, Function(k, g) g + 1)
                            Else
                                If Not exists Then Throw New SqlErr(3701, $"Cannot drop the database '{n}', because it does not exist or you do not have permission.")
                                If n.Equals(Database, StringComparison.OrdinalIgnoreCase) Then Throw New SqlErr(3702, $"Cannot drop database ""{n}"" because it is currently in use.")
                                If attached.Remove(n) Then NonQuery($"DETACH ""{n}""")
                                Generations.AddOrUpdate(n, 1, Function(k, g) g + 1)
                                For Each suffix In {"", "-wal", "-shm", "-journal"}
                                    File.Delete(FileOf(n) & suffix)
                                Next
                            End If
                        Next
                        Sync()
                    Case "TABLE"
                        If u0 = "CREATE" Then CreateTable(t) Else Run(t, vars, res)
                    Case "PROC", "PROCEDURE"
                        Dim chain = NameChain(t, 2)
                        Dim dbr = If(chain.Item1.Count = 3, DbRef(chain.Item1(0)), "main"), name = chain.Item1.Last()
                        ' Procedures are kept as text in a __procs table of the target database,
                        ' and their body is not parsed until EXEC runs it, so errors appear only
                        ' then, unlike SQL Server, which rejects a body with a syntax error at
                        ' CREATE.
                        NonQuery($"CREATE TABLE IF NOT EXISTS {dbr}.""__procs""(name TEXT PRIMARY KEY COLLATE NOCASE, params TEXT, body TEXT)")
                        Using cmd = sq.CreateCommand()
                            If u0 = "DROP" Then
                                cmd.CommandText = $"DELETE FROM {dbr}.""__procs"" WHERE name = @n"
                            Else
                                Dim asIdx = Enumerable.Range(chain.Item2, t.Count - chain.Item2).First(Function(i) t(i).U = "AS")
                                Dim ps = SplitArgs(t, chain.Item2, asIdx).Where(Function(a) a.Count > 0 AndAlso a(0).T <> "(").Select(
                                    Function(a)
                                        Dim eq = a.FindIndex(Function(x) x.T = "=")
                                        Return a.First(Function(x) x.K = "v"c).T & vbTab & If(eq < 0, "", Join(a.Skip(eq + 1).Where(Function(x) x.U <> "OUTPUT" AndAlso x.U <> "OUT" AndAlso x.T <> ")")))
                                    End Function)
                                cmd.CommandText = $"INSERT OR REPLACE INTO {dbr}.""__procs"" VALUES (@n, @p, @b)"
                                cmd.Parameters.Add(New SqliteParameter("@p", String.Join(vbLf, ps)))
                                cmd.Parameters.Add(New SqliteParameter("@b", sql.Substring(t(asIdx).Pos + 2)))
                            End If
                            cmd.Parameters.Add(New SqliteParameter("@n", name))
                            cmd.ExecuteNonQuery()
                        End Using
                    Case "VIEW"
                        If u0 = "DROP" Then Run(t, vars, res) : Return True
                        Dim chain = NameChain(t, 2), db = If(chain.Item1.Count = 3, chain.Item1(0), Database)
                        Dim asIdx = chain.Item2
                        NonQuery($"{If(u0 = "ALTER", $"DROP VIEW IF EXISTS {DbRef(db)}.""{chain.Item1.Last()}""; ", "")}CREATE VIEW {DbRef(db)}.""{chain.Item1.Last()}"" AS {Translate(t, asIdx + 1, t.Count, vars, db)}")
                    Case "INDEX"
                        Dim ix = t.FindIndex(Function(x) x.U = "INDEX"), onIdx = t.FindIndex(Function(x) x.U = "ON")
                        Dim chain = NameChain(t, onIdx + 1), db = If(chain.Item1.Count = 3, DbRef(chain.Item1(0)) & ".", "")
                        ' DROP INDEX uses IF EXISTS, so a missing index gives no error, where SQL
                        ' Server reports one.
                        If u0 = "DROP" Then NonQuery($"DROP INDEX IF EXISTS {db}""{t(ix + 1).T}""") : Return True
                        Dim cols = t.GetRange(chain.Item2, Closing(t, chain.Item2) - chain.Item2 + 1)
                        NonQuery($"CREATE {If(t.Any(Function(x) x.U = "UNIQUE"), "UNIQUE ", "")}INDEX {db}""{t(ix + 1).T}"" ON ""{chain.Item1.Last()}"" {Join(cols)}")
                    Case Else : Run(t, vars, res)
                End Select
            Case Else
                If first AndAlso (t(0).K = "i"c OrElse t(0).K = "q"c) AndAlso Not Starters.Contains(u0) AndAlso u0 <> "WITH" Then
                    ExecStatement(t, 0, vars, res)
                Else
                    Run(t, vars, res)
                End If
        End Select
        Return True
    End Function

    ''' <summary>Replaces every table, view and index of a database (SQLite schema db) by those of a backup file, rows
    ''' and identity counters included, in one transaction: the sessions that have the database open see the backup.</summary>
    Sub Restore(db As String, source As String)
        NonQuery($"ATTACH '{source.Replace("'", "''")}' AS ""__restore""")
        Try
            Begin()
            For Each o In Rows($"SELECT type, name FROM {db}.sqlite_master WHERE type IN ('table', 'view') AND name NOT LIKE 'sqlite%' ORDER BY type = 'table'")
                NonQuery($"DROP {o(0)} {db}.""{o(1)}""")
            Next
            For Each o In Rows("SELECT type, name, sql FROM ""__restore"".sqlite_master WHERE sql IS NOT NULL AND name NOT LIKE 'sqlite%' ORDER BY type = 'view', type = 'index'")
                NonQuery(Regex.Replace(CStr(o(2)), "^CREATE (UNIQUE )?(\w+) ", "CREATE $1$2 " & db & "."))
                If CStr(o(0)) = "table" Then NonQuery($"INSERT INTO {db}.""{o(1)}"" SELECT * FROM ""__restore"".""{o(1)}""") : LearnTypes(CStr(o(2)), False)
            Next
            If Rows("SELECT 1 FROM ""__restore"".sqlite_master WHERE name = 'sqlite_sequence'").Count > 0 Then
                NonQuery($"DELETE FROM {db}.sqlite_sequence; INSERT INTO {db}.sqlite_sequence SELECT * FROM ""__restore"".sqlite_sequence")
            End If
            Commit()
        Catch
            Rollback() : Throw
        Finally
            NonQuery("DETACH ""__restore""")
        End Try
    End Sub

    Function Rows(sql As String) As List(Of Object())
        Dim l As New List(Of Object())
        Using cmd = sq.CreateCommand()
            cmd.CommandText = sql
            Using r = cmd.ExecuteReader()
                While r.Read()
                    Dim row = New Object(r.FieldCount - 1) {}
                    r.GetValues(row) : l.Add(row)
                End While
            End Using
        End Using
        Return l
    End Function

    ''' <summary>A dotted name starting at index i: its parts and the index after it.</summary>
    Shared Function NameChain(t As List(Of Tok), i As Integer) As Tuple(Of List(Of String), Integer)
        Dim parts As New List(Of String) From {t(i).T}
        i += 1
        While i < t.Count AndAlso t(i).T = "."
            i += 1
            If i < t.Count AndAlso (t(i).K = "q"c OrElse t(i).K = "i"c OrElse t(i).T = "*") Then
                parts.Add(t(i).T) : i += 1
            Else
                parts.Add("")
            End If
        End While
        If parts.Count = 4 Then parts.RemoveAt(0)
        If parts.Count = 2 AndAlso (parts(0) = "" OrElse parts(0).Equals("dbo", StringComparison.OrdinalIgnoreCase)) Then parts.RemoveAt(0)
        Return Tuple.Create(parts, i)
    End Function

    Shared Function Gen(db As String) As Integer
        Return Generations.GetOrAdd(db, 0)
    End Function

    Function DbRef(db As String) As String
        Return If(db.Equals(Database, StringComparison.OrdinalIgnoreCase), "main", """" & db & """")
    End Function

    Sub ExecStatement(t As List(Of Tok), i As Integer, vars As Dictionary(Of String, Object), res As List(Of Result))
        If t(i).K = "v"c AndAlso t(i + 1).T = "=" Then i += 2
        Dim chain = NameChain(t, i)
        Dim args As New Dictionary(Of String, Object)(CI), n = 0
        For Each a In SplitArgs(t, chain.Item2, t.Count)
            ' OUTPUT and OUT are dropped, so output parameters pass their value in but never back
            ' to the caller, unlike SQL Server.
            a = a.Where(Function(x) x.U <> "OUTPUT" AndAlso x.U <> "OUT").ToList()
            If a.Count = 0 Then Continue For
            If a(0).K = "v"c AndAlso a.Count > 1 AndAlso a(1).T = "=" Then
                args(a(0).T) = Scalar(a.Skip(2).ToList(), vars)
            Else
                args("#" & n) = Scalar(a, vars)
            End If
            n += 1
        Next
        res.AddRange(ExecProc(If(chain.Item1.Count = 3, chain.Item1(0) & "..", "") & chain.Item1.Last(), args))
    End Sub

    ''' <summary>Runs a stored procedure kept by CREATE PROCEDURE, its parameters bound by name (@x) or position (#i).</summary>
    Function ExecProc(name As String, args As Dictionary(Of String, Object)) As List(Of Result)
        Dim chain = NameChain(Tokenize(name), 0)
        Dim dbr = If(chain.Item1.Count = 3, DbRef(chain.Item1(0)), "main"), pname = chain.Item1.Last()
        Dim ps As String = Nothing, body As String = Nothing
        Try
            Using cmd = sq.CreateCommand()
                cmd.CommandText = $"SELECT params, body FROM {dbr}.""__procs"" WHERE name = @n"
                cmd.Parameters.Add(New SqliteParameter("@n", pname))
                Using r = cmd.ExecuteReader()
                    If r.Read() Then ps = r.GetString(0) : body = r.GetString(1)
                End Using
            End Using
        Catch ex As SqliteException
        End Try
        If body Is Nothing Then Return New List(Of Result) From {New Result With {.ErrNum = 2812, .ErrMsg = $"Could not find stored procedure '{pname}'."}}
        Dim vars As New Dictionary(Of String, Object)(CI), i = 0
        For Each p In ps.Split({vbLf}, StringSplitOptions.RemoveEmptyEntries)
            Dim f = p.Split(vbTab(0)), v As Object = Nothing
            If args.TryGetValue(f(0), v) OrElse args.TryGetValue("#" & i, v) Then
                vars(f(0)) = v
            Else
                vars(f(0)) = If(f(1) = "", Nothing, Scalar(Tokenize(f(1)), vars))
            End If
            i += 1
        Next
        Return Execute(body, vars, False)
    End Function

    Function Scalar(t As List(Of Tok), vars As Dictionary(Of String, Object)) As Object
        Dim r As New List(Of Result)
        Run(t, vars, r, "SELECT ")
        Dim v = If(r(0).Rows.Count > 0, r(0).Rows(0)(0), Nothing)
        Return If(TypeOf v Is DBNull, Nothing, v)
    End Function

    ''' <summary>Rewrites a statement into SQLite's dialect, runs it with its variables bound and adds its result.</summary>
    Sub Run(t As List(Of Tok), vars As Dictionary(Of String, Object), res As List(Of Result), Optional prefix As String = "")
        Dim hints = If(prefix = "", SelectHints(t), Nothing)
        If t.Count > 1 AndAlso t(0).U = "ALTER" AndAlso t.Any(Function(x) x.U = "ADD") AndAlso Not t.Any(Function(x) x.U = "COLUMN") Then
            Dim a = t.FindIndex(Function(x) x.U = "ADD")
            prefix = Translate(t, 0, a, vars) & " ADD COLUMN " & ColumnDef(t.Skip(a + 1).ToList(), Nothing)
            t = New List(Of Tok)
        End If
        Using cmd = sq.CreateCommand()
            cmd.CommandText = prefix & Translate(t, 0, t.Count, vars)
            For Each v In t.Where(Function(x) x.K = "v"c AndAlso Not x.T.StartsWith("@@")).Select(Function(x) x.T).Distinct()
                Dim val As Object = Nothing
                vars.TryGetValue(v, val)
                cmd.Parameters.Add(New SqliteParameter(v, ToSqlite(val)))
            Next
            If Trace Then Console.WriteLine(cmd.CommandText & " -- " & String.Join(", ", cmd.Parameters.Cast(Of SqliteParameter).Select(Function(x) $"{x.ParameterName}={x.Value}")))
            Dim r As New Result
            If Not (prefix.StartsWith("SELECT") OrElse t(0).U = "SELECT" OrElse t(0).U = "WITH") Then
                r.Count = Math.Max(0, cmd.ExecuteNonQuery())
                r.Counted = {"INSERT", "UPDATE", "DELETE"}.Contains(t.FirstOrDefault()?.U) OrElse prefix.StartsWith("DELETE")
                res.Add(r)
                Return
            End If
            Using rd = cmd.ExecuteReader()
                r.Rows = New List(Of Object())
                While rd.Read()
                    Dim row = New Object(rd.FieldCount - 1) {}
                    For i = 0 To rd.FieldCount - 1
                        Try
                            row(i) = rd.GetValue(i)
                        Catch ex As Exception
                            row(i) = Nothing
                        End Try
                    Next
                    r.Rows.Add(row)
                End While
                r.Cols = New List(Of Col)
                For i = 0 To rd.FieldCount - 1
                    Dim c As Col = If(hints IsNot Nothing AndAlso i < hints.Count AndAlso hints(i) IsNot Nothing, TypeInfo(hints(i)), Nothing)
                    ' A hint found by column name alone (LINQ to SQL's [value]) gives way to the numbers SQLite returned.
                    If c IsNot Nothing AndAlso {"nvarchar", "varchar", "nchar", "char", "ntext", "text"}.Contains(c.Kind) AndAlso r.Rows.Any(Function(x) TypeOf x(i) Is Long OrElse TypeOf x(i) Is Double) Then c = Nothing
                    If c Is Nothing Then
                        Dim decl = rd.GetDataTypeName(i), known As String = Nothing
                        If decl = "INTEGER" Then decl = If((IdentityTypes.TryGetValue(rd.GetName(i), known) OrElse ColumnTypes.TryGetValue(rd.GetName(i), known)) AndAlso TypeInfo(known)?.Kind.EndsWith("int"), known, "int")
                        c = TypeInfo(decl)
                    End If
                    If c Is Nothing Then c = FromValues(r.Rows.Select(Function(x) x(i)).Where(Function(x) x IsNot Nothing AndAlso Not TypeOf x Is DBNull))
                    c.Name = rd.GetName(i)
                    For Each row In r.Rows
                        row(i) = ToKind(row(i), c.Kind)
                        If c.Size > 0 AndAlso row(i) IsNot Nothing AndAlso (c.Kind = "varbinary" AndAlso CType(row(i), Byte()).Length > c.Size OrElse c.Kind <> "varbinary" AndAlso TypeOf row(i) Is String AndAlso CStr(row(i)).Length * If(c.Kind = "nvarchar", 2, 1) > c.Size) Then c.Size = -1
                    Next
                    r.Cols.Add(c)
                Next
                r.Count = r.Rows.Count
            End Using
            res.Add(r)
        End Using
    End Sub

    Shared Function FromValues(vals As IEnumerable(Of Object)) As Col
        Dim f = vals.FirstOrDefault()
        If f Is Nothing OrElse TypeOf f Is Long OrElse TypeOf f Is Integer Then
            Return TypeInfo(If(vals.All(Function(v) (TypeOf v Is Long OrElse TypeOf v Is Integer) AndAlso Math.Abs(CDbl(v)) <= Integer.MaxValue), "int", "bigint"))
        End If
        If TypeOf f Is Double OrElse TypeOf f Is Single Then Return TypeInfo("float")
        If TypeOf f Is Decimal Then Return TypeInfo("decimal(38,10)")
        If TypeOf f Is Boolean Then Return TypeInfo("bit")
        If TypeOf f Is Date Then Return TypeInfo("datetime")
        If TypeOf f Is Guid Then Return TypeInfo("uniqueidentifier")
        If TypeOf f Is Byte() Then Return TypeInfo("varbinary(max)")
        Return TypeInfo("nvarchar(max)")
    End Function

    ''' <summary>For a SELECT: the T-SQL type of each result column that CONVERT, CAST, COUNT or an aggregate over a column gives.</summary>
    Shared Function SelectHints(t As List(Of Tok)) As List(Of String)
        If t.Count = 0 OrElse t(0).U <> "SELECT" Then Return Nothing
        Dim i = 1
        If t(i).U = "DISTINCT" OrElse t(i).U = "ALL" Then i += 1
        If t(i).U = "TOP" Then i = If(t(i + 1).T = "(", Closing(t, i + 1) + 1, i + 2)
        Dim e = i, depth = 0
        While e < t.Count
            If t(e).T = "(" Then depth += 1
            If t(e).T = ")" Then depth -= 1
            If depth = 0 AndAlso (t(e).U = "FROM" OrElse t(e).U = "INTO" OrElse t(e).U = "WHERE" OrElse t(e).U = "UNION" OrElse t(e).U = "ORDER") Then Exit While
            e += 1
        End While
        ' Aliases of tables ([Stats_Produit] AS [t0] -> "t0."), then of plain columns anywhere in the statement
        ' ([t0].[Prix] AS [value]), which keep the column's type.
        Dim aliases As New Dictionary(Of String, String)(StringComparer.OrdinalIgnoreCase)
        For k = 1 To t.Count - 2
            If t(k).U = "AS" AndAlso t(k - 1).K = "q"c Then aliases(t(k + 1).T & ".") = t(k - 1).T
        Next
        Dim known As String
        For k = 1 To t.Count - 2
            known = If(t(k).U = "AS" AndAlso t(k - 1).K = "q"c, ColumnType(t, k - 1, aliases), Nothing)
            If known IsNot Nothing Then aliases(t(k + 1).T) = known
        Next
        Dim res As New List(Of String)
        For Each item In SplitArgs(t, i, e)
            If item.Count > 2 AndAlso item(item.Count - 2).U = "AS" Then item = item.Take(item.Count - 2).ToList()
            res.Add(ItemHint(item, aliases))
        Next
        Return res
    End Function

    Shared Function ItemHint(item As List(Of Tok), aliases As Dictionary(Of String, String), Optional inAggregate As Boolean = False) As String
        While item.Count > 1 AndAlso item(0).T = "(" AndAlso Closing(item, 0) = item.Count - 1
            item = item.Skip(1).Take(item.Count - 2).ToList()
        End While
        Dim known As String = Nothing, f = If(item.Count > 1 AndAlso item(1).T = "(" AndAlso Closing(item, 1) = item.Count - 1, item(0).U, "")
        Select Case f
            Case "CONVERT", "TRY_CONVERT" : Return String.Concat(SplitArgs(item, 2, item.Count - 1)(0).Select(Function(x) x.T))
            Case "CAST", "TRY_CAST" : Return String.Concat(item.Skip(item.FindLastIndex(Function(x) x.U = "AS") + 1).Take(item.Count - 2 - item.FindLastIndex(Function(x) x.U = "AS")).Select(Function(x) x.T))
            Case "COUNT" : Return "int"
            Case "COUNT_BIG", "ROW_NUMBER", "RANK", "DENSE_RANK" : Return "bigint"
            Case "SUM", "MIN", "MAX", "AVG"
                Dim h = ItemHint(item.Skip(2).Take(item.Count - 3).ToList(), aliases, True)
                Return If(f = "SUM" AndAlso {"bit", "tinyint", "smallint"}.Contains(TypeInfo(h)?.Kind), "int", h)
        End Select
        If inAggregate AndAlso item.Count > 0 AndAlso item.All(Function(x) x.K = "q"c OrElse x.K = "i"c OrElse x.T = ".") Then Return If(aliases.TryGetValue(item.Last().T, known), known, ColumnType(item, item.Count - 1, aliases))
        ' Arithmetic over decimal columns (and integer ones) is decimal, by SQL Server's type precedence.
        If Not item.Any(Function(x) x.K = "o"c AndAlso "+-*/%".Contains(x.T)) OrElse item.Any(Function(x) {"CASE", "CAST", "CONVERT"}.Contains(x.U)) Then Return Nothing
        Dim kinds = Enumerable.Range(0, item.Count).Select(Function(k) TypeInfo(ColumnType(item, k, aliases))?.Kind).Where(Function(k) k IsNot Nothing).ToList()
        Return If(kinds.Contains("decimal") AndAlso kinds.All(Function(k) k = "decimal" OrElse k.EndsWith("int")), "decimal(38,10)", Nothing)
    End Function

    ''' <summary>The declared type of the column named at index k: its table's ([t0].[Ventes]) where it is qualified by a table alias, else its name's.</summary>
    Shared Function ColumnType(t As List(Of Tok), k As Integer, aliases As Dictionary(Of String, String)) As String
        Dim table As String = Nothing, known As String = Nothing
        If t(k).K <> "q"c AndAlso t(k).K <> "i"c Then Return Nothing
        If k > 1 AndAlso t(k - 1).T = "." AndAlso aliases.TryGetValue(t(k - 2).T & ".", table) AndAlso ColumnTypes.TryGetValue(table & "." & t(k).T, known) Then Return known
        Return If(ColumnTypes.TryGetValue(t(k).T, known), known, Nothing)
    End Function

    ''' <summary>CAST/CONVERT to a T-SQL type, in SQLite's terms.</summary>
    Shared Function CastTo(type As String, expr As String) As String
        Dim c = TypeInfo(type)
        Select Case c?.Kind
            Case "int", "bigint", "smallint", "tinyint" : Return $"CAST({expr} AS INTEGER)"
            Case "bit" : Return $"(CAST({expr} AS INTEGER) <> 0)"
            Case "decimal", "money", "float", "real" : Return $"CAST({expr} AS REAL)"
            Case "datetime" : Return $"strftime('%Y-%m-%d %H:%M:%f', {expr})"
            Case "date" : Return $"strftime('%Y-%m-%d 00:00:00.000', {expr})"
            Case "varbinary" : Return $"CAST({expr} AS BLOB)"
            Case "uniqueidentifier" : Return $"lower({expr})"
            Case Else : Return $"CAST({expr} AS TEXT)"
        End Select
    End Function

    ''' <summary>Rewrites tokens [a, b) of a T-SQL statement into SQLite's dialect. Names of the database sameDb lose their database part (views).</summary>
    Function Translate(t As List(Of Tok), a As Integer, b As Integer, vars As Dictionary(Of String, Object), Optional sameDb As String = Nothing) As String
        Dim sb As New StringBuilder, i = a, depth = 0
        Dim limits As New List(Of Tuple(Of Integer, String))
        Dim emit = Sub(s As String) sb.Append(s).Append(" "c)
        Dim known As String = Nothing, collateAt As New HashSet(Of Integer) ' closing parentheses of text functions
        Dim isText = Function(k As Integer) k >= a AndAlso k < b AndAlso (t(k).K = "s"c AndAlso Not t(k).T.StartsWith("x") OrElse
            t(k).K = "v"c AndAlso vars IsNot Nothing AndAlso vars.ContainsKey(t(k).T) AndAlso TypeOf vars(t(k).T) Is String OrElse
            (t(k).K = "q"c OrElse t(k).K = "i"c) AndAlso (k + 1 >= b OrElse t(k + 1).T <> ".") AndAlso ColumnTypes.TryGetValue(t(k).T, known) AndAlso TypeInfo(known)?.Kind?.EndsWith("char") OrElse
            t(k).U.EndsWith("CONVERT") AndAlso k + 2 < b AndAlso If(TypeInfo(t(k + 2).T)?.Kind, "").EndsWith("char"))
        Dim rightText = Function(k As Integer)
                            While k + 2 < b AndAlso (t(k).K = "q"c OrElse t(k).K = "i"c) AndAlso t(k + 1).T = "." : k += 2 : End While
                            Return isText(k)
                        End Function
        While i < b
            Dim tk = t(i), u = tk.U, nx = If(i + 1 < b, t(i + 1).T, "")
            If (tk.K = "q"c OrElse tk.K = "i"c) AndAlso nx = "." Then
                Dim chain = NameChain(t, i)
                Dim p = chain.Item1
                If p.Count = 3 Then
                    emit(If(sameDb IsNot Nothing AndAlso p(0).Equals(sameDb, StringComparison.OrdinalIgnoreCase), "", DbRef(p(0)) & ".") & """" & p(2) & """")
                Else
                    emit(String.Join(".", p.Select(Function(x) If(x = "*", x, """" & x & """"))))
                End If
                i = chain.Item2 : Continue While
            End If
            Dim skipParens = nx = "(" AndAlso i + 2 < b AndAlso t(i + 2).T = ")"
            ' SQLite gives a function's result no collation, SQL Server its database's: text functions get it explicitly.
            If tk.K = "i"c AndAlso nx = "(" AndAlso {"LTRIM", "RTRIM", "UPPER", "LOWER", "SUBSTRING", "REPLACE", "LEFT", "RIGHT", "ISNULL", "COALESCE"}.Contains(u) Then collateAt.Add(Closing(t, i + 1))
            Select Case If(tk.K = "i"c OrElse tk.K = "v"c, tk.T.ToUpperInvariant(), "")
                Case "SELECT"
                    emit("SELECT")
                    If nx.ToUpperInvariant() = "DISTINCT" Then emit("DISTINCT") : i += 1
                    If i + 1 < b AndAlso t(i + 1).U = "TOP" Then
                        Dim s = i + 2, e = If(t(s).T = "(", Closing(t, s) + 1, s + 1)
                        limits.Add(Tuple.Create(depth, Translate(t, s, e, vars, sameDb)))
                        i = e - 1
                        ' PERCENT is dropped, so TOP 10 PERCENT returns at most 10 rows rather
                        ' than a tenth of them.
                        If i + 1 < b AndAlso t(i + 1).U = "PERCENT" Then i += 1
                    End If
                Case "GETDATE", "SYSDATETIME", "CURRENT_TIMESTAMP" : emit(NowExpr) : If skipParens Then i += 2
                Case "GETUTCDATE", "SYSUTCDATETIME" : emit(NowExpr.Replace(",'localtime'", "")) : If skipParens Then i += 2
                Case "NEWID" : emit(NewIdExpr) : If skipParens Then i += 2
                ' last_insert_rowid() is the connection's latest rowid insert, 0 when there was
                ' none, where SCOPE_IDENTITY gives NULL without an identity insert in the current
                ' scope.
                Case "SCOPE_IDENTITY", "@@IDENTITY" : emit("last_insert_rowid()") : If skipParens Then i += 2
                ' changes() counts only the last INSERT, UPDATE or DELETE, while in SQL Server a
                ' SELECT sets @@ROWCOUNT as well.
                Case "@@ROWCOUNT" : emit("changes()")
                ' Always 0 or 1, as transactions do not nest here.
                Case "@@TRANCOUNT" : emit(If(inTx, "1", "0"))
                Case "@@VERSION" : emit($"'Microsoft SQL Server {Version} (stand-in)'")
                Case "@@SERVERNAME" : emit($"'{Net.Dns.GetHostName()}\{InstanceName}'")
                ' @@SPID is 1 for every session.
                Case "@@SPID" : emit("1")
                Case "ISNULL" : emit("ifnull")
                Case "SUBSTRING" : emit("substr")
                Case "LEFT", "RIGHT" : emit(If(nx = "(", "TSQL_" & u, tk.T))
                Case "DATALENGTH" : emit("length")
                Case "DB_NAME" : emit($"'{Database}'") : If skipParens Then i += 2
                Case "SUSER_SNAME", "SUSER_NAME", "USER_NAME", "SYSTEM_USER", "CURRENT_USER"
                    emit($"'{Login.Replace("'", "''")}'") : If skipParens Then i += 2
                Case "IS_SRVROLEMEMBER"
                    Dim close = Closing(t, i + 1)
                    emit(If(Admin, "1", "0")) : i = close
                Case "DATEADD", "DATEDIFF", "DATEPART", "DATENAME"
                    emit(u & "('" & t(i + 2).T & "'") : i += 2 : depth += 1
                Case "CONVERT", "TRY_CONVERT", "CAST", "TRY_CAST"
                    If nx <> "(" Then emit(tk.T) : Exit Select
                    Dim close = Closing(t, i + 1)
                    If u.EndsWith("CONVERT") Then
                        Dim args = SplitArgs(t, i + 2, close)
                        Dim s = i + 2 + args(0).Count + 1
                        emit(CastTo(String.Concat(args(0).Select(Function(x) x.T)), Translate(t, s, s + args(1).Count, vars, sameDb)))
                    Else
                        Dim asIdx = Enumerable.Range(i + 2, close - i - 2).Last(Function(k) t(k).U = "AS")
                        emit(CastTo(String.Concat(t.Skip(asIdx + 1).Take(close - asIdx - 1).Select(Function(x) x.T)), Translate(t, i + 2, asIdx, vars, sameDb)))
                    End If
                    i = close
                ' Whatever collation is named, the same case-insensitive clause replaces it.
                Case "COLLATE" : emit(CollateCiAs.Clause) : i += 1
                Case "WITH"
                    ' Locking hints are dropped; SQLite locks the whole database file instead of
                    ' rows or pages.
                    If nx = "(" AndAlso {"NOLOCK", "UPDLOCK", "ROWLOCK", "HOLDLOCK", "READPAST", "TABLOCK"}.Contains(t(i + 2).U) Then i = Closing(t, i + 1) Else emit(tk.T)
                Case Else
                    If tk.T = "(" Then depth += 1
                    If tk.T = ")" Then
                        For Each l In limits.Where(Function(x) x.Item1 = depth).ToList()
                            emit("LIMIT " & l.Item2) : limits.Remove(l)
                        Next
                        depth -= 1
                    End If
                    emit(If(tk.T = "+" AndAlso (isText(i - 1) OrElse rightText(i + 1)), "||", tk.Text()))
                    If collateAt.Contains(i) Then emit(CollateCiAs.Clause)
            End Select
            i += 1
        End While
        For Each l In limits : emit("LIMIT " & l.Item2) : Next
        Return sb.ToString()
    End Function

    ReadOnly ColumnWords As New HashSet(Of String)({"IDENTITY", "NOT", "NULL", "PRIMARY", "DEFAULT", "CONSTRAINT", "UNIQUE", "REFERENCES", "CHECK", "COLLATE", "ROWGUIDCOL", "FOREIGN", "CLUSTERED", "NONCLUSTERED"})

    ''' <summary>One column of CREATE TABLE / ALTER TABLE ADD. Its declared type is kept in a comment that Init reads back.</summary>
    Function ColumnDef(d As List(Of Tok), identity As List(Of String)) As String
        Dim name = d(0).T, j = 1, depth = 0
        While j < d.Count AndAlso (depth > 0 OrElse Not ColumnWords.Contains(d(j).U))
            If d(j).T = "(" Then depth += 1
            If d(j).T = ")" Then depth -= 1
            j += 1
        End While
        Dim type = String.Concat(d.Skip(1).Take(j - 1).Select(Function(x) x.T)).ToLowerInvariant()
        ColumnTypes(name) = type
        Dim sb As New StringBuilder($"""{name}"" /*{type}*/ ")
        If d.Skip(j).Any(Function(x) x.U = "IDENTITY") Then
            identity?.Add(name)
            IdentityTypes(name) = type
            ' An IDENTITY's seed and increment are not read: SQLite's AUTOINCREMENT numbers from 1
            ' in steps of 1, so IDENTITY(100,5) starts at 1.
            Return sb.Append("INTEGER PRIMARY KEY AUTOINCREMENT NOT NULL").ToString()
        End If
        ' Decimal types take REAL affinity (NUMERIC would keep whole numbers as integers, divided as integers).
        sb.Append(Regex.Replace(Regex.Replace(type, "\(max\)", ""), "^(decimal|numeric|money|smallmoney)", "real $1"))
        ' Text-like columns always compare case-insensitively here, whatever collation the T-SQL
        ' declared, since a declared COLLATE is skipped below.
        If Regex.IsMatch(type, "char|text|sysname|uniqueidentifier|xml") Then sb.Append(" " & CollateCiAs.Clause)
        While j < d.Count
            Select Case d(j).U
                Case "NOT" : sb.Append(" NOT NULL") : j += 2
                Case "PRIMARY" : sb.Append(" PRIMARY KEY") : j += 2
                Case "UNIQUE" : sb.Append(" UNIQUE") : j += 1
                ' Constraint names are dropped, so errors cannot name them.
                Case "CONSTRAINT" : j += 2
                Case "DEFAULT"
                    Dim s = j + 1, e = s
                    depth = 0
                    While e < d.Count AndAlso (depth > 0 OrElse e = s OrElse Not ColumnWords.Contains(d(e).U))
                        If d(e).T = "(" Then depth += 1
                        If d(e).T = ")" Then depth -= 1
                        e += 1
                    End While
                    sb.Append($" DEFAULT ({Translate(d, s, e, Nothing)})") : j = e
                ' Column-level CHECK and REFERENCES clauses are skipped, so neither is enforced.
                Case "CHECK", "REFERENCES"
                    j += 1
                    While j < d.Count AndAlso Not ColumnWords.Contains(d(j).U)
                        j = If(d(j).T = "(", Closing(d, j), j) + 1
                    End While
                Case Else : j += 1
            End Select
        End While
        Return sb.ToString()
    End Function

    Sub CreateTable(t As List(Of Tok))
        Dim chain = NameChain(t, 2), open = chain.Item2
        Dim target = If(chain.Item1.Count = 3, DbRef(chain.Item1(0)) & ".", "") & """" & chain.Item1.Last() & """"
        Dim cols As New List(Of String), cons As New List(Of String), identity As New List(Of String), pk As List(Of String) = Nothing
        For Each d In SplitArgs(t, open + 1, Closing(t, open))
            Dim k = If(d(0).U = "CONSTRAINT", 2, 0)
            Select Case d(k).U
                Case "PRIMARY", "UNIQUE"
                    Dim p = d.FindIndex(Function(x) x.T = "(")
                    Dim names = d.Skip(p + 1).Take(Closing(d, p) - p - 1).Where(Function(x) x.K = "q"c OrElse x.K = "i"c AndAlso x.U <> "ASC" AndAlso x.U <> "DESC").Select(Function(x) x.T).ToList()
                    If d(k).U = "PRIMARY" Then pk = names Else cons.Add("UNIQUE (" & String.Join(", ", names.Select(Function(x) """" & x & """")) & ")")
                ' Table-level FOREIGN KEY, CHECK and INDEX definitions are dropped, so they are
                ' neither enforced nor created.
                Case "FOREIGN", "CHECK", "INDEX"
                Case Else : cols.Add(ColumnDef(d, identity))
            End Select
        Next
        If pk IsNot Nothing AndAlso Not (identity.Count > 0 AndAlso pk.Count = 1 AndAlso pk(0).Equals(identity(0), StringComparison.OrdinalIgnoreCase)) Then
            ' With an identity column, a primary key on other columns becomes a UNIQUE constraint,
            ' since the identity column is already SQLite's primary key.
            cons.Add(If(identity.Count > 0, "UNIQUE", "PRIMARY KEY") & " (" & String.Join(", ", pk.Select(Function(x) """" & x & """")) & ")")
        End If
        Dim sql = $"CREATE TABLE {target} ({String.Join(", ", cols.Concat(cons))})"
        NonQuery(sql) : LearnTypes(sql)
    End Sub
End Class

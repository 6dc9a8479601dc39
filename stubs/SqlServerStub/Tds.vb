' A stand-in for SQL Server (not the real server): the TDS 7.4 side of one client connection, in the plain form
' that System.Data.SqlClient uses without encryption: pre-login, login7, SQL batches, RPC (sp_executesql and
' stored procedures by name), transaction manager requests and attention.
Imports System.Net.Sockets

Class TdsSession
    Shared ReadOnly Collation As Byte() = {&H9, &H4, &HD0, &H0, &H34}   ' SQL_Latin1_General_CP1_CI_AS
    Shared Spids As Integer = 50
    ReadOnly client As TcpClient, s As NetworkStream, spid As Integer
    Dim packetSize As Integer = 4096
    Dim db As Conn
    Dim loginDb As String

    Sub New(c As TcpClient)
        client = c : s = c.GetStream() : spid = Threading.Interlocked.Increment(Spids)
    End Sub

    Sub Run()
        Try
            Do
                Dim type As Byte = 0, status As Byte = 0
                Dim msg = ReadMessage(type, status)
                If msg Is Nothing Then Exit Do
                Dim w As New TdsWriter
                ' Only the open transaction and the database are reset here, while SQL Server's
                ' reset also drops temporary tables and restores SET options and other session
                ' state.
                If (status And 8) <> 0 AndAlso db IsNot Nothing Then ' reset connection (pooled reuse)
                    db.Rollback()
                    If Not db.Database.Equals(loginDb, StringComparison.OrdinalIgnoreCase) AndAlso db.Open(loginDb) Is Nothing Then w.EnvString(1, loginDb, loginDb)
                End If
                Select Case type
                    Case &H12 : PreLogin(w)
                    Case &H10 : If Not Login(msg, w) Then Send(w) : Exit Do
                    Case &H1 : Dim r As New BinaryReader(New MemoryStream(msg)) : SkipHeaders(r) : Batch(Encoding.Unicode.GetString(msg, CInt(r.BaseStream.Position), msg.Length - CInt(r.BaseStream.Position)), w)
                    Case &H3 : Rpc(msg, w)
                    Case &HE : Tm(msg, w)
                    Case &H6 : w.Done(&H20, 0)
                    Case Else : Exit Do
                End Select
                Send(w)
            Loop
        Catch ex As IOException
        Catch ex As Exception
            Console.Error.WriteLine("session: " & ex.ToString())
        Finally
            db?.Close()
            client.Close()
        End Try
    End Sub

    Function ReadMessage(ByRef type As Byte, ByRef status As Byte) As Byte()
        Dim all As New MemoryStream
        Do
            Dim h = ReadExact(8)
            If h Is Nothing Then Return Nothing
            type = h(0) : status = status Or h(1)
            Dim body = ReadExact((CInt(h(2)) << 8 Or h(3)) - 8)
            If body Is Nothing Then Return Nothing
            all.Write(body, 0, body.Length)
            If (h(1) And 1) <> 0 Then Return all.ToArray()
        Loop
    End Function

    Function ReadExact(n As Integer) As Byte()
        Dim b = New Byte(n - 1) {}, got = 0
        While got < n
            Dim k = s.Read(b, got, n - got)
            If k <= 0 Then Return Nothing
            got += k
        End While
        Return b
    End Function

    Sub Send(w As TdsWriter)
        Dim data = w.ToArray(), pos = 0, id = 1
        If data.Length = 0 Then Return
        Do
            Dim n = Math.Min(packetSize - 8, data.Length - pos)
            Dim last = pos + n >= data.Length
            Dim h As Byte() = {4, CByte(If(last, 1, 0)), CByte((n + 8) >> 8), CByte((n + 8) And 255), CByte(spid >> 8), CByte(spid And 255), CByte(id And 255), 0}
            s.Write(h, 0, 8) : s.Write(data, pos, n)
            pos += n : id += 1
            If last Then Exit Do
        Loop
    End Sub

    Sub PreLogin(w As TdsWriter)
        ' Options: VERSION, ENCRYPTION (2 = not supported), INSTOPT, THREADID, MARS; then their data.
        Dim opts = {New Byte() {CByte(Engine.VersionParts(0)), CByte(Engine.VersionParts(1)), CByte(Engine.VersionParts(2) >> 8), CByte(Engine.VersionParts(2) And 255), 0, 0}, New Byte() {2}, New Byte() {0}, New Byte() {0, 0, 0, 0}, New Byte() {0}}
        Dim off = opts.Length * 5 + 1
        For i = 0 To opts.Length - 1
            w.B(CByte(i)) : w.B(CByte(off >> 8)) : w.B(CByte(off And 255)) : w.B(0) : w.B(CByte(opts(i).Length))
            off += opts(i).Length
        Next
        w.B(&HFF)
        For Each o In opts : w.Bytes(o) : Next
    End Sub

    Function Login(m As Byte(), w As TdsWriter) As Boolean
        Dim str = Function(p As Integer) Encoding.Unicode.GetString(m, BitConverter.ToUInt16(m, p), BitConverter.ToUInt16(m, p + 2) * 2)
        packetSize = Math.Max(512, Math.Min(32767, BitConverter.ToInt32(m, 8)))
        Dim user = str(40), database = str(68)
        Dim pw = New Byte(BitConverter.ToUInt16(m, 46) * 2 - 1) {}
        Array.Copy(m, BitConverter.ToUInt16(m, 44), pw, 0, pw.Length)
        For i = 0 To pw.Length - 1
            Dim b = pw(i) Xor &HA5
            pw(i) = CByte(((b And 15) << 4) Or (b >> 4))
        Next
        Dim l As Tuple(Of String, Boolean) = Nothing
        If Not Logins.TryGetValue(user, l) OrElse l.Item1 <> Encoding.Unicode.GetString(pw) Then
            w.Err(18456, $"Login failed for user '{user}'.", 14, 1)
            w.Done(2, 0)
            Return False
        End If
        db = New Conn(user, l.Item2)
        ' An empty database name opens master here, while SQL Server would open the login's
        ' default database, which the logins here do not record.
        If database = "" Then database = "master"
        Dim e = db.Open(database)
        If e IsNot Nothing Then
            w.Err(4060, $"Cannot open database ""{database}"" requested by the login. The login failed.", 11, 1)
            w.Err(18456, $"Login failed for user '{user}'.", 14, 1)
            w.Done(2, 0)
            Return False
        End If
        loginDb = db.Database
        w.EnvString(1, db.Database, "master")
        Dim col As New TdsWriter : col.B(7) : col.B(5) : col.Bytes(Collation) : col.B(0)
        w.B(&HE3) : w.U16(CUShort(col.Length)) : w.Bytes(col.ToArray())
        w.EnvString(2, "us_english", "")
        w.EnvString(4, packetSize.ToString(), packetSize.ToString())
        Dim ack As New TdsWriter
        ack.B(1) : ack.Bytes({&H74, 0, 0, 4}) : ack.BVarChar("Microsoft SQL Server")
        ack.B(CByte(Engine.VersionParts(0))) : ack.B(CByte(Engine.VersionParts(1))) : ack.B(CByte(Engine.VersionParts(2) >> 8)) : ack.B(CByte(Engine.VersionParts(2) And 255))
        w.B(&HAD) : w.U16(CUShort(ack.Length)) : w.Bytes(ack.ToArray())
        w.Done(0, 0)
        Return True
    End Function

    Shared Sub SkipHeaders(r As BinaryReader)
        Dim total = r.ReadInt32()
        r.BaseStream.Position = total
    End Sub

    Sub Batch(sql As String, w As TdsWriter, Optional params As Dictionary(Of String, Object) = Nothing, Optional rpc As Boolean = False, Optional proc As String = Nothing)
        Dim oldDb = db.Database
        Dim results = If(proc Is Nothing, db.Execute(sql, params, True), db.ExecProc(proc, params))
        Dim failed = False
        For Each r In results
            If r.TxEvent <> 0 Then w.EnvBytes(r.TxEvent, If(r.TxEvent = 8, BitConverter.GetBytes(CLng(spid)), Nothing), If(r.TxEvent = 8, Nothing, BitConverter.GetBytes(CLng(spid))))
            If r.ErrMsg IsNot Nothing Then
                w.Err(r.ErrNum, r.ErrMsg, r.ErrClass, 1) : failed = True : Exit For
            End If
            If r.Cols IsNot Nothing Then WriteRows(r, w)
            If r.Counted OrElse r.Cols IsNot Nothing Then w.Done(&H11, r.Count, If(rpc, &HFF, &HFD), If(r.Cols Is Nothing, &HC5, &HC1))
        Next
        If Not db.Database.Equals(oldDb, StringComparison.OrdinalIgnoreCase) Then w.EnvString(1, db.Database, oldDb)
        If rpc Then
            w.B(&H79) : w.I32(If(failed, -6, 0))
            w.Done(If(failed, 2, 0), 0, &HFE)
        Else
            w.Done(If(failed, 2, 0), 0)
        End If
    End Sub

    Sub WriteRows(r As Result, w As TdsWriter)
        w.B(&H81) : w.U16(CUShort(r.Cols.Count))
        For Each c In r.Cols
            ' Every column goes out with user type 0 and only the nullable flag, whatever its
            ' definition, while SQL Server sends the column's real nullability, identity and
            ' updatable flags.
            w.I32(0) : w.U16(1)
            Select Case c.Kind
                Case "int", "bigint", "smallint", "tinyint" : w.B(&H26) : w.B(CByte(c.Size))
                Case "bit" : w.B(&H68) : w.B(1)
                Case "decimal" : w.B(&H6A) : w.B(17) : w.B(CByte(c.Prec)) : w.B(CByte(c.Scale))
                Case "money" : w.B(&H6E) : w.B(8)
                Case "float", "real" : w.B(&H6D) : w.B(CByte(c.Size))
                Case "datetime" : w.B(&H6F) : w.B(8)
                Case "date" : w.B(&H28)
                Case "uniqueidentifier" : w.B(&H24) : w.B(16)
                Case "nvarchar", "varchar" : w.B(If(c.Kind = "nvarchar", &HE7, &HA7)) : w.U16(CUShort(If(c.Size < 0, &HFFFF, c.Size))) : w.Bytes(Collation)
                Case "varbinary" : w.B(&HA5) : w.U16(CUShort(If(c.Size < 0, &HFFFF, c.Size)))
            End Select
            w.BVarChar(If(c.Name, ""))
        Next
        For Each row In r.Rows
            w.B(&HD1)
            For i = 0 To r.Cols.Count - 1
                WriteValue(w, r.Cols(i), row(i))
            Next
        Next
    End Sub

    Shared Sub WriteValue(w As TdsWriter, c As Col, v As Object)
        Dim isNull = v Is Nothing OrElse TypeOf v Is DBNull
        Select Case c.Kind
            Case "int", "bigint", "smallint", "tinyint", "bit", "float", "real", "money", "datetime", "date", "uniqueidentifier"
                If isNull Then w.B(0) : Return
                w.B(CByte(If(c.Kind = "date", 3, c.Size)))
                Select Case c.Kind
                    Case "int" : w.I32(CInt(v))
                    Case "bigint" : w.I64(CLng(v))
                    Case "smallint" : w.U16(CUShort(CShort(v) And &HFFFF))
                    Case "tinyint" : w.B(CByte(v))
                    Case "bit" : w.B(If(CBool(v), 1, 0))
                    Case "float" : w.Bytes(BitConverter.GetBytes(CDbl(v)))
                    Case "real" : w.Bytes(BitConverter.GetBytes(CSng(v)))
                    Case "money" : Dim m = CLng(Math.Round(CDec(v) * 10000D)) : w.I32(CInt(m >> 32)) : w.I32(CInt(m And &HFFFFFFFFL))
                    Case "uniqueidentifier" : w.Bytes(CType(v, Guid).ToByteArray())
                    Case "date" : Dim d = (CDate(v).Date - Date.MinValue).Days : w.B(CByte(d And 255)) : w.B(CByte((d >> 8) And 255)) : w.B(CByte(d >> 16))
                    Case "datetime"
                        Dim d = CDate(v), days = (d.Date - New Date(1900, 1, 1)).Days
                        Dim t = CLng(Math.Round(d.TimeOfDay.Ticks * 300.0 / TimeSpan.TicksPerSecond))
                        If t >= 25920000 Then days += 1 : t = 0
                        w.I32(days) : w.I32(CInt(t))
                End Select
            Case "decimal"
                If isNull Then w.B(0) : Return
                Dim d = Math.Round(CDec(v), c.Scale)
                w.B(17) : w.B(If(d < 0, 0, 1))
                Dim bits = Decimal.GetBits(Decimal.Truncate(Math.Abs(d) * CDec(Math.Pow(10, c.Scale))))
                w.I32(bits(0)) : w.I32(bits(1)) : w.I32(bits(2)) : w.I32(0)
            Case "nvarchar", "varchar", "varbinary"
                Dim b As Byte() = Nothing
                If Not isNull Then b = If(c.Kind = "varbinary", CType(v, Byte()), If(c.Kind = "nvarchar", Encoding.Unicode, Encoding.GetEncoding(1252)).GetBytes(CStr(v)))
                If c.Size >= 0 Then
                    If b Is Nothing Then w.U16(&HFFFF) Else w.U16(CUShort(b.Length)) : w.Bytes(b)
                ElseIf b Is Nothing Then
                    w.I64(-1)
                Else
                    w.I64(b.Length)
                    If b.Length > 0 Then w.I32(b.Length) : w.Bytes(b)
                    w.I32(0)
                End If
        End Select
    End Sub

    Sub Rpc(m As Byte(), w As TdsWriter)
        Dim r As New BinaryReader(New MemoryStream(m))
        SkipHeaders(r)
        Dim nameLen = r.ReadUInt16(), name As String
        ' Of the numbered system procedures only 10 is known here, and any other, such as the
        ' prepare and execute ones SqlClient can send, becomes the name ? instead of running as on
        ' SQL Server.
        If nameLen = &HFFFF Then name = If(r.ReadUInt16() = 10, "sp_executesql", "?") Else name = Encoding.Unicode.GetString(r.ReadBytes(nameLen * 2))
        r.ReadUInt16()
        Dim args As New List(Of KeyValuePair(Of String, Object))
        While r.BaseStream.Position < m.Length
            Dim pn = Encoding.Unicode.GetString(r.ReadBytes(r.ReadByte() * 2))
            ' The status byte that marks output parameters is skipped, and no RETURNVALUE token
            ' ever carries output values back, unlike SQL Server.
            r.ReadByte()
            args.Add(New KeyValuePair(Of String, Object)(pn, ReadParam(r)))
        End While
        Dim params As New Dictionary(Of String, Object)(StringComparer.OrdinalIgnoreCase)
        If name.Equals("sp_executesql", StringComparison.OrdinalIgnoreCase) Then
            For Each a In args.Skip(2) : params(a.Key) = a.Value : Next
            Batch(CStr(args(0).Value), w, params, True)
        Else
            For i = 0 To args.Count - 1 : params(If(args(i).Key = "", "#" & i, args(i).Key)) = args(i).Value : Next
            Batch(Nothing, w, params, True, name)
        End If
    End Sub

    ''' <summary>Reads one parameter's TYPE_INFO and value; returns the value as Long, Double, Decimal, String, Byte(), Date, Guid or Nothing.</summary>
    Shared Function ReadParam(r As BinaryReader) As Object
        Dim t = r.ReadByte()
        Select Case t
            Case &H1F : Return Nothing
            Case &H30 : Return CLng(r.ReadByte())
            Case &H32 : Return CLng(r.ReadByte())
            Case &H34 : Return CLng(r.ReadInt16())
            Case &H38 : Return CLng(r.ReadInt32())
            Case &H7F : Return r.ReadInt64()
            Case &H3B : Return CDbl(r.ReadSingle())
            Case &H3E : Return r.ReadDouble()
            Case &H3D : Return ReadDateTime(r, 8)
            Case &H3A : Return ReadDateTime(r, 4)
            Case &H3C : Return ReadMoney(r, 8)
            Case &H7A : Return ReadMoney(r, 4)
            Case &H24, &H26, &H68, &H6D, &H6E, &H6F
                r.ReadByte()
                Dim n = r.ReadByte()
                If n = 0 Then Return Nothing
                Select Case t
                    Case &H24 : Return New Guid(r.ReadBytes(16))
                    Case &H26 : Return If(n = 1, CLng(r.ReadByte()), If(n = 2, CLng(r.ReadInt16()), If(n = 4, CLng(r.ReadInt32()), r.ReadInt64())))
                    Case &H68 : Return CLng(r.ReadByte())
                    Case &H6D : Return If(n = 4, CDbl(r.ReadSingle()), r.ReadDouble())
                    Case &H6E : Return ReadMoney(r, n)
                    Case Else : Return ReadDateTime(r, n)
                End Select
            Case &H6A, &H6C
                r.ReadByte() : r.ReadByte()
                Dim scale = r.ReadByte(), n = r.ReadByte()
                If n = 0 Then Return Nothing
                Dim sign = r.ReadByte(), mag = r.ReadBytes(n - 1)
                Dim v = 0D
                For i = mag.Length - 1 To 0 Step -1 : v = v * 256D + mag(i) : Next
                Return If(sign = 0, -1, 1) * v / CDec(Math.Pow(10, scale))
            Case &H28, &H29, &H2A, &H2B
                Dim scale = If(t = &H28, 0, r.ReadByte()), n = r.ReadByte()
                If n = 0 Then Return Nothing
                Dim ticks = 0L
                If t <> &H28 Then
                    Dim tb = r.ReadBytes(If(scale <= 2, 3, If(scale <= 4, 4, 5))), tv = 0L
                    For i = tb.Length - 1 To 0 Step -1 : tv = tv * 256 + tb(i) : Next
                    ticks = CLng(tv * Math.Pow(10, 7 - scale))
                End If
                If t = &H29 Then Return Date.MinValue.AddTicks(ticks)
                Dim db = r.ReadBytes(3)
                Dim d = Date.MinValue.AddDays(db(0) Or (CInt(db(1)) << 8) Or (CInt(db(2)) << 16)).AddTicks(ticks)
                If t = &H2B Then d = d.AddMinutes(r.ReadInt16())
                Return d
            Case &HA5, &HA7, &HAD, &HAF, &HE7, &HEF, &HF1, &H22, &H23, &H63
                Dim isLong = t = &H22 OrElse t = &H23 OrElse t = &H63
                Dim max = If(isLong, r.ReadInt32(), If(t = &HF1, &HFFFF, CInt(r.ReadUInt16())))
                If t = &HF1 Then r.ReadByte()
                ' The five collation bytes are skipped, and varchar and text data are always
                ' decoded as code page 1252, while SQL Server uses the code page of the collation
                ' that was sent.
                If t = &HA7 OrElse t = &HAF OrElse t = &HE7 OrElse t = &HEF OrElse t = &H23 OrElse t = &H63 Then r.ReadBytes(5)
                Dim data As Byte()
                If isLong Then
                    Dim pl = r.ReadByte()
                    If pl = 0 Then Return Nothing
                    r.ReadBytes(pl + 8)
                    data = r.ReadBytes(r.ReadInt32())
                ElseIf max = &HFFFF Then
                    If r.ReadUInt64() = &HFFFFFFFFFFFFFFFFUL Then Return Nothing
                    Dim ms As New MemoryStream
                    Do
                        Dim n = r.ReadInt32()
                        If n = 0 Then Exit Do
                        ms.Write(r.ReadBytes(n), 0, n)
                    Loop
                    data = ms.ToArray()
                Else
                    Dim n = r.ReadUInt16()
                    If n = &HFFFF Then Return Nothing
                    data = r.ReadBytes(n)
                End If
                Select Case t
                    Case &HA5, &HAD, &H22 : Return data
                    Case &HA7, &HAF, &H23 : Return Encoding.GetEncoding(1252).GetString(data)
                    Case Else : Return Encoding.Unicode.GetString(data)
                End Select
        End Select
        ' Types not handled above, such as xml, sql_variant and table-valued parameters, reach
        ' this throw, which ends the whole session, while SQL Server accepts them.
        Throw New NotSupportedException($"parameter type 0x{t:X2}")
    End Function

    Shared Function ReadMoney(r As BinaryReader, n As Integer) As Object
        If n = 4 Then Return r.ReadInt32() / 10000D
        Dim hi = CLng(r.ReadInt32()), lo = CLng(r.ReadUInt32())
        Return ((hi << 32) Or lo) / 10000D
    End Function

    Shared Function ReadDateTime(r As BinaryReader, n As Integer) As Object
        If n = 4 Then Return New Date(1900, 1, 1).AddDays(r.ReadUInt16()).AddMinutes(r.ReadUInt16())
        Dim days = r.ReadInt32(), t = CLng(r.ReadUInt32())
        Return New Date(1900, 1, 1).AddDays(days).AddTicks(t * 100000L \ 3)
    End Function

    Sub Tm(m As Byte(), w As TdsWriter)
        Dim r As New BinaryReader(New MemoryStream(m))
        SkipHeaders(r)
        Dim req = r.ReadUInt16()
        Dim desc = BitConverter.GetBytes(CLng(spid))
        ' Only begin, commit, rollback and the DTC address request are answered, and the name and
        ' isolation level in a begin request are not read. Other requests, such as save, get just
        ' a DONE token, unlike SQL Server.
        Select Case req
            Case 5 : db.Begin() : w.EnvBytes(8, desc, Nothing)
            Case 7 : db.Commit() : w.EnvBytes(9, Nothing, desc)
            Case 8 : db.Rollback() : w.EnvBytes(10, Nothing, desc)
            Case 0 : w.EnvBytes(16, Nothing, Nothing)
        End Select
        w.Done(0, 0)
    End Sub
End Class

''' <summary>Little-endian token writer.</summary>
Class TdsWriter
    ReadOnly ms As New MemoryStream
    Sub B(v As Integer)
        ms.WriteByte(CByte(v And 255))
    End Sub
    Sub Bytes(b As Byte())
        ms.Write(b, 0, b.Length)
    End Sub
    Sub U16(v As Integer)
        Bytes(BitConverter.GetBytes(CUShort(v And &HFFFF)))
    End Sub
    Sub I32(v As Integer)
        Bytes(BitConverter.GetBytes(v))
    End Sub
    Sub I64(v As Long)
        Bytes(BitConverter.GetBytes(v))
    End Sub
    Sub BVarChar(s As String)
        B(s.Length)
        Bytes(Encoding.Unicode.GetBytes(s))
    End Sub
    Sub UsVarChar(s As String)
        U16(s.Length)
        Bytes(Encoding.Unicode.GetBytes(s))
    End Sub
    ReadOnly Property Length As Integer
        Get
            Return CInt(ms.Length)
        End Get
    End Property
    Function ToArray() As Byte()
        Return ms.ToArray()
    End Function

    Sub Done(status As Integer, count As Long, Optional token As Integer = &HFD, Optional cmd As Integer = &HC1)
        B(token) : U16(status) : U16(cmd) : I64(count)
    End Sub

    Sub Err(number As Integer, msg As String, cls As Integer, state As Integer)
        Dim e As New TdsWriter
        ' The line number is always 1 and the procedure name empty, while SQL Server reports the
        ' line and procedure where the error was raised.
        e.I32(number) : e.B(state) : e.B(cls) : e.UsVarChar(msg) : e.BVarChar(Net.Dns.GetHostName()) : e.BVarChar("") : e.I32(1)
        B(&HAA) : U16(e.Length) : Bytes(e.ToArray())
    End Sub

    Sub EnvString(type As Integer, newValue As String, oldValue As String)
        Dim e As New TdsWriter
        e.B(type) : e.BVarChar(newValue) : e.BVarChar(oldValue)
        B(&HE3) : U16(e.Length) : Bytes(e.ToArray())
    End Sub

    Sub EnvBytes(type As Integer, newValue As Byte(), oldValue As Byte())
        Dim e As New TdsWriter
        e.B(type)
        For Each v In {newValue, oldValue}
            e.B(If(v Is Nothing, 0, v.Length))
            If v IsNot Nothing Then e.Bytes(v)
        Next
        B(&HE3) : U16(e.Length) : Bytes(e.ToArray())
    End Sub
End Class

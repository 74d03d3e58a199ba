' SQL Server stand-in: a TDS 7.4 listener (no TLS) on 127.0.0.1 that hands each statement it is sent to
' PostgreSQL through Npgsql and answers with what PostgreSQL returns.
Imports System.Globalization
Imports System.IO
Imports System.Net
Imports System.Net.Sockets
Imports System.Numerics
Imports System.Text
Imports System.Text.RegularExpressions
Imports System.Threading
Imports Npgsql
Imports NpgsqlTypes

Module Program
    Sub Main(args As String())
        Dim port = If(args.Length > 0, CInt(args(0)), 14330)
        Dim lsn As New TcpListener(IPAddress.Loopback, port)
        lsn.Start()
        Console.WriteLine($"SqlServer stand-in listening on 127.0.0.1:{port}")
        Do
            Dim tc = lsn.AcceptTcpClient()
            Dim th As New Thread(Sub() Call New TdsClient(tc).Run()) With {.IsBackground = True}
            th.Start()
        Loop
    End Sub
End Module

''' <summary>Token stream being built for one answer (TDS is little-endian except packet headers).</summary>
Public Class TdsWriter
    Public ReadOnly Ms As New MemoryStream
    Public Sub U8(v As Integer)
        Ms.WriteByte(CByte(v And &HFF))
    End Sub
    Public Sub U16(v As Integer)
        U8(v) : U8(v >> 8)
    End Sub
    Public Sub U32(v As Long)
        Ms.Write(BitConverter.GetBytes(CUInt(v And &HFFFFFFFFL)))
    End Sub
    Public Sub U64(v As ULong)
        Ms.Write(BitConverter.GetBytes(v))
    End Sub
    Public Sub Bytes(b As Byte())
        Ms.Write(b)
    End Sub
    Public Sub BVarChar(s As String)
        U8(s.Length) : Bytes(Encoding.Unicode.GetBytes(s))
    End Sub
    Public Sub UsVarChar(s As String)
        U16(s.Length) : Bytes(Encoding.Unicode.GetBytes(s))
    End Sub
    ''' <summary>A token with a 2-byte length before its body.</summary>
    Public Sub Token(tok As Byte, body As TdsWriter)
        U8(tok) : U16(CInt(body.Ms.Length)) : Bytes(body.Ms.ToArray)
    End Sub
    Public Sub EnvChange(type As Integer, newV As Byte(), oldV As Byte())
        Dim b As New TdsWriter
        b.U8(type)
        b.U8(newV.Length) : b.Bytes(newV)
        b.U8(oldV.Length) : b.Bytes(oldV)
        Token(&HE3, b)
    End Sub
    Public Sub EnvChange(type As Integer, newV As String, oldV As String)
        Dim b As New TdsWriter
        b.U8(type) : b.BVarChar(newV) : b.BVarChar(oldV)
        Token(&HE3, b)
    End Sub
    Public Sub Done(tok As Byte, status As Integer, count As Long)
        U8(tok) : U16(status) : U16(0) : U64(CULng(Math.Max(count, 0)))
    End Sub
    Public Sub [Error](number As Integer, cls As Integer, msg As String)
        Dim b As New TdsWriter
        b.U32(number) : b.U8(1) : b.U8(cls)
        b.UsVarChar(msg) : b.BVarChar("SqlServer") : b.BVarChar("") : b.U32(1)
        Token(&HAA, b)
    End Sub
    ''' <summary>A long value (MAX types): total length, one chunk, terminator.</summary>
    Public Sub Plp(b As Byte())
        If b Is Nothing Then U64(ULong.MaxValue) : Return
        U64(CULng(b.Length))
        If b.Length > 0 Then U32(b.Length) : Bytes(b)
        U32(0)
    End Sub
End Class

''' <summary>Reader over one request message.</summary>
Public Class TdsReader
    Private ReadOnly B As Byte()
    Public Pos As Integer
    Public Sub New(data As Byte())
        B = data
    End Sub
    Public ReadOnly Property AtEnd As Boolean
        Get
            Return Pos >= B.Length
        End Get
    End Property
    Public Function U8() As Integer
        Pos += 1 : Return B(Pos - 1)
    End Function
    Public Function U16() As Integer
        Pos += 2 : Return BitConverter.ToUInt16(B, Pos - 2)
    End Function
    Public Function U32() As Long
        Pos += 4 : Return BitConverter.ToUInt32(B, Pos - 4)
    End Function
    Public Function U64() As ULong
        Pos += 8 : Return BitConverter.ToUInt64(B, Pos - 8)
    End Function
    Public Function Bytes(n As Integer) As Byte()
        Dim r(n - 1) As Byte
        Array.Copy(B, Pos, r, 0, n) : Pos += n
        Return r
    End Function
    Public Function UcsAt(ofs As Integer, chars As Integer) As String
        Return Encoding.Unicode.GetString(B, ofs, chars * 2)
    End Function
    Public Function Ucs(chars As Integer) As String
        Pos += chars * 2 : Return UcsAt(Pos - chars * 2, chars)
    End Function
    ''' <summary>Skips ALL_HEADERS (TDS 7.2+).</summary>
    Public Sub SkipHeaders()
        Dim total = CInt(U32())
        Pos += total - 4
    End Sub
    Public Function Plp() As Byte()
        If U64() = ULong.MaxValue Then Return Nothing
        Dim ms As New MemoryStream
        Do
            Dim n = CInt(U32())
            If n = 0 Then Exit Do
            ms.Write(Bytes(n))
        Loop
        Return ms.ToArray
    End Function
    ''' <summary>TYPE_INFO followed by the value, as a .NET value (DBNull for NULL).</summary>
    Public Function TypedValue() As Object
        Dim t = U8()
        Select Case t
            Case &H26, &H68, &H6D, &H6F, &H24 ' INTN, BITN, FLTN, DATETIMN, GUID
                U8()
                Dim n = U8()
                If n = 0 Then Return DBNull.Value
                Dim v = Bytes(n)
                Select Case t
                    Case &H26
                        Select Case n
                            Case 1 : Return v(0)
                            Case 2 : Return BitConverter.ToInt16(v, 0)
                            Case 4 : Return BitConverter.ToInt32(v, 0)
                            Case Else : Return BitConverter.ToInt64(v, 0)
                        End Select
                    Case &H68 : Return v(0) <> 0
                    Case &H6D : Return If(n = 4, CDbl(BitConverter.ToSingle(v, 0)), BitConverter.ToDouble(v, 0))
                    Case &H24 : Return New Guid(v)
                    Case Else
                        If n = 4 Then Return New Date(1900, 1, 1).AddDays(BitConverter.ToUInt16(v, 0)).AddMinutes(BitConverter.ToUInt16(v, 2))
                        Return New Date(1900, 1, 1).AddDays(BitConverter.ToInt32(v, 0)).AddTicks(CLng(Math.Round(BitConverter.ToUInt32(v, 4) * 100000.0 / 3)))
                End Select
            Case &H6A, &H6C ' DECIMALN, NUMERICN
                U8() : U8()
                Dim scale = U8()
                Dim n = U8()
                If n = 0 Then Return DBNull.Value
                Dim sign = U8()
                Dim mag As New BigInteger(Bytes(n - 1), isUnsigned:=True)
                Dim d = CDec(mag.ToString) / CDec(BigInteger.Pow(10, scale).ToString)
                Return If(sign = 1, d, -d)
            Case &H28, &H2A ' DATE, DATETIME2
                Dim scale = If(t = &H2A, U8(), 0)
                Dim n = U8()
                If n = 0 Then Return DBNull.Value
                Dim ticks As Long = 0
                If t = &H2A Then
                    Dim tb = Bytes(n - 3)
                    For i = tb.Length - 1 To 0 Step -1 : ticks = ticks * 256 + tb(i) : Next
                    ticks *= CLng(Math.Pow(10, 7 - scale))
                End If
                Dim db = Bytes(3)
                Return New Date((db(0) + db(1) * 256L + db(2) * 65536L) * TimeSpan.TicksPerDay + ticks)
            Case &HE7, &HA7, &HEF, &HAF, &HA5, &HAD ' (N)VARCHAR, (N)CHAR, VARBINARY, BINARY
                Dim maxLen = U16()
                If t <> &HA5 AndAlso t <> &HAD Then Bytes(5)
                Dim v As Byte()
                If maxLen = &HFFFF Then
                    v = Plp()
                Else
                    Dim n = U16()
                    v = If(n = &HFFFF, Nothing, Bytes(n))
                End If
                If v Is Nothing Then Return DBNull.Value
                If t = &HA5 OrElse t = &HAD Then Return v
                Return If(t = &HE7 OrElse t = &HEF, Encoding.Unicode.GetString(v), Encoding.Latin1.GetString(v))
            Case Else
                ' Parameter types such as money, fixed tinyint, time or datetimeoffset end here,
                ' while SQL Server accepts them all.
                Throw New NotSupportedException($"TDS type 0x{t:X2} is not handled by the SQL Server stand-in")
        End Select
    End Function
End Class

''' <summary>One client connection: TDS in, PostgreSQL out.</summary>
Public Class TdsClient
    Private Const PacketSize As Integer = 4096
    Private ReadOnly Tc As TcpClient
    Private ReadOnly Ns As NetworkStream
    Private Pg As NpgsqlConnection
    Private Tx As NpgsqlTransaction
    Private TxId As Long
    ''' <summary>
    ''' String comparison and sorting follow PostgreSQL's collation for the database, not the
    ''' case-insensitive Latin1 collation announced here, as they would on SQL Server.
    ''' </summary>
    Private Shared ReadOnly Collation As Byte() = {&H9, &H4, &HD0, &H0, &H34} ' Latin1_General_CI_AS, code page 1252
    Private Shared ReadOnly Inv As CultureInfo = CultureInfo.InvariantCulture

    Public Sub New(client As TcpClient)
        Tc = client
        Ns = client.GetStream
    End Sub

    Public Sub Run()
        Try
            Do
                Dim type As Byte, status As Byte
                Dim msg = ReadMsg(type, status)
                If msg Is Nothing Then Exit Do
                Dim w As New TdsWriter
                If (status And &H18) <> 0 Then ' reset connection (from the pool)
                    If (status And &H8) <> 0 AndAlso Tx IsNot Nothing Then Tx.Rollback() : Tx = Nothing
                    ' A reset here only rolls back an open transaction; SQL Server also restores
                    ' session settings and drops temporary objects, which carry over in this stub.
                    w.EnvChange(18, Array.Empty(Of Byte), Array.Empty(Of Byte))
                End If
                Dim r As New TdsReader(msg)
                Select Case type
                    Case &H12 : PreLogin(w)
                    Case &H10 : If Not Login(r, w) Then Send(w) : Exit Do
                    Case &H1
                        r.SkipHeaders()
                        Exec(Bracket(r.Ucs((msg.Length - r.Pos) \ 2)), New List(Of Object), w, &HFD)
                    Case &H3 : Rpc(r, w)
                    Case &HE : TransMgr(r, w)
                    ' Attention is only acknowledged: each statement has already run to completion
                    ' before the next message is read, so nothing is cancelled as on SQL Server.
                    Case &H6 : w.Done(&HFD, &H20, 0)
                    Case Else
                        w.Error(50000, 16, $"TDS packet type 0x{type:X2} is not handled") : w.Done(&HFD, 2, 0)
                End Select
                Send(w)
            Loop
        Catch ex As Exception
            Console.Error.WriteLine(ex.Message)
        Finally
            Pg?.Dispose()
            Tc.Close()
        End Try
    End Sub

#Region " Packets "
    Private Function ReadFull(buf As Byte(), n As Integer) As Boolean
        Dim got = 0
        While got < n
            Dim k = Ns.Read(buf, got, n - got)
            If k <= 0 Then Return False
            got += k
        End While
        Return True
    End Function
    Private Function ReadMsg(ByRef type As Byte, ByRef status As Byte) As Byte()
        Dim ms As New MemoryStream
        Dim hdr(7) As Byte
        Do
            If Not ReadFull(hdr, 8) Then Return Nothing
            If ms.Length = 0 Then type = hdr(0) : status = hdr(1)
            Dim body(hdr(2) * 256 + hdr(3) - 9) As Byte
            If Not ReadFull(body, body.Length) Then Return Nothing
            ms.Write(body)
            If (hdr(1) And 1) <> 0 Then Return ms.ToArray
        Loop
    End Function
    Private Sub Send(w As TdsWriter)
        Dim data = w.Ms.ToArray
        Dim pos = 0, id = 1
        Do
            Dim n = Math.Min(PacketSize - 8, data.Length - pos)
            Dim last = pos + n >= data.Length
            Dim pkt(n + 7) As Byte
            pkt(0) = 4 : pkt(1) = If(last, 1, 0)
            pkt(2) = CByte((n + 8) >> 8) : pkt(3) = CByte((n + 8) And &HFF)
            pkt(5) = 52 : pkt(6) = CByte(id And &HFF)
            Array.Copy(data, pos, pkt, 8, n)
            Ns.Write(pkt, 0, pkt.Length)
            pos += n : id += 1
            If last Then Exit Do
        Loop
    End Sub
#End Region

#Region " Login "
    Private Sub PreLogin(w As TdsWriter)
        ' VERSION, ENCRYPTION = 2 (not supported: nothing is encrypted), INSTOPT, MARS off.
        Dim opts = {(0, 6), (1, 1), (2, 1), (4, 1)}
        Dim ofs = opts.Length * 5 + 1
        For Each o In opts
            w.U8(o.Item1) : w.U8(ofs >> 8) : w.U8(ofs) : w.U8(0) : w.U8(o.Item2)
            ofs += o.Item2
        Next
        w.U8(&HFF)
        w.Bytes({12, 0, 15, 160, 0, 0, 2, 0, 0})
    End Sub
    Private Function Login(r As TdsReader, w As TdsWriter) As Boolean
        ' Offset/length pairs after the fixed 36 bytes: 1 user name, 2 password, 8 database.
        Dim field = Function(i As Integer) r.UcsAt(Pos16(r, 36 + i * 4), Pos16(r, 38 + i * 4))
        Dim user = field(1), db = field(8)
        Dim pwOfs = Pos16(r, 44), pwLen = Pos16(r, 46) * 2
        r.Pos = pwOfs
        Dim pw = r.Bytes(pwLen)
        For i = 0 To pw.Length - 1
            Dim b = pw(i) Xor &HA5
            pw(i) = CByte(((b << 4) And &HF0) Or (b >> 4))
        Next
        ' With no database given, the user name is taken as the database, where SQL Server would
        ' open the login's default database.
        If db = "" Then db = user
        Try
            Dim cs As New NpgsqlConnectionStringBuilder With {
                .Host = "127.0.0.1", .Port = 5432, .Database = db.ToLowerInvariant, .Username = user,
                .Password = Encoding.Unicode.GetString(pw), .Pooling = False}
            Pg = New NpgsqlConnection(cs.ConnectionString)
            Pg.Open()
        Catch ex As Exception
            w.Error(18456, 14, $"Login failed for user '{user}'. {PgMessage(ex)}")
            w.Done(&HFD, 2, 0)
            Return False
        End Try
        w.EnvChange(1, db, "master")
        w.EnvChange(7, Collation, Array.Empty(Of Byte))
        Dim ack As New TdsWriter
        ack.U8(1) : ack.Bytes({&H74, 0, 0, 4}) : ack.BVarChar("SqlServer stand-in") : ack.Bytes({12, 0, 15, 160})
        w.Token(&HAD, ack)
        ' The packet size is fixed at 4096 whatever the login asked for, whereas SQL Server grants
        ' the size the client requests.
        w.EnvChange(4, PacketSize.ToString, PacketSize.ToString)
        w.Done(&HFD, 0, 0)
        Return True
    End Function
    Private Shared Function Pos16(r As TdsReader, at As Integer) As Integer
        Dim keep = r.Pos
        r.Pos = at
        Dim v = r.U16()
        r.Pos = keep
        Return v
    End Function
#End Region

#Region " Statements "
    ''' <summary>[name] read as name.</summary>
    Private Shared Function Bracket(sql As String) As String
        ' Brackets are removed everywhere, inside string literals and LIKE patterns too, where SQL
        ' Server keeps them; the bare names then fold to lower case under PostgreSQL's rules
        ' instead of staying delimited.
        Return Regex.Replace(sql, "\[([^\[\]]*)\]", "$1")
    End Function
    Private Shared Function PgMessage(ex As Exception) As String
        Dim pe = TryCast(ex, PostgresException)
        Return If(pe IsNot Nothing, pe.MessageText, ex.Message)
    End Function
    ''' <summary>A value as PostgreSQL text input, sent untyped so PostgreSQL casts it where it goes.</summary>
    Private Shared Function PgText(v As Object) As Object
        If v Is Nothing OrElse IsDBNull(v) Then Return DBNull.Value
        Select Case True
            Case TypeOf v Is Boolean : Return If(CBool(v), "true", "false")
            Case TypeOf v Is Date : Return CDate(v).ToString("yyyy-MM-dd HH:mm:ss.fffffff", Inv)
            Case TypeOf v Is Byte() : Return "\x" & Convert.ToHexString(CType(v, Byte()))
            Case TypeOf v Is Double : Return CDbl(v).ToString("R", Inv)
            Case Else : Return Convert.ToString(v, Inv)
        End Select
    End Function

    Private Sub Rpc(r As TdsReader, w As TdsWriter)
        r.SkipHeaders()
        Dim nameLen = r.U16()
        Dim procId = 0, name = ""
        If nameLen = &HFFFF Then procId = r.U16() Else name = r.Ucs(nameLen)
        r.U16()
        Dim names As New List(Of String), vals As New List(Of Object)
        Try
            While Not r.AtEnd
                Dim pn = r.Ucs(r.U8())
                ' The parameter status flags are ignored, so output parameters get no RETURNVALUE
                ' token, and no RETURNSTATUS follows the call as SQL Server would send.
                r.U8()
                names.Add(pn.TrimStart("@"c)) : vals.Add(r.TypedValue())
            End While
        Catch ex As Exception
            w.Error(50000, 16, ex.Message) : w.Done(&HFE, 2, 0) : Return
        End Try
        If procId = 10 Then ' sp_executesql: @stmt, @params, then the parameters
            Dim pos As New Dictionary(Of String, Integer)(StringComparer.OrdinalIgnoreCase)
            For i = 2 To names.Count - 1 : pos(names(i)) = i - 1 : Next
            Dim sql = Regex.Replace(CStr(vals(0)), "(?<![@\w])@(\w+)",
                                    Function(m) If(pos.ContainsKey(m.Groups(1).Value), "$" & pos(m.Groups(1).Value), m.Value))
            Exec(Bracket(sql), vals.Skip(2).ToList, w, &HFE)
        ElseIf procId <> 0 Then
            ' Among system procedure ids only sp_executesql works here; SQL Server also takes
            ' others such as sp_prepare and sp_execute.
            w.Error(50000, 16, $"RPC procedure id {procId} is not handled") : w.Done(&HFE, 2, 0)
        Else
            ' Names are quoted in lower case, so a parameter such as @Where needs no other care.
            Dim args = Enumerable.Range(0, names.Count).Select(Function(i) $"""{names(i).ToLowerInvariant}"" => ${i + 1}")
            ' A named procedure is called as a PostgreSQL function with named arguments, not run
            ' as a SQL Server stored procedure.
            Exec($"SELECT * FROM {Bracket(name)}({String.Join(", ", args)})", vals, w, &HFE)
        End If
    End Sub

    Private Sub TransMgr(r As TdsReader, w As TdsWriter)
        r.SkipHeaders()
        Dim req = r.U16()
        Try
            Select Case req
                ' The requested isolation level is ignored, and a second begin opens nothing, so
                ' the next commit or rollback ends the whole transaction, whereas SQL Server
                ' counts nesting.
                Case 5 ' begin
                    If Tx Is Nothing Then Tx = Pg.BeginTransaction()
                    TxId += 1
                    w.EnvChange(8, BitConverter.GetBytes(TxId), Array.Empty(Of Byte))
                Case 7, 8 ' commit, rollback
                    Dim t = Tx
                    Tx = Nothing
                    If t IsNot Nothing Then
                        If req = 7 Then t.Commit() Else t.Rollback()
                    End If
                    w.EnvChange(If(req = 7, 9, 10), Array.Empty(Of Byte), BitConverter.GetBytes(TxId))
                Case Else
                    ' Save points and the other manager requests fail here, though SQL Server
                    ' supports them.
                    Throw New NotSupportedException($"Transaction request {req} is not handled")
            End Select
            w.Done(&HFD, 0, 0)
        Catch ex As Exception
            If Tx Is Nothing AndAlso req = 7 Then w.EnvChange(10, Array.Empty(Of Byte), BitConverter.GetBytes(TxId))
            w.Error(50000, 16, PgMessage(ex)) : w.Done(&HFD, 2, 0)
        End Try
    End Sub

    ''' <summary>Runs one statement on PostgreSQL; each result set goes back as COLMETADATA, ROWs, DONE.</summary>
    Private Sub Exec(sql As String, vals As List(Of Object), w As TdsWriter, doneTok As Byte)
        Dim body As New TdsWriter
        Dim sets = 0, affected = 0
        Try
            Using cmd As New NpgsqlCommand(sql, Pg)
                For Each v In vals
                    cmd.Parameters.Add(New NpgsqlParameter With {.NpgsqlDbType = NpgsqlDbType.Unknown, .Value = PgText(v)})
                Next
                Using rd = cmd.ExecuteReader()
                    Do
                        If rd.FieldCount > 0 AndAlso rd.GetDataTypeName(0) <> "void" Then
                            Dim n = ResultSet(rd, body, sql)
                            body.Done(If(doneTok = &HFD, &HFD, &HFF), &H11, n)
                            sets += 1
                        End If
                    Loop While rd.NextResult()
                    affected = rd.RecordsAffected
                End Using
            End Using
            w.Bytes(body.Ms.ToArray)
            w.Done(doneTok, If(sets = 0 AndAlso affected >= 0, &H10, 0), If(sets = 0, affected, 0))
        Catch ex As Exception
            ' Every failure is reported as error 50000, severity 16, with PostgreSQL's text, not
            ' the number SQL Server would raise.
            w.Error(50000, 16, PgMessage(ex))
            w.Done(doneTok, 2, 0)
        End Try
    End Sub

    Private Enum Col
        Int1
        Int2
        Int4
        Int8
        Bit
        Dec
        Flt
        Dtm
        Bin
        Str
    End Enum

    ''' <summary>
    ''' PostgreSQL folds unquoted names to lower case; SQL Server keeps them as written. A lower-case column
    ''' name takes the spelling of the same word in the statement's text, when it has one.
    ''' </summary>
    Private Function ResultSet(rd As NpgsqlDataReader, w As TdsWriter, sql As String) As Integer
        Dim spelling As New Dictionary(Of String, String)
        For Each m As Match In Regex.Matches(sql, "\w+")
            If Not spelling.ContainsKey(m.Value.ToLowerInvariant) Then spelling(m.Value.ToLowerInvariant) = m.Value
        Next
        Dim nc = rd.FieldCount
        Dim kinds(nc - 1) As Col
        For i = 0 To nc - 1
            Dim ft = rd.GetFieldType(i)
            kinds(i) = If(ft Is GetType(Short), Col.Int2, If(ft Is GetType(Integer), Col.Int4, If(ft Is GetType(Long), Col.Int8,
                       If(ft Is GetType(Byte), Col.Int1, If(ft Is GetType(Boolean), Col.Bit, If(ft Is GetType(Decimal), Col.Dec,
                       If(ft Is GetType(Double) OrElse ft Is GetType(Single), Col.Flt,
                       If(ft Is GetType(Date) OrElse ft Is GetType(DateOnly) OrElse ft Is GetType(DateTimeOffset), Col.Dtm,
                       If(ft Is GetType(Byte()), Col.Bin, Col.Str)))))))))
        Next
        Dim rows As New List(Of Object())
        Dim scale(nc - 1) As Integer
        While rd.Read()
            Dim row(nc - 1) As Object
            For i = 0 To nc - 1
                Dim v = If(rd.IsDBNull(i), DBNull.Value, rd.GetValue(i))
                If TypeOf v Is DateOnly Then v = CType(v, DateOnly).ToDateTime(TimeOnly.MinValue)
                If TypeOf v Is DateTimeOffset Then v = CType(v, DateTimeOffset).LocalDateTime
                If TypeOf v Is Date AndAlso CDate(v).Kind = DateTimeKind.Utc Then v = CDate(v).ToLocalTime
                If kinds(i) = Col.Dec AndAlso TypeOf v Is Decimal Then scale(i) = Math.Max(scale(i), (Decimal.GetBits(CDec(v))(3) >> 16) And &HFF)
                row(i) = v
            Next
            rows.Add(row)
        End While
        ' COLMETADATA: every column nullable
        w.U8(&H81) : w.U16(nc)
        For i = 0 To nc - 1
            w.U32(0) : w.U16(1)
            ' Types come from each column's .NET type, so text goes out as nvarchar(max), decimals
            ' as precision 38 and dates as datetime2(7), not as the declared column types SQL
            ' Server would report.
            Select Case kinds(i)
                Case Col.Int1 : w.U8(&H26) : w.U8(1)
                Case Col.Int2 : w.U8(&H26) : w.U8(2)
                Case Col.Int4 : w.U8(&H26) : w.U8(4)
                Case Col.Int8 : w.U8(&H26) : w.U8(8)
                Case Col.Bit : w.U8(&H68) : w.U8(1)
                Case Col.Dec : w.U8(&H6A) : w.U8(17) : w.U8(38) : w.U8(scale(i))
                Case Col.Flt : w.U8(&H6D) : w.U8(8)
                Case Col.Dtm : w.U8(&H2A) : w.U8(7)
                Case Col.Bin : w.U8(&HA5) : w.U16(&HFFFF)
                Case Else : w.U8(&HE7) : w.U16(&HFFFF) : w.Bytes(Collation)
            End Select
            Dim name = rd.GetName(i)
            w.BVarChar(If(spelling.ContainsKey(name), spelling(name), name))
        Next
        For Each row In rows
            w.U8(&HD1)
            For i = 0 To nc - 1
                Dim v = row(i)
                If IsDBNull(v) Then
                    If kinds(i) = Col.Bin OrElse kinds(i) = Col.Str Then w.Plp(Nothing) Else w.U8(0)
                    Continue For
                End If
                Select Case kinds(i)
                    Case Col.Int1 : w.U8(1) : w.U8(CInt(v))
                    Case Col.Int2 : w.U8(2) : w.U16(CInt(v))
                    Case Col.Int4 : w.U8(4) : w.U32(CInt(v))
                    Case Col.Int8 : w.U8(8) : w.Bytes(BitConverter.GetBytes(CLng(v)))
                    Case Col.Bit : w.U8(1) : w.U8(If(CBool(v), 1, 0))
                    Case Col.Flt : w.U8(8) : w.Bytes(BitConverter.GetBytes(CDbl(v)))
                    Case Col.Dec
                        Dim d = CDec(v)
                        Dim bits = Decimal.GetBits(d)
                        Dim mag = (New BigInteger(bits(2) And &HFFFFFFFFL) << 64) Or (New BigInteger(bits(1) And &HFFFFFFFFL) << 32) Or New BigInteger(bits(0) And &HFFFFFFFFL)
                        mag *= BigInteger.Pow(10, scale(i) - ((bits(3) >> 16) And &HFF))
                        Dim mb(15) As Byte
                        Dim raw = mag.ToByteArray(isUnsigned:=True)
                        Array.Copy(raw, mb, Math.Min(16, raw.Length))
                        w.U8(17) : w.U8(If(d < 0, 0, 1)) : w.Bytes(mb)
                    Case Col.Dtm
                        Dim dt = CDate(v)
                        w.U8(8)
                        w.Bytes(BitConverter.GetBytes(dt.TimeOfDay.Ticks).Take(5).ToArray)
                        w.Bytes(BitConverter.GetBytes(CInt(dt.Date.Ticks \ TimeSpan.TicksPerDay)).Take(3).ToArray)
                    Case Col.Bin : w.Plp(CType(v, Byte()))
                    Case Else : w.Plp(Encoding.Unicode.GetBytes(Convert.ToString(v, Inv)))
                End Select
            Next
        Next
        Return rows.Count
    End Function
#End Region
End Class

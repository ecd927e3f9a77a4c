' Part of the SQL Server stand-in: the TDS 7.4 protocol, as far as System.Data.SqlClient uses it (PRELOGIN without
' encryption, LOGIN7, SQL batches, RPC sp_executesql, attention, reset-connection), answering with ENVCHANGE,
' LOGINACK, COLMETADATA, ROW, DONE/DONEINPROC/DONEPROC and ERROR tokens.
Imports System.Net.Sockets
Imports System.Numerics

''' <summary>Builds a stream of TDS tokens (little-endian).</summary>
Public Class TdsWriter
    Public ReadOnly Buf As New MemoryStream()
    Public Shared ReadOnly CollationBytes As Byte() = {&H9, &H4, &HD0, &H0, &H34}   ' SQL_Latin1_General_CP1_CI_AS
    Private Shared ReadOnly Uni As Encoding = Encoding.Unicode

    Public Sub B(x As Integer)
        Buf.WriteByte(CByte(x And &HFF))
    End Sub
    Public Sub Bytes(x As Byte())
        Buf.Write(x, 0, x.Length)
    End Sub
    Public Sub U16(x As Integer)
        B(x) : B(x >> 8)
    End Sub
    Public Sub I32(x As Integer)
        Bytes(BitConverter.GetBytes(x))
    End Sub
    Public Sub U32(x As UInteger)
        Bytes(BitConverter.GetBytes(x))
    End Sub
    Public Sub I64(x As Long)
        Bytes(BitConverter.GetBytes(x))
    End Sub
    Public Sub BVarChar(s As String)
        If s.Length > 255 Then s = s.Substring(0, 255)
        B(s.Length) : Bytes(Uni.GetBytes(s))
    End Sub
    Public Sub UsVarChar(s As String)
        If s.Length > 4000 Then s = s.Substring(0, 4000)
        U16(s.Length) : Bytes(Uni.GetBytes(s))
    End Sub

    Public Sub EnvChange(type As Integer, newV As String, oldV As String)
        B(&HE3) : U16(3 + 2 * newV.Length + 2 * oldV.Length)
        B(type) : BVarChar(newV) : BVarChar(oldV)
    End Sub

    Public Sub EnvCollation()
        B(&HE3) : U16(8) : B(7) : B(5) : Bytes(CollationBytes) : B(0)
    End Sub

    Public Sub LoginAck()
        Const name = "Microsoft SQL Server"
        B(&HAD) : U16(1 + 4 + 1 + 2 * name.Length + 4)
        B(1) : Bytes({&H74, 0, 0, 4}) : BVarChar(name) : Bytes({14, 0, &HB, &HB8})
    End Sub

    Public Sub Done(token As Integer, status As Integer, cmd As Integer, count As Long)
        B(token) : U16(status) : U16(cmd) : I64(count)
    End Sub

    Public Sub ErrorToken(e As SqlErr, Optional token As Integer = &HAA)
        Dim msg = If(e.Message.Length > 4000, e.Message.Substring(0, 4000), e.Message)
        Const server = "BELSARIA"
        B(token) : U16(4 + 1 + 1 + 2 + 2 * msg.Length + 1 + 2 * server.Length + 1 + 4)
        I32(e.Number) : B(e.State) : B(e.Cls) : UsVarChar(msg) : BVarChar(server) : BVarChar("") : I32(e.Line)
    End Sub

    ''' <summary>COLMETADATA for the result columns.</summary>
    Public Sub ColMetadata(cols As List(Of OutCol))
        B(&H81) : U16(cols.Count)
        For Each c In cols
            I32(0) : U16(&H9)
            Dim t = c.T
            Select Case t.Kind
                Case K.Bit : B(&H68) : B(1)
                Case K.TinyInt : B(&H26) : B(1)
                Case K.SmallInt : B(&H26) : B(2)
                Case K.BigInt : B(&H26) : B(8)
                Case K.Null, K.Int : B(&H26) : B(4)
                Case K.Money : B(&H6E) : B(8)
                Case K.Dec : B(&H6A) : B(DecLen(t.Prec)) : B(t.Prec) : B(t.Scale)
                Case K.Float : B(&H6D) : B(8)
                Case K.DateTime : B(&H6F) : B(8)
                Case K.Binary : B(&HA5) : U16(If(IsMax(t), &HFFFF, Math.Max(1, t.Len)))
                ' All text columns, char and varchar included, are described as nvarchar with the
                ' one fixed collation, unlike SQL Server, which reports each column's own type.
                Case Else : B(&HE7) : U16(If(IsMax(t), &HFFFF, 2 * Math.Max(1, t.Len))) : Bytes(CollationBytes)
            End Select
            BVarChar(c.Name)
        Next
    End Sub

    Public Shared Function IsMax(t As SqlT) As Boolean
        Return t.Len < 0 OrElse (t.Kind = K.Text AndAlso t.Len > 4000) OrElse (t.Kind = K.Binary AndAlso t.Len > 8000)
    End Function

    Private Shared Function DecLen(prec As Integer) As Integer
        Return If(prec <= 9, 5, If(prec <= 19, 9, If(prec <= 28, 13, 17)))
    End Function

    Public Sub Row(cols As List(Of OutCol), vals As Object())
        B(&HD1)
        For i = 0 To cols.Count - 1
            Value(cols(i).T, vals(i))
        Next
    End Sub

    Private Sub Value(t As SqlT, v As Object)
        Select Case t.Kind
            Case K.Bit
                If v Is Nothing Then B(0) Else B(1) : B(If(CLng(v) <> 0, 1, 0))
            Case K.TinyInt, K.SmallInt, K.Int, K.BigInt, K.Null
                Dim n = If(t.Kind = K.TinyInt, 1, If(t.Kind = K.SmallInt, 2, If(t.Kind = K.BigInt, 8, 4)))
                If v Is Nothing Then B(0) : Return
                B(n) : Bytes(BitConverter.GetBytes(CLng(v)).Take(n).ToArray())
            Case K.Money
                If v Is Nothing Then B(0) : Return
                Dim m = CLng(Decimal.Round(CDec(v) * 10000D))
                B(8) : I32(CInt(m >> 32)) : U32(CUInt(m And &HFFFFFFFFL))
            Case K.Dec
                If v Is Nothing Then B(0) : Return
                Dim d = CDec(v)
                Dim len = DecLen(t.Prec)
                Dim mag = New BigInteger(Decimal.Round(Math.Abs(d) * CDec(Math.Pow(10, t.Scale)))).ToByteArray()
                Dim digits(len - 2) As Byte
                Array.Copy(mag, digits, Math.Min(mag.Length, digits.Length))
                B(len) : B(If(d < 0, 0, 1)) : Bytes(digits)
            Case K.Float
                If v Is Nothing Then B(0) Else B(8) : Bytes(BitConverter.GetBytes(CDbl(v)))
            Case K.DateTime
                If v Is Nothing Then B(0) : Return
                Dim d = CDate(v)
                Dim days = (d.Date - Base1900).Days
                Dim ticks = CLng(Math.Round(d.TimeOfDay.TotalMilliseconds * 0.3))
                If ticks >= 25920000 Then days += 1 : ticks = 0
                B(8) : I32(days) : U32(CUInt(ticks))
            Case Else
                Dim data As Byte() = Nothing
                If v IsNot Nothing Then data = If(TypeOf v Is Byte(), CType(v, Byte()), Uni.GetBytes(CStr(v)))
                If IsMax(t) Then
                    If data Is Nothing Then I64(-1) : Return
                    I64(data.Length)
                    If data.Length > 0 Then I32(data.Length) : Bytes(data)
                    I32(0)
                Else
                    If data Is Nothing Then U16(&HFFFF) Else U16(data.Length) : Bytes(data)
                End If
        End Select
    End Sub
End Class

''' <summary>One client connection.</summary>
Public Class TdsConnection
    Private ReadOnly Client As TcpClient
    Private ReadOnly Net As NetworkStream
    Private ReadOnly Eng As Engine
    Private ReadOnly Sess As New Session()
    Private ReadOnly Spid As Integer
    Private PacketSize As Integer = 4096
    Private Shared NextSpid As Integer = 50

    Public Sub New(client As TcpClient, eng As Engine)
        Me.Client = client : Me.Eng = eng
        Net = client.GetStream()
        Spid = Threading.Interlocked.Increment(NextSpid)
    End Sub

    Public Sub Run()
        Try
            Do
                Dim type As Integer, status As Integer
                Dim msg = ReadMessage(type, status)
                If msg Is Nothing Then Exit Do
                ' Only the current database, NOCOUNT and the IDENTITY_INSERT setting are reset
                ' here, unlike SQL Server, which also drops temporary tables, restores other SET
                ' options and ends open transactions.
                If (status And &H18) <> 0 Then Sess.Db = Sess.LoginDb : Sess.NoCount = False : Sess.IdentityInsert = Nothing  ' RESETCONNECTION
                Select Case type
                    Case &H12 : Prelogin()
                    Case &H10 : If Not Login(msg) Then Exit Do
                    Case &H1 : Batch(msg)
                    Case &H3 : Rpc(msg)
                    Case &H6
                        Dim w As New TdsWriter()
                        w.Done(&HFD, &H20, 0, 0)
                        Send(w)
                    ' Transaction manager requests are answered with an error, so a client-side
                    ' BeginTransaction fails in this stub, while SQL Server carries it out.
                    Case &HE
                        Dim w As New TdsWriter()
                        w.ErrorToken(New SqlErr(50000, "The SQL Server stand-in does not support transactions."))
                        w.Done(&HFD, 2, 0, 0)
                        Send(w)
                    Case Else : Exit Do
                End Select
            Loop
        Catch ex As IOException
        Catch ex As SocketException
        Catch ex As ObjectDisposedException
        Catch ex As Exception
            Console.Error.WriteLine("connection error: " & ex.ToString())
        Finally
            Client.Close()
        End Try
    End Sub

    ''' <summary>Reads packets up to the end-of-message flag; Nothing when the client went away.</summary>
    Private Function ReadMessage(ByRef type As Integer, ByRef status As Integer) As Byte()
        Dim ms As New MemoryStream()
        Dim first = True
        Do
            Dim head = ReadExact(8)
            If head Is Nothing Then Return Nothing
            If first Then type = head(0) : status = head(1) : first = False
            Dim len = (CInt(head(2)) << 8) Or head(3)
            If len < 8 Then Return Nothing
            Dim body = ReadExact(len - 8)
            If body Is Nothing Then Return Nothing
            ms.Write(body, 0, body.Length)
            If (head(1) And 1) <> 0 Then Exit Do
        Loop
        Return ms.ToArray()
    End Function

    Private Function ReadExact(n As Integer) As Byte()
        Dim b(n - 1) As Byte
        Dim got = 0
        While got < n
            Dim r = Net.Read(b, got, n - got)
            If r <= 0 Then Return Nothing
            got += r
        End While
        Return b
    End Function

    ''' <summary>Sends a token stream as type-4 (tabular result) packets.</summary>
    Private Sub Send(w As TdsWriter)
        Dim data = w.Buf.ToArray()
        Dim max = PacketSize - 8, pos = 0, id = 1
        Do
            Dim n = Math.Min(max, data.Length - pos)
            Dim pkt(n + 7) As Byte
            pkt(0) = 4 : pkt(1) = CByte(If(pos + n >= data.Length, 1, 0))
            pkt(2) = CByte((n + 8) >> 8) : pkt(3) = CByte((n + 8) And &HFF)
            pkt(4) = CByte(Spid >> 8) : pkt(5) = CByte(Spid And &HFF) : pkt(6) = CByte(id And &HFF)
            Array.Copy(data, pos, pkt, 8, n)
            Net.Write(pkt, 0, pkt.Length)
            pos += n : id += 1
        Loop While pos < data.Length
        Net.Flush()
    End Sub

    Private Sub Prelogin()
        ' options: VERSION, ENCRYPTION (2 = not supported: no TLS at all), INSTOPT, MARS (off)
        Dim w As New TdsWriter()
        Dim opts = {(0, 6), (1, 1), (2, 1), (4, 1)}
        Dim off = opts.Length * 5 + 1
        For Each o In opts
            w.B(o.Item1) : w.B(off >> 8) : w.B(off And &HFF) : w.B(0) : w.B(o.Item2)
            off += o.Item2
        Next
        w.B(&HFF)
        w.Bytes({14, 0, &HB, &HB8, 0, 0}) : w.B(2) : w.B(0) : w.B(0)
        Send(w)
    End Sub

    Private Shared Function LoginField(msg As Byte(), idx As Integer) As String
        Dim at = 36 + idx * 4
        Dim ib = BitConverter.ToUInt16(msg, at), cch = BitConverter.ToUInt16(msg, at + 2)
        If cch = 0 OrElse ib + cch * 2 > msg.Length Then Return ""
        Return Encoding.Unicode.GetString(msg, ib, cch * 2)
    End Function

    ''' <summary>LOGIN7: any user and password; the database named becomes current (error 4060 if it does not exist).</summary>
    Private Function Login(msg As Byte()) As Boolean
        Dim user = LoginField(msg, 1), dbName = LoginField(msg, 8)
        Dim w As New TdsWriter()
        Dim db = If(dbName = "", "master", Eng.FindDb(dbName))
        If db Is Nothing Then
            w.ErrorToken(New SqlErr(4060, $"Cannot open database ""{dbName}"" requested by the login. The login failed.", 11))
            w.ErrorToken(New SqlErr(18456, $"Login failed for user '{user}'.", 14))
            w.Done(&HFD, 2, 0, 0)
            Send(w)
            Return False
        End If
        Sess.Db = db : Sess.LoginDb = db
        Dim requested = BitConverter.ToInt32(msg, 8)
        Dim size = If(requested <= 0, 4096, Math.Min(32767, Math.Max(512, requested)))
        w.EnvChange(1, db, "master")
        w.EnvCollation()
        w.EnvChange(2, "us_english", "")
        w.LoginAck()
        w.EnvChange(4, size.ToString(Inv), "4096")
        w.Done(&HFD, 0, 0, 0)
        Send(w)
        PacketSize = size
        Return True
    End Function

    Private Shared Function SkipHeaders(msg As Byte()) As Integer
        If msg.Length < 4 Then Return 0
        Dim total = BitConverter.ToInt32(msg, 0)
        ' Only the total length of the ALL_HEADERS block is checked, and the headers themselves
        ' are skipped, so a transaction descriptor sent by the client has no effect here.
        If total >= 4 AndAlso total <= msg.Length AndAlso (total = 4 OrElse (total >= 10 AndAlso BitConverter.ToInt32(msg, 4) <= total - 4)) Then Return total
        Return 0
    End Function

    Private Sub Batch(msg As Byte())
        Dim at = SkipHeaders(msg)
        Dim sql = Encoding.Unicode.GetString(msg, at, msg.Length - at)
        SendOutputs(Eng.Execute(Sess, sql, Nothing, Nothing), False)
    End Sub

    ''' <summary>RPC: sp_executesql (ProcID 10 or by name) with its parameters; sp_reset_connection.</summary>
    Private Sub Rpc(msg As Byte())
        Dim r As New RpcReader(msg, SkipHeaders(msg))
        Dim outs As New List(Of Output)
        Try
            RpcCalls(r, msg, outs)
        Catch ex As SqlErr
            outs.Add(New ErrorOut With {.Err = ex})
        End Try
        SendOutputs(outs, True)
    End Sub

    Private Sub RpcCalls(r As RpcReader, msg As Byte(), outs As List(Of Output))
        While r.Pos < msg.Length
            Dim nameLen = r.U16()
            Dim proc As String
            If nameLen = &HFFFF Then
                Dim id = r.U16()
                ' Only procedure ID 10 is known by number; other numbered procedures, such as
                ' sp_prepare or sp_execute, end in error 2812 here, unlike SQL Server.
                proc = If(id = 10, "sp_executesql", "procid " & id)
            Else
                proc = r.Str(nameLen)
            End If
            r.U16() ' option flags
            Dim names As New List(Of String), values As New List(Of Object), types As New List(Of SqlT)
            While r.Pos < msg.Length AndAlso msg(r.Pos) <> &H80 AndAlso msg(r.Pos) <> &HFF AndAlso msg(r.Pos) <> &HFE
                Dim t As SqlT = Nothing
                names.Add(r.Str(r.B()))
                ' The parameter status flags are skipped, so output parameters never come back:
                ' the reply carries no RETURNVALUE tokens, and the return status is always 0,
                ' unlike SQL Server.
                r.B() ' status flags
                values.Add(r.TypedValue(t))
                types.Add(t)
            End While
            If r.Pos < msg.Length Then r.Pos += 1
            Dim pname = proc.Split("."c).Last().Trim("["c, "]"c).ToLowerInvariant()
            If pname = "sp_executesql" AndAlso values.Count >= 1 AndAlso TypeOf values(0) Is String Then
                outs.AddRange(ExecuteSql(CStr(values(0)), If(values.Count > 1, CStr(values(1)), ""), names.Skip(2).ToList(), values.Skip(2).ToList(), types.Skip(2).ToList()))
            ElseIf pname = "sp_reset_connection" Then
                Sess.Db = Sess.LoginDb
            Else
                outs.Add(New ErrorOut With {.Err = New SqlErr(2812, $"Could not find stored procedure '{proc}'.")})
            End If
        End While
    End Sub

    Private Function ExecuteSql(sql As String, decl As String, names As List(Of String), values As List(Of Object), wire As List(Of SqlT)) As List(Of Output)
        ' Declared types come from the @params text ("@a nvarchar(5),@b int"), read with the T-SQL parser.
        Dim declared As New Dictionary(Of String, SqlT)(StringComparer.OrdinalIgnoreCase)
        Try
            If decl.Trim() <> "" Then
                Dim p = Eng.Parse("DECLARE " & decl)
                If p.Item2.Count = 0 Then
                    Dim dv = TryCast(p.Item1.Batches(0).Statements(0), DeclareVariableStatement)
                    For Each d In dv.Declarations
                        declared(d.VariableName.Value) = SqlT.FromRef(d.DataType, 1)
                    Next
                End If
            End If
            Dim vars As New List(Of Variable)
            For i = 0 To names.Count - 1
                Dim t As SqlT = Nothing
                If Not declared.TryGetValue(names(i), t) Then t = wire(i)
                vars.Add(New Variable With {.T = t, .Value = Coerce(values(i), t)})
            Next
            Return Eng.Execute(Sess, sql, vars, names)
        Catch ex As SqlErr
            Return New List(Of Output) From {New ErrorOut With {.Err = ex}}
        End Try
    End Function

    ''' <summary>Writes results: result sets, counts and errors each closed by DONE (DONEINPROC inside an RPC).</summary>
    Private Sub SendOutputs(outs As List(Of Output), isRpc As Boolean)
        Dim w As New TdsWriter()
        Dim tok = If(isRpc, &HFF, &HFD)
        Dim countFlag = If(Sess.NoCount, 0, &H10)
        For Each o In outs
            If TypeOf o Is ResultSet Then
                Dim rs = DirectCast(o, ResultSet)
                w.ColMetadata(rs.Cols)
                For Each row In rs.Rows
                    w.Row(rs.Cols, row)
                Next
                w.Done(tok, 1 Or countFlag, 193, rs.Rows.Count)
            ElseIf TypeOf o Is RowCount Then
                Dim rc = DirectCast(o, RowCount)
                w.Done(tok, 1 Or countFlag, rc.Cmd, rc.Count)
            ElseIf TypeOf o Is ErrorOut Then
                w.ErrorToken(DirectCast(o, ErrorOut).Err)
                w.Done(tok, 1 Or 2, 0, 0)
            ElseIf TypeOf o Is DbChange Then
                Dim dc = DirectCast(o, DbChange)
                w.EnvChange(1, dc.NewDb, dc.OldDb)
            End If
        Next
        If isRpc Then
            w.B(&H79) : w.I32(0)
            w.Done(&HFE, 0, 224, 0)
        Else
            w.Done(&HFD, 0, 0, 0)
        End If
        Send(w)
    End Sub
End Class

''' <summary>Reads RPC parameter values (TYPE_INFO + value) as stored values: Long, Double, String, Byte() or Nothing.</summary>
Public Class RpcReader
    Private ReadOnly M As Byte()
    Public Pos As Integer

    Public Sub New(m As Byte(), pos As Integer)
        Me.M = m : Me.Pos = pos
    End Sub

    Public Function B() As Integer
        Pos += 1 : Return M(Pos - 1)
    End Function
    Public Function U16() As Integer
        Pos += 2 : Return BitConverter.ToUInt16(M, Pos - 2)
    End Function
    Public Function I32() As Integer
        Pos += 4 : Return BitConverter.ToInt32(M, Pos - 4)
    End Function
    Public Function Raw(n As Integer) As Byte()
        Dim r(n - 1) As Byte
        Array.Copy(M, Pos, r, 0, n)
        Pos += n
        Return r
    End Function
    Public Function Str(chars As Integer) As String
        Return Encoding.Unicode.GetString(Raw(chars * 2))
    End Function

    Private Function Plp() As Byte()
        Dim total = BitConverter.ToUInt64(M, Pos) : Pos += 8
        If total = ULong.MaxValue Then Return Nothing
        Dim ms As New MemoryStream()
        Do
            Dim n = I32()
            If n = 0 Then Exit Do
            ms.Write(Raw(n), 0, n)
        Loop
        Return ms.ToArray()
    End Function

    Private Shared Function Ansi(b As Byte()) As String
        ' varchar parameters are decoded as Latin-1 whatever collation the client sent, so
        ' characters that code page 1252 places in the upper range, such as the euro sign, are not
        ' read as SQL Server reads them.
        Return If(b Is Nothing, Nothing, Encoding.Latin1.GetString(b))
    End Function

    Private Shared Function FromTime(b As Byte(), scale As Integer) As TimeSpan
        Dim v As Long = 0
        For i = b.Length - 1 To 0 Step -1
            v = (v << 8) Or b(i)
        Next
        Return TimeSpan.FromTicks(CLng(v * Math.Pow(10, 7 - scale)))
    End Function

    Private Shared Function FromDate3(b As Byte(), at As Integer) As DateTime
        Return New DateTime(1, 1, 1).AddDays(b(at) Or (CInt(b(at + 1)) << 8) Or (CInt(b(at + 2)) << 16))
    End Function

    Public Function TypedValue(ByRef t As SqlT) As Object
        Dim type = B()
        Select Case type
            Case &H26 ' INTN
                Dim max = B() : t = New SqlT(If(max = 8, K.BigInt, If(max = 1, K.TinyInt, If(max = 2, K.SmallInt, K.Int))))
                Dim n = B()
                Select Case n
                    Case 0 : Return Nothing
                    Case 1 : Return CLng(B())
                    Case 2 : Return CLng(BitConverter.ToInt16(Raw(2), 0))
                    Case 4 : Return CLng(I32())
                    Case Else : Return BitConverter.ToInt64(Raw(8), 0)
                End Select
            Case &H68 ' BITN
                B() : t = New SqlT(K.Bit)
                Return If(B() = 0, Nothing, CObj(CLng(B())))
            Case &H6D ' FLTN
                B() : t = SqlT.FloatT
                Dim n = B()
                If n = 0 Then Return Nothing
                Return If(n = 4, CDbl(BitConverter.ToSingle(Raw(4), 0)), BitConverter.ToDouble(Raw(8), 0))
            Case &H6A, &H6C ' DECIMALN, NUMERICN
                B()
                Dim prec = B(), scale = B()
                t = New SqlT(K.Dec, , prec, scale)
                Dim n = B()
                If n = 0 Then Return Nothing
                Dim sign = B()
                Dim mag = Raw(n - 1).Concat({CByte(0)}).ToArray()
                ' Decimal parameters are carried as Double here, so values beyond about 15
                ' significant digits lose precision, unlike SQL Server's exact decimal.
                Dim v = CDbl(New BigInteger(mag)) / Math.Pow(10, scale)
                Return If(sign = 0, -v, v)
            Case &H6E ' MONEYN
                B() : t = New SqlT(K.Money)
                Dim n = B()
                If n = 0 Then Return Nothing
                If n = 4 Then Return I32() / 10000.0
                Dim hi = CLng(I32()), lo = CLng(CUInt(I32() And &HFFFFFFFFL))
                Return ((hi << 32) Or lo) / 10000.0
            Case &H6F ' DATETIMN
                B() : t = SqlT.DateT
                Dim n = B()
                If n = 0 Then Return Nothing
                If n = 4 Then
                    Dim days = U16(), mins = U16()
                    Return Base1900.AddDays(days).AddMinutes(mins).ToString(DtFmt, Inv)
                End If
                Dim d = I32(), ticks = CUInt(I32())
                Return Base1900.AddDays(d).AddMilliseconds(Math.Round(ticks / 0.3)).ToString(DtFmt, Inv)
            Case &H28 ' DATEN
                t = SqlT.DateT
                Dim n = B()
                Return If(n = 0, Nothing, FromDate3(Raw(3), 0).ToString(DtFmt, Inv))
            Case &H29, &H2A, &H2B ' TIMEN, DATETIME2N, DATETIMEOFFSETN
                Dim scale = B() : t = SqlT.DateT
                Dim n = B()
                If n = 0 Then Return Nothing
                Dim data = Raw(n)
                Dim tl = If(scale <= 2, 3, If(scale <= 4, 4, 5))
                Dim tm = FromTime(data.Take(tl).ToArray(), scale)
                ' The offset of a datetimeoffset parameter is ignored, and the stored text form
                ' drops sub-millisecond digits, unlike SQL Server, which keeps both.
                Dim d = If(type = &H29, Base1900, FromDate3(data, tl))
                Return d.Add(tm).ToString(DtFmt, Inv)
            Case &H24 ' GUID
                B() : t = SqlT.TextT(36)
                Dim n = B()
                Return If(n = 0, Nothing, New Guid(Raw(16)).ToString().ToUpperInvariant())
            Case &HE7, &HEF, &HA7, &HAF ' NVARCHAR, NCHAR, BIGVARCHAR, BIGCHAR
                Dim max = U16() : Raw(5)
                Dim unicode = type = &HE7 OrElse type = &HEF
                Dim data As Byte()
                If max = &HFFFF Then
                    data = Plp()
                Else
                    Dim n = U16()
                    data = If(n = &HFFFF, Nothing, Raw(n))
                End If
                t = SqlT.TextT(If(max = &HFFFF, -1, If(unicode, max \ 2, max)))
                If data Is Nothing Then Return Nothing
                Return If(unicode, Encoding.Unicode.GetString(data), Ansi(data))
            Case &HA5, &HAD ' BIGVARBINARY, BIGBINARY
                Dim max = U16() : t = New SqlT(K.Binary, If(max = &HFFFF, -1, max))
                If max = &HFFFF Then Return Plp()
                Dim n = U16()
                Return If(n = &HFFFF, Nothing, Raw(n))
            Case &H63, &H23, &H22 ' NTEXT, TEXT, IMAGE
                I32()
                If type <> &H22 Then Raw(5)
                t = If(type = &H22, New SqlT(K.Binary, -1), SqlT.TextT(-1))
                Dim n = I32()
                If n < 0 Then Return Nothing
                Dim data = Raw(n)
                Return If(type = &H63, Encoding.Unicode.GetString(data), If(type = &H23, Ansi(data), CObj(data)))
        End Select
        ' Other parameter types, such as sql_variant, xml, table-valued or user-defined types, are
        ' rejected here, while SQL Server accepts them.
        Throw New SqlErr(50000, $"The SQL Server stand-in does not support parameters of TDS type 0x{type:X2}.")
    End Function
End Class

' Stands in for SQL Server's network side: one TDS 7.4 session per client connection
' (PRELOGIN, LOGIN7, SQL batches, RPC sp_executesql, transaction manager requests,
' attention), answering with the tokens System.Data.SqlClient reads.

Public Class TdsSession
    Private ReadOnly Client As TcpClient
    Private ReadOnly Net As NetworkStream
    Private PacketSize As Integer = 4096
    Private Db As CatalogDb
    Private Sqlite As SqliteConnection
    Private Ex As Executor
    Private LoginCatalog As String
    Private Shared ReadOnly Collation As Byte() = {&H9, &H4, &HD0, &H0, &H34}

    Public Sub New(c As TcpClient)
        Client = c
        Client.NoDelay = True
        Net = c.GetStream()
    End Sub

    Public Sub Serve()
        Try
            Do
                Dim status As Byte
                Dim type As Byte
                Dim msg = ReadMessage(type, status)
                If msg Is Nothing Then Exit Do
                If (status And &H18) <> 0 AndAlso Ex IsNot Nothing Then ResetConnection((status And &H10) = 0)
                Select Case type
                    Case &H12 : PreLogin()
                    Case &H10 : Login(msg)
                    Case &H1 : SqlBatch(msg, (status And &H18) <> 0)
                    Case &H3 : Rpc(msg, (status And &H18) <> 0)
                    Case &HE : TransactionRequest(msg, (status And &H18) <> 0)
                    ' Attention is acknowledged with a DONE carrying the attention flag, and
                    ' nothing is cancelled. Messages are read one at a time, so any earlier batch
                    ' has already finished and been answered.
                    Case &H6
                        Dim w As New TokenWriter
                        w.Done(&HFD, &H20, 0, 0)
                        Send(w)
                    Case Else
                        Dim w As New TokenWriter
                        w.ErrorToken("Unsupported TDS message type " & type)
                        w.Done(&HFD, 2, 0, 0)
                        Send(w)
                End Select
            Loop
        Catch ex As IOException
        Catch ex As SocketException
        Catch ex As Exception
            Console.WriteLine("session: " & ex.ToString())
        Finally
            Try
                If Ex IsNot Nothing AndAlso Ex.TranId <> 0 Then Ex.EndTran(False)
                If Sqlite IsNot Nothing Then Sqlite.Dispose()
            Catch
            End Try
            Client.Close()
        End Try
    End Sub

    Private Function ReadExact(n As Integer) As Byte()
        Dim b(n - 1) As Byte
        Dim got = 0
        Do While got < n
            Dim k = Net.Read(b, got, n - got)
            If k <= 0 Then Return Nothing
            got += k
        Loop
        Return b
    End Function

    Private Function ReadMessage(ByRef type As Byte, ByRef status As Byte) As Byte()
        Dim ms As New MemoryStream
        Dim first = True
        Do
            Dim h = ReadExact(8)
            If h Is Nothing Then Return Nothing
            If first Then
                type = h(0)
                status = h(1)
                first = False
            End If
            Dim len = (CInt(h(2)) << 8) Or h(3)
            If len > 8 Then
                Dim body = ReadExact(len - 8)
                If body Is Nothing Then Return Nothing
                ms.Write(body, 0, body.Length)
            End If
            If (h(1) And 1) <> 0 Then Exit Do
        Loop
        Return ms.ToArray()
    End Function

    Private Sub Send(w As TokenWriter, Optional type As Byte = &H4)
        Dim data = w.ToArray()
        Dim max = PacketSize - 8
        Dim pos = 0
        Dim id As Byte = 1
        Do
            Dim n = Math.Min(max, data.Length - pos)
            Dim last = pos + n >= data.Length
            Dim pk(n + 7) As Byte
            pk(0) = type
            pk(1) = If(last, CByte(1), CByte(0))
            pk(2) = CByte((n + 8) >> 8)
            pk(3) = CByte((n + 8) And &HFF)
            ' The SPID bytes of the header stay zero, whereas SQL Server fills in the session's
            ' process id.
            pk(6) = id
            Buffer.BlockCopy(data, pos, pk, 8, n)
            Net.Write(pk, 0, pk.Length)
            id = CByte((id + 1) And &HFF)
            pos += n
            If last Then Exit Do
        Loop
    End Sub

    Private Sub PreLogin()
        ' VERSION, ENCRYPTION (not supported), INSTOPT, THREADID, MARS
        Dim opts As New List(Of Byte())
        Dim vals As New List(Of Byte()) From {
            New Byte() {11, 0, 12, &H38, 0, 0}, New Byte() {2}, New Byte() {0}, New Byte() {}, New Byte() {0}}
        Dim ids As Byte() = {0, 1, 2, 3, 4}
        Dim off = ids.Length * 5 + 1
        Dim ms As New MemoryStream
        For i = 0 To ids.Length - 1
            ms.WriteByte(ids(i))
            ms.WriteByte(CByte(off >> 8))
            ms.WriteByte(CByte(off And &HFF))
            ms.WriteByte(CByte(vals(i).Length >> 8))
            ms.WriteByte(CByte(vals(i).Length And &HFF))
            off += vals(i).Length
        Next
        ms.WriteByte(&HFF)
        For Each v In vals
            ms.Write(v, 0, v.Length)
        Next
        Dim w As New TokenWriter
        w.Bytes(ms.ToArray())
        Send(w)
    End Sub

    Private Shared Function U16(b As Byte(), o As Integer) As Integer
        Return b(o) Or (CInt(b(o + 1)) << 8)
    End Function

    Private Sub Login(msg As Byte())
        ' Only the requested packet size and the database name are read from LOGIN7. The user name
        ' and password are never checked, whereas SQL Server would reject a bad login with error
        ' 18456.
        Dim requested = BitConverter.ToInt32(msg, 8)
        Dim dbOff = U16(msg, 68), dbLen = U16(msg, 70)
        Dim catalog = Encoding.Unicode.GetString(msg, dbOff, dbLen * 2)
        ' An empty database name falls back to a fixed catalog, whereas SQL Server would use the
        ' login's default database.
        If catalog = "" Then catalog = "corponline"
        Dim w As New TokenWriter
        Try
            Db = CatalogDb.Get(catalog)
            Sqlite = Db.Open()
            Ex = New Executor(Db, Sqlite)
        Catch e As Exception
            Console.WriteLine("login: " & e.ToString())
            w.ErrorToken("Cannot open database """ & catalog & """ requested by the login. " & e.Message, 4060, 11)
            w.Done(&HFD, 2, 0, 0)
            Send(w)
            Return
        End Try
        LoginCatalog = catalog
        If requested >= 512 AndAlso requested <= 32767 Then PacketSize = requested
        w.EnvChange(1, catalog, "master")
        w.EnvChangeBytes(7, Collation, New Byte() {})
        w.EnvChange(2, "us_english", "")
        w.LoginAck()
        w.EnvChange(4, PacketSize.ToString(), "4096")
        w.Done(&HFD, 0, 0, 0)
        Send(w)
    End Sub

    Private Sub ResetConnection(rollback As Boolean)
        ' A reset only rolls back an open transaction, and only when the skip-transaction flag is
        ' clear. SQL Server's reset also clears session state such as SET options and temporary
        ' tables, which is left untouched here.
        If rollback AndAlso Ex.TranId <> 0 Then Ex.EndTran(False)
    End Sub

    Private Shared Function SkipHeaders(msg As Byte()) As Integer
        If msg.Length >= 4 Then
            Dim total = BitConverter.ToInt32(msg, 0)
            If total >= 4 AndAlso total <= msg.Length Then Return total
        End If
        Return 0
    End Function

    Private Sub SqlBatch(msg As Byte(), reset As Boolean)
        Dim p = SkipHeaders(msg)
        Dim sql = Encoding.Unicode.GetString(msg, p, msg.Length - p)
        Dim w As New TokenWriter
        If reset Then w.ResetAck()
        WriteResults(w, RunLogged(sql, Nothing), False)
        Send(w)
    End Sub

    Private Function RunLogged(sql As String, params As Dictionary(Of String, Object)) As List(Of StmtResult)
        Dim r = Ex.Run(sql, params)
        Dim trace = Environment.GetEnvironmentVariable("SQLSERVER_TRACE") = "1"
        For Each x In r
            If trace OrElse x.Kind = ResultKind.Failed Then Console.WriteLine("[" & Db.Name & "] " & x.Kind.ToString() & " " & If(x.Message, "") & " :: " & If(x.Sql, sql))
        Next
        Return r
    End Function

    Private Sub WriteResults(w As TokenWriter, results As List(Of StmtResult), inProc As Boolean)
        Dim tok As Byte = If(inProc, CByte(&HFF), CByte(&HFD))
        For i = 0 To results.Count - 1
            Dim r = results(i)
            Dim more As Integer = If(i < results.Count - 1 OrElse inProc, 1, 0)
            Select Case r.Kind
                Case ResultKind.Rows
                    w.ColMetadata(r.Columns)
                    For Each row In r.Rows
                        w.Row(r.Columns, row)
                    Next
                    w.Done(tok, more Or &H10, r.CurCmd, r.Count)
                Case ResultKind.Count
                    w.Done(tok, more Or &H10, r.CurCmd, r.Count)
                Case ResultKind.Done
                    w.Done(tok, more, 0, 0)
                Case ResultKind.BeginTran
                    w.EnvChangeBytes(8, BitConverter.GetBytes(r.TranId), New Byte() {})
                    w.Done(tok, more, 0, 0)
                Case ResultKind.CommitTran, ResultKind.RollbackTran
                    w.EnvChangeBytes(If(r.Kind = ResultKind.CommitTran, CByte(9), CByte(10)), New Byte() {}, BitConverter.GetBytes(r.TranId))
                    w.Done(tok, more, 0, 0)
                Case ResultKind.Failed
                    w.ErrorToken(r.Message)
                    w.Done(tok, more Or 2, 0, 0)
            End Select
        Next
        If results.Count = 0 AndAlso Not inProc Then w.Done(&HFD, 0, 0, 0)
    End Sub

    Private Sub TransactionRequest(msg As Byte(), reset As Boolean)
        Dim p = SkipHeaders(msg)
        Dim req = U16(msg, p)
        Dim w As New TokenWriter
        If reset Then w.ResetAck()
        Dim r As StmtResult
        Select Case req
            Case 5 : r = Ex.BeginTran()
            Case 7 : r = Ex.EndTran(True)
            Case 8 : r = Ex.EndTran(False)
            ' Transaction manager requests other than begin, commit and rollback, such as saving a
            ' savepoint, are answered with a plain DONE and change nothing.
            Case Else : r = New StmtResult With {.Kind = ResultKind.Done}
        End Select
        Dim list As New List(Of StmtResult) From {r}
        ' COMMIT/ROLLBACK with fBeginXact starts the next transaction at once
        If (req = 7 OrElse req = 8) AndAlso r.Kind <> ResultKind.Failed Then
            Dim q = p + 2
            Dim nameLen = msg(q)
            q += 1 + nameLen * 2
            If q < msg.Length AndAlso (msg(q) And 1) <> 0 Then list.Add(Ex.BeginTran())
        End If
        WriteResults(w, list, False)
        Send(w)
    End Sub

    ' RPC: sp_executesql (procedure id 10) with @stmt, @params and the typed parameters.
    Private Sub Rpc(msg As Byte(), reset As Boolean)
        Dim rd As New TdsReader(msg, SkipHeaders(msg))
        Dim w As New TokenWriter
        If reset Then w.ResetAck()
        Dim nameLen = rd.U16()
        Dim proc As String
        If nameLen = &HFFFF Then
            Dim id = rd.U16()
            proc = If(id = 10, "sp_executesql", "proc#" & id)
        Else
            proc = rd.Chars(nameLen)
        End If
        rd.U16() ' option flags
        Dim values As New List(Of KeyValuePair(Of String, Object))
        Try
            Do While rd.Pos < msg.Length
                Dim pname = rd.Chars(rd.U8())
                rd.U8() ' status
                values.Add(New KeyValuePair(Of String, Object)(pname.ToLowerInvariant(), rd.TypedValue()))
            Loop
        Catch e As Exception
            Console.WriteLine("rpc: " & e.Message)
        End Try
        Dim results As List(Of StmtResult)
        ' Only sp_executesql runs. Any other procedure, which SQL Server would execute, gets a
        ' could-not-find error.
        If proc.ToLowerInvariant().EndsWith("sp_executesql") AndAlso values.Count > 0 Then
            Dim params As New Dictionary(Of String, Object)
            ' Parameters are bound by position from the third value on, and the @params
            ' declaration is never read. Declared types are therefore not applied, and OUTPUT
            ' parameters get no RETURNVALUE token back, unlike SQL Server.
            For i = 2 To values.Count - 1
                params(values(i).Key) = ToSqliteValue(values(i).Value)
            Next
            results = RunLogged(ToText(values(0).Value), params)
        Else
            results = New List(Of StmtResult) From {New StmtResult With {.Kind = ResultKind.Failed, .Message = "Could not find stored procedure '" & proc & "'."}}
        End If
        WriteResults(w, results, True)
        w.ReturnStatus(If(results.Any(Function(x) x.Kind = ResultKind.Failed), 1, 0))
        w.Done(&HFE, 0, 0, 0)
        Send(w)
    End Sub

    Private Shared Function ToSqliteValue(v As Object) As Object
        If v Is Nothing OrElse IsDBNull(v) Then Return DBNull.Value
        If TypeOf v Is Boolean Then Return If(CBool(v), 1L, 0L)
        If TypeOf v Is Decimal Then
            Dim d = CDec(v)
            If d = Decimal.Truncate(d) AndAlso Math.Abs(d) < 9.0E+18D Then Return CLng(d)
            Return CDbl(d)
        End If
        If TypeOf v Is DateTime Then Return CDate(v).ToString(Canon, CultureInfo.InvariantCulture)
        If TypeOf v Is String Then Return CanonLiteral(CStr(v))
        If TypeOf v Is Integer OrElse TypeOf v Is Short OrElse TypeOf v Is Byte Then Return CLng(v)
        If TypeOf v Is Single Then Return CDbl(v)
        If TypeOf v Is Guid Then Return v.ToString()
        Return v
    End Function
End Class

' Reads typed RPC parameter values.
Public Class TdsReader
    Private ReadOnly B As Byte()
    Public Pos As Integer

    Public Sub New(b As Byte(), p As Integer)
        Me.B = b
        Pos = p
    End Sub

    Public Function U8() As Integer
        Pos += 1
        Return B(Pos - 1)
    End Function

    Public Function U16() As Integer
        Pos += 2
        Return B(Pos - 2) Or (CInt(B(Pos - 1)) << 8)
    End Function

    Public Function I32() As Integer
        Pos += 4
        Return BitConverter.ToInt32(B, Pos - 4)
    End Function

    Public Function Take(n As Integer) As Byte()
        Dim r(n - 1) As Byte
        Buffer.BlockCopy(B, Pos, r, 0, n)
        Pos += n
        Return r
    End Function

    Public Function Chars(n As Integer) As String
        Dim s = Encoding.Unicode.GetString(B, Pos, n * 2)
        Pos += n * 2
        Return s
    End Function

    Private Function Plp() As Byte()
        Dim total = BitConverter.ToUInt64(B, Pos)
        Pos += 8
        If total = &HFFFFFFFFFFFFFFFFUL Then Return Nothing
        Dim ms As New MemoryStream
        Do
            Dim n = I32()
            If n = 0 Then Exit Do
            ms.Write(B, Pos, n)
            Pos += n
        Loop
        Return ms.ToArray()
    End Function

    Private Shared Function FromDateTime(days As Integer, ticks As Long) As DateTime
        Return New DateTime(1900, 1, 1).AddDays(days).AddMilliseconds(Math.Round(ticks * 10 / 3.0))
    End Function

    Public Function TypedValue() As Object
        Dim t = U8()
        Select Case t
            Case &H1F : Return DBNull.Value
            Case &H30 : Return CLng(U8())
            Case &H32 : Return U8() <> 0
            Case &H34 : Return CLng(BitConverter.ToInt16(Take(2), 0))
            Case &H38 : Return CLng(I32())
            Case &H7F : Return BitConverter.ToInt64(Take(8), 0)
            Case &H3B : Return CDbl(BitConverter.ToSingle(Take(4), 0))
            Case &H3E : Return BitConverter.ToDouble(Take(8), 0)
            Case &H3C : Return Money(Take(8))
            Case &H7A : Return CDec(I32()) / 10000D
            Case &H3D
                Dim d = I32()
                Return FromDateTime(d, CUInt(I32()))
            Case &H3A
                Dim d = U16()
                Return New DateTime(1900, 1, 1).AddDays(d).AddMinutes(U16())
            Case &H26, &H68, &H6D, &H6E, &H6F, &H24
                U8()
                Dim n = U8()
                If n = 0 Then Return DBNull.Value
                Dim v = Take(n)
                Select Case t
                    Case &H26
                        Select Case n
                            Case 1 : Return CLng(v(0))
                            Case 2 : Return CLng(BitConverter.ToInt16(v, 0))
                            Case 4 : Return CLng(BitConverter.ToInt32(v, 0))
                            Case Else : Return BitConverter.ToInt64(v, 0)
                        End Select
                    Case &H68 : Return v(0) <> 0
                    Case &H6D : Return If(n = 4, CDbl(BitConverter.ToSingle(v, 0)), BitConverter.ToDouble(v, 0))
                    Case &H6E : Return If(n = 4, CDec(BitConverter.ToInt32(v, 0)) / 10000D, Money(v))
                    Case &H6F
                        If n = 4 Then Return New DateTime(1900, 1, 1).AddDays(BitConverter.ToUInt16(v, 0)).AddMinutes(BitConverter.ToUInt16(v, 2))
                        Return FromDateTime(BitConverter.ToInt32(v, 0), BitConverter.ToUInt32(v, 4))
                    Case Else : Return New Guid(v)
                End Select
            Case &H6A, &H6C
                U8()
                U8()
                Dim scale = U8()
                Dim n = U8()
                If n = 0 Then Return DBNull.Value
                Dim sign = U8()
                Dim mag = Take(n - 1)
                Dim bi As New BigInteger(mag.Concat(New Byte() {0}).ToArray())
                Dim d = CDec(bi) / CDec(BigInteger.Pow(10, scale))
                Return If(sign = 1, d, -d)
            Case &H28
                Dim n = U8()
                If n = 0 Then Return DBNull.Value
                Dim v = Take(3)
                Return New DateTime(1, 1, 1).AddDays(v(0) Or (CInt(v(1)) << 8) Or (CInt(v(2)) << 16))
            Case &H29, &H2A, &H2B
                Dim scale = U8()
                Dim n = U8()
                If n = 0 Then Return DBNull.Value
                Dim v = Take(n)
                Dim tl = If(scale <= 2, 3, If(scale <= 4, 4, 5))
                Dim units As Long = 0
                For i = tl - 1 To 0 Step -1
                    units = (units << 8) Or v(i)
                Next
                Dim time = TimeSpan.FromTicks(units * CLng(Math.Pow(10, 7 - scale)))
                If t = &H29 Then Return New DateTime(1900, 1, 1).Add(time)
                Dim days = v(tl) Or (CInt(v(tl + 1)) << 8) Or (CInt(v(tl + 2)) << 16)
                Return New DateTime(1, 1, 1).AddDays(days).Add(time)
            Case &HA5, &HAD, &HA7, &HAF, &HE7, &HEF
                Dim max = U16()
                Dim isText = t = &HA7 OrElse t = &HAF OrElse t = &HE7 OrElse t = &HEF
                ' The collation sent with varchar and text values is skipped, and the bytes are
                ' always read as Latin-1, whereas SQL Server decodes them with the collation's
                ' code page.
                If isText Then Take(5)
                Dim data As Byte()
                If max = &HFFFF Then
                    data = Plp()
                Else
                    Dim n = U16()
                    data = If(n = &HFFFF, Nothing, Take(n))
                End If
                If data Is Nothing Then Return DBNull.Value
                If t = &HE7 OrElse t = &HEF Then Return Encoding.Unicode.GetString(data)
                If isText Then Return Encoding.Latin1.GetString(data)
                Return data
            Case &H22, &H23, &H63
                I32()
                If t <> &H22 Then Take(5)
                Dim n = I32()
                If n = -1 Then Return DBNull.Value
                Dim data = Take(n)
                If t = &H63 Then Return Encoding.Unicode.GetString(data)
                If t = &H23 Then Return Encoding.Latin1.GetString(data)
                Return data
        End Select
        ' Types with no case here, such as xml, sql_variant or table-valued parameters, which SQL
        ' Server accepts, end up at this throw.
        Throw New Exception("Unsupported parameter type 0x" & t.ToString("X2"))
    End Function

    Private Shared Function Money(v As Byte()) As Decimal
        Dim hi = BitConverter.ToInt32(v, 0)
        Dim lo = BitConverter.ToUInt32(v, 4)
        Return CDec((CLng(hi) << 32) Or lo) / 10000D
    End Function
End Class

' Builds the token stream of a response.
Public Class TokenWriter
    Private ReadOnly Ms As New MemoryStream

    Public Function ToArray() As Byte()
        Return Ms.ToArray()
    End Function

    Public Sub Bytes(b As Byte())
        Ms.Write(b, 0, b.Length)
    End Sub

    Public Sub U8(v As Integer)
        Ms.WriteByte(CByte(v And &HFF))
    End Sub

    Public Sub U16(v As Integer)
        U8(v)
        U8(v >> 8)
    End Sub

    Public Sub I32(v As Integer)
        Bytes(BitConverter.GetBytes(v))
    End Sub

    Public Sub I64(v As Long)
        Bytes(BitConverter.GetBytes(v))
    End Sub

    Private Shared Function BVarChar(s As String) As Byte()
        Dim b = Encoding.Unicode.GetBytes(s)
        Return New Byte() {CByte(s.Length)}.Concat(b).ToArray()
    End Function

    Private Shared Function UsVarChar(s As String) As Byte()
        Dim b = Encoding.Unicode.GetBytes(s)
        Return New Byte() {CByte(s.Length And &HFF), CByte(s.Length >> 8)}.Concat(b).ToArray()
    End Function

    Public Sub EnvChange(type As Integer, newValue As String, oldValue As String)
        Dim body = New Byte() {CByte(type)}.Concat(BVarChar(newValue)).Concat(BVarChar(oldValue)).ToArray()
        U8(&HE3)
        U16(body.Length)
        Bytes(body)
    End Sub

    Public Sub EnvChangeBytes(type As Byte, newValue As Byte(), oldValue As Byte())
        U8(&HE3)
        U16(3 + newValue.Length + oldValue.Length)
        U8(type)
        U8(newValue.Length)
        Bytes(newValue)
        U8(oldValue.Length)
        Bytes(oldValue)
    End Sub

    Public Sub ResetAck()
        EnvChangeBytes(18, New Byte() {}, New Byte() {})
    End Sub

    Public Sub LoginAck()
        Dim body = New Byte() {1, &H74, 0, 0, 4}.Concat(BVarChar("Microsoft SQL Server")).Concat(New Byte() {11, 0, 12, &H38}).ToArray()
        U8(&HAD)
        U16(body.Length)
        Bytes(body)
    End Sub

    Public Sub Done(token As Byte, status As Integer, curCmd As Integer, count As Long)
        U8(token)
        U16(status)
        U16(curCmd)
        I64(count)
    End Sub

    Public Sub ReturnStatus(v As Integer)
        U8(&H79)
        I32(v)
    End Sub

    Public Sub ErrorToken(message As String, Optional number As Integer = 50000, Optional cls As Integer = 16)
        If message.Length > 4000 Then message = message.Substring(0, 4000)
        Dim body = BitConverter.GetBytes(number).Concat(New Byte() {1, CByte(cls)}).Concat(UsVarChar(message)).
            Concat(BVarChar("SQLSERVER")).Concat(BVarChar("")).Concat(BitConverter.GetBytes(1)).ToArray()
        U8(&HAA)
        U16(body.Length)
        Bytes(body)
    End Sub

    Public Sub ColMetadata(cols As List(Of ResultCol))
        U8(&H81)
        U16(cols.Count)
        For Each c In cols
            I32(0)
            ' Every column is flagged nullable with user type 0, whatever its real nullability or
            ' identity, which SQL Server reports in these flags.
            U16(1)
            Dim t = c.Type
            Select Case t.Kind
                Case "int", "bigint"
                    U8(&H26)
                    U8(If(t.Size = 0, 4, t.Size))
                Case "bit"
                    U8(&H68)
                    U8(1)
                Case "decimal"
                    U8(&H6A)
                    U8(17)
                    U8(Math.Min(38, Math.Max(1, t.Precision)))
                    U8(t.Scale)
                Case "float"
                    U8(&H6D)
                    U8(If(t.Size = 4, 4, 8))
                Case "datetime"
                    U8(&H6F)
                    U8(8)
                Case "binary"
                    ' Binary columns are always described as varbinary(max) and sent as PLP,
                    ' whatever their declared length.
                    U8(&HA5)
                    U16(&HFFFF)
                Case Else
                    U8(&HE7)
                    U16(If(t.Length > 0 AndAlso t.Length <= 4000, t.Length * 2, &HFFFF))
                    Bytes(New Byte() {&H9, &H4, &HD0, &H0, &H34})
            End Select
            Bytes(BVarChar(If(c.Name, "")))
        Next
    End Sub

    Private Sub WritePlp(b As Byte())
        If b Is Nothing Then
            I64(-1)
            Return
        End If
        I64(b.Length)
        If b.Length > 0 Then
            I32(b.Length)
            Bytes(b)
        End If
        I32(0)
    End Sub

    Public Sub Row(cols As List(Of ResultCol), row As Object())
        U8(&HD1)
        For i = 0 To cols.Count - 1
            Dim t = cols(i).Type
            Dim v = row(i)
            Dim isNull = v Is Nothing OrElse IsDBNull(v)
            Select Case t.Kind
                Case "int", "bigint"
                    Dim n = If(isNull, Nothing, ToNumber(v))
                    Dim size = If(t.Size = 0, 4, t.Size)
                    If n Is Nothing Then
                        U8(0)
                    Else
                        Dim l = CLng(Math.Truncate(Convert.ToDouble(n)))
                        If TypeOf n Is Long Then l = CLng(n)
                        U8(size)
                        Bytes(BitConverter.GetBytes(l).Take(size).ToArray())
                    End If
                Case "bit"
                    Dim b = If(isNull, DBNull.Value, BitValue(v))
                    If IsDBNull(b) Then
                        U8(0)
                    Else
                        U8(1)
                        U8(CInt(CLng(b)))
                    End If
                Case "decimal"
                    Dim n = If(isNull, Nothing, ToNumber(v))
                    If n Is Nothing Then
                        U8(0)
                    Else
                        Dim d As Decimal
                        Try
                            d = If(TypeOf n Is Long, CDec(CLng(n)), CDec(CDbl(n)))
                        Catch
                            d = 0
                        End Try
                        d = Math.Round(d, Math.Min(t.Scale, 28), MidpointRounding.AwayFromZero)
                        Dim unscaled As BigInteger
                        Try
                            unscaled = New BigInteger(Decimal.Round(d * CDec(Math.Pow(10, t.Scale))))
                        Catch
                            unscaled = New BigInteger(Decimal.Truncate(d)) * BigInteger.Pow(10, t.Scale)
                        End Try
                        Dim mag = BigInteger.Abs(unscaled).ToByteArray()
                        Dim b16(15) As Byte
                        Buffer.BlockCopy(mag, 0, b16, 0, Math.Min(16, mag.Length))
                        U8(17)
                        U8(If(unscaled.Sign < 0, 0, 1))
                        Bytes(b16)
                    End If
                Case "float"
                    Dim n = If(isNull, Nothing, ToNumber(v))
                    If n Is Nothing Then
                        U8(0)
                    ElseIf t.Size = 4 Then
                        U8(4)
                        Bytes(BitConverter.GetBytes(CSng(Convert.ToDouble(n))))
                    Else
                        U8(8)
                        Bytes(BitConverter.GetBytes(Convert.ToDouble(n)))
                    End If
                Case "datetime"
                    Dim d = If(isNull, Nothing, ToDate(v))
                    If Not d.HasValue Then
                        U8(0)
                    Else
                        Dim dt = d.Value
                        Dim days = CInt((dt.Date - New DateTime(1900, 1, 1)).TotalDays)
                        Dim ticks = CUInt(Math.Round((dt - dt.Date).TotalMilliseconds * 3 / 10))
                        If ticks >= 25920000UI Then ticks = 25919999UI
                        U8(8)
                        I32(days)
                        Bytes(BitConverter.GetBytes(ticks))
                    End If
                Case "binary"
                    If isNull Then
                        WritePlp(Nothing)
                    ElseIf TypeOf v Is Byte() Then
                        WritePlp(CType(v, Byte()))
                    Else
                        WritePlp(Encoding.Unicode.GetBytes(ToText(v)))
                    End If
                Case Else
                    Dim s = If(isNull, Nothing, ToText(v))
                    If t.Length > 0 AndAlso t.Length <= 4000 Then
                        If s Is Nothing Then
                            U16(&HFFFF)
                        Else
                            If s.Length > 4000 Then s = s.Substring(0, 4000)
                            Dim b = Encoding.Unicode.GetBytes(s)
                            U16(b.Length)
                            Bytes(b)
                        End If
                    Else
                        WritePlp(If(s Is Nothing, Nothing, Encoding.Unicode.GetBytes(s)))
                    End If
            End Select
        Next
    End Sub
End Class

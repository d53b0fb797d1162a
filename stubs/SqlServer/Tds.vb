' Stand-in for SQL Server, used because no SQL Server can be had on this machine.
' The TDS 7.4 side (as described in MS-TDS) that SqlClient talks to over TCP on 127.0.0.1:
' PRELOGIN (no encryption), LOGIN7, SQL batches, RPC, transaction-manager requests and
' attention; one thread per connection, its requests handled one at a time.
Imports System.IO
Imports System.Net
Imports System.Net.Sockets
Imports System.Text
Imports System.Collections
Imports System.Threading

''' <summary>Writes the little-endian pieces that TDS tokens are made of.</summary>
Public Class Buf
    Private ReadOnly ms As New MemoryStream
    Public Sub U8(v As Integer)
        ms.WriteByte(CByte(v And 255))
    End Sub
    Public Sub U16(v As Integer)
        U8(v) : U8(v >> 8)
    End Sub
    Public Sub I32(v As Integer)
        Raw(BitConverter.GetBytes(v))
    End Sub
    Public Sub I64(v As Long)
        Raw(BitConverter.GetBytes(v))
    End Sub
    Public Sub Raw(b As Byte())
        ms.Write(b, 0, b.Length)
    End Sub
    Public Sub BVar(s As String)  ' B_VARCHAR
        U8(s.Length) : Raw(Encoding.Unicode.GetBytes(s))
    End Sub
    Public Sub UsVar(s As String) ' US_VARCHAR
        U16(s.Length) : Raw(Encoding.Unicode.GetBytes(s))
    End Sub
    Public Sub Token(type As Integer, body As Buf) ' a token with a 2-byte length
        U8(type) : U16(body.Length) : Raw(body.ToArray())
    End Sub
    Public ReadOnly Property Length As Integer
        Get
            Return CInt(ms.Length)
        End Get
    End Property
    Public Function ToArray() As Byte()
        Return ms.ToArray()
    End Function
    Public Sub Clear()
        ms.SetLength(0)
    End Sub
End Class

Public Class TdsServer
    Public Shared Sub Serve(dataDir As String, port As Integer)
        ' Binds only the loopback address, so other machines cannot connect, whereas SQL Server
        ' listens on the addresses its network configuration enables.
        Dim listener As New TcpListener(IPAddress.Loopback, port)
        listener.Start()
        Console.WriteLine($"SQL Server stand-in listening on 127.0.0.1:{port}, databases in {Path.GetFullPath(dataDir)}")
        Dim spid = 51
        Do
            Dim client = listener.AcceptTcpClient()
            Dim session As New TdsSession(client, dataDir, spid)
            spid = If(spid >= 30000, 51, spid + 1)
            Dim t As New Thread(AddressOf session.Run) With {.IsBackground = True}
            t.Start()
        Loop
    End Sub
End Class

Public Class TdsSession
    ' Chinese_Taiwan_Stroke_CI_AS: LCID 0x0404, flags IgnoreCase/Kana/Width, sort id 0 (code page 950).
    Private Shared ReadOnly Collation As Byte() = {&H4, &H4, &HD0, &H0, &H0}
    Private Shared lastTranId As Long

    Private ReadOnly client As TcpClient, stream As NetworkStream, dataDir As String, spid As Integer
    Private ReadOnly o As New Buf
    Private packetSize As Integer = 4096
    Private db As Database
    Private loginName As String
    Private tranId As Long
    Private attention As Integer
    Private ReadOnly inbox As New Concurrent.BlockingCollection(Of Tuple(Of Byte, Byte, Byte()))

    Public Sub New(client As TcpClient, dataDir As String, spid As Integer)
        Me.client = client : Me.dataDir = dataDir : Me.spid = spid
        stream = client.GetStream()
    End Sub

    Public Sub Run()
        Dim reader As New Thread(AddressOf ReadRequests) With {.IsBackground = True}
        reader.Start()
        Try
            For Each item In inbox.GetConsumingEnumerable()
                Dim type = item.Item1, status = item.Item2, msg = item.Item3
                If (status And 2) <> 0 Then Continue For  ' the client gave up sending this one
                If db Is Nothing AndAlso type <> &H12 AndAlso type <> &H10 Then Exit For
                If type = 6 Then ' attention: what was being answered has been dropped
                    Interlocked.Exchange(attention, 0)
                    Done(&HFD, &H20, 0, 0)
                    Flush()
                    Continue For
                End If
                If (status And &H18) <> 0 AndAlso db IsNot Nothing Then
                    ' RESETCONNECTION from a pooled connection; RESETCONNECTIONSKIPTRAN keeps the transaction.
                    If (status And &H10) = 0 AndAlso db.InTransaction Then db.RollbackTran() : tranId = 0
                    Dim b As New Buf : b.U8(18) : b.U8(0) : b.U8(0)
                    o.Token(&HE3, b)
                End If
                Dim r As New BinaryReader(New MemoryStream(msg))
                Select Case type
                    Case &H12 : PreLogin()
                    Case &H10
                        If Not Login(msg) Then Flush() : Exit For
                    Case 1 : SkipAllHeaders(r) : Batch(Encoding.Unicode.GetString(msg, CInt(r.BaseStream.Position), msg.Length - CInt(r.BaseStream.Position)))
                    Case 3 : SkipAllHeaders(r) : Rpc(r)
                    Case 14 : SkipAllHeaders(r) : TransactionRequest(r)
                    Case Else : Exit For
                End Select
                If Volatile.Read(attention) = 0 Then Flush() Else o.Clear()
            Next
        Catch ex As Exception When TypeOf ex Is IOException OrElse TypeOf ex Is SocketException
        Catch ex As Exception
            Console.WriteLine($"spid {spid}: {ex}")
        Finally
            client.Close()
            If db IsNot Nothing Then db.Close()
        End Try
    End Sub

    ''' <summary>Reads requests into the inbox; an attention also interrupts the running statement.</summary>
    Private Sub ReadRequests()
        Try
            Do
                Dim type As Byte, status As Byte
                Dim msg = ReadMessage(type, status)
                If msg Is Nothing Then Exit Do
                If type = 6 Then
                    Console.WriteLine($"spid {spid}: attention")
                    Interlocked.Exchange(attention, 1)
                    Dim d = db
                    If d IsNot Nothing Then d.Interrupt()
                End If
                inbox.Add(Tuple.Create(type, status, msg))
            Loop
        Catch ex As Exception
        Finally
            inbox.CompleteAdding()
        End Try
    End Sub

    ' ---- packets ----

    Private Function ReadExact(n As Integer, Optional atStart As Boolean = False) As Byte()
        Dim b(n - 1) As Byte, got = 0
        While got < n
            Dim k = stream.Read(b, got, n - got)
            If k = 0 Then
                If atStart AndAlso got = 0 Then Return Nothing
                Throw New IOException("connection closed")
            End If
            got += k
        End While
        Return b
    End Function

    ''' <summary>Reads the packets of one message up to EOM; Nothing when the client has gone.</summary>
    Private Function ReadMessage(ByRef type As Byte, ByRef status As Byte) As Byte()
        Dim body As New MemoryStream, first = True
        Do
            Dim h = ReadExact(8, first)
            If h Is Nothing Then Return Nothing
            If first Then type = h(0) : status = h(1) : first = False
            status = status Or (h(1) And 2)
            Dim len = (CInt(h(2)) << 8) Or h(3)
            If len < 8 Then Throw New IOException("bad packet length")
            body.Write(ReadExact(len - 8), 0, len - 8)
            If (h(1) And 1) <> 0 Then Return body.ToArray()
        Loop
    End Function

    ''' <summary>Sends the tokens written so far as one tabular-result message.</summary>
    Private Sub Flush()
        If o.Length = 0 Then Return
        Dim data = o.ToArray(), off = 0, id = 1
        o.Clear()
        Do
            Dim n = Math.Min(packetSize - 8, data.Length - off)
            Dim last = off + n >= data.Length
            Dim h As Byte() = {4, If(last, 1, 0), CByte((n + 8) >> 8), CByte((n + 8) And 255), CByte(spid >> 8), CByte(spid And 255), CByte(id And 255), 0}
            stream.Write(h, 0, 8)
            stream.Write(data, off, n)
            off += n : id += 1
            If last Then Exit Do
        Loop
    End Sub

    Private Shared Sub SkipAllHeaders(r As BinaryReader)
        Dim total = r.ReadUInt32()
        r.BaseStream.Position += total - 4
    End Sub

    ' ---- login ----

    Private Sub PreLogin()
        ' VERSION 15.0.2000, ENCRYPTION = ENCRYPT_NOT_SUP, INSTOPT 0, MARS off.
        Dim opts = {New Byte() {15, 0, 7, &HD0, 0, 0}, New Byte() {2}, New Byte() {0}, New Byte() {0}}
        ' Because encryption is reported as unsupported, no TLS handshake ever follows, so a
        ' client that insists on encryption cannot connect, unlike SQL Server, which can encrypt
        ' at least the login.
        Dim offset = opts.Length * 5 + 1
        For i = 0 To opts.Length - 1
            o.U8(i) : o.U8(offset >> 8) : o.U8(offset) : o.U8(0) : o.U8(opts(i).Length)
            offset += opts(i).Length
        Next
        o.U8(&HFF)
        For Each v In opts : o.Raw(v) : Next
    End Sub

    Private Function Login(m As Byte()) As Boolean
        Dim field = Function(pos As Integer) As String
                        Dim ib = BitConverter.ToUInt16(m, pos), cch = BitConverter.ToUInt16(m, pos + 2)
                        Return Encoding.Unicode.GetString(m, ib, cch * 2)
                    End Function
        Dim requestedSize = BitConverter.ToInt32(m, 8)
        loginName = field(40)
        Dim pwBytes = New Byte(BitConverter.ToUInt16(m, 46) * 2 - 1) {}
        Array.Copy(m, BitConverter.ToUInt16(m, 44), pwBytes, 0, pwBytes.Length)
        For i = 0 To pwBytes.Length - 1
            Dim b = pwBytes(i) Xor &HA5
            pwBytes(i) = CByte(((b And &HF) << 4) Or (b >> 4))
        Next
        Dim password = Encoding.Unicode.GetString(pwBytes)
        Dim dbName = field(68)

        If Not CheckLogin(loginName, password) Then
            Console.WriteLine($"spid {spid}: login failed for '{loginName}'")
            Err(18456, 14, $"Login failed for user '{loginName}'.", 1)
            Done(&HFD, 2, 0, 0)
            Return False
        End If
        Dim found = Database.Resolve(dataDir, dbName)
        If found Is Nothing Then
            If dbName = "" Then
                Err(4064, 11, "Cannot open user default database. Login failed.", 1)
            Else
                Err(4060, 11, $"Cannot open database ""{dbName}"" requested by the login. The login failed.", 1)
            End If
            Err(18456, 14, $"Login failed for user '{loginName}'.", 1)
            Done(&HFD, 2, 0, 0)
            Return False
        End If
        db = New Database(dataDir, found)

        EnvChange(1, found, "master")
        ' The collation reported is always the fixed one above, whatever database opens, whereas
        ' SQL Server reports the collation of the database the login lands in.
        Dim c As New Buf : c.U8(7) : c.U8(5) : c.Raw(Collation) : c.U8(0)
        o.Token(&HE3, c)
        EnvChange(2, "us_english", "")
        Dim ack As New Buf
        ack.U8(1) : ack.Raw({&H74, 0, 0, 4}) : ack.BVar("Microsoft SQL Server") : ack.Raw({15, 0, 7, &HD0})
        o.Token(&HAD, ack)
        Dim size = If(requestedSize >= 512 AndAlso requestedSize <= 32767, requestedSize, 4096)
        EnvChange(4, size.ToString(), "4096")
        Done(&HFD, 0, 0, 0)
        Flush()
        packetSize = size
        Return True
    End Function

    ''' <summary>Checks user=password lines of logins.txt (user names ignoring case).</summary>
    Private Shared Function CheckLogin(user As String, password As String) As Boolean
        Dim file = Path.Combine(AppContext.BaseDirectory, "logins.txt")
        ' Logins come only from this file, with user names compared ignoring case and passwords
        ' compared exactly; SQL Server instead checks its own logins or Windows accounts.
        If user = "" OrElse Not IO.File.Exists(file) Then Return False
        For Each line In IO.File.ReadAllLines(file)
            Dim k = line.IndexOf("="c)
            If line.TrimStart().StartsWith("#") OrElse k <= 0 Then Continue For
            If String.Equals(line.Substring(0, k).Trim(), user, StringComparison.OrdinalIgnoreCase) AndAlso
               line.Substring(k + 1) = password Then Return True
        Next
        Return False
    End Function

    ' ---- requests ----

    Private Sub Batch(sql As String)
        Dim results As New List(Of StatementResult)
        Dim failure As Exception = Nothing
        Try
            db.Execute(sql, Nothing, results)
        Catch ex As Exception
            failure = ex
        End Try
        For i = 0 To results.Count - 1
            WriteResult(results(i), &HFD, i < results.Count - 1 OrElse failure IsNot Nothing)
        Next
        If failure IsNot Nothing Then
            ErrFrom(failure, "")
            Done(&HFD, 2, 0, 0)
        ElseIf results.Count = 0 Then
            Done(&HFD, 0, 0, 0)
        End If
    End Sub

    Private Sub Rpc(r As BinaryReader)
        Dim s = r.BaseStream
        Do
            Dim procName As String
            Dim nameLen = r.ReadUInt16()
            If nameLen = &HFFFF Then
                Dim id = r.ReadUInt16()
                ' Of the well-known procedure ids only 10 is recognised; any other id fails below
                ' with error 2812, while SQL Server also accepts ids such as those of sp_prepare
                ' and sp_execute.
                procName = If(id = 10, "sp_executesql", "#" & id)
            Else
                procName = Encoding.Unicode.GetString(r.ReadBytes(nameLen * 2))
            End If
            r.ReadUInt16() ' option flags
            Dim args As New List(Of KeyValuePair(Of String, Object))
            Dim results As New List(Of StatementResult)
            Dim failure As Exception = Nothing
            Try
                While s.Position < s.Length
                    Dim nextByte = CInt(s.ReadByte()) : s.Position -= 1
                    If nextByte = &H80 OrElse nextByte = &HFF OrElse nextByte = &HFE Then Exit While
                    Dim pname = Encoding.Unicode.GetString(r.ReadBytes(r.ReadByte() * 2))
                    r.ReadByte() ' status flags
                    args.Add(New KeyValuePair(Of String, Object)(pname, ReadValue(r)))
                End While
                If procName.Equals("sp_executesql", StringComparison.OrdinalIgnoreCase) Then
                    If args.Count = 0 Then Throw New SqlError(214, "Procedure expects parameter '@statement' of type 'ntext/nchar/nvarchar'.")
                    Dim named As New Dictionary(Of String, Object)
                    ' The first argument is the statement, and the second, the parameter
                    ' declaration list, is skipped unread; SQL Server uses that list to type and
                    ' check the parameters.
                    For Each a In args.Skip(2) : named(a.Key) = a.Value : Next
                    db.Execute(CStr(args(0).Value), named, results)
                ElseIf procName.StartsWith("#") Then
                    Throw New SqlError(2812, $"Procedure id {procName.Substring(1)} is not supported by this stand-in.")
                Else
                    db.RunProc(procName, args, results)
                End If
            Catch ex As Exception
                failure = ex
            End Try
            For Each res In results : WriteResult(res, &HFF, True) : Next
            Dim more = s.Position < s.Length
            If failure IsNot Nothing Then
                ErrFrom(failure, procName)
                Done(&HFE, 2 Or If(more, 1, 0), &HE0, 0)
                Exit Do ' the rest of the request cannot be read reliably after a bad parameter
            End If
            ' The return status is always 0, whereas SQL Server sends the value the procedure
            ' returned.
            o.U8(&H79) : o.I32(0) ' RETURNSTATUS
            Done(&HFE, If(more, 1, 0), &HE0, 0)
            If Not more Then Exit Do
            r.ReadByte() ' batch separator
        Loop
    End Sub

    ''' <summary>Reads one RPC parameter's TYPE_INFO and value.</summary>
    Private Shared Function ReadValue(r As BinaryReader) As Object
        Dim t = r.ReadByte()
        Select Case t
            Case &H26 ' INTN
                r.ReadByte()
                Select Case r.ReadByte()
                    Case 0 : Return Nothing
                    Case 1 : Return CLng(r.ReadByte())
                    Case 2 : Return CLng(r.ReadInt16())
                    Case 4 : Return CLng(r.ReadInt32())
                    Case Else : Return r.ReadInt64()
                End Select
            Case &H68 ' BITN
                r.ReadByte()
                If r.ReadByte() = 0 Then Return Nothing
                Return CLng(If(r.ReadByte() <> 0, 1, 0))
            Case &H6D ' FLTN
                r.ReadByte()
                Select Case r.ReadByte()
                    Case 0 : Return Nothing
                    Case 4 : Return CDbl(r.ReadSingle())
                    Case Else : Return r.ReadDouble()
                End Select
            Case &H6A, &H6C ' DECIMALN, NUMERICN
                r.ReadByte() : r.ReadByte()
                Dim scale = r.ReadByte(), len = r.ReadByte()
                If len = 0 Then Return Nothing
                Dim sign = r.ReadByte()
                Dim mag = New Numerics.BigInteger(r.ReadBytes(len - 1).Concat({CByte(0)}).ToArray())
                ' Decimal and numeric values become Double here, so digits beyond its precision
                ' are lost, unlike SQL Server, which keeps them exact.
                Dim v = CDbl(mag) / Math.Pow(10, scale)
                Return If(sign = 0, -v, v)
            Case &HE7, &HEF, &HA7, &HAF, &HA5, &HAD ' NVARCHAR, NCHAR, VARCHAR, CHAR, VARBINARY, BINARY
                Dim maxLen = r.ReadUInt16()
                Dim enc As Encoding = Nothing
                If t = &HE7 OrElse t = &HEF Then
                    r.ReadBytes(5) : enc = Encoding.Unicode
                ElseIf t = &HA7 OrElse t = &HAF Then
                    enc = CodePage(r.ReadBytes(5))
                End If
                Dim bytes As Byte()
                If maxLen = &HFFFF Then
                    bytes = ReadPlp(r)
                Else
                    Dim len = r.ReadUInt16()
                    bytes = If(len = &HFFFF, Nothing, r.ReadBytes(len))
                End If
                If bytes Is Nothing Then Return Nothing
                Return If(enc Is Nothing, CObj(bytes), enc.GetString(bytes))
            Case &H63, &H23, &H22 ' NTEXT, TEXT, IMAGE
                r.ReadInt32()
                Dim enc As Encoding = Nothing
                If t = &H63 Then r.ReadBytes(5) : enc = Encoding.Unicode
                If t = &H23 Then enc = CodePage(r.ReadBytes(5))
                Dim len = r.ReadInt32()
                If len = -1 Then Return Nothing
                Dim bytes = r.ReadBytes(len)
                Return If(enc Is Nothing, CObj(bytes), enc.GetString(bytes))
            Case Else
                ' Types outside the cases above, such as date, time and uniqueidentifier
                ' parameters, are refused, though SQL Server accepts them.
                Throw New SqlError(8016, $"The parameter type 0x{t:X2} is not supported by this stand-in.")
        End Select
    End Function

    Private Shared Function ReadPlp(r As BinaryReader) As Byte()
        Dim total = r.ReadUInt64()
        If total = &HFFFFFFFFFFFFFFFFUL Then Return Nothing
        Dim ms As New MemoryStream
        Do
            Dim chunk = r.ReadUInt32()
            If chunk = 0 Then Exit Do
            Dim b = r.ReadBytes(CInt(chunk))
            ms.Write(b, 0, b.Length)
        Loop
        Return ms.ToArray()
    End Function

    ''' <summary>The code page of a 5-byte collation (LCID in the low 20 bits, or a SQL sort id).</summary>
    Private Shared Function CodePage(coll As Byte()) As Encoding
        Dim info = BitConverter.ToInt32(coll, 0)
        If (info And &H4000000) <> 0 Then Return Encoding.UTF8 ' fUTF8
        Dim cp = 1252
        If coll(4) = 0 Then
            Try
                cp = Globalization.CultureInfo.GetCultureInfo(info And &HFFFFF).TextInfo.ANSICodePage
            Catch ex As Exception
            End Try
        End If
        Return Encoding.GetEncoding(If(cp <= 0, 1252, cp))
    End Function

    Private Sub TransactionRequest(r As BinaryReader)
        Dim request = r.ReadUInt16()
        Try
            Select Case request
                Case 5 ' TM_BEGIN_XACT
                    db.BeginTran()
                    tranId = Interlocked.Increment(lastTranId)
                    EnvChangeBytes(8, BitConverter.GetBytes(tranId), {})
                Case 7 ' TM_COMMIT_XACT
                    db.CommitTran()
                    EnvChangeBytes(9, {}, BitConverter.GetBytes(tranId))
                    tranId = 0
                Case 8 ' TM_ROLLBACK_XACT
                    db.RollbackTran()
                    EnvChangeBytes(10, {}, BitConverter.GetBytes(tranId))
                    tranId = 0
                Case Else
                    ' Only begin, commit and rollback are handled; SQL Server also serves other
                    ' transaction-manager requests such as save and promote.
                    Throw New SqlError(8525, $"Transaction request {request} is not supported by this stand-in.")
            End Select
            Done(&HFD, 0, 0, 0)
        Catch ex As Exception
            ErrFrom(ex, "")
            Done(&HFD, 2, 0, 0)
        End Try
    End Sub

    ' ---- tokens ----

    Private Sub EnvChange(type As Integer, newValue As String, oldValue As String)
        Dim b As New Buf : b.U8(type) : b.BVar(newValue) : b.BVar(oldValue)
        o.Token(&HE3, b)
    End Sub

    Private Sub EnvChangeBytes(type As Integer, newValue As Byte(), oldValue As Byte())
        Dim b As New Buf : b.U8(type) : b.U8(newValue.Length) : b.Raw(newValue) : b.U8(oldValue.Length) : b.Raw(oldValue)
        o.Token(&HE3, b)
    End Sub

    Private Sub Done(token As Integer, status As Integer, curCmd As Integer, count As Long)
        o.U8(token) : o.U16(status) : o.U16(curCmd) : o.I64(count)
    End Sub

    Private Sub Err(number As Integer, cls As Integer, message As String, state As Integer, Optional proc As String = "")
        Dim b As New Buf
        b.I32(number) : b.U8(state) : b.U8(cls) : b.UsVar(message) : b.BVar("SQLSTANDIN") : b.BVar(proc) : b.I32(1)
        o.Token(&HAA, b)
    End Sub

    Private Sub ErrFrom(ex As Exception, proc As String)
        Dim number = If(TypeOf ex Is SqlError, DirectCast(ex, SqlError).Number, Database.ErrorNumber(ex.Message))
        If TypeOf ex Is EndOfStreamException Then number = 8009
        Console.WriteLine($"spid {spid}: error {number}: {ex.Message}")
        ' Every error from a request is sent with severity 16 and state 1, whereas SQL Server's
        ' severity and state depend on the error.
        Err(number, 16, ex.Message, 1, proc)
    End Sub

    ''' <summary>COLMETADATA + ROWs (text as NVARCHAR, integers as INTN, reals as FLTN, blobs as
    ''' VARBINARY) for a result set, then DONE/DONEINPROC with the count.</summary>
    Private Sub WriteResult(res As StatementResult, doneToken As Integer, more As Boolean)
        If res.Names IsNot Nothing Then
            Dim n = res.Names.Length
            Dim kinds(n - 1) As Char ' i int, l bigint, f float, s nvarchar, S nvarchar(max), b varbinary, B varbinary(max)
            o.U8(&H81) : o.U16(n)
            For c = 0 To n - 1
                Dim hasText = False, hasBlob = False, hasReal = False, hasInt = False, big = False, maxBytes = 0
                For Each row In res.Rows
                    Dim v = row(c)
                    If TypeOf v Is Long Then
                        hasInt = True : big = big OrElse v > Integer.MaxValue OrElse v < Integer.MinValue
                    ElseIf TypeOf v Is Double Then
                        hasReal = True
                    ElseIf TypeOf v Is String Then
                        hasText = True : maxBytes = Math.Max(maxBytes, DirectCast(v, String).Length * 2)
                    ElseIf TypeOf v Is Byte() Then
                        hasBlob = True : maxBytes = Math.Max(maxBytes, DirectCast(v, Byte()).Length)
                    End If
                Next
                Dim decl = If(res.DeclTypes(c), "").ToUpperInvariant()
                ' Column types come from the values in the rows and the declared type text, so
                ' columns are only ever int, bigint, float, nvarchar or varbinary, unlike SQL
                ' Server, which reports the declared type; a column mixing blobs with numbers
                ' falls back to text.
                If hasText OrElse (hasBlob AndAlso (hasInt OrElse hasReal)) Then
                    kinds(c) = If(maxBytes > 8000, "S"c, "s"c)
                ElseIf hasBlob Then
                    kinds(c) = If(maxBytes > 8000, "B"c, "b"c)
                ElseIf hasReal Then
                    kinds(c) = "f"c
                ElseIf hasInt Then
                    kinds(c) = If(big, "l"c, "i"c)
                ElseIf decl.Contains("INT") Then
                    kinds(c) = "i"c
                ElseIf decl.Contains("REAL") OrElse decl.Contains("FLOA") OrElse decl.Contains("DOUB") Then
                    kinds(c) = "f"c
                Else
                    kinds(c) = "s"c
                End If
                o.I32(0) : o.U16(1) ' user type; flags: nullable
                Select Case kinds(c)
                    Case "i"c : o.U8(&H26) : o.U8(4)
                    Case "l"c : o.U8(&H26) : o.U8(8)
                    Case "f"c : o.U8(&H6D) : o.U8(8)
                    Case "s"c : o.U8(&HE7) : o.U16(8000) : o.Raw(Collation)
                    Case "S"c : o.U8(&HE7) : o.U16(&HFFFF) : o.Raw(Collation)
                    Case "b"c : o.U8(&HA5) : o.U16(8000)
                    Case "B"c : o.U8(&HA5) : o.U16(&HFFFF)
                End Select
                o.BVar(res.Names(c))
            Next
            For Each row In res.Rows
                o.U8(&HD1)
                For c = 0 To n - 1
                    Dim v = row(c)
                    Dim isNull = v Is Nothing OrElse TypeOf v Is DBNull
                    Select Case kinds(c)
                        Case "i"c, "l"c
                            If isNull Then
                                o.U8(0)
                            ElseIf kinds(c) = "i"c Then
                                o.U8(4) : o.I32(CInt(v))
                            Else
                                o.U8(8) : o.I64(CLng(v))
                            End If
                        Case "f"c
                            If isNull Then o.U8(0) Else o.U8(8) : o.Raw(BitConverter.GetBytes(CDbl(v)))
                        Case Else
                            Dim bytes As Byte() = Nothing
                            If Not isNull Then
                                bytes = If(kinds(c) = "b"c OrElse kinds(c) = "B"c, DirectCast(v, Byte()),
                                           Encoding.Unicode.GetBytes(If(TypeOf v Is Byte(), BitConverter.ToString(DirectCast(v, Byte())), Convert.ToString(v, Globalization.CultureInfo.InvariantCulture))))
                            End If
                            If kinds(c) = "s"c OrElse kinds(c) = "b"c Then
                                If bytes Is Nothing Then o.U16(&HFFFF) Else o.U16(bytes.Length) : o.Raw(bytes)
                            ElseIf bytes Is Nothing Then
                                o.I64(-1)
                            Else
                                o.I64(bytes.Length)
                                If bytes.Length > 0 Then o.I32(bytes.Length) : o.Raw(bytes)
                                o.I32(0)
                            End If
                    End Select
                Next
            Next
        End If
        Dim status = If(more, 1, 0) Or If(res.Count >= 0, &H10, 0)
        Done(doneToken, status, res.Cmd, Math.Max(res.Count, 0))
    End Sub
End Class

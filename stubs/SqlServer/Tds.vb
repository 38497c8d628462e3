' Stands in for Microsoft SQL Server: the TDS 7.4 protocol as SqlClient speaks it (PRELOGIN,
' LOGIN7, SQL batches, RPC requests, attention and transaction-manager requests), no TLS.
Imports System.IO
Imports System.Net.Sockets
Imports System.Numerics
Imports System.Text

Public Module Tds
    ' packet types
    Public Const PktSqlBatch As Byte = &H1
    Public Const PktRpc As Byte = &H3
    Public Const PktReply As Byte = &H4
    Public Const PktAttention As Byte = &H6
    Public Const PktTransMgr As Byte = &HE
    Public Const PktLogin7 As Byte = &H10
    Public Const PktPrelogin As Byte = &H12

    ' tokens
    Public Const TokDone As Byte = &HFD
    Public Const TokDoneProc As Byte = &HFE
    Public Const TokDoneInProc As Byte = &HFF
    Public Const TokColMetadata As Byte = &H81
    Public Const TokRow As Byte = &HD1
    Public Const TokError As Byte = &HAA
    Public Const TokInfo As Byte = &HAB
    Public Const TokLoginAck As Byte = &HAD
    Public Const TokEnvChange As Byte = &HE3
    Public Const TokReturnStatus As Byte = &H79

    Public Const DoneMore As UShort = &H1
    Public Const DoneError As UShort = &H2
    Public Const DoneInXact As UShort = &H4
    Public Const DoneCount As UShort = &H10
    Public Const DoneAttn As UShort = &H20

    ' data types
    Public Const TypeIntN As Byte = &H26
    Public Const TypeBitN As Byte = &H68
    Public Const TypeFltN As Byte = &H6D
    Public Const TypeDecimalN As Byte = &H6A
    Public Const TypeNumericN As Byte = &H6C
    Public Const TypeMoneyN As Byte = &H6E
    Public Const TypeDateTimeN As Byte = &H6F
    Public Const TypeNVarChar As Byte = &HE7
    Public Const TypeBigVarBinary As Byte = &HA5

    ''' <summary>Chinese_PRC_CI_AS: LCID 0x0804, case-, kana- and width-insensitive.</summary>
    Public ReadOnly Collation As Byte() = {&H4, &H8, &HD0, &H0, &H0}

    Public ReadOnly ServerName As String = "SQLSTANDIN"

    ''' <summary>ENVCHANGE for begin (8), commit (9) or rollback (10) of a transaction.</summary>
    Public Function EnvTransaction(type As Byte, id As Long) As Byte()
        Dim b As New TokenBuffer
        b.Byte1(TokEnvChange)
        b.UShort2(CUShort(1 + 1 + 8 + 1))
        b.Byte1(type)
        If type = 8 Then
            b.Byte1(8) : b.Long8(id) : b.Byte1(0)
        Else
            b.Byte1(0) : b.Byte1(8) : b.Long8(id)
        End If
        Return b.ToArray()
    End Function
End Module

''' <summary>Little-endian writer for token streams.</summary>
Public Class TokenBuffer
    Private ReadOnly ms As New MemoryStream
    Public Sub Byte1(b As Byte)
        ms.WriteByte(b)
    End Sub
    Public Sub Bytes(b As Byte())
        ms.Write(b, 0, b.Length)
    End Sub
    Public Sub UShort2(v As UShort)
        Bytes(BitConverter.GetBytes(v))
    End Sub
    Public Sub Int4(v As Integer)
        Bytes(BitConverter.GetBytes(v))
    End Sub
    Public Sub UInt4(v As UInteger)
        Bytes(BitConverter.GetBytes(v))
    End Sub
    Public Sub Long8(v As Long)
        Bytes(BitConverter.GetBytes(v))
    End Sub
    Public Sub ULong8(v As ULong)
        Bytes(BitConverter.GetBytes(v))
    End Sub
    ''' <summary>B_VARCHAR: length in characters (one byte), then UCS-2.</summary>
    Public Sub BVarChar(s As String)
        s = If(s, "")
        If s.Length > 255 Then s = s.Substring(0, 255)
        Byte1(CByte(s.Length))
        Bytes(Encoding.Unicode.GetBytes(s))
    End Sub
    ''' <summary>US_VARCHAR: length in characters (two bytes), then UCS-2.</summary>
    Public Sub UsVarChar(s As String)
        s = If(s, "")
        If s.Length > 65535 Then s = s.Substring(0, 65535)
        UShort2(CUShort(s.Length))
        Bytes(Encoding.Unicode.GetBytes(s))
    End Sub
    Public ReadOnly Property Length As Integer
        Get
            Return CInt(ms.Length)
        End Get
    End Property
    Public Function ToArray() As Byte()
        Return ms.ToArray()
    End Function
End Class

''' <summary>Reads a request payload.</summary>
Public Class PayloadReader
    Private ReadOnly b As Byte()
    Public Pos As Integer
    Public Sub New(payload As Byte(), Optional start As Integer = 0)
        b = payload
        Pos = start
    End Sub
    Public ReadOnly Property Remaining As Integer
        Get
            Return b.Length - Pos
        End Get
    End Property
    Private Sub Need(n As Integer)
        If n < 0 OrElse Pos + n > b.Length Then Throw New InvalidDataException("TDS request shorter than its contents say")
    End Sub
    Public Function Peek() As Byte
        Need(1)
        Return b(Pos)
    End Function
    Public Function Byte1() As Byte
        Need(1)
        Pos += 1
        Return b(Pos - 1)
    End Function
    Public Function Take(n As Integer) As Byte()
        Need(n)
        Dim r(n - 1) As Byte
        Array.Copy(b, Pos, r, 0, n)
        Pos += n
        Return r
    End Function
    Public Function UShort2() As UShort
        Need(2)
        Pos += 2
        Return BitConverter.ToUInt16(b, Pos - 2)
    End Function
    Public Function Int4() As Integer
        Need(4)
        Pos += 4
        Return BitConverter.ToInt32(b, Pos - 4)
    End Function
    Public Function UInt4() As UInteger
        Need(4)
        Pos += 4
        Return BitConverter.ToUInt32(b, Pos - 4)
    End Function
    Public Function Long8() As Long
        Need(8)
        Pos += 8
        Return BitConverter.ToInt64(b, Pos - 8)
    End Function
    Public Function ULong8() As ULong
        Need(8)
        Pos += 8
        Return BitConverter.ToUInt64(b, Pos - 8)
    End Function
    Public Function Ucs2(chars As Integer) As String
        Return Encoding.Unicode.GetString(Take(chars * 2))
    End Function
    Public Function BVarChar() As String
        Return Ucs2(Byte1())
    End Function
End Class

''' <summary>One client connection.</summary>
Public Class TdsSession
    Private Shared spidCounter As Integer = 50
    Private ReadOnly client As TcpClient
    Private ReadOnly stream As NetworkStream
    Private ReadOnly db As Database
    Private ReadOnly spid As UShort
    Private conn As Microsoft.Data.Sqlite.SqliteConnection
    Private exec As Executor
    Private packetSize As Integer = 4096
    Private packetId As Byte = 1
    Private ReadOnly trace As Boolean = Environment.GetEnvironmentVariable("SQLSERVER_STANDIN_TRACE") = "1"

    Public Sub New(client As TcpClient, db As Database)
        Me.client = client
        Me.db = db
        stream = client.GetStream()
        spid = CUShort(Threading.Interlocked.Increment(spidCounter))
    End Sub

    Private Sub Log(msg As String)
        If trace Then Console.Error.WriteLine("[spid " & spid & "] " & msg)
    End Sub

    Public Sub Run()
        Try
            While True
                Dim status As Byte
                Dim type As Byte
                Dim payload = ReadMessage(type, status)
                If payload Is Nothing Then Exit While
                If (status And &H18) <> 0 AndAlso exec IsNot Nothing Then exec.ResetSession()
                Select Case type
                    Case PktPrelogin : Prelogin(payload)
                    Case PktLogin7 : Login(payload)
                    Case PktSqlBatch : SqlBatch(payload)
                    Case PktRpc : Rpc(payload)
                    ' Attention gets an immediate DONE with the attention flag. Each request here
                    ' runs to its end before the next message is read, so nothing is cancelled,
                    ' unlike SQL Server, which stops the batch in progress.
                    Case PktAttention
                        Log("attention")
                        Dim b As New TokenBuffer
                        WriteDone(b, TokDone, DoneAttn, 0, 0)
                        Send(b)
                    Case PktTransMgr : TransMgr(payload)
                    Case Else
                        Log("unknown packet type " & type)
                        Exit While
                End Select
            End While
        Catch ex As Exception When TypeOf ex Is IOException OrElse TypeOf ex Is SocketException OrElse TypeOf ex Is ObjectDisposedException OrElse TypeOf ex Is InvalidDataException
            Log("connection ends: " & ex.Message)
        Finally
            Try
                If exec IsNot Nothing Then exec.ResetSession()
                conn?.Dispose()
            Catch
            End Try
            client.Close()
        End Try
    End Sub

    ' ---------------- packets ----------------

    Private Sub ReadExactly(buf As Byte(), count As Integer)
        Dim got = 0
        While got < count
            Dim n = stream.Read(buf, got, count - got)
            If n <= 0 Then Throw New IOException("client closed the connection")
            got += n
        End While
    End Sub

    ''' <summary>A whole message (packets up to the one marked end of message); Nothing at end of stream.</summary>
    Private Function ReadMessage(ByRef type As Byte, ByRef firstStatus As Byte) As Byte()
        Dim ms As New MemoryStream
        Dim first = True
        While True
            Dim hdr(7) As Byte
            Dim n = stream.Read(hdr, 0, 1)
            If n <= 0 Then
                If first Then Return Nothing
                Throw New IOException("client closed the connection inside a message")
            End If
            Dim rest(6) As Byte
            ReadExactly(rest, 7)
            Array.Copy(rest, 0, hdr, 1, 7)
            Dim len = (CInt(hdr(2)) << 8) Or hdr(3)
            If len < 8 Then Throw New InvalidDataException("bad TDS packet length")
            Dim body(len - 9) As Byte
            ReadExactly(body, len - 8)
            If first Then
                type = hdr(0)
                firstStatus = hdr(1)
                first = False
            End If
            ms.Write(body, 0, body.Length)
            If (hdr(1) And &H1) <> 0 Then Exit While
        End While
        Return ms.ToArray()
    End Function

    Private Sub Send(b As TokenBuffer, Optional type As Byte = PktReply)
        Dim data = b.ToArray()
        Dim max = packetSize - 8
        Dim off = 0
        Do
            Dim n = Math.Min(max, data.Length - off)
            Dim last = off + n >= data.Length
            Dim pkt(n + 7) As Byte
            pkt(0) = type
            pkt(1) = If(last, CByte(1), CByte(0))
            pkt(2) = CByte((n + 8) >> 8)
            pkt(3) = CByte((n + 8) And &HFF)
            pkt(4) = CByte(spid >> 8)
            pkt(5) = CByte(spid And &HFF)
            pkt(6) = packetId
            pkt(7) = 0
            packetId = CByte((packetId + 1) And &HFF)
            Array.Copy(data, off, pkt, 8, n)
            stream.Write(pkt, 0, pkt.Length)
            off += n
            If last Then Exit Do
        Loop
        stream.Flush()
    End Sub

    ' ---------------- PRELOGIN and LOGIN7 ----------------

    Private Sub Prelogin(payload As Byte())
        ' read what the client asks, for the trace: an encryption request it cannot have
        Dim i = 0
        While i + 4 < payload.Length AndAlso payload(i) <> &HFF
            Dim tokenType = payload(i)
            Dim off = (CInt(payload(i + 1)) << 8) Or payload(i + 2)
            Dim len = (CInt(payload(i + 3)) << 8) Or payload(i + 4)
            If tokenType = 1 AndAlso len >= 1 AndAlso off < payload.Length Then Log("PRELOGIN: client encryption option " & payload(off))
            i += 5
        End While
        ' VERSION 11.0.2100, ENCRYPTION NOT_SUP (so no TLS at all), INSTOPT ok, MARS off
        Dim options As New List(Of (Byte, Byte()))
        options.Add((CByte(0), New Byte() {11, 0, &H8, &H34, 0, 0}))
        options.Add((CByte(1), New Byte() {2}))
        options.Add((CByte(2), New Byte() {0}))
        options.Add((CByte(4), New Byte() {0}))
        Dim b As New TokenBuffer
        Dim dataOff = options.Count * 5 + 1
        For Each o In options
            b.Byte1(o.Item1)
            b.Byte1(CByte(dataOff >> 8)) : b.Byte1(CByte(dataOff And &HFF))
            b.Byte1(0) : b.Byte1(CByte(o.Item2.Length))
            dataOff += o.Item2.Length
        Next
        b.Byte1(&HFF)
        For Each o In options
            b.Bytes(o.Item2)
        Next
        Send(b)
    End Sub

    Private Function LoginString(p As Byte(), ibAt As Integer) As String
        Dim ib = BitConverter.ToUInt16(p, ibAt)
        Dim cch = BitConverter.ToUInt16(p, ibAt + 2)
        If cch = 0 OrElse ib + cch * 2 > p.Length Then Return ""
        Return Encoding.Unicode.GetString(p, ib, cch * 2)
    End Function

    ''' <summary>Any user and password is taken; one process serves one database whatever catalog is named.</summary>
    Private Sub Login(p As Byte())
        If p.Length < 94 Then Throw New InvalidDataException("LOGIN7 too short")
        Dim tdsVersion = BitConverter.ToUInt32(p, 4)
        Dim requested = BitConverter.ToInt32(p, 8)
        Dim user = LoginString(p, 40)
        Dim app = LoginString(p, 48)
        Dim dbName = LoginString(p, 68)
        If dbName = "" Then dbName = IO.Path.GetFileNameWithoutExtension(db.FilePath)
        Log("LOGIN7: tds 0x" & tdsVersion.ToString("X8") & ", user '" & user & "', app '" & app & "', database '" & dbName & "', packet size " & requested)
        conn = db.Open()
        exec = New Executor(db, conn)
        Dim b As New TokenBuffer
        EnvString(b, 1, dbName, "master")
        Info(b, 5701, "Changed database context to '" & dbName & "'.")
        ' collation
        b.Byte1(TokEnvChange)
        b.UShort2(CUShort(1 + 1 + Collation.Length + 1))
        b.Byte1(7)
        b.Byte1(CByte(Collation.Length)) : b.Bytes(Collation)
        b.Byte1(0)
        EnvString(b, 2, "us_english", "")
        ' LOGINACK: SQL interface, TDS 7.4 (sent high byte first), program name and version 11.0.2100
        Dim prog = "Microsoft SQL Server"
        b.Byte1(TokLoginAck)
        b.UShort2(CUShort(1 + 4 + 1 + prog.Length * 2 + 4))
        b.Byte1(1)
        b.Bytes(New Byte() {&H74, 0, 0, &H4})
        b.BVarChar(prog)
        b.Bytes(New Byte() {11, 0, &H8, &H34})
        Dim size = If(requested >= 512 AndAlso requested <= 32767, requested, 4096)
        EnvString(b, 4, size.ToString(), "4096")
        WriteDone(b, TokDone, 0, 0, 0)
        Send(b)
        packetSize = size
    End Sub

    Private Sub EnvString(b As TokenBuffer, type As Byte, newValue As String, oldValue As String)
        b.Byte1(TokEnvChange)
        b.UShort2(CUShort(1 + 1 + newValue.Length * 2 + 1 + oldValue.Length * 2))
        b.Byte1(type)
        b.BVarChar(newValue)
        b.BVarChar(oldValue)
    End Sub

    Private Sub Info(b As TokenBuffer, number As Integer, msg As String)
        Message(b, TokInfo, number, 1, 0, msg)
    End Sub

    Private Sub Message(b As TokenBuffer, token As Byte, number As Integer, state As Byte, cls As Byte, msg As String)
        If msg.Length > 4000 Then msg = msg.Substring(0, 4000)
        Dim inner As New TokenBuffer
        inner.Int4(number)
        inner.Byte1(state)
        inner.Byte1(cls)
        inner.UsVarChar(msg)
        inner.BVarChar(ServerName)
        inner.BVarChar("")
        ' The line number is always 1 and the procedure name always empty, whereas SQL Server
        ' reports the procedure and the line where the message arose.
        inner.Int4(1)
        b.Byte1(token)
        b.UShort2(CUShort(inner.Length))
        b.Bytes(inner.ToArray())
    End Sub

    Private Sub WriteDone(b As TokenBuffer, token As Byte, status As UShort, curCmd As UShort, count As Long)
        b.Byte1(token)
        b.UShort2(status)
        b.UShort2(curCmd)
        b.Long8(Math.Max(0, count))
    End Sub

    ' ---------------- requests ----------------

    Private Sub RequireLogin()
        If exec Is Nothing Then Throw New InvalidDataException("request before LOGIN7")
    End Sub

    ''' <summary>Skips ALL_HEADERS (transaction descriptor, outstanding requests, trace).</summary>
    Private Shared Function SkipAllHeaders(p As Byte()) As Integer
        If p.Length < 4 Then Return 0
        Dim total = BitConverter.ToInt32(p, 0)
        ' a batch without headers starts with text, whose first four bytes make no small length
        If total >= 4 AndAlso total <= p.Length AndAlso total < 1024 Then Return total
        Return 0
    End Function

    Private Sub SqlBatch(p As Byte())
        RequireLogin()
        Dim start = SkipAllHeaders(p)
        Dim sql = Encoding.Unicode.GetString(p, start, p.Length - start)
        Log("batch: " & sql)
        Dim outs As List(Of Outcome)
        ' Every session locks the same db.Gate, so one session's request waits for any other
        ' session's request to finish, whereas SQL Server runs sessions side by side and makes
        ' them wait only on conflicting locks.
        SyncLock db.Gate
            outs = exec.RunTopBatch(sql, Nothing, TokDone)
        End SyncLock
        If outs.Count = 0 OrElse outs(outs.Count - 1).DoneToken <> TokDone Then outs.Add(New Outcome With {.DoneToken = TokDone})
        SendOutcomes(outs)
    End Sub

    Private Sub TransMgr(p As Byte())
        RequireLogin()
        Dim r As New PayloadReader(p, SkipAllHeaders(p))
        Dim kind = r.UShort2()
        Log("transaction manager request " & kind)
        Dim o As Outcome
        SyncLock db.Gate
            o = exec.TransactionRequest(kind)
        End SyncLock
        SendOutcomes(New List(Of Outcome) From {o})
    End Sub

    Private Class RpcParam
        Public Name As String
        Public Value As Object
    End Class

    Private Sub Rpc(p As Byte())
        RequireLogin()
        Dim r As New PayloadReader(p, SkipAllHeaders(p))
        Dim outs As New List(Of Outcome)
        While r.Remaining > 0
            Dim nameLen = r.UShort2()
            Dim procName As String
            Dim procId As Integer = -1
            If nameLen = &HFFFF Then
                procId = r.UShort2()
                procName = Nothing
            Else
                procName = r.Ucs2(nameLen)
            End If
            r.UShort2() ' option flags
            Dim ps As New List(Of RpcParam)
            While r.Remaining > 0 AndAlso r.Peek() <> &H80 AndAlso r.Peek() <> &HFF AndAlso r.Peek() <> &HFE
                Dim rp As New RpcParam With {.Name = r.BVarChar()}
                ' The parameter flags are dropped and no RETURNVALUE token is ever written, so a
                ' parameter passed for output gets no value back as it would from SQL Server.
                r.Byte1() ' status flags (by reference = output)
                rp.Value = ReadTypedValue(r)
                ps.Add(rp)
            End While
            If r.Remaining > 0 Then r.Byte1() ' batch separator
            Log("rpc " & If(procName, "#" & procId) & ": " & String.Join(", ", ps.Select(Function(x) x.Name & "=" & Convert.ToString(x.Value, Globalization.CultureInfo.InvariantCulture))))
            SyncLock db.Gate
                outs.AddRange(RunRpc(procName, procId, ps))
            End SyncLock
        End While
        If outs.Count = 0 Then outs.Add(New Outcome With {.DoneToken = TokDone})
        SendOutcomes(outs)
    End Sub

    Private Function RunRpc(procName As String, procId As Integer, ps As List(Of RpcParam)) As List(Of Outcome)
        Dim isExecuteSql = procId = 10 OrElse (procName IsNot Nothing AndAlso procName.TrimStart("["c).StartsWith("sp_executesql", StringComparison.OrdinalIgnoreCase))
        If isExecuteSql Then
            If ps.Count = 0 OrElse Not TypeOf ps(0).Value Is String Then
                Return exec.RpcError("Procedure expects parameter '@statement' of type 'ntext/nchar/nvarchar'.", 214)
            End If
            Dim stmt = DirectCast(ps(0).Value, String)
            Dim bound As New Dictionary(Of String, Object)
            ' Unnamed values (FreeTDS's ODBC driver sends them so) take the declared names in order, as SQL Server binds them.
            Dim decl = Text.RegularExpressions.Regex.Matches(If(ps.Count > 1, Convert.ToString(ps(1).Value), ""), "@\w+")
            For k = 2 To ps.Count - 1
                Dim n = ps(k).Name.ToLowerInvariant()
                If n = "" AndAlso k - 2 < decl.Count Then n = decl(k - 2).Value.ToLowerInvariant()
                If Not n.StartsWith("@") Then n = "@" & n
                bound(n) = ToSqliteValue(ps(k).Value)
            Next
            Return exec.RunExecuteSql(stmt, bound)
        End If
        ' Among the procedures called by number, only 10 (sp_executesql) is served. SQL Server
        ' also takes other system procedures by number, such as sp_prepare, sp_execute and
        ' sp_prepexec, which get error 50000 here.
        If procName Is Nothing Then
            Return exec.RpcError("The SQL Server stand-in does not support system procedure #" & procId & ".", 50000)
        End If
        Dim name = procName
        If name.Contains("."c) Then name = name.Substring(name.LastIndexOf("."c) + 1)
        name = name.Trim("["c, "]"c)
        Dim positional As New List(Of Object)
        Dim named As New Dictionary(Of String, Object)(StringComparer.OrdinalIgnoreCase)
        For Each x In ps
            If x.Name = "" Then
                positional.Add(ToSqliteValue(x.Value))
            Else
                named(If(x.Name.StartsWith("@"), x.Name, "@" & x.Name).ToLowerInvariant()) = ToSqliteValue(x.Value)
            End If
        Next
        Return exec.RunRpcProc(name, positional, named)
    End Function

    ''' <summary>A client's value in the terms SQLite stores and compares.</summary>
    Private Shared Function ToSqliteValue(v As Object) As Object
        Select Case True
            Case v Is Nothing, TypeOf v Is DBNull : Return DBNull.Value
            Case TypeOf v Is DateTime : Return SqlText.FormatDate(DirectCast(v, DateTime))
            Case TypeOf v Is DateTimeOffset : Return SqlText.FormatDate(DirectCast(v, DateTimeOffset).DateTime)
            Case TypeOf v Is Decimal
                Dim d = DirectCast(v, Decimal)
                If d = Decimal.Truncate(d) AndAlso Math.Abs(d) < 9.2E+18D Then Return CLng(d)
                Return CDbl(d)
            Case TypeOf v Is Boolean : Return If(DirectCast(v, Boolean), 1L, 0L)
            Case TypeOf v Is Byte, TypeOf v Is Short, TypeOf v Is Integer : Return Convert.ToInt64(v)
            Case TypeOf v Is Single : Return CDbl(DirectCast(v, Single))
            Case TypeOf v Is Guid : Return DirectCast(v, Guid).ToString()
            Case TypeOf v Is TimeSpan : Return DirectCast(v, TimeSpan).ToString()
            Case Else : Return v
        End Select
    End Function

    ''' <summary>TYPE_INFO then the value, for an RPC parameter.</summary>
    Private Shared Function ReadTypedValue(r As PayloadReader) As Object
        Dim t = r.Byte1()
        Select Case t
            Case &H1F : Return DBNull.Value                          ' NULL
            Case &H30 : Return r.Byte1()                             ' tinyint
            Case &H32 : Return r.Byte1() <> 0                        ' bit
            Case &H34 : Return BitConverter.ToInt16(r.Take(2), 0)    ' smallint
            Case &H38 : Return r.Int4()                              ' int
            Case &H7F : Return r.Long8()                             ' bigint
            Case &H3B : Return CDbl(BitConverter.ToSingle(r.Take(4), 0))
            Case &H3E : Return BitConverter.ToDouble(r.Take(8), 0)
            Case &H3C : Return ReadMoney(r, 8)
            Case &H7A : Return ReadMoney(r, 4)
            Case &H3D : Return ReadDateTime(r, 8)
            Case &H3A : Return ReadDateTime(r, 4)
            Case TypeIntN, &H68, &H6D, &H6E, &H6F, &H24
                r.Byte1() ' max length
                Dim len = r.Byte1()
                If len = 0 Then Return DBNull.Value
                Select Case t
                    Case TypeIntN
                        Select Case len
                            Case 1 : Return r.Byte1()
                            Case 2 : Return BitConverter.ToInt16(r.Take(2), 0)
                            Case 4 : Return r.Int4()
                            Case Else : Return r.Long8()
                        End Select
                    Case &H68 : Return r.Byte1() <> 0
                    Case &H6D : Return If(len = 4, CDbl(BitConverter.ToSingle(r.Take(4), 0)), BitConverter.ToDouble(r.Take(8), 0))
                    Case &H6E : Return ReadMoney(r, len)
                    Case &H6F : Return ReadDateTime(r, len)
                    Case Else : Return New Guid(r.Take(16))
                End Select
            Case TypeDecimalN, TypeNumericN, &H37, &H3F
                r.Byte1() ' max length
                r.Byte1() ' precision
                Dim scale = r.Byte1()
                Dim len = r.Byte1()
                If len = 0 Then Return DBNull.Value
                Dim sign = r.Byte1()
                Dim mag = r.Take(len - 1)
                Dim bi As New BigInteger(mag.Concat(New Byte() {0}).ToArray())
                Dim d = CDec(bi) / CDec(BigInteger.Pow(10, scale))
                d = Decimal.Round(d, scale)
                Return If(sign = 0, -d, d)
            Case &H28                                                  ' date
                Dim len = r.Byte1()
                If len = 0 Then Return DBNull.Value
                Return New DateTime(1, 1, 1).AddDays(Days3(r))
            Case &H29, &H2A, &H2B                                      ' time, datetime2, datetimeoffset
                Dim scale = r.Byte1()
                Dim len = r.Byte1()
                If len = 0 Then Return DBNull.Value
                Dim timeLen = If(scale <= 2, 3, If(scale <= 4, 4, 5))
                Dim tb = r.Take(timeLen).Concat(New Byte(7 - timeLen) {}).ToArray()
                Dim units = BitConverter.ToInt64(tb, 0)
                Dim time = TimeSpan.FromTicks(units * CLng(Math.Pow(10, 7 - scale)))
                If t = &H29 Then Return time
                Dim d = New DateTime(1, 1, 1).AddDays(Days3(r)).Add(time)
                ' The offset is added to the time and then dropped, so a plain DateTime comes
                ' back, unlike SQL Server's datetimeoffset, which keeps the offset with the value.
                If t = &H2B Then
                    Dim offsetMin = BitConverter.ToInt16(r.Take(2), 0)
                    Return d.AddMinutes(offsetMin)   ' sent as UTC
                End If
                Return d
            Case TypeNVarChar, &HEF, &HA7, &HAF, TypeBigVarBinary, &HAD
                Dim maxLen = r.UShort2()
                Dim isText = t = TypeNVarChar OrElse t = &HEF OrElse t = &HA7 OrElse t = &HAF
                If isText Then r.Take(5) ' collation
                Dim data As Byte()
                If maxLen = &HFFFF Then
                    data = ReadPlp(r)
                Else
                    Dim len = r.UShort2()
                    If len = &HFFFF Then Return DBNull.Value
                    data = r.Take(len)
                End If
                If data Is Nothing Then Return DBNull.Value
                If t = TypeNVarChar OrElse t = &HEF Then Return Encoding.Unicode.GetString(data)
                ' Non-Unicode text is always decoded as Latin-1 (code page 28591) here, whereas
                ' SQL Server uses the code page of the collation sent with the parameter.
                If t = &HA7 OrElse t = &HAF Then Return Encoding.GetEncoding(28591).GetString(data)
                Return data
            Case &H63, &H23, &H22                                      ' ntext, text, image
                r.Int4() ' max length
                If t <> &H22 Then r.Take(5)
                Dim len = r.Int4()
                If len = -1 Then Return DBNull.Value
                Dim data = r.Take(len)
                If t = &H63 Then Return Encoding.Unicode.GetString(data)
                If t = &H23 Then Return Encoding.GetEncoding(28591).GetString(data)
                Return data
            Case Else
                Throw New InvalidDataException("RPC parameter of TDS type 0x" & t.ToString("X2") & " is not supported by the stand-in")
        End Select
    End Function

    Private Shared Function Days3(r As PayloadReader) As Integer
        Dim b = r.Take(3)
        Return b(0) Or (CInt(b(1)) << 8) Or (CInt(b(2)) << 16)
    End Function

    Private Shared Function ReadMoney(r As PayloadReader, len As Integer) As Decimal
        If len = 4 Then Return CDec(r.Int4()) / 10000D
        Dim hi = r.Int4()
        Dim lo = r.UInt4()
        Return CDec((CLng(hi) << 32) Or lo) / 10000D
    End Function

    Private Shared Function ReadDateTime(r As PayloadReader, len As Integer) As DateTime
        Dim baseDate = New DateTime(1900, 1, 1)
        If len = 4 Then
            Dim days = r.UShort2()
            Dim mins = r.UShort2()
            Return baseDate.AddDays(days).AddMinutes(mins)
        End If
        Dim d = r.Int4()
        Dim ticks = r.UInt4()
        Return baseDate.AddDays(d).AddMilliseconds(Math.Round(ticks * 10.0 / 3.0))
    End Function

    Private Shared Function ReadPlp(r As PayloadReader) As Byte()
        Dim total = r.ULong8()
        If total = &HFFFFFFFFFFFFFFFFUL Then Return Nothing
        Dim ms As New MemoryStream
        While True
            Dim chunk = r.UInt4()
            If chunk = 0 Then Exit While
            Dim bytes = r.Take(CInt(chunk))
            ms.Write(bytes, 0, bytes.Length)
        End While
        Return ms.ToArray()
    End Function

    ' ---------------- responses ----------------

    Private Sub SendOutcomes(outs As List(Of Outcome))
        Dim b As New TokenBuffer
        For idx = 0 To outs.Count - 1
            Dim o = outs(idx)
            For Each env In o.EnvChanges
                b.Bytes(env)
            Next
            For Each m In o.Infos
                Info(b, 0, m)
            Next
            If o.ErrorMessage IsNot Nothing Then
                Log("error " & o.ErrorNumber & ": " & o.ErrorMessage)
                Message(b, TokError, o.ErrorNumber, 1, o.ErrorClass, o.ErrorMessage)
            End If
            If o.Columns IsNot Nothing Then
                WriteColMetadata(b, o.Columns)
                For Each row In o.Rows
                    WriteRow(b, o.Columns, row)
                Next
            End If
            If o.ReturnStatus Then
                b.Byte1(TokReturnStatus)
                ' The return status is always 0, whereas SQL Server sends the value the procedure
                ' returned.
                b.Int4(0)
            End If
            Dim status As UShort = 0
            If idx < outs.Count - 1 Then status = status Or DoneMore
            If o.Count >= 0 AndAlso Not exec.NoCount Then status = status Or DoneCount
            If o.ErrorMessage IsNot Nothing Then status = status Or DoneError
            If exec.InTransaction Then status = status Or DoneInXact
            WriteDone(b, o.DoneToken, status, o.CurCmd, If(o.Count >= 0, o.Count, 0))
        Next
        Send(b)
    End Sub

    Private Shared Function IsPlp(t As SqlType) As Boolean
        Return (t.Kind = "nvarchar" OrElse t.Kind = "varbinary") AndAlso t.Length = -1
    End Function

    Private Sub WriteColMetadata(b As TokenBuffer, cols As List(Of OutColumn))
        b.Byte1(TokColMetadata)
        b.UShort2(CUShort(cols.Count))
        For Each c In cols
            b.UInt4(0) ' user type
            ' Every column is flagged nullable and updatable, and never computed or hidden,
            ' whereas SQL Server reports each column's real nullability and updatability.
            Dim flags As UShort = &H1 Or &H4US ' nullable, updatable
            If c.Identity Then flags = flags Or &H10US
            b.UShort2(flags)
            Dim t = c.Type
            Select Case t.Kind
                Case "nvarchar"
                    b.Byte1(TypeNVarChar)
                    If IsPlp(t) Then
                        b.UShort2(&HFFFF)
                    Else
                        b.UShort2(CUShort(If(t.Length <= 0 OrElse t.Length > 4000, 4000, t.Length) * 2))
                    End If
                    b.Bytes(Collation)
                Case "varbinary"
                    b.Byte1(TypeBigVarBinary)
                    b.UShort2(If(IsPlp(t), &HFFFFUS, CUShort(If(t.Length <= 0 OrElse t.Length > 8000, 8000, t.Length))))
                Case "int" : b.Byte1(TypeIntN) : b.Byte1(4)
                Case "bigint" : b.Byte1(TypeIntN) : b.Byte1(8)
                Case "smallint" : b.Byte1(TypeIntN) : b.Byte1(2)
                Case "tinyint" : b.Byte1(TypeIntN) : b.Byte1(1)
                Case "bit" : b.Byte1(TypeBitN) : b.Byte1(1)
                Case "float" : b.Byte1(TypeFltN) : b.Byte1(8)
                Case "money" : b.Byte1(TypeMoneyN) : b.Byte1(8)
                Case "datetime" : b.Byte1(TypeDateTimeN) : b.Byte1(8)
                Case "decimal"
                    b.Byte1(TypeDecimalN) : b.Byte1(17) : b.Byte1(t.Precision) : b.Byte1(t.Scale)
                Case Else
                    Throw New InvalidOperationException("no TDS type for " & t.Kind)
            End Select
            b.BVarChar(c.Name)
        Next
    End Sub

    Private Sub WriteRow(b As TokenBuffer, cols As List(Of OutColumn), row As Object())
        b.Byte1(TokRow)
        For i = 0 To cols.Count - 1
            Dim t = cols(i).Type
            Dim v = row(i)
            Dim isNull = v Is Nothing OrElse TypeOf v Is DBNull
            Select Case t.Kind
                Case "nvarchar", "varbinary"
                    Dim data As Byte() = Nothing
                    If Not isNull Then data = If(t.Kind = "nvarchar", Encoding.Unicode.GetBytes(CStr(v)), DirectCast(v, Byte()))
                    If IsPlp(t) Then
                        If isNull Then
                            b.ULong8(&HFFFFFFFFFFFFFFFFUL)
                        Else
                            b.ULong8(CULng(data.Length))
                            If data.Length > 0 Then
                                b.UInt4(CUInt(data.Length))
                                b.Bytes(data)
                            End If
                            b.UInt4(0)
                        End If
                    ElseIf isNull Then
                        b.UShort2(&HFFFF)
                    Else
                        b.UShort2(CUShort(data.Length))
                        b.Bytes(data)
                    End If
                Case "int", "bigint", "smallint", "tinyint"
                    If isNull Then b.Byte1(0) : Continue For
                    Select Case t.Kind
                        Case "int" : b.Byte1(4) : b.Int4(CInt(v))
                        Case "bigint" : b.Byte1(8) : b.Long8(CLng(v))
                        Case "smallint" : b.Byte1(2) : b.Bytes(BitConverter.GetBytes(CShort(v)))
                        Case Else : b.Byte1(1) : b.Byte1(CByte(v))
                    End Select
                Case "bit"
                    If isNull Then b.Byte1(0) Else b.Byte1(1) : b.Byte1(If(CBool(v), CByte(1), CByte(0)))
                Case "float"
                    If isNull Then b.Byte1(0) Else b.Byte1(8) : b.Bytes(BitConverter.GetBytes(CDbl(v)))
                Case "money"
                    If isNull Then
                        b.Byte1(0)
                    Else
                        Dim m = CLng(Decimal.Round(CDec(v) * 10000D))
                        b.Byte1(8)
                        b.Int4(CInt(m >> 32))
                        b.UInt4(CUInt(m And &HFFFFFFFFL))
                    End If
                Case "datetime"
                    If isNull Then
                        b.Byte1(0)
                    Else
                        Dim d = CDate(v)
                        Dim days = CInt((d.Date - New DateTime(1900, 1, 1)).TotalDays)
                        Dim ticks = CLng(Math.Round(d.TimeOfDay.Ticks / 10000000.0 * 300.0))
                        If ticks >= 300L * 86400L Then
                            days += 1
                            ticks = 0
                        End If
                        b.Byte1(8)
                        b.Int4(days)
                        b.UInt4(CUInt(ticks))
                    End If
                Case "decimal"
                    If isNull Then
                        b.Byte1(0)
                    Else
                        Dim d = CDec(v)
                        Dim scaled = Decimal.Round(Math.Abs(d) * CDec(Math.Pow(10, t.Scale)))
                        Dim bytes = New BigInteger(scaled).ToByteArray()
                        Dim mag(15) As Byte
                        Array.Copy(bytes, mag, Math.Min(16, bytes.Length))
                        b.Byte1(17)
                        b.Byte1(If(d < 0, CByte(0), CByte(1)))
                        b.Bytes(mag)
                    End If
            End Select
        Next
    End Sub
End Class

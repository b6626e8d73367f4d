' Stand-in for SQL Server, written for this project (not Microsoft code): one client connection
' speaking TDS 7.4 as Mono's System.Data.SqlClient does. PRELOGIN (encryption not supported),
' LOGIN7 (the database named there is opened; user and password are accepted), SQLBatch, RPC
' (sp_executesql, id 10 or by name, and stored procedures by name), ATTENTION, the reset-connection
' flag. Answers result sets (COLMETADATA/ROW), DONE/DONEINPROC/DONEPROC with row counts,
' RETURNSTATUS, ENVCHANGE and ERROR tokens. Outgoing messages are split at the negotiated packet size.
Imports System.Collections.Generic
Imports System.IO
Imports System.Net.Sockets
Imports System.Text

Friend Class TdsConnection
    Private ReadOnly client As TcpClient, net As NetworkStream, folder As String
    Private session As Session, loginDb As String, reset As Boolean
    Private packetSize As Integer = 4096, packetId As Integer = 1

    Public Sub New(c As TcpClient, dataFolder As String)
        client = c : net = c.GetStream() : folder = dataFolder
    End Sub

    Public Sub Run()
        Try
            Do
                Dim typ As Integer, data As Byte() = Nothing
                If Not ReadMessage(typ, data) Then Exit Do
                ' Only the database is restored on a reset, unlike SQL Server's connection reset,
                ' which also drops temporary tables and restores SET options.
                If reset AndAlso session IsNot Nothing AndAlso session.Database <> loginDb Then session.Use(loginDb)
                Select Case typ
                    Case &H12 : Send(Prelogin())
                    Case &H10 : Send(Login(data))
                    Case 1
                        Dim h = BitConverter.ToInt32(data, 0)
                        Send(Encode(session.ExecuteBatch(Encoding.Unicode.GetString(data, h, data.Length - h), Nothing), False, False))
                    Case 3 : Send(Rpc(data))
                    Case 6 : Send(Tokens(Sub(w) Done(w, &HFD, &H20, 0, 0)))
                    Case Else
                        Send(Encode(New List(Of Result) From {New Result With {.Err = "The SQL Server stand-in does not handle TDS message type " & typ & "."}}, False, False))
                End Select
            Loop
        Catch ex As Exception When TypeOf ex Is IOException OrElse TypeOf ex Is ObjectDisposedException OrElse TypeOf ex Is SocketException
        Finally
            If session IsNot Nothing Then session.Dispose()
            client.Close()
        End Try
    End Sub

    ' ---- packets ----
    Private Function ReadFully(n As Integer) As Byte()
        Dim b(n - 1) As Byte, got = 0
        While got < n
            Dim k = net.Read(b, got, n - got)
            If k <= 0 Then Return Nothing
            got += k
        End While
        Return b
    End Function

    Private Function ReadMessage(ByRef typ As Integer, ByRef data As Byte()) As Boolean
        Dim ms As New MemoryStream, first = True
        Do
            Dim h = ReadFully(8)
            If h Is Nothing Then Return False
            If first Then reset = (h(1) And &H18) <> 0 : first = False
            typ = h(0)
            Dim body = ReadFully(h(2) * 256 + h(3) - 8)
            If body Is Nothing Then Return False
            ms.Write(body, 0, body.Length)
            If (h(1) And 1) <> 0 Then Exit Do
        Loop
        data = ms.ToArray()
        Return True
    End Function

    Private Sub Send(payload As Byte())
        Dim off = 0
        Do
            Dim n = Math.Min(packetSize - 8, payload.Length - off), last = off + n >= payload.Length
            Dim p(n + 7) As Byte
            p(0) = 4 : p(1) = If(last, 1, 0) : p(2) = CByte((n + 8) >> 8) : p(3) = CByte((n + 8) And 255) : p(5) = 51
            p(6) = CByte(packetId) : packetId = (packetId + 1) Mod 256
            Array.Copy(payload, off, p, 8, n)
            net.Write(p, 0, p.Length)
            off += n
            If last Then Exit Do
        Loop
    End Sub

    Private Shared Function Tokens(write As Action(Of BinaryWriter)) As Byte()
        Dim ms As New MemoryStream
        Using w As New BinaryWriter(ms, Encoding.Unicode)
            write(w)
        End Using
        Return ms.ToArray()
    End Function

    ' ---- handshake ----
    Private Shared Function Prelogin() As Byte()
        ' VERSION, ENCRYPTION = not supported, INSTOPT, THREADID, MARS off
        Dim opts = {New Byte() {15, 0, 7, &HD0, 0, 0}, New Byte() {2}, New Byte() {0}, New Byte() {}, New Byte() {0}}
        ' ENCRYPTION is answered as not supported here, unlike SQL Server, which can negotiate TLS
        ' in this exchange.
        Return Tokens(Sub(w)
                          Dim off = 5 * opts.Length + 1
                          For i = 0 To opts.Length - 1
                              w.Write(CByte(i)) : w.Write(CByte(off >> 8)) : w.Write(CByte(off And 255))
                              w.Write(CByte(0)) : w.Write(CByte(opts(i).Length)) : off += opts(i).Length
                          Next
                          w.Write(CByte(&HFF))
                          For Each o In opts : w.Write(o) : Next
                      End Sub)
    End Function

    Private Function Login(d As Byte()) As Byte()
        Dim size = BitConverter.ToInt32(d, 8)
        If size < 512 OrElse size > 32767 Then size = 4096
        ' The user name and password in LOGIN7 are never read or checked, unlike SQL Server, which
        ' refuses a failed login with error 18456.
        loginDb = Encoding.Unicode.GetString(d, BitConverter.ToUInt16(d, 68), 2 * BitConverter.ToUInt16(d, 70))
        If loginDb = "" Then loginDb = "master"
        Try
            session = New Session(folder, loginDb)
        Catch ex As Exception
            Return Encode(New List(Of Result) From {New Result With {.ErrNum = 4060, .Err = "Cannot open database """ & loginDb & """ requested by the login. " & ex.Message}}, False, False)
        End Try
        Dim resp = Tokens(Sub(w)
                              EnvChange(w, 1, loginDb, "master")
                              w.Write(New Byte() {&HE3, 8, 0, 7, 5, 9, 4, &HD0, 0, &H34, 0})   ' collation
                              Dim ack = Tokens(Sub(a)
                                                   ' The server name and version in this LOGINACK are
                                                   ' fixed values, where SQL Server reports its own.
                                                   a.Write(New Byte() {1, &H74, 0, 0, 4}) : BVarChar(a, "SQL Server stand-in") : a.Write(New Byte() {15, 0, 0, 0})
                                               End Sub)
                              w.Write(CByte(&HAD)) : w.Write(CUShort(ack.Length)) : w.Write(ack)
                              EnvChange(w, 4, size.ToString(), "4096")
                              Done(w, &HFD, 0, 0, 0)
                          End Sub)
        packetSize = size
        Return resp
    End Function

    ' ---- RPC ----
    Private Function Rpc(d As Byte()) As Byte()
        Dim pos = BitConverter.ToInt32(d, 0), ms As New MemoryStream
        While pos < d.Length
            Dim nl = BitConverter.ToUInt16(d, pos), name As String
            pos += 2
            If nl = &HFFFF Then
                Dim id = BitConverter.ToUInt16(d, pos)
                ' Only procedure id 10 (sp_executesql) is mapped; other ids, such as sp_prepare or
                ' sp_execute, are refused below with error 2812, whereas SQL Server runs them.
                name = If(id = 10, "sp_executesql", "#" & id) : pos += 2
            Else
                name = Encoding.Unicode.GetString(d, pos, nl * 2) : pos += nl * 2
            End If
            pos += 2
            Dim named As New Dictionary(Of String, Object), positional As New List(Of Object)
            Dim results As List(Of Result) = Nothing
            Try
                While pos < d.Length AndAlso d(pos) <> &H80 AndAlso d(pos) <> &HFF
                    Dim pn = Encoding.Unicode.GetString(d, pos + 1, d(pos) * 2)
                    ' The status byte is skipped, so OUTPUT parameters are treated as plain input
                    ' and no RETURNVALUE token comes back, unlike SQL Server.
                    pos += 2 + d(pos) * 2   ' name, status flags
                    Dim v = ReadValue(d, pos)
                    If pn = "" Then positional.Add(v) Else named(pn.ToLowerInvariant()) = v
                End While
                If name.StartsWith("#") Then Throw New StandInException(2812, "The SQL Server stand-in does not handle RPC procedure id " & name.Substring(1) & ".")
            Catch ex As Exception
                results = New List(Of Result) From {New Result With {.Err = ex.Message, .ErrNum = If(TypeOf ex Is StandInException, 2812, 50000)}}
                pos = d.Length
            End Try
            If results Is Nothing Then results = session.CallProc(name, named, positional)
            pos += 1
            Dim b = Encode(results, True, pos < d.Length)
            ms.Write(b, 0, b.Length)
        End While
        Return ms.ToArray()
    End Function

    Private Shared Function ReadValue(d As Byte(), ByRef pos As Integer) As Object
        Dim t = d(pos), len As Integer, scale = 0
        pos += 1
        Dim fixedAt = Array.IndexOf(New Byte() {&H30, &H32, &H34, &H38, &H7F, &H3B, &H3E, &H3D, &H3A, &H3C, &H7A}, t)
        If fixedAt >= 0 Then
            len = {1, 1, 2, 4, 8, 4, 8, 8, 4, 8, 4}(fixedAt)
            t = {&H26, &H68, &H26, &H26, &H26, &H6D, &H6D, &H6F, &H6F, &H6E, &H6E}(fixedAt)
        Else
            Select Case t
                Case &H26, &H68, &H6D, &H6E, &H6F, &H24 : pos += 1
                Case &H6A, &H6C : scale = d(pos + 2) : pos += 3
                Case &H29, &H2A, &H2B : scale = d(pos) : pos += 1
                Case &H28
                Case &HA5, &HAD, &HA7, &HAF, &HE7, &HEF
                    Dim max = BitConverter.ToUInt16(d, pos)
                    pos += If(t = &HA5 OrElse t = &HAD, 2, 7)
                    Dim bytes As Byte()
                    If max = &HFFFF Then
                        If BitConverter.ToUInt64(d, pos) = ULong.MaxValue Then pos += 8 : Return DBNull.Value
                        pos += 8
                        Dim ms As New MemoryStream
                        Do
                            Dim n = BitConverter.ToInt32(d, pos)
                            pos += 4
                            If n = 0 Then Exit Do
                            ms.Write(d, pos, n) : pos += n
                        Loop
                        bytes = ms.ToArray()
                    Else
                        len = BitConverter.ToUInt16(d, pos) : pos += 2
                        If len = &HFFFF Then Return DBNull.Value
                        bytes = New Byte(len - 1) {}
                        Array.Copy(d, pos, bytes, 0, len) : pos += len
                    End If
                    If t = &HA5 OrElse t = &HAD Then Return bytes
                    Return If(t >= &HE7, Encoding.Unicode, Encoding.GetEncoding(1252)).GetString(bytes)
                Case &H22, &H23, &H63
                    pos += If(t = &H22, 4, 9)
                    len = BitConverter.ToInt32(d, pos) : pos += 4
                    If len < 0 Then Return DBNull.Value
                    Dim s = pos
                    pos += len
                    If t = &H22 Then Return New ArraySegment(Of Byte)(d, s, len).ToArray()
                    Return If(t = &H63, Encoding.Unicode, Encoding.GetEncoding(1252)).GetString(d, s, len)
                Case Else
                    Throw New NotSupportedException("The SQL Server stand-in does not handle parameters of TDS type 0x" & t.ToString("X2") & ".")
            End Select
            len = d(pos) : pos += 1
            If len = 0 Then Return DBNull.Value
        End If
        Dim p = pos
        pos += len
        Select Case t
            Case &H26 : Return If(len = 1, CObj(d(p)), If(len = 2, CObj(BitConverter.ToInt16(d, p)), If(len = 4, CObj(BitConverter.ToInt32(d, p)), BitConverter.ToInt64(d, p))))
            Case &H68 : Return d(p) <> 0
            Case &H6D : Return If(len = 4, CDbl(BitConverter.ToSingle(d, p)), BitConverter.ToDouble(d, p))
            Case &H6E : Return If(len = 4, BitConverter.ToInt32(d, p), (CLng(BitConverter.ToInt32(d, p)) << 32) Or BitConverter.ToUInt32(d, p + 4)) / 10000D
            Case &H6F
                If len = 4 Then Return New DateTime(1900, 1, 1).AddDays(BitConverter.ToUInt16(d, p)).AddMinutes(BitConverter.ToUInt16(d, p + 2))
                Return New DateTime(1900, 1, 1).AddDays(BitConverter.ToInt32(d, p)).AddTicks(CLng(Math.Round(BitConverter.ToUInt32(d, p + 4) * 10000000.0 / 300)))
            Case &H24 : Return New Guid(New ArraySegment(Of Byte)(d, p, 16).ToArray())
            Case &H6A, &H6C
                Dim m(11) As Byte
                Array.Copy(d, p + 1, m, 0, Math.Min(12, len - 1))
                Return New Decimal(BitConverter.ToInt32(m, 0), BitConverter.ToInt32(m, 4), BitConverter.ToInt32(m, 8), d(p) = 0, CByte(scale))
            Case Else   ' date, time, datetime2, datetimeoffset
                Dim tl = If(t = &H28, 0, If(scale <= 2, 3, If(scale <= 4, 4, 5))), ticks As Long = 0
                For i = tl - 1 To 0 Step -1 : ticks = ticks * 256 + d(p + i) : Next
                ticks *= CLng(10 ^ (7 - scale))
                If t = &H29 Then Return New TimeSpan(ticks)
                Dim days = d(p + tl) + d(p + tl + 1) * 256 + d(p + tl + 2) * 65536
                Dim r = New DateTime(1, 1, 1).AddDays(days).AddTicks(ticks)
                Return If(t = &H2B, r.AddMinutes(BitConverter.ToInt16(d, p + tl + 3)), r)
        End Select
    End Function

    ' ---- answers ----
    Private Shared Sub BVarChar(w As BinaryWriter, s As String)
        If s.Length > 255 Then s = s.Substring(0, 255)
        w.Write(CByte(s.Length)) : w.Write(Encoding.Unicode.GetBytes(s))
    End Sub

    Private Shared Sub EnvChange(w As BinaryWriter, typ As Byte, nw As String, old As String)
        w.Write(CByte(&HE3)) : w.Write(CUShort(3 + 2 * (nw.Length + old.Length)))
        w.Write(typ) : BVarChar(w, nw) : BVarChar(w, old)
    End Sub

    Private Shared Sub Done(w As BinaryWriter, tok As Byte, status As Integer, curCmd As Integer, count As Long)
        w.Write(tok) : w.Write(CUShort(status)) : w.Write(CUShort(curCmd)) : w.Write(CULng(Math.Max(count, 0)))
    End Sub

    Private Shared Sub Plp(w As BinaryWriter, b As Byte())
        w.Write(CULng(b.Length))
        If b.Length > 0 Then w.Write(CUInt(b.Length)) : w.Write(b)
        w.Write(0UI)
    End Sub

    ' Tokens for the results of one batch or one RPC (inProc: DONEINPROC, RETURNSTATUS, DONEPROC).
    Private Shared Function Encode(results As List(Of Result), inProc As Boolean, more As Boolean) As Byte()
        Return Tokens(
            Sub(w)
                Dim tok As Byte = If(inProc, &HFF, &HFD), failed = False
                For idx = 0 To results.Count - 1
                    Dim r = results(idx), st = If(idx < results.Count - 1 OrElse inProc OrElse more, 1, 0)
                    If r.NewDb IsNot Nothing Then EnvChange(w, 1, r.NewDb, r.OldDb)
                    If r.Err IsNot Nothing Then
                        Dim msg = If(r.Err.Length > 4000, r.Err.Substring(0, 4000), r.Err)
                        Dim body = Tokens(Sub(e)
                                              e.Write(r.ErrNum) : e.Write(CByte(1)) : e.Write(CByte(16))
                                              e.Write(CUShort(msg.Length)) : e.Write(Encoding.Unicode.GetBytes(msg))
                                              BVarChar(e, "SqlServerStandIn") : BVarChar(e, "") : e.Write(1I)
                                          End Sub)
                        w.Write(CByte(&HAA)) : w.Write(CUShort(body.Length)) : w.Write(body)
                        Done(w, tok, st Or 2, 0, 0) : failed = True
                        Continue For
                    End If
                    If r.Cols IsNot Nothing Then
                        w.Write(CByte(&H81)) : w.Write(CUShort(r.Cols.Count))
                        For Each c In r.Cols
                            w.Write(0I) : w.Write(CUShort(9))
                            Select Case c.Kind
                                Case "i1" : w.Write(New Byte() {&H26, 1})
                                Case "i2" : w.Write(New Byte() {&H26, 2})
                                Case "i4" : w.Write(New Byte() {&H26, 4})
                                Case "i8" : w.Write(New Byte() {&H26, 8})
                                Case "bit" : w.Write(New Byte() {&H68, 1})
                                Case "f8" : w.Write(New Byte() {&H6D, 8})
                                Case "dec" : w.Write(New Byte() {&H6A, 17, 38, CByte(c.Scale)})
                                Case "dt" : w.Write(New Byte() {&H6F, 8})
                                Case "bin" : w.Write(New Byte() {&HA5, &HFF, &HFF})
                                Case Else : w.Write(New Byte() {&HE7, &HFF, &HFF, 9, 4, &HD0, 0, &H34})
                            End Select
                            BVarChar(w, If(c.Name.Length > 128, c.Name.Substring(0, 128), c.Name))
                        Next
                        For Each row In r.Rows
                            w.Write(CByte(&HD1))
                            For i = 0 To row.Length - 1
                                WriteValue(w, r.Cols(i), row(i))
                            Next
                        Next
                    End If
                    Done(w, tok, st Or If(r.Count >= 0, &H10, 0), If(r.Cols IsNot Nothing, &HC1, 0), r.Count)
                Next
                If inProc Then
                    ' RETURNSTATUS is always 0 here, where SQL Server sends the value the
                    ' procedure returned.
                    w.Write(CByte(&H79)) : w.Write(0I)
                    Done(w, &HFE, If(more, 1, 0) Or If(failed, 2, 0), 0, 0)
                ElseIf results.Count = 0 Then
                    Done(w, &HFD, If(more, 1, 0), 0, 0)
                End If
            End Sub)
    End Function

    Private Shared Sub WriteValue(w As BinaryWriter, c As Col, v As Object)
        If TypeOf v Is DBNull Then
            If c.Kind = "str" OrElse c.Kind = "bin" Then w.Write(ULong.MaxValue) Else w.Write(CByte(0))
            Return
        End If
        Select Case c.Kind
            Case "i1" : w.Write(CByte(1)) : w.Write(CByte(v))
            Case "i2" : w.Write(CByte(2)) : w.Write(CShort(v))
            Case "i4" : w.Write(CByte(4)) : w.Write(CInt(v))
            Case "i8" : w.Write(CByte(8)) : w.Write(CLng(v))
            Case "bit" : w.Write(CByte(1)) : w.Write(CByte(If(CBool(v), 1, 0)))
            Case "f8" : w.Write(CByte(8)) : w.Write(CDbl(v))
            Case "dec"
                Dim x = Decimal.Round(CDec(v), c.Scale)
                Dim bits = Decimal.GetBits(Decimal.Truncate(Math.Abs(x) * CDec(10 ^ c.Scale)))
                w.Write(CByte(17)) : w.Write(CByte(If(x < 0, 0, 1))) : w.Write(bits(0)) : w.Write(bits(1)) : w.Write(bits(2)) : w.Write(0I)
            Case "dt"
                Dim t = CDate(v), days = (t.Date - New DateTime(1900, 1, 1)).Days
                Dim t300 = CLng(Math.Round(t.TimeOfDay.Ticks * 300.0 / TimeSpan.TicksPerSecond))
                If t300 >= 25920000 Then days += 1 : t300 = 0
                w.Write(CByte(8)) : w.Write(days) : w.Write(CUInt(t300))
            Case "bin" : Plp(w, CType(v, Byte()))
            Case Else : Plp(w, Encoding.Unicode.GetBytes(CStr(v)))
        End Select
    End Sub
End Class

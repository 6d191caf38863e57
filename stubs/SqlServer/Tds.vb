' One client connection speaking TDS 7.x ([MS-TDS]): PRELOGIN, LOGIN7, SQL batch, RPC of
' sp_executesql, transaction manager requests and ATTENTION, without encryption.
Imports System.IO
Imports System.Net.Sockets
Imports System.Text

Public Class TdsSession

    ' SQL_Latin1_General_CP1_CI_AS: LCID 0409, case/kana/width insensitive, sort id 52.
    Private Shared ReadOnly Collation As Byte() = {&H9, &H4, &HD0, &H0, &H34}
    Private ReadOnly client As TcpClient
    Private ReadOnly stream As NetworkStream
    Private ReadOnly dbPath As String
    Private db As Engine
    Private packetSize As Integer = 4096
    Private ReadOnly out As New MemoryStream()

    Public Sub New(client As TcpClient, dbPath As String)
        Me.client = client
        Me.stream = client.GetStream()
        Me.dbPath = dbPath
    End Sub

    Public Sub Run()
        Try
            db = New Engine(dbPath)
            Do
                Dim type As Byte
                Dim message = ReadMessage(type)
                If message Is Nothing Then Exit Do
                Select Case type
                    Case &H12 : PreLogin()
                    Case &H10 : Login(message)
                    Case &H1 : Execute(Encoding.Unicode.GetString(message, HeadersLength(message), message.Length - HeadersLength(message)), Nothing, False)
                    Case &H3 : Rpc(message)
                    Case &HE : Transaction(message)
                    Case &H6 : WriteDone(&HFD, &H20, 0, 0) : Send()
                End Select
            Loop
        Catch ex As Exception
            If TypeOf ex IsNot IOException Then Console.Error.WriteLine(ex.ToString())
        Finally
            If db IsNot Nothing Then db.Dispose()
            client.Close()
        End Try
    End Sub

    ' A message may span several packets; the last one has status bit EOM (1).
    Private Function ReadMessage(ByRef type As Byte) As Byte()
        Dim body As New MemoryStream()
        Dim header(7) As Byte
        Do
            If Not ReadFull(header) Then Return Nothing
            type = header(0)
            Dim data((header(2) * 256 + header(3)) - 9) As Byte
            If Not ReadFull(data) Then Return Nothing
            body.Write(data, 0, data.Length)
            If (header(1) And 1) <> 0 Then Return body.ToArray()
        Loop
    End Function

    Private Function ReadFull(buffer As Byte()) As Boolean
        Dim got = 0
        While got < buffer.Length
            Dim n = stream.Read(buffer, got, buffer.Length - got)
            If n = 0 Then Return False
            got += n
        End While
        Return True
    End Function

    ' Sends what was written as tabular result packets (type 4).
    Private Sub Send()
        Dim data = out.ToArray()
        out.SetLength(0)
        Dim offset = 0
        Dim id = 1
        Do
            Dim size = Math.Min(packetSize - 8, data.Length - offset)
            Dim last = offset + size >= data.Length
            Dim packet(size + 7) As Byte
            packet(0) = 4
            packet(1) = CByte(If(last, 1, 0))
            packet(2) = CByte((size + 8) >> 8)
            packet(3) = CByte((size + 8) And &HFF)
            packet(6) = CByte(id And &HFF)
            Array.Copy(data, offset, packet, 8, size)
            stream.Write(packet, 0, packet.Length)
            offset += size
            id += 1
            If last Then Exit Do
        Loop
    End Sub

    Private Sub PreLogin()
        ' Options VERSION, ENCRYPTION (2 = not supported), INSTOPT (0 = instance matches), MARS (0 = off).
        Dim options = {New Byte() {0, &HB, 0, 8, &H34, 0, 0}, New Byte() {1, 2}, New Byte() {2, 0}, New Byte() {4, 0}}
        Dim offset = options.Length * 5 + 1
        For Each opt In options
            WB(opt(0)) : WB(CByte(offset >> 8)) : WB(CByte(offset And &HFF)) : WB(0) : WB(CByte(opt.Length - 1))
            offset += opt.Length - 1
        Next
        WB(&HFF)
        For Each opt In options
            out.Write(opt, 1, opt.Length - 1)
        Next
        Send()
    End Sub

    Private Sub Login(message As Byte())
        Dim version = BitConverter.GetBytes(BitConverter.ToUInt32(message, 4))
        Array.Reverse(version)
        Dim requested = BitConverter.ToInt32(message, 8)
        Dim database = Encoding.Unicode.GetString(message, BitConverter.ToUInt16(message, 68), BitConverter.ToUInt16(message, 70) * 2)
        If database = "" Then database = "POSDATABASE.MDF"

        EnvChange(1, BVarChar(database), BVarChar("master"))
        EnvChange(7, New Byte() {5}.Concat(Collation).ToArray(), New Byte() {0})
        Dim program = BVarChar("Microsoft SQL Server")
        WB(&HAD) : WU16(1 + 4 + program.Length + 4) : WB(1)
        out.Write(version, 0, 4)
        out.Write(program, 0, program.Length)
        out.Write(New Byte() {&HB, 0, 8, &H34}, 0, 4)
        If requested >= 512 Then EnvChange(4, BVarChar(requested.ToString()), BVarChar(packetSize.ToString()))
        WriteDone(&HFD, 0, 0, 0)
        Send()
        If requested >= 512 Then packetSize = requested
    End Sub

    Private Sub Transaction(message As Byte())
        ' TM_BEGIN_XACT 5, TM_COMMIT_XACT 7, TM_ROLLBACK_XACT 8 give ENVCHANGE 8, 9 and 10.
        Dim request = BitConverter.ToUInt16(message, HeadersLength(message))
        Dim descriptor = New Byte() {8, 1, 0, 0, 0, 0, 0, 0, 0}
        Dim sql = If(request = 5, "BEGIN", If(request = 7, "COMMIT", "ROLLBACK"))
        Try
            db.Run(sql, Nothing, New List(Of Result))
            If request = 5 Then EnvChange(8, descriptor, New Byte() {0}) Else EnvChange(If(request = 7, 9, 10), New Byte() {0}, descriptor)
            WriteDone(&HFD, 0, 0, 0)
        Catch ex As Exception
            WriteError(ex)
            WriteDone(&HFD, 2, 0, 0)
        End Try
        Send()
    End Sub

    Private Sub Rpc(message As Byte())
        Dim p = HeadersLength(message)
        Dim nameLength = BitConverter.ToUInt16(message, p)
        p += 2
        Dim proc As String
        If nameLength = &HFFFF Then
            proc = If(BitConverter.ToUInt16(message, p) = 10, "sp_executesql", "procedure " & BitConverter.ToUInt16(message, p))
            p += 2
        Else
            proc = Encoding.Unicode.GetString(message, p, nameLength * 2)
            p += nameLength * 2
        End If
        p += 2 ' option flags
        Dim params As New List(Of KeyValuePair(Of String, Object))
        While p < message.Length
            Dim name = Encoding.Unicode.GetString(message, p + 1, message(p) * 2)
            p += 1 + message(p) * 2 + 1 ' name, status flags
            params.Add(New KeyValuePair(Of String, Object)(name, ReadValue(message, p)))
        End While
        If proc.ToLowerInvariant() <> "sp_executesql" OrElse params.Count = 0 Then
            WriteError(New Exception("Could not find stored procedure '" & proc & "'."))
            WriteDone(&HFE, 2, 0, 0)
            Send()
            Return
        End If
        Execute(CStr(params(0).Value), params.Skip(2).ToList(), True)
    End Sub

    ' Runs a batch: each statement ends with DONE (DONEINPROC inside sp_executesql); an error
    ' ends the batch with an ERROR token and DONE_ERROR.
    Private Sub Execute(sql As String, params As List(Of KeyValuePair(Of String, Object)), inProc As Boolean)
        Dim results As New List(Of Result)
        Dim failure As Exception = Nothing
        Try
            db.Run(sql, params, results)
        Catch ex As Exception
            failure = ex
        End Try
        For i = 0 To results.Count - 1
            Dim r = results(i)
            If r.Columns IsNot Nothing Then
                WriteColumns(r.Columns)
                For Each row In r.Rows
                    WriteRow(r.Columns, row)
                Next
            End If
            Dim more = inProc OrElse failure IsNot Nothing OrElse i < results.Count - 1
            WriteDone(If(inProc, &HFF, &HFD), If(more, 1, 0) Or If(r.Cmd <> 0, &H10, 0), r.Cmd, r.Count)
        Next
        If failure IsNot Nothing Then WriteError(failure)
        If inProc Then
            WB(&H79) : WI32(If(failure Is Nothing, 0, -6))
            WriteDone(&HFE, If(failure Is Nothing, 0, 2), 0, 0)
        ElseIf failure IsNot Nothing Then
            WriteDone(&HFD, 2, 0, 0)
        ElseIf results.Count = 0 Then
            WriteDone(&HFD, 0, 0, 0)
        End If
        Send()
    End Sub

    Private Shared Function HeadersLength(message As Byte()) As Integer
        Return BitConverter.ToInt32(message, 0)
    End Function

    ' Reads a parameter's TYPE_INFO and value.
    Private Shared Function ReadValue(m As Byte(), ByRef p As Integer) As Object
        Dim type = m(p)
        p += 1
        Select Case type
            Case &H26, &H68, &H6D, &H6E, &H6F, &H24 ' INTN BITN FLTN MONEYN DATETIMEN GUID
                p += 1
            Case &H6A, &H6C ' DECIMALN NUMERICN
                p += 3
            Case &H29, &H2A, &H2B ' TIME DATETIME2 DATETIMEOFFSET
                p += 1
            Case &H28 ' DATE
            Case &HE7, &HA7, &HEF, &HAF, &HA5, &HAD ' NVARCHAR VARCHAR NCHAR CHAR VARBINARY BINARY
                Dim maxLength = BitConverter.ToUInt16(m, p)
                p += If(type = &HA5 OrElse type = &HAD, 2, 7)
                Dim data As Byte()
                If maxLength = &HFFFF Then
                    data = ReadPlp(m, p)
                Else
                    Dim length = BitConverter.ToUInt16(m, p)
                    p += 2
                    If length = &HFFFF Then Return Nothing
                    data = m.Skip(p).Take(length).ToArray()
                    p += length
                End If
                If data Is Nothing Then Return Nothing
                If type = &HA5 OrElse type = &HAD Then Return data
                Return If(type = &HE7 OrElse type = &HEF, Encoding.Unicode, Encoding.Latin1).GetString(data)
            Case &H63, &H23 ' NTEXT TEXT
                p += 9
                Dim length = BitConverter.ToInt32(m, p)
                p += 4
                If length = -1 Then Return Nothing
                p += length
                Return If(type = &H63, Encoding.Unicode, Encoding.Latin1).GetString(m, p - length, length)
            Case Else
                Throw New NotSupportedException("Parameter type 0x" & type.ToString("X2") & " is not supported.")
        End Select
        Dim n = m(p)
        Dim scale = If(type = &H6A OrElse type = &H6C, m(p - 1), If(type >= &H29 AndAlso type <= &H2B, m(p - 1), 0))
        p += 1 + n
        If n = 0 Then Return Nothing
        Dim s = p - n
        Select Case type
            Case &H26
                Return If(n = 1, CLng(m(s)), If(n = 2, CLng(BitConverter.ToInt16(m, s)), If(n = 4, CLng(BitConverter.ToInt32(m, s)), BitConverter.ToInt64(m, s))))
            Case &H68
                Return m(s) <> 0
            Case &H6D
                Return If(n = 4, CDbl(BitConverter.ToSingle(m, s)), BitConverter.ToDouble(m, s))
            Case &H6E
                Return If(n = 4, BitConverter.ToInt32(m, s), (CLng(BitConverter.ToInt32(m, s)) << 32) Or BitConverter.ToUInt32(m, s + 4)) / 10000D
            Case &H6F
                If n = 4 Then Return New DateTime(1900, 1, 1).AddDays(BitConverter.ToUInt16(m, s)).AddMinutes(BitConverter.ToUInt16(m, s + 2))
                Return New DateTime(1900, 1, 1).AddDays(BitConverter.ToInt32(m, s)).AddTicks(CLng(BitConverter.ToUInt32(m, s + 4)) * 100000 \ 3)
            Case &H24
                Return New Guid(m.Skip(s).Take(16).ToArray()).ToString()
            Case &H6A, &H6C
                Dim bits(15) As Byte
                Array.Copy(m, s + 1, bits, 0, n - 1)
                Return New Decimal(BitConverter.ToInt32(bits, 0), BitConverter.ToInt32(bits, 4), BitConverter.ToInt32(bits, 8), m(s) = 0, scale)
            Case Else ' DATE, TIME, DATETIME2, DATETIMEOFFSET: time in 10^-scale seconds, then days since 0001-01-01
                Dim timeLength = If(type = &H28, 0, If(scale <= 2, 3, If(scale <= 4, 4, 5)))
                Dim raw(7) As Byte
                Array.Copy(m, s, raw, 0, timeLength)
                Dim ticks = BitConverter.ToInt64(raw, 0) * CLng(Math.Pow(10, 7 - scale))
                If type = &H29 Then Return New DateTime(ticks)
                Dim days = m(s + timeLength) Or (CInt(m(s + timeLength + 1)) << 8) Or (CInt(m(s + timeLength + 2)) << 16)
                Return New DateTime(CLng(days) * TimeSpan.TicksPerDay + If(type = &H28, 0, ticks))
        End Select
    End Function

    ' PLP: total length (all ones for NULL), then chunks of length and data, ending with length 0.
    Private Shared Function ReadPlp(m As Byte(), ByRef p As Integer) As Byte()
        Dim total = BitConverter.ToUInt64(m, p)
        p += 8
        If total = UInt64.MaxValue Then Return Nothing
        Dim data As New MemoryStream()
        Do
            Dim length = BitConverter.ToInt32(m, p)
            p += 4
            If length = 0 Then Return data.ToArray()
            data.Write(m, p, length)
            p += length
        Loop
    End Function

    Private Sub WriteColumns(columns As List(Of Column))
        WB(&H81) : WU16(columns.Count)
        For Each c In columns
            WI32(0) : WU16(&H9) : WB(c.Type) ' user type; flags nullable, updatable unknown
            If c.Type = &HE7 Then
                WU16(c.Size) : out.Write(Collation, 0, 5)
            Else
                WB(CByte(c.Size))
                If c.Type = &H6A Then WB(c.Prec) : WB(c.Scale)
            End If
            Dim name = BVarChar(c.Name)
            out.Write(name, 0, name.Length)
        Next
    End Sub

    Private Sub WriteRow(columns As List(Of Column), row As Object())
        WB(&HD1)
        For i = 0 To columns.Count - 1
            Dim c = columns(i)
            Dim v = row(i)
            If IsDBNull(v) Then
                If c.Type <> &HE7 Then
                    WB(0)
                ElseIf c.Size = &HFFFF Then
                    WI64(-1)
                Else
                    WU16(&HFFFF)
                End If
                Continue For
            End If
            Select Case c.Type
                Case &H26
                    WB(CByte(c.Size))
                    Dim bytes = BitConverter.GetBytes(CLng(v))
                    out.Write(bytes, 0, c.Size)
                Case &H6A
                    Dim scaled = Decimal.Truncate(Decimal.Round(CDec(v), c.Scale) * CDec(Math.Pow(10, c.Scale)))
                    Dim bits = Decimal.GetBits(scaled)
                    WB(CByte(c.Size)) : WB(If(scaled < 0, 0, 1))
                    Dim magnitude = BitConverter.GetBytes(bits(0)).Concat(BitConverter.GetBytes(bits(1))).Concat(BitConverter.GetBytes(bits(2))).Concat(New Byte(3) {}).ToArray()
                    out.Write(magnitude, 0, c.Size - 1)
                Case &H6E
                    Dim money = CLng(Decimal.Round(CDec(v) * 10000D))
                    WB(8) : WI32(CInt(money >> 32)) : out.Write(BitConverter.GetBytes(CUInt(money And &HFFFFFFFFL)), 0, 4)
                Case &H68
                    WB(1) : WB(If(CBool(v), 1, 0))
                Case &H6D
                    WB(8) : out.Write(BitConverter.GetBytes(CDbl(v)), 0, 8)
                Case &H6F
                    Dim d = CDate(v)
                    WB(8) : WI32((d.Date - New DateTime(1900, 1, 1)).Days)
                    out.Write(BitConverter.GetBytes(CUInt(Math.Min(25919999, Math.Round(d.TimeOfDay.Ticks * 3 / 100000.0)))), 0, 4)
                Case Else
                    Dim bytes = Encoding.Unicode.GetBytes(CStr(v))
                    If c.Size = &HFFFF Then
                        WI64(bytes.Length)
                        If bytes.Length > 0 Then WI32(bytes.Length) : out.Write(bytes, 0, bytes.Length)
                        WI32(0)
                    Else
                        WU16(bytes.Length) : out.Write(bytes, 0, bytes.Length)
                    End If
            End Select
        Next
    End Sub

    Private Sub WriteDone(token As Byte, status As Integer, cmd As Integer, count As Long)
        WB(token) : WU16(status) : WU16(cmd) : WI64(count)
    End Sub

    Private Sub WriteError(ex As Exception)
        Dim text = Encoding.Unicode.GetBytes(ex.Message)
        Dim server = BVarChar(Net.Dns.GetHostName())
        WB(&HAA) : WU16(4 + 1 + 1 + 2 + text.Length + server.Length + 1 + 4)
        WI32(Engine.ErrorNumber(ex)) : WB(1) : WB(16)
        WU16(text.Length \ 2) : out.Write(text, 0, text.Length)
        out.Write(server, 0, server.Length)
        WB(0) : WI32(1)
    End Sub

    Private Sub EnvChange(type As Byte, newValue As Byte(), oldValue As Byte())
        WB(&HE3) : WU16(1 + newValue.Length + oldValue.Length) : WB(type)
        out.Write(newValue, 0, newValue.Length)
        out.Write(oldValue, 0, oldValue.Length)
    End Sub

    ' B_VARCHAR: length in characters (one byte), then UTF-16.
    Private Shared Function BVarChar(s As String) As Byte()
        Return New Byte() {CByte(s.Length)}.Concat(Encoding.Unicode.GetBytes(s)).ToArray()
    End Function

    Private Sub WB(b As Integer)
        out.WriteByte(CByte(b))
    End Sub

    Private Sub WU16(v As Integer)
        out.Write(BitConverter.GetBytes(CUShort(v)), 0, 2)
    End Sub

    Private Sub WI32(v As Integer)
        out.Write(BitConverter.GetBytes(v), 0, 4)
    End Sub

    Private Sub WI64(v As Long)
        out.Write(BitConverter.GetBytes(v), 0, 8)
    End Sub

End Class

' Stand-in for SQL Server: the TDS 7.4 side of one client connection, as Mono's
' System.Data.SqlClient speaks it: PRELOGIN (no encryption), LOGIN7 (any login), SQL batches,
' RPC sp_executesql with typed parameters, attention. Replies are split into packets.
Imports System.IO
Imports System.Net.Sockets
Imports System.Text

Public Class Session

    Private ReadOnly client As TcpClient
    Private ReadOnly stream As NetworkStream
    Private ReadOnly engine As Engine
    Private packetSize As Integer = 4096
    Private Shared ReadOnly Collation As Byte() = {&H9, &H4, &HD0, &H0, &H34}

    Public Sub New(ByVal client As TcpClient, ByVal engine As Engine)
        Me.client = client
        Me.engine = engine
        stream = client.GetStream()
    End Sub

    Public Sub Run()
        Try
            Do
                Dim type As Byte
                Dim msg = ReadMessage(type)
                If msg Is Nothing Then Exit Do
                Select Case type
                    Case &H12 : Send(Prelogin())
                    Case &H10 : Login(msg)
                    Case &H1 : Send(Batch(msg))
                    Case &H3 : Send(Rpc(msg))
                    Case &H6 : Send(Attention())
                    ' Any other packet type, such as a transaction manager request, closes the
                    ' connection without a reply, whereas SQL Server answers it.
                    Case Else : Exit Do
                End Select
            Loop
        Catch ex As IOException
        Catch ex As SocketException
        Catch ex As ObjectDisposedException
        Finally
            client.Close()
        End Try
    End Sub

    ' ---- packets ----

    ''' <summary>Reads packets up to the one marked last; Nothing when the client has gone.</summary>
    Private Function ReadMessage(ByRef type As Byte) As Byte()
        Dim payload As New MemoryStream
        Dim header(7) As Byte
        Do
            If Not ReadFully(header) Then Return Nothing
            type = header(0)
            Dim length = (CInt(header(2)) << 8) Or header(3)
            Dim body(length - 9) As Byte
            If Not ReadFully(body) Then Return Nothing
            payload.Write(body, 0, body.Length)
            If (header(1) And 1) <> 0 Then Return payload.ToArray()
        Loop
    End Function

    Private Function ReadFully(ByVal buffer As Byte()) As Boolean
        Dim got = 0
        Do While got < buffer.Length
            Dim n = stream.Read(buffer, got, buffer.Length - got)
            If n <= 0 Then Return False
            got += n
        Loop
        Return True
    End Function

    Private Sub Send(ByVal payload As Byte())
        Dim room = packetSize - 8, pos = 0, id = 1
        Do
            Dim n = Math.Min(room, payload.Length - pos)
            Dim packet(n + 7) As Byte
            packet(0) = &H4
            packet(1) = CByte(If(pos + n >= payload.Length, 1, 0))
            packet(2) = CByte((n + 8) >> 8)
            packet(3) = CByte((n + 8) And &HFF)
            packet(5) = &H34
            packet(6) = CByte(id And &HFF)
            Buffer.BlockCopy(payload, pos, packet, 8, n)
            stream.Write(packet, 0, packet.Length)
            pos += n
            id += 1
        Loop While pos < payload.Length
    End Sub

    ' ---- replies ----

    Private Function Prelogin() As Byte()
        Dim options As (Token As Byte, Data As Byte())() = {
            (CByte(0), New Byte() {12, 0, &H7, &HD0, 0, 0}),
            (CByte(1), New Byte() {2}),
            (CByte(2), New Byte() {0}),
            (CByte(3), New Byte() {0, 0, 0, 0}),
            (CByte(4), New Byte() {0})}
        Dim w As New BinaryWriter(New MemoryStream)
        Dim offset = options.Length * 5 + 1
        For Each o In options
            w.Write(o.Token)
            w.Write(CByte(offset >> 8)) : w.Write(CByte(offset And &HFF))
            w.Write(CByte(0)) : w.Write(CByte(o.Data.Length))
            offset += o.Data.Length
        Next
        w.Write(CByte(&HFF))
        For Each o In options
            w.Write(o.Data)
        Next
        Return Bytes(w)
    End Function

    ''' <summary>Accepts any login; the reply goes out before the packet size changes.</summary>
    Private Sub Login(ByVal msg As Byte())
        Dim asked = BitConverter.ToInt32(msg, 8)
        Dim database = LoginText(msg, 68), language = LoginText(msg, 64)
        ' The requested database is echoed back without any check that it exists, while SQL Server
        ' refuses the login for an unknown database.
        If database = "" Then database = "rd083bd02"
        If language = "" Then language = "us_english"
        Dim w As New BinaryWriter(New MemoryStream)
        EnvChange(w, 1, database, "master")
        Dim env As New BinaryWriter(New MemoryStream)
        env.Write(CByte(7)) : env.Write(CByte(5)) : env.Write(Collation) : env.Write(CByte(0))
        Token(w, &HE3, Bytes(env))
        EnvChange(w, 2, language, "")
        Dim ack As New BinaryWriter(New MemoryStream)
        ack.Write(CByte(1))
        ack.Write(New Byte() {&H74, 0, 0, 4})
        BVarChar(ack, "SQL Server stand-in")
        ack.Write(New Byte() {12, 0, &H7, &HD0})
        Token(w, &HAD, Bytes(ack))
        Dim size = If(asked >= 512 AndAlso asked <= 32767, asked, 4096)
        EnvChange(w, 4, size.ToString(), packetSize.ToString())
        Done(w, &HFD, 0, 0, 0)
        Send(Bytes(w))
        packetSize = size
    End Sub

    Private Shared Function LoginText(ByVal msg As Byte(), ByVal at As Integer) As String
        Dim offset = BitConverter.ToUInt16(msg, at), chars = BitConverter.ToUInt16(msg, at + 2)
        If chars = 0 OrElse offset + chars * 2 > msg.Length Then Return ""
        Return Encoding.Unicode.GetString(msg, offset, chars * 2)
    End Function

    Private Function Batch(ByVal msg As Byte()) As Byte()
        Dim start = BitConverter.ToInt32(msg, 0)
        Dim sql = Encoding.Unicode.GetString(msg, start, msg.Length - start)
        Dim outcomes = engine.Run(sql, New Dictionary(Of String, Object))
        Dim w As New BinaryWriter(New MemoryStream)
        If outcomes.Count = 0 Then Done(w, &HFD, 0, 0, 0)
        For i = 0 To outcomes.Count - 1
            WriteOutcome(w, outcomes(i), &HFD, i < outcomes.Count - 1)
        Next
        Return Bytes(w)
    End Function

    Private Function Rpc(ByVal msg As Byte()) As Byte()
        Dim w As New BinaryWriter(New MemoryStream)
        Dim pos = BitConverter.ToInt32(msg, 0)
        Dim nameLength = BitConverter.ToUInt16(msg, pos) : pos += 2
        Dim name As String
        If nameLength = &HFFFF Then
            Dim id = BitConverter.ToUInt16(msg, pos) : pos += 2
            name = If(id = 10, "sp_executesql", "procedure " & id.ToString())
        Else
            name = Encoding.Unicode.GetString(msg, pos, nameLength * 2) : pos += nameLength * 2
        End If
        pos += 2 ' option flags
        Dim values As New List(Of KeyValuePair(Of String, Object))
        Dim outcomes As List(Of Outcome)
        Try
            Do While pos < msg.Length AndAlso msg(pos) <> &H80 AndAlso msg(pos) <> &HFF AndAlso msg(pos) <> &HFE
                Dim n = msg(pos) : pos += 1
                Dim pname = Encoding.Unicode.GetString(msg, pos, n * 2) : pos += n * 2
                ' The status byte, which marks OUTPUT parameters, is skipped, and no return-value
                ' tokens are written, so output parameters never come back as they would from SQL
                ' Server.
                pos += 1 ' status flags
                values.Add(New KeyValuePair(Of String, Object)(pname, ReadValue(msg, pos)))
            Loop
            ' Only sp_executesql is served; any other procedure gets SQL Server's not-found
            ' message.
            If Not name.EndsWith("sp_executesql", StringComparison.OrdinalIgnoreCase) Then Throw New Exception("Could not find stored procedure '" & name & "'.")
            Dim parameters As New Dictionary(Of String, Object)(StringComparer.OrdinalIgnoreCase)
            ' The first value is the statement and the second its parameter declarations, which
            ' are skipped, so each parameter is typed by the value sent rather than by its
            ' declared type as in SQL Server.
            For i = 2 To values.Count - 1
                parameters(If(values(i).Key.StartsWith("@"), values(i).Key, "@" & values(i).Key)) = values(i).Value
            Next
            outcomes = engine.Run(CStr(values(0).Value), parameters)
        Catch ex As Exception
            outcomes = New List(Of Outcome) From {New Outcome With {.ErrorMessage = ex.Message}}
        End Try
        Dim failed = False
        For Each o In outcomes
            WriteOutcome(w, o, &HFF, True)
            failed = failed OrElse o.ErrorMessage IsNot Nothing
        Next
        w.Write(CByte(&H79)) : w.Write(0)
        Done(w, &HFE, CUShort(If(failed, 2, 0)), 0, 0)
        Return Bytes(w)
    End Function

    Private Function Attention() As Byte()
        Dim w As New BinaryWriter(New MemoryStream)
        Done(w, &HFD, &H20, 0, 0)
        Return Bytes(w)
    End Function

    ' ---- parameter values ----

    ''' <summary>Reads TYPE_INFO and value of an RPC parameter: Nothing for NULL, else Long,
    ''' Double, String (a text that reads as a date comes in the stored form) or a date in the
    ''' stored form.</summary>
    Private Shared Function ReadValue(ByVal m As Byte(), ByRef pos As Integer) As Object
        Dim type = m(pos) : pos += 1
        Select Case type
            Case &HE7, &HEF, &HA7, &HAF, &HA5, &HAD ' NVARCHAR, NCHAR, VARCHAR, CHAR, VARBINARY, BINARY
                Dim max = BitConverter.ToUInt16(m, pos) : pos += 2
                Dim isText = type <> &HA5 AndAlso type <> &HAD
                If isText Then pos += 5
                Dim data As Byte()
                If max = &HFFFF Then
                    data = ReadPlp(m, pos)
                Else
                    Dim n = BitConverter.ToUInt16(m, pos) : pos += 2
                    If n = &HFFFF Then Return Nothing
                    data = m.Skip(pos).Take(n).ToArray() : pos += n
                End If
                If data Is Nothing Then Return Nothing
                If Not isText Then Return data
                Return TextValue(If(type = &HE7 OrElse type = &HEF, Encoding.Unicode.GetString(data), Encoding.Latin1.GetString(data)))
            Case &H63, &H23 ' NTEXT, TEXT
                pos += 4 + 5
                Dim n = BitConverter.ToInt32(m, pos) : pos += 4
                If n < 0 Then Return Nothing
                Dim s = If(type = &H63, Encoding.Unicode.GetString(m, pos, n), Encoding.Latin1.GetString(m, pos, n))
                pos += n
                Return TextValue(s)
            Case &H26, &H6D, &H68, &H6F, &H6E ' INTN, FLTN, BITN, DATETIMN, MONEYN
                pos += 1
                Dim n = m(pos) : pos += 1
                If n = 0 Then Return Nothing
                Dim at = pos
                pos += n
                Select Case type
                    Case &H26
                        Select Case n
                            Case 1 : Return CLng(m(at))
                            Case 2 : Return CLng(BitConverter.ToInt16(m, at))
                            Case 4 : Return CLng(BitConverter.ToInt32(m, at))
                            Case Else : Return BitConverter.ToInt64(m, at)
                        End Select
                    Case &H6D : Return If(n = 4, CDbl(BitConverter.ToSingle(m, at)), BitConverter.ToDouble(m, at))
                    Case &H68 : Return If(m(at) <> 0, 1L, 0L)
                    Case &H6E
                        If n = 4 Then Return BitConverter.ToInt32(m, at) / 10000.0
                        Return ((CLng(BitConverter.ToInt32(m, at)) << 32) Or BitConverter.ToUInt32(m, at + 4)) / 10000.0
                    Case Else
                        If n = 4 Then Return Translate.Stored(New Date(1900, 1, 1).AddDays(BitConverter.ToUInt16(m, at)).AddMinutes(BitConverter.ToUInt16(m, at + 2)))
                        Dim ticks = BitConverter.ToUInt32(m, at + 4)
                        Return Translate.Stored(New Date(1900, 1, 1).AddDays(BitConverter.ToInt32(m, at)).AddMilliseconds(Math.Round(ticks * 10 / 3.0)))
                End Select
            Case &H28 ' DATEN
                Dim n = m(pos) : pos += 1
                If n = 0 Then Return Nothing
                Dim days = m(pos) Or (CInt(m(pos + 1)) << 8) Or (CInt(m(pos + 2)) << 16)
                pos += 3
                Return Translate.Stored(Date.MinValue.AddDays(days))
            Case &H2A ' DATETIME2N
                Dim scale = m(pos) : pos += 1
                Dim n = m(pos) : pos += 1
                If n = 0 Then Return Nothing
                Dim time As Long = 0
                For i = n - 4 To 0 Step -1
                    time = (time << 8) Or m(pos + i)
                Next
                Dim days = m(pos + n - 3) Or (CInt(m(pos + n - 2)) << 8) Or (CInt(m(pos + n - 1)) << 16)
                pos += n
                Return Translate.Stored(Date.MinValue.AddDays(days).AddTicks(time * CLng(Math.Pow(10, 7 - scale))))
            Case &H6A, &H6C ' DECIMALN, NUMERICN
                pos += 2
                Dim scale = m(pos) : pos += 1
                Dim n = m(pos) : pos += 1
                If n = 0 Then Return Nothing
                Dim magnitude As Decimal = 0
                For i = n - 1 To 1 Step -1
                    magnitude = magnitude * 256D + m(pos + i)
                Next
                Dim sign = m(pos)
                pos += n
                ' Decimal and numeric parameters become doubles, so digits beyond double precision
                ' are lost, unlike in SQL Server.
                Dim v = CDbl(magnitude) / Math.Pow(10, scale)
                Return If(sign = 0, -v, v)
            Case Else
                ' Types absent from the cases above, such as uniqueidentifier, time or
                ' datetimeoffset, fail the whole call here, though SQL Server accepts them.
                Throw New Exception("Parameter type 0x" & type.ToString("X2") & " is not supported by the SQL Server stand-in.")
        End Select
    End Function

    Private Shared Function ReadPlp(ByVal m As Byte(), ByRef pos As Integer) As Byte()
        Dim total = BitConverter.ToUInt64(m, pos) : pos += 8
        If total = &HFFFFFFFFFFFFFFFFUL Then Return Nothing
        Dim data As New MemoryStream
        Do
            Dim n = BitConverter.ToInt32(m, pos) : pos += 4
            If n = 0 Then Exit Do
            data.Write(m, pos, n) : pos += n
        Loop
        Return data.ToArray()
    End Function

    Private Shared Function TextValue(ByVal s As String) As Object
        Dim d As Date
        If Translate.TryParseDate(s, d) Then Return Translate.Stored(d)
        Return s
    End Function

    ' ---- tokens ----

    Private Shared Sub WriteOutcome(ByVal w As BinaryWriter, ByVal o As Outcome, ByVal doneToken As Byte, ByVal more As Boolean)
        Dim moreBit = CUShort(If(more, 1, 0))
        If o.ErrorMessage IsNot Nothing Then
            Dim e As New BinaryWriter(New MemoryStream)
            ' Every error goes out as number 50000, state 1, severity 16, so a client reading
            ' SqlException.Number sees 50000 whatever the cause.
            e.Write(50000) : e.Write(CByte(1)) : e.Write(CByte(16))
            Dim text = If(o.ErrorMessage.Length > 4000, o.ErrorMessage.Substring(0, 4000), o.ErrorMessage)
            e.Write(CUShort(text.Length)) : e.Write(Encoding.Unicode.GetBytes(text))
            BVarChar(e, "SQLSERVER-STANDIN") : BVarChar(e, "") : e.Write(1)
            Token(w, &HAA, Bytes(e))
            Done(w, doneToken, 2US Or moreBit, 0, 0)
            Return
        End If
        If o.Columns IsNot Nothing Then
            w.Write(CByte(&H81)) : w.Write(CUShort(o.Columns.Count))
            For Each c In o.Columns
                ' Each column carries the same flags, marking it nullable whatever its
                ' declaration, while SQL Server clears the nullable flag for NOT NULL columns.
                w.Write(0) : w.Write(CUShort(&H9))
                Select Case c.Kind
                    Case ColKind.Int4 : w.Write(New Byte() {&H26, 4})
                    Case ColKind.Int8 : w.Write(New Byte() {&H26, 8})
                    Case ColKind.Float : w.Write(New Byte() {&H6D, 8})
                    Case ColKind.Bit : w.Write(New Byte() {&H68, 1})
                    Case ColKind.DateTime : w.Write(New Byte() {&H6F, 8})
                    Case ColKind.DateOnly : w.Write(CByte(&H28))
                    Case Else
                        ' All text, varchar and char included, goes out as nvarchar with one fixed
                        ' collation, where SQL Server would keep varchar and the column's own
                        ' collation.
                        w.Write(CByte(&HE7)) : w.Write(CUShort(If(c.IsMax, &HFFFF, 8000))) : w.Write(Collation)
                End Select
                BVarChar(w, If(c.Name.Length > 128, c.Name.Substring(0, 128), c.Name))
            Next
            For Each row In o.Rows
                w.Write(CByte(&HD1))
                For i = 0 To o.Columns.Count - 1
                    WriteValue(w, o.Columns(i), row(i))
                Next
            Next
        End If
        ' The count bit is set on every DONE, including statements such as CREATE TABLE for which
        ' SQL Server leaves it clear, so such statements report 0 rows affected instead of -1.
        Done(w, doneToken, &H10US Or moreBit, o.CurCmd, o.Count)
    End Sub

    Private Shared Sub WriteValue(ByVal w As BinaryWriter, ByVal c As ResultColumn, ByVal v As Object)
        Dim isNull = TypeOf v Is DBNull
        Select Case c.Kind
            Case ColKind.Int4, ColKind.Int8
                If isNull Then w.Write(CByte(0)) : Return
                If c.Kind = ColKind.Int4 Then w.Write(CByte(4)) : w.Write(CInt(CLng(v))) Else w.Write(CByte(8)) : w.Write(CLng(v))
            Case ColKind.Float
                If isNull Then w.Write(CByte(0)) : Return
                w.Write(CByte(8)) : w.Write(CDbl(v))
            Case ColKind.Bit
                If isNull Then w.Write(CByte(0)) : Return
                w.Write(CByte(1)) : w.Write(CByte(If(CBool(v), 1, 0)))
            Case ColKind.DateTime
                If isNull Then w.Write(CByte(0)) : Return
                Dim d = CDate(v)
                Dim days = CInt((d.Date - New Date(1900, 1, 1)).TotalDays)
                Dim ticks = CLng(Math.Round(d.TimeOfDay.TotalMilliseconds * 0.3))
                If ticks >= 25920000 Then days += 1 : ticks = 0
                w.Write(CByte(8)) : w.Write(days) : w.Write(CUInt(ticks))
            Case ColKind.DateOnly
                If isNull Then w.Write(CByte(0)) : Return
                Dim days = CInt((CDate(v).Date - Date.MinValue).TotalDays)
                w.Write(CByte(3)) : w.Write(CByte(days And &HFF)) : w.Write(CByte((days >> 8) And &HFF)) : w.Write(CByte((days >> 16) And &HFF))
            Case Else
                If c.IsMax Then
                    If isNull Then w.Write(UInt64.MaxValue) : Return
                    Dim data = Encoding.Unicode.GetBytes(CStr(v))
                    w.Write(CULng(data.Length))
                    If data.Length > 0 Then w.Write(data.Length) : w.Write(data)
                    w.Write(0)
                Else
                    If isNull Then w.Write(UShort.MaxValue) : Return
                    Dim data = Encoding.Unicode.GetBytes(CStr(v))
                    w.Write(CUShort(data.Length)) : w.Write(data)
                End If
        End Select
    End Sub

    Private Shared Sub Done(ByVal w As BinaryWriter, ByVal token As Byte, ByVal status As UShort, ByVal curCmd As UShort, ByVal count As Long)
        w.Write(token) : w.Write(status) : w.Write(curCmd) : w.Write(count)
    End Sub

    Private Shared Sub EnvChange(ByVal w As BinaryWriter, ByVal type As Byte, ByVal newValue As String, ByVal oldValue As String)
        Dim e As New BinaryWriter(New MemoryStream)
        e.Write(type) : BVarChar(e, newValue) : BVarChar(e, oldValue)
        Token(w, &HE3, Bytes(e))
    End Sub

    Private Shared Sub Token(ByVal w As BinaryWriter, ByVal token As Byte, ByVal body As Byte())
        w.Write(token) : w.Write(CUShort(body.Length)) : w.Write(body)
    End Sub

    Private Shared Sub BVarChar(ByVal w As BinaryWriter, ByVal s As String)
        w.Write(CByte(s.Length)) : w.Write(Encoding.Unicode.GetBytes(s))
    End Sub

    Private Shared Function Bytes(ByVal w As BinaryWriter) As Byte()
        w.Flush()
        Return CType(w.BaseStream, MemoryStream).ToArray()
    End Function

End Class

' A small stand-in for Microsoft SQL Server, for this machine that has none: it speaks the part of
' TDS that Mono's managed SqlClient uses and runs the statements on SQLite.
' This file: one client connection - packets, PRELOGIN, LOGIN7, SQL batch, RPC (sp_executesql),
' transaction requests, attention.

Public Class TdsSession
    Private Const PacketSize = 4096
    Private ReadOnly client As TcpClient, dbFile As String, spid As Integer
    Private stream As NetworkStream
    Private db As SqliteConnection
    Private req As BinaryReader     ' the request being decoded
    Private tranId As Long

    Public Sub New(client As TcpClient, dbFile As String, spid As Integer)
        Me.client = client
        Me.dbFile = dbFile
        Me.spid = spid
    End Sub

    Public Sub Run()
        Try
            db = Statements.Open(dbFile)
            stream = client.GetStream()
            Do
                Dim type, status As Byte
                Dim message = ReadMessage(type, status)
                If message Is Nothing Then Exit Do
                req = New BinaryReader(New MemoryStream(message))
                ' the reset of a pooled connection ends a transaction that the last user left open
                If (status And 8) <> 0 AndAlso SQLitePCL.raw.sqlite3_get_autocommit(db.Handle) = 0 Then Exec(db, "ROLLBACK")
                If type = 1 OrElse type = 3 OrElse type = &HE Then req.ReadBytes(req.ReadInt32() - 4)   ' ALL_HEADERS
                Dim w = NewBuffer()
                ' PRELOGIN answer: VERSION 15.0.2000, ENCRYPTION 2 (not supported), MARS off
                Select Case type
                    Case &H12 : w.Write(New Byte() {0, 0, 16, 0, 6, 1, 0, 22, 0, 1, 4, 0, 23, 0, 1, &HFF, 15, 0, 7, &HD0, 0, 0, 2, 0})
                    Case &H10 : Login(message, w)
                    Case 1 : Statements.Run(db, Chars(BytesLeft() \ 2), Nothing, w, False)
                    Case 3 : Rpc(w)
                    Case &HE : Transaction(w)
                    Case 6 : Done(w, DoneToken, DoneAttention, 0, 0)
                    Case Else : Fail(w, "TDS message type " & type & " is not supported here.", False)
                End Select
                Send(Bytes(w))
            Loop
        Catch ex As IOException
            ' the client went away
        Catch ex As Exception
            Console.Error.WriteLine("connection " & spid & ": " & ex.ToString())
        Finally
            If db IsNot Nothing Then db.Dispose()
            client.Close()
        End Try
    End Sub

    ' A message: packets (8-byte header) up to the one with the end-of-message status bit
    Private Function ReadMessage(ByRef type As Byte, ByRef status As Byte) As Byte()
        Dim body As New MemoryStream()
        Do
            Dim head = ReadExact(8)
            If head Is Nothing Then Return Nothing
            If body.Length = 0 Then type = head(0) : status = head(1)
            Dim part = ReadExact(head(2) * 256 + head(3) - 8)
            If part Is Nothing Then Return Nothing
            body.Write(part, 0, part.Length)
            If (head(1) And 1) <> 0 Then Return body.ToArray()
        Loop
    End Function

    Private Function ReadExact(n As Integer) As Byte()
        Dim data(n - 1) As Byte
        Dim got = 0
        While got < n
            Dim k = stream.Read(data, got, n - got)
            If k <= 0 Then Return Nothing
            got += k
        End While
        Return data
    End Function

    ' The answer as tabular-result packets (type 4)
    Private Sub Send(data As Byte())
        Dim offset = 0, id = 1
        Do
            Dim n = Math.Min(PacketSize - 8, data.Length - offset)
            Dim last = (offset + n = data.Length)
            Dim packet = Cat(New Byte() {4, If(last, 1, 0), (n + 8) >> 8, (n + 8) And 255, spid >> 8, spid And 255, id And 255, 0}, data.Skip(offset).Take(n).ToArray())
            stream.Write(packet, 0, packet.Length)
            offset += n
            id += 1
            If last Then Return
        Loop
    End Sub

    ' Any login is accepted: database, collation and packet size changes, LOGINACK for TDS 7.4, DONE
    Private Sub Login(message As Byte(), w As BinaryWriter)
        Dim database = Encoding.Unicode.GetString(message, BitConverter.ToUInt16(message, 68), BitConverter.ToUInt16(message, 70) * 2)
        If database = "" Then database = "master"
        Token(w, &HE3, Cat(New Byte() {1}, BVar(database), BVar("master")))
        Token(w, &HE3, Cat(New Byte() {7, 5}, Collation, New Byte() {0}))
        Token(w, &HE3, Cat(New Byte() {4}, BVar(CStr(PacketSize)), BVar(CStr(PacketSize))))
        Token(w, &HAD, Cat(New Byte() {1, &H74, 0, 0, 4}, BVar("SQLite stand-in"), New Byte() {15, 0, 7, &HD0}))
        Done(w, DoneToken, 0, 0, 0)
    End Sub

    ' sp_executesql (by name or proc id 10): the statement, the parameter declarations, the parameters
    Private Sub Rpc(w As BinaryWriter)
        Try
            Dim nameLength = req.ReadUInt16()
            Dim proc = If(nameLength = &HFFFF, "#" & req.ReadUInt16(), Chars(nameLength))
            req.ReadUInt16()    ' option flags
            Dim pars As New List(Of KeyValuePair(Of String, Object))
            While BytesLeft() > 0
                Dim name = Chars(req.ReadByte())
                req.ReadByte()      ' status (output parameters are not returned)
                pars.Add(New KeyValuePair(Of String, Object)(name, ReadValue()))
            End While
            If (proc = "#10" OrElse proc.ToLowerInvariant().EndsWith("sp_executesql")) AndAlso pars.Count > 0 Then
                Statements.Run(db, CStr(pars(0).Value), pars.Skip(2).ToList(), w, True)
            Else
                Fail(w, "Procedure " & proc & " is not supported here (only sp_executesql).", True)
            End If
        Catch ex As Exception
            Fail(w, ex.Message, True)
        End Try
    End Sub

    ' A parameter: TYPE_INFO, then the value, as SQLite binds it (Nothing for NULL)
    Private Function ReadValue() As Object
        Dim t = req.ReadByte()
        Select Case t
            Case &H26, &H68, &H6D, &H6F                         ' INTN, BITN, FLTN, DATETIMN
                req.ReadByte()
                Dim n = req.ReadByte()
                If n = 0 Then Return Nothing
                Dim b = req.ReadBytes(n)
                Select Case t
                    Case &H68 : Return b(0) <> 0
                    Case &H6D : Return If(n = 4, BitConverter.ToSingle(b, 0), BitConverter.ToDouble(b, 0))
                    Case &H6F : Return DateText(Base1900.AddDays(BitConverter.ToInt32(b, 0)).AddTicks(CLng(BitConverter.ToUInt32(b, 4) * 100000.0 / 3)))
                    Case Else : Return If(n = 8, BitConverter.ToInt64(b, 0), If(n = 4, BitConverter.ToInt32(b, 0), If(n = 2, BitConverter.ToInt16(b, 0), b(0))))
                End Select
            Case &H6A, &H6C                                     ' DECIMALN, NUMERICN: sign, then the unscaled value
                req.ReadUInt16()
                Dim scale = req.ReadByte(), n = req.ReadByte()
                If n = 0 Then Return Nothing
                Dim b = req.ReadBytes(n)
                Dim d As New Decimal(BitConverter.ToInt32(b, 1), If(n > 5, BitConverter.ToInt32(b, 5), 0), If(n > 9, BitConverter.ToInt32(b, 9), 0), b(0) = 0, CByte(scale))
                Return If(scale = 0, CObj(Decimal.ToInt64(d)), CDbl(d))
            Case &H28, &H2A                                     ' date, datetime2: time units, then days since 0001-01-01
                Dim scale = If(t = &H2A, req.ReadByte(), 0), n = req.ReadByte()
                If n = 0 Then Return Nothing
                Dim b = req.ReadBytes(n)
                Dim time As Long = 0
                For i = n - 4 To 0 Step -1
                    time = time * 256 + b(i)
                Next
                Dim days = b(n - 3) + b(n - 2) * 256 + b(n - 1) * 65536
                Return DateText(DateTime.MinValue.AddDays(days).AddTicks(time * CLng(10 ^ (7 - scale))))
            Case &HE7, &HEF, &HA7, &HAF                         ' nvarchar, nchar, varchar, char
                Dim max = req.ReadUInt16()
                req.ReadBytes(5)                                ' collation
                If max = &HFFFF Then Return Text(t, Plp())
                Dim n = req.ReadUInt16()
                Return Text(t, If(n = &HFFFF, Nothing, req.ReadBytes(n)))
            Case &H63, &H23                                     ' ntext, text (a long statement is sent so)
                req.ReadBytes(9)                                ' size, collation
                Dim n = req.ReadInt32()
                Return Text(t, If(n < 0, Nothing, req.ReadBytes(n)))
            Case Else
                Throw New NotSupportedException("Parameter type 0x" & Hex(t) & " is not supported here.")
        End Select
    End Function

    Private Shared Function Text(t As Integer, data As Byte()) As String
        If data Is Nothing Then Return Nothing
        Return If(t = &HA7 OrElse t = &HAF OrElse t = &H23, Encoding.Latin1, Encoding.Unicode).GetString(data)
    End Function

    ' PLP (max types): the total length, chunks, a zero-length chunk
    Private Function Plp() As Byte()
        If req.ReadInt64() = -1 Then Return Nothing
        Dim data As New MemoryStream()
        Dim n = req.ReadInt32()
        While n > 0
            data.Write(req.ReadBytes(n), 0, n)
            n = req.ReadInt32()
        End While
        Return data.ToArray()
    End Function

    ' Transaction manager request: begin (5), commit (7), rollback (8), each answered with its ENVCHANGE
    Private Sub Transaction(w As BinaryWriter)
        Try
            Dim kind = req.ReadUInt16()
            If kind < 5 OrElse kind > 8 OrElse kind = 6 Then Throw New NotSupportedException("Transaction request " & kind & " is not supported here.")
            Exec(db, If(kind = 5, "BEGIN", If(kind = 7, "COMMIT", "ROLLBACK")))
            If kind = 5 Then
                tranId += 1
                Token(w, &HE3, Cat(New Byte() {8, 8}, BitConverter.GetBytes(tranId), New Byte() {0}))
            Else
                Token(w, &HE3, Cat(New Byte() {If(kind = 7, 9, 10), 0, 8}, BitConverter.GetBytes(tranId)))
            End If
            Done(w, DoneToken, 0, 0, 0)
        Catch ex As Exception
            Fail(w, ex.Message, False)
        End Try
    End Sub

    Private Function BytesLeft() As Long
        Return req.BaseStream.Length - req.BaseStream.Position
    End Function

    Private Function Chars(n As Integer) As String
        Return Encoding.Unicode.GetString(req.ReadBytes(n * 2))
    End Function
End Class

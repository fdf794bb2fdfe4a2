' A small stand-in for Microsoft SQL Server, for this machine that has none: it speaks the part of
' TDS that Mono's managed SqlClient uses and runs the statements on SQLite.
' This file: running statements on SQLite and writing the answer as TDS tokens.

Module Statements
    Public Const DoneMore = &H1, DoneError = &H2, DoneCount = &H10, DoneAttention = &H20
    Public Const DoneToken = &HFD, DoneProcToken = &HFE, DoneInProcToken = &HFF
    Public ReadOnly Collation As Byte() = {9, 4, &HD0, 0, &H34}     ' Latin1_General_CI_AS
    Public ReadOnly Base1900 As New DateTime(1900, 1, 1)
    Private ReadOnly Inv As CultureInfo = CultureInfo.InvariantCulture

    Private Enum Kind
        Int4
        Int8
        Bit
        Stamp
        Float
        Text
        LongText
    End Enum

    ' An in-memory main database with the database file attached as dbo: [dbo].[Users] and Users both resolve
    Public Function Open(dbFile As String) As SqliteConnection
        Dim db As New SqliteConnection("Data Source=:memory:;Pooling=False")
        db.Open()
        Using cmd = db.CreateCommand()
            cmd.CommandText = "ATTACH DATABASE $file AS dbo"
            cmd.Parameters.AddWithValue("$file", dbFile)
            cmd.ExecuteNonQuery()
        End Using
        Return db
    End Function

    Public Sub Exec(db As SqliteConnection, sql As String)
        Using cmd = db.CreateCommand()
            cmd.CommandText = sql
            cmd.ExecuteNonQuery()
        End Using
    End Sub

    ' Dates are stored as text such as 2024-03-05 14:07:00
    Public Function DateText(d As DateTime) As String
        Return d.ToString(If(d.Millisecond = 0, "yyyy-MM-dd HH:mm:ss", "yyyy-MM-dd HH:mm:ss.fff"), Inv)
    End Function

    ' Runs a batch (or the statement of sp_executesql): a result set per statement that returns
    ' columns, the count of rows changed, then DONE (batch) or RETURNSTATUS and DONEPROC (RPC).
    Public Sub Run(db As SqliteConnection, sql As String, pars As List(Of KeyValuePair(Of String, Object)), w As BinaryWriter, inProc As Boolean)
        Dim doneTok = If(inProc, DoneInProcToken, DoneToken)
        Try
            Using cmd = db.CreateCommand()
                cmd.CommandText = sql
                For Each p In If(pars, New List(Of KeyValuePair(Of String, Object)))
                    cmd.Parameters.AddWithValue(p.Key, If(p.Value, DBNull.Value))
                Next
                Using r = cmd.ExecuteReader()
                    Do
                        If r.FieldCount > 0 Then WriteResultSet(r, w, doneTok)
                    Loop While r.NextResult()
                    If r.RecordsAffected >= 0 Then Done(w, doneTok, DoneMore Or DoneCount, 0, r.RecordsAffected)
                End Using
            End Using
            Finish(w, inProc, 0)
        Catch ex As Exception
            Fail(w, ex.Message, inProc)
        End Try
    End Sub

    ' COLMETADATA, a ROW per row, DONE with the row count. The rows are read first: an expression
    ' column's type comes from its values, and no half-written result set reaches the client.
    Private Sub WriteResultSet(r As SqliteDataReader, w As BinaryWriter, doneTok As Integer)
        Dim n = r.FieldCount
        Dim decl = Enumerable.Range(0, n).Select(Function(i) If(r.GetDataTypeName(i), "").ToLowerInvariant()).ToArray()
        Dim rows As New List(Of Object())
        While r.Read()
            Dim values(n - 1) As Object
            r.GetValues(values)
            rows.Add(values)
        End While
        Dim m = NewBuffer()
        Dim kinds(n - 1) As Kind
        m.Write(CByte(&H81))
        m.Write(CUShort(n))
        For i = 0 To n - 1
            kinds(i) = KindOf(decl(i), rows, i)
            m.Write(0)              ' user type
            m.Write(CUShort(1))     ' flags: nullable
            Select Case kinds(i)
                Case Kind.Int4, Kind.Int8 : m.Write(New Byte() {&H26, If(kinds(i) = Kind.Int4, 4, 8)})
                Case Kind.Bit : m.Write(New Byte() {&H68, 1})
                Case Kind.Stamp : m.Write(New Byte() {&H6F, 8})
                Case Kind.Float : m.Write(New Byte() {&H6D, 8})
                Case Else
                    m.Write(CByte(&HE7))
                    m.Write(CUShort(If(kinds(i) = Kind.Text, 8000, &HFFFF)))
                    m.Write(Collation)
            End Select
            m.Write(BVar(r.GetName(i)))
        Next
        For Each row In rows
            m.Write(CByte(&HD1))
            For i = 0 To n - 1
                WriteValue(m, kinds(i), row(i))
            Next
        Next
        Done(m, doneTok, DoneMore Or DoneCount, &HC1, rows.Count)   ' &HC1: SELECT
        w.Write(Bytes(m))
    End Sub

    ' The column's TDS type: from its declared type when it has one, else from its first value
    Private Function KindOf(decl As String, rows As List(Of Object()), i As Integer) As Kind
        Dim has = Function(words As String) words.Split(" "c).Any(Function(word) decl.Contains(word))
        Dim sample = rows.Select(Function(row) row(i)).FirstOrDefault(Function(v) Not IsDBNull(v))
        Dim k = Kind.Text
        If has("bigint") Then
            k = Kind.Int8
        ElseIf has("int") Then
            k = Kind.Int4
        ElseIf has("bit bool") Then
            k = Kind.Bit
        ElseIf has("date time") Then
            k = Kind.Stamp
        ElseIf has("real float double decimal numeric money") Then
            k = Kind.Float
        ElseIf Not has("char text clob") Then
            If TypeOf sample Is Long Then k = Kind.Int4
            If TypeOf sample Is Double Then k = Kind.Float
        End If
        If k = Kind.Int4 AndAlso rows.Any(Function(row) TypeOf row(i) Is Long AndAlso (CLng(row(i)) > Integer.MaxValue OrElse CLng(row(i)) < Integer.MinValue)) Then k = Kind.Int8
        If k = Kind.Text AndAlso rows.Any(Function(row) Convert.ToString(row(i), Inv).Length > 4000) Then k = Kind.LongText
        Return k
    End Function

    Private Sub WriteValue(m As BinaryWriter, k As Kind, v As Object)
        If IsDBNull(v) Then
            If k = Kind.Text Then m.Write(CUShort(&HFFFF)) Else If k = Kind.LongText Then m.Write(-1L) Else m.Write(CByte(0))
            Return
        End If
        Select Case k
            Case Kind.Int4
                m.Write(CByte(4))
                m.Write(Convert.ToInt32(v, Inv))
            Case Kind.Int8
                m.Write(CByte(8))
                m.Write(Convert.ToInt64(v, Inv))
            Case Kind.Bit
                Dim s = Convert.ToString(v, Inv).Trim().ToLowerInvariant()
                m.Write(New Byte() {1, If(s = "true" OrElse (s <> "false" AndAlso Convert.ToDouble(v, Inv) <> 0), 1, 0)})
            Case Kind.Float
                m.Write(CByte(8))
                m.Write(Convert.ToDouble(v, Inv))
            Case Kind.Stamp
                ' DATETIME: days since 1900-01-01, then the time of day in 1/300 s
                Dim d = DateTime.Parse(Convert.ToString(v, Inv), Inv, DateTimeStyles.RoundtripKind)
                m.Write(CByte(8))
                m.Write(CInt((d.Date - Base1900).TotalDays))
                m.Write(CInt(d.TimeOfDay.Ticks * 3 / 100000.0))
            Case Kind.Text
                Dim b = Encoding.Unicode.GetBytes(Convert.ToString(v, Inv))
                m.Write(CUShort(b.Length))
                m.Write(b)
            Case Kind.LongText
                ' PLP: total length, one chunk, the terminator
                Dim b = Encoding.Unicode.GetBytes(Convert.ToString(v, Inv))
                m.Write(CLng(b.Length))
                If b.Length > 0 Then m.Write(b.Length) : m.Write(b)
                m.Write(0)
        End Select
    End Sub

    Public Function NewBuffer() As BinaryWriter
        Return New BinaryWriter(New MemoryStream())
    End Function

    Public Function Bytes(w As BinaryWriter) As Byte()
        Return CType(w.BaseStream, MemoryStream).ToArray()
    End Function

    Public Function Cat(ParamArray parts As Byte()()) As Byte()
        Return parts.SelectMany(Function(p) p).ToArray()
    End Function

    ' B_VARCHAR: the length in characters (one byte), then UTF-16
    Public Function BVar(s As String) As Byte()
        Return Cat(New Byte() {CByte(s.Length)}, Encoding.Unicode.GetBytes(s))
    End Function

    ' A token with a two-byte length: LOGINACK, ENVCHANGE, ERROR
    Public Sub Token(w As BinaryWriter, type As Integer, body As Byte())
        w.Write(CByte(type))
        w.Write(CUShort(body.Length))
        w.Write(body)
    End Sub

    Public Sub Done(w As BinaryWriter, token As Integer, status As Integer, curCmd As Integer, count As Long)
        w.Write(CByte(token))
        w.Write(CUShort(status))
        w.Write(CUShort(curCmd))
        w.Write(count)
    End Sub

    ' The end of a request: DONE for a batch; RETURNSTATUS 0 and DONEPROC for an RPC
    Public Sub Finish(w As BinaryWriter, inProc As Boolean, status As Integer)
        If inProc Then
            w.Write(CByte(&H79))
            w.Write(0)
        End If
        Done(w, If(inProc, DoneProcToken, DoneToken), status, 0, 0)
    End Sub

    ' An error of class 16 (SqlClient throws SqlException; the connection stays usable), then the end
    Public Sub Fail(w As BinaryWriter, message As String, inProc As Boolean)
        Dim e = NewBuffer()
        e.Write(50000)
        e.Write(New Byte() {1, 16})     ' state, class
        e.Write(CUShort(message.Length))
        e.Write(Encoding.Unicode.GetBytes(message))
        e.Write(Cat(BVar("SqlServer"), BVar(""), BitConverter.GetBytes(1)))   ' server, procedure, line
        Token(w, &HAA, Bytes(e))
        Finish(w, inProc, DoneError)
    End Sub
End Module

' A small stand-in for Microsoft SQL Server, for this machine that has none: it speaks the part of
' TDS that Mono's managed SqlClient uses and runs the statements on SQLite.
' This file: the start (a new database is made from the schema) and the listener, a thread a client.

Module Program
    Function Main(args As String()) As Integer
        If args.Length <> 3 Then
            Console.Error.WriteLine("usage: SqlServer <port> <database-file> <schema-file>")
            Return 2
        End If
        Dim dbFile = Path.GetFullPath(args(1))
        Dim isNew = Not File.Exists(dbFile)
        Try
            Using db = Statements.Open(dbFile)
                If isNew Then Statements.Exec(db, File.ReadAllText(args(2)))
                Statements.Exec(db, "PRAGMA dbo.journal_mode=WAL")     ' readers and a writer do not block each other
            End Using
        Catch When isNew
            File.Delete(dbFile)
            Throw
        End Try
        Dim listener As New TcpListener(IPAddress.Loopback, Integer.Parse(args(0)))
        listener.Start()
        Console.WriteLine("SQL Server stand-in on 127.0.0.1:" & args(0) & ", database " & dbFile)
        Dim spid = 50
        Do
            Dim client = listener.AcceptTcpClient()
            client.NoDelay = True
            spid += 1
            Dim worker As New Thread(AddressOf New TdsSession(client, dbFile, spid).Run)
            worker.IsBackground = True
            worker.Start()
        Loop
    End Function
End Module

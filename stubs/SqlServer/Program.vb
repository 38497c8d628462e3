' Stands in for Microsoft SQL Server: a small TDS 7.4 server on 127.0.0.1 that keeps one database
' in an SQLite file (Microsoft.Data.Sqlite) and creates it from the project's T-SQL schema script
' on first start.
'
'   dotnet SqlServer.dll <port> <sqlite-file> <schema.sql>
'
' Logins take any user and password; whatever catalog a client names, this process serves its one
' database. Set SQLSERVER_STANDIN_TRACE=1 to see each request on standard error.
Imports System.IO
Imports System.Net
Imports System.Net.Sockets
Imports System.Threading

Module Program
    Function Main(args As String()) As Integer
        If args.Length < 3 Then
            Console.Error.WriteLine("usage: dotnet SqlServer.dll <port> <sqlite-file> <schema.sql>")
            Return 2
        End If
        Dim port As Integer
        If Not Integer.TryParse(args(0), port) OrElse port <= 0 OrElse port > 65535 Then
            Console.Error.WriteLine("bad port: " & args(0))
            Return 2
        End If
        Dim db As New Database(args(1))
        Try
            If Not File.Exists(db.FilePath) Then
                Dim schema = File.ReadAllText(args(2))
                db.CreateFromSchema(schema)
                Console.WriteLine("created " & db.FilePath & " from " & args(2))
            End If
            Using conn = db.Open()
                db.LoadCatalog(conn)
            End Using
        Catch ex As Exception
            Console.Error.WriteLine("cannot open the database: " & ex.Message)
            Return 1
        End Try
        Dim listener As New TcpListener(IPAddress.Loopback, port)
        Try
            listener.Start()
        Catch ex As SocketException
            Console.Error.WriteLine("cannot listen on 127.0.0.1:" & port & ": " & ex.Message)
            Return 1
        End Try
        Console.WriteLine("SQL Server stand-in listening on 127.0.0.1:" & port & ", database " & db.FilePath)
        While True
            Dim client = listener.AcceptTcpClient()
            client.NoDelay = True
            Dim session As New TdsSession(client, db)
            Dim t As New Thread(AddressOf session.Run) With {.IsBackground = True}
            t.Start()
        End While
        Return 0
    End Function
End Module

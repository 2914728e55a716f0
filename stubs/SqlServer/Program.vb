' Stand-in for Microsoft SQL Server, which can't be had here. It listens on 127.0.0.1 and speaks
' enough TDS for System.Data.SqlClient (pre-login, login, SQL batches and sp_executesql), and hands
' the SQL to SQLite to do the work.
Imports System.Net
Imports System.Net.Sockets
Imports System.Threading

Module Program

    ''' <summary>
    ''' mono SqlServer.exe PORT DATABASE [SCRIPT.sql ...]: with scripts, the database file is made
    ''' anew from them (the schema first, then any seed). Port 0 takes a free port. The first line
    ''' written is "listening on 127.0.0.1:PORT".
    ''' </summary>
    Function Main(ByVal args() As String) As Integer
        If args.Length < 2 Then
            Console.Error.WriteLine("usage: mono SqlServer.exe PORT DATABASE [SCRIPT.sql ...]")
            Return 2
        End If
        Dim database As New SqliteBackend(args(1), args.Skip(2))
        Dim listener As New TcpListener(IPAddress.Loopback, Integer.Parse(args(0)))
        listener.Start()
        Console.WriteLine("listening on 127.0.0.1:" & CType(listener.LocalEndpoint, IPEndPoint).Port)
        Console.Out.Flush()
        Do
            Dim session As New TdsSession(listener.AcceptTcpClient(), database)
            Dim worker As New Thread(AddressOf session.Run)
            worker.IsBackground = True
            worker.Start()
        Loop
    End Function

End Module

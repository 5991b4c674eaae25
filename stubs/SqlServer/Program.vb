' Stand-in for SQL Server: listens on 127.0.0.1 at the port given as the first argument, speaks
' enough TDS (PRELOGIN, LOGIN7, SQL batches, sp_executesql RPC calls, transactions) for Mono's
' SqlClient, and hands each statement to SQLite through Microsoft.Data.Sqlite. Each database that
' a login names is a SQLite file in the data folder, created from the T-SQL schema file given as
' the second argument; the folder (third argument) is emptied on start.
Imports System.IO
Imports System.Net
Imports System.Net.Sockets
Imports System.Threading

Module Program

    Sub Main(args As String())
        If args.Length < 2 Then
            Console.Error.WriteLine("usage: SqlServer <port> <schema.sql> [data folder]")
            Environment.Exit(2)
        End If
        Dim port = Integer.Parse(args(0))
        Dim databases As New DatabaseFolder(File.ReadAllText(args(1)),
                                            If(args.Length > 2, args(2), Path.Combine(Path.GetTempPath(), "sqlserver-stand-in")))

        Dim listener As New TcpListener(IPAddress.Loopback, port)
        listener.Start()
        Console.WriteLine("SQL Server stand-in listening on 127.0.0.1:{0}", port)
        Do
            Dim client = listener.AcceptTcpClient()
            Dim session As New TdsSession(client, databases)
            Dim worker As New Thread(AddressOf session.Run) With {.IsBackground = True}
            worker.Start()
        Loop
    End Sub

End Module

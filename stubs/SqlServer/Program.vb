' SQL Server stand-in. SQL Server cannot be had here, so TablesSearch's own System.Data.SqlClient
' talks to this small server, which speaks the part of TDS 7.4 that the client uses and hands each
' statement to PostgreSQL through Npgsql (see TdsSession.vb and TSqlTranslator.vb).
' Usage: SqlServerStandIn.exe <listen address> <port> <PostgreSQL host> <PostgreSQL port>
Imports System.Net
Imports System.Net.Sockets
Imports System.Threading

Module Program

    Sub Main(ByVal args As String())
        If args.Length < 4 Then
            Console.Error.WriteLine("usage: SqlServerStandIn.exe <listen address> <port> <PostgreSQL host> <PostgreSQL port>")
            Environment.Exit(2)
        End If
        Dim listener As New TcpListener(IPAddress.Parse(args(0)), CInt(args(1)))
        listener.Start()
        Console.WriteLine("SQL Server stand-in listening on " & args(0) & "," & args(1))
        Do
            Dim client As TcpClient = listener.AcceptTcpClient()
            Dim session As New TdsSession(client, args(2), CInt(args(3)))
            Dim worker As New Thread(AddressOf session.Run)
            worker.IsBackground = True
            worker.Start()
        Loop
    End Sub

End Module

' SQL Server stand-in (replaces the SQL Server that the site's SqlClient calls reach).
' A small TDS 7.4 listener on 127.0.0.1 (port 1433, or the first argument) that takes SqlClient's
' PRELOGIN, LOGIN7 and RPC (stored procedure) requests and runs the procedure of the same name in
' MariaDB (second argument: the MariaDB server part of a connection string). No TLS: PRELOGIN
' answers ENCRYPT_NOT_SUP. Byte layouts follow the MS-TDS specification.
Imports System.Net
Imports System.Net.Sockets
Imports System.Threading

Module Program

    Sub Main(args As String())
        Dim puerto As Integer = If(args.Length > 0, CInt(args(0)), 1433)
        Dim servidor As String = If(args.Length > 1, args(1), "Server=127.0.0.1;Port=3306")
        Dim listener As New TcpListener(IPAddress.Loopback, puerto)
        listener.Start()
        Console.WriteLine("SQL Server stand-in on 127.0.0.1:" & puerto)
        Do
            Dim cliente As TcpClient = listener.AcceptTcpClient()
            Dim hilo As New Thread(Sub() Call New SesionTds(cliente, servidor).Atender())
            hilo.IsBackground = True
            hilo.Start()
        Loop
    End Sub

End Module

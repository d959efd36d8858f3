' Stand-in for SQL Server (the central database server). It listens on 127.0.0.1 and speaks the
' TDS messages the program's SqlClient sends: prelogin without encryption, login, SQL batches and
' sp_executesql calls. Each statement goes to PostgreSQL through Npgsql; TSql.vb turns the T-SQL
' PostgreSQL lacks into its own, and tsql.sql holds the functions that T-SQL needs there.
' Settings: SQLSERVER_PORT (default 14330) and SQLSERVER_PG (the PostgreSQL connection string).
Imports System.Net
Imports System.Net.Sockets

Module Program
    Sub Main()
        Dim port As Integer = Integer.Parse(If(Environment.GetEnvironmentVariable("SQLSERVER_PORT"), "14330"))
        Dim pg As String = If(Environment.GetEnvironmentVariable("SQLSERVER_PG"), "Host=127.0.0.1;Port=5433;Username=postgres;Database=telmetor")
        Dim listener As New TcpListener(IPAddress.Loopback, port)
        listener.Start()
        Console.WriteLine("SQL Server stand-in on 127.0.0.1:" & port)
        Do
            Dim client As TcpClient = listener.AcceptTcpClient()
            Dim t As New Threading.Thread(Sub() Call New Session(client, pg).Run())
            t.IsBackground = True
            t.Start()
        Loop
    End Sub
End Module

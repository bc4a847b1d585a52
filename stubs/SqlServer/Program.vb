' Stand-in for Microsoft SQL Server, which no registry serves here. A small TDS server on
' 127.0.0.1 that speaks what the site's System.Data.SqlClient (Mono) sends: PRELOGIN (no
' encryption), LOGIN7, SQL batches, RPC requests (sp_executesql and procedures by name) and
' transaction requests. It does no work of its own: each statement runs on MariaDB through
' MySqlConnector. A procedure call becomes a CALL of the MariaDB procedure of the same name; other
' statements run with sql_mode MSSQL after rewriting the few T-SQL forms MariaDB lacks. A MariaDB
' error comes back as a TDS error, so the caller gets a SqlException.
'
' Settings: --port (default 14330) and --mariadb (a MySqlConnector connection string).
Imports System.Net
Imports System.Net.Sockets
Imports System.Threading

Module Program

    Sub Main(ByVal args As String())
        Encoding.RegisterProvider(CodePagesEncodingProvider.Instance)
        Dim port As Integer = 14330
        Dim mariaDb As String = "Server=127.0.0.1;Port=13306;User ID=minolix;Password=minolix;Database=minolix"
        For i As Integer = 0 To args.Length - 2
            If args(i) = "--port" Then port = Integer.Parse(args(i + 1))
            If args(i) = "--mariadb" Then mariaDb = args(i + 1)
        Next
        mariaDb &= ";AllowUserVariables=True;TreatTinyAsBoolean=True"

        Dim listener As New TcpListener(IPAddress.Loopback, port)
        listener.Start()
        Console.WriteLine("SQL Server stand-in listening on 127.0.0.1:" & port)
        Do
            Dim client As TcpClient = listener.AcceptTcpClient()
            Dim session As New TdsSession(client, mariaDb)
            Dim worker As New Thread(AddressOf session.Run) With {.IsBackground = True}
            worker.Start()
        Loop
    End Sub

End Module

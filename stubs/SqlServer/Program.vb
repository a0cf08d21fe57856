' SqlServer: a plain stand-in for Microsoft SQL Server, for development and tests only.
' It speaks SQL Server's wire protocol, TDS 7.4 without encryption, so that the program's
' System.Data.SqlClient code runs unchanged, and hands all the work to MariaDB (MySqlConnector):
'   - stored procedure calls (RPC) become CALL name(...): parameters matched by name without "@",
'     the procedure's parameters the call leaves out passed as NULL, OUT/INOUT parameters sent back
'     as output values, an OUT parameter named RETURN_VALUE sent back as the return status;
'   - SQL batches and parameterized text (sp_executesql) run as they are, [name] becoming `name`;
'   - every result set goes back as rows, with row counts; a MariaDB error goes back as a SQL error.
' Each TDS connection has its own MariaDB connection, in the database named by Initial Catalog.
' Settings (argument, else environment variable, else default):
'   --port=N          SQLSERVER_STANDIN_PORT      1433 (listens on 127.0.0.1 only)
'   --mariadb=CONN    SQLSERVER_STANDIN_MARIADB   Server=/run/mysqld/mysqld.sock;Protocol=Unix;User ID=root
'                     (a MySqlConnector connection string, e.g. Server=127.0.0.1;Port=3306;User ID=root;Password=x)
Imports System.Globalization
Imports System.Net
Imports System.Net.Sockets
Imports System.Threading

Module Program

    Sub Main(args As String())
        CultureInfo.DefaultThreadCurrentCulture = CultureInfo.InvariantCulture
        Thread.CurrentThread.CurrentCulture = CultureInfo.InvariantCulture
        Dim port = Integer.Parse(Setting(args, "port", "SQLSERVER_STANDIN_PORT", "1433"))
        Dim mariaDb = Setting(args, "mariadb", "SQLSERVER_STANDIN_MARIADB",
                              "Server=/run/mysqld/mysqld.sock;Protocol=Unix;User ID=root")
        Dim listener As New TcpListener(IPAddress.Loopback, port)
        listener.Start()
        Log($"SQL Server stand-in listening on 127.0.0.1:{port}, working through MariaDB")
        Dim spid = 50
        Do
            Dim client = listener.AcceptTcpClient()
            spid = If(spid >= 32000, 51, spid + 1)
            Dim session As New TdsSession(client, mariaDb, CUShort(spid))
            Task.Factory.StartNew(AddressOf session.Run, TaskCreationOptions.LongRunning)
        Loop
    End Sub

    ''' <summary>A setting from "--name=value", else the environment variable, else the default.</summary>
    Private Function Setting(args As String(), name As String, envName As String, defaultValue As String) As String
        For Each a In args
            If a.StartsWith("--" & name & "=", StringComparison.OrdinalIgnoreCase) Then Return a.Substring(name.Length + 3)
        Next
        Dim env = Environment.GetEnvironmentVariable(envName)
        Return If(String.IsNullOrEmpty(env), defaultValue, env)
    End Function

    Friend Sub Log(text As String)
        Console.WriteLine($"{DateTime.Now:yyyy-MM-dd HH:mm:ss} {text}")
    End Sub

End Module

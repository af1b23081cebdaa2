' Stands in for SQL Server: listens for TDS on 127.0.0.1 and runs each statement on a local PostgreSQL.
' Arguments: the schema file (T-SQL), then optionally the port (1433). The environment variable
' PGCONNECTION gives the PostgreSQL server and role; the database is created, prepared and loaded
' with the schema when it does not exist yet.
Imports System.Net
Imports System.Net.Sockets
Imports System.Threading
Imports Npgsql

Module Program
    Public ConnectionString As String
    Public SchemaNames As New Dictionary(Of String, String)

    ' What makes PostgreSQL answer as SQL Server does for this program's SQL.
    Private ReadOnly Prepare As String() = {
        "CREATE EXTENSION IF NOT EXISTS citext",
        "CREATE FUNCTION tsql_concat(text, text) RETURNS text LANGUAGE sql IMMUTABLE AS 'SELECT $1 || $2'",
        "CREATE OPERATOR + (LEFTARG = text, RIGHTARG = text, FUNCTION = tsql_concat)",
        "CREATE FUNCTION round(double precision, integer) RETURNS double precision LANGUAGE sql IMMUTABLE AS 'SELECT round($1::numeric, $2)::double precision'",
        "CREATE FUNCTION tsql_booleq(boolean, integer) RETURNS boolean LANGUAGE sql IMMUTABLE AS 'SELECT $1 = ($2 <> 0)'",
        "CREATE OPERATOR = (LEFTARG = boolean, RIGHTARG = integer, FUNCTION = tsql_booleq)",
        "UPDATE pg_cast SET castcontext = 'a' WHERE castsource = 'integer'::regtype AND casttarget = 'boolean'::regtype"}

    Sub Main(args As String())
        Dim schema As String = IO.File.ReadAllText(args(0))
        Dim port As Integer = If(args.Length > 1, CInt(args(1)), 1433)
        ConnectionString = If(Environment.GetEnvironmentVariable("PGCONNECTION"),
                              "Host=127.0.0.1;Username=stockcontrol;Password=stockcontrol;Database=stockcontrol")
        For Each name As String In TSql.Identifiers(schema)
            If Not SchemaNames.ContainsKey(name.ToLowerInvariant()) Then SchemaNames.Add(name.ToLowerInvariant(), name)
        Next
        CreateDatabase(schema)

        ' Listens only on the loopback address and a single TCP port, with none of SQL Server's
        ' named instances, shared memory or named pipes.
        Dim listener As New TcpListener(IPAddress.Loopback, port)
        listener.Start()
        Console.WriteLine("SQL Server stand-in listening on 127.0.0.1:" & port)
        Do
            Dim session As New TdsSession(listener.AcceptTcpClient())
            Dim worker As New Thread(AddressOf session.Run)
            worker.IsBackground = True
            worker.Start()
        Loop
    End Sub

    Private Sub CreateDatabase(schema As String)
        Dim target As New NpgsqlConnectionStringBuilder(ConnectionString)
        Dim server As New NpgsqlConnectionStringBuilder(ConnectionString) With {.Database = "postgres"}
        Using conn As New NpgsqlConnection(server.ConnectionString)
            conn.Open()
            Using cmd As New NpgsqlCommand("SELECT 1 FROM pg_database WHERE datname = $1", conn)
                cmd.Parameters.Add(New NpgsqlParameter With {.Value = target.Database})
                If cmd.ExecuteScalar() IsNot Nothing Then Return
            End Using
            Using cmd As New NpgsqlCommand("CREATE DATABASE """ & target.Database & """", conn)
                cmd.ExecuteNonQuery()
            End Using
        End Using
        Using conn As New NpgsqlConnection(ConnectionString)
            conn.Open()
            For Each sql As String In Prepare.Concat(TSql.Statements(schema).Select(Function(s) TSql.Translate(s, Nothing)))
                Using cmd As New NpgsqlCommand(sql, conn)
                    cmd.ExecuteNonQuery()
                End Using
            Next
            conn.ReloadTypes()
        End Using
        Console.WriteLine("Created database " & target.Database & " from the schema")
    End Sub
End Module

' Stand-in for SQL Server for local runs and tests (stubs/SqlServer): a console program that listens on a
' local TCP port (127.0.0.1, default 14330), speaks the part of TDS that System.Data.SqlClient uses, and
' hands every statement to PostgreSQL through Npgsql. One thread per client connection.
'
'   mono SqlServer.exe [puerto]
'   env: SQLSERVER_PORT, PGHOST (localhost), PGPORT (5432), PGUSER (postgres), PGPASSWORD, SQLSERVER_LOG=1 (each SQL)
Imports System.Net
Imports System.Net.Sockets
Imports System.Threading

Friend Module Configuracion
    Public Puerto As Integer = 14330
    Public PgHost As String = "localhost"
    Public PgPort As Integer = 5432
    Public PgUser As String = "postgres"
    Public PgPassword As String = ""
    Public Detalle As Boolean

    Public Function CadenaPg(baseDatos As String) As String
        Dim b As New Npgsql.NpgsqlConnectionStringBuilder()
        b.Host = PgHost
        b.Port = PgPort
        b.Username = PgUser
        If PgPassword <> "" Then b.Password = PgPassword
        b.Database = baseDatos
        b.Pooling = True
        b.MaxPoolSize = 200
        b.Enlist = False
        b.ApplicationName = "SqlServer stand-in"
        Return b.ConnectionString
    End Function

    Private ReadOnly bloqueoRegistro As New Object()

    Public Sub Registro(texto As String)
        SyncLock bloqueoRegistro
            Console.WriteLine(DateTime.Now.ToString("HH:mm:ss.fff") & " " & texto)
        End SyncLock
    End Sub
End Module

Friend Module Programa
    Function Main(args As String()) As Integer
        Dim v As String = Environment.GetEnvironmentVariable("SQLSERVER_PORT")
        If Not String.IsNullOrEmpty(v) Then Puerto = CInt(v)
        If args.Length > 0 Then Puerto = CInt(args(0))
        v = Environment.GetEnvironmentVariable("PGHOST")
        If Not String.IsNullOrEmpty(v) Then PgHost = v
        v = Environment.GetEnvironmentVariable("PGPORT")
        If Not String.IsNullOrEmpty(v) Then PgPort = CInt(v)
        v = Environment.GetEnvironmentVariable("PGUSER")
        If Not String.IsNullOrEmpty(v) Then PgUser = v
        v = Environment.GetEnvironmentVariable("PGPASSWORD")
        If Not String.IsNullOrEmpty(v) Then PgPassword = v
        Detalle = Environment.GetEnvironmentVariable("SQLSERVER_LOG") = "1"

        Dim escucha As New TcpListener(IPAddress.Loopback, Puerto)
        escucha.Start()
        Registro("SqlServer (stand-in sobre PostgreSQL " & PgHost & ":" & PgPort & ") escuchando en 127.0.0.1:" & Puerto)
        Do
            Dim c As TcpClient = escucha.AcceptTcpClient()
            Dim con As New ConexionTds(c)
            Dim hilo As New Thread(AddressOf con.Atender)
            hilo.IsBackground = True
            hilo.Start()
        Loop
    End Function
End Module

' Stand-in for SQL Server for local runs and tests (stubs/SqlServer): transactions, and the shared
' PostgreSQL session of one client process. While one TDS connection of a client process (same address,
' same client PID from LOGIN7, same database) has a transaction open, the connections of that process that
' asked for READ UNCOMMITTED run on that connection's PostgreSQL session, so they read (and write) what the
' open transaction has written, as the program expects from SQL Server. A transaction they begin meanwhile
' becomes a savepoint inside it; the other connections keep their own sessions and transactions.
Imports Npgsql

Friend Enum ModoTransaccion
    Ninguna
    Duena        ' abrió la transacción de PostgreSQL
    Unida        ' se unió a la del grupo con un SAVEPOINT
End Enum

''' <summary>Las conexiones TDS de un mismo proceso cliente sobre una misma base.</summary>
Friend Class GrupoCliente
    Private Shared ReadOnly grupos As New Dictionary(Of String, GrupoCliente)

    Public ReadOnly Clave As String
    Public Duena As ConexionTds
    Public Compartida As NpgsqlConnection

    Private Sub New(clave As String)
        Me.Clave = clave
    End Sub

    Public Shared Function Obtener(clave As String) As GrupoCliente
        SyncLock grupos
            Dim g As GrupoCliente = Nothing
            If Not grupos.TryGetValue(clave, g) Then
                g = New GrupoCliente(clave)
                grupos(clave) = g
            End If
            Return g
        End SyncLock
    End Function
End Class

Friend Class ErrorTds
    Inherits Exception
    Public ReadOnly Numero As Integer

    Public Sub New(numero As Integer, mensaje As String)
        MyBase.New(mensaje)
        Me.Numero = numero
    End Sub
End Class

Partial Friend Class ConexionTds
    Public Modo As ModoTransaccion = ModoTransaccion.Ninguna
    ''' <summary>La conexión pidió SET TRANSACTION ISOLATION LEVEL READ UNCOMMITTED.</summary>
    Public LeeSinConfirmar As Boolean
    Public Anidamiento As Integer
    Private ReadOnly idTransaccion As Long = Threading.Interlocked.Increment(contadorTransacciones)
    Private Shared contadorTransacciones As Long

    ''' <summary>Descriptor de 8 bytes de la transacción que se informa al cliente (ENVCHANGE).</summary>
    Public ReadOnly Property Descriptor As Byte()
        Get
            Return BitConverter.GetBytes(idTransaccion)
        End Get
    End Property

    Private ReadOnly Property NombreSavepoint As String
        Get
            Return "tds_conexion_" & Spid.ToString()
        End Get
    End Property

    ''' <summary>Sesión de PostgreSQL donde corre la próxima sentencia, y si está dentro de una transacción.</summary>
    Public Function SesionActual(ByRef enTransaccion As Boolean) As NpgsqlConnection
        SyncLock grupo
            If Modo = ModoTransaccion.Duena Then
                enTransaccion = True
                Return pg
            End If
            If grupo.Compartida IsNot Nothing AndAlso (Modo = ModoTransaccion.Unida OrElse LeeSinConfirmar) Then
                enTransaccion = True
                Return grupo.Compartida
            End If
            enTransaccion = False
            Return pg
        End SyncLock
    End Function

    Public Sub Comenzar()
        SyncLock grupo
            If Modo <> ModoTransaccion.Ninguna Then
                Anidamiento += 1
                Return
            End If
            If grupo.Duena Is Nothing OrElse Not LeeSinConfirmar Then
                EjecutarControl(pg, "BEGIN")
                If grupo.Duena Is Nothing Then
                    grupo.Duena = Me
                    grupo.Compartida = pg
                End If
                Modo = ModoTransaccion.Duena
            Else
                EjecutarControl(grupo.Compartida, "SAVEPOINT " & NombreSavepoint)
                Modo = ModoTransaccion.Unida
            End If
            Anidamiento = 1
        End SyncLock
    End Sub

    ''' <summary>COMMIT; 'todo' cierra todos los niveles (petición del administrador de transacciones).</summary>
    Public Sub Confirmar(todo As Boolean)
        SyncLock grupo
            If Modo = ModoTransaccion.Ninguna Then
                Throw New ErrorTds(3902, "The COMMIT TRANSACTION request has no corresponding BEGIN TRANSACTION.")
            End If
            If Not todo AndAlso Anidamiento > 1 Then Anidamiento -= 1 : Return
            If Modo = ModoTransaccion.Duena Then
                Try
                    EjecutarControl(pg, "COMMIT")
                Finally
                    Liberar()
                End Try
            Else
                Dim s As NpgsqlConnection = grupo.Compartida
                Modo = ModoTransaccion.Ninguna
                Anidamiento = 0
                If s IsNot Nothing Then
                    Try
                        EjecutarControl(s, "RELEASE SAVEPOINT " & NombreSavepoint)
                    Catch ex As PostgresException
                        ' la transacción del grupo ya no tiene el savepoint (se cerró antes)
                    End Try
                End If
            End If
        End SyncLock
    End Sub

    Public Sub Deshacer()
        SyncLock grupo
            If Modo = ModoTransaccion.Ninguna Then
                Throw New ErrorTds(3903, "The ROLLBACK TRANSACTION request has no corresponding BEGIN TRANSACTION.")
            End If
            If Modo = ModoTransaccion.Duena Then
                Try
                    EjecutarControl(pg, "ROLLBACK")
                Finally
                    Liberar()
                End Try
            Else
                Dim s As NpgsqlConnection = grupo.Compartida
                Modo = ModoTransaccion.Ninguna
                Anidamiento = 0
                If s IsNot Nothing Then
                    Try
                        EjecutarControl(s, "ROLLBACK TO SAVEPOINT " & NombreSavepoint)
                        EjecutarControl(s, "RELEASE SAVEPOINT " & NombreSavepoint)
                    Catch ex As PostgresException
                    End Try
                End If
            End If
        End SyncLock
    End Sub

    ''' <summary>Fin de la transacción dueña: las conexiones unidas quedan sin transacción.</summary>
    Private Sub Liberar()
        Modo = ModoTransaccion.Ninguna
        Anidamiento = 0
        If grupo.Duena IsNot Me Then Return
        grupo.Duena = Nothing
        grupo.Compartida = Nothing
        SyncLock conexiones
            For Each c As ConexionTds In conexiones
                If c.grupo Is grupo AndAlso c.Modo = ModoTransaccion.Unida Then c.Modo = ModoTransaccion.Ninguna : c.Anidamiento = 0
            Next
        End SyncLock
    End Sub

    ''' <summary>Deshace lo abierto por esta conexión (cierre, o reinicio de la conexión del pool).</summary>
    Public Sub DeshacerSiAbierta()
        If Modo = ModoTransaccion.Ninguna Then Return
        Try
            Deshacer()
        Catch ex As Exception
            Registro("rollback al cerrar: " & ex.Message)
        End Try
    End Sub

    Private Shared Sub EjecutarControl(s As NpgsqlConnection, sql As String)
        SyncLock s
            Using cmd As New NpgsqlCommand(sql, s)
                cmd.ExecuteNonQuery()
            End Using
        End SyncLock
    End Sub
End Class

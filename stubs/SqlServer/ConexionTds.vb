' Stand-in for SQL Server for local runs and tests (stubs/SqlServer): one client connection (one thread).
' Answers PRELOGIN (no encryption) and LOGIN7, then SQL batches, RPC calls (sp_executesql and stored
' procedures by name), transaction-manager requests and ATTENTION, handing each statement to PostgreSQL.
Imports System.Net
Imports System.Net.Sockets
Imports System.Globalization
Imports Npgsql
Imports NpgsqlTypes

''' <summary>Un parámetro recibido en una llamada RPC.</summary>
Friend Class ParametroRpc
    Public Nombre As String
    Public Valor As Object         ' Nothing = NULL
End Class

Partial Friend Class ConexionTds
    Friend Shared ReadOnly conexiones As New List(Of ConexionTds)
    Private Shared ultimoSpid As Integer = 50
    Private Shared ReadOnly basesIniciadas As New HashSet(Of String)(StringComparer.OrdinalIgnoreCase)

    Private ReadOnly cliente As TcpClient
    Private s As NetworkStream
    Public ReadOnly Spid As Integer = Threading.Interlocked.Increment(ultimoSpid)
    Private tamanoPaquete As Integer = 4096
    Private baseDatos As String
    Friend pg As NpgsqlConnection
    Friend grupo As GrupoCliente

    Public Sub New(c As TcpClient)
        cliente = c
    End Sub

    Public Sub Atender()
        Try
            cliente.NoDelay = True
            s = cliente.GetStream()
            Do
                Dim m As TdsMensaje = TdsMensaje.Leer(s)
                If m Is Nothing Then Exit Do
                Select Case m.Tipo
                    Case PKT_PRELOGIN : Prelogin(m)
                    Case PKT_LOGIN7 : If Not Login(m) Then Exit Do
                    Case PKT_SQLBATCH : Reinicio(m) : Lote(m)
                    Case PKT_RPC : Reinicio(m) : Rpc(m)
                    Case PKT_TRANSACCION : Reinicio(m) : Transaccion(m)
                    Case PKT_ATENCION
                        If Configuracion.Detalle Then Registro("[" & Spid & "] ATTENTION")
                        Dim w As New TdsEscritor()
                        w.Done(TOK_DONE, DONE_ATENCION, 0, 0)
                        w.Enviar(s, PKT_RESPUESTA, tamanoPaquete, Spid)
                    Case Else
                        Registro("paquete TDS no atendido: 0x" & m.Tipo.ToString("X2"))
                        Exit Do
                End Select
            Loop
        Catch ex As IOException
        Catch ex As Exception
            Registro("conexión " & Spid & ": " & ex.ToString())
        Finally
            DeshacerSiAbierta()
            SyncLock conexiones
                conexiones.Remove(Me)
            End SyncLock
            Try
                If pg IsNot Nothing Then pg.Dispose()
            Catch
            End Try
            cliente.Close()
        End Try
    End Sub

    ' ---------------------------------------------------------------- PRELOGIN / LOGIN7

    Private Sub Prelogin(m As TdsMensaje)
        ' VERSION, ENCRYPTION (2 = no admitida), INSTOPT (0 = instancia correcta), MARS (0)
        Dim w As New TdsEscritor()
        Dim datosIni As Integer = 4 * 5 + 1
        w.U8(0) : w.U16BE(datosIni) : w.U16BE(6)
        w.U8(1) : w.U16BE(datosIni + 6) : w.U16BE(1)
        w.U8(2) : w.U16BE(datosIni + 7) : w.U16BE(1)
        w.U8(4) : w.U16BE(datosIni + 8) : w.U16BE(1)
        w.U8(&HFF)
        w.Bytes(New Byte() {12, 0, &HF, &HA0, 0, 0})
        w.U8(2)
        w.U8(0)
        w.U8(0)
        w.Enviar(s, PKT_RESPUESTA, tamanoPaquete, Spid)
    End Sub

    Private Function Login(m As TdsMensaje) As Boolean
        Dim d As Byte() = m.Datos
        Dim campo = Function(off As Integer) As String
                        Dim ib As Integer = BitConverter.ToUInt16(d, off)
                        Dim cch As Integer = BitConverter.ToUInt16(d, off + 2)
                        If cch = 0 OrElse ib + cch * 2 > d.Length Then Return ""
                        Return Encoding.Unicode.GetString(d, ib, cch * 2)
                    End Function
        Dim paquete As Integer = BitConverter.ToInt32(d, 8)
        Dim pidCliente As Integer = BitConverter.ToInt32(d, 16)
        Dim usuario As String = campo(40)
        baseDatos = campo(68)
        ' With no database named at login, the user name is used as the database name; SQL Server
        ' would open the login's default database instead.
        If baseDatos = "" Then baseDatos = usuario
        If paquete >= 512 AndAlso paquete <= 32767 Then tamanoPaquete = paquete
        Dim remoto As String = CType(cliente.Client.RemoteEndPoint, IPEndPoint).Address.ToString()
        Dim w As New TdsEscritor()
        Try
            pg = New NpgsqlConnection(Configuracion.CadenaPg(baseDatos))
            pg.Open()
            IniciarBase(pg, baseDatos)
        Catch ex As Exception
            Registro("login a '" & baseDatos & "': " & ex.Message)
            w.ErrorTds(4060, 11, "Cannot open database """ & baseDatos & """ requested by the login. " & ex.Message, "")
            w.Done(TOK_DONE, DONE_ERROR, 0, 0)
            w.Enviar(s, PKT_RESPUESTA, tamanoPaquete, Spid)
            Return False
        End Try
        grupo = GrupoCliente.Obtener(remoto & "|" & pidCliente.ToString() & "|" & baseDatos.ToLowerInvariant())
        SyncLock conexiones
            conexiones.Add(Me)
        End SyncLock
        w.EnvChange(1, baseDatos, "master")
        w.EnvChangeBinario(7, Intercalacion, Nothing)
        w.EnvChange(4, tamanoPaquete.ToString(CultureInfo.InvariantCulture), "4096")
        w.LoginAck()
        w.Done(TOK_DONE, DONE_FINAL, 0, 0)
        w.Enviar(s, PKT_RESPUESTA, tamanoPaquete, Spid)
        Registro("conexión " & Spid & ": " & usuario & " @ " & baseDatos & " (cliente " & remoto & " pid " & pidCliente & ")")
        Return True
    End Function

    ''' <summary>Carga compat.sql (funciones de T-SQL) la primera vez que se usa cada base.</summary>
    Private Shared Sub IniciarBase(c As NpgsqlConnection, base As String)
        SyncLock basesIniciadas
            If basesIniciadas.Contains(base) Then Return
            Dim archivo As String = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "compat.sql")
            If File.Exists(archivo) Then
                Try
                    Using cmd As New NpgsqlCommand(File.ReadAllText(archivo), c)
                        cmd.ExecuteNonQuery()
                    End Using
                Catch ex As PostgresException
                    Registro("compat.sql en '" & base & "': " & ex.MessageText)
                End Try
            End If
            basesIniciadas.Add(base)
        End SyncLock
    End Sub

    ''' <summary>Una conexión devuelta al pool llega con el bit RESETCONNECTION: se deshace lo que dejó abierto.</summary>
    Private Sub Reinicio(m As TdsMensaje)
        ' Only the open transaction and the read-uncommitted flag are reset here. SQL Server's
        ' reset of a pooled connection also drops its temporary tables and restores the session's
        ' SET options.
        If (m.Estado And EST_RESET) = 0 Then Return
        ' La conexión vuelve del pool: como SQL Server, sin transacción abierta y con el aislamiento por omisión.
        DeshacerSiAbierta()
        LeeSinConfirmar = False
    End Sub

    ' ---------------------------------------------------------------- SQL batch

    Private Sub Lote(m As TdsMensaje)
        m.SaltarCabeceras()
        Dim sql As String = m.Texto(m.Quedan \ 2)
        Dim w As New TdsEscritor()
        Dim salida As New SalidaSentencias(w, TOK_DONE)
        For Each sentencia As String In Reescritura.Sentencias(sql)
            EjecutarSentencia(sentencia, Nothing, salida)
        Next
        salida.Terminar()
        w.Enviar(s, PKT_RESPUESTA, tamanoPaquete, Spid)
    End Sub

    ' ---------------------------------------------------------------- RPC

    Private Sub Rpc(m As TdsMensaje)
        m.SaltarCabeceras()
        Dim w As New TdsEscritor()
        Do While m.Quedan > 0
            Dim nombre As String
            Dim largo As Integer = m.U16()
            Dim idProc As Integer = 0
            If largo = &HFFFF Then
                idProc = m.U16()
                ' Only procedure id 10 is mapped to a name. Other well-known ids, such as those of
                ' sp_prepare or sp_execute, become "proc#n" and are then called as a PostgreSQL
                ' function of that name, where SQL Server would run its system procedure.
                nombre = If(idProc = 10, "sp_executesql", "proc#" & idProc)
            Else
                nombre = m.Texto(largo)
            End If
            m.U16() ' opciones
            Dim pars As New List(Of ParametroRpc)
            Dim errorLectura As String = Nothing
            While m.Quedan > 0
                Dim b As Byte = m.Datos(m.Pos)
                If b = &HFF OrElse b = &H80 Then m.Pos += 1 : Exit While   ' separador de otra llamada
                Try
                    pars.Add(LeerParametro(m))
                Catch ex As Exception
                    errorLectura = ex.Message
                    m.Pos = m.Datos.Length
                End Try
            End While
            Dim salida As New SalidaSentencias(w, TOK_DONEINPROC)
            If errorLectura IsNot Nothing Then
                salida.Error(8009, "Parámetro RPC no admitido: " & errorLectura, nombre)
            ElseIf nombre.Equals("sp_executesql", StringComparison.OrdinalIgnoreCase) Then
                Dim sql As String = If(pars.Count > 0, CStr(pars(0).Valor), "")
                ' The second parameter, the text declaring the parameters, is skipped unread, so
                ' declared types play no part. SQL Server checks and converts each value against
                ' those declarations.
                Dim valores As List(Of ParametroRpc) = pars.Skip(2).ToList()
                For Each sentencia As String In Reescritura.Sentencias(sql)
                    EjecutarSentencia(sentencia, valores, salida)
                Next
            Else
                LlamarProcedimiento(nombre, pars, salida)
            End If
            salida.TerminarProc(m.Quedan > 0)
        Loop
        w.Enviar(s, PKT_RESPUESTA, tamanoPaquete, Spid)
    End Sub

    ''' <summary>Un procedimiento almacenado es una función de PostgreSQL del mismo nombre en minúsculas, con
    ''' argumentos nombrados como los parámetros sin '@': SELECT * FROM proc(arg => valor, ...).</summary>
    Private Sub LlamarProcedimiento(nombre As String, pars As List(Of ParametroRpc), salida As SalidaSentencias)
        Dim n As String = nombre.Trim()
        If n.StartsWith("[") Then n = n.Replace("[", "").Replace("]", "")
        Dim partes As String() = n.Split("."c)
        ' Schema and database prefixes are dropped and the name is lowercased, so dbo.Alta and
        ' otra.dbo.Alta both call the function alta.
        n = partes(partes.Length - 1).ToLowerInvariant()
        Dim sb As New StringBuilder("SELECT * FROM " & n & "(")
        Dim valores As New List(Of ParametroRpc)
        Dim enteros As HashSet(Of String) = Nothing
        For i As Integer = 0 To pars.Count - 1
            Dim arg As String = pars(i).Nombre.TrimStart("@"c).ToLowerInvariant()
            If arg = "" Then arg = "p" & i
            Dim marca As String = "@tds_p" & i
            If i > 0 Then sb.Append(", ")
            sb.Append(arg).Append(" => ").Append(marca)
            Dim valor As Object = pars(i).Valor
            ' SQL Server lee una cadena vacía como 0 en un argumento entero; PostgreSQL la rechaza.
            If TypeOf valor Is String AndAlso CStr(valor).Trim() = "" Then
                If enteros Is Nothing Then enteros = ArgumentosEnteros(n)
                If enteros.Contains(arg) Then valor = 0
            End If
            valores.Add(New ParametroRpc With {.Nombre = marca, .Valor = valor})
        Next
        sb.Append(")")
        EjecutarPg(sb.ToString(), valores, salida, Nothing, nombre)
    End Sub

    Private ReadOnly argumentosEnterosPorProc As New Dictionary(Of String, HashSet(Of String))

    ''' <summary>Los argumentos enteros de la función del procedimiento, leídos del catálogo una vez por conexión.</summary>
    Private Function ArgumentosEnteros(nombre As String) As HashSet(Of String)
        Dim r As HashSet(Of String) = Nothing
        If argumentosEnterosPorProc.TryGetValue(nombre, r) Then Return r
        r = New HashSet(Of String)
        Dim enTran As Boolean
        Dim ses As NpgsqlConnection = SesionActual(enTran)
        SyncLock ses
            Using cmd As New NpgsqlCommand("SELECT x.nombre FROM pg_proc p, unnest(p.proargnames, COALESCE(p.proallargtypes, p.proargtypes::oid[])) AS x(nombre, tipo) " &
                                           "WHERE p.proname = @n AND x.tipo IN ('int2'::regtype, 'int4'::regtype, 'int8'::regtype)", ses)
                cmd.Parameters.AddWithValue("n", nombre)
                Using rd = cmd.ExecuteReader()
                    While rd.Read()
                        r.Add(rd.GetString(0))
                    End While
                End Using
            End Using
        End SyncLock
        argumentosEnterosPorProc(nombre) = r
        Return r
    End Function

    ' ---------------------------------------------------------------- Transaction manager

    Private Sub Transaccion(m As TdsMensaje)
        m.SaltarCabeceras()
        Dim tipo As Integer = m.U16()
        Dim w As New TdsEscritor()
        Try
            Select Case tipo
                Case 5  ' TM_BEGIN_XACT
                    Comenzar()
                    w.EnvChangeBinario(8, Descriptor, Nothing)
                Case 7  ' TM_COMMIT_XACT
                    Dim d As Byte() = Descriptor
                    Confirmar(True)
                    w.EnvChangeBinario(9, Nothing, d)
                Case 8  ' TM_ROLLBACK_XACT
                    Dim d As Byte() = Descriptor
                    If Modo <> ModoTransaccion.Ninguna Then Deshacer()
                    w.EnvChangeBinario(10, Nothing, d)
                Case 9  ' TM_SAVE_XACT
                    Dim nombre As String = m.BVarChar()
                    Dim enTran As Boolean
                    Dim ses As NpgsqlConnection = SesionActual(enTran)
                    SyncLock ses
                        Using cmd As New NpgsqlCommand("SAVEPOINT """ & nombre.Replace("""", "") & """", ses)
                            cmd.ExecuteNonQuery()
                        End Using
                    End SyncLock
                Case Else
                    ' Transaction-manager requests other than begin, commit, rollback and save,
                    ' such as promoting or enlisting in a distributed transaction, are refused
                    ' here with error 8009. SQL Server accepts them.
                    Throw New ErrorTds(8009, "Petición de transacción no admitida: " & tipo)
            End Select
            w.Done(TOK_DONE, DONE_FINAL, 0, 0)
        Catch ex As ErrorTds
            w.ErrorTds(ex.Numero, 16, ex.Message, "")
            w.Done(TOK_DONE, DONE_ERROR, 0, 0)
        Catch ex As PostgresException
            w.ErrorTds(NumeroDeError(ex), 16, ex.MessageText, "")
            w.Done(TOK_DONE, DONE_ERROR, 0, 0)
        End Try
        w.Enviar(s, PKT_RESPUESTA, tamanoPaquete, Spid)
    End Sub

    ' ---------------------------------------------------------------- Sentencias

    ''' <summary>Atiende una sentencia de un lote: control de transacción aquí, el resto a PostgreSQL.</summary>
    Private Sub EjecutarSentencia(sentencia As String, valores As List(Of ParametroRpc), salida As SalidaSentencias)
        Dim toks As List(Of Token) = Reescritura.Tokens(sentencia).Where(Function(t) t.Significativo).ToList()
        If toks.Count = 0 Then Return
        Dim p0 As Token = toks(0)
        Dim p1 As Token = If(toks.Count > 1, toks(1), New Token(TipoToken.Espacio, ""))
        Try
            ' BEGIN DISTRIBUTED TRANSACTION opens the same local transaction as BEGIN TRAN, with
            ' no distributed coordinator involved.
            If p0.Es("BEGIN") AndAlso (p1.Es("TRAN") OrElse p1.Es("TRANSACTION") OrElse p1.Es("DISTRIBUTED")) Then
                Comenzar()
                salida.Hecho(DONE_FINAL, 0, 0)
                Return
            End If
            If p0.Es("COMMIT") Then
                Confirmar(False)
                salida.Hecho(DONE_FINAL, 0, 0)
                Return
            End If
            If p0.Es("ROLLBACK") Then
                Deshacer()
                salida.Hecho(DONE_FINAL, 0, 0)
                Return
            End If
            If p0.Es("SET") Then
                ' SET TRANSACTION ISOLATION LEVEL ... y las opciones de sesión de T-SQL (NOCOUNT, DATEFORMAT...) se aceptan:
                ' con READ UNCOMMITTED la conexión ve lo no confirmado de las otras del mismo cliente (Transacciones.vb).
                If p1.Es("TRANSACTION") Then LeeSinConfirmar = sentencia.ToUpperInvariant().Contains("READ UNCOMMITTED")
                salida.Hecho(DONE_FINAL, 0, 0)
                Return
            End If
        Catch ex As ErrorTds
            salida.Error(ex.Numero, ex.Message, "")
            Return
        Catch ex As PostgresException
            salida.Error(NumeroDeError(ex), ex.MessageText, "")
            Return
        End Try
        Dim sqlPg As String = Reescritura.Reescribir(sentencia, baseDatos)
        EjecutarPg(sqlPg, valores, salida, Reescritura.NombresOriginales(sentencia), "")
    End Sub

    ''' <summary>Ejecuta en PostgreSQL y escribe los resultados. Dentro de una transacción, cada sentencia va en un
    ''' SAVEPOINT: un error deshace sólo esa sentencia, como en SQL Server, y la transacción sigue viva.</summary>
    Private Sub EjecutarPg(sqlPg As String, valores As List(Of ParametroRpc), salida As SalidaSentencias,
                           nombres As Dictionary(Of String, String), proc As String)
        Dim enTran As Boolean
        Dim ses As NpgsqlConnection = SesionActual(enTran)
        Dim resultados As New List(Of ConjuntoResultado)
        If Configuracion.Detalle Then Registro("[" & Spid & If(enTran, " T", "") & "] " & sqlPg)
        Try
            SyncLock ses
                If enTran Then Control(ses, "SAVEPOINT tds_sentencia")
                Try
                    Using cmd As New NpgsqlCommand(sqlPg, ses)
                        cmd.CommandTimeout = 0
                        If valores IsNot Nothing Then
                            For Each v As ParametroRpc In valores
                                cmd.Parameters.Add(ParametroPg(v))
                            Next
                        End If
                        ' Mientras corre, un ATTENTION del cliente (cancelación o tiempo agotado) cancela la consulta.
                        Dim terminado As New Threading.ManualResetEvent(False)
                        Dim vigia As New Threading.Thread(Sub()
                                                              While Not terminado.WaitOne(100)
                                                                  If cliente.Client.Poll(0, SelectMode.SelectRead) Then
                                                                      Try
                                                                          If Configuracion.Detalle Then Registro("[" & Spid & "] cancelando la consulta")
                                                                          cmd.Cancel()
                                                                      Catch ex As Exception
                                                                          Registro("cancelar: " & ex.Message)
                                                                      End Try
                                                                      Exit While
                                                                  End If
                                                              End While
                                                          End Sub)
                        vigia.IsBackground = True
                        vigia.Start()
                        Try
                            ' All result sets are read fully into memory before any token is
                            ' written, whereas SQL Server streams rows to the client as they are
                            ' produced.
                            Using r As NpgsqlDataReader = cmd.ExecuteReader()
                                Do
                                    resultados.Add(ConjuntoResultado.Leer(r, nombres))
                                Loop While r.NextResult()
                            End Using
                        Finally
                            terminado.Set()
                        End Try
                        For i As Integer = 0 To Math.Min(resultados.Count, cmd.Statements.Count) - 1
                            Dim st As NpgsqlStatement = cmd.Statements(i)
                            Dim c As ConjuntoResultado = resultados(i)
                            Select Case st.StatementType
                                Case StatementType.Insert : c.Comando = CMD_INSERT : c.Cuenta = CLng(st.Rows)
                                Case StatementType.Update : c.Comando = CMD_UPDATE : c.Cuenta = CLng(st.Rows)
                                Case StatementType.Delete : c.Comando = CMD_DELETE : c.Cuenta = CLng(st.Rows)
                                Case StatementType.Select : c.Comando = CMD_SELECT : c.Cuenta = c.Filas.Count
                                Case Else : c.Comando = 0 : c.Cuenta = If(c.TieneColumnas, c.Filas.Count, -1)
                            End Select
                        Next
                    End Using
                    If enTran Then Control(ses, "RELEASE SAVEPOINT tds_sentencia")
                Catch ex As PostgresException
                    If enTran Then
                        Try
                            Control(ses, "ROLLBACK TO SAVEPOINT tds_sentencia")
                            Control(ses, "RELEASE SAVEPOINT tds_sentencia")
                        Catch
                        End Try
                    End If
                    Throw
                End Try
            End SyncLock
        Catch ex As PostgresException
            If Configuracion.Detalle Then Registro("[" & Spid & "] error: " & ex.MessageText)
            salida.Error(NumeroDeError(ex), ex.MessageText, proc)
            Return
        Catch ex As NpgsqlException
            salida.Error(50000, ex.Message, proc)
            Return
        Catch ex As InvalidCastException
            salida.Error(245, ex.Message, proc)
            Return
        End Try
        ' Ya sin la sesión de PostgreSQL tomada: el cliente puede leer a su ritmo.
        For Each c As ConjuntoResultado In resultados
            If c.TieneColumnas Then
                c.Escribir(salida.Escritor)
                salida.Hecho(DONE_CUENTA, CMD_SELECT, c.Filas.Count)
            ElseIf c.Cuenta >= 0 AndAlso c.Comando <> 0 Then
                salida.Hecho(DONE_CUENTA, c.Comando, c.Cuenta)
            Else
                salida.Hecho(DONE_FINAL, 0, 0)
            End If
        Next
    End Sub

    Private Shared Sub Control(ses As NpgsqlConnection, sql As String)
        Using cmd As New NpgsqlCommand(sql, ses)
            cmd.ExecuteNonQuery()
        End Using
    End Sub

    ''' <summary>Los valores van como texto de tipo 'unknown': PostgreSQL les da el tipo de la columna o del
    ''' argumento con que se comparan o donde se guardan, como SQL Server convierte en silencio.</summary>
    Private Shared Function ParametroPg(v As ParametroRpc) As NpgsqlParameter
        Dim p As New NpgsqlParameter()
        p.ParameterName = v.Nombre.TrimStart("@"c)
        Dim x As Object = v.Valor
        If x Is Nothing Then
            p.NpgsqlDbType = NpgsqlDbType.Unknown
            p.Value = DBNull.Value
        ElseIf TypeOf x Is Byte() Then
            p.NpgsqlDbType = NpgsqlDbType.Bytea
            p.Value = x
        Else
            p.NpgsqlDbType = NpgsqlDbType.Unknown
            p.Value = TextoDeValor(x)
        End If
        Return p
    End Function

    Private Shared Function TextoDeValor(x As Object) As String
        Select Case True
            Case TypeOf x Is String : Return CStr(x)
            Case TypeOf x Is Boolean : Return If(CBool(x), "1", "0")
            Case TypeOf x Is DateTime : Return CDate(x).ToString("yyyy-MM-dd HH:mm:ss.fff", CultureInfo.InvariantCulture)
            Case TypeOf x Is DateTimeOffset : Return CType(x, DateTimeOffset).ToString("yyyy-MM-dd HH:mm:ss.fffzzz", CultureInfo.InvariantCulture)
            Case TypeOf x Is Double : Return CDbl(x).ToString("R", CultureInfo.InvariantCulture)
            Case TypeOf x Is Single : Return CSng(x).ToString("R", CultureInfo.InvariantCulture)
            Case TypeOf x Is IFormattable : Return CType(x, IFormattable).ToString(Nothing, CultureInfo.InvariantCulture)
            Case Else : Return x.ToString()
        End Select
    End Function

    ''' <summary>Número de error de SQL Server que corresponde al SQLSTATE de PostgreSQL (para SqlException.Number).</summary>
    Friend Shared Function NumeroDeError(ex As PostgresException) As Integer
        Select Case ex.SqlState
            Case "23505" : Return 2627
            Case "23503" : Return 547
            Case "23502" : Return 515
            Case "42P01" : Return 208
            Case "42703" : Return 207
            Case "42883" : Return 2812
            Case "42601" : Return 102
            Case "40P01" : Return 1205
            Case "22P02", "22007", "22008" : Return 245
            Case "22012" : Return 8134
            Case Else : Return 50000
        End Select
    End Function
End Class

''' <summary>Escribe los DONE de las sentencias de una petición: cada uno con DONE_MORE salvo el último.</summary>
Friend Class SalidaSentencias
    Public ReadOnly Escritor As TdsEscritor
    Private ReadOnly token As Byte
    Private pendiente As Boolean
    Private pEstado As Integer, pComando As Integer, pCuenta As Long
    Private huboError As Boolean

    Public Sub New(w As TdsEscritor, tokenDone As Byte)
        Escritor = w
        token = tokenDone
    End Sub

    Private Sub Vaciar(mas As Boolean)
        If Not pendiente Then Return
        Escritor.Done(token, pEstado Or If(mas, DONE_MAS, 0), pComando, pCuenta)
        pendiente = False
    End Sub

    Public Sub Hecho(estado As Integer, comando As Integer, cuenta As Long)
        Vaciar(True)
        pendiente = True
        pEstado = estado : pComando = comando : pCuenta = cuenta
    End Sub

    Public Sub [Error](numero As Integer, mensaje As String, proc As String)
        Vaciar(True)
        Escritor.ErrorTds(numero, 16, mensaje, proc)
        huboError = True
        Hecho(DONE_ERROR, 0, 0)
    End Sub

    ''' <summary>Fin de un lote SQL.</summary>
    Public Sub Terminar()
        If Not pendiente Then Hecho(DONE_FINAL, 0, 0)
        Vaciar(False)
    End Sub

    ''' <summary>Fin de una llamada RPC: RETURNSTATUS y DONEPROC.</summary>
    Public Sub TerminarProc(masLlamadas As Boolean)
        Vaciar(True)
        ' The return status is always 0, or -6 after an error. Any value the PostgreSQL function
        ' returns is sent only as a result set, not as the RETURN value SQL Server would report.
        Escritor.ReturnStatus(If(huboError, -6, 0))
        Escritor.Done(TOK_DONEPROC, If(huboError, DONE_ERROR, DONE_FINAL) Or If(masLlamadas, DONE_MAS, 0), 0, 0)
    End Sub
End Class

' Stand-in for SQL Server for local runs and tests (stubs/SqlServer): the TDS (MS-TDS 7.4) wire layer.
' It reads the client's packets into whole messages and writes the server's tokens; the SQL itself is
' handed to PostgreSQL by Ejecutor.vb.
Imports System.Net.Sockets

''' <summary>Tipos de paquete y de token de TDS que usa el cliente SqlClient.</summary>
Friend Module TdsConst
    Public Const PKT_SQLBATCH As Byte = &H1
    Public Const PKT_RPC As Byte = &H3
    Public Const PKT_RESPUESTA As Byte = &H4
    Public Const PKT_ATENCION As Byte = &H6
    Public Const PKT_TRANSACCION As Byte = &HE
    Public Const PKT_LOGIN7 As Byte = &H10
    Public Const PKT_PRELOGIN As Byte = &H12

    Public Const EST_EOM As Byte = &H1
    Public Const EST_RESET As Byte = &H8
    Public Const EST_RESET_SIN_TRAN As Byte = &H10

    Public Const DONE_FINAL As UShort = &H0
    Public Const DONE_MAS As UShort = &H1
    Public Const DONE_ERROR As UShort = &H2
    Public Const DONE_CUENTA As UShort = &H10
    Public Const DONE_ATENCION As UShort = &H20

    Public Const TOK_DONE As Byte = &HFD
    Public Const TOK_DONEPROC As Byte = &HFE
    Public Const TOK_DONEINPROC As Byte = &HFF

    Public Const CMD_SELECT As UShort = &HC1
    Public Const CMD_INSERT As UShort = &HC3
    Public Const CMD_DELETE As UShort = &HC4
    Public Const CMD_UPDATE As UShort = &HC5

    ''' <summary>SQL_Latin1_General_CP1_CI_AS: LCID 0x0409, sin distinguir mayúsculas, orden 52.</summary>
    Public ReadOnly Intercalacion As Byte() = {&H9, &H4, &HD0, &H0, &H34}
End Module

''' <summary>Lee un mensaje TDS completo (uno o varios paquetes) del socket.</summary>
Friend Class TdsMensaje
    Public Tipo As Byte
    Public Estado As Byte
    Public Datos As Byte()
    Public Pos As Integer

    Public Shared Function Leer(s As Stream) As TdsMensaje
        Dim m As New TdsMensaje()
        Dim acumulado As New MemoryStream()
        Dim cab(7) As Byte
        Do
            If Not LeerExacto(s, cab, 8) Then Return Nothing
            Dim largo As Integer = (CInt(cab(2)) << 8) Or cab(3)
            If largo < 8 Then Throw New IOException("Paquete TDS con largo inválido")
            Dim cuerpo(largo - 9) As Byte
            If largo > 8 AndAlso Not LeerExacto(s, cuerpo, largo - 8) Then Return Nothing
            If acumulado.Length = 0 Then
                m.Tipo = cab(0)
                m.Estado = cab(1)
            End If
            acumulado.Write(cuerpo, 0, largo - 8)
            If (cab(1) And EST_EOM) <> 0 Then Exit Do
            ' Una atención llega como paquete propio, aun en medio de otro mensaje.
            If cab(0) = PKT_ATENCION Then m.Tipo = PKT_ATENCION : Exit Do
        Loop
        m.Datos = acumulado.ToArray()
        Return m
    End Function

    Private Shared Function LeerExacto(s As Stream, buf As Byte(), n As Integer) As Boolean
        Dim leidos As Integer = 0
        While leidos < n
            Dim k As Integer = s.Read(buf, leidos, n - leidos)
            If k <= 0 Then Return False
            leidos += k
        End While
        Return True
    End Function

    Public ReadOnly Property Quedan As Integer
        Get
            Return Datos.Length - Pos
        End Get
    End Property

    Public Function U8() As Byte
        Pos += 1
        Return Datos(Pos - 1)
    End Function

    Public Function U16() As Integer
        Dim v As Integer = Datos(Pos) Or (CInt(Datos(Pos + 1)) << 8)
        Pos += 2
        Return v
    End Function

    Public Function I32() As Integer
        Dim v As Integer = BitConverter.ToInt32(Datos, Pos)
        Pos += 4
        Return v
    End Function

    Public Function U32() As UInteger
        Dim v As UInteger = BitConverter.ToUInt32(Datos, Pos)
        Pos += 4
        Return v
    End Function

    Public Function I64() As Long
        Dim v As Long = BitConverter.ToInt64(Datos, Pos)
        Pos += 8
        Return v
    End Function

    Public Function Bytes(n As Integer) As Byte()
        Dim b(n - 1) As Byte
        Array.Copy(Datos, Pos, b, 0, n)
        Pos += n
        Return b
    End Function

    ''' <summary>Texto UCS-2 de n caracteres.</summary>
    Public Function Texto(nChars As Integer) As String
        Dim t As String = Encoding.Unicode.GetString(Datos, Pos, nChars * 2)
        Pos += nChars * 2
        Return t
    End Function

    Public Function BVarChar() As String
        Return Texto(U8())
    End Function

    Public Function USVarChar() As String
        Return Texto(U16())
    End Function

    ''' <summary>Salta la cabecera ALL_HEADERS (TDS 7.2+).</summary>
    Public Sub SaltarCabeceras()
        ' SQL Server reads the ALL_HEADERS block, including the transaction descriptor that ties a
        ' request to its transaction. This stub skips the whole block without reading it, and if
        ' the length it finds does not fit the message, it leaves the position where it was
        ' instead of failing.
        If Quedan < 4 Then Return
        Dim total As Integer = BitConverter.ToInt32(Datos, Pos)
        If total >= 4 AndAlso total <= Quedan Then Pos += total
    End Sub

    ''' <summary>Lee un valor PLP (tipos MAX) completo.</summary>
    Public Function Plp() As Byte()
        Dim total As ULong = BitConverter.ToUInt64(Datos, Pos)
        Pos += 8
        If total = ULong.MaxValue Then Return Nothing
        Dim ms As New MemoryStream()
        Do
            Dim trozo As Integer = I32()
            If trozo = 0 Then Exit Do
            ms.Write(Datos, Pos, trozo)
            Pos += trozo
        Loop
        Return ms.ToArray()
    End Function
End Class

''' <summary>Arma la respuesta TDS (tokens) y la envía partida en paquetes.</summary>
Friend Class TdsEscritor
    Private ReadOnly buf As New MemoryStream()

    Public ReadOnly Property Largo As Long
        Get
            Return buf.Length
        End Get
    End Property

    Public Sub U8(v As Byte)
        buf.WriteByte(v)
    End Sub

    Public Sub U16(v As Integer)
        buf.WriteByte(CByte(v And &HFF))
        buf.WriteByte(CByte((v >> 8) And &HFF))
    End Sub

    Public Sub U16BE(v As Integer)
        buf.WriteByte(CByte((v >> 8) And &HFF))
        buf.WriteByte(CByte(v And &HFF))
    End Sub

    Public Sub I32(v As Integer)
        Bytes(BitConverter.GetBytes(v))
    End Sub

    Public Sub U32(v As UInteger)
        Bytes(BitConverter.GetBytes(v))
    End Sub

    Public Sub I64(v As Long)
        Bytes(BitConverter.GetBytes(v))
    End Sub

    Public Sub Bytes(b As Byte())
        buf.Write(b, 0, b.Length)
    End Sub

    Public Sub Ucs2(s As String)
        Bytes(Encoding.Unicode.GetBytes(s))
    End Sub

    Public Sub BVarChar(s As String)
        If s Is Nothing Then s = ""
        If s.Length > 255 Then s = s.Substring(0, 255)
        U8(CByte(s.Length))
        Ucs2(s)
    End Sub

    Public Sub USVarChar(s As String)
        If s Is Nothing Then s = ""
        If s.Length > 65535 Then s = s.Substring(0, 65535)
        U16(s.Length)
        Ucs2(s)
    End Sub

    Public Function ToArray() As Byte()
        Return buf.ToArray()
    End Function

    ''' <summary>Token con largo de 2 bytes delante del contenido.</summary>
    Public Sub TokenConLargo(token As Byte, contenido As TdsEscritor)
        Dim c As Byte() = contenido.ToArray()
        U8(token)
        U16(c.Length)
        Bytes(c)
    End Sub

    Public Sub EnvChange(tipo As Byte, nuevo As String, viejo As String)
        Dim c As New TdsEscritor()
        c.U8(tipo)
        c.BVarChar(nuevo)
        c.BVarChar(viejo)
        TokenConLargo(&HE3, c)
    End Sub

    Public Sub EnvChangeBinario(tipo As Byte, nuevo As Byte(), viejo As Byte())
        Dim c As New TdsEscritor()
        c.U8(tipo)
        c.U8(CByte(If(nuevo Is Nothing, 0, nuevo.Length)))
        If nuevo IsNot Nothing Then c.Bytes(nuevo)
        c.U8(CByte(If(viejo Is Nothing, 0, viejo.Length)))
        If viejo IsNot Nothing Then c.Bytes(viejo)
        TokenConLargo(&HE3, c)
    End Sub

    Public Sub LoginAck()
        Dim c As New TdsEscritor()
        c.U8(1)                                  ' interfaz SQL_TSQL
        c.Bytes(New Byte() {&H74, &H0, &H0, &H4}) ' TDS 7.4
        c.BVarChar("Microsoft SQL Server")
        ' The login acknowledgement always gives the fixed product name and version bytes written
        ' here, no matter which database answers the SQL; a real SQL Server reports its own build.
        c.Bytes(New Byte() {12, 0, &HF, &HA0})   ' 12.0.4000
        TokenConLargo(&HAD, c)
    End Sub

    Public Sub Done(token As Byte, estado As Integer, comando As Integer, cuenta As Long)
        U8(token)
        U16(estado)
        U16(comando)
        I64(cuenta)
    End Sub

    Public Sub ErrorTds(numero As Integer, clase As Byte, mensaje As String, proc As String)
        Dim c As New TdsEscritor()
        c.I32(numero)
        ' The state byte is always 1 here, and the server name and line number below are fixed.
        ' SQL Server fills these with the error's own state, its instance name and the line of the
        ' batch that failed.
        c.U8(1)
        c.U8(clase)
        c.USVarChar(mensaje)
        c.BVarChar("SqlServer")
        c.BVarChar(proc)
        c.I32(1)
        TokenConLargo(&HAA, c)
    End Sub

    Public Sub ReturnStatus(v As Integer)
        U8(&H79)
        I32(v)
    End Sub

    ''' <summary>Envía lo escrito como mensaje de tipo 'tipo' en paquetes de 'tamano' bytes.</summary>
    Public Sub Enviar(s As Stream, tipo As Byte, tamano As Integer, spid As Integer)
        Dim datos As Byte() = buf.ToArray()
        Dim util As Integer = Math.Max(512, tamano) - 8
        Dim pos As Integer = 0
        Dim numero As Integer = 1
        Do
            Dim n As Integer = Math.Min(util, datos.Length - pos)
            Dim ultimo As Boolean = (pos + n >= datos.Length)
            Dim pkt(n + 7) As Byte
            pkt(0) = tipo
            pkt(1) = If(ultimo, EST_EOM, CByte(0))
            pkt(2) = CByte(((n + 8) >> 8) And &HFF)
            pkt(3) = CByte((n + 8) And &HFF)
            pkt(4) = CByte((spid >> 8) And &HFF)
            pkt(5) = CByte(spid And &HFF)
            pkt(6) = CByte(numero And &HFF)
            pkt(7) = 0
            Array.Copy(datos, pos, pkt, 8, n)
            s.Write(pkt, 0, pkt.Length)
            pos += n
            numero += 1
            If ultimo Then Exit Do
        Loop
        s.Flush()
        buf.SetLength(0)
    End Sub
End Class

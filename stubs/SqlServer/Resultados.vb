' Stand-in for SQL Server for local runs and tests (stubs/SqlServer): result sets read from PostgreSQL
' and written as TDS COLMETADATA/ROW tokens, with PostgreSQL's types mapped to SQL Server's
' (int4->INT, int8->BIGINT, numeric->DECIMAL, float8->FLOAT, text->NVARCHAR, timestamp/date->DATETIME,
' boolean->BIT, bytea->VARBINARY).
Imports System.Numerics

Friend Enum TipoColumna
    Entero
    Flotante
    [Decimal]
    Texto
    FechaHora
    Bit
    Binario
    Guid
End Enum

Friend Class Columna
    Public Nombre As String
    Public Tipo As TipoColumna
    Public LargoEntero As Integer = 4     ' 1, 2, 4 u 8 bytes
    Public LargoFlotante As Integer = 8
    Public Escala As Integer               ' DECIMAL(38, Escala)
    Public Largo As Boolean                ' NVARCHAR(MAX) / VARBINARY(MAX)
End Class

''' <summary>Un resultado de una sentencia: filas leídas enteras (la conexión de PostgreSQL queda libre) y su cuenta.</summary>
Friend Class ConjuntoResultado
    Public Columnas As New List(Of Columna)
    Public Filas As New List(Of Object())
    Public TieneColumnas As Boolean
    Public Cuenta As Long = -1
    Public Comando As UShort

    ''' <summary>Lee el resultado actual del lector de Npgsql y fija los tipos TDS de las columnas.</summary>
    Public Shared Function Leer(r As Npgsql.NpgsqlDataReader, nombres As Dictionary(Of String, String)) As ConjuntoResultado
        Dim c As New ConjuntoResultado()
        c.TieneColumnas = r.FieldCount > 0
        If Not c.TieneColumnas Then Return c
        ' Una función RETURNS void no devuelve nada que leer.
        If r.FieldCount = 1 AndAlso r.GetDataTypeName(0) = "void" Then
            While r.Read() : End While
            c.TieneColumnas = False
            Return c
        End If
        Dim tipos(r.FieldCount - 1) As Type
        For i As Integer = 0 To r.FieldCount - 1
            Dim col As New Columna()
            Dim n As String = r.GetName(i)
            Dim original As String = Nothing
            If nombres IsNot Nothing AndAlso nombres.TryGetValue(n.ToLowerInvariant(), original) AndAlso n = n.ToLowerInvariant() Then n = original
            If n = "?column?" Then n = ""
            col.Nombre = n
            Dim t As Type
            Try
                t = r.GetFieldType(i)
            Catch
                t = GetType(String)
            End Try
            tipos(i) = t
            Select Case True
                Case t Is GetType(Short) : col.Tipo = TipoColumna.Entero : col.LargoEntero = 2
                Case t Is GetType(Integer) : col.Tipo = TipoColumna.Entero : col.LargoEntero = 4
                Case t Is GetType(Long) : col.Tipo = TipoColumna.Entero : col.LargoEntero = 8
                Case t Is GetType(Byte) : col.Tipo = TipoColumna.Entero : col.LargoEntero = 1
                Case t Is GetType(Double) : col.Tipo = TipoColumna.Flotante : col.LargoFlotante = 8
                Case t Is GetType(Single) : col.Tipo = TipoColumna.Flotante : col.LargoFlotante = 4
                Case t Is GetType(Decimal) : col.Tipo = TipoColumna.Decimal
                Case t Is GetType(DateTime), t Is GetType(DateTimeOffset) : col.Tipo = TipoColumna.FechaHora
                Case t Is GetType(Boolean) : col.Tipo = TipoColumna.Bit
                Case t Is GetType(Byte()) : col.Tipo = TipoColumna.Binario
                Case t Is GetType(System.Guid) : col.Tipo = TipoColumna.Guid
                Case Else : col.Tipo = TipoColumna.Texto
            End Select
            c.Columnas.Add(col)
        Next
        ' Escala y dígitos enteros de cada columna decimal, por lo que traen sus valores.
        Dim escalaMax(r.FieldCount - 1) As Integer, enterosMax(r.FieldCount - 1) As Integer
        While r.Read()
            Dim fila(r.FieldCount - 1) As Object
            For i As Integer = 0 To r.FieldCount - 1
                Dim v As Object
                If r.IsDBNull(i) Then
                    v = Nothing
                Else
                    Select Case c.Columnas(i).Tipo
                        Case TipoColumna.Texto
                            v = Convert.ToString(r.GetValue(i), Globalization.CultureInfo.InvariantCulture)
                            ' The column is announced as NVARCHAR(MAX) only if some value read is
                            ' over 4000 characters, and binary likewise over 8000 bytes. The
                            ' metadata therefore follows the data, whereas SQL Server reports the
                            ' declared type.
                            If CStr(v).Length > 4000 Then c.Columnas(i).Largo = True
                        Case TipoColumna.Binario
                            v = r.GetValue(i)
                            If CType(v, Byte()).Length > 8000 Then c.Columnas(i).Largo = True
                        Case TipoColumna.Decimal
                            Dim d As Decimal = r.GetDecimal(i)
                            v = d
                            Dim bits As Integer() = Decimal.GetBits(d)
                            escalaMax(i) = Math.Max(escalaMax(i), (bits(3) >> 16) And &HFF)
                            enterosMax(i) = Math.Max(enterosMax(i), Decimal.Truncate(Math.Abs(d)).ToString(Globalization.CultureInfo.InvariantCulture).Length)
                        Case TipoColumna.FechaHora
                            Dim o As Object = r.GetValue(i)
                            ' A DateTimeOffset value is sent as a local DATETIME and its offset is
                            ' lost. SQL Server would send a DATETIMEOFFSET here.
                            If TypeOf o Is DateTimeOffset Then o = CType(o, DateTimeOffset).LocalDateTime
                            v = o
                        Case Else
                            v = r.GetValue(i)
                    End Select
                End If
                fila(i) = v
            Next
            c.Filas.Add(fila)
        End While
        For i As Integer = 0 To c.Columnas.Count - 1
            ' Precision is always announced as 38, with the scale taken from the values read. For
            ' example, the largest scale 3 and at most 5 integer digits give min(3, 38 - 5) = 3.
            ' SQL Server reports the declared precision and scale instead, whatever the rows hold.
            If c.Columnas(i).Tipo = TipoColumna.Decimal Then c.Columnas(i).Escala = Math.Min(escalaMax(i), 38 - Math.Max(1, enterosMax(i)))
        Next
        Return c
    End Function

    ''' <summary>Escribe COLMETADATA y las filas (ROW).</summary>
    Public Sub Escribir(w As TdsEscritor)
        w.U8(&H81)
        w.U16(Columnas.Count)
        For Each col As Columna In Columnas
            w.U32(0)       ' UserType
            ' Every column is reported as nullable and updatable, and every date or time column as
            ' DATETIME. SQL Server reports each column's real nullability and type, such as DATE.
            w.U16(&H1 Or &H8)  ' admite NULL, actualizable
            Select Case col.Tipo
                Case TipoColumna.Entero : w.U8(&H26) : w.U8(CByte(col.LargoEntero))
                Case TipoColumna.Flotante : w.U8(&H6D) : w.U8(CByte(col.LargoFlotante))
                Case TipoColumna.Decimal : w.U8(&H6A) : w.U8(17) : w.U8(38) : w.U8(CByte(col.Escala))
                Case TipoColumna.Texto
                    w.U8(&HE7) : w.U16(If(col.Largo, &HFFFF, 8000)) : w.Bytes(Intercalacion)
                Case TipoColumna.FechaHora : w.U8(&H6F) : w.U8(8)
                Case TipoColumna.Bit : w.U8(&H68) : w.U8(1)
                Case TipoColumna.Binario : w.U8(&HA5) : w.U16(If(col.Largo, &HFFFF, 8000))
                Case TipoColumna.Guid : w.U8(&H24) : w.U8(16)
            End Select
            w.BVarChar(col.Nombre)
        Next
        For Each fila As Object() In Filas
            w.U8(&HD1)
            For i As Integer = 0 To Columnas.Count - 1
                EscribirValor(w, Columnas(i), fila(i))
            Next
        Next
    End Sub

    Private Shared ReadOnly Base1900 As New DateTime(1900, 1, 1)

    Private Shared Sub EscribirValor(w As TdsEscritor, col As Columna, v As Object)
        Select Case col.Tipo
            Case TipoColumna.Entero
                If v Is Nothing Then w.U8(0) : Return
                w.U8(CByte(col.LargoEntero))
                Select Case col.LargoEntero
                    Case 1 : w.U8(CByte(v))
                    Case 2 : w.Bytes(BitConverter.GetBytes(CShort(v)))
                    Case 4 : w.I32(CInt(v))
                    Case Else : w.I64(CLng(v))
                End Select
            Case TipoColumna.Flotante
                If v Is Nothing Then w.U8(0) : Return
                w.U8(CByte(col.LargoFlotante))
                If col.LargoFlotante = 4 Then w.Bytes(BitConverter.GetBytes(CSng(v))) Else w.Bytes(BitConverter.GetBytes(CDbl(v)))
            Case TipoColumna.Decimal
                If v Is Nothing Then w.U8(0) : Return
                Dim d As Decimal = Decimal.Round(CDec(v), col.Escala)
                ' Decimal -> entero escalado exacto a partir de los bits del decimal.
                Dim bits As Integer() = Decimal.GetBits(d)
                Dim mantisa As New BigInteger(New Byte() {
                    CByte(bits(0) And &HFF), CByte((bits(0) >> 8) And &HFF), CByte((bits(0) >> 16) And &HFF), CByte((bits(0) >> 24) And &HFF),
                    CByte(bits(1) And &HFF), CByte((bits(1) >> 8) And &HFF), CByte((bits(1) >> 16) And &HFF), CByte((bits(1) >> 24) And &HFF),
                    CByte(bits(2) And &HFF), CByte((bits(2) >> 8) And &HFF), CByte((bits(2) >> 16) And &HFF), CByte((bits(2) >> 24) And &HFF), 0})
                Dim escalaValor As Integer = (bits(3) >> 16) And &HFF
                Dim entero As BigInteger = mantisa * BigInteger.Pow(10, col.Escala - escalaValor)
                Dim b As Byte() = entero.ToByteArray()
                w.U8(17)
                w.U8(If(d < 0, CByte(0), CByte(1)))
                Dim dieciseis(15) As Byte
                Array.Copy(b, dieciseis, Math.Min(16, b.Length))
                w.Bytes(dieciseis)
            Case TipoColumna.Texto
                Dim s As String = If(v Is Nothing, Nothing, CStr(v))
                If col.Largo Then
                    EscribirPlp(w, If(s Is Nothing, Nothing, Encoding.Unicode.GetBytes(s)))
                ElseIf s Is Nothing Then
                    w.U16(&HFFFF)
                Else
                    w.U16(s.Length * 2) : w.Ucs2(s)
                End If
            Case TipoColumna.FechaHora
                If v Is Nothing Then w.U8(0) : Return
                Dim f As DateTime = CDate(v)
                Dim dias As Integer = CInt(Math.Floor((f.Date - Base1900).TotalDays))
                Dim tics As Long = CLng(Math.Round(f.TimeOfDay.Ticks / 10000D * 0.3D))
                If tics >= 25920000 Then dias += 1 : tics = 0
                w.U8(8) : w.I32(dias) : w.U32(CUInt(tics))
            Case TipoColumna.Bit
                If v Is Nothing Then w.U8(0) : Return
                w.U8(1) : w.U8(If(CBool(v), CByte(1), CByte(0)))
            Case TipoColumna.Binario
                Dim b As Byte() = CType(v, Byte())
                If col.Largo Then
                    EscribirPlp(w, b)
                ElseIf b Is Nothing Then
                    w.U16(&HFFFF)
                Else
                    w.U16(b.Length) : w.Bytes(b)
                End If
            Case TipoColumna.Guid
                If v Is Nothing Then w.U8(0) : Return
                w.U8(16) : w.Bytes(CType(v, System.Guid).ToByteArray())
        End Select
    End Sub

    Private Shared Sub EscribirPlp(w As TdsEscritor, b As Byte())
        If b Is Nothing Then w.I64(-1) : Return
        w.I64(b.Length)
        If b.Length > 0 Then w.I32(b.Length) : w.Bytes(b)
        w.I32(0)
    End Sub
End Class

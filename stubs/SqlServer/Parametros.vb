' Stand-in for SQL Server for local runs and tests (stubs/SqlServer): the typed parameters of an RPC
' request (TYPE_INFO + value, MS-TDS 2.2.5), turned into .NET values.

Partial Friend Class ConexionTds

    Private Shared ReadOnly Base1900 As New DateTime(1900, 1, 1)
    Private Shared ReadOnly Latin1 As Encoding = Encoding.GetEncoding(1252)

    Friend Shared Function LeerParametro(m As TdsMensaje) As ParametroRpc
        Dim p As New ParametroRpc()
        p.Nombre = m.BVarChar()
        ' The output flag is read and not kept on the parameter. SQL Server sends output
        ' parameters back with its reply; that cannot happen here.
        m.U8() ' estado (1 = salida)
        Dim tipo As Byte = m.U8()
        Select Case tipo
            ' --- longitud fija
            Case &H1F : p.Valor = Nothing                                 ' NULLTYPE
            Case &H30 : p.Valor = CInt(m.U8())                            ' TINYINT
            Case &H32 : p.Valor = m.U8() <> 0                             ' BIT
            Case &H34 : p.Valor = CShort(m.U16() And &HFFFF)              ' SMALLINT
            Case &H38 : p.Valor = m.I32()                                 ' INT
            Case &H7F : p.Valor = m.I64()                                 ' BIGINT
            Case &H3B : p.Valor = BitConverter.ToSingle(m.Bytes(4), 0)    ' REAL
            Case &H3E : p.Valor = BitConverter.ToDouble(m.Bytes(8), 0)    ' FLOAT
            Case &H3D : p.Valor = FechaHora(m.Bytes(8))                   ' DATETIME
            Case &H3A : p.Valor = FechaHora(m.Bytes(4))                   ' SMALLDATETIME
            Case &H3C : p.Valor = Dinero(m.Bytes(8))                      ' MONEY
            Case &H7A : p.Valor = Dinero(m.Bytes(4))                      ' SMALLMONEY
            ' --- longitud en un byte
            Case &H26, &H68, &H6D, &H6F, &H6E, &H24                        ' INTN BITN FLTN DATETIMN MONEYN GUID
                m.U8()
                Dim n As Integer = m.U8()
                If n = 0 Then Return p
                Dim b As Byte() = m.Bytes(n)
                Select Case tipo
                    Case &H26
                        Select Case n
                            Case 1 : p.Valor = CInt(b(0))
                            Case 2 : p.Valor = BitConverter.ToInt16(b, 0)
                            Case 4 : p.Valor = BitConverter.ToInt32(b, 0)
                            Case Else : p.Valor = BitConverter.ToInt64(b, 0)
                        End Select
                    Case &H68 : p.Valor = b(0) <> 0
                    Case &H6D : p.Valor = If(n = 4, CDbl(BitConverter.ToSingle(b, 0)), BitConverter.ToDouble(b, 0))
                    Case &H6F : p.Valor = FechaHora(b)
                    Case &H6E : p.Valor = Dinero(b)
                    Case &H24 : p.Valor = New Guid(b)
                End Select
            Case &H6A, &H6C                                                ' DECIMALN NUMERICN
                ' The precision byte is skipped and never checked against the value. The number is
                ' passed on as a signed string, not bound as a numeric of the declared precision
                ' and scale as SQL Server does.
                m.U8() : m.U8()
                Dim escala As Integer = m.U8()
                Dim n As Integer = m.U8()
                If n = 0 Then Return p
                Dim signo As Byte = m.U8()
                Dim b As Byte() = m.Bytes(n - 1)
                Dim ent As New Numerics.BigInteger(b.Concat(New Byte() {0}).ToArray())
                Dim texto As String = ent.ToString().PadLeft(escala + 1, "0"c)
                If escala > 0 Then texto = texto.Substring(0, texto.Length - escala) & "." & texto.Substring(texto.Length - escala)
                p.Valor = If(signo = 0, "-", "") & texto
            Case &H28                                                      ' DATEN
                Dim n As Integer = m.U8()
                If n = 0 Then Return p
                p.Valor = New DateTime(1, 1, 1).AddDays(Dias3(m.Bytes(3)))
            Case &H29, &H2A, &H2B                                          ' TIMEN DATETIME2N DATETIMEOFFSETN
                Dim escala As Integer = m.U8()
                Dim n As Integer = m.U8()
                If n = 0 Then Return p
                Dim b As Byte() = m.Bytes(n)
                Dim largoHora As Integer = If(escala <= 2, 3, If(escala <= 4, 4, 5))
                Dim t As Long = 0
                For i As Integer = largoHora - 1 To 0 Step -1
                    t = (t << 8) Or b(i)
                Next
                Dim hora As TimeSpan = TimeSpan.FromTicks(t * CLng(Math.Pow(10, 7 - escala)))
                If tipo = &H29 Then
                    p.Valor = hora.ToString()
                Else
                    Dim fecha As DateTime = New DateTime(1, 1, 1).AddDays(Dias3(b.Skip(largoHora).Take(3).ToArray())).Add(hora)
                    If tipo = &H2B Then
                        Dim minutos As Integer = BitConverter.ToInt16(b, largoHora + 3)
                        p.Valor = New DateTimeOffset(fecha.AddMinutes(minutos), TimeSpan.FromMinutes(minutos))
                    Else
                        p.Valor = fecha
                    End If
                End If
            ' --- longitud en dos bytes (o PLP para los tipos MAX)
            Case &HE7, &HEF, &HA7, &HAF, &HA5, &HAD                        ' NVARCHAR NCHAR VARCHAR CHAR VARBINARY BINARY
                Dim maximo As Integer = m.U16()
                Dim esTexto As Boolean = tipo <> &HA5 AndAlso tipo <> &HAD
                ' The collation bytes are skipped, so all non-Unicode text is decoded as code page
                ' 1252. SQL Server would use the code page of the collation that was sent.
                If esTexto Then m.Bytes(5)
                Dim b As Byte()
                If maximo = &HFFFF Then
                    b = m.Plp()
                Else
                    Dim n As Integer = m.U16()
                    b = If(n = &HFFFF, Nothing, m.Bytes(n))
                End If
                If b Is Nothing Then Return p
                If tipo = &HE7 OrElse tipo = &HEF Then
                    p.Valor = Encoding.Unicode.GetString(b)
                ElseIf esTexto Then
                    p.Valor = Latin1.GetString(b)
                Else
                    p.Valor = b
                End If
            ' --- longitud en cuatro bytes
            Case &H22, &H23, &H63                                          ' IMAGE TEXT NTEXT
                m.I32()
                If tipo <> &H22 Then m.Bytes(5)
                Dim n As Integer = m.I32()
                If n = -1 Then Return p
                Dim b As Byte() = m.Bytes(n)
                p.Valor = If(tipo = &H63, CObj(Encoding.Unicode.GetString(b)), If(tipo = &H23, CObj(Latin1.GetString(b)), CObj(b)))
            Case Else
                ' SQL Server accepts types beyond these, such as XML, SQL_VARIANT or table-valued
                ' parameters. Here they are refused with an exception.
                Throw New NotSupportedException("tipo TDS 0x" & tipo.ToString("X2") & " del parámetro " & p.Nombre)
        End Select
        Return p
    End Function

    Private Shared Function FechaHora(b As Byte()) As DateTime
        If b.Length = 4 Then
            Return Base1900.AddDays(BitConverter.ToUInt16(b, 0)).AddMinutes(BitConverter.ToUInt16(b, 2))
        End If
        Dim dias As Integer = BitConverter.ToInt32(b, 0)
        Dim tics As UInteger = BitConverter.ToUInt32(b, 4)
        Return Base1900.AddDays(dias).AddMilliseconds(Math.Round(tics / 0.3))
    End Function

    Private Shared Function Dinero(b As Byte()) As Decimal
        If b.Length = 4 Then Return BitConverter.ToInt32(b, 0) / 10000D
        Dim alto As Long = BitConverter.ToInt32(b, 0)
        Dim bajo As Long = BitConverter.ToUInt32(b, 4)
        Return ((alto << 32) Or bajo) / 10000D
    End Function

    Private Shared Function Dias3(b As Byte()) As Integer
        Return b(0) Or (CInt(b(1)) << 8) Or (CInt(b(2)) << 16)
    End Function
End Class

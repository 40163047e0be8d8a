' Stand-in for SQL Server for local runs and tests (stubs/SqlServer): the small T-SQL -> PostgreSQL rewrite,
' only for what the program's SQL uses: [brackets], N'..', db.dbo. three-part names, TOP n -> LIMIT n,
' ISNULL -> COALESCE, CONVERT(type, x) -> CAST(x AS type), table hints WITH (UPDLOCK, HOLDLOCK) dropped, and the
' split of a batch into statements (also where BEGIN TRANSACTION / COMMIT TRANSACTION stand without a semicolon).
' Functions such as GETDATE, LEN, YEAR, STR and the text + operator live in compat.sql.

Friend Enum TipoToken
    Palabra
    Cadena
    Comillas
    Corchete
    Numero
    Parametro
    Simbolo
    Espacio
    Comentario
End Enum

Friend Class Token
    Public Tipo As TipoToken
    Public Texto As String

    Public Sub New(t As TipoToken, s As String)
        Tipo = t
        Texto = s
    End Sub

    Public Function Es(palabra As String) As Boolean
        Return Tipo = TipoToken.Palabra AndAlso String.Equals(Texto, palabra, StringComparison.OrdinalIgnoreCase)
    End Function

    Public Function EsSimbolo(s As String) As Boolean
        Return Tipo = TipoToken.Simbolo AndAlso Texto = s
    End Function

    Public ReadOnly Property Significativo As Boolean
        Get
            Return Tipo <> TipoToken.Espacio AndAlso Tipo <> TipoToken.Comentario
        End Get
    End Property
End Class

Friend Module Reescritura

    Private Function EsLetra(c As Char) As Boolean
        Return Char.IsLetter(c) OrElse c = "_"c OrElse c = "#"c
    End Function

    Private Function EsDePalabra(c As Char) As Boolean
        Return Char.IsLetterOrDigit(c) OrElse c = "_"c OrElse c = "#"c OrElse c = "$"c
    End Function

    Private Function EtiquetaDolar(sql As String, i As Integer) As String
        Dim j As Integer = i + 1
        While j < sql.Length AndAlso (Char.IsLetter(sql(j)) OrElse sql(j) = "_"c) : j += 1 : End While
        If j < sql.Length AndAlso sql(j) = "$"c Then Return sql.Substring(i, j - i + 1)
        Return Nothing
    End Function

    Public Function Tokens(sql As String) As List(Of Token)
        Dim l As New List(Of Token)
        Dim i As Integer = 0
        Dim n As Integer = sql.Length
        While i < n
            Dim c As Char = sql(i)
            Dim ini As Integer = i
            If Char.IsWhiteSpace(c) Then
                While i < n AndAlso Char.IsWhiteSpace(sql(i)) : i += 1 : End While
                l.Add(New Token(TipoToken.Espacio, sql.Substring(ini, i - ini)))
            ElseIf c = "-"c AndAlso i + 1 < n AndAlso sql(i + 1) = "-"c Then
                While i < n AndAlso sql(i) <> vbLf : i += 1 : End While
                l.Add(New Token(TipoToken.Comentario, sql.Substring(ini, i - ini)))
            ElseIf c = "/"c AndAlso i + 1 < n AndAlso sql(i + 1) = "*"c Then
                Dim f As Integer = sql.IndexOf("*/", i + 2, StringComparison.Ordinal)
                i = If(f < 0, n, f + 2)
                l.Add(New Token(TipoToken.Comentario, sql.Substring(ini, i - ini)))
            ElseIf c = "'"c Then
                i += 1
                While i < n
                    If sql(i) = "'"c Then
                        If i + 1 < n AndAlso sql(i + 1) = "'"c Then i += 2 : Continue While
                        i += 1 : Exit While
                    End If
                    i += 1
                End While
                l.Add(New Token(TipoToken.Cadena, sql.Substring(ini, i - ini)))
            ElseIf c = "$"c AndAlso EtiquetaDolar(sql, i) IsNot Nothing Then
                ' $$ ... $$ de PostgreSQL (cuerpos de funciones en SQL ya escrito para PostgreSQL)
                Dim etiqueta As String = EtiquetaDolar(sql, i)
                ' Text between matching $tag$ markers is kept as one string token. T-SQL has no
                ' such quoting.
                Dim f As Integer = sql.IndexOf(etiqueta, i + etiqueta.Length, StringComparison.Ordinal)
                i = If(f < 0, n, f + etiqueta.Length)
                l.Add(New Token(TipoToken.Cadena, sql.Substring(ini, i - ini)))
            ElseIf c = """"c Then
                Dim f As Integer = sql.IndexOf(""""c, i + 1)
                i = If(f < 0, n, f + 1)
                l.Add(New Token(TipoToken.Comillas, sql.Substring(ini, i - ini)))
            ElseIf c = "["c Then
                Dim sb As New StringBuilder()
                i += 1
                While i < n
                    If sql(i) = "]"c Then
                        If i + 1 < n AndAlso sql(i + 1) = "]"c Then sb.Append("]"c) : i += 2 : Continue While
                        i += 1 : Exit While
                    End If
                    sb.Append(sql(i)) : i += 1
                End While
                l.Add(New Token(TipoToken.Corchete, sb.ToString()))
            ElseIf c = "@"c Then
                i += 1
                While i < n AndAlso (EsDePalabra(sql(i)) OrElse sql(i) = "@"c) : i += 1 : End While
                l.Add(New Token(TipoToken.Parametro, sql.Substring(ini, i - ini)))
            ElseIf EsLetra(c) Then
                While i < n AndAlso EsDePalabra(sql(i)) : i += 1 : End While
                l.Add(New Token(TipoToken.Palabra, sql.Substring(ini, i - ini)))
            ElseIf Char.IsDigit(c) OrElse (c = "."c AndAlso i + 1 < n AndAlso Char.IsDigit(sql(i + 1))) Then
                While i < n AndAlso (Char.IsDigit(sql(i)) OrElse sql(i) = "."c) : i += 1 : End While
                If i < n AndAlso (sql(i) = "e"c OrElse sql(i) = "E"c) AndAlso i + 1 < n AndAlso (Char.IsDigit(sql(i + 1)) OrElse sql(i + 1) = "-"c OrElse sql(i + 1) = "+"c) Then
                    i += 2
                    While i < n AndAlso Char.IsDigit(sql(i)) : i += 1 : End While
                End If
                l.Add(New Token(TipoToken.Numero, sql.Substring(ini, i - ini)))
            Else
                i += 1
                l.Add(New Token(TipoToken.Simbolo, c.ToString()))
            End If
        End While
        Return l
    End Function

    Private ReadOnly InicioSentencia As String() = {"SELECT", "INSERT", "UPDATE", "DELETE", "SET", "BEGIN", "COMMIT", "ROLLBACK", "EXEC", "EXECUTE", "WITH", "DECLARE", "SAVE"}

    Private Function EsControl(palabra As String) As Boolean
        Dim p As String = palabra.ToUpperInvariant()
        Return p = "BEGIN" OrElse p = "COMMIT" OrElse p = "ROLLBACK" OrElse p = "SET" OrElse p = "SAVE"
    End Function

    ''' <summary>Parte un lote en sentencias: en ';' y, fuera de paréntesis, antes de COMMIT/ROLLBACK/BEGIN TRAN
    ''' o, tras una sentencia de control (SET, BEGIN TRAN, COMMIT), antes de la sentencia siguiente.</summary>
    Public Function Sentencias(sql As String) As List(Of String)
        Dim res As New List(Of String)
        Dim toks As List(Of Token) = Tokens(sql)
        Dim actual As New StringBuilder()
        Dim primera As String = Nothing
        Dim nivel As Integer = 0
        Dim cerrar = Sub()
                         Dim s As String = actual.ToString().Trim()
                         If s.Length > 0 Then res.Add(s)
                         actual.Clear()
                         primera = Nothing
                     End Sub
        For k As Integer = 0 To toks.Count - 1
            Dim t As Token = toks(k)
            If t.EsSimbolo("(") Then nivel += 1
            If t.EsSimbolo(")") Then nivel = Math.Max(0, nivel - 1)
            If nivel = 0 AndAlso t.EsSimbolo(";") Then cerrar() : Continue For
            If nivel = 0 AndAlso t.Tipo = TipoToken.Palabra Then
                If primera Is Nothing Then
                    primera = t.Texto
                Else
                    Dim cortar As Boolean = False
                    If t.Es("COMMIT") OrElse t.Es("ROLLBACK") Then cortar = True
                    If t.Es("BEGIN") Then
                        Dim sig As Token = Siguiente(toks, k)
                        If sig IsNot Nothing AndAlso (sig.Es("TRAN") OrElse sig.Es("TRANSACTION") OrElse sig.Es("DISTRIBUTED")) Then cortar = True
                    End If
                    ' SQL Server runs a batch as one unit, but here it is cut into separate
                    ' statements. After a statement that starts with SET, BEGIN, COMMIT, ROLLBACK
                    ' or SAVE, the next top-level statement word starts a new piece. For example,
                    ' "SET NOCOUNT ON SELECT 1" gives two statements, while SET ... TRANSACTION
                    ' stays whole.
                    If EsControl(primera) AndAlso InicioSentencia.Contains(t.Texto.ToUpperInvariant()) AndAlso
                       Not (primera.Equals("SET", StringComparison.OrdinalIgnoreCase) AndAlso t.Es("TRANSACTION")) Then cortar = True
                    If cortar Then
                        cerrar()
                        primera = t.Texto
                    End If
                End If
            End If
            actual.Append(TextoDe(t))
        Next
        cerrar()
        Return res
    End Function

    Private Function Siguiente(toks As List(Of Token), k As Integer) As Token
        For j As Integer = k + 1 To toks.Count - 1
            If toks(j).Significativo Then Return toks(j)
        Next
        Return Nothing
    End Function

    Private Function SiguienteIndice(toks As List(Of Token), k As Integer) As Integer
        For j As Integer = k + 1 To toks.Count - 1
            If toks(j).Significativo Then Return j
        Next
        Return -1
    End Function

    Private Function AnteriorIndice(toks As List(Of Token), k As Integer) As Integer
        For j As Integer = k - 1 To 0 Step -1
            If toks(j).Significativo Then Return j
        Next
        Return -1
    End Function

    Private Function TextoDe(t As Token) As String
        Select Case t.Tipo
            Case TipoToken.Corchete : Return "[" & t.Texto.Replace("]", "]]") & "]"
            Case Else : Return t.Texto
        End Select
    End Function

    ''' <summary>Nombres tal como los escribe el SQL (minúsculas -> grafía original), para devolver las columnas con esa grafía.</summary>
    Public Function NombresOriginales(sql As String) As Dictionary(Of String, String)
        Dim d As New Dictionary(Of String, String)
        For Each t As Token In Tokens(sql)
            Dim s As String = Nothing
            If t.Tipo = TipoToken.Palabra Then s = t.Texto
            If t.Tipo = TipoToken.Corchete Then s = t.Texto
            If s IsNot Nothing AndAlso Not d.ContainsKey(s.ToLowerInvariant()) Then d(s.ToLowerInvariant()) = s
        Next
        Return d
    End Function

    Private Function EsIdentificadorSimple(s As String) As Boolean
        If s.Length = 0 OrElse Not (Char.IsLetter(s(0)) OrElse s(0) = "_"c) Then Return False
        For Each c As Char In s
            If Not (Char.IsLetterOrDigit(c) OrElse c = "_"c) Then Return False
        Next
        Return True
    End Function

    ''' <summary>Reescribe una sentencia T-SQL en SQL de PostgreSQL. 'baseActual' es la base del LOGIN7.</summary>
    Public Function Reescribir(sql As String, baseActual As String) As String
        Dim toks As List(Of Token) = Tokens(sql)

        ' [nombre] -> nombre en minúsculas (o "nombre" si no es un identificador simple); N'..' -> '..'; ISNULL -> COALESCE
        For k As Integer = 0 To toks.Count - 1
            Dim t As Token = toks(k)
            If t.Tipo = TipoToken.Corchete Then
                If EsIdentificadorSimple(t.Texto) Then
                    toks(k) = New Token(TipoToken.Palabra, t.Texto.ToLowerInvariant())
                Else
                    toks(k) = New Token(TipoToken.Comillas, """" & t.Texto.ToLowerInvariant().Replace("""", """""") & """")
                End If
            ElseIf t.Tipo = TipoToken.Palabra AndAlso (t.Texto = "N" OrElse t.Texto = "n") AndAlso k + 1 < toks.Count AndAlso toks(k + 1).Tipo = TipoToken.Cadena Then
                toks(k) = New Token(TipoToken.Espacio, "")
            ElseIf t.Es("ISNULL") Then
                Dim s As Integer = SiguienteIndice(toks, k)
                ' In SQL Server, ISNULL takes the type of its first argument, while COALESCE takes
                ' the argument type of highest precedence. After this swap, a result can differ in
                ' type or length from SQL Server's.
                If s > 0 AndAlso toks(s).EsSimbolo("(") Then toks(k) = New Token(TipoToken.Palabra, "COALESCE")
            ElseIf t.Es("WITH") Then
                ' tabla WITH (UPDLOCK, HOLDLOCK): PostgreSQL no tiene sugerencias de tabla, así que se quitan
                Dim s As Integer = SiguienteIndice(toks, k)
                Dim h As Integer = If(s > 0 AndAlso toks(s).EsSimbolo("("), SiguienteIndice(toks, s), -1)
                ' The hints are dropped only when the first word inside the parentheses is UPDLOCK
                ' or HOLDLOCK; a list starting with another hint, such as NOLOCK, is left in the
                ' text. No update or range locks are taken, whereas SQL Server holds them until
                ' the transaction ends.
                If h > 0 AndAlso (toks(h).Es("UPDLOCK") OrElse toks(h).Es("HOLDLOCK")) Then
                    For f As Integer = k To toks.FindIndex(h, Function(x) x.EsSimbolo(")"))
                        toks(f) = New Token(TipoToken.Espacio, "")
                    Next
                End If
            End If
        Next

        ' base.dbo.tabla -> tabla (misma base) o base.tabla (esquema 'base' en la misma base de PostgreSQL); dbo.tabla -> tabla
        Dim k2 As Integer = 0
        While k2 < toks.Count
            Dim t As Token = toks(k2)
            If t.Tipo = TipoToken.Palabra AndAlso k2 + 2 < toks.Count AndAlso toks(k2 + 1).EsSimbolo(".") Then
                Dim esDbo As Boolean = toks(k2 + 2).Es("dbo") AndAlso k2 + 3 < toks.Count AndAlso toks(k2 + 3).EsSimbolo(".")
                Dim vacio As Boolean = toks(k2 + 2).EsSimbolo(".")     ' base..tabla
                Dim previo As Integer = AnteriorIndice(toks, k2)
                Dim calificado As Boolean = previo >= 0 AndAlso toks(previo).EsSimbolo(".")
                If Not calificado AndAlso t.Es("dbo") Then
                    toks.RemoveRange(k2, 2)
                    Continue While
                End If
                If Not calificado AndAlso (esDbo OrElse vacio) Then
                    Dim quitar As Integer = If(esDbo, 2, 1)
                    toks.RemoveRange(k2 + 2, quitar)        ' deja "base."
                    ' A database other than the login's becomes a schema of that name in the same
                    ' PostgreSQL database, not a separate database as in SQL Server.
                    If String.Equals(t.Texto, baseActual, StringComparison.OrdinalIgnoreCase) Then
                        toks.RemoveRange(k2, 2)
                        Continue While
                    End If
                    toks(k2) = New Token(TipoToken.Palabra, t.Texto.ToLowerInvariant())
                End If
            End If
            k2 += 1
        End While

        ' UNION ... ORDER BY a.col: SQL Server toma a.col como la columna del primer SELECT; PostgreSQL solo
        ' admite el nombre de la columna de salida, así que en el ORDER BY final se quita el calificador.
        Dim nivelU As Integer = 0, hayUnion As Boolean = False, ordenFinal As Integer = -1
        For u As Integer = 0 To toks.Count - 1
            If toks(u).EsSimbolo("(") Then nivelU += 1
            If toks(u).EsSimbolo(")") Then nivelU -= 1
            If nivelU = 0 AndAlso toks(u).Es("UNION") Then hayUnion = True
            If nivelU = 0 AndAlso toks(u).Es("ORDER") AndAlso hayUnion Then ordenFinal = u
        Next
        If ordenFinal >= 0 Then
            nivelU = 0
            Dim u As Integer = ordenFinal
            While u + 2 < toks.Count
                If toks(u).EsSimbolo("(") Then nivelU += 1
                If toks(u).EsSimbolo(")") Then nivelU -= 1
                If nivelU = 0 AndAlso toks(u).Tipo = TipoToken.Palabra AndAlso toks(u + 1).EsSimbolo(".") AndAlso toks(u + 2).Tipo = TipoToken.Palabra Then
                    toks.RemoveRange(u, 2)
                End If
                u += 1
            End While
        End If

        ' TOP n -> LIMIT n al final del SELECT de ese nivel de paréntesis
        Dim pendientes As New Dictionary(Of Integer, String)
        Dim nivel As Integer = 0
        Dim j As Integer = 0
        While j < toks.Count
            Dim t As Token = toks(j)
            If t.EsSimbolo("(") Then
                nivel += 1
            ElseIf t.EsSimbolo(")") Then
                If pendientes.ContainsKey(nivel) Then
                    toks.Insert(j, New Token(TipoToken.Espacio, " LIMIT " & pendientes(nivel) & " "))
                    pendientes.Remove(nivel)
                    j += 1
                End If
                nivel -= 1
            ElseIf t.Es("TOP") Then
                Dim a As Integer = AnteriorIndice(toks, j)
                ' Only a TOP right after SELECT, DISTINCT or ALL is rewritten, so TOP in INSERT,
                ' UPDATE or DELETE stays as written. PERCENT and WITH TIES are not translated. TOP
                ' ( ... ) is taken only when a single token sits inside the parentheses.
                If a >= 0 AndAlso (toks(a).Es("SELECT") OrElse toks(a).Es("DISTINCT") OrElse toks(a).Es("ALL")) Then
                    Dim s As Integer = SiguienteIndice(toks, j)
                    If s > 0 AndAlso toks(s).Tipo = TipoToken.Numero Then
                        pendientes(nivel) = toks(s).Texto
                        toks.RemoveRange(j, s - j + 1)
                        Continue While
                    ElseIf s > 0 AndAlso toks(s).EsSimbolo("(") Then
                        Dim s2 As Integer = SiguienteIndice(toks, s)
                        Dim s3 As Integer = If(s2 > 0, SiguienteIndice(toks, s2), -1)
                        If s3 > 0 AndAlso toks(s3).EsSimbolo(")") Then
                            pendientes(nivel) = TextoDe(toks(s2))
                            toks.RemoveRange(j, s3 - j + 1)
                            Continue While
                        End If
                    End If
                End If
            End If
            j += 1
        End While
        If pendientes.ContainsKey(0) Then toks.Add(New Token(TipoToken.Espacio, " LIMIT " & pendientes(0)))

        ' CONVERT(tipo, expr [, estilo]) -> CAST(expr AS tipo); de atrás hacia adelante para los anidados
        For c As Integer = toks.Count - 1 To 0 Step -1
            If Not toks(c).Es("CONVERT") Then Continue For
            Dim abre As Integer = SiguienteIndice(toks, c)
            If abre < 0 OrElse Not toks(abre).EsSimbolo("(") Then Continue For
            Dim prof As Integer = 0, comas As New List(Of Integer), cierra As Integer = -1
            For x As Integer = abre To toks.Count - 1
                If toks(x).EsSimbolo("(") Then prof += 1
                If toks(x).EsSimbolo(")") Then
                    prof -= 1
                    If prof = 0 Then cierra = x : Exit For
                End If
                If prof = 1 AndAlso toks(x).EsSimbolo(",") Then comas.Add(x)
            Next
            ' Only the first two arguments are used, so a style argument is dropped. For example,
            ' CONVERT(varchar, d, 103) becomes CAST(d AS varchar), with none of the date
            ' formatting that SQL Server applies for that style.
            If cierra < 0 OrElse comas.Count = 0 Then Continue For
            Dim tipo As String = Unir(toks, abre + 1, comas(0) - 1).Trim()
            Dim expr As String = Unir(toks, comas(0) + 1, If(comas.Count > 1, comas(1), cierra) - 1).Trim()
            Dim nuevo As New Token(TipoToken.Espacio, "CAST(" & expr & " AS " & TipoPg(tipo) & ")")
            toks.RemoveRange(c, cierra - c + 1)
            toks.Insert(c, nuevo)
        Next

        Return Unir(toks, 0, toks.Count - 1)
    End Function

    Private Function Unir(toks As List(Of Token), desde As Integer, hasta As Integer) As String
        Dim sb As New StringBuilder()
        For x As Integer = desde To hasta
            ' SQL Server lee "501WHERE" como 501 y WHERE; PostgreSQL pide un espacio entre el número y la palabra.
            If x > desde AndAlso toks(x).Tipo = TipoToken.Palabra AndAlso toks(x - 1).Tipo = TipoToken.Numero Then sb.Append(" "c)
            sb.Append(TextoDe(toks(x)))
        Next
        Return sb.ToString()
    End Function

    ''' <summary>Nombre de tipo de T-SQL en CONVERT -> tipo de PostgreSQL.</summary>
    Private Function TipoPg(tipo As String) As String
        Dim t As String = tipo.Trim().ToLowerInvariant()
        Dim base As String = t
        Dim p As Integer = t.IndexOf("("c)
        If p >= 0 Then base = t.Substring(0, p).Trim()
        Select Case base
            Case "datetime", "smalldatetime", "datetime2" : Return "timestamp"
            Case "nvarchar", "varchar", "nchar", "char"
                If t.Contains("max") Then Return "text"
                ' With no length given this yields an unbounded varchar. SQL Server's CONVERT to
                ' char types without a length gives at most 30 characters.
                Return "varchar" & If(p >= 0, t.Substring(p), "")
            Case "ntext", "text" : Return "text"
            Case "int" : Return "integer"
            Case "tinyint" : Return "smallint"
            Case "float" : Return "double precision"
            Case "money", "smallmoney" : Return "numeric(19,4)"
            Case "bit" : Return "boolean"
            Case Else : Return t
        End Select
    End Function

End Module

' Stand-in for System.Data.OleDb.OleDbCommand over an Excel workbook opened by the OleDbConnection stand-in, as the
' program's loaders call it: New OleDbCommand / New OleDbCommand(sql, connection), Connection, CommandText and
' ExecuteReader (ExecuteScalar too). The text is the Jet SQL the loaders write against a sheet:
'   SELECT [DISTINCT] * | expr [AS alias], ... FROM [Sheet$] [WHERE condition] [UNION ALL SELECT ...]
' with column names (bare or in brackets), numbers, 'text', NULL, + - * / &, ROUND(), comparisons, LIKE, IS [NOT] NULL,
' AND, OR, NOT and parentheses; Jet's rules for Null (any comparison or sum with Null is Null, and a WHERE that is
' Null drops the row) are kept. The sheet is read as Jet reads it: see TablaHoja in OleDbDataReader.vb.

Namespace Global.System.Data.OleDb

    Public Class OleDbCommand
        Implements IDisposable

        Private strTexto As String = ""

        Public Sub New()
        End Sub

        Public Sub New(ByVal cmdText As String)
            strTexto = cmdText
        End Sub

        Public Sub New(ByVal cmdText As String, ByVal connection As OleDbConnection)
            strTexto = cmdText
            Me.Connection = connection
        End Sub

        Public Property Connection As OleDbConnection

        Public Property CommandText As String
            Get
                Return strTexto
            End Get
            Set(ByVal value As String)
                strTexto = If(value, "")
            End Set
        End Property

        ''' <summary>
        ''' Stored but never read: both Execute methods parse the text as a Jet SELECT whatever this
        ''' holds, whereas the framework's command also runs stored procedures and TableDirect.
        ''' </summary>
        Public Property CommandType As CommandType = CommandType.Text

        ''' <summary>Runs the SELECT over the workbook and returns its rows.</summary>
        Public Function ExecuteReader() As OleDbDataReader
            If Connection Is Nothing Then Throw New InvalidOperationException("ExecuteReader: Connection property has not been initialized.")
            Return New OleDbDataReader(New ConsultaHoja(strTexto).Ejecuta(Connection))
        End Function

        ''' <summary>The first column of the first row, or Nothing when there are no rows.</summary>
        Public Function ExecuteScalar() As Object
            ' Unlike ExecuteReader, there is no Connection check here. With no connection the
            ' query is still parsed, then the sheet lookup fails with a NullReferenceException,
            ' where the framework throws InvalidOperationException.
            Dim dt As DataTable = New ConsultaHoja(strTexto).Ejecuta(Connection)
            If dt.Rows.Count = 0 OrElse dt.Columns.Count = 0 Then Return Nothing
            Return dt.Rows(0)(0)
        End Function

        Public Sub Dispose() Implements IDisposable.Dispose
        End Sub

    End Class

    ''' <summary>Parses and runs one Jet SELECT over the sheets of an open workbook.</summary>
    Friend Class ConsultaHoja

        Private ReadOnly lstTok As New List(Of String)
        Private intPos As Integer

        ''' <summary>One item of a select list: an expression and its column name, or * (Expr is Nothing).</summary>
        Private Class Elemento
            Public Expr As Nodo
            Public Nombre As String
        End Class

        Public Sub New(ByVal strSql As String)
            Tokeniza(strSql)
        End Sub

        Public Function Ejecuta(ByVal cn As OleDbConnection) As DataTable
            intPos = 0
            Dim dtRes As DataTable = Nothing
            Do
                Dim dt As DataTable = Seleccion(cn)
                If dtRes Is Nothing Then
                    dtRes = dt
                Else
                    If dt.Columns.Count <> dtRes.Columns.Count Then Throw New OleDbException("The number of columns in the two selected tables or queries of a union query do not match.")
                    For Each r As DataRow In dt.Rows
                        dtRes.Rows.Add(r.ItemArray)
                    Next
                End If
                If Acepta("UNION") Then
                    Acepta("ALL")
                    Continue Do
                End If
                Exit Do
            Loop
            Acepta(";")
            ' ORDER BY, GROUP BY, HAVING and joins are not read, so any of them leaves tokens over
            ' and ends here as a syntax error, where Jet runs them.
            If intPos < lstTok.Count Then Throw New OleDbException("Syntax error near '" & lstTok(intPos) & "'.")
            Return dtRes
        End Function

        Private Function Seleccion(ByVal cn As OleDbConnection) As DataTable
            Espera("SELECT")
            Dim bDistinct As Boolean = Acepta("DISTINCT")
            Dim lstElem As New List(Of Elemento)
            Do
                If Acepta("*") Then
                    lstElem.Add(New Elemento())
                Else
                    Dim e As New Elemento With {.Expr = Expresion()}
                    If Acepta("AS") Then
                        e.Nombre = NombreDe(Siguiente())
                    ElseIf TypeOf e.Expr Is NodoColumna Then
                        e.Nombre = DirectCast(e.Expr, NodoColumna).Nombre
                    Else
                        e.Nombre = "Expr" & (1000 + lstElem.Count)
                    End If
                    lstElem.Add(e)
                End If
            Loop While Acepta(",")
            Espera("FROM")
            Dim strTabla As String = NombreDe(Siguiente())
            ' A name without the trailing $ is still looked up as a sheet, where Jet looks for a
            ' named range. A range such as [Sheet$A1:C9] is not split, so it finds no sheet.
            If strTabla.EndsWith("$") Then strTabla = strTabla.Substring(0, strTabla.Length - 1)
            Dim nWhere As Nodo = Nothing
            If Acepta("WHERE") Then nWhere = Expresion()

            Dim dtHoja As DataTable = OleDbDataReader.TablaHoja(cn.Hoja(strTabla), cn.ConEncabezados, cn.ModoImportar)
            Dim dtRes As New DataTable()
            Dim lstRen As New List(Of Object())
            For Each r As DataRow In dtHoja.Rows
                If nWhere IsNot Nothing AndAlso Not EsVerdadero(nWhere.Valor(r)) Then Continue For
                Dim lstVal As New List(Of Object)
                For Each e As Elemento In lstElem
                    If e.Expr Is Nothing Then
                        lstVal.AddRange(r.ItemArray)
                    Else
                        lstVal.Add(If(e.Expr.Valor(r), DBNull.Value))
                    End If
                Next
                lstRen.Add(lstVal.ToArray())
            Next
            ' Columns: those of the sheet for *, else named by the alias; typed by the values they hold.
            Dim intCol As Integer = 0
            For Each e As Elemento In lstElem
                If e.Expr Is Nothing Then
                    For Each c As DataColumn In dtHoja.Columns
                        AgregaColumna(dtRes, c.ColumnName, c.DataType)
                    Next
                    intCol += dtHoja.Columns.Count
                Else
                    Dim tipo As Type = Nothing
                    For Each v As Object() In lstRen
                        If Not IsDBNull(v(intCol)) Then
                            If tipo Is Nothing Then
                                tipo = v(intCol).GetType()
                            ElseIf tipo IsNot v(intCol).GetType() Then
                                tipo = GetType(Object)
                            End If
                        End If
                    Next
                    AgregaColumna(dtRes, e.Nombre, If(tipo, GetType(String)))
                    intCol += 1
                End If
            Next
            Dim hsVistos As New HashSet(Of String)
            For Each v As Object() In lstRen
                If bDistinct Then
                    Dim strClave As String = String.Join(ChrW(1), v.Select(Function(x) If(IsDBNull(x), ChrW(2), x.GetType().Name & ":" & Convert.ToString(x, Globalization.CultureInfo.InvariantCulture))))
                    If Not hsVistos.Add(strClave) Then Continue For
                End If
                dtRes.Rows.Add(v)
            Next
            Return dtRes
        End Function

        Private Shared Sub AgregaColumna(ByVal dt As DataTable, ByVal strNombre As String, ByVal tipo As Type)
            Dim strFinal As String = strNombre
            Dim n As Integer = 1
            Do While dt.Columns.Contains(strFinal)
                strFinal = strNombre & n
                n += 1
            Loop
            dt.Columns.Add(strFinal, tipo)
        End Sub

        Private Shared Function EsVerdadero(ByVal v As Object) As Boolean
            Return v IsNot Nothing AndAlso Not IsDBNull(v) AndAlso TypeOf v Is Boolean AndAlso CBool(v)
        End Function

#Region "Tokens"
        Private Sub Tokeniza(ByVal s As String)
            Dim i As Integer = 0
            Do While i < s.Length
                Dim c As Char = s(i)
                If Char.IsWhiteSpace(c) Then
                    i += 1
                ElseIf c = "["c Then
                    Dim f As Integer = s.IndexOf("]"c, i)
                    If f < 0 Then Throw New OleDbException("Invalid bracketing of name '" & s.Substring(i) & "'.")
                    lstTok.Add(s.Substring(i, f - i + 1))
                    i = f + 1
                ElseIf c = "'"c OrElse c = """"c Then
                    Dim sb As New Text.StringBuilder("'")
                    Dim j As Integer = i + 1
                    Do
                        If j >= s.Length Then Throw New OleDbException("Syntax error in string in query expression.")
                        If s(j) = c Then
                            If j + 1 < s.Length AndAlso s(j + 1) = c Then
                                sb.Append(c)
                                j += 2
                                Continue Do
                            End If
                            Exit Do
                        End If
                        sb.Append(s(j))
                        j += 1
                    Loop
                    lstTok.Add(sb.ToString())
                    i = j + 1
                ElseIf Char.IsDigit(c) OrElse (c = "."c AndAlso i + 1 < s.Length AndAlso Char.IsDigit(s(i + 1))) Then
                    Dim j As Integer = i
                    Do While j < s.Length AndAlso (Char.IsDigit(s(j)) OrElse s(j) = "."c)
                        j += 1
                    Loop
                    lstTok.Add("#" & s.Substring(i, j - i))
                    i = j
                ElseIf Char.IsLetter(c) OrElse c = "_"c Then
                    Dim j As Integer = i
                    Do While j < s.Length AndAlso (Char.IsLetterOrDigit(s(j)) OrElse s(j) = "_"c OrElse s(j) = "$"c)
                        j += 1
                    Loop
                    lstTok.Add(s.Substring(i, j - i))
                    i = j
                ElseIf (c = "<"c OrElse c = ">"c) AndAlso i + 1 < s.Length AndAlso (s(i + 1) = "="c OrElse (c = "<"c AndAlso s(i + 1) = ">"c)) Then
                    lstTok.Add(s.Substring(i, 2))
                    i += 2
                Else
                    lstTok.Add(c.ToString())
                    i += 1
                End If
            Loop
        End Sub

        Private Function Mira() As String
            Return If(intPos < lstTok.Count, lstTok(intPos), "")
        End Function

        Private Function Siguiente() As String
            If intPos >= lstTok.Count Then Throw New OleDbException("Syntax error (missing operator) in query expression.")
            intPos += 1
            Return lstTok(intPos - 1)
        End Function

        Private Function Acepta(ByVal strTok As String) As Boolean
            If String.Equals(Mira(), strTok, StringComparison.OrdinalIgnoreCase) Then
                intPos += 1
                Return True
            End If
            Return False
        End Function

        Private Sub Espera(ByVal strTok As String)
            If Not Acepta(strTok) Then Throw New OleDbException("Syntax error: '" & strTok & "' expected near '" & Mira() & "'.")
        End Sub

        Private Shared Function NombreDe(ByVal strTok As String) As String
            If strTok.StartsWith("[") Then Return strTok.Substring(1, strTok.Length - 2)
            If strTok.StartsWith("'") Then Return strTok.Substring(1)
            Return strTok
        End Function
#End Region

#Region "Expresiones"
        Private Function Expresion() As Nodo
            Dim n As Nodo = Conjuncion()
            Do While Acepta("OR")
                n = New NodoLogico("OR", n, Conjuncion())
            Loop
            Return n
        End Function

        Private Function Conjuncion() As Nodo
            Dim n As Nodo = Negacion()
            Do While Acepta("AND")
                n = New NodoLogico("AND", n, Negacion())
            Loop
            Return n
        End Function

        Private Function Negacion() As Nodo
            If Acepta("NOT") Then Return New NodoLogico("NOT", Negacion(), Nothing)
            Return Comparacion()
        End Function

        ''' <summary>
        ''' BETWEEN and IN are not parsed. After the left operand they end the expression, and the
        ''' query then fails as a syntax error, though Jet accepts both.
        ''' </summary>
        Private Function Comparacion() As Nodo
            Dim n As Nodo = Suma()
            Dim strOp As String = Mira()
            Select Case strOp
                Case "=", "<>", "<", ">", "<=", ">="
                    intPos += 1
                    Return New NodoCompara(strOp, n, Suma())
            End Select
            If Acepta("IS") Then
                Dim bNo As Boolean = Acepta("NOT")
                Espera("NULL")
                Return New NodoEsNulo(n, bNo)
            End If
            Dim bNot As Boolean = False
            If String.Equals(Mira(), "NOT", StringComparison.OrdinalIgnoreCase) AndAlso intPos + 1 < lstTok.Count AndAlso String.Equals(lstTok(intPos + 1), "LIKE", StringComparison.OrdinalIgnoreCase) Then
                intPos += 1
                bNot = True
            End If
            If Acepta("LIKE") Then
                Dim nLike As Nodo = New NodoComo(n, Suma())
                Return If(bNot, New NodoLogico("NOT", nLike, Nothing), nLike)
            End If
            Return n
        End Function

        Private Function Suma() As Nodo
            Dim n As Nodo = Producto()
            Do
                Dim strOp As String = Mira()
                If strOp = "+" OrElse strOp = "-" OrElse strOp = "&" Then
                    intPos += 1
                    n = New NodoAritmetico(strOp, n, Producto())
                Else
                    Return n
                End If
            Loop
        End Function

        Private Function Producto() As Nodo
            Dim n As Nodo = Unario()
            Do
                Dim strOp As String = Mira()
                If strOp = "*" OrElse strOp = "/" Then
                    intPos += 1
                    n = New NodoAritmetico(strOp, n, Unario())
                Else
                    Return n
                End If
            Loop
        End Function

        Private Function Unario() As Nodo
            If Acepta("-") Then Return New NodoAritmetico("-", New NodoConstante(0.0R), Unario())
            If Acepta("+") Then Return Unario()
            Return Primario()
        End Function

        Private Function Primario() As Nodo
            Dim t As String = Siguiente()
            If t = "(" Then
                Dim n As Nodo = Expresion()
                Espera(")")
                Return n
            End If
            ' Jet's #date# literals are not read. The lone # becomes its own token and reaches
            ' this branch, where Double.Parse of an empty string throws FormatException.
            If t.StartsWith("#") Then Return New NodoConstante(Double.Parse(t.Substring(1), Globalization.CultureInfo.InvariantCulture))
            If t.StartsWith("'") Then Return New NodoConstante(t.Substring(1))
            If String.Equals(t, "NULL", StringComparison.OrdinalIgnoreCase) Then Return New NodoConstante(DBNull.Value)
            If String.Equals(t, "TRUE", StringComparison.OrdinalIgnoreCase) Then Return New NodoConstante(True)
            If String.Equals(t, "FALSE", StringComparison.OrdinalIgnoreCase) Then Return New NodoConstante(False)
            If Not t.StartsWith("[") AndAlso Mira() = "(" Then
                intPos += 1
                Dim lstArg As New List(Of Nodo)
                If Not Acepta(")") Then
                    Do
                        lstArg.Add(Expresion())
                    Loop While Acepta(",")
                    Espera(")")
                End If
                Return New NodoFuncion(t.ToUpperInvariant(), lstArg)
            End If
            Return New NodoColumna(NombreDe(t))
        End Function
#End Region

    End Class

#Region "Nodos"
    Friend MustInherit Class Nodo
        Public MustOverride Function Valor(ByVal r As DataRow) As Object

        Protected Shared Function EsNulo(ByVal v As Object) As Boolean
            Return v Is Nothing OrElse IsDBNull(v)
        End Function

        Protected Shared Function EsNumero(ByVal v As Object) As Boolean
            Return TypeOf v Is Double OrElse TypeOf v Is Decimal OrElse TypeOf v Is Integer OrElse TypeOf v Is Boolean
        End Function

        ''' <summary>A number from a value (text as Jet converts it, in the invariant format), or Nothing.</summary>
        Protected Shared Function Numero(ByVal v As Object) As Double?
            If TypeOf v Is Boolean Then Return If(CBool(v), -1.0R, 0.0R)
            If TypeOf v Is Date Then Return CDate(v).ToOADate()
            If EsNumero(v) Then Return Convert.ToDouble(v)
            Dim d As Double
            If TypeOf v Is String AndAlso Double.TryParse(CStr(v).Trim(), Globalization.NumberStyles.Float Or Globalization.NumberStyles.AllowThousands, Globalization.CultureInfo.InvariantCulture, d) Then Return d
            Return Nothing
        End Function

        Protected Shared Function Texto(ByVal v As Object) As String
            Return Convert.ToString(v, Globalization.CultureInfo.InvariantCulture)
        End Function
    End Class

    Friend Class NodoConstante
        Inherits Nodo
        Private ReadOnly objValor As Object
        Public Sub New(ByVal v As Object)
            objValor = v
        End Sub
        Public Overrides Function Valor(ByVal r As DataRow) As Object
            Return objValor
        End Function
    End Class

    Friend Class NodoColumna
        Inherits Nodo
        Public ReadOnly Nombre As String
        Public Sub New(ByVal strNombre As String)
            Nombre = strNombre
        End Sub
        Public Overrides Function Valor(ByVal r As DataRow) As Object
            Dim i As Integer = r.Table.Columns.IndexOf(Nombre)
            If i < 0 Then Throw New OleDbException("No value given for one or more required parameters. (Unknown column '" & Nombre & "')")
            Return r(i)
        End Function
    End Class

    Friend Class NodoAritmetico
        Inherits Nodo
        Private ReadOnly strOp As String
        Private ReadOnly nIzq, nDer As Nodo
        Public Sub New(ByVal op As String, ByVal izq As Nodo, ByVal der As Nodo)
            strOp = op
            nIzq = izq
            nDer = der
        End Sub
        Public Overrides Function Valor(ByVal r As DataRow) As Object
            Dim a As Object = nIzq.Valor(r), b As Object = nDer.Valor(r)
            If strOp = "&" Then
                ' Two Nulls give an empty string here. In Jet, as in VBA, & returns Null when both
                ' sides are Null, and treats only a single Null as empty.
                Return If(EsNulo(a), "", Texto(a)) & If(EsNulo(b), "", Texto(b))
            End If
            If EsNulo(a) OrElse EsNulo(b) Then Return DBNull.Value
            ' Jet's + joins two texts; with a number on either side it adds.
            If strOp = "+" AndAlso TypeOf a Is String AndAlso TypeOf b Is String Then Return CStr(a) & CStr(b)
            Dim x As Double? = Numero(a), y As Double? = Numero(b)
            If Not x.HasValue OrElse Not y.HasValue Then Throw New OleDbException("Data type mismatch in criteria expression.")
            Select Case strOp
                Case "+" : Return x.Value + y.Value
                Case "-" : Return x.Value - y.Value
                Case "*" : Return x.Value * y.Value
                Case Else
                    If y.Value = 0 Then Return DBNull.Value
                    Return x.Value / y.Value
            End Select
        End Function
    End Class

    Friend Class NodoCompara
        Inherits Nodo
        Private ReadOnly strOp As String
        Private ReadOnly nIzq, nDer As Nodo
        Public Sub New(ByVal op As String, ByVal izq As Nodo, ByVal der As Nodo)
            strOp = op
            nIzq = izq
            nDer = der
        End Sub
        Public Overrides Function Valor(ByVal r As DataRow) As Object
            Dim a As Object = nIzq.Valor(r), b As Object = nDer.Valor(r)
            If EsNulo(a) OrElse EsNulo(b) Then Return DBNull.Value
            Dim c As Integer
            Dim x As Double? = Numero(a), y As Double? = Numero(b)
            If (EsNumero(a) OrElse TypeOf a Is Date OrElse EsNumero(b) OrElse TypeOf b Is Date) AndAlso x.HasValue AndAlso y.HasValue Then
                c = x.Value.CompareTo(y.Value)
            Else
                ' Text is compared ordinally, ignoring case. Jet compares by its sort order, so <
                ' and > over accented letters or punctuation can order rows differently.
                c = String.Compare(Texto(a), Texto(b), StringComparison.OrdinalIgnoreCase)
            End If
            Select Case strOp
                Case "=" : Return c = 0
                Case "<>" : Return c <> 0
                Case "<" : Return c < 0
                Case ">" : Return c > 0
                Case "<=" : Return c <= 0
                Case Else : Return c >= 0
            End Select
        End Function
    End Class

    Friend Class NodoEsNulo
        Inherits Nodo
        Private ReadOnly n As Nodo
        Private ReadOnly bNo As Boolean
        Public Sub New(ByVal nodo As Nodo, ByVal bNegado As Boolean)
            n = nodo
            bNo = bNegado
        End Sub
        Public Overrides Function Valor(ByVal r As DataRow) As Object
            Return EsNulo(n.Valor(r)) Xor bNo
        End Function
    End Class

    ''' <summary>LIKE with the OLE DB wildcards % and _ (and Jet's * and ?), case-insensitive.</summary>
    Friend Class NodoComo
        Inherits Nodo
        Private ReadOnly n, nPatron As Nodo
        Public Sub New(ByVal nodo As Nodo, ByVal patron As Nodo)
            n = nodo
            nPatron = patron
        End Sub
        Public Overrides Function Valor(ByVal r As DataRow) As Object
            Dim a As Object = n.Valor(r), p As Object = nPatron.Valor(r)
            If EsNulo(a) OrElse EsNulo(p) Then Return DBNull.Value
            Dim sb As New Text.StringBuilder("^")
            For Each c As Char In Texto(p)
                Select Case c
                    ' Both wildcard sets work together in this stub, and [...] character lists are
                    ' escaped and matched as literal text. Jet accepts only the set of its current
                    ' SQL mode and treats brackets as a character set.
                    Case "%"c, "*"c : sb.Append(".*")
                    Case "_"c, "?"c : sb.Append(".")
                    Case Else : sb.Append(Text.RegularExpressions.Regex.Escape(c.ToString()))
                End Select
            Next
            sb.Append("$")
            Return Text.RegularExpressions.Regex.IsMatch(Texto(a), sb.ToString(), Text.RegularExpressions.RegexOptions.IgnoreCase Or Text.RegularExpressions.RegexOptions.Singleline)
        End Function
    End Class

    Friend Class NodoLogico
        Inherits Nodo
        Private ReadOnly strOp As String
        Private ReadOnly nIzq, nDer As Nodo
        Public Sub New(ByVal op As String, ByVal izq As Nodo, ByVal der As Nodo)
            strOp = op
            nIzq = izq
            nDer = der
        End Sub
        ''' <summary>Three-valued logic: Null is unknown.</summary>
        Public Overrides Function Valor(ByVal r As DataRow) As Object
            Dim a As Object = nIzq.Valor(r)
            If strOp = "NOT" Then Return If(EsNulo(a), CObj(DBNull.Value), Not CBool(a))
            If strOp = "AND" AndAlso Not EsNulo(a) AndAlso Not CBool(a) Then Return False
            If strOp = "OR" AndAlso Not EsNulo(a) AndAlso CBool(a) Then Return True
            Dim b As Object = nDer.Valor(r)
            If strOp = "AND" Then
                If Not EsNulo(b) AndAlso Not CBool(b) Then Return False
                If EsNulo(a) OrElse EsNulo(b) Then Return DBNull.Value
                Return True
            End If
            If Not EsNulo(b) AndAlso CBool(b) Then Return True
            If EsNulo(a) OrElse EsNulo(b) Then Return DBNull.Value
            Return False
        End Function
    End Class

    Friend Class NodoFuncion
        Inherits Nodo
        Private ReadOnly strNombre As String
        Private ReadOnly lstArg As List(Of Nodo)
        Public Sub New(ByVal nombre As String, ByVal args As List(Of Nodo))
            strNombre = nombre
            lstArg = args
        End Sub
        Public Overrides Function Valor(ByVal r As DataRow) As Object
            Dim v As Object() = lstArg.Select(Function(a) a.Valor(r)).ToArray()
            Select Case strNombre
                Case "ROUND"
                    If v.Length = 0 OrElse EsNulo(v(0)) Then Return DBNull.Value
                    Dim x As Double? = Numero(v(0))
                    If Not x.HasValue Then Throw New OleDbException("Data type mismatch in criteria expression.")
                    Dim d As Integer = If(v.Length > 1 AndAlso Not EsNulo(v(1)), CInt(Numero(v(1)).GetValueOrDefault()), 0)
                    ' Jet's Round rounds half to even, as VBA's does.
                    Return Math.Round(x.Value, d, MidpointRounding.ToEven)
                Case Else
                    ' In this stub ROUND is the only function. Jet's other built-ins, such as IIf,
                    ' Left, Mid or Trim, reach this error here, though Jet itself evaluates them.
                    Throw New OleDbException("Undefined function '" & strNombre & "' in expression.")
            End Select
        End Function
    End Class
#End Region

End Namespace

' Stand-in for System.Data.OleDb.OleDbDataReader over the rows that the OleDbCommand stand-in selected from an Excel
' sheet, as the program's loaders read them: Read, the default Item by column name or position, and Close. Also holds how Jet's Excel driver turns a sheet into a
' table (TablaHoja): the used range, names from the first row with HDR=YES (F1, F2, ... otherwise or for blank
' headers), and each column's type guessed from its first 8 rows (TypeGuessRows), where IMEX=1 reads a column
' of mixed types as text and values of another type than the column's come back as Null.

Namespace Global.System.Data.OleDb

    Public Class OleDbDataReader
        Implements IDisposable

        Private ReadOnly dtDatos As DataTable
        Private intRenglon As Integer = -1
        Private bCerrado As Boolean

        Friend Sub New(ByVal dt As DataTable)
            dtDatos = dt
        End Sub

        Public Function Read() As Boolean
            If bCerrado Then Throw New InvalidOperationException("Invalid attempt to call Read when reader is closed.")
            intRenglon += 1
            Return intRenglon < dtDatos.Rows.Count
        End Function

        Default Public ReadOnly Property Item(ByVal name As String) As Object
            Get
                Return GetValue(GetOrdinal(name))
            End Get
        End Property

        Default Public ReadOnly Property Item(ByVal ordinal As Integer) As Object
            Get
                Return GetValue(ordinal)
            End Get
        End Property

        Private Function GetOrdinal(ByVal name As String) As Integer
            Dim i As Integer = dtDatos.Columns.IndexOf(name)
            If i < 0 Then Throw New IndexOutOfRangeException(name)
            Return i
        End Function

        Private Function GetValue(ByVal ordinal As Integer) As Object
            If bCerrado Then Throw New InvalidOperationException("Invalid attempt to read when reader is closed.")
            If intRenglon < 0 OrElse intRenglon >= dtDatos.Rows.Count Then Throw New InvalidOperationException("No data exists for the row/column.")
            Return dtDatos.Rows(intRenglon)(ordinal)
        End Function

        Public Sub Close()
            bCerrado = True
        End Sub

        Public Sub Dispose() Implements IDisposable.Dispose
            Close()
        End Sub

        ''' <summary>
        ''' The sheet as Jet reads it: <paramref name="dtCeldas"/> holds the cells as ExcelDataReader gives them
        ''' (Double, String, Boolean, DateTime or DBNull, one DataRow a sheet row, from A1).
        ''' </summary>
        Friend Shared Function TablaHoja(ByVal dtCeldas As DataTable, ByVal bEncabezados As Boolean, ByVal bImportar As Boolean) As DataTable
            ' The used range: from the first to the last row and column holding a value.
            Dim intRenIni As Integer = -1, intRenFin As Integer = -1, intColIni As Integer = Integer.MaxValue, intColFin As Integer = -1
            For r As Integer = 0 To dtCeldas.Rows.Count - 1
                For c As Integer = 0 To dtCeldas.Columns.Count - 1
                    If Not Vacia(dtCeldas.Rows(r)(c)) Then
                        If intRenIni < 0 Then intRenIni = r
                        intRenFin = r
                        intColIni = Math.Min(intColIni, c)
                        intColFin = Math.Max(intColFin, c)
                    End If
                Next
            Next
            Dim dt As New DataTable()
            If intRenIni < 0 Then
                dt.Columns.Add("F1", GetType(String))
                Return dt
            End If
            Dim intPrimerDato As Integer = If(bEncabezados, intRenIni + 1, intRenIni)

            ' Column types from the first 8 data rows.
            Dim lstTipos As New List(Of Type)
            For c As Integer = intColIni To intColFin
                Dim tipo As Type = Nothing
                Dim bMezcla As Boolean = False
                For r As Integer = intPrimerDato To Math.Min(intRenFin, intPrimerDato + 7)
                    Dim v As Object = dtCeldas.Rows(r)(c)
                    If Vacia(v) Then Continue For
                    Dim t As Type = If(TypeOf v Is Double OrElse TypeOf v Is Integer OrElse TypeOf v Is Decimal, GetType(Double), v.GetType())
                    If tipo Is Nothing Then
                        tipo = t
                    ElseIf tipo IsNot t Then
                        bMezcla = True
                    End If
                Next
                If tipo Is Nothing OrElse (bMezcla AndAlso bImportar) Then tipo = GetType(String)
                lstTipos.Add(tipo)
            Next

            For c As Integer = intColIni To intColFin
                Dim strNombre As String = "F" & (c - intColIni + 1)
                If bEncabezados AndAlso Not Vacia(dtCeldas.Rows(intRenIni)(c)) Then
                    strNombre = Convert.ToString(dtCeldas.Rows(intRenIni)(c), Globalization.CultureInfo.InvariantCulture).Trim().Replace("."c, "#"c)
                End If
                Dim strFinal As String = strNombre
                Dim n As Integer = 1
                Do While dt.Columns.Contains(strFinal)
                    strFinal = strNombre & n
                    n += 1
                Loop
                dt.Columns.Add(strFinal, lstTipos(c - intColIni))
            Next

            For r As Integer = intPrimerDato To intRenFin
                Dim valores(intColFin - intColIni) As Object
                For c As Integer = intColIni To intColFin
                    valores(c - intColIni) = Convierte(dtCeldas.Rows(r)(c), lstTipos(c - intColIni))
                Next
                dt.Rows.Add(valores)
            Next
            Return dt
        End Function

        Private Shared Function Vacia(ByVal v As Object) As Boolean
            Return v Is Nothing OrElse Convert.IsDBNull(v) OrElse (TypeOf v Is String AndAlso CStr(v).Length = 0)
        End Function

        ''' <summary>A cell's value in its column's type; Null where it doesn't fit that type.</summary>
        Private Shared Function Convierte(ByVal v As Object, ByVal tipo As Type) As Object
            If Vacia(v) Then Return DBNull.Value
            If tipo Is GetType(String) Then
                If TypeOf v Is Date Then
                    Dim d As Date = CDate(v)
                    Return If(d.TimeOfDay.Ticks = 0, d.ToShortDateString(), d.ToString())
                End If
                If TypeOf v Is Boolean Then Return If(CBool(v), "TRUE", "FALSE")
                Return Convert.ToString(v, Globalization.CultureInfo.InvariantCulture)
            End If
            If tipo Is GetType(Double) Then
                If TypeOf v Is Double OrElse TypeOf v Is Integer OrElse TypeOf v Is Decimal Then Return Convert.ToDouble(v)
                Return DBNull.Value
            End If
            If tipo Is v.GetType() Then Return v
            Return DBNull.Value
        End Function

    End Class

End Namespace

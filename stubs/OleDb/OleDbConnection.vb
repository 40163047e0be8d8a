' Stand-in for System.Data.OleDb.OleDbConnection with the "Microsoft.Jet.OLEDB.4.0" provider and "Excel 8.0"
' extended properties, as the program's back-office and "previo" loaders open .xls workbooks (modTalviVo*.vb,
' frmCargarInfoAdicional.vb). Compiled into the program's own assembly, so the program binds to it instead of the
' framework's OleDb (which under Mono throws NotImplementedException, even from its finalizer). The workbook is read
' with ExcelDataReader; HDR (first row holds the column names) and IMEX=1 (mixed columns read as text) are honoured.
Imports ExcelDataReader

Namespace Global.System.Data.OleDb

    Public Class OleDbConnection
        Implements IDisposable

        Private strCadena As String = ""
        Private dsLibro As DataSet
        Private enEstado As ConnectionState = ConnectionState.Closed

        Public Sub New()
        End Sub

        Public Sub New(ByVal connectionString As String)
            strCadena = connectionString
        End Sub

        Public Property ConnectionString As String
            Get
                Return strCadena
            End Get
            Set(ByVal value As String)
                strCadena = If(value, "")
            End Set
        End Property

        Public ReadOnly Property State As ConnectionState
            Get
                Return enEstado
            End Get
        End Property

        ''' <summary>The file named by Data Source.</summary>
        Public ReadOnly Property DataSource As String
            Get
                Return Valor(strCadena, "Data Source")
            End Get
        End Property

        ''' <summary>HDR=YES (the Jet default): the first row of each sheet names the columns.</summary>
        Friend ReadOnly Property ConEncabezados As Boolean
            Get
                Return Not String.Equals(Valor(Valor(strCadena, "Extended Properties"), "HDR"), "NO", StringComparison.OrdinalIgnoreCase)
            End Get
        End Property

        ''' <summary>IMEX=1: a column whose first rows mix text and numbers is read as text.</summary>
        Friend ReadOnly Property ModoImportar As Boolean
            Get
                Return Valor(Valor(strCadena, "Extended Properties"), "IMEX") = "1"
            End Get
        End Property

        ''' <summary>Opens the workbook named by Data Source and reads its sheets.</summary>
        Public Sub Open()
            If enEstado = ConnectionState.Open Then Throw New InvalidOperationException("The connection is already open.")
            Dim strProveedor As String = Valor(strCadena, "Provider")
            If strProveedor.IndexOf("Jet.OLEDB", StringComparison.OrdinalIgnoreCase) < 0 AndAlso strProveedor.IndexOf("ACE.OLEDB", StringComparison.OrdinalIgnoreCase) < 0 Then
                Throw New OleDbException("The '" & strProveedor & "' provider is not registered on the local machine.")
            End If
            Dim strArchivo As String = DataSource
            If Not IO.File.Exists(strArchivo) AndAlso IO.Path.DirectorySeparatorChar <> "\"c Then strArchivo = strArchivo.Replace("\"c, IO.Path.DirectorySeparatorChar)
            If Not IO.File.Exists(strArchivo) Then Throw New OleDbException("Could not find file '" & DataSource & "'.")
            Text.Encoding.RegisterProvider(Text.CodePagesEncodingProvider.Instance)
            Try
                Using fs As New IO.FileStream(strArchivo, IO.FileMode.Open, IO.FileAccess.Read, IO.FileShare.ReadWrite)
                    Using lector As IExcelDataReader = ExcelReaderFactory.CreateReader(fs)
                        dsLibro = New DataSet()
                        Do
                            ' One table a sheet, one DataRow a sheet row from A1, the cells as the reader types them.
                            Dim dt As DataTable = dsLibro.Tables.Add()
                            dt.TableName = lector.Name
                            Do While lector.Read()
                                Do While dt.Columns.Count < lector.FieldCount
                                    dt.Columns.Add("C" & dt.Columns.Count, GetType(Object))
                                Loop
                                Dim valores(dt.Columns.Count - 1) As Object
                                For i As Integer = 0 To lector.FieldCount - 1
                                    valores(i) = If(lector.GetValue(i), DBNull.Value)
                                Next
                                For i As Integer = lector.FieldCount To valores.Length - 1
                                    valores(i) = DBNull.Value
                                Next
                                dt.Rows.Add(valores)
                            Loop
                        Loop While lector.NextResult()
                    End Using
                End Using
            Catch ex As Exception
                Throw New OleDbException("External table is not in the expected format. " & ex.Message)
            End Try
            enEstado = ConnectionState.Open
        End Sub

        Public Sub Close()
            dsLibro = Nothing
            enEstado = ConnectionState.Closed
        End Sub

        Public Sub Dispose() Implements IDisposable.Dispose
            Close()
        End Sub

        ''' <summary>The raw cells of the sheet <paramref name="strHoja"/> (the name in [Hoja$] without the $).</summary>
        Friend Function Hoja(ByVal strHoja As String) As DataTable
            If enEstado <> ConnectionState.Open Then Throw New InvalidOperationException("ExecuteReader requires an open and available Connection.")
            For Each dt As DataTable In dsLibro.Tables
                If String.Equals(dt.TableName, strHoja, StringComparison.OrdinalIgnoreCase) Then Return dt
            Next
            Throw New OleDbException("The Microsoft Jet database engine could not find the object '" & strHoja & "$'. Make sure the object exists and that you spell its name and the path name correctly.")
        End Function

        ''' <summary>The value of <paramref name="strClave"/> in a "key=value;..." string, quotes removed; "" if absent.</summary>
        Private Shared Function Valor(ByVal strTexto As String, ByVal strClave As String) As String
            Dim i As Integer = 0
            Do While i < strTexto.Length
                Dim intIgual As Integer = strTexto.IndexOf("="c, i)
                If intIgual < 0 Then Exit Do
                Dim strNombre As String = strTexto.Substring(i, intIgual - i).Trim()
                Dim j As Integer = intIgual + 1
                Do While j < strTexto.Length AndAlso strTexto(j) = " "c
                    j += 1
                Loop
                Dim strValor As String
                If j < strTexto.Length AndAlso (strTexto(j) = """"c OrElse strTexto(j) = "'"c) Then
                    Dim intFin As Integer = strTexto.IndexOf(strTexto(j), j + 1)
                    If intFin < 0 Then intFin = strTexto.Length
                    strValor = strTexto.Substring(j + 1, intFin - j - 1)
                    i = strTexto.IndexOf(";"c, Math.Min(intFin, strTexto.Length))
                Else
                    Dim intFin As Integer = strTexto.IndexOf(";"c, j)
                    If intFin < 0 Then intFin = strTexto.Length
                    strValor = strTexto.Substring(j, intFin - j).Trim()
                    i = intFin
                End If
                If String.Equals(strNombre, strClave, StringComparison.OrdinalIgnoreCase) Then Return strValor
                If i < 0 Then Exit Do
                i += 1
            Loop
            Return ""
        End Function

    End Class

    ''' <summary>Stand-in for System.Data.OleDb.OleDbException: a failure of the provider.</summary>
    Public Class OleDbException
        Inherits Exception

        Public Sub New(ByVal message As String)
            MyBase.New(message)
        End Sub
    End Class

End Namespace

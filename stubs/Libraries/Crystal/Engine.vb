' Stand-in for CrystalDecisions.CrystalReports.Engine (Crystal Reports for .NET), written from the
' program's calls in frmInfoBoletos.vb and frmCartaReembolso.vb:
'   New ReportDocument / .Load(path) / .DataDefinition.ParameterFields("name").ApplyCurrentValues(values)
'   For Each Table In .Database.Tables: t.LogOnInfo, t.ApplyLogOnInfo(info)
' and then CrystalReportViewer.ReportSource = document.
' No report engine is rebuilt. A report file read here is a small XML definition (see ReportDocument.Load):
' a title, the tables that take logon data, the parameters and one SQL query. The viewer runs the query
' with the applied logon data and parameter values and shows the rows.
' No type here may be named like a framework type the importing files use unqualified (see libs.md §18).
Imports System.Data.Odbc
Imports System.Data.SqlClient
Imports System.IO
Imports System.Xml
Imports CrystalDecisions.Shared

Namespace CrystalDecisions.CrystalReports.Engine

    ''' <summary>
    ''' A report loaded from a definition file. The file is XML:
    ''' <code>
    ''' &lt;report&gt;
    '''   &lt;title&gt;default title&lt;/title&gt;
    '''   &lt;title when="idioma=2"&gt;title used while parameter idioma holds 2&lt;/title&gt;
    '''   &lt;table name="tsr_..." /&gt;
    '''   &lt;parameter name="boleto" type="Double" /&gt;          value parameter, passed to the server as a query parameter
    '''   &lt;parameter name="query" type="SqlText" /&gt;         a piece of SQL text that the program builds, put into the query as it is
    '''   &lt;query&gt;SELECT ... WHERE x = {?boleto} {?query}&lt;/query&gt;
    '''   &lt;query when="idioma=2"&gt;the query used while parameter idioma holds 2 (e.g. other column headings)&lt;/query&gt;
    ''' &lt;/report&gt;
    ''' </code>
    ''' </summary>
    Public Class ReportDocument
        Implements IDisposable

        Private ReadOnly objDefinicion As New DataDefinition()
        Private ReadOnly objBaseDatos As New Database()
        Private ReadOnly lstTitulos As New List(Of KeyValuePair(Of String, String))
        Private ReadOnly lstConsultas As New List(Of KeyValuePair(Of String, String))
        Private strConsulta As String = ""
        Private strRuta As String = ""

        Public ReadOnly Property DataDefinition As DataDefinition
            Get
                Return objDefinicion
            End Get
        End Property

        Public ReadOnly Property Database As Database
            Get
                Return objBaseDatos
            End Get
        End Property

        Public ReadOnly Property FileName As String
            Get
                Return strRuta
            End Get
        End Property

        Public Sub Load(ByVal filename As String)
            Dim strArchivo As String = filename
            ' The program writes Windows paths ("...\Reportes\x.rpt"); on other systems the separators are turned.
            If Not File.Exists(strArchivo) AndAlso Path.DirectorySeparatorChar <> "\"c Then
                strArchivo = strArchivo.Replace("\"c, Path.DirectorySeparatorChar)
            End If
            If Not File.Exists(strArchivo) Then
                Throw New FileNotFoundException("Load report failed: " & filename, filename)
            End If

            Dim xml As New XmlDocument()
            xml.Load(strArchivo)
            Dim raiz As XmlElement = xml.DocumentElement
            If raiz Is Nothing OrElse raiz.Name <> "report" Then
                Throw New InvalidDataException("Load report failed: " & filename & " is not a report definition.")
            End If

            objDefinicion.ParameterFields.Limpiar()
            objBaseDatos.Tables.Limpiar()
            lstTitulos.Clear()
            lstConsultas.Clear()
            For Each nodo As XmlNode In raiz.ChildNodes
                Dim el As XmlElement = TryCast(nodo, XmlElement)
                If el Is Nothing Then Continue For
                Select Case el.Name
                    Case "title"
                        lstTitulos.Add(New KeyValuePair(Of String, String)(el.GetAttribute("when"), el.InnerText.Trim()))
                    Case "table"
                        objBaseDatos.Tables.Agregar(New Table(el.GetAttribute("name")))
                    Case "parameter"
                        objDefinicion.ParameterFields.Agregar(New ParameterFieldDefinition(el.GetAttribute("name"), el.GetAttribute("type")))
                    Case "query"
                        lstConsultas.Add(New KeyValuePair(Of String, String)(el.GetAttribute("when"), el.InnerText.Trim()))
                End Select
            Next
            If lstConsultas.Count = 0 Then
                Throw New InvalidDataException("Load report failed: " & filename & " has no query.")
            End If
            strRuta = filename
        End Sub

        ''' <summary>The report's title for the current parameter values.</summary>
        Friend Function ObtenerTitulo() As String
            Return Elegir(lstTitulos)
        End Function

        ''' <summary>
        ''' Of texts given with an optional condition "parameter=value", the first whose condition holds for the
        ''' parameter's current value, else the first one without condition.
        ''' </summary>
        Private Function Elegir(ByVal lst As List(Of KeyValuePair(Of String, String))) As String
            Dim strDefecto As String = Nothing
            For Each t As KeyValuePair(Of String, String) In lst
                If t.Key = "" Then
                    If strDefecto Is Nothing Then strDefecto = t.Value
                Else
                    Dim intIgual As Integer = t.Key.IndexOf("="c)
                    If intIgual > 0 Then
                        Dim p As ParameterFieldDefinition = objDefinicion.ParameterFields.Buscar(t.Key.Substring(0, intIgual).Trim())
                        If p IsNot Nothing AndAlso p.CurrentValues.Count > 0 AndAlso
                           CStr(p.CurrentValues(0)) = t.Key.Substring(intIgual + 1).Trim() Then
                            Return t.Value
                        End If
                    End If
                End If
            Next
            Return If(strDefecto, "")
        End Function

        ''' <summary>
        ''' Runs the report's query with the logon data applied to its tables and the current parameter values.
        ''' The server name is taken as an ODBC data source name first (that is what the program passes), then as
        ''' a SQL Server name.
        ''' </summary>
        Friend Function ObtenerDatos() As DataTable
            If strRuta = "" Then Throw New InvalidOperationException("No report has been loaded.")
            Dim ci As ConnectionInfo = objBaseDatos.Tables.InfoConexion()
            If ci Is Nothing OrElse Len(ci.ServerName) = 0 Then
                Throw New InvalidOperationException("Logon failed: no server or data source name was given for the report tables.")
            End If

            strConsulta = Elegir(lstConsultas)
            Dim dt As New DataTable("Reporte")
            Dim exOdbc As Exception = Nothing
            Try
                Dim csb As New OdbcConnectionStringBuilder()
                csb("DSN") = ci.ServerName
                If Len(ci.DatabaseName) Then csb("DATABASE") = ci.DatabaseName
                If Len(ci.UserID) Then csb("UID") = ci.UserID
                If Len(ci.Password) Then csb("PWD") = ci.Password
                Using cn As New OdbcConnection(csb.ConnectionString)
                    cn.Open()
                    Using cmd As New OdbcCommand(ArmarConsulta(False, Nothing), cn)
                        ArmarConsulta(False, cmd.Parameters)
                        Using da As New OdbcDataAdapter(cmd)
                            da.Fill(dt)
                        End Using
                    End Using
                End Using
                Return dt
            Catch ex As OdbcException
                exOdbc = ex
            Catch ex As DllNotFoundException
                exOdbc = ex
            End Try

            Try
                Dim csb As New SqlConnectionStringBuilder()
                csb.DataSource = ci.ServerName
                If Len(ci.DatabaseName) Then csb.InitialCatalog = ci.DatabaseName
                If Len(ci.UserID) Then csb.UserID = ci.UserID
                If Len(ci.Password) Then csb.Password = ci.Password
                Using cn As New SqlConnection(csb.ConnectionString)
                    cn.Open()
                    Using cmd As New SqlCommand(ArmarConsulta(True, Nothing), cn)
                        ArmarConsulta(True, cmd.Parameters)
                        Using da As New SqlDataAdapter(cmd)
                            da.Fill(dt)
                        End Using
                    End Using
                End Using
                Return dt
            Catch ex As SqlException
                Throw New InvalidOperationException("Logon failed: " & exOdbc.Message & " / " & ex.Message, ex)
            End Try
        End Function

        ''' <summary>
        ''' Puts the parameters into the query: a value parameter becomes a query parameter ("@name" for SQL Server,
        ''' "?" in order for ODBC) and its value goes into <paramref name="parametros"/>; an SqlText parameter is the
        ''' program's own SQL text and is put in as it is.
        ''' </summary>
        Private Function ArmarConsulta(ByVal bNombrados As Boolean, ByVal parametros As IDataParameterCollection) As String
            Dim sb As New System.Text.StringBuilder()
            Dim intPos As Integer = 0
            Do
                Dim intIni As Integer = strConsulta.IndexOf("{?", intPos, StringComparison.Ordinal)
                If intIni < 0 Then
                    sb.Append(strConsulta, intPos, strConsulta.Length - intPos)
                    Exit Do
                End If
                Dim intFin As Integer = strConsulta.IndexOf("}"c, intIni)
                If intFin < 0 Then Throw New InvalidDataException("Unclosed parameter in the query of " & strRuta)
                sb.Append(strConsulta, intPos, intIni - intPos)
                Dim strNombre As String = strConsulta.Substring(intIni + 2, intFin - intIni - 2).Trim()
                Dim p As ParameterFieldDefinition = objDefinicion.ParameterFields(strNombre)
                If p.CurrentValues.Count = 0 Then
                    Throw New InvalidOperationException("Missing parameter values: " & strNombre)
                End If
                If p.EsTextoSql Then
                    sb.Append(CStr(p.CurrentValues(0)))
                Else
                    Dim strMarca As String = If(bNombrados, "@" & strNombre, "?")
                    sb.Append(strMarca)
                    If parametros IsNot Nothing Then
                        If bNombrados Then
                            If Not parametros.Contains(strMarca) Then parametros.Add(New SqlParameter(strMarca, p.ValorTipado()))
                        Else
                            parametros.Add(New OdbcParameter("p" & parametros.Count, p.ValorTipado()))
                        End If
                    End If
                End If
                intPos = intFin + 1
            Loop
            Return sb.ToString()
        End Function

        Public Sub Close()
            strRuta = ""
        End Sub

        Public Sub Dispose() Implements IDisposable.Dispose
            Close()
        End Sub
    End Class

    ''' <summary>The report's parameter definitions.</summary>
    Public Class DataDefinition
        Private ReadOnly objParametros As New ParameterFieldDefinitions()

        Public ReadOnly Property ParameterFields As ParameterFieldDefinitions
            Get
                Return objParametros
            End Get
        End Property
    End Class

    ''' <summary>The report's parameters, found by name (case-insensitive, as report field names are).</summary>
    Public Class ParameterFieldDefinitions
        Implements IEnumerable

        Private ReadOnly lstCampos As New List(Of ParameterFieldDefinition)

        Default Public ReadOnly Property Item(ByVal fieldName As String) As ParameterFieldDefinition
            Get
                Dim p As ParameterFieldDefinition = Buscar(fieldName)
                If p Is Nothing Then Throw New ArgumentException("Invalid field name: " & fieldName, NameOf(fieldName))
                Return p
            End Get
        End Property

        Default Public ReadOnly Property Item(ByVal index As Integer) As ParameterFieldDefinition
            Get
                Return lstCampos(index)
            End Get
        End Property

        Public ReadOnly Property Count As Integer
            Get
                Return lstCampos.Count
            End Get
        End Property

        Friend Function Buscar(ByVal strNombre As String) As ParameterFieldDefinition
            Return lstCampos.Find(Function(p) String.Equals(p.Name, strNombre, StringComparison.OrdinalIgnoreCase))
        End Function

        Friend Sub Agregar(ByVal p As ParameterFieldDefinition)
            lstCampos.Add(p)
        End Sub

        Friend Sub Limpiar()
            lstCampos.Clear()
        End Sub

        Public Function GetEnumerator() As IEnumerator Implements IEnumerable.GetEnumerator
            Return lstCampos.GetEnumerator()
        End Function
    End Class

    ''' <summary>One report parameter: its name, its type from the definition file and its current values.</summary>
    Public Class ParameterFieldDefinition
        Private ReadOnly strNombre As String
        Private ReadOnly strTipo As String
        Private objValores As New ParameterValues()

        Friend Sub New(ByVal nombre As String, ByVal tipo As String)
            strNombre = nombre
            strTipo = If(tipo, "")
        End Sub

        Public ReadOnly Property Name As String
            Get
                Return strNombre
            End Get
        End Property

        Public ReadOnly Property CurrentValues As ParameterValues
            Get
                Return objValores
            End Get
        End Property

        Public Sub ApplyCurrentValues(ByVal currentValues As ParameterValues)
            objValores = If(currentValues, New ParameterValues())
        End Sub

        Friend ReadOnly Property EsTextoSql As Boolean
            Get
                Return String.Equals(strTipo, "SqlText", StringComparison.OrdinalIgnoreCase)
            End Get
        End Property

        ''' <summary>The first current value, converted to the type named in the definition file.</summary>
        Friend Function ValorTipado() As Object
            Dim v As Object = objValores(0)
            If v Is Nothing OrElse TypeOf v Is DBNull Then Return DBNull.Value
            Select Case strTipo.ToLowerInvariant()
                Case "double", "number", "currency" : Return CDbl(v)
                Case "int32", "integer" : Return CInt(v)
                Case "boolean" : Return CBool(v)
                Case "datetime", "date" : Return CDate(v)
                Case "string" : Return CStr(v)
                Case Else : Return v
            End Select
        End Function
    End Class

    ''' <summary>The report's database: the tables that take logon data.</summary>
    Public Class Database
        Private ReadOnly objTablas As New Tables()

        Public ReadOnly Property Tables As Tables
            Get
                Return objTablas
            End Get
        End Property
    End Class

    Public Class Tables
        Implements IEnumerable

        Private ReadOnly lstTablas As New List(Of Table)

        Default Public ReadOnly Property Item(ByVal index As Integer) As Table
            Get
                Return lstTablas(index)
            End Get
        End Property

        Public ReadOnly Property Count As Integer
            Get
                Return lstTablas.Count
            End Get
        End Property

        Friend Sub Agregar(ByVal t As Table)
            lstTablas.Add(t)
        End Sub

        Friend Sub Limpiar()
            lstTablas.Clear()
        End Sub

        ''' <summary>The logon data applied to the tables (the first table that has a server name).</summary>
        Friend Function InfoConexion() As ConnectionInfo
            For Each t As Table In lstTablas
                If t.LogOnInfo.ConnectionInfo IsNot Nothing AndAlso Len(t.LogOnInfo.ConnectionInfo.ServerName) Then
                    Return t.LogOnInfo.ConnectionInfo
                End If
            Next
            Return Nothing
        End Function

        Public Function GetEnumerator() As IEnumerator Implements IEnumerable.GetEnumerator
            Return lstTablas.GetEnumerator()
        End Function
    End Class

    Public Class Table
        Private ReadOnly strNombre As String
        Private objLogOn As TableLogOnInfo

        Friend Sub New(ByVal nombre As String)
            strNombre = nombre
            objLogOn = New TableLogOnInfo() With {.TableName = nombre}
        End Sub

        Public ReadOnly Property Name As String
            Get
                Return strNombre
            End Get
        End Property

        ''' <summary>A copy of the table's logon data; changes take effect through ApplyLogOnInfo.</summary>
        Public ReadOnly Property LogOnInfo As TableLogOnInfo
            Get
                Dim ci As New ConnectionInfo() With {
                    .ServerName = objLogOn.ConnectionInfo.ServerName, .DatabaseName = objLogOn.ConnectionInfo.DatabaseName,
                    .UserID = objLogOn.ConnectionInfo.UserID, .Password = objLogOn.ConnectionInfo.Password}
                Return New TableLogOnInfo() With {.TableName = strNombre, .ConnectionInfo = ci}
            End Get
        End Property

        Public Sub ApplyLogOnInfo(ByVal logonInfo As TableLogOnInfo)
            If logonInfo Is Nothing Then Throw New ArgumentNullException(NameOf(logonInfo))
            objLogOn = logonInfo
        End Sub
    End Class

End Namespace

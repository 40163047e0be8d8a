' Holds application-wide state in public module fields and provides the database access the rest
' of the program relies on. The connection factories open SqlConnection or OdbcConnection objects
' to several databases. When opening fails they return Nothing instead of throwing, so every
' caller must test for Nothing and close what it receives. UsuarioTechnology and
' NombreLicenciatario each read one value from the personalizacion table through DbConn, and
' CodigoActivacion combines DbTech with UsuarioTechnology to fetch an activation code. FindParent
' parses license lists stored in the registry settings and checks strRfc against the entries that
' have not expired. strServidor must be set before DbConn, DbAntBOF or ConfigODBC are called.
Imports System.Data.SqlClient
Imports System.Data.Sql
Imports System.Data.SqlTypes
Imports System.Runtime.InteropServices
Imports System.Data.DataRowState
Imports Microsoft.VisualBasic

Partial Module modTalviVo
    ''' <summary>
    ''' Server name inserted into the DbConn, DbAntBOF and ConfigODBC connection settings; while it
    ''' stays empty those connection functions refuse to connect.
    ''' </summary>
    Public strServidor As String = ""
    ''' <summary>
    ''' DSN name that ConfigODBC edits through SQLConfigDataSource.
    ''' </summary>
    Public strODBC As String = ""
    Public intProducto As Integer = 0
    Public strProducto As String = ""
    Public strTechUsuId As String = ""
    Public strUsrId As String = ""
    Public strUsrNombre As String = ""
    Public strSucNombre As String = ""
    Public strUsrEmail As String = ""
    Public strUsrTelefono As String = ""
    Public strSucId As String = ""
    Public strKeyNombre As String = ""
    ''' <summary>
    ''' FindParent compares this value with the RFC stored for each registry license entry.
    ''' </summary>
    Public strRfc As String = ""
    Public strRazonSocial As String = ""
    Public bPermiteAccesoOpciones As Boolean = True
    Public bCargandoPermisos As Boolean = False
    Public bMuestraVentanaOficinas As Boolean = False
    Public bUsrAccesoOficinas As Boolean = False
    Public bActivaSoporte As Boolean = True
    Public blnExistParent As Boolean = False
    Public strFechaEval As String = ""
    Public bActualizando As Boolean = False
    Public bDescargando As Boolean = False
    ''' <summary>
    ''' These three values are read from the current culture once, when the module is initialised,
    ''' and are not refreshed if the culture changes later.
    ''' </summary>
    Public strSDTP As String = Globalization.CultureInfo.CurrentCulture.DateTimeFormat.ShortTimePattern
    Public strSepDecimales As String = Globalization.CultureInfo.CurrentCulture.NumberFormat.CurrencyDecimalSeparator
    Public strSepMiles As String = Globalization.CultureInfo.CurrentCulture.NumberFormat.CurrencyGroupSeparator
    Public bIATAFree As Boolean = False
    Public strProdId As String = "2" 'Por omisión 2 de ANT_TSR
    Public strProductKey As String = ""
    Public bolInsertaIatas As Boolean = False
    Public bAnt As Boolean = True
    Public strPais As String = ""
    Public strUsrEmpresa As String = ""
    Public strRepIata As String = ""
    Public bBusqueda As Boolean = True

    Public dtRazonesSociales As DataTable
    Public intNumIatas As Integer
    Public dtRepFecIni As DateTime
    Public dtRepFecFin As DateTime

    Public strRepNomConsulta As String
    Public dblIdConcilConsulta As Double
    Public strIdConcilConsulta As String
    Public strIataConsulta As String
    Public dtPerFecIni As DateTime
    Public dtPerFecFin As DateTime

    Public strIataPrevio As String
    Public dtFecIniPrevio As Date
    Public dtFecFinPrevio As Date

    Public intExpFilt As Integer = 3
    Public bPermiteOperar As Boolean = True
    Public bNavegando As Boolean = False
    Public bTerminarNavegacion As Boolean = False
    Public bActMsg As Boolean = False
    Public strMsgAct As String = ""
    Public bMensaje As Boolean = False
    Public intNumMsg As Integer = 0
    Public intTechUsu As Integer

    Public strNombreConsulta As String = ""
    Public strLlave As String = ""

    Public bolRepRDC As Boolean = True
    Public fechaActIni As DateTime
    Public fechaActFin As DateTime
    Public intPerIniReemb As Integer
    Public intPerFinReemb As Integer
    Public intMesReemb As Integer
    Public intAnioReemb As Integer
    Public bPerBorrados As Boolean

    '******************************************************************* 
    '****   FUNCIONES PARA CONFIGURAR EN ODBC LA DATA SOURCE NAME     ****
    '******************************************************************* 

    Private Const ODBC_ADD_DSN As Integer = 1 ' Add data source 
    Private Const ODBC_CONFIG_DSN As Integer = 2 ' Configure (edit) data source 
    Private Const ODBC_REMOVE_DSN As Integer = 3 ' Remove data source 
    Private Const ODBC_ADD_SYS_DSN As Integer = 4 ' Add a system DSN 
    Private Const ODBC_CONFIG_SYS_DSN As Integer = 5 ' Configure (edit) a system DSN 
    Private Const ODBC_REMOVE_SYS_DSN As Integer = 6 ' remove a system DSN 

    ''' <summary>
    ''' parent 0 passes no owner window, request takes one of the ODBC_* constants, and attributes
    ''' is a list of key=value pairs separated by null characters.
    ''' </summary>
    Public Declare Function SQLConfigDataSource Lib "ODBCCP32.DLL" (ByVal parent As Integer, ByVal request As Integer, ByVal driver As String, ByVal attributes As String) As Integer
    Public Declare Function GetPDFText Lib "PDFtext.dll" (ByVal FileName As String, ByVal opt As Long, ByVal target As String, ByVal xlspaces As Long, ByVal ptitel As String, ByVal pos As Long, ByVal page As Long, ByVal ende As Long) As String

    '**************************************************************** 
    '****    FUNCIÓN PARA CONECTARSE A LA BASE DE DATOS ANT     ****
    '**************************************************************** 
    Public Function DbConn() As SqlConnection
        ' Len returns a nonzero number, which counts as True, whenever a server name is set. With
        ' an empty name the Else branch shows a message and the function ends without a Return, so
        ' the caller gets Nothing.
        If Len(strServidor) Then
            ' The catalog and login are fixed; only the data source comes from strServidor.
            Dim cn As New SqlConnection("data source=" & strServidor & ";initial catalog=ant;password=YOUR_PASSWORD;persist security info=True;user id=ant;packet size=4096")
            Try
                ' Only SqlException is caught here, and in that case the user sees the driver's
                ' message and gets Nothing. Any other exception type propagates to the caller.
                cn.Open() ' Resulta buena práctica colocar la apertura de la conexión en un bloque try catch
            Catch ex As SqlException
                MessageBox.Show("No se puede conectar a la base de datos debido a la siguiente causa: " & ex.Message, "Error de conexión", MessageBoxButtons.OK, MessageBoxIcon.Error)
                Return Nothing
            End Try
            ' The connection is returned open; the caller owns it and must close it, as
            ' UsuarioTechnology and NombreLicenciatario do.
            Return cn
        Else
            MessageBox.Show("Imposible conectarse a la base de datos", "Error de conexión", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End If
    End Function
    'FUNCIÓN PARA CONECTARSE A LA BASE DE DATOS ANT DE TECH
    Public Function DbTech() As SqlConnection
        ' The network check skips the connection attempt when no network is present. Every failure
        ' path in this function returns Nothing without showing a message, so callers cannot tell
        ' the reasons apart.
        If My.Computer.Network.IsAvailable Then
            Dim cn As New SqlConnection("data source=mssql2.gear.host;initial catalog=lanrania;password=YOUR_PASSWORD;persist security info=True;user id=lanrania;packet size=4096")
            Try
                cn.Open() ' Resulta buena práctica colocar la apertura de la conexión en un bloque try catch
            Catch ex As SqlException
                Return Nothing
            End Try
            Return cn
        Else
            Return Nothing
        End If
    End Function

    '*********************************************** 
    '********* CONFIGURAR LA CONEXIÓN ODBC *********
    '*********************************************** 
    Public Sub ConfigODBC()
        Dim strAttr As String
        Dim intRet As Integer
        ' Each attribute ends with vbNullChar, and the string itself ends with one. Once the
        ' marshalled string adds its own terminator, the list ends in the double null that
        ' SQLConfigDataSource expects.
        strAttr = "DSN=" & strODBC & vbNullChar _
                & "DESCRIPTION=ANT" & vbNullChar _
                & "TRUSTED_CONNECTION=NO" & vbNullChar _
                & "SERVER=" & strServidor & vbNullChar _
                & "DATABASE=ant" & vbNullChar
        ' ODBC_CONFIG_DSN edits an existing user DSN rather than creating one, so the DSN named in
        ' strODBC must already exist. The return code in intRet is not inspected.
        intRet = SQLConfigDataSource(0, ODBC_CONFIG_DSN, "SQL SERVER" & vbNullChar, strAttr)
    End Sub

    '**************************************************************** 
    '****    FUNCIÓN PARA CONECTARSE A LA BASE DE DATOS ANTBOF     ****
    '**************************************************************** 
    Public Function DbAntBOF() As SqlConnection
        ' Uses the same connection string and the same error handling as DbConn, so both functions
        ' connect to the same database.
        If Len(strServidor) Then
            Dim cn As New SqlConnection("data source=" & strServidor & ";initial catalog=ant;password=YOUR_PASSWORD;persist security info=True;user id=ant;packet size=4096")
            Try
                cn.Open() ' Resulta buena práctica colocar la apertura de la conexión en un bloque try catch
            Catch ex As SqlException
                MessageBox.Show("No se puede conectar a la base de datos debido a la siguiente causa: " & ex.Message, "Error de conexión", MessageBoxButtons.OK, MessageBoxIcon.Error)
                Return Nothing
            End Try
            Return cn
        Else
            MessageBox.Show("Imposible conectarse a la base de datos", "Error de conexión", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End If
    End Function

    '**************************************************************** 
    '****    FUNCIÓN PARA CONECTARSE A LA BASE DE DATOS IW CON ANT *****
    '**************************************************************** 
    Public Function DbIW() As Odbc.OdbcConnection
        ' Connects through the fixed DSN icaavcapa, so that DSN must exist on the machine.
        Dim cn1 As New Odbc.OdbcConnection("Dsn=icaavcapa")
        Try
            cn1.Open() ' Resulta buena práctica colocar la apertura de la conexión en un bloque try catch
        Catch ex As Odbc.OdbcException
            ' The value of intIdioma selects a Spanish, English or Portuguese message. Any value
            ' other than 1, 2 or 3 shows nothing, and Nothing is still returned.
            Select Case intIdioma
                Case 1
                    MessageBox.Show("No se puede conectar a la base de datos debido a la siguiente causa: " & ex.Message, "Error de conexión", MessageBoxButtons.OK, MessageBoxIcon.Error)
                Case 2
                    MessageBox.Show("An error occurred while trying to connect to the data base: " & ex.Message, "Error de conexión", MessageBoxButtons.OK, MessageBoxIcon.Error)
                Case 3
                    MessageBox.Show("O seguinte erro ocurriu: " & ex.Message, "ERROR", MessageBoxButtons.OK, MessageBoxIcon.Error)
            End Select

            Return Nothing
        End Try
        Return cn1
    End Function

    '**************************************************************** 
    '****    FUNCIÓN PARA CONECTARSE A LA BASE DE DATOS VELVERO   ****
    '**************************************************************** 
    Public Function DbAct() As SqlConnection
        ' Uses a fixed address and port, independent of strServidor; failures return Nothing
        ' without any message.
        Dim cn1 As New SqlClient.SqlConnection("data source=203.0.113.10,1433;initial catalog=velvero;password=YOUR_PASSWORD;persist security info=True;user id=lan;packet size=4096")
        Try
            cn1.Open()
        Catch ex As SqlException
            Return Nothing
        End Try
        Return cn1
    End Function

    ''' <summary>
    ''' Reads the first column of the first row of personalizacion. When DbConn returns Nothing, the
    ''' function ends without a Return and yields the Integer default of 0.
    ''' </summary>
    Public Function UsuarioTechnology() As Integer
        Dim cn As SqlConnection = DbConn()
        If Not cn Is Nothing Then
            Dim cmSel As New SqlCommand
            cmSel.Connection = cn
            Dim strSQL As String = "SELECT per_usuario_tech "
            strSQL += "FROM "
            strSQL += "personalizacion"
            cmSel.CommandText = strSQL
            Dim intUsuario As Integer
            Try
                ' A failed query lands in the Catch and yields 0. Failures include a DBNull value
                ' that cannot be converted to Integer.
                intUsuario = cmSel.ExecuteScalar
            Catch ex As Exception
                intUsuario = 0
            End Try
            cn.Close()
            Return intUsuario
        End If
    End Function

    ''' <summary>
    ''' Maps product numbers 1 through 12 to display names. Any other value matches no Case, and the
    ''' function returns Nothing.
    ''' </summary>
    Public Function NombreProducto(ByVal intprod As Object) As String
        Select Case intprod
            Case 1
                Return "ANT® BACKOFFICE"
            Case 2
                Return "ANT® TICKET SETTLEMENT REPORTER®"
            Case 3
                Return "ANT® FRANQUICIA OFICINA DE BOLETOS"
            Case 4
                Return "ANT® GROUP TRAVEL MANAGER"
            Case 5
                Return "VISUAL INTEGRATOR BOOKING OPTIMIZER®"
            Case 6
                Return "ANT® CONGRESS TRAVEL MANAGER"
            Case 7
                Return "ANT® LOW COST CARRIER"
            Case 8
                Return "ANT® PAY ROLL"
            Case 9
                Return "ANT® VIEWER"
            Case 10
                Return "ANT® CUSTOMER RELATIONSHIP MANAGEMENT"
            Case 11
                Return "ANT® AIR TRAVEL MANAGER"
            Case 12
                Return "ANT® COURIER"
        End Select
    End Function

    ''' <summary>
    ''' Follows the same pattern as UsuarioTechnology but returns a string. It yields "" on a query
    ''' error and Nothing when there is no connection or no row.
    ''' </summary>
    Public Function NombreLicenciatario() As String
        Dim cn As SqlConnection = DbConn()
        If Not cn Is Nothing Then
            Dim cmSel As New SqlCommand
            cmSel.Connection = cn
            Dim strSQL As String = "SELECT per_razon_social "
            strSQL += "FROM "
            strSQL += "personalizacion "
            cmSel.CommandText = strSQL
            Dim strRazonS As String
            Try
                strRazonS = cmSel.ExecuteScalar
            Catch ex As Exception
                strRazonS = ""
            End Try
            cn.Close()
            Return strRazonS
        End If
    End Function


    'FUNCIÓN QUE RECUPERA LOS PARENTS DEL REGISTRO COMPLETO
    Public Function FindParent() As Boolean
        ' j indexes the registry strings character by character while they are parsed, and is
        ' later reused as a found flag. i numbers the rows consecutively across both sources.
        Dim j As Integer = 1
        Dim i As Integer = 0
        Dim strKey As String
        Dim dtParent As New DataTable
        Dim drParent As DataRow
        Dim drReturn As DataRow
        dtParent.Columns.Add("Id", GetType(Integer))
        dtParent.Columns.Add("RazonSocial", GetType(String))
        dtParent.Columns.Add("RFC", GetType(String))
        dtParent.Columns.Add("Key", GetType(String))
        dtParent.Columns.Add("Estatus", GetType(Integer))

        'Recuperamos los parents de ANTBOF
        Dim lngDatoAntBOF As Integer = Len(GetSetting("ANT", "SystemInfo", "ANTBOF", ""))
        ' The setting is a sequence of name:key segments joined by '@'. For example,
        ' "Acme:K1@Beta:K2" yields two rows, with RazonSocial Acme and Key K1, then Beta and K2.
        Dim RegSistemaANTBOF As String = GetSetting("ANT", "SystemInfo", "ANTBOF", "")
        ' At the last character, the j <> lngDatoAntBOF test sends control to the Else branch.
        ' That character is appended there, so the final segment is closed even without a trailing
        ' '@'.
        While j <= lngDatoAntBOF
            If Mid(RegSistemaANTBOF, j, 1) <> "@" And
              Mid(RegSistemaANTBOF, j, 1) <> ":" And
              j <> lngDatoAntBOF Then
                strKey = strKey & Mid(RegSistemaANTBOF, j, 1)
            Else
                ' A ':' ends the name part and starts a new row. A key segment therefore needs a
                ' preceding name and ':' so that drParent refers to the row being filled.
                If Mid(RegSistemaANTBOF, j, 1) = ":" Then
                    drParent = dtParent.NewRow()
                    drParent("RazonSocial") = strKey
                    strKey = ""
                Else
                    If Mid(RegSistemaANTBOF, j, 1) <> "@" Then
                        strKey = strKey & Mid(RegSistemaANTBOF, j, 1)
                    Else
                        strKey = strKey
                    End If
                    drParent("Key") = strKey
                    ' Each key has its own settings section, named by the source prefix plus the
                    ' key (for example ANTBOFK1), which holds its RFC and PP values.
                    Dim strLIC As String = "ANTBOF" & strKey
                    Dim strPP As String = ""
                    drParent("RFC") = GetSetting("ANT", strLIC, "RFC", "")
                    strPP = GetSetting("ANT", strLIC, "PP", "")
                    ' Each shifted-digit symbol is mapped back to its digit, so "!#" becomes "13".
                    ' The result is read as two day digits, two month digits and four year digits.
                    strPP = Replace(strPP, "!", "1")
                    strPP = Replace(strPP, "@", "2")
                    strPP = Replace(strPP, "#", "3")
                    strPP = Replace(strPP, "$", "4")
                    strPP = Replace(strPP, "%", "5")
                    strPP = Replace(strPP, "^", "6")
                    strPP = Replace(strPP, "&", "7")
                    strPP = Replace(strPP, "*", "8")
                    strPP = Replace(strPP, "(", "9")
                    strPP = Replace(strPP, ")", "0")
                    Dim strDia As String = Mid(strPP, 1, 2)
                    Dim strMes As String = Mid(strPP, 3, 2)
                    Dim strAnio As String = Mid(strPP, 5, 4)
                    ' The rebuilt day/month/year string is converted with the current culture's
                    ' date rules. The day difference from the current moment is computed, and zero
                    ' or less marks the row as expired.
                    If DateDiff(DateInterval.Day, Now, CType(strDia & "/" & strMes & "/" & strAnio, Date)) <= 0 Then
                        drParent("Estatus") = 0 'Expiró
                    Else
                        drParent("Estatus") = 1
                    End If

                    i = i + 1
                    ' Ids continue from the ANTBOF rows into the ANTFOB rows instead of restarting
                    ' at 1.
                    drParent("Id") = i

                    dtParent.Rows.Add(drParent)
                    strKey = ""
                End If
            End If
            j = j + 1
        End While

        'Recuperamos los parents de ANT FOB
        j = 1
        ' Repeats the ANTBOF parsing unchanged for the ANTFOB setting, including the section
        ' prefix used to look up RFC and PP.
        lngDatoAntBOF = Len(GetSetting("ANT", "SystemInfo", "ANTFOB", ""))
        RegSistemaANTBOF = GetSetting("ANT", "SystemInfo", "ANTFOB", "")
        While j <= lngDatoAntBOF
            If Mid(RegSistemaANTBOF, j, 1) <> "@" And
              Mid(RegSistemaANTBOF, j, 1) <> ":" And
              j <> lngDatoAntBOF Then
                strKey = strKey & Mid(RegSistemaANTBOF, j, 1)
            Else
                If Mid(RegSistemaANTBOF, j, 1) = ":" Then
                    drParent = dtParent.NewRow()
                    drParent("RazonSocial") = strKey
                    strKey = ""
                Else
                    If Mid(RegSistemaANTBOF, j, 1) <> "@" Then
                        strKey = strKey & Mid(RegSistemaANTBOF, j, 1)
                    Else
                        strKey = strKey
                    End If
                    drParent("Key") = strKey
                    Dim strLIC As String = "ANTFOB" & strKey
                    Dim strPP As String = ""
                    drParent("RFC") = GetSetting("ANT", strLIC, "RFC", "")
                    strPP = GetSetting("ANT", strLIC, "PP", "")
                    strPP = Replace(strPP, "!", "1")
                    strPP = Replace(strPP, "@", "2")
                    strPP = Replace(strPP, "#", "3")
                    strPP = Replace(strPP, "$", "4")
                    strPP = Replace(strPP, "%", "5")
                    strPP = Replace(strPP, "^", "6")
                    strPP = Replace(strPP, "&", "7")
                    strPP = Replace(strPP, "*", "8")
                    strPP = Replace(strPP, "(", "9")
                    strPP = Replace(strPP, ")", "0")
                    Dim strDia As String = Mid(strPP, 1, 2)
                    Dim strMes As String = Mid(strPP, 3, 2)
                    Dim strAnio As String = Mid(strPP, 5, 4)
                    If DateDiff(DateInterval.Day, Now, CType(strDia & "/" & strMes & "/" & strAnio, Date)) <= 0 Then
                        drParent("Estatus") = 0 'Expiró
                    Else
                        drParent("Estatus") = 1
                    End If

                    i = i + 1
                    drParent("Id") = i

                    dtParent.Rows.Add(drParent)
                    strKey = ""
                End If
            End If
            j = j + 1
        End While

        ' j becomes a flag. It is set when any row, from either source, has an RFC equal to strRfc
        ' and status 1; once set, later rows are not checked.
        j = 0
        For Each drReturn In dtParent.Rows
            If j = 0 Then
                If drReturn("RFC") = strRfc And drReturn("Estatus") = 1 Then
                    j = 1
                End If
            End If
        Next

        ' With no registry entries, or no matching unexpired entry, the result is False.
        If j = 1 Then
            Return True
        Else
            Return False
        End If
    End Function

    Public Function CodigoActivacion() As String
        ' The remote connection is opened first. UsuarioTechnology then opens and closes its own
        ' local connection while this one stays open.
        Dim cn As SqlConnection = DbTech()
        Dim strLic As String
        If Not cn Is Nothing Then
            Dim cmSel As New SqlCommand
            cmSel.Connection = cn
            Dim strSQL As String = "SELECT techlic_codigo "
            strSQL += "FROM "
            strSQL += "lanrania_com_ant.tech_licencia WHERE techusu_id = @techusu_id AND techprod_id = @techprod_id AND techlic_estatus = 1"
            ' If the local lookup fails, UsuarioTechnology returns 0, and the query runs with user
            ' id "0".
            cmSel.Parameters.AddWithValue("@techusu_id", CStr(UsuarioTechnology()))
            cmSel.Parameters.AddWithValue("@techprod_id", intProducto)
            cmSel.CommandText = strSQL
            Try
                ' Only active licenses (techlic_estatus = 1) for this user and intProducto match.
                ' If no row matches, ExecuteScalar yields Nothing rather than the placeholder
                ' code.
                strLic = cmSel.ExecuteScalar
            Catch ex As Exception
                ' The placeholder code is returned both on a query error and when the remote
                ' connection could not be opened.
                strLic = "XXXXXX XXXXXX XXXXXX"
            End Try
            cn.Close()
        Else
            strLic = "XXXXXX XXXXXX XXXXXX"
        End If
        Return strLic
    End Function

End Module

' Lets the user build ticket search conditions by dragging filter fields from one tree into a
' grid, runs the matching query into a second tree, and shows a Crystal report for the ticket
' clicked there. On load the form applies the language in intIdioma, fills the field tree from
' tsr_campo_filtro and prepares the grid. If the global bBusqueda flag is set, it opens the report
' for BolInfo straight away. A dragged field travels as its node tag "column/TYPE" through
' strFilDrag into hidden grid columns 3 and 4, which tsbBoletos_Click then reads back to build the
' SQL.
Option Strict Off
Imports System.Windows.Forms
Imports System.Collections.Specialized
Imports System.Data.SqlClient
Imports CrystalDecisions.Shared
Imports CrystalDecisions.CrystalReports.Engine

Public Class frmInfoBoletos
    ''' <summary>
    ''' Set on mouse press and cleared after every move, so one press starts at most one drag.
    ''' </summary>
    Dim bIsMouseDown As Boolean
    ''' <summary>
    ''' Tag of the node being dragged, in the form "sqlcolumn/TYPE", kept from MouseMove until
    ''' DragDrop consumes it.
    ''' </summary>
    Dim strFilDrag As String = ""
    ''' <summary>
    ''' True while the filter and condition panels are shown; tsbOpciones_Click flips it.
    ''' </summary>
    Dim bMuestraOpciones As Boolean = True
    Dim dblBolInfo As Double

    ''' <summary>
    ''' Ticket number shown on load when bBusqueda is True, so it must be set before the form is
    ''' shown.
    ''' </summary>
    Public Property BolInfo() As Double
        Get
            Return (dblBolInfo)
        End Get
        Set(ByVal Value As Double)
            dblBolInfo = Value
        End Set
    End Property

    Private Sub frmInfoBoletos_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        'idioma
        Call Idioma()
        ' Wait cursor covers the catalog query and any report load; it is restored at the end of
        ' Load.
        Me.Cursor = Cursors.WaitCursor
        'tamaño default
        WindowState = FormWindowState.Maximized
        'carga catalogos
        Call CamposFiltro()
        'configura flex condiciones
        Call ConfiguraCondiciones()
        'busqueda
        If bBusqueda = True Then
            ' Cleared before the report call so the automatic search runs for this load only.
            bBusqueda = False
            Call ObtieneReporte(BolInfo)
        End If
        Me.Cursor = Cursors.Default
    End Sub

    Private Sub Idioma()
        ' Values 1, 2 and 3 select Spanish, English and Portuguese texts; any other value leaves
        ' the designer texts unchanged.
        Select Case intIdioma
            Case Is = 1
                Me.Text = "Información Boletos"
                tslTitulo.Text = "Información Boletos"
                tsbCerrar.Text = "Salir"
                tsbCerrar.ToolTipText = "Salir de información de boletos"
                tslFiltros.Text = "Filtros"
                tslCondiciones.Text = "Condiciones"
                tsbDelCondicion.ToolTipText = "Eliminar condición"
                tsbBoletos.Text = "Obtener boletos"
                tsbBoletos.ToolTipText = "Obtener boletos"
                tslBoletos.Text = "Boletos"
            Case Is = 2
                Me.Text = "Ticket Information"
                tslTitulo.Text = "Ticket Information"
                tsbCerrar.Text = "Close"
                tsbCerrar.ToolTipText = "Close"
                tslFiltros.Text = "Serch By"
                tslCondiciones.Text = "Search Criteria"
                tsbDelCondicion.ToolTipText = "Delete search criteria"
                tsbBoletos.Text = "Find Tickets"
                tsbBoletos.ToolTipText = "Find Tickets"
                tslBoletos.Text = "Tickets"
            Case Is = 3
                Me.Text = "Informação de Bilhetes"
                tslTitulo.Text = "Informação de Bilhetes"
                tsbCerrar.Text = "Fechar"
                tsbCerrar.ToolTipText = "Fechar"
                tslFiltros.Text = "Filtros"
                tslCondiciones.Text = "Condiciones"
                tsbDelCondicion.ToolTipText = "Eliminar condición"
                tsbBoletos.Text = "Obtener bilhetes"
                tsbBoletos.ToolTipText = "Obtener bilhetes"
                tslBoletos.Text = "Bilhetes"
        End Select
    End Sub

    ''' <summary>
    ''' Fills tvFil with one root node per filter field defined for the current language and for the
    ''' module held in Me.Tag.
    ''' </summary>
    Private Sub CamposFiltro()
        Dim Cmd As SqlCommand
        Dim Reader As SqlDataReader

        Dim Cn As SqlConnection
        Dim strSQL As String
        Dim n As TreeNode

        'init
        tvFil.Nodes.Clear()
        'conecta
        Cn = DbConn()
        ' When DbConn gives no connection, the tree is simply left empty.
        If Not Cn Is Nothing Then
            'llena arbol de campos por altea y destino
            Cmd = New SqlCommand
            Cmd.Connection = Cn
            strSQL = "SELECT * "
            strSQL += "FROM "
            strSQL += "tsr_campo_filtro "
            strSQL += "WHERE "
            strSQL += "cf_idioma = " & intIdioma & " AND "
            ' Me.Tag is placed into the SQL text as it stands, so it must hold the module value
            ' stored in cf_modulo.
            strSQL += "cf_modulo = " & Me.Tag

            Cmd.CommandText = strSQL
            Try
                Reader = Cmd.ExecuteReader

                While Reader.Read
                    n = tvFil.Nodes.Add(Reader("cf_nombre_campo"))
                    ' The tag packs the SQL column and a three-letter type code, e.g. "col/DBL",
                    ' which fgCon_DragDrop splits at the first slash.
                    n.Tag = Reader("cf_campo_sql") & "/" & Reader("cf_tipo_dato")
                    n.ImageIndex = 1
                    n.SelectedImageIndex = 1
                End While
                Reader.Close()
            Catch ex As Exception
                ' The reader may still be open if Read or a column lookup failed, so it is closed
                ' before the message is shown.
                If Reader IsNot Nothing AndAlso Not Reader.IsClosed Then Reader.Close()
                Select Case intIdioma
                    Case Is = 1
                        MessageBox.Show("Ocurrió el siguiente error: '" & ex.Message & "'.", "ERROR", MessageBoxButtons.OK, MessageBoxIcon.Error)
                    Case Is = 2
                        MessageBox.Show("The following error has occurred: '" & ex.Message & "'.", "ERROR", MessageBoxButtons.OK, MessageBoxIcon.Error)
                    Case Is = 3
                        MessageBox.Show("O siguinte erro ocurriu: '" & ex.Message & "'.", "ERRO", MessageBoxButtons.OK, MessageBoxIcon.Error)
                End Select
            End Try
            ' Reached on both success and error, so the connection is closed either way.
            Cn.Close()
        End If
    End Sub

    ''' <summary>
    ''' Resets fgCon to a header row and five columns: field name, operator, value, and two hidden
    ''' columns for the SQL column and type code.
    ''' </summary>
    Private Sub ConfiguraCondiciones()
        Dim cdOpr As ListDictionary = New ListDictionary

        'columnas 
        fgCon.Cols.Count = 5
        fgCon.Rows.Count = 1
        Select Case intIdioma
            Case Is = 1
                ' DataMap keys are the SQL operators stored in the cell, and the texts are what
                ' the user sees; tsbBoletos_Click pastes the key between column and parameter,
                ' giving e.g. "AND col>=@w1 ".
                cdOpr.Add("=", "Igual a")
                cdOpr.Add(">", "Mayor que")
                cdOpr.Add(">=", "Mayor o igual que")
                cdOpr.Add("<", "Menor que")
                cdOpr.Add("<=", "Menor o igual que")
                fgCon.Cols(0).Caption = "Campo"
                fgCon.Cols(1).Caption = "Operador"
                fgCon.Cols(1).DataMap = cdOpr
                fgCon.Cols(2).Caption = "Valor"
            Case Is = 2
                cdOpr.Add("=", "Equal to")
                cdOpr.Add(">", "Great than")
                cdOpr.Add(">=", "Great or Equal to")
                cdOpr.Add("<", "Less tan")
                cdOpr.Add("<=", "Less or Equal to")
                fgCon.Cols(0).Caption = "Field"
                fgCon.Cols(1).Caption = "Operator"
                fgCon.Cols(1).DataMap = cdOpr
                fgCon.Cols(2).Caption = "Value"
            Case Is = 3
                cdOpr.Add("=", "Igual a")
                cdOpr.Add(">", "Mayor que")
                cdOpr.Add(">=", "Mayor o igual que")
                cdOpr.Add("<", "Menor que")
                cdOpr.Add("<=", "Menor o igual que")
                fgCon.Cols(0).Caption = "Campo"
                fgCon.Cols(1).Caption = "Operador"
                fgCon.Cols(1).DataMap = cdOpr
                fgCon.Cols(2).Caption = "Valor"
        End Select
        'centra exclusivamente columna 2 (valor)
        fgCon.Cols(2).TextAlign = C1.Win.C1FlexGrid.TextAlignEnum.CenterCenter
        fgCon.Cols(2).ImageAlign = C1.Win.C1FlexGrid.ImageAlignEnum.CenterCenter
        'Columnas invisibles (auxiliares)
        fgCon.Cols(3).Visible = False
        ' Columns 3 and 4 are filled only by fgCon_DragDrop and are read when the query is built.
        fgCon.Cols(4).Visible = False
        'inicia
        fgCon.AutoSizeCols()
    End Sub

    Private Sub tsbOpciones_Click(sender As Object, e As EventArgs) Handles tsbOpciones.Click
        ' Collapses or restores both left panels together, leaving only the results and report
        ' visible.
        If bMuestraOpciones = True Then
            SplitContainer1.Panel1Collapsed = True
            SplitContainer2.Panel1Collapsed = True
            bMuestraOpciones = False
        Else
            SplitContainer1.Panel1Collapsed = False
            SplitContainer2.Panel1Collapsed = False
            bMuestraOpciones = True
        End If
    End Sub

    Private Sub tvFil_MouseDown(ByVal sender As Object, ByVal e As MouseEventArgs) Handles tvFil.MouseDown
        bIsMouseDown = True
    End Sub

    ''' <summary>
    ''' A drag begins on the first move after a press and carries the selected node, not the node
    ''' under the cursor.
    ''' </summary>
    Private Sub tvFil_MouseMove(ByVal sender As Object, ByVal e As MouseEventArgs) Handles tvFil.MouseMove
        If bIsMouseDown Then
            'valida que exista un nodo activado, no confundir con el seleccionado
            If tvFil.SelectedNode IsNot Nothing Then
                'si existe nodo activo, actualiza la variable
                'para que en el evento DragEnter del treeview destino la evalue y
                'asigne la informacion
                'se guarda con variable estatica porque solo se necesita 1 nodo del arbol
                strFilDrag = tvFil.SelectedNode.Tag
                ' DoDragDrop returns only when the drop ends, so fgCon_DragDrop sees strFilDrag
                ' already set.
                Call tvFil.DoDragDrop(tvFil.SelectedNode.Tag, DragDropEffects.Copy)
            End If
        End If
        'una vez desplegado el tooltip reinicia la variable para un siguiente nodo
        'sino se despliega debe desaparece el tooltip al salir del area
        bIsMouseDown = False
    End Sub

    ''' <summary>
    ''' Accepts any dragged data as a copy; the drop handler uses strFilDrag, not e.Data.
    ''' </summary>
    Private Sub fgCon_DragEnter(ByVal sender As Object, ByVal e As DragEventArgs) Handles fgCon.DragEnter
        e.Effect = DragDropEffects.Copy
    End Sub

    ''' <summary>
    ''' Appends one condition row for the dragged field and types its value cell from the field's
    ''' type code.
    ''' </summary>
    Private Sub fgCon_DragDrop(ByVal sender As Object, ByVal e As DragEventArgs) Handles fgCon.DragDrop
        Dim i As Integer

        'verifica que exista un string
        If Len(strFilDrag) > 0 Then
            Dim aux1 As String = ""
            Dim aux2 As String = ""
            'parsea el string
            aux1 = Mid(strFilDrag, 1, InStr(1, strFilDrag, "/") - 1)
            aux2 = Mid(strFilDrag, InStr(1, strFilDrag, "/") + 1, 3)

            For i = 1 To fgCon.Rows.Count - 1
            Next
            'agrega fila
            Try
                'solucion para validar grids activos
                fgCon.AddItem("")
                ' The row shows the field's display name, and the hidden columns take the parsed
                ' column and type.
                fgCon.SetData(fgCon.Rows.Count - 1, 0, tvFil.SelectedNode.Text)
                fgCon.SetData(fgCon.Rows.Count - 1, 3, aux1)
                fgCon.SetData(fgCon.Rows.Count - 1, 4, aux2)

                'obtiene rango de un celda
                Dim r As C1.Win.C1FlexGrid.CellRange = fgCon.GetCellRange(fgCon.Rows.Count - 1, 2)
                'obtiene el estilo de la celda origen
                Dim s As C1.Win.C1FlexGrid.CellStyle = fgCon.Styles.Add("TD" & tvFil.SelectedNode.Text)
                'asigna estilo de la celda origen
                Select Case aux2
                    Case Is = "DBL"
                        ' The cell style's data type makes the value cell edit and store that
                        ' type. A type code outside these five leaves the type unset.
                        s.DataType = GetType(Double)
                    Case Is = "INT"
                        s.DataType = GetType(Integer)
                    Case Is = "STR"
                        s.DataType = GetType(String)
                    Case Is = "BLN"
                        s.DataType = GetType(Boolean)
                    Case Is = "DTT"
                        s.DataType = GetType(System.DateTime)
                End Select
                'agrega estilo al rango
                r.Style = s
            Catch ex As Exception
            End Try
            ' Errors while adding the row are ignored, so a row may be left partly filled;
            ' clearing strFilDrag afterwards stops a later drop without a new drag from adding
            ' anything.
            fgCon.AutoSizeCols()
            'destruye para nueva transaccion
            strFilDrag = ""
        End If
    End Sub

    Private Sub fgCon_AfterEdit(ByVal sender As Object, ByVal e As C1.Win.C1FlexGrid.RowColEventArgs) Handles fgCon.AfterEdit
        'validacion ante el titulo de cada columna
        If e.Row > 0 Then
            'siempre mantiene el ancho de la tabla
            fgCon.AutoSizeCol(e.Col)
        End If
    End Sub

    Private Sub tsbDelCondicion_Click(sender As Object, e As EventArgs) Handles tsbDelCondicion.Click
        ' Row 0 is the header and -1 means no current row, so only data rows are removed.
        If fgCon.Row > 0 Then
            fgCon.RemoveItem(fgCon.Row)
        End If
    End Sub

    ''' <summary>
    ''' Builds a ticket query from the condition rows, runs it, and lists each matching ticket in
    ''' tvBol with its concil_id as the node tag.
    ''' </summary>
    Private Sub tsbBoletos_Click(sender As Object, e As EventArgs) Handles tsbBoletos.Click
        Dim Cn As SqlConnection
        Dim Cmd As SqlCommand
        Dim strSQL As String
        Dim Reader As SqlDataReader
        Dim n As TreeNode

        tvBol.Nodes.Clear()
        'conecta
        Cn = DbConn()
        If Not Cn Is Nothing Then
            Dim pars As New List(Of SqlParameter)
            strSQL = "SELECT DISTINCT "
            strSQL += "a.conbsp_boleto, "
            strSQL += "a.concil_id "
            strSQL += "FROM "
            strSQL += "tsr_conciliacion_bsp a LEFT OUTER JOIN tsr_conciliacion_backoffice b ON "
            strSQL += "b.conbo_boleto = a.conbsp_boleto "
            'agrega joins invisibles
            For i As Integer = 1 To fgCon.Rows.Count - 1
                If fgCon.GetData(i, 0) = "Serie Documento" Then
                    strSQL += "AND " & fgCon.GetData(i, 3) & fgCon.GetData(i, 1) & "@j" & i & " "
                    pars.Add(New SqlParameter("@j" & i, "" & fgCon.GetData(i, 2)))
                End If
                If fgCon.GetData(i, 0) = "Número Documento" Then
                    strSQL += "AND " & fgCon.GetData(i, 3) & fgCon.GetData(i, 1) & "@j" & i & " "
                    pars.Add(New SqlParameter("@j" & i, If(fgCon.GetData(i, 2), DBNull.Value)))
                End If
            Next
            'termina joins
            'condiciones
            strSQL += "WHERE "
            ' An always-true start, so each condition can be appended with a leading AND.
            strSQL += "1 = 1 "
            'agrega campos
            For i As Integer = 1 To fgCon.Rows.Count - 1
                Select Case fgCon.GetData(i, 4)
                    Case Is = "DBL", "INT"
                        ' Parameter names carry the row index, so each is unique. For example, row
                        ' 1 with column "c", operator "=", type INT and value 5 adds "AND c=@w1 "
                        ' with @w1 = 5, and an empty value sends DBNull.
                        strSQL += "AND " & fgCon.GetData(i, 3) & fgCon.GetData(i, 1) & "@w" & i & " "
                        pars.Add(New SqlParameter("@w" & i, If(fgCon.GetData(i, 2), DBNull.Value)))
                    Case Is = "STR"
                        strSQL += "AND " & fgCon.GetData(i, 3) & fgCon.GetData(i, 1) & "@w" & i & " "
                        ' Concatenating with "" turns an empty cell into an empty string rather
                        ' than DBNull.
                        pars.Add(New SqlParameter("@w" & i, "" & fgCon.GetData(i, 2)))
                    Case Is = "BLN"
                        ' Booleans go in as a literal 1 or 0 with no parameter; an unchecked or
                        ' empty cell gives 0.
                        If fgCon.GetData(i, 2) = True Then
                            strSQL += "AND " & fgCon.GetData(i, 3) & fgCon.GetData(i, 1) & "1 "
                        Else
                            strSQL += "AND " & fgCon.GetData(i, 3) & fgCon.GetData(i, 1) & "0 "
                        End If
                    Case Is = "DTT"
                        strSQL += "AND " & fgCon.GetData(i, 3) & fgCon.GetData(i, 1) & "@w" & i & " "
                        ' Dates are sent as eight-digit year-month-day text. Rows with an unknown
                        ' type code add no condition.
                        pars.Add(New SqlParameter("@w" & i, Format(fgCon.GetData(i, 2), "yyyyMMdd")))
                End Select
            Next
            Cmd = New SqlCommand(strSQL, Cn)
            Cmd.Parameters.AddRange(pars.ToArray())
            Try
                Reader = Cmd.ExecuteReader
                While Reader.Read()
                    n = tvBol.Nodes.Add(CStr(Reader("conbsp_boleto")))
                    n.Tag = CStr(Reader("concil_id"))
                End While
                Reader.Close()
            Catch ex As Exception
                Select Case intIdioma
                    Case Is = 1
                        MessageBox.Show("Ocurrió el siguiente error: '" & ex.Message & "'.", "ERROR", MessageBoxButtons.OK, MessageBoxIcon.Error)
                    Case Is = 2
                        MessageBox.Show("The following error has occurred: '" & ex.Message & "'.", "ERROR", MessageBoxButtons.OK, MessageBoxIcon.Error)
                    Case Is = 3
                        MessageBox.Show("O siguinte erro ocurriu: '" & ex.Message & "'.", "ERRO", MessageBoxButtons.OK, MessageBoxIcon.Error)
                End Select
                ' On a query error the tree keeps any nodes already added, and the method returns
                ' after closing the connection.
                Cn.Close()
                Exit Sub
            End Try
            Cn.Close()
        End If
    End Sub

    Private Sub tvBol_NodeMouseClick(ByVal sender As Object, ByVal e As TreeNodeMouseClickEventArgs) Handles tvBol.NodeMouseClick
        If Not e.Node Is Nothing Then
            ' The node text is the ticket number, converted implicitly to Double under Option
            ' Strict Off.
            Call ObtieneReporte(e.Node.Text)
        End If
    End Sub

    ''' <summary>
    ''' Loads InfoBoleto.rpt from the Reportes folder under the startup path, sets its "boleto" and
    ''' "idioma" parameters, points its tables at the configured server and shows it in crvRep.
    ''' </summary>
    Private Sub ObtieneReporte(ByVal dblBoleto As Double)
        Dim crConInfo As ConnectionInfo
        Dim crRep As ReportDocument
        Dim strERep As String
        Dim p As ParameterFieldDefinitions
        Dim pField As ParameterFieldDefinition

        'datos para la conexion del reporte
        'Se enlaza la nueva base de datos. Importante al momento de dar de alta en el SERVER de Reportes
        crConInfo = New ConnectionInfo()
        crConInfo.DatabaseName = "ant"
        crConInfo.UserID = My.Settings.UsuarioBD
        crConInfo.Password = My.Settings.PasswordBD
        ' Database name is fixed, and credentials come from application settings; the server is
        ' the global strODBC.
        crConInfo.ServerName = strODBC

        'ruta del Reporte
        Dim crRepAnt As ReportDocument = TryCast(crvRep.ReportSource, ReportDocument)
        ' The report already shown is detached and disposed before a new one is loaded, so each
        ' ticket click releases the previous document.
        If crRepAnt IsNot Nothing Then
            crvRep.ReportSource = Nothing
            crRepAnt.Close()
            crRepAnt.Dispose()
        End If
        crRep = New ReportDocument()
        strERep = ""
        strERep = Application.StartupPath & "\Reportes\InfoBoleto.rpt"
        crRep.Load(strERep)
        'se agrega parametro boleto
        p = crRep.DataDefinition.ParameterFields
        Try
            Dim pVals As New ParameterValues
            'Boleto
            pVals.AddValue(dblBoleto)

            pField = p.Item("boleto")
            pField.ApplyCurrentValues(pVals)
            ' Logon is applied after each parameter is set, to the same connection both times.
            SetDBLogonForReport(crConInfo, crRep)
            'Idioma
            Dim pValsi As New ParameterValues
            pValsi.AddValue(intIdioma)

            pField = p.Item("idioma")
            pField.ApplyCurrentValues(pValsi)
            SetDBLogonForReport(crConInfo, crRep)

            Try
                ' Assigning the source is what makes the viewer run and display the report with
                ' the parameters above.
                crvRep.ReportSource = crRep
            Catch ex As Exception
                Select Case intIdioma
                    Case Is = 1
                        MessageBox.Show("Ocurrió el siguiente error: '" & ex.Message & "'.", "ERROR", MessageBoxButtons.OK, MessageBoxIcon.Error)
                        Exit Sub
                    Case Is = 2
                        MessageBox.Show("The following error has occurred: '" & ex.Message & "'.", "ERROR", MessageBoxButtons.OK, MessageBoxIcon.Error)
                        Exit Sub
                    Case Is = 3
                        MessageBox.Show("O siguinte erro ocurriu: '" & ex.Message & "'.", "ERRO", MessageBoxButtons.OK, MessageBoxIcon.Error)
                        Exit Sub
                End Select
            End Try
        Catch ex As Exception
            Select Case intIdioma
                Case Is = 1
                    MessageBox.Show("Ocurrió el siguiente error: '" & ex.Message & "'.", "ERROR", MessageBoxButtons.OK, MessageBoxIcon.Error)
                Case Is = 2
                    MessageBox.Show("The following error has occurred: '" & ex.Message & "'.", "ERROR", MessageBoxButtons.OK, MessageBoxIcon.Error)
                Case Is = 3
                    MessageBox.Show("O siguinte erro ocurriu: '" & ex.Message & "'.", "ERRO", MessageBoxButtons.OK, MessageBoxIcon.Error)
            End Select
        End Try
    End Sub

    Private Sub tsbCerrar_Click(sender As Object, e As EventArgs) Handles tsbCerrar.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' Copies one connection into the logon info of every table in the report's main database.
    ''' Errors are shown but not rethrown, so the caller goes on to display the report.
    ''' </summary>
    Private Sub SetDBLogonForReport(ByVal myConnectionInfo As ConnectionInfo, ByVal myReportDocument As ReportDocument)
        Try
            Dim myTables As CrystalDecisions.CrystalReports.Engine.Tables = myReportDocument.Database.Tables
            For Each myTable As CrystalDecisions.CrystalReports.Engine.Table In myTables
                Dim myTableLogonInfo As TableLogOnInfo = myTable.LogOnInfo
                myTableLogonInfo.ConnectionInfo = myConnectionInfo
                myTable.ApplyLogOnInfo(myTableLogonInfo)
            Next
        Catch ex As Exception
            Select Case intIdioma
                Case Is = 1
                    MessageBox.Show("Ocurrió el siguiente error: '" & ex.Message & "'.", "ERROR", MessageBoxButtons.OK, MessageBoxIcon.Error)
                Case Is = 2
                    MessageBox.Show("The following error has occurred: '" & ex.Message & "'.", "ERROR", MessageBoxButtons.OK, MessageBoxIcon.Error)
                Case Is = 3
                    MessageBox.Show("O siguinte erro ocurriu: '" & ex.Message & "'.", "ERRO", MessageBoxButtons.OK, MessageBoxIcon.Error)
            End Select
        End Try
    End Sub
End Class

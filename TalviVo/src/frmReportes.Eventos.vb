Imports System.Data.SqlClient
Imports System.Globalization

''' <summary>
''' Filters (IATAs, captured periods or dates, airlines, ticket type, market, source), the report
''' tree and the two views: the grid (pnlVReportes) and the chart (pnlVChart). A report is picked in
''' tvRep and run with tsbVerReporte; saved reports are reopened through frmConsultaReporte.
''' </summary>
Partial Public Class frmReportes
    Inherits System.Windows.Forms.Form

#Region "Variables"
    ''' <summary>
    ''' Date patterns of the current culture, used to write and read back the cmbPeriodos texts.
    ''' </summary>
    Private MyDTFI As DateTimeFormatInfo = CultureInfo.CurrentCulture.DateTimeFormat
    ''' <summary>
    ''' Quoted comma list of every code in cmbLA ('TODAS' or 'ALL' included), for the "all
    ''' airlines" filter.
    ''' </summary>
    Private strLa As String = ""
    ''' <summary>
    ''' Level of the income chart on screen: 1 by IATA and market, 2 by airline for one IATA and
    ''' market, 0 when no chart has been drawn.
    ''' </summary>
    Private intChartIngMerc As Integer
    ''' <summary>
    ''' The IATA and market of the bar clicked at level 1. They are kept so that a level-2 click can
    ''' pass them to ListadoBoletos.
    ''' </summary>
    Dim strChartIata As String = ""
    Dim strChartMercado As String = ""
    ''' <summary>
    ''' Whether the left options panel is shown. tsbOpciones flips it.
    ''' </summary>
    Dim bMuestraOpciones As Boolean = True
    ''' <summary>
    ''' The state tsbMarcarIatas will toggle from. Iatas sets it to True after checking every node,
    ''' so the first click unchecks all of them.
    ''' </summary>
    Dim bCheckedIata As Boolean
    ''' <summary>
    ''' The full heights of the two sections, captured in Load so the S buttons can restore them
    ''' after an H button has folded them.
    ''' </summary>
    Dim intAltoIatas As Integer
    Dim intAltoReportes As Integer
    ''' <summary>
    ''' False until Load has filled the lists, so the CheckedChanged events raised while the
    ''' designer sets the default radio buttons do not query the database before the form loads.
    ''' </summary>
    Dim bCargado As Boolean
#End Region

#Region "Carga"
    Private Sub frmReportes_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' The order matters here. Idioma fills cmbFuenteInfo and cmbDomInt first. Iatas checks the
        ' nodes that Periodos then reads. bCargado is set last.
        Me.Cursor = Cursors.WaitCursor
        Idioma()
        WindowState = FormWindowState.Maximized

        ' The heights are taken before any section can be folded.
        intAltoIatas = pnlIatas.Height
        intAltoReportes = pnlReportes.Height
        tsbFiltrosS.Visible = False
        tsbIatasS.Visible = False
        tsbReportesS.Visible = False
        ' The button stays disabled until a report node below the group level is clicked.
        tsbVerReporte.Enabled = False
        pnlVReportes.BringToFront()

        ' Only Argentina keeps amounts in two currencies; the chart queries read cmbMoneda there.
        If strPais = "ARGENTINA" Then
            lbMoneda.Visible = True
            cmbMoneda.Visible = True
            ' The Argentina chart queries build SQL only for "PESOS" and "DOLARES", so a valid
            ' default is set here.
            cmbMoneda.Text = "PESOS"
        End If

        ' Iatas checks its nodes from code, which raises AfterCheck with an Unknown action.
        ' tvIata_AfterCheck ignores those, so the periods are loaded once, by the next call.
        Iatas()
        Periodos()
        ' The airline list starts out showing names, the same as option 1 of rbLaNombre.
        LineasAereas(1)
        TiposBoleto()
        Reportes()
        bCargado = True
        Me.Cursor = Cursors.Default
    End Sub

    Private Sub Idioma()
        ' 1 is Spanish, 2 English, 3 Portuguese. Any other value keeps the designer texts and
        ' leaves the two combo lists unfilled.
        Select Case intIdioma
            Case 1
                Me.Text = "Reportes"
                tslTitulo.Text = "Reportes"
                tsbCerrar.Text = "Salir"
                tsbVerReporte.Text = "Ver Reporte"
                tslReportes.Text = "Reportes"
                tslIatas.Text = "Iatas"
                tslFiltros.Text = "Filtros"
                rbPeriodos.Text = "Periodos capturados"
                rbFechas.Text = "Rango de fechas"
                lblFuenteInfo.Text = "Fuente de información:"
                lblDomInt.Text = "Doméstico / Internacional:"
                lblLA.Text = "Líneas aéreas:"
                rbLaNombre.Text = "Nombre"
                rbLaClave.Text = "Clave"
                rbLaCodigo.Text = "Código"
                Label1.Text = "Tipo de Boleto:"
                tslBoleto.Text = "Buscar boleto:"
                tsbExcel.Text = "Hoja Cálculo"
                cmbFuenteInfo.Items.Clear()
                ' These item texts are compared elsewhere word for word. "BACKOFFICE" switches
                ' ListadoBoletos to the back-office table, and the reconciliation item in each
                ' language adds the concil_num filter.
                cmbFuenteInfo.Items.AddRange(New Object() {"BSP", "BACKOFFICE", "CONCILIACION"})
                cmbFuenteInfo.Text = "BSP"
                cmbDomInt.Items.Clear()
                cmbDomInt.Items.AddRange(New Object() {"DOMESTICO", "INTERNACIONAL", "AMBOS"})
                ' "AMBOS" or "BOTH" matches no case in ListadoBoletos, so it adds no market
                ' filter.
                cmbDomInt.Text = "AMBOS"
            Case 2
                Me.Text = "Reports"
                tslTitulo.Text = "Reports"
                tsbCerrar.Text = "Exit"
                tsbVerReporte.Text = "View Report"
                tslReportes.Text = "Reports"
                tslIatas.Text = "Iatas"
                tslFiltros.Text = "Filters"
                rbPeriodos.Text = "Captured periods"
                rbFechas.Text = "Date range"
                lblFuenteInfo.Text = "Information source:"
                lblDomInt.Text = "Domestic / International:"
                lblLA.Text = "Airlines:"
                rbLaNombre.Text = "Name"
                rbLaClave.Text = "Key"
                rbLaCodigo.Text = "Code"
                Label1.Text = "Ticket type:"
                tslBoleto.Text = "Search ticket:"
                tsbExcel.Text = "Spreadsheet"
                cmbFuenteInfo.Items.Clear()
                cmbFuenteInfo.Items.AddRange(New Object() {"BSP", "BACKOFFICE", "RECONCILIATION"})
                cmbFuenteInfo.Text = "BSP"
                cmbDomInt.Items.Clear()
                cmbDomInt.Items.AddRange(New Object() {"DOMESTIC", "INTERNATIONAL", "BOTH"})
                cmbDomInt.Text = "BOTH"
            Case 3
                Me.Text = "Relatórios"
                tslTitulo.Text = "Relatórios"
                tsbCerrar.Text = "Sair"
                tsbVerReporte.Text = "Ver Relatório"
                tslReportes.Text = "Relatórios"
                tslIatas.Text = "Iatas"
                tslFiltros.Text = "Filtros"
                rbPeriodos.Text = "Períodos capturados"
                rbFechas.Text = "Intervalo de datas"
                lblFuenteInfo.Text = "Fonte de informação:"
                lblDomInt.Text = "Doméstico / Internacional:"
                lblLA.Text = "Linhas aéreas:"
                rbLaNombre.Text = "Nome"
                rbLaClave.Text = "Chave"
                rbLaCodigo.Text = "Código"
                Label1.Text = "Tipo de Bilhete:"
                tslBoleto.Text = "Buscar bilhete:"
                tsbExcel.Text = "Planilha"
                cmbFuenteInfo.Items.Clear()
                cmbFuenteInfo.Items.AddRange(New Object() {"BSP", "BACKOFFICE", "CONCILIAçãO"})
                cmbFuenteInfo.Text = "BSP"
                cmbDomInt.Items.Clear()
                cmbDomInt.Items.AddRange(New Object() {"DOMESTICO", "INTERNACIONAL", "AMBOS"})
                cmbDomInt.Text = "AMBOS"
        End Select
    End Sub

    ''' <summary>
    ''' Fills tvRep. Each report node's Name is the id VerReporte runs; the top nodes only group.
    ''' </summary>
    Private Sub Reportes()
        Dim tnGrupo As TreeNode
        tvRep.Nodes.Clear()
        Select Case intIdioma
            Case 2
                tnGrupo = tvRep.Nodes.Add("REPORTES", "Reports", 0, 0)
                tnGrupo.Nodes.Add("gridListado", "Ticket listing", 0, 0)
                tnGrupo = tvRep.Nodes.Add("GRAFICAS", "Charts", 1, 1)
                tnGrupo.Nodes.Add("chartIngMercado", "Commission income by market", 1, 1)
                tnGrupo = tvRep.Nodes.Add("GUARDADOS", "Saved reports", 2, 2)
                tnGrupo.Nodes.Add("consultaReporte", "Open saved report", 2, 2)
            Case 3
                tnGrupo = tvRep.Nodes.Add("REPORTES", "Relatórios", 0, 0)
                tnGrupo.Nodes.Add("gridListado", "Lista de bilhetes", 0, 0)
                tnGrupo = tvRep.Nodes.Add("GRAFICAS", "Gráficos", 1, 1)
                tnGrupo.Nodes.Add("chartIngMercado", "Entradas por comissão por mercado", 1, 1)
                tnGrupo = tvRep.Nodes.Add("GUARDADOS", "Relatórios salvos", 2, 2)
                tnGrupo.Nodes.Add("consultaReporte", "Abrir relatório salvo", 2, 2)
            ' Spanish texts are used for intIdioma 1 and for any value other than 2 and 3.
            Case Else
                tnGrupo = tvRep.Nodes.Add("REPORTES", "Reportes", 0, 0)
                tnGrupo.Nodes.Add("gridListado", "Listado de boletos", 0, 0)
                tnGrupo = tvRep.Nodes.Add("GRAFICAS", "Gráficas", 1, 1)
                tnGrupo.Nodes.Add("chartIngMercado", "Ingresos por comisión por mercado", 1, 1)
                tnGrupo = tvRep.Nodes.Add("GUARDADOS", "Reportes guardados", 2, 2)
                tnGrupo.Nodes.Add("consultaReporte", "Consultar reporte guardado", 2, 2)
        End Select
        ' The tree is fully expanded so every report is visible without opening its group.
        tvRep.ExpandAll()
    End Sub

    ''' <summary>
    ''' One checked node per IATA of the country (every IATA with a reconciliation when bIATAFree);
    ''' the Tag holds the code IatasConsulta reads.
    ''' </summary>
    Private Sub Iatas()
        Dim cnn As SqlConnection
        Dim cmd As SqlCommand
        Dim dr As SqlDataReader
        Dim tn As TreeNode

        tvIata.Nodes.Clear()
        cnn = DbConn()
        If cnn IsNot Nothing Then
            cmd = New SqlCommand
            cmd.Connection = cnn
            ' Without bIATAFree the list is limited to the country's IATAs. With it, the list
            ' holds every IATA that has any reconciliation.
            If bIATAFree = False Then
                cmd.CommandText = "SELECT iata FROM tsr_iata WHERE iata_pais = @pais ORDER BY iata ASC"
                cmd.Parameters.AddWithValue("@pais", If(strPais, ""))
            Else
                cmd.CommandText = "SELECT DISTINCT iata FROM tsr_conciliacion ORDER BY iata ASC"
            End If
            Try
                dr = cmd.ExecuteReader
                Do While dr.Read
                    ' Both the node text and the Tag are the IATA code. IatasConsulta and
                    ' ParametrosIatas read the Tag.
                    tn = tvIata.Nodes.Add(CStr(dr.Item("iata")))
                    tn.Tag = CStr(dr.Item("iata"))
                    tn.Checked = True
                Loop
                dr.Close()
                ' This runs only after a successful read, so on an error bCheckedIata keeps its
                ' previous value.
                bCheckedIata = True
            Catch ex As Exception
                MensajeError(ex.Message)
            End Try
            ' Closing the connection also ends a reader left open by an exception.
            cnn.Close()
        End If
    End Sub

    ''' <summary>
    ''' Quoted comma list of the checked IATAs ('1234567','7654321'), empty when none is checked.
    ''' </summary>
    Private Function IatasConsulta() As String
        Dim tn As TreeNode
        Dim strIATAs As String = ""
        For Each tn In tvIata.Nodes
            If tn.Checked Then
                If Len(strIATAs) > 0 Then
                    ' Quotes inside a code are doubled so the list can be spliced into SQL text as
                    ' literals, as ChartIngMercado does.
                    strIATAs += ",'" & Replace(CStr(tn.Tag), "'", "''") & "'"
                Else
                    strIATAs = "'" & Replace(CStr(tn.Tag), "'", "''") & "'"
                End If
            End If
        Next
        Return strIATAs
    End Function

    ''' <summary>
    ''' Adds one parameter per checked IATA to cmd and returns their names for an IN list
    ''' ("@iata0,@iata1"); empty when none is checked.
    ''' </summary>
    Private Function ParametrosIatas(ByVal cmd As SqlCommand) As String
        Dim tn As TreeNode
        Dim strParams As String = ""
        Dim i As Integer = 0
        For Each tn In tvIata.Nodes
            If tn.Checked Then
                If Len(strParams) > 0 Then strParams += ","
                ' The counter advances only on checked nodes. With the first and third nodes
                ' checked, the names are @iata0 and @iata1, with no gap.
                strParams += "@iata" & i
                ' The values are added to the caller's command, so the returned names are valid
                ' only in that same command.
                cmd.Parameters.AddWithValue("@iata" & i, CStr(tn.Tag))
                i += 1
            End If
        Next
        Return strParams
    End Function

    ''' <summary>
    ''' The captured periods of the checked IATAs, newest first. Each text is "yyyy-MM : " (ten
    ''' characters) followed by start-end in the short date pattern, the layout the queries cut
    ''' with Mid from character 11.
    ''' </summary>
    Private Sub Periodos()
        Dim cnn As SqlConnection
        Dim cmd As SqlCommand
        Dim dr As SqlDataReader
        Dim strIatas As String
        Dim dtIni, dtFin As Date

        ' Clearing first means that when no IATA is checked the combo stays empty. VerReporte then
        ' refuses period mode, because there is no "-" after character 10.
        cmbPeriodos.Items.Clear()
        cmbPeriodos.Text = ""
        cnn = DbConn()
        If cnn IsNot Nothing Then
            cmd = New SqlCommand
            cmd.Connection = cnn
            strIatas = ParametrosIatas(cmd)
            ' With no IATA checked no query runs, since the IN list would be empty.
            If Len(strIatas) > 0 Then
                cmd.CommandText = "SELECT DISTINCT concil_fecha_inicia, concil_fecha_termina FROM tsr_conciliacion " & _
                                  "WHERE iata IN (" & strIatas & ") ORDER BY concil_fecha_inicia DESC, concil_fecha_termina DESC"
                Try
                    dr = cmd.ExecuteReader
                    Do While dr.Read
                        dtIni = CDate(dr.Item("concil_fecha_inicia"))
                        dtFin = CDate(dr.Item("concil_fecha_termina"))
                        ' "yyyy-MM" is 7 characters and " : " is 3, so the start date always
                        ' begins at character 11. If that start date takes 10 characters, the
                        ' separating "-" sits at 21, and the end date is the 10 characters from
                        ' 22.
                        cmbPeriodos.Items.Add(Format(dtIni, "yyyy-MM") & " : " & Format(dtIni, MyDTFI.ShortDatePattern) & "-" & Format(dtFin, MyDTFI.ShortDatePattern))
                    Loop
                    dr.Close()
                    ' The list is newest first, so index 0 preselects the latest period.
                    If cmbPeriodos.Items.Count > 0 Then cmbPeriodos.SelectedIndex = 0
                Catch ex As Exception
                    MensajeError(ex.Message)
                End Try
            End If
            cnn.Close()
        End If
    End Sub

    ''' <summary>
    ''' Binds cmbLA to the airlines with an "all" row first; intConsulta picks the text shown: 1 the
    ''' name, 2 the airline key, 3 the code. The value is always codbsp_codigo. Rebuilds strLa.
    ''' </summary>
    Private Sub LineasAereas(ByVal intConsulta As Integer)
        Dim cnBSP As SqlConnection
        Dim cmdBSP As SqlCommand
        Dim daBSP As SqlDataAdapter
        Dim dtBSP As DataTable
        Dim strTodas As String
        Dim strSQL As String
        Dim drLa As DataRow

        cnBSP = DbConn()
        If Not cnBSP Is Nothing Then
            ' "ALL" is used only for English; Portuguese shares "TODAS". The checks on cmbLA.Text
            ' accept both words.
            strTodas = If(intIdioma = 2, "ALL", "TODAS")
            cmdBSP = New SqlCommand
            cmdBSP.Connection = cnBSP
            strSQL = "SELECT codbsp_codigo, "
            Select Case intConsulta
                Case 2
                    ' Every option aliases its text column as "descripcion" and skips blank
                    ' values, so the binding below and the sort work the same for all three.
                    strSQL += "codbsp_clave_la AS descripcion FROM tsr_codigo_bsp WHERE codbsp_clave_la <> '' "
                Case 3
                    strSQL += "codbsp_codigo AS descripcion FROM tsr_codigo_bsp WHERE codbsp_codigo <> '' "
                Case Else
                    strSQL += "codbsp_descripcion AS descripcion FROM tsr_codigo_bsp WHERE codbsp_descripcion <> '' "
            End Select
            strSQL += "ORDER BY descripcion ASC"
            cmdBSP.CommandText = strSQL
            Try
                daBSP = New SqlDataAdapter(cmdBSP)
                dtBSP = New DataTable("La")
                daBSP.Fill(dtBSP)
                drLa = dtBSP.NewRow
                ' The "all" row uses the word itself as both code and text. Code comparing
                ' cmbLA.Text with "TODAS"/"ALL" relies on this row.
                drLa("codbsp_codigo") = strTodas
                drLa("descripcion") = strTodas
                dtBSP.Rows.InsertAt(drLa, 0)

                strLa = ""
                ' The list takes in every row, the "all" row included: with n airlines it has n +
                ' 1 entries.
                For Each drLa In dtBSP.Rows
                    If Len(strLa) > 0 Then strLa += ","
                    strLa += "'" & Replace(CStr(drLa("codbsp_codigo")), "'", "''") & "'"
                Next

                ' The old binding is dropped first so the members are set before the new table is
                ' attached, and the combo is then bound once.
                cmbLA.DataSource = Nothing
                cmbLA.ValueMember = "codbsp_codigo"
                cmbLA.DisplayMember = "descripcion"
                cmbLA.DataSource = dtBSP
                ' Selecting index 0 puts the "all" row in place after every reload.
                cmbLA.SelectedIndex = 0
            Catch ex As Exception
                MensajeError(ex.Message)
            End Try
            cnBSP.Close()
        End If
    End Sub

    ''' <summary>
    ''' "TODOS" (or "ALL") and the ticket types found in the BSP data.
    ''' </summary>
    Private Sub TiposBoleto()
        Dim cnn As SqlConnection
        Dim cmd As SqlCommand
        Dim dr As SqlDataReader

        cmbTipBol.Items.Clear()
        ' ListadoBoletos filters by ticket type only when SelectedIndex > 0, so the text of this
        ' first item is never compared.
        cmbTipBol.Items.Add(If(intIdioma = 2, "ALL", "TODOS"))
        cmbTipBol.SelectedIndex = 0
        cnn = DbConn()
        If cnn IsNot Nothing Then
            cmd = New SqlCommand("SELECT DISTINCT conbsp_tipo_boleto FROM tsr_conciliacion_bsp WHERE conbsp_tipo_boleto <> '' ORDER BY conbsp_tipo_boleto ASC", cnn)
            Try
                dr = cmd.ExecuteReader
                Do While dr.Read
                    cmbTipBol.Items.Add(CStr(dr.Item("conbsp_tipo_boleto")))
                Loop
                dr.Close()
            Catch ex As Exception
                MensajeError(ex.Message)
            End Try
            cnn.Close()
        End If
    End Sub

    Private Sub MensajeError(ByVal strMensaje As String)
        ' Spanish is the fallback for any language other than 2 and 3. The same rule applies in
        ' Aviso.
        Select Case intIdioma
            Case 2
                MessageBox.Show("An error has occurred: '" & strMensaje & "'.", "ERROR", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Case 3
                MessageBox.Show("O seguinte erro ocorreu: '" & strMensaje & "'.", "ERROR", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Case Else
                MessageBox.Show("Ocurrió el siguiente error: '" & strMensaje & "'.", "ERROR", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Select
    End Sub

    Private Sub Aviso(ByVal strEspanol As String, ByVal strIngles As String, ByVal strPortugues As String)
        Select Case intIdioma
            Case 2
                MessageBox.Show(strIngles, "TalviVo", MessageBoxButtons.OK, MessageBoxIcon.Information)
            Case 3
                MessageBox.Show(strPortugues, "TalviVo", MessageBoxButtons.OK, MessageBoxIcon.Information)
            Case Else
                MessageBox.Show(strEspanol, "TalviVo", MessageBoxButtons.OK, MessageBoxIcon.Information)
        End Select
    End Sub
#End Region

#Region "Reportes"
    Private Sub tvRep_NodeMouseClick(ByVal sender As Object, ByVal e As System.Windows.Forms.TreeNodeMouseClickEventArgs) Handles tvRep.NodeMouseClick
        tvRep.SelectedNode = e.Node
        ' The group nodes only hold reports.
        tsbVerReporte.Enabled = (e.Node.Level > 0)
        ' A click on the saved-report node opens its dialog at once. tsbVerReporte would open it
        ' again through VerReporte.
        If e.Node.Name = "consultaReporte" Then
            ConsultaReporte()
        End If
    End Sub

    Private Sub tsbVerReporte_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsbVerReporte.Click
        ' Group nodes sit at level 0 and carry no report id.
        If tvRep.SelectedNode Is Nothing OrElse tvRep.SelectedNode.Level = 0 Then
            Aviso("Seleccione un reporte.", "Select a report.", "Selecione um relatório.")
            Exit Sub
        End If
        VerReporte(tvRep.SelectedNode.Name)
    End Sub

    Private Sub VerReporte(ByVal strRepId As String)
        ' Saved reports need no filters, so they are handled before the checks that follow.
        If strRepId = "consultaReporte" Then
            ConsultaReporte()
            Exit Sub
        End If
        If Len(IatasConsulta()) = 0 Then
            Aviso("Marque al menos una IATA.", "Check at least one IATA.", "Marque pelo menos uma IATA.")
            Exit Sub
        End If
        ' Appending "" turns a Nothing text into "". InStr from position 11 returning 0 means the
        ' text has no period in the layout Periodos writes.
        If rbPeriodos.Checked AndAlso InStr(11, cmbPeriodos.Text & "", "-") = 0 Then
            Aviso("Seleccione un periodo capturado.", "Select a captured period.", "Selecione um período capturado.")
            Exit Sub
        End If
        ' Only the date part is compared, so a start and end on the same day pass even when the
        ' start time is later.
        If rbFechas.Checked AndAlso dtFecIni.Value.Date > dtFecFin.Value.Date Then
            Aviso("La fecha inicial es mayor que la final.", "The start date is after the end date.", "A data inicial é maior que a final.")
            Exit Sub
        End If

        Select Case strRepId
            Case "gridListado"
                ' The chart toolbar is hidden because this listing does not come from a chart
                ' click.
                tsRepChart.Visible = False
                ListadoBoletos("", "", "")
            Case "chartIngMercado"
                pnlVChart.BringToFront()
                ' The chart always opens at level 1, with no IATA or market.
                ChartIngMercado(1, "", "")
        End Select
    End Sub

    ''' <summary>
    ''' First and last day of the chosen filter: the captured period or the date range.
    ''' </summary>
    Private Sub FechasFiltro(ByRef dtIni As Date, ByRef dtFin As Date)
        If rbPeriodos.Checked Then
            ' This uses the same cut as the chart. Mid starts at 11 and takes (hyphen position −
            ' 11) characters. With the hyphen at 21 that is 10 characters, and the end date is the
            ' 10 characters from position 22.
            dtIni = CDate(Mid(cmbPeriodos.Text, 11, InStr(11, cmbPeriodos.Text, "-") - 11))
            dtFin = CDate(Mid(cmbPeriodos.Text, InStr(11, cmbPeriodos.Text, "-") + 1, 10))
        Else
            dtIni = dtFecIni.Value.Date
            dtFin = dtFecFin.Value.Date
        End If
    End Sub

    ''' <summary>
    ''' Ticket listing (gridListado) from the source chosen in cmbFuenteInfo, filtered by the
    ''' checked IATAs, period or dates, market, airline and ticket type. strIata, strMercado and
    ''' strCodigo narrow it further when it is opened from the chart.
    ''' </summary>
    Private Sub ListadoBoletos(ByVal strIata As String, ByVal strMercado As String, ByVal strCodigo As String)
        Dim cnn As SqlConnection
        Dim cmd As SqlCommand
        Dim dr As SqlDataReader
        Dim strSQL, strP, strIatas, strDomInt As String
        Dim bBO As Boolean
        Dim dtIni, dtFin As Date
        Dim i As Integer
        Dim dblContado, dblCredito, dblImpuestos As Double

        FechasFiltro(dtIni, dtFin)
        ' BACKOFFICE reads the conbo_ columns of the back-office table. BSP and the reconciliation
        ' item both read the conbsp_ columns.
        Select Case cmbFuenteInfo.Text
            Case "BACKOFFICE"
                bBO = True
                strP = "conbo_"
            Case Else
                bBO = False
                strP = "conbsp_"
        End Select

        cnn = DbConn()
        ' This returns before the cursor changes, so nothing needs restoring.
        If cnn Is Nothing Then Exit Sub
        Me.Cursor = Cursors.WaitCursor
        cmd = New SqlCommand
        cmd.Connection = cnn
        cmd.CommandTimeout = 0

        strSQL = "SELECT a.concil_fecha_inicia, a.concil_fecha_termina, a.iata, "
        strSQL += "b." & strP & "boleto AS boleto, "
        ' A column one source lacks is filled with a constant, so both sources produce the same
        ' column names for the row loop below.
        strSQL += If(bBO, "b.conbo_ruta AS ruta, 0 AS digito, '' AS cupon, 0 AS gto_anulacion, ", "'' AS ruta, b.conbsp_digito AS digito, b.conbsp_cupon AS cupon, b.conbsp_gto_anulacion AS gto_anulacion, ")
        strSQL += "b." & strP & "codigo AS codigo, c.codbsp_descripcion AS aerolinea, "
        strSQL += "b." & strP & "fecha_emision AS fecha_emision, "
        strSQL += If(bBO, "'' AS tipo_boleto, ", "b.conbsp_tipo_boleto AS tipo_boleto, ")
        strSQL += "b." & strP & "contado AS contado, b." & strP & "credito AS credito, b." & strP & "impuestos AS impuestos, "
        strSQL += "b." & strP & "pct_comision AS pct_comision, b." & strP & "comision AS comision, b." & strP & "iva_comision AS iva_comision, "
        strSQL += "b." & strP & "neto AS neto, b." & strP & "tarjeta AS tarjeta, b." & strP & "estatus AS estatus, b." & strP & "domint AS domint, "
        strSQL += If(bBO, "NULL AS clase, NULL AS interlineal, NULL AS tourcode, NULL AS cteid ", "d.ia_clase AS clase, d.ia_interlineal AS interlineal, d.ia_tourcode AS tourcode, d.ia_cteid AS cteid ")
        strSQL += "FROM tsr_conciliacion a "
        strSQL += If(bBO, "INNER JOIN tsr_conciliacion_backoffice b ON b.concil_id = a.concil_id ", "INNER JOIN tsr_conciliacion_bsp b ON b.concil_id = a.concil_id ")
        strSQL += "LEFT JOIN tsr_codigo_bsp c ON c.codbsp_codigo = b." & strP & "codigo "
        ' Only the BSP source joins the additional-information table. Its LEFT JOIN keeps tickets
        ' that have no such row, and their columns come back NULL.
        If Not bBO Then
            strSQL += "LEFT JOIN tsr_informacion_adicional d ON d.concil_id = b.concil_id AND d.conbsp_id = b.conbsp_id "
        End If
        strSQL += "WHERE "
        ' A chart click narrows the listing to the one clicked IATA. Otherwise every checked IATA
        ' is added as a parameter through ParametrosIatas.
        If Len(strIata) > 0 Then
            strSQL += "a.iata = @iata AND "
            cmd.Parameters.AddWithValue("@iata", strIata)
        Else
            strIatas = ParametrosIatas(cmd)
            strSQL += "a.iata IN (" & strIatas & ") AND "
        End If
        If rbPeriodos.Checked Then
            strSQL += "a.concil_fecha_inicia >= @fecini AND a.concil_fecha_termina <= @fecfin "
        Else
            strSQL += "b." & strP & "fecha_emision >= @fecini AND b." & strP & "fecha_emision <= @fecfin "
        End If
        ' Unlike the chart queries, the dates are passed as Date parameters. They compare against
        ' the reconciliation dates in period mode and against the issue date in range mode.
        cmd.Parameters.AddWithValue("@fecini", dtIni)
        cmd.Parameters.AddWithValue("@fecfin", dtFin)

        ' The market of the chart point, or else the one chosen in cmbDomInt ("both" adds nothing).
        strDomInt = If(Len(strMercado) > 0, strMercado, cmbDomInt.Text)
        ' UCase lets the chart's series names ("Nacional", "Domestico", "International") match
        ' these cases.
        Select Case UCase(strDomInt)
            Case "DOMESTICO", "DOMESTIC", "NACIONAL"
                strSQL += "AND b." & strP & "domint IN ('DOMESTICO','DOMESTIC') "
            Case "INTERNACIONAL", "INTERNATIONAL"
                strSQL += "AND b." & strP & "domint IN ('INTERNACIONAL','INTERNATIONAL') "
        End Select
        ' An airline code from the chart takes precedence over the cmbLA choice.
        If Len(strCodigo) > 0 Then
            strSQL += "AND b." & strP & "codigo = @codigo "
            cmd.Parameters.AddWithValue("@codigo", strCodigo)
        ElseIf Not (cmbLA.Text = "TODAS" Or cmbLA.Text = "ALL") Then
            strSQL += "AND b." & strP & "codigo = @codigo "
            cmd.Parameters.AddWithValue("@codigo", CStr(If(cmbLA.SelectedValue, "")))
        End If
        ' The back-office query returns the ticket type as a constant '', so the filter applies
        ' only to BSP data.
        If Not bBO AndAlso cmbTipBol.SelectedIndex > 0 Then
            strSQL += "AND b.conbsp_tipo_boleto = @tipo "
            cmd.Parameters.AddWithValue("@tipo", cmbTipBol.Text)
        End If
        Select Case cmbFuenteInfo.Text
            Case "CONCILIACION", "RECONCILIATION", "CONCILIAçãO"
                strSQL += "AND b.conbsp_concil_num = 1 AND b.conbsp_concil_cant = 1 "
        End Select
        strSQL += "ORDER BY a.concil_fecha_inicia, b." & strP & "fecha_emision, b." & strP & "boleto"
        cmd.CommandText = strSQL

        ConfiguraGridRep("gridListado")
        Try
            dr = cmd.ExecuteReader
            Do While dr.Read
                ' i is the row count before growing, which makes it the index of the new last row.
                i = fgRep.Rows.Count
                fgRep.Rows.Count = i + 1
                ' NULL amounts become 0 so the sums can be computed. Contado 100, credito 50 and
                ' impuestos 20 give 150 in column 15 and 170 in column 17.
                dblContado = CDbl(If(IsDBNull(dr("contado")), 0, dr("contado")))
                dblCredito = CDbl(If(IsDBNull(dr("credito")), 0, dr("credito")))
                dblImpuestos = CDbl(If(IsDBNull(dr("impuestos")), 0, dr("impuestos")))
                fgRep.SetData(i, 0, Format(CDate(dr("concil_fecha_inicia")), MyDTFI.ShortDatePattern) & "-" & Format(CDate(dr("concil_fecha_termina")), MyDTFI.ShortDatePattern))
                fgRep.SetData(i, 1, dr("boleto"))
                fgRep.SetData(i, 2, dr("ruta"))
                ' Valor turns the NULLs of the left-joined columns into "".
                fgRep.SetData(i, 3, Valor(dr("clase")))
                fgRep.SetData(i, 4, Valor(dr("interlineal")))
                fgRep.SetData(i, 5, Valor(dr("tourcode")))
                fgRep.SetData(i, 6, dr("digito"))
                fgRep.SetData(i, 7, dr("cupon"))
                fgRep.SetData(i, 8, dr("codigo"))
                fgRep.SetData(i, 9, Valor(dr("aerolinea")))
                ' Without an issue date, columns 10 and 11 stay empty. The month name follows the
                ' current culture.
                If Not IsDBNull(dr("fecha_emision")) Then
                    fgRep.SetData(i, 10, Format(CDate(dr("fecha_emision")), MyDTFI.ShortDatePattern))
                    fgRep.SetData(i, 11, MonthName(Month(CDate(dr("fecha_emision")))))
                End If
                fgRep.SetData(i, 12, dr("tipo_boleto"))
                fgRep.SetData(i, 13, dblContado)
                fgRep.SetData(i, 14, dblCredito)
                fgRep.SetData(i, 15, dblContado + dblCredito)
                fgRep.SetData(i, 16, dblImpuestos)
                fgRep.SetData(i, 17, dblContado + dblCredito + dblImpuestos)
                ' The column is formatted "p", which expects a fraction.
                fgRep.SetData(i, 18, CDbl(If(IsDBNull(dr("pct_comision")), 0, dr("pct_comision"))) / 100)
                fgRep.SetData(i, 19, dr("comision"))
                fgRep.SetData(i, 20, dr("iva_comision"))
                fgRep.SetData(i, 21, dr("gto_anulacion"))
                fgRep.SetData(i, 22, dr("neto"))
                fgRep.SetData(i, 23, dr("tarjeta"))
                fgRep.SetData(i, 24, dr("estatus"))
                fgRep.SetData(i, 25, dr("domint"))
                fgRep.SetData(i, 26, dr("iata"))
                fgRep.SetData(i, 27, Valor(dr("cteid")))
                ' The last column is always written empty.
                fgRep.SetData(i, 28, "")
            Loop
            dr.Close()
            fgRep.AutoSizeCols()
        Catch ex As Exception
            MensajeError(ex.Message)
        End Try
        ' The connection is closed after a failed read as well, because the Catch does not leave
        ' the method.
        cnn.Close()

        ' The current node's text names the listing. When called from a chart click, that node is
        ' still "chartIngMercado".
        tslRepNom.Text = If(tvRep.SelectedNode Is Nothing, "", tvRep.SelectedNode.Text)
        MuestraGrid()
        Me.Cursor = Cursors.Default
    End Sub

    ''' <summary>
    ''' The value read, or "" for a NULL (columns of the optional joined tables).
    ''' </summary>
    Private Function Valor(ByVal objValor As Object) As Object
        If IsDBNull(objValor) Then Return ""
        Return objValor
    End Function

    Private Sub MuestraGrid()
        ' The grid, with its tool strip, replaces crvRep inside pnlVReportes.
        crvRep.Visible = False
        fgRep.Visible = True
        tsGrid.Visible = True
        pnlVReportes.BringToFront()
    End Sub

    ''' <summary>
    ''' Lets the user pick a saved report (tsr_poliza_cwt or tsr_industry_cwt) of one IATA in
    ''' frmConsultaReporte and shows its rows in fgRep.
    ''' </summary>
    Private Sub ConsultaReporte()
        Dim frm As New frmConsultaReporte
        Dim strIata As String
        ' A cancelled dialog exits before any connection is opened.
        If frm.ShowDialog() <> Windows.Forms.DialogResult.OK Then Exit Sub
        strIata = frm.tscmbIata.Text
        ' strNombreConsulta is not set here. An empty name stops the lookup.
        If Len(strNombreConsulta) = 0 Then Exit Sub

        Dim cnn As SqlConnection = DbConn()
        If cnn Is Nothing Then Exit Sub
        Me.Cursor = Cursors.WaitCursor
        Dim dt As New DataTable
        Dim da As SqlDataAdapter
        Dim cmd As New SqlCommand
        cmd.Connection = cnn
        ' The parameters are added once and serve both lookups.
        cmd.Parameters.AddWithValue("@nombre", strNombreConsulta)
        cmd.Parameters.AddWithValue("@iata", strIata & "")
        Try
            ' A name is looked up first among the saved journals, then among the industry reports.
            cmd.CommandText = "SELECT * FROM tsr_poliza_cwt WHERE polcwt_nombre = @nombre AND iata = @iata"
            da = New SqlDataAdapter(cmd)
            da.Fill(dt)
            If dt.Rows.Count = 0 Then
                ' A fresh table keeps the columns of the first, empty result out of the second.
                dt = New DataTable
                cmd.CommandText = "SELECT * FROM tsr_industry_cwt WHERE indcwt_nombre = @nombre AND iata = @iata"
                da = New SqlDataAdapter(cmd)
                da.Fill(dt)
            End If
            ' The name column repeats the name already shown in tslRepNom, so it is dropped from
            ' the grid.
            If dt.Columns.Contains("polcwt_nombre") Then dt.Columns.Remove("polcwt_nombre")
            If dt.Columns.Contains("indcwt_nombre") Then dt.Columns.Remove("indcwt_nombre")
            fgRep.DataSource = dt
            fgRep.AutoSizeCols()
            tsRepChart.Visible = False
            tslRepNom.Text = strNombreConsulta & " (IATA " & strIata & ")"
            MuestraGrid()
        Catch ex As Exception
            MensajeError(ex.Message)
        End Try
        cnn.Close()
        Me.Cursor = Cursors.Default
    End Sub

    Private Sub tsbBuscar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsbBuscar.Click
        ConsultaReporte()
    End Sub

    ''' <summary>
    ''' Opens the ticket information report for the ticket typed in tstxtBoleto.
    ''' </summary>
    Private Sub tsbBoleto_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsbBoleto.Click
        Dim strBoleto As String = Trim(tstxtBoleto.Text)
        ' A blank or non-numeric entry is refused before the ticket form is created.
        If Len(strBoleto) = 0 Or Not IsNumeric(strBoleto) Then
            Aviso("Capture un número de boleto.", "Type a ticket number.", "Digite um número de bilhete.")
            Exit Sub
        End If
        Dim frm As New frmInfoBoletos
        ' The ticket number is passed as a Double, so a number with leading zeros loses them.
        frm.BolInfo = CDbl(strBoleto)
        ' bBusqueda is set before the form is shown. It is not read here.
        bBusqueda = True
        ' The ticket form opens under the same MDI parent as this form.
        frm.MdiParent = Me.MdiParent
        frm.Show()
    End Sub

    Private Sub tsbExcel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsbExcel.Click
        sfdExcel.FileName = ""
        sfdExcel.RestoreDirectory = True
        sfdExcel.FilterIndex = 1
        Select Case intIdioma
            Case 2
                sfdExcel.Filter = "Excel files (*.xls)|*.xls|All files (*.*)|*.*"
            Case 3
                sfdExcel.Filter = "Arquivos de excel (*.xls)|*.xls|Todos os arquivos (*.*)|*.*"
            Case Else
                sfdExcel.Filter = "Archivos de excel (*.xls)|*.xls|Todos los archivos (*.*)|*.*"
        End Select
        sfdExcel.AddExtension = True
        If sfdExcel.ShowDialog() = Windows.Forms.DialogResult.OK AndAlso Len(sfdExcel.FileName) > 0 Then
            Me.Cursor = Cursors.WaitCursor
            Try
                ' IncludeFixedCells writes the header rows along with the data.
                fgRep.SaveExcel(sfdExcel.FileName, "REPORTE", C1.Win.C1FlexGrid.FileFlags.IncludeFixedCells)
            Catch ex As Exception
                MensajeError(ex.Message)
            End Try
            Me.Cursor = Cursors.Default
        End If
    End Sub

    Private Sub tsbCerrar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsbCerrar.Click
        Me.Close()
    End Sub

    Private Sub tsbOpciones_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsbOpciones.Click
        bMuestraOpciones = Not bMuestraOpciones
        ' Collapsing Panel1 gives the whole width to the report views.
        SplitContainer1.Panel1Collapsed = Not bMuestraOpciones
    End Sub
#End Region

#Region "Grafica"
    ''' <summary>
    ''' A click on a bar drills down: from the IATA level to the airlines of that IATA and market,
    ''' and from an airline to its tickets.
    ''' </summary>
    Private Sub chtRep_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles chtRep.MouseDown
        Dim htr As Dundas.Charting.WinControl.HitTestResult = chtRep.HitTest(e.X, e.Y)
        Dim strEtiqueta As String
        ' Clicks outside a data point, such as on axes, titles or the legend, are ignored.
        If htr.ChartElementType <> Dundas.Charting.WinControl.ChartElementType.DataPoint Then Exit Sub
        ' At level 1 the axis label is the IATA. At level 2 it is "code description".
        strEtiqueta = htr.Series.Points(htr.PointIndex).AxisLabel
        Select Case intChartIngMerc
            Case 1
                strChartIata = strEtiqueta
                ' The series name is the market word in the current language, which level 2 and
                ' ListadoBoletos both recognize.
                strChartMercado = htr.Series.Name
                ChartIngMercado(2, strChartIata, strChartMercado)
            Case 2
                ' The label starts with the airline code: "codigo descripcion".
                If InStr(strEtiqueta, " ") > 0 Then strEtiqueta = Strings.Left(strEtiqueta, InStr(strEtiqueta, " ") - 1)
                ListadoBoletos(strChartIata, strChartMercado, strEtiqueta)
                ' The chart toolbar is shown after the listing so tsbRepChartBack can return to
                ' the chart.
                tsRepChart.Visible = True
        End Select
    End Sub

    Private Sub chtRep_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles chtRep.MouseMove
        If chtRep.HitTest(e.X, e.Y).ChartElementType = Dundas.Charting.WinControl.ChartElementType.DataPoint Then
            ' The hand cursor shows which spots a click will drill into.
            chtRep.Cursor = Cursors.Hand
        Else
            chtRep.Cursor = Cursors.Default
        End If
    End Sub

    Private Sub tsbBack_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsbBack.Click
        If intChartIngMerc = 2 Then
            ' Level 1 is redrawn by querying again with the current filters, not from the previous
            ' drawing.
            ChartIngMercado(1, "", "")
        Else
            ' Resetting to 0 makes any later chart click do nothing until the chart is drawn
            ' again.
            intChartIngMerc = 0
            pnlVReportes.BringToFront()
        End If
    End Sub

    ''' <summary>
    ''' Saves the chart on screen as a PNG image; tsbSave serves chtRep and tsbSave1 chtRep1.
    ''' </summary>
    Private Sub tsbSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsbSave.Click, tsbSave1.Click
        ' One handler serves both buttons; the sender picks which chart is captured.
        Dim ctlChart As Control = If(sender Is tsbSave1, CType(chtRep1, Control), CType(chtRep, Control))
        Dim sfdImagen As New SaveFileDialog
        sfdImagen.RestoreDirectory = True
        sfdImagen.AddExtension = True
        Select Case intIdioma
            Case 2
                sfdImagen.Filter = "PNG image (*.png)|*.png"
            Case 3
                sfdImagen.Filter = "Imagem PNG (*.png)|*.png"
            Case Else
                sfdImagen.Filter = "Imagen PNG (*.png)|*.png"
        End Select
        If sfdImagen.ShowDialog() = Windows.Forms.DialogResult.OK AndAlso Len(sfdImagen.FileName) > 0 Then
            Try
                ' The control is painted into a bitmap of its own size, and Using disposes the
                ' bitmap after saving.
                Using bmp As New Bitmap(ctlChart.Width, ctlChart.Height)
                    ctlChart.DrawToBitmap(bmp, New Rectangle(0, 0, ctlChart.Width, ctlChart.Height))
                    bmp.Save(sfdImagen.FileName, System.Drawing.Imaging.ImageFormat.Png)
                End Using
            Catch ex As Exception
                MensajeError(ex.Message)
            End Try
        End If
    End Sub

    Private Sub tsbRepChartBack_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsbRepChartBack.Click
        ' The chart panel was not redrawn while the listing was shown, so it returns as it was
        ' left.
        tsRepChart.Visible = False
        pnlVChart.BringToFront()
    End Sub
#End Region

#Region "Filtros"
    Private Sub rbPeriodos_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rbPeriodos.CheckedChanged
        ' Each radio button enables only its own inputs, so the disabled ones show the mode that
        ' is not in use.
        cmbPeriodos.Enabled = rbPeriodos.Checked
    End Sub

    Private Sub rbFechas_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rbFechas.CheckedChanged
        dtFecIni.Enabled = rbFechas.Checked
        dtFecFin.Enabled = rbFechas.Checked
    End Sub

    Private Sub rbLaNombre_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rbLaNombre.CheckedChanged
        ' Before Load has finished, a change in the checked radio button does not rebuild the
        ' airline list.
        If rbLaNombre.Checked And bCargado Then LineasAereas(1)
    End Sub

    Private Sub rbLaClave_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rbLaClave.CheckedChanged
        If rbLaClave.Checked And bCargado Then LineasAereas(2)
    End Sub

    Private Sub rbLaCodigo_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rbLaCodigo.CheckedChanged
        If rbLaCodigo.Checked And bCargado Then LineasAereas(3)
    End Sub

    Private Sub tsbMarcarIatas_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsbMarcarIatas.Click
        Dim tn As TreeNode
        ' The flag flips first and every node takes the new value. The nodes change from code, so
        ' AfterCheck skips them and the periods reload once here.
        bCheckedIata = Not bCheckedIata
        For Each tn In tvIata.Nodes
            tn.Checked = bCheckedIata
        Next
        Periodos()
    End Sub

    Private Sub tvIata_AfterCheck(ByVal sender As Object, ByVal e As System.Windows.Forms.TreeViewEventArgs) Handles tvIata.AfterCheck
        ' Checks made from code (Load, tsbMarcarIatas) reload the periods themselves, once.
        If e.Action = TreeViewAction.Unknown Then Exit Sub
        ' A check made by the user reloads the periods, which moves the selection back to the
        ' newest one.
        Periodos()
    End Sub

    ''' <summary>
    ''' The H button folds a section down to its tool strip, the S button unfolds it.
    ''' </summary>
    Private Sub tsbReportesH_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsbReportesH.Click
        ' The section shrinks to the height of its tool strip, which holds the S button.
        pnlReportes.Height = tsReportes.Height
        tsbReportesH.Visible = False
        tsbReportesS.Visible = True
    End Sub

    Private Sub tsbReportesS_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsbReportesS.Click
        ' The full height comes from the value captured in Load.
        pnlReportes.Height = intAltoReportes
        tsbReportesS.Visible = False
        tsbReportesH.Visible = True
    End Sub

    Private Sub tsbIatasH_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsbIatasH.Click
        pnlIatas.Height = tsIatas.Height
        tsbIatasH.Visible = False
        tsbIatasS.Visible = True
    End Sub

    Private Sub tsbIatasS_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsbIatasS.Click
        pnlIatas.Height = intAltoIatas
        tsbIatasS.Visible = False
        tsbIatasH.Visible = True
    End Sub

    ' pnlFiltros fills the rest of the panel, so its content is hidden instead of resized.
    Private Sub tsbFiltrosH_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsbFiltrosH.Click
        ' The two filter panels are hidden and the H and S buttons swap, as in the other sections.
        pnlFilGenerales.Visible = False
        pnlFilLa.Visible = False
        tsbFiltrosH.Visible = False
        tsbFiltrosS.Visible = True
    End Sub

    Private Sub tsbFiltrosS_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsbFiltrosS.Click
        pnlFilGenerales.Visible = True
        pnlFilLa.Visible = True
        tsbFiltrosS.Visible = False
        tsbFiltrosH.Visible = True
    End Sub
#End Region

End Class

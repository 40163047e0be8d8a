Imports System.Runtime.InteropServices.Marshal
Imports System.Data.SqlClient
Imports System.Data.OleDb
Imports System.Data.Odbc
Imports System.Security
Imports System.Security.Cryptography
Imports C1.Win.C1FlexGrid

Partial Public Class frmListado
    Inherits System.Windows.Forms.Form

    ' Origen: 1 Reembolsos, 2 ADM's (débitos), 3 ACM's (créditos); intListadoDe takes it on load.
    Public Origen As Integer = 1
    ''' <summary>
    ''' Origen is read only here, in Load, so setting Origen after the form has loaded changes
    ''' nothing. From then on this value alone picks the column prefix (reemb, adm or acm) for every
    ''' query and delete, the window title, the query page a status update opens, and which result
    ''' and detail branches of wbBSPLink_DocumentCompleted act. Values 1, 2 and 3 are the only ones
    ''' that any Select Case or Choose in the form handles.
    ''' </summary>
    Dim intListadoDe As Integer

    ''' <summary>
    ''' Holds the ticket numbers of one ADM or ACM detail page at a time. Its single Double column,
    ''' numdocto, is added in Load, so the detail branches can only add rows once Load has run. Each
    ''' memo detail branch clears the rows before reading its page, then adds one row per td_docip
    ''' cell it finds. Later it inserts one ticket row and runs one client lookup for each of those
    ''' rows.
    ''' </summary>
    Dim dtDocumentos As New DataTable
    ''' <summary>
    ''' Id given to the memo row being inserted, taken as MAX(adm_id) + 1 for ADMs or MAX(acm_id) +
    ''' 1 for ACMs. The ticket inserts and the client update that follow all key on it. A failed
    ''' header insert sets it to 0 so the ticket loop is skipped. It is only read inside the path
    ''' that inserts a new memo, so a value left over from an earlier memo is never applied to one
    ''' that already exists.
    ''' </summary>
    Dim dblAdmId As Double
    ''' <summary>
    ''' Refund progress counters. intReembDisp is the number of data rows in the current result
    ''' table. intReembDispTot is the total read from the page's record-count label or, while it is
    ''' still 0, that row count. intReembProc is the number of detail pages opened so far. The last
    ''' two make up the "n de m" part of the refund progress text.
    ''' </summary>
    Dim intReembDisp, intReembDispTot, intReembProc As Integer
    ''' <summary>
    ''' Same three roles as the refund counters, for ADM result pages: data rows on the current
    ''' page, total records found, and detail pages opened so far. The last two are shown in the ADM
    ''' progress text.
    ''' </summary>
    Dim intAdmDisp, intAdmDispTot, intAdmProc As Integer
    ''' <summary>
    ''' Same three roles for ACM result pages. The total and the opened count feed the ACM progress
    ''' text, built the same way as for refunds and ADMs.
    ''' </summary>
    Dim intAcmDisp, intAcmDispTot, intAcmProc As Integer
    ''' <summary>
    ''' Folio of the detail page the run expects next. The result-page branches set it before they
    ''' navigate. The detail branches rebuild the detail address from it to recognise that page,
    ''' then use it as the key of the UPDATE or of the existence check. Converting to Double and
    ''' back keeps "1234567" as "1234567" but turns "0001234" into "1234", which is why the memo
    ''' branches also keep strFolioConsultado.
    ''' </summary>
    Dim dblFolioConsultado As Double
    ''' <summary>
    ''' Text form of the memo folio. It is set next to dblFolioConsultado on ADM and ACM result
    ''' pages and cleared with it when a capture run finishes. Only the memo detail branches compare
    ''' addresses against it; the refund branches use the Double alone.
    ''' </summary>
    Dim strFolioConsultado As String = ""
    ''' <summary>
    ''' Space-separated list of the folios already opened in the current run. Membership is tested
    ''' by wrapping both the list and the folio in spaces, so a folio only matches as a whole word.
    ''' With the list "111 222", searching for " 22 " in " 111 222 " returns 0, and 22 still counts
    ''' as unvisited. tsbActEstatus_Click and the normal end of each run empty it.
    ''' </summary>
    Dim strFoliosConsultados As String = ""
    ''' <summary>
    ''' Guard for the refund query button. It holds True only while that button's click is being
    ''' raised, so a nested DocumentCompleted caused by the click does not click it a second time.
    ''' </summary>
    Dim bQueryButtonClicked As Boolean
    ''' <summary>
    ''' Current result page, counting from 1. It is raised by one before BSCROLL is filled and
    ''' clicked, and the pager markers are searched with this number, so it must stay in step with
    ''' the page the site shows. tsbActEstatus_Click and the end of each capture run set it back to
    ''' 1.
    ''' </summary>
    Dim intPagina As Integer = 1
    ''' <summary>
    ''' Total number of result pages, read from the pager text, or 1 when a page shows no pager. As
    ''' long as intPagina is not above it, the result branches keep paging instead of closing the
    ''' run.
    ''' </summary>
    Dim intPaginas As Integer = 1
    ''' <summary>
    ''' Scratch text for the page count and the record count cut from a result page. Each use
    ''' assigns it before reading it, so no value carries meaning from one page to the next.
    ''' </summary>
    Dim strPaginas As String = ""

    ''' <summary>
    ''' Runs once when the form loads. It fixes the listing type, prepares dtDocumentos, sets the
    ''' titles and fills the three filter combos. Nothing here queries the listing itself, so the
    ''' grid stays empty until the user asks for it.
    ''' </summary>
    Private Sub frmListado_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        intListadoDe = Origen
        ' The column is added exactly once, here. The ADM and ACM detail branches only clear rows,
        ' so the schema survives from one memo to the next. The values are Doubles from CDbl, and
        ' the ticket inserts later write them into SQL as the Double's text.
        dtDocumentos.Columns.Add("numdocto", GetType(Double))
        ' Only types 1 to 3 set a title. Any other value leaves whatever text tslTitulo already
        ' holds.
        Select Case intListadoDe
            Case 1 : tslTitulo.Text = "Listado de Reembolsos"
            Case 2 : tslTitulo.Text = "Listado de ADM's"
            Case 3 : tslTitulo.Text = "Listado de ACM's"
        End Select
        ' The window caption copies the toolbar title. tslTitulo.Text is also the caption of the
        ' delete question and the title passed to SaveExcel, so all three follow the listing type.
        Me.Text = tslTitulo.Text
        ' The filter lists: IATAs, airlines and the BSP periods the records of this listing carry.
        Dim p As String = Choose(intListadoDe, "reemb", "adm", "acm")
        ' IATA codes, with "TODAS" first so the listing starts unfiltered. ListadoReembolsos turns
        ' "TODAS" into an empty filter. tsbActEstatus_Click passes the text on to the credential
        ' loader only when it is numeric.
        LlenaCombo(cmbIata, "SELECT iata FROM tsr_iata ORDER BY iata", True)
        ' Airline codes from tsr_codigo_bsp, distinct and without empty codes, again after
        ' "TODAS". The chosen code becomes the @la filter on the type's _codigo column in
        ' ConsultaListado.
        LlenaCombo(cmbLA, "SELECT DISTINCT codbsp_codigo FROM tsr_codigo_bsp WHERE codbsp_codigo <> '' ORDER BY codbsp_codigo", True)
        ' Periods come from the listing's own table, newest first in text order. For ADMs p is
        ' "adm" and the table "tsr_adm", which gives SELECT DISTINCT adm_periodo FROM tsr_adm
        ' WHERE adm_periodo <> '' ORDER BY adm_periodo DESC. No "TODAS" is added and no item gets
        ' selected, so a period search needs the user to pick one first.
        LlenaCombo(cmbPeriodos, "SELECT DISTINCT " & p & "_periodo FROM tsr_" & Choose(intListadoDe, "reembolso", "adm", "acm") & " WHERE " & p & "_periodo <> '' ORDER BY " & p & "_periodo DESC", False)
    End Sub

    ' Fills a filter combo with the first column of a query, after "TODAS" when bTodas.
    Private Sub LlenaCombo(ByVal cmb As ComboBox, ByVal strSQL As String, ByVal bTodas As Boolean)
        ' Items are cleared first so a second call does not append to an older list. When it is
        ' asked for, "TODAS" is always the first item, at index 0.
        cmb.Items.Clear()
        If bTodas Then cmb.Items.Add("TODAS")
        ' If DbConn returns Nothing, the sub leaves on the next line, before SelectedIndex is set.
        ' The combo then holds at most "TODAS", with nothing selected.
        Dim cnn As SqlConnection = DbConn()
        If cnn Is Nothing Then Exit Sub
        Try
            ' Only column 0 of each row is read. Appending "" turns a NULL into an empty string
            ' instead of failing, so a NULL value shows up as a blank item.
            Dim rd As SqlDataReader = New SqlCommand(strSQL, cnn).ExecuteReader()
            While rd.Read()
                cmb.Items.Add(rd.Item(0) & "")
            End While
            rd.Close()
        Catch ex As Exception
            ' A failed query is reported in Spanish whatever intIdioma is. Items read before the
            ' error stay in the list, and the sub goes on to close the connection.
            MessageBox.Show("Ocurrió el siguiente error: '" & ex.Message & "'.", "ERROR", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
        ' The connection is closed on both the normal and the error path, because this line
        ' follows the whole Try block.
        cnn.Close()
        ' Selecting "TODAS" makes it the starting filter. Combos filled without it keep no
        ' selection until the user picks something.
        If bTodas Then cmb.SelectedIndex = 0
    End Sub

    ''' <summary>
    ''' Refunds (1), ADMs (2) or ACMs (3) between two dates, as the listings show them. Bound after
    ''' the fixed column, grid column 1 is "IATA/folio BSPLink" and column 3 the status text, which the status update reads back.
    ''' strBD is the table prefix ("" for ant, "bsp.dbo." for the legacy module). Filters follow
    ''' the "Filtrar por" list: 1 manual, 2 BSPLink, 3 pending, 4 applied, 5 letter, 6 rejected,
    ''' 7 under investigation.
    ''' </summary>
    Friend Shared Function ConsultaListado(ByVal intTipo As Integer, ByVal strBD As String, ByVal dtIni As Date, ByVal dtFin As Date, ByVal bDom As Boolean, ByVal bInt As Boolean, ByVal strIata As String, ByVal strLa As String, ByVal intFiltro As Integer, Optional ByVal strPeriodo As String = "") As DataTable
        ' p is the column prefix: intTipo 1 gives "reemb", 2 gives "adm" and 3 gives "acm". Every
        ' column name below is built from it, so the three tables must share the same suffixes,
        ' such as _folio_bsplink, _fecha_emision, _estatus, _domint and _codigo.
        Dim p As String = Choose(intTipo, "reemb", "adm", "acm")
        ' The table name is strBD, then "tsr_", then the type. For intTipo 2 with strBD "bsp.dbo."
        ' it is "bsp.dbo.tsr_adm". ListadoReembolsos passes "", which gives plain "tsr_adm" in the
        ' connection's own database.
        Dim strTabla As String = strBD & "tsr_" & Choose(intTipo, "reembolso", "adm", "acm")
        ' The monto column. Refunds add the cash amount and both card amounts. ADMs take the _la
        ' group (fare plus taxes minus commission minus iva_comision) less the same _ag group, and
        ' ACMs take _ag less _la. An ADM with _la 1000 + 200 - 100 - 16 = 1084 and _ag 900 + 200 -
        ' 90 - 14.4 = 995.6 shows monto 88.4.
        Dim strMonto As String = Choose(intTipo, "a.reemb_monto_cash + a.reemb_monto_tc_uno + a.reemb_monto_tc_dos", "(a.adm_tarifa_la + a.adm_impuestos_la - a.adm_comision_la - a.adm_iva_comision_la) - (a.adm_tarifa_ag + a.adm_impuestos_ag - a.adm_comision_ag - a.adm_iva_comision_ag)", "(a.acm_tarifa_ag + a.acm_impuestos_ag - a.acm_comision_ag - a.acm_iva_comision_ag) - (a.acm_tarifa_la + a.acm_impuestos_la - a.acm_comision_la - a.acm_iva_comision_la)")
        ' Eleven columns in a fixed order: folio, fecha, estatus, linea_aerea, domint, pasajero,
        ' periodo, monto, razon, iata, id. The folio is cast to BIGINT before becoming text, so a
        ' stored 1234567.0 shows as "1234567", the form the status update cuts after the "/". The
        ' update loop compares these status texts exactly, so any change of wording has to be made
        ' there too.
        Dim strSQL As String = "SELECT a.iata + '/' + CAST(CAST(a." & p & "_folio_bsplink AS BIGINT) AS VARCHAR(20)) AS folio, a." & p & "_fecha_emision AS fecha, " & _
            "CASE a." & p & "_estatus WHEN 1 THEN 'PENDIENTE' WHEN 2 THEN 'APLICADO' WHEN 3 THEN 'MODIFICADO POR AGENTE' WHEN 4 THEN 'RECHAZADO' WHEN 5 THEN 'BAJO REVISIÓN' ELSE '' END AS estatus, " & _
            "a." & p & "_codigo AS linea_aerea, a." & p & "_domint AS domint, a." & p & "_pasajero AS pasajero, a." & p & "_periodo AS periodo, " & strMonto & " AS monto, a." & p & "_descripcion_razon AS razon, a.iata, a." & p & "_id AS id " & _
            "FROM " & strTabla & " a WHERE " & IIf(Len(strPeriodo) > 0, "a." & p & "_periodo = @periodo ", "a." & p & "_fecha_emision BETWEEN @fec_ini AND @fec_fin ")
        ' A NULL domint fails the <> test. Rows without DOM or INT therefore only appear while
        ' both boxes are checked. With both unchecked, only rows holding some third value remain.
        If Not bDom Then strSQL &= "AND a." & p & "_domint <> 'DOM' "
        If Not bInt Then strSQL &= "AND a." & p & "_domint <> 'INT' "
        ' Empty or blank text adds no IATA condition. The @iata parameter is still added below,
        ' trimmed, whether or not the text refers to it.
        If Len(Trim(strIata)) > 0 Then strSQL &= "AND a.iata = @iata "
        ' Same rule for the airline code, which is compared against the type's _codigo column
        ' through @la.
        If Len(Trim(strLa)) > 0 Then strSQL &= "AND a." & p & "_codigo = @la "
        ' intFiltro is the index of the chosen "Filtrar por" item. Index 0, a negative index when
        ' nothing is selected, and any value above 7 add no condition.
        Select Case intFiltro
            ' ISNULL makes a NULL folio count as 0, so records never sent through BSPLink count as
            ' manual whether the column holds 0 or NULL. Filter 2 tests the opposite condition, so
            ' 1 and 2 together cover every row.
            Case 1 : strSQL &= "AND ISNULL(a." & p & "_folio_bsplink, 0) = 0 "
            Case 2 : strSQL &= "AND ISNULL(a." & p & "_folio_bsplink, 0) <> 0 "
            Case 3 : strSQL &= "AND a." & p & "_estatus = 1 "
            Case 4 : strSQL &= "AND a." & p & "_estatus = 2 "
            ' The letter flag exists only on refunds. For ADMs and ACMs the always-false "1 = 0"
            ' returns an empty table instead of naming a column those tables do not have.
            Case 5 : strSQL &= IIf(intTipo = 1, "AND a.reemb_enviado_carta = 1 ", "AND 1 = 0 ")
            Case 6 : strSQL &= "AND a." & p & "_estatus = 4 "
            Case 7 : strSQL &= "AND a." & p & "_estatus = 5 "
        End Select
        ' Rows are ordered by issue date, then by id, so records from the same day keep the same
        ' order between refreshes.
        strSQL &= "ORDER BY a." & p & "_fecha_emision, a." & p & "_id"

        ' The table is created before the connection is tried, so callers always get a DataTable
        ' back. When DbConn returns Nothing it has no columns and binds as an empty grid.
        Dim dt As New DataTable
        Dim cnn As SqlConnection = DbConn()
        If Not cnn Is Nothing Then
            Dim cmd As New SqlCommand(strSQL, cnn)
            ' Dates are passed as yyyyMMdd text. BETWEEN includes both ends, so picking the same
            ' date in both pickers lists that day's records. When strPeriodo is given, both date
            ' parameters are still sent but the text does not use them.
            cmd.Parameters.AddWithValue("@fec_ini", Format(dtIni, "yyyyMMdd"))
            cmd.Parameters.AddWithValue("@fec_fin", Format(dtFin, "yyyyMMdd"))
            ' The remaining parameters are added in every case, and only those the text names take
            ' effect. IATA and airline are trimmed here, while @periodo gets strPeriodo as passed.
            cmd.Parameters.AddWithValue("@iata", Trim(strIata))
            cmd.Parameters.AddWithValue("@la", Trim(strLa))
            cmd.Parameters.AddWithValue("@periodo", strPeriodo)
            Try
                Dim da As New SqlDataAdapter(cmd)
                ' Fill runs the command on the connection DbConn returned. On failure a Spanish
                ' message is shown and dt is still returned to the caller, usually empty.
                da.Fill(dt)
            Catch ex As Exception
                MessageBox.Show("Ocurrió el siguiente error: '" & ex.Message & "'.", "ERROR", MessageBoxButtons.OK, MessageBoxIcon.Error)
            End Try
            ' The connection is closed whether Fill succeeded or not, once the Try block has
            ' finished.
            cnn.Close()
        End If
        Return dt
    End Function

    ''' <summary>
    ''' Refreshes the listing with the filter values currently on screen. The grid is rebound on
    ''' every click.
    ''' </summary>
    Private Sub tsbVerRep_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles tsbVerRep.Click
        ListadoReembolsos()
    End Sub

    ''' <summary>
    ''' Builds the listing for whatever type intListadoDe holds, refunds or memos, and binds it to
    ''' fgLis. Deleting a record and the end of a status update call it again to refresh the grid.
    ''' </summary>
    Private Sub ListadoReembolsos()
        ' Only the date part of each picker is used, so any time held by the controls is ignored.
        Dim dtIni As Date = dtFecIni.Value.Date, dtFin As Date = dtFecFin.Value.Date
        ' A period is the BSP period the records carry (the list cmbPeriodos holds); it replaces the dates.
        Dim strPer As String = IIf(rbPeriodos.Checked, Trim(cmbPeriodos.Text), "")
        Me.Cursor = Cursors.WaitCursor
        fgLis.DataSource = ConsultaListado(intListadoDe, "", dtIni, dtFin, chbDom.Checked, chbInt.Checked, IIf(cmbIata.Text = "TODAS" Or cmbIata.Text = "TODOS", "", cmbIata.Text), IIf(cmbLA.Text = "TODAS", "", cmbLA.Text), cmbFiltrar.SelectedIndex, strPer)
        ' Columns are resized to their contents after each rebind, since a new DataTable brings
        ' its own columns.
        fgLis.AutoSizeCols()
        ' The wait cursor is set before the query and restored here. ConsultaListado reports its
        ' own errors, so this line is reached after a failed query too.
        Me.Cursor = Cursors.Default
    End Sub

    ' Id of the record in the current row of the listing (the last bound column), 0 when none.
    Private Function IdActual() As Double
        ' A row index below the first data row, including a negative one, or at or past the row
        ' count means there is no record to act on.
        If fgLis.Row < fgLis.Rows.Fixed Or fgLis.Row >= fgLis.Rows.Count Then Return 0
        ' The id cell is read by column name. Val gives 0 for an empty cell, and every caller
        ' treats 0 as nothing to act on; Val("42") gives 42.
        Return Val(fgLis(fgLis.Row, "id") & "")
    End Function

    ' The record of the current row, read only in the capture form.
    Private Sub tsbLisDetalles_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsbLisDetalles.Click
        ' IdActual is read here and again below. Nothing in between moves the current row, so both
        ' calls return the same id.
        If IdActual() = 0 Then Exit Sub
        Dim frmDet As New frmManual
        ' The detail form receives Origen 3, the listing type and the record id before it is
        ' shown. All three are set before Show, so they are in place when it loads.
        frmDet.Origen = 3
        frmDet.Tipo = intListadoDe
        frmDet.Id = IdActual()
        ' Using the listing's MdiParent makes the detail window a sibling child in the same MDI
        ' container. When the listing has no parent, Nothing is assigned and the detail window
        ' opens on its own.
        frmDet.MdiParent = Me.MdiParent
        ' Show is modeless, so the listing stays usable and is not refreshed when the detail
        ' window closes.
        frmDet.Show()
    End Sub

    ' Deletes the record of the current row and its tickets, after asking, and lists again.
    Private Sub tsbEliminar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsbEliminar.Click
        ' The id is read once, so the delete applies to the row that was current when the button
        ' was clicked, even though the question below waits for the user.
        Dim dblId As Double = IdActual()
        If dblId = 0 Then Exit Sub
        Dim strPregunta As String
        ' The question text follows intIdioma: 2 gives English, 3 Portuguese, and anything else
        ' Spanish.
        Select Case intIdioma
            Case 2 : strPregunta = "Do you want to delete the selected record?"
            Case 3 : strPregunta = "Deseja excluir o registro selecionado?"
            Case Else : strPregunta = "¿Desea eliminar el registro seleccionado?"
        End Select
        ' Any answer other than Yes, including closing the box, leaves with nothing deleted and
        ' the grid untouched.
        If MessageBox.Show(strPregunta, tslTitulo.Text, MessageBoxButtons.YesNo, MessageBoxIcon.Question) <> Windows.Forms.DialogResult.Yes Then Exit Sub
        Dim p As String = Choose(intListadoDe, "reemb", "adm", "acm")
        ' For an ADM listing, p is "adm" and strTabla "tsr_adm". The statements below then become
        ' DELETE FROM tsr_adm_boleto WHERE adm_id = @id and DELETE FROM tsr_adm WHERE adm_id =
        ' @id.
        Dim strTabla As String = "tsr_" & Choose(intListadoDe, "reembolso", "adm", "acm")
        Dim cnn As SqlConnection = DbConn()
        ' Without a connection the sub leaves before any transaction starts, and the listing is
        ' not refreshed.
        If cnn Is Nothing Then Exit Sub
        ' Both deletes run in one transaction on this connection, so the ticket rows and the
        ' header are removed together or not at all.
        Dim trn As SqlTransaction = cnn.BeginTransaction()
        ' Ticket rows go first and the header second. The same command object is reused with new
        ' text, keeping @id and the transaction.
        Dim cmd As New SqlCommand("DELETE FROM " & strTabla & "_boleto WHERE " & p & "_id = @id", cnn, trn)
        ' The id is sent as a Double, the type IdActual returns.
        cmd.Parameters.AddWithValue("@id", dblId)
        Try
            cmd.ExecuteNonQuery()
            cmd.CommandText = "DELETE FROM " & strTabla & " WHERE " & p & "_id = @id"
            cmd.ExecuteNonQuery()
            trn.Commit()
        Catch ex As Exception
            ' Rollback undoes whichever delete had already run, so a failure in the header delete
            ' also brings the ticket rows back.
            trn.Rollback()
            MessageBox.Show("Ocurrió el siguiente error: '" & ex.Message & "'.", "ERROR", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
        ' The listing is rebuilt whether the delete succeeded or failed, so the grid shows what
        ' the database now holds.
        cnn.Close()
        ListadoReembolsos()
    End Sub

    Private Sub tsbOpciones_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles tsbOpciones.Click
        ' Each click flips whether Panel1 of the split container is collapsed. While it is
        ' collapsed, the other panel takes the whole area.
        SplitContainer1.Panel1Collapsed = Not SplitContainer1.Panel1Collapsed
    End Sub

    Private Sub tsbSalir_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles tsbSalir.Click
        ' Closing raises FormClosed, which clears the BSPLink flags when a status update was
        ' running.
        Me.Close()
    End Sub

    ''' <summary>
    ''' Actualizar Estatus: logs in to BSPLink with the user of the IATA filtered (or the first one
    ''' that has a user) and lets wbBSPLink_DocumentCompleted walk the records listed in fgLis.
    ''' </summary>
    Private Sub tsbActEstatus_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles tsbActEstatus.Click
        ' A row count of 1 or less means only the fixed header row is present, so there is nothing
        ' to update. bNavegando being True means a run is already going, and a second run would
        ' share its flags.
        If fgLis.Rows.Count <= 1 Or bNavegando Then Exit Sub
        ' A numeric IATA from the filter is passed on, while "TODAS" or any other non-numeric text
        ' passes "". If the credentials cannot be loaded, nothing below runs and no flag has been
        ' touched.
        If Not frmBSPLink.CargaCredencialesBSPLink(IIf(IsNumeric(cmbIata.Text), cmbIata.Text, "")) Then Exit Sub
        ' FormClosed calls the same routine when it finds a status update still running.
        frmBSPLink.LimpiaBanderasBSPLink()
        ' bActualizandoEst sends every later page down the update paths. The query page is chosen
        ' from intListadoDe, the refund result page walks the grid rows, and the refund detail
        ' page rewrites an existing row instead of inserting one.
        bActualizandoEst = True
        ' A new run starts with an empty visited list and page 1 of 1, so folios handled by an
        ' earlier run are opened again.
        strFoliosConsultados = ""
        intPagina = 1
        intPaginas = 1
        ' bNavegando is set before Navigate, so a second click is refused at once and the progress
        ' window has a run to wait on.
        bNavegando = True
        ' Only the login page is requested here. Each finished document then decides the next step
        ' in wbBSPLink_DocumentCompleted, and every later address takes its host from the page
        ' that has just completed.
        wbBSPLink.Navigate("https://www.bsplink.iata.org/bsplink14/Default.asp")
        ' RunWorkerAsync throws when the worker is already busy, hence the IsBusy test. The worker
        ' stays busy for as long as its progress window is open.
        If Not bgwNavegando.IsBusy Then bgwNavegando.RunWorkerAsync()
    End Sub

    ' Shows the progress window while the page-by-page run goes on in the UI thread; the window
    ' closes itself once bNavegando is cleared.
    Private Sub bgwNavegando_DoWork(ByVal sender As Object, ByVal e As System.ComponentModel.DoWorkEventArgs) Handles bgwNavegando.DoWork
        ' ShowDialog blocks this worker thread until the window closes, so IsBusy stays True for
        ' the whole time the window is shown.
        Dim frmNav As New frmNavegando
        ' The legend and note are fixed Spanish texts, whatever intIdioma is.
        frmNav.Leyenda = "Actualizando estatus desde BSPLink..."
        frmNav.Nota = "Espere un momento por favor."
        frmNav.ShowDialog()
    End Sub

    Private Sub tsbExcel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsbExcel.Click
        ' RestoreDirectory puts the current directory back after the dialog closes, and
        ' FilterIndex 1 preselects the .xls filter.
        sfdExcel.RestoreDirectory = True
        sfdExcel.FilterIndex = 1
        ' Only English has its own filter text. Portuguese and every other value share the Spanish
        ' one.
        Select Case intIdioma
            Case 2
                sfdExcel.Filter = "Excel files (*.xls)|*.xls|All files (*.*)|*.*"
            Case Else
                sfdExcel.Filter = "Archivos de excel (*.xls)|*.xls|Todos los archivos (*.*)|*.*"
        End Select
        sfdExcel.AddExtension = True
        ' FileName is emptied before the dialog opens, and the dialog result is not checked. An
        ' empty name after the dialog closes is what marks a cancel.
        sfdExcel.FileName = ""
        sfdExcel.ShowDialog()
        If Len(sfdExcel.FileName) > 0 Then
            ' IncludeFixedCells also writes the fixed header row, so the column captions reach the
            ' file. The listing title is passed along with the file name.
            fgLis.SaveExcel(sfdExcel.FileName, tslTitulo.Text, C1.Win.C1FlexGrid.FileFlags.IncludeFixedCells)
            ' Confirmation texts exist only for intIdioma 1, 2 and 3. With any other value the
            ' file is saved without a message.
            Select Case intIdioma
                Case 1
                    MessageBox.Show("El archivo se guardó correctamente!", "ARCHIVO GUARDADO", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                Case 2
                    MessageBox.Show("The file was correctly saved!", "FILE SAVED", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                Case 3
                    MessageBox.Show("O arquivo foi salvo corretamente!", "ARQUIVO SALVO", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End Select
        End If
    End Sub

    Private Sub frmListado_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        ' Only a status update started from this form is cleaned up; capture flags are left as
        ' they are. Clearing bNavegando allows a later run to start, because tsbActEstatus_Click
        ' refuses while it is True.
        If bActualizandoEst Then
            frmBSPLink.LimpiaBanderasBSPLink()
            bNavegando = False
        End If
    End Sub

    ''' <summary>
    ''' Drives the whole BSPLink run as a page-by-page state machine. Each finished document decides
    ''' the next navigation from the mode flags (bActualizandoEst, bReembolsosDisp, bAdmDisp,
    ''' bAcmDisp, bAdmPer, bAcmPer), from intCapturaBSPLink or intListadoDe, and from the URL that
    ''' just loaded. The WebBrowser control raises this event for every frame as well as the top
    ''' page, so e.Url names the document that finished, which is often a frame.
    ''' </summary>
    Private Sub wbBSPLink_DocumentCompleted(ByVal sender As Object, ByVal e As System.Windows.Forms.WebBrowserDocumentCompletedEventArgs) Handles wbBSPLink.DocumentCompleted
        ' One Try covers the whole handler. Any error not caught further in lands in the Catch at
        ' the end, which ends the run with message 1. An Exit Sub anywhere inside leaves with all
        ' flags as they stand, which is how a failed database step halts the run on its page.
        Try
            ' bNoNavegar splits the handler in two. While it is False, login, query and result
            ' pages are handled here. Once a result page sets it True, the next document, a detail
            ' page, goes to the Else branch. Every detail branch sets it back to False before
            ' GoBack, so the result page is parsed again and the next record is chosen. The
            ' connection-error pages of both hosts never enter this branch, and in the Else branch
            ' no detail URL matches them, so they start no navigation.
            If Not bNoNavegar And e.Url.AbsoluteUri <> "https://www.bsplink.iata.org/bsplink14/conexion_error.asp?" And e.Url.AbsoluteUri <> "https://www.bsplink.iata.org/bsplink14b/conexion_error.asp?" Then
                ' strUrlAnt only follows addresses once the login page has been seen; before that
                ' bDentroBSPLink is False.
                If bDentroBSPLink Then strUrlAnt = e.Url.AbsoluteUri
                ' The bsplink14b login page is matched with a lower-case "default.asp", while the
                ' bsplink14 one uses "Default.asp". Trim removes any surrounding spaces before the
                ' comparison.
                If Trim(e.Url.AbsoluteUri) = "https://www.bsplink.iata.org/bsplink14/Default.asp" Or Trim(e.Url.AbsoluteUri) = "https://www.bsplink.iata.org/bsplink14b/default.asp" Then
                    'BSPLINK LOGIN
                    bDentroBSPLink = True
                    Dim wbElement As HtmlElement
                    Dim selElement As mshtml.HTMLSelectElement

                    ' country_code is only filled when it is empty, so a value already on the page
                    ' is kept. RaiseEvent("onblur") runs the page's own blur handler, which
                    ' assigning InnerText does not do.
                    wbElement = wbBSPLink.Document.GetElementById("country_code")
                    ' Len of an empty or missing text is 0, so only an empty country field is
                    ' filled. A value the page already shows is left as it is.
                    If Len(wbElement.InnerText) = 0 Then
                        wbElement.InnerText = "MX"
                        wbElement.RaiseEvent("onblur")
                    End If

                    ' selElement.value must equal one of the select's option values. The blur
                    ' handler is raised afterwards, as for the country code.
                    wbElement = wbBSPLink.Document.GetElementById("idioma")
                    selElement = wbElement.DomElement
                    selElement.value = "sp|es"
                    wbElement.RaiseEvent("onblur")

                    wbElement = wbBSPLink.Document.GetElementById("login")
                    ' The stored user and password are written into the login fields exactly as
                    ' held, and the click below submits them.
                    wbElement.InnerText = strUsrBSPLink

                    wbElement = wbBSPLink.Document.GetElementById("passwd")
                    wbElement.InnerText = strPwdBSPLink

                    ' Clicking B1 submits the login. The navigation that follows raises this event
                    ' again, and the run continues at the frame page check below.
                    wbElement = wbBSPLink.Document.GetElementById("B1")
                    wbElement.RaiseEvent("onClick")
                End If

                ' Loading pietablaframecontenido.asp is what starts the first navigation of the
                ' "principal" frame to a query page.
                If e.Url.AbsoluteUri = "https://www.bsplink.iata.org/bsplink14/pietablaframecontenido.asp" Or e.Url.AbsoluteUri = "https://www.bsplink.iata.org/bsplink14b/pietablaframecontenido.asp" Then
                    ' Outside status updates the record type comes from intCapturaBSPLink; during
                    ' an update it comes from intListadoDe. Value 1 means refunds, 2 and 3 share
                    ' the ADM/ACM query page, and any other value navigates nowhere.
                    If Not bActualizandoEst Then
                        ' Values 1, 2 and 3 are handled; Case Is = works here like a plain Case
                        ' with those values. Any other value leaves the frame where it is.
                        Select Case intCapturaBSPLink
                            Case Is = 1 'REEMBOLSOS
                                ' InStr returns 0 when "bsplink14b" is absent from the address, so
                                ' the bsplink14 host is used. The same test comes before every
                                ' Navigate, so the run stays on the host the session started on.
                                If InStr(e.Url.AbsoluteUri, "bsplink14b") = 0 Then
                                    ' Navigate on the "principal" frame loads the refund query
                                    ' page inside the frame set. Its own completion comes back to
                                    ' this handler with the query-page address, and the block
                                    ' below handles it.
                                    wbBSPLink.Document.Window.Frames("principal").Navigate("https://www.bsplink.iata.org/bsplink14/rfnd/query/refundsquery0.asp")
                                Else
                                    wbBSPLink.Document.Window.Frames("principal").Navigate("https://www.bsplink.iata.org/bsplink14b/rfnd/query/refundsquery0.asp")
                                End If
                            ' ADMs and ACMs share one query page; which memo type is asked for is
                            ' decided on that page from intListadoDe.
                            Case Is = 2, 3 'ADM/ACM
                                If InStr(e.Url.AbsoluteUri, "bsplink14b") = 0 Then
                                    ' Same frame navigation, this time to the shared ADM/ACM query
                                    ' page on the bsplink14 host.
                                    wbBSPLink.Document.Window.Frames("principal").Navigate("https://www.bsplink.iata.org/bsplink14/acdm/acdm_query.asp")
                                Else
                                    wbBSPLink.Document.Window.Frames("principal").Navigate("https://www.bsplink.iata.org/bsplink14b/acdm/acdm_query.asp")
                                End If
                        End Select
                    Else
                        ' During a status update the listing type decides which query page opens,
                        ' so the query matches the rows shown in fgLis.
                        Select Case intListadoDe
                            Case Is = 1 'REEMBOLSOS
                                If InStr(e.Url.AbsoluteUri, "bsplink14b") = 0 Then
                                    ' Refund query page for a status update, on the host of the
                                    ' page that just completed.
                                    wbBSPLink.Document.Window.Frames("principal").Navigate("https://www.bsplink.iata.org/bsplink14/rfnd/query/refundsquery0.asp")
                                Else
                                    wbBSPLink.Document.Window.Frames("principal").Navigate("https://www.bsplink.iata.org/bsplink14b/rfnd/query/refundsquery0.asp")
                                End If
                            Case Is = 2, 3
                                If InStr(e.Url.AbsoluteUri, "bsplink14b") = 0 Then
                                    ' ADM/ACM query page for a status update. Which memo type is
                                    ' asked for is decided when that page completes.
                                    wbBSPLink.Document.Window.Frames("principal").Navigate("https://www.bsplink.iata.org/bsplink14/acdm/acdm_query.asp")
                                Else
                                    wbBSPLink.Document.Window.Frames("principal").Navigate("https://www.bsplink.iata.org/bsplink14b/acdm/acdm_query.asp")
                                End If
                        End Select
                    End If
                End If

                'PÁGINA REEMBOLSOS
                If e.Url.AbsoluteUri = "https://www.bsplink.iata.org/bsplink14/rfnd/query/refundsquery0.asp" Or e.Url.AbsoluteUri = "https://www.bsplink.iata.org/bsplink14b/rfnd/query/refundsquery0.asp" Then
                    ' With no refund mode active, the query page is left for the user and the run
                    ' is marked as not navigating.
                    If Not bActualizandoEst And Not bReembolsosDisp Then
                        bNavegando = False
                    Else
                        ' Only a refund listing fills this page. With intListadoDe 2 or 3 the page
                        ' stays loaded and nothing is clicked.
                        Select Case intListadoDe
                            Case Is = 1 'Reembolsos
                                Dim wbCol As HtmlElementCollection
                                Dim wbElement As HtmlElement
                                Dim wbInput As mshtml.IHTMLInputElement
                                Dim i, j As Integer

                                ' The inputs are looked up in the "principal" frame's document,
                                ' where the query page was loaded.
                                wbCol = wbBSPLink.Document.Window.Frames("principal").Document.GetElementsByTagName("input")

                                ' The input at index 3 is clicked by position. Any change in the
                                ' number or order of inputs on the refund query page changes which
                                ' control gets the click.
                                wbElement = wbCol.Item(3)
                                wbElement.RaiseEvent("onclick")

                                ' The inputs are fetched again after the click, so the loop works
                                ' on the inputs present once the page script has run.
                                wbCol = wbBSPLink.Document.Window.Frames("principal").Document.GetElementsByTagName("input")
                                ' j is the last index after the inputs are fetched again. The loop
                                ' uses it as its bound, so inputs added after this point are not
                                ' seen.
                                j = wbCol.Count - 1

                                ' The loop ticks every status checkbox it meets and stops at the
                                ' first Query or Consulta button, so only the checkboxes that come
                                ' before that button are ticked.
                                For i = 0 To j
                                    wbElement = wbCol.Item(i)
                                    wbInput = wbElement.DomElement
                                    ' Every checkbox named "status" is ticked, so the query is not
                                    ' limited to one refund status.
                                    If wbElement.Name = "status" AndAlso wbInput.type = "checkbox" Then
                                        wbInput.checked = True
                                    End If
                                    ' The button is recognised by its English or Spanish caption.
                                    ' bQueryButtonClicked is True only during RaiseEvent, so a
                                    ' nested run of this handler caused by the click does not
                                    ' click again. Exit For stops after the first match.
                                    If wbInput.type = "button" And (wbInput.value = "Query" Or wbInput.value = "Consulta") AndAlso Not bQueryButtonClicked Then
                                        bQueryButtonClicked = True
                                        wbElement.RaiseEvent("onclick")
                                        bQueryButtonClicked = False
                                        Exit For
                                    End If
                                Next
                        End Select
                    End If
                End If


                'PÁGINA ADMS/ACMS
                If e.Url.AbsoluteUri = "https://www.bsplink.iata.org/bsplink14/acdm/acdm_query.asp" Or e.Url.AbsoluteUri = "https://www.bsplink.iata.org/bsplink14b/acdm/acdm_query.asp" Then
                    ' With none of the four ADM/ACM flags set, the query page is left as loaded
                    ' and the run stops.
                    If Not bAdmDisp And Not bAcmDisp And Not bAdmPer And Not bAcmPer Then
                        bNavegando = False
                    Else
                        Select Case intListadoDe
                            ' The ADM form is only filled for an ADM listing. With intListadoDe 1
                            ' the query page is loaded but nothing on it is touched.
                            Case Is = 2 'Adms
                                ' Any exception while filling the ADM form is caught here without
                                ' a message, and bNavegando keeps its current value.
                                Try
                                    Dim wbCol As HtmlElementCollection
                                    Dim wbElement As HtmlElement
                                    Dim wbInput As mshtml.HTMLInputElement


                                    ' Inputs of the "principal" frame, walked in page order by the
                                    ' For Each below.
                                    wbCol = wbBSPLink.Document.Window.Frames("principal").Document.GetElementsByTagName("input")

                                    ' Options are set in the order the inputs appear, and the loop
                                    ' ends at the submit input. Every option that must be set has
                                    ' to come before that input in the page.
                                    For Each wbElement In wbCol
                                        wbInput = wbElement.DomElement

                                        ' Setting checked does not run any page script, so the
                                        ' input's onclick handler is raised afterwards to let the
                                        ' page react to the choice.
                                        If wbInput.value = "adm" Then
                                            wbInput.checked = True
                                            wbElement.RaiseEvent("onclick")
                                        End If

                                        ' bAdmDisp is tested first. When it and bAdmPer are both
                                        ' set, only the pending option is chosen and the period
                                        ' dialog is never shown.
                                        If bAdmDisp Then
                                            ' The value "pnd" alone does not tell the two memo
                                            ' types apart. The "opt_0_1" fragment in outerHTML
                                            ' picks the ADM one, and the ACM branch uses
                                            ' "opt_1_1".
                                            If wbInput.value = "pnd" And InStr(1, wbInput.outerHTML, "opt_0_1") > 0 Then
                                                wbInput.checked = True
                                                wbElement.RaiseEvent("onclick")
                                            End If
                                        ElseIf bAdmPer Then
                                            ' "bll" with "opt_0_3" is the option that opens
                                            ' frmPeriodos modally. The form is only filled and
                                            ' submitted if the dialog returns OK.
                                            If wbInput.value = "bll" And InStr(1, wbInput.outerHTML, "opt_0_3") > 0 Then
                                                wbInput.checked = True
                                                wbElement.RaiseEvent("onclick")

                                                Dim frmPeriodosNav As frmPeriodos
                                                Dim wbElementSel As HtmlElement
                                                Dim selElement As mshtml.HTMLSelectElement

                                                frmPeriodosNav = New frmPeriodos
                                                ' ShowDialog stops this handler until the dialog
                                                ' closes, so nothing else on the page is touched in
                                                ' the meantime.
                                                frmPeriodosNav.ShowDialog()

                                                ' The fields are filled from intPerIniReemb,
                                                ' intPerFinReemb, intMesReemb and intAnioReemb as
                                                ' they stand after the dialog closes. Start and end
                                                ' take different periods but the same month and
                                                ' year.
                                                If frmPeriodosNav.DialogResult = DialogResult.OK Then
                                                    'perIniReemb
                                                    wbElementSel = wbBSPLink.Document.Window.Frames("principal").Document.GetElementById("P1")
                                                    selElement = wbElementSel.DomElement
                                                    ' The start period goes in as the text of
                                                    ' intPerIniReemb. It must equal one of P1's option
                                                    ' values for the select to take it.
                                                    selElement.value = CStr(intPerIniReemb)

                                                    'perFinReemb
                                                    wbElementSel = wbBSPLink.Document.Window.Frames("principal").Document.GetElementById("P2")
                                                    selElement = wbElementSel.DomElement
                                                    ' The end period is set the same way on P2, from
                                                    ' intPerFinReemb.
                                                    selElement.value = CStr(intPerFinReemb)

                                                    'mesIniReemb
                                                    wbElementSel = wbBSPLink.Document.Window.Frames("principal").Document.GetElementById("M1")
                                                    selElement = wbElementSel.DomElement
                                                    ' Months are sent as two digits: 3 becomes "03", and
                                                    ' 11 stays "11".
                                                    If Len(CStr(intMesReemb)) = 1 Then
                                                        selElement.value = "0" & CStr(intMesReemb)
                                                    Else
                                                        selElement.value = CStr(intMesReemb)
                                                    End If

                                                    'mesFinReemb
                                                    wbElementSel = wbBSPLink.Document.Window.Frames("principal").Document.GetElementById("M2")
                                                    selElement = wbElementSel.DomElement
                                                    If Len(CStr(intMesReemb)) = 1 Then
                                                        selElement.value = "0" & CStr(intMesReemb)
                                                    Else
                                                        selElement.value = CStr(intMesReemb)
                                                    End If

                                                    'anioIniReemb
                                                    wbElementSel = wbBSPLink.Document.Window.Frames("principal").Document.GetElementById("A1")
                                                    wbInput = wbElementSel.DomElement
                                                    ' A1 and A2 both receive intAnioReemb, so the query
                                                    ' covers periods within a single year.
                                                    wbInput.value = CStr(intAnioReemb)

                                                    'anioFinReemb
                                                    wbElementSel = wbBSPLink.Document.Window.Frames("principal").Document.GetElementById("A2")
                                                    wbInput = wbElementSel.DomElement
                                                    wbInput.value = CStr(intAnioReemb)

                                                    'Checkbox "Incluir periodos borrados"
                                                    If bPerBorrados Then
                                                        wbElementSel = wbBSPLink.Document.Window.Frames("principal").Document.GetElementById("cleaned")
                                                        wbInput = wbElementSel.DomElement
                                                        ' The box is only ever ticked here, never cleared,
                                                        ' so a page that arrives with it ticked keeps it
                                                        ' ticked.
                                                        wbInput.checked = True
                                                    End If
                                                Else
                                                    ' Cancelling the dialog stops the browser and resets
                                                    ' the progress flags. Exit Sub leaves the form
                                                    ' unsubmitted.
                                                    wbBSPLink.Stop()
                                                    bNavegando = False
                                                    bMensaje = True
                                                    bActMsg = False
                                                    strMsgAct = ""
                                                    MessageBox.Show("Proceso detenido!", "PROCESO DETENIDO", MessageBoxButtons.OK, MessageBoxIcon.Information)
                                                    Exit Sub
                                                End If

                                            End If
                                        End If

                                        ' The submit input is matched by its English or Spanish
                                        ' value. Exit For keeps any later input from being
                                        ' touched.
                                        If wbInput.value = "Submit" Or wbInput.value = "Aceptar" Then
                                            ' click() on the input simulates a full click, default
                                            ' action included, while RaiseEvent only fires the
                                            ' handler. That is why this submit uses click().
                                            wbInput.click()
                                            Exit For
                                        End If
                                    Next
                                Catch ex As Exception

                                End Try

                            ' ACM branch, used when intListadoDe is 3. Its period dialog and
                            ' fields mirror the ADM branch, with the ACM option fragments.
                            Case Is = 3 'Acms
                                Try
                                    Dim wbCol As HtmlElementCollection
                                    Dim wbElement As HtmlElement
                                    Dim wbInput As mshtml.HTMLInputElement

                                    ' The frame's inputs are walked in page order, exactly as for
                                    ' ADMs.
                                    wbCol = wbBSPLink.Document.Window.Frames("principal").Document.GetElementsByTagName("input")
                                    For Each wbElement In wbCol
                                        wbInput = wbElement.DomElement

                                        ' The "acm" option is checked and its handler raised, the
                                        ' same way the ADM branch handles "adm".
                                        If wbInput.value = "acm" Then
                                            wbInput.checked = True
                                            wbElement.RaiseEvent("onclick")
                                        End If

                                        ' Here the pending option is checked whenever it is found,
                                        ' whether bAcmDisp is set or not. The period option is
                                        ' only considered for inputs that are not that pending
                                        ' option.
                                        If wbInput.value = "pnd" And InStr(1, wbInput.outerHTML, "opt_1_1") > 0 Then
                                            wbInput.checked = True
                                            wbElement.RaiseEvent("onclick")
                                        ElseIf bAcmPer Then
                                            ' The "opt_1_3" fragment picks the ACM period option,
                                            ' the counterpart of "opt_0_3" for ADMs.
                                            If wbInput.value = "bll" And InStr(1, wbInput.outerHTML, "opt_1_3") > 0 Then
                                                wbInput.checked = True
                                                wbElement.RaiseEvent("onclick")

                                                Dim frmPeriodosNav As frmPeriodos
                                                Dim wbElementSel As HtmlElement
                                                Dim selElement As mshtml.HTMLSelectElement

                                                frmPeriodosNav = New frmPeriodos
                                                ' As for ADMs, the handler waits here until the
                                                ' period dialog closes.
                                                frmPeriodosNav.ShowDialog()

                                                If frmPeriodosNav.DialogResult = DialogResult.OK Then
                                                    'perIniReemb
                                                    wbElementSel = wbBSPLink.Document.Window.Frames("principal").Document.GetElementById("P1")
                                                    selElement = wbElementSel.DomElement
                                                    selElement.value = CStr(intPerIniReemb)

                                                    'perFinReemb
                                                    wbElementSel = wbBSPLink.Document.Window.Frames("principal").Document.GetElementById("P2")
                                                    selElement = wbElementSel.DomElement
                                                    selElement.value = CStr(intPerFinReemb)

                                                    'mesIniReemb
                                                    wbElementSel = wbBSPLink.Document.Window.Frames("principal").Document.GetElementById("M1")
                                                    selElement = wbElementSel.DomElement
                                                    If Len(CStr(intMesReemb)) = 1 Then
                                                        selElement.value = "0" & CStr(intMesReemb)
                                                    Else
                                                        selElement.value = CStr(intMesReemb)
                                                    End If

                                                    'mesFinReemb
                                                    wbElementSel = wbBSPLink.Document.Window.Frames("principal").Document.GetElementById("M2")
                                                    selElement = wbElementSel.DomElement
                                                    If Len(CStr(intMesReemb)) = 1 Then
                                                        selElement.value = "0" & CStr(intMesReemb)
                                                    Else
                                                        selElement.value = CStr(intMesReemb)
                                                    End If

                                                    'anioIniReemb
                                                    wbElementSel = wbBSPLink.Document.Window.Frames("principal").Document.GetElementById("A1")
                                                    wbInput = wbElementSel.DomElement
                                                    wbInput.value = CStr(intAnioReemb)

                                                    'anioFinReemb
                                                    wbElementSel = wbBSPLink.Document.Window.Frames("principal").Document.GetElementById("A2")
                                                    wbInput = wbElementSel.DomElement
                                                    wbInput.value = CStr(intAnioReemb)

                                                    'Checkbox "Incluir periodos borrados"
                                                    If bPerBorrados Then
                                                        wbElementSel = wbBSPLink.Document.Window.Frames("principal").Document.GetElementById("cleaned")
                                                        wbInput = wbElementSel.DomElement
                                                        wbInput.checked = True
                                                    End If
                                                Else

                                                    ' Cancelling here resets the same flags as the ADM
                                                    ' cancel does and leaves the ACM form unsubmitted.
                                                    wbBSPLink.Stop()
                                                    bNavegando = False
                                                    bMensaje = True
                                                    bActMsg = False
                                                    strMsgAct = ""
                                                    MessageBox.Show("Proceso detenido!", "PROCESO DETENIDO", MessageBoxButtons.OK, MessageBoxIcon.Information)
                                                    Exit Sub
                                                End If
                                            End If
                                        End If

                                        ' The submit input is matched by its English or Spanish
                                        ' value, as in the ADM branch, and no input after it is
                                        ' touched.
                                        If wbInput.value = "Submit" Or wbInput.value = "Aceptar" Then
                                            wbInput.click()
                                            Exit For
                                        End If
                                    Next

                                Catch ex As Exception

                                End Try
                        End Select
                    End If
                End If

                ' Result pages are only parsed while some capture or update mode is active.
                If bActualizandoEst Or bReembolsosDisp Or bAdmDisp Or bAcmDisp Or bAdmPer Or bAcmPer Then
                    ' The listing type, not the mode flag, decides which result page is
                    ' recognised. With intListadoDe 1 only refund result pages are parsed, and
                    ' with 2 or 3 only the memo result page is.
                    Select Case intListadoDe
                        Case Is = 1 'Reembolsos
                            ' InStr is used, so the result page is recognised with or without
                            ' anything appended after refundsquery1.asp.
                            If InStr(e.Url.AbsoluteUri, "https://www.bsplink.iata.org/bsplink14/rfnd/query/refundsquery1.asp") > 0 Or InStr(e.Url.AbsoluteUri, "https://www.bsplink.iata.org/bsplink14b/rfnd/query/refundsquery1.asp") > 0 Then
                                ' This is set before a detail page is opened so that page's
                                ' completion goes to the Else branch. It is cleared again before
                                ' paging to the next result page and before every GoBack from a
                                ' detail page.
                                bNoNavegar = True
                                ' Update mode walks the rows of fgLis, while capture mode walks
                                ' the site's result table further down.
                                If bActualizandoEst Then
                                    'REEMBOLSOS A ACTUALIZAR

                                    For i As Integer = 1 To fgLis.Rows.Count - 1
                                        ' Column 3 holds the status text from ConsultaListado.
                                        ' Rejected rows, and rows with any other text, are never
                                        ' reopened. The loop starts at row 1, so it treats row 0
                                        ' as the only fixed row.
                                        If fgLis.GetData(i, 3) = "PENDIENTE" Or fgLis.GetData(i, 3) = "MODIFICADO POR AGENTE" Or fgLis.GetData(i, 3) = "BAJO REVISIÓN" Or fgLis.GetData(i, 3) = "APLICADO" Then
                                            ' The folio is the text after the first "/" in column
                                            ' 1, so "X/1234567" gives "1234567". A value with no
                                            ' "/" is used whole, because InStr returns 0 and Mid
                                            ' then starts at 1. strFoliosConsultados is a
                                            ' space-separated list searched for the whole folio.
                                            If InStr(1, " " & strFoliosConsultados & " ", " " & Trim(Mid(fgLis.GetData(i, 1), InStr(1, fgLis.GetData(i, 1), "/") + 1)) & " ") = 0 Then
                                                ' The Double in dblFolioConsultado is turned back
                                                ' into text by the detail branch to match the URL.
                                                ' The folio must read the same after that round trip
                                                ' (plain digits, no leading zeros, within Double
                                                ' precision), or the detail page opened here is not
                                                ' recognised.
                                                dblFolioConsultado = Trim(Mid(fgLis.GetData(i, 1), InStr(1, fgLis.GetData(i, 1), "/") + 1))
                                                ' The list receives the Double's text, while the
                                                ' test above used the trimmed grid text. For
                                                ' plain-digit folios both read the same, so the row
                                                ' counts as visited on the next pass.
                                                If Len(strFoliosConsultados) > 0 Then
                                                    strFoliosConsultados &= " " & dblFolioConsultado
                                                Else
                                                    strFoliosConsultados = dblFolioConsultado
                                                End If
                                                ' The detail page opens inside the "principal"
                                                ' frame, on the host of the result page that was
                                                ' just parsed.
                                                If InStr(e.Url.AbsoluteUri, "bsplink14b") = 0 Then
                                                    wbBSPLink.Document.Window.Frames("principal").Navigate("https://www.bsplink.iata.org/bsplink14/rfnd/detail.asp?doc=" & Trim(Mid(fgLis.GetData(i, 1), InStr(1, fgLis.GetData(i, 1), "/") + 1)))
                                                Else
                                                    wbBSPLink.Document.Window.Frames("principal").Navigate("https://www.bsplink.iata.org/bsplink14b/rfnd/detail.asp?doc=" & Trim(Mid(fgLis.GetData(i, 1), InStr(1, fgLis.GetData(i, 1), "/") + 1)))
                                                End If
                                                ' Exit Select leaves the Select Case on
                                                ' intListadoDe. Only one detail page is opened per
                                                ' result-page load, and the completion block below
                                                ' is skipped while any row remains.
                                                Exit Select
                                            End If
                                        End If
                                    Next

                                    ' This is reached only when every open row has been visited.
                                    ' The list is rebuilt, message 3 is raised, and all update
                                    ' state is cleared so the next run starts with an empty
                                    ' visited list.
                                    ListadoReembolsos()
                                    ' The grid has just been requeried so the new statuses show.
                                    ' Message numbers set by this handler: 1 for errors and the
                                    ' session limit, 2 for the end of a refund capture, 3 for the
                                    ' end of a status update, 4 for ADMs and 5 for ACMs.
                                    intNumMsg = 3
                                    bMensaje = True
                                    bActMsg = False
                                    strMsgAct = ""
                                    bActualizandoEst = False
                                    bNoNavegar = False
                                    bNavegando = False
                                    strFoliosConsultados = ""
                                ElseIf bReembolsosDisp Then
                                    ' Every read below goes through the "principal" frame's
                                    ' document by way of this With block.
                                    With wbBSPLink.Document.Window.Frames("principal")
                                        Dim innerHTML As String
                                        Dim wbWinElement As HtmlElement
                                        Dim wbTable As mshtml.IHTMLTable
                                        Dim wbRow As mshtml.IHTMLTableRow
                                        Dim wbCell As mshtml.IHTMLTableCell
                                        Dim wbHtmlCell As mshtml.HTMLTableCell
                                        Dim foliodetail As String
                                        Dim Conectado As Boolean

                                        ' The whole frame body is searched as text. Labels exist
                                        ' in Spanish and English, and whichever pager text matches
                                        ' sets Conectado, which later picks the caption written
                                        ' into BSCROLL.
                                        innerHTML = .Document.Body.OuterHtml
                                        ' Conectado starts False, so a page with no recognised
                                        ' label keeps the Spanish caption for BSCROLL.
                                        Conectado = False

                                        ' The marker includes intPagina, so it only matches when
                                        ' the page shown is the page this run expects. Otherwise
                                        ' the result is handled as a single page.
                                        If InStr(1, innerHTML, "Página&nbsp;" & intPagina & "&nbsp;de&nbsp;") > 0 Then
                                            Conectado = False
                                            ' The 3 characters after the pager marker are read and
                                            ' "<" is dropped, so at most 999 pages are read. For
                                            ' example, "de&nbsp;12</TD>" yields "12<" and then
                                            ' "12". A non-numeric result skips the count parsing
                                            ' and leaves intPaginas at its previous value.
                                            strPaginas = Trim(Replace(Mid(innerHTML, InStr(1, innerHTML, "Página&nbsp;" & intPagina & "&nbsp;de&nbsp;") + Len("Página&nbsp;" & intPagina & "&nbsp;de&nbsp;"), 3), "<", ""))
                                            If IsNumeric(strPaginas) Then
                                                ' The page count text is converted implicitly, so
                                                ' "12" becomes 12.
                                                intPaginas = strPaginas
                                                ' The record count follows "Registros Leídos&nbsp;",
                                                ' whose 22 characters are skipped, and runs to the
                                                ' next "&". For example, "Registros
                                                ' Leídos&nbsp;245&nbsp;" gives 245. A non-numeric
                                                ' count leaves intReembDispTot unchanged.
                                                strPaginas = Mid(innerHTML, InStr(1, innerHTML, "Registros Leídos&nbsp;") + 22)
                                                strPaginas = Mid(strPaginas, 1, InStr(1, strPaginas, "&") - 1)
                                                If IsNumeric(strPaginas) Then intReembDispTot = strPaginas
                                            Else
                                                ' GoTo skips the record-count parse and leaves
                                                ' intPaginas unchanged, going straight to the table
                                                ' scan.
                                                GoTo NoPaginasReemb
                                            End If
                                        ElseIf InStr(1, innerHTML, "Page&nbsp;" & intPagina & "&nbsp;of&nbsp;") > 0 Then
                                            ' The English pager sets Conectado, so BSCROLL later
                                            ' receives "Page" plus the next page number.
                                            Conectado = True
                                            strPaginas = Trim(Replace(Mid(innerHTML, InStr(1, innerHTML, "Page&nbsp;" & intPagina & "&nbsp;of&nbsp;") + Len("Page&nbsp;" & intPagina & "&nbsp;of&nbsp;"), 3), "<", ""))
                                            If IsNumeric(strPaginas) Then
                                                intPaginas = strPaginas
                                                ' Same rule as the Spanish label, with "Found
                                                ' Records&nbsp;", which is 19 characters long.
                                                strPaginas = Mid(innerHTML, InStr(1, innerHTML, "Found Records&nbsp;") + 19)
                                                strPaginas = Mid(strPaginas, 1, InStr(1, strPaginas, "&") - 1)
                                                If IsNumeric(strPaginas) Then intReembDispTot = strPaginas
                                            Else
                                                GoTo NoPaginasReemb
                                            End If
                                        Else
                                            ' No pager text means a single page. The count then
                                            ' comes from whichever label is present; if neither
                                            ' label is present, intReembDispTot keeps its earlier
                                            ' value.
                                            intPaginas = 1
                                            ' With no pager, the Spanish label is tried first and
                                            ' the English one second; the first match also fixes
                                            ' the BSCROLL caption language.
                                            If InStr(1, innerHTML, "Registros Leídos&nbsp;") > 0 Then
                                                Conectado = False
                                                strPaginas = Mid(innerHTML, InStr(1, innerHTML, "Registros Leídos&nbsp;") + 22)
                                                strPaginas = Mid(strPaginas, 1, InStr(1, strPaginas, "&") - 1)
                                                If IsNumeric(strPaginas) Then intReembDispTot = strPaginas
                                            ElseIf InStr(1, innerHTML, "Found Records&nbsp;") > 0 Then
                                                Conectado = True
                                                strPaginas = Mid(innerHTML, InStr(1, innerHTML, "Found Records&nbsp;") + 19)
                                                strPaginas = Mid(strPaginas, 1, InStr(1, strPaginas, "&") - 1)
                                                If IsNumeric(strPaginas) Then intReembDispTot = strPaginas
                                            End If
                                        End If

' Reached either by falling through or by the GoTo above when the page count is not numeric. In
' the GoTo case intPaginas still holds its value from an earlier page, which is 1 at the start of
' a run.
NoPaginasReemb:


                                        ' Although written as a loop, each pass normally ends with
                                        ' Exit Select, either after opening one detail page or
                                        ' after clicking to the next page. It only repeats in
                                        ' place when the BSCROLL step throws. By then intPagina
                                        ' has already advanced, so the same table is rescanned,
                                        ' all of it now visited, until intPagina passes
                                        ' intPaginas.
                                        While intPagina <= intPaginas
                                            ' pg_table holds the result rows. If the page has no
                                            ' element with that id, wbWinElement is Nothing,
                                            ' DomElement throws, and the outer Catch ends the run.
                                            wbWinElement = .Document.GetElementById("pg_table")
                                            wbTable = wbWinElement.DomElement
                                            ' rows.length includes the header row, hence the minus
                                            ' one. This figure becomes the total in the progress
                                            ' message only when no count label was read.
                                            intReembDisp = wbTable.rows.length - 1
                                            If intReembDispTot = 0 Then
                                                intReembDispTot = intReembDisp
                                            End If
                                            ' Row 0 is the header and is skipped, and of each data
                                            ' row only the first cell is read.
                                            For Each wbRow In wbTable.rows
                                                If wbRow.rowIndex > 0 Then
                                                    For Each wbCell In wbRow.cells
                                                        wbHtmlCell = wbCell
                                                        If wbHtmlCell.cellIndex = 0 Then
                                                            ' The folio is cut from the first cell's HTML
                                                            ' between "value=" and "name=". When that text is
                                                            ' not numeric, as with "value=1234567 type=radio
                                                            ' name=doc", it is cut again at "type=" to give
                                                            ' "1234567". If no "name=" follows "value=", Mid
                                                            ' gets a negative length and throws.
                                                            foliodetail = Mid(wbHtmlCell.innerHTML, InStr(1, wbHtmlCell.innerHTML, "value=") + 6)
                                                            foliodetail = Trim(Mid(foliodetail, 1, InStr(1, foliodetail, "name=") - 1))
                                                            If Not IsNumeric(foliodetail) Then foliodetail = Trim(Mid(foliodetail, 1, InStr(1, foliodetail, "type=") - 1))
                                                            ' This assignment runs for every first cell, visited
                                                            ' or not. On a page with nothing left to open, it
                                                            ' ends up holding the last row's folio.
                                                            dblFolioConsultado = foliodetail
                                                            ' Only folios not yet in strFoliosConsultados are
                                                            ' opened. The list lasts across page loads, which is
                                                            ' how the scan resumes where it stopped after each
                                                            ' GoBack.
                                                            If InStr(1, " " & strFoliosConsultados & " ", " " & foliodetail & " ") = 0 Then
                                                                ' intReembProc grows by one for each detail opened
                                                                ' and supplies the "n" of the progress text below.
                                                                intReembProc += 1
                                                                If Len(strFoliosConsultados) > 0 Then
                                                                    strFoliosConsultados &= " " & foliodetail
                                                                Else
                                                                    strFoliosConsultados = foliodetail
                                                                End If

                                                                ' strMsgAct and bActMsg are set together here and
                                                                ' cleared together when the run ends.
                                                                strMsgAct = "Obteniendo reembolsos disponibles en BSPLink (" & intReembProc & " de " & intReembDispTot & ")"
                                                                bActMsg = True

                                                                If InStr(e.Url.AbsoluteUri, "bsplink14b") = 0 Then
                                                                    ' The detail address is built from foliodetail, the
                                                                    ' same text that went into the visited list.
                                                                    wbBSPLink.Document.Window.Frames("principal").Navigate("https://www.bsplink.iata.org/bsplink14/rfnd/detail.asp?doc=" & foliodetail)
                                                                Else
                                                                    wbBSPLink.Document.Window.Frames("principal").Navigate("https://www.bsplink.iata.org/bsplink14b/rfnd/detail.asp?doc=" & foliodetail)
                                                                End If
                                                                ' As in the update branch, Exit Select leaves the
                                                                ' Select Case on intListadoDe and also ends the
                                                                ' While, so the page stops being scanned once one
                                                                ' detail is opened.
                                                                Exit Select
                                                            End If
                                                        End If
                                                    Next
                                                End If
                                            Next
                                            ' Once every row on this page has been visited,
                                            ' BSCROLL receives "Página" or "Page" followed by the
                                            ' next page number, e.g. "Page2", and is clicked.
                                            ' bNoNavegar is cleared first so the next result page
                                            ' is parsed in this branch. If BSCROLL is absent or
                                            ' not an input, the exception is swallowed and the
                                            ' loop goes on with the increased page number.
                                            intPagina += 1
                                            wbWinElement = .Document.GetElementById("BSCROLL")
                                            Try
                                                Dim wbInput As mshtml.HTMLInputElement

                                                wbInput = wbWinElement.DomElement
                                                ' The caption language follows whichever pager or
                                                ' label was recognised on this page.
                                                If Not Conectado Then
                                                    wbInput.value = "Página" & intPagina
                                                Else
                                                    wbInput.value = "Page" & intPagina
                                                End If
                                                bNoNavegar = False
                                                wbInput.click()
                                                Exit Select
                                            Catch ex As Exception

                                            End Try
                                        End While

                                        ' All pages are done: message 2 is raised, and the paging
                                        ' counters and visited list are reset so a later run
                                        ' starts at page 1.
                                        If intPagina > intPaginas Then
                                            ' Reaching this point means every page was scanned
                                            ' with nothing left to open. intNumMsg and bMensaje
                                            ' are set together.
                                            intNumMsg = 2
                                            bMensaje = True
                                            bActMsg = False
                                            strMsgAct = ""
                                            ' Clearing bReembolsosDisp stops later result pages
                                            ' from being parsed, because the result block only
                                            ' runs while some mode flag is set.
                                            bReembolsosDisp = False
                                            bNoNavegar = False
                                            bNavegando = False
                                            strFoliosConsultados = ""
                                            ' The pager goes back to page 1 of 1, so the next
                                            ' capture run starts its marker search at page 1.
                                            intPagina = 1
                                            intPaginas = 1
                                        End If
                                    End With
                                End If
                            End If
                        ' ADM result page. Unlike the refund result page it is matched by its
                        ' exact address, so a result address with anything appended does not enter
                        ' this branch.
                        Case Is = 2 'Adms
                            If e.Url.AbsoluteUri = "https://www.bsplink.iata.org/bsplink14/acdm/acdm_query_result.asp" Or e.Url.AbsoluteUri = "https://www.bsplink.iata.org/bsplink14b/acdm/acdm_query_result.asp" Then
                                ' bNoNavegar is set before the capture flags are tested. On an ADM
                                ' listing, every later document therefore goes to the detail
                                ' branch until something clears the flag.
                                bNoNavegar = True
                                ' bAdmDisp and bAdmPer both lead to parsing. When the run ends,
                                ' only bAdmDisp is cleared.
                                If bAdmDisp Or bAdmPer Then
                                    With wbBSPLink.Document.Window.Frames("principal")
                                        Dim innerHTML As String
                                        Dim wbWinElement As HtmlElement
                                        Dim wbTable As mshtml.IHTMLTable
                                        Dim wbRow As mshtml.IHTMLTableRow
                                        Dim wbCell As mshtml.IHTMLTableCell
                                        Dim wbHtmlCell As mshtml.HTMLTableCell
                                        Dim foliodetail As String
                                        Dim Conectado As Boolean

                                        ' As for refunds, the frame body is searched as text for
                                        ' the pager and count labels.
                                        innerHTML = .Document.Body.OuterHtml
                                        Conectado = False

                                        ' Pager parsing follows the refund rules. The marker
                                        ' includes intPagina, at most 3 characters give the page
                                        ' count, and the record count follows its label.
                                        If InStr(1, innerHTML, "Página&nbsp;" & intPagina & "&nbsp;de&nbsp;") > 0 Then
                                            Conectado = False
                                            strPaginas = Trim(Replace(Mid(innerHTML, InStr(1, innerHTML, "Página&nbsp;" & intPagina & "&nbsp;de&nbsp;") + Len("Página&nbsp;" & intPagina & "&nbsp;de&nbsp;"), 3), "<", ""))
                                            If IsNumeric(strPaginas) Then
                                                intPaginas = strPaginas
                                                strPaginas = Mid(innerHTML, InStr(1, innerHTML, "Registros Leídos&nbsp;") + 22)
                                                strPaginas = Mid(strPaginas, 1, InStr(1, strPaginas, "&") - 1)
                                                If IsNumeric(strPaginas) Then intAdmDispTot = strPaginas
                                            Else
                                                ' A non-numeric page count skips the count parse and
                                                ' goes straight to the table scan.
                                                GoTo NoPaginasAdm
                                            End If
                                        ElseIf InStr(1, innerHTML, "Page&nbsp;" & intPagina & "&nbsp;of&nbsp;") > 0 Then
                                            Conectado = True
                                            strPaginas = Trim(Replace(Mid(innerHTML, InStr(1, innerHTML, "Page&nbsp;" & intPagina & "&nbsp;of&nbsp;") + Len("Page&nbsp;" & intPagina & "&nbsp;of&nbsp;"), 3), "<", ""))
                                            If IsNumeric(strPaginas) Then
                                                intPaginas = strPaginas
                                                strPaginas = Mid(innerHTML, InStr(1, innerHTML, "Found Records&nbsp;") + 19)
                                                strPaginas = Mid(strPaginas, 1, InStr(1, strPaginas, "&") - 1)
                                                If IsNumeric(strPaginas) Then intAdmDispTot = strPaginas
                                            Else
                                                GoTo NoPaginasAdm
                                            End If
                                        Else
                                            ' Without a pager the result is treated as one page,
                                            ' whatever the earlier value of intPaginas.
                                            intPaginas = 1
                                            If InStr(1, innerHTML, "Registros Leídos&nbsp;") > 0 Then
                                                Conectado = False
                                                ' On single-page memo results, the count is read
                                                ' from the p_regnum element rather than from the
                                                ' text after the label.
                                                strPaginas = .Document.GetElementById("p_regnum").OuterText
                                                If IsNumeric(strPaginas) Then intAdmDispTot = strPaginas
                                            ElseIf InStr(1, innerHTML, "Found Records&nbsp;") > 0 Then
                                                Conectado = True
                                                strPaginas = .Document.GetElementById("p_regnum").OuterText
                                                If IsNumeric(strPaginas) Then intAdmDispTot = strPaginas
                                            End If

                                        End If

' Reached after the count parse, or directly when the page count was not numeric.
NoPaginasAdm:

                                        ' The scan and the paging follow the refund loop. Each
                                        ' pass ends by opening one memo detail or by clicking to
                                        ' the next page.
                                        While intPagina <= intPaginas
                                            wbWinElement = .Document.GetElementById("pg_table")
                                            wbTable = wbWinElement.DomElement
                                            intAdmDisp = wbTable.rows.length - 1
                                            If intAdmDispTot = 0 Then
                                                intAdmDispTot = intAdmDisp
                                            End If
                                            For Each wbRow In wbTable.rows
                                                If wbRow.rowIndex > 0 Then
                                                    For Each wbCell In wbRow.cells
                                                        wbHtmlCell = wbCell
                                                        If wbHtmlCell.cellIndex = 0 Then
                                                            ' The folio is cut between "value=", whose 6
                                                            ' characters are skipped, and "name=". For example
                                                            ' "value=1234567 name=doc" gives "1234567".
                                                            foliodetail = Mid(wbHtmlCell.innerHTML, InStr(1, wbHtmlCell.innerHTML, "value=") + 6)
                                                            ' Unlike refunds, there is no "type=" retry here, so
                                                            ' the text between "value=" and "name=" must be the
                                                            ' folio itself.
                                                            foliodetail = Trim(Mid(foliodetail, 1, InStr(1, foliodetail, "name=") - 1))
                                                            ' Both forms of the folio are kept, because the
                                                            ' detail branch accepts a URL built from either one.
                                                            dblFolioConsultado = foliodetail
                                                            strFolioConsultado = foliodetail
                                                            If InStr(1, " " & strFoliosConsultados & " ", " " & foliodetail & " ") = 0 Then
                                                                ' intAdmProc counts the detail pages opened and
                                                                ' supplies the "n" of the ADM progress text.
                                                                intAdmProc += 1
                                                                If Len(strFoliosConsultados) > 0 Then
                                                                    strFoliosConsultados &= " " & foliodetail
                                                                Else
                                                                    strFoliosConsultados = foliodetail
                                                                End If

                                                                strMsgAct = "Obteniendo ADM's disponibles en BSPLink (" & intAdmProc & " de " & intAdmDispTot & ")"
                                                                bActMsg = True

                                                                ' ADM and ACM details share acdm_detail.asp, opened
                                                                ' on the host of the result page.
                                                                If InStr(e.Url.AbsoluteUri, "bsplink14b") = 0 Then
                                                                    wbBSPLink.Document.Window.Frames("principal").Navigate("https://www.bsplink.iata.org/bsplink14/acdm/acdm_detail.asp?doc=" & foliodetail)
                                                                Else
                                                                    wbBSPLink.Document.Window.Frames("principal").Navigate("https://www.bsplink.iata.org/bsplink14b/acdm/acdm_detail.asp?doc=" & foliodetail)
                                                                End If
                                                                ' Exit Select leaves the Select Case on intListadoDe
                                                                ' and the While, so one memo detail opens per
                                                                ' result-page load.
                                                                Exit Select
                                                            End If
                                                        End If
                                                    Next
                                                End If
                                            Next

                                            intPagina += 1
                                            wbWinElement = .Document.GetElementById("BSCROLL")
                                            Try
                                                Dim wbInput As mshtml.HTMLInputElement

                                                wbInput = wbWinElement.DomElement
                                                If Not Conectado Then
                                                    wbInput.value = "Página" & intPagina
                                                Else
                                                    wbInput.value = "Page" & intPagina
                                                End If
                                                ' bNoNavegar is cleared before the click, so the
                                                ' next ADM result page is parsed here again.
                                                bNoNavegar = False
                                                wbInput.click()
                                                Exit Select
                                            Catch ex As Exception

                                            End Try

                                        End While

                                        ' All pages are done: message 4 is raised, and the folio
                                        ' fields, visited list and paging counters are reset.
                                        If intPagina > intPaginas Then
                                            intNumMsg = 4
                                            bMensaje = True
                                            bActMsg = False
                                            strMsgAct = ""
                                            ' Only bAdmDisp is cleared here; bAdmPer keeps
                                            ' whatever value it had during the run.
                                            bAdmDisp = False
                                            bNoNavegar = False
                                            bNavegando = False
                                            ' Both folio fields are emptied, so the detail branch
                                            ' matches no address until a new folio is chosen.
                                            strFolioConsultado = ""
                                            dblFolioConsultado = 0
                                            strFoliosConsultados = ""
                                            intPagina = 1
                                            intPaginas = 1
                                        End If
                                    End With
                                End If
                            End If

                        ' ACM result page, handled like the ADM one but with the ACM counters and
                        ' message 5.
                        Case Is = 3 'Acms
                            If e.Url.AbsoluteUri = "https://www.bsplink.iata.org/bsplink14/acdm/acdm_query_result.asp" Or e.Url.AbsoluteUri = "https://www.bsplink.iata.org/bsplink14b/acdm/acdm_query_result.asp" Then
                                bNoNavegar = True
                                ' bAcmDisp or bAcmPer turns on parsing; otherwise the page only
                                ' sets bNoNavegar.
                                If bAcmDisp Or bAcmPer Then
                                    With wbBSPLink.Document.Window.Frames("principal")
                                        Dim innerHTML As String
                                        Dim wbWinElement As HtmlElement
                                        Dim wbTable As mshtml.IHTMLTable
                                        Dim wbRow As mshtml.IHTMLTableRow
                                        Dim wbCell As mshtml.IHTMLTableCell
                                        Dim wbHtmlCell As mshtml.HTMLTableCell
                                        Dim foliodetail As String
                                        Dim Conectado As Boolean

                                        innerHTML = .Document.Body.OuterHtml
                                        Conectado = False

                                        ' Same pager rules as the ADM branch, with the total going
                                        ' to intAcmDispTot.
                                        If InStr(1, innerHTML, "Página&nbsp;" & intPagina & "&nbsp;de&nbsp;") > 0 Then
                                            Conectado = False
                                            strPaginas = Trim(Replace(Mid(innerHTML, InStr(1, innerHTML, "Página&nbsp;" & intPagina & "&nbsp;de&nbsp;") + Len("Página&nbsp;" & intPagina & "&nbsp;de&nbsp;"), 3), "<", ""))
                                            If IsNumeric(strPaginas) Then
                                                intPaginas = strPaginas
                                                strPaginas = Mid(innerHTML, InStr(1, innerHTML, "Registros Leídos&nbsp;") + 22)
                                                strPaginas = Mid(strPaginas, 1, InStr(1, strPaginas, "&") - 1)
                                                If IsNumeric(strPaginas) Then intAcmDispTot = strPaginas
                                            Else
                                                GoTo NoPaginasAcm
                                            End If
                                        ElseIf InStr(1, innerHTML, "Page&nbsp;" & intPagina & "&nbsp;of&nbsp;") > 0 Then
                                            Conectado = True
                                            strPaginas = Trim(Replace(Mid(innerHTML, InStr(1, innerHTML, "Page&nbsp;" & intPagina & "&nbsp;of&nbsp;") + Len("Page&nbsp;" & intPagina & "&nbsp;of&nbsp;"), 3), "<", ""))
                                            If IsNumeric(strPaginas) Then
                                                intPaginas = strPaginas
                                                strPaginas = Mid(innerHTML, InStr(1, innerHTML, "Found Records&nbsp;") + 19)
                                                strPaginas = Mid(strPaginas, 1, InStr(1, strPaginas, "&") - 1)
                                                If IsNumeric(strPaginas) Then intAcmDispTot = strPaginas
                                            Else
                                                GoTo NoPaginasAcm
                                            End If
                                        Else
                                            intPaginas = 1
                                            If InStr(1, innerHTML, "Registros Leídos&nbsp;") > 0 Then
                                                Conectado = False
                                                ' As for ADMs, a single ACM page reads its record
                                                ' count from the p_regnum element.
                                                strPaginas = .Document.GetElementById("p_regnum").OuterText
                                                If IsNumeric(strPaginas) Then intAcmDispTot = strPaginas
                                            ElseIf InStr(1, innerHTML, "Found Records&nbsp;") > 0 Then
                                                Conectado = True
                                                strPaginas = .Document.GetElementById("p_regnum").OuterText
                                                If IsNumeric(strPaginas) Then intAcmDispTot = strPaginas
                                            End If
                                        End If

' Reached after the count parse, or directly from either GoTo when the page count was not numeric.
NoPaginasAcm:


                                        ' The same scan-and-page loop as for ADMs, feeding the ACM
                                        ' counters.
                                        While intPagina <= intPaginas
                                            wbWinElement = .Document.GetElementById("pg_table")
                                            wbTable = wbWinElement.DomElement
                                            intAcmDisp = wbTable.rows.length - 1
                                            If intAcmDispTot = 0 Then
                                                intAcmDispTot = intAcmDisp
                                            End If
                                            For Each wbRow In wbTable.rows
                                                If wbRow.rowIndex > 0 Then
                                                    For Each wbCell In wbRow.cells
                                                        wbHtmlCell = wbCell
                                                        If wbHtmlCell.cellIndex = 0 Then
                                                            ' The folio is cut as in the ADM branch, between
                                                            ' "value=" and "name=", with no further retry.
                                                            foliodetail = Mid(wbHtmlCell.innerHTML, InStr(1, wbHtmlCell.innerHTML, "value=") + 6)
                                                            foliodetail = Trim(Mid(foliodetail, 1, InStr(1, foliodetail, "name=") - 1))
                                                            dblFolioConsultado = foliodetail
                                                            strFolioConsultado = foliodetail
                                                            If InStr(1, " " & strFoliosConsultados & " ", " " & foliodetail & " ") = 0 Then
                                                                ' intAcmProc supplies the "n" of the ACM progress
                                                                ' text.
                                                                intAcmProc += 1
                                                                If Len(strFoliosConsultados) > 0 Then
                                                                    strFoliosConsultados &= " " & foliodetail
                                                                Else
                                                                    strFoliosConsultados = foliodetail
                                                                End If

                                                                strMsgAct = "Obteniendo ACM's disponibles en BSPLink (" & intAcmProc & " de " & intAcmDispTot & ")"
                                                                bActMsg = True

                                                                ' The ACM detail is opened on the same host as the
                                                                ' result page.
                                                                If InStr(e.Url.AbsoluteUri, "bsplink14b") = 0 Then
                                                                    wbBSPLink.Document.Window.Frames("principal").Navigate("https://www.bsplink.iata.org/bsplink14/acdm/acdm_detail.asp?doc=" & foliodetail)
                                                                Else
                                                                    wbBSPLink.Document.Window.Frames("principal").Navigate("https://www.bsplink.iata.org/bsplink14b/acdm/acdm_detail.asp?doc=" & foliodetail)
                                                                End If
                                                                Exit Select
                                                            End If
                                                        End If
                                                    Next
                                                End If
                                            Next
                                            intPagina += 1
                                            wbWinElement = .Document.GetElementById("BSCROLL")
                                            Try
                                                Dim wbInput As mshtml.HTMLInputElement

                                                wbInput = wbWinElement.DomElement
                                                If Not Conectado Then
                                                    wbInput.value = "Página" & intPagina
                                                Else
                                                    wbInput.value = "Page" & intPagina
                                                End If
                                                ' bNoNavegar is cleared before BSCROLL is clicked,
                                                ' so the next ACM result page comes back through
                                                ' this branch.
                                                bNoNavegar = False
                                                wbInput.click()
                                                Exit Select
                                            Catch ex As Exception

                                            End Try
                                        End While

                                        If intPagina > intPaginas Then
                                            ' Message 5 marks the end of an ACM capture. Of the
                                            ' ACM flags, only bAcmDisp is cleared.
                                            intNumMsg = 5
                                            bMensaje = True
                                            bActMsg = False
                                            strMsgAct = ""
                                            bAcmDisp = False
                                            bNoNavegar = False
                                            bNavegando = False
                                            strFolioConsultado = ""
                                            dblFolioConsultado = 0
                                            strFoliosConsultados = ""
                                            intPagina = 1
                                            intPaginas = 1

                                        End If
                                    End With
                                End If
                            End If
                    End Select
                End If
            Else

                'PÁGINA DETALLE REEMB
                Select Case intListadoDe
                    ' Refund detail page. It is only handled while bNoNavegar is True, which the
                    ' result page set before opening it.
                    Case Is = 1 'Reembolsos
                        ' Only the detail URL built from dblFolioConsultado is accepted, so a page
                        ' is processed only when it is the one this run opened.
                        If e.Url.AbsoluteUri = "https://www.bsplink.iata.org/bsplink14/rfnd/detail.asp?doc=" & dblFolioConsultado Or e.Url.AbsoluteUri = "https://www.bsplink.iata.org/bsplink14b/rfnd/detail.asp?doc=" & dblFolioConsultado Then
                            ' Every read below uses the "principal" frame, where the detail page
                            ' was loaded.
                            With wbBSPLink.Document.Window.Frames("principal")
                                Dim tarCash, tarTC1, tarTC2, tarGross, tarUtilizada, tarComision, tarImpuestos, porComision, porPenalidad, penalidad As Double

                                Dim innerHTML, tmpString As String
                                Dim intStatus As Integer
                                Dim strPeriodo As String

                                ' The whole frame body is searched as text, and each amount is
                                ' found by the label in front of it.
                                innerHTML = .Document.Body.OuterHtml

                                ' Update mode only rewrites amounts, status and period of an
                                ' existing row; nothing is inserted.
                                If bActualizandoEst Then
                                    ' Every amount starts at 0 on each page, so a label missing
                                    ' from this page gives 0 and not the previous refund's value.
                                    tarCash = 0 : tarTC1 = 0 : tarGross = 0 : tarUtilizada = 0 : tarComision = 0 : porComision = 0 : penalidad = 0 : porPenalidad = 0 : tarTC2 = 0 : tarImpuestos = 0

                                    'STATUS DEL REEMBOLSO
                                    strPeriodo = ""
                                    ' The status text runs from after "Status: " to the next "<".
                                    ' It maps to 1 for pending or draft, 2 for authorised, 3 for
                                    ' modified by agent (Spanish text only), 4 for rejected and 5
                                    ' for under investigation. Any other text is stored as 1.
                                    tmpString = Mid(innerHTML, InStr(1, innerHTML, "Status: ") + 8)
                                    ' Cutting at the next "<" leaves only the status word. For
                                    ' example "Status: Authorised</B>" yields "Authorised", which
                                    ' UCase turns into "AUTHORISED" and then status 2.
                                    tmpString = Mid(tmpString, 1, InStr(1, tmpString, "<") - 1)
                                    Select Case UCase(tmpString)
                                        Case "AUTHORISED", "AUTORIZADO"
                                            intStatus = 2
                                        Case "DRAFT", "PENDING", "PENDIENTE"
                                            intStatus = 1
                                        Case "MODIFICADO POR EL AGENTE"
                                            intStatus = 3
                                        Case "REJECTED", "RECHAZADO"
                                            intStatus = 4
                                        Case "UNDER INVESTIGATION", "BAJO REVISIÓN"
                                            intStatus = 5
                                        Case Else
                                            intStatus = 1
                                    End Select

                                    'TARIFA CASH
                                    tmpString = Mid(innerHTML, InStr(1, innerHTML, "Cash Amount:") + 22)
                                    ' The label "Cash Amount:" is 12 characters long, so the
                                    ' offset of 22 also skips the 10 characters that follow it.
                                    ' The amount is the text up to the next "<", and non-numeric
                                    ' text gives 0.
                                    If IsNumeric(Trim(Mid(tmpString, 1, InStr(1, tmpString, "<") - 1))) Then
                                        tarCash = Trim(Mid(tmpString, 1, InStr(1, tmpString, "<") - 1))
                                    Else
                                        tarCash = 0
                                    End If

                                    'TARIFA CARGADA A TC (SOLO COMISIONABLES: C.A., CA, VI Y DC)
                                    If InStr(1, Mid(innerHTML, InStr(1, innerHTML, "Card Type") + 106, 2), "AX") > 0 Or InStr(1, Mid(innerHTML, InStr(1, innerHTML, "Card Type") + 106, 2), "CA") > 0 Or InStr(1, Mid(innerHTML, InStr(1, innerHTML, "Card Type") + 106, 2), "VI") > 0 Or InStr(1, Mid(innerHTML, InStr(1, innerHTML, "Card Type") + 106, 2), "TP") > 0 Or InStr(1, Mid(innerHTML, InStr(1, innerHTML, "Card Type") + 106, 2), "DC") > 0 Then
                                        ' Only reached when the two characters 106 positions after
                                        ' "Card Type" contain AX, CA, VI, TP or DC.
                                        Dim tipoTC, panTC, panTC_bash As String
                                        tipoTC = Mid(innerHTML, InStr(1, innerHTML, "Card Type") + 106, 2)
                                        panTC = Mid(innerHTML, InStr(1, innerHTML, "Card Type") + 106)
                                        panTC = Mid(panTC, 14)
                                        ' panTC drops the first 13 characters after the card code,
                                        ' and panTC_bash drops 13 more, so it starts 26 characters
                                        ' after the card code.
                                        panTC_bash = Mid(panTC, 14)
                                        panTC = Trim(Mid(panTC, 1, InStr(1, panTC, "<") - 1))
                                        ' Two "<TD>" tags, 4 characters each, are stepped over,
                                        ' and the card amount is the text up to the next "<".
                                        panTC_bash = Mid(panTC_bash, InStr(1, panTC_bash, "<TD>") + 4)
                                        panTC_bash = Mid(panTC_bash, InStr(1, panTC_bash, "<TD>") + 4)
                                        If IsNumeric(Trim(Mid(panTC_bash, 1, InStr(1, panTC_bash, "<") - 1))) Then
                                            ' The card amount becomes reemb_monto_tc_uno. Without
                                            ' a matching card type it stays 0.
                                            tarTC1 = Trim(Mid(panTC_bash, 1, InStr(1, panTC_bash, "<") - 1))
                                        Else
                                            tarTC1 = 0
                                        End If
                                    End If

                                    'TARIFA GROSS
                                    tmpString = Mid(innerHTML, InStr(1, innerHTML, "GROSS FARE") + 10)
                                    ' "class=money>" is 12 characters, so the offset lands on the
                                    ' first money cell after the label. The label's own offset
                                    ' only sets where the search starts.
                                    tmpString = Mid(tmpString, InStr(1, tmpString, "class=money>") + 12)
                                    If IsNumeric(Trim(Mid(tmpString, 1, InStr(1, tmpString, "<") - 1))) Then
                                        tarGross = Trim(Mid(tmpString, 1, InStr(1, tmpString, "<") - 1))
                                    Else
                                        tarGross = 0
                                    End If

                                    'TARIFA UTILIZADA
                                    tmpString = Mid(innerHTML, InStr(1, innerHTML, "Less Gross Fare Used") + 20)
                                    ' "Less Gross Fare Used" is 20 characters long, and the used
                                    ' fare is the first money cell after it.
                                    tmpString = Mid(tmpString, InStr(1, tmpString, "class=money>") + 12)
                                    If IsNumeric(Trim(Mid(tmpString, 1, InStr(1, tmpString, "<") - 1))) Then
                                        tarUtilizada = Trim(Mid(tmpString, 1, InStr(1, tmpString, "<") - 1))
                                    Else
                                        tarUtilizada = 0
                                    End If

                                    'COMISION
                                    tmpString = Mid(innerHTML, InStr(1, innerHTML, "Commission") + 10)
                                    ' The first "Commission" in the page sets the start of the
                                    ' search, and the commission is the next money cell.
                                    tmpString = Mid(tmpString, InStr(1, tmpString, "class=money>") + 12)
                                    If IsNumeric(Trim(Mid(tmpString, 1, InStr(1, tmpString, "<") - 1))) Then
                                        tarComision = Trim(Mid(tmpString, 1, InStr(1, tmpString, "<") - 1))
                                    Else
                                        tarComision = 0
                                        porComision = 0
                                    End If
                                    ' The value written as reemb_iva_comision is 15% of the
                                    ' commission, so a commission of 200.00 gives 30.00. With no
                                    ' commission, both stay 0.
                                    If tarComision <> 0 Then porComision = tarComision * 0.15

                                    'PENALIDAD
                                    tmpString = Mid(innerHTML, InStr(1, innerHTML, "Cancellation Penalty") + 10)
                                    ' The offset of 10 falls inside "Cancellation Penalty", but
                                    ' the penalty is still the first money cell after that point.
                                    tmpString = Mid(tmpString, InStr(1, tmpString, "class=money>") + 12)
                                    If IsNumeric(Trim(Mid(tmpString, 1, InStr(1, tmpString, "<") - 1))) Then
                                        penalidad = Trim(Mid(tmpString, 1, InStr(1, tmpString, "<") - 1))
                                    Else
                                        penalidad = 0
                                    End If

                                    'IMPUESTOS Y RECARGOS BOLETO ORIGINAL
                                    tmpString = Mid(innerHTML, InStr(1, innerHTML, "TAX on CP") + 10)
                                    ' The offset of 10 is one past the 9-character "TAX on CP".
                                    ' The amount is again the next money cell.
                                    tmpString = Mid(tmpString, InStr(1, tmpString, "class=money>") + 12)
                                    If IsNumeric(Trim(Mid(tmpString, 1, InStr(1, tmpString, "<") - 1))) Then
                                        ' porPenalidad holds the "TAX on CP" amount and is stored
                                        ' as reemb_impuesto_penalidad.
                                        porPenalidad = Trim(Mid(tmpString, 1, InStr(1, tmpString, "<") - 1))
                                    Else
                                        porPenalidad = 0
                                    End If

                                    ' The passenger refund goes into tarTC2. The UPDATE below does
                                    ' not write it to any column; it only feeds the tax formula.
                                    tmpString = Mid(innerHTML, InStr(1, innerHTML, "REFUND TO PASSENGER") + 10)
                                    tmpString = Mid(tmpString, InStr(1, tmpString, "class=money>") + 12)
                                    If IsNumeric(Trim(Mid(tmpString, 1, InStr(1, tmpString, "<") - 1))) Then
                                        tarTC2 = Trim(Mid(tmpString, 1, InStr(1, tmpString, "<") - 1))
                                    Else
                                        tarTC2 = 0
                                    End If

                                    ' Taxes are the amount by which the passenger refund plus
                                    ' penalty and penalty tax exceed the fare not used, rounded to
                                    ' 2 places. For example, refund 850, penalty 150, tax 24,
                                    ' gross 1000 and used 200 give 1024 - 800 = 224.
                                    tarImpuestos = Math.Round(((tarTC2 + penalidad + porPenalidad) - (tarGross - tarUtilizada)), 2)

                                    'PERÍODO
                                    If intStatus <> 4 Then
                                        Dim tmpOBJ As HtmlElement
                                        Dim tmpT1 As mshtml.IHTMLTable
                                        Dim tmpRow As mshtml.IHTMLTableRow
                                        Dim tmpCell As mshtml.IHTMLTableCell
                                        Dim tmpHtmlCell As mshtml.HTMLTableCell

                                        ' A refund that is not rejected needs tblx on its page.
                                        ' Without it, DomElement throws and the outer Catch ends
                                        ' the run.
                                        tmpOBJ = .Document.GetElementById("tblx")
                                        tmpT1 = tmpOBJ.DomElement
                                        For Each tmpRow In tmpT1.rows
                                            ' Only row 4 of tblx is used, and only its cell 0.
                                            If tmpRow.rowIndex = 4 Then
                                                For Each tmpCell In tmpRow.cells
                                                    tmpHtmlCell = tmpCell
                                                    Select Case tmpHtmlCell.cellIndex
                                                        Case 0
                                                            ' The period is the last 8 characters of the trimmed
                                                            ' cell text, so a 20-character text gives characters
                                                            ' 13 to 20. Rejected refunds keep "" as their
                                                            ' period.
                                                            strPeriodo = Mid(Trim(tmpHtmlCell.outerText), Len(Trim(tmpHtmlCell.outerText)) - 7, 8)
                                                    End Select
                                                Next
                                            End If
                                        Next
                                    End If


                                    ' If DbConn returns Nothing, the update is skipped without a
                                    ' message, but the run still goes back to the list.
                                    Dim cnnRef As SqlConnection
                                    Dim cmdRef As SqlCommand
                                    Dim strSQL As String

                                    cnnRef = DbConn()
                                    If Not cnnRef Is Nothing Then
                                        cmdRef = New SqlCommand
                                        cmdRef.Connection = cnnRef

                                        ' Amounts are joined into the statement as text in the
                                        ' current culture's number format. The statement is only
                                        ' valid SQL under a culture whose decimal separator is
                                        ' ".". Only the period goes in as a parameter.
                                        strSQL = "UPDATE tsr_reembolso "
                                        strSQL &= "SET "
                                        ' The status number computed above replaces the stored
                                        ' one.
                                        strSQL &= "reemb_estatus = " & intStatus & ", "
                                        ' The cash and first-card amounts are overwritten with the
                                        ' values just read. reemb_monto_tc_dos is left as stored.
                                        strSQL &= "reemb_monto_cash = " & tarCash & ", "
                                        strSQL &= "reemb_monto_tc_uno = " & tarTC1 & ", "
                                        strSQL &= "reemb_tarifa = " & tarGross & ", "
                                        strSQL &= "reemb_tarifa_usada = " & tarUtilizada & ", "

                                        If tarComision > 0 AndAlso (tarGross - tarUtilizada) <> 0 Then
                                            ' The commission percent is the commission over the
                                            ' fare not used. For example, 80 / (1000 - 200) * 100
                                            ' = 10. When gross equals used, 0 is stored.
                                            strSQL &= "reemb_pct_comision = " & (tarComision / (tarGross - tarUtilizada)) * 100 & ", "
                                        Else
                                            strSQL &= "reemb_pct_comision = 0, "
                                        End If

                                        ' Commission and the 15% value are rounded to 2 places.
                                        ' The other amounts go in as they were read.
                                        strSQL &= "reemb_comision = " & Math.Round(tarComision, 2) & ", "
                                        strSQL &= "reemb_iva_comision = " & Math.Round(porComision, 2) & ", "
                                        ' Taxes as computed above, already rounded to 2 places.
                                        strSQL &= "reemb_impuestos = " & tarImpuestos & ", "
                                        strSQL &= "reemb_penalidad = " & penalidad & ", "
                                        strSQL &= "reemb_impuesto_penalidad = " & porPenalidad & ", "
                                        strSQL &= "reemb_periodo = @periodo "
                                        strSQL &= "WHERE "
                                        ' Rows are keyed by the BSPLink folio. A folio with no
                                        ' matching row updates nothing and raises no error.
                                        strSQL &= "reemb_folio_bsplink = " & dblFolioConsultado & " "
                                        cmdRef.CommandText = strSQL
                                        ' The period is trimmed. For a rejected refund it is "",
                                        ' so the stored period becomes empty.
                                        cmdRef.Parameters.AddWithValue("@periodo", Trim(strPeriodo))

                                        ' On failure, the error and the full statement are shown.
                                        ' Exit Sub leaves bNoNavegar True, so the run halts on
                                        ' this detail page.
                                        Try
                                            ' ExecuteScalar is only used to run the UPDATE; its
                                            ' return value is ignored.
                                            cmdRef.ExecuteScalar()
                                        Catch ex As Exception
                                            cnnRef.Close()
                                            MessageBox.Show("Ocurrió el siguiente error al actualizar el estatus del reembolso '" & dblFolioConsultado & "': '" & ex.Message & "'.", "ERROR", MessageBoxButtons.OK, MessageBoxIcon.Error)
                                            MessageBox.Show("Query: " & strSQL, "QUERY ERROR", MessageBoxButtons.OK, MessageBoxIcon.Error)
                                            Exit Sub
                                        End Try

                                        cnnRef.Close()
                                    End If

                                    ' Clearing bNoNavegar before GoBack sends the returning result
                                    ' page through the update loop again, which opens the next
                                    ' folio not yet visited.
                                    bNoNavegar = False
                                    wbBSPLink.GoBack()
                                Else
                                    ' Capture branch. It only runs while bReembolsosDisp is set,
                                    ' so with neither flag set the detail page is left as loaded.
                                    If bReembolsosDisp Then
                                        ' Capture mode inserts new refunds. A folio already in
                                        ' tsr_reembolso is not inserted again, but the client
                                        ' lookup below still runs.
                                        Dim dblTarifaUsada, dblFileNum, dblReembolso, dblMontBOF, dblMontBAG, dblMontoPenaBOF, dblMontoPenaBAG, dblTarifa, dblCommission, dblIvaComision, dblImpuestos, dblMontoPasajero As Double
                                        Dim strReembolso, strDomInt, strFechaEmisionOriginal, strCodigoPagNum, strCodigoPagText, strCodigoPaisAG, strPasajeroNom, strConcepto, strCurrency, strCardType, strSolicita, panTC_bash As String
                                        Dim tmpD, tmpD1 As Date

                                        'Variables para el insert de reembolsos
                                        Dim cnnRef As SqlConnection
                                        Dim cmdRef As SqlCommand
                                        Dim strSQL As String
                                        Dim dblId As Double

                                        'REEMBOLSOS NO BF (BAJO FLOWN, REEMBOLSOS ORIGINADOS MANUALMENTE POR BSPLINK14)

                                        'Se obtiene el número de reembolso
                                        strReembolso = ""
                                        ' Every field is reset for each page, so a label missing
                                        ' from this refund never carries a value over from the
                                        ' previous one.
                                        intStatus = 1
                                        dblReembolso = 0
                                        strFechaEmisionOriginal = ""
                                        strCodigoPaisAG = ""
                                        strDomInt = ""
                                        strCodigoPagText = ""
                                        strPasajeroNom = ""
                                        strConcepto = ""
                                        dblFileNum = 0
                                        strCurrency = ""
                                        strCodigoPagNum = ""
                                        dblMontBOF = 0
                                        dblMontBAG = 0
                                        panTC_bash = ""
                                        strCardType = ""
                                        strSolicita = ""
                                        dblTarifa = 0
                                        dblTarifaUsada = 0
                                        dblCommission = 0
                                        dblIvaComision = 0
                                        dblImpuestos = 0
                                        dblMontoPenaBOF = 0
                                        dblMontoPenaBAG = 0
                                        dblMontoPasajero = 0
                                        strPeriodo = ""

                                        ' Processing only happens when the 10 characters 28
                                        ' positions after "REFUND NUMBER:" are numeric. Otherwise
                                        ' nothing is stored and no GoBack is issued, so the run
                                        ' stays on this page.
                                        If IsNumeric(Mid(innerHTML, InStr(1, innerHTML, "REFUND NUMBER:") + 28, 10)) Then
                                            'STATUS DEL REEMBOLSO
                                            strReembolso = Mid(innerHTML, InStr(1, innerHTML, "Status: ") + 8)
                                            ' Same status mapping as the update branch, with the
                                            ' same fallback to 1 for any unknown text.
                                            strReembolso = Mid(strReembolso, 1, InStr(1, strReembolso, "<") - 1)
                                            Select Case UCase(strReembolso)
                                                Case "AUTHORISED", "AUTORIZADO"
                                                    intStatus = 2
                                                Case "DRAFT", "PENDING", "PENDIENTE"
                                                    intStatus = 1
                                                Case "MODIFICADO POR EL AGENTE"
                                                    intStatus = 3
                                                Case "REJECTED", "RECHAZADO"
                                                    intStatus = 4
                                                Case "UNDER INVESTIGATION", "BAJO REVISIÓN"
                                                    intStatus = 5
                                                Case Else
                                                    intStatus = 1
                                            End Select

                                            ' This number is written to reemb_folio_bsplink, while
                                            ' the existence check below uses dblFolioConsultado.
                                            ' The two have to be equal for that check to find rows
                                            ' stored on earlier runs.
                                            dblReembolso = Mid(innerHTML, InStr(1, innerHTML, "REFUND NUMBER:") + 28, 10)

                                            'Se obtiene la fecha de emisión del reembolso
                                            If InStr(1, innerHTML, "Date of Issue: ") <> 0 Then
                                                ' The application date is used when the page has no
                                                ' "Date of Issue: " label.
                                                strFechaEmisionOriginal = Mid(innerHTML, InStr(1, innerHTML, "Date of Issue: ") + 15, 6)
                                            Else
                                                ' "Date of Application: " is 21 characters long and
                                                ' "Date of Issue: " is 15, so either offset lands on
                                                ' the first of the 6 date characters.
                                                strFechaEmisionOriginal = Mid(innerHTML, InStr(1, innerHTML, "Date of Application: ") + 21, 6)
                                            End If
                                            ' The six characters are regrouped as characters 5-6,
                                            ' 3-4 and 1-2, joined by "/". The conversion to Date
                                            ' follows the current culture's date order, and text
                                            ' that does not convert throws into the outer Catch.
                                            tmpD = Mid(strFechaEmisionOriginal, 5, 2) & "/" & Mid(strFechaEmisionOriginal, 3, 2) & "/" & Mid(strFechaEmisionOriginal, 1, 2)

                                            ' Only an exact "D" after "STAT:" marks the refund as
                                            ' domestic; anything else, blank included, is stored
                                            ' as INT.
                                            If Trim(Mid(innerHTML, InStr(1, innerHTML, "STAT:") + 5, 2)) = "D" Then
                                                strDomInt = "DOM"
                                            Else
                                                strDomInt = "INT"
                                            End If

                                            ' Three characters, taken 8 positions after "TO:" and
                                            ' so 5 past its end, become reemb_codigo.
                                            strCodigoPaisAG = Mid(innerHTML, InStr(1, innerHTML, "TO:") + 8, 3)

                                            ' These 8 characters, with hyphens removed, become the
                                            ' @iata value for both refund tables. For example,
                                            ' "12-34567" gives "1234567".
                                            strCodigoPagText = Replace(Mid(innerHTML, InStr(1, innerHTML, "FROM:") + 21, 8), "-", "")

                                            ' "PASSENGER NAME:" is 15 characters long. The offset
                                            ' of 48 also skips 33 characters of markup, and the
                                            ' name runs to the next "<".
                                            strPasajeroNom = Mid(innerHTML, InStr(1, innerHTML, "PASSENGER NAME:") + 48)
                                            strPasajeroNom = Mid(strPasajeroNom, 1, InStr(1, strPasajeroNom, "<") - 1)

                                            ' The reason starts after the first "&nbsp;<BR>" (10
                                            ' characters) that follows the label and ends at the
                                            ' next "<".
                                            strConcepto = Mid(innerHTML, InStr(1, innerHTML, "REASON FOR REFUND:") + 18)
                                            strConcepto = Mid(strConcepto, InStr(1, strConcepto, "&nbsp;<BR>") + 10)
                                            strConcepto = Mid(strConcepto, 1, InStr(1, strConcepto, "<") - 1)

                                            ' dblFileNum, the 10 digits after "<BIG>", is the
                                            ' ticket number used for tsr_reembolso_boleto and for
                                            ' the back-office lookups. If they are not numeric, it
                                            ' stays 0 and tmpD1 keeps its default value.
                                            strCurrency = Mid(innerHTML, InStr(1, innerHTML, "DOCUMENTS For REFUND:") + 21)
                                            ' The 10 characters after "<BIG>" (5 characters) must
                                            ' be numeric to be taken as the ticket number. The
                                            ' coupon and issue-date reads below only run in that
                                            ' case.
                                            If IsNumeric(Mid(strCurrency, InStr(1, strCurrency, "<BIG>") + 5, 10)) Then
                                                dblFileNum = Mid(strCurrency, InStr(1, strCurrency, "<BIG>") + 5, 10)
                                                ' strCurrency now starts at the ticket number, so
                                                ' the "<NOBR>" and "middle>" searches below work
                                                ' from there.
                                                strCurrency = Mid(strCurrency, InStr(1, strCurrency, "<BIG>") + 5)

                                                'CUPONES Y FECHA DE EMISION DEL BOLETO
                                                strCodigoPagNum = Mid(strCurrency, InStr(1, strCurrency, "<NOBR>") + 6)
                                                ' The coupon text is what follows "<NOBR>" (6
                                                ' characters) up to the next "<". The ticket insert
                                                ' later tests it for the digits 1 to 4.
                                                strCodigoPagNum = Trim(Mid(strCodigoPagNum, 1, InStr(1, strCodigoPagNum, "<") - 1))

                                                strFechaEmisionOriginal = Mid(strCurrency, InStr(1, strCurrency, "<NOBR>") + 6)
                                                strFechaEmisionOriginal = Mid(strFechaEmisionOriginal, InStr(1, strFechaEmisionOriginal, "middle>") + 7)
                                                strFechaEmisionOriginal = Trim(Mid(strFechaEmisionOriginal, 1, InStr(1, strFechaEmisionOriginal, "<") - 1))
                                                ' The ticket issue date is regrouped the same way as
                                                ' tmpD and feeds reembol_fecha_emision.
                                                tmpD1 = Mid(strFechaEmisionOriginal, 5, 2) & "/" & Mid(strFechaEmisionOriginal, 3, 2) & "/" & Mid(strFechaEmisionOriginal, 1, 2)
                                            End If

                                            'TARIFA CASH
                                            strCurrency = Mid(innerHTML, InStr(1, innerHTML, "Cash Amount:") + 22)
                                            If IsNumeric(Trim(Mid(strCurrency, 1, InStr(1, strCurrency, "<") - 1))) Then
                                                ' The cash amount is stored as reemb_monto_cash and
                                                ' also sets the cash flag.
                                                dblMontBOF = Trim(Mid(strCurrency, 1, InStr(1, strCurrency, "<") - 1))
                                            Else
                                                dblMontBOF = 0
                                            End If

                                            'TARIFA CARGADA A TC (SOLO COMISIONABLES: C.A., CA, VI Y DC)
                                            If InStr(1, Mid(innerHTML, InStr(1, innerHTML, "Card Type") + 106, 2), "AX") > 0 Or InStr(1, Mid(innerHTML, InStr(1, innerHTML, "Card Type") + 106, 2), "CA") > 0 Or InStr(1, Mid(innerHTML, InStr(1, innerHTML, "Card Type") + 106, 2), "VI") > 0 Or InStr(1, Mid(innerHTML, InStr(1, innerHTML, "Card Type") + 106, 2), "TP") > 0 Or InStr(1, Mid(innerHTML, InStr(1, innerHTML, "Card Type") + 106, 2), "DC") > 0 Then
                                                ' The 2-character card code goes into
                                                ' reemb_tipo_tc_uno.
                                                strCardType = Mid(innerHTML, InStr(1, innerHTML, "Card Type") + 106, 2)
                                                strSolicita = Mid(innerHTML, InStr(1, innerHTML, "Card Type") + 106)
                                                strSolicita = Mid(strSolicita, 14)
                                                panTC_bash = Mid(strSolicita, 14)
                                                ' strSolicita keeps the text from 13 characters
                                                ' after the card code up to the next "<". It is
                                                ' written to reemb_numero_tc_uno.
                                                strSolicita = Trim(Mid(strSolicita, 1, InStr(1, strSolicita, "<") - 1))
                                                panTC_bash = Mid(panTC_bash, InStr(1, panTC_bash, "<TD>") + 4)
                                                panTC_bash = Mid(panTC_bash, InStr(1, panTC_bash, "<TD>") + 4)
                                                If IsNumeric(Trim(Mid(panTC_bash, 1, InStr(1, panTC_bash, "<") - 1))) Then
                                                    ' The card amount is read as in the update branch
                                                    ' and written to reemb_monto_tc_uno.
                                                    dblMontBAG = Trim(Mid(panTC_bash, 1, InStr(1, panTC_bash, "<") - 1))
                                                Else
                                                    dblMontBAG = 0
                                                End If
                                            End If

                                            'TARIFA GROSS
                                            strCurrency = Mid(innerHTML, InStr(1, innerHTML, "GROSS FARE") + 10)
                                            strCurrency = Mid(strCurrency, InStr(1, strCurrency, "class=money>") + 12)
                                            If IsNumeric(Trim(Mid(strCurrency, 1, InStr(1, strCurrency, "<") - 1))) Then
                                                dblTarifa = Trim(Mid(strCurrency, 1, InStr(1, strCurrency, "<") - 1))
                                            Else
                                                dblTarifa = 0
                                            End If

                                            'TARIFA UTILIZADA
                                            strCurrency = Mid(innerHTML, InStr(1, innerHTML, "Less Gross Fare Used") + 20)
                                            strCurrency = Mid(strCurrency, InStr(1, strCurrency, "class=money>") + 12)
                                            If IsNumeric(Trim(Mid(strCurrency, 1, InStr(1, strCurrency, "<") - 1))) Then
                                                ' dblTarifaUsada holds the "Less Gross Fare
                                                ' Used" amount and is written to reemb_tarifa_usada.
                                                dblTarifaUsada = Trim(Mid(strCurrency, 1, InStr(1, strCurrency, "<") - 1))
                                            Else
                                                dblTarifaUsada = 0
                                            End If

                                            'COMISION
                                            strCurrency = Mid(innerHTML, InStr(1, innerHTML, "Commission") + 10)
                                            strCurrency = Mid(strCurrency, InStr(1, strCurrency, "class=money>") + 12)
                                            If IsNumeric(Trim(Mid(strCurrency, 1, InStr(1, strCurrency, "<") - 1))) Then
                                                dblCommission = Trim(Mid(strCurrency, 1, InStr(1, strCurrency, "<") - 1))
                                            Else
                                                dblCommission = 0
                                                dblIvaComision = 0
                                            End If
                                            ' The 15% value is written as reemb_iva_comision. A
                                            ' zero commission leaves it at 0.
                                            If dblCommission <> 0 Then dblIvaComision = dblCommission * 0.15

                                            'PENALIDAD
                                            strCurrency = Mid(innerHTML, InStr(1, innerHTML, "Cancellation Penalty") + 10)
                                            strCurrency = Mid(strCurrency, InStr(1, strCurrency, "class=money>") + 12)
                                            If IsNumeric(Trim(Mid(strCurrency, 1, InStr(1, strCurrency, "<") - 1))) Then
                                                ' dblMontoPenaBOF is the penalty, written to
                                                ' reemb_penalidad; dblMontoPenaBAG is the "TAX on
                                                ' CP" amount, written to reemb_impuesto_penalidad.
                                                dblMontoPenaBOF = Trim(Mid(strCurrency, 1, InStr(1, strCurrency, "<") - 1))
                                            Else
                                                dblMontoPenaBOF = 0
                                            End If

                                            'IMPUESTOS Y RECARGOS BOLETO ORIGINAL
                                            strCurrency = Mid(innerHTML, InStr(1, innerHTML, "TAX on CP") + 10)
                                            strCurrency = Mid(strCurrency, InStr(1, strCurrency, "class=money>") + 12)
                                            If IsNumeric(Trim(Mid(strCurrency, 1, InStr(1, strCurrency, "<") - 1))) Then
                                                dblMontoPenaBAG = Trim(Mid(strCurrency, 1, InStr(1, strCurrency, "<") - 1))
                                            Else
                                                dblMontoPenaBAG = 0
                                            End If

                                            strCurrency = Mid(innerHTML, InStr(1, innerHTML, "REFUND TO PASSENGER") + 10)
                                            strCurrency = Mid(strCurrency, InStr(1, strCurrency, "class=money>") + 12)

                                            If IsNumeric(Trim(Mid(strCurrency, 1, InStr(1, strCurrency, "<") - 1))) Then
                                                ' The passenger refund only feeds the tax formula,
                                                ' as in the update branch.
                                                dblMontoPasajero = Trim(Mid(strCurrency, 1, InStr(1, strCurrency, "<") - 1))
                                            Else
                                                dblMontoPasajero = 0
                                            End If

                                            ' This uses the same tax formula as the update branch.
                                            dblImpuestos = Math.Round(((dblMontoPasajero + dblMontoPenaBOF + dblMontoPenaBAG) - (dblTarifa - dblTarifaUsada)), 2)

                                            'PERÍODO
                                            If intStatus <> 4 Then
                                                Dim tmpOBJ As HtmlElement
                                                Dim tmpT1 As mshtml.IHTMLTable
                                                Dim tmpRow As mshtml.IHTMLTableRow
                                                Dim tmpCell As mshtml.IHTMLTableCell
                                                Dim tmpHtmlCell As mshtml.HTMLTableCell

                                                tmpOBJ = .Document.GetElementById("tblx")
                                                tmpT1 = tmpOBJ.DomElement
                                                For Each tmpRow In tmpT1.rows
                                                    If tmpRow.rowIndex = 4 Then
                                                        For Each tmpCell In tmpRow.cells
                                                            tmpHtmlCell = tmpCell
                                                            Select Case tmpHtmlCell.cellIndex
                                                                Case 0
                                                                    ' Same period rule as the update branch: the last 8
                                                                    ' characters of cell 0 in row 4. Rejected refunds
                                                                    ' keep "".
                                                                    strPeriodo = Mid(Trim(tmpHtmlCell.outerText), Len(Trim(tmpHtmlCell.outerText)) - 7, 8)
                                                            End Select
                                                        Next
                                                    End If
                                                Next


                                            End If

                                            cnnRef = DbConn()
                                            If Not cnnRef Is Nothing Then

                                                cmdRef = New SqlCommand
                                                cmdRef.Connection = cnnRef

                                                ' The count query has no Try around it, so a
                                                ' database error here ends in the outer Catch.
                                                strSQL = "SELECT COUNT(*) "
                                                strSQL &= "FROM "
                                                strSQL &= "tsr_reembolso "
                                                strSQL &= "WHERE "
                                                ' The existence count uses dblFolioConsultado, the
                                                ' folio this run opened, as its key.
                                                strSQL &= "reemb_folio_bsplink = " & dblFolioConsultado & " "
                                                cmdRef.CommandText = strSQL

                                                ' Only a folio with no row yet is inserted; the
                                                ' client lookup below runs either way.
                                                If CInt(cmdRef.ExecuteScalar) = 0 Then
                                                    ' The next id is the highest reemb_id plus one: a
                                                    ' maximum of 41 gives 42, and an empty table gives
                                                    ' 1. Ids are assigned here rather than by the
                                                    ' database, so they stay unique only while one
                                                    ' writer runs at a time.
                                                    strSQL = "SELECT ISNULL(MAX(reemb_id), 0) + 1 FROM tsr_reembolso"
                                                    cmdRef.CommandText = strSQL
                                                    Try
                                                        ' The result of ExecuteScalar is converted to Double
                                                        ' for dblId.
                                                        dblId = cmdRef.ExecuteScalar
                                                    Catch ex As Exception
                                                        ' On failure nothing has been inserted yet. Exit Sub
                                                        ' leaves bNoNavegar True, so the run halts on this
                                                        ' page once the message is closed.
                                                        cnnRef.Close()
                                                        MessageBox.Show("Ocurrió el siguiente error al guardar el reembolso '" & dblFolioConsultado & "': '" & ex.Message & "'.", "ERROR", MessageBoxButtons.OK, MessageBoxIcon.Error)
                                                        Exit Sub
                                                    End Try

                                                    ' The statement lists 30 columns and 30 values in
                                                    ' matching order.
                                                    strSQL = "INSERT INTO tsr_reembolso"
                                                    strSQL &= "(reemb_id "
                                                    strSQL &= ",iata "
                                                    strSQL &= ",reemb_fecha_emision "
                                                    strSQL &= ",reemb_folio_bsplink "
                                                    strSQL &= ",reemb_domint "
                                                    strSQL &= ",reemb_codigo "
                                                    strSQL &= ",reemb_id_cliente "
                                                    strSQL &= ",reemb_pasajero"
                                                    strSQL &= ",reemb_descripcion_razon "
                                                    strSQL &= ",reemb_solicita "
                                                    strSQL &= ",reemb_periodo "
                                                    strSQL &= ",reemb_pago_cash "
                                                    strSQL &= ",reemb_monto_cash "
                                                    strSQL &= ",reemb_pago_tc "
                                                    strSQL &= ",reemb_tipo_tc_uno "
                                                    strSQL &= ",reemb_numero_tc_uno "
                                                    strSQL &= ",reemb_monto_tc_uno "
                                                    strSQL &= ",reemb_tipo_tc_dos "
                                                    strSQL &= ",reemb_numero_tc_dos "
                                                    strSQL &= ",reemb_monto_tc_dos "
                                                    strSQL &= ",reemb_tipo "
                                                    strSQL &= ",reemb_tarifa "
                                                    strSQL &= ",reemb_tarifa_usada "
                                                    strSQL &= ",reemb_pct_comision "
                                                    strSQL &= ",reemb_comision "
                                                    strSQL &= ",reemb_impuestos "
                                                    strSQL &= ",reemb_penalidad "
                                                    strSQL &= ",reemb_impuesto_penalidad "
                                                    strSQL &= ",reemb_estatus "
                                                    strSQL &= ",reemb_iva_comision) "
                                                    strSQL &= "VALUES("
                                                    ' Columns and values are listed in the same order,
                                                    ' so a new column needs its value at the same place.
                                                    strSQL &= dblId & ", "
                                                    ' @iata is the agent code read after "FROM:".
                                                    strSQL &= "@iata, "
                                                    ' Dates go in as unseparated yyyyMMdd text, which
                                                    ' SQL Server reads the same under any language
                                                    ' setting.
                                                    If IsDate(tmpD) Then
                                                        strSQL &= "'" & Format(tmpD, "yyyyMMdd") & "', "
                                                    Else
                                                        strSQL &= "'" & Format(Now, "yyyyMMdd") & "', "
                                                    End If
                                                    ' The refund number read from the page is stored as
                                                    ' the folio.
                                                    strSQL &= dblReembolso & ", "
                                                    strSQL &= "'" & strDomInt & "', "
                                                    strSQL &= "@codigo, "
                                                    ' Client and requester start empty and are filled by
                                                    ' the back-office lookup below.
                                                    strSQL &= "'', "
                                                    strSQL &= "@pasajero, "
                                                    strSQL &= "@razon, "
                                                    strSQL &= "'', "
                                                    strSQL &= "@periodo, "
                                                    ' The cash and card flags are 1 only for a positive
                                                    ' amount; zero or negative gives 0.
                                                    If dblMontBOF > 0 Then
                                                        strSQL &= "1, "
                                                    Else
                                                        strSQL &= "0, "
                                                    End If
                                                    strSQL &= dblMontBOF & ", "
                                                    ' The card flag follows the card amount, so a card
                                                    ' type read with a zero amount still gets flag 0.
                                                    If dblMontBAG > 0 Then
                                                        strSQL &= "1, "
                                                    Else
                                                        strSQL &= "0, "
                                                    End If
                                                    ' The card type and number go in as parameters only
                                                    ' when text was read; otherwise an empty literal is
                                                    ' written.
                                                    If Len(strCardType) > 0 Then
                                                        strSQL &= "@tipotc, "
                                                    Else
                                                        strSQL &= "'', "
                                                    End If
                                                    If Len(strSolicita) > 0 Then
                                                        strSQL &= "@numerotc, "
                                                    Else
                                                        strSQL &= "'', "
                                                    End If
                                                    ' The first-card amount comes after its type and
                                                    ' number, matching the column list.
                                                    strSQL &= dblMontBAG & ", "
                                                    ' The second card's type, number and amount are
                                                    ' always empty or 0 here.
                                                    strSQL &= "'', "
                                                    strSQL &= "'', "
                                                    strSQL &= "0, "
                                                    ' Every refund captured here gets the literal 'T' in
                                                    ' reemb_tipo.
                                                    strSQL &= "'T', "
                                                    strSQL &= dblTarifa & ", "
                                                    strSQL &= dblTarifaUsada & ", "
                                                    ' Commission percent, with the same formula and zero
                                                    ' guard as the update branch.
                                                    If dblCommission > 0 AndAlso (dblTarifa - dblTarifaUsada) <> 0 Then
                                                        strSQL &= (dblCommission / (dblTarifa - dblTarifaUsada)) * 100 & ", "
                                                    Else
                                                        strSQL &= "0, "
                                                    End If
                                                    strSQL &= dblCommission & ", "
                                                    strSQL &= dblImpuestos & ", "
                                                    strSQL &= dblMontoPenaBOF & ", "
                                                    strSQL &= dblMontoPenaBAG & ", "
                                                    ' The status number from the mapping above goes in
                                                    ' next to last, before the 15% value.
                                                    strSQL &= intStatus & ", "
                                                    strSQL &= dblIvaComision & ")"
                                                    cmdRef.CommandText = strSQL
                                                    ' Parameters are cleared before each statement
                                                    ' because the same SqlCommand is reused.
                                                    cmdRef.Parameters.Clear()
                                                    ' Each @ name in the text gets one value. @tipotc
                                                    ' and @numerotc are added even when the literal ''
                                                    ' was written instead, and are then simply unused.
                                                    cmdRef.Parameters.AddWithValue("@iata", strCodigoPagText & "")
                                                    cmdRef.Parameters.AddWithValue("@codigo", strCodigoPaisAG & "")
                                                    cmdRef.Parameters.AddWithValue("@pasajero", strPasajeroNom & "")
                                                    ' Single quotes are stripped from the reason, so
                                                    ' stored reasons never contain them.
                                                    cmdRef.Parameters.AddWithValue("@razon", Replace(strConcepto, "'", "") & "")
                                                    cmdRef.Parameters.AddWithValue("@periodo", Trim(strPeriodo))
                                                    cmdRef.Parameters.AddWithValue("@tipotc", strCardType & "")
                                                    cmdRef.Parameters.AddWithValue("@numerotc", strSolicita & "")
                                                    Try
                                                        ' The INSERT is run through ExecuteScalar; only an
                                                        ' exception matters here.
                                                        cmdRef.ExecuteScalar()
                                                    Catch ex As Exception
                                                        cnnRef.Close()
                                                        ' An insert failure leaves no refund row, and the
                                                        ' run stops on this page with bNoNavegar still True.
                                                        MessageBox.Show("Ocurrió el siguiente error al guardar el reembolso '" & dblFolioConsultado & "': '" & ex.Message & "'.", "ERROR", MessageBoxButtons.OK, MessageBoxIcon.Error)
                                                        Exit Sub
                                                    End Try

                                                    ' Each refund gets one ticket row. Each of the four
                                                    ' coupon columns is 1 when its digit appears
                                                    ' anywhere in the coupon text, so "1 2" gives 1, 1,
                                                    ' 0, 0.
                                                    strSQL = "INSERT INTO tsr_reembolso_boleto"
                                                    ' One ticket row per refund, keyed by the same dblId
                                                    ' as the header.
                                                    strSQL &= "(reemb_id"
                                                    strSQL &= ",iata "
                                                    strSQL &= ",reembol_boleto "
                                                    strSQL &= ",reembol_tipo_boleto "
                                                    strSQL &= ",reembol_cuno "
                                                    strSQL &= ",reembol_cdos "
                                                    strSQL &= ",reembol_ctres "
                                                    strSQL &= ",reembol_ccuatro "
                                                    strSQL &= ",reembol_fecha_emision "
                                                    strSQL &= ",reembol_tipdoc_id "
                                                    strSQL &= ",reembol_doc_folio) "
                                                    strSQL &= "VALUES("
                                                    strSQL &= dblId & ", "
                                                    strSQL &= "@iata, "
                                                    ' The ticket number is 0 when it could not be read.
                                                    strSQL &= dblFileNum & ", "
                                                    strSQL &= "'B', "
                                                    ' If treats any nonzero InStr position as True, so
                                                    ' "12" marks coupons 1 and 2, just as "1 2" does.
                                                    If InStr(1, strCodigoPagNum, "1") Then
                                                        strSQL &= "1, "
                                                    Else
                                                        strSQL &= "0, "
                                                    End If
                                                    If InStr(1, strCodigoPagNum, "2") Then
                                                        strSQL &= "1, "
                                                    Else
                                                        strSQL &= "0, "
                                                    End If
                                                    If InStr(1, strCodigoPagNum, "3") Then
                                                        strSQL &= "1, "
                                                    Else
                                                        strSQL &= "0, "
                                                    End If
                                                    If InStr(1, strCodigoPagNum, "4") Then
                                                        strSQL &= "1, "
                                                    Else
                                                        strSQL &= "0, "
                                                    End If
                                                    ' tmpD1 keeps its default Date value when no ticket
                                                    ' block was read, and that value is then written as
                                                    ' the issue date.
                                                    strSQL &= "'" & Format(tmpD1, "yyyyMMdd") & "', "
                                                    ' reembol_tipdoc_id starts as '' and
                                                    ' reembol_doc_folio as 0.
                                                    strSQL &= "'', "
                                                    strSQL &= "0)"
                                                    cmdRef.CommandText = strSQL
                                                    ' This statement uses only @iata, so the earlier
                                                    ' parameters are cleared first.
                                                    cmdRef.Parameters.Clear()
                                                    cmdRef.Parameters.AddWithValue("@iata", strCodigoPagText & "")
                                                    Try
                                                        cmdRef.ExecuteScalar()
                                                    Catch ex As Exception
                                                        cnnRef.Close()
                                                        ' A ticket failure leaves the refund row stored
                                                        ' without a ticket row, and the run stops on this
                                                        ' page.
                                                        MessageBox.Show("Ocurrió el siguiente error al guardar el boleto del reembolso '" & dblFolioConsultado & "': '" & ex.Message & "'.", "ERROR", MessageBoxButtons.OK, MessageBoxIcon.Error)
                                                        Exit Sub
                                                    End Try
                                                End If

                                                ' dblId is still 0 here when the insert block was
                                                ' skipped because the folio already existed. The
                                                ' existing row's id is then looked up, so its client
                                                ' fields can be refreshed too.
                                                If dblId = 0 Then
                                                    strSQL = "SELECT reemb_id FROM tsr_reembolso WHERE reemb_folio_bsplink = @folio"
                                                    cmdRef.CommandText = strSQL
                                                    cmdRef.Parameters.Clear()
                                                    cmdRef.Parameters.AddWithValue("@folio", dblFolioConsultado)
                                                    ' An empty result converts to 0, and the UPDATE
                                                    ' below then matches no row.
                                                    dblId = cmdRef.ExecuteScalar
                                                End If

                                                ' bAnt picks the back office: DbAntBOF over SQL
                                                ' Server, otherwise DbIW over ODBC. Both look the
                                                ' ticket up only in documents with status 1.
                                                ' ExecuteScalar returns the first column of the
                                                ' first row, and an empty result becomes "" through
                                                ' the & "" concatenation.
                                                If bAnt Then
                                                    Dim cnnAnt As SqlConnection
                                                    Dim cmdAnt As SqlCommand

                                                    ' If no back-office connection is returned, the
                                                    ' lookup is skipped without any message.
                                                    cnnAnt = DbAntBOF()
                                                    If Not cnnAnt Is Nothing Then

                                                        cmdAnt = New SqlCommand
                                                        cmdAnt.Connection = cnnAnt

                                                        ' First lookup: the reservation client key of the
                                                        ' active back-office document (status 1) that
                                                        ' contains the ticket, joined on tipdoc_id,
                                                        ' doc_folio and suc_id.
                                                        strSQL = "SELECT DISTINCT "
                                                        strSQL &= "a.cte_clave_reservacion "
                                                        strSQL &= "FROM "
                                                        strSQL &= "documento a, "
                                                        strSQL &= "documento_servicio b "
                                                        strSQL &= "WHERE "
                                                        strSQL &= "b.tipdoc_id = a.tipdoc_id AND "
                                                        strSQL &= "b.doc_folio = a.doc_folio AND "
                                                        strSQL &= "b.suc_id = a.suc_id AND "
                                                        strSQL &= "a.doc_estatus = 1 AND "
                                                        ' dblFileNum is appended as the Double's text, for
                                                        ' example 1234567890. A value of 0 finds no
                                                        ' document.
                                                        strSQL &= "b.fv_numero = " & dblFileNum
                                                        cmdAnt.CommandText = strSQL
                                                        ' Errors from these lookups are not caught here and
                                                        ' end in the outer Catch, unlike the ODBC branch,
                                                        ' whose failures are ignored.
                                                        Dim strRef1 As String = cmdAnt.ExecuteScalar & ""

                                                        ' Second lookup: the holder's contact name for the
                                                        ' same document, reached through con_id_titular.
                                                        strSQL = "SELECT DISTINCT "
                                                        strSQL &= "c.con_nombre "
                                                        strSQL &= "FROM "
                                                        strSQL &= "documento a, "
                                                        strSQL &= "documento_servicio b, "
                                                        strSQL &= "contacto c "
                                                        strSQL &= "WHERE "
                                                        strSQL &= "b.tipdoc_id = a.tipdoc_id AND "
                                                        strSQL &= "b.doc_folio = a.doc_folio AND "
                                                        strSQL &= "b.suc_id = a.suc_id AND "
                                                        strSQL &= "a.con_id_titular = c.con_id AND "
                                                        strSQL &= "a.doc_estatus = 1 AND "
                                                        strSQL &= "b.fv_numero = " & dblFileNum
                                                        cmdAnt.CommandText = strSQL
                                                        ' DISTINCT combined with ExecuteScalar keeps only
                                                        ' the first value when several documents match.
                                                        Dim strRef2 As String = cmdAnt.ExecuteScalar & ""

                                                        ' The two lookup results go to reemb_id_cliente and
                                                        ' reemb_solicita of the refund row.
                                                        strSQL = "UPDATE tsr_reembolso "
                                                        strSQL &= "SET "
                                                        strSQL &= "reemb_id_cliente = @cliente, "
                                                        strSQL &= "reemb_solicita = @solicita "
                                                        strSQL &= "WHERE "
                                                        ' The id is written in quotes; SQL Server converts
                                                        ' it for the comparison with reemb_id.
                                                        strSQL &= "reemb_id = '" & dblId & "'"
                                                        cmdRef.CommandText = strSQL
                                                        cmdRef.Parameters.Clear()
                                                        cmdRef.Parameters.AddWithValue("@cliente", strRef1)
                                                        cmdRef.Parameters.AddWithValue("@solicita", strRef2)
                                                        ' A failed client update is ignored, and the refund
                                                        ' row keeps its empty client fields.
                                                        Try
                                                            cmdRef.ExecuteScalar()
                                                        Catch ex As Exception

                                                        End Try

                                                        ' The back-office connection is closed after both
                                                        ' lookups and the update.
                                                        cnnAnt.Close()
                                                    End If
                                                Else
                                                    ' Any failure in the ODBC lookup is ignored, and the
                                                    ' run goes on to GoBack.
                                                    Try

                                                        Dim cnnIW As OdbcConnection
                                                        Dim cmdIW As OdbcCommand

                                                        ' The ODBC back office is used when bAnt is False.
                                                        ' If DbIW returns Nothing, the lookup is skipped.
                                                        cnnIW = DbIW()
                                                        If Not cnnIW Is Nothing Then

                                                            cmdIW = New OdbcCommand
                                                            cmdIW.Connection = cnnIW
                                                            '20100323 - Se obtiene el cliente al que se factura
                                                            strSQL = "SELECT DISTINCT "
                                                            ' First ODBC lookup: id_cliente of the active
                                                            ' invoice (id_stat 1) whose detail lists the ticket,
                                                            ' joined on id_serie, fac_numero and id_sucursal.
                                                            strSQL &= "a.id_cliente "
                                                            strSQL &= "FROM "
                                                            strSQL &= "dba.datos_factura a, "
                                                            strSQL &= "dba.detalle_factura b "
                                                            strSQL &= "WHERE "
                                                            strSQL &= "b.id_serie = a.id_serie AND "
                                                            strSQL &= "b.fac_numero = a.fac_numero AND "
                                                            strSQL &= "b.id_sucursal = a.id_sucursal AND "
                                                            strSQL &= "a.id_stat = 1 AND "
                                                            strSQL &= "b.numero_bol = " & dblFileNum
                                                            cmdIW.CommandText = strSQL
                                                            Dim strRef1 As String = cmdIW.ExecuteScalar & ""
                                                            '20100323 - Se obtiene la razón social que se factura
                                                            strSQL = "SELECT DISTINCT "
                                                            ' Second ODBC lookup: id_vendedor_tit of the same
                                                            ' invoice, later stored as reemb_solicita.
                                                            strSQL &= "a.id_vendedor_tit "
                                                            strSQL &= "FROM "
                                                            strSQL &= "dba.datos_factura a, "
                                                            strSQL &= "dba.detalle_factura b "
                                                            strSQL &= "WHERE "
                                                            strSQL &= "b.id_serie = a.id_serie AND "
                                                            strSQL &= "b.fac_numero = a.fac_numero AND "
                                                            strSQL &= "b.id_sucursal = a.id_sucursal AND "
                                                            strSQL &= "a.id_stat = 1 AND "
                                                            strSQL &= "b.numero_bol = " & dblFileNum
                                                            cmdIW.CommandText = strSQL
                                                            Dim strRef2 As String = cmdIW.ExecuteScalar & ""
                                                            '20100323 - Se actualizan los datos de cliente y solicita
                                                            strSQL = "UPDATE tsr_reembolso "
                                                            strSQL &= "SET "
                                                            strSQL &= "reemb_id_cliente = @cliente, "
                                                            strSQL &= "reemb_solicita = @solicita "
                                                            strSQL &= "WHERE "
                                                            strSQL &= "reemb_id = '" & dblId & "'"
                                                            ' The update runs on the SQL Server command cmdRef
                                                            ' while the ODBC connection is still open.
                                                            cmdRef.CommandText = strSQL
                                                            cmdRef.Parameters.Clear()
                                                            cmdRef.Parameters.AddWithValue("@cliente", strRef1)
                                                            cmdRef.Parameters.AddWithValue("@solicita", strRef2)
                                                            Try
                                                                cmdRef.ExecuteScalar()
                                                            Catch ex As Exception

                                                            End Try
                                                            'fin 20100323
                                                            cnnIW.Close()
                                                        End If
                                                    Catch ex As Exception

                                                    End Try
                                                End If

                                                ' GoBack only runs when DbConn returned a
                                                ' connection; otherwise the run stays on this detail
                                                ' page.
                                                cnnRef.Close()
                                                bNoNavegar = False
                                                wbBSPLink.GoBack()
                                            End If
                                        End If

                                    End If
                                End If
                            End With
                        ElseIf e.Url.AbsoluteUri = "https://www.bsplink.iata.org/bsplink14/Comun/message.asp" Or e.Url.AbsoluteUri = "https://www.bsplink.iata.org/bsplink14b/Comun/message.asp" Then
                            ' A message page inside a refund detail sends the run back. The folio
                            ' that led here is already in the visited list, so the result page
                            ' opens the next one.
                            bNoNavegar = False
                            wbBSPLink.GoBack()
                        End If

                    Case Is = 2 'Adms
                        ' A detail URL matches if it was built from either the Double or the text
                        ' form of the folio. That way a folio that changes under the Double
                        ' conversion is still recognised.
                        If e.Url.AbsoluteUri = "https://www.bsplink.iata.org/bsplink14/acdm/acdm_detail.asp?doc=" & dblFolioConsultado Or e.Url.AbsoluteUri = "https://www.bsplink.iata.org/bsplink14/acdm/acdm_detail.asp?doc=" & strFolioConsultado Or e.Url.AbsoluteUri = "https://www.bsplink.iata.org/bsplink14b/acdm/acdm_detail.asp?doc=" & dblFolioConsultado Or e.Url.AbsoluteUri = "https://www.bsplink.iata.org/bsplink14b/acdm/acdm_detail.asp?doc=" & strFolioConsultado Then
                            With wbBSPLink.Document.Window.Frames("principal")
                                Dim innerHTML As String = .Document.Body.OuterHtml
                                'INSERT / UPDATE
                                If bAdmDisp Or bAdmPer Then
                                    Dim monto_la, monto_ag, dblMontoMemo, montoiva_la, montoiva_ag, impuestos_la, impuestos_ag, comision_la, comision_ag, tarifa_la, tarifa_ag As Double
                                    Dim strCodigoPagText, strDomInt, strPasajeroNom, strEstatus, strConcepto, strPeriodo, strMemoHistory As String
                                    Dim wbElement As HtmlElement
                                    Dim wbTable As mshtml.IHTMLTable
                                    Dim wbRow As mshtml.IHTMLTableRow
                                    Dim wbCell As mshtml.IHTMLTableCell
                                    Dim wbHtmlCell As mshtml.HTMLTableCell
                                    Dim intStatus As Integer
                                    Dim intCol As Integer
                                    Dim tmpFechaAcm, tmpDate As Date
                                    Dim dRow As DataRow

                                    ' All fields start empty or at 0 for each memo page.
                                    strEstatus = ""
                                    intStatus = 1
                                    dblMontoMemo = 0
                                    strPeriodo = ""
                                    strMemoHistory = ""
                                    strDomInt = ""
                                    strCodigoPagText = ""
                                    strPasajeroNom = ""
                                    strConcepto = ""
                                    tarifa_la = 0
                                    impuestos_la = 0
                                    comision_la = 0
                                    montoiva_la = 0
                                    monto_la = 0
                                    tarifa_ag = 0
                                    impuestos_ag = 0
                                    comision_ag = 0
                                    montoiva_ag = 0
                                    monto_ag = 0

                                    ' dtDocumentos is shared and cleared for each memo, so it only
                                    ' holds the tickets of the page being read.
                                    dtDocumentos.Rows.Clear()
                                    ' t_memo_n must exist, otherwise DomElement on Nothing throws
                                    ' and the outer Catch ends the run. The same holds for every
                                    ' table looked up below.
                                    wbElement = .Document.GetElementById("t_memo_n")
                                    wbTable = wbElement.DomElement
                                    ' Every row overwrites both values, so the last row of
                                    ' t_memo_n wins. Cell 1 gives the 3-character code stored as
                                    ' adm_codigo.
                                    For Each wbRow In wbTable.rows
                                        For Each wbCell In wbRow.cells
                                            wbHtmlCell = wbCell
                                            Select Case wbHtmlCell.cellIndex
                                                Case 1
                                                    ' Takes the first 3 characters of cell 1's HTML.
                                                    strMemoHistory = Mid(wbHtmlCell.innerHTML, 1, 3)
                                                Case 5
                                                    If IsNumeric(wbHtmlCell.innerHTML) Then
                                                        ' Cell 5 of t_memo_n, converted when numeric and 0
                                                        ' otherwise.
                                                        dblMontoMemo = wbHtmlCell.innerHTML
                                                    Else
                                                        dblMontoMemo = 0
                                                    End If
                                            End Select
                                        Next
                                    Next
                                    'FECHA DE APLICACIÓN
                                    wbElement = .Document.GetElementById("t_memo_date")
                                    ' Application-date table. Only cell 1 of each row is
                                    ' considered.
                                    wbTable = wbElement.DomElement
                                    ' tmpFechaAcm only changes when the cell converts to a Date;
                                    ' otherwise the issue date written below is the Date default.
                                    For Each wbRow In wbTable.rows
                                        For Each wbCell In wbRow.cells
                                            wbHtmlCell = wbCell
                                            Select Case wbHtmlCell.cellIndex
                                                Case 1
                                                    If IsDate(wbHtmlCell.innerHTML) Then
                                                        ' IsDate and the conversion both follow the current
                                                        ' culture's date format.
                                                        tmpFechaAcm = wbHtmlCell.innerHTML
                                                    End If
                                            End Select
                                        Next
                                    Next
                                    wbElement = .Document.GetElementById("t_agente_period")
                                    wbTable = wbElement.DomElement
                                    ' Rows of t_agente_period are read by fixed position: row 0 is
                                    ' the agent code, row 8 a date, row 9 the period, row 10 the
                                    ' passenger and row 11 the status. A change in row order moves
                                    ' values into the wrong fields.
                                    For Each wbRow In wbTable.rows
                                        For Each wbCell In wbRow.cells
                                            wbHtmlCell = wbCell
                                            ' Every cell of every row is visited, but only cell 1
                                            ' of rows 0, 8, 9, 10 and 11 is read.
                                            Select Case wbRow.rowIndex
                                                Case 0
                                                    Select Case wbHtmlCell.cellIndex
                                                        Case 1
                                                            ' The 8 characters after the nested "<TD noWrap>",
                                                            ' with hyphens removed, give the @iata value.
                                                            strCodigoPagText = Replace(Mid(wbHtmlCell.innerHTML, InStr(1, wbHtmlCell.innerHTML, "<TD noWrap>") + 11, 8), "-", "")
                                                    End Select
                                                Case 8
                                                    Select Case wbHtmlCell.cellIndex
                                                        Case 1
                                                            If IsDate(wbHtmlCell.innerHTML) Then
                                                                tmpDate = wbHtmlCell.innerHTML
                                                            End If
                                                    End Select
                                                Case 9
                                                    Select Case wbHtmlCell.cellIndex
                                                        Case 1
                                                            ' The raw HTML of the cell is kept, and it is
                                                            ' trimmed when passed as @periodo.
                                                            strPeriodo = wbHtmlCell.innerHTML
                                                    End Select
                                                Case 10
                                                    Select Case wbHtmlCell.cellIndex
                                                        Case 1
                                                            ' "&nbsp;" is removed from the passenger name.
                                                            strPasajeroNom = Replace(wbHtmlCell.innerHTML, "&nbsp;", "")
                                                    End Select
                                                Case 11
                                                    Select Case wbHtmlCell.cellIndex
                                                        Case 1
                                                            ' The uppercased status text is matched against the
                                                            ' status list just before the insert.
                                                            strEstatus = UCase(wbHtmlCell.innerHTML)
                                                    End Select
                                            End Select
                                        Next
                                    Next
                                    'RAZÓN DEL MEMO
                                    wbElement = .Document.GetElementById("t_reason_for_memo")
                                    wbTable = wbElement.DomElement
                                    For Each wbRow In wbTable.rows
                                        For Each wbCell In wbRow.cells
                                            wbHtmlCell = wbCell
                                            ' Each cell overwrites strConcepto, so the last cell
                                            ' wins. The cut at "</TD>" needs a nested cell inside
                                            ' this one; without it, Mid gets a length of -1 and
                                            ' throws into the outer Catch.
                                            strConcepto = Replace(Replace(Mid(wbHtmlCell.innerHTML, InStr(1, wbHtmlCell.innerHTML, "vAlign=top>") + 11), "&nbsp;", ""), "<BR>", " ")
                                            strConcepto = Trim(Mid(strConcepto, 1, InStr(1, strConcepto, "</TD>") - 1))
                                        Next
                                    Next
                                    'DATA DEL BOLETO
                                    wbElement = .Document.GetElementById("t_reason_for_issue")
                                    wbTable = wbElement.DomElement
                                    For Each wbRow In wbTable.rows
                                        For Each wbCell In wbRow.cells
                                            wbHtmlCell = wbCell
                                            Select Case wbHtmlCell.cellIndex
                                                Case 1

                                            End Select
                                        Next
                                    Next

                                    ' Tickets are read from td_docip1 up to td_docip10, stopping
                                    ' at the first id not on the page. Characters 4 to 13 of each
                                    ' cell become the ticket number. Text that CDbl cannot convert
                                    ' throws into the outer Catch.
                                    intCol = 1
                                    Do
                                        ' The td_docip ids are tried in order, and the first id
                                        ' missing from the page ends the list.
                                        wbElement = .Document.GetElementById("td_docip" & CStr(intCol))
                                        If wbElement Is Nothing Then
                                            Exit Do
                                        End If
                                        wbHtmlCell = wbElement.DomElement

                                        dRow = dtDocumentos.NewRow
                                        ' Characters 4 to 13 of the cell text are taken, so
                                        ' "XXX1234567890" gives 1234567890. CDbl throws on
                                        ' non-numeric text.
                                        dRow("numdocto") = CDbl(Mid(wbHtmlCell.innerText, 4, 10))
                                        dtDocumentos.Rows.Add(dRow)

                                        ' Loop While caps the list at 10 tickets: after
                                        ' td_docip10, intCol is 11 and the loop ends.
                                        intCol += 1
                                    Loop While intCol <= 10

                                    'CÁLCULOS

                                    wbElement = .Document.GetElementById("t_calculations")
                                    wbTable = wbElement.DomElement
                                    For Each wbRow In wbTable.rows
                                        For Each wbCell In wbRow.cells
                                            wbHtmlCell = wbCell
                                            ' Row 2 of t_calculations feeds the "_la" variables
                                            ' and row 3 the "_ag" variables. Cells 1 to 4 and cell
                                            ' 6 map to tarifa, impuestos, comision, montoiva and
                                            ' monto, and cell 5 is skipped.
                                            Select Case wbRow.rowIndex
                                                Case 0
                                                    Select Case wbHtmlCell.cellIndex
                                                        Case 2
                                                            ' Any "D" in the third cell of the first row marks
                                                            ' the memo as domestic.
                                                            If InStr(wbHtmlCell.outerText, "D") > 0 Then
                                                                strDomInt = "DOM"
                                                            Else
                                                                strDomInt = "INT"
                                                            End If
                                                    End Select
                                                Case 2
                                                    Select Case wbHtmlCell.cellIndex
                                                        Case 1
                                                            If IsNumeric(wbHtmlCell.innerHTML) Then
                                                                tarifa_la = wbHtmlCell.innerHTML
                                                            Else
                                                                tarifa_la = 0
                                                            End If
                                                        Case 2
                                                            If IsNumeric(wbHtmlCell.innerHTML) Then
                                                                impuestos_la = wbHtmlCell.innerHTML
                                                            Else
                                                                impuestos_la = 0
                                                            End If
                                                        Case 3
                                                            If IsNumeric(wbHtmlCell.innerHTML) Then
                                                                comision_la = wbHtmlCell.innerHTML
                                                            Else
                                                                comision_la = 0
                                                            End If
                                                        Case 4
                                                            If IsNumeric(wbHtmlCell.innerHTML) Then
                                                                montoiva_la = wbHtmlCell.innerHTML
                                                            Else
                                                                montoiva_la = 0
                                                            End If
                                                        ' Exit Select only leaves the inner Select, so cell
                                                        ' 5 is skipped and the loop goes on to cell 6.
                                                        Case 5
                                                            Exit Select
                                                        Case 6
                                                            If IsNumeric(wbHtmlCell.innerHTML) Then
                                                                monto_la = wbHtmlCell.innerHTML
                                                            Else
                                                                monto_la = 0
                                                            End If
                                                    End Select
                                                ' Row 3 has no Case for cell 5, so that cell is
                                                ' ignored there as well.
                                                Case 3
                                                    Select Case wbHtmlCell.cellIndex
                                                        Case 1
                                                            If IsNumeric(wbHtmlCell.innerHTML) Then
                                                                tarifa_ag = wbHtmlCell.innerHTML
                                                            Else
                                                                tarifa_ag = 0
                                                            End If
                                                        Case 2
                                                            If IsNumeric(wbHtmlCell.innerHTML) Then
                                                                impuestos_ag = wbHtmlCell.innerHTML
                                                            Else
                                                                impuestos_ag = 0
                                                            End If
                                                        Case 3
                                                            If IsNumeric(wbHtmlCell.innerHTML) Then
                                                                comision_ag = wbHtmlCell.innerHTML
                                                            Else
                                                                comision_ag = 0
                                                            End If
                                                        Case 4
                                                            If IsNumeric(wbHtmlCell.innerHTML) Then
                                                                montoiva_ag = wbHtmlCell.innerHTML
                                                            Else
                                                                montoiva_ag = 0
                                                            End If
                                                        Case 6
                                                            If IsNumeric(wbHtmlCell.innerHTML) Then
                                                                monto_ag = wbHtmlCell.innerHTML
                                                            Else
                                                                monto_ag = 0
                                                            End If
                                                    End Select
                                            End Select
                                        Next
                                    Next

                                    Dim cnnRef As SqlConnection
                                    Dim cmdRef As SqlCommand

                                    ' As for refunds, without a connection nothing is stored and
                                    ' no GoBack is issued.
                                    cnnRef = DbConn()
                                    If Not cnnRef Is Nothing Then
                                        cmdRef = New SqlCommand
                                        cmdRef.Connection = cnnRef

                                        Dim SQL As String

                                        ' An existing memo is skipped entirely: no insert, no
                                        ' ticket rows and no client lookup, only the GoBack below.
                                        SQL = "SELECT COUNT(*) "
                                        SQL &= "FROM "
                                        SQL &= "tsr_adm "
                                        SQL &= "WHERE "
                                        ' Existence is tested with dblFolioConsultado, the folio
                                        ' this run opened.
                                        SQL &= "adm_folio_bsplink = " & dblFolioConsultado & " "
                                        cmdRef.CommandText = SQL

                                        ' The count has no Try of its own, so a failure here ends
                                        ' in the outer Catch.
                                        If CInt(cmdRef.ExecuteScalar) = 0 Then
                                            ' Ids follow the same rule as refunds: MAX(adm_id) +
                                            ' 1, or 1 on an empty table. dblAdmId is a class field
                                            ' shared with the ACM branch.
                                            SQL = "SELECT ISNULL(MAX(adm_id), 0) + 1 FROM tsr_adm"
                                            cmdRef.CommandText = SQL
                                            Try
                                                dblAdmId = cmdRef.ExecuteScalar
                                            Catch ex As Exception
                                                ' A failure to get the next id leaves without any
                                                ' message, with bNoNavegar still True.
                                                cnnRef.Close()
                                                Exit Sub
                                            End Try

                                            ' The statement lists 20 columns and 20 values in
                                            ' matching order. adm_id_cliente and adm_debita start
                                            ' as '' and are filled by the lookup.
                                            SQL = "INSERT INTO tsr_adm "
                                            SQL &= "(adm_id "
                                            SQL &= ",iata "
                                            SQL &= ",adm_fecha_emision "
                                            SQL &= ",adm_folio_bsplink "
                                            SQL &= ",adm_domint "
                                            SQL &= ",adm_codigo "
                                            SQL &= ",adm_id_cliente "
                                            SQL &= ",adm_pasajero "
                                            SQL &= ",adm_descripcion_razon "
                                            SQL &= ",adm_debita "
                                            SQL &= ",adm_periodo "
                                            SQL &= ",adm_tarifa_la "
                                            SQL &= ",adm_tarifa_ag "
                                            SQL &= ",adm_impuestos_la "
                                            SQL &= ",adm_impuestos_ag "
                                            SQL &= ",adm_comision_la "
                                            SQL &= ",adm_comision_ag "
                                            SQL &= ",adm_iva_comision_la "
                                            SQL &= ",adm_iva_comision_ag "
                                            SQL &= ",adm_estatus) "
                                            SQL &= "VALUES("
                                            SQL &= dblAdmId & ", "
                                            SQL &= "@iata, "
                                            ' The application date from t_memo_date, written as
                                            ' yyyyMMdd.
                                            SQL &= "'" & Format(tmpFechaAcm, "yyyyMMdd") & "', "
                                            ' The value read from cell 5 of t_memo_n goes into
                                            ' adm_folio_bsplink, while the existence check above
                                            ' uses dblFolioConsultado. They must agree for a later
                                            ' run to skip this memo.
                                            SQL &= dblMontoMemo & ", "
                                            ' DOM or INT, taken from the first row of
                                            ' t_calculations.
                                            SQL &= "'" & strDomInt & "', "
                                            SQL &= "@codigo, "
                                            SQL &= "'', "
                                            SQL &= "@pasajero, "
                                            SQL &= "@razon, "
                                            SQL &= "'', "
                                            SQL &= "@periodo, "
                                            ' The eight amounts go in pairs, _la then _ag, in the
                                            ' same order as the column list.
                                            SQL &= tarifa_la & ", "
                                            SQL &= tarifa_ag & ", "
                                            SQL &= impuestos_la & ", "
                                            SQL &= impuestos_ag & ", "
                                            SQL &= comision_la & ", "
                                            SQL &= comision_ag & ", "
                                            SQL &= montoiva_la & ", "
                                            SQL &= montoiva_ag & ", "

                                            'estatus
                                            Select Case UCase(strEstatus)
                                                ' Only these texts are mapped. Any other, for
                                                ' example "REJECTED", gives status 1.
                                                Case "PENDING", "PENDIENTE"
                                                    SQL &= "1)"
                                                Case "APLICADO"
                                                    SQL &= "2)"
                                                Case "MODIFICADO"
                                                    SQL &= "3)"
                                                Case "RECHAZADO"
                                                    SQL &= "4)"
                                                Case "BAJO REVISIÓN"
                                                    SQL &= "5)"
                                                Case Else
                                                    SQL &= "1)"
                                            End Select

                                            cmdRef.CommandText = SQL
                                            cmdRef.Parameters.Clear()
                                            ' @codigo gets the 3 characters from t_memo_n, and the
                                            ' reason loses its single quotes, as for refunds.
                                            cmdRef.Parameters.AddWithValue("@iata", strCodigoPagText & "")
                                            cmdRef.Parameters.AddWithValue("@codigo", strMemoHistory & "")
                                            cmdRef.Parameters.AddWithValue("@pasajero", strPasajeroNom & "")
                                            cmdRef.Parameters.AddWithValue("@razon", Replace(strConcepto, "'", "") & "")
                                            cmdRef.Parameters.AddWithValue("@periodo", Trim(strPeriodo))

                                            Try
                                                cmdRef.ExecuteScalar()
                                            Catch ex As Exception
                                                ' dblAdmId is set to 0 on failure, so no ticket rows
                                                ' are attached to an id that was never inserted.
                                                dblAdmId = 0
                                                cnnRef.Close()
                                                Exit Sub
                                            End Try

                                            ' After a successful insert dblAdmId still holds the
                                            ' MAX + 1 id; only the failure path above sets it to
                                            ' 0.
                                            If dblAdmId > 0 Then
                                                ' Each ticket gets its own row. Each ticket's client
                                                ' lookup also overwrites adm_id_cliente and
                                                ' adm_debita, so the last ticket in dtDocumentos
                                                ' decides both, even when its lookup returns "".
                                                For Each dRow In dtDocumentos.Rows
                                                    If IsNumeric(dRow("numdocto")) Then
                                                        ' One tsr_adm_boleto row per ticket, with the number
                                                        ' written as the Double's text.
                                                        SQL = "INSERT INTO tsr_adm_boleto"
                                                        SQL &= "(adm_id"
                                                        SQL &= ",iata "
                                                        SQL &= ",adm_boleto) "
                                                        SQL &= "VALUES("
                                                        SQL &= dblAdmId & ", "
                                                        SQL &= "@iata, "
                                                        SQL &= dRow("numdocto") & ")"
                                                        cmdRef.CommandText = SQL
                                                        cmdRef.Parameters.Clear()
                                                        cmdRef.Parameters.AddWithValue("@iata", strCodigoPagText & "")
                                                        ' A failing ticket insert closes the connection and
                                                        ' leaves without GoBack, so the run stops on this
                                                        ' page.
                                                        Try
                                                            cmdRef.ExecuteScalar()
                                                        Catch ex As Exception
                                                            cnnRef.Close()
                                                            Exit Sub
                                                        End Try

                                                        ' bAnt chooses the back office separately for each
                                                        ' ticket, and a new connection is opened for each
                                                        ' ticket.
                                                        If bAnt Then
                                                            Dim cnnAnt As SqlConnection
                                                            Dim cmdAnt As SqlCommand

                                                            cnnAnt = DbAntBOF()
                                                            If Not cnnAnt Is Nothing Then

                                                                cmdAnt = New SqlCommand
                                                                cmdAnt.Connection = cnnAnt

                                                                SQL = "SELECT DISTINCT "
                                                                ' The same two back-office lookups as for refunds,
                                                                ' keyed by this ticket's number.
                                                                SQL &= "a.cte_clave_reservacion "
                                                                SQL &= "FROM "
                                                                SQL &= "documento a, "
                                                                SQL &= "documento_servicio b "
                                                                SQL &= "WHERE "
                                                                SQL &= "b.tipdoc_id = a.tipdoc_id AND "
                                                                SQL &= "b.doc_folio = a.doc_folio AND "
                                                                SQL &= "b.suc_id = a.suc_id AND "
                                                                SQL &= "a.doc_estatus = 1 AND "
                                                                SQL &= "b.fv_numero = " & dRow("numdocto")
                                                                cmdAnt.CommandText = SQL
                                                                Dim strRef1 As String = cmdAnt.ExecuteScalar & ""

                                                                SQL = "SELECT DISTINCT "
                                                                SQL &= "c.con_nombre "
                                                                SQL &= "FROM "
                                                                SQL &= "documento a, "
                                                                SQL &= "documento_servicio b, "
                                                                SQL &= "contacto c "
                                                                SQL &= "WHERE "
                                                                SQL &= "b.tipdoc_id = a.tipdoc_id AND "
                                                                SQL &= "b.doc_folio = a.doc_folio AND "
                                                                SQL &= "b.suc_id = a.suc_id AND "
                                                                SQL &= "a.con_id_titular = c.con_id AND "
                                                                SQL &= "a.doc_estatus = 1 AND "
                                                                SQL &= "b.fv_numero = " & dRow("numdocto")
                                                                cmdAnt.CommandText = SQL
                                                                Dim strRef2 As String = cmdAnt.ExecuteScalar & ""

                                                                ' The header row is updated once per ticket, so the
                                                                ' values from the last ticket's lookup are the ones
                                                                ' kept.
                                                                SQL = "UPDATE tsr_adm "
                                                                SQL &= "SET "
                                                                SQL &= "adm_id_cliente = @cliente, "
                                                                SQL &= "adm_debita = @debita "
                                                                SQL &= "WHERE "
                                                                SQL &= "adm_id = '" & dblAdmId & "'"
                                                                cmdRef.CommandText = SQL
                                                                cmdRef.Parameters.Clear()
                                                                cmdRef.Parameters.AddWithValue("@cliente", strRef1)
                                                                cmdRef.Parameters.AddWithValue("@debita", strRef2)
                                                                Try
                                                                    cmdRef.ExecuteScalar()
                                                                Catch ex As Exception

                                                                End Try

                                                                ' The back-office connection opened for this ticket
                                                                ' is closed before the next ticket.
                                                                cnnAnt.Close()
                                                            End If

                                                        Else
                                                            Try

                                                                Dim cnnIW As OdbcConnection
                                                                Dim cmdIW As OdbcCommand

                                                                ' ODBC path as for refunds, run once per ticket.
                                                                cnnIW = DbIW()
                                                                If Not cnnIW Is Nothing Then

                                                                    cmdIW = New OdbcCommand
                                                                    cmdIW.Connection = cnnIW
                                                                    '20100323 - Se obtiene el cliente al que se factura
                                                                    SQL = "SELECT DISTINCT "
                                                                    SQL &= "a.id_cliente "
                                                                    SQL &= "FROM "
                                                                    SQL &= "dba.datos_factura a, "
                                                                    SQL &= "dba.detalle_factura b "
                                                                    SQL &= "WHERE "
                                                                    SQL &= "b.id_serie = a.id_serie AND "
                                                                    SQL &= "b.fac_numero = a.fac_numero AND "
                                                                    SQL &= "b.id_sucursal = a.id_sucursal AND "
                                                                    SQL &= "a.id_stat = 1 AND "
                                                                    SQL &= "b.numero_bol = " & dRow("numdocto")
                                                                    cmdIW.CommandText = SQL
                                                                    Dim strRef1 As String = cmdIW.ExecuteScalar & ""
                                                                    '20100323 - Se obtiene la razón social que se factura
                                                                    SQL = "SELECT DISTINCT "
                                                                    SQL &= "a.id_vendedor_tit "
                                                                    SQL &= "FROM "
                                                                    SQL &= "dba.datos_factura a, "
                                                                    SQL &= "dba.detalle_factura b "
                                                                    SQL &= "WHERE "
                                                                    SQL &= "b.id_serie = a.id_serie AND "
                                                                    SQL &= "b.fac_numero = a.fac_numero AND "
                                                                    SQL &= "b.id_sucursal = a.id_sucursal AND "
                                                                    SQL &= "a.id_stat = 1 AND "
                                                                    SQL &= "b.numero_bol = " & dRow("numdocto")
                                                                    cmdIW.CommandText = SQL
                                                                    Dim strRef2 As String = cmdIW.ExecuteScalar & ""
                                                                    '20100323 - Se actualizan los datos de cliente y solicita
                                                                    SQL = "UPDATE tsr_adm "
                                                                    ' The ODBC results go to adm_id_cliente and
                                                                    ' adm_debita.
                                                                    SQL &= "SET "
                                                                    SQL &= "adm_id_cliente = @cliente, "
                                                                    SQL &= "adm_debita = @debita "
                                                                    SQL &= "WHERE "
                                                                    SQL &= "adm_id = '" & dblAdmId & "'"
                                                                    cmdRef.CommandText = SQL
                                                                    cmdRef.Parameters.Clear()
                                                                    cmdRef.Parameters.AddWithValue("@cliente", strRef1)
                                                                    cmdRef.Parameters.AddWithValue("@debita", strRef2)
                                                                    Try
                                                                        cmdRef.ExecuteScalar()
                                                                    Catch ex As Exception

                                                                    End Try
                                                                    'fin 20100323
                                                                    cnnIW.Close()
                                                                End If
                                                            Catch ex As Exception

                                                            End Try
                                                        End If

                                                    End If
                                                Next
                                            End If
                                        End If
                                        ' This is reached for new and existing memos alike.
                                        ' Clearing bNoNavegar and going back lets the result page
                                        ' open the next memo not yet visited. If DbConn returned
                                        ' Nothing, no GoBack happens and the run stays here.
                                        cnnRef.Close()
                                        bNoNavegar = False
                                        wbBSPLink.GoBack()
                                    End If
                                End If
                            End With
                        End If
                    Case Is = 3
                        ' Parsing is the same as in the ADM detail branch. It writes to tsr_acm
                        ' and tsr_acm_boleto, with acm_acredita in place of adm_debita.
                        If e.Url.AbsoluteUri = "https://www.bsplink.iata.org/bsplink14/acdm/acdm_detail.asp?doc=" & dblFolioConsultado Or e.Url.AbsoluteUri = "https://www.bsplink.iata.org/bsplink14/acdm/acdm_detail.asp?doc=" & strFolioConsultado Or e.Url.AbsoluteUri = "https://www.bsplink.iata.org/bsplink14b/acdm/acdm_detail.asp?doc=" & dblFolioConsultado Or e.Url.AbsoluteUri = "https://www.bsplink.iata.org/bsplink14b/acdm/acdm_detail.asp?doc=" & strFolioConsultado Then
                            With wbBSPLink.Document.Window.Frames("principal")
                                Dim innerHTML As String = .Document.Body.OuterHtml
                                'INSERT / UPDATE
                                If bAcmDisp Or bAcmPer Then
                                    Dim monto_la, monto_ag, dblMontoMemo, montoiva_la, montoiva_ag, impuestos_la, impuestos_ag, comision_la, comision_ag, tarifa_la, tarifa_ag As Double
                                    Dim strCodigoPagText, strDomInt, strPasajeroNom, strEstatus, strConcepto, strPeriodo, strMemoHistory As String
                                    Dim wbElement As HtmlElement
                                    Dim wbTable As mshtml.IHTMLTable
                                    Dim wbRow As mshtml.IHTMLTableRow
                                    Dim wbCell As mshtml.IHTMLTableCell
                                    Dim wbHtmlCell As mshtml.HTMLTableCell
                                    Dim intStatus As Integer
                                    Dim intCol As Integer
                                    Dim tmpFechaAcm, tmpDate As Date
                                    Dim dRow As DataRow

                                    strEstatus = ""
                                    intStatus = 1
                                    dblMontoMemo = 0
                                    strPeriodo = ""
                                    strMemoHistory = ""
                                    strDomInt = ""
                                    strCodigoPagText = ""
                                    strPasajeroNom = ""
                                    strConcepto = ""
                                    tarifa_la = 0
                                    impuestos_la = 0
                                    comision_la = 0
                                    montoiva_la = 0
                                    monto_la = 0
                                    tarifa_ag = 0
                                    impuestos_ag = 0
                                    comision_ag = 0
                                    montoiva_ag = 0
                                    monto_ag = 0

                                    ' dtDocumentos is the same table the ADM branch uses, and
                                    ' clearing it here drops any ADM tickets still in it.
                                    dtDocumentos.Rows.Clear()
                                    ' As in the ADM branch, each table must exist on the page, or
                                    ' the outer Catch ends the run.
                                    wbElement = .Document.GetElementById("t_memo_n")
                                    wbTable = wbElement.DomElement
                                    For Each wbRow In wbTable.rows
                                        For Each wbCell In wbRow.cells
                                            wbHtmlCell = wbCell
                                            Select Case wbHtmlCell.cellIndex
                                                Case 1
                                                    strMemoHistory = Mid(wbHtmlCell.innerHTML, 1, 3)
                                                Case 5
                                                    If IsNumeric(wbHtmlCell.innerHTML) Then
                                                        dblMontoMemo = wbHtmlCell.innerHTML
                                                    Else
                                                        dblMontoMemo = 0
                                                    End If
                                            End Select
                                        Next
                                    Next
                                    'FECHA DE APLICACIÓN
                                    wbElement = .Document.GetElementById("t_memo_date")
                                    wbTable = wbElement.DomElement
                                    For Each wbRow In wbTable.rows
                                        For Each wbCell In wbRow.cells
                                            wbHtmlCell = wbCell
                                            Select Case wbHtmlCell.cellIndex
                                                Case 1
                                                    If IsDate(wbHtmlCell.innerHTML) Then
                                                        ' Application date, converted under the current
                                                        ' culture.
                                                        tmpFechaAcm = wbHtmlCell.innerHTML
                                                    End If
                                            End Select
                                        Next
                                    Next
                                    wbElement = .Document.GetElementById("t_agente_period")
                                    wbTable = wbElement.DomElement
                                    For Each wbRow In wbTable.rows
                                        For Each wbCell In wbRow.cells
                                            wbHtmlCell = wbCell
                                            Select Case wbRow.rowIndex
                                                Case 0
                                                    Select Case wbHtmlCell.cellIndex
                                                        Case 1
                                                            ' Agent code from row 0, with hyphens removed, used
                                                            ' as @iata.
                                                            strCodigoPagText = Replace(Mid(wbHtmlCell.innerHTML, InStr(1, wbHtmlCell.innerHTML, "<TD noWrap>") + 11, 8), "-", "")
                                                    End Select
                                                Case 8
                                                    Select Case wbHtmlCell.cellIndex
                                                        Case 1
                                                            If IsDate(wbHtmlCell.innerHTML) Then
                                                                tmpDate = wbHtmlCell.innerHTML
                                                            End If
                                                    End Select
                                                Case 9
                                                    Select Case wbHtmlCell.cellIndex
                                                        Case 1
                                                            strPeriodo = wbHtmlCell.innerHTML
                                                    End Select
                                                Case 10
                                                    Select Case wbHtmlCell.cellIndex
                                                        Case 1
                                                            strPasajeroNom = Replace(wbHtmlCell.innerHTML, "&nbsp;", "")
                                                    End Select
                                                Case 11
                                                    Select Case wbHtmlCell.cellIndex
                                                        Case 1
                                                            strEstatus = UCase(wbHtmlCell.innerHTML)
                                                    End Select
                                            End Select
                                        Next
                                    Next
                                    'RAZÓN DEL MEMO
                                    wbElement = .Document.GetElementById("t_reason_for_memo")
                                    wbTable = wbElement.DomElement
                                    For Each wbRow In wbTable.rows
                                        For Each wbCell In wbRow.cells
                                            wbHtmlCell = wbCell
                                            strConcepto = Replace(Replace(Mid(wbHtmlCell.innerHTML, InStr(1, wbHtmlCell.innerHTML, "vAlign=top>") + 11), "&nbsp;", ""), "<BR>", " ")
                                            strConcepto = Trim(Mid(strConcepto, 1, InStr(1, strConcepto, "</TD>") - 1))
                                        Next
                                    Next
                                    'DATA DEL BOLETO
                                    wbElement = .Document.GetElementById("t_reason_for_issue")
                                    wbTable = wbElement.DomElement
                                    For Each wbRow In wbTable.rows
                                        For Each wbCell In wbRow.cells
                                            wbHtmlCell = wbCell
                                            Select Case wbHtmlCell.cellIndex
                                                Case 1

                                            End Select
                                        Next
                                    Next

                                    ' Ticket list from td_docip1 to td_docip10, under the same
                                    ' rules as for ADMs.
                                    intCol = 1
                                    Do
                                        wbElement = .Document.GetElementById("td_docip" & CStr(intCol))
                                        If wbElement Is Nothing Then
                                            Exit Do
                                        End If
                                        wbHtmlCell = wbElement.DomElement

                                        dRow = dtDocumentos.NewRow
                                        ' CDbl of characters 4 to 13. Non-numeric text throws into
                                        ' the outer Catch.
                                        dRow("numdocto") = CDbl(Mid(wbHtmlCell.innerText, 4, 10))
                                        dtDocumentos.Rows.Add(dRow)

                                        intCol += 1
                                    Loop While intCol <= 10

                                    'CÁLCULOS

                                    wbElement = .Document.GetElementById("t_calculations")
                                    wbTable = wbElement.DomElement
                                    For Each wbRow In wbTable.rows
                                        For Each wbCell In wbRow.cells
                                            wbHtmlCell = wbCell
                                            Select Case wbRow.rowIndex
                                                Case 0
                                                    Select Case wbHtmlCell.cellIndex
                                                        Case 2
                                                            ' Any "D" in this cell gives DOM, and anything else
                                                            ' gives INT.
                                                            If InStr(wbHtmlCell.outerText, "D") > 0 Then
                                                                strDomInt = "DOM"
                                                            Else
                                                                strDomInt = "INT"
                                                            End If
                                                    End Select
                                                Case 2
                                                    Select Case wbHtmlCell.cellIndex
                                                        Case 1
                                                            If IsNumeric(wbHtmlCell.innerHTML) Then
                                                                tarifa_la = wbHtmlCell.innerHTML
                                                            Else
                                                                tarifa_la = 0
                                                            End If
                                                        Case 2
                                                            If IsNumeric(wbHtmlCell.innerHTML) Then
                                                                impuestos_la = wbHtmlCell.innerHTML
                                                            Else
                                                                impuestos_la = 0
                                                            End If
                                                        Case 3
                                                            If IsNumeric(wbHtmlCell.innerHTML) Then
                                                                comision_la = wbHtmlCell.innerHTML
                                                            Else
                                                                comision_la = 0
                                                            End If
                                                        Case 4
                                                            If IsNumeric(wbHtmlCell.innerHTML) Then
                                                                montoiva_la = wbHtmlCell.innerHTML
                                                            Else
                                                                montoiva_la = 0
                                                            End If
                                                        Case 5
                                                            Exit Select
                                                        Case 6
                                                            If IsNumeric(wbHtmlCell.innerHTML) Then
                                                                monto_la = wbHtmlCell.innerHTML
                                                            Else
                                                                monto_la = 0
                                                            End If
                                                    End Select
                                                Case 3
                                                    Select Case wbHtmlCell.cellIndex
                                                        Case 1
                                                            If IsNumeric(wbHtmlCell.innerHTML) Then
                                                                tarifa_ag = wbHtmlCell.innerHTML
                                                            Else
                                                                tarifa_ag = 0
                                                            End If
                                                        Case 2
                                                            If IsNumeric(wbHtmlCell.innerHTML) Then
                                                                impuestos_ag = wbHtmlCell.innerHTML
                                                            Else
                                                                impuestos_ag = 0
                                                            End If
                                                        Case 3
                                                            If IsNumeric(wbHtmlCell.innerHTML) Then
                                                                comision_ag = wbHtmlCell.innerHTML
                                                            Else
                                                                comision_ag = 0
                                                            End If
                                                        Case 4
                                                            If IsNumeric(wbHtmlCell.innerHTML) Then
                                                                montoiva_ag = wbHtmlCell.innerHTML
                                                            Else
                                                                montoiva_ag = 0
                                                            End If
                                                        Case 6
                                                            If IsNumeric(wbHtmlCell.innerHTML) Then
                                                                monto_ag = wbHtmlCell.innerHTML
                                                            Else
                                                                monto_ag = 0
                                                            End If
                                                    End Select
                                            End Select
                                        Next
                                    Next

                                    Dim cnnRef As SqlConnection
                                    Dim cmdRef As SqlCommand

                                    ' As for ADMs, without a connection nothing is stored and no
                                    ' GoBack is issued.
                                    cnnRef = DbConn()
                                    If Not cnnRef Is Nothing Then
                                        cmdRef = New SqlCommand
                                        cmdRef.Connection = cnnRef

                                        Dim SQL As String

                                        SQL = "SELECT COUNT(*) "
                                        SQL &= "FROM "
                                        SQL &= "tsr_acm "
                                        SQL &= "WHERE "
                                        ' Existence is checked with dblFolioConsultado in tsr_acm.
                                        SQL &= "acm_folio_bsplink = " & dblFolioConsultado & " "
                                        cmdRef.CommandText = SQL

                                        ' An ACM already in tsr_acm is skipped, and only the
                                        ' GoBack follows.
                                        If CInt(cmdRef.ExecuteScalar) = 0 Then
                                            ' ACM ids come from MAX(acm_id) + 1 but are kept in
                                            ' the shared dblAdmId field.
                                            SQL = "SELECT ISNULL(MAX(acm_id), 0) + 1 FROM tsr_acm"
                                            cmdRef.CommandText = SQL
                                            Try
                                                ' The next acm_id is kept in dblAdmId.
                                                dblAdmId = cmdRef.ExecuteScalar
                                            Catch ex As Exception
                                                cnnRef.Close()
                                                Exit Sub
                                            End Try

                                            ' The statement lists 20 columns and 20 values, with
                                            ' acm_acredita starting as ''.
                                            SQL = "INSERT INTO tsr_acm "
                                            SQL &= "(acm_id "
                                            SQL &= ",iata "
                                            SQL &= ",acm_fecha_emision "
                                            SQL &= ",acm_folio_bsplink "
                                            SQL &= ",acm_domint "
                                            SQL &= ",acm_codigo "
                                            SQL &= ",acm_id_cliente "
                                            SQL &= ",acm_pasajero "
                                            SQL &= ",acm_descripcion_razon "
                                            SQL &= ",acm_acredita "
                                            SQL &= ",acm_periodo "
                                            SQL &= ",acm_tarifa_la "
                                            SQL &= ",acm_tarifa_ag "
                                            SQL &= ",acm_impuestos_la "
                                            SQL &= ",acm_impuestos_ag "
                                            SQL &= ",acm_comision_la "
                                            SQL &= ",acm_comision_ag "
                                            SQL &= ",acm_iva_comision_la "
                                            SQL &= ",acm_iva_comision_ag "
                                            SQL &= ",acm_estatus) "
                                            SQL &= "VALUES("
                                            SQL &= dblAdmId & ", "
                                            SQL &= "@iata, "
                                            ' The application date, written as yyyyMMdd.
                                            SQL &= "'" & Format(tmpFechaAcm, "yyyyMMdd") & "', "
                                            ' As for ADMs, cell 5 of t_memo_n is stored in
                                            ' acm_folio_bsplink and must equal dblFolioConsultado
                                            ' for the existence check to find the row again.
                                            SQL &= dblMontoMemo & ", "
                                            SQL &= "'" & strDomInt & "', "
                                            SQL &= "@codigo, "
                                            SQL &= "'', "
                                            SQL &= "@pasajero, "
                                            SQL &= "@razon, "
                                            SQL &= "'', "
                                            SQL &= "@periodo, "
                                            SQL &= tarifa_la & ", "
                                            SQL &= tarifa_ag & ", "
                                            SQL &= impuestos_la & ", "
                                            SQL &= impuestos_ag & ", "
                                            SQL &= comision_la & ", "
                                            SQL &= comision_ag & ", "
                                            SQL &= montoiva_la & ", "
                                            SQL &= montoiva_ag & ", "

                                            'estatus
                                            Select Case UCase(strEstatus)
                                                ' Same status mapping as the ADM insert.
                                                Case "PENDING", "PENDIENTE"
                                                    SQL &= "1)"
                                                Case "APLICADO"
                                                    SQL &= "2)"
                                                Case "MODIFICADO"
                                                    SQL &= "3)"
                                                Case "RECHAZADO"
                                                    SQL &= "4)"
                                                Case "BAJO REVISIÓN"
                                                    SQL &= "5)"
                                                Case Else
                                                    SQL &= "1)"
                                            End Select

                                            cmdRef.CommandText = SQL
                                            cmdRef.Parameters.Clear()
                                            cmdRef.Parameters.AddWithValue("@iata", strCodigoPagText & "")
                                            cmdRef.Parameters.AddWithValue("@codigo", strMemoHistory & "")
                                            cmdRef.Parameters.AddWithValue("@pasajero", strPasajeroNom & "")
                                            cmdRef.Parameters.AddWithValue("@razon", Replace(strConcepto, "'", "") & "")
                                            cmdRef.Parameters.AddWithValue("@periodo", Trim(strPeriodo))
                                            Try
                                                cmdRef.ExecuteScalar()
                                            Catch ex As Exception
                                                dblAdmId = 0
                                                cnnRef.Close()
                                                Exit Sub
                                            End Try

                                            ' The ticket loop only runs when the header insert
                                            ' succeeded.
                                            If dblAdmId > 0 Then
                                                ' As for ADMs, the last ticket's lookup decides
                                                ' acm_id_cliente and acm_acredita.
                                                For Each dRow In dtDocumentos.Rows
                                                    If IsNumeric(dRow("numdocto")) Then
                                                        ' One tsr_acm_boleto row per ticket.
                                                        SQL = "INSERT INTO tsr_acm_boleto"
                                                        SQL &= "(acm_id"
                                                        SQL &= ",iata "
                                                        SQL &= ",acm_boleto) "
                                                        SQL &= "VALUES("
                                                        SQL &= dblAdmId & ", "
                                                        SQL &= "@iata, "
                                                        SQL &= dRow("numdocto") & ")"
                                                        cmdRef.CommandText = SQL
                                                        cmdRef.Parameters.Clear()
                                                        cmdRef.Parameters.AddWithValue("@iata", strCodigoPagText & "")
                                                        Try
                                                            cmdRef.ExecuteScalar()
                                                        Catch ex As Exception
                                                            cnnRef.Close()
                                                            Exit Sub
                                                        End Try

                                                        ' The back office is chosen per ticket, and each
                                                        ' ticket opens its own connection.
                                                        If bAnt Then
                                                            Dim cnnAnt As SqlConnection
                                                            Dim cmdAnt As SqlCommand

                                                            cnnAnt = DbAntBOF()
                                                            If Not cnnAnt Is Nothing Then

                                                                cmdAnt = New SqlCommand
                                                                cmdAnt.Connection = cnnAnt

                                                                SQL = "SELECT DISTINCT "
                                                                SQL &= "a.cte_clave_reservacion "
                                                                SQL &= "FROM "
                                                                SQL &= "documento a, "
                                                                SQL &= "documento_servicio b "
                                                                SQL &= "WHERE "
                                                                SQL &= "b.tipdoc_id = a.tipdoc_id AND "
                                                                SQL &= "b.doc_folio = a.doc_folio AND "
                                                                SQL &= "b.suc_id = a.suc_id AND "
                                                                SQL &= "a.doc_estatus = 1 AND "
                                                                SQL &= "b.fv_numero = " & dRow("numdocto")
                                                                cmdAnt.CommandText = SQL
                                                                Dim strRef1 As String = cmdAnt.ExecuteScalar & ""

                                                                SQL = "SELECT DISTINCT "
                                                                SQL &= "c.con_nombre "
                                                                SQL &= "FROM "
                                                                SQL &= "documento a, "
                                                                SQL &= "documento_servicio b, "
                                                                SQL &= "contacto c "
                                                                SQL &= "WHERE "
                                                                SQL &= "b.tipdoc_id = a.tipdoc_id AND "
                                                                SQL &= "b.doc_folio = a.doc_folio AND "
                                                                SQL &= "b.suc_id = a.suc_id AND "
                                                                SQL &= "a.con_id_titular = c.con_id AND "
                                                                SQL &= "a.doc_estatus = 1 AND "
                                                                SQL &= "b.fv_numero = " & dRow("numdocto")
                                                                cmdAnt.CommandText = SQL
                                                                Dim strRef2 As String = cmdAnt.ExecuteScalar & ""

                                                                ' The header row is updated once per ticket, and the
                                                                ' last ticket's values are the ones kept.
                                                                SQL = "UPDATE tsr_acm "
                                                                SQL &= "SET "
                                                                SQL &= "acm_id_cliente = @cliente, "
                                                                SQL &= "acm_acredita = @acredita "
                                                                SQL &= "WHERE "
                                                                SQL &= "acm_id = '" & dblAdmId & "'"
                                                                cmdRef.CommandText = SQL
                                                                cmdRef.Parameters.Clear()
                                                                cmdRef.Parameters.AddWithValue("@cliente", strRef1)
                                                                cmdRef.Parameters.AddWithValue("@acredita", strRef2)
                                                                Try
                                                                    cmdRef.ExecuteScalar()
                                                                Catch ex As Exception

                                                                End Try

                                                                cnnAnt.Close()
                                                            End If

                                                        Else
                                                            Try

                                                                Dim cnnIW As OdbcConnection
                                                                Dim cmdIW As OdbcCommand

                                                                ' ODBC lookup per ticket; any failure is ignored.
                                                                cnnIW = DbIW()
                                                                If Not cnnIW Is Nothing Then

                                                                    cmdIW = New OdbcCommand
                                                                    cmdIW.Connection = cnnIW
                                                                    '20100323 - Se obtiene el cliente al que se factura
                                                                    SQL = "SELECT DISTINCT "
                                                                    SQL &= "a.id_cliente "
                                                                    SQL &= "FROM "
                                                                    SQL &= "dba.datos_factura a, "
                                                                    SQL &= "dba.detalle_factura b "
                                                                    SQL &= "WHERE "
                                                                    SQL &= "b.id_serie = a.id_serie AND "
                                                                    SQL &= "b.fac_numero = a.fac_numero AND "
                                                                    SQL &= "b.id_sucursal = a.id_sucursal AND "
                                                                    SQL &= "a.id_stat = 1 AND "
                                                                    SQL &= "b.numero_bol = " & dRow("numdocto")
                                                                    cmdIW.CommandText = SQL
                                                                    Dim strRef1 As String = cmdIW.ExecuteScalar & ""
                                                                    '20100323 - Se obtiene la razón social que se factura
                                                                    SQL = "SELECT DISTINCT "
                                                                    SQL &= "a.id_vendedor_tit "
                                                                    SQL &= "FROM "
                                                                    SQL &= "dba.datos_factura a, "
                                                                    SQL &= "dba.detalle_factura b "
                                                                    SQL &= "WHERE "
                                                                    SQL &= "b.id_serie = a.id_serie AND "
                                                                    SQL &= "b.fac_numero = a.fac_numero AND "
                                                                    SQL &= "b.id_sucursal = a.id_sucursal AND "
                                                                    SQL &= "a.id_stat = 1 AND "
                                                                    SQL &= "b.numero_bol = " & dRow("numdocto")
                                                                    cmdIW.CommandText = SQL
                                                                    Dim strRef2 As String = cmdIW.ExecuteScalar & ""
                                                                    '20100323 - Se actualizan los datos de cliente y solicita
                                                                    SQL = "UPDATE tsr_acm "
                                                                    ' The ODBC results go to acm_id_cliente and
                                                                    ' acm_acredita.
                                                                    SQL &= "SET "
                                                                    SQL &= "acm_id_cliente = @cliente, "
                                                                    SQL &= "acm_acredita = @acredita "
                                                                    SQL &= "WHERE "
                                                                    SQL &= "acm_id = '" & dblAdmId & "'"
                                                                    cmdRef.CommandText = SQL
                                                                    cmdRef.Parameters.Clear()
                                                                    cmdRef.Parameters.AddWithValue("@cliente", strRef1)
                                                                    cmdRef.Parameters.AddWithValue("@acredita", strRef2)
                                                                    Try
                                                                        cmdRef.ExecuteScalar()
                                                                    Catch ex As Exception

                                                                    End Try
                                                                    'fin 20100323
                                                                    cnnIW.Close()
                                                                End If
                                                            Catch ex As Exception

                                                            End Try
                                                        End If

                                                    End If
                                                Next
                                            End If
                                        End If
                                        ' Reached for new and existing ACMs alike. Without a
                                        ' connection, no GoBack happens.
                                        cnnRef.Close()
                                        ' Clearing bNoNavegar and going back lets the ACM result
                                        ' page open the next memo.
                                        bNoNavegar = False
                                        wbBSPLink.GoBack()
                                    End If
                                End If
                            End With
                        End If
                End Select
            End If

            ''RONDA 1
            ''20090330 - Validar al abrir más de 3 sesiones
            If e.Url.AbsoluteUri = "https://www.bsplink.iata.org/bsplink14/max_users_permit.asp?degrupo=NO" Or e.Url.AbsoluteUri = "https://www.bsplink.iata.org/bsplink14b/max_users_permit.asp?degrupo=NO" Then
                ' These checks sit outside the If/Else, so they run for every document, after any
                ' handling above.
                intNumMsg = 1
                bMensaje = True
                bDentroBSPLink = False
                bNavegando = False
            End If
            'fin 20090330
            If e.Url.AbsoluteUri = "https://www.bsplink.iata.org/bsplink14/conexion_error.asp?" Or e.Url.AbsoluteUri = "https://www.bsplink.iata.org/bsplink14b/conexion_error.asp?" Then
                ' The connection-error page is kept out of the first branch and is only handled
                ' here.
                intNumMsg = 1
                bMensaje = True
                bDentroBSPLink = False
                bNavegando = False
                MessageBox.Show("Error de conexión con la página de BSPLink.", "ERROR DE CONEXION", MessageBoxButtons.OK, MessageBoxIcon.Error)
            End If
        Catch ex As Exception
            ' Any exception not handled further in is reported like the session limit, with
            ' message 1, and ends the run. Only on the connection-error pages is an extra dialog
            ' shown.
            intNumMsg = 1
            bMensaje = True
            bDentroBSPLink = False
            bNavegando = False

            ' An exception raised while a connection-error page is loaded shows the same dialog as
            ' the normal path.
            If e.Url.AbsoluteUri = "https://www.bsplink.iata.org/bsplink14/conexion_error.asp?" Or e.Url.AbsoluteUri = "https://www.bsplink.iata.org/bsplink14b/conexion_error.asp?" Then
                MessageBox.Show("Error de conexión con la página de BSPLink.", "ERROR DE CONEXION", MessageBoxButtons.OK, MessageBoxIcon.Error)
            End If

        End Try

    End Sub


End Class

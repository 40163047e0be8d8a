Imports System.Data.SqlClient

''' <summary>
''' Manual capture of a refund, ADM or ACM into tsr_reembolso / tsr_adm / tsr_acm and their
''' _boleto tables, with the columns frmBSPLink writes and frmListado reads back. Origen 7 is the
''' "Captura Manual" menu; Origen 2 comes from frmBSPLink with the refund read from the page;
''' Origen 3 shows the record Id of type Tipo (1 refund, 2 ADM, 3 ACM) from the tables prefixed by
''' BD ("" for ant, "bsp.dbo." for the legacy module), without saving.
''' </summary>
Public Class frmManual
    ''' <summary>
    ''' Load reads Origen and the fields below, so the caller sets them before showing the form: 2
    ''' copies the BSPLink fields into the controls, 3 calls MuestraDetalle, and any other value,
    ''' such as the default 7, opens an empty capture.
    ''' </summary>
    Public Origen As Integer = 7
    'Datos del reembolso leídos en BSPLink (Origen 2)
    Public Estatus As Integer = 1
    Public NumReemb As Double
    ''' <summary>
    ''' Dates default to Today; Load skips Date.MinValue so an unset date doesn't overwrite the
    ''' picker's value.
    ''' </summary>
    Public FechaEmision As Date = Today
    Public DomInt As String = ""
    Public Iata As String = ""
    Public La As String = ""
    Public Pax As String = ""
    Public Razon As String = ""
    ''' <summary>
    ''' Boleto 0 leaves the ticket box blank, which makes Guardar ask for it.
    ''' </summary>
    Public Boleto As Double
    Public Cupones As String = ""
    Public FecEmiBol As Date = Today
    Public Contado As Double
    Public TipoTc As String = ""
    Public NumTc As String = ""
    Public Credito As Double
    Public Tarifa As Double
    Public TarifaUsada As Double
    Public Comision As Double
    Public Penalidad As Double
    Public TotalReemb As Double
    Public Impuesto As Double
    Public Periodo As String = ""
    'Detalle de un registro (Origen 3)
    Public Tipo As Integer = 1
    Public Id As Double
    ''' <summary>
    ''' BD is placed verbatim before the table names, so it must be empty or end with a dot, as
    ''' "bsp.dbo." does.
    ''' </summary>
    Public BD As String = ""

    Private Sub frmManual_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' The IATA list comes from tsr_iata in sorted order; without a connection, or on a read
        ' error, it stays empty but the form still opens.
        Dim cnn As SqlConnection = DbConn()
        If Not cnn Is Nothing Then
            Dim cmd As New SqlCommand("SELECT iata FROM tsr_iata ORDER BY iata", cnn)
            Try
                Dim rd As SqlDataReader = cmd.ExecuteReader()
                While rd.Read()
                    cmbIata.Items.Add(rd.Item("iata") & "")
                End While
                rd.Close()
            Catch ex As Exception
                MessageBox.Show(ex.Message, "ERROR", MessageBoxButtons.OK, MessageBoxIcon.Error)
            End Try
            cnn.Close()
        End If

        ' Defaults are set before the Origen branches so those can override them; when it changes
        ' cmbTipo's index this raises cmbTipo_SelectedIndexChanged, which enables the refund
        ' group.
        cmbTipo.SelectedIndex = 0
        cmbDomInt.SelectedIndex = 0
        cmbEstatus.SelectedIndex = 0
        ' Origen 2 carries a refund, so the type stays at index 0 and is locked. Amounts are shown
        ' with CStr, so a zero amount appears as "0".
        If Origen = 2 Then
            cmbTipo.Enabled = False
            cmbIata.Text = Iata
            txtFolio.Text = CStr(NumReemb)
            If FechaEmision > Date.MinValue Then dtFecEmision.Value = FechaEmision
            cmbDomInt.Text = DomInt
            txtLa.Text = La
            txtPax.Text = Trim(Pax)
            txtRazon.Text = Trim(Razon)
            txtPeriodo.Text = Trim(Periodo)
            If Estatus >= 1 And Estatus <= cmbEstatus.Items.Count Then cmbEstatus.SelectedIndex = Estatus - 1
            If Boleto > 0 Then txtBoleto.Text = CStr(Boleto)
            txtCupones.Text = Cupones
            If FecEmiBol > Date.MinValue Then dtFecEmiBol.Value = FecEmiBol
            txtContado.Text = CStr(Contado)
            cmbTipoTc.Text = TipoTc
            txtNumTc.Text = NumTc
            txtCredito.Text = CStr(Credito)
            txtTarifa.Text = CStr(Tarifa)
            txtTarifaUsada.Text = CStr(TarifaUsada)
            txtComision.Text = CStr(Comision)
            txtImpuesto.Text = CStr(Impuesto)
            txtPenalidad.Text = CStr(Penalidad)
            txtTotalReemb.Text = CStr(TotalReemb)
        ElseIf Origen = 3 Then
            MuestraDetalle()
        End If
    End Sub

    ''' <summary>
    ''' Fills the form with record Id of table Tipo and its first ticket, read only: the title says
    ''' Detalle and Guardar is hidden.
    ''' </summary>
    Private Sub MuestraDetalle()
        ' p is the column prefix and strTabla the header table; e.g. Tipo 2 with BD "bsp.dbo."
        ' reads bsp.dbo.tsr_adm and bsp.dbo.tsr_adm_boleto, keyed by adm_id.
        Dim p As String = Choose(Tipo, "reemb", "adm", "acm")
        Dim strTabla As String = BD & "tsr_" & Choose(Tipo, "reembolso", "adm", "acm")
        Dim cnn As SqlConnection = DbConn()
        If cnn Is Nothing Then Exit Sub
        Dim dt As New DataTable, dtBol As New DataTable
        Dim cmd As New SqlCommand("SELECT * FROM " & strTabla & " WHERE " & p & "_id = @id", cnn)
        cmd.Parameters.AddWithValue("@id", Id)
        Try
            ' The adapter holds this SqlCommand, so after CommandText changes the second Fill
            ' reuses @id against the ticket table. After an error the form is still set read-only,
            ' and with no header row the controls keep their defaults.
            Dim da As New SqlDataAdapter(cmd)
            da.Fill(dt)
            cmd.CommandText = "SELECT * FROM " & strTabla & "_boleto WHERE " & p & "_id = @id"
            da.Fill(dtBol)
        Catch ex As Exception
            MessageBox.Show("Ocurrió el siguiente error: '" & ex.Message & "'.", "ERROR", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
        cnn.Close()
        ' Setting cmbTipo may raise SelectedIndexChanged, which writes the Captura Manual title;
        ' the Detalle title is written after it so it is the one that stays.
        cmbTipo.SelectedIndex = Tipo - 1
        cmbTipo.Enabled = False
        tsbGuardar.Visible = False
        Select Case intIdioma
            Case 2 : tslTitulo.Text = "Details - " & cmbTipo.Text
            Case 3 : tslTitulo.Text = "Detalhes - " & cmbTipo.Text
            Case Else : tslTitulo.Text = "Detalle - " & cmbTipo.Text
        End Select
        Me.Text = tslTitulo.Text
        If dt.Rows.Count = 0 Then Exit Sub
        Dim dr As DataRow = dt.Rows(0)
        cmbIata.Text = dr("iata") & ""
        ' Val turns a null folio or amount into 0, so missing numbers show as "0" rather than
        ' blank.
        txtFolio.Text = Val(dr(p & "_folio_bsplink") & "")
        If IsDate(dr(p & "_fecha_emision")) Then dtFecEmision.Value = dr(p & "_fecha_emision")
        cmbDomInt.Text = dr(p & "_domint") & ""
        txtLa.Text = dr(p & "_codigo") & ""
        txtPax.Text = dr(p & "_pasajero") & ""
        txtRazon.Text = dr(p & "_descripcion_razon") & ""
        txtPeriodo.Text = dr(p & "_periodo") & ""
        Dim intEst As Integer = Val(dr(p & "_estatus") & "")
        If intEst >= 1 And intEst <= cmbEstatus.Items.Count Then cmbEstatus.SelectedIndex = intEst - 1
        If Tipo = 1 Then
            txtContado.Text = Val(dr("reemb_monto_cash") & "")
            cmbTipoTc.Text = dr("reemb_tipo_tc_uno") & ""
            txtNumTc.Text = dr("reemb_numero_tc_uno") & ""
            ' Credit shown is the sum of both card amounts and the total is cash plus that credit;
            ' e.g. cash 100, tc_uno 50, tc_dos 25 gives credit 75 and total 175. Records saved by
            ' this form have tc_dos 0.
            txtCredito.Text = Val(dr("reemb_monto_tc_uno") & "") + Val(dr("reemb_monto_tc_dos") & "")
            txtTarifa.Text = Val(dr("reemb_tarifa") & "")
            txtTarifaUsada.Text = Val(dr("reemb_tarifa_usada") & "")
            txtComision.Text = Val(dr("reemb_comision") & "")
            txtImpuesto.Text = Val(dr("reemb_impuestos") & "")
            txtPenalidad.Text = Val(dr("reemb_penalidad") & "")
            txtTotalReemb.Text = Val(dr("reemb_monto_cash") & "") + Val(txtCredito.Text)
            If dtBol.Rows.Count > 0 Then
                txtBoleto.Text = Val(dtBol.Rows(0)("reembol_boleto") & "")
                txtCupones.Text = ""
                ' Rebuilds the coupon text from the flags as digits in order; e.g. cuno 1, cdos 0,
                ' ctres 1, ccuatro 0 gives "13", the form tsbGuardar_Click reads back with InStr.
                For intCup As Integer = 1 To 4
                    If Val(dtBol.Rows(0)("reembol_c" & Choose(intCup, "uno", "dos", "tres", "cuatro")) & "") <> 0 Then txtCupones.Text &= intCup
                Next
                If IsDate(dtBol.Rows(0)("reembol_fecha_emision")) Then dtFecEmiBol.Value = dtBol.Rows(0)("reembol_fecha_emision")
            End If
        Else
            ' The two arrays are parallel: txtMontos(i) shows column p & "_" & strCols(i), so both
            ' must keep the same order and length 8. Only the first ticket row is shown.
            Dim txtMontos() As TextBox = {txtTarifaLa, txtTarifaAg, txtImpuestosLa, txtImpuestosAg, txtComisionLa, txtComisionAg, txtIvaComLa, txtIvaComAg}
            Dim strCols() As String = {"tarifa_la", "tarifa_ag", "impuestos_la", "impuestos_ag", "comision_la", "comision_ag", "iva_comision_la", "iva_comision_ag"}
            For i As Integer = 0 To 7
                txtMontos(i).Text = Val(dr(p & "_" & strCols(i)) & "")
            Next
            If dtBol.Rows.Count > 0 Then txtBoleto.Text = Val(dtBol.Rows(0)(p & "_boleto") & "")
        End If
    End Sub

    Private Sub cmbTipo_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmbTipo.SelectedIndexChanged
        ' Index 0 (refund) enables only the refund group; 1 and 2 (ADM, ACM) enable only the memo
        ' group.
        grpReembolso.Enabled = (cmbTipo.SelectedIndex = 0)
        grpMemo.Enabled = (cmbTipo.SelectedIndex > 0)
        tslTitulo.Text = "Captura Manual - " & cmbTipo.Text
    End Sub

    ''' <summary>
    ''' Blank or non-numeric text gives 0 instead of an exception; IsNumeric and CDbl both follow
    ''' the current culture, so they accept the same decimal separator.
    ''' </summary>
    Private Function Monto(ByVal txt As TextBox) As Double
        If IsNumeric(txt.Text) Then Return CDbl(txt.Text)
        Return 0
    End Function

    ''' <summary>
    ''' Shows one of three texts by intIdioma; any value other than 2 or 3 gets the Spanish text.
    ''' </summary>
    Private Sub Mensaje(ByVal strEsp As String, ByVal strEng As String, ByVal strPor As String)
        Select Case intIdioma
            Case 2
                MessageBox.Show(strEng, "ANT TSR", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Case 3
                MessageBox.Show(strPor, "ANT TSR", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Case Else
                MessageBox.Show(strEsp, "ANT TSR", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
        End Select
    End Sub

    Private Sub tsbGuardar_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles tsbGuardar.Click
        ' Checks run in form order and stop at the first failure with focus on that field. The
        ' ticket must be numeric because it is later converted with CDbl; the folio may be blank,
        ' which is stored as 0.
        If Len(Trim(cmbIata.Text)) = 0 Then
            Mensaje("Capture la IATA.", "Enter the IATA.", "Digite a IATA.") : cmbIata.Focus() : Exit Sub
        End If
        If Len(Trim(txtLa.Text)) = 0 Then
            Mensaje("Capture la línea aérea.", "Enter the airline.", "Digite a companhia aérea.") : txtLa.Focus() : Exit Sub
        End If
        If Len(Trim(txtPax.Text)) = 0 Then
            Mensaje("Capture el pasajero.", "Enter the passenger.", "Digite o passageiro.") : txtPax.Focus() : Exit Sub
        End If
        If Not IsNumeric(txtBoleto.Text) Then
            Mensaje("Capture el número de boleto.", "Enter the ticket number.", "Digite o número do bilhete.") : txtBoleto.Focus() : Exit Sub
        End If
        If Len(Trim(txtFolio.Text)) > 0 And Not IsNumeric(txtFolio.Text) Then
            Mensaje("El folio BSPLink debe ser numérico.", "The BSPLink number must be numeric.", "O folio BSPLink deve ser numérico.") : txtFolio.Focus() : Exit Sub
        End If

        Dim cnn As SqlConnection = DbConn()
        If cnn Is Nothing Then Exit Sub
        ' Both inserts share one transaction; the command carries trn because SqlClient rejects a
        ' command without the pending transaction on that connection. Commit happens only after
        ' the ticket row, so a failure never leaves a header without its ticket.
        Dim trn As SqlTransaction = cnn.BeginTransaction()
        Dim cmd As New SqlCommand("", cnn, trn)
        Dim strIata As String = Trim(cmbIata.Text)
        Dim dblFolio As Double = IIf(IsNumeric(txtFolio.Text), Val(txtFolio.Text), 0)
        ' Status is saved as SelectedIndex + 1, the same 1-based mapping Load and MuestraDetalle
        ' use.
        Dim intEstatus As Integer = cmbEstatus.SelectedIndex + 1
        Dim dblId As Double
        Try
            Select Case cmbTipo.SelectedIndex
                Case 0 'REEMBOLSO
                    ' Next id is the highest existing id plus 1, or 1 for an empty table;
                    ' ExecuteScalar's result is converted implicitly to Double.
                    cmd.CommandText = "SELECT ISNULL(MAX(reemb_id), 0) + 1 FROM tsr_reembolso"
                    dblId = cmd.ExecuteScalar()
                    Dim dblTarifa As Double = Monto(txtTarifa), dblUsada As Double = Monto(txtTarifaUsada), dblComision As Double = Monto(txtComision)
                    cmd.CommandText = "INSERT INTO tsr_reembolso(reemb_id, iata, reemb_fecha_emision, reemb_folio_bsplink, reemb_domint, reemb_codigo, reemb_id_cliente, reemb_pasajero, reemb_descripcion_razon, reemb_solicita, reemb_periodo, reemb_pago_cash, reemb_monto_cash, reemb_pago_tc, reemb_tipo_tc_uno, reemb_numero_tc_uno, reemb_monto_tc_uno, reemb_tipo_tc_dos, reemb_numero_tc_dos, reemb_monto_tc_dos, reemb_tipo, reemb_tarifa, reemb_tarifa_usada, reemb_pct_comision, reemb_comision, reemb_impuestos, reemb_penalidad, reemb_impuesto_penalidad, reemb_estatus, reemb_iva_comision) " & _
                        "VALUES(@id, @iata, @fecha_emision, @folio_bsplink, @domint, @codigo, '', @pasajero, @descripcion_razon, '', @periodo, @pago_cash, @monto_cash, @pago_tc, @tipo_tc_uno, @numero_tc_uno, @monto_tc_uno, '', '', 0, 'T', @tarifa, @tarifa_usada, @pct_comision, @comision, @impuestos, @penalidad, 0, @estatus, 0)"
                    cmd.Parameters.AddWithValue("@id", dblId)
                    cmd.Parameters.AddWithValue("@iata", strIata)
                    ' Dates go as yyyyMMdd text, independent of the PC's date format.
                    cmd.Parameters.AddWithValue("@fecha_emision", Format(dtFecEmision.Value, "yyyyMMdd"))
                    cmd.Parameters.AddWithValue("@folio_bsplink", dblFolio)
                    cmd.Parameters.AddWithValue("@domint", cmbDomInt.Text)
                    cmd.Parameters.AddWithValue("@codigo", Trim(txtLa.Text))
                    cmd.Parameters.AddWithValue("@pasajero", Trim(txtPax.Text))
                    ' Apostrophes are removed from the reason text before it is stored.
                    cmd.Parameters.AddWithValue("@descripcion_razon", Replace(Trim(txtRazon.Text), "'", ""))
                    cmd.Parameters.AddWithValue("@periodo", Trim(txtPeriodo.Text))
                    ' Payment flags are 1 only when their amount is positive; columns this form
                    ' doesn't capture get fixed values in the VALUES list ('', 0 or 'T').
                    cmd.Parameters.AddWithValue("@pago_cash", IIf(Monto(txtContado) > 0, 1, 0))
                    cmd.Parameters.AddWithValue("@monto_cash", Monto(txtContado))
                    cmd.Parameters.AddWithValue("@pago_tc", IIf(Monto(txtCredito) > 0, 1, 0))
                    cmd.Parameters.AddWithValue("@tipo_tc_uno", Trim(cmbTipoTc.Text))
                    cmd.Parameters.AddWithValue("@numero_tc_uno", Trim(txtNumTc.Text))
                    cmd.Parameters.AddWithValue("@monto_tc_uno", Monto(txtCredito))
                    cmd.Parameters.AddWithValue("@tarifa", dblTarifa)
                    cmd.Parameters.AddWithValue("@tarifa_usada", dblUsada)
                    ' Commission percent is comision / (tarifa - tarifa_usada) * 100, e.g. 1000,
                    ' 200 and 80 give 80 / 800 * 100 = 10. IIf evaluates both branches, but a zero
                    ' difference yields Infinity or NaN for Double rather than an error, and the
                    ' condition then picks 0.
                    cmd.Parameters.AddWithValue("@pct_comision", IIf(dblComision > 0 And dblTarifa - dblUsada <> 0, dblComision / (dblTarifa - dblUsada) * 100, 0))
                    cmd.Parameters.AddWithValue("@comision", dblComision)
                    cmd.Parameters.AddWithValue("@impuestos", Monto(txtImpuesto))
                    cmd.Parameters.AddWithValue("@penalidad", Monto(txtPenalidad))
                    cmd.Parameters.AddWithValue("@estatus", intEstatus)
                    cmd.ExecuteNonQuery()

                    ' Each digit 1 to 4 found anywhere in the coupon text sets its flag, e.g. "13"
                    ' or "1,3" sets cuno and ctres; other characters are ignored.
                    Dim strCup As String = txtCupones.Text
                    ' Parameters are cleared because the same command is reused for the ticket
                    ' insert.
                    cmd.Parameters.Clear()
                    cmd.CommandText = "INSERT INTO tsr_reembolso_boleto(reemb_id, iata, reembol_boleto, reembol_tipo_boleto, reembol_cuno, reembol_cdos, reembol_ctres, reembol_ccuatro, reembol_fecha_emision, reembol_tipdoc_id, reembol_doc_folio) " & _
                        "VALUES(@id, @iata, @boleto, 'B', @cuno, @cdos, @ctres, @ccuatro, @fecha_emision, '', 0)"
                    cmd.Parameters.AddWithValue("@id", dblId)
                    cmd.Parameters.AddWithValue("@iata", strIata)
                    cmd.Parameters.AddWithValue("@boleto", CDbl(txtBoleto.Text))
                    cmd.Parameters.AddWithValue("@cuno", IIf(InStr(1, strCup, "1") > 0, 1, 0))
                    cmd.Parameters.AddWithValue("@cdos", IIf(InStr(1, strCup, "2") > 0, 1, 0))
                    cmd.Parameters.AddWithValue("@ctres", IIf(InStr(1, strCup, "3") > 0, 1, 0))
                    cmd.Parameters.AddWithValue("@ccuatro", IIf(InStr(1, strCup, "4") > 0, 1, 0))
                    cmd.Parameters.AddWithValue("@fecha_emision", Format(dtFecEmiBol.Value, "yyyyMMdd"))
                    cmd.ExecuteNonQuery()

                Case 1, 2 'ADM / ACM
                    ' SelectedIndex 1 gives adm and adm_debita, 2 gives acm and acm_acredita;
                    ' table and column names are concatenated because parameters can only carry
                    ' values.
                    Dim p As String = IIf(cmbTipo.SelectedIndex = 1, "adm", "acm")
                    Dim strDebAcr As String = IIf(cmbTipo.SelectedIndex = 1, "adm_debita", "acm_acredita")
                    cmd.CommandText = "SELECT ISNULL(MAX(" & p & "_id), 0) + 1 FROM tsr_" & p
                    dblId = cmd.ExecuteScalar()
                    cmd.CommandText = "INSERT INTO tsr_" & p & "(" & p & "_id, iata, " & p & "_fecha_emision, " & p & "_folio_bsplink, " & p & "_domint, " & p & "_codigo, " & p & "_id_cliente, " & p & "_pasajero, " & p & "_descripcion_razon, " & strDebAcr & ", " & p & "_periodo, " & _
                        p & "_tarifa_la, " & p & "_tarifa_ag, " & p & "_impuestos_la, " & p & "_impuestos_ag, " & p & "_comision_la, " & p & "_comision_ag, " & p & "_iva_comision_la, " & p & "_iva_comision_ag, " & p & "_estatus) " & _
                        "VALUES(@id, @iata, @fecha_emision, @folio_bsplink, @domint, @codigo, '', @pasajero, @descripcion_razon, '', @periodo, @tarifa_la, @tarifa_ag, @impuestos_la, @impuestos_ag, @comision_la, @comision_ag, @iva_comision_la, @iva_comision_ag, @estatus)"
                    cmd.Parameters.AddWithValue("@id", dblId)
                    cmd.Parameters.AddWithValue("@iata", strIata)
                    cmd.Parameters.AddWithValue("@fecha_emision", Format(dtFecEmision.Value, "yyyyMMdd"))
                    cmd.Parameters.AddWithValue("@folio_bsplink", dblFolio)
                    cmd.Parameters.AddWithValue("@domint", cmbDomInt.Text)
                    cmd.Parameters.AddWithValue("@codigo", Trim(txtLa.Text))
                    cmd.Parameters.AddWithValue("@pasajero", Trim(txtPax.Text))
                    cmd.Parameters.AddWithValue("@descripcion_razon", Replace(Trim(txtRazon.Text), "'", ""))
                    cmd.Parameters.AddWithValue("@periodo", Trim(txtPeriodo.Text))
                    cmd.Parameters.AddWithValue("@tarifa_la", Monto(txtTarifaLa))
                    cmd.Parameters.AddWithValue("@tarifa_ag", Monto(txtTarifaAg))
                    cmd.Parameters.AddWithValue("@impuestos_la", Monto(txtImpuestosLa))
                    cmd.Parameters.AddWithValue("@impuestos_ag", Monto(txtImpuestosAg))
                    cmd.Parameters.AddWithValue("@comision_la", Monto(txtComisionLa))
                    cmd.Parameters.AddWithValue("@comision_ag", Monto(txtComisionAg))
                    cmd.Parameters.AddWithValue("@iva_comision_la", Monto(txtIvaComLa))
                    cmd.Parameters.AddWithValue("@iva_comision_ag", Monto(txtIvaComAg))
                    cmd.Parameters.AddWithValue("@estatus", intEstatus)
                    cmd.ExecuteNonQuery()

                    cmd.Parameters.Clear()
                    ' ADM/ACM ticket rows hold only id, IATA and ticket number.
                    cmd.CommandText = "INSERT INTO tsr_" & p & "_boleto(" & p & "_id, iata, " & p & "_boleto) VALUES(@id, @iata, @boleto)"
                    cmd.Parameters.AddWithValue("@id", dblId)
                    cmd.Parameters.AddWithValue("@iata", strIata)
                    cmd.Parameters.AddWithValue("@boleto", CDbl(txtBoleto.Text))
                    cmd.ExecuteNonQuery()
            End Select
            trn.Commit()
        Catch ex As Exception
            ' Rollback undoes whatever was inserted; the form stays open with the entered data so
            ' the save can be retried.
            trn.Rollback()
            cnn.Close()
            MessageBox.Show("Ocurrió el siguiente error: '" & ex.Message & "'.", "ERROR", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Exit Sub
        End Try
        cnn.Close()
        Mensaje("La captura se guardó correctamente!", "The record was saved!", "A captura foi salva corretamente!")
        ' The form closes only after a successful commit.
        Me.Close()
    End Sub

    Private Sub tsbSalir_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles tsbSalir.Click
        ' Closes without saving; nothing is written.
        Me.Close()
    End Sub
End Class

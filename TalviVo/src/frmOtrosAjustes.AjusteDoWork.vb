Imports System.Data.SqlClient

Partial Public Class frmOtrosAjustes
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Runs the ticked options on reconciliation IdConcil in one transaction: the "Ajustar"
    ''' options give the back-office tickets the taxes, issue dates or status of the BSP ticket with
    ''' the same number, and the "Contabilizar" options mark their part of the period as posted in
    ''' tsr_contabilizacion, which is what blocks them afterwards (PeriodoContabilizado). A failure
    ''' is handed to RunWorkerCompleted in e.Result.
    ''' </summary>
    Private Sub bgwAjustes_DoWork(ByVal sender As Object, ByVal e As System.ComponentModel.DoWorkEventArgs) Handles bgwAjustes.DoWork
        Dim cn As SqlConnection = DbConn()
        If cn Is Nothing Then Exit Sub
        Dim tr As SqlTransaction = cn.BeginTransaction()
        Dim cmd As New SqlCommand("", cn, tr)
        cmd.CommandTimeout = 0
        cmd.Parameters.AddWithValue("@concil_id", IdConcil)
        Dim strAjuste As String = "UPDATE tsr_conciliacion_backoffice SET {0} FROM tsr_conciliacion_bsp a WHERE a.concil_id = tsr_conciliacion_backoffice.concil_id " & _
            "AND a.conbsp_boleto = tsr_conciliacion_backoffice.conbo_boleto AND tsr_conciliacion_backoffice.concil_id = @concil_id"
        Dim lstCont As New List(Of String)
        If chbPagoBSP.Checked Then lstCont.Add("tsrcont_pago_bsp")
        If chbComision.Checked Then lstCont.Add("tsrcont_comisiones")
        If chbReembolsos.Checked Then lstCont.Add("tsrcont_reembolsos")
        If chbDebitos.Checked Then lstCont.Add("tsrcont_debitos")
        If chbCreditos.Checked Then lstCont.Add("tsrcont_creditos")
        Try
            If chbImpuestos.Checked Then Paso(cmd, "Ajustando impuestos..", String.Format(strAjuste, "conbo_impuestos = a.conbsp_impuestos"))
            If chbFechas.Checked Then Paso(cmd, "Ajustando fechas de emisión..", String.Format(strAjuste, "conbo_fecha_emision = a.conbsp_fecha_emision"))
            If chbEstatus.Checked Then Paso(cmd, "Ajustando estatus de boletos..", String.Format(strAjuste, "conbo_estatus = a.conbsp_estatus"))
            If lstCont.Count > 0 Then
                Paso(cmd, "Contabilizando..", "INSERT INTO tsr_contabilizacion (concil_id, tsrcont_pago_bsp, tsrcont_comisiones, tsrcont_reembolsos, tsrcont_debitos, tsrcont_creditos) " & _
                    "SELECT @concil_id, 0, 0, 0, 0, 0 WHERE NOT EXISTS (SELECT 1 FROM tsr_contabilizacion WHERE concil_id = @concil_id)")
                Paso(cmd, "Contabilizando..", "UPDATE tsr_contabilizacion SET " & String.Join(" = 1, ", lstCont.ToArray()) & " = 1 WHERE concil_id = @concil_id")
            End If
            tr.Commit()
        Catch ex As Exception
            tr.Rollback()
            ' The message is shown by RunWorkerCompleted, on the form's thread.
            e.Result = ex
        End Try
        cn.Close()
    End Sub

    ''' <summary>
    ''' Shows strMsg through ProgressChanged and runs one statement of the adjustment.
    ''' </summary>
    Private Sub Paso(ByVal cmd As SqlCommand, ByVal strMsg As String, ByVal strSQL As String)
        strMensaje = strMsg
        bgwAjustes.ReportProgress(0)
        cmd.CommandText = strSQL
        cmd.ExecuteNonQuery()
    End Sub

End Class

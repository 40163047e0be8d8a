''' <summary>
''' Dialog that gathers a period range, month, year and a deleted-records flag; only Accept copies
''' them into shared variables, and DialogResult tells the caller whether to read them.
''' </summary>
Public Class frmPeriodos

    Private Sub frmPeriodos_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        cmbPerIni.Text = "1"
        cmbPerFin.Text = "1"
        cmbMes.Text = "Enero"
        ' The year list holds only the current year, so that year is the only choice offered.
        cmbAnio.Items.Add(Year(Now).ToString)
        cmbAnio.Text = Year(Now).ToString
    End Sub

    Private Sub btnAceptar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAceptar.Click
        ' CInt raises an error on non-numeric text, so DialogResult is never set to OK in that
        ' case.
        intPerIniReemb = CInt(cmbPerIni.Text)
        intPerFinReemb = CInt(cmbPerFin.Text)
        intMesReemb = NumeroMes(cmbMes.Text)
        intAnioReemb = CInt(cmbAnio.Text)
        bPerBorrados = chbBorrados.Checked
        Me.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

    Private Sub btnCancelar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancelar.Click
        Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub
End Class

' Collects the inputs for a preview. On load it fills the IATA list with the codes for the country
' in strPais from tsr_iata, or, when bIATAFree is set, with every distinct code in
' tsr_conciliacion, whatever its country. Accepting copies the chosen code and the two dates into
' the shared strIataPrevio, dtFecIniPrevio and dtFecFinPrevio and returns OK. Cancelling returns
' Cancel and leaves those fields unchanged.
Imports System.Data
Imports System.Data.SqlClient

Public Class frmDatosPrevio

    Private Sub frmDatosPrevio_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ObtieneIatas()
    End Sub

    Private Sub ObtieneIatas()
        Dim cnnIatas As SqlConnection
        Dim cmd As SqlCommand
        Dim dtaIatas As SqlDataAdapter
        Dim dtsIatas As DataSet
        Dim strSQL As String

        ' DataSource is cleared before Items.Clear, because a bound combo does not allow its Items
        ' collection to be changed.
        cmbIata.DataSource = Nothing
        cmbIata.Items.Clear()
        cmbIata.Text = ""

        cnnIatas = DbConn()

        If cnnIatas IsNot Nothing Then
            cmd = New SqlCommand
            cmd.Connection = cnnIatas
            If Not bIATAFree Then
                strSQL = "SELECT "
                strSQL = strSQL & "iata "
                strSQL = strSQL & "FROM "
                strSQL = strSQL & "tsr_iata "
                strSQL = strSQL & "WHERE "
                strSQL = strSQL & "iata_pais = @pais "
                strSQL = strSQL & "ORDER BY "
                strSQL = strSQL & "iata ASC"
                cmd.CommandText = strSQL
                cmd.Parameters.AddWithValue("@pais", strPais & "")
            Else
                strSQL = "SELECT DISTINCT "
                strSQL = strSQL & "iata "
                strSQL = strSQL & "FROM "
                strSQL = strSQL & "tsr_conciliacion "
                strSQL = strSQL & "ORDER BY "
                strSQL = strSQL & "iata ASC"
                cmd.CommandText = strSQL
            End If
            dtaIatas = New SqlDataAdapter
            dtaIatas.SelectCommand = cmd
            dtsIatas = New DataSet
            ' Unlike the report form, a failing query here is not caught, so the exception leaves
            ' this method.
            dtaIatas.Fill(dtsIatas, "Iata")
            ' Both members name the same column, so the text shown and the value are the same
            ' code.
            cmbIata.ValueMember = "iata"
            cmbIata.DisplayMember = "iata"
            cmbIata.DataSource = dtsIatas.Tables("Iata")
            cnnIatas.Close()
        End If
    End Sub

    Private Sub btnAceptar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAceptar.Click
        strIataPrevio = cmbIata.Text
        dtFecIniPrevio = dtFecIni.Value
        dtFecFinPrevio = dtFecFin.Value
        Me.DialogResult = Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

    Private Sub btnCancelar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancelar.Click
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

End Class

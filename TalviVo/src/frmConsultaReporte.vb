' Lets the user pick a report name. On load it fills a toolbar list with the IATA codes for the
' country in strPais, and choosing a code fills the grid with the report names saved for that
' code. Double-clicking a name stores it in the shared strNombreConsulta and closes the form. On
' closing, the dialog result is OK only when a name was stored, so callers should read
' strNombreConsulta only after OK.
Imports System.Data
Imports System.Data.SqlClient

Public Class frmConsultaReporte

    Private Sub frmConsultaReporte_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.Cursor = Cursors.WaitCursor
        ConfiguraReportes()

        ' Cleared before anything can be picked, so closing without a double-click ends in Cancel
        ' instead of returning a name left from an earlier use.
        strNombreConsulta = ""
        Iatas()
        Me.Cursor = Cursors.Default
    End Sub

    Private Sub Iatas()
        Dim cnn As SqlConnection
        Dim cmd As SqlCommand
        Dim drdIatas As SqlDataReader
        Dim strSQL As String

        ' Cleared first so a reload never appends to an old list; if DbConn returns Nothing the
        ' list stays empty.
        tscmbIata.Items.Clear()
        cnn = DbConn()

        If cnn IsNot Nothing Then
            cmd = New SqlCommand
            cmd.Connection = cnn

            strSQL = "SELECT "
            strSQL = strSQL & "iata "
            strSQL = strSQL & "FROM "
            strSQL = strSQL & "tsr_iata "
            strSQL = strSQL & "WHERE "
            strSQL = strSQL & "iata_pais = @pais "
            strSQL = strSQL & "ORDER BY "
            strSQL = strSQL & "iata ASC"
            cmd.CommandText = strSQL
            ' Concatenating with an empty string turns a Nothing strPais into an empty string.
            cmd.Parameters.AddWithValue("@pais", strPais & "")

            ' A failed query shows its error and may leave the list empty or partly filled.
            Try
                drdIatas = cmd.ExecuteReader
                Do While drdIatas.Read
                    tscmbIata.Items.Add(drdIatas("iata"))
                Loop
                drdIatas.Close()
            Catch ex As Exception
                MessageBox.Show(ex.Message, Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Error)
            End Try

            cnn.Close()
        End If

    End Sub

    Private Sub tscmbIata_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tscmbIata.SelectedIndexChanged

        Reportes()

    End Sub

    Private Sub ConfiguraReportes()
        ' Leaves one column and only the caption row. It runs on load and before each refill, so
        ' no names show until a code is chosen, and old names vanish even when the new query
        ' fails.
        fgCat.Cols.Count = 1
        fgCat.Rows.Count = 1

        fgCat.Cols(0).Caption = "Reportes"

    End Sub

    Private Sub Reportes()

        Dim cnn As SqlConnection
        Dim dtaReportes As SqlDataAdapter
        Dim dtbReportes As DataTable
        Dim cmd As SqlCommand
        Dim strSQL As String

        ConfiguraReportes()

        dtbReportes = New DataTable()

        cnn = DbConn()

        If cnn IsNot Nothing Then

            cmd = New SqlCommand()
            cmd.Connection = cnn

            strSQL = "SELECT DISTINCT "
            strSQL = strSQL & "polcwt_nombre AS Reporte "
            strSQL = strSQL & "FROM "
            strSQL = strSQL & "tsr_poliza_cwt "
            strSQL = strSQL & "WHERE "
            strSQL = strSQL & "iata = @iata "
            ' UNION removes duplicates across the two tables, so a name saved in both appears once.
            strSQL = strSQL & "UNION "
            strSQL = strSQL & "SELECT DISTINCT "
            strSQL = strSQL & "indcwt_nombre AS Reporte "
            strSQL = strSQL & "FROM "
            strSQL = strSQL & "tsr_industry_cwt "
            strSQL = strSQL & "WHERE "
            strSQL = strSQL & "iata = @iata"

            cmd.CommandText = strSQL
            ' Both SELECTs filter on this one parameter, taken from the combo text.
            cmd.Parameters.AddWithValue("@iata", tscmbIata.Text & "")

            Try

                dtaReportes = New SqlDataAdapter
                dtaReportes.SelectCommand = cmd
                dtaReportes.Fill(dtbReportes)
                fgCat.DataSource = dtbReportes

            Catch ex As Exception
                MessageBox.Show(ex.Message, Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Error)
            End Try

            cnn.Close()

        End If

    End Sub

    Private Sub fgCat_DoubleClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles fgCat.DoubleClick
        ' Row 0 is the caption row kept by ConfiguraReportes, so clicking it picks nothing and
        ' leaves the form open.
        If fgCat.Row > 0 Then
            strNombreConsulta = fgCat.GetData(fgCat.Row, 0)
            Me.Close()
        End If
    End Sub

    Private Sub frmConsultaReporte_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles MyBase.FormClosing
        If Len(strNombreConsulta) > 0 Then
            ' Len of an empty or Nothing string is 0, so only a stored name gives OK.
            DialogResult = Windows.Forms.DialogResult.OK
        Else
            DialogResult = Windows.Forms.DialogResult.Cancel
        End If
    End Sub


End Class

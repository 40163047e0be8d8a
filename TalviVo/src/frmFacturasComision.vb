' Loads the commission rows for one conciliation id from ComisionAerolineaBSP into the fgCom grid,
' and on confirmation calls the stored procedure GeneraFacturaComisionBSP once for each grid row.
' The caller must set concilId before the form loads, because Load runs the query with it. The
' query's column order is relied on by position: generation reads prov_id from column 5, the
' concept from column 1, the amount from column 2 and the IVA from column 3. Both paths get their
' connection from DbConn and do nothing when it returns Nothing.
Imports C1.Win.C1FlexGrid
Public Class frmFacturasComision

    ''' <summary>
    ''' Backs concilId and stays 0 unless the caller sets it.
    ''' </summary>
    Private dblConcilId As Double

    Public Property concilId() As Double
        Get
            concilId = dblConcilId
        End Get

        Set(ByVal value As Double)
            dblConcilId = value
        End Set
    End Property

    Private Sub frmFacturasComision_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Comisiones()
    End Sub

    ''' <summary>
    ''' The first call, with True, unbinds the grid and leaves the header row and six columns. The
    ''' second call, with False, runs after binding to apply captions and currency formats to the
    ''' columns the DataTable produced. Column 5 is hidden but is still read when invoices are
    ''' generated.
    ''' </summary>
    Private Sub ConfiguraComisiones(ByVal bLimpiar As Boolean)

        If bLimpiar Then
            Me.fgCom.DataSource = Nothing
            Me.fgCom.Rows.Count = 1
            Me.fgCom.Cols.Count = 6
        End If

        Me.fgCom.Cols(0).Caption = "Aerolínea"
        Me.fgCom.Cols(1).Caption = "Concepto"
        Me.fgCom.Cols(2).Caption = "Monto"
        Me.fgCom.Cols(2).Format = "c"
        Me.fgCom.Cols(3).Caption = "IVA"
        Me.fgCom.Cols(3).Format = "c"
        Me.fgCom.Cols(4).Caption = "Total"
        Me.fgCom.Cols(4).Format = "c"
        Me.fgCom.Cols(5).Visible = False

        Me.fgCom.AutoSizeCols()

    End Sub

    Private Sub Comisiones()

        ' Clearing first means a failed query leaves an empty grid rather than stale rows.
        ConfiguraComisiones(True)

        Dim cnAdo As SqlClient.SqlConnection = DbConn()
        If Not cnAdo Is Nothing Then
            Dim cmd As New SqlClient.SqlCommand()
            cmd.Connection = cnAdo

            Dim strSQL As String
            strSQL = "SELECT "
            strSQL += "prov_razon_social, "
            strSQL += "Concepto, "
            strSQL += "Comision, "
            strSQL += "IvaComision, "
            strSQL += "Comision + IvaComision, "
            strSQL += "prov_id "
            strSQL += "FROM "
            strSQL += "ComisionAerolineaBSP "
            strSQL += "WHERE "
            ' Rows whose total is zero or negative are excluded. For example, Comision 100 with
            ' IvaComision -100 is dropped.
            strSQL += "(Comision + IvaComision) > 0 AND "
            strSQL += "concil_id = @CONCILID"

            cmd.CommandText = strSQL
            cmd.Parameters.AddWithValue("@CONCILID", concilId)

            Try
                Dim da As New SqlClient.SqlDataAdapter()
                Dim dt As New DataTable()
                da.SelectCommand = cmd
                da.Fill(dt)
                Me.fgCom.DataSource = dt
                ConfiguraComisiones(False)
            Catch ex As Exception
                MessageBox.Show("Ocurrió el siguiente error: '" & ex.Message & "'.", "ERROR", MessageBoxButtons.OK, MessageBoxIcon.Error)
            End Try

            ' Runs whether or not Fill failed, because the Catch only shows the message.
            cnAdo.Close()

        End If

    End Sub

    Private Sub tsbGenerarFacturas_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsbGenerarFacturas.Click

        If MessageBox.Show("Está seguro que quiere generar las facturas de comisión?", "GENERAR FACTURAS", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = Windows.Forms.DialogResult.Yes Then

            Dim cnAdo As SqlClient.SqlConnection = DbConn()
            If Not cnAdo Is Nothing Then

                Dim cmd As New SqlClient.SqlCommand()
                cmd.Connection = cnAdo
                cmd.CommandType = CommandType.StoredProcedure
                cmd.CommandText = "GeneraFacturaComisionBSP"

                Dim i As Integer
                ' Starts at 1 to skip the header row. With no data rows the loop does not run, and
                ' the success message is still shown.
                For i = 1 To Me.fgCom.Rows.Count - 1

                    ' The command object is reused for every row, so the previous row's parameters
                    ' are removed first.
                    cmd.Parameters.Clear()

                    Dim prmProvId As SqlClient.SqlParameter
                    Dim prmConcepto As SqlClient.SqlParameter
                    Dim prmMonto As SqlClient.SqlParameter
                    Dim prmIVA As SqlClient.SqlParameter
                    Dim prmSucId As SqlClient.SqlParameter
                    Dim prmTC As SqlClient.SqlParameter

                    prmProvId = New SqlClient.SqlParameter("@PROVID", SqlDbType.NVarChar, 15, 1)
                    prmSucId = New SqlClient.SqlParameter("@SUCID", SqlDbType.NVarChar, 15, 1)
                    prmConcepto = New SqlClient.SqlParameter("@CONCEPTO", SqlDbType.NVarChar, 255, 1)
                    prmMonto = New SqlClient.SqlParameter("@MONTO", SqlDbType.Decimal)
                    prmIVA = New SqlClient.SqlParameter("@MONTOIVA", SqlDbType.Decimal)
                    prmTC = New SqlClient.SqlParameter("@TIPOCAMBIO", SqlDbType.Decimal)

                    prmProvId.Value = Me.fgCom.GetData(i, 5)
                    ' Every row is sent with the same strSucId.
                    prmSucId.Value = strSucId
                    prmConcepto.Value = Me.fgCom.GetData(i, 1)
                    ' Only the amount and IVA are sent. The Total column is not passed to the
                    ' procedure.
                    prmMonto.Value = CDbl(Me.fgCom.GetData(i, 2))
                    prmIVA.Value = CDbl(Me.fgCom.GetData(i, 3))
                    ' The exchange rate is always sent as 1.
                    prmTC.Value = 1

                    cmd.Parameters.Add(prmProvId)
                    cmd.Parameters.Add(prmSucId)
                    cmd.Parameters.Add(prmConcepto)
                    cmd.Parameters.Add(prmMonto)
                    cmd.Parameters.Add(prmIVA)
                    cmd.Parameters.Add(prmTC)

                    ' The first failing row closes the connection and exits. Rows already sent are
                    ' not undone, later rows are skipped, and no success message appears.
                    Try
                        cmd.ExecuteScalar()
                    Catch ex As Exception
                        cnAdo.Close()
                        MessageBox.Show("Ocurrió el siguiente error: '" & ex.Message & "'.", "ERROR", MessageBoxButtons.OK, MessageBoxIcon.Error)
                        Exit Sub
                    End Try
                Next

                cnAdo.Close()

                MessageBox.Show("Las facturas se generaron correctamente!", "FACTURAS GENERADAS", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)

            End If
        End If

    End Sub

    Private Sub tsbCerrar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsbCerrar.Click
        Me.Close()
    End Sub

End Class

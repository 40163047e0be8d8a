Imports System.Data.SqlClient

Public Class frmCargarInfoAdicional

    ''' <summary>
    ''' Lets the user pick the source workbook; its path goes into txtBO, which bgwCarga_DoWork
    ''' later uses as the Excel data source.
    ''' </summary>
    Private Sub btnBO_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnBO.Click
        Me.Cursor = Cursors.WaitCursor
        Try
            'Limpiar filtro
            ofdCaptura.Reset()
            'Restaurar directorio anterior
            ofdCaptura.RestoreDirectory = True
            'Establecer el indice del filtro
            ofdCaptura.FilterIndex = 1
            'Establecer el filtro por default
            ofdCaptura.Filter = "Excel (*.xls)|*.xls|" & "Todos los archivos (*.*)|*.*"
            'Permitir agregar extensiones
            ofdCaptura.AddExtension = True
            'Mostrar cuadro de dialógo
            ofdCaptura.ShowDialog()
            'Poner el archivo seleccionado en el texbox
            Me.txtBO.Text = ofdCaptura.FileName
        Catch ex As Exception
            ' The cursor is restored here as well because Exit Sub skips the reset at the end of
            ' the method.
            MessageBox.Show("Ocurrió el siguiente error: '" & ex.Message & "'", "ERROR", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Me.Cursor = Cursors.Default
            Exit Sub
        End Try
        Me.Cursor = Cursors.Default
    End Sub

    Private Sub btnCargar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCargar.Click

        ' Extra clicks are ignored while a load is running, since RunWorkerAsync throws if the
        ' worker is still busy.
        If bgwCarga.IsBusy Then Exit Sub
        bgwCarga.RunWorkerAsync()

    End Sub

    Private Sub bgwCarga_DoWork(ByVal sender As System.Object, ByVal e As System.ComponentModel.DoWorkEventArgs) Handles bgwCarga.DoWork
        Dim conn As New System.Data.OleDb.OleDbConnection
        Dim connA As SqlConnection = Nothing
        Dim dr As System.Data.OleDb.OleDbDataReader = Nothing
        ' Jet reads the .xls as a database: HDR=YES treats the first row as column names, so the
        ' sheet needs headers named A and B, and IMEX=1 reads mixed-type columns as text.
        conn.ConnectionString = "Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & txtBO.Text & ";Extended Properties=""Excel 8.0;HDR=YES;IMEX=1"""
        Try
        conn.Open()

        If Not conn Is Nothing Then

            Dim comm As New System.Data.OleDb.OleDbCommand
            comm.Connection = conn

            ' A second connection, to SQL Server, serves every lookup and insert for all rows; the
            ' Finally block closes it on any exit.
            connA = DbConn()
            Dim commA As New SqlCommand
            commA.Connection = connA

            Dim sql As String

            sql = "SELECT * "
            ' The data comes from the worksheet named BO.
            sql = sql & "FROM [BO$] "

            comm.CommandText = sql
            dr = comm.ExecuteReader

            Dim idConcil As Double = 0
            Dim idConBsp As Double = 0
            Dim i As Double = 0
            While dr.Read

                i = i + 1

                ' Invoke runs the label update through MostrarBoletos on the UI thread. Format "n"
                ' adds group separators and decimals by culture, so 1234 shows as 1,234.00 under
                ' en-US.
                Me.Invoke(New Action(Of String)(AddressOf MostrarBoletos), "Boletos leidos: " & Format(i, "n"))

                'buscar el id de la conciliacion
                sql = "SELECT TOP 1 concil_id FROM tsr_conciliacion_bsp WHERE conbsp_boleto = @boleto"
                commA.CommandText = sql
                commA.Parameters.Clear()
                ' Column B of the sheet holds the ticket number matched against conbsp_boleto.
                commA.Parameters.AddWithValue("@boleto", dr("B"))
                idConcil = commA.ExecuteScalar

                'buscar el id de la conciliacion bsp
                sql = "SELECT TOP 1 conbsp_id FROM tsr_conciliacion_bsp WHERE conbsp_boleto = @boleto"
                ' Parameters are not cleared before this query, so it reuses the @boleto value
                ' added above.
                commA.CommandText = sql
                idConBsp = commA.ExecuteScalar

                'verificar si ya existen datos adicionales
                sql = "SELECT COUNT(*) FROM tsr_informacion_adicional WHERE concil_id = " & idConcil & " AND conbsp_id = " & idConBsp
                ' The ids are written straight into the text, so clearing the parameters next
                ' leaves this count query with none.
                commA.CommandText = sql
                commA.Parameters.Clear()
                ' A row is inserted only if no row exists yet for this id pair and both lookups
                ' gave a nonzero id. For example, ids 5 and 12 with a count of 0 insert (5, 12,
                ' '', 0, '', column A).
                If CInt(commA.ExecuteScalar) = 0 And (idConcil <> 0 And idConBsp <> 0) Then
                    'No hay datos, agregarlos

                    sql = "INSERT INTO [bsp].[dbo].[tsr_informacion_adicional] "
                    sql = sql & "([concil_id] "
                    sql = sql & ",[conbsp_id] "
                    sql = sql & ",[ia_clase] "
                    sql = sql & ",[ia_interlineal] "
                    sql = sql & ",[ia_tourcode] "
                    sql = sql & ",[ia_cteid]) "
                    sql = sql & "VALUES("
                    sql = sql & idConcil & ", "
                    sql = sql & idConBsp & ", "
                    sql = sql & "'', "
                    sql = sql & "0, "
                    sql = sql & "'', "
                    sql = sql & "@cteid)"

                    commA.CommandText = sql
                    ' Column A of the sheet becomes ia_cteid. It is the only parameter, added
                    ' after the Clear above.
                    commA.Parameters.AddWithValue("@cteid", dr("A").ToString())
                    commA.ExecuteScalar()

                End If
            End While

            dr.Close()
            conn.Close()
            connA.Close()

            MessageBox.Show("Proceso terminado!")
        End If
        Finally
            ' Runs after success or an exception, so the reader and both connections are closed
            ' either way.
            If dr IsNot Nothing Then dr.Close()
            conn.Close()
            If connA IsNot Nothing Then connA.Close()
        End Try


    End Sub

    ''' <summary>
    ''' The UI-thread target for the progress text sent from the worker.
    ''' </summary>
    Private Sub MostrarBoletos(ByVal texto As String)
        lblBoletos.Text = texto
    End Sub

    Private Sub frmCargarInfoAdicional_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Turns off the cross-thread check, so the worker can read txtBO.Text and show message
        ' boxes without that exception.
        Form.CheckForIllegalCrossThreadCalls = False

    End Sub
End Class

''' <summary>
''' Shows the back-office adjustment log for one reconciliation in a grid, and lets the user export
''' it to an Excel file or print it. The caller must set ConcilId and AjBoId before the form loads,
''' because the Load handler queries the table filtered by both values right away. ConfiguraBitacora
''' resets the grid to ten columns and a reserved second row. ObtieneBitacora then appends one row
''' per record and writes the totals of previous and adjusted commission into that reserved row. The
''' toolbar handlers work only on what the grid already holds.
''' </summary>
Public Class frmBitacoraAjustes
    Private dblConcilId As Double
    Private dblAjBoId As Double

    Public Property ConcilId() As Double
        Get
            Return dblConcilId
        End Get
        Set(ByVal value As Double)
            dblConcilId = value
        End Set
    End Property

    Public Property AjBoId() As Double
        Get
            Return dblAjBoId
        End Get
        Set(ByVal value As Double)
            dblAjBoId = value
        End Set
    End Property

    Private Sub frmBitacoraAjustes_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Idioma()

        Me.Cursor = Cursors.WaitCursor
        Me.WindowState = FormWindowState.Maximized
        Call ObtieneBitacora()
        Me.Cursor = Cursors.Default
    End Sub

    Private Sub Idioma()
        ' Every case is empty, so the captions stay in Spanish whatever the global language value
        ' is.
        Select Case intIdioma
            Case 1 'Español
            Case 2 'Ingles
            Case 3 'Portugues
        End Select
    End Sub

    Private Sub ConfiguraBitacora()
        fgCat.Clear()
        fgCat.Cols.Count = 10
        ' Two rows: the header row plus row 1, which stays empty while reading and later receives
        ' the commission totals.
        fgCat.Rows.Count = 2
        fgCat.Cols(0).Caption = "Fecha"
        fgCat.Cols(1).Caption = "Serie Docto."
        fgCat.Cols(2).Caption = "Documento"
        fgCat.Cols(3).Caption = "Boleto"
        fgCat.Cols(4).Caption = "Ajustado"
        fgCat.Cols(4).DataType = GetType(Boolean)
        fgCat.Cols(5).Caption = "% Comision Anterior"
        fgCat.Cols(5).DataType = GetType(Double)
        ' Format p multiplies by 100 on display, so ObtieneBitacora divides the stored percentages
        ' by 100 before setting them.
        fgCat.Cols(5).Format = "p"
        fgCat.Cols(6).Caption = "% Comision Ajustado"
        fgCat.Cols(6).DataType = GetType(Double)
        fgCat.Cols(6).Format = "p"
        fgCat.Cols(7).Caption = "Comision Anterior"
        fgCat.Cols(7).DataType = GetType(Double)
        fgCat.Cols(7).Format = "c"
        fgCat.Cols(8).Caption = "Comision Ajustada"
        fgCat.Cols(8).DataType = GetType(Double)
        fgCat.Cols(8).Format = "c"
        fgCat.Cols(9).Caption = "Observaciones"
        ' Keeps the date column visible while scrolling horizontally.
        fgCat.Cols.Frozen = 1
        fgCat.AutoSizeCols()
    End Sub

    Private Sub ObtieneBitacora()
        Call ConfiguraBitacora()

        Dim cnConexion As SqlClient.SqlConnection = DbConn()
        Dim cmBitacora As SqlClient.SqlCommand
        Dim cnBitacora As SqlClient.SqlConnection
        Dim dblImpAj As Double
        Dim dblImpAn As Double

        ' If no connection is obtained, the grid keeps only its headers and an empty totals row,
        ' and no message is shown.
        If Not cnConexion Is Nothing Then
            cnBitacora = DbConn()
            Dim drBitacora As SqlClient.SqlDataReader
            Dim strSQL As String = "SELECT * "
            strSQL = strSQL & "FROM "
            strSQL = strSQL & "tsr_ajuste_backoffice "
            strSQL = strSQL & "WHERE "
            strSQL = strSQL & "concil_id = @concil_id AND "
            strSQL = strSQL & "ajbo_id = @ajbo_id "
            strSQL = strSQL & "ORDER BY "
            strSQL = strSQL & "ajbo_seriefac ASC, "
            strSQL = strSQL & "ajbo_numfac ASC, "
            strSQL = strSQL & "ajbo_boleto ASC "

            cmBitacora = New SqlClient.SqlCommand(strSQL, cnConexion)
            ' Both filters are sent as parameters, so their values are not inserted into the SQL
            ' text.
            cmBitacora.Parameters.AddWithValue("@concil_id", ConcilId)
            cmBitacora.Parameters.AddWithValue("@ajbo_id", AjBoId)
            Try
                drBitacora = cmBitacora.ExecuteReader()
                While drBitacora.Read()
                    Call fgCat.Rows.Add()
                    ' Each record fills the row just added below the totals row, in the order set
                    ' by invoice series, invoice number and ticket.
                    fgCat.SetData(fgCat.Rows.Count - 1, 0, drBitacora("ajbo_fecha"))
                    fgCat.SetData(fgCat.Rows.Count - 1, 1, drBitacora("ajbo_seriefac"))
                    fgCat.SetData(fgCat.Rows.Count - 1, 2, drBitacora("ajbo_numfac"))
                    fgCat.SetData(fgCat.Rows.Count - 1, 3, drBitacora("ajbo_boleto"))
                    ' Only the value 1 marks the row as adjusted; any other number shows as
                    ' unchecked.
                    If CInt(drBitacora("ajbo_ajustado")) = 1 Then
                        fgCat.SetData(fgCat.Rows.Count - 1, 4, True)
                    Else
                        fgCat.SetData(fgCat.Rows.Count - 1, 4, False)
                    End If
                    ' Example: a stored 12.5 becomes 0.125, which the column's p format shows as
                    ' 12.5 percent.
                    fgCat.SetData(fgCat.Rows.Count - 1, 5, drBitacora("ajbo_pct_comision_anterior") / 100)
                    fgCat.SetData(fgCat.Rows.Count - 1, 6, drBitacora("ajbo_pct_comision_ajustado") / 100)
                    fgCat.SetData(fgCat.Rows.Count - 1, 7, drBitacora("ajbo_comision_anterior"))
                    fgCat.SetData(fgCat.Rows.Count - 1, 8, drBitacora("ajbo_comision_ajustado"))
                    fgCat.SetData(fgCat.Rows.Count - 1, 9, drBitacora("ajbo_observaciones"))
                    ' Running totals over all records; with no records both stay zero, and row 1
                    ' shows zero amounts.
                    dblImpAn += CDbl(drBitacora("ajbo_comision_anterior"))
                    dblImpAj += CDbl(drBitacora("ajbo_comision_ajustado"))
                End While
                drBitacora.Close()
                fgCat.SetData(1, 7, dblImpAn)
                fgCat.SetData(1, 8, dblImpAj)
                ' Applies the grid style named CustomStyle1 to the whole totals row, from the
                ' first column to the last.
                Dim newRange As C1.Win.C1FlexGrid.CellRange = fgCat.GetCellRange(1, 0, 1, fgCat.Cols.Count - 1)
                newRange.Style = fgCat.Styles("CustomStyle1")
                fgCat.AutoSizeCols()
            Catch ex As Exception
                ' On any query or conversion error, the message is shown and both connections are
                ' closed before leaving, so the totals are never written.
                MessageBox.Show("Ocurrio el siguiente error: '" & ex.Message & "'", "ERROR", MessageBoxButtons.OK, MessageBoxIcon.Error)
                cnConexion.Close()
                If Not cnBitacora Is Nothing Then cnBitacora.Close()
                Exit Sub
            End Try
            cnConexion.Close()
            If Not cnBitacora Is Nothing Then cnBitacora.Close()
        End If
    End Sub

    Private Sub tsbExcel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsbExcel.Click
        sfdExcel.RestoreDirectory = True
        sfdExcel.FilterIndex = 1
        sfdExcel.Filter = "Archivos de excel (*.xls)|*.xls|Todos los archivos (*.*)|*.*"
        sfdExcel.AddExtension = True
        ' Saves only when the user confirms the dialog with a non-empty file name.
        If sfdExcel.ShowDialog() = DialogResult.OK AndAlso Len(sfdExcel.FileName) > 0 Then
            ' IncludeFixedCells exports the caption row along with the data and totals rows.
            fgCat.SaveExcel(sfdExcel.FileName, "BITACORA", C1.Win.C1FlexGrid.FileFlags.IncludeFixedCells)
            MessageBox.Show("El archivo se guardó correctamente!", "ARCHIVO GUARDADO", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
        End If
    End Sub

    Private Sub tsbImprimir_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsbImprimir.Click
        ' Prints the grid as it is shown, scaled to the page width, under the given title.
        fgCat.PrintGrid("BITACORA AJUSTES", C1.Win.C1FlexGrid.PrintGridFlags.FitToPageWidth)
    End Sub

    Private Sub tsbSalir_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsbSalir.Click
        Me.Close()
    End Sub
End Class

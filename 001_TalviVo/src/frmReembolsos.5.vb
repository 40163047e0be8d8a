Imports System.Data.SqlClient

Partial Public Class frmReembolsos
    Inherits System.Windows.Forms.Form

#Region "Conciliar"
    Private Sub ConfiguraCR(ByVal bLimpiar As Boolean)
        With fgCR
            ' Without clearing, the grid keeps its current binding, and that binding must supply
            ' at least 27 columns because indices up to 26 are set below.
            If bLimpiar Then
                .DataSource = Nothing
                .Cols.Count = 27
                .Rows.Count = 2
            End If
            .Cols(0).Caption = "Reembolso"
            .Cols(1).Caption = "Boleto"
            .Cols(2).Caption = "Fecha Emisión Reembolso"
            .Cols(3).Caption = "Fecha Emisión Boleto"
            ' From here, columns come in triples of refund amount, ticket amount and their
            ' difference, all numeric with format "n".
            .Cols(4).Caption = "Contado Reembolso"
            .Cols(4).DataType = GetType(Double)
            .Cols(4).Format = "n"
            .Cols(5).Caption = "Contado Boleto"
            .Cols(5).DataType = GetType(Double)
            .Cols(5).Format = "n"
            .Cols(6).Caption = "Dif. Contado"
            .Cols(6).DataType = GetType(Double)
            .Cols(6).Format = "n"
            .Cols(7).Caption = "Crédito Reembolso"
            .Cols(7).DataType = GetType(Double)
            .Cols(7).Format = "n"
            .Cols(8).Caption = "Crédito Boleto"
            .Cols(8).DataType = GetType(Double)
            .Cols(8).Format = "n"
            .Cols(9).Caption = "Dif. Crédito"
            .Cols(9).DataType = GetType(Double)
            .Cols(9).Format = "n"
            .Cols(10).Caption = "Impuestos Reembolso"
            .Cols(10).DataType = GetType(Double)
            .Cols(10).Format = "n"
            .Cols(11).Caption = "Impuestos Boleto"
            .Cols(11).DataType = GetType(Double)
            .Cols(11).Format = "n"
            .Cols(12).Caption = "Dif. Impuestos"
            .Cols(12).DataType = GetType(Double)
            .Cols(12).Format = "n"
            .Cols(13).Caption = "% Comisión Reembolso"
            .Cols(13).DataType = GetType(Double)
            .Cols(13).Format = "n"
            .Cols(14).Caption = "% Comisión Boleto"
            .Cols(14).DataType = GetType(Double)
            .Cols(14).Format = "n"
            .Cols(15).Caption = "Dif. % Comisión"
            .Cols(15).DataType = GetType(Double)
            .Cols(15).Format = "n"
            .Cols(16).Caption = "Comisión Reembolso"
            .Cols(16).DataType = GetType(Double)
            .Cols(16).Format = "n"
            .Cols(17).Caption = "Comisión Boleto"
            .Cols(17).DataType = GetType(Double)
            .Cols(17).Format = "n"
            .Cols(18).Caption = "Dif. Comisión"
            .Cols(18).DataType = GetType(Double)
            .Cols(18).Format = "n"
            .Cols(19).Caption = "I.V.A. Comisión Reembolso"
            .Cols(19).DataType = GetType(Double)
            .Cols(19).Format = "n"
            .Cols(20).Caption = "I.V.A. Comisión Boleto"
            .Cols(20).DataType = GetType(Double)
            .Cols(20).Format = "n"
            .Cols(21).Caption = "Dif. I.V.A. Comisión"
            .Cols(21).DataType = GetType(Double)
            .Cols(21).Format = "n"
            .Cols(22).Caption = "Neto Reembolso"
            .Cols(22).DataType = GetType(Double)
            .Cols(22).Format = "n"
            .Cols(23).Caption = "Neto Boleto"
            .Cols(23).DataType = GetType(Double)
            .Cols(23).Format = "n"
            .Cols(24).Caption = "Dif. Neto"
            .Cols(24).DataType = GetType(Double)
            .Cols(24).Format = "n"
            ' Columns 25 and 26 stay in the grid but are hidden.
            .Cols(25).Visible = False
            .Cols(26).Visible = False
            .AutoSizeCols()
        End With
    End Sub
    Private Sub tsbCROpciones_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsbCROpciones.Click
        ' The flag must match the real collapsed state of Panel1, because each click flips the
        ' flag rather than reading the panel.
        If bMuestraOpcionesCR Then
            SplitContainer2.Panel1Collapsed = True
            bMuestraOpcionesCR = False
        Else
            SplitContainer2.Panel1Collapsed = False
            bMuestraOpcionesCR = True
        End If
    End Sub
    Private Sub LineasAereas(ByVal intConsulta As Integer)
        Dim cnBSP As SqlConnection
        Dim cmdBSP As SqlCommand
        Dim daBSP As SqlDataAdapter
        Dim dsBSP As DataSet
        Dim drBSP As SqlDataReader
        Dim strSQL As String

        cnBSP = DbConn()
        If Not cnBSP Is Nothing Then
            cmdBSP = New SqlCommand
            cmdBSP.Connection = cnBSP
            ''''Select de Lineas Aereas
            Select Case intIdioma
                Case 1
                    strSQL = "SELECT "
                    ' Every row of tsr_codigo_bsp yields this constant row, and UNION (not UNION
                    ' ALL) folds them into one. An empty table gives no "all" entry.
                    strSQL += "'TODAS' AS codbsp_codigo, "
                    strSQL += "'TODAS' AS descripcion "
                    strSQL += "FROM "
                    strSQL += "tsr_codigo_bsp "
                Case 2
                    strSQL = "SELECT "
                    strSQL += "'ALL' AS codbsp_codigo, "
                    strSQL += "'ALL' AS descripcion "
                    strSQL += "FROM "
                    strSQL += "tsr_codigo_bsp "
                Case 3
                    strSQL = "SELECT "
                    strSQL += "'TODAS' AS codbsp_codigo, "
                    strSQL += "'TODAS' AS descripcion "
                    strSQL += "FROM "
                    strSQL += "tsr_codigo_bsp "
            End Select
            strSQL += "UNION "
            strSQL += "SELECT "
            strSQL += "codbsp_codigo, "
            ' intConsulta picks the display text: 1 is the name, 2 the airline key, 3 the code.
            ' The value column is always codbsp_codigo.
            Select Case intConsulta
                Case 1
                    strSQL += "codbsp_descripcion AS descripcion "
                Case 2
                    strSQL += "codbsp_clave_la AS descripcion "
                Case 3
                    strSQL += "codbsp_codigo AS descripcion "
            End Select
            strSQL += "FROM "
            strSQL += "tsr_codigo_bsp "
            ' Case 3 adds no WHERE, so rows with an empty codbsp_codigo are listed too.
            Select Case intConsulta
                Case 1
                    strSQL += "WHERE codbsp_descripcion <>'' "
                Case 2
                    strSQL += "WHERE codbsp_clave_la <> '' "
            End Select
            strSQL += "ORDER BY "
            ' The "all" entry is sorted by its text along with the airlines, so it is not always
            ' first.
            strSQL += "descripcion ASC"
            cmdBSP.CommandText = strSQL
            daBSP = New SqlDataAdapter
            daBSP.SelectCommand = cmdBSP
            dsBSP = New DataSet
            daBSP.Fill(dsBSP, "La")
            cmbLA.ValueMember = "codbsp_codigo"
            cmbLA.DisplayMember = "descripcion"
            ' Both combos bind to the same DataTable on one form, so they share a BindingContext
            ' position and selecting in one moves the other.
            cmbLA.DataSource = dsBSP.Tables("La")
            cmbLisLA.ValueMember = "codbsp_codigo"
            cmbLisLA.DisplayMember = "descripcion"
            cmbLisLA.DataSource = dsBSP.Tables("La")
            Select Case intIdioma
                Case 1
                    ' The selection must use the same literal as the query's "all" row, or nothing
                    ' is selected.
                    cmbLA.Text = "TODAS"
                    cmbLA.SelectedValue = "TODAS"
                Case 2
                    cmbLA.Text = "ALL"
                    cmbLA.SelectedValue = "ALL"
                Case 3
                    cmbLA.Text = "TODAS"
                    cmbLA.SelectedValue = "TODAS"
            End Select

            Try
                ' This runs the same UNION query again, so the list also holds the 'TODAS' or
                ' 'ALL' key.
                drBSP = cmdBSP.ExecuteReader
                While drBSP.Read
                    ' strLa is a form field and is not cleared here, so each call appends to
                    ' whatever earlier calls left, as a quoted comma list such as 'X','Y'.
                    If Len(strLa) > 0 Then
                        strLa += ",'" & drBSP.Item("codbsp_codigo") & "'"
                    Else
                        strLa = "'" & drBSP.Item("codbsp_codigo") & "'"
                    End If
                End While
                drBSP.Close()
            Catch ex As Exception
                Exit Sub
            End Try
            cnBSP.Close()
        End If
    End Sub
    Private Sub rbLaNombre_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rbLaNombre.CheckedChanged
        If rbLaNombre.Checked Then
            LineasAereas(1)
        End If
    End Sub
    Private Sub rbLaClave_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rbLaClave.CheckedChanged
        If rbLaClave.Checked Then
            LineasAereas(2)
        End If
    End Sub
    Private Sub rbLaCodigo_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rbLaCodigo.CheckedChanged
        If rbLaCodigo.Checked Then
            LineasAereas(3)
        End If
    End Sub
    Private Sub tsbMarcarIatas_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsbMarcarIatas.Click
        Dim tn As TreeNode
        ' Only top-level nodes are changed. The single flag decides the direction, so nodes the
        ' user checked by hand are all set the same way.
        For Each tn In tvIata.Nodes
            If bCheckedIata Then
                tn.Checked = False
            Else
                tn.Checked = True
            End If
        Next
        If bCheckedIata Then
            bCheckedIata = False
        Else
            bCheckedIata = True
        End If
    End Sub
    ''' <summary>
    ''' This builds a quoted comma list of the Tags of checked top-level nodes. It returns an empty
    ''' string when none are checked.
    ''' </summary>
    Private Function IatasConsulta() As String
        Dim tn As TreeNode
        Dim strIATAs As String = ""
        For Each tn In tvIata.Nodes
            If tn.Checked Then
                If Len(strIATAs) > 0 Then
                    strIATAs += ",'" & tn.Tag & "'"
                Else
                    strIATAs = "'" & tn.Tag & "'"
                End If
            End If
        Next
        Return strIATAs
    End Function
    Private Sub tsbConciliar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsbConciliar.Click
        Me.Cursor = Cursors.WaitCursor
        pbCRCargando.BringToFront()
        pbCRCargando.Visible = True
        ' A BackgroundWorker throws InvalidOperationException if RunWorkerAsync is called while it
        ' is still busy.
        bgwCR.RunWorkerAsync()
    End Sub
#End Region
End Class

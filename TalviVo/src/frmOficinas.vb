' Lists office records from the sucursal table in a grid, with a filter for all, active or
' inactive records or for part of the key, and opens the frmOficinasMod dialog to add or change
' one. ConfiguraSucursales resets the grid to a header row and three columns. ObtieneSucursales
' calls it first and then refills the grid from a data reader, so each refresh replaces the rows
' rather than adding to them. New, edit and delete all work from the grid's selected row, and new
' and edit reload the whole list after the modal dialog closes. The grid can also be exported to
' an Excel file or printed.
Imports System.Data.SqlClient
Public Class frmOficinas

    Private Sub frmOficinas_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.Cursor = Cursors.WaitCursor

        Me.WindowState = FormWindowState.Maximized

        ConfiguraSucursales()

        Me.Cursor = Cursors.Default
    End Sub

    Private Sub ConfiguraSucursales()
        ' Setting Rows.Count to 1 keeps only the fixed header row and drops any rows loaded
        ' before.
        fgCat.Cols.Count = 3
        fgCat.Rows.Count = 1

        fgCat.Cols(0).Caption = "Clave"
        ' Column 0 is hidden but still holds the key that Editar and Eliminar read from the
        ' selected row.
        fgCat.Cols(0).Visible = False

        fgCat.Cols(1).Caption = "Nombre Comercial"

        fgCat.Cols(2).Caption = "Activo"
        ' The Boolean type makes column 2 hold True or False instead of the raw status number.
        fgCat.Cols(2).DataType = GetType(Boolean)

        fgCat.AutoSizeCols()

        fgCat.Cols.Frozen = 1
    End Sub


    Private Sub tscmbFiltro_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tscmbFiltro.SelectedIndexChanged
        ' Only "Clave" uses typed text. The fixed choices clear and disable the text box, and any
        ' other text leaves the box as it is.
        Select Case Me.tscmbFiltro.Text
            Case "Todas", "Activas", "Inactivas"
                Me.tstxtFiltro.Text = ""
                Me.tstxtFiltro.Enabled = False
            Case "Clave"
                Me.tstxtFiltro.Enabled = True
        End Select
    End Sub

    Private Sub tsbFiltrar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsbFiltrar.Click
        ObtieneSucursales()
    End Sub

    Private Sub ObtieneSucursales()
        ConfiguraSucursales()
        Dim Conn As SqlClient.SqlConnection
        Dim SQLstring As String
        Dim cmd As SqlClient.SqlCommand
        Dim dr As SqlClient.SqlDataReader
        Conn = DbConn()

        If Conn Is Nothing Then Exit Sub

        SQLstring = "SELECT "
        SQLstring &= "suc_id, "
        SQLstring &= "suc_nombre_comercial, "
        SQLstring &= "suc_estatus "
        SQLstring &= "FROM "
        SQLstring &= "sucursal "
        ' "Todas", or any text not listed here, adds no WHERE clause, so every record is returned.
        Select Case Me.tscmbFiltro.Text
            Case "Clave"
                SQLstring &= "WHERE suc_id LIKE @filtro "
            Case "Activas"
                SQLstring &= "WHERE suc_estatus = 1 "
            Case "Inactivas"
                SQLstring &= "WHERE suc_estatus = 0 "

        End Select
        SQLstring &= "ORDER BY "
        SQLstring &= "suc_nombre_comercial ASC"


        cmd = New SqlClient.SqlCommand(SQLstring, Conn)
        ' The parameter is added for every filter, but only the Clave query uses it. For example,
        ' "01" becomes "%01%" and matches any key that contains 01, while empty text gives "%%".
        cmd.Parameters.AddWithValue("@filtro", "%" & tstxtFiltro.Text & "%")

        Try
            dr = cmd.ExecuteReader()
            While dr.Read
                ' Each record adds a row, and Rows.Count - 1 is that new row's index because row 0
                ' is the header.
                fgCat.AddItem("")
                fgCat.SetData(fgCat.Rows.Count - 1, 0, dr("suc_id"))
                fgCat.SetData(fgCat.Rows.Count - 1, 1, dr("suc_nombre_comercial"))
                ' A status of 1 becomes True and any other value becomes False.
                If CInt(dr("suc_estatus")) = 1 Then
                    fgCat.SetData(fgCat.Rows.Count - 1, 2, True)
                Else
                    fgCat.SetData(fgCat.Rows.Count - 1, 2, False)
                End If
            End While
            dr.Close()
        Catch ex As Exception
            ' On a read error, the rows added before the failure stay in the grid and the columns
            ' are not resized.
            Conn.Close()
            MessageBox.Show("Ocurrió el siguiente error: '" & ex.Message & "'.", "ERROR", MessageBoxButtons.OK, MessageBoxIcon.Hand)
            Exit Sub
        End Try
        fgCat.AutoSizeCols()
        Conn.Close()
    End Sub

    Private Sub tsbNew_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsbNew.Click
        Nueva()
    End Sub
    Private Sub tmiNew_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tmiNew.Click
        Nueva()
    End Sub

    Private Sub Nueva()
        Dim frmMod As New frmOficinasMod
        ' An empty Clave is passed here, while Editar passes the key of the selected row.
        frmMod.Clave = ""
        frmMod.ShowDialog()
        ' The list is reloaded with the current filter however the dialog was closed.
        ObtieneSucursales()

    End Sub

    Private Sub tsbEdit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsbEdit.Click
        Editar()
    End Sub
    Private Sub tmiEdit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tmiEdit.Click
        Editar()
    End Sub

    Private Sub Editar()
        ' Row 0 is the header, so a value of 0 or less means no data row is selected.
        If fgCat.Row <= 0 Then Exit Sub
        Dim frmMod As New frmOficinasMod
        frmMod.Clave = CStr(fgCat.GetData(fgCat.Row, 0))
        frmMod.ShowDialog()
        ObtieneSucursales()
    End Sub

    Private Sub tsbDel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsbDel.Click
        Eliminar()
    End Sub


    Private Sub Eliminar()
        Dim Conn As SqlClient.SqlConnection
        Dim Trans As SqlClient.SqlTransaction
        Dim SQLstring As String
        Dim cmd As SqlClient.SqlCommand
        Dim e As SqlClient.SqlException

        If MessageBox.Show("¿Está seguro que desea eliminar este registro?", "ELIMINAR", MessageBoxButtons.YesNo, MessageBoxIcon.Question) <> DialogResult.Yes Then Exit Sub

        If Me.fgCat.Row <= 0 Then Exit Sub

        ' The database delete runs only when the key cell is not empty. Otherwise only the grid
        ' row is removed.
        If Len(Me.fgCat.GetData(Me.fgCat.Row, 0)) > 0 Then
            Conn = DbConn()
            If Conn Is Nothing Then Exit Sub
            ' The transaction lets a failed delete be rolled back before the connection is closed.
            Trans = Conn.BeginTransaction()

            cmd = New SqlClient.SqlCommand
            cmd.Connection = Conn
            cmd.Transaction = Trans

            SQLstring = "DELETE FROM sucursal WHERE suc_id = @suc_id"

            cmd.CommandText = SQLstring
            cmd.Parameters.AddWithValue("@suc_id", CStr(fgCat.GetData(Me.fgCat.Row, 0)))

            Try
                cmd.ExecuteScalar()
            Catch e
                ' If the delete fails, it is rolled back and the method exits before the grid row
                ' is removed.
                Trans.Rollback()
                Conn.Close()
                MessageBox.Show("No se puede eliminar la oficina debido a la siguiente causa: '" & e.Message & "'.", "ERROR", MessageBoxButtons.OK, MessageBoxIcon.Hand)
                Exit Sub
            End Try

            Trans.Commit()
            Conn.Close()
        End If
        ' The row is removed from the grid directly instead of reloading the list.
        fgCat.RemoveItem(Me.fgCat.Row)
    End Sub

    Private Sub tsbExcel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsbExcel.Click
        sfdExcel.RestoreDirectory = True
        sfdExcel.FilterIndex = 1
        sfdExcel.Filter = "Archivos de excel (*.xls)|*.xls|Todos los archivos (*.*)|*.*"
        sfdExcel.AddExtension = True
        ' Cancelling the dialog writes nothing.
        If sfdExcel.ShowDialog() <> DialogResult.OK Then Exit Sub
        If Len(Me.sfdExcel.FileName) > 0 Then
            ' IncludeFixedCells writes the header row with the column captions as well.
            Me.fgCat.SaveExcel(Me.sfdExcel.FileName, "Contoso Oficinas", C1.Win.C1FlexGrid.FileFlags.IncludeFixedCells)
            MessageBox.Show("El archivo se guardó correctamente!", "ARCHIVO GUARDADO", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
        End If
    End Sub

    Private Sub tsbImprimir_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsbImprimir.Click
        ' The footer is strSucNombre followed by fixed text.
        Me.fgCat.PrintGrid("Contoso Oficinas", C1.Win.C1FlexGrid.PrintGridFlags.ActualSize, "CONTOSO OFICINAS", strSucNombre & "          Powered By Northwind Labs")
    End Sub

    Private Sub tsbSalir_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsbSalir.Click
        Me.Close()
    End Sub

End Class

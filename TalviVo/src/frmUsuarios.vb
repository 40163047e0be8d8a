' Lists users from the usuario table in the fgCat grid, filtered by the toolbar combo and text
' box, and lets the user add, edit or delete them. ConfiguraUsuarios rebuilds the grid as a header
' row with four columns and maps role ids to descriptions read from active rol rows.
' ObtieneUsuarios calls it first, so each query fills an emptied grid. New and edit open
' frmUsuariosMod modally with an empty Clave or the hidden id, then reload the list. Delete
' removes the user's usuario_sitio_web rows and then the usuario row in one transaction.
Imports System.Collections.Specialized
Imports System.Data.SqlClient

Public Class frmUsuarios
    Private intRenglonAnt As Integer = 0

    ''' <summary>
    ''' Load only lays out the empty grid; users appear once Filtrar is clicked or an add, edit or
    ''' delete reloads the list.
    ''' </summary>
    Private Sub frmUSuarios_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.Cursor = Cursors.WaitCursor
        Me.WindowState = FormWindowState.Maximized
        ConfiguraUsuarios()
        Me.Cursor = Cursors.Default
    End Sub

    Private Sub ConfiguraUsuarios()
        ' When DbConn yields Nothing the role query is skipped, and the grid is still laid out
        ' with an empty role map.
        Dim dbTalviVo As SqlConnection = DbConn()
        Dim ldRoles As New ListDictionary
        Dim sSql As String

        'obtener el listado de roles
        If Not dbTalviVo Is Nothing Then
            sSql = "SELECT * "
            sSql = sSql & "FROM "
            sSql = sSql & "rol "
            sSql = sSql & "WHERE "
            sSql = sSql & "rol_estatus = 1 "
            sSql = sSql & "ORDER BY "
            sSql = sSql & "rol_descripcion ASC"

            Dim sCmd As New SqlCommand(sSql, dbTalviVo)
            Dim sdrRoles As SqlDataReader

            Try
                sdrRoles = sCmd.ExecuteReader
                Do While sdrRoles.Read
                    ' Roles are keyed by rol_id so the Rol column can show descriptions for the
                    ' ids stored in it. A duplicate id throws, and the handler below then reports
                    ' the error before the grid is configured.
                    ldRoles.Add(sdrRoles.Item("rol_id"), sdrRoles.Item("rol_descripcion"))
                Loop
                sdrRoles.Close()
            Catch ex As Exception
                dbTalviVo.Close()
                MessageBox.Show("Ocurrió el siguiente error: '" & ex.Message & "'.", "ERROR", MessageBoxButtons.OK, MessageBoxIcon.Error)
            End Try
            dbTalviVo.Close()
        End If
        ' The layout is applied even after a failed role query, using whatever roles were read
        ' before the error.
        With fgCat
            .Cols.Count = 4
            ' Keeping one row leaves only the header row 0 and drops earlier data, which is why
            ' Editar and Eliminar treat Row > 0 as a selected user.
            .Rows.Count = 1

            .Cols(0).Caption = "Clave"
            ' Column 0 holds usr_id; it is hidden but read as the key by Editar and Eliminar.
            .Cols(0).Visible = False

            .Cols(1).Caption = "Nombre"

            .Cols(2).Caption = "Rol"
            .Cols(2).DataMap = ldRoles

            .Cols(3).Caption = "Activo"
            ' ObtieneUsuarios stores True or False here, matching this Boolean type.
            .Cols(3).DataType = GetType(Boolean)

            .AutoSizeCols()

            .Cols.Frozen = 1
        End With
    End Sub

    Private Sub tscmbFiltro_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles tscmbFiltro.SelectedIndexChanged
        ' The option list needs no text, so the box is cleared and disabled; clearing matters
        ' because its text is still sent as @filtro.
        Select Case tscmbFiltro.Text
            Case "Todos", "Activos", "Inactivos"
                tstxtFiltro.Text = ""
                tstxtFiltro.Enabled = False
            Case "Clave", "Nombre"
                tstxtFiltro.Enabled = True
        End Select
    End Sub

    Private Sub tsbFiltrar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsbFiltrar.Click
        ObtieneUsuarios()
    End Sub

    Private Sub ObtieneUsuarios()
        ConfiguraUsuarios()

        Dim dbTalviVo As SqlConnection = DbConn()
        Dim sSql As String

        If Not dbTalviVo Is Nothing Then
            sSql = "SELECT * "
            sSql = sSql & "FROM "
            sSql = sSql & "usuario "

            Select Case tscmbFiltro.Text
                Case "Clave"
                    sSql = sSql & "WHERE usr_id LIKE '%' + @filtro + '%'"
                Case "Nombre"
                    sSql = sSql & "WHERE usr_nombre+' '+usr_paterno+' '+usr_materno LIKE '%' + @filtro + '%'"
                Case "Activos"
                    sSql = sSql & "WHERE usr_activo = 1"
                Case "Inactivos"
                    sSql = sSql & "WHERE usr_activo = 0"
            End Select

            Dim sCmd As New SqlCommand(sSql, dbTalviVo)
            ' The parameter is added for every filter, though only the Clave and Nombre queries
            ' refer to it.
            sCmd.Parameters.AddWithValue("@filtro", tstxtFiltro.Text)
            Dim sdrDatos As SqlDataReader

            Try
                sdrDatos = sCmd.ExecuteReader
                Do While sdrDatos.Read
                    ' Each row is appended first, then filled by index Rows.Count - 1, which is
                    ' the row just added.
                    fgCat.AddItem("")
                    fgCat.SetData(fgCat.Rows.Count - 1, 0, sdrDatos.Item("usr_id"))
                    fgCat.SetData(fgCat.Rows.Count - 1, 1, sdrDatos.Item("usr_nombre") & " " & sdrDatos.Item("usr_paterno") & " " & sdrDatos.Item("usr_materno"))
                    fgCat.SetData(fgCat.Rows.Count - 1, 2, sdrDatos.Item("rol_id"))

                    ' Only a usr_activo of 1 becomes True; any other value is shown as inactive.
                    If CInt(sdrDatos.Item("usr_activo")) = 1 Then
                        fgCat.SetData(fgCat.Rows.Count - 1, 3, True)
                    Else
                        fgCat.SetData(fgCat.Rows.Count - 1, 3, False)
                    End If
                Loop
                sdrDatos.Close()
            Catch ex As Exception
                dbTalviVo.Close()
                MessageBox.Show("Ocurrió el siguiente error: '" & ex.Message & "'.", "ERROR", MessageBoxButtons.OK, MessageBoxIcon.Error)
                ' On error the grid keeps the rows read so far and column sizing is skipped.
                Exit Sub
            End Try
            fgCat.AutoSizeCols()
            dbTalviVo.Close()
        End If
    End Sub

    Private Sub tsbNew_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsbNew.Click
        Nuevo()
    End Sub

    Private Sub tmiNew_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tmiNew.Click
        Nuevo()
    End Sub

    Private Sub Nuevo()
        Dim Usuario As New frmUsuariosMod

        Usuario.Clave = ""
        ' ShowDialog blocks until the editor closes; the list is then reloaded with the current
        ' filter, whatever the editor did.
        Usuario.ShowDialog()

        ObtieneUsuarios()
    End Sub

    Private Sub tsbEditar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsbEdit.Click
        Editar()
    End Sub

    Private Sub tmiEdit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tmiEdit.Click
        Editar()
    End Sub

    Private Sub Editar()
        ' Row 0 is the header, so the editor only opens for a data row.
        If fgCat.Row > 0 Then
            Dim Usuario As New frmUsuariosMod

            Usuario.Clave = CStr(fgCat.GetData(fgCat.Row, 0))
            Usuario.ShowDialog()

            ObtieneUsuarios()
        End If
    End Sub

    Private Sub tsbDel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsbDel.Click
        Eliminar()
    End Sub

    Private Sub tmiDel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tmiDel.Click
        Eliminar()
    End Sub

    Private Sub Eliminar()

        If fgCat.Row > 0 Then
            ' A row with an empty key skips the database and is only removed from the grid below.
            If Len(fgCat.GetData(fgCat.Row, 0)) > 0 Then
                Dim sSQL As String
                Dim dbTalviVo As SqlConnection = DbConn()

                If Not dbTalviVo Is Nothing Then
                    ' Both DELETEs share one command, parameter and transaction, so the
                    ' usuario_sitio_web rows and the usuario row are committed together; a
                    ' SqlException in either step rolls both back and leaves the grid row in
                    ' place.
                    Dim trnTalviVo As SqlTransaction = dbTalviVo.BeginTransaction
                    Dim sCmd As New SqlCommand()

                    sCmd.Connection = dbTalviVo
                    sCmd.Transaction = trnTalviVo
                    sCmd.Parameters.AddWithValue("@usr_id", CStr(fgCat.GetData(fgCat.Row, 0)))

                    sSQL = "DELETE FROM usuario_sitio_web WHERE usr_id = @usr_id"
                    sCmd.CommandText = sSQL
                    Try
                        sCmd.ExecuteScalar()
                    Catch ex As System.Data.SqlClient.SqlException
                        trnTalviVo.Rollback()
                        dbTalviVo.Close()

                        MessageBox.Show("No se puede eliminar el usuario debido a la siguiente causa: '" & ex.Message & "'.", "ERROR", MessageBoxButtons.OK, MessageBoxIcon.Error)
                        Exit Sub
                    End Try

                    sSQL = "DELETE FROM usuario WHERE usr_id = @usr_id"
                    sCmd.CommandText = sSQL
                    Try
                        sCmd.ExecuteScalar()
                    Catch ex As System.Data.SqlClient.SqlException
                        trnTalviVo.Rollback()
                        dbTalviVo.Close()

                        MessageBox.Show("No se puede eliminar el servicio debido a la siguiente causa: '" & ex.Message & "'.", "ERROR", MessageBoxButtons.OK, MessageBoxIcon.Error)
                        Exit Sub
                    End Try

                    trnTalviVo.Commit()
                    dbTalviVo.Close()
                Else
                    ' Without a connection nothing is deleted and the grid row stays.
                    Exit Sub
                End If
            End If
            ' The grid row is removed only after a commit or for a row without a key.
            fgCat.RemoveItem(fgCat.Row)
        End If
    End Sub

    Private Sub fgCat_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles fgCat.KeyDown
        Select Case e.KeyCode
            Case Windows.Forms.Keys.Delete, Windows.Forms.Keys.Back
                ' Delete or Backspace clears the current cell in the grid only; nothing is written
                ' to the database.
                fgCat.GetCellRange(fgCat.Row, fgCat.Col).Clear(C1.Win.C1FlexGrid.ClearFlags.All)
        End Select
    End Sub

    Private Sub tsbSalir_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsbSalir.Click
        Me.Close()
    End Sub
End Class

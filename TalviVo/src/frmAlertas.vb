' Shows the alert settings of each ticket type for the current country in the fgCat grid, lets the
' user change them, and writes every grid row back in one transaction. On load, Idioma sets the
' captions, ObtieneAlertas rebuilds the grid columns through ConfiguraTiposBoleto and then fills
' one row per ticket type, and Permisos last decides whether the Save button stays visible. Saving
' depends on the column layout that ConfiguraTiposBoleto sets: column 0 holds the type key, column
' 1 a Boolean flag and column 2 an Integer minimum. The shared globals intIdioma and strPais pick
' the language and the country.
Imports System.Data.SqlClient

Public Class frmAlertas

    Private Sub frmAlertas_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        Idioma()

        Me.Cursor = Cursors.WaitCursor
        Me.WindowState = FormWindowState.Maximized

        ' The wait cursor covers only the grid query; Permisos runs after it, so a save permission
        ' failure never blocks the list from loading.
        ObtieneAlertas()

        Me.Cursor = Cursors.Default

        Permisos()

    End Sub

    ''' <summary>
    ''' Only the row with mond_id 10 affects anything: an rmond_mostrar of 1 shows tsbGuardar and
    ''' any other value hides it. If no such row comes back, or DbConn returns Nothing, the button
    ''' keeps the visibility it had before.
    ''' </summary>
    Private Sub Permisos()
        Dim objCmd As SqlCommand
        Dim sSQL As String
        Dim dr As SqlDataReader
        Dim dbConexion As SqlConnection

        dbConexion = DbConn()
        If dbConexion Is Nothing Then Exit Sub

        objCmd = New SqlCommand
        objCmd.Connection = dbConexion

        sSQL = "SELECT * "
        sSQL = sSQL & "FROM "
        sSQL = sSQL & "rol_modulo_opcion_nivel_dos "
        sSQL = sSQL & "WHERE "
        ' Only the rows of the user's own role, as frmPerfiles reads them; without it any role's rows decided.
        sSQL = sSQL & "rol_id = (SELECT rol_id FROM usuario WHERE usr_id = @usr_id) AND "
        ' intProducto goes into the text as a number, while the user id is bound as a parameter
        ' below.
        sSQL = sSQL & "prod_id = " & intProducto & " AND "
        sSQL = sSQL & "mod_id = 1 AND "
        sSQL = sSQL & "op_id = 10 AND "
        sSQL = sSQL & "monu_id = 30"

        objCmd.CommandText = sSQL
        ' Appending an empty string turns a Nothing id into a string, so the parameter always has
        ' a value. An id with no user row makes the subquery return no rol_id, so no rows match.
        objCmd.Parameters.AddWithValue("@usr_id", strUsrId & "")

        Try
            dr = objCmd.ExecuteReader

            Do While dr.Read
                Select Case CInt(dr("mond_id"))
                    Case 10
                        '"Guardar"
                        If (CInt(dr("rmond_mostrar"))) = 1 Then
                            tsbGuardar.Visible = True
                        Else
                            tsbGuardar.Visible = False
                        End If
                End Select
            Loop
            dr.Close()

        Catch ex As Exception
            ' A failed permission query hides Save rather than leaving it available.
            tsbGuardar.Visible = False
        End Try

        dbConexion.Close()

    End Sub

    Private Sub Idioma()

        ' Values 1, 2 and 3 select Spanish, English and Portuguese; any other value leaves the
        ' designer texts in place.
        Select Case intIdioma
            Case 1
                '"Español" 

                Me.Text = "Alertas"
                tslTitulo.Text = "Alertas"
                tsbGuardar.Text = "Guardar"
                tsbGuardar.ToolTipText = "Guadar"
                tsbCerrar.Text = "Cerrar"
                tsbCerrar.ToolTipText = "Cerrar"

            Case 2
                '"English"

                Me.Text = "Alerts"
                tslTitulo.Text = "Alerts"
                tsbGuardar.Text = "Save"
                tsbGuardar.ToolTipText = "Save"
                tsbCerrar.Text = "Close"
                tsbCerrar.ToolTipText = "Close"

            Case 3
                '"Portugues"

                Me.Text = "Alertas"
                tslTitulo.Text = "Alertas"
                tsbGuardar.Text = "Guardar"
                tsbGuardar.ToolTipText = "Guadar"
                tsbCerrar.Text = "Fechar"
                tsbCerrar.ToolTipText = "Fechar"

        End Select

    End Sub

    Private Sub ConfiguraTiposBoleto()
        With fgCat
            ' Setting Rows.Count to 1 keeps only the header row, so each reload starts from an
            ' empty list.
            .Cols.Count = 3
            .Rows.Count = 1

            Select Case intIdioma
                Case 1
                    .Cols(0).Caption = "Tipo Boleto"
                    .Cols(1).Caption = "Mandar Alerta"
                    ' tsbGuardar_Click compares this Boolean column to True, and column 2 is typed
                    ' Integer so its value can go into the UPDATE text.
                    .Cols(1).DataType = GetType(Boolean)
                    .Cols(2).Caption = "Minimo Boletos"
                    .Cols(2).DataType = GetType(Integer)
                Case 2
                    'English
                    .Cols(0).Caption = "Ticket Type"
                    .Cols(1).Caption = "Send Alert"
                    .Cols(1).DataType = GetType(Boolean)
                    .Cols(2).Caption = "Mininum Tickets"
                    .Cols(2).DataType = GetType(Integer)
                Case 3
                    .Cols(0).Caption = "Classe de Bilhete"
                    .Cols(1).Caption = "Enviar Alerta"
                    .Cols(1).DataType = GetType(Boolean)
                    .Cols(2).Caption = "Mínimo de bilhetes"
                    .Cols(2).DataType = GetType(Integer)
            End Select

            .AutoSizeCols()
        End With
    End Sub

    Private Sub ObtieneAlertas()
        Dim dbConexion As SqlConnection
        Dim objCmd As SqlCommand
        Dim sSQL As String
        Dim dr As SqlDataReader

        ConfiguraTiposBoleto()

        'Conexion con la base de datos
        dbConexion = DbConn()
        If dbConexion Is Nothing Then Exit Sub


        'Creamos el comando
        objCmd = New SqlCommand
        objCmd.Connection = dbConexion

        sSQL = "SELECT "
        sSQL = sSQL & "tipbol_tipo, "
        sSQL = sSQL & "tipbol_alerta, "
        sSQL = sSQL & "tipbol_alerta_boletos "
        sSQL = sSQL & "FROM "
        sSQL = sSQL & "tsr_tipo_boleto "
        sSQL = sSQL & "WHERE "
        sSQL = sSQL & "tipbol_pais = @pais "
        sSQL = sSQL & "ORDER BY "
        sSQL = sSQL & "tipbol_tipo ASC"

        objCmd.CommandText = sSQL
        ' A Nothing country is sent as an empty string instead of a missing parameter value.
        objCmd.Parameters.AddWithValue("@pais", If(strPais, String.Empty))

        Try

            dr = objCmd.ExecuteReader()

            Do While dr.Read()
                With fgCat
                    .AddItem("")
                    ' AddItem appends a row, so Rows.Count - 1 is that new row: with a header and
                    ' two rows, Count becomes 4 and the data goes to row 3.
                    .SetData(.Rows.Count - 1, 0, dr("tipbol_tipo"))
                    .SetData(.Rows.Count - 1, 1, dr("tipbol_alerta"))
                    ' A NULL count makes CInt throw; the handler below reports it, and the rows
                    ' already added stay in the grid.
                    .SetData(.Rows.Count - 1, 2, CInt(dr("tipbol_alerta_boletos")))
                End With
            Loop

            dr.Close()

        Catch ex As Exception
            ' The connection is closed again after End Try; SqlConnection allows Close on a
            ' connection that is already closed.
            dbConexion.Close()

            Select Case intIdioma
                Case 1
                    '"Español"
                    MessageBox.Show("Ocurrio el siguiente error: '" & ex.Message & "'.", "ERROR", MessageBoxButtons.OK, MessageBoxIcon.Error)
                Case 2
                    '"English"
                    MessageBox.Show("The following error has occurred: '" & ex.Message & "'.", "ERROR", MessageBoxButtons.OK, MessageBoxIcon.Error)
                Case 3
                    '"Portugues"
                    MessageBox.Show("O seguinte erro ocurriu: '" & ex.Message & "'.", "ERRO", MessageBoxButtons.OK, MessageBoxIcon.Error)

            End Select

        End Try

        dbConexion.Close()
        fgCat.AutoSizeCols()

    End Sub

    Private Sub tsbCerrar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsbCerrar.Click

        Me.Close()

    End Sub

    Private Sub fgCat_BeforeEdit(ByVal sender As Object, ByVal e As C1.Win.C1FlexGrid.RowColEventArgs) Handles fgCat.BeforeEdit

        ' Row 0 is the header. Column 0 is locked because its text is the tipbol_tipo key that the
        ' save uses in its WHERE clause.
        If e.Row > 0 Then
            Select Case e.Col
                Case 0
                    e.Cancel = True
            End Select
        End If

    End Sub

    ''' <summary>
    ''' Runs one UPDATE per data row inside a single transaction, matched on type and country. The
    ''' first failure rolls back every earlier row and leaves without committing. With no data rows
    ''' the loop is skipped, and the empty transaction is committed and reported as saved.
    ''' </summary>
    Private Sub tsbGuardar_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles tsbGuardar.Click
        Dim sSQL As String
        Dim objCmd As SqlCommand
        Dim dbConexion As SqlConnection
        Dim objTrans As SqlTransaction
        Dim i As Integer

        'Conexion con la base de datos
        dbConexion = DbConn()
        If dbConexion Is Nothing Then Exit Sub

        objTrans = dbConexion.BeginTransaction

        'Creamos el comando
        objCmd = New SqlCommand
        objCmd.Connection = dbConexion
        objCmd.Transaction = objTrans

        sSQL = ""

        For i = 1 To fgCat.Rows.Count - 1
            sSQL = "UPDATE tsr_tipo_boleto "

            sSQL = sSQL & "SET "
            ' The checkbox value becomes 1 or 0 in the stored flag.
            If fgCat.GetData(i, 1) = True Then
                sSQL = sSQL & "tipbol_alerta = 1, "
            Else
                sSQL = sSQL & "tipbol_alerta = 0, "
            End If
            ' The minimum is written into the SQL text, so a cell holding 5 gives
            ' "tipbol_alerta_boletos = 5 ".
            sSQL = sSQL & "tipbol_alerta_boletos = " & CStr(fgCat.GetData(i, 2)) & " "

            sSQL = sSQL & "WHERE "
            sSQL = sSQL & "tipbol_tipo = @tipo AND "
            sSQL = sSQL & "tipbol_pais = @pais"

            objCmd.CommandText = sSQL
            ' The same command is reused for every row. Without clearing, @tipo and @pais would be
            ' declared twice on the second pass and the statement would fail.
            objCmd.Parameters.Clear()
            ' Prefixing an empty string turns an empty cell into an empty key instead of Nothing.
            objCmd.Parameters.AddWithValue("@tipo", CStr("" & fgCat.GetData(i, 0)))
            objCmd.Parameters.AddWithValue("@pais", If(strPais, String.Empty))

            Try
                objCmd.ExecuteScalar()
            Catch ex As Exception
                ' Rolling back undoes the updates already run for the earlier rows of this save.
                objTrans.Rollback()
                dbConexion.Close()

                Select Case intIdioma
                    Case 1
                        '"Español"
                        MessageBox.Show("Ocurrio el siguiente error: '" & ex.Message & "'.", "ERROR", MessageBoxButtons.OK, MessageBoxIcon.Error)
                    Case 2
                        '"English"
                        MessageBox.Show("The following error has occurred: '" & ex.Message & "'.", "ERROR", MessageBoxButtons.OK, MessageBoxIcon.Error)
                    Case 3
                        '"Portugues"
                        MessageBox.Show("O seguinte erro ocurriu: '" & ex.Message & "'.", "ERRO", MessageBoxButtons.OK, MessageBoxIcon.Error)

                End Select

                Exit Sub
            End Try
        Next

        ' The commit is reached only after every row has updated without an exception.
        objTrans.Commit()
        dbConexion.Close()

        Select Case intIdioma
            Case 1
                '"Español"
                MessageBox.Show("La información se guardó correctamente!", "INFO. GUARDADA", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            Case 2
                '"English"
                MessageBox.Show("The data was correctly saved!", "DATA SAVED", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            Case 3
                '"Portugues"
                MessageBox.Show("A informação se guardó de maneira correta!", "INFO. GUARDADA", MessageBoxButtons.OK, MessageBoxIcon.Warning)

        End Select

    End Sub

End Class

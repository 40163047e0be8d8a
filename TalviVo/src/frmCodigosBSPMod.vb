Imports System.Data.SqlClient

''' <summary>
''' New / edit one airline code of tsr_codigo_bsp. An empty Clave opens a new code; otherwise the
''' code named by Clave is read and only its airline key and description can change. Codes the
''' system predefines (codbsp_predeterminado other than 0) are shown read-only.
''' </summary>
Public Class frmCodigosBSPMod
    ''' <summary>
    ''' Backs Clave; an empty value means a new code. The caller must set Clave before the form
    ''' loads, because Load reads it only once to choose between new and edit.
    ''' </summary>
    Private strClave As String = ""
    ''' <summary>
    ''' Stays False unless ObtenerInfo reads a non-null, nonzero codbsp_predeterminado, so new codes
    ''' are always editable. Guardar checks it first and refuses to save when it is True.
    ''' </summary>
    Private bPredeterminado As Boolean

    Public Property Clave() As String
        Get
            Return strClave
        End Get
        Set(ByVal value As String)
            strClave = value
        End Set
    End Property

    Private Sub frmCodigosBSPMod_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        'Setear el idioma del formulario
        Call Idioma()

        'Obtener información, si aplicará
        If Len(Clave) > 0 Then
            ' When editing, txtCodigo supplies the @codigo key for the UPDATE in Guardar, so it is
            ' locked; changing it would target a different row.
            txtCodigo.ReadOnly = True
            Call ObtenerInfo()
        End If
    End Sub

    Private Sub Idioma()
        ' Only values 1 to 3 are handled; any other value keeps the designer texts.
        Select Case intIdioma
            Case 1  'Español
                Me.Text = "Códigos IATA"
                tsbGuardarCerrar.Text = "Guardar y cerrar"
                tsbGuardarCerrar.ToolTipText = "Guardar y cerrar"
                tsbCerrar.Text = "Cerrar"
                tsbCerrar.ToolTipText = "Cerrar"
                lblCodigo.Text = "Código:"
                lblClaveLA.Text = "Clave L.A.:"
                lblDescripcion.Text = "Descripción:"
            Case 2  'Inglés
                Me.Text = "IATA Codes"
                tsbGuardarCerrar.Text = "Save and close"
                tsbGuardarCerrar.ToolTipText = "Save and close"
                tsbCerrar.Text = "Close"
                tsbCerrar.ToolTipText = "Close"
                lblCodigo.Text = "IATA Code:"
                lblClaveLA.Text = "AirLine code:"
                lblDescripcion.Text = "Description:"
            Case 3  'Portugués
                Me.Text = "Códigos IATA"
                tsbGuardarCerrar.Text = "Guardar e fechar"
                tsbGuardarCerrar.ToolTipText = "Guardar e fechar"
                tsbCerrar.Text = "Fechar"
                tsbCerrar.ToolTipText = "Fechar"
                lblCodigo.Text = "Código IATA:"
                lblClaveLA.Text = "Chave L.A.:"
                lblDescripcion.Text = "Descrição:"
        End Select
    End Sub

    ''' <summary>
    ''' A message box appears only for languages 1 to 3; any other intIdioma value shows nothing.
    ''' </summary>
    Private Sub MensajeError(ByVal strMensaje As String)
        Select Case intIdioma
            Case 1  'Español
                MessageBox.Show("Ocurrió el siguiente error: '" & strMensaje & "'.", "ERROR", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Case 2  'Inglés
                MessageBox.Show("The following error has occurred: '" & strMensaje & "'.", "ERROR", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Case 3  'Portugués
                MessageBox.Show("O seguinte erro ocurriu: '" & strMensaje & "'.", "ERRO", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Select
    End Sub

    Private Sub ObtenerInfo()
        Dim dbCon As SqlConnection
        Dim dbCmd As SqlCommand
        Dim dbRd As SqlDataReader

        'Conectar a la BD
        dbCon = modTalviVo.DbConn
        ' If DbConn returns Nothing, the boxes stay empty and bPredeterminado stays False, so the
        ' form remains editable.
        If Not (dbCon Is Nothing) Then
            ' The parameter takes Clave exactly as given, not trimmed.
            dbCmd = New SqlCommand("SELECT * FROM tsr_codigo_bsp WHERE codbsp_codigo = @codigo", dbCon)
            dbCmd.Parameters.AddWithValue("@codigo", Me.Clave)

            Try
                dbRd = dbCmd.ExecuteReader()
                ' If several rows matched, the last one read wins. If none match, the boxes stay
                ' blank and bPredeterminado stays False.
                While dbRd.Read
                    ' Concatenating with "" turns a DBNull column into an empty string, so a null
                    ' value shows as blank instead of throwing.
                    txtCodigo.Text = dbRd.Item("codbsp_codigo") & ""
                    txtClaveLA.Text = dbRd.Item("codbsp_clave_la") & ""
                    txtDescripcion.Text = dbRd.Item("codbsp_descripcion") & ""
                    ' CInt would throw on DBNull, so a null flag is skipped and counts as not
                    ' predefined. Any nonzero value, such as 1 or -1, gives True; 0 gives False.
                    If Not IsDBNull(dbRd.Item("codbsp_predeterminado")) Then
                        bPredeterminado = (CInt(dbRd.Item("codbsp_predeterminado")) <> 0)
                    End If
                End While
                dbRd.Close()
            Catch ex As Exception
                ' On an error the method exits here, so the read-only lockdown below is skipped
                ' and the form stays editable.
                dbCon.Close()
                MensajeError(ex.Message)
                Exit Sub
            End Try

            dbCon.Close()
        End If

        ' A code the system predefines is shown but cannot be changed, as it cannot be deleted.
        If bPredeterminado Then
            txtClaveLA.ReadOnly = True
            txtDescripcion.ReadOnly = True
            tsbGuardarCerrar.Enabled = False
        End If
    End Sub

    ''' <summary>
    ''' The form closes only when Guardar returns True. After a validation failure, a cancel or a
    ''' database error, it stays open with the entered values.
    ''' </summary>
    Private Sub tsbGuardarCerrar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsbGuardarCerrar.Click
        If Guardar() = True Then
            'Cerrar la forma
            Me.Close()
        End If
    End Sub

    ''' <summary>
    ''' Checks that code, airline key and description are filled, then inserts the new code
    ''' (refusing one that already exists) or updates the code being edited. Returns True once
    ''' the change is committed.
    ''' </summary>
    Private Function Guardar() As Boolean
        Dim dbCon As SqlConnection
        Dim dbCmd As SqlCommand
        Dim dbTran As SqlTransaction
        Dim strMensaje As String = ""
        Dim strTitulo As String = "GUARDAR"
        Dim ctlFalta As Control = Nothing

        Guardar = False

        ' Checked before validation and the confirmation prompt. This backs up the disabled save
        ' button, so a predefined code never reaches the database from here.
        If bPredeterminado Then
            Select Case intIdioma
                Case 1
                    MessageBox.Show("No se puede modificar este código ya que es predeterminado por el sistema.", "IMPOSIBLE MODIFICAR", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                Case 2
                    MessageBox.Show("This is a predefined code and can not be changed.", "IMPOSIBLE MODIFICAR", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                Case 3
                    MessageBox.Show("Não se pode modificar este código, pois é predeterminado pelo sistema.", "IMPOSSÍVEL MODIFICAR", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            End Select
            Exit Function
        End If

        ' Required fields, checked in order; the first empty one gets the message and the focus.
        If Len(Trim(txtCodigo.Text)) = 0 Then
            ctlFalta = txtCodigo
            Select Case intIdioma
                Case 1 : strMensaje = "Falta especificar el código."
                Case 2 : strMensaje = "You need to specify the IATA code."
                Case 3 : strMensaje = "Falta especificar o código."
            End Select
        ElseIf Len(Trim(txtClaveLA.Text)) = 0 Then
            ctlFalta = txtClaveLA
            Select Case intIdioma
                Case 1 : strMensaje = "Falta especificar la clave de la línea aérea."
                Case 2 : strMensaje = "You need to specify the airline code."
                Case 3 : strMensaje = "Falta especificar a chave da linha aérea."
            End Select
        ElseIf Len(Trim(txtDescripcion.Text)) = 0 Then
            ctlFalta = txtDescripcion
            Select Case intIdioma
                Case 1 : strMensaje = "Falta especificar la descripción."
                Case 2 : strMensaje = "You need to specify the description."
                Case 3 : strMensaje = "Falta especificar a descrição."
            End Select
        End If
        ' The title falls back to Spanish for any unhandled language, but strMensaje stays empty
        ' in that case.
        If ctlFalta IsNot Nothing Then
            Select Case intIdioma
                Case 2 : strTitulo = "INFORMATION INCOMPLETE"
                Case 3 : strTitulo = "INFORMAÇÃO INCOMPLETA"
                Case Else : strTitulo = "FALTA INFORMACION"
            End Select
            MessageBox.Show(strMensaje, strTitulo, MessageBoxButtons.OK, MessageBoxIcon.Error)
            ctlFalta.Focus()
            Exit Function
        End If

        strTitulo = "GUARDAR"
        Select Case intIdioma
            Case 1  'Español
                strMensaje = "Desea guardar la información?"
            Case 2  'Inglés
                strMensaje = "Do you want to save the data?"
            Case 3  'Portugués
                strMensaje = "Você quer guardar sua informação?"
        End Select
        ' Any answer other than Yes cancels before a connection is opened, so nothing is written.
        If MessageBox.Show(strMensaje, strTitulo, MessageBoxButtons.YesNo, MessageBoxIcon.Question) <> Windows.Forms.DialogResult.Yes Then
            Exit Function
        End If

        'Conectar a la BD
        dbCon = modTalviVo.DbConn
        ' With no connection, Guardar returns False without a message, and the form stays open.
        If dbCon Is Nothing Then Exit Function

        ' One ReadCommitted transaction wraps the existence check and the INSERT, so a failure in
        ' either rolls back both.
        dbTran = dbCon.BeginTransaction(IsolationLevel.ReadCommitted)
        dbCmd = New SqlCommand
        dbCmd.Connection = dbCon
        dbCmd.Transaction = dbTran
        ' The three parameters are added once and shared by the COUNT, INSERT and UPDATE; each
        ' statement uses only the names it needs. Values are trimmed, so " AB " is stored as "AB".
        dbCmd.Parameters.AddWithValue("@codigo", Trim(txtCodigo.Text))
        dbCmd.Parameters.AddWithValue("@clave_la", Trim(txtClaveLA.Text))
        dbCmd.Parameters.AddWithValue("@descripcion", Trim(txtDescripcion.Text))

        Try
            ' An empty Clave selects insert. When editing, Clave and the locked txtCodigo hold the
            ' same code, so @codigo names the row being edited.
            If Len(Clave) = 0 Then
                dbCmd.CommandText = "SELECT COUNT(*) FROM tsr_codigo_bsp WHERE codbsp_codigo = @codigo"
                ' COUNT(*) comes back as an integer. For example, if code "AB" is already stored,
                ' the count is 1, so the transaction is rolled back and the user is sent back to
                ' txtCodigo.
                If CInt(dbCmd.ExecuteScalar()) > 0 Then
                    dbTran.Rollback()
                    dbCon.Close()
                    Select Case intIdioma
                        Case 1
                            MessageBox.Show("El código ya existe.", "CODIGO EXISTENTE", MessageBoxButtons.OK, MessageBoxIcon.Error)
                        Case 2
                            MessageBox.Show("The code already exists.", "EXISTING CODE", MessageBoxButtons.OK, MessageBoxIcon.Error)
                        Case 3
                            MessageBox.Show("O código já existe.", "CÓDIGO EXISTENTE", MessageBoxButtons.OK, MessageBoxIcon.Error)
                    End Select
                    txtCodigo.Focus()
                    Exit Function
                End If
                ' A code entered by the user is never a system code.
                dbCmd.CommandText = "INSERT INTO tsr_codigo_bsp (codbsp_codigo, codbsp_clave_la, codbsp_descripcion, codbsp_predeterminado) " & _
                                    "VALUES (@codigo, @clave_la, @descripcion, 0)"
            Else
                ' The WHERE clause also requires codbsp_predeterminado to be 0 or null, so a
                ' predefined row is left untouched at the database level. The affected-row count
                ' is not read, so an update that matches no row still commits.
                dbCmd.CommandText = "UPDATE tsr_codigo_bsp SET codbsp_clave_la = @clave_la, codbsp_descripcion = @descripcion " & _
                                    "WHERE codbsp_codigo = @codigo AND ISNULL(codbsp_predeterminado, 0) = 0"
            End If
            dbCmd.ExecuteNonQuery()
        Catch ex As Exception
            ' Rollback comes before Close because the transaction needs an open connection.
            ' Guardar stays False, so the form remains open for another try.
            dbTran.Rollback()
            dbCon.Close()
            MensajeError(ex.Message)
            Exit Function
        End Try

        ' Guardar is set True before the confirmation message, so tsbGuardarCerrar_Click closes
        ' the form only after the user dismisses it.
        dbTran.Commit()
        dbCon.Close()
        Guardar = True

        Select Case intIdioma
            Case 1  'Español
                MessageBox.Show("La información se guardó correctamente!", "INFO. GUARDADA", MessageBoxButtons.OK, MessageBoxIcon.Information)
            Case 2  'Inglés
                MessageBox.Show("The data was correctly saved!", "DATA SAVED", MessageBoxButtons.OK, MessageBoxIcon.Information)
            Case 3  'Portugués
                MessageBox.Show("A informação foi guardada corretamente!", "INFO. GUARDADA", MessageBoxButtons.OK, MessageBoxIcon.Information)
        End Select
    End Function

    ''' <summary>
    ''' Closes without saving and without asking about unsaved changes.
    ''' </summary>
    Private Sub tsbCerrar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsbCerrar.Click
        'Cerrar la forma
        Me.Close()
    End Sub
End Class

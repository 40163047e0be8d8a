Imports System.Data.SqlClient

''' <summary>
''' Captures one user record. When Clave is empty, the form inserts a new row into usuario.
''' Otherwise it loads the row whose usr_id equals Clave and saves edits with an UPDATE. Both combos
''' are filled from active sucursal and rol rows before a record is loaded, so that its ids can be
''' selected in them.
''' </summary>
Public Class frmUsuariosMod

    ''' <summary>
    ''' Backing field for Clave. Len returns 0 for both Nothing and an empty string, so either one
    ''' puts the form in new-record mode.
    ''' </summary>
    Private strClave As String

    ''' <summary>
    ''' Set before the form loads to open an existing user. Guardar also sets it after a successful
    ''' save, so later saves on the same screen become updates.
    ''' </summary>
    Public Property Clave() As String
        Get
            Return strClave
        End Get
        Set(ByVal Value As String)
            strClave = Value
        End Set
    End Property

    Private Sub frmUsuariosMod_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        ' NuevaCaptura must run first because it rebinds both combos. ObtenerInfo then sets their
        ' SelectedValue, and rebinding afterwards would lose that selection.
        Call NuevaCaptura()
        'Recuperar los datos si se esta modificando
        If Len(Clave) > 0 Then
            Call ObtenerInfo()
        End If
    End Sub

    ''' <summary>
    ''' Clears the text boxes, reloads both combos from the database and marks the account active.
    ''' It does not touch Clave or the office-access radio buttons, so callers that start a new
    ''' record set Clave to empty themselves.
    ''' </summary>
    Private Sub NuevaCaptura()
        txtClave.Text = ""
        ' Re-enabled here because ObtenerInfo and Guardar disable the key box once a key is fixed.
        txtClave.Enabled = True
        txtPassword.Text = ""
        txtNombre.Text = ""
        txtPaterno.Text = ""
        txtMaterno.Text = ""
        txtTelefono.Text = ""
        txtEmail.Text = ""
        Call Oficinas()
        Call Roles()
        chbEstatus.Checked = True

        txtClave.Focus()
    End Sub

    ''' <summary>
    ''' Fills cmbRol with roles whose rol_estatus is 1, sorted by description. The combo value is
    ''' rol_id and the shown text is rol_descripcion.
    ''' </summary>
    Private Sub Roles()
        'Lipiar el combo
        cmbRol.DataSource = Nothing
        ' DataSource is set to Nothing first, because a combo that is still data-bound does not
        ' allow Items.Clear.
        cmbRol.Items.Clear()
        cmbRol.Text = ""
        cmbRol.SelectedValue = ""

        'Recupera informacion de la base de datos
        Dim dbC_Con As SqlConnection = DbConn()
        ' When DbConn returns Nothing, the method ends quietly and leaves the combo empty.
        If dbC_Con IsNot Nothing Then
            Dim dbC_Cmd As New SqlCommand
            dbC_Cmd.Connection = dbC_Con
            Dim dbC_Sql As String
            'Genera el objeto de SQL 
            dbC_Sql = "SELECT "
            dbC_Sql += "rol_id, "
            dbC_Sql += "rol_descripcion "
            dbC_Sql += "FROM "
            dbC_Sql += "rol "
            dbC_Sql += "WHERE "
            dbC_Sql += "rol_estatus = 1 "
            dbC_Sql += "ORDER BY "
            dbC_Sql += "rol_descripcion ASC"
            dbC_Cmd.CommandText = dbC_Sql

            'Declara las variables
            Dim dbC_DtAd As New SqlDataAdapter
            Dim dbC_DtSet As DataSet
            dbC_DtAd.SelectCommand = dbC_Cmd
            dbC_DtSet = New DataSet

            'Llena el combo
            dbC_DtAd.Fill(dbC_DtSet, "Rol")
            ' The members are set before DataSource so the binding picks up these columns at once.
            ' A role with rol_estatus other than 1 is not listed, so ObtenerInfo cannot select it.
            cmbRol.ValueMember = "rol_id"
            cmbRol.DisplayMember = "rol_descripcion"
            cmbRol.DataSource = dbC_DtSet.Tables("Rol")
            dbC_Con.Close()
        End If
    End Sub

    ''' <summary>
    ''' Same steps as Roles, for cmbOficina: active sucursal rows by suc_id, showing
    ''' suc_nombre_comercial.
    ''' </summary>
    Private Sub Oficinas()
        'Lipiar el combo
        cmbOficina.DataSource = Nothing
        cmbOficina.Items.Clear()
        cmbOficina.Text = ""
        cmbOficina.SelectedValue = ""

        'Recupera informacion de la base de datos
        Dim dbC_Con As SqlConnection = DbConn()
        If dbC_Con IsNot Nothing Then
            Dim dbC_Cmd As New SqlCommand
            dbC_Cmd.Connection = dbC_Con
            Dim dbC_Sql As String
            'Genera el objeto de SQL 
            dbC_Sql = "SELECT "
            dbC_Sql += "suc_id, "
            dbC_Sql += "suc_nombre_comercial "
            dbC_Sql += "FROM "
            dbC_Sql += "sucursal "
            dbC_Sql += "WHERE "
            dbC_Sql += "suc_estatus = 1 "
            dbC_Sql += "ORDER BY "
            dbC_Sql += "suc_nombre_comercial ASC"
            dbC_Cmd.CommandText = dbC_Sql

            'Declara las variables
            Dim dbC_DtAd As New SqlDataAdapter
            Dim dbC_DtSet As DataSet
            dbC_DtAd.SelectCommand = dbC_Cmd
            dbC_DtSet = New DataSet

            'Llena el combo
            dbC_DtAd.Fill(dbC_DtSet, "Oficina")
            cmbOficina.ValueMember = "suc_id"
            cmbOficina.DisplayMember = "suc_nombre_comercial"
            cmbOficina.DataSource = dbC_DtSet.Tables("Oficina")
            dbC_Con.Close()
        End If
    End Sub

    ''' <summary>
    ''' Copies the usuario row whose usr_id equals Clave into the controls, passing the id as a
    ''' parameter. If no row matches, the loop never runs and the cleared fields from NuevaCaptura
    ''' stay as they are.
    ''' </summary>
    Private Sub ObtenerInfo()
        'Obtener la información desde la base de datos
        txtClave.Enabled = False
        'Recupera informacion de la base de datos
        Dim dbC_Con As SqlConnection = DbConn()
        If dbC_Con IsNot Nothing Then
            Dim dbC_Sql As String
            'Genera el objeto de SQL 
            dbC_Sql = "SELECT * "
            dbC_Sql += "FROM "
            dbC_Sql += "usuario "
            dbC_Sql += "WHERE "
            dbC_Sql += "usr_id = @usr_id"

            'Genera el comando SQL
            Dim dbC_Cmd As SqlCommand
            dbC_Cmd = New SqlCommand(dbC_Sql, dbC_Con)
            dbC_Cmd.Parameters.AddWithValue("@usr_id", Clave)
            Dim dbC_Rst As SqlDataReader
            'Declara la variable que contendra la informacion
            Try
                dbC_Rst = dbC_Cmd.ExecuteReader
                While dbC_Rst.Read
                    'Recupera los datos
                    txtClave.Text = dbC_Rst.Item("usr_id")
                    cmbOficina.SelectedValue = dbC_Rst.Item("suc_id")
                    txtPassword.Text = dbC_Rst.Item("usr_password")
                    ' A usr_acceso_oficinas of 0 means only the selected office, and any other
                    ' value means all offices. Guardar writes 0 or 1 back from the same radio
                    ' buttons.
                    If CInt(dbC_Rst.Item("usr_acceso_oficinas")) = 0 Then
                        rbSoloSel.Checked = True
                    Else
                        rbTodas.Checked = True
                    End If
                    txtNombre.Text = dbC_Rst.Item("usr_nombre")
                    txtPaterno.Text = dbC_Rst.Item("usr_paterno")
                    txtMaterno.Text = dbC_Rst.Item("usr_materno")
                    txtTelefono.Text = dbC_Rst.Item("usr_telefono")
                    txtEmail.Text = dbC_Rst.Item("usr_email")
                    cmbRol.SelectedValue = dbC_Rst.Item("rol_id")
                    ' Only 1 counts as active; any other value unchecks the box.
                    If CInt(dbC_Rst.Item("usr_activo")) = 1 Then
                        chbEstatus.Checked = True
                    Else
                        chbEstatus.Checked = False
                    End If
                End While
                dbC_Rst.Close()
            Catch dbC_Exc As Exception
                ' The connection is closed before the message is shown, and Exit Sub skips the
                ' Close that follows the Try block.
                dbC_Con.Close()
                MessageBox.Show("Ocurrió el siguiente error: '" & dbC_Exc.Message & "'.", "ERROR", MessageBoxButtons.OK, MessageBoxIcon.Error)
                Exit Sub
            End Try
            dbC_Con.Close()
        End If
    End Sub

    Private Sub tsbNuevo_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsbNuevo.Click
        ' Clearing Clave first makes the next Guardar insert rather than update.
        Clave = ""
        Call NuevaCaptura()
    End Sub

    Private Sub tsbGuardarCerrar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsbGuardarCerrar.Click
        ' The form closes only when Guardar returns True. A declined prompt, an empty required
        ' field or a database error leaves the form open with its data.
        If Me.Guardar Then
            Me.Close()
        End If
    End Sub

    Private Sub tsbGuardarNuevo_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsbGuardarNuevo.Click
        If Me.Guardar Then
            ' After a successful save, the form switches to new-record mode for the next user.
            Clave = ""
            Call NuevaCaptura()
        End If
    End Sub

    ''' <summary>
    ''' Asks for confirmation, then checks the required fields in this order: key, password, name,
    ''' paternal surname, role. It then runs one INSERT or UPDATE inside a transaction. It returns
    ''' True only after the commit. Declining, a failed check, no connection or an error all leave
    ''' the default False.
    ''' </summary>
    Private Function Guardar() As Boolean
        If MessageBox.Show("Desea guardar la información?", "GUARDAR", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = Windows.Forms.DialogResult.Yes Then
            Dim Sql As String
            'Valida si hay clave
            If Len(txtClave.Text) = 0 Then
                MessageBox.Show("Falta especificar la clave para el usuario.", "FALTA INFORMACION", MessageBoxButtons.OK, MessageBoxIcon.Error)
                txtClave.Focus()
                Return False
            End If
            'Valida si hay un password
            If Len(txtPassword.Text) = 0 Then
                MessageBox.Show("Falta especificar el password para el usuario.", "FALTA INFORMACION", MessageBoxButtons.OK, MessageBoxIcon.Error)
                txtPassword.Focus()
                Return False
            End If
            'Valida si ha un nombre
            If Len(txtNombre.Text) = 0 Then
                MessageBox.Show("Falta especificar el nombre del usuario.", "FALTA INFORMACION", MessageBoxButtons.OK, MessageBoxIcon.Error)
                txtNombre.Focus()
                Return False
            End If
            'Valida si ha un apellido paterno
            If Len(txtPaterno.Text) = 0 Then
                MessageBox.Show("Falta especificar el apellido paterno del usuario.", "FALTA INFORMACION", MessageBoxButtons.OK, MessageBoxIcon.Error)
                txtPaterno.Focus()
                Return False
            End If
            'Valida si ha un rol
            If Len(cmbRol.Text) = 0 Then
                MessageBox.Show("Falta especificar el rol del usuario.", "FALTA INFORMACION", MessageBoxButtons.OK, MessageBoxIcon.Error)
                cmbRol.Focus()
                Return False
            End If

            'Establece la conexion con la BD
            Dim dbC_Con As SqlConnection = DbConn()
            If dbC_Con IsNot Nothing Then
                Dim dbC_Trs As SqlTransaction
                Dim dbC_Cmd As SqlCommand

                'Inicia la transaccion
                dbC_Trs = dbC_Con.BeginTransaction(IsolationLevel.ReadCommitted)

                'Define el comando a ejecutar 
                dbC_Cmd = New SqlCommand
                dbC_Cmd.Connection = dbC_Con
                dbC_Cmd.Transaction = dbC_Trs

                'Prepara las sentencias SQL
                Dim dbC_Sql As String = ""
                ' The statement is chosen by Clave, not by the key box. An empty Clave inserts the
                ' typed key. Otherwise the row whose usr_id equals the key box is updated.
                ' Example: when editing a user loaded with Clave 'ana', txtClave is disabled and
                ' holds 'ana', so the statement is UPDATE ... WHERE usr_id = @usr_id with @usr_id
                ' = 'ana'.
                If (Len(Clave)) = 0 Then
                    'Guarda el Usuario
                    Sql = "INSERT INTO usuario("
                    Sql += "usr_id, "
                    Sql += "suc_id, "
                    Sql += "usr_password, "
                    Sql += "usr_acceso_oficinas, "
                    Sql += "usr_nombre, "
                    Sql += "usr_paterno, "
                    Sql += "usr_materno, "
                    Sql += "usr_telefono, "
                    Sql += "usr_email, "
                    Sql += "rol_id, "
                    Sql += "usr_activo) "
                    Sql += "VALUES("
                    'Clave del usuario
                    Sql += "@usr_id, "
                    'Clave de la oficina
                    Sql += "@suc_id, "
                    'Clave de acceso
                    Sql += "@usr_password, "
                    'Acceso a Oficinas
                    If rbSoloSel.Checked = True Then
                        ' Both flag columns are written as literals taken from the controls, not
                        ' as parameters. rbSoloSel gives 0, otherwise 1; the active check box
                        ' gives 1, otherwise 0.
                        Sql += "0, "
                    Else
                        Sql += "1, "
                    End If
                    'Nombre
                    Sql += "@usr_nombre, "
                    'Apellido Paterno
                    Sql += "@usr_paterno, "
                    'Apellido Materno
                    Sql += "@usr_materno, "
                    'Telefono
                    Sql += "@usr_telefono, "
                    'Email
                    Sql += "@usr_email, "
                    'Rol del usuario
                    Sql += "@rol_id, "
                    'Estatus del usuario
                    If chbEstatus.Checked = True Then
                        Sql += "1) "
                    Else
                        Sql += "0) "
                    End If
                Else
                    'Actualiza el Usuario
                    Sql = "UPDATE usuario "
                    Sql += "SET "
                    Sql += "suc_id = @suc_id, "
                    Sql += "usr_password = @usr_password, "
                    If rbSoloSel.Checked Then
                        Sql += "usr_acceso_oficinas = 0, "
                    Else
                        Sql += "usr_acceso_oficinas = 1, "
                    End If
                    Sql += "usr_nombre = @usr_nombre, "
                    Sql += "usr_paterno = @usr_paterno, "
                    Sql += "usr_materno = @usr_materno, "
                    Sql += "usr_telefono = @usr_telefono, "
                    Sql += "usr_email = @usr_email, "
                    Sql += "rol_id = @rol_id, "
                    If chbEstatus.Checked Then
                        Sql += "usr_activo = 1 "
                    Else
                        Sql += "usr_activo = 0 "
                    End If
                    Sql += "WHERE "
                    Sql += "usr_id = @usr_id"
                End If
                ' Asigna los valores de la sentencia
                dbC_Cmd.Parameters.AddWithValue("@usr_id", txtClave.Text)
                ' Appending an empty string turns a Nothing selection into an empty string, so the
                ' parameter value is never Nothing.
                dbC_Cmd.Parameters.AddWithValue("@suc_id", CStr(cmbOficina.SelectedValue) & "")
                dbC_Cmd.Parameters.AddWithValue("@usr_password", txtPassword.Text)
                dbC_Cmd.Parameters.AddWithValue("@usr_nombre", txtNombre.Text)
                dbC_Cmd.Parameters.AddWithValue("@usr_paterno", txtPaterno.Text)
                dbC_Cmd.Parameters.AddWithValue("@usr_materno", txtMaterno.Text)
                dbC_Cmd.Parameters.AddWithValue("@usr_telefono", txtTelefono.Text)
                dbC_Cmd.Parameters.AddWithValue("@usr_email", txtEmail.Text)
                dbC_Cmd.Parameters.AddWithValue("@rol_id", CStr(cmbRol.SelectedValue) & "")
                ' Asigna el comando a la conexion
                dbC_Cmd.CommandText = Sql
                ' Ejecuta el comando
                Try
                    ' ExecuteScalar only runs the statement; its return value is ignored.
                    dbC_Cmd.ExecuteScalar()
                Catch dbC_Exc As Exception
                    ' The transaction is rolled back before the connection closes. Exit Function
                    ' leaves Guardar False, so the calling button keeps the form as it is.
                    dbC_Trs.Rollback()
                    dbC_Con.Close()
                    MessageBox.Show("Ocurrió el siguiente error: '" & dbC_Exc.Message & "'.", "ERROR", MessageBoxButtons.OK, MessageBoxIcon.Error)
                    Exit Function
                End Try
                'Guarda la clave que se acaba de insertar.
                Clave = txtClave.Text
                txtClave.Enabled = False
                'Commit, Realiza los ultimos cambios ya que se guardo en la base de datos.
                dbC_Trs.Commit()
                dbC_Con.Close()
                Guardar = True
                MessageBox.Show("La información se guardó correctamete!", "INFO. GUARDADA", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End If
    End Function

    Private Sub tsbCerrar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsbCerrar.Click
        ' Closes the form without asking and without saving.
        Me.Close()
    End Sub

End Class

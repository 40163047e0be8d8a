Imports System.Data.SqlClient

''' <summary>
''' Ventana de acceso. Se elige la razón social (las llaves cargadas en dtRazonesSociales por
''' mdiTalviVo_Load) y se valida el usuario contra la tabla usuario del servidor de esa razón
''' social (LOCAL, o REMOTO si LOCAL está vacío). Con OK quedan asignadas las variables globales
''' de la sesión; con Cancelar o al cerrar la ventana se devuelve Cancel.
''' </summary>
Public Class frmLogin

    ''' <summary>
    ''' Labels are translated before the company combo is filled, and both credential boxes start
    ''' empty each time the form loads.
    ''' </summary>
    Private Sub frmLogin_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Idioma()
        RazonesSociales()
        txtUsuario.Text = ""
        txtPassword.Text = ""
    End Sub

#Region "Idioma"
    ''' <summary>
    ''' Sets the caption, labels and button texts for intIdioma 1 (Spanish), 2 (English) or 3
    ''' (Portuguese); any other value keeps the designer texts, while the messages in
    ''' btnAceptar_Click fall back to Spanish.
    ''' </summary>
    Private Sub Idioma()
        Select Case intIdioma
            Case 1
                Me.Text = "Acceso"
                lblRazonSocial.Text = "Razón social:"
                lblUsuario.Text = "Usuario:"
                lblPassword.Text = "Password:"
                btnAceptar.Text = "Aceptar"
                btnCancelar.Text = "Cancelar"
            Case 2
                Me.Text = "Login"
                lblRazonSocial.Text = "Company:"
                lblUsuario.Text = "User:"
                lblPassword.Text = "Password:"
                btnAceptar.Text = "OK"
                btnCancelar.Text = "Cancel"
            Case 3
                Me.Text = "Acesso"
                lblRazonSocial.Text = "Razão social:"
                lblUsuario.Text = "Usuário:"
                lblPassword.Text = "Senha:"
                btnAceptar.Text = "Aceitar"
                btnCancelar.Text = "Cancelar"
        End Select
    End Sub
#End Region

#Region "Razones Sociales"
    'Llena el combo con las razones sociales registradas
    Private Sub RazonesSociales()
        ' The combo is unbound before Items.Clear because a ComboBox with a DataSource does not
        ' allow its Items collection to be changed directly.
        cmbRazonSocial.DataSource = Nothing
        cmbRazonSocial.Items.Clear()

        ' With no company table the combo stays empty, so RazonSocialElegida returns Nothing and
        ' OK only shows the missing-company message.
        If dtRazonesSociales Is Nothing Then
            Exit Sub
        End If

        ' Value and display columns are set before the DataSource so the bound list shows
        ' RazonSocial at once; no sort is applied, so combo index i is row i of dtRazonesSociales,
        ' which RazonSocialElegida relies on.
        cmbRazonSocial.ValueMember = "Id"
        cmbRazonSocial.DisplayMember = "RazonSocial"
        cmbRazonSocial.DataSource = dtRazonesSociales

        'Se propone la razón social de la sesión anterior (Cambiar Razón Social)
        Dim i As Integer
        ' Selects the first row whose Key equals strProductKey, which a successful login in this
        ' form sets; when strProductKey is empty no row matches and the selection made by binding
        ' stays.
        For i = 0 To dtRazonesSociales.Rows.Count - 1
            If strProductKey.Length > 0 And CStr(dtRazonesSociales.Rows(i).Item("Key") & "") = strProductKey Then
                cmbRazonSocial.SelectedIndex = i
                Exit For
            End If
        Next
    End Sub

    'Renglón de dtRazonesSociales elegido en el combo
    Private Function RazonSocialElegida() As DataRow
        ' Maps the combo's SelectedIndex straight to a table row; -1 (nothing selected) or an
        ' index past the last row gives Nothing, which btnAceptar_Click treats as no company
        ' chosen.
        If dtRazonesSociales Is Nothing Then
            Return Nothing
        End If
        If cmbRazonSocial.SelectedIndex < 0 Or cmbRazonSocial.SelectedIndex >= dtRazonesSociales.Rows.Count Then
            Return Nothing
        End If
        Return dtRazonesSociales.Rows(cmbRazonSocial.SelectedIndex)
    End Function
#End Region

#Region "Aceptar / Cancelar"
    ''' <summary>
    ''' Validates the input, resolves the company's server and checks the user there; only when
    ''' every check passes are the session globals set and OK returned, otherwise a message is shown
    ''' and the dialog stays open.
    ''' </summary>
    Private Sub btnAceptar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAceptar.Click
        Dim drRazonSocial As DataRow = RazonSocialElegida()

        'Validaciones
        If drRazonSocial Is Nothing Then
            Select Case intIdioma
                Case 2
                    MessageBox.Show("You must choose a company.", "MISSING INFORMATION", MessageBoxButtons.OK, MessageBoxIcon.Error)
                Case 3
                    MessageBox.Show("Falta selecionar a razão social.", "FALTA INFORMAÇÃO", MessageBoxButtons.OK, MessageBoxIcon.Error)
                Case Else
                    MessageBox.Show("Falta seleccionar la razón social.", "FALTA INFORMACION", MessageBoxButtons.OK, MessageBoxIcon.Error)
            End Select
            cmbRazonSocial.Focus()
            Exit Sub
        End If

        ' The user name is trimmed for this check and for the query, but the password is checked
        ' and compared exactly as typed, so a password of spaces counts as given.
        If Len(Trim(txtUsuario.Text)) = 0 Then
            Select Case intIdioma
                Case 2
                    MessageBox.Show("You must type the user.", "MISSING INFORMATION", MessageBoxButtons.OK, MessageBoxIcon.Error)
                Case 3
                    MessageBox.Show("Falta especificar o usuário.", "FALTA INFORMAÇÃO", MessageBoxButtons.OK, MessageBoxIcon.Error)
                Case Else
                    MessageBox.Show("Falta especificar el usuario.", "FALTA INFORMACION", MessageBoxButtons.OK, MessageBoxIcon.Error)
            End Select
            txtUsuario.Focus()
            Exit Sub
        End If

        If Len(txtPassword.Text) = 0 Then
            Select Case intIdioma
                Case 2
                    MessageBox.Show("You must type the password.", "MISSING INFORMATION", MessageBoxButtons.OK, MessageBoxIcon.Error)
                Case 3
                    MessageBox.Show("Falta especificar a senha.", "FALTA INFORMAÇÃO", MessageBoxButtons.OK, MessageBoxIcon.Error)
                Case Else
                    MessageBox.Show("Falta especificar el password.", "FALTA INFORMACION", MessageBoxButtons.OK, MessageBoxIcon.Error)
            End Select
            txtPassword.Focus()
            Exit Sub
        End If

        ' Registry section for this company: strProducto followed by the row's Key. The LOCAL,
        ' REMOTO, PAIS, IDIOMA and NI settings below are all read under it.
        Dim strLlaveRs As String = strProducto & CStr(drRazonSocial.Item("Key") & "")

        'Servidor de la razón social: LOCAL y, si está vacío, REMOTO
        Dim strServidorRs As String = Trim(CStr(drRazonSocial.Item("Local") & ""))
        ' REMOTO is used only when LOCAL is blank after Trim; a filled LOCAL is tried even if that
        ' server can't be reached, and then DbConn's result decides.
        If Len(strServidorRs) = 0 Then
            strServidorRs = Trim(CStr(drRazonSocial.Item("Remoto") & ""))
        End If

        'Sin servidor registrado se pide en la ventana de Base de Datos para esa razón social
        If Len(strServidorRs) = 0 Then
            Select Case intIdioma
                Case 2
                    MessageBox.Show("There is no database server registered for this company. Please register it.", "DATABASE", MessageBoxButtons.OK, MessageBoxIcon.Information)
                Case 3
                    MessageBox.Show("Não há servidor de base de dados registrado para esta razão social. Favor de registrá-lo.", "BASE DE DADOS", MessageBoxButtons.OK, MessageBoxIcon.Information)
                Case Else
                    MessageBox.Show("No hay servidor de base de datos registrado para esta razón social. Favor de registrarlo.", "BASE DE DATOS", MessageBoxButtons.OK, MessageBoxIcon.Information)
            End Select

            ' frmBaseDatos gets this company's key; afterwards the server is read again from the
            ' registry, not from drRazonSocial, whose values are not refreshed here. If LOCAL and
            ' REMOTO are still blank the login ends without a message.
            Dim frmBD As New frmBaseDatos
            frmBD.Llave = strLlaveRs
            frmBD.ShowDialog()

            strServidorRs = Trim(GetSetting("ANT", strLlaveRs, "LOCAL", ""))
            If Len(strServidorRs) = 0 Then
                strServidorRs = Trim(GetSetting("ANT", strLlaveRs, "REMOTO", ""))
            End If
            If Len(strServidorRs) = 0 Then
                Exit Sub
            End If
        End If

        'Validación del usuario en el servidor elegido
        Dim strServidorAnt As String = strServidor
        ' strServidor is switched to the company's server before DbConn() is called; the previous
        ' value is kept in strServidorAnt so each failure below can put it back.
        strServidor = strServidorRs

        Dim objDbConn As SqlConnection = DbConn()
        If objDbConn Is Nothing Then
            strServidor = strServidorAnt
            Exit Sub
        End If

        Dim cmd As New SqlCommand
        Dim sql As String
        ' Results go into locals first and reach the session globals only after every check
        ' passes, so a rejected login leaves the previous session's values as they were.
        Dim bValido As Boolean = False
        Dim bActivo As Boolean = False
        Dim strId As String = ""
        Dim strNombre As String = ""
        Dim strEmail As String = ""
        Dim strTelefono As String = ""
        Dim strSucursal As String = ""
        Dim bAccesoOficinas As Boolean = False

        sql = "SELECT "
        sql += "usr_id, "
        sql += "usr_password, "
        sql += "usr_nombre, "
        sql += "usr_paterno, "
        sql += "usr_materno, "
        sql += "usr_email, "
        sql += "usr_telefono, "
        sql += "suc_id, "
        sql += "usr_acceso_oficinas, "
        sql += "usr_activo "
        sql += "FROM "
        sql += "usuario "
        sql += "WHERE "
        sql += "usr_id = @usr_id"

        cmd.Connection = objDbConn
        cmd.CommandText = sql
        cmd.Parameters.AddWithValue("@usr_id", Trim(txtUsuario.Text))

        Try
            Dim drUsuario As SqlDataReader = cmd.ExecuteReader
            If drUsuario.Read Then
                ' An unknown user and a wrong password both leave bValido False and get the same
                ' message; the stored value is compared with the typed text as-is, case included.
                If CStr(drUsuario.Item("usr_password") & "") = txtPassword.Text Then
                    bValido = True
                    ' usr_activo must read as exactly 1 to be active, while any nonzero
                    ' usr_acceso_oficinas grants office access; a null becomes "" and Val gives 0.
                    bActivo = (Val(drUsuario.Item("usr_activo") & "") = 1)
                    strId = Trim(CStr(drUsuario.Item("usr_id") & ""))
                    ' usr_nombre, usr_paterno and usr_materno are each trimmed, joined with single
                    ' spaces and trimmed again; an empty middle part leaves two inner spaces, e.g.
                    ' "Ana", "", "Ruiz" gives "Ana  Ruiz", while "Ana", "", "" gives "Ana".
                    strNombre = Trim(Trim(CStr(drUsuario.Item("usr_nombre") & "")) & " " & Trim(CStr(drUsuario.Item("usr_paterno") & "")) & " " & Trim(CStr(drUsuario.Item("usr_materno") & "")))
                    strEmail = CStr(drUsuario.Item("usr_email") & "")
                    strTelefono = CStr(drUsuario.Item("usr_telefono") & "")
                    strSucursal = Trim(CStr(drUsuario.Item("suc_id") & ""))
                    bAccesoOficinas = (Val(drUsuario.Item("usr_acceso_oficinas") & "") <> 0)
                End If
            End If
            drUsuario.Close()

        Catch ex As Exception
            objDbConn.Close()
            strServidor = strServidorAnt
            Select Case intIdioma
                Case 2
                    MessageBox.Show("The following error has occurred: '" & ex.Message & "'.", "ERROR", MessageBoxButtons.OK, MessageBoxIcon.Error)
                Case 3
                    MessageBox.Show("O seguinte erro ocurriu: '" & ex.Message & "'.", "ERRO", MessageBoxButtons.OK, MessageBoxIcon.Error)
                Case Else
                    MessageBox.Show("Ocurrió el siguiente error: '" & ex.Message & "'.", "ERROR", MessageBoxButtons.OK, MessageBoxIcon.Error)
            End Select
            Exit Sub
        End Try

        If Not bValido Then
            objDbConn.Close()
            strServidor = strServidorAnt
            Select Case intIdioma
                Case 2
                    MessageBox.Show("Wrong user or password.", "ACCESS DENIED", MessageBoxButtons.OK, MessageBoxIcon.Error)
                Case 3
                    MessageBox.Show("Usuário ou senha incorretos.", "ACESSO NEGADO", MessageBoxButtons.OK, MessageBoxIcon.Error)
                Case Else
                    MessageBox.Show("Usuario o password incorrectos.", "ACCESO DENEGADO", MessageBoxButtons.OK, MessageBoxIcon.Error)
            End Select
            ' Only the password is cleared so the user name is kept for a retry.
            txtPassword.Text = ""
            txtPassword.Focus()
            Exit Sub
        End If

        If Not bActivo Then
            objDbConn.Close()
            strServidor = strServidorAnt
            Select Case intIdioma
                Case 2
                    MessageBox.Show("The user is not active.", "ACCESS DENIED", MessageBoxButtons.OK, MessageBoxIcon.Error)
                Case 3
                    MessageBox.Show("O usuário não está ativo.", "ACESSO NEGADO", MessageBoxButtons.OK, MessageBoxIcon.Error)
                Case Else
                    MessageBox.Show("El usuario no está activo.", "ACCESO DENEGADO", MessageBoxButtons.OK, MessageBoxIcon.Error)
            End Select
            txtUsuario.Focus()
            Exit Sub
        End If

        'Nombre de la oficina del usuario (la ventana de oficinas permite cambiarla después)
        Dim strSucNombreUsr As String = ""
        ' The same command and open connection are reused; Parameters.Clear drops @usr_id before
        ' @suc_id is added. A failure or a missing sucursal row (ExecuteScalar gives Nothing,
        ' which & "" turns into "") only leaves the office name empty.
        sql = "SELECT "
        sql += "suc_nombre_comercial "
        sql += "FROM "
        sql += "sucursal "
        sql += "WHERE "
        sql += "suc_id = @suc_id"
        cmd.Parameters.Clear()
        cmd.CommandText = sql
        cmd.Parameters.AddWithValue("@suc_id", strSucursal)
        Try
            strSucNombreUsr = CStr(cmd.ExecuteScalar & "")
        Catch ex As Exception
            strSucNombreUsr = ""
        End Try

        objDbConn.Close()

        'Variables de la sesión
        strServidor = strServidorRs
        strODBC = strServidorRs 'Los reportes se conectan a la base 'ant' del mismo servidor
        strLlave = strLlaveRs
        strProductKey = CStr(drRazonSocial.Item("Key") & "")
        strRazonSocial = CStr(drRazonSocial.Item("RazonSocial") & "")
        strRfc = CStr(drRazonSocial.Item("RFC") & "")
        strPais = GetSetting("ANT", strLlave, "PAIS", "")
        ' IDIOMA replaces intIdioma only when it is numeric; otherwise the language in effect
        ' before login stays.
        If IsNumeric(GetSetting("ANT", strLlave, "IDIOMA", "")) Then
            intIdioma = CInt(GetSetting("ANT", strLlave, "IDIOMA", ""))
        End If
        ' NI defaults to "0" and goes through Val, so a missing or non-numeric value gives 0; CInt
        ' rounds a fractional value, e.g. 2.5 gives 2.
        intNumIatas = CInt(Val(GetSetting("ANT", strLlave, "NI", "0")))

        strUsrId = strId
        strUsrNombre = strNombre
        strUsrEmail = strEmail
        strUsrTelefono = strTelefono
        strSucId = strSucursal
        strSucNombre = strSucNombreUsr
        bUsrAccesoOficinas = bAccesoOficinas

        ' Setting DialogResult closes the modal form and hands OK to the caller of ShowDialog.
        Me.DialogResult = Windows.Forms.DialogResult.OK
    End Sub

    Private Sub btnCancelar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancelar.Click
        ' Cancel leaves every session global unchanged.
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
    End Sub
#End Region

End Class

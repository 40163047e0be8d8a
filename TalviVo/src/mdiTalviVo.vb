Imports System.Data.SqlClient

Public Class mdiTalviVo
    ''' <summary>
    ''' Builds the in-memory table of company records from the key list stored in the registry, and
    ''' refreshes each key's license dates from the licensing database. It then takes one of three
    ''' start paths: expired maintenance (warn, then log in), no key in force (activation dialog,
    ''' then language and login), or a key in force (log in directly). Each path that logs in ends
    ''' by starting the permission worker and the office-selection timer, and a cancelled login
    ''' closes the form.
    ''' </summary>
    Private Sub mdiAnt_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Turns off the WinForms cross-thread access check for every control in the process, so
        ' code on the BackgroundWorker threads can set control properties without raising
        ' InvalidOperationException. The permission worker still routes most menu changes through
        ' Invoke.
        Control.CheckForIllegalCrossThreadCalls = False
        ' intProducto is the product id sent to the licensing and role queries. strProducto is
        ' both the registry value name that holds the key list and the prefix of each key's
        ' registry section.
        intProducto = 2
        strProducto = "ANTTSR"

        Dim objDbConn As SqlConnection
        Dim drRazonSocial As DataRow = Nothing
        Dim intUlt_car As Integer = 0
        Dim strKeyAnterior As String
        Dim strWord As String = ""
        Dim intFindCar As Integer = 1
        Dim strRs As String = ""
        Dim intIdRs As Integer = 0
        Dim bLicenciaVig As Boolean
        Dim bLicenciaVen As Boolean

        'Tabla 'razones_sociales'
        dtRazonesSociales = New DataTable()
        ' Holds one row per key parsed from the registry. Id is a running number from 1, Fecha
        ' keeps the end date exactly as stored in the registry, and Estatus is 1 for a license
        ' still in force and 0 for an expired one.
        dtRazonesSociales.Columns.Add("Id", GetType(Integer))
        dtRazonesSociales.Columns.Add("RazonSocial", GetType(String))
        dtRazonesSociales.Columns.Add("RFC", GetType(String))
        dtRazonesSociales.Columns.Add("Key", GetType(String))
        dtRazonesSociales.Columns.Add("Fecha", GetType(String))
        dtRazonesSociales.Columns.Add("Estatus", GetType(Integer))
        dtRazonesSociales.Columns.Add("Local", GetType(String))
        dtRazonesSociales.Columns.Add("Remoto", GetType(String))

        'Carga datos de la tabla 'razones_sociales'
        intUlt_car = Len(GetSetting("ANT", "SystemInfo", strProducto, ""))
        ' The key list is one registry string shaped like name:key@name:key, for example
        ' "A:K1@B:K2". An empty or missing value skips the loop below, so neither license flag is
        ' set and the activation path runs.
        strRs = GetSetting("ANT", "SystemInfo", strProducto, "")

        ' Scans one character at a time with a 1-based index and collects characters into strWord
        ' until a separator or the final character ends the current word.
        While intFindCar <= intUlt_car
            ' The final character is never simply collected. It goes to the closing branch, so the
            ' last key is finished even though no "@" follows it.
            If Mid(strRs, intFindCar, 1) <> "@" And Mid(strRs, intFindCar, 1) <> ":" And intFindCar <> intUlt_car Then
                strWord += Mid(strRs, intFindCar, 1)

            Else
                ' A ":" closes a company name and starts a new row, and the key that follows is
                ' written into that same row. Each key must therefore be preceded by a name and
                ' ":".
                If Mid(strRs, intFindCar, 1) = ":" Then
                    drRazonSocial = dtRazonesSociales.NewRow()
                    drRazonSocial("RazonSocial") = strWord
                    strWord = ""

                Else
                    ' An "@" ends a key and adds nothing to it, while the final character of the
                    ' string belongs to the key and is appended first. Tracing "A:K1@B:K2": the
                    ' "@" ends key "K1", and the last "2" completes "K2".
                    If Mid(strRs, intFindCar, 1) = "@" Then
                        strKeyAnterior = strWord
                    Else
                        strWord += Mid(strRs, intFindCar, 1)
                    End If

                    drRazonSocial("Key") = strWord
                    ' Each key has its own registry section, named by the product plus the key;
                    ' for example "ANTTSR" & "K1" gives "ANTTSRK1". PP, PI, IDIOMA, RFC, LOCAL and
                    ' REMOTO are all read from or written to that section.
                    Dim strLlaveRs As String = strProducto & strWord

                    Dim strFechaKey As String = ""
                    Dim strFecha As String = ""
                    Dim strD As String = ""
                    Dim strM As String = ""
                    Dim strA As String = ""
                    Dim strQuery As String = ""

                    ' The license is looked up only among rows with status 1 for this code and
                    ' product. When no row comes back, or DbTech returns Nothing, the dates saved
                    ' in the registry on an earlier run are used unchanged.
                    objDbConn = DbTech()
                    Dim objCmd As New SqlCommand

                    objCmd.Connection = objDbConn
                    strQuery = "SELECT techusu_id, techlic_fecha_ini, techlic_fecha_fin, techlic_rfc, techlic_razon_social FROM lanrania_com_ant.tech_licencia " & _
                        "WHERE techlic_codigo = @codigo AND techprod_id = @producto AND techlic_estatus = 1"
                    objCmd.CommandText = strQuery
                    objCmd.Parameters.AddWithValue("@codigo", strWord)
                    objCmd.Parameters.AddWithValue("@producto", intProducto)

                    If Not objDbConn Is Nothing Then
                        Try
                            Dim dtDataSet As SqlDataReader
                            dtDataSet = objCmd.ExecuteReader
                            If dtDataSet.Read Then
                                ' Stores the end date (PP) and start date (PI) as their short-date
                                ' text, with each digit swapped for a symbol and the slashes
                                ' removed. Under a dd/MM/yyyy culture, 25/12/2030 becomes
                                ' "@%!@@)#)". The decoding below reverses the same table, so the
                                ' two must stay in step.
                                SaveSetting("ANT", strLlaveRs, "PP", Replace(Replace(Replace(Replace(Replace(Replace(Replace(Replace(Replace(Replace(Replace(CStr(CDate(dtDataSet.Item("techlic_fecha_fin"))), "0", ")"), "1", "!"), "2", "@"), "3", "#"), "4", "$"), "5", "%"), "6", "^"), "7", "&"), "8", "*"), "9", "("), "/", ""))
                                SaveSetting("ANT", strLlaveRs, "PI", Replace(Replace(Replace(Replace(Replace(Replace(Replace(Replace(Replace(Replace(Replace(CStr(CDate(dtDataSet.Item("techlic_fecha_ini"))), "0", ")"), "1", "!"), "2", "@"), "3", "#"), "4", "$"), "5", "%"), "6", "^"), "7", "&"), "8", "*"), "9", "("), "/", ""))
                                ' strTechUsuId keeps the user id of the last key whose license row
                                ' was found.
                                strTechUsuId = CStr(CInt(dtDataSet.Item("techusu_id")))
                            End If

                        Catch ex As Exception
                            ' A query failure closes the connection and ends the whole load. Keys
                            ' after the failing one are not parsed and no login is offered. The
                            ' message language comes from whatever intIdioma held before this
                            ' key's IDIOMA setting is read.
                            objDbConn.Close()
                            Select Case intIdioma
                                Case 1
                                    MessageBox.Show("Ocurrió el siguiente error: '" & ex.Message & "'.", "ERROR", MessageBoxButtons.OK, MessageBoxIcon.Error)
                                Case 2
                                    MessageBox.Show("The following error has occurred: '" & ex.Message & "'.", "ERROR", MessageBoxButtons.OK, MessageBoxIcon.Error)
                                Case 3
                                    MessageBox.Show("O seguinte erro ocurriu: '" & ex.Message & "'.", "ERRO", MessageBoxButtons.OK, MessageBoxIcon.Error)
                            End Select
                            Exit Sub
                        End Try
                    End If
                    strLlave = ""
                    strLlave = strLlaveRs
                    ' strLlave is left pointing at the last key processed, and that later decides
                    ' where the AC setting is read and written. CInt expects the IDIOMA value in
                    ' this key's section to hold a number.
                    intIdioma = CInt(GetSetting("ANT", strLlave, "IDIOMA", ""))
                    ' Fecha receives the PP text in its stored symbol form, not a decoded date.
                    drRazonSocial("Fecha") = GetSetting("ANT", strLlaveRs, "PP", "")

                    ' Decoding maps each symbol back to its digit and then slices fixed positions:
                    ' characters 1–2 go to strD, 3–4 to strA and 5–8 to strM, rebuilt as
                    ' strD/strA/strM. This depends on the stored text coming from a culture whose
                    ' short date has two-digit first and second fields, a four-digit year and no
                    ' time part.
                    strFechaKey = GetSetting("ANT", strLlaveRs, "PP", "")
                    strFechaKey = Replace(strFechaKey, "!", "1")
                    strFechaKey = Replace(strFechaKey, "@", "2")
                    strFechaKey = Replace(strFechaKey, "#", "3")
                    strFechaKey = Replace(strFechaKey, "$", "4")
                    strFechaKey = Replace(strFechaKey, "%", "5")
                    strFechaKey = Replace(strFechaKey, "^", "6")
                    strFechaKey = Replace(strFechaKey, "&", "7")
                    strFechaKey = Replace(strFechaKey, "*", "8")
                    strFechaKey = Replace(strFechaKey, "(", "9")
                    strFechaKey = Replace(strFechaKey, ")", "0")
                    strD = Mid(strFechaKey, 1, 2)
                    strA = Mid(strFechaKey, 3, 2)
                    strM = Mid(strFechaKey, 5, 4)

                    'Validar Licencia
                    If DateDiff(DateInterval.Day, Now, CDate(strD & "/" & strA & "/" & strM)) <= 0 Then
                        ' DateDiff counts whole days from now to the end date. A result of 0 or
                        ' less, such as an end date of today or earlier, marks the license
                        ' expired. One key in force is enough to set bLicenciaVig for the whole
                        ' load.
                        drRazonSocial("Estatus") = 0
                        bLicenciaVen = True

                    Else
                        drRazonSocial("Estatus") = 1
                        bLicenciaVig = True

                    End If

                    ' dtFecFinVal and dtFecIniVal are overwritten for every key, so after the loop
                    ' they hold the dates of the last key in the list.
                    dtFecFinVal = CDate(strD & "/" & strA & "/" & strM)
                    strFecha = GetSetting("ANT", strLlaveRs, "PI", "")
                    strD = ""
                    strA = ""
                    strM = ""
                    strFecha = Replace(strFecha, "!", "1")
                    strFecha = Replace(strFecha, "@", "2")
                    strFecha = Replace(strFecha, "#", "3")
                    strFecha = Replace(strFecha, "$", "4")
                    strFecha = Replace(strFecha, "%", "5")
                    strFecha = Replace(strFecha, "^", "6")
                    strFecha = Replace(strFecha, "&", "7")
                    strFecha = Replace(strFecha, "*", "8")
                    strFecha = Replace(strFecha, "(", "9")
                    strFecha = Replace(strFecha, ")", "0")

                    strD = Mid(strFecha, 1, 2)
                    strA = Mid(strFecha, 3, 2)
                    strM = Mid(strFecha, 5, 4)

                    dtFecIniVal = CDate(strD & "/" & strA & "/" & strM)
                    drRazonSocial("RFC") = GetSetting("ANT", strLlaveRs, "RFC", "")
                    drRazonSocial("Local") = GetSetting("ANT", strLlaveRs, "LOCAL", "")
                    drRazonSocial("Remoto") = GetSetting("ANT", strLlaveRs, "REMOTO", "")
                    ' intIdRs numbers rows in the order their keys appear, starting at 1.
                    intIdRs += 1
                    drRazonSocial("Id") = intIdRs
                    dtRazonesSociales.Rows.Add(drRazonSocial)

                    ' Clearing the word here lets the next company name start empty after the "@".
                    strWord = ""

                End If

            End If

            intFindCar += 1

        End While

        ' Applies the menu texts for intIdioma, which at this point is the IDIOMA value of the
        ' last key read.
        Idioma()

        'Cargamos Ventanas de Notificaciones
        Dim notificaciones As New frmNotificaciones
        ' The notifications window opens as an MDI child before any login dialog appears.
        notificaciones.MdiParent = Me
        notificaciones.Show()

        ' bLicenciaVig takes precedence over bLicenciaVen: with one key in force and one expired,
        ' the direct-login path runs. The expired path needs at least one parsed key and none in
        ' force. With no keys at all, both flags stay False and the activation dialog is shown.
        If bLicenciaVig = False Then 'Licencia de Mantenimiento Vencida
            If bLicenciaVen = True Then
                MessageBox.Show("Su licencia de mantenimiento, actualizaciones y soporte técnico ha caducado." & Chr(13) & Chr(10) & "Para renovarla por favor póngase en contacto con su distribuidor.")
                ' bActivaSoporte is cleared only on the expired path, and Invisible reads it when
                ' deciding menu visibility.
                bActivaSoporte = False

                ' All three login paths share the same tail. An ADMIN user whose stored password
                ' is still the default is sent to frmCambioPassword, and then permissions load in
                ' the background.
                If Login() Then
                    If strUsrId = "ADMIN" Or strUsrId = "admin" Then
                        'Abrir la conexión
                        objDbConn = DbConn()
                        Dim cmd As New SqlCommand
                        Dim cmdPassword As New SqlCommand
                        Dim sql As String

                        cmd.Connection = objDbConn

                        If Not objDbConn Is Nothing Then
                            'Comparamos Password's
                            sql = "SELECT usr_password "
                            sql += "FROM usuario "
                            sql += "WHERE usr_id = @usr_id"

                            ' The password test matches only two spellings, ADMIN and admin. The
                            ' direct-login path below uses UCase instead, so it matches any letter
                            ' case.
                            cmd.CommandText = sql
                            cmd.Parameters.AddWithValue("@usr_id", strUsrId & "")

                            'Pasword mínimo un Usuario-Admin
                            If CStr(cmd.ExecuteScalar) = "ADMIN" Or CStr(cmd.ExecuteScalar) = "admin" Then
                                Dim cambio As New frmCambioPassword
                                cambio.ShowDialog()

                            End If

                            objDbConn.Close()

                        End If

                    End If

                    ' Order matters here. bMuestraVentanaOficinas is set False before the timer
                    ' starts, so the timer does not open office selection until that flag is
                    ' raised again once permissions are loaded. bCargandoPermisos is cleared when
                    ' the worker completes.
                    bCargandoPermisos = True
                    bMuestraVentanaOficinas = False
                    'Ventana de Carga de Permisos
                    Dim f1 As New frmCargandoPermisos
                    ' frmCargandoPermisos is shown non-modal, so loading continues and the worker
                    ' runs while it is on screen.
                    f1.Show()

                    'Timer para Mostrar Ventana de Selección de Oficina
                    tmrVentanaOficinas.Enabled = True
                    bgwPermisos.RunWorkerAsync()
                Else
                    ' A cancelled login closes the main form.
                    Me.Close()
                End If

            Else
                Dim frmActivacion As New frmActivacion
                frmActivacion.ShowDialog()

                ' If activation fails or is cancelled, End stops the process at once, without
                ' raising the form's closing events. After a successful activation, the language
                ' dialog runs before login.
                If frmActivacion.DialogResult = Windows.Forms.DialogResult.OK Then
                    Dim f2 As New frmIdioma
                    f2.ShowDialog()

                    If Login() Then
                        If strUsrId = "ADMIN" Or strUsrId = "admin" Then
                            'Abrir la conexión
                            objDbConn = DbConn()
                            Dim cmdPassword As New SqlCommand
                            Dim sql As String

                            cmdPassword.Connection = objDbConn

                            If Not objDbConn Is Nothing Then
                                'Comparamos Password's
                                sql = "SELECT usr_password "
                                sql += "FROM usuario "
                                sql += "WHERE usr_id = @usr_id"

                                cmdPassword.CommandText = sql
                                cmdPassword.Parameters.AddWithValue("@usr_id", strUsrId & "")

                                'Pasword mínimo un Usuario-Admin
                                If CStr(cmdPassword.ExecuteScalar) = "ADMIN" Or CStr(cmdPassword.ExecuteScalar) = "admin" Then
                                    Dim cambio As New frmCambioPassword
                                    cambio.ShowDialog()

                                End If

                                objDbConn.Close()

                            End If

                        End If

                        bCargandoPermisos = True
                        bMuestraVentanaOficinas = False
                        'Ventana de Carga de Permisos
                        Dim f1 As New frmCargandoPermisos
                        f1.Show()

                        'Timer para Mostrar Ventana de Selección de Oficina
                        tmrVentanaOficinas.Enabled = True
                        bgwPermisos.RunWorkerAsync()
                    Else
                        Me.Close()
                    End If

                Else
                    End

                End If

            End If

        ElseIf Login() Then
            ' Reached only when a key is in force and the login dialog returned OK.
            Dim cmdPassword As New SqlCommand

            If strUsrId = "ADMIN" Or strUsrId = "admin" Then
                'Abrir la conexión
                objDbConn = DbConn()
                cmdPassword.Connection = objDbConn

                If Not objDbConn Is Nothing Then
                    'Comparamos Password's
                    Dim sql As String = "SELECT usr_password "
                    sql += "FROM usuario "
                    sql += "WHERE usr_id = @usr_id"

                    cmdPassword.CommandText = sql
                    cmdPassword.Parameters.AddWithValue("@usr_id", strUsrId & "")

                    ' UCase makes the default-password test case-insensitive, so "Admin" also
                    ' forces the change. A missing user row gives an empty string, which does not
                    ' match.
                    Dim strRespuesta As String = UCase(CStr(cmdPassword.ExecuteScalar))

                    'Pasword mínimo un Usuario-Admin
                    If strRespuesta = "ADMIN" Then
                        Dim cambio As New frmCambioPassword()
                        cambio.ShowDialog()

                    End If

                    objDbConn.Close()

                End If

            End If

            bCargandoPermisos = True
            bMuestraVentanaOficinas = False
            'Ventana de Carga de Permisos
            Dim f1 As New frmCargandoPermisos
            f1.Show()

            'Timer para Mostrar Ventana de Selección de Oficina
            tmrVentanaOficinas.Enabled = True
            bgwPermisos.RunWorkerAsync()

        Else
            ' A cancelled login closes the main form.
            Me.Close()

        End If

        ' The title is set after login and after the permission worker has started, using strPais
        ' as it stands at that moment.
        Me.Text = "TICKET SETLLEMENT REPORTER (" & strPais & ")"

        ' AC is fetched only when the stored value is not numeric. A missing or blank value
        ' triggers one database lookup, and a stored number is reused on later starts.
        If Not IsNumeric(GetSetting("ANT", strLlave, "AC", "")) Then
            AjusteComision()

        End If

    End Sub
#Region "Ventana Oficinas"
    'Tiempo de espera da inicio de procesamiento(Variable gloabla bMuestraVentanaOficinas puede ser utilizado en otras partes del Script)
    'bMuestraVentanaOficinas solo permite su uso despues de cargar los permisos.
    Private Sub tmrVentanaOficinas_Tick(ByVal sender As Object, ByVal e As System.EventArgs) Handles tmrVentanaOficinas.Tick
        ' The timer polls until bMuestraVentanaOficinas is set, then disables itself first, so the
        ' office dialog and the update worker start only once per login.
        If bMuestraVentanaOficinas Then
            tmrVentanaOficinas.Enabled = False
            ' Office selection is modal, so Inicializar reads strRazonSocial, strSucNombre and
            ' strUsrNombre only after the dialog closes.
            Oficinas()
            Inicializar()
            'Alerta de boletos por agotarse, una vez elegida la oficina
            If DesplegarAlertaBoletos() Then
                Dim frmAlertaBoletos As New frmAlertaBoletos
                frmAlertaBoletos.MdiParent = Me
                frmAlertaBoletos.Show()
            End If
            ' bActualizando is cleared by bgwUpdate_RunWorkerCompleted. bPermiteAccesoOpciones
            ' opens the menu handlers below and is raised while the update is still running.
            bActualizando = True
            Dim frmActualizando As New frmActualizando
            frmActualizando.Show()
            bPermiteAccesoOpciones = True
            bgwUpdate.RunWorkerAsync()
        End If

        ' Runs on every tick, including ticks before the office window opens: panels 2, 3 and 4 of
        ' nbMenu follow bolRepRDC.
        If bolRepRDC = False Then
            nbMenu.Panels(2).PanelVisible = False
            nbMenu.Panels(3).PanelVisible = False
            nbMenu.Panels(4).PanelVisible = False
        Else
            nbMenu.Panels(2).PanelVisible = True
            nbMenu.Panels(3).PanelVisible = True
            nbMenu.Panels(4).PanelVisible = True
        End If
    End Sub
    'Muestra Ventana de Oficinas
    Private Sub Oficinas()
        ' ShowDialog blocks the tick handler until frmSelOficina closes.
        Dim ventanaOficinas As New frmSelOficina
        ventanaOficinas.ShowDialog()
    End Sub

#End Region
#Region "Inicializar"
    'Inicializa StatusStrip Label's
    Private Sub Inicializar()
        'Mostrar Sucursal y Usuario Logeados
        tsslblRazonSocial.Text = "Razón Social: " & strRazonSocial
        ' The status labels show the values chosen at login and in office selection.
        tsslblOficina.Text = "Oficina: " & strSucNombre
        tsslblUsuario.Text = "Usuario: " & strUsrNombre
    End Sub
#End Region
#Region "Login"
    'Carga Ventana de Login
    Private Function Login() As Boolean
        ' Returns True only when frmLogin closes with DialogResult.OK. Any other way of closing
        ' counts as a failed login.
        Dim ventanaLogin As New frmLogin()
        ventanaLogin.ShowDialog()
        If ventanaLogin.DialogResult = Windows.Forms.DialogResult.OK Then
            Return True
        Else
            Return False
        End If
    End Function
#End Region
#Region "BackgroundWorker - bgwPermisos"
    'Cargar Permisos 
    Private Sub bgwPermisos_DoWork(ByVal sender As Object, ByVal e As System.ComponentModel.DoWorkEventArgs) Handles bgwPermisos.DoWork
        ' Runs on a worker thread. For each menu panel whose Tag is numeric, it reads rm_mostrar
        ' for the user's role, product and module, shows or hides the panel button, and then
        ' applies per-option rules to the matching MenuStrip.
        Dim objDbConn As SqlConnection = DbConn()

        'Extract Permissions for Module Menu
        If Not objDbConn Is Nothing Then
            Dim cmd As New SqlCommand
            Dim sql As String

            cmd.Connection = objDbConn
            ' The @usr_id parameter is added once and stays on the command while CommandText is
            ' replaced for each panel.
            cmd.Parameters.AddWithValue("@usr_id", strUsrId & "")

            For Each sector As C1.Win.C1Command.C1NavBarPanel In nbMenu.Panels
                ' Panels with a non-numeric Tag skip the role lookup here and are handled by the
                ' product check after the loop.
                If IsNumeric(sector.Tag) Then
                    sql = "SELECT "
                    sql += "rm_mostrar "
                    sql += "FROM "
                    sql += "rol_modulo "
                    sql += "WHERE "
                    sql += "rol_id = (SELECT rol_id FROM usuario WHERE usr_id = @usr_id) AND "
                    sql += "prod_id = " & intProducto & " AND "
                    sql += "mod_id = " & sector.Tag
                    cmd.CommandText = sql

                    Try
                        ' A missing row comes back as Nothing, which CInt turns into 0, so a role
                        ' with no rol_modulo entry hides the panel button.
                        Dim intRm_mostrar As Integer = CInt(cmd.ExecuteScalar)

                        ' The menu's controls belong to the window's thread, so they are
                        ' changed there through Invoke.
                        If intRm_mostrar > 0 Then
                            Me.Invoke(Sub() sector.Button.Visible = True)
                            'Traemos el Menu
                            Dim name As String = "msOp" & sector.Tag.ToString
                            ' Menus are found by the name "msOp" plus the panel Tag, searching all
                            ' nested controls. Each match is passed to Invisible, whose parameter
                            ' is a MenuStrip, so controls with that name must be MenuStrips.
                            Dim obj As Object = Me.Controls.Find(name, True)

                            'Llamamos al Recorrido
                            For Each msp As Object In obj
                                ' Invisible runs on the window thread through Invoke and opens its
                                ' own connection, so the worker waits for each menu to finish
                                ' before moving on.
                                Me.Invoke(Sub() Invisible(sector.Tag, msp))
                            Next

                        Else
                            Me.Invoke(Sub() sector.Button.Visible = False)

                        End If

                    Catch ex As Exception
                        ' An error stops the loop, and panels after the failing one keep their
                        ' current button visibility.
                        objDbConn.Close()
                        Me.Invoke(Sub() MessageBox.Show("Ocurrió el siguiente error: '" & ex.Message & "'.", "ERROR", MessageBoxButtons.OK, MessageBoxIcon.Error))
                        Exit Sub

                    End Try

                End If
            Next
            objDbConn.Close()

        End If

        ' Runs only for products 1 and 3, so it is skipped while intProducto is 2 as set in load.
        ' A panel with a text Tag is shown when SystemInfo holds a non-empty value under that Tag,
        ' and hidden otherwise.
        If intProducto = 1 Or intProducto = 3 Then
            For Each sector As C1.Win.C1Command.C1NavBarPanel In nbMenu.Panels
                If Not IsNumeric(sector.Tag) Then
                    Dim intLen_producto As Integer = Len(GetSetting("ANT", "SystemInfo", sector.Tag, ""))
                    If intLen_producto > 0 Then
                        sector.Button.Visible = True
                    Else
                        sector.Button.Visible = False
                    End If
                End If
            Next
        End If

    End Sub
    'Ocultar menus no permitidos
    Private Sub Invisible(ByVal intModulo As Integer, ByVal msp As MenuStrip)
        ' Walks a MenuStrip up to four levels deep and sets each item's Visible from the role
        ' tables: rol_modulo_opcion, then levels one, two and three. Each query is keyed by
        ' product, module and the numeric Tags of the item and its ancestors.
        Dim objDbConn As SqlConnection = DbConn()
        Dim cmd As New SqlCommand
        cmd.Connection = objDbConn
        cmd.Parameters.AddWithValue("@usr_id", strUsrId & "")

        Dim cmd1 As New SqlCommand
        cmd1.Connection = objDbConn
        ' cmd serves the top level and cmd1 every deeper level. Both share one connection and
        ' carry @usr_id once, while CommandText changes per item.
        cmd1.Parameters.AddWithValue("@usr_id", strUsrId & "")

        'Level One
        Dim sql As String
        Dim intRmo As Integer

        ' Items at every level are iterated as ToolStripMenuItem, so each entry must be one.
        For Each op As System.Windows.Forms.ToolStripMenuItem In msp.Items
            sql = "SELECT "
            sql += "rmo_mostrar "
            sql += "FROM "
            sql += "rol_modulo_opcion "
            sql += "WHERE "
            sql += "rol_id = (SELECT rol_id FROM usuario WHERE usr_id = @usr_id) AND "
            sql += "prod_id = " & intProducto & " AND "
            sql += "mod_id = " & intModulo & " AND "
            sql += "op_id = " & op.Tag
            cmd.CommandText = sql

            Try
                ' A missing row converts to 0 and hides the option, and its sub-items are then not
                ' evaluated at all.
                intRmo = CInt(cmd.ExecuteScalar)

                If intRmo > 0 Then
                    ' When blnExistParent is set, options 10 and 20 of module 1 and options 70 and
                    ' 80 of module 9 stay hidden even if the role allows them.
                    If blnExistParent And intModulo = 1 And (op.Tag = 10 Or op.Tag = 20) Then
                        op.Visible = False
                    ElseIf blnExistParent And intModulo = 9 And (op.Tag = 70 Or op.Tag = 80) Then
                        op.Visible = False
                    Else
                        op.Visible = True
                    End If

                    If bActivaSoporte = False And intModulo = 9 And op.Tag = 50 Then
                        op.Visible = True
                    End If

                    If op.HasDropDownItems Then
                        For Each sop As System.Windows.Forms.ToolStripMenuItem In op.DropDownItems
                            ' A sub-item with a non-numeric Tag keeps its designer visibility, but
                            ' its own children are still walked.
                            If IsNumeric(sop.Tag) Then
                                sql = "SELECT "
                                sql += "rmonu_mostrar "
                                sql += "FROM "
                                sql += "rol_modulo_opcion_nivel_uno "
                                sql += "WHERE "
                                sql += "rol_id = (SELECT rol_id FROM usuario WHERE usr_id = @usr_id) AND "
                                sql += "prod_id = " & intProducto & " AND "
                                sql += "mod_id = " & intModulo & " AND "
                                sql += "op_id = " & op.Tag & " AND "
                                sql += "monu_id = " & sop.Tag

                                cmd1.CommandText = sql

                                Try
                                    ' Query errors below the first level are swallowed and leave
                                    ' that item's visibility as it was. Only a first-level error
                                    ' stops the walk.
                                    intRmo = CInt(cmd1.ExecuteScalar)
                                    If intRmo > 0 Then
                                        ' With blnExistParent set, sub-item 10 under option 30 of
                                        ' module 1 is hidden regardless of the role row.
                                        If blnExistParent And intModulo = 1 And op.Tag = 30 And sop.Tag = 10 Then
                                            sop.Visible = False
                                        Else
                                            sop.Visible = True
                                        End If
                                    Else
                                        sop.Visible = False
                                    End If

                                Catch ex As Exception

                                End Try
                            End If

                            ' Level-two and level-three children are walked whether or not their
                            ' parent ended up visible.
                            If sop.HasDropDownItems Then
                                For Each ssop As System.Windows.Forms.ToolStripMenuItem In sop.DropDownItems
                                    If IsNumeric(ssop.Tag) Then
                                        sql = "SELECT "
                                        sql += "rmond_mostrar "
                                        sql += "FROM "
                                        sql += "rol_modulo_opcion_nivel_dos "
                                        sql += "WHERE "
                                        sql += "rol_id = (SELECT rol_id FROM usuario WHERE usr_id = @usr_id) AND "
                                        sql += "prod_id = " & intProducto & " AND "
                                        sql += "mod_id = " & intModulo & " AND "
                                        sql += "op_id = " & op.Tag & " AND "
                                        sql += "monu_id = " & sop.Tag & " AND "
                                        sql += "mond_id = " & ssop.Tag

                                        cmd1.CommandText = sql

                                        Try
                                            ' A level-two row must match all of the option,
                                            ' level-one and level-two Tags, so the same Tag under
                                            ' a different parent is looked up separately.
                                            intRmo = CInt(cmd1.ExecuteScalar)
                                            If intRmo > 0 Then
                                                ssop.Visible = True
                                            Else
                                                ssop.Visible = False
                                            End If

                                        Catch ex As Exception

                                        End Try
                                    End If

                                    If ssop.HasDropDownItems Then
                                        For Each msf As System.Windows.Forms.ToolStripMenuItem In ssop.DropDownItems
                                            If IsNumeric(msf.Tag) Then
                                                sql = "SELECT "
                                                sql += "rmont_mostrar "
                                                sql += "FROM "
                                                sql += "rol_modulo_opcion_nivel_tres "
                                                sql += "WHERE "
                                                sql += "rol_id = (SELECT rol_id FROM usuario WHERE usr_id = @usr_id) AND "
                                                sql += "prod_id = " & intProducto & " AND "
                                                sql += "mod_id = " & intModulo & " AND "
                                                sql += "op_id = " & op.Tag & " AND "
                                                sql += "monu_id = " & sop.Tag & " AND "
                                                sql += "mond_id = " & ssop.Tag & " AND "
                                                sql += "mont_id = " & msf.Tag
                                                cmd1.CommandText = sql

                                                Try
                                                    intRmo = CInt(cmd1.ExecuteScalar)
                                                    If intRmo > 0 Then
                                                        msf.Visible = True
                                                    Else
                                                        msf.Visible = False
                                                    End If

                                                Catch ex As Exception

                                                End Try
                                            End If
                                        Next
                                    End If

                                Next

                            End If

                        Next

                    End If

                Else
                    op.Visible = False
                End If

            Catch ex As Exception
                ' A top-level failure closes the connection, reports the error and leaves the
                ' remaining options as they were.
                If Not objDbConn Is Nothing Then objDbConn.Close()
                MessageBox.Show("Ocurrió el siguiente error: '" & ex.Message & "'.", "ERROR", MessageBoxButtons.OK, MessageBoxIcon.Error)
                Exit Sub

            End Try

        Next
        If Not objDbConn Is Nothing Then objDbConn.Close()

    End Sub
    'Concluye proceso
    Private Sub bgwPermisos_RunWorkerCompleted(ByVal sender As Object, ByVal e As System.ComponentModel.RunWorkerCompletedEventArgs) Handles bgwPermisos.RunWorkerCompleted
        ' Marks permission loading as finished. The flag was raised before RunWorkerAsync on each
        ' login path.
        bCargandoPermisos = False
    End Sub
#End Region
#Region "Actualización"
    Private Sub bgwUpdate_DoWork(ByVal sender As System.Object, ByVal e As System.ComponentModel.DoWorkEventArgs) Handles bgwUpdate.DoWork
        ' Applies pending scripts to the local database. It reads the last applied update id from
        ' update_info, fetches newer rows from tech_update on the licensing server, and runs each
        ' row's up_query in ascending id order.
        Dim cnTech As SqlConnection = DbTech()

        If Not cnTech Is Nothing Then
            Dim cnDBInfo As SqlConnection = DbConn()

            If Not cnDBInfo Is Nothing Then
                Dim cmdTech As New SqlCommand
                Dim cmdDBInfo As New SqlCommand
                Dim sql As String

                cmdTech.Connection = cnTech
                cmdDBInfo.Connection = cnDBInfo

                ' ISNULL(MAX(...),0) lets an empty update_info start from id 0, so every available
                ' update is fetched.
                sql = "SELECT ISNULL(MAX(ui_id), 0) FROM update_info "

                Try
                    cmdDBInfo.CommandText = sql

                    Dim idVersion As Double = CDbl(cmdDBInfo.ExecuteScalar)

                    sql = "SELECT "
                    sql += "up_id, "
                    sql += "up_query "
                    sql += "FROM "
                    sql += "tech_update "
                    sql += "WHERE "
                    sql += "up_id > " & idVersion & " AND "
                    ' Selects updates for techusu_id 0 as well as for the id returned by
                    ' UsuarioTechnology.
                    sql += "techusu_id IN(0," & UsuarioTechnology() & ") "
                    sql += "ORDER BY "
                    sql += "up_id ASC "

                    cmdTech.CommandText = sql

                    Dim drUpdate As SqlDataReader = cmdTech.ExecuteReader

                    While drUpdate.Read
                        ' Progress value 1 signals that an update is being applied.
                        ' ProgressChanged then raises bDescargando on the thread that started the
                        ' worker.
                        bgwUpdate.ReportProgress(1)

                        ' Parameters are cleared before each script because @usr_id is added again
                        ' below for the INSERT. Without clearing, the second row would add a
                        ' duplicate parameter name.
                        cmdDBInfo.Parameters.Clear()
                        cmdDBInfo.CommandText = CStr(drUpdate("up_query"))
                        Try
                            cmdDBInfo.ExecuteScalar()

                            ' update_info keeps a single row, which is deleted and rewritten with
                            ' the id just applied, so its MAX is always the last successful
                            ' update.
                            sql = "DELETE FROM update_info "
                            cmdDBInfo.CommandText = sql
                            cmdDBInfo.ExecuteScalar()

                            sql = "INSERT INTO update_info("
                            sql += "ui_id, "
                            sql += "ui_fecha, "
                            sql += "usr_id) "
                            sql += "VALUES("
                            sql += CStr(drUpdate("up_id")) & ", "
                            sql += "GETDATE(), "
                            sql += "@usr_id)"
                            cmdDBInfo.CommandText = sql
                            cmdDBInfo.Parameters.AddWithValue("@usr_id", strUsrId & "")
                            cmdDBInfo.ExecuteScalar()

                        Catch ex As Exception
                            ' The first failing script stops the run and leaves update_info at the
                            ' previous id. For example, with 5 stored and updates 6, 7 and 8
                            ' pending, a failure in 7 keeps 6, and the next start retries from 7.
                            Exit While

                        End Try

                    End While

                    drUpdate.Close()

                Catch ex As SqlException

                End Try

                cnDBInfo.Close()

            End If

            cnTech.Close()

        End If

    End Sub
    Private Sub bgwUpdate_ProgressChanged(ByVal sender As Object, ByVal e As System.ComponentModel.ProgressChangedEventArgs) Handles bgwUpdate.ProgressChanged
        ' Only progress value 1 has a meaning here, and other values are ignored.
        Select Case e.ProgressPercentage
            Case 1
                bDescargando = True
        End Select

    End Sub
    Private Sub bgwUpdate_RunWorkerCompleted(ByVal sender As Object, ByVal e As System.ComponentModel.RunWorkerCompletedEventArgs) Handles bgwUpdate.RunWorkerCompleted
        ' Clears bActualizando, which was set True in the timer tick before the worker started.
        bActualizando = False
    End Sub
#End Region
    'Botones MenuItem's
    Private Sub nbpConciliacion_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles nbpConciliacion.Click
        ' Every menu handler except Salir does nothing until bPermiteAccesoOpciones is raised
        ' after office selection. Most of them open their form as an MDI child.
        If bPermiteAccesoOpciones Then
            Dim frmConciliacion As New frmConciliacion
            frmConciliacion.MdiParent = Me
            frmConciliacion.Show()
        End If
    End Sub
    Private Sub miAcerca_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles miAcerca.Click
        If bPermiteAccesoOpciones Then
            Dim despliegueAcercaDe As New frmAcercaDe()
            despliegueAcercaDe.Show()
        End If
    End Sub
    ''' <summary>
    ''' Salir is not gated, so the application can be closed while permissions or updates are still
    ''' loading.
    ''' </summary>
    Private Sub miSalir_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles miSalir.Click
        Me.Close()
    End Sub
    Private Sub tsmiBaseDatos_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsmiBaseDatos.Click
        If bPermiteAccesoOpciones Then
            Dim frmBaseDatos As New frmBaseDatos
            frmBaseDatos.MdiParent = Me
            frmBaseDatos.Show()
        End If
    End Sub
    Private Sub tsmiPersonalizacion_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsmiPersonalizacion.Click
        If bPermiteAccesoOpciones Then
            Dim frmPersonalizacion As New frmPersonalizacion
            frmPersonalizacion.MdiParent = Me
            frmPersonalizacion.Show()
        End If
    End Sub
    Private Sub tsmiAlertas_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsmiAlertas.Click
        If bPermiteAccesoOpciones Then
            Dim frmAlertas As New frmAlertas
            frmAlertas.MdiParent = Me
            frmAlertas.Show()
        End If
    End Sub
    Private Sub tsmiPerfiles_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsmiPerfiles.Click
        If bPermiteAccesoOpciones Then
            Dim frmPerfiles As New frmPerfiles
            frmPerfiles.MdiParent = Me
            frmPerfiles.Show()
        End If
    End Sub
    Private Sub tsmiUsuarios_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsmiUsuarios.Click
        If bPermiteAccesoOpciones Then
            Dim frmUsuarios As New frmUsuarios
            frmUsuarios.MdiParent = Me
            frmUsuarios.Show()
        End If
    End Sub
    Private Sub tsmiOficinas_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsmiOficinas.Click
        If bPermiteAccesoOpciones Then
            Dim frmOficinas As New frmOficinas
            frmOficinas.MdiParent = Me
            frmOficinas.Show()
        End If
    End Sub
    Private Sub tsmiDotacionDeBoletos_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsmiDotacionDeBoletos.Click
        If bPermiteAccesoOpciones Then
            Dim frmDotBol As New frmDotBol
            frmDotBol.MdiParent = Me
            frmDotBol.Show()
        End If
    End Sub
    Private Sub tsmiDirectorioCodigoIATA_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsmiDirectorioCodigoIATA.Click
        If bPermiteAccesoOpciones Then
            Dim frmCodigosBSP As New frmCodigosBSP
            frmCodigosBSP.MdiParent = Me
            frmCodigosBSP.Show()
        End If
    End Sub
    Private Sub tsmiDirectorioIATAS_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsmiDirectorioIATAS.Click
        If bPermiteAccesoOpciones Then
            Dim frmDirIatas As New frmDirIatas
            frmDirIatas.MdiParent = Me
            frmDirIatas.Show()
        End If
    End Sub
    ''' <summary>
    ''' Shows the tsMdi toolbar; tsbCerrar hides it again.
    ''' </summary>
    Private Sub tsmiBuscar_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles tsmiBuscar.Click
        If bPermiteAccesoOpciones Then
            tsMdi.Visible = True
        End If
    End Sub
    Private Sub tsbCerrar_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles tsbCerrar.Click
        If bPermiteAccesoOpciones Then
            tsMdi.Visible = False
        End If
    End Sub
    Private Sub tsmiSitiosWeb_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles tsmiSitiosWeb.Click
        If bPermiteAccesoOpciones Then
            Dim frmSitiosWeb As New frmSitiosWeb
            frmSitiosWeb.MdiParent = Me
            frmSitiosWeb.Show()
        End If
    End Sub
    Private Sub tsmiSoporteRemoto_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles tsmiSoporteRemoto.Click
        If bPermiteAccesoOpciones Then
            Dim frmRemoto As New frmSoporte
            frmRemoto.MdiParent = Me
            frmRemoto.Show()
        End If
    End Sub
    Private Sub tsmiBuscarAct_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles tsmiBuscarAct.Click
        If bPermiteAccesoOpciones Then
            Dim strEjecutable As String = ""
            Dim directorio() As String

            Try
                ' GetDirectories serves only to test whether the folder exists. It throws
                ' DirectoryNotFoundException when the English path is missing, and the
                ' Spanish-named path is then tried. With neither present, no process starts.
                directorio = IO.Directory.GetDirectories("C:\Program Files\Common Files\InstallShield\UpdateService")
                strEjecutable = "C:\\Program Files\\Common Files\\InstallShield\\UpdateService\\ISUSPM.exe"
            Catch ex As System.IO.DirectoryNotFoundException
                Try
                    directorio = IO.Directory.GetDirectories("C:\Archivos de Programa\Archivos Comunes\InstallShield\UpdateService")
                    strEjecutable = "C:\\Archivos de Programa\\Archivos Comunes\\InstallShield\\UpdateService\\ISUSPM.exe"
                Catch ex1 As System.IO.DirectoryNotFoundException
                    strEjecutable = ""

                End Try

            End Try

            If Len(strEjecutable) > 0 Then
                Dim executeFile As New Process()
                executeFile.StartInfo.FileName = strEjecutable
                ' With UseShellExecute False, the executable is started directly rather than
                ' through the shell.
                executeFile.StartInfo.UseShellExecute = False
                executeFile.Start()

            End If

        End If
    End Sub
    ''' <summary>
    ''' Closes every open frmNotificaciones child window.
    ''' </summary>
    Private Sub CerrarNotificaciones()
        For Each f As Form In Me.MdiChildren
            If TypeOf f Is frmNotificaciones Then f.Close()
        Next
    End Sub
    Private Sub tsmiCambiarRazonSocial_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles tsmiCambiarRazonSocial.Click
        If bPermiteAccesoOpciones Then
            ' Notification windows are closed first so they do not count as an open MDI child in
            ' the check that follows.
            CerrarNotificaciones()
            'No se cambia oficina estando una ventana abierta
            If Not ActiveMdiChild Is Nothing Then
                MessageBox.Show("Debe cerrar todas las ventanas para accesar a esta opción.", "CERRAR VENTANAS", MessageBoxButtons.OK, MessageBoxIcon.Information)
                Exit Sub
            End If
            ' Re-runs the post-login sequence: permissions reload in the background, and the timer
            ' reopens office selection once bMuestraVentanaOficinas is raised. A cancelled login
            ' closes the main form.
            If Login() Then
                bCargandoPermisos = True
                bMuestraVentanaOficinas = False
                'Ventana de Carga de Permisos
                Dim f As New frmCargandoPermisos
                f.Show()

                'Timer para Mostrar Ventana de Selección de Oficina
                tmrVentanaOficinas.Enabled = True
                bgwPermisos.RunWorkerAsync()
            Else
                Me.Close()
            End If

        End If

    End Sub
    Private Sub tsmiCambiarOficina_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles tsmiCambiarOficina.Click
        If bPermiteAccesoOpciones Then
            CerrarNotificaciones()
            'No se cambia oficina estando una ventana abierta
            If Not ActiveMdiChild Is Nothing Then
                MessageBox.Show("Debe cerrar todas las ventanas para accesar a esta opción.", "CERRAR VENTANAS", MessageBoxButtons.OK, MessageBoxIcon.Information)
                Exit Sub
            End If
            ' Shown non-modal, so the handler returns at once.
            Dim oficinas As New frmSelOficina
            oficinas.Show()
        End If
    End Sub
    Private Sub tsmiActivarLicencia_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles tsmiActivarLicencia.Click
        If bPermiteAccesoOpciones Then
            Dim frmActivacion As New frmActivacion
            frmActivacion.ShowDialog()

            If frmActivacion.DialogResult = Windows.Forms.DialogResult.OK Then
                ' End exits the process, so the next start re-reads the key list and the license
                ' dates.
                MessageBox.Show("La activación se realizó con éxito. ANT se cerrará para que los cambios tengan efecto.", "ACTIVACIÓN", MessageBoxButtons.OK, MessageBoxIcon.Information)
                End

            End If

        End If
    End Sub
    Private Sub tsmiConfiguracion_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles tsmiConfiguracion.Click
        If bPermiteAccesoOpciones Then
            Dim frmConfiguracionAcceso As New frmConfiguracionAcceso()
            frmConfiguracionAcceso.ShowDialog()

            ' frmConfiguracion opens only when frmConfiguracionAcceso returns OK.
            If frmConfiguracionAcceso.DialogResult = Windows.Forms.DialogResult.OK Then
                Dim frmConfiguracion As New frmConfiguracion()
                frmConfiguracion.MdiParent = Me
                frmConfiguracion.Show()
            End If
        End If
    End Sub
    Private Sub tsmiConciliacion_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles tsmiConciliacion.Click
        If bPermiteAccesoOpciones Then
            Dim frmConciliacion As New frmConciliacion
            frmConciliacion.MdiParent = Me
            frmConciliacion.Show()
        End If
    End Sub
    Private Sub tsmiReportes_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles tsmiReportes.Click
        If bPermiteAccesoOpciones Then
            Dim frmReportes As New frmReportes
            frmReportes.MdiParent = Me
            frmReportes.Show()
        End If
    End Sub
    Private Sub tsmiCambiarIdioma_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles tsmiCambiarIdioma.Click
        If bPermiteAccesoOpciones Then
            Dim frmIdioma As New frmIdioma
            frmIdioma.MdiParent = Me
            frmIdioma.Show()
        End If
    End Sub
    Private Sub tsmiLicenciamiento_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles tsmiLicenciamiento.Click
        If bPermiteAccesoOpciones Then
            Dim frmLicenciamiento As New frmLicenciamiento
            frmLicenciamiento.MdiParent = Me
            frmLicenciamiento.Show()
        End If
    End Sub
    Private Sub tsmReembListado_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles tsmReembListado.Click
        If bPermiteAccesoOpciones Then
            Dim frmListado As New frmListado
            ' Origen picks the data set the shared form works on. The Reemb handlers pass 1, the
            ' Deb handlers 2 and the Cred handlers 3, to frmListado and frmBSPLink alike.
            frmListado.Origen = 1
            frmListado.MdiParent = Me
            frmListado.Show()
        End If
    End Sub
    Private Sub tsmCapturaManual_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles tsmCapturaManual.Click
        If bPermiteAccesoOpciones Then
            Dim frmManual As New frmManual
            frmManual.Origen = 7
            frmManual.MdiParent = Me
            frmManual.Show()
        End If
    End Sub
    Private Sub tsmReembBSPLink_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles tsmReembBSPLink.Click
        If bPermiteAccesoOpciones Then
            Dim frmBSPLink As New frmBSPLink
            frmBSPLink.Origen = 1
            ' TipoCaptura picks the capture mode of frmBSPLink. The BSPLink items pass 1 and the
            ' Disp items pass 2; the Periodos item passes 4 in this group and 3 in the Deb and
            ' Cred groups.
            frmBSPLink.TipoCaptura = 1
            frmBSPLink.MdiParent = Me
            frmBSPLink.Show()
        End If
    End Sub
    Private Sub tsmReembDispBSPLink_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles tsmReembDispBSPLink.Click
        If bPermiteAccesoOpciones Then
            Dim frmBSPLink As New frmBSPLink
            frmBSPLink.Origen = 1
            frmBSPLink.TipoCaptura = 2
            frmBSPLink.MdiParent = Me
            frmBSPLink.Show()
        End If
    End Sub
    Private Sub tsmReembPeriodos_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles tsmReembPeriodos.Click
        If bPermiteAccesoOpciones Then
            Dim frmBSPLink As New frmBSPLink
            frmBSPLink.Origen = 1
            frmBSPLink.TipoCaptura = 4
            frmBSPLink.MdiParent = Me
            frmBSPLink.Show()
        End If
    End Sub
    Private Sub tsmReembConciliacion_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles tsmReembConciliacion.Click
        If bPermiteAccesoOpciones Then
            Dim frmReembolsos As New frmReembolsos
            frmReembolsos.MdiParent = Me
            frmReembolsos.Show()
        End If
    End Sub
    Private Sub tsmDebListado_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles tsmDebListado.Click
        If bPermiteAccesoOpciones Then
            Dim frmListado As New frmListado
            frmListado.Origen = 2
            frmListado.MdiParent = Me
            frmListado.Show()
        End If
    End Sub
    Private Sub tsmDebBSPLink_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles tsmDebBSPLink.Click
        If bPermiteAccesoOpciones Then
            Dim frmBSPLink As New frmBSPLink
            frmBSPLink.Origen = 2
            frmBSPLink.TipoCaptura = 1
            frmBSPLink.MdiParent = Me
            frmBSPLink.Show()
        End If
    End Sub
    Private Sub tsmDebDispBSPLink_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles tsmDebDispBSPLink.Click
        If bPermiteAccesoOpciones Then
            Dim frmBSPLink As New frmBSPLink
            frmBSPLink.Origen = 2
            frmBSPLink.TipoCaptura = 2
            frmBSPLink.MdiParent = Me
            frmBSPLink.Show()
        End If
    End Sub
    Private Sub tsmDebPeriodos_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles tsmDebPeriodos.Click
        If bPermiteAccesoOpciones Then
            Dim frmBSPLink As New frmBSPLink
            frmBSPLink.Origen = 2
            frmBSPLink.TipoCaptura = 3
            frmBSPLink.MdiParent = Me
            frmBSPLink.Show()
        End If
    End Sub
    Private Sub tsmCredListado_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles tsmCredListado.Click
        If bPermiteAccesoOpciones Then
            Dim frmListado As New frmListado
            frmListado.Origen = 3
            frmListado.MdiParent = Me
            frmListado.Show()
        End If
    End Sub
    Private Sub tsmCredBSPLink_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles tsmCredBSPLink.Click
        If bPermiteAccesoOpciones Then
            Dim frmBSPLink As New frmBSPLink
            frmBSPLink.Origen = 3
            frmBSPLink.TipoCaptura = 1
            frmBSPLink.MdiParent = Me
            frmBSPLink.Show()
        End If
    End Sub
    Private Sub tsmCredDispBSPLink_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles tsmCredDispBSPLink.Click
        If bPermiteAccesoOpciones Then
            Dim frmBSPLink As New frmBSPLink
            frmBSPLink.Origen = 3
            frmBSPLink.TipoCaptura = 2
            frmBSPLink.MdiParent = Me
            frmBSPLink.Show()
        End If
    End Sub
    Private Sub tsmCredPeriodos_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles tsmCredPeriodos.Click
        If bPermiteAccesoOpciones Then
            Dim frmBSPLink As New frmBSPLink
            frmBSPLink.Origen = 3
            frmBSPLink.TipoCaptura = 3
            frmBSPLink.MdiParent = Me
            frmBSPLink.Show()
        End If
    End Sub
    Private Sub Idioma()
        ' Only values 1, 2 and 3 change the texts. Any other intIdioma leaves the designer texts
        ' in place.
        Select Case intIdioma
            Case 1
                'Botones
                miSalir.ToolTipText = "Salir de ANT TSR"
                'Menus
                miAyuda.Text = "Ayuda"
                miAcerca.Text = "Acerca de ANT TSR"
            Case 2
                'Botones
                miSalir.ToolTipText = "Close ANT TSR"
                'Menus
                miAyuda.Text = "Help"
                miAcerca.Text = "About ANT TSR"
            Case 3
                'Botones
                miSalir.ToolTipText = "Fechar ANT TSR"
                'Menus
                miAyuda.Text = "Ayuda"
                miAcerca.Text = "Acerca de ANT TSR"
        End Select
    End Sub

    Private Sub AjusteComision()
        ' Reads the commission adjustment for product 2 and strProductKey from the licensing
        ' server, and stores it as AC in the registry section named by strLlave.
        Dim objDbConn As SqlConnection = DbTech()

        If Not objDbConn Is Nothing Then
            Dim cmd As New SqlCommand
            Dim sql As String

            cmd.Connection = objDbConn

            sql = "SELECT "
            sql += "techlic_ajuste_comision "
            sql += "FROM "
            sql += "lanrania_com_ant.tech_licencia "
            sql += "WHERE "
            ' The product id is written into the query as 2 rather than taken from intProducto.
            sql += "techprod_id = 2 AND "
            sql += "techlic_codigo = @codigo"
            cmd.CommandText = sql
            cmd.Parameters.AddWithValue("@codigo", strProductKey & "")
            Try
                ' No matching row gives Nothing, which CInt turns into 0, so "0" is stored and the
                ' lookup is not repeated. An error stores an empty string instead, which is not
                ' numeric, so load tries again on the next start.
                SaveSetting("ANT", strLlave, "AC", CStr(CInt(cmd.ExecuteScalar)))

            Catch ex As Exception
                SaveSetting("ANT", strLlave, "AC", "")

            End Try

            objDbConn.Close()

        End If

    End Sub
End Class

' Edits one row of the sucursal table: the Clave property decides at load time whether the form
' starts blank (empty) or loads an existing row (non-empty). The country, state and city combo
' boxes form a chain. States are filtered by the selected country, cities by country and state,
' and each list is reloaded by the SelectedIndexChanged handlers. A logo picked from disk is shown
' at once and its path is kept in btnLogo.Tag. Its bytes are read again and written to suc_logo
' only when Guardar runs. Guardar inserts or updates inside one transaction on the connection from
' modTalviVo.DbConn, and the toolbar buttons decide whether the form then closes or resets.
Imports System.Data.SqlClient
Imports System.IO

Public Class frmOficinasMod

    ''' <summary>
    ''' Backing field for Clave: the suc_id as text, Nothing or empty while a new row is being
    ''' captured.
    ''' </summary>
    Dim strClave As String

    ''' <summary>
    ''' Set by whoever opens the form, before it shows. Load calls ObtenerInfo only when Len is
    ''' above zero, and Len of Nothing is 0. ObtenerInfo and Guardar write it back, and tsbNueva and
    ''' tsbGuardarNuevo clear it so that the next save inserts.
    ''' </summary>
    Public Property Clave() As String
        Get
            Clave = strClave
        End Get
        Set(ByVal value As String)
            strClave = value
        End Set
    End Property

    ''' <summary>
    ''' The blank state is built first so the combos and grid exist; an existing key then overlays
    ''' its stored values on top.
    ''' </summary>
    Private Sub frmOficinasMod_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        Call NuevaCaptura()

        If Len(Me.Clave) > 0 Then
            Call ObtenerInfo()
        End If

    End Sub

    ''' <summary>
    ''' Resets the text fields, checks Estatus, rebuilds the location chain and empties the IATA
    ''' grid. It runs at load and each time Clave has just been cleared.
    ''' </summary>
    Private Sub NuevaCaptura()

        txtNomComer.Text = ""
        txtDireccion.Text = ""
        txtColonia.Text = ""
        txtDelegacion.Text = ""
        txtCP.Text = ""
        ' Reloading countries also clears states and cities, since both lists depend on the
        ' country.
        Call Paises()
        txtTelUno.Text = ""
        txtTelDos.Text = ""
        txtTelTres.Text = ""
        txtEmail.Text = ""
        chbEstatus.Checked = True
        Call ConfiguraIatas()
        txtNomComer.Focus()

    End Sub

    ''' <summary>
    ''' Clears all three location combos and binds the country list, then preselects a default
    ''' country by its pais_id value.
    ''' </summary>
    Private Sub Paises()

        'Limpía el combobox de países
        cmbPais.DataSource = Nothing
        ' DataSource is set to Nothing first because a data-bound ComboBox does not allow
        ' Items.Clear.
        cmbPais.Items.Clear()
        cmbPais.Text = ""
        cmbPais.SelectedValue = ""

        'Limpia el combobox de estados
        cmbEdo.DataSource = Nothing
        cmbEdo.Items.Clear()
        cmbEdo.Text = ""
        cmbEdo.SelectedValue = ""

        'Limpia el combobox de las ciudades
        cmbCd.DataSource = Nothing
        cmbCd.Items.Clear()
        cmbCd.Text = ""
        cmbCd.SelectedValue = ""

        Dim cnn As SqlConnection
        Dim cmd As SqlCommand
        Dim strSQL As String
        Dim dad As SqlDataAdapter
        Dim ds As DataSet

        'Carga el combobox de países
        cnn = Nothing
        ' Each loader takes its connection from modTalviVo.DbConn and closes it when done. Nothing
        ' in this form opens the connection.
        cnn = modTalviVo.DbConn
        If Not cnn Is Nothing Then
            cmd = New SqlCommand
            cmd.Connection = cnn

            strSQL = "SELECT "
            strSQL = strSQL & "pais_id, "
            strSQL = strSQL & "pais_nombre "
            strSQL = strSQL & "FROM "
            strSQL = strSQL & "pais "
            strSQL = strSQL & "ORDER BY "
            strSQL = strSQL & "pais_nombre ASC"

            cmd.CommandText = strSQL

            dad = New SqlDataAdapter
            dad.SelectCommand = cmd
            ds = New DataSet
            dad.Fill(ds, "Pais")

            ' The members are assigned before DataSource so the binding uses pais_id and
            ' pais_nombre from the start. Binding a non-empty list can raise SelectedIndexChanged,
            ' which runs Estados.
            cmbPais.ValueMember = "pais_id"
            cmbPais.DisplayMember = "pais_nombre"
            cmbPais.DataSource = ds.Tables("Pais")
            cmbPais.SelectedValue = "MEX"

            cnn.Close()
        End If

    End Sub

    ''' <summary>
    ''' Reloads the states for the country now selected in cmbPais and preselects "DF". It clears
    ''' the cities as well, since they depend on the state.
    ''' </summary>
    Private Sub Estados()

        'Limpia el combobox de estados
        cmbEdo.DataSource = Nothing
        cmbEdo.Items.Clear()
        cmbEdo.Text = ""
        cmbEdo.SelectedValue = ""

        'Limpia el combobox de las ciudades
        cmbCd.DataSource = Nothing
        cmbCd.Items.Clear()
        cmbCd.Text = ""
        cmbCd.SelectedValue = ""

        Dim cnn As SqlConnection
        Dim cmd As SqlCommand
        Dim strSQL As String
        Dim dad As SqlDataAdapter
        Dim ds As DataSet

        'Carga el combobox de estados
        cnn = Nothing
        cnn = modTalviVo.DbConn
        If Not cnn Is Nothing Then
            cmd = New SqlCommand
            cmd.Connection = cnn

            strSQL = "SELECT "
            strSQL = strSQL & "edo_id, "
            strSQL = strSQL & "edo_nombre "
            strSQL = strSQL & "FROM "
            strSQL = strSQL & "pais_estado "
            strSQL = strSQL & "WHERE "
            strSQL = strSQL & "pais_id = @pais_id "
            strSQL = strSQL & "ORDER BY "
            strSQL = strSQL & "edo_nombre ASC"

            cmd.CommandText = strSQL
            ' & "" turns a Nothing SelectedValue into an empty string. AddWithValue with Nothing
            ' would leave the parameter without a value, and the query would fail.
            cmd.Parameters.AddWithValue("@pais_id", cmbPais.SelectedValue & "")

            dad = New SqlDataAdapter
            dad.SelectCommand = cmd
            ds = New DataSet
            dad.Fill(ds, "Estado")

            cmbEdo.ValueMember = "edo_id"
            cmbEdo.DisplayMember = "edo_nombre"
            cmbEdo.DataSource = ds.Tables("Estado")
            cmbEdo.SelectedValue = "DF"

            cnn.Close()
        End If

    End Sub

    ''' <summary>
    ''' Cities are keyed by both country and state, so both current selections filter the query. No
    ''' default city is chosen here; ObtenerInfo picks one when it loads a row.
    ''' </summary>
    Private Sub Ciudades()

        'Limpia el combobox de las ciudades
        cmbCd.DataSource = Nothing
        cmbCd.Items.Clear()
        cmbCd.Text = ""
        cmbCd.SelectedValue = ""

        Dim cnn As SqlConnection
        Dim cmd As SqlCommand
        Dim strSQL As String
        Dim dad As SqlDataAdapter
        Dim ds As DataSet

        'Carga el combobox de ciudades
        cnn = Nothing
        cnn = modTalviVo.DbConn
        If Not cnn Is Nothing Then
            cmd = New SqlCommand
            cmd.Connection = cnn

            strSQL = "SELECT "
            strSQL = strSQL & "cd_id, "
            strSQL = strSQL & "cd_nombre "
            strSQL = strSQL & "FROM "
            strSQL = strSQL & "estado_ciudad "
            strSQL = strSQL & "WHERE "
            strSQL = strSQL & "pais_id = @pais_id AND "
            strSQL = strSQL & "edo_id = @edo_id "
            strSQL = strSQL & "ORDER BY "
            strSQL = strSQL & "cd_nombre ASC"

            cmd.CommandText = strSQL
            cmd.Parameters.AddWithValue("@pais_id", cmbPais.SelectedValue & "")
            cmd.Parameters.AddWithValue("@edo_id", cmbEdo.SelectedValue & "")

            dad = New SqlDataAdapter
            dad.SelectCommand = cmd
            ds = New DataSet
            dad.Fill(ds, "Ciudad")

            cmbCd.ValueMember = "cd_id"
            cmbCd.DisplayMember = "cd_nombre"
            cmbCd.DataSource = ds.Tables("Ciudad")

            cnn.Close()
        End If

    End Sub

    ''' <summary>
    ''' Rows.Count = 1 keeps only row 0, which carries the captions, so any IATA rows entered
    ''' earlier are dropped. Typing column 1 as Boolean makes the grid edit it as a check box.
    ''' </summary>
    Private Sub ConfiguraIatas()

        fgIata.Rows.Count = 1
        fgIata.Cols.Count = 2

        fgIata.Cols(0).Caption = "IATA"
        fgIata.Cols(1).Caption = "Desglosar Comisión"

        fgIata.Cols(1).DataType = GetType(Boolean)
        fgIata.AutoSizeCols()

    End Sub

    ''' <summary>
    ''' Reads the row whose suc_id equals Clave and fills every control from it. It rebuilds the
    ''' state and city lists in step with each stored selection. An exception while reading, such as
    ''' a NULL text column that cannot convert to a string, closes the connection and shows the
    ''' message. The controls are then left partly filled.
    ''' </summary>
    Private Sub ObtenerInfo()

        Dim cnn As SqlConnection
        Dim cmd As SqlCommand
        Dim dtr As SqlDataReader
        Dim strSQL As String

        cnn = Nothing
        cnn = modTalviVo.DbConn

        If Not cnn Is Nothing Then
            'Obtiene la información de la sucursal
            strSQL = "SELECT * "
            strSQL = strSQL & "FROM "
            strSQL = strSQL & "sucursal "
            strSQL = strSQL & "WHERE "
            strSQL = strSQL & "suc_id = @suc_id"
            cmd = New SqlCommand(strSQL, cnn)
            cmd.Parameters.AddWithValue("@suc_id", Me.Clave & "")

            Try
                dtr = cmd.ExecuteReader
                While dtr.Read
                    ' Clave takes the key exactly as stored.
                    Me.Clave = dtr("suc_id")
                    txtNomComer.Text = dtr("suc_nombre_comercial")
                    txtDireccion.Text = dtr("suc_callenum")
                    txtColonia.Text = dtr("suc_colonia")
                    txtDelegacion.Text = dtr("suc_delegacion")
                    txtCP.Text = dtr("suc_cp")

                    ' A NULL or blank pais_id falls back to "MEX". In VB, DBNull & "" gives an
                    ' empty string, so Trim and Len work on NULL too.
                    If Len(Trim(dtr("pais_id") & "")) <> 0 Then
                        cmbPais.SelectedValue = dtr("pais_id")
                    Else
                        cmbPais.SelectedValue = "MEX"
                    End If

                    ' Called directly so the states match the country just set, even when that
                    ' value equals the previous selection and no SelectedIndexChanged fires. Only
                    ' after this can the stored edo_id be found in cmbEdo.
                    Call Estados()

                    If Len(Trim(dtr("edo_id") & "")) <> 0 Then
                        cmbEdo.SelectedValue = dtr("edo_id")
                    Else
                        cmbEdo.SelectedValue = "DF"
                    End If

                    ' Runs after the state is set because the city query filters on
                    ' cmbEdo.SelectedValue.
                    Call Ciudades()

                    If Len(Trim(dtr("cd_id") & "")) <> 0 Then
                        cmbCd.SelectedValue = dtr("cd_id")
                    Else
                        cmbCd.SelectedValue = "1"
                    End If

                    txtTelUno.Text = dtr("suc_tel_uno")
                    txtTelDos.Text = dtr("suc_tel_dos")
                    txtTelTres.Text = dtr("suc_tel_tres")
                    txtEmail.Text = dtr("suc_email")

                    ' Any value other than 1 leaves the box unchecked, matching the 1/0 literals
                    ' Guardar writes.
                    If CInt(dtr("suc_estatus")) = 1 Then
                        chbEstatus.Checked = True
                    Else
                        chbEstatus.Checked = False
                    End If

                    If Not IsDBNull(dtr("suc_logo")) Then
                        ' The stored bytes become an image through an in-memory stream.
                        ' btnLogo.Tag is left untouched, so it still decides what Guardar does
                        ' with suc_logo.
                        Dim MS As New MemoryStream(CType(dtr("suc_logo"), Byte()))
                        btnLogo.Image = Image.FromStream(MS)
                    End If

                End While
                dtr.Close()
            Catch ex As Exception
                cnn.Close()
                MessageBox.Show("Ocurrió el siguiente error: '" & ex.Message & "'.", "ERROR", MessageBoxButtons.OK, MessageBoxIcon.Error)
                Exit Sub
            End Try

            cnn.Close()

        End If

    End Sub

    ''' <summary>
    ''' Reloading states rebinds cmbEdo, which can in turn fire cmbEdo_SelectedIndexChanged and
    ''' reload the cities.
    ''' </summary>
    Private Sub cmbPais_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmbPais.SelectedIndexChanged
        Call Estados()
    End Sub

    Private Sub cmbEdo_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmbEdo.SelectedIndexChanged
        Call Ciudades()
    End Sub

    ''' <summary>
    ''' Both the button and the context menu item open the same file picker.
    ''' </summary>
    Private Sub btnLogo_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnLogo.Click
        Call SeleccionarImagen()
    End Sub

    Private Sub tmiCambiarImg_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tmiCambiarImg.Click
        Call SeleccionarImagen()
    End Sub

    ''' <summary>
    ''' Lets the user pick an image file, shows it on btnLogo and keeps its path in btnLogo.Tag.
    ''' Nothing reaches the database until Guardar reads that path again.
    ''' </summary>
    Private Sub SeleccionarImagen()

        'Comando para buscar el archivo en el disco duro
        Dim strFilePath As String
        Dim streamImg As System.IO.FileStream

        ofdLogo.RestoreDirectory = True
        ' FilterIndex is 1-based, so 1 preselects the first pair, *.gif.
        ofdLogo.FilterIndex = 1
        ofdLogo.Filter = "Archivos de excel (*.gif)|*.gif|(*.bmp)|*.bmp|(*.jpg)|*.jpg|Todos los archivos (*.*)|*.*"
        ofdLogo.AddExtension = True
        ofdLogo.ShowDialog()

        ' A non-empty FileName, rather than the dialog result, decides whether an image is loaded.
        If Len(ofdLogo.FileName) > 0 Then
            strFilePath = ofdLogo.FileName
            btnLogo.Tag = strFilePath

            streamImg = New FileStream(strFilePath, FileMode.Open, FileAccess.Read, FileShare.Read)
            ' The image keeps reading its stream, so it gets a copy in memory that stays open.
            Dim MS As New MemoryStream
            streamImg.CopyTo(MS)
            MS.Position = 0
            btnLogo.Image = Image.FromStream(MS)
            ' The file is closed right after the copy, so it is not held open while the form shows
            ' the image.
            streamImg.Close()

        End If

    End Sub

    Private Sub tmiQuitarImg_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tmiQuitarImg.Click
        btnLogo.Image = Nothing
        ' With no image and an empty Tag, the next save of an existing office sets suc_logo to NULL.
        btnLogo.Tag = ""
    End Sub

    ''' <summary>
    ''' Adds an empty IATA row, scrolls it to the top and puts the cursor in its IATA column, 0.
    ''' </summary>
    Private Sub tsbAddIata_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsbAddIata.Click

        'Agrega una fila nueva
        fgIata.Rows.Add()
        fgIata.TopRow = fgIata.Rows.Count - 1

        'Coloca el foco en la nueva fila
        fgIata.Select(fgIata.Rows.Count - 1, 0)
        fgIata.Focus()

        'Ajuste automático del ancho de las columnas
        fgIata.AutoSizeCols()

    End Sub

    Private Sub tsbDelIata_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsbDelIata.Click
        ' Row 0 holds the captions, so only rows 1 and up are removed. A lower value means no data
        ' row is current.
        If Me.fgIata.Row > 0 Then
            Me.fgIata.Rows.Remove(Me.fgIata.Row)
        End If
    End Sub

    ''' <summary>
    ''' Widens the columns to fit whatever text was just typed.
    ''' </summary>
    Private Sub fgIata_AfterEdit(ByVal sender As System.Object, ByVal e As C1.Win.C1FlexGrid.RowColEventArgs) Handles fgIata.AfterEdit
        'Ajuste automático del ancho de las columnas
        fgIata.AutoSizeCols()
    End Sub

    ''' <summary>
    ''' Clearing Clave before the reset makes the next Guardar insert a new row instead of updating
    ''' the one shown.
    ''' </summary>
    Private Sub tsbNueva_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsbNueva.Click
        Me.Clave = ""
        Call NuevaCaptura()
    End Sub

    ''' <summary>
    ''' The form closes only when Guardar returns True. A No answer, a missing name or a database
    ''' error keeps it open.
    ''' </summary>
    Private Sub tsbGuardarCerrar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsbGuardarCerrar.Click
        If Guardar() Then
            Me.Close()
        End If
    End Sub

    Private Sub tsbGuardarNuevo_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsbGuardarNuevo.Click
        If Guardar() Then
            Me.Clave = ""
            Call NuevaCaptura()
        End If
    End Sub

    ''' <summary>
    ''' Asks for confirmation and requires a commercial name. It then inserts (empty Clave) or
    ''' updates (non-empty Clave) the row and its logo through one command inside one ReadCommitted
    ''' transaction. It returns True only after Commit; early exits, including a No answer or no
    ''' connection, leave the VB default of False. Each failure rolls back, closes the connection
    ''' and shows the exception text.
    ''' </summary>
    Private Function Guardar() As Boolean

        Dim resp As Integer
        Dim cnn As SqlConnection
        Dim cmd As SqlCommand
        Dim tx As SqlTransaction
        Dim strSQL As String
        Dim strClaveNva As String

        resp = MessageBox.Show("Desea guardar la información?", "GUARDAR", MessageBoxButtons.YesNo, MessageBoxIcon.Question)

        If resp = vbYes Then

            If Len(txtNomComer.Text) = 0 Then
                MessageBox.Show("Falta especificar el nombre comercial.", "FALTA INFORMACION", MessageBoxButtons.OK, MessageBoxIcon.Error)
                txtNomComer.Focus()
                Return False
            End If

            cnn = Nothing
            cnn = modTalviVo.DbConn
            If Not cnn Is Nothing Then

                ' The key lookup and every write share this transaction, so a failure in any step
                ' undoes the whole save.
                tx = cnn.BeginTransaction(IsolationLevel.ReadCommitted)
                cmd = New SqlCommand
                cmd.Connection = cnn
                cmd.Transaction = tx
                strClaveNva = ""

                If Len(Me.Clave) = 0 Then

                    ' suc_id is cast to NUMERIC before MAX so that "10" outranks "9". For example,
                    ' ids "1", "9" and "10" give 10 + 1 = 11, while an empty table gives NULL,
                    ' then ISNULL 0, then 1.
                    strSQL = "SELECT ISNULL(MAX(CONVERT(NUMERIC(18,0), suc_id)), 0) + 1 FROM sucursal"
                    cmd.CommandText = strSQL
                    Try
                        ' The numeric result converts implicitly to text, so 11 becomes "11", and
                        ' that text is stored as the new suc_id.
                        strClaveNva = cmd.ExecuteScalar
                    Catch ex As Exception
                        tx.Rollback()
                        cnn.Close()
                        Guardar = False
                        MessageBox.Show("Ocurrió el siguiente error: '" & ex.Message & "'.", "ERROR", MessageBoxButtons.OK, MessageBoxIcon.Error)
                        Exit Function
                    End Try

                    strSQL = "INSERT INTO sucursal("
                    strSQL = strSQL & "suc_id, "
                    strSQL = strSQL & "rs_id, "
                    strSQL = strSQL & "suc_nombre_comercial, "
                    strSQL = strSQL & "suc_callenum, "
                    strSQL = strSQL & "suc_colonia, "
                    strSQL = strSQL & "suc_cp, "
                    strSQL = strSQL & "suc_delegacion, "
                    strSQL = strSQL & "pais_id, "
                    strSQL = strSQL & "edo_id, "
                    strSQL = strSQL & "cd_id, "
                    strSQL = strSQL & "suc_tel_uno, "
                    strSQL = strSQL & "suc_tel_dos, "
                    strSQL = strSQL & "suc_tel_tres, "
                    strSQL = strSQL & "suc_email, "
                    strSQL = strSQL & "suc_fecha_captura, "
                    strSQL = strSQL & "usr_id, "
                    strSQL = strSQL & "suc_estatus, "
                    strSQL = strSQL & "suc_fecha_actualizacion, "
                    strSQL = strSQL & "suc_usr_id_actualizacion) "
                    strSQL = strSQL & "VALUES("
                    strSQL = strSQL & "@suc_id, "
                    ' rs_id is written as the fixed literal 1.
                    strSQL = strSQL & "1, "
                    strSQL = strSQL & "@nombre_comercial, "
                    strSQL = strSQL & "@callenum, "
                    strSQL = strSQL & "@colonia, "
                    strSQL = strSQL & "@cp, "
                    strSQL = strSQL & "@delegacion, "
                    strSQL = strSQL & "@pais_id, "
                    strSQL = strSQL & "@edo_id, "
                    strSQL = strSQL & "@cd_id, "
                    strSQL = strSQL & "@tel_uno, "
                    strSQL = strSQL & "@tel_dos, "
                    strSQL = strSQL & "@tel_tres, "
                    strSQL = strSQL & "@email, "
                    strSQL = strSQL & "@fecha_captura, "
                    strSQL = strSQL & "@usr_id, "

                    ' The status is placed into the SQL text as 1 or 0, not as a parameter.
                    If chbEstatus.Checked = True Then
                        strSQL = strSQL & "1, "
                    Else
                        strSQL = strSQL & "0, "
                    End If

                    strSQL = strSQL & "@fecha_actualizacion, "
                    strSQL = strSQL & "@usr_id_actualizacion) "

                    cmd.CommandText = strSQL
                    cmd.Parameters.AddWithValue("@suc_id", strClaveNva & "")
                    cmd.Parameters.AddWithValue("@nombre_comercial", txtNomComer.Text)
                    cmd.Parameters.AddWithValue("@callenum", txtDireccion.Text)
                    cmd.Parameters.AddWithValue("@colonia", txtColonia.Text)
                    cmd.Parameters.AddWithValue("@cp", txtCP.Text)
                    cmd.Parameters.AddWithValue("@delegacion", txtDelegacion.Text)
                    cmd.Parameters.AddWithValue("@pais_id", cmbPais.SelectedValue & "")
                    cmd.Parameters.AddWithValue("@edo_id", cmbEdo.SelectedValue & "")
                    ' When no city is selected, for example because the city list came back empty,
                    ' the Nothing SelectedValue becomes DBNull and cd_id is stored as NULL.
                    cmd.Parameters.AddWithValue("@cd_id", If(cmbCd.SelectedValue, DBNull.Value))
                    cmd.Parameters.AddWithValue("@tel_uno", txtTelUno.Text)
                    cmd.Parameters.AddWithValue("@tel_dos", txtTelDos.Text)
                    cmd.Parameters.AddWithValue("@tel_tres", txtTelTres.Text)
                    cmd.Parameters.AddWithValue("@email", txtEmail.Text)
                    ' Both dates go in as the same eight-digit yyyyMMdd string, so on insert
                    ' capture and update dates match.
                    cmd.Parameters.AddWithValue("@fecha_captura", Format(Now, "yyyyMMdd"))
                    ' strUsrId & "" sends an empty string when strUsrId is Nothing.
                    cmd.Parameters.AddWithValue("@usr_id", strUsrId & "")
                    cmd.Parameters.AddWithValue("@fecha_actualizacion", Format(Now, "yyyyMMdd"))
                    cmd.Parameters.AddWithValue("@usr_id_actualizacion", strUsrId & "")
                    Try
                        cmd.ExecuteScalar()

                        'Si se seleccionó una imagen para el logo, lo guarda
                        If Len(btnLogo.Tag) > 0 Then

                            ' The file is read again from the path left in Tag, so it must still
                            ' exist at save time. A read error falls to the outer Catch and rolls
                            ' back the insert.
                            Dim fi As FileInfo = New FileInfo(btnLogo.Tag)
                            Dim FileStrm As FileStream
                            Dim bin(Convert.ToInt32(fi.Length)) As Byte
                            Dim intRead As Integer

                            FileStrm = New FileStream(btnLogo.Tag, FileMode.Open, FileAccess.Read, FileShare.Read)
                            intRead = FileStrm.Read(bin, 0, Convert.ToInt32(fi.Length))
                            FileStrm.Close()

                            ' The command object is reused, so the @suc_id added for the INSERT
                            ' already carries the new key for this WHERE; only @logo is added.
                            cmd.CommandText = "UPDATE sucursal SET suc_logo = @logo WHERE suc_id = @suc_id"
                            cmd.Parameters.Add("@logo", SqlDbType.Image)
                            cmd.Parameters("@logo").Value = bin

                            Try
                                cmd.ExecuteNonQuery()
                            Catch ex As Exception
                                tx.Rollback()
                                cnn.Close()
                                MessageBox.Show("Ocurrió el siguiente error: '" & ex.Message & "'.", "ERROR", MessageBoxButtons.OK, MessageBoxIcon.Error)
                                Exit Function
                            End Try

                        End If

                        ' Storing the new key means a later Guardar on this form updates the row
                        ' instead of inserting another.
                        Me.Clave = strClaveNva

                    Catch ex As Exception
                        tx.Rollback()
                        cnn.Close()
                        Guardar = False
                        MessageBox.Show("Ocurrió el siguiente error: '" & ex.Message & "'.", "ERROR", MessageBoxButtons.OK, MessageBoxIcon.Error)
                        Exit Function
                    End Try
                Else

                    strClaveNva = Me.Clave
                    'Actualiza los datos de la oficina
                    strSQL = "UPDATE sucursal "
                    strSQL = strSQL & "SET "
                    strSQL = strSQL & "suc_nombre_comercial = @nombre_comercial, "
                    strSQL = strSQL & "suc_callenum = @callenum, "
                    strSQL = strSQL & "suc_colonia = @colonia, "
                    strSQL = strSQL & "suc_cp = @cp, "
                    strSQL = strSQL & "suc_delegacion = @delegacion, "
                    strSQL = strSQL & "pais_id = @pais_id, "
                    strSQL = strSQL & "edo_id = @edo_id, "
                    strSQL = strSQL & "cd_id = @cd_id, "
                    strSQL = strSQL & "suc_tel_uno = @tel_uno, "
                    strSQL = strSQL & "suc_tel_dos = @tel_dos, "
                    strSQL = strSQL & "suc_tel_tres = @tel_tres, "
                    strSQL = strSQL & "suc_email = @email, "

                    If chbEstatus.Checked = True Then
                        strSQL = strSQL & "suc_estatus = 1, "
                    Else
                        strSQL = strSQL & "suc_estatus = 0, "
                    End If

                    strSQL = strSQL & "suc_fecha_actualizacion = @fecha_actualizacion, "
                    strSQL = strSQL & "suc_usr_id_actualizacion = @usr_id_actualizacion "
                    strSQL = strSQL & "WHERE "
                    strSQL = strSQL & "suc_id = @suc_id"

                    cmd.CommandText = strSQL
                    cmd.Parameters.AddWithValue("@nombre_comercial", txtNomComer.Text)
                    cmd.Parameters.AddWithValue("@callenum", txtDireccion.Text)
                    cmd.Parameters.AddWithValue("@colonia", txtColonia.Text)
                    cmd.Parameters.AddWithValue("@cp", txtCP.Text)
                    cmd.Parameters.AddWithValue("@delegacion", txtDelegacion.Text)
                    cmd.Parameters.AddWithValue("@pais_id", cmbPais.SelectedValue & "")
                    cmd.Parameters.AddWithValue("@edo_id", cmbEdo.SelectedValue & "")
                    cmd.Parameters.AddWithValue("@cd_id", If(cmbCd.SelectedValue, DBNull.Value))
                    cmd.Parameters.AddWithValue("@tel_uno", txtTelUno.Text)
                    cmd.Parameters.AddWithValue("@tel_dos", txtTelDos.Text)
                    cmd.Parameters.AddWithValue("@tel_tres", txtTelTres.Text)
                    cmd.Parameters.AddWithValue("@email", txtEmail.Text)
                    cmd.Parameters.AddWithValue("@fecha_actualizacion", Format(Now, "yyyyMMdd"))
                    cmd.Parameters.AddWithValue("@usr_id_actualizacion", strUsrId & "")
                    ' SqlClient binds parameters by name, so adding @suc_id last still matches the
                    ' WHERE clause.
                    cmd.Parameters.AddWithValue("@suc_id", Me.Clave & "")
                    Try
                        cmd.ExecuteScalar()

                        'Si se seleccionó una imagen para el logo, lo guarda
                        If Len(btnLogo.Tag) > 0 Then

                            Dim fi As FileInfo = New FileInfo(btnLogo.Tag)
                            Dim FileStrm As FileStream
                            Dim bin(Convert.ToInt32(fi.Length)) As Byte
                            Dim intRead As Integer

                            FileStrm = New FileStream(btnLogo.Tag, FileMode.Open, FileAccess.Read, FileShare.Read)
                            intRead = FileStrm.Read(bin, 0, Convert.ToInt32(fi.Length))
                            FileStrm.Close()

                            ' As with the insert path, @suc_id from the UPDATE is reused for this
                            ' WHERE.
                            cmd.CommandText = "UPDATE sucursal SET suc_logo = @logo WHERE suc_id = @suc_id"
                            cmd.Parameters.Add("@logo", SqlDbType.Image)
                            cmd.Parameters("@logo").Value = bin

                            Try
                                cmd.ExecuteNonQuery()
                            Catch ex As Exception
                                tx.Rollback()
                                cnn.Close()
                                Guardar = False
                                MessageBox.Show("Ocurrió el siguiente error: '" & ex.Message & "'.", "ERROR", MessageBoxButtons.OK, MessageBoxIcon.Error)
                                Exit Function
                            End Try

                        ElseIf btnLogo.Image Is Nothing Then

                            ' Quitar imagen left the button empty: the stored logo becomes NULL. A
                            ' logo that ObtenerInfo displayed is kept.
                            cmd.CommandText = "UPDATE sucursal SET suc_logo = NULL WHERE suc_id = @suc_id"

                            Try
                                cmd.ExecuteNonQuery()
                            Catch ex As Exception
                                tx.Rollback()
                                cnn.Close()
                                Guardar = False
                                MessageBox.Show("Ocurrió el siguiente error: '" & ex.Message & "'.", "ERROR", MessageBoxButtons.OK, MessageBoxIcon.Error)
                                Exit Function
                            End Try

                        End If

                    Catch ex As Exception
                        tx.Rollback()
                        cnn.Close()
                        Guardar = False
                        MessageBox.Show("Ocurrió el siguiente error: '" & ex.Message & "'.", "ERROR", MessageBoxButtons.OK, MessageBoxIcon.Error)
                        Exit Function
                    End Try
                End If

                ' Reached only when every step above succeeded; each Catch exits before this line.
                tx.Commit()
                cnn.Close()

                MessageBox.Show("La información se guardó correctamete!", "INFO. GUARDADA", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                Guardar = True

            End If
        End If

    End Function

    ''' <summary>
    ''' Closes without saving; Guardar runs only from the save buttons.
    ''' </summary>
    Private Sub tsbCerrar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsbCerrar.Click
        Me.Close()
    End Sub

End Class

''' <summary>
''' Runs product activation. The user types an 18-character key into three 6-character boxes.
''' btnActivar_Click looks it up in SQL Server licence tables, records the activation in one
''' transaction, and caches the licence details in per-user registry settings. It then rebuilds
''' dtRazonesSociales from those settings and closes with DialogResult.OK. A techlic_tipo 1 licence
''' is tried first, then an existing techlic_tipo 0 one; failing both, a new tipo 0 row is created
''' if ExistParent finds an unexpired BOF or FOB entry. CargarParametros binds the key, strRfc and
''' strRazonSocial, so those shared variables must be final before each call.
''' </summary>
Public Class frmActivacion

    ''' <summary>
    ''' Puts the caret in the first key box and shows the product chosen by intProducto. The result
    ''' of NombreProducto is used exactly as returned.
    ''' </summary>
    Private Sub frmActivacion_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        txtKeyUno.Focus()

        'Obtenemos el nombre del producto
        lblProducto.Text = NombreProducto(intProducto)

    End Sub

    ''' <summary>
    ''' Moves the caret to the second box once the first holds exactly 6 characters, so a key can be
    ''' typed or pasted without tabbing. A longer paste does not advance, because the test is
    ''' equality rather than "at least".
    ''' </summary>
    Private Sub txtKeyUno_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtKeyUno.TextChanged

        If Len(txtKeyUno.Text) = 6 Then
            txtKeyDos.Focus()
            ' Selects whatever the second box already holds, so the next keystrokes replace it
            ' instead of appending. Appending would push its length past 6, and the activation
            ' check would then reject it.
            txtKeyDos.Select(0, Len(txtKeyDos.Text))
        End If

    End Sub

    ''' <summary>
    ''' Same auto-advance from the second box to the third. The third box has no handler, so after
    ''' it the user moves on to btnActivar by hand.
    ''' </summary>
    Private Sub txtKeyDos_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtKeyDos.TextChanged

        If Len(txtKeyDos.Text) = 6 Then
            txtKeyTres.Focus()
            txtKeyTres.Select(0, Len(txtKeyTres.Text))
        End If

    End Sub

    ''' <summary>
    ''' Performs the whole activation. It needs all three boxes at exactly 6 characters, and it
    ''' quits early on a missing connection. There are three routes: a paid licence (tipo 1), an
    ''' existing trial (tipo 0), or a freshly created tipo 0 row. Every route that neither exits nor
    ''' ends the application falls through to the rebuild of dtRazonesSociales and then closes with
    ''' OK. Two cases stop the whole process with End instead of returning: the activation cap is
    ''' reached, or the key is already registered.
    ''' </summary>
    Private Sub btnActivar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnActivar.Click

        Dim strParentLlave As String
        Dim dtFechaFin As Date
        Dim dtFechaIni As Date
        Dim intUsuarios As Integer
        Dim intActivacion As Integer
        'Validar que la clave de activación esté completa
        If Len(txtKeyUno.Text) = 6 And Len(txtKeyDos.Text) = 6 And Len(txtKeyTres.Text) = 6 Then


            'Conectarnos a la base de datos
            Dim cnBase As SqlClient.SqlConnection = DbTech()

            ' DbTech is the only source of connections. A Nothing result means no server could be
            ' reached, which leads to the message in the final Else branch. The two further DbTech
            ' calls below are not checked this way.
            If cnBase IsNot Nothing Then

                Dim cmdCommand1 As SqlClient.SqlCommand

                Dim tr As SqlClient.SqlTransaction
                ' All inserts and updates go through this transaction on cnBase, so each failure
                ' path can undo the activation row and counter change together with tr.Rollback.
                ' The reads made on cnBase1 and cnBase2 are outside it.
                tr = cnBase.BeginTransaction
                ' Separate connections are needed because a SqlConnection allows only one open
                ' DataReader at a time unless multiple active result sets are enabled. drLicencia
                ' stays open on cnBase1 while cmdCommand1 reads and writes on cnBase, and
                ' cmdUsuario reads on cnBase2.
                Dim cnBase1 As SqlClient.SqlConnection = DbTech()
                Dim cnBase2 As SqlClient.SqlConnection = DbTech()
                Dim cmdLicencia As New SqlClient.SqlCommand
                cmdLicencia.Connection = cnBase1
                Dim cmdUsuario As New SqlClient.SqlCommand
                cmdUsuario.Connection = cnBase2

                cmdCommand1 = New SqlClient.SqlCommand
                cmdCommand1.Connection = cnBase
                ' SqlClient refuses to run a command on a connection with a pending local
                ' transaction unless the command's Transaction property is that transaction.
                ' cmdCommand1 is reused for every insert, update and IATA read on cnBase, so it is
                ' bound once here.
                cmdCommand1.Transaction = tr

                'Obtenemos los datos de la licencia
                Dim strSQL As String
                Dim drLicencia As SqlClient.SqlDataReader
                Dim drUsuario As SqlClient.SqlDataReader
                Dim drIATA As SqlClient.SqlDataReader

                'Verificar si es licencia de BSP
                strSQL = "SELECT "
                ' Looks for a licence of type 1 (techlic_tipo = 1) for the current product whose
                ' code equals the typed key. It is joined to tech_producto so techprod_licencia
                ' can tell whether the activation cap applies. intProducto is placed in the text
                ' directly, while the key goes through the @codigo parameter.
                strSQL += "a.techusu_id, "
                strSQL += "a.techlic_fecha_ini, "
                strSQL += "a.techlic_fecha_fin, "
                strSQL += "a.techlic_usuarios, "
                strSQL += "a.techlic_activacion, "
                strSQL += "a.techlic_rfc, "
                strSQL += "a.techlic_razon_social, "
                strSQL += "b.techprod_licencia, "
                strSQL += "a.techlic_estatus "
                strSQL += "FROM "
                strSQL += "lanrania_com_ant.tech_licencia a, "
                strSQL += "lanrania_com_ant.tech_producto b "
                strSQL += "WHERE "
                strSQL += "a.techprod_id = b.techprod_id AND "
                strSQL += "a.techprod_id = " & intProducto & " AND "
                strSQL += "a.techlic_tipo = 1 AND "
                strSQL += "a.techlic_codigo = @codigo"

                cmdLicencia.CommandText = strSQL
                ' Binds @codigo to the 18 typed characters. It also binds @rfc and @razon, which
                ' this SELECT does not use.
                CargarParametros(cmdLicencia)
                Try
                    ' The reader stays open on cnBase1 until one of the drLicencia.Close calls.
                    ' The tipo 0 branch later reads techusu_id and techlic_activacion from it
                    ' again, after other commands have run on other connections.
                    drLicencia = cmdLicencia.ExecuteReader
                    If drLicencia.Read Then
                        Try


                            ' A row is accepted only with estatus 1 and an end date strictly after
                            ' today. Formatting Now and converting it back drops the time of day.
                            ' A licence whose end date is today therefore fails the test and gets
                            ' the "expired" message.
                            If drLicencia.Item("techlic_estatus") = 1 And CDate(drLicencia.Item("techlic_fecha_fin")) > CDate(Format(Now, "yyyy/MM/dd")) Then
                                ' strTechUsuId is a shared variable. The inserts, updates, the
                                ' IATA query and the country query below all build their WHERE or
                                ' VALUES from it, so it must be set before any of them.
                                strTechUsuId = drLicencia.Item("techusu_id")
                                dtFechaFin = drLicencia.Item("techlic_fecha_fin")
                                dtFechaIni = drLicencia.Item("techlic_fecha_ini")
                                intActivacion = drLicencia.Item("techlic_activacion")
                                intUsuarios = drLicencia.Item("techlic_usuarios")

                                ' Concatenating with "" turns a DBNull column into an empty
                                ' string, and a nonzero Len counts as True. An empty or NULL RFC
                                ' therefore leaves strRfc as "" rather than Nothing.
                                If Len(drLicencia.Item("techlic_rfc") & "") Then
                                    strRfc = drLicencia.Item("techlic_rfc")
                                Else
                                    strRfc = ""
                                End If

                                If Len(drLicencia.Item("techlic_razon_social") & "") Then
                                    strRazonSocial = drLicencia.Item("techlic_razon_social")
                                Else
                                    strRazonSocial = ""
                                End If

                                ' The cap applies only when the product's techprod_licencia is 1.
                                ' For example, techlic_usuarios 3 with techlic_activacion 3 ends
                                ' the whole application through End. A value of 2 passes and is
                                ' raised to 3 by the update below.
                                If drLicencia.Item("techprod_licencia") = 1 And intActivacion >= intUsuarios Then
                                    'Terminar la aplicacion
                                    MessageBox.Show("El número de activaciones llegó a su límite", "ERROR", MessageBoxButtons.OK, MessageBoxIcon.Error)
                                    End
                                End If

                                ' Builds the registry section name for this key: strProducto
                                ' followed by the 18 characters. Every per-key setting (CI, NI,
                                ' PAIS, RFC, PP, PI and the rest) is stored under that section.
                                strParentLlave = strProducto & txtKeyUno.Text & txtKeyDos.Text & txtKeyTres.Text

                                Dim strLlavesAtivas As String
                                Dim bieneEncontrado As Integer
                                ' Reads the product's list of registered keys from the SystemInfo
                                ' section. It returns "" when nothing has been saved yet. The list
                                ' holds entries of the form razon:key joined by "@".
                                strLlavesAtivas = GetSetting("ANT", "SystemInfo", strProducto, "")
                                ' InStr returns 0 when strParentLlave does not occur anywhere in
                                ' the list. Only a zero result lets the activation proceed; any
                                ' position means the product is treated as already active.
                                bieneEncontrado = InStr(strLlavesAtivas, strParentLlave)


                                If bieneEncontrado = 0 Then

                                    ' Records one activation row for this user, product and key,
                                    ' stamped with today's date as yyyyMMdd. It runs inside tr, so
                                    ' a later rollback removes it.
                                    strSQL = "INSERT INTO lanrania_com_ant.tech_licencia_activacion("
                                    strSQL += "techlicact_id, "
                                    strSQL += "techusu_id, "
                                    strSQL += "techprod_id, "
                                    strSQL += "techlic_codigo, "
                                    strSQL += "techlicact_fecha) "
                                    strSQL += "VALUES("
                                    strSQL += "1035, "
                                    strSQL += "" & strTechUsuId & ", "
                                    strSQL += "" & intProducto & ", "
                                    strSQL += "@codigo, "
                                    strSQL += "'" & Format(Now, "yyyyMMdd") & "')"

                                    cmdCommand1.CommandText = strSQL
                                    ' Called again because CommandText changed and the parameter
                                    ' collection must carry @codigo for the new statement.
                                    ' Clearing inside CargarParametros stops parameters from
                                    ' piling up on the reused command.
                                    CargarParametros(cmdCommand1)

                                    Try
                                        ' ExecuteScalar is used only to run the statement; its
                                        ' return value is ignored.
                                        cmdCommand1.ExecuteScalar()

                                    Catch ex As Exception
                                        ' Undoes anything already sent through tr, closes cnBase
                                        ' and cnBase1, and leaves the form open so the user can
                                        ' retry. cnBase2 is left as it is on this path.
                                        tr.Rollback()
                                        cnBase1.Close()
                                        cnBase.Close()
                                        MessageBox.Show("Ocurrió el siguiente error: '" & ex.Message & "'.", "ERROR", MessageBoxButtons.OK, MessageBoxIcon.Error)
                                        Exit Sub
                                    End Try

                                    ' Raises the counter read from the licence row by one and
                                    ' writes it back. The value read earlier is the one the cap
                                    ' check above compared against techlic_usuarios.
                                    intActivacion = intActivacion + 1

                                    strSQL = "UPDATE lanrania_com_ant.tech_licencia "
                                    strSQL += "SET techlic_activacion = " & intActivacion & " "
                                    strSQL += "WHERE techusu_id = " & strTechUsuId & " "
                                    strSQL += "AND techprod_id = " & intProducto & " "
                                    strSQL += "AND techlic_codigo = @codigo"

                                    cmdCommand1.CommandText = strSQL
                                    CargarParametros(cmdCommand1)

                                    Try
                                        cmdCommand1.ExecuteScalar()

                                    Catch ex As Exception
                                        tr.Rollback()
                                        cnBase1.Close()
                                        cnBase.Close()
                                        ' intIdioma chooses the message language: 1 Spanish, 2
                                        ' English, 3 Portuguese. Any other value shows no message,
                                        ' and the sub still exits.
                                        Select Case intIdioma
                                            Case 1
                                                MessageBox.Show("Ocurrió un error en la activación.", "ERROR", MessageBoxButtons.OK, MessageBoxIcon.Error)
                                            Case 2
                                                MessageBox.Show("An error has occurred while trying to activate the application.", "ERROR", MessageBoxButtons.OK, MessageBoxIcon.Error)
                                            Case 3
                                                MessageBox.Show("Erro.", "ERRO", MessageBoxButtons.OK, MessageBoxIcon.Error)
                                        End Select
                                        Exit Sub
                                    End Try

                                    'PEDIR DATOS FISCALES DEL CLIENTE
                                    If Len(Trim(strRazonSocial & "")) = 0 Then
                                        ' Asks for fiscal data only when the licence row had no
                                        ' razón social. Whatever strRazonSocial holds after the
                                        ' dialog closes is what goes into the key list and into
                                        ' @razon below.
                                        Dim frmTmp3 As frmRazonSocial
                                        frmTmp3 = New frmRazonSocial
                                        frmTmp3.ShowDialog()
                                        ' On OK the list entry is appended and the licence row is
                                        ' updated. On any other result nothing is appended, and
                                        ' execution still continues to the IATA and country steps.
                                        ' This differs from the trial branches, which exit when
                                        ' the dialog is cancelled.
                                        If frmTmp3.DialogResult = Windows.Forms.DialogResult.OK Then
                                            If Len(Trim(strLlavesAtivas & "")) = 0 Then
                                                ' Entry format: the first key yields
                                                ' "R1:AAAAAABBBBBBCCCCCC", and a second key is
                                                ' appended after "@". The rebuild loop further down
                                                ' splits on exactly these two characters, so a razón
                                                ' social must not contain ":" or "@".
                                                strLlavesAtivas = strRazonSocial & ":" & txtKeyUno.Text & txtKeyDos.Text & txtKeyTres.Text
                                            Else
                                                strLlavesAtivas = strLlavesAtivas & "@" & strRazonSocial & ":" & txtKeyUno.Text & txtKeyDos.Text & txtKeyTres.Text
                                            End If

                                            'Actualizar los datos fiscales del cliente
                                            strSQL = "UPDATE lanrania_com_ant.tech_licencia "
                                            ' Writes the fiscal data captured by the dialog back
                                            ' to the licence row. CargarParametros is called after
                                            ' the dialog so @rfc and @razon carry the new values.
                                            strSQL += "SET techlic_rfc = @rfc, "
                                            strSQL += "techlic_razon_social = @razon "
                                            strSQL += "WHERE techusu_id = " & strTechUsuId & " "
                                            strSQL += "AND techprod_id = " & intProducto & " "
                                            strSQL += "AND techlic_codigo = @codigo"

                                            cmdCommand1.CommandText = strSQL
                                            CargarParametros(cmdCommand1)

                                            Try
                                                cmdCommand1.ExecuteScalar()

                                            Catch ex As Exception
                                                tr.Rollback()
                                                cnBase1.Close()
                                                cnBase.Close()
                                                Select Case intIdioma
                                                    Case 1
                                                        MessageBox.Show("Ocurrió un error en la activación.", "ERROR", MessageBoxButtons.OK, MessageBoxIcon.Error)
                                                    Case 2
                                                        MessageBox.Show("An error has occurred while trying to activate the application.", "ERROR", MessageBoxButtons.OK, MessageBoxIcon.Error)
                                                    Case 3
                                                        MessageBox.Show("Erro.", "ERRO", MessageBoxButtons.OK, MessageBoxIcon.Error)
                                                End Select
                                                Exit Sub
                                            End Try
                                        End If
                                    Else
                                        ' The licence already had a razón social, so its stored
                                        ' value is used for the list entry and no dialog is shown.
                                        If Len(Trim(strLlavesAtivas & "")) = 0 Then
                                            strLlavesAtivas = strRazonSocial & ":" & txtKeyUno.Text & txtKeyDos.Text & txtKeyTres.Text
                                        Else
                                            strLlavesAtivas = strLlavesAtivas & "@" & strRazonSocial & ":" & txtKeyUno.Text & txtKeyDos.Text & txtKeyTres.Text
                                        End If
                                    End If

                                    'OBTENER LOS NUMEROS IATA DE ESA LLAVE
                                    Dim strUsuarios As String = ""
                                    ' count never changes from 1, so the IDIOMA setting written
                                    ' later is always 1 on this path. intCont counts the IATA rows
                                    ' for the NI setting.
                                    Dim count As Integer = 1
                                    Dim intCont As Integer = 0

                                    ' Fetches the IATA user numbers linked to this licence.
                                    ' intProducto and strTechUsuId are quoted here as text, while
                                    ' other statements in this file pass them unquoted.
                                    strSQL = "SELECT "
                                    strSQL += "usuario "
                                    strSQL += "FROM "
                                    strSQL += "lanrania_com_ant.tech_licencia_usuario "
                                    strSQL += "WHERE "
                                    strSQL += "techprod_id = '" & intProducto & "' AND "
                                    strSQL += "techusu_id = '" & strTechUsuId & "' AND "
                                    strSQL += "techlic_codigo = @codigo"

                                    cmdCommand1.CommandText = strSQL
                                    CargarParametros(cmdCommand1)
                                    ' Runs on cnBase inside the transaction, which is possible
                                    ' because no other reader is open on that connection at this
                                    ' point. drIATA is closed before cmdCommand1 is used again.
                                    drIATA = cmdCommand1.ExecuteReader

                                    strUsuarios = ""
                                    intCont = 0
                                    ' Joins the values with ", ". Rows 501 and 502 give "501, 502"
                                    ' with intCont 2.
                                    Do While drIATA.Read
                                        If Len(strUsuarios) > 0 Then
                                            strUsuarios = strUsuarios & ", " & drIATA.Item("usuario")
                                        Else
                                            strUsuarios = drIATA.Item("usuario")
                                        End If
                                        intCont = intCont + 1
                                    Loop
                                    drIATA.Close()

                                    'Guardar los iatas de la llave
                                    If Len(strUsuarios) > 0 Then
                                        ' Stores the joined list as CI and the count as NI under
                                        ' this key's section. bolInsertaIatas is a shared flag
                                        ' raised only when at least one number was found.
                                        SaveSetting("ANT", strParentLlave, "CI", strUsuarios)
                                        SaveSetting("ANT", strParentLlave, "NI", intCont)
                                        bolInsertaIatas = True
                                    Else
                                        ' With no IATA numbers the transaction is rolled back, CI
                                        ' and NI are blanked, and the method does not exit.
                                        ' Control goes on to the country lookup and the registry
                                        ' writes that follow.
                                        tr.Rollback()
                                        cnBase.Close()
                                        Select Case intIdioma
                                            Case 1
                                                MessageBox.Show("No se pudo obtener el o los números de IATA para la activación.", "ERROR", MessageBoxButtons.OK, MessageBoxIcon.Error)
                                            Case 2
                                                MessageBox.Show("No se pudo obtener el o los números de IATA para la activación.", "ERROR", MessageBoxButtons.OK, MessageBoxIcon.Error)
                                            Case 3
                                                MessageBox.Show("No se pudo obtener el o los números de IATA para la activación.", "ERROR", MessageBoxButtons.OK, MessageBoxIcon.Error)
                                        End Select
                                        SaveSetting("ANT", strParentLlave, "CI", "")
                                        SaveSetting("ANT", strParentLlave, "NI", "")
                                    End If

                                    ' Finds the licence owner's country on cnBase2. The id is part
                                    ' of the SQL text, so this command needs no CargarParametros
                                    ' call.
                                    strSQL = "SELECT pais_id "
                                    strSQL += "FROM "
                                    strSQL += "lanrania_com_ant.tech_usuario "
                                    strSQL += "WHERE "
                                    strSQL += "techusu_id = " & strTechUsuId

                                    cmdUsuario.CommandText = strSQL

                                    'Obtenemos el país de la licencia
                                    Try
                                        drUsuario = cmdUsuario.ExecuteReader
                                        If drUsuario.Read Then
                                            strPais = drUsuario.Item("pais_id")
                                            ' Maps the stored three-letter codes to display names.
                                            ' Any code not listed, and a missing user row below,
                                            ' both fall back to "MEXICO", so PAIS is never left
                                            ' empty.
                                            Select Case strPais
                                                Case "ARX"
                                                    strPais = "ARGENTINA"
                                                Case "BOX"
                                                    strPais = "BOLIVIA"
                                                Case "COX"
                                                    strPais = "COLOMBIA"
                                                Case "CRX"
                                                    strPais = "COSTA RICA"
                                                Case "ECX"
                                                    strPais = "ECUADOR"
                                                Case "HNX"
                                                    strPais = "HONDURAS"
                                                Case "JMX"
                                                    strPais = "JAMAICA"
                                                Case "MEX"
                                                    strPais = "MEXICO"
                                                Case "PAX"
                                                    strPais = "PANAMA"
                                                Case "PEX"
                                                    strPais = "PERU"
                                                Case "DOX"
                                                    strPais = "REP. DOMINICANA"
                                                Case "SVX"
                                                    strPais = "SALVADOR"
                                                Case "UYX"
                                                    strPais = "URUGUAY"
                                                Case "VEX"
                                                    strPais = "VENEZUELA"
                                                Case Else
                                                    strPais = "MEXICO"
                                            End Select

                                            ' PAIS is written here and again in the block below
                                            ' with the same value.
                                            SaveSetting("ANT", strParentLlave, "PAIS", strPais)
                                        Else
                                            strPais = "MEXICO"
                                            SaveSetting("ANT", strParentLlave, "PAIS", strPais)
                                        End If
                                        drUsuario.Close()
                                    Catch ex As Exception
                                        ' A failed country lookup closes only cnBase2 and exits.
                                        ' tr is neither committed nor rolled back on this path.
                                        cnBase2.Close()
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
                                    Try
                                        ' Saves the extended key list and this key's settings.
                                        ' LOCAL, REMOTO and AC start empty, and IDIOMA is set to
                                        ' count. Any exception is only shown, and execution still
                                        ' reaches the commit.
                                        SaveSetting("ANT", "SystemInfo", strProducto, strLlavesAtivas)
                                        SaveSetting("ANT", strParentLlave, "RFC", strRfc)
                                        ' PP holds the end date as text with every digit swapped
                                        ' for a symbol and "/" removed. The digits 0123456789
                                        ' become )!@#$%^&*(. The Date is turned into text by the
                                        ' current culture's short date format before the swaps.
                                        SaveSetting("ANT", strParentLlave, "PP", Replace(Replace(Replace(Replace(Replace(Replace(Replace(Replace(Replace(Replace(Replace(dtFechaFin, "0", ")"), "1", "!"), "2", "@"), "3", "#"), "4", "$"), "5", "%"), "6", "^"), "7", "&"), "8", "*"), "9", "("), "/", ""))
                                        SaveSetting("ANT", strParentLlave, "LOCAL", "")
                                        SaveSetting("ANT", strParentLlave, "REMOTO", "")
                                        SaveSetting("ANT", strParentLlave, "IDIOMA", count)
                                        SaveSetting("ANT", strParentLlave, "AC", "")
                                        SaveSetting("ANT", strParentLlave, "PAIS", strPais)
                                        ' PI holds the start date in the same symbol form as PP.
                                        SaveSetting("ANT", strParentLlave, "PI", Replace(Replace(Replace(Replace(Replace(Replace(Replace(Replace(Replace(Replace(Replace(dtFechaIni, "0", ")"), "1", "!"), "2", "@"), "3", "#"), "4", "$"), "5", "%"), "6", "^"), "7", "&"), "8", "*"), "9", "("), "/", ""))
                                    Catch ex As Exception
                                        MessageBox.Show(ex.Message)
                                    End Try

                                    ' strLlave is a shared variable holding the section name of
                                    ' the key that was just activated.
                                    strLlave = strParentLlave
                                    ' Commits the activation row and counter update, then closes
                                    ' all three connections. drLicencia is not closed explicitly;
                                    ' closing cnBase1 ends it.
                                    tr.Commit()
                                    cnBase1.Close()
                                    cnBase.Close()
                                    cnBase2.Close()
                                Else
                                    ' The key already appears in the SystemInfo list, so the
                                    ' application stops at once through End. No activation row is
                                    ' written.
                                    MessageBox.Show("Este producto ya se encuentra activo en su máquina.", "ERROR", MessageBoxButtons.OK, MessageBoxIcon.Error)
                                    End
                                End If
                            Else
                                ' Status not 1 or end date not after today. The transaction is
                                ' undone and the sub exits without changing the registry.
                                drLicencia.Close()

                                tr.Rollback()
                                cnBase1.Close()
                                cnBase.Close()

                                MessageBox.Show("La licencia ha caducado.", "ERROR", MessageBoxButtons.OK, MessageBoxIcon.Error)
                                Exit Sub
                            End If
                        Catch ex As Exception
                            ' Any error inside the licence handling is shown with its message.
                            ' Execution then falls through to the dtRazonesSociales rebuild and
                            ' closes the form with OK.
                            MessageBox.Show("eror: " & ex.Message, "ERROR", MessageBoxButtons.OK, MessageBoxIcon.Error)
                        End Try
                    Else
                        ' No tipo 1 licence matched the key.
                        drLicencia.Close()
                        ' For products 1 and 3 only a tipo 1 licence is accepted, so a miss here
                        ' ends the attempt. The trial routes are open only to other product
                        ' numbers.
                        If intProducto = 1 Or intProducto = 3 Then
                            MessageBox.Show("La clave de activación es incorrecta. Favor de ponerse en contacto con su distribuidor.", "ERROR", MessageBoxButtons.OK, MessageBoxIcon.Error)
                            Exit Sub
                        Else

                            'Obtenemos si existe algún trial para poder crear licencia
                            strSQL = "SELECT "
                            ' Same lookup as the first query but for techlic_tipo = 0 rows. These
                            ' include rows created by the INSERT further down, so a product
                            ' activated once as a trial is found here on later attempts.
                            strSQL += "a.techusu_id, "
                            strSQL += "a.techlic_fecha_fin, "
                            strSQL += "a.techlic_fecha_ini, "
                            strSQL += "a.techlic_activacion, "
                            strSQL += "a.techlic_usuarios, "
                            strSQL += "a.techlic_rfc, "
                            strSQL += "a.techlic_razon_social, "
                            strSQL += "b.techprod_licencia, "
                            strSQL += "a.techlic_estatus "
                            strSQL += "FROM "
                            strSQL += "lanrania_com_ant.tech_licencia a, "
                            strSQL += "lanrania_com_ant.tech_producto b "
                            strSQL += "WHERE "
                            strSQL += "a.techprod_id = b.techprod_id AND "
                            strSQL += "a.techprod_id = " & intProducto & " AND "
                            strSQL += "a.techlic_tipo = 0 AND "
                            strSQL += "a.techlic_codigo = @codigo"

                            cmdLicencia.CommandText = strSQL
                            CargarParametros(cmdLicencia)

                            'Obtenemos los datos de la licencia
                            Try
                                drLicencia = cmdLicencia.ExecuteReader
                                If drLicencia.Read Then

                                    ' Same status and end-date test as the paid branch. Here
                                    ' today's date goes through the "dd/MM/yyyy" text form before
                                    ' CDate.
                                    If drLicencia.Item("techlic_estatus") = 1 And CDate(drLicencia.Item("techlic_fecha_fin")) > CDate(Format(Now, "dd/MM/yyyy")) Then
                                        strTechUsuId = drLicencia.Item("techusu_id")
                                        dtFechaFin = drLicencia.Item("techlic_fecha_fin")
                                        dtFechaIni = drLicencia.Item("techlic_fecha_ini")
                                        intActivacion = drLicencia.Item("techlic_activacion")
                                        intUsuarios = drLicencia.Item("techlic_usuarios")

                                        If Len(drLicencia.Item("techlic_rfc") & "") Then
                                            strRfc = drLicencia.Item("techlic_rfc")
                                        Else
                                            strRfc = ""
                                        End If

                                        If Len(drLicencia.Item("techlic_razon_social") & "") Then
                                            strRazonSocial = drLicencia.Item("techlic_razon_social")
                                        Else
                                            strRazonSocial = ""
                                        End If

                                        strParentLlave = strProducto & txtKeyUno.Text & txtKeyDos.Text & txtKeyTres.Text

                                        Dim strLlavesAtivas As String
                                        strLlavesAtivas = GetSetting("ANT", "SystemInfo", strProducto, "")

                                        'PEDIR DATOS FISCALES DEL CLIENTE
                                        If Len(Trim(drLicencia.Item("techlic_razon_social") & "")) = 0 Then
                                            ' In the trial branches cancelling the fiscal-data
                                            ' dialog leaves the sub. The insert and update below
                                            ' never run, while the registry has not been touched
                                            ' yet.
                                            Dim frmTmp3 As frmRazonSocial
                                            frmTmp3 = New frmRazonSocial
                                            frmTmp3.ShowDialog()
                                            If frmTmp3.DialogResult = Windows.Forms.DialogResult.OK Then
                                                If Len(Trim(strLlavesAtivas & "")) = 0 Then
                                                    strLlavesAtivas = strRazonSocial & ":" & txtKeyUno.Text & txtKeyDos.Text & txtKeyTres.Text
                                                Else
                                                    strLlavesAtivas = strLlavesAtivas & "@" & strRazonSocial & ":" & txtKeyUno.Text & txtKeyDos.Text & txtKeyTres.Text
                                                End If
                                            Else
                                                Exit Sub
                                            End If
                                        Else
                                            ' The fiscal data comes straight from the licence row,
                                            ' and strRazonSocial and strRfc are overwritten with
                                            ' it. This fixes the values bound to @rfc and @razon
                                            ' in the update below.
                                            If Len(Trim(strLlavesAtivas & "")) = 0 Then
                                                strLlavesAtivas = drLicencia.Item("techlic_razon_social") & ":" & txtKeyUno.Text & txtKeyDos.Text & txtKeyTres.Text
                                            Else
                                                strLlavesAtivas = strLlavesAtivas & "@" & drLicencia.Item("techlic_razon_social") & ":" & txtKeyUno.Text & txtKeyDos.Text & txtKeyTres.Text
                                            End If
                                            strRazonSocial = drLicencia.Item("techlic_razon_social")
                                            strRfc = drLicencia.Item("techlic_rfc")
                                        End If

                                        'OBTENER LOS NUMEROS IATA DE ESA LLAVE
                                        Dim strUsuarios As String = ""
                                        Dim count As Integer = 1
                                        Dim intCont As Integer = 0

                                        strSQL = "SELECT "
                                        strSQL += "usuario "
                                        strSQL += "FROM "
                                        strSQL += "lanrania_com_ant.tech_licencia_usuario "
                                        strSQL += "WHERE "
                                        strSQL += "techprod_id = '" & intProducto & "' AND "
                                        strSQL += "techusu_id = '" & strTechUsuId & "' AND "
                                        strSQL += "techlic_codigo = @codigo"

                                        cmdCommand1.CommandText = strSQL
                                        CargarParametros(cmdCommand1)
                                        ' Same IATA collection as in the paid branch, again
                                        ' reusing cmdCommand1 on cnBase inside the transaction.
                                        drIATA = cmdCommand1.ExecuteReader

                                        strUsuarios = ""
                                        intCont = 0
                                        Do While drIATA.Read
                                            If Len(strUsuarios) > 0 Then
                                                strUsuarios = strUsuarios & ", " & drIATA.Item("usuario")
                                            Else
                                                strUsuarios = drIATA.Item("usuario")
                                            End If
                                            intCont = intCont + 1
                                        Loop
                                        drIATA.Close()

                                        'Guardar los iatas de la llave
                                        If Len(strUsuarios) > 0 Then
                                            SaveSetting("ANT", strParentLlave, "CI", strUsuarios)
                                            SaveSetting("ANT", strParentLlave, "NI", intCont)
                                            bolInsertaIatas = True
                                        Else
                                            tr.Rollback()
                                            cnBase.Close()
                                            Select Case intIdioma
                                                Case 1
                                                    MessageBox.Show("No se pudo obtener el o los números de IATA para la activación.", "ERROR", MessageBoxButtons.OK, MessageBoxIcon.Error)
                                                Case 2
                                                    MessageBox.Show("No se pudo obtener el o los números de IATA para la activación.", "ERROR", MessageBoxButtons.OK, MessageBoxIcon.Error)
                                                Case 3
                                                    MessageBox.Show("No se pudo obtener el o los números de IATA para la activación.", "ERROR", MessageBoxButtons.OK, MessageBoxIcon.Error)
                                            End Select
                                            SaveSetting("ANT", strParentLlave, "CI", "")
                                            SaveSetting("ANT", strParentLlave, "NI", "")
                                        End If

                                        strSQL = "SELECT pais_id "
                                        strSQL += "FROM "
                                        strSQL += "lanrania_com_ant.tech_usuario "
                                        strSQL += "WHERE "
                                        strSQL += "techusu_id = " & strTechUsuId

                                        cmdUsuario.CommandText = strSQL

                                        'Obtenemos el país de la licencia
                                        Try
                                            drUsuario = cmdUsuario.ExecuteReader
                                            If drUsuario.Read Then
                                                strPais = drUsuario.Item("pais_id")
                                                Select Case strPais
                                                    Case "ARX"
                                                        strPais = "ARGENTINA"
                                                    Case "BOX"
                                                        strPais = "BOLIVIA"
                                                    Case "COX"
                                                        strPais = "COLOMBIA"
                                                    Case "CRX"
                                                        strPais = "COSTA RICA"
                                                    Case "ECX"
                                                        strPais = "ECUADOR"
                                                    Case "HNX"
                                                        strPais = "HONDURAS"
                                                    Case "JMX"
                                                        strPais = "JAMAICA"
                                                    Case "MEX"
                                                        strPais = "MEXICO"
                                                    Case "PAX"
                                                        strPais = "PANAMA"
                                                    Case "PEX"
                                                        strPais = "PERU"
                                                    Case "DOX"
                                                        strPais = "REP. DOMINICANA"
                                                    Case "SVX"
                                                        strPais = "SALVADOR"
                                                    Case "UYX"
                                                        strPais = "URUGUAY"
                                                    Case "VEX"
                                                        strPais = "VENEZUELA"
                                                    Case Else
                                                        strPais = "MEXICO"
                                                End Select

                                                SaveSetting("ANT", strParentLlave, "PAIS", strPais)
                                            Else
                                                strPais = "MEXICO"
                                                SaveSetting("ANT", strParentLlave, "PAIS", strPais)
                                            End If
                                            drUsuario.Close()
                                        Catch ex As Exception
                                            cnBase2.Close()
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

                                        ' Unlike the paid branch, the registry is written before
                                        ' the database insert and update. If either statement then
                                        ' fails, the settings remain even though tr is rolled
                                        ' back.
                                        SaveSetting("ANT", "SystemInfo", strProducto, strLlavesAtivas)
                                        SaveSetting("ANT", strParentLlave, "RFC", strRfc)
                                        ' The end date is taken from the open reader rather than
                                        ' from dtFechaFin. It goes through the same
                                        ' digit-to-symbol swap as in the paid branch.
                                        SaveSetting("ANT", strParentLlave, "PP", Replace(Replace(Replace(Replace(Replace(Replace(Replace(Replace(Replace(Replace(Replace(drLicencia.Item("techlic_fecha_fin"), "0", ")"), "1", "!"), "2", "@"), "3", "#"), "4", "$"), "5", "%"), "6", "^"), "7", "&"), "8", "*"), "9", "("), "/", ""))
                                        SaveSetting("ANT", strParentLlave, "LOCAL", "")
                                        SaveSetting("ANT", strParentLlave, "REMOTO", "")
                                        SaveSetting("ANT", strParentLlave, "IDIOMA", count)
                                        SaveSetting("ANT", strParentLlave, "AC", "")
                                        SaveSetting("ANT", strParentLlave, "PAIS", strPais)
                                        SaveSetting("ANT", strParentLlave, "PI", Replace(Replace(Replace(Replace(Replace(Replace(Replace(Replace(Replace(Replace(Replace(dtFechaIni, "0", ")"), "1", "!"), "2", "@"), "3", "#"), "4", "$"), "5", "%"), "6", "^"), "7", "&"), "8", "*"), "9", "("), "/", ""))


                                        strLlave = strParentLlave

                                        Dim intActivacion2 As Integer
                                        strSQL = "INSERT INTO lanrania_com_ant.tech_licencia_activacion("
                                        strSQL += "techlicact_id, "
                                        strSQL += "techusu_id, "
                                        strSQL += "techprod_id, "
                                        strSQL += "techlic_codigo, "
                                        strSQL += "techlicact_fecha) "
                                        strSQL += "VALUES("
                                        strSQL += "1035, "
                                        ' techusu_id is read again from drLicencia, which is still
                                        ' open on cnBase1, rather than from strTechUsuId.
                                        strSQL += "" & drLicencia.Item("techusu_id") & ", "
                                        strSQL += "" & intProducto & ", "
                                        strSQL += "@codigo, "
                                        strSQL += "'" & Format(Now, "yyyyMMdd") & "')"

                                        cmdCommand1.CommandText = strSQL
                                        CargarParametros(cmdCommand1)

                                        Try
                                            cmdCommand1.ExecuteScalar()
                                        Catch ex As Exception
                                            drLicencia.Close()
                                            tr.Rollback()
                                            cnBase1.Close()
                                            cnBase.Close()
                                            cnBase2.Close()
                                            Select Case intIdioma
                                                Case 1
                                                    MessageBox.Show("Ocurrió un error en la activación.", "ERROR", MessageBoxButtons.OK, MessageBoxIcon.Error)
                                                Case 2
                                                    MessageBox.Show("An error has occurred while trying to activate the application.", "ERROR", MessageBoxButtons.OK, MessageBoxIcon.Error)
                                                Case 3
                                                    MessageBox.Show("Erro.", "ERRO", MessageBoxButtons.OK, MessageBoxIcon.Error)
                                            End Select
                                            Exit Sub
                                        End Try


                                        ' The counter is taken from the reader and raised by one.
                                        ' No comparison with techlic_usuarios is made in this
                                        ' branch.
                                        intActivacion2 = drLicencia.Item("techlic_activacion")
                                        intActivacion2 = intActivacion2 + 1

                                        ' A single update raises the activation count and also
                                        ' stores the fiscal data bound through @rfc and @razon.
                                        strSQL = "UPDATE lanrania_com_ant.tech_licencia "
                                        strSQL += "SET techlic_activacion = " & intActivacion2 & ", "
                                        strSQL += "techlic_rfc = @rfc, "
                                        strSQL += "techlic_razon_social = @razon "
                                        strSQL += "WHERE techusu_id = " & drLicencia.Item("techusu_id") & " "
                                        strSQL += "AND techprod_id = " & intProducto & " "
                                        strSQL += "AND techlic_codigo = @codigo"

                                        cmdCommand1.CommandText = strSQL
                                        CargarParametros(cmdCommand1)

                                        Try
                                            cmdCommand1.ExecuteScalar()

                                        Catch ex As Exception
                                            drLicencia.Close()
                                            tr.Rollback()
                                            cnBase1.Close()
                                            cnBase.Close()
                                            cnBase2.Close()
                                            Select Case intIdioma
                                                Case 1
                                                    MessageBox.Show("Ocurrió un error en la activación.", "ERROR", MessageBoxButtons.OK, MessageBoxIcon.Error)
                                                Case 2
                                                    MessageBox.Show("An error has occurred while trying to activate the application.", "ERROR", MessageBoxButtons.OK, MessageBoxIcon.Error)
                                                Case 3
                                                    MessageBox.Show("Erro.", "ERROR", MessageBoxButtons.OK, MessageBoxIcon.Error)
                                            End Select
                                            Exit Sub
                                        End Try
                                    Else
                                        ' The trial row exists but is inactive or past its end
                                        ' date. The transaction is undone and the sub exits.
                                        drLicencia.Close()
                                        tr.Rollback()
                                        cnBase1.Close()
                                        cnBase.Close()
                                        MessageBox.Show("Ha pasado el tiempo de prueba de este trial", "ERROR", MessageBoxButtons.OK, MessageBoxIcon.Error)
                                        Exit Sub
                                    End If
                                Else
                                    drLicencia.Close()
                                    ' No licence of either type matched. A new trial is created
                                    ' only when ExistParent finds an unexpired PP setting under
                                    ' the ANTBOF or ANTFOB section for this same 18-character key.
                                    If ExistParent(txtKeyUno.Text + txtKeyDos.Text + txtKeyTres.Text) = True Then

                                        'Generar licencia trial y posteriormente insertar la licencia en la llave
                                        strSQL = "SELECT "
                                        ' Looks up an active licence of product 1 with the same
                                        ' code. This supplies techusu_id and the fiscal data for
                                        ' the new trial row. If no row matches, nothing is
                                        ' created, and the flow reaches the commit with no
                                        ' changes.
                                        strSQL += "techusu_id, "
                                        strSQL += "techlic_activacion, "
                                        strSQL += "techlic_rfc, "
                                        strSQL += "techlic_razon_social "
                                        strSQL += "FROM "
                                        strSQL += "lanrania_com_ant.tech_licencia "
                                        strSQL += "WHERE "
                                        strSQL += "techprod_id = 1 AND "
                                        strSQL += "techlic_codigo = @codigo AND "
                                        strSQL += "techlic_estatus = 1"

                                        cmdLicencia.CommandText = strSQL
                                        CargarParametros(cmdLicencia)

                                        'Obtenemos los datos de la licencia
                                        Try
                                            drLicencia = cmdLicencia.ExecuteReader
                                            If drLicencia.Read Then

                                                ' The trial runs one month from now. DateAdd with
                                                ' "M" keeps the day number when the target month has
                                                ' it and otherwise uses that month's last day.
                                                Dim efecha As Date = DateAdd("M", 1, Now)
                                                ' Round-tripping through text drops the time of day,
                                                ' leaving efecha at midnight.
                                                efecha = Format(efecha, "dd/MM/yyyy")
                                                strTechUsuId = drLicencia.Item("techusu_id")

                                                strParentLlave = strProducto & txtKeyUno.Text & txtKeyDos.Text & txtKeyTres.Text

                                                Dim strLlavesAtivas As String
                                                strLlavesAtivas = GetSetting("ANT", "SystemInfo", strProducto, "")

                                                'PEDIR DATOS FISCALES DEL CLIENTE
                                                If Len(Trim(drLicencia.Item("techlic_razon_social") & "")) = 0 Then
                                                    Dim frmTmp5 As frmRazonSocial
                                                    frmTmp5 = New frmRazonSocial
                                                    frmTmp5.ShowDialog()
                                                    If frmTmp5.DialogResult = DialogResult.OK Then
                                                        If Len(Trim(strLlavesAtivas & "")) = 0 Then
                                                            strLlavesAtivas = strRazonSocial & ":" & txtKeyUno.Text & txtKeyDos.Text & txtKeyTres.Text
                                                        Else
                                                            strLlavesAtivas = strLlavesAtivas & "@" & strRazonSocial & ":" & txtKeyUno.Text & txtKeyDos.Text & txtKeyTres.Text
                                                        End If
                                                    Else
                                                        Exit Sub
                                                    End If
                                                Else
                                                    If Len(Trim(strLlavesAtivas & "")) = 0 Then
                                                        strLlavesAtivas = drLicencia.Item("techlic_razon_social") & ":" & txtKeyUno.Text & txtKeyDos.Text & txtKeyTres.Text
                                                    Else
                                                        strLlavesAtivas = strLlavesAtivas & "@" & drLicencia.Item("techlic_razon_social") & ":" & txtKeyUno.Text & txtKeyDos.Text & txtKeyTres.Text
                                                    End If
                                                    strRazonSocial = drLicencia.Item("techlic_razon_social")
                                                    strRfc = drLicencia.Item("techlic_rfc")
                                                End If

                                                'OBTENER LOS NUMEROS IATA DE ESA LLAVE
                                                Dim strUsuarios As String = ""
                                                Dim count As Integer = 1
                                                Dim intCont As Integer = 0

                                                strSQL = "SELECT "
                                                strSQL += "usuario "
                                                strSQL += "FROM "
                                                strSQL += "lanrania_com_ant.tech_licencia_usuario "
                                                strSQL += "WHERE "
                                                strSQL += "techprod_id = '" & intProducto & "' AND "
                                                strSQL += "techusu_id = '" & strTechUsuId & "' AND "
                                                strSQL += "techlic_codigo = @codigo"

                                                cmdCommand1.CommandText = strSQL
                                                CargarParametros(cmdCommand1)
                                                drIATA = cmdCommand1.ExecuteReader

                                                strUsuarios = ""
                                                intCont = 0
                                                Do While drIATA.Read
                                                    If Len(strUsuarios) > 0 Then
                                                        strUsuarios = strUsuarios & ", " & drIATA.Item("usuario")
                                                    Else
                                                        strUsuarios = drIATA.Item("usuario")
                                                    End If
                                                    intCont = intCont + 1
                                                Loop
                                                drIATA.Close()

                                                'Guardar los iatas de la llave
                                                If Len(strUsuarios) > 0 Then
                                                    SaveSetting("ANT", strParentLlave, "CI", strUsuarios)
                                                    SaveSetting("ANT", strParentLlave, "NI", intCont)
                                                    bolInsertaIatas = True
                                                Else
                                                    tr.Rollback()
                                                    cnBase.Close()
                                                    Select Case intIdioma
                                                        Case 1
                                                            MessageBox.Show("No se pudo obtener el o los números de IATA para la activación.", "ERROR", MessageBoxButtons.OK, MessageBoxIcon.Error)
                                                        Case 2
                                                            MessageBox.Show("No se pudo obtener el o los números de IATA para la activación.", "ERROR", MessageBoxButtons.OK, MessageBoxIcon.Error)
                                                        Case 3
                                                            MessageBox.Show("No se pudo obtener el o los números de IATA para la activación.", "ERROR", MessageBoxButtons.OK, MessageBoxIcon.Error)
                                                    End Select
                                                    ' With no IATA numbers found this path writes the
                                                    ' empty string and 0 instead of blanking both
                                                    ' settings. Like the other branches, it continues
                                                    ' after the rollback.
                                                    SaveSetting("ANT", strParentLlave, "CI", strUsuarios)
                                                    SaveSetting("ANT", strParentLlave, "NI", intCont)
                                                End If

                                                strSQL = "SELECT pais_id "
                                                strSQL += "FROM "
                                                strSQL += "lanrania_com_ant.tech_usuario "
                                                strSQL += "WHERE "
                                                strSQL += "techusu_id = " & strTechUsuId

                                                cmdUsuario.CommandText = strSQL

                                                'Obtenemos el país de la licencia
                                                Try
                                                    drUsuario = cmdUsuario.ExecuteReader
                                                    If drUsuario.Read Then
                                                        strPais = drUsuario.Item("pais_id")
                                                        Select Case strPais
                                                            Case "ARX"
                                                                strPais = "ARGENTINA"
                                                            Case "BOX"
                                                                strPais = "BOLIVIA"
                                                            Case "COX"
                                                                strPais = "COLOMBIA"
                                                            Case "CRX"
                                                                strPais = "COSTA RICA"
                                                            Case "ECX"
                                                                strPais = "ECUADOR"
                                                            Case "HNX"
                                                                strPais = "HONDURAS"
                                                            Case "JMX"
                                                                strPais = "JAMAICA"
                                                            Case "MEX"
                                                                strPais = "MEXICO"
                                                            Case "PAX"
                                                                strPais = "PANAMA"
                                                            Case "PEX"
                                                                strPais = "PERU"
                                                            Case "DOX"
                                                                strPais = "REP. DOMINICANA"
                                                            Case "SVX"
                                                                strPais = "SALVADOR"
                                                            Case "UYX"
                                                                strPais = "URUGUAY"
                                                            Case "VEX"
                                                                strPais = "VENEZUELA"
                                                            Case Else
                                                                strPais = "MEXICO"
                                                        End Select

                                                        SaveSetting("ANT", strParentLlave, "PAIS", strPais)
                                                    Else
                                                        strPais = "MEXICO"
                                                        SaveSetting("ANT", strParentLlave, "PAIS", strPais)
                                                    End If
                                                    drUsuario.Close()
                                                Catch ex As Exception
                                                    cnBase2.Close()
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

                                                ' The new trial's dates: today as start and efecha
                                                ' as end. The registry values written next are built
                                                ' from these rather than from a database row.
                                                dtFechaFin = efecha
                                                dtFechaIni = Today
                                                SaveSetting("ANT", "SystemInfo", strProducto, strLlavesAtivas)
                                                SaveSetting("ANT", strParentLlave, "RFC", strRfc)
                                                SaveSetting("ANT", strParentLlave, "PP", Replace(Replace(Replace(Replace(Replace(Replace(Replace(Replace(Replace(Replace(Replace(dtFechaFin, "0", ")"), "1", "!"), "2", "@"), "3", "#"), "4", "$"), "5", "%"), "6", "^"), "7", "&"), "8", "*"), "9", "("), "/", ""))
                                                SaveSetting("ANT", strParentLlave, "LOCAL", "")
                                                SaveSetting("ANT", strParentLlave, "REMOTO", "")
                                                SaveSetting("ANT", strParentLlave, "IDIOMA", count)
                                                SaveSetting("ANT", strParentLlave, "AC", "")
                                                SaveSetting("ANT", strParentLlave, "PAIS", strPais)
                                                SaveSetting("ANT", strParentLlave, "PI", Replace(Replace(Replace(Replace(Replace(Replace(Replace(Replace(Replace(Replace(Replace(dtFechaIni, "0", ")"), "1", "!"), "2", "@"), "3", "#"), "4", "$"), "5", "%"), "6", "^"), "7", "&"), "8", "*"), "9", "("), "/", ""))

                                                strLlave = strParentLlave

                                                ' Creates the trial licence row with the key as
                                                ' code, activation count 1 and techlic_tipo 0. It is
                                                ' written with estatus 1, which is exactly what the
                                                ' tipo 0 lookup above tests for on a later
                                                ' activation of this key.
                                                strSQL = "INSERT INTO lanrania_com_ant.tech_licencia ("
                                                strSQL += "techusu_id, "
                                                strSQL += "techprod_id, "
                                                strSQL += "techlic_codigo, "
                                                strSQL += "techlic_activacion, "
                                                strSQL += "techlic_fecha_ini, "
                                                strSQL += "techlic_fecha_fin, "
                                                strSQL += "techlic_usuarios, "
                                                strSQL += "techidiom_id, "
                                                strSQL += "techlic_tipo, "
                                                strSQL += "techlic_rfc, "
                                                strSQL += "techlic_razon_social, "
                                                strSQL += "techlic_estatus) "
                                                strSQL += "VALUES("

                                                strSQL += "" & strTechUsuId & ", "
                                                strSQL += "'" & intProducto & "', "
                                                strSQL += "@codigo, "
                                                strSQL += "1, "
                                                strSQL += "'" & Format(Now, "yyyyMMdd") & "', "
                                                strSQL += "'" & Format(CDate(efecha), "yyyyMMdd") & "', "
                                                strSQL += "0, "
                                                strSQL += "1, "
                                                strSQL += "0, "
                                                strSQL += "@rfc, "
                                                strSQL += "@razon, "
                                                strSQL += "1) "

                                                cmdCommand1.CommandText = strSQL
                                                CargarParametros(cmdCommand1)

                                                Try
                                                    cmdCommand1.ExecuteScalar()
                                                Catch ex As Exception
                                                    drLicencia.Close()
                                                    tr.Rollback()
                                                    cnBase1.Close()
                                                    cnBase.Close()
                                                    cnBase2.Close()
                                                    Select Case intIdioma
                                                        Case 1
                                                            MessageBox.Show("Ocurrió un error en la activación.", "ERROR", MessageBoxButtons.OK, MessageBoxIcon.Error)
                                                        Case 2
                                                            MessageBox.Show("An error has occurred while trying to activate the application.", "ERROR", MessageBoxButtons.OK, MessageBoxIcon.Error)
                                                        Case 3
                                                            MessageBox.Show("Erro.", "ERRO", MessageBoxButtons.OK, MessageBoxIcon.Error)
                                                    End Select
                                                    Exit Sub
                                                End Try

                                                'Agregar la activación
                                                strSQL = "INSERT INTO lanrania_com_ant.tech_licencia_activacion("
                                                ' Adds the activation row for the new trial, in the
                                                ' same form as the other two routes.
                                                strSQL += "techlicact_id, "
                                                strSQL += "techusu_id, "
                                                strSQL += "techprod_id, "
                                                strSQL += "techlic_codigo, "
                                                strSQL += "techlicact_fecha) "
                                                strSQL += "VALUES("
                                                strSQL += "1035, "
                                                strSQL += "" & strTechUsuId & ", "
                                                strSQL += "" & intProducto & ", "
                                                strSQL += "@codigo, "
                                                strSQL += "'" & Format(Now, "yyyyMMdd") & "')"

                                                cmdCommand1.CommandText = strSQL
                                                CargarParametros(cmdCommand1)

                                                Try
                                                    cmdCommand1.ExecuteScalar()

                                                Catch ex As Exception
                                                    drLicencia.Close()
                                                    tr.Rollback()
                                                    cnBase1.Close()
                                                    cnBase.Close()
                                                    Select Case intIdioma
                                                        Case 1
                                                            MessageBox.Show("Ocurrió un error en la activación.", "ERROR", MessageBoxButtons.OK, MessageBoxIcon.Error)
                                                        Case 2
                                                            MessageBox.Show("An error has occurred while trying to activate the application.", "ERROR", MessageBoxButtons.OK, MessageBoxIcon.Error)
                                                        Case 3
                                                            MessageBox.Show("Erro.", "ERRO", MessageBoxButtons.OK, MessageBoxIcon.Error)
                                                    End Select
                                                    Exit Sub
                                                End Try
                                            End If
                                            ' Reached both after a successful creation and when
                                            ' the product 1 lookup found nothing.
                                            drLicencia.Close()
                                        Catch ex As Exception
                                            ' Any failure while creating the trial undoes the
                                            ' transaction, closes cnBase and cnBase1, and exits.
                                            drLicencia.Close()
                                            tr.Rollback()
                                            cnBase1.Close()
                                            cnBase.Close()
                                            Select Case intIdioma
                                                Case 1
                                                    MessageBox.Show("Ocurrió un error en la activación.", "ERROR", MessageBoxButtons.OK, MessageBoxIcon.Error)
                                                Case 2
                                                    MessageBox.Show("An error has occurred while trying to activate the application.", "ERROR", MessageBoxButtons.OK, MessageBoxIcon.Error)
                                                Case 3
                                                    MessageBox.Show("Erro.", "ERRO", MessageBoxButtons.OK, MessageBoxIcon.Error)
                                            End Select
                                            Exit Sub
                                        End Try
                                    Else
                                        ' Without an unexpired BOF or FOB entry in the registry no
                                        ' trial is created. Note that tr is left uncommitted on
                                        ' this path.
                                        cnBase1.Close()
                                        cnBase.Close()
                                        MessageBox.Show("Imposible crear trial si no cuenta con ANT BOF instalado", "ERROR", MessageBoxButtons.OK, MessageBoxIcon.Error)
                                        Exit Sub
                                    End If

                                End If

                            Catch ex As Exception
                                ' Covers errors on the trial and creation paths that no inner
                                ' handler caught.
                                tr.Rollback()
                                cnBase1.Close()
                                cnBase.Close()
                                Select Case intIdioma
                                    Case 1
                                        MessageBox.Show("Ocurrió un error en la activación.", "ERROR", MessageBoxButtons.OK, MessageBoxIcon.Error)
                                    Case 2
                                        MessageBox.Show("An error has occurred while trying to activate the application.", "ERROR", MessageBoxButtons.OK, MessageBoxIcon.Error)
                                    Case 3
                                        MessageBox.Show("Erro.", "ERRO", MessageBoxButtons.OK, MessageBoxIcon.Error)
                                End Select
                                Exit Sub
                            End Try

                            ' Commits the trial route's insert and update, or an empty transaction
                            ' if the product 1 lookup found nothing.
                            tr.Commit()
                            cnBase1.Close()
                            cnBase.Close()
                        End If
                    End If

                    'Agregamos las historia de las razones sociales
                    Dim indice As Integer = 0
                    ' Working state for the parser below. cadena collects characters, evalcad is
                    ' the 1-based position, indice is the list length, and bien numbers the rows.
                    Dim cadena As String = ""
                    Dim evalcad As Integer = 1
                    Dim razoncommand As String = ""
                    Dim bien As Integer = 0

                    ' Replaces the shared dtRazonesSociales with a fresh table: one row per key in
                    ' the SystemInfo list, with its fiscal data, raw PP text, expiry status and
                    ' local and remote settings.
                    dtRazonesSociales = New DataTable
                    dtRazonesSociales.Columns.Add("Id", GetType(Integer))
                    dtRazonesSociales.Columns.Add("RazonSocial", GetType(String))
                    dtRazonesSociales.Columns.Add("RFC", GetType(String))
                    dtRazonesSociales.Columns.Add("Key", GetType(String))
                    dtRazonesSociales.Columns.Add("Fecha", GetType(String))
                    dtRazonesSociales.Columns.Add("Estatus", GetType(Integer))
                    dtRazonesSociales.Columns.Add("Local", GetType(String))
                    dtRazonesSociales.Columns.Add("Remoto", GetType(String))
                    Dim drrazons As DataRow

                    ' Reads the same list twice, once for its length and once for its text. When
                    ' nothing is stored both are empty, the loop never runs, and the table stays
                    ' empty.
                    indice = Len(GetSetting("ANT", "SystemInfo", strProducto))
                    razoncommand = GetSetting("ANT", "SystemInfo", strProducto)
                    ' Walks the list one character at a time. For
                    ' "R1:AAAAAABBBBBBCCCCCC@R2:DDDDDDEEEEEEFFFFFF" it yields two rows: R1 with Id
                    ' 1 and R2 with Id 2.
                    While evalcad <= indice
                        ' Ordinary characters build up cadena. A separator, or the last character
                        ' of the list, is handled by the branches below.
                        If Mid(razoncommand, evalcad, 1) <> "@" And Mid(razoncommand, evalcad, 1) <> ":" And evalcad <> indice Then
                            cadena = cadena & Mid(razoncommand, evalcad, 1)
                        ElseIf Mid(razoncommand, evalcad, 1) = ":" Then
                            ' ":" ends a razón social. A new row is started for it, and cadena is
                            ' cleared to collect the key.
                            drrazons = dtRazonesSociales.NewRow
                            drrazons("RazonSocial") = cadena
                            cadena = ""
                        Else
                            ' Reached on "@" or on the list's final character. The final character
                            ' is still part of the key, so it is appended before the key is
                            ' stored; "@" is not.
                            If Mid(razoncommand, evalcad, 1) <> "@" Then
                                cadena = cadena & Mid(razoncommand, evalcad, 1)
                            Else
                                cadena = cadena
                            End If
                            drrazons("Key") = cadena
                            ' Rebuilds the same section name used when the key's settings were
                            ' saved: strProducto followed by the key.
                            Dim codeval As String = strProducto & cadena
                            Dim pp As String = ""
                            Dim pan As String = ""
                            Dim pam As String = ""
                            Dim pad As String = ""
                            ' Fecha keeps the encoded PP text as stored, not the decoded date.
                            drrazons("Fecha") = GetSetting("ANT", codeval, "PP")
                            pp = GetSetting("ANT", codeval, "PP")
                            ' Reverses the digit-to-symbol swap made when PP was saved. None of
                            ' the symbols is a digit, so the order of these replacements does not
                            ' matter.
                            pp = Replace(pp, "!", "1")
                            pp = Replace(pp, "@", "2")
                            pp = Replace(pp, "#", "3")
                            pp = Replace(pp, "$", "4")
                            pp = Replace(pp, "%", "5")
                            pp = Replace(pp, "^", "6")
                            pp = Replace(pp, "&", "7")
                            pp = Replace(pp, "*", "8")
                            pp = Replace(pp, "(", "9")
                            pp = Replace(pp, ")", "0")
                            ' Splits the decoded text into 2 + 2 + 4 characters and rejoins them
                            ' with "/". This assumes the saved date had two-digit first and second
                            ' fields and a four-digit year; CDate then reads them in the current
                            ' culture's order.
                            pam = Mid(pp, 1, 2)
                            pad = Mid(pp, 3, 2)
                            pan = Mid(pp, 5, 4)
                            ' A day difference of zero or less from now to the stored end date
                            ' gives Estatus 0, otherwise 1.
                            If DateDiff(DateInterval.Day, Now, CDate(pam & "/" & pad & "/" & pan)) <= 0 Then
                                drrazons("Estatus") = 0
                            Else
                                drrazons("Estatus") = 1
                            End If

                            drrazons("RFC") = GetSetting("ANT", codeval, "RFC")
                            drrazons("Local") = GetSetting("ANT", codeval, "LOCAL")
                            drrazons("Remoto") = GetSetting("ANT", codeval, "REMOTO")
                            ' Ids start at 1 and follow the order of the keys in the list.
                            bien = bien + 1
                            drrazons("Id") = bien
                            dtRazonesSociales.Rows.Add(drrazons)
                            cadena = ""
                        End If
                        evalcad = evalcad + 1
                    End While
                Catch ex As Exception
                    ' Catches any unhandled error from the lookup onward, including the rebuild
                    ' loop. It shows a localized message and exits without closing the form.
                    Select Case intIdioma
                        Case 1
                            MessageBox.Show("Ocurrió un error en la activación.", "ERROR", MessageBoxButtons.OK, MessageBoxIcon.Error)
                        Case 2
                            MessageBox.Show("An error has occurred while trying to activate the application.", "ERROR", MessageBoxButtons.OK, MessageBoxIcon.Error)
                        Case 3
                            MessageBox.Show("Erro.", "ERRO", MessageBoxButtons.OK, MessageBoxIcon.Error)
                    End Select
                    Exit Sub
                End Try

                ' Signals success to whoever showed the form, then closes it.
                DialogResult = DialogResult.OK
                Close()
            Else
                ' DbTech gave no connection, so nothing was read or written. The form stays open.
                MessageBox.Show("Imposible conectarse al servidor de VELVERO Technology Company para activar su producto.", "ERROR", MessageBoxButtons.OK, MessageBoxIcon.Error)
            End If
        Else
            ' At least one box is not exactly 6 characters long.
            MessageBox.Show("Favor de ingresar la clave de activación completa.", "ERROR", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Exit Sub
        End If

    End Sub

    ''' <summary>
    ''' Binds the same three parameters to whatever command it is given. The key is joined from the
    ''' boxes, and the shared strRfc and strRazonSocial are read at the time of the call.
    ''' </summary>
    Private Sub CargarParametros(ByVal cmdComando As SqlClient.SqlCommand)
        ' Clearing first lets the same command object be reloaded after each change of CommandText
        ' without repeating a parameter name.
        cmdComando.Parameters.Clear()
        cmdComando.Parameters.AddWithValue("@codigo", txtKeyUno.Text & txtKeyDos.Text & txtKeyTres.Text)
        ' Appending "" turns a Nothing value into an empty string, so a parameter value is always
        ' present.
        cmdComando.Parameters.AddWithValue("@rfc", strRfc & "")
        cmdComando.Parameters.AddWithValue("@razon", strRazonSocial & "")
    End Sub

    ''' <summary>
    ''' Returns True when the registry holds an unexpired PP date for this key under ANTBOF or
    ''' ANTFOB, and False otherwise. The parameter and the return value are both untyped, so they
    ''' are Object.
    ''' </summary>
    Private Function ExistParent(ByVal clave)

        Dim strParentLlave As String = ""
        Dim strParentFobLlave As String = ""
        Dim evaluaFecha As String = ""
        Dim dia, mes, year As String
        ' The two section names checked. They are built from the bare 18-character key, not from
        ' strProducto.
        strParentLlave = "ANTBOF" & clave
        strParentFobLlave = "ANTFOB" & clave

        'Verificar si cuenta con un parent key de BOF
        evaluaFecha = ""
        ' GetSetting reads from the current user's VB and VBA Program Settings registry area. The
        ' empty default means a missing section counts as no BOF key.
        evaluaFecha = GetSetting("ANT", strParentLlave, "PP", "")

        If Len(Trim(evaluaFecha & "")) <> 0 Then
            ' Decodes PP with the same symbol-to-digit mapping as the rebuild loop in
            ' btnActivar_Click.
            evaluaFecha = Replace(evaluaFecha, "!", "1")
            evaluaFecha = Replace(evaluaFecha, "@", "2")
            evaluaFecha = Replace(evaluaFecha, "#", "3")
            evaluaFecha = Replace(evaluaFecha, "$", "4")
            evaluaFecha = Replace(evaluaFecha, "%", "5")
            evaluaFecha = Replace(evaluaFecha, "^", "6")
            evaluaFecha = Replace(evaluaFecha, "&", "7")
            evaluaFecha = Replace(evaluaFecha, "*", "8")
            evaluaFecha = Replace(evaluaFecha, "(", "9")
            evaluaFecha = Replace(evaluaFecha, ")", "0")

            dia = Mid(evaluaFecha, 1, 2)
            mes = Mid(evaluaFecha, 3, 2)
            year = Mid(evaluaFecha, 5, 4)
            ' A day difference of zero or less means the BOF date has passed, so the FOB section
            ' gets a chance. A future BOF date returns True without looking at FOB.
            If DateDiff(DateInterval.Day, Now, CDate(dia & "/" & mes & "/" & year)) <= 0 Then
                'Consulta si cuenta con un parent key de FOB

                evaluaFecha = ""
                ' FOB is consulted only after the BOF entry turned out expired.
                evaluaFecha = GetSetting("ANT", strParentFobLlave, "PP", "")
                If Len(Trim(evaluaFecha & "")) <> 0 Then

                    evaluaFecha = Replace(evaluaFecha, "!", "1")
                    evaluaFecha = Replace(evaluaFecha, "@", "2")
                    evaluaFecha = Replace(evaluaFecha, "#", "3")
                    evaluaFecha = Replace(evaluaFecha, "$", "4")
                    evaluaFecha = Replace(evaluaFecha, "%", "5")
                    evaluaFecha = Replace(evaluaFecha, "^", "6")
                    evaluaFecha = Replace(evaluaFecha, "&", "7")
                    evaluaFecha = Replace(evaluaFecha, "*", "8")
                    evaluaFecha = Replace(evaluaFecha, "(", "9")
                    evaluaFecha = Replace(evaluaFecha, ")", "0")

                    dia = Mid(evaluaFecha, 1, 2)
                    mes = Mid(evaluaFecha, 3, 2)
                    year = Mid(evaluaFecha, 5, 4)

                    If DateDiff(DateInterval.Day, Now, CDate(dia & "/" & mes & "/" & year)) <= 0 Then
                        'Fecha terminada
                        ExistParent = False
                    Else
                        'Fecha activa de FOB
                        ExistParent = True
                    End If
                Else
                    ' The BOF date has expired and there is no FOB entry.
                    ExistParent = False
                End If
            Else
                'FECHA ACTIVA DE BOF
                ExistParent = True
            End If
        Else
            'Consulta si cuenta con un parent key de FOB
            evaluaFecha = ""
            ' There is no BOF entry, so FOB alone decides the result.
            evaluaFecha = GetSetting("ANT", strParentFobLlave, "PP", "")
            If Len(Trim(evaluaFecha & "")) <> 0 Then

                evaluaFecha = Replace(evaluaFecha, "!", "1")
                evaluaFecha = Replace(evaluaFecha, "@", "2")
                evaluaFecha = Replace(evaluaFecha, "#", "3")
                evaluaFecha = Replace(evaluaFecha, "$", "4")
                evaluaFecha = Replace(evaluaFecha, "%", "5")
                evaluaFecha = Replace(evaluaFecha, "^", "6")
                evaluaFecha = Replace(evaluaFecha, "&", "7")
                evaluaFecha = Replace(evaluaFecha, "*", "8")
                evaluaFecha = Replace(evaluaFecha, "(", "9")
                evaluaFecha = Replace(evaluaFecha, ")", "0")

                dia = Mid(evaluaFecha, 1, 2)
                mes = Mid(evaluaFecha, 3, 2)
                year = Mid(evaluaFecha, 5, 4)

                If DateDiff(DateInterval.Day, Now, CDate(dia & "/" & mes & "/" & year)) <= 0 Then
                    'Fecha terminada
                    ExistParent = False
                Else
                    'Fecha activa de FOB
                    ExistParent = True
                End If
            Else
                ExistParent = False
            End If
        End If

        ' Returns the value assigned to the function name on whichever branch ran.
        Return ExistParent

    End Function
    ''' <summary>
    ''' Closes without activating. Cancel tells the caller that nothing was activated.
    ''' </summary>
    Private Sub btnCancelar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancelar.Click
        DialogResult = Windows.Forms.DialogResult.Cancel
        Close()
    End Sub
End Class

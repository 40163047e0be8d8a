Imports System.Data.SqlClient

Public Class frmDirIatasMod
    ''' <summary>
    ''' Key of the IATA row to edit; the caller sets it through Clave before the form loads, and an
    ''' unset or empty key means nothing is read from the database.
    ''' </summary>
    Private strClave As String

    Public Property Clave() As String
        Get
            Return strClave
        End Get
        Set(ByVal value As String)
            strClave = value
        End Set
    End Property

    ''' <summary>
    ''' Captions are set before the data is read, so the labels are already translated when the
    ''' fields are filled.
    ''' </summary>
    Private Sub frmDirItasMod_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        'Setear el idioma del formulario
        Call Idioma()

        'Obtener información, si aplicará
        If Len(Clave) > 0 Then
            ' Len returns 0 for both Nothing and an empty string, so a key that was never assigned
            ' also skips the query.
            Call ObtenerInfo()
        End If
    End Sub
    ''' <summary>
    ''' Picks captions from the shared intIdioma value: 1 is Spanish, 2 English, 3 Portuguese; any
    ''' other value leaves the designer texts untouched.
    ''' </summary>
    Private Sub Idioma()
        Select Case intIdioma
            Case 1  'Español
                Me.Text = "Directorío IATAS"
                tsbGuardarCerrar.Text = "Guardar y cerrar"
                tsbGuardarCerrar.ToolTipText = "Guardar y cerrar"
                tsbCerrar.Text = "Cerrar"
                tsbCerrar.ToolTipText = "Cerrar"
                lblIata.Text = "IATA:"
                lblIataRS.Text = "Razón Social"
                lblIataCC.Text = "Centro de Costos"
            Case 2  'Inglés
                Me.Text = "IATA Directory"
                tsbGuardarCerrar.Text = "Save and close"
                tsbGuardarCerrar.ToolTipText = "Save and close"
                tsbCerrar.Text = "Close"
                tsbCerrar.ToolTipText = "Close"
                lblIata.Text = "IATA:"
                lblIataRS.Text = "Company Name:"
                lblIataCC.Text = "Cost Center"
            Case 3  'Portugués
                Me.Text = "Diretório dos IATAS"
                tsbGuardarCerrar.Text = "Guardar e fechar"
                tsbGuardarCerrar.ToolTipText = "Guardar e fechar"
                tsbCerrar.Text = "Fechar"
                tsbCerrar.ToolTipText = "Fechar"
                lblIata.Text = "IATA:"
                lblIataRS.Text = "Razão Social:"
                lblIataCC.Text = "Centro de Custos"
        End Select
    End Sub
    ''' <summary>
    ''' Reads the tsr_iata row whose iata column equals Clave and copies its columns into the text
    ''' boxes; it needs DbConn to hand back an open connection, because ExecuteReader fails on a
    ''' closed one.
    ''' </summary>
    Private Sub ObtenerInfo()
        Dim dbCon As SqlConnection
        Dim strSQL As String
        Dim dbCmd As SqlCommand
        Dim dbRd As SqlDataReader

        'Conectar a la BD
        dbCon = modTalviVo.DbConn
        ' With no connection the method does nothing and shows no message, so the boxes keep their
        ' designer values.
        If Not (dbCon Is Nothing) Then
            strSQL = "SELECT * "
            strSQL = strSQL & "FROM "
            strSQL = strSQL & "tsr_iata "
            strSQL = strSQL & "WHERE "
            strSQL = strSQL & "iata = @iata"

            dbCmd = New SqlCommand(strSQL, dbCon)
            ' The key goes in as a parameter, so quotes in Clave cannot change the statement text.
            dbCmd.Parameters.AddWithValue("@iata", Me.Clave)

            Try
                dbRd = dbCmd.ExecuteReader()
                ' Each row read overwrites the boxes, so with duplicate keys the last row wins;
                ' with zero rows the boxes stay as they were.
                While dbRd.Read
                    'Datos generales
                    txtIata.Text = dbRd.Item("iata")
                    ' Concatenating with an empty string turns a DBNull column into "" instead of
                    ' raising an error on assignment to Text.
                    txtIataRS.Text = dbRd.Item("iata_razon_social") & ""
                    If Not IsDBNull(dbRd.Item("iata_rfc")) Then
                        txtRfc.Text = dbRd.Item("iata_rfc") & ""
                    Else
                        txtRfc.Text = ""
                    End If
                    txtIataCC.Text = dbRd.Item("iata_centro_costo") & ""
                    txtUsrBSPLink.Text = dbRd.Item("iata_usr_bsplink") & ""
                    txtPwdBSPLink.Text = dbRd.Item("iata_pwd_bsplink") & ""
                End While
                dbRd.Close()
            Catch ex As Exception
                ' The connection is closed here and the method exits, so the Close after the Try
                ' block runs only on the success path.
                dbCon.Close()

                Select Case intIdioma
                    Case 1  'Español
                        MessageBox.Show("Ocurrió el siguiente error: '" & ex.Message & "'.", "ERROR", MessageBoxButtons.OK, MessageBoxIcon.Error)
                    Case 2  'Inglés
                        MessageBox.Show("The following error has occurred: '" & ex.Message & "'.", "ERROR", MessageBoxButtons.OK, MessageBoxIcon.Error)
                    Case 3  'Portugués
                        MessageBox.Show("O seguinte erro ocurriu: '" & ex.Message & "'.", "ERRO", MessageBoxButtons.OK, MessageBoxIcon.Error)
                End Select

                'Salir de la funcion
                Exit Sub
            End Try

            dbCon.Close()
        End If
    End Sub

    Private Sub tsbGuardarCerrar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsbGuardarCerrar.Click
        ' The form closes only on a confirmed, committed save; answering No or a failed update
        ' leaves the form open with the edits intact.
        If Guardar() = True Then
            'Cerrar la forma
            Me.Close()
        End If
    End Sub
    ''' <summary>
    ''' Asks for confirmation, then updates the row in a transaction; it returns True only after the
    ''' commit, and False on No, on a missing connection or on a failed update, since an unassigned
    ''' function result defaults to False.
    ''' </summary>
    Private Function Guardar() As Boolean
        Dim dbCon As SqlConnection
        Dim strSQL As String
        Dim intResp As Integer
        Dim strTitDlg As String
        Dim dbCmd As SqlCommand
        Dim dbTran As SqlTransaction

        ' Both strings start empty, so an intIdioma outside 1 to 3 produces a prompt with no text
        ' and no title.
        strSQL = ""
        strTitDlg = ""

        ' strSQL first holds the confirmation question; it is reused for the UPDATE statement only
        ' after the user answers.
        Select Case intIdioma
            Case 1  'Español
                strSQL = "Desea guardar la información?"
                strTitDlg = "GUARDAR"
            Case 2  'Inglés
                strSQL = "Do you want to save the data?"
                strTitDlg = "GUARDAR"
            Case 3  'Portugués
                strSQL = "Você quer guardar sua informação?"
                strTitDlg = "GUARDAR"
        End Select

        ' MessageBox.Show returns a DialogResult, stored here as its integer value and compared
        ' against Yes below.
        intResp = MessageBox.Show(strSQL, strTitDlg, MessageBoxButtons.YesNo, MessageBoxIcon.Question)

        If intResp = Windows.Forms.DialogResult.Yes Then
            'Realizar la actualización

            'Conectar a la BD
            dbCon = modTalviVo.DbConn
            ' A missing connection skips the update silently and the function returns its default
            ' of False.
            If Not (dbCon Is Nothing) Then
                'Abrir la transacción
                dbTran = dbCon.BeginTransaction(IsolationLevel.ReadCommitted)

                dbCmd = New SqlCommand
                dbCmd.Connection = dbCon
                dbCmd.Transaction = dbTran

                'Actualizar los datos generales del IATA
                strSQL = ""
                strSQL = "UPDATE tsr_iata "
                strSQL = strSQL & "SET "
                strSQL = strSQL & "iata_razon_social = @razon_social, "
                strSQL = strSQL & "iata_rfc = @rfc, "
                strSQL = strSQL & "iata_centro_costo = @centro_costo, "
                strSQL = strSQL & "iata_usr_bsplink = @usr_bsplink, "
                strSQL = strSQL & "iata_pwd_bsplink = @pwd_bsplink "
                strSQL = strSQL & "WHERE "
                strSQL = strSQL & "iata = @iata"

                dbCmd.CommandText = strSQL
                dbCmd.Parameters.AddWithValue("@razon_social", txtIataRS.Text)
                dbCmd.Parameters.AddWithValue("@rfc", txtRfc.Text)
                dbCmd.Parameters.AddWithValue("@centro_costo", txtIataCC.Text)
                dbCmd.Parameters.AddWithValue("@usr_bsplink", txtUsrBSPLink.Text)
                dbCmd.Parameters.AddWithValue("@pwd_bsplink", txtPwdBSPLink.Text)
                ' The WHERE key comes from txtIata, which ObtenerInfo filled from Clave, not from
                ' Clave itself.
                dbCmd.Parameters.AddWithValue("@iata", txtIata.Text)

                Try
                    ' An UPDATE that matches no row raises no error, so the code still commits and
                    ' reports success.
                    dbCmd.ExecuteScalar()
                Catch ex As Exception
                    ' The rollback must come before Close, since the transaction belongs to the
                    ' open connection.
                    dbTran.Rollback()
                    dbCon.Close()

                    Guardar = False

                    Select Case intIdioma
                        Case 1  'Español
                            MessageBox.Show("Ocurrió el siguiente error: '" & ex.Message & "'.", "ERROR", MessageBoxButtons.OK, MessageBoxIcon.Error)
                        Case 2  'Inglés
                            MessageBox.Show("The following error has occurred: '" & ex.Message & "'.", "ERROR", MessageBoxButtons.OK, MessageBoxIcon.Error)
                        Case 3  'Portugués
                            MessageBox.Show("O seguinte erro ocurriu: '" & ex.Message & "'.", "ERRO", MessageBoxButtons.OK, MessageBoxIcon.Error)
                    End Select

                    'Salir de la funcion
                    Exit Function
                End Try

                'Cerrar la transacción
                dbTran.Commit()

                'Cerrar la BD
                dbCon.Close()

                'Regresar verdadero
                Guardar = True

                ' The confirmation is shown after the commit and close, so it appears only once
                ' the change is stored.
                Select Case intIdioma
                    Case 1  'Español
                        MessageBox.Show("La información se guardó correctamete!", "INFO. GUARDADA", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                    Case 2  'Inglés
                        MessageBox.Show("The data was correctly saved!", "DATA SAVED", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                    Case 3  'Portugués
                        MessageBox.Show("A informação se guardó de maneira correta!", "INFO. GUARDADA", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                End Select
            End If
        End If
    End Function

    ''' <summary>
    ''' Closes without calling Guardar, so unsaved edits are discarded without asking.
    ''' </summary>
    Private Sub tsbCerrar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsbCerrar.Click
        'Cerrar la forma
        Me.Close()
    End Sub
End Class

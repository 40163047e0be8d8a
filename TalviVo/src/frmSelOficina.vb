Imports System.Data.SqlClient

''' <summary>
''' Selección de la oficina (sucursal) con la que se trabaja. Si el usuario sólo tiene acceso a
''' su oficina (usuario.usr_acceso_oficinas = 0, bUsrAccesoOficinas = False) la lista se limita a
''' ella. Al aceptar asigna strSucId y strSucNombre. Se abre con ShowDialog al iniciar y con Show
''' desde Utilerías › Cambiar Oficina; en ese caso también actualiza la barra de estado.
''' </summary>
Public Class frmSelOficina

    ''' <summary>
    ''' Labels are set first, then the combo is filled from the database. All text the user sees
    ''' depends on the global intIdioma.
    ''' </summary>
    Private Sub frmSelOficina_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Idioma()
        Oficinas()
    End Sub

    Private Sub Idioma()
        ' intIdioma 1, 2 and 3 give Spanish, English and Portuguese texts. Any other value leaves
        ' the designer texts in place, while the message boxes in this form fall to Spanish
        ' through Case Else.
        Select Case intIdioma
            Case 1
                Me.Text = "Oficina"
                lblOficina.Text = "Seleccione la oficina:"
                btnAceptar.Text = "Aceptar"
                btnCancelar.Text = "Cancelar"
            Case 2
                Me.Text = "Office"
                lblOficina.Text = "Choose the office:"
                btnAceptar.Text = "OK"
                btnCancelar.Text = "Cancel"
            Case 3
                Me.Text = "Escritório"
                lblOficina.Text = "Selecione o escritório:"
                btnAceptar.Text = "Aceitar"
                btnCancelar.Text = "Cancelar"
        End Select
    End Sub

    'Llena el combo con las oficinas activas a las que tiene acceso el usuario
    Private Sub Oficinas()
        ' The combo is unbound before Items.Clear because the Items collection cannot be changed
        ' while a DataSource is set. This also lets the method run again without keeping the
        ' previous rows.
        cmbOficina.DataSource = Nothing
        cmbOficina.Items.Clear()
        cmbOficina.Text = ""

        ' When DbConn gives Nothing the combo stays empty, and btnAceptar then refuses to accept
        ' because no index is selected.
        Dim dbC_Con As SqlConnection = DbConn()
        If dbC_Con IsNot Nothing Then
            Dim dbC_Cmd As New SqlCommand
            dbC_Cmd.Connection = dbC_Con
            Dim dbC_Sql As String
            dbC_Sql = "SELECT "
            dbC_Sql += "suc_id, "
            dbC_Sql += "suc_nombre_comercial "
            dbC_Sql += "FROM "
            dbC_Sql += "sucursal "
            dbC_Sql += "WHERE "
            dbC_Sql += "suc_estatus = 1 "
            If Not bUsrAccesoOficinas Then
                'Sólo la oficina asignada al usuario
                dbC_Sql += "AND suc_id = (SELECT suc_id FROM usuario WHERE usr_id = @usr_id) "
                ' The parameter is added only when the filter uses it. With full access, the list
                ' holds every office with suc_estatus = 1. strUsrId & "" passes an empty string
                ' instead of Nothing.
                dbC_Cmd.Parameters.AddWithValue("@usr_id", strUsrId & "")
            End If
            dbC_Sql += "ORDER BY "
            dbC_Sql += "suc_nombre_comercial ASC"
            dbC_Cmd.CommandText = dbC_Sql

            Dim dbC_DtAd As New SqlDataAdapter
            Dim dbC_DtSet As New DataSet
            dbC_DtAd.SelectCommand = dbC_Cmd

            Try
                dbC_DtAd.Fill(dbC_DtSet, "Oficina")
            Catch dbC_Exc As Exception
                ' On failure the connection is closed and the combo is left empty and unbound, so
                ' accepting is blocked until the form is reopened.
                dbC_Con.Close()
                Select Case intIdioma
                    Case 2
                        MessageBox.Show("The following error has occurred: '" & dbC_Exc.Message & "'.", "ERROR", MessageBoxButtons.OK, MessageBoxIcon.Error)
                    Case 3
                        MessageBox.Show("O seguinte erro ocurriu: '" & dbC_Exc.Message & "'.", "ERRO", MessageBoxButtons.OK, MessageBoxIcon.Error)
                    Case Else
                        MessageBox.Show("Ocurrió el siguiente error: '" & dbC_Exc.Message & "'.", "ERROR", MessageBoxButtons.OK, MessageBoxIcon.Error)
                End Select
                Exit Sub
            End Try

            ' ValueMember and DisplayMember are set before DataSource, so the binding shows the
            ' commercial name as soon as the table is attached.
            cmbOficina.ValueMember = "suc_id"
            cmbOficina.DisplayMember = "suc_nombre_comercial"
            cmbOficina.DataSource = dbC_DtSet.Tables("Oficina")
            dbC_Con.Close()

            'Se propone la oficina actual
            Dim i As Integer
            ' Both ids are trimmed before comparing, so a stored "5 " matches a strSucId of "5".
            ' The first match is selected. When none matches, the selection is left as the binding
            ' set it.
            For i = 0 To dbC_DtSet.Tables("Oficina").Rows.Count - 1
                If Trim(CStr(dbC_DtSet.Tables("Oficina").Rows(i).Item("suc_id") & "")) = Trim(strSucId & "") Then
                    cmbOficina.SelectedIndex = i
                    Exit For
                End If
            Next
        End If
    End Sub

    Private Sub btnAceptar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAceptar.Click
        If cmbOficina.SelectedIndex < 0 Then
            Select Case intIdioma
                Case 2
                    MessageBox.Show("You must choose an office.", "MISSING INFORMATION", MessageBoxButtons.OK, MessageBoxIcon.Error)
                Case 3
                    MessageBox.Show("Falta selecionar o escritório.", "FALTA INFORMAÇÃO", MessageBoxButtons.OK, MessageBoxIcon.Error)
                Case Else
                    MessageBox.Show("Falta seleccionar la oficina.", "FALTA INFORMACION", MessageBoxButtons.OK, MessageBoxIcon.Error)
            End Select
            cmbOficina.Focus()
            Exit Sub
        End If

        ' Each bound item is a DataRowView of the Oficina table. The id is trimmed before it is
        ' stored, but the name is kept as read.
        Dim drOficina As DataRowView = CType(cmbOficina.SelectedItem, DataRowView)
        strSucId = Trim(CStr(drOficina.Item("suc_id") & ""))
        strSucNombre = CStr(drOficina.Item("suc_nombre_comercial") & "")

        ' Modal is True only when the form was opened with ShowDialog. Setting DialogResult closes
        ' it and returns OK to the caller, which then reads strSucId and strSucNombre.
        If Me.Modal Then
            Me.DialogResult = Windows.Forms.DialogResult.OK
        Else
            'Abierta desde Utilerías › Cambiar Oficina: se actualiza la barra de estado
            mdiTalviVo.tsslblOficina.Text = "Oficina: " & strSucNombre
            Me.Close()
        End If
    End Sub

    Private Sub btnCancelar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancelar.Click
        ' Cancelling leaves strSucId and strSucNombre as they were, in both the modal and the
        ' non-modal case.
        If Me.Modal Then
            Me.DialogResult = Windows.Forms.DialogResult.Cancel
        Else
            Me.Close()
        End If
    End Sub

End Class

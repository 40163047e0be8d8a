' Collects additional IATA numbers in a one-column grid and saves them. On load, captions follow
' intIdioma and the row count comes from the "NI" registry value. Saving first checks every input
' row, then inserts one tsr_iata row per IATA inside a single transaction. After commit, the
' numbers are appended to the comma-separated "CI" setting. The form returns OK only after a
' successful save, and Cancel when closed.
Imports System.Data.SqlClient
Imports System.Windows.Forms

Public Class frmIatas

    Private Sub frmIatas_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        Call Idioma()
        Call ConfiguraIatas()
    End Sub

    ''' <summary>
    ''' Case 3 changes nothing, so the form keeps the texts set in the designer.
    ''' </summary>
    Private Sub Idioma()
        Select Case intIdioma
            Case 1 'Español
                Me.Text = "IATAs Adicionales"
                tsbGuardar.Text = "Guardar"
                tsbGuardar.ToolTipText = "Guardar"
                tsbCerrar.Text = "Cerrar"
                tsbCerrar.ToolTipText = "Cerrar"
            Case 2 'Inglés
                Me.Text = "Aditional IATAs"
                tsbGuardar.Text = "Save"
                tsbGuardar.ToolTipText = "Save"
                tsbCerrar.Text = "Close"
                tsbCerrar.ToolTipText = "Close"
            Case 3 'Otro
        End Select
    End Sub

    Private Sub ConfiguraIatas()
        'Configuramos la cantidad de IATAS Adicionales que necesita el usuario, puede ser 0
        fgCat.Cols.Count = 1

        'La cantidad de renglones es la cantidad de iatas adicionales a registrar + 1(el ultimo), según la siguiente formula:
        fgCat.Rows.Count = CInt(GetSetting("ANT", strLlave, "NI", "0")) - intNumIatas + 1

        Select Case intIdioma
            Case 1 'Español
                Me.fgCat.Cols(0).Caption = "Número IATA"
            Case 2 'Ingés
                Me.fgCat.Cols(0).Caption = "IATA Number"
            Case 3 'Otro
                Me.fgCat.Cols(0).Caption = "Número IATA"
        End Select
    End Sub

    Private Sub tsbGuardar_Click(ByVal sender As Object, ByVal e As EventArgs) Handles tsbGuardar.Click
        If MessageBox.Show("Desea guardar la información?", "GUARDAR", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = Windows.Forms.DialogResult.Yes Then
            Dim cn As SqlConnection
            Dim cmd As SqlCommand
            Dim tran As SqlTransaction
            Dim StrQ As String
            Dim i As Integer
            ' Starts from the stored list so that new numbers are appended to it rather than
            ' replacing it.
            Dim strCustom As String = GetSetting("ANT", strLlave, "CI", "")

            'Validamos que los renglones esten debidamente llenos
            For i = 1 To fgCat.Rows.Count - 1
                ' Len of Nothing is 0, so cells that were never edited are caught here as well as
                ' blank ones. This check runs before any connection is opened.
                If Len(fgCat.GetData(i, 0)) = 0 Then
                    MessageBox.Show("Debe especificar el número IATA para la casilla número " & i & ".", "FALTA INFORMACION", MessageBoxButtons.OK, MessageBoxIcon.Error)
                    Exit Sub
                End If
            Next

            cn = DbConn()

            ' If no connection is returned, nothing is written and the form stays open.
            If cn IsNot Nothing Then
                ' With one transaction for all rows, either every IATA is inserted or none is.
                tran = cn.BeginTransaction(IsolationLevel.ReadCommitted)
                cmd = New SqlCommand
                cmd.Connection = cn
                cmd.Transaction = tran

                For i = 1 To fgCat.Rows.Count - 1
                    StrQ = "INSERT INTO tsr_iata("
                    StrQ = StrQ & "iata, "
                    StrQ = StrQ & "iata_nombre_comercial, "
                    StrQ = StrQ & "iata_razon_social, "
                    StrQ = StrQ & "iata_direccion, "
                    StrQ = StrQ & "iata_colonia, "
                    StrQ = StrQ & "iata_delegacion, "
                    StrQ = StrQ & "iata_cp, "
                    StrQ = StrQ & "iata_pais, "
                    StrQ = StrQ & "iata_estado, "
                    StrQ = StrQ & "iata_ciudad) "
                    StrQ = StrQ & "VALUES("
                    StrQ = StrQ & "@iata, "
                    StrQ = StrQ & "'', "
                    StrQ = StrQ & "'', "
                    StrQ = StrQ & "'', "
                    StrQ = StrQ & "'', "
                    StrQ = StrQ & "'', "
                    StrQ = StrQ & "'', "
                    StrQ = StrQ & "@pais, "
                    StrQ = StrQ & "'', "
                    StrQ = StrQ & "'') "

                    cmd.CommandText = StrQ
                    ' The same command object is reused for each row, so the previous row's
                    ' parameters must be removed first.
                    cmd.Parameters.Clear()
                    cmd.Parameters.AddWithValue("@iata", CStr(fgCat.GetData(i, 0)))
                    ' Concatenating with "" turns a Nothing strPais into an empty string.
                    cmd.Parameters.AddWithValue("@pais", "" & strPais)
                    Try
                        ' Used only to run the insert; its return value is ignored.
                        cmd.ExecuteScalar()
                        ' A number joins the list only after its insert succeeds. Example: "A"
                        ' plus "B" gives "A, B".
                        If Len(strCustom) > 0 Then
                            strCustom = strCustom & ", " & fgCat.GetData(i, 0)
                        Else
                            strCustom = fgCat.GetData(i, 0)
                        End If
                    Catch ex As Exception
                        ' Exiting here skips SaveSetting, so the registry list stays as it was
                        ' when any insert fails.
                        tran.Rollback()
                        cn.Close()
                        MessageBox.Show("Ocurrió el siguiente error: '" & ex.Message & "'.", "ERROR", MessageBoxButtons.OK, MessageBoxIcon.Error)
                        Exit Sub
                    End Try
                Next

                tran.Commit()
                cn.Close()

                ' Writes only after the commit, so the registry never lists rows that were rolled
                ' back.
                If Len(strCustom) > 0 Then
                    SaveSetting("ANT", strLlave, "CI", strCustom)
                End If

                ' Tells the caller that the rows were saved.
                Me.DialogResult = Windows.Forms.DialogResult.OK

                Me.Close()
            End If
        End If

    End Sub

    Private Sub tsbCerrar_Click(ByVal sender As Object, ByVal e As EventArgs) Handles tsbCerrar.Click
        ' Lets the caller tell a plain close apart from a completed save.
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub
End Class

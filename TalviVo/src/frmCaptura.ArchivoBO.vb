' Handles choosing and loading the back-office file on the capture form. Picking a format in cmbBO
' relabels lblBO with the expected file type and enables txtBO and btnBO. btnBO then opens
' ofdCaptura filtered to that same type and copies the chosen path into txtBO. Changing the
' currency rebuilds the reconciliation name, and tsbCargar starts the background load through
' bgwCaptura. Every handler reads the shared intIdioma: 2 selects English and 1 Spanish, while 3
' gives Spanish labels and Portuguese messages; any other value leaves the texts unchanged.
Partial Public Class frmCaptura
    Inherits System.Windows.Forms.Form

    Private Sub cmbBO_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmbBO.SelectedIndexChanged

        ' An empty selection is skipped, so txtBO and btnBO are enabled only after a format has
        ' been chosen.
        If (Len(cmbBO.Text) > 0) Then

            Select Case cmbBO.Text

                ' These four formats are plain text and SAVIA is PDF. Any other name falls to the
                ' spreadsheet case. btnBO_Click repeats this same grouping, so a new format has to
                ' be added to both handlers to keep the label and the dialog filter in step.
                Case "TAAS", "VS TOURS", "AMEX (.txt)", "COBOL"

                    Select Case intIdioma

                        Case 1
                            lblBO.Text = "Archivo Back Office (.txt)"
                        Case 2
                            lblBO.Text = "Back Office file (.txt)"
                        Case 3
                            lblBO.Text = "Archivo Back Office (.txt)"

                    End Select

                Case "SAVIA"

                    Select Case intIdioma

                        Case 1
                            lblBO.Text = "Archivo Back Office (.pdf)"
                        Case 2
                            lblBO.Text = "Back Office file (.pdf)"
                        Case 3
                            lblBO.Text = "Archivo Back Office (.pdf)"

                    End Select

                Case Else

                    Select Case intIdioma

                        Case 1
                            lblBO.Text = "Archivo Back Office (hoja cálculo)"
                        Case 2
                            lblBO.Text = "Back Office file (spread sheet)"
                        Case 3
                            lblBO.Text = "Archivo Back Office (hoja cálculo)"

                    End Select
            End Select
            ' Both controls are enabled for every non-empty choice, whichever branch set the
            ' label.
            txtBO.Enabled = True
            btnBO.Enabled = True

        End If

    End Sub

    Private Sub btnBO_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnBO.Click

        Me.Cursor = Cursors.WaitCursor

        Try

            ' Reset clears the filter, file name and options left by an earlier use of the shared
            ' dialog before they are set again below.
            ofdCaptura.Reset()
            ofdCaptura.RestoreDirectory = True
            ' Index 1 preselects the first pair of each filter string, the format's own extension,
            ' so "all files" is only the second choice.
            ofdCaptura.FilterIndex = 1

            Select Case cmbBO.Text

                Case "TAAS", "VS TOURS", "AMEX (.txt)", "COBOL"

                    Select Case intIdioma

                        Case 1
                            ofdCaptura.Filter = "Texto (*.txt)|*.txt|Todos los archivos (*.*)|*.*"
                        Case 2
                            ofdCaptura.Filter = "Text (*.txt)|*.txt|All files (*.*)|*.*"
                        Case 3
                            ofdCaptura.Filter = "Texto (*.txt)|*.txt|Todos los archivos (*.*)|*.*"

                    End Select

                Case "SAVIA"

                    Select Case intIdioma

                        Case 1
                            ofdCaptura.Filter = "PDF (*.pdf)|*.pdf|Todos los archivos (*.*)|*.*"
                        Case 2
                            ofdCaptura.Filter = "PDF (*.pdf)|*.pdf|All files (*.*)|*.*"
                        Case 3
                            ofdCaptura.Filter = "PDF (*.pdf)|*.pdf|Todos los archivos (*.*)|*.*"

                    End Select

                Case Else

                    Select Case intIdioma

                        Case 1
                            ofdCaptura.Filter = "Excel (*.xls)|*.xls|Todos los archivos (*.*)|*.*"
                        Case 2
                            ofdCaptura.Filter = "Excel (*.xls)|*.xls|All files (*.*)|*.*"
                        Case 3
                            ofdCaptura.Filter = "Excel (*.xls)|*.xls|Todos los archivos (*.*)|*.*"

                    End Select
            End Select

            ofdCaptura.AddExtension = True
            ' The dialog result is not checked, so txtBO takes whatever FileName holds after a
            ' cancel as well as after a selection.
            ofdCaptura.ShowDialog()
            txtBO.Text = ofdCaptura.FileName

        Catch ex As Exception

            ' Any failure while setting up or showing the dialog is reported in the current
            ' language, with the exception text quoted.
            Select Case intIdioma

                Case 1
                    MessageBox.Show("Ocurrió el siguiente error: '" & ex.Message & "'", "ERROR", MessageBoxButtons.OK, MessageBoxIcon.Error)
                Case 2
                    MessageBox.Show("An error has occurred: '" & ex.Message & "'", "ERROR", MessageBoxButtons.OK, MessageBoxIcon.Error)
                Case 3
                    MessageBox.Show("O seguinte erro ocurriu: '" & ex.Message & "'.", "ERRO", MessageBoxButtons.OK, MessageBoxIcon.Error)

            End Select

            ' The cursor is restored here as well, because Exit Sub skips the reset at the end of
            ' the method.
            Me.Cursor = Cursors.Default

            Exit Sub

        End Try

        Me.Cursor = Cursors.Default

    End Sub

    Private Sub cmbMoneda_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmbMoneda.SelectedIndexChanged

        ' The name is only rebuilt when one already exists. Its pattern is "IATA: <code> … <start>
        ' … <end> … <currency>", with both dates written as dd/MM/yyyy in every language.
        If (Len(txtNombre.Text) > 0) Then

            Select Case intIdioma

                Case 1
                    txtNombre.Text = "IATA: " & txtIata.Text & " Conciliación del " & Format(dtFecIni.Value, "dd/MM/yyyy") & " al " & Format(dtFecFin.Value, "dd/MM/yyyy") & " Moneda: " & cmbMoneda.Text
                Case 2
                    txtNombre.Text = "IATA: " & txtIata.Text & " Reconciliation from " & Format(dtFecIni.Value, "dd/MM/yyyy") & " to " & Format(dtFecFin.Value, "dd/MM/yyyy") & " Currency: " & cmbMoneda.Text
                Case 3
                    txtNombre.Text = "IATA: " & txtIata.Text & " Conciliação do " & Format(dtFecIni.Value, "dd/MM/yyyy") & " ao " & Format(dtFecFin.Value, "dd/MM/yyyy") & " Moneda: " & cmbMoneda.Text

            End Select

        End If

    End Sub

    Private Sub tsbCargar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsbCargar.Click

        '-----Carga los reportes en el detalle de captura-----
        If Not bgwCaptura.IsBusy Then

            ' The progress bar and label are shown before the worker starts, so they stay visible
            ' while the reports load in the background.
            pbCargando.Visible = True
            lblCargando.Visible = True
            bgwCaptura.RunWorkerAsync()

        End If

    End Sub

End Class

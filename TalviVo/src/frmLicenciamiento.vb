''' <summary>
''' Shows the stored licence details (the IATA numbers and the start and end of the licence period)
''' in the user's language, and lets the user reactivate the licence. On load, the labels are set
''' from intIdioma. The values are then read from the registry with GetSetting, under application
''' "ANT" and the section named by strLlave. Reactivation runs frmActivacion and, when the licensed
''' IATA count grows, frmIatas. The text boxes and the shared intNumIatas, dtFecIniVal and
''' dtFecFinVal are refreshed from the same registry keys only after the required dialogs return OK.
''' </summary>
Public Class frmLicenciamiento

    Private Sub frmLicenciamiento_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Idioma()
        ObtieneInfoLicencia()
    End Sub

    Private Sub Idioma()
        ' Any value other than 1, 2 or 3 leaves the designer's text in place.
        Select Case intIdioma
            Case 1
                Me.Text = "Lienciamiento"
                tslTitulo.Text = "Licenciamiento"
                tsbCerrar.Text = "Cerrar"
                tsbCerrar.ToolTipText = "Cerrar"
                lblIatas.Text = "Números IATA incluidos en la licencia:"
                lblPerInicia.Text = "Periodo inicia:"
                lblPerVence.Text = "Periodo vence:"
                btnReactivar.Text = "Reactivar la licencia"
            Case 2
                Me.Text = "Licence Information"
                tslTitulo.Text = "Licence Information"
                tsbCerrar.Text = "Close"
                tsbCerrar.ToolTipText = "Close"
                lblIatas.Text = "IATA numbers included with this licence:"
                lblPerInicia.Text = "Start Date:"
                lblPerVence.Text = "Renewal Date:"
                btnReactivar.Text = "Reactivate licence"
            Case 3
                Me.Text = "Licença"
                tslTitulo.Text = "Licença"
                tsbCerrar.Text = "Fechar"
                tsbCerrar.ToolTipText = "Fechar"
                lblIatas.Text = "Número IATA incluido na licença:"
                lblPerInicia.Text = "Período do inicio:"
                lblPerVence.Text = "Período vence:"
                btnReactivar.Text = "Reativar licença"

        End Select
    End Sub

    Private Sub ObtieneInfoLicencia()
        ' Each read falls back to an empty string, so a missing key gives an empty box rather than
        ' an error.
        txtIatas.Text = GetSetting("ANT", strLlave, "CI", "")
        ' Dates are stored with each digit replaced by the shifted symbol above it on the number
        ' row, and with "-" in place of "/". The chained Replace calls undo that mapping, so
        ' "!@-#$" is shown as "12/34".
        txtPerInicia.Text = Replace(Replace(Replace(Replace(Replace(Replace(Replace(Replace(Replace(Replace(Replace(GetSetting("ANT", strLlave, "PI", ""), ")", "0"), "!", "1"), "@", "2"), "#", "3"), "$", "4"), "%", "5"), "^", "6"), "&", "7"), "*", "8"), "(", "9"), "-", "/")
        txtPerVence.Text = Replace(Replace(Replace(Replace(Replace(Replace(Replace(Replace(Replace(Replace(Replace(GetSetting("ANT", strLlave, "PP", ""), ")", "0"), "!", "1"), "@", "2"), "#", "3"), "$", "4"), "%", "5"), "^", "6"), "&", "7"), "*", "8"), "(", "9"), "-", "/")
    End Sub

    Private Sub btnReactivar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnReactivar.Click
        Dim fr As New frmActivacion

        fr.ShowDialog()

        If fr.DialogResult = Windows.Forms.DialogResult.OK Then
            ' A missing NI key reads as 0, while a non-numeric value makes CType throw.
            Dim intNumIatasNuevo As Integer = CType(GetSetting("ANT", strLlave, "NI", "0"), Integer)
            ' If the licence now covers more IATAs than before, the extra numbers must be entered
            ' before the new licence state is taken on.
            If intNumIatasNuevo > intNumIatas Then
                Dim frm As frmIatas
                frm = New frmIatas
                frm.ShowDialog()
                If frm.DialogResult = Windows.Forms.DialogResult.OK Then
                    'save the new registration info.
                    ObtieneInfoLicencia()
                    ' The shared values change only after the IATA entry is accepted, which keeps
                    ' them in step with the text boxes just reloaded.
                    intNumIatas = intNumIatasNuevo
                    dtFecIniVal = Replace(Replace(Replace(Replace(Replace(Replace(Replace(Replace(Replace(Replace(Replace(GetSetting("ANT", strLlave, "PI", ""), ")", "0"), "!", "1"), "@", "2"), "#", "3"), "$", "4"), "%", "5"), "^", "6"), "&", "7"), "*", "8"), "(", "9"), "-", "/")
                    dtFecFinVal = Replace(Replace(Replace(Replace(Replace(Replace(Replace(Replace(Replace(Replace(Replace(GetSetting("ANT", strLlave, "PP", ""), ")", "0"), "!", "1"), "@", "2"), "#", "3"), "$", "4"), "%", "5"), "^", "6"), "&", "7"), "*", "8"), "(", "9"), "-", "/")
                Else
                    ' The licensed count goes back to the numbers already entered; the IATA list "CI" stays.
                    SaveSetting("ANT", strLlave, "NI", CStr(intNumIatas))
                End If
            Else
                ' With no added IATAs there is nothing to enter, so the new licence data is taken
                ' on at once.
                ObtieneInfoLicencia()
                intNumIatas = intNumIatasNuevo
                dtFecIniVal = Replace(Replace(Replace(Replace(Replace(Replace(Replace(Replace(Replace(Replace(Replace(GetSetting("ANT", strLlave, "PI", ""), ")", "0"), "!", "1"), "@", "2"), "#", "3"), "$", "4"), "%", "5"), "^", "6"), "&", "7"), "*", "8"), "(", "9"), "-", "/")
                dtFecFinVal = Replace(Replace(Replace(Replace(Replace(Replace(Replace(Replace(Replace(Replace(Replace(GetSetting("ANT", strLlave, "PP", ""), ")", "0"), "!", "1"), "@", "2"), "#", "3"), "$", "4"), "%", "5"), "^", "6"), "&", "7"), "*", "8"), "(", "9"), "-", "/")
            End If
        End If
    End Sub

    Private Sub tsbCerrar_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles tsbCerrar.Click
        Me.Close()
    End Sub
End Class

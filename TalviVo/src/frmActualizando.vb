''' <summary>
''' Shows a localized database-update notice and keeps operation and options access off until
''' updating ends. Load clears bPermiteOperar and bPermiteAccesoOpciones. Each tmrActualizando tick
''' waits for bActualizando to stop being True, then restores both flags and closes the form.
''' Meanwhile, tmrDescargando switches the caption to an "updating" message whenever bDescargando is
''' True.
''' </summary>
Public Class frmActualizando
    Private Sub frmActualizando_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' An intIdioma value outside these three cases leaves the label with its designer text.
        Select Case intIdioma
            Case enumIdioma.Español
                lblLeyenda.Text = "Buscando actualizaciones de base de datos..."
            Case enumIdioma.Inglés
                lblLeyenda.Text = "Searching for data base updates..."
            Case enumIdioma.Portugués
                lblLeyenda.Text = "Buscando actualizaciones de base de dados..."
        End Select

        bPermiteOperar = False
        bPermiteAccesoOpciones = False

    End Sub


    Private Sub tmrActualizando_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tmrActualizando.Tick
        If bActualizando <> True Then
            ' Both flags are set back before Close, so the program is usable again once the notice
            ' disappears.
            bPermiteOperar = True
            bPermiteAccesoOpciones = True
            Me.Close()
        End If
    End Sub

    Private Sub tmrDescargando_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tmrDescargando.Tick
        If bDescargando = True Then
            Select Case intIdioma
                Case enumIdioma.Español
                    lblLeyenda.Text = "Actualizando la base de datos..."
                Case enumIdioma.Inglés
                    lblLeyenda.Text = "Updating data base..."
                Case enumIdioma.Portugués
                    lblLeyenda.Text = "Actualizando base de dados..."
            End Select
        End If
    End Sub

    Private Sub lblLeyenda_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lblLeyenda.Click

    End Sub
End Class

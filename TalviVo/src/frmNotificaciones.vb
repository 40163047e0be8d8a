''' <summary>
''' Maximizes the form on load and tries to open a connection through DbTech. The browser is shown
''' and sent to a fixed news page only when that call returns a connection, which is then closed.
''' Any other outcome leaves the browser hidden. The toolbar button closes the form.
''' </summary>
Public Class frmNotificaciones

    Private Sub frmzalrovo_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.WindowState = FormWindowState.Maximized

        Dim cnn As SqlClient.SqlConnection = Nothing

        Try
            cnn = DbTech()
        Catch ex As Exception
            ' Values of intIdioma other than 1 to 3 show no message, and the failure passes
            ' silently.
            Select Case intIdioma
                Case 1
                    MessageBox.Show("Ocurrió el siguiente error: '" & ex.Message & "'.", "ERROR", MessageBoxButtons.OK, MessageBoxIcon.Error)
                Case 2
                    MessageBox.Show("The following error has occurred: '" & ex.Message & "'.", "ERROR", MessageBoxButtons.OK, MessageBoxIcon.Error)
                Case 3
                    MessageBox.Show("O seguinte erro ocurriu: '" & ex.Message & "'.", "ERRO", MessageBoxButtons.OK, MessageBoxIcon.Error)
            End Select
        End Try

        If Not cnn Is Nothing Then
            Dim sURL As String = "http://www.vendornews.example/antnws"
            Me.wbInicio.Navigate(sURL)
            Me.wbInicio.Visible = True
            cnn.Close()
        Else
            Me.wbInicio.Visible = False

        End If

    End Sub

    Private Sub tsbCerrar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsbCerrar.Click
        Me.Close()
    End Sub
End Class

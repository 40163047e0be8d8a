Public Class Depura
    <Fact>
    Public Sub Uno()
        Sesion()
        Dim f As New frmCartaReembolso()
        Try
            f.Show()
        Catch ex As Exception
            Assert.True(False, String.Join(" | ", Mensajes) & " // " & ex.ToString())
        End Try
    End Sub
End Class

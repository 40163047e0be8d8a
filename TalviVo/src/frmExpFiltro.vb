''' <summary>
''' Sets the shared intExpFilt from the two checkboxes and closes the dialog with OK. Only chbCred
''' checked gives 2, only chbCont gives 1, and both or neither give 3.
''' </summary>
Public Class frmExpFiltro

    Private Sub btnAceptar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAceptar.Click
        If chbCred.Checked Then
            If chbCont.Checked Then
                intExpFilt = 3
            Else
                intExpFilt = 2
            End If
        Else
            If chbCont.Checked Then
                intExpFilt = 1
            Else
                intExpFilt = 3
            End If
        End If

        Me.DialogResult = Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

End Class

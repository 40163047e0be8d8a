''' <summary>
''' Datos fiscales del cliente que se piden en la activación cuando la licencia no los tiene.
''' Al aceptar deja el RFC y la razón social en strRfc y strRazonSocial, que frmActivacion guarda
''' en la licencia y en el registro, y devuelve OK.
''' </summary>
Public Class frmRazonSocial

    Private Sub frmRazonSocial_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Idioma()
        ' The boxes start from the shared strRfc and strRazonSocial, trimmed. Appending "" makes a
        ' Nothing value an empty string.
        txtRfc.Text = Trim(strRfc & "")
        txtRazonSocial.Text = Trim(strRazonSocial & "")
    End Sub

    Private Sub Idioma()
        ' Values other than 1 to 3 leave the designer's texts in place.
        Select Case intIdioma
            Case 1
                Me.Text = "Datos Fiscales"
                lblRfc.Text = "RFC:"
                lblRazonSocial.Text = "Razón social:"
                btnAceptar.Text = "Aceptar"
                btnCancelar.Text = "Cancelar"
            Case 2
                Me.Text = "Tax Information"
                lblRfc.Text = "RFC (Tax ID):"
                lblRazonSocial.Text = "Company name:"
                btnAceptar.Text = "OK"
                btnCancelar.Text = "Cancel"
            Case 3
                Me.Text = "Dados Fiscais"
                lblRfc.Text = "RFC:"
                lblRazonSocial.Text = "Razão social:"
                btnAceptar.Text = "Aceitar"
                btnCancelar.Text = "Cancelar"
        End Select
    End Sub

    Private Sub btnAceptar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAceptar.Click
        ' The checks run in order: RFC, then name, then forbidden characters. The first one to
        ' fail shows its message, focuses its box and returns without setting DialogResult, so the
        ' dialog stays open.
        If Len(Trim(txtRfc.Text)) = 0 Then
            Select Case intIdioma
                Case 2
                    MessageBox.Show("You must type the RFC (tax ID).", "MISSING INFORMATION", MessageBoxButtons.OK, MessageBoxIcon.Error)
                Case 3
                    MessageBox.Show("Falta especificar o RFC.", "FALTA INFORMAÇÃO", MessageBoxButtons.OK, MessageBoxIcon.Error)
                Case Else
                    MessageBox.Show("Falta especificar el RFC.", "FALTA INFORMACION", MessageBoxButtons.OK, MessageBoxIcon.Error)
            End Select
            txtRfc.Focus()
            Exit Sub
        End If

        If Len(Trim(txtRazonSocial.Text)) = 0 Then
            Select Case intIdioma
                Case 2
                    MessageBox.Show("You must type the company name.", "MISSING INFORMATION", MessageBoxButtons.OK, MessageBoxIcon.Error)
                Case 3
                    MessageBox.Show("Falta especificar a razão social.", "FALTA INFORMAÇÃO", MessageBoxButtons.OK, MessageBoxIcon.Error)
                Case Else
                    MessageBox.Show("Falta especificar la razón social.", "FALTA INFORMACION", MessageBoxButtons.OK, MessageBoxIcon.Error)
            End Select
            txtRazonSocial.Focus()
            Exit Sub
        End If

        'La razón social se guarda en el registro en la lista "RazonSocial:LLAVE@...", por lo que
        'no puede llevar ":" ni "@"
        If InStr(txtRazonSocial.Text, ":") > 0 Or InStr(txtRazonSocial.Text, "@") > 0 Then
            ' Case Else covers Spanish and any unknown language value.
            Select Case intIdioma
                Case 2
                    MessageBox.Show("The company name cannot contain "":"" or ""@"".", "ERROR", MessageBoxButtons.OK, MessageBoxIcon.Error)
                Case 3
                    MessageBox.Show("A razão social não pode conter "":"" nem ""@"".", "ERRO", MessageBoxButtons.OK, MessageBoxIcon.Error)
                Case Else
                    MessageBox.Show("La razón social no puede contener "":"" ni ""@"".", "ERROR", MessageBoxButtons.OK, MessageBoxIcon.Error)
            End Select
            txtRazonSocial.Focus()
            Exit Sub
        End If

        ' The shared values change only here, on a valid accept. The RFC is trimmed and
        ' uppercased, so " abc1 " becomes "ABC1". The name is only trimmed and keeps its case.
        strRfc = UCase(Trim(txtRfc.Text))
        strRazonSocial = Trim(txtRazonSocial.Text)

        ' Setting DialogResult on a dialog shown with ShowDialog closes it and returns OK to the
        ' caller.
        Me.DialogResult = Windows.Forms.DialogResult.OK
    End Sub

    Private Sub btnCancelar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancelar.Click
        ' Cancelling leaves strRfc and strRazonSocial exactly as they were before the dialog
        ' opened.
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
    End Sub

End Class

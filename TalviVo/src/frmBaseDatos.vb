''' <summary>
''' Servidores de la base de datos 'ant' de una razón social: valores LOCAL y REMOTO de su llave
''' en el registro (los mismos que muestra frmConfiguracion). frmLogin usa LOCAL y, si está vacío,
''' REMOTO. Se abre desde Configuración › Sistema › Base de datos para la razón social en uso, o
''' desde frmLogin (con Llave) cuando la razón social elegida no tiene servidor.
''' </summary>
Public Class frmBaseDatos

    Private strLlaveBD As String = ""

    'Llave del registro (strProducto & clave); vacía = la razón social en uso (strLlave)
    Public Property Llave() As String
        Get
            Return strLlaveBD
        End Get
        Set(ByVal Value As String)
            strLlaveBD = Value
        End Set
    End Property

    Private Sub frmBaseDatos_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        If Len(Llave) = 0 Then
            Llave = strLlave
        End If
        Idioma()

        Dim drRazonSocial As DataRow = RazonSocial()
        If drRazonSocial Is Nothing Then
            txtRazonSocial.Text = ""
        Else
            txtRazonSocial.Text = CStr(drRazonSocial.Item("RazonSocial") & "")
        End If
        txtLocal.Text = GetSetting("ANT", Llave, "LOCAL", "")
        txtRemoto.Text = GetSetting("ANT", Llave, "REMOTO", "")
    End Sub

    Private Sub Idioma()
        Select Case intIdioma
            Case 1
                Me.Text = "Base de Datos"
                tslTitulo.Text = "Base de Datos"
                tsbGuardarCerrar.Text = "Guardar y cerrar"
                tsbCerrar.Text = "Cerrar"
                lblRazonSocial.Text = "Razón social:"
                lblLocal.Text = "Servidor local:"
                lblRemoto.Text = "Servidor remoto:"
            Case 2
                Me.Text = "Database"
                tslTitulo.Text = "Database"
                tsbGuardarCerrar.Text = "Save and close"
                tsbCerrar.Text = "Close"
                lblRazonSocial.Text = "Company:"
                lblLocal.Text = "Local server:"
                lblRemoto.Text = "Remote server:"
            Case 3
                Me.Text = "Base de Dados"
                tslTitulo.Text = "Base de Dados"
                tsbGuardarCerrar.Text = "Salvar e fechar"
                tsbCerrar.Text = "Fechar"
                lblRazonSocial.Text = "Razão social:"
                lblLocal.Text = "Servidor local:"
                lblRemoto.Text = "Servidor remoto:"
        End Select
    End Sub

    'Renglón de dtRazonesSociales que corresponde a la llave
    Private Function RazonSocial() As DataRow
        If dtRazonesSociales Is Nothing Then
            Return Nothing
        End If
        For Each drRazonSocial As DataRow In dtRazonesSociales.Rows
            If strProducto & CStr(drRazonSocial.Item("Key") & "") = Llave Then
                Return drRazonSocial
            End If
        Next
        Return Nothing
    End Function

    Private Sub tsbGuardarCerrar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsbGuardarCerrar.Click
        If Len(Trim(txtLocal.Text)) = 0 And Len(Trim(txtRemoto.Text)) = 0 Then
            Select Case intIdioma
                Case 2
                    MessageBox.Show("You must type the local or the remote server.", "MISSING INFORMATION", MessageBoxButtons.OK, MessageBoxIcon.Error)
                Case 3
                    MessageBox.Show("Falta especificar o servidor local ou o remoto.", "FALTA INFORMAÇÃO", MessageBoxButtons.OK, MessageBoxIcon.Error)
                Case Else
                    MessageBox.Show("Falta especificar el servidor local o el remoto.", "FALTA INFORMACION", MessageBoxButtons.OK, MessageBoxIcon.Error)
            End Select
            txtLocal.Focus()
            Exit Sub
        End If

        SaveSetting("ANT", Llave, "LOCAL", Trim(txtLocal.Text))
        SaveSetting("ANT", Llave, "REMOTO", Trim(txtRemoto.Text))

        'La lista de razones sociales del acceso toma los nuevos valores
        Dim drRazonSocial As DataRow = RazonSocial()
        If Not drRazonSocial Is Nothing Then
            drRazonSocial.Item("Local") = Trim(txtLocal.Text)
            drRazonSocial.Item("Remoto") = Trim(txtRemoto.Text)
        End If

        If Me.Modal Then
            Me.DialogResult = Windows.Forms.DialogResult.OK
        Else
            'La sesión abierta sigue en su servidor; el cambio aplica al volver a entrar
            Select Case intIdioma
                Case 2
                    MessageBox.Show("The information was saved. It will take effect the next time you log in.", "INFO. SAVED", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                Case 3
                    MessageBox.Show("A informação foi salva. Será aplicada no próximo acesso.", "INFO. SALVA", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                Case Else
                    MessageBox.Show("La información se guardó correctamente. Se aplicará la próxima vez que entre al sistema.", "INFO. GUARDADA", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End Select
            Me.Close()
        End If
    End Sub

    Private Sub tsbCerrar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsbCerrar.Click
        If Me.Modal Then
            Me.DialogResult = Windows.Forms.DialogResult.Cancel
        Else
            Me.Close()
        End If
    End Sub

End Class

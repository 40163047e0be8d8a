' The start behind the licence check: login, the forced change of ADMIN's password, the office choice.
Public Class InicioTests
    ''' <summary>
    ''' Drives the login like a user: it picks the first company in cmbRazonSocial, types the
    ''' credentials and clicks Aceptar. It returns the form still open, so the caller can check
    ''' DialogResult and must dispose it.
    ''' </summary>
    Private Function Entra(ByVal usuario As String, ByVal password As String) As frmLogin
        Dim f As New frmLogin()
        f.Show()
        f.cmbRazonSocial.SelectedIndex = 0
        f.txtUsuario.Text = usuario
        f.txtPassword.Text = password
        f.btnAceptar.PerformClick()
        Return f
    End Function

    <Fact>
    Public Sub AdminEntraYDebeCambiarSuPassword()
        Sesion()
        ' The session globals are emptied first, so the asserts below can pass only if this login
        ' fills them in.
        strServidor = "" : strUsrId = "" : strSucId = ""
        ' ADMIN's password is reset to ADMIN, so the login succeeds and the forced change is due,
        ' whatever an earlier run left behind.
        Ejecuta("UPDATE usuario SET usr_password = 'ADMIN' WHERE usr_id = 'ADMIN'")
        Dim f As frmLogin = Entra("ADMIN", "ADMIN")
        Try
            Assert.Equal(DialogResult.OK, f.DialogResult)
            Assert.Equal(Servidor, strServidor)
            Assert.Equal("ADMIN", strUsrId)
            Assert.Equal("AGENCIA DE PRUEBA", strRazonSocial)
            Assert.Equal("1", strSucId)
            ' mdiTalviVo_Load forces frmCambioPassword while ADMIN's password is still ADMIN; ADMIN itself is refused.
            Assert.Equal("ADMIN", UCase(CStr(Consulta("SELECT usr_password FROM usuario WHERE usr_id = 'ADMIN'").Rows(0)(0))))
            Dim cambio As New frmCambioPassword()
            cambio.Show()
            cambio.txtPassword.Text = "admin" : cambio.txtConfirma.Text = "admin"
            cambio.btnAceptar.PerformClick()
            Assert.Contains("El password no puede ser admin", Mensajes)
            cambio.txtPassword.Text = "Admin" : cambio.txtConfirma.Text = "Admin"
            cambio.btnAceptar.PerformClick()
            ' Exactly two copies of the message show that "Admin" was refused just like "admin",
            ' so the rule ignores letter case.
            Assert.Equal(2, Mensajes.Where(Function(m) m = "El password no puede ser admin").Count())
            cambio.txtPassword.Text = "Nueva1" : cambio.txtConfirma.Text = "Nueva1"
            cambio.btnAceptar.PerformClick()
            Assert.Equal(DialogResult.OK, cambio.DialogResult)
            Assert.Equal("Nueva1", Consulta("SELECT usr_password FROM usuario WHERE usr_id = 'ADMIN'").Rows(0)(0))
        Finally
            ' ADMIN/ADMIN is restored even when an assert fails, so the next run finds the
            ' password this test logs in with.
            Ejecuta("UPDATE usuario SET usr_password = 'ADMIN' WHERE usr_id = 'ADMIN'")
            f.Dispose()
        End Try
    End Sub

    <Fact>
    Public Sub PasswordEquivocadoOVacioSeRechaza()
        Sesion()
        strUsrId = ""
        ' A wrong password must keep the form open, leave strUsrId empty and add exactly one
        ' message.
        Dim f As frmLogin = Entra("ADMIN", "otra")
        Assert.NotEqual(DialogResult.OK, f.DialogResult)
        Assert.True(f.Visible)
        Assert.Equal("", strUsrId)
        Assert.Single(Mensajes)
        ' Next comes an empty password on the same form, which must add a second message and still
        ' give no OK.
        f.txtPassword.Text = ""
        f.btnAceptar.PerformClick()
        Assert.NotEqual(DialogResult.OK, f.DialogResult)
        Assert.Equal(2, Mensajes.Count)
        f.Dispose()
    End Sub

    <Fact>
    Public Sub LaOficinaElegidaQuedaEnLaSesion()
        Sesion()
        ' The flag is set before the form is created, so its Load already sees it.
        bUsrAccesoOficinas = True
        ' The delete comes before the insert, so a T2 row left by an interrupted run cannot
        ' collide with or duplicate the new one.
        Ejecuta("DELETE FROM sucursal WHERE suc_id = 'T2'")
        Ejecuta("INSERT INTO sucursal (suc_id, suc_nombre_comercial, suc_estatus) VALUES ('T2', 'SUCURSAL NORTE', 1)")
        Try
            Dim f As New frmSelOficina()
            f.Show()
            ' The office is chosen by its visible name, which ties the test to the inserted row.
            ' If the name is missing, FindStringExact returns -1, which clears the selection.
            f.cmbOficina.SelectedIndex = f.cmbOficina.FindStringExact("SUCURSAL NORTE")
            f.btnAceptar.PerformClick()
            Assert.Equal("T2", strSucId)
            Assert.Equal("SUCURSAL NORTE", strSucNombre)
            f.Dispose()
        Finally
            Ejecuta("DELETE FROM sucursal WHERE suc_id = 'T2'")
        End Try
    End Sub
End Class

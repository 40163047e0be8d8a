' Configuración › Seguridad: profiles with their permissions (frmPerfiles / frmPerfilesMod, read back by the
' main window's permission load) and users (frmUsuarios / frmUsuariosMod), each opened from its menu entry.
Public Class SeguridadTests
    <Fact>
    Public Sub PerfilGuardadoConSusPermisosLoCargaLaVentanaPrincipal()
        Sesion()
        ' The profile's name is also how the cleanup finds its rol_id.
        Const nombre As String = "PERFIL DE PRUEBA"
        Try
            Dim mdi As mdiTalviVo = Principal()
            Dim lista As frmPerfiles = Abre(Of frmPerfiles)(mdi, "tsmiPerfiles_Click")
            ' Only Configuración › Seguridad › Perfiles › Modificar is ticked; the tree ticks its ancestors.
            AlAbrirUna(Of frmPerfilesMod)(
                Sub(f)
                    CType(M(f, "txtNombre"), TextBox).Text = nombre
                    Dim arbol As TreeView = CType(M(f, "tvPrm"), TreeView)
                    ' Tags "1", "20" and "10" lead from the first root node through Configuración
                    ' and Seguridad down to Perfiles.
                    Dim config As TreeNode = arbol.Nodes(0).Nodes.Cast(Of TreeNode)().First(Function(n) CStr(n.Tag) = "1")
                    Dim seguridad As TreeNode = config.Nodes.Cast(Of TreeNode)().First(Function(n) CStr(n.Tag) = "20")
                    Dim perfiles As TreeNode = seguridad.Nodes.Cast(Of TreeNode)().First(Function(n) CStr(n.Tag) = "10")
                    perfiles.Nodes.Cast(Of TreeNode)().First(Function(n) n.Text = "Modificar").Checked = True
                    Respuesta = DialogResult.Yes
                    Clic(f, "tsbGuardarCerrar")
                End Sub)
            ' The handler registered above fills and saves the frmPerfilesMod that opens from New.
            Clic(lista, "tsbNew")
            Assert.Empty(Errores)
            Assert.Contains(nombre, Columna(M(lista, "fgCat"), 1))

            ' The stored rol_id is read back for the key filter, the test user and cleanup.
            Dim rol As Integer = CInt(Consulta("SELECT rol_id FROM rol WHERE rol_descripcion = @p0", nombre).Rows(0)(0))
            ' Filtered by its key (an integer column matched with LIKE).
            CType(M(lista, "tscmbFiltro"), Control).Text = "Clave"
            CType(M(lista, "tstxtFiltro"), Control).Text = CStr(rol)
            Clic(lista, "tsbFiltrar")
            Assert.Contains(nombre, Columna(M(lista, "fgCat"), 1))
            ' No message may begin with "Ocurrió", so a failing filter query shows up here.
            Assert.DoesNotContain(Mensajes, Function(x) x.StartsWith("Ocurrió"))
            ' A user holding the new profile becomes the current user, and the background
            ' permission load is invoked directly with Nothing arguments, so it runs on this
            ' thread.
            Ejecuta("INSERT INTO usuario (usr_id, suc_id, usr_password, usr_acceso_oficinas, usr_nombre, usr_paterno, usr_materno, " &
                    "usr_telefono, usr_email, rol_id, usr_activo) VALUES ('PRUPERFIL', '1', 'X', 1, 'PRUEBA', '', '', '', '', @p0, 1)", rol)
            strUsrId = "PRUPERFIL"
            Llama(mdi, "bgwPermisos_DoWork", Nothing, Nothing)

            Dim paneles = CType(M(mdi, "nbMenu"), Object).Panels
            ' The panels are reached late-bound through Object. This lambda finds a panel by its
            ' Tag and reads whether its button is visible.
            Dim visible = Function(tag As String) CBool(CType(paneles, IEnumerable).Cast(Of Object)().First(Function(p) CStr(p.Tag) = tag).Button.Visible)
            ' Panel "1" is visible and panel "8" is hidden. The Seguridad and Perfiles menus are
            ' available, while Usuarios and Catálogos are not, since only Perfiles › Modificar was
            ' ticked.
            Assert.True(visible("1"))
            Assert.False(visible("8"))
            Assert.True(CType(M(mdi, "tsmSeguridad"), ToolStripItem).Available)
            Assert.True(CType(M(mdi, "tsmiPerfiles"), ToolStripItem).Available)
            Assert.False(CType(M(mdi, "tsmiUsuarios"), ToolStripItem).Available)
            Assert.False(CType(M(mdi, "tsmCatalogos"), ToolStripItem).Available)
            lista.Close()
            ' The profile's own list shows Edit (Modificar) and no Delete.
            lista = Abre(Of frmPerfiles)(mdi, "tsmiPerfiles_Click")
            Assert.True(CType(M(lista, "tsbEdit"), ToolStripItem).Available)
            Assert.False(CType(M(lista, "tsbDel"), ToolStripItem).Available)
            lista.Close()
        Finally
            ' Cleanup deletes the user, then the permission tables by the profile's rol_id, and
            ' then the profile itself.
            Ejecuta("DELETE FROM usuario WHERE usr_id = 'PRUPERFIL'")
            For Each t In {"rol_modulo", "rol_modulo_opcion", "rol_modulo_opcion_nivel_uno", "rol_modulo_opcion_nivel_dos", "rol_modulo_opcion_nivel_tres"}
                Ejecuta("DELETE FROM " & t & " WHERE rol_id IN (SELECT rol_id FROM rol WHERE rol_descripcion = @p0)", nombre)
            Next
            Ejecuta("DELETE FROM rol WHERE rol_descripcion = @p0", nombre)
        End Try
    End Sub

    <Fact>
    Public Sub UsuarioAgregadoEditadoYEliminado()
        Sesion()
        Try
            Dim mdi As mdiTalviVo = Principal()
            Dim lista As frmUsuarios = Abre(Of frmUsuarios)(mdi, "tsmiUsuarios_Click")
            Clic(lista, "tsbFiltrar")
            ' The seeded ADMIN user must already be listed in the key column.
            Assert.Contains("ADMIN", Columna(M(lista, "fgCat"), 0))

            AlAbrirUna(Of frmUsuariosMod)(
                Sub(f)
                    CType(M(f, "txtClave"), TextBox).Text = "PRUUSR"
                    CType(M(f, "txtPassword"), TextBox).Text = "SECRETA"
                    CType(M(f, "txtNombre"), TextBox).Text = "USUARIO"
                    CType(M(f, "txtPaterno"), TextBox).Text = "DE PRUEBA"
                    Respuesta = DialogResult.Yes
                    Clic(f, "tsbGuardarCerrar")
                End Sub)
            Clic(lista, "tsbNew")
            ' IndexOf gives −1 for a missing key, so +1 makes the row 0 and the next check fails.
            Dim fila As Integer = Columna(M(lista, "fgCat"), 0).IndexOf("PRUUSR") + 1
            Assert.True(fila > 0)
            ' The expected name keeps a trailing space after the paternal surname.
            Assert.Equal("USUARIO DE PRUEBA ", CStr(M(lista, "fgCat").GetData(fila, 1)))

            ' Edit: the dialog opens on the stored user and saves the new name.
            Dim leido As String = Nothing
            AlAbrirUna(Of frmUsuariosMod)(
                Sub(f)
                    ' The password the edit dialog loads is captured and later compared with the
                    ' one saved on creation.
                    leido = CType(M(f, "txtPassword"), TextBox).Text
                    CType(M(f, "txtNombre"), TextBox).Text = "EDITADO"
                    Clic(f, "tsbGuardarCerrar")
                End Sub)
            M(lista, "fgCat").Row = fila
            Clic(lista, "tsbEdit")
            Assert.Equal("SECRETA", leido)
            Dim usr = Consulta("SELECT usr_nombre, rol_id, suc_id FROM usuario WHERE usr_id = 'PRUUSR'")
            Assert.Equal("EDITADO", CStr(usr.Rows(0)(0)))
            ' After the edit, rol 1 and branch "1" are stored, though the add dialog never set
            ' them.
            Assert.Equal(1, CInt(usr.Rows(0)(1)))
            Assert.Equal("1", CStr(usr.Rows(0)(2)))

            ' The row is looked up again after the edit, before the user is selected and deleted.
            fila = Columna(M(lista, "fgCat"), 0).IndexOf("PRUUSR") + 1
            M(lista, "fgCat").Row = fila
            Clic(lista, "tsbDel")
            Assert.Equal(0, Consulta("SELECT usr_id FROM usuario WHERE usr_id = 'PRUUSR'").Rows.Count)
            Assert.DoesNotContain("PRUUSR", Columna(M(lista, "fgCat"), 0))
            Assert.Empty(Errores)
            lista.Close()
        Finally
            ' This runs even when an assertion fails midway, so the test user never outlives the
            ' test.
            Ejecuta("DELETE FROM usuario WHERE usr_id = 'PRUUSR'")
        End Try
    End Sub
End Class

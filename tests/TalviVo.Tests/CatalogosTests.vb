' Configuración › Catálogos and Sistema › Alertas, Seguridad › Oficinas, and Utilerías (language, configuration
' behind its password, about, news and update on their offline paths), each opened from its menu entry.

Public Class CatalogosTests
    ''' <summary>
    ''' Two ticket ranges for a new IATA code are saved through the range form, and the test checks
    ''' their counts. It then sets a TKTT alert at 15, uses five tickets through direct report rows,
    ''' and checks that the main window's office timer raises the low-stock window with the right
    ''' count. Last, it edits a range's delivery date and reads it back from the table.
    ''' </summary>
    <Fact>
    Public Sub DotacionGuardadaYAlertaAlPasarSuUmbral()
        Sesion()
        Try
            ' The IATA row is inserted directly so that cmbIata has 9999901 to select. The Finally
            ' block removes it last, after the report and range rows that carry the same code.
            Ejecuta("INSERT INTO tsr_iata (iata, iata_pais) VALUES ('9999901', 'MEXICO')")
            Dim mdi As mdiTalviVo = Principal()
            Dim dotaciones As frmDotBol = Abre(Of frmDotBol)(mdi, "tsmiDotacionDeBoletos_Click")
            ' Two ranges, the first saved with Guardar y nueva.
            AlAbrirUna(Of frmDotBolMod)(
                Sub(f)
                    Respuesta = DialogResult.Yes
                    ' Each entry holds a start, an end and the button to click. The first pass
                    ' saves with tsbGuardarNuevo, and the same form f then takes the second range,
                    ' so the test relies on the form staying usable after that button. The combos
                    ' are set again on each pass.
                    For Each rango In {({"5000", "5009", "tsbGuardarNuevo"}), ({"5010", "5019", "tsbGuardarCerrar"})}
                        CType(M(f, "cmbIata"), ComboBox).SelectedValue = "9999901"
                        CType(M(f, "cmbTipBol"), ComboBox).SelectedValue = "TKTT"
                        CType(M(f, "txtNumInicia"), TextBox).Text = rango(0)
                        CType(M(f, "txtNumTermina"), TextBox).Text = rango(1)
                        Clic(f, rango(2))
                    Next
                End Sub)
            ' The handler above is given before tsbNew is clicked, because this click is what
            ' opens frmDotBolMod.
            Clic(dotaciones, "tsbNew")
            Dim fg As Object = M(dotaciones, "fgCat")
            ' IndexOf is zero-based, so +1 turns it into the grid row. A range that was not listed
            ' gives -1 + 1 = 0, which the next assert catches, showing the collected Mensajes.
            Dim fila As Integer = Columna(fg, 2).IndexOf("5000") + 1
            Assert.True(fila > 0, String.Join(" | ", Mensajes))
            ' Column 5 falls as reports use tickets. It is 10 here with none used (5000 to 5009)
            ' and 5 after the five used below. Column 4 stays 10 for both ranges.
            Assert.Equal(10.0, CDbl(fg.GetData(fila, 5)))
            ' The quantity is the server's: end - start + 1.
            Assert.Equal({"10", "10"}, {CStr(fg.GetData(fila, 4)), CStr(fg.GetData(Columna(fg, 2).IndexOf("5010") + 1, 4))})

            ' Sistema › Alertas: alert on TKTT when 15 tickets or fewer remain.
            Dim alertas As frmAlertas = Abre(Of frmAlertas)(mdi, "tsmiAlertas_Click")
            Dim g As Object = M(alertas, "fgCat")
            ' The TKTT row is found by column 0. The Finally block later sets TKTT's two alert
            ' columns back to 0, so other tests do not inherit the alert.
            Dim tipo As Integer = Columna(g, 0).IndexOf("TKTT") + 1
            g.SetData(tipo, 1, True)
            g.SetData(tipo, 2, 15)
            Clic(alertas, "tsbGuardar")

            ' Nothing used: no alert; 5 of 20 used, in two reports of the first range, leaves 15, the threshold.
            Assert.False(DesplegarAlertaBoletos())
            ' The reports cover 5000 to 5002 (3 tickets) and 5003 to 5004 (2 tickets), both inside
            ' the first range.
            Ejecuta("INSERT INTO tsr_reporte_boleto (iata, repbol_numero_inicia, repbol_numero_termina) VALUES ('9999901', 5000, 5002)")
            Ejecuta("INSERT INTO tsr_reporte_boleto (iata, repbol_numero_inicia, repbol_numero_termina) VALUES ('9999901', 5003, 5004)")
            ' The grid is reloaded and fila is reused from before, so the check assumes the 5000
            ' range is still on the same row.
            Clic(dotaciones, "tsbFiltrar")
            Assert.Equal(5.0, CDbl(fg.GetData(fila, 5)))

            ' Once the office is chosen, the main window raises the low-stock window.
            AlAbrir = Sub(f) If TypeOf f Is frmSelOficina Then f.Close()
            ' The flag is set before the tick handler is called directly with no sender. The
            ' Finally block clears it again.
            bMuestraVentanaOficinas = True
            Llama(mdi, "tmrVentanaOficinas_Tick", Nothing, EventArgs.Empty)
            ' Single fails the test if no low-stock window, or more than one, is open.
            Dim aviso As frmAlertaBoletos = mdi.MdiChildren.OfType(Of frmAlertaBoletos)().Single()
            ' The remaining count is the two ranges' 20 less the 5 reported, 20 - 5 = 15.
            Assert.Equal("TKTT - RESTANTES: 15", CType(M(aviso, "tvAts"), TreeView).Nodes(0).Text)

            ' With free IATA codes, a range opened from the list takes its new delivery date.
            bIATAFree = True
            AlAbrirUna(Of frmDotBolMod)(
                Sub(f)
                    CType(M(f, "dtFechaEntrega"), DateTimePicker).Value = New Date(2026, 1, 15)
                    Clic(f, "tsbGuardarCerrar")
                End Sub)
            ' The grid is pointed at the 5000 range before tsbEdit so that the edit opens on it.
            ' The check then reads that range back by IATA and start number, comparing only the
            ' date part.
            fg.Row = fila
            Clic(dotaciones, "tsbEdit")
            Assert.Equal(New Date(2026, 1, 15), CDate(Consulta("SELECT dotbol_fecha_entrega FROM tsr_dotacion_boleto WHERE iata = '9999901' AND dotbol_numero_inicia = 5000").Rows(0)(0)).Date)
            Assert.Empty(Errores)
        Finally
            ' The global flags are reset and the rows are deleted reports first, then ranges, then
            ' the IATA, so a failed assert leaves no test data or settings behind.
            bIATAFree = False
            bMuestraVentanaOficinas = False
            Ejecuta("DELETE FROM tsr_reporte_boleto WHERE iata = '9999901'")
            Ejecuta("DELETE FROM tsr_dotacion_boleto WHERE iata = '9999901'")
            Ejecuta("DELETE FROM tsr_iata WHERE iata = '9999901'")
            Ejecuta("UPDATE tsr_tipo_boleto SET tipbol_alerta = 0, tipbol_alerta_boletos = 0 WHERE tipbol_tipo = 'TKTT'")
        End Try
    End Sub

    <Fact>
    Public Sub CodigoDeAerolineaGuardadoYListado()
        Sesion()
        Try
            Dim mdi As mdiTalviVo = Principal()
            Dim codigos As frmCodigosBSP = Abre(Of frmCodigosBSP)(mdi, "tsmiDirectorioCodigoIATA_Click")
            AlAbrirUna(Of frmCodigosBSPMod)(
                Sub(f)
                    CType(M(f, "txtCodigo"), TextBox).Text = "Z99"
                    CType(M(f, "txtClaveLA"), TextBox).Text = "ZZ"
                    CType(M(f, "txtDescripcion"), TextBox).Text = "AEROLINEA DE PRUEBA"
                    Respuesta = DialogResult.Yes
                    Clic(f, "tsbGuardarCerrar")
                End Sub)
            Clic(codigos, "tsbNew")
            ' The new code is looked up in column 0 and its description read from column 2 of the
            ' same row.
            Dim fila As Integer = Columna(M(codigos, "fgCat"), 0).IndexOf("Z99") + 1
            Assert.True(fila > 0, String.Join(" | ", Mensajes))
            Assert.Equal("AEROLINEA DE PRUEBA", CStr(M(codigos, "fgCat").GetData(fila, 2)))
            Assert.Empty(Errores)
        Finally
            Ejecuta("DELETE FROM tsr_codigo_bsp WHERE codbsp_codigo = 'Z99'")
        End Try
    End Sub

    <Fact>
    Public Sub CodigoDeAerolineaSinDescripcionSeRechaza()
        Sesion()
        Try
            Dim mdi As mdiTalviVo = Principal()
            Dim codigos As frmCodigosBSP = Abre(Of frmCodigosBSP)(mdi, "tsmiDirectorioCodigoIATA_Click")
            Dim abierta As Boolean
            AlAbrirUna(Of frmCodigosBSPMod)(
                Sub(f)
                    CType(M(f, "txtCodigo"), TextBox).Text = "Z98"
                    CType(M(f, "txtClaveLA"), TextBox).Text = "ZZ"
                    Respuesta = DialogResult.Yes
                    Clic(f, "tsbGuardarCerrar")
                    ' Visibility is read right after the save click, before the handler closes the
                    ' form itself. A form still open, the description message and no Z98 row
                    ' together show the save was refused.
                    abierta = f.Visible
                    f.Close()
                End Sub)
            Clic(codigos, "tsbNew")
            Assert.True(abierta)
            Assert.Contains("Falta especificar la descripción.", Mensajes)
            Assert.Equal(0, Consulta("SELECT codbsp_codigo FROM tsr_codigo_bsp WHERE codbsp_codigo = 'Z98'").Rows.Count)
        Finally
            ' Z98 is deleted even here, in case the save went through and the assert on the row
            ' count failed.
            Ejecuta("DELETE FROM tsr_codigo_bsp WHERE codbsp_codigo = 'Z98'")
        End Try
    End Sub

    <Fact>
    Public Sub IataGuardadaYListada()
        Sesion()
        Try
            ' As frmIatas adds a licensed IATA: number and country only.
            Ejecuta("INSERT INTO tsr_iata (iata, iata_pais) VALUES ('9999902', 'MEXICO')")
            Dim mdi As mdiTalviVo = Principal()
            Dim iatas As frmDirIatas = Abre(Of frmDirIatas)(mdi, "tsmiDirectorioIATAS_Click")
            Clic(iatas, "tsbFiltrar")
            Dim fila As Integer = Columna(M(iatas, "fgCat"), 0).IndexOf("9999902") + 1
            Assert.True(fila > 0)
            Dim leida As String = Nothing
            AlAbrirUna(Of frmDirIatasMod)(
                Sub(f)
                    ' The form's IATA text is kept to prove that the edit form opened on the row
                    ' inserted above.
                    leida = CType(M(f, "txtIata"), TextBox).Text
                    CType(M(f, "txtIataRS"), TextBox).Text = "AGENCIA IATA DE PRUEBA"
                    CType(M(f, "txtIataCC"), TextBox).Text = "CC-01"
                    Respuesta = DialogResult.Yes
                    Clic(f, "tsbGuardarCerrar")
                End Sub)
            M(iatas, "fgCat").Row = fila
            Clic(iatas, "tsbEdit")
            Assert.Equal("9999902", leida)
            Assert.Equal("AGENCIA IATA DE PRUEBA", CStr(M(iatas, "fgCat").GetData(fila, 1)))
            Assert.Equal("CC-01", CStr(M(iatas, "fgCat").GetData(fila, 2)))
            Assert.Empty(Errores)
            ' Any message beginning with Ocurrió fails the test, besides Errores.
            Assert.DoesNotContain(Mensajes, Function(x) x.StartsWith("Ocurrió"))
        Finally
            Ejecuta("DELETE FROM tsr_iata WHERE iata = '9999902'")
        End Try
    End Sub

    <Fact>
    Public Sub OficinaNuevaEnElPaisDeOmisionYSuLogoSeConservaAlEditarla()
        Sesion()
        Try
            Dim mdi As mdiTalviVo = Principal()
            ' The entry itself, as Seguridad › Oficinas now joins it.
            CType(M(mdi, "tsmiOficinas"), ToolStripItem).PerformClick()
            Espera(100)
            Dim oficinas As frmOficinas = mdi.MdiChildren.OfType(Of frmOficinas)().Single()
            ' Only the name is given: country, state and city are the form's defaults.
            AlAbrirUna(Of frmOficinasMod)(
                Sub(f)
                    CType(M(f, "txtNomComer"), TextBox).Text = "OFICINA DE PRUEBA"
                    Respuesta = DialogResult.Yes
                    Clic(f, "tsbGuardarCerrar")
                End Sub)
            Clic(oficinas, "tsbNew")
            Dim fila As Integer = Columna(M(oficinas, "fgCat"), 1).IndexOf("OFICINA DE PRUEBA") + 1
            Assert.True(fila > 0, String.Join(" | ", Mensajes))
            Dim suc = Consulta("SELECT pais_id, edo_id, cd_id FROM sucursal WHERE suc_nombre_comercial = 'OFICINA DE PRUEBA'")
            ' Only the name was typed, so these values must come from the form's defaults.
            Assert.Equal({"MEX", "DF", "1"}, {CStr(suc.Rows(0)(0)), CStr(suc.Rows(0)(1)), CStr(suc.Rows(0)(2))})

            ' Renamed with its stored logo on the button: the logo stays.
            Using png As New IO.MemoryStream()
                ' A 4×4 PNG is stored as the logo directly, so the rename below has a stored logo
                ' to keep.
                Call New Drawing.Bitmap(4, 4).Save(png, Drawing.Imaging.ImageFormat.Png)
                Ejecuta("UPDATE sucursal SET suc_logo = @p0 WHERE suc_nombre_comercial = 'OFICINA DE PRUEBA'", png.ToArray())
            End Using
            AlAbrirUna(Of frmOficinasMod)(
                Sub(f)
                    CType(M(f, "txtNomComer"), TextBox).Text = "OFICINA DE PRUEBA 2"
                    Clic(f, "tsbGuardarCerrar")
                End Sub)
            M(oficinas, "fgCat").Row = fila
            Clic(oficinas, "tsbEdit")
            ' The row is found by its new name, so this checks that both the rename and the logo
            ' were saved.
            Assert.False(IsDBNull(Consulta("SELECT suc_logo FROM sucursal WHERE suc_nombre_comercial = 'OFICINA DE PRUEBA 2'").Rows(0)(0)))
            Assert.Empty(Errores)
        Finally
            Ejecuta("DELETE FROM sucursal WHERE suc_nombre_comercial LIKE 'OFICINA DE PRUEBA%'")
        End Try
    End Sub

    <Fact>
    Public Sub CambioDeIdiomaGuardado()
        Sesion()
        Try
            Dim mdi As mdiTalviVo = Principal()
            Dim idioma As frmIdioma = Abre(Of frmIdioma)(mdi, "tsmiCambiarIdioma_Click")
            CType(M(idioma, "rbIng"), RadioButton).Checked = True
            Clic(idioma, "tsbCambiar")
            ' Both the global language and the value stored under ANT for strLlave must be 2. The
            ' Finally block puts the global back to 1 and deletes the stored settings.
            Assert.Equal(2, intIdioma)
            Assert.Equal("2", GetSetting("ANT", strLlave, "IDIOMA", ""))
        Finally
            intIdioma = 1
            DeleteSetting("ANT", strLlave)
        End Try
    End Sub

    <Fact>
    Public Sub ConfiguracionRechazaLaClaveEquivocada()
        Sesion()
        Dim mdi As mdiTalviVo = Principal()
        Dim seguia As Boolean
        AlAbrirUna(Of frmConfiguracionAcceso)(
            Sub(f)
                CType(M(f, "txtConfiguracion"), TextBox).Text = "equivocada"
                CType(M(f, "btnEntrar"), Button).PerformClick()
                ' seguia is True only when the wrong password neither closed the form nor set a
                ' dialog result.
                seguia = f.Visible AndAlso f.DialogResult = DialogResult.None
                f.Close()
            End Sub)
        Llama(mdi, "tsmiConfiguracion_Click", Nothing, EventArgs.Empty)
        Assert.True(seguia)
        ' No configuration window may open after the refused password.
        Assert.Empty(mdi.MdiChildren.OfType(Of frmConfiguracion)())
    End Sub

    <Fact>
    Public Sub SinServidorDelFabricanteAcercaDeNoticiasYActualizacionTerminan()
        Sesion()
        Dim mdi As mdiTalviVo = Principal()
        Llama(mdi, "miAcerca_Click", Nothing, EventArgs.Empty)
        Espera(100)
        Dim acerca As frmAcercaDe = Application.OpenForms.OfType(Of frmAcercaDe)().Single()
        Dim info As String = CType(M(acerca, "txtInfo"), TextBox).Text
        Assert.Contains("Licenciado a: AGENCIA DE VIAJES", info)
        Assert.Contains("Código del producto: XXXXXX XXXXXX XXXXXX", info)
        acerca.Close()

        Dim noticias As New frmNotificaciones With {.MdiParent = mdi}
        noticias.Show()
        ' The notices form must keep its web browser hidden.
        Assert.False(CType(M(noticias, "wbInicio"), Control).Visible)

        ' The update run: no rows to apply, and the splash lets the options open again.
        bActualizando = True
        Dim aviso As New frmActualizando()
        aviso.Show()
        ' The update worker runs on its own thread, so the loop below waits for it.
        CType(M(mdi, "bgwUpdate"), ComponentModel.BackgroundWorker).RunWorkerAsync()
        Dim fin As Date = Now.AddSeconds(60)
        ' The loop polls every 200 ms and waits for both the flag to clear and the splash to be
        ' disposed, giving up after 60 seconds. The asserts after it then show which of the two
        ' did not happen.
        Do While (bActualizando OrElse Not aviso.IsDisposed) AndAlso Now < fin
            Espera(200)
        Loop
        Assert.False(bActualizando)
        Assert.True(aviso.IsDisposed)
        Assert.True(bPermiteAccesoOpciones)
        Assert.Empty(Errores)
        Assert.Empty(Mensajes)
    End Sub

    <Fact>
    Public Sub SitioWebGuardadoSeListaAlVolverAAbrir()
        Sesion()
        Try
            Dim mdi As mdiTalviVo = Principal()
            Dim sitios As frmSitiosWeb = Abre(Of frmSitiosWeb)(mdi, "tsmiSitiosWeb_Click")
            sitios.tsbNuevo.PerformClick()
            sitios.cmbUrl.Text = "https://agencia.example/prueba"
            sitios.txtUsuario.Text = "agente"
            sitios.tsbGuardar.PerformClick()
            sitios.Close()
            sitios = Abre(Of frmSitiosWeb)(mdi, "tsmiSitiosWeb_Click")
            ' The list is read after the window is opened again, so the URL must come from the
            ' saved rows and not from the earlier window.
            Dim urls = sitios.lstSitios.Items.Cast(Of DataRowView)().Select(Function(r) CStr(r("usw_url"))).ToList()
            Assert.True(urls.Contains("https://agencia.example/prueba"), String.Join(" | ", Mensajes))
            mdi.Close()
        Finally
            Ejecuta("DELETE FROM usuario_sitio_web WHERE usr_id = 'ADMIN'")
        End Try
    End Sub
End Class

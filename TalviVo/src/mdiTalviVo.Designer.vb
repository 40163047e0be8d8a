<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class mdiTalviVo
    Inherits System.Windows.Forms.Form

    'Form reemplaza a Dispose para limpiar la lista de componentes.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Requerido por el Diseñador de Windows Forms
    Private components As System.ComponentModel.IContainer

    'NOTA: el Diseñador de Windows Forms necesita el siguiente procedimiento
    'Se puede modificar usando el Diseñador de Windows Forms.  
    'No lo modifique con el editor de código.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(mdiTalviVo))
        Me.msAntSubmenu = New System.Windows.Forms.MenuStrip
        Me.miSalir = New System.Windows.Forms.ToolStripMenuItem
        Me.miModulos = New System.Windows.Forms.ToolStripMenuItem
        Me.miAyuda = New System.Windows.Forms.ToolStripMenuItem
        Me.miAcerca = New System.Windows.Forms.ToolStripMenuItem
        Me.bgwUpdate = New System.ComponentModel.BackgroundWorker
        Me.ssAnt = New System.Windows.Forms.StatusStrip
        Me.tsslblRazonSocial = New System.Windows.Forms.ToolStripStatusLabel
        Me.tssSeparador = New System.Windows.Forms.ToolStripStatusLabel
        Me.tsslblOficina = New System.Windows.Forms.ToolStripStatusLabel
        Me.tssSeparador2 = New System.Windows.Forms.ToolStripStatusLabel
        Me.tsslblUsuario = New System.Windows.Forms.ToolStripStatusLabel
        Me.tmrVentanaOficinas = New System.Windows.Forms.Timer(Me.components)
        Me.bgwPermisos = New System.ComponentModel.BackgroundWorker
        Me.tsMdi = New System.Windows.Forms.ToolStrip
        Me.tslBuscar = New System.Windows.Forms.ToolStripLabel
        Me.tstxtBuscar = New System.Windows.Forms.ToolStripTextBox
        Me.tsddbBuscarEn = New System.Windows.Forms.ToolStripDropDownButton
        Me.tstxtBuscarEn = New System.Windows.Forms.ToolStripTextBox
        Me.tsbBuscar = New System.Windows.Forms.ToolStripButton
        Me.tsbCerrar = New System.Windows.Forms.ToolStripButton
        Me.nbpUtilerias = New C1.Win.C1Command.C1NavBarPanel
        Me.msOp9 = New System.Windows.Forms.MenuStrip
        Me.tsmiBuscar = New System.Windows.Forms.ToolStripMenuItem
        Me.tsmiSitiosWeb = New System.Windows.Forms.ToolStripMenuItem
        Me.tsmiSoporteRemoto = New System.Windows.Forms.ToolStripMenuItem
        Me.tsmiBuscarAct = New System.Windows.Forms.ToolStripMenuItem
        Me.tsmiCambiarRazonSocial = New System.Windows.Forms.ToolStripMenuItem
        Me.tsmiCambiarOficina = New System.Windows.Forms.ToolStripMenuItem
        Me.tsmiActivarLicencia = New System.Windows.Forms.ToolStripMenuItem
        Me.tsmiConfiguracion = New System.Windows.Forms.ToolStripMenuItem
        Me.tsmiCambiarIdioma = New System.Windows.Forms.ToolStripMenuItem
        Me.tsmiLicenciamiento = New System.Windows.Forms.ToolStripMenuItem
        Me.C1NavBarHorizontalRule1 = New C1.Win.C1Command.C1NavBarHorizontalRule
        Me.nbpConciliacion = New C1.Win.C1Command.C1NavBarPanel
        Me.msOp20 = New System.Windows.Forms.MenuStrip
        Me.tsmiConciliacion = New System.Windows.Forms.ToolStripMenuItem
        Me.nbpReportes = New C1.Win.C1Command.C1NavBarPanel
        Me.msOp8 = New System.Windows.Forms.MenuStrip
        Me.tsmiReportes = New System.Windows.Forms.ToolStripMenuItem
        Me.nbpConfiguracion = New C1.Win.C1Command.C1NavBarPanel
        Me.msOp1 = New System.Windows.Forms.MenuStrip
        Me.tsmSistema = New System.Windows.Forms.ToolStripMenuItem
        Me.tsmiBaseDatos = New System.Windows.Forms.ToolStripMenuItem
        Me.tsmiPersonalizacion = New System.Windows.Forms.ToolStripMenuItem
        Me.tsmiAlertas = New System.Windows.Forms.ToolStripMenuItem
        Me.tsmSeguridad = New System.Windows.Forms.ToolStripMenuItem
        Me.tsmiPerfiles = New System.Windows.Forms.ToolStripMenuItem
        Me.tsmiUsuarios = New System.Windows.Forms.ToolStripMenuItem
        Me.tsmiOficinas = New System.Windows.Forms.ToolStripMenuItem
        Me.tsmCatalogos = New System.Windows.Forms.ToolStripMenuItem
        Me.tsmiDotacionDeBoletos = New System.Windows.Forms.ToolStripMenuItem
        Me.tsmiDirectorioCodigoIATA = New System.Windows.Forms.ToolStripMenuItem
        Me.tsmiDirectorioIATAS = New System.Windows.Forms.ToolStripMenuItem
        Me.nbMenu = New C1.Win.C1Command.C1NavBar
        Me.nbpReembolsos = New C1.Win.C1Command.C1NavBarPanel
        Me.msOp21 = New System.Windows.Forms.MenuStrip
        Me.tsmReembListado = New System.Windows.Forms.ToolStripMenuItem
        Me.tsmCapturaManual = New System.Windows.Forms.ToolStripMenuItem
        Me.tsmReembBSPLink = New System.Windows.Forms.ToolStripMenuItem
        Me.tsmReembDispBSPLink = New System.Windows.Forms.ToolStripMenuItem
        Me.tsmReembPeriodos = New System.Windows.Forms.ToolStripMenuItem
        Me.tsmReembConciliacion = New System.Windows.Forms.ToolStripMenuItem
        Me.C1NavBarHorizontalRule4 = New C1.Win.C1Command.C1NavBarHorizontalRule
        Me.C1NavBarHorizontalRule3 = New C1.Win.C1Command.C1NavBarHorizontalRule
        Me.nbpDebitos = New C1.Win.C1Command.C1NavBarPanel
        Me.msOp22 = New System.Windows.Forms.MenuStrip
        Me.tsmDebListado = New System.Windows.Forms.ToolStripMenuItem
        Me.tsmDebBSPLink = New System.Windows.Forms.ToolStripMenuItem
        Me.tsmDebDispBSPLink = New System.Windows.Forms.ToolStripMenuItem
        Me.tsmDebPeriodos = New System.Windows.Forms.ToolStripMenuItem
        Me.nbpCreditos = New C1.Win.C1Command.C1NavBarPanel
        Me.msOp23 = New System.Windows.Forms.MenuStrip
        Me.tsmCredListado = New System.Windows.Forms.ToolStripMenuItem
        Me.tsmCredBSPLink = New System.Windows.Forms.ToolStripMenuItem
        Me.tsmCredDispBSPLink = New System.Windows.Forms.ToolStripMenuItem
        Me.tsmCredPeriodos = New System.Windows.Forms.ToolStripMenuItem
        Me.C1NavBarSectionHeader1 = New C1.Win.C1Command.C1NavBarSectionHeader
        Me.C1NavBarHorizontalRule2 = New C1.Win.C1Command.C1NavBarHorizontalRule
        Me.C1NavBarSectionHeader2 = New C1.Win.C1Command.C1NavBarSectionHeader
        Me.msAntSubmenu.SuspendLayout()
        Me.ssAnt.SuspendLayout()
        Me.tsMdi.SuspendLayout()
        Me.nbpUtilerias.SuspendLayout()
        Me.msOp9.SuspendLayout()
        Me.nbpConciliacion.SuspendLayout()
        Me.msOp20.SuspendLayout()
        Me.nbpReportes.SuspendLayout()
        Me.msOp8.SuspendLayout()
        Me.nbpConfiguracion.SuspendLayout()
        Me.msOp1.SuspendLayout()
        CType(Me.nbMenu, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.nbMenu.SuspendLayout()
        Me.nbpReembolsos.SuspendLayout()
        Me.msOp21.SuspendLayout()
        Me.nbpDebitos.SuspendLayout()
        Me.msOp22.SuspendLayout()
        Me.nbpCreditos.SuspendLayout()
        Me.msOp23.SuspendLayout()
        Me.SuspendLayout()
        '
        'msAntSubmenu
        '
        Me.msAntSubmenu.BackgroundImage = CType(resources.GetObject("msAntSubmenu.BackgroundImage"), System.Drawing.Image)
        Me.msAntSubmenu.Font = New System.Drawing.Font("Verdana", 8.25!)
        Me.msAntSubmenu.GripMargin = New System.Windows.Forms.Padding(0, 2, 0, 2)
        Me.msAntSubmenu.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.miSalir, Me.miModulos, Me.miAyuda})
        Me.msAntSubmenu.Location = New System.Drawing.Point(0, 0)
        Me.msAntSubmenu.MdiWindowListItem = Me.miModulos
        Me.msAntSubmenu.Name = "msAntSubmenu"
        Me.msAntSubmenu.Padding = New System.Windows.Forms.Padding(7, 2, 0, 2)
        Me.msAntSubmenu.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.msAntSubmenu.Size = New System.Drawing.Size(915, 25)
        Me.msAntSubmenu.TabIndex = 3
        Me.msAntSubmenu.TabStop = True
        '
        'miSalir
        '
        Me.miSalir.Image = CType(resources.GetObject("miSalir.Image"), System.Drawing.Image)
        Me.miSalir.Name = "miSalir"
        Me.miSalir.Size = New System.Drawing.Size(66, 21)
        Me.miSalir.Text = "Salir"
        '
        'miModulos
        '
        Me.miModulos.Image = CType(resources.GetObject("miModulos.Image"), System.Drawing.Image)
        Me.miModulos.Name = "miModulos"
        Me.miModulos.Size = New System.Drawing.Size(147, 21)
        Me.miModulos.Text = "Módulos en uso"
        Me.miModulos.ToolTipText = "Módulos en uso"
        '
        'miAyuda
        '
        Me.miAyuda.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.miAcerca})
        Me.miAyuda.Image = CType(resources.GetObject("miAyuda.Image"), System.Drawing.Image)
        Me.miAyuda.Name = "miAyuda"
        Me.miAyuda.Size = New System.Drawing.Size(80, 21)
        Me.miAyuda.Text = "Ayuda"
        Me.miAyuda.TextDirection = System.Windows.Forms.ToolStripTextDirection.Horizontal
        Me.miAyuda.ToolTipText = "Ayuda"
        '
        'miAcerca
        '
        Me.miAcerca.Image = CType(resources.GetObject("miAcerca.Image"), System.Drawing.Image)
        Me.miAcerca.Name = "miAcerca"
        Me.miAcerca.Size = New System.Drawing.Size(192, 22)
        Me.miAcerca.Text = "Acerca de ANT®"
        '
        'bgwUpdate
        '
        Me.bgwUpdate.WorkerReportsProgress = True
        '
        'ssAnt
        '
        Me.ssAnt.Font = New System.Drawing.Font("Verdana", 8.0!)
        Me.ssAnt.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsslblRazonSocial, Me.tssSeparador, Me.tsslblOficina, Me.tssSeparador2, Me.tsslblUsuario})
        Me.ssAnt.Location = New System.Drawing.Point(0, 542)
        Me.ssAnt.Name = "ssAnt"
        Me.ssAnt.Padding = New System.Windows.Forms.Padding(1, 0, 16, 0)
        Me.ssAnt.Size = New System.Drawing.Size(915, 22)
        Me.ssAnt.TabIndex = 5
        Me.ssAnt.Text = "StatusStrip1"
        '
        'tsslblRazonSocial
        '
        Me.tsslblRazonSocial.BackColor = System.Drawing.Color.Transparent
        Me.tsslblRazonSocial.Name = "tsslblRazonSocial"
        Me.tsslblRazonSocial.Size = New System.Drawing.Size(103, 17)
        Me.tsslblRazonSocial.Text = "Razón Social:"
        '
        'tssSeparador
        '
        Me.tssSeparador.BackColor = System.Drawing.Color.Transparent
        Me.tssSeparador.Name = "tssSeparador"
        Me.tssSeparador.Size = New System.Drawing.Size(14, 17)
        Me.tssSeparador.Text = "|"
        '
        'tsslblOficina
        '
        Me.tsslblOficina.BackColor = System.Drawing.Color.Transparent
        Me.tsslblOficina.Font = New System.Drawing.Font("Verdana", 8.0!)
        Me.tsslblOficina.Name = "tsslblOficina"
        Me.tsslblOficina.Size = New System.Drawing.Size(60, 17)
        Me.tsslblOficina.Text = "Oficina:"
        '
        'tssSeparador2
        '
        Me.tssSeparador2.BackColor = System.Drawing.Color.Transparent
        Me.tssSeparador2.Name = "tssSeparador2"
        Me.tssSeparador2.Size = New System.Drawing.Size(14, 17)
        Me.tssSeparador2.Text = "|"
        '
        'tsslblUsuario
        '
        Me.tsslblUsuario.BackColor = System.Drawing.Color.Transparent
        Me.tsslblUsuario.Font = New System.Drawing.Font("Verdana", 8.0!)
        Me.tsslblUsuario.Name = "tsslblUsuario"
        Me.tsslblUsuario.Size = New System.Drawing.Size(67, 17)
        Me.tsslblUsuario.Text = "Usuario:"
        '
        'tsMdi
        '
        Me.tsMdi.BackgroundImage = CType(resources.GetObject("tsMdi.BackgroundImage"), System.Drawing.Image)
        Me.tsMdi.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.tsMdi.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tslBuscar, Me.tstxtBuscar, Me.tsddbBuscarEn, Me.tstxtBuscarEn, Me.tsbBuscar, Me.tsbCerrar})
        Me.tsMdi.Location = New System.Drawing.Point(0, 24)
        Me.tsMdi.Name = "tsMdi"
        Me.tsMdi.Size = New System.Drawing.Size(915, 25)
        Me.tsMdi.TabIndex = 7
        Me.tsMdi.Visible = False
        '
        'tslBuscar
        '
        Me.tslBuscar.Font = New System.Drawing.Font("Verdana", 8.0!)
        Me.tslBuscar.ForeColor = System.Drawing.Color.White
        Me.tslBuscar.Margin = New System.Windows.Forms.Padding(3, 1, 0, 2)
        Me.tslBuscar.Name = "tslBuscar"
        Me.tslBuscar.Size = New System.Drawing.Size(56, 22)
        Me.tslBuscar.Text = "Busca:"
        '
        'tstxtBuscar
        '
        Me.tstxtBuscar.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.tstxtBuscar.Name = "tstxtBuscar"
        Me.tstxtBuscar.Size = New System.Drawing.Size(300, 25)
        '
        'tsddbBuscarEn
        '
        Me.tsddbBuscarEn.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.tsddbBuscarEn.Font = New System.Drawing.Font("Verdana", 8.0!)
        Me.tsddbBuscarEn.ForeColor = System.Drawing.Color.White
        Me.tsddbBuscarEn.Image = CType(resources.GetObject("tsddbBuscarEn.Image"), System.Drawing.Image)
        Me.tsddbBuscarEn.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsddbBuscarEn.Name = "tsddbBuscarEn"
        Me.tsddbBuscarEn.Size = New System.Drawing.Size(91, 22)
        Me.tsddbBuscarEn.Text = "Buscar en"
        '
        'tstxtBuscarEn
        '
        Me.tstxtBuscarEn.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.tstxtBuscarEn.Name = "tstxtBuscarEn"
        Me.tstxtBuscarEn.Size = New System.Drawing.Size(150, 25)
        '
        'tsbBuscar
        '
        Me.tsbBuscar.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.tsbBuscar.Font = New System.Drawing.Font("Verdana", 8.0!)
        Me.tsbBuscar.ForeColor = System.Drawing.Color.White
        Me.tsbBuscar.Image = CType(resources.GetObject("tsbBuscar.Image"), System.Drawing.Image)
        Me.tsbBuscar.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbBuscar.Name = "tsbBuscar"
        Me.tsbBuscar.Size = New System.Drawing.Size(105, 22)
        Me.tsbBuscar.Text = "Buscar ahora"
        '
        'tsbCerrar
        '
        Me.tsbCerrar.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.tsbCerrar.Font = New System.Drawing.Font("Verdana", 8.0!)
        Me.tsbCerrar.ForeColor = System.Drawing.Color.White
        Me.tsbCerrar.Image = CType(resources.GetObject("tsbCerrar.Image"), System.Drawing.Image)
        Me.tsbCerrar.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.tsbCerrar.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.tsbCerrar.Name = "tsbCerrar"
        Me.tsbCerrar.Size = New System.Drawing.Size(56, 22)
        Me.tsbCerrar.Text = "Cerrar"
        '
        'nbpUtilerias
        '
        Me.nbpUtilerias.AllowDrop = True
        Me.nbpUtilerias.Button.Image = CType(resources.GetObject("resource.Image"), System.Drawing.Image)
        Me.nbpUtilerias.Button.PanelHeader = "Utilerías"
        Me.nbpUtilerias.Button.Text = "Utilerías"
        Me.nbpUtilerias.Controls.Add(Me.msOp9)
        Me.nbpUtilerias.Controls.Add(Me.C1NavBarHorizontalRule1)
        Me.nbpUtilerias.ForeColor = System.Drawing.Color.White
        Me.nbpUtilerias.ID = 3
        Me.nbpUtilerias.Name = "nbpUtilerias"
        Me.nbpUtilerias.Size = New System.Drawing.Size(170, 247)
        Me.nbpUtilerias.Tag = "9"
        '
        'msOp9
        '
        Me.msOp9.BackColor = System.Drawing.Color.FromArgb(CType(CType(240, Byte), Integer), CType(CType(251, Byte), Integer), CType(CType(206, Byte), Integer))
        Me.msOp9.BackgroundImage = CType(resources.GetObject("msOp9.BackgroundImage"), System.Drawing.Image)
        Me.msOp9.Dock = System.Windows.Forms.DockStyle.Fill
        Me.msOp9.Font = New System.Drawing.Font("Verdana", 8.0!)
        Me.msOp9.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsmiBuscar, Me.tsmiSitiosWeb, Me.tsmiSoporteRemoto, Me.tsmiBuscarAct, Me.tsmiCambiarRazonSocial, Me.tsmiCambiarOficina, Me.tsmiActivarLicencia, Me.tsmiConfiguracion, Me.tsmiCambiarIdioma, Me.tsmiLicenciamiento})
        Me.msOp9.LayoutStyle = System.Windows.Forms.ToolStripLayoutStyle.VerticalStackWithOverflow
        Me.msOp9.Location = New System.Drawing.Point(0, 2)
        Me.msOp9.Name = "msOp9"
        Me.msOp9.Size = New System.Drawing.Size(170, 245)
        Me.msOp9.TabIndex = 3
        '
        'tsmiBuscar
        '
        Me.tsmiBuscar.Image = CType(resources.GetObject("tsmiBuscar.Image"), System.Drawing.Image)
        Me.tsmiBuscar.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.tsmiBuscar.Name = "tsmiBuscar"
        Me.tsmiBuscar.Size = New System.Drawing.Size(163, 21)
        Me.tsmiBuscar.Tag = "10"
        Me.tsmiBuscar.Text = "Buscar"
        Me.tsmiBuscar.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'tsmiSitiosWeb
        '
        Me.tsmiSitiosWeb.Image = CType(resources.GetObject("tsmiSitiosWeb.Image"), System.Drawing.Image)
        Me.tsmiSitiosWeb.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.tsmiSitiosWeb.Name = "tsmiSitiosWeb"
        Me.tsmiSitiosWeb.Size = New System.Drawing.Size(163, 21)
        Me.tsmiSitiosWeb.Tag = "20"
        Me.tsmiSitiosWeb.Text = "Sitios Web"
        Me.tsmiSitiosWeb.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'tsmiSoporteRemoto
        '
        Me.tsmiSoporteRemoto.Image = CType(resources.GetObject("tsmiSoporteRemoto.Image"), System.Drawing.Image)
        Me.tsmiSoporteRemoto.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.tsmiSoporteRemoto.Name = "tsmiSoporteRemoto"
        Me.tsmiSoporteRemoto.Size = New System.Drawing.Size(163, 21)
        Me.tsmiSoporteRemoto.Tag = "50"
        Me.tsmiSoporteRemoto.Text = "Soporte Remoto"
        Me.tsmiSoporteRemoto.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'tsmiBuscarAct
        '
        Me.tsmiBuscarAct.Image = CType(resources.GetObject("tsmiBuscarAct.Image"), System.Drawing.Image)
        Me.tsmiBuscarAct.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.tsmiBuscarAct.Name = "tsmiBuscarAct"
        Me.tsmiBuscarAct.Size = New System.Drawing.Size(163, 21)
        Me.tsmiBuscarAct.Tag = "60"
        Me.tsmiBuscarAct.Text = "Buscar Actualizaciones"
        Me.tsmiBuscarAct.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'tsmiCambiarRazonSocial
        '
        Me.tsmiCambiarRazonSocial.Image = CType(resources.GetObject("tsmiCambiarRazonSocial.Image"), System.Drawing.Image)
        Me.tsmiCambiarRazonSocial.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.tsmiCambiarRazonSocial.Name = "tsmiCambiarRazonSocial"
        Me.tsmiCambiarRazonSocial.Size = New System.Drawing.Size(163, 21)
        Me.tsmiCambiarRazonSocial.Tag = "70"
        Me.tsmiCambiarRazonSocial.Text = "Cambiar Razón Social"
        Me.tsmiCambiarRazonSocial.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'tsmiCambiarOficina
        '
        Me.tsmiCambiarOficina.Image = CType(resources.GetObject("tsmiCambiarOficina.Image"), System.Drawing.Image)
        Me.tsmiCambiarOficina.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.tsmiCambiarOficina.Name = "tsmiCambiarOficina"
        Me.tsmiCambiarOficina.Size = New System.Drawing.Size(163, 21)
        Me.tsmiCambiarOficina.Tag = "80"
        Me.tsmiCambiarOficina.Text = "Cambiar Oficina"
        '
        'tsmiActivarLicencia
        '
        Me.tsmiActivarLicencia.Image = CType(resources.GetObject("tsmiActivarLicencia.Image"), System.Drawing.Image)
        Me.tsmiActivarLicencia.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.tsmiActivarLicencia.Name = "tsmiActivarLicencia"
        Me.tsmiActivarLicencia.Size = New System.Drawing.Size(163, 21)
        Me.tsmiActivarLicencia.Tag = "90"
        Me.tsmiActivarLicencia.Text = "Activar licencia"
        Me.tsmiActivarLicencia.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'tsmiConfiguracion
        '
        Me.tsmiConfiguracion.Image = CType(resources.GetObject("tsmiConfiguracion.Image"), System.Drawing.Image)
        Me.tsmiConfiguracion.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.tsmiConfiguracion.Name = "tsmiConfiguracion"
        Me.tsmiConfiguracion.Size = New System.Drawing.Size(163, 21)
        Me.tsmiConfiguracion.Tag = "100"
        Me.tsmiConfiguracion.Text = "Configuración"
        '
        'tsmiCambiarIdioma
        '
        Me.tsmiCambiarIdioma.Image = CType(resources.GetObject("tsmiCambiarIdioma.Image"), System.Drawing.Image)
        Me.tsmiCambiarIdioma.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.tsmiCambiarIdioma.Name = "tsmiCambiarIdioma"
        Me.tsmiCambiarIdioma.Size = New System.Drawing.Size(163, 21)
        Me.tsmiCambiarIdioma.Tag = "110"
        Me.tsmiCambiarIdioma.Text = "Cambiar Idioma"
        Me.tsmiCambiarIdioma.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'tsmiLicenciamiento
        '
        Me.tsmiLicenciamiento.Image = CType(resources.GetObject("tsmiLicenciamiento.Image"), System.Drawing.Image)
        Me.tsmiLicenciamiento.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.tsmiLicenciamiento.Name = "tsmiLicenciamiento"
        Me.tsmiLicenciamiento.Size = New System.Drawing.Size(163, 21)
        Me.tsmiLicenciamiento.Tag = "120"
        Me.tsmiLicenciamiento.Text = "Licenciamiento"
        '
        'C1NavBarHorizontalRule1
        '
        Me.C1NavBarHorizontalRule1.Dock = System.Windows.Forms.DockStyle.Top
        Me.C1NavBarHorizontalRule1.Location = New System.Drawing.Point(0, 0)
        Me.C1NavBarHorizontalRule1.Name = "C1NavBarHorizontalRule1"
        Me.C1NavBarHorizontalRule1.Size = New System.Drawing.Size(170, 2)
        '
        'nbpConciliacion
        '
        Me.nbpConciliacion.Button.Image = CType(resources.GetObject("resource.Image1"), System.Drawing.Image)
        Me.nbpConciliacion.Button.PanelHeader = "Conciliación"
        Me.nbpConciliacion.Button.Text = "Conciliación"
        Me.nbpConciliacion.Controls.Add(Me.msOp20)
        Me.nbpConciliacion.ID = 4
        Me.nbpConciliacion.Name = "nbpConciliacion"
        Me.nbpConciliacion.Size = New System.Drawing.Size(170, 247)
        Me.nbpConciliacion.Tag = "20"
        '
        'msOp20
        '
        Me.msOp20.BackColor = System.Drawing.Color.Transparent
        Me.msOp20.Dock = System.Windows.Forms.DockStyle.Left
        Me.msOp20.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsmiConciliacion})
        Me.msOp20.Location = New System.Drawing.Point(0, 0)
        Me.msOp20.Name = "msOp20"
        Me.msOp20.Size = New System.Drawing.Size(124, 247)
        Me.msOp20.TabIndex = 0
        Me.msOp20.Text = "MenuStrip1"
        '
        'tsmiConciliacion
        '
        Me.tsmiConciliacion.Image = CType(resources.GetObject("tsmiConciliacion.Image"), System.Drawing.Image)
        Me.tsmiConciliacion.Name = "tsmiConciliacion"
        Me.tsmiConciliacion.Size = New System.Drawing.Size(111, 24)
        Me.tsmiConciliacion.Tag = "10"
        Me.tsmiConciliacion.Text = "Conciliacion"
        '
        'nbpReportes
        '
        Me.nbpReportes.AllowDrop = True
        Me.nbpReportes.Button.Image = CType(resources.GetObject("resource.Image2"), System.Drawing.Image)
        Me.nbpReportes.Button.PanelHeader = "Reportes"
        Me.nbpReportes.Button.Text = "Reportes"
        Me.nbpReportes.Controls.Add(Me.msOp8)
        Me.nbpReportes.ForeColor = System.Drawing.Color.White
        Me.nbpReportes.ID = 2
        Me.nbpReportes.Name = "nbpReportes"
        Me.nbpReportes.Size = New System.Drawing.Size(170, 247)
        Me.nbpReportes.Tag = "8"
        '
        'msOp8
        '
        Me.msOp8.BackColor = System.Drawing.Color.Transparent
        Me.msOp8.Dock = System.Windows.Forms.DockStyle.Left
        Me.msOp8.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsmiReportes})
        Me.msOp8.Location = New System.Drawing.Point(0, 0)
        Me.msOp8.Name = "msOp8"
        Me.msOp8.Size = New System.Drawing.Size(106, 247)
        Me.msOp8.TabIndex = 0
        Me.msOp8.Text = "MenuStrip1"
        '
        'tsmiReportes
        '
        Me.tsmiReportes.BackColor = System.Drawing.Color.Transparent
        Me.tsmiReportes.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tsmiReportes.ForeColor = System.Drawing.Color.Black
        Me.tsmiReportes.Image = CType(resources.GetObject("tsmiReportes.Image"), System.Drawing.Image)
        Me.tsmiReportes.Name = "tsmiReportes"
        Me.tsmiReportes.Size = New System.Drawing.Size(93, 21)
        Me.tsmiReportes.Tag = "10"
        Me.tsmiReportes.Text = "Reportes"
        '
        'nbpConfiguracion
        '
        Me.nbpConfiguracion.BackColor = System.Drawing.Color.FromArgb(CType(CType(240, Byte), Integer), CType(CType(251, Byte), Integer), CType(CType(206, Byte), Integer))
        Me.nbpConfiguracion.Button.Image = CType(resources.GetObject("resource.Image3"), System.Drawing.Image)
        Me.nbpConfiguracion.Button.ImageTransparentColor = System.Drawing.Color.White
        Me.nbpConfiguracion.Button.PanelHeader = "Configuración"
        Me.nbpConfiguracion.Button.Text = "Configuración"
        Me.nbpConfiguracion.Controls.Add(Me.msOp1)
        Me.nbpConfiguracion.ForeColor = System.Drawing.Color.White
        Me.nbpConfiguracion.ID = 1
        Me.nbpConfiguracion.Name = "nbpConfiguracion"
        Me.nbpConfiguracion.Size = New System.Drawing.Size(170, 247)
        Me.nbpConfiguracion.Tag = "1"
        '
        'msOp1
        '
        Me.msOp1.BackColor = System.Drawing.Color.FromArgb(CType(CType(240, Byte), Integer), CType(CType(251, Byte), Integer), CType(CType(206, Byte), Integer))
        Me.msOp1.BackgroundImage = CType(resources.GetObject("msOp1.BackgroundImage"), System.Drawing.Image)
        Me.msOp1.Dock = System.Windows.Forms.DockStyle.Left
        Me.msOp1.Font = New System.Drawing.Font("Verdana", 8.0!)
        Me.msOp1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsmSistema, Me.tsmSeguridad, Me.tsmCatalogos})
        Me.msOp1.LayoutStyle = System.Windows.Forms.ToolStripLayoutStyle.VerticalStackWithOverflow
        Me.msOp1.Location = New System.Drawing.Point(0, 0)
        Me.msOp1.Name = "msOp1"
        Me.msOp1.RenderMode = System.Windows.Forms.ToolStripRenderMode.System
        Me.msOp1.Size = New System.Drawing.Size(113, 247)
        Me.msOp1.TabIndex = 0
        Me.msOp1.Tag = ""
        '
        'tsmSistema
        '
        Me.tsmSistema.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsmiBaseDatos, Me.tsmiPersonalizacion, Me.tsmiAlertas})
        Me.tsmSistema.ForeColor = System.Drawing.Color.Black
        Me.tsmSistema.Image = CType(resources.GetObject("tsmSistema.Image"), System.Drawing.Image)
        Me.tsmSistema.Name = "tsmSistema"
        Me.tsmSistema.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.tsmSistema.Size = New System.Drawing.Size(100, 21)
        Me.tsmSistema.Tag = "10"
        Me.tsmSistema.Text = "Sistema"
        Me.tsmSistema.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'tsmiBaseDatos
        '
        Me.tsmiBaseDatos.Image = CType(resources.GetObject("tsmiBaseDatos.Image"), System.Drawing.Image)
        Me.tsmiBaseDatos.Name = "tsmiBaseDatos"
        Me.tsmiBaseDatos.Size = New System.Drawing.Size(182, 22)
        Me.tsmiBaseDatos.Tag = "10"
        Me.tsmiBaseDatos.Text = "Base de datos"
        '
        'tsmiPersonalizacion
        '
        Me.tsmiPersonalizacion.Image = CType(resources.GetObject("tsmiPersonalizacion.Image"), System.Drawing.Image)
        Me.tsmiPersonalizacion.Name = "tsmiPersonalizacion"
        Me.tsmiPersonalizacion.Size = New System.Drawing.Size(182, 22)
        Me.tsmiPersonalizacion.Tag = "20"
        Me.tsmiPersonalizacion.Text = "Personalización"
        '
        'tsmiAlertas
        '
        Me.tsmiAlertas.Image = CType(resources.GetObject("tsmiAlertas.Image"), System.Drawing.Image)
        Me.tsmiAlertas.Name = "tsmiAlertas"
        Me.tsmiAlertas.Size = New System.Drawing.Size(182, 22)
        Me.tsmiAlertas.Tag = "30"
        Me.tsmiAlertas.Text = "Alertas"
        '
        'tsmSeguridad
        '
        Me.tsmSeguridad.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsmiPerfiles, Me.tsmiUsuarios, Me.tsmiOficinas})
        Me.tsmSeguridad.ForeColor = System.Drawing.Color.Black
        Me.tsmSeguridad.Image = CType(resources.GetObject("tsmSeguridad.Image"), System.Drawing.Image)
        Me.tsmSeguridad.Name = "tsmSeguridad"
        Me.tsmSeguridad.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.tsmSeguridad.Size = New System.Drawing.Size(100, 21)
        Me.tsmSeguridad.Tag = "20"
        Me.tsmSeguridad.Text = "Seguridad"
        Me.tsmSeguridad.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'tsmiPerfiles
        '
        Me.tsmiPerfiles.Image = CType(resources.GetObject("tsmiPerfiles.Image"), System.Drawing.Image)
        Me.tsmiPerfiles.Name = "tsmiPerfiles"
        Me.tsmiPerfiles.Size = New System.Drawing.Size(137, 22)
        Me.tsmiPerfiles.Tag = "10"
        Me.tsmiPerfiles.Text = "Perfiles"
        '
        'tsmiUsuarios
        '
        Me.tsmiUsuarios.Image = CType(resources.GetObject("tsmiUsuarios.Image"), System.Drawing.Image)
        Me.tsmiUsuarios.Name = "tsmiUsuarios"
        Me.tsmiUsuarios.Size = New System.Drawing.Size(137, 22)
        Me.tsmiUsuarios.Tag = "20"
        Me.tsmiUsuarios.Text = "Usuarios"
        '
        'tsmiOficinas
        '
        Me.tsmiOficinas.Name = "tsmiOficinas"
        Me.tsmiOficinas.Size = New System.Drawing.Size(137, 22)
        Me.tsmiOficinas.Tag = "30"
        Me.tsmiOficinas.Text = "Oficinas"
        '
        'tsmCatalogos
        '
        Me.tsmCatalogos.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsmiDotacionDeBoletos, Me.tsmiDirectorioCodigoIATA, Me.tsmiDirectorioIATAS})
        Me.tsmCatalogos.ForeColor = System.Drawing.Color.Black
        Me.tsmCatalogos.Image = CType(resources.GetObject("tsmCatalogos.Image"), System.Drawing.Image)
        Me.tsmCatalogos.Name = "tsmCatalogos"
        Me.tsmCatalogos.Size = New System.Drawing.Size(100, 21)
        Me.tsmCatalogos.Tag = "30"
        Me.tsmCatalogos.Text = "Catálogos"
        Me.tsmCatalogos.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'tsmiDotacionDeBoletos
        '
        Me.tsmiDotacionDeBoletos.Image = CType(resources.GetObject("tsmiDotacionDeBoletos.Image"), System.Drawing.Image)
        Me.tsmiDotacionDeBoletos.Name = "tsmiDotacionDeBoletos"
        Me.tsmiDotacionDeBoletos.Size = New System.Drawing.Size(232, 22)
        Me.tsmiDotacionDeBoletos.Tag = "10"
        Me.tsmiDotacionDeBoletos.Text = "Dotacion de boletos"
        '
        'tsmiDirectorioCodigoIATA
        '
        Me.tsmiDirectorioCodigoIATA.Image = CType(resources.GetObject("tsmiDirectorioCodigoIATA.Image"), System.Drawing.Image)
        Me.tsmiDirectorioCodigoIATA.Name = "tsmiDirectorioCodigoIATA"
        Me.tsmiDirectorioCodigoIATA.Size = New System.Drawing.Size(232, 22)
        Me.tsmiDirectorioCodigoIATA.Tag = "20"
        Me.tsmiDirectorioCodigoIATA.Text = "Directorio codigo IATA"
        '
        'tsmiDirectorioIATAS
        '
        Me.tsmiDirectorioIATAS.Image = CType(resources.GetObject("tsmiDirectorioIATAS.Image"), System.Drawing.Image)
        Me.tsmiDirectorioIATAS.Name = "tsmiDirectorioIATAS"
        Me.tsmiDirectorioIATAS.Size = New System.Drawing.Size(232, 22)
        Me.tsmiDirectorioIATAS.Tag = "30"
        Me.tsmiDirectorioIATAS.Text = "Directorio IATAS"
        '
        'nbMenu
        '
        Me.nbMenu.AccessibleDescription = ""
        Me.nbMenu.AccessibleName = ""
        Me.nbMenu.AccessibleRole = System.Windows.Forms.AccessibleRole.None
        Me.nbMenu.AllowCollapse = True
        Me.nbMenu.BackColor = System.Drawing.Color.FromArgb(CType(CType(240, Byte), Integer), CType(CType(251, Byte), Integer), CType(CType(206, Byte), Integer))
        Me.nbMenu.ButtonFont = New System.Drawing.Font("Verdana", 8.0!, System.Drawing.FontStyle.Bold)
        Me.nbMenu.CollapseDirection = C1.Win.C1Command.CollapseDirectionEnum.Outside
        Me.nbMenu.Controls.Add(Me.nbpConfiguracion)
        Me.nbMenu.Controls.Add(Me.nbpConciliacion)
        Me.nbMenu.Controls.Add(Me.nbpReembolsos)
        Me.nbMenu.Controls.Add(Me.nbpReportes)
        Me.nbMenu.Controls.Add(Me.nbpDebitos)
        Me.nbMenu.Controls.Add(Me.nbpCreditos)
        Me.nbMenu.Controls.Add(Me.nbpUtilerias)
        Me.nbMenu.Dock = System.Windows.Forms.DockStyle.Left
        Me.nbMenu.Font = New System.Drawing.Font("Verdana", 8.25!)
        Me.nbMenu.ForeColor = System.Drawing.Color.FromArgb(CType(CType(225, Byte), Integer), CType(CType(241, Byte), Integer), CType(CType(150, Byte), Integer))
        Me.nbMenu.Location = New System.Drawing.Point(0, 25)
        Me.nbMenu.Name = "nbMenu"
        Me.nbMenu.PanelHeaderFont = New System.Drawing.Font("Verdana", 10.0!, System.Drawing.FontStyle.Bold)
        Me.nbMenu.SectionHeaderFont = New System.Drawing.Font("Verdana", 8.0!)
        Me.nbMenu.SectionHeaderIndent = 8
        Me.nbMenu.ShowOptionsMenu = False
        Me.nbMenu.Size = New System.Drawing.Size(172, 517)
        Me.nbMenu.StackButtonCount = 12
        Me.nbMenu.StripHeight = 10
        Me.nbMenu.Tag = ""
        Me.nbMenu.TextImageGap = 10
        Me.nbMenu.VisualStyle = C1.Win.C1Command.VisualStyle.Custom
        Me.nbMenu.VisualStyleBase = C1.Win.C1Command.VisualStyle.Office2010Silver
        '
        'nbpReembolsos
        '
        Me.nbpReembolsos.Button.Image = CType(resources.GetObject("resource.Image4"), System.Drawing.Image)
        Me.nbpReembolsos.Button.Text = "Reembolsos"
        Me.nbpReembolsos.Controls.Add(Me.msOp21)
        Me.nbpReembolsos.Controls.Add(Me.C1NavBarHorizontalRule4)
        Me.nbpReembolsos.Controls.Add(Me.C1NavBarHorizontalRule3)
        Me.nbpReembolsos.ID = 5
        Me.nbpReembolsos.Name = "nbpReembolsos"
        Me.nbpReembolsos.Size = New System.Drawing.Size(170, 247)
        Me.nbpReembolsos.Tag = "21"
        '
        'msOp21
        '
        Me.msOp21.AllowDrop = True
        Me.msOp21.BackColor = System.Drawing.Color.FromArgb(CType(CType(240, Byte), Integer), CType(CType(251, Byte), Integer), CType(CType(206, Byte), Integer))
        Me.msOp21.BackgroundImage = CType(resources.GetObject("msOp21.BackgroundImage"), System.Drawing.Image)
        Me.msOp21.Dock = System.Windows.Forms.DockStyle.Left
        Me.msOp21.Font = New System.Drawing.Font("Verdana", 8.0!)
        Me.msOp21.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsmReembListado, Me.tsmCapturaManual, Me.tsmReembBSPLink, Me.tsmReembDispBSPLink, Me.tsmReembPeriodos, Me.tsmReembConciliacion})
        Me.msOp21.LayoutStyle = System.Windows.Forms.ToolStripLayoutStyle.VerticalStackWithOverflow
        Me.msOp21.Location = New System.Drawing.Point(0, 4)
        Me.msOp21.Name = "msOp21"
        Me.msOp21.RenderMode = System.Windows.Forms.ToolStripRenderMode.System
        Me.msOp21.Size = New System.Drawing.Size(205, 243)
        Me.msOp21.TabIndex = 3
        Me.msOp21.Tag = ""
        '
        'tsmReembListado
        '
        Me.tsmReembListado.Image = CType(resources.GetObject("tsmReembListado.Image"), System.Drawing.Image)
        Me.tsmReembListado.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.tsmReembListado.Name = "tsmReembListado"
        Me.tsmReembListado.Size = New System.Drawing.Size(192, 21)
        Me.tsmReembListado.Tag = "10"
        Me.tsmReembListado.Text = "Listado"
        Me.tsmReembListado.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'tsmCapturaManual
        '
        Me.tsmCapturaManual.ForeColor = System.Drawing.Color.Black
        Me.tsmCapturaManual.Image = CType(resources.GetObject("tsmCapturaManual.Image"), System.Drawing.Image)
        Me.tsmCapturaManual.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.tsmCapturaManual.Name = "tsmCapturaManual"
        Me.tsmCapturaManual.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.tsmCapturaManual.Size = New System.Drawing.Size(192, 21)
        Me.tsmCapturaManual.Tag = "20"
        Me.tsmCapturaManual.Text = "Captura Manual"
        Me.tsmCapturaManual.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'tsmReembBSPLink
        '
        Me.tsmReembBSPLink.ForeColor = System.Drawing.Color.Black
        Me.tsmReembBSPLink.Image = CType(resources.GetObject("tsmReembBSPLink.Image"), System.Drawing.Image)
        Me.tsmReembBSPLink.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.tsmReembBSPLink.Name = "tsmReembBSPLink"
        Me.tsmReembBSPLink.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.tsmReembBSPLink.Size = New System.Drawing.Size(192, 21)
        Me.tsmReembBSPLink.Tag = "30"
        Me.tsmReembBSPLink.Text = "BSPLink"
        Me.tsmReembBSPLink.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'tsmReembDispBSPLink
        '
        Me.tsmReembDispBSPLink.ForeColor = System.Drawing.Color.Black
        Me.tsmReembDispBSPLink.Image = CType(resources.GetObject("tsmReembDispBSPLink.Image"), System.Drawing.Image)
        Me.tsmReembDispBSPLink.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.tsmReembDispBSPLink.Name = "tsmReembDispBSPLink"
        Me.tsmReembDispBSPLink.Size = New System.Drawing.Size(192, 21)
        Me.tsmReembDispBSPLink.Tag = "40"
        Me.tsmReembDispBSPLink.Text = "Disponibles en BSPLink"
        Me.tsmReembDispBSPLink.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'tsmReembPeriodos
        '
        Me.tsmReembPeriodos.Image = CType(resources.GetObject("tsmReembPeriodos.Image"), System.Drawing.Image)
        Me.tsmReembPeriodos.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.tsmReembPeriodos.Name = "tsmReembPeriodos"
        Me.tsmReembPeriodos.Size = New System.Drawing.Size(192, 21)
        Me.tsmReembPeriodos.Tag = "50"
        Me.tsmReembPeriodos.Text = "Por Periodos"
        Me.tsmReembPeriodos.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'tsmReembConciliacion
        '
        Me.tsmReembConciliacion.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.tsmReembConciliacion.Name = "tsmReembConciliacion"
        Me.tsmReembConciliacion.Size = New System.Drawing.Size(192, 21)
        Me.tsmReembConciliacion.Tag = "60"
        Me.tsmReembConciliacion.Text = "Conciliación Reembolsos"
        Me.tsmReembConciliacion.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'C1NavBarHorizontalRule4
        '
        Me.C1NavBarHorizontalRule4.Dock = System.Windows.Forms.DockStyle.Top
        Me.C1NavBarHorizontalRule4.Location = New System.Drawing.Point(0, 2)
        Me.C1NavBarHorizontalRule4.Name = "C1NavBarHorizontalRule4"
        Me.C1NavBarHorizontalRule4.Size = New System.Drawing.Size(170, 2)
        '
        'C1NavBarHorizontalRule3
        '
        Me.C1NavBarHorizontalRule3.Dock = System.Windows.Forms.DockStyle.Top
        Me.C1NavBarHorizontalRule3.Location = New System.Drawing.Point(0, 0)
        Me.C1NavBarHorizontalRule3.Name = "C1NavBarHorizontalRule3"
        Me.C1NavBarHorizontalRule3.Size = New System.Drawing.Size(170, 2)
        '
        'nbpDebitos
        '
        Me.nbpDebitos.Button.Image = CType(resources.GetObject("resource.Image5"), System.Drawing.Image)
        Me.nbpDebitos.Button.Text = "Debitos"
        Me.nbpDebitos.Controls.Add(Me.msOp22)
        Me.nbpDebitos.ID = 6
        Me.nbpDebitos.Name = "nbpDebitos"
        Me.nbpDebitos.Size = New System.Drawing.Size(170, 247)
        Me.nbpDebitos.Tag = "22"
        '
        'msOp22
        '
        Me.msOp22.BackColor = System.Drawing.Color.FromArgb(CType(CType(240, Byte), Integer), CType(CType(251, Byte), Integer), CType(CType(206, Byte), Integer))
        Me.msOp22.BackgroundImage = CType(resources.GetObject("msOp22.BackgroundImage"), System.Drawing.Image)
        Me.msOp22.Dock = System.Windows.Forms.DockStyle.Left
        Me.msOp22.Font = New System.Drawing.Font("Verdana", 8.0!)
        Me.msOp22.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsmDebListado, Me.tsmDebBSPLink, Me.tsmDebDispBSPLink, Me.tsmDebPeriodos})
        Me.msOp22.LayoutStyle = System.Windows.Forms.ToolStripLayoutStyle.VerticalStackWithOverflow
        Me.msOp22.Location = New System.Drawing.Point(0, 0)
        Me.msOp22.Name = "msOp22"
        Me.msOp22.RenderMode = System.Windows.Forms.ToolStripRenderMode.System
        Me.msOp22.Size = New System.Drawing.Size(205, 247)
        Me.msOp22.TabIndex = 3
        Me.msOp22.Tag = ""
        '
        'tsmDebListado
        '
        Me.tsmDebListado.Image = CType(resources.GetObject("tsmDebListado.Image"), System.Drawing.Image)
        Me.tsmDebListado.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.tsmDebListado.Name = "tsmDebListado"
        Me.tsmDebListado.Size = New System.Drawing.Size(192, 21)
        Me.tsmDebListado.Tag = "10"
        Me.tsmDebListado.Text = "Listado"
        Me.tsmDebListado.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'tsmDebBSPLink
        '
        Me.tsmDebBSPLink.ForeColor = System.Drawing.Color.Black
        Me.tsmDebBSPLink.Image = CType(resources.GetObject("tsmDebBSPLink.Image"), System.Drawing.Image)
        Me.tsmDebBSPLink.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.tsmDebBSPLink.Name = "tsmDebBSPLink"
        Me.tsmDebBSPLink.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.tsmDebBSPLink.Size = New System.Drawing.Size(192, 21)
        Me.tsmDebBSPLink.Tag = "20"
        Me.tsmDebBSPLink.Text = "BSPLink"
        Me.tsmDebBSPLink.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'tsmDebDispBSPLink
        '
        Me.tsmDebDispBSPLink.ForeColor = System.Drawing.Color.Black
        Me.tsmDebDispBSPLink.Image = CType(resources.GetObject("tsmDebDispBSPLink.Image"), System.Drawing.Image)
        Me.tsmDebDispBSPLink.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.tsmDebDispBSPLink.Name = "tsmDebDispBSPLink"
        Me.tsmDebDispBSPLink.Size = New System.Drawing.Size(192, 21)
        Me.tsmDebDispBSPLink.Tag = "30"
        Me.tsmDebDispBSPLink.Text = "Disponibles en BSPLink"
        Me.tsmDebDispBSPLink.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'tsmDebPeriodos
        '
        Me.tsmDebPeriodos.ForeColor = System.Drawing.Color.Black
        Me.tsmDebPeriodos.Image = CType(resources.GetObject("tsmDebPeriodos.Image"), System.Drawing.Image)
        Me.tsmDebPeriodos.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.tsmDebPeriodos.Name = "tsmDebPeriodos"
        Me.tsmDebPeriodos.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.tsmDebPeriodos.Size = New System.Drawing.Size(192, 21)
        Me.tsmDebPeriodos.Tag = "40"
        Me.tsmDebPeriodos.Text = "Por Periodos"
        Me.tsmDebPeriodos.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'nbpCreditos
        '
        Me.nbpCreditos.Button.Image = CType(resources.GetObject("resource.Image6"), System.Drawing.Image)
        Me.nbpCreditos.Button.Text = "Credito"
        Me.nbpCreditos.Controls.Add(Me.msOp23)
        Me.nbpCreditos.ID = 7
        Me.nbpCreditos.Name = "nbpCreditos"
        Me.nbpCreditos.Size = New System.Drawing.Size(170, 247)
        Me.nbpCreditos.Tag = "23"
        '
        'msOp23
        '
        Me.msOp23.BackColor = System.Drawing.Color.FromArgb(CType(CType(240, Byte), Integer), CType(CType(251, Byte), Integer), CType(CType(206, Byte), Integer))
        Me.msOp23.BackgroundImage = CType(resources.GetObject("msOp23.BackgroundImage"), System.Drawing.Image)
        Me.msOp23.Dock = System.Windows.Forms.DockStyle.Left
        Me.msOp23.Font = New System.Drawing.Font("Verdana", 8.0!)
        Me.msOp23.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsmCredListado, Me.tsmCredBSPLink, Me.tsmCredDispBSPLink, Me.tsmCredPeriodos})
        Me.msOp23.LayoutStyle = System.Windows.Forms.ToolStripLayoutStyle.VerticalStackWithOverflow
        Me.msOp23.Location = New System.Drawing.Point(0, 0)
        Me.msOp23.Name = "msOp23"
        Me.msOp23.RenderMode = System.Windows.Forms.ToolStripRenderMode.System
        Me.msOp23.Size = New System.Drawing.Size(205, 247)
        Me.msOp23.TabIndex = 4
        Me.msOp23.Tag = ""
        '
        'tsmCredListado
        '
        Me.tsmCredListado.Image = CType(resources.GetObject("tsmCredListado.Image"), System.Drawing.Image)
        Me.tsmCredListado.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.tsmCredListado.Name = "tsmCredListado"
        Me.tsmCredListado.Size = New System.Drawing.Size(192, 21)
        Me.tsmCredListado.Tag = "10"
        Me.tsmCredListado.Text = "Listado"
        Me.tsmCredListado.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'tsmCredBSPLink
        '
        Me.tsmCredBSPLink.ForeColor = System.Drawing.Color.Black
        Me.tsmCredBSPLink.Image = CType(resources.GetObject("tsmCredBSPLink.Image"), System.Drawing.Image)
        Me.tsmCredBSPLink.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.tsmCredBSPLink.Name = "tsmCredBSPLink"
        Me.tsmCredBSPLink.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.tsmCredBSPLink.Size = New System.Drawing.Size(192, 21)
        Me.tsmCredBSPLink.Tag = "20"
        Me.tsmCredBSPLink.Text = "BSPLink"
        Me.tsmCredBSPLink.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'tsmCredDispBSPLink
        '
        Me.tsmCredDispBSPLink.ForeColor = System.Drawing.Color.Black
        Me.tsmCredDispBSPLink.Image = CType(resources.GetObject("tsmCredDispBSPLink.Image"), System.Drawing.Image)
        Me.tsmCredDispBSPLink.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.tsmCredDispBSPLink.Name = "tsmCredDispBSPLink"
        Me.tsmCredDispBSPLink.Size = New System.Drawing.Size(192, 21)
        Me.tsmCredDispBSPLink.Tag = "30"
        Me.tsmCredDispBSPLink.Text = "Disponibles en BSPLink"
        Me.tsmCredDispBSPLink.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'tsmCredPeriodos
        '
        Me.tsmCredPeriodos.ForeColor = System.Drawing.Color.Black
        Me.tsmCredPeriodos.Image = CType(resources.GetObject("tsmCredPeriodos.Image"), System.Drawing.Image)
        Me.tsmCredPeriodos.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.tsmCredPeriodos.Name = "tsmCredPeriodos"
        Me.tsmCredPeriodos.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.tsmCredPeriodos.Size = New System.Drawing.Size(192, 21)
        Me.tsmCredPeriodos.Tag = "40"
        Me.tsmCredPeriodos.Text = "Por Periodos"
        Me.tsmCredPeriodos.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'C1NavBarSectionHeader1
        '
        Me.C1NavBarSectionHeader1.Dock = System.Windows.Forms.DockStyle.Top
        Me.C1NavBarSectionHeader1.Location = New System.Drawing.Point(0, 0)
        Me.C1NavBarSectionHeader1.Name = "C1NavBarSectionHeader1"
        Me.C1NavBarSectionHeader1.Size = New System.Drawing.Size(170, 19)
        Me.C1NavBarSectionHeader1.Text = "C1NavBarSectionHeader1"
        '
        'C1NavBarHorizontalRule2
        '
        Me.C1NavBarHorizontalRule2.Dock = System.Windows.Forms.DockStyle.Top
        Me.C1NavBarHorizontalRule2.Location = New System.Drawing.Point(0, 0)
        Me.C1NavBarHorizontalRule2.Name = "C1NavBarHorizontalRule2"
        Me.C1NavBarHorizontalRule2.Size = New System.Drawing.Size(170, 2)
        '
        'C1NavBarSectionHeader2
        '
        Me.C1NavBarSectionHeader2.Dock = System.Windows.Forms.DockStyle.Top
        Me.C1NavBarSectionHeader2.Location = New System.Drawing.Point(0, 0)
        Me.C1NavBarSectionHeader2.Name = "C1NavBarSectionHeader2"
        Me.C1NavBarSectionHeader2.Size = New System.Drawing.Size(0, 19)
        Me.C1NavBarSectionHeader2.Text = "C1NavBarSectionHeader2"
        '
        'mdiTalviVo
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(8.0!, 16.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.White
        Me.BackgroundImage = CType(resources.GetObject("$this.BackgroundImage"), System.Drawing.Image)
        Me.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.ClientSize = New System.Drawing.Size(915, 564)
        Me.Controls.Add(Me.tsMdi)
        Me.Controls.Add(Me.nbMenu)
        Me.Controls.Add(Me.ssAnt)
        Me.Controls.Add(Me.msAntSubmenu)
        Me.DoubleBuffered = True
        Me.Font = New System.Drawing.Font("Verdana", 8.0!)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.Fixed3D
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.IsMdiContainer = True
        Me.MainMenuStrip = Me.msAntSubmenu
        Me.Name = "mdiTalviVo"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "TICKET SETTLEMENT REPORTER"
        Me.WindowState = System.Windows.Forms.FormWindowState.Maximized
        Me.msAntSubmenu.ResumeLayout(False)
        Me.msAntSubmenu.PerformLayout()
        Me.ssAnt.ResumeLayout(False)
        Me.ssAnt.PerformLayout()
        Me.tsMdi.ResumeLayout(False)
        Me.tsMdi.PerformLayout()
        Me.nbpUtilerias.ResumeLayout(False)
        Me.nbpUtilerias.PerformLayout()
        Me.msOp9.ResumeLayout(False)
        Me.msOp9.PerformLayout()
        Me.nbpConciliacion.ResumeLayout(False)
        Me.nbpConciliacion.PerformLayout()
        Me.msOp20.ResumeLayout(False)
        Me.msOp20.PerformLayout()
        Me.nbpReportes.ResumeLayout(False)
        Me.nbpReportes.PerformLayout()
        Me.msOp8.ResumeLayout(False)
        Me.msOp8.PerformLayout()
        Me.nbpConfiguracion.ResumeLayout(False)
        Me.nbpConfiguracion.PerformLayout()
        Me.msOp1.ResumeLayout(False)
        Me.msOp1.PerformLayout()
        CType(Me.nbMenu, System.ComponentModel.ISupportInitialize).EndInit()
        Me.nbMenu.ResumeLayout(False)
        Me.nbpReembolsos.ResumeLayout(False)
        Me.nbpReembolsos.PerformLayout()
        Me.msOp21.ResumeLayout(False)
        Me.msOp21.PerformLayout()
        Me.nbpDebitos.ResumeLayout(False)
        Me.nbpDebitos.PerformLayout()
        Me.msOp22.ResumeLayout(False)
        Me.msOp22.PerformLayout()
        Me.nbpCreditos.ResumeLayout(False)
        Me.nbpCreditos.PerformLayout()
        Me.msOp23.ResumeLayout(False)
        Me.msOp23.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents msAntSubmenu As System.Windows.Forms.MenuStrip
    Friend WithEvents miModulos As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents miAyuda As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents bgwUpdate As System.ComponentModel.BackgroundWorker
    Friend WithEvents miAcerca As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ssAnt As System.Windows.Forms.StatusStrip
    Friend WithEvents tsslblOficina As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents tmrVentanaOficinas As System.Windows.Forms.Timer
    Friend WithEvents bgwPermisos As System.ComponentModel.BackgroundWorker
    Friend WithEvents miSalir As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsslblUsuario As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents tssSeparador As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents tsslblRazonSocial As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents tssSeparador2 As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents tsMdi As System.Windows.Forms.ToolStrip
    Friend WithEvents tslBuscar As System.Windows.Forms.ToolStripLabel
    Friend WithEvents tstxtBuscar As System.Windows.Forms.ToolStripTextBox
    Friend WithEvents tsddbBuscarEn As System.Windows.Forms.ToolStripDropDownButton
    Friend WithEvents tstxtBuscarEn As System.Windows.Forms.ToolStripTextBox
    Friend WithEvents tsbBuscar As System.Windows.Forms.ToolStripButton
    Friend WithEvents tsbCerrar As System.Windows.Forms.ToolStripButton
    Friend WithEvents nbpUtilerias As C1.Win.C1Command.C1NavBarPanel
    Friend WithEvents C1NavBarHorizontalRule1 As C1.Win.C1Command.C1NavBarHorizontalRule
    Friend WithEvents msOp9 As System.Windows.Forms.MenuStrip
    Friend WithEvents tsmiBuscar As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsmiSitiosWeb As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsmiSoporteRemoto As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsmiBuscarAct As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsmiCambiarRazonSocial As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsmiCambiarOficina As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsmiActivarLicencia As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsmiConfiguracion As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents nbpConciliacion As C1.Win.C1Command.C1NavBarPanel
    Friend WithEvents nbpReportes As C1.Win.C1Command.C1NavBarPanel
    Friend WithEvents nbpConfiguracion As C1.Win.C1Command.C1NavBarPanel
    Friend WithEvents msOp1 As System.Windows.Forms.MenuStrip
    Friend WithEvents tsmSistema As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsmiBaseDatos As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsmiPersonalizacion As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsmiAlertas As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsmSeguridad As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsmiPerfiles As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsmiUsuarios As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsmiOficinas As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsmCatalogos As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsmiDotacionDeBoletos As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsmiDirectorioCodigoIATA As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsmiDirectorioIATAS As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents nbMenu As C1.Win.C1Command.C1NavBar
    Friend WithEvents msOp20 As System.Windows.Forms.MenuStrip
    Friend WithEvents C1NavBarSectionHeader1 As C1.Win.C1Command.C1NavBarSectionHeader
    Friend WithEvents C1NavBarHorizontalRule2 As C1.Win.C1Command.C1NavBarHorizontalRule
    Friend WithEvents tsmiConciliacion As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents msOp8 As System.Windows.Forms.MenuStrip
    Friend WithEvents tsmiReportes As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsmiCambiarIdioma As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsmiLicenciamiento As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents nbpReembolsos As C1.Win.C1Command.C1NavBarPanel
    Friend WithEvents nbpDebitos As C1.Win.C1Command.C1NavBarPanel
    Friend WithEvents nbpCreditos As C1.Win.C1Command.C1NavBarPanel
    Friend WithEvents C1NavBarHorizontalRule4 As C1.Win.C1Command.C1NavBarHorizontalRule
    Friend WithEvents C1NavBarHorizontalRule3 As C1.Win.C1Command.C1NavBarHorizontalRule
    Friend WithEvents C1NavBarSectionHeader2 As C1.Win.C1Command.C1NavBarSectionHeader
    Friend WithEvents msOp21 As System.Windows.Forms.MenuStrip
    Friend WithEvents tsmReembListado As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsmCapturaManual As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsmReembBSPLink As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsmReembDispBSPLink As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents msOp22 As System.Windows.Forms.MenuStrip
    Friend WithEvents tsmDebListado As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsmDebBSPLink As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsmDebDispBSPLink As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsmDebPeriodos As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents msOp23 As System.Windows.Forms.MenuStrip
    Friend WithEvents tsmCredListado As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsmCredBSPLink As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsmCredDispBSPLink As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsmCredPeriodos As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsmReembPeriodos As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsmReembConciliacion As System.Windows.Forms.ToolStripMenuItem
End Class

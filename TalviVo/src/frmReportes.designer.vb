Partial Class frmReportes
    Inherits System.Windows.Forms.Form

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmReportes))
        Dim ChartArea2 As Dundas.Charting.WinControl.ChartArea = New Dundas.Charting.WinControl.ChartArea()
        Dim Legend2 As Dundas.Charting.WinControl.Legend = New Dundas.Charting.WinControl.Legend()
        Dim Series1 As Dundas.Charting.WinControl.Series = New Dundas.Charting.WinControl.Series()
        Dim Series2 As Dundas.Charting.WinControl.Series = New Dundas.Charting.WinControl.Series()
        Dim ChartArea1 As Dundas.Charting.WinControl.ChartArea = New Dundas.Charting.WinControl.ChartArea()
        Dim Legend1 As Dundas.Charting.WinControl.Legend = New Dundas.Charting.WinControl.Legend()
        Dim Series3 As Dundas.Charting.WinControl.Series = New Dundas.Charting.WinControl.Series()
        Dim Series4 As Dundas.Charting.WinControl.Series = New Dundas.Charting.WinControl.Series()
        Me.tsOpciones = New System.Windows.Forms.ToolStrip()
        Me.tsbCerrar = New System.Windows.Forms.ToolStripButton()
        Me.tslTitulo = New System.Windows.Forms.ToolStripLabel()
        Me.tssUno = New System.Windows.Forms.ToolStripSeparator()
        Me.tsbOpciones = New System.Windows.Forms.ToolStripButton()
        Me.tssDos = New System.Windows.Forms.ToolStripSeparator()
        Me.tsbVerReporte = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator2 = New System.Windows.Forms.ToolStripSeparator()
        Me.tsbBuscar = New System.Windows.Forms.ToolStripButton()
        Me.SplitContainer1 = New System.Windows.Forms.SplitContainer()
        Me.pnlFiltros = New System.Windows.Forms.Panel()
        Me.pnlFilLa = New System.Windows.Forms.Panel()
        Me.lbMoneda = New System.Windows.Forms.Label()
        Me.cmbMoneda = New System.Windows.Forms.ComboBox()
        Me.rbLaCodigo = New System.Windows.Forms.RadioButton()
        Me.rbLaClave = New System.Windows.Forms.RadioButton()
        Me.rbLaNombre = New System.Windows.Forms.RadioButton()
        Me.cmbLA = New System.Windows.Forms.ComboBox()
        Me.lblLA = New System.Windows.Forms.Label()
        Me.pnlFilGenerales = New System.Windows.Forms.Panel()
        Me.cmbDomInt = New System.Windows.Forms.ComboBox()
        Me.lblDomInt = New System.Windows.Forms.Label()
        Me.cmbFuenteInfo = New System.Windows.Forms.ComboBox()
        Me.lblFuenteInfo = New System.Windows.Forms.Label()
        Me.dtFecFin = New System.Windows.Forms.DateTimePicker()
        Me.dtFecIni = New System.Windows.Forms.DateTimePicker()
        Me.rbFechas = New System.Windows.Forms.RadioButton()
        Me.rbPeriodos = New System.Windows.Forms.RadioButton()
        Me.cmbPeriodos = New System.Windows.Forms.ComboBox()
        Me.tsFiltros = New System.Windows.Forms.ToolStrip()
        Me.tsbFiltrosH = New System.Windows.Forms.ToolStripButton()
        Me.tslFiltros = New System.Windows.Forms.ToolStripLabel()
        Me.tsbFiltrosS = New System.Windows.Forms.ToolStripButton()
        Me.pnlIatas = New System.Windows.Forms.Panel()
        Me.tvIata = New System.Windows.Forms.TreeView()
        Me.tsIatas = New System.Windows.Forms.ToolStrip()
        Me.tsbIatasH = New System.Windows.Forms.ToolStripButton()
        Me.tslIatas = New System.Windows.Forms.ToolStripLabel()
        Me.tsbIatasS = New System.Windows.Forms.ToolStripButton()
        Me.tssIatasUno = New System.Windows.Forms.ToolStripSeparator()
        Me.tsbMarcarIatas = New System.Windows.Forms.ToolStripButton()
        Me.pnlReportes = New System.Windows.Forms.Panel()
        Me.tvRep = New System.Windows.Forms.TreeView()
        Me.imlRep = New System.Windows.Forms.ImageList(Me.components)
        Me.tsReportes = New System.Windows.Forms.ToolStrip()
        Me.tsbReportesH = New System.Windows.Forms.ToolStripButton()
        Me.tslReportes = New System.Windows.Forms.ToolStripLabel()
        Me.tsbReportesS = New System.Windows.Forms.ToolStripButton()
        Me.pnlSeparador = New System.Windows.Forms.Panel()
        Me.pnlVReportes = New System.Windows.Forms.Panel()
        Me.crvRep = New CrystalDecisions.Windows.Forms.CrystalReportViewer()
        Me.fgRep = New C1.Win.C1FlexGrid.C1FlexGrid()
        Me.tsGrid = New System.Windows.Forms.ToolStrip()
        Me.tslRepNom = New System.Windows.Forms.ToolStripLabel()
        Me.tsbExcel = New System.Windows.Forms.ToolStripButton()
        Me.tsbGuardar = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator()
        Me.tslBoleto = New System.Windows.Forms.ToolStripLabel()
        Me.tstxtBoleto = New System.Windows.Forms.ToolStripTextBox()
        Me.tsbBoleto = New System.Windows.Forms.ToolStripButton()
        Me.tsRepChart = New System.Windows.Forms.ToolStrip()
        Me.tslRepChart = New System.Windows.Forms.ToolStripLabel()
        Me.tssRepChartUno = New System.Windows.Forms.ToolStripSeparator()
        Me.tsbRepChartBack = New System.Windows.Forms.ToolStripButton()
        Me.pnlVChart = New System.Windows.Forms.Panel()
        Me.chtRep1 = New Dundas.Charting.WinControl.Chart()
        Me.tsChart = New System.Windows.Forms.ToolStrip()
        Me.tslChart = New System.Windows.Forms.ToolStripLabel()
        Me.tssChartUno = New System.Windows.Forms.ToolStripSeparator()
        Me.tsbBack = New System.Windows.Forms.ToolStripButton()
        Me.separador = New System.Windows.Forms.ToolStripSeparator()
        Me.tsbSave = New System.Windows.Forms.ToolStripButton()
        Me.tsbSave1 = New System.Windows.Forms.ToolStripButton()
        Me.chtRep = New Dundas.Charting.WinControl.Chart()
        Me.sfdExcel = New System.Windows.Forms.SaveFileDialog()
        Me.cmbTipBol = New System.Windows.Forms.ComboBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.tsOpciones.SuspendLayout()
        Me.SplitContainer1.Panel1.SuspendLayout()
        Me.SplitContainer1.Panel2.SuspendLayout()
        Me.SplitContainer1.SuspendLayout()
        Me.pnlFiltros.SuspendLayout()
        Me.pnlFilLa.SuspendLayout()
        Me.pnlFilGenerales.SuspendLayout()
        Me.tsFiltros.SuspendLayout()
        Me.pnlIatas.SuspendLayout()
        Me.tsIatas.SuspendLayout()
        Me.pnlReportes.SuspendLayout()
        Me.tsReportes.SuspendLayout()
        Me.pnlVReportes.SuspendLayout()
        CType(Me.fgRep, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tsGrid.SuspendLayout()
        Me.tsRepChart.SuspendLayout()
        Me.pnlVChart.SuspendLayout()
        CType(Me.chtRep1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tsChart.SuspendLayout()
        CType(Me.chtRep, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'tsOpciones
        '
        Me.tsOpciones.BackgroundImage = CType(resources.GetObject("tsOpciones.BackgroundImage"), System.Drawing.Image)
        Me.tsOpciones.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsbCerrar, Me.tslTitulo, Me.tssUno, Me.tsbOpciones, Me.tssDos, Me.tsbVerReporte, Me.ToolStripSeparator2, Me.tsbBuscar})
        Me.tsOpciones.Location = New System.Drawing.Point(0, 0)
        Me.tsOpciones.Name = "tsOpciones"
        Me.tsOpciones.Size = New System.Drawing.Size(1008, 25)
        Me.tsOpciones.TabIndex = 150
        Me.tsOpciones.Text = "ToolStrip1"
        '
        'tsbCerrar
        '
        Me.tsbCerrar.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        Me.tsbCerrar.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tsbCerrar.ForeColor = System.Drawing.Color.White
        Me.tsbCerrar.Image = CType(resources.GetObject("tsbCerrar.Image"), System.Drawing.Image)
        Me.tsbCerrar.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbCerrar.Name = "tsbCerrar"
        Me.tsbCerrar.Size = New System.Drawing.Size(53, 22)
        Me.tsbCerrar.Text = "Salir"
        Me.tsbCerrar.ToolTipText = "Salir de reportes"
        '
        'tslTitulo
        '
        Me.tslTitulo.Font = New System.Drawing.Font("Verdana", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tslTitulo.ForeColor = System.Drawing.Color.White
        Me.tslTitulo.Name = "tslTitulo"
        Me.tslTitulo.Size = New System.Drawing.Size(83, 22)
        Me.tslTitulo.Text = "Reportes"
        '
        'tssUno
        '
        Me.tssUno.Name = "tssUno"
        Me.tssUno.Size = New System.Drawing.Size(6, 25)
        '
        'tsbOpciones
        '
        Me.tsbOpciones.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsbOpciones.Image = CType(resources.GetObject("tsbOpciones.Image"), System.Drawing.Image)
        Me.tsbOpciones.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbOpciones.Name = "tsbOpciones"
        Me.tsbOpciones.Size = New System.Drawing.Size(23, 22)
        Me.tsbOpciones.ToolTipText = "Mostrar/Ocultar opciones"
        '
        'tssDos
        '
        Me.tssDos.Name = "tssDos"
        Me.tssDos.Size = New System.Drawing.Size(6, 25)
        '
        'tsbVerReporte
        '
        Me.tsbVerReporte.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.tsbVerReporte.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tsbVerReporte.ForeColor = System.Drawing.Color.White
        Me.tsbVerReporte.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbVerReporte.Name = "tsbVerReporte"
        Me.tsbVerReporte.Size = New System.Drawing.Size(88, 22)
        Me.tsbVerReporte.Text = "Ver Reporte"
        '
        'ToolStripSeparator2
        '
        Me.ToolStripSeparator2.Name = "ToolStripSeparator2"
        Me.ToolStripSeparator2.Size = New System.Drawing.Size(6, 25)
        '
        'tsbBuscar
        '
        Me.tsbBuscar.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tsbBuscar.ForeColor = System.Drawing.Color.White
        Me.tsbBuscar.Image = CType(resources.GetObject("tsbBuscar.Image"), System.Drawing.Image)
        Me.tsbBuscar.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbBuscar.Name = "tsbBuscar"
        Me.tsbBuscar.Size = New System.Drawing.Size(66, 22)
        Me.tsbBuscar.Text = "Buscar"
        Me.tsbBuscar.ToolTipText = "Buscar documento"
        '
        'SplitContainer1
        '
        Me.SplitContainer1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SplitContainer1.Location = New System.Drawing.Point(0, 25)
        Me.SplitContainer1.Name = "SplitContainer1"
        '
        'SplitContainer1.Panel1
        '
        Me.SplitContainer1.Panel1.Controls.Add(Me.pnlFiltros)
        Me.SplitContainer1.Panel1.Controls.Add(Me.pnlIatas)
        Me.SplitContainer1.Panel1.Controls.Add(Me.pnlReportes)
        Me.SplitContainer1.Panel1.Controls.Add(Me.pnlSeparador)
        '
        'SplitContainer1.Panel2
        '
        Me.SplitContainer1.Panel2.Controls.Add(Me.pnlVReportes)
        Me.SplitContainer1.Panel2.Controls.Add(Me.pnlVChart)
        Me.SplitContainer1.Size = New System.Drawing.Size(1008, 705)
        Me.SplitContainer1.SplitterDistance = 334
        Me.SplitContainer1.SplitterWidth = 5
        Me.SplitContainer1.TabIndex = 151
        '
        'pnlFiltros
        '
        Me.pnlFiltros.Controls.Add(Me.pnlFilLa)
        Me.pnlFiltros.Controls.Add(Me.pnlFilGenerales)
        Me.pnlFiltros.Controls.Add(Me.tsFiltros)
        Me.pnlFiltros.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlFiltros.Location = New System.Drawing.Point(0, 296)
        Me.pnlFiltros.Name = "pnlFiltros"
        Me.pnlFiltros.Size = New System.Drawing.Size(331, 409)
        Me.pnlFiltros.TabIndex = 115
        '
        'pnlFilLa
        '
        Me.pnlFilLa.Controls.Add(Me.lbMoneda)
        Me.pnlFilLa.Controls.Add(Me.cmbMoneda)
        Me.pnlFilLa.Controls.Add(Me.rbLaCodigo)
        Me.pnlFilLa.Controls.Add(Me.rbLaClave)
        Me.pnlFilLa.Controls.Add(Me.rbLaNombre)
        Me.pnlFilLa.Controls.Add(Me.cmbLA)
        Me.pnlFilLa.Controls.Add(Me.lblLA)
        Me.pnlFilLa.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlFilLa.Location = New System.Drawing.Point(0, 304)
        Me.pnlFilLa.Name = "pnlFilLa"
        Me.pnlFilLa.Size = New System.Drawing.Size(331, 105)
        Me.pnlFilLa.TabIndex = 141
        '
        'lbMoneda
        '
        Me.lbMoneda.AutoSize = True
        Me.lbMoneda.Location = New System.Drawing.Point(8, 65)
        Me.lbMoneda.Name = "lbMoneda"
        Me.lbMoneda.Size = New System.Drawing.Size(97, 13)
        Me.lbMoneda.TabIndex = 161
        Me.lbMoneda.Text = "Tipo de Moneda"
        Me.lbMoneda.Visible = False
        '
        'cmbMoneda
        '
        Me.cmbMoneda.FormattingEnabled = True
        Me.cmbMoneda.Items.AddRange(New Object() {"PESOS", "DOLARES"})
        Me.cmbMoneda.Location = New System.Drawing.Point(8, 80)
        Me.cmbMoneda.Name = "cmbMoneda"
        Me.cmbMoneda.Size = New System.Drawing.Size(160, 21)
        Me.cmbMoneda.TabIndex = 160
        Me.cmbMoneda.Visible = False
        '
        'rbLaCodigo
        '
        Me.rbLaCodigo.AutoSize = True
        Me.rbLaCodigo.Location = New System.Drawing.Point(160, 21)
        Me.rbLaCodigo.Name = "rbLaCodigo"
        Me.rbLaCodigo.Size = New System.Drawing.Size(65, 17)
        Me.rbLaCodigo.TabIndex = 159
        Me.rbLaCodigo.Text = "Código"
        Me.rbLaCodigo.UseVisualStyleBackColor = True
        '
        'rbLaClave
        '
        Me.rbLaClave.AutoSize = True
        Me.rbLaClave.Location = New System.Drawing.Point(91, 21)
        Me.rbLaClave.Name = "rbLaClave"
        Me.rbLaClave.Size = New System.Drawing.Size(58, 17)
        Me.rbLaClave.TabIndex = 158
        Me.rbLaClave.Text = "Clave"
        Me.rbLaClave.UseVisualStyleBackColor = True
        '
        'rbLaNombre
        '
        Me.rbLaNombre.AutoSize = True
        Me.rbLaNombre.Checked = True
        Me.rbLaNombre.Location = New System.Drawing.Point(12, 21)
        Me.rbLaNombre.Name = "rbLaNombre"
        Me.rbLaNombre.Size = New System.Drawing.Size(70, 17)
        Me.rbLaNombre.TabIndex = 157
        Me.rbLaNombre.TabStop = True
        Me.rbLaNombre.Text = "Nombre"
        Me.rbLaNombre.UseVisualStyleBackColor = True
        '
        'cmbLA
        '
        Me.cmbLA.FormattingEnabled = True
        Me.cmbLA.Location = New System.Drawing.Point(8, 40)
        Me.cmbLA.Name = "cmbLA"
        Me.cmbLA.Size = New System.Drawing.Size(287, 21)
        Me.cmbLA.TabIndex = 156
        '
        'lblLA
        '
        Me.lblLA.AutoSize = True
        Me.lblLA.Location = New System.Drawing.Point(8, 5)
        Me.lblLA.Name = "lblLA"
        Me.lblLA.Size = New System.Drawing.Size(91, 13)
        Me.lblLA.TabIndex = 155
        Me.lblLA.Text = "Líneas aéreas:"
        '
        'pnlFilGenerales
        '
        Me.pnlFilGenerales.Controls.Add(Me.cmbTipBol)
        Me.pnlFilGenerales.Controls.Add(Me.Label1)
        Me.pnlFilGenerales.Controls.Add(Me.cmbDomInt)
        Me.pnlFilGenerales.Controls.Add(Me.lblDomInt)
        Me.pnlFilGenerales.Controls.Add(Me.cmbFuenteInfo)
        Me.pnlFilGenerales.Controls.Add(Me.lblFuenteInfo)
        Me.pnlFilGenerales.Controls.Add(Me.dtFecFin)
        Me.pnlFilGenerales.Controls.Add(Me.dtFecIni)
        Me.pnlFilGenerales.Controls.Add(Me.rbFechas)
        Me.pnlFilGenerales.Controls.Add(Me.rbPeriodos)
        Me.pnlFilGenerales.Controls.Add(Me.cmbPeriodos)
        Me.pnlFilGenerales.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlFilGenerales.Location = New System.Drawing.Point(0, 25)
        Me.pnlFilGenerales.Name = "pnlFilGenerales"
        Me.pnlFilGenerales.Size = New System.Drawing.Size(331, 279)
        Me.pnlFilGenerales.TabIndex = 140
        '
        'cmbDomInt
        '
        Me.cmbDomInt.FormattingEnabled = True
        Me.cmbDomInt.Items.AddRange(New Object() {"DOMESTICO", "INTERNACIONAL", "AMBOS"})
        Me.cmbDomInt.Location = New System.Drawing.Point(8, 169)
        Me.cmbDomInt.Name = "cmbDomInt"
        Me.cmbDomInt.Size = New System.Drawing.Size(287, 21)
        Me.cmbDomInt.TabIndex = 151
        Me.cmbDomInt.Text = "AMBOS"
        '
        'lblDomInt
        '
        Me.lblDomInt.AutoSize = True
        Me.lblDomInt.Location = New System.Drawing.Point(8, 153)
        Me.lblDomInt.Name = "lblDomInt"
        Me.lblDomInt.Size = New System.Drawing.Size(160, 13)
        Me.lblDomInt.TabIndex = 150
        Me.lblDomInt.Text = "Doméstico / Internacional:"
        '
        'cmbFuenteInfo
        '
        Me.cmbFuenteInfo.FormattingEnabled = True
        Me.cmbFuenteInfo.Items.AddRange(New Object() {"BSP", "BACKOFFICE", "CONCILIACION"})
        Me.cmbFuenteInfo.Location = New System.Drawing.Point(8, 129)
        Me.cmbFuenteInfo.Name = "cmbFuenteInfo"
        Me.cmbFuenteInfo.Size = New System.Drawing.Size(287, 21)
        Me.cmbFuenteInfo.TabIndex = 149
        Me.cmbFuenteInfo.Text = "BSP"
        '
        'lblFuenteInfo
        '
        Me.lblFuenteInfo.AutoSize = True
        Me.lblFuenteInfo.Location = New System.Drawing.Point(8, 113)
        Me.lblFuenteInfo.Name = "lblFuenteInfo"
        Me.lblFuenteInfo.Size = New System.Drawing.Size(139, 13)
        Me.lblFuenteInfo.TabIndex = 148
        Me.lblFuenteInfo.Text = "Fuente de información:"
        '
        'dtFecFin
        '
        Me.dtFecFin.Enabled = False
        Me.dtFecFin.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
        Me.dtFecFin.Location = New System.Drawing.Point(8, 89)
        Me.dtFecFin.Name = "dtFecFin"
        Me.dtFecFin.Size = New System.Drawing.Size(287, 21)
        Me.dtFecFin.TabIndex = 147
        '
        'dtFecIni
        '
        Me.dtFecIni.Enabled = False
        Me.dtFecIni.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
        Me.dtFecIni.Location = New System.Drawing.Point(8, 66)
        Me.dtFecIni.Name = "dtFecIni"
        Me.dtFecIni.Size = New System.Drawing.Size(287, 21)
        Me.dtFecIni.TabIndex = 146
        '
        'rbFechas
        '
        Me.rbFechas.AutoSize = True
        Me.rbFechas.Location = New System.Drawing.Point(12, 46)
        Me.rbFechas.Name = "rbFechas"
        Me.rbFechas.Size = New System.Drawing.Size(120, 17)
        Me.rbFechas.TabIndex = 145
        Me.rbFechas.Text = "Rango de fechas"
        Me.rbFechas.UseVisualStyleBackColor = True
        '
        'rbPeriodos
        '
        Me.rbPeriodos.AutoSize = True
        Me.rbPeriodos.Checked = True
        Me.rbPeriodos.Location = New System.Drawing.Point(12, 3)
        Me.rbPeriodos.Name = "rbPeriodos"
        Me.rbPeriodos.Size = New System.Drawing.Size(141, 17)
        Me.rbPeriodos.TabIndex = 144
        Me.rbPeriodos.TabStop = True
        Me.rbPeriodos.Text = "Periodos capturados"
        Me.rbPeriodos.UseVisualStyleBackColor = True
        '
        'cmbPeriodos
        '
        Me.cmbPeriodos.FormattingEnabled = True
        Me.cmbPeriodos.Location = New System.Drawing.Point(8, 22)
        Me.cmbPeriodos.Name = "cmbPeriodos"
        Me.cmbPeriodos.Size = New System.Drawing.Size(287, 21)
        Me.cmbPeriodos.TabIndex = 143
        '
        'tsFiltros
        '
        Me.tsFiltros.BackgroundImage = CType(resources.GetObject("tsFiltros.BackgroundImage"), System.Drawing.Image)
        Me.tsFiltros.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tsFiltros.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.tsFiltros.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsbFiltrosH, Me.tslFiltros, Me.tsbFiltrosS})
        Me.tsFiltros.Location = New System.Drawing.Point(0, 0)
        Me.tsFiltros.Name = "tsFiltros"
        Me.tsFiltros.Size = New System.Drawing.Size(331, 25)
        Me.tsFiltros.TabIndex = 139
        '
        'tsbFiltrosH
        '
        Me.tsbFiltrosH.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        Me.tsbFiltrosH.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsbFiltrosH.Image = CType(resources.GetObject("tsbFiltrosH.Image"), System.Drawing.Image)
        Me.tsbFiltrosH.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbFiltrosH.Name = "tsbFiltrosH"
        Me.tsbFiltrosH.Size = New System.Drawing.Size(23, 22)
        Me.tsbFiltrosH.ToolTipText = "Ocultar"
        '
        'tslFiltros
        '
        Me.tslFiltros.ForeColor = System.Drawing.Color.White
        Me.tslFiltros.Name = "tslFiltros"
        Me.tslFiltros.Size = New System.Drawing.Size(41, 22)
        Me.tslFiltros.Text = "Filtros"
        '
        'tsbFiltrosS
        '
        Me.tsbFiltrosS.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        Me.tsbFiltrosS.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsbFiltrosS.Image = CType(resources.GetObject("tsbFiltrosS.Image"), System.Drawing.Image)
        Me.tsbFiltrosS.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbFiltrosS.Name = "tsbFiltrosS"
        Me.tsbFiltrosS.Size = New System.Drawing.Size(23, 22)
        Me.tsbFiltrosS.ToolTipText = "Mostrar"
        '
        'pnlIatas
        '
        Me.pnlIatas.Controls.Add(Me.tvIata)
        Me.pnlIatas.Controls.Add(Me.tsIatas)
        Me.pnlIatas.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlIatas.Location = New System.Drawing.Point(0, 188)
        Me.pnlIatas.Name = "pnlIatas"
        Me.pnlIatas.Size = New System.Drawing.Size(331, 108)
        Me.pnlIatas.TabIndex = 114
        '
        'tvIata
        '
        Me.tvIata.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.tvIata.CheckBoxes = True
        Me.tvIata.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tvIata.Location = New System.Drawing.Point(0, 25)
        Me.tvIata.Name = "tvIata"
        Me.tvIata.Size = New System.Drawing.Size(331, 83)
        Me.tvIata.TabIndex = 116
        '
        'tsIatas
        '
        Me.tsIatas.BackgroundImage = CType(resources.GetObject("tsIatas.BackgroundImage"), System.Drawing.Image)
        Me.tsIatas.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tsIatas.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.tsIatas.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsbIatasH, Me.tslIatas, Me.tsbIatasS, Me.tssIatasUno, Me.tsbMarcarIatas})
        Me.tsIatas.Location = New System.Drawing.Point(0, 0)
        Me.tsIatas.Name = "tsIatas"
        Me.tsIatas.Size = New System.Drawing.Size(331, 25)
        Me.tsIatas.TabIndex = 115
        '
        'tsbIatasH
        '
        Me.tsbIatasH.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        Me.tsbIatasH.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsbIatasH.Image = CType(resources.GetObject("tsbIatasH.Image"), System.Drawing.Image)
        Me.tsbIatasH.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbIatasH.Name = "tsbIatasH"
        Me.tsbIatasH.Size = New System.Drawing.Size(23, 22)
        Me.tsbIatasH.ToolTipText = "Ocultar"
        '
        'tslIatas
        '
        Me.tslIatas.ForeColor = System.Drawing.Color.White
        Me.tslIatas.Name = "tslIatas"
        Me.tslIatas.Size = New System.Drawing.Size(36, 22)
        Me.tslIatas.Text = "Iatas"
        '
        'tsbIatasS
        '
        Me.tsbIatasS.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        Me.tsbIatasS.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsbIatasS.Image = CType(resources.GetObject("tsbIatasS.Image"), System.Drawing.Image)
        Me.tsbIatasS.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbIatasS.Name = "tsbIatasS"
        Me.tsbIatasS.Size = New System.Drawing.Size(23, 22)
        Me.tsbIatasS.ToolTipText = "Mostrar"
        '
        'tssIatasUno
        '
        Me.tssIatasUno.Name = "tssIatasUno"
        Me.tssIatasUno.Size = New System.Drawing.Size(6, 25)
        '
        'tsbMarcarIatas
        '
        Me.tsbMarcarIatas.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsbMarcarIatas.Image = CType(resources.GetObject("tsbMarcarIatas.Image"), System.Drawing.Image)
        Me.tsbMarcarIatas.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbMarcarIatas.Name = "tsbMarcarIatas"
        Me.tsbMarcarIatas.Size = New System.Drawing.Size(23, 22)
        Me.tsbMarcarIatas.ToolTipText = "Marcar todas"
        '
        'pnlReportes
        '
        Me.pnlReportes.Controls.Add(Me.tvRep)
        Me.pnlReportes.Controls.Add(Me.tsReportes)
        Me.pnlReportes.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlReportes.Location = New System.Drawing.Point(0, 0)
        Me.pnlReportes.Name = "pnlReportes"
        Me.pnlReportes.Size = New System.Drawing.Size(331, 188)
        Me.pnlReportes.TabIndex = 113
        '
        'tvRep
        '
        Me.tvRep.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.tvRep.Cursor = System.Windows.Forms.Cursors.Default
        Me.tvRep.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tvRep.ImageIndex = 0
        Me.tvRep.ImageList = Me.imlRep
        Me.tvRep.ItemHeight = 20
        Me.tvRep.Location = New System.Drawing.Point(0, 25)
        Me.tvRep.Name = "tvRep"
        Me.tvRep.SelectedImageIndex = 0
        Me.tvRep.Size = New System.Drawing.Size(331, 163)
        Me.tvRep.TabIndex = 115
        '
        'imlRep
        '
        Me.imlRep.ImageStream = CType(resources.GetObject("imlRep.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.imlRep.TransparentColor = System.Drawing.Color.Transparent
        Me.imlRep.Images.SetKeyName(0, "report_16.png")
        Me.imlRep.Images.SetKeyName(1, "pie_chart_16.png")
        Me.imlRep.Images.SetKeyName(2, "tutorial_16.png")
        '
        'tsReportes
        '
        Me.tsReportes.BackgroundImage = CType(resources.GetObject("tsReportes.BackgroundImage"), System.Drawing.Image)
        Me.tsReportes.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tsReportes.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.tsReportes.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsbReportesH, Me.tslReportes, Me.tsbReportesS})
        Me.tsReportes.Location = New System.Drawing.Point(0, 0)
        Me.tsReportes.Name = "tsReportes"
        Me.tsReportes.Size = New System.Drawing.Size(331, 25)
        Me.tsReportes.TabIndex = 114
        '
        'tsbReportesH
        '
        Me.tsbReportesH.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        Me.tsbReportesH.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsbReportesH.Image = CType(resources.GetObject("tsbReportesH.Image"), System.Drawing.Image)
        Me.tsbReportesH.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbReportesH.Name = "tsbReportesH"
        Me.tsbReportesH.Size = New System.Drawing.Size(23, 22)
        Me.tsbReportesH.ToolTipText = "Ocultar"
        '
        'tslReportes
        '
        Me.tslReportes.ForeColor = System.Drawing.Color.White
        Me.tslReportes.Name = "tslReportes"
        Me.tslReportes.Size = New System.Drawing.Size(58, 22)
        Me.tslReportes.Text = "Reportes"
        '
        'tsbReportesS
        '
        Me.tsbReportesS.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        Me.tsbReportesS.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsbReportesS.Image = CType(resources.GetObject("tsbReportesS.Image"), System.Drawing.Image)
        Me.tsbReportesS.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbReportesS.Name = "tsbReportesS"
        Me.tsbReportesS.Size = New System.Drawing.Size(23, 22)
        Me.tsbReportesS.ToolTipText = "Mostrar"
        '
        'pnlSeparador
        '
        Me.pnlSeparador.BackgroundImage = CType(resources.GetObject("pnlSeparador.BackgroundImage"), System.Drawing.Image)
        Me.pnlSeparador.Dock = System.Windows.Forms.DockStyle.Right
        Me.pnlSeparador.Location = New System.Drawing.Point(331, 0)
        Me.pnlSeparador.Name = "pnlSeparador"
        Me.pnlSeparador.Size = New System.Drawing.Size(3, 705)
        Me.pnlSeparador.TabIndex = 112
        '
        'pnlVReportes
        '
        Me.pnlVReportes.Controls.Add(Me.crvRep)
        Me.pnlVReportes.Controls.Add(Me.fgRep)
        Me.pnlVReportes.Controls.Add(Me.tsGrid)
        Me.pnlVReportes.Controls.Add(Me.tsRepChart)
        Me.pnlVReportes.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlVReportes.Location = New System.Drawing.Point(0, 0)
        Me.pnlVReportes.Name = "pnlVReportes"
        Me.pnlVReportes.Size = New System.Drawing.Size(669, 705)
        Me.pnlVReportes.TabIndex = 0
        '
        'crvRep
        '
        Me.crvRep.ActiveViewIndex = -1
        Me.crvRep.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.crvRep.Dock = System.Windows.Forms.DockStyle.Fill
        Me.crvRep.Location = New System.Drawing.Point(0, 0)
        Me.crvRep.Name = "crvRep"
        Me.crvRep.Size = New System.Drawing.Size(669, 705)
        Me.crvRep.TabIndex = 138
        '
        'fgRep
        '
        Me.fgRep.AllowDragging = C1.Win.C1FlexGrid.AllowDraggingEnum.Both
        Me.fgRep.BorderStyle = C1.Win.C1FlexGrid.Util.BaseControls.BorderStyleEnum.None
        Me.fgRep.ColumnInfo = resources.GetString("fgRep.ColumnInfo")
        Me.fgRep.Dock = System.Windows.Forms.DockStyle.Fill
        Me.fgRep.KeyActionEnter = C1.Win.C1FlexGrid.KeyActionEnum.None
        Me.fgRep.KeyActionTab = C1.Win.C1FlexGrid.KeyActionEnum.MoveAcross
        Me.fgRep.Location = New System.Drawing.Point(0, 0)
        Me.fgRep.Name = "fgRep"
        Me.fgRep.Rows.DefaultSize = 18
        Me.fgRep.SelectionMode = C1.Win.C1FlexGrid.SelectionModeEnum.Row
        Me.fgRep.Size = New System.Drawing.Size(669, 705)
        Me.fgRep.StyleInfo = resources.GetString("fgRep.StyleInfo")
        Me.fgRep.TabIndex = 117
        Me.fgRep.Visible = False
        '
        'tsGrid
        '
        Me.tsGrid.BackgroundImage = CType(resources.GetObject("tsGrid.BackgroundImage"), System.Drawing.Image)
        Me.tsGrid.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tsGrid.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.tsGrid.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tslRepNom, Me.tsbExcel, Me.tsbGuardar, Me.ToolStripSeparator1, Me.tslBoleto, Me.tstxtBoleto, Me.tsbBoleto})
        Me.tsGrid.Location = New System.Drawing.Point(0, 0)
        Me.tsGrid.Name = "tsGrid"
        Me.tsGrid.Size = New System.Drawing.Size(724, 25)
        Me.tsGrid.TabIndex = 137
        Me.tsGrid.Visible = False
        '
        'tslRepNom
        '
        Me.tslRepNom.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tslRepNom.ForeColor = System.Drawing.Color.White
        Me.tslRepNom.Name = "tslRepNom"
        Me.tslRepNom.Size = New System.Drawing.Size(0, 22)
        '
        'tsbExcel
        '
        Me.tsbExcel.ForeColor = System.Drawing.Color.White
        Me.tsbExcel.Image = CType(resources.GetObject("tsbExcel.Image"), System.Drawing.Image)
        Me.tsbExcel.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbExcel.Name = "tsbExcel"
        Me.tsbExcel.Size = New System.Drawing.Size(99, 22)
        Me.tsbExcel.Text = "Hoja Cálculo"
        '
        'tsbGuardar
        '
        Me.tsbGuardar.ForeColor = System.Drawing.Color.White
        Me.tsbGuardar.Image = CType(resources.GetObject("tsbGuardar.Image"), System.Drawing.Image)
        Me.tsbGuardar.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbGuardar.Name = "tsbGuardar"
        Me.tsbGuardar.Size = New System.Drawing.Size(74, 22)
        Me.tsbGuardar.Text = "Guardar"
        '
        'ToolStripSeparator1
        '
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        Me.ToolStripSeparator1.Size = New System.Drawing.Size(6, 25)
        '
        'tslBoleto
        '
        Me.tslBoleto.ForeColor = System.Drawing.Color.White
        Me.tslBoleto.Name = "tslBoleto"
        Me.tslBoleto.Size = New System.Drawing.Size(90, 22)
        Me.tslBoleto.Text = "Buscar boleto:"
        '
        'tstxtBoleto
        '
        Me.tstxtBoleto.MaxLength = 10
        Me.tstxtBoleto.Name = "tstxtBoleto"
        Me.tstxtBoleto.Size = New System.Drawing.Size(116, 25)
        '
        'tsbBoleto
        '
        Me.tsbBoleto.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.tsbBoleto.ForeColor = System.Drawing.Color.White
        Me.tsbBoleto.Image = CType(resources.GetObject("tsbBoleto.Image"), System.Drawing.Image)
        Me.tsbBoleto.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbBoleto.Name = "tsbBoleto"
        Me.tsbBoleto.Size = New System.Drawing.Size(89, 22)
        Me.tsbBoleto.Text = "Buscar boleto"
        '
        'tsRepChart
        '
        Me.tsRepChart.BackgroundImage = CType(resources.GetObject("tsRepChart.BackgroundImage"), System.Drawing.Image)
        Me.tsRepChart.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tsRepChart.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.tsRepChart.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tslRepChart, Me.tssRepChartUno, Me.tsbRepChartBack})
        Me.tsRepChart.Location = New System.Drawing.Point(0, 0)
        Me.tsRepChart.Name = "tsRepChart"
        Me.tsRepChart.Size = New System.Drawing.Size(724, 25)
        Me.tsRepChart.TabIndex = 116
        Me.tsRepChart.Visible = False
        '
        'tslRepChart
        '
        Me.tslRepChart.ForeColor = System.Drawing.Color.White
        Me.tslRepChart.Name = "tslRepChart"
        Me.tslRepChart.Size = New System.Drawing.Size(104, 22)
        Me.tslRepChart.Text = "Opciones Gráfico"
        '
        'tssRepChartUno
        '
        Me.tssRepChartUno.Name = "tssRepChartUno"
        Me.tssRepChartUno.Size = New System.Drawing.Size(6, 25)
        '
        'tsbRepChartBack
        '
        Me.tsbRepChartBack.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsbRepChartBack.Image = CType(resources.GetObject("tsbRepChartBack.Image"), System.Drawing.Image)
        Me.tsbRepChartBack.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbRepChartBack.Name = "tsbRepChartBack"
        Me.tsbRepChartBack.Size = New System.Drawing.Size(23, 22)
        Me.tsbRepChartBack.ToolTipText = "Regresar"
        '
        'pnlVChart
        '
        Me.pnlVChart.Controls.Add(Me.chtRep1)
        Me.pnlVChart.Controls.Add(Me.tsChart)
        Me.pnlVChart.Controls.Add(Me.chtRep)
        Me.pnlVChart.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlVChart.Location = New System.Drawing.Point(0, 0)
        Me.pnlVChart.Name = "pnlVChart"
        Me.pnlVChart.Size = New System.Drawing.Size(669, 705)
        Me.pnlVChart.TabIndex = 1
        '
        'chtRep1
        '
        ChartArea2.Name = "Default"
        Me.chtRep1.ChartAreas.Add(ChartArea2)
        Me.chtRep1.Dock = System.Windows.Forms.DockStyle.Fill
        Legend2.Name = "Default"
        Me.chtRep1.Legends.Add(Legend2)
        Me.chtRep1.Location = New System.Drawing.Point(0, 25)
        Me.chtRep1.Name = "chtRep1"
        Me.chtRep1.Palette = Dundas.Charting.WinControl.ChartColorPalette.EarthTones
        Series1.BorderColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Series1.Name = "Series1"
        Series1.ShadowOffset = 1
        Series2.BorderColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Series2.Name = "Series2"
        Series2.ShadowOffset = 1
        Me.chtRep1.Series.Add(Series1)
        Me.chtRep1.Series.Add(Series2)
        Me.chtRep1.Size = New System.Drawing.Size(669, 680)
        Me.chtRep1.TabIndex = 116
        Me.chtRep1.Text = "Chart1"
        '
        'tsChart
        '
        Me.tsChart.BackgroundImage = CType(resources.GetObject("tsChart.BackgroundImage"), System.Drawing.Image)
        Me.tsChart.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.tsChart.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tslChart, Me.tssChartUno, Me.tsbBack, Me.separador, Me.tsbSave, Me.tsbSave1})
        Me.tsChart.Location = New System.Drawing.Point(0, 0)
        Me.tsChart.Name = "tsChart"
        Me.tsChart.Size = New System.Drawing.Size(669, 25)
        Me.tsChart.TabIndex = 115
        '
        'tslChart
        '
        Me.tslChart.ForeColor = System.Drawing.Color.White
        Me.tslChart.Name = "tslChart"
        Me.tslChart.Size = New System.Drawing.Size(98, 22)
        Me.tslChart.Text = "Opciones Gráfico"
        '
        'tssChartUno
        '
        Me.tssChartUno.Name = "tssChartUno"
        Me.tssChartUno.Size = New System.Drawing.Size(6, 25)
        '
        'tsbBack
        '
        Me.tsbBack.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsbBack.Image = CType(resources.GetObject("tsbBack.Image"), System.Drawing.Image)
        Me.tsbBack.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbBack.Name = "tsbBack"
        Me.tsbBack.Size = New System.Drawing.Size(23, 22)
        Me.tsbBack.ToolTipText = "Regresar"
        '
        'separador
        '
        Me.separador.Name = "separador"
        Me.separador.Size = New System.Drawing.Size(6, 25)
        '
        'tsbSave
        '
        Me.tsbSave.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsbSave.Image = CType(resources.GetObject("tsbSave.Image"), System.Drawing.Image)
        Me.tsbSave.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbSave.Name = "tsbSave"
        Me.tsbSave.Size = New System.Drawing.Size(23, 22)
        Me.tsbSave.Text = "Guardar Imagen"
        '
        'tsbSave1
        '
        Me.tsbSave1.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsbSave1.Image = CType(resources.GetObject("tsbSave1.Image"), System.Drawing.Image)
        Me.tsbSave1.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbSave1.Name = "tsbSave1"
        Me.tsbSave1.Size = New System.Drawing.Size(23, 22)
        Me.tsbSave1.Text = "Guardar Imagen"
        '
        'chtRep
        '
        ChartArea1.Name = "Default"
        Me.chtRep.ChartAreas.Add(ChartArea1)
        Me.chtRep.Dock = System.Windows.Forms.DockStyle.Fill
        Legend1.Name = "Default"
        Me.chtRep.Legends.Add(Legend1)
        Me.chtRep.Location = New System.Drawing.Point(0, 0)
        Me.chtRep.Name = "chtRep"
        Me.chtRep.Palette = Dundas.Charting.WinControl.ChartColorPalette.EarthTones
        Series3.BorderColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Series3.Name = "Series1"
        Series3.ShadowOffset = 1
        Series4.BorderColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Series4.Name = "Series2"
        Series4.ShadowOffset = 1
        Me.chtRep.Series.Add(Series3)
        Me.chtRep.Series.Add(Series4)
        Me.chtRep.Size = New System.Drawing.Size(669, 705)
        Me.chtRep.TabIndex = 0
        Me.chtRep.Text = "Chart1"
        '
        'cmbTipBol
        '
        Me.cmbTipBol.FormattingEnabled = True
        Me.cmbTipBol.Location = New System.Drawing.Point(8, 209)
        Me.cmbTipBol.Name = "cmbTipBol"
        Me.cmbTipBol.Size = New System.Drawing.Size(287, 21)
        Me.cmbTipBol.TabIndex = 153
        Me.cmbTipBol.Text = "TODOS"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(8, 193)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(94, 13)
        Me.Label1.TabIndex = 152
        Me.Label1.Text = "Tipo de Boleto:"
        '
        'frmReportes
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.White
        Me.ClientSize = New System.Drawing.Size(1008, 730)
        Me.Controls.Add(Me.SplitContainer1)
        Me.Controls.Add(Me.tsOpciones)
        Me.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "frmReportes"
        Me.Tag = "5"
        Me.Text = "Reportes"
        Me.tsOpciones.ResumeLayout(False)
        Me.tsOpciones.PerformLayout()
        Me.SplitContainer1.Panel1.ResumeLayout(False)
        Me.SplitContainer1.Panel2.ResumeLayout(False)
        Me.SplitContainer1.ResumeLayout(False)
        Me.pnlFiltros.ResumeLayout(False)
        Me.pnlFiltros.PerformLayout()
        Me.pnlFilLa.ResumeLayout(False)
        Me.pnlFilLa.PerformLayout()
        Me.pnlFilGenerales.ResumeLayout(False)
        Me.pnlFilGenerales.PerformLayout()
        Me.tsFiltros.ResumeLayout(False)
        Me.tsFiltros.PerformLayout()
        Me.pnlIatas.ResumeLayout(False)
        Me.pnlIatas.PerformLayout()
        Me.tsIatas.ResumeLayout(False)
        Me.tsIatas.PerformLayout()
        Me.pnlReportes.ResumeLayout(False)
        Me.pnlReportes.PerformLayout()
        Me.tsReportes.ResumeLayout(False)
        Me.tsReportes.PerformLayout()
        Me.pnlVReportes.ResumeLayout(False)
        Me.pnlVReportes.PerformLayout()
        CType(Me.fgRep, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tsGrid.ResumeLayout(False)
        Me.tsGrid.PerformLayout()
        Me.tsRepChart.ResumeLayout(False)
        Me.tsRepChart.PerformLayout()
        Me.pnlVChart.ResumeLayout(False)
        Me.pnlVChart.PerformLayout()
        CType(Me.chtRep1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tsChart.ResumeLayout(False)
        Me.tsChart.PerformLayout()
        CType(Me.chtRep, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
End Class

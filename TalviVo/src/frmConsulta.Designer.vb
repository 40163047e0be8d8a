<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmConsulta
    Inherits System.Windows.Forms.Form

    'Form reemplaza a Dispose para limpiar la lista de componentes.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Requerido por el Diseñador de Windows Forms
    Private components As System.ComponentModel.IContainer

    'NOTA: el Diseñador de Windows Forms necesita el siguiente procedimiento
    'Se puede modificar usando el Diseñador de Windows Forms.  
    'No lo modifique con el editor de código.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmConsulta))
        Me.tsOpciones = New System.Windows.Forms.ToolStrip
        Me.tslTitulo = New System.Windows.Forms.ToolStripLabel
        Me.tssUno = New System.Windows.Forms.ToolStripSeparator
        Me.tsbSalir = New System.Windows.Forms.ToolStripButton
        Me.tslRepNom = New System.Windows.Forms.ToolStripLabel
        Me.tslTipo = New System.Windows.Forms.ToolStripLabel
        Me.tsbListado = New System.Windows.Forms.ToolStripButton
        Me.tsbCalendario = New System.Windows.Forms.ToolStripButton
        Me.tsbRangoFechas = New System.Windows.Forms.ToolStripButton
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator
        Me.tsbConsultar = New System.Windows.Forms.ToolStripButton
        Me.SplitContainer1 = New System.Windows.Forms.SplitContainer
        Me.tvIata = New System.Windows.Forms.TreeView
        Me.tsIatas = New System.Windows.Forms.ToolStrip
        Me.tslIatas = New System.Windows.Forms.ToolStripLabel
        Me.tssIatasUno = New System.Windows.Forms.ToolStripSeparator
        Me.tsbMarcarIatas = New System.Windows.Forms.ToolStripButton
        Me.pnlSeparador = New System.Windows.Forms.Panel
        Me.pnlListado = New System.Windows.Forms.Panel
        Me.fgCat = New C1.Win.C1FlexGrid.C1FlexGrid
        Me.tsListado = New System.Windows.Forms.ToolStrip
        Me.tsbMarcarListado = New System.Windows.Forms.ToolStripButton
        Me.tssListadoUno = New System.Windows.Forms.ToolStripSeparator
        Me.tslListado = New System.Windows.Forms.ToolStripLabel
        Me.ToolStripSeparator2 = New System.Windows.Forms.ToolStripSeparator
        Me.tslPerAnio = New System.Windows.Forms.ToolStripLabel
        Me.tscmbPerAnio = New System.Windows.Forms.ToolStripComboBox
        Me.ToolStripSeparator3 = New System.Windows.Forms.ToolStripSeparator
        Me.tslTitNumRep = New System.Windows.Forms.ToolStripLabel
        Me.tslNumRep = New System.Windows.Forms.ToolStripLabel
        Me.pnlCalendario = New System.Windows.Forms.Panel
        Me.fgCal = New C1.Win.C1FlexGrid.C1FlexGrid
        Me.cmCalendario = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.tmiVtaDia = New System.Windows.Forms.ToolStripMenuItem
        Me.tmiVtaSem = New System.Windows.Forms.ToolStripMenuItem
        Me.pnlCalIata = New System.Windows.Forms.Panel
        Me.pnlSemanas = New System.Windows.Forms.Panel
        Me.Label5 = New System.Windows.Forms.Label
        Me.Label4 = New System.Windows.Forms.Label
        Me.Label3 = New System.Windows.Forms.Label
        Me.Label2 = New System.Windows.Forms.Label
        Me.Label1 = New System.Windows.Forms.Label
        Me.tsCalendario = New System.Windows.Forms.ToolStrip
        Me.tslCalendario = New System.Windows.Forms.ToolStripLabel
        Me.tssCalendarioUno = New System.Windows.Forms.ToolStripSeparator
        Me.tslAnio = New System.Windows.Forms.ToolStripLabel
        Me.tscmbAnio = New System.Windows.Forms.ToolStripComboBox
        Me.tscmbDomInt = New System.Windows.Forms.ToolStripComboBox
        Me.tsbActualizar = New System.Windows.Forms.ToolStripButton
        Me.pnlRangoFechas = New System.Windows.Forms.Panel
        Me.dtFecFin = New System.Windows.Forms.DateTimePicker
        Me.lblFecFin = New System.Windows.Forms.Label
        Me.dtFecIni = New System.Windows.Forms.DateTimePicker
        Me.lblFecIni = New System.Windows.Forms.Label
        Me.tsOpciones.SuspendLayout()
        Me.SplitContainer1.Panel1.SuspendLayout()
        Me.SplitContainer1.Panel2.SuspendLayout()
        Me.SplitContainer1.SuspendLayout()
        Me.tsIatas.SuspendLayout()
        Me.pnlListado.SuspendLayout()
        CType(Me.fgCat, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tsListado.SuspendLayout()
        Me.pnlCalendario.SuspendLayout()
        CType(Me.fgCal, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.cmCalendario.SuspendLayout()
        Me.pnlCalIata.SuspendLayout()
        Me.pnlSemanas.SuspendLayout()
        Me.tsCalendario.SuspendLayout()
        Me.pnlRangoFechas.SuspendLayout()
        Me.SuspendLayout()
        '
        'tsOpciones
        '
        Me.tsOpciones.BackgroundImage = CType(resources.GetObject("tsOpciones.BackgroundImage"), System.Drawing.Image)
        Me.tsOpciones.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.tsOpciones.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tslTitulo, Me.tssUno, Me.tsbSalir, Me.tslRepNom, Me.tslTipo, Me.tsbListado, Me.tsbCalendario, Me.tsbRangoFechas, Me.ToolStripSeparator1, Me.tsbConsultar})
        Me.tsOpciones.Location = New System.Drawing.Point(0, 0)
        Me.tsOpciones.Name = "tsOpciones"
        Me.tsOpciones.Size = New System.Drawing.Size(924, 25)
        Me.tsOpciones.TabIndex = 137
        '
        'tslTitulo
        '
        Me.tslTitulo.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tslTitulo.ForeColor = System.Drawing.Color.White
        Me.tslTitulo.Name = "tslTitulo"
        Me.tslTitulo.Size = New System.Drawing.Size(57, 22)
        Me.tslTitulo.Text = "Consulta"
        '
        'tssUno
        '
        Me.tssUno.Name = "tssUno"
        Me.tssUno.Size = New System.Drawing.Size(6, 25)
        '
        'tsbSalir
        '
        Me.tsbSalir.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        Me.tsbSalir.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tsbSalir.ForeColor = System.Drawing.Color.White
        Me.tsbSalir.Image = CType(resources.GetObject("tsbSalir.Image"), System.Drawing.Image)
        Me.tsbSalir.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbSalir.Name = "tsbSalir"
        Me.tsbSalir.Size = New System.Drawing.Size(65, 22)
        Me.tsbSalir.Text = "Cerrar"
        Me.tsbSalir.ToolTipText = "Cerrar"
        '
        'tslRepNom
        '
        Me.tslRepNom.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tslRepNom.ForeColor = System.Drawing.Color.White
        Me.tslRepNom.Name = "tslRepNom"
        Me.tslRepNom.Size = New System.Drawing.Size(0, 22)
        '
        'tslTipo
        '
        Me.tslTipo.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tslTipo.ForeColor = System.Drawing.Color.White
        Me.tslTipo.Name = "tslTipo"
        Me.tslTipo.Size = New System.Drawing.Size(87, 22)
        Me.tslTipo.Text = "Tipo consulta:"
        '
        'tsbListado
        '
        Me.tsbListado.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tsbListado.ForeColor = System.Drawing.Color.White
        Me.tsbListado.Image = CType(resources.GetObject("tsbListado.Image"), System.Drawing.Image)
        Me.tsbListado.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbListado.Name = "tsbListado"
        Me.tsbListado.Size = New System.Drawing.Size(119, 22)
        Me.tsbListado.Text = "Listado reportes"
        '
        'tsbCalendario
        '
        Me.tsbCalendario.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tsbCalendario.ForeColor = System.Drawing.Color.White
        Me.tsbCalendario.Image = CType(resources.GetObject("tsbCalendario.Image"), System.Drawing.Image)
        Me.tsbCalendario.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbCalendario.Name = "tsbCalendario"
        Me.tsbCalendario.Size = New System.Drawing.Size(89, 22)
        Me.tsbCalendario.Text = "Calendario"
        Me.tsbCalendario.ToolTipText = "Calendario"
        '
        'tsbRangoFechas
        '
        Me.tsbRangoFechas.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tsbRangoFechas.ForeColor = System.Drawing.Color.White
        Me.tsbRangoFechas.Image = CType(resources.GetObject("tsbRangoFechas.Image"), System.Drawing.Image)
        Me.tsbRangoFechas.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbRangoFechas.Name = "tsbRangoFechas"
        Me.tsbRangoFechas.Size = New System.Drawing.Size(122, 22)
        Me.tsbRangoFechas.Text = "Rango de fechas"
        '
        'ToolStripSeparator1
        '
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        Me.ToolStripSeparator1.Size = New System.Drawing.Size(6, 25)
        '
        'tsbConsultar
        '
        Me.tsbConsultar.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.tsbConsultar.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tsbConsultar.ForeColor = System.Drawing.Color.White
        Me.tsbConsultar.Image = CType(resources.GetObject("tsbConsultar.Image"), System.Drawing.Image)
        Me.tsbConsultar.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbConsultar.Name = "tsbConsultar"
        Me.tsbConsultar.Size = New System.Drawing.Size(66, 22)
        Me.tsbConsultar.Text = "Consultar"
        '
        'SplitContainer1
        '
        Me.SplitContainer1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SplitContainer1.Location = New System.Drawing.Point(0, 25)
        Me.SplitContainer1.Name = "SplitContainer1"
        '
        'SplitContainer1.Panel1
        '
        Me.SplitContainer1.Panel1.Controls.Add(Me.tvIata)
        Me.SplitContainer1.Panel1.Controls.Add(Me.tsIatas)
        Me.SplitContainer1.Panel1.Controls.Add(Me.pnlSeparador)
        '
        'SplitContainer1.Panel2
        '
        Me.SplitContainer1.Panel2.Controls.Add(Me.pnlListado)
        Me.SplitContainer1.Panel2.Controls.Add(Me.pnlCalendario)
        Me.SplitContainer1.Panel2.Controls.Add(Me.pnlRangoFechas)
        Me.SplitContainer1.Size = New System.Drawing.Size(924, 501)
        Me.SplitContainer1.SplitterDistance = 162
        Me.SplitContainer1.SplitterWidth = 5
        Me.SplitContainer1.TabIndex = 138
        '
        'tvIata
        '
        Me.tvIata.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.tvIata.CheckBoxes = True
        Me.tvIata.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tvIata.ItemHeight = 17
        Me.tvIata.Location = New System.Drawing.Point(0, 25)
        Me.tvIata.Name = "tvIata"
        Me.tvIata.Size = New System.Drawing.Size(159, 476)
        Me.tvIata.TabIndex = 115
        '
        'tsIatas
        '
        Me.tsIatas.BackgroundImage = CType(resources.GetObject("tsIatas.BackgroundImage"), System.Drawing.Image)
        Me.tsIatas.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tsIatas.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.tsIatas.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tslIatas, Me.tssIatasUno, Me.tsbMarcarIatas})
        Me.tsIatas.Location = New System.Drawing.Point(0, 0)
        Me.tsIatas.Name = "tsIatas"
        Me.tsIatas.Size = New System.Drawing.Size(159, 25)
        Me.tsIatas.TabIndex = 112
        '
        'tslIatas
        '
        Me.tslIatas.ForeColor = System.Drawing.Color.White
        Me.tslIatas.Name = "tslIatas"
        Me.tslIatas.Size = New System.Drawing.Size(36, 22)
        Me.tslIatas.Text = "Iatas"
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
        'pnlSeparador
        '
        Me.pnlSeparador.BackgroundImage = CType(resources.GetObject("pnlSeparador.BackgroundImage"), System.Drawing.Image)
        Me.pnlSeparador.Dock = System.Windows.Forms.DockStyle.Right
        Me.pnlSeparador.Location = New System.Drawing.Point(159, 0)
        Me.pnlSeparador.Name = "pnlSeparador"
        Me.pnlSeparador.Size = New System.Drawing.Size(3, 501)
        Me.pnlSeparador.TabIndex = 114
        '
        'pnlListado
        '
        Me.pnlListado.Controls.Add(Me.fgCat)
        Me.pnlListado.Controls.Add(Me.tsListado)
        Me.pnlListado.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlListado.Location = New System.Drawing.Point(0, 0)
        Me.pnlListado.Name = "pnlListado"
        Me.pnlListado.Size = New System.Drawing.Size(757, 501)
        Me.pnlListado.TabIndex = 1
        '
        'fgCat
        '
        Me.fgCat.AllowDragging = C1.Win.C1FlexGrid.AllowDraggingEnum.Both
        Me.fgCat.BorderStyle = C1.Win.C1FlexGrid.Util.BaseControls.BorderStyleEnum.None
        Me.fgCat.ColumnInfo = resources.GetString("fgCat.ColumnInfo")
        Me.fgCat.Dock = System.Windows.Forms.DockStyle.Fill
        Me.fgCat.KeyActionEnter = C1.Win.C1FlexGrid.KeyActionEnum.None
        Me.fgCat.KeyActionTab = C1.Win.C1FlexGrid.KeyActionEnum.MoveAcross
        Me.fgCat.Location = New System.Drawing.Point(0, 25)
        Me.fgCat.Name = "fgCat"
        Me.fgCat.Rows.DefaultSize = 18
        Me.fgCat.SelectionMode = C1.Win.C1FlexGrid.SelectionModeEnum.Row
        Me.fgCat.Size = New System.Drawing.Size(757, 476)
        Me.fgCat.StyleInfo = resources.GetString("fgCat.StyleInfo")
        Me.fgCat.TabIndex = 65
        '
        'tsListado
        '
        Me.tsListado.BackgroundImage = CType(resources.GetObject("tsListado.BackgroundImage"), System.Drawing.Image)
        Me.tsListado.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tsListado.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.tsListado.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsbMarcarListado, Me.tssListadoUno, Me.tslListado, Me.ToolStripSeparator2, Me.tslPerAnio, Me.tscmbPerAnio, Me.ToolStripSeparator3, Me.tslTitNumRep, Me.tslNumRep})
        Me.tsListado.Location = New System.Drawing.Point(0, 0)
        Me.tsListado.Name = "tsListado"
        Me.tsListado.Size = New System.Drawing.Size(757, 25)
        Me.tsListado.TabIndex = 113
        '
        'tsbMarcarListado
        '
        Me.tsbMarcarListado.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsbMarcarListado.Image = CType(resources.GetObject("tsbMarcarListado.Image"), System.Drawing.Image)
        Me.tsbMarcarListado.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbMarcarListado.Name = "tsbMarcarListado"
        Me.tsbMarcarListado.Size = New System.Drawing.Size(23, 22)
        Me.tsbMarcarListado.ToolTipText = "Marcar todas"
        '
        'tssListadoUno
        '
        Me.tssListadoUno.Name = "tssListadoUno"
        Me.tssListadoUno.Size = New System.Drawing.Size(6, 25)
        '
        'tslListado
        '
        Me.tslListado.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tslListado.ForeColor = System.Drawing.Color.White
        Me.tslListado.Name = "tslListado"
        Me.tslListado.Size = New System.Drawing.Size(114, 22)
        Me.tslListado.Text = "Listado reportes"
        '
        'ToolStripSeparator2
        '
        Me.ToolStripSeparator2.Name = "ToolStripSeparator2"
        Me.ToolStripSeparator2.Size = New System.Drawing.Size(6, 25)
        '
        'tslPerAnio
        '
        Me.tslPerAnio.ForeColor = System.Drawing.Color.White
        Me.tslPerAnio.Name = "tslPerAnio"
        Me.tslPerAnio.Size = New System.Drawing.Size(34, 22)
        Me.tslPerAnio.Text = "Año:"
        '
        'tscmbPerAnio
        '
        Me.tscmbPerAnio.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tscmbPerAnio.Name = "tscmbPerAnio"
        Me.tscmbPerAnio.Size = New System.Drawing.Size(87, 25)
        '
        'ToolStripSeparator3
        '
        Me.ToolStripSeparator3.Name = "ToolStripSeparator3"
        Me.ToolStripSeparator3.Size = New System.Drawing.Size(6, 25)
        '
        'tslTitNumRep
        '
        Me.tslTitNumRep.ForeColor = System.Drawing.Color.White
        Me.tslTitNumRep.Name = "tslTitNumRep"
        Me.tslTitNumRep.Size = New System.Drawing.Size(240, 22)
        Me.tslTitNumRep.Text = "Número de reportes cargados en el año:"
        '
        'tslNumRep
        '
        Me.tslNumRep.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tslNumRep.ForeColor = System.Drawing.Color.White
        Me.tslNumRep.Name = "tslNumRep"
        Me.tslNumRep.Size = New System.Drawing.Size(0, 22)
        '
        'pnlCalendario
        '
        Me.pnlCalendario.Controls.Add(Me.fgCal)
        Me.pnlCalendario.Controls.Add(Me.pnlCalIata)
        Me.pnlCalendario.Controls.Add(Me.tsCalendario)
        Me.pnlCalendario.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlCalendario.Location = New System.Drawing.Point(0, 0)
        Me.pnlCalendario.Name = "pnlCalendario"
        Me.pnlCalendario.Size = New System.Drawing.Size(757, 501)
        Me.pnlCalendario.TabIndex = 0
        '
        'fgCal
        '
        Me.fgCal.AllowDragging = C1.Win.C1FlexGrid.AllowDraggingEnum.Both
        Me.fgCal.AllowResizing = C1.Win.C1FlexGrid.AllowResizingEnum.None
        Me.fgCal.AllowSorting = C1.Win.C1FlexGrid.AllowSortingEnum.None
        Me.fgCal.BorderStyle = C1.Win.C1FlexGrid.Util.BaseControls.BorderStyleEnum.None
        Me.fgCal.ColumnInfo = resources.GetString("fgCal.ColumnInfo")
        Me.fgCal.ContextMenuStrip = Me.cmCalendario
        Me.fgCal.Cursor = System.Windows.Forms.Cursors.Hand
        Me.fgCal.Dock = System.Windows.Forms.DockStyle.Fill
        Me.fgCal.Font = New System.Drawing.Font("Arial", 6.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.fgCal.KeyActionEnter = C1.Win.C1FlexGrid.KeyActionEnum.None
        Me.fgCal.KeyActionTab = C1.Win.C1FlexGrid.KeyActionEnum.MoveAcross
        Me.fgCal.Location = New System.Drawing.Point(0, 129)
        Me.fgCal.Name = "fgCal"
        Me.fgCal.Rows.DefaultSize = 15
        Me.fgCal.Rows.MinSize = 32
        Me.fgCal.Size = New System.Drawing.Size(757, 372)
        Me.fgCal.StyleInfo = resources.GetString("fgCal.StyleInfo")
        Me.fgCal.TabIndex = 115
        '
        'cmCalendario
        '
        Me.cmCalendario.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tmiVtaDia, Me.tmiVtaSem})
        Me.cmCalendario.Name = "cmsCal"
        Me.cmCalendario.Size = New System.Drawing.Size(189, 48)
        '
        'tmiVtaDia
        '
        Me.tmiVtaDia.Name = "tmiVtaDia"
        Me.tmiVtaDia.Size = New System.Drawing.Size(188, 22)
        Me.tmiVtaDia.Text = "Ver venta del día"
        '
        'tmiVtaSem
        '
        Me.tmiVtaSem.Name = "tmiVtaSem"
        Me.tmiVtaSem.Size = New System.Drawing.Size(188, 22)
        Me.tmiVtaSem.Text = "Ver venta del periodo"
        '
        'pnlCalIata
        '
        Me.pnlCalIata.BackgroundImage = CType(resources.GetObject("pnlCalIata.BackgroundImage"), System.Drawing.Image)
        Me.pnlCalIata.Controls.Add(Me.pnlSemanas)
        Me.pnlCalIata.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlCalIata.Location = New System.Drawing.Point(0, 25)
        Me.pnlCalIata.Name = "pnlCalIata"
        Me.pnlCalIata.Size = New System.Drawing.Size(757, 104)
        Me.pnlCalIata.TabIndex = 116
        '
        'pnlSemanas
        '
        Me.pnlSemanas.BackgroundImage = CType(resources.GetObject("pnlSemanas.BackgroundImage"), System.Drawing.Image)
        Me.pnlSemanas.Controls.Add(Me.Label5)
        Me.pnlSemanas.Controls.Add(Me.Label4)
        Me.pnlSemanas.Controls.Add(Me.Label3)
        Me.pnlSemanas.Controls.Add(Me.Label2)
        Me.pnlSemanas.Controls.Add(Me.Label1)
        Me.pnlSemanas.Dock = System.Windows.Forms.DockStyle.Right
        Me.pnlSemanas.Location = New System.Drawing.Point(325, 0)
        Me.pnlSemanas.Name = "pnlSemanas"
        Me.pnlSemanas.Size = New System.Drawing.Size(432, 104)
        Me.pnlSemanas.TabIndex = 0
        '
        'Label5
        '
        Me.Label5.BackColor = System.Drawing.Color.FromArgb(CType(CType(248, Byte), Integer), CType(CType(159, Byte), Integer), CType(CType(117, Byte), Integer))
        Me.Label5.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Label5.Location = New System.Drawing.Point(219, 52)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(201, 15)
        Me.Label5.TabIndex = 130
        Me.Label5.Text = "QUINTA SEMANA DEL MES"
        '
        'Label4
        '
        Me.Label4.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(147, Byte), Integer))
        Me.Label4.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Label4.Location = New System.Drawing.Point(219, 34)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(201, 15)
        Me.Label4.TabIndex = 129
        Me.Label4.Text = "CUARTA SEMANA DEL MES"
        '
        'Label3
        '
        Me.Label3.BackColor = System.Drawing.Color.FromArgb(CType(CType(196, Byte), Integer), CType(CType(223, Byte), Integer), CType(CType(156, Byte), Integer))
        Me.Label3.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Label3.Location = New System.Drawing.Point(10, 70)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(201, 15)
        Me.Label3.TabIndex = 128
        Me.Label3.Text = "TERCERA SEMANA DEL MES"
        '
        'Label2
        '
        Me.Label2.BackColor = System.Drawing.Color.FromArgb(CType(CType(194, Byte), Integer), CType(CType(232, Byte), Integer), CType(CType(251, Byte), Integer))
        Me.Label2.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Label2.Location = New System.Drawing.Point(10, 52)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(201, 15)
        Me.Label2.TabIndex = 127
        Me.Label2.Text = "SEGUNDA SEMANA DEL MES"
        '
        'Label1
        '
        Me.Label1.BackColor = System.Drawing.Color.FromArgb(CType(CType(204, Byte), Integer), CType(CType(231, Byte), Integer), CType(CType(212, Byte), Integer))
        Me.Label1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Label1.Location = New System.Drawing.Point(10, 34)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(201, 15)
        Me.Label1.TabIndex = 126
        Me.Label1.Text = "PRIMERA SEMANA DEL MES"
        '
        'tsCalendario
        '
        Me.tsCalendario.BackgroundImage = CType(resources.GetObject("tsCalendario.BackgroundImage"), System.Drawing.Image)
        Me.tsCalendario.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.tsCalendario.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tslCalendario, Me.tssCalendarioUno, Me.tslAnio, Me.tscmbAnio, Me.tscmbDomInt, Me.tsbActualizar})
        Me.tsCalendario.Location = New System.Drawing.Point(0, 0)
        Me.tsCalendario.Name = "tsCalendario"
        Me.tsCalendario.Size = New System.Drawing.Size(757, 25)
        Me.tsCalendario.TabIndex = 113
        '
        'tslCalendario
        '
        Me.tslCalendario.ForeColor = System.Drawing.Color.White
        Me.tslCalendario.Name = "tslCalendario"
        Me.tslCalendario.Size = New System.Drawing.Size(58, 22)
        Me.tslCalendario.Text = "Calendario"
        '
        'tssCalendarioUno
        '
        Me.tssCalendarioUno.Name = "tssCalendarioUno"
        Me.tssCalendarioUno.Size = New System.Drawing.Size(6, 25)
        '
        'tslAnio
        '
        Me.tslAnio.ForeColor = System.Drawing.Color.White
        Me.tslAnio.Name = "tslAnio"
        Me.tslAnio.Size = New System.Drawing.Size(30, 22)
        Me.tslAnio.Text = "Año:"
        '
        'tscmbAnio
        '
        Me.tscmbAnio.Name = "tscmbAnio"
        Me.tscmbAnio.Size = New System.Drawing.Size(140, 25)
        '
        'tscmbDomInt
        '
        Me.tscmbDomInt.Items.AddRange(New Object() {"DOMESTICO", "INTERNACIONAL"})
        Me.tscmbDomInt.Name = "tscmbDomInt"
        Me.tscmbDomInt.Size = New System.Drawing.Size(140, 25)
        Me.tscmbDomInt.Visible = False
        '
        'tsbActualizar
        '
        Me.tsbActualizar.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.tsbActualizar.ForeColor = System.Drawing.Color.White
        Me.tsbActualizar.Image = CType(resources.GetObject("tsbActualizar.Image"), System.Drawing.Image)
        Me.tsbActualizar.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbActualizar.Name = "tsbActualizar"
        Me.tsbActualizar.Size = New System.Drawing.Size(58, 22)
        Me.tsbActualizar.Text = "Actualizar"
        Me.tsbActualizar.ToolTipText = "Actualizar calendario"
        '
        'pnlRangoFechas
        '
        Me.pnlRangoFechas.Controls.Add(Me.dtFecFin)
        Me.pnlRangoFechas.Controls.Add(Me.lblFecFin)
        Me.pnlRangoFechas.Controls.Add(Me.dtFecIni)
        Me.pnlRangoFechas.Controls.Add(Me.lblFecIni)
        Me.pnlRangoFechas.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlRangoFechas.Location = New System.Drawing.Point(0, 0)
        Me.pnlRangoFechas.Name = "pnlRangoFechas"
        Me.pnlRangoFechas.Size = New System.Drawing.Size(757, 501)
        Me.pnlRangoFechas.TabIndex = 2
        '
        'dtFecFin
        '
        Me.dtFecFin.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
        Me.dtFecFin.Location = New System.Drawing.Point(196, 53)
        Me.dtFecFin.Name = "dtFecFin"
        Me.dtFecFin.Size = New System.Drawing.Size(173, 21)
        Me.dtFecFin.TabIndex = 3
        '
        'lblFecFin
        '
        Me.lblFecFin.AutoSize = True
        Me.lblFecFin.Location = New System.Drawing.Point(196, 37)
        Me.lblFecFin.Name = "lblFecFin"
        Me.lblFecFin.Size = New System.Drawing.Size(93, 13)
        Me.lblFecFin.TabIndex = 2
        Me.lblFecFin.Text = "Fecha termina:"
        '
        'dtFecIni
        '
        Me.dtFecIni.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
        Me.dtFecIni.Location = New System.Drawing.Point(14, 53)
        Me.dtFecIni.Name = "dtFecIni"
        Me.dtFecIni.Size = New System.Drawing.Size(173, 21)
        Me.dtFecIni.TabIndex = 1
        '
        'lblFecIni
        '
        Me.lblFecIni.AutoSize = True
        Me.lblFecIni.Location = New System.Drawing.Point(14, 37)
        Me.lblFecIni.Name = "lblFecIni"
        Me.lblFecIni.Size = New System.Drawing.Size(78, 13)
        Me.lblFecIni.TabIndex = 0
        Me.lblFecIni.Text = "Fecha inicia:"
        '
        'frmConsulta
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.White
        Me.ClientSize = New System.Drawing.Size(924, 526)
        Me.Controls.Add(Me.SplitContainer1)
        Me.Controls.Add(Me.tsOpciones)
        Me.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "frmConsulta"
        Me.Text = "Consulta"
        Me.tsOpciones.ResumeLayout(False)
        Me.tsOpciones.PerformLayout()
        Me.SplitContainer1.Panel1.ResumeLayout(False)
        Me.SplitContainer1.Panel1.PerformLayout()
        Me.SplitContainer1.Panel2.ResumeLayout(False)
        Me.SplitContainer1.ResumeLayout(False)
        Me.tsIatas.ResumeLayout(False)
        Me.tsIatas.PerformLayout()
        Me.pnlListado.ResumeLayout(False)
        Me.pnlListado.PerformLayout()
        CType(Me.fgCat, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tsListado.ResumeLayout(False)
        Me.tsListado.PerformLayout()
        Me.pnlCalendario.ResumeLayout(False)
        Me.pnlCalendario.PerformLayout()
        CType(Me.fgCal, System.ComponentModel.ISupportInitialize).EndInit()
        Me.cmCalendario.ResumeLayout(False)
        Me.pnlCalIata.ResumeLayout(False)
        Me.pnlSemanas.ResumeLayout(False)
        Me.tsCalendario.ResumeLayout(False)
        Me.tsCalendario.PerformLayout()
        Me.pnlRangoFechas.ResumeLayout(False)
        Me.pnlRangoFechas.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents tsOpciones As System.Windows.Forms.ToolStrip
    Friend WithEvents tslTitulo As System.Windows.Forms.ToolStripLabel
    Friend WithEvents tssUno As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents tsbSalir As System.Windows.Forms.ToolStripButton
    Friend WithEvents tslRepNom As System.Windows.Forms.ToolStripLabel
    Friend WithEvents tslTipo As System.Windows.Forms.ToolStripLabel
    Friend WithEvents tsbListado As System.Windows.Forms.ToolStripButton
    Friend WithEvents tsbCalendario As System.Windows.Forms.ToolStripButton
    Friend WithEvents SplitContainer1 As System.Windows.Forms.SplitContainer
    Friend WithEvents tsbRangoFechas As System.Windows.Forms.ToolStripButton
    Friend WithEvents tsIatas As System.Windows.Forms.ToolStrip
    Friend WithEvents tsbMarcarIatas As System.Windows.Forms.ToolStripButton
    Friend WithEvents tssIatasUno As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents tslIatas As System.Windows.Forms.ToolStripLabel
    Friend WithEvents tvIata As System.Windows.Forms.TreeView
    Friend WithEvents pnlSeparador As System.Windows.Forms.Panel
    Friend WithEvents pnlRangoFechas As System.Windows.Forms.Panel
    Friend WithEvents pnlListado As System.Windows.Forms.Panel
    Friend WithEvents pnlCalendario As System.Windows.Forms.Panel
    Friend WithEvents tsCalendario As System.Windows.Forms.ToolStrip
    Friend WithEvents tslCalendario As System.Windows.Forms.ToolStripLabel
    Friend WithEvents dtFecFin As System.Windows.Forms.DateTimePicker
    Friend WithEvents lblFecFin As System.Windows.Forms.Label
    Friend WithEvents dtFecIni As System.Windows.Forms.DateTimePicker
    Friend WithEvents lblFecIni As System.Windows.Forms.Label
    Friend WithEvents fgCal As C1.Win.C1FlexGrid.C1FlexGrid
    Friend WithEvents tssCalendarioUno As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents fgCat As C1.Win.C1FlexGrid.C1FlexGrid
    Friend WithEvents tsListado As System.Windows.Forms.ToolStrip
    Friend WithEvents tsbMarcarListado As System.Windows.Forms.ToolStripButton
    Friend WithEvents tssListadoUno As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents tslListado As System.Windows.Forms.ToolStripLabel
    Friend WithEvents ToolStripSeparator1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents tsbConsultar As System.Windows.Forms.ToolStripButton
    Friend WithEvents tslAnio As System.Windows.Forms.ToolStripLabel
    Friend WithEvents tscmbAnio As System.Windows.Forms.ToolStripComboBox
    Friend WithEvents tsbActualizar As System.Windows.Forms.ToolStripButton
    Friend WithEvents pnlCalIata As System.Windows.Forms.Panel
    Friend WithEvents pnlSemanas As System.Windows.Forms.Panel
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents cmCalendario As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents tmiVtaDia As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tmiVtaSem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents tslPerAnio As System.Windows.Forms.ToolStripLabel
    Friend WithEvents tscmbPerAnio As System.Windows.Forms.ToolStripComboBox
    Friend WithEvents ToolStripSeparator3 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents tslTitNumRep As System.Windows.Forms.ToolStripLabel
    Friend WithEvents tslNumRep As System.Windows.Forms.ToolStripLabel
    Friend WithEvents tscmbDomInt As System.Windows.Forms.ToolStripComboBox
End Class

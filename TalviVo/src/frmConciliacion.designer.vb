Partial Class frmConciliacion
    Inherits System.Windows.Forms.Form

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmConciliacion))
        Dim TreeNode1 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("ver conciliados", 6, 6)
        Dim TreeNode2 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("ver sin conciliar", 5, 5)
        Dim TreeNode3 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("Números Boleto", 15, 9, New System.Windows.Forms.TreeNode() {TreeNode1, TreeNode2})
        Dim TreeNode4 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("ver conciliados", 6, 6)
        Dim TreeNode5 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("ver sin conciliar", 5, 5)
        Dim TreeNode6 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("Números Boleto y Cantidades", 17, 17, New System.Windows.Forms.TreeNode() {TreeNode4, TreeNode5})
        Dim TreeNode7 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("Conciliados", 6, 6)
        Dim TreeNode8 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("Sin Conciliar", 5, 5)
        Dim TreeNode9 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("Facturar Comisiones", 7, 7)
        Dim TreeNode10 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("Comisiones", New System.Windows.Forms.TreeNode() {TreeNode7, TreeNode8, TreeNode9})
        Dim TreeNode11 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("Conciliados Todos", 10, 10)
        Dim TreeNode12 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("Sin Conciliar Todos", 8, 8)
        Dim TreeNode13 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("Ajuste Comisiones (Conciliados)", 16, 16)
        Dim TreeNode14 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("Ajuste Comisiones (Sin Conciliar)", 20, 20)
        Dim TreeNode15 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("Otros Ajustes", 21, 21)
        Dim TreeNode16 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("Sólo BSP", 9, 9)
        Dim TreeNode17 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("ver sólo marcados", 14, 14)
        Dim TreeNode18 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("ver sin marcar", 14, 14)
        Dim TreeNode19 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("BSP y BackOffice", 10, 10, New System.Windows.Forms.TreeNode() {TreeNode17, TreeNode18})
        Dim TreeNode20 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("Fuera de BSP", 18, 18)
        Dim TreeNode21 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("Fuera de BackOffice", 19, 19)
        Dim TreeNode22 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("Créditos", 1, 1)
        Dim TreeNode23 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("Débitos", 7, 7)
        Dim TreeNode24 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("Reembolsos", 4, 4)
        Dim TreeNode25 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("Sólo Ventas", 0, 0)
        Dim TreeNode26 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("Auditoría Boletos", 2, 2)
        Dim TreeNode27 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("Capturar Info.", 11, 11)
        Dim TreeNode28 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("Seleccionar Info.", 12, 12)
        Dim TreeNode29 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("Cargar Info. Adicional", 11, 11)
        Me.SplitContainer1 = New System.Windows.Forms.SplitContainer()
        Me.pnlConciliacion = New System.Windows.Forms.Panel()
        Me.tvConcil = New System.Windows.Forms.TreeView()
        Me.imlOp = New System.Windows.Forms.ImageList(Me.components)
        Me.tsConciliacion = New System.Windows.Forms.ToolStrip()
        Me.tsbConciliacionH = New System.Windows.Forms.ToolStripButton()
        Me.tslConciliacion = New System.Windows.Forms.ToolStripLabel()
        Me.tsbConciliacionS = New System.Windows.Forms.ToolStripButton()
        Me.pnlVisualizacion = New System.Windows.Forms.Panel()
        Me.tvVis = New System.Windows.Forms.TreeView()
        Me.tsVisualizacion = New System.Windows.Forms.ToolStrip()
        Me.tsbVisualizacionH = New System.Windows.Forms.ToolStripButton()
        Me.tslVisualizacion = New System.Windows.Forms.ToolStripLabel()
        Me.tsbVisualizacionS = New System.Windows.Forms.ToolStripButton()
        Me.pnlCapCon = New System.Windows.Forms.Panel()
        Me.tvCap = New System.Windows.Forms.TreeView()
        Me.tsCapCon = New System.Windows.Forms.ToolStrip()
        Me.tsbCapConH = New System.Windows.Forms.ToolStripButton()
        Me.tslCapCon = New System.Windows.Forms.ToolStripLabel()
        Me.tsbCapConS = New System.Windows.Forms.ToolStripButton()
        Me.pnlSeparador = New System.Windows.Forms.Panel()
        Me.cmbMoneda = New System.Windows.Forms.ComboBox()
        Me.fgCat = New C1.Win.C1FlexGrid.C1FlexGrid()
        Me.tsAjustes = New System.Windows.Forms.ToolStrip()
        Me.tslBO = New System.Windows.Forms.ToolStripLabel()
        Me.tscmbBO = New System.Windows.Forms.ToolStripComboBox()
        Me.tssTres = New System.Windows.Forms.ToolStripSeparator()
        Me.tslArchivo = New System.Windows.Forms.ToolStripLabel()
        Me.tstxtArchivo = New System.Windows.Forms.ToolStripTextBox()
        Me.tssCuatro = New System.Windows.Forms.ToolStripSeparator()
        Me.tsbBuscar = New System.Windows.Forms.ToolStripButton()
        Me.tssCinco = New System.Windows.Forms.ToolStripSeparator()
        Me.tslCtaProv = New System.Windows.Forms.ToolStripLabel()
        Me.tstxtCtaProv = New System.Windows.Forms.ToolStripTextBox()
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator()
        Me.tsbAjustar = New System.Windows.Forms.ToolStripButton()
        Me.tslDifComisiones = New System.Windows.Forms.ToolStripLabel()
        Me.tscmbDifComisiones = New System.Windows.Forms.ToolStripComboBox()
        Me.tslUsrIcaavWin = New System.Windows.Forms.ToolStripLabel()
        Me.tstxtUsrIcaavWin = New System.Windows.Forms.ToolStripTextBox()
        Me.tslBolConvertidos = New System.Windows.Forms.ToolStripLabel()
        Me.tscmbBolConvertidos = New System.Windows.Forms.ToolStripComboBox()
        Me.tssSelTodos = New System.Windows.Forms.ToolStripSeparator()
        Me.tsbSelTodos = New System.Windows.Forms.ToolStripButton()
        Me.tsConsulta = New System.Windows.Forms.ToolStrip()
        Me.tslConsulta = New System.Windows.Forms.ToolStripLabel()
        Me.tssConsultaUno = New System.Windows.Forms.ToolStripSeparator()
        Me.ToolStripLabel2 = New System.Windows.Forms.ToolStripLabel()
        Me.tslBoleto = New System.Windows.Forms.ToolStripLabel()
        Me.tstxtBoleto = New System.Windows.Forms.ToolStripTextBox()
        Me.tsbBoleto = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator2 = New System.Windows.Forms.ToolStripSeparator()
        Me.tslImgDuplicados = New System.Windows.Forms.ToolStripLabel()
        Me.tslDuplicados = New System.Windows.Forms.ToolStripLabel()
        Me.tslImgDiferencias = New System.Windows.Forms.ToolStripLabel()
        Me.tslDiferencias = New System.Windows.Forms.ToolStripLabel()
        Me.tslImgConciliados = New System.Windows.Forms.ToolStripLabel()
        Me.tslConciliados = New System.Windows.Forms.ToolStripLabel()
        Me.ToolStripSeparator5 = New System.Windows.Forms.ToolStripSeparator()
        Me.tsbFiltro = New System.Windows.Forms.ToolStripLabel()
        Me.tsOpciones = New System.Windows.Forms.ToolStrip()
        Me.tslTitulo = New System.Windows.Forms.ToolStripLabel()
        Me.tssUno = New System.Windows.Forms.ToolStripSeparator()
        Me.tsbOpciones = New System.Windows.Forms.ToolStripButton()
        Me.tssDos = New System.Windows.Forms.ToolStripSeparator()
        Me.tsbSalir = New System.Windows.Forms.ToolStripButton()
        Me.tslRepNom = New System.Windows.Forms.ToolStripLabel()
        Me.tsbGuardar = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator4 = New System.Windows.Forms.ToolStripSeparator()
        Me.tsbExcel = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator3 = New System.Windows.Forms.ToolStripSeparator()
        Me.tslLA = New System.Windows.Forms.ToolStripLabel()
        Me.cmbLA = New System.Windows.Forms.ToolStripComboBox()
        Me.ToolStripSeparator6 = New System.Windows.Forms.ToolStripSeparator()
        Me.tslblFueraPeriodo = New System.Windows.Forms.ToolStripLabel()
        Me.tscmbFueraPeriodo = New System.Windows.Forms.ToolStripComboBox()
        Me.sfdExcel = New System.Windows.Forms.SaveFileDialog()
        Me.ofdArchivo = New System.Windows.Forms.OpenFileDialog()
        Me.cmDiferencias = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.tsmiDiferencias = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsmiPersonalizarVista = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsmiResetearVista = New System.Windows.Forms.ToolStripMenuItem()
        Me.SplitContainer1.Panel1.SuspendLayout()
        Me.SplitContainer1.Panel2.SuspendLayout()
        Me.SplitContainer1.SuspendLayout()
        Me.pnlConciliacion.SuspendLayout()
        Me.tsConciliacion.SuspendLayout()
        Me.pnlVisualizacion.SuspendLayout()
        Me.tsVisualizacion.SuspendLayout()
        Me.pnlCapCon.SuspendLayout()
        Me.tsCapCon.SuspendLayout()
        CType(Me.fgCat, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tsAjustes.SuspendLayout()
        Me.tsConsulta.SuspendLayout()
        Me.tsOpciones.SuspendLayout()
        Me.cmDiferencias.SuspendLayout()
        Me.SuspendLayout()
        '
        'SplitContainer1
        '
        Me.SplitContainer1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SplitContainer1.Location = New System.Drawing.Point(0, 28)
        Me.SplitContainer1.Name = "SplitContainer1"
        '
        'SplitContainer1.Panel1
        '
        Me.SplitContainer1.Panel1.Controls.Add(Me.pnlConciliacion)
        Me.SplitContainer1.Panel1.Controls.Add(Me.pnlVisualizacion)
        Me.SplitContainer1.Panel1.Controls.Add(Me.pnlCapCon)
        Me.SplitContainer1.Panel1.Controls.Add(Me.pnlSeparador)
        '
        'SplitContainer1.Panel2
        '
        Me.SplitContainer1.Panel2.Controls.Add(Me.cmbMoneda)
        Me.SplitContainer1.Panel2.Controls.Add(Me.fgCat)
        Me.SplitContainer1.Panel2.Controls.Add(Me.tsAjustes)
        Me.SplitContainer1.Panel2.Controls.Add(Me.tsConsulta)
        Me.SplitContainer1.Size = New System.Drawing.Size(1436, 594)
        Me.SplitContainer1.SplitterDistance = 346
        Me.SplitContainer1.SplitterWidth = 5
        Me.SplitContainer1.TabIndex = 135
        '
        'pnlConciliacion
        '
        Me.pnlConciliacion.Controls.Add(Me.tvConcil)
        Me.pnlConciliacion.Controls.Add(Me.tsConciliacion)
        Me.pnlConciliacion.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlConciliacion.Location = New System.Drawing.Point(0, 296)
        Me.pnlConciliacion.Name = "pnlConciliacion"
        Me.pnlConciliacion.Size = New System.Drawing.Size(343, 298)
        Me.pnlConciliacion.TabIndex = 2
        '
        'tvConcil
        '
        Me.tvConcil.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.tvConcil.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tvConcil.ImageIndex = 0
        Me.tvConcil.ImageList = Me.imlOp
        Me.tvConcil.ItemHeight = 20
        Me.tvConcil.Location = New System.Drawing.Point(0, 25)
        Me.tvConcil.Name = "tvConcil"
        TreeNode1.ImageIndex = 6
        TreeNode1.Name = "ndNumBolC"
        TreeNode1.SelectedImageIndex = 6
        TreeNode1.Tag = "2"
        TreeNode1.Text = "ver conciliados"
        TreeNode2.ImageIndex = 5
        TreeNode2.Name = "ndNumBolSC"
        TreeNode2.SelectedImageIndex = 5
        TreeNode2.Tag = "3"
        TreeNode2.Text = "ver sin conciliar"
        TreeNode3.ImageIndex = 15
        TreeNode3.Name = "ndNumBol"
        TreeNode3.SelectedImageIndex = 9
        TreeNode3.Tag = "1"
        TreeNode3.Text = "Números Boleto"
        TreeNode4.ImageIndex = 6
        TreeNode4.Name = "ndCantC"
        TreeNode4.SelectedImageIndex = 6
        TreeNode4.Tag = "5"
        TreeNode4.Text = "ver conciliados"
        TreeNode5.ImageIndex = 5
        TreeNode5.Name = "ndCantSC"
        TreeNode5.SelectedImageIndex = 5
        TreeNode5.Tag = "6"
        TreeNode5.Text = "ver sin conciliar"
        TreeNode6.ImageIndex = 17
        TreeNode6.Name = "ndCant"
        TreeNode6.SelectedImageIndex = 17
        TreeNode6.Tag = "4"
        TreeNode6.Text = "Números Boleto y Cantidades"
        TreeNode7.ImageIndex = 6
        TreeNode7.Name = "nComConciliados"
        TreeNode7.SelectedImageIndex = 6
        TreeNode7.Tag = "12"
        TreeNode7.Text = "Conciliados"
        TreeNode8.ImageIndex = 5
        TreeNode8.Name = "nComSConciliar"
        TreeNode8.SelectedImageIndex = 5
        TreeNode8.Tag = "13"
        TreeNode8.Text = "Sin Conciliar"
        TreeNode9.ImageIndex = 7
        TreeNode9.Name = "nFactComisiones"
        TreeNode9.SelectedImageIndex = 7
        TreeNode9.Tag = "15"
        TreeNode9.Text = "Facturar Comisiones"
        TreeNode10.Name = "nComisiones"
        TreeNode10.Text = "Comisiones"
        TreeNode11.ImageIndex = 10
        TreeNode11.Name = "ndConcil"
        TreeNode11.SelectedImageIndex = 10
        TreeNode11.Tag = "7"
        TreeNode11.Text = "Conciliados Todos"
        TreeNode12.ImageIndex = 8
        TreeNode12.Name = "ndSConcil"
        TreeNode12.SelectedImageIndex = 8
        TreeNode12.Tag = "8"
        TreeNode12.Text = "Sin Conciliar Todos"
        TreeNode13.ImageIndex = 16
        TreeNode13.Name = "ndAjustesConciliados"
        TreeNode13.SelectedImageIndex = 16
        TreeNode13.Tag = "9"
        TreeNode13.Text = "Ajuste Comisiones (Conciliados)"
        TreeNode14.ImageIndex = 20
        TreeNode14.Name = "ndAjustesSinConciliar"
        TreeNode14.SelectedImageIndex = 20
        TreeNode14.Tag = "11"
        TreeNode14.Text = "Ajuste Comisiones (Sin Conciliar)"
        TreeNode15.ImageIndex = 21
        TreeNode15.Name = "ndOtrosAjustes"
        TreeNode15.SelectedImageIndex = 21
        TreeNode15.Tag = "14"
        TreeNode15.Text = "Otros Ajustes"
        Me.tvConcil.Nodes.AddRange(New System.Windows.Forms.TreeNode() {TreeNode3, TreeNode6, TreeNode10, TreeNode11, TreeNode12, TreeNode13, TreeNode14, TreeNode15})
        Me.tvConcil.SelectedImageIndex = 0
        Me.tvConcil.Size = New System.Drawing.Size(343, 273)
        Me.tvConcil.TabIndex = 116
        '
        'imlOp
        '
        Me.imlOp.ImageStream = CType(resources.GetObject("imlOp.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.imlOp.TransparentColor = System.Drawing.Color.Transparent
        Me.imlOp.Images.SetKeyName(0, "visa_16.png")
        Me.imlOp.Images.SetKeyName(1, "wallet_16.png")
        Me.imlOp.Images.SetKeyName(2, "bank_transaction_16.png")
        Me.imlOp.Images.SetKeyName(3, "notes_16.png")
        Me.imlOp.Images.SetKeyName(4, "refresh_16.png")
        Me.imlOp.Images.SetKeyName(5, "cancel_16.png")
        Me.imlOp.Images.SetKeyName(6, "ok_16.png")
        Me.imlOp.Images.SetKeyName(7, "briefcase_16.png")
        Me.imlOp.Images.SetKeyName(8, "close_2_16.png")
        Me.imlOp.Images.SetKeyName(9, "product_16.png")
        Me.imlOp.Images.SetKeyName(10, "benchmarking_16.png")
        Me.imlOp.Images.SetKeyName(11, "connect_to_db_16.png")
        Me.imlOp.Images.SetKeyName(12, "export_db_16.png")
        Me.imlOp.Images.SetKeyName(13, "input_validation_16.png")
        Me.imlOp.Images.SetKeyName(14, "access_blocking_16.png")
        Me.imlOp.Images.SetKeyName(15, "personal_card_16.png")
        Me.imlOp.Images.SetKeyName(16, "balance_16.png")
        Me.imlOp.Images.SetKeyName(17, "flood_mail_16.png")
        Me.imlOp.Images.SetKeyName(18, "next_16.png")
        Me.imlOp.Images.SetKeyName(19, "reload_16.png")
        Me.imlOp.Images.SetKeyName(20, "Copy of balance_16.png")
        Me.imlOp.Images.SetKeyName(21, "ok_16.png")
        '
        'tsConciliacion
        '
        Me.tsConciliacion.BackgroundImage = CType(resources.GetObject("tsConciliacion.BackgroundImage"), System.Drawing.Image)
        Me.tsConciliacion.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tsConciliacion.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.tsConciliacion.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsbConciliacionH, Me.tslConciliacion, Me.tsbConciliacionS})
        Me.tsConciliacion.Location = New System.Drawing.Point(0, 0)
        Me.tsConciliacion.Name = "tsConciliacion"
        Me.tsConciliacion.Size = New System.Drawing.Size(343, 25)
        Me.tsConciliacion.TabIndex = 115
        '
        'tsbConciliacionH
        '
        Me.tsbConciliacionH.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        Me.tsbConciliacionH.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsbConciliacionH.Image = CType(resources.GetObject("tsbConciliacionH.Image"), System.Drawing.Image)
        Me.tsbConciliacionH.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbConciliacionH.Name = "tsbConciliacionH"
        Me.tsbConciliacionH.Size = New System.Drawing.Size(23, 22)
        Me.tsbConciliacionH.ToolTipText = "Ocultar"
        '
        'tslConciliacion
        '
        Me.tslConciliacion.ForeColor = System.Drawing.Color.White
        Me.tslConciliacion.Name = "tslConciliacion"
        Me.tslConciliacion.Size = New System.Drawing.Size(148, 22)
        Me.tslConciliacion.Text = "Proceso Conciliación"
        '
        'tsbConciliacionS
        '
        Me.tsbConciliacionS.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        Me.tsbConciliacionS.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsbConciliacionS.Image = CType(resources.GetObject("tsbConciliacionS.Image"), System.Drawing.Image)
        Me.tsbConciliacionS.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbConciliacionS.Name = "tsbConciliacionS"
        Me.tsbConciliacionS.Size = New System.Drawing.Size(23, 22)
        Me.tsbConciliacionS.ToolTipText = "Mostrar"
        '
        'pnlVisualizacion
        '
        Me.pnlVisualizacion.Controls.Add(Me.tvVis)
        Me.pnlVisualizacion.Controls.Add(Me.tsVisualizacion)
        Me.pnlVisualizacion.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlVisualizacion.Location = New System.Drawing.Point(0, 65)
        Me.pnlVisualizacion.Name = "pnlVisualizacion"
        Me.pnlVisualizacion.Size = New System.Drawing.Size(343, 231)
        Me.pnlVisualizacion.TabIndex = 1
        '
        'tvVis
        '
        Me.tvVis.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.tvVis.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tvVis.ImageIndex = 0
        Me.tvVis.ImageList = Me.imlOp
        Me.tvVis.ItemHeight = 20
        Me.tvVis.Location = New System.Drawing.Point(0, 25)
        Me.tvVis.Name = "tvVis"
        TreeNode16.ImageIndex = 9
        TreeNode16.Name = "ndBSP"
        TreeNode16.SelectedImageIndex = 9
        TreeNode16.Tag = "1"
        TreeNode16.Text = "Sólo BSP"
        TreeNode17.ImageIndex = 14
        TreeNode17.Name = "ndMarc"
        TreeNode17.SelectedImageIndex = 14
        TreeNode17.Tag = "3"
        TreeNode17.Text = "ver sólo marcados"
        TreeNode18.ImageIndex = 14
        TreeNode18.Name = "ndSMarc"
        TreeNode18.SelectedImageIndex = 14
        TreeNode18.Tag = "4"
        TreeNode18.Text = "ver sin marcar"
        TreeNode19.ImageIndex = 10
        TreeNode19.Name = "ndBSPBO"
        TreeNode19.SelectedImageIndex = 10
        TreeNode19.Tag = "2"
        TreeNode19.Text = "BSP y BackOffice"
        TreeNode20.ImageIndex = 18
        TreeNode20.Name = "ndBO"
        TreeNode20.SelectedImageIndex = 18
        TreeNode20.Tag = "5"
        TreeNode20.Text = "Fuera de BSP"
        TreeNode21.ImageIndex = 19
        TreeNode21.Name = "ndBSP"
        TreeNode21.SelectedImageIndex = 19
        TreeNode21.Tag = "11"
        TreeNode21.Text = "Fuera de BackOffice"
        TreeNode22.ImageIndex = 1
        TreeNode22.Name = "ndCred"
        TreeNode22.SelectedImageIndex = 1
        TreeNode22.Tag = "6"
        TreeNode22.Text = "Créditos"
        TreeNode23.ImageIndex = 7
        TreeNode23.Name = "ndDeb"
        TreeNode23.SelectedImageIndex = 7
        TreeNode23.Tag = "7"
        TreeNode23.Text = "Débitos"
        TreeNode24.ImageIndex = 4
        TreeNode24.Name = "ndReemb"
        TreeNode24.SelectedImageIndex = 4
        TreeNode24.Tag = "8"
        TreeNode24.Text = "Reembolsos"
        TreeNode25.ImageIndex = 0
        TreeNode25.Name = "ndVentas"
        TreeNode25.SelectedImageIndex = 0
        TreeNode25.Tag = "10"
        TreeNode25.Text = "Sólo Ventas"
        TreeNode26.ImageIndex = 2
        TreeNode26.Name = "ndSeries"
        TreeNode26.SelectedImageIndex = 2
        TreeNode26.Tag = "9"
        TreeNode26.Text = "Auditoría Boletos"
        Me.tvVis.Nodes.AddRange(New System.Windows.Forms.TreeNode() {TreeNode16, TreeNode19, TreeNode20, TreeNode21, TreeNode22, TreeNode23, TreeNode24, TreeNode25, TreeNode26})
        Me.tvVis.SelectedImageIndex = 0
        Me.tvVis.Size = New System.Drawing.Size(343, 206)
        Me.tvVis.TabIndex = 115
        '
        'tsVisualizacion
        '
        Me.tsVisualizacion.BackgroundImage = CType(resources.GetObject("tsVisualizacion.BackgroundImage"), System.Drawing.Image)
        Me.tsVisualizacion.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tsVisualizacion.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.tsVisualizacion.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsbVisualizacionH, Me.tslVisualizacion, Me.tsbVisualizacionS})
        Me.tsVisualizacion.Location = New System.Drawing.Point(0, 0)
        Me.tsVisualizacion.Name = "tsVisualizacion"
        Me.tsVisualizacion.Size = New System.Drawing.Size(343, 25)
        Me.tsVisualizacion.TabIndex = 114
        '
        'tsbVisualizacionH
        '
        Me.tsbVisualizacionH.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        Me.tsbVisualizacionH.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsbVisualizacionH.Image = CType(resources.GetObject("tsbVisualizacionH.Image"), System.Drawing.Image)
        Me.tsbVisualizacionH.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbVisualizacionH.Name = "tsbVisualizacionH"
        Me.tsbVisualizacionH.Size = New System.Drawing.Size(23, 22)
        Me.tsbVisualizacionH.ToolTipText = "Ocultar"
        '
        'tslVisualizacion
        '
        Me.tslVisualizacion.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tslVisualizacion.ForeColor = System.Drawing.Color.White
        Me.tslVisualizacion.Name = "tslVisualizacion"
        Me.tslVisualizacion.Size = New System.Drawing.Size(206, 22)
        Me.tslVisualizacion.Text = "Visualización de Información"
        '
        'tsbVisualizacionS
        '
        Me.tsbVisualizacionS.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        Me.tsbVisualizacionS.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsbVisualizacionS.Image = CType(resources.GetObject("tsbVisualizacionS.Image"), System.Drawing.Image)
        Me.tsbVisualizacionS.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbVisualizacionS.Name = "tsbVisualizacionS"
        Me.tsbVisualizacionS.Size = New System.Drawing.Size(23, 22)
        Me.tsbVisualizacionS.ToolTipText = "Mostrar"
        '
        'pnlCapCon
        '
        Me.pnlCapCon.Controls.Add(Me.tvCap)
        Me.pnlCapCon.Controls.Add(Me.tsCapCon)
        Me.pnlCapCon.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlCapCon.Location = New System.Drawing.Point(0, 0)
        Me.pnlCapCon.Name = "pnlCapCon"
        Me.pnlCapCon.Size = New System.Drawing.Size(343, 85)
        Me.pnlCapCon.TabIndex = 0
        '
        'tvCap
        '
        Me.tvCap.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.tvCap.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tvCap.ImageIndex = 12
        Me.tvCap.ImageList = Me.imlOp
        Me.tvCap.Indent = 19
        Me.tvCap.ItemHeight = 20
        Me.tvCap.Location = New System.Drawing.Point(0, 25)
        Me.tvCap.Name = "tvCap"
        TreeNode27.ImageIndex = 11
        TreeNode27.Name = "ndCapInfo"
        TreeNode27.SelectedImageIndex = 11
        TreeNode27.Tag = "1"
        TreeNode27.Text = "Capturar Info."
        TreeNode28.ImageIndex = 12
        TreeNode28.Name = "ndSelInfo"
        TreeNode28.SelectedImageIndex = 12
        TreeNode28.Tag = "2"
        TreeNode28.Text = "Seleccionar Info."
        TreeNode29.ImageIndex = 11
        TreeNode29.Name = "ndInfoAdicional"
        TreeNode29.SelectedImageIndex = 11
        TreeNode29.Tag = "3"
        TreeNode29.Text = "Cargar Info. Adicional"
        Me.tvCap.Nodes.AddRange(New System.Windows.Forms.TreeNode() {TreeNode27, TreeNode28, TreeNode29})
        Me.tvCap.SelectedImageIndex = 0
        Me.tvCap.Size = New System.Drawing.Size(343, 60)
        Me.tvCap.TabIndex = 114
        '
        'tsCapCon
        '
        Me.tsCapCon.BackgroundImage = CType(resources.GetObject("tsCapCon.BackgroundImage"), System.Drawing.Image)
        Me.tsCapCon.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tsCapCon.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.tsCapCon.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsbCapConH, Me.tslCapCon, Me.tsbCapConS})
        Me.tsCapCon.Location = New System.Drawing.Point(0, 0)
        Me.tsCapCon.Name = "tsCapCon"
        Me.tsCapCon.Size = New System.Drawing.Size(343, 25)
        Me.tsCapCon.TabIndex = 113
        '
        'tsbCapConH
        '
        Me.tsbCapConH.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        Me.tsbCapConH.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsbCapConH.Image = CType(resources.GetObject("tsbCapConH.Image"), System.Drawing.Image)
        Me.tsbCapConH.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbCapConH.Name = "tsbCapConH"
        Me.tsbCapConH.Size = New System.Drawing.Size(23, 22)
        Me.tsbCapConH.ToolTipText = "Ocultar"
        '
        'tslCapCon
        '
        Me.tslCapCon.ForeColor = System.Drawing.Color.White
        Me.tslCapCon.Name = "tslCapCon"
        Me.tslCapCon.Size = New System.Drawing.Size(132, 22)
        Me.tslCapCon.Text = "Captura/Consulta"
        '
        'tsbCapConS
        '
        Me.tsbCapConS.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        Me.tsbCapConS.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsbCapConS.Image = CType(resources.GetObject("tsbCapConS.Image"), System.Drawing.Image)
        Me.tsbCapConS.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbCapConS.Name = "tsbCapConS"
        Me.tsbCapConS.Size = New System.Drawing.Size(23, 22)
        Me.tsbCapConS.ToolTipText = "Mostrar"
        '
        'pnlSeparador
        '
        Me.pnlSeparador.BackgroundImage = CType(resources.GetObject("pnlSeparador.BackgroundImage"), System.Drawing.Image)
        Me.pnlSeparador.Dock = System.Windows.Forms.DockStyle.Right
        Me.pnlSeparador.Location = New System.Drawing.Point(343, 0)
        Me.pnlSeparador.Name = "pnlSeparador"
        Me.pnlSeparador.Size = New System.Drawing.Size(3, 594)
        Me.pnlSeparador.TabIndex = 113
        '
        'cmbMoneda
        '
        Me.cmbMoneda.FormattingEnabled = True
        Me.cmbMoneda.Items.AddRange(New Object() {"PESOS", "DOLARES"})
        Me.cmbMoneda.Location = New System.Drawing.Point(832, 2)
        Me.cmbMoneda.Name = "cmbMoneda"
        Me.cmbMoneda.Size = New System.Drawing.Size(140, 25)
        Me.cmbMoneda.TabIndex = 138
        '
        'fgCat
        '
        Me.fgCat.AllowDragging = C1.Win.C1FlexGrid.AllowDraggingEnum.Both
        Me.fgCat.AllowFreezing = C1.Win.C1FlexGrid.AllowFreezingEnum.Both
        Me.fgCat.AutoSearch = C1.Win.C1FlexGrid.AutoSearchEnum.FromCursor
        Me.fgCat.BorderStyle = C1.Win.C1FlexGrid.Util.BaseControls.BorderStyleEnum.None
        Me.fgCat.ColumnInfo = resources.GetString("fgCat.ColumnInfo")
        Me.fgCat.Dock = System.Windows.Forms.DockStyle.Fill
        Me.fgCat.KeyActionTab = C1.Win.C1FlexGrid.KeyActionEnum.MoveAcross
        Me.fgCat.Location = New System.Drawing.Point(0, 27)
        Me.fgCat.Name = "fgCat"
        Me.fgCat.Rows.DefaultSize = 21
        Me.fgCat.Rows.Fixed = 2
        Me.fgCat.SelectionMode = C1.Win.C1FlexGrid.SelectionModeEnum.Row
        Me.fgCat.Size = New System.Drawing.Size(1085, 567)
        Me.fgCat.StyleInfo = resources.GetString("fgCat.StyleInfo")
        Me.fgCat.TabIndex = 32
        '
        'tsAjustes
        '
        Me.tsAjustes.BackgroundImage = CType(resources.GetObject("tsAjustes.BackgroundImage"), System.Drawing.Image)
        Me.tsAjustes.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tslBO, Me.tscmbBO, Me.tssTres, Me.tslArchivo, Me.tstxtArchivo, Me.tssCuatro, Me.tsbBuscar, Me.tssCinco, Me.tslCtaProv, Me.tstxtCtaProv, Me.ToolStripSeparator1, Me.tsbAjustar, Me.tslDifComisiones, Me.tscmbDifComisiones, Me.tslUsrIcaavWin, Me.tstxtUsrIcaavWin, Me.tslBolConvertidos, Me.tscmbBolConvertidos, Me.tssSelTodos, Me.tsbSelTodos})
        Me.tsAjustes.Location = New System.Drawing.Point(0, 23)
        Me.tsAjustes.Name = "tsAjustes"
        Me.tsAjustes.Size = New System.Drawing.Size(695, 23)
        Me.tsAjustes.TabIndex = 93
        Me.tsAjustes.Visible = False
        '
        'tslBO
        '
        Me.tslBO.Name = "tslBO"
        Me.tslBO.Size = New System.Drawing.Size(83, 20)
        Me.tslBO.Text = "BackOffice:"
        '
        'tscmbBO
        '
        Me.tscmbBO.Items.AddRange(New Object() {"ANT", "ICAAV-WIN", "ICAAV-PRO"})
        Me.tscmbBO.Name = "tscmbBO"
        Me.tscmbBO.Size = New System.Drawing.Size(140, 23)
        '
        'tssTres
        '
        Me.tssTres.Name = "tssTres"
        Me.tssTres.Size = New System.Drawing.Size(6, 23)
        '
        'tslArchivo
        '
        Me.tslArchivo.Name = "tslArchivo"
        Me.tslArchivo.Size = New System.Drawing.Size(86, 20)
        Me.tslArchivo.Text = "Archivo BD:"
        Me.tslArchivo.Visible = False
        '
        'tstxtArchivo
        '
        Me.tstxtArchivo.Name = "tstxtArchivo"
        Me.tstxtArchivo.Size = New System.Drawing.Size(233, 23)
        Me.tstxtArchivo.Visible = False
        '
        'tssCuatro
        '
        Me.tssCuatro.Name = "tssCuatro"
        Me.tssCuatro.Size = New System.Drawing.Size(6, 23)
        Me.tssCuatro.Visible = False
        '
        'tsbBuscar
        '
        Me.tsbBuscar.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.tsbBuscar.Image = CType(resources.GetObject("tsbBuscar.Image"), System.Drawing.Image)
        Me.tsbBuscar.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbBuscar.Name = "tsbBuscar"
        Me.tsbBuscar.Size = New System.Drawing.Size(56, 20)
        Me.tsbBuscar.Text = "Buscar"
        Me.tsbBuscar.ToolTipText = "Buscar archivo BD"
        Me.tsbBuscar.Visible = False
        '
        'tssCinco
        '
        Me.tssCinco.Name = "tssCinco"
        Me.tssCinco.Size = New System.Drawing.Size(6, 23)
        Me.tssCinco.Visible = False
        '
        'tslCtaProv
        '
        Me.tslCtaProv.Name = "tslCtaProv"
        Me.tslCtaProv.Size = New System.Drawing.Size(109, 20)
        Me.tslCtaProv.Text = "Cta. Proveedor:"
        Me.tslCtaProv.Visible = False
        '
        'tstxtCtaProv
        '
        Me.tstxtCtaProv.Name = "tstxtCtaProv"
        Me.tstxtCtaProv.Size = New System.Drawing.Size(100, 27)
        Me.tstxtCtaProv.Visible = False
        '
        'ToolStripSeparator1
        '
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        Me.ToolStripSeparator1.Size = New System.Drawing.Size(6, 25)
        Me.ToolStripSeparator1.Visible = False
        '
        'tsbAjustar
        '
        Me.tsbAjustar.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.tsbAjustar.Image = CType(resources.GetObject("tsbAjustar.Image"), System.Drawing.Image)
        Me.tsbAjustar.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbAjustar.Name = "tsbAjustar"
        Me.tsbAjustar.Size = New System.Drawing.Size(101, 20)
        Me.tsbAjustar.Text = "Ajustar ahora"
        '
        'tslDifComisiones
        '
        Me.tslDifComisiones.Name = "tslDifComisiones"
        Me.tslDifComisiones.Size = New System.Drawing.Size(253, 20)
        Me.tslDifComisiones.Text = "Considerar diferencias en comsiones:"
        '
        'tscmbDifComisiones
        '
        Me.tscmbDifComisiones.Items.AddRange(New Object() {"SI", "NO"})
        Me.tscmbDifComisiones.Name = "tscmbDifComisiones"
        Me.tscmbDifComisiones.Size = New System.Drawing.Size(87, 28)
        Me.tscmbDifComisiones.Text = "NO"
        '
        'tslUsrIcaavWin
        '
        Me.tslUsrIcaavWin.Name = "tslUsrIcaavWin"
        Me.tslUsrIcaavWin.Size = New System.Drawing.Size(126, 20)
        Me.tslUsrIcaavWin.Text = "Usuario IcaavWin:"
        Me.tslUsrIcaavWin.Visible = False
        '
        'tstxtUsrIcaavWin
        '
        Me.tstxtUsrIcaavWin.Name = "tstxtUsrIcaavWin"
        Me.tstxtUsrIcaavWin.Size = New System.Drawing.Size(100, 27)
        Me.tstxtUsrIcaavWin.Visible = False
        '
        'tslBolConvertidos
        '
        Me.tslBolConvertidos.Name = "tslBolConvertidos"
        Me.tslBolConvertidos.Size = New System.Drawing.Size(218, 20)
        Me.tslBolConvertidos.Text = "Considerar boletos convertidos:"
        Me.tslBolConvertidos.Visible = False
        '
        'tscmbBolConvertidos
        '
        Me.tscmbBolConvertidos.Items.AddRange(New Object() {"SI", "NO"})
        Me.tscmbBolConvertidos.Name = "tscmbBolConvertidos"
        Me.tscmbBolConvertidos.Size = New System.Drawing.Size(75, 28)
        Me.tscmbBolConvertidos.Text = "NO"
        Me.tscmbBolConvertidos.Visible = False
        '
        'tssSelTodos
        '
        Me.tssSelTodos.Name = "tssSelTodos"
        Me.tssSelTodos.Size = New System.Drawing.Size(6, 23)
        '
        'tsbSelTodos
        '
        Me.tsbSelTodos.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsbSelTodos.Image = CType(resources.GetObject("tsbSelTodos.Image"), System.Drawing.Image)
        Me.tsbSelTodos.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbSelTodos.Name = "tsbSelTodos"
        Me.tsbSelTodos.Size = New System.Drawing.Size(23, 20)
        Me.tsbSelTodos.ToolTipText = "Seleccionar todos"
        '
        'tsConsulta
        '
        Me.tsConsulta.BackgroundImage = CType(resources.GetObject("tsConsulta.BackgroundImage"), System.Drawing.Image)
        Me.tsConsulta.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tsConsulta.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.tsConsulta.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tslConsulta, Me.tssConsultaUno, Me.ToolStripLabel2, Me.tslBoleto, Me.tstxtBoleto, Me.tsbBoleto, Me.ToolStripSeparator2, Me.tslImgDuplicados, Me.tslDuplicados, Me.tslImgDiferencias, Me.tslDiferencias, Me.tslImgConciliados, Me.tslConciliados, Me.ToolStripSeparator5, Me.tsbFiltro})
        Me.tsConsulta.Location = New System.Drawing.Point(0, 0)
        Me.tsConsulta.Name = "tsConsulta"
        Me.tsConsulta.Size = New System.Drawing.Size(1085, 27)
        Me.tsConsulta.TabIndex = 137
        '
        'tslConsulta
        '
        Me.tslConsulta.Font = New System.Drawing.Font("Verdana", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tslConsulta.ForeColor = System.Drawing.Color.White
        Me.tslConsulta.Name = "tslConsulta"
        Me.tslConsulta.Size = New System.Drawing.Size(106, 24)
        Me.tslConsulta.Text = "Sólo BSP"
        '
        'tssConsultaUno
        '
        Me.tssConsultaUno.Name = "tssConsultaUno"
        Me.tssConsultaUno.Size = New System.Drawing.Size(6, 27)
        '
        'ToolStripLabel2
        '
        Me.ToolStripLabel2.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ToolStripLabel2.ForeColor = System.Drawing.Color.White
        Me.ToolStripLabel2.Name = "ToolStripLabel2"
        Me.ToolStripLabel2.Size = New System.Drawing.Size(0, 24)
        '
        'tslBoleto
        '
        Me.tslBoleto.ForeColor = System.Drawing.Color.White
        Me.tslBoleto.Name = "tslBoleto"
        Me.tslBoleto.Size = New System.Drawing.Size(111, 24)
        Me.tslBoleto.Text = "Buscar boleto:"
        '
        'tstxtBoleto
        '
        Me.tstxtBoleto.MaxLength = 10
        Me.tstxtBoleto.Name = "tstxtBoleto"
        Me.tstxtBoleto.Size = New System.Drawing.Size(116, 27)
        '
        'tsbBoleto
        '
        Me.tsbBoleto.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.tsbBoleto.ForeColor = System.Drawing.Color.White
        Me.tsbBoleto.Image = CType(resources.GetObject("tsbBoleto.Image"), System.Drawing.Image)
        Me.tsbBoleto.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbBoleto.Name = "tsbBoleto"
        Me.tsbBoleto.Size = New System.Drawing.Size(109, 24)
        Me.tsbBoleto.Text = "Buscar boleto"
        '
        'ToolStripSeparator2
        '
        Me.ToolStripSeparator2.Name = "ToolStripSeparator2"
        Me.ToolStripSeparator2.Size = New System.Drawing.Size(6, 27)
        '
        'tslImgDuplicados
        '
        Me.tslImgDuplicados.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tslImgDuplicados.Image = CType(resources.GetObject("tslImgDuplicados.Image"), System.Drawing.Image)
        Me.tslImgDuplicados.Name = "tslImgDuplicados"
        Me.tslImgDuplicados.Size = New System.Drawing.Size(16, 24)
        Me.tslImgDuplicados.Text = "ToolStripLabel5"
        '
        'tslDuplicados
        '
        Me.tslDuplicados.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tslDuplicados.ForeColor = System.Drawing.Color.White
        Me.tslDuplicados.Name = "tslDuplicados"
        Me.tslDuplicados.Size = New System.Drawing.Size(84, 24)
        Me.tslDuplicados.Text = "Duplicados"
        '
        'tslImgDiferencias
        '
        Me.tslImgDiferencias.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tslImgDiferencias.Image = CType(resources.GetObject("tslImgDiferencias.Image"), System.Drawing.Image)
        Me.tslImgDiferencias.Name = "tslImgDiferencias"
        Me.tslImgDiferencias.Size = New System.Drawing.Size(16, 24)
        Me.tslImgDiferencias.Text = "ToolStripLabel6"
        '
        'tslDiferencias
        '
        Me.tslDiferencias.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tslDiferencias.ForeColor = System.Drawing.Color.White
        Me.tslDiferencias.Name = "tslDiferencias"
        Me.tslDiferencias.Size = New System.Drawing.Size(117, 24)
        Me.tslDiferencias.Text = "Con Diferencias"
        '
        'tslImgConciliados
        '
        Me.tslImgConciliados.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tslImgConciliados.Image = CType(resources.GetObject("tslImgConciliados.Image"), System.Drawing.Image)
        Me.tslImgConciliados.Name = "tslImgConciliados"
        Me.tslImgConciliados.Size = New System.Drawing.Size(16, 24)
        Me.tslImgConciliados.Text = "ToolStripLabel7"
        '
        'tslConciliados
        '
        Me.tslConciliados.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tslConciliados.ForeColor = System.Drawing.Color.White
        Me.tslConciliados.Name = "tslConciliados"
        Me.tslConciliados.Size = New System.Drawing.Size(86, 24)
        Me.tslConciliados.Text = "Conciliados"
        '
        'ToolStripSeparator5
        '
        Me.ToolStripSeparator5.Name = "ToolStripSeparator5"
        Me.ToolStripSeparator5.Size = New System.Drawing.Size(6, 27)
        '
        'tsbFiltro
        '
        Me.tsbFiltro.ForeColor = System.Drawing.SystemColors.ActiveCaptionText
        Me.tsbFiltro.Name = "tsbFiltro"
        Me.tsbFiltro.Size = New System.Drawing.Size(83, 24)
        Me.tsbFiltro.Text = "Filtrar por:"
        '
        'tsOpciones
        '
        Me.tsOpciones.BackgroundImage = CType(resources.GetObject("tsOpciones.BackgroundImage"), System.Drawing.Image)
        Me.tsOpciones.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tsOpciones.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.tsOpciones.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tslTitulo, Me.tssUno, Me.tsbOpciones, Me.tssDos, Me.tsbSalir, Me.tslRepNom, Me.tsbGuardar, Me.ToolStripSeparator4, Me.tsbExcel, Me.ToolStripSeparator3, Me.tslLA, Me.cmbLA, Me.ToolStripSeparator6, Me.tslblFueraPeriodo, Me.tscmbFueraPeriodo})
        Me.tsOpciones.Location = New System.Drawing.Point(0, 0)
        Me.tsOpciones.Name = "tsOpciones"
        Me.tsOpciones.Size = New System.Drawing.Size(1436, 28)
        Me.tsOpciones.TabIndex = 136
        '
        'tslTitulo
        '
        Me.tslTitulo.Font = New System.Drawing.Font("Verdana", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tslTitulo.ForeColor = System.Drawing.Color.White
        Me.tslTitulo.Name = "tslTitulo"
        Me.tslTitulo.Size = New System.Drawing.Size(141, 25)
        Me.tslTitulo.Text = "Conciliación"
        '
        'tssUno
        '
        Me.tssUno.Name = "tssUno"
        Me.tssUno.Size = New System.Drawing.Size(6, 28)
        '
        'tsbOpciones
        '
        Me.tsbOpciones.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsbOpciones.Image = CType(resources.GetObject("tsbOpciones.Image"), System.Drawing.Image)
        Me.tsbOpciones.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbOpciones.Name = "tsbOpciones"
        Me.tsbOpciones.Size = New System.Drawing.Size(23, 25)
        Me.tsbOpciones.ToolTipText = "Mostrar/Ocultar opciones"
        '
        'tssDos
        '
        Me.tssDos.Name = "tssDos"
        Me.tssDos.Size = New System.Drawing.Size(6, 28)
        '
        'tsbSalir
        '
        Me.tsbSalir.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        Me.tsbSalir.ForeColor = System.Drawing.Color.White
        Me.tsbSalir.Image = CType(resources.GetObject("tsbSalir.Image"), System.Drawing.Image)
        Me.tsbSalir.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbSalir.Name = "tsbSalir"
        Me.tsbSalir.Size = New System.Drawing.Size(58, 25)
        Me.tsbSalir.Text = "Salir"
        Me.tsbSalir.ToolTipText = "Salir de conciliación"
        '
        'tslRepNom
        '
        Me.tslRepNom.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tslRepNom.ForeColor = System.Drawing.Color.White
        Me.tslRepNom.Name = "tslRepNom"
        Me.tslRepNom.Size = New System.Drawing.Size(0, 25)
        '
        'tsbGuardar
        '
        Me.tsbGuardar.ForeColor = System.Drawing.Color.White
        Me.tsbGuardar.Image = CType(resources.GetObject("tsbGuardar.Image"), System.Drawing.Image)
        Me.tsbGuardar.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbGuardar.Name = "tsbGuardar"
        Me.tsbGuardar.Size = New System.Drawing.Size(147, 25)
        Me.tsbGuardar.Text = "Guardar cambios"
        '
        'ToolStripSeparator4
        '
        Me.ToolStripSeparator4.Name = "ToolStripSeparator4"
        Me.ToolStripSeparator4.Size = New System.Drawing.Size(6, 28)
        '
        'tsbExcel
        '
        Me.tsbExcel.ForeColor = System.Drawing.Color.White
        Me.tsbExcel.Image = CType(resources.GetObject("tsbExcel.Image"), System.Drawing.Image)
        Me.tsbExcel.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbExcel.Name = "tsbExcel"
        Me.tsbExcel.Size = New System.Drawing.Size(114, 25)
        Me.tsbExcel.Text = "Hoja Cálculo"
        '
        'ToolStripSeparator3
        '
        Me.ToolStripSeparator3.Name = "ToolStripSeparator3"
        Me.ToolStripSeparator3.Size = New System.Drawing.Size(6, 28)
        '
        'tslLA
        '
        Me.tslLA.ForeColor = System.Drawing.Color.White
        Me.tslLA.Name = "tslLA"
        Me.tslLA.Size = New System.Drawing.Size(78, 25)
        Me.tslLA.Text = "Aerolínea:"
        '
        'cmbLA
        '
        Me.cmbLA.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmbLA.Name = "cmbLA"
        Me.cmbLA.Size = New System.Drawing.Size(291, 28)
        Me.cmbLA.Text = "TODAS"
        '
        'ToolStripSeparator6
        '
        Me.ToolStripSeparator6.Name = "ToolStripSeparator6"
        Me.ToolStripSeparator6.Size = New System.Drawing.Size(6, 28)
        '
        'tslblFueraPeriodo
        '
        Me.tslblFueraPeriodo.ForeColor = System.Drawing.Color.White
        Me.tslblFueraPeriodo.Name = "tslblFueraPeriodo"
        Me.tslblFueraPeriodo.Size = New System.Drawing.Size(253, 25)
        Me.tslblFueraPeriodo.Text = "Tambien mostrar fuera de periodo:"
        '
        'tscmbFueraPeriodo
        '
        Me.tscmbFueraPeriodo.Items.AddRange(New Object() {"NO", "SI"})
        Me.tscmbFueraPeriodo.Name = "tscmbFueraPeriodo"
        Me.tscmbFueraPeriodo.Size = New System.Drawing.Size(121, 28)
        '
        'cmDiferencias
        '
        Me.cmDiferencias.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsmiDiferencias, Me.tsmiPersonalizarVista, Me.tsmiResetearVista})
        Me.cmDiferencias.Name = "cmDiferencias"
        Me.cmDiferencias.Size = New System.Drawing.Size(192, 76)
        '
        'tsmiDiferencias
        '
        Me.tsmiDiferencias.Name = "tsmiDiferencias"
        Me.tsmiDiferencias.Size = New System.Drawing.Size(191, 24)
        Me.tsmiDiferencias.Text = "Ver diferencias"
        '
        'tsmiPersonalizarVista
        '
        Me.tsmiPersonalizarVista.Name = "tsmiPersonalizarVista"
        Me.tsmiPersonalizarVista.Size = New System.Drawing.Size(191, 24)
        Me.tsmiPersonalizarVista.Text = "Personalizar vista"
        '
        'tsmiResetearVista
        '
        Me.tsmiResetearVista.Name = "tsmiResetearVista"
        Me.tsmiResetearVista.Size = New System.Drawing.Size(191, 24)
        Me.tsmiResetearVista.Text = "Resetear vista"
        '
        'frmConciliacion
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(9.0!, 17.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.White
        Me.ClientSize = New System.Drawing.Size(1436, 622)
        Me.Controls.Add(Me.SplitContainer1)
        Me.Controls.Add(Me.tsOpciones)
        Me.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "frmConciliacion"
        Me.Tag = "4"
        Me.Text = "Conciliación"
        Me.SplitContainer1.Panel1.ResumeLayout(False)
        Me.SplitContainer1.Panel2.ResumeLayout(False)
        Me.SplitContainer1.Panel2.PerformLayout()
        Me.SplitContainer1.ResumeLayout(False)
        Me.pnlConciliacion.ResumeLayout(False)
        Me.pnlConciliacion.PerformLayout()
        Me.tsConciliacion.ResumeLayout(False)
        Me.tsConciliacion.PerformLayout()
        Me.pnlVisualizacion.ResumeLayout(False)
        Me.pnlVisualizacion.PerformLayout()
        Me.tsVisualizacion.ResumeLayout(False)
        Me.tsVisualizacion.PerformLayout()
        Me.pnlCapCon.ResumeLayout(False)
        Me.pnlCapCon.PerformLayout()
        Me.tsCapCon.ResumeLayout(False)
        Me.tsCapCon.PerformLayout()
        CType(Me.fgCat, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tsAjustes.ResumeLayout(False)
        Me.tsAjustes.PerformLayout()
        Me.tsConsulta.ResumeLayout(False)
        Me.tsConsulta.PerformLayout()
        Me.tsOpciones.ResumeLayout(False)
        Me.tsOpciones.PerformLayout()
        Me.cmDiferencias.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
End Class

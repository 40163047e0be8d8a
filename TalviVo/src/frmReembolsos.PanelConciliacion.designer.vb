Partial Class frmReembolsos
    Inherits System.Windows.Forms.Form

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponentPart4()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmReembolsos))
        '
        'tsBSPLink
        '
        Me.tsBSPLink.Location = New System.Drawing.Point(0, 0)
        Me.tsBSPLink.Name = "tsBSPLink"
        Me.tsBSPLink.Size = New System.Drawing.Size(898, 25)
        Me.tsBSPLink.TabIndex = 138
        '
        'tslBSPLink
        '
        Me.tslBSPLink.Font = New System.Drawing.Font("Arial", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tslBSPLink.ForeColor = System.Drawing.Color.White
        Me.tslBSPLink.Name = "tslBSPLink"
        Me.tslBSPLink.Size = New System.Drawing.Size(64, 22)
        Me.tslBSPLink.Text = "BSPLink"
        '
        'ToolStripSeparator1
        '
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        Me.ToolStripSeparator1.Size = New System.Drawing.Size(6, 25)
        '
        'tsbBLCapturar
        '
        Me.tsbBLCapturar.ForeColor = System.Drawing.Color.White
        Me.tsbBLCapturar.Image = CType(resources.GetObject("tsbBLCapturar.Image"), System.Drawing.Image)
        Me.tsbBLCapturar.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbBLCapturar.Name = "tsbBLCapturar"
        Me.tsbBLCapturar.Size = New System.Drawing.Size(73, 22)
        Me.tsbBLCapturar.Text = "Capturar"
        Me.tsbBLCapturar.ToolTipText = "Capturar"
        '
        'ToolStripSeparator5
        '
        Me.ToolStripSeparator5.Name = "ToolStripSeparator5"
        Me.ToolStripSeparator5.Size = New System.Drawing.Size(6, 25)
        '
        'tsbBLRegresar
        '
        Me.tsbBLRegresar.ForeColor = System.Drawing.Color.White
        Me.tsbBLRegresar.Image = CType(resources.GetObject("tsbBLRegresar.Image"), System.Drawing.Image)
        Me.tsbBLRegresar.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbBLRegresar.Name = "tsbBLRegresar"
        Me.tsbBLRegresar.Size = New System.Drawing.Size(175, 22)
        Me.tsbBLRegresar.Text = "Regresar a datos capturados"
        Me.tsbBLRegresar.Visible = False
        '
        'pnlConcilReemb
        '
        Me.pnlConcilReemb.Controls.Add(Me.SplitContainer2)
        Me.pnlConcilReemb.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlConcilReemb.Location = New System.Drawing.Point(0, 0)
        Me.pnlConcilReemb.Name = "pnlConcilReemb"
        Me.pnlConcilReemb.Size = New System.Drawing.Size(898, 709)
        Me.pnlConcilReemb.TabIndex = 3
        Me.pnlConcilReemb.Visible = False
        '
        'SplitContainer2
        '
        Me.SplitContainer2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SplitContainer2.Location = New System.Drawing.Point(0, 0)
        Me.SplitContainer2.Name = "SplitContainer2"
        '
        'SplitContainer2.Panel1
        '
        Me.SplitContainer2.Panel1.Controls.Add(Me.pnlFiltros)
        Me.SplitContainer2.Panel1.Controls.Add(Me.pnlIatas)
        Me.SplitContainer2.Panel1.Controls.Add(Me.pnlSepCReemb)
        '
        'SplitContainer2.Panel2
        '
        Me.SplitContainer2.Panel2.Controls.Add(Me.pbCRCargando)
        Me.SplitContainer2.Panel2.Controls.Add(Me.fgCR)
        Me.SplitContainer2.Panel2.Controls.Add(Me.tsCR)
        Me.SplitContainer2.Size = New System.Drawing.Size(898, 709)
        Me.SplitContainer2.SplitterDistance = 265
        Me.SplitContainer2.TabIndex = 0
        '
        'pnlFiltros
        '
        Me.pnlFiltros.Controls.Add(Me.pnlFilLa)
        Me.pnlFiltros.Controls.Add(Me.pnlFilGenerales)
        Me.pnlFiltros.Controls.Add(Me.tsFiltros)
        Me.pnlFiltros.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlFiltros.Location = New System.Drawing.Point(0, 312)
        Me.pnlFiltros.Name = "pnlFiltros"
        Me.pnlFiltros.Size = New System.Drawing.Size(262, 397)
        Me.pnlFiltros.TabIndex = 116
        '
        'pnlFilLa
        '
        Me.pnlFilLa.Controls.Add(Me.rbLaCodigo)
        Me.pnlFilLa.Controls.Add(Me.rbLaClave)
        Me.pnlFilLa.Controls.Add(Me.rbLaNombre)
        Me.pnlFilLa.Controls.Add(Me.cmbLA)
        Me.pnlFilLa.Controls.Add(Me.lblLA)
        Me.pnlFilLa.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlFilLa.Location = New System.Drawing.Point(0, 222)
        Me.pnlFilLa.Name = "pnlFilLa"
        Me.pnlFilLa.Size = New System.Drawing.Size(262, 175)
        Me.pnlFilLa.TabIndex = 141
        '
        'rbLaCodigo
        '
        Me.rbLaCodigo.AutoSize = True
        Me.rbLaCodigo.Location = New System.Drawing.Point(137, 22)
        Me.rbLaCodigo.Name = "rbLaCodigo"
        Me.rbLaCodigo.Size = New System.Drawing.Size(58, 18)
        Me.rbLaCodigo.TabIndex = 159
        Me.rbLaCodigo.Text = "Código"
        Me.rbLaCodigo.UseVisualStyleBackColor = True
        '
        'rbLaClave
        '
        Me.rbLaClave.AutoSize = True
        Me.rbLaClave.Location = New System.Drawing.Point(78, 22)
        Me.rbLaClave.Name = "rbLaClave"
        Me.rbLaClave.Size = New System.Drawing.Size(52, 18)
        Me.rbLaClave.TabIndex = 158
        Me.rbLaClave.Text = "Clave"
        Me.rbLaClave.UseVisualStyleBackColor = True
        '
        'rbLaNombre
        '
        Me.rbLaNombre.AutoSize = True
        Me.rbLaNombre.Checked = True
        Me.rbLaNombre.Location = New System.Drawing.Point(10, 22)
        Me.rbLaNombre.Name = "rbLaNombre"
        Me.rbLaNombre.Size = New System.Drawing.Size(62, 18)
        Me.rbLaNombre.TabIndex = 157
        Me.rbLaNombre.TabStop = True
        Me.rbLaNombre.Text = "Nombre"
        Me.rbLaNombre.UseVisualStyleBackColor = True
        '
        'cmbLA
        '
        Me.cmbLA.FormattingEnabled = True
        Me.cmbLA.Location = New System.Drawing.Point(7, 42)
        Me.cmbLA.Name = "cmbLA"
        Me.cmbLA.Size = New System.Drawing.Size(247, 22)
        Me.cmbLA.TabIndex = 156
        '
        'lblLA
        '
        Me.lblLA.AutoSize = True
        Me.lblLA.Location = New System.Drawing.Point(7, 4)
        Me.lblLA.Name = "lblLA"
        Me.lblLA.Size = New System.Drawing.Size(79, 14)
        Me.lblLA.TabIndex = 155
        Me.lblLA.Text = "Líneas aéreas:"
        '
        'pnlFilGenerales
        '
        Me.pnlFilGenerales.Controls.Add(Me.rbTodos)
        Me.pnlFilGenerales.Controls.Add(Me.rbSConcil)
        Me.pnlFilGenerales.Controls.Add(Me.rbConcil)
        Me.pnlFilGenerales.Controls.Add(Me.lblCRFechas)
        Me.pnlFilGenerales.Controls.Add(Me.cmbDomInt)
        Me.pnlFilGenerales.Controls.Add(Me.lblDomInt)
        Me.pnlFilGenerales.Controls.Add(Me.dtFecFin)
        Me.pnlFilGenerales.Controls.Add(Me.dtFecIni)
        Me.pnlFilGenerales.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlFilGenerales.Location = New System.Drawing.Point(0, 25)
        Me.pnlFilGenerales.Name = "pnlFilGenerales"
        Me.pnlFilGenerales.Size = New System.Drawing.Size(262, 197)
        Me.pnlFilGenerales.TabIndex = 140
        '
        'rbTodos
        '
        Me.rbTodos.AutoSize = True
        Me.rbTodos.Checked = True
        Me.rbTodos.Location = New System.Drawing.Point(7, 166)
        Me.rbTodos.Name = "rbTodos"
        Me.rbTodos.Size = New System.Drawing.Size(55, 18)
        Me.rbTodos.TabIndex = 155
        Me.rbTodos.TabStop = True
        Me.rbTodos.Text = "Todos"
        Me.rbTodos.UseVisualStyleBackColor = True
        '
        'rbSConcil
        '
        Me.rbSConcil.AutoSize = True
        Me.rbSConcil.Location = New System.Drawing.Point(7, 148)
        Me.rbSConcil.Name = "rbSConcil"
        Me.rbSConcil.Size = New System.Drawing.Size(105, 18)
        Me.rbSConcil.TabIndex = 154
        Me.rbSConcil.Text = "Ver Sin Conciliar"
        Me.rbSConcil.UseVisualStyleBackColor = True
        '
        'rbConcil
        '
        Me.rbConcil.AutoSize = True
        Me.rbConcil.Location = New System.Drawing.Point(7, 130)
        Me.rbConcil.Name = "rbConcil"
        Me.rbConcil.Size = New System.Drawing.Size(101, 18)
        Me.rbConcil.TabIndex = 153
        Me.rbConcil.Text = "Ver Conciliados"
        Me.rbConcil.UseVisualStyleBackColor = True
        '
        'lblCRFechas
        '
        Me.lblCRFechas.AutoSize = True
        Me.lblCRFechas.Location = New System.Drawing.Point(7, 9)
        Me.lblCRFechas.Name = "lblCRFechas"
        Me.lblCRFechas.Size = New System.Drawing.Size(93, 14)
        Me.lblCRFechas.TabIndex = 152
        Me.lblCRFechas.Text = "Rango de fechas:"
        '
        'cmbDomInt
        '
        Me.cmbDomInt.FormattingEnabled = True
        Me.cmbDomInt.Items.AddRange(New Object() {"DOMESTICO", "INTERNACIONAL", "AMBOS"})
        Me.cmbDomInt.Location = New System.Drawing.Point(7, 101)
        Me.cmbDomInt.Name = "cmbDomInt"
        Me.cmbDomInt.Size = New System.Drawing.Size(247, 22)
        Me.cmbDomInt.TabIndex = 151
        Me.cmbDomInt.Text = "AMBOS"
        '
        'lblDomInt
        '
        Me.lblDomInt.AutoSize = True
        Me.lblDomInt.Location = New System.Drawing.Point(7, 84)
        Me.lblDomInt.Name = "lblDomInt"
        Me.lblDomInt.Size = New System.Drawing.Size(130, 14)
        Me.lblDomInt.TabIndex = 150
        Me.lblDomInt.Text = "Doméstico / Internacional:"
        '
        'dtFecFin
        '
        Me.dtFecFin.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
        Me.dtFecFin.Location = New System.Drawing.Point(7, 55)
        Me.dtFecFin.Name = "dtFecFin"
        Me.dtFecFin.Size = New System.Drawing.Size(247, 20)
        Me.dtFecFin.TabIndex = 147
        '
        'dtFecIni
        '
        Me.dtFecIni.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
        Me.dtFecIni.Location = New System.Drawing.Point(7, 28)
        Me.dtFecIni.Name = "dtFecIni"
        Me.dtFecIni.Size = New System.Drawing.Size(247, 20)
        Me.dtFecIni.TabIndex = 146
        '
        'tsFiltros
        '
        Me.tsFiltros.BackgroundImage = CType(resources.GetObject("tsFiltros.BackgroundImage"), System.Drawing.Image)
        Me.tsFiltros.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.tsFiltros.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tslFiltros})
        Me.tsFiltros.Location = New System.Drawing.Point(0, 0)
        Me.tsFiltros.Name = "tsFiltros"
        Me.tsFiltros.Size = New System.Drawing.Size(262, 25)
        Me.tsFiltros.TabIndex = 139
        '
        'tslFiltros
        '
        Me.tslFiltros.ForeColor = System.Drawing.Color.White
        Me.tslFiltros.Name = "tslFiltros"
        Me.tslFiltros.Size = New System.Drawing.Size(39, 22)
        Me.tslFiltros.Text = "Filtros"
        '
        'pnlIatas
        '
        Me.pnlIatas.Controls.Add(Me.tvIata)
        Me.pnlIatas.Controls.Add(Me.tsIatas)
        Me.pnlIatas.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlIatas.Location = New System.Drawing.Point(0, 0)
        Me.pnlIatas.Name = "pnlIatas"
        Me.pnlIatas.Size = New System.Drawing.Size(262, 312)
        Me.pnlIatas.TabIndex = 115
        '
        'tvIata
        '
        Me.tvIata.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.tvIata.CheckBoxes = True
        Me.tvIata.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tvIata.Location = New System.Drawing.Point(0, 25)
        Me.tvIata.Name = "tvIata"
        Me.tvIata.Size = New System.Drawing.Size(262, 287)
        Me.tvIata.TabIndex = 116
        '
        'tsIatas
        '
        Me.tsIatas.BackgroundImage = CType(resources.GetObject("tsIatas.BackgroundImage"), System.Drawing.Image)
        Me.tsIatas.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.tsIatas.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tslIatas, Me.tssIatasUno, Me.tsbMarcarIatas})
        Me.tsIatas.Location = New System.Drawing.Point(0, 0)
        Me.tsIatas.Name = "tsIatas"
        Me.tsIatas.Size = New System.Drawing.Size(262, 25)
        Me.tsIatas.TabIndex = 115
        '
        'tslIatas
        '
        Me.tslIatas.ForeColor = System.Drawing.Color.White
        Me.tslIatas.Name = "tslIatas"
        Me.tslIatas.Size = New System.Drawing.Size(31, 22)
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
        'pnlSepCReemb
        '
        Me.pnlSepCReemb.BackgroundImage = CType(resources.GetObject("pnlSepCReemb.BackgroundImage"), System.Drawing.Image)
        Me.pnlSepCReemb.Dock = System.Windows.Forms.DockStyle.Right
        Me.pnlSepCReemb.Location = New System.Drawing.Point(262, 0)
        Me.pnlSepCReemb.Name = "pnlSepCReemb"
        Me.pnlSepCReemb.Size = New System.Drawing.Size(3, 709)
        Me.pnlSepCReemb.TabIndex = 113
        '
        'pbCRCargando
        '
        Me.pbCRCargando.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pbCRCargando.Image = CType(resources.GetObject("pbCRCargando.Image"), System.Drawing.Image)
        Me.pbCRCargando.Location = New System.Drawing.Point(0, 25)
        Me.pbCRCargando.Name = "pbCRCargando"
        Me.pbCRCargando.Size = New System.Drawing.Size(629, 684)
        Me.pbCRCargando.SizeMode = System.Windows.Forms.PictureBoxSizeMode.CenterImage
        Me.pbCRCargando.TabIndex = 158
        Me.pbCRCargando.TabStop = False
        Me.pbCRCargando.Visible = False
        '
        'fgCR
        '
        Me.fgCR.AllowDragging = C1.Win.C1FlexGrid.AllowDraggingEnum.Both
        Me.fgCR.AllowFreezing = C1.Win.C1FlexGrid.AllowFreezingEnum.Both
        Me.fgCR.AutoSearch = C1.Win.C1FlexGrid.AutoSearchEnum.FromTop
        Me.fgCR.BorderStyle = C1.Win.C1FlexGrid.Util.BaseControls.BorderStyleEnum.None
        Me.fgCR.ColumnInfo = resources.GetString("fgCR.ColumnInfo")
        Me.fgCR.ContextMenuStrip = Me.cmCR
        Me.fgCR.Dock = System.Windows.Forms.DockStyle.Fill
        Me.fgCR.KeyActionTab = C1.Win.C1FlexGrid.KeyActionEnum.MoveAcross
        Me.fgCR.Location = New System.Drawing.Point(0, 25)
        Me.fgCR.Name = "fgCR"
        Me.fgCR.Rows.DefaultSize = 17
        Me.fgCR.Rows.Fixed = 2
        Me.fgCR.SelectionMode = C1.Win.C1FlexGrid.SelectionModeEnum.Row
        Me.fgCR.Size = New System.Drawing.Size(629, 684)
        Me.fgCR.Styles = New C1.Win.C1FlexGrid.CellStyleCollection(resources.GetString("fgCR.Styles"))
        Me.fgCR.TabIndex = 141
        '
        'cmCR
        '
        Me.cmCR.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.miConcilReemb, Me.miConcilBol})
        Me.cmCR.Name = "cmCR"
        Me.cmCR.Size = New System.Drawing.Size(218, 48)
        '
        'miConcilReemb
        '
        Me.miConcilReemb.Name = "miConcilReemb"
        Me.miConcilReemb.Size = New System.Drawing.Size(217, 22)
        Me.miConcilReemb.Text = "Ver conciliación reembolso"
        '
        'miConcilBol
        '
        Me.miConcilBol.Name = "miConcilBol"
        Me.miConcilBol.Size = New System.Drawing.Size(217, 22)
        Me.miConcilBol.Text = "Ver conciliación boleto"
        '
        'tsCR
        '
        Me.tsCR.BackgroundImage = CType(resources.GetObject("tsCR.BackgroundImage"), System.Drawing.Image)
        Me.tsCR.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.tsCR.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tslCR, Me.tssCRUno, Me.tsbCROpciones, Me.tssCRDos, Me.tsbConciliar, Me.tsbCRExcel})
        Me.tsCR.Location = New System.Drawing.Point(0, 0)
        Me.tsCR.Name = "tsCR"
        Me.tsCR.Size = New System.Drawing.Size(629, 25)
        Me.tsCR.TabIndex = 140
        '
        'tslCR
        '
        Me.tslCR.Font = New System.Drawing.Font("Arial", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tslCR.ForeColor = System.Drawing.Color.White
        Me.tslCR.Name = "tslCR"
        Me.tslCR.Size = New System.Drawing.Size(87, 22)
        Me.tslCR.Text = "Conciliación"
        '
        'tssCRUno
        '
        Me.tssCRUno.Name = "tssCRUno"
        Me.tssCRUno.Size = New System.Drawing.Size(6, 25)
        '
        'tsbCROpciones
        '
        Me.tsbCROpciones.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsbCROpciones.Image = CType(resources.GetObject("tsbCROpciones.Image"), System.Drawing.Image)
        Me.tsbCROpciones.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbCROpciones.Name = "tsbCROpciones"
        Me.tsbCROpciones.Size = New System.Drawing.Size(23, 22)
        Me.tsbCROpciones.ToolTipText = "Mostrar/Ocultar opciones"
        '
        'tssCRDos
        '
        Me.tssCRDos.Name = "tssCRDos"
        Me.tssCRDos.Size = New System.Drawing.Size(6, 25)
        '
        'tsbConciliar
        '
        Me.tsbConciliar.ForeColor = System.Drawing.Color.White
        Me.tsbConciliar.Image = CType(resources.GetObject("tsbConciliar.Image"), System.Drawing.Image)
        Me.tsbConciliar.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbConciliar.Name = "tsbConciliar"
        Me.tsbConciliar.Size = New System.Drawing.Size(74, 22)
        Me.tsbConciliar.Text = "Conciliar"
        '
        'tsbCRExcel
        '
        Me.tsbCRExcel.ForeColor = System.Drawing.Color.White
        Me.tsbCRExcel.Image = CType(resources.GetObject("tsbCRExcel.Image"), System.Drawing.Image)
        Me.tsbCRExcel.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbCRExcel.Name = "tsbCRExcel"
        Me.tsbCRExcel.Size = New System.Drawing.Size(95, 22)
        Me.tsbCRExcel.Text = "Hoja Cálculo"
        '
        'Panel1
        '
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel1.Location = New System.Drawing.Point(0, 0)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(898, 709)
        Me.Panel1.TabIndex = 0
        '
        'tsReembolsos
        '
        Me.tsReembolsos.BackgroundImage = CType(resources.GetObject("tsReembolsos.BackgroundImage"), System.Drawing.Image)
        Me.tsReembolsos.Dock = System.Windows.Forms.DockStyle.None
        Me.tsReembolsos.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.tsReembolsos.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsddbAdmin, Me.tsddbCaptura, Me.tsbReportes})
        Me.tsReembolsos.Location = New System.Drawing.Point(0, 0)
        Me.tsReembolsos.Name = "tsReembolsos"
        Me.tsReembolsos.Size = New System.Drawing.Size(118, 709)
        Me.tsReembolsos.Stretch = True
        Me.tsReembolsos.TabIndex = 0
        '
        'tsddbAdmin
        '
        Me.tsddbAdmin.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsmiListado, Me.tsmiConciliacionReembolsos})
        Me.tsddbAdmin.Image = CType(resources.GetObject("tsddbAdmin.Image"), System.Drawing.Image)
        Me.tsddbAdmin.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.tsddbAdmin.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsddbAdmin.Name = "tsddbAdmin"
        Me.tsddbAdmin.Size = New System.Drawing.Size(116, 20)
        Me.tsddbAdmin.Text = "Administración"
        Me.tsddbAdmin.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'tsmiListado
        '
        Me.tsmiListado.Name = "tsmiListado"
        Me.tsmiListado.Size = New System.Drawing.Size(271, 22)
        Me.tsmiListado.Text = "Listado Reembolsos / ADM's / ACM's"
        '
        'tsmiConciliacionReembolsos
        '
        Me.tsmiConciliacionReembolsos.Name = "tsmiConciliacionReembolsos"
        Me.tsmiConciliacionReembolsos.Size = New System.Drawing.Size(271, 22)
        Me.tsmiConciliacionReembolsos.Text = "Conciliación Reembolsos"
        Me.tsmiConciliacionReembolsos.Visible = False
        '
        'tsddbCaptura
        '
        Me.tsddbCaptura.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsmiReembolsos, Me.tsmiADMs, Me.tsmiACMs})
        Me.tsddbCaptura.Image = CType(resources.GetObject("tsddbCaptura.Image"), System.Drawing.Image)
        Me.tsddbCaptura.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.tsddbCaptura.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsddbCaptura.Name = "tsddbCaptura"
        Me.tsddbCaptura.Size = New System.Drawing.Size(116, 20)
        Me.tsddbCaptura.Text = "Captura"
        Me.tsddbCaptura.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'tsmiReembolsos
        '
        Me.tsmiReembolsos.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsmiRManual, Me.tsmiRBSPLink, Me.tsmiRDBSPLink})
        Me.tsmiReembolsos.Name = "tsmiReembolsos"
        Me.tsmiReembolsos.Size = New System.Drawing.Size(152, 22)
        Me.tsmiReembolsos.Text = "Reembolsos"
        '
        'tsmiRManual
        '
        Me.tsmiRManual.Image = CType(resources.GetObject("tsmiRManual.Image"), System.Drawing.Image)
        Me.tsmiRManual.Name = "tsmiRManual"
        Me.tsmiRManual.Size = New System.Drawing.Size(196, 22)
        Me.tsmiRManual.Text = "Manual"
        '
        'tsmiRBSPLink
        '
        Me.tsmiRBSPLink.Image = CType(resources.GetObject("tsmiRBSPLink.Image"), System.Drawing.Image)
        Me.tsmiRBSPLink.Name = "tsmiRBSPLink"
        Me.tsmiRBSPLink.Size = New System.Drawing.Size(196, 22)
        Me.tsmiRBSPLink.Text = "BSPLink"
        '
        'tsmiRDBSPLink
        '
        Me.tsmiRDBSPLink.Name = "tsmiRDBSPLink"
        Me.tsmiRDBSPLink.Size = New System.Drawing.Size(196, 22)
        Me.tsmiRDBSPLink.Text = "Disponibles en BSPLink"
        '
        'tsmiADMs
        '
        Me.tsmiADMs.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsmiADBSPLink, Me.tsmiADDBSPLink})
        Me.tsmiADMs.Name = "tsmiADMs"
        Me.tsmiADMs.Size = New System.Drawing.Size(152, 22)
        Me.tsmiADMs.Text = "ADM's"
        '
        'tsmiADBSPLink
        '
        Me.tsmiADBSPLink.Image = CType(resources.GetObject("tsmiADBSPLink.Image"), System.Drawing.Image)
        Me.tsmiADBSPLink.Name = "tsmiADBSPLink"
        Me.tsmiADBSPLink.Size = New System.Drawing.Size(196, 22)
        Me.tsmiADBSPLink.Text = "BSPLink"
        '
        'tsmiADDBSPLink
        '
        Me.tsmiADDBSPLink.Name = "tsmiADDBSPLink"
        Me.tsmiADDBSPLink.Size = New System.Drawing.Size(196, 22)
        Me.tsmiADDBSPLink.Text = "Disponibles en BSPLink"
        '
        'tsmiACMs
        '
        Me.tsmiACMs.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsmiACBSPLink, Me.tsmiACDBSPLink})
        Me.tsmiACMs.Name = "tsmiACMs"
        Me.tsmiACMs.Size = New System.Drawing.Size(152, 22)
        Me.tsmiACMs.Text = "ACM's"
        '
        'tsmiACBSPLink
        '
        Me.tsmiACBSPLink.Image = CType(resources.GetObject("tsmiACBSPLink.Image"), System.Drawing.Image)
        Me.tsmiACBSPLink.Name = "tsmiACBSPLink"
        Me.tsmiACBSPLink.Size = New System.Drawing.Size(196, 22)
        Me.tsmiACBSPLink.Text = "BSPLink"
        '
        'tsmiACDBSPLink
        '
        Me.tsmiACDBSPLink.Name = "tsmiACDBSPLink"
        Me.tsmiACDBSPLink.Size = New System.Drawing.Size(196, 22)
        Me.tsmiACDBSPLink.Text = "Disponibles en BSPLink"
        '
        'tsbReportes
        '
        Me.tsbReportes.Image = CType(resources.GetObject("tsbReportes.Image"), System.Drawing.Image)
        Me.tsbReportes.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.tsbReportes.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbReportes.Name = "tsbReportes"
        Me.tsbReportes.Size = New System.Drawing.Size(116, 20)
        Me.tsbReportes.Text = "Reportes"
        Me.tsbReportes.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'tsOpciones
        '
        Me.tsOpciones.BackgroundImage = CType(resources.GetObject("tsOpciones.BackgroundImage"), System.Drawing.Image)
        Me.tsOpciones.Dock = System.Windows.Forms.DockStyle.None
        Me.tsOpciones.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.tsOpciones.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tslTitulo, Me.tssUno, Me.tsbOpciones, Me.tsbSalir, Me.tslRepNom, Me.tssDetener, Me.tsbDetener})
        Me.tsOpciones.Location = New System.Drawing.Point(0, 0)
        Me.tsOpciones.Name = "tsOpciones"
        Me.tsOpciones.Size = New System.Drawing.Size(1016, 25)
        Me.tsOpciones.Stretch = True
        Me.tsOpciones.TabIndex = 137
        '
        'tslTitulo
        '
        Me.tslTitulo.Font = New System.Drawing.Font("Arial", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tslTitulo.ForeColor = System.Drawing.Color.White
        Me.tslTitulo.Name = "tslTitulo"
        Me.tslTitulo.Size = New System.Drawing.Size(96, 22)
        Me.tslTitulo.Text = "Reembolsos"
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
        'tsbSalir
        '
        Me.tsbSalir.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        Me.tsbSalir.ForeColor = System.Drawing.Color.White
        Me.tsbSalir.Image = CType(resources.GetObject("tsbSalir.Image"), System.Drawing.Image)
        Me.tsbSalir.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbSalir.Name = "tsbSalir"
        Me.tsbSalir.Size = New System.Drawing.Size(49, 22)
        Me.tsbSalir.Text = "Salir"
        Me.tsbSalir.ToolTipText = "Salir de reembolsos"
        '
        'tslRepNom
        '
        Me.tslRepNom.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tslRepNom.ForeColor = System.Drawing.Color.White
        Me.tslRepNom.Name = "tslRepNom"
        Me.tslRepNom.Size = New System.Drawing.Size(0, 22)
        '
        'tssDetener
        '
        Me.tssDetener.Name = "tssDetener"
        Me.tssDetener.Size = New System.Drawing.Size(6, 25)
        Me.tssDetener.Visible = False
        '
        'tsbDetener
        '
        Me.tsbDetener.ForeColor = System.Drawing.Color.White
        Me.tsbDetener.Image = CType(resources.GetObject("tsbDetener.Image"), System.Drawing.Image)
        Me.tsbDetener.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbDetener.Name = "tsbDetener"
        Me.tsbDetener.Size = New System.Drawing.Size(113, 22)
        Me.tsbDetener.Text = "Detener Proceso"
        Me.tsbDetener.Visible = False
        '
        'frmReembolsos
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 14.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.White
        Me.ClientSize = New System.Drawing.Size(1016, 734)
        Me.Controls.Add(Me.ToolStripContainer1)
        Me.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Name = "frmReembolsos"
        Me.Text = "Reembolsos"
        Me.ToolStripContainer1.ContentPanel.ResumeLayout(False)
        Me.ToolStripContainer1.LeftToolStripPanel.ResumeLayout(False)
        Me.ToolStripContainer1.LeftToolStripPanel.PerformLayout()
        Me.ToolStripContainer1.TopToolStripPanel.ResumeLayout(False)
        Me.ToolStripContainer1.TopToolStripPanel.PerformLayout()
        Me.ToolStripContainer1.ResumeLayout(False)
        Me.ToolStripContainer1.PerformLayout()
        Me.pnlListado.ResumeLayout(False)
        Me.SplitContainer3.Panel1.ResumeLayout(False)
        Me.SplitContainer3.Panel1.PerformLayout()
        Me.SplitContainer3.Panel2.ResumeLayout(False)
        Me.SplitContainer3.Panel2.PerformLayout()
        Me.SplitContainer3.ResumeLayout(False)
        CType(Me.fgLis, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tsListadoReemb.ResumeLayout(False)
        Me.tsListadoReemb.PerformLayout()
        Me.pnlListadoFiltros.ResumeLayout(False)
        Me.pnlListadoFiltros.PerformLayout()
        Me.tsListado.ResumeLayout(False)
        Me.tsListado.PerformLayout()
        Me.pnlReportes.ResumeLayout(False)
        Me.pnlReportes.PerformLayout()
        Me.SplitContainer6.Panel1.ResumeLayout(False)
        Me.SplitContainer6.Panel2.ResumeLayout(False)
        Me.SplitContainer6.ResumeLayout(False)
        Me.Panel7.ResumeLayout(False)
        Me.Panel7.PerformLayout()
        Me.pnlRepLa.ResumeLayout(False)
        Me.pnlRepLa.PerformLayout()
        Me.Panel8.ResumeLayout(False)
        Me.Panel8.PerformLayout()
        Me.tsRepFiltros.ResumeLayout(False)
        Me.tsRepFiltros.PerformLayout()
        Me.pnlRepIatas.ResumeLayout(False)
        Me.pnlRepIatas.PerformLayout()
        Me.tsRepIatas.ResumeLayout(False)
        Me.tsRepIatas.PerformLayout()
        Me.pnlRepReportes.ResumeLayout(False)
        Me.pnlRepReportes.PerformLayout()
        Me.tsReportes.ResumeLayout(False)
        Me.tsReportes.PerformLayout()
        Me.pnlVReportes.ResumeLayout(False)
        Me.pnlVReportes.PerformLayout()
        CType(Me.crvRep, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.fgRep, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tsGrid.ResumeLayout(False)
        Me.tsGrid.PerformLayout()
        Me.tsRepChart.ResumeLayout(False)
        Me.tsRepChart.PerformLayout()
        Me.pnlVChart.ResumeLayout(False)
        Me.pnlVChart.PerformLayout()
        CType(Me.chtRep, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tsChart.ResumeLayout(False)
        Me.tsChart.PerformLayout()
        Me.tsOpReportes.ResumeLayout(False)
        Me.tsOpReportes.PerformLayout()
        Me.pnlManual.ResumeLayout(False)
        Me.pnlManual.PerformLayout()
        Me.pnlMACM.ResumeLayout(False)
        Me.SplitContainer5.Panel1.ResumeLayout(False)
        Me.SplitContainer5.Panel1.PerformLayout()
        Me.SplitContainer5.Panel2.ResumeLayout(False)
        Me.SplitContainer5.Panel2.PerformLayout()
        Me.SplitContainer5.ResumeLayout(False)
        CType(Me.fgACCalc, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.fgACBol, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlACBuscarBol.ResumeLayout(False)
        Me.pnlACBuscarBol.PerformLayout()
        Me.pnlMADM.ResumeLayout(False)
        Me.SplitContainer4.Panel1.ResumeLayout(False)
        Me.SplitContainer4.Panel1.PerformLayout()
        Me.SplitContainer4.Panel2.ResumeLayout(False)
        Me.SplitContainer4.Panel2.PerformLayout()
        Me.SplitContainer4.ResumeLayout(False)
        CType(Me.fgADCalc, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.fgADBol, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlADBuscarBol.ResumeLayout(False)
        Me.pnlADBuscarBol.PerformLayout()
        Me.pnlMReemb.ResumeLayout(False)
        Me.SplitContainer1.Panel1.ResumeLayout(False)
        Me.SplitContainer1.Panel1.PerformLayout()
        Me.SplitContainer1.Panel2.ResumeLayout(False)
        Me.SplitContainer1.Panel2.PerformLayout()
        Me.SplitContainer1.ResumeLayout(False)
        CType(Me.fgCMBol, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlCMBuscarBol.ResumeLayout(False)
        Me.pnlCMBuscarBol.PerformLayout()
        Me.tsManual.ResumeLayout(False)
        Me.tsManual.PerformLayout()
        Me.pnlBSPLink.ResumeLayout(False)
        Me.pnlBSPLink.PerformLayout()
        Me.tsBSPLink.ResumeLayout(False)
        Me.tsBSPLink.PerformLayout()
        Me.pnlConcilReemb.ResumeLayout(False)
        Me.SplitContainer2.Panel1.ResumeLayout(False)
        Me.SplitContainer2.Panel2.ResumeLayout(False)
        Me.SplitContainer2.Panel2.PerformLayout()
        Me.SplitContainer2.ResumeLayout(False)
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
        CType(Me.pbCRCargando, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.fgCR, System.ComponentModel.ISupportInitialize).EndInit()
        Me.cmCR.ResumeLayout(False)
        Me.tsCR.ResumeLayout(False)
        Me.tsCR.PerformLayout()
        Me.tsReembolsos.ResumeLayout(False)
        Me.tsReembolsos.PerformLayout()
        Me.tsOpciones.ResumeLayout(False)
        Me.tsOpciones.PerformLayout()
        Me.ResumeLayout(False)
    End Sub

End Class

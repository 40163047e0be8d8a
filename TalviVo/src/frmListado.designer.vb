<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmListado
    Inherits System.Windows.Forms.Form

    'NOTA: el Diseñador de Windows Forms necesita el siguiente procedimiento
    'Se puede modificar usando el Diseñador de Windows Forms.  
    'No lo modifique con el editor de código.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmListado))
        Me.SplitContainer1 = New System.Windows.Forms.SplitContainer()
        Me.rbRangoFechas = New System.Windows.Forms.RadioButton()
        Me.cmbPeriodos = New System.Windows.Forms.ComboBox()
        Me.rbPeriodos = New System.Windows.Forms.RadioButton()
        Me.cmbFiltrar = New System.Windows.Forms.ComboBox()
        Me.lblFiltrarPor = New System.Windows.Forms.Label()
        Me.dtFecFin = New System.Windows.Forms.DateTimePicker()
        Me.dtFecIni = New System.Windows.Forms.DateTimePicker()
        Me.cmbLA = New System.Windows.Forms.ComboBox()
        Me.lblLA = New System.Windows.Forms.Label()
        Me.cmbIata = New System.Windows.Forms.ComboBox()
        Me.lblIata = New System.Windows.Forms.Label()
        Me.chbDom = New System.Windows.Forms.CheckBox()
        Me.chbInt = New System.Windows.Forms.CheckBox()
        Me.tsFiltros = New System.Windows.Forms.ToolStrip()
        Me.tslFiltros = New System.Windows.Forms.ToolStripLabel()
        Me.pnlSeparador = New System.Windows.Forms.Panel()
        Me.wbBSPLink = New System.Windows.Forms.WebBrowser()
        Me.fgLis = New C1.Win.C1FlexGrid.C1FlexGrid()
        Me.tsOpciones = New System.Windows.Forms.ToolStrip()
        Me.tslNomCat = New System.Windows.Forms.ToolStripLabel()
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator()
        Me.tsbLisDetalles = New System.Windows.Forms.ToolStripButton()
        Me.tsbEliminar = New System.Windows.Forms.ToolStripButton()
        Me.tsbActEstatus = New System.Windows.Forms.ToolStripButton()
        Me.tsbExcel = New System.Windows.Forms.ToolStripButton()
        Me.ToolStrip1 = New System.Windows.Forms.ToolStrip()
        Me.tslTitulo = New System.Windows.Forms.ToolStripLabel()
        Me.tssUno = New System.Windows.Forms.ToolStripSeparator()
        Me.tsbOpciones = New System.Windows.Forms.ToolStripButton()
        Me.tssDos = New System.Windows.Forms.ToolStripSeparator()
        Me.tsbVerRep = New System.Windows.Forms.ToolStripButton()
        Me.tsbSalir = New System.Windows.Forms.ToolStripButton()
        Me.sfdExcel = New System.Windows.Forms.SaveFileDialog()
        Me.bgwNavegando = New System.ComponentModel.BackgroundWorker()
        Me.SplitContainer1.Panel1.SuspendLayout()
        Me.SplitContainer1.Panel2.SuspendLayout()
        Me.SplitContainer1.SuspendLayout()
        Me.tsFiltros.SuspendLayout()
        CType(Me.fgLis, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tsOpciones.SuspendLayout()
        Me.ToolStrip1.SuspendLayout()
        Me.SuspendLayout()
        '
        'SplitContainer1
        '
        Me.SplitContainer1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SplitContainer1.Location = New System.Drawing.Point(0, 25)
        Me.SplitContainer1.Name = "SplitContainer1"
        '
        'SplitContainer1.Panel1
        '
        Me.SplitContainer1.Panel1.Controls.Add(Me.rbRangoFechas)
        Me.SplitContainer1.Panel1.Controls.Add(Me.cmbPeriodos)
        Me.SplitContainer1.Panel1.Controls.Add(Me.rbPeriodos)
        Me.SplitContainer1.Panel1.Controls.Add(Me.cmbFiltrar)
        Me.SplitContainer1.Panel1.Controls.Add(Me.lblFiltrarPor)
        Me.SplitContainer1.Panel1.Controls.Add(Me.dtFecFin)
        Me.SplitContainer1.Panel1.Controls.Add(Me.dtFecIni)
        Me.SplitContainer1.Panel1.Controls.Add(Me.cmbLA)
        Me.SplitContainer1.Panel1.Controls.Add(Me.lblLA)
        Me.SplitContainer1.Panel1.Controls.Add(Me.cmbIata)
        Me.SplitContainer1.Panel1.Controls.Add(Me.lblIata)
        Me.SplitContainer1.Panel1.Controls.Add(Me.chbDom)
        Me.SplitContainer1.Panel1.Controls.Add(Me.chbInt)
        Me.SplitContainer1.Panel1.Controls.Add(Me.tsFiltros)
        Me.SplitContainer1.Panel1.Controls.Add(Me.pnlSeparador)
        Me.SplitContainer1.Panel1.Controls.Add(Me.wbBSPLink)
        '
        'SplitContainer1.Panel2
        '
        Me.SplitContainer1.Panel2.Controls.Add(Me.fgLis)
        Me.SplitContainer1.Panel2.Controls.Add(Me.tsOpciones)
        Me.SplitContainer1.Size = New System.Drawing.Size(784, 539)
        Me.SplitContainer1.SplitterDistance = 252
        Me.SplitContainer1.TabIndex = 0
        '
        'rbRangoFechas
        '
        Me.rbRangoFechas.AutoSize = True
        Me.rbRangoFechas.Location = New System.Drawing.Point(10, 182)
        Me.rbRangoFechas.Name = "rbRangoFechas"
        Me.rbRangoFechas.Size = New System.Drawing.Size(122, 17)
        Me.rbRangoFechas.TabIndex = 173
        Me.rbRangoFechas.TabStop = True
        Me.rbRangoFechas.Text = "Rango de Fechas"
        Me.rbRangoFechas.UseVisualStyleBackColor = True
        '
        'cmbPeriodos
        '
        Me.cmbPeriodos.FormattingEnabled = True
        Me.cmbPeriodos.Location = New System.Drawing.Point(10, 148)
        Me.cmbPeriodos.Name = "cmbPeriodos"
        Me.cmbPeriodos.Size = New System.Drawing.Size(232, 21)
        Me.cmbPeriodos.TabIndex = 172
        '
        'rbPeriodos
        '
        Me.rbPeriodos.AutoSize = True
        Me.rbPeriodos.Location = New System.Drawing.Point(10, 128)
        Me.rbPeriodos.Name = "rbPeriodos"
        Me.rbPeriodos.Size = New System.Drawing.Size(74, 17)
        Me.rbPeriodos.TabIndex = 171
        Me.rbPeriodos.TabStop = True
        Me.rbPeriodos.Text = "Periodos"
        Me.rbPeriodos.UseVisualStyleBackColor = True
        '
        'cmbFiltrar
        '
        Me.cmbFiltrar.FormattingEnabled = True
        Me.cmbFiltrar.Items.AddRange(New Object() {"TODOS", "CAPTURADOS MANUALMENTE", "CAPTURADOS DESDE BSPLINK", "ESTATUS PENDIENTE", "ESTATUS APLICADO", "ESTATUS ENVIADO A CARTA", "ESTATUS RECHAZADO", "ESTATUS BAJO INVESTIGACION"})
        Me.cmbFiltrar.Location = New System.Drawing.Point(10, 320)
        Me.cmbFiltrar.Name = "cmbFiltrar"
        Me.cmbFiltrar.Size = New System.Drawing.Size(232, 21)
        Me.cmbFiltrar.TabIndex = 170
        Me.cmbFiltrar.Text = "TODOS"
        '
        'lblFiltrarPor
        '
        Me.lblFiltrarPor.AutoSize = True
        Me.lblFiltrarPor.Location = New System.Drawing.Point(10, 302)
        Me.lblFiltrarPor.Name = "lblFiltrarPor"
        Me.lblFiltrarPor.Size = New System.Drawing.Size(68, 13)
        Me.lblFiltrarPor.TabIndex = 169
        Me.lblFiltrarPor.Text = "Filtrar por:"
        '
        'dtFecFin
        '
        Me.dtFecFin.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
        Me.dtFecFin.Location = New System.Drawing.Point(10, 230)
        Me.dtFecFin.Name = "dtFecFin"
        Me.dtFecFin.Size = New System.Drawing.Size(121, 21)
        Me.dtFecFin.TabIndex = 167
        '
        'dtFecIni
        '
        Me.dtFecIni.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
        Me.dtFecIni.Location = New System.Drawing.Point(10, 203)
        Me.dtFecIni.Name = "dtFecIni"
        Me.dtFecIni.Size = New System.Drawing.Size(121, 21)
        Me.dtFecIni.TabIndex = 166
        '
        'cmbLA
        '
        Me.cmbLA.FormattingEnabled = True
        Me.cmbLA.Location = New System.Drawing.Point(10, 274)
        Me.cmbLA.Name = "cmbLA"
        Me.cmbLA.Size = New System.Drawing.Size(232, 21)
        Me.cmbLA.TabIndex = 165
        Me.cmbLA.Text = "TODAS"
        '
        'lblLA
        '
        Me.lblLA.AutoSize = True
        Me.lblLA.Location = New System.Drawing.Point(10, 256)
        Me.lblLA.Name = "lblLA"
        Me.lblLA.Size = New System.Drawing.Size(66, 13)
        Me.lblLA.TabIndex = 164
        Me.lblLA.Text = "Aerolínea:"
        '
        'cmbIata
        '
        Me.cmbIata.FormattingEnabled = True
        Me.cmbIata.Location = New System.Drawing.Point(10, 90)
        Me.cmbIata.Name = "cmbIata"
        Me.cmbIata.Size = New System.Drawing.Size(121, 21)
        Me.cmbIata.TabIndex = 163
        '
        'lblIata
        '
        Me.lblIata.AutoSize = True
        Me.lblIata.Location = New System.Drawing.Point(10, 73)
        Me.lblIata.Name = "lblIata"
        Me.lblIata.Size = New System.Drawing.Size(40, 13)
        Me.lblIata.TabIndex = 162
        Me.lblIata.Text = "IATA:"
        '
        'chbDom
        '
        Me.chbDom.AutoSize = True
        Me.chbDom.Checked = True
        Me.chbDom.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chbDom.Location = New System.Drawing.Point(12, 29)
        Me.chbDom.Name = "chbDom"
        Me.chbDom.Size = New System.Drawing.Size(86, 17)
        Me.chbDom.TabIndex = 160
        Me.chbDom.Text = "Domestico"
        Me.chbDom.UseVisualStyleBackColor = True
        '
        'chbInt
        '
        Me.chbInt.AutoSize = True
        Me.chbInt.Checked = True
        Me.chbInt.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chbInt.Location = New System.Drawing.Point(12, 49)
        Me.chbInt.Name = "chbInt"
        Me.chbInt.Size = New System.Drawing.Size(101, 17)
        Me.chbInt.TabIndex = 161
        Me.chbInt.Text = "Internacional"
        Me.chbInt.UseVisualStyleBackColor = True
        '
        'tsFiltros
        '
        Me.tsFiltros.BackgroundImage = CType(resources.GetObject("tsFiltros.BackgroundImage"), System.Drawing.Image)
        Me.tsFiltros.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.tsFiltros.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tslFiltros})
        Me.tsFiltros.Location = New System.Drawing.Point(0, 0)
        Me.tsFiltros.Name = "tsFiltros"
        Me.tsFiltros.Size = New System.Drawing.Size(249, 25)
        Me.tsFiltros.TabIndex = 141
        '
        'tslFiltros
        '
        Me.tslFiltros.Font = New System.Drawing.Font("Verdana", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tslFiltros.ForeColor = System.Drawing.Color.White
        Me.tslFiltros.Name = "tslFiltros"
        Me.tslFiltros.Size = New System.Drawing.Size(54, 22)
        Me.tslFiltros.Text = "Filtros"
        '
        'pnlSeparador
        '
        Me.pnlSeparador.BackgroundImage = CType(resources.GetObject("pnlSeparador.BackgroundImage"), System.Drawing.Image)
        Me.pnlSeparador.Dock = System.Windows.Forms.DockStyle.Right
        Me.pnlSeparador.Location = New System.Drawing.Point(249, 0)
        Me.pnlSeparador.Name = "pnlSeparador"
        Me.pnlSeparador.Size = New System.Drawing.Size(3, 539)
        Me.pnlSeparador.TabIndex = 116
        '
        'wbBSPLink
        '
        Me.wbBSPLink.Location = New System.Drawing.Point(0, 286)
        Me.wbBSPLink.MinimumSize = New System.Drawing.Size(20, 20)
        Me.wbBSPLink.Name = "wbBSPLink"
        Me.wbBSPLink.Size = New System.Drawing.Size(250, 250)
        Me.wbBSPLink.TabIndex = 174
        Me.wbBSPLink.Tag = "139"
        Me.wbBSPLink.Visible = False
        '
        'fgLis
        '
        Me.fgLis.AllowDragging = C1.Win.C1FlexGrid.AllowDraggingEnum.Both
        Me.fgLis.AllowEditing = False
        Me.fgLis.BorderStyle = C1.Win.C1FlexGrid.Util.BaseControls.BorderStyleEnum.None
        Me.fgLis.ColumnInfo = resources.GetString("fgLis.ColumnInfo")
        Me.fgLis.Dock = System.Windows.Forms.DockStyle.Fill
        Me.fgLis.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.fgLis.KeyActionEnter = C1.Win.C1FlexGrid.KeyActionEnum.None
        Me.fgLis.KeyActionTab = C1.Win.C1FlexGrid.KeyActionEnum.MoveAcross
        Me.fgLis.Location = New System.Drawing.Point(0, 25)
        Me.fgLis.Name = "fgLis"
        Me.fgLis.Rows.DefaultSize = 18
        Me.fgLis.SelectionMode = C1.Win.C1FlexGrid.SelectionModeEnum.Row
        Me.fgLis.Size = New System.Drawing.Size(528, 514)
        Me.fgLis.StyleInfo = resources.GetString("fgLis.StyleInfo")
        Me.fgLis.TabIndex = 69
        '
        'tsOpciones
        '
        Me.tsOpciones.BackgroundImage = CType(resources.GetObject("tsOpciones.BackgroundImage"), System.Drawing.Image)
        Me.tsOpciones.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.tsOpciones.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tslNomCat, Me.ToolStripSeparator1, Me.tsbLisDetalles, Me.tsbEliminar, Me.tsbActEstatus, Me.tsbExcel})
        Me.tsOpciones.Location = New System.Drawing.Point(0, 0)
        Me.tsOpciones.Name = "tsOpciones"
        Me.tsOpciones.Size = New System.Drawing.Size(528, 25)
        Me.tsOpciones.TabIndex = 70
        '
        'tslNomCat
        '
        Me.tslNomCat.Font = New System.Drawing.Font("Verdana", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tslNomCat.ForeColor = System.Drawing.Color.White
        Me.tslNomCat.Name = "tslNomCat"
        Me.tslNomCat.Size = New System.Drawing.Size(61, 22)
        Me.tslNomCat.Text = "Listado"
        '
        'ToolStripSeparator1
        '
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        Me.ToolStripSeparator1.Size = New System.Drawing.Size(6, 25)
        '
        'tsbLisDetalles
        '
        Me.tsbLisDetalles.ForeColor = System.Drawing.Color.White
        Me.tsbLisDetalles.Image = CType(resources.GetObject("tsbLisDetalles.Image"), System.Drawing.Image)
        Me.tsbLisDetalles.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbLisDetalles.Name = "tsbLisDetalles"
        Me.tsbLisDetalles.Size = New System.Drawing.Size(65, 22)
        Me.tsbLisDetalles.Text = "Detalles"
        '
        'tsbEliminar
        '
        Me.tsbEliminar.ForeColor = System.Drawing.Color.White
        Me.tsbEliminar.Image = CType(resources.GetObject("tsbEliminar.Image"), System.Drawing.Image)
        Me.tsbEliminar.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbEliminar.Name = "tsbEliminar"
        Me.tsbEliminar.Size = New System.Drawing.Size(63, 22)
        Me.tsbEliminar.Text = "Eliminar"
        '
        'tsbActEstatus
        '
        Me.tsbActEstatus.ForeColor = System.Drawing.Color.White
        Me.tsbActEstatus.Image = CType(resources.GetObject("tsbActEstatus.Image"), System.Drawing.Image)
        Me.tsbActEstatus.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbActEstatus.Name = "tsbActEstatus"
        Me.tsbActEstatus.Size = New System.Drawing.Size(113, 22)
        Me.tsbActEstatus.Text = "Actualizar Estatus"
        '
        'tsbExcel
        '
        Me.tsbExcel.ForeColor = System.Drawing.Color.White
        Me.tsbExcel.Image = CType(resources.GetObject("tsbExcel.Image"), System.Drawing.Image)
        Me.tsbExcel.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbExcel.Name = "tsbExcel"
        Me.tsbExcel.Size = New System.Drawing.Size(86, 22)
        Me.tsbExcel.Text = "Hoja Cálculo"
        Me.tsbExcel.ToolTipText = "Exportar listado a hoja de cálculo"
        '
        'ToolStrip1
        '
        Me.ToolStrip1.BackgroundImage = CType(resources.GetObject("ToolStrip1.BackgroundImage"), System.Drawing.Image)
        Me.ToolStrip1.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.ToolStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tslTitulo, Me.tssUno, Me.tsbOpciones, Me.tssDos, Me.tsbVerRep, Me.tsbSalir})
        Me.ToolStrip1.Location = New System.Drawing.Point(0, 0)
        Me.ToolStrip1.Name = "ToolStrip1"
        Me.ToolStrip1.Size = New System.Drawing.Size(784, 25)
        Me.ToolStrip1.TabIndex = 11
        '
        'tslTitulo
        '
        Me.tslTitulo.Font = New System.Drawing.Font("Verdana", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tslTitulo.ForeColor = System.Drawing.Color.White
        Me.tslTitulo.Name = "tslTitulo"
        Me.tslTitulo.Size = New System.Drawing.Size(61, 22)
        Me.tslTitulo.Text = "Listado"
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
        Me.tsbOpciones.ToolTipText = "Mostrar/Ocultar filtros"
        '
        'tssDos
        '
        Me.tssDos.Name = "tssDos"
        Me.tssDos.Size = New System.Drawing.Size(6, 25)
        '
        'tsbVerRep
        '
        Me.tsbVerRep.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.tsbVerRep.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tsbVerRep.ForeColor = System.Drawing.Color.White
        Me.tsbVerRep.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbVerRep.Name = "tsbVerRep"
        Me.tsbVerRep.Size = New System.Drawing.Size(84, 22)
        Me.tsbVerRep.Text = "Ver Listado"
        Me.tsbVerRep.ToolTipText = "Ver Reporte"
        '
        'tsbSalir
        '
        Me.tsbSalir.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        Me.tsbSalir.ForeColor = System.Drawing.Color.White
        Me.tsbSalir.Image = CType(resources.GetObject("tsbSalir.Image"), System.Drawing.Image)
        Me.tsbSalir.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbSalir.Name = "tsbSalir"
        Me.tsbSalir.Size = New System.Drawing.Size(47, 22)
        Me.tsbSalir.Text = "Salir"
        Me.tsbSalir.ToolTipText = "Salir de cuenta por cobrar"
        '
        'frmListado
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.White
        Me.ClientSize = New System.Drawing.Size(784, 564)
        Me.Controls.Add(Me.SplitContainer1)
        Me.Controls.Add(Me.ToolStrip1)
        Me.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "frmListado"
        Me.Text = "Listado"
        Me.SplitContainer1.Panel1.ResumeLayout(False)
        Me.SplitContainer1.Panel1.PerformLayout()
        Me.SplitContainer1.Panel2.ResumeLayout(False)
        Me.SplitContainer1.Panel2.PerformLayout()
        Me.SplitContainer1.ResumeLayout(False)
        Me.tsFiltros.ResumeLayout(False)
        Me.tsFiltros.PerformLayout()
        CType(Me.fgLis, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tsOpciones.ResumeLayout(False)
        Me.tsOpciones.PerformLayout()
        Me.ToolStrip1.ResumeLayout(False)
        Me.ToolStrip1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents SplitContainer1 As System.Windows.Forms.SplitContainer
    Friend WithEvents pnlSeparador As System.Windows.Forms.Panel
    Friend WithEvents fgLis As C1.Win.C1FlexGrid.C1FlexGrid
    Friend WithEvents tsOpciones As System.Windows.Forms.ToolStrip
    Friend WithEvents tslNomCat As System.Windows.Forms.ToolStripLabel
    Friend WithEvents ToolStripSeparator1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents tsbExcel As System.Windows.Forms.ToolStripButton
    Friend WithEvents dtFecFin As System.Windows.Forms.DateTimePicker
    Friend WithEvents dtFecIni As System.Windows.Forms.DateTimePicker
    Friend WithEvents cmbLA As System.Windows.Forms.ComboBox
    Friend WithEvents lblLA As System.Windows.Forms.Label
    Friend WithEvents cmbIata As System.Windows.Forms.ComboBox
    Friend WithEvents ToolStrip1 As System.Windows.Forms.ToolStrip
    Friend WithEvents bgwNavegando As System.ComponentModel.BackgroundWorker
    Friend WithEvents chbDom As System.Windows.Forms.CheckBox
    Friend WithEvents chbInt As System.Windows.Forms.CheckBox
    Friend WithEvents cmbFiltrar As System.Windows.Forms.ComboBox
    Friend WithEvents cmbPeriodos As System.Windows.Forms.ComboBox
    Friend WithEvents lblFiltrarPor As System.Windows.Forms.Label
    Friend WithEvents lblIata As System.Windows.Forms.Label
    Friend WithEvents rbPeriodos As System.Windows.Forms.RadioButton
    Friend WithEvents rbRangoFechas As System.Windows.Forms.RadioButton
    Friend WithEvents sfdExcel As System.Windows.Forms.SaveFileDialog
    Friend WithEvents tsFiltros As System.Windows.Forms.ToolStrip
    Friend WithEvents tsbActEstatus As System.Windows.Forms.ToolStripButton
    Friend WithEvents tsbEliminar As System.Windows.Forms.ToolStripButton
    Friend WithEvents tsbLisDetalles As System.Windows.Forms.ToolStripButton
    Friend WithEvents tsbOpciones As System.Windows.Forms.ToolStripButton
    Friend WithEvents tsbSalir As System.Windows.Forms.ToolStripButton
    Friend WithEvents tsbVerRep As System.Windows.Forms.ToolStripButton
    Friend WithEvents tslFiltros As System.Windows.Forms.ToolStripLabel
    Friend WithEvents tslTitulo As System.Windows.Forms.ToolStripLabel
    Friend WithEvents tssDos As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents tssUno As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents wbBSPLink As System.Windows.Forms.WebBrowser
End Class

Partial Class frmReembolsos
    Inherits System.Windows.Forms.Form

    'NOTA: el Diseñador de Windows Forms requiere el siguiente procedimiento
    'Se puede modificar usando el Diseñador de Windows Forms.  
    'No lo modifique con el editor de código.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponentPart2()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmReembolsos))
        Dim ChartArea1 As Dundas.Charting.WinControl.ChartArea = New Dundas.Charting.WinControl.ChartArea
        Dim Legend1 As Dundas.Charting.WinControl.Legend = New Dundas.Charting.WinControl.Legend
        Dim Series1 As Dundas.Charting.WinControl.Series = New Dundas.Charting.WinControl.Series
        Dim Series2 As Dundas.Charting.WinControl.Series = New Dundas.Charting.WinControl.Series
        Me.tvRep.SelectedImageIndex = 0
        Me.tvRep.Size = New System.Drawing.Size(296, 160)
        Me.tvRep.TabIndex = 115
        '
        'imlRep
        '
        Me.imlRep.ImageStream = CType(resources.GetObject("imlRep.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.imlRep.TransparentColor = System.Drawing.Color.Transparent
        Me.imlRep.Images.SetKeyName(0, "reportes.png")
        Me.imlRep.Images.SetKeyName(1, "grafica.png")
        Me.imlRep.Images.SetKeyName(2, "grid.png")
        '
        'tsReportes
        '
        Me.tsReportes.BackgroundImage = CType(resources.GetObject("tsReportes.BackgroundImage"), System.Drawing.Image)
        Me.tsReportes.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.tsReportes.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsbReportesH, Me.tslReportes, Me.tsbReportesS})
        Me.tsReportes.Location = New System.Drawing.Point(0, 0)
        Me.tsReportes.Name = "tsReportes"
        Me.tsReportes.Size = New System.Drawing.Size(296, 25)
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
        Me.tslReportes.Size = New System.Drawing.Size(53, 22)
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
        'Panel2
        '
        Me.Panel2.BackgroundImage = CType(resources.GetObject("Panel2.BackgroundImage"), System.Drawing.Image)
        Me.Panel2.Dock = System.Windows.Forms.DockStyle.Right
        Me.Panel2.Location = New System.Drawing.Point(296, 0)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(3, 684)
        Me.Panel2.TabIndex = 112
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
        Me.pnlVReportes.Size = New System.Drawing.Size(595, 684)
        Me.pnlVReportes.TabIndex = 0
        '
        'crvRep
        '
        Me.crvRep.Dock = System.Windows.Forms.DockStyle.Fill
        Me.crvRep.Enabled = True
        Me.crvRep.Location = New System.Drawing.Point(0, 0)
        Me.crvRep.Name = "crvRep"
        Me.crvRep.Size = New System.Drawing.Size(595, 684)
        Me.crvRep.TabIndex = 0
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
        Me.fgRep.Rows.DefaultSize = 17
        Me.fgRep.SelectionMode = C1.Win.C1FlexGrid.SelectionModeEnum.Row
        Me.fgRep.Size = New System.Drawing.Size(595, 684)
        Me.fgRep.Styles = New C1.Win.C1FlexGrid.CellStyleCollection(resources.GetString("fgRep.Styles"))
        Me.fgRep.TabIndex = 117
        Me.fgRep.Visible = False
        '
        'tsGrid
        '
        Me.tsGrid.BackgroundImage = CType(resources.GetObject("tsGrid.BackgroundImage"), System.Drawing.Image)
        Me.tsGrid.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.tsGrid.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripLabel2, Me.tsbExcel, Me.ToolStripSeparator9, Me.tslBoleto, Me.tstxtBoleto, Me.tsbBoleto})
        Me.tsGrid.Location = New System.Drawing.Point(0, 0)
        Me.tsGrid.Name = "tsGrid"
        Me.tsGrid.Size = New System.Drawing.Size(524, 25)
        Me.tsGrid.TabIndex = 137
        Me.tsGrid.Visible = False
        '
        'ToolStripLabel2
        '
        Me.ToolStripLabel2.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ToolStripLabel2.ForeColor = System.Drawing.Color.White
        Me.ToolStripLabel2.Name = "ToolStripLabel2"
        Me.ToolStripLabel2.Size = New System.Drawing.Size(0, 22)
        '
        'tsbExcel
        '
        Me.tsbExcel.ForeColor = System.Drawing.Color.White
        Me.tsbExcel.Image = CType(resources.GetObject("tsbExcel.Image"), System.Drawing.Image)
        Me.tsbExcel.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbExcel.Name = "tsbExcel"
        Me.tsbExcel.Size = New System.Drawing.Size(95, 22)
        Me.tsbExcel.Text = "Hoja Cálculo"
        '
        'ToolStripSeparator9
        '
        Me.ToolStripSeparator9.Name = "ToolStripSeparator9"
        Me.ToolStripSeparator9.Size = New System.Drawing.Size(6, 25)
        '
        'tslBoleto
        '
        Me.tslBoleto.ForeColor = System.Drawing.Color.White
        Me.tslBoleto.Name = "tslBoleto"
        Me.tslBoleto.Size = New System.Drawing.Size(82, 22)
        Me.tslBoleto.Text = "Buscar boleto:"
        '
        'tstxtBoleto
        '
        Me.tstxtBoleto.MaxLength = 10
        Me.tstxtBoleto.Name = "tstxtBoleto"
        Me.tstxtBoleto.Size = New System.Drawing.Size(100, 25)
        '
        'tsbBoleto
        '
        Me.tsbBoleto.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.tsbBoleto.ForeColor = System.Drawing.Color.White
        Me.tsbBoleto.Image = CType(resources.GetObject("tsbBoleto.Image"), System.Drawing.Image)
        Me.tsbBoleto.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbBoleto.Name = "tsbBoleto"
        Me.tsbBoleto.Size = New System.Drawing.Size(83, 22)
        Me.tsbBoleto.Text = "Buscar boleto"
        '
        'tsRepChart
        '
        Me.tsRepChart.BackgroundImage = CType(resources.GetObject("tsRepChart.BackgroundImage"), System.Drawing.Image)
        Me.tsRepChart.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.tsRepChart.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tslRepChart, Me.tssRepChartUno, Me.tsbRepChartBack})
        Me.tsRepChart.Location = New System.Drawing.Point(0, 25)
        Me.tsRepChart.Name = "tsRepChart"
        Me.tsRepChart.Size = New System.Drawing.Size(524, 25)
        Me.tsRepChart.TabIndex = 116
        Me.tsRepChart.Visible = False
        '
        'tslRepChart
        '
        Me.tslRepChart.ForeColor = System.Drawing.Color.White
        Me.tslRepChart.Name = "tslRepChart"
        Me.tslRepChart.Size = New System.Drawing.Size(98, 22)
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
        Me.pnlVChart.Controls.Add(Me.chtRep)
        Me.pnlVChart.Controls.Add(Me.tsChart)
        Me.pnlVChart.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlVChart.Location = New System.Drawing.Point(0, 0)
        Me.pnlVChart.Name = "pnlVChart"
        Me.pnlVChart.Size = New System.Drawing.Size(595, 684)
        Me.pnlVChart.TabIndex = 1
        '
        'chtRep
        '
        ChartArea1.Name = "Default"
        Me.chtRep.ChartAreas.Add(ChartArea1)
        Me.chtRep.Dock = System.Windows.Forms.DockStyle.Fill
        Legend1.Name = "Default"
        Me.chtRep.Legends.Add(Legend1)
        Me.chtRep.Location = New System.Drawing.Point(0, 25)
        Me.chtRep.Name = "chtRep"
        Me.chtRep.Palette = CType(5, Dundas.Charting.WinControl.ChartColorPalette)
        Series1.BorderColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Series1.Name = "Series1"
        Series1.ShadowOffset = 1
        Series2.BorderColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Series2.Name = "Series2"
        Series2.ShadowOffset = 1
        Me.chtRep.Series.Add(Series1)
        Me.chtRep.Series.Add(Series2)
        Me.chtRep.Size = New System.Drawing.Size(595, 659)
        Me.chtRep.TabIndex = 0
        Me.chtRep.Text = "Chart1"
        '
        'tsChart
        '
        Me.tsChart.BackgroundImage = CType(resources.GetObject("tsChart.BackgroundImage"), System.Drawing.Image)
        Me.tsChart.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.tsChart.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tslChart, Me.tssChartUno, Me.tsbBack})
        Me.tsChart.Location = New System.Drawing.Point(0, 0)
        Me.tsChart.Name = "tsChart"
        Me.tsChart.Size = New System.Drawing.Size(595, 25)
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
        'tsOpReportes
        '
        Me.tsOpReportes.BackgroundImage = CType(resources.GetObject("tsOpReportes.BackgroundImage"), System.Drawing.Image)
        Me.tsOpReportes.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tslOpReportes, Me.ToolStripSeparator8, Me.tsbOpcionesRep, Me.tssDos, Me.tsbVerReporte})
        Me.tsOpReportes.Location = New System.Drawing.Point(0, 0)
        Me.tsOpReportes.Name = "tsOpReportes"
        Me.tsOpReportes.Size = New System.Drawing.Size(898, 25)
        Me.tsOpReportes.TabIndex = 152
        Me.tsOpReportes.Text = "ToolStrip1"
        '
        'tslOpReportes
        '
        Me.tslOpReportes.Font = New System.Drawing.Font("Arial", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tslOpReportes.ForeColor = System.Drawing.Color.White
        Me.tslOpReportes.Name = "tslOpReportes"
        Me.tslOpReportes.Size = New System.Drawing.Size(68, 22)
        Me.tslOpReportes.Text = "Reportes"
        '
        'ToolStripSeparator8
        '
        Me.ToolStripSeparator8.Name = "ToolStripSeparator8"
        Me.ToolStripSeparator8.Size = New System.Drawing.Size(6, 25)
        '
        'tsbOpcionesRep
        '
        Me.tsbOpcionesRep.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsbOpcionesRep.Image = CType(resources.GetObject("tsbOpcionesRep.Image"), System.Drawing.Image)
        Me.tsbOpcionesRep.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbOpcionesRep.Name = "tsbOpcionesRep"
        Me.tsbOpcionesRep.Size = New System.Drawing.Size(23, 22)
        Me.tsbOpcionesRep.ToolTipText = "Mostrar/Ocultar opciones"
        '
        'tssDos
        '
        Me.tssDos.Name = "tssDos"
        Me.tssDos.Size = New System.Drawing.Size(6, 25)
        '
        'tsbVerReporte
        '
        Me.tsbVerReporte.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.tsbVerReporte.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tsbVerReporte.ForeColor = System.Drawing.Color.White
        Me.tsbVerReporte.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbVerReporte.Name = "tsbVerReporte"
        Me.tsbVerReporte.Size = New System.Drawing.Size(79, 22)
        Me.tsbVerReporte.Text = "Ver Reporte"
        '
        'pnlManual
        '
        Me.pnlManual.Controls.Add(Me.pnlMACM)
        Me.pnlManual.Controls.Add(Me.pnlMADM)
        Me.pnlManual.Controls.Add(Me.pnlMReemb)
        Me.pnlManual.Controls.Add(Me.tsManual)
        Me.pnlManual.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlManual.Location = New System.Drawing.Point(0, 0)
        Me.pnlManual.Name = "pnlManual"
        Me.pnlManual.Size = New System.Drawing.Size(898, 709)
        Me.pnlManual.TabIndex = 4
        Me.pnlManual.Visible = False
        '
        'pnlMACM
        '
        Me.pnlMACM.Controls.Add(Me.SplitContainer5)
        Me.pnlMACM.Controls.Add(Me.pnlACBuscarBol)
        Me.pnlMACM.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlMACM.Location = New System.Drawing.Point(0, 25)
        Me.pnlMACM.Name = "pnlMACM"
        Me.pnlMACM.Size = New System.Drawing.Size(898, 684)
        Me.pnlMACM.TabIndex = 142
        Me.pnlMACM.Visible = False
        '
        'SplitContainer5
        '
        Me.SplitContainer5.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SplitContainer5.Location = New System.Drawing.Point(0, 30)
        Me.SplitContainer5.Name = "SplitContainer5"
        '
        'SplitContainer5.Panel1
        '
        Me.SplitContainer5.Panel1.Controls.Add(Me.txtACImpuestos)
        Me.SplitContainer5.Panel1.Controls.Add(Me.txtACTotal)
        Me.SplitContainer5.Panel1.Controls.Add(Me.lblACTotal)
        Me.SplitContainer5.Panel1.Controls.Add(Me.txtACIvaCom)
        Me.SplitContainer5.Panel1.Controls.Add(Me.lblACIvaCom)
        Me.SplitContainer5.Panel1.Controls.Add(Me.txtACComision)
        Me.SplitContainer5.Panel1.Controls.Add(Me.lblACComision)
        Me.SplitContainer5.Panel1.Controls.Add(Me.lblACImpuestos)
        Me.SplitContainer5.Panel1.Controls.Add(Me.txtACTarifa)
        Me.SplitContainer5.Panel1.Controls.Add(Me.lblACTarifa)
        Me.SplitContainer5.Panel1.Controls.Add(Me.lblACCalculos)
        Me.SplitContainer5.Panel1.Controls.Add(Me.fgACCalc)
        Me.SplitContainer5.Panel1.Controls.Add(Me.cmbACIata)
        Me.SplitContainer5.Panel1.Controls.Add(Me.lblACIata)
        Me.SplitContainer5.Panel1.Controls.Add(Me.txtACIdCte)
        Me.SplitContainer5.Panel1.Controls.Add(Me.lblACIdCte)
        Me.SplitContainer5.Panel1.Controls.Add(Me.lblACAgente)
        Me.SplitContainer5.Panel1.Controls.Add(Me.txtACAgente)
        Me.SplitContainer5.Panel1.Controls.Add(Me.lblACBolDebito)
        Me.SplitContainer5.Panel1.Controls.Add(Me.fgACBol)
        Me.SplitContainer5.Panel1.Controls.Add(Me.ldlACDatosCaptura)
        Me.SplitContainer5.Panel1.Controls.Add(Me.txtACRazon)
        Me.SplitContainer5.Panel1.Controls.Add(Me.cmbACCodRazon)
        Me.SplitContainer5.Panel1.Controls.Add(Me.lblACCodRazon)
        Me.SplitContainer5.Panel1.Controls.Add(Me.txtACPax)
        Me.SplitContainer5.Panel1.Controls.Add(Me.lblACPax)
        Me.SplitContainer5.Panel1.Controls.Add(Me.cmbACLa)
        Me.SplitContainer5.Panel1.Controls.Add(Me.lblACLa)
        Me.SplitContainer5.Panel1.Controls.Add(Me.cmbACDomInt)
        Me.SplitContainer5.Panel1.Controls.Add(Me.lblACDomInt)
        Me.SplitContainer5.Panel1.Controls.Add(Me.Panel4)
        '
        'SplitContainer5.Panel2
        '
        Me.SplitContainer5.Panel2.Controls.Add(Me.lblACPeriodo)
        Me.SplitContainer5.Panel2.Controls.Add(Me.lblACPeriodoTit)
        Me.SplitContainer5.Panel2.Controls.Add(Me.lblACEstatus)
        Me.SplitContainer5.Panel2.Controls.Add(Me.lblACEstatusTit)
        Me.SplitContainer5.Panel2.Controls.Add(Me.lblACFolio)
        Me.SplitContainer5.Panel2.Controls.Add(Me.lblACFolioTit)
        Me.SplitContainer5.Panel2.Controls.Add(Me.lblACFolioBSPLink)
        Me.SplitContainer5.Panel2.Controls.Add(Me.lblACFechaEmi)
        Me.SplitContainer5.Panel2.Controls.Add(Me.lblACFolioBSPLinkTit)
        Me.SplitContainer5.Panel2.Controls.Add(Me.lblACFechaEmiTit)
        Me.SplitContainer5.Panel2.Controls.Add(Me.lblACDatosInfo)
        Me.SplitContainer5.Size = New System.Drawing.Size(898, 654)
        Me.SplitContainer5.SplitterDistance = 400
        Me.SplitContainer5.TabIndex = 149
        '
        'txtACImpuestos
        '
        Me.txtACImpuestos.Location = New System.Drawing.Point(69, 492)
        Me.txtACImpuestos.Name = "txtACImpuestos"
        Me.txtACImpuestos.ReadOnly = True
        Me.txtACImpuestos.Size = New System.Drawing.Size(119, 20)
        Me.txtACImpuestos.TabIndex = 210
        Me.txtACImpuestos.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'txtACTotal
        '
        Me.txtACTotal.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtACTotal.Location = New System.Drawing.Point(200, 536)
        Me.txtACTotal.Name = "txtACTotal"
        Me.txtACTotal.ReadOnly = True
        Me.txtACTotal.Size = New System.Drawing.Size(100, 20)
        Me.txtACTotal.TabIndex = 209
        Me.txtACTotal.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'lblACTotal
        '
        Me.lblACTotal.AutoSize = True
        Me.lblACTotal.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblACTotal.Location = New System.Drawing.Point(197, 517)
        Me.lblACTotal.Name = "lblACTotal"
        Me.lblACTotal.Size = New System.Drawing.Size(96, 14)
        Me.lblACTotal.TabIndex = 208
        Me.lblACTotal.Text = "TOTAL CREDITO:"
        '
        'txtACIvaCom
        '
        Me.txtACIvaCom.Location = New System.Drawing.Point(69, 536)
        Me.txtACIvaCom.Name = "txtACIvaCom"
        Me.txtACIvaCom.ReadOnly = True
        Me.txtACIvaCom.Size = New System.Drawing.Size(119, 20)
        Me.txtACIvaCom.TabIndex = 207
        Me.txtACIvaCom.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'lblACIvaCom
        '
        Me.lblACIvaCom.AutoSize = True
        Me.lblACIvaCom.Location = New System.Drawing.Point(4, 539)
        Me.lblACIvaCom.Name = "lblACIvaCom"
        Me.lblACIvaCom.Size = New System.Drawing.Size(61, 14)
        Me.lblACIvaCom.TabIndex = 206
        Me.lblACIvaCom.Text = "I.V.A. Com:"
        '
        'txtACComision
        '
        Me.txtACComision.Location = New System.Drawing.Point(69, 514)
        Me.txtACComision.Name = "txtACComision"
        Me.txtACComision.ReadOnly = True
        Me.txtACComision.Size = New System.Drawing.Size(119, 20)
        Me.txtACComision.TabIndex = 205
        Me.txtACComision.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'lblACComision
        '
        Me.lblACComision.AutoSize = True
        Me.lblACComision.Location = New System.Drawing.Point(4, 517)
        Me.lblACComision.Name = "lblACComision"
        Me.lblACComision.Size = New System.Drawing.Size(53, 14)
        Me.lblACComision.TabIndex = 204
        Me.lblACComision.Text = "Comisión:"
        '
        'lblACImpuestos
        '
        Me.lblACImpuestos.AutoSize = True
        Me.lblACImpuestos.Location = New System.Drawing.Point(4, 495)
        Me.lblACImpuestos.Name = "lblACImpuestos"
        Me.lblACImpuestos.Size = New System.Drawing.Size(59, 14)
        Me.lblACImpuestos.TabIndex = 203
        Me.lblACImpuestos.Text = "Impuestos:"
        '
        'txtACTarifa
        '
        Me.txtACTarifa.Location = New System.Drawing.Point(69, 470)
        Me.txtACTarifa.Name = "txtACTarifa"
        Me.txtACTarifa.ReadOnly = True
        Me.txtACTarifa.Size = New System.Drawing.Size(119, 20)
        Me.txtACTarifa.TabIndex = 202
        Me.txtACTarifa.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'lblACTarifa
        '
        Me.lblACTarifa.AutoSize = True
        Me.lblACTarifa.Location = New System.Drawing.Point(4, 473)
        Me.lblACTarifa.Name = "lblACTarifa"
        Me.lblACTarifa.Size = New System.Drawing.Size(38, 14)
        Me.lblACTarifa.TabIndex = 201
        Me.lblACTarifa.Text = "Tarifa:"
        '
        'lblACCalculos
        '
        Me.lblACCalculos.AutoSize = True
        Me.lblACCalculos.Location = New System.Drawing.Point(4, 340)
        Me.lblACCalculos.Name = "lblACCalculos"
        Me.lblACCalculos.Size = New System.Drawing.Size(51, 14)
        Me.lblACCalculos.TabIndex = 199
        Me.lblACCalculos.Text = "Cálculos:"
        '
        'fgACCalc
        '
        Me.fgACCalc.AllowDragging = C1.Win.C1FlexGrid.AllowDraggingEnum.Both
        Me.fgACCalc.BorderStyle = C1.Win.C1FlexGrid.Util.BaseControls.BorderStyleEnum.None
        Me.fgACCalc.ColumnInfo = resources.GetString("fgACCalc.ColumnInfo")
        Me.fgACCalc.KeyActionEnter = C1.Win.C1FlexGrid.KeyActionEnum.None
        Me.fgACCalc.KeyActionTab = C1.Win.C1FlexGrid.KeyActionEnum.MoveAcross
        Me.fgACCalc.Location = New System.Drawing.Point(7, 357)
        Me.fgACCalc.Name = "fgACCalc"
        Me.fgACCalc.Rows.DefaultSize = 17
        Me.fgACCalc.SelectionMode = C1.Win.C1FlexGrid.SelectionModeEnum.Row
        Me.fgACCalc.Size = New System.Drawing.Size(358, 103)
        Me.fgACCalc.Styles = New C1.Win.C1FlexGrid.CellStyleCollection(resources.GetString("fgACCalc.Styles"))
        Me.fgACCalc.TabIndex = 198
        '
        'cmbACIata
        '
        Me.cmbACIata.FormattingEnabled = True
        Me.cmbACIata.Location = New System.Drawing.Point(134, 25)
        Me.cmbACIata.Name = "cmbACIata"
        Me.cmbACIata.Size = New System.Drawing.Size(106, 22)
        Me.cmbACIata.TabIndex = 197
        '
        'lblACIata
        '
        Me.lblACIata.AutoSize = True
        Me.lblACIata.Location = New System.Drawing.Point(3, 29)
        Me.lblACIata.Name = "lblACIata"
        Me.lblACIata.Size = New System.Drawing.Size(34, 14)
        Me.lblACIata.TabIndex = 196
        Me.lblACIata.Text = "IATA:"
        '
        'txtACIdCte
        '
        Me.txtACIdCte.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.txtACIdCte.Location = New System.Drawing.Point(134, 73)
        Me.txtACIdCte.Name = "txtACIdCte"
        Me.txtACIdCte.Size = New System.Drawing.Size(146, 20)
        Me.txtACIdCte.TabIndex = 194
        '
        'lblACIdCte
        '
        Me.lblACIdCte.AutoSize = True
        Me.lblACIdCte.Location = New System.Drawing.Point(3, 76)
        Me.lblACIdCte.Name = "lblACIdCte"
        Me.lblACIdCte.Size = New System.Drawing.Size(53, 14)
        Me.lblACIdCte.TabIndex = 193
        Me.lblACIdCte.Text = "ID cliente:"
        '
        'lblACAgente
        '
        Me.lblACAgente.AutoSize = True
        Me.lblACAgente.Location = New System.Drawing.Point(4, 180)
        Me.lblACAgente.Name = "lblACAgente"
        Me.lblACAgente.Size = New System.Drawing.Size(130, 14)
        Me.lblACAgente.TabIndex = 192
        Me.lblACAgente.Text = "Agente a quien se debita:"
        '
        'txtACAgente
        '
        Me.txtACAgente.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.txtACAgente.Location = New System.Drawing.Point(134, 177)
        Me.txtACAgente.Name = "txtACAgente"
        Me.txtACAgente.Size = New System.Drawing.Size(231, 20)
        Me.txtACAgente.TabIndex = 191
        '
        'lblACBolDebito
        '
        Me.lblACBolDebito.AutoSize = True
        Me.lblACBolDebito.Location = New System.Drawing.Point(4, 201)
        Me.lblACBolDebito.Name = "lblACBolDebito"
        Me.lblACBolDebito.Size = New System.Drawing.Size(122, 14)
        Me.lblACBolDebito.TabIndex = 162
        Me.lblACBolDebito.Text = "Boleto(s) acreditado(s):"
        '
        'fgACBol
        '
        Me.fgACBol.AllowDragging = C1.Win.C1FlexGrid.AllowDraggingEnum.Both
        Me.fgACBol.BorderStyle = C1.Win.C1FlexGrid.Util.BaseControls.BorderStyleEnum.None
        Me.fgACBol.ColumnInfo = resources.GetString("fgACBol.ColumnInfo")
        Me.fgACBol.KeyActionEnter = C1.Win.C1FlexGrid.KeyActionEnum.None
        Me.fgACBol.KeyActionTab = C1.Win.C1FlexGrid.KeyActionEnum.MoveAcross
        Me.fgACBol.Location = New System.Drawing.Point(7, 218)
        Me.fgACBol.Name = "fgACBol"
        Me.fgACBol.Rows.DefaultSize = 17
        Me.fgACBol.SelectionMode = C1.Win.C1FlexGrid.SelectionModeEnum.Row
        Me.fgACBol.Size = New System.Drawing.Size(358, 103)
        Me.fgACBol.Styles = New C1.Win.C1FlexGrid.CellStyleCollection(resources.GetString("fgACBol.Styles"))
        Me.fgACBol.TabIndex = 161
        '
        'ldlACDatosCaptura
        '
        Me.ldlACDatosCaptura.BackColor = System.Drawing.Color.FromArgb(CType(CType(77, Byte), Integer), CType(CType(103, Byte), Integer), CType(CType(162, Byte), Integer))
        Me.ldlACDatosCaptura.Dock = System.Windows.Forms.DockStyle.Top
        Me.ldlACDatosCaptura.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ldlACDatosCaptura.ForeColor = System.Drawing.Color.White
        Me.ldlACDatosCaptura.Location = New System.Drawing.Point(0, 0)
        Me.ldlACDatosCaptura.Name = "ldlACDatosCaptura"
        Me.ldlACDatosCaptura.Size = New System.Drawing.Size(397, 20)
        Me.ldlACDatosCaptura.TabIndex = 159
        Me.ldlACDatosCaptura.Text = "DATOS DE CAPTURA ACM"
        Me.ldlACDatosCaptura.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'txtACRazon
        '
        Me.txtACRazon.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.txtACRazon.Location = New System.Drawing.Point(134, 141)
        Me.txtACRazon.Multiline = True
        Me.txtACRazon.Name = "txtACRazon"
        Me.txtACRazon.ReadOnly = True
        Me.txtACRazon.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.txtACRazon.Size = New System.Drawing.Size(231, 34)
        Me.txtACRazon.TabIndex = 158
        '
        'cmbACCodRazon
        '
        Me.cmbACCodRazon.FormattingEnabled = True
        Me.cmbACCodRazon.Items.AddRange(New Object() {"AAA", "BBB", "CCC", "DDD"})
        Me.cmbACCodRazon.Location = New System.Drawing.Point(134, 117)
        Me.cmbACCodRazon.Name = "cmbACCodRazon"
        Me.cmbACCodRazon.Size = New System.Drawing.Size(231, 22)
        Me.cmbACCodRazon.TabIndex = 157
        '
        'lblACCodRazon
        '
        Me.lblACCodRazon.AutoSize = True
        Me.lblACCodRazon.Location = New System.Drawing.Point(4, 121)
        Me.lblACCodRazon.Name = "lblACCodRazon"
        Me.lblACCodRazon.Size = New System.Drawing.Size(94, 14)
        Me.lblACCodRazon.TabIndex = 156
        Me.lblACCodRazon.Text = "Razón del crédito:"
        '
        'txtACPax
        '
        Me.txtACPax.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.txtACPax.Location = New System.Drawing.Point(134, 95)
        Me.txtACPax.Name = "txtACPax"
        Me.txtACPax.Size = New System.Drawing.Size(231, 20)
        Me.txtACPax.TabIndex = 155
        '
        'lblACPax
        '
        Me.lblACPax.AutoSize = True
        Me.lblACPax.Location = New System.Drawing.Point(3, 98)
        Me.lblACPax.Name = "lblACPax"
        Me.lblACPax.Size = New System.Drawing.Size(52, 14)
        Me.lblACPax.TabIndex = 154
        Me.lblACPax.Text = "Pasajero:"
        '
        'cmbACLa
        '
        Me.cmbACLa.FormattingEnabled = True
        Me.cmbACLa.Location = New System.Drawing.Point(134, 49)
        Me.cmbACLa.Name = "cmbACLa"
        Me.cmbACLa.Size = New System.Drawing.Size(231, 22)
        Me.cmbACLa.TabIndex = 153
        '
        'lblACLa
        '
        Me.lblACLa.AutoSize = True
        Me.lblACLa.Location = New System.Drawing.Point(3, 53)
        Me.lblACLa.Name = "lblACLa"
        Me.lblACLa.Size = New System.Drawing.Size(56, 14)
        Me.lblACLa.TabIndex = 152
        Me.lblACLa.Text = "Aerolínea:"
        '
        'cmbACDomInt
        '
        Me.cmbACDomInt.FormattingEnabled = True
        Me.cmbACDomInt.Items.AddRange(New Object() {"DOM", "INT"})
        Me.cmbACDomInt.Location = New System.Drawing.Point(294, 25)
        Me.cmbACDomInt.Name = "cmbACDomInt"
        Me.cmbACDomInt.Size = New System.Drawing.Size(71, 22)
        Me.cmbACDomInt.TabIndex = 151
        '
        'lblACDomInt
        '
        Me.lblACDomInt.AutoSize = True
        Me.lblACDomInt.Location = New System.Drawing.Point(246, 29)
        Me.lblACDomInt.Name = "lblACDomInt"
        Me.lblACDomInt.Size = New System.Drawing.Size(45, 14)
        Me.lblACDomInt.TabIndex = 150
        Me.lblACDomInt.Text = "Dom/Int:"
        '
        'Panel4
        '
        Me.Panel4.BackgroundImage = CType(resources.GetObject("Panel4.BackgroundImage"), System.Drawing.Image)
        Me.Panel4.Dock = System.Windows.Forms.DockStyle.Right
        Me.Panel4.Location = New System.Drawing.Point(397, 0)
        Me.Panel4.Name = "Panel4"
        Me.Panel4.Size = New System.Drawing.Size(3, 654)
        Me.Panel4.TabIndex = 160
        '
        'lblACPeriodo
        '
        Me.lblACPeriodo.AutoSize = True
        Me.lblACPeriodo.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblACPeriodo.Location = New System.Drawing.Point(97, 98)
        Me.lblACPeriodo.Name = "lblACPeriodo"
        Me.lblACPeriodo.Size = New System.Drawing.Size(0, 14)
        Me.lblACPeriodo.TabIndex = 172
        '
        'lblACPeriodoTit
        '
        Me.lblACPeriodoTit.AutoSize = True
        Me.lblACPeriodoTit.Location = New System.Drawing.Point(3, 98)
        Me.lblACPeriodoTit.Name = "lblACPeriodoTit"
        Me.lblACPeriodoTit.Size = New System.Drawing.Size(91, 14)
        Me.lblACPeriodoTit.TabIndex = 171
        Me.lblACPeriodoTit.Text = "Periodo inclusión:"
        '
        'lblACEstatus
        '
        Me.lblACEstatus.AutoSize = True
        Me.lblACEstatus.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblACEstatus.Location = New System.Drawing.Point(97, 121)
        Me.lblACEstatus.Name = "lblACEstatus"
        Me.lblACEstatus.Size = New System.Drawing.Size(0, 14)
        Me.lblACEstatus.TabIndex = 168
        '
        'lblACEstatusTit
        '
        Me.lblACEstatusTit.AutoSize = True
        Me.lblACEstatusTit.Location = New System.Drawing.Point(3, 121)
        Me.lblACEstatusTit.Name = "lblACEstatusTit"
        Me.lblACEstatusTit.Size = New System.Drawing.Size(46, 14)
        Me.lblACEstatusTit.TabIndex = 167
        Me.lblACEstatusTit.Text = "Estatus:"
        '
        'lblACFolio
        '
        Me.lblACFolio.AutoSize = True
        Me.lblACFolio.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblACFolio.Location = New System.Drawing.Point(97, 29)
        Me.lblACFolio.Name = "lblACFolio"
        Me.lblACFolio.Size = New System.Drawing.Size(0, 14)
        Me.lblACFolio.TabIndex = 166
        '
        'lblACFolioTit
        '
        Me.lblACFolioTit.AutoSize = True
        Me.lblACFolioTit.Location = New System.Drawing.Point(3, 29)
        Me.lblACFolioTit.Name = "lblACFolioTit"
        Me.lblACFolioTit.Size = New System.Drawing.Size(32, 14)
        Me.lblACFolioTit.TabIndex = 165
        Me.lblACFolioTit.Text = "Folio:"
        '
        'lblACFolioBSPLink
        '
        Me.lblACFolioBSPLink.AutoSize = True
        Me.lblACFolioBSPLink.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblACFolioBSPLink.Location = New System.Drawing.Point(97, 76)
        Me.lblACFolioBSPLink.Name = "lblACFolioBSPLink"
        Me.lblACFolioBSPLink.Size = New System.Drawing.Size(0, 14)
        Me.lblACFolioBSPLink.TabIndex = 164
        '
        'lblACFechaEmi
        '
        Me.lblACFechaEmi.AutoSize = True
        Me.lblACFechaEmi.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblACFechaEmi.Location = New System.Drawing.Point(97, 53)
        Me.lblACFechaEmi.Name = "lblACFechaEmi"
        Me.lblACFechaEmi.Size = New System.Drawing.Size(0, 14)
        Me.lblACFechaEmi.TabIndex = 163
        '
        'lblACFolioBSPLinkTit
        '
        Me.lblACFolioBSPLinkTit.AutoSize = True
        Me.lblACFolioBSPLinkTit.Location = New System.Drawing.Point(3, 76)
        Me.lblACFolioBSPLinkTit.Name = "lblACFolioBSPLinkTit"
        Me.lblACFolioBSPLinkTit.Size = New System.Drawing.Size(77, 14)
        Me.lblACFolioBSPLinkTit.TabIndex = 162
        Me.lblACFolioBSPLinkTit.Text = "Folio BSP Link:"
        '
        'lblACFechaEmiTit
        '
        Me.lblACFechaEmiTit.AutoSize = True
        Me.lblACFechaEmiTit.Location = New System.Drawing.Point(3, 53)
        Me.lblACFechaEmiTit.Name = "lblACFechaEmiTit"
        Me.lblACFechaEmiTit.Size = New System.Drawing.Size(79, 14)
        Me.lblACFechaEmiTit.TabIndex = 161
        Me.lblACFechaEmiTit.Text = "Fecha emisión:"
        '
        'lblACDatosInfo
        '
        Me.lblACDatosInfo.BackColor = System.Drawing.Color.FromArgb(CType(CType(77, Byte), Integer), CType(CType(103, Byte), Integer), CType(CType(162, Byte), Integer))
        Me.lblACDatosInfo.Dock = System.Windows.Forms.DockStyle.Top
        Me.lblACDatosInfo.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblACDatosInfo.ForeColor = System.Drawing.Color.White
        Me.lblACDatosInfo.Location = New System.Drawing.Point(0, 0)
        Me.lblACDatosInfo.Name = "lblACDatosInfo"
        Me.lblACDatosInfo.Size = New System.Drawing.Size(494, 20)
        Me.lblACDatosInfo.TabIndex = 160
        Me.lblACDatosInfo.Text = "DATOS INFORMATIVOS ACM"
        Me.lblACDatosInfo.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'pnlACBuscarBol
        '
        Me.pnlACBuscarBol.BackColor = System.Drawing.Color.LightGreen
        Me.pnlACBuscarBol.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.pnlACBuscarBol.Controls.Add(Me.btnACBuscarBol)
        Me.pnlACBuscarBol.Controls.Add(Me.txtACBuscarBol)
        Me.pnlACBuscarBol.Controls.Add(Me.lblACBuscarBol)
        Me.pnlACBuscarBol.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlACBuscarBol.Location = New System.Drawing.Point(0, 0)
        Me.pnlACBuscarBol.Name = "pnlACBuscarBol"
        Me.pnlACBuscarBol.Size = New System.Drawing.Size(898, 30)
        Me.pnlACBuscarBol.TabIndex = 148
        '
        'btnACBuscarBol
        '
        Me.btnACBuscarBol.Location = New System.Drawing.Point(204, 3)
        Me.btnACBuscarBol.Name = "btnACBuscarBol"
        Me.btnACBuscarBol.Size = New System.Drawing.Size(75, 22)
        Me.btnACBuscarBol.TabIndex = 2
        Me.btnACBuscarBol.Text = "Buscar"
        Me.btnACBuscarBol.UseVisualStyleBackColor = True
        '
        'txtACBuscarBol
        '
        Me.txtACBuscarBol.Location = New System.Drawing.Point(81, 4)
        Me.txtACBuscarBol.MaxLength = 10
        Me.txtACBuscarBol.Name = "txtACBuscarBol"
        Me.txtACBuscarBol.Size = New System.Drawing.Size(123, 20)
        Me.txtACBuscarBol.TabIndex = 1
        '
        'lblACBuscarBol
        '
        Me.lblACBuscarBol.AutoSize = True
        Me.lblACBuscarBol.Location = New System.Drawing.Point(3, 7)
        Me.lblACBuscarBol.Name = "lblACBuscarBol"
        Me.lblACBuscarBol.Size = New System.Drawing.Size(77, 14)
        Me.lblACBuscarBol.TabIndex = 0
        Me.lblACBuscarBol.Text = "Buscar boleto:"
        '
        'pnlMADM
        '
        Me.pnlMADM.Controls.Add(Me.SplitContainer4)
        Me.pnlMADM.Controls.Add(Me.pnlADBuscarBol)
        Me.pnlMADM.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlMADM.Location = New System.Drawing.Point(0, 25)
        Me.pnlMADM.Name = "pnlMADM"
        Me.pnlMADM.Size = New System.Drawing.Size(898, 684)
        Me.pnlMADM.TabIndex = 141
        Me.pnlMADM.Visible = False
        '
        'SplitContainer4
        '
        Me.SplitContainer4.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SplitContainer4.Location = New System.Drawing.Point(0, 30)
        Me.SplitContainer4.Name = "SplitContainer4"
        '
        'SplitContainer4.Panel1
        '
        Me.SplitContainer4.Panel1.Controls.Add(Me.txtADImpuestos)
        Me.SplitContainer4.Panel1.Controls.Add(Me.txtADTotal)
        Me.SplitContainer4.Panel1.Controls.Add(Me.lblAdTotal)
        Me.SplitContainer4.Panel1.Controls.Add(Me.txtADIvaCom)
        Me.SplitContainer4.Panel1.Controls.Add(Me.lblADIvaCom)
        Me.SplitContainer4.Panel1.Controls.Add(Me.txtADComision)
        Me.SplitContainer4.Panel1.Controls.Add(Me.lblADComision)
        Me.SplitContainer4.Panel1.Controls.Add(Me.lblADImpuestos)
        Me.SplitContainer4.Panel1.Controls.Add(Me.txtADTarifa)
        Me.SplitContainer4.Panel1.Controls.Add(Me.lblADTarifa)
        Me.SplitContainer4.Panel1.Controls.Add(Me.lblADCalculos)
        Me.SplitContainer4.Panel1.Controls.Add(Me.fgADCalc)
        Me.SplitContainer4.Panel1.Controls.Add(Me.cmbADIata)
        Me.SplitContainer4.Panel1.Controls.Add(Me.lblADIata)
        Me.SplitContainer4.Panel1.Controls.Add(Me.txtADIdCte)
        Me.SplitContainer4.Panel1.Controls.Add(Me.lblADIdCte)
        Me.SplitContainer4.Panel1.Controls.Add(Me.lblADAgente)
        Me.SplitContainer4.Panel1.Controls.Add(Me.txtADAgente)
        Me.SplitContainer4.Panel1.Controls.Add(Me.lblADBolDebito)
        Me.SplitContainer4.Panel1.Controls.Add(Me.fgADBol)
        Me.SplitContainer4.Panel1.Controls.Add(Me.ldlADDatosCaptura)
        Me.SplitContainer4.Panel1.Controls.Add(Me.txtADRazon)
        Me.SplitContainer4.Panel1.Controls.Add(Me.lblADCodRazon)
        Me.SplitContainer4.Panel1.Controls.Add(Me.txtADPax)
        Me.SplitContainer4.Panel1.Controls.Add(Me.lblADPax)
        Me.SplitContainer4.Panel1.Controls.Add(Me.cmbADLa)
        Me.SplitContainer4.Panel1.Controls.Add(Me.lblADLa)
        Me.SplitContainer4.Panel1.Controls.Add(Me.cmbADDomInt)
        Me.SplitContainer4.Panel1.Controls.Add(Me.lblADDomInt)
        Me.SplitContainer4.Panel1.Controls.Add(Me.Panel3)
        '
        'SplitContainer4.Panel2
        '
        Me.SplitContainer4.Panel2.Controls.Add(Me.lblADPeriodo)
        Me.SplitContainer4.Panel2.Controls.Add(Me.lblADPeriodoTit)
        Me.SplitContainer4.Panel2.Controls.Add(Me.lblADEstatus)
        Me.SplitContainer4.Panel2.Controls.Add(Me.lblADEstatusTit)
        Me.SplitContainer4.Panel2.Controls.Add(Me.lblADFolio)
        Me.SplitContainer4.Panel2.Controls.Add(Me.lblADFolioTit)
        Me.SplitContainer4.Panel2.Controls.Add(Me.lblADFolioBSPLink)
        Me.SplitContainer4.Panel2.Controls.Add(Me.lblADFechaEmi)
        Me.SplitContainer4.Panel2.Controls.Add(Me.lblADFolioBSPLinkTit)
        Me.SplitContainer4.Panel2.Controls.Add(Me.lblADFechaEmiTit)
        Me.SplitContainer4.Panel2.Controls.Add(Me.lblADDatosInfo)
        Me.SplitContainer4.Size = New System.Drawing.Size(898, 654)
        Me.SplitContainer4.SplitterDistance = 403
        Me.SplitContainer4.TabIndex = 145
        '
        'txtADImpuestos
        '
        Me.txtADImpuestos.Location = New System.Drawing.Point(69, 492)
        Me.txtADImpuestos.Name = "txtADImpuestos"
        Me.txtADImpuestos.ReadOnly = True
        Me.txtADImpuestos.Size = New System.Drawing.Size(119, 20)
        Me.txtADImpuestos.TabIndex = 210
        Me.txtADImpuestos.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'txtADTotal
        '
        Me.txtADTotal.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtADTotal.Location = New System.Drawing.Point(200, 536)
        Me.txtADTotal.Name = "txtADTotal"
        Me.txtADTotal.ReadOnly = True
        Me.txtADTotal.Size = New System.Drawing.Size(100, 20)
        Me.txtADTotal.TabIndex = 209
        Me.txtADTotal.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'lblAdTotal
        '
        Me.lblAdTotal.AutoSize = True
        Me.lblAdTotal.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblAdTotal.Location = New System.Drawing.Point(197, 517)
        Me.lblAdTotal.Name = "lblAdTotal"
        Me.lblAdTotal.Size = New System.Drawing.Size(88, 14)
        Me.lblAdTotal.TabIndex = 208
        Me.lblAdTotal.Text = "TOTAL DEBITO:"
        '
        'txtADIvaCom
        '
        Me.txtADIvaCom.Location = New System.Drawing.Point(69, 536)
        Me.txtADIvaCom.Name = "txtADIvaCom"
        Me.txtADIvaCom.ReadOnly = True
        Me.txtADIvaCom.Size = New System.Drawing.Size(119, 20)
        Me.txtADIvaCom.TabIndex = 207
        Me.txtADIvaCom.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'lblADIvaCom
        '
        Me.lblADIvaCom.AutoSize = True
        Me.lblADIvaCom.Location = New System.Drawing.Point(4, 539)
        Me.lblADIvaCom.Name = "lblADIvaCom"
        Me.lblADIvaCom.Size = New System.Drawing.Size(61, 14)
        Me.lblADIvaCom.TabIndex = 206
        Me.lblADIvaCom.Text = "I.V.A. Com:"
        '
        'txtADComision
        '
        Me.txtADComision.Location = New System.Drawing.Point(69, 514)
        Me.txtADComision.Name = "txtADComision"
        Me.txtADComision.ReadOnly = True
        Me.txtADComision.Size = New System.Drawing.Size(119, 20)
        Me.txtADComision.TabIndex = 205
        Me.txtADComision.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'lblADComision
        '
        Me.lblADComision.AutoSize = True
        Me.lblADComision.Location = New System.Drawing.Point(4, 517)
        Me.lblADComision.Name = "lblADComision"
        Me.lblADComision.Size = New System.Drawing.Size(53, 14)
        Me.lblADComision.TabIndex = 204
        Me.lblADComision.Text = "Comisión:"
        '
        'lblADImpuestos
        '
        Me.lblADImpuestos.AutoSize = True
        Me.lblADImpuestos.Location = New System.Drawing.Point(4, 495)
        Me.lblADImpuestos.Name = "lblADImpuestos"
        Me.lblADImpuestos.Size = New System.Drawing.Size(59, 14)
        Me.lblADImpuestos.TabIndex = 203
        Me.lblADImpuestos.Text = "Impuestos:"
        '
        'txtADTarifa
        '
        Me.txtADTarifa.Location = New System.Drawing.Point(69, 470)
        Me.txtADTarifa.Name = "txtADTarifa"
        Me.txtADTarifa.ReadOnly = True
        Me.txtADTarifa.Size = New System.Drawing.Size(119, 20)
        Me.txtADTarifa.TabIndex = 202
        Me.txtADTarifa.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'lblADTarifa
        '
        Me.lblADTarifa.AutoSize = True
        Me.lblADTarifa.Location = New System.Drawing.Point(4, 473)
        Me.lblADTarifa.Name = "lblADTarifa"
        Me.lblADTarifa.Size = New System.Drawing.Size(38, 14)
        Me.lblADTarifa.TabIndex = 201
        Me.lblADTarifa.Text = "Tarifa:"
        '
        'lblADCalculos
        '
        Me.lblADCalculos.AutoSize = True
        Me.lblADCalculos.Location = New System.Drawing.Point(4, 340)
        Me.lblADCalculos.Name = "lblADCalculos"
        Me.lblADCalculos.Size = New System.Drawing.Size(51, 14)
        Me.lblADCalculos.TabIndex = 199
        Me.lblADCalculos.Text = "Cálculos:"
        '
        'fgADCalc
        '
        Me.fgADCalc.AllowDragging = C1.Win.C1FlexGrid.AllowDraggingEnum.Both
        Me.fgADCalc.BorderStyle = C1.Win.C1FlexGrid.Util.BaseControls.BorderStyleEnum.None
        Me.fgADCalc.ColumnInfo = resources.GetString("fgADCalc.ColumnInfo")
        Me.fgADCalc.KeyActionEnter = C1.Win.C1FlexGrid.KeyActionEnum.None
        Me.fgADCalc.KeyActionTab = C1.Win.C1FlexGrid.KeyActionEnum.MoveAcross
        Me.fgADCalc.Location = New System.Drawing.Point(7, 357)
        Me.fgADCalc.Name = "fgADCalc"
        Me.fgADCalc.Rows.DefaultSize = 17
        Me.fgADCalc.SelectionMode = C1.Win.C1FlexGrid.SelectionModeEnum.Row
        Me.fgADCalc.Size = New System.Drawing.Size(358, 103)
        Me.fgADCalc.Styles = New C1.Win.C1FlexGrid.CellStyleCollection(resources.GetString("fgADCalc.Styles"))
        Me.fgADCalc.TabIndex = 198
        '
        'cmbADIata
        '
        Me.cmbADIata.FormattingEnabled = True
        Me.cmbADIata.Location = New System.Drawing.Point(134, 25)
        Me.cmbADIata.Name = "cmbADIata"
        Me.cmbADIata.Size = New System.Drawing.Size(106, 22)
        Me.cmbADIata.TabIndex = 197
        '
        'lblADIata
        '
        Me.lblADIata.AutoSize = True
        Me.lblADIata.Location = New System.Drawing.Point(3, 29)
        Me.lblADIata.Name = "lblADIata"
    End Sub

End Class

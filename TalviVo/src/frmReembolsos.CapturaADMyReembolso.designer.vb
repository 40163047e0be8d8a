Partial Class frmReembolsos
    Inherits System.Windows.Forms.Form

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponentPart3()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmReembolsos))
        '
        'lblADIata
        '
        Me.lblADIata.Size = New System.Drawing.Size(34, 14)
        Me.lblADIata.TabIndex = 196
        Me.lblADIata.Text = "IATA:"
        '
        'txtADIdCte
        '
        Me.txtADIdCte.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.txtADIdCte.Location = New System.Drawing.Point(134, 73)
        Me.txtADIdCte.Name = "txtADIdCte"
        Me.txtADIdCte.Size = New System.Drawing.Size(146, 20)
        Me.txtADIdCte.TabIndex = 194
        '
        'lblADIdCte
        '
        Me.lblADIdCte.AutoSize = True
        Me.lblADIdCte.Location = New System.Drawing.Point(3, 76)
        Me.lblADIdCte.Name = "lblADIdCte"
        Me.lblADIdCte.Size = New System.Drawing.Size(53, 14)
        Me.lblADIdCte.TabIndex = 193
        Me.lblADIdCte.Text = "ID cliente:"
        '
        'lblADAgente
        '
        Me.lblADAgente.AutoSize = True
        Me.lblADAgente.Location = New System.Drawing.Point(4, 180)
        Me.lblADAgente.Name = "lblADAgente"
        Me.lblADAgente.Size = New System.Drawing.Size(130, 14)
        Me.lblADAgente.TabIndex = 192
        Me.lblADAgente.Text = "Agente a quien se debita:"
        '
        'txtADAgente
        '
        Me.txtADAgente.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.txtADAgente.Location = New System.Drawing.Point(134, 177)
        Me.txtADAgente.Name = "txtADAgente"
        Me.txtADAgente.Size = New System.Drawing.Size(231, 20)
        Me.txtADAgente.TabIndex = 191
        '
        'lblADBolDebito
        '
        Me.lblADBolDebito.AutoSize = True
        Me.lblADBolDebito.Location = New System.Drawing.Point(4, 201)
        Me.lblADBolDebito.Name = "lblADBolDebito"
        Me.lblADBolDebito.Size = New System.Drawing.Size(112, 14)
        Me.lblADBolDebito.TabIndex = 162
        Me.lblADBolDebito.Text = "Boleto(s) debitado(s):"
        '
        'fgADBol
        '
        Me.fgADBol.AllowDragging = C1.Win.C1FlexGrid.AllowDraggingEnum.Both
        Me.fgADBol.BorderStyle = C1.Win.C1FlexGrid.Util.BaseControls.BorderStyleEnum.None
        Me.fgADBol.ColumnInfo = resources.GetString("fgADBol.ColumnInfo")
        Me.fgADBol.KeyActionEnter = C1.Win.C1FlexGrid.KeyActionEnum.None
        Me.fgADBol.KeyActionTab = C1.Win.C1FlexGrid.KeyActionEnum.MoveAcross
        Me.fgADBol.Location = New System.Drawing.Point(7, 218)
        Me.fgADBol.Name = "fgADBol"
        Me.fgADBol.Rows.DefaultSize = 17
        Me.fgADBol.SelectionMode = C1.Win.C1FlexGrid.SelectionModeEnum.Row
        Me.fgADBol.Size = New System.Drawing.Size(358, 103)
        Me.fgADBol.Styles = New C1.Win.C1FlexGrid.CellStyleCollection(resources.GetString("fgADBol.Styles"))
        Me.fgADBol.TabIndex = 161
        '
        'ldlADDatosCaptura
        '
        Me.ldlADDatosCaptura.BackColor = System.Drawing.Color.FromArgb(CType(CType(77, Byte), Integer), CType(CType(103, Byte), Integer), CType(CType(162, Byte), Integer))
        Me.ldlADDatosCaptura.Dock = System.Windows.Forms.DockStyle.Top
        Me.ldlADDatosCaptura.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ldlADDatosCaptura.ForeColor = System.Drawing.Color.White
        Me.ldlADDatosCaptura.Location = New System.Drawing.Point(0, 0)
        Me.ldlADDatosCaptura.Name = "ldlADDatosCaptura"
        Me.ldlADDatosCaptura.Size = New System.Drawing.Size(400, 20)
        Me.ldlADDatosCaptura.TabIndex = 159
        Me.ldlADDatosCaptura.Text = "DATOS DE CAPTURA ADM"
        Me.ldlADDatosCaptura.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'txtADRazon
        '
        Me.txtADRazon.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.txtADRazon.Location = New System.Drawing.Point(134, 117)
        Me.txtADRazon.Multiline = True
        Me.txtADRazon.Name = "txtADRazon"
        Me.txtADRazon.ReadOnly = True
        Me.txtADRazon.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.txtADRazon.Size = New System.Drawing.Size(231, 58)
        Me.txtADRazon.TabIndex = 158
        '
        'lblADCodRazon
        '
        Me.lblADCodRazon.AutoSize = True
        Me.lblADCodRazon.Location = New System.Drawing.Point(4, 121)
        Me.lblADCodRazon.Name = "lblADCodRazon"
        Me.lblADCodRazon.Size = New System.Drawing.Size(90, 14)
        Me.lblADCodRazon.TabIndex = 156
        Me.lblADCodRazon.Text = "Razón del débito:"
        '
        'txtADPax
        '
        Me.txtADPax.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.txtADPax.Location = New System.Drawing.Point(134, 95)
        Me.txtADPax.Name = "txtADPax"
        Me.txtADPax.Size = New System.Drawing.Size(231, 20)
        Me.txtADPax.TabIndex = 155
        '
        'lblADPax
        '
        Me.lblADPax.AutoSize = True
        Me.lblADPax.Location = New System.Drawing.Point(3, 98)
        Me.lblADPax.Name = "lblADPax"
        Me.lblADPax.Size = New System.Drawing.Size(52, 14)
        Me.lblADPax.TabIndex = 154
        Me.lblADPax.Text = "Pasajero:"
        '
        'cmbADLa
        '
        Me.cmbADLa.FormattingEnabled = True
        Me.cmbADLa.Location = New System.Drawing.Point(134, 49)
        Me.cmbADLa.Name = "cmbADLa"
        Me.cmbADLa.Size = New System.Drawing.Size(231, 22)
        Me.cmbADLa.TabIndex = 153
        '
        'lblADLa
        '
        Me.lblADLa.AutoSize = True
        Me.lblADLa.Location = New System.Drawing.Point(3, 53)
        Me.lblADLa.Name = "lblADLa"
        Me.lblADLa.Size = New System.Drawing.Size(56, 14)
        Me.lblADLa.TabIndex = 152
        Me.lblADLa.Text = "Aerolínea:"
        '
        'cmbADDomInt
        '
        Me.cmbADDomInt.FormattingEnabled = True
        Me.cmbADDomInt.Items.AddRange(New Object() {"DOM", "INT"})
        Me.cmbADDomInt.Location = New System.Drawing.Point(294, 25)
        Me.cmbADDomInt.Name = "cmbADDomInt"
        Me.cmbADDomInt.Size = New System.Drawing.Size(71, 22)
        Me.cmbADDomInt.TabIndex = 151
        '
        'lblADDomInt
        '
        Me.lblADDomInt.AutoSize = True
        Me.lblADDomInt.Location = New System.Drawing.Point(246, 29)
        Me.lblADDomInt.Name = "lblADDomInt"
        Me.lblADDomInt.Size = New System.Drawing.Size(45, 14)
        Me.lblADDomInt.TabIndex = 150
        Me.lblADDomInt.Text = "Dom/Int:"
        '
        'Panel3
        '
        Me.Panel3.BackgroundImage = CType(resources.GetObject("Panel3.BackgroundImage"), System.Drawing.Image)
        Me.Panel3.Dock = System.Windows.Forms.DockStyle.Right
        Me.Panel3.Location = New System.Drawing.Point(400, 0)
        Me.Panel3.Name = "Panel3"
        Me.Panel3.Size = New System.Drawing.Size(3, 654)
        Me.Panel3.TabIndex = 160
        '
        'lblADPeriodo
        '
        Me.lblADPeriodo.AutoSize = True
        Me.lblADPeriodo.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblADPeriodo.Location = New System.Drawing.Point(97, 98)
        Me.lblADPeriodo.Name = "lblADPeriodo"
        Me.lblADPeriodo.Size = New System.Drawing.Size(0, 14)
        Me.lblADPeriodo.TabIndex = 170
        '
        'lblADPeriodoTit
        '
        Me.lblADPeriodoTit.AutoSize = True
        Me.lblADPeriodoTit.Location = New System.Drawing.Point(3, 98)
        Me.lblADPeriodoTit.Name = "lblADPeriodoTit"
        Me.lblADPeriodoTit.Size = New System.Drawing.Size(91, 14)
        Me.lblADPeriodoTit.TabIndex = 169
        Me.lblADPeriodoTit.Text = "Periodo inclusión:"
        '
        'lblADEstatus
        '
        Me.lblADEstatus.AutoSize = True
        Me.lblADEstatus.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblADEstatus.Location = New System.Drawing.Point(97, 121)
        Me.lblADEstatus.Name = "lblADEstatus"
        Me.lblADEstatus.Size = New System.Drawing.Size(0, 14)
        Me.lblADEstatus.TabIndex = 168
        '
        'lblADEstatusTit
        '
        Me.lblADEstatusTit.AutoSize = True
        Me.lblADEstatusTit.Location = New System.Drawing.Point(3, 121)
        Me.lblADEstatusTit.Name = "lblADEstatusTit"
        Me.lblADEstatusTit.Size = New System.Drawing.Size(46, 14)
        Me.lblADEstatusTit.TabIndex = 167
        Me.lblADEstatusTit.Text = "Estatus:"
        '
        'lblADFolio
        '
        Me.lblADFolio.AutoSize = True
        Me.lblADFolio.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblADFolio.Location = New System.Drawing.Point(97, 29)
        Me.lblADFolio.Name = "lblADFolio"
        Me.lblADFolio.Size = New System.Drawing.Size(0, 14)
        Me.lblADFolio.TabIndex = 166
        '
        'lblADFolioTit
        '
        Me.lblADFolioTit.AutoSize = True
        Me.lblADFolioTit.Location = New System.Drawing.Point(3, 29)
        Me.lblADFolioTit.Name = "lblADFolioTit"
        Me.lblADFolioTit.Size = New System.Drawing.Size(32, 14)
        Me.lblADFolioTit.TabIndex = 165
        Me.lblADFolioTit.Text = "Folio:"
        '
        'lblADFolioBSPLink
        '
        Me.lblADFolioBSPLink.AutoSize = True
        Me.lblADFolioBSPLink.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblADFolioBSPLink.Location = New System.Drawing.Point(97, 76)
        Me.lblADFolioBSPLink.Name = "lblADFolioBSPLink"
        Me.lblADFolioBSPLink.Size = New System.Drawing.Size(0, 14)
        Me.lblADFolioBSPLink.TabIndex = 164
        '
        'lblADFechaEmi
        '
        Me.lblADFechaEmi.AutoSize = True
        Me.lblADFechaEmi.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblADFechaEmi.Location = New System.Drawing.Point(97, 53)
        Me.lblADFechaEmi.Name = "lblADFechaEmi"
        Me.lblADFechaEmi.Size = New System.Drawing.Size(0, 14)
        Me.lblADFechaEmi.TabIndex = 163
        '
        'lblADFolioBSPLinkTit
        '
        Me.lblADFolioBSPLinkTit.AutoSize = True
        Me.lblADFolioBSPLinkTit.Location = New System.Drawing.Point(3, 76)
        Me.lblADFolioBSPLinkTit.Name = "lblADFolioBSPLinkTit"
        Me.lblADFolioBSPLinkTit.Size = New System.Drawing.Size(77, 14)
        Me.lblADFolioBSPLinkTit.TabIndex = 162
        Me.lblADFolioBSPLinkTit.Text = "Folio BSP Link:"
        '
        'lblADFechaEmiTit
        '
        Me.lblADFechaEmiTit.AutoSize = True
        Me.lblADFechaEmiTit.Location = New System.Drawing.Point(3, 53)
        Me.lblADFechaEmiTit.Name = "lblADFechaEmiTit"
        Me.lblADFechaEmiTit.Size = New System.Drawing.Size(79, 14)
        Me.lblADFechaEmiTit.TabIndex = 161
        Me.lblADFechaEmiTit.Text = "Fecha emisión:"
        '
        'lblADDatosInfo
        '
        Me.lblADDatosInfo.BackColor = System.Drawing.Color.FromArgb(CType(CType(77, Byte), Integer), CType(CType(103, Byte), Integer), CType(CType(162, Byte), Integer))
        Me.lblADDatosInfo.Dock = System.Windows.Forms.DockStyle.Top
        Me.lblADDatosInfo.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblADDatosInfo.ForeColor = System.Drawing.Color.White
        Me.lblADDatosInfo.Location = New System.Drawing.Point(0, 0)
        Me.lblADDatosInfo.Name = "lblADDatosInfo"
        Me.lblADDatosInfo.Size = New System.Drawing.Size(491, 20)
        Me.lblADDatosInfo.TabIndex = 160
        Me.lblADDatosInfo.Text = "DATOS INFORMATIVOS ADM"
        Me.lblADDatosInfo.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'pnlADBuscarBol
        '
        Me.pnlADBuscarBol.BackColor = System.Drawing.Color.LightGreen
        Me.pnlADBuscarBol.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.pnlADBuscarBol.Controls.Add(Me.btnADBuscarBol)
        Me.pnlADBuscarBol.Controls.Add(Me.txtADBuscarBol)
        Me.pnlADBuscarBol.Controls.Add(Me.lblADBuscarBol)
        Me.pnlADBuscarBol.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlADBuscarBol.Location = New System.Drawing.Point(0, 0)
        Me.pnlADBuscarBol.Name = "pnlADBuscarBol"
        Me.pnlADBuscarBol.Size = New System.Drawing.Size(898, 30)
        Me.pnlADBuscarBol.TabIndex = 144
        '
        'btnADBuscarBol
        '
        Me.btnADBuscarBol.Location = New System.Drawing.Point(204, 3)
        Me.btnADBuscarBol.Name = "btnADBuscarBol"
        Me.btnADBuscarBol.Size = New System.Drawing.Size(75, 22)
        Me.btnADBuscarBol.TabIndex = 2
        Me.btnADBuscarBol.Text = "Buscar"
        Me.btnADBuscarBol.UseVisualStyleBackColor = True
        '
        'txtADBuscarBol
        '
        Me.txtADBuscarBol.Location = New System.Drawing.Point(81, 4)
        Me.txtADBuscarBol.MaxLength = 10
        Me.txtADBuscarBol.Name = "txtADBuscarBol"
        Me.txtADBuscarBol.Size = New System.Drawing.Size(123, 20)
        Me.txtADBuscarBol.TabIndex = 1
        '
        'lblADBuscarBol
        '
        Me.lblADBuscarBol.AutoSize = True
        Me.lblADBuscarBol.Location = New System.Drawing.Point(3, 7)
        Me.lblADBuscarBol.Name = "lblADBuscarBol"
        Me.lblADBuscarBol.Size = New System.Drawing.Size(77, 14)
        Me.lblADBuscarBol.TabIndex = 0
        Me.lblADBuscarBol.Text = "Buscar boleto:"
        '
        'pnlMReemb
        '
        Me.pnlMReemb.Controls.Add(Me.SplitContainer1)
        Me.pnlMReemb.Controls.Add(Me.pnlCMBuscarBol)
        Me.pnlMReemb.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlMReemb.Location = New System.Drawing.Point(0, 25)
        Me.pnlMReemb.Name = "pnlMReemb"
        Me.pnlMReemb.Size = New System.Drawing.Size(898, 684)
        Me.pnlMReemb.TabIndex = 140
        '
        'SplitContainer1
        '
        Me.SplitContainer1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SplitContainer1.Location = New System.Drawing.Point(0, 30)
        Me.SplitContainer1.Name = "SplitContainer1"
        '
        'SplitContainer1.Panel1
        '
        Me.SplitContainer1.Panel1.Controls.Add(Me.txtCMMontoCom)
        Me.SplitContainer1.Panel1.Controls.Add(Me.cmbCMIata)
        Me.SplitContainer1.Panel1.Controls.Add(Me.lblCMIata)
        Me.SplitContainer1.Panel1.Controls.Add(Me.lblTarifaReemb)
        Me.SplitContainer1.Panel1.Controls.Add(Me.txtCMIdCte)
        Me.SplitContainer1.Panel1.Controls.Add(Me.lblCMIdCte)
        Me.SplitContainer1.Panel1.Controls.Add(Me.lblCMSolicita)
        Me.SplitContainer1.Panel1.Controls.Add(Me.txtCMSolicita)
        Me.SplitContainer1.Panel1.Controls.Add(Me.txtCMTotReemb)
        Me.SplitContainer1.Panel1.Controls.Add(Me.lblCMTotReemb)
        Me.SplitContainer1.Panel1.Controls.Add(Me.txtCMPenalidad)
        Me.SplitContainer1.Panel1.Controls.Add(Me.lblCMPenalidad)
        Me.SplitContainer1.Panel1.Controls.Add(Me.txtCMImpuestos)
        Me.SplitContainer1.Panel1.Controls.Add(Me.lblCMImpuestos)
        Me.SplitContainer1.Panel1.Controls.Add(Me.txtCMComision)
        Me.SplitContainer1.Panel1.Controls.Add(Me.lblCMComision)
        Me.SplitContainer1.Panel1.Controls.Add(Me.txtCMTarifaReemb)
        Me.SplitContainer1.Panel1.Controls.Add(Me.txtCMTarifaUsada)
        Me.SplitContainer1.Panel1.Controls.Add(Me.lblCMTarifaReemb)
        Me.SplitContainer1.Panel1.Controls.Add(Me.txtCMTarifa)
        Me.SplitContainer1.Panel1.Controls.Add(Me.lblCMTotTarifa)
        Me.SplitContainer1.Panel1.Controls.Add(Me.cmbCMTipReemb)
        Me.SplitContainer1.Panel1.Controls.Add(Me.lblCMTipReemb)
        Me.SplitContainer1.Panel1.Controls.Add(Me.lblCMTotCredCont)
        Me.SplitContainer1.Panel1.Controls.Add(Me.txtCMTotCredCont)
        Me.SplitContainer1.Panel1.Controls.Add(Me.txtCMContado)
        Me.SplitContainer1.Panel1.Controls.Add(Me.txtCMCredDos)
        Me.SplitContainer1.Panel1.Controls.Add(Me.txtCMCredUno)
        Me.SplitContainer1.Panel1.Controls.Add(Me.txtCMNumTcDos)
        Me.SplitContainer1.Panel1.Controls.Add(Me.cmbCMTipoTcDos)
        Me.SplitContainer1.Panel1.Controls.Add(Me.txtCMNumTcUno)
        Me.SplitContainer1.Panel1.Controls.Add(Me.cmbCMTipoTcUno)
        Me.SplitContainer1.Panel1.Controls.Add(Me.chbCMTc)
        Me.SplitContainer1.Panel1.Controls.Add(Me.chbCMContado)
        Me.SplitContainer1.Panel1.Controls.Add(Me.lblCMBolReemb)
        Me.SplitContainer1.Panel1.Controls.Add(Me.fgCMBol)
        Me.SplitContainer1.Panel1.Controls.Add(Me.lblCMDatosCaptura)
        Me.SplitContainer1.Panel1.Controls.Add(Me.txtCMOtroMotivo)
        Me.SplitContainer1.Panel1.Controls.Add(Me.lblCMMotivo)
        Me.SplitContainer1.Panel1.Controls.Add(Me.txtCMPax)
        Me.SplitContainer1.Panel1.Controls.Add(Me.lblCMPax)
        Me.SplitContainer1.Panel1.Controls.Add(Me.cmbCMLa)
        Me.SplitContainer1.Panel1.Controls.Add(Me.lblCMLa)
        Me.SplitContainer1.Panel1.Controls.Add(Me.cmbCMDomInt)
        Me.SplitContainer1.Panel1.Controls.Add(Me.lblCMDomInt)
        Me.SplitContainer1.Panel1.Controls.Add(Me.pnlSeparador)
        '
        'SplitContainer1.Panel2
        '
        Me.SplitContainer1.Panel2.Controls.Add(Me.lblCMPeriodo)
        Me.SplitContainer1.Panel2.Controls.Add(Me.lblCMPeriodoTit)
        Me.SplitContainer1.Panel2.Controls.Add(Me.cmbCMEstatus)
        Me.SplitContainer1.Panel2.Controls.Add(Me.lblCMEstatusTit)
        Me.SplitContainer1.Panel2.Controls.Add(Me.lblFolio)
        Me.SplitContainer1.Panel2.Controls.Add(Me.lblFolioTit)
        Me.SplitContainer1.Panel2.Controls.Add(Me.lblCMFolioBSPLink)
        Me.SplitContainer1.Panel2.Controls.Add(Me.lblCMFechaEmi)
        Me.SplitContainer1.Panel2.Controls.Add(Me.lblCMFolioBSPLinkTit)
        Me.SplitContainer1.Panel2.Controls.Add(Me.lblCMFechaEmiTit)
        Me.SplitContainer1.Panel2.Controls.Add(Me.lblCMDatosInfo)
        Me.SplitContainer1.Size = New System.Drawing.Size(898, 654)
        Me.SplitContainer1.SplitterDistance = 403
        Me.SplitContainer1.TabIndex = 143
        '
        'txtCMMontoCom
        '
        Me.txtCMMontoCom.Location = New System.Drawing.Point(175, 507)
        Me.txtCMMontoCom.Name = "txtCMMontoCom"
        Me.txtCMMontoCom.Size = New System.Drawing.Size(78, 20)
        Me.txtCMMontoCom.TabIndex = 198
        Me.txtCMMontoCom.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'cmbCMIata
        '
        Me.cmbCMIata.FormattingEnabled = True
        Me.cmbCMIata.Location = New System.Drawing.Point(134, 25)
        Me.cmbCMIata.Name = "cmbCMIata"
        Me.cmbCMIata.Size = New System.Drawing.Size(106, 22)
        Me.cmbCMIata.TabIndex = 197
        '
        'lblCMIata
        '
        Me.lblCMIata.AutoSize = True
        Me.lblCMIata.Location = New System.Drawing.Point(3, 29)
        Me.lblCMIata.Name = "lblCMIata"
        Me.lblCMIata.Size = New System.Drawing.Size(34, 14)
        Me.lblCMIata.TabIndex = 196
        Me.lblCMIata.Text = "IATA:"
        '
        'lblTarifaReemb
        '
        Me.lblTarifaReemb.AutoSize = True
        Me.lblTarifaReemb.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTarifaReemb.Location = New System.Drawing.Point(262, 466)
        Me.lblTarifaReemb.Name = "lblTarifaReemb"
        Me.lblTarifaReemb.Size = New System.Drawing.Size(105, 14)
        Me.lblTarifaReemb.TabIndex = 195
        Me.lblTarifaReemb.Text = "Tarifa reembolso:"
        '
        'txtCMIdCte
        '
        Me.txtCMIdCte.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.txtCMIdCte.Location = New System.Drawing.Point(134, 73)
        Me.txtCMIdCte.Name = "txtCMIdCte"
        Me.txtCMIdCte.Size = New System.Drawing.Size(146, 20)
        Me.txtCMIdCte.TabIndex = 194
        '
        'lblCMIdCte
        '
        Me.lblCMIdCte.AutoSize = True
        Me.lblCMIdCte.Location = New System.Drawing.Point(3, 76)
        Me.lblCMIdCte.Name = "lblCMIdCte"
        Me.lblCMIdCte.Size = New System.Drawing.Size(53, 14)
        Me.lblCMIdCte.TabIndex = 193
        Me.lblCMIdCte.Text = "ID cliente:"
        '
        'lblCMSolicita
        '
        Me.lblCMSolicita.AutoSize = True
        Me.lblCMSolicita.Location = New System.Drawing.Point(4, 180)
        Me.lblCMSolicita.Name = "lblCMSolicita"
        Me.lblCMSolicita.Size = New System.Drawing.Size(74, 14)
        Me.lblCMSolicita.TabIndex = 192
        Me.lblCMSolicita.Text = "Quien solicita:"
        '
        'txtCMSolicita
        '
        Me.txtCMSolicita.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.txtCMSolicita.Location = New System.Drawing.Point(134, 177)
        Me.txtCMSolicita.Name = "txtCMSolicita"
        Me.txtCMSolicita.Size = New System.Drawing.Size(231, 20)
        Me.txtCMSolicita.TabIndex = 191
        '
        'txtCMTotReemb
        '
        Me.txtCMTotReemb.Location = New System.Drawing.Point(265, 551)
        Me.txtCMTotReemb.Name = "txtCMTotReemb"
        Me.txtCMTotReemb.ReadOnly = True
        Me.txtCMTotReemb.Size = New System.Drawing.Size(100, 20)
        Me.txtCMTotReemb.TabIndex = 190
        Me.txtCMTotReemb.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'lblCMTotReemb
        '
        Me.lblCMTotReemb.AutoSize = True
        Me.lblCMTotReemb.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblCMTotReemb.Location = New System.Drawing.Point(262, 532)
        Me.lblCMTotReemb.Name = "lblCMTotReemb"
        Me.lblCMTotReemb.Size = New System.Drawing.Size(47, 14)
        Me.lblCMTotReemb.TabIndex = 189
        Me.lblCMTotReemb.Text = "TOTAL:"
        '
        'txtCMPenalidad
        '
        Me.txtCMPenalidad.Location = New System.Drawing.Point(134, 551)
        Me.txtCMPenalidad.Name = "txtCMPenalidad"
        Me.txtCMPenalidad.Size = New System.Drawing.Size(119, 20)
        Me.txtCMPenalidad.TabIndex = 188
        Me.txtCMPenalidad.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'lblCMPenalidad
        '
        Me.lblCMPenalidad.AutoSize = True
        Me.lblCMPenalidad.Location = New System.Drawing.Point(4, 554)
        Me.lblCMPenalidad.Name = "lblCMPenalidad"
        Me.lblCMPenalidad.Size = New System.Drawing.Size(56, 14)
        Me.lblCMPenalidad.TabIndex = 187
        Me.lblCMPenalidad.Text = "Penalidad:"
        '
        'txtCMImpuestos
        '
        Me.txtCMImpuestos.Location = New System.Drawing.Point(134, 529)
        Me.txtCMImpuestos.Name = "txtCMImpuestos"
        Me.txtCMImpuestos.Size = New System.Drawing.Size(119, 20)
        Me.txtCMImpuestos.TabIndex = 186
        Me.txtCMImpuestos.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'lblCMImpuestos
        '
        Me.lblCMImpuestos.AutoSize = True
        Me.lblCMImpuestos.Location = New System.Drawing.Point(4, 532)
        Me.lblCMImpuestos.Name = "lblCMImpuestos"
        Me.lblCMImpuestos.Size = New System.Drawing.Size(59, 14)
        Me.lblCMImpuestos.TabIndex = 185
        Me.lblCMImpuestos.Text = "Impuestos:"
        '
        'txtCMComision
        '
        Me.txtCMComision.Location = New System.Drawing.Point(134, 507)
        Me.txtCMComision.Name = "txtCMComision"
        Me.txtCMComision.Size = New System.Drawing.Size(40, 20)
        Me.txtCMComision.TabIndex = 182
        Me.txtCMComision.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'lblCMComision
        '
        Me.lblCMComision.AutoSize = True
        Me.lblCMComision.Location = New System.Drawing.Point(4, 510)
        Me.lblCMComision.Name = "lblCMComision"
        Me.lblCMComision.Size = New System.Drawing.Size(53, 14)
        Me.lblCMComision.TabIndex = 181
        Me.lblCMComision.Text = "Comisión:"
        '
        'txtCMTarifaReemb
        '
        Me.txtCMTarifaReemb.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtCMTarifaReemb.Location = New System.Drawing.Point(265, 485)
        Me.txtCMTarifaReemb.Name = "txtCMTarifaReemb"
        Me.txtCMTarifaReemb.ReadOnly = True
        Me.txtCMTarifaReemb.Size = New System.Drawing.Size(100, 20)
        Me.txtCMTarifaReemb.TabIndex = 180
        Me.txtCMTarifaReemb.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'txtCMTarifaUsada
        '
        Me.txtCMTarifaUsada.Enabled = False
        Me.txtCMTarifaUsada.Location = New System.Drawing.Point(134, 485)
        Me.txtCMTarifaUsada.Name = "txtCMTarifaUsada"
        Me.txtCMTarifaUsada.Size = New System.Drawing.Size(119, 20)
        Me.txtCMTarifaUsada.TabIndex = 179
        Me.txtCMTarifaUsada.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'lblCMTarifaReemb
        '
        Me.lblCMTarifaReemb.AutoSize = True
        Me.lblCMTarifaReemb.Location = New System.Drawing.Point(4, 488)
        Me.lblCMTarifaReemb.Name = "lblCMTarifaReemb"
        Me.lblCMTarifaReemb.Size = New System.Drawing.Size(71, 14)
        Me.lblCMTarifaReemb.TabIndex = 178
        Me.lblCMTarifaReemb.Text = "Tarifa usada:"
        '
        'txtCMTarifa
        '
        Me.txtCMTarifa.Location = New System.Drawing.Point(134, 463)
        Me.txtCMTarifa.Name = "txtCMTarifa"
        Me.txtCMTarifa.Size = New System.Drawing.Size(119, 20)
        Me.txtCMTarifa.TabIndex = 177
        Me.txtCMTarifa.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'lblCMTotTarifa
        '
        Me.lblCMTotTarifa.AutoSize = True
        Me.lblCMTotTarifa.Location = New System.Drawing.Point(4, 466)
        Me.lblCMTotTarifa.Name = "lblCMTotTarifa"
        Me.lblCMTotTarifa.Size = New System.Drawing.Size(38, 14)
        Me.lblCMTotTarifa.TabIndex = 176
        Me.lblCMTotTarifa.Text = "Tarifa:"
        '
        'cmbCMTipReemb
        '
        Me.cmbCMTipReemb.FormattingEnabled = True
        Me.cmbCMTipReemb.Items.AddRange(New Object() {"TOTAL", "PARCIAL"})
        Me.cmbCMTipReemb.Location = New System.Drawing.Point(134, 439)
        Me.cmbCMTipReemb.Name = "cmbCMTipReemb"
        Me.cmbCMTipReemb.Size = New System.Drawing.Size(231, 22)
        Me.cmbCMTipReemb.TabIndex = 175
        Me.cmbCMTipReemb.Text = "TOTAL"
        '
        'lblCMTipReemb
        '
        Me.lblCMTipReemb.AutoSize = True
        Me.lblCMTipReemb.Location = New System.Drawing.Point(4, 443)
        Me.lblCMTipReemb.Name = "lblCMTipReemb"
        Me.lblCMTipReemb.Size = New System.Drawing.Size(83, 14)
        Me.lblCMTipReemb.TabIndex = 174
        Me.lblCMTipReemb.Text = "Tipo reembolso:"
        '
        'lblCMTotCredCont
        '
        Me.lblCMTotCredCont.AutoSize = True
        Me.lblCMTotCredCont.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblCMTotCredCont.Location = New System.Drawing.Point(165, 415)
        Me.lblCMTotCredCont.Name = "lblCMTotCredCont"
        Me.lblCMTotCredCont.Size = New System.Drawing.Size(97, 14)
        Me.lblCMTotCredCont.TabIndex = 173
        Me.lblCMTotCredCont.Text = "CONTADO + TDC:"
        '
        'txtCMTotCredCont
        '
        Me.txtCMTotCredCont.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtCMTotCredCont.Location = New System.Drawing.Point(265, 412)
        Me.txtCMTotCredCont.Name = "txtCMTotCredCont"
        Me.txtCMTotCredCont.ReadOnly = True
        Me.txtCMTotCredCont.Size = New System.Drawing.Size(100, 20)
        Me.txtCMTotCredCont.TabIndex = 172
        Me.txtCMTotCredCont.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'txtCMContado
        '
        Me.txtCMContado.Enabled = False
        Me.txtCMContado.Location = New System.Drawing.Point(265, 324)
        Me.txtCMContado.Name = "txtCMContado"
        Me.txtCMContado.Size = New System.Drawing.Size(100, 20)
        Me.txtCMContado.TabIndex = 171
        Me.txtCMContado.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'txtCMCredDos
        '
        Me.txtCMCredDos.Enabled = False
        Me.txtCMCredDos.Location = New System.Drawing.Point(265, 388)
        Me.txtCMCredDos.Name = "txtCMCredDos"
        Me.txtCMCredDos.Size = New System.Drawing.Size(100, 20)
        Me.txtCMCredDos.TabIndex = 170
        Me.txtCMCredDos.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'txtCMCredUno
        '
        Me.txtCMCredUno.Enabled = False
        Me.txtCMCredUno.Location = New System.Drawing.Point(265, 365)
        Me.txtCMCredUno.Name = "txtCMCredUno"
        Me.txtCMCredUno.Size = New System.Drawing.Size(100, 20)
        Me.txtCMCredUno.TabIndex = 169
        Me.txtCMCredUno.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'txtCMNumTcDos
        '
        Me.txtCMNumTcDos.Enabled = False
        Me.txtCMNumTcDos.Location = New System.Drawing.Point(59, 388)
        Me.txtCMNumTcDos.Name = "txtCMNumTcDos"
        Me.txtCMNumTcDos.Size = New System.Drawing.Size(204, 20)
        Me.txtCMNumTcDos.TabIndex = 168
        '
        'cmbCMTipoTcDos
        '
        Me.cmbCMTipoTcDos.Enabled = False
        Me.cmbCMTipoTcDos.FormattingEnabled = True
        Me.cmbCMTipoTcDos.Items.AddRange(New Object() {"AX", "DC", "MC", "TP", "VI"})
        Me.cmbCMTipoTcDos.Location = New System.Drawing.Point(7, 386)
        Me.cmbCMTipoTcDos.Name = "cmbCMTipoTcDos"
        Me.cmbCMTipoTcDos.Size = New System.Drawing.Size(51, 22)
        Me.cmbCMTipoTcDos.TabIndex = 167
        '
        'txtCMNumTcUno
        '
        Me.txtCMNumTcUno.Enabled = False
        Me.txtCMNumTcUno.Location = New System.Drawing.Point(59, 365)
        Me.txtCMNumTcUno.Name = "txtCMNumTcUno"
        Me.txtCMNumTcUno.Size = New System.Drawing.Size(204, 20)
        Me.txtCMNumTcUno.TabIndex = 166
        '
        'cmbCMTipoTcUno
        '
        Me.cmbCMTipoTcUno.Enabled = False
        Me.cmbCMTipoTcUno.FormattingEnabled = True
        Me.cmbCMTipoTcUno.Items.AddRange(New Object() {"AX", "DC", "MC", "TP", "VI"})
        Me.cmbCMTipoTcUno.Location = New System.Drawing.Point(7, 363)
        Me.cmbCMTipoTcUno.Name = "cmbCMTipoTcUno"
        Me.cmbCMTipoTcUno.Size = New System.Drawing.Size(51, 22)
        Me.cmbCMTipoTcUno.TabIndex = 165
        '
        'chbCMTc
        '
        Me.chbCMTc.AutoSize = True
        Me.chbCMTc.Location = New System.Drawing.Point(7, 346)
        Me.chbCMTc.Name = "chbCMTc"
        Me.chbCMTc.Size = New System.Drawing.Size(83, 18)
        Me.chbCMTc.TabIndex = 164
        Me.chbCMTc.Text = "Pago con tc"
        Me.chbCMTc.UseVisualStyleBackColor = True
        '
        'chbCMContado
        '
        Me.chbCMContado.AutoSize = True
        Me.chbCMContado.Location = New System.Drawing.Point(7, 325)
        Me.chbCMContado.Name = "chbCMContado"
        Me.chbCMContado.Size = New System.Drawing.Size(107, 18)
        Me.chbCMContado.TabIndex = 163
        Me.chbCMContado.Text = "Pago de contado"
        Me.chbCMContado.UseVisualStyleBackColor = True
        '
        'lblCMBolReemb
        '
        Me.lblCMBolReemb.AutoSize = True
        Me.lblCMBolReemb.Location = New System.Drawing.Point(4, 201)
        Me.lblCMBolReemb.Name = "lblCMBolReemb"
        Me.lblCMBolReemb.Size = New System.Drawing.Size(106, 14)
        Me.lblCMBolReemb.TabIndex = 162
        Me.lblCMBolReemb.Text = "Boleto a reembolsar:"
        '
        'fgCMBol
        '
        Me.fgCMBol.AllowDragging = C1.Win.C1FlexGrid.AllowDraggingEnum.Both
        Me.fgCMBol.BorderStyle = C1.Win.C1FlexGrid.Util.BaseControls.BorderStyleEnum.None
        Me.fgCMBol.ColumnInfo = resources.GetString("fgCMBol.ColumnInfo")
        Me.fgCMBol.KeyActionEnter = C1.Win.C1FlexGrid.KeyActionEnum.None
        Me.fgCMBol.KeyActionTab = C1.Win.C1FlexGrid.KeyActionEnum.MoveAcross
        Me.fgCMBol.Location = New System.Drawing.Point(7, 218)
        Me.fgCMBol.Name = "fgCMBol"
        Me.fgCMBol.Rows.DefaultSize = 17
        Me.fgCMBol.SelectionMode = C1.Win.C1FlexGrid.SelectionModeEnum.Row
        Me.fgCMBol.Size = New System.Drawing.Size(358, 103)
        Me.fgCMBol.Styles = New C1.Win.C1FlexGrid.CellStyleCollection(resources.GetString("fgCMBol.Styles"))
        Me.fgCMBol.TabIndex = 161
        '
        'lblCMDatosCaptura
        '
        Me.lblCMDatosCaptura.BackColor = System.Drawing.Color.FromArgb(CType(CType(77, Byte), Integer), CType(CType(103, Byte), Integer), CType(CType(162, Byte), Integer))
        Me.lblCMDatosCaptura.Dock = System.Windows.Forms.DockStyle.Top
        Me.lblCMDatosCaptura.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblCMDatosCaptura.ForeColor = System.Drawing.Color.White
        Me.lblCMDatosCaptura.Location = New System.Drawing.Point(0, 0)
        Me.lblCMDatosCaptura.Name = "lblCMDatosCaptura"
        Me.lblCMDatosCaptura.Size = New System.Drawing.Size(400, 20)
        Me.lblCMDatosCaptura.TabIndex = 159
        Me.lblCMDatosCaptura.Text = "DATOS DE CAPTURA REEMBOLSO"
        Me.lblCMDatosCaptura.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'txtCMOtroMotivo
        '
        Me.txtCMOtroMotivo.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.txtCMOtroMotivo.Location = New System.Drawing.Point(134, 117)
        Me.txtCMOtroMotivo.Multiline = True
        Me.txtCMOtroMotivo.Name = "txtCMOtroMotivo"
        Me.txtCMOtroMotivo.ReadOnly = True
        Me.txtCMOtroMotivo.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.txtCMOtroMotivo.Size = New System.Drawing.Size(231, 58)
        Me.txtCMOtroMotivo.TabIndex = 158
        '
        'lblCMMotivo
        '
        Me.lblCMMotivo.AutoSize = True
        Me.lblCMMotivo.Location = New System.Drawing.Point(4, 121)
        Me.lblCMMotivo.Name = "lblCMMotivo"
        Me.lblCMMotivo.Size = New System.Drawing.Size(111, 14)
        Me.lblCMMotivo.TabIndex = 156
        Me.lblCMMotivo.Text = "Razón del reembolso:"
        '
        'txtCMPax
        '
        Me.txtCMPax.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.txtCMPax.Location = New System.Drawing.Point(134, 95)
        Me.txtCMPax.Name = "txtCMPax"
        Me.txtCMPax.Size = New System.Drawing.Size(231, 20)
        Me.txtCMPax.TabIndex = 155
        '
        'lblCMPax
        '
        Me.lblCMPax.AutoSize = True
        Me.lblCMPax.Location = New System.Drawing.Point(3, 98)
        Me.lblCMPax.Name = "lblCMPax"
        Me.lblCMPax.Size = New System.Drawing.Size(52, 14)
        Me.lblCMPax.TabIndex = 154
        Me.lblCMPax.Text = "Pasajero:"
        '
        'cmbCMLa
        '
        Me.cmbCMLa.FormattingEnabled = True
        Me.cmbCMLa.Location = New System.Drawing.Point(134, 49)
        Me.cmbCMLa.Name = "cmbCMLa"
        Me.cmbCMLa.Size = New System.Drawing.Size(231, 22)
        Me.cmbCMLa.TabIndex = 153
        '
        'lblCMLa
        '
        Me.lblCMLa.AutoSize = True
        Me.lblCMLa.Location = New System.Drawing.Point(3, 53)
        Me.lblCMLa.Name = "lblCMLa"
        Me.lblCMLa.Size = New System.Drawing.Size(56, 14)
        Me.lblCMLa.TabIndex = 152
        Me.lblCMLa.Text = "Aerolínea:"
        '
        'cmbCMDomInt
        '
        Me.cmbCMDomInt.FormattingEnabled = True
        Me.cmbCMDomInt.Items.AddRange(New Object() {"DOM", "INT"})
        Me.cmbCMDomInt.Location = New System.Drawing.Point(294, 25)
        Me.cmbCMDomInt.Name = "cmbCMDomInt"
        Me.cmbCMDomInt.Size = New System.Drawing.Size(71, 22)
        Me.cmbCMDomInt.TabIndex = 151
        '
        'lblCMDomInt
        '
        Me.lblCMDomInt.AutoSize = True
        Me.lblCMDomInt.Location = New System.Drawing.Point(246, 29)
        Me.lblCMDomInt.Name = "lblCMDomInt"
        Me.lblCMDomInt.Size = New System.Drawing.Size(45, 14)
        Me.lblCMDomInt.TabIndex = 150
        Me.lblCMDomInt.Text = "Dom/Int:"
        '
        'pnlSeparador
        '
        Me.pnlSeparador.BackgroundImage = CType(resources.GetObject("pnlSeparador.BackgroundImage"), System.Drawing.Image)
        Me.pnlSeparador.Dock = System.Windows.Forms.DockStyle.Right
        Me.pnlSeparador.Location = New System.Drawing.Point(400, 0)
        Me.pnlSeparador.Name = "pnlSeparador"
        Me.pnlSeparador.Size = New System.Drawing.Size(3, 654)
        Me.pnlSeparador.TabIndex = 160
        '
        'lblCMPeriodo
        '
        Me.lblCMPeriodo.AutoSize = True
        Me.lblCMPeriodo.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblCMPeriodo.Location = New System.Drawing.Point(97, 98)
        Me.lblCMPeriodo.Name = "lblCMPeriodo"
        Me.lblCMPeriodo.Size = New System.Drawing.Size(0, 14)
        Me.lblCMPeriodo.TabIndex = 172
        '
        'lblCMPeriodoTit
        '
        Me.lblCMPeriodoTit.AutoSize = True
        Me.lblCMPeriodoTit.Location = New System.Drawing.Point(3, 98)
        Me.lblCMPeriodoTit.Name = "lblCMPeriodoTit"
        Me.lblCMPeriodoTit.Size = New System.Drawing.Size(91, 14)
        Me.lblCMPeriodoTit.TabIndex = 171
        Me.lblCMPeriodoTit.Text = "Periodo inclusión:"
        '
        'cmbCMEstatus
        '
        Me.cmbCMEstatus.FormattingEnabled = True
        Me.cmbCMEstatus.Items.AddRange(New Object() {"PENDIENTE", "BAJO INVESTIGACION", "MODIFICADO", "RECHAZADO", "APLICADO"})
        Me.cmbCMEstatus.Location = New System.Drawing.Point(97, 117)
        Me.cmbCMEstatus.Name = "cmbCMEstatus"
        Me.cmbCMEstatus.Size = New System.Drawing.Size(143, 22)
        Me.cmbCMEstatus.TabIndex = 169
        '
        'lblCMEstatusTit
        '
        Me.lblCMEstatusTit.AutoSize = True
        Me.lblCMEstatusTit.Location = New System.Drawing.Point(3, 121)
        Me.lblCMEstatusTit.Name = "lblCMEstatusTit"
        Me.lblCMEstatusTit.Size = New System.Drawing.Size(46, 14)
        Me.lblCMEstatusTit.TabIndex = 167
        Me.lblCMEstatusTit.Text = "Estatus:"
        '
        'lblFolio
        '
        Me.lblFolio.AutoSize = True
        Me.lblFolio.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblFolio.Location = New System.Drawing.Point(97, 29)
        Me.lblFolio.Name = "lblFolio"
        Me.lblFolio.Size = New System.Drawing.Size(0, 14)
        Me.lblFolio.TabIndex = 166
        '
        'lblFolioTit
        '
        Me.lblFolioTit.AutoSize = True
        Me.lblFolioTit.Location = New System.Drawing.Point(3, 29)
        Me.lblFolioTit.Name = "lblFolioTit"
        Me.lblFolioTit.Size = New System.Drawing.Size(32, 14)
        Me.lblFolioTit.TabIndex = 165
        Me.lblFolioTit.Text = "Folio:"
        '
        'lblCMFolioBSPLink
        '
        Me.lblCMFolioBSPLink.AutoSize = True
        Me.lblCMFolioBSPLink.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblCMFolioBSPLink.Location = New System.Drawing.Point(97, 76)
        Me.lblCMFolioBSPLink.Name = "lblCMFolioBSPLink"
        Me.lblCMFolioBSPLink.Size = New System.Drawing.Size(0, 14)
        Me.lblCMFolioBSPLink.TabIndex = 164
        '
        'lblCMFechaEmi
        '
        Me.lblCMFechaEmi.AutoSize = True
        Me.lblCMFechaEmi.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblCMFechaEmi.Location = New System.Drawing.Point(97, 53)
        Me.lblCMFechaEmi.Name = "lblCMFechaEmi"
        Me.lblCMFechaEmi.Size = New System.Drawing.Size(0, 14)
        Me.lblCMFechaEmi.TabIndex = 163
        '
        'lblCMFolioBSPLinkTit
        '
        Me.lblCMFolioBSPLinkTit.AutoSize = True
        Me.lblCMFolioBSPLinkTit.Location = New System.Drawing.Point(3, 76)
        Me.lblCMFolioBSPLinkTit.Name = "lblCMFolioBSPLinkTit"
        Me.lblCMFolioBSPLinkTit.Size = New System.Drawing.Size(77, 14)
        Me.lblCMFolioBSPLinkTit.TabIndex = 162
        Me.lblCMFolioBSPLinkTit.Text = "Folio BSP Link:"
        '
        'lblCMFechaEmiTit
        '
        Me.lblCMFechaEmiTit.AutoSize = True
        Me.lblCMFechaEmiTit.Location = New System.Drawing.Point(3, 53)
        Me.lblCMFechaEmiTit.Name = "lblCMFechaEmiTit"
        Me.lblCMFechaEmiTit.Size = New System.Drawing.Size(79, 14)
        Me.lblCMFechaEmiTit.TabIndex = 161
        Me.lblCMFechaEmiTit.Text = "Fecha emisión:"
        '
        'lblCMDatosInfo
        '
        Me.lblCMDatosInfo.BackColor = System.Drawing.Color.FromArgb(CType(CType(77, Byte), Integer), CType(CType(103, Byte), Integer), CType(CType(162, Byte), Integer))
        Me.lblCMDatosInfo.Dock = System.Windows.Forms.DockStyle.Top
        Me.lblCMDatosInfo.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblCMDatosInfo.ForeColor = System.Drawing.Color.White
        Me.lblCMDatosInfo.Location = New System.Drawing.Point(0, 0)
        Me.lblCMDatosInfo.Name = "lblCMDatosInfo"
        Me.lblCMDatosInfo.Size = New System.Drawing.Size(491, 20)
        Me.lblCMDatosInfo.TabIndex = 160
        Me.lblCMDatosInfo.Text = "DATOS INFORMATIVOS REEMBOLSO"
        Me.lblCMDatosInfo.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'pnlCMBuscarBol
        '
        Me.pnlCMBuscarBol.BackColor = System.Drawing.Color.LightGreen
        Me.pnlCMBuscarBol.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.pnlCMBuscarBol.Controls.Add(Me.btnCMBuscarBol)
        Me.pnlCMBuscarBol.Controls.Add(Me.txtCMBuscarBol)
        Me.pnlCMBuscarBol.Controls.Add(Me.lblCMBuscarBol)
        Me.pnlCMBuscarBol.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlCMBuscarBol.Location = New System.Drawing.Point(0, 0)
        Me.pnlCMBuscarBol.Name = "pnlCMBuscarBol"
        Me.pnlCMBuscarBol.Size = New System.Drawing.Size(898, 30)
        Me.pnlCMBuscarBol.TabIndex = 142
        '
        'btnCMBuscarBol
        '
        Me.btnCMBuscarBol.Location = New System.Drawing.Point(204, 3)
        Me.btnCMBuscarBol.Name = "btnCMBuscarBol"
        Me.btnCMBuscarBol.Size = New System.Drawing.Size(75, 22)
        Me.btnCMBuscarBol.TabIndex = 2
        Me.btnCMBuscarBol.Text = "Buscar"
        Me.btnCMBuscarBol.UseVisualStyleBackColor = True
        '
        'txtCMBuscarBol
        '
        Me.txtCMBuscarBol.Location = New System.Drawing.Point(81, 4)
        Me.txtCMBuscarBol.MaxLength = 10
        Me.txtCMBuscarBol.Name = "txtCMBuscarBol"
        Me.txtCMBuscarBol.Size = New System.Drawing.Size(123, 20)
        Me.txtCMBuscarBol.TabIndex = 1
        '
        'lblCMBuscarBol
        '
        Me.lblCMBuscarBol.AutoSize = True
        Me.lblCMBuscarBol.Location = New System.Drawing.Point(3, 7)
        Me.lblCMBuscarBol.Name = "lblCMBuscarBol"
        Me.lblCMBuscarBol.Size = New System.Drawing.Size(77, 14)
        Me.lblCMBuscarBol.TabIndex = 0
        Me.lblCMBuscarBol.Text = "Buscar boleto:"
        '
        'tsManual
        '
        Me.tsManual.BackgroundImage = CType(resources.GetObject("tsManual.BackgroundImage"), System.Drawing.Image)
        Me.tsManual.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.tsManual.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tslManual, Me.ToolStripSeparator2, Me.tsbNuevo, Me.tsbGuardarCerrar, Me.ToolStripSeparator6, Me.tsbMRegresar})
        Me.tsManual.Location = New System.Drawing.Point(0, 0)
        Me.tsManual.Name = "tsManual"
        Me.tsManual.Size = New System.Drawing.Size(898, 25)
        Me.tsManual.TabIndex = 139
        '
        'tslManual
        '
        Me.tslManual.Font = New System.Drawing.Font("Arial", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tslManual.ForeColor = System.Drawing.Color.White
        Me.tslManual.Name = "tslManual"
        Me.tslManual.Size = New System.Drawing.Size(110, 22)
        Me.tslManual.Text = "Captura Manual"
        '
        'ToolStripSeparator2
        '
        Me.ToolStripSeparator2.Name = "ToolStripSeparator2"
        Me.ToolStripSeparator2.Size = New System.Drawing.Size(6, 25)
        '
        'tsbNuevo
        '
        Me.tsbNuevo.ForeColor = System.Drawing.Color.White
        Me.tsbNuevo.Image = CType(resources.GetObject("tsbNuevo.Image"), System.Drawing.Image)
        Me.tsbNuevo.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbNuevo.Name = "tsbNuevo"
        Me.tsbNuevo.Size = New System.Drawing.Size(62, 22)
        Me.tsbNuevo.Text = "Nuevo"
        Me.tsbNuevo.ToolTipText = "Nueva captura"
        '
        'tsbGuardarCerrar
        '
        Me.tsbGuardarCerrar.ForeColor = System.Drawing.Color.White
        Me.tsbGuardarCerrar.Image = CType(resources.GetObject("tsbGuardarCerrar.Image"), System.Drawing.Image)
        Me.tsbGuardarCerrar.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbGuardarCerrar.Name = "tsbGuardarCerrar"
        Me.tsbGuardarCerrar.Size = New System.Drawing.Size(69, 22)
        Me.tsbGuardarCerrar.Text = "Guardar"
        Me.tsbGuardarCerrar.ToolTipText = "Guardar información"
        '
        'ToolStripSeparator6
        '
        Me.ToolStripSeparator6.Name = "ToolStripSeparator6"
        Me.ToolStripSeparator6.Size = New System.Drawing.Size(6, 25)
        '
        'tsbMRegresar
        '
        Me.tsbMRegresar.ForeColor = System.Drawing.Color.White
        Me.tsbMRegresar.Image = CType(resources.GetObject("tsbMRegresar.Image"), System.Drawing.Image)
        Me.tsbMRegresar.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbMRegresar.Name = "tsbMRegresar"
        Me.tsbMRegresar.Size = New System.Drawing.Size(126, 22)
        Me.tsbMRegresar.Text = "Regresar a BSPLink"
        '
        'pnlBSPLink
        '
        Me.pnlBSPLink.Controls.Add(Me.wbBSPLink)
        Me.pnlBSPLink.Controls.Add(Me.tsBSPLink)
        Me.pnlBSPLink.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlBSPLink.Location = New System.Drawing.Point(0, 0)
        Me.pnlBSPLink.Name = "pnlBSPLink"
        Me.pnlBSPLink.Size = New System.Drawing.Size(898, 709)
        Me.pnlBSPLink.TabIndex = 5
        Me.pnlBSPLink.Visible = False
        '
        'wbBSPLink
        '
        Me.wbBSPLink.Dock = System.Windows.Forms.DockStyle.Fill
        Me.wbBSPLink.Location = New System.Drawing.Point(0, 25)
        Me.wbBSPLink.MinimumSize = New System.Drawing.Size(20, 20)
        Me.wbBSPLink.Name = "wbBSPLink"
        Me.wbBSPLink.Size = New System.Drawing.Size(898, 684)
        Me.wbBSPLink.TabIndex = 139
        Me.wbBSPLink.Url = New System.Uri("", System.UriKind.Relative)
        '
        'tsBSPLink
        '
        Me.tsBSPLink.BackgroundImage = CType(resources.GetObject("tsBSPLink.BackgroundImage"), System.Drawing.Image)
        Me.tsBSPLink.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.tsBSPLink.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tslBSPLink, Me.ToolStripSeparator1, Me.tsbBLCapturar, Me.ToolStripSeparator5, Me.tsbBLRegresar})
    End Sub

End Class

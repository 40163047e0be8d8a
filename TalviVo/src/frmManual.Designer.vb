<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmManual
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
        Me.tsManual = New System.Windows.Forms.ToolStrip
        Me.tslTitulo = New System.Windows.Forms.ToolStripLabel
        Me.tssUno = New System.Windows.Forms.ToolStripSeparator
        Me.tsbGuardar = New System.Windows.Forms.ToolStripButton
        Me.tsbSalir = New System.Windows.Forms.ToolStripButton
        Me.grpGeneral = New System.Windows.Forms.GroupBox
        Me.grpReembolso = New System.Windows.Forms.GroupBox
        Me.grpMemo = New System.Windows.Forms.GroupBox
        Me.lblTipo = New System.Windows.Forms.Label
        Me.cmbTipo = New System.Windows.Forms.ComboBox
        Me.lblIata = New System.Windows.Forms.Label
        Me.cmbIata = New System.Windows.Forms.ComboBox
        Me.lblFolio = New System.Windows.Forms.Label
        Me.txtFolio = New System.Windows.Forms.TextBox
        Me.lblFecEmision = New System.Windows.Forms.Label
        Me.dtFecEmision = New System.Windows.Forms.DateTimePicker
        Me.lblDomInt = New System.Windows.Forms.Label
        Me.cmbDomInt = New System.Windows.Forms.ComboBox
        Me.lblLa = New System.Windows.Forms.Label
        Me.txtLa = New System.Windows.Forms.TextBox
        Me.lblPax = New System.Windows.Forms.Label
        Me.txtPax = New System.Windows.Forms.TextBox
        Me.lblRazon = New System.Windows.Forms.Label
        Me.txtRazon = New System.Windows.Forms.TextBox
        Me.lblPeriodo = New System.Windows.Forms.Label
        Me.txtPeriodo = New System.Windows.Forms.TextBox
        Me.lblEstatus = New System.Windows.Forms.Label
        Me.cmbEstatus = New System.Windows.Forms.ComboBox
        Me.lblBoleto = New System.Windows.Forms.Label
        Me.txtBoleto = New System.Windows.Forms.TextBox
        Me.lblCupones = New System.Windows.Forms.Label
        Me.txtCupones = New System.Windows.Forms.TextBox
        Me.lblFecEmiBol = New System.Windows.Forms.Label
        Me.dtFecEmiBol = New System.Windows.Forms.DateTimePicker
        Me.lblContado = New System.Windows.Forms.Label
        Me.txtContado = New System.Windows.Forms.TextBox
        Me.lblTipoTc = New System.Windows.Forms.Label
        Me.cmbTipoTc = New System.Windows.Forms.ComboBox
        Me.lblNumTc = New System.Windows.Forms.Label
        Me.txtNumTc = New System.Windows.Forms.TextBox
        Me.lblCredito = New System.Windows.Forms.Label
        Me.txtCredito = New System.Windows.Forms.TextBox
        Me.lblTarifa = New System.Windows.Forms.Label
        Me.txtTarifa = New System.Windows.Forms.TextBox
        Me.lblTarifaUsada = New System.Windows.Forms.Label
        Me.txtTarifaUsada = New System.Windows.Forms.TextBox
        Me.lblComision = New System.Windows.Forms.Label
        Me.txtComision = New System.Windows.Forms.TextBox
        Me.lblImpuesto = New System.Windows.Forms.Label
        Me.txtImpuesto = New System.Windows.Forms.TextBox
        Me.lblPenalidad = New System.Windows.Forms.Label
        Me.txtPenalidad = New System.Windows.Forms.TextBox
        Me.lblTotalReemb = New System.Windows.Forms.Label
        Me.txtTotalReemb = New System.Windows.Forms.TextBox
        Me.lblTarifaLa = New System.Windows.Forms.Label
        Me.txtTarifaLa = New System.Windows.Forms.TextBox
        Me.lblTarifaAg = New System.Windows.Forms.Label
        Me.txtTarifaAg = New System.Windows.Forms.TextBox
        Me.lblImpuestosLa = New System.Windows.Forms.Label
        Me.txtImpuestosLa = New System.Windows.Forms.TextBox
        Me.lblImpuestosAg = New System.Windows.Forms.Label
        Me.txtImpuestosAg = New System.Windows.Forms.TextBox
        Me.lblComisionLa = New System.Windows.Forms.Label
        Me.txtComisionLa = New System.Windows.Forms.TextBox
        Me.lblComisionAg = New System.Windows.Forms.Label
        Me.txtComisionAg = New System.Windows.Forms.TextBox
        Me.lblIvaComLa = New System.Windows.Forms.Label
        Me.txtIvaComLa = New System.Windows.Forms.TextBox
        Me.lblIvaComAg = New System.Windows.Forms.Label
        Me.txtIvaComAg = New System.Windows.Forms.TextBox
        Me.tsManual.SuspendLayout()
        Me.grpGeneral.SuspendLayout()
        Me.grpReembolso.SuspendLayout()
        Me.grpMemo.SuspendLayout()
        Me.SuspendLayout()
        '
        'tsManual
        '
        Me.tsManual.BackColor = System.Drawing.Color.SteelBlue
        Me.tsManual.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.tsManual.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tslTitulo, Me.tssUno, Me.tsbGuardar, Me.tsbSalir})
        Me.tsManual.Location = New System.Drawing.Point(0, 0)
        Me.tsManual.Name = "tsManual"
        Me.tsManual.Size = New System.Drawing.Size(1004, 25)
        Me.tsManual.TabIndex = 0
        '
        'tslTitulo
        '
        Me.tslTitulo.Font = New System.Drawing.Font("Verdana", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tslTitulo.ForeColor = System.Drawing.Color.White
        Me.tslTitulo.Name = "tslTitulo"
        Me.tslTitulo.Text = "Captura Manual"
        '
        'tssUno
        '
        Me.tssUno.Name = "tssUno"
        Me.tssUno.Size = New System.Drawing.Size(6, 25)
        '
        'tsbGuardar
        '
        Me.tsbGuardar.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.tsbGuardar.ForeColor = System.Drawing.Color.White
        Me.tsbGuardar.Name = "tsbGuardar"
        Me.tsbGuardar.Text = "Guardar"
        Me.tsbGuardar.ToolTipText = "Guardar la captura"
        '
        'tsbSalir
        '
        Me.tsbSalir.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        Me.tsbSalir.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.tsbSalir.ForeColor = System.Drawing.Color.White
        Me.tsbSalir.Name = "tsbSalir"
        Me.tsbSalir.Text = "Salir"
        Me.tsbSalir.ToolTipText = "Salir de la captura manual"
        '
        'grpGeneral
        '
        Me.grpGeneral.Location = New System.Drawing.Point(10, 35)
        Me.grpGeneral.Name = "grpGeneral"
        Me.grpGeneral.Size = New System.Drawing.Size(340, 385)
        Me.grpGeneral.TabIndex = 1
        Me.grpGeneral.TabStop = False
        Me.grpGeneral.Text = "Datos generales"
        '
        'grpReembolso
        '
        Me.grpReembolso.Location = New System.Drawing.Point(360, 35)
        Me.grpReembolso.Name = "grpReembolso"
        Me.grpReembolso.Size = New System.Drawing.Size(260, 300)
        Me.grpReembolso.TabIndex = 2
        Me.grpReembolso.TabStop = False
        Me.grpReembolso.Text = "Reembolso"
        '
        'grpMemo
        '
        Me.grpMemo.Location = New System.Drawing.Point(630, 35)
        Me.grpMemo.Name = "grpMemo"
        Me.grpMemo.Size = New System.Drawing.Size(260, 245)
        Me.grpMemo.TabIndex = 3
        Me.grpMemo.TabStop = False
        Me.grpMemo.Text = "ADM / ACM"
        '
        'lblTipo
        '
        Me.lblTipo.AutoSize = True
        Me.lblTipo.Location = New System.Drawing.Point(10, 25)
        Me.lblTipo.Name = "lblTipo"
        Me.lblTipo.TabIndex = 10
        Me.lblTipo.Text = "Tipo:"
        Me.grpGeneral.Controls.Add(Me.lblTipo)
        '
        'cmbTipo
        '
        Me.cmbTipo.Location = New System.Drawing.Point(120, 22)
        Me.cmbTipo.Name = "cmbTipo"
        Me.cmbTipo.Size = New System.Drawing.Size(200, 21)
        Me.cmbTipo.TabIndex = 11
        Me.cmbTipo.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbTipo.Items.AddRange(New Object() {"REEMBOLSO", "ADM", "ACM"})
        Me.grpGeneral.Controls.Add(Me.cmbTipo)
        '
        'lblIata
        '
        Me.lblIata.AutoSize = True
        Me.lblIata.Location = New System.Drawing.Point(10, 52)
        Me.lblIata.Name = "lblIata"
        Me.lblIata.TabIndex = 12
        Me.lblIata.Text = "IATA:"
        Me.grpGeneral.Controls.Add(Me.lblIata)
        '
        'cmbIata
        '
        Me.cmbIata.Location = New System.Drawing.Point(120, 49)
        Me.cmbIata.Name = "cmbIata"
        Me.cmbIata.Size = New System.Drawing.Size(200, 21)
        Me.cmbIata.TabIndex = 13
        Me.cmbIata.FormattingEnabled = True
        Me.grpGeneral.Controls.Add(Me.cmbIata)
        '
        'lblFolio
        '
        Me.lblFolio.AutoSize = True
        Me.lblFolio.Location = New System.Drawing.Point(10, 79)
        Me.lblFolio.Name = "lblFolio"
        Me.lblFolio.TabIndex = 14
        Me.lblFolio.Text = "Folio BSPLink:"
        Me.grpGeneral.Controls.Add(Me.lblFolio)
        '
        'txtFolio
        '
        Me.txtFolio.Location = New System.Drawing.Point(120, 76)
        Me.txtFolio.Name = "txtFolio"
        Me.txtFolio.Size = New System.Drawing.Size(200, 21)
        Me.txtFolio.TabIndex = 15
        Me.grpGeneral.Controls.Add(Me.txtFolio)
        '
        'lblFecEmision
        '
        Me.lblFecEmision.AutoSize = True
        Me.lblFecEmision.Location = New System.Drawing.Point(10, 106)
        Me.lblFecEmision.Name = "lblFecEmision"
        Me.lblFecEmision.TabIndex = 16
        Me.lblFecEmision.Text = "Fecha emisión:"
        Me.grpGeneral.Controls.Add(Me.lblFecEmision)
        '
        'dtFecEmision
        '
        Me.dtFecEmision.Location = New System.Drawing.Point(120, 103)
        Me.dtFecEmision.Name = "dtFecEmision"
        Me.dtFecEmision.Size = New System.Drawing.Size(200, 21)
        Me.dtFecEmision.TabIndex = 17
        Me.dtFecEmision.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
        Me.grpGeneral.Controls.Add(Me.dtFecEmision)
        '
        'lblDomInt
        '
        Me.lblDomInt.AutoSize = True
        Me.lblDomInt.Location = New System.Drawing.Point(10, 133)
        Me.lblDomInt.Name = "lblDomInt"
        Me.lblDomInt.TabIndex = 18
        Me.lblDomInt.Text = "DOM/INT:"
        Me.grpGeneral.Controls.Add(Me.lblDomInt)
        '
        'cmbDomInt
        '
        Me.cmbDomInt.Location = New System.Drawing.Point(120, 130)
        Me.cmbDomInt.Name = "cmbDomInt"
        Me.cmbDomInt.Size = New System.Drawing.Size(200, 21)
        Me.cmbDomInt.TabIndex = 19
        Me.cmbDomInt.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbDomInt.Items.AddRange(New Object() {"DOM", "INT"})
        Me.grpGeneral.Controls.Add(Me.cmbDomInt)
        '
        'lblLa
        '
        Me.lblLa.AutoSize = True
        Me.lblLa.Location = New System.Drawing.Point(10, 160)
        Me.lblLa.Name = "lblLa"
        Me.lblLa.TabIndex = 20
        Me.lblLa.Text = "Línea aérea:"
        Me.grpGeneral.Controls.Add(Me.lblLa)
        '
        'txtLa
        '
        Me.txtLa.Location = New System.Drawing.Point(120, 157)
        Me.txtLa.Name = "txtLa"
        Me.txtLa.Size = New System.Drawing.Size(200, 21)
        Me.txtLa.TabIndex = 21
        Me.txtLa.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.txtLa.MaxLength = 3
        Me.grpGeneral.Controls.Add(Me.txtLa)
        '
        'lblPax
        '
        Me.lblPax.AutoSize = True
        Me.lblPax.Location = New System.Drawing.Point(10, 187)
        Me.lblPax.Name = "lblPax"
        Me.lblPax.TabIndex = 22
        Me.lblPax.Text = "Pasajero:"
        Me.grpGeneral.Controls.Add(Me.lblPax)
        '
        'txtPax
        '
        Me.txtPax.Location = New System.Drawing.Point(120, 184)
        Me.txtPax.Name = "txtPax"
        Me.txtPax.Size = New System.Drawing.Size(200, 21)
        Me.txtPax.TabIndex = 23
        Me.txtPax.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.grpGeneral.Controls.Add(Me.txtPax)
        '
        'lblRazon
        '
        Me.lblRazon.AutoSize = True
        Me.lblRazon.Location = New System.Drawing.Point(10, 214)
        Me.lblRazon.Name = "lblRazon"
        Me.lblRazon.TabIndex = 24
        Me.lblRazon.Text = "Razón:"
        Me.grpGeneral.Controls.Add(Me.lblRazon)
        '
        'txtRazon
        '
        Me.txtRazon.Location = New System.Drawing.Point(120, 211)
        Me.txtRazon.Name = "txtRazon"
        Me.txtRazon.Size = New System.Drawing.Size(200, 21)
        Me.txtRazon.TabIndex = 25
        Me.grpGeneral.Controls.Add(Me.txtRazon)
        '
        'lblPeriodo
        '
        Me.lblPeriodo.AutoSize = True
        Me.lblPeriodo.Location = New System.Drawing.Point(10, 241)
        Me.lblPeriodo.Name = "lblPeriodo"
        Me.lblPeriodo.TabIndex = 26
        Me.lblPeriodo.Text = "Periodo:"
        Me.grpGeneral.Controls.Add(Me.lblPeriodo)
        '
        'txtPeriodo
        '
        Me.txtPeriodo.Location = New System.Drawing.Point(120, 238)
        Me.txtPeriodo.Name = "txtPeriodo"
        Me.txtPeriodo.Size = New System.Drawing.Size(200, 21)
        Me.txtPeriodo.TabIndex = 27
        Me.grpGeneral.Controls.Add(Me.txtPeriodo)
        '
        'lblEstatus
        '
        Me.lblEstatus.AutoSize = True
        Me.lblEstatus.Location = New System.Drawing.Point(10, 268)
        Me.lblEstatus.Name = "lblEstatus"
        Me.lblEstatus.TabIndex = 28
        Me.lblEstatus.Text = "Estatus:"
        Me.grpGeneral.Controls.Add(Me.lblEstatus)
        '
        'cmbEstatus
        '
        Me.cmbEstatus.Location = New System.Drawing.Point(120, 265)
        Me.cmbEstatus.Name = "cmbEstatus"
        Me.cmbEstatus.Size = New System.Drawing.Size(200, 21)
        Me.cmbEstatus.TabIndex = 29
        Me.cmbEstatus.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbEstatus.Items.AddRange(New Object() {"PENDIENTE", "APLICADO", "MODIFICADO POR AGENTE", "RECHAZADO", "BAJO REVISIÓN"})
        Me.grpGeneral.Controls.Add(Me.cmbEstatus)
        '
        'lblBoleto
        '
        Me.lblBoleto.AutoSize = True
        Me.lblBoleto.Location = New System.Drawing.Point(10, 295)
        Me.lblBoleto.Name = "lblBoleto"
        Me.lblBoleto.TabIndex = 30
        Me.lblBoleto.Text = "Boleto:"
        Me.grpGeneral.Controls.Add(Me.lblBoleto)
        '
        'txtBoleto
        '
        Me.txtBoleto.Location = New System.Drawing.Point(120, 292)
        Me.txtBoleto.Name = "txtBoleto"
        Me.txtBoleto.Size = New System.Drawing.Size(200, 21)
        Me.txtBoleto.TabIndex = 31
        Me.grpGeneral.Controls.Add(Me.txtBoleto)
        '
        'lblCupones
        '
        Me.lblCupones.AutoSize = True
        Me.lblCupones.Location = New System.Drawing.Point(10, 322)
        Me.lblCupones.Name = "lblCupones"
        Me.lblCupones.TabIndex = 32
        Me.lblCupones.Text = "Cupones:"
        Me.grpGeneral.Controls.Add(Me.lblCupones)
        '
        'txtCupones
        '
        Me.txtCupones.Location = New System.Drawing.Point(120, 319)
        Me.txtCupones.Name = "txtCupones"
        Me.txtCupones.Size = New System.Drawing.Size(200, 21)
        Me.txtCupones.TabIndex = 33
        Me.grpGeneral.Controls.Add(Me.txtCupones)
        '
        'lblFecEmiBol
        '
        Me.lblFecEmiBol.AutoSize = True
        Me.lblFecEmiBol.Location = New System.Drawing.Point(10, 349)
        Me.lblFecEmiBol.Name = "lblFecEmiBol"
        Me.lblFecEmiBol.TabIndex = 34
        Me.lblFecEmiBol.Text = "Emisión boleto:"
        Me.grpGeneral.Controls.Add(Me.lblFecEmiBol)
        '
        'dtFecEmiBol
        '
        Me.dtFecEmiBol.Location = New System.Drawing.Point(120, 346)
        Me.dtFecEmiBol.Name = "dtFecEmiBol"
        Me.dtFecEmiBol.Size = New System.Drawing.Size(200, 21)
        Me.dtFecEmiBol.TabIndex = 35
        Me.dtFecEmiBol.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
        Me.grpGeneral.Controls.Add(Me.dtFecEmiBol)
        '
        'lblContado
        '
        Me.lblContado.AutoSize = True
        Me.lblContado.Location = New System.Drawing.Point(10, 25)
        Me.lblContado.Name = "lblContado"
        Me.lblContado.TabIndex = 36
        Me.lblContado.Text = "Contado:"
        Me.grpReembolso.Controls.Add(Me.lblContado)
        '
        'txtContado
        '
        Me.txtContado.Location = New System.Drawing.Point(120, 22)
        Me.txtContado.Name = "txtContado"
        Me.txtContado.Size = New System.Drawing.Size(120, 21)
        Me.txtContado.TabIndex = 37
        Me.txtContado.Text = "0"
        Me.txtContado.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.grpReembolso.Controls.Add(Me.txtContado)
        '
        'lblTipoTc
        '
        Me.lblTipoTc.AutoSize = True
        Me.lblTipoTc.Location = New System.Drawing.Point(10, 52)
        Me.lblTipoTc.Name = "lblTipoTc"
        Me.lblTipoTc.TabIndex = 38
        Me.lblTipoTc.Text = "Tipo TC:"
        Me.grpReembolso.Controls.Add(Me.lblTipoTc)
        '
        'cmbTipoTc
        '
        Me.cmbTipoTc.Location = New System.Drawing.Point(120, 49)
        Me.cmbTipoTc.Name = "cmbTipoTc"
        Me.cmbTipoTc.Size = New System.Drawing.Size(120, 21)
        Me.cmbTipoTc.TabIndex = 39
        Me.cmbTipoTc.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbTipoTc.Items.AddRange(New Object() {"AX", "CA", "DC", "MC", "TP", "VI"})
        Me.grpReembolso.Controls.Add(Me.cmbTipoTc)
        '
        'lblNumTc
        '
        Me.lblNumTc.AutoSize = True
        Me.lblNumTc.Location = New System.Drawing.Point(10, 79)
        Me.lblNumTc.Name = "lblNumTc"
        Me.lblNumTc.TabIndex = 40
        Me.lblNumTc.Text = "Número TC:"
        Me.grpReembolso.Controls.Add(Me.lblNumTc)
        '
        'txtNumTc
        '
        Me.txtNumTc.Location = New System.Drawing.Point(120, 76)
        Me.txtNumTc.Name = "txtNumTc"
        Me.txtNumTc.Size = New System.Drawing.Size(120, 21)
        Me.txtNumTc.TabIndex = 41
        Me.grpReembolso.Controls.Add(Me.txtNumTc)
        '
        'lblCredito
        '
        Me.lblCredito.AutoSize = True
        Me.lblCredito.Location = New System.Drawing.Point(10, 106)
        Me.lblCredito.Name = "lblCredito"
        Me.lblCredito.TabIndex = 42
        Me.lblCredito.Text = "Monto TC:"
        Me.grpReembolso.Controls.Add(Me.lblCredito)
        '
        'txtCredito
        '
        Me.txtCredito.Location = New System.Drawing.Point(120, 103)
        Me.txtCredito.Name = "txtCredito"
        Me.txtCredito.Size = New System.Drawing.Size(120, 21)
        Me.txtCredito.TabIndex = 43
        Me.txtCredito.Text = "0"
        Me.txtCredito.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.grpReembolso.Controls.Add(Me.txtCredito)
        '
        'lblTarifa
        '
        Me.lblTarifa.AutoSize = True
        Me.lblTarifa.Location = New System.Drawing.Point(10, 133)
        Me.lblTarifa.Name = "lblTarifa"
        Me.lblTarifa.TabIndex = 44
        Me.lblTarifa.Text = "Tarifa:"
        Me.grpReembolso.Controls.Add(Me.lblTarifa)
        '
        'txtTarifa
        '
        Me.txtTarifa.Location = New System.Drawing.Point(120, 130)
        Me.txtTarifa.Name = "txtTarifa"
        Me.txtTarifa.Size = New System.Drawing.Size(120, 21)
        Me.txtTarifa.TabIndex = 45
        Me.txtTarifa.Text = "0"
        Me.txtTarifa.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.grpReembolso.Controls.Add(Me.txtTarifa)
        '
        'lblTarifaUsada
        '
        Me.lblTarifaUsada.AutoSize = True
        Me.lblTarifaUsada.Location = New System.Drawing.Point(10, 160)
        Me.lblTarifaUsada.Name = "lblTarifaUsada"
        Me.lblTarifaUsada.TabIndex = 46
        Me.lblTarifaUsada.Text = "Tarifa usada:"
        Me.grpReembolso.Controls.Add(Me.lblTarifaUsada)
        '
        'txtTarifaUsada
        '
        Me.txtTarifaUsada.Location = New System.Drawing.Point(120, 157)
        Me.txtTarifaUsada.Name = "txtTarifaUsada"
        Me.txtTarifaUsada.Size = New System.Drawing.Size(120, 21)
        Me.txtTarifaUsada.TabIndex = 47
        Me.txtTarifaUsada.Text = "0"
        Me.txtTarifaUsada.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.grpReembolso.Controls.Add(Me.txtTarifaUsada)
        '
        'lblComision
        '
        Me.lblComision.AutoSize = True
        Me.lblComision.Location = New System.Drawing.Point(10, 187)
        Me.lblComision.Name = "lblComision"
        Me.lblComision.TabIndex = 48
        Me.lblComision.Text = "Comisión:"
        Me.grpReembolso.Controls.Add(Me.lblComision)
        '
        'txtComision
        '
        Me.txtComision.Location = New System.Drawing.Point(120, 184)
        Me.txtComision.Name = "txtComision"
        Me.txtComision.Size = New System.Drawing.Size(120, 21)
        Me.txtComision.TabIndex = 49
        Me.txtComision.Text = "0"
        Me.txtComision.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.grpReembolso.Controls.Add(Me.txtComision)
        '
        'lblImpuesto
        '
        Me.lblImpuesto.AutoSize = True
        Me.lblImpuesto.Location = New System.Drawing.Point(10, 214)
        Me.lblImpuesto.Name = "lblImpuesto"
        Me.lblImpuesto.TabIndex = 50
        Me.lblImpuesto.Text = "Impuestos:"
        Me.grpReembolso.Controls.Add(Me.lblImpuesto)
        '
        'txtImpuesto
        '
        Me.txtImpuesto.Location = New System.Drawing.Point(120, 211)
        Me.txtImpuesto.Name = "txtImpuesto"
        Me.txtImpuesto.Size = New System.Drawing.Size(120, 21)
        Me.txtImpuesto.TabIndex = 51
        Me.txtImpuesto.Text = "0"
        Me.txtImpuesto.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.grpReembolso.Controls.Add(Me.txtImpuesto)
        '
        'lblPenalidad
        '
        Me.lblPenalidad.AutoSize = True
        Me.lblPenalidad.Location = New System.Drawing.Point(10, 241)
        Me.lblPenalidad.Name = "lblPenalidad"
        Me.lblPenalidad.TabIndex = 52
        Me.lblPenalidad.Text = "Penalidad:"
        Me.grpReembolso.Controls.Add(Me.lblPenalidad)
        '
        'txtPenalidad
        '
        Me.txtPenalidad.Location = New System.Drawing.Point(120, 238)
        Me.txtPenalidad.Name = "txtPenalidad"
        Me.txtPenalidad.Size = New System.Drawing.Size(120, 21)
        Me.txtPenalidad.TabIndex = 53
        Me.txtPenalidad.Text = "0"
        Me.txtPenalidad.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.grpReembolso.Controls.Add(Me.txtPenalidad)
        '
        'lblTotalReemb
        '
        Me.lblTotalReemb.AutoSize = True
        Me.lblTotalReemb.Location = New System.Drawing.Point(10, 268)
        Me.lblTotalReemb.Name = "lblTotalReemb"
        Me.lblTotalReemb.TabIndex = 54
        Me.lblTotalReemb.Text = "Total reembolso:"
        Me.grpReembolso.Controls.Add(Me.lblTotalReemb)
        '
        'txtTotalReemb
        '
        Me.txtTotalReemb.Location = New System.Drawing.Point(120, 265)
        Me.txtTotalReemb.Name = "txtTotalReemb"
        Me.txtTotalReemb.Size = New System.Drawing.Size(120, 21)
        Me.txtTotalReemb.TabIndex = 55
        Me.txtTotalReemb.Text = "0"
        Me.txtTotalReemb.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.grpReembolso.Controls.Add(Me.txtTotalReemb)
        '
        'lblTarifaLa
        '
        Me.lblTarifaLa.AutoSize = True
        Me.lblTarifaLa.Location = New System.Drawing.Point(10, 25)
        Me.lblTarifaLa.Name = "lblTarifaLa"
        Me.lblTarifaLa.TabIndex = 56
        Me.lblTarifaLa.Text = "Tarifa LA:"
        Me.grpMemo.Controls.Add(Me.lblTarifaLa)
        '
        'txtTarifaLa
        '
        Me.txtTarifaLa.Location = New System.Drawing.Point(120, 22)
        Me.txtTarifaLa.Name = "txtTarifaLa"
        Me.txtTarifaLa.Size = New System.Drawing.Size(120, 21)
        Me.txtTarifaLa.TabIndex = 57
        Me.txtTarifaLa.Text = "0"
        Me.txtTarifaLa.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.grpMemo.Controls.Add(Me.txtTarifaLa)
        '
        'lblTarifaAg
        '
        Me.lblTarifaAg.AutoSize = True
        Me.lblTarifaAg.Location = New System.Drawing.Point(10, 52)
        Me.lblTarifaAg.Name = "lblTarifaAg"
        Me.lblTarifaAg.TabIndex = 58
        Me.lblTarifaAg.Text = "Tarifa AG:"
        Me.grpMemo.Controls.Add(Me.lblTarifaAg)
        '
        'txtTarifaAg
        '
        Me.txtTarifaAg.Location = New System.Drawing.Point(120, 49)
        Me.txtTarifaAg.Name = "txtTarifaAg"
        Me.txtTarifaAg.Size = New System.Drawing.Size(120, 21)
        Me.txtTarifaAg.TabIndex = 59
        Me.txtTarifaAg.Text = "0"
        Me.txtTarifaAg.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.grpMemo.Controls.Add(Me.txtTarifaAg)
        '
        'lblImpuestosLa
        '
        Me.lblImpuestosLa.AutoSize = True
        Me.lblImpuestosLa.Location = New System.Drawing.Point(10, 79)
        Me.lblImpuestosLa.Name = "lblImpuestosLa"
        Me.lblImpuestosLa.TabIndex = 60
        Me.lblImpuestosLa.Text = "Impuestos LA:"
        Me.grpMemo.Controls.Add(Me.lblImpuestosLa)
        '
        'txtImpuestosLa
        '
        Me.txtImpuestosLa.Location = New System.Drawing.Point(120, 76)
        Me.txtImpuestosLa.Name = "txtImpuestosLa"
        Me.txtImpuestosLa.Size = New System.Drawing.Size(120, 21)
        Me.txtImpuestosLa.TabIndex = 61
        Me.txtImpuestosLa.Text = "0"
        Me.txtImpuestosLa.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.grpMemo.Controls.Add(Me.txtImpuestosLa)
        '
        'lblImpuestosAg
        '
        Me.lblImpuestosAg.AutoSize = True
        Me.lblImpuestosAg.Location = New System.Drawing.Point(10, 106)
        Me.lblImpuestosAg.Name = "lblImpuestosAg"
        Me.lblImpuestosAg.TabIndex = 62
        Me.lblImpuestosAg.Text = "Impuestos AG:"
        Me.grpMemo.Controls.Add(Me.lblImpuestosAg)
        '
        'txtImpuestosAg
        '
        Me.txtImpuestosAg.Location = New System.Drawing.Point(120, 103)
        Me.txtImpuestosAg.Name = "txtImpuestosAg"
        Me.txtImpuestosAg.Size = New System.Drawing.Size(120, 21)
        Me.txtImpuestosAg.TabIndex = 63
        Me.txtImpuestosAg.Text = "0"
        Me.txtImpuestosAg.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.grpMemo.Controls.Add(Me.txtImpuestosAg)
        '
        'lblComisionLa
        '
        Me.lblComisionLa.AutoSize = True
        Me.lblComisionLa.Location = New System.Drawing.Point(10, 133)
        Me.lblComisionLa.Name = "lblComisionLa"
        Me.lblComisionLa.TabIndex = 64
        Me.lblComisionLa.Text = "Comisión LA:"
        Me.grpMemo.Controls.Add(Me.lblComisionLa)
        '
        'txtComisionLa
        '
        Me.txtComisionLa.Location = New System.Drawing.Point(120, 130)
        Me.txtComisionLa.Name = "txtComisionLa"
        Me.txtComisionLa.Size = New System.Drawing.Size(120, 21)
        Me.txtComisionLa.TabIndex = 65
        Me.txtComisionLa.Text = "0"
        Me.txtComisionLa.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.grpMemo.Controls.Add(Me.txtComisionLa)
        '
        'lblComisionAg
        '
        Me.lblComisionAg.AutoSize = True
        Me.lblComisionAg.Location = New System.Drawing.Point(10, 160)
        Me.lblComisionAg.Name = "lblComisionAg"
        Me.lblComisionAg.TabIndex = 66
        Me.lblComisionAg.Text = "Comisión AG:"
        Me.grpMemo.Controls.Add(Me.lblComisionAg)
        '
        'txtComisionAg
        '
        Me.txtComisionAg.Location = New System.Drawing.Point(120, 157)
        Me.txtComisionAg.Name = "txtComisionAg"
        Me.txtComisionAg.Size = New System.Drawing.Size(120, 21)
        Me.txtComisionAg.TabIndex = 67
        Me.txtComisionAg.Text = "0"
        Me.txtComisionAg.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.grpMemo.Controls.Add(Me.txtComisionAg)
        '
        'lblIvaComLa
        '
        Me.lblIvaComLa.AutoSize = True
        Me.lblIvaComLa.Location = New System.Drawing.Point(10, 187)
        Me.lblIvaComLa.Name = "lblIvaComLa"
        Me.lblIvaComLa.TabIndex = 68
        Me.lblIvaComLa.Text = "IVA comisión LA:"
        Me.grpMemo.Controls.Add(Me.lblIvaComLa)
        '
        'txtIvaComLa
        '
        Me.txtIvaComLa.Location = New System.Drawing.Point(120, 184)
        Me.txtIvaComLa.Name = "txtIvaComLa"
        Me.txtIvaComLa.Size = New System.Drawing.Size(120, 21)
        Me.txtIvaComLa.TabIndex = 69
        Me.txtIvaComLa.Text = "0"
        Me.txtIvaComLa.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.grpMemo.Controls.Add(Me.txtIvaComLa)
        '
        'lblIvaComAg
        '
        Me.lblIvaComAg.AutoSize = True
        Me.lblIvaComAg.Location = New System.Drawing.Point(10, 214)
        Me.lblIvaComAg.Name = "lblIvaComAg"
        Me.lblIvaComAg.TabIndex = 70
        Me.lblIvaComAg.Text = "IVA comisión AG:"
        Me.grpMemo.Controls.Add(Me.lblIvaComAg)
        '
        'txtIvaComAg
        '
        Me.txtIvaComAg.Location = New System.Drawing.Point(120, 211)
        Me.txtIvaComAg.Name = "txtIvaComAg"
        Me.txtIvaComAg.Size = New System.Drawing.Size(120, 21)
        Me.txtIvaComAg.TabIndex = 71
        Me.txtIvaComAg.Text = "0"
        Me.txtIvaComAg.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.grpMemo.Controls.Add(Me.txtIvaComAg)
        '
        'frmManual
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.White
        Me.ClientSize = New System.Drawing.Size(904, 430)
        Me.Controls.Add(Me.grpMemo)
        Me.Controls.Add(Me.grpReembolso)
        Me.Controls.Add(Me.grpGeneral)
        Me.Controls.Add(Me.tsManual)
        Me.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Name = "frmManual"
        Me.Text = "Captura Manual"
        Me.tsManual.ResumeLayout(False)
        Me.tsManual.PerformLayout()
        Me.grpGeneral.ResumeLayout(False)
        Me.grpGeneral.PerformLayout()
        Me.grpReembolso.ResumeLayout(False)
        Me.grpReembolso.PerformLayout()
        Me.grpMemo.ResumeLayout(False)
        Me.grpMemo.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents tsManual As System.Windows.Forms.ToolStrip
    Friend WithEvents tslTitulo As System.Windows.Forms.ToolStripLabel
    Friend WithEvents tssUno As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents tsbGuardar As System.Windows.Forms.ToolStripButton
    Friend WithEvents tsbSalir As System.Windows.Forms.ToolStripButton
    Friend WithEvents grpGeneral As System.Windows.Forms.GroupBox
    Friend WithEvents grpReembolso As System.Windows.Forms.GroupBox
    Friend WithEvents grpMemo As System.Windows.Forms.GroupBox
    Friend WithEvents lblTipo As System.Windows.Forms.Label
    Friend WithEvents cmbTipo As System.Windows.Forms.ComboBox
    Friend WithEvents lblIata As System.Windows.Forms.Label
    Friend WithEvents cmbIata As System.Windows.Forms.ComboBox
    Friend WithEvents lblFolio As System.Windows.Forms.Label
    Friend WithEvents txtFolio As System.Windows.Forms.TextBox
    Friend WithEvents lblFecEmision As System.Windows.Forms.Label
    Friend WithEvents dtFecEmision As System.Windows.Forms.DateTimePicker
    Friend WithEvents lblDomInt As System.Windows.Forms.Label
    Friend WithEvents cmbDomInt As System.Windows.Forms.ComboBox
    Friend WithEvents lblLa As System.Windows.Forms.Label
    Friend WithEvents txtLa As System.Windows.Forms.TextBox
    Friend WithEvents lblPax As System.Windows.Forms.Label
    Friend WithEvents txtPax As System.Windows.Forms.TextBox
    Friend WithEvents lblRazon As System.Windows.Forms.Label
    Friend WithEvents txtRazon As System.Windows.Forms.TextBox
    Friend WithEvents lblPeriodo As System.Windows.Forms.Label
    Friend WithEvents txtPeriodo As System.Windows.Forms.TextBox
    Friend WithEvents lblEstatus As System.Windows.Forms.Label
    Friend WithEvents cmbEstatus As System.Windows.Forms.ComboBox
    Friend WithEvents lblBoleto As System.Windows.Forms.Label
    Friend WithEvents txtBoleto As System.Windows.Forms.TextBox
    Friend WithEvents lblCupones As System.Windows.Forms.Label
    Friend WithEvents txtCupones As System.Windows.Forms.TextBox
    Friend WithEvents lblFecEmiBol As System.Windows.Forms.Label
    Friend WithEvents dtFecEmiBol As System.Windows.Forms.DateTimePicker
    Friend WithEvents lblContado As System.Windows.Forms.Label
    Friend WithEvents txtContado As System.Windows.Forms.TextBox
    Friend WithEvents lblTipoTc As System.Windows.Forms.Label
    Friend WithEvents cmbTipoTc As System.Windows.Forms.ComboBox
    Friend WithEvents lblNumTc As System.Windows.Forms.Label
    Friend WithEvents txtNumTc As System.Windows.Forms.TextBox
    Friend WithEvents lblCredito As System.Windows.Forms.Label
    Friend WithEvents txtCredito As System.Windows.Forms.TextBox
    Friend WithEvents lblTarifa As System.Windows.Forms.Label
    Friend WithEvents txtTarifa As System.Windows.Forms.TextBox
    Friend WithEvents lblTarifaUsada As System.Windows.Forms.Label
    Friend WithEvents txtTarifaUsada As System.Windows.Forms.TextBox
    Friend WithEvents lblComision As System.Windows.Forms.Label
    Friend WithEvents txtComision As System.Windows.Forms.TextBox
    Friend WithEvents lblImpuesto As System.Windows.Forms.Label
    Friend WithEvents txtImpuesto As System.Windows.Forms.TextBox
    Friend WithEvents lblPenalidad As System.Windows.Forms.Label
    Friend WithEvents txtPenalidad As System.Windows.Forms.TextBox
    Friend WithEvents lblTotalReemb As System.Windows.Forms.Label
    Friend WithEvents txtTotalReemb As System.Windows.Forms.TextBox
    Friend WithEvents lblTarifaLa As System.Windows.Forms.Label
    Friend WithEvents txtTarifaLa As System.Windows.Forms.TextBox
    Friend WithEvents lblTarifaAg As System.Windows.Forms.Label
    Friend WithEvents txtTarifaAg As System.Windows.Forms.TextBox
    Friend WithEvents lblImpuestosLa As System.Windows.Forms.Label
    Friend WithEvents txtImpuestosLa As System.Windows.Forms.TextBox
    Friend WithEvents lblImpuestosAg As System.Windows.Forms.Label
    Friend WithEvents txtImpuestosAg As System.Windows.Forms.TextBox
    Friend WithEvents lblComisionLa As System.Windows.Forms.Label
    Friend WithEvents txtComisionLa As System.Windows.Forms.TextBox
    Friend WithEvents lblComisionAg As System.Windows.Forms.Label
    Friend WithEvents txtComisionAg As System.Windows.Forms.TextBox
    Friend WithEvents lblIvaComLa As System.Windows.Forms.Label
    Friend WithEvents txtIvaComLa As System.Windows.Forms.TextBox
    Friend WithEvents lblIvaComAg As System.Windows.Forms.Label
    Friend WithEvents txtIvaComAg As System.Windows.Forms.TextBox
End Class

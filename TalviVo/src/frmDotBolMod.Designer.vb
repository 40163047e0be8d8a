<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmDotBolMod
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmDotBolMod))
        Me.tssUno = New System.Windows.Forms.ToolStripSeparator()
        Me.tsbNuevo = New System.Windows.Forms.ToolStripButton()
        Me.tsOpciones = New System.Windows.Forms.ToolStrip()
        Me.tsbGuardarCerrar = New System.Windows.Forms.ToolStripButton()
        Me.tsbGuardarNuevo = New System.Windows.Forms.ToolStripButton()
        Me.tsbCerrar = New System.Windows.Forms.ToolStripButton()
        Me.lblNumTermina = New System.Windows.Forms.Label()
        Me.txtCantidad = New System.Windows.Forms.TextBox()
        Me.txtNumTermina = New System.Windows.Forms.TextBox()
        Me.txtNumInicia = New System.Windows.Forms.TextBox()
        Me.lblCantidad = New System.Windows.Forms.Label()
        Me.lblNumInicia = New System.Windows.Forms.Label()
        Me.lblTipBol = New System.Windows.Forms.Label()
        Me.lblIata = New System.Windows.Forms.Label()
        Me.cmbIata = New System.Windows.Forms.ComboBox()
        Me.cmbTipBol = New System.Windows.Forms.ComboBox()
        Me.lblFechaEntrega = New System.Windows.Forms.Label()
        Me.dtFechaEntrega = New System.Windows.Forms.DateTimePicker()
        Me.txtIata = New System.Windows.Forms.TextBox()
        Me.tsOpciones.SuspendLayout()
        Me.SuspendLayout()
        '
        'tssUno
        '
        Me.tssUno.Name = "tssUno"
        Me.tssUno.Size = New System.Drawing.Size(6, 25)
        '
        'tsbNuevo
        '
        Me.tsbNuevo.ForeColor = System.Drawing.Color.White
        Me.tsbNuevo.Image = CType(resources.GetObject("tsbNuevo.Image"), System.Drawing.Image)
        Me.tsbNuevo.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbNuevo.Name = "tsbNuevo"
        Me.tsbNuevo.Size = New System.Drawing.Size(63, 22)
        Me.tsbNuevo.Text = "Nueva"
        Me.tsbNuevo.ToolTipText = "Nueva dotación"
        '
        'tsOpciones
        '
        Me.tsOpciones.BackgroundImage = CType(resources.GetObject("tsOpciones.BackgroundImage"), System.Drawing.Image)
        Me.tsOpciones.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tsOpciones.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsbNuevo, Me.tssUno, Me.tsbGuardarCerrar, Me.tsbGuardarNuevo, Me.tsbCerrar})
        Me.tsOpciones.Location = New System.Drawing.Point(0, 0)
        Me.tsOpciones.Name = "tsOpciones"
        Me.tsOpciones.Size = New System.Drawing.Size(552, 25)
        Me.tsOpciones.TabIndex = 147
        Me.tsOpciones.Text = "ToolStrip1"
        '
        'tsbGuardarCerrar
        '
        Me.tsbGuardarCerrar.ForeColor = System.Drawing.Color.White
        Me.tsbGuardarCerrar.Image = CType(resources.GetObject("tsbGuardarCerrar.Image"), System.Drawing.Image)
        Me.tsbGuardarCerrar.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbGuardarCerrar.Name = "tsbGuardarCerrar"
        Me.tsbGuardarCerrar.Size = New System.Drawing.Size(124, 22)
        Me.tsbGuardarCerrar.Text = "Guardar y cerrar"
        '
        'tsbGuardarNuevo
        '
        Me.tsbGuardarNuevo.ForeColor = System.Drawing.Color.White
        Me.tsbGuardarNuevo.Image = CType(resources.GetObject("tsbGuardarNuevo.Image"), System.Drawing.Image)
        Me.tsbGuardarNuevo.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbGuardarNuevo.Name = "tsbGuardarNuevo"
        Me.tsbGuardarNuevo.Size = New System.Drawing.Size(124, 22)
        Me.tsbGuardarNuevo.Text = "Guardar y nuevo"
        '
        'tsbCerrar
        '
        Me.tsbCerrar.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        Me.tsbCerrar.ForeColor = System.Drawing.Color.White
        Me.tsbCerrar.Image = CType(resources.GetObject("tsbCerrar.Image"), System.Drawing.Image)
        Me.tsbCerrar.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbCerrar.Name = "tsbCerrar"
        Me.tsbCerrar.Size = New System.Drawing.Size(65, 22)
        Me.tsbCerrar.Text = "Cerrar"
        '
        'lblNumTermina
        '
        Me.lblNumTermina.AutoSize = True
        Me.lblNumTermina.Location = New System.Drawing.Point(14, 114)
        Me.lblNumTermina.Name = "lblNumTermina"
        Me.lblNumTermina.Size = New System.Drawing.Size(105, 13)
        Me.lblNumTermina.TabIndex = 145
        Me.lblNumTermina.Text = "Número termina:"
        '
        'txtCantidad
        '
        Me.txtCantidad.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.txtCantidad.Location = New System.Drawing.Point(119, 132)
        Me.txtCantidad.Name = "txtCantidad"
        Me.txtCantidad.ReadOnly = True
        Me.txtCantidad.Size = New System.Drawing.Size(132, 21)
        Me.txtCantidad.TabIndex = 5
        '
        'txtNumTermina
        '
        Me.txtNumTermina.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.txtNumTermina.Location = New System.Drawing.Point(119, 111)
        Me.txtNumTermina.MaxLength = 10
        Me.txtNumTermina.Name = "txtNumTermina"
        Me.txtNumTermina.Size = New System.Drawing.Size(132, 21)
        Me.txtNumTermina.TabIndex = 4
        '
        'txtNumInicia
        '
        Me.txtNumInicia.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.txtNumInicia.Location = New System.Drawing.Point(119, 91)
        Me.txtNumInicia.MaxLength = 10
        Me.txtNumInicia.Name = "txtNumInicia"
        Me.txtNumInicia.Size = New System.Drawing.Size(132, 21)
        Me.txtNumInicia.TabIndex = 3
        '
        'lblCantidad
        '
        Me.lblCantidad.AutoSize = True
        Me.lblCantidad.Location = New System.Drawing.Point(14, 135)
        Me.lblCantidad.Name = "lblCantidad"
        Me.lblCantidad.Size = New System.Drawing.Size(63, 13)
        Me.lblCantidad.TabIndex = 138
        Me.lblCantidad.Text = "Cantidad:"
        '
        'lblNumInicia
        '
        Me.lblNumInicia.AutoSize = True
        Me.lblNumInicia.Location = New System.Drawing.Point(14, 94)
        Me.lblNumInicia.Name = "lblNumInicia"
        Me.lblNumInicia.Size = New System.Drawing.Size(90, 13)
        Me.lblNumInicia.TabIndex = 136
        Me.lblNumInicia.Text = "Número inicia:"
        '
        'lblTipBol
        '
        Me.lblTipBol.AutoSize = True
        Me.lblTipBol.Location = New System.Drawing.Point(14, 59)
        Me.lblTipBol.Name = "lblTipBol"
        Me.lblTipBol.Size = New System.Drawing.Size(75, 13)
        Me.lblTipBol.TabIndex = 135
        Me.lblTipBol.Text = "Tipo boleto:"
        '
        'lblIata
        '
        Me.lblIata.AutoSize = True
        Me.lblIata.Location = New System.Drawing.Point(14, 37)
        Me.lblIata.Name = "lblIata"
        Me.lblIata.Size = New System.Drawing.Size(40, 13)
        Me.lblIata.TabIndex = 133
        Me.lblIata.Text = "IATA:"
        '
        'cmbIata
        '
        Me.cmbIata.FormattingEnabled = True
        Me.cmbIata.Location = New System.Drawing.Point(119, 33)
        Me.cmbIata.Name = "cmbIata"
        Me.cmbIata.Size = New System.Drawing.Size(132, 21)
        Me.cmbIata.TabIndex = 1
        '
        'cmbTipBol
        '
        Me.cmbTipBol.FormattingEnabled = True
        Me.cmbTipBol.Location = New System.Drawing.Point(119, 56)
        Me.cmbTipBol.Name = "cmbTipBol"
        Me.cmbTipBol.Size = New System.Drawing.Size(422, 21)
        Me.cmbTipBol.TabIndex = 2
        '
        'lblFechaEntrega
        '
        Me.lblFechaEntrega.AutoSize = True
        Me.lblFechaEntrega.Location = New System.Drawing.Point(14, 168)
        Me.lblFechaEntrega.Name = "lblFechaEntrega"
        Me.lblFechaEntrega.Size = New System.Drawing.Size(93, 13)
        Me.lblFechaEntrega.TabIndex = 142
        Me.lblFechaEntrega.Text = "Fecha entrega:"
        '
        'dtFechaEntrega
        '
        Me.dtFechaEntrega.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
        Me.dtFechaEntrega.Location = New System.Drawing.Point(119, 165)
        Me.dtFechaEntrega.Name = "dtFechaEntrega"
        Me.dtFechaEntrega.Size = New System.Drawing.Size(132, 21)
        Me.dtFechaEntrega.TabIndex = 6
        '
        'txtIata
        '
        Me.txtIata.Location = New System.Drawing.Point(119, 34)
        Me.txtIata.MaxLength = 7
        Me.txtIata.Name = "txtIata"
        Me.txtIata.Size = New System.Drawing.Size(132, 21)
        Me.txtIata.TabIndex = 148
        '
        'frmDotBolMod
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.White
        Me.ClientSize = New System.Drawing.Size(552, 208)
        Me.Controls.Add(Me.txtIata)
        Me.Controls.Add(Me.dtFechaEntrega)
        Me.Controls.Add(Me.cmbTipBol)
        Me.Controls.Add(Me.cmbIata)
        Me.Controls.Add(Me.tsOpciones)
        Me.Controls.Add(Me.lblNumTermina)
        Me.Controls.Add(Me.txtCantidad)
        Me.Controls.Add(Me.txtNumTermina)
        Me.Controls.Add(Me.txtNumInicia)
        Me.Controls.Add(Me.lblFechaEntrega)
        Me.Controls.Add(Me.lblCantidad)
        Me.Controls.Add(Me.lblNumInicia)
        Me.Controls.Add(Me.lblTipBol)
        Me.Controls.Add(Me.lblIata)
        Me.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MaximumSize = New System.Drawing.Size(560, 237)
        Me.MinimizeBox = False
        Me.MinimumSize = New System.Drawing.Size(560, 237)
        Me.Name = "frmDotBolMod"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Dotación Boletos"
        Me.tsOpciones.ResumeLayout(False)
        Me.tsOpciones.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents tssUno As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents tsbNuevo As System.Windows.Forms.ToolStripButton
    Friend WithEvents tsOpciones As System.Windows.Forms.ToolStrip
    Friend WithEvents tsbGuardarCerrar As System.Windows.Forms.ToolStripButton
    Friend WithEvents tsbGuardarNuevo As System.Windows.Forms.ToolStripButton
    Friend WithEvents tsbCerrar As System.Windows.Forms.ToolStripButton
    Friend WithEvents lblNumTermina As System.Windows.Forms.Label
    Friend WithEvents txtCantidad As System.Windows.Forms.TextBox
    Friend WithEvents txtNumTermina As System.Windows.Forms.TextBox
    Friend WithEvents txtNumInicia As System.Windows.Forms.TextBox
    Friend WithEvents lblCantidad As System.Windows.Forms.Label
    Friend WithEvents lblNumInicia As System.Windows.Forms.Label
    Friend WithEvents lblTipBol As System.Windows.Forms.Label
    Friend WithEvents lblIata As System.Windows.Forms.Label
    Friend WithEvents cmbIata As System.Windows.Forms.ComboBox
    Friend WithEvents cmbTipBol As System.Windows.Forms.ComboBox
    Friend WithEvents lblFechaEntrega As System.Windows.Forms.Label
    Friend WithEvents dtFechaEntrega As System.Windows.Forms.DateTimePicker
    Friend WithEvents txtIata As System.Windows.Forms.TextBox
End Class

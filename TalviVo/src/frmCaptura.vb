<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class frmCaptura
    Inherits System.Windows.Forms.Form

    'Requerido por el Diseñador de Windows Forms
    Private components As System.ComponentModel.IContainer

    Friend WithEvents ofdCaptura As System.Windows.Forms.OpenFileDialog
    ''' <summary>
    ''' No DropDownStyle is set, so the default DropDown style lets the user type text that is not
    ''' one of the 32 fixed entries. This list also differs from cmbTipProv's 24, which has a single
    ''' AMEX entry.
    ''' </summary>
    Friend WithEvents cmbBO As System.Windows.Forms.ComboBox
    Friend WithEvents lblTipBO As System.Windows.Forms.Label
    Friend WithEvents txtIata As System.Windows.Forms.TextBox
    Friend WithEvents lblIata As System.Windows.Forms.Label
    ''' <summary>
    ''' Starts disabled, as do cmbBO and txtBO; btnBSP is the only file button enabled at start.
    ''' </summary>
    Friend WithEvents btnBO As System.Windows.Forms.Button
    Friend WithEvents btnBSP As System.Windows.Forms.Button
    Friend WithEvents txtNombre As System.Windows.Forms.TextBox
    Friend WithEvents lblNombre As System.Windows.Forms.Label
    ''' <summary>
    ''' Starts disabled while dtFecIni is editable, so the end date can only change from code.
    ''' </summary>
    Friend WithEvents dtFecFin As System.Windows.Forms.DateTimePicker
    Friend WithEvents lblFecFin As System.Windows.Forms.Label
    Friend WithEvents dtFecIni As System.Windows.Forms.DateTimePicker
    Friend WithEvents lblFecIni As System.Windows.Forms.Label
    Friend WithEvents txtBO As System.Windows.Forms.TextBox
    Friend WithEvents lblBO As System.Windows.Forms.Label
    ''' <summary>
    ''' ReadOnly keeps the user from typing a path, so its text can only be set from code.
    ''' </summary>
    Friend WithEvents txtBSP As System.Windows.Forms.TextBox
    Friend WithEvents lblBSP As System.Windows.Forms.Label
    Friend WithEvents tsOpciones As System.Windows.Forms.ToolStrip
    Friend WithEvents tsbNuevo As System.Windows.Forms.ToolStripButton
    Friend WithEvents tsbCargar As System.Windows.Forms.ToolStripButton
    ''' <summary>
    ''' Right alignment keeps this button at the far end of tsOpciones, apart from Nueva and Cargar.
    ''' </summary>
    Friend WithEvents tsbCerrar As System.Windows.Forms.ToolStripButton
    Friend WithEvents btnInfoLayout As System.Windows.Forms.Button
    Friend WithEvents ttpCaptura As System.Windows.Forms.ToolTip
    ''' <summary>
    ''' Starts checked and shares the form with rbPrevio, so one of the two is always selected;
    ''' chbConsolid is independent of them.
    ''' </summary>
    Friend WithEvents rbSemanal As System.Windows.Forms.RadioButton
    Friend WithEvents rbPrevio As System.Windows.Forms.RadioButton
    ''' <summary>
    ''' Starts hidden together with lblCargando; both sit above the radio buttons at the top of the
    ''' form.
    ''' </summary>
    Friend WithEvents pbCargando As System.Windows.Forms.PictureBox
    Friend WithEvents lblCargando As System.Windows.Forms.Label
    ''' <summary>
    ''' DoWork runs off the UI thread, so controls may only be touched from ProgressChanged or
    ''' RunWorkerCompleted.
    ''' </summary>
    Friend WithEvents bgwCaptura As System.ComponentModel.BackgroundWorker
    ''' <summary>
    ''' Starts hidden and gets no items from the designer, so its list has to be filled before it is
    ''' shown.
    ''' </summary>
    Friend WithEvents cmbMoneda As System.Windows.Forms.ComboBox
    Friend WithEvents lblMoneda As System.Windows.Forms.Label
    ''' <summary>
    ''' Placed at the same point as cmbBO (14,117), with lblTipProv over lblTipBO, and starts
    ''' hidden; showing both combos at once makes them overlap.
    ''' </summary>
    Friend WithEvents cmbTipProv As System.Windows.Forms.ComboBox
    Friend WithEvents lblTipProv As System.Windows.Forms.Label
    ''' <summary>
    ''' Starts unchecked.
    ''' </summary>
    Friend WithEvents chbConsolid As System.Windows.Forms.CheckBox

    Private bOperacion As Boolean = False
    Private strMonedas As String = ""
    Private bCargarOtrPer As Boolean = False

    ''' <summary>
    ''' Every WithEvents control is Nothing until InitializeComponent returns, so no member may
    ''' touch controls before that call.
    ''' </summary>
    Public Sub New()
        MyBase.New()
        ' Llamada necesaria para el diseñador.
        InitializeComponent()
        ' Agregue cualquier inicialización  después de la llamada a InitializeComponent().
    End Sub

    'Form reemplaza a Dispose para limpiar la lista de componentes.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' Only ttpCaptura is added to components; controls are disposed by MyBase through
        ' Controls.
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        ' Runs whether or not disposing is True, after the components container has been released.
        MyBase.Dispose(disposing)
    End Sub

    'NOTA: el Diseñador de Windows Forms necesita el siguiente procedimiento
    'Se puede modificar usando el Diseñador de Windows Forms.  
    'No lo modifique con el editor de código.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmCaptura))
        Me.ofdCaptura = New System.Windows.Forms.OpenFileDialog()
        Me.cmbBO = New System.Windows.Forms.ComboBox()
        Me.lblTipBO = New System.Windows.Forms.Label()
        Me.txtIata = New System.Windows.Forms.TextBox()
        Me.lblIata = New System.Windows.Forms.Label()
        Me.btnBO = New System.Windows.Forms.Button()
        Me.btnBSP = New System.Windows.Forms.Button()
        Me.txtNombre = New System.Windows.Forms.TextBox()
        Me.lblNombre = New System.Windows.Forms.Label()
        Me.dtFecFin = New System.Windows.Forms.DateTimePicker()
        Me.lblFecFin = New System.Windows.Forms.Label()
        Me.dtFecIni = New System.Windows.Forms.DateTimePicker()
        Me.lblFecIni = New System.Windows.Forms.Label()
        Me.txtBO = New System.Windows.Forms.TextBox()
        Me.lblBO = New System.Windows.Forms.Label()
        Me.txtBSP = New System.Windows.Forms.TextBox()
        Me.lblBSP = New System.Windows.Forms.Label()
        Me.tsOpciones = New System.Windows.Forms.ToolStrip()
        Me.tsbNuevo = New System.Windows.Forms.ToolStripButton()
        Me.tsbCargar = New System.Windows.Forms.ToolStripButton()
        Me.tsbCerrar = New System.Windows.Forms.ToolStripButton()
        Me.btnInfoLayout = New System.Windows.Forms.Button()
        Me.ttpCaptura = New System.Windows.Forms.ToolTip(Me.components)
        Me.rbSemanal = New System.Windows.Forms.RadioButton()
        Me.rbPrevio = New System.Windows.Forms.RadioButton()
        Me.pbCargando = New System.Windows.Forms.PictureBox()
        Me.lblCargando = New System.Windows.Forms.Label()
        Me.bgwCaptura = New System.ComponentModel.BackgroundWorker()
        Me.cmbMoneda = New System.Windows.Forms.ComboBox()
        Me.lblMoneda = New System.Windows.Forms.Label()
        Me.cmbTipProv = New System.Windows.Forms.ComboBox()
        Me.lblTipProv = New System.Windows.Forms.Label()
        Me.chbConsolid = New System.Windows.Forms.CheckBox()
        Me.tsOpciones.SuspendLayout()
        CType(Me.pbCargando, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'cmbBO
        '
        Me.cmbBO.Enabled = False
        Me.cmbBO.FormattingEnabled = True
        Me.cmbBO.Items.AddRange(New Object() {"ANT", "AMEX (.txt)", "AMEX (.xls)", "ALLEGRO", "BUSINESS PARTNER", "COI", "COBOL", "HOSSANA", "ICAAV-WIN", "ICAAV-PRO", "INTEGRA", "INTERMAR", "INTERVIAJES DEL CENTRO", "MCK TOURS", "NETACTICA", "PALTEC", "PTA (ARGENTINA)", "PTA (PERU)", "SAVIA", "TAAS", "TRAMS", "TRAVEL SOFT", "TRAVELTEK", "TURISMATICA", "TURISMO JET", "ULISSE MEXICO", "ULISSE COLOMBIA", "ULISSE PERU", "VIAMOSA", "VS TOURS", "YCIX", "ZEUZ"})
        Me.cmbBO.Location = New System.Drawing.Point(14, 117)
        Me.cmbBO.Name = "cmbBO"
        Me.cmbBO.Size = New System.Drawing.Size(346, 25)
        Me.cmbBO.TabIndex = 3
        '
        'lblTipBO
        '
        Me.lblTipBO.AutoSize = True
        Me.lblTipBO.Location = New System.Drawing.Point(14, 101)
        Me.lblTipBO.Name = "lblTipBO"
        Me.lblTipBO.Size = New System.Drawing.Size(184, 17)
        Me.lblTipBO.TabIndex = 32
        Me.lblTipBO.Text = "Seleccione el Back Office:"
        '
        'txtIata
        '
        Me.txtIata.Enabled = False
        Me.txtIata.Location = New System.Drawing.Point(14, 196)
        Me.txtIata.Name = "txtIata"
        Me.txtIata.Size = New System.Drawing.Size(167, 24)
        Me.txtIata.TabIndex = 7
        '
        'lblIata
        '
        Me.lblIata.AutoSize = True
        Me.lblIata.Location = New System.Drawing.Point(14, 180)
        Me.lblIata.Name = "lblIata"
        Me.lblIata.Size = New System.Drawing.Size(46, 17)
        Me.lblIata.TabIndex = 6
        Me.lblIata.Text = "IATA:"
        '
        'btnBO
        '
        Me.btnBO.BackColor = System.Drawing.SystemColors.Control
        Me.btnBO.Enabled = False
        Me.btnBO.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnBO.ForeColor = System.Drawing.SystemColors.ControlText
        Me.btnBO.Location = New System.Drawing.Point(622, 156)
        Me.btnBO.Name = "btnBO"
        Me.btnBO.Size = New System.Drawing.Size(28, 20)
        Me.btnBO.TabIndex = 5
        Me.btnBO.Text = "..."
        Me.btnBO.UseVisualStyleBackColor = False
        '
        'btnBSP
        '
        Me.btnBSP.BackColor = System.Drawing.SystemColors.Control
        Me.btnBSP.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnBSP.ForeColor = System.Drawing.SystemColors.ControlText
        Me.btnBSP.Location = New System.Drawing.Point(622, 79)
        Me.btnBSP.Name = "btnBSP"
        Me.btnBSP.Size = New System.Drawing.Size(28, 20)
        Me.btnBSP.TabIndex = 2
        Me.btnBSP.Text = "..."
        Me.btnBSP.UseVisualStyleBackColor = False
        '
        'txtNombre
        '
        Me.txtNombre.Enabled = False
        Me.txtNombre.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtNombre.Location = New System.Drawing.Point(14, 274)
        Me.txtNombre.Name = "txtNombre"
        Me.txtNombre.Size = New System.Drawing.Size(634, 23)
        Me.txtNombre.TabIndex = 10
        '
        'lblNombre
        '
        Me.lblNombre.Location = New System.Drawing.Point(14, 257)
        Me.lblNombre.Name = "lblNombre"
        Me.lblNombre.Size = New System.Drawing.Size(117, 15)
        Me.lblNombre.TabIndex = 27
        Me.lblNombre.Text = "Nombre sugerido:"
        '
        'dtFecFin
        '
        Me.dtFecFin.Enabled = False
        Me.dtFecFin.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
        Me.dtFecFin.Location = New System.Drawing.Point(187, 233)
        Me.dtFecFin.Name = "dtFecFin"
        Me.dtFecFin.Size = New System.Drawing.Size(167, 24)
        Me.dtFecFin.TabIndex = 9
        '
        'lblFecFin
        '
        Me.lblFecFin.Location = New System.Drawing.Point(189, 218)
        Me.lblFecFin.Name = "lblFecFin"
        Me.lblFecFin.Size = New System.Drawing.Size(149, 15)
        Me.lblFecFin.TabIndex = 25
        Me.lblFecFin.Text = "Fecha periodo termina:"
        '
        'dtFecIni
        '
        Me.dtFecIni.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
        Me.dtFecIni.Location = New System.Drawing.Point(14, 233)
        Me.dtFecIni.Name = "dtFecIni"
        Me.dtFecIni.Size = New System.Drawing.Size(167, 24)
        Me.dtFecIni.TabIndex = 8
        '
        'lblFecIni
        '
        Me.lblFecIni.Location = New System.Drawing.Point(14, 218)
        Me.lblFecIni.Name = "lblFecIni"
        Me.lblFecIni.Size = New System.Drawing.Size(131, 15)
        Me.lblFecIni.TabIndex = 23
        Me.lblFecIni.Text = "Fecha periodo inicia:"
        '
        'txtBO
        '
        Me.txtBO.Enabled = False
        Me.txtBO.Location = New System.Drawing.Point(14, 157)
        Me.txtBO.Name = "txtBO"
        Me.txtBO.ReadOnly = True
        Me.txtBO.Size = New System.Drawing.Size(606, 24)
        Me.txtBO.TabIndex = 4
        '
        'lblBO
        '
        Me.lblBO.Location = New System.Drawing.Point(14, 140)
        Me.lblBO.Name = "lblBO"
        Me.lblBO.Size = New System.Drawing.Size(293, 15)
        Me.lblBO.TabIndex = 19
        Me.lblBO.Text = "Archivo Back Office:"
        '
        'txtBSP
        '
        Me.txtBSP.Location = New System.Drawing.Point(14, 80)
        Me.txtBSP.Name = "txtBSP"
        Me.txtBSP.ReadOnly = True
        Me.txtBSP.Size = New System.Drawing.Size(606, 24)
        Me.txtBSP.TabIndex = 1
        '
        'lblBSP
        '
        Me.lblBSP.Location = New System.Drawing.Point(14, 60)
        Me.lblBSP.Name = "lblBSP"
        Me.lblBSP.Size = New System.Drawing.Size(149, 15)
        Me.lblBSP.TabIndex = 17
        Me.lblBSP.Text = "Archivo BSP Link (PDF):"
        '
        'tsOpciones
        '
        Me.tsOpciones.BackgroundImage = CType(resources.GetObject("tsOpciones.BackgroundImage"), System.Drawing.Image)
        Me.tsOpciones.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsbNuevo, Me.tsbCargar, Me.tsbCerrar})
        Me.tsOpciones.Location = New System.Drawing.Point(0, 0)
        Me.tsOpciones.Name = "tsOpciones"
        Me.tsOpciones.Size = New System.Drawing.Size(650, 27)
        Me.tsOpciones.TabIndex = 148
        Me.tsOpciones.Text = "ToolStrip1"
        '
        'tsbNuevo
        '
        Me.tsbNuevo.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tsbNuevo.ForeColor = System.Drawing.Color.White
        Me.tsbNuevo.Image = CType(resources.GetObject("tsbNuevo.Image"), System.Drawing.Image)
        Me.tsbNuevo.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbNuevo.Name = "tsbNuevo"
        Me.tsbNuevo.Size = New System.Drawing.Size(71, 24)
        Me.tsbNuevo.Text = "Nueva"
        Me.tsbNuevo.ToolTipText = "Nueva captura"
        '
        'tsbCargar
        '
        Me.tsbCargar.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tsbCargar.ForeColor = System.Drawing.Color.White
        Me.tsbCargar.Image = CType(resources.GetObject("tsbCargar.Image"), System.Drawing.Image)
        Me.tsbCargar.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbCargar.Name = "tsbCargar"
        Me.tsbCargar.Size = New System.Drawing.Size(161, 24)
        Me.tsbCargar.Text = "Cargar información"
        '
        'tsbCerrar
        '
        Me.tsbCerrar.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        Me.tsbCerrar.ForeColor = System.Drawing.Color.White
        Me.tsbCerrar.Image = CType(resources.GetObject("tsbCerrar.Image"), System.Drawing.Image)
        Me.tsbCerrar.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbCerrar.Name = "tsbCerrar"
        Me.tsbCerrar.Size = New System.Drawing.Size(58, 24)
        Me.tsbCerrar.Text = "Salir"
        Me.tsbCerrar.ToolTipText = "Salir de captura"
        '
        'btnInfoLayout
        '
        Me.btnInfoLayout.Image = CType(resources.GetObject("btnInfoLayout.Image"), System.Drawing.Image)
        Me.btnInfoLayout.Location = New System.Drawing.Point(362, 116)
        Me.btnInfoLayout.Name = "btnInfoLayout"
        Me.btnInfoLayout.Size = New System.Drawing.Size(29, 22)
        Me.btnInfoLayout.TabIndex = 149
        Me.ttpCaptura.SetToolTip(Me.btnInfoLayout, "Información archivo BackOffice genérico")
        Me.btnInfoLayout.UseVisualStyleBackColor = True
        '
        'rbSemanal
        '
        Me.rbSemanal.AutoSize = True
        Me.rbSemanal.Checked = True
        Me.rbSemanal.Location = New System.Drawing.Point(159, 59)
        Me.rbSemanal.Name = "rbSemanal"
        Me.rbSemanal.Size = New System.Drawing.Size(143, 21)
        Me.rbSemanal.TabIndex = 150
        Me.rbSemanal.TabStop = True
        Me.rbSemanal.Text = "Archivo semanal"
        Me.rbSemanal.UseVisualStyleBackColor = True
        '
        'rbPrevio
        '
        Me.rbPrevio.AutoSize = True
        Me.rbPrevio.Location = New System.Drawing.Point(290, 59)
        Me.rbPrevio.Name = "rbPrevio"
        Me.rbPrevio.Size = New System.Drawing.Size(129, 21)
        Me.rbPrevio.TabIndex = 151
        Me.rbPrevio.TabStop = True
        Me.rbPrevio.Text = "Archivo previo"
        Me.rbPrevio.UseVisualStyleBackColor = True
        '
        'pbCargando
        '
        Me.pbCargando.Image = CType(resources.GetObject("pbCargando.Image"), System.Drawing.Image)
        Me.pbCargando.Location = New System.Drawing.Point(14, 26)
        Me.pbCargando.Name = "pbCargando"
        Me.pbCargando.Size = New System.Drawing.Size(37, 30)
        Me.pbCargando.TabIndex = 152
        Me.pbCargando.TabStop = False
        Me.pbCargando.Visible = False
        '
        'lblCargando
        '
        Me.lblCargando.AutoSize = True
        Me.lblCargando.Location = New System.Drawing.Point(54, 34)
        Me.lblCargando.Name = "lblCargando"
        Me.lblCargando.Size = New System.Drawing.Size(177, 17)
        Me.lblCargando.TabIndex = 153
        Me.lblCargando.Text = "Cargando información..."
        Me.lblCargando.Visible = False
        '
        'cmbMoneda
        '
        Me.cmbMoneda.FormattingEnabled = True
        Me.cmbMoneda.Location = New System.Drawing.Point(374, 233)
        Me.cmbMoneda.Name = "cmbMoneda"
        Me.cmbMoneda.Size = New System.Drawing.Size(167, 25)
        Me.cmbMoneda.TabIndex = 154
        Me.cmbMoneda.Visible = False
        '
        'lblMoneda
        '
        Me.lblMoneda.AutoSize = True
        Me.lblMoneda.Location = New System.Drawing.Point(371, 218)
        Me.lblMoneda.Name = "lblMoneda"
        Me.lblMoneda.Size = New System.Drawing.Size(163, 17)
        Me.lblMoneda.TabIndex = 155
        Me.lblMoneda.Text = "Seleccione la moneda:"
        Me.lblMoneda.Visible = False
        '
        'cmbTipProv
        '
        Me.cmbTipProv.BackColor = System.Drawing.SystemColors.Window
        Me.cmbTipProv.FormattingEnabled = True
        Me.cmbTipProv.Items.AddRange(New Object() {"ANT", "AMEX", "BUSINESS PARTNER", "COBOL", "COI", "HOSSANA", "ICAAV-WIN", "ICAAV-PRO", "INTEGRA", "INTERMAR", "INTERVIAJES DEL CENTRO", "MCK TOURS", "PTA (ARGENTINA)", "SAVIA", "TAAS", "TRAMS", "TRAVEL SOFT", "TURISMATICA", "ULISSE MEXICO", "ULISSE COLOMBIA", "ULISSE PERU", "VIAMOSA", "VS TOURS", "ZEUZ"})
        Me.cmbTipProv.Location = New System.Drawing.Point(14, 117)
        Me.cmbTipProv.Name = "cmbTipProv"
        Me.cmbTipProv.Size = New System.Drawing.Size(346, 25)
        Me.cmbTipProv.TabIndex = 156
        Me.cmbTipProv.Visible = False
        '
        'lblTipProv
        '
        Me.lblTipProv.AutoSize = True
        Me.lblTipProv.Location = New System.Drawing.Point(14, 101)
        Me.lblTipProv.Name = "lblTipProv"
        Me.lblTipProv.Size = New System.Drawing.Size(142, 17)
        Me.lblTipProv.TabIndex = 157
        Me.lblTipProv.Text = "Tipo de Proveedor:"
        Me.lblTipProv.Visible = False
        '
        'chbConsolid
        '
        Me.chbConsolid.AutoSize = True
        Me.chbConsolid.Location = New System.Drawing.Point(426, 59)
        Me.chbConsolid.Name = "chbConsolid"
        Me.chbConsolid.Size = New System.Drawing.Size(147, 21)
        Me.chbConsolid.TabIndex = 158
        Me.chbConsolid.Text = "Archivo Consolid"
        Me.chbConsolid.UseVisualStyleBackColor = True
        '
        'frmCaptura
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(9.0!, 17.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(238, Byte), Integer), CType(CType(250, Byte), Integer), CType(CType(201, Byte), Integer))
        Me.ClientSize = New System.Drawing.Size(650, 291)
        Me.Controls.Add(Me.chbConsolid)
        Me.Controls.Add(Me.cmbTipProv)
        Me.Controls.Add(Me.lblTipProv)
        Me.Controls.Add(Me.cmbMoneda)
        Me.Controls.Add(Me.lblMoneda)
        Me.Controls.Add(Me.lblCargando)
        Me.Controls.Add(Me.pbCargando)
        Me.Controls.Add(Me.rbPrevio)
        Me.Controls.Add(Me.rbSemanal)
        Me.Controls.Add(Me.btnInfoLayout)
        Me.Controls.Add(Me.tsOpciones)
        Me.Controls.Add(Me.cmbBO)
        Me.Controls.Add(Me.lblTipBO)
        Me.Controls.Add(Me.txtIata)
        Me.Controls.Add(Me.lblIata)
        Me.Controls.Add(Me.btnBO)
        Me.Controls.Add(Me.btnBSP)
        Me.Controls.Add(Me.txtNombre)
        Me.Controls.Add(Me.lblNombre)
        Me.Controls.Add(Me.dtFecFin)
        Me.Controls.Add(Me.lblFecFin)
        Me.Controls.Add(Me.dtFecIni)
        Me.Controls.Add(Me.lblFecIni)
        Me.Controls.Add(Me.txtBO)
        Me.Controls.Add(Me.lblBO)
        Me.Controls.Add(Me.txtBSP)
        Me.Controls.Add(Me.lblBSP)
        Me.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MaximumSize = New System.Drawing.Size(668, 338)
        Me.MinimizeBox = False
        Me.MinimumSize = New System.Drawing.Size(668, 338)
        Me.Name = "frmCaptura"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Captura"
        Me.tsOpciones.ResumeLayout(False)
        Me.tsOpciones.PerformLayout()
        CType(Me.pbCargando, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

End Class

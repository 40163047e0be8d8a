<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmOficinasMod
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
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

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmOficinasMod))
        Me.tsIatas = New System.Windows.Forms.ToolStrip
        Me.tslIatas = New System.Windows.Forms.ToolStripLabel
        Me.tssIatasUno = New System.Windows.Forms.ToolStripSeparator
        Me.tsbAddIata = New System.Windows.Forms.ToolStripButton
        Me.tsbDelIata = New System.Windows.Forms.ToolStripButton
        Me.fgIata = New C1.Win.C1FlexGrid.C1FlexGrid
        Me.chbEstatus = New System.Windows.Forms.CheckBox
        Me.btnLogo = New System.Windows.Forms.Button
        Me.txtEmail = New System.Windows.Forms.TextBox
        Me.txtTelTres = New System.Windows.Forms.TextBox
        Me.txtTelDos = New System.Windows.Forms.TextBox
        Me.txtTelUno = New System.Windows.Forms.TextBox
        Me.cmbCd = New System.Windows.Forms.ComboBox
        Me.cmbEdo = New System.Windows.Forms.ComboBox
        Me.cmbPais = New System.Windows.Forms.ComboBox
        Me.txtCP = New System.Windows.Forms.TextBox
        Me.txtDelegacion = New System.Windows.Forms.TextBox
        Me.txtColonia = New System.Windows.Forms.TextBox
        Me.txtDireccion = New System.Windows.Forms.TextBox
        Me.lblEmail = New System.Windows.Forms.Label
        Me.lblTelTres = New System.Windows.Forms.Label
        Me.lblTelDos = New System.Windows.Forms.Label
        Me.lblTelUno = New System.Windows.Forms.Label
        Me.lblCd = New System.Windows.Forms.Label
        Me.lblEdo = New System.Windows.Forms.Label
        Me.lblPais = New System.Windows.Forms.Label
        Me.lblCP = New System.Windows.Forms.Label
        Me.lblDelegacion = New System.Windows.Forms.Label
        Me.lblColonia = New System.Windows.Forms.Label
        Me.lblDireccion = New System.Windows.Forms.Label
        Me.lblNomComer = New System.Windows.Forms.Label
        Me.tsOpciones = New System.Windows.Forms.ToolStrip
        Me.tsbNueva = New System.Windows.Forms.ToolStripButton
        Me.tssUno = New System.Windows.Forms.ToolStripSeparator
        Me.tsbGuardarCerrar = New System.Windows.Forms.ToolStripButton
        Me.tsbGuardarNuevo = New System.Windows.Forms.ToolStripButton
        Me.tsbCerrar = New System.Windows.Forms.ToolStripButton
        Me.cmImagen = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.tmiCambiarImg = New System.Windows.Forms.ToolStripMenuItem
        Me.tmiQuitarImg = New System.Windows.Forms.ToolStripMenuItem
        Me.ofdLogo = New System.Windows.Forms.OpenFileDialog
        Me.ttpOficinas = New System.Windows.Forms.ToolTip(Me.components)
        Me.txtNomComer = New System.Windows.Forms.TextBox
        Me.tsIatas.SuspendLayout()
        CType(Me.fgIata, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tsOpciones.SuspendLayout()
        Me.cmImagen.SuspendLayout()
        Me.SuspendLayout()
        '
        'tsIatas
        '
        Me.tsIatas.AutoSize = False
        Me.tsIatas.BackgroundImage = CType(resources.GetObject("tsIatas.BackgroundImage"), System.Drawing.Image)
        Me.tsIatas.Dock = System.Windows.Forms.DockStyle.None
        Me.tsIatas.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.tsIatas.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tslIatas, Me.tssIatasUno, Me.tsbAddIata, Me.tsbDelIata})
        Me.tsIatas.Location = New System.Drawing.Point(543, 245)
        Me.tsIatas.Name = "tsIatas"
        Me.tsIatas.Size = New System.Drawing.Size(237, 25)
        Me.tsIatas.TabIndex = 176
        '
        'tslIatas
        '
        Me.tslIatas.Font = New System.Drawing.Font("Verdana", 10.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tslIatas.ForeColor = System.Drawing.Color.White
        Me.tslIatas.Name = "tslIatas"
        Me.tslIatas.Size = New System.Drawing.Size(58, 22)
        Me.tslIatas.Text = "IATAS"
        '
        'tssIatasUno
        '
        Me.tssIatasUno.Name = "tssIatasUno"
        Me.tssIatasUno.Size = New System.Drawing.Size(6, 25)
        '
        'tsbAddIata
        '
        Me.tsbAddIata.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsbAddIata.Image = CType(resources.GetObject("tsbAddIata.Image"), System.Drawing.Image)
        Me.tsbAddIata.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbAddIata.Name = "tsbAddIata"
        Me.tsbAddIata.Size = New System.Drawing.Size(23, 22)
        Me.tsbAddIata.ToolTipText = "Agregar iata"
        '
        'tsbDelIata
        '
        Me.tsbDelIata.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsbDelIata.Image = CType(resources.GetObject("tsbDelIata.Image"), System.Drawing.Image)
        Me.tsbDelIata.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbDelIata.Name = "tsbDelIata"
        Me.tsbDelIata.Size = New System.Drawing.Size(23, 22)
        Me.tsbDelIata.Text = "ToolStripButton2"
        Me.tsbDelIata.ToolTipText = "Eliminar iata"
        '
        'fgIata
        '
        Me.fgIata.AllowDragging = C1.Win.C1FlexGrid.AllowDraggingEnum.Both
        Me.fgIata.AllowResizing = C1.Win.C1FlexGrid.AllowResizingEnum.None
        Me.fgIata.AllowSorting = C1.Win.C1FlexGrid.AllowSortingEnum.None
        Me.fgIata.BorderStyle = C1.Win.C1FlexGrid.Util.BaseControls.BorderStyleEnum.FixedSingle
        Me.fgIata.ColumnInfo = "10,0,0,0,0,90,Columns:"
        Me.fgIata.KeyActionEnter = C1.Win.C1FlexGrid.KeyActionEnum.None
        Me.fgIata.KeyActionTab = C1.Win.C1FlexGrid.KeyActionEnum.MoveAcross
        Me.fgIata.Location = New System.Drawing.Point(543, 269)
        Me.fgIata.Name = "fgIata"
        Me.fgIata.Rows.DefaultSize = 18
        Me.fgIata.SelectionMode = C1.Win.C1FlexGrid.SelectionModeEnum.Row
        Me.fgIata.Size = New System.Drawing.Size(237, 172)
        Me.fgIata.StyleInfo = resources.GetString("fgIata.StyleInfo")
        Me.fgIata.TabIndex = 173
        Me.fgIata.Visible = False
        '
        'chbEstatus
        '
        Me.chbEstatus.AutoSize = True
        Me.chbEstatus.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chbEstatus.Location = New System.Drawing.Point(167, 406)
        Me.chbEstatus.Name = "chbEstatus"
        Me.chbEstatus.Size = New System.Drawing.Size(114, 18)
        Me.chbEstatus.TabIndex = 171
        Me.chbEstatus.Text = "OFICINA ACTIVA"
        Me.chbEstatus.UseVisualStyleBackColor = True
        '
        'btnLogo
        '
        Me.btnLogo.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnLogo.ForeColor = System.Drawing.Color.White
        Me.btnLogo.Image = CType(resources.GetObject("btnLogo.Image"), System.Drawing.Image)
        Me.btnLogo.Location = New System.Drawing.Point(543, 68)
        Me.btnLogo.Name = "btnLogo"
        Me.btnLogo.Size = New System.Drawing.Size(237, 163)
        Me.btnLogo.TabIndex = 172
        Me.btnLogo.UseVisualStyleBackColor = True
        '
        'txtEmail
        '
        Me.txtEmail.CharacterCasing = System.Windows.Forms.CharacterCasing.Lower
        Me.txtEmail.Location = New System.Drawing.Point(168, 367)
        Me.txtEmail.MaxLength = 100
        Me.txtEmail.Name = "txtEmail"
        Me.txtEmail.Size = New System.Drawing.Size(362, 21)
        Me.txtEmail.TabIndex = 170
        '
        'txtTelTres
        '
        Me.txtTelTres.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.txtTelTres.Location = New System.Drawing.Point(168, 328)
        Me.txtTelTres.MaxLength = 50
        Me.txtTelTres.Name = "txtTelTres"
        Me.txtTelTres.Size = New System.Drawing.Size(194, 21)
        Me.txtTelTres.TabIndex = 169
        '
        'txtTelDos
        '
        Me.txtTelDos.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.txtTelDos.Location = New System.Drawing.Point(168, 306)
        Me.txtTelDos.MaxLength = 50
        Me.txtTelDos.Name = "txtTelDos"
        Me.txtTelDos.Size = New System.Drawing.Size(194, 21)
        Me.txtTelDos.TabIndex = 166
        '
        'txtTelUno
        '
        Me.txtTelUno.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.txtTelUno.Location = New System.Drawing.Point(168, 284)
        Me.txtTelUno.MaxLength = 50
        Me.txtTelUno.Name = "txtTelUno"
        Me.txtTelUno.Size = New System.Drawing.Size(194, 21)
        Me.txtTelUno.TabIndex = 165
        '
        'cmbCd
        '
        Me.cmbCd.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbCd.FormattingEnabled = True
        Me.cmbCd.Location = New System.Drawing.Point(168, 244)
        Me.cmbCd.Name = "cmbCd"
        Me.cmbCd.Size = New System.Drawing.Size(194, 21)
        Me.cmbCd.TabIndex = 163
        '
        'cmbEdo
        '
        Me.cmbEdo.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbEdo.FormattingEnabled = True
        Me.cmbEdo.Location = New System.Drawing.Point(168, 220)
        Me.cmbEdo.Name = "cmbEdo"
        Me.cmbEdo.Size = New System.Drawing.Size(194, 21)
        Me.cmbEdo.TabIndex = 161
        '
        'cmbPais
        '
        Me.cmbPais.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbPais.FormattingEnabled = True
        Me.cmbPais.Location = New System.Drawing.Point(168, 196)
        Me.cmbPais.Name = "cmbPais"
        Me.cmbPais.Size = New System.Drawing.Size(194, 21)
        Me.cmbPais.TabIndex = 158
        '
        'txtCP
        '
        Me.txtCP.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.txtCP.Location = New System.Drawing.Point(168, 159)
        Me.txtCP.MaxLength = 50
        Me.txtCP.Name = "txtCP"
        Me.txtCP.Size = New System.Drawing.Size(114, 21)
        Me.txtCP.TabIndex = 157
        '
        'txtDelegacion
        '
        Me.txtDelegacion.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.txtDelegacion.Location = New System.Drawing.Point(168, 137)
        Me.txtDelegacion.MaxLength = 50
        Me.txtDelegacion.Name = "txtDelegacion"
        Me.txtDelegacion.Size = New System.Drawing.Size(194, 21)
        Me.txtDelegacion.TabIndex = 154
        '
        'txtColonia
        '
        Me.txtColonia.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.txtColonia.Location = New System.Drawing.Point(168, 115)
        Me.txtColonia.MaxLength = 50
        Me.txtColonia.Name = "txtColonia"
        Me.txtColonia.Size = New System.Drawing.Size(194, 21)
        Me.txtColonia.TabIndex = 152
        '
        'txtDireccion
        '
        Me.txtDireccion.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.txtDireccion.Location = New System.Drawing.Point(168, 93)
        Me.txtDireccion.MaxLength = 255
        Me.txtDireccion.Name = "txtDireccion"
        Me.txtDireccion.Size = New System.Drawing.Size(362, 21)
        Me.txtDireccion.TabIndex = 150
        '
        'lblEmail
        '
        Me.lblEmail.AutoSize = True
        Me.lblEmail.Location = New System.Drawing.Point(13, 370)
        Me.lblEmail.Name = "lblEmail"
        Me.lblEmail.Size = New System.Drawing.Size(48, 13)
        Me.lblEmail.TabIndex = 168
        Me.lblEmail.Text = "E-mail:"
        '
        'lblTelTres
        '
        Me.lblTelTres.AutoSize = True
        Me.lblTelTres.Location = New System.Drawing.Point(13, 331)
        Me.lblTelTres.Name = "lblTelTres"
        Me.lblTelTres.Size = New System.Drawing.Size(72, 13)
        Me.lblTelTres.TabIndex = 167
        Me.lblTelTres.Text = "Teléfono 3:"
        '
        'lblTelDos
        '
        Me.lblTelDos.AutoSize = True
        Me.lblTelDos.Location = New System.Drawing.Point(13, 309)
        Me.lblTelDos.Name = "lblTelDos"
        Me.lblTelDos.Size = New System.Drawing.Size(72, 13)
        Me.lblTelDos.TabIndex = 164
        Me.lblTelDos.Text = "Teléfono 2:"
        '
        'lblTelUno
        '
        Me.lblTelUno.AutoSize = True
        Me.lblTelUno.Location = New System.Drawing.Point(13, 287)
        Me.lblTelUno.Name = "lblTelUno"
        Me.lblTelUno.Size = New System.Drawing.Size(72, 13)
        Me.lblTelUno.TabIndex = 162
        Me.lblTelUno.Text = "Teléfono 1:"
        '
        'lblCd
        '
        Me.lblCd.AutoSize = True
        Me.lblCd.Location = New System.Drawing.Point(13, 248)
        Me.lblCd.Name = "lblCd"
        Me.lblCd.Size = New System.Drawing.Size(52, 13)
        Me.lblCd.TabIndex = 160
        Me.lblCd.Text = "Ciudad:"
        '
        'lblEdo
        '
        Me.lblEdo.AutoSize = True
        Me.lblEdo.Location = New System.Drawing.Point(13, 224)
        Me.lblEdo.Name = "lblEdo"
        Me.lblEdo.Size = New System.Drawing.Size(50, 13)
        Me.lblEdo.TabIndex = 159
        Me.lblEdo.Text = "Estado:"
        '
        'lblPais
        '
        Me.lblPais.AutoSize = True
        Me.lblPais.Location = New System.Drawing.Point(13, 200)
        Me.lblPais.Name = "lblPais"
        Me.lblPais.Size = New System.Drawing.Size(35, 13)
        Me.lblPais.TabIndex = 156
        Me.lblPais.Text = "País:"
        '
        'lblCP
        '
        Me.lblCP.AutoSize = True
        Me.lblCP.Location = New System.Drawing.Point(13, 162)
        Me.lblCP.Name = "lblCP"
        Me.lblCP.Size = New System.Drawing.Size(32, 13)
        Me.lblCP.TabIndex = 155
        Me.lblCP.Text = "C.P:"
        '
        'lblDelegacion
        '
        Me.lblDelegacion.AutoSize = True
        Me.lblDelegacion.Location = New System.Drawing.Point(13, 140)
        Me.lblDelegacion.Name = "lblDelegacion"
        Me.lblDelegacion.Size = New System.Drawing.Size(75, 13)
        Me.lblDelegacion.TabIndex = 153
        Me.lblDelegacion.Text = "Delegación:"
        '
        'lblColonia
        '
        Me.lblColonia.AutoSize = True
        Me.lblColonia.Location = New System.Drawing.Point(13, 118)
        Me.lblColonia.Name = "lblColonia"
        Me.lblColonia.Size = New System.Drawing.Size(55, 13)
        Me.lblColonia.TabIndex = 151
        Me.lblColonia.Text = "Colonia:"
        '
        'lblDireccion
        '
        Me.lblDireccion.AutoSize = True
        Me.lblDireccion.Location = New System.Drawing.Point(13, 96)
        Me.lblDireccion.Name = "lblDireccion"
        Me.lblDireccion.Size = New System.Drawing.Size(158, 13)
        Me.lblDireccion.TabIndex = 148
        Me.lblDireccion.Text = "Dirección (Calle/Número):"
        '
        'lblNomComer
        '
        Me.lblNomComer.AutoSize = True
        Me.lblNomComer.Location = New System.Drawing.Point(13, 72)
        Me.lblNomComer.Name = "lblNomComer"
        Me.lblNomComer.Size = New System.Drawing.Size(100, 13)
        Me.lblNomComer.TabIndex = 143
        Me.lblNomComer.Text = "Nombre Oficina:"
        '
        'tsOpciones
        '
        Me.tsOpciones.BackgroundImage = CType(resources.GetObject("tsOpciones.BackgroundImage"), System.Drawing.Image)
        Me.tsOpciones.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsbNueva, Me.tssUno, Me.tsbGuardarCerrar, Me.tsbGuardarNuevo, Me.tsbCerrar})
        Me.tsOpciones.Location = New System.Drawing.Point(0, 0)
        Me.tsOpciones.Name = "tsOpciones"
        Me.tsOpciones.Size = New System.Drawing.Size(784, 25)
        Me.tsOpciones.TabIndex = 140
        Me.tsOpciones.Text = "ToolStrip1"
        '
        'tsbNueva
        '
        Me.tsbNueva.Font = New System.Drawing.Font("Verdana", 8.0!)
        Me.tsbNueva.ForeColor = System.Drawing.Color.White
        Me.tsbNueva.Image = CType(resources.GetObject("tsbNueva.Image"), System.Drawing.Image)
        Me.tsbNueva.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbNueva.Name = "tsbNueva"
        Me.tsbNueva.Size = New System.Drawing.Size(63, 22)
        Me.tsbNueva.Text = "Nueva"
        Me.tsbNueva.ToolTipText = "Nueva oficina"
        '
        'tssUno
        '
        Me.tssUno.Name = "tssUno"
        Me.tssUno.Size = New System.Drawing.Size(6, 25)
        '
        'tsbGuardarCerrar
        '
        Me.tsbGuardarCerrar.Font = New System.Drawing.Font("Verdana", 8.0!)
        Me.tsbGuardarCerrar.ForeColor = System.Drawing.Color.White
        Me.tsbGuardarCerrar.Image = CType(resources.GetObject("tsbGuardarCerrar.Image"), System.Drawing.Image)
        Me.tsbGuardarCerrar.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbGuardarCerrar.Name = "tsbGuardarCerrar"
        Me.tsbGuardarCerrar.Size = New System.Drawing.Size(124, 22)
        Me.tsbGuardarCerrar.Text = "Guardar y cerrar"
        '
        'tsbGuardarNuevo
        '
        Me.tsbGuardarNuevo.Font = New System.Drawing.Font("Verdana", 8.0!)
        Me.tsbGuardarNuevo.ForeColor = System.Drawing.Color.White
        Me.tsbGuardarNuevo.Image = CType(resources.GetObject("tsbGuardarNuevo.Image"), System.Drawing.Image)
        Me.tsbGuardarNuevo.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbGuardarNuevo.Name = "tsbGuardarNuevo"
        Me.tsbGuardarNuevo.Size = New System.Drawing.Size(124, 22)
        Me.tsbGuardarNuevo.Text = "Guardar y nueva"
        '
        'tsbCerrar
        '
        Me.tsbCerrar.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        Me.tsbCerrar.Font = New System.Drawing.Font("Verdana", 8.0!)
        Me.tsbCerrar.ForeColor = System.Drawing.Color.White
        Me.tsbCerrar.Image = CType(resources.GetObject("tsbCerrar.Image"), System.Drawing.Image)
        Me.tsbCerrar.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbCerrar.Name = "tsbCerrar"
        Me.tsbCerrar.Size = New System.Drawing.Size(65, 22)
        Me.tsbCerrar.Text = "Cerrar"
        '
        'cmImagen
        '
        Me.cmImagen.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tmiCambiarImg, Me.tmiQuitarImg})
        Me.cmImagen.Name = "cmImagen"
        Me.cmImagen.Size = New System.Drawing.Size(177, 48)
        '
        'tmiCambiarImg
        '
        Me.tmiCambiarImg.Name = "tmiCambiarImg"
        Me.tmiCambiarImg.Size = New System.Drawing.Size(176, 22)
        Me.tmiCambiarImg.Text = "Cambiar de imagen"
        '
        'tmiQuitarImg
        '
        Me.tmiQuitarImg.Name = "tmiQuitarImg"
        Me.tmiQuitarImg.Size = New System.Drawing.Size(176, 22)
        Me.tmiQuitarImg.Text = "Quitar imagen"
        '
        'txtNomComer
        '
        Me.txtNomComer.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.txtNomComer.Location = New System.Drawing.Point(168, 69)
        Me.txtNomComer.MaxLength = 100
        Me.txtNomComer.Name = "txtNomComer"
        Me.txtNomComer.Size = New System.Drawing.Size(362, 21)
        Me.txtNomComer.TabIndex = 145
        '
        'frmOficinasMod
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(238, Byte), Integer), CType(CType(250, Byte), Integer), CType(CType(201, Byte), Integer))
        Me.ClientSize = New System.Drawing.Size(784, 564)
        Me.Controls.Add(Me.tsIatas)
        Me.Controls.Add(Me.fgIata)
        Me.Controls.Add(Me.chbEstatus)
        Me.Controls.Add(Me.btnLogo)
        Me.Controls.Add(Me.txtEmail)
        Me.Controls.Add(Me.txtTelTres)
        Me.Controls.Add(Me.txtTelDos)
        Me.Controls.Add(Me.txtTelUno)
        Me.Controls.Add(Me.cmbCd)
        Me.Controls.Add(Me.cmbEdo)
        Me.Controls.Add(Me.cmbPais)
        Me.Controls.Add(Me.txtCP)
        Me.Controls.Add(Me.txtDelegacion)
        Me.Controls.Add(Me.txtColonia)
        Me.Controls.Add(Me.txtDireccion)
        Me.Controls.Add(Me.txtNomComer)
        Me.Controls.Add(Me.lblEmail)
        Me.Controls.Add(Me.lblTelTres)
        Me.Controls.Add(Me.lblTelDos)
        Me.Controls.Add(Me.lblTelUno)
        Me.Controls.Add(Me.lblCd)
        Me.Controls.Add(Me.lblEdo)
        Me.Controls.Add(Me.lblPais)
        Me.Controls.Add(Me.lblCP)
        Me.Controls.Add(Me.lblDelegacion)
        Me.Controls.Add(Me.lblColonia)
        Me.Controls.Add(Me.lblDireccion)
        Me.Controls.Add(Me.lblNomComer)
        Me.Controls.Add(Me.tsOpciones)
        Me.Font = New System.Drawing.Font("Verdana", 8.25!)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "frmOficinasMod"
        Me.ShowInTaskbar = False
        Me.SizeGripStyle = System.Windows.Forms.SizeGripStyle.Hide
        Me.Text = "Oficinas"
        Me.tsIatas.ResumeLayout(False)
        Me.tsIatas.PerformLayout()
        CType(Me.fgIata, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tsOpciones.ResumeLayout(False)
        Me.tsOpciones.PerformLayout()
        Me.cmImagen.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents tsIatas As System.Windows.Forms.ToolStrip
    Friend WithEvents tslIatas As System.Windows.Forms.ToolStripLabel
    Friend WithEvents tssIatasUno As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents tsbAddIata As System.Windows.Forms.ToolStripButton
    Friend WithEvents tsbDelIata As System.Windows.Forms.ToolStripButton
    Friend WithEvents fgIata As C1.Win.C1FlexGrid.C1FlexGrid
    Friend WithEvents chbEstatus As System.Windows.Forms.CheckBox
    Friend WithEvents btnLogo As System.Windows.Forms.Button
    Friend WithEvents txtEmail As System.Windows.Forms.TextBox
    Friend WithEvents txtTelTres As System.Windows.Forms.TextBox
    Friend WithEvents txtTelDos As System.Windows.Forms.TextBox
    Friend WithEvents txtTelUno As System.Windows.Forms.TextBox
    Friend WithEvents cmbCd As System.Windows.Forms.ComboBox
    Friend WithEvents cmbEdo As System.Windows.Forms.ComboBox
    Friend WithEvents cmbPais As System.Windows.Forms.ComboBox
    Friend WithEvents txtCP As System.Windows.Forms.TextBox
    Friend WithEvents txtDelegacion As System.Windows.Forms.TextBox
    Friend WithEvents txtColonia As System.Windows.Forms.TextBox
    Friend WithEvents txtDireccion As System.Windows.Forms.TextBox
    Friend WithEvents lblEmail As System.Windows.Forms.Label
    Friend WithEvents lblTelTres As System.Windows.Forms.Label
    Friend WithEvents lblTelDos As System.Windows.Forms.Label
    Friend WithEvents lblTelUno As System.Windows.Forms.Label
    Friend WithEvents lblCd As System.Windows.Forms.Label
    Friend WithEvents lblEdo As System.Windows.Forms.Label
    Friend WithEvents lblPais As System.Windows.Forms.Label
    Friend WithEvents lblCP As System.Windows.Forms.Label
    Friend WithEvents lblDelegacion As System.Windows.Forms.Label
    Friend WithEvents lblColonia As System.Windows.Forms.Label
    Friend WithEvents lblDireccion As System.Windows.Forms.Label
    Friend WithEvents lblNomComer As System.Windows.Forms.Label
    Friend WithEvents tsOpciones As System.Windows.Forms.ToolStrip
    Friend WithEvents tsbNueva As System.Windows.Forms.ToolStripButton
    Friend WithEvents tssUno As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents tsbGuardarCerrar As System.Windows.Forms.ToolStripButton
    Friend WithEvents tsbGuardarNuevo As System.Windows.Forms.ToolStripButton
    Friend WithEvents tsbCerrar As System.Windows.Forms.ToolStripButton
    Friend WithEvents cmImagen As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents tmiCambiarImg As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tmiQuitarImg As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ofdLogo As System.Windows.Forms.OpenFileDialog
    Friend WithEvents ttpOficinas As System.Windows.Forms.ToolTip
    Friend WithEvents txtNomComer As System.Windows.Forms.TextBox
End Class

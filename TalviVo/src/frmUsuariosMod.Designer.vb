<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmUsuariosMod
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmUsuariosMod))
        Me.rbSoloSel = New System.Windows.Forms.RadioButton
        Me.rbTodas = New System.Windows.Forms.RadioButton
        Me.cmbOficina = New System.Windows.Forms.ComboBox
        Me.lblSucursal = New System.Windows.Forms.Label
        Me.cmbRol = New System.Windows.Forms.ComboBox
        Me.lblRol = New System.Windows.Forms.Label
        Me.chbEstatus = New System.Windows.Forms.CheckBox
        Me.txtEmail = New System.Windows.Forms.TextBox
        Me.lblEmail = New System.Windows.Forms.Label
        Me.txtTelefono = New System.Windows.Forms.TextBox
        Me.lblTelefono = New System.Windows.Forms.Label
        Me.txtPassword = New System.Windows.Forms.TextBox
        Me.lblPassword = New System.Windows.Forms.Label
        Me.txtMaterno = New System.Windows.Forms.TextBox
        Me.txtPaterno = New System.Windows.Forms.TextBox
        Me.lblMaterno = New System.Windows.Forms.Label
        Me.lblPaterno = New System.Windows.Forms.Label
        Me.txtClave = New System.Windows.Forms.TextBox
        Me.lblNomComer = New System.Windows.Forms.Label
        Me.lblClave = New System.Windows.Forms.Label
        Me.tsOpciones = New System.Windows.Forms.ToolStrip
        Me.tsbNuevo = New System.Windows.Forms.ToolStripButton
        Me.tssUno = New System.Windows.Forms.ToolStripSeparator
        Me.tsbGuardarCerrar = New System.Windows.Forms.ToolStripButton
        Me.tsbGuardarNuevo = New System.Windows.Forms.ToolStripButton
        Me.tsbCerrar = New System.Windows.Forms.ToolStripButton
        Me.txtNombre = New System.Windows.Forms.TextBox
        Me.tsOpciones.SuspendLayout()
        Me.SuspendLayout()
        '
        'rbSoloSel
        '
        Me.rbSoloSel.AutoSize = True
        Me.rbSoloSel.Checked = True
        Me.rbSoloSel.Location = New System.Drawing.Point(124, 129)
        Me.rbSoloSel.Name = "rbSoloSel"
        Me.rbSoloSel.Size = New System.Drawing.Size(268, 17)
        Me.rbSoloSel.TabIndex = 109
        Me.rbSoloSel.TabStop = True
        Me.rbSoloSel.Text = "Sólo tiene acceso a la oficina seleccionada"
        Me.rbSoloSel.UseVisualStyleBackColor = True
        '
        'rbTodas
        '
        Me.rbTodas.AutoSize = True
        Me.rbTodas.Location = New System.Drawing.Point(124, 146)
        Me.rbTodas.Name = "rbTodas"
        Me.rbTodas.Size = New System.Drawing.Size(221, 17)
        Me.rbTodas.TabIndex = 110
        Me.rbTodas.Text = "Puede accesar a todas las oficinas"
        Me.rbTodas.UseVisualStyleBackColor = True
        '
        'cmbOficina
        '
        Me.cmbOficina.FormattingEnabled = True
        Me.cmbOficina.Location = New System.Drawing.Point(124, 101)
        Me.cmbOficina.Name = "cmbOficina"
        Me.cmbOficina.Size = New System.Drawing.Size(362, 21)
        Me.cmbOficina.TabIndex = 108
        '
        'lblSucursal
        '
        Me.lblSucursal.AutoSize = True
        Me.lblSucursal.Location = New System.Drawing.Point(12, 104)
        Me.lblSucursal.Name = "lblSucursal"
        Me.lblSucursal.Size = New System.Drawing.Size(51, 13)
        Me.lblSucursal.TabIndex = 127
        Me.lblSucursal.Text = "Oficina:"
        '
        'cmbRol
        '
        Me.cmbRol.FormattingEnabled = True
        Me.cmbRol.Location = New System.Drawing.Point(124, 313)
        Me.cmbRol.Name = "cmbRol"
        Me.cmbRol.Size = New System.Drawing.Size(175, 21)
        Me.cmbRol.TabIndex = 116
        '
        'lblRol
        '
        Me.lblRol.AutoSize = True
        Me.lblRol.Location = New System.Drawing.Point(12, 316)
        Me.lblRol.Name = "lblRol"
        Me.lblRol.Size = New System.Drawing.Size(30, 13)
        Me.lblRol.TabIndex = 126
        Me.lblRol.Text = "Rol:"
        '
        'chbEstatus
        '
        Me.chbEstatus.AutoSize = True
        Me.chbEstatus.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chbEstatus.Location = New System.Drawing.Point(124, 352)
        Me.chbEstatus.Name = "chbEstatus"
        Me.chbEstatus.Size = New System.Drawing.Size(118, 18)
        Me.chbEstatus.TabIndex = 117
        Me.chbEstatus.Text = "USUARIO ACTIVO"
        Me.chbEstatus.UseVisualStyleBackColor = True
        '
        'txtEmail
        '
        Me.txtEmail.CharacterCasing = System.Windows.Forms.CharacterCasing.Lower
        Me.txtEmail.Location = New System.Drawing.Point(124, 277)
        Me.txtEmail.Name = "txtEmail"
        Me.txtEmail.Size = New System.Drawing.Size(362, 21)
        Me.txtEmail.TabIndex = 115
        '
        'lblEmail
        '
        Me.lblEmail.AutoSize = True
        Me.lblEmail.Location = New System.Drawing.Point(12, 280)
        Me.lblEmail.Name = "lblEmail"
        Me.lblEmail.Size = New System.Drawing.Size(46, 13)
        Me.lblEmail.TabIndex = 125
        Me.lblEmail.Text = "E-Mail:"
        '
        'txtTelefono
        '
        Me.txtTelefono.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.txtTelefono.Location = New System.Drawing.Point(124, 255)
        Me.txtTelefono.Name = "txtTelefono"
        Me.txtTelefono.Size = New System.Drawing.Size(175, 21)
        Me.txtTelefono.TabIndex = 114
        '
        'lblTelefono
        '
        Me.lblTelefono.AutoSize = True
        Me.lblTelefono.Location = New System.Drawing.Point(12, 258)
        Me.lblTelefono.Name = "lblTelefono"
        Me.lblTelefono.Size = New System.Drawing.Size(61, 13)
        Me.lblTelefono.TabIndex = 124
        Me.lblTelefono.Text = "Teléfono:"
        '
        'txtPassword
        '
        Me.txtPassword.CharacterCasing = System.Windows.Forms.CharacterCasing.Lower
        Me.txtPassword.Location = New System.Drawing.Point(124, 65)
        Me.txtPassword.Name = "txtPassword"
        Me.txtPassword.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        Me.txtPassword.Size = New System.Drawing.Size(114, 21)
        Me.txtPassword.TabIndex = 107
        '
        'lblPassword
        '
        Me.lblPassword.AutoSize = True
        Me.lblPassword.Location = New System.Drawing.Point(12, 68)
        Me.lblPassword.Name = "lblPassword"
        Me.lblPassword.Size = New System.Drawing.Size(66, 13)
        Me.lblPassword.TabIndex = 123
        Me.lblPassword.Text = "Password:"
        '
        'txtMaterno
        '
        Me.txtMaterno.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.txtMaterno.Location = New System.Drawing.Point(124, 219)
        Me.txtMaterno.Name = "txtMaterno"
        Me.txtMaterno.Size = New System.Drawing.Size(175, 21)
        Me.txtMaterno.TabIndex = 113
        '
        'txtPaterno
        '
        Me.txtPaterno.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.txtPaterno.Location = New System.Drawing.Point(124, 197)
        Me.txtPaterno.Name = "txtPaterno"
        Me.txtPaterno.Size = New System.Drawing.Size(175, 21)
        Me.txtPaterno.TabIndex = 112
        '
        'lblMaterno
        '
        Me.lblMaterno.AutoSize = True
        Me.lblMaterno.Location = New System.Drawing.Point(12, 222)
        Me.lblMaterno.Name = "lblMaterno"
        Me.lblMaterno.Size = New System.Drawing.Size(109, 13)
        Me.lblMaterno.TabIndex = 122
        Me.lblMaterno.Text = "Apellido materno:"
        '
        'lblPaterno
        '
        Me.lblPaterno.AutoSize = True
        Me.lblPaterno.Location = New System.Drawing.Point(12, 200)
        Me.lblPaterno.Name = "lblPaterno"
        Me.lblPaterno.Size = New System.Drawing.Size(105, 13)
        Me.lblPaterno.TabIndex = 121
        Me.lblPaterno.Text = "Apellido paterno:"
        '
        'txtClave
        '
        Me.txtClave.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(245, Byte), Integer), CType(CType(163, Byte), Integer))
        Me.txtClave.CharacterCasing = System.Windows.Forms.CharacterCasing.Lower
        Me.txtClave.Location = New System.Drawing.Point(124, 43)
        Me.txtClave.MaxLength = 15
        Me.txtClave.Name = "txtClave"
        Me.txtClave.Size = New System.Drawing.Size(114, 21)
        Me.txtClave.TabIndex = 106
        '
        'lblNomComer
        '
        Me.lblNomComer.AutoSize = True
        Me.lblNomComer.Location = New System.Drawing.Point(12, 178)
        Me.lblNomComer.Name = "lblNomComer"
        Me.lblNomComer.Size = New System.Drawing.Size(73, 13)
        Me.lblNomComer.TabIndex = 119
        Me.lblNomComer.Text = "Nombre(s):"
        '
        'lblClave
        '
        Me.lblClave.AutoSize = True
        Me.lblClave.Location = New System.Drawing.Point(12, 46)
        Me.lblClave.Name = "lblClave"
        Me.lblClave.Size = New System.Drawing.Size(45, 13)
        Me.lblClave.TabIndex = 118
        Me.lblClave.Text = "Clave:"
        '
        'tsOpciones
        '
        Me.tsOpciones.BackgroundImage = CType(resources.GetObject("tsOpciones.BackgroundImage"), System.Drawing.Image)
        Me.tsOpciones.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsbNuevo, Me.tssUno, Me.tsbGuardarCerrar, Me.tsbGuardarNuevo, Me.tsbCerrar})
        Me.tsOpciones.Location = New System.Drawing.Point(0, 0)
        Me.tsOpciones.Name = "tsOpciones"
        Me.tsOpciones.Size = New System.Drawing.Size(494, 25)
        Me.tsOpciones.TabIndex = 120
        Me.tsOpciones.Text = "ToolStrip1"
        '
        'tsbNuevo
        '
        Me.tsbNuevo.Font = New System.Drawing.Font("Verdana", 8.0!)
        Me.tsbNuevo.ForeColor = System.Drawing.Color.White
        Me.tsbNuevo.Image = CType(resources.GetObject("tsbNuevo.Image"), System.Drawing.Image)
        Me.tsbNuevo.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbNuevo.Name = "tsbNuevo"
        Me.tsbNuevo.Size = New System.Drawing.Size(63, 22)
        Me.tsbNuevo.Text = "Nuevo"
        Me.tsbNuevo.ToolTipText = "Nuevo usuario"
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
        Me.tsbGuardarNuevo.Text = "Guardar y nuevo"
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
        'txtNombre
        '
        Me.txtNombre.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.txtNombre.Location = New System.Drawing.Point(124, 175)
        Me.txtNombre.Name = "txtNombre"
        Me.txtNombre.Size = New System.Drawing.Size(175, 21)
        Me.txtNombre.TabIndex = 111
        '
        'frmUsuariosMod
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(240, Byte), Integer), CType(CType(251, Byte), Integer), CType(CType(206, Byte), Integer))
        Me.ClientSize = New System.Drawing.Size(494, 377)
        Me.Controls.Add(Me.rbSoloSel)
        Me.Controls.Add(Me.rbTodas)
        Me.Controls.Add(Me.cmbOficina)
        Me.Controls.Add(Me.lblSucursal)
        Me.Controls.Add(Me.cmbRol)
        Me.Controls.Add(Me.lblRol)
        Me.Controls.Add(Me.chbEstatus)
        Me.Controls.Add(Me.txtEmail)
        Me.Controls.Add(Me.lblEmail)
        Me.Controls.Add(Me.txtTelefono)
        Me.Controls.Add(Me.lblTelefono)
        Me.Controls.Add(Me.txtPassword)
        Me.Controls.Add(Me.lblPassword)
        Me.Controls.Add(Me.txtMaterno)
        Me.Controls.Add(Me.txtPaterno)
        Me.Controls.Add(Me.lblMaterno)
        Me.Controls.Add(Me.lblPaterno)
        Me.Controls.Add(Me.txtClave)
        Me.Controls.Add(Me.lblNomComer)
        Me.Controls.Add(Me.lblClave)
        Me.Controls.Add(Me.tsOpciones)
        Me.Controls.Add(Me.txtNombre)
        Me.Font = New System.Drawing.Font("Verdana", 8.25!)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "frmUsuariosMod"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Usuarios"
        Me.tsOpciones.ResumeLayout(False)
        Me.tsOpciones.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents rbSoloSel As System.Windows.Forms.RadioButton
    Friend WithEvents rbTodas As System.Windows.Forms.RadioButton
    Friend WithEvents cmbOficina As System.Windows.Forms.ComboBox
    Friend WithEvents lblSucursal As System.Windows.Forms.Label
    Friend WithEvents cmbRol As System.Windows.Forms.ComboBox
    Friend WithEvents lblRol As System.Windows.Forms.Label
    Friend WithEvents chbEstatus As System.Windows.Forms.CheckBox
    Friend WithEvents txtEmail As System.Windows.Forms.TextBox
    Friend WithEvents lblEmail As System.Windows.Forms.Label
    Friend WithEvents txtTelefono As System.Windows.Forms.TextBox
    Friend WithEvents lblTelefono As System.Windows.Forms.Label
    Friend WithEvents txtPassword As System.Windows.Forms.TextBox
    Friend WithEvents lblPassword As System.Windows.Forms.Label
    Friend WithEvents txtMaterno As System.Windows.Forms.TextBox
    Friend WithEvents txtPaterno As System.Windows.Forms.TextBox
    Friend WithEvents lblMaterno As System.Windows.Forms.Label
    Friend WithEvents lblPaterno As System.Windows.Forms.Label
    Friend WithEvents txtClave As System.Windows.Forms.TextBox
    Friend WithEvents lblNomComer As System.Windows.Forms.Label
    Friend WithEvents lblClave As System.Windows.Forms.Label
    Friend WithEvents tsOpciones As System.Windows.Forms.ToolStrip
    Friend WithEvents tsbNuevo As System.Windows.Forms.ToolStripButton
    Friend WithEvents tssUno As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents tsbGuardarCerrar As System.Windows.Forms.ToolStripButton
    Friend WithEvents tsbGuardarNuevo As System.Windows.Forms.ToolStripButton
    Friend WithEvents tsbCerrar As System.Windows.Forms.ToolStripButton
    Friend WithEvents txtNombre As System.Windows.Forms.TextBox
End Class

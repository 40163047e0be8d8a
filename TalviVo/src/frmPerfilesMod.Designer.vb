<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmPerfilesMod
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmPerfilesMod))
        Me.SplitContainer1 = New System.Windows.Forms.SplitContainer
        Me.pnlSeparador = New System.Windows.Forms.Panel
        Me.lblNomComer = New System.Windows.Forms.Label
        Me.txtNombre = New System.Windows.Forms.TextBox
        Me.chbEstatus = New System.Windows.Forms.CheckBox
        Me.txtClave = New System.Windows.Forms.TextBox
        Me.tvPrm = New System.Windows.Forms.TreeView
        Me.tsPermisos = New System.Windows.Forms.ToolStrip
        Me.tsbMarcar = New System.Windows.Forms.ToolStripButton
        Me.tssPrmUno = New System.Windows.Forms.ToolStripSeparator
        Me.tslPermisos = New System.Windows.Forms.ToolStripLabel
        Me.tsOpciones = New System.Windows.Forms.ToolStrip
        Me.tsbNuevo = New System.Windows.Forms.ToolStripButton
        Me.tssUno = New System.Windows.Forms.ToolStripSeparator
        Me.tsbGuardarCerrar = New System.Windows.Forms.ToolStripButton
        Me.tsbGuardarNuevo = New System.Windows.Forms.ToolStripButton
        Me.tsbCerrar = New System.Windows.Forms.ToolStripButton
        Me.SplitContainer1.Panel1.SuspendLayout()
        Me.SplitContainer1.Panel2.SuspendLayout()
        Me.SplitContainer1.SuspendLayout()
        Me.tsPermisos.SuspendLayout()
        Me.tsOpciones.SuspendLayout()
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
        Me.SplitContainer1.Panel1.BackColor = System.Drawing.Color.White
        Me.SplitContainer1.Panel1.Controls.Add(Me.pnlSeparador)
        Me.SplitContainer1.Panel1.Controls.Add(Me.lblNomComer)
        Me.SplitContainer1.Panel1.Controls.Add(Me.txtNombre)
        Me.SplitContainer1.Panel1.Controls.Add(Me.chbEstatus)
        Me.SplitContainer1.Panel1.Controls.Add(Me.txtClave)
        '
        'SplitContainer1.Panel2
        '
        Me.SplitContainer1.Panel2.Controls.Add(Me.tvPrm)
        Me.SplitContainer1.Panel2.Controls.Add(Me.tsPermisos)
        Me.SplitContainer1.Size = New System.Drawing.Size(792, 541)
        Me.SplitContainer1.SplitterDistance = 345
        Me.SplitContainer1.TabIndex = 108
        '
        'pnlSeparador
        '
        Me.pnlSeparador.BackgroundImage = CType(resources.GetObject("pnlSeparador.BackgroundImage"), System.Drawing.Image)
        Me.pnlSeparador.Dock = System.Windows.Forms.DockStyle.Right
        Me.pnlSeparador.Location = New System.Drawing.Point(342, 0)
        Me.pnlSeparador.Name = "pnlSeparador"
        Me.pnlSeparador.Size = New System.Drawing.Size(3, 541)
        Me.pnlSeparador.TabIndex = 115
        '
        'lblNomComer
        '
        Me.lblNomComer.AutoSize = True
        Me.lblNomComer.Location = New System.Drawing.Point(12, 24)
        Me.lblNomComer.Name = "lblNomComer"
        Me.lblNomComer.Size = New System.Drawing.Size(57, 13)
        Me.lblNomComer.TabIndex = 109
        Me.lblNomComer.Text = "Nombre:"
        '
        'txtNombre
        '
        Me.txtNombre.BackColor = System.Drawing.Color.White
        Me.txtNombre.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.txtNombre.Location = New System.Drawing.Point(72, 21)
        Me.txtNombre.Name = "txtNombre"
        Me.txtNombre.Size = New System.Drawing.Size(251, 21)
        Me.txtNombre.TabIndex = 106
        '
        'chbEstatus
        '
        Me.chbEstatus.AutoSize = True
        Me.chbEstatus.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Bold)
        Me.chbEstatus.Location = New System.Drawing.Point(71, 48)
        Me.chbEstatus.Name = "chbEstatus"
        Me.chbEstatus.Size = New System.Drawing.Size(123, 17)
        Me.chbEstatus.TabIndex = 107
        Me.chbEstatus.Text = "PERFIL ACTIVO"
        Me.chbEstatus.UseVisualStyleBackColor = True
        '
        'txtClave
        '
        Me.txtClave.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.txtClave.Enabled = False
        Me.txtClave.Location = New System.Drawing.Point(71, 72)
        Me.txtClave.MaxLength = 15
        Me.txtClave.Name = "txtClave"
        Me.txtClave.Size = New System.Drawing.Size(114, 21)
        Me.txtClave.TabIndex = 105
        Me.txtClave.Visible = False
        '
        'tvPrm
        '
        Me.tvPrm.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.tvPrm.CheckBoxes = True
        Me.tvPrm.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tvPrm.ItemHeight = 20
        Me.tvPrm.Location = New System.Drawing.Point(0, 25)
        Me.tvPrm.Name = "tvPrm"
        Me.tvPrm.Size = New System.Drawing.Size(443, 516)
        Me.tvPrm.TabIndex = 113
        '
        'tsPermisos
        '
        Me.tsPermisos.BackgroundImage = CType(resources.GetObject("tsPermisos.BackgroundImage"), System.Drawing.Image)
        Me.tsPermisos.Font = New System.Drawing.Font("Verdana", 8.0!)
        Me.tsPermisos.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.tsPermisos.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsbMarcar, Me.tssPrmUno, Me.tslPermisos})
        Me.tsPermisos.Location = New System.Drawing.Point(0, 0)
        Me.tsPermisos.Name = "tsPermisos"
        Me.tsPermisos.Size = New System.Drawing.Size(443, 25)
        Me.tsPermisos.TabIndex = 114
        '
        'tsbMarcar
        '
        Me.tsbMarcar.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsbMarcar.Image = CType(resources.GetObject("tsbMarcar.Image"), System.Drawing.Image)
        Me.tsbMarcar.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbMarcar.Name = "tsbMarcar"
        Me.tsbMarcar.Size = New System.Drawing.Size(23, 22)
        Me.tsbMarcar.ToolTipText = "Marcar todas"
        '
        'tssPrmUno
        '
        Me.tssPrmUno.Name = "tssPrmUno"
        Me.tssPrmUno.Size = New System.Drawing.Size(6, 25)
        '
        'tslPermisos
        '
        Me.tslPermisos.ForeColor = System.Drawing.Color.White
        Me.tslPermisos.Name = "tslPermisos"
        Me.tslPermisos.Size = New System.Drawing.Size(59, 22)
        Me.tslPermisos.Text = "Permisos"
        '
        'tsOpciones
        '
        Me.tsOpciones.BackgroundImage = CType(resources.GetObject("tsOpciones.BackgroundImage"), System.Drawing.Image)
        Me.tsOpciones.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.tsOpciones.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsbNuevo, Me.tssUno, Me.tsbGuardarCerrar, Me.tsbGuardarNuevo, Me.tsbCerrar})
        Me.tsOpciones.Location = New System.Drawing.Point(0, 0)
        Me.tsOpciones.Name = "tsOpciones"
        Me.tsOpciones.Size = New System.Drawing.Size(792, 25)
        Me.tsOpciones.TabIndex = 107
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
        Me.tsbNuevo.ToolTipText = "Nuevo perfil"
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
        Me.tsbCerrar.ForeColor = System.Drawing.Color.White
        Me.tsbCerrar.Image = CType(resources.GetObject("tsbCerrar.Image"), System.Drawing.Image)
        Me.tsbCerrar.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbCerrar.Name = "tsbCerrar"
        Me.tsbCerrar.Size = New System.Drawing.Size(58, 22)
        Me.tsbCerrar.Text = "Cerrar"
        '
        'frmPerfilesMod
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(792, 566)
        Me.Controls.Add(Me.SplitContainer1)
        Me.Controls.Add(Me.tsOpciones)
        Me.Font = New System.Drawing.Font("Verdana", 8.25!)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "frmPerfilesMod"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Perfiles"
        Me.SplitContainer1.Panel1.ResumeLayout(False)
        Me.SplitContainer1.Panel1.PerformLayout()
        Me.SplitContainer1.Panel2.ResumeLayout(False)
        Me.SplitContainer1.Panel2.PerformLayout()
        Me.SplitContainer1.ResumeLayout(False)
        Me.tsPermisos.ResumeLayout(False)
        Me.tsPermisos.PerformLayout()
        Me.tsOpciones.ResumeLayout(False)
        Me.tsOpciones.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents SplitContainer1 As System.Windows.Forms.SplitContainer
    Friend WithEvents pnlSeparador As System.Windows.Forms.Panel
    Friend WithEvents lblNomComer As System.Windows.Forms.Label
    Friend WithEvents txtNombre As System.Windows.Forms.TextBox
    Friend WithEvents chbEstatus As System.Windows.Forms.CheckBox
    Friend WithEvents txtClave As System.Windows.Forms.TextBox
    Friend WithEvents tvPrm As System.Windows.Forms.TreeView
    Friend WithEvents tsPermisos As System.Windows.Forms.ToolStrip
    Friend WithEvents tsbMarcar As System.Windows.Forms.ToolStripButton
    Friend WithEvents tssPrmUno As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents tslPermisos As System.Windows.Forms.ToolStripLabel
    Friend WithEvents tsOpciones As System.Windows.Forms.ToolStrip
    Friend WithEvents tsbNuevo As System.Windows.Forms.ToolStripButton
    Friend WithEvents tssUno As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents tsbGuardarCerrar As System.Windows.Forms.ToolStripButton
    Friend WithEvents tsbGuardarNuevo As System.Windows.Forms.ToolStripButton
    Friend WithEvents tsbCerrar As System.Windows.Forms.ToolStripButton
End Class

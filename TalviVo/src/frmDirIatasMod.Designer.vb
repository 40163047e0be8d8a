<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmDirIatasMod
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmDirIatasMod))
        Me.tsOpciones = New System.Windows.Forms.ToolStrip
        Me.tsbGuardarCerrar = New System.Windows.Forms.ToolStripButton
        Me.tsbCerrar = New System.Windows.Forms.ToolStripButton
        Me.lblIata = New System.Windows.Forms.Label
        Me.lblIataRS = New System.Windows.Forms.Label
        Me.lblIataCC = New System.Windows.Forms.Label
        Me.txtIata = New System.Windows.Forms.TextBox
        Me.txtIataRS = New System.Windows.Forms.TextBox
        Me.txtIataCC = New System.Windows.Forms.TextBox
        Me.txtRfc = New System.Windows.Forms.TextBox
        Me.lblRfc = New System.Windows.Forms.Label
        Me.lblUsrBSPLink = New System.Windows.Forms.Label
        Me.Label1 = New System.Windows.Forms.Label
        Me.txtUsrBSPLink = New System.Windows.Forms.TextBox
        Me.txtPwdBSPLink = New System.Windows.Forms.TextBox
        Me.tsOpciones.SuspendLayout()
        Me.SuspendLayout()
        '
        'tsOpciones
        '
        Me.tsOpciones.BackgroundImage = CType(resources.GetObject("tsOpciones.BackgroundImage"), System.Drawing.Image)
        Me.tsOpciones.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tsOpciones.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsbGuardarCerrar, Me.tsbCerrar})
        Me.tsOpciones.Location = New System.Drawing.Point(0, 0)
        Me.tsOpciones.Name = "tsOpciones"
        Me.tsOpciones.Size = New System.Drawing.Size(567, 25)
        Me.tsOpciones.TabIndex = 133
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
        'lblIata
        '
        Me.lblIata.AutoSize = True
        Me.lblIata.Location = New System.Drawing.Point(14, 37)
        Me.lblIata.Name = "lblIata"
        Me.lblIata.Size = New System.Drawing.Size(40, 13)
        Me.lblIata.TabIndex = 134
        Me.lblIata.Text = "IATA:"
        '
        'lblIataRS
        '
        Me.lblIataRS.AutoSize = True
        Me.lblIataRS.Location = New System.Drawing.Point(14, 58)
        Me.lblIataRS.Name = "lblIataRS"
        Me.lblIataRS.Size = New System.Drawing.Size(83, 13)
        Me.lblIataRS.TabIndex = 135
        Me.lblIataRS.Text = "Razón social:"
        '
        'lblIataCC
        '
        Me.lblIataCC.AutoSize = True
        Me.lblIataCC.Location = New System.Drawing.Point(14, 98)
        Me.lblIataCC.Name = "lblIataCC"
        Me.lblIataCC.Size = New System.Drawing.Size(103, 13)
        Me.lblIataCC.TabIndex = 136
        Me.lblIataCC.Text = "Centro de costo:"
        '
        'txtIata
        '
        Me.txtIata.Location = New System.Drawing.Point(136, 34)
        Me.txtIata.Name = "txtIata"
        Me.txtIata.ReadOnly = True
        Me.txtIata.Size = New System.Drawing.Size(116, 21)
        Me.txtIata.TabIndex = 1
        '
        'txtIataRS
        '
        Me.txtIataRS.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.txtIataRS.Location = New System.Drawing.Point(136, 55)
        Me.txtIataRS.Name = "txtIataRS"
        Me.txtIataRS.Size = New System.Drawing.Size(425, 21)
        Me.txtIataRS.TabIndex = 2
        '
        'txtIataCC
        '
        Me.txtIataCC.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.txtIataCC.Location = New System.Drawing.Point(136, 96)
        Me.txtIataCC.Name = "txtIataCC"
        Me.txtIataCC.Size = New System.Drawing.Size(425, 21)
        Me.txtIataCC.TabIndex = 4
        '
        'txtRfc
        '
        Me.txtRfc.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.txtRfc.Location = New System.Drawing.Point(136, 75)
        Me.txtRfc.Name = "txtRfc"
        Me.txtRfc.Size = New System.Drawing.Size(210, 21)
        Me.txtRfc.TabIndex = 3
        '
        'lblRfc
        '
        Me.lblRfc.AutoSize = True
        Me.lblRfc.Location = New System.Drawing.Point(14, 78)
        Me.lblRfc.Name = "lblRfc"
        Me.lblRfc.Size = New System.Drawing.Size(43, 13)
        Me.lblRfc.TabIndex = 140
        Me.lblRfc.Text = "R.F.C:"
        '
        'lblUsrBSPLink
        '
        Me.lblUsrBSPLink.AutoSize = True
        Me.lblUsrBSPLink.Location = New System.Drawing.Point(14, 123)
        Me.lblUsrBSPLink.Name = "lblUsrBSPLink"
        Me.lblUsrBSPLink.Size = New System.Drawing.Size(105, 13)
        Me.lblUsrBSPLink.TabIndex = 141
        Me.lblUsrBSPLink.Text = "Usuario BSPLink:"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(14, 143)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(116, 13)
        Me.Label1.TabIndex = 142
        Me.Label1.Text = "Password BSPLink:"
        '
        'txtUsrBSPLink
        '
        Me.txtUsrBSPLink.Location = New System.Drawing.Point(136, 120)
        Me.txtUsrBSPLink.Name = "txtUsrBSPLink"
        Me.txtUsrBSPLink.Size = New System.Drawing.Size(210, 21)
        Me.txtUsrBSPLink.TabIndex = 143
        '
        'txtPwdBSPLink
        '
        Me.txtPwdBSPLink.Location = New System.Drawing.Point(136, 140)
        Me.txtPwdBSPLink.Name = "txtPwdBSPLink"
        Me.txtPwdBSPLink.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        Me.txtPwdBSPLink.Size = New System.Drawing.Size(210, 21)
        Me.txtPwdBSPLink.TabIndex = 144
        '
        'frmDirIatasMod
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(240, Byte), Integer), CType(CType(251, Byte), Integer), CType(CType(206, Byte), Integer))
        Me.ClientSize = New System.Drawing.Size(567, 248)
        Me.Controls.Add(Me.txtPwdBSPLink)
        Me.Controls.Add(Me.txtUsrBSPLink)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.lblUsrBSPLink)
        Me.Controls.Add(Me.txtRfc)
        Me.Controls.Add(Me.lblRfc)
        Me.Controls.Add(Me.txtIataCC)
        Me.Controls.Add(Me.txtIataRS)
        Me.Controls.Add(Me.txtIata)
        Me.Controls.Add(Me.lblIataCC)
        Me.Controls.Add(Me.lblIataRS)
        Me.Controls.Add(Me.lblIata)
        Me.Controls.Add(Me.tsOpciones)
        Me.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmDirIatasMod"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Directorio IATAS"
        Me.tsOpciones.ResumeLayout(False)
        Me.tsOpciones.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents tsOpciones As System.Windows.Forms.ToolStrip
    Friend WithEvents tsbGuardarCerrar As System.Windows.Forms.ToolStripButton
    Friend WithEvents tsbCerrar As System.Windows.Forms.ToolStripButton
    Friend WithEvents lblIata As System.Windows.Forms.Label
    Friend WithEvents lblIataRS As System.Windows.Forms.Label
    Friend WithEvents lblIataCC As System.Windows.Forms.Label
    Friend WithEvents txtIata As System.Windows.Forms.TextBox
    Friend WithEvents txtIataRS As System.Windows.Forms.TextBox
    Friend WithEvents txtIataCC As System.Windows.Forms.TextBox
    Friend WithEvents txtRfc As System.Windows.Forms.TextBox
    Friend WithEvents lblRfc As System.Windows.Forms.Label
    Friend WithEvents lblUsrBSPLink As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents txtUsrBSPLink As System.Windows.Forms.TextBox
    Friend WithEvents txtPwdBSPLink As System.Windows.Forms.TextBox
End Class

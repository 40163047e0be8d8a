<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmLicenciamiento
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmLicenciamiento))
        Me.pbLogo = New System.Windows.Forms.PictureBox
        Me.lblIatas = New System.Windows.Forms.Label
        Me.txtIatas = New System.Windows.Forms.TextBox
        Me.lblPerInicia = New System.Windows.Forms.Label
        Me.lblPerVence = New System.Windows.Forms.Label
        Me.txtPerInicia = New System.Windows.Forms.TextBox
        Me.txtPerVence = New System.Windows.Forms.TextBox
        Me.btnReactivar = New System.Windows.Forms.Button
        Me.tsOpciones = New System.Windows.Forms.ToolStrip
        Me.tslTitulo = New System.Windows.Forms.ToolStripLabel
        Me.tsbCerrar = New System.Windows.Forms.ToolStripButton
        CType(Me.pbLogo, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tsOpciones.SuspendLayout()
        Me.SuspendLayout()
        '
        'pbLogo
        '
        Me.pbLogo.Image = CType(resources.GetObject("pbLogo.Image"), System.Drawing.Image)
        Me.pbLogo.Location = New System.Drawing.Point(14, 34)
        Me.pbLogo.Name = "pbLogo"
        Me.pbLogo.Size = New System.Drawing.Size(273, 93)
        Me.pbLogo.TabIndex = 0
        Me.pbLogo.TabStop = False
        '
        'lblIatas
        '
        Me.lblIatas.AutoSize = True
        Me.lblIatas.Location = New System.Drawing.Point(14, 136)
        Me.lblIatas.Name = "lblIatas"
        Me.lblIatas.Size = New System.Drawing.Size(226, 13)
        Me.lblIatas.TabIndex = 1
        Me.lblIatas.Text = "Números IATA incluidos en la licencia:"
        '
        'txtIatas
        '
        Me.txtIatas.Location = New System.Drawing.Point(14, 152)
        Me.txtIatas.Multiline = True
        Me.txtIatas.Name = "txtIatas"
        Me.txtIatas.ReadOnly = True
        Me.txtIatas.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.txtIatas.Size = New System.Drawing.Size(465, 48)
        Me.txtIatas.TabIndex = 2
        '
        'lblPerInicia
        '
        Me.lblPerInicia.AutoSize = True
        Me.lblPerInicia.Location = New System.Drawing.Point(14, 207)
        Me.lblPerInicia.Name = "lblPerInicia"
        Me.lblPerInicia.Size = New System.Drawing.Size(88, 13)
        Me.lblPerInicia.TabIndex = 3
        Me.lblPerInicia.Text = "Periodo inicia:"
        '
        'lblPerVence
        '
        Me.lblPerVence.AutoSize = True
        Me.lblPerVence.Location = New System.Drawing.Point(150, 207)
        Me.lblPerVence.Name = "lblPerVence"
        Me.lblPerVence.Size = New System.Drawing.Size(93, 13)
        Me.lblPerVence.TabIndex = 4
        Me.lblPerVence.Text = "Periodo vence:"
        '
        'txtPerInicia
        '
        Me.txtPerInicia.Location = New System.Drawing.Point(14, 223)
        Me.txtPerInicia.Name = "txtPerInicia"
        Me.txtPerInicia.ReadOnly = True
        Me.txtPerInicia.Size = New System.Drawing.Size(129, 21)
        Me.txtPerInicia.TabIndex = 5
        '
        'txtPerVence
        '
        Me.txtPerVence.Location = New System.Drawing.Point(150, 223)
        Me.txtPerVence.Name = "txtPerVence"
        Me.txtPerVence.ReadOnly = True
        Me.txtPerVence.Size = New System.Drawing.Size(129, 21)
        Me.txtPerVence.TabIndex = 6
        '
        'btnReactivar
        '
        Me.btnReactivar.Location = New System.Drawing.Point(283, 222)
        Me.btnReactivar.Name = "btnReactivar"
        Me.btnReactivar.Size = New System.Drawing.Size(196, 20)
        Me.btnReactivar.TabIndex = 7
        Me.btnReactivar.Text = "Reactivar la licencia"
        Me.btnReactivar.UseVisualStyleBackColor = True
        '
        'tsOpciones
        '
        Me.tsOpciones.BackgroundImage = CType(resources.GetObject("tsOpciones.BackgroundImage"), System.Drawing.Image)
        Me.tsOpciones.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tsOpciones.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tslTitulo, Me.tsbCerrar})
        Me.tsOpciones.Location = New System.Drawing.Point(0, 0)
        Me.tsOpciones.Name = "tsOpciones"
        Me.tsOpciones.Size = New System.Drawing.Size(493, 25)
        Me.tsOpciones.TabIndex = 94
        Me.tsOpciones.Text = "ToolStrip1"
        '
        'tslTitulo
        '
        Me.tslTitulo.Font = New System.Drawing.Font("Verdana", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tslTitulo.ForeColor = System.Drawing.Color.White
        Me.tslTitulo.Name = "tslTitulo"
        Me.tslTitulo.Size = New System.Drawing.Size(129, 22)
        Me.tslTitulo.Text = "Licenciamiento"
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
        'frmLicenciamiento
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.AutoSize = True
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(240, Byte), Integer), CType(CType(251, Byte), Integer), CType(CType(206, Byte), Integer))
        Me.ClientSize = New System.Drawing.Size(493, 255)
        Me.Controls.Add(Me.tsOpciones)
        Me.Controls.Add(Me.btnReactivar)
        Me.Controls.Add(Me.txtPerVence)
        Me.Controls.Add(Me.txtPerInicia)
        Me.Controls.Add(Me.lblPerVence)
        Me.Controls.Add(Me.lblPerInicia)
        Me.Controls.Add(Me.txtIatas)
        Me.Controls.Add(Me.lblIatas)
        Me.Controls.Add(Me.pbLogo)
        Me.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MaximumSize = New System.Drawing.Size(501, 284)
        Me.MinimizeBox = False
        Me.MinimumSize = New System.Drawing.Size(501, 284)
        Me.Name = "frmLicenciamiento"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Licenciamiento"
        CType(Me.pbLogo, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tsOpciones.ResumeLayout(False)
        Me.tsOpciones.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents pbLogo As System.Windows.Forms.PictureBox
    Friend WithEvents lblIatas As System.Windows.Forms.Label
    Friend WithEvents txtIatas As System.Windows.Forms.TextBox
    Friend WithEvents lblPerInicia As System.Windows.Forms.Label
    Friend WithEvents lblPerVence As System.Windows.Forms.Label
    Friend WithEvents txtPerInicia As System.Windows.Forms.TextBox
    Friend WithEvents txtPerVence As System.Windows.Forms.TextBox
    Friend WithEvents btnReactivar As System.Windows.Forms.Button
    Friend WithEvents tsOpciones As System.Windows.Forms.ToolStrip
    Friend WithEvents tslTitulo As System.Windows.Forms.ToolStripLabel
    Friend WithEvents tsbCerrar As System.Windows.Forms.ToolStripButton
End Class

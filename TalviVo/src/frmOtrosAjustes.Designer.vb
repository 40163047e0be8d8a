<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmOtrosAjustes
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmOtrosAjustes))
        Me.gbAjFec = New System.Windows.Forms.GroupBox()
        Me.chbImpuestos = New System.Windows.Forms.CheckBox()
        Me.chbAjCom = New System.Windows.Forms.CheckBox()
        Me.chbComision = New System.Windows.Forms.CheckBox()
        Me.chbPagoBSP = New System.Windows.Forms.CheckBox()
        Me.pbProgress = New System.Windows.Forms.PictureBox()
        Me.lblAjustando = New System.Windows.Forms.Label()
        Me.chbCreditos = New System.Windows.Forms.CheckBox()
        Me.chbDebitos = New System.Windows.Forms.CheckBox()
        Me.chbReembolsos = New System.Windows.Forms.CheckBox()
        Me.chbEstatus = New System.Windows.Forms.CheckBox()
        Me.chbFechas = New System.Windows.Forms.CheckBox()
        Me.tsOpciones = New System.Windows.Forms.ToolStrip()
        Me.tslTitulo = New System.Windows.Forms.ToolStripLabel()
        Me.tsbSalir = New System.Windows.Forms.ToolStripButton()
        Me.tslRepNom = New System.Windows.Forms.ToolStripLabel()
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator()
        Me.tsbAjustar = New System.Windows.Forms.ToolStripButton()
        Me.bgwAjustes = New System.ComponentModel.BackgroundWorker()
        Me.gbAjFec.SuspendLayout()
        CType(Me.pbProgress, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tsOpciones.SuspendLayout()
        Me.SuspendLayout()
        '
        'gbAjFec
        '
        Me.gbAjFec.Controls.Add(Me.chbImpuestos)
        Me.gbAjFec.Controls.Add(Me.chbAjCom)
        Me.gbAjFec.Controls.Add(Me.chbComision)
        Me.gbAjFec.Controls.Add(Me.chbPagoBSP)
        Me.gbAjFec.Controls.Add(Me.pbProgress)
        Me.gbAjFec.Controls.Add(Me.lblAjustando)
        Me.gbAjFec.Controls.Add(Me.chbCreditos)
        Me.gbAjFec.Controls.Add(Me.chbDebitos)
        Me.gbAjFec.Controls.Add(Me.chbReembolsos)
        Me.gbAjFec.Controls.Add(Me.chbEstatus)
        Me.gbAjFec.Controls.Add(Me.chbFechas)
        Me.gbAjFec.Location = New System.Drawing.Point(12, 26)
        Me.gbAjFec.Name = "gbAjFec"
        Me.gbAjFec.Size = New System.Drawing.Size(305, 235)
        Me.gbAjFec.TabIndex = 0
        Me.gbAjFec.TabStop = False
        '
        'chbImpuestos
        '
        Me.chbImpuestos.AutoSize = True
        Me.chbImpuestos.Location = New System.Drawing.Point(9, 83)
        Me.chbImpuestos.Name = "chbImpuestos"
        Me.chbImpuestos.Size = New System.Drawing.Size(160, 21)
        Me.chbImpuestos.TabIndex = 79
        Me.chbImpuestos.Text = "Ajustar impuestos"
        Me.chbImpuestos.UseVisualStyleBackColor = True
        '
        'chbAjCom
        '
        Me.chbAjCom.AutoSize = True
        Me.chbAjCom.Location = New System.Drawing.Point(9, 62)
        Me.chbAjCom.Name = "chbAjCom"
        Me.chbAjCom.Size = New System.Drawing.Size(273, 21)
        Me.chbAjCom.TabIndex = 78
        Me.chbAjCom.Text = "Contabilizar ajustes de comisiones"
        Me.chbAjCom.UseVisualStyleBackColor = True
        '
        'chbComision
        '
        Me.chbComision.AutoSize = True
        Me.chbComision.Location = New System.Drawing.Point(9, 105)
        Me.chbComision.Name = "chbComision"
        Me.chbComision.Size = New System.Drawing.Size(178, 21)
        Me.chbComision.TabIndex = 77
        Me.chbComision.Text = "Contabilizar comisión"
        Me.chbComision.UseVisualStyleBackColor = True
        Me.chbComision.Visible = False
        '
        'chbPagoBSP
        '
        Me.chbPagoBSP.AutoSize = True
        Me.chbPagoBSP.Location = New System.Drawing.Point(9, 66)
        Me.chbPagoBSP.Name = "chbPagoBSP"
        Me.chbPagoBSP.Size = New System.Drawing.Size(185, 21)
        Me.chbPagoBSP.TabIndex = 76
        Me.chbPagoBSP.Text = "Contabilizar pago BSP"
        Me.chbPagoBSP.UseVisualStyleBackColor = True
        Me.chbPagoBSP.Visible = False
        '
        'pbProgress
        '
        Me.pbProgress.Image = CType(resources.GetObject("pbProgress.Image"), System.Drawing.Image)
        Me.pbProgress.Location = New System.Drawing.Point(9, 205)
        Me.pbProgress.Name = "pbProgress"
        Me.pbProgress.Size = New System.Drawing.Size(19, 15)
        Me.pbProgress.TabIndex = 74
        Me.pbProgress.TabStop = False
        Me.pbProgress.Visible = False
        '
        'lblAjustando
        '
        Me.lblAjustando.AutoSize = True
        Me.lblAjustando.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblAjustando.Location = New System.Drawing.Point(28, 204)
        Me.lblAjustando.Name = "lblAjustando"
        Me.lblAjustando.Size = New System.Drawing.Size(96, 17)
        Me.lblAjustando.TabIndex = 75
        Me.lblAjustando.Text = "Ajustando..."
        Me.lblAjustando.Visible = False
        '
        'chbCreditos
        '
        Me.chbCreditos.AutoSize = True
        Me.chbCreditos.Location = New System.Drawing.Point(9, 174)
        Me.chbCreditos.Name = "chbCreditos"
        Me.chbCreditos.Size = New System.Drawing.Size(173, 21)
        Me.chbCreditos.TabIndex = 4
        Me.chbCreditos.Text = "Contabilizar créditos"
        Me.chbCreditos.UseVisualStyleBackColor = True
        Me.chbCreditos.Visible = False
        '
        'chbDebitos
        '
        Me.chbDebitos.AutoSize = True
        Me.chbDebitos.Location = New System.Drawing.Point(9, 151)
        Me.chbDebitos.Name = "chbDebitos"
        Me.chbDebitos.Size = New System.Drawing.Size(169, 21)
        Me.chbDebitos.TabIndex = 3
        Me.chbDebitos.Text = "Contabilizar débitos"
        Me.chbDebitos.UseVisualStyleBackColor = True
        Me.chbDebitos.Visible = False
        '
        'chbReembolsos
        '
        Me.chbReembolsos.AutoSize = True
        Me.chbReembolsos.Location = New System.Drawing.Point(9, 128)
        Me.chbReembolsos.Name = "chbReembolsos"
        Me.chbReembolsos.Size = New System.Drawing.Size(198, 21)
        Me.chbReembolsos.TabIndex = 2
        Me.chbReembolsos.Text = "Contabilizar reembolsos"
        Me.chbReembolsos.UseVisualStyleBackColor = True
        Me.chbReembolsos.Visible = False
        '
        'chbEstatus
        '
        Me.chbEstatus.AutoSize = True
        Me.chbEstatus.Location = New System.Drawing.Point(9, 39)
        Me.chbEstatus.Name = "chbEstatus"
        Me.chbEstatus.Size = New System.Drawing.Size(219, 21)
        Me.chbEstatus.TabIndex = 1
        Me.chbEstatus.Text = "Ajustar estatus de boletos"
        Me.chbEstatus.UseVisualStyleBackColor = True
        '
        'chbFechas
        '
        Me.chbFechas.AutoSize = True
        Me.chbFechas.Location = New System.Drawing.Point(9, 16)
        Me.chbFechas.Name = "chbFechas"
        Me.chbFechas.Size = New System.Drawing.Size(212, 21)
        Me.chbFechas.TabIndex = 0
        Me.chbFechas.Text = "Ajustar fechas de emisión"
        Me.chbFechas.UseVisualStyleBackColor = True
        '
        'tsOpciones
        '
        Me.tsOpciones.BackgroundImage = CType(resources.GetObject("tsOpciones.BackgroundImage"), System.Drawing.Image)
        Me.tsOpciones.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tsOpciones.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.tsOpciones.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tslTitulo, Me.tsbSalir, Me.tslRepNom, Me.ToolStripSeparator1, Me.tsbAjustar})
        Me.tsOpciones.Location = New System.Drawing.Point(0, 0)
        Me.tsOpciones.Name = "tsOpciones"
        Me.tsOpciones.Size = New System.Drawing.Size(335, 26)
        Me.tsOpciones.TabIndex = 137
        '
        'tslTitulo
        '
        Me.tslTitulo.Font = New System.Drawing.Font("Verdana", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tslTitulo.ForeColor = System.Drawing.Color.White
        Me.tslTitulo.Name = "tslTitulo"
        Me.tslTitulo.Size = New System.Drawing.Size(156, 23)
        Me.tslTitulo.Text = "Otros Ajustes"
        '
        'tsbSalir
        '
        Me.tsbSalir.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        Me.tsbSalir.ForeColor = System.Drawing.Color.White
        Me.tsbSalir.Image = CType(resources.GetObject("tsbSalir.Image"), System.Drawing.Image)
        Me.tsbSalir.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbSalir.Name = "tsbSalir"
        Me.tsbSalir.Size = New System.Drawing.Size(58, 23)
        Me.tsbSalir.Text = "Salir"
        Me.tsbSalir.ToolTipText = "Salir de conciliación"
        '
        'tslRepNom
        '
        Me.tslRepNom.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tslRepNom.ForeColor = System.Drawing.Color.White
        Me.tslRepNom.Name = "tslRepNom"
        Me.tslRepNom.Size = New System.Drawing.Size(0, 23)
        '
        'ToolStripSeparator1
        '
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        Me.ToolStripSeparator1.Size = New System.Drawing.Size(6, 26)
        '
        'tsbAjustar
        '
        Me.tsbAjustar.ForeColor = System.Drawing.Color.White
        Me.tsbAjustar.Image = CType(resources.GetObject("tsbAjustar.Image"), System.Drawing.Image)
        Me.tsbAjustar.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbAjustar.Name = "tsbAjustar"
        Me.tsbAjustar.Size = New System.Drawing.Size(80, 23)
        Me.tsbAjustar.Text = "Ajustar"
        '
        'bgwAjustes
        '
        Me.bgwAjustes.WorkerReportsProgress = True
        '
        'frmOtrosAjustes
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(9.0!, 17.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.White
        Me.ClientSize = New System.Drawing.Size(335, 261)
        Me.Controls.Add(Me.tsOpciones)
        Me.Controls.Add(Me.gbAjFec)
        Me.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.Fixed3D
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MaximumSize = New System.Drawing.Size(345, 300)
        Me.MinimizeBox = False
        Me.MinimumSize = New System.Drawing.Size(345, 250)
        Me.Name = "frmOtrosAjustes"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Otros Ajustes"
        Me.gbAjFec.ResumeLayout(False)
        Me.gbAjFec.PerformLayout()
        CType(Me.pbProgress, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tsOpciones.ResumeLayout(False)
        Me.tsOpciones.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents gbAjFec As System.Windows.Forms.GroupBox
    Friend WithEvents chbEstatus As System.Windows.Forms.CheckBox
    Friend WithEvents chbFechas As System.Windows.Forms.CheckBox
    Friend WithEvents tsOpciones As System.Windows.Forms.ToolStrip
    Friend WithEvents tslTitulo As System.Windows.Forms.ToolStripLabel
    Friend WithEvents tsbSalir As System.Windows.Forms.ToolStripButton
    Friend WithEvents tslRepNom As System.Windows.Forms.ToolStripLabel
    Friend WithEvents ToolStripSeparator1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents chbCreditos As System.Windows.Forms.CheckBox
    Friend WithEvents chbDebitos As System.Windows.Forms.CheckBox
    Friend WithEvents chbReembolsos As System.Windows.Forms.CheckBox
    Friend WithEvents tsbAjustar As System.Windows.Forms.ToolStripButton
    Friend WithEvents bgwAjustes As System.ComponentModel.BackgroundWorker
    Friend WithEvents pbProgress As System.Windows.Forms.PictureBox
    Friend WithEvents lblAjustando As System.Windows.Forms.Label
    Friend WithEvents chbComision As System.Windows.Forms.CheckBox
    Friend WithEvents chbPagoBSP As System.Windows.Forms.CheckBox
    Friend WithEvents chbAjCom As System.Windows.Forms.CheckBox
    Friend WithEvents chbImpuestos As System.Windows.Forms.CheckBox
End Class

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmIdioma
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmIdioma))
        Me.rbEsp = New System.Windows.Forms.RadioButton
        Me.rbIng = New System.Windows.Forms.RadioButton
        Me.rbPor = New System.Windows.Forms.RadioButton
        Me.lblIdioma = New System.Windows.Forms.Label
        Me.tsOpciones = New System.Windows.Forms.ToolStrip
        Me.tslNomCat = New System.Windows.Forms.ToolStripLabel
        Me.tssUno = New System.Windows.Forms.ToolStripSeparator
        Me.tsbCambiar = New System.Windows.Forms.ToolStripButton
        Me.tsbSalir = New System.Windows.Forms.ToolStripButton
        Me.tsOpciones.SuspendLayout()
        Me.SuspendLayout()
        '
        'rbEsp
        '
        Me.rbEsp.AutoSize = True
        Me.rbEsp.Checked = True
        Me.rbEsp.Location = New System.Drawing.Point(14, 56)
        Me.rbEsp.Name = "rbEsp"
        Me.rbEsp.Size = New System.Drawing.Size(69, 17)
        Me.rbEsp.TabIndex = 0
        Me.rbEsp.TabStop = True
        Me.rbEsp.Text = "Español"
        Me.rbEsp.UseVisualStyleBackColor = True
        '
        'rbIng
        '
        Me.rbIng.AutoSize = True
        Me.rbIng.Location = New System.Drawing.Point(14, 78)
        Me.rbIng.Name = "rbIng"
        Me.rbIng.Size = New System.Drawing.Size(60, 17)
        Me.rbIng.TabIndex = 1
        Me.rbIng.Text = "Ingles"
        Me.rbIng.UseVisualStyleBackColor = True
        '
        'rbPor
        '
        Me.rbPor.AutoSize = True
        Me.rbPor.Location = New System.Drawing.Point(14, 101)
        Me.rbPor.Name = "rbPor"
        Me.rbPor.Size = New System.Drawing.Size(82, 17)
        Me.rbPor.TabIndex = 2
        Me.rbPor.Text = "Portugues"
        Me.rbPor.UseVisualStyleBackColor = True
        '
        'lblIdioma
        '
        Me.lblIdioma.AutoSize = True
        Me.lblIdioma.Location = New System.Drawing.Point(14, 32)
        Me.lblIdioma.Name = "lblIdioma"
        Me.lblIdioma.Size = New System.Drawing.Size(129, 13)
        Me.lblIdioma.TabIndex = 3
        Me.lblIdioma.Text = "Seleccione el idioma:"
        '
        'tsOpciones
        '
        Me.tsOpciones.BackgroundImage = CType(resources.GetObject("tsOpciones.BackgroundImage"), System.Drawing.Image)
        Me.tsOpciones.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tsOpciones.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.tsOpciones.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tslNomCat, Me.tssUno, Me.tsbCambiar, Me.tsbSalir})
        Me.tsOpciones.Location = New System.Drawing.Point(0, 0)
        Me.tsOpciones.Name = "tsOpciones"
        Me.tsOpciones.Size = New System.Drawing.Size(316, 25)
        Me.tsOpciones.TabIndex = 4
        '
        'tslNomCat
        '
        Me.tslNomCat.Font = New System.Drawing.Font("Verdana", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tslNomCat.ForeColor = System.Drawing.Color.White
        Me.tslNomCat.Name = "tslNomCat"
        Me.tslNomCat.Size = New System.Drawing.Size(66, 22)
        Me.tslNomCat.Text = "Idioma"
        '
        'tssUno
        '
        Me.tssUno.Name = "tssUno"
        Me.tssUno.Size = New System.Drawing.Size(6, 25)
        '
        'tsbCambiar
        '
        Me.tsbCambiar.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.tsbCambiar.ForeColor = System.Drawing.Color.White
        Me.tsbCambiar.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbCambiar.Name = "tsbCambiar"
        Me.tsbCambiar.Size = New System.Drawing.Size(60, 22)
        Me.tsbCambiar.Text = "Cambiar"
        Me.tsbCambiar.ToolTipText = "Cambiar idioma"
        '
        'tsbSalir
        '
        Me.tsbSalir.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        Me.tsbSalir.ForeColor = System.Drawing.Color.White
        Me.tsbSalir.Image = CType(resources.GetObject("tsbSalir.Image"), System.Drawing.Image)
        Me.tsbSalir.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbSalir.Name = "tsbSalir"
        Me.tsbSalir.Size = New System.Drawing.Size(53, 22)
        Me.tsbSalir.Text = "Salir"
        Me.tsbSalir.ToolTipText = "Salir"
        '
        'frmIdioma
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(240, Byte), Integer), CType(CType(251, Byte), Integer), CType(CType(206, Byte), Integer))
        Me.ClientSize = New System.Drawing.Size(316, 171)
        Me.Controls.Add(Me.tsOpciones)
        Me.Controls.Add(Me.lblIdioma)
        Me.Controls.Add(Me.rbPor)
        Me.Controls.Add(Me.rbIng)
        Me.Controls.Add(Me.rbEsp)
        Me.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximumSize = New System.Drawing.Size(324, 200)
        Me.Name = "frmIdioma"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Idioma"
        Me.tsOpciones.ResumeLayout(False)
        Me.tsOpciones.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents rbEsp As System.Windows.Forms.RadioButton
    Friend WithEvents rbIng As System.Windows.Forms.RadioButton
    Friend WithEvents rbPor As System.Windows.Forms.RadioButton
    Friend WithEvents lblIdioma As System.Windows.Forms.Label
    Friend WithEvents tsOpciones As System.Windows.Forms.ToolStrip
    Friend WithEvents tslNomCat As System.Windows.Forms.ToolStripLabel
    Friend WithEvents tsbCambiar As System.Windows.Forms.ToolStripButton
    Friend WithEvents tsbSalir As System.Windows.Forms.ToolStripButton
    Friend WithEvents tssUno As System.Windows.Forms.ToolStripSeparator
End Class

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmAlertas
    Inherits System.Windows.Forms.Form

    'Form reemplaza a Dispose para limpiar la lista de componentes.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Requerido por el Diseñador de Windows Forms
    Private components As System.ComponentModel.IContainer

    'NOTA: el Diseñador de Windows Forms necesita el siguiente procedimiento
    'Se puede modificar usando el Diseñador de Windows Forms.  
    'No lo modifique con el editor de código.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmAlertas))
        Me.tsOpciones = New System.Windows.Forms.ToolStrip
        Me.tslTitulo = New System.Windows.Forms.ToolStripLabel
        Me.tssUno = New System.Windows.Forms.ToolStripSeparator
        Me.tsbGuardar = New System.Windows.Forms.ToolStripButton
        Me.tsbCerrar = New System.Windows.Forms.ToolStripButton
        Me.fgCat = New C1.Win.C1FlexGrid.C1FlexGrid
        Me.tsOpciones.SuspendLayout()
        CType(Me.fgCat, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'tsOpciones
        '
        Me.tsOpciones.BackgroundImage = CType(resources.GetObject("tsOpciones.BackgroundImage"), System.Drawing.Image)
        Me.tsOpciones.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tsOpciones.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tslTitulo, Me.tssUno, Me.tsbGuardar, Me.tsbCerrar})
        Me.tsOpciones.Location = New System.Drawing.Point(0, 0)
        Me.tsOpciones.Name = "tsOpciones"
        Me.tsOpciones.Size = New System.Drawing.Size(924, 25)
        Me.tsOpciones.TabIndex = 93
        Me.tsOpciones.Text = "ToolStrip1"
        '
        'tslTitulo
        '
        Me.tslTitulo.Font = New System.Drawing.Font("Verdana", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tslTitulo.ForeColor = System.Drawing.Color.White
        Me.tslTitulo.Name = "tslTitulo"
        Me.tslTitulo.Size = New System.Drawing.Size(67, 22)
        Me.tslTitulo.Text = "Alertas"
        '
        'tssUno
        '
        Me.tssUno.Name = "tssUno"
        Me.tssUno.Size = New System.Drawing.Size(6, 25)
        '
        'tsbGuardar
        '
        Me.tsbGuardar.ForeColor = System.Drawing.Color.White
        Me.tsbGuardar.Image = CType(resources.GetObject("tsbGuardar.Image"), System.Drawing.Image)
        Me.tsbGuardar.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbGuardar.Name = "tsbGuardar"
        Me.tsbGuardar.Size = New System.Drawing.Size(74, 22)
        Me.tsbGuardar.Text = "Guardar"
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
        'fgCat
        '
        Me.fgCat.AllowDragging = C1.Win.C1FlexGrid.AllowDraggingEnum.Both
        Me.fgCat.BorderStyle = C1.Win.C1FlexGrid.Util.BaseControls.BorderStyleEnum.None
        Me.fgCat.ColumnInfo = resources.GetString("fgCat.ColumnInfo")
        Me.fgCat.Dock = System.Windows.Forms.DockStyle.Fill
        Me.fgCat.KeyActionEnter = C1.Win.C1FlexGrid.KeyActionEnum.None
        Me.fgCat.KeyActionTab = C1.Win.C1FlexGrid.KeyActionEnum.MoveAcross
        Me.fgCat.Location = New System.Drawing.Point(0, 25)
        Me.fgCat.Name = "fgCat"
        Me.fgCat.Rows.DefaultSize = 18
        Me.fgCat.SelectionMode = C1.Win.C1FlexGrid.SelectionModeEnum.Row
        Me.fgCat.Size = New System.Drawing.Size(924, 501)
        Me.fgCat.Styles = New C1.Win.C1FlexGrid.CellStyleCollection(resources.GetString("fgCat.Styles"))
        Me.fgCat.TabIndex = 94
        '
        'frmAlertas
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.White
        Me.ClientSize = New System.Drawing.Size(924, 526)
        Me.Controls.Add(Me.fgCat)
        Me.Controls.Add(Me.tsOpciones)
        Me.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "frmAlertas"
        Me.Tag = "1"
        Me.Text = "Alertas"
        Me.tsOpciones.ResumeLayout(False)
        Me.tsOpciones.PerformLayout()
        CType(Me.fgCat, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents tsOpciones As System.Windows.Forms.ToolStrip
    Friend WithEvents tslTitulo As System.Windows.Forms.ToolStripLabel
    Friend WithEvents tssUno As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents tsbGuardar As System.Windows.Forms.ToolStripButton
    Friend WithEvents tsbCerrar As System.Windows.Forms.ToolStripButton
    Friend WithEvents fgCat As C1.Win.C1FlexGrid.C1FlexGrid
End Class

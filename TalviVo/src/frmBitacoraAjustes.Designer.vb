<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmBitacoraAjustes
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmBitacoraAjustes))
        Me.tsOpciones = New System.Windows.Forms.ToolStrip
        Me.tslTitulo = New System.Windows.Forms.ToolStripLabel
        Me.tssUno = New System.Windows.Forms.ToolStripSeparator
        Me.tsbSalir = New System.Windows.Forms.ToolStripButton
        Me.tslRepNom = New System.Windows.Forms.ToolStripLabel
        Me.tsbExcel = New System.Windows.Forms.ToolStripButton
        Me.tsbImprimir = New System.Windows.Forms.ToolStripButton
        Me.fgCat = New C1.Win.C1FlexGrid.C1FlexGrid
        Me.sfdExcel = New System.Windows.Forms.SaveFileDialog
        Me.tsOpciones.SuspendLayout()
        CType(Me.fgCat, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'tsOpciones
        '
        Me.tsOpciones.BackgroundImage = CType(resources.GetObject("tsOpciones.BackgroundImage"), System.Drawing.Image)
        Me.tsOpciones.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tsOpciones.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.tsOpciones.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tslTitulo, Me.tssUno, Me.tsbSalir, Me.tslRepNom, Me.tsbExcel, Me.tsbImprimir})
        Me.tsOpciones.Location = New System.Drawing.Point(0, 0)
        Me.tsOpciones.Name = "tsOpciones"
        Me.tsOpciones.Size = New System.Drawing.Size(924, 25)
        Me.tsOpciones.TabIndex = 137
        '
        'tslTitulo
        '
        Me.tslTitulo.Font = New System.Drawing.Font("Verdana", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tslTitulo.ForeColor = System.Drawing.Color.White
        Me.tslTitulo.Name = "tslTitulo"
        Me.tslTitulo.Size = New System.Drawing.Size(168, 22)
        Me.tslTitulo.Text = "Bitacora de Ajustes"
        '
        'tssUno
        '
        Me.tssUno.Name = "tssUno"
        Me.tssUno.Size = New System.Drawing.Size(6, 25)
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
        Me.tsbSalir.ToolTipText = "Salir de bitacora"
        '
        'tslRepNom
        '
        Me.tslRepNom.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tslRepNom.ForeColor = System.Drawing.Color.White
        Me.tslRepNom.Name = "tslRepNom"
        Me.tslRepNom.Size = New System.Drawing.Size(0, 22)
        '
        'tsbExcel
        '
        Me.tsbExcel.ForeColor = System.Drawing.Color.White
        Me.tsbExcel.Image = CType(resources.GetObject("tsbExcel.Image"), System.Drawing.Image)
        Me.tsbExcel.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbExcel.Name = "tsbExcel"
        Me.tsbExcel.Size = New System.Drawing.Size(96, 22)
        Me.tsbExcel.Text = "Hoja cálculo"
        '
        'tsbImprimir
        '
        Me.tsbImprimir.ForeColor = System.Drawing.Color.White
        Me.tsbImprimir.Image = CType(resources.GetObject("tsbImprimir.Image"), System.Drawing.Image)
        Me.tsbImprimir.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbImprimir.Name = "tsbImprimir"
        Me.tsbImprimir.Size = New System.Drawing.Size(77, 22)
        Me.tsbImprimir.Text = "Imprimir"
        '
        'fgCat
        '
        Me.fgCat.AllowDragging = C1.Win.C1FlexGrid.AllowDraggingEnum.Both
        Me.fgCat.AllowEditing = False
        Me.fgCat.AllowFreezing = C1.Win.C1FlexGrid.AllowFreezingEnum.Both
        Me.fgCat.AutoSearch = C1.Win.C1FlexGrid.AutoSearchEnum.FromTop
        Me.fgCat.BorderStyle = C1.Win.C1FlexGrid.Util.BaseControls.BorderStyleEnum.None
        Me.fgCat.ColumnInfo = resources.GetString("fgCat.ColumnInfo")
        Me.fgCat.Dock = System.Windows.Forms.DockStyle.Fill
        Me.fgCat.KeyActionTab = C1.Win.C1FlexGrid.KeyActionEnum.MoveAcross
        Me.fgCat.Location = New System.Drawing.Point(0, 25)
        Me.fgCat.Name = "fgCat"
        Me.fgCat.Rows.DefaultSize = 18
        Me.fgCat.Rows.Fixed = 2
        Me.fgCat.SelectionMode = C1.Win.C1FlexGrid.SelectionModeEnum.Row
        Me.fgCat.Size = New System.Drawing.Size(924, 501)
        Me.fgCat.Styles = New C1.Win.C1FlexGrid.CellStyleCollection(resources.GetString("fgCat.Styles"))
        Me.fgCat.TabIndex = 138
        '
        'frmBitacoraAjustes
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.White
        Me.ClientSize = New System.Drawing.Size(924, 526)
        Me.Controls.Add(Me.fgCat)
        Me.Controls.Add(Me.tsOpciones)
        Me.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "frmBitacoraAjustes"
        Me.Text = "Bitacora de Ajustes"
        Me.tsOpciones.ResumeLayout(False)
        Me.tsOpciones.PerformLayout()
        CType(Me.fgCat, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents tsOpciones As System.Windows.Forms.ToolStrip
    Friend WithEvents tslTitulo As System.Windows.Forms.ToolStripLabel
    Friend WithEvents tssUno As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents tsbSalir As System.Windows.Forms.ToolStripButton
    Friend WithEvents tslRepNom As System.Windows.Forms.ToolStripLabel
    Friend WithEvents tsbExcel As System.Windows.Forms.ToolStripButton
    Friend WithEvents fgCat As C1.Win.C1FlexGrid.C1FlexGrid
    Friend WithEvents sfdExcel As System.Windows.Forms.SaveFileDialog
    Friend WithEvents tsbImprimir As System.Windows.Forms.ToolStripButton
End Class

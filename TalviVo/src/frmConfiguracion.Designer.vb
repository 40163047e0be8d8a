<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmConfiguracion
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmConfiguracion))
        Me.tsOpciones = New System.Windows.Forms.ToolStrip
        Me.tslConfiguracion = New System.Windows.Forms.ToolStripLabel
        Me.tssUno = New System.Windows.Forms.ToolStripSeparator
        Me.tsbGuardarCerrar = New System.Windows.Forms.ToolStripButton
        Me.tsbCerrar = New System.Windows.Forms.ToolStripButton
        Me.fgConfiguracion = New C1.Win.C1FlexGrid.C1FlexGrid
        Me.tsOpciones.SuspendLayout()
        CType(Me.fgConfiguracion, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'tsOpciones
        '
        Me.tsOpciones.BackgroundImage = CType(resources.GetObject("tsOpciones.BackgroundImage"), System.Drawing.Image)
        Me.tsOpciones.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.tsOpciones.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tslConfiguracion, Me.tssUno, Me.tsbGuardarCerrar, Me.tsbCerrar})
        Me.tsOpciones.Location = New System.Drawing.Point(0, 0)
        Me.tsOpciones.Name = "tsOpciones"
        Me.tsOpciones.Size = New System.Drawing.Size(915, 25)
        Me.tsOpciones.TabIndex = 141
        Me.tsOpciones.Text = "ToolStrip1"
        '
        'tslConfiguracion
        '
        Me.tslConfiguracion.Font = New System.Drawing.Font("Verdana", 10.0!, System.Drawing.FontStyle.Bold)
        Me.tslConfiguracion.ForeColor = System.Drawing.Color.White
        Me.tslConfiguracion.Name = "tslConfiguracion"
        Me.tslConfiguracion.Size = New System.Drawing.Size(117, 22)
        Me.tslConfiguracion.Text = "Configuración"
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
        'fgConfiguracion
        '
        Me.fgConfiguracion.AllowDragging = C1.Win.C1FlexGrid.AllowDraggingEnum.None
        Me.fgConfiguracion.AllowSorting = C1.Win.C1FlexGrid.AllowSortingEnum.None
        Me.fgConfiguracion.BorderStyle = C1.Win.C1FlexGrid.Util.BaseControls.BorderStyleEnum.None
        Me.fgConfiguracion.ColumnInfo = "10,0,0,0,0,90,Columns:0{AllowEditing:False;}" & Global.Microsoft.VisualBasic.ChrW(9) & "1{A" & _
            "llowEditing:False;}" & Global.Microsoft.VisualBasic.ChrW(9) & "2{AllowEditing:False;}" & Global.Microsoft.VisualBasic.ChrW(9) & "6{AllowEditi" & _
            "ng:False;}" & Global.Microsoft.VisualBasic.ChrW(9)
        Me.fgConfiguracion.Dock = System.Windows.Forms.DockStyle.Fill
        Me.fgConfiguracion.Font = New System.Drawing.Font("Verdana", 8.25!)
        Me.fgConfiguracion.KeyActionEnter = C1.Win.C1FlexGrid.KeyActionEnum.None
        Me.fgConfiguracion.KeyActionTab = C1.Win.C1FlexGrid.KeyActionEnum.MoveAcross
        Me.fgConfiguracion.Location = New System.Drawing.Point(0, 25)
        Me.fgConfiguracion.Name = "fgConfiguracion"
        Me.fgConfiguracion.Rows.DefaultSize = 18
        Me.fgConfiguracion.SelectionMode = C1.Win.C1FlexGrid.SelectionModeEnum.Row
        Me.fgConfiguracion.Size = New System.Drawing.Size(915, 239)
        Me.fgConfiguracion.StyleInfo = resources.GetString("fgConfiguracion.StyleInfo")
        Me.fgConfiguracion.TabIndex = 142
        '
        'frmConfiguracion
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(915, 264)
        Me.ControlBox = False
        Me.Controls.Add(Me.fgConfiguracion)
        Me.Controls.Add(Me.tsOpciones)
        Me.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "frmConfiguracion"
        Me.Text = "Configuración"
        Me.tsOpciones.ResumeLayout(False)
        Me.tsOpciones.PerformLayout()
        CType(Me.fgConfiguracion, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents tsOpciones As System.Windows.Forms.ToolStrip
    Friend WithEvents tsbGuardarCerrar As System.Windows.Forms.ToolStripButton
    Friend WithEvents tsbCerrar As System.Windows.Forms.ToolStripButton
    Friend WithEvents fgConfiguracion As C1.Win.C1FlexGrid.C1FlexGrid
    Friend WithEvents tslConfiguracion As System.Windows.Forms.ToolStripLabel
    Friend WithEvents tssUno As System.Windows.Forms.ToolStripSeparator
End Class

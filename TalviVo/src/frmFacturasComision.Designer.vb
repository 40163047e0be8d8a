<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmFacturasComision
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmFacturasComision))
        Me.tsOpciones = New System.Windows.Forms.ToolStrip
        Me.tsbGenerarFacturas = New System.Windows.Forms.ToolStripButton
        Me.tsbCerrar = New System.Windows.Forms.ToolStripButton
        Me.fgCom = New C1.Win.C1FlexGrid.C1FlexGrid
        Me.tsOpciones.SuspendLayout()
        CType(Me.fgCom, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'tsOpciones
        '
        Me.tsOpciones.BackgroundImage = CType(resources.GetObject("tsOpciones.BackgroundImage"), System.Drawing.Image)
        Me.tsOpciones.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tsOpciones.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsbGenerarFacturas, Me.tsbCerrar})
        Me.tsOpciones.Location = New System.Drawing.Point(0, 0)
        Me.tsOpciones.Name = "tsOpciones"
        Me.tsOpciones.Size = New System.Drawing.Size(800, 25)
        Me.tsOpciones.TabIndex = 133
        Me.tsOpciones.Text = "ToolStrip1"
        '
        'tsbGenerarFacturas
        '
        Me.tsbGenerarFacturas.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tsbGenerarFacturas.ForeColor = System.Drawing.Color.White
        Me.tsbGenerarFacturas.Image = CType(resources.GetObject("tsbGenerarFacturas.Image"), System.Drawing.Image)
        Me.tsbGenerarFacturas.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbGenerarFacturas.Name = "tsbGenerarFacturas"
        Me.tsbGenerarFacturas.Size = New System.Drawing.Size(125, 22)
        Me.tsbGenerarFacturas.Text = "Generar Facturas"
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
        'fgCom
        '
        Me.fgCom.AllowDragging = C1.Win.C1FlexGrid.AllowDraggingEnum.Columns
        Me.fgCom.AllowEditing = False
        Me.fgCom.BorderStyle = C1.Win.C1FlexGrid.Util.BaseControls.BorderStyleEnum.None
        Me.fgCom.ColumnInfo = resources.GetString("fgCom.ColumnInfo")
        Me.fgCom.Dock = System.Windows.Forms.DockStyle.Fill
        Me.fgCom.KeyActionEnter = C1.Win.C1FlexGrid.KeyActionEnum.None
        Me.fgCom.KeyActionTab = C1.Win.C1FlexGrid.KeyActionEnum.MoveAcross
        Me.fgCom.Location = New System.Drawing.Point(0, 25)
        Me.fgCom.Name = "fgCom"
        Me.fgCom.Rows.DefaultSize = 18
        Me.fgCom.SelectionMode = C1.Win.C1FlexGrid.SelectionModeEnum.Row
        Me.fgCom.Size = New System.Drawing.Size(800, 337)
        Me.fgCom.StyleInfo = resources.GetString("fgCom.StyleInfo")
        Me.fgCom.TabIndex = 134
        '
        'frmFacturasComision
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.White
        Me.ClientSize = New System.Drawing.Size(800, 362)
        Me.Controls.Add(Me.fgCom)
        Me.Controls.Add(Me.tsOpciones)
        Me.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MaximumSize = New System.Drawing.Size(816, 401)
        Me.MinimizeBox = False
        Me.MinimumSize = New System.Drawing.Size(816, 401)
        Me.Name = "frmFacturasComision"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Facturas Comisión"
        Me.tsOpciones.ResumeLayout(False)
        Me.tsOpciones.PerformLayout()
        CType(Me.fgCom, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents tsOpciones As System.Windows.Forms.ToolStrip
    Friend WithEvents tsbGenerarFacturas As System.Windows.Forms.ToolStripButton
    Friend WithEvents tsbCerrar As System.Windows.Forms.ToolStripButton
    Friend WithEvents fgCom As C1.Win.C1FlexGrid.C1FlexGrid
End Class

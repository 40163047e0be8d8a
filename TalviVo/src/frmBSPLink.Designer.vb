<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmBSPLink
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
        Me.tsBSPLink = New System.Windows.Forms.ToolStrip
        Me.tslTitulo = New System.Windows.Forms.ToolStripLabel
        Me.tssUno = New System.Windows.Forms.ToolStripSeparator
        Me.tsbCapturar = New System.Windows.Forms.ToolStripButton
        Me.tsbDetener = New System.Windows.Forms.ToolStripButton
        Me.tsbSalir = New System.Windows.Forms.ToolStripButton
        Me.wbBSPLink = New System.Windows.Forms.WebBrowser
        Me.tsBSPLink.SuspendLayout()
        Me.SuspendLayout()
        '
        'tsBSPLink
        '
        Me.tsBSPLink.BackColor = System.Drawing.Color.SteelBlue
        Me.tsBSPLink.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.tsBSPLink.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tslTitulo, Me.tssUno, Me.tsbCapturar, Me.tsbDetener, Me.tsbSalir})
        Me.tsBSPLink.Location = New System.Drawing.Point(0, 0)
        Me.tsBSPLink.Name = "tsBSPLink"
        Me.tsBSPLink.Size = New System.Drawing.Size(984, 25)
        Me.tsBSPLink.TabIndex = 0
        '
        'tslTitulo
        '
        Me.tslTitulo.Font = New System.Drawing.Font("Verdana", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tslTitulo.ForeColor = System.Drawing.Color.White
        Me.tslTitulo.Name = "tslTitulo"
        Me.tslTitulo.Size = New System.Drawing.Size(67, 22)
        Me.tslTitulo.Text = "BSPLink"
        '
        'tssUno
        '
        Me.tssUno.Name = "tssUno"
        Me.tssUno.Size = New System.Drawing.Size(6, 25)
        '
        'tsbCapturar
        '
        Me.tsbCapturar.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.tsbCapturar.ForeColor = System.Drawing.Color.White
        Me.tsbCapturar.Name = "tsbCapturar"
        Me.tsbCapturar.Size = New System.Drawing.Size(60, 22)
        Me.tsbCapturar.Text = "Capturar"
        Me.tsbCapturar.ToolTipText = "Capturar el reembolso mostrado"
        '
        'tsbDetener
        '
        Me.tsbDetener.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.tsbDetener.ForeColor = System.Drawing.Color.White
        Me.tsbDetener.Name = "tsbDetener"
        Me.tsbDetener.Size = New System.Drawing.Size(55, 22)
        Me.tsbDetener.Text = "Detener"
        Me.tsbDetener.ToolTipText = "Detener la descarga"
        Me.tsbDetener.Visible = False
        '
        'tsbSalir
        '
        Me.tsbSalir.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        Me.tsbSalir.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.tsbSalir.ForeColor = System.Drawing.Color.White
        Me.tsbSalir.Name = "tsbSalir"
        Me.tsbSalir.Size = New System.Drawing.Size(33, 22)
        Me.tsbSalir.Text = "Salir"
        Me.tsbSalir.ToolTipText = "Salir de BSPLink"
        '
        'wbBSPLink
        '
        Me.wbBSPLink.Dock = System.Windows.Forms.DockStyle.Fill
        Me.wbBSPLink.Location = New System.Drawing.Point(0, 25)
        Me.wbBSPLink.MinimumSize = New System.Drawing.Size(20, 20)
        Me.wbBSPLink.Name = "wbBSPLink"
        Me.wbBSPLink.ScriptErrorsSuppressed = True
        Me.wbBSPLink.Size = New System.Drawing.Size(984, 539)
        Me.wbBSPLink.TabIndex = 1
        '
        'frmBSPLink
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.White
        Me.ClientSize = New System.Drawing.Size(984, 564)
        Me.Controls.Add(Me.wbBSPLink)
        Me.Controls.Add(Me.tsBSPLink)
        Me.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Name = "frmBSPLink"
        Me.Text = "BSPLink"
        Me.tsBSPLink.ResumeLayout(False)
        Me.tsBSPLink.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents tsBSPLink As System.Windows.Forms.ToolStrip
    Friend WithEvents tslTitulo As System.Windows.Forms.ToolStripLabel
    Friend WithEvents tssUno As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents tsbCapturar As System.Windows.Forms.ToolStripButton
    Friend WithEvents tsbDetener As System.Windows.Forms.ToolStripButton
    Friend WithEvents tsbSalir As System.Windows.Forms.ToolStripButton
End Class

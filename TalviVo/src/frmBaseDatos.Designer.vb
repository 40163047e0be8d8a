<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmBaseDatos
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
        Me.tsOpciones = New System.Windows.Forms.ToolStrip
        Me.tslTitulo = New System.Windows.Forms.ToolStripLabel
        Me.tssUno = New System.Windows.Forms.ToolStripSeparator
        Me.tsbGuardarCerrar = New System.Windows.Forms.ToolStripButton
        Me.tsbCerrar = New System.Windows.Forms.ToolStripButton
        Me.lblRazonSocial = New System.Windows.Forms.Label
        Me.txtRazonSocial = New System.Windows.Forms.TextBox
        Me.lblLocal = New System.Windows.Forms.Label
        Me.txtLocal = New System.Windows.Forms.TextBox
        Me.lblRemoto = New System.Windows.Forms.Label
        Me.txtRemoto = New System.Windows.Forms.TextBox
        Me.tsOpciones.SuspendLayout()
        Me.SuspendLayout()
        '
        'tsOpciones
        '
        Me.tsOpciones.BackColor = System.Drawing.Color.FromArgb(CType(CType(1, Byte), Integer), CType(CType(4, Byte), Integer), CType(CType(167, Byte), Integer))
        Me.tsOpciones.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.tsOpciones.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tslTitulo, Me.tssUno, Me.tsbGuardarCerrar, Me.tsbCerrar})
        Me.tsOpciones.Location = New System.Drawing.Point(0, 0)
        Me.tsOpciones.Name = "tsOpciones"
        Me.tsOpciones.RenderMode = System.Windows.Forms.ToolStripRenderMode.System
        Me.tsOpciones.Size = New System.Drawing.Size(440, 25)
        Me.tsOpciones.TabIndex = 0
        '
        'tslTitulo
        '
        Me.tslTitulo.Font = New System.Drawing.Font("Verdana", 10.0!, System.Drawing.FontStyle.Bold)
        Me.tslTitulo.ForeColor = System.Drawing.Color.White
        Me.tslTitulo.Name = "tslTitulo"
        Me.tslTitulo.Size = New System.Drawing.Size(117, 22)
        Me.tslTitulo.Text = "Base de Datos"
        '
        'tssUno
        '
        Me.tssUno.Name = "tssUno"
        Me.tssUno.Size = New System.Drawing.Size(6, 25)
        '
        'tsbGuardarCerrar
        '
        Me.tsbGuardarCerrar.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.tsbGuardarCerrar.Font = New System.Drawing.Font("Verdana", 8.0!)
        Me.tsbGuardarCerrar.ForeColor = System.Drawing.Color.White
        Me.tsbGuardarCerrar.Name = "tsbGuardarCerrar"
        Me.tsbGuardarCerrar.Size = New System.Drawing.Size(108, 22)
        Me.tsbGuardarCerrar.Text = "Guardar y cerrar"
        '
        'tsbCerrar
        '
        Me.tsbCerrar.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        Me.tsbCerrar.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.tsbCerrar.Font = New System.Drawing.Font("Verdana", 8.0!)
        Me.tsbCerrar.ForeColor = System.Drawing.Color.White
        Me.tsbCerrar.Name = "tsbCerrar"
        Me.tsbCerrar.Size = New System.Drawing.Size(49, 22)
        Me.tsbCerrar.Text = "Cerrar"
        '
        'lblRazonSocial
        '
        Me.lblRazonSocial.AutoSize = True
        Me.lblRazonSocial.Location = New System.Drawing.Point(12, 41)
        Me.lblRazonSocial.Name = "lblRazonSocial"
        Me.lblRazonSocial.Size = New System.Drawing.Size(87, 13)
        Me.lblRazonSocial.TabIndex = 1
        Me.lblRazonSocial.Text = "Razón social:"
        '
        'txtRazonSocial
        '
        Me.txtRazonSocial.Location = New System.Drawing.Point(130, 38)
        Me.txtRazonSocial.Name = "txtRazonSocial"
        Me.txtRazonSocial.ReadOnly = True
        Me.txtRazonSocial.Size = New System.Drawing.Size(295, 21)
        Me.txtRazonSocial.TabIndex = 2
        Me.txtRazonSocial.TabStop = False
        '
        'lblLocal
        '
        Me.lblLocal.AutoSize = True
        Me.lblLocal.Location = New System.Drawing.Point(12, 72)
        Me.lblLocal.Name = "lblLocal"
        Me.lblLocal.Size = New System.Drawing.Size(98, 13)
        Me.lblLocal.TabIndex = 3
        Me.lblLocal.Text = "Servidor local:"
        '
        'txtLocal
        '
        Me.txtLocal.Location = New System.Drawing.Point(130, 69)
        Me.txtLocal.MaxLength = 255
        Me.txtLocal.Name = "txtLocal"
        Me.txtLocal.Size = New System.Drawing.Size(295, 21)
        Me.txtLocal.TabIndex = 4
        '
        'lblRemoto
        '
        Me.lblRemoto.AutoSize = True
        Me.lblRemoto.Location = New System.Drawing.Point(12, 103)
        Me.lblRemoto.Name = "lblRemoto"
        Me.lblRemoto.Size = New System.Drawing.Size(110, 13)
        Me.lblRemoto.TabIndex = 5
        Me.lblRemoto.Text = "Servidor remoto:"
        '
        'txtRemoto
        '
        Me.txtRemoto.Location = New System.Drawing.Point(130, 100)
        Me.txtRemoto.MaxLength = 255
        Me.txtRemoto.Name = "txtRemoto"
        Me.txtRemoto.Size = New System.Drawing.Size(295, 21)
        Me.txtRemoto.TabIndex = 6
        '
        'frmBaseDatos
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(238, Byte), Integer), CType(CType(250, Byte), Integer), CType(CType(201, Byte), Integer))
        Me.ClientSize = New System.Drawing.Size(440, 138)
        Me.ControlBox = False
        Me.Controls.Add(Me.txtRemoto)
        Me.Controls.Add(Me.lblRemoto)
        Me.Controls.Add(Me.txtLocal)
        Me.Controls.Add(Me.lblLocal)
        Me.Controls.Add(Me.txtRazonSocial)
        Me.Controls.Add(Me.lblRazonSocial)
        Me.Controls.Add(Me.tsOpciones)
        Me.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MaximizeBox = False
        Me.Name = "frmBaseDatos"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Base de Datos"
        Me.tsOpciones.ResumeLayout(False)
        Me.tsOpciones.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents tsOpciones As System.Windows.Forms.ToolStrip
    Friend WithEvents tslTitulo As System.Windows.Forms.ToolStripLabel
    Friend WithEvents tssUno As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents tsbGuardarCerrar As System.Windows.Forms.ToolStripButton
    Friend WithEvents tsbCerrar As System.Windows.Forms.ToolStripButton
    Friend WithEvents lblRazonSocial As System.Windows.Forms.Label
    Friend WithEvents txtRazonSocial As System.Windows.Forms.TextBox
    Friend WithEvents lblLocal As System.Windows.Forms.Label
    Friend WithEvents txtLocal As System.Windows.Forms.TextBox
    Friend WithEvents lblRemoto As System.Windows.Forms.Label
    Friend WithEvents txtRemoto As System.Windows.Forms.TextBox
End Class

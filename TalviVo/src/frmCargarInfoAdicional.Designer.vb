<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmCargarInfoAdicional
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmCargarInfoAdicional))
        Me.btnBO = New System.Windows.Forms.Button
        Me.txtBO = New System.Windows.Forms.TextBox
        Me.btnCargar = New System.Windows.Forms.Button
        Me.ofdCaptura = New System.Windows.Forms.OpenFileDialog
        Me.bgwCarga = New System.ComponentModel.BackgroundWorker
        Me.lblBoletos = New System.Windows.Forms.Label
        Me.SuspendLayout()
        '
        'btnBO
        '
        Me.btnBO.BackColor = System.Drawing.SystemColors.Control
        Me.btnBO.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnBO.ForeColor = System.Drawing.SystemColors.ControlText
        Me.btnBO.Location = New System.Drawing.Point(614, 10)
        Me.btnBO.Name = "btnBO"
        Me.btnBO.Size = New System.Drawing.Size(28, 20)
        Me.btnBO.TabIndex = 7
        Me.btnBO.Text = "..."
        Me.btnBO.UseVisualStyleBackColor = False
        '
        'txtBO
        '
        Me.txtBO.Enabled = False
        Me.txtBO.Location = New System.Drawing.Point(6, 11)
        Me.txtBO.Name = "txtBO"
        Me.txtBO.ReadOnly = True
        Me.txtBO.Size = New System.Drawing.Size(606, 21)
        Me.txtBO.TabIndex = 6
        '
        'btnCargar
        '
        Me.btnCargar.Location = New System.Drawing.Point(554, 35)
        Me.btnCargar.Name = "btnCargar"
        Me.btnCargar.Size = New System.Drawing.Size(87, 21)
        Me.btnCargar.TabIndex = 8
        Me.btnCargar.Text = "Cargar"
        Me.btnCargar.UseVisualStyleBackColor = True
        '
        'bgwCarga
        '
        '
        'lblBoletos
        '
        Me.lblBoletos.AutoSize = True
        Me.lblBoletos.Location = New System.Drawing.Point(6, 39)
        Me.lblBoletos.Name = "lblBoletos"
        Me.lblBoletos.Size = New System.Drawing.Size(0, 13)
        Me.lblBoletos.TabIndex = 9
        '
        'frmCargarInfoAdicional
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(238, Byte), Integer), CType(CType(250, Byte), Integer), CType(CType(201, Byte), Integer))
        Me.ClientSize = New System.Drawing.Size(658, 71)
        Me.Controls.Add(Me.lblBoletos)
        Me.Controls.Add(Me.btnCargar)
        Me.Controls.Add(Me.btnBO)
        Me.Controls.Add(Me.txtBO)
        Me.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "frmCargarInfoAdicional"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Carga Información Adicional"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents btnBO As System.Windows.Forms.Button
    Friend WithEvents txtBO As System.Windows.Forms.TextBox
    Friend WithEvents btnCargar As System.Windows.Forms.Button
    Friend WithEvents ofdCaptura As System.Windows.Forms.OpenFileDialog
    Friend WithEvents bgwCarga As System.ComponentModel.BackgroundWorker
    Friend WithEvents lblBoletos As System.Windows.Forms.Label
End Class

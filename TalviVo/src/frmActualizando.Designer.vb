<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmActualizando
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
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmActualizando))
        Me.pnlActualizando = New System.Windows.Forms.Panel
        Me.lblLeyenda = New System.Windows.Forms.Label
        Me.pbCargando = New System.Windows.Forms.PictureBox
        Me.tmrActualizando = New System.Windows.Forms.Timer(Me.components)
        Me.tmrDescargando = New System.Windows.Forms.Timer(Me.components)
        Me.pnlActualizando.SuspendLayout()
        CType(Me.pbCargando, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'pnlActualizando
        '
        Me.pnlActualizando.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.pnlActualizando.Controls.Add(Me.lblLeyenda)
        Me.pnlActualizando.Controls.Add(Me.pbCargando)
        Me.pnlActualizando.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlActualizando.Location = New System.Drawing.Point(0, 0)
        Me.pnlActualizando.Name = "pnlActualizando"
        Me.pnlActualizando.Size = New System.Drawing.Size(390, 60)
        Me.pnlActualizando.TabIndex = 0
        '
        'lblLeyenda
        '
        Me.lblLeyenda.AutoSize = True
        Me.lblLeyenda.Font = New System.Drawing.Font("Arial", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblLeyenda.Location = New System.Drawing.Point(52, 20)
        Me.lblLeyenda.Name = "lblLeyenda"
        Me.lblLeyenda.Size = New System.Drawing.Size(329, 18)
        Me.lblLeyenda.TabIndex = 155
        Me.lblLeyenda.Text = "Buscando actualizaciones de base de datos..."
        '
        'pbCargando
        '
        Me.pbCargando.Image = CType(resources.GetObject("pbCargando.Image"), System.Drawing.Image)
        Me.pbCargando.Location = New System.Drawing.Point(11, 11)
        Me.pbCargando.Name = "pbCargando"
        Me.pbCargando.Size = New System.Drawing.Size(38, 36)
        Me.pbCargando.SizeMode = System.Windows.Forms.PictureBoxSizeMode.CenterImage
        Me.pbCargando.TabIndex = 154
        Me.pbCargando.TabStop = False
        '
        'tmrActualizando
        '
        Me.tmrActualizando.Enabled = True
        Me.tmrActualizando.Interval = 3000
        '
        'tmrDescargando
        '
        Me.tmrDescargando.Enabled = True
        '
        'frmActualizando
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 14.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.White
        Me.ClientSize = New System.Drawing.Size(390, 60)
        Me.Controls.Add(Me.pnlActualizando)
        Me.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.Name = "frmActualizando"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Actualización BD"
        Me.TopMost = True
        Me.pnlActualizando.ResumeLayout(False)
        Me.pnlActualizando.PerformLayout()
        CType(Me.pbCargando, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents pnlActualizando As System.Windows.Forms.Panel
    Friend WithEvents pbCargando As System.Windows.Forms.PictureBox
    Friend WithEvents lblLeyenda As System.Windows.Forms.Label
    Friend WithEvents tmrActualizando As System.Windows.Forms.Timer
    Friend WithEvents tmrDescargando As System.Windows.Forms.Timer
End Class

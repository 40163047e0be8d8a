<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmNavegando
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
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

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmNavegando))
        Me.pnlActualizando = New System.Windows.Forms.Panel
        Me.lblNota = New System.Windows.Forms.Label
        Me.lblLeyenda = New System.Windows.Forms.Label
        Me.pbCargando = New System.Windows.Forms.PictureBox
        Me.tmrNavegando = New System.Windows.Forms.Timer(Me.components)
        Me.pnlActualizando.SuspendLayout()
        CType(Me.pbCargando, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'pnlActualizando
        '
        Me.pnlActualizando.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.pnlActualizando.Controls.Add(Me.lblNota)
        Me.pnlActualizando.Controls.Add(Me.lblLeyenda)
        Me.pnlActualizando.Controls.Add(Me.pbCargando)
        Me.pnlActualizando.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlActualizando.Location = New System.Drawing.Point(0, 0)
        Me.pnlActualizando.Name = "pnlActualizando"
        Me.pnlActualizando.Size = New System.Drawing.Size(558, 60)
        Me.pnlActualizando.TabIndex = 1
        '
        'lblNota
        '
        Me.lblNota.AutoSize = True
        Me.lblNota.Font = New System.Drawing.Font("Arial", 6.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblNota.Location = New System.Drawing.Point(54, 37)
        Me.lblNota.Name = "lblNota"
        Me.lblNota.Size = New System.Drawing.Size(0, 11)
        Me.lblNota.TabIndex = 156
        '
        'lblLeyenda
        '
        Me.lblLeyenda.AutoSize = True
        Me.lblLeyenda.Font = New System.Drawing.Font("Arial", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblLeyenda.Location = New System.Drawing.Point(52, 20)
        Me.lblLeyenda.Name = "lblLeyenda"
        Me.lblLeyenda.Size = New System.Drawing.Size(0, 18)
        Me.lblLeyenda.TabIndex = 155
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
        'tmrNavegando
        '
        Me.tmrNavegando.Enabled = True
        Me.tmrNavegando.Interval = 1000
        '
        'frmNavegando
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 14.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.White
        Me.ClientSize = New System.Drawing.Size(558, 60)
        Me.Controls.Add(Me.pnlActualizando)
        Me.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.Name = "frmNavegando"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "frmNavegando"
        Me.TopMost = True
        Me.pnlActualizando.ResumeLayout(False)
        Me.pnlActualizando.PerformLayout()
        CType(Me.pbCargando, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents pnlActualizando As System.Windows.Forms.Panel
    Friend WithEvents lblLeyenda As System.Windows.Forms.Label
    Friend WithEvents pbCargando As System.Windows.Forms.PictureBox
    Friend WithEvents tmrNavegando As System.Windows.Forms.Timer
    Friend WithEvents lblNota As System.Windows.Forms.Label
End Class

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmCargandoPermisos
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
        Me.lblCargando = New System.Windows.Forms.Label
        Me.pbCargando = New System.Windows.Forms.ProgressBar
        Me.tmrPermisos = New System.Windows.Forms.Timer(Me.components)
        Me.SuspendLayout()
        '
        'lblCargando
        '
        Me.lblCargando.AutoSize = True
        Me.lblCargando.Location = New System.Drawing.Point(12, 18)
        Me.lblCargando.Name = "lblCargando"
        Me.lblCargando.Size = New System.Drawing.Size(322, 13)
        Me.lblCargando.TabIndex = 0
        Me.lblCargando.Text = "Cargando permisos, espere un momento por favor..."
        '
        'pbCargando
        '
        Me.pbCargando.Location = New System.Drawing.Point(15, 44)
        Me.pbCargando.MarqueeAnimationSpeed = 50
        Me.pbCargando.Name = "pbCargando"
        Me.pbCargando.Size = New System.Drawing.Size(330, 18)
        Me.pbCargando.Style = System.Windows.Forms.ProgressBarStyle.Marquee
        Me.pbCargando.TabIndex = 1
        '
        'tmrPermisos
        '
        Me.tmrPermisos.Interval = 300
        '
        'frmCargandoPermisos
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(238, Byte), Integer), CType(CType(250, Byte), Integer), CType(CType(201, Byte), Integer))
        Me.ClientSize = New System.Drawing.Size(360, 80)
        Me.ControlBox = False
        Me.Controls.Add(Me.pbCargando)
        Me.Controls.Add(Me.lblCargando)
        Me.Font = New System.Drawing.Font("Verdana", 8.25!)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmCargandoPermisos"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Permisos"
        Me.TopMost = True
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents lblCargando As System.Windows.Forms.Label
    Friend WithEvents pbCargando As System.Windows.Forms.ProgressBar
    Friend WithEvents tmrPermisos As System.Windows.Forms.Timer
End Class

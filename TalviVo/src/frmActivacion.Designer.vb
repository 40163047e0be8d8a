<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmActivacion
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmActivacion))
        Me.pnlKey = New System.Windows.Forms.Panel
        Me.lblNota = New System.Windows.Forms.Label
        Me.txtKeyTres = New System.Windows.Forms.TextBox
        Me.lblSepDos = New System.Windows.Forms.Label
        Me.txtKeyUno = New System.Windows.Forms.TextBox
        Me.txtKeyDos = New System.Windows.Forms.TextBox
        Me.lblSepUno = New System.Windows.Forms.Label
        Me.lblKey = New System.Windows.Forms.Label
        Me.lblProducto = New System.Windows.Forms.Label
        Me.btnCancelar = New System.Windows.Forms.Button
        Me.btnActivar = New System.Windows.Forms.Button
        Me.lblActivacion = New System.Windows.Forms.Label
        Me.pbActivacion = New System.Windows.Forms.PictureBox
        Me.pnlKey.SuspendLayout()
        CType(Me.pbActivacion, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'pnlKey
        '
        Me.pnlKey.BackgroundImage = CType(resources.GetObject("pnlKey.BackgroundImage"), System.Drawing.Image)
        Me.pnlKey.Controls.Add(Me.lblNota)
        Me.pnlKey.Controls.Add(Me.txtKeyTres)
        Me.pnlKey.Controls.Add(Me.lblSepDos)
        Me.pnlKey.Controls.Add(Me.txtKeyUno)
        Me.pnlKey.Controls.Add(Me.txtKeyDos)
        Me.pnlKey.Controls.Add(Me.lblSepUno)
        Me.pnlKey.Controls.Add(Me.lblKey)
        Me.pnlKey.Location = New System.Drawing.Point(78, 94)
        Me.pnlKey.Name = "pnlKey"
        Me.pnlKey.Size = New System.Drawing.Size(230, 109)
        Me.pnlKey.TabIndex = 18
        '
        'lblNota
        '
        Me.lblNota.BackColor = System.Drawing.Color.Transparent
        Me.lblNota.Font = New System.Drawing.Font("Arial", 6.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblNota.ForeColor = System.Drawing.Color.FromArgb(CType(CType(49, Byte), Integer), CType(CType(85, Byte), Integer), CType(CType(153, Byte), Integer))
        Me.lblNota.Location = New System.Drawing.Point(2, 79)
        Me.lblNota.Name = "lblNota"
        Me.lblNota.Size = New System.Drawing.Size(226, 28)
        Me.lblNota.TabIndex = 6
        Me.lblNota.Text = "Debe estar conectado a internet para realizar la activación."
        Me.lblNota.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'txtKeyTres
        '
        Me.txtKeyTres.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.txtKeyTres.Location = New System.Drawing.Point(158, 46)
        Me.txtKeyTres.MaxLength = 6
        Me.txtKeyTres.Name = "txtKeyTres"
        Me.txtKeyTres.Size = New System.Drawing.Size(60, 20)
        Me.txtKeyTres.TabIndex = 3
        '
        'lblSepDos
        '
        Me.lblSepDos.AutoSize = True
        Me.lblSepDos.BackColor = System.Drawing.Color.Transparent
        Me.lblSepDos.Font = New System.Drawing.Font("Arial", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblSepDos.Location = New System.Drawing.Point(146, 47)
        Me.lblSepDos.Name = "lblSepDos"
        Me.lblSepDos.Size = New System.Drawing.Size(13, 18)
        Me.lblSepDos.TabIndex = 5
        Me.lblSepDos.Text = "-"
        '
        'txtKeyUno
        '
        Me.txtKeyUno.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.txtKeyUno.Location = New System.Drawing.Point(12, 46)
        Me.txtKeyUno.MaxLength = 6
        Me.txtKeyUno.Name = "txtKeyUno"
        Me.txtKeyUno.Size = New System.Drawing.Size(60, 20)
        Me.txtKeyUno.TabIndex = 1
        '
        'txtKeyDos
        '
        Me.txtKeyDos.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.txtKeyDos.Location = New System.Drawing.Point(85, 46)
        Me.txtKeyDos.MaxLength = 6
        Me.txtKeyDos.Name = "txtKeyDos"
        Me.txtKeyDos.Size = New System.Drawing.Size(60, 20)
        Me.txtKeyDos.TabIndex = 2
        '
        'lblSepUno
        '
        Me.lblSepUno.AutoSize = True
        Me.lblSepUno.BackColor = System.Drawing.Color.Transparent
        Me.lblSepUno.Font = New System.Drawing.Font("Arial", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblSepUno.Location = New System.Drawing.Point(73, 47)
        Me.lblSepUno.Name = "lblSepUno"
        Me.lblSepUno.Size = New System.Drawing.Size(13, 18)
        Me.lblSepUno.TabIndex = 4
        Me.lblSepUno.Text = "-"
        '
        'lblKey
        '
        Me.lblKey.BackColor = System.Drawing.Color.Transparent
        Me.lblKey.Font = New System.Drawing.Font("Arial", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblKey.Location = New System.Drawing.Point(3, 16)
        Me.lblKey.Name = "lblKey"
        Me.lblKey.Size = New System.Drawing.Size(226, 18)
        Me.lblKey.TabIndex = 0
        Me.lblKey.Text = "XXXXXX - XXXXXX - XXXXXX"
        Me.lblKey.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'lblProducto
        '
        Me.lblProducto.AutoSize = True
        Me.lblProducto.ForeColor = System.Drawing.Color.White
        Me.lblProducto.Location = New System.Drawing.Point(78, 21)
        Me.lblProducto.Name = "lblProducto"
        Me.lblProducto.Size = New System.Drawing.Size(75, 13)
        Me.lblProducto.TabIndex = 17
        Me.lblProducto.Text = "ANT Producto"
        '
        'btnCancelar
        '
        Me.btnCancelar.BackColor = System.Drawing.Color.Transparent
        Me.btnCancelar.BackgroundImage = CType(resources.GetObject("btnCancelar.BackgroundImage"), System.Drawing.Image)
        Me.btnCancelar.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancelar.Font = New System.Drawing.Font("Verdana", 8.25!)
        Me.btnCancelar.Location = New System.Drawing.Point(196, 227)
        Me.btnCancelar.Name = "btnCancelar"
        Me.btnCancelar.Size = New System.Drawing.Size(75, 23)
        Me.btnCancelar.TabIndex = 16
        Me.btnCancelar.Text = "Cancelar"
        Me.btnCancelar.UseVisualStyleBackColor = False
        '
        'btnActivar
        '
        Me.btnActivar.BackColor = System.Drawing.Color.Transparent
        Me.btnActivar.BackgroundImage = CType(resources.GetObject("btnActivar.BackgroundImage"), System.Drawing.Image)
        Me.btnActivar.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnActivar.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnActivar.Location = New System.Drawing.Point(116, 227)
        Me.btnActivar.Name = "btnActivar"
        Me.btnActivar.Size = New System.Drawing.Size(75, 23)
        Me.btnActivar.TabIndex = 15
        Me.btnActivar.Text = "Activar"
        Me.btnActivar.UseVisualStyleBackColor = False
        '
        'lblActivacion
        '
        Me.lblActivacion.AutoSize = True
        Me.lblActivacion.Font = New System.Drawing.Font("Arial", 18.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblActivacion.ForeColor = System.Drawing.Color.White
        Me.lblActivacion.Location = New System.Drawing.Point(73, 32)
        Me.lblActivacion.Name = "lblActivacion"
        Me.lblActivacion.Size = New System.Drawing.Size(281, 29)
        Me.lblActivacion.TabIndex = 14
        Me.lblActivacion.Text = "Activación de producto"
        '
        'pbActivacion
        '
        Me.pbActivacion.Image = CType(resources.GetObject("pbActivacion.Image"), System.Drawing.Image)
        Me.pbActivacion.Location = New System.Drawing.Point(15, 14)
        Me.pbActivacion.Name = "pbActivacion"
        Me.pbActivacion.Size = New System.Drawing.Size(56, 50)
        Me.pbActivacion.TabIndex = 13
        Me.pbActivacion.TabStop = False
        '
        'frmActivacion
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(1, Byte), Integer), CType(CType(4, Byte), Integer), CType(CType(167, Byte), Integer))
        Me.ClientSize = New System.Drawing.Size(383, 291)
        Me.Controls.Add(Me.pnlKey)
        Me.Controls.Add(Me.lblProducto)
        Me.Controls.Add(Me.btnCancelar)
        Me.Controls.Add(Me.btnActivar)
        Me.Controls.Add(Me.lblActivacion)
        Me.Controls.Add(Me.pbActivacion)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximumSize = New System.Drawing.Size(391, 320)
        Me.MinimumSize = New System.Drawing.Size(391, 320)
        Me.Name = "frmActivacion"
        Me.RightToLeftLayout = True
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Activación"
        Me.pnlKey.ResumeLayout(False)
        Me.pnlKey.PerformLayout()
        CType(Me.pbActivacion, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents pnlKey As System.Windows.Forms.Panel
    Friend WithEvents lblNota As System.Windows.Forms.Label
    Friend WithEvents txtKeyTres As System.Windows.Forms.TextBox
    Friend WithEvents lblSepDos As System.Windows.Forms.Label
    Friend WithEvents txtKeyUno As System.Windows.Forms.TextBox
    Friend WithEvents txtKeyDos As System.Windows.Forms.TextBox
    Friend WithEvents lblSepUno As System.Windows.Forms.Label
    Friend WithEvents lblKey As System.Windows.Forms.Label
    Friend WithEvents lblProducto As System.Windows.Forms.Label
    Friend WithEvents btnCancelar As System.Windows.Forms.Button
    Friend WithEvents btnActivar As System.Windows.Forms.Button
    Friend WithEvents lblActivacion As System.Windows.Forms.Label
    Friend WithEvents pbActivacion As System.Windows.Forms.PictureBox
End Class

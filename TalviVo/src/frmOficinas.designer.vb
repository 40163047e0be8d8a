<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmOficinas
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmOficinas))
        Me.Panel10 = New System.Windows.Forms.Panel
        Me.fgCat = New C1.Win.C1FlexGrid.C1FlexGrid
        Me.Panel11 = New System.Windows.Forms.Panel
        Me.tsOpciones = New System.Windows.Forms.ToolStrip
        Me.tslNomCat = New System.Windows.Forms.ToolStripLabel
        Me.tsbNew = New System.Windows.Forms.ToolStripButton
        Me.tsbEdit = New System.Windows.Forms.ToolStripButton
        Me.tsbDel = New System.Windows.Forms.ToolStripButton
        Me.tsbSalir = New System.Windows.Forms.ToolStripButton
        Me.tssUno = New System.Windows.Forms.ToolStripSeparator
        Me.tsbExcel = New System.Windows.Forms.ToolStripButton
        Me.tsbImprimir = New System.Windows.Forms.ToolStripButton
        Me.Panel3 = New System.Windows.Forms.Panel
        Me.Panel2 = New System.Windows.Forms.Panel
        Me.Panel4 = New System.Windows.Forms.Panel
        Me.Panel5 = New System.Windows.Forms.Panel
        Me.pnlFiltro = New System.Windows.Forms.Panel
        Me.tsbFiltrar = New System.Windows.Forms.Button
        Me.tstxtFiltro = New System.Windows.Forms.TextBox
        Me.lblBuscar = New System.Windows.Forms.Label
        Me.tscmbFiltro = New System.Windows.Forms.ComboBox
        Me.lblBuscarPor = New System.Windows.Forms.Label
        Me.sfdExcel = New System.Windows.Forms.SaveFileDialog
        Me.cmOficinas = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.tmiNew = New System.Windows.Forms.ToolStripMenuItem
        Me.tmiEdit = New System.Windows.Forms.ToolStripMenuItem
        Me.tmiDel = New System.Windows.Forms.ToolStripMenuItem
        Me.Panel10.SuspendLayout()
        CType(Me.fgCat, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel11.SuspendLayout()
        Me.tsOpciones.SuspendLayout()
        Me.Panel5.SuspendLayout()
        Me.pnlFiltro.SuspendLayout()
        Me.cmOficinas.SuspendLayout()
        Me.SuspendLayout()
        '
        'Panel10
        '
        Me.Panel10.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Panel10.Controls.Add(Me.fgCat)
        Me.Panel10.Controls.Add(Me.Panel11)
        Me.Panel10.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel10.Location = New System.Drawing.Point(2, 29)
        Me.Panel10.Name = "Panel10"
        Me.Panel10.Size = New System.Drawing.Size(788, 535)
        Me.Panel10.TabIndex = 17
        '
        'fgCat
        '
        Me.fgCat.AllowDragging = C1.Win.C1FlexGrid.AllowDraggingEnum.Both
        Me.fgCat.AllowEditing = False
        Me.fgCat.BorderStyle = C1.Win.C1FlexGrid.Util.BaseControls.BorderStyleEnum.None
        Me.fgCat.ColumnInfo = resources.GetString("fgCat.ColumnInfo")
        Me.fgCat.Dock = System.Windows.Forms.DockStyle.Fill
        Me.fgCat.KeyActionEnter = C1.Win.C1FlexGrid.KeyActionEnum.None
        Me.fgCat.KeyActionTab = C1.Win.C1FlexGrid.KeyActionEnum.MoveAcross
        Me.fgCat.Location = New System.Drawing.Point(0, 25)
        Me.fgCat.Name = "fgCat"
        Me.fgCat.Rows.DefaultSize = 18
        Me.fgCat.SelectionMode = C1.Win.C1FlexGrid.SelectionModeEnum.Row
        Me.fgCat.Size = New System.Drawing.Size(786, 508)
        Me.fgCat.StyleInfo = resources.GetString("fgCat.StyleInfo")
        Me.fgCat.TabIndex = 63
        '
        'Panel11
        '
        Me.Panel11.Controls.Add(Me.tsOpciones)
        Me.Panel11.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel11.Location = New System.Drawing.Point(0, 0)
        Me.Panel11.Name = "Panel11"
        Me.Panel11.Size = New System.Drawing.Size(786, 25)
        Me.Panel11.TabIndex = 0
        '
        'tsOpciones
        '
        Me.tsOpciones.BackgroundImage = CType(resources.GetObject("tsOpciones.BackgroundImage"), System.Drawing.Image)
        Me.tsOpciones.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.tsOpciones.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tslNomCat, Me.tsbNew, Me.tsbEdit, Me.tsbDel, Me.tsbSalir, Me.tssUno, Me.tsbExcel, Me.tsbImprimir})
        Me.tsOpciones.Location = New System.Drawing.Point(0, 0)
        Me.tsOpciones.Name = "tsOpciones"
        Me.tsOpciones.Size = New System.Drawing.Size(786, 25)
        Me.tsOpciones.TabIndex = 3
        '
        'tslNomCat
        '
        Me.tslNomCat.Font = New System.Drawing.Font("Arial", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tslNomCat.ForeColor = System.Drawing.Color.White
        Me.tslNomCat.Name = "tslNomCat"
        Me.tslNomCat.Size = New System.Drawing.Size(66, 22)
        Me.tslNomCat.Text = "Oficinas"
        '
        'tsbNew
        '
        Me.tsbNew.Font = New System.Drawing.Font("Verdana", 8.0!)
        Me.tsbNew.ForeColor = System.Drawing.Color.White
        Me.tsbNew.Image = CType(resources.GetObject("tsbNew.Image"), System.Drawing.Image)
        Me.tsbNew.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbNew.Name = "tsbNew"
        Me.tsbNew.Size = New System.Drawing.Size(63, 22)
        Me.tsbNew.Text = "Nueva"
        Me.tsbNew.ToolTipText = "Nueva oficina"
        '
        'tsbEdit
        '
        Me.tsbEdit.Font = New System.Drawing.Font("Verdana", 8.0!)
        Me.tsbEdit.ForeColor = System.Drawing.Color.White
        Me.tsbEdit.Image = CType(resources.GetObject("tsbEdit.Image"), System.Drawing.Image)
        Me.tsbEdit.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbEdit.Name = "tsbEdit"
        Me.tsbEdit.Size = New System.Drawing.Size(60, 22)
        Me.tsbEdit.Text = "Editar"
        Me.tsbEdit.ToolTipText = "Editar oficina"
        '
        'tsbDel
        '
        Me.tsbDel.Font = New System.Drawing.Font("Verdana", 8.0!)
        Me.tsbDel.ForeColor = System.Drawing.Color.White
        Me.tsbDel.Image = CType(resources.GetObject("tsbDel.Image"), System.Drawing.Image)
        Me.tsbDel.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbDel.Name = "tsbDel"
        Me.tsbDel.Size = New System.Drawing.Size(73, 22)
        Me.tsbDel.Text = "Eliminar"
        Me.tsbDel.ToolTipText = "Eliminar oficina"
        '
        'tsbSalir
        '
        Me.tsbSalir.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        Me.tsbSalir.Font = New System.Drawing.Font("Tahoma", 8.25!)
        Me.tsbSalir.ForeColor = System.Drawing.Color.White
        Me.tsbSalir.Image = CType(resources.GetObject("tsbSalir.Image"), System.Drawing.Image)
        Me.tsbSalir.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbSalir.Name = "tsbSalir"
        Me.tsbSalir.Size = New System.Drawing.Size(58, 22)
        Me.tsbSalir.Text = "Cerrar"
        Me.tsbSalir.ToolTipText = "Salir de oficinas"
        '
        'tssUno
        '
        Me.tssUno.Name = "tssUno"
        Me.tssUno.Size = New System.Drawing.Size(6, 25)
        '
        'tsbExcel
        '
        Me.tsbExcel.Font = New System.Drawing.Font("Verdana", 8.0!)
        Me.tsbExcel.ForeColor = System.Drawing.Color.White
        Me.tsbExcel.Image = CType(resources.GetObject("tsbExcel.Image"), System.Drawing.Image)
        Me.tsbExcel.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbExcel.Name = "tsbExcel"
        Me.tsbExcel.Size = New System.Drawing.Size(99, 22)
        Me.tsbExcel.Text = "Hoja Cálculo"
        '
        'tsbImprimir
        '
        Me.tsbImprimir.Font = New System.Drawing.Font("Verdana", 8.0!)
        Me.tsbImprimir.ForeColor = System.Drawing.Color.White
        Me.tsbImprimir.Image = CType(resources.GetObject("tsbImprimir.Image"), System.Drawing.Image)
        Me.tsbImprimir.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbImprimir.Name = "tsbImprimir"
        Me.tsbImprimir.Size = New System.Drawing.Size(77, 22)
        Me.tsbImprimir.Text = "Imprimir"
        '
        'Panel3
        '
        Me.Panel3.Dock = System.Windows.Forms.DockStyle.Left
        Me.Panel3.Location = New System.Drawing.Point(0, 29)
        Me.Panel3.Name = "Panel3"
        Me.Panel3.Size = New System.Drawing.Size(2, 535)
        Me.Panel3.TabIndex = 14
        '
        'Panel2
        '
        Me.Panel2.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.Panel2.Location = New System.Drawing.Point(0, 564)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(790, 2)
        Me.Panel2.TabIndex = 13
        '
        'Panel4
        '
        Me.Panel4.Dock = System.Windows.Forms.DockStyle.Right
        Me.Panel4.Location = New System.Drawing.Point(790, 29)
        Me.Panel4.Name = "Panel4"
        Me.Panel4.Size = New System.Drawing.Size(2, 537)
        Me.Panel4.TabIndex = 15
        '
        'Panel5
        '
        Me.Panel5.BackColor = System.Drawing.Color.White
        Me.Panel5.Controls.Add(Me.pnlFiltro)
        Me.Panel5.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel5.Location = New System.Drawing.Point(0, 0)
        Me.Panel5.Name = "Panel5"
        Me.Panel5.Size = New System.Drawing.Size(792, 29)
        Me.Panel5.TabIndex = 16
        '
        'pnlFiltro
        '
        Me.pnlFiltro.BackColor = System.Drawing.Color.FromArgb(CType(CType(77, Byte), Integer), CType(CType(103, Byte), Integer), CType(CType(162, Byte), Integer))
        Me.pnlFiltro.BackgroundImage = CType(resources.GetObject("pnlFiltro.BackgroundImage"), System.Drawing.Image)
        Me.pnlFiltro.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.pnlFiltro.Controls.Add(Me.tsbFiltrar)
        Me.pnlFiltro.Controls.Add(Me.tstxtFiltro)
        Me.pnlFiltro.Controls.Add(Me.lblBuscar)
        Me.pnlFiltro.Controls.Add(Me.tscmbFiltro)
        Me.pnlFiltro.Controls.Add(Me.lblBuscarPor)
        Me.pnlFiltro.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlFiltro.Location = New System.Drawing.Point(0, 0)
        Me.pnlFiltro.Name = "pnlFiltro"
        Me.pnlFiltro.Size = New System.Drawing.Size(792, 29)
        Me.pnlFiltro.TabIndex = 3
        '
        'tsbFiltrar
        '
        Me.tsbFiltrar.BackColor = System.Drawing.Color.Transparent
        Me.tsbFiltrar.FlatAppearance.BorderColor = System.Drawing.Color.FromArgb(CType(CType(77, Byte), Integer), CType(CType(103, Byte), Integer), CType(CType(162, Byte), Integer))
        Me.tsbFiltrar.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.tsbFiltrar.Font = New System.Drawing.Font("Verdana", 8.0!)
        Me.tsbFiltrar.ForeColor = System.Drawing.Color.White
        Me.tsbFiltrar.Location = New System.Drawing.Point(491, 1)
        Me.tsbFiltrar.Name = "tsbFiltrar"
        Me.tsbFiltrar.Size = New System.Drawing.Size(98, 24)
        Me.tsbFiltrar.TabIndex = 4
        Me.tsbFiltrar.Text = "Buscar ahora"
        Me.tsbFiltrar.UseVisualStyleBackColor = False
        '
        'tstxtFiltro
        '
        Me.tstxtFiltro.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tstxtFiltro.Location = New System.Drawing.Point(269, 2)
        Me.tstxtFiltro.Name = "tstxtFiltro"
        Me.tstxtFiltro.Size = New System.Drawing.Size(221, 21)
        Me.tstxtFiltro.TabIndex = 3
        '
        'lblBuscar
        '
        Me.lblBuscar.AutoSize = True
        Me.lblBuscar.BackColor = System.Drawing.Color.Transparent
        Me.lblBuscar.Font = New System.Drawing.Font("Verdana", 8.0!)
        Me.lblBuscar.ForeColor = System.Drawing.Color.White
        Me.lblBuscar.Location = New System.Drawing.Point(218, 5)
        Me.lblBuscar.Name = "lblBuscar"
        Me.lblBuscar.Size = New System.Drawing.Size(51, 13)
        Me.lblBuscar.TabIndex = 2
        Me.lblBuscar.Text = "Buscar:"
        '
        'tscmbFiltro
        '
        Me.tscmbFiltro.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.tscmbFiltro.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tscmbFiltro.FormattingEnabled = True
        Me.tscmbFiltro.Items.AddRange(New Object() {"Todas", "Clave", "Razón Social", "Activas", "Inactivas"})
        Me.tscmbFiltro.Location = New System.Drawing.Point(74, 2)
        Me.tscmbFiltro.Name = "tscmbFiltro"
        Me.tscmbFiltro.Size = New System.Drawing.Size(140, 21)
        Me.tscmbFiltro.TabIndex = 1
        Me.tscmbFiltro.Text = "Todas"
        '
        'lblBuscarPor
        '
        Me.lblBuscarPor.AutoSize = True
        Me.lblBuscarPor.BackColor = System.Drawing.Color.Transparent
        Me.lblBuscarPor.Font = New System.Drawing.Font("Verdana", 8.25!)
        Me.lblBuscarPor.ForeColor = System.Drawing.Color.White
        Me.lblBuscarPor.Location = New System.Drawing.Point(1, 5)
        Me.lblBuscarPor.Name = "lblBuscarPor"
        Me.lblBuscarPor.Size = New System.Drawing.Size(74, 13)
        Me.lblBuscarPor.TabIndex = 0
        Me.lblBuscarPor.Text = "Buscar por:"
        Me.lblBuscarPor.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'cmOficinas
        '
        Me.cmOficinas.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tmiNew, Me.tmiEdit, Me.tmiDel})
        Me.cmOficinas.Name = "cmOficinas"
        Me.cmOficinas.Size = New System.Drawing.Size(173, 70)
        '
        'tmiNew
        '
        Me.tmiNew.Font = New System.Drawing.Font("Verdana", 8.0!)
        Me.tmiNew.Image = CType(resources.GetObject("tmiNew.Image"), System.Drawing.Image)
        Me.tmiNew.Name = "tmiNew"
        Me.tmiNew.Size = New System.Drawing.Size(172, 22)
        Me.tmiNew.Text = "Nueva oficina"
        '
        'tmiEdit
        '
        Me.tmiEdit.Font = New System.Drawing.Font("Verdana", 8.0!)
        Me.tmiEdit.Image = CType(resources.GetObject("tmiEdit.Image"), System.Drawing.Image)
        Me.tmiEdit.Name = "tmiEdit"
        Me.tmiEdit.Size = New System.Drawing.Size(172, 22)
        Me.tmiEdit.Text = "Editar oficina"
        '
        'tmiDel
        '
        Me.tmiDel.Font = New System.Drawing.Font("Verdana", 8.0!)
        Me.tmiDel.Image = CType(resources.GetObject("tmiDel.Image"), System.Drawing.Image)
        Me.tmiDel.Name = "tmiDel"
        Me.tmiDel.Size = New System.Drawing.Size(172, 22)
        Me.tmiDel.Text = "Eliminar oficina"
        '
        'frmOficinas
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(792, 566)
        Me.ControlBox = False
        Me.Controls.Add(Me.Panel10)
        Me.Controls.Add(Me.Panel3)
        Me.Controls.Add(Me.Panel2)
        Me.Controls.Add(Me.Panel4)
        Me.Controls.Add(Me.Panel5)
        Me.Font = New System.Drawing.Font("Verdana", 8.25!)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "frmOficinas"
        Me.Text = "Oficinas"
        Me.Panel10.ResumeLayout(False)
        CType(Me.fgCat, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel11.ResumeLayout(False)
        Me.Panel11.PerformLayout()
        Me.tsOpciones.ResumeLayout(False)
        Me.tsOpciones.PerformLayout()
        Me.Panel5.ResumeLayout(False)
        Me.pnlFiltro.ResumeLayout(False)
        Me.pnlFiltro.PerformLayout()
        Me.cmOficinas.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents Panel10 As System.Windows.Forms.Panel
    Friend WithEvents fgCat As C1.Win.C1FlexGrid.C1FlexGrid
    Friend WithEvents Panel11 As System.Windows.Forms.Panel
    Friend WithEvents tsOpciones As System.Windows.Forms.ToolStrip
    Friend WithEvents tslNomCat As System.Windows.Forms.ToolStripLabel
    Friend WithEvents tsbNew As System.Windows.Forms.ToolStripButton
    Friend WithEvents tsbEdit As System.Windows.Forms.ToolStripButton
    Friend WithEvents tsbDel As System.Windows.Forms.ToolStripButton
    Friend WithEvents tsbSalir As System.Windows.Forms.ToolStripButton
    Friend WithEvents tssUno As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents tsbExcel As System.Windows.Forms.ToolStripButton
    Friend WithEvents tsbImprimir As System.Windows.Forms.ToolStripButton
    Friend WithEvents Panel3 As System.Windows.Forms.Panel
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Friend WithEvents Panel4 As System.Windows.Forms.Panel
    Friend WithEvents Panel5 As System.Windows.Forms.Panel
    Friend WithEvents pnlFiltro As System.Windows.Forms.Panel
    Friend WithEvents tsbFiltrar As System.Windows.Forms.Button
    Friend WithEvents tstxtFiltro As System.Windows.Forms.TextBox
    Friend WithEvents lblBuscar As System.Windows.Forms.Label
    Friend WithEvents tscmbFiltro As System.Windows.Forms.ComboBox
    Friend WithEvents lblBuscarPor As System.Windows.Forms.Label
    Friend WithEvents sfdExcel As System.Windows.Forms.SaveFileDialog
    Friend WithEvents cmOficinas As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents tmiNew As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tmiEdit As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tmiDel As System.Windows.Forms.ToolStripMenuItem

End Class

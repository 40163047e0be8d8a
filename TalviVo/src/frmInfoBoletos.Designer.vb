<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmInfoBoletos
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmInfoBoletos))
        Me.tsOpciones = New System.Windows.Forms.ToolStrip()
        Me.tsbCerrar = New System.Windows.Forms.ToolStripButton()
        Me.tslTitulo = New System.Windows.Forms.ToolStripLabel()
        Me.tssUno = New System.Windows.Forms.ToolStripSeparator()
        Me.tsbOpciones = New System.Windows.Forms.ToolStripButton()
        Me.tssDos = New System.Windows.Forms.ToolStripSeparator()
        Me.SplitContainer1 = New System.Windows.Forms.SplitContainer()
        Me.fgCon = New C1.Win.C1FlexGrid.C1FlexGrid()
        Me.tsCondiciones = New System.Windows.Forms.ToolStrip()
        Me.tslCondiciones = New System.Windows.Forms.ToolStripLabel()
        Me.tssCondicionesUno = New System.Windows.Forms.ToolStripSeparator()
        Me.tsbDelCondicion = New System.Windows.Forms.ToolStripButton()
        Me.tssCondicionesDos = New System.Windows.Forms.ToolStripSeparator()
        Me.tsbBoletos = New System.Windows.Forms.ToolStripButton()
        Me.tvFil = New System.Windows.Forms.TreeView()
        Me.imlListado = New System.Windows.Forms.ImageList(Me.components)
        Me.tsFiltros = New System.Windows.Forms.ToolStrip()
        Me.tslFiltros = New System.Windows.Forms.ToolStripLabel()
        Me.pnlSeparador = New System.Windows.Forms.Panel()
        Me.SplitContainer2 = New System.Windows.Forms.SplitContainer()
        Me.tvBol = New System.Windows.Forms.TreeView()
        Me.tsBoletos = New System.Windows.Forms.ToolStrip()
        Me.tslBoletos = New System.Windows.Forms.ToolStripLabel()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.crvRep = New CrystalDecisions.Windows.Forms.CrystalReportViewer()
        Me.tsOpciones.SuspendLayout()
        Me.SplitContainer1.Panel1.SuspendLayout()
        Me.SplitContainer1.Panel2.SuspendLayout()
        Me.SplitContainer1.SuspendLayout()
        CType(Me.fgCon, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tsCondiciones.SuspendLayout()
        Me.tsFiltros.SuspendLayout()
        Me.SplitContainer2.Panel1.SuspendLayout()
        Me.SplitContainer2.Panel2.SuspendLayout()
        Me.SplitContainer2.SuspendLayout()
        Me.tsBoletos.SuspendLayout()
        CType(Me.crvRep, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'tsOpciones
        '
        Me.tsOpciones.BackgroundImage = CType(resources.GetObject("tsOpciones.BackgroundImage"), System.Drawing.Image)
        Me.tsOpciones.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsbCerrar, Me.tslTitulo, Me.tssUno, Me.tsbOpciones, Me.tssDos})
        Me.tsOpciones.Location = New System.Drawing.Point(0, 0)
        Me.tsOpciones.Name = "tsOpciones"
        Me.tsOpciones.Size = New System.Drawing.Size(924, 25)
        Me.tsOpciones.TabIndex = 149
        Me.tsOpciones.Text = "ToolStrip1"
        '
        'tsbCerrar
        '
        Me.tsbCerrar.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        Me.tsbCerrar.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tsbCerrar.ForeColor = System.Drawing.Color.White
        Me.tsbCerrar.Image = CType(resources.GetObject("tsbCerrar.Image"), System.Drawing.Image)
        Me.tsbCerrar.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbCerrar.Name = "tsbCerrar"
        Me.tsbCerrar.Size = New System.Drawing.Size(53, 22)
        Me.tsbCerrar.Text = "Salir"
        Me.tsbCerrar.ToolTipText = "Salir de información boletos"
        '
        'tslTitulo
        '
        Me.tslTitulo.Font = New System.Drawing.Font("Verdana", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tslTitulo.ForeColor = System.Drawing.Color.White
        Me.tslTitulo.Name = "tslTitulo"
        Me.tslTitulo.Size = New System.Drawing.Size(173, 22)
        Me.tslTitulo.Text = "Información Boletos"
        '
        'tssUno
        '
        Me.tssUno.Name = "tssUno"
        Me.tssUno.Size = New System.Drawing.Size(6, 25)
        '
        'tsbOpciones
        '
        Me.tsbOpciones.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsbOpciones.Image = CType(resources.GetObject("tsbOpciones.Image"), System.Drawing.Image)
        Me.tsbOpciones.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbOpciones.Name = "tsbOpciones"
        Me.tsbOpciones.Size = New System.Drawing.Size(23, 22)
        Me.tsbOpciones.ToolTipText = "Mostrar/Ocultar opciones"
        '
        'tssDos
        '
        Me.tssDos.Name = "tssDos"
        Me.tssDos.Size = New System.Drawing.Size(6, 25)
        '
        'SplitContainer1
        '
        Me.SplitContainer1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SplitContainer1.Location = New System.Drawing.Point(0, 25)
        Me.SplitContainer1.Name = "SplitContainer1"
        '
        'SplitContainer1.Panel1
        '
        Me.SplitContainer1.Panel1.Controls.Add(Me.fgCon)
        Me.SplitContainer1.Panel1.Controls.Add(Me.tsCondiciones)
        Me.SplitContainer1.Panel1.Controls.Add(Me.tvFil)
        Me.SplitContainer1.Panel1.Controls.Add(Me.tsFiltros)
        Me.SplitContainer1.Panel1.Controls.Add(Me.pnlSeparador)
        '
        'SplitContainer1.Panel2
        '
        Me.SplitContainer1.Panel2.Controls.Add(Me.SplitContainer2)
        Me.SplitContainer1.Size = New System.Drawing.Size(924, 501)
        Me.SplitContainer1.SplitterDistance = 308
        Me.SplitContainer1.SplitterWidth = 5
        Me.SplitContainer1.TabIndex = 150
        '
        'fgCon
        '
        Me.fgCon.AllowDragging = C1.Win.C1FlexGrid.AllowDraggingEnum.Both
        Me.fgCon.AllowSorting = C1.Win.C1FlexGrid.AllowSortingEnum.MultiColumn
        Me.fgCon.BorderStyle = C1.Win.C1FlexGrid.Util.BaseControls.BorderStyleEnum.None
        Me.fgCon.ColumnInfo = resources.GetString("fgCon.ColumnInfo")
        Me.fgCon.Dock = System.Windows.Forms.DockStyle.Fill
        Me.fgCon.DropMode = C1.Win.C1FlexGrid.DropModeEnum.Manual
        Me.fgCon.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.fgCon.KeyActionEnter = C1.Win.C1FlexGrid.KeyActionEnum.None
        Me.fgCon.KeyActionTab = C1.Win.C1FlexGrid.KeyActionEnum.MoveAcross
        Me.fgCon.Location = New System.Drawing.Point(0, 236)
        Me.fgCon.Name = "fgCon"
        Me.fgCon.Rows.DefaultSize = 17
        Me.fgCon.SelectionMode = C1.Win.C1FlexGrid.SelectionModeEnum.Row
        Me.fgCon.Size = New System.Drawing.Size(305, 265)
        Me.fgCon.Styles = New C1.Win.C1FlexGrid.CellStyleCollection(resources.GetString("fgCon.Styles"))
        Me.fgCon.TabIndex = 114
        '
        'tsCondiciones
        '
        Me.tsCondiciones.BackgroundImage = CType(resources.GetObject("tsCondiciones.BackgroundImage"), System.Drawing.Image)
        Me.tsCondiciones.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tsCondiciones.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.tsCondiciones.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tslCondiciones, Me.tssCondicionesUno, Me.tsbDelCondicion, Me.tssCondicionesDos, Me.tsbBoletos})
        Me.tsCondiciones.Location = New System.Drawing.Point(0, 211)
        Me.tsCondiciones.Name = "tsCondiciones"
        Me.tsCondiciones.Size = New System.Drawing.Size(305, 25)
        Me.tsCondiciones.TabIndex = 115
        Me.tsCondiciones.Text = "tsCondiciones"
        '
        'tslCondiciones
        '
        Me.tslCondiciones.Font = New System.Drawing.Font("Verdana", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tslCondiciones.ForeColor = System.Drawing.Color.White
        Me.tslCondiciones.Name = "tslCondiciones"
        Me.tslCondiciones.Size = New System.Drawing.Size(104, 22)
        Me.tslCondiciones.Text = "Condiciones"
        '
        'tssCondicionesUno
        '
        Me.tssCondicionesUno.Name = "tssCondicionesUno"
        Me.tssCondicionesUno.Size = New System.Drawing.Size(6, 25)
        '
        'tsbDelCondicion
        '
        Me.tsbDelCondicion.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsbDelCondicion.Image = CType(resources.GetObject("tsbDelCondicion.Image"), System.Drawing.Image)
        Me.tsbDelCondicion.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbDelCondicion.Name = "tsbDelCondicion"
        Me.tsbDelCondicion.Size = New System.Drawing.Size(23, 22)
        Me.tsbDelCondicion.ToolTipText = "Eliminar condición"
        '
        'tssCondicionesDos
        '
        Me.tssCondicionesDos.Name = "tssCondicionesDos"
        Me.tssCondicionesDos.Size = New System.Drawing.Size(6, 25)
        '
        'tsbBoletos
        '
        Me.tsbBoletos.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.tsbBoletos.ForeColor = System.Drawing.Color.White
        Me.tsbBoletos.Image = CType(resources.GetObject("tsbBoletos.Image"), System.Drawing.Image)
        Me.tsbBoletos.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbBoletos.Name = "tsbBoletos"
        Me.tsbBoletos.Size = New System.Drawing.Size(102, 22)
        Me.tsbBoletos.Text = "Obtener boletos"
        '
        'tvFil
        '
        Me.tvFil.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.tvFil.Dock = System.Windows.Forms.DockStyle.Top
        Me.tvFil.ImageIndex = 0
        Me.tvFil.ImageList = Me.imlListado
        Me.tvFil.ItemHeight = 20
        Me.tvFil.Location = New System.Drawing.Point(0, 25)
        Me.tvFil.Name = "tvFil"
        Me.tvFil.SelectedImageIndex = 0
        Me.tvFil.Size = New System.Drawing.Size(305, 186)
        Me.tvFil.TabIndex = 113
        '
        'imlListado
        '
        Me.imlListado.ImageStream = CType(resources.GetObject("imlListado.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.imlListado.TransparentColor = System.Drawing.Color.Transparent
        Me.imlListado.Images.SetKeyName(0, "archivosborrador.png")
        Me.imlListado.Images.SetKeyName(1, "campofiltro.png")
        '
        'tsFiltros
        '
        Me.tsFiltros.BackgroundImage = CType(resources.GetObject("tsFiltros.BackgroundImage"), System.Drawing.Image)
        Me.tsFiltros.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tsFiltros.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.tsFiltros.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tslFiltros})
        Me.tsFiltros.Location = New System.Drawing.Point(0, 0)
        Me.tsFiltros.Name = "tsFiltros"
        Me.tsFiltros.Size = New System.Drawing.Size(305, 25)
        Me.tsFiltros.TabIndex = 112
        Me.tsFiltros.Text = "ToolStrip2"
        '
        'tslFiltros
        '
        Me.tslFiltros.Font = New System.Drawing.Font("Verdana", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tslFiltros.ForeColor = System.Drawing.Color.White
        Me.tslFiltros.Name = "tslFiltros"
        Me.tslFiltros.Size = New System.Drawing.Size(59, 22)
        Me.tslFiltros.Text = "Filtros"
        '
        'pnlSeparador
        '
        Me.pnlSeparador.BackgroundImage = CType(resources.GetObject("pnlSeparador.BackgroundImage"), System.Drawing.Image)
        Me.pnlSeparador.Dock = System.Windows.Forms.DockStyle.Right
        Me.pnlSeparador.Location = New System.Drawing.Point(305, 0)
        Me.pnlSeparador.Name = "pnlSeparador"
        Me.pnlSeparador.Size = New System.Drawing.Size(3, 501)
        Me.pnlSeparador.TabIndex = 111
        '
        'SplitContainer2
        '
        Me.SplitContainer2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SplitContainer2.Location = New System.Drawing.Point(0, 0)
        Me.SplitContainer2.Name = "SplitContainer2"
        '
        'SplitContainer2.Panel1
        '
        Me.SplitContainer2.Panel1.Controls.Add(Me.tvBol)
        Me.SplitContainer2.Panel1.Controls.Add(Me.tsBoletos)
        Me.SplitContainer2.Panel1.Controls.Add(Me.Panel1)
        '
        'SplitContainer2.Panel2
        '
        Me.SplitContainer2.Panel2.Controls.Add(Me.crvRep)
        Me.SplitContainer2.Size = New System.Drawing.Size(611, 501)
        Me.SplitContainer2.SplitterDistance = 202
        Me.SplitContainer2.SplitterWidth = 5
        Me.SplitContainer2.TabIndex = 0
        '
        'tvBol
        '
        Me.tvBol.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.tvBol.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tvBol.ItemHeight = 20
        Me.tvBol.Location = New System.Drawing.Point(0, 25)
        Me.tvBol.Name = "tvBol"
        Me.tvBol.Size = New System.Drawing.Size(199, 476)
        Me.tvBol.TabIndex = 115
        '
        'tsBoletos
        '
        Me.tsBoletos.BackgroundImage = CType(resources.GetObject("tsBoletos.BackgroundImage"), System.Drawing.Image)
        Me.tsBoletos.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.tsBoletos.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tslBoletos})
        Me.tsBoletos.Location = New System.Drawing.Point(0, 0)
        Me.tsBoletos.Name = "tsBoletos"
        Me.tsBoletos.Size = New System.Drawing.Size(199, 25)
        Me.tsBoletos.TabIndex = 113
        Me.tsBoletos.Text = "ToolStrip2"
        '
        'tslBoletos
        '
        Me.tslBoletos.Font = New System.Drawing.Font("Verdana", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tslBoletos.ForeColor = System.Drawing.Color.White
        Me.tslBoletos.Name = "tslBoletos"
        Me.tslBoletos.Size = New System.Drawing.Size(69, 22)
        Me.tslBoletos.Text = "Boletos"
        '
        'Panel1
        '
        Me.Panel1.BackgroundImage = CType(resources.GetObject("Panel1.BackgroundImage"), System.Drawing.Image)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Right
        Me.Panel1.Location = New System.Drawing.Point(199, 0)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(3, 501)
        Me.Panel1.TabIndex = 114
        '
        'crvRep
        '
        Me.crvRep.Dock = System.Windows.Forms.DockStyle.Fill
        Me.crvRep.Enabled = True
        Me.crvRep.Location = New System.Drawing.Point(0, 0)
        Me.crvRep.Name = "crvRep"
        Me.crvRep.Size = New System.Drawing.Size(404, 501)
        Me.crvRep.TabIndex = 0
        '
        'frmInfoBoletos
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.White
        Me.ClientSize = New System.Drawing.Size(924, 526)
        Me.Controls.Add(Me.SplitContainer1)
        Me.Controls.Add(Me.tsOpciones)
        Me.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "frmInfoBoletos"
        Me.Tag = "6"
        Me.Text = "Información Boletos"
        Me.tsOpciones.ResumeLayout(False)
        Me.tsOpciones.PerformLayout()
        Me.SplitContainer1.Panel1.ResumeLayout(False)
        Me.SplitContainer1.Panel1.PerformLayout()
        Me.SplitContainer1.Panel2.ResumeLayout(False)
        Me.SplitContainer1.ResumeLayout(False)
        CType(Me.fgCon, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tsCondiciones.ResumeLayout(False)
        Me.tsCondiciones.PerformLayout()
        Me.tsFiltros.ResumeLayout(False)
        Me.tsFiltros.PerformLayout()
        Me.SplitContainer2.Panel1.ResumeLayout(False)
        Me.SplitContainer2.Panel1.PerformLayout()
        Me.SplitContainer2.Panel2.ResumeLayout(False)
        Me.SplitContainer2.ResumeLayout(False)
        Me.tsBoletos.ResumeLayout(False)
        Me.tsBoletos.PerformLayout()
        CType(Me.crvRep, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents tsOpciones As System.Windows.Forms.ToolStrip
    Friend WithEvents tsbCerrar As System.Windows.Forms.ToolStripButton
    Friend WithEvents SplitContainer1 As System.Windows.Forms.SplitContainer
    Friend WithEvents tslTitulo As System.Windows.Forms.ToolStripLabel
    Friend WithEvents fgCon As C1.Win.C1FlexGrid.C1FlexGrid
    Friend WithEvents tsCondiciones As System.Windows.Forms.ToolStrip
    Friend WithEvents tslCondiciones As System.Windows.Forms.ToolStripLabel
    Friend WithEvents tssCondicionesUno As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents tsbDelCondicion As System.Windows.Forms.ToolStripButton
    Friend WithEvents tssCondicionesDos As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents tsbBoletos As System.Windows.Forms.ToolStripButton
    Friend WithEvents tvFil As System.Windows.Forms.TreeView
    Friend WithEvents tsFiltros As System.Windows.Forms.ToolStrip
    Friend WithEvents tslFiltros As System.Windows.Forms.ToolStripLabel
    Friend WithEvents pnlSeparador As System.Windows.Forms.Panel
    Friend WithEvents tssUno As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents tsbOpciones As System.Windows.Forms.ToolStripButton
    Friend WithEvents tssDos As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents SplitContainer2 As System.Windows.Forms.SplitContainer
    Friend WithEvents tsBoletos As System.Windows.Forms.ToolStrip
    Friend WithEvents tslBoletos As System.Windows.Forms.ToolStripLabel
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents tvBol As System.Windows.Forms.TreeView
    Friend WithEvents crvRep As CrystalDecisions.Windows.Forms.CrystalReportViewer
    Friend WithEvents imlListado As System.Windows.Forms.ImageList
End Class

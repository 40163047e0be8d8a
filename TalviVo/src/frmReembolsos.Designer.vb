Partial Class frmReembolsos
    Inherits System.Windows.Forms.Form

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmReembolsos))
        Dim TreeNode1 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("Reporte General")
        Dim TreeNode2 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("Reporte Agrupado por L.A.")
        Dim TreeNode3 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("Reporte Agrupado por IATA")
        Dim TreeNode4 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("Reporte Agrupado por Cliente")
        Dim TreeNode5 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("REEMBOLSOS", New System.Windows.Forms.TreeNode() {TreeNode1, TreeNode2, TreeNode3, TreeNode4})
        Dim TreeNode6 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("Reporte General")
        Dim TreeNode7 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("Reporte Agrupado por L.A.")
        Dim TreeNode8 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("Reporte Agrupado por IATA")
        Dim TreeNode9 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("Reporte Agrupado por Causante")
        Dim TreeNode10 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("ADM's", New System.Windows.Forms.TreeNode() {TreeNode6, TreeNode7, TreeNode8, TreeNode9})
        Dim TreeNode11 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("Reporte General")
        Dim TreeNode12 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("Reporte Agrupado por L.A.")
        Dim TreeNode13 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("Reporte Agrupado por IATA")
        Dim TreeNode14 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("Reporte Agrupado por Causante")
        Dim TreeNode15 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("ACM's", New System.Windows.Forms.TreeNode() {TreeNode11, TreeNode12, TreeNode13, TreeNode14})
        Me.ToolStripContainer1 = New System.Windows.Forms.ToolStripContainer
        Me.pnlListado = New System.Windows.Forms.Panel
        Me.SplitContainer3 = New System.Windows.Forms.SplitContainer
        Me.lblLisFechas = New System.Windows.Forms.Label
        Me.dtLisFecFin = New System.Windows.Forms.DateTimePicker
        Me.dtLisFecIni = New System.Windows.Forms.DateTimePicker
        Me.rbLisACM = New System.Windows.Forms.RadioButton
        Me.rbLisADM = New System.Windows.Forms.RadioButton
        Me.rbLisReemb = New System.Windows.Forms.RadioButton
        Me.pnlLisSep = New System.Windows.Forms.Panel
        Me.cmbLisLA = New System.Windows.Forms.ComboBox
        Me.lblLisLa = New System.Windows.Forms.Label
        Me.cmbLisIata = New System.Windows.Forms.ComboBox
        Me.cmbLisFiltrar = New System.Windows.Forms.ComboBox
        Me.lblLisFiltrarPor = New System.Windows.Forms.Label
        Me.lblLisIata = New System.Windows.Forms.Label
        Me.chbLisDom = New System.Windows.Forms.CheckBox
        Me.chbLisInt = New System.Windows.Forms.CheckBox
        Me.fgLis = New C1.Win.C1FlexGrid.C1FlexGrid
        Me.tsListadoReemb = New System.Windows.Forms.ToolStrip
        Me.tsbLisSelTodos = New System.Windows.Forms.ToolStripButton
        Me.ToolStripSeparator7 = New System.Windows.Forms.ToolStripSeparator
        Me.tsbLisDetalles = New System.Windows.Forms.ToolStripButton
        Me.tsbLisEliminar = New System.Windows.Forms.ToolStripButton
        Me.ToolStripSeparator3 = New System.Windows.Forms.ToolStripSeparator
        Me.tsddbLisActualizar = New System.Windows.Forms.ToolStripDropDownButton
        Me.tsbLisGenerarCarta = New System.Windows.Forms.ToolStripButton
        Me.tsbLisExcel = New System.Windows.Forms.ToolStripButton
        Me.pnlListadoFiltros = New System.Windows.Forms.Panel
        Me.tsListado = New System.Windows.Forms.ToolStrip
        Me.tslListado = New System.Windows.Forms.ToolStripLabel
        Me.tssLisUno = New System.Windows.Forms.ToolStripSeparator
        Me.tsbLisOpciones = New System.Windows.Forms.ToolStripButton
        Me.ToolStripSeparator4 = New System.Windows.Forms.ToolStripSeparator
        Me.tsbLisFiltrar = New System.Windows.Forms.ToolStripButton
        Me.pnlReportes = New System.Windows.Forms.Panel
        Me.SplitContainer6 = New System.Windows.Forms.SplitContainer
        Me.Panel7 = New System.Windows.Forms.Panel
        Me.pnlRepLa = New System.Windows.Forms.Panel
        Me.rbLaCodigoRep = New System.Windows.Forms.RadioButton
        Me.rbLaClaveRep = New System.Windows.Forms.RadioButton
        Me.rbLaNombreRep = New System.Windows.Forms.RadioButton
        Me.cmbLaRep = New System.Windows.Forms.ComboBox
        Me.lblRepLa = New System.Windows.Forms.Label
        Me.Panel8 = New System.Windows.Forms.Panel
        Me.blbRepFechas = New System.Windows.Forms.Label
        Me.cmbRepDomInt = New System.Windows.Forms.ComboBox
        Me.lblRepDomInt = New System.Windows.Forms.Label
        Me.dtRepFecFin = New System.Windows.Forms.DateTimePicker
        Me.dtRepFecIni = New System.Windows.Forms.DateTimePicker
        Me.tsRepFiltros = New System.Windows.Forms.ToolStrip
        Me.tsbFiltrosH = New System.Windows.Forms.ToolStripButton
        Me.tslRepFiltros = New System.Windows.Forms.ToolStripLabel
        Me.tsbFiltrosS = New System.Windows.Forms.ToolStripButton
        Me.pnlRepIatas = New System.Windows.Forms.Panel
        Me.tvIataRep = New System.Windows.Forms.TreeView
        Me.tsRepIatas = New System.Windows.Forms.ToolStrip
        Me.tsbIatasH = New System.Windows.Forms.ToolStripButton
        Me.tslRepIatas = New System.Windows.Forms.ToolStripLabel
        Me.tsbIatasS = New System.Windows.Forms.ToolStripButton
        Me.ToolStripSeparator10 = New System.Windows.Forms.ToolStripSeparator
        Me.tsbRepMarcarIatas = New System.Windows.Forms.ToolStripButton
        Me.pnlRepReportes = New System.Windows.Forms.Panel
        Me.tvRep = New System.Windows.Forms.TreeView
        Me.imlRep = New System.Windows.Forms.ImageList(Me.components)
        Me.tsReportes = New System.Windows.Forms.ToolStrip
        Me.tsbReportesH = New System.Windows.Forms.ToolStripButton
        Me.tslReportes = New System.Windows.Forms.ToolStripLabel
        Me.tsbReportesS = New System.Windows.Forms.ToolStripButton
        Me.Panel2 = New System.Windows.Forms.Panel
        Me.pnlVReportes = New System.Windows.Forms.Panel
        Me.crvRep = New CrystalDecisions.Windows.Forms.CrystalReportViewer
        Me.fgRep = New C1.Win.C1FlexGrid.C1FlexGrid
        Me.tsGrid = New System.Windows.Forms.ToolStrip
        Me.ToolStripLabel2 = New System.Windows.Forms.ToolStripLabel
        Me.tsbExcel = New System.Windows.Forms.ToolStripButton
        Me.ToolStripSeparator9 = New System.Windows.Forms.ToolStripSeparator
        Me.tslBoleto = New System.Windows.Forms.ToolStripLabel
        Me.tstxtBoleto = New System.Windows.Forms.ToolStripTextBox
        Me.tsbBoleto = New System.Windows.Forms.ToolStripButton
        Me.tsRepChart = New System.Windows.Forms.ToolStrip
        Me.tslRepChart = New System.Windows.Forms.ToolStripLabel
        Me.tssRepChartUno = New System.Windows.Forms.ToolStripSeparator
        Me.tsbRepChartBack = New System.Windows.Forms.ToolStripButton
        Me.pnlVChart = New System.Windows.Forms.Panel
        Me.chtRep = New Dundas.Charting.WinControl.Chart
        Me.tsChart = New System.Windows.Forms.ToolStrip
        Me.tslChart = New System.Windows.Forms.ToolStripLabel
        Me.tssChartUno = New System.Windows.Forms.ToolStripSeparator
        Me.tsbBack = New System.Windows.Forms.ToolStripButton
        Me.tsOpReportes = New System.Windows.Forms.ToolStrip
        Me.tslOpReportes = New System.Windows.Forms.ToolStripLabel
        Me.ToolStripSeparator8 = New System.Windows.Forms.ToolStripSeparator
        Me.tsbOpcionesRep = New System.Windows.Forms.ToolStripButton
        Me.tssDos = New System.Windows.Forms.ToolStripSeparator
        Me.tsbVerReporte = New System.Windows.Forms.ToolStripButton
        Me.pnlManual = New System.Windows.Forms.Panel
        Me.pnlMACM = New System.Windows.Forms.Panel
        Me.SplitContainer5 = New System.Windows.Forms.SplitContainer
        Me.txtACImpuestos = New System.Windows.Forms.TextBox
        Me.txtACTotal = New System.Windows.Forms.TextBox
        Me.lblACTotal = New System.Windows.Forms.Label
        Me.txtACIvaCom = New System.Windows.Forms.TextBox
        Me.lblACIvaCom = New System.Windows.Forms.Label
        Me.txtACComision = New System.Windows.Forms.TextBox
        Me.lblACComision = New System.Windows.Forms.Label
        Me.lblACImpuestos = New System.Windows.Forms.Label
        Me.txtACTarifa = New System.Windows.Forms.TextBox
        Me.lblACTarifa = New System.Windows.Forms.Label
        Me.lblACCalculos = New System.Windows.Forms.Label
        Me.fgACCalc = New C1.Win.C1FlexGrid.C1FlexGrid
        Me.cmbACIata = New System.Windows.Forms.ComboBox
        Me.lblACIata = New System.Windows.Forms.Label
        Me.txtACIdCte = New System.Windows.Forms.TextBox
        Me.lblACIdCte = New System.Windows.Forms.Label
        Me.lblACAgente = New System.Windows.Forms.Label
        Me.txtACAgente = New System.Windows.Forms.TextBox
        Me.lblACBolDebito = New System.Windows.Forms.Label
        Me.fgACBol = New C1.Win.C1FlexGrid.C1FlexGrid
        Me.ldlACDatosCaptura = New System.Windows.Forms.Label
        Me.txtACRazon = New System.Windows.Forms.TextBox
        Me.cmbACCodRazon = New System.Windows.Forms.ComboBox
        Me.lblACCodRazon = New System.Windows.Forms.Label
        Me.txtACPax = New System.Windows.Forms.TextBox
        Me.lblACPax = New System.Windows.Forms.Label
        Me.cmbACLa = New System.Windows.Forms.ComboBox
        Me.lblACLa = New System.Windows.Forms.Label
        Me.cmbACDomInt = New System.Windows.Forms.ComboBox
        Me.lblACDomInt = New System.Windows.Forms.Label
        Me.Panel4 = New System.Windows.Forms.Panel
        Me.lblACPeriodo = New System.Windows.Forms.Label
        Me.lblACPeriodoTit = New System.Windows.Forms.Label
        Me.lblACEstatus = New System.Windows.Forms.Label
        Me.lblACEstatusTit = New System.Windows.Forms.Label
        Me.lblACFolio = New System.Windows.Forms.Label
        Me.lblACFolioTit = New System.Windows.Forms.Label
        Me.lblACFolioBSPLink = New System.Windows.Forms.Label
        Me.lblACFechaEmi = New System.Windows.Forms.Label
        Me.lblACFolioBSPLinkTit = New System.Windows.Forms.Label
        Me.lblACFechaEmiTit = New System.Windows.Forms.Label
        Me.lblACDatosInfo = New System.Windows.Forms.Label
        Me.pnlACBuscarBol = New System.Windows.Forms.Panel
        Me.btnACBuscarBol = New System.Windows.Forms.Button
        Me.txtACBuscarBol = New System.Windows.Forms.TextBox
        Me.lblACBuscarBol = New System.Windows.Forms.Label
        Me.pnlMADM = New System.Windows.Forms.Panel
        Me.SplitContainer4 = New System.Windows.Forms.SplitContainer
        Me.txtADImpuestos = New System.Windows.Forms.TextBox
        Me.txtADTotal = New System.Windows.Forms.TextBox
        Me.lblAdTotal = New System.Windows.Forms.Label
        Me.txtADIvaCom = New System.Windows.Forms.TextBox
        Me.lblADIvaCom = New System.Windows.Forms.Label
        Me.txtADComision = New System.Windows.Forms.TextBox
        Me.lblADComision = New System.Windows.Forms.Label
        Me.lblADImpuestos = New System.Windows.Forms.Label
        Me.txtADTarifa = New System.Windows.Forms.TextBox
        Me.lblADTarifa = New System.Windows.Forms.Label
        Me.lblADCalculos = New System.Windows.Forms.Label
        Me.fgADCalc = New C1.Win.C1FlexGrid.C1FlexGrid
        Me.cmbADIata = New System.Windows.Forms.ComboBox
        Me.lblADIata = New System.Windows.Forms.Label
        Me.txtADIdCte = New System.Windows.Forms.TextBox
        Me.lblADIdCte = New System.Windows.Forms.Label
        Me.lblADAgente = New System.Windows.Forms.Label
        Me.txtADAgente = New System.Windows.Forms.TextBox
        Me.lblADBolDebito = New System.Windows.Forms.Label
        Me.fgADBol = New C1.Win.C1FlexGrid.C1FlexGrid
        Me.ldlADDatosCaptura = New System.Windows.Forms.Label
        Me.txtADRazon = New System.Windows.Forms.TextBox
        Me.lblADCodRazon = New System.Windows.Forms.Label
        Me.txtADPax = New System.Windows.Forms.TextBox
        Me.lblADPax = New System.Windows.Forms.Label
        Me.cmbADLa = New System.Windows.Forms.ComboBox
        Me.lblADLa = New System.Windows.Forms.Label
        Me.cmbADDomInt = New System.Windows.Forms.ComboBox
        Me.lblADDomInt = New System.Windows.Forms.Label
        Me.Panel3 = New System.Windows.Forms.Panel
        Me.lblADPeriodo = New System.Windows.Forms.Label
        Me.lblADPeriodoTit = New System.Windows.Forms.Label
        Me.lblADEstatus = New System.Windows.Forms.Label
        Me.lblADEstatusTit = New System.Windows.Forms.Label
        Me.lblADFolio = New System.Windows.Forms.Label
        Me.lblADFolioTit = New System.Windows.Forms.Label
        Me.lblADFolioBSPLink = New System.Windows.Forms.Label
        Me.lblADFechaEmi = New System.Windows.Forms.Label
        Me.lblADFolioBSPLinkTit = New System.Windows.Forms.Label
        Me.lblADFechaEmiTit = New System.Windows.Forms.Label
        Me.lblADDatosInfo = New System.Windows.Forms.Label
        Me.pnlADBuscarBol = New System.Windows.Forms.Panel
        Me.btnADBuscarBol = New System.Windows.Forms.Button
        Me.txtADBuscarBol = New System.Windows.Forms.TextBox
        Me.lblADBuscarBol = New System.Windows.Forms.Label
        Me.pnlMReemb = New System.Windows.Forms.Panel
        Me.SplitContainer1 = New System.Windows.Forms.SplitContainer
        Me.txtCMMontoCom = New System.Windows.Forms.TextBox
        Me.cmbCMIata = New System.Windows.Forms.ComboBox
        Me.lblCMIata = New System.Windows.Forms.Label
        Me.lblTarifaReemb = New System.Windows.Forms.Label
        Me.txtCMIdCte = New System.Windows.Forms.TextBox
        Me.lblCMIdCte = New System.Windows.Forms.Label
        Me.lblCMSolicita = New System.Windows.Forms.Label
        Me.txtCMSolicita = New System.Windows.Forms.TextBox
        Me.txtCMTotReemb = New System.Windows.Forms.TextBox
        Me.lblCMTotReemb = New System.Windows.Forms.Label
        Me.txtCMPenalidad = New System.Windows.Forms.TextBox
        Me.lblCMPenalidad = New System.Windows.Forms.Label
        Me.txtCMImpuestos = New System.Windows.Forms.TextBox
        Me.lblCMImpuestos = New System.Windows.Forms.Label
        Me.txtCMComision = New System.Windows.Forms.TextBox
        Me.lblCMComision = New System.Windows.Forms.Label
        Me.txtCMTarifaReemb = New System.Windows.Forms.TextBox
        Me.txtCMTarifaUsada = New System.Windows.Forms.TextBox
        Me.lblCMTarifaReemb = New System.Windows.Forms.Label
        Me.txtCMTarifa = New System.Windows.Forms.TextBox
        Me.lblCMTotTarifa = New System.Windows.Forms.Label
        Me.cmbCMTipReemb = New System.Windows.Forms.ComboBox
        Me.lblCMTipReemb = New System.Windows.Forms.Label
        Me.lblCMTotCredCont = New System.Windows.Forms.Label
        Me.txtCMTotCredCont = New System.Windows.Forms.TextBox
        Me.txtCMContado = New System.Windows.Forms.TextBox
        Me.txtCMCredDos = New System.Windows.Forms.TextBox
        Me.txtCMCredUno = New System.Windows.Forms.TextBox
        Me.txtCMNumTcDos = New System.Windows.Forms.TextBox
        Me.cmbCMTipoTcDos = New System.Windows.Forms.ComboBox
        Me.txtCMNumTcUno = New System.Windows.Forms.TextBox
        Me.cmbCMTipoTcUno = New System.Windows.Forms.ComboBox
        Me.chbCMTc = New System.Windows.Forms.CheckBox
        Me.chbCMContado = New System.Windows.Forms.CheckBox
        Me.lblCMBolReemb = New System.Windows.Forms.Label
        Me.fgCMBol = New C1.Win.C1FlexGrid.C1FlexGrid
        Me.lblCMDatosCaptura = New System.Windows.Forms.Label
        Me.txtCMOtroMotivo = New System.Windows.Forms.TextBox
        Me.lblCMMotivo = New System.Windows.Forms.Label
        Me.txtCMPax = New System.Windows.Forms.TextBox
        Me.lblCMPax = New System.Windows.Forms.Label
        Me.cmbCMLa = New System.Windows.Forms.ComboBox
        Me.lblCMLa = New System.Windows.Forms.Label
        Me.cmbCMDomInt = New System.Windows.Forms.ComboBox
        Me.lblCMDomInt = New System.Windows.Forms.Label
        Me.pnlSeparador = New System.Windows.Forms.Panel
        Me.lblCMPeriodo = New System.Windows.Forms.Label
        Me.lblCMPeriodoTit = New System.Windows.Forms.Label
        Me.cmbCMEstatus = New System.Windows.Forms.ComboBox
        Me.lblCMEstatusTit = New System.Windows.Forms.Label
        Me.lblFolio = New System.Windows.Forms.Label
        Me.lblFolioTit = New System.Windows.Forms.Label
        Me.lblCMFolioBSPLink = New System.Windows.Forms.Label
        Me.lblCMFechaEmi = New System.Windows.Forms.Label
        Me.lblCMFolioBSPLinkTit = New System.Windows.Forms.Label
        Me.lblCMFechaEmiTit = New System.Windows.Forms.Label
        Me.lblCMDatosInfo = New System.Windows.Forms.Label
        Me.pnlCMBuscarBol = New System.Windows.Forms.Panel
        Me.btnCMBuscarBol = New System.Windows.Forms.Button
        Me.txtCMBuscarBol = New System.Windows.Forms.TextBox
        Me.lblCMBuscarBol = New System.Windows.Forms.Label
        Me.tsManual = New System.Windows.Forms.ToolStrip
        Me.tslManual = New System.Windows.Forms.ToolStripLabel
        Me.ToolStripSeparator2 = New System.Windows.Forms.ToolStripSeparator
        Me.tsbNuevo = New System.Windows.Forms.ToolStripButton
        Me.tsbGuardarCerrar = New System.Windows.Forms.ToolStripButton
        Me.ToolStripSeparator6 = New System.Windows.Forms.ToolStripSeparator
        Me.tsbMRegresar = New System.Windows.Forms.ToolStripButton
        Me.pnlBSPLink = New System.Windows.Forms.Panel
        Me.wbBSPLink = New System.Windows.Forms.WebBrowser
        Me.tsBSPLink = New System.Windows.Forms.ToolStrip
        Me.tslBSPLink = New System.Windows.Forms.ToolStripLabel
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator
        Me.tsbBLCapturar = New System.Windows.Forms.ToolStripButton
        Me.ToolStripSeparator5 = New System.Windows.Forms.ToolStripSeparator
        Me.tsbBLRegresar = New System.Windows.Forms.ToolStripButton
        Me.pnlConcilReemb = New System.Windows.Forms.Panel
        Me.SplitContainer2 = New System.Windows.Forms.SplitContainer
        Me.pnlFiltros = New System.Windows.Forms.Panel
        Me.pnlFilLa = New System.Windows.Forms.Panel
        Me.rbLaCodigo = New System.Windows.Forms.RadioButton
        Me.rbLaClave = New System.Windows.Forms.RadioButton
        Me.rbLaNombre = New System.Windows.Forms.RadioButton
        Me.cmbLA = New System.Windows.Forms.ComboBox
        Me.lblLA = New System.Windows.Forms.Label
        Me.pnlFilGenerales = New System.Windows.Forms.Panel
        Me.rbTodos = New System.Windows.Forms.RadioButton
        Me.rbSConcil = New System.Windows.Forms.RadioButton
        Me.rbConcil = New System.Windows.Forms.RadioButton
        Me.lblCRFechas = New System.Windows.Forms.Label
        Me.cmbDomInt = New System.Windows.Forms.ComboBox
        Me.lblDomInt = New System.Windows.Forms.Label
        Me.dtFecFin = New System.Windows.Forms.DateTimePicker
        Me.dtFecIni = New System.Windows.Forms.DateTimePicker
        Me.tsFiltros = New System.Windows.Forms.ToolStrip
        Me.tslFiltros = New System.Windows.Forms.ToolStripLabel
        Me.pnlIatas = New System.Windows.Forms.Panel
        Me.tvIata = New System.Windows.Forms.TreeView
        Me.tsIatas = New System.Windows.Forms.ToolStrip
        Me.tslIatas = New System.Windows.Forms.ToolStripLabel
        Me.tssIatasUno = New System.Windows.Forms.ToolStripSeparator
        Me.tsbMarcarIatas = New System.Windows.Forms.ToolStripButton
        Me.pnlSepCReemb = New System.Windows.Forms.Panel
        Me.pbCRCargando = New System.Windows.Forms.PictureBox
        Me.fgCR = New C1.Win.C1FlexGrid.C1FlexGrid
        Me.cmCR = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.miConcilReemb = New System.Windows.Forms.ToolStripMenuItem
        Me.miConcilBol = New System.Windows.Forms.ToolStripMenuItem
        Me.tsCR = New System.Windows.Forms.ToolStrip
        Me.tslCR = New System.Windows.Forms.ToolStripLabel
        Me.tssCRUno = New System.Windows.Forms.ToolStripSeparator
        Me.tsbCROpciones = New System.Windows.Forms.ToolStripButton
        Me.tssCRDos = New System.Windows.Forms.ToolStripSeparator
        Me.tsbConciliar = New System.Windows.Forms.ToolStripButton
        Me.tsbCRExcel = New System.Windows.Forms.ToolStripButton
        Me.Panel1 = New System.Windows.Forms.Panel
        Me.tsReembolsos = New System.Windows.Forms.ToolStrip
        Me.tsddbAdmin = New System.Windows.Forms.ToolStripDropDownButton
        Me.tsmiListado = New System.Windows.Forms.ToolStripMenuItem
        Me.tsmiConciliacionReembolsos = New System.Windows.Forms.ToolStripMenuItem
        Me.tsddbCaptura = New System.Windows.Forms.ToolStripDropDownButton
        Me.tsmiReembolsos = New System.Windows.Forms.ToolStripMenuItem
        Me.tsmiRManual = New System.Windows.Forms.ToolStripMenuItem
        Me.tsmiRBSPLink = New System.Windows.Forms.ToolStripMenuItem
        Me.tsmiRDBSPLink = New System.Windows.Forms.ToolStripMenuItem
        Me.tsmiADMs = New System.Windows.Forms.ToolStripMenuItem
        Me.tsmiADBSPLink = New System.Windows.Forms.ToolStripMenuItem
        Me.tsmiADDBSPLink = New System.Windows.Forms.ToolStripMenuItem
        Me.tsmiACMs = New System.Windows.Forms.ToolStripMenuItem
        Me.tsmiACBSPLink = New System.Windows.Forms.ToolStripMenuItem
        Me.tsmiACDBSPLink = New System.Windows.Forms.ToolStripMenuItem
        Me.tsbReportes = New System.Windows.Forms.ToolStripButton
        Me.tsOpciones = New System.Windows.Forms.ToolStrip
        Me.tslTitulo = New System.Windows.Forms.ToolStripLabel
        Me.tssUno = New System.Windows.Forms.ToolStripSeparator
        Me.tsbOpciones = New System.Windows.Forms.ToolStripButton
        Me.tsbSalir = New System.Windows.Forms.ToolStripButton
        Me.tslRepNom = New System.Windows.Forms.ToolStripLabel
        Me.tssDetener = New System.Windows.Forms.ToolStripSeparator
        Me.tsbDetener = New System.Windows.Forms.ToolStripButton
        Me.sfdExcel = New System.Windows.Forms.SaveFileDialog
        Me.bgwCR = New System.ComponentModel.BackgroundWorker
        Me.bgwNavegando = New System.ComponentModel.BackgroundWorker
        Me.ToolStripContainer1.ContentPanel.SuspendLayout()
        Me.ToolStripContainer1.LeftToolStripPanel.SuspendLayout()
        Me.ToolStripContainer1.TopToolStripPanel.SuspendLayout()
        Me.ToolStripContainer1.SuspendLayout()
        Me.pnlListado.SuspendLayout()
        Me.SplitContainer3.Panel1.SuspendLayout()
        Me.SplitContainer3.Panel2.SuspendLayout()
        Me.SplitContainer3.SuspendLayout()
        CType(Me.fgLis, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tsListadoReemb.SuspendLayout()
        Me.pnlListadoFiltros.SuspendLayout()
        Me.tsListado.SuspendLayout()
        Me.pnlReportes.SuspendLayout()
        Me.SplitContainer6.Panel1.SuspendLayout()
        Me.SplitContainer6.Panel2.SuspendLayout()
        Me.SplitContainer6.SuspendLayout()
        Me.Panel7.SuspendLayout()
        Me.pnlRepLa.SuspendLayout()
        Me.Panel8.SuspendLayout()
        Me.tsRepFiltros.SuspendLayout()
        Me.pnlRepIatas.SuspendLayout()
        Me.tsRepIatas.SuspendLayout()
        Me.pnlRepReportes.SuspendLayout()
        Me.tsReportes.SuspendLayout()
        Me.pnlVReportes.SuspendLayout()
        CType(Me.crvRep, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.fgRep, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tsGrid.SuspendLayout()
        Me.tsRepChart.SuspendLayout()
        Me.pnlVChart.SuspendLayout()
        CType(Me.chtRep, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tsChart.SuspendLayout()
        Me.tsOpReportes.SuspendLayout()
        Me.pnlManual.SuspendLayout()
        Me.pnlMACM.SuspendLayout()
        Me.SplitContainer5.Panel1.SuspendLayout()
        Me.SplitContainer5.Panel2.SuspendLayout()
        Me.SplitContainer5.SuspendLayout()
        CType(Me.fgACCalc, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.fgACBol, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlACBuscarBol.SuspendLayout()
        Me.pnlMADM.SuspendLayout()
        Me.SplitContainer4.Panel1.SuspendLayout()
        Me.SplitContainer4.Panel2.SuspendLayout()
        Me.SplitContainer4.SuspendLayout()
        CType(Me.fgADCalc, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.fgADBol, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlADBuscarBol.SuspendLayout()
        Me.pnlMReemb.SuspendLayout()
        Me.SplitContainer1.Panel1.SuspendLayout()
        Me.SplitContainer1.Panel2.SuspendLayout()
        Me.SplitContainer1.SuspendLayout()
        CType(Me.fgCMBol, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlCMBuscarBol.SuspendLayout()
        Me.tsManual.SuspendLayout()
        Me.pnlBSPLink.SuspendLayout()
        Me.tsBSPLink.SuspendLayout()
        Me.pnlConcilReemb.SuspendLayout()
        Me.SplitContainer2.Panel1.SuspendLayout()
        Me.SplitContainer2.Panel2.SuspendLayout()
        Me.SplitContainer2.SuspendLayout()
        Me.pnlFiltros.SuspendLayout()
        Me.pnlFilLa.SuspendLayout()
        Me.pnlFilGenerales.SuspendLayout()
        Me.tsFiltros.SuspendLayout()
        Me.pnlIatas.SuspendLayout()
        Me.tsIatas.SuspendLayout()
        CType(Me.pbCRCargando, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.fgCR, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.cmCR.SuspendLayout()
        Me.tsCR.SuspendLayout()
        Me.tsReembolsos.SuspendLayout()
        Me.tsOpciones.SuspendLayout()
        Me.SuspendLayout()
        '
        'ToolStripContainer1
        '
        'ToolStripContainer1.ContentPanel
        '
        Me.ToolStripContainer1.ContentPanel.Controls.Add(Me.pnlListado)
        Me.ToolStripContainer1.ContentPanel.Controls.Add(Me.pnlReportes)
        Me.ToolStripContainer1.ContentPanel.Controls.Add(Me.pnlManual)
        Me.ToolStripContainer1.ContentPanel.Controls.Add(Me.pnlBSPLink)
        Me.ToolStripContainer1.ContentPanel.Controls.Add(Me.pnlConcilReemb)
        Me.ToolStripContainer1.ContentPanel.Controls.Add(Me.Panel1)
        Me.ToolStripContainer1.ContentPanel.Size = New System.Drawing.Size(898, 709)
        Me.ToolStripContainer1.Dock = System.Windows.Forms.DockStyle.Fill
        '
        'ToolStripContainer1.LeftToolStripPanel
        '
        Me.ToolStripContainer1.LeftToolStripPanel.Controls.Add(Me.tsReembolsos)
        Me.ToolStripContainer1.Location = New System.Drawing.Point(0, 0)
        Me.ToolStripContainer1.Name = "ToolStripContainer1"
        Me.ToolStripContainer1.Size = New System.Drawing.Size(1016, 734)
        Me.ToolStripContainer1.TabIndex = 0
        Me.ToolStripContainer1.Text = "ToolStripContainer1"
        '
        'ToolStripContainer1.TopToolStripPanel
        '
        Me.ToolStripContainer1.TopToolStripPanel.Controls.Add(Me.tsOpciones)
        '
        'pnlListado
        '
        Me.pnlListado.Controls.Add(Me.SplitContainer3)
        Me.pnlListado.Controls.Add(Me.pnlListadoFiltros)
        Me.pnlListado.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlListado.Location = New System.Drawing.Point(0, 0)
        Me.pnlListado.Name = "pnlListado"
        Me.pnlListado.Size = New System.Drawing.Size(898, 709)
        Me.pnlListado.TabIndex = 2
        Me.pnlListado.Visible = False
        '
        'SplitContainer3
        '
        Me.SplitContainer3.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SplitContainer3.Location = New System.Drawing.Point(0, 25)
        Me.SplitContainer3.Name = "SplitContainer3"
        '
        'SplitContainer3.Panel1
        '
        Me.SplitContainer3.Panel1.Controls.Add(Me.lblLisFechas)
        Me.SplitContainer3.Panel1.Controls.Add(Me.dtLisFecFin)
        Me.SplitContainer3.Panel1.Controls.Add(Me.dtLisFecIni)
        Me.SplitContainer3.Panel1.Controls.Add(Me.rbLisACM)
        Me.SplitContainer3.Panel1.Controls.Add(Me.rbLisADM)
        Me.SplitContainer3.Panel1.Controls.Add(Me.rbLisReemb)
        Me.SplitContainer3.Panel1.Controls.Add(Me.pnlLisSep)
        Me.SplitContainer3.Panel1.Controls.Add(Me.cmbLisLA)
        Me.SplitContainer3.Panel1.Controls.Add(Me.lblLisLa)
        Me.SplitContainer3.Panel1.Controls.Add(Me.cmbLisIata)
        Me.SplitContainer3.Panel1.Controls.Add(Me.cmbLisFiltrar)
        Me.SplitContainer3.Panel1.Controls.Add(Me.lblLisFiltrarPor)
        Me.SplitContainer3.Panel1.Controls.Add(Me.lblLisIata)
        Me.SplitContainer3.Panel1.Controls.Add(Me.chbLisDom)
        Me.SplitContainer3.Panel1.Controls.Add(Me.chbLisInt)
        '
        'SplitContainer3.Panel2
        '
        Me.SplitContainer3.Panel2.Controls.Add(Me.fgLis)
        Me.SplitContainer3.Panel2.Controls.Add(Me.tsListadoReemb)
        Me.SplitContainer3.Size = New System.Drawing.Size(898, 684)
        Me.SplitContainer3.SplitterDistance = 246
        Me.SplitContainer3.TabIndex = 143
        '
        'lblLisFechas
        '
        Me.lblLisFechas.AutoSize = True
        Me.lblLisFechas.Location = New System.Drawing.Point(8, 145)
        Me.lblLisFechas.Name = "lblLisFechas"
        Me.lblLisFechas.Size = New System.Drawing.Size(93, 14)
        Me.lblLisFechas.TabIndex = 159
        Me.lblLisFechas.Text = "Rango de fechas:"
        '
        'dtLisFecFin
        '
        Me.dtLisFecFin.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
        Me.dtLisFecFin.Location = New System.Drawing.Point(8, 189)
        Me.dtLisFecFin.Name = "dtLisFecFin"
        Me.dtLisFecFin.Size = New System.Drawing.Size(121, 20)
        Me.dtLisFecFin.TabIndex = 158
        '
        'dtLisFecIni
        '
        Me.dtLisFecIni.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
        Me.dtLisFecIni.Location = New System.Drawing.Point(8, 162)
        Me.dtLisFecIni.Name = "dtLisFecIni"
        Me.dtLisFecIni.Size = New System.Drawing.Size(121, 20)
        Me.dtLisFecIni.TabIndex = 157
        '
        'rbLisACM
        '
        Me.rbLisACM.AutoSize = True
        Me.rbLisACM.Location = New System.Drawing.Point(161, 12)
        Me.rbLisACM.Name = "rbLisACM"
        Me.rbLisACM.Size = New System.Drawing.Size(56, 18)
        Me.rbLisACM.TabIndex = 156
        Me.rbLisACM.Text = "ACM's"
        Me.rbLisACM.UseVisualStyleBackColor = True
        '
        'rbLisADM
        '
        Me.rbLisADM.AutoSize = True
        Me.rbLisADM.Location = New System.Drawing.Point(99, 12)
        Me.rbLisADM.Name = "rbLisADM"
        Me.rbLisADM.Size = New System.Drawing.Size(56, 18)
        Me.rbLisADM.TabIndex = 155
        Me.rbLisADM.Text = "ADM's"
        Me.rbLisADM.UseVisualStyleBackColor = True
        '
        'rbLisReemb
        '
        Me.rbLisReemb.AutoSize = True
        Me.rbLisReemb.Checked = True
        Me.rbLisReemb.Location = New System.Drawing.Point(9, 12)
        Me.rbLisReemb.Name = "rbLisReemb"
        Me.rbLisReemb.Size = New System.Drawing.Size(84, 18)
        Me.rbLisReemb.TabIndex = 154
        Me.rbLisReemb.TabStop = True
        Me.rbLisReemb.Text = "Reembolsos"
        Me.rbLisReemb.UseVisualStyleBackColor = True
        '
        'pnlLisSep
        '
        Me.pnlLisSep.BackgroundImage = CType(resources.GetObject("pnlLisSep.BackgroundImage"), System.Drawing.Image)
        Me.pnlLisSep.Dock = System.Windows.Forms.DockStyle.Right
        Me.pnlLisSep.Location = New System.Drawing.Point(243, 0)
        Me.pnlLisSep.Name = "pnlLisSep"
        Me.pnlLisSep.Size = New System.Drawing.Size(3, 684)
        Me.pnlLisSep.TabIndex = 153
        '
        'cmbLisLA
        '
        Me.cmbLisLA.FormattingEnabled = True
        Me.cmbLisLA.Location = New System.Drawing.Point(8, 240)
        Me.cmbLisLA.Name = "cmbLisLA"
        Me.cmbLisLA.Size = New System.Drawing.Size(232, 22)
        Me.cmbLisLA.TabIndex = 152
        '
        'lblLisLa
        '
        Me.lblLisLa.AutoSize = True
        Me.lblLisLa.Location = New System.Drawing.Point(8, 222)
        Me.lblLisLa.Name = "lblLisLa"
        Me.lblLisLa.Size = New System.Drawing.Size(56, 14)
        Me.lblLisLa.TabIndex = 151
        Me.lblLisLa.Text = "Aerolínea:"
        '
        'cmbLisIata
        '
        Me.cmbLisIata.FormattingEnabled = True
        Me.cmbLisIata.Location = New System.Drawing.Point(8, 110)
        Me.cmbLisIata.Name = "cmbLisIata"
        Me.cmbLisIata.Size = New System.Drawing.Size(121, 22)
        Me.cmbLisIata.TabIndex = 150
        '
        'cmbLisFiltrar
        '
        Me.cmbLisFiltrar.FormattingEnabled = True
        Me.cmbLisFiltrar.Items.AddRange(New Object() {"TODOS", "CAPTURADOS MANUALMENTE", "CAPTURADOS DESDE BSPLINK", "ESTATUS PENDIENTE", "ESTATUS APLICADO", "ESTATUS ENVIADO A CARTA", "ESTATUS RECHAZADO", "ESTATUS BAJO INVESTIGACION"})
        Me.cmbLisFiltrar.Location = New System.Drawing.Point(8, 284)
        Me.cmbLisFiltrar.Name = "cmbLisFiltrar"
        Me.cmbLisFiltrar.Size = New System.Drawing.Size(232, 22)
        Me.cmbLisFiltrar.TabIndex = 147
        Me.cmbLisFiltrar.Text = "TODOS"
        '
        'lblLisFiltrarPor
        '
        Me.lblLisFiltrarPor.AutoSize = True
        Me.lblLisFiltrarPor.Location = New System.Drawing.Point(8, 266)
        Me.lblLisFiltrarPor.Name = "lblLisFiltrarPor"
        Me.lblLisFiltrarPor.Size = New System.Drawing.Size(56, 14)
        Me.lblLisFiltrarPor.TabIndex = 144
        Me.lblLisFiltrarPor.Text = "Filtrar por:"
        '
        'lblLisIata
        '
        Me.lblLisIata.AutoSize = True
        Me.lblLisIata.Location = New System.Drawing.Point(8, 93)
        Me.lblLisIata.Name = "lblLisIata"
        Me.lblLisIata.Size = New System.Drawing.Size(34, 14)
        Me.lblLisIata.TabIndex = 149
        Me.lblLisIata.Text = "IATA:"
        '
        'chbLisDom
        '
        Me.chbLisDom.AutoSize = True
        Me.chbLisDom.Checked = True
        Me.chbLisDom.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chbLisDom.Location = New System.Drawing.Point(10, 45)
        Me.chbLisDom.Name = "chbLisDom"
        Me.chbLisDom.Size = New System.Drawing.Size(76, 18)
        Me.chbLisDom.TabIndex = 142
        Me.chbLisDom.Text = "Domestico"
        Me.chbLisDom.UseVisualStyleBackColor = True
        '
        'chbLisInt
        '
        Me.chbLisInt.AutoSize = True
        Me.chbLisInt.Checked = True
        Me.chbLisInt.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chbLisInt.Location = New System.Drawing.Point(10, 65)
        Me.chbLisInt.Name = "chbLisInt"
        Me.chbLisInt.Size = New System.Drawing.Size(87, 18)
        Me.chbLisInt.TabIndex = 143
        Me.chbLisInt.Text = "Internacional"
        Me.chbLisInt.UseVisualStyleBackColor = True
        '
        'fgLis
        '
        Me.fgLis.AllowDragging = C1.Win.C1FlexGrid.AllowDraggingEnum.Both
        Me.fgLis.BorderStyle = C1.Win.C1FlexGrid.Util.BaseControls.BorderStyleEnum.None
        Me.fgLis.ColumnInfo = resources.GetString("fgLis.ColumnInfo")
        Me.fgLis.Dock = System.Windows.Forms.DockStyle.Fill
        Me.fgLis.KeyActionEnter = C1.Win.C1FlexGrid.KeyActionEnum.None
        Me.fgLis.KeyActionTab = C1.Win.C1FlexGrid.KeyActionEnum.MoveAcross
        Me.fgLis.Location = New System.Drawing.Point(0, 25)
        Me.fgLis.Name = "fgLis"
        Me.fgLis.Rows.DefaultSize = 17
        Me.fgLis.SelectionMode = C1.Win.C1FlexGrid.SelectionModeEnum.Row
        Me.fgLis.Size = New System.Drawing.Size(648, 659)
        Me.fgLis.Styles = New C1.Win.C1FlexGrid.CellStyleCollection(resources.GetString("fgLis.Styles"))
        Me.fgLis.TabIndex = 119
        '
        'tsListadoReemb
        '
        Me.tsListadoReemb.BackgroundImage = CType(resources.GetObject("tsListadoReemb.BackgroundImage"), System.Drawing.Image)
        Me.tsListadoReemb.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.tsListadoReemb.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsbLisSelTodos, Me.ToolStripSeparator7, Me.tsbLisDetalles, Me.tsbLisEliminar, Me.ToolStripSeparator3, Me.tsddbLisActualizar, Me.tsbLisGenerarCarta, Me.tsbLisExcel})
        Me.tsListadoReemb.Location = New System.Drawing.Point(0, 0)
        Me.tsListadoReemb.Name = "tsListadoReemb"
        Me.tsListadoReemb.Size = New System.Drawing.Size(648, 25)
        Me.tsListadoReemb.TabIndex = 143
        '
        'tsbLisSelTodos
        '
        Me.tsbLisSelTodos.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsbLisSelTodos.Image = CType(resources.GetObject("tsbLisSelTodos.Image"), System.Drawing.Image)
        Me.tsbLisSelTodos.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbLisSelTodos.Name = "tsbLisSelTodos"
        Me.tsbLisSelTodos.Size = New System.Drawing.Size(23, 22)
        Me.tsbLisSelTodos.ToolTipText = "Seleccionar todos"
        '
        'ToolStripSeparator7
        '
        Me.ToolStripSeparator7.Name = "ToolStripSeparator7"
        Me.ToolStripSeparator7.Size = New System.Drawing.Size(6, 25)
        '
        'tsbLisDetalles
        '
        Me.tsbLisDetalles.ForeColor = System.Drawing.Color.White
        Me.tsbLisDetalles.Image = CType(resources.GetObject("tsbLisDetalles.Image"), System.Drawing.Image)
        Me.tsbLisDetalles.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbLisDetalles.Name = "tsbLisDetalles"
        Me.tsbLisDetalles.Size = New System.Drawing.Size(68, 22)
        Me.tsbLisDetalles.Text = "Detalles"
        '
        'tsbLisEliminar
        '
        Me.tsbLisEliminar.ForeColor = System.Drawing.Color.White
        Me.tsbLisEliminar.Image = CType(resources.GetObject("tsbLisEliminar.Image"), System.Drawing.Image)
        Me.tsbLisEliminar.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbLisEliminar.Name = "tsbLisEliminar"
        Me.tsbLisEliminar.Size = New System.Drawing.Size(70, 22)
        Me.tsbLisEliminar.Text = "Eliminar"
        '
        'ToolStripSeparator3
        '
        Me.ToolStripSeparator3.Name = "ToolStripSeparator3"
        Me.ToolStripSeparator3.Size = New System.Drawing.Size(6, 25)
        '
        'tsddbLisActualizar
        '
        Me.tsddbLisActualizar.ForeColor = System.Drawing.Color.White
        Me.tsddbLisActualizar.Image = CType(resources.GetObject("tsddbLisActualizar.Image"), System.Drawing.Image)
        Me.tsddbLisActualizar.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsddbLisActualizar.Name = "tsddbLisActualizar"
        Me.tsddbLisActualizar.Size = New System.Drawing.Size(208, 22)
        Me.tsddbLisActualizar.Text = "Actualizar Estatus Desde BSPLink"
        '
        'tsbLisGenerarCarta
        '
        Me.tsbLisGenerarCarta.ForeColor = System.Drawing.Color.White
        Me.tsbLisGenerarCarta.Image = CType(resources.GetObject("tsbLisGenerarCarta.Image"), System.Drawing.Image)
        Me.tsbLisGenerarCarta.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbLisGenerarCarta.Name = "tsbLisGenerarCarta"
        Me.tsbLisGenerarCarta.Size = New System.Drawing.Size(161, 22)
        Me.tsbLisGenerarCarta.Text = "Generar Carta Reembolso"
        '
        'tsbLisExcel
        '
        Me.tsbLisExcel.ForeColor = System.Drawing.Color.White
        Me.tsbLisExcel.Image = CType(resources.GetObject("tsbLisExcel.Image"), System.Drawing.Image)
        Me.tsbLisExcel.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbLisExcel.Name = "tsbLisExcel"
        Me.tsbLisExcel.Size = New System.Drawing.Size(95, 22)
        Me.tsbLisExcel.Text = "Hoja Cálculo"
        '
        'pnlListadoFiltros
        '
        Me.pnlListadoFiltros.Controls.Add(Me.tsListado)
        Me.pnlListadoFiltros.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlListadoFiltros.Location = New System.Drawing.Point(0, 0)
        Me.pnlListadoFiltros.Name = "pnlListadoFiltros"
        Me.pnlListadoFiltros.Size = New System.Drawing.Size(898, 25)
        Me.pnlListadoFiltros.TabIndex = 0
        '
        'tsListado
        '
        Me.tsListado.BackgroundImage = CType(resources.GetObject("tsListado.BackgroundImage"), System.Drawing.Image)
        Me.tsListado.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.tsListado.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tslListado, Me.tssLisUno, Me.tsbLisOpciones, Me.ToolStripSeparator4, Me.tsbLisFiltrar})
        Me.tsListado.Location = New System.Drawing.Point(0, 0)
        Me.tsListado.Name = "tsListado"
        Me.tsListado.Size = New System.Drawing.Size(898, 25)
        Me.tsListado.TabIndex = 141
        '
        'tslListado
        '
        Me.tslListado.Font = New System.Drawing.Font("Arial", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tslListado.ForeColor = System.Drawing.Color.White
        Me.tslListado.Name = "tslListado"
        Me.tslListado.Size = New System.Drawing.Size(55, 22)
        Me.tslListado.Text = "Listado"
        '
        'tssLisUno
        '
        Me.tssLisUno.Name = "tssLisUno"
        Me.tssLisUno.Size = New System.Drawing.Size(6, 25)
        '
        'tsbLisOpciones
        '
        Me.tsbLisOpciones.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsbLisOpciones.Image = CType(resources.GetObject("tsbLisOpciones.Image"), System.Drawing.Image)
        Me.tsbLisOpciones.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbLisOpciones.Name = "tsbLisOpciones"
        Me.tsbLisOpciones.Size = New System.Drawing.Size(23, 22)
        Me.tsbLisOpciones.ToolTipText = "Mostrar/Ocultar opciones"
        '
        'ToolStripSeparator4
        '
        Me.ToolStripSeparator4.Name = "ToolStripSeparator4"
        Me.ToolStripSeparator4.Size = New System.Drawing.Size(6, 25)
        '
        'tsbLisFiltrar
        '
        Me.tsbLisFiltrar.ForeColor = System.Drawing.Color.White
        Me.tsbLisFiltrar.Image = CType(resources.GetObject("tsbLisFiltrar.Image"), System.Drawing.Image)
        Me.tsbLisFiltrar.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbLisFiltrar.Name = "tsbLisFiltrar"
        Me.tsbLisFiltrar.Size = New System.Drawing.Size(57, 22)
        Me.tsbLisFiltrar.Text = "Filtrar"
        '
        'pnlReportes
        '
        Me.pnlReportes.Controls.Add(Me.SplitContainer6)
        Me.pnlReportes.Controls.Add(Me.tsOpReportes)
        Me.pnlReportes.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlReportes.Location = New System.Drawing.Point(0, 0)
        Me.pnlReportes.Name = "pnlReportes"
        Me.pnlReportes.Size = New System.Drawing.Size(898, 709)
        Me.pnlReportes.TabIndex = 1
        Me.pnlReportes.Visible = False
        '
        'SplitContainer6
        '
        Me.SplitContainer6.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SplitContainer6.Location = New System.Drawing.Point(0, 25)
        Me.SplitContainer6.Name = "SplitContainer6"
        '
        'SplitContainer6.Panel1
        '
        Me.SplitContainer6.Panel1.Controls.Add(Me.Panel7)
        Me.SplitContainer6.Panel1.Controls.Add(Me.pnlRepIatas)
        Me.SplitContainer6.Panel1.Controls.Add(Me.pnlRepReportes)
        Me.SplitContainer6.Panel1.Controls.Add(Me.Panel2)
        '
        'SplitContainer6.Panel2
        '
        Me.SplitContainer6.Panel2.Controls.Add(Me.pnlVReportes)
        Me.SplitContainer6.Panel2.Controls.Add(Me.pnlVChart)
        Me.SplitContainer6.Size = New System.Drawing.Size(898, 684)
        Me.SplitContainer6.SplitterDistance = 299
        Me.SplitContainer6.TabIndex = 153
        '
        'Panel7
        '
        Me.Panel7.Controls.Add(Me.pnlRepLa)
        Me.Panel7.Controls.Add(Me.Panel8)
        Me.Panel7.Controls.Add(Me.tsRepFiltros)
        Me.Panel7.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel7.Location = New System.Drawing.Point(0, 351)
        Me.Panel7.Name = "Panel7"
        Me.Panel7.Size = New System.Drawing.Size(296, 333)
        Me.Panel7.TabIndex = 115
        '
        'pnlRepLa
        '
        Me.pnlRepLa.Controls.Add(Me.rbLaCodigoRep)
        Me.pnlRepLa.Controls.Add(Me.rbLaClaveRep)
        Me.pnlRepLa.Controls.Add(Me.rbLaNombreRep)
        Me.pnlRepLa.Controls.Add(Me.cmbLaRep)
        Me.pnlRepLa.Controls.Add(Me.lblRepLa)
        Me.pnlRepLa.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlRepLa.Location = New System.Drawing.Point(0, 156)
        Me.pnlRepLa.Name = "pnlRepLa"
        Me.pnlRepLa.Size = New System.Drawing.Size(296, 177)
        Me.pnlRepLa.TabIndex = 141
        '
        'rbLaCodigoRep
        '
        Me.rbLaCodigoRep.AutoSize = True
        Me.rbLaCodigoRep.Location = New System.Drawing.Point(137, 22)
        Me.rbLaCodigoRep.Name = "rbLaCodigoRep"
        Me.rbLaCodigoRep.Size = New System.Drawing.Size(58, 18)
        Me.rbLaCodigoRep.TabIndex = 159
        Me.rbLaCodigoRep.Text = "Código"
        Me.rbLaCodigoRep.UseVisualStyleBackColor = True
        '
        'rbLaClaveRep
        '
        Me.rbLaClaveRep.AutoSize = True
        Me.rbLaClaveRep.Location = New System.Drawing.Point(78, 22)
        Me.rbLaClaveRep.Name = "rbLaClaveRep"
        Me.rbLaClaveRep.Size = New System.Drawing.Size(52, 18)
        Me.rbLaClaveRep.TabIndex = 158
        Me.rbLaClaveRep.Text = "Clave"
        Me.rbLaClaveRep.UseVisualStyleBackColor = True
        '
        'rbLaNombreRep
        '
        Me.rbLaNombreRep.AutoSize = True
        Me.rbLaNombreRep.Checked = True
        Me.rbLaNombreRep.Location = New System.Drawing.Point(10, 22)
        Me.rbLaNombreRep.Name = "rbLaNombreRep"
        Me.rbLaNombreRep.Size = New System.Drawing.Size(62, 18)
        Me.rbLaNombreRep.TabIndex = 157
        Me.rbLaNombreRep.TabStop = True
        Me.rbLaNombreRep.Text = "Nombre"
        Me.rbLaNombreRep.UseVisualStyleBackColor = True
        '
        'cmbLaRep
        '
        Me.cmbLaRep.FormattingEnabled = True
        Me.cmbLaRep.Location = New System.Drawing.Point(7, 42)
        Me.cmbLaRep.Name = "cmbLaRep"
        Me.cmbLaRep.Size = New System.Drawing.Size(247, 22)
        Me.cmbLaRep.TabIndex = 156
        '
        'lblRepLa
        '
        Me.lblRepLa.AutoSize = True
        Me.lblRepLa.Location = New System.Drawing.Point(7, 4)
        Me.lblRepLa.Name = "lblRepLa"
        Me.lblRepLa.Size = New System.Drawing.Size(79, 14)
        Me.lblRepLa.TabIndex = 155
        Me.lblRepLa.Text = "Líneas aéreas:"
        '
        'Panel8
        '
        Me.Panel8.Controls.Add(Me.blbRepFechas)
        Me.Panel8.Controls.Add(Me.cmbRepDomInt)
        Me.Panel8.Controls.Add(Me.lblRepDomInt)
        Me.Panel8.Controls.Add(Me.dtRepFecFin)
        Me.Panel8.Controls.Add(Me.dtRepFecIni)
        Me.Panel8.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel8.Location = New System.Drawing.Point(0, 25)
        Me.Panel8.Name = "Panel8"
        Me.Panel8.Size = New System.Drawing.Size(296, 131)
        Me.Panel8.TabIndex = 140
        '
        'blbRepFechas
        '
        Me.blbRepFechas.AutoSize = True
        Me.blbRepFechas.Location = New System.Drawing.Point(7, 9)
        Me.blbRepFechas.Name = "blbRepFechas"
        Me.blbRepFechas.Size = New System.Drawing.Size(93, 14)
        Me.blbRepFechas.TabIndex = 152
        Me.blbRepFechas.Text = "Rango de fechas:"
        '
        'cmbRepDomInt
        '
        Me.cmbRepDomInt.FormattingEnabled = True
        Me.cmbRepDomInt.Items.AddRange(New Object() {"DOMESTICO", "INTERNACIONAL", "AMBOS"})
        Me.cmbRepDomInt.Location = New System.Drawing.Point(7, 95)
        Me.cmbRepDomInt.Name = "cmbRepDomInt"
        Me.cmbRepDomInt.Size = New System.Drawing.Size(247, 22)
        Me.cmbRepDomInt.TabIndex = 151
        Me.cmbRepDomInt.Text = "AMBOS"
        '
        'lblRepDomInt
        '
        Me.lblRepDomInt.AutoSize = True
        Me.lblRepDomInt.Location = New System.Drawing.Point(7, 78)
        Me.lblRepDomInt.Name = "lblRepDomInt"
        Me.lblRepDomInt.Size = New System.Drawing.Size(130, 14)
        Me.lblRepDomInt.TabIndex = 150
        Me.lblRepDomInt.Text = "Doméstico / Internacional:"
        '
        'dtRepFecFin
        '
        Me.dtRepFecFin.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
        Me.dtRepFecFin.Location = New System.Drawing.Point(7, 53)
        Me.dtRepFecFin.Name = "dtRepFecFin"
        Me.dtRepFecFin.Size = New System.Drawing.Size(247, 20)
        Me.dtRepFecFin.TabIndex = 147
        '
        'dtRepFecIni
        '
        Me.dtRepFecIni.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
        Me.dtRepFecIni.Location = New System.Drawing.Point(7, 26)
        Me.dtRepFecIni.Name = "dtRepFecIni"
        Me.dtRepFecIni.Size = New System.Drawing.Size(247, 20)
        Me.dtRepFecIni.TabIndex = 146
        '
        'tsRepFiltros
        '
        Me.tsRepFiltros.BackgroundImage = CType(resources.GetObject("tsRepFiltros.BackgroundImage"), System.Drawing.Image)
        Me.tsRepFiltros.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.tsRepFiltros.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsbFiltrosH, Me.tslRepFiltros, Me.tsbFiltrosS})
        Me.tsRepFiltros.Location = New System.Drawing.Point(0, 0)
        Me.tsRepFiltros.Name = "tsRepFiltros"
        Me.tsRepFiltros.Size = New System.Drawing.Size(296, 25)
        Me.tsRepFiltros.TabIndex = 139
        '
        'tsbFiltrosH
        '
        Me.tsbFiltrosH.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        Me.tsbFiltrosH.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsbFiltrosH.Image = CType(resources.GetObject("tsbFiltrosH.Image"), System.Drawing.Image)
        Me.tsbFiltrosH.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbFiltrosH.Name = "tsbFiltrosH"
        Me.tsbFiltrosH.Size = New System.Drawing.Size(23, 22)
        Me.tsbFiltrosH.ToolTipText = "Ocultar"
        '
        'tslRepFiltros
        '
        Me.tslRepFiltros.ForeColor = System.Drawing.Color.White
        Me.tslRepFiltros.Name = "tslRepFiltros"
        Me.tslRepFiltros.Size = New System.Drawing.Size(39, 22)
        Me.tslRepFiltros.Text = "Filtros"
        '
        'tsbFiltrosS
        '
        Me.tsbFiltrosS.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        Me.tsbFiltrosS.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsbFiltrosS.Image = CType(resources.GetObject("tsbFiltrosS.Image"), System.Drawing.Image)
        Me.tsbFiltrosS.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbFiltrosS.Name = "tsbFiltrosS"
        Me.tsbFiltrosS.Size = New System.Drawing.Size(23, 22)
        Me.tsbFiltrosS.ToolTipText = "Mostrar"
        '
        'pnlRepIatas
        '
        Me.pnlRepIatas.Controls.Add(Me.tvIataRep)
        Me.pnlRepIatas.Controls.Add(Me.tsRepIatas)
        Me.pnlRepIatas.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlRepIatas.Location = New System.Drawing.Point(0, 185)
        Me.pnlRepIatas.Name = "pnlRepIatas"
        Me.pnlRepIatas.Size = New System.Drawing.Size(296, 166)
        Me.pnlRepIatas.TabIndex = 114
        '
        'tvIataRep
        '
        Me.tvIataRep.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.tvIataRep.CheckBoxes = True
        Me.tvIataRep.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tvIataRep.Location = New System.Drawing.Point(0, 25)
        Me.tvIataRep.Name = "tvIataRep"
        Me.tvIataRep.Size = New System.Drawing.Size(296, 141)
        Me.tvIataRep.TabIndex = 116
        '
        'tsRepIatas
        '
        Me.tsRepIatas.BackgroundImage = CType(resources.GetObject("tsRepIatas.BackgroundImage"), System.Drawing.Image)
        Me.tsRepIatas.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.tsRepIatas.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsbIatasH, Me.tslRepIatas, Me.tsbIatasS, Me.ToolStripSeparator10, Me.tsbRepMarcarIatas})
        Me.tsRepIatas.Location = New System.Drawing.Point(0, 0)
        Me.tsRepIatas.Name = "tsRepIatas"
        Me.tsRepIatas.Size = New System.Drawing.Size(296, 25)
        Me.tsRepIatas.TabIndex = 115
        '
        'tsbIatasH
        '
        Me.tsbIatasH.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        Me.tsbIatasH.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsbIatasH.Image = CType(resources.GetObject("tsbIatasH.Image"), System.Drawing.Image)
        Me.tsbIatasH.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbIatasH.Name = "tsbIatasH"
        Me.tsbIatasH.Size = New System.Drawing.Size(23, 22)
        Me.tsbIatasH.ToolTipText = "Ocultar"
        '
        'tslRepIatas
        '
        Me.tslRepIatas.ForeColor = System.Drawing.Color.White
        Me.tslRepIatas.Name = "tslRepIatas"
        Me.tslRepIatas.Size = New System.Drawing.Size(31, 22)
        Me.tslRepIatas.Text = "Iatas"
        '
        'tsbIatasS
        '
        Me.tsbIatasS.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        Me.tsbIatasS.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsbIatasS.Image = CType(resources.GetObject("tsbIatasS.Image"), System.Drawing.Image)
        Me.tsbIatasS.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbIatasS.Name = "tsbIatasS"
        Me.tsbIatasS.Size = New System.Drawing.Size(23, 22)
        Me.tsbIatasS.ToolTipText = "Mostrar"
        '
        'ToolStripSeparator10
        '
        Me.ToolStripSeparator10.Name = "ToolStripSeparator10"
        Me.ToolStripSeparator10.Size = New System.Drawing.Size(6, 25)
        '
        'tsbRepMarcarIatas
        '
        Me.tsbRepMarcarIatas.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsbRepMarcarIatas.Image = CType(resources.GetObject("tsbRepMarcarIatas.Image"), System.Drawing.Image)
        Me.tsbRepMarcarIatas.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbRepMarcarIatas.Name = "tsbRepMarcarIatas"
        Me.tsbRepMarcarIatas.Size = New System.Drawing.Size(23, 22)
        Me.tsbRepMarcarIatas.ToolTipText = "Marcar todas"
        '
        'pnlRepReportes
        '
        Me.pnlRepReportes.Controls.Add(Me.tvRep)
        Me.pnlRepReportes.Controls.Add(Me.tsReportes)
        Me.pnlRepReportes.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlRepReportes.Location = New System.Drawing.Point(0, 0)
        Me.pnlRepReportes.Name = "pnlRepReportes"
        Me.pnlRepReportes.Size = New System.Drawing.Size(296, 185)
        Me.pnlRepReportes.TabIndex = 113
        '
        'tvRep
        '
        Me.tvRep.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.tvRep.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tvRep.ImageIndex = 0
        Me.tvRep.ImageList = Me.imlRep
        Me.tvRep.ItemHeight = 20
        Me.tvRep.Location = New System.Drawing.Point(0, 25)
        Me.tvRep.Name = "tvRep"
        TreeNode1.Name = "ndRepGralReemb"
        TreeNode1.Tag = "10"
        TreeNode1.Text = "Reporte General"
        TreeNode2.Name = "ndRepLaReemb"
        TreeNode2.Tag = "20"
        TreeNode2.Text = "Reporte Agrupado por L.A."
        TreeNode3.Name = "ndRepIataReemb"
        TreeNode3.Tag = "30"
        TreeNode3.Text = "Reporte Agrupado por IATA"
        TreeNode4.Name = "ndRepCteReemb"
        TreeNode4.Tag = "40"
        TreeNode4.Text = "Reporte Agrupado por Cliente"
        TreeNode5.Name = "ndReembolso"
        TreeNode5.Text = "REEMBOLSOS"
        TreeNode6.Name = "ndRepGralADM"
        TreeNode6.Tag = "110"
        TreeNode6.Text = "Reporte General"
        TreeNode7.Name = "ndRepLaADM"
        TreeNode7.Tag = "120"
        TreeNode7.Text = "Reporte Agrupado por L.A."
        TreeNode8.Name = "ndRepIataADM"
        TreeNode8.Tag = "130"
        TreeNode8.Text = "Reporte Agrupado por IATA"
        TreeNode9.Name = "ndRepDebADM"
        TreeNode9.Tag = "140"
        TreeNode9.Text = "Reporte Agrupado por Causante"
        TreeNode10.Name = "ndADM"
        TreeNode10.Text = "ADM's"
        TreeNode11.Name = "ndRepGralACM"
        TreeNode11.Tag = "210"
        TreeNode11.Text = "Reporte General"
        TreeNode12.Name = "ndRepLaACM"
        TreeNode12.Tag = "220"
        TreeNode12.Text = "Reporte Agrupado por L.A."
        TreeNode13.Name = "ndRepIataACM"
        TreeNode13.Tag = "230"
        TreeNode13.Text = "Reporte Agrupado por IATA"
        TreeNode14.Name = "ndRepAcredACM"
        TreeNode14.Tag = "240"
        TreeNode14.Text = "Reporte Agrupado por Causante"
        TreeNode15.Name = "ndACM"
        TreeNode15.Text = "ACM's"
        Me.tvRep.Nodes.AddRange(New System.Windows.Forms.TreeNode() {TreeNode5, TreeNode10, TreeNode15})
        InitializeComponentPart2()
        InitializeComponentPart3()
        InitializeComponentPart4()
    End Sub

End Class

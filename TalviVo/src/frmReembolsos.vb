Imports System.Deployment.Internal
Imports mshtml
Imports C1.Win.C1FlexGrid
Imports C1.Win.C1Command
Imports System.ComponentModel
Imports System.Globalization
Imports CrystalDecisions.CrystalReports.Engine
Imports CrystalDecisions.Shared
Imports iTextSharp.text.pdf
Imports iTextSharp.text

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> Partial Public Class frmReembolsos
    Inherits System.Windows.Forms.Form

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' Friend makes each control reachable from any code in the same assembly. WithEvents lets a
    ''' method declared with a Handles clause on the field receive that control's events. Assigning
    ''' a new instance to the field detaches those handlers from the old object and attaches them to
    ''' the new one.
    ''' </summary>
    Friend WithEvents pnlListadoFiltros As System.Windows.Forms.Panel
    Friend WithEvents tsListado As System.Windows.Forms.ToolStrip
    Friend WithEvents tslListado As System.Windows.Forms.ToolStripLabel
    Friend WithEvents tssLisUno As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents tsbLisOpciones As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator4 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents tsbLisFiltrar As System.Windows.Forms.ToolStripButton
    Friend WithEvents tsmiReembolsos As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsmiRManual As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsmiRBSPLink As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsmiADMs As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsmiACMs As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsmiADBSPLink As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsmiACBSPLink As System.Windows.Forms.ToolStripMenuItem
    ''' <summary>
    ''' The same threading rules apply to this worker. wbBSPLink in particular may only be used from
    ''' the UI thread, never from DoWork.
    ''' </summary>
    Friend WithEvents bgwNavegando As System.ComponentModel.BackgroundWorker
    Friend WithEvents pnlMReemb As System.Windows.Forms.Panel
    Friend WithEvents SplitContainer1 As System.Windows.Forms.SplitContainer
    ''' <summary>
    ''' TextBox.Text is always a String, and an empty box gives "" rather than Nothing. Any amount
    ''' typed into these boxes must be parsed to a number before it is used in arithmetic.
    ''' </summary>
    Friend WithEvents txtCMMontoCom As System.Windows.Forms.TextBox
    Friend WithEvents cmbCMIata As System.Windows.Forms.ComboBox
    Friend WithEvents lblCMIata As System.Windows.Forms.Label
    Friend WithEvents lblTarifaReemb As System.Windows.Forms.Label
    Friend WithEvents txtCMIdCte As System.Windows.Forms.TextBox
    Friend WithEvents lblCMIdCte As System.Windows.Forms.Label
    Friend WithEvents lblCMSolicita As System.Windows.Forms.Label
    Friend WithEvents txtCMSolicita As System.Windows.Forms.TextBox
    Friend WithEvents txtCMTotReemb As System.Windows.Forms.TextBox
    Friend WithEvents lblCMTotReemb As System.Windows.Forms.Label
    Friend WithEvents txtCMPenalidad As System.Windows.Forms.TextBox
    Friend WithEvents lblCMPenalidad As System.Windows.Forms.Label
    Friend WithEvents txtCMImpuestos As System.Windows.Forms.TextBox
    Friend WithEvents lblCMImpuestos As System.Windows.Forms.Label
    Friend WithEvents txtCMComision As System.Windows.Forms.TextBox
    Friend WithEvents lblCMComision As System.Windows.Forms.Label
    Friend WithEvents txtCMTarifaReemb As System.Windows.Forms.TextBox
    Friend WithEvents txtCMTarifaUsada As System.Windows.Forms.TextBox
    Friend WithEvents lblCMTarifaReemb As System.Windows.Forms.Label
    Friend WithEvents txtCMTarifa As System.Windows.Forms.TextBox
    Friend WithEvents lblCMTotTarifa As System.Windows.Forms.Label
    Friend WithEvents cmbCMTipReemb As System.Windows.Forms.ComboBox
    Friend WithEvents lblCMTipReemb As System.Windows.Forms.Label
    Friend WithEvents lblCMTotCredCont As System.Windows.Forms.Label
    Friend WithEvents txtCMTotCredCont As System.Windows.Forms.TextBox
    Friend WithEvents txtCMContado As System.Windows.Forms.TextBox
    Friend WithEvents txtCMCredDos As System.Windows.Forms.TextBox
    Friend WithEvents txtCMCredUno As System.Windows.Forms.TextBox
    Friend WithEvents txtCMNumTcDos As System.Windows.Forms.TextBox
    Friend WithEvents cmbCMTipoTcDos As System.Windows.Forms.ComboBox
    Friend WithEvents txtCMNumTcUno As System.Windows.Forms.TextBox
    Friend WithEvents cmbCMTipoTcUno As System.Windows.Forms.ComboBox
    ''' <summary>
    ''' chbCMTc and chbCMContado are separate CheckBox controls rather than radio buttons, so both
    ''' can be checked, or both cleared, at the same time.
    ''' </summary>
    Friend WithEvents chbCMTc As System.Windows.Forms.CheckBox
    Friend WithEvents chbCMContado As System.Windows.Forms.CheckBox
    Friend WithEvents lblCMBolReemb As System.Windows.Forms.Label
    Friend WithEvents fgCMBol As C1.Win.C1FlexGrid.C1FlexGrid
    Friend WithEvents lblCMDatosCaptura As System.Windows.Forms.Label
    Friend WithEvents txtCMOtroMotivo As System.Windows.Forms.TextBox
    Friend WithEvents lblCMMotivo As System.Windows.Forms.Label
    Friend WithEvents txtCMPax As System.Windows.Forms.TextBox
    Friend WithEvents lblCMPax As System.Windows.Forms.Label
    Friend WithEvents cmbCMLa As System.Windows.Forms.ComboBox
    Friend WithEvents lblCMLa As System.Windows.Forms.Label
    Friend WithEvents cmbCMDomInt As System.Windows.Forms.ComboBox
    Friend WithEvents lblLisFechas As System.Windows.Forms.Label
    ''' <summary>
    ''' Value is a DateTime that includes a time of day. A range test on Value rather than
    ''' Value.Date can therefore leave out items from the last day. Nothing in these two
    ''' declarations keeps the start date at or before the end date.
    ''' </summary>
    Friend WithEvents dtLisFecFin As System.Windows.Forms.DateTimePicker
    Friend WithEvents dtLisFecIni As System.Windows.Forms.DateTimePicker
    Friend WithEvents tssDetener As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents tsbDetener As System.Windows.Forms.ToolStripButton

#Region "Variables"
    ''' <summary>
    ''' Until it is assigned, this holds 0, which is none of the three listed values.
    ''' </summary>
    Dim intCapturaBSPLink As Integer 'Este parametro contendra los siguientes valores ( 1-Reembolso, 2-ADC, 3-ACM )
    Dim intListadoDe As Integer
    Dim bDentroBSPLink As Boolean 'Se usa para controlar si se esta navegando dentro de BSPLink o no.
    Dim strUrlAnt As String 'Se usa para almacenar la URL actual, y compararla con la posterior.

    ''' <summary>
    ''' Class-level Dim fields are Private. They start at their type defaults: 0 for the ids,
    ''' counters and page numbers, False for the flags, and Nothing for the strings and objects.
    ''' </summary>
    Dim dblReembId As Double
    ''' <summary>
    ''' Like dblReembId, these ids are Doubles. Whole numbers are exact only up to 2^53
    ''' (9,007,199,254,740,992), so ids within that range keep their exact value.
    ''' </summary>
    Dim dblAdmId As Double
    Dim dblAcmId As Double
    ''' <summary>
    ''' Each of these flags is independent. Setting one, for example bMuestraOpcionesLis, leaves
    ''' bMuestraOpciones, bMuestraOpcionesCR and bMuestraOpcionesRep unchanged.
    ''' </summary>
    Dim bMuestraOpciones As Boolean
    Dim bMuestraOpcionesLis As Boolean
    Dim bMuestraOpcionesCR As Boolean
    Dim bMuestraOpcionesRep As Boolean
    Dim bCheckedIata As Boolean
    Dim bRepCheckedIata As Boolean
    Dim bLisSelTodos As Boolean

    ''' <summary>
    ''' Explicit Private gives the same access as the Dim fields. MyDTFI stays Nothing until
    ''' assigned, so reading one of its members before then raises a NullReferenceException.
    ''' </summary>
    Private MyDTFI As DateTimeFormatInfo 'Primero la declaramos
    Private strLa As String

    'Reporte
    Dim dsDocumentos As DataSet
    ''' <summary>
    ''' A DataTable can belong to only one DataSet at a time. Adding dtDocumentos to a DataSet while
    ''' it is still in another one throws an ArgumentException.
    ''' </summary>
    Dim dtDocumentos As DataTable
    Dim bActualizandoEst As Boolean
    Dim bNoNavegar As Boolean
    Dim bReembolsosDisp As Boolean
    Dim bAdmDisp As Boolean
    Dim bAcmDisp As Boolean
    ''' <summary>
    ''' These Integer counters hold up to 2,147,483,647, and with Visual Basic's default overflow
    ''' checks, going past that raises an OverflowException. Visual Basic's / operator returns a
    ''' Double. For example, intReembProc = 3 and intReembDispTot = 4 give 0.75, while a zero total
    ''' gives Infinity or NaN instead of an error.
    ''' </summary>
    Dim intReembDisp As Integer
    Dim intReembDispTot As Integer
    Dim intReembProc As Integer
    Dim intAdmDisp As Integer
    Dim intAdmDispTot As Integer
    Dim intAdmProc As Integer
    Dim intAcmDisp As Integer
    Dim intAcmDispTot As Integer
    Dim intAcmProc As Integer
    ''' <summary>
    ''' dblFolioConsultado and strFolioConsultado are stored separately. Nothing in these
    ''' declarations keeps the numeric value and the text in step.
    ''' </summary>
    Dim dblFolioConsultado As Double
    Dim strFolioConsultado As String
    ''' <summary>
    ''' Visual Basic's &amp; operator treats Nothing as an empty string. Appending to
    ''' strFoliosConsultados therefore works before any assignment: Nothing &amp; "A" gives "A".
    ''' </summary>
    Dim strFoliosConsultados As String
    Dim bQueryButtonClicked As Boolean
    Dim strUsrBSPLink As String
    Dim strPwdBSPLink As String
    ''' <summary>
    ''' intPagina and intPaginas both start at 0, so a test such as intPagina &lt; intPaginas is
    ''' False until at least one of them is set. strPaginas is a separate String and is not derived
    ''' from them here.
    ''' </summary>
    Dim intPagina As Integer
    Dim intPaginas As Integer
    Dim strPaginas As String

#End Region

End Class

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmReportes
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

    Friend WithEvents tsOpciones As System.Windows.Forms.ToolStrip
    Friend WithEvents tsbCerrar As System.Windows.Forms.ToolStripButton
    Friend WithEvents tslTitulo As System.Windows.Forms.ToolStripLabel
    Friend WithEvents tssUno As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents tsbOpciones As System.Windows.Forms.ToolStripButton
    Friend WithEvents tssDos As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents SplitContainer1 As System.Windows.Forms.SplitContainer
    Friend WithEvents pnlSeparador As System.Windows.Forms.Panel
    Friend WithEvents pnlReportes As System.Windows.Forms.Panel
    Friend WithEvents tvRep As System.Windows.Forms.TreeView
    Friend WithEvents tsReportes As System.Windows.Forms.ToolStrip
    Friend WithEvents tsbReportesH As System.Windows.Forms.ToolStripButton
    Friend WithEvents tslReportes As System.Windows.Forms.ToolStripLabel
    Friend WithEvents tsbReportesS As System.Windows.Forms.ToolStripButton
    Friend WithEvents pnlIatas As System.Windows.Forms.Panel
    Friend WithEvents tsIatas As System.Windows.Forms.ToolStrip
    Friend WithEvents tsbIatasH As System.Windows.Forms.ToolStripButton
    Friend WithEvents tslIatas As System.Windows.Forms.ToolStripLabel
    Friend WithEvents tsbIatasS As System.Windows.Forms.ToolStripButton
    Friend WithEvents pnlFiltros As System.Windows.Forms.Panel
    Friend WithEvents tsFiltros As System.Windows.Forms.ToolStrip
    Friend WithEvents tsbFiltrosH As System.Windows.Forms.ToolStripButton
    Friend WithEvents tslFiltros As System.Windows.Forms.ToolStripLabel
    Friend WithEvents tsbFiltrosS As System.Windows.Forms.ToolStripButton
    Friend WithEvents tvIata As System.Windows.Forms.TreeView
    Friend WithEvents tssIatasUno As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents tsbMarcarIatas As System.Windows.Forms.ToolStripButton
    Friend WithEvents imlRep As System.Windows.Forms.ImageList
    Friend WithEvents pnlVChart As System.Windows.Forms.Panel
    Friend WithEvents chtRep As Dundas.Charting.WinControl.Chart
    Friend WithEvents pnlVReportes As System.Windows.Forms.Panel
    Friend WithEvents tsChart As System.Windows.Forms.ToolStrip
    Friend WithEvents tslChart As System.Windows.Forms.ToolStripLabel
    Friend WithEvents tssChartUno As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents tsbVerReporte As System.Windows.Forms.ToolStripButton
    Friend WithEvents tsbBack As System.Windows.Forms.ToolStripButton
    Friend WithEvents pnlFilGenerales As System.Windows.Forms.Panel
    Friend WithEvents cmbFuenteInfo As System.Windows.Forms.ComboBox
    Friend WithEvents lblFuenteInfo As System.Windows.Forms.Label
    Friend WithEvents dtFecFin As System.Windows.Forms.DateTimePicker
    Friend WithEvents dtFecIni As System.Windows.Forms.DateTimePicker
    Friend WithEvents rbFechas As System.Windows.Forms.RadioButton
    Friend WithEvents rbPeriodos As System.Windows.Forms.RadioButton
    Friend WithEvents cmbPeriodos As System.Windows.Forms.ComboBox
    Friend WithEvents pnlFilLa As System.Windows.Forms.Panel
    Friend WithEvents rbLaCodigo As System.Windows.Forms.RadioButton
    Friend WithEvents rbLaClave As System.Windows.Forms.RadioButton
    Friend WithEvents rbLaNombre As System.Windows.Forms.RadioButton
    Friend WithEvents cmbLA As System.Windows.Forms.ComboBox
    Friend WithEvents lblLA As System.Windows.Forms.Label
    Friend WithEvents tsRepChart As System.Windows.Forms.ToolStrip
    Friend WithEvents tslRepChart As System.Windows.Forms.ToolStripLabel
    Friend WithEvents tssRepChartUno As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents tsbRepChartBack As System.Windows.Forms.ToolStripButton
    Friend WithEvents fgRep As C1.Win.C1FlexGrid.C1FlexGrid
    Friend WithEvents cmbDomInt As System.Windows.Forms.ComboBox
    Friend WithEvents lblDomInt As System.Windows.Forms.Label
    Friend WithEvents tsGrid As System.Windows.Forms.ToolStrip
    Friend WithEvents tslRepNom As System.Windows.Forms.ToolStripLabel
    Friend WithEvents tsbExcel As System.Windows.Forms.ToolStripButton
    Friend WithEvents sfdExcel As System.Windows.Forms.SaveFileDialog
    Friend WithEvents ToolStripSeparator2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents tsbBuscar As System.Windows.Forms.ToolStripButton
    Friend WithEvents lbMoneda As System.Windows.Forms.Label
    Friend WithEvents cmbMoneda As System.Windows.Forms.ComboBox
    Friend WithEvents crvRep As CrystalDecisions.Windows.Forms.CrystalReportViewer
    Friend WithEvents tsbGuardar As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents tslBoleto As System.Windows.Forms.ToolStripLabel
    Friend WithEvents tstxtBoleto As System.Windows.Forms.ToolStripTextBox
    Friend WithEvents tsbBoleto As System.Windows.Forms.ToolStripButton
    Friend WithEvents chtRep1 As Dundas.Charting.WinControl.Chart
    Friend WithEvents separador As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents tsbSave As System.Windows.Forms.ToolStripButton
    Friend WithEvents tsbSave1 As System.Windows.Forms.ToolStripButton
    Friend WithEvents cmbTipBol As System.Windows.Forms.ComboBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
End Class

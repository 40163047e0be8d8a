<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmConciliacion
    Inherits System.Windows.Forms.Form

    Friend WithEvents SplitContainer1 As System.Windows.Forms.SplitContainer
    Friend WithEvents pnlVisualizacion As System.Windows.Forms.Panel
    Friend WithEvents pnlCapCon As System.Windows.Forms.Panel
    Friend WithEvents pnlConciliacion As System.Windows.Forms.Panel
    Friend WithEvents tsConciliacion As System.Windows.Forms.ToolStrip
    Friend WithEvents tsbConciliacionH As System.Windows.Forms.ToolStripButton
    Friend WithEvents tslConciliacion As System.Windows.Forms.ToolStripLabel
    Friend WithEvents tsVisualizacion As System.Windows.Forms.ToolStrip
    Friend WithEvents tsbVisualizacionH As System.Windows.Forms.ToolStripButton
    Friend WithEvents tslVisualizacion As System.Windows.Forms.ToolStripLabel
    Friend WithEvents tsCapCon As System.Windows.Forms.ToolStrip
    Friend WithEvents tsbCapConH As System.Windows.Forms.ToolStripButton
    Friend WithEvents tslCapCon As System.Windows.Forms.ToolStripLabel
    Friend WithEvents tsOpciones As System.Windows.Forms.ToolStrip
    Friend WithEvents tslTitulo As System.Windows.Forms.ToolStripLabel
    Friend WithEvents tssUno As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents tsbOpciones As System.Windows.Forms.ToolStripButton
    Friend WithEvents tssDos As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents tsbSalir As System.Windows.Forms.ToolStripButton
    Friend WithEvents pnlSeparador As System.Windows.Forms.Panel
    Friend WithEvents tvConcil As System.Windows.Forms.TreeView
    Friend WithEvents imlOp As System.Windows.Forms.ImageList
    Friend WithEvents tvVis As System.Windows.Forms.TreeView
    Friend WithEvents tvCap As System.Windows.Forms.TreeView
    Friend WithEvents tsbConciliacionS As System.Windows.Forms.ToolStripButton
    Friend WithEvents tsbVisualizacionS As System.Windows.Forms.ToolStripButton
    Friend WithEvents tsbCapConS As System.Windows.Forms.ToolStripButton
    Friend WithEvents tslRepNom As System.Windows.Forms.ToolStripLabel
    Friend WithEvents fgCat As C1.Win.C1FlexGrid.C1FlexGrid
    Friend WithEvents tsbGuardar As System.Windows.Forms.ToolStripButton
    Friend WithEvents tsbExcel As System.Windows.Forms.ToolStripButton
    Friend WithEvents sfdExcel As System.Windows.Forms.SaveFileDialog
    Friend WithEvents tsAjustes As System.Windows.Forms.ToolStrip
    Friend WithEvents tslBO As System.Windows.Forms.ToolStripLabel
    Friend WithEvents tscmbBO As System.Windows.Forms.ToolStripComboBox
    Friend WithEvents tssTres As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents tslArchivo As System.Windows.Forms.ToolStripLabel
    Friend WithEvents tstxtArchivo As System.Windows.Forms.ToolStripTextBox
    Friend WithEvents tssCuatro As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents tsbBuscar As System.Windows.Forms.ToolStripButton
    Friend WithEvents tssCinco As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents tslCtaProv As System.Windows.Forms.ToolStripLabel
    Friend WithEvents tstxtCtaProv As System.Windows.Forms.ToolStripTextBox
    Friend WithEvents ToolStripSeparator1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents tsbAjustar As System.Windows.Forms.ToolStripButton
    Friend WithEvents ofdArchivo As System.Windows.Forms.OpenFileDialog
    Friend WithEvents tsConsulta As System.Windows.Forms.ToolStrip
    Friend WithEvents tslConsulta As System.Windows.Forms.ToolStripLabel
    Friend WithEvents tssConsultaUno As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripLabel2 As System.Windows.Forms.ToolStripLabel
    Friend WithEvents tslBoleto As System.Windows.Forms.ToolStripLabel
    Friend WithEvents tstxtBoleto As System.Windows.Forms.ToolStripTextBox
    Friend WithEvents tsbBoleto As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents tslDuplicados As System.Windows.Forms.ToolStripLabel
    Friend WithEvents tslDiferencias As System.Windows.Forms.ToolStripLabel
    Friend WithEvents tslConciliados As System.Windows.Forms.ToolStripLabel
    Friend WithEvents tslImgDuplicados As System.Windows.Forms.ToolStripLabel
    Friend WithEvents tslImgDiferencias As System.Windows.Forms.ToolStripLabel
    Friend WithEvents tslImgConciliados As System.Windows.Forms.ToolStripLabel
    Friend WithEvents cmDiferencias As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents tslDifComisiones As System.Windows.Forms.ToolStripLabel
    Friend WithEvents tscmbDifComisiones As System.Windows.Forms.ToolStripComboBox
    Friend WithEvents tslUsrIcaavWin As System.Windows.Forms.ToolStripLabel
    Friend WithEvents tstxtUsrIcaavWin As System.Windows.Forms.ToolStripTextBox
    Friend WithEvents tslBolConvertidos As System.Windows.Forms.ToolStripLabel
    Friend WithEvents tscmbBolConvertidos As System.Windows.Forms.ToolStripComboBox
    Friend WithEvents tssSelTodos As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents tsbSelTodos As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator3 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripSeparator4 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripSeparator5 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripSeparator6 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents tslLA As System.Windows.Forms.ToolStripLabel
    Friend WithEvents tsmiDiferencias As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsmiPersonalizarVista As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsmiResetearVista As System.Windows.Forms.ToolStripMenuItem

    'Requerido por el Diseñador de Windows Forms
    Private components As System.ComponentModel.IContainer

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

End Class

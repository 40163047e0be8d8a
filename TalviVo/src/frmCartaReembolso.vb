Imports CrystalDecisions.CrystalReports.Engine
Imports CrystalDecisions.Shared
Imports System.Data.SqlClient

Public Class frmCartaReembolso
    '**************************************************************************************************************
    'Esta forma le muestra al usuario un reporte acorde a los parametros especificados en el combo
    '**************************************************************************************************************

    'variables del formulario
    Private strQuery As String
    Private rptCarta As ReportDocument

    '***************************************************************************************************************
    'Nombre: Query
    'Descripcion: Filtro que recibe el reporte de crystal reports como parametro
    '***************************************************************************************************************
    Public Property Query() As String
        Get
            Return strQuery
        End Get
        Set(ByVal value As String)
            strQuery = value
        End Set
    End Property

    Private Sub frmCartaReembolso_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        Me.Cursor = Cursors.WaitCursor
        'maximizar la forma
        Me.WindowState = FormWindowState.Maximized
        GeneraCarta()

        Me.Cursor = Cursors.Default
    End Sub

    Private Sub GeneraCarta()

        'declaracion de variables para la conexion a base de datos
        Dim myConnectionInfo As ConnectionInfo = New ConnectionInfo()
        myConnectionInfo.DatabaseName = "ant"
        myConnectionInfo.UserID = My.Settings.UsuarioBD
        myConnectionInfo.Password = My.Settings.PasswordBD
        myConnectionInfo.ServerName = strODBC

        'declaracion de variables para el reporte
        Dim myParameterDefinitions As ParameterFieldDefinitions
        Dim vlvar_vsrParam As ParameterValues
        Dim myParameterCname As ParameterFieldDefinition
        'se crea una instancia de reportdocument
        Dim myReportDocument As ReportDocument = New ReportDocument
        rptCarta = myReportDocument
        'se declara la direccion del reporte para cargarlo
        Dim filepath As String = ""
        filepath = Application.StartupPath + "\Reportes\" + "rptCartaReemb.rpt"
        myReportDocument.Load(filepath)
        myParameterDefinitions = myReportDocument.DataDefinition.ParameterFields
        'se inicializa el objeto que se utilizara para cargar parametros
        vlvar_vsrParam = New ParameterValues
        'parametros para que cargue los parametros con la informacion del combo y con los valores default del sistema
        vlvar_vsrParam.AddValue(Me.Query)
        myParameterCname = myParameterDefinitions("query")
        myParameterCname.ApplyCurrentValues(vlvar_vsrParam)

        'le pasamos a la funcion que definira las conexiones el objeto que contiene la informacion ingresada para que utilice la cadena de conexion que nosotros queremos.
        SetDBLogonForReport(myConnectionInfo, myReportDocument)

        'carga el reporte al crystal reports
        Try
            crvRep.ReportSource = myReportDocument
        Catch ex As Exception
            Select Case intIdioma
                Case 1
                    MessageBox.Show("Ocurrió el siguiente error: '" + ex.Message + "'.", "ERROR", MessageBoxButtons.OK, _
                                        MessageBoxIcon.Error)
                Case 2
                    MessageBox.Show("Ocurrió el siguiente error: '" + ex.Message + "'.", "ERROR", MessageBoxButtons.OK, _
                                        MessageBoxIcon.Error)
                Case 3
                    MessageBox.Show("Ocurrió el siguiente error: '" + ex.Message + "'.", "ERROR", MessageBoxButtons.OK, _
                                        MessageBoxIcon.Error)
            End Select
        End Try
    End Sub

    Private Sub frmCartaReembolso_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles MyBase.FormClosing
        'Preguntar si se desea marcar el o los reembolsos seleccionados
        'como enviados a carta
        If MessageBox.Show("Desea marcar el o los reembolsos seleccionados como 'enviados a carta'?", "MARCAR REEMBOLSOS", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = Windows.Forms.DialogResult.Yes Then

            Dim conn As SqlConnection
            Dim comm As SqlCommand
            Dim strComm As String

            conn = modTalviVo.DbConn
            If Not conn Is Nothing Then
                comm = New SqlCommand
                comm.Connection = conn

                'actualizar
                strComm = "UPDATE tsr_reembolso "
                strComm = strComm & "SET "
                strComm = strComm & "reemb_enviado_carta = 1 "
                strComm = strComm & "WHERE "
                strComm = strComm & Replace(Replace(Query, "AND", ""), "a.", "")

                comm.CommandText = strComm
                Try
                    comm.ExecuteScalar()
                Catch ex As Exception
                    conn.Close()
                    MessageBox.Show("Ocurrió el siguiente error: '" & ex.Message & "'.", "ERROR", MessageBoxButtons.OK, MessageBoxIcon.Error)
                    e.Cancel = True
                    Exit Sub
                End Try
                conn.Close()
            End If

        End If

    End Sub

    Private Sub frmCartaReembolso_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles MyBase.FormClosed
        'libera el reporte al cerrar la forma
        crvRep.ReportSource = Nothing
        If Not rptCarta Is Nothing Then
            rptCarta.Close()
            rptCarta.Dispose()
            rptCarta = Nothing
        End If
    End Sub


    '***************************************************************************************************************
    'Nombre: SetDBLogonForReport
    'Entrada: Informacion de la conexion y el reporte
    'Descripcion: Aplica la informacion de conexion a las bases de datos en las tablas del reporte.
    '***************************************************************************************************************
    Private Sub SetDBLogonForReport(ByVal myConnectionInfo As ConnectionInfo, ByVal myReportDocument As ReportDocument)
        ' establece la conexion a las bases de datos en el reporte
        Try
            Dim myTables As Tables = myReportDocument.Database.Tables
            Dim myTable As CrystalDecisions.CrystalReports.Engine.Table
            For Each myTable In myTables
                Dim myTableLogonInfo As TableLogOnInfo = myTable.LogOnInfo
                myTableLogonInfo.ConnectionInfo = myConnectionInfo
                myTable.ApplyLogOnInfo(myTableLogonInfo)
            Next
        Catch ex As Exception
            Select Case intIdioma
                Case 1
                    MessageBox.Show("Ocurrió el siguiente error: '" + ex.Message + "'.", "ERROR", MessageBoxButtons.OK, _
                                        MessageBoxIcon.Error)
                Case 2
                    MessageBox.Show("Ocurrió el siguiente error: '" + ex.Message + "'.", "ERROR", MessageBoxButtons.OK, _
                                        MessageBoxIcon.Error)
                Case 3
                    MessageBox.Show("Ocurrió el siguiente error: '" + ex.Message + "'.", "ERROR", MessageBoxButtons.OK, _
                                        MessageBoxIcon.Error)
            End Select
        End Try
    End Sub

End Class

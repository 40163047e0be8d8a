' Creates or refreshes a reconciliation header in tsr_conciliacion and loads its document and
' back-office data inside one SQL transaction, returning the reconciliation id, or 0 on failure.
' CargarInfoNetMEX opens a connection with DbConn and starts a transaction. It then either
' allocates a new id with MAX+1 and inserts the header, or deletes the existing child rows and
' updates the header. For MEXICO it then passes the same connection and transaction to the
' InfoPDF2 and InfoBO loaders, so every write commits or rolls back together. The worker
' completion handler hides the loading indicators and, when bCargarOtrPer is set, continues into
' ArchBSP.
Option Explicit On
Imports CrystalDecisions.CrystalReports.Engine
Imports System.Data.SqlClient
Imports System.Data.Common
Imports Microsoft.VisualBasic.FileIO

Partial Public Class frmCaptura
    Inherits System.Windows.Forms.Form

#Region " Código generado por el Diseñador de Windows Forms "
#End Region

    ''' <summary>
    ''' Both branches hide the progress bar and its label. Only when bCargarOtrPer is True does
    ''' control go on to ArchBSP, so that call always follows the end of the bgwCaptura run.
    ''' </summary>
    Private Sub bgwCaptura_RunWorkerCompleted(ByVal sender As Object, ByVal e As System.ComponentModel.RunWorkerCompletedEventArgs) Handles bgwCaptura.RunWorkerCompleted
        If bCargarOtrPer Then
            pbCargando.Visible = False
            lblCargando.Visible = False
            ArchBSP()
        Else
            pbCargando.Visible = False
            lblCargando.Visible = False
        End If
    End Sub

#Region "Funciones originales"
#Region "Carga de Venta Neta usando hoja de cálculo"

    ''' <summary>
    ''' Returns the id that was created or reloaded, and only after a successful commit. Every
    ''' failure path returns 0, and because new ids start at 1, a caller can treat 0 as "nothing was
    ''' saved". dtFecIniVal, dtFecFinVal and bIATAFree are only passed on to the InfoPDF2 loaders.
    ''' </summary>
    Public Function CargarInfoNetMEX(ByVal dblIdConcil As Double, _
                                ByVal strArchBSP As String, _
                                ByVal strArchBO As String, _
                                ByVal dtFecIni As Date, _
                                ByVal dtFecFin As Date, _
                                ByVal strNombre As String, _
                                ByVal dtFecIniVal As Date, _
                                ByVal dtFecFinVal As Date, _
                                ByVal strIata As String, _
                                ByVal intBO As Integer, _
                                ByVal bPrevio As Boolean, _
                                ByVal strUsuario As String, _
                                ByVal bIATAFree As Boolean, _
                                ByVal strMoneda As String, _
                                ByVal bReemplazarBO As Boolean) As Double

        ' A single command object is reused for every statement. Its Connection and Transaction
        ' are set once below, so each new CommandText runs inside the same transaction.
        Dim cmdInserta As SqlCommand
        Dim conInserta As SqlConnection
        Dim tranInserta As SqlTransaction

        Dim strSqlCmd As String

        Try
            ' BeginTransaction is called on the result straight away, so DbConn is expected to
            ' hand back an open connection.
            conInserta = DbConn()
            tranInserta = conInserta.BeginTransaction
            cmdInserta = New SqlCommand

            cmdInserta.Connection = conInserta
            cmdInserta.Transaction = tranInserta

            ' An id of 0 means a new reconciliation must be created; any other value means an
            ' existing one is reloaded in place.
            If dblIdConcil = 0 Then
                ' ISNULL makes the first id 1 on an empty table; for example, a current maximum of
                ' 41 yields 42.
                strSqlCmd = "SELECT (ISNULL(MAX(concil_id), 0) + 1) AS concilId "
                strSqlCmd = strSqlCmd & "FROM "
                strSqlCmd = strSqlCmd & "tsr_conciliacion "
                cmdInserta.CommandText = strSqlCmd
                Try
                    ' ExecuteScalar returns an Object, which is converted implicitly to Double
                    ' here.
                    dblIdConcil = cmdInserta.ExecuteScalar
                Catch ex As Exception
                    ' Every inner catch follows the same pattern: roll back, close, show the
                    ' message in the language set by intIdioma (1, 2 or 3), and return 0. Any
                    ' other intIdioma value rolls back silently with no message.
                    tranInserta.Rollback()
                    conInserta.Close()
                    Select Case intIdioma
                        Case 1 'español
                            MessageBox.Show("Ocurrió el siguiente error: '" & ex.Message & "'.", "ERROR", MessageBoxButtons.OK, MessageBoxIcon.Error)
                        Case 2 'inglés
                            MessageBox.Show("An error has occurred: '" & ex.Message & "'.", "ERROR", MessageBoxButtons.OK, MessageBoxIcon.Error)
                        Case 3 'portugues
                            MessageBox.Show("O seguinte erro ocurriu: " & ex.Message, "ERROR", MessageBoxButtons.OK, MessageBoxIcon.Error)
                    End Select
                    Return 0
                End Try

                strSqlCmd = "INSERT INTO tsr_conciliacion("
                strSqlCmd = strSqlCmd & "concil_id, "
                strSqlCmd = strSqlCmd & "iata, "
                strSqlCmd = strSqlCmd & "concil_archivo_bsp, "
                strSqlCmd = strSqlCmd & "concil_archivo_bo, "
                strSqlCmd = strSqlCmd & "concil_fecha_inicia, "
                strSqlCmd = strSqlCmd & "concil_fecha_termina, "
                strSqlCmd = strSqlCmd & "concil_nombre, "
                strSqlCmd = strSqlCmd & "concil_bo, "
                strSqlCmd = strSqlCmd & "concil_fecha_captura, "
                strSqlCmd = strSqlCmd & "usr_id) "
                strSqlCmd = strSqlCmd & "VALUES("
                ' The id is concatenated as a number. Dates are written as unseparated yyyyMMdd
                ' literals, which SQL Server reads the same way whatever the session's language or
                ' date settings.
                strSqlCmd = strSqlCmd & dblIdConcil & ", "
                strSqlCmd = strSqlCmd & "@iata, "
                strSqlCmd = strSqlCmd & "@archBsp, "
                strSqlCmd = strSqlCmd & "@archBo, "
                strSqlCmd = strSqlCmd & "'" & Format(dtFecIni, "yyyyMMdd") & "', "
                strSqlCmd = strSqlCmd & "'" & Format(dtFecFin, "yyyyMMdd") & "', "
                strSqlCmd = strSqlCmd & "@nombre, "
                ' concil_bo is 1 only when the back-office file name is non-blank after trimming;
                ' for example, "  " stores 0.
                If Len(Trim(strArchBO)) > 0 Then
                    strSqlCmd = strSqlCmd & "1, "
                Else
                    strSqlCmd = strSqlCmd & "0, "
                End If
                ' Only today's date is stored as the capture date, with no time part.
                strSqlCmd = strSqlCmd & "'" & Format(Now, "yyyyMMdd") & "', "
                strSqlCmd = strSqlCmd & "@usuario)"
                cmdInserta.CommandText = strSqlCmd
                ' The parameters are cleared before adding, so the reused command never carries
                ' duplicate names.
                cmdInserta.Parameters.Clear()
                ' If(x, "") sends a Nothing argument as an empty string, so the parameter always
                ' has a value.
                cmdInserta.Parameters.AddWithValue("@iata", If(strIata, ""))
                cmdInserta.Parameters.AddWithValue("@archBsp", If(strArchBSP, ""))
                cmdInserta.Parameters.AddWithValue("@archBo", If(strArchBO, ""))
                cmdInserta.Parameters.AddWithValue("@nombre", If(strNombre, ""))
                cmdInserta.Parameters.AddWithValue("@usuario", If(strUsuario, ""))
                Try
                    ' ExecuteScalar is used to run a statement that returns no rows; its result is
                    ' ignored, and only an exception matters.
                    cmdInserta.ExecuteScalar()
                Catch ex As Exception
                    tranInserta.Rollback()
                    conInserta.Close()
                    Select Case intIdioma
                        Case 1 'español
                            MessageBox.Show("Ocurrió el siguiente error: '" & ex.Message & "'.", "ERROR", MessageBoxButtons.OK, MessageBoxIcon.Error)
                        Case 2 'inglés
                            MessageBox.Show("An error has occurred: '" & ex.Message & "'.", "ERROR", MessageBoxButtons.OK, MessageBoxIcon.Error)
                        Case 3 'portugues
                            MessageBox.Show("O seguinte erro ocurriu: " & ex.Message, "ERROR", MessageBoxButtons.OK, MessageBoxIcon.Error)
                    End Select
                    Return 0
                End Try
            Else
                ' The back-office child tables are emptied only when the back office is being
                ' replaced or bAnt is set. Otherwise the existing back-office rows stay attached
                ' to this id and only the BSP rows are reloaded.
                If bReemplazarBO Or bAnt Then
                    ' These four deletes run in the same transaction, so if any one of them, or
                    ' any later step, fails, the rows already deleted are restored by the
                    ' rollback.
                    strSqlCmd = "DELETE FROM tsr_informacion_adicional WHERE concil_id = " & dblIdConcil
                    cmdInserta.CommandText = strSqlCmd
                    Try
                        cmdInserta.ExecuteScalar()
                    Catch ex As Exception
                        tranInserta.Rollback()
                        conInserta.Close()
                        Select Case intIdioma
                            Case 1 'español
                                MessageBox.Show("Ocurrió el siguiente error: '" & ex.Message & "'.", "ERROR", MessageBoxButtons.OK, MessageBoxIcon.Error)
                            Case 2 'inglés
                                MessageBox.Show("An error has occurred: '" & ex.Message & "'.", "ERROR", MessageBoxButtons.OK, MessageBoxIcon.Error)
                            Case 3 'portugues
                                MessageBox.Show("O seguinte erro ocurriu: " & ex.Message, "ERROR", MessageBoxButtons.OK, MessageBoxIcon.Error)
                        End Select
                        Return 0
                    End Try

                    strSqlCmd = "DELETE FROM tsr_ajuste_backoffice WHERE concil_id = " & dblIdConcil
                    cmdInserta.CommandText = strSqlCmd
                    Try
                        cmdInserta.ExecuteScalar()
                    Catch ex As Exception
                        tranInserta.Rollback()
                        conInserta.Close()
                        Select Case intIdioma
                            Case 1 'español
                                MessageBox.Show("Ocurrió el siguiente error: '" & ex.Message & "'.", "ERROR", MessageBoxButtons.OK, MessageBoxIcon.Error)
                            Case 2 'inglés
                                MessageBox.Show("An error has occurred: '" & ex.Message & "'.", "ERROR", MessageBoxButtons.OK, MessageBoxIcon.Error)
                            Case 3 'portugues
                                MessageBox.Show("O seguinte erro ocurriu: " & ex.Message, "ERROR", MessageBoxButtons.OK, MessageBoxIcon.Error)
                        End Select
                        Return 0
                    End Try

                    strSqlCmd = "DELETE FROM tsr_conciliacion_backoffice WHERE concil_id = " & dblIdConcil
                    cmdInserta.CommandText = strSqlCmd
                    Try
                        cmdInserta.ExecuteScalar()
                    Catch ex As Exception
                        tranInserta.Rollback()
                        conInserta.Close()
                        Select Case intIdioma
                            Case 1 'español
                                MessageBox.Show("Ocurrió el siguiente error: '" & ex.Message & "'.", "ERROR", MessageBoxButtons.OK, MessageBoxIcon.Error)
                            Case 2 'inglés
                                MessageBox.Show("An error has occurred: '" & ex.Message & "'.", "ERROR", MessageBoxButtons.OK, MessageBoxIcon.Error)
                            Case 3 'portugues
                                MessageBox.Show("O seguinte erro ocurriu: " & ex.Message, "ERROR", MessageBoxButtons.OK, MessageBoxIcon.Error)
                        End Select
                        Return 0
                    End Try

                    strSqlCmd = "DELETE FROM tsr_conciliacion_backoffice_na WHERE concil_id = " & dblIdConcil
                    cmdInserta.CommandText = strSqlCmd
                    Try
                        cmdInserta.ExecuteScalar()
                    Catch ex As Exception
                        tranInserta.Rollback()
                        conInserta.Close()
                        Select Case intIdioma
                            Case 1 'español
                                MessageBox.Show("Ocurrió el siguiente error: '" & ex.Message & "'.", "ERROR", MessageBoxButtons.OK, MessageBoxIcon.Error)
                            Case 2 'inglés
                                MessageBox.Show("An error has occurred: '" & ex.Message & "'.", "ERROR", MessageBoxButtons.OK, MessageBoxIcon.Error)
                            Case 3 'portugues
                                MessageBox.Show("O seguinte erro ocurriu: " & ex.Message, "ERROR", MessageBoxButtons.OK, MessageBoxIcon.Error)
                        End Select
                        Return 0
                    End Try
                End If

                ' BSP rows are always deleted on a reload so the document load below can insert
                ' them again without duplicates. When bPrevio is True, or strPais is not MEXICO,
                ' nothing is loaded afterwards, so the commit leaves this id with no BSP rows.
                strSqlCmd = "DELETE FROM tsr_conciliacion_bsp WHERE concil_id = " & dblIdConcil
                cmdInserta.CommandText = strSqlCmd
                Try
                    cmdInserta.ExecuteScalar()
                Catch ex As Exception
                    tranInserta.Rollback()
                    conInserta.Close()
                    Select Case intIdioma
                        Case 1 'español
                            MessageBox.Show("Ocurrió el siguiente error: '" & ex.Message & "'.", "ERROR", MessageBoxButtons.OK, MessageBoxIcon.Error)
                        Case 2 'inglés
                            MessageBox.Show("An error has occurred: '" & ex.Message & "'.", "ERROR", MessageBoxButtons.OK, MessageBoxIcon.Error)
                        Case 3 'portugues
                            MessageBox.Show("O seguinte erro ocurriu: " & ex.Message, "ERROR", MessageBoxButtons.OK, MessageBoxIcon.Error)
                    End Select
                    Return 0
                End Try

                strSqlCmd = "UPDATE tsr_conciliacion "
                strSqlCmd = strSqlCmd & "SET "
                strSqlCmd = strSqlCmd & "iata = @iata, "
                strSqlCmd = strSqlCmd & "concil_archivo_bsp = @archBsp, "

                ' concil_archivo_bo and concil_bo are overwritten only when bReemplazarBO is True;
                ' otherwise the values from the earlier load stay. The @archBo parameter is still
                ' added further down either way.
                If bReemplazarBO Then
                    strSqlCmd = strSqlCmd & "concil_archivo_bo = @archBo, "
                End If

                strSqlCmd = strSqlCmd & "concil_fecha_inicia = '" & Format(dtFecIni, "yyyyMMdd") & "', "
                strSqlCmd = strSqlCmd & "concil_fecha_termina = '" & Format(dtFecFin, "yyyyMMdd") & "', "
                strSqlCmd = strSqlCmd & "concil_nombre = @nombre, "

                If bReemplazarBO Then
                    ' Unlike the insert branch, the name is not trimmed here, so a whitespace-only
                    ' name sets concil_bo to 1.
                    If Len(strArchBO) > 0 Then
                        strSqlCmd = strSqlCmd & "concil_bo = 1, "
                    Else
                        strSqlCmd = strSqlCmd & "concil_bo = 0, "
                    End If
                End If

                ' The capture date and user are refreshed on every reload, not just on creation.
                strSqlCmd = strSqlCmd & "concil_fecha_captura = '" & Format(Now, "yyyyMMdd") & "', "
                strSqlCmd = strSqlCmd & "usr_id = @usuario "
                strSqlCmd = strSqlCmd & "WHERE "
                strSqlCmd = strSqlCmd & "concil_id = " & dblIdConcil
                cmdInserta.CommandText = strSqlCmd
                cmdInserta.Parameters.Clear()
                cmdInserta.Parameters.AddWithValue("@iata", If(strIata, ""))
                cmdInserta.Parameters.AddWithValue("@archBsp", If(strArchBSP, ""))
                cmdInserta.Parameters.AddWithValue("@archBo", If(strArchBO, ""))
                cmdInserta.Parameters.AddWithValue("@nombre", If(strNombre, ""))
                cmdInserta.Parameters.AddWithValue("@usuario", If(strUsuario, ""))
                Try
                    cmdInserta.ExecuteScalar()
                Catch ex As Exception
                    tranInserta.Rollback()
                    conInserta.Close()
                    Select Case intIdioma
                        Case 1 'español
                            MessageBox.Show("Ocurrió el siguiente error: '" & ex.Message & "'.", "ERROR", MessageBoxButtons.OK, MessageBoxIcon.Error)
                        Case 2 'inglés
                            MessageBox.Show("An error has occurred: '" & ex.Message & "'.", "ERROR", MessageBoxButtons.OK, MessageBoxIcon.Error)
                        Case 3 'portugues
                            MessageBox.Show("O seguinte erro ocurriu: " & ex.Message, "ERROR", MessageBoxButtons.OK, MessageBoxIcon.Error)
                    End Select
                    Return 0
                End Try
            End If

            ' Data loading happens only when strPais is "MEXICO". For any other value, the header
            ' changes and deletions above are committed on their own.
            Select Case strPais
                Case "MEXICO"
                    'carga la info del documento
                    If Not bPrevio Then
                        ' The chbConsolid checkbox selects the consolidated document loader. Both
                        ' loaders receive conInserta and tranInserta, so their inserts join this
                        ' transaction, and a False return rolls back the header work as well.
                        If Not chbConsolid.Checked Then
                            If Not InfoPDF2(strArchBSP, dtFecIni, dtFecFin, dblIdConcil, dtFecIniVal, dtFecFinVal, strServidor, strSepDecimales, bIATAFree, conInserta, tranInserta) Then
                                tranInserta.Rollback()
                                conInserta.Close()
                                Return 0
                            End If
                        Else
                            If Not InfoPDF2_CONSOLID(strArchBSP, dtFecIni, dtFecFin, dblIdConcil, dtFecIniVal, dtFecFinVal, strServidor, strSepDecimales, bIATAFree, conInserta, tranInserta) Then
                                tranInserta.Rollback()
                                conInserta.Close()
                                Return 0
                            End If
                        End If
                    End If

                    'carga la info del backoffice
                    If bAnt Or Len(strArchBO) > 0 And bReemplazarBO Then
                        ' The consolidated back-office loader runs only when strTechUsuId is "169"
                        ' and the checkbox is checked; every other case goes to InfoBO.
                        If strTechUsuId = "169" And chbConsolid.Checked Then
                            If Not InfoBO_CONSOLID(strArchBO, strIata, dtFecIni, dtFecFin, dblIdConcil, conInserta, tranInserta, intBO) Then
                                tranInserta.Rollback()
                                conInserta.Close()
                                Return 0
                            End If
                        Else
                            If Not InfoBO(strArchBO, strIata, dtFecIni, dtFecFin, dblIdConcil, conInserta, tranInserta, intBO) Then
                                tranInserta.Rollback()
                                conInserta.Close()
                                Return 0
                            End If
                        End If
                    End If
            End Select

            ' Commit happens only after the header work and every loader have succeeded, and only
            ' then is the id returned.
            tranInserta.Commit()
            conInserta.Close()

            Return dblIdConcil
        Catch ex As Exception
            Try
                ' A SqlTransaction that has already been committed or rolled back reports Nothing
                ' for Connection, so this check skips a second rollback. The empty Catch stops a
                ' failing rollback from blocking the cleanup that follows.
                If tranInserta IsNot Nothing AndAlso tranInserta.Connection IsNot Nothing Then
                    tranInserta.Rollback()
                End If
            Catch
            End Try
            ' Both variables are checked for Nothing because the failure may have happened before
            ' they were assigned.
            If tranInserta IsNot Nothing Then tranInserta.Dispose()
            If conInserta IsNot Nothing Then conInserta.Close()
            Return 0
        End Try
    End Function

#End Region
#End Region

End Class

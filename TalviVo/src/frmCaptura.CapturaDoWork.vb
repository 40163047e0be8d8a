' Loads one reconciliation in the background. It first checks the form inputs. It then looks up
' any reconciliation already stored under the same name and maps the chosen back office to a
' numeric system code. A loader, chosen by country, imports the files and returns the
' reconciliation id, where 0 means the load failed; that case runs a transaction of deletes and
' stops. For system code 1 only, a second pass reads the back office over ODBC and enriches the
' loaded rows. Finally the user either hands the result to the shared consultation fields and
' closes the form, or keeps it open to load another period.
Imports System.Data.Odbc
Imports System.Data.SqlClient
Imports CrystalDecisions.CrystalReports.Engine
Imports CrystalDecisions.Shared
Imports System.ComponentModel
Imports System.IO

Partial Public Class frmCaptura
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Runs as the DoWork handler of bgwCaptura. It reads form controls and module-level values
    ''' (intIdioma, strPais, bAnt, bIATAFree, strUsrId, the date-range fields) directly. Each early
    ''' return shows a message in the language picked by intIdioma: 1 Spanish, 2 English, 3
    ''' Portuguese. It never sets e.Result, so callers learn the outcome only through the shared
    ''' fields assigned near the end.
    ''' </summary>
    Private Sub bgwCaptura_DoWork(ByVal sender As System.Object, ByVal e As System.ComponentModel.DoWorkEventArgs) Handles bgwCaptura.DoWork

        Dim strPerBSP As String = PeriodoBSP(dtFecIni.Value, dtFecFin.Value)
        ' cnSQL carries the name lookup, the delete transaction and the outer readers. cnSQL2 is
        ' opened alongside it so updates can run while a reader on cnSQL is still open.
        Dim cnSQL As SqlConnection
        Dim cnSQL2 As SqlConnection
        Dim cmdSQL As SqlCommand
        Dim strSQL As String
        ' Starts at 0. It first holds the id found by name and then the id returned by the loader.
        ' A value of 0 means no existing reconciliation or a failed load.
        Dim dblIdConcil As Double
        Dim intSist As Integer
        Dim cnODBC As OdbcConnection
        Dim cmdODBC As OdbcCommand
        Dim dtrODBC As OdbcDataReader
        Dim dtrSQL As SqlDataReader
        Dim strSeriePrev As String
        ' These start at 0 and carry state from one row to the next during the duplicate-ticket
        ' scan, so their order of assignment matters.
        Dim dblNumFacPrev, dblIdBolInfoAdicionalPrev, dblBoletoPrev As Double
        Dim strTitulo, strMsg, strTituloRep, strMsgRep As String

        Try
            ' InStr returns 0 when txtIata.Text does not occur anywhere in the "CI" setting read
            ' through GetSetting under "ANT" and section strLlave. The test is a substring match:
            ' a stored value "1111111,2222222" accepts "2222222" and also any fragment of it. An
            ' empty IATA text returns 1 from InStr and so passes. bIATAFree = True skips the check
            ' entirely.
            If InStr(1, GetSetting("ANT", strLlave, "CI", ""), txtIata.Text) = 0 And bIATAFree <> True Then
                Select Case intIdioma
                    Case 1
                        MessageBox.Show("El Archivo PDF no corresponde a una clave IATA valida.", "IATA NO VALIDA", MessageBoxButtons.OK, MessageBoxIcon.Error)
                        Exit Sub
                    Case 2
                        MessageBox.Show("The PDF file belongs to an invalid IATA number.", "NOT VALID IATA", MessageBoxButtons.OK, MessageBoxIcon.Error)
                        Exit Sub
                    Case 3
                        MessageBox.Show("IATA invalida.", "IATA INVALIDA", MessageBoxButtons.OK, MessageBoxIcon.Error)
                        Exit Sub
                End Select
                ' Reached only when intIdioma is outside 1 to 3. No message is shown, but the work
                ' still stops.
                Exit Sub
            End If

            ' A BSP file path is always required, whatever the back office or country.
            If Len(txtBSP.Text) = 0 Then
                Select Case intIdioma
                    Case 1
                        MessageBox.Show("Necesita especificar el archivo del BSP.", "FALTA BSP", MessageBoxButtons.OK, MessageBoxIcon.Error)
                        Exit Sub
                    Case 2
                        MessageBox.Show("You need to especify the BSP file.", "NEED BSP FILE", MessageBoxButtons.OK, MessageBoxIcon.Error)
                        Exit Sub
                    Case 3
                        MessageBox.Show("Back Office não valido.", "FALTA BACK OFFICE", MessageBoxButtons.OK, MessageBoxIcon.Error)
                        Exit Sub
                End Select
                Exit Sub
            End If

            ' The back-office file is optional. Once a path is given, a back-office type must also
            ' be chosen, except when bAnt is True and bIATAFree is not True. In that case the
            ' combo may stay empty and intSist keeps its default of 0.
            If Len(txtBO.Text) > 0 And (bAnt = False Or bIATAFree = True) Then
                If Len(cmbBO.Text) = 0 Then
                    Select Case intIdioma
                        Case 1
                            MessageBox.Show("Necesita especificar el Back Office al cual pertenece el archivo.", "FALTA BACK OFFICE", MessageBoxButtons.OK, MessageBoxIcon.Error)
                            Exit Sub
                        Case 2
                            MessageBox.Show("You need to choose the Back Office.", "NEED BACK OFFICE", MessageBoxButtons.OK, MessageBoxIcon.Error)
                            Exit Sub
                        Case 3
                            MessageBox.Show("Você debe especificar o arquivo do Back Office.", "FALTA BACK OFFICE", MessageBoxButtons.OK, MessageBoxIcon.Error)
                            Exit Sub
                    End Select
                    Exit Sub
                End If
            End If

            ' The connection from DbConn is used without being opened here, so it must come back
            ' open. If it is Nothing, the lookup is skipped and dblIdConcil stays 0, so the name
            ' is treated as new.
            cnSQL = DbConn()
            If Not cnSQL Is Nothing Then
                strSQL = "SELECT concil_id "
                strSQL = strSQL & "FROM "
                strSQL = strSQL & "tsr_conciliacion "
                strSQL = strSQL & "WHERE "
                strSQL = strSQL & "concil_nombre = @concil_nombre"
                cmdSQL = New SqlCommand(strSQL, cnSQL)
                ' The name is passed as a parameter, so quotes or other characters in txtNombre
                ' cannot change the statement.
                cmdSQL.Parameters.AddWithValue("@concil_nombre", txtNombre.Text)
                Try
                    ' With no matching name, ExecuteScalar returns Nothing, and assigning that to
                    ' a Double yields 0. If several rows share the name, only the first returned
                    ' concil_id is used. The object result is converted to Double implicitly.
                    dblIdConcil = cmdSQL.ExecuteScalar
                Catch ex As Exception
                    Select Case intIdioma
                        Case 1
                            MessageBox.Show("Ocurrió el siguiente error: '" & ex.Message & "'", "ERROR", MessageBoxButtons.OK, MessageBoxIcon.Error)
                        Case 2
                            MessageBox.Show("The following has occurred: '" & ex.Message & "'", "ERROR", MessageBoxButtons.OK, MessageBoxIcon.Error)
                        Case 3
                            MessageBox.Show("O seguinte erro ocurriu: '" & ex.Message & "'", "ERRO", MessageBoxButtons.OK, MessageBoxIcon.Error)
                    End Select
                    ' On a lookup failure the connection is closed before leaving, and no load is
                    ' attempted.
                    cnSQL.Close()
                    Exit Sub
                End Try
                cnSQL.Close()
            End If

            ' A positive id means the name is taken. Answering Yes keeps that id so the loader
            ' receives it and can replace the stored data. Answering No leaves everything
            ' untouched and returns focus to the name box.
            If dblIdConcil > 0 Then
                strMsgRep = ""
                strTituloRep = ""
                Select Case intIdioma
                    Case 1
                        strMsgRep = "Ya existe informacion con este nombre. Desea reemplazarla?"
                        strTituloRep = "REEMPLAZAR INFO."
                    Case 2
                        strMsgRep = "There's already information stored with this name. Do you wish to overwrite it?"
                        strTituloRep = "OVERWRITE DATA"
                    Case 3
                        strMsgRep = "Já existe informação com esse nome. Você quer substituir sua informação?"
                        strTituloRep = "SUBSTITUIR INFO."
                End Select
                If MessageBox.Show(strMsgRep, strTituloRep, MessageBoxButtons.YesNo, MessageBoxIcon.Question) = Windows.Forms.DialogResult.No Then
                    txtNombre.Focus()
                    Exit Sub
                End If
            End If

            ' The wait cursor stays on during the load and enrichment. The exit paths that call
            ' Cursors.Default below restore it.
            Me.Cursor = Cursors.WaitCursor

            ' Maps the exact combo text to the numeric system code handed to the loader and used
            ' by the enrichment switch below. Text not listed leaves intSist at 0, the same code
            ' as "ANT". Two pairs of entries share codes 10 and 11, so later code cannot tell
            ' those pairs apart.
            Select Case cmbBO.Text
                Case "AMEX (.xls)"
                    intSist = 13
                Case "ANT"
                    intSist = 0
                Case "ICAAV-WIN"
                    intSist = 1
                Case "ICAAV-PRO"
                    intSist = 2
                Case "TAAS"
                    intSist = 3
                Case "INTEGRA"
                    intSist = 4
                Case "INTERMAR"
                    intSist = 11
                Case "INTERVIAJES DEL CENTRO"
                    intSist = 10
                Case "BUSINESS PARTNER"
                    intSist = 5
                Case "TURISMATICA"
                    intSist = 6
                Case "ZEUZ"
                    intSist = 7
                Case "ULISSE MEXICO"
                    intSist = 8
                Case "ULISSE COLOMBIA"
                    intSist = 9
                Case "HOSSANA"
                    intSist = 10
                Case "TRAMS"
                    intSist = 11
                Case "VS TOURS"
                    intSist = 12
                Case "COI"
                    intSist = 14
                Case "PTA (ARGENTINA)"
                    intSist = 15
                Case "TRAVEL SOFT"
                    intSist = 16
                Case "PTA (PERU)"
                    intSist = 17
                Case "NETACTICA"
                    intSist = 18
                ' Both spellings map to 20.
                Case "GENERICO", "GENERIC"
                    intSist = 20
                Case "ULISSE PERU"
                    intSist = 19
                Case "SAVIA"
                    intSist = 21
                Case "TURISMO JET"
                    intSist = 22
                Case "AMEX (.txt)"
                    intSist = 23
                Case "PALTEC"
                    intSist = 24
                Case "COBOL"
                    intSist = 25
                Case "TRAVELTEK"
                    intSist = 26
                Case "YCIX"
                    intSist = 27
                Case "ALLEGRO"
                    intSist = 28
                Case "VIAMOSA"
                    intSist = 29
                Case "MCK TOURS"
                    intSist = 30

            End Select

            ' Picks the loader by country. The first group calls CargarInfoNet with the selected
            ' currency and strMonedas, and its result is not checked here: a 0 goes on to the
            ' delete block below. Every other country calls CargarInfoNetMEX, passing an empty
            ' string and False as its last two arguments.
            Select Case strPais
                Case "ARGENTINA", "URUGUAY", "PERU", "REP. DOMINICANA", "COSTA RICA", "HONDURAS", "JAMAICA", "BOLIVIA", "SALVADOR", "PANAMA"

                    ' rbPrevio.Checked, the validity dates dtFecIniVal and dtFecFinVal, and
                    ' strUsrId are passed through unchanged. The returned id replaces the one
                    ' found by name.
                    dblIdConcil = CargarInfoNet(dblIdConcil, txtBSP.Text, txtBO.Text, dtFecIni.Value, dtFecFin.Value, txtNombre.Text, dtFecIniVal, dtFecFinVal, txtIata.Text, intSist, rbPrevio.Checked, strUsrId, bIATAFree, cmbMoneda.Text, strMonedas)

                Case Else
                    If bAnt = True And bIATAFree <> True Then
                        ' This branch covers bAnt True without IATA-free mode. The back-office
                        ' combo may have been empty here, so intSist can be 0.
                        dblIdConcil = CargarInfoNetMEX(dblIdConcil, txtBSP.Text, txtBO.Text, dtFecIni.Value, dtFecFin.Value, txtNombre.Text, dtFecIniVal, dtFecFinVal, txtIata.Text, intSist, rbPrevio.Checked, strUsrId, bIATAFree, "", False)
                        ' On this path a 0 from the loader ends the work here, so the cleanup in
                        ' the error block below is skipped.
                        If dblIdConcil = 0 Then
                            Select Case intIdioma
                                Case 1
                                    MessageBox.Show("Error al cargar la informacion!", "ERROR", MessageBoxButtons.OK, MessageBoxIcon.Error)
                                Case 2
                                    MessageBox.Show("An error has occurred while trying to upload the data!", "ERROR", MessageBoxButtons.OK, MessageBoxIcon.Error)
                                Case 3
                                    MessageBox.Show("Erro ocurriu!", "ERRO", MessageBoxButtons.OK, MessageBoxIcon.Error)
                            End Select
                            ' The cursor is restored here because this path leaves before the
                            ' shared cleanup at the end.
                            Me.Cursor = Cursors.Default
                            Exit Sub
                        End If
                    ElseIf strPais = "COLOMBIA" Then
                        ' For Colombia only code 9 loads data. With any other code, nothing is
                        ' loaded and dblIdConcil is set to 0, so the error block below runs.
                        Select Case intSist
                            Case 9
                                dblIdConcil = CargarInfoNetMEX(dblIdConcil, txtBSP.Text, txtBO.Text, dtFecIni.Value, dtFecFin.Value, txtNombre.Text, dtFecIniVal, dtFecFinVal, txtIata.Text, intSist, rbPrevio.Checked, strUsrId, bIATAFree, "", False)
                            Case Else
                                dblIdConcil = 0
                        End Select
                    Else
                        ' This branch covers every country outside the first group and Colombia
                        ' when bAnt is False or bIATAFree is True. It handles a 0 result the same
                        ' way as the bAnt branch.
                        dblIdConcil = CargarInfoNetMEX(dblIdConcil, txtBSP.Text, txtBO.Text, dtFecIni.Value, dtFecFin.Value, txtNombre.Text, dtFecIniVal, dtFecFinVal, txtIata.Text, intSist, rbPrevio.Checked, strUsrId, bIATAFree, "", False)
                        If dblIdConcil = 0 Then
                            Select Case intIdioma
                                Case 1
                                    MessageBox.Show("Error al cargar la informacion!", "ERROR", MessageBoxButtons.OK, MessageBoxIcon.Error)
                                Case 2
                                    MessageBox.Show("An error has occurred while trying to upload the data!", "ERROR", MessageBoxButtons.OK, MessageBoxIcon.Error)
                                Case 3
                                    MessageBox.Show("Erro ocurriu!", "ERRO", MessageBoxButtons.OK, MessageBoxIcon.Error)
                            End Select
                            Me.Cursor = Cursors.Default
                            Exit Sub
                        End If
                    End If
            End Select


            ' Reached when the loader path left dblIdConcil at 0: the first country group
            ' returning 0, or Colombia with a code other than 9. Four deletes run in one
            ' transaction, the three detail tables first and tsr_conciliacion last. Each statement
            ' is built from the current dblIdConcil, which is 0 on entry to this block. If all
            ' four succeed, the changes are committed and the load-error message is shown.
            If dblIdConcil = 0 Then
                cnSQL = DbConn()
                ' Every command on this connection must carry trnConcil. SqlClient refuses to
                ' execute a command without it while the connection has a pending local
                ' transaction.
                Dim trnConcil As SqlTransaction = cnSQL.BeginTransaction
                Dim cmd As New SqlCommand
                cmd.Connection = cnSQL
                cmd.Transaction = trnConcil
                strSQL = "DELETE FROM tsr_conciliacion_bsp WHERE concil_id = " & dblIdConcil
                cmd.CommandText = strSQL
                Try
                    ' ExecuteScalar is used only to run the DELETE; its result is ignored.
                    cmd.ExecuteScalar()
                Catch ex As Exception
                    ' Rolling back here undoes any earlier delete in the same transaction, so the
                    ' four tables are never left partly cleared. The connection is closed before
                    ' the message is shown.
                    trnConcil.Rollback()
                    cnSQL.Close()
                    Select Case intIdioma
                        Case 1
                            MessageBox.Show("Ocurrió el siguiente error: '" & ex.Message & "'", "ERROR", MessageBoxButtons.OK, MessageBoxIcon.Error)
                        Case 2
                            MessageBox.Show("The following has occurred: '" & ex.Message & "'", "ERROR", MessageBoxButtons.OK, MessageBoxIcon.Error)
                        Case 3
                            MessageBox.Show("O seguinte erro ocurriu: '" & ex.Message & "'", "ERRO", MessageBoxButtons.OK, MessageBoxIcon.Error)
                    End Select
                    Exit Sub
                End Try
                strSQL = "DELETE FROM tsr_conciliacion_backoffice WHERE concil_id = " & dblIdConcil
                cmd.CommandText = strSQL
                Try
                    cmd.ExecuteScalar()
                Catch ex As Exception
                    trnConcil.Rollback()
                    cnSQL.Close()
                    Select Case intIdioma
                        Case 1
                            MessageBox.Show("Ocurrió el siguiente error: '" & ex.Message & "'", "ERROR", MessageBoxButtons.OK, MessageBoxIcon.Error)
                        Case 2
                            MessageBox.Show("The following has occurred: '" & ex.Message & "'", "ERROR", MessageBoxButtons.OK, MessageBoxIcon.Error)
                        Case 3
                            MessageBox.Show("O seguinte erro ocurriu: '" & ex.Message & "'", "ERRO", MessageBoxButtons.OK, MessageBoxIcon.Error)
                    End Select
                    Exit Sub
                End Try
                strSQL = "DELETE FROM tsr_boletos_revisar_cwt WHERE concil_id = " & dblIdConcil
                cmd.CommandText = strSQL
                Try
                    cmd.ExecuteScalar()
                Catch ex As Exception
                    trnConcil.Rollback()
                    cnSQL.Close()
                    Select Case intIdioma
                        Case 1
                            MessageBox.Show("Ocurrió el siguiente error: '" & ex.Message & "'", "ERROR", MessageBoxButtons.OK, MessageBoxIcon.Error)
                        Case 2
                            MessageBox.Show("The following has occurred: '" & ex.Message & "'", "ERROR", MessageBoxButtons.OK, MessageBoxIcon.Error)
                        Case 3
                            MessageBox.Show("O seguinte erro ocurriu: '" & ex.Message & "'", "ERRO", MessageBoxButtons.OK, MessageBoxIcon.Error)
                    End Select
                    Exit Sub
                End Try
                strSQL = "DELETE FROM tsr_conciliacion WHERE concil_id = " & dblIdConcil
                cmd.CommandText = strSQL
                Try
                    cmd.ExecuteScalar()
                Catch ex As Exception
                    trnConcil.Rollback()
                    cnSQL.Close()
                    Select Case intIdioma
                        Case 1
                            MessageBox.Show("Ocurrió el siguiente error: '" & ex.Message & "'", "ERROR", MessageBoxButtons.OK, MessageBoxIcon.Error)
                        Case 2
                            MessageBox.Show("The following has occurred: '" & ex.Message & "'", "ERROR", MessageBoxButtons.OK, MessageBoxIcon.Error)
                        Case 3
                            MessageBox.Show("O seguinte erro ocurriu: '" & ex.Message & "'", "ERRO", MessageBoxButtons.OK, MessageBoxIcon.Error)
                    End Select
                    Exit Sub
                End Try
                ' Commit happens only after all four deletes succeed. After that the load is still
                ' reported as failed.
                trnConcil.Commit()
                cnSQL.Close()
                Select Case intIdioma
                    Case 1
                        MessageBox.Show("Error al cargar la informacion!", "ERROR", MessageBoxButtons.OK, MessageBoxIcon.Error)
                    Case 2
                        MessageBox.Show("An error has occurred while trying to upload the data!", "ERROR", MessageBoxButtons.OK, MessageBoxIcon.Error)
                    Case 3
                        MessageBox.Show("Erro ocurriu!", "ERRO", MessageBoxButtons.OK, MessageBoxIcon.Error)
                End Select
                Me.Cursor = Cursors.Default
                Exit Sub
            End If

            ' Enrichment runs only for system code 1. Code 0 and every other code go straight to
            ' the success messages.
            Select Case intSist
                Case 0

                Case 1

                    ' Two SQL connections are needed because a SqlConnection with an open data
                    ' reader cannot run another command. dtrSQL reads on cnSQL while cmd2 writes
                    ' through cnSQL2.
                    cnSQL = DbConn()
                    cnSQL2 = DbConn
                    Try
                        ' A failure opening the back-office connection is ignored. cnODBC then
                        ' stays Nothing, and the Else branch below closes cnSQL and cnSQL2.
                        cnODBC = DbIW()
                    Catch ex As Exception
                    End Try
                    ' All the back-office queries below go through the one cmdODBC on cnODBC.
                    If Not cnODBC Is Nothing Then

                        Dim cmd1 As New SqlCommand
                        Dim cmd2 As New SqlCommand
                        cmd1.Connection = cnSQL
                        cmd2.Connection = cnSQL2
                        cmdODBC = New OdbcCommand
                        cmdODBC.Connection = cnODBC

                        ' Selects the BSP tickets of this reconciliation that have no matching
                        ' back-office row, ordered by ticket number. These are the tickets to look
                        ' for under other invoices.
                        strSQL = "SELECT "
                        strSQL = strSQL & "conbsp_id, "
                        strSQL = strSQL & "conbsp_boleto "
                        strSQL = strSQL & "FROM "
                        strSQL = strSQL & "tsr_conciliacion_bsp "
                        strSQL = strSQL & "WHERE "
                        strSQL = strSQL & "concil_id = " & dblIdConcil & " AND "
                        strSQL = strSQL & "conbsp_boleto NOT IN(SELECT conbo_boleto FROM tsr_conciliacion_backoffice WHERE concil_id = " & dblIdConcil & ") "
                        strSQL = strSQL & "ORDER BY "
                        strSQL = strSQL & "conbsp_boleto ASC "
                        cmd1.CommandText = strSQL
                        Try
                            ' dtrSQL stays open on cnSQL for the whole loop. All updates therefore
                            ' go through cmd2 on the second connection.
                            dtrSQL = cmd1.ExecuteReader
                            While dtrSQL.Read
                                ' Finds the back-office invoices whose detail lines carry this
                                ' ticket. The ticket number is spliced in as a bare numeric
                                ' literal. Grouping by series, client, seller and class yields one
                                ' row per group, holding the highest invoice number in that group.
                                strSQL = "SELECT "
                                strSQL = strSQL & "a.id_serie, "
                                strSQL = strSQL & "MAX(a.fac_numero) AS fac_numero, "
                                strSQL = strSQL & "a.id_cliente, "
                                strSQL = strSQL & "a.id_vendedor_tit, "
                                strSQL = strSQL & "c.cla_fac "
                                strSQL = strSQL & "FROM "
                                strSQL = strSQL & "dba.datos_factura a, "
                                strSQL = strSQL & "dba.detalle_factura b, "
                                strSQL = strSQL & "dba.concecutivo_boletos c "
                                strSQL = strSQL & "WHERE "
                                strSQL = strSQL & "b.id_sucursal = a.id_sucursal AND "
                                strSQL = strSQL & "b.id_serie = a.id_serie AND "
                                strSQL = strSQL & "b.fac_numero = a.fac_numero AND "
                                strSQL = strSQL & "b.id_boleto = c.id_boleto AND "
                                strSQL = strSQL & "b.numero_bol = c.numero_bol AND "
                                strSQL = strSQL & "b.numero_bol = " & CStr(dtrSQL.Item("conbsp_boleto")) & " "
                                strSQL = strSQL & "GROUP BY "
                                strSQL = strSQL & "a.id_serie, "
                                strSQL = strSQL & "a.id_cliente, "
                                strSQL = strSQL & "a.id_vendedor_tit, "
                                strSQL = strSQL & "c.cla_fac "
                                ' cmdODBC is reused for every ticket, so its text is replaced on
                                ' each pass.
                                cmdODBC.CommandText = strSQL
                                Try
                                    ' If this three-table query throws, the catch below retries
                                    ' the same lookup without dba.concecutivo_boletos and returns
                                    ' an empty cla_fac. An error in that retry is not caught
                                    ' locally and ends the whole loop through the outer catch.
                                    dtrODBC = cmdODBC.ExecuteReader
                                    While dtrODBC.Read
                                        strSQL = "UPDATE tsr_conciliacion_bsp "
                                        strSQL = strSQL & "SET "
                                        ' The note is appended after a '/' separator, so notes
                                        ' from earlier matches or runs are kept.
                                        strSQL = strSQL & "conbsp_observaciones = conbsp_observaciones + '/' + @observaciones "
                                        strSQL = strSQL & "WHERE "
                                        strSQL = strSQL & "concil_id = " & dblIdConcil & " AND "
                                        strSQL = strSQL & "conbsp_boleto = " & CStr(dtrSQL.Item("conbsp_boleto"))
                                        cmd2.CommandText = strSQL
                                        ' cmd2 is shared by every statement in this section.
                                        ' Clearing its parameters first avoids adding a second
                                        ' @observaciones.
                                        cmd2.Parameters.Clear()
                                        ' Example: series A and invoice 1234 produce "ESTE BOLETO
                                        ' ESTA REFACTURADO EN A 1234". Two grouped rows append two
                                        ' notes, each after its own '/'.
                                        cmd2.Parameters.AddWithValue("@observaciones", "ESTE BOLETO ESTA REFACTURADO EN " & dtrODBC.Item("id_serie") & " " & CStr(dtrODBC.Item("fac_numero")))
                                        cmd2.ExecuteScalar()
                                    End While
                                    ' The ODBC reader must be closed before cmdODBC runs the next
                                    ' ticket's query.
                                    dtrODBC.Close()
                                Catch ex As Exception
                                    ' Same lookup without the class table. Grouping drops cla_fac,
                                    ' and the column is returned as an empty literal so the row
                                    ' shape matches the primary query.
                                    strSQL = "SELECT "
                                    strSQL = strSQL & "a.id_serie, "
                                    strSQL = strSQL & "MAX(a.fac_numero) AS fac_numero, "
                                    strSQL = strSQL & "a.id_cliente, "
                                    strSQL = strSQL & "a.id_vendedor_tit, "
                                    strSQL = strSQL & "'' AS cla_fac "
                                    strSQL = strSQL & "FROM "
                                    strSQL = strSQL & "dba.datos_factura a, "
                                    strSQL = strSQL & "dba.detalle_factura b "
                                    strSQL = strSQL & "WHERE "
                                    strSQL = strSQL & "b.id_sucursal = a.id_sucursal AND "
                                    strSQL = strSQL & "b.id_serie = a.id_serie AND "
                                    strSQL = strSQL & "b.fac_numero = a.fac_numero AND "
                                    strSQL = strSQL & "b.numero_bol = " & CStr(dtrSQL.Item("conbsp_boleto")) & " "
                                    strSQL = strSQL & "GROUP BY "
                                    strSQL = strSQL & "a.id_serie, "
                                    strSQL = strSQL & "a.id_cliente, "
                                    strSQL = strSQL & "a.id_vendedor_tit "
                                    cmdODBC.CommandText = strSQL
                                    dtrODBC = cmdODBC.ExecuteReader
                                    While dtrODBC.Read
                                        strSQL = "UPDATE tsr_conciliacion_bsp "
                                        strSQL = strSQL & "SET "
                                        strSQL = strSQL & "conbsp_observaciones = conbsp_observaciones + '/' + @observaciones "
                                        strSQL = strSQL & "WHERE "
                                        strSQL = strSQL & "concil_id = " & dblIdConcil & " AND "
                                        strSQL = strSQL & "conbsp_boleto = " & CStr(dtrSQL.Item("conbsp_boleto"))
                                        cmd2.CommandText = strSQL
                                        cmd2.Parameters.Clear()
                                        cmd2.Parameters.AddWithValue("@observaciones", "ESTE BOLETO ESTA REFACTURADO EN " & dtrODBC.Item("id_serie") & " " & CStr(dtrODBC.Item("fac_numero")))
                                        cmd2.ExecuteScalar()
                                    End While
                                    dtrODBC.Close()
                                End Try
                            End While
                            dtrSQL.Close()
                        Catch ex As Exception
                            MessageBox.Show(ex.Message)
                            cnODBC.Close()
                            cnSQL.Close()
                            cnSQL2.Close()
                            Me.Cursor = Cursors.Default
                            Exit Sub
                        End Try

                        ''CHECAR SI CONTIENE BOLETOS DUPLICADOS ---inicia
                        ''AGREGADO EL DIA 8 JUL.09
                        strSQL = "SELECT "
                        ' Selects the back-office rows whose ticket occurs more than once in this
                        ' reconciliation. They are ordered by ticket and then by invoice number
                        ' descending, so each ticket's newest invoice comes first.
                        strSQL = strSQL & "conbo_id, "
                        strSQL = strSQL & "conbo_boleto, "
                        strSQL = strSQL & "conbo_seriefac, "
                        strSQL = strSQL & "conbo_numfac, "
                        strSQL = strSQL & "conbo_estatus "
                        strSQL = strSQL & "FROM "
                        strSQL = strSQL & "tsr_conciliacion_backoffice "
                        strSQL = strSQL & "WHERE "
                        strSQL = strSQL & "conbo_boleto IN( "
                        strSQL = strSQL & "Select conbo_boleto "
                        strSQL = strSQL & "FROM tsr_conciliacion_backoffice "
                        strSQL = strSQL & "WHERE "
                        strSQL = strSQL & "concil_id = " & dblIdConcil & " "
                        strSQL = strSQL & "GROUP BY conbo_boleto "
                        strSQL = strSQL & "HAVING ( COUNT(conbo_boleto) > 1 )) AND "
                        strSQL = strSQL & "concil_id = " & dblIdConcil & " "
                        strSQL = strSQL & "ORDER BY "
                        strSQL = strSQL & "conbo_boleto, "
                        strSQL = strSQL & "conbo_numfac DESC"
                        cmd1.CommandText = strSQL
                        Try
                            dtrSQL = cmd1.ExecuteReader
                            While dtrSQL.Read
                                ' Walk for ticket 555 with invoices 30 (id 7), 20 (id 8) and 10
                                ' (id 9). Row 1 is a new ticket, so id 7 is remembered. Row 2
                                ' repeats the ticket: row 7 gets "ESTE DOCUMENTO SUSTITUYE A
                                ' <series> 20" and id 8 is remembered. Row 3 gives row 8 the note
                                ' for invoice 10. The lowest invoice gets no note, and each note
                                ' replaces the observation text instead of appending.
                                If dblBoletoPrev = CDbl(dtrSQL.Item("conbo_boleto")) Then
                                    strSQL = "UPDATE tsr_conciliacion_backoffice "
                                    strSQL = strSQL & "SET "
                                    strSQL = strSQL & "conbo_observaciones = @observaciones "
                                    strSQL = strSQL & "WHERE "
                                    strSQL = strSQL & "concil_id = " & dblIdConcil & " AND "
                                    strSQL = strSQL & "conbo_id = " & dblIdBolInfoAdicionalPrev
                                    cmd2.CommandText = strSQL
                                    cmd2.Parameters.Clear()
                                    cmd2.Parameters.AddWithValue("@observaciones", "ESTE DOCUMENTO SUSTITUYE A " & dtrSQL.Item("conbo_seriefac") & " " & CStr(dtrSQL.Item("conbo_numfac")))
                                    cmd2.ExecuteScalar()
                                    ' Moving the remembered id forward makes each note land on the
                                    ' row just above it in the descending invoice order.
                                    dblIdBolInfoAdicionalPrev = dtrSQL.Item("conbo_id")
                                    dblBoletoPrev = dtrSQL.Item("conbo_boleto")
                                Else
                                    strSeriePrev = dtrSQL.Item("conbo_seriefac")
                                    dblNumFacPrev = dtrSQL.Item("conbo_numfac")
                                    dblIdBolInfoAdicionalPrev = dtrSQL.Item("conbo_id")
                                    dblBoletoPrev = dtrSQL.Item("conbo_boleto")
                                End If
                            End While
                            ' The reader is closed so cmd1 can run the refund query next.
                            dtrSQL.Close()
                        Catch ex As Exception
                            MessageBox.Show(ex.Message)
                            cnODBC.Close()
                            cnSQL.Close()
                            cnSQL2.Close()
                            Me.Cursor = Cursors.Default
                            Exit Sub
                        End Try
                        ''CHECAR SI CONTIENE BOLETOS DUPLICADOS ---fin

                        ''CHECAR SI HAY REEMBOLSOS PARA REFACTURARLOS
                        ''AGREGADO EL DIA 8 MAY.09
                        strSQL = "SELECT "
                        ' Selects this reconciliation's rows whose ticket type contains "REEMB".
                        ' This block sits outside a local Try, so any error in it goes to the
                        ' method's outer catch.
                        strSQL = strSQL & "conbsp_id, "
                        strSQL = strSQL & "conbsp_observaciones "
                        strSQL = strSQL & "FROM "
                        strSQL = strSQL & "tsr_conciliacion_bsp "
                        strSQL = strSQL & "WHERE "
                        strSQL = strSQL & "concil_id = " & dblIdConcil & " AND "
                        strSQL = strSQL & "conbsp_tipo_boleto LIKE '%REEMB%'"
                        cmd1.CommandText = strSQL
                        dtrSQL = cmd1.ExecuteReader
                        While dtrSQL.Read
                            'Se obtiene el numero de boleto origen
                            If Len(Trim(dtrSQL.Item("conbsp_observaciones"))) > 0 Then
                                ' The original ticket is the 10 characters starting at position 7
                                ' of the left-trimmed observation. For "XXXXXX0123456789 rest"
                                ' that is "0123456789". A shorter observation yields fewer
                                ' characters. IsNumeric gates the value before it is spliced into
                                ' the ODBC query.
                                Dim strBoletoOri As String = Mid(LTrim(dtrSQL.Item("conbsp_observaciones")), 7, 10)
                                If IsNumeric(strBoletoOri) Then
                                    strSQL = "SELECT "
                                    strSQL = strSQL & "id_serie, "
                                    strSQL = strSQL & "fac_numero "
                                    strSQL = strSQL & "FROM "
                                    strSQL = strSQL & "dba.detalle_factura "
                                    strSQL = strSQL & "WHERE "
                                    ' Only back-office detail lines with id_stat = 1 are taken.
                                    ' When several match, each one updates the same refund row, so
                                    ' the last one read decides the stored series and invoice.
                                    strSQL = strSQL & "numero_bol = " & strBoletoOri & " AND "
                                    strSQL = strSQL & "id_stat = 1"
                                    cmdODBC.CommandText = strSQL
                                    dtrODBC = cmdODBC.ExecuteReader
                                    While dtrODBC.Read
                                        strSQL = "UPDATE tsr_conciliacion_bsp "
                                        strSQL = strSQL & "SET "
                                        strSQL = strSQL & "conbsp_seriefac = @seriefac, "
                                        strSQL = strSQL & "conbsp_numfac = " & CStr(dtrODBC.Item("fac_numero"))
                                        strSQL = strSQL & "WHERE "
                                        strSQL = strSQL & "concil_id = " & dblIdConcil & " AND "
                                        strSQL = strSQL & "conbsp_id = " & CStr(dtrSQL.Item("conbsp_id"))
                                        cmd2.CommandText = strSQL
                                        cmd2.Parameters.Clear()
                                        ' Concatenating with "" turns a DBNull series into an
                                        ' empty string, so the parameter always carries a string.
                                        cmd2.Parameters.AddWithValue("@seriefac", dtrODBC.Item("id_serie") & "")
                                        Try
                                            cmd2.ExecuteScalar()
                                        Catch ex As Exception
                                            MessageBox.Show(ex.Message)
                                            cnODBC.Close()
                                            cnSQL.Close()
                                            cnSQL2.Close()
                                        End Try
                                    End While
                                    dtrODBC.Close()
                                End If
                            End If
                        End While
                        dtrSQL.Close()
                        ''CHECAR SI HAY REEMBOLSOS PARA REFACTURARLOS

                        strSQL = "DELETE FROM tsr_informacion_adicional WHERE concil_id = " & dblIdConcil
                        cmd1.CommandText = strSQL
                        cmd1.ExecuteScalar()

                        ' This pass covers every BSP ticket of the reconciliation, not only the
                        ' ones missing from the back office.
                        strSQL = "SELECT DISTINCT "
                        strSQL = strSQL & "conbsp_id, "
                        strSQL = strSQL & "conbsp_boleto "
                        strSQL = strSQL & "FROM "
                        strSQL = strSQL & "tsr_conciliacion_bsp "
                        strSQL = strSQL & "WHERE "
                        strSQL = strSQL & "concil_id = " & dblIdConcil & " "
                        strSQL = strSQL & "ORDER BY "
                        strSQL = strSQL & "conbsp_boleto ASC "
                        cmd1.CommandText = strSQL
                        Try
                            dtrSQL = cmd1.ExecuteReader
                            While dtrSQL.Read
                                strSQL = "SELECT "
                                strSQL = strSQL & "a.id_serie, "
                                strSQL = strSQL & "MAX(a.fac_numero) AS fac_numero, "
                                strSQL = strSQL & "a.id_cliente, "
                                strSQL = strSQL & "a.id_vendedor_tit, "
                                strSQL = strSQL & "c.cla_fac "
                                strSQL = strSQL & "FROM "
                                strSQL = strSQL & "dba.datos_factura a, "
                                strSQL = strSQL & "dba.detalle_factura b, "
                                strSQL = strSQL & "dba.concecutivo_boletos c "
                                strSQL = strSQL & "WHERE "
                                strSQL = strSQL & "b.id_sucursal = a.id_sucursal AND "
                                strSQL = strSQL & "b.id_serie = a.id_serie AND "
                                strSQL = strSQL & "b.fac_numero = a.fac_numero AND "
                                strSQL = strSQL & "b.id_boleto = c.id_boleto AND "
                                strSQL = strSQL & "b.numero_bol = c.numero_bol AND "
                                strSQL = strSQL & "b.numero_bol = " & CStr(dtrSQL.Item("conbsp_boleto")) & " "
                                strSQL = strSQL & "GROUP BY "
                                strSQL = strSQL & "a.id_serie, "
                                strSQL = strSQL & "a.id_cliente, "
                                strSQL = strSQL & "a.id_vendedor_tit, "
                                strSQL = strSQL & "c.cla_fac "
                                cmdODBC.CommandText = strSQL
                                Try
                                    dtrODBC = cmdODBC.ExecuteReader
                                    While dtrODBC.Read
                                        ' Checking the count first means only the first
                                        ' back-office row read for each conbsp_id is inserted;
                                        ' later grouped rows for it are skipped. Together with the
                                        ' delete above, each BSP row ends with at most one
                                        ' additional-info row.
                                        strSQL = "SELECT COUNT(*) FROM tsr_informacion_adicional "
                                        strSQL = strSQL & "WHERE "
                                        strSQL = strSQL & "concil_id = " & dblIdConcil & " AND "
                                        strSQL = strSQL & "conbsp_id = " & CStr(dtrSQL.Item("conbsp_id"))
                                        cmd2.CommandText = strSQL
                                        ' CInt converts the COUNT(*) result before the comparison.
                                        If CInt(cmd2.ExecuteScalar) = 0 Then
                                            strSQL = "INSERT INTO tsr_informacion_adicional("
                                            strSQL = strSQL & "concil_id, "
                                            strSQL = strSQL & "conbsp_id, "
                                            strSQL = strSQL & "ia_clase, "
                                            strSQL = strSQL & "ia_interlineal, "
                                            strSQL = strSQL & "ia_tourcode, "
                                            strSQL = strSQL & "ia_cteid) "
                                            strSQL = strSQL & "VALUES("
                                            strSQL = strSQL & dblIdConcil & ", "
                                            strSQL = strSQL & CStr(dtrSQL.Item("conbsp_id")) & ", "
                                            strSQL = strSQL & "@ia_clase, "
                                            ' ia_interlineal is always stored as 0 by this code.
                                            strSQL = strSQL & "0, "
                                            strSQL = strSQL & "@ia_tourcode, "
                                            strSQL = strSQL & "@ia_cteid) "
                                            cmd2.CommandText = strSQL
                                            cmd2.Parameters.Clear()
                                            ' Maps cla_fac to ia_clase, id_vendedor_tit to
                                            ' ia_tourcode and id_cliente to ia_cteid. Appending ""
                                            ' turns DBNull into an empty string for each one.
                                            cmd2.Parameters.AddWithValue("@ia_clase", dtrODBC.Item("cla_fac") & "")
                                            cmd2.Parameters.AddWithValue("@ia_tourcode", dtrODBC.Item("id_vendedor_tit") & "")
                                            cmd2.Parameters.AddWithValue("@ia_cteid", dtrODBC.Item("id_cliente") & "")
                                            cmd2.ExecuteScalar()
                                        End If
                                    End While
                                    dtrODBC.Close()
                                Catch ex As Exception
                                    ' Same fallback as in the first pass: without the class table,
                                    ' ia_clase is stored as an empty string.
                                    strSQL = "SELECT "
                                    strSQL = strSQL & "a.id_serie, "
                                    strSQL = strSQL & "MAX(a.fac_numero) AS fac_numero, "
                                    strSQL = strSQL & "a.id_cliente, "
                                    strSQL = strSQL & "a.id_vendedor_tit, "
                                    strSQL = strSQL & "'' AS cla_fac "
                                    strSQL = strSQL & "FROM "
                                    strSQL = strSQL & "dba.datos_factura a, "
                                    strSQL = strSQL & "dba.detalle_factura b "
                                    strSQL = strSQL & "WHERE "
                                    strSQL = strSQL & "b.id_sucursal = a.id_sucursal AND "
                                    strSQL = strSQL & "b.id_serie = a.id_serie AND "
                                    strSQL = strSQL & "b.fac_numero = a.fac_numero AND "
                                    strSQL = strSQL & "b.numero_bol = " & CStr(dtrSQL.Item("conbsp_boleto")) & " "
                                    strSQL = strSQL & "GROUP BY "
                                    strSQL = strSQL & "a.id_serie, "
                                    strSQL = strSQL & "a.id_cliente, "
                                    strSQL = strSQL & "a.id_vendedor_tit "
                                    cmdODBC.CommandText = strSQL
                                    dtrODBC = cmdODBC.ExecuteReader
                                    While dtrODBC.Read
                                        strSQL = "SELECT COUNT(*) FROM tsr_informacion_adicional "
                                        strSQL = strSQL & "WHERE "
                                        strSQL = strSQL & "concil_id = " & dblIdConcil & " AND "
                                        strSQL = strSQL & "conbsp_id = " & CStr(dtrSQL.Item("conbsp_id"))
                                        cmd2.CommandText = strSQL
                                        If CInt(cmd2.ExecuteScalar) = 0 Then
                                            strSQL = "INSERT INTO tsr_informacion_adicional("
                                            strSQL = strSQL & "concil_id, "
                                            strSQL = strSQL & "conbsp_id, "
                                            strSQL = strSQL & "ia_clase, "
                                            strSQL = strSQL & "ia_interlineal, "
                                            strSQL = strSQL & "ia_tourcode, "
                                            strSQL = strSQL & "ia_cteid) "
                                            strSQL = strSQL & "VALUES("
                                            strSQL = strSQL & dblIdConcil & ", "
                                            strSQL = strSQL & CStr(dtrSQL.Item("conbsp_id")) & ", "
                                            strSQL = strSQL & "@ia_clase, "
                                            strSQL = strSQL & "0, "
                                            strSQL = strSQL & "@ia_tourcode, "
                                            strSQL = strSQL & "@ia_cteid) "
                                            cmd2.CommandText = strSQL
                                            cmd2.Parameters.Clear()
                                            cmd2.Parameters.AddWithValue("@ia_clase", dtrODBC.Item("cla_fac") & "")
                                            cmd2.Parameters.AddWithValue("@ia_tourcode", dtrODBC.Item("id_vendedor_tit") & "")
                                            cmd2.Parameters.AddWithValue("@ia_cteid", dtrODBC.Item("id_cliente") & "")
                                            cmd2.ExecuteScalar()
                                        End If
                                    End While
                                    dtrODBC.Close()
                                End Try
                            End While
                            dtrSQL.Close()
                        Catch ex As Exception
                            MessageBox.Show(ex.Message)
                            cnODBC.Close()
                            cnSQL.Close()
                            cnSQL2.Close()
                        End Try
                        cnODBC.Close()
                        cnSQL.Close()
                        cnSQL2.Close()
                    Else
                        ' The back-office connection could not be opened, so only the two SQL
                        ' connections are released and the enrichment is skipped.
                        cnSQL.Close()
                        cnSQL2.Close()
                    End If

            End Select

            ' Shown for every code that reaches this point, including codes with no enrichment.
            Select Case intIdioma
                Case 1
                    MessageBox.Show("La informacion se cargo correctamente!", "INFO. CARGADA", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                Case 2
                    MessageBox.Show("The data was correctly uploaded!", "INFO. CARGADA", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                Case 3
                    MessageBox.Show("A informação se guardó de maneira correta!", "INFO. GUARDADA", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End Select

            Select Case intIdioma
                Case 1
                    strMsg = "Desea cargar otro periodo?"
                    strTitulo = "CARGAR PERIODO"
                Case 2
                    strMsg = "Do wish to upload another report?"
                    strTitulo = "UPLOAD REPORT"
                Case 3
                    strMsg = "Você quer guardar outro período?"
                    strTitulo = "GUARDAR PERIODO"
            End Select

            ' No means the user is finished. The name, id, IATA and period go into the shared
            ' consultation fields, bOperacion is set and the form closes. Yes keeps the form open
            ' with bCargarOtrPer set so another period can be loaded.
            If MessageBox.Show(strMsg, strTitulo, MessageBoxButtons.YesNo, MessageBoxIcon.Question) = Windows.Forms.DialogResult.No Then
                Me.Cursor = Cursors.Default
                strRepNomConsulta = txtNombre.Text
                dblIdConcilConsulta = dblIdConcil
                strIataConsulta = txtIata.Text
                dtPerFecIni = dtFecIni.Value
                dtPerFecFin = dtFecFin.Value
                bOperacion = True
                ' Close does not end this method, so the assignment on the next line still runs.
                Me.Close()
                bCargarOtrPer = False
            Else
                bCargarOtrPer = True
            End If
            ' Restores the cursor on the Yes path; on the No path it was already reset before
            ' closing.
            Me.Cursor = Cursors.Default
        Catch ex As Exception

            ' Any exception not handled above ends the work: the connections are closed, the
            ' cursor is restored and its message is shown.
            If Not cnODBC Is Nothing Then cnODBC.Close()
            ' Each connection is checked for Nothing because the failure may have happened before
            ' it was created.
            If Not cnSQL Is Nothing Then cnSQL.Close()
            If Not cnSQL2 Is Nothing Then cnSQL2.Close()
            Me.Cursor = Cursors.Default
            MessageBox.Show(ex.Message)
            Exit Sub

        End Try
    End Sub


End Class

Imports System.Data.SqlClient

Partial Public Class frmConciliacion
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Rebuilds the fgCat grid as a side-by-side comparison of BSP and back-office ticket amounts
    ''' for the current selection, with running totals in row 1. It first replaces the user's rows
    ''' in tsr_conciliacion_consulta inside a transaction on dbConexion. It then runs three
    ''' stored-procedure reads on cnSQLCmd: paired tickets, BSP-only tickets and back-office-only
    ''' tickets. While each reader is open, cnSQLCmd1 on the second connection dbConn1 runs counts
    ''' and resets per-ticket status flags. Finally it removes the user's hidden columns, autosizes
    ''' and commits; on any exception it shows a message and closes both connections without
    ''' committing.
    ''' </summary>
    Private Sub ObtieneSConcilTodos()
        'Config grid
        ConfiguraSConcilTodos()

        ' Drives the work bound to dbTrans: the consulta refresh and the three stored-procedure
        ' readers, each of which stays open while its rows are walked.
        Dim cnSQLCmd As SqlClient.SqlCommand
        ' Runs the per-ticket counts, the status UPDATEs and the hidden-column query on dbConn1. A
        ' second connection is needed because an open SqlDataReader keeps dbConexion busy, and no
        ' other command can run on it until that reader is closed.
        Dim cnSQLCmd1 As SqlClient.SqlCommand
        Dim dbConexion As SqlClient.SqlConnection

        ' Not enlisted in dbTrans, so every statement run through cnSQLCmd1 takes effect on its
        ' own as it executes, independent of the final Commit or of an early exit.
        Dim dbConn1 As SqlClient.SqlConnection

        ' Recreated before each stored-procedure call, after cnSQLCmd.Parameters has been cleared
        ' of the previous call's parameters.
        Dim paramUsrId As SqlClient.SqlParameter
        ' Used only when no reconciliation id is given; the procedures then receive the period
        ' bounds dtPerFecIni and dtPerFecFin along with the user id.
        Dim paramFecIni As SqlClient.SqlParameter
        Dim paramFecFin As SqlClient.SqlParameter

        ' Conciliation ticket number of the previous paired row. It starts at 0, so the first row
        ' counts as new unless its ticket number is 0, and it only detects a ticket repeated on
        ' consecutive rows.
        Dim dblComprobarSCBSP As Double

        ' Running totals for the totals row, three per amount: the BSP-side sum, the
        ' back-office-side sum and the sum of the differences. Each pass adds only the sides it
        ' has, and difference totals are read back from grid cells so they match what is shown.
        Dim dblContadoBSPR2 As Double
        Dim dblContadoBORR2 As Double
        Dim dblContadoBSPmBOR2 As Double
        Dim dblCreditoBSPR2 As Double
        Dim dblCreditoBORR2 As Double
        Dim dblCreditoBSPmBOR2 As Double
        Dim dblImpuestoBSPR2 As Double
        Dim dblImpuestoBORR2 As Double
        Dim dblImpuestoBSPmBOR2 As Double
        Dim dblTotalBSPR2 As Double
        Dim dblTotalBORR2 As Double
        Dim dblTotalBSPmBOR2 As Double
        Dim dblComisionBSPR2 As Double
        Dim dblComisionBORR2 As Double
        Dim dblComisionBSPmBOR2 As Double
        Dim dblIvaComisionBSPR2 As Double
        Dim dblIvaComisionBORR2 As Double
        Dim dblIvaComisionBSPmBOR2 As Double
        ' Totals for columns 29 to 31, which compare the BSP conbsp_gto_anulacion with the
        ' back-office conbo_otro_uno.
        Dim dblGastosBSPR As Double
        Dim dblGastosBORR As Double
        Dim dblGastosBSPmBOR As Double
        ' Written to the totals row only when strPais is COLOMBIA; the three groups total columns
        ' 32-34, 35-37 and 38-40 in that order.
        Dim dblOtrosBSPR22 As Double
        Dim dblOtrosBORR22 As Double
        Dim dblOtrosBSPmBOR22 As Double
        Dim dblOtrosBSPR12 As Double
        Dim dblOtrosBORR12 As Double
        Dim dblOtrosBSPmBOR12 As Double
        Dim dblOtrosBSPR123 As Double
        Dim dblOtrosBORR123 As Double
        Dim dblOtrosBSPmBOR123 As Double
        ' Net totals go to columns 41-43 for COLOMBIA and to 32-34 for every other country.
        Dim dblNetoBSPR2 As Double
        Dim dblNetoBORR2 As Double
        Dim dblNetoBSPmBOR2 As Double

        ' Decides per paired row whether the row is processed at all, then is reused to hold
        ' whether the match count for that ticket was exactly 1.
        Dim blnConcil As Boolean
        ' ReadUncommitted transaction covering the consulta refresh and the stored-procedure reads
        ' on dbConexion; it is committed only after the whole grid has been built.
        Dim dbTrans As SqlClient.SqlTransaction
        Dim strSQLString As String

        ' Reused for the three passes and the hidden-column query; each pass closes it before
        ' cnSQLCmd runs the next procedure.
        Dim cnSQLDataRdr As SqlClient.SqlDataReader
        Dim rgRow As C1.Win.C1FlexGrid.CellRange

        ' Number of columns already removed by the hidden-column loop, used to shift the remaining
        ' stored indexes.
        Dim intColum As Integer

        ' When DbConn returns Nothing the whole body is skipped, so the grid keeps only what
        ' ConfiguraSConcilTodos set up.
        dbConexion = DbConn()
        If Not dbConexion Is Nothing Then

            ' Read uncommitted lets the reads see rows other sessions have not yet committed; the
            ' DELETE and INSERT below stay pending until dbTrans.Commit near the end.
            dbTrans = dbConexion.BeginTransaction(IsolationLevel.ReadUncommitted)
            cnSQLCmd = New SqlClient.SqlCommand

            cnSQLCmd.Connection = dbConexion
            cnSQLCmd.Transaction = dbTrans
            ' Zero disables the command timeout, so the long procedures on this command wait as
            ' long as needed; cnSQLCmd1 keeps the default timeout.
            cnSQLCmd.CommandTimeout = 0

            ' cnSQLCmd1 gets no transaction, so each of its statements commits as soon as it runs.
            dbConn1 = DbConn()
            cnSQLCmd1 = New SqlClient.SqlCommand
            cnSQLCmd1.Connection = dbConn1

            ' @USR is shared by the DELETE and the INSERT that follows, and is cleared again
            ' before the stored-procedure parameters are added.
            cnSQLCmd.Parameters.AddWithValue("@USR", strUsrId)
            ' Clears the current user's previous selection first, so after the INSERT the table
            ' holds only the reconciliations chosen now for this user.
            strSQLString = "DELETE FROM tsr_conciliacion_consulta WHERE usr_id = @USR"
            cnSQLCmd.CommandText = strSQLString
            ' ExecuteScalar just runs the statement here; the returned value is ignored, only the
            ' side effect matters.
            cnSQLCmd.ExecuteScalar()
            ' Three ways to choose the selection, checked in this order: a single IdConcil, a
            ' comma-separated id list in strIdConcil, or every reconciliation whose iata is in
            ' strIata. The same order is repeated in every later filter, so a non-zero IdConcil
            ' always wins over strIdConcil.
            If IdConcil <> 0 Then
                strSQLString = "INSERT INTO tsr_conciliacion_consulta("
                strSQLString += "usr_id, "
                strSQLString += "concil_id) "
                strSQLString += "VALUES("
                strSQLString += "@USR, "
                ' IdConcil is appended as a literal value; for example 57 produces VALUES(@USR,
                ' 57).
                strSQLString += IdConcil & ")"
            ElseIf Len(strIdConcil) > 0 Then
                ' Goes through tsr_conciliacion, so an id in strIdConcil that has no row there
                ' adds nothing to the selection.
                strSQLString = "INSERT INTO tsr_conciliacion_consulta("
                strSQLString += "usr_id, "
                strSQLString += "concil_id) "
                strSQLString += "SELECT "
                strSQLString += "@USR, "
                strSQLString += "concil_id "
                strSQLString += "FROM "
                strSQLString += "tsr_conciliacion "
                strSQLString += "WHERE "
                ' strIdConcil is spliced straight into the IN list, so it must already be a valid
                ' SQL list of numbers separated by commas.
                strSQLString += "concil_id IN(" & strIdConcil & ")"
            Else
                ' With no ids given, strIata is spliced into the IN list as it stands, so it must
                ' already be written as a valid SQL list of iata values.
                strSQLString = "INSERT INTO tsr_conciliacion_consulta("
                strSQLString += "usr_id, "
                strSQLString += "concil_id) "
                strSQLString += "SELECT "
                strSQLString += "@USR, "
                strSQLString += "concil_id "
                strSQLString += "FROM "
                strSQLString += "tsr_conciliacion "
                strSQLString += "WHERE "
                strSQLString += "concil_id IN(SELECT concil_id FROM tsr_conciliacion WHERE iata IN(" & strIata & "))"
            End If


            ' Runs whichever of the three INSERT texts was built above, inside dbTrans.
            cnSQLCmd.CommandText = strSQLString
            cnSQLCmd.ExecuteScalar()
            ' Removes @USR because the procedures below take @USRID; a leftover parameter would be
            ' sent with the procedure call as an extra argument.
            cnSQLCmd.Parameters.Clear()
            'Obtiene las conciliaciones
            If (IdConcil <> 0 Or Len(strIdConcil) > 0) Then
                ' Id-based selection: the procedures receive only the user id, which is also the
                ' key of the rows just written to tsr_conciliacion_consulta.
                paramUsrId = New SqlClient.SqlParameter("@USRID", SqlDbType.NVarChar, 15)
                paramUsrId.Direction = ParameterDirection.Input
                paramUsrId.Value = strUsrId
                ' The procedure name is built from four choices: tscmbDifComisiones NO gives the
                ' SC family and any other text CC; tscmbBolConvertidos other than NO adds CB;
                ' ARGENTINA adds ARG, plus Dolares when cmbMoneda is DOLARES. Example: NO, not NO,
                ' ARGENTINA, DOLARES gives SConcilTodosSCCBARGDolares.
                If tscmbDifComisiones.Text = "NO" Then
                    If tscmbBolConvertidos.Text = "NO" Then
                        ' For ARGENTINA only the PESOS and DOLARES currency texts set a name;
                        ' every other country uses the name without a suffix.
                        Select Case strPais
                            Case "ARGENTINA"
                                Select Case cmbMoneda.Text
                                    Case "PESOS"
                                        ' PESOS gives the plain ARG name; the currency suffix
                                        ' appears only for DOLARES.
                                        cnSQLCmd.CommandText = "SConcilTodosSCARG"
                                    Case "DOLARES"
                                        cnSQLCmd.CommandText = "SConcilTodosSCARGDolares"
                                End Select
                            Case Else
                                cnSQLCmd.CommandText = "SConcilTodosSC"
                        End Select
                    Else
                        Select Case strPais
                            Case "ARGENTINA"
                                Select Case cmbMoneda.Text
                                    Case "PESOS"
                                        cnSQLCmd.CommandText = "SConcilTodosSCCBARG"
                                    Case "DOLARES"
                                        cnSQLCmd.CommandText = "SConcilTodosSCCBARGDolares"
                                End Select
                            Case Else
                                cnSQLCmd.CommandText = "SConcilTodosSCCB"
                        End Select
                    End If
                    ' CommandType must be switched to StoredProcedure because the same command has
                    ' just run plain text statements.
                    cnSQLCmd.CommandType = CommandType.StoredProcedure
                    cnSQLCmd.Parameters.Add(paramUsrId)

                Else
                    ' Same name scheme as the branch above but from the CC family, chosen when
                    ' tscmbDifComisiones is anything other than NO.
                    If tscmbBolConvertidos.Text = "NO" Then
                        Select Case strPais
                            Case "ARGENTINA"
                                Select Case cmbMoneda.Text
                                    Case "PESOS"
                                        cnSQLCmd.CommandText = "SConcilTodosCCARG"
                                    Case "DOLARES"
                                        cnSQLCmd.CommandText = "SConcilTodosCCARGDolares"
                                End Select
                            Case Else
                                cnSQLCmd.CommandText = "SConcilTodosCC"
                        End Select
                    Else
                        Select Case strPais
                            Case "ARGENTINA"
                                Select Case cmbMoneda.Text
                                    Case "PESOS"
                                        cnSQLCmd.CommandText = "SConcilTodosCCCBARG"
                                    Case "DOLARES"
                                        cnSQLCmd.CommandText = "SConcilTodosCCCBARGDolares"
                                End Select
                            Case Else
                                cnSQLCmd.CommandText = "SConcilTodosCCCB"
                        End Select
                    End If

                    cnSQLCmd.CommandType = CommandType.StoredProcedure
                    cnSQLCmd.Parameters.Add(paramUsrId)
                End If
            Else
                ' Date-based selection: the same names with Fecha inserted before any ARG suffix,
                ' for example SConcilTodosSCFechaARG, called with the user id and the period
                ' bounds.
                paramUsrId = New SqlClient.SqlParameter("@USRID", SqlDbType.NVarChar, 15)
                paramUsrId.Direction = ParameterDirection.Input
                paramUsrId.Value = strUsrId

                'Obtiene los parámetros que se pasarán al Stored Procedure
                paramFecIni = New SqlClient.SqlParameter("@FECINI", SqlDbType.DateTime)
                ' The bounds go out as DateTime here, but the text queries below format them as
                ' yyyyMMdd, so only the date part reaches those filters.
                paramFecIni.Direction = ParameterDirection.Input
                paramFecIni.Value = dtPerFecIni

                'Obtiene los parámetros que se pasarán al Stored Procedure
                paramFecFin = New SqlClient.SqlParameter("@FECFIN", SqlDbType.DateTime)
                paramFecFin.Direction = ParameterDirection.Input
                paramFecFin.Value = dtPerFecFin

                ' Same four-way name choice as the id branch, each name carrying the Fecha part.
                If tscmbDifComisiones.Text = "NO" Then
                    If tscmbBolConvertidos.Text = "NO" Then
                        Select Case strPais
                            Case "ARGENTINA"
                                Select Case cmbMoneda.Text
                                    Case "PESOS"
                                        cnSQLCmd.CommandText = "SConcilTodosSCFechaARG"
                                    Case "DOLARES"
                                        cnSQLCmd.CommandText = "SConcilTodosSCFechaARGDolares"
                                End Select
                            Case Else
                                cnSQLCmd.CommandText = "SConcilTodosSCFecha"
                        End Select
                    Else
                        Select Case strPais
                            Case "ARGENTINA"
                                Select Case cmbMoneda.Text
                                    Case "PESOS"
                                        cnSQLCmd.CommandText = "SConcilTodosSCCBFechaARG"
                                    Case "DOLARES"
                                        cnSQLCmd.CommandText = "SConcilTodosSCCBFechaARGDolares"
                                End Select
                            Case Else
                                cnSQLCmd.CommandText = "SConcilTodosSCCBFecha"
                        End Select
                    End If


                    cnSQLCmd.CommandType = CommandType.StoredProcedure
                    cnSQLCmd.Parameters.Add(paramUsrId)
                    cnSQLCmd.Parameters.Add(paramFecIni)
                    ' The three parameters are added under the names @USRID, @FECINI and @FECFIN,
                    ' which the procedures match by name.
                    cnSQLCmd.Parameters.Add(paramFecFin)
                Else
                    If tscmbBolConvertidos.Text = "NO" Then
                        Select Case strPais
                            Case "ARGENTINA"
                                Select Case cmbMoneda.Text
                                    Case "PESOS"
                                        cnSQLCmd.CommandText = "SConcilTodosCCFechaARG"
                                    Case "DOLARES"
                                        cnSQLCmd.CommandText = "SConcilTodosCCFechaARGDolares"
                                End Select
                            Case Else
                                cnSQLCmd.CommandText = "SConcilTodosCCFecha"
                        End Select
                    Else
                        Select Case strPais
                            Case "ARGENTINA"
                                Select Case cmbMoneda.Text
                                    Case "PESOS"
                                        cnSQLCmd.CommandText = "SConcilTodosCCCBFechaARG"
                                    Case "DOLARES"
                                        cnSQLCmd.CommandText = "SConcilTodosCCCBFechaARGDolares"
                                End Select
                            Case Else
                                cnSQLCmd.CommandText = "SConcilTodosCCCBFecha"
                        End Select
                    End If

                    ' Same setup as the SC branch: stored-procedure type plus user id and both
                    ' period bounds.
                    cnSQLCmd.CommandType = CommandType.StoredProcedure
                    cnSQLCmd.Parameters.Add(paramUsrId)
                    cnSQLCmd.Parameters.Add(paramFecIni)
                    cnSQLCmd.Parameters.Add(paramFecFin)

                End If
            End If
            ' Everything from the first reader to the column autosize runs inside this Try; any
            ' failure jumps to the Catch, which closes both connections without committing.
            Try
                'Llena el arreglo con los datos obtenidos
                cnSQLDataRdr = cnSQLCmd.ExecuteReader()

                ' Paired pass: each row carries both the BSP (conbsp_) and back-office (conbo_)
                ' fields of one ticket pair.
                While cnSQLDataRdr.Read()
                    'Lena los datos generale
                    If dblComprobarSCBSP <> CDbl(cnSQLDataRdr.Item("conbsp_boleto")) Then
                        ' Remembered before any further work, so the next row is compared against
                        ' this ticket.
                        dblComprobarSCBSP = CDbl(cnSQLDataRdr.Item("conbsp_boleto"))
                        blnConcil = True
                    Else
                        ' CInt needs a numeric conciliado; a repeat with any value other than 2 is
                        ' processed like a new ticket.
                        If CInt(cnSQLDataRdr.Item("conciliado")) = 2 Then
                            blnConcil = False
                        Else
                            blnConcil = True
                        End If
                    End If

                    ' Once inside, the row goes to the grid whenever the airline filter passes;
                    ' blnConcil is reassigned below only to choose the status value written by the
                    ' UPDATEs.
                    If blnConcil Then
                        'Verifica que no hubieran sido concilidos manualmente
                        strSQLString = "SELECT COUNT(*) "
                        ' Counts joined BSP/back-office rows for this ticket within the current
                        ' selection; exactly 1 is treated as matched, while 0, 2 or more mark the
                        ' ticket 0.
                        strSQLString += "FROM "
                        strSQLString += "tsr_conciliacion_bsp a, "
                        strSQLString += "tsr_conciliacion_backoffice b "
                        strSQLString += "WHERE "
                        strSQLString += "a.conbsp_boleto = b.conbo_boleto AND "
                        ' The reader's ticket number is spliced in as a numeric literal without
                        ' quotes.
                        strSQLString += "a.conbsp_boleto = " & CStr(cnSQLDataRdr.Item("conbsp_boleto")) & " AND "

                        ' With a single id both sides must belong to that reconciliation; with a
                        ' list each side only needs to be in the list, so a pair may span two
                        ' reconciliations of that list.
                        If IdConcil > 0 Then
                            strSQLString += "b.concil_id = a.concil_id AND "
                            strSQLString += "a.concil_id = " & IdConcil & " "

                        ElseIf Len(strIdConcil) > 0 Then
                            strSQLString += "a.concil_id IN (" & strIdConcil & ") AND "
                            strSQLString += "b.concil_id IN (" & strIdConcil & ") "
                        Else
                            ' With no ids, each side must belong to a reconciliation of strIata,
                            ' and the BSP or the back-office emission date must fall inside the
                            ' period.
                            strSQLString += "a.concil_id IN ("
                            strSQLString += "SELECT concil_id FROM tsr_conciliacion WHERE iata IN(" & strIata & ")) AND "
                            ' Dates are compared as yyyyMMdd strings; for example a period
                            ' starting on the first of March of some year becomes that year
                            ' followed by 0301.
                            strSQLString += "(a.conbsp_fecha_emision BETWEEN '" & _
                                Format(dtPerFecIni, "yyyyMMdd") & "' AND '" & Format(dtPerFecFin, "yyyyMMdd") & "' OR "
                            strSQLString += "b.conbo_fecha_emision BETWEEN '" & _
                                Format(dtPerFecIni, "yyyyMMdd") & "' AND '" & Format(dtPerFecFin, "yyyyMMdd") & "') AND "
                            strSQLString += "b.concil_id IN ("
                            strSQLString += "SELECT concil_id FROM tsr_conciliacion WHERE iata IN(" & strIata & ")) AND "
                            strSQLString += "(a.conbsp_fecha_emision BETWEEN '" & _
                                Format(dtPerFecIni, "yyyyMMdd") & "' AND '" & Format(dtPerFecFin, "yyyyMMdd") & "' OR "
                            strSQLString += "b.conbo_fecha_emision BETWEEN '" & _
                                Format(dtPerFecIni, "yyyyMMdd") & "' AND '" & Format(dtPerFecFin, "yyyyMMdd") & "') "

                        End If

                        ' Runs on dbConn1 while the paired reader is still open on dbConexion.
                        cnSQLCmd1.CommandText = strSQLString
                        ' 1 sets blnConcil True and any other count False. Example: a ticket that
                        ' appears twice in the join gives 2 and is stored as 0.
                        If CInt(cnSQLCmd1.ExecuteScalar) = 1 Then
                            blnConcil = True
                        Else
                            blnConcil = False
                        End If

                        ' Only BSP rows still marked 2 in both conbsp_concil_num and
                        ' conbsp_concil_cant are touched; they become 1 or 0 with a count of 0,
                        ' and rows holding any other values keep them.
                        strSQLString = "UPDATE tsr_conciliacion_bsp "
                        strSQLString += "SET "
                        If blnConcil Then
                            ' 1 when the count above was exactly 1, otherwise 0.
                            strSQLString += "conbsp_concil_num = 1, "
                        Else
                            strSQLString += "conbsp_concil_num = 0, "
                        End If
                        strSQLString += "conbsp_concil_cant = 0 "
                        strSQLString += "WHERE "
                        strSQLString += "conbsp_boleto = " & cnSQLDataRdr.Item("conbsp_boleto") & " AND "
                        strSQLString += "conbsp_concil_num = 2 AND "
                        strSQLString += "conbsp_concil_cant = 2 AND "
                        If IdConcil <> 0 Then
                            ' The row filter follows the same three-way selection as the count
                            ' query.
                            strSQLString += "concil_id = " & IdConcil & " "
                        ElseIf Len(strIdConcil) > 0 Then
                            strSQLString += "concil_id IN (" & strIdConcil & ") "
                        Else
                            ' Unlike the count query, this filter checks only this table's own
                            ' emission date against the period.
                            strSQLString += "concil_id IN ("
                            strSQLString += "SELECT concil_id FROM tsr_conciliacion WHERE iata IN(" & strIata & ")) AND "
                            strSQLString += "(conbsp_fecha_emision BETWEEN '" & _
                                Format(dtPerFecIni, "yyyyMMdd") & "' AND '" & Format(dtPerFecFin, "yyyyMMdd") & "') "

                        End If
                        cnSQLCmd1.CommandText = strSQLString
                        ' The UPDATE runs whether or not the row is later shown by the airline
                        ' filter.
                        cnSQLCmd1.ExecuteScalar()

                        ' Same reset on the back-office side, matched on the paired row's BSP
                        ' ticket number, which the count join ties to conbo_boleto.
                        strSQLString = "UPDATE tsr_conciliacion_backoffice "
                        strSQLString += "SET "
                        If blnConcil Then
                            strSQLString += "conbo_concil_num = 1, "
                        Else
                            strSQLString += "conbo_concil_num = 0, "
                        End If
                        strSQLString += "conbo_concil_cant = 0 "
                        strSQLString += "WHERE "
                        strSQLString += "conbo_boleto = " & cnSQLDataRdr.Item("conbsp_boleto") & " AND "
                        strSQLString += "conbo_concil_num = 2 AND "
                        strSQLString += "conbo_concil_cant = 2 AND "
                        ' Back-office rows are filtered by their own concil_id with the same
                        ' three-way rule.
                        If IdConcil <> 0 Then
                            strSQLString += "concil_id = " & IdConcil & " "
                        ElseIf Len(strIdConcil) > 0 Then
                            strSQLString += "concil_id IN (" & strIdConcil & ") "
                        Else
                            strSQLString += "concil_id IN ("
                            strSQLString += "SELECT concil_id FROM tsr_conciliacion WHERE iata IN(" & strIata & ")) AND "
                            strSQLString += "(conbo_fecha_emision BETWEEN '" & _
                                Format(dtPerFecIni, "yyyyMMdd") & "' AND '" & Format(dtPerFecFin, "yyyyMMdd") & "') "

                        End If
                        cnSQLCmd1.CommandText = strSQLString
                        ' Both status UPDATEs have finished before the grid row is written.
                        cnSQLCmd1.ExecuteScalar()

                        ' Adds the row only when its BSP airline code equals strLA or cmbLA shows
                        ' TODAS; rows left out add nothing to the totals.
                        If cnSQLDataRdr.Item("conbsp_codigo") = strLA Or cmbLA.Text = "TODAS" Then
                            ' AddItem appends at the end, so Rows.Count - 1 is the new row's index
                            ' for all the SetData and GetData calls that follow.
                            fgCat.AddItem("")

                            fgCat.SetData(fgCat.Rows.Count - 1, 0, cnSQLDataRdr.Item("conbsp_boleto"))
                            ' Columns 1 and 3, beside the two ticket columns, start as False.
                            fgCat.SetData(fgCat.Rows.Count - 1, 1, False)
                            fgCat.SetData(fgCat.Rows.Count - 1, 2, cnSQLDataRdr.Item("conbo_boleto"))
                            fgCat.SetData(fgCat.Rows.Count - 1, 3, False)
                            fgCat.SetData(fgCat.Rows.Count - 1, 4, cnSQLDataRdr.Item("conbsp_codigo"))
                            fgCat.SetData(fgCat.Rows.Count - 1, 5, cnSQLDataRdr.Item("conbo_codigo"))
                            ' Emission dates are stored as dd/MM/yyyy text, not as date values.
                            fgCat.SetData(fgCat.Rows.Count - 1, 6, Format(cnSQLDataRdr.Item("conbsp_fecha_emision"), "dd/MM/yyyy"))
                            fgCat.SetData(fgCat.Rows.Count - 1, 7, Format(cnSQLDataRdr.Item("conbo_fecha_emision"), "dd/MM/yyyy"))
                            fgCat.SetData(fgCat.Rows.Count - 1, 8, cnSQLDataRdr.Item("conbsp_tipo_boleto"))
                            fgCat.SetData(fgCat.Rows.Count - 1, 9, cnSQLDataRdr.Item("conbsp_contado"))
                            fgCat.SetData(fgCat.Rows.Count - 1, 10, cnSQLDataRdr.Item("conbo_contado"))

                            ' Each amount takes three columns: BSP, back-office and BSP minus
                            ' back-office. Example: contado 1000 and 950 give 50 in column 11.
                            fgCat.SetData(fgCat.Rows.Count - 1, 11, cnSQLDataRdr.Item("conbsp_contado") - cnSQLDataRdr.Item("conbo_contado"))

                            fgCat.SetData(fgCat.Rows.Count - 1, 12, cnSQLDataRdr.Item("conbsp_credito"))
                            fgCat.SetData(fgCat.Rows.Count - 1, 13, cnSQLDataRdr.Item("conbo_credito"))

                            ' Credit difference in column 14, computed the same way as contado.
                            fgCat.SetData(fgCat.Rows.Count - 1, 14, cnSQLDataRdr.Item("conbsp_credito") - cnSQLDataRdr.Item("conbo_credito"))

                            fgCat.SetData(fgCat.Rows.Count - 1, 15, cnSQLDataRdr.Item("conbsp_impuestos"))
                            fgCat.SetData(fgCat.Rows.Count - 1, 16, cnSQLDataRdr.Item("conbo_impuestos"))
                            ' Tax difference in column 17; all three amount groups share the BSP,
                            ' back-office, difference pattern.
                            fgCat.SetData(fgCat.Rows.Count - 1, 17, cnSQLDataRdr.Item("conbsp_impuestos") - cnSQLDataRdr.Item("conbo_impuestos"))

                            ' Columns 18 and 19 sum contado, credito and impuestos for each side,
                            ' and 20 is their difference. Example: 1000+0+120 against 950+0+120
                            ' gives 1120, 1070 and 50.
                            fgCat.SetData(fgCat.Rows.Count - 1, 18, cnSQLDataRdr.Item("conbsp_contado") + cnSQLDataRdr.Item("conbsp_credito") + cnSQLDataRdr.Item("conbsp_impuestos"))
                            fgCat.SetData(fgCat.Rows.Count - 1, 19, cnSQLDataRdr.Item("conbo_contado") + cnSQLDataRdr.Item("conbo_credito") + cnSQLDataRdr.Item("conbo_impuestos"))
                            fgCat.SetData(fgCat.Rows.Count - 1, 20, (cnSQLDataRdr.Item("conbsp_contado") + cnSQLDataRdr.Item("conbsp_credito") + cnSQLDataRdr.Item("conbsp_impuestos")) - (cnSQLDataRdr.Item("conbo_contado") + cnSQLDataRdr.Item("conbo_credito") + cnSQLDataRdr.Item("conbo_impuestos")))

                            ' Percentages are divided by 100, so a stored 10 appears as 0.1; these
                            ' two columns get no difference column and no total.
                            fgCat.SetData(fgCat.Rows.Count - 1, 21, (cnSQLDataRdr.Item("conbsp_pct_comision")) / 100)
                            fgCat.SetData(fgCat.Rows.Count - 1, 22, (cnSQLDataRdr.Item("conbo_pct_comision")) / 100)

                            fgCat.SetData(fgCat.Rows.Count - 1, 23, cnSQLDataRdr.Item("conbsp_comision"))
                            fgCat.SetData(fgCat.Rows.Count - 1, 24, cnSQLDataRdr.Item("conbo_comision"))
                            ' Commission difference in column 25, the column later summed into the
                            ' commission difference total.
                            fgCat.SetData(fgCat.Rows.Count - 1, 25, cnSQLDataRdr.Item("conbsp_comision") - cnSQLDataRdr.Item("conbo_comision"))

                            ' For COSTA RICA columns 26 to 28 hold otro_uno from both sides
                            ' instead of iva_comision.
                            If strPais = "COSTA RICA" Then
                                fgCat.SetData(fgCat.Rows.Count - 1, 26, cnSQLDataRdr.Item("conbsp_otro_uno"))
                                fgCat.SetData(fgCat.Rows.Count - 1, 27, cnSQLDataRdr.Item("conbo_otro_uno"))
                                fgCat.SetData(fgCat.Rows.Count - 1, 28, cnSQLDataRdr.Item("conbsp_otro_uno") - cnSQLDataRdr.Item("conbo_otro_uno"))
                            Else
                                fgCat.SetData(fgCat.Rows.Count - 1, 26, cnSQLDataRdr.Item("conbsp_iva_comision"))
                                ' Every other country fills columns 26 to 28 from iva_comision on
                                ' both sides.
                                fgCat.SetData(fgCat.Rows.Count - 1, 27, cnSQLDataRdr.Item("conbo_iva_comision"))
                                fgCat.SetData(fgCat.Rows.Count - 1, 28, cnSQLDataRdr.Item("conbsp_iva_comision") - cnSQLDataRdr.Item("conbo_iva_comision"))
                            End If

                            fgCat.SetData(fgCat.Rows.Count - 1, 29, cnSQLDataRdr.Item("conbsp_gto_anulacion"))
                            fgCat.SetData(fgCat.Rows.Count - 1, 30, cnSQLDataRdr.Item("conbo_otro_uno"))
                            ' Columns 29 to 31 compare the BSP conbsp_gto_anulacion with the
                            ' back-office conbo_otro_uno.
                            fgCat.SetData(fgCat.Rows.Count - 1, 31, cnSQLDataRdr.Item("conbsp_gto_anulacion") - cnSQLDataRdr.Item("conbo_otro_uno"))

                            ' From column 32 on the layout depends on the country: COLOMBIA has
                            ' three extra comparison groups at 32 to 40, pushing net to 41-43 and
                            ' the other fields up to 57; every other country puts net at 32-34 and
                            ' ends at 47, or at 49 in the product-key case.
                            Select Case strPais
                                Case "COLOMBIA"
                                    ' Pairings in this branch: conbsp_otro_uno with
                                    ' conbo_otro_dos, conbsp_otro_dos with conbo_otro_tres and
                                    ' conbsp_otro_tres with conbo_otro_cuatro.
                                    fgCat.SetData(fgCat.Rows.Count - 1, 32, cnSQLDataRdr.Item("conbsp_otro_uno"))
                                    fgCat.SetData(fgCat.Rows.Count - 1, 33, cnSQLDataRdr.Item("conbo_otro_dos"))
                                    fgCat.SetData(fgCat.Rows.Count - 1, 34, cnSQLDataRdr.Item("conbsp_otro_uno") - cnSQLDataRdr.Item("conbo_otro_dos"))

                                    fgCat.SetData(fgCat.Rows.Count - 1, 35, cnSQLDataRdr.Item("conbsp_otro_dos"))
                                    fgCat.SetData(fgCat.Rows.Count - 1, 36, cnSQLDataRdr.Item("conbo_otro_tres"))
                                    fgCat.SetData(fgCat.Rows.Count - 1, 37, cnSQLDataRdr.Item("conbsp_otro_dos") - cnSQLDataRdr.Item("conbo_otro_tres"))

                                    fgCat.SetData(fgCat.Rows.Count - 1, 38, cnSQLDataRdr.Item("conbsp_otro_tres"))
                                    fgCat.SetData(fgCat.Rows.Count - 1, 39, cnSQLDataRdr.Item("conbo_otro_cuatro"))
                                    fgCat.SetData(fgCat.Rows.Count - 1, 40, cnSQLDataRdr.Item("conbsp_otro_tres") - cnSQLDataRdr.Item("conbo_otro_cuatro"))

                                    ' Net comparison in columns 41 to 43 for this layout.
                                    fgCat.SetData(fgCat.Rows.Count - 1, 41, cnSQLDataRdr.Item("conbsp_neto"))
                                    fgCat.SetData(fgCat.Rows.Count - 1, 42, cnSQLDataRdr.Item("conbo_neto"))
                                    fgCat.SetData(fgCat.Rows.Count - 1, 43, cnSQLDataRdr.Item("conbsp_neto") - cnSQLDataRdr.Item("conbo_neto"))

                                    ' Card and status values are shown per side with no difference
                                    ' column.
                                    fgCat.SetData(fgCat.Rows.Count - 1, 44, cnSQLDataRdr.Item("conbsp_tarjeta"))
                                    fgCat.SetData(fgCat.Rows.Count - 1, 45, cnSQLDataRdr.Item("conbo_tarjeta"))

                                    fgCat.SetData(fgCat.Rows.Count - 1, 46, cnSQLDataRdr.Item("conbsp_estatus"))
                                    fgCat.SetData(fgCat.Rows.Count - 1, 47, cnSQLDataRdr.Item("conbo_estatus"))

                                    'DomInt
                                    fgCat.SetData(fgCat.Rows.Count - 1, 48, cnSQLDataRdr.Item("conbsp_domint"))
                                    fgCat.SetData(fgCat.Rows.Count - 1, 49, cnSQLDataRdr.Item("conbo_domint"))
                                    ' Record ids are kept in the row: concil_id in 50, the BSP id
                                    ' in 51 and the back-office id in 52.
                                    fgCat.SetData(fgCat.Rows.Count - 1, 50, cnSQLDataRdr.Item("concil_id"))
                                    fgCat.SetData(fgCat.Rows.Count - 1, 51, cnSQLDataRdr.Item("conbsp_id"))
                                    fgCat.SetData(fgCat.Rows.Count - 1, 52, cnSQLDataRdr.Item("conbo_id"))
                                    fgCat.SetData(fgCat.Rows.Count - 1, 53, cnSQLDataRdr.Item("conbo_seriefac"))
                                    fgCat.SetData(fgCat.Rows.Count - 1, 54, cnSQLDataRdr.Item("conbo_numfac"))

                                    ' Column 55 is not written; route and remarks go to 56 and 57.
                                    fgCat.SetData(fgCat.Rows.Count - 1, 56, cnSQLDataRdr.Item("conbo_ruta"))
                                    fgCat.SetData(fgCat.Rows.Count - 1, 57, cnSQLDataRdr.Item("conbsp_observaciones"))
                                    'Totales

                                    dblContadoBSPR2 += CDbl(cnSQLDataRdr.Item("conbsp_contado"))
                                    ' Side totals come from the reader, while difference totals
                                    ' are read back from the cells just written (11, 14, 17, 20,
                                    ' 25, 28, 31, 34, 37, 40, 43), so they add exactly the
                                    ' differences on screen.
                                    dblContadoBORR2 += CDbl(cnSQLDataRdr.Item("conbo_contado"))
                                    dblContadoBSPmBOR2 += CDbl(fgCat.GetData(fgCat.Rows.Count - 1, 11))

                                    dblCreditoBSPR2 += CDbl(cnSQLDataRdr.Item("conbsp_credito"))
                                    dblCreditoBORR2 += CDbl(cnSQLDataRdr.Item("conbo_credito"))
                                    dblCreditoBSPmBOR2 += CDbl(fgCat.GetData(fgCat.Rows.Count - 1, 14))

                                    dblImpuestoBSPR2 += CDbl(cnSQLDataRdr.Item("conbsp_impuestos"))
                                    dblImpuestoBORR2 += CDbl(cnSQLDataRdr.Item("conbo_impuestos"))
                                    dblImpuestoBSPmBOR2 += CDbl(fgCat.GetData(fgCat.Rows.Count - 1, 17))

                                    ' Grand totals use the computed sum columns 18 to 20 rather
                                    ' than adding the three amounts again.
                                    dblTotalBSPR2 += CDbl(fgCat.GetData(fgCat.Rows.Count - 1, 18))
                                    dblTotalBORR2 += CDbl(fgCat.GetData(fgCat.Rows.Count - 1, 19))
                                    dblTotalBSPmBOR2 += CDbl(fgCat.GetData(fgCat.Rows.Count - 1, 20))

                                    dblComisionBSPR2 += CDbl(cnSQLDataRdr.Item("conbsp_comision"))
                                    dblComisionBORR2 += CDbl(cnSQLDataRdr.Item("conbo_comision"))
                                    dblComisionBSPmBOR2 += CDbl(fgCat.GetData(fgCat.Rows.Count - 1, 25))

                                    ' In this branch the iva totals always use iva_comision,
                                    ' matching the cells written for every country other than
                                    ' COSTA RICA.
                                    dblIvaComisionBSPR2 += CDbl(cnSQLDataRdr.Item("conbsp_iva_comision"))
                                    dblIvaComisionBORR2 += CDbl(cnSQLDataRdr.Item("conbo_iva_comision"))
                                    dblIvaComisionBSPmBOR2 += CDbl(fgCat.GetData(fgCat.Rows.Count - 1, 28))

                                    dblGastosBSPR += CDbl(cnSQLDataRdr.Item("conbsp_gto_anulacion"))
                                    dblGastosBORR += CDbl(cnSQLDataRdr.Item("conbo_otro_uno"))
                                    dblGastosBSPmBOR += CDbl(fgCat.GetData(fgCat.Rows.Count - 1, 31))

                                    ' The three extra groups are totalled only in this COLOMBIA
                                    ' branch.
                                    dblOtrosBSPR22 += CDbl(cnSQLDataRdr.Item("conbsp_otro_uno"))
                                    dblOtrosBORR22 += CDbl(cnSQLDataRdr.Item("conbo_otro_dos"))
                                    dblOtrosBSPmBOR22 += CDbl(fgCat.GetData(fgCat.Rows.Count - 1, 34))

                                    dblOtrosBSPR12 += CDbl(cnSQLDataRdr.Item("conbsp_otro_dos"))
                                    dblOtrosBORR12 += CDbl(cnSQLDataRdr.Item("conbo_otro_tres"))
                                    dblOtrosBSPmBOR12 += CDbl(fgCat.GetData(fgCat.Rows.Count - 1, 37))

                                    dblOtrosBSPR123 += CDbl(cnSQLDataRdr.Item("conbsp_otro_tres"))
                                    dblOtrosBORR123 += CDbl(cnSQLDataRdr.Item("conbo_otro_cuatro"))
                                    dblOtrosBSPmBOR123 += CDbl(fgCat.GetData(fgCat.Rows.Count - 1, 40))

                                    ' Net difference is read from column 43, where this layout
                                    ' stores it.
                                    dblNetoBSPR2 += CDbl(cnSQLDataRdr.Item("conbsp_neto"))
                                    dblNetoBORR2 += CDbl(cnSQLDataRdr.Item("conbo_neto"))
                                    dblNetoBSPmBOR2 += CDbl(fgCat.GetData(fgCat.Rows.Count - 1, 43))

                                Case Else

                                    ' Without the COLOMBIA groups, net moves to columns 32-34 and
                                    ' tarjeta, estatus, domint and the ids shift down to end at
                                    ' 47.
                                    fgCat.SetData(fgCat.Rows.Count - 1, 32, cnSQLDataRdr.Item("conbsp_neto"))
                                    fgCat.SetData(fgCat.Rows.Count - 1, 33, cnSQLDataRdr.Item("conbo_neto"))
                                    fgCat.SetData(fgCat.Rows.Count - 1, 34, cnSQLDataRdr.Item("conbsp_neto") - cnSQLDataRdr.Item("conbo_neto"))

                                    fgCat.SetData(fgCat.Rows.Count - 1, 35, cnSQLDataRdr.Item("conbsp_tarjeta"))
                                    fgCat.SetData(fgCat.Rows.Count - 1, 36, cnSQLDataRdr.Item("conbo_tarjeta"))

                                    fgCat.SetData(fgCat.Rows.Count - 1, 37, cnSQLDataRdr.Item("conbsp_estatus"))
                                    fgCat.SetData(fgCat.Rows.Count - 1, 38, cnSQLDataRdr.Item("conbo_estatus"))

                                    'DomInt
                                    fgCat.SetData(fgCat.Rows.Count - 1, 39, cnSQLDataRdr.Item("conbsp_domint"))
                                    fgCat.SetData(fgCat.Rows.Count - 1, 40, cnSQLDataRdr.Item("conbo_domint"))
                                    ' Record ids here: concil_id in 41, BSP id in 42, back-office
                                    ' id in 43.
                                    fgCat.SetData(fgCat.Rows.Count - 1, 41, cnSQLDataRdr.Item("concil_id"))
                                    fgCat.SetData(fgCat.Rows.Count - 1, 42, cnSQLDataRdr.Item("conbsp_id"))
                                    fgCat.SetData(fgCat.Rows.Count - 1, 43, cnSQLDataRdr.Item("conbo_id"))
                                    fgCat.SetData(fgCat.Rows.Count - 1, 44, cnSQLDataRdr.Item("conbo_seriefac"))
                                    fgCat.SetData(fgCat.Rows.Count - 1, 45, cnSQLDataRdr.Item("conbo_numfac"))
                                    fgCat.SetData(fgCat.Rows.Count - 1, 46, cnSQLDataRdr.Item("conbo_ruta"))
                                    fgCat.SetData(fgCat.Rows.Count - 1, 47, cnSQLDataRdr.Item("conbsp_observaciones"))

                                    ' When strProductKey equals this one value, columns 48 and 49
                                    ' also receive iaic_agente and iaic_poliza from the reader;
                                    ' for any other key they stay empty.
                                    Select Case strProductKey
                                        Case "QAWPYCBHMKSFEUGVYA"
                                            fgCat.SetData(fgCat.Rows.Count - 1, 48, cnSQLDataRdr.Item("iaic_agente"))
                                            fgCat.SetData(fgCat.Rows.Count - 1, 49, cnSQLDataRdr.Item("iaic_poliza"))
                                    End Select

                                    'Totales
                                    dblContadoBSPR2 += CDbl(cnSQLDataRdr.Item("conbsp_contado"))
                                    dblContadoBORR2 += CDbl(cnSQLDataRdr.Item("conbo_contado"))
                                    ' Difference totals read the same column positions as the
                                    ' COLOMBIA branch up to column 31.
                                    dblContadoBSPmBOR2 += CDbl(fgCat.GetData(fgCat.Rows.Count - 1, 11))

                                    dblCreditoBSPR2 += CDbl(cnSQLDataRdr.Item("conbsp_credito"))
                                    dblCreditoBORR2 += CDbl(cnSQLDataRdr.Item("conbo_credito"))
                                    dblCreditoBSPmBOR2 += CDbl(fgCat.GetData(fgCat.Rows.Count - 1, 14))

                                    dblImpuestoBSPR2 += CDbl(cnSQLDataRdr.Item("conbsp_impuestos"))
                                    dblImpuestoBORR2 += CDbl(cnSQLDataRdr.Item("conbo_impuestos"))
                                    dblImpuestoBSPmBOR2 += CDbl(fgCat.GetData(fgCat.Rows.Count - 1, 17))

                                    dblTotalBSPR2 += CDbl(fgCat.GetData(fgCat.Rows.Count - 1, 18))
                                    dblTotalBORR2 += CDbl(fgCat.GetData(fgCat.Rows.Count - 1, 19))
                                    dblTotalBSPmBOR2 += CDbl(fgCat.GetData(fgCat.Rows.Count - 1, 20))

                                    dblComisionBSPR2 += CDbl(cnSQLDataRdr.Item("conbsp_comision"))
                                    dblComisionBORR2 += CDbl(cnSQLDataRdr.Item("conbo_comision"))
                                    dblComisionBSPmBOR2 += CDbl(fgCat.GetData(fgCat.Rows.Count - 1, 25))

                                    ' The iva totals follow the same COSTA RICA switch as columns
                                    ' 26-28, so the totals row matches the shown cells.
                                    If strPais = "COSTA RICA" Then
                                        dblIvaComisionBSPR2 += CDbl(cnSQLDataRdr.Item("conbsp_otro_uno"))
                                        dblIvaComisionBORR2 += CDbl(cnSQLDataRdr.Item("conbo_otro_uno"))
                                        dblIvaComisionBSPmBOR2 += CDbl(fgCat.GetData(fgCat.Rows.Count - 1, 28))
                                    Else
                                        dblIvaComisionBSPR2 += CDbl(cnSQLDataRdr.Item("conbsp_iva_comision"))
                                        dblIvaComisionBORR2 += CDbl(cnSQLDataRdr.Item("conbo_iva_comision"))
                                        dblIvaComisionBSPmBOR2 += CDbl(fgCat.GetData(fgCat.Rows.Count - 1, 28))
                                    End If
                                    dblGastosBSPR += CDbl(cnSQLDataRdr.Item("conbsp_gto_anulacion"))
                                    dblGastosBORR += CDbl(cnSQLDataRdr.Item("conbo_otro_uno"))
                                    dblGastosBSPmBOR += CDbl(fgCat.GetData(fgCat.Rows.Count - 1, 31))

                                    dblNetoBSPR2 += CDbl(cnSQLDataRdr.Item("conbsp_neto"))
                                    dblNetoBORR2 += CDbl(cnSQLDataRdr.Item("conbo_neto"))
                                    ' Net difference is read from column 34 because that is where
                                    ' this layout puts it.
                                    dblNetoBSPmBOR2 += CDbl(fgCat.GetData(fgCat.Rows.Count - 1, 34))


                            End Select

                        End If
                    End If
                End While
                ' The reader must be closed before cnSQLCmd runs the next procedure on the same
                ' connection.
                cnSQLDataRdr.Close()

                'Obtiene los boletos del lado de BSP que no fueron conciliados
                cnSQLCmd.Parameters.Clear()
                ' Second pass: BSP tickets with no back-office counterpart, from SConcilBSP and
                ' its ARG, Dolares and Fecha variants; the SC/CC and CB choices play no part here.
                If (IdConcil <> 0 Or Len(strIdConcil) > 0) Then
                    paramUsrId = New SqlClient.SqlParameter("@USRID", SqlDbType.NVarChar, 15)
                    paramUsrId.Direction = ParameterDirection.Input
                    paramUsrId.Value = strUsrId

                    Select Case strPais
                        Case "ARGENTINA"
                            Select Case cmbMoneda.Text
                                Case "PESOS"
                                    cnSQLCmd.CommandText = "SConcilBSPARG"
                                Case "DOLARES"
                                    cnSQLCmd.CommandText = "SConcilBSPARGDolares"
                            End Select
                        Case Else
                            cnSQLCmd.CommandText = "SConcilBSP"
                    End Select

                    ' Same parameter rules as the first pass: user id only for id-based
                    ' selections.
                    cnSQLCmd.CommandType = CommandType.StoredProcedure
                    cnSQLCmd.Parameters.Add(paramUsrId)
                Else
                    paramUsrId = New SqlClient.SqlParameter("@USRID", SqlDbType.NVarChar, 15)
                    paramUsrId.Direction = ParameterDirection.Input
                    paramUsrId.Value = strUsrId

                    'Obtiene los parámetros que se pasarán al Stored Procedure
                    paramFecIni = New SqlClient.SqlParameter("@FECINI", SqlDbType.DateTime)
                    paramFecIni.Direction = ParameterDirection.Input
                    paramFecIni.Value = dtPerFecIni

                    'Obtiene los parámetros que se pasarán al Stored Procedure
                    paramFecFin = New SqlClient.SqlParameter("@FECFIN", SqlDbType.DateTime)
                    paramFecFin.Direction = ParameterDirection.Input
                    paramFecFin.Value = dtPerFecFin

                    ' Date-based selection adds both period bounds, as in the first pass.
                    Select Case strPais
                        Case "ARGENTINA"
                            Select Case cmbMoneda.Text
                                Case "PESOS"
                                    cnSQLCmd.CommandText = "SConcilBSPFechaARG"
                                Case "DOLARES"
                                    cnSQLCmd.CommandText = "SConcilBSPFechaARGDolares"
                            End Select
                        Case Else
                            cnSQLCmd.CommandText = "SConcilBSPFecha"
                    End Select

                    cnSQLCmd.CommandType = CommandType.StoredProcedure
                    cnSQLCmd.Parameters.Add(paramUsrId)
                    cnSQLCmd.Parameters.Add(paramFecIni)
                    cnSQLCmd.Parameters.Add(paramFecFin)
                End If
                cnSQLDataRdr = cnSQLCmd.ExecuteReader()
                ' Each unmatched BSP ticket still marked 2/2 within the selection is reset to 0/0,
                ' whether or not it is shown.
                While cnSQLDataRdr.Read()
                    strSQLString = "UPDATE tsr_conciliacion_bsp "
                    strSQLString += "SET "
                    strSQLString += "conbsp_concil_num = 0, "
                    strSQLString += "conbsp_concil_cant = 0 "
                    strSQLString += "WHERE "
                    ' Matched on ticket number only, plus the selection filter, so every matching
                    ' BSP row in scope is reset.
                    strSQLString += "conbsp_boleto = " & cnSQLDataRdr.Item("conbsp_boleto") & " AND "
                    strSQLString += "conbsp_concil_num = 2 AND "
                    strSQLString += "conbsp_concil_cant = 2 AND "
                    If IdConcil <> 0 Then
                        strSQLString += "concil_id = " & IdConcil & " "
                    ElseIf Len(strIdConcil) > 0 Then
                        strSQLString += "concil_id IN (" & strIdConcil & ") "
                    Else
                        strSQLString += "concil_id IN ("
                        strSQLString += "SELECT concil_id FROM tsr_conciliacion WHERE iata IN(" & strIata & ")) AND "
                        strSQLString += "(conbsp_fecha_emision BETWEEN '" & _
                    Format(dtPerFecIni, "yyyyMMdd") & "' AND '" & Format(dtPerFecFin, "yyyyMMdd") & "') "

                    End If
                    cnSQLCmd1.CommandText = strSQLString
                    ' Runs on dbConn1 while this pass's reader stays open.
                    cnSQLCmd1.ExecuteScalar()

                    ' Same airline filter as the paired pass, on conbsp_codigo.
                    If cnSQLDataRdr.Item("conbsp_codigo") = strLA Or cmbLA.Text = "TODAS" Then
                        fgCat.AddItem("")

                        ' Back-office columns are left empty and each difference is the BSP value
                        ' minus 0. Example: contado 500 gives 500 in column 11.
                        fgCat.SetData(fgCat.Rows.Count - 1, 0, cnSQLDataRdr.Item("conbsp_boleto"))
                        fgCat.SetData(fgCat.Rows.Count - 1, 1, False)
                        fgCat.SetData(fgCat.Rows.Count - 1, 3, False)
                        fgCat.SetData(fgCat.Rows.Count - 1, 4, cnSQLDataRdr.Item("conbsp_codigo"))
                        fgCat.SetData(fgCat.Rows.Count - 1, 6, Format(cnSQLDataRdr.Item("conbsp_fecha_emision"), "dd/MM/yyyy"))
                        fgCat.SetData(fgCat.Rows.Count - 1, 8, cnSQLDataRdr.Item("conbsp_tipo_boleto"))
                        fgCat.SetData(fgCat.Rows.Count - 1, 9, cnSQLDataRdr.Item("conbsp_contado"))

                        fgCat.SetData(fgCat.Rows.Count - 1, 11, cnSQLDataRdr.Item("conbsp_contado") - 0)

                        fgCat.SetData(fgCat.Rows.Count - 1, 12, cnSQLDataRdr.Item("conbsp_credito"))

                        fgCat.SetData(fgCat.Rows.Count - 1, 14, cnSQLDataRdr.Item("conbsp_credito") - 0)

                        fgCat.SetData(fgCat.Rows.Count - 1, 15, cnSQLDataRdr.Item("conbsp_impuestos"))

                        fgCat.SetData(fgCat.Rows.Count - 1, 17, cnSQLDataRdr.Item("conbsp_impuestos") - 0)

                        fgCat.SetData(fgCat.Rows.Count - 1, 18, cnSQLDataRdr.Item("conbsp_contado") + cnSQLDataRdr.Item("conbsp_credito") + cnSQLDataRdr.Item("conbsp_impuestos"))
                        ' Column 19 is set to 0 so the back-office total of this row reads as
                        ' zero, not empty.
                        fgCat.SetData(fgCat.Rows.Count - 1, 19, 0)
                        fgCat.SetData(fgCat.Rows.Count - 1, 20, (cnSQLDataRdr.Item("conbsp_contado") + cnSQLDataRdr.Item("conbsp_credito") + cnSQLDataRdr.Item("conbsp_impuestos")) - 0)

                        ' Only the BSP percentage is shown, again divided by 100.
                        fgCat.SetData(fgCat.Rows.Count - 1, 21, (cnSQLDataRdr.Item("conbsp_pct_comision")) / 100)

                        fgCat.SetData(fgCat.Rows.Count - 1, 23, cnSQLDataRdr.Item("conbsp_comision"))

                        fgCat.SetData(fgCat.Rows.Count - 1, 25, cnSQLDataRdr.Item("conbsp_comision") - 0)

                        ' Same COSTA RICA switch for columns 26 and 28 as the paired pass.
                        If strPais = "COSTA RICA" Then
                            fgCat.SetData(fgCat.Rows.Count - 1, 26, cnSQLDataRdr.Item("conbsp_otro_uno"))
                            fgCat.SetData(fgCat.Rows.Count - 1, 28, cnSQLDataRdr.Item("conbsp_otro_uno") - 0)
                        Else
                            fgCat.SetData(fgCat.Rows.Count - 1, 26, cnSQLDataRdr.Item("conbsp_iva_comision"))
                            fgCat.SetData(fgCat.Rows.Count - 1, 28, cnSQLDataRdr.Item("conbsp_iva_comision") - 0)
                        End If

                        fgCat.SetData(fgCat.Rows.Count - 1, 29, cnSQLDataRdr.Item("conbsp_gto_anulacion"))

                        fgCat.SetData(fgCat.Rows.Count - 1, 31, cnSQLDataRdr.Item("conbsp_gto_anulacion") - 0)

                        Select Case strPais
                            Case "COLOMBIA"
                                ' Only the BSP half of each COLOMBIA group is filled; the
                                ' back-office columns 33, 36, 39 and 42 stay empty.
                                fgCat.SetData(fgCat.Rows.Count - 1, 32, cnSQLDataRdr.Item("conbsp_otro_uno"))

                                fgCat.SetData(fgCat.Rows.Count - 1, 34, cnSQLDataRdr.Item("conbsp_otro_uno") - 0)

                                fgCat.SetData(fgCat.Rows.Count - 1, 35, cnSQLDataRdr.Item("conbsp_otro_dos"))

                                fgCat.SetData(fgCat.Rows.Count - 1, 37, cnSQLDataRdr.Item("conbsp_otro_dos") - 0)

                                fgCat.SetData(fgCat.Rows.Count - 1, 38, cnSQLDataRdr.Item("conbsp_otro_tres"))

                                fgCat.SetData(fgCat.Rows.Count - 1, 40, cnSQLDataRdr.Item("conbsp_otro_tres") - 0)

                                fgCat.SetData(fgCat.Rows.Count - 1, 41, cnSQLDataRdr.Item("conbsp_neto"))

                                fgCat.SetData(fgCat.Rows.Count - 1, 43, cnSQLDataRdr.Item("conbsp_neto") - 0)

                                fgCat.SetData(fgCat.Rows.Count - 1, 44, cnSQLDataRdr.Item("conbsp_tarjeta"))

                                fgCat.SetData(fgCat.Rows.Count - 1, 46, cnSQLDataRdr.Item("conbsp_estatus"))

                                'DomInt
                                fgCat.SetData(fgCat.Rows.Count - 1, 48, cnSQLDataRdr.Item("conbsp_domint"))

                                ' Only the BSP id is stored; the back-office id column 52 stays
                                ' empty.
                                fgCat.SetData(fgCat.Rows.Count - 1, 50, cnSQLDataRdr.Item("concil_id"))
                                fgCat.SetData(fgCat.Rows.Count - 1, 51, cnSQLDataRdr.Item("conbsp_id"))

                                'Totales
                                dblContadoBSPR2 += CDbl(cnSQLDataRdr.Item("conbsp_contado"))
                                ' Only BSP and difference totals grow in this pass; back-office
                                ' totals are unchanged.
                                dblContadoBSPmBOR2 += CDbl(fgCat.GetData(fgCat.Rows.Count - 1, 11))

                                dblCreditoBSPR2 += CDbl(cnSQLDataRdr.Item("conbsp_credito"))
                                dblCreditoBSPmBOR2 += CDbl(fgCat.GetData(fgCat.Rows.Count - 1, 14))

                                dblImpuestoBSPR2 += CDbl(cnSQLDataRdr.Item("conbsp_impuestos"))
                                dblImpuestoBSPmBOR2 += CDbl(fgCat.GetData(fgCat.Rows.Count - 1, 17))

                                dblTotalBSPR2 += CDbl(fgCat.GetData(fgCat.Rows.Count - 1, 18))
                                dblTotalBSPmBOR2 += CDbl(fgCat.GetData(fgCat.Rows.Count - 1, 20))

                                dblComisionBSPR2 += CDbl(cnSQLDataRdr.Item("conbsp_comision"))
                                dblComisionBSPmBOR2 += CDbl(fgCat.GetData(fgCat.Rows.Count - 1, 25))

                                dblIvaComisionBSPR2 += CDbl(cnSQLDataRdr.Item("conbsp_iva_comision"))
                                dblIvaComisionBSPmBOR2 += CDbl(fgCat.GetData(fgCat.Rows.Count - 1, 28))

                                dblGastosBSPR += CDbl(cnSQLDataRdr.Item("conbsp_gto_anulacion"))
                                dblGastosBSPmBOR += CDbl(fgCat.GetData(fgCat.Rows.Count - 1, 31))

                                dblOtrosBSPR22 += CDbl(cnSQLDataRdr.Item("conbsp_otro_uno"))
                                dblOtrosBSPmBOR22 += CDbl(fgCat.GetData(fgCat.Rows.Count - 1, 34))

                                dblOtrosBSPR12 += CDbl(cnSQLDataRdr.Item("conbsp_otro_dos"))
                                dblOtrosBSPmBOR12 += CDbl(fgCat.GetData(fgCat.Rows.Count - 1, 37))

                                dblOtrosBSPR123 += CDbl(cnSQLDataRdr.Item("conbsp_otro_tres"))
                                dblOtrosBSPmBOR123 += CDbl(fgCat.GetData(fgCat.Rows.Count - 1, 40))

                                dblNetoBSPR2 += CDbl(cnSQLDataRdr.Item("conbsp_neto"))
                                dblNetoBSPmBOR2 += CDbl(fgCat.GetData(fgCat.Rows.Count - 1, 43))

                            Case Else

                                ' Net again at 32 and 34 for countries other than COLOMBIA.
                                fgCat.SetData(fgCat.Rows.Count - 1, 32, cnSQLDataRdr.Item("conbsp_neto"))

                                fgCat.SetData(fgCat.Rows.Count - 1, 34, cnSQLDataRdr.Item("conbsp_neto") - 0)

                                fgCat.SetData(fgCat.Rows.Count - 1, 35, cnSQLDataRdr.Item("conbsp_tarjeta"))
                                fgCat.SetData(fgCat.Rows.Count - 1, 37, cnSQLDataRdr.Item("conbsp_estatus"))

                                'DomInt
                                fgCat.SetData(fgCat.Rows.Count - 1, 39, cnSQLDataRdr.Item("conbsp_domint"))

                                ' Only the BSP id is stored, in column 42; column 43 stays empty.
                                fgCat.SetData(fgCat.Rows.Count - 1, 41, cnSQLDataRdr.Item("concil_id"))
                                fgCat.SetData(fgCat.Rows.Count - 1, 42, cnSQLDataRdr.Item("conbsp_id"))
                                fgCat.SetData(fgCat.Rows.Count - 1, 47, cnSQLDataRdr.Item("conbsp_observaciones"))

                                'Totales
                                dblContadoBSPR2 += CDbl(cnSQLDataRdr.Item("conbsp_contado"))
                                dblContadoBSPmBOR2 += CDbl(fgCat.GetData(fgCat.Rows.Count - 1, 11))

                                dblCreditoBSPR2 += CDbl(cnSQLDataRdr.Item("conbsp_credito"))
                                dblCreditoBSPmBOR2 += CDbl(fgCat.GetData(fgCat.Rows.Count - 1, 14))

                                dblImpuestoBSPR2 += CDbl(cnSQLDataRdr.Item("conbsp_impuestos"))
                                dblImpuestoBSPmBOR2 += CDbl(fgCat.GetData(fgCat.Rows.Count - 1, 17))

                                dblTotalBSPR2 += CDbl(fgCat.GetData(fgCat.Rows.Count - 1, 18))
                                dblTotalBSPmBOR2 += CDbl(fgCat.GetData(fgCat.Rows.Count - 1, 20))

                                dblComisionBSPR2 += CDbl(cnSQLDataRdr.Item("conbsp_comision"))
                                dblComisionBSPmBOR2 += CDbl(fgCat.GetData(fgCat.Rows.Count - 1, 25))

                                ' The iva totals use the same COSTA RICA switch as the cells in
                                ' column 28.
                                If strPais = "COSTA RICA" Then
                                    dblIvaComisionBSPR2 += CDbl(cnSQLDataRdr.Item("conbsp_otro_uno"))
                                    dblIvaComisionBSPmBOR2 += CDbl(fgCat.GetData(fgCat.Rows.Count - 1, 28))
                                Else
                                    dblIvaComisionBSPR2 += CDbl(cnSQLDataRdr.Item("conbsp_iva_comision"))
                                    dblIvaComisionBSPmBOR2 += CDbl(fgCat.GetData(fgCat.Rows.Count - 1, 28))
                                End If

                                dblGastosBSPR += CDbl(cnSQLDataRdr.Item("conbsp_gto_anulacion"))
                                dblGastosBSPmBOR += CDbl(fgCat.GetData(fgCat.Rows.Count - 1, 31))

                                dblNetoBSPR2 += CDbl(cnSQLDataRdr.Item("conbsp_neto"))
                                dblNetoBSPmBOR2 += CDbl(fgCat.GetData(fgCat.Rows.Count - 1, 34))

                        End Select
                    End If
                End While
                ' Closed before the back-office pass reuses cnSQLCmd.
                cnSQLDataRdr.Close()
                'Obtiene los boletos del lado de BO que no fueron conciliados
                cnSQLCmd.Parameters.Clear()
                ' Third pass: back-office tickets with no BSP counterpart, from SConcilBO and its
                ' ARG, Dolares and Fecha variants.
                If (IdConcil <> 0 Or Len(strIdConcil) > 0) Then
                    paramUsrId = New SqlClient.SqlParameter("@USRID", SqlDbType.NVarChar, 15)
                    paramUsrId.Direction = ParameterDirection.Input
                    paramUsrId.Value = strUsrId

                    Select Case strPais
                        Case "ARGENTINA"
                            Select Case cmbMoneda.Text
                                Case "PESOS"
                                    cnSQLCmd.CommandText = "SConcilBOARG"
                                Case "DOLARES"
                                    cnSQLCmd.CommandText = "SConcilBOARGDolares"
                            End Select
                        Case Else
                            cnSQLCmd.CommandText = "SConcilBO"
                    End Select

                    cnSQLCmd.CommandType = CommandType.StoredProcedure
                    cnSQLCmd.Parameters.Add(paramUsrId)
                Else
                    paramUsrId = New SqlClient.SqlParameter("@USRID", SqlDbType.NVarChar, 15)
                    paramUsrId.Direction = ParameterDirection.Input
                    paramUsrId.Value = strUsrId

                    'Obtiene los parámetros que se pasarán al Stored Procedure
                    paramFecIni = New SqlClient.SqlParameter("@FECINI", SqlDbType.DateTime)
                    paramFecIni.Direction = ParameterDirection.Input
                    paramFecIni.Value = dtPerFecIni

                    'Obtiene los parámetros que se pasarán al Stored Procedure
                    paramFecFin = New SqlClient.SqlParameter("@FECFIN", SqlDbType.DateTime)
                    paramFecFin.Direction = ParameterDirection.Input
                    paramFecFin.Value = dtPerFecFin

                    ' Date-based selection passes both period bounds, as in the earlier passes.
                    Select Case strPais
                        Case "ARGENTINA"
                            Select Case cmbMoneda.Text
                                Case "PESOS"
                                    cnSQLCmd.CommandText = "SConcilBOFechaARG"
                                Case "DOLARES"
                                    cnSQLCmd.CommandText = "SConcilBOFechaARGDolares"
                            End Select
                        Case Else
                            cnSQLCmd.CommandText = "SConcilBOFecha"
                    End Select

                    cnSQLCmd.CommandType = CommandType.StoredProcedure
                    cnSQLCmd.Parameters.Add(paramUsrId)
                    cnSQLCmd.Parameters.Add(paramFecIni)
                    cnSQLCmd.Parameters.Add(paramFecFin)
                End If
                cnSQLDataRdr = cnSQLCmd.ExecuteReader()

                ' Resets each unmatched back-office ticket still marked 2/2 within the selection
                ' to 0/0, whether or not it is shown.
                While cnSQLDataRdr.Read()
                    strSQLString = "UPDATE tsr_conciliacion_backoffice "
                    strSQLString += "SET "
                    strSQLString += "conbo_concil_num = 0, "
                    strSQLString += "conbo_concil_cant = 0 "
                    strSQLString += "WHERE "
                    ' Matched on conbo_boleto, the back-office ticket number this pass returns.
                    strSQLString += "conbo_boleto = " & cnSQLDataRdr.Item("conbo_boleto") & " AND "
                    strSQLString += "conbo_concil_num = 2 AND "
                    strSQLString += "conbo_concil_cant = 2 AND "
                    If IdConcil <> 0 Then
                        strSQLString += "concil_id = " & IdConcil & " "
                    ElseIf Len(strIdConcil) > 0 Then
                        strSQLString += "concil_id IN (" & strIdConcil & ") "
                    Else
                        strSQLString += "concil_id IN ("
                        strSQLString += "SELECT concil_id FROM tsr_conciliacion WHERE iata IN(" & strIata & ")) AND "
                        strSQLString += "(conbo_fecha_emision BETWEEN '" & _
                    Format(dtPerFecIni, "yyyyMMdd") & "' AND '" & Format(dtPerFecFin, "yyyyMMdd") & "') "

                    End If
                    cnSQLCmd1.CommandText = strSQLString
                    cnSQLCmd1.ExecuteScalar()

                    ' Filtered on the back-office airline code conbo_codigo.
                    If cnSQLDataRdr.Item("conbo_codigo") = strLA Or cmbLA.Text = "TODAS" Then
                        fgCat.AddItem("")

                        ' BSP columns stay empty and each difference is 0 minus the back-office
                        ' value. Example: contado 300 gives -300 in column 11.
                        fgCat.SetData(fgCat.Rows.Count - 1, 1, False)
                        fgCat.SetData(fgCat.Rows.Count - 1, 2, cnSQLDataRdr.Item("conbo_boleto"))
                        fgCat.SetData(fgCat.Rows.Count - 1, 3, False)
                        fgCat.SetData(fgCat.Rows.Count - 1, 5, cnSQLDataRdr.Item("conbo_codigo"))
                        fgCat.SetData(fgCat.Rows.Count - 1, 7, Format(cnSQLDataRdr.Item("conbo_fecha_emision"), "dd/MM/yyyy"))
                        fgCat.SetData(fgCat.Rows.Count - 1, 10, cnSQLDataRdr.Item("conbo_contado"))
                        fgCat.SetData(fgCat.Rows.Count - 1, 11, 0 - cnSQLDataRdr.Item("conbo_contado"))
                        fgCat.SetData(fgCat.Rows.Count - 1, 13, cnSQLDataRdr.Item("conbo_credito"))
                        fgCat.SetData(fgCat.Rows.Count - 1, 14, 0 - cnSQLDataRdr.Item("conbo_credito"))
                        fgCat.SetData(fgCat.Rows.Count - 1, 16, cnSQLDataRdr.Item("conbo_impuestos"))
                        fgCat.SetData(fgCat.Rows.Count - 1, 17, 0 - cnSQLDataRdr.Item("conbo_impuestos"))
                        ' Column 19 totals the three back-office amounts and 20 is its negation;
                        ' for example 300+0+40 gives 340 and -340.
                        fgCat.SetData(fgCat.Rows.Count - 1, 19, cnSQLDataRdr.Item("conbo_contado") + cnSQLDataRdr.Item("conbo_credito") + cnSQLDataRdr.Item("conbo_impuestos"))
                        fgCat.SetData(fgCat.Rows.Count - 1, 20, 0 - (cnSQLDataRdr.Item("conbo_contado") + cnSQLDataRdr.Item("conbo_credito") + cnSQLDataRdr.Item("conbo_impuestos")))
                        ' Only the back-office percentage is shown, divided by 100.
                        fgCat.SetData(fgCat.Rows.Count - 1, 22, (cnSQLDataRdr.Item("conbo_pct_comision")) / 100)
                        fgCat.SetData(fgCat.Rows.Count - 1, 24, cnSQLDataRdr.Item("conbo_comision"))
                        fgCat.SetData(fgCat.Rows.Count - 1, 25, 0 - cnSQLDataRdr.Item("conbo_comision"))

                        ' Same COSTA RICA switch as the other passes, on the back-office side
                        ' only.
                        If strPais = "COSTA RICA" Then
                            fgCat.SetData(fgCat.Rows.Count - 1, 27, cnSQLDataRdr.Item("conbo_otro_uno"))
                            fgCat.SetData(fgCat.Rows.Count - 1, 28, 0 - cnSQLDataRdr.Item("conbo_otro_uno"))
                        Else
                            fgCat.SetData(fgCat.Rows.Count - 1, 27, cnSQLDataRdr.Item("conbo_iva_comision"))
                            fgCat.SetData(fgCat.Rows.Count - 1, 28, 0 - cnSQLDataRdr.Item("conbo_iva_comision"))
                        End If

                        ' Column 30 repeats conbo_otro_uno, the back-office half of the 29-31
                        ' comparison.
                        fgCat.SetData(fgCat.Rows.Count - 1, 30, cnSQLDataRdr.Item("conbo_otro_uno"))
                        fgCat.SetData(fgCat.Rows.Count - 1, 31, 0 - cnSQLDataRdr.Item("conbo_otro_uno"))

                        Select Case strPais
                            Case "COLOMBIA"
                                ' COLOMBIA fills only the back-office half of each extra group,
                                ' with negated differences.
                                fgCat.SetData(fgCat.Rows.Count - 1, 33, cnSQLDataRdr.Item("conbo_otro_dos"))
                                fgCat.SetData(fgCat.Rows.Count - 1, 34, 0 - cnSQLDataRdr.Item("conbo_otro_dos"))
                                fgCat.SetData(fgCat.Rows.Count - 1, 36, cnSQLDataRdr.Item("conbo_otro_tres"))
                                fgCat.SetData(fgCat.Rows.Count - 1, 37, 0 - cnSQLDataRdr.Item("conbo_otro_tres"))
                                fgCat.SetData(fgCat.Rows.Count - 1, 39, cnSQLDataRdr.Item("conbo_otro_cuatro"))
                                fgCat.SetData(fgCat.Rows.Count - 1, 40, 0 - cnSQLDataRdr.Item("conbo_otro_cuatro"))
                                fgCat.SetData(fgCat.Rows.Count - 1, 42, cnSQLDataRdr.Item("conbo_neto"))
                                fgCat.SetData(fgCat.Rows.Count - 1, 43, 0 - cnSQLDataRdr.Item("conbo_neto"))
                                fgCat.SetData(fgCat.Rows.Count - 1, 45, cnSQLDataRdr.Item("conbo_tarjeta"))
                                fgCat.SetData(fgCat.Rows.Count - 1, 47, cnSQLDataRdr.Item("conbo_estatus"))

                                'DomInt
                                fgCat.SetData(fgCat.Rows.Count - 1, 49, cnSQLDataRdr.Item("conbo_domint"))

                                fgCat.SetData(fgCat.Rows.Count - 1, 50, cnSQLDataRdr.Item("concil_id"))
                                ' The BSP id column is set to 0 rather than left empty.
                                fgCat.SetData(fgCat.Rows.Count - 1, 51, 0)
                                fgCat.SetData(fgCat.Rows.Count - 1, 52, cnSQLDataRdr.Item("conbo_id"))
                                fgCat.SetData(fgCat.Rows.Count - 1, 53, cnSQLDataRdr.Item("conbo_seriefac"))
                                fgCat.SetData(fgCat.Rows.Count - 1, 54, cnSQLDataRdr.Item("conbo_numfac"))
                                fgCat.SetData(fgCat.Rows.Count - 1, 56, cnSQLDataRdr.Item("conbo_ruta"))
                                fgCat.SetData(fgCat.Rows.Count - 1, 57, cnSQLDataRdr.Item("conbo_observaciones"))

                                ' Only back-office and difference totals change here; the
                                ' differences are negative, so they lower the difference totals.
                                dblContadoBORR2 += CDbl(cnSQLDataRdr.Item("conbo_contado"))
                                dblContadoBSPmBOR2 += CDbl(fgCat.GetData(fgCat.Rows.Count - 1, 11))

                                dblCreditoBORR2 += CDbl(cnSQLDataRdr.Item("conbo_credito"))
                                dblCreditoBSPmBOR2 += CDbl(fgCat.GetData(fgCat.Rows.Count - 1, 14))

                                dblImpuestoBORR2 += CDbl(cnSQLDataRdr.Item("conbo_impuestos"))
                                dblImpuestoBSPmBOR2 += CDbl(fgCat.GetData(fgCat.Rows.Count - 1, 17))

                                dblTotalBORR2 += CDbl(fgCat.GetData(fgCat.Rows.Count - 1, 19))
                                dblTotalBSPmBOR2 += CDbl(fgCat.GetData(fgCat.Rows.Count - 1, 20))

                                dblComisionBORR2 += CDbl(cnSQLDataRdr.Item("conbo_comision"))
                                dblComisionBSPmBOR2 += CDbl(fgCat.GetData(fgCat.Rows.Count - 1, 25))

                                dblIvaComisionBORR2 += CDbl(cnSQLDataRdr.Item("conbo_iva_comision"))
                                dblIvaComisionBSPmBOR2 += CDbl(fgCat.GetData(fgCat.Rows.Count - 1, 28))

                                dblGastosBORR += CDbl(cnSQLDataRdr.Item("conbo_otro_uno"))
                                dblGastosBSPmBOR += CDbl(fgCat.GetData(fgCat.Rows.Count - 1, 31))

                                dblOtrosBORR22 += CDbl(cnSQLDataRdr.Item("conbo_otro_dos"))
                                dblOtrosBSPmBOR22 += CDbl(fgCat.GetData(fgCat.Rows.Count - 1, 34))

                                dblOtrosBORR12 += CDbl(cnSQLDataRdr.Item("conbo_otro_tres"))
                                dblOtrosBSPmBOR12 += CDbl(fgCat.GetData(fgCat.Rows.Count - 1, 37))

                                dblOtrosBORR123 += CDbl(cnSQLDataRdr.Item("conbo_otro_cuatro"))
                                dblOtrosBSPmBOR123 += CDbl(fgCat.GetData(fgCat.Rows.Count - 1, 40))

                                dblNetoBORR2 += CDbl(cnSQLDataRdr.Item("conbo_neto"))
                                dblNetoBSPmBOR2 += CDbl(fgCat.GetData(fgCat.Rows.Count - 1, 43))

                            Case Else
                                ' Net again at 33 and 34 for countries other than COLOMBIA.
                                fgCat.SetData(fgCat.Rows.Count - 1, 33, cnSQLDataRdr.Item("conbo_neto"))
                                fgCat.SetData(fgCat.Rows.Count - 1, 34, 0 - cnSQLDataRdr.Item("conbo_neto"))
                                fgCat.SetData(fgCat.Rows.Count - 1, 36, cnSQLDataRdr.Item("conbo_tarjeta"))
                                fgCat.SetData(fgCat.Rows.Count - 1, 38, cnSQLDataRdr.Item("conbo_estatus"))

                                'DomInt
                                fgCat.SetData(fgCat.Rows.Count - 1, 40, cnSQLDataRdr.Item("conbo_domint"))

                                fgCat.SetData(fgCat.Rows.Count - 1, 41, cnSQLDataRdr.Item("concil_id"))
                                ' The BSP id column 42 gets 0 in this layout.
                                fgCat.SetData(fgCat.Rows.Count - 1, 42, 0)
                                fgCat.SetData(fgCat.Rows.Count - 1, 43, cnSQLDataRdr.Item("conbo_id"))
                                fgCat.SetData(fgCat.Rows.Count - 1, 44, cnSQLDataRdr.Item("conbo_seriefac"))
                                fgCat.SetData(fgCat.Rows.Count - 1, 45, cnSQLDataRdr.Item("conbo_numfac"))
                                fgCat.SetData(fgCat.Rows.Count - 1, 46, cnSQLDataRdr.Item("conbo_ruta"))
                                fgCat.SetData(fgCat.Rows.Count - 1, 47, cnSQLDataRdr.Item("conbo_observaciones"))

                                ' Same product-key case as the paired pass, filling columns 48 and
                                ' 49.
                                Select Case strProductKey
                                    Case "QAWPYCBHMKSFEUGVYA"
                                        fgCat.SetData(fgCat.Rows.Count - 1, 48, cnSQLDataRdr.Item("iaic_agente"))
                                        fgCat.SetData(fgCat.Rows.Count - 1, 49, cnSQLDataRdr.Item("iaic_poliza"))
                                End Select

                                ' Back-office and difference totals only, from the same cells as
                                ' the other layout.
                                dblContadoBORR2 += CDbl(cnSQLDataRdr.Item("conbo_contado"))
                                dblContadoBSPmBOR2 += CDbl(fgCat.GetData(fgCat.Rows.Count - 1, 11))

                                dblCreditoBORR2 += CDbl(cnSQLDataRdr.Item("conbo_credito"))
                                dblCreditoBSPmBOR2 += CDbl(fgCat.GetData(fgCat.Rows.Count - 1, 14))

                                dblImpuestoBORR2 += CDbl(cnSQLDataRdr.Item("conbo_impuestos"))
                                dblImpuestoBSPmBOR2 += CDbl(fgCat.GetData(fgCat.Rows.Count - 1, 17))

                                dblTotalBORR2 += CDbl(fgCat.GetData(fgCat.Rows.Count - 1, 19))
                                dblTotalBSPmBOR2 += CDbl(fgCat.GetData(fgCat.Rows.Count - 1, 20))

                                dblComisionBORR2 += CDbl(cnSQLDataRdr.Item("conbo_comision"))
                                dblComisionBSPmBOR2 += CDbl(fgCat.GetData(fgCat.Rows.Count - 1, 25))

                                ' The iva totals follow the same COSTA RICA switch as column 28.
                                If strPais = "COSTA RICA" Then
                                    dblIvaComisionBORR2 += CDbl(cnSQLDataRdr.Item("conbo_otro_uno"))
                                    dblIvaComisionBSPmBOR2 += CDbl(fgCat.GetData(fgCat.Rows.Count - 1, 28))
                                Else
                                    dblIvaComisionBORR2 += CDbl(cnSQLDataRdr.Item("conbo_iva_comision"))
                                    dblIvaComisionBSPmBOR2 += CDbl(fgCat.GetData(fgCat.Rows.Count - 1, 28))
                                End If

                                dblGastosBORR += CDbl(cnSQLDataRdr.Item("conbo_otro_uno"))
                                dblGastosBSPmBOR += CDbl(fgCat.GetData(fgCat.Rows.Count - 1, 31))

                                dblNetoBORR2 += CDbl(cnSQLDataRdr.Item("conbo_neto"))
                                dblNetoBSPmBOR2 += CDbl(fgCat.GetData(fgCat.Rows.Count - 1, 34))

                        End Select

                        ' Only rows of this pass get CustomStyle2 across every column, which sets
                        ' them apart from paired and BSP-only rows.
                        rgRow = fgCat.GetCellRange(fgCat.Rows.Count - 1, 0, fgCat.Rows.Count - 1, fgCat.Cols.Count - 1)
                        rgRow.Style = Me.fgCat.Styles("CustomStyle2")
                    End If
                End While
                ' Closed before the totals row and the hidden-column query are handled.
                cnSQLDataRdr.Close()

                'Totales generales
                fgCat.SetData(1, 9, dblContadoBSPR2)
                ' Totals go into fixed row 1 while data rows were appended at the end, so the
                ' totals row stays above them; columns 21 and 22 (percentages) get no total.
                fgCat.SetData(1, 10, dblContadoBORR2)
                fgCat.SetData(1, 11, dblContadoBSPmBOR2)

                fgCat.SetData(1, 12, dblCreditoBSPR2)
                fgCat.SetData(1, 13, dblCreditoBORR2)
                fgCat.SetData(1, 14, dblCreditoBSPmBOR2)

                fgCat.SetData(1, 15, dblImpuestoBSPR2)
                fgCat.SetData(1, 16, dblImpuestoBORR2)
                fgCat.SetData(1, 17, dblImpuestoBSPmBOR2)

                fgCat.SetData(1, 18, dblTotalBSPR2)
                fgCat.SetData(1, 19, dblTotalBORR2)
                fgCat.SetData(1, 20, dblTotalBSPmBOR2)

                fgCat.SetData(1, 23, dblComisionBSPR2)
                fgCat.SetData(1, 24, dblComisionBORR2)
                ' Commission difference total, summed from column 25 of every shown row in all
                ' three passes.
                fgCat.SetData(1, 25, dblComisionBSPmBOR2)

                fgCat.SetData(1, 26, dblIvaComisionBSPR2)
                fgCat.SetData(1, 27, dblIvaComisionBORR2)
                fgCat.SetData(1, 28, dblIvaComisionBSPmBOR2)

                fgCat.SetData(1, 29, dblGastosBSPR)
                fgCat.SetData(1, 30, dblGastosBORR)
                fgCat.SetData(1, 31, dblGastosBSPmBOR)

                ' Same country split as the data rows: COLOMBIA fills columns 32 to 43, every
                ' other country puts the net totals at 32-34.
                Select Case strPais
                    Case "COLOMBIA"
                        fgCat.SetData(1, 32, dblOtrosBSPR22)
                        fgCat.SetData(1, 33, dblOtrosBORR22)
                        fgCat.SetData(1, 34, dblOtrosBSPmBOR22)

                        fgCat.SetData(1, 35, dblOtrosBSPR12)
                        fgCat.SetData(1, 36, dblOtrosBORR12)
                        fgCat.SetData(1, 37, dblOtrosBSPmBOR12)

                        fgCat.SetData(1, 38, dblOtrosBSPR123)
                        fgCat.SetData(1, 39, dblOtrosBORR123)
                        fgCat.SetData(1, 40, dblOtrosBSPmBOR123)

                        fgCat.SetData(1, 41, dblNetoBSPR2)
                        fgCat.SetData(1, 42, dblNetoBORR2)
                        fgCat.SetData(1, 43, dblNetoBSPmBOR2)

                    Case Else
                        fgCat.SetData(1, 32, dblNetoBSPR2)
                        fgCat.SetData(1, 33, dblNetoBORR2)
                        fgCat.SetData(1, 34, dblNetoBSPmBOR2)

                End Select

                'Formatea la fila de totales
                Dim rgHeader As C1.Win.C1FlexGrid.CellRange = fgCat.GetCellRange(1, 0, 1, fgCat.Cols.Count - 1)
                ' CustomStyle1 is applied to the whole totals row, across every column.
                rgHeader.Style = Me.fgCat.Styles("CustomStyle1")

                'Obtiene las columnas a ocultar 
                strSQLString = "SELECT "
                ' Reads the columns this user hides for module intModulo, in ascending order,
                ' which the removal loop below relies on.
                strSQLString += "convis_columna "
                strSQLString += "FROM "
                strSQLString += "tsr_conciliacion_vista "
                strSQLString += "WHERE "
                strSQLString += "usr_id = @USR AND "
                strSQLString += "convis_modulo = " & intModulo & " "
                strSQLString += "ORDER BY "
                strSQLString += "convis_columna ASC"
                cnSQLCmd1.CommandText = strSQLString
                ' @USR is added to cnSQLCmd1 here; the earlier text commands on cnSQLCmd1 took no
                ' parameters.
                cnSQLCmd1.Parameters.AddWithValue("@USR", strUsrId)
                cnSQLDataRdr = cnSQLCmd1.ExecuteReader()
                ' Columns are removed after all data and totals are written, so every SetData
                ' above uses the full column layout.
                intColum = 0

                While cnSQLDataRdr.Read
                    ' Each Remove shifts the later columns one place left, so the stored index is
                    ' reduced by the number already removed. Example: hidden columns 5, 9 and 12
                    ' remove indexes 5, 8 and 10.
                    fgCat.Cols.Remove(CInt(cnSQLDataRdr.Item("convis_columna")) - intColum)
                    intColum += 1

                End While
                cnSQLDataRdr.Read()

                'Ajusta el ancho de las columnas
                fgCat.AutoSizeCols()


            Catch ex As Exception
                'ERROR

                Select Case intIdioma
                    ' Message language follows intIdioma: 1 Spanish, 2 English, 3 Portuguese; any
                    ' other value shows no message.
                    Case 1
                        MessageBox.Show("Ocurrió el siguiente error: '" & ex.Message & "'", "ERROR", MessageBoxButtons.OK, MessageBoxIcon.Error)
                    Case 2
                        MessageBox.Show("The following error has occurred: '" & ex.Message & "'", "ERROR", MessageBoxButtons.OK, MessageBoxIcon.Error)
                    Case 3
                        MessageBox.Show("O siguinte erro ocurriu: '" & ex.Message & "'", "ERRO", MessageBoxButtons.OK, MessageBoxIcon.Error)
                End Select

                ' Both connections are closed and the method returns before Commit, so the DELETE
                ' and INSERT on tsr_conciliacion_consulta are not committed, while the UPDATEs
                ' already run on dbConn1 stay in place.
                dbConn1.Close()
                dbConexion.Close()
                Exit Sub

            End Try

            ' Commits only after all three passes and the column setup have succeeded, making the
            ' new consulta rows permanent.
            dbTrans.Commit()

            dbConn1.Close()
            ' Both connections are closed on the success path too, after the commit.
            dbConexion.Close()
        End If

    End Sub

End Class

' Turns a refund or memo page shown in the embedded browser wbBSPLink into a filled manual-capture
' form. The click handler reads the frame named "principal", and the form field intCapturaBSPLink
' picks one of three parsers. Mode 1 cuts the raw body HTML by text labels and fixed character
' offsets and fills the CM controls. Modes 2 and 3 walk tables found by element id and fill the AD
' or AC controls and grids. Each mode then looks up the client and a second name for the first
' ticket in a back-office database chosen by bAnt. Finally it swaps the visible panels so the
' filled form replaces the browser.
Imports System.Data.Odbc
Imports System.Data.SqlClient
Imports C1.Win.C1FlexGrid
Imports mshtml

Partial Public Class frmReembolsos
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Runs when tsbBLCapturar is clicked. Nothing is saved here: every value goes into form
    ''' controls, the shared dtDocumentos table or the flex grids, and each mode runs two scalar
    ''' queries against the back office. If intCapturaBSPLink is not 1, 2 or 3, no Case matches and
    ''' the click does nothing after reading the frame.
    ''' </summary>
    Private Sub tsbBLGuardar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsbBLCapturar.Click
        Dim strHtml As String = ""
        ' All parsing reads this frame's document, not the top-level page of wbBSPLink, so the
        ' loaded page must contain a frame named "principal".
        Dim wbBL As HtmlWindow = wbBSPLink.Document.Window.Frames("principal")
        ' OuterHtml is the body element's full markup as the browser serialises it. Mode 1 finds
        ' labels and tags in this text and then moves by fixed character counts, so any change in
        ' the page's markup shifts every slice taken from it.
        strHtml = wbBL.Document.Body.OuterHtml

        ' An empty body leaves the form untouched. Only mode 1 parses strHtml; modes 2 and 3 pass
        ' this check and then read wbBL.Document by element id instead.
        If Len(strHtml) > 0 Then
            ' intCapturaBSPLink is a form-level field set outside this handler, and 1, 2 and 3 are
            ' the only values handled here.
            Select Case intCapturaBSPLink
                Case 1
                    ' Called before the folio check below, so it has already run even when that
                    ' check fails and only the error message follows.
                    NuevaCapturaReemb()

                    'Limpia valores
                    Dim Estatus As String = ""
                    ' intuEstatus starts at 1 and is recomputed from the page's status text. It
                    ' controls both whether the period table is read (skipped for 4) and which
                    ' status text the combo shows at the end.
                    Dim intuEstatus As Integer = 1
                    Dim RefNum As Double = 0
                    Dim AuxFecha As String = ""
                    Dim LineaAerea As String = ""
                    Dim Periodo As String = ""
                    Dim Iata As String = ""
                    Dim Pax As String = ""
                    Dim AuxMotivo As String = ""
                    Dim CF As Double = 0
                    Dim Auxtkt As String = ""
                    Dim Cupones As String = ""
                    Dim Contado As Double = 0
                    Dim AuxCash As String = ""
                    Dim MontoTc As Double = 0
                    Dim AuxNumTC As String = ""
                    Dim TipoTc As String = ""
                    Dim AuxTipoTc As String = ""
                    Dim Tarifa As Double = 0
                    Dim AuxTarifa As String = ""
                    Dim AcomTarifa As Double = 0
                    Dim AuxTarifaUsada As String = ""
                    Dim Comision As Double = 0
                    Dim aux2 As String = ""
                    Dim ImpTbo As Double = 0
                    Dim Penalidad As Double = 0
                    Dim aux3 As String = ""
                    Dim ReembEfect As Double = 0
                    Dim aux4 As String = ""
                    Dim PerReemb As String = ""
                    Dim FechaEmi As Date
                    Dim FechaViaje As Date

                    'Obtiene datos

                    'Folio
                    If IsNumeric(Mid(strHtml, InStr(1, strHtml, "REFUND NUMBER:") + 28, 10)) Then
                        ' Reached only when the ten characters starting 28 positions past the
                        ' start of "REFUND NUMBER:" are numeric; otherwise the whole capture ends
                        ' in the message box at the bottom. The status is the text after "Status:
                        ' " up to the next "<". If "Status: " is absent, InStr gives 0 and the
                        ' slice starts at position 8 of the page instead.
                        Estatus = Mid(strHtml, InStr(1, strHtml, "Status: ") + 8)
                        Estatus = Mid(Estatus, 1, InStr(1, Estatus, "<") - 1)

                        ' English and Spanish labels map to the same code, compared in upper case.
                        ' Any label not listed, including an empty one, falls to Case Else and
                        ' becomes 2, the same as authorised, so it later shows as APLICADO.
                        Select Case UCase(Estatus)
                            Case "AUTHORISED", "AUTORIZADO" : intuEstatus = 2
                            Case "DRAFT", "PENDING", "PENDIENTE" : intuEstatus = 1
                            Case "MODIFICADO POR EL AGENTE" : intuEstatus = 3
                            Case "REJECTED", "RECHAZADO" : intuEstatus = 4
                            Case "UNDER INVESTIGATION", "BAJO REVISIÓN" : intuEstatus = 5
                            Case Else : intuEstatus = 2
                        End Select

                        ' Reuses the same ten characters the If just tested and converts them
                        ' implicitly to Double, so leading zeros are dropped: "0001234567" becomes
                        ' 1234567 and is shown that way in lblCMFolioBSPLink.
                        RefNum = Mid(strHtml, InStr(1, strHtml, "REFUND NUMBER:") + 28, 10)

                        'Fecha emisión
                        If InStr(1, strHtml, "Date of Issue: ") <> 0 Then
                            ' Takes the six characters right after the label, since "Date of
                            ' Issue: " is 15 characters long. The application date, 21 characters
                            ' past its own label, is used only when the issue date label is
                            ' missing.
                            AuxFecha = Mid(strHtml, InStr(1, strHtml, "Date of Issue: ") + 15, 6)
                        Else
                            AuxFecha = Mid(strHtml, InStr(1, strHtml, "Date of Application: ") + 21, 6)
                        End If

                        ' The six characters are read as three pairs and rebuilt in reverse pair
                        ' order with slashes: characters 5-6, then 3-4, then 1-2, so "aabbcc"
                        ' becomes "cc/bb/aa". The string is then converted to Date implicitly,
                        ' which follows the current culture and throws if the result is not a
                        ' valid date.
                        FechaEmi = Mid(AuxFecha, 5, 2) & "/" & Mid(AuxFecha, 3, 2) & "/" & Mid(AuxFecha, 1, 2)

                        'Doméstico o internacional
                        If Trim(Mid(strHtml, InStr(1, strHtml, "STAT:") + 5, 2)) = "D" Then
                            ' The two characters after "STAT:" are trimmed and compared with "D";
                            ' any other value, including what is read when the label is missing,
                            ' gives INT.
                            Periodo = "DOM"
                        Else
                            Periodo = "INT"
                        End If

                        'Linea aérea
                        LineaAerea = Mid(strHtml, InStr(1, strHtml, "TO:") + 8, 3)

                        'Número IATA
                        Iata = Replace(Mid(strHtml, InStr(1, strHtml, "FROM:") + 21, 8), "-", "")

                        'Nombre del pasajero
                        Pax = Mid(strHtml, InStr(1, strHtml, "PASSENGER NAME:") + 48)
                        ' The name starts 48 characters past the start of "PASSENGER NAME:" and is
                        ' cut before the next "<". With no "<" after it, Mid is given a length of
                        ' -1 and throws.
                        Pax = Mid(Pax, 1, InStr(1, Pax, "<") - 1)

                        'Motivo de reembolso
                        AuxMotivo = Mid(strHtml, InStr(1, strHtml, "REASON FOR REFUND:") + 18)
                        ' The reason starts after the first "&nbsp;<BR>" (10 characters) following
                        ' its label and ends at the next "<".
                        AuxMotivo = Mid(AuxMotivo, InStr(1, AuxMotivo, "&nbsp;<BR>") + 10)
                        AuxMotivo = Mid(AuxMotivo, 1, InStr(1, AuxMotivo, "<") - 1)

                        'Obtiene el número de boleto original...
                        Auxtkt = Mid(strHtml, InStr(1, strHtml, "DOCUMENTS For REFUND:") + 21)

                        ' The ticket block counts only when ten numeric characters follow the
                        ' first "<BIG>" after "DOCUMENTS For REFUND:". Otherwise CF stays 0,
                        ' Cupones stays empty and FechaViaje keeps the default Date value, so the
                        ' grid row later gets 0, four unticked coupons and that default date, and
                        ' both back-office lookups search for ticket 0.
                        If IsNumeric(Mid(Auxtkt, InStr(1, Auxtkt, "<BIG>") + 5, 10)) Then
                            CF = Mid(Auxtkt, InStr(1, Auxtkt, "<BIG>") + 5, 10)

                            ' Moving Auxtkt past the "<BIG>" makes the following "<NOBR>" and
                            ' "middle>" searches start after the ticket number instead of at the
                            ' start of the block.
                            Auxtkt = Mid(Auxtkt, InStr(1, Auxtkt, "<BIG>") + 5)
                            Cupones = Mid(Auxtkt, InStr(1, Auxtkt, "<NOBR>") + 6)
                            ' Cupones is the trimmed text between the first "<NOBR>" and the next
                            ' "<". Only whether the digits 1 to 4 appear in it matters later, when
                            ' the coupon columns are ticked.
                            Cupones = Trim(Mid(Cupones, 1, InStr(1, Cupones, "<") - 1))

                            AuxFecha = Mid(Auxtkt, InStr(1, Auxtkt, "<NOBR>") + 6)
                            AuxFecha = Mid(AuxFecha, InStr(1, AuxFecha, "middle>") + 7)
                            AuxFecha = Trim(Mid(AuxFecha, 1, InStr(1, AuxFecha, "<") - 1))
                            ' The travel date text is found after "middle>" and goes through the
                            ' same pair reversal and implicit Date conversion as the issue date.
                            FechaViaje = Mid(AuxFecha, 5, 2) & "/" & Mid(AuxFecha, 3, 2) & "/" & Mid(AuxFecha, 1, 2)
                        End If

                        'Efectivo
                        AuxCash = Mid(strHtml, InStr(1, strHtml, "Cash Amount:") + 22)
                        ' The cash value starts 22 characters past the start of "Cash Amount:" and
                        ' runs to the next "<". Blank or non-numeric text gives 0, which later
                        ' leaves chbCMContado unchecked.
                        If IsNumeric(Trim(Mid(AuxCash, 1, InStr(1, AuxCash, "<") - 1))) Then
                            Contado = Trim(Mid(AuxCash, 1, InStr(1, AuxCash, "<") - 1))
                        Else
                            Contado = 0
                        End If

                        'Tarjeta de crédito
                        If InStr(1, Mid(strHtml, InStr(1, strHtml, "Card Type") + 106, 2), "AX") > 0 Or InStr(1, Mid(strHtml, InStr(1, strHtml, "Card Type") + 106, 2), "CA") > 0 Or InStr(1, Mid(strHtml, InStr(1, strHtml, "Card Type") + 106, 2), "VI") > 0 Or InStr(1, Mid(strHtml, InStr(1, strHtml, "Card Type") + 106, 2), "TP") > 0 Or InStr(1, Mid(strHtml, InStr(1, strHtml, "Card Type") + 106, 2), "DC") > 0 Then
                            TipoTc = Mid(strHtml, InStr(1, strHtml, "Card Type") + 106, 2)
                            AuxTipoTc = Mid(strHtml, InStr(1, strHtml, "Card Type") + 106)
                            ' Mid with start 14 drops 13 characters. AuxTipoTc is cut once from
                            ' the card code, and AuxNumTC is cut 13 more from that, so the amount
                            ' search starts 26 characters past the code.
                            AuxTipoTc = Mid(AuxTipoTc, 14)
                            AuxNumTC = Mid(AuxTipoTc, 14)
                            ' AuxTipoTc ends as the trimmed text before the next "<"; it is this
                            ' value, not the two-letter code, that is later written to
                            ' txtCMNumTcUno.
                            AuxTipoTc = Trim(Mid(AuxTipoTc, 1, InStr(1, AuxTipoTc, "<") - 1))

                            ' Skips past two "<TD>" openings so the amount is the text of the cell
                            ' after them. The two skips must stay in this order with no other
                            ' search between them.
                            AuxNumTC = Mid(AuxNumTC, InStr(1, AuxNumTC, "<TD>") + 4)
                            AuxNumTC = Mid(AuxNumTC, InStr(1, AuxNumTC, "<TD>") + 4)
                            'checar si la tarjeta tiene monto
                            If IsNumeric(Trim(Mid(AuxNumTC, 1, InStr(1, AuxNumTC, "<") - 1))) Then
                                ' A blank or non-numeric amount gives 0, and a card with amount 0
                                ' is treated as no card when the payment section is filled.
                                MontoTc = Trim(Mid(AuxNumTC, 1, InStr(1, AuxNumTC, "<") - 1))
                            Else
                                MontoTc = 0
                            End If
                        End If

                        'Tarifa
                        AuxTarifa = Mid(strHtml, InStr(1, strHtml, "GROSS FARE") + 10)
                        ' Every amount below follows this pattern: find the label, move past the
                        ' next "class=money>" (12 characters), take the trimmed text up to the
                        ' next "<", and use 0 when it is not numeric.
                        AuxTarifa = Mid(AuxTarifa, InStr(1, AuxTarifa, "class=money>") + 12)
                        If IsNumeric(Trim(Mid(AuxTarifa, 1, InStr(1, AuxTarifa, "<") - 1))) Then
                            Tarifa = Trim(Mid(AuxTarifa, 1, InStr(1, AuxTarifa, "<") - 1))
                        Else
                            Tarifa = 0
                        End If

                        'Tarifa usada
                        AuxTarifaUsada = Mid(strHtml, InStr(1, strHtml, "Less Gross Fare Used") + 20)
                        ' The skip after the label only has to land before the next
                        ' "class=money>", so the 20 added here just moves the start of that
                        ' search.
                        AuxTarifaUsada = Mid(AuxTarifaUsada, InStr(1, AuxTarifaUsada, "class=money>") + 12)
                        If IsNumeric(Trim(Mid(AuxTarifaUsada, 1, InStr(1, AuxTarifaUsada, "<") - 1))) Then
                            AcomTarifa = Trim(Mid(AuxTarifaUsada, 1, InStr(1, AuxTarifaUsada, "<") - 1))
                        Else
                            AcomTarifa = 0
                        End If

                        'Comisión
                        aux2 = Mid(strHtml, InStr(1, strHtml, "Commission") + 10)
                        aux2 = Mid(aux2, InStr(1, aux2, "class=money>") + 12)
                        If IsNumeric(Trim(Mid(aux2, 1, InStr(1, aux2, "<") - 1))) Then
                            Comision = Trim(Mid(aux2, 1, InStr(1, aux2, "<") - 1))
                        Else
                            Comision = 0
                        End If

                        'Penalidad
                        aux3 = Mid(strHtml, InStr(1, strHtml, "Cancellation Penalty") + 10)
                        ' Only 10 of the 20 characters of "Cancellation Penalty" are skipped; the
                        ' search for "class=money>" still starts inside the label, so the first
                        ' amount after it is taken.
                        aux3 = Mid(aux3, InStr(1, aux3, "class=money>") + 12)
                        If IsNumeric(Trim(Mid(aux3, 1, InStr(1, aux3, "<") - 1))) Then
                            Penalidad = Trim(Mid(aux3, 1, InStr(1, aux3, "<") - 1))
                        Else
                            Penalidad = 0
                        End If

                        'Refund to passenger
                        aux4 = Mid(strHtml, InStr(1, strHtml, "REFUND TO PASSENGER") + 10)
                        ' Likewise only 10 characters of "REFUND TO PASSENGER" are skipped before
                        ' searching for the next money cell; ReembEfect is not shown on its own
                        ' and is used only to derive ImpTbo.
                        aux4 = Mid(aux4, InStr(1, aux4, "class=money>") + 12)
                        If IsNumeric(Trim(Mid(aux4, 1, InStr(1, aux4, "<") - 1))) Then
                            ReembEfect = Trim(Mid(aux4, 1, InStr(1, aux4, "<") - 1))
                        Else
                            ReembEfect = 0
                        End If

                        ' ImpTbo is derived, not read: refund to passenger plus penalty minus the
                        ' refundable fare. With refund 950, penalty 50, fare 1000 and fare used
                        ' 200 it is 950 + 50 - 800 = 200, rounded to two decimals, and it is shown
                        ' in txtCMImpuestos.
                        ImpTbo = Math.Round(ReembEfect + Penalidad - (Tarifa - AcomTarifa), 2)

                        'Periodo de descarga
                        Dim TblFr As HtmlElement

                        ' Rejected refunds (status 4) get an empty period and the table is not
                        ' touched. For every other status the frame must contain an element with
                        ' id "tblx", and only the row with index 4 is read.
                        If intuEstatus <> 4 Then
                            TblFr = wbBL.Document.GetElementById("tblx")
                            For Each r As IHTMLTableRow In CType(TblFr.DomElement, IHTMLTable).rows
                                If r.rowIndex = 4 Then
                                    For Each c As IHTMLTableCell In r.cells
                                        Dim tdc As HTMLTableCell = CType(c, HTMLTableCell)
                                        Select Case CType(tdc, DispHTMLTableCell).cellIndex
                                            Case 0
                                                ' The period is the last eight characters of cell
                                                ' 0's trimmed text: for a 20-character text Mid
                                                ' starts at 13 and takes characters 13 to 20. Text
                                                ' shorter than eight characters gives a start below
                                                ' 1, and Mid throws.
                                                PerReemb = Mid(Trim(CType(tdc, DispHTMLTableCell).outerText), Len(Trim(CType(tdc, DispHTMLTableCell).outerText)) - 7, 8)
                                        End Select
                                    Next c
                                End If
                            Next
                        Else
                            ' Rejected refunds leave the period label empty.
                            PerReemb = ""
                        End If

                        'Asigna valores
                        lblCMFechaEmi.Text = Format(FechaEmi, "dd/MM/yyyy")
                        lblCMFolioBSPLink.Text = RefNum
                        lblCMPeriodo.Text = PerReemb
                        ' The IATA number is the eight characters 21 past the start of "FROM:"
                        ' with dashes removed, so "1-234567" becomes "1234567".
                        cmbCMIata.Text = Iata
                        cmbCMDomInt.Text = Periodo
                        ' The airline combo is set by value from the three characters read 8 past
                        ' the start of "TO:".
                        cmbCMLa.SelectedValue = LineaAerea
                        txtCMPax.Text = Pax
                        txtCMOtroMotivo.Text = AuxMotivo
                        ' Row 1 of fgCMBol holds the single ticket: column 1 gets the number here,
                        ' and columns 2 to 6 get the coupon flags and travel date further down.
                        fgCMBol.SetData(1, 1, CF)

                        ' bAnt selects the back-office source: SQL Server through DbSoldaRix, or
                        ' ODBC through DbIW. Both look only at documents with status 1 that
                        ' contain the ticket number.
                        If bAnt Then
                            ' DbSoldaRix supplies the connection; when it returns Nothing both
                            ' lookups are skipped and txtCMIdCte and txtCMSolicita keep whatever
                            ' they held. The commands never call Open, so ExecuteScalar needs the
                            ' connection to come back already open.
                            Dim Conexion As SqlConnection = DbSoldaRix()
                            If Not Conexion Is Nothing Then
                                Dim da As New SqlCommand
                                Try
                                Dim AuxSQL As String
                                da.Connection = Conexion
                                AuxSQL = "SELECT DISTINCT "
                                AuxSQL += "a.cte_clave_reservacion "
                                AuxSQL += "FROM "
                                AuxSQL += "documento a, "
                                AuxSQL += "documento_servicio b "
                                AuxSQL += "WHERE "
                                AuxSQL += "b.tipdoc_id = a.tipdoc_id AND "
                                AuxSQL += "b.doc_folio = a.doc_folio AND "
                                AuxSQL += "b.suc_id = a.suc_id AND "
                                AuxSQL += "a.doc_estatus = 1 AND "
                                AuxSQL += "b.fv_numero = @boleto"
                                da.CommandText = AuxSQL
                                ' The ticket is passed as a parameter, not concatenated into the
                                ' text. The parameter stays attached to da when CommandText is
                                ' replaced below, so the second query binds the same ticket
                                ' without adding it again.
                                da.Parameters.AddWithValue("@boleto", CF)
                                ' ExecuteScalar returns the first column of the first row, so with
                                ' several distinct matches only one is used; with no match it
                                ' returns Nothing and the box becomes empty.
                                txtCMIdCte.Text = CStr(da.ExecuteScalar) & ""

                                AuxSQL = "SELECT DISTINCT "
                                AuxSQL += "c.con_nombre "
                                AuxSQL += "FROM "
                                AuxSQL += "documento a, "
                                AuxSQL += "documento_servicio b, "
                                AuxSQL += "contacto c "
                                AuxSQL += "WHERE "
                                AuxSQL += "b.tipdoc_id = a.tipdoc_id AND "
                                AuxSQL += "b.doc_folio = a.doc_folio AND "
                                AuxSQL += "b.suc_id = a.suc_id AND "
                                AuxSQL += "a.con_id_titular = c.con_id AND "
                                AuxSQL += "a.doc_estatus = 1 AND "
                                AuxSQL += "b.fv_numero = @boleto"
                                da.CommandText = AuxSQL
                                ' The second query also joins contacto through a.con_id_titular
                                ' and puts the document holder's name in txtCMSolicita.
                                txtCMSolicita.Text = CStr(da.ExecuteScalar) & ""

                                Finally
                                    ' Finally runs even if a query throws, so the command is
                                    ' disposed and the connection closed before the exception
                                    ' leaves the handler.
                                    da.Dispose()
                                    Conexion.Close()
                                End Try
                            End If
                        Else
                            ' The ODBC branch mirrors the SQL one against the dba tables through
                            ' DbIW, with the same Nothing check and no Open call.
                            Dim Conexion As OdbcConnection = DbIW()
                            If Not Conexion Is Nothing Then
                                Dim da As New OdbcCommand
                                Try
                                Dim AuxSQL As String
                                da.Connection = Conexion
                                AuxSQL = "SELECT DISTINCT "
                                AuxSQL += "a.id_cliente "
                                AuxSQL += "FROM "
                                AuxSQL += "dba.datos_factura a, "
                                AuxSQL += "dba.detalle_factura b "
                                AuxSQL += "WHERE "
                                AuxSQL += "b.id_serie = a.id_serie AND "
                                AuxSQL += "b.fac_numero = a.fac_numero AND "
                                AuxSQL += "b.id_sucursal = a.id_sucursal AND "
                                AuxSQL += "a.id_stat = 1 AND "
                                AuxSQL += "b.numero_bol = ?"
                                da.CommandText = AuxSQL
                                ' ODBC parameters are positional: the "?" in the text is bound by
                                ' order, and the name given here is not what matches it. As in the
                                ' SQL branch, the one parameter is reused by the second query.
                                da.Parameters.AddWithValue("?", CF)
                                txtCMIdCte.Text = CStr(da.ExecuteScalar) & ""

                                AuxSQL = "SELECT DISTINCT "
                                AuxSQL += "a.id_vendedor_tit "
                                AuxSQL += "FROM "
                                AuxSQL += "dba.datos_factura a, "
                                AuxSQL += "dba.detalle_factura b "
                                AuxSQL += "WHERE "
                                AuxSQL += "b.id_serie = a.id_serie AND "
                                AuxSQL += "b.fac_numero = a.fac_numero AND "
                                AuxSQL += "b.id_sucursal = a.id_sucursal AND "
                                AuxSQL += "a.id_stat = 1 AND "
                                AuxSQL += "b.numero_bol = ?"
                                da.CommandText = AuxSQL
                                ' Here the box receives a.id_vendedor_tit, while the SQL branch
                                ' puts a contact name in the same txtCMSolicita, so its content
                                ' depends on bAnt.
                                txtCMSolicita.Text = CStr(da.ExecuteScalar) & ""

                                Finally
                                    da.Dispose()
                                    Conexion.Close()
                                End Try
                            End If
                        End If

                        ' Each coupon column is ticked when its digit appears anywhere in Cupones:
                        ' "1 3" ticks columns 2 and 4 and clears 3 and 5, and "12" ticks both 2
                        ' and 3. Every column is written either way, so flags from an earlier
                        ' capture never remain.
                        If InStr(1, Cupones, "1") <> 0 Then
                            fgCMBol.SetData(1, 2, True)
                        Else
                            fgCMBol.SetData(1, 2, False)
                        End If

                        If InStr(1, Cupones, "2") <> 0 Then
                            fgCMBol.SetData(1, 3, True)
                        Else
                            fgCMBol.SetData(1, 3, False)
                        End If

                        If InStr(1, Cupones, "3") <> 0 Then
                            fgCMBol.SetData(1, 4, True)
                        Else
                            fgCMBol.SetData(1, 4, False)
                        End If

                        If InStr(1, Cupones, "4") <> 0 Then
                            fgCMBol.SetData(1, 5, True)
                        Else
                            fgCMBol.SetData(1, 5, False)
                        End If

                        ' FechaViaje still holds the default Date value when no valid ticket was
                        ' found at the ticket check.
                        fgCMBol.SetData(1, 6, FechaViaje)
                        fgCMBol.AutoSizeCols()

                        'Formas de pago
                        If Contado <> 0 Then
                            ' Cash is shown with the "c" currency format of the current culture. A
                            ' zero cash amount only unchecks the box and leaves txtCMContado as it
                            ' was.
                            chbCMContado.Checked = True
                            txtCMContado.Text = Format(Contado, "c")
                        Else
                            chbCMContado.Checked = False
                        End If

                        If MontoTc <> 0 Then
                            ' The card fields are written only when the card amount is non-zero; a
                            ' card code with no amount leaves them unchanged and the box
                            ' unchecked.
                            chbCMTc.Checked = True
                            cmbCMTipoTcUno.Text = TipoTc
                            txtCMNumTcUno.Text = AuxTipoTc
                            txtCMCredUno.Text = Format(MontoTc, "c")
                        Else
                            chbCMTc.Checked = False
                        End If

                        ' CalculaCredCont runs after both payment sections are set and before the
                        ' fare fields are filled.
                        CalculaCredCont()
                        txtCMTarifa.Text = Format(Tarifa, "c")
                        txtCMTarifaUsada.Text = Format(AcomTarifa, "c")
                        ' Refundable fare is gross fare minus fare used, e.g. 1000 - 200 = 800;
                        ' the commission percentage below divides by this same difference.
                        txtCMTarifaReemb.Text = Format(Tarifa - AcomTarifa, "c")
                        ' Commission is shown as a share of the refundable fare: 80 / (1000 - 200)
                        ' = 0.1, formatted as a percentage. When fare and fare used are equal, 0 is
                        ' shown.
                        txtCMComision.Text = Format(If(Tarifa - AcomTarifa <> 0, Comision / (Tarifa - AcomTarifa), 0), "p")
                        txtCMMontoCom.Text = Format(Comision, "c")
                        txtCMImpuestos.Text = Format(ImpTbo, "c")
                        txtCMPenalidad.Text = Format(Penalidad, "c")
                        ' Turns the numeric status back into the combo text. Code 2 shows
                        ' APLICADO, so authorised refunds and unrecognised page statuses look the
                        ' same here.
                        Select Case intuEstatus
                            Case 1 : cmbCMEstatus.Text = "PENDIENTE"
                            Case 2 : cmbCMEstatus.Text = "APLICADO"
                            Case 3 : cmbCMEstatus.Text = "MODIFICADO"
                            Case 4 : cmbCMEstatus.Text = "RECHAZADO"
                            Case 5 : cmbCMEstatus.Text = "BAJO REVISIÓN"
                        End Select

                        ' CalculaTotReemb is called last in this mode, after every amount field
                        ' has been written.
                        CalculaTotReemb()

                        ' Hides the browser, listing and report panels and shows pnlMReemb inside
                        ' pnlManual; tsbBLRegresar is made visible as well.
                        Panel1.Visible = False
                        pnlReportes.Visible = False
                        pnlListado.Visible = False
                        pnlConcilReemb.Visible = False
                        pnlBSPLink.Visible = False
                        pnlMADM.Visible = False
                        pnlMACM.Visible = False
                        pnlMReemb.Visible = True
                        pnlManual.Visible = True
                        tsbBLRegresar.Visible = True
                    Else
                        ' Shown when the folio check fails; no field has been filled by then,
                        ' though NuevaCapturaReemb has already run.
                        MessageBox.Show("No se pudo descargar el reembolso.", "IMPOSIBLE DESCARGAR", MessageBoxButtons.OK, MessageBoxIcon.Error)
                    End If

                ' Mode 2 ignores strHtml and reads tables by element id in the frame document.
                ' Each GetElementById below must find its element, because reading DomElement from
                ' a Nothing result throws. All values are collected first, and only then is
                ' NuevaCapturaAD called and the AD controls filled.
                Case 2
                    'Declaración de variables
                    Dim Estatus As String = ""
                    Dim intuEstatus As Integer = 1
                    Dim RefNum As Double = 0
                    Dim AuxFV As String = ""
                    Dim LineaAerea As String = ""
                    Dim Periodo As String = ""
                    Dim Iata As String = ""
                    Dim Pax As String = ""
                    Dim AuxMotivoReemb As String = ""
                    Dim MotivoEmi As String = ""
                    ' The names are reused from mode 1 and do not describe their use here; the
                    ' trailing comments give each variable's place in fgADCalc, row 1 for the "1"
                    ' values and row 2 for the "2" values.
                    Dim Tarifa As Double = 0 'Tarifa 1
                    Dim Impuestos As Double = 0 'Impuestos 1
                    Dim Comision As Double = 0 'Comisión 1
                    Dim AcomTarifa As Double = 0 'Iva comisión 1
                    Dim PagoTarjReemb As Double = 0 'P.Tarjeta reembolsado 1
                    Dim ImpTbo As Double = 0 'Tarifa 2
                    Dim Penalidad As Double = 0 'Impuestos 2
                    Dim ComisionImp As Double = 0 'Comisión 2
                    Dim AcomIVACom As Double = 0 'Iva comisión 2
                    Dim PagoPerReemb As Double = 0 'P.Tarjeta reembolsado 2
                    Dim FechaEmi As Date
                    Dim FechaViaje As Date

                    ' dtDocumentos is a form-level table shared with mode 3 and bound to the
                    ' document grid; clearing it first keeps documents from a previous capture out
                    ' of this one.
                    dtDocumentos.Rows.Clear()

                    'Folio
                    Dim itbl As HtmlElement
                    Dim itr As IHTMLTable
                    itbl = wbBL.Document.GetElementById("t_memo_n")

                    itr = itbl.DomElement
                    Dim tdc As HTMLTableCell

                    ' Every row is visited, so when several rows have cells at index 1 or 5 the
                    ' last row's values win. The airline is the first three characters of cell 1's
                    ' inner HTML, and a non-numeric cell 5 sets the folio to 0.
                    For Each r As IHTMLTableRow In itr.rows
                        For Each c As IHTMLTableCell In r.cells
                            tdc = CType(c, mshtml.HTMLTableCell)
                            Select Case CType(tdc, DispHTMLTableCell).cellIndex
                                Case 1 : LineaAerea = Mid(CType(tdc, DispHTMLTableCell).innerHTML, 1, 3)
                                Case 5
                                    If IsNumeric(CType(tdc, DispHTMLTableCell).innerHTML) Then
                                        RefNum = CType(tdc, DispHTMLTableCell).innerHTML
                                    Else
                                        RefNum = 0
                                    End If
                            End Select
                        Next
                    Next

                    'Fecha de emisión
                    itbl = wbBL.Document.GetElementById("t_memo_date")
                    itr = itbl.DomElement

                    For Each r As IHTMLTableRow In itr.rows
                        For Each c As IHTMLTableCell In r.cells
                            tdc = CType(c, mshtml.HTMLTableCell)
                            Select Case CType(tdc, DispHTMLTableCell).cellIndex
                                Case 1
                                    ' The issue date is taken only when cell 1 parses as a date;
                                    ' otherwise FechaEmi keeps the default Date value and the
                                    ' label shows that value formatted as dd/MM/yyyy.
                                    If IsDate(CType(tdc, DispHTMLTableCell).innerHTML) Then
                                        FechaEmi = CType(tdc, DispHTMLTableCell).innerHTML
                                    End If
                            End Select
                        Next
                    Next

                    'Periodo y pdv
                    itbl = wbBL.Document.GetElementById("t_agente_period")
                    itr = itbl.DomElement

                    For Each r As IHTMLTableRow In itr.rows
                        For Each c As IHTMLTableCell In r.cells
                            tdc = CType(c, mshtml.HTMLTableCell)
                            ' Rows are picked by index, all from cell 1: row 0 gives the IATA
                            ' number, 8 the travel date, 9 the period text, 10 the passenger and
                            ' 11 the status.
                            Select Case r.rowIndex
                                Case 0
                                    Select Case CType(tdc, DispHTMLTableCell).cellIndex
                                        Case 1
                                            ' The IATA value is the eight characters right after
                                            ' the 11-character "<TD noWrap>" inside the cell, with
                                            ' dashes removed, so "12-34567" becomes "1234567". If
                                            ' the marker is absent, InStr gives 0 and the slice
                                            ' starts at character 11.
                                            Iata = Replace(Mid(CType(tdc, DispHTMLTableCell).innerHTML, InStr(1, CType(tdc, DispHTMLTableCell).innerHTML, "<TD noWrap>") + 11, 8), "-", "")
                                    End Select
                                Case 8
                                    Select Case CType(tdc, DispHTMLTableCell).cellIndex
                                        Case 1
                                            If IsDate(CType(tdc, DispHTMLTableCell).innerHTML) Then
                                                FechaViaje = CType(tdc, DispHTMLTableCell).innerHTML
                                            End If
                                    End Select
                                Case 9
                                    Select Case CType(tdc, DispHTMLTableCell).cellIndex
                                        Case 1 : AuxFV = CType(tdc, DispHTMLTableCell).innerHTML
                                    End Select
                                Case 10
                                    Select Case CType(tdc, DispHTMLTableCell).cellIndex
                                        Case 1
                                            ' Non-breaking space entities are removed from the
                                            ' name; any other markup in the cell stays in the
                                            ' text.
                                            Pax = Replace(CType(tdc, DispHTMLTableCell).innerHTML, "&nbsp;", "")
                                    End Select
                                Case 11
                                    Select Case CType(tdc, DispHTMLTableCell).cellIndex
                                        Case 1
                                            Estatus = UCase(CType(tdc, DispHTMLTableCell).innerHTML)
                                    End Select
                            End Select

                        Next
                    Next

                    'Motivo de Reembolso
                    itbl = wbBL.Document.GetElementById("t_reason_for_memo")
                    itr = itbl.DomElement

                    For Each r As IHTMLTableRow In itr.rows
                        For Each c As IHTMLTableCell In r.cells
                            tdc = CType(c, mshtml.HTMLTableCell)
                            ' Every cell overwrites AuxMotivoReemb, so the reason kept comes from
                            ' the last cell of the last row. The text after "vAlign=top>" is
                            ' taken, "&nbsp;" is dropped and "<BR>" becomes a space, then the text
                            ' is cut at the first "</TD>". Without a "</TD>" in the cell's inner
                            ' HTML, Mid gets a length of -1 and throws.
                            AuxMotivoReemb = Replace(Replace(Mid(CType(tdc, DispHTMLTableCell).innerHTML, InStr(1, CType(tdc, DispHTMLTableCell).innerHTML, "vAlign=top>") + 11), "&nbsp;", ""), "<BR>", " ")
                            AuxMotivoReemb = Trim(Mid(AuxMotivoReemb, 1, InStr(1, AuxMotivoReemb, "</TD>") - 1))
                        Next
                    Next

                    'Motivo de emisión
                    itbl = wbBL.Document.GetElementById("t_reason_for_issue")
                    itr = itbl.DomElement

                    For Each r As IHTMLTableRow In itr.rows
                        For Each c As IHTMLTableCell In r.cells
                            tdc = CType(c, mshtml.HTMLTableCell)
                            Select Case CType(tdc, DispHTMLTableCell).cellIndex
                                Case 1
                            End Select
                        Next
                    Next

                    'Documentos
                    Dim i As Integer
                    Dim Drp As DataRow

                    ' Documents come from elements td_docip1 to td_docip10, read in order and
                    ' stopped at the first missing id, so a gap ends the list and at most ten rows
                    ' are added. Each number is characters 4 to 13 of the element's text converted
                    ' to Double; text that is not numeric there throws InvalidCastException.
                    For i = 1 To 10
                        itbl = wbBL.Document.GetElementById("td_docip" & i)
                        If Not itbl Is Nothing Then
                            tdc = itbl.DomElement
                            Drp = dtDocumentos.NewRow
                            Drp("numdocto") = CType(Mid(CType(tdc, DispHTMLTableCell).innerText, 4, 10), Double)
                            dtDocumentos.Rows.Add(Drp)
                        Else
                            Exit For
                        End If
                    Next i

                    'Cálculos
                    itbl = wbBL.Document.GetElementById("t_calculations")
                    ' Row 0 cell 2 sets the domestic/international flag; row 2 fills the first set
                    ' of amounts and row 3 the second, both from cells 1 to 4 and 6. Cell 5
                    ' matches an empty Case and is ignored, and non-numeric cells become 0.
                    itr = itbl.DomElement
                    For Each r As IHTMLTableRow In itr.rows
                        For Each c As IHTMLTableCell In r.cells
                            tdc = CType(c, mshtml.HTMLTableCell)
                            Select Case r.rowIndex
                                Case 0
                                    Select Case CType(tdc, DispHTMLTableCell).cellIndex
                                        Case 2
                                            ' Any "D" anywhere in the cell's text gives DOM; the
                                            ' text is neither trimmed nor compared as a whole.
                                            If InStr(CType(tdc, DispHTMLTableCell).outerText, "D") > 0 Then
                                                Periodo = "DOM"
                                            Else
                                                Periodo = "INT"
                                            End If
                                    End Select
                                Case 2
                                    Select Case CType(tdc, DispHTMLTableCell).cellIndex
                                        Case 1
                                            If IsNumeric(CType(tdc, DispHTMLTableCell).innerHTML) Then
                                                Tarifa = CType(tdc, DispHTMLTableCell).innerHTML
                                            Else
                                                Tarifa = 0
                                            End If
                                        Case 2
                                            If IsNumeric(CType(tdc, DispHTMLTableCell).innerHTML) Then
                                                Impuestos = CType(tdc, DispHTMLTableCell).innerHTML
                                            Else
                                                Impuestos = 0
                                            End If
                                        Case 3
                                            If IsNumeric(CType(tdc, DispHTMLTableCell).innerHTML) Then
                                                Comision = CType(tdc, DispHTMLTableCell).innerHTML
                                            Else
                                                Comision = 0
                                            End If
                                        Case 4
                                            If IsNumeric(CType(tdc, DispHTMLTableCell).innerHTML) Then
                                                AcomTarifa = CType(tdc, DispHTMLTableCell).innerHTML
                                            Else
                                                AcomTarifa = 0
                                            End If
                                        Case 5
                                        Case 6
                                            If IsNumeric(CType(tdc, DispHTMLTableCell).innerHTML) Then
                                                PagoTarjReemb = CType(tdc, DispHTMLTableCell).innerHTML
                                            Else
                                                PagoTarjReemb = 0
                                            End If
                                    End Select
                                Case 3
                                    Select Case CType(tdc, DispHTMLTableCell).cellIndex
                                        Case 1
                                            If IsNumeric(CType(tdc, DispHTMLTableCell).innerHTML) Then
                                                ImpTbo = CType(tdc, DispHTMLTableCell).innerHTML
                                            Else
                                                ImpTbo = 0
                                            End If
                                        Case 2
                                            If IsNumeric(CType(tdc, DispHTMLTableCell).innerHTML) Then
                                                Penalidad = CType(tdc, DispHTMLTableCell).innerHTML
                                            Else
                                                Penalidad = 0
                                            End If
                                        Case 3
                                            If IsNumeric(CType(tdc, DispHTMLTableCell).innerHTML) Then
                                                ComisionImp = CType(tdc, DispHTMLTableCell).innerHTML
                                            Else
                                                ComisionImp = 0
                                            End If
                                        Case 4
                                            If IsNumeric(CType(tdc, DispHTMLTableCell).innerHTML) Then
                                                AcomIVACom = CType(tdc, DispHTMLTableCell).innerHTML
                                            Else
                                                AcomIVACom = 0
                                            End If
                                        Case 6
                                            If IsNumeric(CType(tdc, DispHTMLTableCell).innerHTML) Then
                                                PagoPerReemb = CType(tdc, DispHTMLTableCell).innerHTML
                                            Else
                                                PagoPerReemb = 0
                                            End If
                                    End Select
                            End Select
                        Next
                    Next

                    ' Called only after all parsing, so a page that fails to parse throws before
                    ' the AD form is reset.
                    NuevaCapturaAD()

                    'Fecha emisión
                    lblADFechaEmi.Text = Format(FechaEmi, "dd/MM/yyyy")

                    'Folio edo.
                    lblADFolioBSPLink.Text = RefNum ' Estado de cuenta
                    ' The period label shows the raw inner HTML of row 9, cell 1, with no tag or
                    ' entity cleanup.
                    lblADPeriodo.Text = AuxFV

                    'Estatus
                    Select Case UCase(Estatus)
                        ' Only PENDING and PENDIENTE are translated; any other status leaves
                        ' lblADEstatus as NuevaCapturaAD left it.
                        Case "PENDING", "PENDIENTE" : lblADEstatus.Text = "PENDIENTE"
                    End Select

                    cmbADIata.Text = Iata
                    cmbADLa.SelectedValue = LineaAerea
                    cmbADDomInt.Text = Periodo

                    txtADPax.Text = Pax
                    txtADRazon.Text = AuxMotivoReemb
                    ' Binding the shared dtDocumentos makes the grid show this capture's document
                    ' numbers, and ConfiguraADBol(False) is called only after the binding.
                    fgADBol.DataSource = dtDocumentos
                    ConfiguraADBol(False)

                    ' These are the same two lookups as in mode 1, but keyed by the value at row
                    ' 1, column 0 of fgADBol, read after the grid is bound and configured. There
                    ' is no Try/Finally here, so Close is reached only when both queries return.
                    If bAnt Then
                        Dim Conexion As SqlConnection = DbSoldaRix()
                        If Not Conexion Is Nothing Then
                            Dim da As New SqlCommand
                            Dim AuxSQL As String
                            da.Connection = Conexion

                            AuxSQL = "SELECT DISTINCT "
                            AuxSQL += "a.cte_clave_reservacion "
                            AuxSQL += "FROM "
                            AuxSQL += "documento a, "
                            AuxSQL += "documento_servicio b "
                            AuxSQL += "WHERE "
                            AuxSQL += "b.tipdoc_id = a.tipdoc_id AND "
                            AuxSQL += "b.doc_folio = a.doc_folio AND "
                            AuxSQL += "b.suc_id = a.suc_id AND "
                            AuxSQL += "a.doc_estatus = 1 AND "
                            AuxSQL += "b.fv_numero = @boleto"
                            da.CommandText = AuxSQL
                            ' The grid cell's value is passed as an Object, and AddWithValue takes
                            ' the parameter type from it; the second query below reuses this
                            ' parameter.
                            da.Parameters.AddWithValue("@boleto", fgADBol.GetData(1, 0))
                            txtADIdCte.Text = CStr(da.ExecuteScalar) & ""

                            AuxSQL = "SELECT DISTINCT "
                            AuxSQL += "c.con_nombre "
                            AuxSQL += "FROM "
                            AuxSQL += "documento a, "
                            AuxSQL += "documento_servicio b, "
                            AuxSQL += "contacto c "
                            AuxSQL += "WHERE "
                            AuxSQL += "b.tipdoc_id = a.tipdoc_id AND "
                            AuxSQL += "b.doc_folio = a.doc_folio AND "
                            AuxSQL += "b.suc_id = a.suc_id AND "
                            AuxSQL += "a.con_id_titular = c.con_id AND "
                            AuxSQL += "a.doc_estatus = 1 AND "
                            AuxSQL += "b.fv_numero = @boleto"
                            da.CommandText = AuxSQL
                            ' txtADAgente gets the holder's contact name in this branch and
                            ' a.id_vendedor_tit in the ODBC branch.
                            txtADAgente.Text = CStr(da.ExecuteScalar) & ""

                            Conexion.Close()
                        End If
                    Else
                        Dim Conexion As OdbcConnection = DbIW()
                        If Not Conexion Is Nothing Then
                            Dim da As New OdbcCommand
                            Dim AuxSQL As String
                            da.Connection = Conexion

                            AuxSQL = "SELECT DISTINCT "
                            AuxSQL += "a.id_cliente "
                            AuxSQL += "FROM "
                            AuxSQL += "dba.datos_factura a, "
                            AuxSQL += "dba.detalle_factura b "
                            AuxSQL += "WHERE "
                            AuxSQL += "b.id_serie = a.id_serie AND "
                            AuxSQL += "b.fac_numero = a.fac_numero AND "
                            AuxSQL += "b.id_sucursal = a.id_sucursal AND "
                            AuxSQL += "a.id_stat = 1 AND "
                            AuxSQL += "b.numero_bol = ?"
                            da.CommandText = AuxSQL
                            da.Parameters.AddWithValue("?", fgADBol.GetData(1, 0))
                            txtADIdCte.Text = CStr(da.ExecuteScalar) & ""

                            AuxSQL = "SELECT DISTINCT "
                            AuxSQL += "a.id_vendedor_tit "
                            AuxSQL += "FROM "
                            AuxSQL += "dba.datos_factura a, "
                            AuxSQL += "dba.detalle_factura b "
                            AuxSQL += "WHERE "
                            AuxSQL += "b.id_serie = a.id_serie AND "
                            AuxSQL += "b.fac_numero = a.fac_numero AND "
                            AuxSQL += "b.id_sucursal = a.id_sucursal AND "
                            AuxSQL += "a.id_stat = 1 AND "
                            AuxSQL += "b.numero_bol = ?"
                            da.CommandText = AuxSQL
                            txtADAgente.Text = CStr(da.ExecuteScalar) & ""

                            Conexion.Close()
                        End If
                    End If

                    ' The first set of amounts goes to row 1 and the second to row 2, columns 1 to
                    ' 5; column 5 holds the values read from calculation cell 6.
                    fgADCalc.SetData(1, 1, Tarifa) 'Tarifa 1
                    fgADCalc.SetData(1, 2, Impuestos) 'Impuestos 1
                    fgADCalc.SetData(1, 3, Comision) 'Comisión 1
                    fgADCalc.SetData(1, 4, AcomTarifa) 'Iva comisión 1
                    fgADCalc.SetData(1, 5, PagoTarjReemb) 'P.Tarjeta reembolsado 1

                    fgADCalc.SetData(2, 1, ImpTbo) 'Tarifa 2
                    fgADCalc.SetData(2, 2, Penalidad) 'Impuestos 2
                    fgADCalc.SetData(2, 3, ComisionImp) 'Comisión 2
                    fgADCalc.SetData(2, 4, AcomIVACom) 'Iva comisión 2
                    fgADCalc.SetData(2, 5, PagoPerReemb) 'P.Tarjeta reembolsado 2

                    ' Each summary field is the absolute difference between the two sets, so the
                    ' order does not matter: 1000 and 800 give 200, and so do 800 and 1000.
                    txtADTarifa.Text = Format(Math.Abs(Tarifa - ImpTbo), "c")
                    txtADImpuestos.Text = Format(Math.Abs(Impuestos - Penalidad), "c")
                    txtADComision.Text = Format(Math.Abs(Comision - ComisionImp), "c")
                    txtADIvaCom.Text = Format(Math.Abs(AcomTarifa - AcomIVACom), "c")
                    ' The total is rebuilt from the four formatted text boxes by converting their
                    ' currency text back with CDbl, so it must come after them: 200 + 30 + 20 +
                    ' 3.20 gives 253.20. All four are non-negative, so Math.Abs leaves the sum
                    ' unchanged.
                    txtADTotal.Text = Format(Math.Abs(CDbl(txtADTarifa.Text) + CDbl(txtADImpuestos.Text) + CDbl(txtADComision.Text) + CDbl(txtADIvaCom.Text)), "c")
                    ' Shows pnlManual with pnlMADM and hides the refund panel, the browser panel
                    ' and the listing panels.
                    Panel1.Visible = False
                    pnlReportes.Visible = False
                    pnlListado.Visible = False
                    pnlConcilReemb.Visible = False
                    pnlBSPLink.Visible = False
                    pnlMACM.Visible = False
                    pnlMReemb.Visible = False
                    pnlManual.Visible = True
                    pnlMADM.Visible = True
                    tsbBLRegresar.Visible = True
                ' Mode 3 repeats mode 2 step for step with the Prov variable names, but calls
                ' NuevaCapturaAC, fills the AC controls and fgACCalc, and configures fgACBol.
                Case 3
                    'Declaración de variables
                    Dim Estatus As String = ""
                    Dim intuEstatus As Integer = 1
                    Dim RefNum As Double = 0
                    Dim AuxFV As String = ""
                    Dim LineaAerea As String = ""
                    Dim Periodo As String = ""
                    Dim Iata As String = ""
                    Dim Pax As String = ""
                    Dim AuxMotivoReemb As String = ""
                    Dim MotivoEmi As String = ""
                    Dim TarifaProv As Double = 0 'Tarifa 1
                    Dim ImpuestosProv As Double = 0 'Impuestos 1
                    Dim ComisionProv As Double = 0 'Comisión 1
                    Dim AcomTarifaProv As Double = 0 'Iva comisión 1
                    Dim PagoTarjReemb As Double = 0 'P.Tarjeta reembolsado 1
                    Dim ImpTbo As Double = 0 'Tarifa 2
                    Dim PenalidadProv As Double = 0 'Impuestos 2
                    Dim ComisionImp As Double = 0 'Comisión 2
                    Dim AcomIVACom As Double = 0 'Iva comisión 2
                    Dim PagoPerReemb As Double = 0 'P.Tarjeta reembolsado 2
                    Dim FechaEmi As Date
                    Dim FechaViaje As Date

                    ' The shared document table is cleared here too, so the AC grid shows only the
                    ' documents of this page.
                    dtDocumentos.Rows.Clear()

                    'Folio
                    Dim itbl As HtmlElement
                    Dim itr As IHTMLTable
                    itbl = wbBL.Document.GetElementById("t_memo_n")
                    itr = itbl.DomElement
                    Dim tdc As HTMLTableCell

                    For Each r As IHTMLTableRow In itr.rows
                        For Each c As IHTMLTableCell In r.cells
                            tdc = CType(c, mshtml.HTMLTableCell)
                            Select Case CType(tdc, DispHTMLTableCell).cellIndex
                                Case 1 : LineaAerea = Mid(CType(tdc, DispHTMLTableCell).innerHTML, 1, 3)
                                Case 5
                                    If IsNumeric(CType(tdc, DispHTMLTableCell).innerHTML) Then
                                        RefNum = CType(tdc, DispHTMLTableCell).innerHTML
                                    Else
                                        RefNum = 0
                                    End If
                            End Select
                        Next
                    Next

                    'Fecha de emisión
                    itbl = wbBL.Document.GetElementById("t_memo_date")
                    itr = itbl.DomElement

                    For Each r As IHTMLTableRow In itr.rows
                        For Each c As IHTMLTableCell In r.cells
                            tdc = CType(c, mshtml.HTMLTableCell)
                            Select Case CType(tdc, DispHTMLTableCell).cellIndex
                                Case 1
                                    If IsDate(CType(tdc, DispHTMLTableCell).innerHTML) Then
                                        FechaEmi = CType(tdc, DispHTMLTableCell).innerHTML
                                    End If
                            End Select
                        Next
                    Next

                    'Periodo y pdv
                    itbl = wbBL.Document.GetElementById("t_agente_period")
                    itr = itbl.DomElement

                    For Each r As IHTMLTableRow In itr.rows
                        For Each c As IHTMLTableCell In r.cells
                            tdc = CType(c, mshtml.HTMLTableCell)
                            Select Case r.rowIndex
                                Case 0
                                    Select Case CType(tdc, DispHTMLTableCell).cellIndex
                                        Case 1
                                            Iata = Replace(Mid(CType(tdc, DispHTMLTableCell).innerHTML, InStr(1, CType(tdc, DispHTMLTableCell).innerHTML, "<TD noWrap>") + 11, 8), "-", "")
                                    End Select
                                Case 8
                                    Select Case CType(tdc, DispHTMLTableCell).cellIndex
                                        Case 1
                                            If IsDate(CType(tdc, DispHTMLTableCell).innerHTML) Then
                                                FechaViaje = CType(tdc, DispHTMLTableCell).innerHTML
                                            End If
                                    End Select
                                Case 9
                                    Select Case CType(tdc, DispHTMLTableCell).cellIndex
                                        Case 1 : AuxFV = CType(tdc, DispHTMLTableCell).innerHTML
                                    End Select
                                Case 10
                                    Select Case CType(tdc, DispHTMLTableCell).cellIndex
                                        Case 1
                                            Pax = Replace(CType(tdc, DispHTMLTableCell).innerHTML, "&nbsp;", "")
                                    End Select
                                Case 11
                                    Select Case CType(tdc, DispHTMLTableCell).cellIndex
                                        Case 1
                                            Estatus = UCase(CType(tdc, DispHTMLTableCell).innerHTML)
                                    End Select
                            End Select
                        Next
                    Next

                    'Motivo de Reembolso
                    itbl = wbBL.Document.GetElementById("t_reason_for_memo")
                    itr = itbl.DomElement

                    For Each r As IHTMLTableRow In itr.rows
                        For Each c As IHTMLTableCell In r.cells
                            tdc = CType(c, mshtml.HTMLTableCell)
                            AuxMotivoReemb = Replace(Replace(Mid(CType(tdc, DispHTMLTableCell).innerHTML, InStr(1, CType(tdc, DispHTMLTableCell).innerHTML, "vAlign=top>") + 11), "&nbsp;", ""), "<BR>", " ")
                            AuxMotivoReemb = Trim(Mid(AuxMotivoReemb, 1, InStr(1, AuxMotivoReemb, "</TD>") - 1))
                        Next
                    Next

                    'Motivo de emisión
                    itbl = wbBL.Document.GetElementById("t_reason_for_issue")
                    itr = itbl.DomElement

                    For Each r As IHTMLTableRow In itr.rows
                        For Each c As IHTMLTableCell In r.cells
                            tdc = CType(c, mshtml.HTMLTableCell)
                            Select Case CType(tdc, DispHTMLTableCell).cellIndex
                                Case 1
                            End Select
                        Next
                    Next

                    'Documentos
                    Dim i As Integer
                    Dim Drp As DataRow

                    ' Same document loop as mode 2: up to ten td_docip elements, stopping at the
                    ' first missing one.
                    For i = 1 To 10
                        itbl = wbBL.Document.GetElementById("td_docip" & i)
                        If Not itbl Is Nothing Then
                            tdc = itbl.DomElement
                            Drp = dtDocumentos.NewRow
                            Drp("numdocto") = CType(Mid(CType(tdc, DispHTMLTableCell).innerText, 4, 10), Double)
                            dtDocumentos.Rows.Add(Drp)
                        Else
                            Exit For
                        End If
                    Next i

                    'Cálculos
                    itbl = wbBL.Document.GetElementById("t_calculations")
                    itr = itbl.DomElement
                    For Each r As IHTMLTableRow In itr.rows
                        For Each c As IHTMLTableCell In r.cells
                            tdc = CType(c, mshtml.HTMLTableCell)
                            Select Case r.rowIndex
                                Case 0
                                    Select Case CType(tdc, DispHTMLTableCell).cellIndex
                                        Case 2
                                            If InStr(CType(tdc, DispHTMLTableCell).outerText, "D") > 0 Then
                                                Periodo = "DOM"
                                            Else
                                                Periodo = "INT"
                                            End If
                                    End Select
                                Case 2
                                    Select Case CType(tdc, DispHTMLTableCell).cellIndex
                                        Case 1
                                            If IsNumeric(CType(tdc, DispHTMLTableCell).innerHTML) Then
                                                TarifaProv = CType(tdc, DispHTMLTableCell).innerHTML
                                            Else
                                                TarifaProv = 0
                                            End If
                                        Case 2
                                            If IsNumeric(CType(tdc, DispHTMLTableCell).innerHTML) Then
                                                ImpuestosProv = CType(tdc, DispHTMLTableCell).innerHTML
                                            Else
                                                ImpuestosProv = 0
                                            End If
                                        Case 3
                                            If IsNumeric(CType(tdc, DispHTMLTableCell).innerHTML) Then
                                                ComisionProv = CType(tdc, DispHTMLTableCell).innerHTML
                                            Else
                                                ComisionProv = 0
                                            End If
                                        Case 4
                                            If IsNumeric(CType(tdc, DispHTMLTableCell).innerHTML) Then
                                                AcomTarifaProv = CType(tdc, DispHTMLTableCell).innerHTML
                                            Else
                                                AcomTarifaProv = 0
                                            End If
                                        Case 5
                                        Case 6
                                            If IsNumeric(CType(tdc, DispHTMLTableCell).innerHTML) Then
                                                PagoTarjReemb = CType(tdc, DispHTMLTableCell).innerHTML
                                            Else
                                                PagoTarjReemb = 0
                                            End If
                                    End Select
                                Case 3
                                    Select Case CType(tdc, DispHTMLTableCell).cellIndex
                                        Case 1
                                            If IsNumeric(CType(tdc, DispHTMLTableCell).innerHTML) Then
                                                ImpTbo = CType(tdc, DispHTMLTableCell).innerHTML
                                            Else
                                                ImpTbo = 0
                                            End If
                                        Case 2
                                            If IsNumeric(CType(tdc, DispHTMLTableCell).innerHTML) Then
                                                PenalidadProv = CType(tdc, DispHTMLTableCell).innerHTML
                                            Else
                                                PenalidadProv = 0
                                            End If
                                        Case 3
                                            If IsNumeric(CType(tdc, DispHTMLTableCell).innerHTML) Then
                                                ComisionImp = CType(tdc, DispHTMLTableCell).innerHTML
                                            Else
                                                ComisionImp = 0
                                            End If
                                        Case 4
                                            If IsNumeric(CType(tdc, DispHTMLTableCell).innerHTML) Then
                                                AcomIVACom = CType(tdc, DispHTMLTableCell).innerHTML
                                            Else
                                                AcomIVACom = 0
                                            End If
                                        Case 6
                                            If IsNumeric(CType(tdc, DispHTMLTableCell).innerHTML) Then
                                                PagoPerReemb = CType(tdc, DispHTMLTableCell).innerHTML
                                            Else
                                                PagoPerReemb = 0
                                            End If
                                    End Select
                            End Select
                        Next
                    Next

                    ' As in mode 2, the form is reset only after every table has been parsed.
                    NuevaCapturaAC()

                    'Fecha emisión
                    lblACFechaEmi.Text = Format(FechaEmi, "dd/MM/yyyy")

                    'Folio edo.
                    lblACFolioBSPLink.Text = RefNum ' Estado de cuenta
                    lblACPeriodo.Text = AuxFV

                    'Estatus
                    Select Case UCase(Estatus)
                        ' Only a pending status is translated; lblACEstatus otherwise keeps the
                        ' text NuevaCapturaAC gave it.
                        Case "PENDING", "PENDIENTE" : lblACEstatus.Text = "PENDIENTE"
                    End Select

                    cmbACIata.Text = Iata
                    cmbACLa.SelectedValue = LineaAerea
                    cmbACDomInt.Text = Periodo

                    txtACPax.Text = Pax
                    txtACRazon.Text = AuxMotivoReemb
                    fgACBol.DataSource = dtDocumentos
                    ConfiguraACBol(False)

                    If bAnt Then
                        ' The lookups use the first document in fgACBol, row 1, column 0, and as
                        ' in mode 2 Close is reached only when both queries return.
                        Dim Conexion As SqlConnection = DbSoldaRix()
                        If Not Conexion Is Nothing Then
                            Dim da As New SqlCommand
                            Dim AuxSQL As String
                            da.Connection = Conexion

                            AuxSQL = "SELECT DISTINCT "
                            AuxSQL += "a.cte_clave_reservacion "
                            AuxSQL += "FROM "
                            AuxSQL += "documento a, "
                            AuxSQL += "documento_servicio b "
                            AuxSQL += "WHERE "
                            AuxSQL += "b.tipdoc_id = a.tipdoc_id AND "
                            AuxSQL += "b.doc_folio = a.doc_folio AND "
                            AuxSQL += "b.suc_id = a.suc_id AND "
                            AuxSQL += "a.doc_estatus = 1 AND "
                            AuxSQL += "b.fv_numero = @boleto"
                            da.CommandText = AuxSQL
                            ' The one parameter added here is reused by the second query after
                            ' CommandText is replaced.
                            da.Parameters.AddWithValue("@boleto", fgACBol.GetData(1, 0))
                            txtACIdCte.Text = CStr(da.ExecuteScalar) & ""

                            AuxSQL = "SELECT DISTINCT "
                            AuxSQL += "c.con_nombre "
                            AuxSQL += "FROM "
                            AuxSQL += "documento a, "
                            AuxSQL += "documento_servicio b, "
                            AuxSQL += "contacto c "
                            AuxSQL += "WHERE "
                            AuxSQL += "b.tipdoc_id = a.tipdoc_id AND "
                            AuxSQL += "b.doc_folio = a.doc_folio AND "
                            AuxSQL += "b.suc_id = a.suc_id AND "
                            AuxSQL += "a.con_id_titular = c.con_id AND "
                            AuxSQL += "a.doc_estatus = 1 AND "
                            AuxSQL += "b.fv_numero = @boleto"
                            da.CommandText = AuxSQL
                            ' txtACAgente receives the holder's contact name here and
                            ' a.id_vendedor_tit in the ODBC branch.
                            txtACAgente.Text = CStr(da.ExecuteScalar) & ""

                            Conexion.Close()
                        End If
                    Else
                        Dim Conexion As OdbcConnection = DbIW()
                        If Not Conexion Is Nothing Then
                            Dim da As New OdbcCommand
                            Dim AuxSQL As String
                            da.Connection = Conexion

                            AuxSQL = "SELECT DISTINCT "
                            AuxSQL += "a.id_cliente "
                            AuxSQL += "FROM "
                            AuxSQL += "dba.datos_factura a, "
                            AuxSQL += "dba.detalle_factura b "
                            AuxSQL += "WHERE "
                            AuxSQL += "b.id_serie = a.id_serie AND "
                            AuxSQL += "b.fac_numero = a.fac_numero AND "
                            AuxSQL += "b.id_sucursal = a.id_sucursal AND "
                            AuxSQL += "a.id_stat = 1 AND "
                            AuxSQL += "b.numero_bol = ?"
                            da.CommandText = AuxSQL
                            da.Parameters.AddWithValue("?", fgACBol.GetData(1, 0))
                            txtACIdCte.Text = CStr(da.ExecuteScalar) & ""

                            AuxSQL = "SELECT DISTINCT "
                            AuxSQL += "a.id_vendedor_tit "
                            AuxSQL += "FROM "
                            AuxSQL += "dba.datos_factura a, "
                            AuxSQL += "dba.detalle_factura b "
                            AuxSQL += "WHERE "
                            AuxSQL += "b.id_serie = a.id_serie AND "
                            AuxSQL += "b.fac_numero = a.fac_numero AND "
                            AuxSQL += "b.id_sucursal = a.id_sucursal AND "
                            AuxSQL += "a.id_stat = 1 AND "
                            AuxSQL += "b.numero_bol = ?"
                            da.CommandText = AuxSQL
                            txtACAgente.Text = CStr(da.ExecuteScalar) & ""

                            Conexion.Close()
                        End If
                    End If

                    ' Row 1 of fgACCalc takes the first set of amounts and row 2 the second,
                    ' columns 1 to 5.
                    fgACCalc.SetData(1, 1, TarifaProv) 'Tarifa 1
                    fgACCalc.SetData(1, 2, ImpuestosProv) 'Impuestos 1
                    fgACCalc.SetData(1, 3, ComisionProv) 'Comisión 1
                    fgACCalc.SetData(1, 4, AcomTarifaProv) 'Iva comisión 1
                    fgACCalc.SetData(1, 5, PagoTarjReemb) 'P.Tarjeta reembolsado 1

                    fgACCalc.SetData(2, 1, ImpTbo) 'Tarifa 2
                    fgACCalc.SetData(2, 2, PenalidadProv) 'Impuestos 2
                    fgACCalc.SetData(2, 3, ComisionImp) 'Comisión 2
                    fgACCalc.SetData(2, 4, AcomIVACom) 'Iva comisión 2
                    fgACCalc.SetData(2, 5, PagoPerReemb) 'P.Tarjeta reembolsado 2

                    ' Each AC summary field is the absolute difference between the two sets, e.g.
                    ' 500 and 650 give 150.
                    txtACTarifa.Text = Format(Math.Abs(TarifaProv - ImpTbo), "c")
                    txtACImpuestos.Text = Format(Math.Abs(ImpuestosProv - PenalidadProv), "c")
                    txtACComision.Text = Format(Math.Abs(ComisionProv - ComisionImp), "c")
                    txtACIvaCom.Text = Format(Math.Abs(AcomTarifaProv - AcomIVACom), "c")
                    ' As in mode 2, the total reads the four formatted boxes back with CDbl and
                    ' adds them, so it must follow them.
                    txtACTotal.Text = Format(Math.Abs(CDbl(txtACTarifa.Text) + CDbl(txtACImpuestos.Text) + CDbl(txtACComision.Text) + CDbl(txtACIvaCom.Text)), "c")

                    Panel1.Visible = False
                    pnlReportes.Visible = False
                    pnlListado.Visible = False
                    pnlConcilReemb.Visible = False
                    pnlBSPLink.Visible = False
                    ' Both pnlMADM and pnlMACM are made visible in this mode, together with
                    ' pnlManual, while pnlMReemb and the browser panels are hidden.
                    pnlMADM.Visible = True
                    pnlMReemb.Visible = False
                    pnlManual.Visible = True
                    pnlMACM.Visible = True
                    tsbBLRegresar.Visible = True
            End Select
        End If
    End Sub

End Class

Imports C1.Win.C1FlexGrid
Imports System.Data.SqlClient
Imports System.Data.Odbc
Imports System.Drawing.Color
Imports System.Windows.Forms.Application
Imports System.IO.FileStream

Partial Public Class frmReembolsos
    Inherits System.Windows.Forms.Form

#Region "WEBBROWSER EVENTS"
    ''' <summary>
    ''' Runs the whole portal session as a state machine. Each completed page load is checked by its
    ''' URL and the current flags. At most one navigation or click is issued, and the next
    ''' DocumentCompleted carries the work on. bNoNavegar chooses which half runs: False handles
    ''' login, query forms and result lists, and True handles the detail page of the folio just
    ''' opened. Any exception ends the run through the Catch at the bottom.
    ''' </summary>
    Private Sub wbBSPLink_DocumentCompleted(ByVal sender As System.Object, ByVal e As System.Windows.Forms.WebBrowserDocumentCompletedEventArgs) Handles wbBSPLink.DocumentCompleted
        ' Work in this Try that throws skips the rest of that page's handling and lands in the
        ' Catch at the bottom, which stops the run. One example is a Mid call given a length of -1
        ' because a closing "<" or "&" was not found after its label. The Try blocks nested inside
        ' some branches catch their own errors first, so those errors never reach the outer Catch
        ' and never hide the stop indicators.
        Try
            ' The connection error page goes to the detail half, where no URL matches, so nothing
            ' is done for it. It gets a message only if a step throws.
            If Not bNoNavegar And e.Url.AbsoluteUri <> "https://www.bsplink.iata.org/bsplink14/conexion_error.asp?" Then
                ' strUrlAnt is recorded only after the login page has been seen, so pages loaded
                ' before sign-in never become the previous URL.
                If bDentroBSPLink Then strUrlAnt = e.Url.AbsoluteUri
                ' Login page. Setting a field is not enough on its own: each change raises onblur
                ' so the page's scripts take up the value before B1 submits.
                If Trim(e.Url.AbsoluteUri) = "https://www.bsplink.iata.org/bsplink14/Default.asp" Then
                    ' This is set as soon as the login page is seen, so every later load that
                    ' reaches the list half records its URL in strUrlAnt. In this handler it is
                    ' cleared again only by the refused-session page and by the Catch, and
                    ' recording stops after either of those.
                    bDentroBSPLink = True
                    ' GetElementById gives Nothing when the page has no element with this id. The
                    ' length test on the next line would then throw and end the run through the
                    ' Catch. The same holds for idioma, login, passwd and B1 below, so the login
                    ' page must carry all five ids.
                    Dim arryHTMLEl As HtmlElement = wbBSPLink.Document.GetElementById("country_code")
                    ' A country code already present is kept. "MX" is written only into an empty
                    ' field.
                    If Len(arryHTMLEl.InnerText) = 0 Then
                        arryHTMLEl.InnerText = "MX"
                        arryHTMLEl.RaiseEvent("onblur")
                    End If
                    ' The Spanish interface is chosen here, yet later parsing still accepts
                    ' English markers ("Page", "Found Records", "Query", "Submit"). The served
                    ' language is not assumed.
                    arryHTMLEl = wbBSPLink.Document.GetElementById("idioma")
                    ' HtmlElement has no value property for a select, so the option is set through
                    ' the MSHTML select interface.
                    Dim arryHTMLSel As mshtml.HTMLSelectElement = arryHTMLEl.DomElement
                    arryHTMLSel.value = "sp|es"
                    arryHTMLEl.RaiseEvent("onblur")
                    ' The credentials come from the form fields strUsrBSPLink and strPwdBSPLink
                    ' and are written as InnerText. Unlike the country and language fields above,
                    ' no onblur is raised for these two before the submit click.
                    arryHTMLEl = wbBSPLink.Document.GetElementById("login")
                    arryHTMLEl.InnerText = strUsrBSPLink
                    arryHTMLEl = wbBSPLink.Document.GetElementById("passwd")
                    arryHTMLEl.InnerText = strPwdBSPLink
                    arryHTMLEl = wbBSPLink.Document.GetElementById("B1")
                    ' Raising onClick on B1 submits the login, and this handler then returns with
                    ' nothing else matched. The run goes on only when the frame content page loads
                    ' and fires a new DocumentCompleted, which the branch just below handles.
                    arryHTMLEl.RaiseEvent("onClick")
                End If

                ' This frame page loads once the session is open. From here on only the principal
                ' frame is navigated, so the outer frameset stays in place.
                If e.Url.AbsoluteUri = "https://www.bsplink.iata.org/bsplink14/pietablaframecontenido.asp" Then
                    ' Outside a status update the target comes from intCapturaBSPLink; during an
                    ' update it comes from intListadoDe. In both, 1 means the refund query and 2
                    ' or 3 the shared ADM/ACM query page.
                    If Not bActualizandoEst Then
                        ' Outside an update, the query page is chosen by intCapturaBSPLink. The
                        ' form-filling and result branches further down switch on intListadoDe
                        ' instead, so both must name the same list type or the run stalls on the
                        ' query form. A value outside 1 to 3 matches no case, nothing is
                        ' navigated, and the session rests on the frame page.
                        Select Case intCapturaBSPLink
                            Case 1
                                wbBSPLink.Document.Window.Frames("principal").Navigate("https://www.bsplink.iata.org/bsplink14/rfnd/query/refundsquery0.asp")
                            Case 2, 3
                                wbBSPLink.Document.Window.Frames("principal").Navigate("https://www.bsplink.iata.org/bsplink14/acdm/acdm_query.asp")
                        End Select
                    Else
                        ' During a status update, this choice and every branch below read
                        ' intListadoDe, so there is no second selector that has to agree with it.
                        Select Case intListadoDe
                            Case 1
                                wbBSPLink.Document.Window.Frames("principal").Navigate("https://www.bsplink.iata.org/bsplink14/rfnd/query/refundsquery0.asp")
                            Case 2, 3
                                wbBSPLink.Document.Window.Frames("principal").Navigate("https://www.bsplink.iata.org/bsplink14/acdm/acdm_query.asp")
                        End Select
                    End If
                End If

                ' Refund query form. With neither a refund run nor a status update active, the
                ' form is left open and the stop indicators are hidden.
                If e.Url.AbsoluteUri = "https://www.bsplink.iata.org/bsplink14/rfnd/query/refundsquery0.asp" Then
                    If Not bActualizandoEst And Not bReembolsosDisp Then
                        tssDetener.Visible = False
                        tsbDetener.Visible = False
                        ' bNavegando is cleared here, as at each end of a run in this handler.
                        ' With the stop indicators hidden, the query form stays on screen
                        ' untouched for the user instead of being filled.
                        bNavegando = False
                    Else
                        ' Only intListadoDe 1 fills this form. A status update for another list
                        ' type passes through without action.
                        Select Case intListadoDe
                            Case 1
                                ' The inputs are looked up in the document of the principal frame,
                                ' not the top document. The navigation above loaded the query form
                                ' into that frame, and the outer frameset holds none of its
                                ' fields.
                                Dim hec As HtmlElementCollection = wbBSPLink.Document.Window.Frames("principal").Document().GetElementsByTagName("input")
                                ' The fourth input of the frame is clicked first; its position is
                                ' fixed by the page layout. The collection is read again
                                ' afterwards so the later steps see the form as it is after that
                                ' click.
                                Dim arryHtmlEl As HtmlElement = hec.Item(3)
                                arryHtmlEl.RaiseEvent("onclick")
                                hec = wbBSPLink.Document.Window.Frames("principal").Document().GetElementsByTagName("input")
                                For i As Integer = 0 To hec.Count - 1
                                    arryHtmlEl = hec.Item(i)
                                    ' The cast to the MSHTML input interface gives access to type,
                                    ' checked and value for the status boxes and the button. The
                                    ' element's name is still read from the managed HtmlElement on
                                    ' the line below.
                                    Dim arryHTMLInpEl As mshtml.IHTMLInputElement = arryHtmlEl.DomElement
                                    ' Every status checkbox is ticked so the query is not limited
                                    ' to one status.
                                    If arryHtmlEl.Name = "status" Then
                                        If arryHTMLInpEl.type = "checkbox" Then arryHTMLInpEl.checked = True
                                    End If
                                    ' The button is found by its caption in either language. The
                                    ' loop stops after the first match, so the form is submitted
                                    ' once.
                                    If arryHTMLInpEl.type = "button" And (arryHTMLInpEl.value = "Query" Or arryHTMLInpEl.value = "Consulta") Then
                                        ' bQueryButtonClicked is True only while RaiseEvent runs.
                                        ' It blocks a second click only if the handler is
                                        ' re-entered during that call.
                                        If Not bQueryButtonClicked Then
                                            bQueryButtonClicked = True
                                            arryHtmlEl.RaiseEvent("onclick")
                                            bQueryButtonClicked = False
                                            Exit For
                                        End If
                                    End If
                                Next
                        End Select
                    End If
                End If

                ' Shared ADM/ACM query form. With no ADM or ACM run active it is left open and the
                ' indicators are hidden.
                If e.Url.AbsoluteUri = "https://www.bsplink.iata.org/bsplink14/acdm/acdm_query.asp" Then
                    If Not bAdmDisp And Not bAcmDisp Then
                        tssDetener.Visible = False
                        tsbDetener.Visible = False
                        bNavegando = False
                    Else
                        ' Cases 2 and 3 differ only in the memo-type radio they pick and in which
                        ' pending option they tick. Any other intListadoDe that reaches this form
                        ' with an ADM or ACM flag set matches neither case, and the form is left
                        ' as loaded.
                        Select Case intListadoDe
                            Case 2
                                ' Errors while filling this form are swallowed. No navigation
                                ' follows, so the run waits on the form.
                                Try
                                    ' The ADM/ACM query form lives in the principal frame, so its
                                    ' inputs are collected from that frame's document. The outer
                                    ' page holds none of them.
                                    Dim hec As HtmlElementCollection = wbBSPLink.Document.Window.Frames("principal").Document().GetElementsByTagName("input")
                                    For Each arryHtmlEl As HtmlElement In hec
                                        ' The MSHTML input class gives value, checked, outerHTML
                                        ' and click() for each input. These are all the properties
                                        ' the radio, option and submit tests below need.
                                        Dim arryHTMLInpEl As mshtml.HTMLInputElement = arryHtmlEl.DomElement
                                        ' Inputs are visited in document order and the loop leaves
                                        ' at the submit button. The "adm" radio and the pending
                                        ' option must therefore come before it in the page, or
                                        ' they are not set.
                                        If arryHTMLInpEl.value = "adm" Then
                                            ' checked is set on the element directly, and onclick
                                            ' is then raised. As with onblur on the login page,
                                            ' this lets the page's own script see the change
                                            ' before the form is sent.
                                            arryHTMLInpEl.checked = True
                                            arryHtmlEl.RaiseEvent("onclick")
                                        End If
                                        ' Both memo types offer a "pnd" option. Only the one whose
                                        ' markup contains "opt_0_1" is set for ADMs; case 3 uses
                                        ' "opt_1_1" for ACMs.
                                        If arryHTMLInpEl.value = "pnd" And InStr(1, arryHTMLInpEl.outerHTML, "opt_0_1") > 0 Then
                                            arryHTMLInpEl.checked = True
                                            arryHtmlEl.RaiseEvent("onclick")
                                        End If
                                        If arryHTMLInpEl.value = "Submit" Or arryHTMLInpEl.value = "Aceptar" Then
                                            ' click() on the MSHTML element is used here rather
                                            ' than RaiseEvent, so the form is submitted through
                                            ' the element's own click.
                                            arryHTMLInpEl.click()
                                            Exit For
                                        End If
                                    Next
                                Catch ex As Exception

                                End Try
                            Case 3
                                ' This Try is separate from the one in case 2. An error on the ACM
                                ' form is caught here and never reaches the outer Catch, so the
                                ' stop indicators stay visible and bNavegando keeps its value
                                ' while the run waits on the form.
                                Try
                                    Dim hec As HtmlElementCollection = wbBSPLink.Document.Window.Frames("principal").Document().GetElementsByTagName("input")
                                    For Each arryHtmlEl As HtmlElement In hec
                                        Dim arryHTMLInpEl As mshtml.HTMLInputElement = arryHtmlEl.DomElement
                                        ' Mirror of case 2 for credit memos: the "acm" radio and
                                        ' the pending option marked "opt_1_1".
                                        If arryHTMLInpEl.value = "acm" Then
                                            arryHTMLInpEl.checked = True
                                            arryHtmlEl.RaiseEvent("onclick")
                                        End If
                                        If arryHTMLInpEl.value = "pnd" And InStr(1, arryHTMLInpEl.outerHTML, "opt_1_1") > 0 Then
                                            arryHTMLInpEl.checked = True
                                            arryHtmlEl.RaiseEvent("onclick")
                                        End If
                                        ' The submit button is recognised by either its English or
                                        ' its Spanish caption, so the form is sent whichever
                                        ' interface language the portal served. The loop is left
                                        ' right after the click.
                                        If arryHTMLInpEl.value = "Submit" Or arryHTMLInpEl.value = "Aceptar" Then
                                            arryHTMLInpEl.click()
                                            Exit For
                                        End If
                                    Next
                                Catch ex As Exception

                                End Try
                        End Select
                    End If
                End If

                ' Result pages. They are reached with bNoNavegar False, and each branch sets it
                ' True before opening a detail page, so that page is handled by the detail half.
                If bActualizandoEst Or bReembolsosDisp Or bAdmDisp Or bAcmDisp Then
                    ' Each case checks its own result-page URL. Cases 2 and 3 check the same URL,
                    ' so it is intListadoDe, not the page, that decides whether the rows are
                    ' walked as ADMs or as ACMs.
                    Select Case intListadoDe
                        Case 1
                            If e.Url.AbsoluteUri = "https://www.bsplink.iata.org/bsplink14/rfnd/query/refundsquery1.asp" Then
                                ' Set before any navigation so that the detail page which follows
                                ' is parsed, not treated as a new list.
                                bNoNavegar = True
                                ' During a status update the folios come from the rows already
                                ' held in fgLis, not from the portal's result table. The result
                                ' page only serves as the point the detail half returns to between
                                ' two folios.
                                If bActualizandoEst Then
                                    ' Row 0 of fgLis is the header. Only rows whose status in
                                    ' column 3 is one of the four open statuses are refreshed.
                                    For i As Integer = 1 To fgLis.Rows.Count - 1
                                        ' The four statuses are compared as exact text, so a cell
                                        ' with different wording or extra spaces is left out of
                                        ' the update. A value in column 1 with no "/" is still
                                        ' used: InStr gives 0, Mid starts at 1, and the whole
                                        ' trimmed text becomes the folio.
                                        If fgLis.GetData(i, 3) = "PENDIENTE" Or fgLis.GetData(i, 3) = "MODIFICADO POR AGENTE" Or fgLis.GetData(i, 3) = "MODIFICADO" Or fgLis.GetData(i, 3) = "BAJO REVISIÓN" Then
                                            ' Column 1 holds "prefix/folio", and the folio is the
                                            ' trimmed text after the first "/": for example
                                            ' "AB/1234567" gives "1234567". The consulted check
                                            ' looks for the whole folio in the space-separated
                                            ' strFoliosConsultados.
                                            If InStr(1, " " & strFoliosConsultados & " ", " " & Trim(Mid(fgLis.GetData(i, 1), InStr(1, fgLis.GetData(i, 1), "/") + 1)) & " ") = 0 Then
                                                ' dblFolioConsultado must hold the folio being
                                                ' opened, because the detail half acts only when the
                                                ' loaded URL ends in this value.
                                                dblFolioConsultado = Trim(Mid(fgLis.GetData(i, 1), InStr(1, fgLis.GetData(i, 1), "/") + 1))
                                                ' The folio is appended with a single separating
                                                ' space, which keeps the list in the form the padded
                                                ' search above relies on. The list grows from empty
                                                ' to "1234567", then to "1234567 7654321".
                                                If Len(strFoliosConsultados) > 0 Then
                                                    strFoliosConsultados = strFoliosConsultados & " " & dblFolioConsultado
                                                Else
                                                    strFoliosConsultados = dblFolioConsultado
                                                End If
                                                ' Only one detail page is opened per event. After
                                                ' saving, the detail half goes back to this list,
                                                ' which then picks the next row not yet consulted.
                                                wbBSPLink.Document.Window.Frames("principal").Navigate("https://www.bsplink.iata.org/bsplink14/rfnd/detail.asp?doc=" & Trim(Mid(fgLis.GetData(i, 1), InStr(1, fgLis.GetData(i, 1), "/") + 1)))
                                                ' Exit Select leaves the For loop and the Select
                                                ' Case on intListadoDe in one step, so the
                                                ' completion block below is skipped. That block runs
                                                ' only after the loop has passed every row without
                                                ' opening a detail page.
                                                Exit Select
                                            End If
                                        End If
                                    Next
                                    ' Reached when every open row has been consulted. The grid is
                                    ' reloaded, message 3 is raised and all run state is cleared,
                                    ' so the next update starts with an empty folio list.
                                    Call ListadoReembolsos()
                                    tssDetener.Visible = False
                                    tsbDetener.Visible = False
                                    ' In this handler intNumMsg carries the outcome of a run: 1
                                    ' for a refused session or an error, 2 for refunds, 3 for the
                                    ' status update, 4 for ADMs and 5 for ACMs. bMensaje is set to
                                    ' True together with it in each case.
                                    intNumMsg = 3
                                    bMensaje = True
                                    bActMsg = False
                                    strMsgAct = ""
                                    ' With bActualizandoEst cleared, the next load of the refund
                                    ' query form meets the branch that hides the indicators and
                                    ' leaves the form open, instead of filling and submitting it
                                    ' again.
                                    bActualizandoEst = False
                                    ' bNoNavegar was set True on entry to this result page and is
                                    ' cleared here at the end. Any later load of a query or list
                                    ' page therefore goes through the list half again.
                                    bNoNavegar = False
                                    bNavegando = False
                                    strFoliosConsultados = ""
                                ElseIf bReembolsosDisp Then

                                    ' The principal frame holds the result list. Its body markup
                                    ' is read once as text for the pager and record-count markers.
                                    ' The rows themselves are read further down through the DOM
                                    ' table, not from this text.
                                    Dim arryFr As HtmlWindow = wbBSPLink.Document.Window.Frames("principal")
                                    Dim strHTML As String = arryFr.Document.Body.OuterHtml
                                    Dim blnAbr As Boolean = False

                                    ' The pager text gives the page count. Up to three characters
                                    ' after the marker are read, "<" is removed and the result is
                                    ' trimmed: "...de&nbsp;12</TD>" yields "12<" and then "12".
                                    ' The marker includes intPagina, so it matches only the page
                                    ' expected to be showing.
                                    If InStr(1, strHTML, "Página&nbsp;" & intPagina & "&nbsp;de&nbsp;") > 0 Then
                                        blnAbr = False
                                        strPaginas = Trim(Replace(Mid$(strHTML, InStr(1, strHTML, "Página&nbsp;" & intPagina & "&nbsp;de&nbsp;") + Len("Página&nbsp;" & intPagina & "&nbsp;de&nbsp;"), 3), "<", ""))
                                        ' If the three characters are not a number, intPaginas
                                        ' keeps the value it had before. The record total is then
                                        ' not read on this path, and the walk below runs with the
                                        ' old page count.
                                        If IsNumeric(strPaginas) Then
                                            intPaginas = strPaginas
                                            ' 22 is the length of "Registros Leídos&nbsp;", and
                                            ' the record count runs up to the next "&": "Registros
                                            ' Leídos&nbsp;37&nbsp;" gives 37. The English marker
                                            ' "Found Records&nbsp;" is 19 characters long.
                                            strPaginas = Mid$(strHTML, InStr(1, strHTML, "Registros Leídos&nbsp;") + 22)
                                            ' The count runs up to the next "&". If none follows,
                                            ' InStr gives 0, the length becomes -1 and Mid throws,
                                            ' which ends the run through the Catch.
                                            strPaginas = Mid$(strPaginas, 1, InStr(1, strPaginas, "&") - 1)
                                            ' intReembDispTot keeps its earlier value when this
                                            ' text is not numeric. A value of 0 is replaced
                                            ' further down by the number of rows on the current
                                            ' page.
                                            If IsNumeric(strPaginas) Then intReembDispTot = strPaginas
                                        End If
                                    Else
                                        If InStr(1, strHTML, "Page&nbsp;" & intPagina & "&nbsp;of&nbsp;") > 0 Then
                                            ' blnAbr records that the page is in English. It later
                                            ' selects the "Page" prefix for the BSCROLL value
                                            ' instead of "Página".
                                            blnAbr = True
                                            ' This is the same three-character read as the Spanish
                                            ' pager, with "of" in place of "de". With intPagina at
                                            ' 1, "Page&nbsp;1&nbsp;of&nbsp;12<" gives "12<", then
                                            ' "12" once "<" is removed and the text trimmed.
                                            strPaginas = Trim(Replace(Mid$(strHTML, InStr(1, strHTML, "Page&nbsp;" & intPagina & "&nbsp;of&nbsp;") + Len("Page&nbsp;" & intPagina & "&nbsp;of&nbsp;"), 3), "<", ""))
                                            If IsNumeric(strPaginas) Then
                                                intPaginas = strPaginas
                                                strPaginas = Mid$(strHTML, InStr(1, strHTML, "Found Records&nbsp;") + 19)
                                                strPaginas = Mid$(strPaginas, 1, InStr(1, strPaginas, "&") - 1)
                                                If IsNumeric(strPaginas) Then intReembDispTot = strPaginas
                                            End If
                                        Else
                                            ' With no pager text the list is taken as a single
                                            ' page, and the total comes only from the record
                                            ' count, if one is found.
                                            intPaginas = 1
                                            If InStr(1, strHTML, "Registros Leídos&nbsp;") > 0 Then
                                                blnAbr = False
                                                strPaginas = Mid$(strHTML, InStr(1, strHTML, "Registros Leídos&nbsp;") + 22)
                                                strPaginas = Mid$(strPaginas, 1, InStr(1, strPaginas, "&") - 1)
                                                If IsNumeric(strPaginas) Then intReembDispTot = strPaginas
                                            ElseIf InStr(1, strHTML, "Found Records&nbsp;") > 0 Then
                                                blnAbr = True
                                                strPaginas = Mid$(strHTML, InStr(1, strHTML, "Found Records&nbsp;") + 19)
                                                strPaginas = Mid$(strPaginas, 1, InStr(1, strPaginas, "&") - 1)
                                                If IsNumeric(strPaginas) Then intReembDispTot = strPaginas
                                            End If
                                        End If
                                    End If

                                    ' Each pass reads the page now loaded. Opening a detail page
                                    ' and changing page both leave through Exit Select, so the
                                    ' next load resumes here. The loop repeats only when BSCROLL
                                    ' is missing or its click throws; intPagina then advances
                                    ' without a new page being loaded.
                                    Do While intPagina <= intPaginas

                                        Dim arryHTMLEl As HtmlElement
                                        ' pg_table is looked up in the frame's document on each
                                        ' pass of the loop. If the page has no such table,
                                        ' GetElementById gives Nothing, reading DomElement throws,
                                        ' and the run ends in the Catch.
                                        arryHTMLEl = arryFr.Document.GetElementById("pg_table")
                                        Dim arryHTMLTbl As mshtml.IHTMLTable = arryHTMLEl.DomElement
                                        ' rows.length includes the header row, hence the minus 1.
                                        ' This on-page count stands in for the total when no
                                        ' record count was read.
                                        intReembDisp = arryHTMLTbl.rows.length - 1

                                        If intReembDispTot = 0 Then intReembDispTot = intReembDisp

                                        ' rows includes the header row, which the rowIndex test
                                        ' below skips. Rows are visited from top to bottom, so the
                                        ' first unconsulted folio in page order is the one opened.
                                        For Each arryHTMLRow As mshtml.IHTMLTableRow In arryHTMLTbl.rows

                                            ' Row 0 is the header. Only cell 0 of each data row is
                                            ' read.
                                            If arryHTMLRow.rowIndex > 0 Then

                                                For Each arryHTMLCell As mshtml.IHTMLTableCell In arryHTMLRow.cells

                                                    ' The cell is cast to HTMLTableCell to reach
                                                    ' cellIndex and innerHTML. Every cell of the row is
                                                    ' enumerated, but only cell 0 passes the test below.
                                                    Dim arryInpCell As mshtml.HTMLTableCell = arryHTMLCell

                                                    If arryInpCell.cellIndex = 0 Then
                                                        ' The folio is the text between "value=" and "name="
                                                        ' in the first cell's markup: "<INPUT type=checkbox
                                                        ' value=1234567 name=x>" gives "1234567". This
                                                        ' relies on value coming before name in the markup
                                                        ' MSHTML returns.
                                                        Dim strId As String = Mid$(arryInpCell.innerHTML, InStr(1, arryInpCell.innerHTML, "value=") + 6)
                                                        ' If "name=" does not follow the value, InStr gives
                                                        ' 0, the length becomes -1 and Mid throws, which
                                                        ' ends the run in the Catch.
                                                        strId = Trim(Mid$(strId, 1, InStr(1, strId, "name=") - 1))
                                                        ' This is assigned for every row, but the walk
                                                        ' leaves at the first folio not yet consulted. The
                                                        ' value left here is therefore the folio that was
                                                        ' navigated to, which the detail half matches
                                                        ' against the URL.
                                                        dblFolioConsultado = strId
                                                        ' Padding both sides with spaces makes the search
                                                        ' match whole folios only. With the list "111 222",
                                                        ' the folio "22" is looked up as " 22 " in " 111 222
                                                        ' ", is not found, and is treated as new.
                                                        If InStr(1, " " & strFoliosConsultados & " ", " " & strId & " ") = 0 Then
                                                            ' intReembProc counts the folios opened in this run
                                                            ' and feeds the "n de total" progress text.
                                                            intReembProc = intReembProc + 1
                                                            ' strFoliosConsultados keeps growing through the
                                                            ' whole run and is emptied only at its end or on a
                                                            ' save error. Folios consulted on this page are
                                                            ' therefore skipped each time GoBack returns the
                                                            ' walk to it.
                                                            If Len(strFoliosConsultados) > 0 Then
                                                                strFoliosConsultados = strFoliosConsultados & " " & strId
                                                            Else
                                                                strFoliosConsultados = strId
                                                            End If
                                                            ' For the third folio of 37, the text ends "(3 de
                                                            ' 37)". bActMsg marks that a new progress text is
                                                            ' waiting, and both values are cleared when the run
                                                            ' ends.
                                                            strMsgAct = "Obteniendo reembolsos disponibles en BSPLink (" & intReembProc & " de " & intReembDispTot & ")"
                                                            bActMsg = True
                                                            ' Only one detail page is requested per event. Its
                                                            ' load arrives with bNoNavegar still True, so the
                                                            ' detail half handles it, saves the refund, and goes
                                                            ' back to this list.
                                                            wbBSPLink.Document.Window.Frames("principal").Navigate("https://www.bsplink.iata.org/bsplink14/rfnd/detail.asp?doc=" & strId)
                                                            ' Exit Select leaves the cell and row loops, the Do
                                                            ' loop and the Select in one step. The paging and
                                                            ' completion code below is therefore skipped while a
                                                            ' detail page is on its way.
                                                            Exit Select
                                                        End If
                                                    End If
                                                Next
                                            End If
                                        Next

                                        ' Every row on this page has been consulted, so the next
                                        ' page is requested through BSCROLL. Its value is "Página"
                                        ' or "Page" followed by the page number, for example
                                        ' "Página2".
                                        intPagina = intPagina + 1
                                        arryHTMLEl = arryFr.Document.GetElementById("BSCROLL")
                                        Try
                                            Dim arryInp As mshtml.HTMLInputElement = arryHTMLEl.DomElement
                                            If Not blnAbr Then
                                                arryInp.value = "Página" & intPagina
                                            Else
                                                arryInp.value = "Page" & intPagina
                                            End If
                                            ' Cleared before the click because it was set True
                                            ' when this result page was entered. The next page
                                            ' must reach the list branch again, not the detail
                                            ' half.
                                            bNoNavegar = False
                                            ' Clicking BSCROLL after setting its value asks the
                                            ' portal for that page. Its load re-enters this
                                            ' branch, where the pager marker is now built with the
                                            ' advanced intPagina, for example
                                            ' "Página&nbsp;2&nbsp;de&nbsp;".
                                            arryInp.click()
                                            Exit Select
                                        Catch ex As Exception

                                        End Try
                                    Loop

                                    ' End of the run: message 2 is raised, the flags are cleared,
                                    ' and paging is reset to 1 so the next run starts on the first
                                    ' page.
                                    If intPagina > intPaginas Then
                                        tssDetener.Visible = False
                                        tsbDetener.Visible = False
                                        intNumMsg = 2
                                        bMensaje = True
                                        bActMsg = False
                                        strMsgAct = ""
                                        ' With bReembolsosDisp cleared, the result-page section
                                        ' above no longer acts on later loads unless another run
                                        ' flag is set. The refund query form is also left open on
                                        ' its next load.
                                        bReembolsosDisp = False
                                        bNoNavegar = False
                                        bNavegando = False
                                        strFoliosConsultados = ""
                                        ' intPagina and intPaginas are shared by the refund, ADM
                                        ' and ACM walks. Returning both to 1 lets the next run of
                                        ' any type start on the first page, with the pager marker
                                        ' built for page 1.
                                        intPagina = 1
                                        intPaginas = 1
                                    End If
                                End If
                            End If
                        Case 2
                            ' Same paging and folio walk as the refund list, for ADMs. When there
                            ' is no pager text, the total is read from the p_regnum element
                            ' instead of the page text.
                            If e.Url.AbsoluteUri = "https://www.bsplink.iata.org/bsplink14/acdm/acdm_query_result.asp" Then
                                ' This is set before the run flag is checked, as in the refund
                                ' list, so the ADM detail page that follows is handled by the
                                ' detail half.
                                bNoNavegar = True
                                If bAdmDisp Then

                                    Dim arryFr As HtmlWindow = wbBSPLink.Document.Window.Frames("principal")
                                    Dim strHTML As String = arryFr.Document.Body.OuterHtml
                                    Dim blnAbr As Boolean = False

                                    ' Pager and record count are read as in the refund list, but
                                    ' the total goes to intAdmDispTot. blnAbr again records which
                                    ' language the pager used, and that later picks the BSCROLL
                                    ' prefix.
                                    If InStr(1, strHTML, "Página&nbsp;" & intPagina & "&nbsp;de&nbsp;") > 0 Then
                                        blnAbr = False
                                        ' intPaginas is shared with the refund and ACM walks, so
                                        ' an ADM run overwrites whatever page count a previous run
                                        ' left. A non-numeric read leaves that previous count in
                                        ' place.
                                        strPaginas = Trim(Replace(Mid$(strHTML, InStr(1, strHTML, "Página&nbsp;" & intPagina & "&nbsp;de&nbsp;") + Len("Página&nbsp;" & intPagina & "&nbsp;de&nbsp;"), 3), "<", ""))
                                        If IsNumeric(strPaginas) Then
                                            intPaginas = strPaginas
                                            strPaginas = Mid$(strHTML, InStr(1, strHTML, "Registros Leídos&nbsp;") + 22)
                                            strPaginas = Mid$(strPaginas, 1, InStr(1, strPaginas, "&") - 1)
                                            If IsNumeric(strPaginas) Then intAdmDispTot = strPaginas
                                        End If
                                    Else
                                        If InStr(1, strHTML, "Page&nbsp;" & intPagina & "&nbsp;of&nbsp;") > 0 Then
                                            blnAbr = True
                                            strPaginas = Trim(Replace(Mid$(strHTML, InStr(1, strHTML, "Page&nbsp;" & intPagina & "&nbsp;of&nbsp;") + Len("Page&nbsp;" & intPagina & "&nbsp;of&nbsp;"), 3), "<", ""))
                                            If IsNumeric(strPaginas) Then
                                                intPaginas = strPaginas
                                                strPaginas = Mid$(strHTML, InStr(1, strHTML, "Found Records&nbsp;") + 19)
                                                strPaginas = Mid$(strPaginas, 1, InStr(1, strPaginas, "&") - 1)
                                                If IsNumeric(strPaginas) Then intAdmDispTot = strPaginas
                                            End If
                                        Else
                                            intPaginas = 1
                                            If InStr(1, strHTML, "Registros Leídos&nbsp;") > 0 Then
                                                blnAbr = False
                                                ' p_regnum is read only in the single-page case. A
                                                ' non-numeric text leaves intAdmDispTot to be filled
                                                ' from the table row count.
                                                strPaginas = arryFr.Document.GetElementById("p_regnum").OuterText
                                                If IsNumeric(strPaginas) Then intAdmDispTot = strPaginas
                                            ElseIf InStr(1, strHTML, "Found Records&nbsp;") > 0 Then
                                                blnAbr = True
                                                ' The English branch reads the same p_regnum
                                                ' element; the two branches differ only in the value
                                                ' they give blnAbr. If p_regnum is missing, reading
                                                ' OuterText throws and the run ends in the Catch.
                                                strPaginas = arryFr.Document.GetElementById("p_regnum").OuterText
                                                If IsNumeric(strPaginas) Then intAdmDispTot = strPaginas
                                            End If
                                        End If
                                    End If

                                    Do While intPagina <= intPaginas

                                        Dim arryHTMLEl As HtmlElement
                                        arryHTMLEl = arryFr.Document.GetElementById("pg_table")
                                        Dim arryHTMLTbl As mshtml.IHTMLTable = arryHTMLEl.DomElement
                                        ' intAdmDisp counts only the data rows on the current
                                        ' page. It becomes the ADM total when neither the record
                                        ' count nor p_regnum supplied one.
                                        intAdmDisp = arryHTMLTbl.rows.length - 1

                                        If intAdmDispTot = 0 Then intAdmDispTot = intAdmDisp

                                        For Each arryHTMLRow As mshtml.IHTMLTableRow In arryHTMLTbl.rows
                                            If arryHTMLRow.rowIndex > 0 Then
                                                For Each arryHTMLCell As mshtml.IHTMLTableCell In arryHTMLRow.cells
                                                    Dim arryInpCell As mshtml.HTMLTableCell = arryHTMLCell
                                                    If arryInpCell.cellIndex = 0 Then
                                                        Dim strId As String = Mid$(arryInpCell.innerHTML, InStr(1, arryInpCell.innerHTML, "value=") + 6)
                                                        strId = Trim(Mid$(strId, 1, InStr(1, strId, "name=") - 1))
                                                        ' Both folio holders are written for each row
                                                        ' visited. When the walk leaves to open a detail
                                                        ' page, they therefore hold that row's folio, and
                                                        ' the ADM detail branch matches the loaded URL
                                                        ' against either form.
                                                        dblFolioConsultado = strId
                                                        ' The folio is kept both as a number and as text,
                                                        ' because the detail half accepts a URL ending in
                                                        ' either form.
                                                        strFolioConsultado = strId
                                                        If InStr(1, " " & strFoliosConsultados & " ", " " & strId & " ") = 0 Then
                                                            ' intAdmProc counts the ADMs opened in this run and
                                                            ' gives the first number of the progress text, so
                                                            ' the fourth of twenty reads "(4 de 20)".
                                                            intAdmProc = intAdmProc + 1
                                                            If Len(strFoliosConsultados) > 0 Then
                                                                strFoliosConsultados = strFoliosConsultados & " " & strId
                                                            Else
                                                                strFoliosConsultados = strId
                                                            End If
                                                            ' Progress text, refreshed as each ADM is opened.
                                                            strMsgAct = "Obteniendo ADM's disponibles en BSPLink (" & intAdmProc & " de " & intAdmDispTot & ")"
                                                            bActMsg = True
                                                            ' The detail request ends in strId. The ADM detail
                                                            ' branch accepts the page when its URL ends in
                                                            ' either dblFolioConsultado or strFolioConsultado,
                                                            ' both set from this same strId.
                                                            wbBSPLink.Document.Window.Frames("principal").Navigate("https://www.bsplink.iata.org/bsplink14/acdm/acdm_detail.asp?doc=" & strId)
                                                            Exit Select
                                                        End If
                                                    End If
                                                Next
                                            End If
                                        Next

                                        ' intPagina moves on only once no unconsulted ADM remains
                                        ' on the page. The click below then loads the next page
                                        ' into the same frame.
                                        intPagina = intPagina + 1
                                        arryHTMLEl = arryFr.Document.GetElementById("BSCROLL")
                                        Try
                                            Dim arryInp As mshtml.HTMLInputElement = arryHTMLEl.DomElement
                                            If Not blnAbr Then
                                                arryInp.value = "Página" & intPagina
                                            Else
                                                arryInp.value = "Page" & intPagina
                                            End If
                                            bNoNavegar = False
                                            arryInp.click()
                                            Exit Select
                                        Catch ex As Exception

                                        End Try
                                    Loop

                                    ' End of the ADM run: message 4. Both folio holders are
                                    ' cleared along with the list, so an old folio cannot match a
                                    ' later detail page.
                                    If intPagina > intPaginas Then
                                        tssDetener.Visible = False
                                        tsbDetener.Visible = False
                                        intNumMsg = 4
                                        bMensaje = True
                                        bActMsg = False
                                        strMsgAct = ""
                                        ' With bAdmDisp cleared, the next load of the ADM/ACM
                                        ' query page hides the indicators and leaves the form for
                                        ' the user, unless an ACM run is active.
                                        bAdmDisp = False
                                        bNoNavegar = False
                                        bNavegando = False
                                        strFolioConsultado = ""
                                        dblFolioConsultado = 0
                                        strFoliosConsultados = ""
                                        intPagina = 1
                                        intPaginas = 1
                                    End If
                                End If
                            End If
                        Case 3
                            ' ACM list: the same walk as the ADM list, with its own counters, and
                            ' message 5 on completion.
                            If e.Url.AbsoluteUri = "https://www.bsplink.iata.org/bsplink14/acdm/acdm_query_result.asp" Then
                                ' bNoNavegar is set on the ACM result page even when bAcmDisp is
                                ' off. The next page that loads is then handled by the detail
                                ' half, where the ACM branch acts only on its own detail URL.
                                bNoNavegar = True
                                If bAcmDisp Then

                                    Dim arryFr As HtmlWindow = wbBSPLink.Document.Window.Frames("principal")
                                    Dim strHTML As String = arryFr.Document.Body.OuterHtml
                                    Dim blnAbr As Boolean = False

                                    ' The pager markers are the same as in the ADM list, but the
                                    ' totals go to intAcmDispTot. The ADM and ACM progress counts
                                    ' are therefore kept apart.
                                    If InStr(1, strHTML, "Página&nbsp;" & intPagina & "&nbsp;de&nbsp;") > 0 Then
                                        blnAbr = False
                                        ' The page count is read as for refunds and ADMs. A count
                                        ' that is not numeric leaves intPaginas and intAcmDispTot
                                        ' as they were, and the walk below uses those values.
                                        strPaginas = Trim(Replace(Mid$(strHTML, InStr(1, strHTML, "Página&nbsp;" & intPagina & "&nbsp;de&nbsp;") + Len("Página&nbsp;" & intPagina & "&nbsp;de&nbsp;"), 3), "<", ""))
                                        If IsNumeric(strPaginas) Then
                                            intPaginas = strPaginas
                                            strPaginas = Mid$(strHTML, InStr(1, strHTML, "Registros Leídos&nbsp;") + 22)
                                            strPaginas = Mid$(strPaginas, 1, InStr(1, strPaginas, "&") - 1)
                                            If IsNumeric(strPaginas) Then intAcmDispTot = strPaginas
                                        End If
                                    Else
                                        If InStr(1, strHTML, "Page&nbsp;" & intPagina & "&nbsp;of&nbsp;") > 0 Then
                                            blnAbr = True
                                            strPaginas = Trim(Replace(Mid$(strHTML, InStr(1, strHTML, "Page&nbsp;" & intPagina & "&nbsp;of&nbsp;") + Len("Page&nbsp;" & intPagina & "&nbsp;of&nbsp;"), 3), "<", ""))
                                            If IsNumeric(strPaginas) Then
                                                intPaginas = strPaginas
                                                strPaginas = Mid$(strHTML, InStr(1, strHTML, "Found Records&nbsp;") + 19)
                                                strPaginas = Mid$(strPaginas, 1, InStr(1, strPaginas, "&") - 1)
                                                If IsNumeric(strPaginas) Then intAcmDispTot = strPaginas
                                            End If
                                        Else
                                            intPaginas = 1
                                            If InStr(1, strHTML, "Registros Leídos&nbsp;") > 0 Then
                                                blnAbr = False
                                                ' When no pager is shown, p_regnum gives the ACM
                                                ' total, as it does for ADMs. A missing element
                                                ' makes OuterText throw and ends the run in the
                                                ' Catch.
                                                strPaginas = arryFr.Document.GetElementById("p_regnum").OuterText
                                                If IsNumeric(strPaginas) Then intAcmDispTot = strPaginas
                                            ElseIf InStr(1, strHTML, "Found Records&nbsp;") > 0 Then
                                                blnAbr = True
                                                strPaginas = arryFr.Document.GetElementById("p_regnum").OuterText
                                                If IsNumeric(strPaginas) Then intAcmDispTot = strPaginas
                                            End If
                                        End If
                                    End If

                                    ' The ACM walk uses the same intPagina, intPaginas and
                                    ' strFoliosConsultados as the other lists. It relies on the
                                    ' end of the previous run having reset them to 1, 1 and an
                                    ' empty list.
                                    Do While intPagina <= intPaginas

                                        Dim arryHTMLEl As HtmlElement
                                        arryHTMLEl = arryFr.Document.GetElementById("pg_table")
                                        Dim arryHTMLTbl As mshtml.IHTMLTable = arryHTMLEl.DomElement
                                        ' intAcmDisp is this page's data-row count, the row total
                                        ' less the header. It stands in for the ACM total when
                                        ' none was read above.
                                        intAcmDisp = arryHTMLTbl.rows.length - 1

                                        If intAcmDispTot = 0 Then intAcmDispTot = intAcmDisp

                                        For Each arryHTMLRow As mshtml.IHTMLTableRow In arryHTMLTbl.rows
                                            If arryHTMLRow.rowIndex > 0 Then
                                                For Each arryHTMLCell As mshtml.IHTMLTableCell In arryHTMLRow.cells
                                                    Dim arryInpCell As mshtml.HTMLTableCell = arryHTMLCell
                                                    If arryInpCell.cellIndex = 0 Then
                                                        Dim strId As String = Mid$(arryInpCell.innerHTML, InStr(1, arryInpCell.innerHTML, "value=") + 6)
                                                        strId = Trim(Mid$(strId, 1, InStr(1, strId, "name=") - 1))
                                                        ' Both folio forms are set for each row. After the
                                                        ' walk leaves, they hold the folio being opened,
                                                        ' which the ACM detail branch compares with the
                                                        ' loaded URL.
                                                        dblFolioConsultado = strId
                                                        strFolioConsultado = strId
                                                        If InStr(1, " " & strFoliosConsultados & " ", " " & strId & " ") = 0 Then
                                                            ' intAcmProc counts the ACMs opened in this run and
                                                            ' gives the first number of the progress text shown
                                                            ' while the walk goes on.
                                                            intAcmProc = intAcmProc + 1
                                                            If Len(strFoliosConsultados) > 0 Then
                                                                strFoliosConsultados = strFoliosConsultados & " " & strId
                                                            Else
                                                                strFoliosConsultados = strId
                                                            End If
                                                            strMsgAct = "Obteniendo ACM's disponibles en BSPLink (" & intAcmProc & " de " & intAcmDispTot & ")"
                                                            bActMsg = True
                                                            ' ACMs use the same detail page as ADMs. Which
                                                            ' detail branch handles the load depends on
                                                            ' intListadoDe being 3.
                                                            wbBSPLink.Document.Window.Frames("principal").Navigate("https://www.bsplink.iata.org/bsplink14/acdm/acdm_detail.asp?doc=" & strId)
                                                            Exit Select
                                                        End If
                                                    End If
                                                Next
                                            End If
                                        Next

                                        ' At this point every row on the page is in
                                        ' strFoliosConsultados, so the walk moves on. intPagina
                                        ' goes up first, and BSCROLL is then given "Página" or
                                        ' "Page" followed by that number.
                                        intPagina = intPagina + 1
                                        arryHTMLEl = arryFr.Document.GetElementById("BSCROLL")
                                        Try
                                            Dim arryInp As mshtml.HTMLInputElement = arryHTMLEl.DomElement
                                            If Not blnAbr Then
                                                arryInp.value = "Página" & intPagina
                                            Else
                                                arryInp.value = "Page" & intPagina
                                            End If
                                            bNoNavegar = False
                                            ' After the click the handler leaves through Exit
                                            ' Select. The next page's load re-enters the ACM list
                                            ' branch, with the pager marker built for the new page
                                            ' number.
                                            arryInp.click()
                                            Exit Select
                                        Catch ex As Exception

                                        End Try
                                    Loop

                                    ' This is reached once the Do loop ends without leaving for a
                                    ' detail page or a new page. Message 5 marks the end of the
                                    ' ACM run.
                                    If intPagina > intPaginas Then
                                        tssDetener.Visible = False
                                        tsbDetener.Visible = False
                                        intNumMsg = 5
                                        bMensaje = True
                                        bActMsg = False
                                        strMsgAct = ""
                                        ' With bAcmDisp cleared, the query form is no longer
                                        ' filled on its next load. If no other run flag is set,
                                        ' the result branches stop acting on later loads.
                                        bAcmDisp = False
                                        bNoNavegar = False
                                        bNavegando = False
                                        strFolioConsultado = ""
                                        dblFolioConsultado = 0
                                        strFoliosConsultados = ""
                                        intPagina = 1
                                        intPaginas = 1
                                    End If
                                End If
                            End If
                    End Select
                End If
            Else
                ' Detail half, reached while bNoNavegar is True. A page is processed only when its
                ' URL ends in the folio just opened. Any other load is ignored and the state is
                ' kept until the expected page arrives.
                Select Case intListadoDe
                    Case 1
                        ' Refund detail. During a status update the stored row is updated in
                        ' place. During a new-refund run the refund is inserted only if its folio
                        ' is new.
                        If e.Url.AbsoluteUri = "https://www.bsplink.iata.org/bsplink14/rfnd/detail.asp?doc=" & dblFolioConsultado Then
                            ' The detail page is in the principal frame, and its whole body markup
                            ' is read once. The fields below are cut out of this text by searching
                            ' for labels and counting fixed offsets from them.
                            Dim arryFr As HtmlWindow = wbBSPLink.Document.Window.Frames("principal")
                            Dim strHTML As String = arryFr.Document.Body.OuterHtml
                            If bActualizandoEst Then
                                ' All amounts start at 0 and the period at "", so a field that is
                                ' missing or not numeric on the page is written to the table as 0
                                ' or as an empty string.
                                Dim dblCashA, dblTcA, dblTarifaA, dblTarifaUsA, dblComisA, dblPenalA, dblReembPaxA As Double
                                Dim intAccion As Integer
                                Dim dblImpuestos As Double
                                Dim strCadTarifaA As String
                                dblCashA = 0
                                dblTcA = 0
                                dblTarifaA = 0
                                dblTarifaUsA = 0
                                dblComisA = 0
                                dblPenalA = 0
                                dblReembPaxA = 0
                                dblImpuestos = 0
                                strCadTarifaA = ""
                                ' "Status: " is 8 characters, and the status runs up to the next
                                ' tag.
                                Dim strStat As String = Mid$(strHTML, InStr(1, strHTML, "Status: ") + 8)
                                ' The status runs up to the next "<". If none follows, the length
                                ' becomes -1, Mid throws, and the run ends in the Catch.
                                strStat = Mid$(strStat, 1, InStr(1, strStat, "<") - 1)
                                ' Maps the portal status to the stored code: 1 pending or draft, 2
                                ' authorised, 3 modified, 4 rejected, 5 under review. An unknown
                                ' status is stored as 1.
                                Select Case UCase(strStat)
                                    Case "AUTHORISED", "AUTORIZADO"
                                        intAccion = 2
                                    Case "DRAFT", "PENDING", "PENDIENTE"
                                        intAccion = 1
                                    Case "MODIFICADO POR EL AGENTE", "MODIFICADO"
                                        intAccion = 3
                                    Case "REJECTED", "RECHAZADO"
                                        intAccion = 4
                                    Case "UNDER INVESTIGATION", "BAJO REVISIÓN"
                                        intAccion = 5
                                    Case Else
                                        intAccion = 1
                                End Select
                                ' The value starts 22 characters from the start of "Cash Amount:",
                                ' which is 10 characters of markup past the label, and runs to the
                                ' next "<". A non-numeric value counts as 0. These fixed offsets
                                ' depend on the page's exact markup.
                                Dim strCash As String = Mid$(strHTML, InStr(1, strHTML, "Cash Amount:") + 22)
                                ' The same cut is trimmed and tested before it is assigned.
                                ' IsNumeric guards the conversion, so a blank value or a word
                                ' leaves the cash amount at 0.
                                If IsNumeric(Trim(Mid$(strCash, 1, InStr(1, strCash, "<") - 1))) Then
                                    dblCashA = Trim(Mid$(strCash, 1, InStr(1, strCash, "<") - 1))
                                Else
                                    dblCashA = 0
                                End If
                                ' The two characters 106 positions after "Card Type" are the card
                                ' code. Card data is read only for AX, CA, VI, TP or DC; otherwise
                                ' the card amount stays 0.
                                If InStr(1, Mid$(strHTML, InStr(1, strHTML, "Card Type") + 106, 2), "AX") > 0 Or InStr(1, Mid$(strHTML, InStr(1, strHTML, "Card Type") + 106, 2), "CA") > 0 Or InStr(1, Mid$(strHTML, InStr(1, strHTML, "Card Type") + 106, 2), "VI") > 0 Or InStr(1, Mid$(strHTML, InStr(1, strHTML, "Card Type") + 106, 2), "TP") > 0 Or InStr(1, Mid$(strHTML, InStr(1, strHTML, "Card Type") + 106, 2), "DC") > 0 Then
                                    Dim strCardType As String = Mid$(strHTML, InStr(1, strHTML, "Card Type") + 106, 2)
                                    ' strTc starts at the two-letter card code. The shifts below
                                    ' count from that point, not from the "Card Type" label.
                                    Dim strTc As String = Mid$(strHTML, InStr(1, strHTML, "Card Type") + 106)
                                    Dim strAcCardNum As String
                                    ' The card number starts 13 characters on from the start of
                                    ' the card code and runs to the next "<". The card amount is
                                    ' the text after the second "<TD>" that follows.
                                    strTc = Mid$(strTc, 14)
                                    ' strAcCardNum is cut from strTc after its first shift and
                                    ' before the next line shortens strTc to the card number. It
                                    ' therefore starts 26 characters past the card code and still
                                    ' holds the cells that follow. If the two lines were swapped,
                                    ' the "<TD>" search would run only over the card number text.
                                    strAcCardNum = Mid$(strTc, 14)
                                    strTc = Trim(Mid$(strTc, 1, InStr(1, strTc, "<") - 1))
                                    strAcCardNum = Mid$(strAcCardNum, InStr(1, strAcCardNum, "<TD>") + 4)
                                    strAcCardNum = Mid$(strAcCardNum, InStr(1, strAcCardNum, "<TD>") + 4)
                                    ' For "...</TD><TD>X</TD><TD>500.00</TD>", the first "<TD>"
                                    ' skip leaves "X</TD><TD>500.00</TD>" and the second leaves
                                    ' "500.00</TD>". Reading up to "<" then gives 500.00. A
                                    ' non-numeric amount counts as 0.
                                    If IsNumeric(Trim(Mid$(strAcCardNum, 1, InStr(1, strAcCardNum, "<") - 1))) Then
                                        dblTcA = Trim(Mid$(strAcCardNum, 1, InStr(1, strAcCardNum, "<") - 1))
                                    Else
                                        dblTcA = 0
                                    End If
                                End If
                                ' Each money field is the first "class=money>" cell after its
                                ' label, read up to the next "<". A missing or non-numeric value
                                ' gives 0.
                                Dim strTarifaA As String = Mid$(strHTML, InStr(1, strHTML, "GROSS FARE") + 10)
                                ' Adding 12, the length of "class=money>", puts the start on the
                                ' amount itself. "GROSS FARE" is 10 characters, so the search for
                                ' that cell begins right after the label.
                                strTarifaA = Mid$(strTarifaA, InStr(1, strTarifaA, "class=money>") + 12)
                                If IsNumeric(Trim(Mid$(strTarifaA, 1, InStr(1, strTarifaA, "<") - 1))) Then
                                    dblTarifaA = Trim(Mid$(strTarifaA, 1, InStr(1, strTarifaA, "<") - 1))
                                Else
                                    dblTarifaA = 0
                                End If
                                ' "Less Gross Fare Used" is 20 characters, so the search for its
                                ' money cell starts just after the label. It cannot land on the
                                ' GROSS FARE cell read above.
                                Dim strTarifaUsA As String = Mid$(strHTML, InStr(1, strHTML, "Less Gross Fare Used") + 20)
                                strTarifaUsA = Mid$(strTarifaUsA, InStr(1, strTarifaUsA, "class=money>") + 12)
                                If IsNumeric(Trim(Mid$(strTarifaUsA, 1, InStr(1, strTarifaUsA, "<") - 1))) Then
                                    dblTarifaUsA = Trim(Mid$(strTarifaUsA, 1, InStr(1, strTarifaUsA, "<") - 1))
                                Else
                                    dblTarifaUsA = 0
                                End If
                                ' "Commission" is 10 characters. InStr finds the first occurrence
                                ' of that word in the page, and the money cell taken is the first
                                ' one after it.
                                Dim strComisA As String = Mid$(strHTML, InStr(1, strHTML, "Commission") + 10)
                                strComisA = Mid$(strComisA, InStr(1, strComisA, "class=money>") + 12)
                                If IsNumeric(Trim(Mid$(strComisA, 1, InStr(1, strComisA, "<") - 1))) Then
                                    dblComisA = Trim(Mid$(strComisA, 1, InStr(1, strComisA, "<") - 1))
                                Else
                                    dblComisA = 0
                                End If
                                ' The +10 lands inside "Cancellation Penalty", which is 20
                                ' characters long. The next step searches forward for
                                ' "class=money>", so a start inside the label finds the same cell
                                ' as a start just after it.
                                Dim strPenalA As String = Mid$(strHTML, InStr(1, strHTML, "Cancellation Penalty") + 10)
                                strPenalA = Mid$(strPenalA, InStr(1, strPenalA, "class=money>") + 12)
                                If IsNumeric(Trim(Mid$(strPenalA, 1, InStr(1, strPenalA, "<") - 1))) Then
                                    dblPenalA = Trim(Mid$(strPenalA, 1, InStr(1, strPenalA, "<") - 1))
                                Else
                                    dblPenalA = 0
                                End If
                                ' dblTcC holds text here. The +10 lands inside "REFUND TO
                                ' PASSENGER", and the forward search for the money cell gives the
                                ' same cell as a start after the label. The parsed amount goes to
                                ' dblReembPaxA.
                                Dim dblTcC As String = Mid$(strHTML, InStr(1, strHTML, "REFUND TO PASSENGER") + 10)
                                dblTcC = Mid$(dblTcC, InStr(1, dblTcC, "class=money>") + 12)
                                If IsNumeric(Trim(Mid$(dblTcC, 1, InStr(1, dblTcC, "<") - 1))) Then
                                    dblReembPaxA = Trim(Mid$(dblTcC, 1, InStr(1, dblTcC, "<") - 1))
                                Else
                                    dblReembPaxA = 0
                                End If
                                ' Taxes are the refund plus the penalty, less the net fare. For
                                ' example, refund 1150, penalty 200 and fare 1500 with 500 used
                                ' give (1150 + 200) - (1500 - 500) = 350.
                                dblImpuestos = Math.Round(((dblReembPaxA + dblPenalA) - (dblTarifaA - dblTarifaUsA)), 2)
                                ' The period is not read for rejected refunds (4), so
                                ' reemb_periodo is then written as empty.
                                If intAccion <> 4 Then
                                    ' tblx must be present unless the refund is rejected. A
                                    ' missing table gives Nothing, reading DomElement throws, and
                                    ' the run ends in the Catch before anything is saved.
                                    Dim arryHTMLElem As HtmlElement = arryFr.Document.GetElementById("tblx")
                                    Dim arryHTMLTble As mshtml.IHTMLTable = arryHTMLElem.DomElement
                                    For Each arryHTMLRow As mshtml.IHTMLTableRow In arryHTMLTble.rows
                                        ' The period is the last eight characters of row 4, cell 0
                                        ' of tblx. Text shorter than eight characters makes Mid
                                        ' throw and ends the run through the outer Catch.
                                        If arryHTMLRow.rowIndex = 4 Then
                                            For Each arryHTMLCell As mshtml.IHTMLTableCell In arryHTMLRow.cells
                                                Dim arryTCell As mshtml.HTMLTableCell = arryHTMLCell
                                                Select Case arryTCell.cellIndex
                                                    Case 0
                                                        ' For a trimmed text of 12 characters such as
                                                        ' "ABCD12345678", the start is 12 - 7 = 5, and the
                                                        ' eight characters from there give "12345678".
                                                        strCadTarifaA = Mid$(Trim(arryTCell.outerText), Len(Trim(arryTCell.outerText)) - 7, 8)
                                                End Select
                                            Next
                                        End If
                                    Next
                                End If
                                ' Without a connection the update is skipped, but the page is
                                ' still left and the next folio is opened.
                                Dim dbl As SqlConnection = DbConn()
                                If Not dbl Is Nothing Then
                                    Dim cmd As New SqlCommand
                                    cmd.Connection = dbl
                                    Dim strQry As String = "UPDATE tsr_reembolso "
                                    strQry &= "SET "
                                    ' intAccion is the code from 1 to 5 mapped from the status
                                    ' above. It is written into the SQL text as a number, not
                                    ' bound as a parameter.
                                    strQry &= "reemb_estatus = " & intAccion & ", "
                                    ' Numbers are written into the SQL text using the process
                                    ' culture's formatting, which must give "." as the decimal
                                    ' separator. Text values are passed as parameters.
                                    strQry &= "reemb_monto_cash = " & dblCashA & ", "
                                    strQry &= "reemb_monto_tc_uno = " & dblTcA & ", "
                                    strQry &= "reemb_tarifa = " & dblTarifaA & ", "
                                    strQry &= "reemb_tarifa_usada = " & dblTarifaUsA & ", "
                                    If dblComisA > 0 And (dblTarifaA - dblTarifaUsA) <> 0 Then
                                        ' Commission as a percentage of the net fare: commission
                                        ' 100 with fare 1500 and 500 used gives 100 / 1000 * 100 =
                                        ' 10. It is computed only when the commission is above 0
                                        ' and the net fare is not 0.
                                        strQry &= "reemb_pct_comision = " & (dblComisA / (dblTarifaA - dblTarifaUsA) * 100) & ", "
                                    Else
                                        strQry &= "reemb_pct_comision = 0, "
                                    End If
                                    ' Only the commission is rounded to two places before it is
                                    ' written. The cash, card, fare and used-fare amounts go in as
                                    ' parsed.
                                    strQry &= "reemb_comision = " & Math.Round(dblComisA, 2) & ", "
                                    strQry &= "reemb_impuestos = " & dblImpuestos & ", "
                                    strQry &= "reemb_penalidad = " & dblPenalA & ", "
                                    strQry &= "reemb_periodo = @periodo "
                                    strQry &= "WHERE "
                                    strQry &= "reemb_folio_bsplink = @folio "
                                    cmd.Parameters.AddWithValue("@periodo", Trim(strCadTarifaA))
                                    ' @folio is bound to dblFolioConsultado, the same value the
                                    ' detail URL was matched against. The update therefore targets
                                    ' the row of the folio just opened.
                                    cmd.Parameters.AddWithValue("@folio", dblFolioConsultado)
                                    cmd.CommandText = strQry
                                    ' ExecuteScalar runs the UPDATE and its result is ignored. A
                                    ' folio with no matching row updates nothing and raises no
                                    ' error, so the run simply moves on to the next folio.
                                    Try
                                        ' If the update fails the run halts on this detail page.
                                        ' bNoNavegar stays True and no GoBack is issued, so
                                        ' nothing more is navigated until a new run starts.
                                        cmd.ExecuteScalar()
                                    Catch exp As Exception
                                        ' The connection is closed before the message boxes are
                                        ' shown, so it is not held open while they wait for the
                                        ' user.
                                        dbl.Close()
                                        MessageBox.Show("Ocurrió el siguiente error al actualizar el estatus del reembolso '" & dblFolioConsultado & "': '" & exp.Message & "'.", "ERROR", MessageBoxButtons.OK, MessageBoxIcon.Error)
                                        ' The second box shows the full SQL text. Its numbers
                                        ' appear as they were formatted into it, and the
                                        ' parameters still appear as @periodo and @folio.
                                        MessageBox.Show("Query: " & strQry, "QUERY ERROR", MessageBoxButtons.OK, MessageBoxIcon.Error)
                                        Exit Sub
                                    End Try
                                    dbl.Close()
                                End If
                                ' Cleared before GoBack so the reloaded result list goes through
                                ' the list branch, which opens the next pending folio. This runs
                                ' even when DbConn returned Nothing, so without a connection the
                                ' run continues without saving.
                                bNoNavegar = False
                                wbBSPLink.GoBack()
                            ElseIf bReembolsosDisp Then
                                ' All fields start empty or at 0, and intAccion starts at 1.
                                ' Whatever the page does not yield is inserted with these
                                ' defaults.
                                Dim strStat As String = ""
                                Dim intAccion As Integer = 1
                                Dim dblCash As Double = 0
                                Dim strFecha As String = ""
                                Dim strAgtCurcy As String = ""
                                Dim strDomInt As String = ""
                                Dim strAgtLoc As String = ""
                                Dim strContactName As String = ""
                                Dim strRef As String = ""
                                Dim dblBoletoOriginal As Double = 0
                                Dim strDoc As String = ""
                                Dim strPaxCoupons As String = ""
                                Dim dblChgAmount As Double = 0
                                Dim strChgCurcy As String = ""
                                Dim intAcNetRem As Double = 0
                                Dim strAcCardNum As String = ""
                                Dim strAcCardType As String = ""
                                Dim strNumTarjetaReemb As String = ""
                                Dim dblTfFare As Double = 0
                                Dim strTfCurcy As String = ""
                                Dim dblLessTfUsedAmount As Double = 0
                                Dim strLessTfUsedCurcy As String = ""
                                Dim dblComms As Double = 0
                                Dim strComms As String = ""
                                Dim dblImpuestosReemb As Double = 0
                                Dim dblTaxAmounts As Double = 0
                                Dim strPenalty As String = ""
                                Dim intPaxNetRem As Double = 0
                                Dim strRefund As String = ""
                                Dim strCadTarifa As String = ""
                                ' The refund number is 10 characters starting 28 characters from
                                ' the start of "REFUND NUMBER:", which is 14 past the label. If
                                ' that text is not numeric nothing in this branch runs: no save
                                ' and no GoBack, so the run halts on this page.
                                If IsNumeric(Mid$(strHTML, InStr(1, strHTML, "REFUND NUMBER:") + 28, 10)) Then
                                    ' Status reading and its mapping match the status update
                                    ' exactly, so both runs store the same code for the same
                                    ' portal text.
                                    strStat = Mid$(strHTML, InStr(1, strHTML, "Status: ") + 8)
                                    strStat = Mid$(strStat, 1, InStr(1, strStat, "<") - 1)
                                    Select Case UCase(strStat)
                                        Case "AUTHORISED", "AUTORIZADO"
                                            intAccion = 2
                                        Case "DRAFT", "PENDING", "PENDIENTE"
                                            intAccion = 1
                                        Case "MODIFICADO POR EL AGENTE", "MODIFICADO"
                                            intAccion = 3
                                        Case "REJECTED", "RECHAZADO"
                                            intAccion = 4
                                        Case "UNDER INVESTIGATION", "BAJO REVISIÓN"
                                            intAccion = 5
                                        Case Else
                                            intAccion = 1
                                    End Select
                                    ' dblCash holds the refund number and is written to
                                    ' reemb_folio_bsplink.
                                    dblCash = Mid$(strHTML, InStr(1, strHTML, "REFUND NUMBER:") + 28, 10)
                                    ' InStr returns a position, and any non-zero position counts
                                    ' as True. The test therefore means only that the label
                                    ' appears somewhere in the page.
                                    If InStr(1, strHTML, "Date of Issue: ") Then
                                        ' Seven characters split 2-3-2 for CDate, so "05MAR14"
                                        ' becomes "05/MAR/14". Without "Date of Issue: " the date
                                        ' after "Date of Application: " is used.
                                        strFecha = Mid$(strHTML, InStr(1, strHTML, "Date of Issue: ") + 15, 7)
                                    Else
                                        ' "Date of Application: " is 21 characters and "Date of
                                        ' Issue: " is 15, so in both cases the seven date
                                        ' characters are read straight after the label.
                                        strFecha = Mid$(strHTML, InStr(1, strHTML, "Date of Application: ") + 21, 7)
                                    End If
                                    ' CDate reads the day, month abbreviation and year under the
                                    ' current culture's rules. Text it cannot read throws and ends
                                    ' the run in the Catch before anything is saved.
                                    Dim dtFechaEm As Date = CDate(Mid$(strFecha, 1, 2) & "/" & Mid$(strFecha, 3, 3) & "/" & Mid$(strFecha, 6, 2))
                                    ' A "D" right after "STAT:" marks the refund as DOM. Anything
                                    ' else, including an empty value, counts as INT.
                                    If Trim(Mid$(strHTML, InStr(1, strHTML, "STAT:") + 5, 2)) = "D" Then
                                        strDomInt = "DOM"
                                    Else
                                        strDomInt = "INT"
                                    End If
                                    ' strAgtCurcy, 3 characters starting 5 past "TO:", fills
                                    ' reemb_codigo. strAgtLoc, 8 characters starting 16 past
                                    ' "FROM:" with dashes removed, fills the iata column.
                                    strAgtCurcy = Mid$(strHTML, InStr(1, strHTML, "TO:") + 8, 3)
                                    ' The dashes are removed after the eight characters are cut,
                                    ' so "12-345-6" gives "123456", and the stored value can be
                                    ' shorter than eight.
                                    strAgtLoc = Replace(Mid$(strHTML, InStr(1, strHTML, "FROM:") + 21, 8), "-", "")
                                    ' The name starts 48 characters from the start of "PASSENGER
                                    ' NAME:", which is 15 characters long, and runs to the next
                                    ' "<". If no "<" follows, the next line's Mid throws and the
                                    ' run ends in the Catch.
                                    strContactName = Mid$(strHTML, InStr(1, strHTML, "PASSENGER NAME:") + 48)
                                    strContactName = Mid$(strContactName, 1, InStr(1, strContactName, "<") - 1)
                                    ' The reason is found by going 9 characters past the first ">"
                                    ' after the label, moving past the next ">", and reading up to
                                    ' the following "<".
                                    strRef = Mid$(strHTML, InStr(1, strHTML, "REASON FOR REFUND:") + 18)
                                    strRef = Mid$(strRef, InStr(1, strRef, ">") + 10)
                                    strRef = Mid$(strRef, InStr(1, strRef, ">") + 1)
                                    strRef = Mid$(strRef, 1, InStr(1, strRef, "<") - 1)
                                    ' strDoc starts right after the 21-character label and is
                                    ' narrowed further below. The ticket, the coupons and the
                                    ' original date are all searched forward from it.
                                    strDoc = Mid$(strHTML, InStr(1, strHTML, "DOCUMENTS For REFUND:") + 21)
                                    Dim dtFechaOrig As Date
                                    ' The first ticket under "DOCUMENTS For REFUND:" is 10
                                    ' characters after "<BIG>". If it is not numeric, dblBoletoOriginal
                                    ' stays 0 and dtFechaOrig keeps Date's default value, and the
                                    ' ticket row receives those.
                                    If IsNumeric(Mid$(strDoc, InStr(1, strDoc, "<BIG>") + 5, 10)) Then
                                        dblBoletoOriginal = Mid$(strDoc, InStr(1, strDoc, "<BIG>") + 5, 10)
                                        ' strDoc is moved past "<BIG>" only after the ticket has
                                        ' been read from it. The "<NOBR>" searches below therefore
                                        ' start at the ticket instead of at the label.
                                        strDoc = Mid$(strDoc, InStr(1, strDoc, "<BIG>") + 5)
                                        ' The coupons are the trimmed text after the first
                                        ' "<NOBR>" that follows the ticket, up to the next "<".
                                        ' The ticket insert later turns this text into four flags.
                                        strPaxCoupons = Mid$(strDoc, InStr(1, strDoc, "<NOBR>") + 6)
                                        strPaxCoupons = Trim(Mid$(strPaxCoupons, 1, InStr(1, strPaxCoupons, "<") - 1))
                                        ' The original issue date is found from the same "<NOBR>"
                                        ' point: it is the text after the next "middle>", up to
                                        ' "<", trimmed.
                                        strFecha = Mid$(strDoc, InStr(1, strDoc, "<NOBR>") + 6)
                                        strFecha = Mid$(strFecha, InStr(1, strFecha, "middle>") + 7)
                                        strFecha = Trim(Mid$(strFecha, 1, InStr(1, strFecha, "<") - 1))

                                        ' The six characters are reordered as positions 5-6, 3-4,
                                        ' 1-2 before CDate, so "140305" becomes "05/03/14".
                                        dtFechaOrig = CDate(Mid$(strFecha, 5, 2) & "/" & Mid$(strFecha, 3, 2) & "/" & Mid$(strFecha, 1, 2))
                                    End If

                                    ' Read as in the status update. A value above 0 also sets the
                                    ' reemb_pago_cash flag.
                                    strChgCurcy = Mid$(strHTML, InStr(1, strHTML, "Cash Amount:") + 22)
                                    If IsNumeric(Trim(Mid$(strChgCurcy, 1, InStr(1, strChgCurcy, "<") - 1))) Then
                                        dblChgAmount = Trim(Mid$(strChgCurcy, 1, InStr(1, strChgCurcy, "<") - 1))
                                    Else
                                        dblChgAmount = 0
                                    End If
                                    ' Same card reading as in the status update: strAcCardType is
                                    ' the code, strNumTarjetaReemb the card number and intAcNetRem the
                                    ' card amount. An amount above 0 sets reemb_pago_tc.
                                    If InStr(1, Mid$(strHTML, InStr(1, strHTML, "Card Type") + 106, 2), "AX") > 0 Or InStr(1, Mid$(strHTML, InStr(1, strHTML, "Card Type") + 106, 2), "CA") > 0 Or InStr(1, Mid$(strHTML, InStr(1, strHTML, "Card Type") + 106, 2), "VI") > 0 Or InStr(1, Mid$(strHTML, InStr(1, strHTML, "Card Type") + 106, 2), "TP") > 0 Or InStr(1, Mid$(strHTML, InStr(1, strHTML, "Card Type") + 106, 2), "DC") > 0 Then
                                        strAcCardType = Mid$(strHTML, InStr(1, strHTML, "Card Type") + 106, 2)
                                        strNumTarjetaReemb = Mid$(strHTML, InStr(1, strHTML, "Card Type") + 106)
                                        strNumTarjetaReemb = Mid$(strNumTarjetaReemb, 14)
                                        ' This is taken from strNumTarjetaReemb after its first
                                        ' shift and before the next line cuts it down to the card
                                        ' number, as in the status update. The "<TD>" search needs
                                        ' the longer text.
                                        strAcCardNum = Mid$(strNumTarjetaReemb, 14)
                                        strNumTarjetaReemb = Trim(Mid$(strNumTarjetaReemb, 1, InStr(1, strNumTarjetaReemb, "<") - 1))
                                        strAcCardNum = Mid$(strAcCardNum, InStr(1, strAcCardNum, "<TD>") + 4)
                                        strAcCardNum = Mid$(strAcCardNum, InStr(1, strAcCardNum, "<TD>") + 4)
                                        If IsNumeric(Trim(Mid$(strAcCardNum, 1, InStr(1, strAcCardNum, "<") - 1))) Then
                                            intAcNetRem = Trim(Mid$(strAcCardNum, 1, InStr(1, strAcCardNum, "<") - 1))
                                        Else
                                            intAcNetRem = 0
                                        End If
                                    End If
                                    ' Fare, used fare, commission, penalty and refund are read
                                    ' with the same labels and offsets as the status update, into
                                    ' this branch's own variables.
                                    strTfCurcy = Mid$(strHTML, InStr(1, strHTML, "GROSS FARE") + 10)
                                    strTfCurcy = Mid$(strTfCurcy, InStr(1, strTfCurcy, "class=money>") + 12)
                                    If IsNumeric(Trim(Mid$(strTfCurcy, 1, InStr(1, strTfCurcy, "<") - 1))) Then
                                        dblTfFare = Trim(Mid$(strTfCurcy, 1, InStr(1, strTfCurcy, "<") - 1))
                                    Else
                                        dblTfFare = 0
                                    End If
                                    strLessTfUsedCurcy = Mid$(strHTML, InStr(1, strHTML, "Less Gross Fare Used") + 20)
                                    strLessTfUsedCurcy = Mid$(strLessTfUsedCurcy, InStr(1, strLessTfUsedCurcy, "class=money>") + 12)
                                    If IsNumeric(Trim(Mid$(strLessTfUsedCurcy, 1, InStr(1, strLessTfUsedCurcy, "<") - 1))) Then
                                        dblLessTfUsedAmount = Trim(Mid$(strLessTfUsedCurcy, 1, InStr(1, strLessTfUsedCurcy, "<") - 1))
                                    Else
                                        dblLessTfUsedAmount = 0
                                    End If
                                    strComms = Mid$(strHTML, InStr(1, strHTML, "Commission") + 10)
                                    strComms = Mid$(strComms, InStr(1, strComms, "class=money>") + 12)
                                    If IsNumeric(Trim(Mid$(strComms, 1, InStr(1, strComms, "<") - 1))) Then
                                        dblComms = Trim(Mid$(strComms, 1, InStr(1, strComms, "<") - 1))
                                    Else
                                        dblComms = 0
                                    End If
                                    ' The penalty is read into dblTaxAmounts, which fills
                                    ' reemb_penalidad.
                                    strPenalty = Mid$(strHTML, InStr(1, strHTML, "Cancellation Penalty") + 10)
                                    strPenalty = Mid$(strPenalty, InStr(1, strPenalty, "class=money>") + 12)
                                    If IsNumeric(Trim(Mid$(strPenalty, 1, InStr(1, strPenalty, "<") - 1))) Then
                                        dblTaxAmounts = Trim(Mid$(strPenalty, 1, InStr(1, strPenalty, "<") - 1))
                                    Else
                                        dblTaxAmounts = 0
                                    End If
                                    strRefund = Mid$(strHTML, InStr(1, strHTML, "REFUND TO PASSENGER") + 10)
                                    strRefund = Mid$(strRefund, InStr(1, strRefund, "class=money>") + 12)
                                    If IsNumeric(Trim(Mid$(strRefund, 1, InStr(1, strRefund, "<") - 1))) Then
                                        intPaxNetRem = Trim(Mid$(strRefund, 1, InStr(1, strRefund, "<") - 1))
                                    Else
                                        intPaxNetRem = 0
                                    End If
                                    ' dblImpuestosReemb uses the same tax formula as the status update
                                    ' and fills reemb_impuestos.
                                    dblImpuestosReemb = Math.Round(((intPaxNetRem + dblTaxAmounts) - (dblTfFare - dblLessTfUsedAmount)), 2)
                                    If intAccion <> 4 Then
                                        ' The period comes from the same tblx row 4, cell 0 as in
                                        ' the status update. A rejected refund again skips this
                                        ' read, which leaves strCadTarifa empty.
                                        Dim arryHTMLElem As HtmlElement = arryFr.Document.GetElementById("tblx")
                                        Dim arryHTMLTble As mshtml.IHTMLTable = arryHTMLElem.DomElement
                                        For Each arryHTMLRow As mshtml.IHTMLTableRow In arryHTMLTble.rows
                                            If arryHTMLRow.rowIndex = 4 Then
                                                For Each arryHTMLCell As mshtml.IHTMLTableCell In arryHTMLRow.cells
                                                    Dim arryTCell As mshtml.HTMLTableCell = arryHTMLCell
                                                    Select Case arryTCell.cellIndex
                                                        Case 0
                                                            strCadTarifa = Mid$(Trim(arryTCell.outerText), Len(Trim(arryTCell.outerText)) - 7, 8)
                                                    End Select
                                                Next
                                            End If
                                        Next
                                    End If
                                    ' Without a connection nothing is saved. The GoBack is inside
                                    ' this block, so unlike the status update the run halts here.
                                    Dim dbl As SqlConnection = DbConn()
                                    If Not dbl Is Nothing Then
                                        ' dblReemId starts at 0 and is set only by the id query
                                        ' below. The ticket insert and the back-office update
                                        ' further down also read it.
                                        Dim dblReemId As Double
                                        Dim cmd As New SqlCommand
                                        cmd.Connection = dbl
                                        ' The count by folio keeps a refund from being inserted
                                        ' twice. When a row with this folio already exists, the
                                        ' whole insert block below is skipped.
                                        Dim strQry As String = "SELECT COUNT(*) "
                                        strQry &= "FROM "
                                        strQry &= "tsr_reembolso "
                                        strQry &= "WHERE "
                                        strQry &= "reemb_folio_bsplink = @folio "
                                        cmd.Parameters.AddWithValue("@folio", dblFolioConsultado)
                                        cmd.CommandText = strQry
                                        If CInt(cmd.ExecuteScalar) = 0 Then
                                            ' The new id is one above the current maximum, or 1
                                            ' when the table is empty.
                                            strQry = "SELECT ISNULL(MAX(reemb_id), 0) + 1 FROM tsr_reembolso"
                                            cmd.CommandText = strQry
                                            Try
                                                ' dblReemId becomes the key of both the refund row
                                                ' and its ticket row. It is also the key of the
                                                ' back-office update that follows the inserts.
                                                dblReemId = cmd.ExecuteScalar
                                            Catch exp As Exception
                                                dbl.Close()
                                                MessageBox.Show("Ocurrió el siguiente error al guardar el reembolso '" & dblFolioConsultado & "': '" & exp.Message & "'.", "ERROR", MessageBoxButtons.OK, MessageBoxIcon.Error)
                                                ' A failed id read ends the refund run with its
                                                ' state reset as at a normal end. intNumMsg and
                                                ' bMensaje are not set, so no completion message is
                                                ' raised.
                                                tssDetener.Visible = False
                                                tsbDetener.Visible = False
                                                bActMsg = False
                                                strMsgAct = ""
                                                bReembolsosDisp = False
                                                bNoNavegar = False
                                                bNavegando = False
                                                strFoliosConsultados = ""
                                                intPagina = 1
                                                intPaginas = 1
                                                Exit Sub
                                            End Try
                                            ' Values follow this column order. The second card is
                                            ' always empty and reemb_tipo is always 'T'.
                                            ' reemb_id_cliente and reemb_solicita start empty and
                                            ' are filled from the back office further on.
                                            strQry = "INSERT INTO bsp.dbo.tsr_reembolso"
                                            strQry &= "(reemb_id "
                                            strQry &= ",iata "
                                            strQry &= ",reemb_fecha_emision "
                                            strQry &= ",reemb_folio_bsplink "
                                            strQry &= ",reemb_domint "
                                            strQry &= ",reemb_codigo "
                                            strQry &= ",reemb_id_cliente "
                                            strQry &= ",reemb_pasajero"
                                            strQry &= ",reemb_descripcion_razon "
                                            strQry &= ",reemb_solicita "
                                            strQry &= ",reemb_periodo "
                                            strQry &= ",reemb_pago_cash "
                                            strQry &= ",reemb_monto_cash "
                                            strQry &= ",reemb_pago_tc "
                                            strQry &= ",reemb_tipo_tc_uno "
                                            strQry &= ",reemb_numero_tc_uno "
                                            strQry &= ",reemb_monto_tc_uno "
                                            strQry &= ",reemb_tipo_tc_dos "
                                            strQry &= ",reemb_numero_tc_dos "
                                            strQry &= ",reemb_monto_tc_dos "
                                            strQry &= ",reemb_tipo "
                                            strQry &= ",reemb_tarifa "
                                            strQry &= ",reemb_tarifa_usada "
                                            strQry &= ",reemb_pct_comision "
                                            strQry &= ",reemb_comision "
                                            strQry &= ",reemb_impuestos "
                                            strQry &= ",reemb_penalidad "
                                            strQry &= ",reemb_estatus) "
                                            strQry &= "VALUES("
                                            ' The new key is written into the SQL text as a
                                            ' number. The same value is repeated in the ticket
                                            ' insert so that the two rows stay linked.
                                            strQry &= dblReemId & ", "
                                            strQry &= "@iata, "
                                            ' @iata and the other named values are bound by name.
                                            ' The order of the AddWithValue calls therefore does
                                            ' not have to follow the order of the placeholders in
                                            ' the SQL text.
                                            cmd.Parameters.AddWithValue("@iata", strAgtLoc)
                                            If IsDate(dtFechaEm) Then
                                                ' The date is written as an unseparated yyyyMMdd
                                                ' literal, a form SQL Server reads the same way
                                                ' under any language or date-format setting.
                                                strQry &= "'" & Format(dtFechaEm, "yyyyMMdd") & "', "
                                            Else
                                                strQry &= "'" & Format(Now, "yyyyMMdd") & "', "
                                            End If
                                            strQry &= dblCash & ", "
                                            strQry &= "'" & strDomInt & "', "
                                            strQry &= "@codigo, "
                                            cmd.Parameters.AddWithValue("@codigo", strAgtCurcy)
                                            strQry &= "'', "
                                            strQry &= "@pasajero, "
                                            cmd.Parameters.AddWithValue("@pasajero", strContactName)
                                            strQry &= "@razon, "
                                            cmd.Parameters.AddWithValue("@razon", strRef)
                                            strQry &= "'', "
                                            strQry &= "@periodo, "
                                            cmd.Parameters.AddWithValue("@periodo", Trim(strCadTarifa))
                                            If dblChgAmount > 0 Then
                                                strQry &= "1, "
                                            Else
                                                strQry &= "0, "
                                            End If
                                            strQry &= dblChgAmount & ", "
                                            If intAcNetRem > 0 Then
                                                strQry &= "1, "
                                            Else
                                                strQry &= "0, "
                                            End If
                                            ' The card type and number are bound as parameters
                                            ' only when they were read. Otherwise an empty literal
                                            ' is written and no parameter is added for that
                                            ' column.
                                            If Len(strAcCardType) > 0 Then
                                                strQry &= "@tipo_tc_uno, "
                                                cmd.Parameters.AddWithValue("@tipo_tc_uno", strAcCardType)
                                            Else
                                                strQry &= "'', "
                                            End If
                                            If Len(strNumTarjetaReemb) > 0 Then
                                                strQry &= "@numero_tc_uno, "
                                                cmd.Parameters.AddWithValue("@numero_tc_uno", strNumTarjetaReemb)
                                            Else
                                                strQry &= "'', "
                                            End If
                                            ' intAcNetRem, the card amount, fills
                                            ' reemb_monto_tc_uno. With no card it stays 0, and
                                            ' reemb_pago_tc was written as 0 just before.
                                            strQry &= intAcNetRem & ", "
                                            strQry &= "'', "
                                            strQry &= "'', "
                                            strQry &= "0, "
                                            strQry &= "'T', "
                                            strQry &= dblTfFare & ", "
                                            strQry &= dblLessTfUsedAmount & ", "
                                            If dblComms > 0 And (dblTfFare - dblLessTfUsedAmount) <> 0 Then
                                                strQry &= (dblComms / (dblTfFare - dblLessTfUsedAmount) * 100) & ", "
                                            Else
                                                strQry &= "0, "
                                            End If
                                            ' The commission is written unrounded here, while the
                                            ' status update rounds it to two places. The same
                                            ' refund can therefore show different precision
                                            ' depending on which run wrote it last.
                                            strQry &= dblComms & ", "
                                            strQry &= dblImpuestosReemb & ", "
                                            strQry &= dblTaxAmounts & ", "
                                            ' intAccion closes the value list as reemb_estatus. It
                                            ' is the same 1 to 5 code the status update writes.
                                            strQry &= intAccion & ")"
                                            cmd.CommandText = strQry
                                            Try
                                                ' ExecuteScalar runs the insert and its result is
                                                ' discarded. Only an exception is treated as a
                                                ' failure.
                                                cmd.ExecuteScalar()
                                            Catch exp As Exception
                                                dbl.Close()
                                                MessageBox.Show("Ocurrió el siguiente error al guardar el reembolso '" & dblFolioConsultado & "': '" & exp.Message & "'.", "ERROR", MessageBoxButtons.OK, MessageBoxIcon.Error)
                                                ' As with a failed id read, the run ends without a
                                                ' completion message. The refund row was not
                                                ' written, so no ticket row is attempted.
                                                tssDetener.Visible = False
                                                tsbDetener.Visible = False
                                                bActMsg = False
                                                strMsgAct = ""
                                                bReembolsosDisp = False
                                                bNoNavegar = False
                                                bNavegando = False
                                                strFoliosConsultados = ""
                                                intPagina = 1
                                                intPaginas = 1
                                                Exit Sub
                                            End Try
                                            ' The ticket row reuses dblReemId as its key and the
                                            ' same iata value. It is written only after the refund
                                            ' row insert has succeeded.
                                            strQry = "INSERT INTO bsp.dbo.tsr_reembolso_boleto"
                                            strQry &= "(reemb_id"
                                            strQry &= ",iata "
                                            strQry &= ",reembol_boleto "
                                            strQry &= ",reembol_tipo_boleto "
                                            strQry &= ",reembol_cuno "
                                            strQry &= ",reembol_cdos "
                                            strQry &= ",reembol_ctres "
                                            strQry &= ",reembol_ccuatro "
                                            strQry &= ",reembol_fecha_emision "
                                            strQry &= ",reembol_tipdoc_id "
                                            strQry &= ",reembol_doc_folio) "
                                            strQry &= "VALUES("
                                            strQry &= dblReemId & ", "
                                            strQry &= "@iata, "
                                            ' Parameters are cleared before @iata is added again,
                                            ' because the same name twice in one command would be
                                            ' rejected.
                                            cmd.Parameters.Clear()
                                            cmd.Parameters.AddWithValue("@iata", strAgtLoc)
                                            strQry &= dblBoletoOriginal & ", "
                                            strQry &= "'B', "
                                            ' One flag per coupon 1 to 4, set when that digit
                                            ' appears anywhere in the coupon text: "12" gives 1,
                                            ' 1, 0, 0.
                                            If InStr(1, strPaxCoupons, "1") Then strQry &= "1, " Else strQry &= "0, "
                                            If InStr(1, strPaxCoupons, "2") Then strQry &= "1, " Else strQry &= "0, "
                                            If InStr(1, strPaxCoupons, "3") Then strQry &= "1, " Else strQry &= "0, "
                                            If InStr(1, strPaxCoupons, "4") Then strQry &= "1, " Else strQry &= "0, "
                                            ' When the ticket was not numeric, dtFechaOrig keeps
                                            ' Date's default value and is written here as
                                            ' "00010101".
                                            strQry &= "'" & Format(dtFechaOrig, "yyyyMMdd") & "', "
                                            strQry &= "'', "
                                            strQry &= "0)"
                                            cmd.CommandText = strQry
                                            Try
                                                cmd.ExecuteScalar()
                                            Catch exp As Exception
                                                dbl.Close()
                                                ' A failed ticket insert leaves the refund row
                                                ' stored without its ticket. The run then ends
                                                ' without a completion message, and the back-office
                                                ' lookup is skipped.
                                                MessageBox.Show("Ocurrió el siguiente error al guardar el boleto del reembolso '" & dblFolioConsultado & "': '" & exp.Message & "'.", "ERROR", MessageBoxButtons.OK, MessageBoxIcon.Error)
                                                tssDetener.Visible = False
                                                tsbDetener.Visible = False
                                                bActMsg = False
                                                strMsgAct = ""
                                                bReembolsosDisp = False
                                                bNoNavegar = False
                                                bNavegando = False
                                                strFoliosConsultados = ""
                                                intPagina = 1
                                                intPaginas = 1
                                                Exit Sub
                                            End Try

                                        End If
                                        ' bAnt chooses the back-office source for customer data: a
                                        ' SQL Server database or an ODBC source. Both look the
                                        ' ticket up among documents with status 1.
                                        If bAnt Then
                                            ' If the back-office connection is not opened, the
                                            ' customer fields stay empty and the run goes on.
                                            Dim dbb As SqlConnection = DbAntBOF()
                                            If Not dbb Is Nothing Then
                                                Dim cmdd As New SqlCommand
                                                cmdd.Connection = dbb
                                                ' The lookup takes the reservation key of documents
                                                ' with doc_estatus 1 whose service line carries this
                                                ' ticket number. The number is written into the SQL
                                                ' text directly.
                                                strQry = "SELECT DISTINCT "
                                                strQry &= "a.cte_clave_reservacion "
                                                strQry &= "FROM "
                                                strQry &= "documento a, "
                                                strQry &= "documento_servicio b "
                                                strQry &= "WHERE "
                                                strQry &= "b.tipdoc_id = a.tipdoc_id AND "
                                                strQry &= "b.doc_folio = a.doc_folio AND "
                                                strQry &= "b.suc_id = a.suc_id AND "
                                                strQry &= "a.doc_estatus = 1 AND "
                                                strQry &= "b.fv_numero = " & dblBoletoOriginal
                                                cmdd.CommandText = strQry
                                                ' ExecuteScalar returns the first column of the
                                                ' first row. With no match the result is an empty
                                                ' string; with several matches only the first is
                                                ' used.
                                                Dim strIdCliente As String = CStr(cmdd.ExecuteScalar) & ""
                                                strQry = "SELECT DISTINCT "
                                                strQry &= "c.con_nombre "
                                                strQry &= "FROM "
                                                strQry &= "documento a, "
                                                strQry &= "documento_servicio b, "
                                                strQry &= "contacto c "
                                                strQry &= "WHERE "
                                                strQry &= "b.tipdoc_id = a.tipdoc_id AND "
                                                strQry &= "b.doc_folio = a.doc_folio AND "
                                                strQry &= "b.suc_id = a.suc_id AND "
                                                strQry &= "a.con_id_titular = c.con_id AND "
                                                strQry &= "a.doc_estatus = 1 AND "
                                                strQry &= "b.fv_numero = " & dblBoletoOriginal
                                                cmdd.CommandText = strQry
                                                ' The second lookup joins in the document's holder
                                                ' contact and returns its con_nombre, which fills
                                                ' reemb_solicita.
                                                Dim strSolicita As String = CStr(cmdd.ExecuteScalar) & ""
                                                ' The update runs on the main connection through
                                                ' cmd, not on the back-office connection. Its errors
                                                ' are ignored, so the refund is kept even without
                                                ' customer data.
                                                strQry = "UPDATE tsr_reembolso "
                                                strQry &= "SET "
                                                strQry &= "reemb_id_cliente = @id_cliente, "
                                                strQry &= "reemb_solicita = @solicita "
                                                strQry &= "WHERE "
                                                strQry &= "reemb_id = '" & dblReemId & "'"
                                                ' The parameters of the earlier inserts are dropped,
                                                ' so this command carries only @id_cliente and
                                                ' @solicita.
                                                cmd.Parameters.Clear()
                                                cmd.Parameters.AddWithValue("@id_cliente", strIdCliente)
                                                cmd.Parameters.AddWithValue("@solicita", strSolicita)
                                                cmd.CommandText = strQry
                                                Try
                                                    cmd.ExecuteScalar()
                                                Catch exp As Exception

                                                End Try

                                                ' The back-office connection is closed here. cmd
                                                ' keeps using the main connection, which is closed
                                                ' only after this whole block.
                                                dbb.Close()
                                            End If
                                        Else
                                            ' ODBC source: id_cliente fills reemb_id_cliente and
                                            ' id_vendedor_tit fills reemb_solicita.
                                            Dim odbciw As OdbcConnection = DbIW()
                                            If Not odbciw Is Nothing Then
                                                Dim odbciwcmd As New OdbcCommand
                                                odbciwcmd.Connection = odbciw
                                                strQry = "SELECT DISTINCT "
                                                strQry &= "a.id_cliente "
                                                strQry &= "FROM "
                                                strQry &= "dba.datos_factura a, "
                                                strQry &= "dba.detalle_factura b "
                                                strQry &= "WHERE "
                                                strQry &= "b.id_serie = a.id_serie AND "
                                                strQry &= "b.fac_numero = a.fac_numero AND "
                                                strQry &= "b.id_sucursal = a.id_sucursal AND "
                                                strQry &= "a.id_stat = 1 AND "
                                                ' The ODBC lookup matches invoices with id_stat 1
                                                ' whose detail line carries this ticket number. The
                                                ' first id_cliente returned is the one used.
                                                strQry &= "b.numero_bol = " & dblBoletoOriginal
                                                odbciwcmd.CommandText = strQry
                                                Dim strIdCliente As String = CStr(odbciwcmd.ExecuteScalar) & ""
                                                strQry = "SELECT DISTINCT "
                                                strQry &= "a.id_vendedor_tit "
                                                strQry &= "FROM "
                                                strQry &= "dba.datos_factura a, "
                                                strQry &= "dba.detalle_factura b "
                                                strQry &= "WHERE "
                                                strQry &= "b.id_serie = a.id_serie AND "
                                                strQry &= "b.fac_numero = a.fac_numero AND "
                                                strQry &= "b.id_sucursal = a.id_sucursal AND "
                                                strQry &= "a.id_stat = 1 AND "
                                                strQry &= "b.numero_bol = " & dblBoletoOriginal
                                                odbciwcmd.CommandText = strQry
                                                ' id_vendedor_tit is read under the same invoice
                                                ' filter, and it fills reemb_solicita.
                                                Dim strSolicita As String = CStr(odbciwcmd.ExecuteScalar) & ""

                                                strQry = "UPDATE tsr_reembolso "
                                                strQry &= "SET "
                                                strQry &= "reemb_id_cliente = @id_cliente, "
                                                strQry &= "reemb_solicita = @solicita "
                                                strQry &= "WHERE "
                                                strQry &= "reemb_id = '" & dblReemId & "'"
                                                cmd.Parameters.Clear()
                                                cmd.Parameters.AddWithValue("@id_cliente", strIdCliente)
                                                cmd.Parameters.AddWithValue("@solicita", strSolicita)
                                                cmd.CommandText = strQry
                                                Try
                                                    cmd.ExecuteScalar()
                                                Catch exp As Exception

                                                End Try
                                                ' The ODBC connection is closed before the main one.
                                                ' Its update of the refund row went through cmd on
                                                ' the main connection.
                                                odbciw.Close()
                                            End If
                                        End If
                                        ' The main connection is closed only after the back-office
                                        ' step. GoBack then continues the walk as in the status
                                        ' update.
                                        dbl.Close()
                                        bNoNavegar = False
                                        wbBSPLink.GoBack()
                                    End If
                                End If
                            End If
                        ElseIf e.Url.AbsoluteUri = "https://www.bsplink.iata.org/bsplink14/Comun/message.asp" Then
                            bNoNavegar = False
                            wbBSPLink.GoBack()
                        End If
                    Case 2
                        ' ADM detail. The URL may end in either the numeric folio or the text
                        ' folio.
                        If e.Url.AbsoluteUri = "https://www.bsplink.iata.org/bsplink14/acdm/acdm_detail.asp?doc=" & dblFolioConsultado Or e.Url.AbsoluteUri = "https://www.bsplink.iata.org/bsplink14/acdm/acdm_detail.asp?doc=" & strFolioConsultado Then
                            ' The ADM detail is read through tables found by id in the principal
                            ' frame: t_memo_n, t_memo_date, t_agente_period, t_reason_for_memo,
                            ' t_calculations and the td_docip cells.
                            Dim arryFr As HtmlWindow = wbBSPLink.Document.Window.Frames("principal")
                            Dim strHTML As String = arryFr.Document.Body.OuterHtml
                            If bAdmDisp Then
                                ' The locals keep the refund branch's names but hold other fields,
                                ' as the insert shows. strStat is the code, dblTfFare the memo
                                ' number, strDomInt the iata value, strAgtNum the passenger,
                                ' strAgtCurcy the status, and strDomIntReemb is DOM or INT.
                                Dim strAgtCurcy As String = ""
                                Dim dblTfFare As Double = 0
                                Dim strPeriodo As String = ""
                                Dim strStat As String = ""
                                Dim strDomIntReemb As String = ""
                                Dim strDomInt As String = ""
                                Dim strAgtNum As String = ""
                                Dim strRef As String = ""
                                Dim dblTarifaLa As Double = 0
                                Dim dblImpuestosLa As Double = 0
                                Dim dblComisionLa As Double = 0
                                Dim dblIvaComisionLa As Double = 0
                                Dim dblTotalLa As Double = 0
                                Dim dblTarifaAg As Double = 0
                                Dim dblImpuestosAg As Double = 0
                                Dim dblComisionAg As Double = 0
                                Dim dblIvaComisionAg As Double = 0
                                Dim dblTotalAg As Double = 0
                                ' dtFechaEm and dtFechaApl start at Date's default value. Only
                                ' cell text that IsDate accepts replaces them.
                                Dim dtFechaEm As Date
                                Dim dtFechaApl As Date
                                ' dtDocumentos collects the ticket numbers of this memo only, so
                                ' it is cleared first.
                                dtDocumentos.Rows.Clear()
                                '' INICIO - Lectura de cabecera de ADM's
                                '' INICIO - Lectura del tipo de doc.
                                Dim elem As HtmlElement = arryFr.Document.GetElementById("t_memo_n")
                                ' t_memo_n: cell 1 gives three characters stored in adm_codigo.
                                ' Cell 5 gives the number written to adm_folio_bsplink, or 0 if it
                                ' is not numeric.
                                Dim tble As mshtml.IHTMLTable = elem.DomElement
                                ' Every row of t_memo_n is visited. If more than one row has a
                                ' cell 1 or a cell 5, the values from the last such row are the
                                ' ones kept.
                                For Each rw As mshtml.IHTMLTableRow In tble.rows
                                    For Each cell As mshtml.IHTMLTableCell In rw.cells
                                        Dim arryTCell As mshtml.HTMLTableCell = cell
                                        Select Case arryTCell.cellIndex
                                            Case 1
                                                ' The code is the first three characters of cell 1's
                                                ' markup, taken as it is. Any markup at the start of
                                                ' the cell would end up in the code.
                                                strStat = Mid$(arryTCell.innerHTML, 1, 3)
                                            Case 5
                                                If IsNumeric(arryTCell.innerHTML) Then
                                                    dblTfFare = arryTCell.innerHTML
                                                Else
                                                    dblTfFare = 0
                                                End If
                                        End Select
                                    Next
                                Next
                                '' FIN - Lectura del tipo de doc.
                                '' Inicio - Lectura de fecha de emisión
                                elem = arryFr.Document.GetElementById("t_memo_date")
                                ' If the issue date cell is not a date, dtFechaEm keeps Date's
                                ' default value and is written as "00010101".
                                tble = elem.DomElement
                                For Each rw As mshtml.IHTMLTableRow In tble.rows
                                    For Each cell As mshtml.IHTMLTableCell In rw.cells
                                        Dim arryTCell As mshtml.HTMLTableCell = cell
                                        Select Case arryTCell.cellIndex
                                            Case 1
                                                If IsDate(arryTCell.innerHTML) Then
                                                    ' The cell text is converted to Date by implicit
                                                    ' conversion, after IsDate has accepted it under the
                                                    ' same culture rules.
                                                    dtFechaEm = arryTCell.innerHTML
                                                End If
                                        End Select
                                    Next
                                Next
                                '' Fin - Lectura de fecha de emisión
                                '' inicio - lectura de fechas de captura y vigencia
                                elem = arryFr.Document.GetElementById("t_agente_period")
                                tble = elem.DomElement
                                For Each rw As mshtml.IHTMLTableRow In tble.rows
                                    For Each cell As mshtml.IHTMLTableCell In rw.cells
                                        Dim arryTCell As mshtml.HTMLTableCell = cell
                                        ' t_agente_period is read by row: row 0 gives the value
                                        ' stored in the iata column, row 8 the application date,
                                        ' row 9 the period, row 10 the value for adm_pasajero and
                                        ' row 11 the portal status.
                                        Select Case rw.rowIndex
                                            Case 0
                                                Select Case arryTCell.cellIndex
                                                    Case 1
                                                        ' Eight characters right after "<TD noWrap>" inside
                                                        ' the cell, with dashes removed.
                                                        strDomInt = Replace(Mid$(arryTCell.innerHTML, InStr(1, arryTCell.innerHTML, "<TD noWrap>") + 11, 8), "-", "")
                                                End Select
                                            Case 8
                                                Select Case arryTCell.cellIndex
                                                    Case 1
                                                        If IsDate(arryTCell.innerHTML) Then
                                                            dtFechaApl = arryTCell.innerHTML
                                                        End If
                                                End Select
                                            Case 9
                                                Select Case arryTCell.cellIndex
                                                    Case 1
                                                        ' The period is kept as raw markup here. It is
                                                        ' trimmed only when it is bound to @periodo at the
                                                        ' insert.
                                                        strPeriodo = arryTCell.innerHTML
                                                End Select
                                            Case 10
                                                Select Case arryTCell.cellIndex
                                                    Case 1
                                                        strAgtNum = Replace(arryTCell.innerHTML, "&nbsp;", "")
                                                End Select
                                            Case 11
                                                Select Case arryTCell.cellIndex
                                                    Case 1
                                                        ' Upper-cased so the status mapping at the insert
                                                        ' compares against its upper-case literals.
                                                        strAgtCurcy = UCase(arryTCell.innerHTML)
                                                End Select
                                        End Select
                                    Next
                                Next
                                '' fin - lectura de fechas de captura y vigencia
                                '' Inicio - lectura de razón de la nota
                                elem = arryFr.Document.GetElementById("t_reason_for_memo")
                                tble = elem.DomElement
                                For Each rw As mshtml.IHTMLTableRow In tble.rows
                                    For Each cell As mshtml.IHTMLTableCell In rw.cells
                                        Dim arryTCell As mshtml.HTMLTableCell = cell
                                        ' Text starting 3 characters past "cols=45>" up to
                                        ' "</TEXTAREA>", with "&nbsp;" removed and "<BR>" turned
                                        ' into spaces. Each cell overwrites strRef, so the last
                                        ' cell's text is kept.
                                        strRef = Replace(Replace(Mid$(arryTCell.innerHTML, InStr(1, arryTCell.innerHTML, "cols=45>") + 11), "&nbsp;", ""), "<BR>", " ")
                                        ' The text up to "</TEXTAREA>" is kept. A cell without
                                        ' that tag makes the length -1, so Mid throws and the run
                                        ' ends in the Catch. Every cell of the table goes through
                                        ' these two lines, so each one must carry the tag.
                                        strRef = Trim(Mid$(strRef, 1, InStr(1, strRef, "</TEXTAREA>") - 1))
                                    Next
                                Next
                                '' Fin - lectura de razón de la nota
                                '' Inicio - lectura de respuesta del movimiento
                                elem = arryFr.Document.GetElementById("t_reason_for_issue")
                                tble = elem.DomElement
                                For Each rw As mshtml.IHTMLTableRow In tble.rows
                                    For Each cell As mshtml.IHTMLTableCell In rw.cells
                                        Dim arryTCell As mshtml.HTMLTableCell = cell
                                        Select Case arryTCell.cellIndex
                                            Case 1

                                        End Select
                                    Next
                                Next
                                ' Up to ten ticket cells, td_docip1 to td_docip10, are read,
                                ' stopping at the first one missing. The ticket is characters 4 to
                                ' 13 of the cell text; a non-numeric value makes CDbl throw and
                                ' ends the run through the outer Catch.
                                For i As Integer = 1 To 10
                                    ' The ids run td_docip1, td_docip2 and so on. A gap ends the
                                    ' reading, so td_docip3 is ignored when td_docip2 is missing.
                                    elem = arryFr.Document.GetElementById("td_docip" & i)
                                    If Not elem Is Nothing Then
                                        Dim arryTCell As mshtml.HTMLTableCell = elem.DomElement
                                        Dim rowNuevo As DataRow
                                        ' NewRow takes the columns of dtDocumentos, which must
                                        ' already define numdocto for the next line to succeed.
                                        rowNuevo = dtDocumentos.NewRow
                                        ' For a cell text of "xxx1234567890", positions 4 to 13
                                        ' give 1234567890. A shorter text gives fewer digits, and
                                        ' a text with no number there makes CDbl throw.
                                        rowNuevo("numdocto") = CDbl(Mid$(arryTCell.innerText, 4, 10))
                                        dtDocumentos.Rows.Add(rowNuevo)

                                    Else
                                        Exit For
                                    End If
                                Next
                                '' Fin - lectura de respuesta del movimiento

                                '' INICIO - Lectura de datos de importes
                                elem = arryFr.Document.GetElementById("t_calculations")
                                tble = elem.DomElement
                                ' Row 0, cell 2 containing "D" gives DOM, otherwise INT. Row 2
                                ' fills the La amounts and row 3 the Ag amounts, by cell: 1 fare,
                                ' 2 taxes, 3 commission, 4 IvaComision, 6 total. Non-numeric cells
                                ' count as 0.
                                For Each rw As mshtml.IHTMLTableRow In tble.rows
                                    For Each cell As mshtml.IHTMLTableCell In rw.cells
                                        Dim arryTCell As mshtml.HTMLTableCell = cell
                                        Select Case rw.rowIndex
                                            Case 0
                                                Select Case arryTCell.cellIndex
                                                    Case 2
                                                        ' InStr is called with two arguments, so it searches
                                                        ' from the first character. Any "D" in the cell text
                                                        ' selects DOM.
                                                        If InStr(arryTCell.outerText, "D") > 0 Then
                                                            strDomIntReemb = "DOM"
                                                        Else
                                                            strDomIntReemb = "INT"
                                                        End If
                                                End Select
                                            Case 2
                                                Select Case arryTCell.cellIndex
                                                    Case 1
                                                        ' innerHTML is tested as it is, so a cell holding
                                                        ' markup or "&nbsp;" around the amount fails
                                                        ' IsNumeric and counts as 0.
                                                        If IsNumeric(arryTCell.innerHTML) Then
                                                            dblTarifaLa = arryTCell.innerHTML
                                                        Else
                                                            dblTarifaLa = 0
                                                        End If
                                                    Case 2
                                                        If IsNumeric(arryTCell.innerHTML) Then
                                                            dblImpuestosLa = arryTCell.innerHTML
                                                        Else
                                                            dblImpuestosLa = 0
                                                        End If
                                                    Case 3
                                                        If IsNumeric(arryTCell.innerHTML) Then
                                                            dblComisionLa = arryTCell.innerHTML
                                                        Else
                                                            dblComisionLa = 0
                                                        End If
                                                    Case 4
                                                        If IsNumeric(arryTCell.innerHTML) Then
                                                            dblIvaComisionLa = arryTCell.innerHTML
                                                        Else
                                                            dblIvaComisionLa = 0
                                                        End If
                                                    Case 6
                                                        If IsNumeric(arryTCell.innerHTML) Then
                                                            dblTotalLa = arryTCell.innerHTML
                                                        Else
                                                            dblTotalLa = 0
                                                        End If
                                                End Select
                                            Case 3
                                                Select Case arryTCell.cellIndex
                                                    Case 1
                                                        If IsNumeric(arryTCell.innerHTML) Then
                                                            dblTarifaAg = arryTCell.innerHTML
                                                        Else
                                                            dblTarifaAg = 0
                                                        End If
                                                    Case 2
                                                        If IsNumeric(arryTCell.innerHTML) Then
                                                            dblImpuestosAg = arryTCell.innerHTML
                                                        Else
                                                            dblImpuestosAg = 0
                                                        End If
                                                    Case 3
                                                        If IsNumeric(arryTCell.innerHTML) Then
                                                            dblComisionAg = arryTCell.innerHTML
                                                        Else
                                                            dblComisionAg = 0
                                                        End If
                                                    Case 4
                                                        If IsNumeric(arryTCell.innerHTML) Then
                                                            dblIvaComisionAg = arryTCell.innerHTML
                                                        Else
                                                            dblIvaComisionAg = 0
                                                        End If
                                                    Case 6
                                                        If IsNumeric(arryTCell.innerHTML) Then
                                                            dblTotalAg = arryTCell.innerHTML
                                                        Else
                                                            dblTotalAg = 0
                                                        End If
                                                End Select
                                        End Select
                                    Next
                                Next
                                '' FIN - Lectura de datos de importes
                                Dim dbc As SqlConnection = DbConn()
                                ' As with refunds, the GoBack is inside this block, so a missing
                                ' connection halts the run on this page.
                                If Not dbc Is Nothing Then
                                    Dim cmd As New SqlCommand
                                    cmd.Connection = dbc
                                    ' The duplicate check looks up adm_folio_bsplink with @folio
                                    ' bound to dblFolioConsultado. The row inserted below stores
                                    ' dblTfFare, the number read from t_memo_n, in that column.
                                    Dim strQry As String = "SELECT COUNT(*) "
                                    strQry &= "FROM "
                                    strQry &= "tsr_adm "
                                    strQry &= "WHERE "
                                    strQry &= "adm_folio_bsplink = @folio "
                                    ' @folio is the folio the detail URL was matched against, the
                                    ' value the list walk stored before navigating.
                                    cmd.Parameters.AddWithValue("@folio", dblFolioConsultado)
                                    cmd.CommandText = strQry
                                    ' Inserts only when no ADM has this folio. An existing one is
                                    ' left untouched and the page is simply left.
                                    If CInt(cmd.ExecuteScalar) = 0 Then
                                        ' ISNULL turns the MAX of an empty table into 0, so the
                                        ' first ADM gets id 1. The id is read first and then used
                                        ' in a separate insert.
                                        strQry = "SELECT ISNULL(MAX(adm_id), 0) + 1 FROM tsr_adm"
                                        cmd.CommandText = strQry
                                        Try
                                            ' dblAdmId is not local to this handler and is shared
                                            ' with the ACM branch. It is one above the current
                                            ' maximum, or 1 when the table is empty.
                                            dblAdmId = cmd.ExecuteScalar
                                        Catch exp As Exception
                                            ' If the id cannot be read, the handler returns with
                                            ' bNoNavegar still True and no message raised, so the
                                            ' run rests on this detail page.
                                            dbc.Close()
                                            Exit Sub
                                        End Try
                                        strQry = "INSERT INTO bsp.dbo.tsr_adm "
                                        strQry &= "(adm_id "
                                        strQry &= ",iata "
                                        strQry &= ",adm_fecha_emision "
                                        strQry &= ",adm_folio_bsplink "
                                        strQry &= ",adm_domint "
                                        strQry &= ",adm_codigo "
                                        strQry &= ",adm_id_cliente "
                                        strQry &= ",adm_pasajero "
                                        strQry &= ",adm_descripcion_razon "
                                        strQry &= ",adm_debita "
                                        strQry &= ",adm_periodo "
                                        strQry &= ",adm_tarifa_la "
                                        strQry &= ",adm_tarifa_ag "
                                        strQry &= ",adm_impuestos_la "
                                        strQry &= ",adm_impuestos_ag "
                                        strQry &= ",adm_comision_la "
                                        strQry &= ",adm_comision_ag "
                                        strQry &= ",adm_iva_comision_la "
                                        strQry &= ",adm_iva_comision_ag "
                                        strQry &= ",adm_estatus) "
                                        strQry &= "VALUES("
                                        ' dblAdmId, read just above, is written as the key. The
                                        ' ticket rows and the back-office update below use the
                                        ' same value.
                                        strQry &= dblAdmId & ", "
                                        strQry &= "@iata, "
                                        ' strDomInt, from row 0 of t_agente_period, is bound as
                                        ' @iata. The same value is bound again for each ticket row
                                        ' below.
                                        cmd.Parameters.AddWithValue("@iata", strDomInt)
                                        strQry &= "'" & Format(dtFechaEm, "yyyyMMdd") & "', "
                                        strQry &= dblTfFare & ", "
                                        ' DOM or INT from t_calculations goes in as a quoted
                                        ' literal. It can only be one of those two fixed strings.
                                        strQry &= "'" & strDomIntReemb & "', "
                                        strQry &= "@codigo, "
                                        cmd.Parameters.AddWithValue("@codigo", strStat)
                                        strQry &= "'', "
                                        strQry &= "@pasajero, "
                                        cmd.Parameters.AddWithValue("@pasajero", strAgtNum)
                                        strQry &= "@razon, "
                                        cmd.Parameters.AddWithValue("@razon", strRef)
                                        strQry &= "'', "
                                        strQry &= "@periodo, "
                                        cmd.Parameters.AddWithValue("@periodo", Trim(strPeriodo))
                                        ' The La amounts come from row 2 and the Ag amounts from
                                        ' row 3 of t_calculations. They are written in pairs:
                                        ' fare, taxes, commission, then IVA on commission.
                                        strQry &= dblTarifaLa & ", "
                                        strQry &= dblTarifaAg & ", "
                                        strQry &= dblImpuestosLa & ", "
                                        strQry &= dblImpuestosAg & ", "
                                        strQry &= dblComisionLa & ", "
                                        strQry &= dblComisionAg & ", "
                                        strQry &= dblIvaComisionLa & ", "
                                        strQry &= dblIvaComisionAg & ", "
                                        ' Same codes as refunds: 1 pending, 2 applied, 3 modified,
                                        ' 4 rejected, 5 under review. An unknown status is stored
                                        ' as 1.
                                        Select Case UCase(strAgtCurcy)
                                            Case "PENDING", "PENDIENTE"
                                                strQry &= "1)"
                                            Case "APLICADO"
                                                strQry &= "2)"
                                            Case "MODIFICADO"
                                                strQry &= "3)"
                                            Case "RECHAZADO"
                                                strQry &= "4)"
                                            Case "BAJO REVISIÓN"
                                                strQry &= "5)"
                                            Case Else
                                                strQry &= "1)"
                                        End Select
                                        cmd.CommandText = strQry
                                        Try
                                            ' The memo row is written through ExecuteScalar and
                                            ' its result is ignored. Only an exception counts as a
                                            ' failure.
                                            cmd.ExecuteScalar()
                                        Catch exp As Exception
                                            ' On a failed insert, dblAdmId is set back to 0 and
                                            ' the handler returns. No ticket rows are written and
                                            ' the run rests on this page.
                                            dblAdmId = 0
                                            dbc.Close()
                                            Exit Sub
                                        End Try
                                        ' Ticket rows are written only after the memo row exists.
                                        If dblAdmId > 0 Then
                                            ' One ticket row is written per entry in dtDocumentos,
                                            ' in the order the td_docip cells were read.
                                            For Each rowDocs As DataRow In dtDocumentos.Rows
                                                If IsNumeric(rowDocs.Item("numdocto")) Then
                                                    strQry = "INSERT INTO bsp.dbo.tsr_adm_boleto"
                                                    strQry &= "(adm_id"
                                                    strQry &= ",iata "
                                                    strQry &= ",adm_boleto) "
                                                    strQry &= "VALUES("
                                                    strQry &= dblAdmId & ", "
                                                    strQry &= "@iata, "
                                                    ' The parameters are cleared for each ticket before
                                                    ' @iata is added again, so each ticket insert
                                                    ' carries a single @iata.
                                                    cmd.Parameters.Clear()
                                                    cmd.Parameters.AddWithValue("@iata", strDomInt)
                                                    ' The ticket number is written as the text form of
                                                    ' the stored Double.
                                                    strQry &= CStr(rowDocs.Item("numdocto")) & ")"
                                                    cmd.CommandText = strQry
                                                    Try
                                                        cmd.ExecuteScalar()
                                                    Catch exp As Exception
                                                        ' A failed ticket insert stops the run here. The
                                                        ' memo row is already stored and the remaining
                                                        ' tickets are not written.
                                                        dbc.Close()
                                                        Exit Sub
                                                    End Try
                                                    ' One back-office lookup per ticket. Each update
                                                    ' overwrites adm_id_cliente and adm_debita, so with
                                                    ' several tickets the last lookup is what remains,
                                                    ' even when it came back empty.
                                                    If bAnt Then
                                                        ' A back-office connection is opened and closed for
                                                        ' each ticket. When one cannot be opened, only that
                                                        ' ticket's lookup is skipped.
                                                        Dim dba As SqlConnection = DbAntBOF()
                                                        If Not dba Is Nothing Then
                                                            Dim cmdd As New SqlCommand
                                                            cmdd.Connection = dba
                                                            strQry = "SELECT DISTINCT "
                                                            strQry &= "a.cte_clave_reservacion "
                                                            strQry &= "FROM "
                                                            strQry &= "documento a, "
                                                            strQry &= "documento_servicio b "
                                                            strQry &= "WHERE "
                                                            strQry &= "b.tipdoc_id = a.tipdoc_id AND "
                                                            strQry &= "b.doc_folio = a.doc_folio AND "
                                                            strQry &= "b.suc_id = a.suc_id AND "
                                                            strQry &= "a.doc_estatus = 1 AND "
                                                            strQry &= "b.fv_numero = " & CStr(rowDocs.Item("numdocto"))
                                                            cmdd.CommandText = strQry
                                                            Dim strIdCliente As String = CStr(cmdd.ExecuteScalar) & ""
                                                            strQry = "SELECT DISTINCT "
                                                            strQry &= "c.con_nombre "
                                                            strQry &= "FROM "
                                                            strQry &= "documento a, "
                                                            strQry &= "documento_servicio b, "
                                                            strQry &= "contacto c "
                                                            strQry &= "WHERE "
                                                            strQry &= "b.tipdoc_id = a.tipdoc_id AND "
                                                            strQry &= "b.doc_folio = a.doc_folio AND "
                                                            strQry &= "b.suc_id = a.suc_id AND "
                                                            strQry &= "a.con_id_titular = c.con_id AND "
                                                            strQry &= "a.doc_estatus = 1 AND "
                                                            strQry &= "b.fv_numero = " & CStr(rowDocs.Item("numdocto"))
                                                            cmdd.CommandText = strQry
                                                            ' strAdeudo takes the con_nombre of the document's
                                                            ' holder and is written to adm_debita.
                                                            Dim strAdeudo As String = CStr(cmdd.ExecuteScalar) & ""
                                                            strQry = "UPDATE tsr_adm "
                                                            strQry &= "SET "
                                                            strQry &= "adm_id_cliente = @id_cliente, "
                                                            strQry &= "adm_debita = @debita "
                                                            strQry &= "WHERE "
                                                            ' adm_id is compared with the new id written as a
                                                            ' quoted literal, which SQL Server converts for the
                                                            ' comparison.
                                                            strQry &= "adm_id = '" & dblAdmId & "'"
                                                            cmd.Parameters.Clear()
                                                            cmd.Parameters.AddWithValue("@id_cliente", strIdCliente)
                                                            cmd.Parameters.AddWithValue("@debita", strAdeudo)
                                                            cmd.CommandText = strQry
                                                            Try
                                                                cmd.ExecuteScalar()
                                                            Catch exp As Exception

                                                            End Try
                                                            dba.Close()
                                                        End If
                                                    Else
                                                        ' The ODBC source is used when bAnt is off, with one
                                                        ' connection per ticket, as in the SQL Server path.
                                                        Dim odbciw As OdbcConnection = DbIW()
                                                        If Not odbciw Is Nothing Then
                                                            Dim odbciwcmd As New OdbcCommand
                                                            odbciwcmd.Connection = odbciw
                                                            strQry = "SELECT DISTINCT "
                                                            strQry &= "a.id_cliente "
                                                            strQry &= "FROM "
                                                            strQry &= "dba.datos_factura a, "
                                                            strQry &= "dba.detalle_factura b "
                                                            strQry &= "WHERE "
                                                            strQry &= "b.id_serie = a.id_serie AND "
                                                            strQry &= "b.fac_numero = a.fac_numero AND "
                                                            strQry &= "b.id_sucursal = a.id_sucursal AND "
                                                            strQry &= "a.id_stat = 1 AND "
                                                            strQry &= "b.numero_bol = " & CStr(rowDocs.Item("numdocto"))
                                                            odbciwcmd.CommandText = strQry
                                                            Dim strIdCliente As String = CStr(odbciwcmd.ExecuteScalar) & ""
                                                            strQry = "SELECT DISTINCT "
                                                            strQry &= "a.id_vendedor_tit "
                                                            strQry &= "FROM "
                                                            strQry &= "dba.datos_factura a, "
                                                            strQry &= "dba.detalle_factura b "
                                                            strQry &= "WHERE "
                                                            strQry &= "b.id_serie = a.id_serie AND "
                                                            strQry &= "b.fac_numero = a.fac_numero AND "
                                                            strQry &= "b.id_sucursal = a.id_sucursal AND "
                                                            strQry &= "a.id_stat = 1 AND "
                                                            strQry &= "b.numero_bol = " & CStr(rowDocs.Item("numdocto"))
                                                            odbciwcmd.CommandText = strQry
                                                            ' In the ODBC path, id_vendedor_tit is what
                                                            ' adm_debita receives.
                                                            Dim strAdeudo As String = CStr(odbciwcmd.ExecuteScalar) & ""

                                                            strQry = "UPDATE tsr_adm "
                                                            strQry &= "SET "
                                                            strQry &= "adm_id_cliente = @id_cliente, "
                                                            strQry &= "adm_debita = @debita "
                                                            strQry &= "WHERE "
                                                            strQry &= "adm_id = '" & dblAdmId & "'"
                                                            cmd.Parameters.Clear()
                                                            cmd.Parameters.AddWithValue("@id_cliente", strIdCliente)
                                                            cmd.Parameters.AddWithValue("@debita", strAdeudo)
                                                            cmd.CommandText = strQry
                                                            Try
                                                                cmd.ExecuteScalar()
                                                            Catch exp As Exception

                                                            End Try
                                                            odbciw.Close()
                                                        End If
                                                    End If
                                                End If
                                            Next
                                        End If
                                    End If
                                    ' GoBack with bNoNavegar cleared returns to the result list,
                                    ' which opens the next ADM.
                                    dbc.Close()
                                    bNoNavegar = False
                                    wbBSPLink.GoBack()
                                End If
                            End If
                        End If
                    Case 3
                        ' ACM detail: parsed the same way as the ADM page. Rows go to tsr_acm and
                        ' tsr_acm_boleto, and the customer lookup fills acm_acredita.
                        If e.Url.AbsoluteUri = "https://www.bsplink.iata.org/bsplink14/acdm/acdm_detail.asp?doc=" & dblFolioConsultado Or e.Url.AbsoluteUri = "https://www.bsplink.iata.org/bsplink14/acdm/acdm_detail.asp?doc=" & strFolioConsultado Then
                            ' The ACM detail page is read from the same frame and through the same
                            ' table ids as the ADM page. Only the target tables and the acm_
                            ' columns differ.
                            Dim arryFr As HtmlWindow = wbBSPLink.Document.Window.Frames("principal")
                            Dim strHTML As String = arryFr.Document.Body.OuterHtml
                            If bAcmDisp Then
                                ' These locals map to the ACM columns as their ADM counterparts
                                ' do. strStat goes to acm_codigo, dblTfFare to acm_folio_bsplink,
                                ' strDomInt to iata, strAgtNum to acm_pasajero, and strAgtCurcy to
                                ' acm_estatus.
                                Dim strAgtCurcy As String = ""
                                Dim dblTfFare As Double = 0
                                Dim strPeriodo As String = ""
                                Dim strStat As String = ""
                                Dim strDomIntReemb As String = ""
                                Dim strDomInt As String = ""
                                Dim strAgtNum As String = ""
                                Dim strRef As String = ""
                                Dim dblTarifaLa As Double = 0
                                Dim dblImpuestosLa As Double = 0
                                Dim dblComisionLa As Double = 0
                                Dim dblIvaComisionLa As Double = 0
                                Dim dblTotalLa As Double = 0
                                Dim dblTarifaAg As Double = 0
                                Dim dblImpuestosAg As Double = 0
                                Dim dblComisionAg As Double = 0
                                Dim dblIvaComisionAg As Double = 0
                                Dim dblTotalAg As Double = 0
                                Dim dtFechaEm As Date
                                Dim dtFechaApl As Date
                                ' dtDocumentos is the same table the ADM branch fills, so it is
                                ' emptied before this memo's tickets are added.
                                dtDocumentos.Rows.Clear()
                                '' INICIO - Lectura de cabecera de ACM's
                                '' INICIO - Lectura del tipo de doc.
                                Dim elem As HtmlElement = arryFr.Document.GetElementById("t_memo_n")
                                Dim tble As mshtml.IHTMLTable = elem.DomElement
                                For Each rw As mshtml.IHTMLTableRow In tble.rows
                                    For Each cell As mshtml.IHTMLTableCell In rw.cells
                                        Dim arryTCell As mshtml.HTMLTableCell = cell
                                        Select Case arryTCell.cellIndex
                                            Case 1
                                                ' The first three characters of cell 1 become
                                                ' acm_codigo. Cell 5 becomes the number stored in
                                                ' acm_folio_bsplink, or 0 when it is not numeric.
                                                strStat = Mid$(arryTCell.innerHTML, 1, 3)
                                            Case 5
                                                If IsNumeric(arryTCell.innerHTML) Then
                                                    dblTfFare = arryTCell.innerHTML
                                                Else
                                                    dblTfFare = 0
                                                End If
                                        End Select
                                    Next
                                Next
                                '' FIN - Lectura del tipo de doc.
                                '' Inicio - Lectura de fecha de emisión
                                elem = arryFr.Document.GetElementById("t_memo_date")
                                tble = elem.DomElement
                                ' The issue date is cell 1 of any row of t_memo_date. A later
                                ' valid date overwrites an earlier one.
                                For Each rw As mshtml.IHTMLTableRow In tble.rows
                                    For Each cell As mshtml.IHTMLTableCell In rw.cells
                                        Dim arryTCell As mshtml.HTMLTableCell = cell
                                        Select Case arryTCell.cellIndex
                                            Case 1
                                                If IsDate(arryTCell.innerHTML) Then
                                                    dtFechaEm = arryTCell.innerHTML
                                                End If
                                        End Select
                                    Next
                                Next
                                '' Fin - Lectura de fecha de emisión
                                '' inicio - lectura de fechas de captura y vigencia
                                elem = arryFr.Document.GetElementById("t_agente_period")
                                tble = elem.DomElement
                                For Each rw As mshtml.IHTMLTableRow In tble.rows
                                    For Each cell As mshtml.IHTMLTableCell In rw.cells
                                        Dim arryTCell As mshtml.HTMLTableCell = cell
                                        Select Case rw.rowIndex
                                            Case 0
                                                Select Case arryTCell.cellIndex
                                                    Case 1
                                                        ' Row 0, cell 1 of t_agente_period gives the eight
                                                        ' characters after "<TD noWrap>", with dashes
                                                        ' removed. This becomes the iata value of the ACM
                                                        ' row and of its ticket rows.
                                                        strDomInt = Replace(Mid$(arryTCell.innerHTML, InStr(1, arryTCell.innerHTML, "<TD noWrap>") + 11, 8), "-", "")
                                                End Select
                                            Case 8
                                                Select Case arryTCell.cellIndex
                                                    Case 1
                                                        If IsDate(arryTCell.innerHTML) Then
                                                            dtFechaApl = arryTCell.innerHTML
                                                        End If
                                                End Select
                                            Case 9
                                                Select Case arryTCell.cellIndex
                                                    Case 1
                                                        strPeriodo = arryTCell.innerHTML
                                                End Select
                                            Case 10
                                                Select Case arryTCell.cellIndex
                                                    Case 1
                                                        ' The text of row 10, with "&nbsp;" removed, is what
                                                        ' goes to acm_pasajero.
                                                        strAgtNum = Replace(arryTCell.innerHTML, "&nbsp;", "")
                                                End Select
                                            Case 11
                                                Select Case arryTCell.cellIndex
                                                    Case 1
                                                        ' The status text of row 11 is upper-cased here and
                                                        ' again at the insert. The insert's Select then
                                                        ' picks the code from 1 to 5.
                                                        strAgtCurcy = UCase(arryTCell.innerHTML)
                                                End Select
                                        End Select
                                    Next
                                Next
                                '' fin - lectura de fechas de captura y vigencia
                                '' Inicio - lectura de razón de la nota
                                elem = arryFr.Document.GetElementById("t_reason_for_memo")
                                tble = elem.DomElement
                                For Each rw As mshtml.IHTMLTableRow In tble.rows
                                    For Each cell As mshtml.IHTMLTableCell In rw.cells
                                        Dim arryTCell As mshtml.HTMLTableCell = cell
                                        ' Each cell overwrites strRef, so the reason stored is the
                                        ' last cell's text. Adding 11 to the position of
                                        ' "cols=45>" skips its eight characters plus three more.
                                        strRef = Replace(Replace(Mid$(arryTCell.innerHTML, InStr(1, arryTCell.innerHTML, "cols=45>") + 11), "&nbsp;", ""), "<BR>", " ")
                                        strRef = Trim(Mid$(strRef, 1, InStr(1, strRef, "</TEXTAREA>") - 1))
                                    Next
                                Next
                                '' Fin - lectura de razón de la nota
                                '' Inicio - lectura de respuesta del movimiento
                                elem = arryFr.Document.GetElementById("t_reason_for_issue")
                                tble = elem.DomElement
                                For Each rw As mshtml.IHTMLTableRow In tble.rows
                                    For Each cell As mshtml.IHTMLTableCell In rw.cells
                                        Dim arryTCell As mshtml.HTMLTableCell = cell
                                        Select Case arryTCell.cellIndex
                                            Case 1

                                        End Select
                                    Next
                                Next
                                ' Up to ten ticket cells are read, stopping at the first missing
                                ' id. ACMs share this limit with ADMs, so an eleventh ticket is
                                ' not read.
                                For i As Integer = 1 To 10
                                    elem = arryFr.Document.GetElementById("td_docip" & i)
                                    If Not elem Is Nothing Then
                                        Dim arryTCell As mshtml.HTMLTableCell = elem.DomElement
                                        Dim rowNuevo As DataRow
                                        rowNuevo = dtDocumentos.NewRow
                                        ' CDbl is applied to characters 4 to 13 of the cell text.
                                        ' Text with no number there throws, and the outer Catch
                                        ' ends the run before anything is saved.
                                        rowNuevo("numdocto") = CDbl(Mid$(arryTCell.innerText, 4, 10))
                                        dtDocumentos.Rows.Add(rowNuevo)

                                    Else
                                        Exit For
                                    End If
                                Next
                                '' Fin - lectura de respuesta del movimiento

                                '' INICIO - Lectura de datos de importes
                                elem = arryFr.Document.GetElementById("t_calculations")
                                tble = elem.DomElement
                                For Each rw As mshtml.IHTMLTableRow In tble.rows
                                    For Each cell As mshtml.IHTMLTableCell In rw.cells
                                        Dim arryTCell As mshtml.HTMLTableCell = cell
                                        Select Case rw.rowIndex
                                            Case 0
                                                Select Case arryTCell.cellIndex
                                                    Case 2
                                                        ' The two-argument InStr searches the whole cell
                                                        ' text. A "D" anywhere in it selects DOM; otherwise
                                                        ' INT is used.
                                                        If InStr(arryTCell.outerText, "D") > 0 Then
                                                            strDomIntReemb = "DOM"
                                                        Else
                                                            strDomIntReemb = "INT"
                                                        End If
                                                End Select
                                            Case 2
                                                Select Case arryTCell.cellIndex
                                                    Case 1
                                                        ' This is the same cell-by-cell numeric test as on
                                                        ' the ADM page, so an amount wrapped in markup
                                                        ' counts as 0.
                                                        If IsNumeric(arryTCell.innerHTML) Then
                                                            dblTarifaLa = arryTCell.innerHTML
                                                        Else
                                                            dblTarifaLa = 0
                                                        End If
                                                    Case 2
                                                        If IsNumeric(arryTCell.innerHTML) Then
                                                            dblImpuestosLa = arryTCell.innerHTML
                                                        Else
                                                            dblImpuestosLa = 0
                                                        End If
                                                    Case 3
                                                        If IsNumeric(arryTCell.innerHTML) Then
                                                            dblComisionLa = arryTCell.innerHTML
                                                        Else
                                                            dblComisionLa = 0
                                                        End If
                                                    Case 4
                                                        If IsNumeric(arryTCell.innerHTML) Then
                                                            dblIvaComisionLa = arryTCell.innerHTML
                                                        Else
                                                            dblIvaComisionLa = 0
                                                        End If
                                                    Case 6
                                                        If IsNumeric(arryTCell.innerHTML) Then
                                                            dblTotalLa = arryTCell.innerHTML
                                                        Else
                                                            dblTotalLa = 0
                                                        End If
                                                End Select
                                            Case 3
                                                Select Case arryTCell.cellIndex
                                                    Case 1
                                                        If IsNumeric(arryTCell.innerHTML) Then
                                                            dblTarifaAg = arryTCell.innerHTML
                                                        Else
                                                            dblTarifaAg = 0
                                                        End If
                                                    Case 2
                                                        If IsNumeric(arryTCell.innerHTML) Then
                                                            dblImpuestosAg = arryTCell.innerHTML
                                                        Else
                                                            dblImpuestosAg = 0
                                                        End If
                                                    Case 3
                                                        If IsNumeric(arryTCell.innerHTML) Then
                                                            dblComisionAg = arryTCell.innerHTML
                                                        Else
                                                            dblComisionAg = 0
                                                        End If
                                                    Case 4
                                                        If IsNumeric(arryTCell.innerHTML) Then
                                                            dblIvaComisionAg = arryTCell.innerHTML
                                                        Else
                                                            dblIvaComisionAg = 0
                                                        End If
                                                    Case 6
                                                        If IsNumeric(arryTCell.innerHTML) Then
                                                            dblTotalAg = arryTCell.innerHTML
                                                        Else
                                                            dblTotalAg = 0
                                                        End If
                                                End Select
                                        End Select
                                    Next
                                Next
                                '' FIN - Lectura de datos de importes
                                Dim dbc As SqlConnection = DbConn()
                                ' Without a connection nothing is written and no GoBack is issued,
                                ' so the ACM run rests on this page with bNoNavegar still True.
                                If Not dbc Is Nothing Then
                                    Dim cmd As New SqlCommand
                                    cmd.Connection = dbc
                                    ' The count by acm_folio_bsplink keeps the same ACM from being
                                    ' inserted twice. When a row already exists, the page is left
                                    ' without changes.
                                    Dim strQry As String = "SELECT COUNT(*) "
                                    strQry &= "FROM "
                                    strQry &= "tsr_acm "
                                    strQry &= "WHERE "
                                    strQry &= "acm_folio_bsplink = @folio "
                                    cmd.Parameters.AddWithValue("@folio", dblFolioConsultado)
                                    cmd.CommandText = strQry
                                    If CInt(cmd.ExecuteScalar) = 0 Then
                                        ' ISNULL makes the first id 1 on an empty tsr_acm. The id
                                        ' comes from tsr_acm's own maximum, not from tsr_adm.
                                        strQry = "SELECT ISNULL(MAX(acm_id), 0) + 1 FROM tsr_acm"
                                        cmd.CommandText = strQry
                                        Try
                                            ' The new ACM id is also held in dblAdmId, so an ADM
                                            ' and an ACM run cannot overlap without sharing it.
                                            dblAdmId = cmd.ExecuteScalar
                                        Catch exp As Exception
                                            ' A failed id read returns with the connection closed
                                            ' and bNoNavegar still True. No message is raised, and
                                            ' the run stops on this page.
                                            dbc.Close()
                                            Exit Sub
                                        End Try
                                        strQry = "INSERT INTO bsp.dbo.tsr_acm "
                                        strQry &= "(acm_id "
                                        strQry &= ",iata "
                                        strQry &= ",acm_fecha_emision "
                                        strQry &= ",acm_folio_bsplink "
                                        strQry &= ",acm_domint "
                                        strQry &= ",acm_codigo "
                                        strQry &= ",acm_id_cliente "
                                        strQry &= ",acm_pasajero "
                                        strQry &= ",acm_descripcion_razon "
                                        strQry &= ",acm_acredita "
                                        strQry &= ",acm_periodo "
                                        strQry &= ",acm_tarifa_la "
                                        strQry &= ",acm_tarifa_ag "
                                        strQry &= ",acm_impuestos_la "
                                        strQry &= ",acm_impuestos_ag "
                                        strQry &= ",acm_comision_la "
                                        strQry &= ",acm_comision_ag "
                                        strQry &= ",acm_iva_comision_la "
                                        strQry &= ",acm_iva_comision_ag "
                                        strQry &= ",acm_estatus) "
                                        strQry &= "VALUES("
                                        ' dblAdmId holds the ACM id here and is written as acm_id.
                                        strQry &= dblAdmId & ", "
                                        strQry &= "@iata, "
                                        ' @iata and the other text values are bound as parameters.
                                        ' The numbers and dates are written into the SQL text
                                        ' itself.
                                        cmd.Parameters.AddWithValue("@iata", strDomInt)
                                        strQry &= "'" & Format(dtFechaEm, "yyyyMMdd") & "', "
                                        strQry &= dblTfFare & ", "
                                        strQry &= "'" & strDomIntReemb & "', "
                                        strQry &= "@codigo, "
                                        cmd.Parameters.AddWithValue("@codigo", strStat)
                                        strQry &= "'', "
                                        strQry &= "@pasajero, "
                                        cmd.Parameters.AddWithValue("@pasajero", strAgtNum)
                                        strQry &= "@razon, "
                                        cmd.Parameters.AddWithValue("@razon", strRef)
                                        strQry &= "'', "
                                        strQry &= "@periodo, "
                                        cmd.Parameters.AddWithValue("@periodo", Trim(strPeriodo))
                                        strQry &= dblTarifaLa & ", "
                                        strQry &= dblTarifaAg & ", "
                                        strQry &= dblImpuestosLa & ", "
                                        strQry &= dblImpuestosAg & ", "
                                        strQry &= dblComisionLa & ", "
                                        strQry &= dblComisionAg & ", "
                                        strQry &= dblIvaComisionLa & ", "
                                        strQry &= dblIvaComisionAg & ", "
                                        ' Only the listed texts map to 2 to 5. Any other status,
                                        ' including an empty one, is stored as 1.
                                        Select Case UCase(strAgtCurcy)
                                            Case "PENDING", "PENDIENTE"
                                                strQry &= "1)"
                                            Case "APLICADO"
                                                strQry &= "2)"
                                            Case "MODIFICADO"
                                                strQry &= "3)"
                                            Case "RECHAZADO"
                                                strQry &= "4)"
                                            Case "BAJO REVISIÓN"
                                                strQry &= "5)"
                                            Case Else
                                                strQry &= "1)"
                                        End Select
                                        cmd.CommandText = strQry
                                        Try
                                            ' The ACM row is written first. A failure here returns
                                            ' before any ticket row is written, with dblAdmId set
                                            ' to 0.
                                            cmd.ExecuteScalar()
                                        Catch exp As Exception
                                            dblAdmId = 0
                                            dbc.Close()
                                            Exit Sub
                                        End Try
                                        ' dblAdmId holds the new ACM id here. The test allows the
                                        ' ticket inserts only when that id is not 0.
                                        If dblAdmId > 0 Then
                                            For Each rowDocs As DataRow In dtDocumentos.Rows
                                                If IsNumeric(rowDocs.Item("numdocto")) Then
                                                    strQry = "INSERT INTO bsp.dbo.tsr_acm_boleto"
                                                    strQry &= "(acm_id"
                                                    strQry &= ",iata "
                                                    strQry &= ",acm_boleto) "
                                                    strQry &= "VALUES("
                                                    strQry &= dblAdmId & ", "
                                                    strQry &= "@iata, "
                                                    ' The parameters are cleared for each ticket, so
                                                    ' @iata is added once for each command text.
                                                    cmd.Parameters.Clear()
                                                    cmd.Parameters.AddWithValue("@iata", strDomInt)
                                                    strQry &= CStr(rowDocs.Item("numdocto")) & ")"
                                                    cmd.CommandText = strQry
                                                    Try
                                                        cmd.ExecuteScalar()
                                                    Catch exp As Exception
                                                        ' A failed ticket insert returns at once. The ACM
                                                        ' row stays, later tickets and the back-office
                                                        ' update are skipped, and no GoBack is issued.
                                                        dbc.Close()
                                                        Exit Sub
                                                    End Try
                                                    If bAnt Then
                                                        Dim dba As SqlConnection = DbAntBOF()
                                                        If Not dba Is Nothing Then
                                                            Dim cmdd As New SqlCommand
                                                            cmdd.Connection = dba
                                                            strQry = "SELECT DISTINCT "
                                                            strQry &= "a.cte_clave_reservacion "
                                                            strQry &= "FROM "
                                                            strQry &= "documento a, "
                                                            strQry &= "documento_servicio b "
                                                            strQry &= "WHERE "
                                                            strQry &= "b.tipdoc_id = a.tipdoc_id AND "
                                                            strQry &= "b.doc_folio = a.doc_folio AND "
                                                            strQry &= "b.suc_id = a.suc_id AND "
                                                            strQry &= "a.doc_estatus = 1 AND "
                                                            strQry &= "b.fv_numero = " & CStr(rowDocs.Item("numdocto"))
                                                            cmdd.CommandText = strQry
                                                            Dim strIdCliente As String = CStr(cmdd.ExecuteScalar) & ""
                                                            strQry = "SELECT DISTINCT "
                                                            strQry &= "c.con_nombre "
                                                            strQry &= "FROM "
                                                            strQry &= "documento a, "
                                                            strQry &= "documento_servicio b, "
                                                            strQry &= "contacto c "
                                                            strQry &= "WHERE "
                                                            strQry &= "b.tipdoc_id = a.tipdoc_id AND "
                                                            strQry &= "b.doc_folio = a.doc_folio AND "
                                                            strQry &= "b.suc_id = a.suc_id AND "
                                                            strQry &= "a.con_id_titular = c.con_id AND "
                                                            strQry &= "a.doc_estatus = 1 AND "
                                                            strQry &= "b.fv_numero = " & CStr(rowDocs.Item("numdocto"))
                                                            cmdd.CommandText = strQry
                                                            ' strAdeudo holds the con_nombre of the holder
                                                            ' contact and fills acm_acredita.
                                                            Dim strAdeudo As String = CStr(cmdd.ExecuteScalar) & ""
                                                            strQry = "UPDATE tsr_acm "
                                                            strQry &= "SET "
                                                            strQry &= "acm_id_cliente = @id_cliente, "
                                                            strQry &= "acm_acredita = @acredita "
                                                            strQry &= "WHERE "
                                                            ' acm_id is matched against the new id written as a
                                                            ' quoted literal.
                                                            strQry &= "acm_id = '" & dblAdmId & "'"
                                                            cmd.Parameters.Clear()
                                                            cmd.Parameters.AddWithValue("@id_cliente", strIdCliente)
                                                            cmd.Parameters.AddWithValue("@acredita", strAdeudo)
                                                            cmd.CommandText = strQry
                                                            Try
                                                                cmd.ExecuteScalar()
                                                            Catch exp As Exception

                                                            End Try
                                                            dba.Close()
                                                        End If
                                                    Else
                                                        ' With bAnt off, the ODBC source is queried for each
                                                        ' ticket. A connection that cannot be opened skips
                                                        ' the lookup for that ticket only.
                                                        Dim odbciw As OdbcConnection = DbIW()
                                                        If Not odbciw Is Nothing Then
                                                            Dim odbciwcmd As New OdbcCommand
                                                            odbciwcmd.Connection = odbciw
                                                            strQry = "SELECT DISTINCT "
                                                            strQry &= "a.id_cliente "
                                                            strQry &= "FROM "
                                                            strQry &= "dba.datos_factura a, "
                                                            strQry &= "dba.detalle_factura b "
                                                            strQry &= "WHERE "
                                                            strQry &= "b.id_serie = a.id_serie AND "
                                                            strQry &= "b.fac_numero = a.fac_numero AND "
                                                            strQry &= "b.id_sucursal = a.id_sucursal AND "
                                                            strQry &= "a.id_stat = 1 AND "
                                                            strQry &= "b.numero_bol = " & CStr(rowDocs.Item("numdocto"))
                                                            odbciwcmd.CommandText = strQry
                                                            Dim strIdCliente As String = CStr(odbciwcmd.ExecuteScalar) & ""
                                                            strQry = "SELECT DISTINCT "
                                                            strQry &= "a.id_vendedor_tit "
                                                            strQry &= "FROM "
                                                            strQry &= "dba.datos_factura a, "
                                                            strQry &= "dba.detalle_factura b "
                                                            strQry &= "WHERE "
                                                            strQry &= "b.id_serie = a.id_serie AND "
                                                            strQry &= "b.fac_numero = a.fac_numero AND "
                                                            strQry &= "b.id_sucursal = a.id_sucursal AND "
                                                            strQry &= "a.id_stat = 1 AND "
                                                            strQry &= "b.numero_bol = " & CStr(rowDocs.Item("numdocto"))
                                                            odbciwcmd.CommandText = strQry
                                                            ' id_vendedor_tit, read under the same invoice
                                                            ' filter, fills acm_acredita in the ODBC path.
                                                            Dim strAdeudo As String = CStr(odbciwcmd.ExecuteScalar) & ""

                                                            strQry = "UPDATE tsr_acm "
                                                            strQry &= "SET "
                                                            strQry &= "acm_id_cliente = @id_cliente, "
                                                            strQry &= "acm_acredita = @acredita "
                                                            strQry &= "WHERE "
                                                            strQry &= "acm_id = '" & dblAdmId & "'"
                                                            cmd.Parameters.Clear()
                                                            cmd.Parameters.AddWithValue("@id_cliente", strIdCliente)
                                                            cmd.Parameters.AddWithValue("@acredita", strAdeudo)
                                                            cmd.CommandText = strQry
                                                            Try
                                                                cmd.ExecuteScalar()
                                                            Catch exp As Exception

                                                            End Try
                                                            odbciw.Close()
                                                        End If
                                                    End If
                                                End If
                                            Next
                                        End If
                                    End If
                                    ' The main connection is closed whether or not a new ACM was
                                    ' inserted. GoBack, with bNoNavegar cleared, then sends the
                                    ' walk back to the ACM list for the next folio.
                                    dbc.Close()
                                    bNoNavegar = False
                                    wbBSPLink.GoBack()
                                End If
                            End If
                        End If

                End Select
            End If

            ' This page means the portal refused the session. The indicators are stopped, message
            ' 1 is raised, and bDentroBSPLink is cleared so strUrlAnt is no longer recorded.
            If e.Url.AbsoluteUri = "https://www.bsplink.iata.org/bsplink14/max_users_permit.asp?degrupo=NO" Then
                ' This check sits after both halves, so it runs whatever bNoNavegar holds. It does
                ' not reset bNoNavegar or the run flags.
                tssDetener.Visible = False
                tsbDetener.Visible = False
                intNumMsg = 1
                bMensaje = True
                bDentroBSPLink = False
                bNavegando = False
            End If

        Catch ex As Exception
            ' Any error stops the run: indicators are hidden, message 1 is raised and the session
            ' is treated as closed. The run flags and bNoNavegar are not reset here. Only the
            ' connection error page gets a message box.
            tssDetener.Visible = False
            tsbDetener.Visible = False
            intNumMsg = 1
            bMensaje = True
            bDentroBSPLink = False
            bNavegando = False
            If e.Url.AbsoluteUri = "https://www.bsplink.iata.org/bsplink14/conexion_error.asp?" Then
                MessageBox.Show("Error de conexión con la página de BSPLink.", "ERROR DE CONEXION", MessageBoxButtons.OK, MessageBoxIcon.Error)
            End If
        End Try
    End Sub

#End Region

End Class

Imports System.Data.SqlClient
Imports System.Data.Odbc
Imports mshtml


Partial Public Class frmBSPLink
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Runs on every page load of wbBSPLink and drives the whole portal session one step at a time:
    ''' login on Default.asp, the query page once pietablaframecontenido.asp loads, the result list,
    ''' and each detail page. State is kept between loads in form and modTalviVo fields (bNoNavegar,
    ''' Origen, intCapturaBSPLink, intPagina, intPaginas, strFoliosConsultados and the b…Disp /
    ''' b…Per flags). Each call does one step, starts the next navigation, and returns to wait for
    ''' the next load. Origen 1 is the refund pages, 2 the ADM option and 3 the ACM option of
    ''' acdm_query.asp. intCapturaBSPLink uses the same numbers and adds 4 for querybilled0.asp.
    ''' Every portal URL is checked under both bsplink14 and bsplink14b, and each branch keeps the
    ''' run on the path it arrived on.
    ''' </summary>
    Private bNoNavegar As Boolean

    ''' <summary>
    ''' DocumentCompleted can fire once for each frame as well as for the top document, so every
    ''' step below compares e.Url with one specific page instead of assuming which document
    ''' finished. When a frame such as principal completes, e.Url carries that frame's address. That
    ''' is why the list and detail tests can match frame pages while their content is still reached
    ''' through Me.wbBSPLink.Document.Window.Frames("principal").
    ''' </summary>
    Private Sub wbBSPLink_DocumentCompleted(ByVal sender As Object, ByVal e As System.Windows.Forms.WebBrowserDocumentCompletedEventArgs) Handles wbBSPLink.DocumentCompleted
        ' A single Try spans the whole handler. An exception in any step lands in the Catch at the
        ' end, whether it comes from a missing element, a Mid call given a negative length or a
        ' failed conversion. That Catch ends the run without retrying the page and without
        ' resetting the paging state.
        Try
            ' h is shared by every step. Each lookup reassigns it before use, and the For Each
            ' loops over inputs also use it as their loop variable. After such a loop it refers to
            ' the last element visited, not to the element found before the loop.
            Dim h As HtmlElement
            ' bNoNavegar splits the handler. When it is False, login, query and result-list pages
            ' are handled in this branch. When it is True, a detail page was just requested from a
            ' result list, and the Else branch below parses it. The two conexion_error.asp URLs
            ' also go to the Else branch, where no case matches them, so only the session-limit
            ' check after it applies. VB's And evaluates every operand here, which is harmless
            ' because they are plain comparisons.
            If Not bNoNavegar And Not e.Url.AbsoluteUri = "https://www.bsplink.iata.org/bsplink14/conexion_error.asp?" And Not e.Url.AbsoluteUri = "https://www.bsplink.iata.org/bsplink14b/conexion_error.asp?" Then
                ' bDentroBSPLink is also cleared by LimpiaBanderasBSPLink at load, stop and close,
                ' and by the session-limit page and the Catch below. Tracking of strUrlAnt stops
                ' on each of those and resumes at the next login page.
                If bDentroBSPLink Then
                    ' strUrlAnt follows the last loaded URL only after the login page has been
                    ' reached once in this session.
                    strUrlAnt = e.Url.AbsoluteUri
                End If
                ' This is the login page. It fills country, language, user and password, then
                ' clicks B1. Setting values from code fires no DOM events, so onblur and onClick
                ' are raised explicitly to run the page's own handlers. bDentroBSPLink is set
                ' here, so strUrlAnt starts tracking from this point.
                If Trim(e.Url.AbsoluteUri) = "https://www.bsplink.iata.org/bsplink14/Default.asp" Or Trim(e.Url.AbsoluteUri) = "https://www.bsplink.iata.org/bsplink14b/default.asp" Then
                    ' If any lookup or assignment on the login page throws, the Catch at the end
                    ' clears this flag again, so a failed login does not leave strUrlAnt tracking
                    ' on.
                    bDentroBSPLink = True
                    ' The login fields are read from the top document, not from
                    ' Frames("principal"). If an id is missing, h is Nothing and the next member
                    ' access throws into the outer Catch, which ends the run.
                    h = Me.wbBSPLink.Document.GetElementById("country_code")
                    ' The country code is written only when the field is empty, so a value already
                    ' on the page is kept. strPais = "COSTA RICA" gives "CR"; anything else gives
                    ' "MX".
                    If Len(h.InnerText) = 0 Then
                        ' Any other strPais value, including an empty one, takes the MX branch.
                        If modTalviVo.strPais = "COSTA RICA" Then
                            h.InnerText = "CR"
                        Else
                            h.InnerText = "MX"
                        End If
                        ' onblur is raised only when the code wrote the country. A code already
                        ' present on the page is left as the page set it, and its handler is not
                        ' run a second time.
                        h.RaiseEvent("onblur")
                    End If
                    ' Unlike the country field, the language select is set on every login,
                    ' whatever it held before.
                    h = Me.wbBSPLink.Document.GetElementById("idioma")
                    ' The select is set through the MSHTML interface to the option value "sp|es".
                    ' The result parsers below accept both Spanish and English labels, so they do
                    ' not depend on this choice.
                    Dim ifsc As HTMLSelectElement = h.DomElement
                    ifsc.value = "sp|es"
                    ' The select's value was changed through MSHTML, which raises no event, so
                    ' onblur is raised on the same element afterwards.
                    h.RaiseEvent("onblur")
                    ' login and passwd receive strUsrBSPLink and strPwdBSPLink, which
                    ' CargaCredencialesBSPLink loads before the first navigation. frmBSPLink_Load
                    ' returns before navigating when no credentials are found, so the first load
                    ' of this page follows a successful lookup.
                    h = Me.wbBSPLink.Document.GetElementById("login")
                    h.InnerText = strUsrBSPLink
                    h = Me.wbBSPLink.Document.GetElementById("passwd")
                    h.InnerText = strPwdBSPLink
                    ' B1's onClick handler is raised instead of the form being submitted from
                    ' code, so the page's own click script decides how the login is sent. The
                    ' response loads as a new page and re-enters this handler.
                    h = Me.wbBSPLink.Document.GetElementById("B1")
                    h.RaiseEvent("onClick")
                End If
                ' When pietablaframecontenido.asp loads, the principal frame is sent to the query
                ' page for the current run. On a normal run intCapturaBSPLink picks the page.
                ' While bActualizandoEst is set, Origen picks it instead, and Origen has no case
                ' for querybilled0.asp.
                If e.Url.AbsoluteUri = "https://www.bsplink.iata.org/bsplink14/pietablaframecontenido.asp" Or e.Url.AbsoluteUri = "https://www.bsplink.iata.org/bsplink14b/pietablaframecontenido.asp" Then
                    ' bActualizandoEst marks a status-refresh run. LimpiaBanderasBSPLink clears it
                    ' at every load, stop and close of the form.
                    If Not bActualizandoEst Then
                        ' On a normal run, intCapturaBSPLink was set from Origen in
                        ' frmBSPLink_Load, or to 4 for TipoCaptura 4. Values 1 and 4 are the two
                        ' refund query pages. Values 2 and 3 share the memo query page, where
                        ' Origen later decides whether ADM or ACM is selected.
                        Select Case intCapturaBSPLink
                            Case 1
                                ' "bsplink14" is a prefix of "bsplink14b", so the test has to
                                ' search for the longer name. A result of 0 means the bsplink14
                                ' path. The same test keeps every later navigation on the path of
                                ' the page just loaded.
                                If InStr(e.Url.AbsoluteUri, "bsplink14b") = 0 Then
                                    ' Only the principal frame is navigated. The next
                                    ' DocumentCompleted for the query page is then handled by the
                                    ' query-page blocks further down in this same branch, while
                                    ' the rest of the frameset stays loaded.
                                    Me.wbBSPLink.Document.Window.Frames("principal").Navigate("https://www.bsplink.iata.org/bsplink14/rfnd/query/refundsquery0.asp")
                                Else
                                    Me.wbBSPLink.Document.Window.Frames("principal").Navigate("https://www.bsplink.iata.org/bsplink14b/rfnd/query/refundsquery0.asp")
                                End If
                            ' Case 4 is the refund period run, which frmBSPLink_Load sets for
                            ' TipoCaptura 4. It opens querybilled0.asp instead of the refund
                            ' query, and the query-page block below treats both URLs the same way.
                            Case 4
                                If InStr(e.Url.AbsoluteUri, "bsplink14b") = 0 Then
                                    Me.wbBSPLink.Document.Window.Frames("principal").Navigate("https://www.bsplink.iata.org/bsplink14/rfnd/query/querybilled0.asp")
                                Else
                                    Me.wbBSPLink.Document.Window.Frames("principal").Navigate("https://www.bsplink.iata.org/bsplink14b/rfnd/query/querybilled0.asp")
                                End If
                            ' Both memo kinds open acdm_query.asp. The block for that URL selects
                            ' the "adm" or "acm" radio according to Origen.
                            Case 2, 3
                                If InStr(e.Url.AbsoluteUri, "bsplink14b") = 0 Then
                                    Me.wbBSPLink.Document.Window.Frames("principal").Navigate("https://www.bsplink.iata.org/bsplink14/acdm/acdm_query.asp")
                                Else
                                    Me.wbBSPLink.Document.Window.Frames("principal").Navigate("https://www.bsplink.iata.org/bsplink14b/acdm/acdm_query.asp")
                                End If
                            ' Any other intCapturaBSPLink leaves the principal frame as it is.
                            Case Else
                        End Select
                    Else
                        ' On a refresh run there is no Case 4, so a refund refresh opens
                        ' refundsquery0.asp. Any Origen other than 1, 2 or 3 leaves the frame as
                        ' it is.
                        Select Case Origen
                            Case 1
                                If InStr(e.Url.AbsoluteUri, "bsplink14b") = 0 Then
                                    Me.wbBSPLink.Document.Window.Frames("principal").Navigate("https://www.bsplink.iata.org/bsplink14/rfnd/query/refundsquery0.asp")
                                Else
                                    Me.wbBSPLink.Document.Window.Frames("principal").Navigate("https://www.bsplink.iata.org/bsplink14b/rfnd/query/refundsquery0.asp")
                                End If
                            Case 2, 3
                                If InStr(e.Url.AbsoluteUri, "bsplink14b") = 0 Then
                                    Me.wbBSPLink.Document.Window.Frames("principal").Navigate("https://www.bsplink.iata.org/bsplink14/acdm/acdm_query.asp")
                                Else
                                    Me.wbBSPLink.Document.Window.Frames("principal").Navigate("https://www.bsplink.iata.org/bsplink14b/acdm/acdm_query.asp")
                                End If
                        End Select
                    End If
                End If

                ' refundsquery0.asp and querybilled0.asp share this block. Inside Case 1,
                ' intCapturaBSPLink then decides between two paths: tick the statuses and query at
                ' once, or ask for a period range first.
                If e.Url.AbsoluteUri = "https://www.bsplink.iata.org/bsplink14/rfnd/query/refundsquery0.asp" Or e.Url.AbsoluteUri = "https://www.bsplink.iata.org/bsplink14b/rfnd/query/refundsquery0.asp" Or e.Url.AbsoluteUri = "https://www.bsplink.iata.org/bsplink14/rfnd/query/querybilled0.asp" Or e.Url.AbsoluteUri = "https://www.bsplink.iata.org/bsplink14b/rfnd/query/querybilled0.asp" Then
                    ' With no capture flag set, the query page was opened without a run, so only
                    ' the stop button is hidden and navigation is marked finished.
                    If Not bActualizandoEst And Not bReembolsosDisp And Not bReembPer Then
                        Me.tsbDetener.Visible = False
                        modTalviVo.bNavegando = False
                    Else
                        ' Only Origen 1 is handled on these pages. If Origen is 2 or 3 when one of
                        ' them loads, nothing is filled and the run waits for another load.
                        Select Case Origen
                            Case 1
                                ' intCapturaBSPLink 1 ticks every status and queries straight
                                ' away. Any other value, which on this page is 4 for a period run,
                                ' takes the Else path and asks the user for a period range first.
                                If intCapturaBSPLink = 1 Then
                                    Dim z As HtmlElementCollection
                                    ' The query page lives in the principal frame, so its inputs
                                    ' are collected from that frame's document and not from the
                                    ' top document.
                                    z = Me.wbBSPLink.Document.Window.Frames("principal").Document.GetElementsByTagName("input")
                                    ' The fourth input (index 3) is clicked first. The input
                                    ' collection is then fetched again, so the loop sees the form
                                    ' as it stands after that click's handlers have run.
                                    h = z.Item(3)
                                    h.RaiseEvent("onclick")
                                    z = Me.wbBSPLink.Document.Window.Frames("principal").Document.GetElementsByTagName("input")
                                    ' m is taken from the second collection, the one fetched after
                                    ' the first click, so the loop covers the inputs as they stand
                                    ' at that point.
                                    Dim m As Integer = z.Count - 1
                                    Dim i As Integer = 0
                                    For i = 0 To m
                                        h = z.Item(i)
                                        ' Each element is cast to IHTMLInputElement so that type,
                                        ' value and checked can be read.
                                        ' GetElementsByTagName("input") returns only input
                                        ' elements, so the cast holds for every item.
                                        Dim disp As IHTMLInputElement = h.DomElement
                                        ' Every checkbox named "status" is ticked. The loop stops
                                        ' at the Query button, so only checkboxes that come before
                                        ' the button in document order are changed.
                                        If h.Name = "status" AndAlso disp.type = "checkbox" Then
                                            disp.checked = True
                                        End If
                                        ' If no button input carries one of the three captions,
                                        ' the loop runs to the end without clicking. No query is
                                        ' sent, and the run stays on this page until another load
                                        ' arrives.
                                        If disp.type = "button" And (disp.value = "Query" Or disp.value = "Consulta" Or disp.value = "Consultar") Then
                                            ' bQueryButtonClicked is True only while the click
                                            ' event is being raised. If this handler is re-entered
                                            ' during that time, it does not click a second time.
                                            ' Exit For stops at the first matching button either
                                            ' way.
                                            If Not bQueryButtonClicked Then
                                                bQueryButtonClicked = True
                                                ' RaiseEvent runs the button's onclick handler
                                                ' before it returns. The page the click requests
                                                ' loads afterwards and is handled by a new call of
                                                ' this handler.
                                                h.RaiseEvent("onclick")
                                                bQueryButtonClicked = False
                                                Exit For
                                            End If
                                        End If
                                    Next
                                Else
                                    ' For a period run, frmPeriodos is shown modally. After OK,
                                    ' the chosen range is read from modTalviVo (intPerIniReemb,
                                    ' intPerFinReemb, intMesReemb, intAnioReemb) into selects P1,
                                    ' P2 and M1 and into input A2.
                                    Dim fPer As New frmPeriodos
                                    ' ShowDialog blocks this handler until the dialog closes, so
                                    ' the query page stays as it was loaded while the user picks
                                    ' the range.
                                    fPer.ShowDialog()
                                    ' Only OK goes on to fill the page. Any other result, such as
                                    ' closing the dialog, takes the cancel path below.
                                    If fPer.DialogResult = Windows.Forms.DialogResult.OK Then
                                        ' Assigning value to an HTMLSelectElement selects the
                                        ' option whose value matches, so the numbers kept in
                                        ' modTalviVo have to equal option values in P1 and P2.
                                        h = Me.wbBSPLink.Document.Window.Frames("principal").Document.GetElementById("P1")
                                        Dim ifsc As HTMLSelectElement = h.DomElement
                                        ' The Integer is converted to text on assignment with no
                                        ' padding, unlike the month below, which is padded to two
                                        ' digits.
                                        ifsc.value = modTalviVo.intPerIniReemb

                                        h = Me.wbBSPLink.Document.Window.Frames("principal").Document.GetElementById("P2")
                                        ifsc = h.DomElement
                                        ifsc.value = modTalviVo.intPerFinReemb

                                        h = Me.wbBSPLink.Document.Window.Frames("principal").Document.GetElementById("M1")
                                        ifsc = h.DomElement
                                        ' The month is written with two digits: 3 becomes "03",
                                        ' and 11 stays "11".
                                        If Len(CStr(modTalviVo.intMesReemb)) = 1 Then
                                            ifsc.value = "0" & modTalviVo.intMesReemb
                                        Else
                                            ifsc.value = modTalviVo.intMesReemb
                                        End If

                                        h = Me.wbBSPLink.Document.Window.Frames("principal").Document.GetElementById("M1")
                                        ifsc = h.DomElement
                                        If Len(CStr(modTalviVo.intMesReemb)) = 1 Then
                                            ifsc.value = "0" & modTalviVo.intMesReemb
                                        Else
                                            ifsc.value = modTalviVo.intMesReemb
                                        End If

                                        ' A2 is a text input, so the year goes in as plain text
                                        ' through HTMLInputElement.value instead of through an
                                        ' option lookup.
                                        h = Me.wbBSPLink.Document.Window.Frames("principal").Document.GetElementById("A2")
                                        Dim c As HTMLInputElement = h.DomElement
                                        c.value = modTalviVo.intAnioReemb

                                        h = Me.wbBSPLink.Document.Window.Frames("principal").Document.GetElementById("A2")
                                        c = h.DomElement
                                        c.value = modTalviVo.intAnioReemb

                                        Dim x As HtmlElementCollection
                                        x = Me.wbBSPLink.Document.Window.Frames("principal").Document.GetElementsByTagName("input")
                                        x = Me.wbBSPLink.Document.Window.Frames("principal").Document.GetElementsByTagName("input")

                                        ' The loop variable is h itself, so once the loop ends h
                                        ' points to the matched button, or to the last input.
                                        For Each h In x
                                            c = h.DomElement
                                            ' The query button is found by its caption, "Query" or
                                            ' "Consultar", and only the first match is clicked.
                                            If c.value = "Query" Or c.value = "Consultar" Then
                                                ' click() on the MSHTML element acts like a user
                                                ' click. It runs the onclick handler and the
                                                ' element's default action, whereas RaiseEvent
                                                ' elsewhere runs only the handler.
                                                c.click()
                                                Exit For
                                            End If
                                        Next
                                    Else
                                        ' Cancelling the dialog stops the browser and ends the run
                                        ' here. It clears the progress text, sets bMensaje and
                                        ' shows a notice; no query is sent.
                                        Me.wbBSPLink.Stop()
                                        modTalviVo.bNavegando = False
                                        modTalviVo.bMensaje = True
                                        modTalviVo.bActMsg = False
                                        modTalviVo.strMsgAct = ""
                                        MessageBox.Show("Proceso detenido!", "PROCESO DETENIDO", MessageBoxButtons.OK, MessageBoxIcon.Information)
                                        ' Exit Sub leaves from inside the Try, so the
                                        ' session-limit check after the main If is not reached.
                                        ' That check could not match this page in any case.
                                        Exit Sub
                                    End If
                                End If
                        End Select
                    End If
                End If

                ' This block tests only the ADM and ACM flags, so a refund flag alone never fills
                ' the memo query page.
                If e.Url.AbsoluteUri = "https://www.bsplink.iata.org/bsplink14/acdm/acdm_query.asp" Or e.Url.AbsoluteUri = "https://www.bsplink.iata.org/bsplink14b/acdm/acdm_query.asp" Then
                    ' With no ADM or ACM flag set, the query page was opened without a run, so
                    ' nothing is filled.
                    If Not bAdmDisp And Not bAcmDisp And Not bAdmPer And Not bAcmPer Then
                        Me.tsbDetener.Visible = False
                        modTalviVo.bNavegando = False
                    Else
                        ' Origen 2 fills the page for ADMs and Origen 3 for ACMs. Any other Origen
                        ' leaves the page untouched and the run waits.
                        Select Case Origen
                            Case 2
                                ' This is one pass over the inputs in document order. It selects
                                ' the "adm" option, then the list option, then clicks the first
                                ' "Submit" or "Aceptar" input and stops. Inputs after that button
                                ' are never visited, so every control set here has to come before
                                ' it in the page. An error anywhere in the fill ends the run with
                                ' a message, and the form is not submitted.
                                Try
                                    Dim x As HtmlElementCollection = Me.wbBSPLink.Document.Window.Frames("principal").Document.GetElementsByTagName("input")
                                    For Each h In x
                                        ' The cast to HTMLInputElement gives access to value,
                                        ' checked and outerHTML for radio, checkbox, text and
                                        ' button inputs alike.
                                        Dim ifsc As HTMLInputElement = h.DomElement
                                        ' Setting checked from code raises no event. onclick is
                                        ' raised right after it, so the page's handler for the
                                        ' memo-type choice runs before the list options further on
                                        ' are reached.
                                        If ifsc.value = "adm" Then
                                            ifsc.checked = True
                                            h.RaiseEvent("onclick")
                                        End If

                                        ' bAdmDisp is tested first. When both it and bAdmPer are
                                        ' set, only the pending list is chosen and the period
                                        ' dialog never opens.
                                        If bAdmDisp Then
                                            ' The value "pnd" or "bll" alone is not enough. The
                                            ' outerHTML must also contain opt_0_1 for the pending
                                            ' list or opt_0_3 for the period list, which separates
                                            ' inputs that share the same value. The ACM branch
                                            ' uses opt_1_1 and opt_1_3.
                                            If ifsc.value = "pnd" And InStr(1, ifsc.outerHTML, "opt_0_1") > 0 Then
                                                ifsc.checked = True
                                                h.RaiseEvent("onclick")
                                            End If
                                        Else
                                            If bAdmPer Then
                                                If ifsc.value = "bll" And InStr(1, ifsc.outerHTML, "opt_0_3") > 0 Then
                                                    ifsc.checked = True
                                                    h.RaiseEvent("onclick")

                                                    ' The dialog opens at the moment the period option
                                                    ' is ticked, in the middle of the input loop. P1,
                                                    ' P2, M1, A2 and cleaned must therefore already
                                                    ' exist in the page at that point, even those that
                                                    ' come after the current input.
                                                    Dim fPer As New frmPeriodos
                                                    fPer.ShowDialog()
                                                    ' After OK, the period fields are filled as on the
                                                    ' refund period query, with the month padded to two
                                                    ' digits.
                                                    If fPer.DialogResult = Windows.Forms.DialogResult.OK Then
                                                        h = Me.wbBSPLink.Document.Window.Frames("principal").Document.GetElementById("P1")
                                                        Dim ifsc1 As HTMLSelectElement = h.DomElement
                                                        ifsc1.value = modTalviVo.intPerIniReemb

                                                        h = Me.wbBSPLink.Document.Window.Frames("principal").Document.GetElementById("P2")
                                                        ifsc1 = h.DomElement
                                                        ifsc1.value = modTalviVo.intPerFinReemb

                                                        h = Me.wbBSPLink.Document.Window.Frames("principal").Document.GetElementById("M1")
                                                        ifsc1 = h.DomElement
                                                        If Len(CStr(modTalviVo.intMesReemb)) = 1 Then
                                                            ifsc1.value = "0" & modTalviVo.intMesReemb
                                                        Else
                                                            ifsc1.value = modTalviVo.intMesReemb
                                                        End If

                                                        h = Me.wbBSPLink.Document.Window.Frames("principal").Document.GetElementById("M1")
                                                        ifsc1 = h.DomElement
                                                        If Len(CStr(modTalviVo.intMesReemb)) = 1 Then
                                                            ifsc1.value = "0" & modTalviVo.intMesReemb
                                                        Else
                                                            ifsc1.value = modTalviVo.intMesReemb
                                                        End If

                                                        h = Me.wbBSPLink.Document.Window.Frames("principal").Document.GetElementById("A2")
                                                        ' ifsc, the loop's input variable, now points to A2,
                                                        ' and to cleaned after the next step when
                                                        ' bPerBorrados is set. The Submit test at the end of
                                                        ' this pass therefore reads that control's value,
                                                        ' not the period radio's, and the search for the
                                                        ' button continues with the next input.
                                                        ifsc = h.DomElement
                                                        ifsc.value = modTalviVo.intAnioReemb

                                                        h = Me.wbBSPLink.Document.Window.Frames("principal").Document.GetElementById("A2")
                                                        ifsc = h.DomElement
                                                        ifsc.value = modTalviVo.intAnioReemb

                                                        ' bPerBorrados also ticks the "cleaned" checkbox of
                                                        ' the period query.
                                                        If modTalviVo.bPerBorrados Then
                                                            h = Me.wbBSPLink.Document.Window.Frames("principal").Document.GetElementById("cleaned")
                                                            ifsc = h.DomElement
                                                            ifsc.checked = True
                                                        End If
                                                    Else
                                                        ' Cancelling ends the run as on the refund query
                                                        ' page. Exit Sub also leaves the inner Try, so its
                                                        ' Catch message is not shown.
                                                        Me.wbBSPLink.Stop()
                                                        modTalviVo.bNavegando = False
                                                        modTalviVo.bMensaje = True
                                                        modTalviVo.bActMsg = False
                                                        modTalviVo.strMsgAct = ""
                                                        MessageBox.Show("Proceso detenido!", "PROCESO DETENIDO", MessageBoxButtons.OK, MessageBoxIcon.Information)
                                                        Exit Sub
                                                    End If
                                                End If
                                            End If
                                        End If

                                        ' The button is recognised by its caption alone, in
                                        ' English or Spanish. A page with any other caption is
                                        ' never submitted, and the run waits on this page.
                                        If ifsc.value = "Submit" Or ifsc.value = "Aceptar" Then
                                            ' Exit For stops right after the click, so no input
                                            ' after the button is read or changed.
                                            ifsc.click()
                                            Exit For
                                        End If
                                    Next
                                Catch ex As Exception
                                    Me.tsbDetener.Visible = False
                                    modTalviVo.bNavegando = False
                                    modTalviVo.bMensaje = True
                                    modTalviVo.bActMsg = False
                                    modTalviVo.strMsgAct = ""
                                    ' The message refers to ADM's whichever control failed,
                                    ' because the radio, the list options, the period fields and
                                    ' the click all share this one Catch.
                                    MessageBox.Show("Ocurrió el siguiente error al llenar la consulta de ADM's: '" & ex.Message & "'.", "ERROR", MessageBoxButtons.OK, MessageBoxIcon.Error)
                                End Try
                            ' The ACM fill follows the same single pass with the "acm" radio and
                            ' the opt_1_ options. Its Catch is empty, so an error here shows no
                            ' message and leaves the stop button visible and bNavegando set.
                            Case 3
                                Try
                                    Dim x As HtmlElementCollection = Me.wbBSPLink.Document.Window.Frames("principal").Document.GetElementsByTagName("input")
                                    For Each h In x
                                        Dim ifsc As HTMLInputElement = h.DomElement

                                        ' The "acm" radio is checked and its onclick raised when
                                        ' the loop reaches it. Each input is visited once, so this
                                        ' happens once per load of the query page.
                                        If ifsc.value = "acm" Then
                                            ifsc.checked = True
                                            h.RaiseEvent("onclick")
                                        End If

                                        ' Unlike the ADM branch, the "pnd" option with opt_1_1 is
                                        ' ticked whenever it is met, not only when bAcmDisp is
                                        ' set. The period option is considered only for inputs
                                        ' that are not that one.
                                        If ifsc.value = "pnd" And InStr(1, ifsc.outerHTML, "opt_1_1") > 0 Then
                                            ifsc.checked = True
                                            h.RaiseEvent("onclick")
                                        Else
                                            If bAcmPer Then
                                                If ifsc.value = "bll" And InStr(1, ifsc.outerHTML, "opt_1_3") > 0 Then
                                                    ifsc.checked = True
                                                    h.RaiseEvent("onclick")

                                                    ' As for ADM, the dialog opens in the middle of the
                                                    ' input loop, right after the period option is
                                                    ' ticked.
                                                    Dim fPer As New frmPeriodos
                                                    fPer.ShowDialog()
                                                    If fPer.DialogResult = Windows.Forms.DialogResult.OK Then
                                                        h = Me.wbBSPLink.Document.Window.Frames("principal").Document.GetElementById("P1")
                                                        Dim ifsc1 As HTMLSelectElement = h.DomElement
                                                        ifsc1.value = modTalviVo.intPerIniReemb

                                                        h = Me.wbBSPLink.Document.Window.Frames("principal").Document.GetElementById("P2")
                                                        ifsc1 = h.DomElement
                                                        ifsc1.value = modTalviVo.intPerFinReemb

                                                        h = Me.wbBSPLink.Document.Window.Frames("principal").Document.GetElementById("M1")
                                                        ifsc1 = h.DomElement
                                                        If Len(CStr(modTalviVo.intMesReemb)) = 1 Then
                                                            ifsc1.value = "0" & modTalviVo.intMesReemb
                                                        Else
                                                            ifsc1.value = modTalviVo.intMesReemb
                                                        End If

                                                        h = Me.wbBSPLink.Document.Window.Frames("principal").Document.GetElementById("M1")
                                                        ifsc1 = h.DomElement
                                                        If Len(CStr(modTalviVo.intMesReemb)) = 1 Then
                                                            ifsc1.value = "0" & modTalviVo.intMesReemb
                                                        Else
                                                            ifsc1.value = modTalviVo.intMesReemb
                                                        End If

                                                        h = Me.wbBSPLink.Document.Window.Frames("principal").Document.GetElementById("A2")
                                                        ' ifsc is again repointed to A2, and to cleaned when
                                                        ' bPerBorrados is set, so the Submit test later in
                                                        ' this pass reads that control.
                                                        ifsc = h.DomElement
                                                        ifsc.value = modTalviVo.intAnioReemb

                                                        h = Me.wbBSPLink.Document.Window.Frames("principal").Document.GetElementById("A2")
                                                        ifsc = h.DomElement
                                                        ifsc.value = modTalviVo.intAnioReemb

                                                        If modTalviVo.bPerBorrados Then
                                                            h = Me.wbBSPLink.Document.Window.Frames("principal").Document.GetElementById("cleaned")
                                                            ifsc = h.DomElement
                                                            ifsc.checked = True
                                                        End If
                                                    Else
                                                        Me.wbBSPLink.Stop()
                                                        modTalviVo.bNavegando = False
                                                        modTalviVo.bMensaje = True
                                                        modTalviVo.bActMsg = False
                                                        modTalviVo.strMsgAct = ""
                                                        MessageBox.Show("Proceso detenido!", "PROCESO DETENIDO", MessageBoxButtons.OK, MessageBoxIcon.Information)
                                                        Exit Sub
                                                    End If
                                                End If
                                            End If
                                        End If

                                        If ifsc.value = "Submit" Or ifsc.value = "Aceptar" Then
                                            ifsc.click()
                                            Exit For
                                        End If
                                    Next
                                Catch ex As Exception
                                End Try
                        End Select
                    End If
                End If

                ' A result page is processed only while a capture flag is set and only for the
                ' list URL of the current Origen: refundsquery1.asp for refunds,
                ' acdm_query_result.asp for ADM and ACM.
                If bReembolsosDisp Or bReembPer Or bAdmDisp Or bAcmDisp Or bAdmPer Or bAcmPer Then
                    ' Origen, not the flag, chooses the Case. For Origen 2 and 3, bNoNavegar is
                    ' set as soon as the URL matches, before their own flags are tested.
                    Select Case Origen
                        Case 1
                            ' InStr is used here instead of equality, so the refund list URL may
                            ' carry extra text, such as a query string, and still match. The ADM
                            ' and ACM lists below are matched exactly.
                            If InStr(e.Url.AbsoluteUri, "https://www.bsplink.iata.org/bsplink14/rfnd/query/refundsquery1.asp") > 0 Or InStr(e.Url.AbsoluteUri, "https://www.bsplink.iata.org/bsplink14b/rfnd/query/refundsquery1.asp") > 0 Then
                                ' This is set before any detail navigation starts, so the detail
                                ' page's own load takes the Else branch of the outer If. It is
                                ' cleared again only in three places: after a detail has been
                                ' stored and GoBack is called, just before the next result page is
                                ' requested, or when the run ends.
                                bNoNavegar = True
                                ' The refund flags are tested again because the URL test alone is
                                ' enough to set bNoNavegar. Only a refund run goes on to read the
                                ' list.
                                If bReembolsosDisp Or bReembPer Then
                                    ' The principal frame's HTML is copied once into strHTML for
                                    ' the label searches. pg_table and BSCROLL are later looked up
                                    ' on the live document of the same frame.
                                    Dim ifrm As HtmlWindow = Me.wbBSPLink.Document.Window.Frames("principal")
                                    Dim strHTML As String = ifrm.Document.Body.OuterHtml
                                    ' bListo records which label language was found: False for
                                    ' Spanish, True for English. Later it decides whether BSCROLL
                                    ' gets "Página" or "Page".
                                    Dim bListo As Boolean
                                    Dim strFolioSel As String
                                    bListo = False

                                    ' The total page count is found by searching for the label of
                                    ' the current page, so it only matches while intPagina equals
                                    ' the page number the portal shows. Example: with intPagina =
                                    ' 2 and "Página&nbsp;2&nbsp;de&nbsp;12<" in the HTML, the
                                    ' three characters after the label are "12<", which becomes
                                    ' "12". At most three digits are read. When neither the
                                    ' Spanish nor the English label for intPagina is found, the
                                    ' list is treated as a single page.
                                    If InStr(1, strHTML, "Página" & "&nbsp;" & intPagina & "&nbsp;" & "de" & "&nbsp;") > 0 Then
                                        bListo = False
                                        strPaginas = Trim(Replace(Mid(strHTML, InStr(1, strHTML, "Página" & "&nbsp;" & intPagina & "&nbsp;" & "de" & "&nbsp;") + Len("Página" & "&nbsp;" & intPagina & "&nbsp;" & "de" & "&nbsp;"), 3), "<", ""))

                                        ' When the three characters are not numeric, intPaginas
                                        ' keeps its previous value and the record count is not
                                        ' read on this load.
                                        If IsNumeric(strPaginas) Then
                                            intPaginas = CInt(strPaginas)
                                            ' 22 is Len("Registros Leídos&nbsp;"), so Mid starts
                                            ' at the record count, and the next line cuts it at
                                            ' the following "&". Example: "Registros
                                            ' Leídos&nbsp;37&nbsp;" gives "37". The IsNumeric
                                            ' check decides whether the count is used. If no "&"
                                            ' follows, the length passed to Mid is −1, which
                                            ' throws.
                                            strPaginas = Mid(strHTML, InStr(1, strHTML, "Registros Leídos" & "&nbsp;") + 22)
                                            strPaginas = Mid(strPaginas, 1, InStr(1, strPaginas, "&") - 1)

                                            If IsNumeric(strPaginas) Then
                                                ' The text is converted to Integer on assignment,
                                                ' after IsNumeric has approved it.
                                                intReembDispTot = strPaginas
                                            End If
                                        End If
                                    Else
                                        ' Spanish labels are tried first, so if a page carried
                                        ' both forms, the Spanish one would decide bListo.
                                        If InStr(1, strHTML, "Page" & "&nbsp;" & intPagina & "&nbsp;" & "of" & "&nbsp;") > 0 Then
                                            bListo = True
                                            strPaginas = Trim(Replace(Mid(strHTML, InStr(1, strHTML, "Page" & "&nbsp;" & intPagina & "&nbsp;" & "of" & "&nbsp;") + Len("Page" & "&nbsp;" & intPagina & "&nbsp;" & "of" & "&nbsp;"), 3), "<", ""))

                                            If IsNumeric(strPaginas) Then
                                                intPaginas = CInt(strPaginas)
                                                ' 19 is Len("Found Records&nbsp;"), the English form
                                                ' of the same count.
                                                strPaginas = Mid(strHTML, InStr(1, strHTML, "Found Records" & "&nbsp;") + 19)
                                                strPaginas = Mid(strPaginas, 1, InStr(1, strPaginas, "&") - 1)

                                                If IsNumeric(strPaginas) Then
                                                    intReembDispTot = strPaginas
                                                End If
                                            End If
                                        Else
                                            ' No page label means a one-page list, so only the
                                            ' record count is read, from whichever label language
                                            ' is present.
                                            intPaginas = 1
                                            If InStr(1, strHTML, "Registros Leídos" & "&nbsp;") > 0 Then
                                                bListo = False
                                                strPaginas = Mid(strHTML, InStr(1, strHTML, "Registros Leídos" & "&nbsp;") + 22)
                                                strPaginas = Mid(strPaginas, 1, InStr(1, strPaginas, "&") - 1)

                                                If IsNumeric(strPaginas) Then
                                                    intReembDispTot = strPaginas
                                                End If
                                            Else
                                                If InStr(1, strHTML, "Found Records" & "&nbsp;") > 0 Then
                                                    bListo = True
                                                    strPaginas = Mid(strHTML, InStr(1, strHTML, "Found Records" & "&nbsp;") + 19)
                                                    strPaginas = Mid(strPaginas, 1, InStr(1, strPaginas, "&") - 1)

                                                    If IsNumeric(strPaginas) Then
                                                        intReembDispTot = strPaginas
                                                    End If
                                                End If
                                            End If
                                        End If
                                    End If

                                    ' Each pass works on the result page currently shown. If a
                                    ' folio on it has not been opened yet, the pass ends early at
                                    ' Exit Select. If all have, intPagina moves on and BSCROLL is
                                    ' clicked to load the next page, which re-enters this handler.
                                    ' If BSCROLL is missing or the click fails, the empty Catch
                                    ' lets the loop advance intPagina over the same table until it
                                    ' passes intPaginas, and the run then finishes.
                                    Do Until intPagina > intPaginas
                                        ' A missing pg_table makes h Nothing. Reading DomElement
                                        ' then throws into the outer Catch, which ends the run.
                                        h = ifrm.Document.GetElementById("pg_table")
                                        Dim tabla As IHTMLTable = h.DomElement

                                        ' Row 0 of pg_table is the header, so rows.length − 1 is
                                        ' the number of documents on this page; for example, 21
                                        ' rows give 20. It stands in for the total only when no
                                        ' total could be read.
                                        intReembDisp = tabla.rows.length - 1
                                        If intReembDispTot = 0 Then
                                            intReembDispTot = intReembDisp
                                        End If

                                        ' Rows are walked in document order, so within a page
                                        ' folios are opened from the top of the grid down.
                                        For Each r As IHTMLTableRow In tabla.rows
                                            If r.rowIndex > 0 Then
                                                ' Only cell 0 is parsed. The other cells of each row
                                                ' are still enumerated but not read.
                                                For Each c As IHTMLTableCell In r.cells
                                                    Dim tblC As HTMLTableCell = c
                                                    If tblC.cellIndex = 0 Then
                                                        ' 6 is Len("value="). The folio is the text from
                                                        ' there up to "name=", or up to "type=" when the
                                                        ' first cut is not numeric. Example: "value=12345
                                                        ' name=doc" gives "12345".
                                                        strFolioSel = Mid(tblC.innerHTML, InStr(1, tblC.innerHTML, "value=") + 6)
                                                        strFolioSel = Trim(Mid(strFolioSel, 1, InStr(1, strFolioSel, "name=") - 1))

                                                        ' The fallback cut works on the text already cut at
                                                        ' "name=", not on the whole cell. It only helps when
                                                        ' "type=" appears between "value=" and "name=". If
                                                        ' "name=" is absent from the cell, the first cut
                                                        ' passes Mid a length of −1 and throws.
                                                        If Not IsNumeric(strFolioSel) Then
                                                            strFolioSel = Trim(Mid(strFolioSel, 1, InStr(1, strFolioSel, "type=") - 1))
                                                        End If

                                                        ' The text is converted when assigned to the Double
                                                        ' field, so non-numeric text throws and ends the run
                                                        ' in the outer Catch. The detail page is later
                                                        ' recognised by comparing its URL with "doc=" &
                                                        ' dblFolioConsultado. The number therefore has to
                                                        ' print back as the exact text it was read from; a
                                                        ' leading zero, for example, would not survive the
                                                        ' conversion.
                                                        dblFolioConsultado = strFolioSel

                                                        ' strFoliosConsultados is a space-separated list of
                                                        ' every folio opened in this run. It survives the
                                                        ' reloads of the list and is emptied only when the
                                                        ' run finishes. intReembProc counts each newly
                                                        ' opened folio for the progress text.
                                                        If InStr(1, " " & strFoliosConsultados & " ", " " & strFolioSel & " ") = 0 Then
                                                            intReembProc += 1
                                                            ' The first folio is stored without a leading space.
                                                            ' The space-padded search above still finds it at
                                                            ' the start of the list, because the list is padded
                                                            ' on both sides before the search.
                                                            If Len(strFoliosConsultados) > 0 Then
                                                                strFoliosConsultados = strFoliosConsultados & " " & strFolioSel
                                                            Else
                                                                strFoliosConsultados = strFolioSel
                                                            End If

                                                            ' For example, the third new folio of a 37-record
                                                            ' list gives "(3 de 37)". bActMsg is set with the
                                                            ' text and is cleared together with it when the run
                                                            ' ends.
                                                            modTalviVo.strMsgAct = "Obteniendo reembolsos disponibles en BSPLink (" & intReembProc & " de " & intReembDispTot & ")"
                                                            modTalviVo.bActMsg = True
                                                            ' The detail request follows the path of the list
                                                            ' page just loaded, read from e.Url, so a run that
                                                            ' started under bsplink14b stays there.
                                                            If InStr(e.Url.AbsoluteUri, "bsplink14b") = 0 Then
                                                                Me.wbBSPLink.Document.Window.Frames("principal").Navigate("https://www.bsplink.iata.org/bsplink14/rfnd/detail.asp?doc=" & strFolioSel)
                                                            Else
                                                                Me.wbBSPLink.Document.Window.Frames("principal").Navigate("https://www.bsplink.iata.org/bsplink14b/rfnd/detail.asp?doc=" & strFolioSel)
                                                            End If
                                                            ' Exit Select leaves both For Each loops, the Do
                                                            ' loop and Select Case Origen in one step. Only one
                                                            ' detail page is requested per call, and the
                                                            ' end-of-run block below is skipped. GoBack from the
                                                            ' detail page reloads this list, and the same scan
                                                            ' then passes over folios already in
                                                            ' strFoliosConsultados and opens the next one.
                                                            Exit Select
                                                        End If
                                                    End If
                                                Next
                                            End If
                                        Next
                                        ' The page number advances only after every folio on the
                                        ' current page has been found in strFoliosConsultados.
                                        intPagina += 1
                                        h = ifrm.Document.GetElementById("BSCROLL")

                                        Try
                                            Dim txt As HTMLInputElement = h.DomElement
                                            If Not bListo Then
                                                ' The control takes the target page as one word in
                                                ' the detected language, for example "Página3" or
                                                ' "Page3". bNoNavegar is cleared so the next list
                                                ' page is handled by the list branch.
                                                txt.value = "Página" & intPagina
                                            Else
                                                txt.value = "Page" & intPagina
                                            End If
                                            bNoNavegar = False
                                            ' click() asks the portal for the page written into
                                            ' BSCROLL. That page arrives as a new
                                            ' DocumentCompleted. Because intPagina was already
                                            ' advanced, the label search there looks for the new
                                            ' page number.
                                            txt.click()
                                            ' If the last page has just been walked and BSCROLL is
                                            ' still present, the click asks for page intPaginas +
                                            ' 1. On that load no page label matches intPagina, so
                                            ' intPaginas becomes 1, the Do loop is skipped and the
                                            ' end-of-run block runs. A run therefore ends on a
                                            ' load where no detail is opened and no click is made.
                                            Exit Select
                                        Catch ex As Exception
                                        End Try
                                    Loop

                                    ' This is reached only when no detail was requested and no
                                    ' next page was clicked, meaning every page was walked. The
                                    ' paging counters and the visited list are reset so the next
                                    ' run starts at page 1. intNumMsg = 2 is the code set when a
                                    ' refund run finishes; the ADM and ACM branches set 4 and 5.
                                    If intPagina > intPaginas Then
                                        Me.tsbDetener.Visible = False
                                        modTalviVo.intNumMsg = 2
                                        modTalviVo.bMensaje = True
                                        modTalviVo.bActMsg = False
                                        modTalviVo.strMsgAct = ""
                                        ' Only bReembolsosDisp is cleared here. bReembPer keeps
                                        ' its value until LimpiaBanderasBSPLink runs when the form
                                        ' is loaded, stopped or closed.
                                        bReembolsosDisp = False
                                        bNoNavegar = False
                                        modTalviVo.bNavegando = False
                                        strFoliosConsultados = ""

                                        intPagina = 1
                                        intPaginas = 1
                                    End If
                                End If
                            End If
                        ' The memo list is matched by exact equality. Unlike the refund list, a
                        ' list URL with extra text is not processed.
                        Case 2
                            If e.Url.AbsoluteUri = "https://www.bsplink.iata.org/bsplink14/acdm/acdm_query_result.asp" Or e.Url.AbsoluteUri = "https://www.bsplink.iata.org/bsplink14b/acdm/acdm_query_result.asp" Then
                                bNoNavegar = True
                                If bAdmDisp Or bAdmPer Then
                                    Dim ifrm As HtmlWindow = Me.wbBSPLink.Document.Window.Frames("principal")
                                    Dim strHTML As String = ifrm.Document.Body.OuterHtml
                                    Dim bListo As Boolean
                                    Dim strFolioSel As String
                                    bListo = False

                                    ' The page count and record total are read as for refunds,
                                    ' with the total going into intAdmDispTot.
                                    If InStr(1, strHTML, "Página" & "&nbsp;" & intPagina & "&nbsp;" & "de" & "&nbsp;") > 0 Then
                                        bListo = False
                                        strPaginas = Trim(Replace(Mid(strHTML, InStr(1, strHTML, "Página" & "&nbsp;" & intPagina & "&nbsp;" & "de" & "&nbsp;") + Len("Página" & "&nbsp;" & intPagina & "&nbsp;" & "de" & "&nbsp;"), 3), "<", ""))

                                        If IsNumeric(strPaginas) Then
                                            intPaginas = CInt(strPaginas)
                                            strPaginas = Mid(strHTML, InStr(1, strHTML, "Registros Leídos" & "&nbsp;") + 22)
                                            strPaginas = Mid(strPaginas, 1, InStr(1, strPaginas, "&") - 1)

                                            If IsNumeric(strPaginas) Then
                                                intAdmDispTot = strPaginas
                                            End If
                                        End If
                                    Else
                                        If InStr(1, strHTML, "Page" & "&nbsp;" & intPagina & "&nbsp;" & "of" & "&nbsp;") > 0 Then
                                            bListo = True
                                            strPaginas = Trim(Replace(Mid(strHTML, InStr(1, strHTML, "Page" & "&nbsp;" & intPagina & "&nbsp;" & "of" & "&nbsp;") + Len("Page" & "&nbsp;" & intPagina & "&nbsp;" & "of" & "&nbsp;"), 3), "<", ""))

                                            If IsNumeric(strPaginas) Then
                                                intPaginas = CInt(strPaginas)
                                                strPaginas = Mid(strHTML, InStr(1, strHTML, "Found Records" & "&nbsp;") + 19)
                                                strPaginas = Mid(strPaginas, 1, InStr(1, strPaginas, "&") - 1)

                                                If IsNumeric(strPaginas) Then
                                                    intAdmDispTot = strPaginas
                                                End If
                                            End If
                                        Else
                                            intPaginas = 1
                                            If InStr(1, strHTML, "Registros Leídos" & "&nbsp;") > 0 Then
                                                bListo = False
                                                ' Single-page ADM and ACM lists take the record
                                                ' count from the p_regnum element instead of cutting
                                                ' it out of the HTML.
                                                strPaginas = ifrm.Document.GetElementById("p_regnum").OuterText

                                                If IsNumeric(strPaginas) Then
                                                    intAdmDispTot = strPaginas
                                                End If
                                            Else
                                                If InStr(1, strHTML, "Found Records" & "&nbsp;") > 0 Then
                                                    bListo = True
                                                    ' If p_regnum is missing, reading OuterText throws
                                                    ' into the outer Catch and the run ends.
                                                    strPaginas = ifrm.Document.GetElementById("p_regnum").OuterText

                                                    If IsNumeric(strPaginas) Then
                                                        intAdmDispTot = strPaginas
                                                    End If
                                                End If
                                            End If
                                        End If
                                    End If

                                    ' This is the same page walk as for refunds, with
                                    ' acdm_detail.asp as the detail page and intAdmProc counting
                                    ' progress.
                                    Do Until intPagina > intPaginas

                                        ' As on the refund list, a missing pg_table ends the run
                                        ' through the outer Catch.
                                        h = ifrm.Document.GetElementById("pg_table")
                                        Dim tabla As IHTMLTable = h.DomElement

                                        ' Row 0 is the header, so a grid of 11 rows gives 10 ADMs
                                        ' on this page.
                                        intAdmDisp = tabla.rows.length - 1
                                        If intAdmDispTot = 0 Then
                                            intAdmDispTot = intAdmDisp
                                        End If

                                        For Each r As IHTMLTableRow In tabla.rows
                                            If r.rowIndex > 0 Then
                                                For Each c As IHTMLTableCell In r.cells
                                                    Dim tblC As HTMLTableCell = c
                                                    If tblC.cellIndex = 0 Then
                                                        strFolioSel = Mid(tblC.innerHTML, InStr(1, tblC.innerHTML, "value=") + 6)
                                                        strFolioSel = Trim(Mid(strFolioSel, 1, InStr(1, strFolioSel, "name=") - 1))

                                                        If Not IsNumeric(strFolioSel) Then
                                                            strFolioSel = Trim(Mid(strFolioSel, 1, InStr(1, strFolioSel, "type=") - 1))
                                                        End If

                                                        dblFolioConsultado = strFolioSel
                                                        ' ADM and ACM also keep the folio as text. The
                                                        ' detail URL check accepts either the text or the
                                                        ' Double form of the folio.
                                                        strFolioConsultado = strFolioSel

                                                        If InStr(1, " " & strFoliosConsultados & " ", " " & strFolioSel & " ") = 0 Then
                                                            intAdmProc += 1
                                                            If Len(strFoliosConsultados) > 0 Then
                                                                strFoliosConsultados = strFoliosConsultados & " " & strFolioSel
                                                            Else
                                                                strFoliosConsultados = strFolioSel
                                                            End If

                                                            ' intAdmProc counts the ADMs opened so far in this
                                                            ' run. It is shown against intAdmDispTot, the total
                                                            ' read from the page or, failing that, from the
                                                            ' grid.
                                                            modTalviVo.strMsgAct = "Obteniendo ADM's disponibles en BSPLink (" & intAdmProc & " de " & intAdmDispTot & ")"
                                                            modTalviVo.bActMsg = True
                                                            If InStr(e.Url.AbsoluteUri, "bsplink14b") = 0 Then
                                                                Me.wbBSPLink.Document.Window.Frames("principal").Navigate("https://www.bsplink.iata.org/bsplink14/acdm/acdm_detail.asp?doc=" & strFolioSel)
                                                            Else
                                                                Me.wbBSPLink.Document.Window.Frames("principal").Navigate("https://www.bsplink.iata.org/bsplink14b/acdm/acdm_detail.asp?doc=" & strFolioSel)
                                                            End If
                                                            ' Exit Select ends this call after one detail
                                                            ' request, as for refunds.
                                                            Exit Select
                                                        End If
                                                    End If
                                                Next
                                            End If
                                        Next
                                        intPagina += 1

                                        ' BSCROLL is written and clicked as for refunds, with
                                        ' "Página" or "Page" chosen by bListo.
                                        h = ifrm.Document.GetElementById("BSCROLL")

                                        Try
                                            Dim txt As HTMLInputElement = h.DomElement
                                            If Not bListo Then
                                                txt.value = "Página" & intPagina
                                            Else
                                                txt.value = "Page" & intPagina
                                            End If
                                            bNoNavegar = False
                                            txt.click()
                                            Exit Select
                                        Catch ex As Exception
                                        End Try
                                    Loop

                                    ' When an ADM run finishes, both folio fields and the visited
                                    ' list are cleared, and intNumMsg = 4.
                                    If intPagina > intPaginas Then
                                        Me.tsbDetener.Visible = False
                                        modTalviVo.intNumMsg = 4
                                        modTalviVo.bMensaje = True
                                        modTalviVo.bActMsg = False
                                        modTalviVo.strMsgAct = ""
                                        ' bAdmPer is not cleared here. LimpiaBanderasBSPLink
                                        ' clears it when the form is loaded, stopped or closed.
                                        bAdmDisp = False
                                        bNoNavegar = False
                                        modTalviVo.bNavegando = False
                                        ' Clearing both folio fields means a late load of the last
                                        ' detail URL no longer matches in the Else branch, which
                                        ' compares against these values.
                                        strFolioConsultado = ""
                                        dblFolioConsultado = 0
                                        strFoliosConsultados = ""

                                        intPagina = 1
                                        intPaginas = 1
                                    End If
                                End If
                            End If
                        Case 3
                            ' ACM lists share acdm_query_result.asp with ADM lists, and Origen is
                            ' what tells them apart.
                            If e.Url.AbsoluteUri = "https://www.bsplink.iata.org/bsplink14/acdm/acdm_query_result.asp" Or e.Url.AbsoluteUri = "https://www.bsplink.iata.org/bsplink14b/acdm/acdm_query_result.asp" Then
                                bNoNavegar = True
                                If bAcmDisp Or bAcmPer Then
                                    Dim ifrm As HtmlWindow = Me.wbBSPLink.Document.Window.Frames("principal")
                                    Dim strHTML As String = ifrm.Document.Body.OuterHtml
                                    Dim bListo As Boolean
                                    Dim strFolioSel As String
                                    bListo = False

                                    ' Page count and total are read as for ADMs, into
                                    ' intAcmDispTot.
                                    If InStr(1, strHTML, "Página" & "&nbsp;" & intPagina & "&nbsp;" & "de" & "&nbsp;") > 0 Then
                                        bListo = False
                                        strPaginas = Trim(Replace(Mid(strHTML, InStr(1, strHTML, "Página" & "&nbsp;" & intPagina & "&nbsp;" & "de" & "&nbsp;") + Len("Página" & "&nbsp;" & intPagina & "&nbsp;" & "de" & "&nbsp;"), 3), "<", ""))

                                        If IsNumeric(strPaginas) Then
                                            intPaginas = CInt(strPaginas)
                                            strPaginas = Mid(strHTML, InStr(1, strHTML, "Registros Leídos" & "&nbsp;") + 22)
                                            strPaginas = Mid(strPaginas, 1, InStr(1, strPaginas, "&") - 1)

                                            If IsNumeric(strPaginas) Then
                                                intAcmDispTot = strPaginas
                                            End If
                                        End If
                                    Else
                                        If InStr(1, strHTML, "Page" & "&nbsp;" & intPagina & "&nbsp;" & "of" & "&nbsp;") > 0 Then
                                            bListo = True
                                            strPaginas = Trim(Replace(Mid(strHTML, InStr(1, strHTML, "Page" & "&nbsp;" & intPagina & "&nbsp;" & "of" & "&nbsp;") + Len("Page" & "&nbsp;" & intPagina & "&nbsp;" & "of" & "&nbsp;"), 3), "<", ""))

                                            If IsNumeric(strPaginas) Then
                                                intPaginas = CInt(strPaginas)
                                                strPaginas = Mid(strHTML, InStr(1, strHTML, "Found Records" & "&nbsp;") + 19)
                                                strPaginas = Mid(strPaginas, 1, InStr(1, strPaginas, "&") - 1)

                                                If IsNumeric(strPaginas) Then
                                                    intAcmDispTot = strPaginas
                                                End If
                                            End If
                                        Else
                                            intPaginas = 1
                                            If InStr(1, strHTML, "Registros Leídos" & "&nbsp;") > 0 Then
                                                bListo = False
                                                ' As for ADMs, a single-page list takes its count
                                                ' from p_regnum. If that element is missing, reading
                                                ' OuterText throws into the outer Catch.
                                                strPaginas = ifrm.Document.GetElementById("p_regnum").OuterText

                                                If IsNumeric(strPaginas) Then
                                                    intAcmDispTot = strPaginas
                                                End If
                                            Else
                                                If InStr(1, strHTML, "Found Records" & "&nbsp;") > 0 Then
                                                    bListo = True
                                                    strPaginas = ifrm.Document.GetElementById("p_regnum").OuterText

                                                    If IsNumeric(strPaginas) Then
                                                        intAcmDispTot = strPaginas
                                                    End If
                                                End If
                                            End If
                                        End If
                                    End If

                                    ' This is the same page walk as for ADM, with intAcmProc
                                    ' counting progress.
                                    Do Until intPagina > intPaginas

                                        h = ifrm.Document.GetElementById("pg_table")
                                        Dim tabla As IHTMLTable = h.DomElement

                                        ' Row 0 is the header here too, so intAcmDisp is the
                                        ' number of ACMs on the page.
                                        intAcmDisp = tabla.rows.length - 1
                                        If intAcmDispTot = 0 Then
                                            intAcmDispTot = intAcmDisp
                                        End If

                                        For Each r As IHTMLTableRow In tabla.rows
                                            If r.rowIndex > 0 Then
                                                For Each c As IHTMLTableCell In r.cells
                                                    Dim tblC As HTMLTableCell = c
                                                    If tblC.cellIndex = 0 Then
                                                        strFolioSel = Mid(tblC.innerHTML, InStr(1, tblC.innerHTML, "value=") + 6)
                                                        strFolioSel = Trim(Mid(strFolioSel, 1, InStr(1, strFolioSel, "name=") - 1))

                                                        If Not IsNumeric(strFolioSel) Then
                                                            strFolioSel = Trim(Mid(strFolioSel, 1, InStr(1, strFolioSel, "type=") - 1))
                                                        End If

                                                        dblFolioConsultado = strFolioSel
                                                        strFolioConsultado = strFolioSel

                                                        If InStr(1, " " & strFoliosConsultados & " ", " " & strFolioSel & " ") = 0 Then
                                                            intAcmProc += 1
                                                            If Len(strFoliosConsultados) > 0 Then
                                                                strFoliosConsultados = strFoliosConsultados & " " & strFolioSel
                                                            Else
                                                                strFoliosConsultados = strFolioSel
                                                            End If

                                                            ' intAcmProc counts the ACMs opened in this run
                                                            ' against intAcmDispTot.
                                                            modTalviVo.strMsgAct = "Obteniendo ACM's disponibles en BSPLink (" & intAcmProc & " de " & intAcmDispTot & ")"
                                                            modTalviVo.bActMsg = True
                                                            If InStr(e.Url.AbsoluteUri, "bsplink14b") = 0 Then
                                                                Me.wbBSPLink.Document.Window.Frames("principal").Navigate("https://www.bsplink.iata.org/bsplink14/acdm/acdm_detail.asp?doc=" & strFolioSel)
                                                            Else
                                                                Me.wbBSPLink.Document.Window.Frames("principal").Navigate("https://www.bsplink.iata.org/bsplink14b/acdm/acdm_detail.asp?doc=" & strFolioSel)
                                                            End If
                                                            Exit Select

                                                        End If
                                                    End If
                                                Next
                                            End If
                                        Next
                                        intPagina += 1

                                        h = ifrm.Document.GetElementById("BSCROLL")

                                        Try
                                            Dim txt As HTMLInputElement = h.DomElement
                                            If Not bListo Then
                                                txt.value = "Página" & intPagina
                                            Else
                                                txt.value = "Page" & intPagina
                                            End If
                                            bNoNavegar = False
                                            txt.click()
                                            Exit Select
                                        Catch ex As Exception
                                        End Try
                                    Loop

                                    ' When an ACM run finishes, the same reset applies, with
                                    ' intNumMsg = 5.
                                    If intPagina > intPaginas Then
                                        Me.tsbDetener.Visible = False
                                        modTalviVo.intNumMsg = 5
                                        modTalviVo.bMensaje = True
                                        modTalviVo.bActMsg = False
                                        modTalviVo.strMsgAct = ""
                                        ' bAcmPer is left set here, as bAdmPer is in the ADM
                                        ' branch.
                                        bAcmDisp = False
                                        bNoNavegar = False
                                        modTalviVo.bNavegando = False
                                        ' Both folio fields are cleared so that a late load of the
                                        ' last ACM detail no longer matches.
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
                ' Detail pages are matched by URL against the folio requested last. A load that
                ' matches no case does nothing here, apart from the message.asp case for refunds.
                Select Case Origen
                    Case 1
                        If e.Url.AbsoluteUri = "https://www.bsplink.iata.org/bsplink14/rfnd/detail.asp?doc=" & dblFolioConsultado Or e.Url.AbsoluteUri = "https://www.bsplink.iata.org/bsplink14b/rfnd/detail.asp?doc=" & dblFolioConsultado Then
                            ' Navigate was called on the principal frame, so the detail content is
                            ' read from that frame's document.
                            Dim ifrm As HtmlWindow = Me.wbBSPLink.Document.Window.Frames("principal")
                            Dim strHTML As String = ifrm.Document.Body.OuterHtml
                            ' This refreshes a refund that is already stored. Status and amounts
                            ' are read again and written over the row whose reemb_folio_bsplink
                            ' equals the folio. No row is inserted, and if no row matches, the
                            ' UPDATE changes nothing.
                            If bActualizandoEst Then
                                ' db1 to db10 hold, in reading order: the cash amount, the card
                                ' amount, gross fare, fare used and commission. Then come the
                                ' value stored as reemb_iva_comision, the derived reemb_impuestos,
                                ' the penalty, the penalty tax and the refund to the passenger.
                                ' Each defaults to 0 when its cut is not numeric.
                                Dim db1 As Double = 0
                                Dim db2 As Double = 0
                                Dim db3 As Double = 0
                                Dim db4 As Double = 0
                                Dim db5 As Double = 0
                                Dim db6 As Double = 0
                                Dim db8 As Double = 0
                                Dim db9 As Double = 0
                                Dim db10 As Double = 0
                                Dim db7 As Double = 0

                                ' str1 receives the period. strS1 to strS11 are the intermediate
                                ' text cuts, one per field.
                                Dim str1 As String = ""
                                Dim strS1 As String
                                Dim strS2 As String
                                Dim strS3 As String
                                Dim strS4 As String
                                Dim strS5 As String
                                Dim strS6 As String
                                Dim strS7 As String
                                Dim strS8 As String
                                Dim strS9 As String
                                Dim strS10 As String
                                Dim strS11 As String
                                ' int1 has no initial value, but the status Select gives it one in
                                ' every case, since Case Else catches any text.
                                Dim int1 As Integer

                                ' 8 is Len("Status: "). The status text runs up to the next "<".
                                strS1 = Mid(strHTML, InStr(1, strHTML, "Status: ") + 8)
                                ' If no "<" follows the status, Mid is given a length of −1 and
                                ' throws into the outer Catch.
                                strS1 = Mid(strS1, 1, InStr(1, strS1, "<") - 1)

                                ' The portal status, in English or Spanish, becomes the stored
                                ' code. 1 is draft or pending, and also any text not listed. 2 is
                                ' "AUTHORISED"/"AUTORIZADO", 3 is "MODIFICADO POR EL AGENTE", 4 is
                                ' rejected, and 5 is "UNDER INVESTIGATION"/"BAJO REVISIÓN". Code 4
                                ' also skips the period lookup below.
                                Select Case UCase(strS1)
                                    Case "AUTHORISED", "AUTORIZADO"
                                        int1 = 2
                                    Case "DRAFT", "PENDING", "PENDIENTE"
                                        int1 = 1
                                    Case "MODIFICADO POR EL AGENTE"
                                        int1 = 3
                                    Case "REJECTED", "RECHAZADO"
                                        int1 = 4
                                    Case "UNDER INVESTIGATION", "BAJO REVISIÓN"
                                        int1 = 5
                                    Case Else
                                        int1 = 1
                                End Select

                                ' The cash amount follows the "Cash Amount:" label at a fixed
                                ' offset and runs up to the next "<". Text that is not numeric is
                                ' stored as 0.
                                strS2 = Mid(strHTML, InStr(1, strHTML, "Cash Amount:") + 22)
                                ' IsNumeric is checked before CDbl, so only text that converts
                                ' reaches CDbl. A blank cut stores 0.
                                If IsNumeric(Trim(Mid(strS2, 1, InStr(1, strS2, "<") - 1))) Then
                                    db1 = CDbl(Trim(Mid(strS2, 1, InStr(1, strS2, "<") - 1)))
                                Else
                                    db1 = 0
                                End If

                                ' Card data is read only when the two characters at the fixed
                                ' offset after "Card Type" contain AX, CA, VI, TP or DC. Otherwise
                                ' db2 stays 0.
                                If InStr(1, Mid(strHTML, InStr(1, strHTML, "Card Type") + 106, 2), "AX") > 0 Or InStr(1, Mid(strHTML, InStr(1, strHTML, "Card Type") + 106, 2), "CA") > 0 Or InStr(1, Mid(strHTML, InStr(1, strHTML, "Card Type") + 106, 2), "VI") > 0 Or InStr(1, Mid(strHTML, InStr(1, strHTML, "Card Type") + 106, 2), "TP") > 0 Or InStr(1, Mid(strHTML, InStr(1, strHTML, "Card Type") + 106, 2), "DC") > 0 Then
                                    strS7 = Mid(strHTML, InStr(1, strHTML, "Card Type") + 106, 2)

                                    ' From that spot, 13 characters are skipped to reach the card
                                    ' number, which runs up to "<". The card amount is in the cell
                                    ' after the second "<TD>" that follows (4 = Len("<TD>")).
                                    strS11 = Mid(strHTML, InStr(1, strHTML, "Card Type") + 106)
                                    strS11 = Mid(strS11, 14)

                                    strS8 = Mid(strS11, 14)
                                    strS11 = Trim(Mid(strS11, 1, InStr(1, strS11, "<") - 1))
                                    strS8 = Mid(strS8, InStr(1, strS8, "<TD>") + 4)
                                    strS8 = Mid(strS8, InStr(1, strS8, "<TD>") + 4)
                                    If IsNumeric(Trim(Mid(strS8, 1, InStr(1, strS8, "<") - 1))) Then
                                        db2 = CDbl(Trim(Mid(strS8, 1, InStr(1, strS8, "<") - 1)))
                                    Else
                                        db2 = 0
                                    End If
                                End If

                                ' Every money field is read the same way. The code jumps past the
                                ' label, then past the next "class=money>" (12 characters), and
                                ' reads up to the next "<". The label offset only has to land
                                ' before that cell, because the first money cell after it is
                                ' taken. If the label is missing, InStr gives 0 and the first
                                ' money cell near the top of the page is read instead.
                                strS9 = Mid(strHTML, InStr(1, strHTML, "GROSS FARE") + 10)
                                strS9 = Mid(strS9, InStr(1, strS9, "class=money>") + 12)
                                If IsNumeric(Trim(Mid(strS9, 1, InStr(1, strS9, "<") - 1))) Then
                                    db3 = CDbl(Trim(Mid(strS9, 1, InStr(1, strS9, "<") - 1)))
                                Else
                                    db3 = 0
                                End If

                                ' 20 is Len("Less Gross Fare Used"), so the search for the money
                                ' cell starts just after the label.
                                strS10 = Mid(strHTML, InStr(1, strHTML, "Less Gross Fare Used") + 20)
                                strS10 = Mid(strS10, InStr(1, strS10, "class=money>") + 12)
                                If IsNumeric(Trim(Mid(strS10, 1, InStr(1, strS10, "<") - 1))) Then
                                    db4 = CDbl(Trim(Mid(strS10, 1, InStr(1, strS10, "<") - 1)))
                                Else
                                    db4 = 0
                                End If

                                ' 10 is Len("Commission"). If the word appears earlier on the page
                                ' than the money table, that first occurrence is the one used.
                                strS3 = Mid(strHTML, InStr(1, strHTML, "Commission") + 10)
                                strS3 = Mid(strS3, InStr(1, strS3, "class=money>") + 12)
                                If IsNumeric(Trim(Mid(strS3, 1, InStr(1, strS3, "<") - 1))) Then
                                    db5 = CDbl(Trim(Mid(strS3, 1, InStr(1, strS3, "<") - 1)))
                                Else
                                    db5 = 0
                                    db6 = 0
                                End If

                                ' db6 is db5 × 0.15, and it stays 0 when there is no commission.
                                ' Example: 200 gives 30.
                                If db5 <> 0 Then
                                    db6 = db5 * 0.15
                                End If

                                ' Only 10 is added although "Cancellation Penalty" is 20
                                ' characters long. The result is the same, because the search for
                                ' "class=money>" starts inside the label and finds the first money
                                ' cell after it.
                                strS6 = Mid(strHTML, InStr(1, strHTML, "Cancellation Penalty") + 10)
                                strS6 = Mid(strS6, InStr(1, strS6, "class=money>") + 12)
                                If IsNumeric(Trim(Mid(strS6, 1, InStr(1, strS6, "<") - 1))) Then
                                    db8 = CDbl(Trim(Mid(strS6, 1, InStr(1, strS6, "<") - 1)))
                                Else
                                    db8 = 0
                                End If

                                ' "TAX on CP" is 9 characters, so adding 10 starts one past the
                                ' label. The money cell search then continues from there.
                                strS4 = Mid(strHTML, InStr(1, strHTML, "TAX on CP") + 10)
                                strS4 = Mid(strS4, InStr(1, strS4, "class=money>") + 12)
                                If IsNumeric(Trim(Mid(strS4, 1, InStr(1, strS4, "<") - 1))) Then
                                    db9 = CDbl(Trim(Mid(strS4, 1, InStr(1, strS4, "<") - 1)))
                                Else
                                    db9 = 0
                                End If

                                ' As with the penalty, the offset lands inside the label, which is
                                ' enough for the money cell search that follows.
                                strS5 = Mid(strHTML, InStr(1, strHTML, "REFUND TO PASSENGER") + 10)
                                strS5 = Mid(strS5, InStr(1, strS5, "class=money>") + 12)
                                If IsNumeric(Trim(Mid(strS5, 1, InStr(1, strS5, "<") - 1))) Then
                                    db10 = CDbl(Trim(Mid(strS5, 1, InStr(1, strS5, "<") - 1)))
                                Else
                                    db10 = 0
                                End If

                                ' This value is stored as reemb_impuestos. It is the refund to the
                                ' passenger plus the penalty plus the tax on the penalty, less the
                                ' fare refunded (gross minus used), rounded to 2 places. Example:
                                ' 700 + 100 + 16 − (1000 − 400) = 216.
                                db7 = Math.Round(db10 + db8 + db9 - (db3 - db4), 2)

                                ' The period is the last 8 characters of cell 0 in row 4 of table
                                ' tblx (Mid from Len − 7). Rejected refunds (code 4) keep an empty
                                ' period. Cell text shorter than 8 characters gives Mid a start
                                ' below 1, which throws and ends the run in the outer Catch.
                                If int1 <> 4 Then
                                    ' A missing tblx makes h Nothing, and the DomElement access
                                    ' throws into the outer Catch.
                                    h = ifrm.Document.GetElementById("tblx")
                                    Dim tabla As IHTMLTable = h.DomElement
                                    For Each r As IHTMLTableRow In tabla.rows
                                        ' rowIndex 4 is the fifth row. If tblx has fewer rows,
                                        ' str1 stays empty and an empty period is stored.
                                        If r.rowIndex = 4 Then
                                            For Each c As IHTMLTableCell In r.cells
                                                Dim tblC As HTMLTableCell = c
                                                Select Case tblC.cellIndex
                                                    Case 0
                                                        ' Mid starts at Len − 7 and takes 8 characters, so a
                                                        ' 12-character cell text gives positions 5 to 12.
                                                        str1 = Mid(Trim(tblC.outerText), Len(Trim(tblC.outerText)) - 7, 8)
                                                End Select
                                            Next
                                        End If
                                    Next
                                End If

                                ' If DbConn returns Nothing, the UPDATE is skipped, but bNoNavegar
                                ' is still cleared and GoBack still runs.
                                Dim cnConDBE As SqlConnection = DbConn()
                                If cnConDBE IsNot Nothing Then
                                    ' The UPDATE text and its parameters are built side by side.
                                    ' Each SET clause is appended together with the parameter it
                                    ' names, so the two stay in step when a clause is added or
                                    ' removed.
                                    Dim cmConDBE As SqlCommand = New SqlCommand
                                    Dim strQryDBE As String
                                    cmConDBE.Connection = cnConDBE

                                    strQryDBE = "UPDATE tsr_reembolso "
                                    strQryDBE += "SET "
                                    strQryDBE += "reemb_estatus = @estatus, "
                                    cmConDBE.Parameters.AddWithValue("@estatus", int1)
                                    strQryDBE += "reemb_monto_cash = @monto_cash, "
                                    cmConDBE.Parameters.AddWithValue("@monto_cash", db1)
                                    strQryDBE += "reemb_monto_tc_uno = @monto_tc_uno, "
                                    cmConDBE.Parameters.AddWithValue("@monto_tc_uno", db2)
                                    strQryDBE += "reemb_tarifa = @tarifa, "
                                    cmConDBE.Parameters.AddWithValue("@tarifa", db3)
                                    strQryDBE += "reemb_tarifa_usada = @tarifa_usada, "
                                    cmConDBE.Parameters.AddWithValue("@tarifa_usada", db4)
                                    ' The percentage is the commission over the refunded fare.
                                    ' Example: 50 / (1000 − 500) × 100 = 10. A commission of 0 or
                                    ' less, or a refunded fare of 0, stores a literal 0 percent,
                                    ' while reemb_comision still receives db5.
                                    If db5 > 0 And (db3 - db4) <> 0 Then
                                        strQryDBE += "reemb_pct_comision = @pct_comision, "
                                        cmConDBE.Parameters.AddWithValue("@pct_comision", db5 / (db3 - db4) * 100)
                                    Else
                                        ' A literal 0 is written instead of a parameter, so
                                        ' @pct_comision exists only when its clause is in the
                                        ' text.
                                        strQryDBE += "reemb_pct_comision = 0, "
                                    End If
                                    strQryDBE += "reemb_comision = @comision, "
                                    cmConDBE.Parameters.AddWithValue("@comision", Math.Round(db5, 2))
                                    strQryDBE += "reemb_iva_comision = @iva_comision, "
                                    cmConDBE.Parameters.AddWithValue("@iva_comision", Math.Round(db6, 2))
                                    strQryDBE += "reemb_impuestos = @impuestos, "
                                    cmConDBE.Parameters.AddWithValue("@impuestos", db7)
                                    strQryDBE += "reemb_penalidad = @penalidad, "
                                    cmConDBE.Parameters.AddWithValue("@penalidad", db8)
                                    strQryDBE += "reemb_impuesto_penalidad = @impuesto_penalidad, "
                                    cmConDBE.Parameters.AddWithValue("@impuesto_penalidad", db9)
                                    ' reemb_periodo is the last SET clause and has no trailing
                                    ' comma. A clause added after it must add one here.
                                    strQryDBE += "reemb_periodo = @periodo "
                                    cmConDBE.Parameters.AddWithValue("@periodo", Trim(str1))
                                    strQryDBE += "WHERE "
                                    strQryDBE += "reemb_folio_bsplink = @folio "
                                    ' The WHERE uses the folio read from the list, not a value
                                    ' read from this detail page.
                                    cmConDBE.Parameters.AddWithValue("@folio", dblFolioConsultado)
                                    cmConDBE.CommandText = strQryDBE

                                    ' On failure, the connection is closed and the error and the
                                    ' query text are shown. Exit Sub also skips the GoBack, so the
                                    ' browser stays on this detail page.
                                    Try
                                        ' ExecuteScalar runs the UPDATE, and its return value is
                                        ' not used.
                                        cmConDBE.ExecuteScalar()
                                    Catch ex As Exception
                                        cnConDBE.Close()
                                        MessageBox.Show("Ocurrió el siguiente error al actualizar el estatus del reembolso '" & dblFolioConsultado & "': '" & ex.Message & "'.", "ERROR", MessageBoxButtons.OK, MessageBoxIcon.Error)
                                        MessageBox.Show("Query: " & strQryDBE, "QUERY ERROR", MessageBoxButtons.OK, MessageBoxIcon.Error)
                                        Exit Sub
                                    End Try
                                    cnConDBE.Close()
                                End If
                                ' Clearing bNoNavegar before GoBack makes the reloaded list page
                                ' go through the list branch, which opens the next unvisited
                                ' folio.
                                bNoNavegar = False
                                ' GoBack returns to the previous entry in the browser history, the
                                ' result list shown in principal. Its reload re-enters this
                                ' handler in the list branch.
                                Me.wbBSPLink.GoBack()
                            Else
                                ' This handles a new refund during a list run. The detail page is
                                ' parsed, the refund and its ticket row are inserted if the folio
                                ' is not stored yet, and client and requester are then filled in
                                ' from the back-office system.
                                If bReembolsosDisp Or bReembPer Then
                                    ' int1 starts at 1, so it holds a defined status code from the
                                    ' start. By use, str2 is the code, str3 the iata, str4 the
                                    ' passenger and str5 the reason. dblTarf holds the cash
                                    ' amount, strSQry the card type and dblImp1 the card amount.
                                    ' dblPF2 and dblImp2 hold the gross and used fare, dblPF3 the
                                    ' commission and dblPF4 the derived taxes.
                                    Dim str1 As String = ""
                                    Dim int1 As Integer = 1
                                    Dim dblFolOri As Double = 0
                                    Dim strLib As String = ""
                                    Dim str2 As String = ""
                                    Dim strOrig As String = ""
                                    Dim str3 As String = ""
                                    Dim str4 As String = ""
                                    Dim str5 As String = ""
                                    Dim dblFReemb As Double = 0
                                    Dim str6 As String = ""
                                    Dim strPag As String = ""
                                    Dim dblTarf As Double = 0
                                    Dim str7 As String = ""
                                    Dim dblImp1 As Double = 0
                                    Dim strImpTC As String = ""
                                    Dim strSQry As String = ""
                                    Dim strNumTC As String = ""
                                    Dim dblPF2 As Double = 0
                                    Dim strTarifa As String = ""
                                    Dim dblImp2 As Double = 0
                                    Dim strTarifaUsada As String = ""
                                    Dim dblPF3 As Double = 0
                                    Dim dblIva1 As Double = 0
                                    Dim strComision As String = ""
                                    Dim dblPF4 As Double = 0
                                    Dim dblPenal As Double = 0
                                    Dim strPenal As String = ""
                                    Dim dblImpPenal As Double = 0
                                    Dim strImpPenal As String = ""
                                    Dim dblRembPasaj As Double = 0
                                    Dim strRembPasaj As String = ""
                                    Dim strPeriodo As String = ""
                                    Dim dtFReemb As Date
                                    Dim dtFReembTot As Date

                                    ' The page is treated as a refund detail only when the 10
                                    ' characters at the fixed offset after "REFUND NUMBER:" are
                                    ' numeric; those same characters become dblFolOri. Otherwise
                                    ' nothing is parsed or stored, and there is no GoBack from
                                    ' this branch.
                                    If IsNumeric(Mid(strHTML, InStr(1, strHTML, "REFUND NUMBER:") + 28, 10)) Then
                                        ' The status is cut the same way as in the refresh branch,
                                        ' from "Status: " up to the next tag.
                                        str1 = Mid(strHTML, InStr(1, strHTML, "Status: ") + 8)
                                        str1 = Mid(str1, 1, InStr(1, str1, "<") - 1)

                                        Select Case UCase(str1)
                                            Case "AUTHORISED", "AUTORIZADO"
                                                int1 = 2
                                            Case "DRAFT", "PENDING", "PENDIENTE"
                                                int1 = 1
                                            Case "MODIFICADO POR EL AGENTE"
                                                int1 = 3
                                            Case "REJECTED", "RECHAZADO"
                                                int1 = 4
                                            Case "UNDER INVESTIGATION", "BAJO REVISIÓN"
                                                int1 = 5
                                            Case Else
                                                int1 = 1
                                        End Select

                                        ' The 10 characters already checked by IsNumeric are
                                        ' converted with CDbl, so any leading zeros are not kept
                                        ' in dblFolOri.
                                        dblFolOri = CDbl(Mid(strHTML, InStr(1, strHTML, "REFUND NUMBER:") + 28, 10))

                                        If InStr(1, strHTML, "Date of Issue: ") <> 0 Then
                                            ' 15 is Len("Date of Issue: "). In the 7 characters
                                            ' read, the English month abbreviation is replaced by
                                            ' two digits, so the text becomes digits only. Without
                                            ' an issue date, the 21 characters of "Date of
                                            ' Application: " are skipped and the text keeps its
                                            ' month letters, which leaves the fallback parse to
                                            ' handle it.
                                            strLib = Mid(strHTML, InStr(1, strHTML, "Date of Issue: ") + 15, 7).Replace("JAN", "01").Replace("FEB", "02").Replace("MAR", "03").Replace("APR", "04").Replace("MAY", "05").Replace("JUN", "06").Replace("JUL", "07").Replace("AGU", "08").Replace("SEP", "09").Replace("OCT", "10").Replace("NOV", "11").Replace("DEC", "12")
                                        Else
                                            strLib = Mid(strHTML, InStr(1, strHTML, "Date of Application: ") + 21, 7)
                                        End If

                                        Try
                                            ' The first attempt builds a slash-separated date from
                                            ' positions 5–6, 3–4 and 1–2 of strLib. If CDate
                                            ' rejects it, for example because month letters are
                                            ' still present, the fallback uses positions 1–2, 3–5
                                            ' and 6–7. CDate follows the current culture's date
                                            ' order. If both attempts fail, the exception ends the
                                            ' run in the outer Catch.
                                            dtFReemb = CDate(Mid(strLib, 5, 2) & "/" & Mid(strLib, 3, 2) & "/" & Mid(strLib, 1, 2))
                                        Catch ex As Exception
                                            dtFReemb = CDate(Mid(strLib, 1, 2) & "/" & Mid(strLib, 3, 3) & "/" & Mid(strLib, 6, 2))
                                        End Try

                                        ' The two characters after "STAT:" are trimmed. "D" stores
                                        ' DOM; anything else, including an empty value, stores
                                        ' INT.
                                        If Trim(Mid(strHTML, InStr(1, strHTML, "STAT:") + 5, 2)) = "D" Then
                                            strOrig = "DOM"
                                        Else
                                            strOrig = "INT"
                                        End If

                                        ' Three characters at a fixed offset after "TO:" become
                                        ' reemb_codigo.
                                        str2 = Mid(strHTML, InStr(1, strHTML, "TO:") + 8, 3)
                                        ' Eight characters at a fixed offset after "FROM:" have
                                        ' their dashes removed and become iata. For example, 8
                                        ' characters with two dashes leave 6.
                                        str3 = Replace(Mid(strHTML, InStr(1, strHTML, "FROM:") + 21, 8), "-", "")

                                        ' The passenger name runs from a fixed offset past
                                        ' "PASSENGER NAME:" up to the next "<".
                                        str4 = Mid(strHTML, InStr(1, strHTML, "PASSENGER NAME:") + 48)
                                        ' If no "<" follows the name, Mid is given −1 and throws,
                                        ' and nothing is stored for this folio.
                                        str4 = Mid(str4, 1, InStr(1, str4, "<") - 1)

                                        ' The reason is found by skipping past the label, past the
                                        ' next ">" plus 10 more characters, past one more ">", and
                                        ' then reading up to "<". Apostrophes are removed before
                                        ' the insert.
                                        str5 = Mid(strHTML, InStr(1, strHTML, "REASON FOR REFUND:") + 18)
                                        str5 = Mid(str5, InStr(1, str5, ">") + 10)

                                        str5 = Mid(str5, InStr(1, str5, ">") + 1)
                                        str5 = Mid(str5, 1, InStr(1, str5, "<") - 1)

                                        ' In the ticket section, the 10 characters after the first
                                        ' "<BIG>" (5 = its length) must be numeric to become the
                                        ' ticket number. The first "<NOBR>" text then holds the
                                        ' coupon digits, and the 7 characters after the first "<TD
                                        ' align=center>" (17 = its length) hold the ticket date.
                                        ' If the number is not numeric, the ticket stays 0, the
                                        ' coupon text stays empty and dtFReembTot keeps the
                                        ' default Date value.
                                        str6 = Mid(strHTML, InStr(1, strHTML, "DOCUMENTS For REFUND:") + 21)
                                        If IsNumeric(Mid(str6, InStr(1, str6, "<BIG>") + 5, 10)) Then
                                            dblFReemb = CDbl(Mid(str6, InStr(1, str6, "<BIG>") + 5, 10))
                                            str6 = Mid(str6, InStr(1, str6, "<BIG>") + 5)

                                            ' str6 has just been moved past "<BIG>", so the coupon
                                            ' text comes from the first "<NOBR>" after the ticket
                                            ' number.
                                            strPag = Mid(str6, InStr(1, str6, "<NOBR>") + 6)
                                            strPag = Trim(Mid(strPag, 1, InStr(1, strPag, "<") - 1))

                                            ' The ticket date is searched from the same point,
                                            ' after the ticket number, and only its first 7
                                            ' characters are kept.
                                            strLib = Mid(str6, InStr(1, str6, "<TD align=center>") + 17)
                                            strLib = Mid(strLib, 1, 7)

                                            Try
                                                dtFReembTot = CDate(Mid(strLib, 5, 2) & "/" & Mid(strLib, 3, 2) & "/" & Mid(strLib, 1, 2).Replace("JAN", "01").Replace("FEB", "02").Replace("MAR", "03").Replace("APR", "04").Replace("MAY", "05").Replace("JUN", "06").Replace("JUL", "07").Replace("AGU", "08").Replace("SEP", "09").Replace("OCT", "10").Replace("NOV", "11").Replace("DEC", "12"))
                                            Catch ex As Exception
                                                dtFReembTot = CDate(Mid(strLib, 1, 2) & "/" & Mid(strLib, 3, 3) & "/" & Mid(strLib, 6, 2))
                                            End Try
                                        End If

                                        ' This is the same cash-amount read as in the status
                                        ' refresh. A positive value later sets reemb_pago_cash to
                                        ' 1.
                                        str7 = Mid(strHTML, InStr(1, strHTML, "Cash Amount:") + 22)
                                        If IsNumeric(Trim(Mid(str7, 1, InStr(1, str7, "<") - 1))) Then
                                            dblTarf = CDbl(Trim(Mid(str7, 1, InStr(1, str7, "<") - 1)))
                                        Else
                                            dblTarf = 0
                                        End If

                                        ' This is the same card check as in the status refresh. An
                                        ' unrecognised type leaves strSQry, strNumTC and dblImp1
                                        ' empty or 0.
                                        If InStr(1, Mid(strHTML, InStr(1, strHTML, "Card Type") + 106, 2), "AX") > 0 Or InStr(1, Mid(strHTML, InStr(1, strHTML, "Card Type") + 106, 2), "CA") > 0 Or InStr(1, Mid(strHTML, InStr(1, strHTML, "Card Type") + 106, 2), "VI") > 0 Or InStr(1, Mid(strHTML, InStr(1, strHTML, "Card Type") + 106, 2), "TP") > 0 Or InStr(1, Mid(strHTML, InStr(1, strHTML, "Card Type") + 106, 2), "DC") > 0 Then
                                            strSQry = Mid(strHTML, InStr(1, strHTML, "Card Type") + 106, 2)

                                            strNumTC = Mid(strHTML, InStr(1, strHTML, "Card Type") + 106)
                                            strNumTC = Mid(strNumTC, 14)

                                            strImpTC = Mid(strNumTC, 14)
                                            strNumTC = Trim(Mid(strNumTC, 1, InStr(1, strNumTC, "<") - 1))
                                            strImpTC = Mid(strImpTC, InStr(1, strImpTC, "<TD>") + 4)
                                            strImpTC = Mid(strImpTC, InStr(1, strImpTC, "<TD>") + 4)

                                            If IsNumeric(Trim(Mid(strImpTC, 1, InStr(1, strImpTC, "<") - 1))) Then
                                                dblImp1 = CDbl(Trim(Mid(strImpTC, 1, InStr(1, strImpTC, "<") - 1)))
                                            Else
                                                dblImp1 = 0
                                            End If
                                        End If

                                        ' The money fields here use the same labels, offsets and
                                        ' "class=money>" cut as the refresh branch. A change in
                                        ' the page layout has to be applied in both places.
                                        strTarifa = Mid(strHTML, InStr(1, strHTML, "GROSS FARE") + 10)
                                        strTarifa = Mid(strTarifa, InStr(1, strTarifa, "class=money>") + 12)
                                        If IsNumeric(Trim(Mid(strTarifa, 1, InStr(1, strTarifa, "<") - 1))) Then
                                            dblPF2 = CDbl(Trim(Mid(strTarifa, 1, InStr(1, strTarifa, "<") - 1)))
                                        Else
                                            dblPF2 = 0
                                        End If

                                        strTarifaUsada = Mid(strHTML, InStr(1, strHTML, "Less Gross Fare Used") + 20)
                                        strTarifaUsada = Mid(strTarifaUsada, InStr(1, strTarifaUsada, "class=money>") + 12)
                                        If IsNumeric(Trim(Mid(strTarifaUsada, 1, InStr(1, strTarifaUsada, "<") - 1))) Then
                                            dblImp2 = CDbl(Trim(Mid(strTarifaUsada, 1, InStr(1, strTarifaUsada, "<") - 1)))
                                        Else
                                            dblImp2 = 0
                                        End If

                                        strComision = Mid(strHTML, InStr(1, strHTML, "Commission") + 10)
                                        strComision = Mid(strComision, InStr(1, strComision, "class=money>") + 12)
                                        If IsNumeric(Trim(Mid(strComision, 1, InStr(1, strComision, "<") - 1))) Then
                                            dblPF3 = CDbl(Trim(Mid(strComision, 1, InStr(1, strComision, "<") - 1)))
                                        Else
                                            dblPF3 = 0
                                            dblIva1 = 0
                                        End If

                                        ' This is the same 15 % rule as in the refresh branch. A
                                        ' commission of 80 gives 12.
                                        If dblPF3 <> 0 Then
                                            dblIva1 = dblPF3 * 0.15
                                        End If

                                        strPenal = Mid(strHTML, InStr(1, strHTML, "Cancellation Penalty") + 10)
                                        strPenal = Mid(strPenal, InStr(1, strPenal, "class=money>") + 12)
                                        If IsNumeric(Trim(Mid(strPenal, 1, InStr(1, strPenal, "<") - 1))) Then
                                            dblPenal = CDbl(Trim(Mid(strPenal, 1, InStr(1, strPenal, "<") - 1)))
                                        Else
                                            dblPenal = 0
                                        End If

                                        strImpPenal = Mid(strHTML, InStr(1, strHTML, "TAX on CP") + 10)
                                        strImpPenal = Mid(strImpPenal, InStr(1, strImpPenal, "class=money>") + 12)
                                        If IsNumeric(Trim(Mid(strImpPenal, 1, InStr(1, strImpPenal, "<") - 1))) Then
                                            dblImpPenal = CDbl(Trim(Mid(strImpPenal, 1, InStr(1, strImpPenal, "<") - 1)))
                                        Else
                                            dblImpPenal = 0
                                        End If

                                        strRembPasaj = Mid(strHTML, InStr(1, strHTML, "REFUND TO PASSENGER") + 10)
                                        strRembPasaj = Mid(strRembPasaj, InStr(1, strRembPasaj, "class=money>") + 12)
                                        If IsNumeric(Trim(Mid(strRembPasaj, 1, InStr(1, strRembPasaj, "<") - 1))) Then
                                            dblRembPasaj = CDbl(Trim(Mid(strRembPasaj, 1, InStr(1, strRembPasaj, "<") - 1)))
                                        Else
                                            dblRembPasaj = 0
                                        End If

                                        ' This is the same formula as in the status refresh:
                                        ' refund + penalty + penalty tax − (gross − used), rounded
                                        ' to 2 places.
                                        dblPF4 = Math.Round(dblRembPasaj + dblPenal + dblImpPenal - (dblPF2 - dblImp2), 2)

                                        ' The period is read as in the status refresh, and stays
                                        ' empty for status 4.
                                        If int1 <> 4 Then
                                            h = ifrm.Document.GetElementById("tblx")
                                            Dim tabla As IHTMLTable = h.DomElement
                                            For Each r As IHTMLTableRow In tabla.rows
                                                If r.rowIndex = 4 Then
                                                    For Each c As IHTMLTableCell In r.cells
                                                        Dim tblC As HTMLTableCell = c
                                                        Select Case tblC.cellIndex
                                                            Case 0
                                                                strPeriodo = Mid(Trim(tblC.outerText), Len(Trim(tblC.outerText)) - 7, 8)
                                                        End Select
                                                    Next
                                                End If
                                            Next
                                        End If

                                        ' When DbConn returns Nothing, nothing is stored and the
                                        ' GoBack at the end of this block does not run, so the
                                        ' browser stays on the detail page.
                                        Dim cnConDBE As SqlConnection = DbConn()
                                        If cnConDBE IsNot Nothing Then
                                            ' One command object serves the count, the id query,
                                            ' both inserts and the client UPDATE.
                                            ' Parameters.Clear() before each reuse keeps the
                                            ' values bound for one statement away from the next.
                                            Dim cmConDBE As SqlCommand = New SqlCommand
                                            Dim dblReembId As Double
                                            Dim strQryDBE As String
                                            cmConDBE.Connection = cnConDBE

                                            ' The existence check uses the folio taken from the
                                            ' list (dblFolioConsultado). The insert stores
                                            ' dblFolOri, read from this page.
                                            strQryDBE = "SELECT COUNT(*) "
                                            strQryDBE += "FROM "
                                            strQryDBE += "tsr_reembolso "
                                            strQryDBE += "WHERE "
                                            strQryDBE += "reemb_folio_bsplink = @folio "
                                            ' @folio is the count's only parameter, and it is
                                            ' cleared before the id query.
                                            cmConDBE.Parameters.AddWithValue("@folio", dblFolioConsultado)
                                            cmConDBE.CommandText = strQryDBE

                                            ' Only the two inserts depend on this count. The
                                            ' client lookup, the connection close and the GoBack
                                            ' that follow run whether or not a row was inserted.
                                            If CInt(cmConDBE.ExecuteScalar()) = 0 Then
                                                ' The new id is one past the highest reemb_id;
                                                ' ISNULL makes the first id 1 on an empty table. The
                                                ' same id links the ticket row and the client UPDATE
                                                ' below. A failure closes the connection and leaves
                                                ' with no GoBack.
                                                strQryDBE = "SELECT ISNULL(MAX(reemb_id), 0) + 1 FROM tsr_reembolso"
                                                cmConDBE.Parameters.Clear()
                                                cmConDBE.CommandText = strQryDBE
                                                Try
                                                    ' ExecuteScalar returns the new id as an Object,
                                                    ' which is converted to Double on assignment.
                                                    dblReembId = cmConDBE.ExecuteScalar()
                                                Catch ex As Exception
                                                    cnConDBE.Close()
                                                    Exit Sub
                                                End Try

                                                ' The VALUES list mixes parameters and literal
                                                ' values and is written in the same order as the
                                                ' column list, so the two lists must change
                                                ' together. The two '' literals fill
                                                ' reemb_id_cliente and reemb_solicita, which the
                                                ' later UPDATE sets. The first two 1/0 literals are
                                                ' reemb_pago_cash and reemb_pago_tc.
                                                strQryDBE = "INSERT INTO tsr_reembolso"
                                                cmConDBE.Parameters.Clear()
                                                strQryDBE += "(reemb_id "
                                                strQryDBE += ",iata "
                                                strQryDBE += ",reemb_fecha_emision "
                                                strQryDBE += ",reemb_folio_bsplink "
                                                strQryDBE += ",reemb_domint "
                                                strQryDBE += ",reemb_codigo "
                                                strQryDBE += ",reemb_id_cliente "
                                                strQryDBE += ",reemb_pasajero"
                                                strQryDBE += ",reemb_descripcion_razon "
                                                strQryDBE += ",reemb_solicita "
                                                strQryDBE += ",reemb_periodo "
                                                strQryDBE += ",reemb_pago_cash "
                                                strQryDBE += ",reemb_monto_cash "
                                                strQryDBE += ",reemb_pago_tc "
                                                strQryDBE += ",reemb_tipo_tc_uno "
                                                strQryDBE += ",reemb_numero_tc_uno "
                                                strQryDBE += ",reemb_monto_tc_uno "
                                                strQryDBE += ",reemb_tipo_tc_dos "
                                                strQryDBE += ",reemb_numero_tc_dos "
                                                strQryDBE += ",reemb_monto_tc_dos "
                                                strQryDBE += ",reemb_tipo "
                                                strQryDBE += ",reemb_tarifa "
                                                strQryDBE += ",reemb_tarifa_usada "
                                                strQryDBE += ",reemb_pct_comision "
                                                strQryDBE += ",reemb_comision "
                                                strQryDBE += ",reemb_impuestos "
                                                strQryDBE += ",reemb_penalidad "
                                                strQryDBE += ",reemb_impuesto_penalidad "
                                                strQryDBE += ",reemb_estatus "
                                                strQryDBE += ",reemb_iva_comision) "
                                                ' VALUES begins here. Each item appended below
                                                ' matches one column in the list above, 30 in all,
                                                ' in the same order.
                                                strQryDBE += "VALUES("
                                                strQryDBE += "@reemb_id, "
                                                cmConDBE.Parameters.AddWithValue("@reemb_id", dblReembId)
                                                strQryDBE += "@iata, "
                                                cmConDBE.Parameters.AddWithValue("@iata", str3)
                                                If IsDate(dtFReemb) Then
                                                    strQryDBE += "@fecha_emision, "
                                                    ' The issue date is bound as yyyyMMdd text: a
                                                    ' four-digit year, a two-digit month and a two-digit
                                                    ' day, with no separators.
                                                    cmConDBE.Parameters.AddWithValue("@fecha_emision", Format(dtFReemb, "yyyyMMdd"))
                                                Else
                                                    strQryDBE += "@fecha_emision, "
                                                    cmConDBE.Parameters.AddWithValue("@fecha_emision", Format(Now, "yyyyMMdd"))
                                                End If

                                                strQryDBE += "@folio_bsplink, "
                                                cmConDBE.Parameters.AddWithValue("@folio_bsplink", dblFolOri)
                                                strQryDBE += "@domint, "
                                                cmConDBE.Parameters.AddWithValue("@domint", strOrig)
                                                strQryDBE += "@codigo, "
                                                cmConDBE.Parameters.AddWithValue("@codigo", str2)
                                                strQryDBE += "'', "
                                                strQryDBE += "@pasajero, "
                                                cmConDBE.Parameters.AddWithValue("@pasajero", str4)
                                                strQryDBE += "@descripcion_razon, "
                                                cmConDBE.Parameters.AddWithValue("@descripcion_razon", Replace(str5, "'", ""))
                                                strQryDBE += "'', "
                                                strQryDBE += "@periodo, "
                                                cmConDBE.Parameters.AddWithValue("@periodo", Trim(strPeriodo))

                                                ' reemb_pago_cash is 1 when the cash amount is
                                                ' positive, and 0 otherwise.
                                                If dblTarf > 0 Then
                                                    strQryDBE += "1, "
                                                Else
                                                    strQryDBE += "0, "
                                                End If

                                                strQryDBE += "@monto_cash, "
                                                cmConDBE.Parameters.AddWithValue("@monto_cash", dblTarf)

                                                ' reemb_pago_tc is set from the card amount in the
                                                ' same way.
                                                If dblImp1 > 0 Then
                                                    strQryDBE += "1, "
                                                Else
                                                    strQryDBE += "0, "
                                                End If

                                                ' Without a recognised card type, both card text
                                                ' fields receive '' instead of a parameter.
                                                If Len(strSQry) > 0 Then
                                                    strQryDBE += "@tipo_tc_uno, "
                                                    cmConDBE.Parameters.AddWithValue("@tipo_tc_uno", strSQry)
                                                Else
                                                    strQryDBE += "'', "
                                                End If

                                                If Len(strNumTC) > 0 Then
                                                    strQryDBE += "@numero_tc_uno, "
                                                    cmConDBE.Parameters.AddWithValue("@numero_tc_uno", strNumTC)
                                                Else
                                                    strQryDBE += "'', "
                                                End If

                                                strQryDBE += "@monto_tc_uno, "
                                                cmConDBE.Parameters.AddWithValue("@monto_tc_uno", dblImp1)
                                                ' The second card slot is always empty ('', '', 0),
                                                ' and reemb_tipo is always 'T'.
                                                strQryDBE += "'', "
                                                strQryDBE += "'', "
                                                strQryDBE += "0, "
                                                strQryDBE += "'T', "
                                                strQryDBE += "@tarifa, "
                                                cmConDBE.Parameters.AddWithValue("@tarifa", dblPF2)
                                                strQryDBE += "@tarifa_usada, "
                                                cmConDBE.Parameters.AddWithValue("@tarifa_usada", dblImp2)
                                                ' The commission percentage uses the same rule as in
                                                ' the refresh branch. A commission of 40 over a
                                                ' refunded fare of 800 gives 5.
                                                If dblPF3 > 0 And (dblPF2 - dblImp2) <> 0 Then
                                                    strQryDBE += "@pct_comision, "
                                                    cmConDBE.Parameters.AddWithValue("@pct_comision", dblPF3 / (dblPF2 - dblImp2) * 100)
                                                Else
                                                    strQryDBE += "0, "
                                                End If
                                                ' Here reemb_comision and reemb_iva_comision are
                                                ' stored unrounded, while the status refresh rounds
                                                ' both to 2 places.
                                                strQryDBE += "@comision, "
                                                cmConDBE.Parameters.AddWithValue("@comision", dblPF3)
                                                strQryDBE += "@impuestos, "
                                                cmConDBE.Parameters.AddWithValue("@impuestos", dblPF4)
                                                strQryDBE += "@penalidad, "
                                                cmConDBE.Parameters.AddWithValue("@penalidad", dblPenal)
                                                strQryDBE += "@impuesto_penalidad, "
                                                cmConDBE.Parameters.AddWithValue("@impuesto_penalidad", dblImpPenal)
                                                strQryDBE += "@estatus, "
                                                cmConDBE.Parameters.AddWithValue("@estatus", int1)
                                                strQryDBE += "@iva_comision)"
                                                cmConDBE.Parameters.AddWithValue("@iva_comision", dblIva1)
                                                cmConDBE.CommandText = strQryDBE
                                                Try
                                                    ' If this insert fails, no refund row exists, so the
                                                    ' ticket insert and the client lookup are skipped.
                                                    ' With no GoBack, the browser stays on the detail
                                                    ' page.
                                                    cmConDBE.ExecuteScalar()
                                                Catch ex As Exception
                                                    cnConDBE.Close()
                                                    Exit Sub
                                                End Try

                                                ' There is one ticket row per refund, linked by
                                                ' reemb_id and iata. reembol_tipo_boleto is 'B',
                                                ' reembol_tipdoc_id is '' and reembol_doc_folio is
                                                ' 0.
                                                strQryDBE = "INSERT INTO tsr_reembolso_boleto"
                                                cmConDBE.Parameters.Clear()
                                                strQryDBE += "(reemb_id"
                                                strQryDBE += ",iata "
                                                strQryDBE += ",reembol_boleto "
                                                strQryDBE += ",reembol_tipo_boleto "
                                                strQryDBE += ",reembol_cuno "
                                                strQryDBE += ",reembol_cdos "
                                                strQryDBE += ",reembol_ctres "
                                                strQryDBE += ",reembol_ccuatro "
                                                strQryDBE += ",reembol_fecha_emision "
                                                strQryDBE += ",reembol_tipdoc_id "
                                                strQryDBE += ",reembol_doc_folio) "
                                                strQryDBE += "VALUES("
                                                strQryDBE += "@reemb_id, "
                                                cmConDBE.Parameters.AddWithValue("@reemb_id", dblReembId)
                                                strQryDBE += "@iata, "
                                                cmConDBE.Parameters.AddWithValue("@iata", str3)
                                                strQryDBE += "@boleto, "
                                                ' The ticket number is the Double read after
                                                ' "<BIG>", or 0 when those characters were not
                                                ' numeric.
                                                cmConDBE.Parameters.AddWithValue("@boleto", dblFReemb)
                                                strQryDBE += "'B', "

                                                ' Each coupon flag is 1 when its digit appears
                                                ' anywhere in the coupon text. InStr's position is
                                                ' used as a Boolean, so any position above 0 counts.
                                                ' Example: "1 2" gives 1, 1, 0, 0.
                                                If InStr(1, strPag, "1") Then
                                                    strQryDBE += "1, "
                                                Else
                                                    strQryDBE += "0, "
                                                End If

                                                If InStr(1, strPag, "2") Then
                                                    strQryDBE += "1, "
                                                Else
                                                    strQryDBE += "0, "
                                                End If

                                                If InStr(1, strPag, "3") Then
                                                    strQryDBE += "1, "
                                                Else
                                                    strQryDBE += "0, "
                                                End If

                                                If InStr(1, strPag, "4") Then
                                                    strQryDBE += "1, "
                                                Else
                                                    strQryDBE += "0, "
                                                End If

                                                ' dtFReembTot is formatted as yyyyMMdd like the
                                                ' other dates. It keeps the default Date when the
                                                ' ticket date could not be read.
                                                strQryDBE += "@fecha_emision, "
                                                cmConDBE.Parameters.AddWithValue("@fecha_emision", Format(dtFReembTot, "yyyyMMdd"))
                                                strQryDBE += "'', "
                                                strQryDBE += "0)"
                                                cmConDBE.CommandText = strQryDBE
                                                Try
                                                    ' If the ticket insert fails, the refund row stays
                                                    ' without its ticket row. The connection is closed
                                                    ' and the handler ends with no GoBack.
                                                    cmConDBE.ExecuteScalar()
                                                Catch ex As Exception
                                                    cnConDBE.Close()
                                                    Exit Sub
                                                End Try
                                            End If

                                            ' bAnt chooses where client data is looked up by
                                            ' ticket number. When set, the SQL Server tables
                                            ' documento, documento_servicio and contacto are used
                                            ' through DbConn. Otherwise the ODBC source from DbIW
                                            ' is used. In both cases the UPDATE runs through
                                            ' cmConDBE on the agency connection, which stays open
                                            ' during the lookup.
                                            If modTalviVo.bAnt Then
                                                ' cnBBuscador is a second connection from DbConn. If
                                                ' DbConn returns Nothing, the lookup is skipped and
                                                ' the refund keeps its empty client fields.
                                                Dim cnBBuscador As SqlConnection = DbConn()
                                                If cnBBuscador IsNot Nothing Then
                                                    Dim cmBBuscador As SqlCommand = New SqlCommand
                                                    Dim strIdCte As String
                                                    Dim strSolicita As String

                                                    cmBBuscador.Connection = cnBBuscador

                                                    ' Only documents with doc_estatus = 1 count. With
                                                    ' DISTINCT and ExecuteScalar, the first row's value
                                                    ' is kept when several match. & "" turns Nothing (no
                                                    ' row) into an empty string. A DBNull client key also
                                                    ' becomes an empty string through Convert.ToString.
                                                    strQryDBE = "SELECT DISTINCT "
                                                    strQryDBE += "a.cte_clave_reservacion "
                                                    strQryDBE += "FROM "
                                                    strQryDBE += "documento a, "
                                                    strQryDBE += "documento_servicio b "
                                                    strQryDBE += "WHERE "
                                                    strQryDBE += "b.tipdoc_id = a.tipdoc_id AND "
                                                    strQryDBE += "b.doc_folio = a.doc_folio AND "
                                                    strQryDBE += "b.suc_id = a.suc_id AND "
                                                    strQryDBE += "a.doc_estatus = 1 AND "
                                                    strQryDBE += "b.fv_numero = @numero"
                                                    cmBBuscador.Parameters.AddWithValue("@numero", dblFReemb)
                                                    cmBBuscador.CommandText = strQryDBE
                                                    strIdCte = Convert.ToString(cmBBuscador.ExecuteScalar) & ""

                                                    ' The requester is the name of the document's holder
                                                    ' contact, joined through con_id_titular.
                                                    strQryDBE = "SELECT DISTINCT "
                                                    cmBBuscador.Parameters.Clear()
                                                    strQryDBE += "c.con_nombre "
                                                    strQryDBE += "FROM "
                                                    strQryDBE += "documento a, "
                                                    strQryDBE += "documento_servicio b, "
                                                    strQryDBE += "contacto c "
                                                    strQryDBE += "WHERE "
                                                    strQryDBE += "b.tipdoc_id = a.tipdoc_id AND "
                                                    strQryDBE += "b.doc_folio = a.doc_folio AND "
                                                    strQryDBE += "b.suc_id = a.suc_id AND "
                                                    strQryDBE += "a.con_id_titular = c.con_id AND "
                                                    strQryDBE += "a.doc_estatus = 1 AND "
                                                    strQryDBE += "b.fv_numero = @numero"
                                                    cmBBuscador.Parameters.AddWithValue("@numero", dblFReemb)
                                                    cmBBuscador.CommandText = strQryDBE
                                                    ' & "" turns a missing row into an empty string, so
                                                    ' a ticket with no matching document stores an empty
                                                    ' reemb_solicita.
                                                    strSolicita = CStr(cmBBuscador.ExecuteScalar) & ""

                                                    ' The UPDATE names the refund by dblReembId, the id
                                                    ' chosen just before the insert.
                                                    strQryDBE = "UPDATE tsr_reembolso "
                                                    cmConDBE.Parameters.Clear()
                                                    strQryDBE += "SET "
                                                    strQryDBE += "reemb_id_cliente = @id_cliente, "
                                                    cmConDBE.Parameters.AddWithValue("@id_cliente", strIdCte)
                                                    strQryDBE += "reemb_solicita = @solicita "
                                                    cmConDBE.Parameters.AddWithValue("@solicita", strSolicita)
                                                    strQryDBE += "WHERE "
                                                    strQryDBE += "reemb_id = @reemb_id"
                                                    cmConDBE.Parameters.AddWithValue("@reemb_id", dblReembId)
                                                    cmConDBE.CommandText = strQryDBE
                                                    ' An error in this UPDATE is ignored, and the refund
                                                    ' keeps its empty client fields.
                                                    Try
                                                        cmConDBE.ExecuteScalar()
                                                    Catch ex As Exception
                                                    End Try
                                                    ' Only the lookup connection is closed here.
                                                    ' cnConDBE is closed after both lookup paths.
                                                    cnBBuscador.Close()
                                                End If
                                            Else
                                                ' This is the ODBC path: the same ticket lookup
                                                ' against dba.datos_factura and dba.detalle_factura,
                                                ' limited to id_stat = 1. Any error in it is
                                                ' swallowed, and the refund keeps its empty client
                                                ' fields.
                                                Try
                                                    ' If DbIW returns Nothing, the ODBC lookup is
                                                    ' skipped without a message.
                                                    Dim cnIw As OdbcConnection = DbIW()
                                                    If cnIw IsNot Nothing Then
                                                        Dim cmIw As OdbcCommand = New OdbcCommand
                                                        Dim strIdCte As String
                                                        Dim dblIdCte As Double
                                                        Dim strSolicita As String
                                                        Dim strVendedor As String

                                                        cmIw.Connection = cnIw
                                                        ' The inner Try has a Finally, so the ODBC
                                                        ' connection is closed whether the queries succeed
                                                        ' or throw. The outer Catch then discards the error.
                                                        Try

                                                        strQryDBE = "SELECT DISTINCT "
                                                        strQryDBE += "a.id_cliente "
                                                        strQryDBE += "FROM "
                                                        strQryDBE += "dba.datos_factura a, "
                                                        strQryDBE += "dba.detalle_factura b "
                                                        strQryDBE += "WHERE "
                                                        strQryDBE += "b.id_serie = a.id_serie AND "
                                                        strQryDBE += "b.fac_numero = a.fac_numero AND "
                                                        strQryDBE += "b.id_sucursal = a.id_sucursal AND "
                                                        strQryDBE += "a.id_stat = 1 AND "
                                                        ' ODBC uses positional "?" markers, so the name
                                                        ' "@numero_bol" is ignored and only the order of the
                                                        ' Add calls matters. Parameters.Clear() before each
                                                        ' query keeps the one marker bound to the one value.
                                                        strQryDBE += "b.numero_bol = ?"
                                                        cmIw.Parameters.AddWithValue("@numero_bol", dblFReemb)
                                                        cmIw.CommandText = strQryDBE
                                                        ' CStr of the scalar plus "" gives an empty client
                                                        ' id when no invoice row matches.
                                                        strIdCte = CStr(cmIw.ExecuteScalar) & ""

                                                        ' On this path reemb_solicita receives the seller id
                                                        ' (id_vendedor_tit), whereas the bAnt path stores a
                                                        ' contact name.
                                                        strQryDBE = "SELECT DISTINCT "
                                                        cmIw.Parameters.Clear()
                                                        strQryDBE += "a.id_vendedor_tit "
                                                        strQryDBE += "FROM "
                                                        strQryDBE += "dba.datos_factura a, "
                                                        strQryDBE += "dba.detalle_factura b "
                                                        strQryDBE += "WHERE "
                                                        strQryDBE += "b.id_serie = a.id_serie AND "
                                                        strQryDBE += "b.fac_numero = a.fac_numero AND "
                                                        strQryDBE += "b.id_sucursal = a.id_sucursal AND "
                                                        strQryDBE += "a.id_stat = 1 AND "
                                                        strQryDBE += "b.numero_bol = ?"
                                                        cmIw.Parameters.AddWithValue("@numero_bol", dblFReemb)
                                                        cmIw.CommandText = strQryDBE
                                                        strVendedor = CStr(cmIw.ExecuteScalar) & ""

                                                        strQryDBE = "UPDATE tsr_reembolso "
                                                        cmConDBE.Parameters.Clear()
                                                        strQryDBE += "SET "
                                                        strQryDBE += "reemb_id_cliente = @id_cliente, "
                                                        cmConDBE.Parameters.AddWithValue("@id_cliente", strIdCte)
                                                        strQryDBE += "reemb_solicita = @solicita "
                                                        cmConDBE.Parameters.AddWithValue("@solicita", strVendedor)
                                                        strQryDBE += "WHERE "
                                                        strQryDBE += "reemb_id = @reemb_id"
                                                        cmConDBE.Parameters.AddWithValue("@reemb_id", dblReembId)
                                                        cmConDBE.CommandText = strQryDBE
                                                        Try
                                                            ' An error in this UPDATE is ignored, as on the bAnt
                                                            ' path.
                                                            cmConDBE.ExecuteScalar()
                                                        Catch ex As Exception
                                                        End Try
                                                        strSolicita = ""
                                                        dblIdCte = 0
                                                        Finally
                                                        cnIw.Close()
                                                        End Try
                                                    End If
                                                Catch ex As Exception
                                                End Try
                                            End If
                                            ' GoBack returns to the result list. Its reload, with
                                            ' bNoNavegar cleared, lets the list branch open the
                                            ' next folio.
                                            cnConDBE.Close()
                                            bNoNavegar = False
                                            Me.wbBSPLink.GoBack()
                                        End If
                                    End If

                                End If
                            End If
                        Else
                            ' A message.asp page that loads while a refund detail is expected is
                            ' dismissed by going back to the list with bNoNavegar cleared, so the
                            ' walk continues. Only the refund kind handles this page.
                            If e.Url.AbsoluteUri = "https://www.bsplink.iata.org/bsplink14/Comun/message.asp" Or e.Url.AbsoluteUri = "https://www.bsplink.iata.org/bsplink14b/Comun/message.asp" Then
                                Me.bNoNavegar = False
                                Me.wbBSPLink.GoBack()
                            End If
                        End If
                    Case 2
                        ' The URL is accepted with the folio in Double or text form, under either
                        ' path.
                        If e.Url.AbsoluteUri = "https://www.bsplink.iata.org/bsplink14/acdm/acdm_detail.asp?doc=" & dblFolioConsultado Or e.Url.AbsoluteUri = "https://www.bsplink.iata.org/bsplink14/acdm/acdm_detail.asp?doc=" & strFolioConsultado Or e.Url.AbsoluteUri = "https://www.bsplink.iata.org/bsplink14b/acdm/acdm_detail.asp?doc=" & dblFolioConsultado Or e.Url.AbsoluteUri = "https://www.bsplink.iata.org/bsplink14b/acdm/acdm_detail.asp?doc=" & strFolioConsultado Then
                            Dim ifrm As HtmlWindow = Me.wbBSPLink.Document.Window.Frames("principal")
                            Dim strHTML As String = ifrm.Document.Body.OuterHtml

                            ' This handles a new ADM during a list run. The detail page is read
                            ' from tables found by id (t_memo_n, t_memo_date, t_agente_period,
                            ' t_reason_for_memo, td_docip1 to td_docip10, t_calculations). Then
                            ' tsr_adm and one tsr_adm_boleto row per ticket are inserted if the
                            ' folio is not stored yet.
                            If bAdmDisp Or bAdmPer Then
                                ' From the INSERT below: strLib4 is stored as iata, strLib5 as the
                                ' passenger, strLib9 as the reason and strLib1 as the period.
                                ' strLib3 decides the status, strIndMon goes to adm_codigo,
                                ' strOrigen to adm_domint and dblAerolinea to adm_folio_bsplink.
                                ' The money pairs go dblTC1/2 to tarifa, dblAerolinea1/2 to
                                ' impuestos, dblIVA1/2 to comision and dblPF4/5 to iva_comision.
                                Dim strLib3 As String = ""
                                Dim int1 As Integer = 1
                                Dim dblAerolinea As Double = 0
                                Dim strLib1 As String = ""
                                Dim strIndMon As String = ""
                                Dim strOrigen As String = ""
                                Dim strLib4 As String = ""
                                Dim strLib5 As String = ""
                                Dim strLib9 As String = ""
                                Dim strLib2 As String = ""
                                Dim dblTC1 As Double = 0
                                Dim dblAerolinea1 As Double = 0
                                Dim dblIVA1 As Double = 0
                                Dim dblPF4 As Double = 0
                                Dim dblPF6 As Double = 0
                                Dim dblTC2 As Double = 0
                                Dim dblAerolinea2 As Double = 0
                                Dim dblIVA2 As Double = 0
                                Dim dblPF5 As Double = 0
                                Dim dblPF8 As Double = 0
                                Dim dtFEmiADM As Date
                                Dim dtCB4 As Date

                                ' dtDocumentos is a form-level table reused for every memo, so it
                                ' is emptied first to keep out the tickets of the previous memo.
                                dtDocumentos.Rows.Clear()

                                Dim th As IHTMLTable
                                Dim tc As HTMLTableCell

                                ' A missing t_memo_n makes h Nothing, and the DomElement access
                                ' throws into the outer Catch. The same holds for each table
                                ' looked up by id below.
                                h = ifrm.Document.GetElementById("t_memo_n")
                                th = h.DomElement
                                ' Rows are not distinguished here, so the last row with cells 1
                                ' and 5 wins. The first 3 characters of cell 1 go to adm_codigo,
                                ' and a numeric cell 5 goes to adm_folio_bsplink.
                                For Each tr As IHTMLTableRow In th.rows
                                    For Each td As IHTMLTableCell In tr.cells
                                        tc = td
                                        Select Case tc.cellIndex
                                            Case 1
                                                strIndMon = Mid(tc.innerHTML, 1, 3)
                                            Case 5
                                                If IsNumeric(tc.innerHTML) Then
                                                    dblAerolinea = tc.innerHTML
                                                Else
                                                    dblAerolinea = 0
                                                End If
                                        End Select
                                    Next
                                Next

                                ' t_memo_date supplies adm_fecha_emision from cell 1. Rows are not
                                ' told apart, so the last row holding a date in cell 1 wins.
                                h = ifrm.Document.GetElementById("t_memo_date")
                                th = h.DomElement
                                For Each tr As IHTMLTableRow In th.rows
                                    For Each td As IHTMLTableCell In tr.cells
                                        tc = td
                                        Select Case tc.cellIndex
                                            Case 1
                                                ' The text is converted by assignment using the
                                                ' current culture. When it is not a date, dtFEmiADM
                                                ' keeps the default Date, which is stored as it is.
                                                If IsDate(tc.innerHTML) Then
                                                    dtFEmiADM = tc.innerHTML
                                                End If
                                        End Select
                                    Next
                                Next

                                h = ifrm.Document.GetElementById("t_agente_period")
                                th = h.DomElement
                                For Each tr As IHTMLTableRow In th.rows
                                    For Each td As IHTMLTableCell In tr.cells
                                        tc = td
                                        ' Rows are picked by rowIndex and then cell 1. The stored
                                        ' iata, period, passenger and status therefore depend on
                                        ' the row order of t_agente_period: rows 0, 10, 11 and 12.
                                        Select Case tr.rowIndex
                                            Case 0
                                                Select Case tc.cellIndex
                                                    Case 1
                                                        ' From row 0, cell 1, the 8 characters after the
                                                        ' first "<TD noWrap>" (11 = its length) have their
                                                        ' dashes removed and are stored as iata.
                                                        strLib4 = Replace(Mid(tc.innerHTML, InStr(1, tc.innerHTML, "<TD noWrap>") + 11, 8), "-", "")
                                                End Select
                                            Case 9
                                                Select Case tc.cellIndex
                                                    Case 1
                                                        If IsDate(tc.innerHTML) Then
                                                            dtCB4 = CDate(tc.innerHTML)
                                                        End If
                                                End Select
                                            ' Row 10, cell 1 becomes adm_periodo. Row 11, with
                                            ' &nbsp; removed, becomes the passenger. Row 12,
                                            ' upper-cased, becomes the status text mapped below.
                                            Case 10
                                                Select Case tc.cellIndex
                                                    Case 1
                                                        ' The period cell's HTML is kept as it is and only
                                                        ' trimmed when it is bound.
                                                        strLib1 = tc.innerHTML
                                                End Select
                                            Case 11
                                                Select Case tc.cellIndex
                                                    Case 1
                                                        strLib5 = Replace(tc.innerHTML, "&nbsp;", "")
                                                End Select
                                            Case 12
                                                Select Case tc.cellIndex
                                                    Case 1
                                                        ' UCase here, and again in the status Select, makes
                                                        ' the status comparison independent of letter case.
                                                        strLib3 = UCase(tc.innerHTML)
                                                End Select
                                        End Select
                                    Next
                                Next

                                h = ifrm.Document.GetElementById("t_reason_for_memo")
                                th = h.DomElement
                                For Each tr As IHTMLTableRow In th.rows
                                    For Each td As IHTMLTableCell In tr.cells
                                        tc = td
                                        ' The reason text sits in a textarea. The cut starts at a
                                        ' fixed offset after "cols=45>", then continues after the
                                        ' next ">". Line breaks become spaces, and &nbsp; and the
                                        ' closing tag are removed. Each cell overwrites strLib9,
                                        ' so the last cell of the table supplies the reason.
                                        strLib9 = Replace(Replace(Mid(tc.innerHTML, InStr(1, tc.innerHTML, "cols=45>") + 11), "&nbsp;", ""), "<BR>", " ")
                                        strLib9 = Trim(Mid(strLib9, InStr(1, strLib9, ">") + 1, InStr(1, strLib9, "</TEXTAREA>") - 1))
                                        strLib9 = Replace(strLib9, "</TEXTAREA>", "")
                                    Next
                                Next

                                h = ifrm.Document.GetElementById("t_reason_for_issue")
                                th = h.DomElement
                                For Each tr As IHTMLTableRow In th.rows
                                    For Each td As IHTMLTableCell In tr.cells
                                        tc = td
                                        Select Case tc.cellIndex
                                            Case 1
                                        End Select
                                    Next
                                Next

                                ' At most 10 tickets are read, from td_docip1 upward, and the
                                ' first missing id ends the list. The ticket number is 10
                                ' characters starting at the 4th character of the cell text.
                                ' Non-numeric text throws in CDbl and ends the run in the outer
                                ' Catch.
                                For i As Integer = 1 To 10
                                    h = ifrm.Document.GetElementById("td_docip" & i)
                                    If h Is Nothing Then
                                        Exit For
                                    End If

                                    tc = h.DomElement
                                    ' NewRow gives a row with the numdocto Double column that
                                    ' frmBSPLink_Load adds to dtDocumentos.
                                    Dim drDoc As DataRow = dtDocumentos.NewRow

                                    ' Mid starts at position 4 and takes 10 characters. With a
                                    ' 14-character cell text, positions 4 to 13 are taken and the
                                    ' last character is left out.
                                    drDoc("numdocto") = CDbl(Mid(tc.innerText, 4, 10))
                                    dtDocumentos.Rows.Add(drDoc)
                                Next

                                h = ifrm.Document.GetElementById("t_calculations")
                                th = h.DomElement
                                ' In t_calculations, row 2 and row 3 hold the same four figures,
                                ' in cells 1 to 4. By cell index they are stored as tarifa,
                                ' impuestos, comision and iva_comision, with suffix _la for row 2
                                ' and _ag for row 3. This mapping comes from the INSERT, whatever
                                ' the variable names say. Cells 6 are read into dblPF6 and dblPF8.
                                For Each tr As IHTMLTableRow In th.rows
                                    For Each td As IHTMLTableCell In tr.cells
                                        tc = td
                                        Select Case tr.rowIndex
                                            Case 0
                                                Select Case tc.cellIndex
                                                    Case 2
                                                        ' Any text in this cell containing a capital "D"
                                                        ' counts as DOM; everything else counts as INT.
                                                        If InStr(tc.outerText, "D") > 0 Then
                                                            strOrigen = "DOM"
                                                        Else
                                                            strOrigen = "INT"
                                                        End If
                                                End Select
                                            Case 2
                                                Select Case tc.cellIndex
                                                    Case 1
                                                        ' Each money cell is tested with IsNumeric first, so
                                                        ' a blank or non-numeric cell stores 0 instead of
                                                        ' throwing.
                                                        If IsNumeric(tc.innerHTML) Then
                                                            dblTC1 = CDbl(tc.innerHTML)
                                                        Else
                                                            dblTC1 = 0
                                                        End If
                                                    Case 2
                                                        If IsNumeric(tc.innerHTML) Then
                                                            dblAerolinea1 = CDbl(tc.innerHTML)
                                                        Else
                                                            dblAerolinea1 = 0
                                                        End If
                                                    Case 3
                                                        If IsNumeric(tc.innerHTML) Then
                                                            dblIVA1 = CDbl(tc.innerHTML)
                                                        Else
                                                            dblIVA1 = 0
                                                        End If
                                                    Case 4
                                                        If IsNumeric(tc.innerHTML) Then
                                                            dblPF4 = CDbl(tc.innerHTML)
                                                        Else
                                                            dblPF4 = 0
                                                        End If
                                                    Case 6
                                                        If IsNumeric(tc.innerHTML) Then
                                                            dblPF6 = CDbl(tc.innerHTML)
                                                        Else
                                                            dblPF6 = 0
                                                        End If
                                                End Select
                                            Case 3
                                                Select Case tc.cellIndex
                                                    Case 1
                                                        If IsNumeric(tc.innerHTML) Then
                                                            dblTC2 = CDbl(tc.innerHTML)
                                                        Else
                                                            dblTC2 = 0
                                                        End If
                                                    Case 2
                                                        If IsNumeric(tc.innerHTML) Then
                                                            dblAerolinea2 = CDbl(tc.innerHTML)
                                                        Else
                                                            dblAerolinea2 = 0
                                                        End If
                                                    Case 3
                                                        If IsNumeric(tc.innerHTML) Then
                                                            dblIVA2 = CDbl(tc.innerHTML)
                                                        Else
                                                            dblIVA2 = 0
                                                        End If
                                                    Case 4
                                                        If IsNumeric(tc.innerHTML) Then
                                                            dblPF5 = CDbl(tc.innerHTML)
                                                        Else
                                                            dblPF5 = 0
                                                        End If
                                                    Case 6
                                                        If IsNumeric(tc.innerHTML) Then
                                                            dblPF8 = CDbl(tc.innerHTML)
                                                        Else
                                                            dblPF8 = 0
                                                        End If
                                                End Select
                                        End Select
                                    Next
                                Next

                                ' When DbConn returns Nothing, nothing is stored and no GoBack
                                ' runs.
                                Dim cnConDBE As SqlConnection = DbConn()
                                If cnConDBE IsNot Nothing Then
                                    Dim cmConDBE As SqlCommand = New SqlCommand
                                    Dim strQryDBE As String
                                    cmConDBE.Connection = cnConDBE

                                    ' An ADM already stored under this folio is left untouched:
                                    ' there is no update, only the GoBack below.
                                    strQryDBE = "SELECT COUNT(*) "
                                    strQryDBE += "FROM "
                                    strQryDBE += "tsr_adm "
                                    strQryDBE += "WHERE "
                                    strQryDBE += "adm_folio_bsplink = @folio "
                                    ' The count uses the folio from the list, while the INSERT
                                    ' writes adm_folio_bsplink from cell 5 of t_memo_n.
                                    cmConDBE.Parameters.AddWithValue("@folio", dblFolioConsultado)
                                    cmConDBE.CommandText = strQryDBE

                                    If CInt(cmConDBE.ExecuteScalar()) = 0 Then
                                        ' dblAdmId is a form-level field shared by the ADM and ACM
                                        ' branches. The new id is MAX + 1, which is 1 on an empty
                                        ' table.
                                        strQryDBE = "SELECT ISNULL(MAX(adm_id), 0) + 1 FROM tsr_adm"
                                        ' Parameters.Clear() drops @folio before the id query,
                                        ' which takes no parameters.
                                        cmConDBE.Parameters.Clear()
                                        cmConDBE.CommandText = strQryDBE
                                        Try
                                            ' ExecuteScalar returns the next id as an Object,
                                            ' which is converted to Double in dblAdmId on
                                            ' assignment.
                                            dblAdmId = cmConDBE.ExecuteScalar()
                                        Catch ex As Exception
                                            cnConDBE.Close()
                                            Exit Sub
                                        End Try

                                        ' As in the refund insert, the '' literals fill
                                        ' adm_id_cliente and adm_debita for the later UPDATE, so
                                        ' the column and value lists must stay in the same order.
                                        strQryDBE = "INSERT INTO tsr_adm "
                                        cmConDBE.Parameters.Clear()
                                        strQryDBE += "(adm_id "
                                        strQryDBE += ",iata "
                                        strQryDBE += ",adm_fecha_emision "
                                        strQryDBE += ",adm_folio_bsplink "
                                        strQryDBE += ",adm_domint "
                                        strQryDBE += ",adm_codigo "
                                        strQryDBE += ",adm_id_cliente "
                                        strQryDBE += ",adm_pasajero "
                                        strQryDBE += ",adm_descripcion_razon "
                                        strQryDBE += ",adm_debita "
                                        strQryDBE += ",adm_periodo "
                                        strQryDBE += ",adm_tarifa_la "
                                        strQryDBE += ",adm_tarifa_ag "
                                        strQryDBE += ",adm_impuestos_la "
                                        strQryDBE += ",adm_impuestos_ag "
                                        strQryDBE += ",adm_comision_la "
                                        strQryDBE += ",adm_comision_ag "
                                        strQryDBE += ",adm_iva_comision_la "
                                        strQryDBE += ",adm_iva_comision_ag "
                                        strQryDBE += ",adm_estatus) "
                                        strQryDBE += "VALUES("
                                        strQryDBE += "@adm_id, "
                                        ' dblAdmId is bound here and again for each ticket row and
                                        ' client UPDATE, all within this call.
                                        cmConDBE.Parameters.AddWithValue("@adm_id", dblAdmId)
                                        strQryDBE += "@iata, "
                                        cmConDBE.Parameters.AddWithValue("@iata", strLib4)
                                        strQryDBE += "@fecha_emision, "
                                        cmConDBE.Parameters.AddWithValue("@fecha_emision", Format(dtFEmiADM, "yyyyMMdd"))
                                        strQryDBE += "@folio_bsplink, "
                                        cmConDBE.Parameters.AddWithValue("@folio_bsplink", dblAerolinea)
                                        strQryDBE += "@domint, "
                                        cmConDBE.Parameters.AddWithValue("@domint", strOrigen)
                                        strQryDBE += "@codigo, "
                                        cmConDBE.Parameters.AddWithValue("@codigo", strIndMon)
                                        strQryDBE += "'', "
                                        strQryDBE += "@pasajero, "
                                        cmConDBE.Parameters.AddWithValue("@pasajero", strLib5)
                                        strQryDBE += "@descripcion_razon, "
                                        cmConDBE.Parameters.AddWithValue("@descripcion_razon", Replace(strLib9, "'", ""))
                                        strQryDBE += "'', "
                                        strQryDBE += "@periodo, "
                                        cmConDBE.Parameters.AddWithValue("@periodo", Trim(strLib1))
                                        strQryDBE += "@tarifa_la, "
                                        cmConDBE.Parameters.AddWithValue("@tarifa_la", dblTC1)
                                        strQryDBE += "@tarifa_ag, "
                                        cmConDBE.Parameters.AddWithValue("@tarifa_ag", dblTC2)
                                        strQryDBE += "@impuestos_la, "
                                        cmConDBE.Parameters.AddWithValue("@impuestos_la", dblAerolinea1)
                                        strQryDBE += "@impuestos_ag, "
                                        cmConDBE.Parameters.AddWithValue("@impuestos_ag", dblAerolinea2)
                                        strQryDBE += "@comision_la, "
                                        cmConDBE.Parameters.AddWithValue("@comision_la", dblIVA1)
                                        strQryDBE += "@comision_ag, "
                                        cmConDBE.Parameters.AddWithValue("@comision_ag", dblIVA2)
                                        strQryDBE += "@iva_comision_la, "
                                        cmConDBE.Parameters.AddWithValue("@iva_comision_la", dblPF4)
                                        strQryDBE += "@iva_comision_ag, "
                                        cmConDBE.Parameters.AddWithValue("@iva_comision_ag", dblPF5)

                                        ' The status goes into the SQL as a literal code: 1 for
                                        ' pending and any unknown text, 2 for APLICADO, 3 for
                                        ' MODIFICADO, 4 for RECHAZADO and 5 for BAJO REVISIÓN.
                                        ' This Select also closes the VALUES list, so it has to
                                        ' stay last.
                                        Select Case UCase(strLib3)
                                            Case "PENDING", "PENDIENTE"
                                                strQryDBE += "1)"
                                            Case "APLICADO"
                                                strQryDBE += "2)"
                                            Case "MODIFICADO"
                                                strQryDBE += "3)"
                                            Case "RECHAZADO"
                                                strQryDBE += "4)"
                                            Case "BAJO REVISIÓN"
                                                strQryDBE += "5)"
                                            Case Else
                                                strQryDBE += "1)"
                                        End Select

                                        cmConDBE.CommandText = strQryDBE
                                        Try
                                            ' The INSERT runs through ExecuteScalar, and its
                                            ' return value is not used.
                                            cmConDBE.ExecuteScalar()
                                        Catch ex As Exception
                                            ' Resetting dblAdmId to 0 on failure keeps the ticket
                                            ' loop from running for a memo that was not inserted.
                                            ' Exit Sub also skips the GoBack.
                                            dblAdmId = 0
                                            cnConDBE.Close()
                                            Exit Sub
                                        End Try

                                        ' Each ticket gets a row linked by adm_id and iata. The
                                        ' client lookup runs once per ticket, so when there are
                                        ' several tickets, the last lookup decides adm_id_cliente
                                        ' and adm_debita.
                                        If dblAdmId > 0 Then
                                            For Each dr As DataRow In dtDocumentos.Rows
                                                If IsNumeric(dr("numdocto")) Then
                                                    ' Ticket rows go in one at a time, each followed by
                                                    ' its own client lookup. A memo with three tickets
                                                    ' runs three inserts, three lookups and three
                                                    ' UPDATEs.
                                                    strQryDBE = "INSERT INTO tsr_adm_boleto"
                                                    cmConDBE.Parameters.Clear()
                                                    strQryDBE += "(adm_id"
                                                    strQryDBE += ",iata "
                                                    strQryDBE += ",adm_boleto) "
                                                    strQryDBE += "VALUES("
                                                    strQryDBE += "@adm_id, "
                                                    cmConDBE.Parameters.AddWithValue("@adm_id", dblAdmId)
                                                    strQryDBE += "@iata, "
                                                    cmConDBE.Parameters.AddWithValue("@iata", strLib4)
                                                    strQryDBE += "@boleto)"
                                                    cmConDBE.Parameters.AddWithValue("@boleto", dr("numdocto"))
                                                    cmConDBE.CommandText = strQryDBE

                                                    Try
                                                        cmConDBE.ExecuteScalar()
                                                    Catch ex As Exception
                                                        cnConDBE.Close()
                                                        ' A failed ticket insert closes the connection and
                                                        ' ends the handler with no GoBack, so the browser
                                                        ' stays on the detail page.
                                                        Exit Sub
                                                    End Try

                                                    ' This is the same lookup as for refunds. adm_debita
                                                    ' receives the holder contact name on the bAnt path
                                                    ' and the seller id on the ODBC path.
                                                    If modTalviVo.bAnt Then
                                                        ' If DbConn returns Nothing, this ticket's lookup is
                                                        ' skipped and the memo's client fields are left as
                                                        ' they are.
                                                        Dim cnBBuscador As SqlConnection = DbConn()
                                                        If cnBBuscador IsNot Nothing Then
                                                            Dim cmBBuscador As SqlCommand = New SqlCommand
                                                            Dim strIdCte As String
                                                            Dim strSolicita As String

                                                            cmBBuscador.Connection = cnBBuscador

                                                            strQryDBE = "SELECT DISTINCT "
                                                            strQryDBE += "a.cte_clave_reservacion "
                                                            strQryDBE += "FROM "
                                                            strQryDBE += "documento a, "
                                                            strQryDBE += "documento_servicio b "
                                                            strQryDBE += "WHERE "
                                                            strQryDBE += "b.tipdoc_id = a.tipdoc_id AND "
                                                            strQryDBE += "b.doc_folio = a.doc_folio AND "
                                                            strQryDBE += "b.suc_id = a.suc_id AND "
                                                            strQryDBE += "a.doc_estatus = 1 AND "
                                                            strQryDBE += "b.fv_numero = @numero"
                                                            ' Each ticket's own number drives its lookup, bound
                                                            ' straight from the DataRow.
                                                            cmBBuscador.Parameters.AddWithValue("@numero", dr("numdocto"))
                                                            cmBBuscador.CommandText = strQryDBE
                                                            strIdCte = CStr(cmBBuscador.ExecuteScalar) & ""

                                                            strQryDBE = "SELECT DISTINCT "
                                                            cmBBuscador.Parameters.Clear()
                                                            strQryDBE += "c.con_nombre "
                                                            strQryDBE += "FROM "
                                                            strQryDBE += "documento a, "
                                                            strQryDBE += "documento_servicio b, "
                                                            strQryDBE += "contacto c "
                                                            strQryDBE += "WHERE "
                                                            strQryDBE += "b.tipdoc_id = a.tipdoc_id AND "
                                                            strQryDBE += "b.doc_folio = a.doc_folio AND "
                                                            strQryDBE += "b.suc_id = a.suc_id AND "
                                                            strQryDBE += "a.con_id_titular = c.con_id AND "
                                                            strQryDBE += "a.doc_estatus = 1 AND "
                                                            strQryDBE += "b.fv_numero = @numero"
                                                            cmBBuscador.Parameters.AddWithValue("@numero", dr("numdocto"))
                                                            cmBBuscador.CommandText = strQryDBE
                                                            strSolicita = CStr(cmBBuscador.ExecuteScalar) & ""

                                                            strQryDBE = "UPDATE tsr_adm "
                                                            cmConDBE.Parameters.Clear()
                                                            strQryDBE += "SET "
                                                            strQryDBE += "adm_id_cliente = @id_cliente, "
                                                            cmConDBE.Parameters.AddWithValue("@id_cliente", strIdCte)
                                                            strQryDBE += "adm_debita = @debita "
                                                            cmConDBE.Parameters.AddWithValue("@debita", strSolicita)
                                                            strQryDBE += "WHERE "
                                                            strQryDBE += "adm_id = @adm_id"
                                                            cmConDBE.Parameters.AddWithValue("@adm_id", dblAdmId)
                                                            cmConDBE.CommandText = strQryDBE
                                                            Try
                                                                cmConDBE.ExecuteScalar()
                                                            Catch ex As Exception
                                                            End Try
                                                            cnBBuscador.Close()
                                                        End If
                                                    Else
                                                        ' Any error on the ODBC path is swallowed here, and
                                                        ' the memo keeps whatever client fields it already
                                                        ' has.
                                                        Try
                                                            Dim cnIw As OdbcConnection = DbIW()
                                                            If cnIw IsNot Nothing Then
                                                                Dim cmIw As OdbcCommand = New OdbcCommand
                                                                Dim strIdCte As String
                                                                Dim strSolicita As String

                                                                cmIw.Connection = cnIw

                                                                strQryDBE = "SELECT DISTINCT "
                                                                strQryDBE += "a.id_cliente "
                                                                strQryDBE += "FROM "
                                                                strQryDBE += "dba.datos_factura a, "
                                                                strQryDBE += "dba.detalle_factura b "
                                                                strQryDBE += "WHERE "
                                                                strQryDBE += "b.id_serie = a.id_serie AND "
                                                                strQryDBE += "b.fac_numero = a.fac_numero AND "
                                                                strQryDBE += "b.id_sucursal = a.id_sucursal AND "
                                                                strQryDBE += "a.id_stat = 1 AND "
                                                                strQryDBE += "b.numero_bol = ?"
                                                                cmIw.Parameters.AddWithValue("@numero_bol", dr("numdocto"))
                                                                cmIw.CommandText = strQryDBE
                                                                strIdCte = CStr(cmIw.ExecuteScalar) & ""

                                                                strQryDBE = "SELECT DISTINCT "
                                                                cmIw.Parameters.Clear()
                                                                strQryDBE += "a.id_vendedor_tit "
                                                                strQryDBE += "FROM "
                                                                strQryDBE += "dba.datos_factura a, "
                                                                strQryDBE += "dba.detalle_factura b "
                                                                strQryDBE += "WHERE "
                                                                strQryDBE += "b.id_serie = a.id_serie AND "
                                                                strQryDBE += "b.fac_numero = a.fac_numero AND "
                                                                strQryDBE += "b.id_sucursal = a.id_sucursal AND "
                                                                strQryDBE += "a.id_stat = 1 AND "
                                                                strQryDBE += "b.numero_bol = ?"
                                                                cmIw.Parameters.AddWithValue("@numero_bol", dr("numdocto"))
                                                                cmIw.CommandText = strQryDBE
                                                                strSolicita = CStr(cmIw.ExecuteScalar) & ""

                                                                strQryDBE = "UPDATE tsr_adm "
                                                                cmConDBE.Parameters.Clear()
                                                                strQryDBE += "SET "
                                                                strQryDBE += "adm_id_cliente = @id_cliente, "
                                                                cmConDBE.Parameters.AddWithValue("@id_cliente", strIdCte)
                                                                strQryDBE += "adm_debita = @debita "
                                                                cmConDBE.Parameters.AddWithValue("@debita", strSolicita)
                                                                strQryDBE += "WHERE "
                                                                strQryDBE += "adm_id = @adm_id"
                                                                cmConDBE.Parameters.AddWithValue("@adm_id", dblAdmId)
                                                                cmConDBE.CommandText = strQryDBE
                                                                Try
                                                                    cmConDBE.ExecuteScalar()
                                                                Catch ex As Exception
                                                                End Try
                                                                cnIw.Close()
                                                            End If
                                                        Catch ex As Exception
                                                        End Try
                                                    End If
                                                End If
                                            Next
                                        End If
                                    End If
                                    ' The connection is closed and the browser goes back to the
                                    ' list. Clearing bNoNavegar first lets the reloaded list open
                                    ' the next folio.
                                    cnConDBE.Close()
                                    bNoNavegar = False
                                    Me.wbBSPLink.GoBack()
                                End If
                            End If
                        End If
                    Case 3
                        ' The URL is accepted with the folio in Double or text form, under either
                        ' path.
                        If e.Url.AbsoluteUri = "https://www.bsplink.iata.org/bsplink14/acdm/acdm_detail.asp?doc=" & dblFolioConsultado Or e.Url.AbsoluteUri = "https://www.bsplink.iata.org/bsplink14/acdm/acdm_detail.asp?doc=" & strFolioConsultado Or e.Url.AbsoluteUri = "https://www.bsplink.iata.org/bsplink14b/acdm/acdm_detail.asp?doc=" & dblFolioConsultado Or e.Url.AbsoluteUri = "https://www.bsplink.iata.org/bsplink14b/acdm/acdm_detail.asp?doc=" & strFolioConsultado Then
                            Dim ifrm As HtmlWindow = Me.wbBSPLink.Document.Window.Frames("principal")
                            Dim strHTML As String = ifrm.Document.Body.OuterHtml

                            ' These are the same steps as in the ADM branch, writing tsr_acm,
                            ' tsr_acm_boleto and acm_acredita instead.
                            If bAcmDisp Or bAcmPer Then
                                Dim strLib3 As String = ""
                                Dim int1 As Integer = 1
                                Dim dblAerolinea As Double = 0
                                Dim strLib1 As String = ""
                                Dim strIndMon As String = ""
                                Dim strOrigen As String = ""
                                Dim strLib4 As String = ""
                                Dim strLib5 As String = ""
                                Dim strLib9 As String = ""
                                Dim strLib2 As String = ""
                                Dim dblTC1 As Double = 0
                                Dim dblAerolinea1 As Double = 0
                                Dim dblIVA1 As Double = 0
                                Dim dblPF4 As Double = 0
                                Dim dblPF6 As Double = 0
                                Dim dblTC2 As Double = 0
                                Dim dblAerolinea2 As Double = 0
                                Dim dblIVA2 As Double = 0
                                Dim dblPF5 As Double = 0
                                Dim dblPF8 As Double = 0
                                Dim dtFEmiACM As Date
                                Dim dtCB4 As Date

                                ' The form-level ticket table is emptied so that only this memo's
                                ' tickets are inserted.
                                dtDocumentos.Rows.Clear()

                                Dim th As IHTMLTable
                                Dim tc As HTMLTableCell

                                ' The ACM detail is read from the same table ids as the ADM
                                ' detail. A missing table throws into the outer Catch in the same
                                ' way.
                                h = ifrm.Document.GetElementById("t_memo_n")
                                th = h.DomElement
                                For Each tr As IHTMLTableRow In th.rows
                                    For Each td As IHTMLTableCell In tr.cells
                                        tc = td
                                        Select Case tc.cellIndex
                                            Case 1
                                                strIndMon = Mid(tc.innerHTML, 1, 3)
                                            Case 5
                                                If IsNumeric(tc.innerHTML) Then
                                                    dblAerolinea = tc.innerHTML
                                                Else
                                                    dblAerolinea = 0
                                                End If
                                        End Select
                                    Next
                                Next

                                ' t_memo_date supplies acm_fecha_emision, and the last row with a
                                ' date in cell 1 wins.
                                h = ifrm.Document.GetElementById("t_memo_date")
                                th = h.DomElement
                                For Each tr As IHTMLTableRow In th.rows
                                    For Each td As IHTMLTableCell In tr.cells
                                        tc = td
                                        Select Case tc.cellIndex
                                            Case 1
                                                If IsDate(tc.innerHTML) Then
                                                    dtFEmiACM = tc.innerHTML
                                                End If
                                        End Select
                                    Next
                                Next

                                h = ifrm.Document.GetElementById("t_agente_period")
                                th = h.DomElement
                                ' The iata, period, passenger and status of the ACM come from rows
                                ' 0, 10, 11 and 12 of t_agente_period, as for ADM.
                                For Each tr As IHTMLTableRow In th.rows
                                    For Each td As IHTMLTableCell In tr.cells
                                        tc = td
                                        Select Case tr.rowIndex
                                            Case 0
                                                Select Case tc.cellIndex
                                                    Case 1
                                                        strLib4 = Replace(Mid(tc.innerHTML, InStr(1, tc.innerHTML, "<TD noWrap>") + 11, 8), "-", "")
                                                End Select
                                            Case 9
                                                Select Case tc.cellIndex
                                                    Case 1
                                                        If IsDate(tc.innerHTML) Then
                                                            dtCB4 = CDate(tc.innerHTML)
                                                        End If
                                                End Select
                                            Case 10
                                                Select Case tc.cellIndex
                                                    Case 1
                                                        strLib1 = tc.innerHTML
                                                End Select
                                            Case 11
                                                Select Case tc.cellIndex
                                                    Case 1
                                                        strLib5 = Replace(tc.innerHTML, "&nbsp;", "")
                                                End Select
                                            Case 12
                                                Select Case tc.cellIndex
                                                    Case 1
                                                        strLib3 = UCase(tc.innerHTML)
                                                End Select
                                        End Select
                                    Next
                                Next

                                h = ifrm.Document.GetElementById("t_reason_for_memo")
                                th = h.DomElement
                                ' As for ADM, each cell of t_reason_for_memo overwrites strLib9,
                                ' so the last cell supplies the reason.
                                For Each tr As IHTMLTableRow In th.rows
                                    For Each td As IHTMLTableCell In tr.cells
                                        tc = td
                                        strLib9 = Replace(Replace(Mid(tc.innerHTML, InStr(1, tc.innerHTML, "cols=45>") + 11), "&nbsp;", ""), "<BR>", " ")
                                        strLib9 = Trim(Mid(strLib9, InStr(1, strLib9, ">") + 1, InStr(1, strLib9, "</TEXTAREA>") - 1))
                                        strLib9 = Replace(strLib9, "</TEXTAREA>", "")
                                    Next
                                Next

                                h = ifrm.Document.GetElementById("t_reason_for_issue")
                                th = h.DomElement
                                For Each tr As IHTMLTableRow In th.rows
                                    For Each td As IHTMLTableCell In tr.cells
                                        tc = td
                                        Select Case tc.cellIndex
                                            Case 1
                                        End Select
                                    Next
                                Next

                                ' As for ADM, at most 10 tickets are read; the first missing
                                ' td_docip id ends the list, and non-numeric text throws.
                                For i As Integer = 1 To 10
                                    h = ifrm.Document.GetElementById("td_docip" & i)
                                    If h Is Nothing Then
                                        Exit For
                                    End If

                                    tc = h.DomElement
                                    ' NewRow gives a row with the numdocto column added in
                                    ' frmBSPLink_Load.
                                    Dim drDoc As DataRow = dtDocumentos.NewRow

                                    drDoc("numdocto") = CDbl(Mid(tc.innerText, 4, 10))
                                    dtDocumentos.Rows.Add(drDoc)
                                Next

                                ' The cells map to columns as in the ADM branch: row 2 to the _la
                                ' columns and row 3 to the _ag columns, by cell index.
                                h = ifrm.Document.GetElementById("t_calculations")
                                th = h.DomElement
                                For Each tr As IHTMLTableRow In th.rows
                                    For Each td As IHTMLTableCell In tr.cells
                                        tc = td
                                        Select Case tr.rowIndex
                                            Case 0
                                                Select Case tc.cellIndex
                                                    Case 2
                                                        If InStr(tc.outerText, "D") > 0 Then
                                                            strOrigen = "DOM"
                                                        Else
                                                            strOrigen = "INT"
                                                        End If
                                                End Select
                                            Case 2
                                                Select Case tc.cellIndex
                                                    Case 1
                                                        If IsNumeric(tc.innerHTML) Then
                                                            dblTC1 = CDbl(tc.innerHTML)
                                                        Else
                                                            dblTC1 = 0
                                                        End If
                                                    Case 2
                                                        If IsNumeric(tc.innerHTML) Then
                                                            dblAerolinea1 = CDbl(tc.innerHTML)
                                                        Else
                                                            dblAerolinea1 = 0
                                                        End If
                                                    Case 3
                                                        If IsNumeric(tc.innerHTML) Then
                                                            dblIVA1 = CDbl(tc.innerHTML)
                                                        Else
                                                            dblIVA1 = 0
                                                        End If
                                                    Case 4
                                                        If IsNumeric(tc.innerHTML) Then
                                                            dblPF4 = CDbl(tc.innerHTML)
                                                        Else
                                                            dblPF4 = 0
                                                        End If
                                                    Case 6
                                                        If IsNumeric(tc.innerHTML) Then
                                                            dblPF6 = CDbl(tc.innerHTML)
                                                        Else
                                                            dblPF6 = 0
                                                        End If
                                                End Select
                                            Case 3
                                                Select Case tc.cellIndex
                                                    Case 1
                                                        If IsNumeric(tc.innerHTML) Then
                                                            dblTC2 = CDbl(tc.innerHTML)
                                                        Else
                                                            dblTC2 = 0
                                                        End If
                                                    Case 2
                                                        If IsNumeric(tc.innerHTML) Then
                                                            dblAerolinea2 = CDbl(tc.innerHTML)
                                                        Else
                                                            dblAerolinea2 = 0
                                                        End If
                                                    Case 3
                                                        If IsNumeric(tc.innerHTML) Then
                                                            dblIVA2 = CDbl(tc.innerHTML)
                                                        Else
                                                            dblIVA2 = 0
                                                        End If
                                                    Case 4
                                                        If IsNumeric(tc.innerHTML) Then
                                                            dblPF5 = CDbl(tc.innerHTML)
                                                        Else
                                                            dblPF5 = 0
                                                        End If
                                                    Case 6
                                                        If IsNumeric(tc.innerHTML) Then
                                                            dblPF8 = CDbl(tc.innerHTML)
                                                        Else
                                                            dblPF8 = 0
                                                        End If
                                                End Select
                                        End Select
                                    Next
                                Next

                                Dim cnConDBE As SqlConnection = DbConn()
                                If cnConDBE IsNot Nothing Then
                                    Dim cmConDBE As SqlCommand = New SqlCommand
                                    Dim strQryDBE As String
                                    cmConDBE.Connection = cnConDBE

                                    strQryDBE = "SELECT COUNT(*) "
                                    strQryDBE += "FROM "
                                    strQryDBE += "tsr_acm "
                                    strQryDBE += "WHERE "
                                    strQryDBE += "acm_folio_bsplink = @folio "
                                    ' As for ADM, the count uses the folio from the list, while
                                    ' the INSERT writes acm_folio_bsplink from t_memo_n.
                                    cmConDBE.Parameters.AddWithValue("@folio", dblFolioConsultado)
                                    cmConDBE.CommandText = strQryDBE

                                    ' An ACM already stored under this folio is left untouched;
                                    ' only the GoBack below runs.
                                    If CInt(cmConDBE.ExecuteScalar()) = 0 Then
                                        strQryDBE = "SELECT ISNULL(MAX(acm_id), 0) + 1 FROM tsr_acm"
                                        cmConDBE.Parameters.Clear()
                                        cmConDBE.CommandText = strQryDBE
                                        Try
                                            ' The new ACM id comes from tsr_acm but is held in
                                            ' dblAdmId, as in the ADM branch; it is 1 on an empty
                                            ' table.
                                            dblAdmId = cmConDBE.ExecuteScalar()
                                        Catch ex As Exception
                                            cnConDBE.Close()
                                            Exit Sub
                                        End Try

                                        ' tsr_acm has acm_acredita where tsr_adm has adm_debita.
                                        ' Otherwise the column list has the same order, and the ''
                                        ' literals again fill acm_id_cliente and acm_acredita
                                        ' until the later UPDATE.
                                        strQryDBE = "INSERT INTO tsr_acm "
                                        cmConDBE.Parameters.Clear()
                                        strQryDBE += "(acm_id "
                                        strQryDBE += ",iata "
                                        strQryDBE += ",acm_fecha_emision "
                                        strQryDBE += ",acm_folio_bsplink "
                                        strQryDBE += ",acm_domint "
                                        strQryDBE += ",acm_codigo "
                                        strQryDBE += ",acm_id_cliente "
                                        strQryDBE += ",acm_pasajero "
                                        strQryDBE += ",acm_descripcion_razon "
                                        strQryDBE += ",acm_acredita "
                                        strQryDBE += ",acm_periodo "
                                        strQryDBE += ",acm_tarifa_la "
                                        strQryDBE += ",acm_tarifa_ag "
                                        strQryDBE += ",acm_impuestos_la "
                                        strQryDBE += ",acm_impuestos_ag "
                                        strQryDBE += ",acm_comision_la "
                                        strQryDBE += ",acm_comision_ag "
                                        strQryDBE += ",acm_iva_comision_la "
                                        strQryDBE += ",acm_iva_comision_ag "
                                        strQryDBE += ",acm_estatus) "
                                        strQryDBE += "VALUES("
                                        strQryDBE += "@acm_id, "
                                        cmConDBE.Parameters.AddWithValue("@acm_id", dblAdmId)
                                        strQryDBE += "@iata, "
                                        cmConDBE.Parameters.AddWithValue("@iata", strLib4)
                                        strQryDBE += "@fecha_emision, "
                                        ' dtFEmiACM keeps the default Date when t_memo_date held
                                        ' no date, and that value is stored as it is.
                                        cmConDBE.Parameters.AddWithValue("@fecha_emision", Format(dtFEmiACM, "yyyyMMdd"))
                                        strQryDBE += "@folio_bsplink, "
                                        cmConDBE.Parameters.AddWithValue("@folio_bsplink", dblAerolinea)
                                        strQryDBE += "@domint, "
                                        cmConDBE.Parameters.AddWithValue("@domint", strOrigen)
                                        strQryDBE += "@codigo, "
                                        cmConDBE.Parameters.AddWithValue("@codigo", strIndMon)
                                        strQryDBE += "'', "
                                        strQryDBE += "@pasajero, "
                                        cmConDBE.Parameters.AddWithValue("@pasajero", strLib5)
                                        strQryDBE += "@descripcion_razon, "
                                        cmConDBE.Parameters.AddWithValue("@descripcion_razon", Replace(strLib9, "'", ""))
                                        strQryDBE += "'', "
                                        strQryDBE += "@periodo, "
                                        cmConDBE.Parameters.AddWithValue("@periodo", Trim(strLib1))
                                        strQryDBE += "@tarifa_la, "
                                        cmConDBE.Parameters.AddWithValue("@tarifa_la", dblTC1)
                                        strQryDBE += "@tarifa_ag, "
                                        cmConDBE.Parameters.AddWithValue("@tarifa_ag", dblTC2)
                                        strQryDBE += "@impuestos_la, "
                                        cmConDBE.Parameters.AddWithValue("@impuestos_la", dblAerolinea1)
                                        strQryDBE += "@impuestos_ag, "
                                        cmConDBE.Parameters.AddWithValue("@impuestos_ag", dblAerolinea2)
                                        strQryDBE += "@comision_la, "
                                        cmConDBE.Parameters.AddWithValue("@comision_la", dblIVA1)
                                        strQryDBE += "@comision_ag, "
                                        cmConDBE.Parameters.AddWithValue("@comision_ag", dblIVA2)
                                        strQryDBE += "@iva_comision_la, "
                                        cmConDBE.Parameters.AddWithValue("@iva_comision_la", dblPF4)
                                        strQryDBE += "@iva_comision_ag, "
                                        cmConDBE.Parameters.AddWithValue("@iva_comision_ag", dblPF5)

                                        ' The status literal closes the VALUES list, using the
                                        ' same codes as for ADM, so it has to stay last.
                                        Select Case UCase(strLib3)
                                            Case "PENDING", "PENDIENTE"
                                                strQryDBE += "1)"
                                            Case "APLICADO"
                                                strQryDBE += "2)"
                                            Case "MODIFICADO"
                                                strQryDBE += "3)"
                                            Case "RECHAZADO"
                                                strQryDBE += "4)"
                                            Case "BAJO REVISIÓN"
                                                strQryDBE += "5)"
                                            Case Else
                                                strQryDBE += "1)"
                                        End Select

                                        cmConDBE.CommandText = strQryDBE
                                        Try
                                            cmConDBE.ExecuteScalar()
                                        Catch ex As Exception
                                            ' dblAdmId is reset to 0 as in the ADM branch, and
                                            ' Exit Sub skips the GoBack.
                                            dblAdmId = 0
                                            cnConDBE.Close()
                                            Exit Sub
                                        End Try

                                        ' Tickets are inserted, and clients looked up, only when
                                        ' the ACM row went in; the last ticket's lookup decides
                                        ' acm_id_cliente and acm_acredita.
                                        If dblAdmId > 0 Then
                                            For Each dr As DataRow In dtDocumentos.Rows
                                                If IsNumeric(dr("numdocto")) Then
                                                    ' Each ticket row links to the ACM by the id held in
                                                    ' dblAdmId and by iata.
                                                    strQryDBE = "INSERT INTO tsr_acm_boleto"
                                                    cmConDBE.Parameters.Clear()
                                                    strQryDBE += "(acm_id"
                                                    strQryDBE += ",iata "
                                                    strQryDBE += ",acm_boleto) "
                                                    strQryDBE += "VALUES("
                                                    strQryDBE += "@acm_id, "
                                                    cmConDBE.Parameters.AddWithValue("@acm_id", dblAdmId)
                                                    strQryDBE += "@iata, "
                                                    cmConDBE.Parameters.AddWithValue("@iata", strLib4)
                                                    strQryDBE += "@boleto)"
                                                    cmConDBE.Parameters.AddWithValue("@boleto", dr("numdocto"))
                                                    cmConDBE.CommandText = strQryDBE

                                                    Try
                                                        cmConDBE.ExecuteScalar()
                                                    Catch ex As Exception
                                                        ' A failed ticket insert ends the handler with no
                                                        ' GoBack, as for ADM.
                                                        cnConDBE.Close()
                                                        Exit Sub
                                                    End Try

                                                    ' The lookup fills acm_id_cliente and acm_acredita,
                                                    ' with the same bAnt choice as for refunds and ADMs:
                                                    ' a contact name on the SQL Server path, the seller
                                                    ' id on the ODBC path.
                                                    If modTalviVo.bAnt Then
                                                        Dim cnBBuscador As SqlConnection = DbConn()
                                                        If cnBBuscador IsNot Nothing Then
                                                            Dim cmBBuscador As SqlCommand = New SqlCommand
                                                            Dim strIdCte As String
                                                            Dim strSolicita As String

                                                            cmBBuscador.Connection = cnBBuscador

                                                            strQryDBE = "SELECT DISTINCT "
                                                            strQryDBE += "a.cte_clave_reservacion "
                                                            strQryDBE += "FROM "
                                                            strQryDBE += "documento a, "
                                                            strQryDBE += "documento_servicio b "
                                                            strQryDBE += "WHERE "
                                                            strQryDBE += "b.tipdoc_id = a.tipdoc_id AND "
                                                            strQryDBE += "b.doc_folio = a.doc_folio AND "
                                                            strQryDBE += "b.suc_id = a.suc_id AND "
                                                            strQryDBE += "a.doc_estatus = 1 AND "
                                                            strQryDBE += "b.fv_numero = @numero"
                                                            cmBBuscador.Parameters.AddWithValue("@numero", dr("numdocto"))
                                                            cmBBuscador.CommandText = strQryDBE
                                                            strIdCte = CStr(cmBBuscador.ExecuteScalar) & ""

                                                            strQryDBE = "SELECT DISTINCT "
                                                            cmBBuscador.Parameters.Clear()
                                                            strQryDBE += "c.con_nombre "
                                                            strQryDBE += "FROM "
                                                            strQryDBE += "documento a, "
                                                            strQryDBE += "documento_servicio b, "
                                                            strQryDBE += "contacto c "
                                                            strQryDBE += "WHERE "
                                                            strQryDBE += "b.tipdoc_id = a.tipdoc_id AND "
                                                            strQryDBE += "b.doc_folio = a.doc_folio AND "
                                                            strQryDBE += "b.suc_id = a.suc_id AND "
                                                            strQryDBE += "a.con_id_titular = c.con_id AND "
                                                            strQryDBE += "a.doc_estatus = 1 AND "
                                                            strQryDBE += "b.fv_numero = @numero"
                                                            cmBBuscador.Parameters.AddWithValue("@numero", dr("numdocto"))
                                                            cmBBuscador.CommandText = strQryDBE
                                                            strSolicita = CStr(cmBBuscador.ExecuteScalar) & ""

                                                            strQryDBE = "UPDATE tsr_acm "
                                                            cmConDBE.Parameters.Clear()
                                                            strQryDBE += "SET "
                                                            strQryDBE += "acm_id_cliente = @id_cliente, "
                                                            cmConDBE.Parameters.AddWithValue("@id_cliente", strIdCte)
                                                            strQryDBE += "acm_acredita = @acredita "
                                                            cmConDBE.Parameters.AddWithValue("@acredita", strSolicita)
                                                            strQryDBE += "WHERE "
                                                            strQryDBE += "acm_id = @acm_id"
                                                            cmConDBE.Parameters.AddWithValue("@acm_id", dblAdmId)
                                                            cmConDBE.CommandText = strQryDBE
                                                            Try
                                                                cmConDBE.ExecuteScalar()
                                                            Catch ex As Exception
                                                            End Try
                                                            cnBBuscador.Close()
                                                        End If
                                                    Else
                                                        ' Errors on the ODBC path are swallowed here, as in
                                                        ' the ADM branch.
                                                        Try
                                                            Dim cnIw As OdbcConnection = DbIW()
                                                            If cnIw IsNot Nothing Then
                                                                Dim cmIw As OdbcCommand = New OdbcCommand
                                                                Dim strIdCte As String
                                                                Dim strSolicita As String

                                                                cmIw.Connection = cnIw

                                                                strQryDBE = "SELECT DISTINCT "
                                                                strQryDBE += "a.id_cliente "
                                                                strQryDBE += "FROM "
                                                                strQryDBE += "dba.datos_factura a, "
                                                                strQryDBE += "dba.detalle_factura b "
                                                                strQryDBE += "WHERE "
                                                                strQryDBE += "b.id_serie = a.id_serie AND "
                                                                strQryDBE += "b.fac_numero = a.fac_numero AND "
                                                                strQryDBE += "b.id_sucursal = a.id_sucursal AND "
                                                                strQryDBE += "a.id_stat = 1 AND "
                                                                strQryDBE += "b.numero_bol = ?"
                                                                cmIw.Parameters.AddWithValue("@numero_bol", dr("numdocto"))
                                                                cmIw.CommandText = strQryDBE
                                                                strIdCte = CStr(cmIw.ExecuteScalar) & ""

                                                                strQryDBE = "SELECT DISTINCT "
                                                                cmIw.Parameters.Clear()
                                                                strQryDBE += "a.id_vendedor_tit "
                                                                strQryDBE += "FROM "
                                                                strQryDBE += "dba.datos_factura a, "
                                                                strQryDBE += "dba.detalle_factura b "
                                                                strQryDBE += "WHERE "
                                                                strQryDBE += "b.id_serie = a.id_serie AND "
                                                                strQryDBE += "b.fac_numero = a.fac_numero AND "
                                                                strQryDBE += "b.id_sucursal = a.id_sucursal AND "
                                                                strQryDBE += "a.id_stat = 1 AND "
                                                                strQryDBE += "b.numero_bol = ?"
                                                                cmIw.Parameters.AddWithValue("@numero_bol", dr("numdocto"))
                                                                cmIw.CommandText = strQryDBE
                                                                strSolicita = CStr(cmIw.ExecuteScalar) & ""

                                                                strQryDBE = "UPDATE tsr_acm "
                                                                cmConDBE.Parameters.Clear()
                                                                strQryDBE += "SET "
                                                                strQryDBE += "acm_id_cliente = @id_cliente, "
                                                                cmConDBE.Parameters.AddWithValue("@id_cliente", strIdCte)
                                                                strQryDBE += "acm_acredita = @acredita "
                                                                cmConDBE.Parameters.AddWithValue("@acredita", strSolicita)
                                                                strQryDBE += "WHERE "
                                                                strQryDBE += "acm_id = @acm_id"
                                                                cmConDBE.Parameters.AddWithValue("@acm_id", dblAdmId)
                                                                cmConDBE.CommandText = strQryDBE
                                                                Try
                                                                    cmConDBE.ExecuteScalar()
                                                                Catch ex As Exception
                                                                End Try
                                                                cnIw.Close()
                                                            End If
                                                        Catch ex As Exception
                                                        End Try
                                                    End If
                                                End If
                                            Next
                                        End If
                                    End If
                                    ' The connection is closed and the browser goes back to the
                                    ' list, with bNoNavegar cleared so the next folio is opened.
                                    cnConDBE.Close()
                                    bNoNavegar = False
                                    Me.wbBSPLink.GoBack()
                                End If

                            End If
                        End If
                End Select

            End If
            ' The session-limit page ends the run whatever bNoNavegar is. It hides the stop
            ' button, sets intNumMsg = 1 and clears bDentroBSPLink, so the next login page starts
            ' tracking again.
            If e.Url.AbsoluteUri = "https://www.bsplink.iata.org/bsplink14/max_users_permit.asp?degrupo=NO" Or e.Url.AbsoluteUri = "https://www.bsplink.iata.org/bsplink14b/max_users_permit.asp?degrupo=NO" Then
                Me.tsbDetener.Visible = False
                modTalviVo.intNumMsg = 1
                modTalviVo.bMensaje = True
                bDentroBSPLink = False
                modTalviVo.bNavegando = False
            End If
        Catch ex As Exception
            ' Any unhandled error ends the run in the same way as the session-limit page.
            ' bNoNavegar, the paging counters and strFoliosConsultados keep their values. The
            ' connection-error text is shown only when the failing load was a conexion_error.asp
            ' page.
            Me.tsbDetener.Visible = False
            modTalviVo.intNumMsg = 1
            modTalviVo.bMensaje = True
            bDentroBSPLink = False
            modTalviVo.bNavegando = False
            ' e is still in scope inside the Catch, so the URL of the load that failed decides
            ' whether the connection-error message appears.
            If e.Url.AbsoluteUri = "https://www.bsplink.iata.org/bsplink14/conexion_error.asp?" Or e.Url.AbsoluteUri = "https://www.bsplink.iata.org/bsplink14b/conexion_error.asp?" Then
                MessageBox.Show("Error de conexión con la página de BSPLink.", "ERROR DE CONEXION", MessageBoxButtons.OK, MessageBoxIcon.Error)
            End If
        End Try
    End Sub

End Class

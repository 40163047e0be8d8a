' Drives a BSPLink session in an embedded web browser and turns a refund detail page into values
' for a manual capture form. On load the form resets the shared run flags and sets the ones that
' match Origen and TipoCaptura. It then loads BSPLink credentials from the IATA directory and
' navigates to the BSPLink start page, stopping before navigation when no credentials are found.
' Origen and TipoCaptura must be set before the form loads, since Load reads them once. The
' Capturar button scrapes the HTML of the "principal" frame by label text and fixed character
' offsets, derives taxes, reads the period from a table and hands everything to frmManual. Stop
' and closing both put the shared flags and bNavegando back to rest.
Imports System.Runtime.InteropServices.Marshal
Imports iTextSharp.text
Imports iTextSharp.text.pdf

Partial Public Class frmBSPLink
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Hosts the BSPLink site; Capturar reads the page loaded in its frame named "principal", so
    ''' that frame must exist when the button is pressed.
    ''' </summary>
    Friend WithEvents wbBSPLink As System.Windows.Forms.WebBrowser

    ' Origen: 1 Reembolsos, 2 ADM's, 3 ACM's. TipoCaptura: 1 navegación libre, 2 disponibles,
    ' 3 ADM/ACM por periodos, 4 reembolsos por periodos.
    Public Origen As Integer = 1
    Public TipoCaptura As Integer = 1

    Dim dtDocumentos As New DataTable
    Dim dblAdmId As Double
    Dim intReembDisp, intReembDispTot, intReembProc As Integer
    Dim intAdmDisp, intAdmDispTot, intAdmProc As Integer
    Dim intAcmDisp, intAcmDispTot, intAcmProc As Integer
    Dim dblFolioConsultado As Double
    Dim strFolioConsultado As String = ""
    Dim strFoliosConsultados As String = ""
    Dim bQueryButtonClicked As Boolean
    Dim intPagina As Integer = 1
    Dim intPaginas As Integer = 1
    Dim strPaginas As String = ""

    ''' <summary>
    ''' Loads strUsrBSPLink/strPwdBSPLink from the IATA directory (tsr_iata). With an empty IATA
    ''' the first IATA that has a BSPLink user is taken. False, after a message, when none has one.
    ''' </summary>
    Friend Shared Function CargaCredencialesBSPLink(ByVal strIata As String) As Boolean
        ' A Nothing connection skips both the query and the warning, so the caller just gets
        ' False.
        Dim cnn As SqlClient.SqlConnection = DbConn()
        Dim bOk As Boolean = False
        If Not cnn Is Nothing Then
            ' With @iata empty the first condition is true for every row, so TOP 1 with ORDER BY
            ' iata picks the lowest IATA code that has a non-blank user; rows whose user is NULL
            ' or blank never qualify.
            Dim cmd As New SqlClient.SqlCommand("SELECT TOP 1 iata_usr_bsplink, iata_pwd_bsplink FROM tsr_iata WHERE (@iata = '' OR iata = @iata) AND ISNULL(iata_usr_bsplink, '') <> '' ORDER BY iata", cnn)
            ' Appending "" turns a Nothing argument into an empty string, which selects the
            ' any-IATA branch of the query.
            cmd.Parameters.AddWithValue("@iata", Trim(strIata & ""))
            Try
                Dim rd As SqlClient.SqlDataReader = cmd.ExecuteReader()
                If rd.Read() Then
                    strUsrBSPLink = rd.Item("iata_usr_bsplink") & ""
                    ' The password column may still be NULL; appending "" stores it as an empty
                    ' string.
                    strPwdBSPLink = rd.Item("iata_pwd_bsplink") & ""
                    bOk = True
                End If
                rd.Close()
            Catch ex As Exception
                ' After a query error bOk stays False, so the missing-credentials warning below is
                ' shown as well.
                MessageBox.Show(ex.Message, "ERROR", MessageBoxButtons.OK, MessageBoxIcon.Error)
            End Try
            cnn.Close()
            If Not bOk Then
                ' The warning follows intIdioma 1, 2 or 3; any other value shows nothing, and the
                ' function still returns False.
                Select Case intIdioma
                    Case 1
                        MessageBox.Show("Capture el usuario y password de BSPLink en el directorio de IATAs.", "BSPLINK", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                    Case 2
                        MessageBox.Show("Enter the BSPLink user and password in the IATA directory.", "BSPLINK", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                    Case 3
                        MessageBox.Show("Digite o usuário e a senha do BSPLink no diretório de IATAs.", "BSPLINK", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                End Select
            End If
        End If
        Return bOk
    End Function

    ''' <summary>
    ''' Puts the shared BSPLink run flags in their resting state.
    ''' </summary>
    Friend Shared Sub LimpiaBanderasBSPLink()
        bReembolsosDisp = False : bAdmDisp = False : bAcmDisp = False
        bReembPer = False : bAdmPer = False : bAcmPer = False
        bActualizandoEst = False : modTalviVo.bNoNavegar = False : bDentroBSPLink = False
        strUrlAnt = ""
    End Sub

    Private Sub frmBSPLink_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' dtDocumentos gets its only column here, numdocto as Double.
        dtDocumentos.Columns.Add("numdocto", GetType(Double))
        ' Flags are cleared first so that only the ones set below for this Origen and TipoCaptura
        ' are on.
        LimpiaBanderasBSPLink()
        ' intCapturaBSPLink mirrors Origen (1 to 3), except for refunds by period, which use 4.
        intCapturaBSPLink = Origen
        Select Case TipoCaptura
            Case 2
                ' Exactly one availability flag becomes True for Origen 1 to 3; for example Origen
                ' 2 sets only bAdmDisp.
                bReembolsosDisp = (Origen = 1)
                bAdmDisp = (Origen = 2)
                bAcmDisp = (Origen = 3)
            Case 3
                ' Origen 1 sets no period flag here; refunds by period use TipoCaptura 4 instead.
                bAdmPer = (Origen = 2)
                bAcmPer = (Origen = 3)
            Case 4
                ' Set whatever the Origen is.
                bReembPer = True
                intCapturaBSPLink = 4
        End Select
        Select Case Origen
            Case 1 : Me.tslTitulo.Text = "BSPLink - Reembolsos"
            Case 2 : Me.tslTitulo.Text = "BSPLink - ADM's"
            Case 3 : Me.tslTitulo.Text = "BSPLink - ACM's"
        End Select
        Me.Text = Me.tslTitulo.Text
        ' Capturar parses refund detail pages only, during a free navigation.
        Me.tsbCapturar.Visible = (TipoCaptura = 1 And Origen = 1)

        ' Without credentials the form stays open but never navigates.
        If Not CargaCredencialesBSPLink("") Then Exit Sub
        ' Every run other than free navigation shows the Stop button and a waiting window and
        ' raises bNavegando, which Stop and FormClosed lower again.
        If TipoCaptura <> 1 Then
            Me.tsbDetener.Visible = True
            bNavegando = True
            Dim frmNav As New frmNavegando
            frmNav.Leyenda = "Descargando información de BSPLink..."
            frmNav.Nota = "Espere un momento por favor."
            frmNav.Show()
        End If
        Me.wbBSPLink.Navigate("https://www.bsplink.iata.org/bsplink14/Default.asp")
    End Sub

    Private Sub tsbDetener_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles tsbDetener.Click
        ' Ends an automatic run by stopping the page load and resetting the same flags and
        ' bNavegando that closing the form resets.
        Me.wbBSPLink.Stop()
        LimpiaBanderasBSPLink()
        Me.tsbDetener.Visible = False
        bNavegando = False
    End Sub

    Private Sub frmBSPLink_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        ' Resets the shared flags and bNavegando however the form closes, including through Salir.
        LimpiaBanderasBSPLink()
        bNavegando = False
    End Sub

    Private Sub tsbSalir_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles tsbSalir.Click
        Me.Close()
    End Sub

    Private Sub tsbCapturar_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles tsbCapturar.Click
        Dim doc As HtmlWindow
        Dim strTexto As String = ""
        Dim intEstatus As Integer
        Dim dblNumReemb, dblBoleto, dblCredito, dblContado, dblTarifa, dblTarifaUsada, dblImpuestos, _
            dblComision, dblTotalReemb, dblPenalidad As Double
        Dim strPeriodo As String
        Dim strDomInt As String
        Dim strCupones As String
        Dim strRazonReemb As String
        Dim strPasPagador As String
        Dim strTC As String
        Dim strNumTC As String
        Dim strTemp As String
        Dim strLugarExp, strFecha, strIATA As String
        Dim dFechaEmision As Date
        Dim dFechaBol As Date
        Dim intCol As Integer

        Dim oHTMLTable As mshtml.IHTMLTable
        Dim oRow As mshtml.IHTMLTableRow
        Dim oCell As mshtml.IHTMLTableCell
        Dim oCellDOM As mshtml.HTMLTableCell
        Dim vForm As HtmlElement

        ' Reads the page loaded in the "principal" frame; everything below parses this one HTML
        ' string.
        doc = Me.wbBSPLink.Document.Window.Frames("principal")
        strTexto = doc.Document.Body.OuterHtml

        ' An empty page body skips capture without any message.
        If Len(strTexto) > 0 Then
            intEstatus = 1
            dblNumReemb = 0
            strFecha = ""
            strLugarExp = ""
            strDomInt = ""
            strIATA = ""
            strPasPagador = ""
            strRazonReemb = ""
            dblBoleto = 0
            strTemp = ""
            strCupones = ""
            dblContado = 0
            dblCredito = 0
            strTC = ""
            strNumTC = ""
            dblTarifa = 0
            dblTarifaUsada = 0
            dblComision = 0
            dblImpuestos = 0
            dblPenalidad = 0
            dblTotalReemb = 0
            strPeriodo = ""

            ' The refund number is the 10 characters starting 28 past the label; when they are not
            ' numeric, the page is not treated as a refund detail and the error at the end is
            ' shown.
            If IsNumeric(Mid(strTexto, InStr(1, strTexto, "REFUND NUMBER:") + 28, 10)) Then
                Dim strEstatus As String = ""
                strEstatus = Mid(strTexto, InStr(1, strTexto, "Status: ") + 8)
                strEstatus = Mid(strEstatus, 1, InStr(1, strEstatus, "<") - 1)
                ' Matching is on the upper-cased text up to the next tag, in English or Spanish;
                ' any status not listed is taken as authorised (2).
                Select Case UCase(strEstatus)
                    Case "AUTHORISED", "AUTORIZADO"
                        intEstatus = 2
                    Case "DRAFT", "PENDING", "PENDIENTE"
                        intEstatus = 1
                    Case "MODIFICADO POR EL AGENTE"
                        intEstatus = 3
                    Case "REJECTED", "RECHAZADO"
                        intEstatus = 4
                    Case "UNDER INVESTIGATION", "BAJO REVISIÓN"
                        intEstatus = 5
                    Case Else
                        intEstatus = 2
                End Select

                ' The assignment to a Double converts the same 10-character text checked above.
                dblNumReemb = Mid(strTexto, InStr(1, strTexto, "REFUND NUMBER:") + 28, 10)


                ' The issue date is preferred; without it the date of application is used, read as
                ' the 6 characters after its label.
                If InStr(1, strTexto, "Date of Issue: ") Then
                    strFecha = Mid(strTexto, InStr(1, strTexto, "Date of Issue: ") + 15, 6)
                Else
                    strFecha = Mid(strTexto, InStr(1, strTexto, "Date of Application: ") + 21, 6)
                End If
                ' Reads the six characters as year, month and day (positions 1-2, 3-4, 5-6), so
                ' "240315" is 15 March 2024, whatever the current culture.
                dFechaEmision = Date.ParseExact(strFecha, "yyMMdd", Globalization.CultureInfo.InvariantCulture)

                ' Only the code "D" after "STAT:" gives DOM; every other value, including blank,
                ' gives INT.
                If Trim(Mid(strTexto, InStr(1, strTexto, "STAT:") + 5, 2)) = "D" Then
                    strDomInt = "DOM"
                Else
                    strDomInt = "INT"
                End If

                strLugarExp = Mid(strTexto, InStr(1, strTexto, "TO:") + 8, 3)
                ' Takes 8 characters and drops every hyphen, so "12-34567" becomes "1234567".
                strIATA = Replace(Mid(strTexto, InStr(1, strTexto, "FROM:") + 21, 8), "-", "")

                ' The passenger name runs from 48 characters past the label to the next tag.
                strPasPagador = Mid(strTexto, InStr(1, strTexto, "PASSENGER NAME:") + 48)
                strPasPagador = Mid(strPasPagador, 1, InStr(1, strPasPagador, "<") - 1)

                strRazonReemb = Mid(strTexto, InStr(1, strTexto, "REASON FOR REFUND:") + 18)
                ' The reason text starts after the first "&nbsp;<BR>" that follows the label and
                ' ends at the next tag.
                strRazonReemb = Mid(strRazonReemb, InStr(1, strRazonReemb, "&nbsp;<BR>") + 10)
                strRazonReemb = Mid(strRazonReemb, 1, InStr(1, strRazonReemb, "<") - 1)

                'Pasar a la siguente sección del HTML
                strTemp = Mid(strTexto, InStr(1, strTexto, "DOCUMENTS For REFUND:") + 21)
                ' Ticket number, coupons and ticket date are read only when 10 numeric characters
                ' follow the first <BIG> in the documents section; otherwise dblBoleto stays 0,
                ' strCupones stays empty and dFechaBol keeps the Date default of 1 January of year
                ' 1.
                If IsNumeric(Mid(strTemp, InStr(1, strTemp, "<BIG>") + 5, 10)) Then

                    dblBoleto = Mid(strTemp, InStr(1, strTemp, "<BIG>") + 5, 10)

                    strTemp = Mid(strTemp, InStr(1, strTemp, "<BIG>") + 5)
                    ' Coupons are the trimmed text of the first <NOBR> after the ticket number.
                    strCupones = Mid(strTemp, InStr(1, strTemp, "<NOBR>") + 6)
                    strCupones = Trim(Mid(strCupones, 1, InStr(1, strCupones, "<") - 1))

                    strFecha = Mid(strTemp, InStr(1, strTemp, "<NOBR>") + 6)
                    ' The ticket issue date is the text after the first "middle>" past that
                    ' <NOBR>, parsed as yyMMdd like the issue date.
                    strFecha = Mid(strFecha, InStr(1, strFecha, "middle>") + 7)
                    strFecha = Trim(Mid(strFecha, 1, InStr(1, strFecha, "<") - 1))
                    dFechaBol = Date.ParseExact(strFecha, "yyMMdd", Globalization.CultureInfo.InvariantCulture)

                End If

                'Revisa si tiene Form of Payment
                '----------------------------
                strTemp = Mid(strTexto, InStr(1, strTexto, "Cash Amount:") + 22)
                ' Each amount below follows the same rule: the text up to the next tag is trimmed
                ' and converted only when IsNumeric accepts it, else the amount is 0.
                If IsNumeric(Trim(Mid(strTemp, 1, InStr(1, strTemp, "<") - 1))) Then
                    dblContado = Trim(Mid(strTemp, 1, InStr(1, strTemp, "<") - 1))
                Else
                    dblContado = 0
                End If

                ' A card is recognised when the 2 characters 106 past "Card Type" are one of AX,
                ' CA, VI, TP or DC; otherwise card type, card number and credit amount stay empty
                ' and 0.
                If InStr(1, Mid(strTexto, InStr(1, strTexto, "Card Type") + 106, 2), "AX") > 0 Or InStr(1, Mid(strTexto, InStr(1, strTexto, "Card Type") + 106, 2), "CA") > 0 Or InStr(1, Mid(strTexto, InStr(1, strTexto, "Card Type") + 106, 2), "VI") > 0 Or InStr(1, Mid(strTexto, InStr(1, strTexto, "Card Type") + 106, 2), "TP") > 0 Or InStr(1, Mid(strTexto, InStr(1, strTexto, "Card Type") + 106, 2), "DC") > 0 Then
                    strTC = Mid(strTexto, InStr(1, strTexto, "Card Type") + 106, 2)
                    strNumTC = Mid(strTexto, InStr(1, strTexto, "Card Type") + 106)
                    ' The card number starts 13 characters after the type code and ends at the
                    ' next tag.
                    strNumTC = Mid(strNumTC, 14)
                    ' strTemp is taken from strNumTC before strNumTC is cut, so it starts a
                    ' further 13 characters on, inside the rest of the row.
                    strTemp = Mid(strNumTC, 14)
                    strNumTC = Trim(Mid(strNumTC, 1, InStr(1, strNumTC, "<") - 1))

                    ' Two more <TD> cells are skipped to reach the credit amount.
                    strTemp = Mid(strTemp, InStr(1, strTemp, "<TD>") + 4)
                    strTemp = Mid(strTemp, InStr(1, strTemp, "<TD>") + 4)
                    If IsNumeric(Trim(Mid(strTemp, 1, InStr(1, strTemp, "<") - 1))) Then
                        dblCredito = Trim(Mid(strTemp, 1, InStr(1, strTemp, "<") - 1))
                    Else
                        dblCredito = 0
                    End If

                End If

                'Revisa los montos y los asigna
                '------------------------------
                strTemp = Mid(strTexto, InStr(1, strTexto, "GROSS FARE") + 10)
                ' Each amount is the first money-class cell after its label.
                strTemp = Mid(strTemp, InStr(1, strTemp, "class=money>") + 12)
                If IsNumeric(Trim(Mid(strTemp, 1, InStr(1, strTemp, "<") - 1))) Then
                    dblTarifa = Trim(Mid(strTemp, 1, InStr(1, strTemp, "<") - 1))
                Else
                    dblTarifa = 0
                End If

                strTemp = Mid(strTexto, InStr(1, strTexto, "Less Gross Fare Used") + 20)
                strTemp = Mid(strTemp, InStr(1, strTemp, "class=money>") + 12)
                If IsNumeric(Trim(Mid(strTemp, 1, InStr(1, strTemp, "<") - 1))) Then
                    dblTarifaUsada = Trim(Mid(strTemp, 1, InStr(1, strTemp, "<") - 1))
                Else
                    dblTarifaUsada = 0
                End If

                strTemp = Mid(strTexto, InStr(1, strTexto, "Commission") + 10)
                strTemp = Mid(strTemp, InStr(1, strTemp, "class=money>") + 12)
                If IsNumeric(Trim(Mid(strTemp, 1, InStr(1, strTemp, "<") - 1))) Then
                    dblComision = Trim(Mid(strTemp, 1, InStr(1, strTemp, "<") - 1))
                Else
                    dblComision = 0
                End If

                ' The offset of 10 after the label only moves the search start; the amount is
                ' still the next money-class cell.
                strTemp = Mid(strTexto, InStr(1, strTexto, "Cancellation Penalty") + 10)
                strTemp = Mid(strTemp, InStr(1, strTemp, "class=money>") + 12)
                If IsNumeric(Trim(Mid(strTemp, 1, InStr(1, strTemp, "<") - 1))) Then
                    dblPenalidad = Trim(Mid(strTemp, 1, InStr(1, strTemp, "<") - 1))
                Else
                    dblPenalidad = 0
                End If

                strTemp = Mid(strTexto, InStr(1, strTexto, "REFUND TO PASSENGER") + 10)
                strTemp = Mid(strTemp, InStr(1, strTemp, "class=money>") + 12)
                If IsNumeric(Trim(Mid(strTemp, 1, InStr(1, strTemp, "<") - 1))) Then
                    dblTotalReemb = Trim(Mid(strTemp, 1, InStr(1, strTemp, "<") - 1))
                Else
                    dblTotalReemb = 0
                End If

                ' Taxes are not read from the page but derived as refund plus penalty minus the
                ' fare actually refunded; for example refund 1200, penalty 100, fare 1000 and fare
                ' used 200 give 1200 + 100 - 800 = 500, rounded to 2 decimals.
                dblImpuestos = Math.Round(dblTotalReemb + dblPenalidad - (dblTarifa - dblTarifaUsada), 2)

                ' Rejected refunds get no period; all others read it from the tblx table.
                If intEstatus = 4 Then

                    strPeriodo = ""

                Else
                    vForm = doc.Document.GetElementById("tblx")

                    'si fue re-autorizado el periodo que se toma en cuenta es el de la ultima autorizacion
                    oHTMLTable = vForm.DomElement

                    For Each oRow In oHTMLTable.rows
                        ' Only the row at index 4 is used, and only its cell 0, taking the last 8
                        ' characters of its trimmed text; a 20-character text yields characters 13
                        ' to 20.
                        If oRow.rowIndex = 4 Then
                            For Each oCell In oRow.cells

                                oCellDOM = oCell
                                intCol = CType(oCellDOM, mshtml.DispHTMLTableCell).cellIndex
                                If intCol = 0 Then
                                    strPeriodo = Mid(Trim(CType(oCellDOM, mshtml.DispHTMLTableCell).outerText), (Len(Trim(CType(oCellDOM, mshtml.DispHTMLTableCell).outerText)) - 7), 8)
                                End If

                            Next
                        End If
                    Next

                End If


                ' The captured values reach frmManual only when bPermiteAccesoOpciones is set;
                ' otherwise the parse ends with no visible result.
                If modTalviVo.bPermiteAccesoOpciones Then
                    Dim oManual As frmManual

                    oManual = New frmManual
                    oManual.Estatus = intEstatus
                    oManual.NumReemb = dblNumReemb
                    oManual.FechaEmision = dFechaEmision
                    oManual.DomInt = strDomInt
                    oManual.Iata = strIATA
                    oManual.La = strLugarExp
                    oManual.Pax = strPasPagador
                    oManual.Razon = strRazonReemb
                    oManual.Boleto = dblBoleto
                    oManual.Cupones = strCupones
                    oManual.FecEmiBol = dFechaBol
                    oManual.Contado = dblContado
                    oManual.TipoTc = strTC
                    oManual.NumTc = strNumTC
                    oManual.Credito = dblCredito
                    oManual.Tarifa = dblTarifa
                    oManual.TarifaUsada = dblTarifaUsada
                    oManual.Comision = dblComision
                    oManual.Penalidad = dblPenalidad
                    oManual.TotalReemb = dblTotalReemb
                    oManual.Impuesto = dblImpuestos
                    ' This is frmManual's own Origen and is always 2 from this capture,
                    ' independent of this form's Origen.
                    oManual.Origen = 2
                    oManual.Periodo = strPeriodo

                    ' Show opens the form modeless, so several captures can be open at once.
                    oManual.Show()

                End If


            Else
                ' Reached when the refund number check fails; the message is in Spanish whatever
                ' intIdioma is.
                MessageBox.Show("No se pudo descargar el reembolso.", "IMPOSIBLE DESCARGAR", MessageBoxButtons.OK, MessageBoxIcon.Error)
            End If
        End If

    End Sub


End Class

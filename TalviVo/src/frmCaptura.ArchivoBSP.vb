' Lets the user pick a weekly BSP PDF or an Excel file, then fills the capture form's IATA code,
' period start and end dates and report name from it. ArchBSP shows ofdCaptura with a filter
' chosen by rbSemanal and the language in intIdioma. It copies the chosen path into txtBSP and
' branches on strPais to decide where the code and dates come from: fixed offsets counted back
' from the end of the file name, the frmDatosPrevio dialog, or, for HONDURAS, the PDF's own text.
' Any error becomes one localized message box, and the wait cursor set at the start is restored on
' both the normal and the error exit.
#Region " Imports "
#End Region

Partial Public Class frmCaptura
    Inherits System.Windows.Forms.Form

#Region "Métodos"

    ''' <summary>
    ''' Depends on strPais and intIdioma being set beforehand. An intIdioma outside 1 to 3 leaves
    ''' the filter empty and the report name untouched. A strPais matching no case below changes
    ''' only txtBSP.
    ''' </summary>
    Private Sub ArchBSP()
        Dim strNomArchTmp As String
        Dim strAnio As String, strMes As String, strDia As String
        ' dtmFechaTmp holds text, not a Date: an eight-character yyyyMMdd slice, or the
        ' consolidated tail of the name. blnImprimio flags that the first CDate order threw, so
        ' the other order is tried.
        Dim dtmFechaTmp As String, blnImprimio As Boolean
        ' bln28Dias plays the same fallback role for consolidated names. blnEncontro drives the
        ' Monday search and the HONDURAS line scan, and int9Dias counts the days stepped back.
        Dim bln28Dias As Boolean, blnEncontro As Boolean, int9Dias As Integer
        Dim frmPrevio As frmDatosPrevio
        Dim objPDF As org.pdfbox.pdmodel.PDDocument
        Dim strtext As String
        Dim stripper As org.pdfbox.util.PDFTextStripper
        Dim strTMP As String


        ' The wait cursor stays on while the dialog is open and through all parsing, until one of
        ' the two exits resets it.
        Me.Cursor = Cursors.WaitCursor

        Try

            ' Reset clears FileName. A cancelled dialog therefore yields an empty name, which
            ' empties txtBSP and makes the length check skip all parsing.
            ofdCaptura.Reset()
            ofdCaptura.RestoreDirectory = True
            ' Siguiente debemos especificar el filtro de arhcivos xls
            ofdCaptura.FilterIndex = 1
            ' Siguiente ejecutamos el cuadro de diálogo
            If rbSemanal.Checked = True Then
                ' FilterIndex 1 selects the first (PDF or Excel) pair; languages 1 and 3 share the
                ' Spanish wording for "all files".
                Select Case intIdioma
                    Case 1
                        ofdCaptura.Filter = "Portable Doc Format (*.pdf)|*.pdf|Todos los archivos (*.*)|*.*"
                    Case 2
                        ofdCaptura.Filter = "Portable Doc Format (*.pdf)|*.pdf|All files (*.*)|*.*"
                    Case 3
                        ofdCaptura.Filter = "Portable Doc Format (*.pdf)|*.pdf|Todos los archivos (*.*)|*.*"
                End Select
            Else
                Select Case intIdioma
                    Case 1
                        ofdCaptura.Filter = "Excel (*.xls)|*.xls|Todos los archivos (*.*)|*.*"
                    Case 2
                        ofdCaptura.Filter = "Excel (*.xls)|*.xls|All files (*.*)|*.*"
                    Case 3
                        ofdCaptura.Filter = "Excel (*.xls)|*.xls|Todos los archivos (*.*)|*.*"
                End Select
            End If
            ofdCaptura.AddExtension = True
            ' The dialog's result is ignored; cancellation is detected only through the empty
            ' FileName.
            ofdCaptura.ShowDialog()
            txtBSP.Text = ofdCaptura.FileName
            If Len(txtBSP.Text) > 0 Then
                Select Case strPais
                    Case "MEXICO", "ARGENTINA", "URUGUAY", "COSTA RICA", "JAMAICA", "BOLIVIA", "SALVADOR", "PANAMA"
                        If Len(ofdCaptura.FileName) > 0 Then
                            Select Case strPais
                                Case "ARGENTINA", "BOLIVIA", "MEXICO", "COSTA RICA", "URUGUAY", "SALVADOR", "JAMAICA", "PANAMA"
                                    If strPais = "MEXICO" Then
                                        strTMP = ""
                                        Try
                                            ' When "_bsp" is absent, InStr returns 0 and Mid$ gets
                                            ' a length of -1, which throws. The catch then keeps
                                            ' the whole path, so the offsets below count from the
                                            ' end of the full name. Example: "C:\d\X_bsp.xls"
                                            ' becomes "C:\d\X.pdf".
                                            strTMP = Mid$(txtBSP.Text, 1, InStr(1, txtBSP.Text, "_bsp") - 1) & ".pdf"
                                            strNomArchTmp = Mid$(txtBSP.Text, 1, InStr(1, txtBSP.Text, "_bsp") - 1) & ".pdf"
                                        Catch ex As Exception
                                            strNomArchTmp = txtBSP.Text
                                        End Try
                                    Else
                                        ' No local catch here: a name without "_bsp" throws to the
                                        ' outer handler. That happens before the weekly/preview
                                        ' split, so the preview dialog is not reached either.
                                        strNomArchTmp = Mid$(txtBSP.Text, 1, InStr(1, txtBSP.Text, "_bsp") - 1) & ".pdf"
                                    End If
                                Case Else
                                    strNomArchTmp = txtBSP.Text
                            End Select
                        End If  'If Len(ofdCaptura.FileName) > 0 Then
                        If rbSemanal.Checked Then
                            If Not chbConsolid.Checked Then
                                ' Offsets count back from the end of the trimmed name, which ends
                                ' in ".pdf". For a name ending "1234567--20240107.pdf" (21
                                ' characters), Len-20 is its first character, giving "1234567",
                                ' and Len-11 gives "20240107".
                                txtIata.Text = Mid$(strNomArchTmp, Len(strNomArchTmp) - 20, 7)
                            Else
                                ' A consolidated file always gets this fixed code, whatever its
                                ' name.
                                txtIata.Text = "8651530"
                            End If
                            If Not chbConsolid.Checked Then
                                dtmFechaTmp = Mid$(strNomArchTmp, Len(strNomArchTmp) - 11, 8)
                                strDia = Mid$(dtmFechaTmp, 7, 2)
                                strMes = Mid$(dtmFechaTmp, 5, 2)
                                strAnio = Mid$(dtmFechaTmp, 1, 4)
                                blnImprimio = False
                                ' CDate parses with the current culture, so the fallback runs only
                                ' when the first order throws. Where both orders are valid, e.g.
                                ' "05/07/2024", the culture decides. Example: "20240107" yields
                                ' day "07", month "01", year "2024", and "07/01/2024" is tried
                                ' first.
                                If strPais = "JAMAICA" Then
                                    ' Pone primero el mes.
                                    Try
                                        dtFecFin.Value = CDate(strMes & "/" & strDia & "/" & strAnio)

                                    Catch ex As Exception
                                        blnImprimio = True
                                    End Try
                                    If blnImprimio Then
                                        dtFecFin.Value = CDate(strDia & "/" & strMes & "/" & strAnio)
                                    End If
                                Else
                                    'Pone primero el día.
                                    Try
                                        dtFecFin.Value = CDate(strDia & "/" & strMes & "/" & strAnio)
                                    Catch ex As Exception
                                        blnImprimio = True
                                    End Try
                                    If blnImprimio Then
                                        dtFecFin.Value = CDate(strMes & "/" & strDia & "/" & strAnio)
                                    End If
                                End If
                            Else
                                bln28Dias = False
                                ' Takes the last 19 characters of the name. Day is characters 1-2,
                                ' the three characters at 4-6 go to NumeroMesConsolid for the
                                ' month, and the year is characters 8-11.
                                dtmFechaTmp = Mid$(strNomArchTmp, Len(strNomArchTmp) - 18)
                                strDia = Mid$(dtmFechaTmp, 1, 2)
                                strMes = NumeroMesConsolid(Mid$(dtmFechaTmp, 4, 3)).ToString
                                strAnio = Mid$(dtmFechaTmp, 8, 4)
                                Try
                                    dtFecFin.Value = CDate(strDia & "/" & strMes & "/" & strAnio)
                                Catch ex As Exception
                                    bln28Dias = True
                                End Try
                                If bln28Dias Then
                                    dtFecFin.Value = CDate(strMes & "/" & strDia & "/" & strAnio)
                                End If
                            End If  'If Not chbConsolid.Checked Then
                            Select Case strPais
                                Case "MEXICO"
                                    ' MEXICO takes its start date from obtieneFechaInicialPeriodo,
                                    ' passing year, month and day concatenated (the eight-digit
                                    ' file date in the non-consolidated case). The January and
                                    ' Monday rules below do not apply to it.
                                    Call obtieneFechaInicialPeriodo(strAnio & strMes & strDia)
                                Case Else
                                    'Se obtiene la fecha 'Desde'.
                                    If dtFecFin.Value = "11/01/2009" Then
                                        dtFecIni.Value = "01/01/2009"
                                    Else
                                        If Month(dtFecFin.Value) = 1 Then
                                            ' A January end date within the first eight days clips
                                            ' the start to 1 January of the same year.
                                            If DateAndTime.Day(dtFecFin.Value) <= 8 Then
                                                dtFecIni.Value = "01/01/" & Year(dtFecFin.Value)
                                            Else
                                                ' Steps back from one day before the end date until
                                                ' a Monday is hit. A Monday end date therefore
                                                ' yields the Monday seven days earlier, and the loop
                                                ' ends within seven steps. Example: end Sunday 14
                                                ' Jan 2024 → six steps → Monday 8 Jan 2024.
                                                blnEncontro = False
                                                int9Dias = 1
                                                Do While blnEncontro = False
                                                    If Weekday(DateAdd(DateInterval.Day, int9Dias * -1, dtFecFin.Value), FirstDayOfWeek.Sunday) = vbMonday Then
                                                        dtFecIni.Value = DateAdd(DateInterval.Day, int9Dias * -1, dtFecFin.Value)
                                                        blnEncontro = True
                                                    Else
                                                        int9Dias += 1
                                                    End If
                                                Loop
                                                ' A found January Monday on or before the 15th
                                                ' unlocks the start picker, paints its label red and
                                                ' asks the user to change it; the 8 Jan example
                                                ' above triggers this.
                                                If DateAndTime.Day(dtFecIni.Value) <= 15 Then
                                                    dtFecIni.Enabled = True
                                                    lblFecIni.BackColor = Color.Red
                                                    lblFecIni.ForeColor = Color.White
                                                    MessageBox.Show("Cambie 'Fecha periodo inicia'", "CAMBIE LA FECHA INICIAL", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                                                End If
                                            End If
                                        Else
                                            ' Outside January, the start is the previous Monday
                                            ' with no clipping or warning, so it may fall in the
                                            ' previous month.
                                            blnEncontro = False
                                            int9Dias = 1
                                            Do While blnEncontro = False
                                                If Weekday(DateAdd(DateInterval.Day, int9Dias * -1, dtFecFin.Value), FirstDayOfWeek.Sunday) = vbMonday Then
                                                    dtFecIni.Value = DateAdd(DateInterval.Day, int9Dias * -1, dtFecFin.Value)
                                                    blnEncontro = True
                                                Else
                                                    int9Dias += 1
                                                End If
                                            Loop

                                        End If
                                    End If
                            End Select
                            ' Only BOLIVIA appends the currency from cmbMoneda. An intIdioma
                            ' outside 1 to 3 leaves txtNombre as it was, though the controls are
                            ' still enabled.
                            Select Case strPais
                                Case "BOLIVIA"
                                    Select Case intIdioma
                                        Case 1
                                            txtNombre.Text = "IATA: " & txtIata.Text & " Conciliación del " & Format$(dtFecIni.Value, "dd/MM/yyyy") & " al " & Format$(dtFecFin.Value, "dd/MM/yyyy") & " Moneda: " & cmbMoneda.Text
                                        Case 2
                                            txtNombre.Text = "IATA: " & txtIata.Text & " Reconciliation from " & Format$(dtFecIni.Value, "dd/MM/yyyy") & " to " & Format$(dtFecFin.Value, "dd/MM/yyyy") & " Currency: " & cmbMoneda.Text
                                        Case 3 ' Portugues
                                            txtNombre.Text = "IATA: " & txtIata.Text & " Conciliação do " & Format$(dtFecIni.Value, "dd/MM/yyyy") & " ao " & Format$(dtFecFin.Value, "dd/MM/yyyy") & " Moneda: " & cmbMoneda.Text
                                    End Select
                                Case Else
                                    Select Case intIdioma
                                        Case 1  ' Español
                                            txtNombre.Text = "IATA: " & txtIata.Text & " Conciliación del " & Format$(dtFecIni.Value, "dd/MM/yyyy") & " al " & Format$(dtFecFin.Value, "dd/MM/yyyy")
                                        Case 2
                                            txtNombre.Text = "IATA: " & txtIata.Text & " Reconciliation from " & Format$(dtFecIni.Value, "dd/MM/yyyy") & " to " & Format$(dtFecFin.Value, "dd/MM/yyyy")
                                        Case 3 ' Portugues
                                            txtNombre.Text = "IATA: " & txtIata.Text & " Conciliação do " & Format$(dtFecIni.Value, "dd/MM/yyyy") & " ao " & Format$(dtFecFin.Value, "dd/MM/yyyy")
                                    End Select
                            End Select  'Select Case strPais
                            cmbBO.Enabled = True
                            txtNombre.Enabled = True
                        Else
                            ' El reporte previo.
                            frmPrevio = New frmDatosPrevio
                            ' The preview path opens a modal dialog, then copies strIataPrevio,
                            ' dtFecIniPrevio and dtFecFinPrevio, which this method reads but never
                            ' sets. Any result other than OK leaves every field unchanged.
                            frmPrevio.ShowDialog()
                            If frmPrevio.DialogResult = Windows.Forms.DialogResult.OK Then
                                ' Para el reporte versión web se obtiene la fecha inicial y final.
                                txtIata.Text = strIataPrevio
                                dtFecIni.Value = dtFecIniPrevio
                                dtFecFin.Value = dtFecFinPrevio
                                Select Case intIdioma
                                    Case 1
                                        txtNombre.Text = "IATA: " & txtIata.Text & " Previo del " & Format$(dtFecIni.Value, "dd/MM/yyyy") & " al " & Format$(dtFecFin.Value, "dd/MM/yyyy")
                                    Case 2
                                        txtNombre.Text = "IATA: " & txtIata.Text & " Preview from " & Format$(dtFecIni.Value, "dd/MM/yyyy") & " to " & Format$(dtFecFin.Value, "dd/MM/yyyy")
                                    Case 3 ' Portugues
                                        txtNombre.Text = "IATA: " & txtIata.Text & " Previo do " & Format$(dtFecIni.Value, "dd/MM/yyyy") & " ao " & Format$(dtFecFin.Value, "dd/MM/yyyy")
                                End Select
                                cmbBO.Enabled = True
                                txtNombre.Enabled = True
                            End If

                        End If
                    Case "PERU"
                        If rbSemanal.Checked Then  'Si es semanal...
                            ' PERU counts from the end of the raw path, with no "_bsp" trimming:
                            ' IATA at Len-48, date at Len-39, leaving 32 characters after the
                            ' date. For a path of 60 characters, the IATA is characters 12-18 and
                            ' the date 21-28.
                            txtIata.Text = Mid$(txtBSP.Text, Len(txtBSP.Text) - 48, 7)
                            dtmFechaTmp = Mid$(txtBSP.Text, Len(txtBSP.Text) - 39, 8)
                            strDia = Mid$(dtmFechaTmp, 7, 2)
                            strMes = Mid$(dtmFechaTmp, 5, 2)
                            strAnio = Mid$(dtmFechaTmp, 1, 4)
                            ' Day-first only, with no fallback: a date this order cannot parse
                            ' goes straight to the outer handler.
                            dtFecFin.Value = CDate(strDia & "/" & strMes & "/" & strAnio)
                            If Month(dtFecFin.Value) = 1 Then
                                If DateAndTime.Day(dtFecFin.Value) <= 8 Then
                                    dtFecIni.Value = "01/01/" & Year(dtFecFin.Value)
                                Else
                                    blnEncontro = False
                                    int9Dias = 1
                                    Do While blnEncontro = False
                                        If Weekday(DateAdd(DateInterval.Day, int9Dias * -1, dtFecFin.Value), FirstDayOfWeek.Sunday) = vbMonday Then
                                            dtFecIni.Value = DateAdd(DateInterval.Day, int9Dias * -1, dtFecFin.Value)
                                            blnEncontro = True
                                        Else
                                            int9Dias += 1
                                        End If
                                    Loop
                                End If
                                ' Unlike the first group, this check sits after the inner If, so
                                ' it also fires when the start was clipped to 1 January (day 1 is
                                ' always ≤ 15).
                                If DateAndTime.Day(dtFecIni.Value) <= 15 Then
                                    dtFecIni.Enabled = True
                                    lblFecIni.BackColor = Color.Red
                                    lblFecIni.ForeColor = Color.White
                                    MessageBox.Show("Cambie 'Fecha periodo inicia'", "CAMBIE LA FECHA INICIAL", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                                End If
                            Else
                                blnEncontro = False
                                int9Dias = 1
                                Do While blnEncontro = False
                                    If Weekday(DateAdd(DateInterval.Day, int9Dias * -1, dtFecFin.Value), FirstDayOfWeek.Sunday) = vbMonday Then
                                        dtFecIni.Value = DateAdd(DateInterval.Day, int9Dias * -1, dtFecFin.Value)
                                        blnEncontro = True
                                    Else
                                        int9Dias += 1
                                    End If
                                Loop

                            End If
                            Select Case intIdioma
                                Case 1
                                    txtNombre.Text = "IATA: " & txtIata.Text & " Conciliación del " & Format$(dtFecIni.Value, "dd/MM/yyyy") & " al " & Format$(dtFecFin.Value, "dd/MM/yyyy")
                                Case 2
                                    txtNombre.Text = "IATA: " & txtIata.Text & " Reconciliation from " & Format$(dtFecIni.Value, "dd/MM/yyyy") & " to " & Format$(dtFecFin.Value, "dd/MM/yyyy")
                                Case 3 ' Portugues
                                    txtNombre.Text = "IATA: " & txtIata.Text & " Conciliação do " & Format$(dtFecIni.Value, "dd/MM/yyyy") & " ao " & Format$(dtFecFin.Value, "dd/MM/yyyy")
                            End Select
                            cmbBO.Enabled = True
                            txtNombre.Enabled = True
                        Else  'Si es previo...
                            frmPrevio = New frmDatosPrevio
                            frmPrevio.ShowDialog()
                            If frmPrevio.DialogResult = Windows.Forms.DialogResult.OK Then
                                ' Para el reporte versión web se obtiene la fecha inicial y final.
                                txtIata.Text = strIataPrevio
                                dtFecIni.Value = dtFecIniPrevio
                                dtFecFin.Value = dtFecFinPrevio
                                Select Case intIdioma
                                    Case 1
                                        txtNombre.Text = "IATA: " & txtIata.Text & " Previo del " & Format$(dtFecIni.Value, "dd/MM/yyyy") & " al " & Format$(dtFecFin.Value, "dd/MM/yyyy")
                                    Case 2
                                        txtNombre.Text = "IATA: " & txtIata.Text & " Preview from " & Format$(dtFecIni.Value, "dd/MM/yyyy") & " to " & Format$(dtFecFin.Value, "dd/MM/yyyy")
                                    Case 3 ' Portugues
                                        txtNombre.Text = "IATA: " & txtIata.Text & " Previo do " & Format$(dtFecIni.Value, "dd/MM/yyyy") & " ao " & Format$(dtFecFin.Value, "dd/MM/yyyy")
                                End Select
                                cmbBO.Enabled = True
                                txtNombre.Enabled = True
                            End If
                        End If
                    ' COLOMBIA does nothing here; choosing a file only updates txtBSP.
                    Case "COLOMBIA"
                    Case "REP. DOMINICANA"
                        If rbSemanal.Checked Then
                            ' REP. DOMINICANA uses offsets Len-37 and Len-28, leaving 21
                            ' characters after the date. There is no preview branch, so with
                            ' rbSemanal unchecked only txtBSP changes.
                            txtIata.Text = Mid$(txtBSP.Text, Len(txtBSP.Text) - 37, 7)
                            dtmFechaTmp = Mid$(txtBSP.Text, Len(txtBSP.Text) - 28, 8)
                            strDia = Mid$(dtmFechaTmp, 7, 2)
                            strMes = Mid$(dtmFechaTmp, 5, 2)
                            strAnio = Mid$(dtmFechaTmp, 1, 4)
                            ' As with PERU, day-first only; a failure is reported by the outer
                            ' handler.
                            dtFecFin.Value = CDate(strDia & "/" & strMes & "/" & strAnio)
                            If Month(dtFecFin.Value) = 1 Then
                                If DateAndTime.Day(dtFecFin.Value) <= 8 Then
                                    dtFecIni.Value = "01/01/" & Year(dtFecFin.Value)
                                Else
                                    blnEncontro = False
                                    int9Dias = 1
                                    Do While blnEncontro = False
                                        If Weekday(DateAdd(DateInterval.Day, int9Dias * -1, dtFecFin.Value), FirstDayOfWeek.Sunday) = vbMonday Then
                                            dtFecIni.Value = DateAdd(DateInterval.Day, int9Dias * -1, dtFecFin.Value)
                                            blnEncontro = True
                                        Else
                                            int9Dias += 1
                                        End If
                                    Loop
                                End If
                                ' Same placement as the PERU check, so a start clipped to 1
                                ' January also raises the warning.
                                If DateAndTime.Day(dtFecIni.Value) <= 15 Then
                                    dtFecIni.Enabled = True
                                    lblFecIni.BackColor = Color.Red
                                    lblFecIni.ForeColor = Color.White
                                    MessageBox.Show("Cambie 'Fecha periodo inicia'", "CAMBIE LA FECHA INICIAL", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                                End If
                            Else
                                blnEncontro = False
                                int9Dias = 1
                                Do While blnEncontro = False
                                    If Weekday(DateAdd(DateInterval.Day, int9Dias * -1, dtFecFin.Value), FirstDayOfWeek.Sunday) = vbMonday Then
                                        dtFecIni.Value = DateAdd(DateInterval.Day, int9Dias * -1, dtFecFin.Value)
                                        blnEncontro = True
                                    Else
                                        int9Dias += 1
                                    End If
                                Loop

                            End If
                            Select Case intIdioma
                                Case 1
                                    txtNombre.Text = "IATA: " & txtIata.Text & " Conciliación del " & Format$(dtFecIni.Value, "dd/MM/yyyy") & " al " & Format$(dtFecFin.Value, "dd/MM/yyyy")
                                Case 2
                                    txtNombre.Text = "IATA: " & txtIata.Text & " Reconciliation from " & Format$(dtFecIni.Value, "dd/MM/yyyy") & " to " & Format$(dtFecFin.Value, "dd/MM/yyyy")
                                Case 3 ' Portugues
                                    txtNombre.Text = "IATA: " & txtIata.Text & " Conciliação do " & Format$(dtFecIni.Value, "dd/MM/yyyy") & " ao " & Format$(dtFecFin.Value, "dd/MM/yyyy")
                            End Select
                            cmbBO.Enabled = True
                            txtNombre.Enabled = True
                        End If
                    Case "HONDURAS"
                        If rbSemanal.Checked Then
                            ' The load sits outside the inner Try. A file that cannot be opened
                            ' reaches the outer handler with nothing to close; once loaded, the
                            ' Finally closes it even if text extraction throws.
                            objPDF = org.pdfbox.pdmodel.PDDocument.load(txtBSP.Text)
                            Try
                            stripper = New org.pdfbox.util.PDFTextStripper
                            blnEncontro = True
                            ' getText returns the text of the whole document. The marker "REF -
                            ' Id::" has two spaces and is 11 characters long, so +11 lands on the
                            ' first character after it.
                            strtext = stripper.getText(objPDF)
                            If Len(strtext) > 0 Then
                                If InStr(1, strtext, "REF -  Id::") > 0 Then
                                    txtIata.Text = Mid$(strtext, InStr(1, strtext, "REF -  Id::") + 11, 7)
                                    ' Each pass takes the text up to the first CR and tests the
                                    ' nine characters at position 21. On a date, those become the
                                    ' start, and characters 33-41 the end, both converted by
                                    ' culture. The loop ends on a match or when no CR remains, so
                                    ' a final unterminated line is never tested. With no match,
                                    ' the dates keep their earlier values, but the name is still
                                    ' built.
                                    Do While blnEncontro
                                        strTMP = strtext
                                        If InStr(1, strTMP, vbCr) > 0 Then
                                            strTMP = Mid$(strTMP, 1, InStr(1, strTMP, vbCr) - 1)
                                            If IsDate(Mid$(strTMP, 21, 9)) Then
                                                dtFecIni.Value = Mid$(strTMP, 21, 9)
                                                dtFecFin.Value = Mid$(strTMP, 33, 9)
                                                Exit Do
                                            End If
                                        End If
                                        If InStr(1, strtext, vbCr) = 0 Then
                                            Exit Do
                                        End If
                                        ' +2 skips the CR and the character after it, which
                                        ' matches CRLF line ends. With a bare CR, the first
                                        ' character of the next line is lost.
                                        strtext = Mid$(strtext, InStr(1, strtext, vbCr) + 2)
                                    Loop
                                    Select Case intIdioma
                                        Case 1
                                            txtNombre.Text = "IATA: " & txtIata.Text & " Conciliación del " & Format$(dtFecIni.Value, "dd/MM/yyyy") & " al " & Format$(dtFecFin.Value, "dd/MM/yyyy")
                                        Case 2
                                            txtNombre.Text = "IATA: " & txtIata.Text & " Reconciliation from " & Format$(dtFecIni.Value, "dd/MM/yyyy") & " to " & Format$(dtFecFin.Value, "dd/MM/yyyy")
                                        Case 3 ' Portugues
                                            txtNombre.Text = "IATA: " & txtIata.Text & " Conciliação do " & Format$(dtFecIni.Value, "dd/MM/yyyy") & " ao " & Format$(dtFecFin.Value, "dd/MM/yyyy")
                                    End Select
                                    cmbBO.Enabled = True
                                    txtNombre.Enabled = True
                                End If
                            End If
                            Finally
                                ' Closes the PDF on every path once the load has succeeded.
                                objPDF.close()
                            End Try
                        End If

                End Select
            End If
        Catch ex As Exception
            ' Si hay error.
            Select Case intIdioma
                ' An intIdioma outside 1 to 3 shows no message, yet the cursor is still restored
                ' below.
                Case 1
                    MessageBox.Show("Ocurrió el siguiente error: '" & ex.Message & "'", "ERROR", MessageBoxButtons.OK, MessageBoxIcon.Error)
                Case 2
                    MessageBox.Show("An error has occurred: '" & ex.Message & "'", "ERROR", MessageBoxButtons.OK, MessageBoxIcon.Error)
                Case 3
                    MessageBox.Show("O seguinte erro ocurriu: '" & ex.Message & "'.", "ERRO", MessageBoxButtons.OK, MessageBoxIcon.Error)
            End Select
            ' Exit Sub skips the final reset, so the cursor must be restored here.
            Me.Cursor = Cursors.Default
            Exit Sub
        End Try
        ' The normal exit restores the cursor, including when the dialog was cancelled or no
        ' country branch matched.
        Me.Cursor = Cursors.Default
    End Sub

#End Region

End Class

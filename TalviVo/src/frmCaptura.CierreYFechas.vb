Partial Public Class frmCaptura
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' The caller reads the loaded period from the shared Consulta fields only on OK, which the
    ''' worker signals through bOperacion. A close asked for while a load is running is refused,
    ''' except the one the worker makes itself when it has finished.
    ''' </summary>
    Private Sub frmCaptura_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles Me.Closing
        If bgwCaptura.IsBusy And Not bOperacion Then
            e.Cancel = True
            Exit Sub
        End If
        If bOperacion Then
            Me.DialogResult = Windows.Forms.DialogResult.OK
        Else
            Me.DialogResult = Windows.Forms.DialogResult.Cancel
        End If
    End Sub

    Private Sub tsbCerrar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsbCerrar.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' Tells which file the chosen back office takes, following the filters of btnBO_Click: text
    ''' for TAAS, VS TOURS, AMEX (.txt) and COBOL, PDF for SAVIA, otherwise an Excel 97-2003 book
    ''' whose sheet BO has the column names in its first row and one ticket per row.
    ''' </summary>
    Private Sub btnInfoLayout_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnInfoLayout.Click
        Dim strMsg As String
        Select Case cmbBO.Text
            Case "TAAS", "VS TOURS", "AMEX (.txt)", "COBOL"
                strMsg = Choose(Math.Min(Math.Max(intIdioma, 1), 3), "Archivo de texto (.txt) exportado por ", "Text file (.txt) exported by ", "Arquivo de texto (.txt) exportado por ") & cmbBO.Text & "."
            Case "SAVIA"
                strMsg = Choose(Math.Min(Math.Max(intIdioma, 1), 3), "Reporte PDF (.pdf) de ", "PDF report (.pdf) from ", "Relatório PDF (.pdf) de ") & cmbBO.Text & "."
            Case Else
                strMsg = Choose(Math.Min(Math.Max(intIdioma, 1), 3), _
                    "Libro de Excel 97-2003 (.xls) con una hoja llamada 'BO': la primera fila lleva los nombres de las columnas y cada fila siguiente un boleto.", _
                    "Excel 97-2003 workbook (.xls) with a sheet named 'BO': the first row holds the column names and every following row one ticket.", _
                    "Pasta de Excel 97-2003 (.xls) com uma folha chamada 'BO': a primeira linha leva os nomes das colunas e cada linha seguinte um bilhete.")
        End Select
        MessageBox.Show(strMsg, "BACKOFFICE", MessageBoxButtons.OK, MessageBoxIcon.Information)
    End Sub

    ''' <summary>
    ''' As NormalizarCantidad in modTalviVo, with the decimal separator given: the last separator
    ''' becomes strSep when it stands second or third from the end, every other one is dropped, and
    ''' a minus anywhere gives a leading minus. With strSep "." the input "1,234.56-" gives
    ''' "-1234.56".
    ''' </summary>
    Private Function NormalizarCantidadMEX(ByVal strCantidad As String, ByVal strSep As String) As String
        Dim bNeg As Boolean = InStr(strCantidad, "-") > 0
        strCantidad = Replace(strCantidad, "-", "")
        Dim strValor As String = Replace(Replace(strCantidad, ",", ""), ".", "")
        If Not IsNumeric(strValor) Then Return strCantidad
        Dim intLen As Integer = Len(strCantidad)
        If intLen >= 3 AndAlso InStr(",.", Mid(strCantidad, intLen - 2, 1)) > 0 Then
            strValor = Strings.Left(strValor, Len(strValor) - 2) & strSep & Strings.Right(strValor, 2)
        ElseIf intLen >= 2 AndAlso InStr(",.", Mid(strCantidad, intLen - 1, 1)) > 0 Then
            strValor = Strings.Left(strValor, Len(strValor) - 1) & strSep & Strings.Right(strValor, 1)
        End If
        Return If(bNeg, "-", "") & strValor
    End Function

    ''' <summary>
    ''' Month number of the three-letter month in Consolid file names, Spanish or English
    ''' (ENE/JAN ... DIC/DEC), case-insensitive; anything else gives 0.
    ''' </summary>
    Private Function NumeroMesConsolid(ByVal strMes As String) As Integer
        Dim intMes As Integer = Array.IndexOf(New String() {"ENE", "FEB", "MAR", "ABR", "MAY", "JUN", "JUL", "AGO", "SEP", "OCT", "NOV", "DIC"}, UCase(Trim(strMes))) + 1
        If intMes = 0 Then intMes = Array.IndexOf(New String() {"JAN", "FEB", "MAR", "APR", "MAY", "JUN", "JUL", "AUG", "SEP", "OCT", "NOV", "DEC"}, UCase(Trim(strMes))) + 1
        Return intMes
    End Function

    ''' <summary>
    ''' Mexico's start date: the Monday before the end date, as for the other countries, but never
    ''' before the first day of the end date's month, since a period does not cross into the
    ''' previous month. strFecha is year, month and day joined (the month may have one digit).
    ''' </summary>
    Private Sub obtieneFechaInicialPeriodo(ByVal strFecha As String)
        Dim dtFin As Date
        Try
            dtFin = DateSerial(CInt(Strings.Left(strFecha, 4)), CInt(Mid(strFecha, 5, Len(strFecha) - 6)), CInt(Strings.Right(strFecha, 2)))
        Catch ex As Exception
            dtFin = dtFecFin.Value
        End Try
        Dim dtIni As Date = dtFin.AddDays(-1)
        Do While dtIni.DayOfWeek <> DayOfWeek.Monday
            dtIni = dtIni.AddDays(-1)
        Loop
        If dtIni < DateSerial(dtFin.Year, dtFin.Month, 1) Then dtIni = DateSerial(dtFin.Year, dtFin.Month, 1)
        dtFecIni.Value = dtIni
    End Sub

End Class

' Import of a BSP period (frmCaptura, Capturar Info.): the statement PDF and the back-office workbook are written by
' the tests themselves, laid out as the program's loaders read them, and loaded through frmCaptura's own worker.
' The licence gates stay as they are: each test sets the registry value CI of its company and the licensed period
' (dtFecIniVal/dtFecFinVal, fechaActIni/fechaActFin) as its own set-up, and removes them afterwards.
Imports NPOI.HSSF.UserModel
Imports UglyToad.PdfPig.Content
Imports UglyToad.PdfPig.Core
Imports UglyToad.PdfPig.Fonts.Standard14Fonts
Imports UglyToad.PdfPig.Writer

''' <summary>
''' Every test writes its own statement and workbook, seeds the rows the loader needs, runs the load
''' and reads back what was stored; the Finally of each test removes everything by the names and
''' codes it used.
''' </summary>
Public Class ImportacionTests
    ''' <summary>
    ''' The agency code typed into txtIata; Prepara lists it in the licence value CI, except in
    ''' ImportaRechazaIataSinLicencia, whose list leaves it out.
    ''' </summary>
    Private Const IATA As String = "7654321"
    ''' <summary>
    ''' Written at the head of each statement document line and seeded in tsr_codigo_bsp with clave
    ''' 'ZZ'; the back-office sheets name the airline only by that clave or by this code.
    ''' </summary>
    Private Const CODIGO As String = "975"
    ''' <summary>
    ''' The period 4–10 March 2024: the statement's documents are dated 4 March and the back-office
    ''' sales 4 and 5 March, all inside it.
    ''' </summary>
    Private ReadOnly dtIni As New Date(2024, 3, 4)
    Private ReadOnly dtFin As New Date(2024, 3, 10)
    ''' <summary>
    ''' xUnit builds a new instance of the class for each test, so each test writes into its own
    ''' folder and Limpia deletes only that one.
    ''' </summary>
    Private ReadOnly strDir As String = IO.Path.Combine(IO.Path.GetTempPath(), "importa-" & Guid.NewGuid().ToString("N"))

    ''' <summary>The session, the licence that the import checks and the airline code the statements carry.</summary>
    Private Sub Prepara(ByVal strPaisPrueba As String, ByVal strIatasLicencia As String)
        ' Sesion clears Mensajes and Errores, resets Respuesta and AlAbrir and sets strPais to
        ' MEXICO, which the next line then overrides.
        Sesion()
        strPais = strPaisPrueba
        bIATAFree = False
        ' The licensed period spans all of 2024, so the test period of March lies inside both
        ' pairs of dates.
        dtFecIniVal = New Date(2024, 1, 1)
        dtFecFinVal = New Date(2024, 12, 31)
        fechaActIni = dtFecIniVal
        fechaActFin = dtFecFinVal
        ' SaveSetting writes to the current user's Visual Basic settings area under section
        ' strLlave; the value is a comma-joined list of IATA codes, and Limpia deletes it again.
        SaveSetting("ANT", strLlave, "CI", strIatasLicencia)
        IO.Directory.CreateDirectory(strDir)
        ' The description 'PRUEBA IMPORTACION' marks the row as the test's: Limpia deletes by code
        ' and description together, so a row already stored for the same code stays.
        Ejecuta("INSERT INTO tsr_codigo_bsp (codbsp_codigo, codbsp_clave_la, codbsp_descripcion, codbsp_predeterminado) VALUES (@p0, 'ZZ', 'PRUEBA IMPORTACION', 0)", CODIGO)
    End Sub

    ''' <summary>
    ''' Removes every period stored under the name, however many earlier runs left, with
    ''' tsr_conciliacion last, after the tables that carry its concil_id; when no period has the
    ''' name, only the fixed clean-up below runs.
    ''' </summary>
    Private Sub Limpia(ByVal strNombre As String)
        For Each r As DataRow In Consulta("SELECT concil_id FROM tsr_conciliacion WHERE concil_nombre = @p0", strNombre).Rows
            For Each t In {"tsr_conciliacion_bsp", "tsr_conciliacion_backoffice", "tsr_conciliacion_backoffice_na", "tsr_informacion_adicional", "tsr_ajuste_backoffice", "tsr_conciliacion"}
                Ejecuta("DELETE FROM " & t & " WHERE concil_id = @p0", r("concil_id"))
            Next
        Next
        Ejecuta("DELETE FROM tsr_codigo_bsp WHERE codbsp_codigo = @p0 AND codbsp_descripcion = 'PRUEBA IMPORTACION'", CODIGO)
        ' The ticket types the MEXICO tests seed carry this text as their country, so they go here
        ' too.
        Ejecuta("DELETE FROM tsr_tipo_boleto WHERE tipbol_pais = 'PRUEBA IMPORTACION'")
        ' DeleteSetting raises ArgumentException when the value is absent, as after a test that
        ' stopped before Prepara wrote it; that case is ignored.
        Try
            DeleteSetting("ANT", strLlave, "CI")
        Catch ex As ArgumentException
        End Try
        ' bAnt and strPais go back to what the other tests start from, since every test here
        ' changes both.
        bAnt = True
        strPais = "MEXICO"
        ' A file still held open makes the delete fail; the IOException is ignored so that it
        ' doesn't hide the test's own result.
        Try
            IO.Directory.Delete(strDir, True)
        Catch ex As IO.IOException
        End Try
    End Sub

    ''' <summary>Opens Capturar Info., fills it as a user does and runs its worker's load, answering "load another?" No.</summary>
    Private Function Importa(ByVal strNombre As String, ByVal strBsp As String, ByVal strBo As String, ByVal strSistema As String) As frmCaptura
        ' Built on its own, not as a child of the main window, and shown so its Load runs.
        Dim f As New frmCaptura()
        f.Show()
        ' Lets Load finish before the fields are set, as a user only types once the window is up.
        Espera()
        f.txtIata.Text = IATA
        f.txtBSP.Text = strBsp
        ' Nothing keeps the form's own value; an empty string clears the field.
        If strBo IsNot Nothing Then f.txtBO.Text = strBo
        If strSistema IsNot Nothing Then f.cmbBO.Text = strSistema
        f.dtFecIni.Value = dtIni
        f.dtFecFin.Value = dtFin
        f.txtNombre.Text = strNombre
        Carga(f)
        Return f
    End Function

    ''' <summary>Runs the worker's load of the form as filled, answering "load another?" No.</summary>
    Private Shared Sub Carga(ByVal f As frmCaptura)
        ' Every message box the load raises is answered No, the question about loading another
        ' file included; Respuesta stays No until the next Sesion.
        Respuesta = DialogResult.No
        ' The DoWork handler runs on this thread, not on a background one, so the call returns
        ' only when the load is done and RunWorkerCompleted is never raised; the message boxes it
        ' shows run their own modal loop, in which the watcher's timer still ticks and answers
        ' them.
        GetType(frmCaptura).GetMethod("bgwCaptura_DoWork", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).
            Invoke(f, {f.bgwCaptura, New ComponentModel.DoWorkEventArgs(Nothing)})
        ' Runs what the load left posted on the message loop before the test reads the database.
        Espera()
    End Sub

    ''' <summary>A one-page statement in a fixed-pitch font, one text line a report line, as BSPlink prints it.</summary>
    Private Function EscribePdf(ByVal strArchivo As String, ByVal lineas As IEnumerable(Of String)) As String
        ' The second argument False makes the A4 page landscape, about 842 points wide: a line
        ' reaching column 182 at 3.6 points a Courier character at size 6 ends near x = 20 + 182 ×
        ' 3.6 ≈ 675, inside the page.
        Dim builder As New PdfDocumentBuilder()
        Dim pagina = builder.AddPage(PageSize.A4, False)
        Dim fuente = builder.AddStandard14Font(Standard14Font.Courier)
        ' Lines go down from y = 560, 10 points apart, each one its own text line; 56 lines fit
        ' above the page's bottom edge.
        Dim y As Double = 560
        For Each l As String In lineas
            ' Courier is fixed-pitch, so a text's column fixes its x position: column n starts at
            ' 20 + (n − 1) × 3.6 points.
            pagina.AddText(l, 6, New PdfPoint(20, y), fuente)
            y -= 10
        Next
        Dim strRuta As String = IO.Path.Combine(strDir, strArchivo)
        IO.File.WriteAllBytes(strRuta, builder.Build())
        Return strRuta
    End Function

    ''' <summary>An Excel 97-2003 book with one sheet: a header row and the rows given (dates formatted as dates, Nothing left blank).</summary>
    Private Function EscribeXls(ByVal strArchivo As String, ByVal strHoja As String, ByVal encabezados As String(), ByVal renglones As Object()()) As String
        Dim libro As New HSSFWorkbook()
        Dim hoja = libro.CreateSheet(strHoja)
        Dim estiloFecha = libro.CreateCellStyle()
        ' Without this style a date cell holds only its serial number and reads back as a plain
        ' number, not a date.
        estiloFecha.DataFormat = HSSFDataFormat.GetBuiltinFormat("m/d/yy")
        Dim r = hoja.CreateRow(0)
        For i As Integer = 0 To encabezados.Length - 1
            r.CreateCell(i).SetCellValue(encabezados(i))
        Next
        ' Data rows start at sheet row 1, under the header row 0.
        For j As Integer = 0 To renglones.Length - 1
            r = hoja.CreateRow(j + 1)
            For i As Integer = 0 To renglones(j).Length - 1
                Dim v As Object = renglones(j)(i)
                ' No cell is created, so the loader finds the cell missing, as a user's empty cell
                ' would be.
                If v Is Nothing Then Continue For
                Dim c = r.CreateCell(i)
                If TypeOf v Is Date Then
                    c.SetCellValue(CDate(v))
                    c.CellStyle = estiloFecha
                ElseIf TypeOf v Is String Then
                    c.SetCellValue(CStr(v))
                Else
                    ' Integer and Double values both become numeric cells.
                    c.SetCellValue(CDbl(v))
                End If
            Next
        Next
        Dim strRuta As String = IO.Path.Combine(strDir, strArchivo)
        ' HSSF writes the Excel 97-2003 binary format, so the file is an .xls whatever its name.
        Using fs As New IO.FileStream(strRuta, IO.FileMode.Create)
            libro.Write(fs)
        End Using
        Return strRuta
    End Function

    ''' <summary>A report line with each text put at its 1-based column.</summary>
    Private Shared Function Renglon(ByVal ParamArray campos() As Object) As String
        ' Starts from 200 blanks, so every column used must end by column 200; a later text
        ' overwrites an earlier one where they overlap.
        Dim sb As New Text.StringBuilder(New String(" "c, 200))
        ' The arguments come in pairs: column, text. For example Renglon(2, "975", 12,
        ' "1234567890") gives a blank, then 975, seven blanks, then the ticket starting at column
        ' 12.
        For i As Integer = 0 To campos.Length - 1 Step 2
            Dim intCol As Integer = CInt(campos(i))
            Dim s As String = CStr(campos(i + 1))
            For k As Integer = 0 To s.Length - 1
                sb(intCol - 1 + k) = s(k)
            Next
        Next
        ' Trailing blanks are cut, so lines end at their last text, as a printed report line does.
        Return sb.ToString().TrimEnd()
    End Function

    ''' <summary>A number right-aligned so that it ends at column <paramref name="intFin"/>.</summary>
    Private Shared Function Cifra(ByVal intFin As Integer, ByVal dbl As Double) As Object()
        ' Always written with a dot and two decimals, whatever culture the test has set; for
        ' example Cifra(58, 1000) gives "1000.00", seven characters, which start at column 52 and
        ' end at 58.
        Dim s As String = dbl.ToString("0.00", Globalization.CultureInfo.InvariantCulture)
        Return {intFin - s.Length + 1, s}
    End Function

    ''' <summary>A PERU statement document line (the columns InfoPDFNetPER reads).</summary>
    Private Shared Function DocumentoPeru(ByVal strBoleto As String, ByVal dblContado As Double, ByVal dblImpuestos As Double,
                                          ByVal dblComision As Double, ByVal dblIvaCom As Double, ByVal dblTotal As Double) As String
        ' The document line has the airline code at column 2, the ticket at 12 and the date as
        ' 04MAR24 at 36; amounts follow at fixed right edges.
        Dim lst As New List(Of Object) From {2, CODIGO, 12, strBoleto, 23, "1", 27, "I", 30, "FVVV", 36, "04MAR24"}
        lst.AddRange(Cifra(58, dblContado))
        lst.AddRange(Cifra(71, dblImpuestos))
        ' A fixed 5.00 ending at column 125, the same on every line.
        lst.AddRange(Cifra(125, 5))
        lst.AddRange(Cifra(138, dblComision))
        ' The minus after the commission makes it a trailing-sign amount, as "50.00-"; the import
        ' stores it negative.
        lst.AddRange({139, "-"})
        lst.AddRange(Cifra(164, dblIvaCom))
        lst.AddRange({165, "-"})
        ' The total the caller passes matches fare + taxes − commission − IVA on commission: 1000
        ' + 180 − 50 − 9 = 1121.
        lst.AddRange(Cifra(179, dblTotal))
        lst.AddRange({181, "CA"})
        Return Renglon(lst.ToArray())
    End Function

    ''' <summary>
    ''' The back-office sheet shares ticket 1234567890 with the statement, lacks 1234567891 and adds
    ''' 1234567892; each source is stored in its own table with its own two rows.
    ''' </summary>
    <Fact>
    Public Sub ImportaPeruDesdePdfYBackOfficeXls()
        Const NOMBRE As String = "PRUEBA IMPORTACION PERU"
        Try
            ' The IATA is second in the licence list, so the check finds it anywhere in the list,
            ' not only first.
            Prepara("PERU", "1111111," & IATA)
            ' Set after Prepara; Limpia puts it back to True.
            bAnt = False
            Dim strPdf = EscribePdf("peru.pdf", {
                "ELECTRONIC TICKETING",
                DocumentoPeru("1234567890", 1000, 180, 50, 9, 1121),
                DocumentoPeru("1234567891", 500, 90, 25, 4.5, 560.5),
                "TOT ELECTRONIC TICKETING"})
            Dim encabezados = {"ID_transportador", "numero_de_boleto", "fecha_emision", "tarifa_cash", "tarifa_uatp", "dnt", "seguro", "tax",
                               "porc_comision", "comision_pesos", "comision_adic", "over_adic_3", "over_adic_4", "tipo_de_ruta_i_r_c",
                               "_id_file", "ruta", "marca_void", "i_a_pagar_2"}
            ' Ticket numbers are written as Doubles so the cells are numeric. Second row worked:
            ' taxes 10 + 0 + 44 = 54, commission ROUND(0.004, 2) + 15 = 15, stored −15; route type
            ' C is stored DOMESTICO and I INTERNACIONAL.
            Dim strXls = EscribeXls("bo.xls", "BO", encabezados, {
                New Object() {"ZZ", 1234567890.0, New Date(2024, 3, 4), 1000, 0, 0, 0, 180, 5, 50, 0, 0, 0, "I", 555, "LIM/MIA", 0, 1121},
                New Object() {"ZZ", 1234567892.0, New Date(2024, 3, 5), 300, 0, 10, 0, 44, 5, 15, 0.004, 0, 0, "C", 556, "LIM/CUZ", 0, 338.05}})

            ' The system name in cmbBO picks the back-office reader for the workbook.
            Importa(NOMBRE, strPdf, strXls, "PTA (PERU)")

            ' Errores holds exceptions that event handlers let through while the form ran; an
            ' exception in DoWork itself would reach the test straight from Invoke instead.
            Assert.Empty(Errores)
            Dim dtC = Consulta("SELECT concil_id, iata FROM tsr_conciliacion WHERE concil_nombre = @p0", NOMBRE)
            ' The messages shown during the load go into the failure text, since they say why no
            ' period was stored.
            Assert.True(dtC.Rows.Count = 1, "no period stored; messages: " & String.Join(" | ", Mensajes))
            Dim id = dtC.Rows(0)("concil_id")
            Assert.Equal(IATA, CStr(dtC.Rows(0)("iata")))

            Dim dtB = Consulta("SELECT conbsp_boleto, conbsp_contado, conbsp_impuestos, conbsp_comision, conbsp_neto, conbsp_tipo_boleto FROM tsr_conciliacion_bsp WHERE concil_id = @p0 ORDER BY conbsp_boleto", id)
            Assert.Equal(2, dtB.Rows.Count)
            Assert.Equal(1234567890.0, CDbl(dtB.Rows(0)("conbsp_boleto")))
            Assert.Equal(1000.0, CDbl(dtB.Rows(0)("conbsp_contado")))
            Assert.Equal(180.0, CDbl(dtB.Rows(0)("conbsp_impuestos")))
            ' The statement's "50.00-" stored as −50.
            Assert.Equal(-50.0, CDbl(dtB.Rows(0)("conbsp_comision")))
            Assert.Equal(1121.0, CDbl(dtB.Rows(0)("conbsp_neto")))
            ' The type is the section heading above the documents.
            Assert.Equal("ELECTRONIC TICKETING", CStr(dtB.Rows(0)("conbsp_tipo_boleto")))
            Assert.Equal(1234567891.0, CDbl(dtB.Rows(1)("conbsp_boleto")))
            ' The second ticket: 500 + 90 − 25 − 4.5 = 560.5.
            Assert.Equal(560.5, CDbl(dtB.Rows(1)("conbsp_neto")))

            ' The back office: taxes are dnt + seguro + tax, the commission ROUND(comision_adic, 2) + comision_pesos stored negative.
            Dim dtO = Consulta("SELECT conbo_boleto, conbo_codigo, conbo_contado, conbo_impuestos, conbo_comision, conbo_neto, conbo_numfac, conbo_domint, conbo_ruta FROM tsr_conciliacion_backoffice WHERE concil_id = @p0 ORDER BY conbo_boleto", id)
            Assert.Equal(2, dtO.Rows.Count)
            Assert.Equal(1234567890.0, CDbl(dtO.Rows(0)("conbo_boleto")))
            ' The sheet names the airline only as ZZ, the clave seeded with CODIGO in Prepara, yet
            ' the stored code is 975.
            Assert.Equal(CODIGO, CStr(dtO.Rows(0)("conbo_codigo")))
            Assert.Equal(1000.0, CDbl(dtO.Rows(0)("conbo_contado")))
            Assert.Equal(180.0, CDbl(dtO.Rows(0)("conbo_impuestos")))
            Assert.Equal(-50.0, CDbl(dtO.Rows(0)("conbo_comision")))
            ' The invoice number comes from the sheet's _id_file.
            Assert.Equal(555.0, CDbl(dtO.Rows(0)("conbo_numfac")))
            Assert.Equal("INTERNACIONAL", CStr(dtO.Rows(0)("conbo_domint")))
            Assert.Equal(1234567892.0, CDbl(dtO.Rows(1)("conbo_boleto")))
            Assert.Equal(54.0, CDbl(dtO.Rows(1)("conbo_impuestos")))
            Assert.Equal(-15.0, CDbl(dtO.Rows(1)("conbo_comision")))
            ' Compared to two decimals.
            Assert.Equal(338.05, CDbl(dtO.Rows(1)("conbo_neto")), 2)
            Assert.Equal("DOMESTICO", CStr(dtO.Rows(1)("conbo_domint")))
            Assert.Equal("LIM/CUZ", CStr(dtO.Rows(1)("conbo_ruta")))

            ' MCK TOURS: the sheet's first ticket, paid by card (column 13) with its fare in column 3, is stored as credit.
            Dim strMck = EscribeXls("mck.xls", "BO", Enumerable.Range(0, 16).Select(Function(c) "c" & c).ToArray(), {
                New Object() {Nothing, "975 AEROLINEA"},
                New Object() {"XXX1234567890", "LIM/MIA", Nothing, 1000, 50, 180, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, 1121, "VISA"}})
            ' The same statement under a second name, so this load's period and rows stand apart
            ' from the first one's; both names are cleaned in Finally.
            Importa(NOMBRE & " MCK", strPdf, strMck, "MCK TOURS")
            dtO = Consulta("SELECT conbo_contado, conbo_credito FROM tsr_conciliacion_backoffice o JOIN tsr_conciliacion c ON c.concil_id = o.concil_id WHERE c.concil_nombre = @p0", NOMBRE & " MCK")
            Assert.True(dtO.Rows.Count = 1, "messages: " & String.Join(" | ", Mensajes))
            ' The first value is credit, the second cash: the fare of 1000 is all credit, nothing
            ' cash.
            Assert.Equal({1000.0, 0.0}, {CDbl(dtO.Rows(0)("conbo_credito")), CDbl(dtO.Rows(0)("conbo_contado"))})
        Finally
            ' Each name gets its own Limpia, so the second still runs when the first finds
            ' nothing.
            Limpia(NOMBRE & " MCK")
            Limpia(NOMBRE)
        End Try
    End Sub

    <Fact>
    Public Sub UnaCargaQueFallaNoDejaRenglones()
        ' The statement's rows are written before the workbook is read, so both assertions check
        ' that nothing was kept.
        Const NOMBRE As String = "PRUEBA IMPORTACION FALLIDA"
        Try
            ' Licensed for the IATA, so only the missing sheet can stop this load.
            Prepara("PERU", IATA)
            bAnt = False
            Dim strPdf = EscribePdf("peru.pdf", {"ELECTRONIC TICKETING", DocumentoPeru("1234567890", 1000, 180, 50, 9, 1121)})
            ' A back office without its [BO$] sheet: the statement's rows, written first in the same transaction, go back too.
            Dim strXls = EscribeXls("bo.xls", "OTRA", {"numero_de_boleto"}, {New Object() {1234567890.0}})

            ' Respuesta is No, so the watcher answers whatever message the failure raises.
            Importa(NOMBRE, strPdf, strXls, "PTA (PERU)")

            ' Counted through the join by name, so rows of another period with the same ticket
            ' don't count.
            Assert.Equal(0, Consulta("SELECT b.conbsp_boleto FROM tsr_conciliacion_bsp b JOIN tsr_conciliacion c ON c.concil_id = b.concil_id WHERE c.concil_nombre = @p0", NOMBRE).Rows.Count)
            Assert.Equal(0, Consulta("SELECT concil_id FROM tsr_conciliacion WHERE concil_nombre = @p0", NOMBRE).Rows.Count)
        Finally
            Limpia(NOMBRE)
        End Try
    End Sub

    <Fact>
    Public Sub ImportaRechazaIataSinLicencia()
        Const NOMBRE As String = "PRUEBA IMPORTACION SIN LICENCIA"
        Try
            ' The list holds only another code, so the typed IATA is not licensed.
            Prepara("PERU", "1111111")
            bAnt = False
            Dim strPdf = EscribePdf("peru.pdf", {"ELECTRONIC TICKETING", DocumentoPeru("1234567890", 1000, 180, 50, 9, 1121)})

            ' An empty back-office path and no system; the licence check is expected to stop the
            ' load before they matter.
            Importa(NOMBRE, strPdf, "", Nothing)

            ' Matched by substring, so the rest of the message's wording may change.
            Assert.Contains(Mensajes, Function(m) m.Contains("no corresponde a una clave IATA valida"))
            Assert.Equal(0, Consulta("SELECT concil_id FROM tsr_conciliacion WHERE concil_nombre = @p0", NOMBRE).Rows.Count)
        Finally
            Limpia(NOMBRE)
        End Try
    End Sub

    ''' <summary>
    ''' The culture is saved before Try so Finally restores it even when Prepara fails.
    ''' </summary>
    <Fact>
    Public Sub ImportaBoliviaDesdePdfConComaDecimal()
        Const NOMBRE As String = "PRUEBA IMPORTACION BOLIVIA"
        Dim cultura = Threading.Thread.CurrentThread.CurrentCulture
        Try
            Prepara("BOLIVIA", IATA)
            bAnt = False
            ' A Bolivian machine: its decimal separator is the comma, the statement's is the dot.
            Threading.Thread.CurrentThread.CurrentCulture = New Globalization.CultureInfo("es-BO")
            ' The Bolivian layout differs from PERU's: ticket at column 6 and the date as 04/03/24
            ' at column 24.
            Dim lst As New List(Of Object) From {2, CODIGO, 6, "1234567890", 17, "1", 19, "FVVV", 24, "04/03/24"}
            ' "125.40" takes columns 36–41, "20.00" ends at 61 and the total 145.40 (125.4 + 20)
            ' ends at 111.
            lst.AddRange(Cifra(41, 125.4))
            lst.AddRange(Cifra(61, 20))
            lst.AddRange(Cifra(111, 145.4))
            ' A currency line with BOB at column 10 and the section heading at column 8 come
            ' before the document line.
            Dim strPdf = EscribePdf("bolivia.pdf", {Renglon(10, "BOB"), Renglon(8, "ELECTRONIC TICKETING"), Renglon(lst.ToArray()), "TOT ELECTRONIC TICKETING"})

            Importa(NOMBRE, strPdf, Nothing, Nothing)

            Dim dtB = Consulta("SELECT conbsp_contado, conbsp_impuestos FROM tsr_conciliacion_bsp b JOIN tsr_conciliacion c ON c.concil_id = b.concil_id WHERE c.concil_nombre = @p0", NOMBRE)
            Assert.True(dtB.Rows.Count = 1, "messages: " & String.Join(" | ", Mensajes))
            ' The amounts must come back as 125.4 and 20 under the es-BO culture, whose decimal
            ' separator is the comma, so the statement's dot is read as a decimal point, not by
            ' the machine's culture.
            Assert.Equal({125.4, 20.0}, {CDbl(dtB.Rows(0)("conbsp_contado")), CDbl(dtB.Rows(0)("conbsp_impuestos"))})
        Finally
            Threading.Thread.CurrentThread.CurrentCulture = cultura
            Limpia(NOMBRE)
        End Try
    End Sub

    <Fact>
    Public Sub ImportaUruguayConOtroImporteSinGastosDeAnulacion()
        Const NOMBRE As String = "PRUEBA IMPORTACION URUGUAY"
        Try
            Prepara("URUGUAY", IATA)
            bAnt = False
            ' A second, four-digit code row, '9750', is seeded beside CODIGO; it is deleted in
            ' Finally before Limpia, which removes only CODIGO's.
            Ejecuta("INSERT INTO tsr_codigo_bsp (codbsp_codigo, codbsp_clave_la, codbsp_descripcion, codbsp_predeterminado) VALUES ('9750', 'ZZ', 'PRUEBA IMPORTACION', 0)")
            ' A ticket whose only charge besides the fare is the other amount of columns 144-151.
            Dim lst As New List(Of Object) From {1, "0975000001", 12, "1234567890", 23, "1", 27, "I", 30, "FVVV", 36, "04MAR24"}
            lst.AddRange(Cifra(58, 100))
            ' "10.00" ends at column 151 and so lies within 144–151.
            lst.AddRange(Cifra(151, 10))
            ' The total 110 = fare 100 + the other amount 10.
            lst.AddRange(Cifra(179, 110))
            Dim strPdf = EscribePdf("uruguay.pdf", {"ELECTRONIC TICKETING", Renglon(lst.ToArray())})

            Importa(NOMBRE, strPdf, Nothing, Nothing)

            Dim dtB = Consulta("SELECT conbsp_gto_anulacion, conbsp_neto FROM tsr_conciliacion_bsp b JOIN tsr_conciliacion c ON c.concil_id = b.concil_id WHERE c.concil_nombre = @p0", NOMBRE)
            Assert.True(dtB.Rows.Count = 1, "messages: " & String.Join(" | ", Mensajes))
            ' The other amount is not taken as a cancellation fee: gto_anulacion stays 0 and the
            ' net is the total of 110.
            Assert.Equal({0.0, 110.0}, {CDbl(dtB.Rows(0)("conbsp_gto_anulacion")), CDbl(dtB.Rows(0)("conbsp_neto"))})
        Finally
            Ejecuta("DELETE FROM tsr_codigo_bsp WHERE codbsp_codigo = '9750' AND codbsp_descripcion = 'PRUEBA IMPORTACION'")
            Limpia(NOMBRE)
        End Try
    End Sub

    <Fact>
    Public Sub ImportaJamaicaDesdeXlsConComaDecimal()
        Const NOMBRE As String = "PRUEBA IMPORTACION JAMAICA"
        Dim cultura = Threading.Thread.CurrentThread.CurrentCulture
        Try
            Prepara("JAMAICA", IATA)
            bAnt = False
            ' A machine whose decimal separator is the comma.
            Threading.Thread.CurrentThread.CurrentCulture = New Globalization.CultureInfo("es-ES")
            ' A statement with only its heading line and no documents, so just the workbook's back
            ' office is checked.
            Dim strPdf = EscribePdf("jamaica.pdf", {"BILLING ANALYSIS"})
            ' After the ISSUES marker (with the file's date in column 52), a ticket row whose key (column 5) is not a
            ' number, then a valid ticket with a fare in cents.
            Dim renglon = Function(strClave As String) As Object()
                              ' Dim r(52) gives 53 cells, c0–c52, the same count as the header
                              ' row.
                              Dim r(52) As Object
                              r(1) = "TKTT"
                              r(5) = strClave
                              r(13) = 100.5
                              Return r
                          End Function
            Dim marca(52) As Object
            marca(0) = "ISSUES"
            ' The marker row that the ticket rows follow, with the file's date in the last column.
            marca(52) = "DATE04/03/2024"
            Dim strXls = EscribeXls("jamaica.xls", "BO", Enumerable.Range(0, 53).Select(Function(c) "c" & c).ToArray(),
                                    {marca, renglon("REF-001"), renglon("1234567890")})

            Importa(NOMBRE, strPdf, strXls, "TRAMS")

            Dim dtO = Consulta("SELECT conbo_boleto, conbo_contado FROM tsr_conciliacion_backoffice o JOIN tsr_conciliacion c ON c.concil_id = o.concil_id WHERE c.concil_nombre = @p0", NOMBRE)
            ' One row only: the REF-001 row is passed over and does not stop the load.
            Assert.True(dtO.Rows.Count = 1, "messages: " & String.Join(" | ", Mensajes))
            Assert.Equal({1234567890.0, 100.5}, {CDbl(dtO.Rows(0)("conbo_boleto")), CDbl(dtO.Rows(0)("conbo_contado"))})
        Finally
            Threading.Thread.CurrentThread.CurrentCulture = cultura
            Limpia(NOMBRE)
        End Try
    End Sub

    ''' <summary>A MEXICO statement document line (the columns InfoPDF2 reads).</summary>
    Private Shared Function DocumentoMexico(ByVal strBoleto As String, ByVal dblContado As Double, ByVal dblImpuestos As Double,
                                            ByVal dblComision As Double, ByVal dblIvaCom As Double, ByVal dblNeto As Double,
                                            Optional ByVal strObservaciones As String = "") As String
        ' The MEXICO layout: code at column 1, ticket at 6, date as 04/03/24 at 24, remarks from
        ' column 114, and no trailing minus on commission or IVA, which are stored positive.
        Dim lst As New List(Of Object) From {1, CODIGO, 6, strBoleto, 18, "0", 23, "1", 24, "04/03/24", 114, strObservaciones}
        lst.AddRange(Cifra(42, dblContado))
        lst.AddRange(Cifra(62, dblImpuestos))
        lst.AddRange(Cifra(68, 5))
        lst.AddRange(Cifra(78, dblComision))
        lst.AddRange(Cifra(92, dblIvaCom))
        ' The net the callers pass is fare + taxes − commission − IVA: 1000 + 160 − 50 − 8 = 1102,
        ' and 2000 + 320 − 100 − 16 = 2204.
        lst.AddRange(Cifra(112, dblNeto))
        Return Renglon(lst.ToArray())
    End Function

    ''' <summary>
    ''' The ANT back office of ticket 1234567890 as the program's own tables hold it (documento, documento_servicio,
    ''' boleto_informacion...), sold by agency IATA on 5 March 2024 for fare 1000, taxes 160, commission 50 and IVA 8.
    ''' </summary>
    Private Const TIPDOC As String = "ZPI"
    ''' <summary>
    ''' One id for the provider type, provider, tax and payment form the seed adds;
    ''' LimpiaBackOfficeAnt deletes each by it.
    ''' </summary>
    Private Const ID_PRUEBA As Integer = 9901
    ''' <summary>
    ''' The document folio, which comes back as the back office's invoice number.
    ''' </summary>
    Private Const FOLIO As Integer = 8801

    ''' <summary>
    ''' Tables are filled parents first: provider type before provider, document before its service,
    ''' taxes and payment. The two tax rows, 100 and 60, give the 160 of taxes, and the payment of
    ''' 1160 = 1000 + 160.
    ''' </summary>
    Private Sub SiembraBackOfficeAnt()
        Dim dtVenta As New Date(2024, 3, 5)
        ' @p2 fills both tiprov_bsp and tiprov_estatus with 1.
        Ejecuta("INSERT INTO tipo_proveedor (tiprov_id, tiprov_nombre, tiprov_bsp, tiprov_estatus, tiprov_lowcost) VALUES (@p0, @p1, @p2, @p2, @p3)", ID_PRUEBA, "PRUEBA IMPORTACION", 1, 0)
        Ejecuta("INSERT INTO proveedor (prov_id, prov_codigo_bsp, prov_razon_social, tiprov_id) VALUES (@p0, @p1, @p2, @p0)", ID_PRUEBA, CODIGO, "PRUEBA IMPORTACION")
        Ejecuta("INSERT INTO tipo_documento (tipdoc_id, tipdoc_nombre, tipdoc_tipo) VALUES (@p0, @p1, @p2)", TIPDOC, "FACTURA PRUEBA", 2)
        Ejecuta("INSERT INTO documento (suc_id, tipdoc_id, doc_folio, doc_estatus, doc_iata, doc_fecha) VALUES (@p0, @p1, @p2, @p3, @p4, @p5)", "1", TIPDOC, FOLIO, 1, IATA, dtVenta)
        Ejecuta("INSERT INTO documento_servicio (suc_id, tipdoc_id, doc_folio, docserv_id, fv_numero, prov_id, docserv_tarifa_nacional, docserv_monto_credito, docserv_pctcom_agencia, docserv_comision_agencia, docserv_pct_ivacom, docserv_ivacom, docserv_intnal, docserv_concepto) " &
                "VALUES (@p0, @p1, @p2, @p3, @p4, @p5, @p6, @p7, @p8, @p9, @p10, @p11, @p12, @p13)",
                "1", TIPDOC, FOLIO, 1, 1234567890D, ID_PRUEBA, 1000, 0, 5, 50, 16, 8, "I", "MEX/MAD/MEX")
        ' Cash and credit fare are both 0 here (@p3 twice), so the back office's cash fare must
        ' come from elsewhere.
        Ejecuta("INSERT INTO boleto_informacion (fv_numero, bolinfo_estatus, bolinfo_fecha_emision, bolinfo_tarifa_contado, bolinfo_tarifa_credito) VALUES (@p0, @p1, @p2, @p3, @p3)", 1234567890D, 1, dtVenta, 0)
        Ejecuta("INSERT INTO impuesto (imp_id, tipimp_id) VALUES (@p0, @p1)", ID_PRUEBA, "IVA")
        For Each dblMonto In {100, 60}
            Ejecuta("INSERT INTO documento_impuesto (suc_id, tipdoc_id, doc_folio, docserv_id, imp_id, docimp_monto) VALUES (@p0, @p1, @p2, @p3, @p4, @p5)", "1", TIPDOC, FOLIO, 1, ID_PRUEBA, dblMonto)
        Next
        Ejecuta("INSERT INTO forma_pago (fp_id, fp_tipo) VALUES (@p0, @p1)", ID_PRUEBA, 1)
        Ejecuta("INSERT INTO documento_forma_pago (suc_id, tipdoc_id, doc_folio, fp_id, docfp_concepto, docfp_monto) VALUES (@p0, @p1, @p2, @p3, @p4, @p5)", "1", TIPDOC, FOLIO, ID_PRUEBA, "EFECTIVO", 1160)
    End Sub

    Private Sub LimpiaBackOfficeAnt()
        ' Deleted children first and tipo_documento last, all by the test's document type.
        For Each t In {"documento_forma_pago", "documento_impuesto", "documento_servicio", "documento", "tipo_documento"}
            Ejecuta("DELETE FROM " & t & " WHERE tipdoc_id = @p0", TIPDOC)
        Next
        Ejecuta("DELETE FROM forma_pago WHERE fp_id = @p0", ID_PRUEBA)
        Ejecuta("DELETE FROM impuesto WHERE imp_id = @p0", ID_PRUEBA)
        ' boleto_informacion carries no document type, so it is deleted by the ticket number.
        Ejecuta("DELETE FROM boleto_informacion WHERE fv_numero = @p0", 1234567890D)
        Ejecuta("DELETE FROM proveedor WHERE prov_id = @p0", ID_PRUEBA)
        Ejecuta("DELETE FROM tipo_proveedor WHERE tiprov_id = @p0", ID_PRUEBA)
    End Sub

    <Fact>
    Public Sub ImportaMexicoDesdePdfYBackOfficeAnt()
        Const NOMBRE As String = "PRUEBA IMPORTACION MEXICO"
        ' The separator and culture are saved before Try; Finally restores both.
        Dim strSep As String = strSepDecimales
        Dim cultura = Threading.Thread.CurrentThread.CurrentCulture
        Try
            Prepara("MEXICO", IATA)
            ' bAnt is True here, unlike the other tests.
            bAnt = True
            ' A Mexican agency's machine: the statement's dd/mm/yy dates and its decimal point read as there.
            Threading.Thread.CurrentThread.CurrentCulture = New Globalization.CultureInfo("es-MX")
            strSepDecimales = "."
            ' The ticket type matches the statement's section heading; its country text is what
            ' Limpia deletes it by.
            Ejecuta("INSERT INTO tsr_tipo_boleto (tipbol_tipo, tipbol_pais, tipbol_alerta, tipbol_alerta_boletos) VALUES (@p0, @p1, @p2, @p2)", "EMISIONES PRUEBA", "PRUEBA IMPORTACION", 0)
            SiembraBackOfficeAnt()
            ' As a statement ends: the section's totals line follows its last document.
            Dim strPdf = EscribePdf("mexico.pdf", {
                "PERIODO: 04/03/2024",
                "EMISIONES PRUEBA",
                DocumentoMexico("1234567890", 1000, 160, 50, 8, 1102),
                DocumentoMexico("1234567891", 2000, 320, 100, 16, 2204),
                "TOT. EMISIONES PRUEBA"})

            Importa(NOMBRE, strPdf, Nothing, Nothing)

            Assert.Empty(Errores)
            Dim dtC = Consulta("SELECT concil_id, concil_periodo_bsp FROM tsr_conciliacion WHERE concil_nombre = @p0", NOMBRE)
            Assert.True(dtC.Rows.Count = 1, "no period stored; messages: " & String.Join(" | ", Mensajes))
            Dim id = dtC.Rows(0)("concil_id")
            ' The PERIODO line's date stored without its slashes.
            Assert.Equal("04032024", CStr(dtC.Rows(0)("concil_periodo_bsp")))
            Dim dtB = Consulta("SELECT conbsp_boleto, conbsp_codigo, conbsp_contado, conbsp_impuestos, conbsp_comision, conbsp_iva_comision, conbsp_neto, conbsp_tipo_boleto, conbsp_fecha_emision FROM tsr_conciliacion_bsp WHERE concil_id = @p0 ORDER BY conbsp_boleto", id)
            Assert.Equal(2, dtB.Rows.Count)
            Assert.Equal(1234567890.0, CDbl(dtB.Rows(0)("conbsp_boleto")))
            Assert.Equal(CODIGO, CStr(dtB.Rows(0)("conbsp_codigo")))
            Assert.Equal(1000.0, CDbl(dtB.Rows(0)("conbsp_contado")))
            Assert.Equal(160.0, CDbl(dtB.Rows(0)("conbsp_impuestos")))
            ' Positive here, where the PERU statement's trailing minus made it −50.
            Assert.Equal(50.0, CDbl(dtB.Rows(0)("conbsp_comision")))
            Assert.Equal(8.0, CDbl(dtB.Rows(0)("conbsp_iva_comision")))
            Assert.Equal(1102.0, CDbl(dtB.Rows(0)("conbsp_neto")))
            Assert.Equal("EMISIONES PRUEBA", CStr(dtB.Rows(0)("conbsp_tipo_boleto")))
            ' 04/03/24 read day first, as es-MX reads dates: 4 March.
            Assert.Equal(New Date(2024, 3, 4), CDate(dtB.Rows(0)("conbsp_fecha_emision")))
            ' The statement's last document, closed by the end of the statement.
            Assert.Equal(1234567891.0, CDbl(dtB.Rows(1)("conbsp_boleto")))
            Assert.Equal(2204.0, CDbl(dtB.Rows(1)("conbsp_neto")))

            ' The back office: the cash fare comes from the statement's row of the same ticket and date.
            Dim dtO = Consulta("SELECT conbo_boleto, conbo_codigo, conbo_contado, conbo_impuestos, conbo_pct_comision, conbo_comision, conbo_iva_comision, conbo_neto, conbo_estatus, conbo_domint, conbo_seriefac, conbo_numfac, conbo_ruta, conbo_tarjeta FROM tsr_conciliacion_backoffice WHERE concil_id = @p0", id)
            ' Only ticket 1234567890 is seeded in the back office, so the statement's second
            ' ticket adds no row.
            Assert.Equal(1, dtO.Rows.Count)
            Dim o = dtO.Rows(0)
            Assert.Equal(1234567890.0, CDbl(o("conbo_boleto")))
            Assert.Equal(CODIGO, CStr(o("conbo_codigo")))
            Assert.Equal(1000.0, CDbl(o("conbo_contado")))
            ' The two tax rows of the seed: 100 + 60.
            Assert.Equal(160.0, CDbl(o("conbo_impuestos")))
            Assert.Equal(5.0, CDbl(o("conbo_pct_comision")))
            Assert.Equal(50.0, CDbl(o("conbo_comision")))
            Assert.Equal(8.0, CDbl(o("conbo_iva_comision")))
            ' 1000 + 160 − 50 − 8.
            Assert.Equal(1102.0, CDbl(o("conbo_neto")))
            Assert.Equal("ACTIVO", CStr(o("conbo_estatus")))
            Assert.Equal("INTERNACIONAL", CStr(o("conbo_domint")))
            ' The series comes from the document type's name, the number from FOLIO.
            Assert.Equal("FACTURA PRUEBA", CStr(o("conbo_seriefac")))
            Assert.Equal(8801.0, CDbl(o("conbo_numfac")))
            Assert.Equal("MEX/MAD/MEX", CStr(o("conbo_ruta")))
            ' The payment form's concept is stored as the card.
            Assert.Equal("EFECTIVO", CStr(o("conbo_tarjeta")))

            ' A back-office line that can't be read (no commission) stops the load with its message; no period is stored.
            Ejecuta("UPDATE documento_servicio SET docserv_comision_agencia = NULL WHERE tipdoc_id = @p0", TIPDOC)
            ' Cleared so that the message assertion sees only this second load's messages.
            Mensajes.Clear()
            ' The same statement under a new name, so no row of the first period can satisfy the
            ' checks.
            Importa(NOMBRE & " 2", strPdf, Nothing, Nothing)
            Assert.Contains(Mensajes, Function(x) x.StartsWith("Ocurrió el siguiente error"))
            Assert.Equal(0, Consulta("SELECT concil_id FROM tsr_conciliacion WHERE concil_nombre = @p0", NOMBRE & " 2").Rows.Count)
        Finally
            Threading.Thread.CurrentThread.CurrentCulture = cultura
            strSepDecimales = strSep
            ' The back office seeded for this test goes first, then the periods of both names.
            LimpiaBackOfficeAnt()
            Limpia(NOMBRE & " 2")
            Limpia(NOMBRE)
        End Try
    End Sub
    <Fact>
    Public Sub ImportaCostaRicaConBackOfficeIlegibleNoGuardaElPeriodo()
        Const NOMBRE As String = "PRUEBA IMPORTACION COSTA RICA"
        Try
            Prepara("COSTA RICA", IATA)
            ' Runs with bAnt False, so the "ANT" chosen in cmbBO picks the reader.
            bAnt = False
            SiembraBackOfficeAnt()
            ' A back-office line with no commission can't be read: the load stops with its message.
            Ejecuta("UPDATE documento_servicio SET docserv_comision_agencia = NULL WHERE tipdoc_id = @p0", TIPDOC)
            Dim strPdf = EscribePdf("costarica.pdf", {"BILLING ANALYSIS"})

            Importa(NOMBRE, strPdf, IO.Path.Combine(strDir, "ant.mdb"), "ANT")

            ' Starts-with match, as in the MEXICO test.
            Assert.Contains(Mensajes, Function(x) x.StartsWith("Ocurrió el siguiente error"))
            Assert.Equal(0, Consulta("SELECT concil_id FROM tsr_conciliacion WHERE concil_nombre = @p0", NOMBRE).Rows.Count)
        Finally
            ' Runs even when the seed stopped partway.
            LimpiaBackOfficeAnt()
            Limpia(NOMBRE)
        End Try
    End Sub

    ''' <summary>Runs a statement on the IcaavWin back office (ODBC DSN icaavcapa), with the values as ? parameters.</summary>
    Private Shared Sub EjecutaIW(ByVal sql As String, ByVal ParamArray valores() As Object)
        ' Goes through the DSN icaavcapa, which must be defined on the machine that runs the
        ' tests.
        Using cn As New Odbc.OdbcConnection("Dsn=icaavcapa")
            cn.Open()
            Dim cmd As New Odbc.OdbcCommand(sql, cn)
            For Each v In valores
                ' ODBC parameters are positional: the values must come in the order of the ?
                ' marks, and the name "?" is not used to match them.
                cmd.Parameters.AddWithValue("?", v)
            Next
            cmd.ExecuteNonQuery()
        End Using
    End Sub

    <Fact>
    Public Sub ImportaMexicoConIcaavWinMarcaRefacturadosYReembolsos()
        Const NOMBRE As String = "PRUEBA IMPORTACION ICAAV"
        Dim strSep As String = strSepDecimales
        Dim cultura = Threading.Thread.CurrentThread.CurrentCulture
        Try
            Prepara("MEXICO", IATA)
            bAnt = False
            Threading.Thread.CurrentThread.CurrentCulture = New Globalization.CultureInfo("es-MX")
            strSepDecimales = "."
            ' The statement's second heading reads AUTO REFUNDS GDS, yet the type asserted for the
            ' refund is the row seeded here as AUTO REEMBOLSOS GDS.
            For Each t In {"EMISIONES PRUEBA", "AUTO REEMBOLSOS GDS"}
                Ejecuta("INSERT INTO tsr_tipo_boleto (tipbol_tipo, tipbol_pais, tipbol_alerta, tipbol_alerta_boletos) VALUES (@p0, @p1, @p2, @p2)", t, "PRUEBA IMPORTACION", 0)
            Next
            ' In IcaavWin, ticket 1234567890 is billed on invoice A 501 of client CTE9, agent VEN7, class Y.
            EjecutaIW("INSERT INTO dba.datos_factura (id_sucursal, id_serie, fac_numero, id_cliente, id_vendedor_tit, id_stat) VALUES (?, ?, ?, ?, ?, ?)", 1, "ZP", 501, "CTE9", "VEN7", 1)
            EjecutaIW("INSERT INTO dba.detalle_factura (id_sucursal, id_serie, fac_numero, id_boleto, numero_bol, id_stat) VALUES (?, ?, ?, ?, ?, ?)", 1, "ZP", 501, 77, 1234567890D, 1)
            EjecutaIW("INSERT INTO dba.concecutivo_boletos (id_boleto, numero_bol, cla_fac) VALUES (?, ?, ?)", 77, 1234567890D, "Y")
            ' A sale, and the refund of that sale, whose remarks name the ticket refunded.
            Dim strPdf = EscribePdf("mexico.pdf", {
                "PERIODO: 04/03/2024",
                "EMISIONES PRUEBA",
                DocumentoMexico("1234567890", 1000, 160, 50, 8, 1102),
                "TOT. EMISIONES PRUEBA",
                "AUTO REFUNDS GDS",
                DocumentoMexico("1234567895", 1000, 160, 50, 8, 1102, "REEMB 1234567890"),
                "TOT. AUTO REFUNDS GDS"})

            ' No back-office path is given; the system name picks the IcaavWin back office, which
            ' the ODBC rows above supply.
            Importa(NOMBRE, strPdf, Nothing, "ICAAV-WIN")

            Assert.Empty(Errores)
            Dim dtC = Consulta("SELECT concil_id FROM tsr_conciliacion WHERE concil_nombre = @p0", NOMBRE)
            Assert.True(dtC.Rows.Count = 1, "no period stored; messages: " & String.Join(" | ", Mensajes))
            ' Ordered by ticket: the sale first, then the refund.
            Dim dtB = Consulta("SELECT conbsp_id, conbsp_boleto, conbsp_tipo_boleto, conbsp_observaciones, conbsp_seriefac, conbsp_numfac FROM tsr_conciliacion_bsp WHERE concil_id = @p0 ORDER BY conbsp_boleto", dtC.Rows(0)("concil_id"))
            Assert.Equal(2, dtB.Rows.Count)
            ' The sale has no back-office row in this period: it is marked with the invoice that bills it.
            Assert.Equal("/ESTE BOLETO ESTA REFACTURADO EN ZP 501", CStr(dtB.Rows(0)("conbsp_observaciones")))
            ' The refund takes the invoice of the ticket it refunds.
            Assert.Equal("AUTO REEMBOLSOS GDS", CStr(dtB.Rows(1)("conbsp_tipo_boleto")))
            Assert.Equal("ZP", CStr(dtB.Rows(1)("conbsp_seriefac")))
            Assert.Equal(501.0, CDbl(dtB.Rows(1)("conbsp_numfac")))
            ' The additional information is rebuilt from the invoice of each ticket the back office has.
            Dim dtI = Consulta("SELECT conbsp_id, ia_clase, ia_tourcode, ia_cteid FROM tsr_informacion_adicional WHERE concil_id = @p0", dtC.Rows(0)("concil_id"))
            ' One row only, tied to the sale's conbsp_id, not to the refund's.
            Assert.Equal(1, dtI.Rows.Count)
            Assert.Equal(CDbl(dtB.Rows(0)("conbsp_id")), CDbl(dtI.Rows(0)("conbsp_id")))
            ' Class from the ticket's row under id_boleto 77; agent and client from the invoice.
            Assert.Equal("Y", CStr(dtI.Rows(0)("ia_clase")))
            Assert.Equal("VEN7", CStr(dtI.Rows(0)("ia_tourcode")))
            Assert.Equal("CTE9", CStr(dtI.Rows(0)("ia_cteid")))
        Finally
            Threading.Thread.CurrentThread.CurrentCulture = cultura
            strSepDecimales = strSep
            ' Deleted in reverse of the inserts, by id_boleto 77 and series ZP.
            EjecutaIW("DELETE FROM dba.concecutivo_boletos WHERE id_boleto = ?", 77)
            EjecutaIW("DELETE FROM dba.detalle_factura WHERE id_serie = ?", "ZP")
            EjecutaIW("DELETE FROM dba.datos_factura WHERE id_serie = ?", "ZP")
            Limpia(NOMBRE)
        End Try
    End Sub
    ''' <summary>A row of the preview sheet: column letter, value, column letter, value...; the other cells left blank.</summary>
    Private Shared Function Fila(ByVal ParamArray pares() As Object) As Object()
        ' 20 cells, A–T; only a letter's first character counts, as column A + n: "J" is 74 − 65 =
        ' 9.
        Dim r(19) As Object
        For i As Integer = 0 To pares.Length - 1 Step 2
            r(AscW(CStr(pares(i))(0)) - AscW("A"c)) = pares(i + 1)
        Next
        Return r
    End Function

    <Fact>
    Public Sub ImportaPeruPrevioDesdeXls()
        ' Stays empty until the form builds the name, so Finally cleans up only once it is known.
        Dim strNombre As String = ""
        Try
            Prepara("PERU", IATA)
            bAnt = False
            ' The IATA that Datos del previo is set to; deleted in Finally by IATA and name
            ' together, so another row for the same IATA stays.
            Ejecuta("INSERT INTO tsr_iata (iata, iata_pais, iata_nombre_comercial) VALUES (@p0, @p1, @p2)", IATA, "PERU", "PRUEBA IMPORTACION")
            ' The BSPlink preview sheet: headers A..T, the airline, the sale type, and each ticket with its second (tax) row.
            Dim encabezados = Enumerable.Range(0, 20).Select(Function(i) ChrW(AscW("A"c) + i).ToString()).ToArray()
            Dim strXls = EscribeXls("previo.xls", "Previo", encabezados, {
                Fila("A", "Línea Aérea:", "B", CODIGO & " PRUEBA"),
                Fila("A", "INTERNACIONAL"),
                Fila("A", "ELECTRONIC TICKETING"),
                Fila("A", "1234567890 3", "C", New Date(2024, 3, 4), "G", "FVVV", "H", 1000, "J", "180.00CA", "K", "5.00%", "L", 50, "N", 9, "Q", 1121),
                Fila("J", "12.00CA"),
                Fila("A", "1234567891 4", "C", New Date(2024, 3, 5), "G", "FFVV", "I", 500, "J", "90.00", "K", "5.00%", "L", 25, "N", 4.5, "Q", -29.5, "T", "VI"),
                Fila("J", "0.00"),
                Fila("A", "TOTAL ELECTRONIC TICKETING", "Q", 1091.5)})

            Dim f As New frmCaptura()
            f.Show()
            Espera()
            ' Chosen before btnBSP, so the button opens the preview's path.
            f.rbPrevio.Checked = True
            ' The user picks the preview file, then gives its IATA and period in Datos del previo.
            Dim bElegido As Boolean = False
            AlAbrir = Sub(dlg)
                          Dim previo = TryCast(dlg, frmDatosPrevio)
                          If previo IsNot Nothing Then
                              previo.cmbIata.SelectedValue = IATA
                              previo.dtFecIni.Value = dtIni
                              previo.dtFecFin.Value = dtFin
                              ' Clicked inside the watcher's tick, so Datos del previo closes with
                              ' its values set.
                              previo.btnAceptar.PerformClick()
                              Exit Sub
                          End If
                          If Not bElegido Then bElegido = ContestaArchivo(dlg, strXls)
                      End Sub
            ' Blocks while the dialogs are open; the watcher runs inside their modal loops and
            ' answers them.
            f.btnBSP.PerformClick()
            Espera()
            Assert.Equal(strXls, f.txtBSP.Text)
            Assert.Equal(IATA, f.txtIata.Text)
            ' Read before the assertion below, so Finally can clean up the period even when the
            ' name is not the one expected.
            strNombre = f.txtNombre.Text
            ' Built from the IATA and the period's two dates as dd/MM/yyyy.
            Assert.Equal("IATA: " & IATA & " Previo del 04/03/2024 al 10/03/2024", strNombre)

            ' The form's fields were set by the dialogs, so the load runs without typing anything.
            Carga(f)

            Assert.Empty(Errores)
            Dim dtC = Consulta("SELECT concil_id FROM tsr_conciliacion WHERE concil_nombre = @p0", strNombre)
            Assert.True(dtC.Rows.Count = 1, "no period stored; messages: " & String.Join(" | ", Mensajes))
            Dim dtB = Consulta("SELECT conbsp_boleto, conbsp_codigo, conbsp_digito, conbsp_cupon, conbsp_contado, conbsp_credito, conbsp_impuestos, conbsp_comision, conbsp_neto, conbsp_tarjeta, conbsp_domint, conbsp_tipo_boleto FROM tsr_conciliacion_bsp WHERE concil_id = @p0 ORDER BY conbsp_boleto", dtC.Rows(0)("concil_id"))
            Assert.Equal(2, dtB.Rows.Count)
            Dim b = dtB.Rows(0)
            Assert.Equal(1234567890.0, CDbl(b("conbsp_boleto")))
            Assert.Equal(CODIGO, CStr(b("conbsp_codigo")))
            Assert.Equal(3, CInt(b("conbsp_digito")))
            Assert.Equal(1, CInt(b("conbsp_cupon")))
            Assert.Equal(1000.0, CDbl(b("conbsp_contado")))
            ' The second row's tax is added to the ticket's.
            Assert.Equal(192.0, CDbl(b("conbsp_impuestos")))
            Assert.Equal(1121.0, CDbl(b("conbsp_neto")))
            Assert.Equal("INTERNACIONAL", CStr(b("conbsp_domint")))
            Assert.Equal("ELECTRONIC TICKETING", CStr(b("conbsp_tipo_boleto")))
            b = dtB.Rows(1)
            Assert.Equal(1234567891.0, CDbl(b("conbsp_boleto")))
            Assert.Equal(12, CInt(b("conbsp_cupon")))
            Assert.Equal(500.0, CDbl(b("conbsp_credito")))
            Assert.Equal("VI", CStr(b("conbsp_tarjeta")))
            Assert.Equal(-29.5, CDbl(b("conbsp_neto")))
        Finally
            Ejecuta("DELETE FROM tsr_iata WHERE iata = @p0 AND iata_nombre_comercial = @p1", IATA, "PRUEBA IMPORTACION")
            Limpia(strNombre)
        End Try
    End Sub
    ' Conciliación › Captura/Consulta › Cargar Info. Adicional: each row of the sheet [BO$] (client A, ticket B)
    ' is stored beside the BSP ticket of the same number.
    <Fact>
    Public Sub CargarInfoAdicionalDesdeElArbolDeCaptura()
        ' Only Sesion, not Prepara: no licence value, code row or culture change is needed to load
        ' the additional information.
        Const strNombre As String = "PRUEBA INFO ADICIONAL"
        Sesion()
        ' Created here because Prepara, which would create it, is not called.
        IO.Directory.CreateDirectory(strDir)
        Try
            ' The period and its two tickets are inserted directly under a fixed concil_id; Limpia
            ' deletes them by the name.
            Ejecuta("INSERT INTO tsr_conciliacion (concil_id, concil_nombre, iata, concil_fecha_inicia, concil_fecha_termina) VALUES (980300, @p0, @p1, @p2, @p3)", strNombre, IATA, dtIni, dtFin)
            Ejecuta("INSERT INTO tsr_conciliacion_bsp (concil_id, conbsp_id, conbsp_boleto) VALUES (980300, 1, 9612000001), (980300, 2, 9612000002)")
            Dim strXls = EscribeXls("info.xls", "BO", {"A", "B"}, {New Object() {"CTE01", 9612000001.0}, New Object() {"CTE02", 9612000002.0}})
            ' Principal builds the main window without its Load; Abre runs the menu handler and
            ' returns the window it opened.
            Dim frm As frmConciliacion = Abre(Of frmConciliacion)(Principal(), "nbpConciliacion_Click")
            ' Set before the tree click, because the dialog opens during that click and the click
            ' returns only when the dialog closes.
            AlAbrirUna(Of frmCargarInfoAdicional)(
                Sub(d)
                    d.txtBO.Text = strXls
                    d.btnCargar.PerformClick()
                    ' Waits for the watcher to answer "Proceso terminado!", but for at most 20
                    ' seconds, so a load that never ends cannot hang the test; Espera keeps the
                    ' message loop, and so the watcher, running.
                    Dim fin = Now.AddSeconds(20)
                    Do While Not Mensajes.Contains("Proceso terminado!") AndAlso Now < fin
                        Espera(100)
                    Loop
                    ' Closing the dialog ends its modal loop and lets the tree click return.
                    d.Close()
                End Sub)
            Dim tvCap = M(Of TreeView)(frm, "tvCap")
            ' The handler is called with a left click on the node titled Cargar Info. Adicional,
            ' as a user's click would raise it.
            Llama(frm, "tvCap_NodeMouseClick", tvCap, New TreeNodeMouseClickEventArgs(tvCap.Nodes.Cast(Of TreeNode)().Single(Function(n) n.Text = "Cargar Info. Adicional"), MouseButtons.Left, 1, 0, 0))
            Dim dt = Consulta("SELECT ia_cteid FROM tsr_informacion_adicional WHERE concil_id = 980300 ORDER BY conbsp_id")
            ' Ordered by conbsp_id, so CTE01 lands on ticket 9612000001 and CTE02 on 9612000002,
            ' as the sheet pairs them.
            Assert.Equal({"CTE01", "CTE02"}, dt.Rows.Cast(Of DataRow)().Select(Function(r) CStr(r(0))).ToArray())
            Assert.Empty(Errores)
            ' Closing the main window also closes its child windows, so no window of this test
            ' stays open for the next; this runs only when the assertions pass.
            frm.MdiParent.Close()
        Finally
            Limpia(strNombre)
        End Try
    End Sub
End Class

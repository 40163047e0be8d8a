' The grids: a form's own loader fills them from the database, and their export writes a spreadsheet.
Public Class RejillasTests
    ''' <summary>
    ''' Row 0 is left out of the key list because the range starts at 1. A grid with no data rows
    ''' gives an empty list, and the assertion then fails.
    ''' </summary>
    <Fact>
    Public Sub UsuariosSeListanEnLaRejilla()
        Sesion()
        Dim f As New frmUsuarios()
        f.Show()
        f.tsbFiltrar.PerformClick()
        ' The keys come from column 0 of rows 1 to Count−1, taken as text.
        Dim claves = Enumerable.Range(1, f.fgCat.Rows.Count - 1).Select(Function(r) CStr(f.fgCat.GetData(r, 0))).ToList()
        Assert.Contains("ADMIN", claves)
        Assert.Equal("Nombre", f.fgCat.Cols(1).Caption)
        f.Dispose()
    End Sub

    <Fact>
    Public Sub LaExportacionEscribeLasCeldasDeLaRejilla()
        Sesion()
        Dim ruta As String = IO.Path.Combine(IO.Path.GetTempPath(), "oficinas-prueba.xls")
        ' File.Delete does nothing when the file is missing. Clearing it first means the Exists
        ' check below proves that this export wrote the file.
        IO.File.Delete(ruta)
        Dim f As New frmOficinas()
        f.Show()
        f.tsbFiltrar.PerformClick()
        ' The export is only meaningful with at least one data row. On failure, the collected
        ' messages are joined with " | " into the assertion text.
        Assert.True(f.fgCat.Rows.Count > 1, String.Join(" | ", Mensajes))
        GuardarComo(ruta)
        f.tsbExcel.PerformClick()
        Assert.True(IO.File.Exists(ruta), String.Join(" | ", Mensajes))
        Using s = IO.File.OpenRead(ruta)
            Dim hoja = New NPOI.HSSF.UserModel.HSSFWorkbook(s).GetSheetAt(0)
            For c As Integer = 0 To f.fgCat.Cols.Count - 1
                If f.fgCat.Cols(c).Visible Then
                    ' Each visible grid column's header cell is found by its caption, not by
                    ' position. The check therefore holds whatever column order the export writes.
                    Dim celda = hoja.GetRow(0).Cells.FirstOrDefault(Function(x) x.StringCellValue = f.fgCat.Cols(c).Caption)
                    Assert.NotNull(celda)
                    ' Only the first data row is compared, and the comparison ignores case.
                    Assert.Equal(CStr(f.fgCat.GetData(1, c)), hoja.GetRow(1).GetCell(celda.ColumnIndex).ToString(), ignoreCase:=True)
                End If
            Next
        End Using
        f.Dispose()
    End Sub
End Class

' Rules of the BSP import that every country loader rests on.
Public Class ImportRulesTests
    <Fact>
    Public Sub NormalizarCantidadTakesTheLastSeparatorAsDecimal()
        ' The separator is shared module state: the test sets a dot, then restores the saved value
        ' in Finally so later tests keep theirs.
        Dim sep As String = modTalviVo.strSepDecimales
        Try
            modTalviVo.strSepDecimales = "."
            Assert.Equal("1234.56", modTalviVo.NormalizarCantidad("1,234.56"))
            Assert.Equal("1234.56", modTalviVo.NormalizarCantidad("1.234,56"))
            ' A leading minus comes back at the end.
            Assert.Equal("1234.5-", modTalviVo.NormalizarCantidad("-1.234,5"))
        Finally
            modTalviVo.strSepDecimales = sep
        End Try
    End Sub
End Class

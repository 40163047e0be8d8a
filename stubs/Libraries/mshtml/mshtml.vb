' Stand-in for the mshtml interop interfaces (the Internet Explorer document object model), written from the
' program's use in frmBSPLink.vb, frmBSPLink.CargaYCaptura.vb, frmListado.vb, frmReembolsos.NavegacionBSPLink.vb and frmReembolsos.GuardaBSPLink.vb:
' HtmlElement.DomElement cast to IHTMLTable, For Each over .rows and .cells, cells read through HTMLTableCell /
' DispHTMLTableCell (cellIndex, innerHTML, innerText, outerText), and form inputs set through HTMLInputElement,
' IHTMLInputElement and HTMLSelectElement (value, checked, type, outerHTML, click).
' These are declarations only: the WebBrowser the program runs on under Mono has no IE document object model, so
' DomElement never yields these objects there; any object that implements them can be used through them.
' No type here may be named like a framework type the importing files use unqualified (see libs.md §18).
Namespace mshtml

    ''' <summary>A live list of elements (a table's rows, a row's cells).</summary>
    Public Interface IHTMLElementCollection
        Inherits IEnumerable
        ReadOnly Property length As Integer
    End Interface

    Public Interface IHTMLTable
        ReadOnly Property rows As IHTMLElementCollection
    End Interface

    Public Interface IHTMLTableRow
        ReadOnly Property cells As IHTMLElementCollection
        ReadOnly Property rowIndex As Integer
    End Interface

    Public Interface IHTMLTableCell
        ReadOnly Property cellIndex As Integer
    End Interface

    ''' <summary>A table cell with its element content.</summary>
    Public Interface DispHTMLTableCell
        Inherits IHTMLTableCell
        ReadOnly Property innerHTML As String
        ReadOnly Property innerText As String
        ReadOnly Property outerText As String
    End Interface

    Public Interface HTMLTableCell
        Inherits DispHTMLTableCell
    End Interface

    Public Interface IHTMLInputElement
        ReadOnly Property [type] As String
        Property value As String
        Property checked As Boolean
    End Interface

    Public Interface HTMLInputElement
        Inherits IHTMLInputElement
        ReadOnly Property outerHTML As String
        Sub click()
    End Interface

    Public Interface HTMLSelectElement
        Property value As String
    End Interface

End Namespace

' Sets up the report grid fgRep for one of three report layouts chosen by a string id.
' ConfiguraGridRep unbinds and wipes the grid, then sets its column count and header rows. It then
' gives each column a caption and, for date, integer and amount columns, a data type and a display
' format. The layout is positional, so whatever fills the grid afterwards must put each value at
' the column index defined here. At the end the column widths are fitted to the new headers.
Imports System.Drawing
Imports System.Resources
Imports C1.Win.C1FlexGrid


Partial Public Class frmReportes
    Inherits System.Windows.Forms.Form

#Region " Staments "

#End Region

    ''' <summary>
    ''' Rebuilds the grid's columns for the report named by strRepId. Each case starts from an empty
    ''' grid, so calling it again with a different id fully replaces the earlier layout rather than
    ''' merging with it.
    ''' </summary>
    Private Sub ConfiguraGridRep(ByVal strRepId As String)

        ' Ids are matched exactly and are case-sensitive. An id that matches no case leaves the
        ' grid's contents and columns as they were, and only the final column auto-size runs.
        Select Case strRepId
            Case "gridIndustryRelation"
                ' The grid is unbound before it is cleared, so the clear and the column counts
                ' below act on an unbound grid instead of being overridden by a bound data
                ' source's schema.
                fgRep.DataSource = Nothing
                fgRep.Clear(ClearFlags.All)
                ' Sets a column count of 38, which gives indexes 0 through 37. Every index
                ' assigned below must stay under this count, so a new column needs both a higher
                ' count and its own caption lines.
                fgRep.Cols.Count = 38
                ' Two fixed header rows. Setting Rows.Count equal to Rows.Fixed leaves zero data
                ' rows, so rows loaded later are added below the headers.
                fgRep.Rows.Fixed = 2
                fgRep.Rows.Count = 2

                ' DateTime columns hold date values rather than text, so the grid sorts and
                ' formats them as dates.
                fgRep.Cols(0).Caption = "Periodo BSP Ini."
                fgRep.Cols(0).DataType = GetType(System.DateTime)
                fgRep.Cols(1).Caption = "Periodo BSP Fin."
                fgRep.Cols(1).DataType = GetType(System.DateTime)
                fgRep.Cols(2).Caption = "IATA"
                fgRep.Cols(3).Caption = "DK MIS"
                fgRep.Cols(4).Caption = "Cliente MIS"
                fgRep.Cols(5).Caption = "DK"
                fgRep.Cols(6).Caption = "Cliente"
                fgRep.Cols(7).Caption = "Cod. BSP"
                fgRep.Cols(8).Caption = "L.A."
                fgRep.Cols(9).Caption = "Dom/Int"
                fgRep.Cols(10).Caption = "Fecha Fact."
                fgRep.Cols(10).DataType = GetType(System.DateTime)
                fgRep.Cols(11).Caption = "Tipo De Docto."
                fgRep.Cols(12).Caption = "Num. Docto."
                fgRep.Cols(13).Caption = "Boleto"
                fgRep.Cols(14).Caption = "Ruta"
                fgRep.Cols(15).Caption = "Tarifa"
                fgRep.Cols(15).DataType = GetType(System.Double)
                ' "c" is the .NET currency format and follows the current culture. For example,
                ' 1234.5 may show as $1,234.50, while "n" would show it as 1,234.50 with no
                ' currency symbol.
                fgRep.Cols(15).Format = "c"
                fgRep.Cols(16).Caption = "I.V.A."
                fgRep.Cols(16).DataType = GetType(System.Double)
                fgRep.Cols(16).Format = "c"
                fgRep.Cols(17).Caption = "Otros Impuestos"
                fgRep.Cols(17).DataType = GetType(System.Double)
                fgRep.Cols(17).Format = "c"
                fgRep.Cols(18).Caption = "Total"
                fgRep.Cols(18).DataType = GetType(System.Double)
                fgRep.Cols(18).Format = "n"
                fgRep.Cols(19).Caption = "Transaccion"
                fgRep.Cols(19).DataType = GetType(System.Int32)
                fgRep.Cols(20).Caption = "% Comisión"
                fgRep.Cols(20).DataType = GetType(System.Double)
                fgRep.Cols(21).Caption = "Monto Comisión"
                fgRep.Cols(21).DataType = GetType(System.Double)
                fgRep.Cols(21).Format = "c"
                fgRep.Cols(22).Caption = "I.V.A. Comisión"
                fgRep.Cols(22).DataType = GetType(System.Double)
                fgRep.Cols(22).Format = "c"
                fgRep.Cols(23).Caption = "% SobreComisión"
                fgRep.Cols(23).DataType = GetType(System.Double)
                fgRep.Cols(23).Format = "n"
                fgRep.Cols(24).Caption = "Monto SobreComisión"
                fgRep.Cols(24).DataType = GetType(System.Double)
                fgRep.Cols(24).Format = "c"
                fgRep.Cols(25).Caption = "I.V.A. SobreComisión"
                fgRep.Cols(25).DataType = GetType(System.Double)
                fgRep.Cols(25).Format = "n"
                fgRep.Cols(26).Caption = "Pasajero"
                fgRep.Cols(27).Caption = "Tarifa USD"
                fgRep.Cols(27).DataType = GetType(System.Double)
                fgRep.Cols(27).Format = "c"
                fgRep.Cols(28).Caption = "Pseudo"
                fgRep.Cols(29).Caption = "Agencia"
                fgRep.Cols(30).Caption = "Clase"
                fgRep.Cols(31).Caption = "PNR"
                fgRep.Cols(32).Caption = "Fecha Reserva"
                fgRep.Cols(32).DataType = GetType(System.DateTime)
                fgRep.Cols(33).Caption = "Clave TDC"
                fgRep.Cols(34).Caption = "Número TDC"
                fgRep.Cols(35).Caption = "Fecha Vuelo"
                fgRep.Cols(35).DataType = GetType(System.DateTime)
                fgRep.Cols(36).Caption = "Origen"
                fgRep.Cols(37).Caption = "Tipo Boleto"
            ' Polizas layout: 13 columns and a single fixed header row, unlike the two header rows
            ' of the other layouts.
            Case "gridPolizaExterna"
                fgRep.DataSource = Nothing
                fgRep.Clear(ClearFlags.All)
                fgRep.Cols.Count = 13
                fgRep.Rows.Fixed = 1
                fgRep.Rows.Count = 1

                ' Column 0 is typed Int32 and holds the "#" value, so it sorts numerically. For
                ' example, 10 sorts after 9, not between 1 and 2 as text would.
                fgRep.Cols(0).Caption = "#"
                fgRep.Cols(0).DataType = GetType(System.Int32)
                fgRep.Cols(1).Caption = "Cuenta"
                fgRep.Cols(2).Caption = "Sub Cost"
                fgRep.Cols(3).Caption = "RFC"
                fgRep.Cols(4).Caption = "Documento"
                fgRep.Cols(5).Caption = "Referencia"
                fgRep.Cols(6).Caption = "Fecha Trans"
                fgRep.Cols(7).Caption = "Concepto"
                fgRep.Cols(8).Caption = "DK Cliente"
                ' Debe and Haber use the plain "n" format, which shows two decimals with group
                ' separators, for example 1500 shows as 1,500.00.
                fgRep.Cols(9).Caption = "Debe"
                fgRep.Cols(9).DataType = GetType(System.Double)
                fgRep.Cols(9).Format = "n"
                fgRep.Cols(10).Caption = "Haber"
                fgRep.Cols(10).DataType = GetType(System.Double)
                fgRep.Cols(10).Format = "n"
                fgRep.Cols(11).Caption = "Int/Nal"
                fgRep.Cols(12).Caption = "Observaciones"
            ' Listado layout: 29 columns, indexes 0 through 28, again with two fixed header rows
            ' and no data rows.
            Case "gridListado"
                fgRep.DataSource = Nothing
                fgRep.Clear(ClearFlags.All)
                fgRep.Cols.Count = 29
                fgRep.Rows.Fixed = 2
                fgRep.Rows.Count = 2

                fgRep.Cols(0).Caption = "Periodo"
                fgRep.Cols(1).Caption = "Boleto"
                fgRep.Cols(2).Caption = "Ruta"
                fgRep.Cols(3).Caption = "Clase"
                fgRep.Cols(4).Caption = "Interlineal"
                fgRep.Cols(5).Caption = "Tour Code"
                fgRep.Cols(6).Caption = "Digito"
                fgRep.Cols(7).Caption = "Cupón"
                fgRep.Cols(8).Caption = "L.A."
                fgRep.Cols(9).Caption = "Aerolínea"
                fgRep.Cols(10).Caption = "Fecha Emisión"
                fgRep.Cols(11).Caption = "Mes"
                fgRep.Cols(12).Caption = "Tipo Boleto"
                fgRep.Cols(13).Caption = "Contado"
                fgRep.Cols(13).DataType = GetType(System.Double)
                fgRep.Cols(13).Format = "n"
                fgRep.Cols(14).Caption = "Crédito"
                fgRep.Cols(14).DataType = GetType(System.Double)
                fgRep.Cols(14).Format = "n"
                fgRep.Cols(15).Caption = "Ventas Antes de Impuestos"
                fgRep.Cols(15).DataType = GetType(System.Double)
                fgRep.Cols(15).Format = "n"
                fgRep.Cols(16).Caption = "Impuestos"
                fgRep.Cols(16).DataType = GetType(System.Double)
                fgRep.Cols(16).Format = "n"
                fgRep.Cols(17).Caption = "Monto Boleto BSP"
                fgRep.Cols(17).DataType = GetType(System.Double)
                fgRep.Cols(17).Format = "n"
                fgRep.Cols(18).Caption = "% Comisión"
                fgRep.Cols(18).DataType = GetType(System.Double)
                ' The "p" percent format multiplies the stored value by 100. A stored 0.1 shows as
                ' about 10.00 %, so this column expects commission rates as fractions, not as
                ' whole percentages.
                fgRep.Cols(18).Format = "p"
                fgRep.Cols(19).Caption = "Comisión"
                fgRep.Cols(19).DataType = GetType(System.Double)
                fgRep.Cols(19).Format = "n"
                fgRep.Cols(20).Caption = "I.V.A. Comisión"
                fgRep.Cols(20).DataType = GetType(System.Double)
                fgRep.Cols(20).Format = "n"
                fgRep.Cols(21).Caption = "Gastos Anul."
                fgRep.Cols(21).DataType = GetType(System.Double)
                fgRep.Cols(21).Format = "n"
                fgRep.Cols(22).Caption = "Neto"
                fgRep.Cols(22).DataType = GetType(System.Double)
                fgRep.Cols(22).Format = "n"
                fgRep.Cols(23).Caption = "Tarjeta"
                fgRep.Cols(24).Caption = "Estatus"
                fgRep.Cols(25).Caption = "Dom/Int"
                fgRep.Cols(26).Caption = "Iata"
                fgRep.Cols(27).Caption = "DK"
                fgRep.Cols(28).Caption = "Boleto Conjunto"
        End Select

        ' Runs after whichever case applied, including none. It fits each column's width to the
        ' captions just set and to any cells already present.
        fgRep.AutoSizeCols()
    End Sub


End Class

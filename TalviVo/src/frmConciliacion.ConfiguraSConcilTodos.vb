Imports C1.Win.C1FlexGrid
Imports System.Data.SqlClient
Imports CrystalDecisions.Shared
Imports CrystalDecisions.CrystalReports.Engine
Imports Microsoft.VisualBasic

Partial Public Class frmConciliacion
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Builds the column layout of fgCat: captions, data types, display formats and visibility,
    ''' chosen by intIdioma, strPais, strIata and strProductKey. Most amounts appear as a BSP
    ''' value, a BO value and their difference, side by side. Every column is addressed by
    ''' index, so each index must keep the same meaning as the data placed in it.
    ''' </summary>
    Private Sub ConfiguraSConcilTodos()

        ' Clear runs before the counts change, so cell contents from an earlier layout are not
        ' carried into the new one.
        fgCat.Clear()

        ' Columns are addressed only by position, so the count must cover the highest index
        ' any branch below writes. The Spanish Colombia layout writes up to index 57 and needs
        ' 58. The Spanish layout for this product key writes up to 49 and needs 50. Every
        ' other layout stops at 47 and needs 48. The product key test skips COLOMBIA, so that
        ' layout always gets 58.
        If strProductKey = "QAWPYCBHMKSFEUGVYA" AndAlso strPais <> "COLOMBIA" Then
            fgCat.Cols.Count = 50
        Else
            If strPais = "COLOMBIA" Then
                fgCat.Cols.Count = 58
            Else
                fgCat.Cols.Count = 48
            End If
        End If


        ' Rows after the second are dropped here, so any data from an earlier fill is gone when
        ' this method returns. The grid has to be loaded after this method runs. AutoSizeCols at
        ' the end then measures only these two rows.
        fgCat.Rows.Count = 2

        ' intIdioma picks the caption language: 1 Spanish, 2 English, 3 Portuguese. Any other
        ' value sets no caption, type or format. The grid is still cleared, given the counts
        ' above, frozen and autosized.
        Select Case intIdioma
            ' Spanish is the only branch that reads strIata and the only one that gives Colombia
            ' its own column arrangement. strPais and strIata are matched as exact strings, so
            ' under VB's default binary comparison, case and accents must match.
            Case 1
                ' strIata is compared with the single quotes included, so the value must carry
                ' them exactly to match. On a match, most first-source captions in the Spanish
                ' layout read Consolid instead of BSP. The English and Portuguese layouts
                ' always say BSP.
                If strIata = "'8651530'" Then
                    ' Columns 0, 2, 4, 5 and 8 get no DataType or Format in any layout, nor do the
                    ' card, status, DomInt, series, document, route and remarks columns. Their
                    ' values show as stored.
                    fgCat.Cols(0).Caption = "Boleto Consolid"
                Else
                    fgCat.Cols(0).Caption = "Boleto BSP"
                End If
                ' The strIata test is repeated at each caption that has a Consolid variant rather
                ' than checked once. Adding or renaming such a caption needs its own test. Every
                ' test gives the same answer within one call, because this method never changes
                ' strIata.
                If strIata = "'8651530'" Then
                    fgCat.Cols(1).Caption = "Conciliado Consolid"
                Else
                    fgCat.Cols(1).Caption = "Conciliado BSP"
                End If
                ' C1FlexGrid draws a Boolean column as a check box, so columns 1 and 3 show
                ' each side's reconciled state as ticks. Every language branch repeats this
                ' typing, and any new branch has to repeat it too.
                fgCat.Cols(1).DataType = GetType(System.Boolean)
                ' The BSP side takes 0 and 1 and the BO side takes 2 and 3, each as ticket number
                ' then reconciled flag. The same order holds in all three languages.
                fgCat.Cols(2).Caption = "Boleto BO"
                fgCat.Cols(3).Caption = "Conciliado BO"
                fgCat.Cols(3).DataType = GetType(System.Boolean)
                If strIata = "'8651530'" Then
                    ' The airline pair at 4 and 5 is a BSP/BO pair with no difference column, like
                    ' the ticket and issue date pairs before the first amount triple.
                    fgCat.Cols(4).Caption = "L.A. Consolid"
                Else
                    fgCat.Cols(4).Caption = "L.A. BSP"
                End If
                fgCat.Cols(5).Caption = "L.A. BO"
                If strIata = "'8651530'" Then
                    fgCat.Cols(6).Caption = "Fecha Emision Consolid"
                Else
                    fgCat.Cols(6).Caption = "Fecha Emision BSP"
                End If
                ' In the date pattern, MM is the month, while mm would be minutes, and yyyy prints
                ' four digits. Changing the case of any letter changes what the column shows.
                fgCat.Cols(6).DataType = GetType(System.DateTime)
                ' Issue dates use a fixed day/month/year pattern in all three languages,
                ' independent of the machine culture. They are also locked against editing. No
                ' other column's AllowEditing is set in this method, so the rest keep whatever
                ' editing the grid allows.
                fgCat.Cols(6).Format = "dd/MM/yyyy"
                fgCat.Cols(6).AllowEditing = False

                ' The BO date repeats every setting of column 6, so both dates display and lock
                ' the same way. A change to one pattern has to be copied to the other, and to the
                ' English and Portuguese branches.
                fgCat.Cols(7).Caption = "Fecha Emision BO"
                fgCat.Cols(7).DataType = GetType(System.DateTime)
                fgCat.Cols(7).Format = "dd/MM/yyyy"
                fgCat.Cols(7).AllowEditing = False

                ' Ticket type is one shared column with no BSP or BO side. That is why the first
                ' amount triple begins at 9 rather than 8.
                fgCat.Cols(8).Caption = "Tipo Boleto"
                If strIata = "'8651530'" Then
                    fgCat.Cols(9).Caption = "Contado Consolid"
                Else
                    fgCat.Cols(9).Caption = "Contado BSP"
                End If
                ' Typing the column as Double makes the grid treat its cells as numbers, which the
                ' numeric Format on the next line relies on.
                fgCat.Cols(9).DataType = GetType(System.Double)
                ' Format "n" shows group separators and two decimals under the current
                ' culture. For example, 1234.5 shows as 1,234.50 with English settings, and
                ' with the separators swapped in cultures that use a decimal comma.
                fgCat.Cols(9).Format = "n"

                ' Columns 9 and 10 hold the cash amount from each side. They open the triple
                ' pattern used through 25: BSP at the first index, BO at the second, difference at
                ' the third.
                fgCat.Cols(10).Caption = "Contado BO"
                fgCat.Cols(10).DataType = GetType(System.Double)
                fgCat.Cols(10).Format = "n"

                ' Amounts come in threes: BSP, BO, difference. The commission rate at 21 and
                ' 22 is the one pair with no difference column, which is why the commission
                ' amount triple starts at 23.
                fgCat.Cols(11).Caption = "Dif. Contado"
                ' The difference cell is only laid out here. This method computes no value for it,
                ' so column 11 shows whatever number is written into it.
                fgCat.Cols(11).DataType = GetType(System.Double)
                fgCat.Cols(11).Format = "n"

                ' Credit amounts take 12 to 14. As with cash, only the BSP-side caption depends on
                ' strIata, and the BO and difference captions are fixed.
                If strIata = "'8651530'" Then
                    fgCat.Cols(12).Caption = "Credito Consolid"
                Else
                    fgCat.Cols(12).Caption = "Credito BSP"
                End If

                fgCat.Cols(12).DataType = GetType(System.Double)
                fgCat.Cols(12).Format = "n"

                fgCat.Cols(13).Caption = "Credito BO"
                fgCat.Cols(13).DataType = GetType(System.Double)
                fgCat.Cols(13).Format = "n"

                fgCat.Cols(14).Caption = "Dif. Credito"
                fgCat.Cols(14).DataType = GetType(System.Double)
                fgCat.Cols(14).Format = "n"

                ' Taxes at 15 to 17 and the ticket amount at 18 to 20 follow the same triple
                ' pattern. Only the first caption of each changes with strIata.
                If strIata = "'8651530'" Then
                    fgCat.Cols(15).Caption = "Impuestos Consolid"
                Else
                    fgCat.Cols(15).Caption = "Impuestos BSP"
                End If

                fgCat.Cols(15).DataType = GetType(System.Double)
                fgCat.Cols(15).Format = "n"

                fgCat.Cols(16).Caption = "Impuestos BO"
                fgCat.Cols(16).DataType = GetType(System.Double)
                fgCat.Cols(16).Format = "n"

                fgCat.Cols(17).Caption = "Dif. Impuestos"
                fgCat.Cols(17).DataType = GetType(System.Double)
                fgCat.Cols(17).Format = "n"

                If strIata = "'8651530'" Then
                    fgCat.Cols(18).Caption = "Monto Boleto Consolid"
                Else
                    fgCat.Cols(18).Caption = "Monto Boleto BSP"
                End If

                fgCat.Cols(18).DataType = GetType(System.Double)
                fgCat.Cols(18).Format = "n"

                fgCat.Cols(19).Caption = "Monto Boleto BO"
                fgCat.Cols(19).DataType = GetType(System.Double)
                fgCat.Cols(19).Format = "n"

                fgCat.Cols(20).Caption = "Dif. Monto Boleto"
                fgCat.Cols(20).DataType = GetType(System.Double)
                fgCat.Cols(20).Format = "n"

                If strIata = "'8651530'" Then
                    fgCat.Cols(21).Caption = "% Comision Consolid"
                Else
                    fgCat.Cols(21).Caption = "% Comision BSP"
                End If
                fgCat.Cols(21).DataType = GetType(System.Double)
                ' Format "p" is the .NET percent format, which multiplies by 100. A stored
                ' 0.09 shows as 9.00 percent, while a stored 9 would show as 900 percent, so
                ' commission rates must be held as fractions.
                fgCat.Cols(21).Format = "p"

                ' Column 22 uses the same percent format as column 21, so the BO rate must also
                ' arrive as a fraction. For example, 0.1 shows as ten percent.
                fgCat.Cols(22).Caption = "% Comision BO"
                fgCat.Cols(22).DataType = GetType(System.Double)
                fgCat.Cols(22).Format = "p"

                If strIata = "'8651530'" Then
                    fgCat.Cols(23).Caption = "Comision Consolid"
                Else
                    fgCat.Cols(23).Caption = "Comision BSP"
                End If
                ' Commission amounts use n, not p, so they display as money values even though
                ' they sit right after the rate pair.
                fgCat.Cols(23).DataType = GetType(System.Double)
                fgCat.Cols(23).Format = "n"

                fgCat.Cols(24).Caption = "Comision BO"
                fgCat.Cols(24).DataType = GetType(System.Double)
                fgCat.Cols(24).Format = "n"

                fgCat.Cols(25).Caption = "Dif. Comision"
                fgCat.Cols(25).DataType = GetType(System.Double)
                fgCat.Cols(25).Format = "n"

                ' Costa Rica shows ICT in the slots other countries use for VAT on commission.
                ' These captions always say BSP, whatever strIata holds. The English and
                ' Portuguese layouts use one commission-tax label for every country.
                If strPais = "COSTA RICA" Then
                    ' Costa Rica also hides 29 to 31 further down. So in the Spanish Costa Rica
                    ' layout, this ICT triple is the last amount group shown before the net
                    ' amounts at 32.
                    fgCat.Cols(26).Caption = "ICT BSP"
                    fgCat.Cols(26).DataType = GetType(System.Double)
                    fgCat.Cols(26).Format = "n"

                    fgCat.Cols(27).Caption = "ICT BO"
                    fgCat.Cols(27).DataType = GetType(System.Double)
                    fgCat.Cols(27).Format = "n"


                    ' Both branches keep 28 as the difference slot, so indexes from 29 on are the
                    ' same for Costa Rica and every other country.
                    fgCat.Cols(28).Caption = "Dif. ICT"
                    fgCat.Cols(28).DataType = GetType(System.Double)
                    fgCat.Cols(28).Format = "n"
                Else
                    ' Only the first caption of the commission VAT triple depends on strIata. The
                    ' BO caption at 27 and the difference caption at 28 are fixed.
                    If strIata = "'8651530'" Then
                        fgCat.Cols(26).Caption = "I.V.A. Comision Consolid"
                    Else
                        fgCat.Cols(26).Caption = "I.V.A. Comision BSP"
                    End If
                    fgCat.Cols(26).DataType = GetType(System.Double)
                    fgCat.Cols(26).Format = "n"

                    fgCat.Cols(27).Caption = "I.V.A. Comision BO"
                    fgCat.Cols(27).DataType = GetType(System.Double)
                    fgCat.Cols(27).Format = "n"

                    fgCat.Cols(28).Caption = "Dif. I.V.A. Com."
                    fgCat.Cols(28).DataType = GetType(System.Double)
                    fgCat.Cols(28).Format = "n"
                End If

                ' Indexes 29 to 31 hold a country-specific BSP value, BO value and difference.
                ' Salvador and Costa Rica hide the first two. Countries not listed get the
                ' numeric type and format but no caption.
                Select Case strPais
                    ' Mexico is the only country whose caption at 29 changes with strIata.
                    ' Colombia, Argentina, Peru, Uruguay and Jamaica always read BSP here.
                    Case "MEXICO"
                        If strIata = "'8651530'" Then
                            fgCat.Cols(29).Caption = "Gastos Anul. Consolid"
                        Else
                            fgCat.Cols(29).Caption = "Gastos Anul. BSP"
                        End If
                        fgCat.Cols(29).DataType = GetType(System.Double)
                        fgCat.Cols(29).Format = "n"
                    ' Colombia's BSP caption at 29 is worded the same in all three languages. In
                    ' Spanish, this triple is followed by three more tax triples starting at 32.
                    Case "COLOMBIA"
                        fgCat.Cols(29).Caption = "Retención en Fuente BSP"
                        fgCat.Cols(29).DataType = GetType(System.Double)
                        fgCat.Cols(29).Format = "n"
                    ' Argentina and Peru share one set of captions at 29 to 31 in every language.
                    Case "ARGENTINA", "PERU"
                        fgCat.Cols(29).Caption = "Over BSP"
                        fgCat.Cols(29).DataType = GetType(System.Double)
                        fgCat.Cols(29).Format = "n"
                    Case "URUGUAY"
                        fgCat.Cols(29).Caption = "Bonificación BSP"
                        fgCat.Cols(29).DataType = GetType(System.Double)
                        fgCat.Cols(29).Format = "n"
                    ' Hiding keeps the column's index and any value stored in it, so data for 29
                    ' to 31 still lines up for these two countries; only the display changes. No
                    ' type or format is set on the hidden column.
                    Case "SALVADOR", "COSTA RICA"
                        fgCat.Cols(29).Visible = False
                    Case "JAMAICA"
                        fgCat.Cols(29).Caption = "Canc. Fee BSP"
                        fgCat.Cols(29).DataType = GetType(System.Double)
                        fgCat.Cols(29).Format = "n"
                    Case Else
                        fgCat.Cols(29).DataType = GetType(System.Double)
                        fgCat.Cols(29).Format = "n"
                End Select

                ' The BSP, BO and difference columns are chosen by three separate Select blocks
                ' with the same country list. A country that is added or renamed must be changed
                ' in all three blocks, and again in the English and Portuguese branches.
                Select Case strPais
                    Case "MEXICO"
                        fgCat.Cols(30).Caption = "Gastos Anul. BO"
                        fgCat.Cols(30).DataType = GetType(System.Double)
                        fgCat.Cols(30).Format = "n"
                    Case "COLOMBIA"
                        fgCat.Cols(30).Caption = "Retención en Fuente BO"
                        fgCat.Cols(30).DataType = GetType(System.Double)
                        fgCat.Cols(30).Format = "n"
                    Case "ARGENTINA", "PERU"
                        fgCat.Cols(30).Caption = "Over BO"
                        fgCat.Cols(30).DataType = GetType(System.Double)
                        fgCat.Cols(30).Format = "n"
                    Case "URUGUAY"
                        fgCat.Cols(30).Caption = "Bonificación BO"
                        fgCat.Cols(30).DataType = GetType(System.Double)
                        fgCat.Cols(30).Format = "n"
                    Case "COSTA RICA", "SALVADOR"
                        fgCat.Cols(30).Visible = False
                    Case "JAMAICA"
                        fgCat.Cols(30).Caption = "Canc. Fee BO"
                        fgCat.Cols(30).DataType = GetType(System.Double)
                        fgCat.Cols(30).Format = "n"
                    Case Else
                        fgCat.Cols(30).DataType = GetType(System.Double)
                        fgCat.Cols(30).Format = "n"
                End Select

                ' This third block closes the country-specific triple. Index 32 comes next and
                ' begins the net amounts in non-Colombia layouts, or Rte I.V.A. in the Spanish
                ' Colombia layout.
                Select Case strPais
                    Case "MEXICO"
                        fgCat.Cols(31).Caption = "Dif. Gastos Anul."
                        fgCat.Cols(31).DataType = GetType(System.Double)
                        fgCat.Cols(31).Format = "n"
                    Case "COLOMBIA"
                        fgCat.Cols(31).Caption = "Dif. Retención en Fuente"
                        fgCat.Cols(31).DataType = GetType(System.Double)
                        fgCat.Cols(31).Format = "n"
                    Case "ARGENTINA", "PERU"
                        fgCat.Cols(31).Caption = "Dif. Over"
                        fgCat.Cols(31).DataType = GetType(System.Double)
                        fgCat.Cols(31).Format = "n"
                    Case "URUGUAY"
                        fgCat.Cols(31).Caption = "Dif. Bonificación"
                        fgCat.Cols(31).DataType = GetType(System.Double)
                        fgCat.Cols(31).Format = "n"
                    Case "COSTA RICA", "SALVADOR"
                        fgCat.Cols(31).Visible = False
                    Case "JAMAICA"
                        fgCat.Cols(31).Caption = "Dif. Canc. Fee"
                        fgCat.Cols(31).DataType = GetType(System.Double)
                        fgCat.Cols(31).Format = "n"
                    Case Else
                        fgCat.Cols(31).DataType = GetType(System.Double)
                        fgCat.Cols(31).Format = "n"
                End Select

                ' For Colombia in Spanish, the Rte I.V.A., Rte ICA and Pres. Com. triples take
                ' indexes 32 to 40. Everything after them moves nine places right: Neto goes
                ' from 32 to 41, Tarjeta from 35 to 44, the hidden block from 41-43 to 50-52,
                ' and Serie Docto. from 44 to 53. Ruta and Observaciones move ten places, to
                ' 56 and 57, and index 55 gets no caption. Anything reading these cells by
                ' index has to use the shifted positions for this case.
                Select Case strPais
                    ' From index 29 onward the Colombia layout never tests strIata, so every BSP
                    ' caption through 57 reads BSP even when strIata matches.
                    Case "COLOMBIA"
                        fgCat.Cols(32).Caption = "Rte I.V.A. BSP"
                        fgCat.Cols(32).DataType = GetType(System.Double)
                        fgCat.Cols(32).Format = "n"

                        fgCat.Cols(33).Caption = "Rte I.V.A. BO"
                        fgCat.Cols(33).DataType = GetType(System.Double)
                        fgCat.Cols(33).Format = "n"

                        fgCat.Cols(34).Caption = "Dif. Rte I.V.A."
                        fgCat.Cols(34).DataType = GetType(System.Double)
                        fgCat.Cols(34).Format = "n"

                        ' Rte ICA takes 35 to 37, the slots the other layouts use for the card
                        ' pair and the BSP status column.
                        fgCat.Cols(35).Caption = "Rte ICA BSP"
                        fgCat.Cols(35).DataType = GetType(System.Double)
                        fgCat.Cols(35).Format = "n"

                        fgCat.Cols(36).Caption = "Rte ICA BO"
                        fgCat.Cols(36).DataType = GetType(System.Double)
                        fgCat.Cols(36).Format = "n"


                        fgCat.Cols(37).Caption = "Dif. Rte ICA"
                        fgCat.Cols(37).DataType = GetType(System.Double)
                        fgCat.Cols(37).Format = "n"


                        ' Pres. Com. at 38 to 40 is the last of the three extra triples. Its
                        ' difference column at 40 is where the non-Colombia layouts put DomInt BO.
                        fgCat.Cols(38).Caption = "Pres. Com. BSP"
                        fgCat.Cols(38).DataType = GetType(System.Double)
                        fgCat.Cols(38).Format = "n"

                        fgCat.Cols(39).Caption = "Pres. Com. BO"
                        fgCat.Cols(39).DataType = GetType(System.Double)
                        fgCat.Cols(39).Format = "n"


                        fgCat.Cols(40).Caption = "Dif. Pres. Com."
                        fgCat.Cols(40).DataType = GetType(System.Double)
                        fgCat.Cols(40).Format = "n"

                        ' Neto keeps its BSP, BO, difference order but sits at 41 to 43. These
                        ' columns are visible here and hidden in every other layout, so code that
                        ' reads or hides 41 by number has to tell the layouts apart.
                        fgCat.Cols(41).Caption = "Neto BSP"
                        fgCat.Cols(41).DataType = GetType(System.Double)
                        fgCat.Cols(41).Format = "n"

                        fgCat.Cols(42).Caption = "Neto BO"
                        fgCat.Cols(42).DataType = GetType(System.Double)
                        fgCat.Cols(42).Format = "n"

                        fgCat.Cols(43).Caption = "Dif. Neto"
                        fgCat.Cols(43).DataType = GetType(System.Double)
                        fgCat.Cols(43).Format = "n"

                        ' The card, status and DomInt pairs from 44 to 49 get captions only, with
                        ' no type or format.
                        fgCat.Cols(44).Caption = "Tarjeta BSP"
                        fgCat.Cols(45).Caption = "Tarjeta BO"
                        fgCat.Cols(46).Caption = "Estatus BSP"
                        fgCat.Cols(47).Caption = "Estatus BO"
                        fgCat.Cols(48).Caption = "DomInt BSP"
                        fgCat.Cols(49).Caption = "DomInt BO"
                        ' These three hidden columns are the Colombia counterparts of the
                        ' hidden block at 41-43 in the other layouts, shifted nine places by
                        ' the extra triples.
                        fgCat.Cols(50).Visible = False
                        fgCat.Cols(51).Visible = False
                        fgCat.Cols(52).Visible = False

                        ' Series and document at 53 and 54 follow the hidden block directly, and
                        ' route and remarks sit at 56 and 57. Index 55 is not hidden, so it stays
                        ' visible between them.
                        fgCat.Cols(53).Caption = "Serie Docto."
                        fgCat.Cols(54).Caption = "Documento"
                        fgCat.Cols(56).Caption = "Ruta"
                        fgCat.Cols(57).Caption = "Observaciones"
                    ' Every country other than Colombia uses this layout. It matches the
                    ' English and Portuguese layouts index for index: the net triple at 32-34,
                    ' card pair at 35-36, status pair at 37-38, DomInt pair at 39-40, hidden
                    ' block at 41-43, and series, document, route and remarks at 44-47.
                    Case Else
                        ' This branch also takes an empty or unrecognised strPais. Such a value
                        ' gets this layout with typed but uncaptioned columns at 29 to 31.
                        If strIata = "'8651530'" Then
                            fgCat.Cols(32).Caption = "Neto Consolid"
                        Else
                            fgCat.Cols(32).Caption = "Neto BSP"
                        End If

                        fgCat.Cols(32).DataType = GetType(System.Double)
                        fgCat.Cols(32).Format = "n"

                        fgCat.Cols(33).Caption = "Neto BO"
                        fgCat.Cols(33).DataType = GetType(System.Double)
                        fgCat.Cols(33).Format = "n"

                        fgCat.Cols(34).Caption = "Dif. Neto"
                        fgCat.Cols(34).DataType = GetType(System.Double)
                        fgCat.Cols(34).Format = "n"

                        ' Card, status and DomInt captions each test strIata on the BSP side only.
                        ' The BO captions at 36, 38 and 40 are fixed.
                        If strIata = "'8651530'" Then
                            fgCat.Cols(35).Caption = "Tarjeta Consolid"
                        Else
                            fgCat.Cols(35).Caption = "Tarjeta BSP"
                        End If
                        fgCat.Cols(36).Caption = "Tarjeta BO"
                        If strIata = "'8651530'" Then
                            fgCat.Cols(37).Caption = "Estatus Consolid"
                        Else
                            fgCat.Cols(37).Caption = "Estatus BSP"
                        End If
                        fgCat.Cols(38).Caption = "Estatus BO"
                        If strIata = "'8651530'" Then
                            fgCat.Cols(39).Caption = "DomInt Consolid"
                        Else
                            fgCat.Cols(39).Caption = "DomInt BSP"
                        End If
                        fgCat.Cols(40).Caption = "DomInt BO"
                        ' Indexes 41 to 43 are hidden in every non-Colombia layout in all
                        ' three languages. They still count toward the 48 columns, which keeps
                        ' the later indexes where the data expects them.
                        fgCat.Cols(41).Visible = False
                        fgCat.Cols(42).Visible = False
                        fgCat.Cols(43).Visible = False

                        ' These four are single columns rather than BSP/BO pairs, and they close
                        ' the layout at index 47 unless the product key adds two more.
                        fgCat.Cols(44).Caption = "Serie Docto."
                        fgCat.Cols(45).Caption = "Documento"
                        fgCat.Cols(46).Caption = "Ruta"
                        fgCat.Cols(47).Caption = "Observaciones"
                        ' Agente and Póliza take indexes 48 and 49 only for this product key,
                        ' and only in the Spanish non-Colombia layout. These are the two extra
                        ' columns the count of 50 above covers. The English and Portuguese
                        ' layouts give them no caption.
                        Select Case strProductKey
                            ' When the key does not match, this Select does nothing, and the count
                            ' set at the top is 48. Indexes 48 and 49 then do not exist, so
                            ' nothing here writes past the grid.
                            Case "QAWPYCBHMKSFEUGVYA"
                                fgCat.Cols(48).Caption = "Agente"
                                fgCat.Cols(49).Caption = "Póliza"
                        End Select
                End Select

            ' English has no Colombia arrangement. With strPais COLOMBIA the count is still 58,
            ' but captions stop at 47, leaving 48 to 57 without captions and not hidden by this
            ' method.
            Case 2

                ' Types, formats and edit locks in this branch match the Spanish ones column for
                ' column. For non-Colombia countries, only the caption text differs between the
                ' two layouts.
                fgCat.Cols(0).Caption = "Document Number BSP"
                fgCat.Cols(1).Caption = "Conciliated BSP"
                fgCat.Cols(1).DataType = GetType(System.Boolean)
                fgCat.Cols(2).Caption = "Document Number BO"
                fgCat.Cols(3).Caption = "Conciliated BO"
                fgCat.Cols(3).DataType = GetType(System.Boolean)
                fgCat.Cols(4).Caption = "A/L BSP"
                fgCat.Cols(5).Caption = "A/L BO"
                fgCat.Cols(6).Caption = "Issue Date BSP"
                fgCat.Cols(6).DataType = GetType(System.DateTime)
                fgCat.Cols(6).Format = "dd/MM/yyyy"

                fgCat.Cols(6).AllowEditing = False
                fgCat.Cols(7).Caption = "Issue Date BO"
                fgCat.Cols(7).DataType = GetType(System.DateTime)
                fgCat.Cols(7).Format = "dd/MM/yyyy"

                fgCat.Cols(7).AllowEditing = False
                ' Ticket Type is the shared single column at 8, between the issue date pair and
                ' the cash triple.
                fgCat.Cols(8).Caption = "Ticket Type"
                fgCat.Cols(9).Caption = "Cash BSP"
                fgCat.Cols(9).DataType = GetType(System.Double)
                fgCat.Cols(9).Format = "n"
                fgCat.Cols(10).Caption = "Cash BO"
                fgCat.Cols(10).DataType = GetType(System.Double)
                fgCat.Cols(10).Format = "n"
                fgCat.Cols(11).Caption = "Diff. Cash"
                fgCat.Cols(11).DataType = GetType(System.Double)
                fgCat.Cols(11).Format = "n"
                fgCat.Cols(12).Caption = "Credit BSP"
                fgCat.Cols(12).DataType = GetType(System.Double)
                fgCat.Cols(12).Format = "n"

                fgCat.Cols(13).Caption = "Credit BO"
                fgCat.Cols(13).DataType = GetType(System.Double)
                fgCat.Cols(13).Format = "n"

                fgCat.Cols(14).Caption = "Diff. Credit"
                fgCat.Cols(14).DataType = GetType(System.Double)
                fgCat.Cols(14).Format = "n"

                fgCat.Cols(15).Caption = "Taxes BSP"
                fgCat.Cols(15).DataType = GetType(System.Double)
                fgCat.Cols(15).Format = "n"
                fgCat.Cols(16).Caption = "Taxes BO"
                fgCat.Cols(16).DataType = GetType(System.Double)
                fgCat.Cols(16).Format = "n"
                fgCat.Cols(17).Caption = "Diff. Taxes"
                fgCat.Cols(17).DataType = GetType(System.Double)
                fgCat.Cols(17).Format = "n"

                fgCat.Cols(18).Caption = "Ticket Amount BSP"
                fgCat.Cols(18).DataType = GetType(System.Double)
                fgCat.Cols(18).Format = "n"

                fgCat.Cols(19).Caption = "Ticket Amount BO"
                fgCat.Cols(19).DataType = GetType(System.Double)
                fgCat.Cols(19).Format = "n"

                fgCat.Cols(20).Caption = "Diff. Ticket Amount"
                fgCat.Cols(20).DataType = GetType(System.Double)
                fgCat.Cols(20).Format = "n"

                ' The commission rate columns keep the percent format in English as well, so the
                ' same fraction rule applies to 21 and 22.
                fgCat.Cols(21).Caption = "Comm. Rate BSP"
                fgCat.Cols(21).DataType = GetType(System.Double)
                fgCat.Cols(21).Format = "p"
                fgCat.Cols(22).Caption = "Comm. Rate BO"
                fgCat.Cols(22).DataType = GetType(System.Double)
                fgCat.Cols(22).Format = "p"
                fgCat.Cols(23).Caption = "Commission BSP"
                fgCat.Cols(23).DataType = GetType(System.Double)
                fgCat.Cols(23).Format = "n"
                fgCat.Cols(24).Caption = "Commission BO"
                fgCat.Cols(24).DataType = GetType(System.Double)
                fgCat.Cols(24).Format = "n"
                fgCat.Cols(25).Caption = "Diff. Commission"
                fgCat.Cols(25).DataType = GetType(System.Double)
                fgCat.Cols(25).Format = "n"

                fgCat.Cols(26).Caption = "Comm. Taxes BSP"
                fgCat.Cols(26).DataType = GetType(System.Double)
                fgCat.Cols(26).Format = "n"
                fgCat.Cols(27).Caption = "Comm. Taxes BO"
                fgCat.Cols(27).DataType = GetType(System.Double)
                fgCat.Cols(27).Format = "n"
                fgCat.Cols(28).Caption = "Diff. Comm. Taxes"
                fgCat.Cols(28).DataType = GetType(System.Double)
                fgCat.Cols(28).Format = "n"


                Select Case strPais
                    ' In English, Mexico's columns here carry the same Canc. Fee captions as
                    ' Jamaica's. In Spanish and Portuguese they read Gastos Anul.
                    Case "MEXICO"
                        fgCat.Cols(29).Caption = "Canc. Fee BSP"
                        fgCat.Cols(29).DataType = GetType(System.Double)
                        fgCat.Cols(29).Format = "n"
                    ' Colombia, Argentina, Peru and Uruguay keep their Spanish wording at 29 to 31
                    ' in this layout, with only Dif. written as Diff. in the difference column.
                    ' Mexico and Jamaica get English captions.
                    Case "COLOMBIA"
                        fgCat.Cols(29).Caption = "Retención en Fuente BSP"
                        fgCat.Cols(29).DataType = GetType(System.Double)
                        fgCat.Cols(29).Format = "n"
                    Case "ARGENTINA", "PERU"
                        fgCat.Cols(29).Caption = "Over BSP"
                        fgCat.Cols(29).DataType = GetType(System.Double)
                        fgCat.Cols(29).Format = "n"
                    Case "URUGUAY"
                        fgCat.Cols(29).Caption = "Bonificación BSP"
                        fgCat.Cols(29).DataType = GetType(System.Double)
                        fgCat.Cols(29).Format = "n"
                    Case "SALVADOR", "COSTA RICA"
                        fgCat.Cols(29).Visible = False
                    Case "JAMAICA"
                        fgCat.Cols(29).Caption = "Canc. Fee BSP"
                        fgCat.Cols(29).DataType = GetType(System.Double)
                        fgCat.Cols(29).Format = "n"
                    Case Else
                        fgCat.Cols(29).DataType = GetType(System.Double)
                        fgCat.Cols(29).Format = "n"
                End Select

                ' The Mexico BO caption at 30 reads Canc. Fee BO, matching the English BSP caption
                ' at 29.
                Select Case strPais
                    Case "MEXICO"
                        fgCat.Cols(30).Caption = "Canc. Fee BO"
                        fgCat.Cols(30).DataType = GetType(System.Double)
                        fgCat.Cols(30).Format = "n"
                    Case "COLOMBIA"
                        fgCat.Cols(30).Caption = "Retención en Fuente BO"
                        fgCat.Cols(30).DataType = GetType(System.Double)
                        fgCat.Cols(30).Format = "n"
                    Case "ARGENTINA", "PERU"
                        fgCat.Cols(30).Caption = "Over BO"
                        fgCat.Cols(30).DataType = GetType(System.Double)
                        fgCat.Cols(30).Format = "n"
                    Case "URUGUAY"
                        fgCat.Cols(30).Caption = "Bonificación BO"
                        fgCat.Cols(30).DataType = GetType(System.Double)
                        fgCat.Cols(30).Format = "n"
                    Case "SALVADOR", "COSTA RICA"
                        fgCat.Cols(30).Visible = False
                    Case "JAMAICA"
                        fgCat.Cols(30).Caption = "Canc. Fee BO"
                        fgCat.Cols(30).DataType = GetType(System.Double)
                        fgCat.Cols(30).Format = "n"
                    Case Else
                        fgCat.Cols(30).DataType = GetType(System.Double)
                        fgCat.Cols(30).Format = "n"
                End Select

                ' In English, Mexico and Jamaica get identical difference captions at 31, so the
                ' header cannot tell the two countries apart.
                Select Case strPais
                    Case "MEXICO"
                        fgCat.Cols(31).Caption = "DIff. Canc. Fee"
                        fgCat.Cols(31).DataType = GetType(System.Double)
                        fgCat.Cols(31).Format = "n"
                    Case "COLOMBIA"
                        fgCat.Cols(31).Caption = "Diff. Retención en Fuente"
                        fgCat.Cols(31).DataType = GetType(System.Double)
                        fgCat.Cols(31).Format = "n"
                    Case "ARGENTINA", "PERU"
                        fgCat.Cols(31).Caption = "Diff. Over"
                        fgCat.Cols(31).DataType = GetType(System.Double)
                        fgCat.Cols(31).Format = "n"
                    Case "URUGUAY"
                        fgCat.Cols(31).Caption = "Diff. Bonificación"
                        fgCat.Cols(31).DataType = GetType(System.Double)
                        fgCat.Cols(31).Format = "n"
                    Case "SALVADOR", "COSTA RICA"
                        fgCat.Cols(31).Visible = False
                    Case "JAMAICA"
                        fgCat.Cols(31).Caption = "DIff. Canc. Fee"
                        fgCat.Cols(31).DataType = GetType(System.Double)
                        fgCat.Cols(31).Format = "n"
                    Case Else
                        fgCat.Cols(31).DataType = GetType(System.Double)
                        fgCat.Cols(31).Format = "n"
                End Select

                ' Net sits at 32 to 34 for every country here, Colombia included. For Colombia,
                ' index 41 is therefore hidden in English but holds Neto BSP in Spanish.
                fgCat.Cols(32).Caption = "Net BSP"
                fgCat.Cols(32).DataType = GetType(System.Double)
                fgCat.Cols(32).Format = "n"
                fgCat.Cols(33).Caption = "Net BO"
                fgCat.Cols(33).DataType = GetType(System.Double)
                fgCat.Cols(33).Format = "n"
                fgCat.Cols(34).Caption = "Diff. Net"
                fgCat.Cols(34).DataType = GetType(System.Double)
                fgCat.Cols(34).Format = "n"
                ' The card, status and D/I pairs are caption-only here, as they are in the Spanish
                ' layout.
                fgCat.Cols(35).Caption = "Credit Card Number BSP"
                fgCat.Cols(36).Caption = "Credit Card Number BO"
                fgCat.Cols(37).Caption = "Status BSP"
                fgCat.Cols(38).Caption = "Status BO"
                fgCat.Cols(39).Caption = "D/I BSP"
                fgCat.Cols(40).Caption = "D/I BO"
                fgCat.Cols(41).Visible = False
                fgCat.Cols(42).Visible = False
                fgCat.Cols(43).Visible = False
                ' The English captions name 44 and 45 as the BO invoice series and number. These
                ' are the same indexes that Spanish and Portuguese label Serie Docto. and
                ' Documento.
                fgCat.Cols(44).Caption = "BO Invoice Series"
                fgCat.Cols(45).Caption = "BO Invoice Number"
                fgCat.Cols(46).Caption = "Rout"
                fgCat.Cols(47).Caption = "Remarks"

            ' Portuguese, like English, ignores strIata and has no Colombia arrangement. For
            ' Colombia it also leaves 48 to 57 without captions.
            Case 3

                fgCat.Cols(0).Caption = "Numero Documento BSP"
                fgCat.Cols(1).Caption = "Conciliado BSP"
                fgCat.Cols(1).DataType = GetType(System.Boolean)
                fgCat.Cols(2).Caption = "Numero Documento BO"
                fgCat.Cols(3).Caption = "Conciliado BO"
                fgCat.Cols(3).DataType = GetType(System.Boolean)
                fgCat.Cols(4).Caption = "L.A. BSP"
                fgCat.Cols(5).Caption = "L.A. BO"
                fgCat.Cols(6).Caption = "Data de Emissao BSP"
                fgCat.Cols(6).DataType = GetType(System.DateTime)
                fgCat.Cols(6).Format = "dd/MM/yyyy"
                fgCat.Cols(6).AllowEditing = False
                fgCat.Cols(7).Caption = "Data de Emissao BO"
                fgCat.Cols(7).DataType = GetType(System.DateTime)
                fgCat.Cols(7).Format = "dd/MM/yyyy"
                fgCat.Cols(7).AllowEditing = False
                fgCat.Cols(8).Caption = "Tipo Documento"
                ' A Vista and A Credito are the Portuguese captions for the cash triple at 9 to 11
                ' and the credit triple at 12 to 14.
                fgCat.Cols(9).Caption = "A Vista BSP"
                fgCat.Cols(9).DataType = GetType(System.Double)
                fgCat.Cols(9).Format = "n"
                fgCat.Cols(10).Caption = "A Vista BO"
                fgCat.Cols(10).DataType = GetType(System.Double)
                fgCat.Cols(10).Format = "n"
                fgCat.Cols(11).Caption = "Dif. A Vista"
                fgCat.Cols(11).DataType = GetType(System.Double)
                fgCat.Cols(11).Format = "n"
                fgCat.Cols(12).Caption = "A Credito BSP"
                fgCat.Cols(12).DataType = GetType(System.Double)
                fgCat.Cols(12).Format = "n"

                fgCat.Cols(13).Caption = "A Credito BO"
                fgCat.Cols(13).DataType = GetType(System.Double)
                fgCat.Cols(13).Format = "n"

                fgCat.Cols(14).Caption = "Dif. A Credito"
                fgCat.Cols(14).DataType = GetType(System.Double)
                fgCat.Cols(14).Format = "n"

                fgCat.Cols(15).Caption = "Taxas BSP"
                fgCat.Cols(15).DataType = GetType(System.Double)
                fgCat.Cols(15).Format = "n"
                fgCat.Cols(16).Caption = "Taxas BO"
                fgCat.Cols(16).DataType = GetType(System.Double)
                fgCat.Cols(16).Format = "n"
                fgCat.Cols(17).Caption = "Dif. Taxas"
                fgCat.Cols(17).DataType = GetType(System.Double)
                fgCat.Cols(17).Format = "n"

                ' Monto Documento labels the ticket amount triple at 18 to 20, the same indexes as
                ' Monto Boleto in Spanish.
                fgCat.Cols(18).Caption = "Monto Documento BSP"
                fgCat.Cols(18).DataType = GetType(System.Double)
                fgCat.Cols(18).Format = "n"

                fgCat.Cols(19).Caption = "Monto Documento BO"
                fgCat.Cols(19).DataType = GetType(System.Double)
                fgCat.Cols(19).Format = "n"

                fgCat.Cols(20).Caption = "Dif. Monto Documento"
                fgCat.Cols(20).DataType = GetType(System.Double)
                fgCat.Cols(20).Format = "n"

                fgCat.Cols(21).Caption = "% Comissao BSP"
                fgCat.Cols(21).DataType = GetType(System.Double)
                fgCat.Cols(21).Format = "p"
                fgCat.Cols(22).Caption = "% Comissao BO"
                fgCat.Cols(22).DataType = GetType(System.Double)
                fgCat.Cols(22).Format = "p"
                fgCat.Cols(23).Caption = "Comissao BSP"
                fgCat.Cols(23).DataType = GetType(System.Double)
                fgCat.Cols(23).Format = "n"
                fgCat.Cols(24).Caption = "Comissao BO"
                fgCat.Cols(24).DataType = GetType(System.Double)
                fgCat.Cols(24).Format = "n"
                fgCat.Cols(25).Caption = "Dif. Comissao"
                fgCat.Cols(25).DataType = GetType(System.Double)
                fgCat.Cols(25).Format = "n"

                fgCat.Cols(26).Caption = "Taxas Comissao BSP"
                fgCat.Cols(26).DataType = GetType(System.Double)
                fgCat.Cols(26).Format = "n"
                fgCat.Cols(27).Caption = "Taxas Comissao BO"
                fgCat.Cols(27).DataType = GetType(System.Double)
                fgCat.Cols(27).Format = "n"
                fgCat.Cols(28).Caption = "Dif. Comissao Com."
                fgCat.Cols(28).DataType = GetType(System.Double)
                fgCat.Cols(28).Format = "n"

                ' In Portuguese, Argentina, Peru and Brasil share captions at 29 to 31. Uruguay
                ' gets exactly the same captions through its own Case arm.
                Select Case strPais
                    Case "MEXICO"
                        fgCat.Cols(29).Caption = "Gastos Anul. BSP"
                        fgCat.Cols(29).DataType = GetType(System.Double)
                        fgCat.Cols(29).Format = "n"
                    Case "COLOMBIA"
                        fgCat.Cols(29).Caption = "Retención en Fuente BSP"
                        fgCat.Cols(29).DataType = GetType(System.Double)
                        fgCat.Cols(29).Format = "n"
                    ' BRASIL is listed only in the Portuguese layout. In the Spanish and
                    ' English layouts it falls to Case Else, so these three columns get no
                    ' caption there.
                    Case "ARGENTINA", "PERU", "BRASIL"
                        ' This BSP-side caption has no BSP suffix, unlike the BO caption at 30,
                        ' which ends in BO.
                        fgCat.Cols(29).Caption = "Incentivos"
                        fgCat.Cols(29).DataType = GetType(System.Double)
                        fgCat.Cols(29).Format = "n"
                    Case "URUGUAY"
                        fgCat.Cols(29).Caption = "Incentivos"
                        fgCat.Cols(29).DataType = GetType(System.Double)
                        fgCat.Cols(29).Format = "n"
                    Case "SALVADOR", "COSTA RICA"
                        fgCat.Cols(29).Visible = False
                    Case "JAMAICA"
                        fgCat.Cols(29).Caption = "Canc. Fee BSP"
                        fgCat.Cols(29).DataType = GetType(System.Double)
                        fgCat.Cols(29).Format = "n"
                    Case Else
                        fgCat.Cols(29).DataType = GetType(System.Double)
                        fgCat.Cols(29).Format = "n"
                End Select

                Select Case strPais
                    Case "MEXICO"
                        fgCat.Cols(30).Caption = "Gastos Anul. BO"
                        fgCat.Cols(30).DataType = GetType(System.Double)
                        fgCat.Cols(30).Format = "n"
                    Case "COLOMBIA"
                        fgCat.Cols(30).Caption = "Retención en Fuente BO"
                        fgCat.Cols(30).DataType = GetType(System.Double)
                        fgCat.Cols(30).Format = "n"
                    Case "ARGENTINA", "PERU", "BRASIL"
                        fgCat.Cols(30).Caption = "Incentivos BO"
                        fgCat.Cols(30).DataType = GetType(System.Double)
                        fgCat.Cols(30).Format = "n"
                    Case "URUGUAY"
                        fgCat.Cols(30).Caption = "Incentivos BO"
                        fgCat.Cols(30).DataType = GetType(System.Double)
                        fgCat.Cols(30).Format = "n"
                    Case "COSTA RICA", "SALVADOR"
                        fgCat.Cols(30).Visible = False
                    Case "JAMAICA"
                        fgCat.Cols(30).Caption = "Canc. Fee BO"
                        fgCat.Cols(30).DataType = GetType(System.Double)
                        fgCat.Cols(30).Format = "n"
                    Case Else
                        fgCat.Cols(30).DataType = GetType(System.Double)
                        fgCat.Cols(30).Format = "n"
                End Select

                Select Case strPais
                    Case "MEXICO"
                        fgCat.Cols(31).Caption = "Dif. Gastos Anul."
                        fgCat.Cols(31).DataType = GetType(System.Double)
                        fgCat.Cols(31).Format = "n"
                    Case "COLOMBIA"
                        fgCat.Cols(31).Caption = "Dif. Retención en Fuente"
                        fgCat.Cols(31).DataType = GetType(System.Double)
                        fgCat.Cols(31).Format = "n"
                    Case "ARGENTINA", "PERU", "BRASIL"
                        fgCat.Cols(31).Caption = "Dif. Incentivos"
                        fgCat.Cols(31).DataType = GetType(System.Double)
                        fgCat.Cols(31).Format = "n"
                    Case "URUGUAY"
                        fgCat.Cols(31).Caption = "Dif. Incentivos"
                        fgCat.Cols(31).DataType = GetType(System.Double)
                        fgCat.Cols(31).Format = "n"
                    Case "SALVADOR", "COSTA RICA"
                        fgCat.Cols(31).Visible = False
                    Case "JAMAICA"
                        fgCat.Cols(31).Caption = "Dif. Canc. Fee"
                        fgCat.Cols(31).DataType = GetType(System.Double)
                        fgCat.Cols(31).Format = "n"
                    Case Else
                        fgCat.Cols(31).DataType = GetType(System.Double)
                        fgCat.Cols(31).Format = "n"
                End Select

                ' Liquido a Pagar takes the net slots 32 to 34, the same indexes as Net in English
                ' and Neto in the non-Colombia Spanish layout.
                fgCat.Cols(32).Caption = "Liquido a Pagar BSP"
                fgCat.Cols(32).DataType = GetType(System.Double)
                fgCat.Cols(32).Format = "n"
                fgCat.Cols(33).Caption = "Liquido a Pagar BO"
                fgCat.Cols(33).DataType = GetType(System.Double)
                fgCat.Cols(33).Format = "n"
                fgCat.Cols(34).Caption = "Dif. Liquido a Pagar"
                fgCat.Cols(34).DataType = GetType(System.Double)
                fgCat.Cols(34).Format = "n"
                fgCat.Cols(35).Caption = "Cartão de Credito BSP"
                fgCat.Cols(36).Caption = "Cartão de Credito BO"
                fgCat.Cols(37).Caption = "Estatus BSP"
                fgCat.Cols(38).Caption = "Estatus BO"
                fgCat.Cols(39).Caption = "DomInt BSP"
                fgCat.Cols(40).Caption = "DomInt BO"
                ' Portuguese hides 41 to 43 for every country, Colombia included, as English does.
                fgCat.Cols(41).Visible = False
                fgCat.Cols(42).Visible = False
                fgCat.Cols(43).Visible = False

                ' These four captions close the Portuguese layout at 47. With the product key the
                ' grid has two more columns, which this branch leaves without captions.
                fgCat.Cols(44).Caption = "Serie Docto."
                fgCat.Cols(45).Caption = "Documento"
                fgCat.Cols(46).Caption = "Rota"
                fgCat.Cols(47).Caption = "Observaciones"
        End Select

        ' Freezing counts positions, not captions. It keeps the two ticket numbers and the two
        ' reconciled flags in view while the user scrolls across the amount columns, so
        ' indexes 0 to 3 must keep holding them in every layout.
        fgCat.Cols.Frozen = 4

        ' Sizing runs last so it sees the final captions and visibility. Widths come from what
        ' the grid holds at this moment; rows filled in afterwards do not change them unless
        ' sizing is called again.
        fgCat.AutoSizeCols()
    End Sub

End Class

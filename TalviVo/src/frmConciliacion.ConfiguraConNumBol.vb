Partial Public Class frmConciliacion
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Lays out fgCat for reconciliation by ticket number. Each BSP value sits next to its
    ''' back-office (BO) value. The layout depends on strProductKey, strPais and intIdioma. Only
    ''' column count, captions, types and formats are set here; no rows are filled.
    ''' </summary>
    Private Sub ConfiguraConNumBol()
        ' The column count, captions and types are then rebuilt for the current country, key and
        ' language.
        fgCat.Clear()

        ' Cols.Count must be set before any Cols(i) is touched. It must also be greater than the
        ' highest index the chosen branch writes. Colombia writes up to Cols(57), so it needs 58.
        ' The default layout ends at Cols(47), so it needs 48. The product key tested here adds
        ' Cols(48) and Cols(49), so it needs 50. This key is checked first, but with Colombia it
        ' still needs 58.
        Select Case strProductKey
            ' The product key is compared as an exact, case-sensitive string. A match fixes the
            ' width from this case alone, whatever intIdioma is later, so in English or Portuguese
            ' the grid can hold more columns than those branches caption.
            Case "QAWPYCBHMKSFEUGVYA"
                ' Only the country is tested inside this case. COLOMBIA gives 58 and any other
                ' strPais gives 50, so columns 48 and 49 exist for the Agente and Póliza captions
                ' written further down.
                fgCat.Cols.Count = If(strPais = "COLOMBIA", 58, 50)
            Case Else
                ' Without the key, only the country decides the width. Colombia gets 58 in both
                ' the keyed and the unkeyed branch, so its count never depends on the key.
                Select Case strPais
                    Case "COLOMBIA"
                        ' The 58 comes from the Spanish Colombia layout. The 48 base columns plus
                        ' nine withholding columns give 57. The uncaptioned index 55 then pushes
                        ' Ruta and Observaciones one step further, to 56 and 57, so the count is
                        ' 58.
                        fgCat.Cols.Count = 58
                    Case Else
                        ' Every other country shares this count, including values that match no
                        ' country case below. The base layout's last index is 47, so 48 leaves no
                        ' spare column.
                        fgCat.Cols.Count = 48
                End Select
        End Select


        ' Cutting the row count to 2 drops any rows an earlier call left behind.
        fgCat.Rows.Count = 2
        ' Each language branch sets captions and types on the same indexes, so a value written to
        ' a given column lands in the same place whatever the language. If intIdioma matches none
        ' of the three cases, no caption or type is set at all. The grid then gets only its column
        ' count, frozen columns and auto-sized widths.
        Select Case intIdioma
            ' Spanish is the only branch that tests strProductKey, builds the Colombia withholding
            ' layout and gives Costa Rica its own captions on 26-28. Any change to column
            ' positions here has to be mirrored in the other two branches by hand.
            Case enumIdioma.Español
                'Número de boleto
                fgCat.Cols(0).Caption = "Boleto BSP"
                ' Columns 0 to 3 alternate ticket number and reconciled flag, BSP pair first and
                ' BO pair second. With the frozen count set at the end, exactly these four stay
                ' pinned.
                fgCat.Cols(1).Caption = "Conciliado BSP"
                ' A Boolean column type makes C1FlexGrid draw the reconciled flags as check boxes.
                fgCat.Cols(1).DataType = Type.GetType("System.Boolean")
                ' The ticket-number columns 0 and 2 get a caption but no DataType or Format here.
                ' Their cells take whatever values the code that fills the grid writes into them.
                fgCat.Cols(2).Caption = "Boleto BO"
                ' The BO flag is typed Boolean like column 1, so both reconciled flags draw the
                ' same way.
                fgCat.Cols(3).Caption = "Conciliado BO"
                fgCat.Cols(3).DataType = Type.GetType("System.Boolean")
                ' Columns 4 and 5 get captions only, with no type or format. The English branch
                ' captions the same pair A/L.
                fgCat.Cols(4).Caption = "L.A. BSP"
                fgCat.Cols(5).Caption = "L.A. BO"
                ' Column 6 is the first of the two date columns. DateTime typing is what lets the
                ' dd/MM/yyyy Format below act on the cell value as a date.
                fgCat.Cols(6).Caption = "Fecha Emision BSP"
                fgCat.Cols(6).DataType = Type.GetType("System.DateTime")
                fgCat.Cols(6).Format = "dd/MM/yyyy"
                ' Issue dates show day first in every language branch. Only the two date columns
                ' are made read-only here; every other column keeps the grid's own editing
                ' setting.
                fgCat.Cols(6).AllowEditing = False
                ' The BO issue date mirrors column 6 in type, format and editing setting, so the
                ' two dates look the same side by side.
                fgCat.Cols(7).Caption = "Fecha Emision BO"
                fgCat.Cols(7).DataType = Type.GetType("System.DateTime")
                fgCat.Cols(7).Format = "dd/MM/yyyy"
                fgCat.Cols(7).AllowEditing = False
                ' Column 8 is the only single column in the first block and has no BSP/BO suffix.
                ' It gets a caption but no DataType.
                fgCat.Cols(8).Caption = "Tipo Boleto"
                ' Outside Colombia the trios run 9-11 cash, 12-14 credit, 15-17 taxes, 18-20
                ' ticket amount, 23-25 commission, 26-28 commission tax, 29-31 country charge and
                ' 32-34 net. Rates 21 and 22 sit between them as a pair.
                fgCat.Cols(9).Caption = "Contado BSP"
                ' Double typing makes the grid treat these cells as numbers, which the numeric "n"
                ' format on the next line needs.
                fgCat.Cols(9).DataType = Type.GetType("System.Double")
                ' Amounts come in trios: the BSP value, the back-office value, then their
                ' difference. The "n" format shows thousands separators and two decimals in the
                ' current culture, so 1234.5 shows as 1,234.50 under en-US.
                fgCat.Cols(9).Format = "n"
                fgCat.Cols(10).Caption = "Contado BO"
                fgCat.Cols(10).DataType = Type.GetType("System.Double")
                fgCat.Cols(10).Format = "n"
                ' No formula ties 11 to 9 and 10. The grid only formats whatever difference value
                ' is written into the column.
                fgCat.Cols(11).Caption = "Dif. Contado"
                fgCat.Cols(11).DataType = Type.GetType("System.Double")
                fgCat.Cols(11).Format = "n"
                ' The credit trio 12-14 uses the same Double and "n" pairing as cash, so a stored
                ' 250 shows as 250.00 under en-US.
                fgCat.Cols(12).Caption = "Credito BSP"
                fgCat.Cols(12).DataType = Type.GetType("System.Double")
                fgCat.Cols(12).Format = "n"
                fgCat.Cols(13).Caption = "Credito BO"
                fgCat.Cols(13).DataType = Type.GetType("System.Double")
                fgCat.Cols(13).Format = "n"
                fgCat.Cols(14).Caption = "Dif. Credito"
                fgCat.Cols(14).DataType = Type.GetType("System.Double")
                fgCat.Cols(14).Format = "n"
                ' The taxes trio 15-17 follows the same pattern. Only the caption text changes
                ' from trio to trio.
                fgCat.Cols(15).Caption = "Impuestos BSP"
                fgCat.Cols(15).DataType = Type.GetType("System.Double")
                fgCat.Cols(15).Format = "n"
                fgCat.Cols(16).Caption = "Impuestos BO"
                fgCat.Cols(16).DataType = Type.GetType("System.Double")
                fgCat.Cols(16).Format = "n"
                fgCat.Cols(17).Caption = "Dif. Impuestos"
                fgCat.Cols(17).DataType = Type.GetType("System.Double")
                fgCat.Cols(17).Format = "n"
                ' The ticket amount trio is 18-20. After it the trio pattern pauses for the two
                ' rate columns.
                fgCat.Cols(18).Caption = "Monto Boleto BSP"
                fgCat.Cols(18).DataType = Type.GetType("System.Double")
                fgCat.Cols(18).Format = "n"
                fgCat.Cols(19).Caption = "Monto Boleto BO"
                fgCat.Cols(19).DataType = Type.GetType("System.Double")
                fgCat.Cols(19).Format = "n"
                fgCat.Cols(20).Caption = "Dif. Monto Boleto"
                fgCat.Cols(20).DataType = Type.GetType("System.Double")
                fgCat.Cols(20).Format = "n"
                ' Commission rates at 21 and 22 form a pair with no difference column, unlike the
                ' amount trios. The trio pattern starts again at 23.
                fgCat.Cols(21).Caption = "% Comision BSP"
                fgCat.Cols(21).DataType = Type.GetType("System.Double")
                ' The "p" format multiplies by 100 for display, so these cells must hold
                ' fractions. A stored 0.1 shows as about 10.00 %, while a stored 10 would show as
                ' about 1,000.00 %.
                fgCat.Cols(21).Format = "p"
                ' The BO rate uses the same "p" format, so both sides must be stored at the same
                ' fractional scale to show comparable percentages.
                fgCat.Cols(22).Caption = "% Comision BO"
                fgCat.Cols(22).DataType = Type.GetType("System.Double")
                fgCat.Cols(22).Format = "p"
                ' The commission amount trio 23-25 is numeric like the other amounts and sits
                ' right after the rate pair.
                fgCat.Cols(23).Caption = "Comision BSP"
                fgCat.Cols(23).DataType = Type.GetType("System.Double")
                fgCat.Cols(23).Format = "n"
                fgCat.Cols(24).Caption = "Comision BO"
                fgCat.Cols(24).DataType = Type.GetType("System.Double")
                fgCat.Cols(24).Format = "n"
                ' Column 25 closes the commission trio. The next three columns depend on the
                ' country.
                fgCat.Cols(25).Caption = "Dif. Comision"
                fgCat.Cols(25).DataType = Type.GetType("System.Double")
                fgCat.Cols(25).Format = "n"

                ' Only Costa Rica, and only in Spanish, gets ICT captions on 26-28. Every other
                ' country here, and every country in English and Portuguese, gets a commission-tax
                ' caption on these columns.
                Select Case strPais
                    ' The two cases differ only in caption text. Type and format are the same, so
                    ' values written to 26-28 display the same way for Costa Rica and for everyone
                    ' else.
                    Case "COSTA RICA"
                        fgCat.Cols(26).Caption = "ICT BSP"
                        fgCat.Cols(26).DataType = Type.GetType("System.Double")
                        fgCat.Cols(26).Format = "n"
                        fgCat.Cols(27).Caption = "ICT BO"
                        fgCat.Cols(27).DataType = Type.GetType("System.Double")
                        fgCat.Cols(27).Format = "n"
                        fgCat.Cols(28).Caption = "Dif. ICT"
                        fgCat.Cols(28).DataType = Type.GetType("System.Double")
                        fgCat.Cols(28).Format = "n"
                    Case Else
                        ' Any strPais that is not exactly COSTA RICA lands here, including other
                        ' spellings or letter case.
                        fgCat.Cols(26).Caption = "I.V.A. Comision BSP"
                        fgCat.Cols(26).DataType = Type.GetType("System.Double")
                        fgCat.Cols(26).Format = "n"
                        fgCat.Cols(27).Caption = "I.V.A. Comision BO"
                        fgCat.Cols(27).DataType = Type.GetType("System.Double")
                        fgCat.Cols(27).Format = "n"
                        fgCat.Cols(28).Caption = "Dif. I.V.A. Com."
                        fgCat.Cols(28).DataType = Type.GetType("System.Double")
                        fgCat.Cols(28).Format = "n"
                End Select

                ' Columns 29-31 hold a country-specific charge as a BSP, BO and difference trio.
                ' The three Select blocks must list the same countries so the labels of the trio
                ' stay matched. Costa Rica and Salvador hide all three columns. Any country not
                ' listed gets numeric typing but no caption. Select Case on strings honours Option
                ' Compare, which is Binary unless set otherwise, so only these exact upper-case
                ' spellings match.
                Select Case strPais
                    ' In Spanish, Mexico gets the Gastos Anul. captions. The English branch
                    ' captions the same Mexico columns Canc. Fee.
                    Case "MEXICO"
                        fgCat.Cols(29).Caption = "Gastos Anul. BSP"
                        fgCat.Cols(29).DataType = Type.GetType("System.Double")
                        fgCat.Cols(29).Format = "n"
                    ' Colombia's charge trio stays at 29-31 like every other country's. Only its
                    ' later columns shift for the withholding block.
                    Case "COLOMBIA"
                        fgCat.Cols(29).Caption = "Retención en Fuente BSP"
                        fgCat.Cols(29).DataType = Type.GetType("System.Double")
                        fgCat.Cols(29).Format = "n"
                    ' A Case with several strings matches when strPais equals any of them, so
                    ' Argentina and Peru share one caption set.
                    Case "ARGENTINA", "PERU"
                        fgCat.Cols(29).Caption = "Over BSP"
                        fgCat.Cols(29).DataType = Type.GetType("System.Double")
                        fgCat.Cols(29).Format = "n"
                    Case "URUGUAY"
                        fgCat.Cols(29).Caption = "Bonificación BSP"
                        fgCat.Cols(29).DataType = Type.GetType("System.Double")
                        fgCat.Cols(29).Format = "n"
                    Case "JAMAICA"
                        fgCat.Cols(29).Caption = "Canc. Fee BSP"
                        fgCat.Cols(29).DataType = Type.GetType("System.Double")
                        fgCat.Cols(29).Format = "n"
                    ' Hidden columns get no caption, type or format from this method. Only Visible
                    ' is changed.
                    Case "SALVADOR", "COSTA RICA"
                        ' Hiding keeps the column in the layout, so columns 30 onward do not shift
                        ' for these countries.
                        fgCat.Cols(29).Visible = False
                    ' An unlisted country, such as BRASIL in this branch, gets Double typing and
                    ' the "n" format on 29 but no caption from this method.
                    Case Else
                        fgCat.Cols(29).DataType = Type.GetType("System.Double")
                        fgCat.Cols(29).Format = "n"
                End Select

                ' This block lists the same countries as the one for 29, with only the BO captions
                ' differing. The cases are in a different order, which changes nothing because the
                ' strings are distinct and Select Case takes the first match.
                Select Case strPais
                    Case "MEXICO"
                        fgCat.Cols(30).Caption = "Gastos Anul. BO"
                        fgCat.Cols(30).DataType = Type.GetType("System.Double")
                        fgCat.Cols(30).Format = "n"
                    Case "COLOMBIA"
                        fgCat.Cols(30).Caption = "Retención en Fuente BO"
                        fgCat.Cols(30).DataType = Type.GetType("System.Double")
                        fgCat.Cols(30).Format = "n"
                    Case "ARGENTINA", "PERU"
                        fgCat.Cols(30).Caption = "Over BO"
                        fgCat.Cols(30).DataType = Type.GetType("System.Double")
                        fgCat.Cols(30).Format = "n"
                    Case "URUGUAY"
                        fgCat.Cols(30).Caption = "Bonificación BO"
                        fgCat.Cols(30).DataType = Type.GetType("System.Double")
                        fgCat.Cols(30).Format = "n"
                    ' Hiding 30 for the same two countries as 29 keeps the BO column in step with
                    ' its BSP partner.
                    Case "SALVADOR", "COSTA RICA"
                        fgCat.Cols(30).Visible = False
                    Case "JAMAICA"
                        fgCat.Cols(30).Caption = "Canc. Fee BO"
                        fgCat.Cols(30).DataType = Type.GetType("System.Double")
                        fgCat.Cols(30).Format = "n"
                    Case Else
                        fgCat.Cols(30).DataType = Type.GetType("System.Double")
                        fgCat.Cols(30).Format = "n"
                End Select

                ' The difference column closes the trio. Its country list again matches the two
                ' blocks above case for case.
                Select Case strPais
                    Case "MEXICO"
                        fgCat.Cols(31).Caption = "Dif. Gastos Anul."
                        fgCat.Cols(31).DataType = Type.GetType("System.Double")
                        fgCat.Cols(31).Format = "n"
                    Case "COLOMBIA"
                        fgCat.Cols(31).Caption = "Dif. Retención en Fuente"
                        fgCat.Cols(31).DataType = Type.GetType("System.Double")
                        fgCat.Cols(31).Format = "n"
                    Case "ARGENTINA", "PERU"
                        fgCat.Cols(31).Caption = "Dif. Over"
                        fgCat.Cols(31).DataType = Type.GetType("System.Double")
                        fgCat.Cols(31).Format = "n"
                    Case "URUGUAY"
                        fgCat.Cols(31).Caption = "Dif. Bonificación"
                        fgCat.Cols(31).DataType = Type.GetType("System.Double")
                        fgCat.Cols(31).Format = "n"
                    ' Costa Rica and Salvador lose the whole 29-31 trio, so their charge columns
                    ' never show in any language.
                    Case "COSTA RICA", "SALVADOR"
                        fgCat.Cols(31).Visible = False
                    Case "JAMAICA"
                        fgCat.Cols(31).Caption = "Dif. Canc. Fee"
                        fgCat.Cols(31).DataType = Type.GetType("System.Double")
                        fgCat.Cols(31).Format = "n"
                    Case Else
                        fgCat.Cols(31).DataType = Type.GetType("System.Double")
                        fgCat.Cols(31).Format = "n"
                End Select

                ' Colombia inserts three withholding trios (Rte I.V.A., Rte ICA, Pres. Com.) at
                ' 32-40. Every later column moves nine places right: Neto BSP goes from 32 to 41,
                ' the hidden trio from 41-43 to 50-52, and Serie Docto. from 44 to 53. Ruta and
                ' Observaciones sit at 56 and 57, and no caption is written for 55.
                If strPais = "COLOMBIA" Then
                    ' The Rte I.V.A. trio is the first of three withholding trios, at 32-34. Each
                    ' is typed and formatted like the other amount trios.
                    fgCat.Cols(32).Caption = "Rte I.V.A. BSP"
                    fgCat.Cols(32).DataType = Type.GetType("System.Double")
                    fgCat.Cols(32).Format = "n"
                    fgCat.Cols(33).Caption = "Rte I.V.A. BO"
                    fgCat.Cols(33).DataType = Type.GetType("System.Double")
                    fgCat.Cols(33).Format = "n"
                    fgCat.Cols(34).Caption = "Dif. Rte I.V.A."
                    fgCat.Cols(34).DataType = Type.GetType("System.Double")
                    fgCat.Cols(34).Format = "n"
                    ' The Rte ICA trio takes 35-37.
                    fgCat.Cols(35).Caption = "Rte ICA BSP"
                    fgCat.Cols(35).DataType = Type.GetType("System.Double")
                    fgCat.Cols(35).Format = "n"
                    fgCat.Cols(36).Caption = "Rte ICA BO"
                    fgCat.Cols(36).DataType = Type.GetType("System.Double")
                    fgCat.Cols(36).Format = "n"
                    fgCat.Cols(37).Caption = "Dif. Rte ICA"
                    fgCat.Cols(37).DataType = Type.GetType("System.Double")
                    fgCat.Cols(37).Format = "n"
                    ' The Pres. Com. trio takes 38-40. It is the last inserted trio, so the net
                    ' trio starts at 41.
                    fgCat.Cols(38).Caption = "Pres. Com. BSP"
                    fgCat.Cols(38).DataType = Type.GetType("System.Double")
                    fgCat.Cols(38).Format = "n"
                    fgCat.Cols(39).Caption = "Pres. Com. BO"
                    fgCat.Cols(39).DataType = Type.GetType("System.Double")
                    fgCat.Cols(39).Format = "n"
                    fgCat.Cols(40).Caption = "Dif. Pres. Com."
                    fgCat.Cols(40).DataType = Type.GetType("System.Double")
                    fgCat.Cols(40).Format = "n"
                    ' For Colombia the net moves from 32-34 to 41-43. Any code that reads net
                    ' values by index has to use the shifted positions for this country.
                    fgCat.Cols(41).Caption = "Neto BSP"
                    fgCat.Cols(41).DataType = Type.GetType("System.Double")
                    fgCat.Cols(41).Format = "n"
                    fgCat.Cols(42).Caption = "Neto BO"
                    fgCat.Cols(42).DataType = Type.GetType("System.Double")
                    fgCat.Cols(42).Format = "n"
                    fgCat.Cols(43).Caption = "Dif. Neto"
                    fgCat.Cols(43).DataType = Type.GetType("System.Double")
                    fgCat.Cols(43).Format = "n"
                    ' The card, status and DomInt pairs at 44-49 get captions only, with no
                    ' DataType or Format, the same as their unshifted copies at 35-40.
                    fgCat.Cols(44).Caption = "Tarjeta BSP"
                    fgCat.Cols(45).Caption = "Tarjeta BO"
                    fgCat.Cols(46).Caption = "Estatus BSP"
                    fgCat.Cols(47).Caption = "Estatus BO"
                    ' For Colombia, 48 and 49 carry the DomInt captions even when strProductKey
                    ' matches. The Agente and Póliza captions are written only in the Else branch.
                    fgCat.Cols(48).Caption = "DomInt BSP"
                    fgCat.Cols(49).Caption = "DomInt BO"
                    ' This is the same hidden trio as 41-43 in the other layout, moved nine places
                    ' right by the Colombia withholding columns.
                    fgCat.Cols(50).Visible = False
                    fgCat.Cols(51).Visible = False
                    fgCat.Cols(52).Visible = False
                    ' Columns 53-57 close the Colombia layout. Index 55 gets no caption, type or
                    ' Visible change between Documento and Ruta.
                    fgCat.Cols(53).Caption = "Serie Docto."
                    fgCat.Cols(54).Caption = "Documento"
                    fgCat.Cols(56).Caption = "Ruta"
                    fgCat.Cols(57).Caption = "Observaciones"
                Else
                    ' Outside Colombia the net trio follows the country charge trio directly, at
                    ' 32-34.
                    fgCat.Cols(32).Caption = "Neto BSP"
                    fgCat.Cols(32).DataType = Type.GetType("System.Double")
                    fgCat.Cols(32).Format = "n"
                    fgCat.Cols(33).Caption = "Neto BO"
                    fgCat.Cols(33).DataType = Type.GetType("System.Double")
                    fgCat.Cols(33).Format = "n"
                    fgCat.Cols(34).Caption = "Dif. Neto"
                    fgCat.Cols(34).DataType = Type.GetType("System.Double")
                    fgCat.Cols(34).Format = "n"
                    ' The Tarjeta, Estatus and DomInt pairs run 35-40 with captions only, so their
                    ' cells keep whatever type the filled values have.
                    fgCat.Cols(35).Caption = "Tarjeta BSP"
                    fgCat.Cols(36).Caption = "Tarjeta BO"
                    fgCat.Cols(37).Caption = "Estatus BSP"
                    fgCat.Cols(38).Caption = "Estatus BO"
                    fgCat.Cols(39).Caption = "DomInt BSP"
                    fgCat.Cols(40).Caption = "DomInt BO"
                    ' These three columns are hidden rather than removed, so Serie Docto.,
                    ' Documento, Ruta and Observaciones keep their indexes 44-47.
                    fgCat.Cols(41).Visible = False
                    fgCat.Cols(42).Visible = False
                    fgCat.Cols(43).Visible = False
                    ' Serie Docto. and Documento at 44 and 45 are untyped text captions, as in the
                    ' Colombia layout at 53 and 54.
                    fgCat.Cols(44).Caption = "Serie Docto."
                    fgCat.Cols(45).Caption = "Documento"
                    fgCat.Cols(46).Caption = "Ruta"
                    ' Column 47 is the last one in the 48-column count, which is why that count is
                    ' exactly 48.
                    fgCat.Cols(47).Caption = "Observaciones"

                    ' Only this key gets the Agente and Póliza captions at 48 and 49. The count
                    ' set above gives 50 columns exactly when this same key matches, so both tests
                    ' must keep comparing the same value.
                    If strProductKey = "QAWPYCBHMKSFEUGVYA" Then
                        ' This line runs only when the key matched and strPais is not Colombia,
                        ' which is exactly when the count is 50. Cols(48) and Cols(49) therefore
                        ' always exist here.
                        fgCat.Cols(48).Caption = "Agente"
                        fgCat.Cols(49).Caption = "Póliza"
                    End If
                End If

            ' This branch captions columns only up to 47 for every country and does not test the
            ' product key. The Colombia withholding trios and the Agente/Póliza captions are set
            ' only in the Spanish branch. Colombia's 29-31 labels stay in Spanish here.
            Case enumIdioma.Inglés
                'número de boleto
                fgCat.Cols(0).Caption = "Document Number BSP"
                fgCat.Cols(1).Caption = "Conciliated BSP"
                fgCat.Cols(1).DataType = Type.GetType("System.Boolean")
                fgCat.Cols(2).Caption = "Document Number BO"
                fgCat.Cols(3).Caption = "Conciliated BO"
                fgCat.Cols(3).DataType = Type.GetType("System.Boolean")
                ' Columns 4 and 5 are captioned A/L here and L.A. in Spanish and Portuguese, with
                ' no type in any branch.
                fgCat.Cols(4).Caption = "A/L BSP"
                fgCat.Cols(5).Caption = "A/L BO"
                fgCat.Cols(6).Caption = "Issue Date BSP"
                fgCat.Cols(6).DataType = Type.GetType("System.DateTime")
                fgCat.Cols(6).Format = "dd/MM/yyyy"
                fgCat.Cols(6).AllowEditing = False
                fgCat.Cols(7).Caption = "Issue Date BO"
                fgCat.Cols(7).DataType = Type.GetType("System.DateTime")
                fgCat.Cols(7).Format = "dd/MM/yyyy"
                fgCat.Cols(7).AllowEditing = False
                fgCat.Cols(8).Caption = "Ticket Type"
                fgCat.Cols(9).Caption = "Cash BSP"
                fgCat.Cols(9).DataType = Type.GetType("System.Double")
                fgCat.Cols(9).Format = "n"
                fgCat.Cols(10).Caption = "Cash BO"
                fgCat.Cols(10).DataType = Type.GetType("System.Double")
                fgCat.Cols(10).Format = "n"
                fgCat.Cols(11).Caption = "Diff. Cash"
                fgCat.Cols(11).DataType = Type.GetType("System.Double")
                fgCat.Cols(11).Format = "n"
                fgCat.Cols(12).Caption = "Credit BSP"
                fgCat.Cols(12).DataType = Type.GetType("System.Double")
                fgCat.Cols(12).Format = "n"
                fgCat.Cols(13).Caption = "Credit BO"
                fgCat.Cols(13).DataType = Type.GetType("System.Double")
                fgCat.Cols(13).Format = "n"
                fgCat.Cols(14).Caption = "Diff. Credit"
                fgCat.Cols(14).DataType = Type.GetType("System.Double")
                fgCat.Cols(14).Format = "n"
                fgCat.Cols(15).Caption = "Taxes BSP"
                fgCat.Cols(15).DataType = Type.GetType("System.Double")
                fgCat.Cols(15).Format = "n"
                fgCat.Cols(16).Caption = "Taxes BO"
                fgCat.Cols(16).DataType = Type.GetType("System.Double")
                fgCat.Cols(16).Format = "n"
                fgCat.Cols(17).Caption = "Diff. Taxes"
                fgCat.Cols(17).DataType = Type.GetType("System.Double")
                fgCat.Cols(17).Format = "n"
                fgCat.Cols(18).Caption = "Ticket Amount BSP"
                fgCat.Cols(18).DataType = Type.GetType("System.Double")
                fgCat.Cols(18).Format = "n"
                fgCat.Cols(19).Caption = "Ticket Amount BO"
                fgCat.Cols(19).DataType = Type.GetType("System.Double")
                fgCat.Cols(19).Format = "n"
                fgCat.Cols(20).Caption = "Diff. Ticket Amount"
                fgCat.Cols(20).DataType = Type.GetType("System.Double")
                fgCat.Cols(20).Format = "n"
                ' The rate columns keep the "p" format, so the same fraction rule applies as in
                ' Spanish: a stored 0.07 shows as about 7.00 %.
                fgCat.Cols(21).Caption = "Comm. Rate BSP"
                fgCat.Cols(21).DataType = Type.GetType("System.Double")
                fgCat.Cols(21).Format = "p"
                fgCat.Cols(22).Caption = "Comm. Rate BO"
                fgCat.Cols(22).DataType = Type.GetType("System.Double")
                fgCat.Cols(22).Format = "p"
                fgCat.Cols(23).Caption = "Commission BSP"
                fgCat.Cols(23).DataType = Type.GetType("System.Double")
                fgCat.Cols(23).Format = "n"
                fgCat.Cols(24).Caption = "Commission BO"
                fgCat.Cols(24).DataType = Type.GetType("System.Double")
                fgCat.Cols(24).Format = "n"
                fgCat.Cols(25).Caption = "Diff. Commission"
                fgCat.Cols(25).DataType = Type.GetType("System.Double")
                fgCat.Cols(25).Format = "n"
                ' There is no Costa Rica case here. Every country, Costa Rica included, gets the
                ' Comm. Taxes captions on 26-28.
                fgCat.Cols(26).Caption = "Comm. Taxes BSP"
                fgCat.Cols(26).DataType = Type.GetType("System.Double")
                fgCat.Cols(26).Format = "n"
                fgCat.Cols(27).Caption = "Comm. Taxes BO"
                fgCat.Cols(27).DataType = Type.GetType("System.Double")
                fgCat.Cols(27).Format = "n"
                fgCat.Cols(28).Caption = "Diff. Comm. Taxes"
                fgCat.Cols(28).DataType = Type.GetType("System.Double")
                fgCat.Cols(28).Format = "n"
                ' In English, Mexico is captioned Canc. Fee like Jamaica. Colombia, Argentina,
                ' Peru and Uruguay keep their Spanish caption text.
                Select Case strPais
                    Case "MEXICO"
                        fgCat.Cols(29).Caption = "Canc. Fee BSP"
                        fgCat.Cols(29).DataType = Type.GetType("System.Double")
                        fgCat.Cols(29).Format = "n"
                    Case "COLOMBIA"
                        fgCat.Cols(29).Caption = "Retención en Fuente BSP"
                        fgCat.Cols(29).DataType = Type.GetType("System.Double")
                        fgCat.Cols(29).Format = "n"
                    Case "ARGENTINA", "PERU"
                        fgCat.Cols(29).Caption = "Over BSP"
                        fgCat.Cols(29).DataType = Type.GetType("System.Double")
                        fgCat.Cols(29).Format = "n"
                    Case "URUGUAY"
                        fgCat.Cols(29).Caption = "Bonificación BSP"
                        fgCat.Cols(29).DataType = Type.GetType("System.Double")
                        fgCat.Cols(29).Format = "n"
                    ' The same two countries are hidden in all three branches, so their 29-31 stay
                    ' out of view whatever intIdioma is.
                    Case "COSTA RICA", "SALVADOR"
                        fgCat.Cols(29).Visible = False
                    Case "JAMAICA"
                        fgCat.Cols(29).Caption = "Canc. Fee BSP"
                        fgCat.Cols(29).DataType = Type.GetType("System.Double")
                        fgCat.Cols(29).Format = "n"
                    Case Else
                        fgCat.Cols(29).DataType = Type.GetType("System.Double")
                        fgCat.Cols(29).Format = "n"
                End Select

                ' This BO block keeps the same country list as 29, so each visible trio gets
                ' matching captions.
                Select Case strPais
                    Case "MEXICO"
                        fgCat.Cols(30).Caption = "Canc. Fee BO"
                        fgCat.Cols(30).DataType = Type.GetType("System.Double")
                        fgCat.Cols(30).Format = "n"
                    Case "COLOMBIA"
                        fgCat.Cols(30).Caption = "Retención en Fuente BO"
                        fgCat.Cols(30).DataType = Type.GetType("System.Double")
                        fgCat.Cols(30).Format = "n"
                    Case "ARGENTINA", "PERU"
                        fgCat.Cols(30).Caption = "Over BO"
                        fgCat.Cols(30).DataType = Type.GetType("System.Double")
                        fgCat.Cols(30).Format = "n"
                    Case "URUGUAY"
                        fgCat.Cols(30).Caption = "Bonificación BO"
                        fgCat.Cols(30).DataType = Type.GetType("System.Double")
                        fgCat.Cols(30).Format = "n"
                    Case "SALVADOR", "COSTA RICA"
                        fgCat.Cols(30).Visible = False
                    Case "JAMAICA"
                        fgCat.Cols(30).Caption = "Canc. Fee BO"
                        fgCat.Cols(30).DataType = Type.GetType("System.Double")
                        fgCat.Cols(30).Format = "n"
                    Case Else
                        fgCat.Cols(30).DataType = Type.GetType("System.Double")
                        fgCat.Cols(30).Format = "n"
                End Select

                ' The difference captions for 31 follow the same country grouping as 29 and 30.
                Select Case strPais
                    Case "MEXICO"
                        fgCat.Cols(31).Caption = "DIff. Canc. Fee"
                        fgCat.Cols(31).DataType = Type.GetType("System.Double")
                        fgCat.Cols(31).Format = "n"
                    Case "COLOMBIA"
                        fgCat.Cols(31).Caption = "Diff. Retención en Fuente"
                        fgCat.Cols(31).DataType = Type.GetType("System.Double")
                        fgCat.Cols(31).Format = "n"
                    Case "ARGENTINA", "PERU"
                        fgCat.Cols(31).Caption = "Diff. Over"
                        fgCat.Cols(31).DataType = Type.GetType("System.Double")
                        fgCat.Cols(31).Format = "n"
                    Case "URUGUAY"
                        fgCat.Cols(31).Caption = "Diff. Bonificación"
                        fgCat.Cols(31).DataType = Type.GetType("System.Double")
                        fgCat.Cols(31).Format = "n"
                    Case "SALVADOR", "COSTA RICA"
                        fgCat.Cols(31).Visible = False
                    Case "JAMAICA"
                        fgCat.Cols(31).Caption = "Diff. Canc. Fee"
                        fgCat.Cols(31).DataType = Type.GetType("System.Double")
                        fgCat.Cols(31).Format = "n"
                    Case Else
                        fgCat.Cols(31).DataType = Type.GetType("System.Double")
                        fgCat.Cols(31).Format = "n"
                End Select
                ' There is no Colombia test in this branch, so the net trio sits at 32-34 for
                ' every country, including Colombia's 58-column grid.
                fgCat.Cols(32).Caption = "Net BSP"
                fgCat.Cols(32).DataType = Type.GetType("System.Double")
                fgCat.Cols(32).Format = "n"
                fgCat.Cols(33).Caption = "Net BO"
                fgCat.Cols(33).DataType = Type.GetType("System.Double")
                fgCat.Cols(33).Format = "n"
                fgCat.Cols(34).Caption = "Diff. Net"
                fgCat.Cols(34).DataType = Type.GetType("System.Double")
                fgCat.Cols(34).Format = "n"
                ' The card pair at 35 and 36 gets captions only, as in Spanish.
                fgCat.Cols(35).Caption = "Credit Card Number BSP"
                fgCat.Cols(36).Caption = "Credit Card Number BO"
                fgCat.Cols(37).Caption = "Status BSP"
                fgCat.Cols(38).Caption = "Status BO"
                fgCat.Cols(39).Caption = "D/I BSP"
                fgCat.Cols(40).Caption = "D/I BO"
                ' Columns 41-43 are hidden here too, so Colombia's English grid shows them hidden
                ' at the same positions the Spanish branch uses for its net trio.
                fgCat.Cols(41).Visible = False
                fgCat.Cols(42).Visible = False
                fgCat.Cols(43).Visible = False
                ' Columns 44 and 45 are captioned as the BO invoice series and number, the same
                ' positions that carry Serie Docto. and Documento in Spanish.
                fgCat.Cols(44).Caption = "BO Invoice Series"
                fgCat.Cols(45).Caption = "BO Invoice Number"
                fgCat.Cols(46).Caption = "Rout"
                ' Column 47 is the last captioned column. With a count of 50 or 58, columns 48
                ' onward get no caption, type or Visible change from this branch.
                fgCat.Cols(47).Caption = "Remarks"

            ' BRASIL is matched only in this branch, where it shares the Incentivos captions with
            ' Argentina, Peru and Uruguay. As in English, captions stop at column 47 and the
            ' product key is not tested.
            Case enumIdioma.Portugués
                'número de boleto
                fgCat.Cols(0).Caption = "Numero Documento BSP"
                fgCat.Cols(1).Caption = "Conciliado BSP"
                fgCat.Cols(1).DataType = Type.GetType("System.Boolean")
                fgCat.Cols(2).Caption = "Numero Documento BO"
                fgCat.Cols(3).Caption = "Conciliado BO"
                fgCat.Cols(3).DataType = Type.GetType("System.Boolean")
                fgCat.Cols(4).Caption = "L.A. BSP"
                fgCat.Cols(5).Caption = "L.A. BO"
                fgCat.Cols(6).Caption = "Data de Emissao BSP"
                fgCat.Cols(6).DataType = Type.GetType("System.DateTime")
                fgCat.Cols(6).Format = "dd/MM/yyyy"
                fgCat.Cols(6).AllowEditing = False
                fgCat.Cols(7).Caption = "Data de Emissao BO"
                fgCat.Cols(7).DataType = Type.GetType("System.DateTime")
                fgCat.Cols(7).Format = "dd/MM/yyyy"
                fgCat.Cols(7).AllowEditing = False
                fgCat.Cols(8).Caption = "Tipo Documento"
                fgCat.Cols(9).Caption = "A Vista BSP"
                fgCat.Cols(9).DataType = Type.GetType("System.Double")
                fgCat.Cols(9).Format = "n"
                fgCat.Cols(10).Caption = "A Vista BO"
                fgCat.Cols(10).DataType = Type.GetType("System.Double")
                fgCat.Cols(10).Format = "n"
                fgCat.Cols(11).Caption = "Dif. A Vista"
                fgCat.Cols(11).DataType = Type.GetType("System.Double")
                fgCat.Cols(11).Format = "n"
                fgCat.Cols(12).Caption = "A Credito BSP"
                fgCat.Cols(12).DataType = Type.GetType("System.Double")
                fgCat.Cols(12).Format = "n"
                fgCat.Cols(13).Caption = "A Credito BO"
                fgCat.Cols(13).DataType = Type.GetType("System.Double")
                fgCat.Cols(13).Format = "n"
                fgCat.Cols(14).Caption = "Dif. A Credito"
                fgCat.Cols(14).DataType = Type.GetType("System.Double")
                fgCat.Cols(14).Format = "n"
                ' Here 15-17 are captioned Taxas and 26-28 Taxas Comissao, so the word repeats
                ' across the two trios with different meanings by position.
                fgCat.Cols(15).Caption = "Taxas BSP"
                fgCat.Cols(15).DataType = Type.GetType("System.Double")
                fgCat.Cols(15).Format = "n"
                fgCat.Cols(16).Caption = "Taxas BO"
                fgCat.Cols(16).DataType = Type.GetType("System.Double")
                fgCat.Cols(16).Format = "n"
                fgCat.Cols(17).Caption = "Dif. Taxas"
                fgCat.Cols(17).DataType = Type.GetType("System.Double")
                fgCat.Cols(17).Format = "n"
                fgCat.Cols(18).Caption = "Monto Documento BSP"
                fgCat.Cols(18).DataType = Type.GetType("System.Double")
                fgCat.Cols(18).Format = "n"
                fgCat.Cols(19).Caption = "Monto Documento BO"
                fgCat.Cols(19).DataType = Type.GetType("System.Double")
                fgCat.Cols(19).Format = "n"
                fgCat.Cols(20).Caption = "Dif. Monto Documento"
                fgCat.Cols(20).DataType = Type.GetType("System.Double")
                fgCat.Cols(20).Format = "n"
                ' The rate columns again use "p", so the stored values must be fractions here as
                ' well.
                fgCat.Cols(21).Caption = "% Comissao BSP"
                fgCat.Cols(21).DataType = Type.GetType("System.Double")
                fgCat.Cols(21).Format = "p"
                fgCat.Cols(22).Caption = "% Comissao BO"
                fgCat.Cols(22).DataType = Type.GetType("System.Double")
                fgCat.Cols(22).Format = "p"
                fgCat.Cols(23).Caption = "Comissao BSP"
                fgCat.Cols(23).DataType = Type.GetType("System.Double")
                fgCat.Cols(23).Format = "n"
                fgCat.Cols(24).Caption = "Comissao BO"
                fgCat.Cols(24).DataType = Type.GetType("System.Double")
                fgCat.Cols(24).Format = "n"
                fgCat.Cols(25).Caption = "Dif. Comissao"
                fgCat.Cols(25).DataType = Type.GetType("System.Double")
                fgCat.Cols(25).Format = "n"
                ' As in English there is no Costa Rica case for 26-28, so every country gets these
                ' captions.
                fgCat.Cols(26).Caption = "Taxas Comissao BSP"
                fgCat.Cols(26).DataType = Type.GetType("System.Double")
                fgCat.Cols(26).Format = "n"
                fgCat.Cols(27).Caption = "Taxas Comissao BO"
                fgCat.Cols(27).DataType = Type.GetType("System.Double")
                fgCat.Cols(27).Format = "n"
                fgCat.Cols(28).Caption = "Dif. Comissao Com."
                fgCat.Cols(28).DataType = Type.GetType("System.Double")
                fgCat.Cols(28).Format = "n"
                Select Case strPais
                    Case "MEXICO"
                        fgCat.Cols(29).Caption = "Gastos Anul. BSP"
                        fgCat.Cols(29).DataType = Type.GetType("System.Double")
                        fgCat.Cols(29).Format = "n"
                    Case "COLOMBIA"
                        fgCat.Cols(29).Caption = "Retención en Fuente BSP"
                        fgCat.Cols(29).DataType = Type.GetType("System.Double")
                        fgCat.Cols(29).Format = "n"
                    ' BRASIL joins Argentina and Peru. Uruguay is a separate case with the same
                    ' captions, so changing one group's text leaves the other unchanged.
                    Case "ARGENTINA", "PERU", "BRASIL"
                        fgCat.Cols(29).Caption = "Incentivos"
                        fgCat.Cols(29).DataType = Type.GetType("System.Double")
                        fgCat.Cols(29).Format = "n"
                    Case "URUGUAY"
                        fgCat.Cols(29).Caption = "Incentivos"
                        fgCat.Cols(29).DataType = Type.GetType("System.Double")
                        fgCat.Cols(29).Format = "n"
                    Case "JAMAICA"
                        fgCat.Cols(29).Caption = "Canc. Fee BSP"
                        fgCat.Cols(29).DataType = Type.GetType("System.Double")
                        fgCat.Cols(29).Format = "n"
                    ' Hiding again keeps columns 30 onward at fixed indexes for these two
                    ' countries.
                    Case "SALVADOR", "COSTA RICA"
                        fgCat.Cols(29).Visible = False
                    Case Else
                        fgCat.Cols(29).DataType = Type.GetType("System.Double")
                        fgCat.Cols(29).Format = "n"
                End Select

                ' The BO block for 30 uses the same grouping as 29, BRASIL included.
                Select Case strPais
                    Case "MEXICO"
                        fgCat.Cols(30).Caption = "Gastos Anul. BO"
                        fgCat.Cols(30).DataType = Type.GetType("System.Double")
                        fgCat.Cols(30).Format = "n"
                    Case "COLOMBIA"
                        fgCat.Cols(30).Caption = "Retención en Fuente BO"
                        fgCat.Cols(30).DataType = Type.GetType("System.Double")
                        fgCat.Cols(30).Format = "n"
                    Case "ARGENTINA", "PERU", "BRASIL"
                        fgCat.Cols(30).Caption = "Incentivos BO"
                        fgCat.Cols(30).DataType = Type.GetType("System.Double")
                        fgCat.Cols(30).Format = "n"
                    Case "URUGUAY"
                        fgCat.Cols(30).Caption = "Incentivos BO"
                        fgCat.Cols(30).DataType = Type.GetType("System.Double")
                        fgCat.Cols(30).Format = "n"
                    Case "SALVADOR", "COSTA RICA"
                        fgCat.Cols(30).Visible = False
                    Case "JAMAICA"
                        fgCat.Cols(30).Caption = "Canc. Fee BO"
                        fgCat.Cols(30).DataType = Type.GetType("System.Double")
                        fgCat.Cols(30).Format = "n"
                    Case Else
                        fgCat.Cols(30).DataType = Type.GetType("System.Double")
                        fgCat.Cols(30).Format = "n"
                End Select

                ' The difference column for 31 follows the same grouping, BRASIL included, so each
                ' Incentivos trio is fully captioned.
                Select Case strPais
                    Case "MEXICO"
                        fgCat.Cols(31).Caption = "Dif. Gastos Anul."
                        fgCat.Cols(31).DataType = Type.GetType("System.Double")
                        fgCat.Cols(31).Format = "n"
                    Case "COLOMBIA"
                        fgCat.Cols(31).Caption = "Dif. Retención en Fuente"
                        fgCat.Cols(31).DataType = Type.GetType("System.Double")
                        fgCat.Cols(31).Format = "n"
                    Case "ARGENTINA", "PERU", "BRASIL"
                        fgCat.Cols(31).Caption = "Dif. Incentivos"
                        fgCat.Cols(31).DataType = Type.GetType("System.Double")
                        fgCat.Cols(31).Format = "n"
                    Case "URUGUAY"
                        fgCat.Cols(31).Caption = "Dif. Incentivos"
                        fgCat.Cols(31).DataType = Type.GetType("System.Double")
                        fgCat.Cols(31).Format = "n"
                    Case "COSTA RICA", "SALVADOR"
                        fgCat.Cols(31).Visible = False
                    Case "JAMAICA"
                        fgCat.Cols(31).Caption = "Dif. Canc. Fee"
                        fgCat.Cols(31).DataType = Type.GetType("System.Double")
                        fgCat.Cols(31).Format = "n"
                    Case Else
                        fgCat.Cols(31).DataType = Type.GetType("System.Double")
                        fgCat.Cols(31).Format = "n"
                End Select
                ' The net trio stays at 32-34 for every country here as well, Colombia included.
                fgCat.Cols(32).Caption = "Liquido a Pagar BSP"
                fgCat.Cols(32).DataType = Type.GetType("System.Double")
                fgCat.Cols(32).Format = "n"
                fgCat.Cols(33).Caption = "Liquido a Pagar BO"
                fgCat.Cols(33).DataType = Type.GetType("System.Double")
                fgCat.Cols(33).Format = "n"
                fgCat.Cols(34).Caption = "Dif. Liquido a Pagar"
                fgCat.Cols(34).DataType = Type.GetType("System.Double")
                fgCat.Cols(34).Format = "n"
                ' The card, status and DomInt pairs at 35-40 get captions only, as in the other
                ' branches.
                fgCat.Cols(35).Caption = "Cartão de Credito BSP"
                fgCat.Cols(36).Caption = "Cartão de Credito BO"
                fgCat.Cols(37).Caption = "Estatus BSP"
                fgCat.Cols(38).Caption = "Estatus BO"
                fgCat.Cols(39).Caption = "DomInt BSP"
                fgCat.Cols(40).Caption = "DomInt BO"
                ' Hiding 41-43 keeps Serie Docto. through Observaciones at 44-47.
                fgCat.Cols(41).Visible = False
                fgCat.Cols(42).Visible = False
                fgCat.Cols(43).Visible = False
                fgCat.Cols(44).Caption = "Serie Docto."
                fgCat.Cols(45).Caption = "Documento"
                fgCat.Cols(46).Caption = "Rota"
                ' Column 47 is the last one this branch captions. Extra columns from the larger
                ' counts stay uncaptioned here as in English.
                fgCat.Cols(47).Caption = "Observaciones"
        End Select

        ' Frozen columns stay in view during horizontal scrolling. This keeps the ticket numbers
        ' and reconciled flags next to whichever amounts are on screen.
        fgCat.Cols.Frozen = 4
        ' This runs after every caption is written so the widths fit the final header text.
        fgCat.AutoSizeCols()

    End Sub

End Class

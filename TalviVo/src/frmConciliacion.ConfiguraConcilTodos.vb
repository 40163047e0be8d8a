Partial Public Class frmConciliacion
    Inherits System.Windows.Forms.Form

#Region " Configuracion del Grid "

    ''' <summary>
    ''' Builds the reconciliation grid layout. Each compared amount gets three adjacent columns: a
    ''' BSP value, a BO value and a difference. Captions follow the language in intIdioma, and the
    ''' country-specific columns follow strPais.
    ''' </summary>
    Private Sub ConfiguraConcilTodos()

        ' Clearing comes before the new column and row counts are set, so the counts, captions,
        ' types and formats below are applied to the grid after it is cleared rather than merged
        ' into content left by an earlier call. Every later step addresses columns by index, so
        ' the count chosen next must cover the highest index that the chosen language and country
        ' branch will touch.
        fgCat.Clear()

        ' The product key is tested before the country, but Colombia keeps its wider count under
        ' the key as well. The count must exceed the highest index written below: 57 in the Spanish
        ' Colombia layout, 49 when the key adds Agente and Póliza, and 47 otherwise, ending at
        ' Observaciones or Remarks.
        Select Case strProductKey
            Case "QAWPYCBHMKSFEUGVYA"
                ' With the key, COLOMBIA gets 58 columns (indexes 0 to 57) and every other country
                ' gets 50 (0 to 49). The count depends only on the key and the country, never on
                ' intIdioma. With the key and intIdioma set to 2, for example, columns 48 and 49
                ' are still created, yet only the Spanish non-Colombia branch captions them, so
                ' the English and Portuguese layouts leave them without caption.
                fgCat.Cols.Count = If(strPais = "COLOMBIA", 58, 50)
            Case Else
                Select Case strPais
                    Case "COLOMBIA"
                        ' Without the key, COLOMBIA also gets 58, so for that country the key
                        ' never changes the count. Only the Spanish branch below writes past index
                        ' 47 for COLOMBIA.
                        fgCat.Cols.Count = 58
                    Case Else
                        ' Any strPais value other than COLOMBIA lands here, including countries
                        ' named nowhere below. Each of them gets this width and, in the country
                        ' blocks for 29 to 31, the Case Else settings.
                        fgCat.Cols.Count = 48
                End Select
        End Select

        ' Setting the count to two drops any rows left from a previous layout before captions and
        ' types are applied.
        fgCat.Rows.Count = 2

        ' intIdioma picks the caption language: 1 gives Spanish, 2 English and 3 Portuguese. Any
        ' other value leaves every column without caption, type or format, but the count, freeze
        ' and auto-size still apply.
        Select Case intIdioma
            ' The Spanish layout varies on more than the country. strIata switches several
            ' BSP-side captions to Consolid, COSTA RICA changes 26 to 28, COLOMBIA rebuilds
            ' everything from 32 on, and strProductKey adds captions at 48 and 49. Outside the
            ' COLOMBIA branch, the English and Portuguese branches set the same indexes 0 to 47,
            ' so a change to one column here usually has a counterpart at the same index in those
            ' two blocks.
            Case 1
                ' strIata is compared together with its single quotes, so it must hold the quoted
                ' form; an unquoted code never matches and the BSP captions are used. Only this
                ' Spanish layout switches captions to Consolid; the English and Portuguese layouts
                ' always say BSP.
                If strIata = "'8651530'" Then
                    ' The quoted-code test is written out again at each column it affects rather
                    ' than stored once. Changing the code or the Consolid wording therefore means
                    ' editing every occurrence, and a missed one leaves the header row mixing
                    ' Consolid and BSP captions.
                    fgCat.Cols(0).Caption = "Boleto Consolid"
                Else
                    fgCat.Cols(0).Caption = "Boleto BSP"
                End If
                If strIata = "'8651530'" Then
                    ' Column 1 uses the same test as column 0, so the BSP ticket number and its
                    ' reconciled flag always carry the same source word.
                    fgCat.Cols(1).Caption = "Conciliado Consolid"
                Else
                    fgCat.Cols(1).Caption = "Conciliado BSP"
                End If
                ' The grid draws a Boolean column as a check box, which is how the reconciled flag
                ' of each side appears.
                fgCat.Cols(1).DataType = GetType(System.Boolean)
                ' BO-side and difference captions never change with strIata, and neither do the
                ' airline captions at 4 and 5. Only the BSP-side captions wrapped in an If test
                ' switch to Consolid.
                fgCat.Cols(2).Caption = "Boleto BO"
                fgCat.Cols(3).Caption = "Conciliado BO"
                fgCat.Cols(3).DataType = GetType(System.Boolean)
                ' The airline pair gets captions only. Like the ticket-number columns 0 and 2,
                ' these cells keep the grid's default type and format.
                fgCat.Cols(4).Caption = "L.A. BSP"
                fgCat.Cols(5).Caption = "L.A. BO"
                If strIata = "'8651530'" Then
                    fgCat.Cols(6).Caption = "Fecha Emision Consolid"
                Else
                    fgCat.Cols(6).Caption = "Fecha Emision BSP"
                End If
                fgCat.Cols(6).DataType = GetType(System.DateTime)
                ' The date pattern is fixed rather than taken from the culture, so the day comes
                ' first in every language layout.
                fgCat.Cols(6).Format = "dd/MM/yyyy"
                ' Only the two issue-date columns are locked here. Every other column keeps
                ' whatever editing the grid itself allows, including the two Boolean columns.
                fgCat.Cols(6).AllowEditing = False
                ' The BO issue date repeats every setting of the BSP date at 6, so the two dates
                ' of a row display and lock alike. Changing the type, pattern or editing of one
                ' without the other breaks that match.
                fgCat.Cols(7).Caption = "Fecha Emision BO"
                fgCat.Cols(7).DataType = GetType(System.DateTime)
                fgCat.Cols(7).Format = "dd/MM/yyyy"
                fgCat.Cols(7).AllowEditing = False
                ' Ticket type, card, status and DomInt columns get no DataType here, so they keep
                ' the grid's default type and no number format.
                fgCat.Cols(8).Caption = "Tipo Boleto"
                If strIata = "'8651530'" Then
                    fgCat.Cols(9).Caption = "Contado Consolid"
                Else
                    fgCat.Cols(9).Caption = "Contado BSP"
                End If
                ' From here on, each amount column in this layout gets the same pair of settings,
                ' Double type and "n" format. The commission rate pair at 21 and 22 is the only
                ' one that uses "p", and the SALVADOR and COSTA RICA columns at 29 to 31 are
                ' hidden without a type.
                fgCat.Cols(9).DataType = GetType(System.Double)
                ' Format "n" is the standard number format, with group separators and two decimals
                ' taken from the current culture. Under an English culture 1234.5 shows as
                ' 1,234.50, so separators differ between machines.
                fgCat.Cols(9).Format = "n"
                fgCat.Cols(10).Caption = "Contado BO"
                fgCat.Cols(10).DataType = GetType(System.Double)
                fgCat.Cols(10).Format = "n"
                ' This method writes no value or formula into a Dif. column; it only formats it
                ' like its neighbours. Whatever fills the rows must store the difference itself.
                ' With a BSP cash of 100.00 beside a BO cash of 95.50, for example, a gap of 4.50
                ' appears in column 11 only if that number is written there.
                fgCat.Cols(11).Caption = "Dif. Contado"
                fgCat.Cols(11).DataType = GetType(System.Double)
                fgCat.Cols(11).Format = "n"
                If strIata = "'8651530'" Then
                    fgCat.Cols(12).Caption = "Credito Consolid"
                Else
                    fgCat.Cols(12).Caption = "Credito BSP"
                End If
                fgCat.Cols(12).DataType = GetType(System.Double)
                fgCat.Cols(12).Format = "n"
                ' Cash at 9 to 11, credit at 12 to 14, taxes at 15 to 17 and ticket amount at 18
                ' to 20 are consecutive triples. The commission rate at 21 and 22 is a pair with
                ' no difference column, which places the following triples at 23 to 25, 26 to 28
                ' and 29 to 31. A new compared amount cannot be slotted in without moving every
                ' later index.
                fgCat.Cols(13).Caption = "Credito BO"
                fgCat.Cols(13).DataType = GetType(System.Double)
                fgCat.Cols(13).Format = "n"
                fgCat.Cols(14).Caption = "Dif. Credito"
                fgCat.Cols(14).DataType = GetType(System.Double)
                fgCat.Cols(14).Format = "n"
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
                ' Format "p" multiplies by 100 for display. A stored 0.1 shows as 10 percent and a
                ' stored 10 as 1000 percent, so both commission rate columns must hold the rate as
                ' a fraction.
                fgCat.Cols(21).Format = "p"
                ' The rate pair has no Dif. column of its own, unlike the amounts around it, so
                ' the commission triple starts at 23, directly after this BO rate.
                fgCat.Cols(22).Caption = "% Comision BO"
                fgCat.Cols(22).DataType = GetType(System.Double)
                fgCat.Cols(22).Format = "p"
                If strIata = "'8651530'" Then
                    fgCat.Cols(23).Caption = "Comision Consolid"
                Else
                    fgCat.Cols(23).Caption = "Comision BSP"
                End If

                fgCat.Cols(23).DataType = GetType(System.Double)
                fgCat.Cols(23).Format = "n"
                fgCat.Cols(24).Caption = "Comision BO"
                fgCat.Cols(24).DataType = GetType(System.Double)
                fgCat.Cols(24).Format = "n"
                fgCat.Cols(25).Caption = "Dif. Comision"
                fgCat.Cols(25).DataType = GetType(System.Double)
                fgCat.Cols(25).Format = "n"
                ' In Spanish, Costa Rica shows ICT in 26 to 28 instead of I.V.A. Comision. The
                ' English and Portuguese layouts keep their commission-tax captions for every
                ' country.
                If strPais = "COSTA RICA" Then
                    ' Both branches give 26 to 28 the same Double type and "n" format, so only the
                    ' captions differ. The ICT captions never switch with strIata, while the
                    ' I.V.A. branch does switch its BSP caption. COSTA RICA also hides 29 to 31
                    ' below, so its visible layout runs from Dif. ICT at 28 straight to the net
                    ' columns at 32.
                    fgCat.Cols(26).Caption = "ICT BSP"
                    fgCat.Cols(26).DataType = GetType(System.Double)
                    fgCat.Cols(26).Format = "n"
                    fgCat.Cols(27).Caption = "ICT BO"
                    fgCat.Cols(27).DataType = GetType(System.Double)
                    fgCat.Cols(27).Format = "n"
                    fgCat.Cols(28).Caption = "Dif. ICT"
                    fgCat.Cols(28).DataType = GetType(System.Double)
                    fgCat.Cols(28).Format = "n"
                Else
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

                ' Columns 29 to 31 carry one country-specific amount as a BSP, BO and difference
                ' triple. A country not listed in any case gets the numeric type and format but no
                ' caption.
                Select Case strPais
                    Case "MEXICO"
                        ' Only the Mexico caption switches to Consolid in this block; the other
                        ' countries' captions say BSP whatever strIata holds.
                        If strIata = "'8651530'" Then
                            fgCat.Cols(29).Caption = "Gastos Anul. Consolid"
                        Else
                            fgCat.Cols(29).Caption = "Gastos Anul. BSP"
                        End If
                        fgCat.Cols(29).DataType = GetType(System.Double)
                        fgCat.Cols(29).Format = "n"
                    ' COLOMBIA's 29 to 31 are filled here in the same way as for the other listed
                    ' countries. Its three extra triples start only at 32, in the block further
                    ' down.
                    Case "COLOMBIA"
                        fgCat.Cols(29).Caption = "Retención en Fuente BSP"
                        fgCat.Cols(29).DataType = GetType(System.Double)
                        fgCat.Cols(29).Format = "n"
                    ' Case Is = "ARGENTINA", "PERU" matches either name, the same as listing both
                    ' after Case.
                    Case Is = "ARGENTINA", "PERU"
                        fgCat.Cols(29).Caption = "Over BSP"
                        fgCat.Cols(29).DataType = GetType(System.Double)
                        fgCat.Cols(29).Format = "n"
                    Case "URUGUAY"
                        fgCat.Cols(29).Caption = "Bonificación BSP"
                        fgCat.Cols(29).DataType = GetType(System.Double)
                        fgCat.Cols(29).Format = "n"
                    Case "SALVADOR", "COSTA RICA"
                        ' A hidden column still counts toward Cols.Count and keeps its index.
                        ' Hiding 29 to 31 for SALVADOR and COSTA RICA therefore shifts nothing to
                        ' the right of them.
                        fgCat.Cols(29).Visible = False
                    ' JAMAICA's captions are in English even in this Spanish layout. The English
                    ' layout uses the same Canc. Fee BSP and Canc. Fee BO wording, so for JAMAICA
                    ' columns 29 and 30 read alike in both languages.
                    Case "JAMAICA"
                        fgCat.Cols(29).Caption = "Canc. Fee BSP"
                        fgCat.Cols(29).DataType = GetType(System.Double)
                        fgCat.Cols(29).Format = "n"
                    ' BRASIL, which is named only in the Portuguese layout, falls here in Spanish
                    ' and English. In those languages its 29 to 31 are typed and formatted but
                    ' carry no caption.
                    Case Else
                        fgCat.Cols(29).DataType = GetType(System.Double)
                        fgCat.Cols(29).Format = "n"
                End Select

                ' Each of columns 29, 30 and 31 has its own Select Case on strPais, and the three
                ' blocks must name the same countries in the same groups. A country added to only
                ' one of them would get a caption in just part of its triple and the Case Else
                ' treatment in the rest.
                Select Case strPais
                    Case "MEXICO"
                        fgCat.Cols(30).Caption = "Gastos Anul. BO"
                        fgCat.Cols(30).DataType = GetType(System.Double)
                        fgCat.Cols(30).Format = "n"
                    Case "COLOMBIA"
                        fgCat.Cols(30).Caption = "Retención en Fuente BO"
                        fgCat.Cols(30).DataType = GetType(System.Double)
                        fgCat.Cols(30).Format = "n"
                    Case Is = "ARGENTINA", "PERU"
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

                ' This block lists COSTA RICA before SALVADOR, unlike the two blocks above. The
                ' order makes no difference, because a Case with several values matches any one of
                ' them.
                Select Case strPais
                    Case "MEXICO"
                        fgCat.Cols(31).Caption = "Dif. Gastos Anul."
                        fgCat.Cols(31).DataType = GetType(System.Double)
                        fgCat.Cols(31).Format = "n"
                    Case "COLOMBIA"
                        fgCat.Cols(31).Caption = "Dif. Retención en Fuente"
                        fgCat.Cols(31).DataType = GetType(System.Double)
                        fgCat.Cols(31).Format = "n"
                    Case Is = "ARGENTINA", "PERU"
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

                ' Colombia inserts three extra BSP/BO/difference triples here (Rte I.V.A., Rte
                ' ICA, Pres. Com.). Net therefore moves from 32 to 41, and card, status, DomInt
                ' and the hidden trio move nine places. Series and document move from 44 and 45 to
                ' 53 and 54, and route and remarks move ten places to 56 and 57. The same index
                ' holds different data in the Colombia layout than in the others, so any code that
                ' reads cells by number has to apply the same country test.
                Select Case strPais
                    ' No caption inside this branch tests strIata. Even with the quoted code,
                    ' Neto, Tarjeta, Estatus and DomInt keep their BSP wording here, while the
                    ' other branch switches them to Consolid.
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
                        fgCat.Cols(35).Caption = "Rte ICA BSP"
                        fgCat.Cols(35).DataType = GetType(System.Double)
                        fgCat.Cols(35).Format = "n"
                        fgCat.Cols(36).Caption = "Rte ICA BO"
                        fgCat.Cols(36).DataType = GetType(System.Double)
                        fgCat.Cols(36).Format = "n"
                        fgCat.Cols(37).Caption = "Dif. Rte ICA"
                        fgCat.Cols(37).DataType = GetType(System.Double)
                        fgCat.Cols(37).Format = "n"
                        fgCat.Cols(38).Caption = "Pres. Com. BSP"
                        fgCat.Cols(38).DataType = GetType(System.Double)
                        fgCat.Cols(38).Format = "n"
                        fgCat.Cols(39).Caption = "Pres. Com. BO"
                        fgCat.Cols(39).DataType = GetType(System.Double)
                        fgCat.Cols(39).Format = "n"
                        fgCat.Cols(40).Caption = "Dif. Pres. Com."
                        fgCat.Cols(40).DataType = GetType(System.Double)
                        fgCat.Cols(40).Format = "n"
                        fgCat.Cols(41).Caption = "Neto BSP"
                        fgCat.Cols(41).DataType = GetType(System.Double)
                        fgCat.Cols(41).Format = "n"
                        fgCat.Cols(42).Caption = "Neto BO"
                        fgCat.Cols(42).DataType = GetType(System.Double)
                        fgCat.Cols(42).Format = "n"
                        fgCat.Cols(43).Caption = "Dif. Neto"
                        fgCat.Cols(43).DataType = GetType(System.Double)
                        fgCat.Cols(43).Format = "n"
                        ' The card, status and DomInt pairs get captions only, keeping the grid's
                        ' default type. This holds in every language and country layout.
                        fgCat.Cols(44).Caption = "Tarjeta BSP"
                        fgCat.Cols(45).Caption = "Tarjeta BO"
                        fgCat.Cols(46).Caption = "Estatus BSP"
                        fgCat.Cols(47).Caption = "Estatus BO"
                        fgCat.Cols(48).Caption = "DomInt BSP"
                        fgCat.Cols(49).Caption = "DomInt BO"
                        ' These three hidden columns correspond to 41 to 43 in the other layouts.
                        ' Hiding removes them from view without removing the columns or their
                        ' values from the grid.
                        fgCat.Cols(50).Visible = False
                        fgCat.Cols(51).Visible = False
                        fgCat.Cols(52).Visible = False
                        ' Serie Docto. and Documento are single columns rather than BSP/BO pairs.
                        ' The English layout names them as the BO invoice series and number.
                        fgCat.Cols(53).Caption = "Serie Docto."
                        fgCat.Cols(54).Caption = "Documento"
                        ' Column 55 sits between Documento and Ruta, and this method sets nothing
                        ' on it: no caption, type, format or visibility.
                        fgCat.Cols(56).Caption = "Ruta"
                        fgCat.Cols(57).Caption = "Observaciones"
                    Case Else
                        ' In this branch strIata also switches the net, card, status and DomInt
                        ' BSP captions, so the Consolid wording reaches further here than in the
                        ' COLOMBIA layout.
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
                        ' Hidden columns keep their indexes, so Serie Docto. stays at 44 and the
                        ' later captions line up with the column count.
                        fgCat.Cols(41).Visible = False
                        fgCat.Cols(42).Visible = False
                        fgCat.Cols(43).Visible = False
                        fgCat.Cols(44).Caption = "Serie Docto."
                        fgCat.Cols(45).Caption = "Documento"
                        fgCat.Cols(46).Caption = "Ruta"
                        fgCat.Cols(47).Caption = "Observaciones"
                        ' Agente and Póliza fill 48 and 49, the two extra columns the product key
                        ' adds to the count above. Only this Spanish, non-Colombia layout captions
                        ' them.
                        Select Case strProductKey
                            ' Only captions are set for Agente and Póliza, so both columns keep
                            ' the grid's default type. When the key does not match exactly, this
                            ' branch has a 48-column grid and neither column exists.
                            Case "QAWPYCBHMKSFEUGVYA"
                                fgCat.Cols(48).Caption = "Agente"
                                fgCat.Cols(49).Caption = "Póliza"
                        End Select
                End Select
            ' The English layout has no Consolid or Costa Rica ICT variants. For MEXICO it says
            ' Canc. Fee where Spanish says Gastos Anul.
            Case 2
                ' Across 0 to 47, the English layout sets the same types, formats, locked dates
                ' and hidden columns as the Spanish non-Colombia branch, and differs from it in
                ' captions only. The single exception is column 31 under SALVADOR and COSTA RICA,
                ' which here is typed as well as hidden.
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
                ' MEXICO and JAMAICA get identical captions at 29 and 30 in this layout. Their
                ' headers therefore cannot be told apart at those columns.
                Select Case strPais
                    Case "MEXICO"
                        fgCat.Cols(29).Caption = "Canc. Fee BSP"
                        fgCat.Cols(29).DataType = GetType(System.Double)
                        fgCat.Cols(29).Format = "n"
                    Case "COLOMBIA"
                        fgCat.Cols(29).Caption = "Retención en Fuente BSP"
                        fgCat.Cols(29).DataType = GetType(System.Double)
                        fgCat.Cols(29).Format = "n"
                    Case Is = "ARGENTINA", "PERU"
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

                Select Case strPais
                    Case "MEXICO"
                        fgCat.Cols(30).Caption = "Canc. Fee BO"
                        fgCat.Cols(30).DataType = GetType(System.Double)
                        fgCat.Cols(30).Format = "n"
                    Case "COLOMBIA"
                        fgCat.Cols(30).Caption = "Retención en Fuente BO"
                        fgCat.Cols(30).DataType = GetType(System.Double)
                        fgCat.Cols(30).Format = "n"
                    Case Is = "ARGENTINA", "PERU"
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

                Select Case strPais
                    Case "MEXICO"
                        fgCat.Cols(31).Caption = "DIff. Canc. Fee"
                        fgCat.Cols(31).DataType = GetType(System.Double)
                        fgCat.Cols(31).Format = "n"
                    Case "COLOMBIA"
                        fgCat.Cols(31).Caption = "Diff. Retención en Fuente"
                        fgCat.Cols(31).DataType = GetType(System.Double)
                        fgCat.Cols(31).Format = "n"
                    Case Is = "ARGENTINA", "PERU"
                        fgCat.Cols(31).Caption = "Diff. Over"
                        fgCat.Cols(31).DataType = GetType(System.Double)
                        fgCat.Cols(31).Format = "n"
                    Case "URUGUAY"
                        fgCat.Cols(31).Caption = "Diff. Bonificación"
                        fgCat.Cols(31).DataType = GetType(System.Double)
                        fgCat.Cols(31).Format = "n"
                    ' Here column 31 is hidden and also given the Double type and "n" format,
                    ' whereas 29 and 30 in the same case are only hidden. Hiding the column does
                    ' not depend on these settings.
                    Case "SALVADOR", "COSTA RICA"
                        fgCat.Cols(31).Visible = False
                        fgCat.Cols(31).DataType = GetType(System.Double)
                        fgCat.Cols(31).Format = "n"
                    Case "JAMAICA"
                        fgCat.Cols(31).Caption = "DIff. Canc. Fee"
                        fgCat.Cols(31).DataType = GetType(System.Double)
                        fgCat.Cols(31).Format = "n"
                    Case Else
                        fgCat.Cols(31).DataType = GetType(System.Double)
                        fgCat.Cols(31).Format = "n"
                End Select
                ' The English layout has no COLOMBIA branch. Under COLOMBIA it still puts net at
                ' 32 to 34 and Serie Docto.'s counterpart at 44, where the Spanish layout has Rte
                ' I.V.A. at 32 and Serie Docto. at 53, even though the count is 58 in both. Code
                ' that reads a column by index must therefore test intIdioma as well as strPais.
                fgCat.Cols(32).Caption = "Net BSP"
                fgCat.Cols(32).DataType = GetType(System.Double)
                fgCat.Cols(32).Format = "n"
                fgCat.Cols(33).Caption = "Net BO"
                fgCat.Cols(33).DataType = GetType(System.Double)
                fgCat.Cols(33).Format = "n"
                fgCat.Cols(34).Caption = "Diff. Net"
                fgCat.Cols(34).DataType = GetType(System.Double)
                fgCat.Cols(34).Format = "n"
                fgCat.Cols(35).Caption = "Credit Card Number BSP"
                fgCat.Cols(36).Caption = "Credit Card Number BO"
                fgCat.Cols(37).Caption = "Status BSP"
                fgCat.Cols(38).Caption = "Status BO"
                fgCat.Cols(39).Caption = "D/I BSP"
                fgCat.Cols(40).Caption = "D/I BO"
                ' These three are hidden for every country here, COLOMBIA included. The Spanish
                ' COLOMBIA layout instead hides 50 to 52 and shows Rte ICA at 41 to 43.
                fgCat.Cols(41).Visible = False
                fgCat.Cols(42).Visible = False
                fgCat.Cols(43).Visible = False
                fgCat.Cols(44).Caption = "BO Invoice Series"
                fgCat.Cols(45).Caption = "BO Invoice Number"
                fgCat.Cols(46).Caption = "Rout"
                fgCat.Cols(47).Caption = "Remarks"

            ' The Portuguese layout adds BRASIL to the countries whose 29 to 31 hold incentive
            ' amounts.
            Case 3
                ' Like the English layout, the Portuguese one ignores strIata and strProductKey
                ' and has no COSTA RICA or COLOMBIA variants beyond columns 29 to 31. Its types,
                ' formats, locked dates and hidden columns at 0 to 47 match the English layout,
                ' except that column 31 under SALVADOR and COSTA RICA is hidden without a type.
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
                Select Case strPais
                    Case "MEXICO"
                        fgCat.Cols(29).Caption = "Gastos Anul. BSP"
                        fgCat.Cols(29).DataType = GetType(System.Double)
                        fgCat.Cols(29).Format = "n"
                    Case "COLOMBIA"
                        fgCat.Cols(29).Caption = "Retención en Fuente BSP"
                        fgCat.Cols(29).DataType = GetType(System.Double)
                        fgCat.Cols(29).Format = "n"
                    ' For these countries the BSP column's caption has no BSP suffix, while column
                    ' 30 says Incentivos BO. URUGUAY sits in its own case but gets identical
                    ' captions and settings in all three blocks.
                    Case "ARGENTINA", "PERU", "BRASIL"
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
                    Case "JAMAICA"
                        fgCat.Cols(31).Caption = "Dif. Canc. Fee"
                        fgCat.Cols(31).DataType = GetType(System.Double)
                        fgCat.Cols(31).Format = "n"
                    Case "SALVADOR", "COSTA RICA"
                        fgCat.Cols(31).Visible = False
                    Case Else
                        fgCat.Cols(31).DataType = GetType(System.Double)
                        fgCat.Cols(31).Format = "n"
                End Select
                ' Liquido a Pagar is the net triple at 32 to 34, the same indexes that the English
                ' and Spanish non-Colombia layouts use for net.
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
                fgCat.Cols(41).Visible = False
                fgCat.Cols(42).Visible = False
                fgCat.Cols(43).Visible = False
                fgCat.Cols(44).Caption = "Serie Docto."
                fgCat.Cols(45).Caption = "Documento"
                fgCat.Cols(46).Caption = "Rota"
                fgCat.Cols(47).Caption = "Observaciones"
        End Select

        ' Four frozen columns match the two ticket-number and two reconciled columns at indexes 0
        ' to 3. Reordering those columns means revisiting this count.
        fgCat.Cols.Frozen = 4
        ' Auto-sizing runs last so widths fit the captions just set. Only two rows exist at this
        ' point, so the widths do not account for rows added afterwards.
        fgCat.AutoSizeCols()

    End Sub

#End Region

End Class

Option Explicit On

Imports C1.Win.C1FlexGrid


Imports CrystalDecisions.CrystalReports.Engine
Imports CrystalDecisions.Shared

Partial Public Class frmConciliacion
    Inherits System.Windows.Forms.Form

#Region "Configura Conciliación"
    ''' <summary>
    ''' Rebuilds the comparison grid layout: first the column count, then captions, data types,
    ''' formats and visibility for the interface language, then freezing and auto-sizing. Amounts
    ''' come in threes: the settlement (BSP) value, the back-office (BO) value and their difference.
    ''' </summary>
    Private Sub ConfiguraConcil()
        ' Cell contents from the previous layout are cleared before the columns are resized and
        ' relabelled.
        fgCat.Clear()

        ' The column count must be at least the highest index written below plus one, or assigning
        ' that column fails. 49 columns cover indices 0 to 48. 50 adds column 49 for Agente/Póliza
        ' or PNR BO. 57 covers the Spanish Colombia layout, which runs to index 56. The product
        ' key is tested before the user, so when it matches the user does not change the count;
        ' Colombia still gets 57.
        Select Case strProductKey
            ' A match on the product key wins over every user test. This branch fixes the count
            ' before the user id is read, and the same key later decides what columns 48 and 49
            ' are called in each language.
            Case "QAWPYCBHMKSFEUGVYA"
                ' Each Case block is its own scope in Visual Basic, so the separate columnCount
                ' locals in these branches do not clash. Each one only carries its number into
                ' Cols.Count.
                Dim columnCount = 50
                If strPais = "COLOMBIA" Then columnCount = 57
                ' Outside Colombia the product key gives 50 columns, the same count as user "169".
                ' The two cases put different captions into 48 and 49.
                fgCat.Cols.Count = columnCount
            Case Else
                Select Case strPais
                    Case "COLOMBIA"
                        ' Without the product key, Colombia gets 57 columns whatever the user is.
                        ' The "169" test below is never reached for Colombia, so no PNR column is
                        ' added there.
                        Dim columnCount = 57
                        fgCat.Cols.Count = columnCount

                    Case Else
                        ' User "169" gets one extra column, but only outside Colombia and only
                        ' without the product key. The Spanish layout fills that column with PNR
                        ' BO, so the user test there has to stay in step with this one.
                        If modTalviVo.strTechUsuId = "169" Then
                            ' Worked case: outside Colombia, with no product key and user "169",
                            ' the grid gets 50 columns, indices 0 to 49. That is exactly the range
                            ' the Spanish PNR captions at 48 and 49 write into.
                            Dim columnCount = 50
                            fgCat.Cols.Count = columnCount
                        Else
                            ' Every other combination ends here with indices 0 to 48. The highest
                            ' index written for this case is 48, the Spanish "Moneda" caption, so
                            ' a count of 48 would break that write.
                            Dim columnCount = 49
                            fgCat.Cols.Count = columnCount
                        End If
                End Select
        End Select

        ' Setting the row count to 2 drops every row past the second, so rows from an earlier
        ' comparison do not survive a rebuild.
        fgCat.Rows.Count = 2

        ' Only the captions and formats depend on the language; the column count was already fixed
        ' above. Values 1, 2 and 3 carry Spanish, English and Portuguese captions. Any other value
        ' leaves every column untitled and untyped, though the count, freeze and sizing below
        ' still apply.
        Select Case intIdioma
            ' Of the three languages, only Spanish changes captions by agency code, by user id and
            ' by the Colombia and Costa Rica column plans. English and Portuguese vary only by
            ' country in columns 29 to 31 and by product key in 48 and 49.
            Case 1
                ' InStr returns the 1-based position of the match or 0, so this is a substring
                ' test. Any agency code that contains this number gets "Consolid" in place of
                ' "BSP" on the settlement-side captions. The test is repeated for each caption
                ' that switches, and captions without it keep "BSP" for that agency too. The
                ' English and Portuguese layouts never switch.
                If InStr(strIata, "8651530") > 0 Then
                    ' Columns 0 and 1 get captions only, with no data type or format. The grid
                    ' shows whatever values are written there as they come.
                    fgCat.Cols(0).Caption = "Boleto Consolid"
                Else
                    fgCat.Cols(0).Caption = "Boleto BSP"
                End If
                fgCat.Cols(1).Caption = "Boleto BO"
                ' The mark column at index 2 falls inside the three columns frozen at the end. Its
                ' check box therefore stays next to the ticket numbers while the amounts scroll.
                fgCat.Cols(2).Caption = "Marcar"
                ' A Boolean column is shown by the grid as a check box, which is how rows get
                ' marked.
                fgCat.Cols(2).DataType = GetType(System.Boolean)
                ' Remarks get no data type and no editing setting here. Whether they can be typed
                ' into depends on the grid's own settings, not on this routine.
                fgCat.Cols(3).Caption = "Observaciones"
                If InStr(strIata, "8651530") > 0 Then
                    fgCat.Cols(4).Caption = "L.A. Consolid"
                Else
                    fgCat.Cols(4).Caption = "L.A. BSP"
                End If
                ' Columns 4 and 5 are a BSP and BO pair with no difference column, like the card,
                ' status and DomInt pairs further on.
                fgCat.Cols(5).Caption = "L.A. BO"
                If InStr(strIata, "8651530") > 0 Then
                    fgCat.Cols(6).Caption = "Fecha Emision Consolid"
                Else
                    fgCat.Cols(6).Caption = "Fecha Emision BSP"
                End If
                ' Issue dates are typed as dates and locked against editing. The format writes the
                ' day first, then the month, then a four-digit year.
                fgCat.Cols(6).DataType = GetType(System.DateTime)
                ' In a .NET custom date format, "/" stands for the current culture's date
                ' separator. Under a culture that separates dates with "-", this column shows
                ' dashes rather than slashes.
                fgCat.Cols(6).Format = "dd/MM/yyyy"
                ' AllowEditing set to False locks this column's cells against editing in the grid,
                ' while the remarks and mark columns stay governed by the grid's own settings.
                fgCat.Cols(6).AllowEditing = False
                ' The BO date gets the same type, format and lock as the BSP date, so both sides
                ' of a row read alike when compared by eye.
                fgCat.Cols(7).Caption = "Fecha Emision BO"
                fgCat.Cols(7).DataType = GetType(System.DateTime)
                fgCat.Cols(7).Format = "dd/MM/yyyy"
                fgCat.Cols(7).AllowEditing = False
                ' Ticket type gets a caption only. It sits just before the first amount triplet,
                ' which starts at index 9.
                fgCat.Cols(8).Caption = "Tipo Boleto"
                If InStr(strIata, "8651530") > 0 Then
                    fgCat.Cols(9).Caption = "Contado Consolid"
                Else
                    fgCat.Cols(9).Caption = "Contado BSP"
                End If
                ' Amounts are Double, a binary floating type, and "n" rounds only what is shown. A
                ' difference such as 0.1 + 0.2 - 0.3 holds about 5.6E-17 yet shows as 0.00. A
                ' difference column that reads zero may therefore not hold exactly zero.
                fgCat.Cols(9).DataType = GetType(System.Double)
                ' The "n" format adds group separators and the culture's default number of
                ' decimals; under an English culture 1234.5 shows as 1,234.50.
                fgCat.Cols(9).Format = "n"
                ' From here on, amounts run in BSP, BO, difference order: cash at 9 to 11, credit
                ' at 12 to 14, taxes at 15 to 17 and ticket amount at 18 to 20. The commission
                ' rate pair at 21 and 22 has no difference column, so the next triplet starts at
                ' 23, not 21.
                fgCat.Cols(10).Caption = "Contado BO"
                fgCat.Cols(10).DataType = GetType(System.Double)
                fgCat.Cols(10).Format = "n"
                ' This routine only labels and formats the difference column. Its value is written
                ' by whatever fills the rows.
                fgCat.Cols(11).Caption = "Dif. Contado"
                fgCat.Cols(11).DataType = GetType(System.Double)
                fgCat.Cols(11).Format = "n"
                If InStr(strIata, "8651530") > 0 Then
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
                If InStr(strIata, "8651530") > 0 Then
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
                If InStr(strIata, "8651530") > 0 Then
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
                If InStr(strIata, "8651530") > 0 Then
                    ' Rates come as a pair only, BSP at 21 and BO at 22, both in "p". No "Dif."
                    ' column sits between them and the commission triplet.
                    fgCat.Cols(21).Caption = "% Comision Consolid"
                Else
                    fgCat.Cols(21).Caption = "% Comision BSP"
                End If
                fgCat.Cols(21).DataType = GetType(System.Double)
                ' The "p" format multiplies by 100 and appends a percent sign, so rates are
                ' expected as fractions. 0.1 shows as 10.00 %, while 10 would show as 1,000.00 %.
                fgCat.Cols(21).Format = "p"
                fgCat.Cols(22).Caption = "% Comision BO"
                fgCat.Cols(22).DataType = GetType(System.Double)
                fgCat.Cols(22).Format = "p"
                If InStr(strIata, "8651530") > 0 Then
                    ' Commission runs from 23 to 25, and the commission-tax triplet fills 26 to 28
                    ' right after it for every country. Only the captions of that second triplet
                    ' change for Costa Rica below.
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
                ' In the Spanish layout Costa Rica reuses columns 26 to 28 for ICT instead of
                ' I.V.A. on commission, and these captions never switch to "Consolid". The English
                ' and Portuguese layouts keep commission-tax captions there for every country.
                If strPais = "COSTA RICA" Then
                    ' Costa Rica also falls into the hidden case of all three country selects
                    ' below. In Spanish it therefore shows ICT at 26 to 28 and nothing at 29 to
                    ' 31.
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
                    ' Every country other than Costa Rica, Colombia included, takes the I.V.A.
                    ' commission captions at 26 to 28. These come before the Colombia-only columns
                    ' that begin at 32.
                    If InStr(strIata, "8651530") > 0 Then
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
                ' Columns 29 to 31 hold a country-specific amount, with its caption chosen per
                ' country in each of the three selects below. Salvador, Costa Rica and Panama hide
                ' all three columns. Countries not listed keep them visible and numeric but give
                ' them no caption here.
                Select Case strPais
                    ' Mexico is the only country whose column 29 caption follows the agency-code
                    ' test. With a matching code, Mexico shows "Gastos Anul. Consolid", while
                    ' Colombia, Jamaica and the rest keep their fixed captions.
                    Case "MEXICO"
                        If InStr(strIata, "8651530") > 0 Then
                            fgCat.Cols(29).Caption = "Gastos Anul. Consolid"
                        Else
                            fgCat.Cols(29).Caption = "Gastos Anul. BSP"
                        End If
                        fgCat.Cols(29).DataType = GetType(System.Double)
                        fgCat.Cols(29).Format = "n"
                    ' Colombia's withholding triplet at 29 to 31 is followed directly by its nine
                    ' extra columns. Colombia therefore has four country-specific triplets in a
                    ' row, covering 29 to 40.
                    Case "COLOMBIA"
                        fgCat.Cols(29).Caption = "Retención en Fuente BSP"
                        fgCat.Cols(29).DataType = GetType(System.Double)
                        fgCat.Cols(29).Format = "n"
                    ' Argentina and Peru share one case and so one set of captions. Column 29
                    ' reads just "Over", with no side named.
                    Case "ARGENTINA", "PERU"
                        fgCat.Cols(29).Caption = "Over"
                        fgCat.Cols(29).DataType = GetType(System.Double)
                        fgCat.Cols(29).Format = "n"
                    Case "URUGUAY"
                        fgCat.Cols(29).Caption = "Bonificación"
                        fgCat.Cols(29).DataType = GetType(System.Double)
                        fgCat.Cols(29).Format = "n"
                    ' The columns are hidden rather than dropped. The net block still starts at 32
                    ' for these countries, and the index plan stays the same as for Mexico or
                    ' Argentina.
                    Case "SALVADOR", "COSTA RICA"
                        fgCat.Cols(29).Visible = False
                    Case "JAMAICA"
                        fgCat.Cols(29).Caption = "Canc Fee. BSP"
                        fgCat.Cols(29).DataType = GetType(System.Double)
                        fgCat.Cols(29).Format = "n"
                    ' Panama is handled like Salvador and Costa Rica here. Unlike Costa Rica, its
                    ' columns 26 to 28 keep the I.V.A. captions.
                    Case "PANAMA"
                        fgCat.Cols(29).Visible = False
                    ' Matching is on the exact string. A value such as "PERÚ", with an accent,
                    ' does not match "PERU" and ends up here with numeric, uncaptioned columns.
                    Case Else
                        fgCat.Cols(29).DataType = GetType(System.Double)
                        fgCat.Cols(29).Format = "n"
                End Select
                ' The selects for columns 30 and 31 repeat the case list used for column 29.
                ' Adding a country means adding it to all three selects in each of the three
                ' languages, nine places in all. Otherwise its BSP, BO and difference columns fall
                ' out of step.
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
                    Case "SALVADOR", "COSTA RICA"
                        fgCat.Cols(30).Visible = False
                    Case "JAMAICA"
                        fgCat.Cols(30).Caption = "Canc. Fee BO"
                        fgCat.Cols(30).DataType = GetType(System.Double)
                        fgCat.Cols(30).Format = "n"
                    Case "PANAMA"
                        fgCat.Cols(30).Visible = False
                    Case Else
                        fgCat.Cols(30).DataType = GetType(System.Double)
                        fgCat.Cols(30).Format = "n"
                End Select
                ' Column 31 holds the difference for the pair above it, but its caption and
                ' visibility are chosen on their own. A country hidden at 29 and 30 has to be
                ' hidden here too for the whole triplet to disappear.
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
                    Case "SALVADOR", "COSTA RICA"
                        fgCat.Cols(31).Visible = False
                    Case "JAMAICA"
                        fgCat.Cols(31).Caption = "Dif. Canc. Fee"
                        fgCat.Cols(31).DataType = GetType(System.Double)
                        fgCat.Cols(31).Format = "n"
                    Case "PANAMA"
                        fgCat.Cols(31).Visible = False
                    Case Else
                        fgCat.Cols(31).DataType = GetType(System.Double)
                        fgCat.Cols(31).Format = "n"
                End Select
                ' Colombia inserts nine columns at 32 to 40 (Rte I.V.A., Rte ICA and Pres. Com.,
                ' each as BSP, BO and difference). That pushes net, card, status, DomInt and route
                ' up by nine, so Neto BSP moves from index 32 to 41 and Ruta from 47 to 56. The
                ' same field sits at a different index for Colombia, and anything that reads these
                ' columns by index has to use the matching layout.
                Select Case strPais
                    ' Only the Spanish layout has this branch. English and Portuguese keep the net
                    ' block at 32 even when strPais is Colombia, although the count is still 57.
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
                        ' In Colombia none of the captions from here on switch to "Consolid".
                        ' Outside Colombia, the same net, card, status and DomInt captions do
                        ' switch.
                        fgCat.Cols(41).Caption = "Neto BSP"
                        fgCat.Cols(41).DataType = GetType(System.Double)
                        fgCat.Cols(41).Format = "n"
                        fgCat.Cols(42).Caption = "Neto BO"
                        fgCat.Cols(42).DataType = GetType(System.Double)
                        fgCat.Cols(42).Format = "n"
                        fgCat.Cols(43).Caption = "Dif. Neto"
                        fgCat.Cols(43).DataType = GetType(System.Double)
                        fgCat.Cols(43).Format = "n"
                        ' Card, status and DomInt come as BSP and BO pairs with no difference
                        ' column and no data type. They hold whatever values are written to them.
                        fgCat.Cols(44).Caption = "Tarjeta BSP"
                        fgCat.Cols(45).Caption = "Tarjeta BO"
                        fgCat.Cols(46).Caption = "Estatus BSP"
                        fgCat.Cols(47).Caption = "Estatus BO"
                        fgCat.Cols(48).Caption = "DomInt BSP"
                        fgCat.Cols(49).Caption = "DomInt BO"
                        ' Hidden columns keep their index slot, so the captions after them stay in
                        ' place. Colombia hides 50 to 52 and 55, where the other layouts hide 41
                        ' to 43 and 46.
                        fgCat.Cols(50).Visible = False
                        fgCat.Cols(51).Visible = False
                        fgCat.Cols(52).Visible = False 'Campo Nombre plan de tarjeta
                        ' Series and document number sit at 53 and 54 for Colombia, against 44 and
                        ' 45 elsewhere. Like everything after the inserted block, they move nine
                        ' places up.
                        fgCat.Cols(53).Caption = "Serie Docto."
                        fgCat.Cols(54).Caption = "Documento"
                        fgCat.Cols(55).Visible = False
                        ' Ruta is the last index, 56, and exists only because the count for
                        ' Colombia is 57. Any column added after it needs the count raised in both
                        ' Colombia branches of the count select.
                        fgCat.Cols(56).Caption = "Ruta"
                    ' This branch covers every country other than Colombia, Costa Rica included.
                    ' Costa Rica's ICT columns at 26 to 28 are therefore followed by the same net
                    ' block as Mexico's.
                    Case Else
                        ' Outside Colombia the net columns start at index 32, the same index the
                        ' English and Portuguese layouts use for every country.
                        If InStr(strIata, "8651530") > 0 Then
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
                        If InStr(strIata, "8651530") > 0 Then
                            fgCat.Cols(35).Caption = "Tarjeta Consolid"
                        Else
                            fgCat.Cols(35).Caption = "Tarjeta BSP"
                        End If
                        fgCat.Cols(36).Caption = "Tarjeta BO"
                        If InStr(strIata, "8651530") > 0 Then
                            fgCat.Cols(37).Caption = "Estatus Consolid"
                        Else
                            fgCat.Cols(37).Caption = "Estatus BSP"
                        End If
                        fgCat.Cols(38).Caption = "Estatus BO"
                        If InStr(strIata, "8651530") > 0 Then
                            fgCat.Cols(39).Caption = "DomInt Consolid"
                        Else
                            fgCat.Cols(39).Caption = "DomInt BSP"
                        End If
                        fgCat.Cols(40).Caption = "DomInt BO"
                        fgCat.Cols(41).Visible = False 'Campo Nombre plan de tarjeta
                        fgCat.Cols(42).Visible = False 'Campo Nombre plan de tarjeta
                        fgCat.Cols(43).Visible = False
                        ' Series and document number come right after the three hidden columns.
                        ' Those slots are kept, so 44 and 45 do not move down.
                        fgCat.Cols(44).Caption = "Serie Docto."
                        fgCat.Cols(45).Caption = "Documento"
                        fgCat.Cols(46).Visible = False
                        ' Ruta at 47 is the last column that every non-Colombia Spanish layout
                        ' captions. What 48 and 49 hold depends on the product key and the user
                        ' below.
                        fgCat.Cols(47).Caption = "Ruta"

                        ' Columns 48 and 49 exist only when the count above was set to 50, which
                        ' happens for the product key or user "169". Every other user has 49
                        ' columns, so only index 48 is written for them.
                        Select Case strProductKey
                            ' The product key wins here too. Its grid has 50 columns, and Agente
                            ' and Póliza take 48 and 49 even for user "169", so that user's PNR
                            ' captions never appear together with the key. In Spanish these
                            ' captions appear only outside Colombia, because the Colombia branch
                            ' has no product-key test.
                            Case "QAWPYCBHMKSFEUGVYA"
                                fgCat.Cols(48).Caption = "Agente"
                                fgCat.Cols(49).Caption = "Póliza"

                            Case Else
                                ' "Moneda" is written first and then overwritten when the user is
                                ' "169". That user sees PNR captions in columns 48 and 49 instead
                                ' of the currency caption.
                                fgCat.Cols(48).Caption = "Moneda"

                                ' No country test is needed here. This branch already excludes
                                ' Colombia, and the count select gave user "169" 50 columns
                                ' outside Colombia without the key, so index 49 exists whenever
                                ' this writes to it.
                                If strTechUsuId = "169" Then
                                    ' Only the settlement-side PNR caption follows the agency
                                    ' code. "PNR BO" at 49 stays fixed.
                                    If InStr(strIata, "8651530") > 0 Then
                                        fgCat.Cols(48).Caption = "PNR Consolid"
                                    Else
                                        fgCat.Cols(48).Caption = "PNR BSP"
                                    End If
                                    fgCat.Cols(49).Caption = "PNR BO"
                                End If

                        End Select
                End Select
            ' The English layout has no "Consolid" variant and no Colombia or Costa Rica column
            ' layout. Its net columns always start at index 32.
            Case 2
                ' English captions are fixed strings, with no agency-code test, user test or
                ' Colombia plan. An English grid for Colombia still has 57 columns but gets
                ' captions only up to 47, plus 48 and 49 when the product key matches.
                fgCat.Cols(0).Caption = "Document Number BSP"
                fgCat.Cols(1).Caption = "Document Number BO"
                fgCat.Cols(2).Caption = "Mark"
                fgCat.Cols(2).DataType = GetType(System.Boolean)
                fgCat.Cols(3).Caption = "Remarks"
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
                ' Costa Rica gets commission-tax captions here as well. The ICT variant exists
                ' only in Spanish.
                fgCat.Cols(26).Caption = "Comm. Tax BSP"
                fgCat.Cols(26).DataType = GetType(System.Double)
                fgCat.Cols(26).Format = "n"
                fgCat.Cols(27).Caption = "Comm. Tax BO"
                fgCat.Cols(27).DataType = GetType(System.Double)
                fgCat.Cols(27).Format = "n"
                fgCat.Cols(28).Caption = "Dif. Comm. Tax"
                fgCat.Cols(28).DataType = GetType(System.Double)
                fgCat.Cols(28).Format = "n"
                ' English country captions are partly translated. Mexico shows "Canc. Fee" in
                ' place of "Gastos Anul.", while Colombia, Argentina, Peru and Uruguay keep the
                ' same captions as in Spanish.
                Select Case strPais
                    Case "MEXICO"
                        fgCat.Cols(29).Caption = "Canc. Fee BSP"
                        fgCat.Cols(29).DataType = GetType(System.Double)
                        fgCat.Cols(29).Format = "n"
                    Case "COLOMBIA"
                        fgCat.Cols(29).Caption = "Retención en Fuente BSP"
                        fgCat.Cols(29).DataType = GetType(System.Double)
                        fgCat.Cols(29).Format = "n"
                    Case "ARGENTINA", "PERU"
                        fgCat.Cols(29).Caption = "Over"
                        fgCat.Cols(29).DataType = GetType(System.Double)
                        fgCat.Cols(29).Format = "n"
                    Case "URUGUAY"
                        fgCat.Cols(29).Caption = "Bonificación"
                        fgCat.Cols(29).DataType = GetType(System.Double)
                        fgCat.Cols(29).Format = "n"
                    ' The case labels list Costa Rica before Salvador here, which changes nothing,
                    ' since a match on any listed value selects the case.
                    Case "COSTA RICA", "SALVADOR"
                        fgCat.Cols(29).Visible = False
                    Case "JAMAICA"
                        fgCat.Cols(29).Caption = "Canc. Fee. BSP"
                        fgCat.Cols(29).DataType = GetType(System.Double)
                        fgCat.Cols(29).Format = "n"
                    Case "PANAMA"
                        fgCat.Cols(29).Visible = False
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
                    Case "PANAMA"
                        fgCat.Cols(30).Visible = False
                    Case Else
                        fgCat.Cols(30).DataType = GetType(System.Double)
                        fgCat.Cols(30).Format = "n"
                End Select
                Select Case strPais
                    Case "MEXICO"
                        fgCat.Cols(31).Caption = "Dif. Canc. Fee"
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
                        fgCat.Cols(31).Caption = "Diff. Canc. Fee"
                        fgCat.Cols(31).DataType = GetType(System.Double)
                        fgCat.Cols(31).Format = "n"
                    Case "PANAMA"
                        fgCat.Cols(31).Visible = False
                    Case Else
                        fgCat.Cols(31).DataType = GetType(System.Double)
                        fgCat.Cols(31).Format = "n"
                End Select
                ' In English, net, card, status and DomInt start at 32 for every country, Colombia
                ' included. This matches the Spanish non-Colombia plan index for index.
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
                ' The hidden slots are the same as in the Spanish non-Colombia plan, 41 to 43 and
                ' 46. Data written by index therefore lines up across the languages for countries
                ' other than Colombia.
                fgCat.Cols(41).Visible = False
                fgCat.Cols(42).Visible = False
                fgCat.Cols(43).Visible = False
                fgCat.Cols(44).Caption = "BO Invoice Series"
                fgCat.Cols(45).Caption = "Invoice Number"
                fgCat.Cols(46).Visible = False
                ' Rout at 47 is the last column captioned in English without the product key. For
                ' user "169" the grid still has 50 columns, and 48 and 49 stay uncaptioned.
                fgCat.Cols(47).Caption = "Rout"
                ' In English, columns 48 and 49 get captions only for the product key; in every
                ' other case they are left without one.
                Select Case strProductKey
                    ' With the key the count is at least 50, so both writes are in range in every
                    ' country.
                    Case "QAWPYCBHMKSFEUGVYA"
                        fgCat.Cols(48).Caption = "Agent"
                        fgCat.Cols(49).Caption = "Account Document"
                End Select
            ' The Portuguese layout follows the same index plan as the English one, with columns
            ' 32 to 34 holding the net amount to pay.
            Case 3
                ' The Portuguese plan matches English for every country, with no agency-code, user
                ' or Colombia variant. Amount types and formats are the same as in the other two
                ' languages.
                fgCat.Cols(0).Caption = "Numero Documento BSP"
                fgCat.Cols(1).Caption = "Numero Documento BO"
                fgCat.Cols(2).Caption = "Marcar"
                fgCat.Cols(2).DataType = GetType(System.Boolean)
                fgCat.Cols(3).Caption = "Observacoes"
                fgCat.Cols(4).Caption = "L.A. BSP"
                fgCat.Cols(5).Caption = "L.A. BO"
                fgCat.Cols(6).Caption = "Data de Emissao BSP"
                fgCat.Cols(6).DataType = GetType(System.DateTime)
                fgCat.Cols(6).Format = "dd/MM/yyyy"
                fgCat.Cols(6).AllowEditing = False
                fgCat.Cols(7).Caption = "Date de Emissao BO"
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
                fgCat.Cols(14).Caption = "Dif. Credito"
                fgCat.Cols(14).DataType = GetType(System.Double)
                fgCat.Cols(14).Format = "n"
                fgCat.Cols(15).Caption = "Taxas BSP"
                fgCat.Cols(15).DataType = GetType(System.Double)
                fgCat.Cols(15).Format = "n"
                fgCat.Cols(16).Caption = "Taxas BO"
                fgCat.Cols(16).DataType = GetType(System.Double)
                fgCat.Cols(16).Format = "n"
                fgCat.Cols(17).Caption = "Dif. Impuestos"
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
                fgCat.Cols(21).Caption = "% Comision BSP"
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
                fgCat.Cols(28).Caption = "Dif. Taxas Com."
                fgCat.Cols(28).DataType = GetType(System.Double)
                fgCat.Cols(28).Format = "n"
                ' Portuguese is the only language with a Brasil case. In Spanish and English,
                ' "BRASIL" falls to Case Else and gets numeric columns with no caption.
                Select Case strPais
                    Case "MEXICO"
                        fgCat.Cols(29).Caption = "Gastos Anul. BSP"
                        fgCat.Cols(29).DataType = GetType(System.Double)
                        fgCat.Cols(29).Format = "n"
                    Case "COLOMBIA"
                        fgCat.Cols(29).Caption = "Retención en Fuente BSP"
                        fgCat.Cols(29).DataType = GetType(System.Double)
                        fgCat.Cols(29).Format = "n"
                    ' Argentina, Peru and Brasil share "Incentivos" captions here. The other two
                    ' languages call the same column "Over" for Argentina and Peru.
                    Case "ARGENTINA", "PERU", "BRASIL"
                        fgCat.Cols(29).Caption = "Incentivos BSP"
                        fgCat.Cols(29).DataType = GetType(System.Double)
                        fgCat.Cols(29).Format = "n"
                    ' Uruguay is its own case but gets the same captions as Argentina, Peru and
                    ' Brasil in Portuguese. Spanish and English give it "Bonificación" captions
                    ' instead.
                    Case "URUGUAY"
                        fgCat.Cols(29).Caption = "Incentivos BSP"
                        fgCat.Cols(29).DataType = GetType(System.Double)
                        fgCat.Cols(29).Format = "n"
                    Case "COSTA RICA", "SALVADOR"
                        fgCat.Cols(29).Visible = False
                    Case "JAMAICA"
                        fgCat.Cols(29).Caption = "Canc. Fee BSP"
                        fgCat.Cols(29).DataType = GetType(System.Double)
                        fgCat.Cols(29).Format = "n"
                    Case "PANAMA"
                        fgCat.Cols(29).Visible = False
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
                    Case "PANAMA"
                        fgCat.Cols(30).Visible = False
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
                    Case "COSTA RICA", "SALVADOR"
                        fgCat.Cols(31).Visible = False
                    Case "JAMAICA"
                        fgCat.Cols(31).Caption = "Dif. Canc. Fee"
                        fgCat.Cols(31).DataType = GetType(System.Double)
                        fgCat.Cols(31).Format = "n"
                    Case "PANAMA"
                        fgCat.Cols(31).Visible = False
                    Case Else
                        fgCat.Cols(31).DataType = GetType(System.Double)
                        fgCat.Cols(31).Format = "n"
                End Select
                ' The net triplet sits at 32 to 34 as in the other non-Colombia plans. Code that
                ' reads net amounts by index finds them in the same place in Portuguese.
                fgCat.Cols(32).Caption = "Liquido a Pagar BSP"
                fgCat.Cols(32).DataType = GetType(System.Double)
                fgCat.Cols(32).Format = "n"
                fgCat.Cols(33).Caption = "Liquido a Pagar BO"
                fgCat.Cols(33).DataType = GetType(System.Double)
                fgCat.Cols(33).Format = "n"
                fgCat.Cols(34).Caption = "Dif. Liquido a Pagar"
                fgCat.Cols(34).DataType = GetType(System.Double)
                fgCat.Cols(34).Format = "n"
                ' Card, status and DomInt pairs fill 35 to 40 with no data type, as in English.
                fgCat.Cols(35).Caption = "Cartão de Credito BSP"
                fgCat.Cols(36).Caption = "Cartão de Credito BO"
                fgCat.Cols(37).Caption = "Estatus BSP"
                fgCat.Cols(38).Caption = "Estatus BO"
                fgCat.Cols(39).Caption = "DomInt BSP"
                fgCat.Cols(40).Caption = "DomInt BO"
                ' These are the same hidden slots, 41 to 43 and 46, as in the English and Spanish
                ' non-Colombia plans.
                fgCat.Cols(41).Visible = False
                fgCat.Cols(42).Visible = False
                fgCat.Cols(43).Visible = False
                fgCat.Cols(44).Caption = "Serie Docto."
                fgCat.Cols(45).Caption = "Documento"
                fgCat.Cols(46).Visible = False
                ' Rota at 47 is the last caption in Portuguese without the product key. When the
                ' grid has 50 or 57 columns for other reasons, the columns after it stay
                ' uncaptioned.
                fgCat.Cols(47).Caption = "Rota"
                Select Case strProductKey
                    ' In Portuguese, as in English, columns 48 and 49 are captioned only for the
                    ' product key.
                    Case "QAWPYCBHMKSFEUGVYA"
                        ' The product key's Agente and Póliza captions in Portuguese reuse the
                        ' Spanish wording.
                        fgCat.Cols(48).Caption = "Agente"
                        fgCat.Cols(49).Caption = "Póliza"
                End Select
        End Select
        ' Freezing keeps the leading columns, which hold the ticket numbers and the mark box, in
        ' view while the many amount columns scroll sideways.
        fgCat.Cols.Frozen = 3

        ' Auto-sizing runs last because widths are measured from the captions and cells set above;
        ' running it earlier would size columns to the old text.
        fgCat.AutoSizeCols()
    End Sub
#End Region

End Class

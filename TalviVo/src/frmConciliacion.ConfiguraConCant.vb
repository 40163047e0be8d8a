Partial Public Class frmConciliacion
	Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Rebuilds fgCat's columns for the current product key, country and language. It only shapes
    ''' the grid (count, captions, types, formats and visibility) and fills no cell values.
    ''' </summary>
    Private Sub ConfiguraConCant()

        ' Clearing before the counts change lets the method run again over a grid that already
        ' holds a layout.
        Me.fgCat.Clear()
        ' The product key is tested first and the country second. Every index used below must stay
        ' under the count chosen here.
        Select Case modTalviVo.strProductKey
            ' The key literal is compared as a whole string. The same literal appears again in the
            ' Spanish branch, where it captions columns 48 and 49, so the two must stay identical:
            ' those captions rely on the 50-column count set in this Case. Any other key falls
            ' through to the country selection in Case Else.
            Case "QAWPYCBHMKSFEUGVYA"
                ' This key is checked before the country, so it gives 50 columns in every country
                ' except Colombia, which keeps its 58-column count.
                ' The two columns beyond the general 48 are 48 and 49, which the Spanish layout
                ' captions Agente and Póliza.
                If modTalviVo.strPais = "COLOMBIA" Then
                    ' Under this key Colombia gets the same 58 columns as in Case Else, so the key
                    ' adds nothing for Colombia. The Spanish Colombia layout fills 48 and 49 with
                    ' the DomInt pair, and the Agente and Póliza captions live in the non-Colombia
                    ' branch, which Colombia never reaches.
                    Me.fgCat.Cols.Count = 58
                Else
                    ' Worked count: the general layout ends at index 47, and the two key-specific
                    ' columns add indices 48 and 49, so 48 + 2 = 50 columns. If this number
                    ' changes without matching changes to the captions, the grid either keeps
                    ' spare columns or the captioning step indexes past the end.
                    Me.fgCat.Cols.Count = 50
                End If
            ' Every key other than the literal above lands here. From this point the column count
            ' depends on the country alone.
            Case Else
                Select Case modTalviVo.strPais
                    ' This 58 must stay equal to the Colombia count in the key branch above. If
                    ' the Colombia layout gains or loses a column, both places have to change
                    ' together, or the count would differ depending on the key.
                    Case "COLOMBIA"
                        ' Colombia needs 58 columns because its Spanish layout inserts three extra
                        ' BSP/BO/difference triples (columns 32–40) ahead of Neto, and it
                        ' addresses column indices up to 57.
                        Me.fgCat.Cols.Count = 58
                    ' Mexico, Costa Rica, Salvador, Jamaica, Argentina, Peru, Uruguay, Brasil and
                    ' any unlisted country share this count. Their differences show up only in the
                    ' captions and visibility of columns 26–31, which never change the number of
                    ' columns.
                    Case Else
                        ' Every other country uses the 48-column general layout, indices 0–47.
                        Me.fgCat.Cols.Count = 48
                End Select
        End Select
        ' Setting the count to two discards any rows beyond the second that were left from an
        ' earlier fill.
        Me.fgCat.Rows.Count = 2

        ' Captions are chosen by intIdioma: 1 Spanish, 2 English, 3 Portuguese. Any other value
        ' leaves captions, types and formats unset, although the column count, freezing and sizing
        ' still apply.
        Select Case modTalviVo.intIdioma
            ' Amount columns in this branch come as triples starting at 9, 12, 15, 18, 23, 26, 29
            ' and 32 (32 only outside Colombia). The commission rate is a lone pair at 21–22. The
            ' English and Portuguese branches reuse the same starting indices.
            Case 1
                ' Each attribute appears as a BSP column followed by its BO column, and each
                ' amount adds a third difference column. An index holds the same field in every
                ' language, except where the Spanish Colombia layout shifts columns.
                Me.fgCat.Cols(0).Caption = "Boleto BSP"
                ' Columns 0–3 interleave number and flag: BSP number, BSP flag, BO number, BO
                ' flag. They do not put the two numbers side by side, so the frozen count of four
                ' set at the end keeps both ticket numbers and both flags in view while the rest
                ' scrolls.
                Me.fgCat.Cols(1).Caption = "Conciliado BSP"
                ' Typing the conciliation flag as Boolean makes the grid treat it as a True/False
                ' value rather than as text.
                CType(Me.fgCat.Cols(1), C1.Win.C1FlexGrid.Column).DataType = Type.GetType("System.Boolean")
                ' Columns 0, 2, 4, 5 and 8 get no DataType or Format. The grid shows whatever
                ' value is placed in them as it stands, with no numeric or date formatting.
                Me.fgCat.Cols(2).Caption = "Boleto BO"
                Me.fgCat.Cols(3).Caption = "Conciliado BO"
                CType(Me.fgCat.Cols(3), C1.Win.C1FlexGrid.Column).DataType = Type.GetType("System.Boolean")
                Me.fgCat.Cols(4).Caption = "L.A. BSP"
                Me.fgCat.Cols(5).Caption = "L.A. BO"
                Me.fgCat.Cols(6).Caption = "Fecha Emision BSP"
                ' Type.GetType with a bare name such as "System.DateTime" resolves the core
                ' library type. A misspelled name returns Nothing instead of raising an error, and
                ' Nothing would then be assigned as the column's data type, so each of these type
                ' strings must be written exactly.
                CType(Me.fgCat.Cols(6), C1.Win.C1FlexGrid.Column).DataType = Type.GetType("System.DateTime")
                ' In a .NET custom date format, "/" stands for the current culture's date
                ' separator. The day-first order is fixed, but the separator shown may not be a
                ' slash.
                CType(Me.fgCat.Cols(6), C1.Win.C1FlexGrid.Column).Format = "dd/MM/yyyy"
                ' Issue dates are locked against editing. Columns not set here keep the grid's own
                ' editing setting.
                CType(Me.fgCat.Cols(6), C1.Win.C1FlexGrid.Column).AllowEditing = False
                ' The BO issue date repeats the BSP date's type, format and editing lock. These
                ' three settings appear for both date columns in each of the three languages, six
                ' places in all, so a change to the date format has to be made in every one of
                ' them.
                Me.fgCat.Cols(7).Caption = "Fecha Emision BO"
                CType(Me.fgCat.Cols(7), C1.Win.C1FlexGrid.Column).DataType = Type.GetType("System.DateTime")
                CType(Me.fgCat.Cols(7), C1.Win.C1FlexGrid.Column).Format = "dd/MM/yyyy"
                CType(Me.fgCat.Cols(7), C1.Win.C1FlexGrid.Column).AllowEditing = False
                ' Ticket type is the only single column among the pairs and triples. It is the
                ' reason the first amount triple starts at index 9 rather than 8.
                Me.fgCat.Cols(8).Caption = "Tipo Boleto"
                Me.fgCat.Cols(9).Caption = "Contado BSP"
                CType(Me.fgCat.Cols(9), C1.Win.C1FlexGrid.Column).DataType = Type.GetType("System.Double")
                ' The standard "n" format adds group separators and the culture's default number
                ' of decimals. For example, 1234.5 shows as 1,234.50 under a culture with comma
                ' grouping and two decimals.
                CType(Me.fgCat.Cols(9), C1.Win.C1FlexGrid.Column).Format = "n"
                Me.fgCat.Cols(10).Caption = "Contado BO"
                CType(Me.fgCat.Cols(10), C1.Win.C1FlexGrid.Column).DataType = Type.GetType("System.Double")
                CType(Me.fgCat.Cols(10), C1.Win.C1FlexGrid.Column).Format = "n"
                ' Each difference column gets the same Double type and "n" format as its two
                ' amounts, so BSP, BO and difference show the same number of decimals side by
                ' side.
                Me.fgCat.Cols(11).Caption = "Dif. Contado"
                CType(Me.fgCat.Cols(11), C1.Win.C1FlexGrid.Column).DataType = Type.GetType("System.Double")
                CType(Me.fgCat.Cols(11), C1.Win.C1FlexGrid.Column).Format = "n"
                ' Credit is the second amount triple, at 12–14, three columns after the cash
                ' triple. Every triple follows the same BSP, BO, difference order.
                Me.fgCat.Cols(12).Caption = "Credito BSP"
                CType(Me.fgCat.Cols(12), C1.Win.C1FlexGrid.Column).DataType = Type.GetType("System.Double")
                CType(Me.fgCat.Cols(12), C1.Win.C1FlexGrid.Column).Format = "n"
                Me.fgCat.Cols(13).Caption = "Credito BO"
                CType(Me.fgCat.Cols(13), C1.Win.C1FlexGrid.Column).DataType = Type.GetType("System.Double")
                CType(Me.fgCat.Cols(13), C1.Win.C1FlexGrid.Column).Format = "n"
                Me.fgCat.Cols(14).Caption = "Dif. Credito"
                CType(Me.fgCat.Cols(14), C1.Win.C1FlexGrid.Column).DataType = Type.GetType("System.Double")
                CType(Me.fgCat.Cols(14), C1.Win.C1FlexGrid.Column).Format = "n"
                ' The tax triple sits at 15–17. Its BSP, BO and difference columns are set up
                ' exactly like the cash and credit triples.
                Me.fgCat.Cols(15).Caption = "Impuestos BSP"
                CType(Me.fgCat.Cols(15), C1.Win.C1FlexGrid.Column).DataType = Type.GetType("System.Double")
                CType(Me.fgCat.Cols(15), C1.Win.C1FlexGrid.Column).Format = "n"
                Me.fgCat.Cols(16).Caption = "Impuestos BO"
                CType(Me.fgCat.Cols(16), C1.Win.C1FlexGrid.Column).DataType = Type.GetType("System.Double")
                CType(Me.fgCat.Cols(16), C1.Win.C1FlexGrid.Column).Format = "n"
                Me.fgCat.Cols(17).Caption = "Dif. Impuestos"
                CType(Me.fgCat.Cols(17), C1.Win.C1FlexGrid.Column).DataType = Type.GetType("System.Double")
                CType(Me.fgCat.Cols(17), C1.Win.C1FlexGrid.Column).Format = "n"
                ' The ticket amount triple at 18–20 is the last one before the commission rate
                ' pair. That pair breaks the run of triples.
                Me.fgCat.Cols(18).Caption = "Monto Boleto BSP"
                CType(Me.fgCat.Cols(18), C1.Win.C1FlexGrid.Column).DataType = Type.GetType("System.Double")
                CType(Me.fgCat.Cols(18), C1.Win.C1FlexGrid.Column).Format = "n"
                Me.fgCat.Cols(19).Caption = "Monto Boleto BO"
                CType(Me.fgCat.Cols(19), C1.Win.C1FlexGrid.Column).DataType = Type.GetType("System.Double")
                CType(Me.fgCat.Cols(19), C1.Win.C1FlexGrid.Column).Format = "n"
                Me.fgCat.Cols(20).Caption = "Dif. Monto Boleto"
                CType(Me.fgCat.Cols(20), C1.Win.C1FlexGrid.Column).DataType = Type.GetType("System.Double")
                CType(Me.fgCat.Cols(20), C1.Win.C1FlexGrid.Column).Format = "n"
                ' The commission rate is a BSP/BO pair with no difference column, so it takes only
                ' 21–22 and the commission amount triple begins at 23. A difference column
                ' inserted here would push every later index up by one in all three languages.
                Me.fgCat.Cols(21).Caption = "% Comision BSP"
                CType(Me.fgCat.Cols(21), C1.Win.C1FlexGrid.Column).DataType = Type.GetType("System.Double")
                ' The "p" format multiplies by 100, so the rate must be stored as a fraction. A
                ' stored 0.1 shows as 10.00 with a percent sign, while a stored 10 would show as
                ' 1,000.00.
                CType(Me.fgCat.Cols(21), C1.Win.C1FlexGrid.Column).Format = "p"
                Me.fgCat.Cols(22).Caption = "% Comision BO"
                CType(Me.fgCat.Cols(22), C1.Win.C1FlexGrid.Column).DataType = Type.GetType("System.Double")
                CType(Me.fgCat.Cols(22), C1.Win.C1FlexGrid.Column).Format = "p"
                ' Commission amounts use "n", unlike the rates just before them. Values here are
                ' shown as plain numbers and are not multiplied by 100; the "p" rule applies only
                ' to 21 and 22.
                Me.fgCat.Cols(23).Caption = "Comision BSP"
                CType(Me.fgCat.Cols(23), C1.Win.C1FlexGrid.Column).DataType = Type.GetType("System.Double")
                CType(Me.fgCat.Cols(23), C1.Win.C1FlexGrid.Column).Format = "n"
                Me.fgCat.Cols(24).Caption = "Comision BO"
                CType(Me.fgCat.Cols(24), C1.Win.C1FlexGrid.Column).DataType = Type.GetType("System.Double")
                CType(Me.fgCat.Cols(24), C1.Win.C1FlexGrid.Column).Format = "n"
                Me.fgCat.Cols(25).Caption = "Dif. Comision"
                CType(Me.fgCat.Cols(25), C1.Win.C1FlexGrid.Column).DataType = Type.GetType("System.Double")
                CType(Me.fgCat.Cols(25), C1.Win.C1FlexGrid.Column).Format = "n"
                ' Only the Spanish captions single out Costa Rica: columns 26–28 read ICT there
                ' and I.V.A. Comision elsewhere. Type and format are identical in both branches,
                ' and English and Portuguese use one caption for every country.
                If modTalviVo.strPais = "COSTA RICA" Then
                    ' For Costa Rica this ICT triple at 26–28 stays visible, while the country
                    ' triple at 29–31 is hidden further down. The two settings are made
                    ' independently, so one can change without the other.
                    Me.fgCat.Cols(26).Caption = "ICT BSP"
                    CType(Me.fgCat.Cols(26), C1.Win.C1FlexGrid.Column).DataType = Type.GetType("System.Double")
                    CType(Me.fgCat.Cols(26), C1.Win.C1FlexGrid.Column).Format = "n"
                    Me.fgCat.Cols(27).Caption = "ICT BO"
                    CType(Me.fgCat.Cols(27), C1.Win.C1FlexGrid.Column).DataType = Type.GetType("System.Double")
                    CType(Me.fgCat.Cols(27), C1.Win.C1FlexGrid.Column).Format = "n"
                    Me.fgCat.Cols(28).Caption = "Dif. ICT"
                    CType(Me.fgCat.Cols(28), C1.Win.C1FlexGrid.Column).DataType = Type.GetType("System.Double")
                    CType(Me.fgCat.Cols(28), C1.Win.C1FlexGrid.Column).Format = "n"
                Else
                    ' Every country other than Costa Rica takes this caption, Colombia included.
                    ' Only the caption text differs from the branch above.
                    Me.fgCat.Cols(26).Caption = "I.V.A. Comision BSP"
                    CType(Me.fgCat.Cols(26), C1.Win.C1FlexGrid.Column).DataType = Type.GetType("System.Double")
                    CType(Me.fgCat.Cols(26), C1.Win.C1FlexGrid.Column).Format = "n"
                    Me.fgCat.Cols(27).Caption = "I.V.A. Comision BO"
                    CType(Me.fgCat.Cols(27), C1.Win.C1FlexGrid.Column).DataType = Type.GetType("System.Double")
                    CType(Me.fgCat.Cols(27), C1.Win.C1FlexGrid.Column).Format = "n"
                    Me.fgCat.Cols(28).Caption = "Dif. I.V.A. Com."
                    CType(Me.fgCat.Cols(28), C1.Win.C1FlexGrid.Column).DataType = Type.GetType("System.Double")
                    CType(Me.fgCat.Cols(28), C1.Win.C1FlexGrid.Column).Format = "n"
                End If
                ' Columns 29–31 carry a country-specific BSP/BO/difference triple. The three
                ' Select blocks must list the same countries so the three columns agree on label
                ' and visibility.
                Select Case modTalviVo.strPais
                    ' Mexico's triple is captioned Gastos Anul. in Spanish and Portuguese but
                    ' Canc. Fee in English. A caption change for Mexico has to be made in each
                    ' language branch separately.
                    Case "MEXICO"
                        Me.fgCat.Cols(29).Caption = "Gastos Anul. BSP"
                        CType(Me.fgCat.Cols(29), C1.Win.C1FlexGrid.Column).DataType = Type.GetType("System.Double")
                        CType(Me.fgCat.Cols(29), C1.Win.C1FlexGrid.Column).Format = "n"
                    ' Colombia's column 29 carries the same Spanish caption in all three
                    ' languages. Only in Spanish is it followed by the Colombia-only triples at
                    ' 32–40.
                    Case "COLOMBIA"
                        Me.fgCat.Cols(29).Caption = "Retención en Fuente BSP"
                        CType(Me.fgCat.Cols(29), C1.Win.C1FlexGrid.Column).DataType = Type.GetType("System.Double")
                        CType(Me.fgCat.Cols(29), C1.Win.C1FlexGrid.Column).Format = "n"
                    ' A Case listing several values matches if strPais equals any one of them, so
                    ' Argentina and Peru get identical captions in all three columns of the
                    ' triple.
                    Case "ARGENTINA", "PERU"
                        Me.fgCat.Cols(29).Caption = "Over BSP"
                        CType(Me.fgCat.Cols(29), C1.Win.C1FlexGrid.Column).DataType = Type.GetType("System.Double")
                        CType(Me.fgCat.Cols(29), C1.Win.C1FlexGrid.Column).Format = "n"
                    Case "URUGUAY"
                        Me.fgCat.Cols(29).Caption = "Bonificación BSP"
                        CType(Me.fgCat.Cols(29), C1.Win.C1FlexGrid.Column).DataType = Type.GetType("System.Double")
                        CType(Me.fgCat.Cols(29), C1.Win.C1FlexGrid.Column).Format = "n"
                    Case "COSTA RICA", "SALVADOR"
                        ' Hiding the column instead of dropping it keeps every later index the
                        ' same as in the other countries. The whole layout addresses columns by
                        ' fixed position.
                        CType(Me.fgCat.Cols(29), C1.Win.C1FlexGrid.Column).Visible = False
                    ' Jamaica gets the Canc. Fee captions, and it keeps them in every language.
                    Case "JAMAICA"
                        Me.fgCat.Cols(29).Caption = "Canc. Fee BSP"
                        CType(Me.fgCat.Cols(29), C1.Win.C1FlexGrid.Column).DataType = Type.GetType("System.Double")
                        CType(Me.fgCat.Cols(29), C1.Win.C1FlexGrid.Column).Format = "n"
                    ' Countries not listed above, including any unrecognised value, keep these
                    ' columns numeric and visible but get no caption.
                    Case Else
                        CType(Me.fgCat.Cols(29), C1.Win.C1FlexGrid.Column).DataType = Type.GetType("System.Double")
                        CType(Me.fgCat.Cols(29), C1.Win.C1FlexGrid.Column).Format = "n"
                End Select
                ' This block repeats the country list of the block above, this time for the BO
                ' column. Adding a country means adding it here, in the blocks before and after,
                ' and in the three matching blocks of the English and Portuguese layouts: nine
                ' blocks in all.
                Select Case modTalviVo.strPais
                    Case "MEXICO"
                        Me.fgCat.Cols(30).Caption = "Gastos Anul. BO"
                        CType(Me.fgCat.Cols(30), C1.Win.C1FlexGrid.Column).DataType = Type.GetType("System.Double")
                        CType(Me.fgCat.Cols(30), C1.Win.C1FlexGrid.Column).Format = "n"
                    Case "COLOMBIA"
                        Me.fgCat.Cols(30).Caption = "Retención en Fuente BO"
                        CType(Me.fgCat.Cols(30), C1.Win.C1FlexGrid.Column).DataType = Type.GetType("System.Double")
                        CType(Me.fgCat.Cols(30), C1.Win.C1FlexGrid.Column).Format = "n"
                    Case "ARGENTINA", "PERU"
                        Me.fgCat.Cols(30).Caption = "Over BO"
                        CType(Me.fgCat.Cols(30), C1.Win.C1FlexGrid.Column).DataType = Type.GetType("System.Double")
                        CType(Me.fgCat.Cols(30), C1.Win.C1FlexGrid.Column).Format = "n"
                    Case "URUGUAY"
                        Me.fgCat.Cols(30).Caption = "Bonificación BO"
                        CType(Me.fgCat.Cols(30), C1.Win.C1FlexGrid.Column).DataType = Type.GetType("System.Double")
                        CType(Me.fgCat.Cols(30), C1.Win.C1FlexGrid.Column).Format = "n"
                    Case "COSTA RICA", "SALVADOR"
                        CType(Me.fgCat.Cols(30), C1.Win.C1FlexGrid.Column).Visible = False
                    Case "JAMAICA"
                        Me.fgCat.Cols(30).Caption = "Canc. Fee BO"
                        CType(Me.fgCat.Cols(30), C1.Win.C1FlexGrid.Column).DataType = Type.GetType("System.Double")
                        CType(Me.fgCat.Cols(30), C1.Win.C1FlexGrid.Column).Format = "n"
                    Case Else
                        CType(Me.fgCat.Cols(30), C1.Win.C1FlexGrid.Column).DataType = Type.GetType("System.Double")
                        CType(Me.fgCat.Cols(30), C1.Win.C1FlexGrid.Column).Format = "n"
                End Select
                ' The difference column's Select completes the set of three. If a country hid 29
                ' and 30 but fell to Case Else here, column 31 would stay visible on its own.
                Select Case modTalviVo.strPais
                    Case "MEXICO"
                        Me.fgCat.Cols(31).Caption = "Dif. Gastos Anul."
                        CType(Me.fgCat.Cols(31), C1.Win.C1FlexGrid.Column).DataType = Type.GetType("System.Double")
                        CType(Me.fgCat.Cols(31), C1.Win.C1FlexGrid.Column).Format = "n"
                    Case "COLOMBIA"
                        Me.fgCat.Cols(31).Caption = "Dif. Retención en Fuente"
                        CType(Me.fgCat.Cols(31), C1.Win.C1FlexGrid.Column).DataType = Type.GetType("System.Double")
                        CType(Me.fgCat.Cols(31), C1.Win.C1FlexGrid.Column).Format = "n"
                    Case "ARGENTINA", "PERU"
                        Me.fgCat.Cols(31).Caption = "Dif. Over"
                        CType(Me.fgCat.Cols(31), C1.Win.C1FlexGrid.Column).DataType = Type.GetType("System.Double")
                        CType(Me.fgCat.Cols(31), C1.Win.C1FlexGrid.Column).Format = "n"
                    Case "URUGUAY"
                        Me.fgCat.Cols(31).Caption = "Dif. Bonificación"
                        CType(Me.fgCat.Cols(31), C1.Win.C1FlexGrid.Column).DataType = Type.GetType("System.Double")
                        CType(Me.fgCat.Cols(31), C1.Win.C1FlexGrid.Column).Format = "n"
                    Case "COSTA RICA", "SALVADOR"
                        CType(Me.fgCat.Cols(31), C1.Win.C1FlexGrid.Column).Visible = False
                    Case "JAMAICA"
                        Me.fgCat.Cols(31).Caption = "Dif. Canc. Fee"
                        CType(Me.fgCat.Cols(31), C1.Win.C1FlexGrid.Column).DataType = Type.GetType("System.Double")
                        CType(Me.fgCat.Cols(31), C1.Win.C1FlexGrid.Column).Format = "n"
                    Case Else
                        CType(Me.fgCat.Cols(31), C1.Win.C1FlexGrid.Column).DataType = Type.GetType("System.Double")
                        CType(Me.fgCat.Cols(31), C1.Win.C1FlexGrid.Column).Format = "n"
                End Select
                ' Colombia is the only country whose layout goes past column 47. This branch
                ' relies on the 58-column count set at the top of the method.
                If modTalviVo.strPais = "COLOMBIA" Then
                    ' Rte I.V.A. is the first of the three Colombia-only triples. It takes 32–34,
                    ' the position every other country gives to Neto.
                    Me.fgCat.Cols(32).Caption = "Rte I.V.A. BSP"
                    CType(Me.fgCat.Cols(32), C1.Win.C1FlexGrid.Column).DataType = Type.GetType("System.Double")
                    CType(Me.fgCat.Cols(32), C1.Win.C1FlexGrid.Column).Format = "n"
                    Me.fgCat.Cols(33).Caption = "Rte I.V.A. BO"
                    CType(Me.fgCat.Cols(33), C1.Win.C1FlexGrid.Column).DataType = Type.GetType("System.Double")
                    CType(Me.fgCat.Cols(33), C1.Win.C1FlexGrid.Column).Format = "n"
                    Me.fgCat.Cols(34).Caption = "Dif. Rte I.V.A."
                    CType(Me.fgCat.Cols(34), C1.Win.C1FlexGrid.Column).DataType = Type.GetType("System.Double")
                    CType(Me.fgCat.Cols(34), C1.Win.C1FlexGrid.Column).Format = "n"

                    ' Rte ICA at 35–37 and Pres. Com. at 38–40 continue the Colombia-only block,
                    ' which shifts everything after it by nine.
                    Me.fgCat.Cols(35).Caption = "Rte ICA BSP"
                    CType(Me.fgCat.Cols(35), C1.Win.C1FlexGrid.Column).DataType = Type.GetType("System.Double")
                    CType(Me.fgCat.Cols(35), C1.Win.C1FlexGrid.Column).Format = "n"
                    Me.fgCat.Cols(36).Caption = "Rte ICA BO"
                    CType(Me.fgCat.Cols(36), C1.Win.C1FlexGrid.Column).DataType = Type.GetType("System.Double")
                    CType(Me.fgCat.Cols(36), C1.Win.C1FlexGrid.Column).Format = "n"
                    Me.fgCat.Cols(37).Caption = "Dif. Rte ICA"
                    CType(Me.fgCat.Cols(37), C1.Win.C1FlexGrid.Column).DataType = Type.GetType("System.Double")
                    CType(Me.fgCat.Cols(37), C1.Win.C1FlexGrid.Column).Format = "n"

                    ' Pres. Com. ends the inserted block at 40. Three triples make 3 × 3 = 9
                    ' columns, which is exactly how far Neto moves: 32 + 9 = 41.
                    Me.fgCat.Cols(38).Caption = "Pres. Com. BSP"
                    CType(Me.fgCat.Cols(38), C1.Win.C1FlexGrid.Column).DataType = Type.GetType("System.Double")
                    CType(Me.fgCat.Cols(38), C1.Win.C1FlexGrid.Column).Format = "n"
                    Me.fgCat.Cols(39).Caption = "Pres. Com. BO"
                    CType(Me.fgCat.Cols(39), C1.Win.C1FlexGrid.Column).DataType = Type.GetType("System.Double")
                    CType(Me.fgCat.Cols(39), C1.Win.C1FlexGrid.Column).Format = "n"
                    Me.fgCat.Cols(40).Caption = "Dif. Pres. Com."
                    CType(Me.fgCat.Cols(40), C1.Win.C1FlexGrid.Column).DataType = Type.GetType("System.Double")
                    CType(Me.fgCat.Cols(40), C1.Win.C1FlexGrid.Column).Format = "n"

                    ' Neto lands at 41–43 only for Colombia. Every other layout puts Neto at 32–34
                    ' and keeps 41–43 as hidden columns, so the same index holds different data
                    ' depending on the country.
                    Me.fgCat.Cols(41).Caption = "Neto BSP"
                    CType(Me.fgCat.Cols(41), C1.Win.C1FlexGrid.Column).DataType = Type.GetType("System.Double")
                    CType(Me.fgCat.Cols(41), C1.Win.C1FlexGrid.Column).Format = "n"
                    Me.fgCat.Cols(42).Caption = "Neto BO"
                    CType(Me.fgCat.Cols(42), C1.Win.C1FlexGrid.Column).DataType = Type.GetType("System.Double")
                    CType(Me.fgCat.Cols(42), C1.Win.C1FlexGrid.Column).Format = "n"
                    ' Dif. Neto lands at 43 in this layout and at 34 in the general one. It has
                    ' the same type and format in both places.
                    Me.fgCat.Cols(43).Caption = "Dif. Neto"
                    CType(Me.fgCat.Cols(43), C1.Win.C1FlexGrid.Column).DataType = Type.GetType("System.Double")
                    CType(Me.fgCat.Cols(43), C1.Win.C1FlexGrid.Column).Format = "n"

                    ' The Tarjeta, Estatus and DomInt pairs also move by nine: Tarjeta BSP goes
                    ' from 35 to 44, and DomInt BO from 40 to 49. None of the six gets a type or
                    ' format, so they show plain values.
                    Me.fgCat.Cols(44).Caption = "Tarjeta BSP"
                    Me.fgCat.Cols(45).Caption = "Tarjeta BO"
                    Me.fgCat.Cols(46).Caption = "Estatus BSP"
                    Me.fgCat.Cols(47).Caption = "Estatus BO"
                    ' DomInt at 48 and 49 uses the indices that the non-Colombia branch captions
                    ' Agente and Póliza. Those captions are set only outside Colombia, so the two
                    ' uses never meet on the same grid.
                    Me.fgCat.Cols(48).Caption = "DomInt BSP"
                    Me.fgCat.Cols(49).Caption = "DomInt BO"
                    ' In this layout the three hidden columns sit at 50–52. They are the general
                    ' layout's hidden 41–43, moved up by nine to make room for the Rte I.V.A., Rte
                    ' ICA and Pres. Com. triples.
                    CType(Me.fgCat.Cols(50), C1.Win.C1FlexGrid.Column).Visible = False
                    ' The hidden columns are adjacent, at 50, 51 and 52. They get only Visible =
                    ' False here, with no caption, type or format.
                    CType(Me.fgCat.Cols(51), C1.Win.C1FlexGrid.Column).Visible = False
                    CType(Me.fgCat.Cols(52), C1.Win.C1FlexGrid.Column).Visible = False

                    ' Serie Docto. and Documento move up by nine (44 to 53, 45 to 54), while Ruta
                    ' and Observaciones move by ten (46 to 56, 47 to 57). Column 55 keeps its
                    ' default setup here.
                    Me.fgCat.Cols(53).Caption = "Serie Docto."
                    ' Documento at 54 sits right after Serie Docto. at 53, so both keep the same
                    ' order as in the general layout.
                    Me.fgCat.Cols(54).Caption = "Documento"
                    Me.fgCat.Cols(56).Caption = "Ruta"
                    ' Observaciones at 57 is the highest index this layout addresses. With indices
                    ' 0–57 that makes 58 columns, the count chosen at the top for Colombia.
                    Me.fgCat.Cols(57).Caption = "Observaciones"
                Else
                    ' Outside Colombia, Neto directly follows the country triple, at 32–34.
                    Me.fgCat.Cols(32).Caption = "Neto BSP"
                    ' Neto BSP here is the same field as Neto BSP at 41 in the Colombia branch. It
                    ' gets the same Double type and "n" format.
                    CType(Me.fgCat.Cols(32), C1.Win.C1FlexGrid.Column).DataType = Type.GetType("System.Double")
                    CType(Me.fgCat.Cols(32), C1.Win.C1FlexGrid.Column).Format = "n"
                    Me.fgCat.Cols(33).Caption = "Neto BO"
                    CType(Me.fgCat.Cols(33), C1.Win.C1FlexGrid.Column).DataType = Type.GetType("System.Double")
                    CType(Me.fgCat.Cols(33), C1.Win.C1FlexGrid.Column).Format = "n"
                    Me.fgCat.Cols(34).Caption = "Dif. Neto"
                    CType(Me.fgCat.Cols(34), C1.Win.C1FlexGrid.Column).DataType = Type.GetType("System.Double")
                    CType(Me.fgCat.Cols(34), C1.Win.C1FlexGrid.Column).Format = "n"

                    ' In this branch the Tarjeta pair sits at 35–36, directly after Neto. In the
                    ' Colombia branch the same captions sit at 44–45.
                    Me.fgCat.Cols(35).Caption = "Tarjeta BSP"
                    Me.fgCat.Cols(36).Caption = "Tarjeta BO"
                    Me.fgCat.Cols(37).Caption = "Estatus BSP"
                    Me.fgCat.Cols(38).Caption = "Estatus BO"
                    Me.fgCat.Cols(39).Caption = "DomInt BSP"
                    Me.fgCat.Cols(40).Caption = "DomInt BO"
                    ' Columns 41–43 exist but are hidden. This keeps Serie Docto., Documento, Ruta
                    ' and Observaciones at 44–47, which fits the 48-column count.
                    CType(Me.fgCat.Cols(41), C1.Win.C1FlexGrid.Column).Visible = False
                    CType(Me.fgCat.Cols(42), C1.Win.C1FlexGrid.Column).Visible = False
                    CType(Me.fgCat.Cols(43), C1.Win.C1FlexGrid.Column).Visible = False

                    ' Serie Docto. at 44 comes right after the three hidden columns. This matches
                    ' the English and Portuguese layouts, which also caption 44–47.
                    Me.fgCat.Cols(44).Caption = "Serie Docto."
                    Me.fgCat.Cols(45).Caption = "Documento"
                    Me.fgCat.Cols(46).Caption = "Ruta"
                    Me.fgCat.Cols(47).Caption = "Observaciones"

                    ' Only this Spanish, non-Colombia path captions columns 48 and 49. For other
                    ' keys the count is 48, so these indices exist only while this check matches
                    ' the one at the top.
                    Select Case modTalviVo.strProductKey
                        ' Only the key is tested here, not the country, because the surrounding
                        ' Else has already excluded Colombia. With the key matched the count is
                        ' 50, so indices 48 and 49 are in range.
                        Case "QAWPYCBHMKSFEUGVYA"
                            ' Agente and Póliza take the two columns beyond the general 48. They
                            ' get no type or format, so they show plain values.
                            Me.fgCat.Cols(48).Caption = "Agente"
                            Me.fgCat.Cols(49).Caption = "Póliza"
                    End Select
                End If
            ' The English layout keeps the general positions for every country. It has no Colombia
            ' block, Net is always at 32–34, and the hidden columns are always 41–43.
            Case 2
                ' Column 0 in English has the same position and lack of type as Boleto BSP in
                ' Spanish. Only the caption text changes.
                Me.fgCat.Cols(0).Caption = "Document Number BSP"
                Me.fgCat.Cols(1).Caption = "Conciliated BSP"
                CType(Me.fgCat.Cols(1), C1.Win.C1FlexGrid.Column).DataType = Type.GetType("System.Boolean")
                Me.fgCat.Cols(2).Caption = "Document Number BO"
                Me.fgCat.Cols(3).Caption = "Conciliated BO"
                CType(Me.fgCat.Cols(3), C1.Win.C1FlexGrid.Column).DataType = Type.GetType("System.Boolean")
                ' The A/L pair, like the L.A. pair in Spanish, gets no type or format.
                Me.fgCat.Cols(4).Caption = "A/L BSP"
                Me.fgCat.Cols(5).Caption = "A/L BO"
                ' English dates use the same day-first "dd/MM/yyyy" format as Spanish. The order
                ' shown comes from the column format, not from the language selected.
                Me.fgCat.Cols(6).Caption = "Issue Date BSP"
                CType(Me.fgCat.Cols(6), C1.Win.C1FlexGrid.Column).DataType = Type.GetType("System.DateTime")
                CType(Me.fgCat.Cols(6), C1.Win.C1FlexGrid.Column).Format = "dd/MM/yyyy"
                CType(Me.fgCat.Cols(6), C1.Win.C1FlexGrid.Column).AllowEditing = False
                Me.fgCat.Cols(7).Caption = "Issue Date BO"
                CType(Me.fgCat.Cols(7), C1.Win.C1FlexGrid.Column).DataType = Type.GetType("System.DateTime")
                CType(Me.fgCat.Cols(7), C1.Win.C1FlexGrid.Column).Format = "dd/MM/yyyy"
                CType(Me.fgCat.Cols(7), C1.Win.C1FlexGrid.Column).AllowEditing = False
                ' Ticket Type at 8 is the single column before the amount triples, as in the
                ' Spanish layout.
                Me.fgCat.Cols(8).Caption = "Ticket Type"
                Me.fgCat.Cols(9).Caption = "Cash BSP"
                CType(Me.fgCat.Cols(9), C1.Win.C1FlexGrid.Column).DataType = Type.GetType("System.Double")
                CType(Me.fgCat.Cols(9), C1.Win.C1FlexGrid.Column).Format = "n"
                Me.fgCat.Cols(10).Caption = "Cash BO"
                CType(Me.fgCat.Cols(10), C1.Win.C1FlexGrid.Column).DataType = Type.GetType("System.Double")
                CType(Me.fgCat.Cols(10), C1.Win.C1FlexGrid.Column).Format = "n"
                Me.fgCat.Cols(11).Caption = "Diff. Cash"
                CType(Me.fgCat.Cols(11), C1.Win.C1FlexGrid.Column).DataType = Type.GetType("System.Double")
                CType(Me.fgCat.Cols(11), C1.Win.C1FlexGrid.Column).Format = "n"
                Me.fgCat.Cols(12).Caption = "Credit BSP"
                CType(Me.fgCat.Cols(12), C1.Win.C1FlexGrid.Column).DataType = Type.GetType("System.Double")
                CType(Me.fgCat.Cols(12), C1.Win.C1FlexGrid.Column).Format = "n"
                Me.fgCat.Cols(13).Caption = "Credit BO"
                CType(Me.fgCat.Cols(13), C1.Win.C1FlexGrid.Column).DataType = Type.GetType("System.Double")
                CType(Me.fgCat.Cols(13), C1.Win.C1FlexGrid.Column).Format = "n"
                Me.fgCat.Cols(14).Caption = "Diff. Credit"
                CType(Me.fgCat.Cols(14), C1.Win.C1FlexGrid.Column).DataType = Type.GetType("System.Double")
                CType(Me.fgCat.Cols(14), C1.Win.C1FlexGrid.Column).Format = "n"
                Me.fgCat.Cols(15).Caption = "Taxes BSP"
                CType(Me.fgCat.Cols(15), C1.Win.C1FlexGrid.Column).DataType = Type.GetType("System.Double")
                CType(Me.fgCat.Cols(15), C1.Win.C1FlexGrid.Column).Format = "n"
                Me.fgCat.Cols(16).Caption = "Taxes BO"
                CType(Me.fgCat.Cols(16), C1.Win.C1FlexGrid.Column).DataType = Type.GetType("System.Double")
                CType(Me.fgCat.Cols(16), C1.Win.C1FlexGrid.Column).Format = "n"
                Me.fgCat.Cols(17).Caption = "Diff. Taxes"
                CType(Me.fgCat.Cols(17), C1.Win.C1FlexGrid.Column).DataType = Type.GetType("System.Double")
                CType(Me.fgCat.Cols(17), C1.Win.C1FlexGrid.Column).Format = "n"
                Me.fgCat.Cols(18).Caption = "Ticket Amount BSP"
                CType(Me.fgCat.Cols(18), C1.Win.C1FlexGrid.Column).DataType = Type.GetType("System.Double")
                CType(Me.fgCat.Cols(18), C1.Win.C1FlexGrid.Column).Format = "n"
                Me.fgCat.Cols(19).Caption = "Ticket Amount BO"
                CType(Me.fgCat.Cols(19), C1.Win.C1FlexGrid.Column).DataType = Type.GetType("System.Double")
                CType(Me.fgCat.Cols(19), C1.Win.C1FlexGrid.Column).Format = "n"
                Me.fgCat.Cols(20).Caption = "Diff. Ticket Amount"
                CType(Me.fgCat.Cols(20), C1.Win.C1FlexGrid.Column).DataType = Type.GetType("System.Double")
                CType(Me.fgCat.Cols(20), C1.Win.C1FlexGrid.Column).Format = "n"
                ' The rates again use "p", so the same fraction rule holds: a stored 0.05 shows as
                ' 5.00 with the culture's percent sign.
                Me.fgCat.Cols(21).Caption = "Comm. Rate BSP"
                CType(Me.fgCat.Cols(21), C1.Win.C1FlexGrid.Column).DataType = Type.GetType("System.Double")
                CType(Me.fgCat.Cols(21), C1.Win.C1FlexGrid.Column).Format = "p"
                Me.fgCat.Cols(22).Caption = "Comm. Rate BO"
                CType(Me.fgCat.Cols(22), C1.Win.C1FlexGrid.Column).DataType = Type.GetType("System.Double")
                CType(Me.fgCat.Cols(22), C1.Win.C1FlexGrid.Column).Format = "p"
                Me.fgCat.Cols(23).Caption = "Commission BSP"
                CType(Me.fgCat.Cols(23), C1.Win.C1FlexGrid.Column).DataType = Type.GetType("System.Double")
                CType(Me.fgCat.Cols(23), C1.Win.C1FlexGrid.Column).Format = "n"
                Me.fgCat.Cols(24).Caption = "Commission BO"
                CType(Me.fgCat.Cols(24), C1.Win.C1FlexGrid.Column).DataType = Type.GetType("System.Double")
                CType(Me.fgCat.Cols(24), C1.Win.C1FlexGrid.Column).Format = "n"
                Me.fgCat.Cols(25).Caption = "Diff. Commission"
                CType(Me.fgCat.Cols(25), C1.Win.C1FlexGrid.Column).DataType = Type.GetType("System.Double")
                CType(Me.fgCat.Cols(25), C1.Win.C1FlexGrid.Column).Format = "n"
                Me.fgCat.Cols(26).Caption = "Comm. Taxes BSP"
                CType(Me.fgCat.Cols(26), C1.Win.C1FlexGrid.Column).DataType = Type.GetType("System.Double")
                CType(Me.fgCat.Cols(26), C1.Win.C1FlexGrid.Column).Format = "n"
                Me.fgCat.Cols(27).Caption = "Comm. Taxes BO"
                CType(Me.fgCat.Cols(27), C1.Win.C1FlexGrid.Column).DataType = Type.GetType("System.Double")
                CType(Me.fgCat.Cols(27), C1.Win.C1FlexGrid.Column).Format = "n"
                Me.fgCat.Cols(28).Caption = "Diff. Comm. Taxes"
                CType(Me.fgCat.Cols(28), C1.Win.C1FlexGrid.Column).DataType = Type.GetType("System.Double")
                CType(Me.fgCat.Cols(28), C1.Win.C1FlexGrid.Column).Format = "n"
                ' In English, Mexico and Jamaica share the same Canc. Fee captions, and Colombia
                ' keeps its Spanish caption.
                Select Case modTalviVo.strPais
                    Case "MEXICO"
                        Me.fgCat.Cols(29).Caption = "Canc. Fee BSP"
                        CType(Me.fgCat.Cols(29), C1.Win.C1FlexGrid.Column).DataType = Type.GetType("System.Double")
                        CType(Me.fgCat.Cols(29), C1.Win.C1FlexGrid.Column).Format = "n"
                    Case "COLOMBIA"
                        Me.fgCat.Cols(29).Caption = "Retención en Fuente BSP"
                        CType(Me.fgCat.Cols(29), C1.Win.C1FlexGrid.Column).DataType = Type.GetType("System.Double")
                        CType(Me.fgCat.Cols(29), C1.Win.C1FlexGrid.Column).Format = "n"
                    ' Argentina and Peru get the same Over captions in English as in Spanish. In
                    ' English they differ from Mexico and Jamaica only in caption text.
                    Case "ARGENTINA", "PERU"
                        Me.fgCat.Cols(29).Caption = "Over BSP"
                        CType(Me.fgCat.Cols(29), C1.Win.C1FlexGrid.Column).DataType = Type.GetType("System.Double")
                        CType(Me.fgCat.Cols(29), C1.Win.C1FlexGrid.Column).Format = "n"
                    Case "URUGUAY"
                        Me.fgCat.Cols(29).Caption = "Bonificación BSP"
                        CType(Me.fgCat.Cols(29), C1.Win.C1FlexGrid.Column).DataType = Type.GetType("System.Double")
                        CType(Me.fgCat.Cols(29), C1.Win.C1FlexGrid.Column).Format = "n"
                    ' The same two countries hide 29–31 in Spanish, English and Portuguese, so the
                    ' visibility of this triple does not depend on the language.
                    Case "COSTA RICA", "SALVADOR"
                        CType(Me.fgCat.Cols(29), C1.Win.C1FlexGrid.Column).Visible = False
                    Case "JAMAICA"
                        Me.fgCat.Cols(29).Caption = "Canc. Fee BSP"
                        CType(Me.fgCat.Cols(29), C1.Win.C1FlexGrid.Column).DataType = Type.GetType("System.Double")
                        CType(Me.fgCat.Cols(29), C1.Win.C1FlexGrid.Column).Format = "n"
                    Case Else
                        CType(Me.fgCat.Cols(29), C1.Win.C1FlexGrid.Column).DataType = Type.GetType("System.Double")
                        CType(Me.fgCat.Cols(29), C1.Win.C1FlexGrid.Column).Format = "n"
                End Select
                ' As in Spanish, the BO column's country list has to match the list in the blocks
                ' before and after it.
                Select Case modTalviVo.strPais
                    Case "MEXICO"
                        Me.fgCat.Cols(30).Caption = "Canc. Fee BO"
                        CType(Me.fgCat.Cols(30), C1.Win.C1FlexGrid.Column).DataType = Type.GetType("System.Double")
                        CType(Me.fgCat.Cols(30), C1.Win.C1FlexGrid.Column).Format = "n"
                    Case "COLOMBIA"
                        Me.fgCat.Cols(30).Caption = "Retención en Fuente BO"
                        CType(Me.fgCat.Cols(30), C1.Win.C1FlexGrid.Column).DataType = Type.GetType("System.Double")
                        CType(Me.fgCat.Cols(30), C1.Win.C1FlexGrid.Column).Format = "n"
                    Case "ARGENTINA", "PERU"
                        Me.fgCat.Cols(30).Caption = "Over BO"
                        CType(Me.fgCat.Cols(30), C1.Win.C1FlexGrid.Column).DataType = Type.GetType("System.Double")
                        CType(Me.fgCat.Cols(30), C1.Win.C1FlexGrid.Column).Format = "n"
                    Case "URUGUAY"
                        Me.fgCat.Cols(30).Caption = "Bonificación BO"
                        CType(Me.fgCat.Cols(30), C1.Win.C1FlexGrid.Column).DataType = Type.GetType("System.Double")
                        CType(Me.fgCat.Cols(30), C1.Win.C1FlexGrid.Column).Format = "n"
                    Case "COSTA RICA", "SALVADOR"
                        CType(Me.fgCat.Cols(30), C1.Win.C1FlexGrid.Column).Visible = False
                    Case "JAMAICA"
                        Me.fgCat.Cols(30).Caption = "Canc. Fee BO"
                        CType(Me.fgCat.Cols(30), C1.Win.C1FlexGrid.Column).DataType = Type.GetType("System.Double")
                        CType(Me.fgCat.Cols(30), C1.Win.C1FlexGrid.Column).Format = "n"
                    Case Else
                        CType(Me.fgCat.Cols(30), C1.Win.C1FlexGrid.Column).DataType = Type.GetType("System.Double")
                        CType(Me.fgCat.Cols(30), C1.Win.C1FlexGrid.Column).Format = "n"
                End Select
                Select Case modTalviVo.strPais
                    Case "MEXICO"
                        Me.fgCat.Cols(31).Caption = "DIff. Canc. Fee"
                        CType(Me.fgCat.Cols(31), C1.Win.C1FlexGrid.Column).DataType = Type.GetType("System.Double")
                        CType(Me.fgCat.Cols(31), C1.Win.C1FlexGrid.Column).Format = "n"
                    Case "COLOMBIA"
                        Me.fgCat.Cols(31).Caption = "Diff. Retención en Fuente"
                        CType(Me.fgCat.Cols(31), C1.Win.C1FlexGrid.Column).DataType = Type.GetType("System.Double")
                        CType(Me.fgCat.Cols(31), C1.Win.C1FlexGrid.Column).Format = "n"
                    Case "ARGENTINA", "PERU"
                        Me.fgCat.Cols(31).Caption = "Diff. Over"
                        CType(Me.fgCat.Cols(31), C1.Win.C1FlexGrid.Column).DataType = Type.GetType("System.Double")
                        CType(Me.fgCat.Cols(31), C1.Win.C1FlexGrid.Column).Format = "n"
                    Case "URUGUAY"
                        Me.fgCat.Cols(31).Caption = "Diff. Bonificación"
                        CType(Me.fgCat.Cols(31), C1.Win.C1FlexGrid.Column).DataType = Type.GetType("System.Double")
                        CType(Me.fgCat.Cols(31), C1.Win.C1FlexGrid.Column).Format = "n"
                    ' The values in a multi-value Case can appear in any order. "SALVADOR", "COSTA
                    ' RICA" matches exactly the same countries as the reversed list used above.
                    Case "SALVADOR", "COSTA RICA"
                        CType(Me.fgCat.Cols(31), C1.Win.C1FlexGrid.Column).Visible = False
                    Case "JAMAICA"
                        Me.fgCat.Cols(31).Caption = "DIff. Canc. Fee"
                        CType(Me.fgCat.Cols(31), C1.Win.C1FlexGrid.Column).DataType = Type.GetType("System.Double")
                        CType(Me.fgCat.Cols(31), C1.Win.C1FlexGrid.Column).Format = "n"
                    Case Else
                        CType(Me.fgCat.Cols(31), C1.Win.C1FlexGrid.Column).DataType = Type.GetType("System.Double")
                        CType(Me.fgCat.Cols(31), C1.Win.C1FlexGrid.Column).Format = "n"
                End Select
                ' Net is fixed at 32–34 here, even for Colombia, unlike in the Spanish layout.
                Me.fgCat.Cols(32).Caption = "Net BSP"
                ' Net at 32–34 is typed and formatted like the other amount triples. Only its
                ' position is fixed, for every country including Colombia.
                CType(Me.fgCat.Cols(32), C1.Win.C1FlexGrid.Column).DataType = Type.GetType("System.Double")
                CType(Me.fgCat.Cols(32), C1.Win.C1FlexGrid.Column).Format = "n"
                Me.fgCat.Cols(33).Caption = "Net BO"
                CType(Me.fgCat.Cols(33), C1.Win.C1FlexGrid.Column).DataType = Type.GetType("System.Double")
                CType(Me.fgCat.Cols(33), C1.Win.C1FlexGrid.Column).Format = "n"
                Me.fgCat.Cols(34).Caption = "Diff. Net"
                CType(Me.fgCat.Cols(34), C1.Win.C1FlexGrid.Column).DataType = Type.GetType("System.Double")
                CType(Me.fgCat.Cols(34), C1.Win.C1FlexGrid.Column).Format = "n"
                ' The credit card pair at 35–36 gets no type or format, so the values placed in it
                ' display as they are.
                Me.fgCat.Cols(35).Caption = "Credit Card Number BSP"
                Me.fgCat.Cols(36).Caption = "Credit Card Number BO"
                Me.fgCat.Cols(37).Caption = "Status BSP"
                Me.fgCat.Cols(38).Caption = "Status BO"
                Me.fgCat.Cols(39).Caption = "D/I BSP"
                Me.fgCat.Cols(40).Caption = "D/I BO"
                ' These columns are hidden for the same reason as in the Spanish layout: the
                ' captions after them stay at 44–47.
                CType(Me.fgCat.Cols(41), C1.Win.C1FlexGrid.Column).Visible = False
                CType(Me.fgCat.Cols(42), C1.Win.C1FlexGrid.Column).Visible = False
                CType(Me.fgCat.Cols(43), C1.Win.C1FlexGrid.Column).Visible = False
                ' Series and number take 44–45, directly after the three hidden columns, in line
                ' with the Spanish general layout.
                Me.fgCat.Cols(44).Caption = "BO Invoice Series"
                Me.fgCat.Cols(45).Caption = "BO Invoice Number"
                ' Route and remarks close the English layout at 46 and 47. With indices 0–47 that
                ' makes 48 columns.
                Me.fgCat.Cols(46).Caption = "Rout"
                Me.fgCat.Cols(47).Caption = "Remarks"
            ' The Portuguese layout uses the same positions as English, with no Colombia block and
            ' no ICT caption.
            Case 3
                ' The Portuguese column 0 holds the same field as the Spanish and English ones. It
                ' likewise has no type or format.
                Me.fgCat.Cols(0).Caption = "Numero Documento BSP"
                Me.fgCat.Cols(1).Caption = "Conciliado BSP"
                CType(Me.fgCat.Cols(1), C1.Win.C1FlexGrid.Column).DataType = Type.GetType("System.Boolean")
                Me.fgCat.Cols(2).Caption = "Numero Documento BO"
                Me.fgCat.Cols(3).Caption = "Conciliado BO"
                CType(Me.fgCat.Cols(3), C1.Win.C1FlexGrid.Column).DataType = Type.GetType("System.Boolean")
                Me.fgCat.Cols(4).Caption = "L.A. BSP"
                Me.fgCat.Cols(5).Caption = "L.A. BO"
                Me.fgCat.Cols(6).Caption = "Data de Emissao BSP"
                CType(Me.fgCat.Cols(6), C1.Win.C1FlexGrid.Column).DataType = Type.GetType("System.DateTime")
                CType(Me.fgCat.Cols(6), C1.Win.C1FlexGrid.Column).Format = "dd/MM/yyyy"
                CType(Me.fgCat.Cols(6), C1.Win.C1FlexGrid.Column).AllowEditing = False
                Me.fgCat.Cols(7).Caption = "Data de Emissao BO"
                CType(Me.fgCat.Cols(7), C1.Win.C1FlexGrid.Column).DataType = Type.GetType("System.DateTime")
                CType(Me.fgCat.Cols(7), C1.Win.C1FlexGrid.Column).Format = "dd/MM/yyyy"
                CType(Me.fgCat.Cols(7), C1.Win.C1FlexGrid.Column).AllowEditing = False
                Me.fgCat.Cols(8).Caption = "Tipo Documento"
                ' The first amount triple starts at 9 here, as in the other two languages, after
                ' the single document type column at 8.
                Me.fgCat.Cols(9).Caption = "A Vista BSP"
                CType(Me.fgCat.Cols(9), C1.Win.C1FlexGrid.Column).DataType = Type.GetType("System.Double")
                CType(Me.fgCat.Cols(9), C1.Win.C1FlexGrid.Column).Format = "n"
                Me.fgCat.Cols(10).Caption = "A Vista BO"
                CType(Me.fgCat.Cols(10), C1.Win.C1FlexGrid.Column).DataType = Type.GetType("System.Double")
                CType(Me.fgCat.Cols(10), C1.Win.C1FlexGrid.Column).Format = "n"
                Me.fgCat.Cols(11).Caption = "Dif. A Vista"
                CType(Me.fgCat.Cols(11), C1.Win.C1FlexGrid.Column).DataType = Type.GetType("System.Double")
                CType(Me.fgCat.Cols(11), C1.Win.C1FlexGrid.Column).Format = "n"
                Me.fgCat.Cols(12).Caption = "A Credito BSP"
                CType(Me.fgCat.Cols(12), C1.Win.C1FlexGrid.Column).DataType = Type.GetType("System.Double")
                CType(Me.fgCat.Cols(12), C1.Win.C1FlexGrid.Column).Format = "n"
                Me.fgCat.Cols(13).Caption = "A Credito BO"
                CType(Me.fgCat.Cols(13), C1.Win.C1FlexGrid.Column).DataType = Type.GetType("System.Double")
                CType(Me.fgCat.Cols(13), C1.Win.C1FlexGrid.Column).Format = "n"
                Me.fgCat.Cols(14).Caption = "Dif. A Credito"
                CType(Me.fgCat.Cols(14), C1.Win.C1FlexGrid.Column).DataType = Type.GetType("System.Double")
                CType(Me.fgCat.Cols(14), C1.Win.C1FlexGrid.Column).Format = "n"
                Me.fgCat.Cols(15).Caption = "Taxas BSP"
                CType(Me.fgCat.Cols(15), C1.Win.C1FlexGrid.Column).DataType = Type.GetType("System.Double")
                CType(Me.fgCat.Cols(15), C1.Win.C1FlexGrid.Column).Format = "n"
                Me.fgCat.Cols(16).Caption = "Taxas BO"
                CType(Me.fgCat.Cols(16), C1.Win.C1FlexGrid.Column).DataType = Type.GetType("System.Double")
                CType(Me.fgCat.Cols(16), C1.Win.C1FlexGrid.Column).Format = "n"
                Me.fgCat.Cols(17).Caption = "Dif. Taxas"
                CType(Me.fgCat.Cols(17), C1.Win.C1FlexGrid.Column).DataType = Type.GetType("System.Double")
                CType(Me.fgCat.Cols(17), C1.Win.C1FlexGrid.Column).Format = "n"
                Me.fgCat.Cols(18).Caption = "Monto Documento BSP"
                CType(Me.fgCat.Cols(18), C1.Win.C1FlexGrid.Column).DataType = Type.GetType("System.Double")
                CType(Me.fgCat.Cols(18), C1.Win.C1FlexGrid.Column).Format = "n"
                Me.fgCat.Cols(19).Caption = "Monto Documento BO"
                CType(Me.fgCat.Cols(19), C1.Win.C1FlexGrid.Column).DataType = Type.GetType("System.Double")
                CType(Me.fgCat.Cols(19), C1.Win.C1FlexGrid.Column).Format = "n"
                Me.fgCat.Cols(20).Caption = "Dif. Monto Documento"
                CType(Me.fgCat.Cols(20), C1.Win.C1FlexGrid.Column).DataType = Type.GetType("System.Double")
                CType(Me.fgCat.Cols(20), C1.Win.C1FlexGrid.Column).Format = "n"
                ' The Portuguese commission rates also use "p", so the rule that rates are stored
                ' as fractions applies in every language.
                Me.fgCat.Cols(21).Caption = "% Comissao BSP"
                CType(Me.fgCat.Cols(21), C1.Win.C1FlexGrid.Column).DataType = Type.GetType("System.Double")
                CType(Me.fgCat.Cols(21), C1.Win.C1FlexGrid.Column).Format = "p"
                Me.fgCat.Cols(22).Caption = "% Comissao BO"
                CType(Me.fgCat.Cols(22), C1.Win.C1FlexGrid.Column).DataType = Type.GetType("System.Double")
                CType(Me.fgCat.Cols(22), C1.Win.C1FlexGrid.Column).Format = "p"
                Me.fgCat.Cols(23).Caption = "Comissao BSP"
                CType(Me.fgCat.Cols(23), C1.Win.C1FlexGrid.Column).DataType = Type.GetType("System.Double")
                CType(Me.fgCat.Cols(23), C1.Win.C1FlexGrid.Column).Format = "n"
                Me.fgCat.Cols(24).Caption = "Comissao BO"
                CType(Me.fgCat.Cols(24), C1.Win.C1FlexGrid.Column).DataType = Type.GetType("System.Double")
                CType(Me.fgCat.Cols(24), C1.Win.C1FlexGrid.Column).Format = "n"
                Me.fgCat.Cols(25).Caption = "Dif. Comissao"
                CType(Me.fgCat.Cols(25), C1.Win.C1FlexGrid.Column).DataType = Type.GetType("System.Double")
                CType(Me.fgCat.Cols(25), C1.Win.C1FlexGrid.Column).Format = "n"
                Me.fgCat.Cols(26).Caption = "Taxas Comissao BSP"
                CType(Me.fgCat.Cols(26), C1.Win.C1FlexGrid.Column).DataType = Type.GetType("System.Double")
                CType(Me.fgCat.Cols(26), C1.Win.C1FlexGrid.Column).Format = "n"
                Me.fgCat.Cols(27).Caption = "Taxas Comissao BO"
                CType(Me.fgCat.Cols(27), C1.Win.C1FlexGrid.Column).DataType = Type.GetType("System.Double")
                CType(Me.fgCat.Cols(27), C1.Win.C1FlexGrid.Column).Format = "n"
                Me.fgCat.Cols(28).Caption = "Dif. Comissao Com."
                CType(Me.fgCat.Cols(28), C1.Win.C1FlexGrid.Column).DataType = Type.GetType("System.Double")
                CType(Me.fgCat.Cols(28), C1.Win.C1FlexGrid.Column).Format = "n"
                ' In the Portuguese country blocks Jamaica is listed before Salvador and Costa
                ' Rica. Case order has no effect here because no country appears in two Cases of
                ' one block.
                Select Case modTalviVo.strPais
                    Case "MEXICO"
                        Me.fgCat.Cols(29).Caption = "Gastos Anul. BSP"
                        CType(Me.fgCat.Cols(29), C1.Win.C1FlexGrid.Column).DataType = Type.GetType("System.Double")
                        CType(Me.fgCat.Cols(29), C1.Win.C1FlexGrid.Column).Format = "n"
                    Case "COLOMBIA"
                        Me.fgCat.Cols(29).Caption = "Retención en Fuente BSP"
                        CType(Me.fgCat.Cols(29), C1.Win.C1FlexGrid.Column).DataType = Type.GetType("System.Double")
                        CType(Me.fgCat.Cols(29), C1.Win.C1FlexGrid.Column).Format = "n"
                    ' BRASIL is matched only in the Portuguese layout. In Spanish and English it
                    ' falls to Case Else, so its columns 29–31 stay uncaptioned.
                    Case "ARGENTINA", "PERU", "BRASIL"
                        ' Brasil joins Argentina and Peru only in this layout. The three share the
                        ' Incentivos captions across all three columns of the triple.
                        Me.fgCat.Cols(29).Caption = "Incentivos"
                        CType(Me.fgCat.Cols(29), C1.Win.C1FlexGrid.Column).DataType = Type.GetType("System.Double")
                        CType(Me.fgCat.Cols(29), C1.Win.C1FlexGrid.Column).Format = "n"
                    ' Uruguay gets the same Incentivos captions as the group above in every column
                    ' of this triple, although Spanish and English give it Bonificación.
                    Case "URUGUAY"
                        Me.fgCat.Cols(29).Caption = "Incentivos"
                        CType(Me.fgCat.Cols(29), C1.Win.C1FlexGrid.Column).DataType = Type.GetType("System.Double")
                        CType(Me.fgCat.Cols(29), C1.Win.C1FlexGrid.Column).Format = "n"
                    Case "JAMAICA"
                        Me.fgCat.Cols(29).Caption = "Canc. Fee BSP"
                        CType(Me.fgCat.Cols(29), C1.Win.C1FlexGrid.Column).DataType = Type.GetType("System.Double")
                        CType(Me.fgCat.Cols(29), C1.Win.C1FlexGrid.Column).Format = "n"
                    ' Hiding 29–31 here for Salvador and Costa Rica keeps the later columns at the
                    ' same positions as in the other languages.
                    Case "SALVADOR", "COSTA RICA"
                        CType(Me.fgCat.Cols(29), C1.Win.C1FlexGrid.Column).Visible = False
                    Case Else
                        CType(Me.fgCat.Cols(29), C1.Win.C1FlexGrid.Column).DataType = Type.GetType("System.Double")
                        CType(Me.fgCat.Cols(29), C1.Win.C1FlexGrid.Column).Format = "n"
                End Select
                Select Case modTalviVo.strPais
                    Case "MEXICO"
                        Me.fgCat.Cols(30).Caption = "Gastos Anul. BO"
                        CType(Me.fgCat.Cols(30), C1.Win.C1FlexGrid.Column).DataType = Type.GetType("System.Double")
                        CType(Me.fgCat.Cols(30), C1.Win.C1FlexGrid.Column).Format = "n"
                    Case "COLOMBIA"
                        Me.fgCat.Cols(30).Caption = "Retención en Fuente BO"
                        CType(Me.fgCat.Cols(30), C1.Win.C1FlexGrid.Column).DataType = Type.GetType("System.Double")
                        CType(Me.fgCat.Cols(30), C1.Win.C1FlexGrid.Column).Format = "n"
                    Case "ARGENTINA", "PERU", "BRASIL"
                        Me.fgCat.Cols(30).Caption = "Incentivos BO"
                        CType(Me.fgCat.Cols(30), C1.Win.C1FlexGrid.Column).DataType = Type.GetType("System.Double")
                        CType(Me.fgCat.Cols(30), C1.Win.C1FlexGrid.Column).Format = "n"
                    Case "URUGUAY"
                        Me.fgCat.Cols(30).Caption = "Incentivos BO"
                        CType(Me.fgCat.Cols(30), C1.Win.C1FlexGrid.Column).DataType = Type.GetType("System.Double")
                        CType(Me.fgCat.Cols(30), C1.Win.C1FlexGrid.Column).Format = "n"
                    Case "SALVADOR", "COSTA RICA"
                        CType(Me.fgCat.Cols(30), C1.Win.C1FlexGrid.Column).Visible = False
                    Case "JAMAICA"
                        Me.fgCat.Cols(30).Caption = "Canc. Fee BO"
                        CType(Me.fgCat.Cols(30), C1.Win.C1FlexGrid.Column).DataType = Type.GetType("System.Double")
                        CType(Me.fgCat.Cols(30), C1.Win.C1FlexGrid.Column).Format = "n"
                    Case Else
                        CType(Me.fgCat.Cols(30), C1.Win.C1FlexGrid.Column).DataType = Type.GetType("System.Double")
                        CType(Me.fgCat.Cols(30), C1.Win.C1FlexGrid.Column).Format = "n"
                End Select
                Select Case modTalviVo.strPais
                    Case "MEXICO"
                        Me.fgCat.Cols(31).Caption = "Dif. Gastos Anul."
                        CType(Me.fgCat.Cols(31), C1.Win.C1FlexGrid.Column).DataType = Type.GetType("System.Double")
                        CType(Me.fgCat.Cols(31), C1.Win.C1FlexGrid.Column).Format = "n"
                    Case "COLOMBIA"
                        Me.fgCat.Cols(31).Caption = "Dif. Retención en Fuente"
                        CType(Me.fgCat.Cols(31), C1.Win.C1FlexGrid.Column).DataType = Type.GetType("System.Double")
                        CType(Me.fgCat.Cols(31), C1.Win.C1FlexGrid.Column).Format = "n"
                    Case "ARGENTINA", "PERU", "BRASIL"
                        Me.fgCat.Cols(31).Caption = "Dif. Incentivos"
                        CType(Me.fgCat.Cols(31), C1.Win.C1FlexGrid.Column).DataType = Type.GetType("System.Double")
                        CType(Me.fgCat.Cols(31), C1.Win.C1FlexGrid.Column).Format = "n"
                    Case "URUGUAY"
                        Me.fgCat.Cols(31).Caption = "Dif. Incentivos"
                        CType(Me.fgCat.Cols(31), C1.Win.C1FlexGrid.Column).DataType = Type.GetType("System.Double")
                        CType(Me.fgCat.Cols(31), C1.Win.C1FlexGrid.Column).Format = "n"
                    Case "SALVADOR", "COSTA RICA"
                        CType(Me.fgCat.Cols(31), C1.Win.C1FlexGrid.Column).Visible = False
                    Case "JAMAICA"
                        Me.fgCat.Cols(31).Caption = "Dif. Canc. Fee"
                        CType(Me.fgCat.Cols(31), C1.Win.C1FlexGrid.Column).DataType = Type.GetType("System.Double")
                        CType(Me.fgCat.Cols(31), C1.Win.C1FlexGrid.Column).Format = "n"
                    Case Else
                        CType(Me.fgCat.Cols(31), C1.Win.C1FlexGrid.Column).DataType = Type.GetType("System.Double")
                        CType(Me.fgCat.Cols(31), C1.Win.C1FlexGrid.Column).Format = "n"
                End Select

                ' In Portuguese, Liquido a Pagar takes the Net position 32–34 for every country.
                Me.fgCat.Cols(32).Caption = "Liquido a Pagar BSP"
                ' Liquido a Pagar is typed and formatted like the other amount triples, Double
                ' with "n".
                CType(Me.fgCat.Cols(32), C1.Win.C1FlexGrid.Column).DataType = Type.GetType("System.Double")
                CType(Me.fgCat.Cols(32), C1.Win.C1FlexGrid.Column).Format = "n"
                Me.fgCat.Cols(33).Caption = "Liquido a Pagar BO"
                CType(Me.fgCat.Cols(33), C1.Win.C1FlexGrid.Column).DataType = Type.GetType("System.Double")
                CType(Me.fgCat.Cols(33), C1.Win.C1FlexGrid.Column).Format = "n"
                Me.fgCat.Cols(34).Caption = "Dif. Liquido a Pagar"
                CType(Me.fgCat.Cols(34), C1.Win.C1FlexGrid.Column).DataType = Type.GetType("System.Double")
                CType(Me.fgCat.Cols(34), C1.Win.C1FlexGrid.Column).Format = "n"

                ' The credit card pair takes the same 35–36 positions as in English and the
                ' general Spanish layout.
                Me.fgCat.Cols(35).Caption = "Cartão de Credito BSP"
                Me.fgCat.Cols(36).Caption = "Cartão de Credito BO"
                Me.fgCat.Cols(37).Caption = "Estatus BSP"
                Me.fgCat.Cols(38).Caption = "Estatus BO"
                Me.fgCat.Cols(39).Caption = "DomInt BSP"
                Me.fgCat.Cols(40).Caption = "DomInt BO"
                ' The same three columns, 41–43, are hidden here as in English and in the general
                ' Spanish layout. Only the Spanish Colombia layout hides 50–52 instead.
                CType(Me.fgCat.Cols(41), C1.Win.C1FlexGrid.Column).Visible = False
                CType(Me.fgCat.Cols(42), C1.Win.C1FlexGrid.Column).Visible = False
                CType(Me.fgCat.Cols(43), C1.Win.C1FlexGrid.Column).Visible = False

                ' Serie Docto. and Documento reuse the Spanish captions at 44–45.
                Me.fgCat.Cols(44).Caption = "Serie Docto."
                Me.fgCat.Cols(45).Caption = "Documento"
                Me.fgCat.Cols(46).Caption = "Rota"
                ' Observaciones at 47 is the last index in this layout, and it fits the 48 columns
                ' set for every country except Colombia and the key branch.
                Me.fgCat.Cols(47).Caption = "Observaciones"
        End Select

        ' Four columns stay pinned while the rest scroll sideways. Any reordering at the front of
        ' the layout changes which fields remain in view.
        Me.fgCat.Cols.Frozen = 4
        ' Sizing runs last so widths are measured against the final captions. Sizing before the
        ' captions are set would fit the old or empty headers.
        Me.fgCat.AutoSizeCols()

    End Sub

End Class

' Filters the grid fgCat by the mark held in column 2 and rebuilds the totals in row 1 from the
' rows left visible. FilMarc keeps rows whose mark is True and FilSMarc keeps rows whose mark is
' False; apart from that test the two run the same steps. Each acts only when intModulo is the
' conciliation module and calls ObtieneConcil before scanning data rows from 2 to the last,
' showing or hiding each row and adding its amounts to local sums. The sums are then written to
' row 1, with drawing suspended and a wait cursor shown throughout.
Imports Apis

Partial Public Class frmConciliacion
    Inherits System.Windows.Forms.Form

#Region "Declarations"
#End Region


#Region "Methods"

    ''' <summary>
    ''' Shows only the rows marked True in column 2 and writes their totals into row 1.
    ''' </summary>
    Private Sub FilMarc()

        Dim int As Integer
        ' Every sum starts at zero on each call, so no total carries over from an earlier filter;
        ' if no row is marked, row 1 gets zeros in every total column.
        Dim dblDPRD As Double = 0
        Dim dblDPRECR As Double = 0
        Dim dblDPRESDO As Double = 0
        Dim dblDRECRD As Double = 0
        Dim dblDCRECR As Double = 0
        Dim dblDRESDO As Double = 0
        Dim dblDVRD As Double = 0
        Dim dblDVRECR As Double = 0
        Dim dblDVRESDO As Double = 0
        Dim dblDIRD As Double = 0
        Dim dblDIRECR As Double = 0
        Dim dblDIRESDO As Double = 0
        Dim dblDMRD As Double = 0
        Dim dblDMRECR As Double = 0
        Dim dblDMRESDO As Double = 0
        Dim dblDTOTS As Double = 0
        Dim dblDTRECR As Double = 0
        Dim dblDTREDB As Double = 0
        Dim dblDTRESDO As Double = 0
        Dim dblDREDB As Double = 0
        Dim dblDTREDBP As Double = 0
        Dim dblDREDBP As Double = 0

        Me.Cursor = Cursors.WaitCursor
        ' Suspending redraw keeps the grid from repainting as each row's visibility changes; it is
        ' switched back on after the Select.
        fgCat.Redraw = False

        ' For any other module value the grid and its totals stay as they were, and only the
        ' cursor and redraw are toggled.
        Select Case intModulo

            Case eModulosTalviVo.Conciliacion

                intModulo = eModulosTalviVo.Conciliacion

                ' Runs before the scan, so the loop reads the grid as ObtieneConcil leaves it.
                ObtieneConcil()

                ' Starts at row 2 because row 1 receives the totals below, so the totals row is
                ' never summed into itself.
                For int = 2 To fgCat.Rows.Count - 1

                    ' A row failing this test is hidden and adds nothing to any total.
                    If fgCat.GetData(int, 2) = False Then

                        fgCat.Rows(int).Visible = False

                    ElseIf fgCat.GetData(int, 2) = True Then

                        fgCat.Rows(int).Visible = True

                        ' Columns come in triples: two amounts and a difference column, as with 9,
                        ' 10 and 11.
                        dblDPRD += CDbl(fgCat.GetData(int, 9))
                        dblDPRECR += CDbl(fgCat.GetData(int, 10))
                        ' The difference column is rebuilt from the row's two amounts, not read
                        ' from column 11; rows (100, 40) and (30, 10) add 60 and 20, giving 80.
                        dblDPRESDO += CDbl(fgCat.GetData(int, 9)) - CDbl(fgCat.GetData(int, 10))
                        dblDVRD += CDbl(fgCat.GetData(int, 12))
                        dblDVRECR += CDbl(fgCat.GetData(int, 13))
                        dblDVRESDO += CDbl(fgCat.GetData(int, 12)) - CDbl(fgCat.GetData(int, 13))
                        dblDIRD += CDbl(fgCat.GetData(int, 15))
                        dblDIRECR += CDbl(fgCat.GetData(int, 16))
                        dblDIRESDO += CDbl(fgCat.GetData(int, 15)) - CDbl(fgCat.GetData(int, 16))
                        dblDMRD += CDbl(fgCat.GetData(int, 18))
                        dblDMRECR += CDbl(fgCat.GetData(int, 19))
                        dblDMRESDO += CDbl(fgCat.GetData(int, 18)) - CDbl(fgCat.GetData(int, 19))
                        ' Columns 21 and 22 are neither read nor totalled, so their row 1 cells
                        ' keep whatever they held.
                        dblDRECRD += CDbl(fgCat.GetData(int, 23))
                        dblDCRECR += CDbl(fgCat.GetData(int, 24))
                        dblDRESDO += CDbl(fgCat.GetData(int, 23)) - CDbl(fgCat.GetData(int, 24))
                        dblDTOTS += CDbl(fgCat.GetData(int, 26))
                        dblDTRECR += CDbl(fgCat.GetData(int, 27))
                        dblDTRESDO += CDbl(fgCat.GetData(int, 26)) - CDbl(fgCat.GetData(int, 27))
                        ' Column 29 is summed on its own and has no paired difference column.
                        dblDREDB += CDbl(fgCat.GetData(int, 29))
                        ' The column 30 total sums only column 30, e.g. 30=50 adds 50.
                        dblDTREDB += CDbl(fgCat.GetData(int, 30))
                        dblDTREDBP += CDbl(fgCat.GetData(int, 31))
                        ' The column 32 total is built from each row's own columns 30 and 31.
                        dblDREDBP += CDbl(fgCat.GetData(int, 30)) - CDbl(fgCat.GetData(int, 31))

                    End If

                Next

                ' Continuing the example, row 1 gets 130 in column 9, 50 in column 10 and 80 in
                ' column 11.
                fgCat.SetData(1, 9, dblDPRD)
                fgCat.SetData(1, 10, dblDPRECR)
                fgCat.SetData(1, 11, dblDPRESDO)
                fgCat.SetData(1, 12, dblDVRD)
                fgCat.SetData(1, 13, dblDVRECR)
                fgCat.SetData(1, 14, dblDVRESDO)
                fgCat.SetData(1, 15, dblDIRD)
                fgCat.SetData(1, 16, dblDIRECR)
                fgCat.SetData(1, 17, dblDIRESDO)
                fgCat.SetData(1, 18, dblDMRD)
                fgCat.SetData(1, 19, dblDMRECR)
                fgCat.SetData(1, 20, dblDMRESDO)
                fgCat.SetData(1, 23, dblDRECRD)
                fgCat.SetData(1, 24, dblDCRECR)
                fgCat.SetData(1, 25, dblDRESDO)
                fgCat.SetData(1, 26, dblDTOTS)
                fgCat.SetData(1, 27, dblDTRECR)
                fgCat.SetData(1, 28, dblDTRESDO)
                fgCat.SetData(1, 29, dblDREDB)
                fgCat.SetData(1, 30, dblDTREDB)
                fgCat.SetData(1, 31, dblDTREDBP)
                fgCat.SetData(1, 32, dblDREDBP)

        End Select

        ' Redraw is restored only after all totals are written, so the grid repaints once with the
        ' filtered rows and the new totals.
        fgCat.Redraw = True

        Me.Cursor = Cursors.Default

    End Sub

    ''' <summary>
    ''' Mirror of FilMarc: shows only the rows marked False in column 2 and totals those.
    ''' </summary>
    Private Sub FilSMarc()

        Dim int As Integer
        Dim dblDPRD As Double = 0
        Dim dblDPRECR As Double = 0
        Dim dblDPRESDO As Double = 0
        Dim dblDRECRD As Double = 0
        Dim dblDCRECR As Double = 0
        Dim dblDRESDO As Double = 0
        Dim dblDVRD As Double = 0
        Dim dblDVRECR As Double = 0
        Dim dblDVRESDO As Double = 0
        Dim dblDIRD As Double = 0
        Dim dblDIRECR As Double = 0
        Dim dblDIRESDO As Double = 0
        Dim dblDMRD As Double = 0
        Dim dblDMRECR As Double = 0
        Dim dblDMRESDO As Double = 0
        Dim dblDTOTS As Double = 0
        Dim dblDTRECR As Double = 0
        Dim dblDTREDB As Double = 0
        Dim dblDTRESDO As Double = 0
        Dim dblDREDB As Double = 0
        Dim dblDTREDBP As Double = 0
        Dim dblDREDBP As Double = 0

        ' The wait cursor stays until the last line, covering ObtieneConcil and the full scan.
        Me.Cursor = Cursors.WaitCursor
        fgCat.Redraw = False

        Select Case intModulo

            Case eModulosTalviVo.Conciliacion

                intModulo = eModulosTalviVo.Conciliacion

                ' As in FilMarc, this runs before the scan, and the scan reads the grid as it is
                ' left.
                ObtieneConcil()

                ' Row 1 is again excluded, because it is overwritten with the new totals.
                For int = 2 To fgCat.Rows.Count - 1

                    ' The branches are swapped from FilMarc, so rows marked True are hidden and
                    ' add nothing.
                    If fgCat.GetData(int, 2) = True Then

                        fgCat.Rows(int).Visible = False

                    ElseIf fgCat.GetData(int, 2) = False Then

                        fgCat.Rows(int).Visible = True

                        dblDPRD += CDbl(fgCat.GetData(int, 9))
                        dblDPRECR += CDbl(fgCat.GetData(int, 10))
                        dblDPRESDO += CDbl(fgCat.GetData(int, 9)) - CDbl(fgCat.GetData(int, 10))
                        dblDVRD += CDbl(fgCat.GetData(int, 12))
                        dblDVRECR += CDbl(fgCat.GetData(int, 13))
                        dblDVRESDO += CDbl(fgCat.GetData(int, 12)) - CDbl(fgCat.GetData(int, 13))
                        dblDIRD += CDbl(fgCat.GetData(int, 15))
                        dblDIRECR += CDbl(fgCat.GetData(int, 16))
                        dblDIRESDO += CDbl(fgCat.GetData(int, 15)) - CDbl(fgCat.GetData(int, 16))
                        dblDMRD += CDbl(fgCat.GetData(int, 18))
                        dblDMRECR += CDbl(fgCat.GetData(int, 19))
                        dblDMRESDO += CDbl(fgCat.GetData(int, 18)) - CDbl(fgCat.GetData(int, 19))
                        dblDRECRD += CDbl(fgCat.GetData(int, 23))
                        dblDCRECR += CDbl(fgCat.GetData(int, 24))
                        dblDRESDO += CDbl(fgCat.GetData(int, 23)) - CDbl(fgCat.GetData(int, 24))
                        dblDTOTS += CDbl(fgCat.GetData(int, 26))
                        dblDTRECR += CDbl(fgCat.GetData(int, 27))
                        dblDTRESDO += CDbl(fgCat.GetData(int, 26)) - CDbl(fgCat.GetData(int, 27))
                        dblDREDB += CDbl(fgCat.GetData(int, 29))
                        ' Column 30 is summed alone here as well, and the column 32 total is built
                        ' from each row's columns 30 and 31.
                        dblDTREDB += CDbl(fgCat.GetData(int, 30))
                        dblDTREDBP += CDbl(fgCat.GetData(int, 31))
                        dblDREDBP += CDbl(fgCat.GetData(int, 30)) - CDbl(fgCat.GetData(int, 31))

                    End If

                Next

                ' Writes the same column layout as FilMarc, so switching between the two filters
                ' replaces every total it writes and leaves columns 21 and 22 unchanged.
                fgCat.SetData(1, 9, dblDPRD)
                fgCat.SetData(1, 10, dblDPRECR)
                fgCat.SetData(1, 11, dblDPRESDO)
                fgCat.SetData(1, 12, dblDVRD)
                fgCat.SetData(1, 13, dblDVRECR)
                fgCat.SetData(1, 14, dblDVRESDO)
                fgCat.SetData(1, 15, dblDIRD)
                fgCat.SetData(1, 16, dblDIRECR)
                fgCat.SetData(1, 17, dblDIRESDO)
                fgCat.SetData(1, 18, dblDMRD)
                fgCat.SetData(1, 19, dblDMRECR)
                fgCat.SetData(1, 20, dblDMRESDO)
                fgCat.SetData(1, 23, dblDRECRD)
                fgCat.SetData(1, 24, dblDCRECR)
                fgCat.SetData(1, 25, dblDRESDO)
                fgCat.SetData(1, 26, dblDTOTS)
                fgCat.SetData(1, 27, dblDTRECR)
                fgCat.SetData(1, 28, dblDTRESDO)
                fgCat.SetData(1, 29, dblDREDB)
                fgCat.SetData(1, 30, dblDTREDB)
                fgCat.SetData(1, 31, dblDTREDBP)
                fgCat.SetData(1, 32, dblDREDBP)

        End Select

        ' Redraw is restored here, after the totals row is complete.
        fgCat.Redraw = True

        Me.Cursor = Cursors.Default

    End Sub

#End Region


End Class

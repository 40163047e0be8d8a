' Part of the stand-in for ComponentOne's C1FlexGrid control, written from the program's calls: SaveExcel (writes
' the grid to an .xls workbook with NPOI) and PrintGrid (prints the grid through a PrintDocument).

Imports System.Drawing.Printing
Imports System.Globalization
Imports System.IO
Imports NPOI.HSSF.UserModel
Imports NPOI.SS.UserModel
Imports NPOI.SS.Util

Namespace C1.Win.C1FlexGrid

    Partial Public Class C1FlexGrid

#Region "SaveExcel"

        ''' <summary>Writes the visible rows and columns to an .xls file, one sheet named sheetName. With
        ''' IncludeFixedCells the fixed rows (captions) and fixed columns are written too. Numbers, dates and
        ''' booleans are written as such (in the column's format), other cells as the text shown.</summary>
        Public Sub SaveExcel(ByVal fileName As String, ByVal sheetName As String, ByVal flags As FileFlags)
            Dim includeFixed As Boolean = (flags And FileFlags.IncludeFixedCells) <> 0
            Dim wb As New HSSFWorkbook()
            Dim name As String = If(String.IsNullOrEmpty(sheetName), "Sheet1", sheetName)
            Dim sheet As ISheet = wb.CreateSheet(WorkbookUtil.CreateSafeSheetName(name))

            Dim headerStyle As ICellStyle = wb.CreateCellStyle()
            Dim bold As IFont = wb.CreateFont()
            bold.IsBold = True
            headerStyle.SetFont(bold)
            Dim fmt As IDataFormat = wb.CreateDataFormat()
            Dim styleByFormat As New Dictionary(Of String, ICellStyle)

            Dim cols As New List(Of Integer)
            ' Hidden rows and columns are always left out here, whatever the flags, and no flag
            ' other than IncludeFixedCells is read. In C1FlexGrid, leaving hidden rows and columns
            ' out takes FileFlags.VisibleOnly.
            For c As Integer = If(includeFixed, 0, m_cols.Fixed) To m_cols.Count - 1
                If m_cols(c).Visible Then cols.Add(c)
            Next

            Dim outRow As Integer = 0
            For r As Integer = If(includeFixed, 0, m_rows.Fixed) To m_rows.Count - 1
                If Not m_rows(r).Visible Then Continue For
                Dim xr As IRow = sheet.CreateRow(outRow)
                For k As Integer = 0 To cols.Count - 1
                    Dim c As Integer = cols(k)
                    Dim v As Object = GetData(r, c)
                    If v Is Nothing Then Continue For
                    Dim cell As ICell = xr.CreateCell(k)
                    If r < m_rows.Fixed OrElse c < m_cols.Fixed Then
                        cell.SetCellValue(GetDataDisplay(r, c))
                        If r < m_rows.Fixed Then cell.CellStyle = headerStyle
                        Continue For
                    End If
                    Dim col As Column = m_cols(c)
                    If col.DataMap IsNot Nothing AndAlso col.DataMap.Contains(v) Then
                        cell.SetCellValue(GetDataDisplay(r, c))
                    ElseIf IsNumericType(v.GetType()) Then
                        cell.SetCellValue(Convert.ToDouble(v, CultureInfo.InvariantCulture))
                        Dim xf As String = ExcelNumberFormat(col.Format)
                        If xf IsNot Nothing Then cell.CellStyle = CachedStyle(wb, fmt, styleByFormat, xf)
                    ElseIf TypeOf v Is DateTime Then
                        Dim d As DateTime = DirectCast(v, DateTime)
                        cell.SetCellValue(d)
                        cell.CellStyle = CachedStyle(wb, fmt, styleByFormat, ExcelDateFormat(col.Format, d))
                    ElseIf TypeOf v Is Boolean Then
                        cell.SetCellValue(DirectCast(v, Boolean))
                    Else
                        cell.SetCellValue(GetDataDisplay(r, c))
                    End If
                Next
                outRow += 1
            Next
            For k As Integer = 0 To cols.Count - 1
                ' Excel widths are in 1/256 of a character; about 7 pixels per character.
                Dim px As Integer = m_cols(cols(k)).WidthDisplay
                sheet.SetColumnWidth(k, Math.Min(255 * 256, Math.Max(px, 8) * 256 \ 7))
            Next
            Using fs As New FileStream(fileName, FileMode.Create, FileAccess.Write)
                wb.Write(fs)
            End Using
            wb.Close()
        End Sub

        Private Shared Function CachedStyle(ByVal wb As HSSFWorkbook, ByVal fmt As IDataFormat, ByVal cache As Dictionary(Of String, ICellStyle), ByVal format As String) As ICellStyle
            Dim s As ICellStyle = Nothing
            If Not cache.TryGetValue(format, s) Then
                s = wb.CreateCellStyle()
                s.DataFormat = fmt.GetFormat(format)
                cache(format) = s
            End If
            Return s
        End Function

        ''' <summary>Excel number format for a .NET column format ("c", "n", "p", "#,##0.00"...), Nothing for General.</summary>
        Private Shared Function ExcelNumberFormat(ByVal format As String) As String
            If String.IsNullOrEmpty(format) Then Return Nothing
            Dim kind As Char = Char.ToLowerInvariant(format(0))
            Dim digits As Integer = 2
            If format.Length > 1 AndAlso Not Integer.TryParse(format.Substring(1), digits) Then digits = -1
            If digits >= 0 AndAlso format.Length <= 3 Then
                Dim dec As String = If(digits > 0, "." & New String("0"c, digits), "")
                Select Case kind
                    Case "c"c
                        Return """" & CultureInfo.CurrentCulture.NumberFormat.CurrencySymbol & """#,##0" & dec
                    Case "n"c
                        Return "#,##0" & dec
                    Case "f"c
                        Return "0" & dec
                    Case "p"c
                        Return "0" & dec & "%"
                End Select
            End If
            For Each ch As Char In format
                If "#0.,%;()-$ ".IndexOf(ch) < 0 Then Return Nothing
            Next
            Return format
        End Function

        ''' <summary>Excel date format for a .NET column format; by default day/month/year (with the time when there is one).</summary>
        Private Shared Function ExcelDateFormat(ByVal format As String, ByVal d As DateTime) As String
            If Not String.IsNullOrEmpty(format) AndAlso format.Length > 1 Then
                ' .NET months are "M", minutes "m"; Excel tells them apart by context, so minutes follow an hour.
                Dim f As String = format.Replace("tt", "AM/PM")
                Return f.Replace("M", "m")
            End If
            If d.TimeOfDay.Ticks = 0 Then Return "dd/mm/yyyy"
            Return "dd/mm/yyyy hh:mm:ss"
        End Function

#End Region

#Region "PrintGrid"

        ''' <summary>Prints the grid's visible cells on the default printer as a document named docName.
        ''' FitToPageWidth scales the columns to the page width; ActualSize prints them at their size (columns that
        ''' do not fit go on further pages). header and footer are printed on every page (the footer with the
        ''' page number). Where no printer is installed the pages are drawn on images and shown in a page viewer instead.</summary>
        Public Sub PrintGrid(ByVal docName As String, ByVal flags As PrintGridFlags, Optional ByVal header As String = "", Optional ByVal footer As String = "")
            Using doc As New GridPrintDocument(Me, flags, header, footer)
                doc.DocumentName = If(docName, "")
                If PrinterSettings.InstalledPrinters.Count = 0 Then
                    ' No printer: the pages are drawn on letter-size images and shown in a plain page viewer.
                    ShowPages(doc.DocumentName, doc.RenderPages())
                Else
                    doc.Print()
                End If
            End Using
        End Sub

        ''' <summary>Shows page images one at a time, with buttons to move between them.</summary>
        Private Sub ShowPages(ByVal title As String, ByVal pages As List(Of Bitmap))
            If pages.Count = 0 Then Exit Sub
            Dim index As Integer = 0
            Using frm As New Form()
                frm.Text = title
                frm.Size = New Size(900, 700)
                frm.StartPosition = FormStartPosition.CenterParent
                Dim holder As New Panel() With {.Dock = DockStyle.Fill, .AutoScroll = True, .BackColor = SystemColors.AppWorkspace}
                Dim pic As New PictureBox() With {.SizeMode = PictureBoxSizeMode.AutoSize, .Location = New Point(10, 10)}
                holder.Controls.Add(pic)
                Dim bar As New ToolStrip()
                Dim prev As New ToolStripButton("<")
                Dim nxt As New ToolStripButton(">")
                Dim info As New ToolStripLabel()
                bar.Items.AddRange(New ToolStripItem() {prev, info, nxt})
                Dim showPage As Action = Sub()
                                             pic.Image = pages(index)
                                             info.Text = (index + 1).ToString(CultureInfo.CurrentCulture) & " / " & pages.Count.ToString(CultureInfo.CurrentCulture)
                                             prev.Enabled = index > 0
                                             nxt.Enabled = index < pages.Count - 1
                                         End Sub
                AddHandler prev.Click, Sub()
                                           index -= 1
                                           showPage()
                                       End Sub
                AddHandler nxt.Click, Sub()
                                          index += 1
                                          showPage()
                                      End Sub
                frm.Controls.Add(holder)
                frm.Controls.Add(bar)
                showPage()
                frm.ShowDialog(FindForm())
            End Using
            For Each b As Bitmap In pages
                b.Dispose()
            Next
        End Sub

        ''' <summary>Lays the grid out in pages: rows top to bottom, and (at actual size) column bands left to right.</summary>
        Private Class GridPrintDocument
            Inherits PrintDocument

            Private ReadOnly m_grid As C1FlexGrid
            Private ReadOnly m_fit As Boolean
            Private ReadOnly m_header As String
            Private ReadOnly m_footer As String
            Private m_rowList As List(Of Integer)
            Private m_colList As List(Of Integer)
            Private m_nextRow As Integer
            Private m_bandStart As Integer
            Private m_page As Integer

            Public Sub New(ByVal grid As C1FlexGrid, ByVal flags As PrintGridFlags, ByVal header As String, ByVal footer As String)
                m_grid = grid
                ' Only FitToPageWidth is read from the flags here, and the stub prints straight to
                ' the default printer. In C1FlexGrid, flags such as ShowPreviewDialog and
                ' ShowPrintDialog open those dialogs first.
                m_fit = (flags And PrintGridFlags.FitToPageWidth) <> 0
                m_header = If(header, "")
                m_footer = If(footer, "")
            End Sub

            ''' <summary>Draws the pages on letter-size images (100 dpi, 1 inch margins) without a printer.</summary>
            Public Function RenderPages() As List(Of Bitmap)
                Dim pages As New List(Of Bitmap)
                OnBeginPrint(New PrintEventArgs())
                Do
                    Dim bmp As New Bitmap(850, 1100)
                    bmp.SetResolution(100, 100)
                    pages.Add(bmp)
                    Dim e As PrintPageEventArgs
                    Using g As Graphics = Graphics.FromImage(bmp)
                        g.Clear(Color.White)
                        g.PageUnit = GraphicsUnit.Display
                        e = New PrintPageEventArgs(g, New Rectangle(100, 100, 650, 900), New Rectangle(0, 0, 850, 1100), New PageSettings())
                        OnPrintPage(e)
                    End Using
                    If Not e.HasMorePages OrElse e.Cancel Then Exit Do
                Loop
                Return pages
            End Function

            Protected Overrides Sub OnBeginPrint(ByVal e As PrintEventArgs)
                MyBase.OnBeginPrint(e)
                m_rowList = New List(Of Integer)
                m_colList = New List(Of Integer)
                For r As Integer = m_grid.Rows.Fixed To m_grid.Rows.Count - 1
                    If m_grid.Rows(r).Visible Then m_rowList.Add(r)
                Next
                For c As Integer = 0 To m_grid.Cols.Count - 1
                    If m_grid.Cols(c).Visible Then m_colList.Add(c)
                Next
                m_nextRow = 0
                m_bandStart = 0
                m_page = 0
            End Sub

            Protected Overrides Sub OnPrintPage(ByVal e As PrintPageEventArgs)
                MyBase.OnPrintPage(e)
                m_page += 1
                Dim g As Graphics = e.Graphics
                Dim area As Rectangle = e.MarginBounds
                Dim f As Font = m_grid.Font
                Dim lineH As Integer = CInt(Math.Ceiling(f.GetHeight(g))) + 4
                Dim y As Integer = area.Top

                ' The header is drawn as one left-aligned string, and the page number is always
                ' added after the footer. C1FlexGrid instead splits header and footer at tabs into
                ' left, centred and right parts, and fills in {0} and {1} with the page number and
                ' page count; this stub does neither.
                If m_header.Length > 0 Then
                    Using hf As New Font(f.FontFamily, f.Size + 2, FontStyle.Bold)
                        g.DrawString(m_header, hf, Brushes.Black, area.Left, y)
                        y += CInt(Math.Ceiling(hf.GetHeight(g))) + 6
                    End Using
                End If
                Dim bottom As Integer = area.Bottom - lineH - 4

                ' Columns of this band and their widths (in 1/100 inch; screen pixels taken as 1/96 inch).
                Dim band As New List(Of Integer)
                Dim widths As New List(Of Single)
                Dim total As Single = 0
                If m_fit Then
                    For Each c As Integer In m_colList
                        band.Add(c)
                        widths.Add(m_grid.Cols(c).WidthDisplay * 100.0F / 96.0F)
                        total += widths(widths.Count - 1)
                    Next
                    If total > area.Width AndAlso total > 0 Then
                        Dim k As Single = area.Width / total
                        For i As Integer = 0 To widths.Count - 1
                            widths(i) *= k
                        Next
                    End If
                Else
                    For i As Integer = m_bandStart To m_colList.Count - 1
                        Dim w As Single = m_grid.Cols(m_colList(i)).WidthDisplay * 100.0F / 96.0F
                        If band.Count > 0 AndAlso total + w > area.Width Then Exit For
                        band.Add(m_colList(i))
                        widths.Add(Math.Min(w, area.Width))
                        total += w
                    Next
                End If

                Dim fixedRows As New List(Of Integer)
                For r As Integer = 0 To Math.Min(m_grid.Rows.Fixed, m_grid.Rows.Count) - 1
                    If m_grid.Rows(r).Visible Then fixedRows.Add(r)
                Next
                Using bold As New Font(f, FontStyle.Bold)
                    For Each r As Integer In fixedRows
                        DrawLine(g, r, band, widths, area.Left, y, lineH, bold, True)
                        y += lineH
                    Next
                    Dim i As Integer = m_nextRow
                    Do While i < m_rowList.Count AndAlso y + lineH <= bottom
                        DrawLine(g, m_rowList(i), band, widths, area.Left, y, lineH, f, False)
                        y += lineH
                        i += 1
                    Loop
                    Dim rowsDone As Boolean = (i >= m_rowList.Count)
                    Dim bandEnd As Integer = m_bandStart + band.Count
                    If rowsDone AndAlso (m_fit OrElse bandEnd >= m_colList.Count) Then
                        e.HasMorePages = False
                    ElseIf rowsDone Then
                        ' Next band of columns, rows from the top again.
                        m_bandStart = bandEnd
                        m_nextRow = 0
                        e.HasMorePages = True
                    Else
                        m_nextRow = i
                        e.HasMorePages = True
                    End If
                End Using

                Dim foot As String = If(m_footer.Length > 0, m_footer & "    ", "") & m_page.ToString(CultureInfo.CurrentCulture)
                g.DrawString(foot, f, Brushes.Black, area.Left, area.Bottom - lineH)
            End Sub

            Private Sub DrawLine(ByVal g As Graphics, ByVal r As Integer, ByVal band As List(Of Integer), ByVal widths As List(Of Single), ByVal left As Single, ByVal y As Integer, ByVal h As Integer, ByVal f As Font, ByVal isFixed As Boolean)
                Dim x As Single = left
                Using sf As New StringFormat(StringFormatFlags.NoWrap)
                    sf.Trimming = StringTrimming.EllipsisCharacter
                    sf.LineAlignment = StringAlignment.Center
                    For k As Integer = 0 To band.Count - 1
                        Dim cell As New RectangleF(x, y, widths(k), h)
                        If isFixed Then g.FillRectangle(Brushes.Gainsboro, cell)
                        g.DrawRectangle(Pens.Gray, cell.X, cell.Y, cell.Width, cell.Height)
                        Dim v As Object = m_grid.GetData(r, band(k))
                        sf.Alignment = If(Not isFixed AndAlso v IsNot Nothing AndAlso IsNumericType(v.GetType()), StringAlignment.Far, StringAlignment.Near)
                        Dim inner As RectangleF = RectangleF.Inflate(cell, -2, 0)
                        g.DrawString(m_grid.GetDataDisplay(r, band(k)), f, Brushes.Black, inner, sf)
                        x += widths(k)
                    Next
                End Using
            End Sub
        End Class

#End Region

    End Class

End Namespace

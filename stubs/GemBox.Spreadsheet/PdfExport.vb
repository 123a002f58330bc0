' Stand-in for GemBox.Spreadsheet on NPOI: its PDF output, which writes each sheet as a plain
' table of its cell text (as Excel formats it) with PDFsharp, in column bands that fit the page.
Imports NPOI.SS.UserModel
Imports PdfSharp.Drawing
Imports PdfSharp.Fonts
Imports PdfSharp.Pdf
Imports PdfSharp.Snippets.Font

''' <summary>
''' GemBox renders a sheet to PDF with its own column widths, fonts, borders and page setup. This
''' module writes only the cell text in 8-point Arial, caps each column at 160 points, and heads
''' every page with the sheet name.
''' </summary>
Friend Module PdfExport

    Private Const Margin As Double = 36
    Private Const RowHeight As Double = 12
    Private Const MaxColumnWidth As Double = 160

    Friend Sub Save(ByVal file As ExcelFile, ByVal path As String, ByVal selection As SelectionType)
        ' Where the system's fonts can't be had (as under Mono), PDFsharp's own fonts are used.
        If GlobalFontSettings.FallbackFontResolver Is Nothing Then GlobalFontSettings.FallbackFontResolver = New FailsafeFontResolver()
        Dim wb As IWorkbook = file.Workbook
        Dim formatter As New DataFormatter()
        Dim font As New XFont("Arial", 8)
        Dim titleFont As New XFont("Arial", 11, XFontStyleEx.Bold)
        Using document As New PdfDocument()
            For i As Integer = 0 To wb.NumberOfSheets - 1
                If selection = SelectionType.ActiveSheet AndAlso i <> wb.ActiveSheetIndex Then Continue For
                If selection = SelectionType.EntireFile AndAlso (wb.IsSheetHidden(i) OrElse wb.IsSheetVeryHidden(i)) Then Continue For
                Dim sheet As ISheet = wb.GetSheetAt(i)

                ' The text of every cell, and each column's width from its widest text.
                Dim text As New SortedDictionary(Of Integer, SortedDictionary(Of Integer, String))
                Dim widths As New SortedDictionary(Of Integer, Double)
                Using measure As XGraphics = XGraphics.CreateMeasureContext(New XSize(1000, 1000), XGraphicsUnit.Point, XPageDirection.Downwards)
                    For Each row As IRow In sheet
                        For Each cell As ICell In row
                            Dim value As String = CellText(cell, formatter)
                            If value = "" Then Continue For
                            If Not text.ContainsKey(row.RowNum) Then text(row.RowNum) = New SortedDictionary(Of Integer, String)
                            text(row.RowNum)(cell.ColumnIndex) = value
                            Dim width As Double = Math.Min(MaxColumnWidth, measure.MeasureString(value, font).Width + 6)
                            If Not widths.ContainsKey(cell.ColumnIndex) OrElse widths(cell.ColumnIndex) < width Then widths(cell.ColumnIndex) = width
                        Next
                    Next
                End Using

                ' Columns go into bands as wide as the page; each band is printed down its pages.
                Dim pageWidth As Double = New PdfPage().Width.Point
                Dim bands As New List(Of List(Of Integer)) From {New List(Of Integer)}
                Dim bandWidth As Double = 0
                For Each column As Integer In widths.Keys
                    If bandWidth + widths(column) > pageWidth - 2 * Margin AndAlso bands.Last().Count > 0 Then
                        bands.Add(New List(Of Integer))
                        bandWidth = 0
                    End If
                    bands.Last().Add(column)
                    bandWidth += widths(column)
                Next

                For Each band As List(Of Integer) In bands
                    Dim page As PdfPage = Nothing
                    Dim gfx As XGraphics = Nothing
                    Dim y As Double = 0
                    For Each rowNumber As Integer In If(text.Count = 0, {-1}, text.Keys.ToArray())
                        If gfx Is Nothing OrElse y + RowHeight > page.Height.Point - Margin Then
                            If gfx IsNot Nothing Then gfx.Dispose()
                            page = document.AddPage()
                            gfx = XGraphics.FromPdfPage(page)
                            gfx.DrawString(sheet.SheetName, titleFont, XBrushes.Black, New XPoint(Margin, Margin))
                            y = Margin + 10
                        End If
                        Dim x As Double = Margin
                        For Each column As Integer In band
                            Dim value As String = Nothing
                            If rowNumber >= 0 AndAlso text(rowNumber).TryGetValue(column, value) Then
                                Dim box As New XRect(x, y, widths(column), RowHeight)
                                Dim state As XGraphicsState = gfx.Save()
                                gfx.IntersectClip(box)
                                gfx.DrawString(value, font, XBrushes.Black, New XRect(x + 3, y, widths(column) - 6, RowHeight), XStringFormats.CenterLeft)
                                gfx.Restore(state)
                            End If
                            x += widths(column)
                        Next
                        y += RowHeight
                    Next
                    gfx.Dispose()
                Next
            Next
            ' A PDF needs a page even when no sheet was written.
            If document.PageCount = 0 Then document.AddPage()
            document.Save(path)
        End Using
    End Sub

    ''' <summary>
    ''' The cell as Excel shows it; a formula cell shows its last calculated result.
    ''' </summary>
    Private Function CellText(ByVal cell As ICell, ByVal formatter As DataFormatter) As String
        Select Case If(cell.CellType = CellType.Formula, cell.CachedFormulaResultType, cell.CellType)
            Case CellType.Numeric : Return formatter.FormatRawCellContents(cell.NumericCellValue, cell.CellStyle.DataFormat, cell.CellStyle.GetDataFormatString())
            Case CellType.String : Return cell.StringCellValue
            Case CellType.Boolean : Return If(cell.BooleanCellValue, "TRUE", "FALSE")
            Case CellType.Error : Return FormulaError.ForInt(cell.ErrorCellValue).String
            Case Else : Return ""
        End Select
    End Function

End Module

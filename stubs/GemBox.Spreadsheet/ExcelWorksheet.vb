' Stand-in for GemBox.Spreadsheet on NPOI: worksheets, cells, columns, styles and ranges, with
' only the members that 005 ElnoTra calls. Each object is a view on the NPOI sheet; reading a
' cell creates nothing, writing one creates its row and cell.
Imports NPOI.SS.UserModel

''' <summary>
''' The workbook's sheets, found by name as Excel does, without regard to case.
''' </summary>
Public NotInheritable Class ExcelWorksheetCollection

    Private ReadOnly _file As ExcelFile

    Friend Sub New(ByVal file As ExcelFile)
        _file = file
    End Sub

    Default Public ReadOnly Property Item(ByVal name As String) As ExcelWorksheet
        Get
            Dim sheet As ISheet = _file.Workbook.GetSheet(name)
            If sheet Is Nothing Then Throw New ArgumentException("The workbook has no worksheet named '" & name & "'.", NameOf(name))
            Return New ExcelWorksheet(_file, sheet)
        End Get
    End Property

    Public Function Contains(ByVal name As String) As Boolean
        Return _file.Workbook.GetSheet(name) IsNot Nothing
    End Function

    Public Function InsertEmpty(ByVal index As Integer, ByVal name As String) As ExcelWorksheet
        Dim sheet As ISheet = _file.Workbook.CreateSheet(name)
        _file.Workbook.SetSheetOrder(sheet.SheetName, index)
        Return New ExcelWorksheet(_file, sheet)
    End Function

    ''' <summary>
    ''' Adds a copy of the sheet, values, formulas and styles, as the last sheet.
    ''' </summary>
    Public Function AddCopy(ByVal destinationName As String, ByVal sourceWorksheet As ExcelWorksheet) As ExcelWorksheet
        Dim copy As ISheet = _file.Workbook.CloneSheet(sourceWorksheet.Index)
        _file.Workbook.SetSheetName(_file.Workbook.GetSheetIndex(copy), destinationName)
        Return New ExcelWorksheet(_file, copy)
    End Function

    Public Sub Remove(ByVal name As String)
        _file.Workbook.RemoveSheetAt(Item(name).Index)
    End Sub

End Class

''' <summary>
''' GemBox's SheetVisibility also has VeryHidden, but this one has only Visible and Hidden, so a
''' very hidden sheet reads as Hidden here.
''' </summary>
Public Enum SheetVisibility
    Visible
    Hidden
End Enum

Public NotInheritable Class ExcelWorksheet

#Region " Fields "
    Friend ReadOnly File As ExcelFile
    Friend ReadOnly Sheet As ISheet
#End Region

#Region " Constructors "
    Friend Sub New(ByVal file As ExcelFile, ByVal sheet As ISheet)
        Me.File = file
        Me.Sheet = sheet
        Me.Cells = New ExcelCellCollection(Me)
        Me.Rows = New ExcelRowCollection(Me)
    End Sub
#End Region

#Region " Properties "
    Public ReadOnly Property Cells As ExcelCellCollection
    Public ReadOnly Property Rows As ExcelRowCollection

    Public ReadOnly Property Name As String
        Get
            Return Sheet.SheetName
        End Get
    End Property

    Public ReadOnly Property Index As Integer
        Get
            Return File.Workbook.GetSheetIndex(Sheet)
        End Get
    End Property

    ''' <summary>
    ''' A hidden sheet hands the active tab to the first other visible sheet.
    ''' </summary>
    Public Property Visibility As SheetVisibility
        Get
            Return If(File.Workbook.IsSheetHidden(Index) OrElse File.Workbook.IsSheetVeryHidden(Index), SheetVisibility.Hidden, SheetVisibility.Visible)
        End Get
        Set(ByVal value As SheetVisibility)
            Dim wb As IWorkbook = File.Workbook
            Dim i As Integer = Index
            If value = SheetVisibility.Hidden AndAlso wb.ActiveSheetIndex = i Then
                For j As Integer = 0 To wb.NumberOfSheets - 1
                    If j <> i AndAlso Not wb.IsSheetHidden(j) AndAlso Not wb.IsSheetVeryHidden(j) Then
                        wb.SetActiveSheet(j)
                        Exit For
                    End If
                Next
            End If
            wb.SetSheetHidden(i, If(value = SheetVisibility.Hidden, SheetState.Hidden, SheetState.Visible))
        End Set
    End Property
#End Region

#Region " Functions "
    ''' <summary>
    ''' The smallest range holding every cell that exists (or, with ignoreCellsWithoutValue, every
    ''' cell with a value); Nothing when there is none.
    ''' </summary>
    Public Function GetUsedCellRange(ByVal ignoreCellsWithoutValue As Boolean) As CellRange
        Dim firstRow As Integer = Integer.MaxValue, firstColumn As Integer = Integer.MaxValue
        Dim lastRow As Integer = -1, lastColumn As Integer = -1
        For Each row As IRow In Sheet
            For Each cell As ICell In row
                If ignoreCellsWithoutValue AndAlso ExcelCell.ValueOf(cell) Is Nothing Then Continue For
                firstRow = Math.Min(firstRow, cell.RowIndex)
                lastRow = Math.Max(lastRow, cell.RowIndex)
                firstColumn = Math.Min(firstColumn, cell.ColumnIndex)
                lastColumn = Math.Max(lastColumn, cell.ColumnIndex)
            Next
        Next
        If lastRow < 0 Then Return Nothing
        Return New CellRange(firstRow, firstColumn, lastRow, lastColumn)
    End Function
#End Region

End Class

Public NotInheritable Class ExcelRowCollection

    Private ReadOnly _worksheet As ExcelWorksheet

    Friend Sub New(ByVal worksheet As ExcelWorksheet)
        _worksheet = worksheet
    End Sub

    ''' <summary>
    ''' Rows up to the last one the sheet holds.
    ''' </summary>
    Public ReadOnly Property Count As Integer
        Get
            If _worksheet.Sheet.PhysicalNumberOfRows = 0 Then Return 0
            Return _worksheet.Sheet.LastRowNum + 1
        End Get
    End Property

End Class

Public NotInheritable Class ExcelCellCollection

    Private ReadOnly _worksheet As ExcelWorksheet

    Friend Sub New(ByVal worksheet As ExcelWorksheet)
        _worksheet = worksheet
    End Sub

    Default Public ReadOnly Property Item(ByVal row As Integer, ByVal column As Integer) As ExcelCell
        Get
            If row < 0 Then Throw New ArgumentOutOfRangeException(NameOf(row), row, "A row index cannot be negative.")
            If column < 0 Then Throw New ArgumentOutOfRangeException(NameOf(column), column, "A column index cannot be negative.")
            Return New ExcelCell(_worksheet, row, column)
        End Get
    End Property

End Class

<Flags()>
Public Enum ClearOptions
    ClearContent = 1
End Enum

Public NotInheritable Class ExcelCell

#Region " Fields "
    Private Const DateFormat As String = "m/d/yy h:mm"
    Private ReadOnly _worksheet As ExcelWorksheet
    Private ReadOnly _row As Integer
    Private ReadOnly _column As Integer
#End Region

#Region " Constructors "
    Friend Sub New(ByVal worksheet As ExcelWorksheet, ByVal row As Integer, ByVal column As Integer)
        _worksheet = worksheet
        _row = row
        _column = column
    End Sub
#End Region

#Region " Properties "
    ''' <summary>
    ''' Nothing, String, Double, Boolean, or DateTime where the number format is a date; a formula
    ''' cell gives its last calculated result.
    ''' </summary>
    Public Property Value As Object
        Get
            Return ValueOf(Find())
        End Get
        Set(ByVal value As Object)
            If value Is Nothing OrElse TypeOf value Is DBNull Then
                Dim existing As ICell = Find()
                If existing IsNot Nothing Then existing.SetBlank()
                Return
            End If
            Dim cell As ICell = Create()
            If cell.CellType = CellType.Formula Then cell.SetBlank()
            Select Case Type.GetTypeCode(value.GetType())
                Case TypeCode.Boolean
                    cell.SetCellValue(CBool(value))
                Case TypeCode.DateTime
                    cell.SetCellValue(CDate(value))
                    If Not DateUtil.IsCellDateFormatted(cell) Then cell.CellStyle = _worksheet.File.FormattedStyle(cell.CellStyle, DateFormat)
                Case TypeCode.Byte, TypeCode.SByte, TypeCode.Int16, TypeCode.UInt16, TypeCode.Int32, TypeCode.UInt32,
                     TypeCode.Int64, TypeCode.UInt64, TypeCode.Single, TypeCode.Double, TypeCode.Decimal
                    cell.SetCellValue(Convert.ToDouble(value))
                Case Else
                    cell.SetCellValue(value.ToString())
            End Select
        End Set
    End Property

    Public ReadOnly Property StringValue As String
        Get
            Return Convert.ToString(Value)
        End Get
    End Property

    ''' <summary>
    ''' The formula with its leading "=", or Nothing. Setting "" or Nothing removes the formula and
    ''' keeps its last result as the value.
    ''' </summary>
    Public Property Formula As String
        Get
            Dim cell As ICell = Find()
            If cell Is Nothing OrElse cell.CellType <> CellType.Formula Then Return Nothing
            Return "=" & cell.CellFormula
        End Get
        Set(ByVal value As String)
            If String.IsNullOrEmpty(value) Then
                Dim existing As ICell = Find()
                If existing Is Nothing OrElse existing.CellType <> CellType.Formula Then Return
                ' Blanked and written again: NPOI's RemoveFormula leaves the formula in an .xls.
                Dim result As Object = ValueOf(existing)
                existing.SetBlank()
                Me.Value = result
            Else
                Create().SetCellFormula(value.TrimStart("="c))
            End If
        End Set
    End Property

    Public ReadOnly Property Column As ExcelColumn
        Get
            Return New ExcelColumn(_worksheet, _column)
        End Get
    End Property
#End Region

#Region " Methods "
    ''' <summary>
    ''' Evaluates the cell's formula and keeps the result as its value.
    ''' </summary>
    Public Sub Calculate()
        Dim cell As ICell = Find()
        If cell Is Nothing OrElse cell.CellType <> CellType.Formula Then Return
        ' Cells may have changed since the last evaluation.
        _worksheet.File.Evaluator.ClearAllCachedResultValues()
        _worksheet.File.Evaluator.EvaluateFormulaCell(cell)
    End Sub

    ''' <summary>
    ''' ClearContent empties the cell, formula included; its style stays.
    ''' </summary>
    Public Sub Clear(ByVal options As ClearOptions)
        Dim cell As ICell = Find()
        If cell IsNot Nothing AndAlso options.HasFlag(ClearOptions.ClearContent) Then cell.SetBlank()
    End Sub
#End Region

#Region " Functions "
    Friend Shared Function ValueOf(ByVal cell As ICell) As Object
        If cell Is Nothing Then Return Nothing
        Select Case If(cell.CellType = CellType.Formula, cell.CachedFormulaResultType, cell.CellType)
            Case CellType.Numeric
                If DateUtil.IsCellDateFormatted(cell) Then Return cell.DateCellValue
                Return cell.NumericCellValue
            Case CellType.String : Return cell.StringCellValue
            Case CellType.Boolean : Return cell.BooleanCellValue
            Case CellType.Error : Return FormulaError.ForInt(cell.ErrorCellValue).String
            Case Else : Return Nothing
        End Select
    End Function

    Private Function Find() As ICell
        Dim row As IRow = _worksheet.Sheet.GetRow(_row)
        Return If(row Is Nothing, Nothing, row.GetCell(_column))
    End Function

    ''' <summary>
    ''' A new cell takes its column's style, as set through Column.Style.
    ''' </summary>
    Private Function Create() As ICell
        Dim row As IRow = If(_worksheet.Sheet.GetRow(_row), _worksheet.Sheet.CreateRow(_row))
        Dim cell As ICell = row.GetCell(_column)
        If cell Is Nothing Then
            cell = row.CreateCell(_column)
            Dim columnStyle As ICellStyle = _worksheet.Sheet.GetColumnStyle(_column)
            If columnStyle IsNot Nothing Then cell.CellStyle = columnStyle
        End If
        Return cell
    End Function
#End Region

End Class

Public NotInheritable Class ExcelColumn

    Private ReadOnly _worksheet As ExcelWorksheet
    Private ReadOnly _index As Integer

    Friend Sub New(ByVal worksheet As ExcelWorksheet, ByVal index As Integer)
        _worksheet = worksheet
        _index = index
    End Sub

    Public ReadOnly Property Style As CellStyle
        Get
            Return New CellStyle(_worksheet, _index)
        End Get
    End Property

End Class

''' <summary>
''' A column's style. Its number format goes to the column and to the cells already in it.
''' </summary>
Public NotInheritable Class CellStyle

    Private ReadOnly _worksheet As ExcelWorksheet
    Private ReadOnly _column As Integer

    Friend Sub New(ByVal worksheet As ExcelWorksheet, ByVal column As Integer)
        _worksheet = worksheet
        _column = column
    End Sub

    Public Property NumberFormat As String
        Get
            Dim style As ICellStyle = _worksheet.Sheet.GetColumnStyle(_column)
            Return If(style Is Nothing, "General", style.GetDataFormatString())
        End Get
        Set(ByVal value As String)
            Dim sheet As ISheet = _worksheet.Sheet
            sheet.SetDefaultColumnStyle(_column, _worksheet.File.FormattedStyle(sheet.GetColumnStyle(_column), value))
            For Each row As IRow In sheet
                Dim cell As ICell = row.GetCell(_column)
                If cell IsNot Nothing Then cell.CellStyle = _worksheet.File.FormattedStyle(cell.CellStyle, value)
            Next
        End Set
    End Property

End Class

Public NotInheritable Class CellRange

    Friend Sub New(ByVal firstRowIndex As Integer, ByVal firstColumnIndex As Integer, ByVal lastRowIndex As Integer, ByVal lastColumnIndex As Integer)
        Me.FirstRowIndex = firstRowIndex
        Me.FirstColumnIndex = firstColumnIndex
        Me.LastRowIndex = lastRowIndex
        Me.LastColumnIndex = lastColumnIndex
    End Sub

    Public ReadOnly Property FirstRowIndex As Integer
    Public ReadOnly Property FirstColumnIndex As Integer
    Public ReadOnly Property LastRowIndex As Integer
    Public ReadOnly Property LastColumnIndex As Integer

End Class

' Stand-in for GemBox.Spreadsheet on NPOI: the workbook, its load and save options and the
' library's licence call, with only the members that 005 ElnoTra calls. NPOI reads and writes
' .xls (HSSF) and .xlsx (XSSF); a PDF is written by PdfExport (PDFsharp).
Imports NPOI.HSSF.UserModel
Imports NPOI.SS.UserModel
Imports NPOI.XSSF.UserModel

''' <summary>
''' A workbook, held as an NPOI workbook: HSSF when loaded as XLS, XSSF when loaded as XLSX.
''' </summary>
Public NotInheritable Class ExcelFile

#Region " Fields "
    Friend ReadOnly Workbook As IWorkbook
    Private _evaluator As IFormulaEvaluator
    ' One style per base style and number format, so repeated formatting adds no styles.
    Private ReadOnly _styles As New Dictionary(Of String, ICellStyle)
#End Region

#Region " Constructors "
    Private Sub New(ByVal workbook As IWorkbook)
        Me.Workbook = workbook
        Me.Worksheets = New ExcelWorksheetCollection(Me)
    End Sub
#End Region

#Region " Properties "
    Public ReadOnly Property Worksheets As ExcelWorksheetCollection

    Friend ReadOnly Property Evaluator As IFormulaEvaluator
        Get
            If _evaluator Is Nothing Then _evaluator = Workbook.GetCreationHelper().CreateFormulaEvaluator()
            Return _evaluator
        End Get
    End Property
#End Region

#Region " Methods "
    ''' <summary>
    ''' The whole file is read and closed at once, so the same path can be saved over later.
    ''' </summary>
    Public Shared Function Load(ByVal path As String, ByVal options As LoadOptions) As ExcelFile
        Using stream As New FileStream(path, FileMode.Open, FileAccess.Read, FileShare.ReadWrite)
            If options.Format = FileFormat.Xls Then Return New ExcelFile(New HSSFWorkbook(stream))
            Return New ExcelFile(New XSSFWorkbook(stream))
        End Using
    End Function

    ''' <summary>
    ''' The format follows the extension: .xls, .pdf, anything else XLSX.
    ''' </summary>
    Public Sub Save(ByVal path As String)
        Select Case IO.Path.GetExtension(path).ToLowerInvariant()
            Case ".xls" : Save(path, SaveOptions.XlsDefault)
            Case ".pdf" : Save(path, SaveOptions.PdfDefault)
            Case Else : Save(path, SaveOptions.XlsxDefault)
        End Select
    End Sub

    Public Sub Save(ByVal path As String, ByVal options As SaveOptions)
        If options.Format = FileFormat.Pdf Then
            PdfExport.Save(Me, path, DirectCast(options, PdfSaveOptions).SelectionType)
            Return
        End If
        Dim target As IWorkbook = Workbook
        If (options.Format = FileFormat.Xls) <> (TypeOf Workbook Is HSSFWorkbook) Then
            target = ConvertTo(If(options.Format = FileFormat.Xls, CType(New HSSFWorkbook(), IWorkbook), New XSSFWorkbook()))
        End If
        ' Written to memory first, so a failed write leaves the file on disk as it was.
        Using buffer As New MemoryStream()
            target.Write(buffer, True)
            File.WriteAllBytes(path, buffer.ToArray())
        End Using
    End Sub
#End Region

#Region " Functions "
    ''' <summary>
    ''' Returns baseStyle with the given number format, from a style made once per pair.
    ''' </summary>
    Friend Function FormattedStyle(ByVal baseStyle As ICellStyle, ByVal format As String) As ICellStyle
        If baseStyle IsNot Nothing AndAlso baseStyle.GetDataFormatString() = format Then Return baseStyle
        Dim key As String = If(baseStyle Is Nothing, "", baseStyle.Index.ToString()) & "|" & format
        Dim style As ICellStyle = Nothing
        If Not _styles.TryGetValue(key, style) Then
            style = Workbook.CreateCellStyle()
            If baseStyle IsNot Nothing Then style.CloneStyleFrom(baseStyle)
            style.DataFormat = Workbook.CreateDataFormat().GetFormat(format)
            _styles(key) = style
        End If
        Return style
    End Function

    ''' <summary>
    ''' Copies every sheet's values, formulas, number formats and visibility into a workbook of
    ''' the other format; its formulas are recalculated when it is opened.
    ''' </summary>
    Private Function ConvertTo(ByVal target As IWorkbook) As IWorkbook
        Dim copy As New ExcelFile(target)
        For i As Integer = 0 To Workbook.NumberOfSheets - 1
            Dim source As ISheet = Workbook.GetSheetAt(i)
            Dim sheet As ISheet = target.CreateSheet(source.SheetName)
            If Workbook.IsSheetHidden(i) Then target.SetSheetHidden(i, SheetState.Hidden)
            sheet.ForceFormulaRecalculation = True
            For Each sourceRow As IRow In source
                Dim row As IRow = sheet.CreateRow(sourceRow.RowNum)
                For Each sourceCell As ICell In sourceRow
                    Dim cell As ICell = row.CreateCell(sourceCell.ColumnIndex)
                    Select Case sourceCell.CellType
                        Case CellType.Formula : cell.SetCellFormula(sourceCell.CellFormula)
                        Case CellType.Numeric : cell.SetCellValue(sourceCell.NumericCellValue)
                        Case CellType.String : cell.SetCellValue(sourceCell.StringCellValue)
                        Case CellType.Boolean : cell.SetCellValue(sourceCell.BooleanCellValue)
                        Case CellType.Error : cell.SetCellErrorValue(sourceCell.ErrorCellValue)
                    End Select
                    If sourceCell.CellStyle.DataFormat <> 0 Then cell.CellStyle = copy.FormattedStyle(Nothing, sourceCell.CellStyle.GetDataFormatString())
                Next
            Next
        Next
        Return target
    End Function
#End Region

End Class

''' <summary>
''' The library's licence call. NPOI needs no licence, so the key is not used.
''' </summary>
Public NotInheritable Class SpreadsheetInfo
    Public Shared Sub SetLicense(ByVal productKey As String)
    End Sub
End Class

Friend Enum FileFormat
    Xlsx
    Xls
    Pdf
End Enum

Public Class LoadOptions
    Friend ReadOnly Format As FileFormat

    Private Sub New(ByVal format As FileFormat)
        Me.Format = format
    End Sub

    Public Shared ReadOnly Property XlsxDefault As LoadOptions
        Get
            Return New LoadOptions(FileFormat.Xlsx)
        End Get
    End Property

    Public Shared ReadOnly Property XlsDefault As LoadOptions
        Get
            Return New LoadOptions(FileFormat.Xls)
        End Get
    End Property
End Class

''' <summary>
''' Each property hands out a new instance, so a caller's changes stay its own.
''' </summary>
Public Class SaveOptions
    Friend ReadOnly Format As FileFormat

    Friend Sub New(ByVal format As FileFormat)
        Me.Format = format
    End Sub

    Public Shared ReadOnly Property XlsxDefault As SaveOptions
        Get
            Return New SaveOptions(FileFormat.Xlsx)
        End Get
    End Property

    Public Shared ReadOnly Property XlsDefault As SaveOptions
        Get
            Return New SaveOptions(FileFormat.Xls)
        End Get
    End Property

    Public Shared ReadOnly Property PdfDefault As PdfSaveOptions
        Get
            Return New PdfSaveOptions()
        End Get
    End Property
End Class

Public NotInheritable Class PdfSaveOptions
    Inherits SaveOptions

    Friend Sub New()
        MyBase.New(FileFormat.Pdf)
    End Sub

    ''' <summary>
    ''' ActiveSheet (the default) writes the active sheet only; EntireFile every visible sheet.
    ''' </summary>
    Public Property SelectionType As SelectionType
End Class

Public Enum SelectionType
    ActiveSheet
    EntireFile
End Enum

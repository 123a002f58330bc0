' Stand-in for Microsoft Excel's object model (Microsoft.Office.Interop.Excel), which can't be had
' here: an in-memory application with workbooks, worksheets, ranges and cells, holding only the
' members that the ElnoTra add-in and its example host call. Calls that the add-in makes late-bound
' through Cells(r, c) keep Excel's member and parameter names. Formats set on a range are kept as
' areas of the sheet; the last area set that covers a cell gives its value. SaveAs writes a real
' workbook through NPOI.
Imports System.Runtime.InteropServices
Imports NPOI.HSSF.UserModel
Imports NPOI.SS.UserModel
Imports NPOI.XSSF.UserModel

Namespace Microsoft.Office.Interop.Excel

#Region " Enums "
    Public Enum XlMousePointer
        xlDefault = -4143
        xlNorthwestArrow = 1
        xlWait = 2
        xlIBeam = 3
    End Enum

    Public Enum XlHAlign
        xlHAlignCenter = -4108
        xlHAlignLeft = -4131
        xlHAlignRight = -4152
    End Enum

    Public Enum XlLineStyle
        xlLineStyleNone = -4142
        xlContinuous = 1
    End Enum

    Public Enum XlOrientation
        xlHorizontal = -4128
        xlUpward = -4171
    End Enum

    Public Enum XlDVType
        xlValidateList = 3
    End Enum
#End Region

#Region " Application, workbooks, windows "
    Public Class Application
        Public Sub New()
            Workbooks = New Workbooks(Me)
        End Sub

        Public ReadOnly Property Workbooks As Workbooks
        Public Property Cursor As XlMousePointer = XlMousePointer.xlDefault
        Public Property ScreenUpdating As Boolean = True
        Public Property Interactive As Boolean = True

        Public ReadOnly Property ActiveWorkbook As Workbook
            Get
                Return Workbooks.Active
            End Get
        End Property

        Public ReadOnly Property ActiveWindow As Window
            Get
                Return If(ActiveWorkbook Is Nothing, Nothing, ActiveWorkbook.Window)
            End Get
        End Property

        ''' <summary>The worksheets of the active workbook.</summary>
        Public ReadOnly Property Worksheets As Sheets
            Get
                Return ActiveWorkbook.Worksheets
            End Get
        End Property
    End Class

    Public Class Workbooks
        Implements IEnumerable

        Private ReadOnly _application As Application
        Private ReadOnly _books As New List(Of Workbook)
        Private _created As Integer = 0
        Friend Active As Workbook

        Friend Sub New(application As Application)
            _application = application
        End Sub

        ''' <summary>A new workbook "BookN" with one sheet; it becomes the active one.</summary>
        Public Function Add(Optional Template As Object = Nothing) As Workbook
            ' Template is ignored, so each new workbook starts with one empty sheet, where Excel
            ' bases the workbook on the template.
            _created += 1
            Active = New Workbook(_application, "Book" & _created)
            _books.Add(Active)
            Return Active
        End Function

        Public ReadOnly Property Count As Integer
            Get
                Return _books.Count
            End Get
        End Property

        Public Function GetEnumerator() As IEnumerator Implements IEnumerable.GetEnumerator
            Return _books.GetEnumerator()
        End Function
    End Class

    Public Class Workbook
        Private _fullName As String = ""

        Friend Sub New(application As Application, name As String)
            Me.Application = application
            Me.Name = name
            Window = New Window(Me)
            Worksheets = New Sheets(Me)
            Worksheets.Add()
        End Sub

        Public ReadOnly Property Application As Application
        Public ReadOnly Property Window As Window
        Public ReadOnly Property Worksheets As Sheets
        Public Property Name As String
        Friend ActiveSheetObject As Worksheet

        Public ReadOnly Property Sheets As Sheets
            Get
                Return Worksheets
            End Get
        End Property

        Public ReadOnly Property ActiveSheet As Object
            Get
                Return ActiveSheetObject
            End Get
        End Property

        ''' <summary>The file's full path once saved; until then only the workbook's name.</summary>
        Public ReadOnly Property FullName As String
            Get
                Return If(_fullName = "", Name, _fullName)
            End Get
        End Property

        ''' <summary>
        ''' Writes the workbook through NPOI, as .xls when the name ends in ".xls" and .xlsx otherwise:
        ''' its sheets, numbers, text, dates as dates and text starting with "=" as formulas, as Excel
        ''' takes them. The workbook takes the file's name.
        ''' </summary>
        Public Sub SaveAs(Filename As Object)
            Dim path As String = System.IO.Path.GetFullPath(CStr(Filename))
            Dim book As IWorkbook = If(System.IO.Path.GetExtension(path).Equals(".xls", StringComparison.OrdinalIgnoreCase), CType(New HSSFWorkbook(), IWorkbook), New XSSFWorkbook())
            Dim dateStyle As ICellStyle = book.CreateCellStyle()
            dateStyle.DataFormat = book.CreateDataFormat().GetFormat("m/d/yyyy h:mm")
            ' Only values reach the file: formats, merges, comments, validations and column widths
            ' kept on the sheets are dropped, and every date gets one fixed format, where Excel's
            ' SaveAs keeps them all.
            For Each sheet As Worksheet In Worksheets
                Dim target As ISheet = book.CreateSheet(sheet.Name)
                For Each v In sheet.Values
                    Dim cell As ICell = If(target.GetRow(v.Key.Item1 - 1), target.CreateRow(v.Key.Item1 - 1)).CreateCell(v.Key.Item2 - 1)
                    Dim text As String = TryCast(v.Value, String)
                    If text IsNot Nothing AndAlso text.Length > 1 AndAlso text.StartsWith("=") Then
                        cell.SetCellFormula(text.Substring(1))
                    ElseIf TypeOf v.Value Is Date Then
                        cell.SetCellValue(CDate(v.Value))
                        cell.CellStyle = dateStyle
                    ElseIf TypeOf v.Value Is Boolean Then
                        cell.SetCellValue(CBool(v.Value))
                    ElseIf text Is Nothing AndAlso IsNumeric(v.Value) Then
                        cell.SetCellValue(Convert.ToDouble(v.Value))
                    Else
                        cell.SetCellValue(Convert.ToString(v.Value, Globalization.CultureInfo.InvariantCulture))
                    End If
                Next
            Next
            ' An existing file is overwritten without asking, where Excel prompts first unless its
            ' alerts are turned off.
            Using stream As New System.IO.FileStream(path, System.IO.FileMode.Create)
                book.Write(stream)
            End Using
            _fullName = path
            Name = System.IO.Path.GetFileName(path)
        End Sub
    End Class

    ''' <summary>The workbook's window: what the ribbon hands to a button as its context.</summary>
    Public Class Window
        Private ReadOnly _workbook As Workbook

        Friend Sub New(workbook As Workbook)
            _workbook = workbook
        End Sub

        Public ReadOnly Property Application As Application
            Get
                Return _workbook.Application
            End Get
        End Property

        Public ReadOnly Property Caption As Object
            Get
                Return _workbook.Name
            End Get
        End Property
    End Class
#End Region

#Region " Sheets "
    Public Class Sheets
        Implements IEnumerable

        Private ReadOnly _workbook As Workbook
        Private ReadOnly _sheets As New List(Of Worksheet)
        Private _created As Integer = 0

        Friend Sub New(workbook As Workbook)
            _workbook = workbook
        End Sub

        ''' <summary>A sheet by its 1-based position or its name; an unknown one throws, as in Excel.</summary>
        Default Public ReadOnly Property Item(Index As Object) As Object
            Get
                Dim found As Worksheet
                If TypeOf Index Is String Then
                    found = _sheets.FirstOrDefault(Function(s) String.Equals(s.Name, CStr(Index), StringComparison.OrdinalIgnoreCase))
                Else
                    Dim i As Integer = Convert.ToInt32(Index)
                    found = If(i >= 1 AndAlso i <= _sheets.Count, _sheets(i - 1), Nothing)
                End If
                If found Is Nothing Then Throw New COMException("Invalid index.", &H8002000B)
                Return found
            End Get
        End Property

        Public ReadOnly Property Count As Integer
            Get
                Return _sheets.Count
            End Get
        End Property

        ''' <summary>
        ''' A new sheet "SheetN" before Before, after After, or with neither before the active sheet;
        ''' it becomes the active sheet.
        ''' </summary>
        Public Function Add(Optional Before As Object = Nothing, Optional After As Object = Nothing, Optional Count As Object = Nothing, Optional Type As Object = Nothing) As Object
            ' Count and Type are ignored, so one worksheet is always added, where Excel adds Count
            ' sheets of the given type.
            Dim index As Integer
            If TypeOf Before Is Worksheet Then
                index = _sheets.IndexOf(DirectCast(Before, Worksheet))
            ElseIf TypeOf After Is Worksheet Then
                index = _sheets.IndexOf(DirectCast(After, Worksheet)) + 1
            Else
                index = Math.Max(0, _sheets.IndexOf(_workbook.ActiveSheetObject))
            End If
            Do
                _created += 1
            Loop While _sheets.Any(Function(s) s.Name = "Sheet" & _created)
            Dim sheet As New Worksheet(_workbook, "Sheet" & _created)
            _sheets.Insert(index, sheet)
            _workbook.ActiveSheetObject = sheet
            Return sheet
        End Function

        Public Function GetEnumerator() As IEnumerator Implements IEnumerable.GetEnumerator
            Return _sheets.ToList().GetEnumerator()
        End Function
    End Class

    Public Class Worksheet
        Friend Const MaxRows As Integer = 1048576
        Friend Const MaxColumns As Integer = 16384
        Private _name As String
        Friend ReadOnly Values As New Dictionary(Of Tuple(Of Integer, Integer), Object)
        Friend ReadOnly Comments As New Dictionary(Of Tuple(Of Integer, Integer), Comment)
        Friend ReadOnly Formats As New List(Of Tuple(Of Range, String, Object))
        Friend ReadOnly Merged As New List(Of Range)

        Friend Sub New(workbook As Workbook, name As String)
            Parent = workbook
            _name = name
        End Sub

        Public ReadOnly Property Parent As Workbook

        ''' <summary>Excel refuses a name that another sheet of the workbook already has.</summary>
        Public Property Name As String
            Get
                Return _name
            End Get
            Set(value As String)
                ' Only duplicates are refused; Excel also refuses a blank name, one over 31
                ' characters, and one holding any of : \ / ? * [ ].
                For Each other As Worksheet In Parent.Worksheets
                    If other IsNot Me AndAlso String.Equals(other.Name, value, StringComparison.OrdinalIgnoreCase) Then
                        Throw New COMException("That name is already taken. Try a different one.")
                    End If
                Next
                _name = value
            End Set
        End Property

        Public Sub Activate()
            Parent.ActiveSheetObject = Me
        End Sub

        Public ReadOnly Property Cells As Range
            Get
                Return New Range(Me, 1, 1, MaxRows, MaxColumns)
            End Get
        End Property

        Public ReadOnly Property Columns As Range
            Get
                Return New Range(Me, 1, 1, MaxRows, MaxColumns, "Columns")
            End Get
        End Property

        ''' <summary>The block from A1 to the last row and column that hold a value.</summary>
        Public ReadOnly Property UsedRange As Range
            Get
                If Values.Count = 0 Then Return New Range(Me, 1, 1, 1, 1)
                ' Excel's UsedRange starts at the first used cell and also counts cells that only
                ' carry formats.
                Return New Range(Me, 1, 1, Values.Keys.Max(Function(k) k.Item1), Values.Keys.Max(Function(k) k.Item2))
            End Get
        End Property

        ''' <summary>The block between two ranges (their outer corners).</summary>
        Public Function Range(Cell1 As Object, Optional Cell2 As Object = Nothing) As Range
            ' Only Range arguments work: an address text such as A1:B2, which Excel takes, fails
            ' the cast here.
            Dim a As Range = DirectCast(Cell1, Range)
            Dim b As Range = If(TypeOf Cell2 Is Range, DirectCast(Cell2, Range), a)
            Return New Range(Me, Math.Min(a.Row, b.Row), Math.Min(a.Column, b.Column), Math.Max(a.LastRow, b.LastRow), Math.Max(a.LastColumn, b.LastColumn))
        End Function
    End Class
#End Region

#Region " Ranges "
    Public Class Range
        Implements IEnumerable

        Private ReadOnly _kind As String

        Friend Sub New(sheet As Worksheet, row As Integer, column As Integer, lastRow As Integer, lastColumn As Integer, Optional kind As String = "Cells")
            Worksheet = sheet
            Me.Row = row
            Me.Column = column
            Me.LastRow = lastRow
            Me.LastColumn = lastColumn
            _kind = kind
        End Sub

        Public ReadOnly Property Worksheet As Worksheet
        Public ReadOnly Property Row As Integer
        Public ReadOnly Property Column As Integer
        Friend ReadOnly LastRow As Integer
        Friend ReadOnly LastColumn As Integer

        ''' <summary>The cell at a 1-based row and column relative to this range's top left.</summary>
        Default Public ReadOnly Property Item(RowIndex As Object, Optional ColumnIndex As Object = Nothing) As Object
            Get
                ' Indexes are not checked, so one below 1 or past the sheet's edge gives a range
                ' off the sheet, where Excel throws.
                Dim r As Integer = Row + Convert.ToInt32(RowIndex) - 1
                ' With one index the cell lies that many rows down the first column; Excel counts
                ' across each row of the range first.
                Dim c As Integer = Column + If(ColumnIndex Is Nothing, 0, Convert.ToInt32(ColumnIndex) - 1)
                Return New Range(Worksheet, r, c, r, c)
            End Get
        End Property

        Public ReadOnly Property Cells As Range
            Get
                Return New Range(Worksheet, Row, Column, LastRow, LastColumn)
            End Get
        End Property

        Public ReadOnly Property Rows As Range
            Get
                Return New Range(Worksheet, Row, Column, LastRow, LastColumn, "Rows")
            End Get
        End Property

        Public ReadOnly Property Columns As Range
            Get
                Return New Range(Worksheet, Row, Column, LastRow, LastColumn, "Columns")
            End Get
        End Property

        Public ReadOnly Property EntireColumn As Range
            Get
                Return New Range(Worksheet, 1, Column, Worksheet.MaxRows, LastColumn, "Columns")
            End Get
        End Property

        Public ReadOnly Property Count As Integer
            Get
                Select Case _kind
                    Case "Rows" : Return LastRow - Row + 1
                    Case "Columns" : Return LastColumn - Column + 1
                    Case Else : Return (LastRow - Row + 1) * (LastColumn - Column + 1)
                End Select
            End Get
        End Property

        Private ReadOnly Property Key As Tuple(Of Integer, Integer)
            Get
                Return Tuple.Create(Row, Column)
            End Get
        End Property

        Private Function Covers(other As Range) As Boolean
            Return other.Row >= Row AndAlso other.LastRow <= LastRow AndAlso other.Column >= Column AndAlso other.LastColumn <= LastColumn
        End Function

        ''' <summary>The top-left cell's value; setting it fills every cell, or a merged block's first.</summary>
        Public Property Value2 As Object
            Get
                ' Only the top-left cell's value is given, where Excel gives an array for a range
                ' of several cells; an array set here is stored whole in each cell.
                Dim v As Object = Nothing
                Worksheet.Values.TryGetValue(Key, v)
                Return v
            End Get
            Set(value As Object)
                Dim merged As Range = Worksheet.Merged.FirstOrDefault(Function(m) m.Covers(Me))
                Dim target As Range = If(merged Is Nothing, Me, New Range(Worksheet, merged.Row, merged.Column, merged.Row, merged.Column))
                For r As Integer = target.Row To target.LastRow
                    For c As Integer = target.Column To target.LastColumn
                        If value Is Nothing OrElse TypeOf value Is DBNull Then
                            Worksheet.Values.Remove(Tuple.Create(r, c))
                        Else
                            Worksheet.Values(Tuple.Create(r, c)) = value
                        End If
                    Next
                Next
            End Set
        End Property

        Public Property Value As Object
            Get
                ' Value is the same as Value2 here; Excel's Value gives dates and currency where
                ' Value2 gives plain numbers.
                Return Value2
            End Get
            Set(value As Object)
                Value2 = value
            End Set
        End Property

        Public ReadOnly Property Text As Object
            Get
                ' The value's plain text, ignoring NumberFormat and column width, unlike Excel's
                ' displayed text.
                Return Convert.ToString(Value2)
            End Get
        End Property

        Friend Function GetFormat(name As String, Optional defaultValue As Object = Nothing) As Object
            ' Formats are read from the top-left cell only; Excel gives Null when the range's
            ' cells differ.
            Dim last = Worksheet.Formats.LastOrDefault(Function(f) f.Item2 = name AndAlso f.Item1.Covers(New Range(Worksheet, Row, Column, Row, Column)))
            Return If(last Is Nothing, defaultValue, last.Item3)
        End Function

        Friend Sub SetFormat(name As String, value As Object)
            Worksheet.Formats.Add(Tuple.Create(New Range(Worksheet, Row, Column, LastRow, LastColumn), name, value))
        End Sub

        Public Property NumberFormat As Object
            Get
                Return GetFormat("NumberFormat", "General")
            End Get
            Set(value As Object)
                SetFormat("NumberFormat", value)
            End Set
        End Property

        Public Property HorizontalAlignment As Object
            Get
                Return GetFormat("HorizontalAlignment", 1)
            End Get
            Set(value As Object)
                SetFormat("HorizontalAlignment", value)
            End Set
        End Property

        Public Property Orientation As Object
            Get
                Return GetFormat("Orientation", XlOrientation.xlHorizontal)
            End Get
            Set(value As Object)
                SetFormat("Orientation", value)
            End Set
        End Property

        Public Property ColumnWidth As Object
            Get
                Return EntireColumn.GetFormat("ColumnWidth", 8.43)
            End Get
            Set(value As Object)
                EntireColumn.SetFormat("ColumnWidth", value)
            End Set
        End Property

        Public ReadOnly Property Font As Font
            Get
                Return New Font(AddressOf GetFormat, AddressOf SetFormat)
            End Get
        End Property

        Public ReadOnly Property Interior As Interior
            Get
                Return New Interior(Me)
            End Get
        End Property

        Public ReadOnly Property Borders As Borders
            Get
                Return New Borders(Me)
            End Get
        End Property

        Public ReadOnly Property Validation As Validation
            Get
                Return New Validation(Me)
            End Get
        End Property

        Public Sub Merge(Optional Across As Object = Nothing)
            ' Across is ignored and the values of the other cells are kept, where Excel merges row
            ' by row when Across is true and keeps only the top-left value.
            Worksheet.Merged.Add(Me)
        End Sub

        Public ReadOnly Property MergeCells As Object
            Get
                Return Worksheet.Merged.Any(Function(m) m.Covers(Me))
            End Get
        End Property

        ''' <summary>A note on the range's top-left cell; Excel refuses a second one on the same cell.</summary>
        Public Function AddComment(Optional Text As Object = Nothing) As Comment
            If Worksheet.Comments.ContainsKey(Key) Then Throw New COMException("The cell already has a comment.")
            Dim note As New Comment(Convert.ToString(Text))
            Worksheet.Comments(Key) = note
            Return note
        End Function

        Public ReadOnly Property Comment As Comment
            Get
                Dim note As Comment = Nothing
                Worksheet.Comments.TryGetValue(Key, note)
                Return note
            End Get
        End Property

        ''' <summary>Sets each column's width to fit the longest text that the column holds.</summary>
        Public Function AutoFit() As Object
            ' Width counts the characters of every value in the column, not only the range's rows,
            ' and a Rows range still fits columns; Excel measures the text in its font and fits
            ' row heights for Rows.
            Dim used As Range = Worksheet.UsedRange
            For c As Integer = Column To Math.Min(LastColumn, used.LastColumn)
                Dim col As Integer = c
                Dim longest As Integer = Worksheet.Values.Where(Function(v) v.Key.Item2 = col).Select(Function(v) Convert.ToString(v.Value).Length).DefaultIfEmpty(0).Max()
                If longest > 0 Then Worksheet.Cells(1, c).ColumnWidth = CDbl(longest + 1)
            Next
            Return True
        End Function

        Public Function GetEnumerator() As IEnumerator Implements IEnumerable.GetEnumerator
            Dim cells As New List(Of Range)
            ' Always enumerates single cells, where Excel enumerates whole rows or columns for a
            ' Rows or Columns range.
            For r As Integer = Row To LastRow
                For c As Integer = Column To LastColumn
                    cells.Add(New Range(Worksheet, r, c, r, c))
                Next
            Next
            Return cells.GetEnumerator()
        End Function
    End Class

    Public Class Font
        Private ReadOnly _get As Func(Of String, Object, Object)
        Private ReadOnly _set As Action(Of String, Object)

        Friend Sub New(getter As Func(Of String, Object, Object), setter As Action(Of String, Object))
            _get = getter
            _set = setter
        End Sub

        Public Property Bold As Object
            Get
                Return _get("Font.Bold", False)
            End Get
            Set(value As Object)
                _set("Font.Bold", value)
            End Set
        End Property

        Public Property Size As Object
            Get
                Return _get("Font.Size", 11)
            End Get
            Set(value As Object)
                _set("Font.Size", value)
            End Set
        End Property
    End Class

    Public Class Interior
        Private ReadOnly _range As Range

        Friend Sub New(range As Range)
            _range = range
        End Sub

        Public Property Color As Object
            Get
                ' Unset, the colour is Nothing, where Excel reports white for a cell without fill.
                Return _range.GetFormat("Interior.Color")
            End Get
            Set(value As Object)
                _range.SetFormat("Interior.Color", value)
            End Set
        End Property
    End Class

    Public Class Borders
        Private ReadOnly _range As Range

        Friend Sub New(range As Range)
            _range = range
        End Sub

        Public Property LineStyle As Object
            Get
                Return _range.GetFormat("Borders.LineStyle", XlLineStyle.xlLineStyleNone)
            End Get
            Set(value As Object)
                _range.SetFormat("Borders.LineStyle", value)
            End Set
        End Property
    End Class

    ''' <summary>A data validation rule of a range: its type and the list it allows.</summary>
    Public Class Validation
        Private ReadOnly _range As Range

        Friend Sub New(range As Range)
            _range = range
        End Sub

        Public Sub Add(Type As XlDVType, Optional AlertStyle As Object = Nothing, Optional [Operator] As Object = Nothing, Optional Formula1 As Object = Nothing, Optional Formula2 As Object = Nothing)
            ' AlertStyle, Operator and Formula2 are dropped, and a second rule just covers the
            ' first, where Excel throws if the range already has a validation.
            _range.SetFormat("Validation", Tuple.Create(Type, Convert.ToString(Formula1)))
        End Sub

        Public ReadOnly Property Formula1 As String
            Get
                Dim rule = TryCast(_range.GetFormat("Validation"), Tuple(Of XlDVType, String))
                Return If(rule Is Nothing, "", rule.Item2)
            End Get
        End Property
    End Class
#End Region

#Region " Comments "
    Public Class Comment
        Private ReadOnly _text As String

        Friend Sub New(text As String)
            _text = text
            Shape = New Shape(Me)
        End Sub

        Public ReadOnly Property Shape As Shape
        ''' <summary>Formats set on runs of the text: start, length, name and value.</summary>
        Friend ReadOnly Runs As New List(Of Tuple(Of Integer, Integer, String, Object))

        Public Function Text() As String
            Return _text
        End Function
    End Class

    Public Class Shape
        Friend Sub New(comment As Comment)
            TextFrame = New TextFrame(comment)
        End Sub

        Public Property Width As Single
        Public Property Height As Single
        Public ReadOnly Property TextFrame As TextFrame
    End Class

    Public Class TextFrame
        Private ReadOnly _comment As Comment

        Friend Sub New(comment As Comment)
            _comment = comment
        End Sub

        ''' <summary>The characters from Start (1-based) for Length; with neither, the whole text.</summary>
        Public Function Characters(Optional Start As Object = Nothing, Optional Length As Object = Nothing) As Characters
            Dim text As String = _comment.Text()
            Dim first As Integer = If(Start Is Nothing, 1, Convert.ToInt32(Start))
            Dim count As Integer = If(Length Is Nothing, text.Length - first + 1, Convert.ToInt32(Length))
            Return New Characters(_comment, first, count)
        End Function
    End Class

    Public Class Characters
        Private ReadOnly _comment As Comment
        Private ReadOnly _start As Integer
        Private ReadOnly _length As Integer

        Friend Sub New(comment As Comment, start As Integer, length As Integer)
            _comment = comment
            _start = start
            _length = length
        End Sub

        Public ReadOnly Property Text As String
            Get
                Return Mid(_comment.Text(), _start, _length)
            End Get
        End Property

        Public ReadOnly Property Font As Font
            Get
                Return New Font(Function(name, fallback) If(_comment.Runs.LastOrDefault(Function(r) r.Item3 = name AndAlso r.Item1 <= _start AndAlso r.Item1 + r.Item2 >= _start + _length)?.Item4, fallback),
                                Sub(name, value) _comment.Runs.Add(Tuple.Create(_start, _length, name, value)))
            End Get
        End Property
    End Class
#End Region

End Namespace

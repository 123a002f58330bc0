Imports NPOI.SS.UserModel

''' <summary>
''' The workbook run of ElnoTra.exe /file: against the IDO stand-in server, one action a test.
''' Unlicensed, as the licence check always refuses here.
''' </summary>
Public Class RunTests
    Implements IClassFixture(Of IdoServer)

    ''' <summary>
    ''' The fixture xUnit shares across this class's tests. Its Url becomes every ConfigInfo row's
    ''' Service URL, and its records supply the descriptions and costs the asserts expect.
    ''' </summary>
    Private ReadOnly _server As IdoServer

    Public Sub New(ByVal server As IdoServer)
        _server = server
    End Sub

    ''' <summary>
    ''' StartRow and EndRow count sheet rows from 1, so 3 to 5 cover the zero-based rows 2 to 4 that
    ''' Book.Sheet made. Row 2 filters A-300, row 3 has no filter and row 4 filters B-100.
    ''' </summary>
    <Fact>
    Public Sub SelectFillsEachRowFromItsOwnFilterAndSkipsABlankOne()
        Using book As New Book(".xlsx")
            book.Row(_server.Url, "Items", "SELECT", "SLItems", "RecordCap", "1", "StartRow", "3", "EndRow", "5")
            book.Sheet("Items", {"Item", "Description", "UnitCost", "Filter"}, New String() {}, {Nothing, Nothing, Nothing, "Item = 'A-300'"}, New String() {}, {Nothing, Nothing, Nothing, "Item = 'B-100'"})
            ' A sheet without a Filter column has no filter on any row.
            book.Row(_server.Url, "NoFilter", "SELECT", "SLItems", "RecordCap", "1", "StartRow", "3", "EndRow", "3")
            book.Sheet("NoFilter", {"Item", "Description"}, New String() {}, {"A-300", Nothing})
            book.RunUnattended()
            ' Both ConfigInfo rows share config DEMO and IDO SLItems, so their lines land in one
            ' Stat log. This Row:3 message comes from the NoFilter sheet.
            Assert.Contains("Filter Column Row:3 is blank", book.Log("DEMO", "SLItems", "Stat"))
            Assert.Equal("Gear housing", book.Cell("Items", 2, 1))
            ' The blank-filter row is skipped, not filled.
            Assert.Equal("", book.Cell("Items", 3, 1))
            ' Column 2 is UnitCost, filled from B-100's record on Excel row 5.
            Assert.Equal("185", book.Cell("Items", 4, 2))
            Assert.Contains("Filter Column Row:4 is blank", book.Log("DEMO", "SLItems", "Stat"))
            Assert.Contains("B-100" & vbTab & "Pump assembly", book.Log("DEMO", "SLItems", "Stat"))
        End Using
    End Sub

    ''' <summary>
    ''' Excel rows 3 to 30 each filter A-100, 28 rows in all. With RecordCap 1 each yields one
    ''' record, yet only 20 are filled: Excel rows 3 to 22, zero-based 2 to 21.
    ''' </summary>
    <Fact>
    Public Sub SelectStopsAfter20RowsWhileUnlicensed()
        Using book As New Book(".xlsx")
            book.Row(_server.Url, "Items", "SELECT", "SLItems", "RecordCap", "1", "StartRow", "3", "EndRow", "30")
            ' A header, an empty row, then 28 filter rows, so the filters sit on Excel rows 3 to
            ' 30 as StartRow and EndRow expect.
            book.Sheet("Items", {New String() {"Item", "Filter"}, New String() {}}.Concat(Enumerable.Repeat(New String() {Nothing, "Item = 'A-100'"}, 28)).ToArray())
            book.RunUnattended()
            Assert.Equal("A-100", book.Cell("Items", 21, 0))
            Assert.Equal("", book.Cell("Items", 22, 0))
        End Using
    End Sub

    ''' <summary>
    ''' No Trans sheet exists, so the run makes it after ConfigInfo (index 1), with headers on row 0
    ''' and a date format on the TransDate column.
    ''' </summary>
    <Fact>
    Public Sub FilterSelectMakesTheNewSheetFromTheMetadataStopsAt20RowsAndWritesTheRowRangeBack()
        Using book As New Book(".xls")
            book.Row(_server.Url, "Trans", "FILTERSELECT", "SLMatltrans")
            book.RunUnattended()
            Dim wb As IWorkbook = Book.Open(book.File)
            Dim ws As ISheet = wb.GetSheet("Trans")
            Assert.Equal(1, wb.GetSheetIndex("Trans"))
            Dim dateCol As Integer = ws.GetRow(0).Cells.First(Function(c) c.StringCellValue = "TransDate").ColumnIndex
            Assert.Equal("mm/dd/yyyy", ws.GetRow(1).GetCell(dateCol).CellStyle.GetDataFormatString())
            ' LastRowNum 20 means the header plus 20 records.
            Assert.Equal(20, ws.LastRowNum)
            ' The first ConfigInfo row is zero-based row 5, and columns 9 and 10 are StartRow and
            ' EndRow. They are written back as Excel rows 2 to 21, where the records were loaded.
            Assert.Equal("2", book.Cell("ConfigInfo", 5, 9))
            Assert.Equal("21", book.Cell("ConfigInfo", 5, 10))
            ' LastModifiedTime gets the newest RecordDate of the records loaded.
            Assert.Matches("^\d{4}-\d{2}-\d{2} \d{2}:\d{2}:\d{2}\.\d{3}$", book.Cell("ConfigInfo", 5, 12))
        End Using
    End Sub

    ''' <summary>
    ''' The Trans sheet already holds a header and two rows, so records are appended from Excel row
    ''' 4. RecordCap 3 fills rows 4 to 6, which is what StartRow 4 and EndRow 6 report.
    ''' </summary>
    <Fact>
    Public Sub FilterSelectAppendsBelowTheRowsThere()
        Using book As New Book(".xlsx")
            book.Row(_server.Url, "Trans", "FILTERSELECT", "SLMatltrans", "RecordCap", "3", "Filter", "Item = 'A-300'", "Append", "x")
            book.Sheet("Trans", {"Item", "Qty"}, {"OLD-1", "1"}, {"OLD-2", "2"})
            book.RunUnattended()
            Assert.Equal("OLD-2", book.Cell("Trans", 2, 0))
            ' Zero-based 5 is Excel row 6, the last appended row, and zero-based 6 below it must
            ' stay empty.
            Assert.Equal("A-300", book.Cell("Trans", 5, 0))
            Assert.Equal("", book.Cell("Trans", 6, 0))
            Assert.Equal("4", book.Cell("ConfigInfo", 5, 9))
            Assert.Equal("6", book.Cell("ConfigInfo", 5, 10))
        End Using
    End Sub

    ''' <summary>
    ''' Each write action gets its own ConfigInfo row on the same Items sheet. A METHOD row and a
    ''' read-only Check row follow them.
    ''' </summary>
    <Fact>
    Public Sub WriteActionsAreRefusedWhileUnlicensed()
        Dim actions As String() = {"FILTERDELETE", "UPDATE", "INSERTUPDATE", "INSERT"}
        Using book As New Book(".xlsx")
            For Each action As String In actions
                book.Row(_server.Url, "Items", action, "SLItems", "RecordCap", "1", "StartRow", "3", "EndRow", "3", "Filter", "Item = 'A-100'", "Key Props", "Item")
            Next
            book.Row(_server.Url, "Items", "METHOD", "SLItems.ItemStatusSp", "RecordCap", "1", "StartRow", "3", "EndRow", "3")
            book.Row(_server.Url, "Check", "SELECT", "SLItems", "RecordCap", "1", "StartRow", "3", "EndRow", "3")
            book.Sheet("Items", {"Item", "Description", "Filter"}, New String() {}, {"A-100", "Changed", "Item = 'A-100'"})
            book.Sheet("Check", {"Item", "Description", "Filter"}, New String() {}, {Nothing, Nothing, "Item = 'A-100'"})
            book.RunUnattended()
            ' All four write rows share config DEMO and IDO SLItems, so one Stat log holds every
            ' refusal. The METHOD row's IDO names a separate log.
            Dim stat As String = book.Log("DEMO", "SLItems", "Stat")
            For Each action As String In actions
                Assert.Contains("*** Cannot run " & action & " because this copy of ElnoTra is unlicensed.", stat)
            Next
            Assert.Contains("*** Cannot run METHOD", book.Log("DEMO", "SLItems.ItemStatusSp", "Stat"))
            ' Check reads A-100 back and still finds the server's description, not the sheet's
            ' "Changed".
            Assert.Equal("Steel bracket", book.Cell("Check", 2, 1))
        End Using
    End Sub

    ''' <summary>
    ''' Each of the four rows has one fault except the last: a blank IDO, a Service URL that is no
    ''' URL, a wrong password, and then a valid SELECT.
    ''' </summary>
    <Fact>
    Public Sub RowMistakesAndAWrongPasswordAreLoggedAndTheRunGoesOn()
        Using book As New Book(".xlsx")
            book.Row(_server.Url, "NoIdo", "SELECT", "", "RecordCap", "1", "StartRow", "3", "EndRow", "3")
            book.Row("not a url", "Whse", "SELECT", "SLItemwhses", "RecordCap", "1", "StartRow", "3", "EndRow", "3")
            book.Row(_server.Url, "Parms", "SELECT", "SLInvParms", "RecordCap", "1", "StartRow", "3", "EndRow", "3", "Password", "wrong")
            book.Row(_server.Url, "Items", "SELECT", "SLItems", "RecordCap", "1", "StartRow", "3", "EndRow", "3")
            book.Sheet("Items", {"Item", "Description", "Filter"}, New String() {}, {Nothing, Nothing, "Item = 'C-100'"})
            book.RunUnattended()
            ' With a blank IDO the ERR log's name has nothing between config and kind, hence the
            ' empty ido argument.
            Assert.Contains("ConfigInfo setting cannot be blank: IDO", book.Log("DEMO", "", "ERR"))
            Assert.Contains("ConfigInfo setting is not valid: Syteline Web ServiceUrl", book.Log("DEMO", "SLItemwhses", "ERR"))
            Assert.Contains("Invalid user name or password.", book.Log("DEMO", "SLInvParms", "ERR"))
            ' The valid last row is still filled, so the earlier errors only stopped their own
            ' rows.
            Assert.Equal("Welding jig", book.Cell("Items", 2, 1))
        End Using
    End Sub

End Class

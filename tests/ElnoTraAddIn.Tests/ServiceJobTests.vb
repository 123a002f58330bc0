Imports Excel = Microsoft.Office.Interop.Excel

''' <summary>The jobs that call the IDO service, the vendor's service or the task scheduler.</summary>
Public Class ServiceJobTests

    ''' <summary>
    ''' Starts an IdoServer process for this test, then runs the body in a separate application
    ''' domain whose config points SkyApiBaseUrl at the server's port. Any failure inside that
    ''' domain comes back as text and is rethrown here.
    ''' </summary>
    <Fact>
    Public Sub CalculateAdusAddsTheAduSheet()
        Using server As New IdoServer()
            IdoServer.RunWithVendorApi(server.Port, AddressOf CalculateAdus)
        End Using
    End Sub

    ''' <summary>
    ''' Runs inside the vendor-API domain, so it reads the port from the domain's "Port" data rather
    ''' than from the server object, which stays in the calling domain.
    ''' </summary>
    Private Shared Sub CalculateAdus()
        Dim host As New AddInHost()
        Dim url As String = Nothing
        ' Records the runtime URL that the dialog shows and accepts it unchanged, so the check on
        ' the URL proves the dialog was prefilled with the server's address.
        host.OnDialog = Sub(f)
                            url = AddInHost.Find(Of TextBox)(f, "RuntimeUrlTextBox").Text
                            AddInHost.Find(Of Button)(f, "OK_Button").PerformClick()
                        End Sub
        ' The condition passed with the click is that a message has been recorded, which is the
        ' job's closing notice.
        host.Click("CalculateAduButton", Function() host.Messages.Count > 0)
        Assert.Equal("http://127.0.0.1:" & CInt(AppDomain.CurrentDomain.GetData("Port")) & "/IDORequestService/RequestService.aspx", url)
        Assert.Equal({"The ADU calculations have finished successfully."}, host.Messages)
        Dim sheet As Excel.Worksheet = host.Sheet("ADU")
        Assert.Equal(68, sheet.UsedRange.Columns.Count)
        Assert.Equal({"Item", "Description", "ADU"}, {sheet.Cells(1, 1).Value2, sheet.Cells(1, 2).Value2, sheet.Cells(1, 3).Value2})
        Assert.True(sheet.UsedRange.Rows.Count > 1)
        Assert.Equal("A-100", sheet.Cells(2, 1).Value2)
        Assert.Equal("####0.00#####", sheet.Cells(2, 3).NumberFormat)
        ' Safety stock is the standard deviation times the square root of the lead time times 1.64 (95 %).
        Dim headers As New List(Of Object)
        ' Collects the 68 captions so that columns can be found by caption rather than by a fixed
        ' position. A missing caption gives IndexOf -1 and so column 0, which is not a valid cell.
        For c As Integer = 1 To 68
            headers.Add(sheet.Cells(1, c).Value2)
        Next
        Dim value As Func(Of String, Double) = Function(caption) CDbl(sheet.Cells(2, headers.IndexOf(caption) + 1).Value2)
        ' Guards against a vacuous pass: a zero standard deviation makes the expected value 0, and
        ' a lead time of 1 makes the square root leave it unchanged.
        Assert.True(value("Std Dev") > 0 AndAlso value("Lead Time") > 1)
        ' For example, a standard deviation of 10 and a lead time of 4 give 10 × 2 × 1.64 = 32.8,
        ' so the range accepted is 32.75 to 32.85.
        Dim expected As Double = value("Std Dev") * Math.Sqrt(value("Lead Time")) * 1.64
        Assert.InRange(value("Safety Stock"), expected - 0.05, expected + 0.05)
    End Sub

    <Fact>
    Public Sub CalculateAdusCancelDoesNothingAndAWrongPasswordShowsTheServicesMessage()
        Using server As New IdoServer()
            IdoServer.RunWithVendorApi(server.Port, AddressOf CancelAndWrongPassword)
        End Using
    End Sub

    ''' <summary>
    ''' One host serves both runs, so the second click sees the same workbook that the cancelled run
    ''' left behind.
    ''' </summary>
    Private Shared Sub CancelAndWrongPassword()
        Dim host As New AddInHost()
        ' Cancelling shows no message, so the click waits on this flag instead of on the messages.
        Dim asked As Boolean = False
        host.OnDialog = Sub(f)
                            asked = True
                            AddInHost.Find(Of Button)(f, "Cancel_Button").PerformClick()
                        End Sub
        host.Click("CalculateAduButton", Function() asked)
        Assert.Empty(host.Messages)

        ' Replaces the handler for the second click and changes only the password, keeping the
        ' other prefilled fields.
        host.OnDialog = Sub(f)
                            AddInHost.Find(Of TextBox)(f, "PasswordTextBox").Text = "wrong"
                            AddInHost.Find(Of Button)(f, "OK_Button").PerformClick()
                        End Sub
        host.Click("CalculateAduButton", Function() host.Messages.Count > 0)
        ' The service's own wording is not fixed here, so only the word "password" is checked.
        ' Single also requires exactly one message.
        Assert.Contains("password", host.Messages.Single(), StringComparison.OrdinalIgnoreCase)
        ' A failed run must add no sheet, leaving Sheet1 as the workbook's only sheet.
        Assert.Equal({"Sheet1"}, host.SheetNames)
    End Sub

    <Fact>
    Public Sub CurrencyRatesAddsTheRatesSheetAfterConfigInfo()
        Using server As New IdoServer()
            IdoServer.RunWithVendorApi(server.Port, AddressOf CurrencyRates)
        End Using
    End Sub

    Private Shared Sub CurrencyRates()
        Dim host As New AddInHost()
        ' Clicked with no wait condition, before the rates job. The expected sheet order then
        ' lists ConfigInfo and CurrencyRates ahead of Sheet1.
        host.Click("CreateConfigInfoButton")
        host.Click("CurrencyRatesButton", Function() host.Messages.Count > 0)
        Assert.Equal({"Currency Rates have been downloaded."}, host.Messages)
        Assert.Equal({"ConfigInfo", "CurrencyRates", "Sheet1"}, host.SheetNames)
        Dim sheet As Excel.Worksheet = host.Sheet("CurrencyRates")
        ' Reads seven header cells and drops the empty ones, so matching six captions also proves
        ' that the seventh header is blank.
        Assert.Equal({"FromCurrCode", "ToCurrCode", "BuyRate", "SellRate", "EffDate", "UserCode"}, Enumerable.Range(1, 7).Select(Function(c) CStr(sheet.Cells(1, c).Value2)).Where(Function(v) v IsNot Nothing))
        Assert.True(sheet.UsedRange.Rows.Count > 1)
        ' Value types show that rates and dates were written as a Decimal and a Date rather than
        ' as text.
        Assert.IsType(Of Decimal)(sheet.Cells(2, 3).Value2)
        Assert.IsType(Of Date)(sheet.Cells(2, 5).Value2)
        Assert.Equal("MM/dd/yyyy hh:mm:ss AM/PM", sheet.Cells(2, 5).NumberFormat)
        Assert.Equal("@", sheet.Cells(2, 1).NumberFormat)
    End Sub

    <Fact>
    Public Sub CurrencyRatesWithoutTheServiceAddsNoSheet()
        ' No server is started, and FreePort hands back a loopback port whose listener has already
        ' stopped, so the service call has nothing to reach.
        IdoServer.RunWithVendorApi(IdoServer.FreePort(), AddressOf CurrencyRatesWithoutTheService)
    End Sub

    Private Shared Sub CurrencyRatesWithoutTheService()
        Dim host As New AddInHost()
        host.Click("CurrencyRatesButton", Function() host.Messages.Count > 0)
        ' The exact text, including "Not" with a capital N, is compared.
        Assert.Equal({"Could Not retrieve currency rates."}, host.Messages)
        Assert.Equal({"Sheet1"}, host.SheetNames)
    End Sub

    <Fact>
    Public Sub ScheduleQueriesRefusesAnUnsavedWorkbookAndRegistersADailyTask()
        Dim host As New AddInHost()
        ' Clicked on a workbook that was never saved, so the job must refuse with the save prompt.
        host.Click("ScheduleExceleratorButton")
        Assert.Equal({"Please save current Excel file then try again."}, host.Messages)

        ' The GUID in "N" format makes the name unique, and the space in it exercises the quoting
        ' checked in the Arguments element.
        Dim workbook As String = IO.Path.Combine(IO.Path.GetTempPath(), "Elno Tra " & Guid.NewGuid().ToString("N") & ".xlsx")
        Dim tasks As String = IO.Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.LocalApplicationData), "TaskScheduler", "Tasks")
        ' Created so that the snapshot below works even when no task has been registered yet.
        IO.Directory.CreateDirectory(tasks)
        ' The snapshot lets only the files added by this click be checked and deleted.
        Dim before As String() = IO.Directory.GetFiles(tasks)
        host.Excel.ActiveWorkbook.SaveAs(workbook)
        ' Drops the refusal message, so the wait condition and Single see only the new message.
        host.Messages.Clear()
        ' Accepts the scheduling dialog through its AcceptButton, leaving every field at its
        ' default.
        host.OnDialog = Sub(f) CType(f.AcceptButton, Button).PerformClick()
        host.Click("ScheduleExceleratorButton", Function() host.Messages.Count > 0)
        Dim added As String() = IO.Directory.GetFiles(tasks).Except(before).ToArray()
        ' The Finally block removes the task files and the workbook even when an assertion fails.
        Try
            Assert.StartsWith("Task Scheduled!", host.Messages.Single())
            Dim task As XElement = XElement.Load(added.Single())
            Assert.StartsWith("Excelerator Daily Process", IO.Path.GetFileName(added.Single()))
            ' The path is quoted: /file:"<temp>\Elno Tra <guid>.xlsx".
            Assert.Equal("/file:""" & workbook & """", task...<Arguments>.Value)
            Assert.EndsWith("ElnoTra.exe", task...<Command>.Value)
            Assert.Equal("1", task...<DaysInterval>.Value)
        Finally
            For Each file As String In added
                IO.File.Delete(file)
            Next
            IO.File.Delete(workbook)
        End Try
    End Sub

    <Fact>
    Public Sub IdoClientSaveWritesBackWhatWasSavedAndKeepsTheEditsWhenTheServiceFails()
        ' Using disposes the client before the server, in reverse order of declaration.
        Using server As New IdoServer(), client As New IDOClient(server.Url, "demo", "demo123", "DEMO")
            Dim items As Data.DataTable = client.Load("SLItems", "Item,Description,MatlType", "", "Item", 0)
            ' Save takes the IDO name from the table name, which the failing case below relies on.
            items.TableName = "SLItems"
            ' A deleted row stands before the new one, and the other rows are unchanged.
            items.Rows(0).Delete()
            Dim added As Data.DataRow = items.NewRow()
            added("Item") = "A-950"
            added("Description") = "Saved item"
            added("MatlType") = "M"
            items.Rows.Add(added)
            client.Save(items)
            ' The RowPointer that the server holds for A-950 must match the _ItemId written back
            ' into the new row. Its Unchanged state shows the changes were accepted.
            Assert.Equal(client.GetScalar("SLItems", "RowPointer", "Item = 'A-950'", ""), added("_ItemId").ToString())
            Assert.Equal(Data.DataRowState.Unchanged, added.RowState)

            ' Only inserted rows, in a table without an _ItemId column.
            Dim fresh As New Data.DataTable("SLItems")
            fresh.Columns.Add("Item")
            fresh.Columns.Add("MatlType")
            fresh.Rows.Add("A-951", "M")
            client.Save(fresh)
            Assert.Equal("A-951", client.GetScalar("SLItems", "Item", "Item = 'A-951'", ""))

            added("Description") = "Edited"
            ' An IDO name the server doesn't know makes Save throw.
            items.TableName = "SLNoSuchIdo"
            Assert.ThrowsAny(Of Exception)(Sub() client.Save(items))
            ' The edit stays Modified after the failure, so its changes were not accepted and can
            ' be sent again.
            Assert.Equal(Data.DataRowState.Modified, added.RowState)
        End Using
    End Sub

    <Fact>
    Public Sub IdoClientSaveSendsTheChildRowsOfEveryRelation()
        Using server As New IdoServer(), client As New IDOClient(server.Url, "demo", "demo123", "DEMO")
            Dim data As New Data.DataSet("SLItems")
            For Each ido As String In {"SLItems", "SLItemwhses", "SLPoitems"}
                ' Only the child IDOs load QtyOrdered, and every table is filtered to A-100, so
                ' the relations on Item have matching rows.
                Dim table As Data.DataTable = client.Load(ido, "Item,RecordDate" & If(ido = "SLItems", "", ",QtyOrdered"), "Item = 'A-100'", "", 0)
                table.TableName = ido
                data.Tables.Add(table)
            Next
            data.Relations.Add("Whses", data.Tables("SLItems").Columns("Item"), data.Tables("SLItemwhses").Columns("Item"))
            data.Relations.Add("PoItems", data.Tables("SLItems").Columns("Item"), data.Tables("SLPoitems").Columns("Item"))
            ' Only child rows are edited, while the parent row stays unchanged.
            data.Tables("SLItemwhses").Rows(0)("QtyOrdered") = 41
            data.Tables("SLPoitems").Rows(0)("QtyOrdered") = 42
            ' Keeps the loaded RecordDate, so a later value proves that the server's refreshed row
            ' was copied back.
            Dim loaded As Date = CDate(data.Tables("SLPoitems").Rows(0)("RecordDate"))
            client.Save(data)
            ' The server's refreshed values land in the child rows.
            Assert.True(CDate(data.Tables("SLPoitems").Rows(0)("RecordDate")) > loaded)
            ' Looks up the exact edited row by the RowPointer held in _ItemId. GetScalar returns
            ' text, so 41 is compared as "41".
            Assert.Equal("41", client.GetScalar("SLItemwhses", "QtyOrdered", "RowPointer = '" & data.Tables("SLItemwhses").Rows(0)("_ItemId").ToString() & "'", ""))
            Assert.Equal("42", client.GetScalar("SLPoitems", "QtyOrdered", "RowPointer = '" & data.Tables("SLPoitems").Rows(0)("_ItemId").ToString() & "'", ""))
        End Using
    End Sub

End Class

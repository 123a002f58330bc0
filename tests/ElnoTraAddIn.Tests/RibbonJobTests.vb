Imports Microsoft.Win32
Imports Excel = Microsoft.Office.Interop.Excel

''' <summary>The add-in's jobs, each clicked in its ribbon as Excel would.</summary>
Public Class RibbonJobTests

    ''' <summary>
    ''' The registry key and value that hold the licence key, the same pair StartTests reads
    ''' directly.
    ''' </summary>
    Private Const KeyPath As String = "HKEY_CURRENT_USER\SOFTWARE\F9519C94D79C4D988321795C1ED1AF4A"
    Private Const KeyName As String = "F68E1CEB24E04EECA195B940C521B8D1"

    <Fact>
    Public Sub RibbonLoadShowsButtonsLoadsStringsAndShowsStoredLicenseKey()
        ' The raw value is kept, or Nothing when absent, so Finally can restore it exactly. It
        ' deletes the value if there was none and otherwise writes it back.
        Dim saved As Object = Registry.GetValue(KeyPath, KeyName, Nothing)
        RegistryHelper.SaveLicenseKey("TEST-1234")
        Try
            Dim host As New AddInHost()
            ' This passes when either the importer button or its group is hidden.
            Assert.False(host.Button("RunImporterButton").Visible AndAlso host.Ribbon.Tabs(0).Groups.Single(Function(g) g.Name = "InventoryImporterGroup").Visible)
            Assert.Equal("Calculate ADUs", host.Button("CalculateAduButton").Label)
            Assert.StartsWith("Calculate the average daily usage", host.Button("CalculateAduButton").SuperTip)
            ' The string database and the About tip arrive in the background.
            Dim started As Date = Date.Now
            ' Polls for up to 10 s. On timeout the loop ends, and the asserts below fail instead
            ' of hanging.
            Do Until (StringsDB.Forms.Count > 0 AndAlso host.Button("AboutButton").SuperTip.Contains("License Key: TEST-1234")) OrElse Date.Now - started > TimeSpan.FromSeconds(10)
                Threading.Thread.Sleep(50)
            Loop
            Assert.Contains(StringsDB.Forms, Function(f) f.Collection = "SLCurrates")
            ' The licence line comes first in the About tip, followed by a line break.
            Assert.StartsWith("License Key: TEST-1234" & vbCrLf, host.Button("AboutButton").SuperTip)
        Finally
            If saved Is Nothing Then
                Registry.CurrentUser.OpenSubKey("SOFTWARE\F9519C94D79C4D988321795C1ED1AF4A", True)?.DeleteValue(KeyName, False)
            Else
                Registry.SetValue(KeyPath, KeyName, saved)
            End If
        End Try
    End Sub

    <Fact>
    Public Sub AboutShowsTheDescriptionModally()
        ' Each test makes a new host, which gives it a fresh workbook and add-in. OnDialog runs on
        ' the UI thread.
        Dim host As New AddInHost()
        Dim text As String = Nothing
        host.OnDialog = Sub(f)
                            ' A failed assert here is caught by AnswerForms, kept as _failure and
                            ' rethrown by Click.
                            Assert.True(f.Modal)
                            text = AddInHost.Find(Of TextBox)(f, "TextBoxDescription").Text
                            f.Close()
                        End Sub
        host.Click("AboutButton")
        Assert.Contains("Excelerator Data Toolset", text)
    End Sub

    <Fact>
    Public Sub CreateConfigInfoBuildsTheSheetOnceAndThenSaysItExists()
        ' The first click should add ConfigInfo before Sheet1 and show no message.
        Dim host As New AddInHost()
        host.Click("CreateConfigInfoButton")
        Assert.Equal({"ConfigInfo", "Sheet1"}, host.SheetNames)
        Dim sheet As Excel.Worksheet = host.Sheet("ConfigInfo")
        ' A1 holds the title and B1 stays empty. Headers are on row 5, the row Book writes its
        ' headers to.
        Assert.Equal("ElnoTra", sheet.Cells(1, 1).Value2)
        Assert.Null(sheet.Cells(1, 2).Value2)
        Assert.Equal("Active", sheet.Cells(5, 1).Value2)
        ' Column 33 holds the last header the add-in writes. The ElnoTra tests' Book adds Snapshot
        ' PDF and Archive Sheet after it.
        Assert.Equal("Snapshot Exchange Secret", sheet.Cells(5, 33).Value2)
        Assert.True(CBool(sheet.Cells(5, 2).Font.Bold))
        Assert.StartsWith("Action Dropdown" & vbCrLf, CType(sheet.Cells(5, 3), Excel.Range).Comment.Text())
        ' A data row below the header carries the action list as its validation.
        Assert.Equal("INSERT,UPDATE,INSERTUPDATE,METHOD,SELECT,FILTERSELECT", CType(sheet.Cells(14, 3), Excel.Range).Validation.Formula1)
        Assert.Empty(host.Messages)

        ' A second click must leave the sheets as they are and say so once.
        host.Click("CreateConfigInfoButton")
        Assert.Equal({"ConfigInfo worksheet already exists."}, host.Messages)
        Assert.Equal(2, host.SheetNames.Count)
    End Sub

    <Fact>
    Public Sub FormsAndFieldsListsFiltersFormsAndShowsTheSelectedFormsFields()
        ' The forms grid needs the string database, which loads in the background, so the test
        ' waits for it for up to 10 s.
        Dim host As New AddInHost()
        ' The ribbon's Load loads the string database in the background.
        Dim started As Date = Date.Now
        Do Until StringsDB.Forms.Count > 0 OrElse Date.Now - started > TimeSpan.FromSeconds(10)
            Threading.Thread.Sleep(50)
        Loop
        Dim forms As New List(Of Integer), fields As New List(Of String)
        host.OnDialog =
            Sub(f)
                Dim formsGrid = AddInHost.Find(Of DataGridView)(f, "FormsDGV"), fieldsGrid = AddInHost.Find(Of DataGridView)(f, "AvailableDGV")
                ' The first count covers every form, unfiltered. The second, taken after filtering
                ' on RATES, must be 1.
                forms.Add(formsGrid.Rows.Count)
                AddInHost.Find(Of TextBox)(f, "FilterFormsTextBox").Text = "RATES"
                AddInHost.Find(Of Button)(f, "FilterFormsButton").PerformClick()
                forms.Add(formsGrid.Rows.Count)
                ' The fields grid shows the selected form's fields. After filtering on "rate",
                ' only BuyRate and SellRate remain.
                fields.AddRange(fieldsGrid.Rows.Cast(Of DataGridViewRow)().Select(Function(r) CStr(r.Cells("Name").Value)))
                AddInHost.Find(Of TextBox)(f, "FilterFieldsTextBox").Text = "rate"
                AddInHost.Find(Of Button)(f, "FilterFieldsButton").PerformClick()
                fields.Add(String.Join(",", fieldsGrid.Rows.Cast(Of DataGridViewRow)().Select(Function(r) CStr(r.Cells("Name").Value))))
                f.Close()
            End Sub
        host.Click("AvailableFormsFieldsButton")
        Assert.Equal({StringsDB.Forms.Count, 1}, forms)
        Assert.Equal({"BuyRate", "EffDate", "FromCurrCode", "SellRate", "ToCurrCode", "UserCode", "BuyRate,SellRate"}, fields)
        Assert.Empty(host.Messages)
    End Sub

    <Fact>
    Public Sub LaunchersStartIDOQueryAndDoNothingForAbsentFiles()
        ' These launchers' files are absent here, so each click must do nothing: no message and no
        ' process.
        Dim host As New AddInHost()
        For Each name As String In {"ElnoTraDocsButton", "RunSimulationButton", "SimulatorDocsButton", "RunImporterButton", "ImporterDocsButton", "OutlookViewCopyButton"}
            host.Click(name)
        Next
        Assert.Empty(host.Messages)
        Assert.Empty(IDOQueryProcesses())

        ' Polls for up to 10 s for a child IDOQuery process, then waits 5 s more.
        host.Click("IDOQueryButton")
        Dim started As Date = Date.Now, found As New List(Of Integer)
        Do While found.Count = 0 AndAlso Date.Now - started < TimeSpan.FromSeconds(10)
            found = IDOQueryProcesses()
            Threading.Thread.Sleep(20)
        Loop
        ' IDOQuery came up when it still runs a while later: one that fails at start has ended.
        Threading.Thread.Sleep(5000)
        Dim running As List(Of Integer) = IDOQueryProcesses()
        ' Every process found is killed before the asserts, so a failing assert leaves none
        ' running. Kill errors from processes already gone are ignored.
        For Each id As Integer In found
            Try
                Process.GetProcessById(id).Kill()
            Catch
            End Try
        Next
        Assert.NotEmpty(found)
        ' The same ids are still running after 5 s, so IDOQuery did not fail at start.
        Assert.Equal(found, running)
    End Sub

    ''' <summary>This test run's child processes that run IDOQuery.exe, ended ones (zombies) left out.</summary>
    Private Shared Function IDOQueryProcesses() As List(Of Integer)
        ' Only direct children of this process count, matched by their parent id.
        Dim own As String = Process.GetCurrentProcess().Id.ToString()
        ' A /proc stat line reads "pid (name) state ppid …". Splitting at the last ")" skips a
        ' name that holds spaces, so " S 456 …" splits into "", "S", "456". That makes index 1 the
        ' state and index 2 the parent id, and state Z marks an ended process.
        Return (From dir In IO.Directory.GetDirectories("/proc") Let id = IO.Path.GetFileName(dir)
                Where id.All(AddressOf Char.IsDigit) AndAlso ReadProc(dir & "/cmdline").Contains("IDOQuery.exe") Let stat = ReadProc(dir & "/stat").Split(")"c).Last().Split(" "c)
                Where stat.Length > 2 AndAlso stat(2) = own AndAlso stat(1) <> "Z"
                Select CInt(id)).ToList()
    End Function

    ''' <summary>
    ''' A process can end between the /proc listing and the read. Then "" is returned, and that
    ''' process fails the match.
    ''' </summary>
    Private Shared Function ReadProc(path As String) As String
        Try
            Return IO.File.ReadAllText(path)
        Catch
            Return ""
        End Try
    End Function

End Class

''' <summary>
''' ElnoTra's start: the window and its licence check, /key:, Add License and Show Log.
''' </summary>
Public Class StartTests

    ''' <summary>
    ''' The path names a text file, not a workbook, so Main falls back to showing the window. The
    ''' licence message is closed first, then the title is read.
    ''' </summary>
    <Fact>
    Public Sub FileArgumentThatIsNoWorkbookFallsBackToTheUnlicensedWindow()
        Dim title As String = Nothing
        Play(Sub() Program.Main({"/file:" & Path.Combine(Path.GetTempPath(), "missing.txt")}),
             Message("The license key is invalid"),
             Function()
                 title = Window(Of MainForm)().Text
                 Return True
             End Function)
        ' The title's suffix reports the licence state.
        Assert.EndsWith("| Unlicensed", title)
    End Sub

    ''' <summary>
    ''' The key stored before the test is restored in Finally, so other tests see it unchanged.
    ''' </summary>
    <Fact>
    Public Sub KeyArgumentStoresTheKeyEncryptedBeforeTheRun()
        Dim before As String = RegistryHelper.GetLicenseKey()
        Using book As New Book(".xlsx")
            book.Save()
            Try
                ' Here Main runs unattended: it stores the key, then processes the saved workbook.
                Program.Main({"/key:TEST-KEY-1", "/file:" & book.File})
                Assert.Equal("TEST-KEY-1", RegistryHelper.GetLicenseKey())
                ' The raw registry value differs from what GetLicenseKey returns, so the key is
                ' not stored as typed.
                Dim stored As String = My.Computer.Registry.GetValue("HKEY_CURRENT_USER\SOFTWARE\F9519C94D79C4D988321795C1ED1AF4A", "F68E1CEB24E04EECA195B940C521B8D1", "").ToString
                Assert.NotEqual("TEST-KEY-1", stored)
            Finally
                RegistryHelper.SaveLicenseKey(before)
            End Try
        End Using
    End Sub

    ''' <summary>
    ''' Three rounds each open the dialog, type a key, accept it and wait for the check's message.
    ''' The fourth click then hits the change limit.
    ''' </summary>
    <Fact>
    Public Sub AddLicenseStoresTheKeyReportsTheCheckAndRefusesAFourthChange()
        Dim before As String = RegistryHelper.GetLicenseKey()
        Dim steps As New List(Of Func(Of Boolean)) From {Message("The license key is invalid")}
        For Each key As String In {"KEY-A", "KEY-B", "KEY-C"}
            ' Raise calls the click handler with no sender and empty event args.
            steps.Add(Function() Raise(Window(Of MainForm)(), "AddLicenseButton_Click", Nothing, EventArgs.Empty))
            steps.Add(Function()
                          Dim dlg As AddLicenseDialog = Window(Of AddLicenseDialog)()
                          ' The dialog may not be shown yet. Returning False polls again on the
                          ' next tick.
                          If dlg Is Nothing Then Return False
                          dlg.Controls("LicenseKeyTextBox").Text = key
                          dlg.AcceptButton.PerformClick()
                          Return True
                      End Function)
            steps.Add(Message("The license key is invalid"))
        Next
        steps.Add(Function() Raise(Window(Of MainForm)(), "AddLicenseButton_Click", Nothing, EventArgs.Empty))
        steps.Add(Message("maximum number of times"))
        Try
            Play(Sub() Application.Run(New MainForm), steps.ToArray())
            ' KEY-C, the third key, stays stored, so the refused fourth click changed nothing.
            Assert.Equal("KEY-C", RegistryHelper.GetLicenseKey())
        Finally
            RegistryHelper.SaveLicenseKey(before)
        End Try
    End Sub

    ''' <summary>
    ''' The log window is opened first. Once it shows, two missing workbooks are run, and each ends
    ''' in the load error message.
    ''' </summary>
    <Fact>
    Public Sub ShowLogOpensTheLogWhichFollowsEachRunAfresh()
        Dim first As String = Path.Combine(Path.GetTempPath(), "no-such-book.xlsx")
        Dim second As String = Path.Combine(Path.GetTempPath(), "no-other-book.xlsx")
        Dim logText As String = Nothing
        Play(Sub() Application.Run(New MainForm),
             Message("The license key is invalid"),
             Function() Raise(Window(Of MainForm)(), "ShowLogButton_Click", Nothing, EventArgs.Empty),
             Function() Window(Of ViewDebugLog)() IsNot Nothing AndAlso Raise(Window(Of MainForm)(), "FilePreProcessAsync", first),
             Message("Error loading Excel file"),
             Function() Raise(Window(Of MainForm)(), "FilePreProcessAsync", second),
             Message("Error loading Excel file"),
             Function()
                 logText = Window(Of ViewDebugLog)().Controls.Find("DebugLogRichTextBox", True)(0).Text
                 Return True
             End Function)
        ' Only the second file's name is in the log, so each run starts the log afresh.
        Assert.Contains("Opening: no-other-book.xlsx", logText)
        Assert.DoesNotContain("no-such-book.xlsx", logText)
    End Sub

End Class

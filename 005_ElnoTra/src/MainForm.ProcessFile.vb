' Runs one pass over an Excel workbook. GemBox.Spreadsheet loads it, the settings table on the
' ConfigInfo worksheet is located, and each row of that table becomes one job against an IDO web
' service reached through a WCF client. For each active row the code reads and validates the
' settings, opens a session, passes the settings to the licensing helper, and runs one action:
' delete by filter, read records into the sheet, update, insert, insert-or-update, or call a
' method once per sheet row. Worksheet cells are both input and output, so the column indices
' found while scanning the header row are used by every later step; the read, insert and method
' actions save the workbook when they finish. Most errors are logged and skip only a row or a
' sheet, while the two GoTo labels end either the current sheet or the whole run. The Open
' button's click handler is detached for the whole run and reattached at the end.
Imports System.IO
Imports System.ServiceModel
Imports GemBox.Spreadsheet

Partial Public Class MainForm
    Inherits Form

    ''' <summary>
    ''' Processes every settings row of the workbook at FileName in table order, one sheet per row,
    ''' then runs ProcessSnapshots. When _IsCmd is set, several of the message boxes are skipped.
    ''' The method has no return value: results go to the worksheets, the saved file and the log
    ''' calls.
    ''' </summary>
    Private Sub ProcessFile(ByVal FileName As String)
        Try
            ' Detaching the click handler keeps a second run from starting while this one is
            ' going. It is reattached after the outer Try, so the GoTo jumps and the outer Catch
            ' all fall through to the line that wires it up again.
            RemoveHandler OpenFileButton.Click, AddressOf OpenFileButton_Click
            ' _log is cleared before anything else, so nothing from an earlier run carries into
            ' this one.
            _log.Clear()

            ' Both bars start at their minimum. The overall bar gets its range later, once the
            ' number of active settings rows is known.
            UpdateOverallProgressBarToMinimum()
            UpdateIncrementalProgressBarToMinimum()

            ' The prompt appears only when the expiry check is true and the ignore check is false.
            ' Any answer other than OK, which means Cancel here, calls IgnoreSoftwareExpired.
            ' Either way the run goes on.
            If IsSoftwareExpired() AndAlso Not IsSoftwareExpirationIgnored() Then
                If ShowMsgBox("Please consider upgrading ElnoTra. Contact support@vendor.example for information." & vbCrLf & vbCrLf &
                              "Press Cancel to stop seeing this message.", MsgBoxStyle.OkCancel, "ElnoTra") <> MsgBoxResult.Ok Then
                    IgnoreSoftwareExpired()
                End If
            End If
            ' Holds the ProcessSettings of each sheet in this run, keyed by sheet name. An entry
            ' is added once the session is open and is read again at EndOfProcessing to record how
            ' long the sheet took.
            Dim sheetProps As New Dictionary(Of String, ProcessSettings)

            ' Zero-based index of the first settings row under the ConfigInfo header. 0 doubles as
            ' "not found", which works because the header row must sit above the first settings
            ' row, so any found value is at least 1.
            Dim startConfigRow As Integer = 0
            Dim ef As ExcelFile = Nothing
            Dim packageVersion As String = FileVersionInfo.GetVersionInfo(System.Reflection.Assembly.GetExecutingAssembly().Location).ProductVersion
            Dim ws As ExcelWorksheet = Nothing
            Dim wsConfig As ExcelWorksheet = Nothing
            ' Starts True and is set again for each sheet once its session token is known. It
            ' decides whether IdoTables and IdoProperties are queried and whether column types and
            ' lengths are checked.
            Dim useDataDictionary As Boolean = True

            Try
                SetOpenFileButtonText("Opening: " & Path.GetFileName(FileName))
                ' The extension length, dot included, picks the loader. ".xls" has 4 characters
                ' and uses the XLS options, while ".xlsx" or ".xlsm" have 5 and use the XLSX
                ' options. Any other extension of 4 or fewer characters, such as ".csv", also goes
                ' to the XLS loader.
                If Path.GetExtension(FileName).Length > 4 Then
                    ef = ExcelFile.Load(FileName, LoadOptions.XlsxDefault)
                Else
                    ef = ExcelFile.Load(FileName, LoadOptions.XlsDefault)
                End If
            Catch ex1 As Exception
                ' A load failure ends the whole run. The jump to SaveAndExit skips every sheet and
                ' only resets the status text. No box is shown when _IsCmd is set.
                If Not _IsCmd Then ShowMsgBox("Error loading Excel file " & FileName & ".  Are there write permissions? " & vbCrLf & ex1.Message)
                GoTo SaveAndExit
            End Try
            Try
                ' Every sheet's settings live in a table on this worksheet, so if the lookup
                ' throws, the run ends here as well.
                wsConfig = ef.Worksheets.Item("ConfigInfo") 'This is the worksheet holding the settings for all of the sheets this program will process.
            Catch ex As Exception
                If Not _IsCmd Then ShowMsgBox("Error finding worksheet named 'ConfigInfo'" & vbCrLf & ex.Message)
                GoTo SaveAndExit
            End Try
            Try
                ' Scans column B (index 1) from the top for a cell that reads "Sheet Name",
                ' ignoring case and surrounding spaces. The header row is startConfigRow - 1, and
                ' startConfigRow is the first settings row. Example: the label in the fifth row
                ' (index 4) gives startConfigRow 5, and every later lookup reads its header labels
                ' from row index 4.
                For i = 0 To wsConfig.Rows.Count  'look for the starting row of the config table.  Look in column 1 for the cell labelled 'Sheet Name'
                    If IsNothing(wsConfig.Cells(i, 1).Value) = False Then
                        If wsConfig.Cells(i, 1).Value.ToString.Trim.ToUpper = "SHEET NAME" Then
                            startConfigRow = i + 1
                            Exit For
                        End If
                    End If
                Next
                ' If startConfigRow is still 0, the label was never found. Throwing here sends
                ' that case to the same message and exit as any other failure in this block.
                If startConfigRow = 0 Then Throw New Exception("No cell labelled 'Sheet Name' was found in column B.")
            Catch ex As Exception
                If Not _IsCmd Then ShowMsgBox("Error finding Config table column label that starts with 'Sheet Name'" & vbCrLf & ex.Message)
                GoTo SaveAndExit
            End Try
            ' Counts the rows whose Active column holds "x", so the overall progress bar can be
            ' sized before any sheet runs. Header labels are read left to right from column 0, and
            ' the scan stops at the first blank header. Columns to the right of a gap in the
            ' header row are therefore never read, neither here nor in the settings parse below.
            Dim SheetCount As Integer = 0
            For j As Integer = startConfigRow To wsConfig.Rows.Count
                For i As Integer = 0 To 100
                    ' Any error reading a cell is swallowed, so a bad cell only leaves its row
                    ' uncounted.
                    Try
                        If IsNothing(wsConfig.Cells(startConfigRow - 1, i).Value) OrElse wsConfig.Cells(startConfigRow - 1, i).Value.ToString.Trim = "" Then Exit For
                        If IsNothing(wsConfig.Cells(j, i).Value) = False AndAlso wsConfig.Cells(j, i).Value.ToString <> "" Then
                            Dim label As String = wsConfig.Cells(startConfigRow - 1, i).Value.ToString.Trim.ToLower
                            If label = CI_ACTIVE AndAlso wsConfig.Cells(j, i).Value.ToString.Trim.ToLower = "x" Then
                                SheetCount += 1
                            End If
                        End If
                    Catch
                    End Try
                Next
            Next

            SetOverallProgressBarMinimum(0)
            SetOverallProgressBarStepSize(1)
            ' The maximum is the active-row count plus two. Steps are taken once right after the
            ' reset, once per settings row at the end of the main loop (active or not), and once
            ' after ProcessSnapshots.
            Me.SetOverallProgressBarMaximum(SheetCount + 2)
            UpdateOverallProgressBarToMinimum()
            OverallProgressBarPerformStep(0)

            ' Every row from the first settings row down to the worksheet's row count is parsed.
            ' Rows without a sheet name or without the Active mark are read and then skipped. The
            ' locals declared next are reset on every pass, so no setting leaks from one row into
            ' the next.
            For iRow As Integer = startConfigRow To wsConfig.Rows.Count
                SetOpenFileButtonText("")
                UpdateIncrementalProgressBarToMinimum()
                ' UTC start time of this row. It is shown, stored in the row's settings and
                ' subtracted from the finish time at EndOfProcessing.
                Dim SheetStartTime As Date = Date.UtcNow
                Dim RecordCapOverridden As Boolean = False
                Dim ActiveSheet As Boolean = False
                Dim SheetName As String = ""
                Dim SheetType As String = ""
                Dim IDO As String = ""
                Dim IWSUrl As String = ""
                Dim SLConfig As String = ""
                Dim SLUserName As String = ""
                Dim SLUserPW As String = ""
                ' -1 in RecordCap, StartRow and EndRow means "not given". The validation step
                ' below replaces these values with defaults or reports them.
                Dim RecordCap As Integer = -1
                Dim SessionToken As String = ""
                Dim Filter As String = ""
                Dim Derived As Boolean = False
                Dim Secondary As Boolean = False
                Dim KeyProps As String = ""
                ' Validate starts True, so columns are validated unless this row's NoValidate cell
                ' holds "x".
                Dim Validate As Boolean = True
                Dim AppendResults As Boolean = False
                Dim ArchiveSheet As Boolean = False
                Dim CalculateFormulas As Boolean = False
                Dim ReplaceFormulas As Boolean = False
                Dim HideSheet As Boolean = False
                Dim ArchiveLocalDir As Boolean = False
                Dim ArchiveSharePointDir As Boolean = False
                Dim UpdateLastModifiedTime As Boolean = False
                Dim ArchiveExchangeFolder As Boolean = False
                Dim ArchiveFile As Boolean = False
                Dim NullStr As String = ""
                Dim ExcludeStr As String = ""
                Dim SelectAsString As Boolean = False
                ' Column indices of this row's StartRow, EndRow and LastModifiedTime settings.
                ' FILTERSELECT writes its row range and its newest RecordDate back into these
                ' cells of ConfigInfo.
                Dim StartRowColNum As Integer = -1
                Dim EndRowColNum As Integer = -1
                Dim RecordDateColNum As Integer = -1
                Dim StartRow As Integer = -1
                Dim EndRow As Integer = -1
                Dim Licensed As Boolean = False
                ' Starts True on each row and ends False only when a license key was read. Each
                ' action that changes data tests this flag first and only logs a notice while it
                ' is True.
                Dim goodToGoAsLicensed As Boolean = True

                ' Matches each header label, trimmed and lower-cased, against the CI_ constants.
                ' Unknown labels are ignored, and the scan stops at the first blank header or
                ' after column 100, the same limits as the Active count above.
                For i = 0 To 100
                    Try
                        If IsNothing(wsConfig.Cells(startConfigRow - 1, i).Value) OrElse wsConfig.Cells(startConfigRow - 1, i).Value.ToString.Trim = "" Then Exit For
                        ' A LastModifiedTime header marks every processed row as wanting its
                        ' last-modified time updated, whether or not this row's cell has a value.
                        ' The column index is kept so FILTERSELECT can write the newest RecordDate
                        ' there.
                        If wsConfig.Cells(startConfigRow - 1, i).Value.ToString.Trim.ToLower = "lastmodifiedtime" Then
                            RecordDateColNum = i
                            UpdateLastModifiedTime = True
                        Else
                            ' Only non-empty cells are parsed, so blank settings keep the
                            ' defaults declared above. StartRowColNum and EndRowColNum are
                            ' recorded from the header, blank cell or not, and FILTERSELECT
                            ' later writes its row range back into those columns.
                            If wsConfig.Cells(startConfigRow - 1, i).Value.ToString.Trim.ToLower = CI_STARTROW Then StartRowColNum = i
                            If wsConfig.Cells(startConfigRow - 1, i).Value.ToString.Trim.ToLower = CI_ENDROW Then EndRowColNum = i
                            If IsNothing(wsConfig.Cells(iRow, i).Value) = False AndAlso wsConfig.Cells(iRow, i).Value.ToString <> "" Then
                                Select Case wsConfig.Cells(startConfigRow - 1, i).Value.ToString.Trim.ToLower
                                    ' Flag settings count only when the cell reads "x" after
                                    ' trimming, in either case. Example: "X " counts, "yes" and
                                    ' "1" do not, and the default stays.
                                    Case CI_ACTIVE : If wsConfig.Cells(iRow, i).Value.ToString.Trim.ToLower = "x" Then ActiveSheet = True
                                    Case CI_SHEETNAME : SheetName = wsConfig.Cells(iRow, i).Value.ToString.Trim
                                    Case CI_IDO : IDO = wsConfig.Cells(iRow, i).Value.ToString.Trim
                                    Case CI_ACTIONDROPDOWN : SheetType = wsConfig.Cells(iRow, i).Value.ToString.Trim
                                    ' Both spellings of the web service URL header are accepted
                                    ' and fill the same setting.
                                    Case CI_SYTELINEWEBSERVICEURL, "syteline web serviceurl" : IWSUrl = wsConfig.Cells(iRow, i).Value.ToString.Trim
                                    Case CI_CONFIG : SLConfig = wsConfig.Cells(iRow, i).Value.ToString.Trim
                                    Case CI_USER : SLUserName = wsConfig.Cells(iRow, i).Value.ToString.Trim
                                    Case CI_PASSWORD : SLUserPW = wsConfig.Cells(iRow, i).Value.ToString.Trim
                                    ' Non-numeric text leaves -1, the "not given" value, in place.
                                    ' CInt rounds to even, so a cap written as 2.5 becomes 2 and
                                    ' 3.5 becomes 4.
                                    Case CI_RECORDCAP : If IsNumeric(wsConfig.Cells(iRow, i).Value) Then RecordCap = CInt(wsConfig.Cells(iRow, i).Value)
                                    Case CI_STARTROW
                                        If IsNumeric(wsConfig.Cells(iRow, i).Value) Then StartRow = CInt(wsConfig.Cells(iRow, i).Value)
                                        StartRowColNum = i
                                    Case CI_ENDROW
                                        If IsNumeric(wsConfig.Cells(iRow, i).Value) Then EndRow = CInt(wsConfig.Cells(iRow, i).Value)
                                        EndRowColNum = i
                                    Case CI_FILTER : Filter = wsConfig.Cells(iRow, i).Value.ToString.Trim
                                    Case CI_SECONDARYTABLEPROPS : If wsConfig.Cells(iRow, i).Value.ToString.Trim.ToLower = "x" Then Secondary = True
                                    Case CI_DERIVEDPROPS : If wsConfig.Cells(iRow, i).Value.ToString.Trim.ToLower = "x" Then Derived = True
                                    Case CI_KEYPROPS : KeyProps = wsConfig.Cells(iRow, i).Value.ToString.Trim
                                    Case CI_NOVALIDATE : If wsConfig.Cells(iRow, i).Value.ToString.Trim.ToLower = "x" Then Validate = False
                                    Case CI_APPEND : If wsConfig.Cells(iRow, i).Value.ToString.Trim.ToLower = "x" Then AppendResults = True
                                    Case CI_ARCHIVESHEET : If wsConfig.Cells(iRow, i).Value.ToString.Trim.ToLower = "x" Then ArchiveSheet = True
                                    Case CI_CALCULATEFORMULAS : If wsConfig.Cells(iRow, i).Value.ToString.Trim.ToLower = "x" Then CalculateFormulas = True
                                    Case CI_REPLACEFORMULAS : If wsConfig.Cells(iRow, i).Value.ToString.Trim.ToLower = "x" Then ReplaceFormulas = True
                                    Case CI_HIDESHEET : If wsConfig.Cells(iRow, i).Value.ToString.Trim.ToLower = "x" Then HideSheet = True
                                    ' The archive settings are switched on by any non-empty cell,
                                    ' not only by "x". Each one also sets ArchiveFile, so
                                    ' ArchiveFile is True whenever at least one archive target is
                                    ' given.
                                    Case CI_ARCHIVELOCALDIRECTORY
                                        ArchiveLocalDir = True
                                        ArchiveFile = True
                                    Case CI_ARCHIVESHAREPOINTDIRECTORY
                                        ArchiveSharePointDir = True
                                        ArchiveFile = True
                                    Case CI_ARCHIVEEXCHANGEFOLDERNAME
                                        ArchiveExchangeFolder = True
                                        ArchiveFile = True
                                    ' NullStr and ExcludeStr stay free text. The later checks ask
                                    ' whether this text contains a column name as a
                                    ' case-insensitive substring, so the setting is never split
                                    ' into a list.
                                    Case CI_NULLPROPS : NullStr = wsConfig.Cells(iRow, i).Value.ToString.Trim
                                    Case CI_EXCLUDEPROPS : ExcludeStr = wsConfig.Cells(iRow, i).Value.ToString.Trim
                                    Case CI_SELECTSTRING : If wsConfig.Cells(iRow, i).Value.ToString.Trim.ToLower = "x" Then SelectAsString = True
                                End Select
                            End If
                        End If
                    Catch ex As Exception
                        ' A failure reading one column is reported, and the scan moves on to the
                        ' next column with that setting left at its default.
                        If Not _IsCmd Then ShowMsgBox("Error reading Col:" & i.ToString & vbCrLf & ex.Message)
                    End Try
                Next

                ' Only rows with a non-blank sheet name and the Active mark are processed. For any
                ' other row, everything down to EndOfProcessing is skipped and only the overall
                ' progress step runs.
                If Not ((SheetName.Trim = "") Or Not (ActiveSheet)) Then
                    ' ConfigInfo uses 1-based row numbers and worksheet cells are 0-based, so both
                    ' values shift down by one here and shift back up whenever a row number is
                    ' shown. Example: StartRow 3 in ConfigInfo becomes index 2, the third
                    ' worksheet row. A blank StartRow or EndRow goes from -1 to -2.
                    StartRow -= 1
                    EndRow -= 1

                    SetOpenFileButtonText("Sheet Name: " & SheetName)
                    SetOpenFileButtonText("Action: " & SheetType.Trim.ToUpper)
                    SetOpenFileButtonText(SheetName & " Start Time (UTC): " & SheetStartTime.ToString("HH:mm:ss.fff"))
                    SetOpenFileButtonText("StartRow: " & StartRow + 1)
                    SetOpenFileButtonText("EndRow: " & EndRow + 1)
                    SetOpenFileButtonText("Processing Sheet: " & SheetName)

                    ' A sheet named in ConfigInfo but missing from the workbook is created empty,
                    ' right after ConfigInfo. Its empty cell A1 then makes the data actions build
                    ' the header rows themselves.
                    If ef.Worksheets.Contains(SheetName) Then
                        ws = ef.Worksheets.Item(SheetName)
                    Else
                        Dim newSheetIndex As Integer
                        newSheetIndex = ef.Worksheets.Item("ConfigInfo").Index + 1
                        ef.Worksheets.InsertEmpty(newSheetIndex, SheetName)
                        ws = ef.Worksheets.Item(SheetName)
                    End If
                    Dim ValidationError As String = ""
                    ' Gathers every problem into one message instead of stopping at the first one.
                    ' Out-of-range values are replaced so later code has something usable. The
                    ' message is reported, but the sheet still runs with the replaced values, and
                    ' the empty Catch swallows any error in this block.
                    Try
                        ValidationError = ""
                        If SheetType.Trim = "" Then ValidationError = ValidationError & "ConfigInfo setting cannot be blank: Action Dropdown" & vbCrLf
                        If IDO.Trim = "" Then ValidationError = ValidationError & "ConfigInfo setting cannot be blank: IDO" & vbCrLf
                        If IWSUrl.Trim = "" Then ValidationError = ValidationError & "ConfigInfo setting cannot be blank: Syteline Web ServiceUrl" & vbCrLf
                        Try
                            ' Building a Uri only checks the text's format. A relative or
                            ' malformed URL throws and is reported, and no request is made here.
                            Dim testService = New Uri(IWSUrl.Trim)
                        Catch ex As Exception
                            ValidationError = ValidationError & "ConfigInfo setting is not valid: Syteline Web ServiceUrl" & vbCrLf
                        End Try
                        If SLConfig.Trim = "" Then ValidationError = ValidationError & "ConfigInfo setting cannot be blank: Config" & vbCrLf
                        If SLUserName.Trim = "" Then ValidationError = ValidationError & "ConfigInfo setting cannot be blank: User" & vbCrLf
                        ' FILTERSELECT accepts a missing cap and uses 0. Every other action needs
                        ' a cap of at least 1 and falls back to 1 with an error. INSERT later
                        ' takes row indices modulo this cap, so the value must be at least 1 for
                        ' that action.
                        If RecordCap < 1 Then
                            Select Case SheetType.Trim.ToUpper
                                Case "FILTERSELECT" : RecordCap = 0
                                Case Else : RecordCap = 1 : ValidationError = ValidationError & "ConfigInfo setting is not valid: RecordCap" & vbCrLf
                            End Select
                        End If
                        ' StartRow is already 0-based here. FILTERSELECT quietly moves any value
                        ' below 2 up to index 2, the third worksheet row. Other actions set index
                        ' 1 and report it. Example: StartRow 2 in ConfigInfo becomes index 1,
                        ' stays 1 for UPDATE, and is still reported. A blank StartRow (-2) also
                        ' becomes 1.
                        If StartRow < 2 Then
                            Select Case SheetType.Trim.ToUpper
                                Case "FILTERSELECT" : StartRow = 2
                                Case Else : StartRow = 1 : ValidationError = ValidationError & "ConfigInfo setting is not valid: StartRow" & vbCrLf
                            End Select
                        End If
                        ' A blank EndRow (now -2), or one before StartRow, collapses the range to
                        ' a single row. Only actions other than FILTERSELECT report this, because
                        ' FILTERSELECT works out its range from the number of records it reads.
                        If EndRow = -1 OrElse EndRow < StartRow Then
                            EndRow = StartRow
                            If SheetType.Trim.ToUpper <> "FILTERSELECT" Then ValidationError = ValidationError & "ConfigInfo setting is not valid: EndRow" & vbCrLf
                        End If

                        If ValidationError <> "" Then DisplayOrLogErrorMessage(False, FileName, SLConfig, IDO, ValidationError)
                    Catch : End Try

                    Dim serviceUri As Uri
                    Dim maxBuffer As Integer
                    Dim binding As BasicHttpBinding
                    Try
                        ' Session setup builds a BasicHttp WCF binding sized for large responses,
                        ' creates the client and asks for a session token. Any exception in this
                        ' block, such as a malformed URL or a failed token request, ends only this
                        ' sheet by jumping to EndOfProcessing.
                        serviceUri = New Uri(IWSUrl)

                        ' GetLeftPart(Authority) shows only the scheme, host and port of the URL,
                        ' not its path.
                        SetOpenFileButtonText("IDORequestService Host: " & serviceUri.GetLeftPart(System.UriPartial.Authority))
                        SetOpenFileButtonText("Username: " & SLUserName)
                        SetOpenFileButtonText("Config: " & SLConfig)
                        SetOpenFileButtonText("Connecting To CloudSuite Industrial")
                        Dim httpsProtocolInIWSUrl As Boolean = IWSUrl.Contains("https://")

                        ' About 900 MB. The same figure caps the received message size, the
                        ' buffer, the buffer pool and the reader's array length, all of which
                        ' default far lower in WCF; MaxReceivedMessageSize, for one, defaults to
                        ' 65,536 bytes.
                        maxBuffer = 900000000

                        binding = Nothing

                        If httpsProtocolInIWSUrl Then
                            ' Both ServicePointManager settings are process-wide, so they stay in
                            ' force for every later connection in the process, including other
                            ' sheets. The callback accepts a certificate only when no SSL policy
                            ' errors were reported.
                            System.Net.ServicePointManager.SecurityProtocol = System.Net.SecurityProtocolType.Tls12
                            System.Net.ServicePointManager.ServerCertificateValidationCallback = Function(se,
                                                                                                      cert,
                                                                                                      chain,
                                                                                                      sslerror)
                                                                                                      Return sslerror = System.Net.Security.SslPolicyErrors.None
                                                                                                  End Function
                            ' Transport security mode is what lets BasicHttpBinding use an https
                            ' address. The plain binding is used for every other URL.
                            binding = New BasicHttpBinding(BasicHttpSecurityMode.Transport)
                        Else
                            ' Clearing the callback puts certificate checking back to the
                            ' framework default, replacing any callback an earlier https sheet
                            ' set.
                            System.Net.ServicePointManager.ServerCertificateValidationCallback = Nothing
                            binding = New BasicHttpBinding()
                        End If
                        binding.Name = "IDOWebServiceSoap"
                        binding.MaxReceivedMessageSize = maxBuffer
                        binding.MaxBufferSize = maxBuffer
                        binding.MaxBufferPoolSize = maxBuffer
                        binding.ReaderQuotas.MaxArrayLength = maxBuffer

                        binding.SendTimeout = TimeSpan.FromSeconds(227)
                        binding.OpenTimeout = TimeSpan.FromSeconds(168)
                        binding.ReceiveTimeout = TimeSpan.FromSeconds(169)
                        ' _webService is a form field, so the client created here replaces the
                        ' previous sheet's client, and every later call for this sheet goes
                        ' through it.
                        _webService = New IDOClient(binding, New EndpointAddress(IWSUrl))
                        SessionToken = _webService.CreateSessionToken(SLUserName, SLUserPW, SLConfig)
                        ' A token containing "<Sess" sets useDataDictionary to False. That turns
                        ' off the IdoTables and IdoProperties lookups and the per-column type
                        ' and length checks below. Column selectability is still tested
                        ' whenever Validate is set.
                        useDataDictionary = Not SessionToken.Contains("<Sess")
                    Catch ex As Exception
                        ' The URL is added to the message so a connection failure shows which
                        ' endpoint was tried.
                        DisplayOrLogErrorMessage(Validate, _IsCmd, FileName, SLConfig, IDO, ex.Message & vbCrLf & vbCrLf & "WebService URL:" & IWSUrl)
                        GoTo EndOfProcessing
                    End Try

                    Try
                        Try
                            Licensed = False
                            ' A sheet listed twice in ConfigInfo replaces its earlier entry, so
                            ' the dictionary holds at most one settings record per sheet name.
                            If sheetProps.ContainsKey(SheetName) Then sheetProps.Remove(SheetName)
                            sheetProps.Add(SheetName, New ProcessSettings With {
                                .Active = ActiveSheet,
                                .SheetName = SheetName,
                                .SheetType = SheetType,
                                .IDO = IDO,
                                .IWSUrl = IWSUrl,
                                .SLConfig = SLConfig,
                                .SLUserName = SLUserName,
                                .SLUserPW = SLUserPW,
                                .RecordCap = RecordCap,
                                .StartRow = StartRow,
                                .EndRow = EndRow,
                                .SessionToken = SessionToken,
                                .Filter = Filter,
                                .Derived = Derived,
                                .Secondary = Secondary,
                                .KeyProps = KeyProps,
                                .Validate = Validate,
                                .AppendResults = AppendResults,
                                .CalculateFormulas = CalculateFormulas,
                                .ReplaceFormulas = ReplaceFormulas,
                                .HideSheet = HideSheet,
                                .UpdateLastModifiedTime = UpdateLastModifiedTime,
                                .ArchiveLocalDir = ArchiveLocalDir,
                                .ArchiveSharePointDir = ArchiveSharePointDir,
                                .ArchiveExchangeFolder = ArchiveExchangeFolder,
                                .ArchiveSheet = ArchiveSheet,
                                .ArchiveFile = ArchiveFile,
                                .SheetProcessingSeconds = 0,
                                .SheetStartTime = SheetStartTime})
                            ' The stored settings go to Licensing.ValidateAndLog, then the license
                            ' key is read and the window title reflects whether one is present. An
                            ' exception anywhere in this block switches to the limited mode in the
                            ' Catch.
                            Licensing.ValidateAndLog(sheetProps(SheetName))
                            Dim lc As String = RegistryHelper.GetLicenseKey()
                            Me.SetTitle(lc.Trim <> "")
                            ' Licensed depends only on whether the key read back is non-blank
                            ' after trimming.
                            Licensed = lc.Trim <> ""
                        Catch ex As Exception
                            DisplayOrLogErrorMessage(False, FileName, SLConfig, IDO, ex.Message.Replace(vbCrLf, " "))
                            ' Limited mode caps FILTERSELECT at 20 records and every other action
                            ' at 20 sheet rows. Example: StartRow 2 and EndRow 100 give EndRow 21,
                            ' so indices 2 to 21 are used. Only the locals change; the
                            ' ProcessSettings already stored keep the earlier values.
                            Dim SheetTypeStr As String = SheetType.Trim.ToUpper
                            Select Case SheetTypeStr
                                Case "FILTERSELECT" : If RecordCap = 0 Or RecordCap > 20 Then RecordCap = 20
                                Case Else : If EndRow - StartRow > 19 Then EndRow = StartRow + 19
                            End Select
                            Me.SetTitle(False)
                            Licensed = False
                        End Try

                        goodToGoAsLicensed = True
                        If Licensed Then
                            goodToGoAsLicensed = False
                        ElseIf SLConfig.Trim.ToUpper.Contains("DECISION") Then
                            goodToGoAsLicensed = True
                        End If

                        ' While the expiry check is true, the upgrade notice is written to the
                        ' statistics log for every sheet, even after the on-screen prompt has been
                        ' set to be ignored.
                        If IsSoftwareExpired() Then WriteToStatLog(FileName, SLConfig, IDO, "*** Please consider upgrading ElnoTra. Contact support@vendor.example for information.")

                        ' Records the sheet, action, configuration, user and URL before any data
                        ' moves, so later log lines can be tied to this setup.
                        WriteToStatLog(FileName, SLConfig, IDO, "Ready to Process " & ws.Name & " for Type " & SheetType & " on IDO _" & SLConfig & "_" & IDO & ".  Logged onto SyteLine Config " & SLConfig & " as user " & SLUserName & " using WebService URL " & IWSUrl & vbTab & Date.UtcNow.ToString)
                    Catch ex As Exception
                        ' Any other failure during settings or licensing setup ends only this
                        ' sheet. The message includes the user and configuration from ConfigInfo.
                        DisplayOrLogErrorMessage(Validate, _IsCmd, FileName, SLConfig, IDO, "This message is returned from the Web Service /or .NET" & vbCrLf & ex.Message & vbCrLf & vbCrLf & "Load tool message - SpreadSheet Config Info parameters were as follows..." & vbCrLf & "User:" & SLUserName & vbCrLf & "Config:" & SLConfig)
                        GoTo EndOfProcessing
                    End Try

                    ' Dispatches on the trimmed, upper-cased action. An action that matches no
                    ' Case, a blank one included, does nothing and goes straight to the timing
                    ' code.
                    Select Case SheetType.Trim.ToUpper
                        Case "FILTERDELETE"
                            If goodToGoAsLicensed Then
                                WriteToStatLog(FileName, SLConfig, IDO, "*** Cannot run FILTERDELETE because this copy of ElnoTra is unlicensed.")
                            Else
                                UpdateIncrementalProgressBarToMinimum()
                                Try
                                    ' The first load uses only KeyProps and a cap of 0 to count
                                    ' the matching records for the confirmation and the progress
                                    ' bar. The rows loaded here are never deleted.
                                    Dim ds As DataSet = _webService.LoadDataSet(SessionToken, IDO, KeyProps, Filter, "", "", 0)
                                    Dim recCount As Integer = ds.Tables(0).Rows.Count
                                    ' If nothing matches, the confirmation is skipped and the
                                    ' batch loop makes no passes; only the final sweep runs.
                                    ' Answering No ends this sheet before anything is deleted.
                                    If recCount > 0 AndAlso ShowMsgBox(recCount.ToString & " records for " & IDO & " where " & Filter & " will be deleted subject to the IDO rules.  There is NO UNDO !!  Orphan records may be created also based on IDO rules.  If you are uncertain of these rules, the best practice is to delete the child records first.", MsgBoxStyle.YesNo, "Continue?") = MsgBoxResult.No Then
                                        GoTo EndOfProcessing
                                    End If
                                    SetIncrementalProgressBarMinimum(0)
                                    SetIncrementalProgressBarMaximum(recCount)
                                    SetIncrementalProgressBarStepSize(1)
                                    UpdateIncrementalProgressBarToMinimum()
                                    SetOpenFileButtonText(SLConfig & " " & IDO & " Deleting Records")

                                    ' Each pass reloads up to 100 records with the same filter
                                    ' instead of paging, so it relies on the previous save having
                                    ' removed the earlier batch. Example: 250 matches give passes
                                    ' at 1, 101 and 201, three in all. A failing batch is reported
                                    ' and the loop goes on.
                                    For i As Integer = 1 To recCount Step 100
                                        Try
                                            ds = _webService.LoadDataSet(SessionToken, IDO, KeyProps, Filter, "", "", 100)
                                            For Each dr As DataRow In ds.Tables(0).Rows
                                                dr.Delete()
                                            Next

                                            _webService.SaveDataSet(SessionToken, ds, False, "", "", "")
                                        Catch ex As Exception
                                            DisplayOrLogErrorMessage(Validate, _IsCmd, FileName, SLConfig, IDO, ex.Message)
                                        End Try
                                        IncrementalProgressBarPerformStep(100)
                                    Next

                                    ' A final sweep reloads with "RowPointer" as the fifth
                                    ' argument and a cap of 0, deletes whatever comes back and
                                    ' saves once more.
                                    Try
                                        ds = _webService.LoadDataSet(SessionToken, IDO, KeyProps, Filter, "RowPointer", "", 0)
                                        For Each dr As DataRow In ds.Tables(0).Rows
                                            dr.Delete()
                                        Next
                                        _webService.SaveDataSet(SessionToken, ds, False, "", "", "")
                                    Catch ex As Exception
                                        DisplayOrLogErrorMessage(Validate, _IsCmd, FileName, SLConfig, IDO, ex.Message)
                                    End Try

                                Catch ex As Exception
                                    DisplayOrLogErrorMessage(Validate, _IsCmd, FileName, SLConfig, IDO, ex.Message)
                                End Try
                                UpdateIncrementalProgressBarToMaximum()
                            End If
                        ' The data actions share a setup phase. It builds headers for a blank
                        ' sheet, checks each header against the IDO, and derives the property
                        ' list, lengths and types that the action code below reads by column
                        ' position.
                        Case "INSERT", "UPDATE", "SELECT", "FILTERSELECT", "INSERTUPDATE"
                            ' dictionaryPropertyNames, lenStr and typeStr start as ", " and grow
                            ' by comma-separated pieces. For lenStr and typeStr, the leading
                            ' characters are cut off again before splitting.
                            Dim dictionaryPropertyNames As String = ", "
                            Dim lenStr As String = ", "
                            Dim typeStr As String = ", "
                            ' A blank A1 marks the sheet as new. The header row and the type row
                            ' under it are then written from the data dictionary instead of being
                            ' read from the sheet.
                            Dim addRowsOfFields As Boolean = IsNothing(ws.Cells.Item(0, 0).Value)
                            Dim emptyPropColNum As Integer = 0
                            ' Collects validation messages shown to the user. It is reset before
                            ' the header scan below.
                            Dim badProps As String = ""
                            Dim propertiesFromDataDictionaryDs As DataSet = Nothing

                            ' A new sheet needs validation to create its headers, so NOValidate on
                            ' a blank sheet ends this sheet.
                            If addRowsOfFields And Not Validate Then
                                DisplayOrLogErrorMessage(Validate, _IsCmd, FileName, SLConfig, IDO, SheetName & " is blank and NOValidate is checked. The query cannot continue. Please run with NOValidate unchecked to create column headers.")
                                GoTo EndOfProcessing
                            End If

                            If useDataDictionary And Validate Then
                                ' Looks up the primary table alias of the collection named
                                ' "_<Config>_<IDO>". Single quotes in both names are doubled so
                                ' they stay inside the quoted filter value. The alias stays blank
                                ' when no row comes back.
                                Dim idotablesDs As DataSet = _webService.LoadDataSet(SessionToken, "IdoTables", "TableName,TableType,TableAlias", "CollectionName ='_" & SLConfig.Replace("'", "''") & "_" & IDO.Replace("'", "''") & "' AND TableType = 3", "", "", 0)
                                Dim primaryTableAlias As String = ""

                                If idotablesDs.Tables(0).Rows.Count > 0 Then primaryTableAlias = idotablesDs.Tables(0).Rows(0)("TableAlias").ToString

                                Dim filter1 As String = ""

                                ' The Derived and Secondary flags widen the set of PropertyType
                                ' values only for FILTERSELECT. In every branch, only properties
                                ' whose EffectiveIsReadOnly is blank are returned.
                                If Derived And Secondary And SheetType.Trim.ToUpper = "FILTERSELECT" Then 'Both Derived and Secondary
                                    filter1 = "CollectionName = '" & IDO.Replace("'", "''") & "' AND PropertyType IN (0,1,2) AND EffectiveIsReadOnly = ''"
                                ElseIf Secondary And SheetType.Trim.ToUpper = "FILTERSELECT" Then 'Only Secondary
                                    filter1 = "CollectionName = '" & IDO.Replace("'", "''") & "' AND PropertyType IN (0,2) AND EffectiveIsReadOnly = ''"
                                ElseIf Derived And SheetType.Trim.ToUpper = "FILTERSELECT" Then 'Only Derived
                                    filter1 = "CollectionName = '" & IDO.Replace("'", "''") & "' AND PropertyType IN (0,1) AND EffectiveIsReadOnly = ''"
                                Else
                                    ' This branch serves every action other than FILTERSELECT, and
                                    ' FILTERSELECT with neither flag set.
                                    filter1 = "CollectionName = '" & IDO.Replace("'", "''") & "' AND PropertyType = 0 AND EffectiveIsReadOnly = ''" 'base primary table properties only
                                End If

                                propertiesFromDataDictionaryDs = _webService.LoadDataSet(SessionToken, "IdoProperties", "PropertyName,EffectiveDataType,IsReadOnly,EffectiveDataLength,DerOrgEffDataType,PropertyType,ColumnTableAlias", filter1, "", "", 0)
                                ' With no properties there are no columns to work with, so this
                                ' sheet ends. The message suggests turning on the wider property
                                ' sets.
                                If propertiesFromDataDictionaryDs.Tables(0).Rows.Count = 0 Then
                                    DisplayOrLogErrorMessage(Validate, _IsCmd, FileName, SLConfig, IDO, "No IDO properties found for: " & IDO & ". The query cannot continue. Try running with Derived Props or Secondary Table Props turned on.")
                                    GoTo EndOfProcessing
                                End If
                                Dim isSecondary As Boolean = False
                                ' Every returned name is appended to dictionaryPropertyNames.
                                ' Header cells are written only for a blank sheet, one column per
                                ' property from column A rightwards.
                                For iP As Integer = 0 To propertiesFromDataDictionaryDs.Tables(0).Rows.Count - 1
                                    Dim propname As String = propertiesFromDataDictionaryDs.Tables(0).Rows(iP)("PropertyName").ToString
                                    Dim dtype As String = propertiesFromDataDictionaryDs.Tables(0).Rows(iP)("EffectiveDataType").ToString
                                    dictionaryPropertyNames = dictionaryPropertyNames & propname & ","
                                    If addRowsOfFields And Validate Then
                                        Try
                                            SetOpenFileButtonText(SLConfig & " " & IDO & " " & ws.Name & " " & propname)
                                            ' Any written property with a PropertyType above 0
                                            ' triggers the read-only warning after the loop.
                                            If CInt(propertiesFromDataDictionaryDs.Tables(0).Rows(iP)("PropertyType").ToString) > 0 Then isSecondary = True
                                            ws.Cells.Item(0, emptyPropColNum).Value = propname
                                            ' The second row holds "<type>/<table
                                            ' alias>/<length>". Example: a Decimal property with
                                            ' alias "t" and length 8 gives "Decimal/t/8".
                                            ws.Cells.Item(1, emptyPropColNum).Value = dtype & "/" & propertiesFromDataDictionaryDs.Tables(0).Rows(iP)("ColumnTableAlias").ToString & "/" & propertiesFromDataDictionaryDs.Tables(0).Rows(iP)("EffectiveDataLength").ToString
                                            ' Number formats apply to the whole column. With
                                            ' SelectAsString set, no formats are applied, matching the
                                            ' later writes that store every value as text.
                                            If SelectAsString = False Then
                                                Select Case dtype
                                                    Case "Date"
                                                        ws.Cells.Item(0, emptyPropColNum).Column.Style.NumberFormat = "mm/dd/yyyy"
                                                    Case "Decimal", "Float"
                                                        ws.Cells.Item(0, emptyPropColNum).Column.Style.NumberFormat = "0.0"
                                                    Case "Long Integer", "Short Integer"
                                                        ws.Cells.Item(0, emptyPropColNum).Column.Style.NumberFormat = "0"
                                                    Case Else
                                                        ws.Cells.Item(0, emptyPropColNum).Column.Style.NumberFormat = "@"
                                                End Select
                                            End If
                                            ' The column counter moves on only after a successful
                                            ' write, so a property that throws leaves no gap in
                                            ' the header row.
                                            emptyPropColNum += 1
                                        Catch ex As Exception
                                            badProps = propname & " was not selectable and will not be used.  Error:" & ex.Message & vbCrLf
                                        End Try
                                    End If
                                Next
                                ' The warning is reported but does not stop the sheet.
                                If isSecondary Then DisplayOrLogErrorMessage(Validate, _IsCmd, FileName, SLConfig, IDO, "IDO property list contains derived or secondary table properties. These are read-only fields and cannot be used to insert or update data.")
                                SetOpenFileButtonText(SLConfig & " " & IDO & " " & ws.Name & " has been Initalized.")
                                ' The action is compared here exactly, without trimming or
                                ' upper-casing, unlike the Select Case dispatch. A value such as
                                ' "FilterSelect" therefore runs FILTERSELECT below but gets none
                                ' of these extra columns.
                                If "FILTERSELECT" = SheetType Then
                                    Dim PL As DataSet = Nothing
                                    ' With neither flag set, the filter asks for PropertyType 9.
                                    ' With a flag set, it asks for properties of the same
                                    ' collection whose table alias differs from the primary one,
                                    ' in the order given by its ORDER By clause.
                                    Dim filter2 As String = "PropertyType = 9"
                                    If Derived And Secondary Then 'show both base and derived table properties
                                        filter2 = "CollectionName ='_" & SLConfig.Replace("'", "''") & "_" & IDO.Replace("'", "''") & "' AND ColumnTableAlias <> '" & primaryTableAlias.Replace("'", "''") & "' AND (PropertyType = 0 OR PropertyType = 1) ORDER By ColumnTableAlias DESC "
                                    ElseIf Derived Then 'show derived table properties only
                                        filter2 = "CollectionName ='_" & SLConfig.Replace("'", "''") & "_" & IDO.Replace("'", "''") & "'  AND PropertyType = 1 ORDER By PropertyName"
                                    ElseIf Secondary Then 'show base and secondary properties only
                                        filter2 = "CollectionName ='_" & SLConfig.Replace("'", "''") & "_" & IDO.Replace("'", "''") & "' AND PropertyType = 0  AND ColumnTableAlias <> '" & primaryTableAlias.Replace("'", "''") & "' AND PropertyType <> 3 ORDER By ColumnTableAlias DESC "
                                    End If

                                    Try
                                        ' Any error here ends the sheet. The message repeats the
                                        ' call together with the filter it used.
                                        PL = _webService.LoadDataSet(SessionToken, "IdoProperties", "PropertyName,EffectiveDataType,IsReadOnly,EffectiveDataLength, DerOrgEffDataType, PropertyType,ColumnTableAlias", filter2, "", "", 0)
                                    Catch ex As Exception
                                        DisplayOrLogErrorMessage(Validate, _IsCmd, FileName, SLConfig, IDO, ex.Message & vbCrLf & "From   webService.LoadDataSet(SessionToken, ""IdoProperties"",""PropertyName,EffectiveDataType,IsReadOnly,EffectiveDataLength,DerOrgEffDataType,PropertyType,ColumnTableAlias""," & filter2 & ", """", """", 0))")
                                        GoTo EndOfProcessing
                                    End Try
                                    If filter2 > "" And Not IsNothing(PL) Then
                                        For ip2 As Integer = 0 To PL.Tables(0).Rows.Count - 1
                                            Dim propname As String = PL.Tables(0).Rows(ip2)("PropertyName").ToString
                                            Dim dtype As String = PL.Tables(0).Rows(ip2)("EffectiveDataType").ToString
                                            ' These extra names are joined with ", " rather than
                                            ' ",", so in dictionaryPropertyNames each of them
                                            ' follows a space.
                                            dictionaryPropertyNames = dictionaryPropertyNames & propname & ", "
                                            If Validate Then
                                                Try
                                                    SetOpenFileButtonText(SLConfig & " " & IDO & " " & ws.Name & " " & propname)
                                                    ' The extra columns continue from emptyPropColNum,
                                                    ' right after the base properties. Unlike the base
                                                    ' loop, they are written whenever Validate is set,
                                                    ' whether or not the sheet was blank.
                                                    ws.Cells.Item(0, emptyPropColNum).Value = propname
                                                    ws.Cells.Item(1, emptyPropColNum).Value = dtype & "/" & PL.Tables(0).Rows(ip2)("ColumnTableAlias").ToString & "/" & PL.Tables(0).Rows(ip2)("EffectiveDataLength").ToString
                                                    If SelectAsString = False Then
                                                        Select Case dtype
                                                            Case "Date"
                                                                ws.Cells.Item(0, emptyPropColNum).Column.Style.NumberFormat = "mm/dd/yyyy"
                                                            Case "Decimal", "Float"
                                                                ws.Cells.Item(0, emptyPropColNum).Column.Style.NumberFormat = "0.0"
                                                            Case "Long Integer", "Short Integer"
                                                                ws.Cells.Item(0, emptyPropColNum).Column.Style.NumberFormat = "0"
                                                            Case Else
                                                                ws.Cells.Item(0, emptyPropColNum).Column.Style.NumberFormat = "@"
                                                        End Select
                                                    End If
                                                    emptyPropColNum += 1
                                                Catch ex As Exception
                                                    badProps = propname & " was not selectable and will not be used.  Error:" & ex.Message & vbCrLf
                                                End Try
                                            End If
                                        Next
                                    End If
                                    ' Any property that could not be written is reported once,
                                    ' before the header scan below resets badProps.
                                    If badProps <> "" Then DisplayOrLogErrorMessage(False, FileName, SLConfig, IDO, badProps)
                                End If
                            End If

                            ' A new sheet's data start below its two header rows, at index 2.
                            If addRowsOfFields And StartRow < 2 Then
                                StartRow = 2
                            End If
                            ' ColList collects property names for the IDO calls and starts with a
                            ' lone comma so each name can be tested as ",name,". The *Col
                            ' variables below record where columns used by the SLJobRoutes steps
                            ' sit; -1 means absent, except jobCol, which defaults to column 0.
                            Dim ColList As String = ","
                            Dim propsEndCol As Integer = 0
                            Dim filterColNum As Integer = -1
                            Dim itmitemCol As Integer = -1
                            Dim jobCol As Integer = 0
                            Dim wcCol As Integer = -1
                            Dim operNumCol As Integer = -1
                            Dim runBasisLbrCol As Integer = -1
                            Dim runLbrHoursCol As Integer = -1
                            Dim runBasisMchCol As Integer = -1
                            Dim runMchHoursCol As Integer = -1
                            Dim schedHoursCol As Integer = -1
                            Dim moveHoursCol As Integer = -1
                            Dim queueHoursCol As Integer = -1
                            Dim setupHoursCol As Integer = -1
                            Dim offsetHoursCol As Integer = -1
                            Dim effectDateCol As Integer = -1
                            Dim obsDateCol As Integer = -1
                            Dim jobTypeCol As Integer = -1
                            Dim jshFinishHrsCol As Integer = -1
                            Dim jshWhenRuleCol As Integer = -1
                            Dim jshMatrixTypeCol As Integer = -1
                            Dim jshTabidCol As Integer = -1
                            Dim jshPlannerstepCol As Integer = -1
                            Dim jshSetuprgidCol As Integer = -1
                            Dim jshUseFixedScheduleCol As Integer = -1
                            Dim jshSetupruleCol As Integer = -1
                            Dim jshCrsBrkRuleCol As Integer = -1
                            Dim jshSplitSizeCol As Integer = -1
                            Dim jshSchedDrvCol As Integer = -1
                            Dim batchDefCol As Integer = -1

                            Dim SLJrtResourceGroupsDs As DataSet = Nothing
                            ' Comma-wrapped list of headers that failed the selectability probe.
                            ' They are removed from ColList if the user chooses to continue.
                            Dim ExcludeErrorProps As String = ","
                            badProps = ""
                            Dim iCol As Integer = 0

                            Dim colName As String
                            Dim colDataType As String
                            Dim maxLen As Integer
                            ' Walks the header row left to right, at most 501 columns, and stops
                            ' at the first blank header or at a header titled "Filter". iCol is
                            ' left at the stopping column and later sets propsEndCol.
                            For iCol = 0 To 500
                                If ws.Cells.Item(0, iCol).Value Is Nothing Then
                                    ' The stopping column is logged 0-based.
                                    WriteToStatLog(FileName, SLConfig, IDO, "Column " & iCol.ToString & " is the last Column to be included for properties." & vbTab & Date.UtcNow.ToString)
                                    Exit For
                                End If
                                colName = ws.Cells.Item(0, iCol).Value.ToString  ' Col Header equals property name
                                ' Validation probes each header except Filter with a one-record
                                ' load of that property alone. A header that throws is reported
                                ' and added to ExcludeErrorProps. Sheets whose headers were just
                                ' built from the dictionary skip the probe.
                                If Validate And Not addRowsOfFields And colName <> "Filter" Then
                                    Try
                                        SetOpenFileButtonText(SLConfig & " " & IDO & " " & ws.Name & " Validating Col:" & (iCol + 1).ToString & " " & colName)
                                        _webService.LoadDataSet(SessionToken, IDO, colName, "", "", "", 1)
                                        ' Both Validate and useDataDictionary hold here, so the
                                        ' data-dictionary set loaded above exists. Names
                                        ' starting with "UDF" (any case) or containing "UF_"
                                        ' skip the dictionary and are treated as 100-character
                                        ' strings. A name the dictionary does not list is
                                        ' logged and also treated as a 100-character string.
                                        If useDataDictionary And Mid(colName, 1, 3).ToUpper <> "UDF" And Not colName.ToUpper.Contains("UF_") Then
                                            Dim dtdr() As DataRow = propertiesFromDataDictionaryDs.Tables(0).Select("PropertyName = '" & colName & "'", "")
                                            If dtdr.Length > 0 Then
                                                colDataType = dtdr(0)("EffectiveDataType").ToString
                                                ' A non-numeric dictionary length becomes 1. For
                                                ' String and NumSortedString columns, any value
                                                ' longer than one character is then reported.
                                                If IsNumeric(dtdr(0)("EffectiveDataLength")) Then
                                                    maxLen = CInt(dtdr(0)("EffectiveDataLength"))
                                                Else
                                                    maxLen = 1
                                                End If
                                            Else
                                                colDataType = "String"
                                                maxLen = 100
                                                ' An unknown property is only logged here. Because
                                                ' badProps is now non-blank, the confirmation prompt
                                                ' after the scan still appears.
                                                badProps = colName & " was not a system IDO property.  DataType is set to String Length 100." & vbTab & Date.UtcNow.ToString
                                                WriteToStatLog(FileName, SLConfig, IDO, badProps)
                                            End If
                                            ' Length checks cover String and NumSortedString
                                            ' columns other than the five key columns, which are
                                            ' padded and checked separately below. The text NULL
                                            ' is exempt. Example: maxLen 4 and "ABCDE" at row
                                            ' index 5 report Row 6, with the column given 0-based.
                                            If (colDataType = "NumSortedString" OrElse colDataType = "String") AndAlso ",CoNum,PoNum,Job,CustNum,VendNum,".IndexOf("," & colName & ",") = -1 Then
                                                For checkRow As Integer = StartRow To EndRow
                                                    If Not IsNothing(ws.Cells.Item(checkRow, iCol).Value) AndAlso ws.Cells.Item(checkRow, iCol).Value.ToString.Length > maxLen AndAlso ws.Cells.Item(checkRow, iCol).Value.ToString <> "NULL" Then
                                                        badProps = badProps & "Row " & (checkRow + 1).ToString & " Col " & iCol.ToString & " exceeds " & maxLen.ToString & " char length for property " & colName & "." & vbCrLf
                                                    End If
                                                Next
                                            End If
                                        Else
                                            colDataType = "String"
                                            maxLen = 100
                                            WriteToStatLog(FileName, SLConfig, IDO, colName & " is a UDF field and not fully validated." & vbTab & Date.UtcNow.ToString)
                                        End If
                                    Catch ex As Exception
                                        badProps = colName & " was not selectable using the IDO and will not be used.  Error:" & ex.Message & vbTab & Date.UtcNow.ToString
                                        WriteToStatLog(FileName, SLConfig, IDO, badProps)
                                        ' The header is remembered so it can be dropped from
                                        ' ColList once the user confirms.
                                        ExcludeErrorProps = ExcludeErrorProps & colName & ","
                                    End Try
                                End If
                                ' The null and exclude settings are matched as case-insensitive
                                ' substrings of the whole setting text. Example: with NullStr
                                ' "ItemDesc", a column named "Item" also counts as listed. A
                                ' listed column is left out of ColList, lenStr and typeStr.
                                If Not NullStr.ToLower.Contains(colName.ToLower) AndAlso Not ExcludeStr.ToLower.Contains(colName.ToLower) Then
                                    Select Case colName
                                        ' Key columns have a minimum length: 10 for CoNum, PoNum
                                        ' and Job, and 7 for CustNum and VendNum. For actions that
                                        ' write data, numeric values are left-padded with spaces
                                        ' in the sheet itself. Example: 123 in a CoNum cell
                                        ' becomes seven spaces followed by 123. Blank cells, and
                                        ' non-numeric values shorter than the minimum, are
                                        ' reported instead.
                                        Case "CoNum", "PoNum", "Job", "CustNum", "VendNum"
                                            Dim minLen As Integer = 7
                                            If "CoNum,PoNum,Job".Contains(colName) Then
                                                minLen = 10
                                                If colName = "Job" Then jobCol = iCol
                                            End If
                                            ' SheetType is tested here as typed, with a
                                            ' case-sensitive Contains. SELECT and FILTERSELECT
                                            ' written in capitals skip the padding, but a
                                            ' lower-case spelling of those actions is padded.
                                            If Not SheetType.Contains("SELECT") Then
                                                For padRow As Integer = StartRow To EndRow
                                                    If IsNothing(ws.Cells.Item(padRow, iCol).Value) Then
                                                        badProps = badProps & "Row " & (padRow + 1).ToString & " Col " & (iCol + 1).ToString & " is blank for property " & colName & "." & vbCrLf
                                                    ElseIf IsNumeric(ws.Cells.Item(padRow, iCol).Value.ToString) Then
                                                        ws.Cells.Item(padRow, iCol).Value = ws.Cells.Item(padRow, iCol).Value.ToString.PadLeft(minLen)
                                                    ElseIf ws.Cells.Item(padRow, iCol).Value.ToString.Length < minLen And ws.Cells.Item(padRow, iCol).Value.ToString <> "NULL" Then
                                                        badProps = badProps & "Row " & (padRow + 1).ToString & " Col " & iCol.ToString & " is less than the required " & minLen.ToString & " char length for property " & colName & "." & vbCrLf
                                                    End If
                                                Next
                                            End If
                                        ' Filter marks the end of the property columns. Its index
                                        ' is kept for the per-row filters, and nothing to its
                                        ' right is read as a property.
                                        Case "Filter"
                                            filterColNum = iCol
                                            WriteToStatLog(FileName, SLConfig, IDO, "Column " & iCol.ToString & " 'Filter' is the last Column to be included for properties." & vbTab & Date.UtcNow.ToString)
                                            Exit For
                                        Case "ItmItem" : itmitemCol = iCol
                                        Case "Wc" : wcCol = iCol
                                        ' Alternative header names map to the same tracker, so
                                        ' either spelling feeds the SLJobRoutes post-save
                                        ' parameters.
                                        Case "OperNum", "DerOperNum" : operNumCol = iCol
                                        Case "JshRunLbrHrs", "RunLbrHours" : runLbrHoursCol = iCol
                                        Case "RunBasisLbr" : runBasisLbrCol = iCol
                                        Case "RunBasisMch" : runBasisMchCol = iCol
                                        Case "JshRunMchHrs", "RunMchHours" : runMchHoursCol = iCol
                                        Case "SchedHours", "JshSchedHrs" : schedHoursCol = iCol
                                        Case "MoveHours", "JshMoveHrs" : moveHoursCol = iCol
                                        Case "QueueHours", "JshQueueHrs" : queueHoursCol = iCol
                                        Case "SetupHours", "JshSetupHrs" : setupHoursCol = iCol
                                        Case "OffsetHours", "JshOffsetHrs" : offsetHoursCol = iCol
                                        Case "UseFixedSchedule" : jshUseFixedScheduleCol = iCol
                                        Case "EffectDate" : effectDateCol = iCol
                                        Case "ObsDate" : obsDateCol = iCol
                                        ' These names are recognized but need no column index.
                                        ' They still fall through to ColList below.
                                        Case "PrevEffectDate"
                                        Case "PrevObsDate"
                                        Case "JobType" : jobTypeCol = iCol
                                        Case "JshFinishHrs" : jshFinishHrsCol = iCol
                                        Case "JshWhenRule" : jshWhenRuleCol = iCol
                                        Case "JshMatrixType" : jshMatrixTypeCol = iCol
                                        Case "JshTabid" : jshTabidCol = iCol
                                        Case "JshPlannerstep" : jshPlannerstepCol = iCol
                                        Case "JshSetuprgid" : jshSetuprgidCol = iCol
                                        Case "JshSetuprule" : jshSetupruleCol = iCol
                                        Case "JshSchedStepRule"
                                        Case "JshCrsBrkRule" : jshCrsBrkRuleCol = iCol
                                        Case "JshReallocate"
                                        Case "JshSplitSize" : jshSplitSizeCol = iCol
                                        Case "JshSchedDrv" : jshSchedDrvCol = iCol
                                        Case "Infobar"
                                        Case "UpdateResourceGroupFrom"
                                        Case "BatchDef", "JshBatchDef" : batchDefCol = iCol
                                    End Select

                                    ' Each kept column is appended to ColList. A name already
                                    ' present with commas on both sides is not added again.
                                    If Not ColList.Contains("," & colName & ",") Then
                                        ColList = ColList & "," & colName
                                    End If

                                    ' lenStr and typeStr get one entry per kept column, left empty
                                    ' when the dictionary does not list the property, so their
                                    ' positions match the kept columns. Item(3) and Item(1) are
                                    ' EffectiveDataLength and EffectiveDataType, going by the
                                    ' order of properties requested from IdoProperties. When the
                                    ' dictionary was not loaded, dictionaryPropertyNames is still
                                    ' ", ", so the lookup branch never runs.
                                    If Not dictionaryPropertyNames.Contains("," & colName & ",") Then
                                        lenStr = lenStr & ","
                                        typeStr = typeStr & ","
                                    Else
                                        Dim propRows() As DataRow
                                        propRows = propertiesFromDataDictionaryDs.Tables(0).Select("PropertyName = '" & colName & "'")
                                        If propRows.Length > 0 Then
                                            If IsNumeric(propRows(0).Item(3)) Then
                                                lenStr = lenStr & "," & propRows(0).Item(3).ToString
                                            Else
                                                lenStr = lenStr & ","
                                            End If
                                            If propRows(0).Item(1).ToString > "" Then
                                                typeStr = typeStr & "," & propRows(0).Item(1).ToString
                                            Else
                                                typeStr = typeStr & ","
                                            End If
                                        Else
                                            lenStr = lenStr & ","
                                            typeStr = typeStr & ","
                                        End If
                                    End If
                                End If
                            Next

                            ' Any reported problem stops for confirmation. The full text is
                            ' logged, the on-screen copy is cut to 1,200 characters, and No ends
                            ' this sheet. Continuing drops the columns that failed the probe from
                            ' ColList.
                            If badProps > " " Then
                                Dim validationMsg As String = "See Error log.  Validation issues may affect further processing.  Yes to continue anyway, No to stop and review errors. " & vbCrLf & badProps
                                DisplayOrLogErrorMessage(False, FileName, SLConfig, IDO, validationMsg & vbTab & Date.UtcNow.ToString)
                                If validationMsg.Length > 1200 Then validationMsg = validationMsg.Substring(0, 1200) & "..."
                                If ShowMsgBox(validationMsg, MsgBoxStyle.YesNo, "Continue?") = MsgBoxResult.No Then
                                    GoTo EndOfProcessing
                                End If
                                DisplayOrLogErrorMessage(False, FileName, SLConfig, IDO, "These properties will not be used as they produced an IDO SELECT error:" & vbTab & Date.UtcNow.ToString)
                                ' A trailing comma is added so every name, the last one included,
                                ' is wrapped in commas for the replace. Example: ",,A,B,C" becomes
                                ' ",,A,B,C,", and removing B leaves ",,A,C,". The extra commas are
                                ' trimmed further down.
                                ColList = ColList & ","
                                Dim excludedProps() As String = Split(ExcludeErrorProps, ",")
                                For ix As Integer = 0 To excludedProps.Length - 1
                                    If excludedProps(ix).ToString.Length > 0 Then
                                        ColList = ColList.Replace("," & excludedProps(ix).ToString & ",", ",")
                                    End If
                                Next
                            End If

                            Dim slWcResourceGroupsDs As DataSet = Nothing
                            ' Inserts into SLJobRoutes also write resource groups. A one-record
                            ' load of SLJrtResourceGroups, cleared straight away, gives an empty
                            ' table with the right columns. The work-center groups are loaded once
                            ' here, for lookup on each insert.
                            If IDO.ToUpper.Trim = "SLJOBROUTES" Then
                                SLJrtResourceGroupsDs = _webService.LoadDataSet(SessionToken, "SLJrtResourceGroups", "Job,Suffix,OperNum,Rgid,QtyResources", "", "", "", 1)
                                SLJrtResourceGroupsDs.Tables(0).Clear()
                                Dim missingProps As String = "Missing property:"
                                If operNumCol = -1 Then missingProps &= vbTab & "OperNum,"
                                If runBasisLbrCol = -1 Then missingProps &= vbTab & "RunBasisLbr,"
                                If runLbrHoursCol = -1 Then missingProps &= vbTab & "RunLbrHours or DerRunLbrHrs,"
                                If runBasisMchCol = -1 Then missingProps &= vbTab & "RunBasisMchCol,"
                                If runMchHoursCol = -1 Then missingProps &= vbTab & "RunMchHours or DerRunMchHrs,"
                                If moveHoursCol = -1 Then missingProps &= vbTab & "MoveHours or JshMoveHrs,"
                                If queueHoursCol = -1 Then missingProps &= vbTab & "QueueHours or JshQueueHrs,"
                                If setupHoursCol = -1 Then missingProps &= vbTab & "SetupHours or JshSetupHrs,"
                                If offsetHoursCol = -1 Then missingProps &= vbTab & "OffsetHours or JshOffsetHrs,"
                                If effectDateCol = -1 Then missingProps &= vbTab & "EffectDate,"
                                If obsDateCol = -1 Then missingProps &= vbTab & "ObsDate,"
                                If itmitemCol = -1 Then missingProps &= vbTab & "ItmItem,"
                                If wcCol = -1 Then missingProps &= vbTab & "Wc,"
                                If jobTypeCol = -1 Then missingProps &= vbTab & "JobType,"
                                If jshFinishHrsCol = -1 Then missingProps &= vbTab & "JshFinishHrs,"
                                If jshWhenRuleCol = -1 Then missingProps &= vbTab & "JshWhenRule,"
                                If jshMatrixTypeCol = -1 Then missingProps &= vbTab & "JshMatrixType,"
                                If jshTabidCol = -1 Then missingProps &= vbTab & "JshTabid,"
                                If jshPlannerstepCol = -1 Then missingProps &= vbTab & "JshPlannerstep,"
                                If jshSetuprgidCol = -1 Then missingProps &= vbTab & "JshSetuprgid,"
                                If jshSetupruleCol = -1 Then missingProps &= vbTab & "JshSetuprule,"
                                If jshUseFixedScheduleCol = -1 Then missingProps &= vbTab & "UseFixedSchedule,"
                                If jshCrsBrkRuleCol = -1 Then missingProps &= vbTab & "JshCrsBrkRule,"
                                If jshSplitSizeCol = -1 Then missingProps &= vbTab & "JshSplitSize,"
                                If jshSchedDrvCol = -1 Then missingProps &= vbTab & "JshSchedDrv,"
                                ' Missing columns are only logged. The post-save step after each
                                ' insert sends a fixed default for each of them.
                                WriteToStatLog(FileName, SLConfig, IDO, "These SLJobRoute columns may be optional, but are not found. " & missingProps & vbTab & Date.UtcNow.ToString)
                                ' "ORDER By Wc" goes in as the filter argument with a cap of
                                ' 5,000. Later lookups use Select on Wc with their own Rgid sort,
                                ' so the load order does not matter there.
                                slWcResourceGroupsDs = _webService.LoadDataSet(SessionToken, "SLWcResourceGroups", "Wc,Rgid,QtyResources", "ORDER By Wc", "", "", 5000)
                            End If

                            ' propsEndCol is the last property column. Example: headers in A to D
                            ' and a blank E stop the scan at iCol 4, so propsEndCol is 3. A Filter
                            ' column that stopped the scan is excluded in the same way.
                            propsEndCol = iCol - 1
                            ' Trimming removes the leading commas and any trailing comma. Example:
                            ' ",,A,C," becomes "A,C".
                            ColList = ColList.TrimEnd(CChar(","))
                            ColList = ColList.TrimStart(CChar(","))
                            ' Substring(3) removes the initial ", " and the comma added before the
                            ' first entry. Example: two columns of length 10 and 20 build ",
                            ' ,10,20", which becomes "10,20" and splits into two entries. An
                            ' unknown first column builds ", ,,20", which becomes ",20" and splits
                            ' into an empty entry and "20".
                            lenStr = If(lenStr.Length > 3, lenStr.Substring(3), lenStr)
                            typeStr = If(typeStr.Length > 3, typeStr.Substring(3), typeStr)

                            ' The three arrays are indexed by a kept column's position. Columns
                            ' dropped by the null or exclude settings take no slot, so a position
                            ' differs from the sheet column index whenever such a column lies to
                            ' its left.
                            Dim LengthArr As String() = lenStr.Split(CChar(","))
                            Dim ColTypeArr As String() = typeStr.Split(CChar(","))
                            Dim ColArr As String() = ColList.Split(CChar(","))
                            If EndRow < StartRow Then EndRow = StartRow

                            Dim BatchSize As Integer = 100 \ (EndRow - StartRow + 1)

                            If Not SheetType.Contains("SELECT") And BatchSize = 0 Then
                                BatchSize = 100 \ (EndRow - StartRow + 1)
                            Else
                                BatchSize = 1
                            End If

                            SetIncrementalProgressBarStepSize(BatchSize)

                            Select Case SheetType.Trim.ToUpper
                                Case "SELECT"
                                    SetIncrementalProgressBarMinimum(0)
                                    SetIncrementalProgressBarStepSize(1)
                                    UpdateIncrementalProgressBarToMinimum()

                                    If filterColNum > 0 Then
                                        SetIncrementalProgressBarMaximum(EndRow - StartRow)
                                    End If
                                    Dim outputDs As DataSet = Nothing

                                    ' SELECT fills each sheet row from the first record that row's
                                    ' Filter cell matches. A missing Filter column or a blank
                                    ' Filter cell is logged, and the loop moves on to the next
                                    ' row.
                                    For idoRow As Integer = StartRow To EndRow
                                        If filterColNum = -1 OrElse IsNothing(ws.Cells.Item(idoRow, filterColNum).Value) OrElse ws.Cells.Item(idoRow, filterColNum).Value.ToString.Trim = "" Then
                                            WriteToStatLog(FileName, SLConfig, IDO, "Filter Column Row:" & (idoRow + 1).ToString & " is blank so processing ends." & vbTab & Date.UtcNow.ToString)
                                            DisplayOrLogErrorMessage(False, FileName, SLConfig, IDO, "Filter Column Row:" & (idoRow + 1).ToString & " is blank so processing ends." & vbTab & Date.UtcNow.ToString)
                                        Else
                                            Try
                                                ' Filter is reassigned from the sheet, so SELECT
                                                ' never uses the Filter value from ConfigInfo.
                                                Filter = ws.Cells.Item(idoRow, filterColNum).Value.ToString
                                                outputDs = _webService.LoadDataSet(SessionToken, IDO, ColList, Filter, "", "", 1)

                                                If outputDs.Tables(0).Rows.Count > 0 Then
                                                    Dim rIdx As Integer
                                                    rIdx = idoRow + 1
                                                    Dim row As String = rIdx.ToString & vbTab
                                                    rIdx = propsEndCol
                                                    ' Values go back into the same sheet row up to
                                                    ' propsEndCol. Excluded columns keep their cell,
                                                    ' null-listed columns get the text NULL, and a
                                                    ' DBNull value leaves the cell as it was. With
                                                    ' SelectAsString the value is stored as text;
                                                    ' otherwise the raw value is written and the
                                                    ' column's number format applies.
                                                    For iCol = 0 To rIdx
                                                        Dim propName As String = ws.Cells.Item(0, iCol).Value.ToString
                                                        If ExcludeStr.ToLower.Contains(propName.ToLower) Then 'Don't add this ExcludeProperty to the row
                                                            row &= vbTab
                                                        ElseIf NullStr.ToLower.Contains(propName.ToLower) Then
                                                            ws.Cells.Item(idoRow, iCol).Value = "NULL"
                                                            row = row & ws.Cells.Item(idoRow, iCol).Value.ToString & vbTab
                                                        ElseIf Not IsDBNull(outputDs.Tables(0).Rows(0)(propName)) Then
                                                            If SelectAsString Then
                                                                ws.Cells.Item(idoRow, iCol).Value = outputDs.Tables(0).Rows(0)(propName).ToString
                                                            Else
                                                                ws.Cells.Item(idoRow, iCol).Value = outputDs.Tables(0).Rows(0)(propName)
                                                            End If
                                                            row = row & ws.Cells.Item(idoRow, iCol).Value.ToString & vbTab
                                                        Else
                                                            row &= vbTab
                                                        End If
                                                    Next

                                                    'Write entire row to the logfile
                                                    WriteToStatLog(FileName, SLConfig, IDO, row & vbTab & Date.UtcNow.ToString)
                                                End If

                                                SetOpenFileButtonText(SLConfig & " " & IDO & " " & ws.Name & " Finding Record For Row " & (idoRow + 1).ToString)
                                            Catch ex As Exception
                                                DisplayOrLogErrorMessage(Validate, _IsCmd, FileName, SLConfig, IDO, (idoRow + 1).ToString & vbTab & vbTab & "IDO:_" & SLConfig & "_" & IDO & vbTab & "Properties" & ColList & vbTab & "Filter:" & Filter & vbTab & ex.Message)
                                            End Try
                                            IncrementalProgressBarPerformStep(0)
                                        End If
                                    Next
                                    ' The save is tried twice on the original path, with a prompt
                                    ' to close the file in between, and then once under a new name
                                    ' built from the file name, configuration and IDO. Example:
                                    ' Load.xlsx with TEST and SLItems gives
                                    ' Load.xlsx_TEST_SLItems.xlsx. Each failure is reported, and
                                    ' the sheet ends either way.
                                    Try
                                        ef.Save(FileName)
                                    Catch ex As Exception
                                        DisplayOrLogErrorMessage(Not _IsCmd, FileName, SLConfig, IDO, "If the spreadsheet is open, close it then hit OK and the program will retry the save." & vbCrLf & vbCrLf & "The error is:" & ex.Message, MsgBoxStyle.OkOnly, "Excel file save retry option")
                                        Try
                                            ef.Save(FileName)
                                        Catch ex1 As Exception
                                            DisplayOrLogErrorMessage(Not _IsCmd, FileName, SLConfig, IDO, "Could not save file as " & FileName & vbTab & ex1.Message & vbTab & "File will be saved as " & FileName & "_" & SLConfig & "_" & IDO & ".xlsx")
                                            Try
                                                ef.Save(FileName & "_" & SLConfig & "_" & IDO & ".xlsx")
                                            Catch ex2 As Exception
                                                DisplayOrLogErrorMessage(Not _IsCmd, FileName, SLConfig, IDO, "Could not save file as " & FileName & "_" & SLConfig & "_" & IDO & ".xlsx" & vbTab & ex2.Message)
                                            End Try
                                        End Try
                                    End Try
                                    UpdateIncrementalProgressBarToMaximum()
                                Case "FILTERSELECT"
                                    SetIncrementalProgressBarMinimum(0)
                                    SetIncrementalProgressBarStepSize(1)
                                    UpdateIncrementalProgressBarToMinimum()

                                    ' The progress handler is attached for this load and removed
                                    ' again after the save.
                                    AddHandler _webService.LoadDataSetProgressChanged, AddressOf IDOClient_LoadDataSetProgressChanged

                                    If addRowsOfFields Then Derived = False : Secondary = False

                                    ' A new sheet's first download is capped at 200 records when
                                    ' the cap is 0 or higher than 200. RecordCapOverridden then
                                    ' adds a note below the data, and the log explains how to
                                    ' fetch more on a later run.
                                    If addRowsOfFields And (RecordCap = 0 Or RecordCap > 200) Then 'Override the user for the initial record cap reports
                                        RecordCap = 200
                                        RecordCapOverridden = True
                                        SetOpenFileButtonText("Initial FILTERSELECT only downloads 200 Records max")
                                        Dim logMsg As String = "New worksheet:" & ws.Name & " created as the lst tab.  Row 2 is of the format <DataType>/<TableAlias>/<FieldLength> from the idoProterties.  RecordCap is set to maximum of " & RecordCap.ToString & " for this initial FilterSelect output only.  To retrieve additional records you may run FilterSelect again at which time the specified record caps will be used.  As all IDO properties are being used, the payload could become too large with a bigger RecordCap.  Plese delete the ones you do not need.  Note that anytime a property is used from a table other than the primary table (<TableAlias> is different), a record will be returned for each secondary record."
                                        WriteToStatLog(FileName, SLConfig, IDO, logMsg & vbTab & Date.UtcNow.ToString)
                                    End If

                                    Dim inPropsContainsRecordDate As Boolean = False
                                    ' With a LastModifiedTime column, RecordDate is requested as
                                    ' well. It is added to ColList only when it is not already
                                    ' there and the data dictionary lists it.
                                    Dim hasLastModifiedTimeColumn As Boolean = RecordDateColNum > -1
                                    If hasLastModifiedTimeColumn Then
                                        Dim inProps() As String = ColList.Split({","}, StringSplitOptions.RemoveEmptyEntries)
                                        inPropsContainsRecordDate = (From p In inProps
                                                                     Where p.Trim.ToLower = "recorddate"
                                                                     Select p).Count > 0
                                        If inPropsContainsRecordDate = False Then
                                            Dim outProps() As String = dictionaryPropertyNames.Split({","}, StringSplitOptions.RemoveEmptyEntries)
                                            inPropsContainsRecordDate = (From p In outProps
                                                                         Where p.Trim.ToLower = "recorddate"
                                                                         Select p).Count > 0
                                            If inPropsContainsRecordDate Then ColList &= ",RecordDate"
                                        End If
                                    End If
                                    Dim inputDs As DataSet = Nothing
                                    Try
                                        ' Filter here is the ConfigInfo setting, not a sheet cell.
                                        ' The cap is RecordCap as left by validation, licensing
                                        ' and the 200-record override. A failed load ends this
                                        ' sheet.
                                        inputDs = _webService.LoadDataSet(SessionToken, IDO, ColList, Filter, "", "", RecordCap)
                                    Catch ex As Exception
                                        DisplayOrLogErrorMessage(Validate, _IsCmd, FileName, SLConfig, IDO, "An error occurred. The query cannot continue." & vbCrLf & ex.Message)
                                        GoTo EndOfProcessing
                                    End Try

                                    ' When RecordDate was requested and rows came back, the newest
                                    ' RecordDate is written to this row's LastModifiedTime cell as
                                    ' text in the yyyy-MM-dd HH:mm:ss.fff format.
                                    If hasLastModifiedTimeColumn Then
                                        'Write the latest RecordDate back to the config sheet
                                        If inPropsContainsRecordDate AndAlso Not inputDs Is Nothing AndAlso inputDs.Tables(0).Rows.Count > 0 Then
                                            Dim iDOResultRows = From IDORow As DataRow In inputDs.Tables(0) Select CDate(IDORow.Item("RecordDate"))
                                            Dim maxDate As Date = iDOResultRows.Max
                                            wsConfig.Cells.Item(iRow, RecordDateColNum).Value = maxDate.ToString("yyyy-MM-dd HH:mm:ss.fff")
                                        End If
                                    End If

                                    SetIncrementalProgressBarMaximum(inputDs.Tables(0).Rows.Count)

                                    ' Without AppendResults, every cell below the header row that
                                    ' has no formula is cleared, the type row included, and output
                                    ' starts at index 1. Formula cells keep their content. With
                                    ' AppendResults, output starts one row below the last used
                                    ' row.
                                    If Not AppendResults Then 'Clears all of the rows below the property row
                                        Dim rangeToClr As CellRange = ws.GetUsedCellRange(True)
                                        For r As Integer = rangeToClr.FirstRowIndex To rangeToClr.LastRowIndex
                                            If r = 0 Then Continue For 'Don't delete the properties.
                                            For c As Integer = rangeToClr.FirstColumnIndex To rangeToClr.LastColumnIndex
                                                If ws.Cells.Item(r, c).Formula = "" Then ws.Cells.Item(r, c).Clear(CType(1, ClearOptions))
                                            Next
                                        Next
                                        StartRow = 1 'Must start each select on first property row if not in appendResults mode
                                    Else 'Append to end of existing data in selected tab
                                        ' The used range includes the header rows, so on a sheet
                                        ' holding only its two header rows, appending starts at
                                        ' index 2.
                                        StartRow = ws.GetUsedCellRange(True).LastRowIndex + 1
                                    End If

                                    ' EndRow becomes StartRow plus the record count, which is the
                                    ' 1-based number of the last row written. Example: StartRow 1
                                    ' and 5 records fill indices 1 to 5, and ConfigInfo then shows
                                    ' StartRow 2 and EndRow 6. Both ConfigInfo cells are
                                    ' overwritten on every run.
                                    EndRow = StartRow + inputDs.Tables(0).Rows.Count
                                    wsConfig.Cells.Item(iRow, StartRowColNum).Value = StartRow + 1
                                    wsConfig.Cells.Item(iRow, EndRowColNum).Value = EndRow

                                    Dim excelRow As Integer = StartRow
                                    For idoRow As Integer = 0 To inputDs.Tables(0).Rows.Count - 1
                                        Dim RowIdx As Integer
                                        RowIdx = excelRow + 1
                                        Dim row As String = RowIdx.ToString & vbTab
                                        Dim iDOResult As DataRow = inputDs.Tables(0).Rows(idoRow)
                                        RowIdx = propsEndCol
                                        ' Cells are filled by header name. A header that is not
                                        ' among the returned columns, like a DBNull value, leaves
                                        ' its cell as it was.
                                        For iCol = 0 To RowIdx
                                            colName = ws.Cells.Item(0, iCol).Value.ToString
                                            If ExcludeStr.ToLower.Contains(colName.ToLower) Then 'Don't add this ExcludeProperty to the row
                                                row &= vbTab
                                            ElseIf NullStr.ToLower.Contains(colName.ToLower) Then
                                                ws.Cells.Item(excelRow, iCol).Value = "NULL"
                                                row = row & ws.Cells.Item(excelRow, iCol).Value.ToString & vbTab
                                            ElseIf inputDs.Tables(0).Columns.Contains(colName) AndAlso Not IsDBNull(iDOResult(colName)) Then
                                                If SelectAsString Then
                                                    ws.Cells.Item(excelRow, iCol).Value = iDOResult(colName).ToString
                                                Else
                                                    ' Raw values keep their .NET type, so dates and
                                                    ' numbers become typed cells rather than text.
                                                    ws.Cells.Item(excelRow, iCol).Value = iDOResult(colName)
                                                End If
                                                row = row & ws.Cells.Item(excelRow, iCol).Value.ToString & vbTab
                                            Else
                                                row &= vbTab
                                            End If
                                        Next

                                        'Write entire row to the logfile
                                        WriteToStatLog(FileName, SLConfig, IDO, row & vbTab & Date.UtcNow.ToString)
                                        IncrementalProgressBarPerformStep(0)
                                        excelRow += 1
                                    Next
                                    ' excelRow now points at the first row after the data, so the
                                    ' note lands one row further down, with a blank row in
                                    ' between.
                                    If RecordCapOverridden Then ws.Cells.Item(excelRow + 1, 0).Value = "Initial FILTERSELECT only downloads 200 Records max"

                                    ' EndRow - StartRow equals the number of records written.
                                    SetOpenFileButtonText(SLConfig & " " & IDO & " " & ws.Name & " Writing " & (EndRow - StartRow).ToString & " Rows")
                                    Try
                                        ef.Save(FileName)
                                    Catch ex As Exception
                                        DisplayOrLogErrorMessage(Not _IsCmd, FileName, SLConfig, IDO, "If the spreadsheet is open, close it then hit OK and the program will retry the save." & vbCrLf & vbCrLf & "The error is:" & ex.Message, MsgBoxStyle.OkOnly, "Excel file save retry option")
                                        Try
                                            ef.Save(FileName)
                                        Catch ex1 As Exception
                                            DisplayOrLogErrorMessage(Not _IsCmd, FileName, SLConfig, IDO, "Could not save file as " & FileName & vbTab & ex1.Message & vbTab & "File will be saved as " & FileName & "_" & SLConfig & "_" & IDO & ".xlsx")
                                            Try
                                                ef.Save(FileName & "_" & SLConfig & "_" & IDO & ".xlsx")
                                            Catch ex2 As Exception
                                                DisplayOrLogErrorMessage(Not _IsCmd, FileName, SLConfig, IDO, "Could not save file as " & FileName & "_" & SLConfig & "_" & IDO & ".xlsx" & vbTab & ex2.Message)
                                            End Try
                                        End Try
                                    End Try

                                    RemoveHandler _webService.LoadDataSetProgressChanged, AddressOf IDOClient_LoadDataSetProgressChanged
                                    UpdateIncrementalProgressBarToMaximum()
                                Case "UPDATE"
                                    ' UPDATE walks the sheet rows. For each row it loads the
                                    ' records the row's Filter cell matches, up to RecordCap,
                                    ' copies changed cell values onto every loaded record and
                                    ' saves them in one call.
                                    If goodToGoAsLicensed Then
                                        WriteToStatLog(FileName, SLConfig, IDO, "*** Cannot run UPDATE because this copy of ElnoTra is unlicensed.")
                                    Else
                                        Me.SetIncrementalProgressBarMinimum(0)
                                        Me.SetIncrementalProgressBarMaximum(EndRow - StartRow)
                                        SetIncrementalProgressBarStepSize(1)
                                        UpdateIncrementalProgressBarToMinimum()

                                        ' The Filter column is found again, independently of the
                                        ' earlier scan, by an exact case-sensitive header match
                                        ' over up to 501 columns.
                                        filterColNum = -1
                                        For updfiltericol As Integer = 0 To 500
                                            If Not (ws.Cells.Item(0, updfiltericol).Value Is Nothing) AndAlso ws.Cells.Item(0, updfiltericol).StringValue = "Filter" Then
                                                filterColNum = updfiltericol
                                                Exit For
                                            End If
                                        Next
                                        ' Row numbers in the blank-filter messages of this loop
                                        ' are printed 0-based, unlike most other messages.
                                        For sheetRow As Integer = StartRow To EndRow
                                            If filterColNum = -1 OrElse IsNothing(ws.Cells.Item(sheetRow, filterColNum).Value) Then
                                                WriteToStatLog(FileName, SLConfig, IDO, "Filter Column Row:" & sheetRow.ToString & " is blank so processing ends." & vbTab & Date.UtcNow.ToString)
                                                DisplayOrLogErrorMessage(False, FileName, SLConfig, IDO, "Filter Column Row:" & sheetRow.ToString & " is blank so processing ends." & vbTab & Date.UtcNow.ToString)
                                            Else
                                                Filter = "''"
                                                If IsNothing(ws.Cells.Item(sheetRow, filterColNum).Value) = False Then Filter = ws.Cells.Item(sheetRow, filterColNum).Value.ToString
                                                ' Once any property containing "UDF" is listed,
                                                ' RowPointer is added to ColList. The test is
                                                ' case-sensitive, and the addition stays in ColList
                                                ' for later rows.
                                                If ColList.Contains("UDF") And Not ColList.Contains("RowPointer") Then ColList = ColList & ",RowPointer"

                                                Dim outputDs As DataSet = Nothing
                                                Try
                                                    ' A failed load ends the whole sheet, not just this
                                                    ' row.
                                                    outputDs = _webService.LoadDataSet(SessionToken, IDO, ColList, Filter, "", "", RecordCap)
                                                Catch ex As Exception
                                                    DisplayOrLogErrorMessage(Validate, _IsCmd, FileName, SLConfig, IDO, "LoadDataSet for IDO:" & IDO & vbCrLf & " Properties:" & ColList & vbCrLf & " and Filter:" & Filter & vbCrLf & ". Generated Error:" & ex.Message & ".  Program will Exit.")
                                                    GoTo EndOfProcessing
                                                End Try

                                                Dim orDR As DataRow = Nothing
                                                ' Every record the filter matched receives the same
                                                ' cell values, so a filter matching several records
                                                ' updates them all, up to RecordCap.
                                                If outputDs.Tables(0).Rows.Count > 0 Then
                                                    Dim sde As String = ""
                                                    For Each orDR In outputDs.Tables(0).Rows
                                                        ' Loaded columns are addressed by property name.
                                                        ' Lengths are addressed by the column's position
                                                        ' among the sheet columns not in the null or
                                                        ' exclude settings.
                                                        Dim lenIdx As Integer = -1
                                                        For iCol = 0 To propsEndCol
                                                            Dim cellText As String
                                                            Dim propName As String = ws.Cells.Item(0, iCol).Value.ToString
                                                            ' IndexOf gives -1 when the header is not among the
                                                            ' loaded columns. A sent column still takes a length
                                                            ' slot in that case, so later positions stay
                                                            ' aligned.
                                                            Dim dsCol As Integer = outputDs.Tables(0).Columns.IndexOf(propName)
                                                            ' This test mirrors the null and exclude test used
                                                            ' when ColList and lenStr were built, so lenIdx
                                                            ' counts positions exactly as LengthArr does.
                                                            Dim sentColumn As Boolean = NullStr.ToLower.Contains(propName.ToLower) = False AndAlso ExcludeStr.ToLower.Contains(propName.ToLower) = False
                                                            If sentColumn Then lenIdx += 1
                                                            If sentColumn AndAlso dsCol > -1 Then
                                                                cellText = ""
                                                                ' The cell text is its ToString form, whether the
                                                                ' cell holds a number, a date or text. Dates
                                                                ' therefore reach the record in the current
                                                                ' culture's format.
                                                                If Not IsDBNull(ws.Cells.Item(sheetRow, iCol).Value) AndAlso Not (ws.Cells.Item(sheetRow, iCol).Value Is Nothing) Then
                                                                    If IsNumeric(ws.Cells.Item(sheetRow, iCol).Value) Then
                                                                        cellText = ws.Cells.Item(sheetRow, iCol).Value.ToString
                                                                    ElseIf IsDate(ws.Cells.Item(sheetRow, iCol).Value) Then
                                                                        cellText = ws.Cells.Item(sheetRow, iCol).Value.ToString
                                                                    ElseIf ws.Cells.Item(sheetRow, iCol).Value.ToString > "" Then
                                                                        cellText = ws.Cells.Item(sheetRow, iCol).Value.ToString
                                                                    End If
                                                                Else
                                                                    cellText = ""
                                                                End If

                                                                If propName.ToLower.Contains("uf_") Then
                                                                    sde = sde & propName & ":System.Data.DataColumn:System.String" & vbCrLf
                                                                Else
                                                                    sde = sde & propName & ":" & outputDs.Tables(0).Columns.Item(dsCol).GetType.ToString & ":" & orDR.Item(dsCol).GetType.ToString & vbCrLf
                                                                End If

                                                                ' NULL in a cell sets a string field to DBNull and
                                                                ' is ignored for a date field. Other non-empty text
                                                                ' is written only when it differs from the field's
                                                                ' current text, so unchanged fields keep their
                                                                ' loaded value. An empty cell never clears a field.
                                                                If cellText.Trim.ToUpper = "NULL" And orDR.Item(dsCol).GetType.ToString.Contains("String") Then
                                                                    orDR.Item(dsCol) = DBNull.Value
                                                                ElseIf cellText.Trim.ToUpper = "NULL" And orDR.Item(dsCol).GetType.ToString.Contains("Date") Then
                                                                    'Dates are left unchanged
                                                                ElseIf cellText > "" And cellText <> orDR.Item(dsCol).ToString Then
                                                                    ' When a numeric length is known, the text is cut to
                                                                    ' that length and stored as typed; with length 7,
                                                                    ' "ABCDEFGHIJ" becomes "ABCDEFG". Without a length,
                                                                    ' or for Guid columns, the text is stored as typed.
                                                                    If LengthArr.Length > lenIdx AndAlso LengthArr(lenIdx) IsNot Nothing AndAlso Not orDR.Item(dsCol).GetType.ToString.Contains("Guid") AndAlso IsNumeric(LengthArr(lenIdx).ToString) Then
                                                                        orDR.Item(dsCol) = Mid(cellText, 1, CInt(LengthArr(lenIdx)))
                                                                    Else
                                                                        orDR.Item(dsCol) = cellText
                                                                    End If
                                                                End If
                                                            End If
                                                        Next
                                                    Next

                                                    Try
                                                        ' One save per sheet row covers every record that
                                                        ' row's filter matched.
                                                        _webService.SaveDataSet(SessionToken, outputDs, False, "", "", "")
                                                        SetOpenFileButtonText(SLConfig & " " & IDO & " " & ws.Name & " Updating Record For Row " & (sheetRow + 1).ToString)
                                                        IncrementalProgressBarPerformStep(0)
                                                        ' Each saved record is logged with its values
                                                        ' separated by tabs.
                                                        For dr As Integer = 0 To outputDs.Tables(0).Rows.Count - 1
                                                            Dim rIdx As Integer = sheetRow - (StartRow + 1)
                                                            Dim row As String = rIdx.ToString & vbTab
                                                            For iCol = 0 To outputDs.Tables(0).Columns.Count - 1
                                                                row = row & outputDs.Tables(0).Rows(dr).Item(iCol).ToString & vbTab
                                                            Next
                                                            WriteToStatLog(FileName, SLConfig, IDO, row & vbTab & Date.UtcNow.ToString)
                                                        Next
                                                        ' At every sheet index that is a multiple of 2000
                                                        ' (2000, 4000 and so on), a new session token is
                                                        ' created. outputDs is then reloaded with a filter
                                                        ' comparing the first header's property to an empty
                                                        ' string and a cap of 0, and cleared on the next
                                                        ' line.
                                                        If sheetRow Mod 2000 = 0 Then
                                                            SessionToken = _webService.CreateSessionToken(SLUserName, SLUserPW, SLConfig)
                                                            outputDs = _webService.LoadDataSet(SessionToken, IDO, ColList, ws.Cells.Item(0, 0).Value.ToString & " = ''", "", "", 0)
                                                        End If
                                                        outputDs.Tables(0).Clear()
                                                    Catch ex As Exception
                                                        ' A failed save is reported with the values of orDR,
                                                        ' the last record edited, and the loop moves on to
                                                        ' the next row.
                                                        Dim rIdx As Integer = sheetRow + 1
                                                        Dim row As String = rIdx.ToString & vbTab
                                                        rIdx = outputDs.Tables(0).Columns.Count - 1
                                                        For iCol = 0 To rIdx
                                                            row = row & orDR(iCol).ToString & vbTab
                                                        Next
                                                        DisplayOrLogErrorMessage(Validate, _IsCmd, FileName, SLConfig, IDO, row & vbTab & ex.Message & vbTab & Date.UtcNow.ToString)
                                                        outputDs.Tables(0).Clear()
                                                    End Try
                                                Else 'no records found for this filter
                                                    SetOpenFileButtonText(SLConfig & " " & IDO & " " & ws.Name & " Skipping Row " & (sheetRow + 1).ToString)
                                                    ' A filter that matches nothing is reported, and the
                                                    ' row is skipped rather than inserted.
                                                    DisplayOrLogErrorMessage(False, FileName, SLConfig, IDO, (sheetRow + 1).ToString & vbTab & Filter & vbTab & "Record not found with filter:" & Filter & vbTab & Date.UtcNow.ToString)
                                                End If
                                            End If
                                        Next
                                        UpdateIncrementalProgressBarToMaximum()
                                    End If
                                ' INSERTUPDATE updates the records that a row's filter matches or,
                                ' when none match, inserts one new record built from the row, then
                                ' saves once per row.
                                Case "INSERTUPDATE"
                                    If goodToGoAsLicensed Then
                                        WriteToStatLog(FileName, SLConfig, IDO, "*** Cannot run INSERTUPDATE because this copy of ElnoTra is unlicensed.")
                                    Else
                                        Me.SetIncrementalProgressBarMinimum(0)
                                        Me.SetIncrementalProgressBarMaximum(EndRow - StartRow)
                                        SetIncrementalProgressBarStepSize(1)
                                        UpdateIncrementalProgressBarToMinimum()

                                        filterColNum = -1
                                        For updfiltericol As Integer = 0 To 500
                                            If Not (ws.Cells.Item(0, updfiltericol).Value Is Nothing) AndAlso ws.Cells.Item(0, updfiltericol).StringValue = "Filter" Then
                                                filterColNum = updfiltericol
                                                Exit For
                                            End If
                                        Next
                                        For sheetRow As Integer = StartRow To EndRow
                                            Dim outputDs As DataSet = Nothing
                                            Dim idoDR As DataRow = Nothing

                                            ' Rows without a Filter cell, or sheets without a
                                            ' Filter column, are logged, counted on the progress
                                            ' bar and skipped.
                                            If filterColNum > -1 AndAlso Not IsNothing(ws.Cells.Item(sheetRow, filterColNum).Value) Then
                                                Filter = "''"
                                                If Not IsNothing(ws.Cells.Item(sheetRow, filterColNum).Value) Then
                                                    Filter = ws.Cells.Item(sheetRow, filterColNum).Value.ToString
                                                End If
                                                If ColList.Contains("UDF") And Not ColList.Contains("RowPointer") Then ColList = ColList & ",RowPointer"
                                                Try
                                                    outputDs = _webService.LoadDataSet(SessionToken, IDO, ColList, Filter, "", "", RecordCap)
                                                Catch ex As Exception
                                                    DisplayOrLogErrorMessage(Validate, _IsCmd, FileName, SLConfig, IDO, "LoadDataSet for IDO:" & IDO & vbCrLf & " Properties:" & ColList & vbCrLf & " and Filter:" & Filter & vbCrLf & ". Generated Error:" & ex.Message & ".  Program will Exit.")
                                                    GoTo EndOfProcessing
                                                End Try
                                            Else
                                                WriteToStatLog(FileName, SLConfig, IDO, "Filter Column Row:" & sheetRow.ToString & " is blank so processing ends." & vbTab & Date.UtcNow.ToString)
                                                DisplayOrLogErrorMessage(False, FileName, SLConfig, IDO, "Filter Column Row:" & sheetRow.ToString & " is blank so processing ends." & vbTab & Date.UtcNow.ToString)
                                                IncrementalProgressBarPerformStep(0)
                                                Continue For
                                            End If

                                            Dim foundDataToUpdate As Boolean = True
                                            ' A missing or empty result switches the row to the
                                            ' insert path.
                                            If outputDs Is Nothing OrElse outputDs.Tables.Count = 0 OrElse outputDs.Tables(0).Rows.Count = 0 Then foundDataToUpdate = False
                                            If foundDataToUpdate Then
                                                Dim sde As String = ""
                                                ' Unlike UPDATE, loaded columns and lengths are
                                                ' addressed here by the sheet column index iCol.
                                                ' Values land in the right fields only when the
                                                ' sheet columns line up with the loaded columns and
                                                ' with LengthArr.
                                                For Each idoDR In outputDs.Tables(0).Rows
                                                    For iCol = 0 To propsEndCol
                                                        Dim propName As String = ws.Cells.Item(0, iCol).Value.ToString
                                                        If NullStr.ToLower.Contains(propName.ToLower) = False AndAlso ExcludeStr.ToLower.Contains(propName.ToLower) = False Then
                                                            Dim cellText As String = ""
                                                            If Not IsDBNull(ws.Cells.Item(sheetRow, iCol).Value) AndAlso Not (ws.Cells.Item(sheetRow, iCol).Value Is Nothing) Then
                                                                If IsNumeric(ws.Cells.Item(sheetRow, iCol).Value) Then
                                                                    cellText = ws.Cells.Item(sheetRow, iCol).Value.ToString
                                                                ElseIf IsDate(ws.Cells.Item(sheetRow, iCol).Value) Then
                                                                    cellText = ws.Cells.Item(sheetRow, iCol).Value.ToString
                                                                ElseIf ws.Cells.Item(sheetRow, iCol).Value.ToString > "" Then
                                                                    cellText = ws.Cells.Item(sheetRow, iCol).Value.ToString
                                                                End If
                                                            Else
                                                                cellText = ""
                                                            End If

                                                            If propName.ToLower.Contains("uf_") Then
                                                                sde = sde & propName & ":System.Data.DataColumn:System.String" & vbCrLf
                                                            Else
                                                                sde = sde & propName & ":" & outputDs.Tables(0).Columns.Item(iCol).GetType.ToString & ":" & idoDR.Item(iCol).GetType.ToString & vbCrLf
                                                            End If

                                                            If cellText.Trim.ToUpper = "NULL" And idoDR.Item(iCol).GetType.ToString.Contains("String") Then
                                                                idoDR.Item(iCol) = DBNull.Value
                                                            ElseIf cellText.Trim.ToUpper = "NULL" And idoDR.Item(iCol).GetType.ToString.Contains("Date") Then
                                                                'Dates are left unchanged
                                                            ElseIf cellText > "" And cellText <> idoDR.Item(iCol).ToString Then
                                                                If LengthArr.Length > iCol AndAlso LengthArr(iCol) IsNot Nothing AndAlso Not idoDR.Item(iCol).GetType.ToString.Contains("Guid") AndAlso IsNumeric(LengthArr(iCol).ToString) Then
                                                                    idoDR.Item(iCol) = Mid(cellText, 1, CInt(LengthArr(iCol)))
                                                                Else
                                                                    ' Text without a numeric length is escaped before it
                                                                    ' is stored. Single quotes are doubled, then "<~>"
                                                                    ' also becomes two quotes, then &, > and < become
                                                                    ' XML entities. Example: A&B becomes A&amp;B, and
                                                                    ' O'Neil becomes O''Neil.
                                                                    cellText = cellText.Replace("'", "''")
                                                                    cellText = cellText.Replace("<~>", "''")
                                                                    cellText = cellText.Replace("&", "&amp;").Replace(">", "&gt;").Replace("<", "&lt;")
                                                                    idoDR.Item(iCol) = cellText
                                                                End If
                                                            End If
                                                        End If
                                                    Next
                                                Next
                                            Else
                                                Dim row As String = ""
                                                ' outputDs is Nothing only if no load ran. Otherwise
                                                ' the empty result of the filter supplies the table
                                                ' in which the new row is built.
                                                If outputDs Is Nothing Then
                                                    Try
                                                        outputDs = _webService.LoadDataSet(SessionToken, IDO, ColList, Filter, "", "", RecordCap)
                                                    Catch ex As Exception
                                                        DisplayOrLogErrorMessage(Validate, _IsCmd, FileName, SLConfig, IDO, "LoadDataSet for IDO:" & IDO & vbCrLf & " Properties:" & ColList & vbCrLf & " and Filter:" & Filter & vbCrLf & ". Generated Error:" & ex.Message & ".  Program will Exit.")
                                                        GoTo EndOfProcessing
                                                    End Try
                                                End If
                                                ' The new record starts from the table's column
                                                ' defaults. Only non-empty cells and NULL strings
                                                ' change it, so an empty cell keeps the default.
                                                idoDR = outputDs.Tables(0).NewRow
                                                For iCol = 0 To propsEndCol
                                                    Dim propName As String = ws.Cells.Item(0, iCol).Value.ToString
                                                    If NullStr.ToLower.Contains(propName.ToLower) = False AndAlso ExcludeStr.ToLower.Contains(propName.ToLower) = False Then
                                                        Dim cellText As String = ""
                                                        If Not IsDBNull(ws.Cells.Item(sheetRow, iCol).Value) AndAlso Not (ws.Cells.Item(sheetRow, iCol).Value Is Nothing) Then
                                                            If IsNumeric(ws.Cells.Item(sheetRow, iCol).Value) Then
                                                                cellText = ws.Cells.Item(sheetRow, iCol).Value.ToString
                                                            ElseIf IsDate(ws.Cells.Item(sheetRow, iCol).Value) Then
                                                                cellText = ws.Cells.Item(sheetRow, iCol).Value.ToString
                                                            ElseIf ws.Cells.Item(sheetRow, iCol).Value.ToString > "" Then
                                                                cellText = ws.Cells.Item(sheetRow, iCol).Value.ToString
                                                            End If
                                                        Else
                                                            cellText = ""
                                                        End If

                                                        If propName.ToLower.Contains("uf_") Then
                                                            row = row & propName & ":System.Data.DataColumn:System.String" & vbCrLf
                                                        Else
                                                            row = row & propName & ":" & outputDs.Tables(0).Columns.Item(iCol).GetType.ToString & ":" & idoDR.Item(iCol).GetType.ToString & vbCrLf
                                                        End If

                                                        If cellText.Trim.ToUpper = "NULL" And idoDR.Item(iCol).GetType.ToString.Contains("String") Then
                                                            idoDR.Item(iCol) = DBNull.Value
                                                        ElseIf cellText.Trim.ToUpper = "NULL" And idoDR.Item(iCol).GetType.ToString.Contains("Date") Then
                                                            'Dates are left unchanged
                                                        ElseIf cellText > "" Then
                                                            ' The insert path follows the update path's
                                                            ' conversion rules, except that any non-empty cell
                                                            ' is written, since there is no loaded value to
                                                            ' compare against.
                                                            If LengthArr.Length > iCol AndAlso LengthArr(iCol) IsNot Nothing AndAlso Not idoDR.Item(iCol).GetType.ToString.Contains("Guid") AndAlso IsNumeric(LengthArr(iCol).ToString) Then
                                                                idoDR.Item(iCol) = Mid(cellText, 1, CInt(LengthArr(iCol)))
                                                            Else
                                                                cellText = cellText.Replace("'", "''")
                                                                cellText = cellText.Replace("<~>", "''")
                                                                cellText = cellText.Replace("&", "&amp;").Replace(">", "&gt;").Replace("<", "&lt;")
                                                                idoDR.Item(iCol) = cellText
                                                            End If
                                                        End If
                                                    End If
                                                Next
                                                ' Adding the row to the loaded table is what makes
                                                ' the save below insert it.
                                                outputDs.Tables(0).Rows.Add(idoDR)
                                            End If
                                            If outputDs.Tables(0).Rows.Count > 0 Then
                                                Try
                                                    _webService.SaveDataSet(SessionToken, outputDs, False, "", "", "")

                                                    SetOpenFileButtonText(SLConfig & " " & IDO & " " & ws.Name & " " & If(foundDataToUpdate, "Updating", "Inserting") & " Record For Row " & (sheetRow + 1).ToString)
                                                    IncrementalProgressBarPerformStep(0)

                                                    For dr As Integer = 0 To outputDs.Tables(0).Rows.Count - 1
                                                        Dim rIdx As Integer
                                                        Dim row As String
                                                        rIdx = sheetRow - (StartRow + 1)
                                                        row = rIdx.ToString & vbTab
                                                        rIdx = outputDs.Tables(0).Columns.Count - 1
                                                        For iCol = 0 To rIdx
                                                            row = row & outputDs.Tables(0).Rows(dr).Item(iCol).ToString & vbTab
                                                        Next
                                                        WriteToStatLog(FileName, SLConfig, IDO, row & vbTab & Date.UtcNow.ToString)
                                                    Next
                                                    ' The same session renewal as in UPDATE, at every
                                                    ' sheet index that is a multiple of 2000.
                                                    If sheetRow Mod 2000 = 0 Then
                                                        SessionToken = _webService.CreateSessionToken(SLUserName, SLUserPW, SLConfig)
                                                        outputDs = _webService.LoadDataSet(SessionToken, IDO, ColList, ws.Cells.Item(0, 0).Value.ToString & " = ''", "", "", 0)
                                                    End If
                                                    outputDs.Tables(0).Clear()
                                                Catch ex As Exception
                                                    ' A failed save is reported with the values of
                                                    ' idoDR, the last record edited or built, and the
                                                    ' table is cleared before the next row.
                                                    Dim strRow As String

                                                    Dim rIdx As Integer
                                                    rIdx = sheetRow + 1
                                                    strRow = rIdx.ToString & vbTab
                                                    rIdx = outputDs.Tables(0).Columns.Count - 1
                                                    For iCol = 0 To rIdx
                                                        strRow = strRow & idoDR.Item(iCol).ToString & vbTab
                                                    Next
                                                    DisplayOrLogErrorMessage(Validate, _IsCmd, FileName, SLConfig, IDO, strRow & vbTab & ex.Message & vbTab & Date.UtcNow.ToString)
                                                    outputDs.Tables(0).Clear()
                                                End Try
                                            Else 'no records found for this filter
                                                DisplayOrLogErrorMessage(False, FileName, SLConfig, IDO, (sheetRow + 1).ToString & vbTab & Filter & vbTab & "Record not found with filter:" & Filter & vbTab & Date.UtcNow.ToString)
                                            End If
                                        Next
                                        UpdateIncrementalProgressBarToMaximum()
                                    End If
                                ' INSERT builds one new record per sheet row in tmpDs and saves
                                ' them in batches. SLJobRoutes rows are saved one at a time, each
                                ' followed by the resource-group and post-save steps.
                                Case "INSERT"
                                    If goodToGoAsLicensed Then
                                        WriteToStatLog(FileName, SLConfig, IDO, "*** Cannot run INSERT because this copy of ElnoTra is unlicensed.")
                                    Else
                                        Me.SetIncrementalProgressBarMinimum(0)
                                        Me.SetIncrementalProgressBarMaximum(EndRow - StartRow)
                                        SetIncrementalProgressBarStepSize(1)
                                        UpdateIncrementalProgressBarToMinimum()

                                        Dim tmpDs As DataSet
                                        ' A one-record load followed by Clear gives an empty table
                                        ' with the IDO's columns for ColList. That table is the
                                        ' template for every new row.
                                        tmpDs = _webService.LoadDataSet(SessionToken, IDO, ColList, "", "", "", 1)
                                        tmpDs.Tables(0).Clear()
                                        Dim lastLookupItem As String = ""
                                        Dim lastLookupJob As String = ""
                                        ' Numbers the logged rows; the count carries on across
                                        ' batches.
                                        Dim iCount As Integer = 1
                                        For sheetRow As Integer = StartRow To EndRow
                                            ' Each sheet row gets a fresh row built from tmpDs's
                                            ' schema. It is added to the table after its columns
                                            ' are filled, even if some of them failed.
                                            Dim idoDR As DataRow = tmpDs.Tables(0).NewRow

                                            For iCol = 0 To propsEndCol
                                                Dim propName As String = ws.Cells.Item(0, iCol).Value.ToString
                                                ' Columns whose names start with "Der"
                                                ' (case-sensitive), null- or exclude-listed columns
                                                ' and empty cells are not copied into the new
                                                ' record.
                                                If NullStr.ToLower.Contains(propName.ToLower) = False AndAlso ExcludeStr.ToLower.Contains(propName.ToLower) = False AndAlso Mid(propName, 1, 3) <> "Der" And Not IsNothing(ws.Cells.Item(sheetRow, iCol).Value) Then
                                                    Try
                                                        Dim tmpStr As String = ws.Cells.Item(sheetRow, iCol).Value.ToString
                                                        ' A Job cell containing NULL means the job is looked
                                                        ' up rather than supplied. Consecutive rows for the same
                                                        ' item reuse the job of the last lookup without another call.
                                                        If propName.Trim.ToUpper = "JOB" And tmpStr.ToUpper.Contains("NULL") Then
                                                            Select Case IDO.ToUpper.Trim
                                                                Case "SLJOBROUTES"
                                                                    ' The item text becomes the last-lookup key before
                                                                    ' the call is made, so a failed call still counts as
                                                                    ' the last lookup for that item. The copy sent to
                                                                    ' the method has its quotes doubled and &, > and <
                                                                    ' escaped.
                                                                    If lastLookupItem <> ws.Cells.Item(sheetRow, itmitemCol).Value.ToString Then
                                                                        lastLookupItem = ws.Cells.Item(sheetRow, itmitemCol).Value.ToString
                                                                        Dim service As String = "PreSaveCurrOperSp"
                                                                        Dim idoName As String = "SLJobRoutes"
                                                                        Dim Item_Upd As String = ws.Cells.Item(sheetRow, itmitemCol).Value.ToString
                                                                        Item_Upd = Item_Upd.Replace("'", "''")
                                                                        Item_Upd = Item_Upd.Replace("<~>", "''")
                                                                        Item_Upd = Item_Upd.Replace("&", "&amp;")
                                                                        Item_Upd = Item_Upd.Replace(">", "&gt;")
                                                                        Item_Upd = Item_Upd.Replace("<", "&lt;")
                                                                        ' Seven positional parameters are sent, all marked
                                                                        ' ByRef: the escaped item, the operation number, the
                                                                        ' work center, an empty value, 0, S and another
                                                                        ' empty value.
                                                                        Dim param As String = "<Parameters>" & vbCrLf
                                                                        param = param & "<Parameter ByRef='Y'>" & Item_Upd & "</Parameter>" & vbCrLf
                                                                        param = param & "<Parameter ByRef='Y'>" & ws.Cells.Item(sheetRow, operNumCol).Value.ToString & "</Parameter>" & vbCrLf
                                                                        param = param & "<Parameter ByRef='Y'>" & ws.Cells.Item(sheetRow, wcCol).Value.ToString & "</Parameter>" & vbCrLf
                                                                        param &= "<Parameter ByRef='Y'></Parameter>" & vbCrLf
                                                                        param &= "<Parameter ByRef='Y'>0</Parameter>" & vbCrLf
                                                                        param &= "<Parameter ByRef='Y'>S</Parameter>" & vbCrLf
                                                                        param &= "<Parameter ByRef='Y'></Parameter>"
                                                                        param &= vbCrLf & "</Parameters>"

                                                                        Try
                                                                            _webService.CallMethod(SessionToken, idoName, service, param)

                                                                            ' The job is taken as the fourth piece of param
                                                                            ' split on "</Parameter>", after the double-quoted
                                                                            ' ByRef tags are removed. An empty result becomes
                                                                            ' NOTFOUND, which is also written into the Job cell.
                                                                            param = Replace(param, "<Parameters><Parameter ByRef=""Y"">", "")
                                                                            param = Replace(param, "</Parameter></Parameters>", "")
                                                                            param = Replace(param, "<Parameter ByRef=""Y"">", "")
                                                                            param = Replace(param, "<Parameter ByRef=""Y"" />", "")
                                                                            'use the 4th returned parameter as the job
                                                                            tmpStr = Split(param, "</Parameter>")(3).ToString.Replace("<Parameter ByRef=""Y"" />", "")

                                                                            If tmpStr = "" Then tmpStr = "NOTFOUND"
                                                                            lastLookupJob = tmpStr
                                                                            ws.Cells.Item(sheetRow, jobCol).Value = tmpStr
                                                                        Catch ex1 As Exception
                                                                            Dim mssg As String
                                                                            mssg = param.Replace("<Parameter ByRef='Y'>", vbTab).Replace("</Parameters>", vbTab).Replace("<Parameter ByRef='Y'>InforBar</Parameter></Parameters>", "").Replace("<Parameters>", "").Replace("</Parameter>", "")
                                                                            Dim errs As String = ""
                                                                            If ex1.Message.Contains("position") Then
                                                                                ' When the message names a character position, the
                                                                                ' text from that position on is appended to the
                                                                                ' report to point at the problem. A position outside
                                                                                ' the text adds nothing.
                                                                                Dim idx1 As Integer = CInt(ex1.Message.Substring(ex1.Message.IndexOf("position ") + 9).Replace(".", "").Trim) - 172
                                                                                If idx1 >= 0 AndAlso idx1 <= mssg.Length Then errs = "Error characters start here ->" & mssg.Substring(idx1)
                                                                            End If
                                                                            DisplayOrLogErrorMessage(False, FileName, SLConfig, IDO, (sheetRow + 1).ToString & vbTab & mssg & vbTab & errs & vbTab & "IDO Returned error message:" & ex1.Message & vbTab & Date.UtcNow.ToString)
                                                                        End Try
                                                                    ElseIf lastLookupItem = ws.Cells.Item(sheetRow, itmitemCol).Value.ToString Then
                                                                        tmpStr = lastLookupJob
                                                                        ws.Cells.Item(sheetRow, jobCol).Value = tmpStr
                                                                    End If
                                                                Case "SLJOBMATLS"
                                                                    ' For SLJobMatls, a Job cell that is not exactly
                                                                    ' NULL after trimming is used as given. Otherwise
                                                                    ' the item's Job is read from SLItems, and only a
                                                                    ' successful lookup records the item as the last one
                                                                    ' looked up, so an item that came back NOTFOUND is
                                                                    ' looked up again on the next row.
                                                                    If lastLookupItem <> ws.Cells.Item(sheetRow, itmitemCol).Value.ToString Then
                                                                        Dim item_upd As String = ws.Cells.Item(sheetRow, itmitemCol).Value.ToString
                                                                        item_upd = item_upd.Replace("'", "''")
                                                                        item_upd = item_upd.Replace("<~>", "''")
                                                                        item_upd = item_upd.Replace("&", "&amp;")
                                                                        item_upd = item_upd.Replace(">", "&gt;")
                                                                        item_upd = item_upd.Replace("<", "&lt;")

                                                                        Dim jobValue As String = ws.Cells.Item(sheetRow, jobCol).Value.ToString.Trim.ToUpper
                                                                        If jobValue <> "NULL" Then
                                                                            lastLookupJob = jobValue
                                                                            tmpStr = jobValue
                                                                        Else 'Not preloaded so look up the item's job
                                                                            Try
                                                                                Dim itmDs As DataSet = Nothing

                                                                                itmDs = _webService.LoadDataSet(SessionToken, "SLItems", "Job", "Item = '" & item_upd & "'", "", "", 1)
                                                                                If itmDs.Tables(0).Rows.Count > 0 AndAlso itmDs.Tables(0).Rows(0).Item("Job").ToString.Trim <> "" Then
                                                                                    tmpStr = itmDs.Tables(0).Rows(0).Item("Job").ToString
                                                                                    lastLookupJob = tmpStr
                                                                                    lastLookupItem = item_upd
                                                                                Else
                                                                                    tmpStr = "NOTFOUND"
                                                                                    lastLookupJob = tmpStr
                                                                                End If

                                                                                ws.Cells.Item(sheetRow, jobCol).Value = tmpStr
                                                                            Catch ex1 As Exception
                                                                                DisplayOrLogErrorMessage(False, FileName, SLConfig, IDO, (sheetRow + 1).ToString & vbTab & "Finding SLItemsIDO Returned error message:" & ex1.Message & vbTab & Date.UtcNow.ToString)
                                                                            End Try
                                                                        End If
                                                                    ElseIf lastLookupItem = ws.Cells.Item(sheetRow, itmitemCol).Value.ToString Then
                                                                        tmpStr = lastLookupJob
                                                                        ws.Cells.Item(sheetRow, jobCol).Value = tmpStr
                                                                    End If
                                                            End Select
                                                        End If
                                                        ' SLJobRoutes accepts only suffix 0. Any other text
                                                        ' throws, and the Catch reports the row with the
                                                        ' fields filled so far.
                                                        If IDO.ToUpper.Trim = "SLJOBROUTES" And propName.Trim.ToUpper = "SUFFIX" And tmpStr.Trim <> "0" Then
                                                            Throw New Exception("Suffix for SLJobRoutes can only be zero (0).")
                                                        End If

                                                        ' Values are converted by the dictionary type at the
                                                        ' sheet column's position in ColTypeArr. NULL clears
                                                        ' the field unless its type is Date. String values
                                                        ' with a known positive length are cut to that
                                                        ' length; for example, length 5 turns "ABCDEFG" into
                                                        ' "ABCDE".
                                                        If tmpStr.ToUpper = "NULL" Then
                                                            If ColTypeArr(iCol).ToString <> "Date" Then idoDR.Item(propName) = DBNull.Value
                                                        ElseIf ColTypeArr(iCol).ToString = "String" Then
                                                            If IsNumeric(LengthArr(iCol)) And UBound(ColArr) = UBound(ColArr) Then
                                                                If CInt(LengthArr(iCol)) > 0 Then
                                                                    If tmpStr.Length > CInt(LengthArr(iCol)) Then ' in case they entered a length longer than the allowed length
                                                                        idoDR.Item(propName) = Mid(tmpStr, 1, CInt(LengthArr(iCol)))
                                                                    Else
                                                                        idoDR.Item(propName) = tmpStr.ToString
                                                                    End If
                                                                Else
                                                                    idoDR.Item(propName) = tmpStr
                                                                End If
                                                            Else
                                                                idoDR.Item(propName) = tmpStr
                                                            End If
                                                        ElseIf tmpStr.Trim <> "" Then

                                                            ' For UDF properties the name decides the
                                                            ' conversion: a name containing Decimal or Integer
                                                            ' is converted as that type, and ColTypeArr keeps
                                                            ' the change for later rows.
                                                            If propName.Contains("UDF") Then
                                                                If propName.Contains("Decimal") Then
                                                                    ColTypeArr(iCol) = "Decimal"
                                                                ElseIf propName.Contains("Integer") Then
                                                                    ColTypeArr(iCol) = "Integer"
                                                                End If
                                                            End If

                                                            ' A value that does not convert, such as "abc" for a
                                                            ' Decimal, throws and the Catch logs the row. The
                                                            ' row is still added with whatever fields were set.
                                                            Select Case ColTypeArr(iCol).ToString
                                                                Case "Byte" : idoDR.Item(propName) = CByte(tmpStr)
                                                                Case "Decimal" : idoDR.Item(propName) = CDec(tmpStr)
                                                                Case "Float" : idoDR.Item(propName) = CDbl(tmpStr)
                                                                Case "Short Integer" : idoDR.Item(propName) = CShort(tmpStr)
                                                                Case "Integer" : idoDR.Item(propName) = CInt(tmpStr)
                                                                Case "Date" : idoDR.Item(propName) = CDate(tmpStr)
                                                                Case Else : idoDR.Item(propName) = tmpStr
                                                            End Select
                                                        End If

                                                    Catch ex As Exception
                                                        Dim strRow As String
                                                        Dim rIdx As Integer
                                                        rIdx = sheetRow + 1
                                                        strRow = rIdx.ToString & vbTab
                                                        rIdx = tmpDs.Tables(0).Columns.Count - 1
                                                        For ic As Integer = 0 To rIdx
                                                            ' The error line lists the row number and every
                                                            ' field of the partly filled record.
                                                            If IsNothing(idoDR.Item(ic)) Then
                                                                strRow = strRow & vbTab
                                                            Else
                                                                strRow = strRow & idoDR.Item(ic).ToString & vbTab
                                                            End If
                                                        Next
                                                        DisplayOrLogErrorMessage(False, FileName, SLConfig, IDO, strRow & vbTab & ex.Message & vbTab & Date.UtcNow.ToString)
                                                    End Try
                                                End If
                                            Next
                                            tmpDs.Tables(0).Rows.Add(idoDR)
                                            ' A batch is saved when the 0-based sheet index is a
                                            ' multiple of RecordCap, on the last row, and on every
                                            ' row for SLJobRoutes. RecordCap is at least 1 here
                                            ' because validation raised it. Example: RecordCap 50,
                                            ' StartRow 2 and EndRow 120 save after indices 50, 100
                                            ' and 120, in batches of 49, 50 and 20 rows.
                                            If sheetRow Mod RecordCap = 0 Or sheetRow = EndRow Or IDO.ToUpper.Contains("SLJOBROUTES") Then
                                                Try
                                                    _webService.SaveDataSet(SessionToken, tmpDs, False, "", "", "")
                                                    If IDO.ToUpper.Contains("SLJOBROUTES") Then
                                                        ' After each SLJobRoutes save, one resource-group
                                                        ' row is built for each group of the record's work
                                                        ' center, with Job, Suffix and OperNum copied from
                                                        ' the inserted record, and saved. If that save
                                                        ' fails, the table is cleared so its rows are not
                                                        ' carried on.
                                                        SLJrtResourceGroupsDs.Tables(0).Clear()

                                                        Dim wcdr() As DataRow = slWcResourceGroupsDs.Tables(0).Select("Wc = '" & idoDR.Item("Wc").ToString & "'", "Rgid")
                                                        If Not wcdr Is Nothing AndAlso wcdr.Length > 0 Then
                                                            For Each wcRow As DataRow In wcdr
                                                                Dim rgRow As DataRow = SLJrtResourceGroupsDs.Tables(0).NewRow
                                                                rgRow.Item("Job") = idoDR.Item("Job").ToString
                                                                rgRow.Item("Suffix") = idoDR.Item("Suffix").ToString
                                                                rgRow.Item("OperNum") = idoDR.Item("OperNum").ToString
                                                                rgRow.Item("Rgid") = wcRow.Item("Rgid")
                                                                rgRow.Item("QtyResources") = wcRow.Item("QtyResources")
                                                                SLJrtResourceGroupsDs.Tables(0).Rows.Add(rgRow)
                                                            Next
                                                            Try
                                                                _webService.SaveDataSet(SessionToken, SLJrtResourceGroupsDs, False, "", "", "")
                                                            Catch ex As Exception
                                                                DisplayOrLogErrorMessage(False, FileName, SLConfig, IDO, (sheetRow + 1).ToString & vbTab & SLJrtResourceGroupsDs.Tables(0).Rows(0).ToString & " Processing may continue the Resource Group save failed.  " & ex.Message & vbTab & Date.UtcNow.ToString)
                                                                SLJrtResourceGroupsDs.Tables(0).Clear()
                                                            End Try
                                                        End If
                                                        ' AcceptChanges marks the saved groups as unchanged,
                                                        ' so the Delete calls in the failure path below turn
                                                        ' them into deletions for the next save.
                                                        SLJrtResourceGroupsDs.AcceptChanges()
                                                        Dim service As String = "PostSaveCurrOperSp"
                                                        Dim idoName As String = "SLJobRoutes"
                                                        ' The post-save parameters are built with ~|~~ and
                                                        ' ~~|~ markers instead of tags, so the quote
                                                        ' doubling and entity escaping below touch only the
                                                        ' values. The markers become parameter tags
                                                        ' afterwards. Entries are positional, and a fixed
                                                        ' default is sent for each missing column or empty
                                                        ' cell.
                                                        Dim param As String = ""
                                                        param = param & vbCrLf & "~|~~" & idoDR.Item("Job").ToString & "~~|~"
                                                        param &= vbCrLf & "~|~~0~~|~"
                                                        If operNumCol > -1 AndAlso Not IsNothing(ws.Cells.Item(sheetRow, operNumCol).Value) Then param = param & vbCrLf & "~|~~" & ws.Cells.Item(sheetRow, operNumCol).Value.ToString & "~~|~"
                                                        If runBasisLbrCol > -1 AndAlso Not IsNothing(ws.Cells.Item(sheetRow, runBasisLbrCol).Value) Then
                                                            param = param & vbCrLf & "~|~~" & ws.Cells.Item(sheetRow, runBasisLbrCol).Value.ToString & "~~|~"
                                                        Else
                                                            param &= vbCrLf & "~|~~H~~|~"
                                                        End If
                                                        If runLbrHoursCol > -1 AndAlso Not IsNothing(ws.Cells.Item(sheetRow, runLbrHoursCol).Value) Then param = param & vbCrLf & "~|~~" & ws.Cells.Item(sheetRow, runLbrHoursCol).Value.ToString & "~~|~" Else param &= vbCrLf & "~|~~0~~|~"
                                                        If runBasisMchCol > -1 AndAlso Not IsNothing(ws.Cells.Item(sheetRow, runBasisMchCol).Value) Then param = param & vbCrLf & "~|~~" & ws.Cells.Item(sheetRow, runBasisMchCol).Value.ToString & "~~|~" Else param &= vbCrLf & "~|~~P~~|~"
                                                        If runMchHoursCol > -1 AndAlso Not IsNothing(ws.Cells.Item(sheetRow, runMchHoursCol).Value) Then param = param & vbCrLf & "~|~~" & ws.Cells.Item(sheetRow, runMchHoursCol).Value.ToString & "~~|~" Else param &= vbCrLf & "~|~~~~|~"
                                                        If schedHoursCol > -1 AndAlso Not IsNothing(ws.Cells.Item(sheetRow, schedHoursCol).Value) Then
                                                            If Not IsNothing(ws.Cells.Item(sheetRow, schedHoursCol).Value) And ws.Cells.Item(sheetRow, schedHoursCol).Value.ToString <> "NULL" Then param = param & vbCrLf & "~|~~" & ws.Cells.Item(sheetRow, schedHoursCol).Value.ToString & "~~|~" Else param &= vbCrLf & "~|~~~~|~"
                                                        Else
                                                            param &= vbCrLf & "~|~~0~~|~"
                                                        End If
                                                        If moveHoursCol > -1 AndAlso Not IsNothing(ws.Cells.Item(sheetRow, moveHoursCol).Value) Then param = param & vbCrLf & "~|~~" & ws.Cells.Item(sheetRow, moveHoursCol).Value.ToString & "~~|~" Else param &= vbCrLf & "~|~~0~~|~"
                                                        If queueHoursCol > -1 AndAlso Not IsNothing(ws.Cells.Item(sheetRow, queueHoursCol).Value) Then param = param & vbCrLf & "~|~~" & ws.Cells.Item(sheetRow, queueHoursCol).Value.ToString & "~~|~" Else param &= vbCrLf & "~|~~0~~|~"
                                                        If setupHoursCol > -1 AndAlso Not IsNothing(ws.Cells.Item(sheetRow, setupHoursCol).Value) Then param = param & vbCrLf & "~|~~" & ws.Cells.Item(sheetRow, setupHoursCol).Value.ToString & "~~|~" Else param &= vbCrLf & "~|~~0~~|~"
                                                        If offsetHoursCol > -1 AndAlso Not IsNothing(ws.Cells.Item(sheetRow, offsetHoursCol).Value) Then param = param & vbCrLf & "~|~~" & ws.Cells.Item(sheetRow, offsetHoursCol).Value.ToString & "~~|~" Else param &= vbCrLf & "~|~~0~~|~"
                                                        If effectDateCol > -1 AndAlso Not IsNothing(ws.Cells.Item(sheetRow, effectDateCol).Value) Then param = param & vbCrLf & "~|~~" & ws.Cells.Item(sheetRow, effectDateCol).Value.ToString & "~~|~" Else param &= vbCrLf & "~|~~~~|~"
                                                        If obsDateCol > -1 AndAlso Not IsNothing(ws.Cells.Item(sheetRow, obsDateCol).Value) Then param = param & vbCrLf & "~|~~" & ws.Cells.Item(sheetRow, obsDateCol).Value.ToString & "~~|~" Else param &= vbCrLf & "~|~~~~|~"
                                                        If itmitemCol > -1 AndAlso Not IsNothing(ws.Cells.Item(sheetRow, itmitemCol).Value) Then param = param & vbCrLf & "~|~~" & ws.Cells.Item(sheetRow, itmitemCol).Value.ToString & "~~|~"
                                                        param &= vbCrLf & "~|~~~~|~"
                                                        param &= vbCrLf & "~|~~~~|~"
                                                        If jobTypeCol > -1 AndAlso Not IsNothing(ws.Cells.Item(sheetRow, jobTypeCol).Value) Then param = param & vbCrLf & "~|~~" & ws.Cells.Item(sheetRow, jobTypeCol).Value.ToString & "~~|~" Else param &= vbCrLf & "~|~~S~~|~"
                                                        If jshFinishHrsCol > -1 AndAlso Not IsNothing(ws.Cells.Item(sheetRow, jshFinishHrsCol).Value) Then param = param & vbCrLf & "~|~~" & ws.Cells.Item(sheetRow, jshFinishHrsCol).Value.ToString & "~~|~" Else param &= vbCrLf & "~|~~0~~|~"
                                                        If jshWhenRuleCol > -1 AndAlso Not IsNothing(ws.Cells.Item(sheetRow, jshWhenRuleCol).Value) Then param = param & vbCrLf & "~|~~" & ws.Cells.Item(sheetRow, jshWhenRuleCol).Value.ToString & "~~|~" Else param &= vbCrLf & "~|~~0~~|~"
                                                        If jshMatrixTypeCol > -1 AndAlso Not IsNothing(ws.Cells.Item(sheetRow, jshMatrixTypeCol).Value) Then param = param & vbCrLf & "~|~~" & ws.Cells.Item(sheetRow, jshMatrixTypeCol).Value.ToString & "~~|~" Else param &= vbCrLf & "~|~~P~~|~"
                                                        If jshTabidCol > -1 AndAlso Not IsNothing(ws.Cells.Item(sheetRow, jshTabidCol).Value) Then param = param & vbCrLf & "~|~~" & ws.Cells.Item(sheetRow, jshTabidCol).Value.ToString & "~~|~" Else param &= vbCrLf & "~|~~~~|~"
                                                        If jshPlannerstepCol > -1 AndAlso Not IsNothing(ws.Cells.Item(sheetRow, jshPlannerstepCol).Value) Then param = param & vbCrLf & "~|~~" & ws.Cells.Item(sheetRow, jshPlannerstepCol).Value.ToString & "~~|~" Else param &= vbCrLf & "~|~~0~~|~"
                                                        If jshSetuprgidCol > -1 AndAlso Not IsNothing(ws.Cells.Item(sheetRow, jshSetuprgidCol).Value) Then param = param & vbCrLf & "~|~~" & ws.Cells.Item(sheetRow, jshSetuprgidCol).Value.ToString & "~~|~" Else param &= vbCrLf & "~|~~~~|~"
                                                        If jshSetupruleCol > -1 AndAlso Not IsNothing(ws.Cells.Item(sheetRow, jshSetupruleCol).Value) Then param = param & vbCrLf & "~|~~" & ws.Cells.Item(sheetRow, jshSetupruleCol).Value.ToString & "~~|~" Else param &= vbCrLf & "~|~~5~~|~"
                                                        ' UseFixedSchedule is inverted: a true cell sends 0,
                                                        ' a false cell sends 1, and a missing column sends
                                                        ' 1. CBool throws on text it cannot read as a
                                                        ' boolean.
                                                        If jshUseFixedScheduleCol > -1 AndAlso Not IsNothing(ws.Cells.Item(sheetRow, jshUseFixedScheduleCol).Value) Then
                                                            If CBool(ws.Cells.Item(sheetRow, jshUseFixedScheduleCol).Value) Then param &= vbCrLf & "~|~~0~~|~" Else param &= vbCrLf & "~|~~1~~|~"
                                                        Else
                                                            param &= vbCrLf & "~|~~1~~|~"
                                                        End If
                                                        If jshCrsBrkRuleCol > -1 AndAlso Not IsNothing(ws.Cells.Item(sheetRow, jshCrsBrkRuleCol).Value) Then param = param & vbCrLf & "~|~~" & ws.Cells.Item(sheetRow, jshCrsBrkRuleCol).Value.ToString & "~~|~" Else param &= vbCrLf & "~|~~0~~|~"
                                                        param &= vbCrLf & "~|~~~~|~"
                                                        If jshSplitSizeCol > -1 AndAlso Not IsNothing(ws.Cells.Item(sheetRow, jshSplitSizeCol).Value) Then param = param & vbCrLf & "~|~~" & ws.Cells.Item(sheetRow, jshSplitSizeCol).Value.ToString & "~~|~" Else param &= vbCrLf & "~|~~0~~|~"
                                                        If jshSchedDrvCol > -1 AndAlso Not IsNothing(ws.Cells.Item(sheetRow, jshSchedDrvCol).Value) Then param = param & vbCrLf & "~|~~" & ws.Cells.Item(sheetRow, jshSchedDrvCol).Value.ToString & "~~|~" Else param &= vbCrLf & "~|~~L~~|~"
                                                        param &= vbCrLf & "~|~~~~|~"
                                                        param &= vbCrLf & "~|~~1~~|~" ' 1 = Initialize Class BuildOperation
                                                        If batchDefCol > -1 AndAlso Not IsNothing(ws.Cells.Item(sheetRow, batchDefCol).Value) Then param = param & vbCrLf & "~|~~" & ws.Cells.Item(sheetRow, batchDefCol).Value.ToString & "~~|~" Else param &= vbCrLf & "~|~~~~|~"

                                                        ' Single quotes in every value are doubled before
                                                        ' the markers are replaced.
                                                        param = param.Replace("'", "''")
                                                        param = param.Replace("""", """")
                                                        ' True, False and NULL are replaced everywhere in
                                                        ' the string, values included. Example: a cell
                                                        ' holding NULL becomes an empty parameter, and True
                                                        ' becomes 1.
                                                        param = Replace(Replace(param, "False", "0"), "True", "1")
                                                        param = Replace(param, "NULL", "")
                                                        param = param.Replace("&", "&amp;").Replace(">", "&gt;").Replace("<", "&lt;")

                                                        ' Markers become tags only after escaping, so the
                                                        ' tags' own < and > survive. Example: ~|~~A&B~~|~
                                                        ' ends as <Parameter ByRef="Y">A&amp;B</Parameter>.
                                                        param = param.Replace("~|~~", "<Parameter ByRef=""Y"">")
                                                        param = param.Replace("~~|~", "</Parameter>")
                                                        param = "<Parameters>" & param & vbCrLf & "</Parameters>"

                                                        Try
                                                            _webService.CallMethod(SessionToken, idoName, service, param)
                                                        Catch ex As Exception
                                                            DisplayOrLogErrorMessage(False, FileName, SLConfig, IDO, (sheetRow + 1).ToString & vbTab & ex.Message & vbTab & "Post operation create SLJobRoutes.PostSaveCurrOperSp with parameters" & param)
                                                            If SLJrtResourceGroupsDs.Tables(0).Rows.Count > 0 Then
                                                                For Each rgRow As DataRow In SLJrtResourceGroupsDs.Tables(0).Rows
                                                                    rgRow.Delete()
                                                                Next
                                                                _webService.SaveDataSet(SessionToken, SLJrtResourceGroupsDs, False, "", "", "")
                                                            End If
                                                        End Try
                                                    End If
                                                    Dim rIdx As Integer

                                                    ' Logs each record of the saved batch, numbered from
                                                    ' iCount + 1 and counting on across batches.
                                                    rIdx = tmpDs.Tables(0).Rows.Count - 1
                                                    For ir As Integer = 0 To rIdx
                                                        Dim strRow As String
                                                        Dim rIdx1 As Integer = iCount + 1

                                                        strRow = rIdx1.ToString & vbTab
                                                        rIdx1 = tmpDs.Tables(0).Columns.Count - 1
                                                        For iCol = 0 To rIdx1
                                                            strRow = strRow & tmpDs.Tables(0).Rows(ir).Item(iCol).ToString & vbTab
                                                        Next
                                                        WriteToStatLog(FileName, SLConfig, IDO, strRow & vbTab & Date.UtcNow.ToString)
                                                        iCount += 1
                                                    Next

                                                    ' Renews the session at every sheet index that is a
                                                    ' multiple of 2000, as in UPDATE.
                                                    If sheetRow Mod 2000 = 0 Then
                                                        SessionToken = _webService.CreateSessionToken(SLUserName, SLUserPW, SLConfig)
                                                        tmpDs = _webService.LoadDataSet(SessionToken, IDO, ColList, ws.Cells.Item(0, 0).Value.ToString & " = ''", "", "", 0)
                                                    End If
                                                    tmpDs.Tables(0).Clear()
                                                Catch ex As Exception
                                                    Dim row As String
                                                    Dim rIdx As Integer = sheetRow + 1
                                                    row = rIdx.ToString & vbTab
                                                    rIdx = tmpDs.Tables(0).Columns.Count - 1
                                                    For iCol = 0 To rIdx
                                                        row = row & idoDR.Item(iCol).ToString & vbTab
                                                    Next
                                                    DisplayOrLogErrorMessage(False, FileName, SLConfig, IDO, row & vbTab & ex.Message & vbTab & Date.UtcNow.ToString)
                                                    tmpDs.Tables(0).Clear()
                                                End Try

                                                ' The workbook is saved once, on the last row, which
                                                ' always triggers a batch save. Job values looked up
                                                ' and written into cells reach the file this way.
                                                If sheetRow = EndRow Then
                                                    Try
                                                        ef.Save(FileName)
                                                    Catch ex As Exception
                                                        DisplayOrLogErrorMessage(Not _IsCmd, FileName, SLConfig, IDO, "If the spreadsheet is open, close it then hit OK and the program will retry the save." & vbCrLf & vbCrLf & "The error is:" & ex.Message, MsgBoxStyle.OkOnly, "Excel file save retry option")
                                                        Try
                                                            ef.Save(FileName)
                                                        Catch ex1 As Exception
                                                            DisplayOrLogErrorMessage(Not _IsCmd, FileName, SLConfig, IDO, (sheetRow + 1).ToString & vbTab & "Could not save file as " & FileName & vbTab & ex1.Message & vbTab & "File will be saved as " & FileName & "_" & SLConfig & "_" & IDO & ".xlsx")
                                                            Try
                                                                ef.Save(FileName & "_" & SLConfig & "_" & IDO & ".xlsx")
                                                            Catch ex2 As Exception
                                                                DisplayOrLogErrorMessage(Not _IsCmd, FileName, SLConfig, IDO, (sheetRow + 1).ToString & vbTab & "Could not save file as " & FileName & "_" & SLConfig & "_" & IDO & ".xlsx" & vbTab & ex2.Message)
                                                            End Try
                                                        End Try
                                                    End Try
                                                End If
                                            End If
                                            SetOpenFileButtonText(SLConfig & " " & IDO & " " & ws.Name & " Inserting Record For Row " & (sheetRow + 1).ToString)
                                            IncrementalProgressBarPerformStep(0)
                                        Next
                                        UpdateIncrementalProgressBarToMaximum()
                                    End If
                            End Select
                        ' METHOD and INVOKEMETHOD call one IDO method or stored procedure per
                        ' sheet row. The row's cells are passed as parameters in column order, and
                        ' the returned values are written back to the same row, to the right of
                        ' the headers.
                        Case "METHOD", "INVOKEMETHOD" 'Like Insert but is executed on each row in the excel sheet
                            If goodToGoAsLicensed Then
                                WriteToStatLog(FileName, SLConfig, IDO, "*** Cannot run METHOD because this copy of ElnoTra is unlicensed.")
                            Else
                                Me.SetIncrementalProgressBarMinimum(0)
                                Me.SetIncrementalProgressBarMaximum(EndRow - StartRow)
                                SetIncrementalProgressBarStepSize(1)
                                UpdateIncrementalProgressBarToMinimum()

                                Dim method As String = ""
                                method = IDO
                                Dim servName As String = ""
                                Dim iLastName As Integer
                                Dim count As Integer
                                Dim propCount As Integer
                                Try
                                    ' The IDO setting names the target. "<IDO>.<Method>" splits at
                                    ' the first period, while a name containing "!" uses the
                                    ' service name "SP!" and drops its first three characters.
                                    ' Example: "SLItems.Recalc" gives SLItems and Recalc, and
                                    ' "SP!MyProc" gives SP! and MyProc. Without a period, Mid gets
                                    ' a negative length and throws, which ends this sheet with a
                                    ' message.
                                    If InStr(method, "!") > 0 Then
                                        servName = "SP!"
                                        method = Mid(method, 4)
                                    Else
                                        servName = Mid(method, 1, InStr(method, ".") - 1)
                                        method = Mid(method, InStr(method, ".") + 1)
                                    End If
                                Catch ex As Exception
                                    Dim errMsg As String = "The IDO method found was """ & method & """ and could not be parsed. " & vbCrLf & vbCrLf & "An <IDOName>.<Method> with a period "" . "" separator,  or SP!<SQLSPName> using exclimation/bang ""!"" as the separator is expected in the method name in the IDO column on the ConfigInfo tab.  Fix or uncheck the Active column in the ConfigInfo tab for this template." & vbCrLf & vbCrLf & "ALL PROCESSING STOPPED."
                                    DisplayOrLogErrorMessage(False, FileName, SLConfig, IDO, errMsg & vbTab & Date.UtcNow.ToString)
                                    ShowMsgBox(errMsg)
                                    Me.SetOpenFileButtonText("Error")
                                    GoTo EndOfProcessing
                                End Try

                                iLastName = 0
                                count = 0
                                propCount = EndRow - StartRow
                                For sheetRow As Integer = StartRow To EndRow
                                    count += 1
                                    SetOpenFileButtonText("Calling " & method & ": " & count.ToString & " of " & propCount.ToString)
                                    Dim params As String = "<Parameters>"
                                    ' Parameters come from every header column up to the first
                                    ' blank header, skipping null- and exclude-listed columns. A
                                    ' NULL or empty cell sends an empty parameter. iLastName ends
                                    ' as the last header's index.
                                    For iCol As Integer = 0 To 5000
                                        If IsNothing(ws.Cells.Item(0, iCol).Value) Then
                                            iLastName = iCol - 1
                                            Exit For
                                        Else
                                            Dim colName As String = ws.Cells.Item(0, iCol).Value.ToString
                                            If NullStr.ToLower.Contains(colName.ToLower) = False AndAlso ExcludeStr.ToLower.Contains(colName.ToLower) = False Then
                                                If (Not IsNothing(ws.Cells.Item(sheetRow, iCol).Value)) Then
                                                    ' Quotes that are already doubled are protected
                                                    ' first: "''" becomes "<~>", the remaining single
                                                    ' quotes are doubled, and "<~>" turns back into
                                                    ' "''". Example: O'Neil and O''Neil both end as
                                                    ' O''Neil. Then &, > and < become entities.
                                                    Dim value As String = ws.Cells.Item(sheetRow, iCol).Value.ToString.Replace("''", "<~>")
                                                    If value.Trim.ToUpper = "NULL" Then
                                                        params &= "<Parameter ByRef='Y'></Parameter>"
                                                    Else
                                                        value = value.Replace("'", "''")
                                                        value = value.Replace("<~>", "''")
                                                        value = value.Replace("&", "&amp;").Replace(">", "&gt;").Replace("<", "&lt;")
                                                        params = params & "<Parameter ByRef='Y'>" & value & "</Parameter>"
                                                    End If
                                                Else
                                                    params &= "<Parameter ByRef='Y'></Parameter>"
                                                End If
                                            End If
                                        End If
                                    Next
                                    params &= vbCrLf & "</Parameters>"

                                    ' True and False are replaced anywhere in the string, values
                                    ' included.
                                    params = Replace(Replace(params, "False", "0"), "True", "1")
                                    Try
                                        _webService.CallMethod(SessionToken, servName, method, params)
                                        params = Replace(params, "<Parameters><Parameter ByRef=""Y"">", "")
                                        params = Replace(params, "</Parameter></Parameters>", "")
                                        params = Replace(params, "<Parameter ByRef=""Y"">", "")
                                        params = Replace(params, "<Parameter ByRef=""Y"" />", "")
                                        ' Returned values are written starting four columns past
                                        ' the last header, leaving three columns empty. The header
                                        ' row stays blank there, so the next row's header scan
                                        ' stops at the same place. Example: headers in A to E put
                                        ' the first returned value in column I. The piece after
                                        ' the final "</Parameter>" is not written.
                                        Dim arr() As String = Split(params, "</Parameter>")
                                        For j As Integer = 0 To UBound(arr) - 1
                                            ws.Cells.Item(sheetRow, j + iLastName + 4).Value = arr(j).ToString.Replace("<Parameter ByRef=""Y"" />", "")
                                        Next

                                        ' The log line strips the single-quoted tags and turns
                                        ' each closing tag into a tab.
                                        Me.WriteToStatLog(FileName, SLConfig, IDO, (sheetRow + 1).ToString & vbTab & params.Replace("<Parameters>", "").Replace("</Parameters>", "").Replace("<Parameter>", "").Replace("<Parameter ByRef='Y'>", "").Replace("</Parameter>", vbTab) & vbTab & Date.UtcNow.ToString)

                                        ' The save runs only after the last row's call succeeds.
                                        If sheetRow = EndRow Then
                                            Try
                                                ef.Save(FileName)
                                            Catch ex As Exception
                                                DisplayOrLogErrorMessage(Not _IsCmd, FileName, SLConfig, IDO, "If the spreadsheet is open, close it then hit OK and the program will retry the save." & vbCrLf & vbCrLf & "The error is:" & ex.Message, MsgBoxStyle.OkOnly, "Excel file save retry option")
                                                Try
                                                    ef.Save(FileName)
                                                Catch ex1 As Exception
                                                    DisplayOrLogErrorMessage(Not _IsCmd, FileName, SLConfig, IDO, (sheetRow + 1).ToString & vbTab & "Could not save file as " & FileName & vbTab & ex1.Message & vbTab & "File will be saved as " & FileName & "_" & SLConfig & "_" & IDO & ".xlsx")
                                                    Try
                                                        ef.Save(FileName & "_" & SLConfig & "_" & IDO & ".xlsx")
                                                    Catch ex2 As Exception
                                                        DisplayOrLogErrorMessage(Not _IsCmd, FileName, SLConfig, IDO, (sheetRow + 1).ToString & vbTab & "Could not save file as " & FileName & "_" & SLConfig & "_" & IDO & ".xlsx" & vbTab & ex2.Message)
                                                    End Try
                                                End Try
                                            End Try
                                        End If
                                    Catch ex As Exception
                                        ' The error line lists the sent values separated by tabs,
                                        ' built by stripping the tags.
                                        Dim mssg As String
                                        mssg = params.Replace("<Parameters>", "").Replace("</Parameters>", "").Replace("<Parameter>", "").Replace("<Parameter ByRef='Y'>", "").Replace("</Parameter>", vbTab)
                                        Dim errs As String = ""
                                        If ex.Message.Contains("position") Then
                                            ' The same position hint as in the SLJobRoutes lookup,
                                            ' but here the position is used as given.
                                            Dim idx1 As Integer = CInt(ex.Message.Substring(ex.Message.IndexOf("position ") + 9).Replace(".", "").Trim)
                                            If idx1 >= 0 AndAlso idx1 <= mssg.Length Then errs = "Error characters start here ->" & mssg.Substring(idx1)
                                        End If
                                        DisplayOrLogErrorMessage(False, FileName, SLConfig, IDO, (sheetRow + 1).ToString & vbTab & mssg & vbTab & errs & vbTab & "IDO Returned error message:" & ex.Message & vbTab & Date.UtcNow.ToString)
                                    End Try
                                    IncrementalProgressBarPerformStep(0)
                                Next
                                UpdateIncrementalProgressBarToMaximum()
                            End If
                    End Select

                    'Write each sheet's run time to the log
EndOfProcessing:
                    ' Every processed sheet, including those ended early by a jump here, records
                    ' its elapsed time. The settings go to Licensing.ValidateAndLog again with the
                    ' time filled in, and any error from that second call is ignored.
                    Dim sheetFinishTime As Date = Date.UtcNow
                    Dim ts As TimeSpan = sheetFinishTime.Subtract(SheetStartTime)
                    SetOpenFileButtonText(SheetName & " Finish Time (UTC): " & sheetFinishTime.ToString("HH:mm:ss.fff"))
                    SetOpenFileButtonText(SheetName & " Total Processing Seconds: " & ts.TotalSeconds.ToString("0.000"))

                    ' The entry exists only if setup got as far as storing this sheet's settings.
                    If sheetProps.ContainsKey(SheetName) Then
                        sheetProps(SheetName).SheetProcessingSeconds = ts.TotalSeconds
                        Try
                            Licensing.ValidateAndLog(sheetProps(SheetName))
                        Catch
                        End Try
                    End If
                End If

                ' One overall step per settings row, whether the row was processed or skipped.
                OverallProgressBarPerformStep(0)
            Next

            ' Runs once after all settings rows, with the same file name and _IsCmd flag.
            ProcessSnapshots(FileName, _IsCmd)
            OverallProgressBarPerformStep(0)

SaveAndExit:
            ' Both a normal finish and the early jumps for load or ConfigInfo errors arrive here.
            ' Nothing is saved at this point.
            SetOpenFileButtonText("Done.")
        Catch ex As Exception
            ' Any exception not handled inside ends the whole run and shows its message.
            ShowMsgBox(ex.Message)
        End Try

        ' These resets sit after the Try, so the button label, full progress bars and click
        ' handler are restored however the run ended.
        SetOpenFileButtonText("Open Excel Data")
        UpdateIncrementalProgressBarToMaximum()
        UpdateOverallProgressBarToMaximum()

        AddHandler OpenFileButton.Click, AddressOf OpenFileButton_Click
    End Sub

End Class

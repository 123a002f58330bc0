' Builds the ribbon for an Excel add-in. On load it starts a background call to StringsDB.Load,
' sets the button tooltips, and starts a one-second timer that keeps the About button's tooltip in
' step with ElnoTraDescription. Each click handler reads the Excel window from the ribbon event's
' context. Most refuse to run while a cell is being edited. Those that change the workbook show a
' wait cursor and turn screen updating off, then restore both in Finally. Three handlers build
' worksheets: a ConfigInfo template, a currency-rate sheet and an ADU sheet. The last two are
' placed after ConfigInfo when it exists. Other handlers register the saved workbook with Windows
' Task Scheduler or start executables and PDFs found beside the add-in assembly.
Imports System.IO
Imports System.Reflection
Imports System.Threading
Imports System.Timers
Imports Microsoft.Win32.TaskScheduler
Imports Excel = Microsoft.Office.Interop.Excel

Partial Public Class DecisionRibbon
    ''' <summary>
    ''' Shared, so every instance of the ribbon sees one forms-and-fields window.
    ''' AvailableFormsFieldsButton_Click reuses it whenever it is not Nothing. Nothing in this class
    ''' sets it back to Nothing.
    ''' </summary>
    Public Shared CSIForms As ViewCsiFormsAndFields = Nothing

    ''' <summary>
    ''' Rebuilt from scratch on every read. This includes a fresh GetLicenseKey call, which is why
    ''' KeyCheckTimer_Elapsed reads it off the UI thread. Paragraphs are separated by pairs of CrLf.
    ''' </summary>
    Public Shared ReadOnly Property ElnoTraDescription() As String
        Get
            ' Starts empty so the license paragraph can be prepended conditionally before the
            ' fixed text is appended.
            Dim description As String = ""

            ' In Visual Basic, Nothing compares equal to "". A missing key therefore skips the
            ' license paragraph rather than reaching Trim on a null string.
            Dim license As String = RegistryHelper.GetLicenseKey()
            ' Only a non-blank key adds the "License Key:" line, trimmed and followed by a blank
            ' line. Otherwise the description starts directly with the product text.
            If license <> "" Then description = "License Key: " + license.Trim() + ControlChars.CrLf + ControlChars.CrLf

            description += "A member of the GALTAVEX Excelerator Data Toolset. "
            description += "Provides a data migration engine to retrieve and update Infor CloudSuite Industrial (CSI/Syteline) data via Microsoft Excel."
            description += ControlChars.CrLf + ControlChars.CrLf
            description += "This add-in works with Excel versions 2010 and later."
            description += ControlChars.CrLf + ControlChars.CrLf
            description += "Icons: http://icons8.com (CC)"
            description += ControlChars.CrLf + ControlChars.CrLf
            description += "Please direct all support requests to: " + "productsupport@softwarevendor.example" + "."

            Return description
        End Get
    End Property

    ''' <summary>
    ''' Load-time setup. The string load and the About tooltip work are moved off the ribbon's load
    ''' path. The remaining tooltips are set directly because the UI thread owns the controls here.
    ''' </summary>
    Private Sub DecisionRibbon_Load(ByVal sender As System.Object, ByVal e As Microsoft.Office.Tools.Ribbon.RibbonUIEventArgs) Handles MyBase.Load
        ' StringsDB.Load runs on a thread-pool thread, so the ribbon finishes loading without
        ' waiting for it. CurrencyRatesButton_Click later reads StringsDB.Forms and
        ' StringsDB.Fields, so it depends on whatever this call has populated by then.
        Call ThreadPool.QueueUserWorkItem(New WaitCallback(AddressOf LoadCsiStrings))

        'Timer is slow due to Registry lookup
        _uiContext = If(SynchronizationContext.Current, New System.Windows.Forms.WindowsFormsSynchronizationContext())
        ' 1000 ms interval. A System.Timers.Timer raises Elapsed on a pool thread and, with
        ' AutoReset left at its default, repeats every second rather than firing once.
        _keyCheckTimer = New System.Timers.Timer(1000)
        ' Wired with AddHandler because the Elapsed handler has no Handles clause. Without this
        ' line the WithEvents field would never call KeyCheckTimer_Elapsed.
        AddHandler _keyCheckTimer.Elapsed, AddressOf KeyCheckTimer_Elapsed
        ' Enabling starts the countdown. The first tooltip refresh happens about one second after
        ' load, not immediately.
        _keyCheckTimer.Enabled = True

        ' SuperTip text is shown in the ribbon's hover tooltip. AboutButton is missing from this
        ' list because the timer sets its text.
        CurrencyRatesButton.SuperTip = "Download current exchange rate information so that it can be subsequently saved into the Currency Rates form in CSI."
        CalculateAduButton.SuperTip = "Calculate the average daily usage for purchased materials that have some historical usage (material transactions) within the last 13 weeks or forecasted demand within the next 4 weeks (MRP or APS)."
        ScheduleExceleratorButton.SuperTip = "Schedule Excelerator to process this DataLoad workbook at regular intervals via the Windows Scheduled Tasks Manager."
        AvailableFormsFieldsButton.SuperTip = "View a list of available CSI Forms and Form Fields to help with designing queries."
        CreateConfigInfoButton.SuperTip = "Create a new ConfigInfo configuration worksheet if one does not exist in this workbook."
        IDOQueryButton.SuperTip = "The IDOQuery Utility reproduces and enhances the functionality found in the Infor .NET IDO Web Service Test Utility."
        RunSimulationButton.SuperTip = "The SyteLEAN Simulator Utility produces an inventory supply analysis on the inventory and supply chain status of your most active purchased items."
        SimulatorDocsButton.SuperTip = "Displays help docs for " + "the SyteLEAN Simulator Utility" + "."
        RunImporterButton.SuperTip = "The Inventory Importer Utility uses miscellaneous receipts to load inventory data into Infor Cloud Suite Industrial."
        ImporterDocsButton.SuperTip = "Displays help docs for " + "the Inventory Importer Utility" + "."
        OutlookViewCopyButton.SuperTip = "Copy MS Outlook folder views from one folder to another or from one profile to another."
        ElnoTraDocsButton.SuperTip = "Displays help docs for " + "ElnoTra" + "."
    End Sub

    ''' <summary>
    ''' Signature matches WaitCallback so it can be queued on the thread pool. The state argument is
    ''' unused because the queue call passes none.
    ''' </summary>
    Private Sub LoadCsiStrings(state As Object)
        StringsDB.Load()
    End Sub

    ''' <summary>
    ''' Kept for the life of the ribbon so the timer is not collected while it is still refreshing
    ''' the tooltip.
    ''' </summary>
    Private WithEvents _keyCheckTimer As System.Timers.Timer = Nothing
    ''' <summary>
    ''' Captured in DecisionRibbon_Load on the UI thread. When no context is current there, a
    ''' WindowsFormsSynchronizationContext is created so Post still has somewhere to marshal to.
    ''' </summary>
    Private _uiContext As SynchronizationContext = Nothing
    ''' <summary>
    ''' Runs on a pool thread once per second. The registry-backed description is computed here, off
    ''' the UI thread, and only the assignment to the ribbon control is posted back.
    ''' </summary>
    Private Sub KeyCheckTimer_Elapsed(sender As Object, e As ElapsedEventArgs)
        ' Evaluated before Post so the slow property read happens on the timer thread. The lambda
        ' then only carries the finished string.
        Dim description As String = ElnoTraDescription
        ' Post queues the assignment asynchronously on the captured UI context. The timer thread
        ' does not wait, and ribbon controls are touched only on the thread that owns them.
        _uiContext.Post(Sub(state) AboutButton.SuperTip = description, Nothing)
    End Sub

    ''' <summary>
    ''' Opens the AboutMe form modally. Excel's ribbon stays blocked until the user closes it.
    ''' </summary>
    Private Sub AboutButton_Click(ByVal sender As System.Object, ByVal e As Microsoft.Office.Tools.Ribbon.RibbonControlEventArgs) Handles AboutButton.Click
        Dim aboutBox As New AboutMe
        aboutBox.ShowDialog()
    End Sub

    ''' <summary>
    ''' Registers a daily Windows Task Scheduler job that runs ElnoTra.exe against the active
    ''' workbook's saved file. The task definition is opened in the library's editor before it is
    ''' saved. Any exception, including one thrown by the task service, ends in an error message
    ''' box.
    ''' </summary>
    Private Sub ScheduleExceleratorButton_Click(sender As Object, e As Microsoft.Office.Tools.Ribbon.RibbonControlEventArgs) Handles ScheduleExceleratorButton.Click
        ' Common.IsEditMode guards against acting while Excel is in cell-edit mode. The handler
        ' returns before touching the workbook.
        If Common.IsEditMode() Then
            Dim msg As String = "End the current cell edit operation then try again."
            MessageBox.Show(msg, "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return
        End If

        Try
            ' The ribbon event's Context is the Excel window the button was clicked in. The
            ' workbook path is read through its Application.ActiveWorkbook.
            Dim activeWindow As Excel.Window = CType(e.Control.Context, Excel.Window)

            ' An unsaved workbook has a FullName with no real file behind it, so File.Exists is
            ' false. The scheduled task needs a path it can open later.
            If Not System.IO.File.Exists(activeWindow.Application.ActiveWorkbook.FullName) Then
                Dim msg As String = "Please save current Excel file then try again."
                MessageBox.Show(msg, "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
                Return
            End If

            ' The TaskService is disposed by the Using block. Every task, definition and dialog
            ' below is created through it.
            Using ts As New TaskService("", Nothing, Nothing, Nothing, False)
                ' AllTasks enumerates tasks across the scheduler's folders. The LINQ query is
                ' deferred and only runs when Count is taken on the next line.
                Dim founds = From t As Microsoft.Win32.TaskScheduler.Task In ts.AllTasks
                    Where t.Path.Contains("Excelerator Daily Process")
                    Select t

                Dim taskCount As Integer = founds.Count
                ' Numbering skips 1. With no matching task the name stays "Excelerator Daily
                ' Process". With one match taskCount becomes 2, giving "Excelerator Daily Process 2".
                ' With two matches it becomes "Excelerator Daily Process 3". The match is a
                ' substring test on the task path, so any task whose path contains the base name
                ' is counted.
                If taskCount > 0 Then taskCount += 1

                ' Base name for the task. The numbered suffix from the counting step above is
                ' appended only when taskCount is greater than zero.
                Dim taskName As String = "Excelerator Daily Process"

                If taskCount > 0 Then taskName += " " & taskCount.ToString

                Dim myId As String = System.Environment.UserDomainName & "\" & System.Environment.UserName

                ' A fresh definition from this service. It is only registered if the user confirms
                ' it in the TaskEditDialog below.
                Using td As TaskDefinition = ts.NewTask()
                    ' The Password logon type makes Task Scheduler store the account's password
                    ' with the task, so it can run whether or not the user is logged on.
                    td.Principal.LogonType = TaskLogonType.Password
                    td.RegistrationInfo.Description = "Schedule the Excelerator to automatically process this workbook once daily via Windows Task Scheduler."

                    ' The settings enable the task, let it start on battery power and without the
                    ' machine being idle, and allow it to be started manually from the Task
                    ' Scheduler UI.
                    td.Settings.Enabled = True
                    td.Settings.DisallowStartIfOnBatteries = False
                    td.Settings.RunOnlyIfIdle = False
                    td.Settings.AllowDemandStart = True
                    ' TimeSpan.Zero means no execution time limit, so a long workbook run is never
                    ' stopped for running too long.
                    td.Settings.ExecutionTimeLimit = TimeSpan.Zero
                    ' With hard terminate disallowed, Task Scheduler cannot forcibly kill the
                    ' process; it is left to finish on its own.
                    td.Settings.AllowHardTerminate = False

                    Using action As New ExecAction()
                        ' The executable path is fixed under the user's Documents folder: ElnoTra,
                        ' then a hard-coded version folder, then ElnoTra.exe. The task fails at
                        ' run time if that folder is absent, because nothing here checks for it.
                        action.Path = Environment.GetFolderPath(Environment.SpecialFolder.Personal) & "\" & "ElnoTra" & "\" & "3.0.2.20207" & "\" & "ElnoTra.exe"

                        ' The workbook path is wrapped in Chr(34) quotes so a path with spaces
                        ' stays one argument. Example: /file:"C:\Data Files\Book.xlsx".
                        action.Arguments = "/file:" & Chr(34) & activeWindow.Application.ActiveWorkbook.FullName & Chr(34)

                        ' The working directory is the same version folder as the executable, so
                        ' relative paths in the process resolve there.
                        action.WorkingDirectory = Environment.GetFolderPath(Environment.SpecialFolder.Personal) & "\" & "ElnoTra" & "\" & "3.0.2.20207"

                        td.Actions.Add(action)

                        Using trigger As New DailyTrigger()
                            ' DaysInterval 1 repeats every day. The time of day comes from
                            ' StartBoundary.
                            trigger.DaysInterval = 1
                            trigger.Enabled = True
                            ' The first run is five minutes after the click, and later runs keep
                            ' that time of day. A click at 14:00 schedules 14:05 today and 14:05
                            ' every following day.
                            trigger.StartBoundary = DateTime.Now.AddMinutes(5)

                            td.Triggers.Add(trigger)

                            ' The prefilled definition is shown in the editor so the user can
                            ' adjust it before it is saved. taskName and the root folder path are
                            ' passed for the task's name and folder. Only an OK result shows the
                            ' confirmation.
                            Using tm As New TaskEditDialog(ts, td, True, True, taskName, ts.RootFolder.Path)
                                ' Only an OK result counts as success. Cancel or close shows
                                ' nothing, and the definition is discarded with the Using blocks.
                                Dim result = tm.ShowDialog()
                                If result = System.Windows.Forms.DialogResult.OK Then
                                    MessageBox.Show("Task Scheduled!" + ControlChars.CrLf + ControlChars.CrLf + "NOTE: Excelerator cannot run when this workbook is open!", "Success", MessageBoxButtons.OK, MessageBoxIcon.Information)
                                End If
                            End Using
                        End Using
                    End Using
                End Using
            End Using
        Catch ex As Exception
            ' Failures anywhere in the scheduling path end here, including COM errors reading the
            ' workbook and task-service errors. Only the exception message is shown.
            MessageBox.Show(ex.Message, "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    ''' <summary>
    ''' Shows one forms-and-fields window. If one already exists it is raised and focused and no
    ''' second window is built.
    ''' </summary>
    Private Sub AvailableFormsFieldsButton_Click(sender As Object, e As Microsoft.Office.Tools.Ribbon.RibbonControlEventArgs) Handles AvailableFormsFieldsButton.Click
        ' The reuse check comes before the edit-mode check, so an open window can be brought
        ' forward even while a cell is being edited.
        If (CSIForms IsNot Nothing) Then
            CSIForms.BringToFront()
            CSIForms.Focus()
            Return
        End If

        ' New windows are only built outside cell-edit mode, with the same message as the other
        ' handlers.
        If Common.IsEditMode() Then
            Dim msg As String = "End the current cell edit operation then try again."
            MessageBox.Show(msg, "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return
        End If

        Dim activeWindow As Excel.Window = CType(e.Control.Context, Excel.Window)

        Try
            ' The wait cursor and frozen screen cover the construction of ViewCsiFormsAndFields.
            ' The Finally block always restores both, even if construction throws.
            activeWindow.Application.Cursor = Excel.XlMousePointer.xlWait
            activeWindow.Application.ScreenUpdating = False

            ' Stored in the shared field before Show, so the next click finds it and takes the
            ' reuse path.
            CSIForms = New ViewCsiFormsAndFields()

            CSIForms.Show()
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
        Finally
            ' Runs on both success and failure. Without it a failed construction would leave Excel
            ' with a wait cursor and screen updating off.
            activeWindow.Application.Cursor = Excel.XlMousePointer.xlDefault
            activeWindow.Application.ScreenUpdating = True
        End Try
    End Sub

    ''' <summary>
    ''' Builds a ConfigInfo template sheet. Row 1 holds the title, rows 2 and 3 hold notes, row 4
    ''' holds the three section banners and row 5 holds 33 column headers. Rows 6 to 10 are shaded
    ''' input rows. Column C gets an action dropdown, and several headers get explanatory cell
    ''' notes. Nothing is built if the workbook already has a sheet named ConfigInfo.
    ''' </summary>
    Private Sub CreateConfigInfoButton_Click(sender As Object, e As Microsoft.Office.Tools.Ribbon.RibbonControlEventArgs) Handles CreateConfigInfoButton.Click
        If Common.IsEditMode() Then
            Dim msg As String = "End the current cell edit operation then try again."
            MessageBox.Show(msg, "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return
        End If

        Dim activeWindow As Excel.Window = CType(e.Control.Context, Excel.Window)

        Try
            activeWindow.Application.Cursor = Excel.XlMousePointer.xlWait
            activeWindow.Application.ScreenUpdating = False

            Dim configWorksheet As Excel.Worksheet = Nothing

            ' Indexing Worksheets by a name that does not exist throws. The empty Catch turns that
            ' into configWorksheet staying Nothing, which means "not found".
            Try
                configWorksheet = CType(activeWindow.Application.ActiveWorkbook.Worksheets("ConfigInfo"), Excel.Worksheet)
            Catch
            End Try

            ' An existing sheet is reported by throwing, which routes to the outer Catch's message
            ' box. The existing sheet is left untouched.
            If configWorksheet IsNot Nothing Then
                Throw New Exception("ConfigInfo worksheet already exists.")
            Else
                ' Worksheets.Add with no arguments inserts the new sheet before the active sheet.
                ' It is renamed and activated at once so the formatting below targets it.
                configWorksheet = CType(activeWindow.Application.ActiveWorkbook.Worksheets.Add(), Excel.Worksheet)
                configWorksheet.Name = "ConfigInfo"
                configWorksheet.Activate()

                ' These three fills shade the basic, advanced and snapshot sections, in that
                ' order. The two legend fills then tint the grouped snapshot columns.
                Dim primaryFill As System.Drawing.Color = System.Drawing.Color.FromArgb(221, 217, 196)
                Dim secondaryFill As System.Drawing.Color = System.Drawing.Color.FromArgb(235, 241, 222)
                Dim tertiaryFill As System.Drawing.Color = System.Drawing.Color.FromArgb(228, 223, 236)

                Dim legend1Fill As System.Drawing.Color = System.Drawing.Color.FromArgb(220, 230, 241)
                Dim legend2Fill As System.Drawing.Color = System.Drawing.Color.FromArgb(197, 217, 241)
                ' Cells(1,1) to Cells(1,11) is A1:K1, the same width as the basic section. The
                ' title, two note rows and basic banner all span these eleven columns.
                Dim heading As Excel.Range = configWorksheet.Range(configWorksheet.Cells(1, 1), configWorksheet.Cells(1, 11))
                heading.Merge()
                heading.Cells.HorizontalAlignment = Excel.XlHAlign.xlHAlignLeft
                heading.Cells.Font.Bold = True
                heading.Cells.Font.Size = 18
                heading.Value = "ElnoTra"

                Dim subheading As Excel.Range = configWorksheet.Range(configWorksheet.Cells(2, 1), configWorksheet.Cells(2, 11))
                subheading.Merge()
                subheading.Cells.HorizontalAlignment = Excel.XlHAlign.xlHAlignLeft
                subheading.Value = "This spreadsheet should be used with the ElnoTra. It may be run in the background as:  DecisionExclerator.exe /file:<spreadsheetname>"

                Dim subheading2 As Excel.Range = configWorksheet.Range(configWorksheet.Cells(3, 1), configWorksheet.Cells(3, 11))
                subheading2.Merge()
                subheading2.Cells.HorizontalAlignment = Excel.XlHAlign.xlHAlignLeft
                subheading2.Value = "You may add rows before the table.  Optional columns can be removed when not in use."

                Dim basic As Excel.Range = configWorksheet.Range(configWorksheet.Cells(4, 1), configWorksheet.Cells(4, 11))
                basic.Merge()
                basic.Cells.HorizontalAlignment = Excel.XlHAlign.xlHAlignCenter
                basic.Cells.Font.Bold = True
                basic.Cells.Font.Size = 16
                basic.Value = "Basic Property Set (Required)"

                ' The advanced banner spans columns 12 to 24 (L to X), matching the advanced
                ' header names written in row 5.
                Dim advanced As Excel.Range = configWorksheet.Range(configWorksheet.Cells(4, 12), configWorksheet.Cells(4, 24))
                advanced.Merge()
                advanced.Cells.HorizontalAlignment = Excel.XlHAlign.xlHAlignCenter
                advanced.Cells.Font.Bold = True
                advanced.Cells.Font.Size = 16
                advanced.Value = "Advanced Property Set (Optional)"

                ' The snapshot banner spans columns 25 to 33 (Y to AG), matching the nine Snapshot
                ' headers in row 5.
                Dim snapshot As Excel.Range = configWorksheet.Range(configWorksheet.Cells(4, 25), configWorksheet.Cells(4, 33))
                snapshot.Merge()
                snapshot.Cells.HorizontalAlignment = Excel.XlHAlign.xlHAlignCenter
                snapshot.Cells.Font.Bold = True
                snapshot.Cells.Font.Size = 16
                snapshot.Value = "Snapshot Property Set (Optional)"

                ' Rows 4 to 10 of each section get their fill and continuous borders. The shaded
                ' block gives a banner row, a header row and five input rows.
                Dim range_row4_row10 As Excel.Range = configWorksheet.Range(configWorksheet.Cells(4, 1), configWorksheet.Cells(10, 11))
                range_row4_row10.Cells.Interior.Color = primaryFill
                range_row4_row10.Cells.Borders.LineStyle = Excel.XlLineStyle.xlContinuous

                Dim range_row4_row10_AdvancedProperties As Excel.Range = configWorksheet.Range(configWorksheet.Cells(4, 12), configWorksheet.Cells(10, 24))
                range_row4_row10_AdvancedProperties.Cells.Interior.Color = secondaryFill
                range_row4_row10_AdvancedProperties.Cells.Borders.LineStyle = Excel.XlLineStyle.xlContinuous

                Dim range_row4_row10_SnapshotProperties As Excel.Range = configWorksheet.Range(configWorksheet.Cells(4, 25), configWorksheet.Cells(10, 33))
                range_row4_row10_SnapshotProperties.Cells.Interior.Color = tertiaryFill
                range_row4_row10_SnapshotProperties.Cells.Borders.LineStyle = Excel.XlLineStyle.xlContinuous

                ' This overrides the snapshot fill for rows 5 to 10 of columns 26 to 28, the
                ' SharePoint directory, username and password group. Column 25 keeps the tertiary
                ' fill.
                Dim range_row5_row10_col26_col28 As Excel.Range = configWorksheet.Range(configWorksheet.Cells(5, 26), configWorksheet.Cells(10, 28))
                range_row5_row10_col26_col28.Cells.Interior.Color = legend1Fill
                range_row5_row10_col26_col28.Cells.Borders.LineStyle = Excel.XlLineStyle.xlContinuous

                ' Columns 29 to 33, the five Exchange columns, get the second legend fill, so the
                ' two credential groups read as separate blocks.
                Dim range_row5_row10_col29_col33 As Excel.Range = configWorksheet.Range(configWorksheet.Cells(5, 29), configWorksheet.Cells(10, 33))
                range_row5_row10_col29_col33.Cells.Interior.Color = legend2Fill
                range_row5_row10_col29_col33.Cells.Borders.LineStyle = Excel.XlLineStyle.xlContinuous

                ' Row 5 header texts, one per column from A to AG. The notes and widths below
                ' address these columns by the same numbers, so reordering a header means
                ' renumbering those too.
                configWorksheet.Cells(5, 1).Value2 = "Active"
                configWorksheet.Cells(5, 2).Value2 = "Sheet Name"
                configWorksheet.Cells(5, 3).Value2 = "Action Dropdown"
                configWorksheet.Cells(5, 4).Value2 = "IDO"
                configWorksheet.Cells(5, 5).Value2 = "Service URL"
                configWorksheet.Cells(5, 6).Value2 = "Config"
                configWorksheet.Cells(5, 7).Value2 = "User"
                configWorksheet.Cells(5, 8).Value2 = "Password"
                configWorksheet.Cells(5, 9).Value2 = "RecordCap"
                configWorksheet.Cells(5, 10).Value2 = "StartRow"
                configWorksheet.Cells(5, 11).Value2 = "EndRow"
                configWorksheet.Cells(5, 12).Value2 = "Filter"
                configWorksheet.Cells(5, 13).Value2 = "LastModifiedTime"
                configWorksheet.Cells(5, 14).Value2 = "NoValidate"
                configWorksheet.Cells(5, 15).Value2 = "Append"
                configWorksheet.Cells(5, 16).Value2 = "Calculate Formulas"
                configWorksheet.Cells(5, 17).Value2 = "Values Only"
                configWorksheet.Cells(5, 18).Value2 = "Hide Sheet"
                configWorksheet.Cells(5, 19).Value2 = "Secondary Table Props"
                configWorksheet.Cells(5, 20).Value2 = "Derived Props"
                configWorksheet.Cells(5, 21).Value2 = "Key Props"
                configWorksheet.Cells(5, 22).Value2 = "NULL Props"
                configWorksheet.Cells(5, 23).Value2 = "Exclude Props"
                configWorksheet.Cells(5, 24).Value2 = "Select As String"
                configWorksheet.Cells(5, 25).Value2 = "Snapshot Local Directory"
                configWorksheet.Cells(5, 26).Value2 = "Snapshot SharePoint Directory"
                configWorksheet.Cells(5, 27).Value2 = "Snapshot SharePoint Username"
                configWorksheet.Cells(5, 28).Value2 = "Snapshot SharePoint Password"
                configWorksheet.Cells(5, 29).Value2 = "Snapshot Exchange Folder"
                configWorksheet.Cells(5, 30).Value2 = "Snapshot Exchange Username"
                configWorksheet.Cells(5, 31).Value2 = "Snapshot Exchange ClientId"
                configWorksheet.Cells(5, 32).Value2 = "Snapshot Exchange TenantId"
                configWorksheet.Cells(5, 33).Value2 = "Snapshot Exchange Secret"

                ' A5:AG5 is exactly the 33 header cells. Formatting is applied once to the whole
                ' row after the texts are written.
                Dim range_row5 As Excel.Range = configWorksheet.Range(configWorksheet.Cells(5, 1), configWorksheet.Cells(5, 33))
                range_row5.Cells.HorizontalAlignment = Excel.XlHAlign.xlHAlignLeft
                ' xlUpward rotates the header text vertically, so long names fit the narrow
                ' width-8 columns.
                range_row5.Cells.Orientation = Excel.XlOrientation.xlUpward
                range_row5.Cells.Font.Bold = True
                range_row5.Cells.Font.Size = 12

                'SET THE WIDTHS OF THE COLUMNS
                configWorksheet.Cells(5, 1).ColumnWidth = 8
                ' Setting ColumnWidth through a single cell resizes its whole column. Widths 8,
                ' 12, 17 and 35 are used for flags, short names, medium values and long text or
                ' paths.
                configWorksheet.Cells(5, 2).ColumnWidth = 12
                configWorksheet.Cells(5, 3).ColumnWidth = 17
                configWorksheet.Cells(5, 4).ColumnWidth = 12
                configWorksheet.Cells(5, 5).ColumnWidth = 35
                configWorksheet.Cells(5, 6).ColumnWidth = 17
                configWorksheet.Cells(5, 7).ColumnWidth = 17
                configWorksheet.Cells(5, 8).ColumnWidth = 8
                configWorksheet.Cells(5, 9).ColumnWidth = 8
                configWorksheet.Cells(5, 10).ColumnWidth = 8
                configWorksheet.Cells(5, 11).ColumnWidth = 8
                configWorksheet.Cells(5, 12).ColumnWidth = 35
                configWorksheet.Cells(5, 13).ColumnWidth = 17
                configWorksheet.Cells(5, 14).ColumnWidth = 8
                configWorksheet.Cells(5, 15).ColumnWidth = 8
                configWorksheet.Cells(5, 16).ColumnWidth = 8
                configWorksheet.Cells(5, 17).ColumnWidth = 8
                configWorksheet.Cells(5, 18).ColumnWidth = 8
                configWorksheet.Cells(5, 19).ColumnWidth = 8
                configWorksheet.Cells(5, 20).ColumnWidth = 8
                configWorksheet.Cells(5, 21).ColumnWidth = 35
                configWorksheet.Cells(5, 22).ColumnWidth = 35
                configWorksheet.Cells(5, 23).ColumnWidth = 35
                configWorksheet.Cells(5, 24).ColumnWidth = 8
                configWorksheet.Cells(5, 25).ColumnWidth = 35
                configWorksheet.Cells(5, 26).ColumnWidth = 35
                configWorksheet.Cells(5, 27).ColumnWidth = 17
                configWorksheet.Cells(5, 28).ColumnWidth = 17
                configWorksheet.Cells(5, 29).ColumnWidth = 35
                configWorksheet.Cells(5, 30).ColumnWidth = 35
                configWorksheet.Cells(5, 31).ColumnWidth = 35
                configWorksheet.Cells(5, 32).ColumnWidth = 35
                configWorksheet.Cells(5, 33).ColumnWidth = 35

                ' Adds a list validation to column C from row 4 to row 14. The six actions are
                ' given as one comma-separated string, which Excel shows as a dropdown and
                ' enforces on entry.
                configWorksheet.Range(configWorksheet.Cells(4, 3), configWorksheet.Cells(14, 3)).Validation.Add(Excel.XlDVType.xlValidateList, Type.Missing, Type.Missing, "INSERT,UPDATE,INSERTUPDATE,METHOD,SELECT,FILTERSELECT")

                ' AddComment attaches a cell note. Each note below first unbolds all its text,
                ' then bolds Characters(1, n), where n is the length of the title line. Here
                ' "Active" has 6 characters.
                With configWorksheet.Cells(5, 1).AddComment(Text:="Active" & vbCrLf & vbCrLf & "X = True" & vbCrLf & vbCrLf & "Sheets will be processed in top-to-bottom order.")
                    .Shape.TextFrame.Characters.Font.Bold = False
                    ' The bold span must match the title length. If a note's first line is
                    ' renamed, its count must change too, or the bold will cut short or run into
                    ' the body.
                    .Shape.TextFrame.Characters(1, 6).Font.Bold = True
                    .Shape.Width = 300
                    .Shape.Height = 300
                End With

                ' "Action Dropdown" is 15 characters. The note repeats the same six actions that
                ' the validation list above allows.
                With configWorksheet.Cells(5, 3).AddComment(Text:="Action Dropdown" & vbCrLf & vbCrLf & "INSERT" & vbCrLf & "UPDATE" & vbCrLf & "INSERTUPDATE" & vbCrLf & "METHOD" & vbCrLf & "SELECT" & vbCrLf & "FILTERSELECT")
                    .Shape.TextFrame.Characters.Font.Bold = False
                    .Shape.TextFrame.Characters(1, 15).Font.Bold = True
                    .Shape.Width = 300
                    .Shape.Height = 300
                End With

                ' The note for column I (RecordCap) is bolded for 9 characters. Every note is
                ' sized to a 300 by 300 shape whatever its text length, so longer texts such as
                ' this one may need scrolling.
                With configWorksheet.Cells(5, 9).AddComment(Text:="RecordCap" & vbCrLf & vbCrLf & "FILTERSELECT: Zero (0) will download ALL data that satisfies the Filter. A positive number will limit the download to a maximum of that many records. In both cases EndRow is then updated to the last row downloaded." & vbCrLf & vbCrLf & "SELECT: This value is ignored." & vbCrLf & vbCrLf & "INSERT/UPDATE/INSERTUPDATE: A rollback caused by an error will affect this number of records. A normal recomendation would be 100 to 500. However, set to one (1) if it is likely that data conflicts will cause an error." & vbCrLf & vbCrLf & "INSERT/SLJobRoutes: This value is ignored because there are methods that must be called during the INSERT at the addition of each record.")
                    .Shape.TextFrame.Characters.Font.Bold = False
                    .Shape.TextFrame.Characters(1, 9).Font.Bold = True
                    .Shape.Width = 300
                    .Shape.Height = 300
                End With

                With configWorksheet.Cells(5, 10).AddComment(Text:="StartRow" & vbCrLf & vbCrLf & "This is the first row of data to be considered or used.")
                    .Shape.TextFrame.Characters.Font.Bold = False
                    .Shape.TextFrame.Characters(1, 8).Font.Bold = True
                    .Shape.Width = 300
                    .Shape.Height = 300
                End With

                With configWorksheet.Cells(5, 11).AddComment(Text:="EndRow" & vbCrLf & vbCrLf & "SELECT/UPDATE/INSERT: This is the last row to be considered." & vbCrLf & vbCrLf & "FILTERSELECT: This value is ignored. After the query runs, it will be updated to reflect how many records were returned." & vbCrLf & vbCrLf & "A number is always required. Default: 0")
                    .Shape.TextFrame.Characters.Font.Bold = False
                    .Shape.TextFrame.Characters(1, 6).Font.Bold = True
                    .Shape.Width = 300
                    .Shape.Height = 300
                End With

                With configWorksheet.Cells(5, 13).AddComment(Text:="LastModifiedTime" & vbCrLf & vbCrLf & "FILTERSELECT: When this column is present, it will be updated to show the most recent modified date (RecordDate, etc.) from the returned data for the purpose of finding net-change.")
                    .Shape.TextFrame.Characters.Font.Bold = False
                    .Shape.TextFrame.Characters(1, 16).Font.Bold = True
                    .Shape.Width = 300
                    .Shape.Height = 300
                End With

                With configWorksheet.Cells(5, 14).AddComment(Text:="NoValidate" & vbCrLf & vbCrLf & "BLANK: If the data tab is blank, default column headers will be generated. Existing column headers will be validated (applies only to Mongoose queries)." & vbCrLf & vbCrLf & "X: Do not validate column headers. A blank data tab will cause an error. Property names must be valid." & vbCrLf & vbCrLf & "Proterty names must match the IDO Property capitalization.  itmItem <> ItemItem." & vbCrLf & vbCrLf & "UET table aliases also must match i.e. itmUf_ or itmUF_ only one could be valid and it depends on the actual UET name.")
                    .Shape.TextFrame.Characters.Font.Bold = False
                    .Shape.TextFrame.Characters(1, 10).Font.Bold = True
                    .Shape.Width = 300
                    .Shape.Height = 300
                End With

                With configWorksheet.Cells(5, 15).AddComment(Text:="Append" & vbCrLf & vbCrLf & "For FILTERSELECT only." & vbCrLf & vbCrLf & "This will find the first empty row after the StartRow and ADD to it. The rows before StartRow are not considered.")
                    .Shape.TextFrame.Characters.Font.Bold = False
                    .Shape.TextFrame.Characters(1, 6).Font.Bold = True
                    .Shape.Width = 300
                    .Shape.Height = 300
                End With

                With configWorksheet.Cells(5, 16).AddComment(Text:="Calculate Formulas" & vbCrLf & vbCrLf & "X = True" & vbCrLf & vbCrLf & "Forces all cell formulas to recalculate after all queries have run (recalculate without first opening the workbook).")
                    .Shape.TextFrame.Characters.Font.Bold = False
                    .Shape.TextFrame.Characters(1, 18).Font.Bold = True
                    .Shape.Width = 300
                    .Shape.Height = 300
                End With

                With configWorksheet.Cells(5, 17).AddComment(Text:="Values Only" & vbCrLf & vbCrLf & "Replace cell formulas with their calculated values")
                    .Shape.TextFrame.Characters.Font.Bold = False
                    .Shape.TextFrame.Characters(1, 11).Font.Bold = True
                    .Shape.Width = 300
                    .Shape.Height = 300
                End With

                With configWorksheet.Cells(5, 18).AddComment(Text:="Hide Sheet" & vbCrLf & vbCrLf & "Hide the tab identified by Sheet Name after running the query.")
                    .Shape.TextFrame.Characters.Font.Bold = False
                    .Shape.TextFrame.Characters(1, 10).Font.Bold = True
                    .Shape.Width = 300
                    .Shape.Height = 300
                End With

                With configWorksheet.Cells(5, 19).AddComment(Text:="Secondary Table Props" & vbCrLf & vbCrLf & "For initial FILTERSELECT only." & vbCrLf & vbCrLf & "Many IDOs join to other tables and have properties on those tables. This can make the total properties large. Use with caution.")
                    .Shape.TextFrame.Characters.Font.Bold = False
                    .Shape.TextFrame.Characters(1, 21).Font.Bold = True
                    .Shape.Width = 300
                    .Shape.Height = 300
                End With

                With configWorksheet.Cells(5, 20).AddComment(Text:="Derived Props" & vbCrLf & vbCrLf & "FILTERSELECT only. X to include calculated read only properties.")
                    .Shape.TextFrame.Characters.Font.Bold = False
                    .Shape.TextFrame.Characters(1, 13).Font.Bold = True
                    .Shape.Width = 300
                    .Shape.Height = 300
                End With

                With configWorksheet.Cells(5, 21).AddComment(Text:="Key Props" & vbCrLf & vbCrLf & "FILTERDELETE (required). These are the key IDO properties required to delete an IDO record." & vbCrLf & vbCrLf & "NO UNDO - expert use only.")
                    .Shape.TextFrame.Characters.Font.Bold = False
                    .Shape.TextFrame.Characters(1, 9).Font.Bold = True
                    .Shape.Width = 300
                    .Shape.Height = 300
                End With

                With configWorksheet.Cells(5, 22).AddComment(Text:="NULL Props" & vbCrLf & vbCrLf & "A list of field names that exist in the data tab. These are not required to be valid IDO property names. The value for each row will be set to " & ControlChars.Quote & "NULL" & ControlChars.Quote & " and will not be included in the IDO query.")
                    .Shape.TextFrame.Characters.Font.Bold = False
                    .Shape.TextFrame.Characters(1, 10).Font.Bold = True
                    .Shape.Width = 300
                    .Shape.Height = 300
                End With

                With configWorksheet.Cells(5, 23).AddComment(Text:="Exclude Props" & vbCrLf & vbCrLf & "A list of field names that exist in the data tab. These are not required to be valid IDO property names. The value for each row will remain unchanged and the field will be excluded from the IDO query.")
                    .Shape.TextFrame.Characters.Font.Bold = False
                    .Shape.TextFrame.Characters(1, 13).Font.Bold = True
                    .Shape.Width = 300
                    .Shape.Height = 300
                End With

                With configWorksheet.Cells(5, 24).AddComment(Text:="Select As String" & vbCrLf & vbCrLf & "X = True" & vbCrLf & vbCrLf & "Applies only to FILTERSELECT. Dates and numbers will be downloaded as text. These will display nicely in Excel without extra formatting. However, they cannot be used in formulas.")
                    .Shape.TextFrame.Characters.Font.Bold = False
                    .Shape.TextFrame.Characters(1, 16).Font.Bold = True
                    .Shape.Width = 300
                    .Shape.Height = 300
                End With

                ' This note and the two after it document the snapshot groups. Column 25 and the
                ' first column of each credential group carry notes, and the credential columns
                ' are explained inside the SharePoint and Exchange notes.
                With configWorksheet.Cells(5, 25).AddComment(Text:="Snapshot Local Directory" & vbCrLf & vbCrLf & "A copy of this file will be saved to a local folder location indicated. The file name will be appended with DateTime. The file will contain all of the sheets from this file except for ConfigInfo (this sheet). Data tabs can optionally be hidden using Hide Sheet." & vbCrLf & vbCrLf & "If multiple folders are listed below, this entire workbook will be copied to all of those locations." & vbCrLf & vbCrLf & "You must have Read/Write permissions to this file location." & vbCrLf & vbCrLf & "BLANK: No copy.")
                    .Shape.TextFrame.Characters.Font.Bold = False
                    .Shape.TextFrame.Characters(1, 24).Font.Bold = True
                    .Shape.Width = 300
                    .Shape.Height = 300
                End With

                ' "Snapshot SharePoint Directory" is 29 characters. The note also covers the
                ' username and password columns 27 and 28, which carry no notes of their own.
                With configWorksheet.Cells(5, 26).AddComment(Text:="Snapshot SharePoint Directory" & vbCrLf & vbCrLf & "A copy will be saved to SharePoint Online using the path indicated with DateTime appended to the file name. The file will contain all of the sheets from this file except for ConfigInfo (this sheet). Data tabs can optionally be hidden using Hide Sheet." & vbCrLf & vbCrLf & "If multiple directories are listed below, this entire workbook will be copied to all of those locations." & vbCrLf & vbCrLf & "Snapshot SharePoint Username (required): The user entered here must have permission to write to the SharePoint location." & vbCrLf & vbCrLf & "Snapshot SharePoint Password (required): If the Office365 account associated with Archive Username requires MFA, then this password needs to be an app-specific password." & vbCrLf & vbCrLf & "BLANK: No copy." & vbCrLf & vbCrLf & "Only works with SharePoint Online and URL must reference sharepoint.com")
                    .Shape.TextFrame.Characters.Font.Bold = False
                    .Shape.TextFrame.Characters(1, 29).Font.Bold = True
                    .Shape.Width = 300
                    .Shape.Height = 300
                End With

                ' "Snapshot Exchange Folder" is 24 characters. The note also explains columns 30
                ' to 33, so no separate notes are added for them.
                With configWorksheet.Cells(5, 29).AddComment(Text:="Snapshot Exchange Folder" & vbCrLf & vbCrLf & "Exports a snapshot to Exchange. Only works with Office365 using OAuth over the Exchange Web Services API." & vbCrLf & vbCrLf & "The path to the folder should be provided here. For example:" & vbCrLf & "\\Public Folders - mailbox@tenant.example\All Public Folders\Public ElnoTra Output\" & vbCrLf & vbCrLf & "Snapshot Exchange Username (required): This is the email address of the Exchange user who will be responsible for writing to Exchange. This user must have permission to write to the folder." & vbCrLf & vbCrLf & "Snapshot Exchange ClientId / Snapshot Exchange TenantId / Snapshot Exchange Secret (required): These settings are defined when setting up an App Registration in Azure Active Directory for a corresponding Office365 account." & vbCrLf & vbCrLf & "Blank: no export.")
                    .Shape.TextFrame.Characters.Font.Bold = False
                    .Shape.TextFrame.Characters(1, 24).Font.Bold = True
                    .Shape.Width = 300
                    .Shape.Height = 300
                End With

            End If
        Catch ex As Exception
            ' This catches the "already exists" case as well as any COM failure during the build.
            ' A failure partway through leaves the partly built sheet in place.
            MessageBox.Show(ex.Message, "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
        Finally
            activeWindow.Application.Cursor = Excel.XlMousePointer.xlDefault
            activeWindow.Application.ScreenUpdating = True
        End Try
    End Sub

    ''' <summary>
    ''' Starts IDOQuery.exe from the folder that holds the add-in assembly. A missing file does
    ''' nothing and shows no message.
    ''' </summary>
    Private Sub IDOQueryButton_Click(sender As Object, e As Microsoft.Office.Tools.Ribbon.RibbonControlEventArgs) Handles IDOQueryButton.Click
        ' CodeBase is a file URI of the assembly's original location, rather than a possible
        ' shadow-copy location.
        Dim codeBase As String = System.Reflection.Assembly.GetExecutingAssembly().CodeBase
        ' UriBuilder exposes the URI path. Its Path is still percent-encoded, which is why
        ' UnescapeDataString is applied next.
        Dim codeBaseUri As New UriBuilder(codeBase)

        ' Unescaping turns sequences such as %20 back into spaces, and GetDirectoryName drops the
        ' DLL file name. The executable name is then appended to that folder.
        Dim fullPath As String = IO.Path.GetDirectoryName(System.Uri.UnescapeDataString(codeBaseUri.Path)) & "\" & "IDOQuery.exe"

        ' The existence check keeps Process.Start from throwing on a missing file. The click
        ' silently does nothing instead.
        If System.IO.File.Exists(fullPath) Then
            System.Diagnostics.Process.Start(fullPath)
        End If
    End Sub

    ''' <summary>
    ''' Uses the same folder resolution as IDOQueryButton_Click, but starts FenneRio.exe.
    ''' </summary>
    Private Sub RunSimulationButton_Click(sender As Object, e As Microsoft.Office.Tools.Ribbon.RibbonControlEventArgs) Handles RunSimulationButton.Click
        Dim codeBase As String = System.Reflection.Assembly.GetExecutingAssembly().CodeBase
        Dim codeBaseUri As New UriBuilder(codeBase)

        Dim fullPath As String = IO.Path.GetDirectoryName(System.Uri.UnescapeDataString(codeBaseUri.Path)) & "\" & "FenneRio.exe"

        If System.IO.File.Exists(fullPath) Then
            System.Diagnostics.Process.Start(fullPath)
        End If
    End Sub

    ''' <summary>
    ''' Opens a PDF guide whose file name carries the add-in's four-part version string.
    ''' Process.Start relies on the file association to choose the viewer.
    ''' </summary>
    Private Sub SimulatorDocsButton_Click(sender As Object, e As Microsoft.Office.Tools.Ribbon.RibbonControlEventArgs) Handles SimulatorDocsButton.Click
        Dim codeBase As String = System.Reflection.Assembly.GetExecutingAssembly().CodeBase
        Dim codeBaseUri As New UriBuilder(codeBase)

        ' The version comes from My.Application.Info.Version, so the PDF shipped beside the
        ' assembly must be named for exactly the installed version or nothing opens.
        Dim fullPath As String = IO.Path.GetDirectoryName(System.Uri.UnescapeDataString(codeBaseUri.Path)) & "\" & "FenneRioUserGuide-" & My.Application.Info.Version.ToString & ".pdf"

        If System.IO.File.Exists(fullPath) Then
            System.Diagnostics.Process.Start(fullPath)
        End If
    End Sub

    ''' <summary>
    ''' Same lookup as the simulator docs, for the InventoryImporterUserGuide PDF with the same
    ''' version suffix.
    ''' </summary>
    Private Sub ImporterDocsButton_Click(sender As Object, e As Microsoft.Office.Tools.Ribbon.RibbonControlEventArgs) Handles ImporterDocsButton.Click
        Dim codeBase As String = System.Reflection.Assembly.GetExecutingAssembly().CodeBase
        Dim codeBaseUri As New UriBuilder(codeBase)

        Dim fullPath As String = IO.Path.GetDirectoryName(System.Uri.UnescapeDataString(codeBaseUri.Path)) & "\" & "InventoryImporterUserGuide-" & My.Application.Info.Version.ToString & ".pdf"

        If System.IO.File.Exists(fullPath) Then
            System.Diagnostics.Process.Start(fullPath)
        End If
    End Sub

    ''' <summary>
    ''' Starts InventoryImporter.exe from the assembly's folder, silently skipping it when absent.
    ''' </summary>
    Private Sub RunImporterButton_Click(sender As Object, e As Microsoft.Office.Tools.Ribbon.RibbonControlEventArgs) Handles RunImporterButton.Click
        Dim codeBase As String = System.Reflection.Assembly.GetExecutingAssembly().CodeBase
        Dim codeBaseUri As New UriBuilder(codeBase)

        Dim fullPath As String = IO.Path.GetDirectoryName(System.Uri.UnescapeDataString(codeBaseUri.Path)) & "\" & "InventoryImporter.exe"

        If System.IO.File.Exists(fullPath) Then
            System.Diagnostics.Process.Start(fullPath)
        End If
    End Sub

    ''' <summary>
    ''' Starts OutlookViewCopy.exe from the assembly's folder, silently skipping it when absent.
    ''' </summary>
    Private Sub OutlookViewCopyButton_Click(sender As Object, e As Microsoft.Office.Tools.Ribbon.RibbonControlEventArgs) Handles OutlookViewCopyButton.Click
        Dim codeBase As String = System.Reflection.Assembly.GetExecutingAssembly().CodeBase
        Dim codeBaseUri As New UriBuilder(codeBase)

        Dim fullPath As String = IO.Path.GetDirectoryName(System.Uri.UnescapeDataString(codeBaseUri.Path)) & "\" & "OutlookViewCopy.exe"

        If System.IO.File.Exists(fullPath) Then
            System.Diagnostics.Process.Start(fullPath)
        End If
    End Sub

    ''' <summary>
    ''' Opens the version-suffixed ElnoTraUserGuide PDF from the assembly's folder.
    ''' </summary>
    Private Sub ElnoTraDocsButton_Click(sender As Object, e As Microsoft.Office.Tools.Ribbon.RibbonControlEventArgs) Handles ElnoTraDocsButton.Click
        Dim codeBase As String = System.Reflection.Assembly.GetExecutingAssembly().CodeBase
        Dim codeBaseUri As New UriBuilder(codeBase)

        Dim fullPath As String = IO.Path.GetDirectoryName(System.Uri.UnescapeDataString(codeBaseUri.Path)) & "\" & "ElnoTraUserGuide-" & My.Application.Info.Version.ToString & ".pdf"

        If System.IO.File.Exists(fullPath) Then
            System.Diagnostics.Process.Start(fullPath)
        End If
    End Sub

    ''' <summary>
    ''' Async Sub handler. It awaits the rate download, then writes the rates to a new uniquely
    ''' named sheet. The sheet goes right after ConfigInfo when that exists, or before the active
    ''' sheet otherwise. Continuations after Await resume on the captured UI context, so the Excel
    ''' calls below run on the UI thread.
    ''' </summary>
    Private Async Sub CurrencyRatesButton_Click(sender As Object, e As Microsoft.Office.Tools.Ribbon.RibbonControlEventArgs) Handles CurrencyRatesButton.Click
        If Common.IsEditMode() Then
            Dim msg As String = "End the current cell edit operation then try again."
            MessageBox.Show(msg, "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return
        End If

        Dim activeWindow As Excel.Window = CType(e.Control.Context, Excel.Window)

        ' The outer Try owns the wait cursor and screen-updating state, and its Finally restores
        ' them on every path. Download failures land in its Catch. Worksheet-building failures are
        ' caught by the inner Try with a more specific message.
        Try
            activeWindow.Application.Cursor = Excel.XlMousePointer.xlWait
            activeWindow.Application.ScreenUpdating = False

            Dim dataTable As DataTable = Nothing

            Try
                ' The handler yields here while the rates are fetched. The wait cursor set above
                ' stays in place during the await.
                dataTable = Await SkyApiFunctions.GetCurrencyRates("", "")

                ' An empty result counts as a failure. If the call returns Nothing, the Rows
                ' access throws and ends in the same error message.
                If dataTable.Rows.Count = 0 Then
                    Throw New Exception("Could Not retrieve currency rates.")
                End If
            Catch ex As Exception
                ' Rethrowing sends download errors, including the empty-result exception, to the
                ' outer Catch. That one shows the bare message, not the "Could not download"
                ' prefix.
                Throw ex
            End Try

            Try
                Dim worksheet As Excel.Worksheet = Nothing
                Dim configWorksheet As Excel.Worksheet = Nothing

                ' The same lookup by name as in CreateConfigInfoButton_Click. A missing ConfigInfo
                ' sheet leaves configWorksheet as Nothing.
                Try
                    configWorksheet = CType(activeWindow.Application.ActiveWorkbook.Worksheets("ConfigInfo"), Excel.Worksheet)
                Catch
                End Try

                ' With the After argument set to ConfigInfo, the new sheet goes immediately to its
                ' right.
                If configWorksheet IsNot Nothing Then
                    worksheet = CType(activeWindow.Application.ActiveWorkbook.Worksheets.Add(Missing.Value, configWorksheet), Excel.Worksheet)
                Else
                    Dim configSheetIndex As Integer = activeWindow.Application.ActiveWorkbook.Worksheets.Count
                    Dim configSheet As Excel.Worksheet = CType(activeWindow.Application.ActiveWorkbook.Worksheets(configSheetIndex), Excel.Worksheet)

                    ' Passing Missing for all four arguments adds one worksheet before the active
                    ' sheet, as Add() does with no arguments.
                    worksheet = CType(activeWindow.Application.ActiveWorkbook.Worksheets.Add(Missing.Value, Missing.Value, Missing.Value, Missing.Value), Excel.Worksheet)
                End If

                ' The name is built from the "CurrencyRates" base by Common.GetUniqueSheetName,
                ' then the sheet is activated so its columns are visible when filled.
                worksheet.Name = Common.GetUniqueSheetName(activeWindow, "CurrencyRates", 0)
                worksheet.Activate()

                Dim forms As List(Of FormDef) = StringsDB.Forms
                Dim currencyRatesForm As FormDef = forms.Where(Function(f) f.Collection = "SLCurrates").FirstOrDefault()

                If currencyRatesForm Is Nothing OrElse currencyRatesForm.Name = "" Then
                    currencyRatesForm = New FormDef() With {.Collection = "SLCurrates"}
                End If

                ' Field definitions for SLCurrates are filtered from StringsDB.Fields. What is
                ' found depends on how far StringsDB.Load has got by the time of the click.
                Dim fields As List(Of FieldDef) = StringsDB.Fields
                Dim currencyRatesFormFields As List(Of FieldDef) = fields.Where(Function(f) f.Collection = "SLCurrates").ToList()
                ' The six header names and their order are fixed here. The data columns are
                ' matched to them purely by position, not by name.
                Dim currencyRatesFields As String() = {"FromCurrCode", "ToCurrCode", "BuyRate", "SellRate", "EffDate", "UserCode"}
                Dim fieldDefines As New List(Of FieldDef)

                For Each header As String In currencyRatesFields
                    ' A per-iteration copy gives the lambda its own variable instead of the For
                    ' Each iteration variable.
                    Dim localHeader As String = header
                    Dim fld As FieldDef = currencyRatesFormFields.Where(Function(f) f.Name = localHeader).FirstOrDefault()

                    ' A missing or unnamed definition is replaced with one carrying only the
                    ' header name. Because the match is by equal name, every header cell ends up
                    ' showing the fixed name from the array.
                    If fld Is Nothing OrElse fld.Name = "" Then
                        fld = New FieldDef() With {.Name = localHeader}
                    End If

                    fieldDefines.Add(fld)
                Next

                ' Add column headers to worksheet
                For j As Integer = 0 To fieldDefines.Count - 1
                    ' Headers go in row 1, with column j+1 because Excel cells are 1-based and the
                    ' list index is 0-based.
                    Dim dataColumnHeader As Excel.Range = CType(worksheet.Cells(1, j + 1), Excel.Range)
                    dataColumnHeader.Value2 = fieldDefines(j).Name
                    dataColumnHeader.Font.Bold = True

                    ' The format comes from the data table column at the same index. The table
                    ' must have at least six columns; otherwise Columns(j) throws and the inner
                    ' Catch reports a failed download.
                    Dim column As DataColumn = dataTable.Columns(j)
                    Dim dataType As String = column.DataType.Name

                    ' The number format is set on the whole column before any value is written, so
                    ' the data written below is stored and shown under it.
                    Select Case dataType
                        Case "DateTime"
                            dataColumnHeader.EntireColumn.NumberFormat = "MM/dd/yyyy hh:mm:ss AM/PM"
                        Case "Decimal"
                            ' At least two decimals are shown and up to seven. Example: 1.5 shows
                            ' as 1.50, and 1.23456789 shows as 1.2345679.
                            dataColumnHeader.EntireColumn.NumberFormat = "####0.00#####"
                        Case Else
                            ' The "@" text format keeps any other type, such as a code with a
                            ' leading zero, as typed text instead of converting it to a number.
                            dataColumnHeader.EntireColumn.NumberFormat = "@"
                    End Select
                Next

                ' Rows are always non-empty here because an empty table was rejected earlier. The
                ' check keeps the loop safe if that earlier check is ever removed.
                If dataTable.Rows.Count > 0 Then
                    ' Add data rows to worksheet
                    For i As Integer = 0 To dataTable.Rows.Count - 1 Step 1
                        ' This loop writes every table column, not just the six headed ones. Each
                        ' cell is a separate COM write. Example: 3 rows of 6 columns makes 18
                        ' writes into A2:F4.
                        For j As Integer = 0 To dataTable.Columns.Count - 1 Step 1
                            Dim dataCell As Excel.Range = CType(worksheet.Cells(i + 2, j + 1), Excel.Range)
                            ' Data starts at row 2, one below the header row. Row index i maps to
                            ' sheet row i+2.
                            dataCell.Value2 = dataTable.Rows(i)(j)
                        Next
                    Next
                End If

                ' AutoFit runs after all values are in place, so widths fit the longest header or
                ' value in each column.
                worksheet.Columns.AutoFit()

                ' The cursor and screen updating are restored before the success box, so the
                ' message is not shown under a wait cursor. Finally sets them again harmlessly.
                activeWindow.Application.Cursor = Excel.XlMousePointer.xlDefault
                activeWindow.Application.ScreenUpdating = True

                MessageBox.Show("Currency Rates have been downloaded.", "Success", MessageBoxButtons.OK, MessageBoxIcon.Information)
            Catch ex As Exception
                ' Worksheet-building errors are reported with a prefix and do not reach the outer
                ' Catch. A sheet that was already added stays in the workbook.
                MessageBox.Show("Could not download currency rates: " + ex.Message, "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
            End Try
        Catch ex As Exception
            ' Resets the cursor before the modal message box. The Finally block then restores the
            ' cursor again and re-enables screen updating.
            activeWindow.Application.Cursor = Excel.XlMousePointer.xlDefault

            MessageBox.Show(ex.Message, "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
        Finally
            activeWindow.Application.Cursor = Excel.XlMousePointer.xlDefault
            activeWindow.Application.ScreenUpdating = True
        End Try
    End Sub

    ''' <summary>
    ''' Gets credentials asynchronously and lets the user confirm or edit the connection in
    ''' EditRuntimeUrl. It then awaits the ADU calculation and writes the resulting table to a new
    ''' "ADU" sheet placed like the currency-rate sheet. Any failure, including a bad cast of the
    ''' result, ends in one error message.
    ''' </summary>
    Private Async Sub CalculateAduButton_Click(sender As Object, e As Microsoft.Office.Tools.Ribbon.RibbonControlEventArgs) Handles CalculateAduButton.Click
        If Common.IsEditMode() Then
            Dim msg As String = "End the current cell edit operation then try again."
            MessageBox.Show(msg, "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return
        End If

        Dim activeWindow As Excel.Window = CType(e.Control.Context, Excel.Window)

        Try
            ' The credentials are awaited before any dialog or cursor change. A failure here goes
            ' straight to the Catch with the cursor untouched.
            Dim userCredentials As SkyApiFunctions.Credentials = Await SkyApiFunctions.GetDemoUserCredentials()
            Dim credentials As SkyApiFunctions.Credentials = userCredentials

            ' The dialog is prefilled from the credentials. The values it returns, not the
            ' original credentials, are passed to the calculation.
            Dim runAduCalcForm As New EditRuntimeUrl(activeWindow, credentials.ToString(), credentials.Username, credentials.Password, credentials.Config)
            Dim runResult As DialogResult = runAduCalcForm.ShowDialog()

            ' Cancelling returns before the wait cursor is set. Finally still runs and restores
            ' the default cursor and screen updating, which leaves Excel as it was.
            If runResult <> DialogResult.OK Then Return

            ' The wait cursor and frozen screen span both the awaited calculation and the sheet
            ' writes.
            activeWindow.Application.Cursor = Excel.XlMousePointer.xlWait
            activeWindow.Application.ScreenUpdating = False

            Dim aduCalculator As New ADUCalculator()
            ' DirectCast requires the returned object to be an OutputDataDataTable. Any other type
            ' throws InvalidCastException, which is reported like any other error.
            Dim outputData As ADUDataSet.OutputDataDataTable = DirectCast(Await aduCalculator.CalculateAsync(runAduCalcForm.RuntimeURL, runAduCalcForm.Username, runAduCalcForm.Password, runAduCalcForm.Config), ADUDataSet.OutputDataDataTable)

            Dim worksheet As Excel.Worksheet = Nothing
            Dim configWorksheet As Excel.Worksheet = Nothing

            ' The lookup-by-name idiom from the other handlers; a missing ConfigInfo leaves
            ' configWorksheet Nothing.
            Try
                configWorksheet = CType(activeWindow.Application.ActiveWorkbook.Worksheets("ConfigInfo"), Excel.Worksheet)
            Catch
            End Try

            ' The ADU sheet goes right after ConfigInfo when present, or before the active sheet
            ' otherwise.
            If configWorksheet IsNot Nothing Then
                worksheet = CType(activeWindow.Application.ActiveWorkbook.Worksheets.Add(Missing.Value, configWorksheet), Excel.Worksheet)
            Else
                Dim configSheetIndex As Integer = activeWindow.Application.ActiveWorkbook.Worksheets.Count
                Dim configSheet As Excel.Worksheet = CType(activeWindow.Application.ActiveWorkbook.Worksheets(configSheetIndex), Excel.Worksheet)

                worksheet = CType(activeWindow.Application.ActiveWorkbook.Worksheets.Add(Missing.Value, Missing.Value, Missing.Value, Missing.Value), Excel.Worksheet)
            End If

            ' The sheet is named from the "ADU" base by Common.GetUniqueSheetName.
            worksheet.Name = Common.GetUniqueSheetName(activeWindow, "ADU", 0)
            worksheet.Activate()

            ' Unlike the currency-rate sheet, headers and formats here come from every column of
            ' the output table. Header and data columns therefore always line up one to one.
            For j As Integer = 0 To outputData.Columns.Count - 1
                Dim dataColumnHeader As Excel.Range = CType(worksheet.Cells(1, j + 1), Excel.Range)
                ' DataColumn.Caption falls back to the column name when no caption is set, so
                ' every header cell gets text.
                dataColumnHeader.Value2 = outputData.Columns(j).Caption
                dataColumnHeader.Font.Bold = True

                Dim column As DataColumn = outputData.Columns(j)
                Dim dataType As String = column.DataType.Name

                ' The same type-to-format mapping as in the currency-rate handler: dates with
                ' time, decimals with 2 to 7 places, and text for everything else.
                Select Case dataType
                    Case "DateTime"
                        dataColumnHeader.EntireColumn.NumberFormat = "MM/dd/yyyy hh:mm:ss AM/PM"
                    Case "Decimal"
                        dataColumnHeader.EntireColumn.NumberFormat = "####0.00#####"
                    Case Else
                        dataColumnHeader.EntireColumn.NumberFormat = "@"
                End Select
            Next

            ' An empty output still leaves a sheet with formatted headers and a success message;
            ' only the data loop is skipped.
            If outputData.Rows.Count > 0 Then
                ' Add data rows to worksheet
                For i As Integer = 0 To outputData.Rows.Count - 1 Step 1
                    For j As Integer = 0 To outputData.Columns.Count - 1 Step 1
                        Dim dataCell As Excel.Range = CType(worksheet.Cells(i + 2, j + 1), Excel.Range)
                        dataCell.Value2 = outputData.Rows(i)(j)
                    Next
                Next
            End If

            ' Widths are fitted once, after every header and value is written.
            worksheet.Columns.AutoFit()

            MessageBox.Show("The ADU calculations have finished successfully.", "Success", MessageBoxButtons.OK, MessageBoxIcon.Information)
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
        Finally
            ' Runs on success, on cancel and on failure, so Excel never stays frozen with a wait
            ' cursor after this handler.
            activeWindow.Application.Cursor = Excel.XlMousePointer.xlDefault
            activeWindow.Application.ScreenUpdating = True
        End Try
    End Sub
End Class

Imports System.IO

Partial Public Class MainForm
    Inherits System.Windows.Forms.Form

#Region "Process File"
    ''' <summary>
    ''' Keeps the form's controls, message boxes and a per-run error log in step with work that may
    ''' run off the UI thread. Each outer helper checks InvokeRequired and, when needed, uses Invoke
    ''' so its matching ...Async worker runs synchronously on the thread that owns the controls.
    ''' Every worker skips control updates when _IsCmd is set, so the same calls serve both windowed
    ''' and command-line runs. The two progress bars, the open-file button caption (also added to
    ''' _log), the window title and message boxes are all driven this way. The open-file and license
    ''' buttons validate the license through RegistryHelper and Licensing before a chosen
    ''' spreadsheet reaches FileProcessAsync, and the expiry helpers read marker files beside the
    ''' executable.
    ''' </summary>
    Private Class ArchiveDefinition
        Implements IEquatable(Of ArchiveDefinition)

        ''' <summary>
        ''' String properties start as empty rather than Nothing because Equals calls Trim on every
        ''' one of them on both sides, so none of them may hold Nothing when compared.
        ''' </summary>
        Public Property OutputDirectory As String = ""
        Public Property Username As String = ""
        Public Property Password As String = ""
        Public Property ClientId As String = ""
        Public Property TenantId As String = ""
        Public Property Secret As String = ""
        Public Property ExportAsPdf As Boolean = False

        ''' <summary>
        ''' Directory, user name, client ID and tenant ID are trimmed and compared
        ''' case-insensitively. Password and Secret are trimmed but stay case-sensitive, and
        ''' ExportAsPdf must match exactly. For example, " C:\Out " equals "c:\out", but the
        ''' passwords "Abc" and "abc" differ. other must not be Nothing.
        ''' </summary>
        Public Overloads Function Equals(ByVal other As ArchiveDefinition) As Boolean Implements IEquatable(Of ArchiveDefinition).Equals
            Return OutputDirectory.Trim.ToLower = other.OutputDirectory.Trim.ToLower AndAlso
                Username.Trim.ToLower = other.Username.Trim.ToLower AndAlso
                Password.Trim = other.Password.Trim AndAlso
                ClientId.Trim.ToLower = other.ClientId.Trim.ToLower AndAlso
                TenantId.Trim.ToLower = other.TenantId.Trim.ToLower AndAlso
                Secret.Trim = other.Secret.Trim AndAlso
                ExportAsPdf = other.ExportAsPdf
        End Function
    End Class
#End Region


#Region "UI Helpers" 'Includes automatic logging

#Region "Thread safe sub's to update controls"
    ''' <summary>
    ''' A dialog appears only when Validate is set and the run is not command-line, because
    ''' ShowDialog becomes Validate And Not IsCmd. An OK-only box with no title is supplied.
    ''' </summary>
    Private Sub DisplayOrLogErrorMessage(ByVal Validate As Boolean, ByVal IsCmd As Boolean, ByVal FileName As String, ByVal SLConfig As String, ByVal IDO As String, ByVal message As String)
        DisplayOrLogErrorMessage(Validate And Not IsCmd, FileName, SLConfig, IDO, message, vbOKOnly, Nothing)
    End Sub
    ''' <summary>
    ''' Same rule as the short form, but the caller's button set and title are passed through to the
    ''' box.
    ''' </summary>
    Private Sub DisplayOrLogErrorMessage(ByVal Validate As Boolean, ByVal IsCmd As Boolean, ByVal FileName As String, ByVal SLConfig As String, ByVal IDO As String, ByVal message As String, ByVal buttons As MsgBoxStyle, ByVal title As String)
        DisplayOrLogErrorMessage(Validate And Not IsCmd, FileName, SLConfig, IDO, message, buttons, title)
    End Sub
    Private Sub DisplayOrLogErrorMessage(ByVal ShowDialog As Boolean, ByVal FileName As String, ByVal SLConfig As String, ByVal IDO As String, ByVal message As String)
        DisplayOrLogErrorMessage(ShowDialog, FileName, SLConfig, IDO, message, vbOKOnly, Nothing)
    End Sub
    ''' <summary>
    ''' Any dialog is shown before the log write. A modal box therefore delays logging until it is
    ''' dismissed, and ShowMsgBox marshals to the UI thread if needed.
    ''' </summary>
    Private Sub DisplayOrLogErrorMessage(ByVal ShowDialog As Boolean, ByVal FileName As String, ByVal SLConfig As String, ByVal IDO As String, ByVal message As String, ByVal buttons As MsgBoxStyle, ByVal title As String)
        If ShowDialog Then
            ShowMsgBox(message, buttons, title)
        End If
        Dim objStreamWriter As StreamWriter = Nothing
        Try
            ' The log name is the input path plus configuration and IDO. For FileName
            ' "C:\in\book.xlsx", SLConfig "A" and IDO "B" it is "C:\in\book.xlsx_A_B.ERR.txt".
            ' Passing True appends, so repeated errors accumulate in one file.
            objStreamWriter = New StreamWriter(FileName & "_" & SLConfig & "_" & IDO & ".ERR.txt", True)
            objStreamWriter.WriteLine(message)
        Catch ex As Exception
            'Error Log, simply continue for now.
        Finally
            ' The constructor can throw before assignment, leaving the writer Nothing, so Dispose
            ' is called only when a writer exists.
            If objStreamWriter IsNot Nothing Then
                objStreamWriter.Dispose()
            End If
        End Try
    End Sub
    ''' <summary>
    ''' From another thread, Invoke blocks until the UI thread has finished the update, so callers
    ''' see the bar already changed when the call returns.
    ''' </summary>
    Private Sub UpdateOverallProgressBarToMinimum()
        If Me.InvokeRequired Then
            Me.Invoke(New UpdateOverallProgressBarToMinimumDelegate(AddressOf UpdateOverallProgressBarToMinimumAsync))
        Else
            UpdateOverallProgressBarToMinimumAsync()
        End If
    End Sub
    Private Sub UpdateOverallProgressBarToMinimumAsync()
        ' _IsCmd suppresses every control update, so command-line runs never touch the form's
        ' controls.
        If Not _IsCmd Then
            OverallProgressBar.Value = OverallProgressBar.Minimum
            OverallProgressBar.Refresh()
        End If
    End Sub

    Private Sub SetOverallProgressBarMinimum(ByVal value As Integer)
        If Me.InvokeRequired Then
            Me.Invoke(New SetOverallProgressBarMinimumDelegate(AddressOf SetOverallProgressBarMinimumAsync), value)
        Else
            SetOverallProgressBarMinimumAsync(value)
        End If
    End Sub
    Private Sub SetOverallProgressBarMinimumAsync(ByVal value As Integer)
        If Not _IsCmd Then
            ' When the new Minimum is above the current Value, the ProgressBar raises Value to
            ' match it. It also raises Maximum if that would otherwise fall below the new Minimum.
            OverallProgressBar.Minimum = value
            OverallProgressBar.Refresh()
        End If
    End Sub

    Private Sub SetOverallProgressBarStepSize(ByVal size As Integer)
        If Me.InvokeRequired Then
            Me.Invoke(New SetOverallProgressBarStepSizeDelegate(AddressOf SetOverallProgressBarStepSizeAsync), size)
        Else
            SetOverallProgressBarStepSizeAsync(size)
        End If
    End Sub
    Private Sub SetOverallProgressBarStepSizeAsync(ByVal size As Integer)
        If Not _IsCmd Then
            ' Step is the amount added each time OverallProgressBarPerformStep is called with no
            ' count.
            OverallProgressBar.Step = size
            OverallProgressBar.Refresh()
        End If
    End Sub

    ''' <summary>
    ''' A count of zero means one PerformStep of the bar's Step size. Any other count goes to
    ''' Increment, so a negative count moves the bar back. Two delegate types are needed because the
    ''' no-argument and counted calls have different signatures, and the lambda fixes the call to
    ''' the optional default.
    ''' </summary>
    Private Sub OverallProgressBarPerformStep(Optional ByVal steps As Integer = 0)
        If steps = 0 Then
            If Me.InvokeRequired Then
                Me.Invoke(New OverallProgressBarPerformStepDelegate(Sub() OverallProgressBarPerformStepAsync()))
            Else
                OverallProgressBarPerformStepAsync()
            End If
        Else
            If Me.InvokeRequired Then
                Me.Invoke(New OverallProgressBarPerformStepsDelegate(AddressOf OverallProgressBarPerformStepAsync), steps)
            Else
                OverallProgressBarPerformStepAsync(steps)
            End If
        End If
    End Sub
    Private Sub OverallProgressBarPerformStepAsync(Optional ByVal steps As Integer = 0)
        If Not _IsCmd Then
            If steps = 0 Then
                ' PerformStep and Increment both clamp Value to Minimum..Maximum. For example,
                ' with Step 10, Value 95 and Maximum 100, the bar stops at 100.
                OverallProgressBar.PerformStep()
                OverallProgressBar.Refresh()
            Else
                OverallProgressBar.Increment(steps)
                OverallProgressBar.Refresh()
            End If
        End If
    End Sub

    Private Sub SetOverallProgressBarMaximum(ByVal value As Integer)
        If Me.InvokeRequired Then
            Me.Invoke(New SetOverallProgressBarMaximumDelegate(AddressOf SetOverallProgressBarMaximumAsync), value)
        Else
            SetOverallProgressBarMaximumAsync(value)
        End If
    End Sub
    Private Sub SetOverallProgressBarMaximumAsync(ByVal value As Integer)
        If Not _IsCmd Then
            ' Setting Maximum below the current Value pulls Value down to the new Maximum.
            OverallProgressBar.Maximum = value
            OverallProgressBar.Refresh()
        End If
    End Sub

    ''' <summary>
    ''' Marks the bar complete however many steps were actually taken.
    ''' </summary>
    Private Sub UpdateOverallProgressBarToMaximum()
        If Me.InvokeRequired Then
            Me.Invoke(New UpdateOverallProgressBarToMaximumDelegate(AddressOf UpdateOverallProgressBarToMaximumAsync))
        Else
            UpdateOverallProgressBarToMaximumAsync()
        End If
    End Sub
    Private Sub UpdateOverallProgressBarToMaximumAsync()
        If Not _IsCmd Then
            OverallProgressBar.Value = OverallProgressBar.Maximum
            OverallProgressBar.Refresh()
        End If
    End Sub

    ''' <summary>
    ''' IncrementalProgressBar uses the same marshal-then-update pattern as the overall bar, with
    ''' its own delegates and its own range and step.
    ''' </summary>
    Private Sub UpdateIncrementalProgressBarToMinimum()
        If Me.InvokeRequired Then
            Me.Invoke(New UpdateIncrementalProgressBarToMinimumDelegate(AddressOf UpdateIncrementalProgressBarToMinimumAsync))
        Else
            UpdateIncrementalProgressBarToMinimumAsync()
        End If
    End Sub
    Private Sub UpdateIncrementalProgressBarToMinimumAsync()
        If Not _IsCmd Then
            IncrementalProgressBar.Value = IncrementalProgressBar.Minimum
            IncrementalProgressBar.Refresh()
        End If
    End Sub

    Private Sub SetIncrementalProgressBarMinimum(ByVal value As Integer)
        If Me.InvokeRequired Then
            Me.Invoke(New SetIncrementalProgressBarMinimumDelegate(AddressOf SetIncrementalProgressBarMinimumAsync), value)
        Else
            SetIncrementalProgressBarMinimumAsync(value)
        End If
    End Sub
    Private Sub SetIncrementalProgressBarMinimumAsync(ByVal value As Integer)
        If Not _IsCmd Then
            IncrementalProgressBar.Minimum = value
            IncrementalProgressBar.Refresh()
        End If
    End Sub

    Private Sub SetIncrementalProgressBarStepSize(ByVal size As Integer)
        If Me.InvokeRequired Then
            Me.Invoke(New SetIncrementalProgressBarStepSizeDelegate(AddressOf SetIncrementalProgressBarStepSizeAsync), size)
        Else
            SetIncrementalProgressBarStepSizeAsync(size)
        End If
    End Sub
    Private Sub SetIncrementalProgressBarStepSizeAsync(ByVal size As Integer)
        If Not _IsCmd Then
            IncrementalProgressBar.Step = size
            IncrementalProgressBar.Refresh()
        End If
    End Sub

    ''' <summary>
    ''' Zero performs one step of the incremental bar's Step size; any other count is passed to
    ''' Increment and clamped to the bar's range.
    ''' </summary>
    Private Sub IncrementalProgressBarPerformStep(Optional ByVal steps As Integer = 0)
        If steps = 0 Then
            If Me.InvokeRequired Then
                Me.Invoke(New IncrementalProgressBarPerformStepDelegate(Sub() IncrementalProgressBarPerformStepAsync()))
            Else
                IncrementalProgressBarPerformStepAsync()
            End If
        Else
            If Me.InvokeRequired Then
                Me.Invoke(New IncrementalProgressBarPerformStepsDelegate(AddressOf IncrementalProgressBarPerformStepAsync), steps)
            Else
                IncrementalProgressBarPerformStepAsync(steps)
            End If
        End If
    End Sub
    Private Sub IncrementalProgressBarPerformStepAsync(Optional ByVal steps As Integer = 0)
        If Not _IsCmd Then
            If steps = 0 Then
                IncrementalProgressBar.PerformStep()
                IncrementalProgressBar.Refresh()
            Else
                IncrementalProgressBar.Increment(steps)
                IncrementalProgressBar.Refresh()
            End If
        End If
    End Sub

    Private Sub SetIncrementalProgressBarMaximum(ByVal value As Integer)
        If Me.InvokeRequired Then
            Me.Invoke(New SetIncrementalProgressBarMaximumDelegate(AddressOf SetIncrementalProgressBarMaximumAsync), value)
        Else
            SetIncrementalProgressBarMaximumAsync(value)
        End If
    End Sub
    Private Sub SetIncrementalProgressBarMaximumAsync(ByVal value As Integer)
        If Not _IsCmd Then
            IncrementalProgressBar.Maximum = value
            IncrementalProgressBar.Refresh()
        End If
    End Sub

    Private Sub UpdateIncrementalProgressBarToMaximum()

        If Me.InvokeRequired Then
            Me.Invoke(New UpdateIncrementalProgressBarToMaximumDelegate(AddressOf UpdateIncrementalProgressBarToMaximumAsync))
        Else
            UpdateIncrementalProgressBarToMaximumAsync()
        End If
    End Sub
    Private Sub UpdateIncrementalProgressBarToMaximumAsync()
        If Not _IsCmd Then
            IncrementalProgressBar.Value = IncrementalProgressBar.Maximum
            IncrementalProgressBar.Refresh()
        End If
    End Sub

    ''' <summary>
    ''' The button caption serves as a status line while a file is being handled.
    ''' </summary>
    Private Sub SetOpenFileButtonText(ByVal text As String)
        If Me.InvokeRequired Then
            Me.Invoke(New SetOpenFileButtonTextDelegate(AddressOf SetOpenFileButtonTextAsync), text)
        Else
            SetOpenFileButtonTextAsync(text)
        End If
    End Sub
    Private Sub SetOpenFileButtonTextAsync(ByVal text As String)
        ' The text goes into _log before the _IsCmd check, so status messages are still recorded
        ' in command-line runs where no button is updated.
        _log.Add(text)
        If Not _IsCmd Then
            OpenFileButton.Text = text
            OpenFileButton.Refresh()
        End If
    End Sub

    Private Sub SetTitle(ByVal licensed As Boolean)
        If Me.InvokeRequired Then
            Me.Invoke(New SetTitleDelegate(AddressOf SetTitleAsync), licensed)
        Else
            SetTitleAsync(licensed)
        End If
    End Sub
    ''' <summary>
    ''' An unlicensed title gets a suffix after the application name and version, and the button
    ''' offers adding a license. A licensed title shows name and version only, and the button offers
    ''' changing the license.
    ''' </summary>
    Private Sub SetTitleAsync(ByVal licensed As Boolean)
        If Not _IsCmd Then
            If Not licensed Then
                Me.Text = "ElnoTra | " & _Version & " | Unlicensed"
                AddLicenseButton.Text = "Add License"
            Else
                Me.Text = "ElnoTra | " & _Version
                AddLicenseButton.Text = "Change License"
            End If
        End If
    End Sub

    ''' <summary>
    ''' Off the UI thread, Invoke passes three arguments: the message, OK-only and an empty title.
    ''' The delegate therefore reaches the three-argument worker, while on the UI thread the
    ''' one-argument worker is called directly.
    ''' </summary>
    Private Function ShowMsgBox(ByVal message As String) As MsgBoxResult
        If Me.InvokeRequired Then
            Return Invoke(New ShowMsgBoxDelegate(AddressOf ShowMsgBoxAsync), message, vbOKOnly, "")
        Else
            Return ShowMsgBoxAsync(message)
        End If
    End Function
    Private Function ShowMsgBoxAsync(ByVal message As String) As MsgBoxResult
        ' In command-line mode no box appears and Ok is returned, so callers that branch on the
        ' result take the OK path.
        If Not _IsCmd Then
            Return MsgBox(message)
        Else
            Return MsgBoxResult.Ok
        End If
    End Function
    Private Function ShowMsgBox(ByVal message As String, ByVal buttons As MsgBoxStyle, ByVal title As String) As MsgBoxResult
        If Me.InvokeRequired Then
            Return Invoke(New ShowMsgBoxDelegate(AddressOf ShowMsgBoxAsync), message, buttons, title)
        Else
            Return ShowMsgBoxAsync(message, buttons, title)
        End If
    End Function
    Private Function ShowMsgBoxAsync(ByVal message As String, ByVal buttons As MsgBoxStyle, ByVal title As String) As MsgBoxResult
        If Not _IsCmd Then
            Return MsgBox(message, buttons, title)
        Else
            Return MsgBoxResult.Ok
        End If
    End Function

#End Region


    'Determines if software is past the EOL and should no longer run
    Private Function IsSoftwareExpired() As Boolean
        ' A missing or unreadable file leaves value unset, which fails IsDate, so the result falls
        ' through to not expired.
        Dim value As String = ""
        Try
            Dim LastNagDateFile As String = My.Application.Info.DirectoryPath & "\UpgradeNagDate.txt"
            If System.IO.File.Exists(LastNagDateFile) Then
                Using objStreamReader As StreamReader = New StreamReader(LastNagDateFile)
                    value = objStreamReader.ReadToEnd()
                End Using
            End If
        Catch

        End Try
        If IsDate(value) Then
            ' Only the date part is compared, so a stored date equal to today already counts as
            ' expired.
            If CDate(value).Date <= Date.Now.Date Then Return True
        End If
        Return False
    End Function

    Private Function IsSoftwareExpirationIgnored() As Boolean
        ' Only the marker file's presence matters; its content is never read.
        Return System.IO.File.Exists(My.Application.Info.DirectoryPath & "\IgnoreNagDate.txt")
    End Function

    Private Sub IgnoreSoftwareExpired()
        Try
            Dim file As String = My.Application.Info.DirectoryPath & "\IgnoreNagDate.txt"
            ' The empty write creates or truncates the marker that IsSoftwareExpirationIgnored
            ' checks. A failure is swallowed, leaving no marker behind.
            Using objStreamWriter As StreamWriter = New StreamWriter(file, False)
                objStreamWriter.Write("")
            End Using
        Catch

        End Try
    End Sub

    Private Async Sub OpenFileButton_Click(ByVal sender As Object, ByVal e As EventArgs)
        Try
            ' The dialog reopens in the last folder used. An empty result leaves the dialog's own
            ' starting folder.
            Dim Path As String = RegistryHelper.GetLastFolder()
            If Not Path = "" Then
                MainOpenFileDialog.InitialDirectory = Path
            End If
            ' Any extension containing "xls" in any case is accepted, such as .xls, .xlsx or
            ' .xlsm. Other picks and a cancelled dialog are ignored without a message, and the
            ' folder is remembered only for accepted files.
            If MainOpenFileDialog.ShowDialog() = Windows.Forms.DialogResult.OK AndAlso IO.Path.GetExtension(MainOpenFileDialog.FileName).ToLower.Contains("xls") Then
                RegistryHelper.SaveLastFolder(IO.Path.GetDirectoryName(MainOpenFileDialog.FileName))
                ' Awaiting here routes exceptions from preprocessing into the Catch below, so they
                ' are shown to the user instead of escaping the Async Sub.
                Await FilePreProcessAsync(MainOpenFileDialog.FileName)
            End If
        Catch ex As Exception
            ShowMsgBox(ex.Message)
        End Try
    End Sub

#Region "Add or change license"
    Private Async Sub AddLicenseButton_Click(ByVal sender As Object, ByVal e As EventArgs)
        Try
            ' The count is checked before it is increased at the end. Once three attempts have
            ' been counted, the value is 3 and every further click throws until restart.
            If _KeyChanges > 2 Then
                Throw New Exception("You have changed the license key the maximum number of times. You must restart the application to change the license key again.")
            End If

            Dim LicenseDialog As New AddLicenseDialog
            If LicenseDialog.ShowDialog() = Windows.Forms.DialogResult.OK Then
                ' The key is stored before validation, so a key that later fails validation stays
                ' saved while the title shows unlicensed.
                RegistryHelper.SaveLicenseKey(LicenseDialog.LicenseKey)
            Else
                Exit Sub
            End If
            Try
                Await Licensing.ValidateAndLogAsync(New ProcessSettings())
                ' The title shows licensed only if validation succeeded and the entered key is not
                ' blank.
                SetTitle(Not LicenseDialog.LicenseKey.Trim = "")
                ShowMsgBox("License Changed!")
            Catch ex As Exception
                SetTitle(False)
                ShowMsgBox(ex.Message)
            End Try
            ' This is reached after both successful and failed validation, but not after
            ' cancelling, because Exit Sub returns earlier.
            _KeyChanges += 1
        Catch ex As Exception
            ShowMsgBox(ex.Message)
        End Try

    End Sub
#End Region

#Region "File Preprocessing"
    'Checks the license key - calls file process
    Private Async Function FilePreProcessAsync(ByVal FileName As String) As Task
        ' A validation failure only marks the title unlicensed. The exception is swallowed and
        ' FileProcessAsync runs in either case.
        Try
            SetOpenFileButtonText("Validating License Key")
            Dim LicenseKey As String = RegistryHelper.GetLicenseKey()
            Await Licensing.ValidateAsync()
            ' The key read before validation decides the title, so a blank stored key shows
            ' unlicensed even when ValidateAsync succeeds.
            SetTitle(Not LicenseKey.Trim() = "")
        Catch ex As Exception
            SetTitle(False)
        End Try

        Await FileProcessAsync(FileName)

    End Function
#End Region

#End Region

End Class

Imports System.Reflection
Imports System.Threading
Imports NPOI.SS.UserModel

''' <summary>
''' Workbooks made for a test in a folder of their own: a ConfigInfo sheet laid out as the
''' add-in's Create ConfigInfo lays it out, plus the snapshot columns ElnoTra also reads.
''' </summary>
Public Class Book
    Implements IDisposable

    Private Shared ReadOnly Headers As String() = {"Active", "Sheet Name", "Action Dropdown", "IDO", "Service URL", "Config", "User", "Password", "RecordCap", "StartRow", "EndRow", "Filter", "LastModifiedTime", "NoValidate", "Append", "Calculate Formulas", "Values Only", "Hide Sheet", "Secondary Table Props", "Derived Props", "Key Props", "NULL Props", "Exclude Props", "Select As String", "Snapshot Local Directory", "Snapshot SharePoint Directory", "Snapshot SharePoint Username", "Snapshot SharePoint Password", "Snapshot Exchange Folder", "Snapshot Exchange Username", "Snapshot Exchange ClientId", "Snapshot Exchange TenantId", "Snapshot Exchange Secret", "Snapshot PDF", "Archive Sheet"}
    Public ReadOnly Folder As String = Path.Combine(Path.GetTempPath(), "elnotra-" & Guid.NewGuid().ToString("N"))
    Public ReadOnly File As String
    Private ReadOnly _wb As IWorkbook
    Private _row As Integer = 5

    Public Sub New(ByVal extension As String)
        KeepUiThread()
        Directory.CreateDirectory(Folder)
        File = Path.Combine(Folder, "book" & extension)
        _wb = If(extension = ".xls", CType(New NPOI.HSSF.UserModel.HSSFWorkbook(), IWorkbook), New NPOI.XSSF.UserModel.XSSFWorkbook())
        Dim header As IRow = _wb.CreateSheet("ConfigInfo").CreateRow(4)
        For i As Integer = 0 To Headers.Length - 1
            header.CreateCell(i).SetCellValue(Headers(i))
        Next
    End Sub

    ''' <summary>An active ConfigInfo row for the demo login; pairs of header and value follow.</summary>
    Public Sub Row(ByVal url As String, ByVal sheet As String, ByVal action As String, ByVal ido As String, ParamArray settings As String())
        Dim values As New Dictionary(Of String, String) From {{"Active", "x"}, {"Sheet Name", sheet}, {"Action Dropdown", action}, {"IDO", ido}, {"Service URL", url}, {"Config", "DEMO"}, {"User", "demo"}, {"Password", "demo123"}}
        For i As Integer = 0 To settings.Length - 1 Step 2
            values(settings(i)) = settings(i + 1)
        Next
        Dim r As IRow = _wb.GetSheet("ConfigInfo").CreateRow(_row)
        _row += 1
        For Each v In values.Where(Function(p) p.Value <> "")
            r.CreateCell(Array.IndexOf(Headers, v.Key)).SetCellValue(v.Value)
        Next
    End Sub

    ''' <summary>A data sheet: each array is one row of text cells from column A.</summary>
    Public Sub Sheet(ByVal name As String, ParamArray rows As String()())
        Dim s As ISheet = _wb.CreateSheet(name)
        For r As Integer = 0 To rows.Length - 1
            Dim row As IRow = s.CreateRow(r)
            For c As Integer = 0 To rows(r).Length - 1
                If rows(r)(c) IsNot Nothing Then row.CreateCell(c).SetCellValue(rows(r)(c))
            Next
        Next
    End Sub

    Public Sub Save()
        Using fs As FileStream = IO.File.Create(File)
            _wb.Write(fs)
        End Using
    End Sub

    ''' <summary>Runs the saved workbook as ElnoTra.exe /file: does.</summary>
    Public Sub RunUnattended()
        Save()
        Dim form As New MainForm
        form.RunInBackground(File)
        form.Dispose()
    End Sub

    Public Shared Function Open(ByVal file As String) As IWorkbook
        Using fs As FileStream = IO.File.OpenRead(file)
            Return WorkbookFactory.Create(fs)
        End Using
    End Function

    ''' <summary>The text of a cell of the saved workbook, "" when empty.</summary>
    Public Function Cell(ByVal sheet As String, ByVal row As Integer, ByVal col As Integer) As String
        Dim r As IRow = Open(File).GetSheet(sheet).GetRow(row)
        Return If(r Is Nothing OrElse r.GetCell(col) Is Nothing, "", r.GetCell(col).ToString())
    End Function

    ''' <summary>A log written beside the workbook, e.g. Log("DEMO", "SLItems", "Stat").</summary>
    Public Function Log(ByVal config As String, ByVal ido As String, ByVal kind As String) As String
        Dim f As String = File & "_" & config & "_" & ido & "." & kind & ".txt"
        Return If(IO.File.Exists(f), IO.File.ReadAllText(f), "")
    End Function

    Public Sub Dispose() Implements IDisposable.Dispose
        Directory.Delete(Folder, True)
    End Sub
End Class

''' <summary>
''' Runs a message loop on its own STA thread and plays a script of steps on it: each step is
''' polled on that thread until it returns True, so a step can wait for a dialog and answer it.
''' Every window still open at the end is closed.
''' </summary>
Public Module Ui

    ''' <summary>
    ''' Called before any form is made: Mono's WinForms context posts every await continuation to
    ''' the thread that made the first control of the process, the shared UI thread.
    ''' </summary>
    Public Sub KeepUiThread()
        Dim started As Boolean = UiHost.IsHandleCreated
    End Sub

    Public Sub Play(ByVal run As Action, ParamArray steps As Func(Of Boolean)())
        KeepUiThread()
        Dim failure As Exception = Nothing
        Dim thread As New Thread(
            Sub()
                Dim index As Integer = 0
                Dim started As Date = Date.Now
                Dim timer As New Windows.Forms.Timer With {.Interval = 50}
                AddHandler timer.Tick,
                    Sub()
                        Try
                            If Date.Now - started > TimeSpan.FromSeconds(90) Then Throw New TimeoutException("step " & index & " never finished")
                            ' The windows are closed a tick after the last step, once a message box it
                            ' closed has left its loop.
                            If index < steps.Length Then
                                If steps(index)() Then index += 1
                                Return
                            End If
                        Catch ex As Exception
                            failure = ex
                        End Try
                        index = steps.Length
                        Dim top As Form = Application.OpenForms.Cast(Of Form)().LastOrDefault(Function(f) f.Visible)
                        If top IsNot Nothing Then top.Close() Else timer.Stop()
                    End Sub
                timer.Start()
                run()
            End Sub)
        thread.SetApartmentState(ApartmentState.STA)
        thread.Start()
        If Not thread.Join(TimeSpan.FromSeconds(120)) Then Throw New TimeoutException("the window never closed")
        If failure IsNot Nothing Then Throw New Exception(failure.Message, failure)
    End Sub

    ''' <summary>The shown window of type F, or Nothing (forms of unattended runs are never shown).</summary>
    Public Function Window(Of F As Form)() As F
        Return Application.OpenForms.OfType(Of F)().LastOrDefault(Function(w) w.Visible)
    End Function

    ''' <summary>Calls a private method of the form on its thread, as its event does.</summary>
    Public Function Raise(ByVal form As Form, ByVal method As String, ParamArray args As Object()) As Boolean
        Dim m As MethodInfo = form.GetType().GetMethod(method, BindingFlags.Instance Or BindingFlags.NonPublic)
        form.BeginInvoke(New Action(Sub() m.Invoke(form, args)))
        Return True
    End Function

    ''' <summary>A step that waits for a message box whose text holds part, and closes it.</summary>
    Public Function Message(ByVal part As String, Optional ByVal seen As List(Of String) = Nothing) As Func(Of Boolean)
        Return Function()
                   Dim text As String = MessageText()
                   If text IsNot Nothing AndAlso seen IsNot Nothing Then seen.Add(text)
                   Return text IsNot Nothing AndAlso text.Contains(part)
               End Function
    End Function

    ''' <summary>A step that waits until the window's run is over (the button reads its idle text).</summary>
    Public Function RunDone() As Func(Of Boolean)
        Return Function() Window(Of MainForm)().Controls("OpenFileButton").Text = "Open Excel Data"
    End Function

End Module

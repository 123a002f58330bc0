Imports System.Net.Sockets
Imports System.Reflection
Imports System.Threading

''' <summary>
''' Starts the IDO stand-in server of stubs/ on a free loopback port and stops it when disposed.
''' </summary>
Public Class IdoServer
    Implements IDisposable

    Public ReadOnly Port As Integer
    Private ReadOnly _process As Process

    Public Sub New()
        Dim listener As New TcpListener(Net.IPAddress.Loopback, 0)
        listener.Start()
        Port = CType(listener.LocalEndpoint, Net.IPEndPoint).Port
        listener.Stop()
        Dim exe As String = IO.Path.GetFullPath(IO.Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "..", "..", "..", "..", "stubs", "IDOServer", "bin", "Debug", "IDOServer.exe"))
        _process = Process.Start(New ProcessStartInfo("mono", """" & exe & """ " & Port) With {.UseShellExecute = False, .WorkingDirectory = IO.Path.GetDirectoryName(exe)})
        For i As Integer = 1 To 100
            Try
                Using client As New TcpClient("127.0.0.1", Port)
                    Return
                End Using
            Catch
                Thread.Sleep(100)
            End Try
        Next
        Throw New Exception("The IDO stand-in server did not start.")
    End Sub

    Public ReadOnly Property RuntimeUrl As String
        Get
            Return "http://127.0.0.1:" & Port & "/IDORequestService/RequestService.aspx"
        End Get
    End Property

    ''' <summary>
    ''' Runs a test body in an application domain whose .config points the program's SkyApiBaseUrl
    ''' at this server, as the program's own .config does; the body hands back what it saw as
    ''' "Result".
    ''' </summary>
    Public Function RunWithCredentialsService(ByVal body As CrossAppDomainDelegate) As String
        Dim file As String = IO.Path.GetTempFileName()
        IO.File.WriteAllText(file, "<configuration><appSettings><add key=""SkyApiBaseUrl"" value=""http://127.0.0.1:" & Port & "/api"" /></appSettings></configuration>")
        Dim domain As AppDomain = AppDomain.CreateDomain("credentials", Nothing, New AppDomainSetup With {.ApplicationBase = AppDomain.CurrentDomain.BaseDirectory, .ConfigurationFile = file})
        Try
            domain.DoCallBack(body)
            Return CStr(domain.GetData("Result"))
        Finally
            AppDomain.Unload(domain)
            IO.File.Delete(file)
        End Try
    End Function

    Public Sub Dispose() Implements IDisposable.Dispose
        If Not _process.HasExited Then _process.Kill()
        _process.Dispose()
    End Sub
End Class

''' <summary>
''' Runs a form on one UI thread that all tests share (Mono's Windows Forms keeps to one) and
''' plays a script of steps on it: each step is polled on the UI thread until it returns True, so
''' a step can wait for a dialog and answer it. Then the windows are closed, topmost first.
''' </summary>
Public Module Ui

    Private ReadOnly _host As Control = StartHost()

    Private Function StartHost() As Control
        Dim host As Control = Nothing
        Dim ready As New ManualResetEvent(False)
        Dim thread As New Thread(
            Sub()
                host = New Control()
                host.CreateControl()
                ready.Set()
                Application.Run()
            End Sub) With {.IsBackground = True}
        thread.SetApartmentState(ApartmentState.STA)
        thread.Start()
        ready.WaitOne()
        ' The message loop ends before the test domain unloads, so no thread is aborted inside it.
        AddHandler AppDomain.CurrentDomain.DomainUnload, Sub() host.Invoke(New MethodInvoker(AddressOf Application.ExitThread))
        Return host
    End Function

    Public Sub Play(Of T As Form)(ByVal make As Func(Of T), ParamArray steps As Func(Of T, Boolean)())
        Dim failure As Exception = Nothing
        Dim done As New ManualResetEvent(False)
        _host.BeginInvoke(New Action(
            Sub()
                Dim form As T = make()
                Dim index As Integer = 0, settle As Integer = 0
                Dim timer As New Windows.Forms.Timer With {.Interval = 50}
                Dim started As Date = Date.Now
                AddHandler timer.Tick,
                    Sub()
                        Try
                            If Date.Now - started > TimeSpan.FromSeconds(60) Then Throw New TimeoutException("step " & index & " never finished")
                            If index < steps.Length AndAlso steps(index)(form) Then index += 1
                            If index < steps.Length Then Return
                        Catch ex As Exception
                            failure = ex
                        End Try
                        ' Closes the topmost window on each tick, so nested dialog loops end first.
                        index = steps.Length
                        settle += 1
                        If settle < 5 Then Return
                        Dim top As Form = Application.OpenForms.Cast(Of Form)().LastOrDefault()
                        If top IsNot Nothing Then
                            top.Close()
                        Else
                            timer.Dispose()
                            done.Set()
                        End If
                    End Sub
                AddHandler form.Shown, Sub() timer.Start()
                form.Show()
            End Sub))
        If Not done.WaitOne(TimeSpan.FromSeconds(90)) Then Throw New TimeoutException("the form never closed")
        If failure IsNot Nothing Then Throw New Exception(failure.Message, failure)
    End Sub

    ''' <summary>Raises a private event handler of the form, as a click does.</summary>
    Public Function Click(ByVal form As Form, ByVal handler As String) As Boolean
        Dim method As MethodInfo = form.GetType().GetMethod(handler, BindingFlags.Instance Or BindingFlags.NonPublic)
        form.BeginInvoke(New Action(Sub() method.Invoke(form, New Object() {form, EventArgs.Empty})))
        Return True
    End Function

    ''' <summary>The open form of type D, or Nothing.</summary>
    Public Function Dialog(Of D As Form)() As D
        Return Application.OpenForms.OfType(Of D)().FirstOrDefault()
    End Function

    ''' <summary>Closes the open message box and hands its text to the caller; Nothing while none is open.</summary>
    Public Function MessageText() As String
        Dim box As Form = Application.OpenForms.Cast(Of Form)().FirstOrDefault(Function(f) f.GetType().Name = "MessageBoxForm")
        If box Is Nothing Then Return Nothing
        Dim text As String = CStr(box.GetType().GetField("msgbox_text", BindingFlags.Instance Or BindingFlags.NonPublic).GetValue(box))
        box.Close()
        Return text
    End Function

    ''' <summary>A private field of a form, e.g. a control.</summary>
    Public Function Field(Of F)(ByVal target As Object, ByVal name As String) As F
        Return CType(target.GetType().GetField(name, BindingFlags.Instance Or BindingFlags.NonPublic Or BindingFlags.Public).GetValue(target), F)
    End Function

End Module

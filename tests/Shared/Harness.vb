Imports System.Net.Sockets
Imports System.Reflection
Imports System.Threading

' The helpers that the Visual Basic test projects share: each compiles this file (a linked item).

''' <summary>
''' Starts the IDO stand-in server of stubs/ on a free loopback port, with its SharePoint uploads
''' in a folder of its own, and stops it when disposed. Output holds the lines it printed.
''' </summary>
Public Class IdoServer
    Implements IDisposable

    Public ReadOnly Port As Integer = FreePort()
    Public ReadOnly Uploads As String = IO.Path.Combine(IO.Path.GetTempPath(), "idoserver-" & Guid.NewGuid().ToString("N"))
    Public ReadOnly Output As New Concurrent.ConcurrentQueue(Of String)
    Private ReadOnly _process As Process

    Public Sub New()
        Dim exe As String = IO.Path.GetFullPath(IO.Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "..", "..", "..", "..", "stubs", "IDOServer", "bin", "Debug", "IDOServer.exe"))
        _process = New Process With {.StartInfo = New ProcessStartInfo("mono", """" & exe & """ " & Port & " """ & Uploads & """") With {.UseShellExecute = False, .RedirectStandardOutput = True}}
        ' The server's first line says that it listens.
        Dim listening As New ManualResetEvent(False)
        AddHandler _process.OutputDataReceived,
            Sub(s, e)
                If e.Data IsNot Nothing Then Output.Enqueue(e.Data)
                listening.Set()
            End Sub
        _process.Start()
        _process.BeginOutputReadLine()
        If Not listening.WaitOne(TimeSpan.FromSeconds(30)) OrElse Output.IsEmpty Then Throw New Exception("The IDO stand-in server did not start.")
    End Sub

    Public ReadOnly Property Url As String
        Get
            Return "http://127.0.0.1:" & Port & "/IDORequestService/RequestService.aspx"
        End Get
    End Property

    Public Shared Function FreePort() As Integer
        Dim listener As New TcpListener(Net.IPAddress.Loopback, 0)
        listener.Start()
        FreePort = CType(listener.LocalEndpoint, Net.IPEndPoint).Port
        listener.Stop()
    End Function

    ''' <summary>
    ''' Runs a test body in an application domain whose .config, the test's own, has the programs'
    ''' SkyApiBaseUrl pointed at the port, as a program's own .config does. The body finds the port
    ''' as the domain's "Port" and hands back what it saw as "Result".
    ''' </summary>
    Public Shared Function RunWithVendorApi(ByVal port As Integer, ByVal body As CrossAppDomainDelegate) As String
        Dim file As String = IO.Path.GetTempFileName()
        Dim config As XDocument = XDocument.Load(AppDomain.CurrentDomain.SetupInformation.ConfigurationFile)
        Dim settings As XElement = config.Root.Element("appSettings")
        If settings Is Nothing Then
            settings = <appSettings/>
            config.Root.AddFirst(settings)
        End If
        settings.Elements().Where(Function(a) a.@key = "SkyApiBaseUrl").Remove()
        settings.Add(<add key="SkyApiBaseUrl" value=<%= "http://127.0.0.1:" & port & "/api" %>/>)
        config.Save(file)
        Dim domain As AppDomain = AppDomain.CreateDomain("vendor api", Nothing, New AppDomainSetup With {.ApplicationBase = AppDomain.CurrentDomain.BaseDirectory, .ConfigurationFile = file})
        Try
            domain.SetData("Port", port)
            domain.SetData("Body", body)
            domain.DoCallBack(AddressOf RunBody)
            If domain.GetData("Failure") IsNot Nothing Then Throw New Exception(CStr(domain.GetData("Failure")))
            Return CStr(domain.GetData("Result"))
        Finally
            AppDomain.Unload(domain)
            IO.File.Delete(file)
        End Try
    End Function

    ''' <summary>Runs the domain's body and keeps what went wrong as text, as the assertions' exceptions can't leave the domain.</summary>
    Private Shared Sub RunBody()
        Try
            CType(AppDomain.CurrentDomain.GetData("Body"), CrossAppDomainDelegate)()
        Catch ex As Exception
            AppDomain.CurrentDomain.SetData("Failure", ex.ToString())
        End Try
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        If Not _process.HasExited Then _process.Kill()
        _process.Dispose()
        If IO.Directory.Exists(Uploads) Then IO.Directory.Delete(Uploads, True)
    End Sub
End Class

''' <summary>
''' The UI thread of a test run. Mono's Windows Forms keeps to the thread that made the first control
''' of the process (it gets every await continuation), so that thread is made first and runs its
''' message loop as long as the tests run.
''' </summary>
Public Module UiThread

    Public ReadOnly UiHost As Control = StartUiHost()

    Private Function StartUiHost() As Control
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

    ''' <summary>Closes the open message box and hands its text on; Nothing while none is open.</summary>
    Public Function MessageText() As String
        Dim box As Form = Application.OpenForms.Cast(Of Form)().FirstOrDefault(Function(f) f.GetType().Name = "MessageBoxForm")
        If box Is Nothing Then Return Nothing
        Dim text As String = CStr(box.GetType().GetField("msgbox_text", BindingFlags.Instance Or BindingFlags.NonPublic).GetValue(box))
        box.Close()
        Return text
    End Function

End Module

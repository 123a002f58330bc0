' Stand-in for Windows' task scheduler and the .NET wrapper the ElnoTra add-in uses
' (Microsoft.Win32.TaskScheduler); the served wrapper can't run off Windows. Only the members the
' add-in calls. A registered task is kept as an XML file, <name>.xml, in the folder
' <local application data>/TaskScheduler/Tasks of this machine; the stand-in never runs tasks and
' keeps no account password.
Imports System.Xml.Linq

Namespace Microsoft.Win32.TaskScheduler

    ''' <summary>
    ''' Only three of the wrapper's logon types are declared here, with the wrapper's numeric
    ''' values; others, such as S4U or ServiceAccount, are absent.
    ''' </summary>
    Public Enum TaskLogonType
        None = 0
        Password = 1
        InteractiveToken = 3
    End Enum

    Public Class TaskService
        Implements IDisposable

        ''' <summary>The scheduler of this machine (targetServer "" or Nothing) for the current user.</summary>
        Public Sub New(Optional targetServer As String = Nothing, Optional userName As String = Nothing, Optional accountDomain As String = Nothing, Optional password As String = Nothing, Optional forceV1 As Boolean = False)
            ' A non-empty targetServer throws here, where the wrapper would connect to that
            ' machine's scheduler; userName, accountDomain, password and forceV1 are ignored.
            If Not String.IsNullOrEmpty(targetServer) Then Throw New NotSupportedException("Only this machine's task scheduler is available.")
            RootFolder = New TaskFolder("\")
        End Sub

        Friend Shared ReadOnly Property StoreFolder As String
            Get
                Dim folder As String = IO.Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.LocalApplicationData), "TaskScheduler", "Tasks")
                IO.Directory.CreateDirectory(folder)
                Return folder
            End Get
        End Property

        Public ReadOnly Property RootFolder As TaskFolder

        Public ReadOnly Property AllTasks As IEnumerable(Of Task)
            Get
                ' Tasks are read from the XML files in one store folder, ordered by file name,
                ' rather than from the scheduler's folder tree.
                Return IO.Directory.GetFiles(StoreFolder, "*.xml").OrderBy(Function(f) f).Select(Function(f) New Task(IO.Path.GetFileNameWithoutExtension(f))).ToList()
            End Get
        End Property

        Public Function NewTask() As TaskDefinition
            Return New TaskDefinition()
        End Function

        Public Sub Dispose() Implements IDisposable.Dispose
        End Sub
    End Class

    Public Class TaskFolder
        Friend Sub New(path As String)
            Me.Path = path
        End Sub

        Public ReadOnly Property Path As String

        ''' <summary>Saves the definition under the name, replacing a task of that name.</summary>
        Public Function RegisterTaskDefinition(path As String, definition As TaskDefinition) As Task
            ' The folder's own Path is never used: every registration saves into the one store
            ' folder and replaces a file of that name, whereas the wrapper registers the task
            ' under this folder.
            Dim name As String = path.TrimStart("\"c)
            If name = "" OrElse name.IndexOfAny(IO.Path.GetInvalidFileNameChars()) >= 0 Then Throw New ArgumentException("The task name is not valid.", NameOf(path))
            definition.ToXml().Save(IO.Path.Combine(TaskService.StoreFolder, name & ".xml"))
            Return New Task(name)
        End Function
    End Class

    Public Class Task
        Friend Sub New(name As String)
            Me.Name = name
        End Sub

        Public ReadOnly Property Name As String

        Public ReadOnly Property Path As String
            Get
                Return "\" & Name
            End Get
        End Property
    End Class

    Public Class TaskDefinition
        Implements IDisposable

        Public ReadOnly Property Principal As New TaskPrincipal
        Public ReadOnly Property RegistrationInfo As New TaskRegistrationInfo
        Public ReadOnly Property Settings As New TaskSettings
        Public ReadOnly Property Actions As New List(Of Action)
        Public ReadOnly Property Triggers As New List(Of Trigger)

        ''' <summary>The task as the scheduler keeps it.</summary>
        Friend Function ToXml() As XElement
            Return New XElement("Task",
                New XElement("RegistrationInfo", New XElement("Description", RegistrationInfo.Description)),
                New XElement("Principals", New XElement("Principal", New XElement("LogonType", Principal.LogonType.ToString()))),
                New XElement("Settings",
                    New XElement("Enabled", Settings.Enabled),
                    New XElement("DisallowStartIfOnBatteries", Settings.DisallowStartIfOnBatteries),
                    New XElement("RunOnlyIfIdle", Settings.RunOnlyIfIdle),
                    New XElement("AllowDemandStart", Settings.AllowDemandStart),
                    New XElement("AllowHardTerminate", Settings.AllowHardTerminate),
                    New XElement("ExecutionTimeLimit", Xml.XmlConvert.ToString(Settings.ExecutionTimeLimit))),
                New XElement("Triggers", Triggers.Select(Function(t) t.ToXml())),
                New XElement("Actions", Actions.Select(Function(a) a.ToXml())))
        End Function

        Public Sub Dispose() Implements IDisposable.Dispose
        End Sub
    End Class

    Public Class TaskPrincipal
        Public Property LogonType As TaskLogonType = TaskLogonType.InteractiveToken
    End Class

    Public Class TaskRegistrationInfo
        Public Property Description As String = ""
    End Class

    Public Class TaskSettings
        Public Property Enabled As Boolean = True
        Public Property DisallowStartIfOnBatteries As Boolean = True
        Public Property RunOnlyIfIdle As Boolean = False
        Public Property AllowDemandStart As Boolean = True
        Public Property AllowHardTerminate As Boolean = True
        Public Property ExecutionTimeLimit As TimeSpan = TimeSpan.FromDays(3)
    End Class

    Public MustInherit Class Action
        Implements IDisposable

        Friend MustOverride Function ToXml() As XElement

        Public Sub Dispose() Implements IDisposable.Dispose
        End Sub
    End Class

    ''' <summary>Starts a program.</summary>
    Public Class ExecAction
        Inherits Action

        Public Property Path As String = ""
        Public Property Arguments As String = ""
        Public Property WorkingDirectory As String = ""

        Friend Overrides Function ToXml() As XElement
            Return New XElement("Exec", New XElement("Command", Path), New XElement("Arguments", Arguments), New XElement("WorkingDirectory", WorkingDirectory))
        End Function

        Public Overrides Function ToString() As String
            Return Path & " " & Arguments
        End Function
    End Class

    Public MustInherit Class Trigger
        Implements IDisposable

        Public Property Enabled As Boolean = True
        Public Property StartBoundary As DateTime = DateTime.Now

        Friend MustOverride Function ToXml() As XElement

        Public Sub Dispose() Implements IDisposable.Dispose
        End Sub
    End Class

    ''' <summary>Runs every DaysInterval days at the time of day of StartBoundary.</summary>
    Public Class DailyTrigger
        Inherits Trigger

        Public Property DaysInterval As Short = 1

        Friend Overrides Function ToXml() As XElement
            Return New XElement("CalendarTrigger",
                New XElement("StartBoundary", StartBoundary.ToString("s")),
                New XElement("Enabled", Enabled),
                New XElement("ScheduleByDay", New XElement("DaysInterval", DaysInterval)))
        End Function

        Public Overrides Function ToString() As String
            Return "Daily, every " & DaysInterval & " day(s), starting " & StartBoundary.ToString("g")
        End Function
    End Class

End Namespace

Module Program
    ''' <summary>
    ''' Windows Forms needs a single-threaded apartment for the clipboard, drag-drop and common
    ''' dialogs.
    ''' </summary>
    <STAThread>
    Public Sub Main()
        ' The form resources name System.Resources.Extensions 4.0.0.0. Where the .config with the
        ' binding redirects of it and its dependencies is not found (a start through a backslash
        ' path under Mono), the copies beside the program serve.
        AddHandler AppDomain.CurrentDomain.AssemblyResolve,
            Function(s, e)
                Dim folder As String = IO.Path.GetDirectoryName(GetType(Program).Assembly.Location.Replace("\"c, IO.Path.DirectorySeparatorChar))
                Dim file As String = IO.Path.Combine(folder, New Reflection.AssemblyName(e.Name).Name & ".dll")
                Return If(IO.File.Exists(file), Reflection.Assembly.LoadFrom(file), Nothing)
            End Function
        Application.EnableVisualStyles()
        Application.SetCompatibleTextRenderingDefault(False)
        Application.Run(New MainForm())
    End Sub
End Module

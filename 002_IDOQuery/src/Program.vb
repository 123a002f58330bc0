Module Program
    ''' <summary>
    ''' Windows Forms needs a single-threaded apartment for the clipboard, drag-drop and common
    ''' dialogs.
    ''' </summary>
    <STAThread>
    Public Sub Main()
        Application.EnableVisualStyles()
        Application.SetCompatibleTextRenderingDefault(False)
        Application.Run(New MainForm())
    End Sub
End Module

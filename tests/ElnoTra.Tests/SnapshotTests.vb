Imports NPOI.SS.UserModel

''' <summary>
''' Snapshots of the processed workbook: local folder and PDF (from the window), SharePoint upload
''' to the stand-in server and a message saved into an Exchange stand-in folder.
''' </summary>
Public Class SnapshotTests
    Implements IClassFixture(Of IdoServer)

    ''' <summary>
    ''' The shared fixture. Besides IDO records, it takes SharePoint uploads into its Uploads folder
    ''' on Port.
    ''' </summary>
    Private ReadOnly _server As IdoServer

    Public Sub New(ByVal server As IdoServer)
        _server = server
    End Sub

    ''' <summary>The Exchange stand-in's folder of a mailbox, under the test program's folder.</summary>
    Private Shared Function MailboxFolder(ByVal user As String, ByVal folder As String) As String
        ' Making the folder before the run lets the Exchange lookup find it. Callers delete its
        ' parent, the mailbox's folder, afterwards.
        Return Directory.CreateDirectory(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "Mailboxes", user, folder)).FullName
    End Function

    ''' <summary>Runs the workbook from the window, as Open Excel Data does once a file is picked.</summary>
    Private Shared Sub RunInWindow(ByVal book As Book, ParamArray during As Func(Of Boolean)())
        ' The workbook is saved first, since the window opens the file from disk.
        book.Save()
        ' The window's start shows the licence message, which is answered first. Then
        ' FilePreProcessAsync is called on the window's thread with the file.
        Dim steps As New List(Of Func(Of Boolean)) From {Message("The license key is invalid"), Function() Raise(Window(Of MainForm)(), "FilePreProcessAsync", book.File)}
        steps.AddRange(during)
        ' RunDone comes last, so Play closes the window only once the run is over.
        steps.Add(RunDone())
        Play(Sub() Application.Run(New MainForm), steps.ToArray())
    End Sub

    ''' <summary>
    ''' The Trans row targets local &amp; "\Report", the folder made here, so its copy lands inside
    ''' that folder and is named after it. The Hoses row's target ends in a backslash, so its PDF is
    ''' named after the workbook.
    ''' </summary>
    <Fact>
    Public Sub LocalFolderGetsADatedWorkbookAndPdf()
        Using book As New Book(".xlsx")
            ' A named target in a folder of the same name lands in that folder.
            Dim local As String = Directory.CreateDirectory(Path.Combine(book.Folder, "Report")).FullName
            ' The paths are given with backslashes. Hide Sheet and Archive Sheet shape what the
            ' copy holds.
            book.Row(_server.Url, "Trans", "FILTERSELECT", "SLMatltrans", "Filter", "Item = 'A-300'", "Snapshot Local Directory", local.Replace("/", "\") & "\Report", "Hide Sheet", "x", "Archive Sheet", "x")
            book.Row(_server.Url, "Hoses", "FILTERSELECT", "SLMatltrans", "Filter", "Item = 'B-200'", "Snapshot Local Directory", local.Replace("/", "\") & "\", "Snapshot PDF", "x")
            RunInWindow(book)
            Dim copy As IWorkbook = Book.Open(Directory.GetFiles(local, "Report (*).xlsx").Single())
            ' The snapshot copy has no ConfigInfo sheet.
            Assert.Equal(-1, copy.GetSheetIndex("ConfigInfo"))
            Assert.True(copy.IsSheetHidden(copy.GetSheetIndex("Trans")))
            ' Archive Sheet adds a visible sheet whose name starts "Trans 2", beside the hidden
            ' Trans sheet.
            Assert.Contains(Enumerable.Range(0, copy.NumberOfSheets), Function(i) copy.GetSheetName(i).StartsWith("Trans 2") AndAlso Not copy.IsSheetHidden(i))
            ' Every PDF file starts with the %PDF signature.
            Assert.StartsWith("%PDF", File.ReadAllText(Directory.GetFiles(local, "book (*).pdf").Single()))
        End Using
    End Sub

    ''' <summary>
    ''' The directory URL points at the fixture's port. The upload lands under Uploads in a folder
    ''' named after the URL's last segment.
    ''' </summary>
    <Fact>
    Public Sub SharePointDirectoryReceivesTheUpload()
        Using book As New Book(".xlsx")
            book.Row(_server.Url, "Trans", "FILTERSELECT", "SLMatltrans", "Filter", "Item = 'A-300'", "Snapshot SharePoint Directory", "http://127.0.0.1:" & _server.Port & "/sharepoint/Shared Documents/",
                     "Snapshot SharePoint Username", "spuser", "Snapshot SharePoint Password", "sppass123")
            book.RunUnattended()
            ' Single() also proves that exactly one workbook copy was uploaded.
            Dim copy As IWorkbook = Book.Open(Directory.GetFiles(Path.Combine(_server.Uploads, "Shared Documents"), "book (*).xlsx").Single())
            Assert.Equal(-1, copy.GetSheetIndex("ConfigInfo"))
            Assert.Equal("A-300", copy.GetSheet("Trans").GetRow(1).GetCell(0).StringCellValue)
        End Using
    End Sub

    ''' <summary>
    ''' Archive is made beforehand so the named Exchange folder exists. Finally removes the mailbox
    ''' folder even when an assert fails.
    ''' </summary>
    <Fact>
    Public Sub ExchangeFolderReceivesAMessageWithTheSnapshot()
        Dim archive As String = MailboxFolder("archiver@example.test", "Archive")
        Try
            Using book As New Book(".xls")
                book.Row(_server.Url, "Trans", "FILTERSELECT", "SLMatltrans", "Filter", "Item = 'A-300'", "Snapshot Exchange Folder", "\Archive\", "Snapshot Exchange Username", "archiver@example.test",
                         "Snapshot Exchange ClientId", "client", "Snapshot Exchange TenantId", "tenant", "Snapshot Exchange Secret", "secret")
                book.RunUnattended()
            End Using
            Dim message As String = File.ReadAllText(Directory.GetFiles(archive, "*.eml").Single())
            ' An .xls snapshot carries the Excel.Sheet.8 item class.
            Assert.Contains("X-Item-Class: IPM.Document.Excel.Sheet.8", message)
            ' The attachment name is the workbook's name followed by seventeen digits in
            ' parentheses.
            Assert.Matches("filename=""book \(\d{17}\)\.xls""", message)
        Finally
            Directory.Delete(Path.GetDirectoryName(archive), True)
        End Try
    End Sub

    ''' <summary>
    ''' Both uploads fail in one run. The SharePoint password is wrong, and the Exchange folder
    ''' \Missing\ is never made; only Archive is.
    ''' </summary>
    <Fact>
    Public Sub WrongSharePointPasswordAndMissingExchangeFolderAreShownOnceInTheWindow()
        Dim archive As String = MailboxFolder("archiver2@example.test", "Archive")
        Dim seen As New List(Of String)
        Try
            Using book As New Book(".xlsx")
                book.Row(_server.Url, "Trans", "FILTERSELECT", "SLMatltrans", "Filter", "Item = 'A-300'", "Snapshot SharePoint Directory", "http://127.0.0.1:" & _server.Port & "/sharepoint/Shared Documents/",
                         "Snapshot SharePoint Username", "spuser", "Snapshot SharePoint Password", "wrong",
                         "Snapshot Exchange Folder", "\Missing\", "Snapshot Exchange Username", "archiver2@example.test",
                         "Snapshot Exchange ClientId", "client", "Snapshot Exchange TenantId", "tenant", "Snapshot Exchange Secret", "secret")
                ' seen collects each message box text the step observes while it waits.
                RunInWindow(book, Message("Could not archive file to SharePoint", seen))
            End Using
        Finally
            Directory.Delete(Path.GetDirectoryName(archive), True)
        End Try
        ' A single box holds both failures: SharePoint's 401 and the Exchange folder error.
        Assert.Single(seen)
        Assert.Contains("(401)", seen(0))
        Assert.Contains("Could not archive file to Exchange: Could not find folder: \Missing\", seen(0))
        ' The refused upload leaves no folder in Uploads.
        Assert.False(Directory.Exists(Path.Combine(_server.Uploads, "Shared Documents")))
    End Sub

End Class

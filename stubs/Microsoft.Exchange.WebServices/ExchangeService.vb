' Stand-in for Exchange Web Services (Microsoft.Exchange.WebServices.Data): Exchange can't be had
' here. Each mailbox is a folder under a root folder on this machine (appSettings key
' "ExchangeMailboxRoot" in the program's .config, relative to the program's folder, default
' "Mailboxes"), its folders are subfolders and its items are .eml files. Only the members ElnoTra
' calls.
Imports System.Configuration

Namespace Data

    Public Enum ExchangeVersion
        Exchange2013_SP1
    End Enum

    Public Enum ConnectingIdType
        SmtpAddress
    End Enum

    Public Class ExchangeCredentials
    End Class

    Public Class OAuthCredentials
        Inherits ExchangeCredentials
        Public ReadOnly Property Token As String

        Public Sub New(token As String)
            Me.Token = token
        End Sub
    End Class

    Public Class WebCredentials
        Inherits ExchangeCredentials
        Public ReadOnly Property Username As String

        Public Sub New(username As String, password As String, domain As String)
            Me.Username = username
        End Sub
    End Class

    Public Class ImpersonatedUserId
        Public ReadOnly Property Id As String

        Public Sub New(idType As ConnectingIdType, id As String)
            Me.Id = id
        End Sub
    End Class

    ''' <summary>
    ''' The connection. Url, credentials and headers are kept; the mailbox store is the folder tree.
    ''' </summary>
    Public Class ExchangeService
        Public Property Url As Uri
        Public Property Credentials As ExchangeCredentials
        Public Property TraceEnabled As Boolean
        Public Property ImpersonatedUserId As ImpersonatedUserId
        Public ReadOnly Property HttpHeaders As New Dictionary(Of String, String)

        Public Sub New(version As ExchangeVersion)
        End Sub

        Public Function FindFolders(parentFolderId As FolderId, view As FolderView) As FindFoldersResults
            Dim dir As String = MailboxStore.Resolve(parentFolderId)
            Return New FindFoldersResults(Directory.GetDirectories(dir).OrderBy(Function(d) d).Take(view.PageSize).Select(Function(d) New Folder(d)))
        End Function

        Public Function FindItems(parentFolderId As FolderId, queryString As String, view As ItemView) As FindItemsResults(Of Item)
            Dim dir As String = MailboxStore.Resolve(parentFolderId)
            Return New FindItemsResults(Of Item)(Directory.GetFiles(dir, "*.eml").OrderBy(Function(f) f).Take(view.PageSize).Select(Function(f) Item.Load(Me, f)))
        End Function
    End Class

    ''' <summary>
    ''' Maps folder ids to folders of the store. An id that the stand-in hands out carries its folder;
    ''' an id made from a string is never found, as a licence server's stand-in always refuses.
    ''' </summary>
    Friend Module MailboxStore
        Friend ReadOnly Property Root As String
            Get
                Dim r As String = ConfigurationManager.AppSettings("ExchangeMailboxRoot")
                If r Is Nothing OrElse r.Trim() = "" Then r = "Mailboxes"
                Return Path.Combine(AppDomain.CurrentDomain.BaseDirectory, r)
            End Get
        End Property

        Friend Function Resolve(id As FolderId) As String
            Dim dir As String = Nothing
            If id.UniqueId IsNot Nothing Then
                dir = id.FolderPath
            ElseIf id.FolderName = WellKnownFolderName.PublicFoldersRoot Then
                dir = Path.Combine(Root, "Public Folders")
            Else
                dir = Path.Combine(Root, If(id.Mailbox, ""))
            End If
            If dir Is Nothing OrElse Not Directory.Exists(dir) Then Throw New Exception("The specified folder could not be found in the store.")
            Return dir
        End Function
    End Module

End Namespace

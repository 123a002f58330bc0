' Stand-in for Exchange Web Services: folders, ids, views and property sets (see ExchangeService.vb).
Namespace Data

    Public Enum WellKnownFolderName
        MsgFolderRoot
        PublicFoldersRoot
    End Enum

    Public Enum FolderTraversal
        Shallow
    End Enum

    Public Enum BasePropertySet
        IdOnly
    End Enum

    Public Class FolderId
        Public ReadOnly Property UniqueId As String
        Public ReadOnly Property FolderName As WellKnownFolderName
        Public ReadOnly Property Mailbox As String
        ''' <summary>The folder of an id that the stand-in handed out; Nothing in one made from a string.</summary>
        Friend ReadOnly FolderPath As String

        ''' <summary>
        ''' An id made here from a string never leads to a folder: searching or binding with it
        ''' throws, where EWS finds the folder that the unique id names.
        ''' </summary>
        Public Sub New(uniqueId As String)
            Me.UniqueId = uniqueId
        End Sub

        Friend Sub New(folder As String, uniqueId As String)
            Me.New(uniqueId)
            FolderPath = folder
        End Sub

        Public Sub New(folderName As WellKnownFolderName, mailbox As String)
            Me.FolderName = folderName
            Me.Mailbox = mailbox
        End Sub
    End Class

    Public Class Folder
        Public ReadOnly Property Id As FolderId
        Public ReadOnly Property DisplayName As String

        Friend Sub New(dir As String)
            ' Each Folder gets a new random unique id, so finding the same folder twice gives two
            ' different ids, where in EWS a folder keeps one id.
            Id = New FolderId(dir, Guid.NewGuid().ToString("N"))
            DisplayName = Path.GetFileName(dir.TrimEnd(Path.DirectorySeparatorChar))
        End Sub

        Public Shared Function Bind(service As ExchangeService, id As FolderId) As Folder
            If service Is Nothing Then Throw New ArgumentNullException(NameOf(service))
            Return New Folder(MailboxStore.Resolve(id))
        End Function
    End Class

    Public Class FindFoldersResults
        Implements IEnumerable(Of Folder)
        Private ReadOnly _folders As List(Of Folder)

        Friend Sub New(folders As IEnumerable(Of Folder))
            _folders = folders.ToList()
        End Sub

        Public Function GetEnumerator() As IEnumerator(Of Folder) Implements IEnumerable(Of Folder).GetEnumerator
            Return _folders.GetEnumerator()
        End Function

        Private Function GetEnumerator1() As Collections.IEnumerator Implements Collections.IEnumerable.GetEnumerator
            Return _folders.GetEnumerator()
        End Function
    End Class

    Public Class FindItemsResults(Of TItem As Item)
        Public ReadOnly Property Items As List(Of TItem)

        Friend Sub New(items As IEnumerable(Of TItem))
            Me.Items = items.ToList()
        End Sub
    End Class

    Public Class PropertyDefinitionBase
    End Class

    Public Class PropertyDefinition
        Inherits PropertyDefinitionBase
        Public ReadOnly Property Name As String

        Friend Sub New(name As String)
            Me.Name = name
        End Sub
    End Class

    Public NotInheritable Class FolderSchema
        Public Shared ReadOnly DisplayName As New PropertyDefinition("DisplayName")
    End Class

    Public Class PropertySet
        Public ReadOnly Property BasePropertySet As BasePropertySet
        Public ReadOnly Property AdditionalProperties As List(Of PropertyDefinitionBase)

        Public Sub New(basePropertySet As BasePropertySet, ParamArray additionalProperties As PropertyDefinitionBase())
            Me.BasePropertySet = basePropertySet
            Me.AdditionalProperties = additionalProperties.ToList()
        End Sub
    End Class

    Public Class FolderView
        Public ReadOnly Property PageSize As Integer
        Public Property PropertySet As PropertySet
        Public Property Traversal As FolderTraversal

        Public Sub New(pageSize As Integer)
            Me.PageSize = pageSize
        End Sub
    End Class

    Public Class ItemView
        Public ReadOnly Property PageSize As Integer
        Public Property PropertySet As PropertySet

        Public Sub New(pageSize As Integer)
            Me.PageSize = pageSize
        End Sub
    End Class

End Namespace

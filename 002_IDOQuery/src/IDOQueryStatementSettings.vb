' Holds one saved query statement (collection name, properties, filter, sort and record cap) and
' stores each one as an encrypted text file under the user's
' ApplicationData\IDOQuery\IDOQueryStatementSettings folder. Save joins the five values with the
' "[<DRI>]" delimiter, encrypts them through Crypto and names the file from a hash of the display
' label. The identifier constructor reverses this. Load rebuilds every file in the folder, newest
' first, and returns at most 25.
Imports System.IO

Public Class IDOQueryStatementSettings

    Public Property IDOName As String
    Public Property IDOProperties As String
    Public Property IDOFilter As String
    Public Property IDOSort As String
    Public Property IDORecordCap As String
    Public ReadOnly Property IDOQueryLabel As String
        Get
            ' For example, name "SLItems", filter "Item LIKE 'A%'" and sort "Item" give "SLItems |
            ' Item LIKE 'A%' | Item". A blank filter or sort adds no separator.
            Dim strLabel As String = Me.IDOName

            If Not Me.IDOFilter.Trim = "" Then
                strLabel &= " | " & Me.IDOFilter
            End If

            If Not Me.IDOSort.Trim = "" Then
                strLabel &= " | " & Me.IDOSort
            End If

            Return strLabel
        End Get
    End Property

    Public Sub New()
        Me.IDOName = ""
        ' The parameterless constructor sets every property to a non-Nothing value, so the Trim
        ' calls in IDOQueryStatementSettings and Save do not fail on a new instance.
        Me.IDOProperties = "*"
        Me.IDOFilter = ""
        Me.IDOSort = ""
        Me.IDORecordCap = "-1"
    End Sub

    ''' <summary>
    ''' The identifier is a bare file name in the settings folder. If the folder or the file is
    ''' absent, the object keeps the defaults set by Me.New.
    ''' </summary>
    Public Sub New(ByVal identifier As String)
        Me.New()

        Try
            Dim strSettingsFolder As String = Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData), "IDOQuery", "IDOQueryStatementSettings")
            If Directory.Exists(strSettingsFolder) Then
                If File.Exists(strSettingsFolder & "\" & identifier) Then
                    ' The decrypted text must split into at least five parts, in the same order
                    ' Save writes them. Fewer parts raise an index error, which is rethrown to the
                    ' caller.
                    Dim strStatementSettingsArray() As String = Crypto.Decrypt(File.ReadAllText(strSettingsFolder & "\" & identifier)).Split(New String() {"[<DRI>]"}, StringSplitOptions.None)

                    Me.IDOName = strStatementSettingsArray(0)
                    Me.IDOProperties = strStatementSettingsArray(1)
                    Me.IDOFilter = strStatementSettingsArray(2)
                    Me.IDOSort = strStatementSettingsArray(3)
                    Me.IDORecordCap = strStatementSettingsArray(4)
                End If
            End If
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    Private Function GetIdentifier() As String
        ' The file name is the decimal text of the label's hash, which can carry a minus sign.
        ' Only name, filter and sort feed the label, so two statements that differ only in
        ' properties or record cap map to the same file and the later save replaces the earlier
        ' one.
        Return Me.IDOQueryLabel.GetHashCode().ToString()
    End Function

    Public Sub Save()
        Try
            ' The label is blank only when the name, filter and sort are all blank, so such a
            ' statement is never written.
            If Me.IDOQueryLabel.Trim = "" Then
                Exit Sub
            End If

            Dim strSettingsFolder As String = Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData), "IDOQuery", "IDOQueryStatementSettings")
            If Not Directory.Exists(strSettingsFolder) Then
                Directory.CreateDirectory(strSettingsFolder)
            End If

            Dim strIdentifier As String = Me.GetIdentifier

            If File.Exists(strSettingsFolder & "\" & strIdentifier) Then
                ' Rewriting the file gives it the newest LastWriteTime, which moves this statement
                ' to the front of the list Load returns.
                File.Delete(strSettingsFolder & "\" & strIdentifier)
            End If

            Dim strStatementSettingsArray(4) As String
            strStatementSettingsArray(0) = Me.IDOName
            strStatementSettingsArray(1) = Me.IDOProperties
            strStatementSettingsArray(2) = Me.IDOFilter
            strStatementSettingsArray(3) = Me.IDOSort
            strStatementSettingsArray(4) = Me.IDORecordCap

            ' A value that itself contains "[<DRI>]" would add extra parts on reading and shift
            ' the later fields out of position.
            Dim strStatementSettings As String = String.Join("[<DRI>]", strStatementSettingsArray)
            Dim strEncryptedStatementSettings As String = Crypto.Encrypt(strStatementSettings)

            File.WriteAllText(strSettingsFolder & "\" & strIdentifier, strEncryptedStatementSettings)

        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    Public Overrides Function ToString() As String
        Return Me.IDOQueryLabel
    End Function

    Public Shared Function Load() As List(Of IDOQueryStatementSettings)
        Try
            Dim strSettingsFolder As String = Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData), "IDOQuery", "IDOQueryStatementSettings")
            If Not Directory.Exists(strSettingsFolder) Then
                Directory.CreateDirectory(strSettingsFolder)
            End If

            ' Every file at the top level of the folder is treated as a saved statement and passed
            ' to the identifier constructor.
            Dim arrFiles As String() = Directory.GetFiles(strSettingsFolder, "*.*", SearchOption.TopDirectoryOnly)

            Dim listFiles As New List(Of Tuple(Of String, DateTime))

            If Not arrFiles Is Nothing AndAlso arrFiles.Length > 0 Then
                For Each fileName In arrFiles
                    listFiles.Add(New Tuple(Of String, DateTime)(System.IO.Path.GetFileName(fileName), (New IO.FileInfo(fileName)).LastWriteTime))
                Next
            End If

            Dim listIdentifiers As New List(Of String)
            If listFiles.Count > 0 Then
                ' Sorting by LastWriteTime descending puts the most recently saved statements
                ' first.
                listIdentifiers = (From fad In listFiles Order By fad.Item2 Descending Select fad.Item1).ToList()
            End If

            Dim listIDOQueryStatementSettings As New List(Of IDOQueryStatementSettings)

            ' Every file is decrypted and parsed before the 25-item cap is applied, so a single
            ' bad file fails the whole load, and the cap trims only the returned list.
            For Each identifier In listIdentifiers
                listIDOQueryStatementSettings.Add(New IDOQueryStatementSettings(identifier))
            Next

            'Limit this to 25 custom queries.
            listIDOQueryStatementSettings = listIDOQueryStatementSettings.Take(25).ToList


            Return listIDOQueryStatementSettings

        Catch ex As Exception
            Throw ex
        End Try
    End Function


End Class

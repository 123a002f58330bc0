' Stand-in for Exchange Web Services: items (see ExchangeService.vb). An item saved into a folder
' is a MIME .eml file there: subject, item class, read flag and extended properties as headers,
' attachments as base64 parts.
Imports System.Globalization

Namespace Data

    Public Enum MapiPropertyType
        [String]
        [Integer]
        [Boolean]
        [Double]
        SystemTime
    End Enum

    Public Enum ConflictResolutionMode
        AlwaysOverwrite
    End Enum

    Public Class ExtendedPropertyDefinition
        Inherits PropertyDefinitionBase
        Public ReadOnly Property PropertySetId As Guid
        Public ReadOnly Property Name As String
        Public ReadOnly Property MapiType As MapiPropertyType

        Public Sub New(propertySetId As Guid, name As String, mapiType As MapiPropertyType)
            Me.PropertySetId = propertySetId
            Me.Name = name
            Me.MapiType = mapiType
        End Sub
    End Class

    Public Class ExtendedProperty
        Public ReadOnly Property PropertyDefinition As ExtendedPropertyDefinition
        Public Property Value As Object

        Friend Sub New(definition As ExtendedPropertyDefinition, value As Object)
            PropertyDefinition = definition
            Me.Value = value
        End Sub
    End Class

    Public Class ExtendedPropertyCollection
        Inherits List(Of ExtendedProperty)

        Friend Sub SetValue(definition As ExtendedPropertyDefinition, value As Object)
            ' Properties are matched by name alone, so definitions with the same name but another
            ' property set id or type share one value; EWS tells them apart by the whole
            ' definition.
            Dim ep As ExtendedProperty = Find(Function(p) p.PropertyDefinition.Name = definition.Name)
            If ep Is Nothing Then Add(New ExtendedProperty(definition, value)) Else ep.Value = value
        End Sub
    End Class

    Public Class Attachment
        Public Property Name As String
        Public Property IsInline As Boolean
        Friend Content As Byte()
    End Class

    Public Class FileAttachment
        Inherits Attachment
        Public ReadOnly Property FileName As String

        Friend Sub New(fileName As String)
            Me.FileName = fileName
            Name = Path.GetFileName(fileName)
            ' The file is read as soon as it is added, so a missing file throws here; EWS reads it
            ' only when the item is saved.
            Content = File.ReadAllBytes(fileName)
        End Sub
    End Class

    Public Class AttachmentCollection
        Inherits List(Of Attachment)

        Public Function AddFileAttachment(fileName As String) As FileAttachment
            Dim a As New FileAttachment(fileName)
            Add(a)
            Return a
        End Function
    End Class

    Public Class Item
        Private _file As String
        Public Property Subject As String = ""
        Public Property ItemClass As String = "IPM.Note"
        Public Property IsRead As Boolean
        Public ReadOnly Property ExtendedProperties As New ExtendedPropertyCollection
        Public ReadOnly Property Attachments As New AttachmentCollection

        Public Sub New(service As ExchangeService)
            If service Is Nothing Then Throw New ArgumentNullException(NameOf(service))
        End Sub

        Public Sub SetExtendedProperty(definition As ExtendedPropertyDefinition, value As Object)
            ExtendedProperties.SetValue(definition, value)
        End Sub

        Public Sub Save(parentFolderId As FolderId)
            ' Each Save writes a new file, so saving one item twice leaves two copies, where EWS
            ' refuses to save an item that already has an id.
            _file = Path.Combine(MailboxStore.Resolve(parentFolderId), Guid.NewGuid().ToString("N") & ".eml")
            Write()
        End Sub

        Public Sub Update(mode As ConflictResolutionMode)
            If _file Is Nothing OrElse Not File.Exists(_file) Then Throw New Exception("The specified object was not found in the store.")
            Write()
        End Sub

        Private Shared Function OneLine(text As String) As String
            Return If(text, "").Replace(vbCr, " ").Replace(vbLf, " ")
        End Function

        Private Sub Write()
            Dim boundary As String = "=_" & Guid.NewGuid().ToString("N")
            Using w As New StreamWriter(_file, False)
                w.WriteLine("Subject: " & OneLine(Subject))
                w.WriteLine("X-Item-Class: " & ItemClass)
                w.WriteLine("X-Is-Read: " & IsRead.ToString())
                For Each ep As ExtendedProperty In ExtendedProperties
                    w.WriteLine("X-Property-" & ep.PropertyDefinition.Name & ": " & ep.PropertyDefinition.MapiType.ToString() & ";" & OneLine(Convert.ToString(ep.Value, CultureInfo.InvariantCulture)))
                Next
                w.WriteLine("MIME-Version: 1.0")
                w.WriteLine("Content-Type: multipart/mixed; boundary=""" & boundary & """")
                For Each a As Attachment In Attachments
                    w.WriteLine()
                    w.WriteLine("--" & boundary)
                    w.WriteLine("Content-Type: application/octet-stream; name=""" & a.Name & """")
                    w.WriteLine("Content-Disposition: " & If(a.IsInline, "inline", "attachment") & "; filename=""" & a.Name & """")
                    w.WriteLine("Content-Transfer-Encoding: base64")
                    w.WriteLine()
                    w.WriteLine(Convert.ToBase64String(a.Content, Base64FormattingOptions.InsertLineBreaks))
                Next
                w.WriteLine()
                w.WriteLine("--" & boundary & "--")
            End Using
        End Sub

        ''' <summary>
        ''' Reads an item's headers back; attachments stay in the file.
        ''' </summary>
        Friend Shared Function Load(service As ExchangeService, file As String) As Item
            Dim it As New Item(service) With {._file = file}
            For Each line As String In IO.File.ReadLines(file)
                If line = "" Then Exit For
                Dim name As String = line.Substring(0, Math.Max(line.IndexOf(": "), 0))
                Dim value As String = line.Substring(name.Length + 2)
                If name = "Subject" Then
                    it.Subject = value
                ElseIf name = "X-Item-Class" Then
                    it.ItemClass = value
                ElseIf name = "X-Is-Read" Then
                    it.IsRead = Boolean.Parse(value)
                ElseIf name.StartsWith("X-Property-") Then
                    Dim type As MapiPropertyType = CType([Enum].Parse(GetType(MapiPropertyType), value.Substring(0, value.IndexOf(";"))), MapiPropertyType)
                    Dim text As String = value.Substring(value.IndexOf(";") + 1)
                    Dim v As Object = text
                    Select Case type
                        Case MapiPropertyType.Integer : v = Integer.Parse(text, CultureInfo.InvariantCulture)
                        Case MapiPropertyType.Boolean : v = Boolean.Parse(text)
                        Case MapiPropertyType.Double : v = Double.Parse(text, CultureInfo.InvariantCulture)
                        Case MapiPropertyType.SystemTime : v = Date.Parse(text, CultureInfo.InvariantCulture)
                    End Select
                    ' Definitions read back lose their property set id, and every stored property
                    ' is loaded whatever the view asked for; EWS returns only the requested
                    ' properties, with their own definitions.
                    it.ExtendedProperties.Add(New ExtendedProperty(New ExtendedPropertyDefinition(Guid.Empty, name.Substring(11), type), v))
                End If
            Next
            Return it
        End Function
    End Class

    Public Class PostItem
        Inherits Item

        Public Sub New(service As ExchangeService)
            MyBase.New(service)
        End Sub
    End Class

    Public Class EmailMessage
        Inherits Item

        Public Sub New(service As ExchangeService)
            MyBase.New(service)
        End Sub
    End Class

End Namespace

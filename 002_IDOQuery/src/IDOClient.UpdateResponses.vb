' Maps the XML replies of three IDO requests (a collection update, a logon-key request and a cache
' discard) onto classes that XmlSerializer can read and write. Each reply has an IDOResponse root
' with ProtocolVersion and SessionID attributes and one ResponseHeader element. The header holds
' the initiator, source and target names and a Type attribute, and the update and discard replies
' also carry an ErrorMessage element. Every property starts as an empty string or a new child
' object. As a result, a deserialized reply that lacks an element or attribute still has non-null
' members all the way down, so
' UpdateCollectionResponse.ResponseHeader.ResponseData.UpdateCollection.Name reads "" rather than
' Nothing.
Imports System.ServiceModel
Imports System.Xml
Imports System.Xml.Serialization
Imports System.Web

Partial Public Class IDOClient
    Inherits WebServiceClientBase

    Partial Public Class Models
        Partial Public Class UpdateCollectionResponseDataUpdateCollection

            ''' <summary>
            ''' XmlSerializer calls this parameterless constructor before it fills members from the
            ''' XML, so these seeds remain wherever the UpdateCollection element omits a child or
            ''' attribute. For example, &lt;UpdateCollection Name="Orders"/&gt; leaves CollectionID
            ''' and RefreshAfterUpdate as "" and LinkBy and ItemList as empty objects.
            ''' </summary>
            Public Sub New()
                LinkBy = New UpdateCollectionResponseDataLinkBy
                CollectionID = ""
                ItemList = New UpdateCollectionResponseDataItems
                Name = ""
                RefreshAfterUpdate = ""
            End Sub

            <XmlElement("LinkBy")>
            Public Property LinkBy() As UpdateCollectionResponseDataLinkBy
                Get
                    Return _LinkBy
                End Get
                Set(value As UpdateCollectionResponseDataLinkBy)
                    _LinkBy = value
                End Set
            End Property

            <XmlElement("CollectionID")>
            Public Property CollectionID() As String
                Get
                    Return _CollectionID
                End Get
                Set(value As String)
                    _CollectionID = value
                End Set
            End Property

            ''' <summary>
            ''' The XML element is named Items while the property is ItemList; the attribute, not
            ''' the property name, decides which tag is read and written, so renaming the property
            ''' does not change the wire format.
            ''' </summary>
            <XmlElement("Items")>
            Public Property ItemList() As UpdateCollectionResponseDataItems
                Get
                    Return _ItemList
                End Get
                Set(value As UpdateCollectionResponseDataItems)
                    _ItemList = value
                End Set
            End Property

            ''' <summary>
            ''' Name and RefreshAfterUpdate are attributes on the UpdateCollection element itself,
            ''' not child elements; RefreshAfterUpdate is kept as raw text, so callers must
            ''' interpret its value themselves.
            ''' </summary>
            <XmlAttribute("Name")>
            Public Property Name() As String
                Get
                    Return _Name
                End Get
                Set(value As String)
                    _Name = value
                End Set
            End Property

            <XmlAttribute("RefreshAfterUpdate")>
            Public Property RefreshAfterUpdate() As String
                Get
                    Return _RefreshAfterUpdate
                End Get
                Set(value As String)
                    _RefreshAfterUpdate = value
                End Set
            End Property
        End Class

        ''' <summary>
        ''' XmlRoot only takes effect when this class is serialized on its own; nested under a
        ''' header, the XmlElement name on the owning property decides the tag, which here is also
        ''' ResponseData.
        ''' </summary>
        <XmlRoot("ResponseData")>
        Public Class UpdateCollectionResponseData
            <XmlElement("UpdateCollection")>
            Public Property UpdateCollection() As UpdateCollectionResponseDataUpdateCollection = New UpdateCollectionResponseDataUpdateCollection
        End Class

        <XmlRoot("ResponseHeader")>
        Public Class UpdateCollectionResponseHeader
            <XmlElement("InitiatorType")>
            Public Property InitiatorType() As String = ""

            <XmlElement("InitiatorName")>
            Public Property InitiatorName() As String = ""

            <XmlElement("SourceName")>
            Public Property SourceName() As String = ""

            <XmlElement("TargetName")>
            Public Property TargetName() As String = ""

            <XmlElement("ResponseData")>
            Public Property ResponseData() As UpdateCollectionResponseData = New UpdateCollectionResponseData

            <XmlAttribute("Type")>
            Public Property Type() As String = ""

            ''' <summary>
            ''' The property is ErrorInfo but the XML element is ErrorMessage; it is created up
            ''' front so callers can read it without a null check when the reply carries no error.
            ''' </summary>
            <XmlElement("ErrorMessage")>
            Public Property ErrorInfo() As UpdateCollectionResponseErrorInfo = New UpdateCollectionResponseErrorInfo
        End Class

        ''' <summary>
        ''' This is the top-level type handed to XmlSerializer for an update reply; its two
        ''' attributes sit on the IDOResponse root and fall back to "" when absent.
        ''' </summary>
        <XmlRoot("IDOResponse")>
        Public Class UpdateCollectionResponse
            <XmlElement("ResponseHeader")>
            Public Property ResponseHeader() As UpdateCollectionResponseHeader = New UpdateCollectionResponseHeader

            <XmlAttribute("ProtocolVersion")>
            Public Property ProtocolVersion() As String = ""

            <XmlAttribute("SessionID")>
            Public Property SessionID() As String = ""

        End Class

        <XmlRoot("ResponseHeader")>
        Public Class GetCryptLogonKeyResponseHeader
            <XmlElement("InitiatorType")>
            Public Property InitiatorType() As String = ""

            <XmlElement("InitiatorName")>
            Public Property InitiatorName() As String = ""

            <XmlElement("SourceName")>
            Public Property SourceName() As String = ""

            <XmlElement("TargetName")>
            Public Property TargetName() As String = ""

            ''' <summary>
            ''' Unlike the structured ResponseData of the update reply, this one is a plain string,
            ''' so the header takes the element's text content as a single value.
            ''' </summary>
            <XmlElement("ResponseData")>
            Public Property ResponseData() As String = ""

            <XmlAttribute("Type")>
            Public Property Type() As String = ""
        End Class

        <XmlRoot("IDOResponse")>
        Public Class GetCryptLogonKeyResponse
            <XmlElement("ResponseHeader")>
            Public Property ResponseHeader() As GetCryptLogonKeyResponseHeader = New GetCryptLogonKeyResponseHeader

            <XmlAttribute("ProtocolVersion")>
            Public Property ProtocolVersion() As String = ""

            <XmlAttribute("SessionID")>
            Public Property SessionID() As String = ""
        End Class

        <XmlRoot("ErrorMessage")>
        Public Class DiscardIdoCacheResponseErrorInfo
            ''' <summary>
            ''' XmlText maps the text content of the ErrorMessage element to Message, so
            ''' &lt;ErrorMessage&gt;Cache busy&lt;/ErrorMessage&gt; yields Message = "Cache busy",
            ''' while an empty or missing element leaves "".
            ''' </summary>
            <XmlText()>
            Public Property Message() As String = ""
        End Class

        <XmlRoot("ResponseHeader")>
        Public Class DiscardIdoCacheResponseHeader
            <XmlElement("InitiatorType")>
            Public Property InitiatorType() As String = ""

            <XmlElement("InitiatorName")>
            Public Property InitiatorName() As String = ""

            <XmlElement("SourceName")>
            Public Property SourceName() As String = ""

            ''' <summary>
            ''' Of the headers here, only the discard reply's header has SourceConfig and
            ''' TargetConfig; like the other fields, both default to "".
            ''' </summary>
            <XmlElement("SourceConfig")>
            Public Property SourceConfig() As String = ""

            <XmlElement("TargetName")>
            Public Property TargetName() As String = ""

            <XmlElement("TargetConfig")>
            Public Property TargetConfig() As String = ""

            <XmlElement("ResponseData")>
            Public Property ResponseData() As String = ""

            <XmlAttribute("Type")>
            Public Property Type() As String = ""

            <XmlElement("ErrorMessage")>
            Public Property ErrorInfo() As DiscardIdoCacheResponseErrorInfo = New DiscardIdoCacheResponseErrorInfo
        End Class

        <XmlRoot("IDOResponse")>
        Public Class DiscardIdoCacheResponse
            <XmlElement("ResponseHeader")>
            Public Property ResponseHeader() As DiscardIdoCacheResponseHeader = New DiscardIdoCacheResponseHeader

            <XmlAttribute("ProtocolVersion")>
            Public Property ProtocolVersion() As String = ""

            <XmlAttribute("SessionID")>
            Public Property SessionID() As String = ""
        End Class

    End Class

    ''' <summary>
    ''' This is the handler signature for a progress event that passes the sender and a
    ''' LoadDataSetProgressChangedEventArgs.
    ''' </summary>
    Public Delegate Sub LoadDataSetProgressChangedEventHandler(sender As Object, e As LoadDataSetProgressChangedEventArgs)

End Class

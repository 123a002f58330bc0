' Defines the XML shapes that XmlSerializer uses to build and read IDO request and response
' messages. It covers close-session, update-collection, get-crypt-logon-key and discard-cache
' requests, plus close-session responses and an error-message shape. An update request nests from
' the IDORequest root through RequestHeader, RequestData and UpdateCollection to Items, each Item,
' and its Property elements; an Item can also hold further UpdateCollections. Response types start
' every string at "" and create their child objects up front, so fields the server leaves out read
' as empty text rather than Nothing.
Imports System.IO.IsolatedStorage
Imports System.Xml.Serialization
Imports unvell.ReoGrid.DataFormat

Partial Public Class IDOClient : Implements IDisposable

#Region "Private Classes"

    Partial Public Class CloseSessionRequest
        ''' <summary>
        ''' Backing fields for the explicit properties below. Both values end up as attributes on
        ''' the root element.
        ''' </summary>
        Private _ProtocolVersion As String
        Private _SessionID As String

        ''' <summary>
        ''' This class has no XmlRoot, so when serialized on its own the serializer names the root
        ''' element after the class rather than IDORequest.
        ''' </summary>
        <XmlAttribute(AttributeName:="ProtocolVersion")>
        Public Property ProtocolVersion As String
            Get
                Return _ProtocolVersion
            End Get
            Set(value As String)
                _ProtocolVersion = value
            End Set
        End Property

        <XmlAttribute(AttributeName:="SessionID")>
        Public Property SessionID As String
            Get
                Return _SessionID
            End Get
            Set(value As String)
                _SessionID = value
            End Set
        End Property
    End Class

    ''' <summary>
    ''' XmlRoot only takes effect when this type is the object being serialized; as a property of an
    ''' Item, the XmlElement name "Property" governs. Output looks like &lt;Property Name="X"
    ''' Modified="..."&gt;5&lt;/Property&gt;, with Value as the element's inner text.
    ''' </summary>
    <XmlRoot(ElementName:="Property")>
    Public Class UpdateCollectionRequestDataItemProperty
        <XmlAttribute(AttributeName:="Name")>
        Public Property Name As String
        <XmlText>
        Public Property Value As String
        <XmlAttribute(AttributeName:="Modified")>
        Public Property Modified As String
    End Class

    ''' <summary>
    ''' Carries the Parent and Child names of one property pair as attributes.
    ''' </summary>
    <XmlRoot(ElementName:="PropertyPair")>
    Public Class UpdateCollectionRequestDataPropertyPair
        <XmlAttribute(AttributeName:="Parent")>
        Public Property Parent As String
        <XmlAttribute(AttributeName:="Child")>
        Public Property Child As String
    End Class

    ''' <summary>
    ''' A LinkBy holds exactly one PropertyPair, so only a single parent/child pairing can be
    ''' expressed per nested collection.
    ''' </summary>
    <XmlRoot(ElementName:="LinkBy")>
    Public Class UpdateCollectionRequestDataLinkBy
        <XmlElement(ElementName:="PropertyPair")>
        Public Property PropertyPair As UpdateCollectionRequestDataPropertyPair
    End Class

    ''' <summary>
    ''' An Item can carry its own UpdateCollections, one per child relation, so one request can nest
    ''' child collections to any depth. An empty NestedUpdate list leaves the element out.
    ''' </summary>
    <XmlRoot(ElementName:="Item")>
    Public Class UpdateCollectionRequestDataItem
        ''' <summary>
        ''' Because XmlElement is placed on a list, each entry is written as a repeated
        ''' &lt;Property&gt; sibling directly inside &lt;Item&gt;, with no wrapper element. If the
        ''' list is Nothing, no Property elements are written.
        ''' </summary>
        <XmlElement(ElementName:="Property")>
        Public Property Properties As List(Of UpdateCollectionRequestDataItemProperty)
        ''' <summary>
        ''' ID, ItemNo, Action and UseKeys are plain strings, and any left as Nothing are not
        ''' written as attributes at all.
        ''' </summary>
        <XmlAttribute(AttributeName:="ID")>
        Public Property ID As String
        <XmlAttribute(AttributeName:="ItemNo")>
        Public Property ItemNo As String
        <XmlAttribute(AttributeName:="Action")>
        Public Property Action As String
        <XmlAttribute(AttributeName:="UseKeys")>
        Public Property UseKeys As String

        '' NESTED COLLECTION
        <XmlElement(ElementName:="UpdateCollection")>
        Public Property NestedUpdate As New List(Of UpdateCollectionRequestDataUpdateCollection)

    End Class

    ''' <summary>
    ''' Unlike Item.Properties, this list sits inside an &lt;Items&gt; wrapper element, with one
    ''' &lt;Item&gt; child per entry.
    ''' </summary>
    <XmlRoot(ElementName:="Items")>
    Public Class UpdateCollectionRequestDataItems
        <XmlElement(ElementName:="Item")>
        Public Property Items As List(Of UpdateCollectionRequestDataItem)
    End Class

    ''' <summary>
    ''' Name and RefreshAfterUpdate go out as attributes, while LinkBy, CollectionID and Items are
    ''' child elements. This same type is reused both for the top-level collection and for the
    ''' nested ones inside an Item.
    ''' </summary>
    <XmlRoot(ElementName:="UpdateCollection")>
    Public Class UpdateCollectionRequestDataUpdateCollection
        <XmlElement(ElementName:="LinkBy")>
        Public Property LinkBy As UpdateCollectionRequestDataLinkBy
        <XmlElement(ElementName:="CollectionID")>
        Public Property CollectionID As String
        <XmlElement(ElementName:="Items")>
        Public Property ItemList As UpdateCollectionRequestDataItems
        <XmlAttribute(AttributeName:="Name")>
        Public Property Name As String
        <XmlAttribute(AttributeName:="RefreshAfterUpdate")>
        Public Property RefreshAfterUpdate As String
    End Class

    ''' <summary>
    ''' Holds only one top-level UpdateCollection; further collections can only appear nested under
    ''' Items.
    ''' </summary>
    <XmlRoot(ElementName:="RequestData")>
    Public Class UpdateCollectionRequestData
        <XmlElement(ElementName:="UpdateCollection")>
        Public Property UpdateCollection As UpdateCollectionRequestDataUpdateCollection
    End Class

    ''' <summary>
    ''' Same header layout as the other requests, except that RequestData here is a structured
    ''' object instead of a string.
    ''' </summary>
    <XmlRoot(ElementName:="RequestHeader")>
    Public Class UpdateCollectionRequestHeader
        <XmlElement(ElementName:="InitiatorType")>
        Public Property InitiatorType As String
        <XmlElement(ElementName:="InitiatorName")>
        Public Property InitiatorName As String
        <XmlElement(ElementName:="SourceName")>
        Public Property SourceName As String
        <XmlElement(ElementName:="TargetName")>
        Public Property TargetName As String
        <XmlElement(ElementName:="RequestData")>
        Public Property RequestData As UpdateCollectionRequestData
        <XmlAttribute(AttributeName:="Type")>
        Public Property Type As String
    End Class

    ''' <summary>
    ''' Three request classes share the IDORequest root name. The type handed to the serializer
    ''' decides which header shape is produced.
    ''' </summary>
    <XmlRoot(ElementName:="IDORequest")>
    Public Class UpdateCollectionRequest
        <XmlElement(ElementName:="RequestHeader")>
        Public Property RequestHeader As UpdateCollectionRequestHeader
        <XmlAttribute(AttributeName:="ProtocolVersion")>
        Public Property ProtocolVersion As String
        <XmlAttribute(AttributeName:="SessionID")>
        Public Property SessionID As String
    End Class

    <XmlRoot(ElementName:="RequestHeader")>
    Public Class GetCryptLogonKeyRequestHeader
        <XmlElement(ElementName:="InitiatorType")>
        Public Property InitiatorType As String
        <XmlElement(ElementName:="InitiatorName")>
        Public Property InitiatorName As String
        <XmlElement(ElementName:="SourceName")>
        Public Property SourceName As String
        <XmlElement(ElementName:="TargetName")>
        Public Property TargetName As String
        ''' <summary>
        ''' A plain string, so whatever is assigned is written as escaped text inside
        ''' &lt;RequestData&gt;, not as markup.
        ''' </summary>
        <XmlElement(ElementName:="RequestData")>
        Public Property RequestData As String
        <XmlAttribute(AttributeName:="Type")>
        Public Property Type As String
    End Class

    <XmlRoot(ElementName:="IDORequest")>
    Public Class GetCryptLogonKeyRequest
        <XmlElement(ElementName:="RequestHeader")>
        Public Property RequestHeader As GetCryptLogonKeyRequestHeader
        <XmlAttribute(AttributeName:="ProtocolVersion")>
        Public Property ProtocolVersion As String
        <XmlAttribute(AttributeName:="SessionID")>
        Public Property SessionID As String
    End Class

    ''' <summary>
    ''' The discard options are all strings written as header attributes, so callers must supply the
    ''' exact text each attribute should carry.
    ''' </summary>
    <XmlRoot(ElementName:="RequestHeader")>
    Public Class DiscardIdoCacheRequestHeader
        <XmlElement(ElementName:="InitiatorType")>
        Public Property InitiatorType As String
        <XmlElement(ElementName:="InitiatorName")>
        Public Property InitiatorName As String
        <XmlElement(ElementName:="SourceName")>
        Public Property SourceName As String
        <XmlElement(ElementName:="TargetName")>
        Public Property TargetName As String
        <XmlElement(ElementName:="RequestData")>
        Public Property RequestData As String
        <XmlAttribute(AttributeName:="Command")>
        Public Property Command As String
        <XmlAttribute(AttributeName:="Configuration")>
        Public Property Configuration As String
        <XmlAttribute(AttributeName:="ConfigGroup")>
        Public Property ConfigGroup As String
        <XmlAttribute(AttributeName:="ReloadConfigs")>
        Public Property ReloadConfigs As String
        <XmlAttribute(AttributeName:="ReloadLicenseInfo")>
        Public Property ReloadLicenseInfo As String
        <XmlAttribute(AttributeName:="Type")>
        Public Property Type As String
    End Class

    ''' <summary>
    ''' Root for the discard-cache request, with the same ProtocolVersion and SessionID attributes
    ''' as the other requests.
    ''' </summary>
    <XmlRoot(ElementName:="IDORequest")>
    Public Class DiscardIdoCacheRequest
        <XmlElement(ElementName:="RequestHeader")>
        Public Property RequestHeader As DiscardIdoCacheRequestHeader
        <XmlAttribute(AttributeName:="ProtocolVersion")>
        Public Property ProtocolVersion As String
        <XmlAttribute(AttributeName:="SessionID")>
        Public Property SessionID As String
    End Class

    ''' <summary>
    ''' The error text is taken from the inner text of &lt;ErrorMessage&gt; and starts as "".
    ''' </summary>
    <XmlRoot(ElementName:="ErrorMessage")>
    Public Class CloseSessionResponseErrorInfo
        <XmlText>
        Public Property Message As String = ""
    End Class

    ''' <summary>
    ''' XmlSerializer runs these initializers before it reads the response. Any element missing from
    ''' the response therefore keeps "" instead of becoming Nothing.
    ''' </summary>
    <XmlRoot(ElementName:="ResponseHeader")>
    Public Class CloseSessionResponseHeader
        <XmlElement(ElementName:="InitiatorType")>
        Public Property InitiatorType As String = ""
        <XmlElement(ElementName:="InitiatorName")>
        Public Property InitiatorName As String = ""
        <XmlElement(ElementName:="SourceName")>
        Public Property SourceName As String = ""
        <XmlElement(ElementName:="TargetName")>
        Public Property TargetName As String = ""
        <XmlElement(ElementName:="ResponseData")>
        Public Property ResponseData As String = ""
        <XmlAttribute(AttributeName:="Type")>
        Public Property Type As String = ""
        ''' <summary>
        ''' Created up front, so ErrorInfo.Message can be read without a null check even when the
        ''' response carries no ErrorMessage element.
        ''' </summary>
        <XmlElement(ElementName:="ErrorMessage")>
        Public Property ErrorInfo As New CloseSessionResponseErrorInfo
    End Class

    ''' <summary>
    ''' Deserialization target for the close-session reply. A missing ResponseHeader still leaves a
    ''' ready header object.
    ''' </summary>
    <XmlRoot(ElementName:="IDOResponse")>
    Public Class CloseSessionResponse
        <XmlElement(ElementName:="ResponseHeader")>
        Public Property ResponseHeader As New CloseSessionResponseHeader
        <XmlAttribute(AttributeName:="ProtocolVersion")>
        Public Property ProtocolVersion As String = ""
        <XmlAttribute(AttributeName:="SessionID")>
        Public Property SessionID As String = ""
    End Class

    ''' <summary>
    ''' Same shape as CloseSessionResponseErrorInfo: the inner text of &lt;ErrorMessage&gt;,
    ''' defaulting to "".
    ''' </summary>
    <XmlRoot(ElementName:="ErrorMessage")>
    Public Class GetConfigurationsResponseErrorInfo
        <XmlText>
        Public Property Message As String = ""
    End Class


#End Region

End Class

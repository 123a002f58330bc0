' Defines the classes that XmlSerializer turns into, or reads from, the XML request and response
' bodies sent by IDOClient. Each request type has an IDORequest root carrying ProtocolVersion and
' SessionID attributes, wrapping a RequestHeader whose Type attribute and RequestData element vary
' per call. The update request is a tree: a RequestData holds one UpdateCollection, whose Items
' hold Item elements of Property values. Each Item can hold further UpdateCollection elements. The
' caller fills an object graph and serializes the root class; XmlSerializer writes no element or
' attribute for a string property left as Nothing.
Imports System.Xml
Imports System.Xml.Serialization
Imports System.Web.Script.Serialization

Partial Public Class IDOClient
    Inherits WebServiceClientBase


    Partial Public Class Models

#Region "Request Models"


        ''' <summary>
        ''' The XmlRoot name applies only when this class is serialized as a document root. Nested
        ''' under CloseSessionRequest, the XmlElement name on that property sets the tag.
        ''' </summary>
        <XmlRoot(ElementName:="RequestHeader")> _
        Public Class CloseSessionRequestHeader

            <XmlElement(ElementName:="InitiatorType")> _
            Public Property InitiatorType() As String
            <XmlElement(ElementName:="InitiatorName")> _
            Public Property InitiatorName() As String
            <XmlElement(ElementName:="SourceName")> _
            Public Property SourceName() As String
            <XmlElement(ElementName:="TargetName")> _
            Public Property TargetName() As String
            ''' <summary>
            ''' RequestData is a plain string here, so a value becomes text content, and Nothing
            ''' drops the element entirely.
            ''' </summary>
            <XmlElement(ElementName:="RequestData")> _
            Public Property RequestData() As String
            <XmlAttribute(AttributeName:="Type")> _
            Public Property Type() As String
        End Class

        ''' <summary>
        ''' CloseSessionRequest and UpdateCollectionRequest share the IDORequest root name. The type
        ''' given to XmlSerializer decides which shape is written or read.
        ''' </summary>
        <XmlRoot(ElementName:="IDORequest")> _
        Public Class CloseSessionRequest

            <XmlElement(ElementName:="RequestHeader")> _
            Public Property RequestHeader() As CloseSessionRequestHeader
            <XmlAttribute(AttributeName:="ProtocolVersion")> _
            Public Property ProtocolVersion() As String
            <XmlAttribute(AttributeName:="SessionID")> _
            Public Property SessionID() As String
        End Class

        ''' <summary>
        ''' One named value of an Item. With Name "Qty" and Value "5", it becomes a Property element
        ''' with a Name attribute and inner text 5.
        ''' </summary>
        <XmlRoot(ElementName:="Property")> _
        Public Class UpdateCollectionRequestDataItemProperty
            <XmlAttribute(AttributeName:="Name")> _
            Public Property Name() As String
            ''' <summary>
            ''' XmlText places the value as the element's inner text, not as a child element.
            ''' </summary>
            <XmlText> _
            Public Property Value() As String
            <XmlAttribute(AttributeName:="Modified")> _
            Public Property Modified() As String
        End Class

        ''' <summary>
        ''' Both names go out as attributes of a single PropertyPair element; a Nothing value omits
        ''' that attribute.
        ''' </summary>
        <XmlRoot(ElementName:="PropertyPair")> _
        Public Class UpdateCollectionRequestDataPropertyPair
            <XmlAttribute(AttributeName:="Parent")> _
            Public Property Parent() As String
            <XmlAttribute(AttributeName:="Child")> _
            Public Property Child() As String
        End Class

        <XmlRoot(ElementName:="LinkBy")> _
        Public Class UpdateCollectionRequestDataLinkBy
            ''' <summary>
            ''' The property is not a list, so a LinkBy can carry at most one PropertyPair.
            ''' </summary>
            <XmlElement(ElementName:="PropertyPair")> _
            Public Property PropertyPair() As UpdateCollectionRequestDataPropertyPair
        End Class
        ''' <summary>
        ''' Serializes as an Item element: the four string attributes, then the Property elements,
        ''' then any nested UpdateCollection elements, in declaration order.
        ''' </summary>
        <XmlRoot(ElementName:="Item")> _
        Public Class UpdateCollectionRequestDataItem
            ''' <summary>
            ''' Uses XmlElement, not XmlArray, so each entry becomes a sibling Property element with
            ''' no wrapper. The list starts as Nothing; set it before adding, or no Property
            ''' elements are written.
            ''' </summary>
            <XmlElement(ElementName:="Property")> _
            Public Property Properties() As List(Of UpdateCollectionRequestDataItemProperty)
            <XmlAttribute(AttributeName:="ID")> _
            Public Property ID() As String
            <XmlAttribute(AttributeName:="ItemNo")> _
            Public Property ItemNo() As String
            ''' <summary>
            ''' Action, like every attribute here, is a free string; this class neither checks nor
            ''' limits its value.
            ''' </summary>
            <XmlAttribute(AttributeName:="Action")> _
            Public Property Action() As String
            <XmlAttribute(AttributeName:="UseKeys")> _
            Public Property UseKeys() As String
            ''' <summary>
            ''' This property makes the update recursive: an Item can hold an UpdateCollection
            ''' per child relation, whose Items hold further Items. When the list is empty,
            ''' XmlSerializer writes no element, so a flat update carries no empty UpdateCollection.
            ''' </summary>
            <XmlElement(ElementName:="UpdateCollection")> _
            Public Property NestedUpdate() As New List(Of UpdateCollectionRequestDataUpdateCollection)

        End Class

        ''' <summary>
        ''' Adds the Items wrapper that the Item list itself lacks. The path is UpdateCollection,
        ''' then Items, then each Item.
        ''' </summary>
        <XmlRoot(ElementName:="Items")> _
        Public Class UpdateCollectionRequestDataItems
            <XmlElement(ElementName:="Item")> _
            Public Property Items() As List(Of UpdateCollectionRequestDataItem)
        End Class

        ''' <summary>
        ''' Elements are written as LinkBy, then CollectionID, then Items, after the Name and
        ''' RefreshAfterUpdate attributes. The same class serves both the top-level collection and
        ''' each nested one.
        ''' </summary>
        <XmlRoot(ElementName:="UpdateCollection")> _
        Public Class UpdateCollectionRequestDataUpdateCollection
            <XmlElement(ElementName:="LinkBy")> _
            Public Property LinkBy() As UpdateCollectionRequestDataLinkBy
            <XmlElement(ElementName:="CollectionID")> _
            Public Property CollectionID() As String
            <XmlElement(ElementName:="Items")> _
            Public Property ItemList() As UpdateCollectionRequestDataItems
            <XmlAttribute(AttributeName:="Name")> _
            Public Property Name() As String
            <XmlAttribute(AttributeName:="RefreshAfterUpdate")> _
            Public Property RefreshAfterUpdate() As String
        End Class

        ''' <summary>
        ''' Holds exactly one top-level UpdateCollection; extra collections can only hang under
        ''' Items as nested updates.
        ''' </summary>
        <XmlRoot(ElementName:="RequestData")> _
        Public Class UpdateCollectionRequestData
            <XmlElement(ElementName:="UpdateCollection")> _
            Public Property UpdateCollection() As UpdateCollectionRequestDataUpdateCollection
        End Class

        <XmlRoot(ElementName:="RequestHeader")> _
        Public Class UpdateCollectionRequestHeader

            <XmlElement(ElementName:="InitiatorType")> _
            Public Property InitiatorType() As String
            <XmlElement(ElementName:="InitiatorName")> _
            Public Property InitiatorName() As String
            <XmlElement(ElementName:="SourceName")> _
            Public Property SourceName() As String
            <XmlElement(ElementName:="TargetName")> _
            Public Property TargetName() As String
            ''' <summary>
            ''' Unlike the other headers, RequestData here is typed, so the whole UpdateCollection
            ''' tree is serialized inside it.
            ''' </summary>
            <XmlElement(ElementName:="RequestData")> _
            Public Property RequestData() As UpdateCollectionRequestData
            <XmlAttribute(AttributeName:="Type")> _
            Public Property Type() As String
        End Class
        <XmlRoot(ElementName:="IDORequest")> _
        Public Class UpdateCollectionRequest

            <XmlElement(ElementName:="RequestHeader")> _
            Public Property RequestHeader() As UpdateCollectionRequestHeader
            <XmlAttribute(AttributeName:="ProtocolVersion")> _
            Public Property ProtocolVersion() As String
            <XmlAttribute(AttributeName:="SessionID")> _
            Public Property SessionID() As String
        End Class

        ''' <summary>
        ''' Same layout as the close-session header, with RequestData as a plain string.
        ''' </summary>
        <XmlRoot(ElementName:="RequestHeader")> _
        Public Class GetCryptLogonKeyRequestHeader

            <XmlElement(ElementName:="InitiatorType")> _
            Public Property InitiatorType() As String
            <XmlElement(ElementName:="InitiatorName")> _
            Public Property InitiatorName() As String
            <XmlElement(ElementName:="SourceName")> _
            Public Property SourceName() As String
            <XmlElement(ElementName:="TargetName")> _
            Public Property TargetName() As String
            <XmlElement(ElementName:="RequestData")> _
            Public Property RequestData() As String
            <XmlAttribute(AttributeName:="Type")> _
            Public Property Type() As String
        End Class

        <XmlRoot(ElementName:="IDORequest")> _
        Public Class GetCryptLogonKeyRequest

            <XmlElement(ElementName:="RequestHeader")> _
            Public Property RequestHeader() As GetCryptLogonKeyRequestHeader
            <XmlAttribute(AttributeName:="ProtocolVersion")> _
            Public Property ProtocolVersion() As String
            <XmlAttribute(AttributeName:="SessionID")> _
            Public Property SessionID() As String
        End Class

        ''' <summary>
        ''' Differs from the other headers by its extra attributes.
        ''' </summary>
        <XmlRoot(ElementName:="RequestHeader")> _
        Public Class DiscardIdoCacheRequestHeader
            <XmlElement(ElementName:="InitiatorType")> _
            Public Property InitiatorType() As String
            <XmlElement(ElementName:="InitiatorName")> _
            Public Property InitiatorName() As String
            <XmlElement(ElementName:="SourceName")> _
            Public Property SourceName() As String
            <XmlElement(ElementName:="TargetName")> _
            Public Property TargetName() As String
            <XmlElement(ElementName:="RequestData")> _
            Public Property RequestData() As String
            ''' <summary>
            ''' Command, Configuration, ConfigGroup, ReloadConfigs and ReloadLicenseInfo are
            ''' strings. Flag values such as ReloadConfigs must be given as text, and a Nothing
            ''' value leaves the attribute off.
            ''' </summary>
            <XmlAttribute(AttributeName:="Command")> _
            Public Property Command() As String
            <XmlAttribute(AttributeName:="Configuration")> _
            Public Property Configuration() As String
            <XmlAttribute(AttributeName:="ConfigGroup")> _
            Public Property ConfigGroup() As String
            <XmlAttribute(AttributeName:="ReloadConfigs")> _
            Public Property ReloadConfigs() As String
            <XmlAttribute(AttributeName:="ReloadLicenseInfo")> _
            Public Property ReloadLicenseInfo() As String
            <XmlAttribute(AttributeName:="Type")> _
            Public Property Type() As String
        End Class

        ''' <summary>
        ''' Root for this call; like the others, SessionID is an attribute on IDORequest rather than
        ''' a header element.
        ''' </summary>
        <XmlRoot(ElementName:="IDORequest")> _
        Public Class DiscardIdoCacheRequest
            <XmlElement(ElementName:="RequestHeader")> _
            Public Property RequestHeader() As DiscardIdoCacheRequestHeader
            <XmlAttribute(AttributeName:="ProtocolVersion")> _
            Public Property ProtocolVersion() As String
            <XmlAttribute(AttributeName:="SessionID")> _
            Public Property SessionID() As String
        End Class
#End Region
#Region "Response Models"

        ''' <summary>
        ''' The message is read from the element's inner text through XmlText.
        ''' </summary>
        <XmlRoot(ElementName:="ErrorMessage")> _
        Public Class CloseSessionResponseErrorInfo
            <XmlText> _
            Public Property Message() As String
            ''' <summary>
            ''' Starts Message as an empty string, so an ErrorMessage element with no text, or no
            ''' element at all, leaves "" instead of Nothing.
            ''' </summary>
            Public Sub New()
                Message = ""
            End Sub
        End Class
        <XmlRoot(ElementName:="ResponseHeader")> _
        Partial Public Class CloseSessionResponseHeader
            ''' <summary>
            ''' XmlSerializer runs this parameterless constructor before reading, and elements
            ''' present in the response overwrite these defaults. Parts missing from the response
            ''' stay as empty strings rather than Nothing.
            ''' </summary>
            Public Sub New()
                InitiatorType = ""
                InitiatorName = ""
                SourceName = ""
                TargetName = ""
                ResponseData = ""
                Type = ""
                ' An ErrorInfo object exists even when the response has no error, so reading
                ' ErrorInfo.Message yields "" instead of failing on Nothing.
                ErrorInfo = New CloseSessionResponseErrorInfo
            End Sub
        End Class

#End Region

    End Class
End Class

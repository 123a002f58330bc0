' Nested classes that XmlSerializer turns into the IDORequest XML messages for opening a session,
' sending a heartbeat, closing a session and updating a collection. Each message has three levels:
' an IDORequest root with ProtocolVersion and SessionID attributes, a RequestHeader naming
' initiator, source and target, and a RequestData payload. Update payloads nest further through
' UpdateCollection, Items, Item and Property, and an Item can hold UpdateCollections of its own.
' Reference-typed properties left as Nothing are not written.
Imports System.Xml.Serialization

Partial Public Class IDOClient
    Implements IDisposable


    ''' <summary>
    ''' The XmlRoot name only applies when this class is serialized on its own. Inside a header, the
    ''' element name comes from the XmlElement attribute on the RequestData property. That is why
    ''' several classes here can share the root name RequestData or RequestHeader.
    ''' </summary>
    <XmlRoot(ElementName:="RequestData")>
    Public Class OpenSessionRequestData
        <XmlElement(ElementName:="UserID")>
        Public Property [UserID] As String
        <XmlElement(ElementName:="LanguageID")>
        Public Property [LanguageID] As String
        <XmlElement(ElementName:="ConfigName")>
        Public Property [ConfigName] As String
        <XmlElement(ElementName:="MachineName")>
        Public Property [MachineName] As String
        <XmlElement(ElementName:="DomainUserName")>
        Public Property [DomainUserName] As String
        <XmlElement(ElementName:="ApplicationName")>
        Public Property [ApplicationName] As String
        <XmlElement(ElementName:="AllowCloseExistingSessions")>
        Public Property [AllowCloseExistingSessions] As Boolean
        <XmlElement(ElementName:="AuthenticationToken")>
        Public Property [AuthenticationToken] As String
        <XmlElement(ElementName:="Password")>
        Public Property [Password] As OpenSessionRequestPassword
        <XmlElement(ElementName:="Workstation")>
        Public Property [Workstation] As String
        <XmlElement(ElementName:="Passcode")>
        Public Property [Passcode] As String
        <XmlElement(ElementName:="TrustedClient")>
        Public Property [TrustedClient] As Boolean
    End Class

    <XmlRoot(ElementName:="RequestHeader")>
    Public Class OpenSessionRequestHeader
        <XmlElement(ElementName:="InitiatorType")>
        Public Property [InitiatorType] As String
        <XmlElement(ElementName:="InitiatorName")>
        Public Property [InitiatorName] As String
        <XmlElement(ElementName:="SourceName")>
        Public Property [SourceName] As String
        <XmlElement(ElementName:="TargetName")>
        Public Property [TargetName] As String
        <XmlElement(ElementName:="RequestData")>
        Public Property [RequestData] As OpenSessionRequestData
        ''' <summary>
        ''' Type is an attribute on the header element itself, giving &lt;RequestHeader
        ''' Type="..."&gt; with the child elements below it.
        ''' </summary>
        <XmlAttribute(AttributeName:="Type")>
        Public Property [Type] As String
    End Class

    ''' <summary>
    ''' Serialized as the root, this yields &lt;IDORequest ProtocolVersion="..." SessionID="..."&gt;
    ''' around the header. HeartbeatPulseRequest and CloseSessionRequest reuse the same root name,
    ''' so the XML alone does not say which class to read it back into.
    ''' </summary>
    <XmlRoot(ElementName:="IDORequest")>
    Public Class OpenSessionRequest
        <XmlElement(ElementName:="RequestHeader")>
        Public Property [RequestHeader] As OpenSessionRequestHeader
        <XmlAttribute(AttributeName:="ProtocolVersion")>
        Public Property [ProtocolVersion] As String
        <XmlAttribute(AttributeName:="SessionID")>
        Public Property [SessionID] As String
    End Class

    <XmlRoot(ElementName:="RequestData")>
    Public Class HeartbeatPulseRequestData
        ''' <summary>
        ''' The session identifier is sent here as an element inside RequestData, separate from the
        ''' SessionID attribute on the root.
        ''' </summary>
        <XmlElement(ElementName:="SessionID")>
        Public Property [SessionID] As String
    End Class

    <XmlRoot(ElementName:="RequestHeader")>
    Public Class HeartbeatPulseRequestHeader
        <XmlElement(ElementName:="InitiatorType")>
        Public Property [InitiatorType] As String
        <XmlElement(ElementName:="InitiatorName")>
        Public Property [InitiatorName] As String
        <XmlElement(ElementName:="SourceName")>
        Public Property [SourceName] As String
        ''' <summary>
        ''' XmlSerializer writes elements in declaration order, so SourceConfig follows SourceName
        ''' and TargetConfig follows TargetName.
        ''' </summary>
        <XmlElement(ElementName:="SourceConfig")>
        Public Property [SourceConfig] As String
        <XmlElement(ElementName:="TargetName")>
        Public Property [TargetName] As String
        <XmlElement(ElementName:="TargetConfig")>
        Public Property [TargetConfig] As String
        <XmlElement(ElementName:="RequestData")>
        Public Property [RequestData] As HeartbeatPulseRequestData
        <XmlAttribute(AttributeName:="Type")>
        Public Property [Type] As String
    End Class

    <XmlRoot(ElementName:="IDORequest")>
    Public Class HeartbeatPulseRequest
        <XmlElement(ElementName:="RequestHeader")>
        Public Property [RequestHeader] As HeartbeatPulseRequestHeader
        <XmlAttribute(AttributeName:="ProtocolVersion")>
        Public Property [ProtocolVersion] As String
        <XmlAttribute(AttributeName:="SessionID")>
        Public Property [SessionID] As String
    End Class

    <XmlRoot(ElementName:="RequestHeader")>
    Public Class CloseSessionRequestHeader
        <XmlElement(ElementName:="InitiatorType")>
        Public Property [InitiatorType] As String
        <XmlElement(ElementName:="InitiatorName")>
        Public Property [InitiatorName] As String
        <XmlElement(ElementName:="SourceName")>
        Public Property [SourceName] As String
        <XmlElement(ElementName:="TargetName")>
        Public Property [TargetName] As String
        ''' <summary>
        ''' RequestData is a plain string here, so it becomes a text-only element and is left out
        ''' when Nothing.
        ''' </summary>
        <XmlElement(ElementName:="RequestData")>
        Public Property [RequestData] As String
        <XmlAttribute(AttributeName:="Type")>
        Public Property [Type] As String
    End Class

    <XmlRoot(ElementName:="IDORequest")>
    Public Class CloseSessionRequest
        <XmlElement(ElementName:="RequestHeader")>
        Public Property [RequestHeader] As CloseSessionRequestHeader
        <XmlAttribute(AttributeName:="ProtocolVersion")>
        Public Property [ProtocolVersion] As String
        <XmlAttribute(AttributeName:="SessionID")>
        Public Property [SessionID] As String
    End Class

    ''' <summary>
    ''' With Name "Qty", Value "5" and Modified left Nothing, this serializes as &lt;Property
    ''' Name="Qty"&gt;5&lt;/Property&gt;. Value becomes the element's text rather than a child
    ''' element.
    ''' </summary>
    <XmlRoot(ElementName:="Property")>
    Public Class UpdateCollectionRequestDataItemProperty
        <XmlAttribute(AttributeName:="Name")>
        Public Property Name As String
        <XmlText()>
        Public Property Value As String
        <XmlAttribute(AttributeName:="Modified")>
        Public Property Modified As String
    End Class

    <XmlRoot(ElementName:="PropertyPair")>
    Public Class UpdateCollectionRequestDataPropertyPair
        <XmlAttribute(AttributeName:="Parent")>
        Public Property Parent As String
        <XmlAttribute(AttributeName:="Child")>
        Public Property Child As String
    End Class

    ''' <summary>
    ''' LinkBy holds exactly one PropertyPair, so each nested collection carries a single Parent and
    ''' Child pair, for example &lt;PropertyPair Parent="A" Child="B" /&gt;.
    ''' </summary>
    <XmlRoot(ElementName:="LinkBy")>
    Public Class UpdateCollectionRequestDataLinkBy
        <XmlElement(ElementName:="PropertyPair")>
        Public Property PropertyPair As UpdateCollectionRequestDataPropertyPair
    End Class

    <XmlRoot(ElementName:="Item")>
    Public Class UpdateCollectionRequestDataItem
        ''' <summary>
        ''' XmlElement on a list writes one Property element per entry directly under Item, with no
        ''' wrapper. The list starts as Nothing, so the caller must create it before adding entries;
        ''' while Nothing, no Property elements are written.
        ''' </summary>
        <XmlElement(ElementName:="Property")>
        Public Property Properties As List(Of UpdateCollectionRequestDataItemProperty)
        <XmlAttribute(AttributeName:="ID")>
        Public Property ID As String
        <XmlAttribute(AttributeName:="ItemNo")>
        Public Property ItemNo As String
        <XmlAttribute(AttributeName:="Action")>
        Public Property [Action] As String
        <XmlAttribute(AttributeName:="UseKeys")>
        Public Property UseKeys As String
        ''' <summary>
        ''' This makes the structure recursive. An item can carry its own UpdateCollections, one per
        ''' child relation, which hold linked child records under the parent row.
        ''' </summary>
        <XmlElement(ElementName:="UpdateCollection")>
        Public Property NestedUpdate As New List(Of UpdateCollectionRequestDataUpdateCollection)
    End Class

    <XmlRoot(ElementName:="Items")>
    Public Class UpdateCollectionRequestDataItems
        ''' <summary>
        ''' Each entry becomes one Item element inside the Items wrapper. Unlike NestedUpdate, this
        ''' list is not created up front.
        ''' </summary>
        <XmlElement(ElementName:="Item")>
        Public Property Items As List(Of UpdateCollectionRequestDataItem)
    End Class

    ''' <summary>
    ''' This class serves both as the top-level payload under RequestData and as a child of an Item
    ''' through NestedUpdate. That lets one request carry a parent collection together with its
    ''' linked child collections.
    ''' </summary>
    <XmlRoot(ElementName:="UpdateCollection")>
    Public Class UpdateCollectionRequestDataUpdateCollection
        <XmlElement(ElementName:="LinkBy")>
        Public Property LinkBy As UpdateCollectionRequestDataLinkBy
        <XmlElement(ElementName:="CollectionID")>
        Public Property CollectionID As String
        ''' <summary>
        ''' ItemList is written under the element name Items, so the output runs UpdateCollection,
        ''' then Items, then one Item per row.
        ''' </summary>
        <XmlElement(ElementName:="Items")>
        Public Property ItemList As UpdateCollectionRequestDataItems
        <XmlAttribute(AttributeName:="Name")>
        Public Property Name As String
        <XmlAttribute(AttributeName:="RefreshAfterUpdate")>
        Public Property RefreshAfterUpdate As String
    End Class

    ''' <summary>
    ''' The payload holds a single top-level UpdateCollection, so further collections in the same
    ''' request can only appear nested under items.
    ''' </summary>
    <XmlRoot(ElementName:="RequestData")>
    Public Class UpdateCollectionRequestData
        <XmlElement(ElementName:="UpdateCollection")>
        Public Property UpdateCollection As UpdateCollectionRequestDataUpdateCollection
    End Class

    <XmlRoot(ElementName:="RequestHeader")>
    Partial Public Class UpdateCollectionRequestHeader
        ''' <summary>
        ''' Elements are written as InitiatorType, InitiatorName, SourceName, TargetName, then
        ''' RequestData with the update payload.
        ''' </summary>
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
    End Class


End Class

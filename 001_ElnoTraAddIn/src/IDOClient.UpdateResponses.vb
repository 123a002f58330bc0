' Models the XML replies an IDO server returns for opening a session, updating collections,
' fetching a crypt logon key and discarding the IDO cache, as classes that XmlSerializer maps to
' and from that XML. Each reply shares the IDOResponse root with ProtocolVersion and SessionID
' attributes, but its ResponseHeader has a different shape. The update reply nests ResponseData,
' UpdateCollection, Items, Item and Property, and an Item may hold further UpdateCollections for
' child collections. Strings default to empty and child objects are created up front, so an
' element missing from the XML leaves an empty value rather than Nothing.
Imports System.Xml
Imports System.Xml.Serialization
Imports System.Net.Mail
Imports System.Security.Cryptography
Imports System.Net.Security
Imports System.Security.Cryptography.X509Certificates

Partial Public Class IDOClient : Implements IDisposable

    ''' <summary>
    ''' Members take the default ordinals in declaration order: Date is 0, Double 1, Long 2, Integer
    ''' 3 and String 4, so reordering them changes every stored number. The brackets let keyword
    ''' names serve as member names.
    ''' </summary>
    Private Enum IDODataType
        [Date] '0
        [Double]
        [Long]
        [Integer]
        [String]
    End Enum

#Region "Private Classes"
    Partial Public Class OpenSessionResponseHeader

        ''' <summary>
        ''' Maps the session header's ErrorMessage child; the property only passes values through
        ''' the _ErrorInfo backing field.
        ''' </summary>
        <XmlElement(ElementName:="ErrorMessage")> _
        Public Property ErrorInfo As OpenSessionResponseErrorInfo
            Get
                Return _ErrorInfo
            End Get
            Set(value As OpenSessionResponseErrorInfo)
                _ErrorInfo = value
            End Set
        End Property

    End Class

    ''' <summary>
    ''' Every reply class here uses the same IDOResponse root name, so the root does not tell
    ''' replies apart; the caller must deserialize with the class that matches the request it sent.
    ''' </summary>
    <XmlRoot(ElementName:="IDOResponse")> _
    Public Class OpenSessionResponse

        <XmlElement(ElementName:="ResponseHeader")> _
        Public Property ResponseHeader As New OpenSessionResponseHeader

        <XmlAttribute(AttributeName:="ProtocolVersion")> _
        Public Property ProtocolVersion As String = ""

        <XmlAttribute(AttributeName:="SessionID")> _
        Public Property SessionID As String = ""

    End Class


    <XmlRoot(ElementName:="ErrorMessage")> _
    Public Class UpdateCollectionResponseErrorInfo

        ''' <summary>
        ''' The element's text content becomes Message, so &lt;ErrorMessage&gt;Bad
        ''' key&lt;/ErrorMessage&gt; yields "Bad key".
        ''' </summary>
        <XmlText()> _
        Public Property Message As String = ""

    End Class

    <XmlRoot(ElementName:="Property")> _
    Public Class UpdateCollectionResponseDataItemProperty

        <XmlAttribute(AttributeName:="Name")> _
        Public Property Name As String = ""

        ''' <summary>
        ''' Kept as the raw attribute text rather than a Boolean, so any value the server sends is
        ''' accepted without a parse error.
        ''' </summary>
        <XmlAttribute(AttributeName:="Modified")> _
        Public Property Modified As String = ""

        ''' <summary>
        ''' The element's inner text is the property value, e.g. &lt;Property
        ''' Name="Qty"&gt;5&lt;/Property&gt; gives Name "Qty" and Value "5".
        ''' </summary>
        <XmlText()> _
        Public Property Value As String = ""

    End Class

    ''' <summary>
    ''' Pairs a property name on the parent side with one on the child side, naming how a nested
    ''' collection links to its parent item.
    ''' </summary>
    <XmlRoot(ElementName:="PropertyPair")> _
    Public Class UpdateCollectionResponseDataPropertyPair

        <XmlAttribute(AttributeName:="Parent")> _
        Public Property Parent As String = ""

        <XmlAttribute(AttributeName:="Child")> _
        Public Property Child As String = ""

    End Class

    <XmlRoot(ElementName:="LinkBy")> _
    Public Class UpdateCollectionResponseDataLinkBy

        <XmlElement(ElementName:="PropertyPair")> _
        Public Property PropertyPair As New UpdateCollectionResponseDataPropertyPair

    End Class

    <XmlRoot(ElementName:="Item")> _
    Public Class UpdateCollectionResponseDataItem

        ''' <summary>
        ''' XmlElement on a list means each repeated Property element sits directly under Item with
        ''' no wrapper, and each adds one entry in document order.
        ''' </summary>
        <XmlElement(ElementName:="Property")> _
        Public Property Properties As New List(Of UpdateCollectionResponseDataItemProperty)

        <XmlAttribute(AttributeName:="ID")> _
        Public Property ID As String = ""

        <XmlAttribute(AttributeName:="ItemNo")> _
        Public Property ItemNo As String = ""

        <XmlAttribute(AttributeName:="Action")> _
        Public Property Action As String = ""

        <XmlAttribute(AttributeName:="UseKeys")> _
        Public Property UseKeys As String = ""

        ''' <summary>
        ''' These are the nested UpdateCollections inside an Item, one per child collection. Building
        ''' an Item allocates an empty list, so the recursion stops there.
        ''' </summary>
        <XmlElement(ElementName:="UpdateCollection")> _
        Public Property NestedUpdate As New List(Of UpdateCollectionResponseDataUpdateCollection)

    End Class

    <XmlRoot(ElementName:="Items")> _
    Public Class UpdateCollectionResponseDataItems

        ''' <summary>
        ''' Like Item.Properties, the Item elements are unwrapped repeats directly under Items.
        ''' </summary>
        <XmlElement(ElementName:="Item")> _
        Public Property Items As New List(Of UpdateCollectionResponseDataItem)

    End Class

    <XmlRoot(ElementName:="UpdateCollection")> _
    Public Class UpdateCollectionResponseDataUpdateCollection

        <XmlElement(ElementName:="LinkBy")> _
        Public Property LinkBy As New UpdateCollectionResponseDataLinkBy

        ''' <summary>
        ''' CollectionID is read from a child element, while Name and RefreshAfterUpdate below come
        ''' from attributes of the same node.
        ''' </summary>
        <XmlElement(ElementName:="CollectionID")> _
        Public Property CollectionID As String = ""

        <XmlElement(ElementName:="Items")> _
        Public Property ItemList As New UpdateCollectionResponseDataItems

        <XmlAttribute(AttributeName:="Name")> _
        Public Property Name As String = ""

        <XmlAttribute(AttributeName:="RefreshAfterUpdate")> _
        Public Property RefreshAfterUpdate As String = ""

    End Class

    <XmlRoot(ElementName:="ResponseData")> _
    Public Class UpdateCollectionResponseData

        ''' <summary>
        ''' A single top-level collection is mapped here; more collections appear only through
        ''' Item.NestedUpdate.
        ''' </summary>
        <XmlElement(ElementName:="UpdateCollection")> _
        Public Property UpdateCollection As New UpdateCollectionResponseDataUpdateCollection

    End Class

    <XmlRoot(ElementName:="ResponseHeader")> _
    Public Class UpdateCollectionResponseHeader

        <XmlElement(ElementName:="InitiatorType")> _
        Public Property InitiatorType As String = ""

        <XmlElement(ElementName:="InitiatorName")> _
        Public Property InitiatorName As String = ""

        <XmlElement(ElementName:="SourceName")> _
        Public Property SourceName As String = ""

        <XmlElement(ElementName:="TargetName")> _
        Public Property TargetName As String = ""

        <XmlElement(ElementName:="ResponseData")> _
        Public Property ResponseData As New UpdateCollectionResponseData

        <XmlAttribute(AttributeName:="Type")> _
        Public Property Type As String = ""

        ''' <summary>
        ''' Created up front, so when the reply has no ErrorMessage, ErrorInfo.Message is the empty
        ''' string rather than a null reference.
        ''' </summary>
        <XmlElement(ElementName:="ErrorMessage")> _
        Public Property ErrorInfo As New UpdateCollectionResponseErrorInfo

    End Class

    <XmlRoot(ElementName:="IDOResponse")> _
    Public Class UpdateCollectionResponse

        <XmlElement(ElementName:="ResponseHeader")> _
        Public Property ResponseHeader As New UpdateCollectionResponseHeader

        <XmlAttribute(AttributeName:="ProtocolVersion")> _
        Public Property ProtocolVersion As String = ""

        <XmlAttribute(AttributeName:="SessionID")> _
        Public Property SessionID As String = ""

    End Class

    <XmlRoot(ElementName:="ResponseHeader")> _
    Public Class GetCryptLogonKeyResponseHeader

        <XmlElement(ElementName:="InitiatorType")> _
        Public Property InitiatorType As String = ""

        <XmlElement(ElementName:="InitiatorName")> _
        Public Property InitiatorName As String = ""

        <XmlElement(ElementName:="SourceName")> _
        Public Property SourceName As String = ""

        <XmlElement(ElementName:="TargetName")> _
        Public Property TargetName As String = ""

        ''' <summary>
        ''' Unlike the update reply, ResponseData is taken as the text of the element, so the key
        ''' arrives as one string.
        ''' </summary>
        <XmlElement(ElementName:="ResponseData")> _
        Public Property ResponseData As String = ""

        <XmlAttribute(AttributeName:="Type")> _
        Public Property Type As String = ""

    End Class

    <XmlRoot(ElementName:="IDOResponse")> _
    Public Class GetCryptLogonKeyResponse

        <XmlElement(ElementName:="ResponseHeader")> _
        Public Property ResponseHeader As New GetCryptLogonKeyResponseHeader

        <XmlAttribute(AttributeName:="ProtocolVersion")> _
        Public Property ProtocolVersion As String = ""

        <XmlAttribute(AttributeName:="SessionID")> _
        Public Property SessionID As String = ""

    End Class

    <XmlRoot(ElementName:="ErrorMessage")> _
    Public Class DiscardIdoCacheResponseErrorInfo

        <XmlText()> _
        Public Property Message As String = ""

    End Class

    <XmlRoot(ElementName:="ResponseHeader")> _
    Public Class DiscardIdoCacheResponseHeader

        <XmlElement(ElementName:="InitiatorType")> _
        Public Property InitiatorType As String = ""

        <XmlElement(ElementName:="InitiatorName")> _
        Public Property InitiatorName As String = ""

        <XmlElement(ElementName:="SourceName")> _
        Public Property SourceName As String = ""

        ''' <summary>
        ''' SourceConfig and TargetConfig appear only in this header; the other headers have no
        ''' member for them.
        ''' </summary>
        <XmlElement(ElementName:="SourceConfig")> _
        Public Property SourceConfig As String = ""

        <XmlElement(ElementName:="TargetName")> _
        Public Property TargetName As String = ""

        <XmlElement(ElementName:="TargetConfig")> _
        Public Property TargetConfig As String = ""

        <XmlElement(ElementName:="ResponseData")> _
        Public Property ResponseData As String = ""

        <XmlAttribute(AttributeName:="Type")> _
        Public Property Type As String = ""

        ''' <summary>
        ''' As in the update header, the error object exists even when the reply carries no
        ''' ErrorMessage, so Message stays empty.
        ''' </summary>
        <XmlElement(ElementName:="ErrorMessage")> _
        Public Property ErrorInfo As New DiscardIdoCacheResponseErrorInfo

    End Class

    <XmlRoot(ElementName:="IDOResponse")> _
    Public Class DiscardIdoCacheResponse

        <XmlElement(ElementName:="ResponseHeader")> _
        Public Property ResponseHeader As New DiscardIdoCacheResponseHeader

        <XmlAttribute(AttributeName:="ProtocolVersion")> _
        Public Property ProtocolVersion As String = ""

        <XmlAttribute(AttributeName:="SessionID")> _
        Public Property SessionID As String = ""

    End Class


#End Region

End Class

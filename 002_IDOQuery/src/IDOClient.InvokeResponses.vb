' Defines the XmlSerializer object model used to read IDO service replies, with each reply type
' nested inside IDOClient.Models. Three reply shapes, for a heartbeat pulse, an invoke and a
' collection load, share one skeleton: an IDOResponse root with ProtocolVersion and SessionID
' attributes, a ResponseHeader with a Type attribute and an ErrorMessage child, and a ResponseData
' element whose content differs per reply. Every constructor except GetPropertyInfoResponse's sets
' strings to "" and creates child objects, so a deserialized reply that lacks an element still
' yields empty values instead of Nothing. Apart from the Object-typed PropertyList, leaf values
' such as counts and flags stay strings and must be parsed by whoever reads them.
Imports System.Xml.Serialization

Partial Public Class IDOClient
    Inherits WebServiceClientBase

    Partial Public Class Models

        Partial Public Class GetPropertyInfoResponse
            ''' <summary>
            ''' Only the two root attributes are mapped here, and unlike the other reply roots there
            ''' is no constructor, so ProtocolVersion or SessionID is Nothing, not "", whenever the
            ''' attribute is missing from the XML.
            ''' </summary>
            Private _ProtocolVersion As String
            <XmlAttribute(AttributeName:="ProtocolVersion")>
            Public Property ProtocolVersion() As String
                Get
                    Return _ProtocolVersion
                End Get
                Set(value As String)
                    _ProtocolVersion = value
                End Set
            End Property

            ''' <summary>
            ''' Backed by a plain field with no validation, so whatever text the attribute holds is
            ''' stored as is, including an empty string.
            ''' </summary>
            Private _SessionID As String
            <XmlAttribute(AttributeName:="SessionID")>
            Public Property SessionID() As String
                Get
                    Return _SessionID
                End Get
                Set(value As String)
                    _SessionID = value
                End Set
            End Property
        End Class

        ''' <summary>
        ''' XmlRoot names the element only when this class is serialized on its own; nested under a
        ''' header, the ErrorMessage name comes from the XmlElement on the header's ErrorInfo
        ''' property.
        ''' </summary>
        <XmlRoot(ElementName:="ErrorMessage")>
        Public Class HeartbeatPulseResponseErrorInfo
            ''' <summary>
            ''' Because the header constructor creates an instance of this class, a pulse reply with
            ''' no ErrorMessage element still exposes Message as "", so readers can test for an
            ''' empty string without a null check.
            ''' </summary>
            Public Sub New()
                Message = ""
            End Sub

            Private _Message As String
            ''' <summary>
            ''' XmlText maps the element's character content rather than a child element, so
            ''' &lt;ErrorMessage&gt;text&lt;/ErrorMessage&gt; sets Message to "text".
            ''' </summary>
            <XmlText()>
            Public Property Message() As String
                Get
                    Return _Message
                End Get
                Set(value As String)
                    _Message = value
                End Set
            End Property
        End Class

        ''' <summary>
        ''' Unlike the invoke and collection-load headers, this one carries SourceConfig and
        ''' TargetConfig, and its ResponseData is a plain string, so the content of the ResponseData
        ''' element is kept as raw text and is not broken into typed parts.
        ''' </summary>
        <XmlRoot(ElementName:="ResponseHeader")>
        Public Class HeartbeatPulseResponseHeader
            ''' <summary>
            ''' Every field gets a value here, so after deserializing a pulse reply that omits any
            ''' header element, that property reads "" and ErrorInfo is a real object rather than
            ''' Nothing.
            ''' </summary>
            Public Sub New()
                InitiatorType = ""
                InitiatorName = ""
                SourceName = ""
                SourceConfig = ""
                TargetName = ""
                TargetConfig = ""
                ResponseData = ""
                Type = ""
                ErrorInfo = New HeartbeatPulseResponseErrorInfo()
            End Sub

            Private _InitiatorType As String
            <XmlElement(ElementName:="InitiatorType")>
            Public Property InitiatorType() As String
                Get
                    Return _InitiatorType
                End Get
                Set(value As String)
                    _InitiatorType = value
                End Set
            End Property

            Private _InitiatorName As String
            <XmlElement(ElementName:="InitiatorName")>
            Public Property InitiatorName() As String
                Get
                    Return _InitiatorName
                End Get
                Set(value As String)
                    _InitiatorName = value
                End Set
            End Property

            Private _SourceName As String
            <XmlElement(ElementName:="SourceName")>
            Public Property SourceName() As String
                Get
                    Return _SourceName
                End Get
                Set(value As String)
                    _SourceName = value
                End Set
            End Property

            Private _SourceConfig As String
            <XmlElement(ElementName:="SourceConfig")>
            Public Property SourceConfig() As String
                Get
                    Return _SourceConfig
                End Get
                Set(value As String)
                    _SourceConfig = value
                End Set
            End Property

            Private _TargetName As String
            <XmlElement(ElementName:="TargetName")>
            Public Property TargetName() As String
                Get
                    Return _TargetName
                End Get
                Set(value As String)
                    _TargetName = value
                End Set
            End Property

            Private _TargetConfig As String
            <XmlElement(ElementName:="TargetConfig")>
            Public Property TargetConfig() As String
                Get
                    Return _TargetConfig
                End Get
                Set(value As String)
                    _TargetConfig = value
                End Set
            End Property

            ''' <summary>
            ''' A string here, whereas InvokeResponseHeader and LoadCollectionResponseHeader map the
            ''' same element name to typed objects; moving code between the three headers must
            ''' account for this difference.
            ''' </summary>
            Private _ResponseData As String
            <XmlElement(ElementName:="ResponseData")>
            Public Property ResponseData() As String
                Get
                    Return _ResponseData
                End Get
                Set(value As String)
                    _ResponseData = value
                End Set
            End Property

            Private _Type As String
            ''' <summary>
            ''' Type is the only value of this header taken from an attribute of ResponseHeader; all
            ''' the others are child elements.
            ''' </summary>
            <XmlAttribute(AttributeName:="Type")>
            Public Property Type() As String
                Get
                    Return _Type
                End Get
                Set(value As String)
                    _Type = value
                End Set
            End Property

            Private _ErrorInfo As HeartbeatPulseResponseErrorInfo
            ''' <summary>
            ''' The property name differs from the element name; the XML is matched by ElementName,
            ''' so renaming the property is harmless, but changing ElementName breaks reading of
            ''' error messages.
            ''' </summary>
            <XmlElement(ElementName:="ErrorMessage")>
            Public Property ErrorInfo() As HeartbeatPulseResponseErrorInfo
                Get
                    Return _ErrorInfo
                End Get
                Set(value As HeartbeatPulseResponseErrorInfo)
                    _ErrorInfo = value
                End Set
            End Property
        End Class

        ''' <summary>
        ''' Shares its IDOResponse root name with InvokeResponse and LoadCollectionResponse, so the
        ''' root element cannot tell the three apart; the type handed to the serializer must match
        ''' the request that produced the XML.
        ''' </summary>
        <XmlRoot(ElementName:="IDOResponse")>
        Public Class HeartbeatPulseResponse
            ''' <summary>
            ''' Creating the header up front lets code read ResponseHeader.ErrorInfo.Message or
            ''' ResponseHeader.Type even when the reply has no ResponseHeader element.
            ''' </summary>
            Public Sub New()
                ResponseHeader = New HeartbeatPulseResponseHeader()
                ProtocolVersion = ""
                SessionID = ""
            End Sub

            Private _ResponseHeader As HeartbeatPulseResponseHeader
            <XmlElement(ElementName:="ResponseHeader")>
            Public Property ResponseHeader() As HeartbeatPulseResponseHeader
                Get
                    Return _ResponseHeader
                End Get
                Set(value As HeartbeatPulseResponseHeader)
                    _ResponseHeader = value
                End Set
            End Property

            Private _ProtocolVersion As String
            ''' <summary>
            ''' Taken from the root element's attribute, as in GetPropertyInfoResponse, but
            ''' defaulted to "" by the constructor instead of staying Nothing.
            ''' </summary>
            <XmlAttribute(AttributeName:="ProtocolVersion")>
            Public Property ProtocolVersion() As String
                Get
                    Return _ProtocolVersion
                End Get
                Set(value As String)
                    _ProtocolVersion = value
                End Set
            End Property

            Private _SessionID As String
            <XmlAttribute(AttributeName:="SessionID")>
            Public Property SessionID() As String
                Get
                    Return _SessionID
                End Get
                Set(value As String)
                    _SessionID = value
                End Set
            End Property
        End Class


        ''' <summary>
        ''' Identical in shape to HeartbeatPulseResponseErrorInfo and
        ''' LoadCollectionResponseErrorInfo, but each header refers to its own class, so a change to
        ''' one of them does not reach the other replies.
        ''' </summary>
        <XmlRoot(ElementName:="ErrorMessage")>
        Public Class InvokeResponseErrorInfo
            Public Sub New()
                Message = ""
            End Sub

            Private _Message As String
            <XmlText()>
            Public Property Message() As String
                Get
                    Return _Message
                End Get
                Set(value As String)
                    _Message = value
                End Set
            End Property
        End Class

        ''' <summary>
        ''' One parameter entry: VT, Seq and ByRef come from attributes and Value from the element
        ''' text. For example, &lt;Parameter Seq="2"&gt;abc&lt;/Parameter&gt; gives Seq "2" and
        ''' Value "abc", while VT and ByRef keep the "" set by the constructor because those
        ''' attributes are absent.
        ''' </summary>
        <XmlRoot(ElementName:="Parameter")>
        Public Class InvokeResponseParameter
            Public Sub New()
                VT = ""
                Seq = ""
                Value = ""
                [ByRef] = ""
            End Sub

            Private _VT As String
            <XmlAttribute(AttributeName:="VT")>
            Public Property VT() As String
                Get
                    Return _VT
                End Get
                Set(value As String)
                    _VT = value
                End Set
            End Property

            ''' <summary>
            ''' Kept as text, so any ordering by Seq must parse it first: compared as strings, "10"
            ''' sorts before "2". The list in InvokeResponseParameters keeps document order, not Seq
            ''' order.
            ''' </summary>
            Private _Seq As String
            <XmlAttribute(AttributeName:="Seq")>
            Public Property Seq() As String
                Get
                    Return _Seq
                End Get
                Set(value As String)
                    _Seq = value
                End Set
            End Property

            Private _Value As String
            ''' <summary>
            ''' Value and the setter's value parameter share a name only by case-insensitive
            ''' coincidence in Visual Basic; the setter writes to the field _Value, so the two do
            ''' not clash.
            ''' </summary>
            <XmlText()>
            Public Property Value() As String
                Get
                    Return _Value
                End Get
                Set(value As String)
                    _Value = value
                End Set
            End Property

            Private _ByRef As String
            ''' <summary>
            ''' The property name is bracketed because ByRef is a Visual Basic keyword; the XML
            ''' attribute name stays plain ByRef.
            ''' </summary>
            <XmlAttribute(AttributeName:="ByRef")>
            Public Property [ByRef]() As String
                Get
                    Return _ByRef
                End Get
                Set(value As String)
                    _ByRef = value
                End Set
            End Property
        End Class

        ''' <summary>
        ''' Models the wrapper element around the parameter entries. The XmlElement on the list
        ''' makes each Parameter a direct child of Parameters, with no second wrapper, and entries
        ''' are added in the order they appear.
        ''' </summary>
        <XmlRoot(ElementName:="Parameters")>
        Public Class InvokeResponseParameters
            Public Sub New()
                ' A reply with an empty Parameters element, or none at all, leaves this list empty
                ' rather than Nothing, so callers can loop over it without a null check.
                Parameters = New List(Of InvokeResponseParameter)()
            End Sub

            Private _Parameters As List(Of InvokeResponseParameter)
            <XmlElement(ElementName:="Parameter")>
            Public Property Parameters() As List(Of InvokeResponseParameter)
                Get
                    Return _Parameters
                End Get
                Set(value As List(Of InvokeResponseParameter))
                    _Parameters = value
                End Set
            End Property
        End Class

        ''' <summary>
        ''' Holds the result text of an invoke reply together with its VT attribute; both stay ""
        ''' when the reply has no ReturnValue element.
        ''' </summary>
        <XmlRoot(ElementName:="ReturnValue")>
        Public Class InvokeResponseReturnValue
            Public Sub New()
                VT = ""
                Value = ""
            End Sub

            Private _VT As String
            <XmlAttribute(AttributeName:="VT")>
            Public Property VT() As String
                Get
                    Return _VT
                End Get
                Set(value As String)
                    _VT = value
                End Set
            End Property

            Private _Value As String
            <XmlText()>
            Public Property Value() As String
                Get
                    Return _Value
                End Get
                Set(value As String)
                    _Value = value
                End Set
            End Property
        End Class

        ''' <summary>
        ''' Groups the Parameters wrapper and the ReturnValue; the constructor creates both so that
        ''' ResponseData.ReturnValue.Value and ResponseData.Parameters.Parameters can be read
        ''' straight after deserializing.
        ''' </summary>
        <XmlRoot(ElementName:="ResponseData")>
        Public Class InvokeResponseData
            Public Sub New()
                Parameters = New InvokeResponseParameters()
                ReturnValue = New InvokeResponseReturnValue()
            End Sub

            Private _Parameters As InvokeResponseParameters
            <XmlElement(ElementName:="Parameters")>
            Public Property Parameters() As InvokeResponseParameters
                Get
                    Return _Parameters
                End Get
                Set(value As InvokeResponseParameters)
                    _Parameters = value
                End Set
            End Property

            Private _ReturnValue As InvokeResponseReturnValue
            <XmlElement(ElementName:="ReturnValue")>
            Public Property ReturnValue() As InvokeResponseReturnValue
                Get
                    Return _ReturnValue
                End Get
                Set(value As InvokeResponseReturnValue)
                    _ReturnValue = value
                End Set
            End Property
        End Class

        ''' <summary>
        ''' Unlike the heartbeat and collection-load headers, this header maps no initiator, source
        ''' or target elements; if the XML holds them, the serializer skips them because no property
        ''' matches.
        ''' </summary>
        <XmlRoot(ElementName:="ResponseHeader")>
        Public Class InvokeResponseHeader
            ''' <summary>
            ''' Nested objects are created here so that the whole chain from the header down to
            ''' ReturnValue and the parameter list exists even for an empty reply.
            ''' </summary>
            Public Sub New()
                ResponseData = New InvokeResponseData()
                Type = ""
                ErrorInfo = New InvokeResponseErrorInfo()
            End Sub

            Private _ResponseData As InvokeResponseData
            <XmlElement(ElementName:="ResponseData")>
            Public Property ResponseData() As InvokeResponseData
                Get
                    Return _ResponseData
                End Get
                Set(value As InvokeResponseData)
                    _ResponseData = value
                End Set
            End Property

            Private _Type As String
            <XmlAttribute(AttributeName:="Type")>
            Public Property Type() As String
                Get
                    Return _Type
                End Get
                Set(value As String)
                    _Type = value
                End Set
            End Property

            Private _ErrorInfo As InvokeResponseErrorInfo
            <XmlElement(ElementName:="ErrorMessage")>
            Public Property ErrorInfo() As InvokeResponseErrorInfo
                Get
                    Return _ErrorInfo
                End Get
                Set(value As InvokeResponseErrorInfo)
                    _ErrorInfo = value
                End Set
            End Property
        End Class

        ''' <summary>
        ''' Root model for invoke replies: the result is at
        ''' ResponseHeader.ResponseData.ReturnValue.Value, parameter entries at
        ''' ResponseHeader.ResponseData.Parameters.Parameters, and any error text at
        ''' ResponseHeader.ErrorInfo.Message.
        ''' </summary>
        <XmlRoot(ElementName:="IDOResponse")>
        Public Class InvokeResponse
            Public Sub New()
                ResponseHeader = New InvokeResponseHeader()
                ProtocolVersion = ""
                SessionID = ""
            End Sub

            Private _ResponseHeader As InvokeResponseHeader
            <XmlElement(ElementName:="ResponseHeader")>
            Public Property ResponseHeader() As InvokeResponseHeader
                Get
                    Return _ResponseHeader
                End Get
                Set(value As InvokeResponseHeader)
                    _ResponseHeader = value
                End Set
            End Property

            Private _ProtocolVersion As String
            <XmlAttribute(AttributeName:="ProtocolVersion")>
            Public Property ProtocolVersion() As String
                Get
                    Return _ProtocolVersion
                End Get
                Set(value As String)
                    _ProtocolVersion = value
                End Set
            End Property

            Private _SessionID As String
            <XmlAttribute(AttributeName:="SessionID")>
            Public Property SessionID() As String
                Get
                    Return _SessionID
                End Get
                Set(value As String)
                    _SessionID = value
                End Set
            End Property
        End Class

        ''' <summary>
        ''' Same shape as the other two error classes, read through
        ''' LoadCollectionResponseHeader.ErrorInfo; Message defaults to "" when no ErrorMessage
        ''' element is present.
        ''' </summary>
        <XmlRoot(ElementName:="ErrorMessage")>
        Public Class LoadCollectionResponseErrorInfo
            Public Sub New()
                Message = ""
            End Sub

            Private _Message As String
            <XmlText()>
            Public Property Message() As String
                Get
                    Return _Message
                End Get
                Set(value As String)
                    _Message = value
                End Set
            End Property
        End Class

        ''' <summary>
        ''' One returned record: ID comes from the Item's attribute and Ps holds the text of each P
        ''' child in document order. P elements carry no name, so a value is identified only by its
        ''' index in Ps; &lt;Item ID="a"&gt;&lt;P&gt;x&lt;/P&gt;&lt;P&gt;y&lt;/P&gt;&lt;/Item&gt;
        ''' gives ID "a" and Ps containing "x" then "y".
        ''' </summary>
        <XmlRoot(ElementName:="Item")>
        Public Class LoadCollectionResponseLoadCollectionItemsItem
            Public Sub New()
                ' Starting with an empty list means an Item with no P children yields zero values
                ' rather than Nothing.
                Ps = New List(Of String)()
                ID = ""
            End Sub

            Private _Ps As List(Of String)
            <XmlElement(ElementName:="P")>
            Public Property Ps() As List(Of String)
                Get
                    Return _Ps
                End Get
                Set(value As List(Of String))
                    _Ps = value
                End Set
            End Property

            Private _ID As String
            <XmlAttribute(AttributeName:="ID")>
            Public Property ID() As String
                Get
                    Return _ID
                End Get
                Set(value As String)
                    _ID = value
                End Set
            End Property
        End Class

        ''' <summary>
        ''' XmlElement on the list makes each Item a direct child of the Items element; an Items
        ''' element with no Item children leaves the list empty.
        ''' </summary>
        <XmlRoot(ElementName:="Items")>
        Public Class LoadCollectionResponseLoadCollectionItems
            Public Sub New()
                Items = New List(Of LoadCollectionResponseLoadCollectionItemsItem)()
            End Sub

            Private _Items As List(Of LoadCollectionResponseLoadCollectionItemsItem)
            <XmlElement(ElementName:="Item")>
            Public Property Items() As List(Of LoadCollectionResponseLoadCollectionItemsItem)
                Get
                    Return _Items
                End Get
                Set(value As List(Of LoadCollectionResponseLoadCollectionItemsItem))
                    _Items = value
                End Set
            End Property
        End Class

        ''' <summary>
        ''' Mirrors the LoadCollection element: Name and LoadCap are attributes, the rest are child
        ''' elements. RecordCap, LoadCap and MoreItems are strings, so any numeric or flag use of
        ''' them requires parsing, and an absent element reads as "".
        ''' </summary>
        <XmlRoot(ElementName:="LoadCollection")>
        Public Class LoadCollectionResponseLoadCollection
            ''' <summary>
            ''' Every member gets a value so a reply missing any part of the LoadCollection element
            ''' still deserializes into a fully populated object.
            ''' </summary>
            Public Sub New()
                Cursor = ""
                LoadType = ""
                RecordCap = ""
                Filter = ""
                OrderBy = ""
                PostQueryCmd = ""
                ItemList = New LoadCollectionResponseLoadCollectionItems()
                FilterIDO = ""
                MoreItems = ""
                Name = ""
                LoadCap = ""
                ' PropertyList receives a bare Object instance rather than Nothing, so it is
                ' non-null before any XML is read.
                PropertyList = New Object()
            End Sub

            Private _Cursor As String
            <XmlElement(ElementName:="Cursor")>
            Public Property Cursor() As String
                Get
                    Return _Cursor
                End Get
                Set(value As String)
                    _Cursor = value
                End Set
            End Property

            Private _LoadType As String
            <XmlElement(ElementName:="LoadType")>
            Public Property LoadType() As String
                Get
                    Return _LoadType
                End Get
                Set(value As String)
                    _LoadType = value
                End Set
            End Property

            Private _RecordCap As String
            <XmlElement(ElementName:="RecordCap")>
            Public Property RecordCap() As String
                Get
                    Return _RecordCap
                End Get
                Set(value As String)
                    _RecordCap = value
                End Set
            End Property

            Private _Filter As String
            <XmlElement(ElementName:="Filter")>
            Public Property Filter() As String
                Get
                    Return _Filter
                End Get
                Set(value As String)
                    _Filter = value
                End Set
            End Property

            Private _OrderBy As String
            <XmlElement(ElementName:="OrderBy")>
            Public Property OrderBy() As String
                Get
                    Return _OrderBy
                End Get
                Set(value As String)
                    _OrderBy = value
                End Set
            End Property

            Private _PostQueryCmd As String
            <XmlElement(ElementName:="PostQueryCmd")>
            Public Property PostQueryCmd() As String
                Get
                    Return _PostQueryCmd
                End Get
                Set(value As String)
                    _PostQueryCmd = value
                End Set
            End Property

            ''' <summary>
            ''' Exposed as ItemList even though the XML element is Items, which makes the path to
            ''' the records LoadCollection.ItemList.Items; renaming the property does not affect the
            ''' XML, but changing ElementName does.
            ''' </summary>
            Private _ItemList As LoadCollectionResponseLoadCollectionItems
            <XmlElement(ElementName:="Items")>
            Public Property ItemList() As LoadCollectionResponseLoadCollectionItems
                Get
                    Return _ItemList
                End Get
                Set(value As LoadCollectionResponseLoadCollectionItems)
                    _ItemList = value
                End Set
            End Property

            Private _FilterIDO As String
            <XmlElement(ElementName:="FilterIDO")>
            Public Property FilterIDO() As String
                Get
                    Return _FilterIDO
                End Get
                Set(value As String)
                    _FilterIDO = value
                End Set
            End Property

            Private _MoreItems As String
            ''' <summary>
            ''' Read as a string element like the others, so any decision based on whether more
            ''' items exist must interpret its text; an absent MoreItems element reads as "".
            ''' </summary>
            <XmlElement(ElementName:="MoreItems")>
            Public Property MoreItems() As String
                Get
                    Return _MoreItems
                End Get
                Set(value As String)
                    _MoreItems = value
                End Set
            End Property

            Private _Name As String
            <XmlAttribute(AttributeName:="Name")>
            Public Property Name() As String
                Get
                    Return _Name
                End Get
                Set(value As String)
                    _Name = value
                End Set
            End Property

            Private _LoadCap As String
            <XmlAttribute(AttributeName:="LoadCap")>
            Public Property LoadCap() As String
                Get
                    Return _LoadCap
                End Get
                Set(value As String)
                    _LoadCap = value
                End Set
            End Property

            ''' <summary>
            ''' Declared as Object, so this model gives the PropertyList element's content no typed
            ''' shape; code that needs its entries must inspect whatever object the serializer
            ''' stores here.
            ''' </summary>
            Private _PropertyList As Object
            <XmlElement(ElementName:="PropertyList")>
            Public Property PropertyList() As Object
                Get
                    Return _PropertyList
                End Get
                Set(value As Object)
                    _PropertyList = value
                End Set
            End Property
        End Class

        ''' <summary>
        ''' Wraps a single LoadCollection element; the constructor creates it so
        ''' ResponseData.LoadCollection is never Nothing after construction.
        ''' </summary>
        <XmlRoot(ElementName:="ResponseData")>
        Public Class LoadCollectionResponseData
            Public Sub New()
                LoadCollection = New LoadCollectionResponseLoadCollection()
            End Sub

            Private _LoadCollection As LoadCollectionResponseLoadCollection
            <XmlElement(ElementName:="LoadCollection")>
            Public Property LoadCollection() As LoadCollectionResponseLoadCollection
                Get
                    Return _LoadCollection
                End Get
                Set(value As LoadCollectionResponseLoadCollection)
                    _LoadCollection = value
                End Set
            End Property
        End Class

        ''' <summary>
        ''' Like the heartbeat header it maps initiator, source and target names, but it has no
        ''' SourceConfig or TargetConfig, and its ResponseData is a typed object rather than a
        ''' string.
        ''' </summary>
        <XmlRoot(ElementName:="ResponseHeader")>
        Public Class LoadCollectionResponseHeader
            ''' <summary>
            ''' Strings start as "" and the nested ResponseData and ErrorInfo are created so the
            ''' chain down to the item list exists even if the reply omits these elements.
            ''' </summary>
            Public Sub New()
                InitiatorType = ""
                InitiatorName = ""
                SourceName = ""
                TargetName = ""
                ResponseData = New LoadCollectionResponseData()
                Type = ""
                ErrorInfo = New LoadCollectionResponseErrorInfo()
            End Sub

            Private _InitiatorType As String
            <XmlElement(ElementName:="InitiatorType")>
            Public Property InitiatorType() As String
                Get
                    Return _InitiatorType
                End Get
                Set(value As String)
                    _InitiatorType = value
                End Set
            End Property

            Private _InitiatorName As String
            <XmlElement(ElementName:="InitiatorName")>
            Public Property InitiatorName() As String
                Get
                    Return _InitiatorName
                End Get
                Set(value As String)
                    _InitiatorName = value
                End Set
            End Property

            Private _SourceName As String
            <XmlElement(ElementName:="SourceName")>
            Public Property SourceName() As String
                Get
                    Return _SourceName
                End Get
                Set(value As String)
                    _SourceName = value
                End Set
            End Property

            Private _TargetName As String
            <XmlElement(ElementName:="TargetName")>
            Public Property TargetName() As String
                Get
                    Return _TargetName
                End Get
                Set(value As String)
                    _TargetName = value
                End Set
            End Property

            Private _ResponseData As LoadCollectionResponseData
            <XmlElement(ElementName:="ResponseData")>
            Public Property ResponseData() As LoadCollectionResponseData
                Get
                    Return _ResponseData
                End Get
                Set(value As LoadCollectionResponseData)
                    _ResponseData = value
                End Set
            End Property

            Private _Type As String
            <XmlAttribute(AttributeName:="Type")>
            Public Property Type() As String
                Get
                    Return _Type
                End Get
                Set(value As String)
                    _Type = value
                End Set
            End Property

            Private _ErrorInfo As LoadCollectionResponseErrorInfo
            <XmlElement(ElementName:="ErrorMessage")>
            Public Property ErrorInfo() As LoadCollectionResponseErrorInfo
                Get
                    Return _ErrorInfo
                End Get
                Set(value As LoadCollectionResponseErrorInfo)
                    _ErrorInfo = value
                End Set
            End Property
        End Class

        ''' <summary>
        ''' Root model for collection-load replies: records are at
        ''' ResponseHeader.ResponseData.LoadCollection.ItemList.Items, each with its ID and its Ps
        ''' values, and error text at ResponseHeader.ErrorInfo.Message.
        ''' </summary>
        <XmlRoot(ElementName:="IDOResponse")>
        Public Class LoadCollectionResponse
            ''' <summary>
            ''' As with the other reply roots, the header is created up front and both root
            ''' attributes default to "", so even an empty IDOResponse element yields a usable
            ''' object.
            ''' </summary>
            Public Sub New()
                ResponseHeader = New LoadCollectionResponseHeader()
                ProtocolVersion = ""
                SessionID = ""
            End Sub

            Private _ResponseHeader As LoadCollectionResponseHeader
            <XmlElement(ElementName:="ResponseHeader")>
            Public Property ResponseHeader() As LoadCollectionResponseHeader
                Get
                    Return _ResponseHeader
                End Get
                Set(value As LoadCollectionResponseHeader)
                    _ResponseHeader = value
                End Set
            End Property

            Private _ProtocolVersion As String
            <XmlAttribute(AttributeName:="ProtocolVersion")>
            Public Property ProtocolVersion() As String
                Get
                    Return _ProtocolVersion
                End Get
                Set(value As String)
                    _ProtocolVersion = value
                End Set
            End Property

            Private _SessionID As String
            <XmlAttribute(AttributeName:="SessionID")>
            Public Property SessionID() As String
                Get
                    Return _SessionID
                End Get
                Set(value As String)
                    _SessionID = value
                End Set
            End Property
        End Class

    End Class
End Class

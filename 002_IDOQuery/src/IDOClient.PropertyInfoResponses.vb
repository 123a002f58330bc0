' Defines classes that XmlSerializer maps onto the XML reply for configuration lookups and
' property-metadata requests, so a reply can be read straight into objects. Data runs from the
' IDOResponse root through ResponseHeader, ResponseData and GetPropertyInfo to an IDOProperties
' list of Property entries; each entry carries a DataType and a LinkBy that holds one
' PropertyPair. The classes share no state. The constructors shown fill strings with empty text
' and nested members with new instances, so elements missing from a reply leave "" or a default
' object in place of Nothing. The Xml* attribute on each property alone decides whether a value is
' read from an XML attribute, a child element or text content.
Imports System.ServiceModel
Imports System.ServiceModel.Channels
Imports System.ServiceModel.Description
Imports System.Web.Script.Serialization
Imports System.Xml
Imports System.Xml.Serialization
Imports System.Xml.Schema
Imports IDO.Utility

Partial Public Class IDOClient
    Inherits WebServiceClientBase

    Partial Public Class Models

#Region "Get Configurations"

        Partial Public Class GetConfigurationsResponseHeader
            ''' <summary>
            ''' Backing field for the ErrorMessage child of the configurations header. No
            ''' constructor in this class sets it, so it stays Nothing until the serializer meets an
            ''' ErrorMessage element or a caller assigns one.
            ''' </summary>
            Private _ErrorInfo As GetConfigurationsResponseErrorInfo
            <XmlElement(ElementName:="ErrorMessage")>
            Public Property ErrorInfo As GetConfigurationsResponseErrorInfo
                Get
                    Return _ErrorInfo
                End Get
                Set(ByVal value As GetConfigurationsResponseErrorInfo)
                    _ErrorInfo = value
                End Set
            End Property
        End Class

        ''' <summary>
        ''' XmlRoot only applies when this class is the document root, which is the IDOResponse
        ''' element here. It gives this type the same root name as GetPropertyInfoResponse, so the
        ''' expected reply kind picks the class to deserialize into.
        ''' </summary>
        <XmlRoot(ElementName:="IDOResponse")> _
        Public Class GetConfigurationsResponse
            ''' <summary>
            ''' Holds the ResponseHeader child element. When the reply has no such element, the
            ''' serializer leaves the instance built by the constructor in place.
            ''' </summary>
            Private _ResponseHeader As GetConfigurationsResponseHeader
            <XmlElement(ElementName:="ResponseHeader")> _
            Public Property ResponseHeader() As GetConfigurationsResponseHeader
                Get
                    Return _ResponseHeader
                End Get
                Set(ByVal value As GetConfigurationsResponseHeader)
                    _ResponseHeader = value
                End Set
            End Property
            ''' <summary>
            ''' ProtocolVersion and SessionID are attributes on the IDOResponse root, not child
            ''' elements, because of XmlAttribute.
            ''' </summary>
            Private _ProtocolVersion As String
            <XmlAttribute(AttributeName:="ProtocolVersion")> _
            Public Property ProtocolVersion() As String
                Get
                    Return _ProtocolVersion
                End Get
                Set(ByVal value As String)
                    _ProtocolVersion = value
                End Set
            End Property
            Private _SessionID As String
            <XmlAttribute(AttributeName:="SessionID")> _
            Public Property SessionID() As String
                Get
                    Return _SessionID
                End Get
                Set(ByVal value As String)
                    _SessionID = value
                End Set
            End Property
            ''' <summary>
            ''' The serializer needs a public parameterless constructor, and it runs this one before
            ''' it reads any XML. Only the members found in the reply are overwritten. Because the
            ''' strings start as "" and not Nothing, serializing a new instance writes empty
            ''' ProtocolVersion and SessionID attributes instead of leaving them out.
            ''' </summary>
            Public Sub New()
                ResponseHeader = New GetConfigurationsResponseHeader()
                ProtocolVersion = ""
                SessionID = ""
            End Sub
        End Class
#End Region
#Region "Get Property Info"

        ''' <summary>
        ''' Models the ErrorMessage element of a property-info header. Its XmlRoot name matters only
        ''' when this type is serialized by itself. As a member, the ErrorMessage name on the
        ''' header's property is used.
        ''' </summary>
        <XmlRoot(ElementName:="ErrorMessage")>
        Public Class GetPropertyInfoResponseErrorInfo
            Private _Message As String
            ''' <summary>
            ''' XmlText binds Message to the element's own text. For example,
            ''' &lt;ErrorMessage&gt;text&lt;/ErrorMessage&gt; gives Message = "text", and an empty
            ''' or self-closing element leaves the "" set by the constructor.
            ''' </summary>
            <XmlText()>
            Public Property Message As String
                Get
                    Return _Message
                End Get
                Set(ByVal value As String)
                    _Message = value
                End Set
            End Property

            Public Sub New()
                Message = ""
            End Sub

        End Class

        ''' <summary>
        ''' A DataType element keeps its value as text content and carries two optional attributes.
        ''' For example, &lt;DataType Length="10" DecimalPosition="2"&gt;X&lt;/DataType&gt; gives
        ''' Value "X", Length "10" and DecimalPosition "2".
        ''' </summary>
        <XmlRoot(ElementName:="DataType")> _
        Public Class GetPropertyInfoResponseDataType
            ''' <summary>
            ''' Length and DecimalPosition are typed as String, so the serializer does no numeric
            ''' conversion and never fails on odd text. Callers that need numbers must parse these
            ''' values themselves and treat "" as an absent attribute.
            ''' </summary>
            Private _Length As String
            <XmlAttribute(AttributeName:="Length")> _
            Public Property Length As String
                Get
                    Return _Length
                End Get
                Set(ByVal value As String)
                    _Length = value
                End Set
            End Property

            ''' <summary>
            ''' Value is bound to the element text and not to a child element. It can sit on the
            ''' same class as the attributes because XmlText and XmlAttribute target different parts
            ''' of the element.
            ''' </summary>
            Private _Value As String
            <XmlText> _
            Public Property Value As String
                Get
                    Return _Value
                End Get
                Set(ByVal value As String)
                    _Value = value
                End Set
            End Property

            Private _DecimalPosition As String
            <XmlAttribute(AttributeName:="DecimalPosition")> _
            Public Property DecimalPosition As String
                Get
                    Return _DecimalPosition
                End Get
                Set(ByVal value As String)
                    _DecimalPosition = value
                End Set
            End Property

            ''' <summary>
            ''' Starting from "" means an element with no attributes and no text still gives three
            ''' empty strings, never Nothing.
            ''' </summary>
            Public Sub New()
                Length = ""
                Value = ""
                DecimalPosition = ""
            End Sub

        End Class

        ''' <summary>
        ''' Describes one property of the queried object. Name, PropertyClass, Key, ProgID and
        ''' HasPCX come from attributes on the Property element, and the remaining members come from
        ''' its child elements.
        ''' </summary>
        <XmlRoot(ElementName:="Property")> _
        Public Class GetPropertyInfoResponseProperty
            ''' <summary>
            ''' DataType is a nested object, not a string. The constructor gives it a new instance,
            ''' so Property.DataType.Value can be read even when the reply has no DataType child.
            ''' </summary>
            Private _DataType As GetPropertyInfoResponseDataType
            <XmlElement(ElementName:="DataType")> _
            Public Property DataType As GetPropertyInfoResponseDataType
                Get
                    Return _DataType
                End Get
                Set(ByVal value As GetPropertyInfoResponseDataType)
                    _DataType = value
                End Set
            End Property

            ''' <summary>
            ''' LabelStringID, Required, ColumnDataType and the flag-like members below are all raw
            ''' strings. The serializer copies their text unchanged and never checks or converts it,
            ''' so "" means the element was absent or empty.
            ''' </summary>
            Private _LabelStringID As String
            <XmlElement(ElementName:="LabelStringID")> _
            Public Property LabelStringID As String
                Get
                    Return _LabelStringID
                End Get
                Set(ByVal value As String)
                    _LabelStringID = value
                End Set
            End Property

            Private _Required As String
            <XmlElement(ElementName:="Required")> _
            Public Property Required As String
                Get
                    Return _Required
                End Get
                Set(ByVal value As String)
                    _Required = value
                End Set
            End Property

            Private _ColumnDataType As String
            <XmlElement(ElementName:="ColumnDataType")> _
            Public Property ColumnDataType As String
                Get
                    Return _ColumnDataType
                End Get
                Set(ByVal value As String)
                    _ColumnDataType = value
                End Set
            End Property

            ''' <summary>
            ''' The members from here through HasPCX are XML attributes of the Property element.
            ''' Moving one to XmlElement, or the reverse, changes which part of the reply it is read
            ''' from, and a value in the other place would quietly stay "".
            ''' </summary>
            Private _Name As String
            <XmlAttribute(AttributeName:="Name")> _
            Public Property Name As String
                Get
                    Return _Name
                End Get
                Set(ByVal value As String)
                    _Name = value
                End Set
            End Property

            Private _PropertyClass As String
            <XmlAttribute(AttributeName:="PropertyClass")> _
            Public Property PropertyClass As String
                Get
                    Return _PropertyClass
                End Get
                Set(ByVal value As String)
                    _PropertyClass = value
                End Set
            End Property

            Private _Key As String
            <XmlAttribute(AttributeName:="Key")> _
            Public Property Key As String
                Get
                    Return _Key
                End Get
                Set(ByVal value As String)
                    _Key = value
                End Set
            End Property

            Private _ProgID As String
            <XmlAttribute(AttributeName:="ProgID")> _
            Public Property ProgID As String
                Get
                    Return _ProgID
                End Get
                Set(ByVal value As String)
                    _ProgID = value
                End Set
            End Property

            Private _HasPCX As String
            <XmlAttribute(AttributeName:="HasPCX")> _
            Public Property HasPCX As String
                Get
                    Return _HasPCX
                End Get
                Set(ByVal value As String)
                    _HasPCX = value
                End Set
            End Property

            ''' <summary>
            ''' DefaultValue and the Domain* members below are child elements kept as unparsed text.
            ''' DomainListProperties is one string, not a list, so any separators in it are left for
            ''' the caller to handle.
            ''' </summary>
            Private _DefaultValue As String
            <XmlElement(ElementName:="DefaultValue")> _
            Public Property DefaultValue As String
                Get
                    Return _DefaultValue
                End Get
                Set(ByVal value As String)
                    _DefaultValue = value
                End Set
            End Property

            Private _DomainIDOName As String
            <XmlElement(ElementName:="DomainIDOName")> _
            Public Property DomainIDOName As String
                Get
                    Return _DomainIDOName
                End Get
                Set(ByVal value As String)
                    _DomainIDOName = value
                End Set
            End Property

            Private _DomainListProperties As String
            <XmlElement(ElementName:="DomainListProperties")> _
            Public Property DomainListProperties As String
                Get
                    Return _DomainListProperties
                End Get
                Set(ByVal value As String)
                    _DomainListProperties = value
                End Set
            End Property

            Private _DomainProperty As String
            <XmlElement(ElementName:="DomainProperty")> _
            Public Property DomainProperty As String
                Get
                    Return _DomainProperty
                End Get
                Set(ByVal value As String)
                    _DomainProperty = value
                End Set
            End Property

            Private _Justify As String
            <XmlElement(ElementName:="Justify")> _
            Public Property Justify As String
                Get
                    Return _Justify
                End Get
                Set(ByVal value As String)
                    _Justify = value
                End Set
            End Property

            ''' <summary>
            ''' [ReadOnly] is bracketed because ReadOnly is a reserved word in Visual Basic. The
            ''' element name still comes from the XmlElement attribute.
            ''' </summary>
            Private _ReadOnly As String
            <XmlElement(ElementName:="ReadOnly")> _
            Public Property [ReadOnly] As String
                Get
                    Return _ReadOnly
                End Get
                Set(ByVal value As String)
                    _ReadOnly = value
                End Set
            End Property

            ''' <summary>
            ''' XmlSerializer pairs a Boolean named ReadOnlySpecified with the ReadOnly member. When
            ''' writing, the ReadOnly element is emitted only while this is True, and when reading,
            ''' the serializer sets it True if the element appears. XmlIgnore keeps the flag from
            ''' being written as its own element.
            ''' </summary>
            Private _ReadOnlySpecified As Boolean
            <XmlIgnore()> _
            Public Property ReadOnlySpecified As Boolean
                Get
                    Return _ReadOnlySpecified
                End Get
                Set(ByVal value As Boolean)
                    _ReadOnlySpecified = value
                End Set
            End Property

            Private _DateFormat As String
            <XmlElement(ElementName:="DateFormat")> _
            Public Property DateFormat As String
                Get
                    Return _DateFormat
                End Get
                Set(ByVal value As String)
                    _DateFormat = value
                End Set
            End Property

            Private _InputMask As String
            <XmlElement(ElementName:="InputMask")> _
            Public Property InputMask As String
                Get
                    Return _InputMask
                End Get
                Set(ByVal value As String)
                    _InputMask = value
                End Set
            End Property

            ''' <summary>
            ''' BoolFalse and BoolTrue hold, as text, the values the reply pairs with this property.
            ''' The code never converts them to Boolean.
            ''' </summary>
            Private _BoolFalse As String
            <XmlElement(ElementName:="BoolFalse")> _
            Public Property BoolFalse As String
                Get
                    Return _BoolFalse
                End Get
                Set(ByVal value As String)
                    _BoolFalse = value
                End Set
            End Property

            Private _BoolTrue As String
            <XmlElement(ElementName:="BoolTrue")> _
            Public Property BoolTrue As String
                Get
                    Return _BoolTrue
                End Get
                Set(ByVal value As String)
                    _BoolTrue = value
                End Set
            End Property

            Private _RORecord As String
            <XmlElement(ElementName:="RORecord")> _
            Public Property RORecord As String
                Get
                    Return _RORecord
                End Get
                Set(ByVal value As String)
                    _RORecord = value
                End Set
            End Property

            Private _InlineList As String
            <XmlElement(ElementName:="InlineList")> _
            Public Property InlineList As String
                Get
                    Return _InlineList
                End Get
                Set(ByVal value As String)
                    _InlineList = value
                End Set
            End Property

            Private _Validators As String
            <XmlElement(ElementName:="Validators")> _
            Public Property Validators As String
                Get
                    Return _Validators
                End Get
                Set(ByVal value As String)
                    _Validators = value
                End Set
            End Property

            ''' <summary>
            ''' [Case] is bracketed because Case is a Visual Basic keyword. It maps to the Case
            ''' element like any other string member.
            ''' </summary>
            Private _Case As String
            <XmlElement(ElementName:="Case")> _
            Public Property [Case] As String
                Get
                    Return _Case
                End Get
                Set(ByVal value As String)
                    _Case = value
                End Set
            End Property

            Private _Subcollection As String
            <XmlElement(ElementName:="Subcollection")> _
            Public Property Subcollection As String
                Get
                    Return _Subcollection
                End Get
                Set(ByVal value As String)
                    _Subcollection = value
                End Set
            End Property

            ''' <summary>
            ''' LinkBy is a single object, not a collection, so it models exactly one PropertyPair
            ''' per Property. The constructor fills it so that LinkBy.PropertyPair.Parent is never
            ''' reached through Nothing when the reply leaves LinkBy out.
            ''' </summary>
            Private _LinkBy As GetPropertyInfoResponseLinkBy
            <XmlElement(ElementName:="LinkBy")> _
            Public Property LinkBy As GetPropertyInfoResponseLinkBy
                Get
                    Return _LinkBy
                End Get
                Set(ByVal value As GetPropertyInfoResponseLinkBy)
                    _LinkBy = value
                End Set
            End Property

            Private _Identity As String
            <XmlElement(ElementName:="Identity")> _
            Public Property Identity As String
                Get
                    Return _Identity
                End Get
                Set(ByVal value As String)
                    _Identity = value
                End Set
            End Property

            Private _Warning As String
            <XmlElement(ElementName:="Warning")> _
            Public Property Warning As String
                Get
                    Return _Warning
                End Get
                Set(ByVal value As String)
                    _Warning = value
                End Set
            End Property

            ''' <summary>
            ''' Every member is given a non-Nothing value, so consumers can compare strings and walk
            ''' nested objects without guards. One effect is that serializing a new instance writes
            ''' every element and attribute, empty, except ReadOnly.
            ''' </summary>
            Public Sub New()
                DataType = New GetPropertyInfoResponseDataType()
                LabelStringID = ""
                Required = ""
                ColumnDataType = ""
                Name = ""
                PropertyClass = ""
                Key = ""
                ProgID = ""
                HasPCX = ""
                DefaultValue = ""
                DomainIDOName = ""
                DomainListProperties = ""
                DomainProperty = ""
                Justify = ""
                [ReadOnly] = ""
                ' Setting ReadOnlySpecified to False means a freshly built Property omits the
                ' ReadOnly element when serialized, even though [ReadOnly] holds "".
                ReadOnlySpecified = False
                DateFormat = ""
                InputMask = ""
                BoolFalse = ""
                BoolTrue = ""
                RORecord = ""
                InlineList = ""
                Validators = ""
                [Case] = ""
                Subcollection = ""
                ' A fresh LinkBy also creates its own PropertyPair, so the full Parent and Child
                ' chain exists from construction onward.
                LinkBy = New GetPropertyInfoResponseLinkBy()
                Identity = ""
                Warning = ""
            End Sub

        End Class

        ''' <summary>
        ''' PropertyPair holds two attribute values, Parent and Child, that link this property to
        ''' another one. For example, &lt;PropertyPair Parent="A" Child="B"/&gt; gives Parent "A"
        ''' and Child "B".
        ''' </summary>
        <XmlRoot(ElementName:="PropertyPair")> _
        Public Class GetPropertyInfoResponsePropertyPair
            Private _Parent As String
            <XmlAttribute(AttributeName:="Parent")> _
            Public Property Parent() As String
                Get
                    Return _Parent
                End Get
                Set(ByVal value As String)
                    _Parent = value
                End Set
            End Property
            Private _Child As String
            <XmlAttribute(AttributeName:="Child")> _
            Public Property Child() As String
                Get
                    Return _Child
                End Get
                Set(ByVal value As String)
                    _Child = value
                End Set
            End Property
            Public Sub New()
                Parent = ""
                Child = ""
            End Sub
        End Class

        ''' <summary>
        ''' LinkBy wraps the PropertyPair element. The nesting is kept in the model so that the XML
        ''' path LinkBy/PropertyPair maps one to one onto objects.
        ''' </summary>
        <XmlRoot(ElementName:="LinkBy")> _
        Public Class GetPropertyInfoResponseLinkBy
            ''' <summary>
            ''' Bound with XmlElement to a single member, so only one PropertyPair per LinkBy is
            ''' represented.
            ''' </summary>
            Private _PropertyPair As GetPropertyInfoResponsePropertyPair
            <XmlElement(ElementName:="PropertyPair")> _
            Public Property PropertyPair() As GetPropertyInfoResponsePropertyPair
                Get
                    Return _PropertyPair
                End Get
                Set(ByVal value As GetPropertyInfoResponsePropertyPair)
                    _PropertyPair = value
                End Set
            End Property
            Public Sub New()
                PropertyPair = New GetPropertyInfoResponsePropertyPair()
            End Sub
        End Class

        ''' <summary>
        ''' The IDOProperties element: a flat run of Property children, plus PrimaryBaseTable and
        ''' PrimaryBaseTableAlias attributes.
        ''' </summary>
        <XmlRoot(ElementName:="IDOProperties")> _
        Public Class GetPropertyInfoResponseProperties
            ''' <summary>
            ''' XmlElement on a List means Property children sit directly under IDOProperties with
            ''' no wrapping element. Each &lt;Property&gt; becomes one list entry, in document
            ''' order.
            ''' </summary>
            Private _Properties As List(Of GetPropertyInfoResponseProperty)
            <XmlElement(ElementName:="Property")> _
            Public Property Properties() As List(Of GetPropertyInfoResponseProperty)
                Get
                    Return _Properties
                End Get
                Set(ByVal value As List(Of GetPropertyInfoResponseProperty))
                    _Properties = value
                End Set
            End Property
            Private _PrimaryBaseTable As String
            <XmlAttribute(AttributeName:="PrimaryBaseTable")> _
            Public Property PrimaryBaseTable() As String
                Get
                    Return _PrimaryBaseTable
                End Get
                Set(ByVal value As String)
                    _PrimaryBaseTable = value
                End Set
            End Property
            Private _PrimaryBaseTableAlias As String
            <XmlAttribute(AttributeName:="PrimaryBaseTableAlias")> _
            Public Property PrimaryBaseTableAlias() As String
                Get
                    Return _PrimaryBaseTableAlias
                End Get
                Set(ByVal value As String)
                    _PrimaryBaseTableAlias = value
                End Set
            End Property
            Public Sub New()
                ' The list is created here, so a reply with no Property children yields an empty
                ' list and never Nothing. Loops over Properties therefore need no null check.
                Properties = New List(Of GetPropertyInfoResponseProperty)()
                PrimaryBaseTable = ""
                PrimaryBaseTableAlias = ""
            End Sub
        End Class

        ''' <summary>
        ''' GetPropertyInfo carries the queried object's Name, Table and Alias plus several flag
        ''' attributes, all as raw strings, and holds the IDOProperties element as its only child.
        ''' </summary>
        <XmlRoot(ElementName:="GetPropertyInfo")> _
        Public Class GetPropertyInfoResponseGetPropertyInfo
            ''' <summary>
            ''' Filled by the constructor, so GetPropertyInfo.IDOProperties.Properties is always
            ''' reachable, even from an empty GetPropertyInfo element.
            ''' </summary>
            Private _IDOProperties As GetPropertyInfoResponseProperties
            <XmlElement(ElementName:="IDOProperties")> _
            Public Property IDOProperties() As GetPropertyInfoResponseProperties
                Get
                    Return _IDOProperties
                End Get
                Set(ByVal value As GetPropertyInfoResponseProperties)
                    _IDOProperties = value
                End Set
            End Property
            Private _Name As String
            <XmlAttribute(AttributeName:="Name")> _
            Public Property Name() As String
                Get
                    Return _Name
                End Get
                Set(ByVal value As String)
                    _Name = value
                End Set
            End Property
            Private _IncludeClassNotesFlag As String
            <XmlAttribute(AttributeName:="IncludeClassNotesFlag")> _
            Public Property IncludeClassNotesFlag() As String
                Get
                    Return _IncludeClassNotesFlag
                End Get
                Set(ByVal value As String)
                    _IncludeClassNotesFlag = value
                End Set
            End Property
            Private _InsertPostedToWorkflow As String
            <XmlAttribute(AttributeName:="InsertPostedToWorkflow")> _
            Public Property InsertPostedToWorkflow() As String
                Get
                    Return _InsertPostedToWorkflow
                End Get
                Set(ByVal value As String)
                    _InsertPostedToWorkflow = value
                End Set
            End Property
            Private _ClassNotesExist As String
            <XmlAttribute(AttributeName:="ClassNotesExist")> _
            Public Property ClassNotesExist() As String
                Get
                    Return _ClassNotesExist
                End Get
                Set(ByVal value As String)
                    _ClassNotesExist = value
                End Set
            End Property
            Private _Table As String
            <XmlAttribute(AttributeName:="Table")> _
            Public Property Table() As String
                Get
                    Return _Table
                End Get
                Set(ByVal value As String)
                    _Table = value
                End Set
            End Property
            Private _Alias As String
            ''' <summary>
            ''' [Alias] is bracketed because Alias is a Visual Basic keyword. The XmlAttribute still
            ''' binds it to the Alias attribute.
            ''' </summary>
            <XmlAttribute(AttributeName:="Alias")> _
            Public Property [Alias]() As String
                Get
                    Return _Alias
                End Get
                Set(ByVal value As String)
                    _Alias = value
                End Set
            End Property
            Public Sub New()
                IDOProperties = New GetPropertyInfoResponseProperties()
                Name = ""
                IncludeClassNotesFlag = ""
                InsertPostedToWorkflow = ""
                ClassNotesExist = ""
                Table = ""
                [Alias] = ""
            End Sub
        End Class

        ''' <summary>
        ''' ResponseData holds one GetPropertyInfo element. It sits between the header and the
        ''' property metadata on the path ResponseHeader/ResponseData/GetPropertyInfo.
        ''' </summary>
        <XmlRoot(ElementName:="ResponseData")> _
        Public Class GetPropertyInfoResponseData
            Private _GetPropertyInfo As GetPropertyInfoResponseGetPropertyInfo
            <XmlElement(ElementName:="GetPropertyInfo")> _
            Public Property GetPropertyInfo() As GetPropertyInfoResponseGetPropertyInfo
                Get
                    Return _GetPropertyInfo
                End Get
                Set(ByVal value As GetPropertyInfoResponseGetPropertyInfo)
                    _GetPropertyInfo = value
                End Set
            End Property
            ''' <summary>
            ''' Creating the inner object here keeps the whole chain below ResponseData filled when
            ''' the reply has no GetPropertyInfo element.
            ''' </summary>
            Public Sub New()
                GetPropertyInfo = New GetPropertyInfoResponseGetPropertyInfo()
            End Sub
        End Class

        ''' <summary>
        ''' In this model the property-info header holds both routing details, the initiator, source
        ''' and target strings, and the payload: ResponseData is nested inside ResponseHeader, not
        ''' beside it.
        ''' </summary>
        <XmlRoot(ElementName:="ResponseHeader")> _
        Public Class GetPropertyInfoResponseHeader
            Private _InitiatorType As String
            <XmlElement(ElementName:="InitiatorType")> _
            Public Property InitiatorType() As String
                Get
                    Return _InitiatorType
                End Get
                Set(ByVal value As String)
                    _InitiatorType = value
                End Set
            End Property

            Private _InitiatorName As String
            <XmlElement(ElementName:="InitiatorName")> _
            Public Property InitiatorName() As String
                Get
                    Return _InitiatorName
                End Get
                Set(ByVal value As String)
                    _InitiatorName = value
                End Set
            End Property

            Private _SourceName As String
            <XmlElement(ElementName:="SourceName")>
            Public Property SourceName() As String
                Get
                    Return _SourceName
                End Get
                Set(ByVal value As String)
                    _SourceName = value
                End Set
            End Property

            Private _SourceConfig As String
            <XmlElement(ElementName:="SourceConfig")>
            Public Property SourceConfig() As String
                Get
                    Return _SourceConfig
                End Get
                Set(ByVal value As String)
                    _SourceConfig = value
                End Set
            End Property

            Private _TargetName As String
            <XmlElement(ElementName:="TargetName")>
            Public Property TargetName() As String
                Get
                    Return _TargetName
                End Get
                Set(ByVal value As String)
                    _TargetName = value
                End Set
            End Property

            Private _TargetConfig As String
            <XmlElement(ElementName:="TargetConfig")>
            Public Property TargetConfig() As String
                Get
                    Return _TargetConfig
                End Get
                Set(ByVal value As String)
                    _TargetConfig = value
                End Set
            End Property

            Private _ResponseData As GetPropertyInfoResponseData
            <XmlElement(ElementName:="ResponseData")> _
            Public Property ResponseData() As GetPropertyInfoResponseData
                Get
                    Return _ResponseData
                End Get
                Set(ByVal value As GetPropertyInfoResponseData)
                    _ResponseData = value
                End Set
            End Property
            ''' <summary>
            ''' [Type] is bracketed because Type is a Visual Basic keyword. It is read from the Type
            ''' attribute of ResponseHeader.
            ''' </summary>
            Private _Type As String
            <XmlAttribute(AttributeName:="Type")> _
            Public Property [Type]() As String
                Get
                    Return _Type
                End Get
                Set(ByVal value As String)
                    _Type = value
                End Set
            End Property

            ''' <summary>
            ''' ErrorMessage is a child of the header and exists beside ResponseData. A reply can
            ''' fill either one, so callers look at ErrorInfo.Message to tell a failure from a
            ''' normal result.
            ''' </summary>
            Private _ErrorInfo As GetPropertyInfoResponseErrorInfo
            <XmlElement(ElementName:="ErrorMessage")>
            Public Property ErrorInfo As GetPropertyInfoResponseErrorInfo
                Get
                    Return _ErrorInfo
                End Get
                Set(ByVal value As GetPropertyInfoResponseErrorInfo)
                    _ErrorInfo = value
                End Set
            End Property
            Public Sub New()
                InitiatorType = ""
                InitiatorName = ""
                SourceName = ""
                SourceConfig = ""
                TargetName = ""
                TargetConfig = ""
                ResponseData = New GetPropertyInfoResponseData()
                [Type] = ""
                ' ErrorInfo starts as an object whose Message is "". An empty Message therefore
                ' means no ErrorMessage text arrived, and checking it never hits a Nothing
                ' reference.
                ErrorInfo = New GetPropertyInfoResponseErrorInfo()
            End Sub
        End Class

        <XmlRoot(ElementName:="IDOResponse")> _
        Partial Public Class GetPropertyInfoResponse
            ''' <summary>
            ''' The only member listed in this class body is the header. Every property-info value
            ''' is reached through ResponseHeader.ResponseData.GetPropertyInfo.
            ''' </summary>
            Private _ResponseHeader As GetPropertyInfoResponseHeader
            <XmlElement(ElementName:="ResponseHeader")> _
            Public Property ResponseHeader() As GetPropertyInfoResponseHeader
                Get
                    Return _ResponseHeader
                End Get
                Set(ByVal value As GetPropertyInfoResponseHeader)
                    _ResponseHeader = value
                End Set
            End Property
            ''' <summary>
            ''' Builds the whole default object tree down to an empty Properties list and empty
            ''' error text, and sets the ProtocolVersion and SessionID root attributes to "". A
            ''' reply missing any level of nesting still deserializes into objects that can be
            ''' walked from top to bottom.
            ''' </summary>
            Public Sub New()
                ResponseHeader = New GetPropertyInfoResponseHeader()
                ProtocolVersion = ""
                SessionID = ""
            End Sub
        End Class

#End Region

#Region "Get Collection"

#End Region

#Region "Get Change History"

#End Region

#Region "Post"

#End Region

#Region "Save Record Data"

#End Region

    End Class

End Class

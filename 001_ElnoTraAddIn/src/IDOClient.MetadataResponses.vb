' Holds the XML-mapped types nested in IDOClient that System.Xml.Serialization.XmlSerializer fills
' from two kinds of server reply: a list of configurations and property metadata. For the
' configuration reply, data goes from the IDOResponse root (GetConfigurationsResponse) to
' ResponseHeader, then to ResponseData, and into the Configs list, with one
' GetConfigurationsResponseConfig per Config element. For property metadata, a Property element
' yields a GetPropertyInfoResponseProperty that carries a nested DataType and a LinkBy object, and
' the LinkBy object holds a PropertyPair. Most constructors set strings to "" and create child
' objects up front, so a reply that leaves out an element still reads as empty text instead of
' Nothing. All values are kept as raw strings, so callers must parse any numbers or flags
' themselves.
Partial Public Class IDOClient
    Implements IDisposable


    Partial Public Class GetConfigurationsResponseConfig
        ''' <summary>
        ''' Unlike the other types here, this class has no constructor, so any setting that is
        ''' missing from a Config element stays Nothing rather than "". Callers should check for
        ''' Nothing before using these strings. Each backing field is paired with the property and
        ''' XML element of the same name.
        ''' </summary>
        Private _DeleteExistingPrompt As String
        ''' <summary>
        ''' The string in each XmlElementAttribute is the exact element name the serializer matches,
        ''' so renaming the property is harmless but changing the string stops that value from being
        ''' read.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute("DeleteExistingPrompt")>
        Public Property DeleteExistingPrompt() As String
            Get
                Return Me._DeleteExistingPrompt
            End Get
            Set(ByVal value As String)
                Me._DeleteExistingPrompt = value
            End Set
        End Property

        Private _DeleteNewPrompt As String
        <System.Xml.Serialization.XmlElementAttribute("DeleteNewPrompt")>
        Public Property DeleteNewPrompt() As String
            Get
                Return Me._DeleteNewPrompt
            End Get
            Set(ByVal value As String)
                Me._DeleteNewPrompt = value
            End Set
        End Property

        Private _ProgIDRootAugment As String
        <System.Xml.Serialization.XmlElementAttribute("ProgIDRootAugment")>
        Public Property ProgIDRootAugment() As String
            Get
                Return Me._ProgIDRootAugment
            End Get
            Set(ByVal value As String)
                Me._ProgIDRootAugment = value
            End Set
        End Property

        ''' <summary>
        ''' The executable setting is stored only as text, and nothing in this class checks it or
        ''' runs it.
        ''' </summary>
        Private _ReportViewerExecutable As String
        <System.Xml.Serialization.XmlElementAttribute("ReportViewerExecutable")>
        Public Property ReportViewerExecutable() As String
            Get
                Return Me._ReportViewerExecutable
            End Get
            Set(ByVal value As String)
                Me._ReportViewerExecutable = value
            End Set
        End Property

        ''' <summary>
        ''' The colour settings from here to DefTbdFGColor are plain strings, and no colour parsing
        ''' happens here. A reply element such as &lt;DefFormBGColor&gt;abc&lt;/DefFormBGColor&gt;
        ''' simply gives DefFormBGColor = "abc".
        ''' </summary>
        Private _DefFormBGColor As String
        <System.Xml.Serialization.XmlElementAttribute("DefFormBGColor")>
        Public Property DefFormBGColor() As String
            Get
                Return Me._DefFormBGColor
            End Get
            Set(ByVal value As String)
                Me._DefFormBGColor = value
            End Set
        End Property

        Private _DefFormFGColor As String
        <System.Xml.Serialization.XmlElementAttribute("DefFormFGColor")>
        Public Property DefFormFGColor() As String
            Get
                Return Me._DefFormFGColor
            End Get
            Set(ByVal value As String)
                Me._DefFormFGColor = value
            End Set
        End Property

        Private _DefNormalBGColor As String
        <System.Xml.Serialization.XmlElementAttribute("DefNormalBGColor")>
        Public Property DefNormalBGColor() As String
            Get
                Return Me._DefNormalBGColor
            End Get
            Set(ByVal value As String)
                Me._DefNormalBGColor = value
            End Set
        End Property

        Private _DefNormalFGColor As String
        <System.Xml.Serialization.XmlElementAttribute("DefNormalFGColor")>
        Public Property DefNormalFGColor() As String
            Get
                Return Me._DefNormalFGColor
            End Get
            Set(ByVal value As String)
                Me._DefNormalFGColor = value
            End Set
        End Property

        Private _DefReadOnlyBGColor As String
        <System.Xml.Serialization.XmlElementAttribute("DefReadOnlyBGColor")>
        Public Property DefReadOnlyBGColor() As String
            Get
                Return Me._DefReadOnlyBGColor
            End Get
            Set(ByVal value As String)
                Me._DefReadOnlyBGColor = value
            End Set
        End Property

        Private _DefReadOnlyFGColor As String
        <System.Xml.Serialization.XmlElementAttribute("DefReadOnlyFGColor")>
        Public Property DefReadOnlyFGColor() As String
            Get
                Return Me._DefReadOnlyFGColor
            End Get
            Set(ByVal value As String)
                Me._DefReadOnlyFGColor = value
            End Set
        End Property

        Private _DefRequiredBGColor As String
        <System.Xml.Serialization.XmlElementAttribute("DefRequiredBGColor")>
        Public Property DefRequiredBGColor() As String
            Get
                Return Me._DefRequiredBGColor
            End Get
            Set(ByVal value As String)
                Me._DefRequiredBGColor = value
            End Set
        End Property

        Private _DefRequiredFGColor As String
        <System.Xml.Serialization.XmlElementAttribute("DefRequiredFGColor")>
        Public Property DefRequiredFGColor() As String
            Get
                Return Me._DefRequiredFGColor
            End Get
            Set(ByVal value As String)
                Me._DefRequiredFGColor = value
            End Set
        End Property

        Private _DefTbdBGColor As String
        <System.Xml.Serialization.XmlElementAttribute("DefTbdBGColor")>
        Public Property DefTbdBGColor() As String
            Get
                Return Me._DefTbdBGColor
            End Get
            Set(ByVal value As String)
                Me._DefTbdBGColor = value
            End Set
        End Property

        Private _DefTbdFGColor As String
        <System.Xml.Serialization.XmlElementAttribute("DefTbdFGColor")>
        Public Property DefTbdFGColor() As String
            Get
                Return Me._DefTbdFGColor
            End Get
            Set(ByVal value As String)
                Me._DefTbdFGColor = value
            End Set
        End Property

        ''' <summary>
        ''' The font description is also kept as raw text for the caller to interpret.
        ''' </summary>
        Private _DefFormFont As String
        <System.Xml.Serialization.XmlElementAttribute("DefFormFont")>
        Public Property DefFormFont() As String
            Get
                Return Me._DefFormFont
            End Get
            Set(ByVal value As String)
                Me._DefFormFont = value
            End Set
        End Property

        ''' <summary>
        ''' The settings from here on are typed String, not Boolean, so the serializer does not
        ''' convert them. Whatever text the server sends is stored as is, and callers must compare
        ''' that text themselves.
        ''' </summary>
        Private _UseHtmlHelp As String
        <System.Xml.Serialization.XmlElementAttribute("UseHtmlHelp")>
        Public Property UseHtmlHelp() As String
            Get
                Return Me._UseHtmlHelp
            End Get
            Set(ByVal value As String)
                Me._UseHtmlHelp = value
            End Set
        End Property

        Private _ActiveScriptingOnly As String
        <System.Xml.Serialization.XmlElementAttribute("ActiveScriptingOnly")>
        Public Property ActiveScriptingOnly() As String
            Get
                Return Me._ActiveScriptingOnly
            End Get
            Set(ByVal value As String)
                Me._ActiveScriptingOnly = value
            End Set
        End Property

        Private _PrimaryCacheUsesFormCaption As String
        <System.Xml.Serialization.XmlElementAttribute("PrimaryCacheUsesFormCaption")>
        Public Property PrimaryCacheUsesFormCaption() As String
            Get
                Return Me._PrimaryCacheUsesFormCaption
            End Get
            Set(ByVal value As String)
                Me._PrimaryCacheUsesFormCaption = value
            End Set
        End Property

        Private _ColSecurityPrimaryOnly As String
        <System.Xml.Serialization.XmlElementAttribute("ColSecurityPrimaryOnly")>
        Public Property ColSecurityPrimaryOnly() As String
            Get
                Return Me._ColSecurityPrimaryOnly
            End Get
            Set(ByVal value As String)
                Me._ColSecurityPrimaryOnly = value
            End Set
        End Property

        Private _RightJustifyNewLabels As String
        <System.Xml.Serialization.XmlElementAttribute("RightJustifyNewLabels")>
        Public Property RightJustifyNewLabels() As String
            Get
                Return Me._RightJustifyNewLabels
            End Get
            Set(ByVal value As String)
                Me._RightJustifyNewLabels = value
            End Set
        End Property

        Private _ValidationErrorIndicators As String
        <System.Xml.Serialization.XmlElementAttribute("ValidationErrorIndicators")>
        Public Property ValidationErrorIndicators() As String
            Get
                Return Me._ValidationErrorIndicators
            End Get
            Set(ByVal value As String)
                Me._ValidationErrorIndicators = value
            End Set
        End Property

        Private _DisableInvalidValuePrompt As String
        <System.Xml.Serialization.XmlElementAttribute("DisableInvalidValuePrompt")>
        Public Property DisableInvalidValuePrompt() As String
            Get
                Return Me._DisableInvalidValuePrompt
            End Get
            Set(ByVal value As String)
                Me._DisableInvalidValuePrompt = value
            End Set
        End Property

        Private _XPVisualStyle As String
        <System.Xml.Serialization.XmlElementAttribute("XPVisualStyle")>
        Public Property XPVisualStyle() As String
            Get
                Return Me._XPVisualStyle
            End Get
            Set(ByVal value As String)
                Me._XPVisualStyle = value
            End Set
        End Property

        ''' <summary>
        ''' Name is the only member of this class mapped as an XML attribute, as in &lt;Config
        ''' Name="..."&gt;. A Config element without that attribute leaves Name as Nothing.
        ''' </summary>
        Private _Name As String
        <System.Xml.Serialization.XmlAttributeAttribute("Name")>
        Public Property Name() As String
            Get
                Return Me._Name
            End Get
            Set(ByVal value As String)
                Me._Name = value
            End Set
        End Property
    End Class

    ''' <summary>
    ''' XmlRootAttribute takes effect only when this type is serialized on its own. When it is
    ''' nested in the header, the element name comes from the ResponseData property's
    ''' XmlElementAttribute, which uses the same name.
    ''' </summary>
    <System.Xml.Serialization.XmlRootAttribute(ElementName:="ResponseData")>
    Public Class GetConfigurationsResponseData
        ''' <summary>
        ''' Creating the list here means Configs is not Nothing on a freshly built object, so
        ''' callers can read Configs.Count without a null check.
        ''' </summary>
        Public Sub New()
            ' If the reply has no Config elements, this empty list stays in place and
            ' Configs.Count is 0.
            Me.Configs = New System.Collections.Generic.List(Of GetConfigurationsResponseConfig)
        End Sub

        Private _Configs As System.Collections.Generic.List(Of GetConfigurationsResponseConfig)

        ''' <summary>
        ''' Putting XmlElementAttribute on a list makes the items appear as repeated &lt;Config&gt;
        ''' children directly under ResponseData, with no wrapper element. For example, two
        ''' &lt;Config&gt; children produce Configs.Count = 2, in document order.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute("Config")>
        Public Property Configs() As System.Collections.Generic.List(Of GetConfigurationsResponseConfig)
            Get
                Return Me._Configs
            End Get
            Set(ByVal value As System.Collections.Generic.List(Of GetConfigurationsResponseConfig))
                ' The setter accepts any list, including Nothing, and replaces the one made in the
                ' constructor.
                Me._Configs = value
            End Set
        End Property
    End Class

    ''' <summary>
    ''' Header of a configuration reply: it carries the routing text fields, the Type attribute, the
    ''' data payload and the error text.
    ''' </summary>
    <System.Xml.Serialization.XmlRootAttribute(ElementName:="ResponseHeader")>
    Public Class GetConfigurationsResponseHeader
        ''' <summary>
        ''' Every string starts as "" and both child objects are created here. A reply that leaves
        ''' out, say, TargetName or ErrorMessage therefore still yields "" or an empty child object,
        ''' which avoids a NullReferenceException on chained access such as
        ''' header.ResponseData.Configs.
        ''' </summary>
        Public Sub New()
            Me.InitiatorType = ""
            Me.InitiatorName = ""
            Me.SourceName = ""
            Me.TargetName = ""
            ' This is the same ResponseData instance whose constructor already made an empty
            ' Configs list.
            Me.ResponseData = New GetConfigurationsResponseData()
            Me.Type = ""
            Me.ErrorInfo = New GetConfigurationsResponseErrorInfo()
        End Sub

        ''' <summary>
        ''' The four text fields from here through TargetName are plain child elements of the
        ''' header, and each keeps "" when the reply does not contain it.
        ''' </summary>
        Private _InitiatorType As String

        <System.Xml.Serialization.XmlElementAttribute("InitiatorType")>
        Public Property InitiatorType() As String
            Get
                Return Me._InitiatorType
            End Get
            Set(ByVal value As String)
                Me._InitiatorType = value
            End Set
        End Property

        Private _InitiatorName As String

        <System.Xml.Serialization.XmlElementAttribute("InitiatorName")>
        Public Property InitiatorName() As String
            Get
                Return Me._InitiatorName
            End Get
            Set(ByVal value As String)
                Me._InitiatorName = value
            End Set
        End Property

        Private _SourceName As String
        <System.Xml.Serialization.XmlElementAttribute("SourceName")>
        Public Property SourceName() As String
            Get
                Return Me._SourceName
            End Get
            Set(ByVal value As String)
                Me._SourceName = value
            End Set
        End Property

        Private _TargetName As String

        <System.Xml.Serialization.XmlElementAttribute("TargetName")>
        Public Property TargetName() As String
            Get
                Return Me._TargetName
            End Get
            Set(ByVal value As String)
                Me._TargetName = value
            End Set
        End Property

        Private _ResponseData As GetConfigurationsResponseData

        ''' <summary>
        ''' This is the XML element name that actually decides where the data payload is read from
        ''' when the header is deserialized.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute("ResponseData")>
        Public Property ResponseData() As GetConfigurationsResponseData
            Get
                Return Me._ResponseData
            End Get
            Set(ByVal value As GetConfigurationsResponseData)
                Me._ResponseData = value
            End Set
        End Property

        ''' <summary>
        ''' Type is read from an attribute on the ResponseHeader element, not from a child element,
        ''' and it stays "" when the attribute is missing.
        ''' </summary>
        Private _Type As String
        <System.Xml.Serialization.XmlAttributeAttribute("Type")>
        Public Property Type() As String
            Get
                Return Me._Type
            End Get
            Set(ByVal value As String)
                Me._Type = value
            End Set
        End Property

        Private _ErrorInfo As GetConfigurationsResponseErrorInfo

        ''' <summary>
        ''' The property is named ErrorInfo but it binds to the &lt;ErrorMessage&gt; element. Code
        ''' that searches the XML for an ErrorInfo element will find nothing.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute("ErrorMessage")>
        Public Property ErrorInfo() As GetConfigurationsResponseErrorInfo
            Get
                Return Me._ErrorInfo
            End Get
            Set(ByVal value As GetConfigurationsResponseErrorInfo)
                Me._ErrorInfo = value
            End Set
        End Property
    End Class

    ''' <summary>
    ''' This is the top-level type for a configuration reply. Passing
    ''' GetType(GetConfigurationsResponse) to an XmlSerializer makes it expect an
    ''' &lt;IDOResponse&gt; root element.
    ''' </summary>
    <System.Xml.Serialization.XmlRootAttribute(ElementName:="IDOResponse")>
    Public Class GetConfigurationsResponse
        ''' <summary>
        ''' The constructor pre-fills the header and the two root attributes, so an object is fully
        ''' populated even if the reply leaves them out, and it is ready to fill before serializing.
        ''' </summary>
        Public Sub New()
            Me.ResponseHeader = New GetConfigurationsResponseHeader()
            Me.ProtocolVersion = ""
            Me.SessionID = ""
        End Sub

        Private _ResponseHeader As GetConfigurationsResponseHeader
        <System.Xml.Serialization.XmlElementAttribute("ResponseHeader")>
        Public Property ResponseHeader() As GetConfigurationsResponseHeader
            Get
                Return Me._ResponseHeader
            End Get
            Set(ByVal value As GetConfigurationsResponseHeader)
                Me._ResponseHeader = value
            End Set
        End Property

        ''' <summary>
        ''' ProtocolVersion and SessionID are attributes on the &lt;IDOResponse&gt; element itself,
        ''' not child elements.
        ''' </summary>
        Private _ProtocolVersion As String
        <System.Xml.Serialization.XmlAttributeAttribute("ProtocolVersion")>
        Public Property ProtocolVersion() As String
            Get
                Return Me._ProtocolVersion
            End Get
            Set(ByVal value As String)
                Me._ProtocolVersion = value
            End Set
        End Property

        Private _SessionID As String
        <System.Xml.Serialization.XmlAttributeAttribute("SessionID")>
        Public Property SessionID() As String
            Get
                Return Me._SessionID
            End Get
            Set(ByVal value As String)
                Me._SessionID = value
            End Set
        End Property
    End Class

    ''' <summary>
    ''' Holds the error text of a property-info reply. The whole text content of an
    ''' &lt;ErrorMessage&gt; element becomes Message.
    ''' </summary>
    <System.Xml.Serialization.XmlRoot(ElementName:="ErrorMessage")>
    Public Class GetPropertyInfoResponseErrorInfo
        ''' <summary>
        ''' For an empty &lt;ErrorMessage/&gt; element no text is read, so Message keeps this "".
        ''' </summary>
        Public Sub New()
            Me.Message = ""
        End Sub
        Private _Message As String
        ''' <summary>
        ''' XmlTextAttribute maps Message to the element's inner text. For example,
        ''' &lt;ErrorMessage&gt;abc&lt;/ErrorMessage&gt; gives Message = "abc".
        ''' </summary>
        <System.Xml.Serialization.XmlTextAttribute()>
        Public Property Message() As String
            Get
                Return Me._Message
            End Get
            Set(ByVal value As String)
                Me._Message = value
            End Set
        End Property
    End Class

    ''' <summary>
    ''' Describes a property's data type: the type text is the element's content, and the length and
    ''' decimal position are its attributes.
    ''' </summary>
    <System.Xml.Serialization.XmlRoot(ElementName:="DataType")>
    Public Class GetPropertyInfoResponseDataType
        ''' <summary>
        ''' All three members start as "", so a missing attribute reads as "" rather than Nothing.
        ''' </summary>
        Public Sub New()
            Me.Length = ""
            Me.Value = ""
            Me.DecimalPosition = ""
        End Sub
        ''' <summary>
        ''' Length is kept as a string, so &lt;DataType Length="10"&gt; gives the text "10" and not
        ''' a number. Callers must parse it and handle "" when the attribute is missing.
        ''' </summary>
        Private _Length As String
        <System.Xml.Serialization.XmlAttribute(AttributeName:="Length")>
        Public Property Length() As String
            Get
                Return Me._Length
            End Get
            Set(ByVal value As String)
                Me._Length = value
            End Set
        End Property

        Private _Value As String
        ''' <summary>
        ''' The inner text of the DataType element lands here, while the two other members come from
        ''' its attributes.
        ''' </summary>
        <System.Xml.Serialization.XmlText()>
        Public Property Value() As String
            Get
                Return Me._Value
            End Get
            Set(ByVal value As String)
                Me._Value = value
            End Set
        End Property

        ''' <summary>
        ''' DecimalPosition is also unparsed text, and it stays "" when the attribute is missing.
        ''' </summary>
        Private _DecimalPosition As String
        <System.Xml.Serialization.XmlAttribute(AttributeName:="DecimalPosition")>
        Public Property DecimalPosition() As String
            Get
                Return Me._DecimalPosition
            End Get
            Set(ByVal value As String)
                Me._DecimalPosition = value
            End Set
        End Property
    End Class

    ''' <summary>
    ''' Metadata for a single property. Name, PropertyClass, Key, ProgID and HasPCX are read from
    ''' attributes on the Property element, and everything else is read from its child elements.
    ''' </summary>
    <System.Xml.Serialization.XmlRoot(ElementName:="Property")>
    Public Class GetPropertyInfoResponseProperty
        ''' <summary>
        ''' The constructor gives every string an initial "" and creates the DataType and LinkBy
        ''' child objects, so the nested objects are never Nothing right after construction.
        ''' </summary>
        Public Sub New()
            Me.DataType = New GetPropertyInfoResponseDataType()
            Me.LabelStringID = ""
            Me.Required = ""
            Me.ColumnDataType = ""
            Me.Name = ""
            Me.PropertyClass = ""
            Me.Key = ""
            Me.ProgID = ""
            Me.HasPCX = ""
            Me.DefaultValue = ""
            Me.DomainIDOName = ""
            Me.DomainListProperties = ""
            Me.DomainProperty = ""
            Me.Justify = ""
            Me.ReadOnly = ""
            ' With ReadOnlySpecified False, a Property built in code and then serialized leaves
            ' out the ReadOnly element, even though ReadOnly is "".
            Me.ReadOnlySpecified = False
            Me.DateFormat = ""
            Me.InputMask = ""
            Me.BoolFalse = ""
            Me.BoolTrue = ""
            Me.RORecord = ""
            Me.InlineList = ""
            Me.Validators = ""
            Me.Case = ""
            Me.Subcollection = ""
            ' Subcollection follows the same rule: it is left out when serializing until
            ' SubcollectionSpecified is set to True.
            Me.SubcollectionSpecified = False
            Me.LinkBy = New GetPropertyInfoResponseLinkBy()
            Me.Identity = ""
            Me.Warning = ""
        End Sub
        ''' <summary>
        ''' This element is mapped to the nested DataType object, whose Length and DecimalPosition
        ''' come from attributes and whose type text comes from the element content.
        ''' </summary>
        Private _DataType As GetPropertyInfoResponseDataType
        <System.Xml.Serialization.XmlElement(ElementName:="DataType")>
        Public Property DataType() As GetPropertyInfoResponseDataType
            Get
                Return Me._DataType
            End Get
            Set(ByVal value As GetPropertyInfoResponseDataType)
                Me._DataType = value
            End Set
        End Property

        Private _LabelStringID As String
        <System.Xml.Serialization.XmlElement(ElementName:="LabelStringID")>
        Public Property LabelStringID() As String
            Get
                Return Me._LabelStringID
            End Get
            Set(ByVal value As String)
                Me._LabelStringID = value
            End Set
        End Property

        ''' <summary>
        ''' Required, like the other flag-like members here, is kept as the raw element text rather
        ''' than converted to Boolean.
        ''' </summary>
        Private _Required As String
        <System.Xml.Serialization.XmlElement(ElementName:="Required")>
        Public Property Required() As String
            Get
                Return Me._Required
            End Get
            Set(ByVal value As String)
                Me._Required = value
            End Set
        End Property

        Private _ColumnDataType As String
        <System.Xml.Serialization.XmlElement(ElementName:="ColumnDataType")>
        Public Property ColumnDataType() As String
            Get
                Return Me._ColumnDataType
            End Get
            Set(ByVal value As String)
                Me._ColumnDataType = value
            End Set
        End Property

        Private _Name As String
        ''' <summary>
        ''' The next five members use XmlAttribute instead of XmlElement, so they must appear as
        ''' attributes of &lt;Property&gt;. A child element with the same name would be ignored.
        ''' </summary>
        <System.Xml.Serialization.XmlAttribute(AttributeName:="Name")>
        Public Property Name() As String
            Get
                Return Me._Name
            End Get
            Set(ByVal value As String)
                Me._Name = value
            End Set
        End Property

        Private _PropertyClass As String
        <System.Xml.Serialization.XmlAttribute(AttributeName:="PropertyClass")>
        Public Property PropertyClass() As String
            Get
                Return Me._PropertyClass
            End Get
            Set(ByVal value As String)
                Me._PropertyClass = value
            End Set
        End Property

        Private _Key As String
        <System.Xml.Serialization.XmlAttribute(AttributeName:="Key")>
        Public Property Key() As String
            Get
                Return Me._Key
            End Get
            Set(ByVal value As String)
                Me._Key = value
            End Set
        End Property

        Private _ProgID As String
        <System.Xml.Serialization.XmlAttribute(AttributeName:="ProgID")>
        Public Property ProgID() As String
            Get
                Return Me._ProgID
            End Get
            Set(ByVal value As String)
                Me._ProgID = value
            End Set
        End Property

        Private _HasPCX As String
        <System.Xml.Serialization.XmlAttribute(AttributeName:="HasPCX")>
        Public Property HasPCX() As String
            Get
                Return Me._HasPCX
            End Get
            Set(ByVal value As String)
                Me._HasPCX = value
            End Set
        End Property

        Private _DefaultValue As String
        <System.Xml.Serialization.XmlElement(ElementName:="DefaultValue")>
        Public Property DefaultValue() As String
            Get
                Return Me._DefaultValue
            End Get
            Set(ByVal value As String)
                Me._DefaultValue = value
            End Set
        End Property

        Private _DomainIDOName As String
        <System.Xml.Serialization.XmlElementAttribute("DomainIDOName")>
        Public Property DomainIDOName() As String
            Get
                Return Me._DomainIDOName
            End Get
            Set(ByVal value As String)
                Me._DomainIDOName = value
            End Set
        End Property

        Private _DomainListProperties As String
        <System.Xml.Serialization.XmlElementAttribute("DomainListProperties")>
        Public Property DomainListProperties() As String
            Get
                Return Me._DomainListProperties
            End Get
            Set(ByVal value As String)
                Me._DomainListProperties = value
            End Set
        End Property

        Private _DomainProperty As String
        <System.Xml.Serialization.XmlElementAttribute("DomainProperty")>
        Public Property DomainProperty() As String
            Get
                Return Me._DomainProperty
            End Get
            Set(ByVal value As String)
                Me._DomainProperty = value
            End Set
        End Property

        Private _Justify As String
        <System.Xml.Serialization.XmlElementAttribute("Justify")>
        Public Property Justify() As String
            Get
                Return Me._Justify
            End Get
            Set(ByVal value As String)
                Me._Justify = value
            End Set
        End Property

        ''' <summary>
        ''' The property name is bracketed because ReadOnly is a Visual Basic keyword. The brackets
        ''' change only the identifier, not the XML name.
        ''' </summary>
        Private _ReadOnly As String
        <System.Xml.Serialization.XmlElementAttribute("ReadOnly")>
        Public Property [ReadOnly]() As String
            Get
                Return Me._ReadOnly
            End Get
            Set(ByVal value As String)
                Me._ReadOnly = value
            End Set
        End Property


        ''' <summary>
        ''' XmlSerializer treats a Boolean member named ReadOnly plus "Specified" as a presence
        ''' flag. When reading, it sets this to True if a ReadOnly element was found. When writing,
        ''' it outputs ReadOnly only while this is True. XmlIgnoreAttribute keeps the flag itself
        ''' out of the XML.
        ''' </summary>
        Private _ReadOnlySpecified As Boolean
        <System.Xml.Serialization.XmlIgnoreAttribute()>
        Public Property [ReadOnlySpecified]() As Boolean
            Get
                Return Me._ReadOnlySpecified
            End Get
            Set(ByVal value As Boolean)
                Me._ReadOnlySpecified = value
            End Set
        End Property

        Private _DateFormat As String
        <System.Xml.Serialization.XmlElementAttribute("DateFormat")>
        Public Property DateFormat() As String
            Get
                Return Me._DateFormat
            End Get
            Set(ByVal value As String)
                Me._DateFormat = value
            End Set
        End Property

        Private _InputMask As String
        <System.Xml.Serialization.XmlElementAttribute("InputMask")>
        Public Property InputMask() As String
            Get
                Return Me._InputMask
            End Get
            Set(ByVal value As String)
                Me._InputMask = value
            End Set
        End Property

        Private _BoolFalse As String
        <System.Xml.Serialization.XmlElementAttribute("BoolFalse")>
        Public Property BoolFalse() As String
            Get
                Return Me._BoolFalse
            End Get
            Set(ByVal value As String)
                Me._BoolFalse = value
            End Set
        End Property

        Private _BoolTrue As String
        <System.Xml.Serialization.XmlElementAttribute("BoolTrue")>
        Public Property BoolTrue() As String
            Get
                Return Me._BoolTrue
            End Get
            Set(ByVal value As String)
                Me._BoolTrue = value
            End Set
        End Property

        Private _RORecord As String
        <System.Xml.Serialization.XmlElementAttribute("RORecord")>
        Public Property RORecord() As String
            Get
                Return Me._RORecord
            End Get
            Set(ByVal value As String)
                Me._RORecord = value
            End Set
        End Property

        Private _InlineList As String
        <System.Xml.Serialization.XmlElementAttribute("InlineList")>
        Public Property InlineList() As String
            Get
                Return Me._InlineList
            End Get
            Set(ByVal value As String)
                Me._InlineList = value
            End Set
        End Property

        Private _Validators As String
        <System.Xml.Serialization.XmlElementAttribute("Validators")>
        Public Property Validators() As String
            Get
                Return Me._Validators
            End Get
            Set(ByVal value As String)
                Me._Validators = value
            End Set
        End Property

        ''' <summary>
        ''' Case is bracketed because it is a Visual Basic keyword. The element it binds to is still
        ''' named Case.
        ''' </summary>
        Private _Case As String
        <System.Xml.Serialization.XmlElementAttribute("Case")>
        Public Property [Case]() As String
            Get
                Return Me._Case
            End Get
            Set(ByVal value As String)
                Me._Case = value
            End Set
        End Property

        Private _Subcollection As String
        <System.Xml.Serialization.XmlElementAttribute("Subcollection")>
        Public Property Subcollection() As String
            Get
                Return Me._Subcollection
            End Get
            Set(ByVal value As String)
                Me._Subcollection = value
            End Set
        End Property


        ''' <summary>
        ''' This is the presence flag for Subcollection and follows the same rules as
        ''' ReadOnlySpecified: it is True after a read that found the element, and it must be True
        ''' before writing for Subcollection to appear.
        ''' </summary>
        Private _SubcollectionSpecified As Boolean
        <System.Xml.Serialization.XmlIgnoreAttribute()>
        Public Property [SubcollectionSpecified]() As Boolean
            Get
                Return Me._SubcollectionSpecified
            End Get
            Set(ByVal value As Boolean)
                Me._SubcollectionSpecified = value
            End Set
        End Property

        ''' <summary>
        ''' LinkBy starts as the object created in the constructor, and a &lt;LinkBy&gt; element in
        ''' the reply replaces it with the object read from the XML.
        ''' </summary>
        Private _LinkBy As GetPropertyInfoResponseLinkBy
        <System.Xml.Serialization.XmlElementAttribute("LinkBy")>
        Public Property LinkBy() As GetPropertyInfoResponseLinkBy
            Get
                Return Me._LinkBy
            End Get
            Set(ByVal value As GetPropertyInfoResponseLinkBy)
                Me._LinkBy = value
            End Set
        End Property

        Private _Identity As String
        <System.Xml.Serialization.XmlElementAttribute("Identity")>
        Public Property Identity() As String
            Get
                Return Me._Identity
            End Get
            Set(ByVal value As String)
                Me._Identity = value
            End Set
        End Property

        Private _Warning As String
        <System.Xml.Serialization.XmlElementAttribute("Warning")>
        Public Property Warning() As String
            Get
                Return Me._Warning
            End Get
            Set(ByVal value As String)
                Me._Warning = value
            End Set
        End Property
    End Class

    ''' <summary>
    ''' A single mapping between a parent name and a child name, both read as attributes. For
    ''' example, &lt;PropertyPair Parent="A" Child="B"/&gt; gives Parent = "A" and Child = "B", and
    ''' either one stays "" when its attribute is missing.
    ''' </summary>
    <System.Xml.Serialization.XmlRoot(ElementName:="PropertyPair")>
    Public Class GetPropertyInfoResponsePropertyPair
        Public Sub New()
            Me.Parent = ""
            Me.Child = ""
        End Sub

        Private _Parent As String
        <System.Xml.Serialization.XmlAttribute(AttributeName:="Parent")>
        Public Property Parent() As String
            Get
                Return Me._Parent
            End Get
            Set(ByVal value As String)
                Me._Parent = value
            End Set
        End Property

        Private _Child As String
        <System.Xml.Serialization.XmlAttribute(AttributeName:="Child")>
        Public Property Child() As String
            Get
                Return Me._Child
            End Get
            Set(ByVal value As String)
                Me._Child = value
            End Set
        End Property
    End Class

    <System.Xml.Serialization.XmlRoot(ElementName:="LinkBy")>
    Partial Public Class GetPropertyInfoResponseLinkBy
        ''' <summary>
        ''' This gives each LinkBy a PropertyPair object up front. As a result, a Property made by
        ''' its constructor already has LinkBy.PropertyPair with Parent and Child set to "".
        ''' </summary>
        Public Sub New()
            Me.PropertyPair = New GetPropertyInfoResponsePropertyPair()
        End Sub
    End Class
End Class

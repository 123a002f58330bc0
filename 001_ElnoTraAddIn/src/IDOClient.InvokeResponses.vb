' Defines the object shapes that XmlSerializer fills from response XML for the GetPropertyInfo,
' HeartbeatPulse and Invoke calls, plus the error and item-list shapes for LoadCollection. Each
' full response nests an IDOResponse root, then ResponseHeader, then a ResponseData payload beside
' an ErrorMessage element. Every class sits inside the partial IDOClient class and has a
' parameterless constructor, which XmlSerializer requires. The constructors fill strings with
' empty text and child objects with fresh instances, so any element or attribute absent from the
' XML leaves a usable default instead of Nothing. The classes carry data only and do no work of
' their own.
Imports System.ServiceModel
Imports System.Xml
Imports System.Xml.Serialization
Imports System.ServiceModel.Channels
Imports ElnoTraAddIn.IDOClient

Partial Public Class IDOClient

    Partial Public Class GetPropertyInfoResponseLinkBy
        Private _PropertyPair As GetPropertyInfoResponsePropertyPair

        ''' <summary>
        ''' Maps one child PropertyPair element through an explicit backing field; if the element is
        ''' absent the field stays Nothing, because this class sets no default.
        ''' </summary>
        <XmlElement(ElementName:="PropertyPair")> _
        Public Property PropertyPair As GetPropertyInfoResponsePropertyPair
            Get
                Return _PropertyPair
            End Get
            Set(value As GetPropertyInfoResponsePropertyPair)
                _PropertyPair = value
            End Set
        End Property
    End Class

    <XmlRoot(ElementName:="IDOProperties")> _
        Public Class GetPropertyInfoResponseProperties
        ''' <summary>
        ''' Starting the list empty lets readers loop over Properties without a null check when the
        ''' XML has no Property children.
        ''' </summary>
        Public Sub New()
            Properties = New List(Of GetPropertyInfoResponseProperty)
            PrimaryBaseTable = ""
            PrimaryBaseTableAlias = ""
        End Sub

        ''' <summary>
        ''' XmlElement on a list means the Property elements sit directly under IDOProperties with
        ''' no wrapper element. For example, three Property children yield a list of three, kept in
        ''' document order.
        ''' </summary>
        <XmlElement(ElementName:="Property")> _
        Public Property Properties As List(Of GetPropertyInfoResponseProperty)
        ''' <summary>
        ''' These two values come from attributes on the IDOProperties element itself, not from
        ''' child elements.
        ''' </summary>
        <XmlAttribute(AttributeName:="PrimaryBaseTable")> _
        Public Property PrimaryBaseTable As String
        <XmlAttribute(AttributeName:="PrimaryBaseTableAlias")> _
        Public Property PrimaryBaseTableAlias As String
    End Class

    <XmlRoot(ElementName:="GetPropertyInfo")> _
    Public Class GetPropertyInfoResponseGetPropertyInfo
        Public Sub New()
            IDOProperties = New GetPropertyInfoResponseProperties
            ' Flag-like values such as IncludeClassNotesFlag are kept as raw attribute text, and
            ' no boolean conversion takes place, so callers must compare strings.
            Name = ""
            IncludeClassNotesFlag = ""
            InsertPostedToWorkflow = ""
            ClassNotesExist = ""
            Table = ""
            ' The brackets escape the Visual Basic keyword Alias; the XML attribute matched is
            ' still named Alias.
            [Alias] = ""
        End Sub

        <XmlElement(ElementName:="IDOProperties")> _
            Public Property IDOProperties As GetPropertyInfoResponseProperties
        <XmlAttribute(AttributeName:="Name")> _
        Public Property Name As String
        <XmlAttribute(AttributeName:="IncludeClassNotesFlag")> _
        Public Property IncludeClassNotesFlag As String
        <XmlAttribute(AttributeName:="InsertPostedToWorkflow")> _
        Public Property InsertPostedToWorkflow As String
        <XmlAttribute(AttributeName:="ClassNotesExist")> _
        Public Property ClassNotesExist As String
        <XmlAttribute(AttributeName:="Table")> _
        Public Property Table As String
        <XmlAttribute(AttributeName:="Alias")> _
        Public Property [Alias] As String
    End Class

    <XmlRoot(ElementName:="ResponseData")> _
    Public Class GetPropertyInfoResponseData
        Public Sub New()
            GetPropertyInfo = New GetPropertyInfoResponseGetPropertyInfo
        End Sub

        ''' <summary>
        ''' Only a GetPropertyInfo child is read from ResponseData, and its default instance stands
        ''' in when that child is missing.
        ''' </summary>
        <XmlElement(ElementName:="GetPropertyInfo")> _
            Public Property GetPropertyInfo As GetPropertyInfoResponseGetPropertyInfo
    End Class

    <XmlRoot(ElementName:="ResponseHeader")> _
    Public Class GetPropertyInfoResponseHeader
        Public Sub New()
            InitiatorType = ""
            InitiatorName = ""
            SourceName = ""
            SourceConfig = ""
            TargetName = ""
            TargetConfig = ""
            ResponseData = New GetPropertyInfoResponseData
            Type = ""
            ErrorInfo = New GetPropertyInfoResponseErrorInfo
        End Sub

        <XmlElement(ElementName:="InitiatorType")> _
            Public Property InitiatorType As String
        <XmlElement(ElementName:="InitiatorName")> _
            Public Property InitiatorName As String
        <XmlElement(ElementName:="SourceName")> _
            Public Property SourceName As String
        <XmlElement(ElementName:="SourceConfig")> _
            Public Property SourceConfig As String
        <XmlElement(ElementName:="TargetName")> _
            Public Property TargetName As String
        <XmlElement(ElementName:="TargetConfig")> _
    Public Property TargetConfig As String
        <XmlElement(ElementName:="ResponseData")> _
    Public Property ResponseData As GetPropertyInfoResponseData
        ''' <summary>
        ''' Type is read from an attribute on ResponseHeader, while every other member of this
        ''' header comes from a child element.
        ''' </summary>
        <XmlAttribute(AttributeName:="Type")> _
            Public Property Type As String
        ''' <summary>
        ''' The property name differs from the XML name: the ErrorMessage element fills ErrorInfo,
        ''' and a header without one keeps the empty default from the constructor.
        ''' </summary>
        <XmlElement(ElementName:="ErrorMessage")> _
            Public Property ErrorInfo As GetPropertyInfoResponseErrorInfo
    End Class

    <XmlRoot(ElementName:="IDOResponse")> _
    Public Class GetPropertyInfoResponse
        Public Sub New()
            ResponseHeader = New GetPropertyInfoResponseHeader
            ProtocolVersion = ""
            SessionID = ""
        End Sub

        <XmlElement(ElementName:="ResponseHeader")> _
    Public Property ResponseHeader As GetPropertyInfoResponseHeader
        <XmlAttribute(AttributeName:="ProtocolVersion")> _
    Public Property ProtocolVersion As String
        <XmlAttribute(AttributeName:="SessionID")> _
    Public Property SessionID As String
    End Class

    ''' <summary>
    ''' XmlRoot takes effect only when this type is serialized as a document root. When it is
    ''' nested, the ElementName on the referencing property decides the tag.
    ''' </summary>
    <XmlRoot(ElementName:="ErrorMessage")> _
    Public Class HeartbeatPulseResponseErrorInfo
        Public Sub New()
            Message = ""
        End Sub

        ''' <summary>
        ''' XmlText maps the element's inner text onto Message, so
        ''' &lt;ErrorMessage&gt;x&lt;/ErrorMessage&gt; gives Message = "x".
        ''' </summary>
        <XmlText()> _
    Public Property Message As String
    End Class

    <XmlRoot(ElementName:="ResponseHeader")> _
    Public Class HeartbeatPulseResponseHeader
        Public Sub New()
            InitiatorType = ""
            InitiatorName = ""
            SourceName = ""
            SourceConfig = ""
            TargetName = ""
            TargetConfig = ""
            ' For a heartbeat, ResponseData is read as plain text rather than as a nested object,
            ' so any child markup inside it is not mapped.
            ResponseData = ""
            Type = ""
            ErrorInfo = New HeartbeatPulseResponseErrorInfo
        End Sub

        <XmlElement(ElementName:="InitiatorType")> _
        Public Property InitiatorType As String
        <XmlElement(ElementName:="InitiatorName")> _
    Public Property InitiatorName As String
        <XmlElement(ElementName:="SourceName")> _
    Public Property SourceName As String
        <XmlElement(ElementName:="SourceConfig")> _
    Public Property SourceConfig As String
        <XmlElement(ElementName:="TargetName")> _
    Public Property TargetName As String
        <XmlElement(ElementName:="TargetConfig")> _
    Public Property TargetConfig As String
        <XmlElement(ElementName:="ResponseData")> _
    Public Property ResponseData As String
        <XmlAttribute(AttributeName:="Type")> _
    Public Property Type As String
        <XmlElement(ElementName:="ErrorMessage")> _
            Public Property ErrorInfo As HeartbeatPulseResponseErrorInfo
    End Class

    <XmlRoot(ElementName:="IDOResponse")> _
    Public Class HeartbeatPulseResponse
        Public Sub New()
            ResponseHeader = New HeartbeatPulseResponseHeader
            ProtocolVersion = ""
            SessionID = ""
        End Sub

        <XmlElement(ElementName:="ResponseHeader")> _
    Public Property ResponseHeader As HeartbeatPulseResponseHeader
        <XmlAttribute(AttributeName:="ProtocolVersion")> _
    Public Property ProtocolVersion As String
        <XmlAttribute(AttributeName:="SessionID")> _
    Public Property SessionID As String
    End Class

    <XmlRoot(ElementName:="ErrorMessage")> _
    Public Class InvokeResponseErrorInfo
        Public Sub New()
            Message = ""
        End Sub
        <XmlText()> _
    Public Property Message As String
    End Class

    <XmlRoot(ElementName:="Parameter")> _
    Public Class InvokeResponseParameter
        Public Sub New()
            VT = ""
            Seq = ""
            Value = ""
            ' Brackets escape the keyword ByRef; the XML attribute matched is still ByRef.
            [ByRef] = ""
        End Sub

        ''' <summary>
        ''' VT and Seq stay as attribute text. Comparing two Seq values compares strings, so "10"
        ''' orders before "2" unless it is parsed first.
        ''' </summary>
        <XmlAttribute(AttributeName:="VT")> _
    Public Property VT As String
        <XmlAttribute(AttributeName:="Seq")> _
    Public Property Seq As String
        ''' <summary>
        ''' The parameter's value is the text content of the Parameter element, not an attribute.
        ''' </summary>
        <XmlText()> _
    Public Property Value As String
        <XmlAttribute(AttributeName:="ByRef")> _
    Public Property [ByRef] As String
    End Class

    <XmlRoot(ElementName:="Parameters")> _
    Public Class InvokeResponseParameters
        Public Sub New()
            Parameters = New List(Of InvokeResponseParameter)
        End Sub

        ''' <summary>
        ''' The Parameter elements sit directly inside the Parameters element mapped by this class.
        ''' That element acts as the wrapper, giving
        ''' &lt;Parameters&gt;&lt;Parameter/&gt;…&lt;/Parameters&gt;.
        ''' </summary>
        <XmlElement(ElementName:="Parameter")> _
    Public Property Parameters As List(Of InvokeResponseParameter)
    End Class

    <XmlRoot(ElementName:="ReturnValue")> _
    Public Class InvokeResponseReturnValue
        Public Sub New()
            VT = ""
            Value = ""
        End Sub

        <XmlAttribute(AttributeName:="VT")> _
    Public Property VT As String
        <XmlText()> _
    Public Property Value As String
    End Class

    <XmlRoot(ElementName:="ResponseData")> _
    Public Class InvokeResponseData
        Public Sub New()
            Parameters = New InvokeResponseParameters
            ReturnValue = New InvokeResponseReturnValue
        End Sub

        <XmlElement(ElementName:="Parameters")> _
    Public Property Parameters As InvokeResponseParameters
        ''' <summary>
        ''' ReturnValue is a sibling of Parameters under ResponseData, and its text and VT attribute
        ''' are read the same way as a parameter's.
        ''' </summary>
        <XmlElement(ElementName:="ReturnValue")> _
    Public Property ReturnValue As InvokeResponseReturnValue
    End Class
    <XmlRoot(ElementName:="ResponseHeader")> _
    Public Class InvokeResponseHeader
        ''' <summary>
        ''' This header declares no Initiator, Source or Target members, so XmlSerializer's default
        ''' handling skips those elements for Invoke responses.
        ''' </summary>
        Public Sub New()
            ResponseData = New InvokeResponseData
            Type = ""
            ErrorInfo = New InvokeResponseErrorInfo
        End Sub

        <XmlElement(ElementName:="ResponseData")> _
    Public Property ResponseData As InvokeResponseData
        <XmlAttribute(AttributeName:="Type")> _
    Public Property Type As String
        <XmlElement(ElementName:="ErrorMessage")> _
            Public Property ErrorInfo As InvokeResponseErrorInfo
    End Class

    <XmlRoot(ElementName:="IDOResponse")> _
    Public Class InvokeResponse
        Public Sub New()
            ResponseHeader = New InvokeResponseHeader
            ProtocolVersion = ""
            SessionID = ""
        End Sub

        <XmlElement(ElementName:="ResponseHeader")> _
    Public Property ResponseHeader As InvokeResponseHeader
        <XmlAttribute(AttributeName:="ProtocolVersion")> _
    Public Property ProtocolVersion As String
        <XmlAttribute(AttributeName:="SessionID")> _
    Public Property SessionID As String
    End Class

    <XmlRoot(ElementName:="ErrorMessage")> _
    Public Class LoadCollectionResponseErrorInfo
        Public Sub New()
            Message = ""
        End Sub
        <XmlText()> _
    Public Property Message As String
    End Class

    <XmlRoot(ElementName:="Item")> _
    Public Class LoadCollectionResponseLoadCollectionItemsItem
        Public Sub New()
            ' ID and the P values start empty, so an Item with no P children gives an empty list
            ' rather than Nothing.
            Ps = New List(Of String)
            ID = ""
        End Sub

        ''' <summary>
        ''' Each P child adds one string, in document order;
        ''' &lt;P&gt;1&lt;/P&gt;&lt;P&gt;2&lt;/P&gt; gives Ps = {"1","2"}. Values are matched by
        ''' position only, since P carries no name.
        ''' </summary>
        <XmlElement(ElementName:="P")> _
    Public Property Ps As List(Of String)
        <XmlAttribute(AttributeName:="ID")> _
    Public Property ID As String
    End Class

    <XmlRoot(ElementName:="Items")> _
    Public Class LoadCollectionResponseLoadCollectionItems
        Public Sub New()
            Items = New List(Of LoadCollectionResponseLoadCollectionItemsItem)
        End Sub

        ''' <summary>
        ''' Item elements are read unwrapped directly beneath Items, one list entry per element.
        ''' </summary>
        <XmlElement(ElementName:="Item")> _
    Public Property Items As List(Of LoadCollectionResponseLoadCollectionItemsItem)
    End Class

End Class

' Defines the XML shapes of the IDO requests the client sends, as plain classes that XmlSerializer
' turns into markup. Most request types nest the same way: an IDORequest root with ProtocolVersion
' and SessionID attributes, whose RequestHeader child has a Type attribute and usually wraps a
' request-specific RequestData. Callers fill the objects from the outside in and hand the
' outermost one to the serializer. The XmlRoot names on inner classes only matter if such a class
' is serialized on its own; as properties, their XmlElement names decide the tag. Null strings and
' null child objects produce no attribute or element.
Imports System.Xml.Serialization

Partial Public Class IDOClient

    Partial Public Class GetConfigurationsRequestHeader
        ''' <summary>
        ''' Backing fields for ConfigGroup and Type; the accessors only read and write them, so they
        ''' behave like auto-properties.
        ''' </summary>
        Private _ConfigGroup As String
        Private _Type As String

        ''' <summary>
        ''' This header has no RequestData child, so its ConfigGroup and Type attributes carry the
        ''' whole request.
        ''' </summary>
        <XmlAttribute(AttributeName:="ConfigGroup")>
        Public Property ConfigGroup As String
            Get
                Return _ConfigGroup
            End Get
            Set(value As String)
                _ConfigGroup = value
            End Set
        End Property
        <XmlAttribute(AttributeName:="Type")>
        Public Property Type As String
            Get
                Return _Type
            End Get
            Set(value As String)
                _Type = value
            End Set
        End Property
    End Class

    ''' <summary>
    ''' Serializes as &lt;IDORequest ProtocolVersion=".." SessionID=".."&gt;&lt;RequestHeader
    ''' ConfigGroup=".." Type=".."/&gt;&lt;/IDORequest&gt;; an empty header still appears as a
    ''' self-closing element.
    ''' </summary>
    <XmlRoot(ElementName:="IDORequest")>
    Public Class GetConfigurationsRequest
        <XmlElement(ElementName:="RequestHeader")>
        Public Property RequestHeader As GetConfigurationsRequestHeader
        <XmlAttribute(AttributeName:="ProtocolVersion")>
        Public Property ProtocolVersion As String
        <XmlAttribute(AttributeName:="SessionID")>
        Public Property SessionID As String
    End Class


    ''' <summary>
    ''' When nested under RequestData, this becomes &lt;GetPropertyInfo Name=".."/&gt;, with the
    ''' property name as an attribute rather than as text.
    ''' </summary>
    <XmlRoot(ElementName:="GetPropertyInfo")>
    Public Class GetPropertyInfoRequestDataPropertyInfo
        <XmlAttribute(AttributeName:="Name")>
        Public Property Name As String
    End Class

    <XmlRoot(ElementName:="RequestData")>
    Public Class GetPropertyInfoRequestData
        <XmlElement(ElementName:="GetPropertyInfo")>
        Public Property GetPropertyInfo As GetPropertyInfoRequestDataPropertyInfo
    End Class

    <XmlRoot(ElementName:="RequestHeader")>
    Public Class GetPropertyInfoRequestHeader
        ''' <summary>
        ''' This gives the path IDORequest/RequestHeader/RequestData/GetPropertyInfo, one level
        ''' deeper than the configurations request.
        ''' </summary>
        <XmlElement(ElementName:="RequestData")>
        Public Property RequestData As GetPropertyInfoRequestData
        <XmlAttribute(AttributeName:="Type")>
        Public Property Type As String
    End Class

    <XmlRoot(ElementName:="IDORequest")>
    Public Class GetPropertyInfoRequest
        <XmlElement(ElementName:="RequestHeader")>
        Public Property RequestHeader As GetPropertyInfoRequestHeader
        <XmlAttribute(AttributeName:="ProtocolVersion")>
        Public Property ProtocolVersion As String
        <XmlAttribute(AttributeName:="SessionID")>
        Public Property SessionID As String
    End Class


    <XmlRoot(ElementName:="Parameter")>
    Public Class InvokeRequestParameter
        ''' <summary>
        ''' The brackets escape the VB keyword so the property can keep the attribute name ByRef.
        ''' Because it is a String, whatever text the caller sets is written as-is.
        ''' </summary>
        <XmlAttribute(AttributeName:="ByRef")>
        Public Property [ByRef] As String
        ''' <summary>
        ''' XmlText puts the value as element content, so a parameter becomes &lt;Parameter
        ''' ByRef=".."&gt;value&lt;/Parameter&gt;. A null Value leaves the element empty.
        ''' </summary>
        <XmlText()>
        Public Property Value As String
    End Class

    <XmlRoot(ElementName:="Parameters")>
    Public Class InvokeRequestParameters
        ''' <summary>
        ''' XmlElement on a List writes each item as a repeated &lt;Parameter&gt; directly inside
        ''' &lt;Parameters&gt;, with no extra wrapper. A null list leaves &lt;Parameters/&gt; with
        ''' no children.
        ''' </summary>
        <XmlElement(ElementName:="Parameter")>
        Public Property Parameters As List(Of InvokeRequestParameter)
    End Class

    <XmlRoot(ElementName:="RequestData")>
    Public Class InvokeRequestData
        <XmlElement(ElementName:="Name")>
        Public Property Name As String
        <XmlElement(ElementName:="Method")>
        Public Property Method As String
        <XmlElement(ElementName:="Parameters")>
        Public Property ParameterList As InvokeRequestParameters
    End Class

    <XmlRoot(ElementName:="RequestHeader")>
    Public Class InvokeRequestHeader
        <XmlElement(ElementName:="RequestData")>
        Public Property RequestData As InvokeRequestData
        <XmlAttribute(AttributeName:="Type")>
        Public Property Type As String
    End Class

    ''' <summary>
    ''' Example: Name "A", Method "M" and two parameters ("1", then "2" with ByRef set) give
    ''' &lt;IDORequest ..&gt;&lt;RequestHeader
    ''' Type=".."&gt;&lt;RequestData&gt;&lt;Name&gt;A&lt;/Name&gt;&lt;Method&gt;M&lt;/Method&gt;&lt;Parameters&gt;&lt;Parameter&gt;1&lt;/Parameter&gt;&lt;Parameter
    ''' ByRef=".."&gt;2&lt;/Parameter&gt;&lt;/Parameters&gt;&lt;/RequestData&gt;&lt;/RequestHeader&gt;&lt;/IDORequest&gt;.
    ''' </summary>
    <XmlRoot(ElementName:="IDORequest")>
    Public Class InvokeRequest
        <XmlElement(ElementName:="RequestHeader")>
        Public Property RequestHeader As InvokeRequestHeader
        <XmlAttribute(AttributeName:="ProtocolVersion")>
        Public Property ProtocolVersion As String
        <XmlAttribute(AttributeName:="SessionID")>
        Public Property SessionID As String
    End Class

    <XmlRoot(ElementName:="Password")>
    Public Class OpenSessionRequestPassword
        ''' <summary>
        ''' Encrypted is a String, written verbatim as an attribute. Text holds the password as
        ''' element content.
        ''' </summary>
        <XmlAttribute(AttributeName:="Encrypted")>
        Public Property Encrypted As String
        <XmlText()>
        Public Property Text As String
    End Class

    <XmlRoot(ElementName:="RequestData")>
    Public Class OpenSessionRequestData
        <XmlElement(ElementName:="UserID")>
        Public Property UserID As String
        <XmlElement(ElementName:="LanguageID")>
        Public Property LanguageID As String
        <XmlElement(ElementName:="ConfigName")>
        Public Property ConfigName As String
        <XmlElement(ElementName:="MachineName")>
        Public Property MachineName As String
        <XmlElement(ElementName:="DomainUserName")>
        Public Property DomainUserName As String
        <XmlElement(ElementName:="ApplicationName")>
        Public Property ApplicationName As String
        ''' <summary>
        ''' Boolean elements are value types, so they are always emitted as true or false, unlike
        ''' the string elements here, which drop out when null.
        ''' </summary>
        <XmlElement(ElementName:="AllowCloseExistingSessions")>
        Public Property AllowCloseExistingSessions As Boolean
        <XmlElement(ElementName:="AuthenticationToken")>
        Public Property AuthenticationToken As String
        <XmlElement(ElementName:="Password")>
        Public Property Password As OpenSessionRequestPassword
        <XmlElement(ElementName:="Workstation")>
        Public Property Workstation As String
        <XmlElement(ElementName:="Passcode")>
        Public Property Passcode As String
        <XmlElement(ElementName:="TrustedClient")>
        Public Property TrustedClient As Boolean
    End Class

    <XmlRoot(ElementName:="RequestHeader")>
    Public Class OpenSessionRequestHeader
        ''' <summary>
        ''' Unlike the other headers, the session headers carry initiator, source and target as
        ''' child elements, written before RequestData.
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
        Public Property RequestData As OpenSessionRequestData
        <XmlAttribute(AttributeName:="Type")>
        Public Property Type As String
    End Class

    <XmlRoot(ElementName:="IDORequest")>
    Public Class OpenSessionRequest
        <XmlElement(ElementName:="RequestHeader")>
        Public Property RequestHeader As OpenSessionRequestHeader
        <XmlAttribute(AttributeName:="ProtocolVersion")>
        Public Property ProtocolVersion As String
        <XmlAttribute(AttributeName:="SessionID")>
        Public Property SessionID As String
    End Class

    <XmlRoot(ElementName:="RequestData")>
    Public Class HeartbeatPulseRequestData
        ''' <summary>
        ''' This SessionID is an element inside RequestData, independent of the SessionID attribute
        ''' on the root; each must be set separately.
        ''' </summary>
        <XmlElement(ElementName:="SessionID")>
        Public Property SessionID As String
    End Class

    <XmlRoot(ElementName:="RequestHeader")>
    Public Class HeartbeatPulseRequestHeader
        <XmlElement(ElementName:="InitiatorType")>
        Public Property InitiatorType As String
        <XmlElement(ElementName:="InitiatorName")>
        Public Property InitiatorName As String
        <XmlElement(ElementName:="SourceName")>
        Public Property SourceName As String
        ''' <summary>
        ''' SourceConfig and TargetConfig appear only in this header, not in the open or close
        ''' session headers.
        ''' </summary>
        <XmlElement(ElementName:="SourceConfig")>
        Public Property SourceConfig As String
        <XmlElement(ElementName:="TargetName")>
        Public Property TargetName As String
        <XmlElement(ElementName:="TargetConfig")>
        Public Property TargetConfig As String
        <XmlElement(ElementName:="RequestData")>
        Public Property RequestData As HeartbeatPulseRequestData
        <XmlAttribute(AttributeName:="Type")>
        Public Property Type As String
    End Class

    <XmlRoot(ElementName:="IDORequest")>
    Public Class HeartbeatPulseRequest
        <XmlElement(ElementName:="RequestHeader")>
        Public Property RequestHeader As HeartbeatPulseRequestHeader
        <XmlAttribute(AttributeName:="ProtocolVersion")>
        Public Property ProtocolVersion As String
        <XmlAttribute(AttributeName:="SessionID")>
        Public Property SessionID As String
    End Class

    <XmlRoot(ElementName:="RequestHeader")>
    Public Class CloseSessionRequestHeader
        <XmlElement(ElementName:="InitiatorType")>
        Public Property InitiatorType As String
        <XmlElement(ElementName:="InitiatorName")>
        Public Property InitiatorName As String
        <XmlElement(ElementName:="SourceName")>
        Public Property SourceName As String
        <XmlElement(ElementName:="TargetName")>
        Public Property TargetName As String
        ''' <summary>
        ''' RequestData is a plain String here, so it serializes as text inside &lt;RequestData&gt;
        ''' rather than as nested elements. Leaving it null omits the element.
        ''' </summary>
        <XmlElement(ElementName:="RequestData")>
        Public Property RequestData As String
        <XmlAttribute(AttributeName:="Type")>
        Public Property Type As String
    End Class

    <XmlRoot(ElementName:="IDORequest")>
    Partial Public Class CloseSessionRequest
        ''' <summary>
        ''' The header is the root's only child element here. Setting the header's fields fills in
        ''' the whole close-session request.
        ''' </summary>
        <XmlElement(ElementName:="RequestHeader")>
        Public Property RequestHeader As CloseSessionRequestHeader
    End Class

End Class

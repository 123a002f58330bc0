' Defines the XML shapes that IDO responses are read into with XmlSerializer: an IDOResponse root
' carrying ProtocolVersion and SessionID attributes and, for the crypt-logon-key and discard-cache
' replies, a nested ResponseHeader element. Each of these classes' constructors fills every string
' with an empty string and creates its child object. After deserialization, a missing element or
' attribute therefore reads as empty rather than Nothing. The nested UpdateCollectionResponse
' exposes the same two root attributes through explicit backing fields. IDODataType gives fixed
' numeric codes to data types.
Imports System.Xml.Serialization
Imports System.Xml

Partial Public Class IDOClient
    Implements IDisposable

    Partial Public Class UpdateCollectionResponse

        ''' <summary>
        ''' Backing fields reached through the ProtocolVersion and SessionID properties below, which
        ''' the serializer maps to attributes of the same names.
        ''' </summary>
        Private _ProtocolVersion As String
        Private _SessionID As String

        <XmlAttribute(AttributeName:="ProtocolVersion")> _
        Public Property ProtocolVersion As String
            Get
                Return _ProtocolVersion
            End Get
            Set(value As String)
                _ProtocolVersion = value
            End Set
        End Property

        <XmlAttribute(AttributeName:="SessionID")> _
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
    ''' XmlRoot only applies when this class is serialized on its own; when nested in
    ''' GetCryptLogonKeyResponse, the ElementName on its ResponseHeader property names the element
    ''' instead.
    ''' </summary>
    <XmlRoot(ElementName:="ResponseHeader")> _
    Public Class GetCryptLogonKeyResponseHeader

        Public Sub New()
            Me.InitiatorType = ""
            Me.InitiatorName = ""
            Me.SourceName = ""
            Me.TargetName = ""
            Me.ResponseData = ""
            Me.Type = ""
        End Sub

        <XmlElement(ElementName:="InitiatorType")> _
        Public Property InitiatorType As String
        <XmlElement(ElementName:="InitiatorName")> _
        Public Property InitiatorName As String
        <XmlElement(ElementName:="SourceName")> _
        Public Property SourceName As String
        <XmlElement(ElementName:="TargetName")> _
        Public Property TargetName As String
        <XmlElement(ElementName:="ResponseData")> _
        Public Property ResponseData As String
        ''' <summary>
        ''' Type is read from an attribute on the ResponseHeader element itself, not from a child
        ''' element like the other members.
        ''' </summary>
        <XmlAttribute(AttributeName:="Type")> _
        Public Property Type As String
    End Class

    ''' <summary>
    ''' Shares the IDOResponse root name with DiscardIdoCacheResponse, so the target type given to
    ''' the XmlSerializer decides which shape a reply is read into.
    ''' </summary>
    <XmlRoot(ElementName:="IDOResponse")> _
    Public Class GetCryptLogonKeyResponse
        Public Sub New()
            Me.ResponseHeader = New GetCryptLogonKeyResponseHeader
            Me.ProtocolVersion = ""
            Me.SessionID = ""
        End Sub

        <XmlElement(ElementName:="ResponseHeader")> _
        Public Property ResponseHeader As GetCryptLogonKeyResponseHeader
        <XmlAttribute(AttributeName:="ProtocolVersion")> _
        Public Property ProtocolVersion As String
        <XmlAttribute(AttributeName:="SessionID")> _
        Public Property SessionID As String
    End Class

    <XmlRoot(ElementName:="ErrorMessage")> _
    Public Class DiscardIdoCacheResponseErrorInfo

        Public Sub New()
            Me.Message = ""
        End Sub

        ''' <summary>
        ''' XmlText maps the ErrorMessage element's inner text straight onto Message, so an element
        ''' whose text is "Not found" gives Message = "Not found".
        ''' </summary>
        <XmlText()> _
        Public Property Message As String
    End Class
    <XmlRoot(ElementName:="ResponseHeader")> _
    Public Class DiscardIdoCacheResponseHeader

        Public Sub New()
            Me.InitiatorType = ""
            Me.InitiatorName = ""
            Me.SourceName = ""
            Me.SourceConfig = ""
            Me.TargetName = ""
            Me.TargetConfig = ""
            Me.ResponseData = ""
            Me.Type = ""
            ' ErrorInfo is created up front so callers can read ErrorInfo.Message without a null
            ' check when the reply has no ErrorMessage element.
            Me.ErrorInfo = New DiscardIdoCacheResponseErrorInfo
        End Sub

        <XmlElement(ElementName:="InitiatorType")> _
        Public Property InitiatorType As String
        <XmlElement(ElementName:="InitiatorName")> _
        Public Property InitiatorName As String
        <XmlElement(ElementName:="SourceName")> _
        Public Property SourceName As String
        ''' <summary>
        ''' SourceConfig and TargetConfig exist only in this header, not in the crypt-logon-key
        ''' header.
        ''' </summary>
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
        Public Property ErrorInfo As DiscardIdoCacheResponseErrorInfo
    End Class

    <XmlRoot(ElementName:="IDOResponse")> _
    Public Class DiscardIdoCacheResponse
        Public Sub New()
            Me.ResponseHeader = New DiscardIdoCacheResponseHeader
            Me.ProtocolVersion = ""
            Me.SessionID = ""
        End Sub

        <XmlElement(ElementName:="ResponseHeader")> _
        Public Property ResponseHeader As DiscardIdoCacheResponseHeader
        <XmlAttribute(AttributeName:="ProtocolVersion")> _
        Public Property ProtocolVersion As String
        <XmlAttribute(AttributeName:="SessionID")> _
        Public Property SessionID As String
    End Class

    ''' <summary>
    ''' Explicit values keep each code fixed, so reordering the members does not change the number
    ''' that stands for a type.
    ''' </summary>
    Public Enum IDODataType
        [Date] = 0
        [Decimal] = 1
        [Integer] = 2
        [Guid] = 3
        [Object] = 4
        [String] = 5
    End Enum

End Class

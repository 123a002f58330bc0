' Defines the XML message shapes exchanged with an IDO service, nested inside IDOClient. Request
' classes serialize to an IDORequest root, and the close-session reply is read from an IDOResponse
' root. Each of these pairs a root class, which carries ProtocolVersion and SessionID attributes,
' with a header class whose properties map to children or attributes of RequestHeader or
' ResponseHeader. The mapping comes entirely from System.Xml.Serialization attributes, so an
' XmlSerializer built for a root type walks from the root through the header property to each
' field. Request properties start as Nothing, which keeps unset fields out of the output, while
' response properties start as empty strings or new objects so that missing elements leave
' readable defaults.
Imports System.IO
Imports System.Xml.Serialization
Imports System.Web

Partial Public Class IDOClient
    Implements IDisposable

#Region " declarations "


#Region " UpdateCollectionRequest class and UpdateCollectionRequestHeader class "

    Partial Public Class UpdateCollectionRequestHeader
        ''' <summary>
        ''' Backing store for Type. It stays Nothing until set, and XmlSerializer writes no
        ''' attribute for a Nothing string, so an unset header serializes as a bare RequestHeader
        ''' element.
        ''' </summary>
        Private _Type As String

        <XmlAttribute(AttributeName:="Type")> _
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
    ''' This class is used to hold the data for building the 'UpdateCollection' request.  It is also used to de-serialize the 
    ''' XML file that was previously saved.  We simply need to create a new UpdateCollectionRequest object, then call the deserialize function.
    ''' </summary>
    <XmlRoot(ElementName:="IDORequest")> _
    Partial Public Class UpdateCollectionRequest

        'header fields
        <XmlElement(ElementName:="RequestHeader")> _
        Public Property RequestHeader As UpdateCollectionRequestHeader

        'attributes
        <XmlAttribute(AttributeName:="ProtocolVersion")> _
        Public Property ProtocolVersion As String

        ''' <summary>
        ''' SessionID is an attribute of IDORequest, not of the header. For example, a request with
        ''' RequestHeader.Type set and SessionID left Nothing serializes as an IDORequest element
        ''' without a SessionID attribute, holding a RequestHeader child that carries only Type.
        ''' </summary>
        <XmlAttribute(AttributeName:="SessionID")> _
        Public Property SessionID As String

    End Class

#End Region

#Region " GetCryptLogonKeyRequest class and GetCryptLogonKeyRequestHeader class "

    <XmlRoot(ElementName:="RequestHeader")> _
    Partial Public Class GetCryptLogonKeyRequestHeader
        ''' <summary>
        ''' The XmlRoot name above applies only when this header is serialized on its own. When it
        ''' is reached through GetCryptLogonKeyRequest.RequestHeader, the XmlElement on that
        ''' property supplies the element name instead.
        ''' </summary>
        <XmlElement(ElementName:="InitiatorType")> _
        Public Property InitiatorType As String

        <XmlElement(ElementName:="InitiatorName")> _
        Public Property InitiatorName As String

        <XmlElement(ElementName:="SourceName")> _
        Public Property SourceName As String

        <XmlElement(ElementName:="TargetName")> _
        Public Property TargetName As String

        <XmlElement(ElementName:="RequestData")> _
        Public Property RequestData As String

        ''' <summary>
        ''' Type is the only value placed on the RequestHeader element itself; every other header
        ''' value here is emitted as a child element.
        ''' </summary>
        <XmlAttribute(AttributeName:="Type")> _
        Public Property Type As String

    End Class

    ''' <summary>
    ''' This class is used to hold the data for building the 'GetCryptLogonKey' request.
    ''' </summary>
    <XmlRoot(ElementName:="IDORequest")> _
    Partial Public Class GetCryptLogonKeyRequest

        'header fields
        <XmlElement(ElementName:="RequestHeader")> _
        Public Property RequestHeader As GetCryptLogonKeyRequestHeader

        'attributes
        <XmlAttribute(AttributeName:="ProtocolVersion")> _
        Public Property ProtocolVersion As String

        <XmlAttribute(AttributeName:="SessionID")> _
        Public Property SessionID As String

    End Class

#End Region

#Region " DiscardIdoCacheRequest class and DiscardIdoCacheRequestHeader class "

    <XmlRoot(ElementName:="RequestHeader")> _
    Partial Public Class DiscardIdoCacheRequestHeader
        ''' <summary>
        ''' Uses the same five child elements as the GetCryptLogonKey header, so both headers are
        ''' filled the same way and differ only in the attributes that follow.
        ''' </summary>
        <XmlElement(ElementName:="InitiatorType")> _
        Public Property InitiatorType As String

        <XmlElement(ElementName:="InitiatorName")> _
        Public Property InitiatorName As String

        <XmlElement(ElementName:="SourceName")> _
        Public Property SourceName As String

        <XmlElement(ElementName:="TargetName")> _
        Public Property TargetName As String

        <XmlElement(ElementName:="RequestData")> _
        Public Property RequestData As String

        ''' <summary>
        ''' Command through Type are all string attributes on RequestHeader, so flag values such as
        ''' ReloadConfigs are written exactly as assigned, with no checking or conversion in these
        ''' classes.
        ''' </summary>
        <XmlAttribute(AttributeName:="Command")> _
        Public Property Command As String

        <XmlAttribute(AttributeName:="Configuration")> _
        Public Property Configuration As String

        <XmlAttribute(AttributeName:="ConfigGroup")> _
        Public Property ConfigGroup As String

        <XmlAttribute(AttributeName:="ReloadConfigs")> _
        Public Property ReloadConfigs As String

        <XmlAttribute(AttributeName:="ReloadLicenseInfo")> _
        Public Property ReloadLicenseInfo As String

        <XmlAttribute(AttributeName:="Type")> _
        Public Property Type As String


    End Class

    ''' <summary>
    ''' This class is used to hold the data for building the 'DiscardIdoCache' request.
    ''' </summary>
    <XmlRoot(ElementName:="IDORequest")> _
    Partial Public Class DiscardIdoCacheRequest

        'header fields
        <XmlElement(ElementName:="RequestHeader")> _
        Public Property RequestHeader As DiscardIdoCacheRequestHeader

        'attributes
        <XmlAttribute(AttributeName:="ProtocolVersion")> _
        Public Property ProtocolVersion As String

        <XmlAttribute(AttributeName:="SessionID")> _
        Public Property SessionID As String

    End Class

#End Region

#Region " CloseSessionResponse class and header and error info classes "

    <XmlRoot(ElementName:="ErrorMessage")> _
    Partial Public Class CloseSessionResponseErrorInfo
        ''' <summary>
        ''' XmlText binds the inner text of ErrorMessage to Message, so
        ''' &lt;ErrorMessage&gt;abc&lt;/ErrorMessage&gt; yields Message = "abc". The "" default
        ''' remains when the element has no text or is absent.
        ''' </summary>
        <XmlText()> _
        Public Property Message As String = ""


    End Class

    <XmlRoot(ElementName:="ResponseHeader")> _
    Partial Public Class CloseSessionResponseHeader
        ''' <summary>
        ''' Response fields start as "" because XmlSerializer constructs the object first and then
        ''' overwrites only the members whose elements appear in the reply, so callers can compare
        ''' values without a Nothing check.
        ''' </summary>
        <XmlElement(ElementName:="InitiatorType")> _
        Public Property InitiatorType As String = ""

        <XmlElement(ElementName:="InitiatorName")> _
        Public Property InitiatorName As String = ""

        <XmlElement(ElementName:="SourceName")> _
        Public Property SourceName As String = ""

        <XmlElement(ElementName:="TargetName")> _
        Public Property TargetName As String = ""

        <XmlElement(ElementName:="ResponseData")> _
        Public Property ResponseData As String = ""

        <XmlAttribute(AttributeName:="Type")> _
        Public Property Type As String = ""

        ''' <summary>
        ''' Created eagerly so ErrorInfo.Message can be read even when the reply has no ErrorMessage
        ''' element. When the element is present, the deserialized instance is assigned in place of
        ''' this one.
        ''' </summary>
        <XmlElement(ElementName:="ErrorMessage")> _
        Public Property ErrorInfo As New CloseSessionResponseErrorInfo


    End Class

    <XmlRoot(ElementName:="IDOResponse")> _
    Partial Public Class CloseSessionResponse
        ''' <summary>
        ''' Parsing root for the close-session reply: ResponseHeader is read as a child element,
        ''' while ProtocolVersion and SessionID come from attributes of IDOResponse.
        ''' </summary>
        <XmlElement(ElementName:="ResponseHeader")> _
        Public Property ResponseHeader As New CloseSessionResponseHeader

        <XmlAttribute(AttributeName:="ProtocolVersion")> _
        Public Property ProtocolVersion As String = ""

        <XmlAttribute(AttributeName:="SessionID")> _
        Public Property SessionID As String = ""

    End Class

#End Region

#Region " GetConfigurationsResponse class and header and error info classes "

    <XmlRoot(ElementName:="ErrorMessage")> _
    Partial Public Class GetConfigurationsResponseErrorInfo
        ''' <summary>
        ''' Same shape as CloseSessionResponseErrorInfo: the text of ErrorMessage lands in Message,
        ''' which defaults to "".
        ''' </summary>
        <XmlText()> _
        Public Property Message As String = ""
    End Class

    <XmlRoot(ElementName:="Config")> _
    Partial Public Class GetConfigurationsResponseConfig

        ''' <summary>
        ''' Sets each listed member to "" when the object is created, matching the defaults the
        ''' element fields below get from their initializers. A Config read from a reply that omits
        ''' any of them therefore yields "" rather than Nothing.
        ''' </summary>
        Public Sub New()
            DeleteExistingPrompt = ""
            DeleteNewPrompt = ""
            ProgIDRootAugment = ""
            ReportViewerExecutable = ""
            DefFormBGColor = ""
            DefFormFGColor = ""
            DefNormalBGColor = ""
            DefNormalFGColor = ""
            DefReadOnlyBGColor = ""
            DefReadOnlyFGColor = ""
            DefRequiredBGColor = ""
            DefRequiredFGColor = ""
            DefTbdBGColor = ""
            DefTbdFGColor = ""
            DefFormFont = ""
            UseHtmlHelp = ""
            ActiveScriptingOnly = ""
            PrimaryCacheUsesFormCaption = ""
            ColSecurityPrimaryOnly = ""
            RightJustifyNewLabels = ""
            ValidationErrorIndicators = ""
            DisableInvalidValuePrompt = ""
            XPVisualStyle = ""
            Name = ""
        End Sub

#Region " element fields "

        ''' <summary>
        ''' Each element field maps one child of Config by the name given. The "" initializer runs
        ''' before deserialization fills in values, so an absent child reads as "".
        ''' </summary>
        <XmlElement(ElementName:="AppURL")> _
        Public Property AppURL As String = ""

        <XmlElement(ElementName:="FormsURL")> _
        Public Property FormsURL As String = ""

        <XmlElement(ElementName:="AppName")> _
        Public Property AppName As String = ""

        <XmlElement(ElementName:="CompanyName")> _
        Public Property CompanyName As String = ""

        <XmlElement(ElementName:="Copyright")> _
        Public Property Copyright As String = ""

        <XmlElement(ElementName:="Version")> _
        Public Property Version As String = ""

        <XmlElement(ElementName:="SplashFilename")> _
        Public Property SplashFilename As String = ""

        <XmlElement(ElementName:="IconFilename")> _
        Public Property IconFilename As String = ""

        <XmlElement(ElementName:="VBAFilename")> _
        Public Property VBAFilename As String = ""

        <XmlElement(ElementName:="FormCLSID")> _
        Public Property FormCLSID As String = ""

        <XmlElement(ElementName:="FormFileExtension")> _
        Public Property FormFileExtension As String = ""

        <XmlElement(ElementName:="LoginOverrideProgID")> _
        Public Property LoginOverrideProgID As String = ""

        <XmlElement(ElementName:="HelpBasePath")> _
        Public Property HelpBasePath As String = ""

        <XmlElement(ElementName:="BaseHelpFile")> _
        Public Property BaseHelpFile As String = ""

        <XmlElement(ElementName:="WallpaperFilename")> _
        Public Property WallpaperFilename As String = ""

        <XmlElement(ElementName:="WallpaperDisplayOption")> _
        Public Property WallpaperDisplayOption As String = ""

        <XmlElement(ElementName:="VertComponentSpacing")> _
        Public Property VertComponentSpacing As String = ""

        <XmlElement(ElementName:="HorzComponentSpacing")> _
        Public Property HorzComponentSpacing As String = ""

        <XmlElement(ElementName:="ObjectMenuName")> _
        Public Property ObjectMenuName As String = ""

        ''' <summary>
        ''' Any field added after this one needs its own XmlElement name and a "" initializer to
        ''' keep the rule that deserialized Config values are never Nothing.
        ''' </summary>
        <XmlElement(ElementName:="HelpContentsIndexMenuText")> _
        Public Property HelpContentsIndexMenuText As String = ""

#End Region

    End Class

#End Region


#End Region

End Class

' Defines XML serialization models for two IDO service replies: closing a session and fetching
' configurations. XmlSerializer maps each class onto the reply's element tree. Each header class
' carries routing text, a Type attribute and the response payload. For a close-session reply,
' CloseSessionResponse is the IDOResponse root, and its header keeps ResponseData as raw text
' beside an ErrorMessage element. For configurations, the header's ResponseData is parsed into a
' list of Config records, each holding its settings as plain strings. The classes hold no logic,
' only deserialized values.
Imports System.Xml.Serialization


Partial Public Class IDOClient
    Inherits WebServiceClientBase

    Partial Public Class Models

        Partial Public Class CloseSessionResponseHeader
            ''' <summary>
            ''' These backing fields start as Nothing, unlike the other models here, which default
            ''' to empty strings. A missing element therefore leaves the matching property Nothing
            ''' rather than "".
            ''' </summary>
            Private _InitiatorType As String
            Private _InitiatorName As String
            Private _SourceName As String
            Private _TargetName As String
            ''' <summary>
            ''' The ResponseData element is held as a string here, whereas
            ''' GetConfigurationsResponseHeader parses the same element name into an object with
            ''' Config children.
            ''' </summary>
            Private _ResponseData As String
            Private _Type As String
            Private _ErrorInfo As CloseSessionResponseErrorInfo

            <XmlElement(ElementName:="InitiatorType")>
            Public Property InitiatorType As String
                Get
                    Return _InitiatorType
                End Get
                Set(value As String)
                    _InitiatorType = value
                End Set
            End Property
            <XmlElement(ElementName:="InitiatorName")>
            Public Property InitiatorName As String
                Get
                    Return _InitiatorName
                End Get
                Set(value As String)
                    _InitiatorName = value
                End Set
            End Property
            <XmlElement(ElementName:="SourceName")>
            Public Property SourceName As String
                Get
                    Return _SourceName
                End Get
                Set(value As String)
                    _SourceName = value
                End Set
            End Property
            <XmlElement(ElementName:="TargetName")>
            Public Property TargetName As String
                Get
                    Return _TargetName
                End Get
                Set(value As String)
                    _TargetName = value
                End Set
            End Property
            <XmlElement(ElementName:="ResponseData")>
            Public Property ResponseData As String
                Get
                    Return _ResponseData
                End Get
                Set(value As String)
                    _ResponseData = value
                End Set
            End Property
            ''' <summary>
            ''' Type is read from an attribute on the ResponseHeader element itself, not from a
            ''' child element.
            ''' </summary>
            <XmlAttribute(AttributeName:="Type")>
            Public Property Type As String
                Get
                    Return _Type
                End Get
                Set(value As String)
                    _Type = value
                End Set
            End Property
            ''' <summary>
            ''' The property is named ErrorInfo but binds to the ErrorMessage element. Changing this
            ''' element name would stop the error content from being read into the property.
            ''' </summary>
            <XmlElement(ElementName:="ErrorMessage")>
            Public Property ErrorInfo As CloseSessionResponseErrorInfo
                Get
                    Return _ErrorInfo
                End Get
                Set(value As CloseSessionResponseErrorInfo)
                    _ErrorInfo = value
                End Set
            End Property
        End Class

        ''' <summary>
        ''' XmlRoot names the document element, so this class is the entry point when deserializing
        ''' a close-session reply. The serializer expects an IDOResponse element with
        ''' ProtocolVersion and SessionID attributes and a ResponseHeader child.
        ''' </summary>
        <XmlRoot(ElementName:="IDOResponse")>
        Public Class CloseSessionResponse
            ''' <summary>
            ''' The header is created up front. If the reply has no ResponseHeader element, the
            ''' property still holds an empty header rather than Nothing, because XmlSerializer
            ''' leaves unmatched members at their constructed values.
            ''' </summary>
            <XmlElement(ElementName:="ResponseHeader")>
            Public Property ResponseHeader As New CloseSessionResponseHeader
            ''' <summary>
            ''' The attribute defaults mean an absent ProtocolVersion or SessionID reads as an empty
            ''' string, never Nothing.
            ''' </summary>
            <XmlAttribute(AttributeName:="ProtocolVersion")>
            Public Property ProtocolVersion As String = ""
            <XmlAttribute(AttributeName:="SessionID")>
            Public Property SessionID As String = ""
        End Class

        ''' <summary>
        ''' XmlRoot applies only when this type is serialized on its own. When the type is used as a
        ''' member, the containing property's element name decides the tag.
        ''' </summary>
        <XmlRoot(ElementName:="ErrorMessage")>
        Public Class GetConfigurationsResponseErrorInfo
            ''' <summary>
            ''' XmlText puts the element's whole text content into Message, so an ErrorMessage
            ''' element containing Login failed yields Message = "Login failed".
            ''' </summary>
            <XmlText>
            Public Property Message As String = ""
        End Class

        ''' <summary>
        ''' Each setting is kept as raw element text, including colors, spacing and yes/no-style
        ''' options. Callers must convert these values themselves and handle the empty-string
        ''' default for any element the server omits.
        ''' </summary>
        <XmlRoot(ElementName:="Config")>
        Public Class GetConfigurationsResponseConfig
            <XmlElement(ElementName:="AppURL")>
            Public Property AppURL As String = ""
            <XmlElement(ElementName:="FormsURL")>
            Public Property FormsURL As String = ""
            <XmlElement(ElementName:="AppName")>
            Public Property AppName As String = ""
            <XmlElement(ElementName:="CompanyName")>
            Public Property CompanyName As String = ""
            <XmlElement(ElementName:="Copyright")>
            Public Property Copyright As String = ""
            <XmlElement(ElementName:="Version")>
            Public Property Version As String = ""
            <XmlElement(ElementName:="SplashFilename")>
            Public Property SplashFilename As String = ""
            <XmlElement(ElementName:="IconFilename")>
            Public Property IconFilename As String = ""
            <XmlElement(ElementName:="VBAFilename")>
            Public Property VBAFilename As String = ""
            <XmlElement(ElementName:="FormCLSID")>
            Public Property FormCLSID As String = ""
            <XmlElement(ElementName:="FormFileExtension")>
            Public Property FormFileExtension As String = ""
            <XmlElement(ElementName:="LoginOverrideProgID")>
            Public Property LoginOverrideProgID As String = ""
            <XmlElement(ElementName:="HelpBasePath")>
            Public Property HelpBasePath As String = ""
            <XmlElement(ElementName:="BaseHelpFile")>
            Public Property BaseHelpFile As String = ""
            <XmlElement(ElementName:="WallpaperFilename")>
            Public Property WallpaperFilename As String = ""
            <XmlElement(ElementName:="WallpaperDisplayOption")>
            Public Property WallpaperDisplayOption As String = ""
            <XmlElement(ElementName:="VertComponentSpacing")>
            Public Property VertComponentSpacing As String = ""
            <XmlElement(ElementName:="HorzComponentSpacing")>
            Public Property HorzComponentSpacing As String = ""
            <XmlElement(ElementName:="ObjectMenuName")>
            Public Property ObjectMenuName As String = ""
            <XmlElement(ElementName:="HelpContentsIndexMenuText")>
            Public Property HelpContentsIndexMenuText As String = ""
            <XmlElement(ElementName:="DeleteExistingPrompt")>
            Public Property DeleteExistingPrompt As String = ""
            <XmlElement(ElementName:="DeleteNewPrompt")>
            Public Property DeleteNewPrompt As String = ""
            <XmlElement(ElementName:="ProgIDRootAugment")>
            Public Property ProgIDRootAugment As String = ""
            <XmlElement(ElementName:="ReportViewerExecutable")>
            Public Property ReportViewerExecutable As String = ""
            <XmlElement(ElementName:="DefFormBGColor")>
            Public Property DefFormBGColor As String = ""
            <XmlElement(ElementName:="DefFormFGColor")>
            Public Property DefFormFGColor As String = ""
            <XmlElement(ElementName:="DefNormalBGColor")>
            Public Property DefNormalBGColor As String = ""
            <XmlElement(ElementName:="DefNormalFGColor")>
            Public Property DefNormalFGColor As String = ""
            <XmlElement(ElementName:="DefReadOnlyBGColor")>
            Public Property DefReadOnlyBGColor As String = ""
            <XmlElement(ElementName:="DefReadOnlyFGColor")>
            Public Property DefReadOnlyFGColor As String = ""
            <XmlElement(ElementName:="DefRequiredBGColor")>
            Public Property DefRequiredBGColor As String = ""
            <XmlElement(ElementName:="DefRequiredFGColor")>
            Public Property DefRequiredFGColor As String = ""
            <XmlElement(ElementName:="DefTbdBGColor")>
            Public Property DefTbdBGColor As String = ""
            <XmlElement(ElementName:="DefTbdFGColor")>
            Public Property DefTbdFGColor As String = ""
            <XmlElement(ElementName:="DefFormFont")>
            Public Property DefFormFont As String = ""
            <XmlElement(ElementName:="UseHtmlHelp")>
            Public Property UseHtmlHelp As String = ""
            <XmlElement(ElementName:="ActiveScriptingOnly")>
            Public Property ActiveScriptingOnly As String = ""
            <XmlElement(ElementName:="PrimaryCacheUsesFormCaption")>
            Public Property PrimaryCacheUsesFormCaption As String = ""
            <XmlElement(ElementName:="ColSecurityPrimaryOnly")>
            Public Property ColSecurityPrimaryOnly As String = ""
            <XmlElement(ElementName:="RightJustifyNewLabels")>
            Public Property RightJustifyNewLabels As String = ""
            <XmlElement(ElementName:="ValidationErrorIndicators")>
            Public Property ValidationErrorIndicators As String = ""
            <XmlElement(ElementName:="DisableInvalidValuePrompt")>
            Public Property DisableInvalidValuePrompt As String = ""
            <XmlElement(ElementName:="XPVisualStyle")>
            Public Property XPVisualStyle As String = ""
            ''' <summary>
            ''' Name comes from an attribute on the Config element, so Config Name="Main" gives Name
            ''' = "Main". It is the only value in this class not taken from a child element.
            ''' </summary>
            <XmlAttribute(AttributeName:="Name")>
            Public Property Name As String = ""
        End Class

        <XmlRoot(ElementName:="ResponseData")>
        Public Class GetConfigurationsResponseData
            ''' <summary>
            ''' XmlElement on a list flattens it, with no wrapper element. Each Config element
            ''' directly under ResponseData becomes one entry, in document order. Two Config
            ''' children give Configs.Count = 2, and none leaves the pre-created empty list.
            ''' </summary>
            <XmlElement(ElementName:="Config")>
            Public Property Configs As New List(Of GetConfigurationsResponseConfig)
        End Class

        <XmlRoot(ElementName:="ResponseHeader")>
        Partial Public Class GetConfigurationsResponseHeader
            <XmlElement(ElementName:="InitiatorType")>
            Public Property InitiatorType As String = ""
            <XmlElement(ElementName:="InitiatorName")>
            Public Property InitiatorName As String = ""
            <XmlElement(ElementName:="SourceName")>
            Public Property SourceName As String = ""
            <XmlElement(ElementName:="TargetName")>
            Public Property TargetName As String = ""
            ''' <summary>
            ''' ResponseData is created up front, so its Configs list can be enumerated even when
            ''' the reply carries no ResponseData element.
            ''' </summary>
            <XmlElement(ElementName:="ResponseData")>
            Public Property ResponseData As New GetConfigurationsResponseData
            ''' <summary>
            ''' As in the close-session header, Type comes from an attribute on the ResponseHeader
            ''' element. It defaults to "" when that attribute is absent.
            ''' </summary>
            <XmlAttribute(AttributeName:="Type")>
            Public Property Type As String = ""
        End Class

    End Class

End Class

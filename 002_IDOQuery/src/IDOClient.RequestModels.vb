' Defines the XML shapes of outbound request documents for the XmlSerializer, nested inside
' IDOClient.Models. Every request class serializes to an IDORequest root that carries
' ProtocolVersion and SessionID attributes and holds one RequestHeader element. That header's Type
' attribute and its RequestData child differ per operation: configuration lookup, property info,
' method invoke, session open and heartbeat pulse. A caller fills the outer request object, and
' the serializer walks request, then header, then data, then any leaf parts. Because these classes
' hold no logic, the attribute names here are the whole wire contract.
Imports IDOQuery.IDOClient
Imports System.Xml.Serialization

Partial Public Class IDOClient
    Inherits WebServiceClientBase

    Partial Public Class Models
        ''' <summary>
        ''' Unlike the other headers, RequestData here is a plain string, so the serializer writes
        ''' it as escaped element text; any XML markup placed in it arrives as literal characters,
        ''' not child elements.
        ''' </summary>
        <XmlRoot(ElementName:="RequestHeader")>
        Public Class GetConfigurationsRequestHeader
            <XmlElement(ElementName:="InitiatorType")>
            Public Property InitiatorType As String
            <XmlElement(ElementName:="InitiatorName")>
            Public Property InitiatorName As String
            <XmlElement(ElementName:="SourceName")>
            Public Property SourceName As String
            <XmlElement(ElementName:="TargetName")>
            Public Property TargetName As String
            <XmlElement(ElementName:="RequestData")>
            Public Property RequestData As String
            <XmlAttribute(AttributeName:="ConfigGroup")>
            Public Property ConfigGroup As String
            <XmlAttribute(AttributeName:="Type")>
            Public Property Type As String
        End Class

        ''' <summary>
        ''' All request classes share the IDORequest root name, so a document alone cannot tell
        ''' which class produced it; the serializer must be built for this specific type.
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
        ''' The XmlRoot name only matters when this class is serialized on its own; nested under
        ''' GetPropertyInfoRequestData, the property's XmlElement name governs, and it happens to
        ''' match.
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

        ''' <summary>
        ''' This header has no initiator, source or target elements, only the Type attribute and the
        ''' nested data.
        ''' </summary>
        <XmlRoot(ElementName:="RequestHeader")>
        Public Class GetPropertyInfoRequestHeader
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

        ''' <summary>
        ''' ByRef is bracketed because it is a Visual Basic keyword; the attribute name stays ByRef.
        ''' With Value "5" and ByRef "Y", the output is &lt;Parameter
        ''' ByRef="Y"&gt;5&lt;/Parameter&gt;.
        ''' </summary>
        <XmlRoot(ElementName:="Parameter")>
        Public Class InvokeRequestParameter
            <XmlAttribute(AttributeName:="ByRef")>
            Public Property [ByRef] As String
            ''' <summary>
            ''' XmlText puts the value directly inside the Parameter element instead of in a child
            ''' element.
            ''' </summary>
            <XmlText()>
            Public Property Value As String
        End Class

        ''' <summary>
        ''' XmlElement on a list writes each item as a sibling Parameter element directly under
        ''' Parameters, with no extra wrapper, and keeps list order, which is how positional
        ''' arguments line up. A Nothing list yields no Parameter elements.
        ''' </summary>
        <XmlRoot(ElementName:="Parameters")>
        Public Class InvokeRequestParameters
            <XmlElement(ElementName:="Parameter")>
            Public Property Parameters As List(Of InvokeRequestParameter)
        End Class

        ''' <summary>
        ''' ParameterList is written under the element name Parameters, so the tree is RequestData
        ''' with Name, Method and then Parameters holding the Parameter elements.
        ''' </summary>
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

        <XmlRoot(ElementName:="IDORequest")>
        Public Class InvokeRequest
            <XmlElement(ElementName:="RequestHeader")>
            Public Property RequestHeader As InvokeRequestHeader
            <XmlAttribute(AttributeName:="ProtocolVersion")>
            Public Property ProtocolVersion As String
            <XmlAttribute(AttributeName:="SessionID")>
            Public Property SessionID As String
        End Class


        ''' <summary>
        ''' The password is text content, with an Encrypted attribute that qualifies it, so both
        ''' travel on the same Password element.
        ''' </summary>
        <XmlRoot(ElementName:="Password")>
        Public Class OpenSessionRequestPassword
            <XmlAttribute(AttributeName:="Encrypted")>
            Public Property Encrypted As String
            <XmlText()>
            Public Property Text As String
        End Class

        ''' <summary>
        ''' AllowCloseExistingSessions and TrustedClient are Boolean value types, so they are always
        ''' written, as lowercase true or false, even when never set. String members left as Nothing
        ''' are omitted from the output.
        ''' </summary>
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

        ''' <summary>
        ''' Carries the same initiator, source and target elements as the configuration header, but
        ''' with a typed RequestData object in place of a string.
        ''' </summary>
        <XmlRoot(ElementName:="RequestHeader")>
        Public Class OpenSessionRequestHeader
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

        ''' <summary>
        ''' The session ID appears here as an element, separate from the SessionID attribute on the
        ''' IDORequest root; the two are filled independently.
        ''' </summary>
        <XmlRoot(ElementName:="RequestData")>
        Public Class HeartbeatPulseRequestData
            <XmlElement(ElementName:="SessionID")>
            Public Property SessionID As String
        End Class

        ''' <summary>
        ''' Adds SourceConfig and TargetConfig, which no other header in this set has.
        ''' </summary>
        <XmlRoot(ElementName:="RequestHeader")>
        Public Class HeartbeatPulseRequestHeader
            <XmlElement(ElementName:="InitiatorType")>
            Public Property InitiatorType As String
            <XmlElement(ElementName:="InitiatorName")>
            Public Property InitiatorName As String
            <XmlElement(ElementName:="SourceName")>
            Public Property SourceName As String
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

        ''' <summary>
        ''' Heartbeat root: it is shaped like the other requests, so only the header type and data
        ''' distinguish it.
        ''' </summary>
        <XmlRoot(ElementName:="IDORequest")>
        Public Class HeartbeatPulseRequest
            <XmlElement(ElementName:="RequestHeader")>
            Public Property RequestHeader As HeartbeatPulseRequestHeader
            <XmlAttribute(AttributeName:="ProtocolVersion")>
            Public Property ProtocolVersion As String
            <XmlAttribute(AttributeName:="SessionID")>
            Public Property SessionID As String
        End Class

    End Class
End Class

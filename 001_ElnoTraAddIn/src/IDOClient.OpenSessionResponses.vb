' Declares the classes that XmlSerializer fills when the server's XML replies to opening a session
' and to loading a collection are read. Each nested class pairs private fields that carry defaults
' with public properties whose XmlElement, XmlAttribute or XmlText attribute names the XML node
' each one maps to. The objects nest the same way the XML does: the session header holds
' ResponseData, which holds License and RegionalSettings. LoadCollectionResponse holds
' ResponseHeader, which holds ResponseData, which holds LoadCollection with its Items and
' PropertyList. Every scalar value is kept as String, so callers parse numbers, dates and flags
' themselves.
Option Strict Off

Imports System.Runtime.Serialization.Json
Imports System.Runtime.Serialization.Formatters.Binary
Imports Newtonsoft.Json
Imports Microsoft.Win32.TaskScheduler
Imports System.Security.Cryptography
Imports System.Net.Mail
Imports System.IO.Compression
Imports Microsoft.Office.Interop.Excel
Imports System.Xml.Serialization
Imports System.ServiceModel

Partial Public Class IDOClient : Implements IDisposable

    ''' <summary>
    ''' Maps an ErrorMessage element whose whole inner text becomes Message. The XmlRoot name only
    ''' matters when this class is deserialized on its own; when it is nested, the parent property's
    ''' XmlElement name decides which element is read.
    ''' </summary>
    <XmlRoot(ElementName:="ErrorMessage")>
    Public Class OpenSessionResponseErrorInfo

        ''' <summary>
        ''' Starts as an empty string, so an ErrorMessage element with no text, or none at all,
        ''' leaves "" rather than Nothing and callers can compare it directly.
        ''' </summary>
        Private _Message As String = ""

        ''' <summary>
        ''' XmlText makes the serializer take the element's text content here instead of looking for
        ''' a child element named Message.
        ''' </summary>
        <XmlText()>
        Public Property Message() As String
            Get
                Return _Message
            End Get
            Set(ByVal value As String)
                _Message = value
            End Set
        End Property

    End Class
    ''' <summary>
    ''' Maps the License block. Message comes from a child element, while Status and
    ''' DaysUntilLicenseExpires come from attributes of License itself. For example, &lt;License
    ''' Status="x" DaysUntilLicenseExpires="30"&gt;&lt;Message&gt;m&lt;/Message&gt;&lt;/License&gt;
    ''' fills all three, with DaysUntilLicenseExpires = "30" as text.
    ''' </summary>
    <XmlRoot(ElementName:="License")>
    Public Class OpenSessionResponseLicense

        Private _Message As String = ""
        ''' <summary>
        ''' Kept as text, so "30" stays "30" and must be converted by the caller. The value is ""
        ''' when the attribute is absent, and a caller's conversion has to handle that case.
        ''' </summary>
        Private _DaysUntilLicenseExpires As String = ""
        Private _Status As String = ""

        <XmlElement(ElementName:="Message")>
        Public Property Message() As String
            Get
                Return _Message
            End Get
            Set(ByVal value As String)
                _Message = value
            End Set
        End Property
        ''' <summary>
        ''' Because this is mapped as an attribute, a child element named DaysUntilLicenseExpires
        ''' inside License would be ignored; only the attribute is read.
        ''' </summary>
        <XmlAttribute(AttributeName:="DaysUntilLicenseExpires")>
        Public Property DaysUntilLicenseExpires() As String
            Get
                Return _DaysUntilLicenseExpires
            End Get
            Set(ByVal value As String)
                _DaysUntilLicenseExpires = value
            End Set
        End Property
        <XmlAttribute(AttributeName:="Status")>
        Public Property Status() As String
            Get
                Return _Status
            End Get
            Set(ByVal value As String)
                _Status = value
            End Set
        End Property

    End Class
    ''' <summary>
    ''' Maps RegionalSettings: four values come from child elements (StringTableName,
    ''' LanguageSubDir, HelpSubDir, LanguageCode) and five from attributes of the RegionalSettings
    ''' element (MessageLanguageID, LocaleID, DecimalSeparator, DigitGroupSeparator, DigitsInGroup).
    ''' Moving a value between element and attribute form needs the matching attribute changed here.
    ''' </summary>
    <XmlRoot(ElementName:="RegionalSettings")>
    Public Class OpenSessionResponseRegionalSettings

        Private _StringTableName As String = ""
        Private _LanguageSubDir As String = ""
        Private _HelpSubDir As String = ""
        Private _LanguageCode As String = ""
        Private _MessageLanguageID As String = ""
        Private _LocaleID As String = ""
        ''' <summary>
        ''' The separators are held as raw strings exactly as received. A missing attribute leaves
        ''' "", so callers should treat "" as "not provided" rather than as an empty separator.
        ''' </summary>
        Private _DecimalSeparator As String = ""
        Private _DigitGroupSeparator As String = ""
        ''' <summary>
        ''' DigitsInGroup arrives as text such as "3" and is not parsed here. An absent attribute
        ''' yields "".
        ''' </summary>
        Private _DigitsInGroup As String = ""

        <XmlElement(ElementName:="StringTableName")>
        Public Property StringTableName() As String
            Get
                Return _StringTableName
            End Get
            Set(ByVal value As String)
                _StringTableName = value
            End Set
        End Property
        <XmlElement(ElementName:="LanguageSubDir")>
        Public Property LanguageSubDir() As String
            Get
                Return _LanguageSubDir
            End Get
            Set(ByVal value As String)
                _LanguageSubDir = value
            End Set
        End Property
        <XmlElement(ElementName:="HelpSubDir")>
        Public Property HelpSubDir() As String
            Get
                Return _HelpSubDir
            End Get
            Set(ByVal value As String)
                _HelpSubDir = value
            End Set
        End Property
        <XmlElement(ElementName:="LanguageCode")>
        Public Property LanguageCode() As String
            Get
                Return _LanguageCode
            End Get
            Set(ByVal value As String)
                _LanguageCode = value
            End Set
        End Property
        ''' <summary>
        ''' From here on the regional values are XmlAttribute, so they are read from the
        ''' RegionalSettings start tag and not from child elements.
        ''' </summary>
        <XmlAttribute(AttributeName:="MessageLanguageID")>
        Public Property MessageLanguageID() As String
            Get
                Return _MessageLanguageID
            End Get
            Set(ByVal value As String)
                _MessageLanguageID = value
            End Set
        End Property
        <XmlAttribute(AttributeName:="LocaleID")>
        Public Property LocaleID() As String
            Get
                Return _LocaleID
            End Get
            Set(ByVal value As String)
                _LocaleID = value
            End Set
        End Property
        <XmlAttribute(AttributeName:="DecimalSeparator")>
        Public Property DecimalSeparator() As String
            Get
                Return _DecimalSeparator
            End Get
            Set(ByVal value As String)
                _DecimalSeparator = value
            End Set
        End Property
        <XmlAttribute(AttributeName:="DigitGroupSeparator")>
        Public Property DigitGroupSeparator() As String
            Get
                Return _DigitGroupSeparator
            End Get
            Set(ByVal value As String)
                _DigitGroupSeparator = value
            End Set
        End Property
        <XmlAttribute(AttributeName:="DigitsInGroup")>
        Public Property DigitsInGroup() As String
            Get
                Return _DigitsInGroup
            End Get
            Set(ByVal value As String)
                _DigitsInGroup = value
            End Set
        End Property

    End Class
    ''' <summary>
    ''' Maps the session details inside ResponseData. Every scalar defaults to "", so any element
    ''' the server omits reads as "" after deserialization. License and RegionalSettings start as
    ''' new empty instances, so a chain such as ResponseData.License.Status does not hit Nothing
    ''' when those elements are missing.
    ''' </summary>
    <XmlRoot(ElementName:="ResponseData")>
    Public Class OpenSessionResponseData

        Private _UserID As String = ""
        Private _LanguageID As String = ""
        Private _ProductVersion As String = ""
        Private _FormsVersion As String = ""
        ''' <summary>
        ''' DeadlockRetry, like ClientRetryMinutes and DaysUntilPasswordExpires below, is
        ''' numeric-looking data kept as text; convert it with a TryParse, since "" is a normal
        ''' value.
        ''' </summary>
        Private _DeadlockRetry As String = ""
        ''' <summary>
        ''' XmlSerializer only replaces this instance when a License element is present; otherwise
        ''' the empty default with "" members remains.
        ''' </summary>
        Private _License As New OpenSessionResponseLicense
        Private _RegionalSettings As New OpenSessionResponseRegionalSettings
        Private _LastChangeDateIDOMetadata As String = ""
        Private _LastChangeDateFormsMetadata As String = ""
        Private _AdditionalFailureInformation As String = ""
        Private _ClientRetryMinutes As String = ""
        ''' <summary>
        ''' ServerDate is not parsed into a Date here, so its format is whatever text the server
        ''' sends.
        ''' </summary>
        Private _ServerDate As String = ""
        Private _LoginResult As String = ""
        Private _PrimaryGroupName As String = ""
        Private _DaysUntilPasswordExpires As String = ""
        Private _UserDesc As String = ""
        Private _TokenAuthenticationMessage As String = ""
        Private _EditLevel As String = ""
        ''' <summary>
        ''' SuperUser and AuditingEnabled are flags delivered as text and are not converted to
        ''' Boolean; tests on them must compare strings.
        ''' </summary>
        Private _SuperUser As String = ""
        Private _StartupMethods As String = ""
        Private _AuditingEnabled As String = ""

        <XmlElement(ElementName:="UserID")>
        Public Property UserID() As String
            Get
                Return _UserID
            End Get
            Set(ByVal value As String)
                _UserID = value
            End Set
        End Property
        <XmlElement(ElementName:="LanguageID")>
        Public Property LanguageID() As String
            Get
                Return _LanguageID
            End Get
            Set(ByVal value As String)
                _LanguageID = value
            End Set
        End Property
        <XmlElement(ElementName:="ProductVersion")>
        Public Property ProductVersion() As String
            Get
                Return _ProductVersion
            End Get
            Set(ByVal value As String)
                _ProductVersion = value
            End Set
        End Property
        <XmlElement(ElementName:="FormsVersion")>
        Public Property FormsVersion() As String
            Get
                Return _FormsVersion
            End Get
            Set(ByVal value As String)
                _FormsVersion = value
            End Set
        End Property
        <XmlElement(ElementName:="DeadlockRetry")>
        Public Property DeadlockRetry() As String
            Get
                Return _DeadlockRetry
            End Get
            Set(ByVal value As String)
                _DeadlockRetry = value
            End Set
        End Property
        ''' <summary>
        ''' The XmlElement name on this property, not the XmlRoot on OpenSessionResponseLicense,
        ''' decides that the child element must be named License.
        ''' </summary>
        <XmlElement(ElementName:="License")>
        Public Property License() As OpenSessionResponseLicense
            Get
                Return _License
            End Get
            Set(ByVal value As OpenSessionResponseLicense)
                _License = value
            End Set
        End Property
        <XmlElement(ElementName:="RegionalSettings")>
        Public Property RegionalSettings() As OpenSessionResponseRegionalSettings
            Get
                Return _RegionalSettings
            End Get
            Set(ByVal value As OpenSessionResponseRegionalSettings)
                _RegionalSettings = value
            End Set
        End Property
        <XmlElement(ElementName:="LastChangeDateIDOMetadata")>
        Public Property LastChangeDateIDOMetadata() As String
            Get
                Return _LastChangeDateIDOMetadata
            End Get
            Set(ByVal value As String)
                _LastChangeDateIDOMetadata = value
            End Set
        End Property
        <XmlElement(ElementName:="LastChangeDateFormsMetadata")>
        Public Property LastChangeDateFormsMetadata() As String
            Get
                Return _LastChangeDateFormsMetadata
            End Get
            Set(ByVal value As String)
                _LastChangeDateFormsMetadata = value
            End Set
        End Property
        <XmlElement(ElementName:="AdditionalFailureInformation")>
        Public Property AdditionalFailureInformation() As String
            Get
                Return _AdditionalFailureInformation
            End Get
            Set(ByVal value As String)
                _AdditionalFailureInformation = value
            End Set
        End Property
        <XmlElement(ElementName:="ClientRetryMinutes")>
        Public Property ClientRetryMinutes() As String
            Get
                Return _ClientRetryMinutes
            End Get
            Set(ByVal value As String)
                _ClientRetryMinutes = value
            End Set
        End Property
        <XmlElement(ElementName:="ServerDate")>
        Public Property ServerDate() As String
            Get
                Return _ServerDate
            End Get
            Set(ByVal value As String)
                _ServerDate = value
            End Set
        End Property
        <XmlElement(ElementName:="LoginResult")>
        Public Property LoginResult() As String
            Get
                Return _LoginResult
            End Get
            Set(ByVal value As String)
                _LoginResult = value
            End Set
        End Property
        <XmlElement(ElementName:="PrimaryGroupName")>
        Public Property PrimaryGroupName() As String
            Get
                Return _PrimaryGroupName
            End Get
            Set(ByVal value As String)
                _PrimaryGroupName = value
            End Set
        End Property
        <XmlElement(ElementName:="DaysUntilPasswordExpires")>
        Public Property DaysUntilPasswordExpires() As String
            Get
                Return _DaysUntilPasswordExpires
            End Get
            Set(ByVal value As String)
                _DaysUntilPasswordExpires = value
            End Set
        End Property
        <XmlElement(ElementName:="UserDesc")>
        Public Property UserDesc() As String
            Get
                Return _UserDesc
            End Get
            Set(ByVal value As String)
                _UserDesc = value
            End Set
        End Property
        <XmlElement(ElementName:="TokenAuthenticationMessage")>
        Public Property TokenAuthenticationMessage() As String
            Get
                Return _TokenAuthenticationMessage
            End Get
            Set(ByVal value As String)
                _TokenAuthenticationMessage = value
            End Set
        End Property
        <XmlElement(ElementName:="EditLevel")>
        Public Property EditLevel() As String
            Get
                Return _EditLevel
            End Get
            Set(ByVal value As String)
                _EditLevel = value
            End Set
        End Property
        <XmlElement(ElementName:="SuperUser")>
        Public Property SuperUser() As String
            Get
                Return _SuperUser
            End Get
            Set(ByVal value As String)
                _SuperUser = value
            End Set
        End Property
        <XmlElement(ElementName:="StartupMethods")>
        Public Property StartupMethods() As String
            Get
                Return _StartupMethods
            End Get
            Set(ByVal value As String)
                _StartupMethods = value
            End Set
        End Property
        <XmlElement(ElementName:="AuditingEnabled")>
        Public Property AuditingEnabled() As String
            Get
                Return _AuditingEnabled
            End Get
            Set(ByVal value As String)
                _AuditingEnabled = value
            End Set
        End Property

    End Class
    <XmlRoot(ElementName:="ResponseHeader")>
    Partial Public Class OpenSessionResponseHeader

        ''' <summary>
        ''' Unlike the other classes, these fields have no initializers; the constructor below gives
        ''' them their defaults before XmlSerializer assigns any values from the XML.
        ''' </summary>
        Private _InitiatorType As String
        Private _InitiatorName As String
        Private _SourceName As String
        Private _TargetName As String
        Private _ResponseData As OpenSessionResponseData
        Private _Type As String
        Private _ErrorInfo As OpenSessionResponseErrorInfo

        ''' <summary>
        ''' XmlSerializer needs a public parameterless constructor and calls it first. The defaults
        ''' set here therefore survive for any node the XML leaves out: "" for text, and empty
        ''' objects for ResponseData and ErrorInfo.
        ''' </summary>
        Public Sub New()
            InitiatorType = ""
            InitiatorName = ""
            SourceName = ""
            TargetName = ""
            ' Assigning a new object here means callers can reach ResponseData.License or
            ' ResponseData.RegionalSettings without a Nothing check even when the reply has no
            ' ResponseData element.
            ResponseData = New OpenSessionResponseData
            Type = ""
            ErrorInfo = New OpenSessionResponseErrorInfo
        End Sub

        <XmlElement(ElementName:="InitiatorType")>
        Public Property InitiatorType() As String
            Get
                Return _InitiatorType
            End Get
            Set(ByVal value As String)
                _InitiatorType = value
            End Set
        End Property
        <XmlElement(ElementName:="InitiatorName")>
        Public Property InitiatorName() As String
            Get
                Return _InitiatorName
            End Get
            Set(ByVal value As String)
                _InitiatorName = value
            End Set
        End Property
        <XmlElement(ElementName:="SourceName")>
        Public Property SourceName() As String
            Get
                Return _SourceName
            End Get
            Set(ByVal value As String)
                _SourceName = value
            End Set
        End Property
        <XmlElement(ElementName:="TargetName")>
        Public Property TargetName() As String
            Get
                Return _TargetName
            End Get
            Set(ByVal value As String)
                _TargetName = value
            End Set
        End Property
        <XmlElement(ElementName:="ResponseData")>
        Public Property ResponseData() As OpenSessionResponseData
            Get
                Return _ResponseData
            End Get
            Set(ByVal value As OpenSessionResponseData)
                _ResponseData = value
            End Set
        End Property
        ''' <summary>
        ''' Type is read from an attribute on the ResponseHeader start tag, while the other header
        ''' values are child elements.
        ''' </summary>
        <XmlAttribute(AttributeName:="Type")>
        Public Property Type() As String
            Get
                Return _Type
            End Get
            Set(ByVal value As String)
                _Type = value
            End Set
        End Property

    End Class

    ''' <summary>
    ''' Root class for a collection load reply. When deserializing with
    ''' XmlSerializer(GetType(LoadCollectionResponse)), the document's root element must be
    ''' IDOResponse; any other root name makes Deserialize throw InvalidOperationException.
    ''' </summary>
    <XmlRoot(ElementName:="IDOResponse")>
    Public Class LoadCollectionResponse

        ''' <summary>
        ''' Created up front so ResponseHeader.ResponseData.LoadCollection can be walked without
        ''' Nothing checks when the XML omits parts of the chain.
        ''' </summary>
        Private _ResponseHeader As New LoadCollectionResponseHeader
        Private _ProtocolVersion As String = ""
        ''' <summary>
        ''' SessionID and ProtocolVersion come from attributes on the IDOResponse root element, not
        ''' from child elements.
        ''' </summary>
        Private _SessionID As String = ""

        <XmlElement(ElementName:="ResponseHeader")>
        Public Property ResponseHeader() As LoadCollectionResponseHeader
            Get
                Return _ResponseHeader
            End Get
            Set(ByVal value As LoadCollectionResponseHeader)
                _ResponseHeader = value
            End Set
        End Property
        <XmlAttribute(AttributeName:="ProtocolVersion")>
        Public Property ProtocolVersion() As String
            Get
                Return _ProtocolVersion
            End Get
            Set(ByVal value As String)
                _ProtocolVersion = value
            End Set
        End Property
        <XmlAttribute(AttributeName:="SessionID")>
        Public Property SessionID() As String
            Get
                Return _SessionID
            End Get
            Set(ByVal value As String)
                _SessionID = value
            End Set
        End Property

    End Class
    ''' <summary>
    ''' Same header layout as OpenSessionResponseHeader, but the defaults here come from field
    ''' initializers and ErrorInfo has its own mapped property. Both classes declare the XmlRoot
    ''' name ResponseHeader; that name only applies when a class is the document root.
    ''' </summary>
    <XmlRoot(ElementName:="ResponseHeader")>
    Public Class LoadCollectionResponseHeader

        Private _InitiatorType As String = ""
        Private _InitiatorName As String = ""
        Private _SourceName As String = ""
        Private _TargetName As String = ""
        Private _ResponseData As New LoadCollectionResponseData
        Private _Type As String = ""
        ''' <summary>
        ''' Starts as an empty error holder, so a reply without an ErrorMessage element still gives
        ''' a non-Nothing ErrorInfo whose Message is "".
        ''' </summary>
        Private _ErrorInfo As New LoadCollectionResponseErrorInfo
        <XmlElement(ElementName:="InitiatorType")>
        Public Property InitiatorType() As String
            Get
                Return _InitiatorType
            End Get
            Set(ByVal value As String)
                _InitiatorType = value
            End Set
        End Property
        <XmlElement(ElementName:="InitiatorName")>
        Public Property InitiatorName() As String
            Get
                Return _InitiatorName
            End Get
            Set(ByVal value As String)
                _InitiatorName = value
            End Set
        End Property
        <XmlElement(ElementName:="SourceName")>
        Public Property SourceName() As String
            Get
                Return _SourceName
            End Get
            Set(ByVal value As String)
                _SourceName = value
            End Set
        End Property
        <XmlElement(ElementName:="TargetName")>
        Public Property TargetName() As String
            Get
                Return _TargetName
            End Get
            Set(ByVal value As String)
                _TargetName = value
            End Set
        End Property
        <XmlElement(ElementName:="ResponseData")>
        Public Property ResponseData() As LoadCollectionResponseData
            Get
                Return _ResponseData
            End Get
            Set(ByVal value As LoadCollectionResponseData)
                _ResponseData = value
            End Set
        End Property
        <XmlAttribute(AttributeName:="Type")>
        Public Property Type() As String
            Get
                Return _Type
            End Get
            Set(ByVal value As String)
                _Type = value
            End Set
        End Property

        ''' <summary>
        ''' The property is named ErrorInfo, but the XML element it reads is ErrorMessage. Renaming
        ''' one without the other breaks the mapping.
        ''' </summary>
        <XmlElement(ElementName:="ErrorMessage")>
        Public Property ErrorInfo() As LoadCollectionResponseErrorInfo
            Get
                Return _ErrorInfo
            End Get
            Set(ByVal value As LoadCollectionResponseErrorInfo)
                _ErrorInfo = value
            End Set
        End Property


    End Class
    ''' <summary>
    ''' Thin wrapper: ResponseData contains exactly one mapped child, the LoadCollection element.
    ''' </summary>
    <XmlRoot(ElementName:="ResponseData")>
    Public Class LoadCollectionResponseData

        Private _LoadCollection As New LoadCollectionResponseLoadCollection

        <XmlElement(ElementName:="LoadCollection")>
        Public Property LoadCollection() As LoadCollectionResponseLoadCollection
            Get
                Return _LoadCollection
            End Get
            Set(ByVal value As LoadCollectionResponseLoadCollection)
                _LoadCollection = value
            End Set
        End Property

    End Class
    ''' <summary>
    ''' Maps the LoadCollection element. Name and LoadCap are attributes on the tag, and the rest
    ''' are child elements. The result rows live under Items, and PropertyList holds whatever the
    ''' PropertyList element contains.
    ''' </summary>
    <XmlRoot(ElementName:="LoadCollection")>
    Public Class LoadCollectionResponseLoadCollection

        Private _Cursor As String = ""
        Private _LoadType As String = ""
        ''' <summary>
        ''' RecordCap, like LoadCap, is a count carried as text; "" means the server did not send
        ''' it.
        ''' </summary>
        Private _RecordCap As String = ""
        Private _Filter As String = ""
        Private _OrderBy As String = ""
        Private _PostQueryCmd As String = ""
        ''' <summary>
        ''' Created up front so ItemList is usable even when the reply has no Items element.
        ''' </summary>
        Private _ItemList As New LoadCollectionResponseLoadCollectionItems
        Private _FilterIDO As String = ""
        ''' <summary>
        ''' MoreItems is kept as raw text and is not turned into a Boolean here.
        ''' </summary>
        Private _MoreItems As String = ""
        Private _Name As String = ""
        Private _LoadCap As String = ""
        ''' <summary>
        ''' Typed as Object, so XmlSerializer cannot map PropertyList's children onto named members.
        ''' When the element is present, the default instance is replaced by the untyped content the
        ''' serializer builds, which for an element without type information is raw XML nodes. When
        ''' the element is absent, this plain Object remains.
        ''' </summary>
        Private _PropertyList As New Object

        <XmlElement(ElementName:="Cursor")>
        Public Property Cursor() As String
            Get
                Return _Cursor
            End Get
            Set(ByVal value As String)
                _Cursor = value
            End Set
        End Property
        <XmlElement(ElementName:="LoadType")>
        Public Property LoadType() As String
            Get
                Return _LoadType
            End Get
            Set(ByVal value As String)
                _LoadType = value
            End Set
        End Property
        <XmlElement(ElementName:="RecordCap")>
        Public Property RecordCap() As String
            Get
                Return _RecordCap
            End Get
            Set(ByVal value As String)
                _RecordCap = value
            End Set
        End Property
        <XmlElement(ElementName:="Filter")>
        Public Property Filter() As String
            Get
                Return _Filter
            End Get
            Set(ByVal value As String)
                _Filter = value
            End Set
        End Property
        <XmlElement(ElementName:="OrderBy")>
        Public Property OrderBy() As String
            Get
                Return _OrderBy
            End Get
            Set(ByVal value As String)
                _OrderBy = value
            End Set
        End Property
        <XmlElement(ElementName:="PostQueryCmd")>
        Public Property PostQueryCmd() As String
            Get
                Return _PostQueryCmd
            End Get
            Set(ByVal value As String)
                _PostQueryCmd = value
            End Set
        End Property
        ''' <summary>
        ''' The property name ItemList differs from the XML element name Items; the XmlElement
        ''' attribute is what binds them.
        ''' </summary>
        <XmlElement(ElementName:="Items")>
        Public Property ItemList() As LoadCollectionResponseLoadCollectionItems
            Get
                Return _ItemList
            End Get
            Set(ByVal value As LoadCollectionResponseLoadCollectionItems)
                _ItemList = value
            End Set
        End Property
        <XmlElement(ElementName:="FilterIDO")>
        Public Property FilterIDO() As String
            Get
                Return _FilterIDO
            End Get
            Set(ByVal value As String)
                _FilterIDO = value
            End Set
        End Property
        <XmlElement(ElementName:="MoreItems")>
        Public Property MoreItems() As String
            Get
                Return _MoreItems
            End Get
            Set(ByVal value As String)
                _MoreItems = value
            End Set
        End Property
        ''' <summary>
        ''' Name is read from an attribute on the LoadCollection start tag; a child element called
        ''' Name would not fill it.
        ''' </summary>
        <XmlAttribute(AttributeName:="Name")>
        Public Property Name() As String
            Get
                Return _Name
            End Get
            Set(ByVal value As String)
                _Name = value
            End Set
        End Property
        <XmlAttribute(AttributeName:="LoadCap")>
        Public Property LoadCap() As String
            Get
                Return _LoadCap
            End Get
            Set(ByVal value As String)
                _LoadCap = value
            End Set
        End Property
        ''' <summary>
        ''' Consumers must check the runtime type before using this value. With Option Strict Off,
        ''' member access on it is late-bound and fails only at run time if the shape differs.
        ''' </summary>
        <XmlElement(ElementName:="PropertyList")>
        Public Property PropertyList() As Object
            Get
                Return _PropertyList
            End Get
            Set(ByVal value As Object)
                _PropertyList = value
            End Set
        End Property

    End Class

End Class

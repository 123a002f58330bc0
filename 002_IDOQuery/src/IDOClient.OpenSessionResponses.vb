' Maps the XML replies of an IDO web service onto plain classes for XmlSerializer: the IDOResponse
' returned when a session opens, and the item, property and link structure of an UpdateCollection
' reply. Data nests from the root down: OpenSessionResponse holds a header, and the header holds
' ResponseData and an ErrorMessage; ResponseData in turn holds License and RegionalSettings. Every
' value is kept as a string, so numbers, flags and dates arrive as raw text for callers to parse.
' Each property starts as an empty string or a fresh object, so an element or attribute missing
' from the reply leaves that default rather than Nothing.
Imports System.Xml.Serialization

Partial Public Class IDOClient
    Inherits WebServiceClientBase

    Partial Public Class Models

        ''' <summary>
        ''' The XmlRoot name here, as on each nested class, only matters when the class is
        ''' deserialized on its own; when it is a member, the XmlElement name on the owning property
        ''' decides the tag.
        ''' </summary>
        <XmlRoot(ElementName:="ErrorMessage")>
        Public Class OpenSessionResponseErrorInfo
            ''' <summary>
            ''' XmlText takes the element's inner text, so &lt;ErrorMessage&gt;Login
            ''' failed&lt;/ErrorMessage&gt; yields Message "Login failed"; an empty or absent
            ''' element leaves "".
            ''' </summary>
            <XmlText()>
            Public Property Message As String = ""
        End Class

        <XmlRoot(ElementName:="License")>
        Public Class OpenSessionResponseLicense
            <XmlElement(ElementName:="Message")>
            Public Property Message As String = ""
            ''' <summary>
            ''' Read from an attribute of License as text; converting it with Integer.Parse fails on
            ''' the "" default when the attribute is absent, so check for empty first.
            ''' </summary>
            <XmlAttribute(AttributeName:="DaysUntilLicenseExpires")>
            Public Property DaysUntilLicenseExpires As String = ""
            <XmlAttribute(AttributeName:="Status")>
            Public Property Status As String = ""
        End Class

        <XmlRoot(ElementName:="RegionalSettings")>
        Public Class OpenSessionResponseRegionalSettings
            <XmlElement(ElementName:="StringTableName")>
            Public Property StringTableName As String = ""
            <XmlElement(ElementName:="LanguageSubDir")>
            Public Property LanguageSubDir As String = ""
            <XmlElement(ElementName:="HelpSubDir")>
            Public Property HelpSubDir As String = ""
            <XmlElement(ElementName:="LanguageCode")>
            Public Property LanguageCode As String = ""
            <XmlAttribute(AttributeName:="MessageLanguageID")>
            Public Property MessageLanguageID As String = ""
            <XmlAttribute(AttributeName:="LocaleID")>
            Public Property LocaleID As String = ""
            ''' <summary>
            ''' The separator and grouping settings come from attributes of RegionalSettings;
            ''' DigitsInGroup is a count held as a string and needs parsing before use.
            ''' </summary>
            <XmlAttribute(AttributeName:="DecimalSeparator")>
            Public Property DecimalSeparator As String = ""
            <XmlAttribute(AttributeName:="DigitGroupSeparator")>
            Public Property DigitGroupSeparator As String = ""
            <XmlAttribute(AttributeName:="DigitsInGroup")>
            Public Property DigitsInGroup As String = ""
        End Class

        <XmlRoot(ElementName:="ResponseData")>
        Public Class OpenSessionResponseData
            <XmlElement(ElementName:="UserID")>
            Public Property UserID As String = ""
            <XmlElement(ElementName:="LanguageID")>
            Public Property LanguageID As String = ""
            <XmlElement(ElementName:="ProductVersion")>
            Public Property ProductVersion As String = ""
            <XmlElement(ElementName:="FormsVersion")>
            Public Property FormsVersion As String = ""
            ''' <summary>
            ''' DeadlockRetry and ClientRetryMinutes stay as the server's text; no conversion or
            ''' range check happens here.
            ''' </summary>
            <XmlElement(ElementName:="DeadlockRetry")>
            Public Property DeadlockRetry As String = ""
            <XmlElement(ElementName:="License")>
            Public Property License As New OpenSessionResponseLicense
            <XmlElement(ElementName:="RegionalSettings")>
            Public Property RegionalSettings As New OpenSessionResponseRegionalSettings
            <XmlElement(ElementName:="LastChangeDateIDOMetadata")>
            Public Property LastChangeDateIDOMetadata As String = ""
            <XmlElement(ElementName:="LastChangeDateFormsMetadata")>
            Public Property LastChangeDateFormsMetadata As String = ""
            <XmlElement(ElementName:="AdditionalFailureInformation")>
            Public Property AdditionalFailureInformation As String = ""
            <XmlElement(ElementName:="ClientRetryMinutes")>
            Public Property ClientRetryMinutes As String = ""
            <XmlElement(ElementName:="ServerDate")>
            Public Property ServerDate As String = ""
            ''' <summary>
            ''' LoginResult and AdditionalFailureInformation are stored exactly as sent; nothing in
            ''' these classes interprets them.
            ''' </summary>
            <XmlElement(ElementName:="LoginResult")>
            Public Property LoginResult As String = ""
            <XmlElement(ElementName:="PrimaryGroupName")>
            Public Property PrimaryGroupName As String = ""
            <XmlElement(ElementName:="DaysUntilPasswordExpires")>
            Public Property DaysUntilPasswordExpires As String = ""
            <XmlElement(ElementName:="UserDesc")>
            Public Property UserDesc As String = ""
            <XmlElement(ElementName:="TokenAuthenticationMessage")>
            Public Property TokenAuthenticationMessage As String = ""
            <XmlElement(ElementName:="EditLevel")>
            Public Property EditLevel As String = ""
            <XmlElement(ElementName:="SuperUser")>
            Public Property SuperUser As String = ""
            <XmlElement(ElementName:="StartupMethods")>
            Public Property StartupMethods As String = ""
            <XmlElement(ElementName:="AuditingEnabled")>
            Public Property AuditingEnabled As String = ""
        End Class

        <XmlRoot(ElementName:="ResponseHeader")>
        Public Class OpenSessionResponseHeader
            <XmlElement(ElementName:="InitiatorType")>
            Public Property InitiatorType As String = ""
            <XmlElement(ElementName:="InitiatorName")>
            Public Property InitiatorName As String = ""
            <XmlElement(ElementName:="SourceName")>
            Public Property SourceName As String = ""
            <XmlElement(ElementName:="TargetName")>
            Public Property TargetName As String = ""
            <XmlElement(ElementName:="ResponseData")>
            Public Property ResponseData As New OpenSessionResponseData
            <XmlAttribute(AttributeName:="Type")>
            Public Property [Type] As String = ""
            <XmlElement(ElementName:="ErrorMessage")>
            Public Property ErrorInfo As New OpenSessionResponseErrorInfo
        End Class

        <XmlRoot(ElementName:="IDOResponse")>
        Public Class OpenSessionResponse
            <XmlElement(ElementName:="ResponseHeader")>
            Public Property ResponseHeader As New OpenSessionResponseHeader
            <XmlAttribute(AttributeName:="ProtocolVersion")>
            Public Property ProtocolVersion As String = ""
            ''' <summary>
            ''' SessionID and ProtocolVersion are attributes of the root IDOResponse element, not of
            ''' the header.
            ''' </summary>
            <XmlAttribute(AttributeName:="SessionID")>
            Public Property SessionID As String = ""
        End Class

        ''' <summary>
        ''' Same shape as OpenSessionResponseErrorInfo but a separate class, so the two reply models
        ''' can change independently.
        ''' </summary>
        <XmlRoot(ElementName:="ErrorMessage")>
        Public Class UpdateCollectionResponseErrorInfo
            <XmlText()>
            Public Property Message As String = ""
        End Class

        <XmlRoot(ElementName:="Property")>
        Public Class UpdateCollectionResponseDataItemProperty
            <XmlAttribute(AttributeName:="Name")>
            Public Property Name As String = ""
            <XmlAttribute(AttributeName:="Modified")>
            Public Property Modified As String = ""
            ''' <summary>
            ''' Name and Modified come from attributes while Value takes the element text, so
            ''' &lt;Property Name="Qty" Modified="Y"&gt;5&lt;/Property&gt; gives Name "Qty",
            ''' Modified "Y" and Value "5".
            ''' </summary>
            <XmlText()>
            Public Property Value As String = ""
        End Class

        <XmlRoot(ElementName:="PropertyPair")>
        Public Class UpdateCollectionResponseDataPropertyPair
            <XmlAttribute(AttributeName:="Parent")>
            Public Property Parent As String = ""
            <XmlAttribute(AttributeName:="Child")>
            Public Property Child As String = ""
        End Class

        <XmlRoot(ElementName:="LinkBy")>
        Public Class UpdateCollectionResponseDataLinkBy
            ''' <summary>
            ''' Holds a single PropertyPair rather than a list; its Parent and Child attributes stay
            ''' as text.
            ''' </summary>
            <XmlElement(ElementName:="PropertyPair")>
            Public Property PropertyPair As New UpdateCollectionResponseDataPropertyPair
        End Class

        <XmlRoot(ElementName:="Item")>
        Public Class UpdateCollectionResponseDataItem
            ''' <summary>
            ''' XmlElement on a list means Property elements sit directly inside Item with no
            ''' wrapper tag; each becomes one entry in document order, and an Item without any keeps
            ''' the empty list.
            ''' </summary>
            <XmlElement(ElementName:="Property")>
            Public Property Properties As New List(Of UpdateCollectionResponseDataItemProperty)
            <XmlAttribute(AttributeName:="ID")>
            Public Property ID As String = ""
            <XmlAttribute(AttributeName:="ItemNo")>
            Public Property ItemNo As String = ""
            <XmlAttribute(AttributeName:="Action")>
            Public Property Action As String = ""
            <XmlAttribute(AttributeName:="UseKeys")>
            Public Property UseKeys As String = ""
            ''' <summary>
            ''' One entry per nested UpdateCollection, of the same type as the enclosing collection,
            ''' so updates can nest to any depth. The list is empty, not Nothing, when none appear.
            ''' </summary>
            <XmlElement(ElementName:="UpdateCollection")>
            Public Property NestedUpdate As New List(Of UpdateCollectionResponseDataUpdateCollection)
        End Class

        <XmlRoot(ElementName:="Items")>
        Public Class UpdateCollectionResponseDataItems
            ''' <summary>
            ''' This class stands for the Items element itself, and the Item elements inside it fill
            ''' the list in order; an empty Items element leaves the list empty.
            ''' </summary>
            <XmlElement(ElementName:="Item")>
            Public Property Items As New List(Of UpdateCollectionResponseDataItem)
        End Class

        <XmlRoot(ElementName:="UpdateCollection")>
        Partial Public Class UpdateCollectionResponseDataUpdateCollection
            Private _LinkBy As UpdateCollectionResponseDataLinkBy
            Private _CollectionID As String
            Private _ItemList As UpdateCollectionResponseDataItems
            Private _Name As String
            Private _RefreshAfterUpdate As String
        End Class
    End Class

End Class

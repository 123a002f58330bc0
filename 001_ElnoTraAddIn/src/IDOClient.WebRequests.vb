Imports System.IO
Imports System.Net
Imports System.Net.Security
Imports System.Text
Imports System.Xml
Imports System.Xml.Serialization

Partial Public Class IDOClient
    Implements IDisposable

#Region " Private Structures "

#Region "property info"
    ''' <summary>
    ''' Describes one IDO property after GetPropertyList flattens it from a GetPropertyInfo reply,
    ''' and every instance from one call shares the same TableAlias.
    ''' </summary>
    Private Class PropertyInfo
        Public Property Name As String
        Public Property IsReadOnly As Boolean
        ''' <summary>
        ''' Holds -1 when the reply's length text is not numeric, so a negative value means the
        ''' length could not be read rather than a real size.
        ''' </summary>
        Public Property DataLength As Integer
        Public Property ColumnDataType As String
        Public Property DataType As String
        Public Property IsKey As Boolean
        Public Property TableAlias As String
    End Class


    ''' <summary>
    ''' Sends a GetPropertyInfo request for the named IDO with the instance's _sessionId and
    ''' _protocolVersion as they stand, then turns the typed reply into PropertyInfo objects, using
    ''' the same serialize, post and deserialize path as every other typed call through
    ''' GetWebResponse.
    ''' </summary>
    Private Function GetPropertyList(ByVal idoName As String) As List(Of PropertyInfo)
        Dim request As GetPropertyInfoRequest = Nothing
        Dim response As GetPropertyInfoResponse = Nothing
        Dim retval As List(Of PropertyInfo) = Nothing
        Try
            'set up the request...
            request = New GetPropertyInfoRequest() With {
                .ProtocolVersion = _protocolVersion,
                .SessionID = _sessionId,
                .RequestHeader = New GetPropertyInfoRequestHeader() With {
                    .Type = "GetPropertyInfo",
                    .RequestData = New GetPropertyInfoRequestData() With {
                        .GetPropertyInfo = New GetPropertyInfoRequestDataPropertyInfo() With {
                            .Name = idoName
                        }
                    }
                }
            }
            'issue the request...
            response = GetWebResponse(Of GetPropertyInfoRequest, GetPropertyInfoResponse)(request)

            retval = New List(Of PropertyInfo)
            For Each prop As GetPropertyInfoResponseProperty In response.ResponseHeader.ResponseData.GetPropertyInfo.IDOProperties.Properties
                ' Properties flagged as subcollections are left out, so the result holds only the
                ' properties without that flag.
                If Not prop.SubcollectionSpecified Then
                    ' Key text such as "1" or "2" gives IsKey True, while "0", "" or "abc" give
                    ' False, and a non-numeric length gives DataLength -1 instead of throwing in
                    ' CInt.
                    retval.Add(New PropertyInfo() With {
                    .DataLength = If(IsNumeric(prop.DataType.Length), CInt(prop.DataType.Length), -1),
                    .DataType = prop.DataType.Value,
                    .ColumnDataType = prop.ColumnDataType,
                    .IsKey = If(IsNumeric(prop.Key), CInt(prop.Key) > 0, False),
                    .IsReadOnly = prop.ReadOnlySpecified,
                    .Name = prop.Name,
                    .TableAlias = response.ResponseHeader.ResponseData.GetPropertyInfo.Alias
                    })
                End If
            Next
            Return retval
        Catch ex As Exception
            Throw ex
        Finally
            ' In VB the Return value is captured before Finally runs, so clearing retval here does
            ' not empty the list the caller receives.
            request = Nothing
            response = Nothing
            retval = Nothing
        End Try
    End Function
    ''' <summary>
    ''' Maps a type name from a property info reply to IDODataType after trimming and lowercasing,
    ''' so " Long Integer " gives Long and "FLOAT" gives Double. Any name not listed, including an
    ''' empty string, falls back to String, and a Nothing argument raises NullReferenceException at
    ''' Trim.
    ''' </summary>
    Private Function GetMongooseDataType(ByVal mongooseType As String) As IDODataType
        Dim ret As IDODataType
        Select Case mongooseType.Trim().ToLower()
            Case "date"
                ret = IDODataType.Date
            Case "decimal", "float"
                ret = IDODataType.Double
            ' Both byte and short integer map to Integer, while only long integer maps to Long.
            Case "byte", "short integer"
                ret = IDODataType.Integer
            Case "long integer"
                ret = IDODataType.Long
            Case Else
                ret = IDODataType.String
        End Select
        Return ret
    End Function
#End Region

#Region "Configurations"

    ''' <summary>
    ''' Posts a GetConfigurations request to the given URL and returns the deserialized reply. Being
    ''' Shared, it uses no cookie container or instance field and can be called without an IDOClient
    ''' instance.
    ''' </summary>
    Private Shared Function GetConfigurations(ByVal configurationUrl As String,
                                                 ByVal request As GetConfigurationsRequest) As GetConfigurationsResponse
        Dim xml As XDocument = Nothing
        Dim serializer As XmlSerializer = Nothing
        Dim outstring As String = Nothing
        Dim reader As XmlSerializer = Nothing
        Dim requestBytes() As Byte = Nothing
        Dim req As HttpWebRequest = Nothing
        Dim response As GetConfigurationsResponse = Nothing
        Try
            ' ServicePointManager settings are process-wide, so these protocol and certificate
            ' choices apply to every later HTTPS request in the process, not just this one.
            ServicePointManager.SecurityProtocol = SecurityProtocolType.Tls Or
                                                              SecurityProtocolType.Tls11 Or
                                                              SecurityProtocolType.Tls12
            ' The callback accepts a server certificate only when the reported SslPolicyErrors
            ' value is None.
            ServicePointManager.ServerCertificateValidationCallback = Function(se, cert, chain, sslerror) sslerror = SslPolicyErrors.None

            xml = New XDocument()
            serializer = New XmlSerializer(GetType(GetConfigurationsRequest))
            ' The writer must be disposed before xml.ToString is read, because the XDocument
            ' writer commits its content to the document when it closes.
            Using writer As XmlWriter = xml.CreateWriter()
                serializer.Serialize(writer, request)
            End Using

            ' XDocument.ToString emits no XML declaration, so the body is bare markup encoded as
            ' UTF-8 bytes.
            requestBytes = Encoding.UTF8.GetBytes(xml.ToString())
            ' WebRequest.Create returns the base type, and assigning it to HttpWebRequest works
            ' only for http or https URLs. Other schemes fail at this conversion.
            req = WebRequest.Create(configurationUrl)
            req.ContentType = "text/xml"
            req.Method = "POST"
            ' Timeout is in milliseconds, so 2 minutes gives 120000. CInt overflows once the
            ' constant passes about 35791 minutes, the Int32 limit expressed in milliseconds.
            req.Timeout = CInt(TimeSpan.FromMinutes(IDO_REQUEST_TIMEOUT_MINUTES).TotalMilliseconds)
            Using requestStream As Stream = req.GetRequestStream()
                requestStream.Write(requestBytes, 0, requestBytes.Length)
            End Using

            ' GetResponse throws WebException for error statuses such as 404 or 500, so an error
            ' reply body is never read by the code below.
            Using webResponse As HttpWebResponse = req.GetResponse()
                Using responseStream As Stream = webResponse.GetResponseStream()
                    ' StreamReader defaults to UTF-8 with byte-order-mark detection and does not
                    ' look at the response's charset header.
                    Using sr As New StreamReader(responseStream)
                        outstring = sr.ReadToEnd()
                    End Using
                End Using
            End Using

            'Parsing Web Exception for Invalid Url Request
            outstring = System.Text.RegularExpressions.Regex.Replace(outstring, "&#[Xx][0-9A-Za-z]*;|&#[0-9A-Za-z]*;", "")

            ' The pattern above removes every numeric character reference, valid or not, for
            ' example "&#65;", "&#x1F;", "&#xZZ;" and "&#;", so the characters they stood for are
            ' missing from the parsed text. Anything still not well-formed makes Parse throw
            ' XmlException.
            Dim res As XDocument = XDocument.Parse(outstring)
            reader = New XmlSerializer(GetType(GetConfigurationsResponse))
            ' Deserializing from the root element means the root's name must match the root that
            ' GetConfigurationsResponse maps to, or XmlSerializer throws
            ' InvalidOperationException.
            Using responseReader As XmlReader = res.Root.CreateReader()
                response = CType(reader.Deserialize(responseReader), GetConfigurationsResponse)
            End Using
            Return response
        Catch ex As Exception
            Throw ex
        Finally
            xml = Nothing
            serializer = Nothing
            requestBytes = Nothing
            req = Nothing
            outstring = Nothing
            reader = Nothing
            response = Nothing
        End Try
    End Function

    ''' <summary>
    ''' Runs the same steps as GetConfigurations as an instance member. It likewise sends no cookies
    ''' and ignores _runtimeUrl, posting only to the URL passed in.
    ''' </summary>
    Private Function GetConfigurationsInternal(ByVal configurationUrl As String,
                                             ByVal request As GetConfigurationsRequest) As GetConfigurationsResponse
        Dim xml As XDocument = Nothing
        Dim serializer As XmlSerializer = Nothing
        Dim outstring As String = Nothing
        Dim reader As XmlSerializer = Nothing
        Dim requestBytes() As Byte = Nothing
        Dim req As HttpWebRequest = Nothing
        Dim response As GetConfigurationsResponse = Nothing
        Try
            ServicePointManager.SecurityProtocol = SecurityProtocolType.Tls Or
                                                          SecurityProtocolType.Tls11 Or
                                                          SecurityProtocolType.Tls12
            ServicePointManager.ServerCertificateValidationCallback = Function(se, cert, chain, sslerror) sslerror = SslPolicyErrors.None

            xml = New XDocument()
            serializer = New XmlSerializer(GetType(GetConfigurationsRequest))
            Using writer As XmlWriter = xml.CreateWriter()
                serializer.Serialize(writer, request)
            End Using

            requestBytes = Encoding.UTF8.GetBytes(xml.ToString())
            req = WebRequest.Create(configurationUrl)
            req.ContentType = "text/xml"
            req.Method = "POST"
            req.Timeout = CInt(TimeSpan.FromMinutes(IDO_REQUEST_TIMEOUT_MINUTES).TotalMilliseconds)
            Using requestStream As Stream = req.GetRequestStream()
                requestStream.Write(requestBytes, 0, requestBytes.Length)
            End Using

            Using webResponse As HttpWebResponse = req.GetResponse()
                Using responseStream As Stream = webResponse.GetResponseStream()
                    Using sr As New StreamReader(responseStream)
                        outstring = sr.ReadToEnd()
                    End Using
                End Using
            End Using

            'Parsing Web Exception for Invalid Url Request
            outstring = System.Text.RegularExpressions.Regex.Replace(outstring, "&#[Xx][0-9A-Za-z]*;|&#[0-9A-Za-z]*;", "")

            Dim res As XDocument = XDocument.Parse(outstring)
            reader = New XmlSerializer(GetType(GetConfigurationsResponse))
            Using responseReader As XmlReader = res.Root.CreateReader()
                response = CType(reader.Deserialize(responseReader), GetConfigurationsResponse)
            End Using
            Return response
        Catch ex As Exception
            Throw ex
        Finally
            xml = Nothing
            serializer = Nothing
            requestBytes = Nothing
            req = Nothing
            outstring = Nothing
            reader = Nothing
            response = Nothing
        End Try
    End Function
#End Region

#End Region

#Region "IDO Request helpers"

    ''' <summary>
    ''' Lowest-level helper behind both typed overloads. It posts raw XML text to _runtimeUrl and
    ''' returns the reply text with numeric character references removed, as in the configuration
    ''' calls.
    ''' </summary>
    Private Function GetWebResponse(ByVal requestPayload As String) As String
        Dim requestBytes() As Byte = Nothing
        Dim req As HttpWebRequest = Nothing
        Dim outstring As String = ""
        Try
            ServicePointManager.SecurityProtocol = SecurityProtocolType.Tls Or
                                                          SecurityProtocolType.Tls11 Or
                                                          SecurityProtocolType.Tls12
            ServicePointManager.ServerCertificateValidationCallback = Function(se, cert, chain, sslerror) sslerror = SslPolicyErrors.None

            requestBytes = Encoding.UTF8.GetBytes(requestPayload)
            req = WebRequest.Create(_runtimeUrl)
            ' Sharing _cookieContainer across calls sends cookies set by earlier replies and keeps
            ' new ones, so all requests through this method share one cookie state per instance.
            req.CookieContainer = _cookieContainer
            req.ContentType = "text/xml"
            req.Method = "POST"
            req.Timeout = CInt(TimeSpan.FromMinutes(IDO_REQUEST_TIMEOUT_MINUTES).TotalMilliseconds)
            Using requestStream As Stream = req.GetRequestStream()
                requestStream.Write(requestBytes, 0, requestBytes.Length)
            End Using

            Using webResponse As HttpWebResponse = req.GetResponse()
                Using responseStream As Stream = webResponse.GetResponseStream()
                    Using sr As New StreamReader(responseStream)
                        outstring = sr.ReadToEnd()
                        'Parsing Web Exception for Invalid Url Request
                        outstring = System.Text.RegularExpressions.Regex.Replace(outstring, "&#[Xx][0-9A-Za-z]*;|&#[0-9A-Za-z]*;", "")
                    End Using
                End Using
            End Using

            ' Resetting outstring to "" in Finally does not change this returned value, since
            ' Return captures it first.
            Return outstring
        Catch ex As Exception
            Throw ex
        Finally
            requestBytes = Nothing
            req = Nothing
            outstring = ""
        End Try
    End Function

    ''' <summary>
    ''' Parses the reply text and deserializes its root element into T. T must map to the reply's
    ''' root name, or the serializer throws InvalidOperationException.
    ''' </summary>
    Private Function GetWebResponse(Of T)(ByVal requestPayload As XDocument) As T
        Dim serializer As XmlSerializer = Nothing
        Try
            ' An empty or malformed reply makes XDocument.Parse throw XmlException before any
            ' deserialization starts.
            Dim xml As XDocument = XDocument.Parse(GetWebResponse(requestPayload.ToString()))
            'with the return, instantiate and run the deserializer...
            serializer = New XmlSerializer(GetType(T))
            'runs through and populates the class...
            Using reader2 As XmlReader = xml.Root.CreateReader()
                Return CType(serializer.Deserialize(reader2), T)
            End Using
        Catch ex As Exception
            Throw ex
        Finally
            serializer = Nothing
        End Try
    End Function

    ''' <summary>
    ''' Entry point for typed calls. It serializes RequestType into an XDocument, posts its text
    ''' through the string overload, and deserializes the reply into ResponseType, as
    ''' GetPropertyList does with its request and response classes.
    ''' </summary>
    Private Function GetWebResponse(Of RequestType, ResponseType)(ByVal requestObject As RequestType) As ResponseType
        Dim requestPayload As XDocument = Nothing
        Dim serializer As XmlSerializer = Nothing
        Try
            'this call serializes the request object for the Deserialization process.
            requestPayload = New XDocument()
            serializer = New XmlSerializer(GetType(RequestType))
            Using writer As XmlWriter = requestPayload.CreateWriter()
                ' XmlSerializer omits properties left as Nothing, so unset request fields produce
                ' no element or attribute. It also adds xsi and xsd namespace declarations on the
                ' root element.
                serializer.Serialize(writer, requestObject)
            End Using

            'feed the payload in...
            Return GetWebResponse(Of ResponseType)(requestPayload)
        Catch ex As Exception
            Throw ex
        Finally
            requestPayload = Nothing
            serializer = Nothing
        End Try
    End Function

#End Region

#Region "Request classes"

    ''' <summary>
    ''' None of the request classes initialize their properties, so any part the caller leaves unset
    ''' is absent from the XML that is sent.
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
        ''' <summary>
        ''' ConfigGroup and Type are written as attributes of RequestHeader, while the other members
        ''' become child elements.
        ''' </summary>
        <XmlAttribute(AttributeName:="ConfigGroup")>
        Public Property ConfigGroup As String
        <XmlAttribute(AttributeName:="Type")>
        Public Property [Type] As String
    End Class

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
    ''' Serializes as an empty GetPropertyInfo element whose Name attribute carries the IDO name.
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
        <XmlElement(ElementName:="RequestData")>
        Public Property RequestData As GetPropertyInfoRequestData
        <XmlAttribute(AttributeName:="Type")>
        Public Property [Type] As String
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
    ''' Writes one Parameter element whose text is Value and whose ByRef attribute, when set,
    ''' carries the given string as is.
    ''' </summary>
    <XmlRoot(ElementName:="Parameter")>
    Public Class InvokeRequestParameter
        <XmlAttribute(AttributeName:="ByRef")>
        Public Property [ByRef] As String
        <XmlText>
        Public Property Value As String
    End Class

    <XmlRoot(ElementName:="Parameters")>
    Public Class InvokeRequestParameters
        ''' <summary>
        ''' Without an XmlArray wrapper, each list entry becomes a Parameter element directly under
        ''' Parameters. A Nothing list leaves Parameters empty.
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
        ''' <summary>
        ''' Leaving this Nothing drops the whole Parameters element from RequestData.
        ''' </summary>
        <XmlElement(ElementName:="Parameters")>
        Public Property ParameterList As InvokeRequestParameters
    End Class

    <XmlRoot(ElementName:="RequestHeader")>
    Public Class InvokeRequestHeader
        <XmlElement(ElementName:="RequestData")>
        Public Property RequestData As InvokeRequestData
        <XmlAttribute(AttributeName:="Type")>
        Public Property [Type] As String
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
    ''' The password goes in the element text and Encrypted is a free string attribute, and both are
    ''' written as given apart from XML escaping.
    ''' </summary>
    <XmlRoot(ElementName:="Password")>
    Public Class OpenSessionRequestPassword
        <XmlAttribute(AttributeName:="Encrypted")>
        Public Property Encrypted As String
        <XmlText>
        Public Property Text As String
    End Class

#End Region

End Class

Imports System.Net
Imports System.Security.Cryptography.X509Certificates
Imports System.Xml
Imports System.Xml.Linq
Imports System.Xml.Serialization
Imports System.IO
Imports System.Text
Imports System.Net.Security

Partial Public Class IDOClient
    Implements IDisposable

    ''' <summary>
    ''' Holds one property's metadata (name, read-only and key flags, length, type name and table
    ''' alias); nothing in this file creates or reads it.
    ''' </summary>
    Public Class PropertyInfo
        Public Property Name As String
        Public Property IsReadOnly As Boolean
        Public Property DataLength As Integer
        Public Property DataType As String
        Public Property IsKey As Boolean
        Public Property TableAlias As String
    End Class

#Region "IDO REQUEST MODEL"

#Region "#1 Get Configurations"

    <XmlRoot(ElementName:="RequestHeader")>
    Public Partial Class GetConfigurationsRequestHeader
        ''' <summary>
        ''' Each XmlElement attribute fixes the element name the XmlSerializer writes, so renaming a
        ''' property here does not change the XML the configuration server receives.
        ''' </summary>
        <XmlElement(ElementName:="InitiatorType")>
        Public Property InitiatorType() As String
        <XmlElement(ElementName:="InitiatorName")>
        Public Property InitiatorName() As String
        <XmlElement(ElementName:="SourceName")>
        Public Property SourceName() As String
        <XmlElement(ElementName:="TargetName")>
        Public Property TargetName() As String
        <XmlElement(ElementName:="RequestData")>
        Public Property RequestData() As String
    End Class

#End Region

#End Region

    ''' <summary>
    ''' Asks the configuration server, chosen by the _host, _https and _configgroup fields, for its
    ''' configurations and returns their names in the order the response lists them. A server
    ''' ErrorInfo message becomes the exception text.
    ''' </summary>
    Private Function GetConfigurationNamesInternal() As String()

        Try

            If String.IsNullOrEmpty(_host) Then Throw New Exception("Host is required.")

            Dim URL As String = GetConfigurationURL(_https, _host, _configgroup)

            Dim req As New GetConfigurationsRequest With {
                .ProtocolVersion = _protocolVersion,
                .SessionID = "",
                .RequestHeader = New GetConfigurationsRequestHeader With {
                    .ConfigGroup = _configgroup,
                    .Type = "GetConfigurations"
                }
            }

            ' The typed overload serializes the request, posts it, checks that the reply is
            ' well-formed and deserializes it into GetConfigurationsResponse.
            Dim res As GetConfigurationsResponse = GetWebResponse(Of GetConfigurationsRequest, GetConfigurationsResponse)(URL, req)

            If res Is Nothing Then Throw New Exception("Could not process request.")

            If res.ResponseHeader.ErrorInfo IsNot Nothing AndAlso Not String.IsNullOrEmpty(res.ResponseHeader.ErrorInfo.Message) Then
                Throw New Exception(res.ResponseHeader.ErrorInfo.Message)
            End If

            Dim names As New List(Of String)

            For Each config As GetConfigurationsResponseConfig In res.ResponseHeader.ResponseData.Configs
                names.Add(config.Name)
            Next

            Return names.ToArray

        Catch ex As Exception
            Throw ex
        End Try

    End Function

    ''' <summary>
    ''' Resolves the application URL that later session and load requests are posted to. It uses the
    ''' host passed in rather than the _host field, so it can run before any field is set. As a side
    ''' effect it stores the server's protocol version in _protocolVersion, which later request
    ''' objects copy.
    ''' </summary>
    Private Function GetRuntimeUrlInternal(ByVal https As Boolean, ByVal host As String, ByVal configgroup As String) As String

        Try

            If String.IsNullOrEmpty(host) Then Throw New Exception("Host is required.")

            Dim URL As String = GetConfigurationURL(https, host, configgroup)

            Dim req As New GetConfigurationsRequest With {
                .ProtocolVersion = _protocolVersion,
                .SessionID = "",
                .RequestHeader = New GetConfigurationsRequestHeader With {
                    .ConfigGroup = configgroup,
                    .Type = "GetConfigurations"
                }
            }

            Dim res As GetConfigurationsResponse = GetWebResponse(Of GetConfigurationsRequest, GetConfigurationsResponse)(URL, req)

            If res Is Nothing Then Throw New Exception("Could not process request.")

            If res.ResponseHeader.ErrorInfo IsNot Nothing AndAlso Not String.IsNullOrEmpty(res.ResponseHeader.ErrorInfo.Message) Then
                Throw New Exception(res.ResponseHeader.ErrorInfo.Message)
            End If

            ' Only the first configuration is used, so with several configurations the server's
            ' order decides which AppURL wins.
            If res.ResponseHeader.ResponseData.Configs Is Nothing OrElse res.ResponseHeader.ResponseData.Configs.Count = 0 Then Throw New Exception("No configuration settings found!")
            Dim runtimeURL As String = res.ResponseHeader.ResponseData.Configs(0).AppURL
            _protocolVersion = res.ProtocolVersion

            If String.IsNullOrEmpty(runtimeURL) Then Throw New Exception("No runtime URL provided in the configuration settings!")
            Dim u As New URI(runtimeURL)
            runtimeURL = runtimeURL.Replace(u.Host, host) 'replace host with users choice of host instead of hard coding to Syteline

            Return runtimeURL

        Catch ex As Exception
            Throw ex
        End Try

    End Function

    Private Function GetConfigurationURL(ByVal https As Boolean, ByVal host As String, ByVal configgroup As String) As String

        Dim stURL As String = ""

        If https Then stURL = stURL & "https://" Else stURL = stURL & "http://"

        If host.Trim <> "" Then stURL = stURL & host.ToLower.Trim Else stURL = stURL & "localhost"
        stURL = stURL & "/idorequestservice/configserver.aspx"

        If configgroup.Trim <> "" Then stURL = stURL & "?configgroup=" & configgroup.Trim

        Return stURL

    End Function

    ''' <summary>
    ''' Logs in. The order matters: the runtime URL is resolved first, and that also refreshes
    ''' _protocolVersion, before the OpenSession request is built. On success _url and _sessionID
    ''' hold the session that LoadInternal, Heartbeat_Pulse and CloseSession check. The heartbeat
    ''' timer then starts.
    ''' </summary>
    Private Sub OpenSession(ByVal https As Boolean, ByVal host As String, ByVal configgroup As String, ByVal username As String, ByVal password As String, ByVal config As String)

        Try

            If String.IsNullOrEmpty(host) Then Throw New Exception("Host is blank.")
            If String.IsNullOrEmpty(username) Then Throw New Exception("UserName is blank.")
            If String.IsNullOrEmpty(config) Then Throw New Exception("Config is blank.")

            _url = GetRuntimeUrlInternal(https, host, configgroup)

            ' The password goes in plain text with Encrypted "N". The language is fixed to en-US,
            ' and AllowCloseExistingSessions asks the server to let this login close other
            ' sessions for the user.
            Dim req As New OpenSessionRequest With {
            .ProtocolVersion = _protocolVersion,
            .SessionID = "",
            .RequestHeader = New OpenSessionRequestHeader With {
                .Type = "OpenSession",
                .RequestData = New OpenSessionRequestData With {
                    .UserID = username,
                    .LanguageID = "en-US",
                    .ConfigName = config,
                    .AllowCloseExistingSessions = True,
                    .TrustedClient = True,
                    .Password = New OpenSessionRequestPassword With {
                        .Encrypted = "N",
                        .Text = password
                    }
                }
            }
        }

            Dim res As OpenSessionResponse = GetWebResponse(Of OpenSessionRequest, OpenSessionResponse)(_url, req)

            If res Is Nothing Then Throw New Exception("Could not process request.")

            If res.ResponseHeader.ErrorInfo IsNot Nothing AndAlso Not String.IsNullOrEmpty(res.ResponseHeader.ErrorInfo.Message) Then
                Throw New Exception(res.ResponseHeader.ErrorInfo.Message)
            End If

            ' Anything other than the exact string "Success" counts as a failed login, and the
            ' server's result text goes into the message.
            If res.ResponseHeader.ResponseData.LoginResult <> "Success" Then Throw New Exception("Unable to open session: " & res.ResponseHeader.ResponseData.LoginResult)
            _sessionID = res.SessionID

            ' A System.Timers.Timer raises Elapsed on a thread-pool thread, so Heartbeat_Pulse
            ' runs every 60 000 ms (one minute) alongside the caller's own requests.
            _heartbeat = New Timers.Timer(60000)
            AddHandler _heartbeat.Elapsed, AddressOf Heartbeat_Pulse
            _heartbeat.Enabled = True

        Catch ex As Exception
            Throw ex
        End Try

    End Sub

    ''' <summary>
    ''' Loads one page of a collection as a DataTable. The XML is built by hand rather than
    ''' serialized. On return, cursor holds the server's position for the next page and more says
    ''' whether the server reported more items. Passing these back in with loadtype and recordcap
    ''' fetches the following page.
    ''' </summary>
    Private Function LoadInternal(ByVal collection As String, ByVal properties() As String, ByVal filter As String, ByVal sort As String, ByVal clm As String, ByVal args() As String, ByVal recordcap As Integer, ByVal loadtype As String, ByRef cursor As String, ByRef more As Boolean) As DataTable

        Try

            If String.IsNullOrEmpty(_url) Then Throw New Exception("Invalid runtime URL.")
            If String.IsNullOrEmpty(_sessionID) Then Throw New Exception("You must login first.")

            ' Because the array is passed ByVal, ReDim Preserve only rebinds the local copy. For
            ' example, {"Item","Qty"} becomes {"Item","Qty","_ItemId"} here, while the caller's
            ' array keeps two elements.
            If Not properties.Contains("_ItemId") Then
                ReDim Preserve properties(properties.Length)
                properties(properties.Length - 1) = "_ItemId"
            End If

            Dim payload As String = ""
            payload &= "<?xml version='1.0' encoding='UTF-8'?>"
            ' This request writes ProtocolVersion as the literal 5.00, not _protocolVersion.
            payload &= "<IDORequest ProtocolVersion='5.00' SessionID='" & _sessionID & "'>"
            payload &= "    <RequestHeader Type='LoadCollection'>"
            payload &= "        <InitiatorType/>"
            payload &= "        <InitiatorName/>"
            payload &= "        <SourceName/>"
            payload &= "        <TargetName/>"
            payload &= "        <RequestData>"
            payload &= "            <LoadCollection Name='" & collection & "' LoadCap='0'>"
            ' The custom-load-method block is added only when a method name is given. A Nothing or
            ' empty args array leaves out the Parameters element, and each empty or Nothing
            ' argument is sent as an empty <Parameter/> so its position is kept.
            If clm <> "" Then
                payload &= "                <CustomLoadMethod Name='" & clm & "'>"
                If args IsNot Nothing AndAlso args.Length > 0 Then
                    payload &= "                    <Parameters>"
                    For Each stParam As String In args
                        If Not String.IsNullOrEmpty(stParam) Then
                            payload &= "                        <Parameter>" & Web.HttpUtility.HtmlEncode(stParam) & "</Parameter>"
                        Else
                            payload &= "                        <Parameter/>"
                        End If
                    Next
                    payload &= "                    </Parameters>"
                End If
                payload &= "                </CustomLoadMethod>"
            End If
            payload &= "                <PropertyList>"
            For Each stProperty As String In properties
                ' Each property name becomes an element name, so a name that is not a valid XML
                ' name makes XDocument.Parse below throw before anything is sent.
                payload &= "                    <" & stProperty & "/>"
            Next
            payload &= "                </PropertyList>"

            ' Cursor and filter text are HTML-encoded, so characters such as <, > and & stay text
            ' inside their elements.
            payload &= "                <Cursor>" & Web.HttpUtility.HtmlEncode(cursor) & "</Cursor>"
            payload &= "                <LoadType>" & loadtype & "</LoadType>"
            payload &= "                <RecordCap>" & recordcap.ToString & "</RecordCap>"
            payload &= "                <Filter>" & Web.HttpUtility.HtmlEncode(filter) & "</Filter>"
            payload &= "                <OrderBy>" & sort & "</OrderBy>"
            payload &= "                <PostQueryCmd/>"
            payload &= "            </LoadCollection>"
            payload &= "        </RequestData>"
            payload &= "    </RequestHeader>"
            payload &= "</IDORequest>"

            ' Parsing both checks that the concatenated text is well-formed and gives the
            ' XDocument that the single-type GetWebResponse overload needs.
            Dim doc As XDocument = XDocument.Parse(payload)

            Dim res As LoadCollectionResponse = GetWebResponse(Of LoadCollectionResponse)(_url, doc)

            If res Is Nothing Then Throw New Exception("Could not process request.")

            If res.ResponseHeader.ErrorInfo IsNot Nothing AndAlso Not String.IsNullOrEmpty(res.ResponseHeader.ErrorInfo.Message) Then
                Throw New Exception(res.ResponseHeader.ErrorInfo.Message)
            End If

            cursor = res.ResponseHeader.ResponseData.LoadCollection.Cursor
            ' Only the exact lowercase string "true" sets more, so "True" or "1" would both read
            ' as False.
            more = (res.ResponseHeader.ResponseData.LoadCollection.MoreItems = "true")

            Dim dt As DataTable = GetDataTable(collection, properties)
            For Each item As LoadCollectionResponseLoadCollectionItemsItem In res.ResponseHeader.ResponseData.LoadCollection.ItemList.Items
                Dim dr As DataRow = dt.NewRow

                ' The i-th value in an item is matched by position to the i-th node of the
                ' response's PropertyList. Values whose property name has no column in dt are
                ' skipped, and so are values for column types not named in the Select below.
                For i As Integer = 0 To item.Ps.Count - 1
                    Dim stField As String = CType(res.ResponseHeader.ResponseData.LoadCollection.PropertyList, Xml.XmlNode())(i).Name
                    Dim stValue As String = CType(item.Ps(i), String)

                    If dt.Columns.Contains(stField) Then
                        Select Case dt.Columns(stField).DataType.Name
                            Case "Boolean"
                                ' Numeric text maps to True only when its integer value is 1, so
                                ' "0" and "2" both give False. Other text is True only when it
                                ' equals "true" in any case.
                                If IsNumeric(stValue) Then
                                    dr(stField) = CInt(stValue) = 1
                                Else
                                    dr(stField) = (stValue.ToLower = "true")
                                End If
                            Case "Decimal"
                                ' Non-numeric text, including empty, leaves Decimal and Int32
                                ' cells unassigned. CInt rounds halves to even, so "2.5" is stored
                                ' as 2.
                                If IsNumeric(stValue) Then dr(stField) = CDec(stValue)
                            Case "Int32", "Integer"
                                If IsNumeric(stValue) Then dr(stField) = CInt(stValue)
                            Case "DateTime"
                                Try
                                    ' Only the exact pattern "yyyyMMdd HH:mm:ss.fff" in the
                                    ' invariant culture is accepted. Any other text, or Nothing,
                                    ' throws inside and is caught, so the cell stays unassigned.
                                    Dim dt1 As DateTime = CDate(DateTime.ParseExact(stValue, "yyyyMMdd HH:mm:ss.fff", System.Globalization.CultureInfo.InvariantCulture))
                                    dr(stField) = dt1
                                Catch

                                End Try
                            Case "String"
                                dr(stField) = stValue
                        End Select
                    End If
                Next

                dt.Rows.Add(dr)
            Next

            ' Marking every added row Unchanged makes later edits show up as modifications against
            ' the loaded values rather than as new rows.
            dt.AcceptChanges()

            Return dt

        Catch ex As Exception
            Throw ex
        End Try

    End Function

    ''' <summary>
    ''' Runs on each timer tick to keep the session alive. The outer SessionID stays empty and the
    ''' session is sent inside RequestData instead. Every exception, including the missing-URL and
    ''' missing-session checks, is swallowed, so the timer thread never sees an error and the next
    ''' tick simply tries again.
    ''' </summary>
    Private Sub Heartbeat_Pulse(ByVal sender As Object, ByVal e As Timers.ElapsedEventArgs)

        Try

            If String.IsNullOrEmpty(_url) Then Throw New Exception("Invalid runtime URL.")
            If String.IsNullOrEmpty(_sessionID) Then Throw New Exception("You must login first.")

            Dim req As New HeartbeatPulseRequest With {
                .ProtocolVersion = _protocolVersion,
                .SessionID = "",
                .RequestHeader = New HeartbeatPulseRequestHeader With {
                    .Type = "HeartbeatPulse",
                    .RequestData = New HeartbeatPulseRequestData With {
                        .SessionID = _sessionID
                    }
                }
            }

            Dim res As HeartbeatPulseResponse = GetWebResponse(Of HeartbeatPulseRequest, HeartbeatPulseResponse)(_url, req)

            If res Is Nothing Then Throw New Exception("Could not process request.")

            If res.ResponseHeader.ErrorInfo IsNot Nothing AndAlso Not String.IsNullOrEmpty(res.ResponseHeader.ErrorInfo.Message) Then
                Throw New Exception(res.ResponseHeader.ErrorInfo.Message)
            End If

        Catch

        End Try

    End Sub

    ''' <summary>
    ''' Logs out. The timer is stopped and its handler removed first, so no pulse fires against a
    ''' session that is being torn down. Exec then runs ClearSessionSp with the session ID and user
    ''' name, and the fields are cleared so the login checks elsewhere fail until OpenSession runs
    ''' again.
    ''' </summary>
    Private Sub CloseSession()

        Try

            If _heartbeat IsNot Nothing Then
                _heartbeat.Enabled = False
                RemoveHandler _heartbeat.Elapsed, AddressOf Heartbeat_Pulse
                _heartbeat = Nothing
            End If

            ' `And` evaluates both comparisons. Both fields must be non-empty for the server call
            ' to be made.
            If _sessionID <> "" And _url <> "" Then
                ' The third element starts empty and is read back after Exec.
                Dim parameters() As String = {_sessionID, _username, ""}
                Exec("ConnectionInformations", "ClearSessionSp", parameters) 'execute non-query stored procedure to clean up license seat, etc
                If parameters(2).Trim <> "" Then 'an error occured during MG Exec
                End If
            End If

            _cookiejar = Nothing
            _sessionID = ""
            _url = ""

        Catch

        End Try

    End Sub

    ''' <summary>
    ''' Sends a Reserved DiscardMetadataCache command for one configuration and asks the server to
    ''' reload configurations and license information. The runtime URL is resolved afresh from
    ''' _host, so no open session is needed. The request carries no SessionID.
    ''' </summary>
    Private Sub DiscardIdoCacheInternal(ByVal config As String)

        Try

            If String.IsNullOrEmpty(_host) Then Throw New Exception("Host is blank.")
            If String.IsNullOrEmpty(config) Then Throw New Exception("Config is blank.")

            Dim URL As String = GetRuntimeUrlInternal(_https, _host, _configgroup)

            Dim req As New DiscardIdoCacheRequest With {
                .ProtocolVersion = _protocolVersion,
                .RequestHeader = New DiscardIdoCacheRequestHeader With {
                    .Command = "DiscardMetadataCache",
                    .Configuration = config,
                    .ConfigGroup = _configgroup,
                    .ReloadConfigs = "1",
                    .ReloadLicenseInfo = "1",
                    .Type = "Reserved"
                }
            }

            Dim res As DiscardIdoCacheResponse = GetWebResponse(Of DiscardIdoCacheRequest, DiscardIdoCacheResponse)(URL, req)

            If res Is Nothing Then Throw New Exception("Could not process request.")

            If res.ResponseHeader.ErrorInfo IsNot Nothing AndAlso Not String.IsNullOrEmpty(res.ResponseHeader.ErrorInfo.Message) Then
                Throw New Exception(res.ResponseHeader.ErrorInfo.Message)
            End If

        Catch ex As Exception
            Throw ex
        End Try

    End Sub

    ''' <summary>
    ''' Accepts a server certificate only when the TLS stack reported no policy errors, so a name
    ''' mismatch or an untrusted chain makes the request fail.
    ''' </summary>
    Private Function CertificateValidationCallback(sender As Object, certificate As X509Certificate, chain As X509Chain, sslPolicyErrors As SslPolicyErrors) As Boolean
        Return sslPolicyErrors = SslPolicyErrors.None
    End Function

    ''' <summary>
    ''' Maps a data-type name from property metadata onto IDODataType. For example, "Long Integer"
    ''' gives Integer and an empty name gives Object, while any unlisted name such as "Time" falls
    ''' through to String.
    ''' </summary>
    Private Shadows Function GetMongooseDataTypeInternal(ByVal mongooseType As String) As IDOClient.IDODataType
        Select Case mongooseType
            Case "Date"
                Return IDODataType.Date
            Case "Decimal", "Float"
                Return IDODataType.Decimal
            Case "GUID"
                Return IDODataType.Guid
            Case "Byte", "Long Integer", "Short Integer"
                Return IDODataType.Integer
            Case "", "Binary", "Object"
                Return IDODataType.[Object]
            Case "NumSortedString", "String"
                Return IDODataType.[String]
            Case Else
                'defaulting to string because all values can be represented as such - MG always returns property values as strings
                Return IDODataType.[String]
        End Select
    End Function

    ''' <summary>
    ''' Lowest level of the three GetWebResponse overloads. It POSTs the payload as text/xml UTF-8
    ''' and returns the reply text once it has been checked to parse as XML. The other two overloads
    ''' add serialization on top of this one.
    ''' </summary>
    Private Function GetWebResponse(ByVal url As String, ByVal requestPayload As String) As String
        Dim log As String = ""

        Try
            ' The heartbeat is paused for the length of each request, so a pulse does not start
            ' while this call is in progress. It is re-enabled on both the success and the failure
            ' paths.
            If _heartbeat IsNot Nothing AndAlso _heartbeat.Enabled Then
                _heartbeat.Enabled = False
            End If

            If url.StartsWith("https") Then
                ' ServicePointManager settings apply to the whole process. Once any https URL has
                ' been used, they stay in force for every later request, including plain http
                ' ones.
                ServicePointManager.SecurityProtocol = SecurityProtocolType.Tls Or SecurityProtocolType.Tls11 Or SecurityProtocolType.Tls12
                ServicePointManager.ServerCertificateValidationCallback = New Net.Security.RemoteCertificateValidationCallback(AddressOf CertificateValidationCallback)
            End If

            log &= "POST " & url & " HTTP/1.1" & vbCrLf
            Dim request As HttpWebRequest = DirectCast(HttpWebRequest.Create(url), HttpWebRequest)

            ' Sharing one CookieContainer across requests carries the server's session cookies
            ' from the login to every later call.
            request.CookieContainer = _cookiejar
            request.ContentType = "text/xml"
            request.Method = "POST"
            ' Integer.MaxValue milliseconds is about 24.8 days, so in practice these requests do
            ' not time out on the client side.
            request.Timeout = Integer.MaxValue
            request.ReadWriteTimeout = Integer.MaxValue
            request.ContinueTimeout = Integer.MaxValue

            For Each header As String In request.Headers.Keys
                log &= header & ": " & request.Headers(header) & vbCrLf
            Next

            Dim cookies As List(Of String) = (From c As Cookie In _cookiejar.GetCookies(New Uri(url)) Select c.Name & "=" & c.Value).ToList
            If cookies IsNot Nothing AndAlso cookies.Count > 0 Then
                log &= "Cookie: " & String.Join("; ", cookies.ToArray) & vbCrLf
            End If

            Dim bytes As Byte() = Encoding.UTF8.GetBytes(requestPayload)
            Using requestStream As Stream = request.GetRequestStream()
                requestStream.Write(bytes, 0, bytes.Length)
            End Using

            log &= requestPayload & vbCrLf
            log &= vbCrLf

            Dim responseText = ""
            Using response As HttpWebResponse = DirectCast(request.GetResponse(), HttpWebResponse)
                For Each header As String In response.Headers.Keys
                    log &= header & ": " & response.Headers(header) & vbCrLf
                Next

                Using reader As StreamReader = New StreamReader(response.GetResponseStream())
                    responseText = reader.ReadToEnd()
                End Using
            End Using

            Try
                ' Strips character references written as "&#x" followed only by decimal digits and
                ' a semicolon, e.g. "&#x08;". A reference containing hex letters, such as
                ' "&#x1F;", is left as is. The stripped text is what gets parsed and returned.
                responseText = System.Text.RegularExpressions.Regex.Replace(responseText, "&#x\d*;", "")
                ' The parse here only validates and feeds the local log string. A failure is
                ' rethrown with the raw reply appended, so the caller sees what the server
                ' actually sent.
                Dim doc As XDocument = XDocument.Parse(responseText)
                log &= doc.ToString & vbCrLf
                log &= vbCrLf
            Catch ex As Exception
                Throw New Exception("Cannot deserialize IDOResponse: " & ex.Message & vbCrLf & responseText)
            End Try

            If _heartbeat IsNot Nothing Then
                _heartbeat.Enabled = True
            End If

            Return responseText
        Catch ex As Exception
            log &= ex.Message & vbCrLf
            log &= vbCrLf
            If _heartbeat IsNot Nothing Then
                _heartbeat.Enabled = True
            End If
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Posts an XML document and deserializes the reply's root element into T with XmlSerializer.
    ''' This makes T's XmlRoot name and namespace have to match the element the server returns.
    ''' </summary>
    Private Function GetWebResponse(Of T)(ByVal url As String, ByVal requestPayload As XDocument) As T

        Try

            Dim responseText As String = GetWebResponse(url, requestPayload.ToString)

            Dim response As T = Nothing

            Dim doc As XDocument
            Dim serializer As XmlSerializer
            doc = XDocument.Parse(responseText)
            serializer = New XmlSerializer(GetType(T))
            Using reader As XmlReader = doc.Root.CreateReader()
                response = CType(serializer.Deserialize(reader), T)
            End Using

            Return response

        Catch ex As Exception
            Throw ex
        End Try

    End Function

    ''' <summary>
    ''' Serializes the request object into an in-memory XDocument through its XmlWriter, then hands
    ''' off to the XDocument overload. The writer must be closed by the Using block before the
    ''' document is complete.
    ''' </summary>
    Private Function GetWebResponse(Of RequestType, ResponseType)(ByVal url As String, ByVal requestObject As RequestType) As ResponseType

        Try
            Dim doc As New XDocument
            Dim serializer As New XmlSerializer(GetType(RequestType))
            Using writer As XmlWriter = doc.CreateWriter()
                serializer.Serialize(writer, requestObject)
            End Using

            Return GetWebResponse(Of ResponseType)(url, doc)
        Catch ex As Exception
            Throw ex
        End Try

    End Function

End Class

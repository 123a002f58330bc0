' Resolves a remote request-service address through a configuration server, then exchanges XML
' requests with that service to open and close sessions, discard cached metadata and load rows
' into a DataSet. The constructor runs GetRuntimeURL, which fills _authority, _group, _version and
' _dmzId; every later request reuses these fields and _runtimeUrl, so that resolution has to
' happen before any other call. CreateSessionToken and LoadDataSet each open a session with
' OpenSession, do their work and close it again with CloseSession in a Finally block. LoadDataSet
' reads pages of rows through LoadInternal, which builds each LoadCollection request as text and
' fills a table whose columns and types come from GetPropertyInfo.
Imports System.Collections.Specialized
Imports System.Globalization
Imports System.Net
Imports System.Web
Imports System.Xml
Imports IDOQuery.IDOClient.Models

Partial Public Class IDOClient
    Inherits WebServiceClientBase

    ''' <summary>
    ''' Raised once for each page that LoadDataSet reads, carrying the table's row count before and
    ''' after that page.
    ''' </summary>
    Public Event LoadDataSetProgressChanged As LoadDataSetProgressChangedEventHandler

    ''' <summary>
    ''' Set only by the constructor to the request-service address that GetRuntimeURL builds; every
    ''' session, load and cache request is posted to it.
    ''' </summary>
    Private ReadOnly _runtimeUrl As String = ""
    ''' <summary>
    ''' _version is the protocol version returned by the configuration server, _authority the
    ''' scheme, host and port of the given address, _group its configgroup query value, and _dmzId
    ''' the id query value found in the configuration's AppURL.
    ''' </summary>
    Private _version As String = "", _authority As String = "", _group As String = "", _dmzId As String = ""

    Public Property LogActivity As Boolean
        Get
            Return _logActivity
        End Get
        Set(value As Boolean)
            _logActivity = value
        End Set
    End Property

    Public Sub New(binding As System.ServiceModel.Channels.Binding, remoteAddress As System.ServiceModel.EndpointAddress)
        MyBase.New(binding, remoteAddress)

        Try
            '' ====================================================
            ' monkey with timeout tick
            ' ====================================================
            _maxTimeout = TimeSpan.FromSeconds(120)

            ' The timeout starts at 120 seconds and is raised to the largest of the binding's
            ' send, open and receive timeouts; for example, a five-minute SendTimeout with
            ' one-minute open and receive timeouts gives five minutes.
            If binding.SendTimeout > _maxTimeout Then _maxTimeout = binding.SendTimeout
            If binding.OpenTimeout > _maxTimeout Then _maxTimeout = binding.OpenTimeout
            If binding.ReceiveTimeout > _maxTimeout Then _maxTimeout = binding.ReceiveTimeout

            '' ====================================================
            ' fetch the url of the runtime
            ' ====================================================
            _runtimeUrl = GetRuntimeURL(remoteAddress.Uri.AbsoluteUri)
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    ''' <summary>
    ''' Builds the configuration-server address from any absolute address and, as a side effect,
    ''' records _authority and _group for later requests; an address whose query holds
    ''' configgroup=Main yields the authority followed by
    ''' /idorequestservice/configserver.aspx?configgroup=Main, and without that key the query is
    ''' dropped.
    ''' </summary>
    Public Function GetConfigurationURL(remoteAddress As String) As String

        If remoteAddress Is Nothing OrElse remoteAddress.Trim() = "" Then Throw New Exception("Invalid RemoteAddress.")

        Dim uri As Uri = Nothing
        Try
            ' The Uri constructor throws on a relative or malformed address; that error is
            ' replaced with the same message used for a blank address.
            uri = New Uri(remoteAddress)
        Catch
            Throw New Exception("Invalid RemoteAddress.")
        End Try

        _authority = uri.GetLeftPart(UriPartial.Authority)
        ' Cleared first so a group from an earlier call cannot carry over to an address that has
        ' none.
        _group = "" '' let GetRuntimeURL set group

        Dim parsedQuery As NameValueCollection = HttpUtility.ParseQueryString(uri.Query)
        For Each k As String In parsedQuery.AllKeys
            ' The key is matched case-insensitively, and a blank value leaves the group empty.
            If k.ToLower() = "configgroup" AndAlso parsedQuery(k).Trim() <> "" Then _group = parsedQuery(k)
        Next

        Return _authority & "/idorequestservice/configserver.aspx" & (If(_group <> "", "?configgroup=" & _group, ""))
    End Function

    ''' <summary>
    ''' Asks the configuration server for its configurations using protocol version 5.00 and reads
    ''' the first configuration's AppURL. Only the id query value is taken from that AppURL; the
    ''' host of the returned address always comes from the address that was passed in.
    ''' </summary>
    Public Function GetRuntimeURL(remoteAddress As String) As String

        Try
            Dim configUrl As String = GetConfigurationURL(remoteAddress)

            Dim r As New GetConfigurationsRequest With {
                .ProtocolVersion = "5.00",
                .SessionID = "",
                .RequestHeader = New GetConfigurationsRequestHeader With {
                    .ConfigGroup = _group,
                    .Type = "GetConfigurations"
                }
            }

            Dim response As GetConfigurationsResponse = GetWebResponse(Of GetConfigurationsRequest, GetConfigurationsResponse)(configUrl, r)

            If response Is Nothing Then Throw New Exception("Could not process request.")
            ' A non-blank error message from the server is raised as it stands; an empty
            ' configuration list is treated as a failure of its own.
            If response.ResponseHeader.ErrorInfo IsNot Nothing AndAlso response.ResponseHeader.ErrorInfo.Message IsNot Nothing AndAlso response.ResponseHeader.ErrorInfo.Message.Trim() <> "" Then Throw New Exception(response.ResponseHeader.ErrorInfo.Message)
            If response.ResponseHeader.ResponseData.Configs Is Nothing OrElse response.ResponseHeader.ResponseData.Configs.Count = 0 Then Throw New Exception("No configuration settings found!")

            Dim runtimeUrlIn As String = response.ResponseHeader.ResponseData.Configs(0).AppURL

            ' From here on, every request sends the version that the server reported, not the 5.00
            ' used to ask for it.
            _version = response.ProtocolVersion
            If runtimeUrlIn Is Nothing OrElse runtimeUrlIn.Trim() = "" Then Throw New Exception("No runtime URL provided in the configuration settings!")

            _dmzId = ""
            ' Throws if AppURL is not an absolute address.
            Dim parsedUri As Uri = New Uri(runtimeUrlIn)

            If parsedUri.Query.Trim <> "" Then
                Dim parsedQuery As NameValueCollection = HttpUtility.ParseQueryString(parsedUri.Query)
                For Each k As String In parsedQuery.AllKeys
                    If k.ToLower() = "id" AndAlso parsedQuery(k).Trim() <> "" Then _dmzId = parsedQuery(k)
                Next
            End If

            Dim runtimeUrlOut As String = _authority & "/idorequestservice/requestservice.aspx"
            Dim args As New List(Of String)

            If _group.Trim() <> "" Then args.Add("configgroup=" & _group)
            If _dmzId.Trim() <> "" Then args.Add("id=" & _dmzId)
            ' With group Main and id 7 the result ends in
            ' requestservice.aspx?configgroup=Main&id=7; with neither of them it has no query at
            ' all. The values are appended without URL encoding.
            If (args.Count > 0) Then runtimeUrlOut &= "?" & String.Join("&", args.ToArray())

            Return runtimeUrlOut
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Derives the configuration address again from _runtimeUrl, which works because that address
    ''' keeps the original authority and configgroup; this call also sets _group again from it.
    ''' Names are returned in the order the server lists them.
    ''' </summary>
    Public Overrides Function GetConfigurationNames() As String()

        ' ====================================================
        ' fetch the list of available configurations
        ' ====================================================
        Try
            Dim configUrl As String = GetConfigurationURL(_runtimeUrl)

            Dim r As New GetConfigurationsRequest With {
                .ProtocolVersion = _version,
                .SessionID = "",
                .RequestHeader = New GetConfigurationsRequestHeader With {
                    .ConfigGroup = _group,
                    .Type = "GetConfigurations"
                }
            }

            Dim response As GetConfigurationsResponse = GetWebResponse(Of GetConfigurationsRequest, GetConfigurationsResponse)(configUrl, r)

            If response Is Nothing Then Throw New Exception("Could not process request.")
            If response.ResponseHeader.ErrorInfo IsNot Nothing AndAlso
               response.ResponseHeader.ErrorInfo.Message IsNot Nothing AndAlso
               response.ResponseHeader.ErrorInfo.Message.Trim() <> "" Then Throw New Exception(response.ResponseHeader.ErrorInfo.Message)

            Dim configNames As New List(Of String)
            For Each cfg As GetConfigurationsResponseConfig In response.ResponseHeader.ResponseData.Configs
                configNames.Add(cfg.Name)
            Next

            Return configNames.ToArray()
        Catch ex As Exception
            Throw ex
        End Try

    End Function

    ''' <summary>
    ''' Opens a real session only to check that the user, password and configuration are accepted,
    ''' then stores and returns the token's string form. The session is closed straight away in
    ''' Finally, so the token carries credentials, not a session, and each later call opens its own
    ''' session from it. The password is not checked for blanks.
    ''' </summary>
    Public Overrides Function CreateSessionToken(strUserId As String, strPswd As String, strConfig As String) As String

        Dim sessionId = ""

        Try
            If _runtimeUrl Is Nothing OrElse _runtimeUrl.Trim() = "" Then Throw New Exception("Invalid RemoteAddress.")
            If strUserId Is Nothing OrElse strUserId.Trim() = "" Then Throw New Exception("Invalid UserName.")
            If strConfig Is Nothing OrElse strConfig.Trim() = "" Then Throw New Exception("Invalid Configuration.")

            Dim sessionToken = New SessionToken(strUserId, strPswd, strConfig)

            ' auth and get session id
            sessionId = OpenSession(sessionToken)

            ' now return the token
            _sessionToken = sessionToken.ToString()
            Return _sessionToken

        Catch ex As Exception
            Throw ex

        Finally
            ' sessionId is still blank if OpenSession threw, and CloseSession does nothing with a
            ' blank id.
            CloseSession(sessionId)
        End Try
    End Function


    ''' <summary>
    ''' A blank config name discards the cache of every configuration the server lists; otherwise
    ''' only the named one. Each request sends the DiscardMetadataCache command with configuration
    ''' and license reload flags and no session ID. The first error response throws and stops the
    ''' loop, so True is returned only after every request has succeeded.
    ''' </summary>
    Public Function DiscardIdoCache(config As String) As Boolean
        Try
            Dim configs As New List(Of String)()
            If config Is Nothing OrElse config.Trim() = "" Then
                configs = GetConfigurationNames().ToList()
            Else
                configs.Add(config)
            End If

            If configs IsNot Nothing AndAlso configs.Count > 0 Then
                For Each cfg As String In configs
                    ' Blank names in the server's list are skipped rather than sent.
                    If cfg.Trim() <> "" Then

                        Dim r As New DiscardIdoCacheRequest With {
                            .ProtocolVersion = _version,
                            .RequestHeader = New DiscardIdoCacheRequestHeader With {
                                .Command = "DiscardMetadataCache",
                                .Configuration = cfg,
                                .ConfigGroup = _group,
                                .ReloadConfigs = "1",
                                .ReloadLicenseInfo = "1",
                                .Type = "Reserved"
                            }
                        }

                        Dim response As DiscardIdoCacheResponse = GetWebResponse(Of DiscardIdoCacheRequest, DiscardIdoCacheResponse)(_runtimeUrl, r)

                        If response Is Nothing Then Throw New Exception("Could not process request.")
                        If response.ResponseHeader.ErrorInfo IsNot Nothing AndAlso
                           response.ResponseHeader.ErrorInfo.Message IsNot Nothing AndAlso
                           response.ResponseHeader.ErrorInfo.Message.Trim() <> "" Then Throw New Exception(response.ResponseHeader.ErrorInfo.Message)

                    End If
                Next
            End If
        Catch ex As Exception
            Throw ex
        End Try

        Return True
    End Function

    ''' <summary>
    ''' Parses a token string produced by CreateSessionToken back into its parts before opening the
    ''' session.
    ''' </summary>
    Private Function OpenSession(token As String) As String
        Try
            Dim sessionToken = New SessionToken(token)
            Return OpenSession(sessionToken)
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Sends the user, configuration and password from the token with Encrypted set to N, language
    ''' en-US, and permission to close the user's existing sessions. The login counts as successful
    ''' only when LoginResult is exactly Success; the session ID from the response is what later
    ''' requests and CloseSession use.
    ''' </summary>
    Private Function OpenSession(session As SessionToken) As String

        Try
            If _runtimeUrl Is Nothing OrElse _runtimeUrl.Trim() = "" Then Throw New Exception("Invalid RemoteAddress.")
            If session Is Nothing Then Throw New Exception("Invalid Session Token.")

            Dim r As New OpenSessionRequest With {
                .ProtocolVersion = _version,
                .SessionID = "",
                .RequestHeader = New OpenSessionRequestHeader With {
                    .Type = "OpenSession",
                    .RequestData = New OpenSessionRequestData With {
                        .UserID = session.Username,
                        .LanguageID = "en-US",
                        .ConfigName = session.Configuration,
                        .AllowCloseExistingSessions = True,
                        .TrustedClient = True,
                        .Password = New OpenSessionRequestPassword With {
                            .Encrypted = "N",
                            .Text = session.Password
                        }
                    }
                }
            }

            Dim response As OpenSessionResponse = GetWebResponse(Of OpenSessionRequest, OpenSessionResponse)(_runtimeUrl, r)

            If response Is Nothing Then Throw New Exception("Could not process request.")
            If response.ResponseHeader.ErrorInfo IsNot Nothing AndAlso
               response.ResponseHeader.ErrorInfo.Message IsNot Nothing AndAlso
               response.ResponseHeader.ErrorInfo.Message.Trim() <> "" Then Throw New Exception(response.ResponseHeader.ErrorInfo.Message)
            If response.ResponseHeader.ResponseData.LoginResult <> "Success" Then Throw New Exception("Unable to open session: " & response.ResponseHeader.ResponseData.LoginResult)

            Return response.SessionID
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    Private Sub CloseSession(sessionId As String)
        ' Skipped for a blank id, which is the state left when OpenSession failed before
        ' returning.
        If sessionId IsNot Nothing AndAlso sessionId.Trim() <> "" AndAlso _runtimeUrl IsNot Nothing AndAlso _runtimeUrl.Trim() <> "" Then
            Try
                Dim parameters As String() = {sessionId, "", ""}
                ' Ends the session on the server by calling ClearSessionSp through the
                ' ConnectionInformations method with the session id as its first parameter; any
                ' exception is swallowed so that a cleanup failure inside a Finally block cannot
                ' hide the exception that the caller should see.
                CallMethodInternal(sessionId, "ConnectionInformations", "ClearSessionSp", parameters)
                If parameters(2) <> "" Then
                    '' we have a problem
                End If
            Catch
            End Try
            '' ====================================================
            ' To be clean IMO, we clear the cookies 
            ' ====================================================
            _cookies = Nothing
        End If
    End Sub

    ''' <summary>
    ''' Loads the listed properties of one collection into a DataSet, using a fresh session for this
    ''' call alone. A record cap of -1 or lower becomes 200, and a cap from 1 to 1000 is loaded as a
    ''' single page of that size. A cap of 0 or above 1000 reads pages of 1000 until the server
    ''' reports no more rows, so a cap of 2500 still returns every row.
    ''' </summary>
    Public Overrides Function LoadDataSet(strSessionToken As String, strIDOName As String, strPropertyList As String, strFilter As String, strOrderBy As String, strPostQueryMethod As String, iRecordCap As Integer) As DataSet
        Dim sessionId = ""
        Try
            ' ====================================================
            ' let's do some validation
            ' ====================================================
            If _runtimeUrl Is Nothing OrElse _runtimeUrl.Trim() = "" Then Throw New Exception("Invalid RemoteAddress.")
            If strSessionToken Is Nothing OrElse strSessionToken.Trim() = "" Then Throw New Exception("You must call CreateSessionToken first.")
            If strIDOName Is Nothing OrElse strIDOName.Trim() = "" Then Throw New Exception("IDO Name must be provided.")
            If strPropertyList Is Nothing OrElse strPropertyList.Trim() = "" Then Throw New Exception("IDO Property List (idoProperties) must be provided.")
            If strFilter Is Nothing Then strFilter = ""
            If strOrderBy Is Nothing Then strOrderBy = ""
            If strPostQueryMethod Is Nothing Then strPostQueryMethod = ""
            If iRecordCap < -1 Then iRecordCap = -1
            If iRecordCap = -1 Then iRecordCap = 200

            ' ====================================================
            If (strOrderBy = "") Then
                ' When no order is given, a trailing ORDER BY clause is moved out of the filter.
                ' For example, the filter Item = 'A' ORDER BY Item DESC gives the order Item DESC
                ' and keeps Item = 'A' as the filter, including its trailing space. The search
                ' ignores case.
                Dim iIndex = strFilter.ToUpperInvariant().LastIndexOf("ORDER BY")
                If (iIndex >= 0) Then
                    strOrderBy = strFilter.Substring(iIndex + "ORDER BY".Length).Trim()
                    strFilter = strFilter.Substring(0, iIndex)
                End If
            End If
            ' The token string is parsed back into user, password and configuration, and a session
            ' is opened for this load; it is closed in Finally whether or not the load succeeds.
            Dim token As SessionToken = New SessionToken(strSessionToken) ' parse out our token
            sessionId = OpenSession(token)
            Dim dsResult As DataSet = Nothing

            ' split strPropertyList on commas and trim each entry. Remove empty strings.
            Dim propertyArray = strPropertyList.Split(New Char() {","c}, StringSplitOptions.RemoveEmptyEntries)
            For i As Integer = 0 To propertyArray.GetUpperBound(0)
                propertyArray(i) = propertyArray(i).Trim()
            Next

            ' The list is normalized, so " Item , Desc,," becomes "Item,Desc" before it is sent
            ' and matched against the property info.
            strPropertyList = String.Join(",", propertyArray.ToArray())

            If iRecordCap > 0 AndAlso iRecordCap <= 1000 Then
                Dim cursor = ""
                Dim more = False

                dsResult = LoadInternal(sessionId, strIDOName, strPropertyList, strFilter, strOrderBy, strPostQueryMethod, iRecordCap, "FIRST", cursor, more)
                ' A single page reports progress from 0 to the number of rows it returned.
                RaiseEvent LoadDataSetProgressChanged(Me, New LoadDataSetProgressChangedEventArgs(strIDOName, token.Configuration, 0, dsResult.Tables(0).Rows.Count))

            Else
                Dim cursor = ""
                Dim more = False
                dsResult = LoadInternal(sessionId, strIDOName, strPropertyList, strFilter, strOrderBy, strPostQueryMethod, 1000, "FIRST", cursor, more)
                RaiseEvent LoadDataSetProgressChanged(Me, New LoadDataSetProgressChangedEventArgs(strIDOName, token.Configuration, 0, dsResult.Tables(0).Rows.Count))
                ' Each NEXT request passes on the cursor returned by the previous page, and
                ' LoadInternal updates both cursor and more through its ByRef parameters.
                While (more)
                    Dim ds = LoadInternal(sessionId, strIDOName, strPropertyList, strFilter, strOrderBy, strPostQueryMethod, 1000, "NEXT", cursor, more)
                    ' Progress is reported before the merge, as the running total so far and that
                    ' total plus the new page.
                    RaiseEvent LoadDataSetProgressChanged(Me, New LoadDataSetProgressChangedEventArgs(strIDOName, token.Configuration, dsResult.Tables(0).Rows.Count, dsResult.Tables(0).Rows.Count + ds.Tables(0).Rows.Count))
                    ' Each page comes back as its own DataSet with the same table name; because no
                    ' PrimaryKey is set on the table, Merge appends the page's rows rather than
                    ' matching them.
                    dsResult.Merge(ds)
                End While
            End If

            Return dsResult

        Catch ex As Exception
            Throw ex

        Finally
            CloseSession(sessionId)
        End Try

    End Function

    ''' <summary>
    ''' Builds a LoadCollection request as text, posts it and turns the reply into rows of a table
    ''' shaped by GetPropertyInfo. Attribute and element values are HTML-encoded, and
    ''' XmlConvert.VerifyName throws for a property name that is not a valid XML name, such as one
    ''' with a space, before anything is sent. The cursor and more flag are returned through ByRef
    ''' so that the caller can ask for the next page.
    ''' </summary>
    Private Function LoadInternal(sessionId As String, strIDOName As String, strPropertyList As String, strFilter As String, strOrderBy As String, strPostQueryMethod As String, iRecordCap As Integer, strLoadType As String, ByRef strCursor As String, ByRef more As Boolean) As DataSet
        Try

            ' ====================================================
            Dim list As String() = strPropertyList.Split(New Char() {","c}, StringSplitOptions.RemoveEmptyEntries)
            Dim strRequest As String = ""

            strRequest = strRequest & "<?xml version='1.0' encoding='UTF-8'?>"
            strRequest = strRequest & "<IDORequest ProtocolVersion='" & HttpUtility.HtmlEncode(_version) & "' SessionID='" & HttpUtility.HtmlEncode(sessionId) & "'>"
            strRequest = strRequest & "    <RequestHeader Type='LoadCollection'>"
            strRequest = strRequest & "        <InitiatorType/>"
            strRequest = strRequest & "        <InitiatorName/>"
            strRequest = strRequest & "        <SourceName/>"
            strRequest = strRequest & "        <TargetName/>"
            strRequest = strRequest & "        <RequestData>"
            ' LoadCap is fixed at 0; the page size travels in the RecordCap element.
            strRequest = strRequest & "            <LoadCollection Name='" & HttpUtility.HtmlEncode(strIDOName) & "' LoadCap='0'>"
            strRequest = strRequest & "                <PropertyList>"
            For Each prop As String In list
                strRequest = strRequest & "                    <" & XmlConvert.VerifyName(prop) & "/>"
            Next
            strRequest = strRequest & "                </PropertyList>"
            strRequest = strRequest & "                <Cursor>" & HttpUtility.HtmlEncode(strCursor) & "</Cursor>"
            strRequest = strRequest & "                <LoadType>" & HttpUtility.HtmlEncode(strLoadType) & "</LoadType>"
            strRequest = strRequest & "                <RecordCap>" & iRecordCap.ToString() & "</RecordCap>"
            strRequest = strRequest & "                <Filter>" & HttpUtility.HtmlEncode(strFilter) & "</Filter>"
            strRequest = strRequest & "                <OrderBy>" & HttpUtility.HtmlEncode(strOrderBy) & "</OrderBy>"
            If (strPostQueryMethod IsNot Nothing AndAlso strPostQueryMethod.Trim() <> "") Then
                strRequest = strRequest & "                <PostQueryCmd>" & HttpUtility.HtmlEncode(strPostQueryMethod) & "</PostQueryCmd>"
            Else
                strRequest = strRequest & "                <PostQueryCmd/>"
            End If
            strRequest = strRequest & "            </LoadCollection>"
            strRequest = strRequest & "        </RequestData>"
            strRequest = strRequest & "    </RequestHeader>"
            strRequest = strRequest & "</IDORequest>"

            ' ====================================================
            Dim req As XDocument = XDocument.Parse(strRequest)
            Dim response As LoadCollectionResponse = GetWebResponse(Of LoadCollectionResponse)(_runtimeUrl, req)

            If response Is Nothing Then Throw New Exception("Could not process request.")
            If response.ResponseHeader.ErrorInfo IsNot Nothing AndAlso response.ResponseHeader.ErrorInfo.Message IsNot Nothing AndAlso response.ResponseHeader.ErrorInfo.Message.Trim() <> "" Then Throw New Exception(response.ResponseHeader.ErrorInfo.Message)

            strCursor = response.ResponseHeader.ResponseData.LoadCollection.Cursor
            ' Only the exact lowercase text true means there are more rows to read.
            more = (response.ResponseHeader.ResponseData.LoadCollection.MoreItems = "true")

            ' The schema is fetched again for every page, so each page costs one extra request.
            Dim ds As DataSet = GetPropertyInfo(sessionId, strIDOName, strPropertyList)

            For Each item As LoadCollectionResponseLoadCollectionItemsItem In response.ResponseHeader.ResponseData.LoadCollection.ItemList.Items
                Dim row As DataRow = ds.Tables(0).NewRow()

                For i As Integer = 0 To item.Ps.Count - 1
                    ' The i-th value of an item belongs to the i-th name in the property list of
                    ' the response, which may differ from the order in which the properties were
                    ' requested.
                    Dim col = response.ResponseHeader.ResponseData.LoadCollection.PropertyList(i).Name
                    Dim val As String = item.Ps(i)

                    ' Blank values, and values for properties that have no column, leave the cell
                    ' as DBNull.
                    If val IsNot Nothing AndAlso val.Trim() <> "" AndAlso ds.Tables(0).Columns.Contains(col) Then
                        Select Case ds.Tables(0).Columns(col).DataType.Name
                            Case "DateTime"
                                Try
                                    ' The server's date text must be a four-digit year, month and
                                    ' day, a space, then 24-hour time with milliseconds; any other
                                    ' form is swallowed and leaves the cell empty.
                                    Dim p As DateTime = DateTime.ParseExact(val, "yyyyMMdd HH:mm:ss.fff", CultureInfo.InvariantCulture)
                                    row(col) = p
                                Catch ex As Exception
                                End Try


                            Case "Double"
                                If IsNumeric(val) Then
                                    ' The value is converted to Decimal first and then stored in
                                    ' the Double column; non-numeric text leaves the cell empty.
                                    row(col) = CDec(val)
                                End If

                            Case "Int32"
                                If IsNumeric(val) Then
                                    ' The Int32 column receives a Decimal here and converts it on
                                    ' assignment; non-numeric text leaves the cell empty.
                                    row(col) = CDec(val)
                                End If

                            Case Else ' string
                                row(col) = val

                        End Select
                    End If
                Next

                ds.Tables(0).Rows.Add(row)
            Next
            ' Marks the new rows as Unchanged so that the caller sees no pending inserts.
            ds.Tables(0).AcceptChanges()

            Return ds

        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Asks the server for the collection's property metadata and builds an empty DataSet holding
    ''' one table, both named after the collection. Columns follow the order of the requested list
    ''' but take the server's spelling of each name. Requested names that the server does not list
    ''' get no column, and so do repeated names.
    ''' </summary>
    Private Function GetPropertyInfo(sessionId As String, strIDOName As String, strPropertyList As String) As DataSet
        Try

            Dim r As New GetPropertyInfoRequest With {
                .ProtocolVersion = _version,
                .SessionID = sessionId,
                .RequestHeader = New GetPropertyInfoRequestHeader With {
                    .Type = "GetPropertyInfo",
                    .RequestData = New GetPropertyInfoRequestData With {
                        .GetPropertyInfo = New GetPropertyInfoRequestDataPropertyInfo With {
                            .Name = strIDOName
                        }
                    }
                }
            }

            Dim response As GetPropertyInfoResponse = GetWebResponse(Of GetPropertyInfoRequest, GetPropertyInfoResponse)(_runtimeUrl, r)

            Dim ds As New DataSet(strIDOName)
            Dim dt As DataTable = ds.Tables.Add(strIDOName)
            Dim keyList As List(Of String) = New List(Of String)()
            Dim readOnlyList As List(Of String) = New List(Of String)()

            For Each prop As String In strPropertyList.Split(New Char() {","c}, StringSplitOptions.RemoveEmptyEntries)
                For Each ido As GetPropertyInfoResponseProperty In response.ResponseHeader.ResponseData.GetPropertyInfo.IDOProperties.Properties
                    ' Names are compared without regard to case, so item and Item map to the same
                    ' column, and a second request for it is skipped.
                    If (ido.Name.Trim().ToLower = prop.Trim().ToLower And Not dt.Columns.Contains(ido.Name)) Then
                        Dim col As DataColumn = Nothing
                        ' Date maps to DateTime, Decimal and Float to Double, Byte and the integer
                        ' kinds to Integer, and every other type to String, which is the type
                        ' LoadInternal's Select Case checks.
                        Select Case ido.DataType.Value
                            Case "Date"
                                col = dt.Columns.Add(ido.Name, GetType(DateTime))
                            Case "Decimal", "Float"
                                col = dt.Columns.Add(ido.Name, GetType(Double))
                            Case "Byte", "Long Integer", "Short Integer"
                                col = dt.Columns.Add(ido.Name, GetType(Integer))
                            Case Else
                                col = dt.Columns.Add(ido.Name, GetType(String))
                        End Select

                        ' A property counts as a key when its Key value is numeric and greater
                        ' than zero.
                        If IsNumeric(ido.Key) AndAlso CInt(ido.Key) > 0 Then
                            keyList.Add(col.ColumnName)
                        End If

                        ' Recorded as read-only whenever ReadOnlySpecified is set for the property
                        ' in the response.
                        If ido.ReadOnlySpecified Then
                            readOnlyList.Add(col.ColumnName)
                        End If

                        Exit For
                    End If
                Next
            Next

            ' Both lists are always present, empty at first, so that callers can read KEYS and
            ' READONLY without checking; they are replaced only when at least one name was found.
            dt.ExtendedProperties.Add("KEYS", New List(Of String)())
            dt.ExtendedProperties.Add("READONLY", New List(Of String)())

            If keyList.Count > 0 Then
                dt.ExtendedProperties("KEYS") = keyList
            End If
            If readOnlyList.Count > 0 Then
                dt.ExtendedProperties("READONLY") = readOnlyList
            End If

            Return ds

        Catch ex As Exception
            Throw ex
        End Try
    End Function

End Class

' Wraps an IDO request service reached over HTTP. The constructor opens a session from a URL,
' user, password and configuration name, and stores the returned session id. Every later instance
' request depends on that id. Load and its wrappers read collections into DataTables, one capped
' fetch or 1000-row pages. Save sends a named DataSet as one UpdateCollection request, with child
' tables as nested collections, then applies the response back into the DataSet. The shared
' helpers need no session: they ask the config server for configuration names or rebuild a runtime
' URL. Dispose clears the server session and nulls every field, so the instance cannot be used
' after it.
Imports System.Collections.Specialized
Imports System.Web
Imports System.Text.RegularExpressions

Partial Public Class IDOClient
    Implements IDisposable

    Const IDO_REQUEST_TIMEOUT_MINUTES As Integer = 30

    ''' <summary>
    ''' Read by RuntimeUrl and tested in Dispose; the constructor hands its URL argument to
    ''' ValidateRuntimeUrl instead of assigning this field directly.
    ''' </summary>
    Private _runtimeUrl As String = ""
    ''' <summary>
    ''' Sent as the ConfigGroup of DiscardIdoCache; stays empty unless assigned.
    ''' </summary>
    Private _configGroup As String = ""
    ''' <summary>
    ''' Empty until OpenSession succeeds. Save sends it with each request, and Dispose and
    ''' RemoveOldSessions use it to tell this session apart from the user's others.
    ''' </summary>
    Private _sessionId As String = ""
    ''' <summary>
    ''' Stamped on each instance request; the shared functions have no instance and write the same
    ''' "5.00" literally.
    ''' </summary>
    Private _protocolVersion As String = "5.00"
    Private _cookieContainer As Net.CookieContainer = Nothing
    ''' <summary>
    ''' Kept after login because Dispose passes it to ClearSessionSp and RemoveOldSessions filters
    ''' ConnectionInformations by it.
    ''' </summary>
    Private _userName As String = ""
    Private _password As String = ""
    ''' <summary>
    ''' Configuration name sent with OpenSession and again with DiscardIdoCache.
    ''' </summary>
    Private _config As String = ""

#Region " Public Properties "
    Public ReadOnly Property RuntimeUrl As String
        Get
            Return _runtimeUrl
        End Get
    End Property
    ''' <summary>
    ''' Empty until the constructor completes, and Nothing after Dispose.
    ''' </summary>
    Public ReadOnly Property SessionID As String
        Get
            Return _sessionId
        End Get
    End Property
    Public ReadOnly Property Config As String
        Get
            Return _config
        End Get
    End Property
#End Region

#Region " Create Updates from DataSources "

#End Region

#Region " Create DataSources from Results "
#End Region


#Region " Constructors "
    ''' <summary>
    ''' Opens the session at construction, so a returned instance always holds a non-empty session
    ''' id from a "Success" login; any failure throws and no instance is produced.
    ''' </summary>
    Sub New(runtimeUrl As String, username As String, password As String, config As String)
        Dim request As OpenSessionRequest = Nothing
        Dim response As OpenSessionResponse = Nothing

        Try
            ' Blank or whitespace-only values are rejected. The password is not checked, so an
            ' empty or Nothing password is sent as given.
            If runtimeUrl Is Nothing OrElse runtimeUrl.Trim = "" Then
                Throw New Exception("IDO Runtime URL is required")
            End If

            If username Is Nothing OrElse username.Trim = "" Then
                Throw New Exception("UserName is required")
            End If

            If config Is Nothing OrElse config.Trim = "" Then
                Throw New Exception("Config is required")
            End If

            ' Credentials and the cookie container are set before ValidateRuntimeUrl and the
            ' OpenSession call, since both may run on instance state.
            _userName = username
            _password = password
            _config = config
            _cookieContainer = New Net.CookieContainer
            ValidateRuntimeUrl(runtimeUrl)

            request = New OpenSessionRequest()
            request.ProtocolVersion = _protocolVersion
            ' _sessionId is still empty here; the server assigns the id in its response.
            request.SessionID = _sessionId
            request.RequestHeader = New OpenSessionRequestHeader()
            request.RequestHeader.Type = "OpenSession"
            request.RequestHeader.RequestData = New OpenSessionRequestData
            request.RequestHeader.RequestData.UserID = _userName
            request.RequestHeader.RequestData.LanguageID = "en-US"
            request.RequestHeader.RequestData.ConfigName = _config
            request.RequestHeader.RequestData.AllowCloseExistingSessions = True
            request.RequestHeader.RequestData.TrustedClient = True
            request.RequestHeader.RequestData.Password = New OpenSessionRequestPassword()
            request.RequestHeader.RequestData.Password.Encrypted = "N"
            request.RequestHeader.RequestData.Password.Text = _password

            ' The typed overload of GetWebResponse takes the request object and yields the
            ' matching response type; Save uses the XDocument overload instead.
            response = Me.GetWebResponse(Of OpenSessionRequest, OpenSessionResponse)(request)
            If response Is Nothing Then
                Throw New Exception("Unable to open session")
            End If

            ' A server error message wins over the login result. A message that is only whitespace
            ' is ignored and the LoginResult check still runs.
            If response.ResponseHeader.ErrorInfo IsNot Nothing Then
                If response.ResponseHeader.ErrorInfo.Message IsNot Nothing Then
                    If response.ResponseHeader.ErrorInfo.Message.Trim <> "" Then
                        Throw New Exception(response.ResponseHeader.ErrorInfo.Message)
                    End If
                End If
            End If

            ' Exact, case-sensitive match. A result of "Failure" throws "Unable to open session:
            ' Failure".
            If response.ResponseHeader.ResponseData.LoginResult <> "Success" Then
                Throw New Exception("Unable to open session: " & response.ResponseHeader.ResponseData.LoginResult)
            End If

            ' Assigned only after every check passes.
            _sessionId = response.SessionID

        Catch ex As Exception
            Throw ex

        Finally
            request = Nothing
            response = Nothing
        End Try

    End Sub
#End Region

#Region " Destructors "
    ''' <summary>
    ''' The session is cleared on the server only when both session id and runtime URL are
    ''' non-empty. Any exception from that call is swallowed, so Dispose itself does not throw from
    ''' it.
    ''' </summary>
    Public Sub Dispose() Implements System.IDisposable.Dispose
        Try
            ' VB string comparison treats Nothing as "", so a second Dispose, after the Finally
            ' below has nulled these fields, skips the server call.
            If _sessionId <> "" And _runtimeUrl <> "" Then
                ' ClearSessionSp takes three positional arguments: session id, user name and an
                ' empty third value.
                Dim args As New List(Of String) From {_sessionId, _userName, ""}
                CallMethod("ConnectionInformations", "ClearSessionSp", args)
            End If
        Catch
        Finally
            ' Runs whether or not the server call failed, so the client is always left without
            ' credentials or session.
            _runtimeUrl = Nothing
            _configGroup = Nothing
            _sessionId = Nothing
            _protocolVersion = Nothing
            _userName = Nothing
            _password = Nothing
            _config = Nothing
            _cookieContainer = Nothing
        End Try

        GC.SuppressFinalize(Me) ' Takes this object off the Finalization queue and prevents finalization code from running a second time.
    End Sub
#End Region

#Region " Configuration and Runtime Methods "
    ''' <summary>
    ''' Works without a session. It reduces the runtime URL to scheme, host and port, keeps any
    ''' configgroup query value, and asks the config server at that origin for its configurations.
    ''' It returns their names in server order, duplicates included.
    ''' </summary>
    Public Shared Function GetConfigurationNames(runtimeUrl As String) As List(Of String)
        Dim uri As Uri = Nothing, leftPartOfUrl As String = "", configGroup As String = ""
        Dim configRequest As GetConfigurationsRequest = Nothing, configResponse As GetConfigurationsResponse = Nothing
        Dim configNames As List(Of String) = Nothing

        Try
            'Validate runtime request url
            If runtimeUrl Is Nothing OrElse runtimeUrl.Trim = "" Then
                Throw New Exception("Invalid IDO Runtime URL")
            End If

            ' Any parse failure is replaced by the same "Invalid IDO Runtime URL" message as an
            ' empty input.
            Try
                uri = New Uri(runtimeUrl)
            Catch
                Throw New Exception("Invalid IDO Runtime URL")
            End Try

            ' Drops the path and query, so only scheme, host and port remain. For example, a port
            ' of 8443 is kept, while the original page path and every query parameter are lost.
            leftPartOfUrl = uri.GetLeftPart(UriPartial.Authority)

            'Get configuration group, if any
            Dim collection As NameValueCollection = HttpUtility.ParseQueryString(uri.Query)

            ' The key is compared lower-cased, so "ConfigGroup" and "CONFIGGROUP" both match; a
            ' blank value leaves configGroup empty.
            For Each itm As String In collection.AllKeys
                If itm.ToLower = "configgroup" Then
                    If collection(itm).Trim <> "" Then
                        configGroup = collection(itm)
                    End If
                End If
            Next

            ' The config server lives at a fixed path on the same origin; the query is appended
            ' only when a group was found.
            Dim configUrl As String = leftPartOfUrl & "/idorequestservice/configserver.aspx" & _
                            If(configGroup <> "", "?configgroup=" & configGroup, "")

            configRequest = New GetConfigurationsRequest()
            configRequest.ProtocolVersion = "5.00"
            ' There is no session yet, so the session id is sent empty.
            configRequest.SessionID = ""
            configRequest.RequestHeader = New GetConfigurationsRequestHeader()
            configRequest.RequestHeader.ConfigGroup = configGroup
            configRequest.RequestHeader.Type = "GetConfigurations"

            configResponse = GetConfigurations(configUrl, configRequest)
            If configResponse Is Nothing Then
                Throw New Exception("Invalid IDO configuration on server")
            End If

            If configResponse.ResponseHeader.ErrorInfo IsNot Nothing Then
                If configResponse.ResponseHeader.ErrorInfo.Message IsNot Nothing Then
                    If configResponse.ResponseHeader.ErrorInfo.Message.Trim <> "" Then
                        Throw New Exception(configResponse.ResponseHeader.ErrorInfo.Message)
                    End If
                End If
            End If

            ' An empty configuration list is treated the same as a missing one.
            If configResponse.ResponseHeader.ResponseData.Configs Is Nothing OrElse configResponse.ResponseHeader.ResponseData.Configs.Count = 0 Then
                Throw New Exception("Invalid IDO configuration on server")
            End If

            configNames = New List(Of String)
            For Each configItem As GetConfigurationsResponseConfig In configResponse.ResponseHeader.ResponseData.Configs
                configNames.Add(configItem.Name)
            Next

            Return configNames

        Catch ex As Exception
            Throw ex
        Finally
            ' The Return value was already taken before Finally runs, so clearing configNames here
            ' does not empty the caller's list.
            uri = Nothing
            leftPartOfUrl = Nothing
            configGroup = Nothing
            configRequest = Nothing
            configResponse = Nothing
            configNames = Nothing
        End Try
    End Function

    Public Shared Function GetRuntimeUrl(idoHttps As Boolean, idoHost As String, idoConfigGroup As String) As String
        Return "http" & If(idoHttps, "s", "") & "://" & idoHost & _
                        "/idorequestservice/requestservice.aspx" & _
                        If(idoConfigGroup.Trim <> "", "?configgroup=" & idoConfigGroup, "")
    End Function

    ''' <summary>
    ''' Normalises a user-typed URL. It keeps the origin and configgroup as GetConfigurationNames
    ''' does, then asks the config server and reads the id parameter of the first configuration's
    ''' AppURL. It rebuilds the request-service URL from those two values. Every other path segment
    ''' and query parameter of the input is discarded.
    ''' </summary>
    Public Shared Function GetRuntimeUrl(uncorrectedRuntimeUrl As String) As String
        Dim uri As Uri = Nothing, leftPartOfUrl As String = ""
        Dim collection As NameValueCollection = Nothing
        Dim configRequest As GetConfigurationsRequest = Nothing, configResponse As GetConfigurationsResponse = Nothing
        Dim configAppURL As String = ""
        Dim uri2 As Uri = Nothing, idoConfigId As String = ""
        Dim queryParams As List(Of String) = Nothing
        Dim configGroup As String = ""
        Dim runtimeUrl As String = ""
        Try
            'Validate runtime request url
            If uncorrectedRuntimeUrl Is Nothing OrElse uncorrectedRuntimeUrl.Trim = "" Then
                Throw New Exception("Invalid IDO Runtime URL")
            End If

            Try
                uri = New Uri(uncorrectedRuntimeUrl)
            Catch
                Throw New Exception("Invalid IDO Runtime URL")
            End Try

            leftPartOfUrl = uri.GetLeftPart(UriPartial.Authority)

            'Get configuration group, if any
            collection = HttpUtility.ParseQueryString(uri.Query)

            For Each itm As String In collection.AllKeys
                If itm.ToLower = "configgroup" Then
                    If collection(itm).Trim <> "" Then
                        configGroup = collection(itm)
                    End If
                End If
            Next

            Dim configUrl As String = leftPartOfUrl & "/idorequestservice/configserver.aspx" & _
                            If(configGroup <> "", "?configgroup=" & configGroup, "")

            configRequest = New GetConfigurationsRequest()
            configRequest.ProtocolVersion = "5.00"
            configRequest.SessionID = ""
            configRequest.RequestHeader = New GetConfigurationsRequestHeader()
            configRequest.RequestHeader.ConfigGroup = configGroup
            configRequest.RequestHeader.Type = "GetConfigurations"

            configResponse = GetConfigurations(configUrl, configRequest)
            If configResponse Is Nothing Then
                Throw New Exception("Could not validate IDO Runtime URL")
            End If

            If configResponse.ResponseHeader.ErrorInfo IsNot Nothing Then
                If configResponse.ResponseHeader.ErrorInfo.Message IsNot Nothing Then
                    If configResponse.ResponseHeader.ErrorInfo.Message.Trim <> "" Then
                        Throw New Exception(configResponse.ResponseHeader.ErrorInfo.Message)
                    End If
                End If
            End If

            If configResponse.ResponseHeader.ResponseData.Configs Is Nothing OrElse configResponse.ResponseHeader.ResponseData.Configs.Count = 0 Then
                Throw New Exception("Invalid IDO configuration on server")
            End If

            ' Only the first configuration is consulted; the others are ignored.
            configAppURL = configResponse.ResponseHeader.ResponseData.Configs(0).AppURL
            If configAppURL Is Nothing OrElse configAppURL.Trim = "" Then
                Throw New Exception("Invalid IDO configuration on server")
            End If
            ' A malformed AppURL throws UriFormatException here directly, not the wrapped message
            ' used for the input URL.
            uri2 = New Uri(configAppURL)

            'Get ido config id
            If uri2.Query.Trim <> "" Then
                Dim appUrlCollection As NameValueCollection = HttpUtility.ParseQueryString(uri2.Query)

                For Each itm As String In appUrlCollection.AllKeys
                    If itm.ToLower = "id" Then
                        If appUrlCollection(itm).Trim <> "" Then
                            idoConfigId = appUrlCollection(itm)
                        End If
                    End If
                Next
            End If

            'Now using above-extracted config group or config id, construct the runtime url
            runtimeUrl = leftPartOfUrl & "/idorequestservice/requestservice.aspx"

            ' configgroup always precedes id. With group G1 and id X, the query becomes
            ' ?configgroup=G1&id=X; with neither, no "?" is added.
            queryParams = New List(Of String)

            If configGroup.Trim <> "" Then
                queryParams.Add("configgroup=" & configGroup)
            End If
            If idoConfigId.Trim <> "" Then
                queryParams.Add("id=" & idoConfigId)
            End If

            If queryParams.Count > 0 Then
                runtimeUrl = runtimeUrl & "?" & String.Join("&", queryParams.ToArray)
            End If

            Return runtimeUrl

        Catch ex As Exception
            Throw ex
        Finally
            uri = Nothing
            leftPartOfUrl = Nothing
            collection = Nothing
            configRequest = Nothing
            configResponse = Nothing
            configAppURL = Nothing
            uri2 = Nothing
            idoConfigId = Nothing
            queryParams = Nothing
            configGroup = Nothing
            runtimeUrl = Nothing
        End Try

    End Function

    ''' <summary>
    ''' Asks the server to discard cached metadata and reload configs and license info. The response
    ''' is ignored and any exception swallowed, so callers get no sign of success or failure. Unlike
    ''' Save, this request sets no SessionID.
    ''' </summary>
    Public Sub DiscardIdoCache()
        Dim request As DiscardIdoCacheRequest = Nothing

        Try
            request = New DiscardIdoCacheRequest()
            request.ProtocolVersion = _protocolVersion
            request.RequestHeader = New DiscardIdoCacheRequestHeader()
            request.RequestHeader.Command = "DiscardMetadataCache"
            request.RequestHeader.Configuration = _config
            request.RequestHeader.ConfigGroup = _configGroup
            request.RequestHeader.ReloadConfigs = "1"
            request.RequestHeader.ReloadLicenseInfo = "1"
            request.RequestHeader.Type = "Reserved"

            GetWebResponse(Of DiscardIdoCacheRequest, DiscardIdoCacheResponse)(request)

        Catch
        Finally
            request = Nothing
        End Try
    End Sub

    ''' <summary>
    ''' Deletes every ConnectionInformations row for this user except the one matching the current
    ''' session id, then saves. Errors are swallowed.
    ''' </summary>
    Public Sub RemoveOldSessions()
        Dim dt As DataTable = Nothing
        Try
            ' Quotes are doubled so a user name such as ab'c becomes 'ab''c' and stays one string
            ' literal. A record cap of 0 makes Load page through every matching row.
            dt = Load("ConnectionInformations", _
                      "ConnectionID,RecordDate,RowPointer,SessionType,Site,UserName", _
                      "UserName = '" & If(_userName, "").Replace("'", "''") & "'", _
                      "", _
                      0)

            If dt.Rows.Count > 0 Then
                ' Load accepts changes before returning, so these rows are Unchanged. Delete only
                ' marks them Deleted and leaves them in Rows, which lets the For Each continue.
                For Each dr As DataRow In dt.Rows
                    If dr("ConnectionID").ToString <> _sessionId Then
                        dr.Delete()
                    End If
                Next

                ' Called whenever rows were found, even if the only row was the current session
                ' and nothing was marked.
                Save(dt)
            End If
        Catch
        Finally
            dt = Nothing
        End Try
    End Sub

#End Region

#Region " IDO "
    ''' <summary>
    ''' Merges three sources into one row per property. The property list from GetPropertyList gives
    ''' defaults. The first IdoProperties row of the same name, limited to PropertyType 0, 1 or 2,
    ''' overrides them. TableName comes from IdoTables by alias. The result is sorted by
    ''' PropertyName and named after the IDO.
    ''' </summary>
    Public Function GetPropertyInfo(idoName As String) As DataTable
        Dim idoTables As DataTable = Nothing, idoProperties As DataTable = Nothing
        Dim propertyInfos As List(Of PropertyInfo) = Nothing
        Dim returnedTable As DataTable = Nothing, newRow As DataRow = Nothing
        Dim drs() As DataRow = Nothing, drs2() As DataRow = Nothing

        Try
            'Get tables
            idoTables = Load("IdoTables", "TableName,TableAlias", _
                             "CollectionName = '" & If(idoName, "").Replace("'", "''") & "'", _
                             "", 0)

            'Get column properties
            idoProperties = Load("IdoProperties", _
                                 "PropertyName,PropertyType,ColumnTableAlias,EffectiveColumnDataType,EffectiveDataType,EffectiveDataLength,EffectiveIsReadOnly,EffectiveIsRequired", _
                                 "CollectionName = '" & If(idoName, "").Replace("'", "''") & _
                                 "' AND PropertyType IN (0,1,2)", _
                                 "PropertyName", _
                                 0)

            'Get properties available from ido
            propertyInfos = GetPropertyList(idoName)

            'Build return table
            returnedTable = New DataTable
            ' Every column is String; flags are stored as "1" or "", and types and lengths as
            ' text.
            returnedTable.Columns.Add("PropertyName", GetType(String))
            returnedTable.Columns.Add("PropertyType", GetType(String))
            returnedTable.Columns.Add("TableName", GetType(String))
            returnedTable.Columns.Add("TableAlias", GetType(String))
            returnedTable.Columns.Add("EffectiveColumnDataType", GetType(String))
            returnedTable.Columns.Add("EffectiveDataType", GetType(String))
            returnedTable.Columns.Add("EffectiveLength", GetType(String))
            returnedTable.Columns.Add("EffectiveIsReadOnly", GetType(String))
            returnedTable.Columns.Add("EffectiveIsRequired", GetType(String))

            'Now, first step, read all properties from ido metadata into return table
            For Each propInfo As PropertyInfo In propertyInfos
                ' Names starting with an underscore, such as the _ItemId that Load adds, are left
                ' out.
                If Not propInfo.Name.StartsWith("_") Then
                    newRow = returnedTable.NewRow
                    newRow("PropertyName") = propInfo.Name
                    newRow("PropertyType") = ""
                    newRow("TableName") = ""
                    newRow("TableAlias") = propInfo.TableAlias
                    newRow("EffectiveColumnDataType") = propInfo.ColumnDataType
                    newRow("EffectiveDataType") = propInfo.DataType
                    newRow("EffectiveLength") = propInfo.DataLength
                    newRow("EffectiveIsReadOnly") = If(propInfo.IsReadOnly = True, "1", "")
                    newRow("EffectiveIsRequired") = ""

                    ' Only the first matching metadata row is used when several share a name.
                    drs = idoProperties.Select("PropertyName = '" & propInfo.Name & "'")
                    If drs IsNot Nothing AndAlso drs.Length > 0 Then
                        newRow("PropertyType") = drs(0)("PropertyType").ToString
                        ' TableAlias is overwritten from metadata, and the TableName lookup below
                        ' uses this overwritten value.
                        newRow("TableAlias") = drs(0)("ColumnTableAlias").ToString
                        newRow("EffectiveColumnDataType") = drs(0)("EffectiveColumnDataType").ToString
                        newRow("EffectiveDataType") = drs(0)("EffectiveDataType").ToString
                        newRow("EffectiveLength") = drs(0)("EffectiveDataLength").ToString
                        newRow("EffectiveIsReadOnly") = If(drs(0)("EffectiveIsReadOnly").ToString = "1", "1", "")
                        newRow("EffectiveIsRequired") = If(drs(0)("EffectiveIsRequired").ToString = "1", "1", "")
                    End If

                    ' The test reads the alias from the property list, not the overwritten one. A
                    ' property whose list alias is "" gets no TableName even if metadata supplies
                    ' an alias.
                    If propInfo.TableAlias <> "" Then
                        drs2 = idoTables.Select("TableAlias = '" & newRow("TableAlias").ToString & "'")

                        If drs2 IsNot Nothing AndAlso drs2.Length > 0 Then
                            newRow("TableName") = drs2(0)("TableName").ToString
                        End If
                    End If

                    returnedTable.Rows.Add(newRow)
                End If
            Next

            ' An empty result is returned unsorted and without the IDO name as its TableName.
            If returnedTable.Rows.Count > 0 Then
                returnedTable.AcceptChanges()
                ' ToTable copies the current rows in PropertyName order into a new table named
                ' idoName.
                Dim dv As New DataView(returnedTable, "", "PropertyName", DataViewRowState.CurrentRows)
                returnedTable = dv.ToTable(idoName)
            End If

            Return returnedTable

        Catch ex As Exception
            Throw ex

        Finally
            idoTables = Nothing
            idoProperties = Nothing
            propertyInfos = Nothing
            returnedTable = Nothing
            newRow = Nothing
            drs = Nothing
            drs2 = Nothing
        End Try
    End Function

    ''' <summary>
    ''' Reads at most one row and returns the first column as text. It returns "" for no row,
    ''' DBNull, a blank value or any exception. A non-blank value is returned untrimmed.
    ''' </summary>
    Public Function GetScalar(idoName As String, propertyList As String, filter As String, sort As String) As String
        Dim dt As DataTable = Nothing
        Try
            dt = Load(idoName, propertyList, filter, sort, "", Nothing, 1)

            If dt.Rows.Count > 0 Then
                If dt.Rows(0).IsNull(0) = False Then
                    If dt.Rows(0)(0).ToString.Trim <> "" Then
                        Return dt.Rows(0)(0).ToString
                    End If
                End If
            End If
        Catch
        Finally
            dt = Nothing
        End Try

        Return ""
    End Function

    ''' <summary>
    ''' Returns the first row, still attached to its loaded table, or Nothing when there are no rows
    ''' or loading throws.
    ''' </summary>
    Public Function LoadSingle(idoName As String, propertyList As String, filter As String, sort As String) As DataRow
        Dim dt As DataTable = Nothing
        Try
            dt = Load(idoName, propertyList, filter, sort, "", Nothing, 1)

            If dt.Rows.Count > 0 Then
                Return dt.Rows(0)
            End If
        Catch
        Finally
            dt = Nothing
        End Try

        Return Nothing
    End Function

    ''' <summary>
    ''' Plain load with no custom load method or arguments.
    ''' </summary>
    Public Function Load(idoName As String, propertyList As String, filter As String, sort As String, recordCap As Integer) As DataTable
        Return Load(idoName, propertyList, filter, sort, "", Nothing, recordCap)
    End Function

    ''' <summary>
    ''' Validates and normalises the arguments. It may move an ORDER BY clause from the filter into
    ''' sort, and always adds _ItemId. Then it fills a table from GetDataTable, either in one capped
    ''' call or in a FIRST/NEXT paging loop.
    ''' </summary>
    Public Function Load(idoName As String, propertyList As String, filter As String, sort As String, _
                         clmMethodName As String, clmMethodArguments As List(Of String), recordCap As Integer) As DataTable

        Dim properties As List(Of String) = Nothing, invalidCharPattern As String = ""
        Dim invalidProperties As List(Of String) = Nothing, orderByKey As Integer = 0
        Dim returnedTable As DataTable = Nothing, nextCollectionId As String = ""
        Dim fillAgain As Boolean = False

        Try
            If idoName Is Nothing OrElse idoName.Trim = "" Then
                Throw New Exception("IDO name is required")
            End If

            If propertyList Is Nothing OrElse propertyList.Trim = "" Then
                Throw New Exception("IDO property list is required")
            End If

            ' Nothing and whitespace-only filter, sort and method name all become "" so later
            ' string calls are safe.
            If filter Is Nothing OrElse filter.Trim = "" Then
                filter = ""
            End If

            If sort Is Nothing OrElse sort.Trim = "" Then
                sort = ""
            End If

            If clmMethodName Is Nothing OrElse clmMethodName.Trim = "" Then
                clmMethodName = ""
            End If

            ' A negative cap becomes 200. A cap of 0 is kept, which selects the paging branch
            ' below.
            If recordCap < 0 Then recordCap = 200

            properties = propertyList.Split({","c}, StringSplitOptions.RemoveEmptyEntries).Distinct.ToList
            ' Any character outside letters, digits and underscore; a name such as "A.B" or "A B"
            ' matches it and is rejected.
            invalidCharPattern = "[^_0-9A-Za-z]"

            invalidProperties = New List(Of String)

            ' Names are trimmed before the check, so surrounding spaces never count as invalid.
            ' All bad names are collected first: "A.B, C D" throws "These fields are invalid:
            ' A.B,C D".
            For i As Integer = 0 To properties.Count - 1
                properties(i) = properties(i).Trim
                If Regex.IsMatch(properties(i), invalidCharPattern) Then
                    invalidProperties.Add(properties(i))
                End If
            Next

            If invalidProperties.Count > 0 Then
                Throw New Exception("These fields are invalid: " & String.Join(",", invalidProperties.ToArray))
            End If

            ' Used only when no explicit sort was given. The match ignores case and takes the last
            ' occurrence. "Qty > 0 order by Item DESC" yields sort "Item DESC" and filter "Qty > 0
            ' " with its trailing space kept.
            If sort = "" Then
                orderByKey = filter.ToUpperInvariant.LastIndexOf("ORDER BY")
                If orderByKey >= 0 Then
                    sort = filter.Substring(orderByKey + "ORDER BY".Length).Trim
                    filter = filter.Substring(0, orderByKey)
                End If
            End If

            ' _ItemId is always requested, even when the caller did not list it.
            If properties.Contains("_ItemId") = False Then
                properties.Add("_ItemId")
            End If

            returnedTable = GetDataTable(idoName, properties)

            ' A cap from 1 to 1000 makes one fetch of that many rows. A cap of 0 or above 1000
            ' ignores the cap and reads every row in 1000-row pages. So 1500 returns all rows, not
            ' 1500.
            If recordCap > 0 AndAlso recordCap <= 1000 Then
                Fill(returnedTable, idoName, properties, filter, sort, clmMethodName, _
                     clmMethodArguments, recordCap, "FIRST", nextCollectionId, fillAgain)
            Else
                Fill(returnedTable, idoName, properties, filter, sort, clmMethodName, _
                     clmMethodArguments, 1000, "FIRST", nextCollectionId, fillAgain)
                ' The same nextCollectionId and fillAgain variables go to each call, so paging
                ' continues from where the previous Fill left them and ends once fillAgain is left
                ' False.
                While fillAgain = True
                    Fill(returnedTable, idoName, properties, filter, sort, clmMethodName, _
                         clmMethodArguments, 1000, "NEXT", nextCollectionId, fillAgain)
                End While
            End If

            ' Rows come back Unchanged, so later edits and deletes are tracked against the loaded
            ' state.
            returnedTable.AcceptChanges()

            Return returnedTable
        Catch ex As Exception
            Throw ex
        Finally
            properties = Nothing
            invalidCharPattern = Nothing
            invalidProperties = Nothing
            orderByKey = 0
            returnedTable = Nothing
            nextCollectionId = ""
            fillAgain = False
        End Try

    End Function

    ''' <summary>
    ''' The DataSet must be named after the parent IDO collection, contain a table of that name and
    ''' have at least one relation. Each parent row becomes an update item, and each related child
    ''' table becomes a nested collection named after that table. One request is sent, the response
    ''' is applied back, and all changes are accepted.
    ''' </summary>
    Public Sub Save(ByRef updateDataSet As DataSet)
        Dim request As UpdateCollectionRequest = Nothing
        Dim recordCount As Integer = 0
        Dim parentDt As DataTable = Nothing, parentDr As DataRow = Nothing
        Dim recordCount2 As Integer = 0
        Dim updateItem As UpdateCollectionRequestDataItem = Nothing
        Dim nestedUpdateItem As UpdateCollectionRequestDataItem = Nothing
        Dim dcr As DataRelation = Nothing
        Dim dra() As DataRow = Nothing
        Dim nestedUpdate As UpdateCollectionRequestDataUpdateCollection = Nothing
        Dim recordCount3 As Integer = 0
        Dim xmlSerializer As Xml.Serialization.XmlSerializer = Nothing
        Dim xDoc As System.Xml.Linq.XDocument = Nothing
        Dim response As UpdateCollectionResponse = Nothing
        Dim parentItem As UpdateCollectionResponseDataItem = Nothing
        Dim nestedItem As UpdateCollectionResponseDataItem = Nothing

        Try
            If updateDataSet Is Nothing Then Return
            If updateDataSet.Tables.Count = 0 Then Return

            ' Counts rows in every table. A parent with 0 rows and a child with 3 passes this
            ' check but returns at the parent-row check below.
            For Each dt As DataTable In updateDataSet.Tables
                recordCount += dt.Rows.Count
            Next

            If recordCount = 0 Then
                Return
            End If

            If updateDataSet.DataSetName.Trim = "" Then
                Throw New Exception("DataSet must be named with parent IDO collection name")
            End If

            If updateDataSet.Tables.Contains(updateDataSet.DataSetName) = False Then
                Throw New Exception("Parent DataTable (" & updateDataSet.DataSetName & ") not found")
            End If

            ' Relations are required even when no parent row has children.
            If updateDataSet.Relations Is Nothing OrElse updateDataSet.Relations.Count = 0 Then
                Throw New Exception("DataSet contains no DataRelations")
            End If

            parentDt = updateDataSet.Tables(updateDataSet.DataSetName)
            If parentDt.Rows.Count = 0 Then
                Return
            End If

            request = New UpdateCollectionRequest()
            request.ProtocolVersion = _protocolVersion
            request.SessionID = _sessionId
            request.RequestHeader = New UpdateCollectionRequestHeader()
            request.RequestHeader.InitiatorType = ""
            request.RequestHeader.InitiatorName = ""
            request.RequestHeader.SourceName = ""
            request.RequestHeader.TargetName = ""
            request.RequestHeader.Type = "UpdateCollection"
            request.RequestHeader.RequestData = New UpdateCollectionRequestData()
            request.RequestHeader.RequestData.UpdateCollection = New UpdateCollectionRequestDataUpdateCollection()
            request.RequestHeader.RequestData.UpdateCollection.Name = updateDataSet.DataSetName
            request.RequestHeader.RequestData.UpdateCollection.LinkBy = Nothing
            request.RequestHeader.RequestData.UpdateCollection.CollectionID = ""
            request.RequestHeader.RequestData.UpdateCollection.RefreshAfterUpdate = "Y"
            request.RequestHeader.RequestData.UpdateCollection.ItemList = New UpdateCollectionRequestDataItems()
            request.RequestHeader.RequestData.UpdateCollection.ItemList.Items = New List(Of UpdateCollectionRequestDataItem)

            ' Every parent row is passed to CreateUpdateRequestItem by index, in table order,
            ' whatever its row state.
            For recordCount2 = 0 To parentDt.Rows.Count - 1
                'Create parent request item
                updateItem = CreateUpdateRequestItem(parentDt, recordCount2)

                'setup nested collection, if any
                For Each dcr In parentDt.ChildRelations
                    ' Parents without child rows in a relation get no nested collection for it.
                    dra = parentDt.Rows(recordCount2).GetChildRows(dcr)
                    If dra IsNot Nothing AndAlso dra.Length > 0 Then
                        nestedUpdate = New UpdateCollectionRequestDataUpdateCollection
                        ' Both CollectionID and Name are the child table's name, so child tables
                        ' must be named after their IDO collections.
                        nestedUpdate.CollectionID = dra(0).Table.TableName
                        nestedUpdate.LinkBy = New UpdateCollectionRequestDataLinkBy
                        nestedUpdate.LinkBy.PropertyPair = New UpdateCollectionRequestDataPropertyPair
                        ' Only the first column pair of the relation is sent, so a multi-column
                        ' relation links by its first pair alone.
                        nestedUpdate.LinkBy.PropertyPair.Parent = dcr.ParentColumns(0).ColumnName
                        nestedUpdate.LinkBy.PropertyPair.Child = dcr.ChildColumns(0).ColumnName
                        nestedUpdate.Name = dra(0).Table.TableName
                        nestedUpdate.RefreshAfterUpdate = "Y"
                        nestedUpdate.ItemList = New UpdateCollectionRequestDataItems
                        nestedUpdate.ItemList.Items = New List(Of UpdateCollectionRequestDataItem)

                        For recordCount3 = 0 To dra.Length - 1
                            ' CreateUpdateRequestItem takes a table and index, so IndexOf maps
                            ' each child row back to its position in the shared child table.
                            nestedUpdateItem = CreateUpdateRequestItem(dra(0).Table, dra(0).Table.Rows.IndexOf(dra(recordCount3)))
                            nestedUpdate.ItemList.Items.Add(nestedUpdateItem)
                        Next

                        updateItem.NestedUpdate.Add(nestedUpdate)

                    End If
                Next

                request.RequestHeader.RequestData.UpdateCollection.ItemList.Items.Add(updateItem)
            Next

            xmlSerializer = New Xml.Serialization.XmlSerializer(GetType(UpdateCollectionRequest))

            ' Serialize leaves the stream at its end. The Seek back to the start is needed for
            ' XDocument.Load to read the XML just written.
            Using ms As New IO.MemoryStream
                xmlSerializer.Serialize(ms, request)
                ms.Flush()
                ms.Seek(0, IO.SeekOrigin.Begin)
                xDoc = System.Xml.Linq.XDocument.Load(ms)
            End Using

            response = Me.GetWebResponse(Of UpdateCollectionResponse)(xDoc)

            If response Is Nothing Then
                Throw New Exception("Could not process request.")
            End If

            If response.ResponseHeader.ErrorInfo IsNot Nothing Then
                If response.ResponseHeader.ErrorInfo.Message IsNot Nothing Then
                    ' No Trim here, unlike the constructor, so a whitespace-only message also
                    ' throws.
                    If response.ResponseHeader.ErrorInfo.Message <> "" Then
                        Throw New Exception(response.ResponseHeader.ErrorInfo.Message)
                    End If
                End If
            End If

            'first loop through top-level response items, finding nested updates
            For Each parentItem In response.ResponseHeader.ResponseData.UpdateCollection.ItemList.Items
                For Each nestedCollection As UpdateCollectionResponseDataUpdateCollection In parentItem.NestedUpdate
                    For Each nestedItem In nestedCollection.ItemList.Items
                        RetrieveUpdateResponseItem(updateDataSet, nestedCollection.Name, nestedItem)
                    Next
                Next

                RetrieveUpdateResponseItem(updateDataSet, response.ResponseHeader.ResponseData.UpdateCollection.Name, parentItem)
            Next

            ' Reached only after every response item is applied; if any earlier step throws, the
            ' DataSet keeps its pending changes.
            updateDataSet.AcceptChanges()

        Catch ex As Exception
            Throw ex
        Finally
            request = Nothing
            recordCount = 0
            parentDt = Nothing
            recordCount2 = 0
            updateItem = Nothing
            dcr = Nothing
            dra = Nothing
            nestedUpdate = Nothing
            recordCount3 = 0
            nestedUpdateItem = Nothing
            xmlSerializer = Nothing
            xDoc = Nothing
            response = Nothing
            parentItem = Nothing
            nestedItem = Nothing
        End Try
    End Sub
#End Region

End Class

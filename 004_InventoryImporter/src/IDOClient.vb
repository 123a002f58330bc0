' Wraps a remote collection service behind a session that is opened with a host, configuration
' group, user, password and configuration, and then used to read, describe and write named
' collections. Two of the four constructors take the connection details directly and two take them
' from a runtime URL; a constructor given credentials opens the session at once. Reads go through
' Load, which pages results using a bookmark, and GetScalar, GetPropertyList and GetDataTable are
' built on top of it. Save turns the pending changes of a parent/child DataSet into one nested
' update request. Load and Save both reopen the session and retry once when the error text points
' to a lost session.
Imports System.Net
Imports System.IO
Imports System.IO.Compression
Imports System.Xml
Imports System.Xml.Serialization
Imports System.Web

Partial Public Class IDOClient
    Implements IDisposable

    Private _heartbeat As Timers.Timer = Nothing
    ''' <summary>
    ''' Every constructor creates this jar, so it is never Nothing once construction succeeds.
    ''' </summary>
    Private _cookiejar As CookieContainer = Nothing
    Private _disposed As Boolean = False

    ''' <summary>
    ''' These ReadOnly connection settings are assigned only in the constructors; the session retry
    ''' paths in Load and Save reuse them to reopen a session.
    ''' </summary>
    Private ReadOnly _https As Boolean = False
    Private ReadOnly _host As String = ""
    ''' <summary>
    ''' Can be left empty; the constructors that take a runtime URL set it only when the query
    ''' string has a configgroup key.
    ''' </summary>
    Private _configgroup As String = ""
    Private ReadOnly _username As String = ""
    Private ReadOnly _password As String = ""
    Private ReadOnly _config As String = ""

    ''' <summary>
    ''' Every request method rejects an empty value before building a request, so this must be set
    ''' before Load, Save or GetPropertyList is used.
    ''' </summary>
    Private _url As String = ""
    Public ReadOnly Property URL() As String
        Get
            Return _url
        End Get
    End Property

    ''' <summary>
    ''' Sent as SessionID in every request built here; an empty value makes the request methods
    ''' throw "You must login first."
    ''' </summary>
    Private _sessionID As String = ""
    Public ReadOnly Property SessionID() As String
        Get
            Return _sessionID
        End Get
    End Property

    Public ReadOnly Property Config() As String
        Get
            Return _config
        End Get
    End Property

    Public ReadOnly Property Username() As String
        Get
            Return _username
        End Get
    End Property

    Public ReadOnly Property HTTPS() As Boolean
        Get
            Return _https
        End Get
    End Property

    Public ReadOnly Property Host() As String
        Get
            Return _host
        End Get
    End Property
    Public ReadOnly Property ConfigGroup() As String
        Get
            Return _configgroup
        End Get
    End Property

    ''' <summary>
    ''' Sent as ProtocolVersion in both the property-info request and the update request built in
    ''' this class.
    ''' </summary>
    Private _protocolVersion As String = "5.00"

    ''' <summary>
    ''' Checks only the host and opens no session, so the session-bound methods fail until a session
    ''' exists.
    ''' </summary>
    Public Sub New(ByVal https As Boolean, ByVal host As String, ByVal configgroup As String)
        Try
            If String.IsNullOrEmpty(host) Then
                Throw New Exception("Host is required.")
            End If
            _https = https
            _host = host
            _configgroup = configgroup
            _cookiejar = New CookieContainer
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    ''' <summary>
    ''' Username and config must be non-empty, but the password is not checked. The session is
    ''' opened at the end, so a login failure is raised from the constructor itself.
    ''' </summary>
    Public Sub New(https As Boolean, ByVal host As String, ByVal configgroup As String, ByVal username As String, ByVal password As String, ByVal config As String)
        Try
            If String.IsNullOrEmpty(host) Then
                Throw New Exception("Host is required.")
            End If

            If String.IsNullOrEmpty(username) Then
                Throw New Exception("Username is required.")
            End If

            If String.IsNullOrEmpty(config) Then
                Throw New Exception("Config is required.")
            End If

            _https = https
            _host = host
            _configgroup = configgroup
            _username = username
            _password = password
            _config = config
            _cookiejar = New CookieContainer

            OpenSession(_https, _host, _configgroup, _username, _password, _config)

        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    ''' <summary>
    ''' Only the scheme, host and configgroup query value are kept. The port and path of runtimeUrl
    ''' are discarded, and no session is opened.
    ''' </summary>
    Public Sub New(ByVal runtimeUrl As String)
        Try
            If String.IsNullOrEmpty(runtimeUrl) Then
                Throw New Exception("Runtime URL is required.")
            End If

            Dim runtimeUri As New Uri(runtimeUrl)
            ' A URL that is not absolute makes the Uri constructor throw before any field is set.
            Dim qsets As System.Collections.Specialized.NameValueCollection = HttpUtility.ParseQueryString(runtimeUri.Query)

            ' The scheme is compared in lower case, so HTTPS and https both set _https to True.
            _https = runtimeUri.Scheme.ToLower = "https"
            _host = runtimeUri.Host

            'Extract the configgroup from the querystring
            For Each key As String In qsets.AllKeys
                ' Keys are compared in lower case, so a query containing ConfigGroup=ABC sets
                ' _configgroup to ABC.
                If key.ToLower = "configgroup" Then
                    _configgroup = qsets(key)
                End If
            Next

            'Get a cookie jar for session tokens
            _cookiejar = New CookieContainer

        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    ''' <summary>
    ''' Combines the URL parsing of the runtimeUrl constructor with the credential checks of the
    ''' explicit constructor, then opens a session right away.
    ''' </summary>
    Public Sub New(ByVal runtime_url As String, ByVal username As String, ByVal password As String, ByVal config As String)
        Try
            If String.IsNullOrEmpty(runtime_url) Then
                Throw New Exception("Host is required.")
            End If

            If String.IsNullOrEmpty(username) Then
                Throw New Exception("Username is required.")
            End If

            If String.IsNullOrEmpty(config) Then
                Throw New Exception("Config is required.")
            End If

            'Calculate host
            Dim runtimeUri As New Uri(runtime_url)
            Dim qsets As System.Collections.Specialized.NameValueCollection = HttpUtility.ParseQueryString(runtimeUri.Query)

            _https = runtimeUri.Scheme.ToLower = "https"
            _host = runtimeUri.Host

            'Extract the configgroup from the querystring
            For Each key As String In qsets.AllKeys
                If key.ToLower = "configgroup" Then
                    _configgroup = qsets(key)
                End If
            Next


            _username = username
            _password = password
            _config = config
            _cookiejar = New CookieContainer

            OpenSession(_https, _host, _configgroup, _username, _password, _config)

        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    ''' <summary>
    ''' Ends the remote session through CloseSession.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        CloseSession()
    End Sub

    Public Function GetConfigurationNames() As String()
        Return GetConfigurationNamesInternal()
    End Function

    Public Function GetRuntimeURL() As String
        Return GetRuntimeUrlInternal(_https, _host, _configgroup)
    End Function

    ''' <summary>
    ''' Convenience form for callers that do not need the key names; the keys found are thrown away.
    ''' </summary>
    Public Function GetDataTable(ByVal collection As String, ByVal ParamArray properties As String()) As DataTable
        Try
            Dim keys() As String = Nothing
            Return GetDataTable(collection, properties, keys)
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Builds an empty, typed DataTable named after the collection, with one column for each
    ''' requested property that exists in the server's property list. The key property names are
    ''' returned through keys.
    ''' </summary>
    Public Function GetDataTable(ByVal collection As String, ByVal properties As String(), ByRef keys As String()) As DataTable
        Try
            ' A Nothing or empty list is rejected before the property list is fetched from the
            ' server.
            If properties Is Nothing OrElse properties.Length = 0 Then
                Throw New Exception("At least one property name is required.")
            End If

            'Get the collection property list
            Dim plist As List(Of PropertyInfo) = GetPropertyList(collection)
            ' Gathers key property names in request order and is copied into keys at the end.
            Dim pkeys As New List(Of String)
            Dim myCollection As New DataTable(collection)

            'Loop on the requested list and add columns
            For Each propertyName As String In properties
                ' A requested name that is not in plist adds no column and raises no error, so the
                ' table may have fewer columns than requested. Matching is case-sensitive.
                For Each pi As PropertyInfo In plist
                    If pi.Name = propertyName Then
                        Dim datatype As IDODataType = GetMongooseDataTypeInternal(pi.DataType)
                        Dim mycol As DataColumn = Nothing

                        If pi.IsKey Then
                            pkeys.Add(propertyName)
                        End If

                        'Set specific data types and extended properties
                        Select Case datatype
                            ' Date, Decimal and Integer keep their .NET types, while String,
                            ' Object and Guid all become String columns.
                            Case IDODataType.Date
                                mycol = myCollection.Columns.Add(propertyName, GetType(Date))
                            Case IDODataType.Decimal
                                mycol = myCollection.Columns.Add(propertyName, GetType(Decimal))
                            Case IDODataType.Integer
                                mycol = myCollection.Columns.Add(propertyName, GetType(Integer))
                            Case IDODataType.String, IDODataType.Object, IDODataType.Guid
                                mycol = myCollection.Columns.Add(propertyName, GetType(String))
                        End Select

                        ' A String property with DataLength 40 gets MaxLength 40; every other
                        ' column, and a string whose length is unknown (-1), gets -1.
                        If datatype = IDODataType.String AndAlso pi.DataLength > 0 Then
                            mycol.ExtendedProperties.Add("MaxLength", pi.DataLength)
                        Else
                            mycol.ExtendedProperties.Add("MaxLength", -1)
                        End If
                        mycol.ExtendedProperties.Add("ReadOnly", pi.IsReadOnly)
                        mycol.ExtendedProperties.Add("IsKey", pi.IsKey)
                        Exit For
                    End If
                Next
            Next

            ' keys is assigned even when no requested property is a key; in that case it is an
            ' empty array, not Nothing.
            keys = pkeys.ToArray
            Return myCollection

        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Sends a GetPropertyInfo request for one collection and converts each returned property into
    ''' a PropertyInfo, in the order the server lists them.
    ''' </summary>
    Public Function GetPropertyList(ByVal collection As String) As List(Of PropertyInfo)
        Try
            If String.IsNullOrEmpty(_url) Then
                Throw New Exception("Invalid runtime URL.")
            End If

            If String.IsNullOrEmpty(_sessionID) Then
                Throw New Exception("You must login first.")
            End If

            'get properties
            Dim getpropsreq As New GetPropertyInfoRequest()
            With getpropsreq
                .ProtocolVersion = _protocolVersion
                .SessionID = _sessionID
                .RequestHeader = New GetPropertyInfoRequestHeader
                .RequestHeader.Type = "GetPropertyInfo"
                .RequestHeader.RequestData = New GetPropertyInfoRequestData
                .RequestHeader.RequestData.GetPropertyInfo = New GetPropertyInfoRequestDataPropertyInfo
                .RequestHeader.RequestData.GetPropertyInfo.Name = collection
            End With

            'Call runtime to get the property list
            Dim getpropsres As GetPropertyInfoResponse = GetWebResponse(Of GetPropertyInfoRequest, GetPropertyInfoResponse)(_url, getpropsreq)

            'Translate the property list into a usable receptacle
            Dim results As New List(Of PropertyInfo)
            Dim propertiesNode As GetPropertyInfoResponse = getpropsres
            For Each _prop As GetPropertyInfoResponseProperty In propertiesNode.ResponseHeader.ResponseData.GetPropertyInfo.IDOProperties.Properties
                Dim property_info As New PropertyInfo
                ' A non-numeric length becomes -1, which GetDataTable treats as having no maximum
                ' length.
                property_info.DataLength = If(IsNumeric(_prop.DataType.Length), CInt(_prop.DataType.Length), -1)
                property_info.DataType = _prop.DataType.Value
                ' A key value of "1" or higher marks the property as a key; "0", an empty value or
                ' a non-numeric value does not.
                property_info.IsKey = If(IsNumeric([_prop].Key) AndAlso CInt([_prop].Key) > 0, True, False)
                property_info.IsReadOnly = _prop.ReadOnlySpecified
                property_info.Name = _prop.Name
                ' Every entry gets the same alias, taken once from the response and not from each
                ' property.
                property_info.TableAlias = propertiesNode.ResponseHeader.ResponseData.GetPropertyInfo.Alias
                results.Add(property_info)
            Next

            Return results

        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Returns property names of a collection as one comma-separated string, by querying the
    ''' IdoProperties collection through GetScalar and Load instead of a GetPropertyInfo request.
    ''' </summary>
    Public Function GetPropertyList(ByVal collection As String, ByVal includeDerived As Boolean, ByVal includeSecondary As Boolean) As String
        Try
            If String.IsNullOrEmpty(_url) Then
                Throw New Exception("Invalid runtime URL.")
            End If

            If String.IsNullOrEmpty(_sessionID) Then
                Throw New Exception("You must login first.")
            End If

            'Get the object type
            Dim otype As String = GetScalar("IdoProperties", "ColumnTableAlias", "PropertyType = 0 AND KeySequence = 1 AND CollectionName = '" & Replace(collection, "'", "''") & "'", "")
            ' otype is the ColumnTableAlias of the collection's first key property (PropertyType
            ' 0, KeySequence 1). Each quote is doubled before it is placed in a filter, so O'Brien
            ' becomes O''Brien.
            Dim safeType As String = Replace(otype, "'", "''")
            ' The base set is the PropertyType 0 properties bound to that alias. A recordcap of 0
            ' lets Load page through every match.
            Dim ds As DataTable = Load("IdoProperties", "PropertyName", "PropertyType = 0 AND ColumnTableAlias = '" & safeType & "'", "PropertyName", 0)

            If includeDerived Then
                ' Derived properties (PropertyType 1) on the same alias are appended to the base
                ' rows.
                ds.Merge(Load("IdoProperties", "PropertyName", "PropertyType = 1 AND ColumnTableAlias = '" & safeType & "'", "PropertyName", 0))
            End If

            If includeSecondary Then
                ' Secondary properties are PropertyType 0 rows of this collection whose alias
                ' differs from the base alias.
                ds.Merge(Load("IdoProperties", "PropertyName", "PropertyType = 0 AND ColumnTableAlias <> '" & safeType & "' AND CollectionName = '" & Replace(collection, "'", "''") & "'", "PropertyName", 0))
            End If

            Dim names As New List(Of String)
            If ds.Rows.Count > 0 Then
                For Each row As DataRow In ds.Rows
                    names.Add(row("PropertyName").ToString)
                Next
            End If
            ' If no rows match, the result is an empty string, not Nothing.
            Return String.Join(",", names.ToArray())


        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' A Nothing or empty config clears the cache for every configuration name the server reports;
    ''' otherwise only the named one is cleared.
    ''' </summary>
    Public Function DiscardIdoCache(ByVal config As String) As Boolean
        Try
            Dim configs As New List(Of String)
            If String.IsNullOrEmpty(config) Then
                configs = GetConfigurationNames().ToList

            Else
                configs.Add(config)

            End If

            If configs IsNot Nothing AndAlso configs.Count > 0 Then
                For Each c As String In configs
                    DiscardIdoCacheInternal(c)
                Next

            End If

        Catch ex As Exception
            Throw ex
        End Try
        ' Returns True whenever no exception occurs, including when the list of configurations is
        ' empty.
        Return True
    End Function

    Public Function CanUseCollection(ByVal collection As String) As Boolean
        Return CanUseCollectionInternal(collection)
    End Function

    Public Function GetMongooseDataType(ByVal mongooseType As String) As IDODataType
        Return GetMongooseDataTypeInternal(mongooseType)
    End Function

    ''' <summary>
    ''' Shortest form: no custom load method, no arguments and no retry flag.
    ''' </summary>
    Public Function Load(ByVal collection As String, _
        ByVal properties As String, _
        ByVal filter As String, _
        ByVal sort As String, _
        ByVal recordcap As Integer) As DataTable

        Return Load(collection, properties, filter, sort, "", Nothing, recordcap)
    End Function

    ''' <summary>
    ''' Public entry point that always starts with retry False, so a session failure gets exactly
    ''' one reconnect.
    ''' </summary>
    Public Function Load(ByVal collection As String, _
         ByVal properties As String, _
         ByVal filter As String, _
         ByVal sort As String, _
         ByVal clm As String, _
         ByVal args As String(), _
         ByVal recordcap As Integer) As DataTable

        Return Load(collection, properties, filter, sort, clm, args, recordcap, False)

    End Function

    ''' <summary>
    ''' Validates the inputs, normalises the record cap, and then fetches either one page or a chain
    ''' of pages. LoadInternal passes the paging bookmark and the more-records flag back by
    ''' reference.
    ''' </summary>
    Private Function Load(ByVal collection As String, _
                          ByVal properties As String, _
                          ByVal filter As String, _
                          ByVal sort As String, _
                          ByVal clm As String, _
                          ByVal args As String(), _
                          ByVal recordcap As Integer, _
                          ByVal retry As Boolean) As DataTable

        Dim dt As DataTable = Nothing
        Try
            If String.IsNullOrEmpty(_url) Then
                Throw New Exception("Invalid runtime URL.")
            End If

            If String.IsNullOrEmpty(_sessionID) Then
                Throw New Exception("You must login first.")
            End If

            If String.IsNullOrEmpty(collection) Then
                Throw New Exception("IDO Collection Name (idoName) must be provided.")
            End If

            If String.IsNullOrEmpty(properties) Then
                Throw New Exception("IDO Property List (idoProperties) must be provided.")
            End If

            ' Nothing is turned into an empty string so LoadInternal never receives Nothing for
            ' filter, sort or clm.
            If String.IsNullOrEmpty(filter) Then
                filter = ""
            End If

            If String.IsNullOrEmpty(sort) Then
                sort = ""
            End If

            If String.IsNullOrEmpty(clm) Then
                clm = ""
            End If

            ' Any value below -1 is treated as -1, and -1 means the default cap of 200. So a
            ' recordcap of -5 loads at most 200 rows in a single call.
            If recordcap < -1 Then recordcap = -1
            If recordcap = -1 Then recordcap = 200

            ' Empty entries are dropped and names are trimmed, so "Item, Qty ,,Desc" becomes Item,
            ' Qty and Desc.
            Dim pset() As String = properties.Split(New Char() {","c}, StringSplitOptions.RemoveEmptyEntries)
            For n As Integer = 0 To pset.GetUpperBound(0)
                pset(n) = pset(n).Trim
            Next

            ' Caps from 1 to 1000 need a single FIRST request; 0 (no limit) and caps above 1000
            ' use the paging branch.
            If recordcap > 0 AndAlso recordcap <= 1000 Then
                'Max set size of 1000 or less requires one set
                Dim bookmark As String = ""
                Dim morerecords As Boolean = False
                dt = LoadInternal(collection, pset, filter, sort, clm, args, recordcap, "FIRST", bookmark, morerecords)

            Else
                'Unlimited or larger set sizes require paging in sets of 1000
                Dim bookmark As String = ""
                Dim moreRecords As Boolean = False

                ' Pages are fetched up to 1000 at a time. LoadInternal updates bookmark and
                ' moreRecords by reference, so each NEXT call continues from the bookmark the
                ' previous call left.
                dt = LoadInternal(collection, pset, filter, sort, clm, args, 1000, "FIRST", bookmark, moreRecords)
                ' Paging stops when the server reports no more records or the cap is reached. With
                ' recordcap 2500, pages of 1000, 1000 and 500 are fetched.
                While moreRecords AndAlso (recordcap = 0 OrElse dt.Rows.Count < recordcap)
                    ' The last page asks only for the remainder. With recordcap 1200 the first
                    ' page returns 1000 rows, so the second asks for 200.
                    Dim pageSize As Integer = If(recordcap > 0, Math.Min(1000, recordcap - dt.Rows.Count), 1000)
                    Dim moreDt As DataTable = LoadInternal(collection, pset, filter, sort, clm, args, pageSize, "NEXT", bookmark, moreRecords)
                    dt.Merge(moreDt)
                End While
            End If

        Catch ex As Exception
            ' A lost-session error is recognised only by these substrings in the lower-cased
            ' message text. Any other error, or a second failure after a retry, is thrown again.
            If Not retry AndAlso (ex.Message.ToLower.Contains("your session has been deleted") Or _
                                  ex.Message.ToLower.Contains("session id") Or _
                                  ex.Message.ToLower.Contains("session count limit") Or _
                                  ex.Message.ToLower.Contains("no sessions are available")) Then

                'Session killed; retry our current request after resetting our session
                OpenSession(_https, _host, _configgroup, _username, _password, _config)
                ' The session is reopened with the stored credentials, and the recursive call
                ' passes retry True, so a failing retry cannot loop.
                dt = Load(collection, properties, filter, sort, clm, args, recordcap, True)

            Else
                'Not a session error or already retried, so throw the original exception
                Throw ex
            End If

        End Try

        Return dt
    End Function

    ''' <summary>
    ''' Returns the first column of the first row that matches, as a string.
    ''' </summary>
    Public Function GetScalar(ByVal collection As String, ByVal properties As String, ByVal filter As String, ByVal sort As String) As String
        Return GetScalar(collection, properties, filter, sort, "", Nothing)
    End Function

    Public Function GetScalar(ByVal collection As String, _
        ByVal properties As String, _
        ByVal filter As String, _
        ByVal sort As String, _
        ByVal clm As String, _
        ByVal args As String()) As String

        Try
            ' A cap of 1 makes Load send a single FIRST request for one row. properties is trimmed
            ' here, so it must not be Nothing.
            Dim dt As DataTable = Load(collection, properties.Trim, filter, sort, clm, args, 1)
            ' No table, no rows, no columns or a DBNull first value all return an empty string, so
            ' callers cannot tell a missing row from an empty value.
            If dt Is Nothing OrElse dt.Rows.Count = 0 OrElse dt.Columns.Count = 0 OrElse dt.Rows(0).IsNull(0) Then
                Return ""
            Else
                Return dt.Rows(0).Item(0).ToString
            End If

        Catch ex As Exception
            Throw ex
        End Try

    End Function

    ''' <summary>
    ''' Public entry point that starts with retry False, so a session failure is retried once.
    ''' </summary>
    Public Sub Save(ByRef ds As DataSet)
        Save(ds, False)
    End Sub

    ''' <summary>
    ''' Sends every pending change in ds as one nested update request. The parent table must be
    ''' named like the DataSet, and each child table is linked through a DataRelation. The server's
    ''' reply is written back into ds before the changes are accepted.
    ''' </summary>
    Private Sub Save(ByRef ds As DataSet, ByVal retry As Boolean)
        Try
            If String.IsNullOrEmpty(_url) Then
                Throw New Exception("Invalid runtime URL.")
            End If

            If String.IsNullOrEmpty(_sessionID) Then
                Throw New Exception("You must login first.")
            End If

            ' ds must have at least one table and a non-blank name, and a table with that name
            ' acts as the parent collection.
            If ds Is Nothing OrElse ds.Tables.Count = 0 Then
                Throw New Exception("IDO DataSet missing or no data supplied.")
            End If

            If ds.DataSetName.Trim = "" Then
                Throw New Exception("IDO DataSet not named.")
            End If

            If Not ds.Tables.Contains(ds.DataSetName) Then
                Throw New Exception("Parent DataTable (" & ds.DataSetName & ") not found.")
            End If

            ' At least one relation is required, even when only parent rows have changed.
            If ds.Relations Is Nothing OrElse ds.Relations.Count = 0 Then
                Throw New Exception("IDO DataSet contains no DataRelations.")
            End If

            'Get changes
            Dim changes As DataSet = ds.GetChanges
            ' GetChanges returns Nothing when nothing has changed, and the method then returns
            ' without contacting the server.
            If changes Is Nothing Then Exit Sub
            If changes.Tables.Count = 0 Then Exit Sub

            'Get total updates
            Dim updateCount As Integer = 0
            For Each dt As DataTable In changes.Tables
                updateCount += dt.Rows.Count
            Next
            ' Changes are counted across all tables; a count of zero also returns without a
            ' request.
            If updateCount = 0 Then Exit Sub

            'Initialize the update request
            Dim request As UpdateCollectionRequest
            request = New UpdateCollectionRequest
            With request
                .ProtocolVersion = _protocolVersion
                .SessionID = _sessionID
                .RequestHeader = New UpdateCollectionRequestHeader
                With .RequestHeader
                    .InitiatorType = ""
                    .InitiatorName = ""
                    .SourceName = ""
                    .TargetName = ""
                    .Type = "UpdateCollection"
                    .RequestData = New UpdateCollectionRequestData
                    .RequestData.UpdateCollection = New UpdateCollectionRequestDataUpdateCollection()
                    With .RequestData.UpdateCollection
                        .Name = ds.DataSetName
                        .LinkBy = Nothing
                        .CollectionID = ""
                        ' "Y" is sent for RefreshAfterUpdate, and the response items are applied
                        ' back to ds further down.
                        .RefreshAfterUpdate = "Y"
                        .ItemList = New UpdateCollectionRequestDataItems()
                        .ItemList.Items = New List(Of UpdateCollectionRequestDataItem)
                    End With
                End With
            End With

            'Get the parent datatable
            Dim dtp As DataTable = changes.Tables.Item(ds.DataSetName)

            'Store the property lists by table name  to avoid multiple lookups
            Dim propertyLists As New Dictionary(Of String, List(Of PropertyInfo))

            'Process the parent rows for a valid update item
            If dtp.Rows.Count > 0 Then

                'Get the parent columns
                Dim parentColumns As New List(Of String)
                For Each dc As DataColumn In dtp.Columns
                    parentColumns.Add(dc.ColumnName)
                Next

                'Get the parent property list if needed
                If Not propertyLists.ContainsKey(dtp.TableName) Then
                    ' Property lists are cached by table name, so each collection is described
                    ' only once for each Save, however many rows it has.
                    propertyLists.Add(dtp.TableName, GetPropertyList(dtp.TableName))
                End If

                'Add the parent items
                For Each drp As DataRow In dtp.Rows
                    'Create the update command
                    Dim parent As UpdateCollectionRequestDataItem = CreateUpdateRequestItem(propertyLists, dtp.TableName, drp)

                    'Include any child updates
                    For Each rel As DataRelation In dtp.ChildRelations
                        ' Child rows are looked up inside the change set, so only changed children
                        ' of a changed parent are nested under it.
                        Dim drcs() As DataRow = drp.GetChildRows(rel)
                        If Not drcs Is Nothing AndAlso drcs.Length > 0 Then
                            Dim childColumns As New List(Of String)
                            For Each dc As DataColumn In drcs(0).Table.Columns
                                childColumns.Add(dc.ColumnName)
                            Next

                            'Get the child property list if needed
                            If Not propertyLists.ContainsKey(drcs(0).Table.TableName) Then
                                propertyLists.Add(drcs(0).Table.TableName, GetPropertyList(drcs(0).Table.TableName))
                            End If

                            ' Each child relation with rows becomes one nested update, named after
                            ' the child table and linked only by the first parent and child column
                            ' pair of the relation.
                            Dim nupdate As New UpdateCollectionRequestDataUpdateCollection
                            With nupdate
                                .CollectionID = drcs(0).Table.TableName
                                .LinkBy = New UpdateCollectionRequestDataLinkBy
                                .LinkBy.PropertyPair = New UpdateCollectionRequestDataPropertyPair()
                                With .LinkBy.PropertyPair
                                    .Parent = rel.ParentColumns(0).ColumnName
                                    .Child = rel.ChildColumns(0).ColumnName
                                End With
                                .Name = drcs(0).Table.TableName
                                .RefreshAfterUpdate = "Y"
                                .ItemList = New UpdateCollectionRequestDataItems()
                                .ItemList.Items = New List(Of UpdateCollectionRequestDataItem)
                            End With

                            'Add the child items
                            For Each drc As DataRow In drcs
                                ' Every child row is built against the property list of its own
                                ' table, cached by table name just above.
                                Dim child As UpdateCollectionRequestDataItem = CreateUpdateRequestItem(propertyLists, drcs(0).Table.TableName, drc)
                                nupdate.ItemList.Items.Add(child)
                            Next

                            'Finalize the parent with the child update
                            parent.NestedUpdate.Add(nupdate)
                        End If
                    Next


                    'Add the parent item to the master parent
                    request.RequestHeader.RequestData.UpdateCollection.ItemList.Items.Add(parent)

                Next
            End If

            'Use a XmlSerializer for the update request
            Dim xs As New XmlSerializer(GetType(UpdateCollectionRequest))
            ' The request object is serialised to a MemoryStream and loaded back as an XDocument,
            ' which is what GetWebResponse receives.
            Dim xs_doc As XDocument = Nothing

            'Instanciate a memory stream and serialize the request
            Using ms As New MemoryStream
                xs.Serialize(ms, request)
                ms.Flush()
                ' The stream is rewound after serialising so that XDocument.Load reads from the
                ' start.
                ms.Seek(0, SeekOrigin.Begin)

                'Convert to a xml document for transmission to the runtime
                xs_doc = XDocument.Load(ms)
            End Using

            'Call runtime to process updating the client's request and return the response processed by the runtime
            Dim response As UpdateCollectionResponse = GetWebResponse(Of UpdateCollectionResponse)(_url, xs_doc)
            ' A missing response is turned into an exception, so it can reach the session retry
            ' check below.
            If response Is Nothing Then
                Throw New Exception("Could not process request.")
            End If

            'Check for runtime error
            If response.ResponseHeader.ErrorInfo IsNot Nothing AndAlso Not String.IsNullOrEmpty(response.ResponseHeader.ErrorInfo.Message) Then
                ' A server error is raised with its own message text, which is what lets the catch
                ' block recognise lost-session errors.
                Throw New Exception(response.ResponseHeader.ErrorInfo.Message)
            End If

            'Process the parents and children in the response
            For Each pody As UpdateCollectionResponseDataItem In response.ResponseHeader.ResponseData.UpdateCollection.ItemList.Items
                ' Response items are merged into the original ds, not into the change set, so the
                ' values the server returns reach the caller's DataSet.
                RetrieveUpdateResponseItem(ds, _
                                           response.ResponseHeader.ResponseData.UpdateCollection.Name, _
                                           propertyLists, _
                                           pody)
            Next

            'Done
            ds.AcceptChanges()

        Catch ex As Exception
            ' Uses the same session-error test as Load: one reconnect with the stored credentials,
            ' then one more attempt.
            If Not retry AndAlso (ex.Message.ToLower.Contains("your session has been deleted") Or _
                                  ex.Message.ToLower.Contains("session id") Or _
                                  ex.Message.ToLower.Contains("session count limit") Or _
                                  ex.Message.ToLower.Contains("no sessions are available")) Then

                'Session killed; retry our current request after resetting our session
                OpenSession(_https, _host, _configgroup, _username, _password, _config)
                ' The retry reads ds again and calls GetChanges once more. The changes are still
                ' pending because AcceptChanges runs only after a successful response.
                Save(ds, True)

            Else
                'Not a session error or already retried, so throw the original exception
                Throw ex

            End If

        End Try

    End Sub

End Class

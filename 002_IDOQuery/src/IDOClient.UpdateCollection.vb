' Sends data changes and method calls to a remote IDO runtime as XML posted over HTTP, and copies
' the server's results back to the caller. Each public entry point checks its inputs, decodes or
' reuses a session token, and opens a session. It then builds a request model, serializes it to
' XML and sends it through the chain of GetWebResponse overloads, which post the text and
' deserialize the reply. A non-blank ErrorInfo message in the reply is raised as an exception, and
' the session is closed in a Finally block whether the call succeeds or fails. All calls share the
' runtime URL, protocol version, timeout, logging flag and one cookie container held by the
' instance.
Option Explicit On
Option Strict On

Imports System.Xml.Serialization
Imports System.IO
Imports System.ServiceModel
Imports System.Net
Imports System.Security.Cryptography.X509Certificates
Imports System.Net.Security
Imports System.Text.RegularExpressions

Partial Public Class IDOClient
    Inherits WebServiceClientBase

#Region " Global Variables "

    ''' <summary>
    ''' Holds an IDO name, a configuration and two totals for a progress event; all four values are
    ''' fixed by the constructor and exposed read-only.
    ''' </summary>
    Public Class LoadDataSetProgressChangedEventArgs
        Inherits EventArgs

        Private _IDOName As String = ""
        Private _Config As String = ""
        Private _LastTotal As Integer = 0
        Private _NewTotal As Integer = 0

        Public Sub New(ByVal strIDOName As String, _
        ByVal strConfig As String, _
        ByVal iLastTotal As Integer, _
        ByVal iNewTotal As Integer)
            _IDOName = strIDOName
            _Config = strConfig
            _LastTotal = iLastTotal
            _NewTotal = iNewTotal
        End Sub

        Public ReadOnly Property IDOName() As String
            Get
                Return _IDOName
            End Get
        End Property

        Public ReadOnly Property Config() As String
            Get
                Return _Config
            End Get
        End Property

        Public ReadOnly Property LastTotal() As Integer
            Get
                Return _LastTotal
            End Get
        End Property

        Public ReadOnly Property NewTotal() As Integer
            Get
                Return _NewTotal
            End Get
        End Property

    End Class

    ''' <summary>
    ''' Packs a username, password and configuration into one encrypted string and unpacks it again:
    ''' ToString joins the three with a separator and encrypts, and the token constructor decrypts
    ''' and splits. The two are inverses only while no field contains the separator, since the split
    ''' would otherwise return more than three parts and shift the values.
    ''' </summary>
    Private Class SessionToken
        Public Username As String
        Public Password As String
        Public Configuration As String

        Public Sub New()

        End Sub

        ''' <summary>
        ''' Any failure is reported as "Invalid Session Token", whether decryption throws or the
        ''' text splits into fewer than three parts and an index is out of range; the original
        ''' exception is not kept.
        ''' </summary>
        Public Sub New(ByVal token As String)
            Try
                Dim parts As String() = Crypto.Decrypt(token).Split(New String() {"~DRI~"}, StringSplitOptions.None)

                Me.Username = parts(0)
                Me.Password = parts(1)
                Me.Configuration = parts(2)
            Catch
                Throw New Exception("Invalid Session Token")
            End Try
        End Sub

        ''' <summary>
        ''' Username and configuration must be non-blank, but the password is not checked. A Nothing
        ''' password is joined by String.Join as an empty string, so after a round trip it comes
        ''' back as "" rather than Nothing.
        ''' </summary>
        Public Sub New(ByVal Username As String, ByVal Password As String, ByVal Configuration As String)
            If Username Is Nothing OrElse Username.Trim() = "" Then
                Throw New Exception("Invalid Username")
            End If
            If Configuration Is Nothing OrElse Configuration.Trim() = "" Then
                Throw New Exception("Invalid Configuration")
            End If

            Me.Username = Username
            Me.Password = Password
            Me.Configuration = Configuration
        End Sub

        Public Overrides Function ToString() As String
            Try
                Return Crypto.Encrypt(String.Join("~DRI~", New String() {Me.Username, Me.Password, Me.Configuration}))
            Catch
                Throw New Exception("Invalid Session Token")
            End Try
        End Function

    End Class

    ''' <summary>
    ''' Created on first use in GetWebResponse and reused by every later request, so cookies the
    ''' server sets on one call are sent back on the next.
    ''' </summary>
    Private _cookies As CookieContainer

    ' maximum available timeout before an exception is triggered on the server
    Private _maxTimeout As TimeSpan

    ''' <summary>
    ''' When True, GetWebResponse builds a text transcript of each request and response, and also
    ''' rewrites the response text with the regex described there.
    ''' </summary>
    Private _logActivity As Boolean

    ' the token of the last CreateSessionToken, used by the CallMethod form without a token
    Private _sessionToken As String = ""

#End Region 'Global Variables

#Region " Update Collection "

    ''' <summary>
    ''' Sends every row of the primary table, with its child rows nested under it, as one
    ''' UpdateCollection request. When refreshAfterSave is set, it writes the values the server
    ''' returns back into the same DataSet. In every path that reaches the server it ends by
    ''' accepting the DataSet's changes. It returns the updated DataSet when refreshAfterSave is
    ''' True and Nothing when it is False; the early exits return the input unchanged without
    ''' contacting the server.
    ''' </summary>
    Public Overrides Function SaveDataSet(ByVal strSessionToken As String, _
    ByVal updateDataSet As DataSet, _
    ByVal refreshAfterSave As Boolean, _
    ByVal strCustomInsert As String, _
    ByVal strCustomUpdate As String, _
    ByVal strCustomDelete As String) As DataSet

        Dim returnDataSet As DataSet
        Dim sessionId As String = ""
        Try
            If Me._runtimeUrl Is Nothing OrElse Me._runtimeUrl.Trim() = "" Then
                Throw New Exception("Invalid RemoteAddress.")
            End If

            If strSessionToken Is Nothing OrElse strSessionToken.Trim() = "" Then
                Throw New Exception("You must call CreateSessionToken first.")
            End If

            Dim oSessionToken As New SessionToken(strSessionToken)

            ' Open a session on the caller's behalf and cache it. 
            sessionId = Me.OpenSession(oSessionToken)

            ' validate request
            If updateDataSet Is Nothing Then
                Return updateDataSet
            End If
            ' The DataSetName picks the primary table: a DataSet named "Orders" must hold a table
            ' called "Orders", and a missing table or one with no rows returns the input without a
            ' request.
            If updateDataSet.DataSetName.Trim() = "" Then
                Throw New Exception("DataSetName is a required value and must be the name of the primary IDO collection in this DataSet.")
            End If
            If updateDataSet.Tables.Count = 0 Then
                Return updateDataSet
            End If
            If Not updateDataSet.Tables.Contains(updateDataSet.DataSetName) Then
                Return updateDataSet
            End If
            If updateDataSet.Tables(updateDataSet.DataSetName).Rows.Count = 0 Then
                Return updateDataSet
            End If

            Dim updatedRows As DataSet = updateDataSet.GetChanges()
            If updatedRows Is Nothing Then
                Return updateDataSet
            End If

            ' Counts the changed rows in all tables, children included, so a change only in a
            ' child table still triggers a save.
            Dim totalcount As Integer = 0
            For Each changedTable As DataTable In updatedRows.Tables
                For Each changedRow As DataRow In changedTable.Rows
                    totalcount = totalcount + 1
                Next
            Next
            If totalcount = 0 Then
                Return updateDataSet
            End If

            Dim updateRequest As New Models.UpdateCollectionRequest()
            updateRequest.ProtocolVersion = Me._version
            updateRequest.SessionID = sessionId
            updateRequest.RequestHeader = New Models.UpdateCollectionRequestHeader()
            updateRequest.RequestHeader.InitiatorType = ""
            updateRequest.RequestHeader.InitiatorName = ""
            updateRequest.RequestHeader.SourceName = ""
            updateRequest.RequestHeader.TargetName = ""
            updateRequest.RequestHeader.Type = "UpdateCollection"
            updateRequest.RequestHeader.RequestData = New Models.UpdateCollectionRequestData()
            updateRequest.RequestHeader.RequestData.UpdateCollection = New Models.UpdateCollectionRequestDataUpdateCollection()
            updateRequest.RequestHeader.RequestData.UpdateCollection.Name = updateDataSet.DataSetName
            updateRequest.RequestHeader.RequestData.UpdateCollection.LinkBy = Nothing
            updateRequest.RequestHeader.RequestData.UpdateCollection.CollectionID = ""
            ' The server is always asked to return refreshed items; refreshAfterSave only decides
            ' whether they are copied back.
            updateRequest.RequestHeader.RequestData.UpdateCollection.RefreshAfterUpdate = "Y"
            updateRequest.RequestHeader.RequestData.UpdateCollection.ItemList = New Models.UpdateCollectionRequestDataItems()
            updateRequest.RequestHeader.RequestData.UpdateCollection.ItemList.Items = New List(Of Models.UpdateCollectionRequestDataItem)

            Dim parentDataTable As DataTable = updateDataSet.Tables(updateDataSet.DataSetName)
            ' Every primary row is sent, unchanged ones too with Action "None", so each item's
            ' ItemNo stays equal to the row's index in the table. RetrieveUpdateResponseItem
            ' relies on that index to find the row again.
            For Each parentRow As DataRow In parentDataTable.Rows
                Dim requestItem As Models.UpdateCollectionRequestDataItem = Me.CreateUpdateRequestItem(parentRow)

                ' Each relation becomes one nested collection named after the child table, linked
                ' only by the first parent/child column pair. Only relations of the primary table
                ' are walked, so grandchild rows are not sent.
                For Each relation As DataRelation In parentDataTable.ChildRelations
                    Dim drChildRows As DataRow() = parentRow.GetChildRows(relation)
                    If drChildRows Is Nothing OrElse drChildRows.Length = 0 Then
                        Continue For
                    End If

                    Dim nestedUpdateCollection As New Models.UpdateCollectionRequestDataUpdateCollection()
                    nestedUpdateCollection.CollectionID = drChildRows(0).Table.TableName
                    nestedUpdateCollection.LinkBy = New Models.UpdateCollectionRequestDataLinkBy()
                    nestedUpdateCollection.LinkBy.PropertyPair = New Models.UpdateCollectionRequestDataPropertyPair()
                    nestedUpdateCollection.LinkBy.PropertyPair.Parent = relation.ParentColumns(0).ColumnName
                    nestedUpdateCollection.LinkBy.PropertyPair.Child = relation.ChildColumns(0).ColumnName
                    nestedUpdateCollection.Name = drChildRows(0).Table.TableName
                    nestedUpdateCollection.RefreshAfterUpdate = "Y"
                    nestedUpdateCollection.ItemList = New Models.UpdateCollectionRequestDataItems()
                    nestedUpdateCollection.ItemList.Items = New List(Of Models.UpdateCollectionRequestDataItem)

                    For Each childRow As DataRow In drChildRows
                        Dim nestedItem As Models.UpdateCollectionRequestDataItem = Me.CreateUpdateRequestItem(childRow)

                        nestedUpdateCollection.ItemList.Items.Add(nestedItem)
                    Next

                    requestItem.NestedUpdate.Add(nestedUpdateCollection)
                Next
                updateRequest.RequestHeader.RequestData.UpdateCollection.ItemList.Items.Add(requestItem)
            Next

            ' The request is serialized into a memory stream and loaded as an XDocument. Seeking
            ' back to the start is needed because Load reads from the current position, which is
            ' at the end after Serialize.
            Dim serializer As New XmlSerializer(GetType(Models.UpdateCollectionRequest))
            Dim payload As XDocument = Nothing
            Using mem As New MemoryStream()
                serializer.Serialize(mem, updateRequest)
                mem.Flush()
                mem.Seek(0, SeekOrigin.Begin)

                payload = XDocument.Load(mem)
            End Using

            Dim response As Models.UpdateCollectionResponse = Me.GetWebResponse(Of Models.UpdateCollectionResponse)(Me._runtimeUrl, payload)
            If response Is Nothing Then
                Throw New Exception("Could not process request.")
            End If
            ' A server-side failure arrives as a normal reply carrying an ErrorInfo message; a
            ' blank or missing message counts as success.
            If response.ResponseHeader.ErrorInfo IsNot Nothing AndAlso response.ResponseHeader.ErrorInfo.Message IsNot Nothing AndAlso Not response.ResponseHeader.ErrorInfo.Message.Trim() = "" Then
                Throw New Exception(response.ResponseHeader.ErrorInfo.Message)
            End If

            ' The read-back writes into the caller's own rows, which marks them Modified. The
            ' AcceptChanges that follows clears those marks together with the saved edits, so the
            ' refreshed values are not sent again as changes.
            If refreshAfterSave Then
                For Each item In response.ResponseHeader.ResponseData.UpdateCollection.ItemList.Items
                    RetrieveUpdateResponseItem(updateDataSet, response.ResponseHeader.ResponseData.UpdateCollection.Name, item)
                Next

                returnDataSet = updateDataSet
            Else
                returnDataSet = Nothing
            End If
            ' The saved rows are accepted, so the next save sends only what changed since.
            updateDataSet.AcceptChanges()
        Catch ex As Exception
            Throw ex
        Finally
            ' Runs on success and failure alike; if the failure happened before OpenSession
            ' returned, the session id is still "".
            Me.CloseSession(sessionId)
        End Try
        Return returnDataSet
    End Function

    ''' <summary>
    ''' Builds one request item from a DataRow: the action from the row state, then one property per
    ''' column holding the value as text in the server's formats.
    ''' </summary>
    Private Function CreateUpdateRequestItem(ByVal row As DataRow) As Models.UpdateCollectionRequestDataItem
        Try
            Dim requestItem As New Models.UpdateCollectionRequestDataItem
            ' The item number is the row's position in its own table, so the third row gets "2".
            ' Deleted rows stay in Rows until AcceptChanges, so they keep their position.
            Dim nRowId As Integer = row.Table.Rows.IndexOf(row)
            requestItem.ItemNo = nRowId.ToString()
            requestItem.UseKeys = "Y"
            requestItem.ID = ""
            With requestItem
                ' Added, Modified and Deleted map to Insert, Update and Delete; Unchanged and
                ' Detached rows are sent as "None".
                Select Case row.RowState
                    Case DataRowState.Added
                        .Action = "Insert"
                        Exit Select
                    Case DataRowState.Modified
                        .Action = "Update"
                        Exit Select
                    Case DataRowState.Deleted
                        .Action = "Delete"
                        Exit Select
                    Case Else
                        .Action = "None"
                        Exit Select
                End Select
            End With

            requestItem.Properties = New List(Of Models.UpdateCollectionRequestDataItemProperty)

            For Each c As DataColumn In row.Table.Columns
                Dim property1 As New Models.UpdateCollectionRequestDataItemProperty()
                property1.Name = c.ColumnName
                ' Every column starts flagged as modified, so inserts and deletes mark all their
                ' properties.
                property1.Modified = "Y"

                ' On updates, columns listed in the table's "KEYS" extended property are sent with
                ' their values but flagged unmodified. The property must hold a List(Of String),
                ' or CType throws InvalidCastException.
                If row.RowState = DataRowState.Modified Then
                    If row.Table.ExtendedProperties.ContainsKey("KEYS") Then
                        If CType(row.Table.ExtendedProperties("KEYS"), List(Of String)).Contains(c.ColumnName) Then
                            property1.Modified = "N"
                        End If
                    End If
                End If

                ' Columns listed in "READONLY" are flagged unmodified on inserts and updates only;
                ' on deletes they keep "Y".
                If row.RowState = DataRowState.Added OrElse row.RowState = DataRowState.Modified Then
                    If row.Table.ExtendedProperties.ContainsKey("READONLY") Then
                        If CType(row.Table.ExtendedProperties("READONLY"), List(Of String)).Contains(c.ColumnName) Then
                            property1.Modified = "N"
                        End If
                    End If
                End If

                Dim value As String = ""
                Select Case row.RowState
                    Case DataRowState.Deleted
                        ' A deleted row can be read only through its Original version. A row added
                        ' and then deleted before any AcceptChanges has no Original version, so
                        ' its values stay "".
                        If row.HasVersion(DataRowVersion.Original) AndAlso Not row.IsNull(c, DataRowVersion.Original) Then
                            value = row(c, DataRowVersion.Original).ToString()
                        End If
                        Exit Select
                    Case Else
                        ' Null column values are sent as "", not as Nothing.
                        If Not row.IsNull(c) Then
                            value = row(c).ToString()
                        End If
                        Exit Select
                End Select

                ' Dates are sent as "yyyyMMdd HH:mm:ss.fff" in the invariant culture, the format
                ' RetrieveUpdateResponseItem parses back. Doubles keep five decimals, so 1234.5
                ' becomes "1234.50000", with the decimal separator of the current culture. A value
                ' that fails the date or number check becomes Nothing instead of "".
                If value IsNot Nothing AndAlso value.Trim() <> "" Then
                    Select Case c.DataType.Name
                        Case "DateTime"
                            If IsDate(value) Then
                                value = CDate(value).ToString("yyyyMMdd HH:mm:ss.fff", System.Globalization.CultureInfo.InvariantCulture)
                            Else
                                value = Nothing
                            End If
                            Exit Select
                        Case "Double"
                            If IsNumeric(value) Then
                                value = CDbl(value).ToString("0.00000")
                            Else
                                value = Nothing
                            End If
                            Exit Select
                        Case "int32"
                            If IsNumeric(value) Then
                                Dim n As Integer = CInt(value)
                                value = n.ToString()
                            Else
                                value = Nothing
                            End If
                            Exit Select
                    End Select
                End If

                ' Single quotes are doubled before sending, so "it's" goes out as "it''s"; blank
                ' and Nothing values are left alone.
                If value IsNot Nothing AndAlso value.Trim() <> "" Then
                    If value.Contains("'") Then
                        value = value.Replace("'", "''")
                    End If
                End If
                property1.Value = value

                requestItem.Properties.Add(property1)
            Next

            Return requestItem
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Copies the properties of one response item into the row whose index equals its ItemNo, in
    ''' the table named by strIDOName, and then walks the item's nested collections the same way.
    ''' Columns missing from the response, or returned as Nothing, keep their current values.
    ''' </summary>
    Private Sub RetrieveUpdateResponseItem(ByRef updateDataSet As DataSet, ByVal strIDOName As String, ByVal item As Models.UpdateCollectionResponseDataItem)
        Try
            Dim changedTable As DataTable = updateDataSet.Tables(strIDOName)
            ' CInt throws if ItemNo is not numeric. An item number past the end, such as "2" for a
            ' table of two rows, is skipped without error.
            Dim nItemNumber As Integer = CInt(item.ItemNo)
            ' Nothing to do if row doesn't exist
            If nItemNumber >= changedTable.Rows.Count Then
                Return
            End If

            Dim changedRow As DataRow = changedTable.Rows(nItemNumber)

            For i As Integer = 0 To item.Properties.Count - 1
                Dim propName As String = item.Properties(i).Name
                Dim propValue As Object = item.Properties(i).Value
                If propValue IsNot Nothing AndAlso changedTable.Columns.Contains(propName) Then
                    Select Case changedTable.Columns(propName).DataType.Name
                        Case "DateTime"
                            ' Attempt to parse response value as date.
                            Try
                                ' Parses the same fixed format that CreateUpdateRequestItem sends;
                                ' any other text leaves the date column unchanged.
                                Dim dtValue As System.DateTime = System.DateTime.ParseExact(propValue.ToString(), "yyyyMMdd HH:mm:ss.fff", System.Globalization.CultureInfo.InvariantCulture)
                                changedRow(propName) = dtValue
                            Catch ex As Exception
                                ' Not a valid date, don't change pre-existing value
                            End Try
                            Exit Select
                        Case "Double"
                            ' Attempt to parse response value as Double.
                            If IsNumeric(propValue) Then
                                changedRow(propName) = CDbl(propValue)
                            Else
                                ' Not a double, don't change pre-existing value
                            End If
                            Exit Select
                        Case "Int32"
                            ' Attempt to parse response value as Integer.
                            If IsNumeric(propValue) Then
                                changedRow(propName) = CInt(propValue)
                            Else
                                ' Not an integer, don't change pre-existing value
                            End If
                            Exit Select
                        Case Else
                            ' Columns of other types receive the text. A string
                            ' the column type cannot take raises and stops the rest of the
                            ' read-back.
                            changedRow(propName) = propValue.ToString()
                            Exit Select
                    End Select
                End If
            Next

            ' recursion for child items
            For Each nestedUpdate As Models.UpdateCollectionResponseDataUpdateCollection In item.NestedUpdate
                ' Only nested collections with a non-blank CollectionID are applied. Their Name
                ' selects the child table, and each child ItemNo is an index into that whole
                ' table, matching the index CreateUpdateRequestItem sent.
                If nestedUpdate.CollectionID IsNot Nothing AndAlso Not nestedUpdate.CollectionID.Trim() = "" Then
                    For Each childItem In nestedUpdate.ItemList.Items
                        Me.RetrieveUpdateResponseItem(updateDataSet, nestedUpdate.Name, childItem)
                    Next
                End If
            Next
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

#End Region 'Update Collection

#Region " CallMethod "

    ''' <summary>
    ''' Invokes a method on an IDO, with the parameters given and returned as XML in
    ''' strMethodParameters. The function always returns Nothing; results come back only through the
    ''' rewritten parameter string, where every parameter is marked ByRef="Y".
    ''' </summary>
    Public Overrides Function CallMethod(ByVal strSessionToken As String, _
    ByVal strIDOName As String, _
    ByVal strMethodName As String, _
    ByRef strMethodParameters As String) As Object

        Dim returnObj As Object
        Dim sessionId As String = ""
        Try
            If Me._runtimeUrl Is Nothing OrElse Me._runtimeUrl.Trim() = "" Then
                Throw New Exception("Invalid RemoteAddress.")
            End If

            If strSessionToken Is Nothing OrElse strSessionToken.Trim() = "" Then
                Throw New Exception("You must call CreateSessionToken first.")
            End If

            If strIDOName Is Nothing OrElse strIDOName.Trim() = "" Then
                Throw New Exception("IDO Name required.")
            End If

            If strMethodName Is Nothing OrElse strMethodName.Trim() = "" Then
                Throw New Exception("Method Name required.")
            End If

            Dim oSessionToken As New SessionToken(strSessionToken)

            ' Open a session on the caller's behalf and cache it. 
            sessionId = Me.OpenSession(oSessionToken)

            Dim listInParameters As New List(Of String)
            Dim xParameters As New System.Xml.XmlDocument
            Dim xmlParameterNodeList As System.Xml.XmlNodeList
            Dim xmlParameterNode As System.Xml.XmlNode

            ' The text must be well-formed XML whose root is Parameters, or LoadXml or the path
            ' finds nothing. Only each Parameter's inner text is kept, and attributes are ignored.
            xParameters.LoadXml(strMethodParameters)
            xmlParameterNodeList = xParameters.SelectNodes("Parameters/Parameter")
            For Each xmlParameterNode In xmlParameterNodeList
                listInParameters.Add(xmlParameterNode.InnerText)
            Next
            Dim methodParameterArr As String() = listInParameters.ToArray()
            ' The array is passed ByRef and comes back holding the server's returned values at the
            ' same positions. For example, input
            ' "<Parameters><Parameter>5</Parameter><Parameter/></Parameters>" becomes {"5", ""},
            ' and the empty second value is sent as Nothing. If the server returns "5" and "OK",
            ' both come back as Parameter elements with ByRef="Y".
            Me.CallMethodInternal(sessionId, strIDOName, strMethodName, methodParameterArr)

            listInParameters = methodParameterArr.ToList()
            ' ToList never returns Nothing here, so an empty parameter list is what produces the
            ' empty Parameters element.
            If listInParameters Is Nothing OrElse listInParameters.Count = 0 Then
                strMethodParameters = "<Parameters></Parameters>"
            Else
                strMethodParameters = "<Parameters>"
                For i As Integer = 0 To listInParameters.Count - 1
                    strMethodParameters += "<Parameter ByRef=""Y"">"
                    strMethodParameters += listInParameters(i)
                    strMethodParameters += "</Parameter>"
                Next
                strMethodParameters += "</Parameters>"
            End If
            returnObj = Nothing
        Catch ex As Exception
            Throw ex
        Finally
            Me.CloseSession(sessionId)
        End Try
        Return returnObj
    End Function

    ''' <summary>
    ''' Calls the method with the session token of the last CreateSessionToken. The list holds the
    ''' parameters in order and comes back holding the returned values at the same positions.
    ''' </summary>
    Public Overloads Function CallMethod(ByVal strIDOName As String, ByVal strMethodName As String, ByRef args As List(Of String)) As Object
        Dim sessionId As String = ""
        Try
            sessionId = Me.OpenSession(Me._sessionToken)
            Dim methodParameterArr As String() = args.ToArray()
            Me.CallMethodInternal(sessionId, strIDOName, strMethodName, methodParameterArr)
            args = methodParameterArr.ToList()
        Finally
            Me.CloseSession(sessionId)
        End Try
        Return Nothing
    End Function

    ''' <summary>
    ''' Sends one Invoke request, with every parameter marked ByRef. It then overwrites the caller's
    ''' array with the returned parameter values by position.
    ''' </summary>
    Private Sub CallMethodInternal(ByVal sessionId As String, ByVal strIDOName As String, ByVal strMethodName As String, ByRef strMethodParameters As String())
        Try
            Dim invokeRequest As New Models.InvokeRequest()
            invokeRequest.ProtocolVersion = Me._version
            invokeRequest.SessionID = sessionId
            invokeRequest.RequestHeader = New Models.InvokeRequestHeader()
            invokeRequest.RequestHeader.Type = "Invoke"
            invokeRequest.RequestHeader.RequestData = New Models.InvokeRequestData()
            invokeRequest.RequestHeader.RequestData.Name = strIDOName
            invokeRequest.RequestHeader.RequestData.Method = strMethodName
            invokeRequest.RequestHeader.RequestData.ParameterList = New Models.InvokeRequestParameters()
            invokeRequest.RequestHeader.RequestData.ParameterList.Parameters = New List(Of Models.InvokeRequestParameter)
            If strMethodParameters IsNot Nothing AndAlso strMethodParameters.Length > 0 Then
                For Each strValue As String In strMethodParameters
                    Dim param As New Models.InvokeRequestParameter()
                    param.ByRef = "Y"
                    ' Blank or whitespace-only values are sent as Nothing instead of as text.
                    param.Value = If(strValue IsNot Nothing AndAlso strValue.Trim() <> "", strValue, Nothing)

                    invokeRequest.RequestHeader.RequestData.ParameterList.Parameters.Add(param)
                Next
            End If

            ' This overload serializes the request object itself before posting it.
            Dim response As Models.InvokeResponse = Me.GetWebResponse(Of Models.InvokeRequest, Models.InvokeResponse)(Me._runtimeUrl, invokeRequest)
            If response Is Nothing Then
                Throw New Exception("Could not process request.")
            End If
            If response.ResponseHeader.ErrorInfo IsNot Nothing AndAlso response.ResponseHeader.ErrorInfo.Message IsNot Nothing AndAlso Not response.ResponseHeader.ErrorInfo.Message.Trim() = "" Then
                Throw New Exception(response.ResponseHeader.ErrorInfo.Message)
            End If

            If strMethodParameters IsNot Nothing Then
                ' Only positions that exist on both sides are copied. With three inputs and two
                ' returned values, the third input is kept; with four returned values, the fourth
                ' is dropped. A returned Nothing overwrites the input.
                For i As Integer = 0 To response.ResponseHeader.ResponseData.Parameters.Parameters.Count - 1
                    If i < strMethodParameters.Length Then
                        strMethodParameters(i) = response.ResponseHeader.ResponseData.Parameters.Parameters(i).Value
                    End If
                Next
            End If
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

#End Region

#Region " Web Requests "

    ''' <summary>
    ''' Posts the payload text to the URL and returns the response body as a string. When logging is
    ''' on, it also builds a transcript of the request line, headers, cookies, body and response.
    ''' </summary>
    Private Function GetWebResponse(ByVal url As String, ByVal requestPayload As String) As String
        Dim responseData As String
        Dim logData As String = ""

        Try
            If url.StartsWith("https") Then
                ' ServicePointManager settings apply to every later HttpWebRequest in the process.
                ' For https the validation callback accepts a certificate only when there are no
                ' SSL policy errors, and for other URLs the callback is removed so default
                ' validation applies.
                ServicePointManager.SecurityProtocol = SecurityProtocolType.Tls12
                ServicePointManager.ServerCertificateValidationCallback = New RemoteCertificateValidationCallback(Function(sender As Object, certificate As X509Certificate, chain As X509Chain, policyErrors As SslPolicyErrors) policyErrors = SslPolicyErrors.None)
            Else
                ServicePointManager.ServerCertificateValidationCallback = Nothing
            End If

            If Me._logActivity Then
                logData &= "POST " & url & " HTTP/1.1" & vbCrLf
            End If

            ' Get rid of null reference warnings
            If Me._cookies Is Nothing Then
                Me._cookies = New CookieContainer()
            End If

            Dim request As HttpWebRequest = DirectCast(WebRequest.Create(url), HttpWebRequest)
            request.CookieContainer = Me._cookies
            request.ContentType = "text/xml"
            request.Method = "POST"

            ' convert from TimeSpan to Milliseconds of type Integer and let implicit method set the value to the ReadWriteTimeout
            request.Timeout = CInt(Me._maxTimeout.TotalMilliseconds)
            ' All three timeouts use the same value, so a 90-second TimeSpan gives 90000 ms. A
            ' TimeSpan above Int32.MaxValue milliseconds, about 24.8 days, makes CInt throw
            ' OverflowException.
            request.ReadWriteTimeout = CInt(Me._maxTimeout.TotalMilliseconds)
            request.ContinueTimeout = CInt(Me._maxTimeout.TotalMilliseconds)

            If Me._logActivity Then
                For Each strHeader As String In request.Headers.Keys
                    logData &= strHeader & ": " & request.Headers(strHeader) & vbCrLf
                Next
                Dim cookieList As List(Of String) = (From c As Cookie In Me._cookies.GetCookies(New Uri(url)).Cast(Of Cookie)() Select c.Name & "=" & c.Value).ToList()
                If cookieList IsNot Nothing AndAlso cookieList.Count > 0 Then
                    logData &= "Cookie: " & String.Join("; ", cookieList.ToArray()) & vbCrLf
                End If
            End If

            Dim encoding As New System.Text.ASCIIEncoding()
            ' ASCIIEncoding turns every non-ASCII character in the payload into "?" before it is
            ' sent.
            Dim postByteArray() As Byte = encoding.GetBytes(requestPayload)
            ' The request stream must be closed before GetResponse so the whole body is sent.
            Using requestStream As Stream = request.GetRequestStream()
                requestStream.Write(postByteArray, 0, postByteArray.Length)
            End Using

            If Me._logActivity Then
                logData &= requestPayload & vbCrLf
                logData &= vbCrLf
            End If

            Dim strResponse As String = ""
            ' GetResponse throws WebException for error status codes; the catch below records the
            ' message in the transcript and rethrows.
            Using response As HttpWebResponse = DirectCast(request.GetResponse(), HttpWebResponse)
                If Me._logActivity Then
                    For Each strHeader As String In response.Headers.Keys
                        logData &= strHeader & ": " & response.Headers(strHeader) & vbCrLf
                    Next
                End If
                Using reader As StreamReader = New StreamReader(response.GetResponseStream())
                    strResponse = reader.ReadToEnd()
                End Using
            End Using

            If Me._logActivity Then
                Try
                    ' The regex strips hex character references made only of decimal digits, such
                    ' as "&#x0B;", but not ones with letters. It rewrites strResponse itself, so
                    ' with logging on the caller also receives the stripped text.
                    strResponse = Regex.Replace(strResponse, "&#x\d*;", "")
                    Dim xmlResponse As XDocument = XDocument.Parse(strResponse)
                    logData &= xmlResponse.ToString() & vbCrLf
                    logData &= vbCrLf
                Catch
                    logData &= strResponse & vbCrLf
                    logData &= vbCrLf
                End Try
            End If

            responseData = strResponse
        Catch ex As Exception
            If Me._logActivity Then
                logData &= ex.Message & vbCrLf
                logData &= vbCrLf
            End If
            Throw ex
        End Try
        Return responseData
    End Function

    ''' <summary>
    ''' Sends an XDocument and deserializes the reply into T. The reply must be well-formed XML
    ''' whose root element matches what the serializer for T expects, or Parse or Deserialize
    ''' throws.
    ''' </summary>
    Private Function GetWebResponse(Of T)(ByVal url As String, ByVal requestPayload As XDocument) As T
        Try
            Dim response As String = Me.GetWebResponse(url, requestPayload.ToString())
            Dim oResponse As T = Nothing
            Dim xmResponse As XDocument = XDocument.Parse(response)
            Dim serializer As New XmlSerializer(GetType(T))
            Using reader As System.Xml.XmlReader = xmResponse.Root.CreateReader()
                oResponse = CType(serializer.Deserialize(reader), T)
            End Using
            Return oResponse
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Serializes the request object into an XDocument and hands it to the overload above. The
    ''' writer must be disposed before use, because the document is complete only once the writer is
    ''' closed.
    ''' </summary>
    Private Function GetWebResponse(Of RequestType, ResponseType)(ByVal url As String, ByVal requestObject As RequestType) As ResponseType
        Try
            Dim requestPayload As New XDocument
            Dim serializer As New XmlSerializer(GetType(RequestType))
            Using writer As System.Xml.XmlWriter = requestPayload.CreateWriter()
                serializer.Serialize(writer, requestObject)
            End Using

            Dim response As ResponseType = Me.GetWebResponse(Of ResponseType)(url, requestPayload)
            Return response
        Catch ex As Exception
            Throw ex
        End Try
    End Function

#End Region 'Web Requests

    Partial Public Class Models
        Public Sub New()

        End Sub
    End Class

End Class

' Loads IDO collections into DataTables and saves DataTable changes back, all through XML requests
' to an IDO request service. GetDataTable builds an empty typed table from the IDO's property
' metadata and tags each column with MaxLength, ReadOnly, IsKey and TableAlias extended
' properties. Fill sends a LoadCollection request and appends one row per returned item, handing
' back a cursor and a more-items flag. Save turns each changed row into an Insert, Update or
' Delete item in one UpdateCollection request. CallMethod invokes a named method with by-reference
' string arguments. ValidateRuntimeUrl sets the shared _runtimeUrl, _configGroup and
' _protocolVersion fields, clears _sessionId, and the request builders read _sessionId and
' _protocolVersion; dates travel as invariant "yyyyMMdd HH:mm:ss.fff" text both ways.
Imports System.IO
Imports System.Globalization
Imports System.Text
Imports System.Xml
Imports System.Xml.Linq
Imports System.Xml.XPath
Imports System.Xml.Serialization

Imports Microsoft.Win32.TaskScheduler

Partial Public Class IDOClient
    Implements System.IDisposable

#Region "Private Members"

#End Region

#Region "Private Methods"

    ''' <summary>
    ''' Builds one UpdateCollection item from the row at rowIndex, following the same rules as the
    ''' item-building loop in Save. It picks an action and ID from the row state, then adds one
    ''' property per column other than _ItemId.
    ''' </summary>
    Private Function CreateUpdateRequestItem(ByVal updateDataTable As DataTable, ByVal rowIndex As Integer) As UpdateCollectionRequestDataItem

        Dim row As DataRow = Nothing
        Dim newItem As UpdateCollectionRequestDataItem = Nothing
        Dim newProperty As UpdateCollectionRequestDataItemProperty = Nothing
        Dim value As String = Nothing

        Try

            'get modified row at rowIndex
            row = updateDataTable.Rows(rowIndex)

            'add item details
            newItem = New UpdateCollectionRequestDataItem
            ' ItemNo carries the row's position in the table. RetrieveUpdateResponseItem parses it
            ' back to find the row to write into, so rows must not be removed or reordered between
            ' building the request and reading the response.
            newItem.ItemNo = rowIndex.ToString()
            newItem.UseKeys = "N"
            newItem.Properties = New List(Of UpdateCollectionRequestDataItemProperty)

            'get item action(s) and identifcation
            Select Case row.RowState
                ' An Added row has no server ID yet, so it goes out with an empty ID and the
                ' Insert action.
                Case DataRowState.Added
                    newItem.Action = "Insert"
                    newItem.ID = ""
                    Exit Select
                Case DataRowState.Modified
                    newItem.Action = "Update"
                    newItem.ID = row("_ItemId").ToString()
                    Exit Select
                ' The current values of a Deleted DataRow cannot be read; accessing them throws.
                ' The ID therefore has to come from the Original version.
                Case DataRowState.Deleted
                    newItem.Action = "Delete"
                    newItem.ID = row("_ItemId", DataRowVersion.Original).ToString()
                    Exit Select
                ' Unchanged and Detached rows fall here, giving an item with action "None" and an
                ' empty ID.
                Case Else
                    newItem.Action = "None"
                    newItem.ID = ""
                    Exit Select
            End Select

            'get property details (columns)
            For Each col As DataColumn In updateDataTable.Columns

                'skip _ItemId column- it is the ID not a property
                If col.ColumnName <> "_ItemId" Then

                    'create new item property to add
                    newProperty = New UpdateCollectionRequestDataItemProperty
                    ' Every column except _ItemId becomes a property, including columns whose
                    ' value is null, so each item lists the whole column set.
                    newProperty.Name = col.ColumnName
                    ' Only Modified rows can have a property switched to "N"; every property of an
                    ' Added or Deleted row stays "Y". A table without the IsKey/ReadOnly extended
                    ' properties that GetDataTable adds sends every column as modified.
                    newProperty.Modified = "Y"

                    'don't try to update database for columns that have IsKey or ReadOnly extended properties
                    If row.RowState = DataRowState.Modified Then
                        If col.ExtendedProperties IsNot Nothing Then
                            ' IsKey is checked first, and ReadOnly is consulted only when IsKey is
                            ' absent or false; either one set to True turns the flag to "N". CBool
                            ' converts whatever value was stored under the key.
                            If col.ExtendedProperties.ContainsKey("IsKey") AndAlso CBool(col.ExtendedProperties("IsKey")) = True Then
                                newProperty.Modified = "N"
                            Else
                                If col.ExtendedProperties.ContainsKey("ReadOnly") AndAlso CBool(col.ExtendedProperties("ReadOnly")) = True Then
                                    newProperty.Modified = "N"
                                End If
                            End If
                        End If
                    End If

                    'set value based on the rowstate
                    value = Nothing
                    ' A DBNull value, or a Deleted row without an Original version, leaves value
                    ' as Nothing, so the property is sent with no value.
                    Select Case row.RowState
                        Case DataRowState.Added, DataRowState.Modified
                            'use the current version
                            If Not row.IsNull(col) Then
                                value = row(col).ToString()
                            End If
                            Exit Select
                        Case DataRowState.Deleted
                            'use the original version
                            If row.HasVersion(DataRowVersion.Original) AndAlso Not row.IsNull(col, DataRowVersion.Original) Then
                                value = row(col, DataRowVersion.Original).ToString()
                            End If
                            Exit Select
                    End Select

                    'format dates yyyymmdd hh:mn:ss.sss
                    If col.DataType.Name.ToLower() = "datetime" AndAlso value IsNot Nothing Then
                        ' The DateTime was first turned into text by ToString, and CDate reads it
                        ' back before reformatting it. For example, 2:07:09 PM ends up as an
                        ' eight-digit year-month-day part followed by "14:07:09" plus three
                        ' fraction digits.
                        value = CDate(value).ToString("yyyyMMdd HH:mm:ss.fff", CultureInfo.InvariantCulture)
                    End If

                    'add value to property and add to item
                    newProperty.Value = value
                    newItem.Properties.Add(newProperty)

                End If

            Next

            ' The Finally block clears newItem only after this Return has taken its value, so the
            ' caller still gets the item.
            Return newItem

        Catch ex As Exception
            Throw ex

        Finally
            row = Nothing
            newItem = Nothing
            newProperty = Nothing
            value = Nothing

        End Try

    End Function

    ''' <summary>
    ''' Copies one returned item into the row whose index equals its ItemNo. Items pointing past the
    ''' last row or at a deleted row, and properties with no matching column, are ignored.
    ''' </summary>
    Private Sub RetrieveUpdateResponseItem(ByRef ds As DataSet, ByVal idoName As String, ByVal updatedItem As UpdateCollectionResponseDataItem)

        Dim table As DataTable = Nothing
        Dim i As Integer = Nothing
        Dim itemProperty As UpdateCollectionResponseDataItemProperty = Nothing
        Dim strValue As String = Nothing
        Dim dateValue As DateTime = Nothing

        Try

            'exctact data item data and add to supplied dataset

            table = ds.Tables(idoName)
            ' CInt throws if the returned ItemNo is not numeric, and that exception propagates to
            ' the caller.
            i = CInt(updatedItem.ItemNo)

            If table.Rows.Count > i AndAlso table.Rows(i).RowState <> DataRowState.Deleted Then

                'set ItemId value
                If table.Columns.Contains("_ItemId") Then table.Rows(i)("_ItemId") = updatedItem.ID

                'loop through properties and add value
                For Each itemProperty In updatedItem.Properties

                    ' The IDs and values written below land on the DataRow and change its current
                    ' version.
                    strValue = itemProperty.Value

                    If table.Columns.Contains(itemProperty.Name) Then

                        ' Blank or whitespace-only text becomes DBNull, so a string column can
                        ' never get back text made only of spaces.
                        If strValue Is Nothing OrElse strValue.Trim() = "" Then
                            table.Rows(i)(itemProperty.Name) = System.DBNull.Value

                        ElseIf table.Columns(itemProperty.Name).DataType.Name.ToLower() = "datetime" Then
                            dateValue = Nothing
                            ' If the text does not match the exact date format, the column keeps
                            ' its existing value instead of being cleared.
                            If Date.TryParseExact(strValue, "yyyyMMdd HH:mm:ss.fff", CultureInfo.InvariantCulture, DateTimeStyles.None, dateValue) = True Then
                                table.Rows(i)(itemProperty.Name) = dateValue
                            End If

                        Else
                            ' The text is assigned to the column as is, and DataRow converts it to
                            ' the column's type. Text that cannot be converted makes the
                            ' assignment throw.
                            table.Rows(i)(itemProperty.Name) = strValue
                        End If

                    End If

                Next

            End If

        Catch ex As Exception
            Throw ex

        Finally
            table = Nothing
            i = Nothing
            itemProperty = Nothing
            strValue = Nothing
            dateValue = Nothing

        End Try

    End Sub

#End Region

#Region "Internal Methods"

    ''' <summary>
    ''' Appends one row per returned item to the caller's table; it never creates columns and never
    ''' removes existing rows. The cursor goes out in the request and is replaced by the one the
    ''' response returns, and more reports whether the service flagged further items. Both are
    ''' updated only after the response passes its checks.
    ''' </summary>
    Private Sub Fill(ByRef table As DataTable, ByVal idoName As String, ByVal properties As List(Of String), ByVal filter As String, ByVal sort As String, ByVal clmMethodName As String, ByVal clmMethodArguments As List(Of String), ByVal recordCap As Integer, ByVal loadType As String, ByRef cursor As String, ByRef more As Boolean)

        Dim webRequestXmlString As String = ""
        Dim webRequest As XDocument = Nothing
        Dim oResponse As LoadCollectionResponse = Nothing
        Dim row As DataRow = Nothing

        Dim colName As String = ""
        Dim colValue As String = ""
        Dim dateValue As DateTime = DateTime.MinValue

        Try

            ' List is a reference type, so this adds _ItemId to the caller's own list. The
            ' Contains check stops repeated calls from adding it twice.
            If Not properties.Contains("_ItemId") Then
                properties.Add("_ItemId")
            End If

            webRequestXmlString = webRequestXmlString & "<?xml version='1.0' encoding='UTF-8'?>"
            ' The protocol version is fixed at 5.00 here, while Save and CallMethod send the
            ' _protocolVersion set by ValidateRuntimeUrl.
            webRequestXmlString = webRequestXmlString & "<IDORequest ProtocolVersion='5.00' SessionID='" & _sessionId & "'>"
            webRequestXmlString = webRequestXmlString & "    <RequestHeader Type='LoadCollection'>"
            webRequestXmlString = webRequestXmlString & "        <InitiatorType/>"
            webRequestXmlString = webRequestXmlString & "        <InitiatorName/>"
            webRequestXmlString = webRequestXmlString & "        <SourceName/>"
            webRequestXmlString = webRequestXmlString & "        <TargetName/>"
            webRequestXmlString = webRequestXmlString & "        <RequestData>"
            ' HtmlEncode escapes markup characters so the IDO name, method name and values can sit
            ' inside attributes and elements without breaking the XML.
            webRequestXmlString = webRequestXmlString & "            <LoadCollection Name='" & System.Web.HttpUtility.HtmlEncode(idoName) & "' LoadCap='0'>"

            ' In Visual Basic, Nothing compares equal to "", so both an empty name and Nothing
            ' skip the custom load method block.
            If clmMethodName <> "" Then

                webRequestXmlString = webRequestXmlString & "                <CustomLoadMethod Name='" & System.Web.HttpUtility.HtmlEncode(clmMethodName) & "'>"

                If Not clmMethodArguments Is Nothing AndAlso clmMethodArguments.Count > 0 Then
                    webRequestXmlString = webRequestXmlString & "                    <Parameters>"
                    For Each clmMethodArgument As String In clmMethodArguments
                        ' An empty or Nothing argument still produces an empty Parameter element,
                        ' which keeps the positions of the other arguments unchanged.
                        If Not String.IsNullOrEmpty(clmMethodArgument) Then
                            webRequestXmlString = webRequestXmlString & "                        <Parameter>" & System.Web.HttpUtility.HtmlEncode(clmMethodArgument) & "</Parameter>"
                        Else
                            webRequestXmlString = webRequestXmlString & "                        <Parameter/>"
                        End If
                    Next
                    webRequestXmlString = webRequestXmlString & "                    </Parameters>"
                End If

                webRequestXmlString = webRequestXmlString & "                </CustomLoadMethod>"

            End If

            webRequestXmlString = webRequestXmlString & "                <PropertyList>"
            For Each propertyName As String In properties
                ' Each property name becomes an element name exactly as given. A name that is not
                ' a valid XML element name makes the later XDocument.Parse throw.
                webRequestXmlString = webRequestXmlString & "                    <" & propertyName & "/>"
            Next
            webRequestXmlString = webRequestXmlString & "                </PropertyList>"

            'cursor
            webRequestXmlString = webRequestXmlString & "                <Cursor>" & System.Web.HttpUtility.HtmlEncode(cursor) & "</Cursor>"

            'loadType
            webRequestXmlString = webRequestXmlString & "                <LoadType>" & loadType & "</LoadType>"

            'recordCap
            webRequestXmlString = webRequestXmlString & "                <RecordCap>" & recordCap.ToString() & "</RecordCap>"

            'filter
            webRequestXmlString = webRequestXmlString & "                <Filter>" & System.Web.HttpUtility.HtmlEncode(filter) & "</Filter>"

            'sort
            webRequestXmlString = webRequestXmlString & "                <OrderBy>" & System.Web.HttpUtility.HtmlEncode(sort) & "</OrderBy>"

            webRequestXmlString = webRequestXmlString & "                <PostQueryCmd/>"
            webRequestXmlString = webRequestXmlString & "            </LoadCollection>"
            webRequestXmlString = webRequestXmlString & "        </RequestData>"
            webRequestXmlString = webRequestXmlString & "    </RequestHeader>"
            webRequestXmlString = webRequestXmlString & "</IDORequest>"

            'get and validate response
            webRequest = XDocument.Parse(webRequestXmlString)
            oResponse = GetWebResponse(Of LoadCollectionResponse)(webRequest)
            If oResponse Is Nothing Then
                Throw New Exception("Could not process request.")
            End If
            ' A non-blank error message is raised before the cursor, the more flag or the table
            ' are touched, so on failure all three stay as they were.
            If Not oResponse.ResponseHeader.ErrorInfo Is Nothing AndAlso Not oResponse.ResponseHeader.ErrorInfo.Message Is Nothing AndAlso oResponse.ResponseHeader.ErrorInfo.Message.Trim() <> "" Then
                Throw New Exception(oResponse.ResponseHeader.ErrorInfo.Message)
            End If

            ' Update cursor from response
            cursor = oResponse.ResponseHeader.ResponseData.LoadCollection.Cursor

            'set more items
            more = oResponse.ResponseHeader.ResponseData.LoadCollection.MoreItems.ToLower() = "true"

            'add items to table
            For Each item As LoadCollectionResponseLoadCollectionItemsItem In oResponse.ResponseHeader.ResponseData.LoadCollection.ItemList.Items

                'create new row
                row = table.NewRow()

                'add property values to row
                For i As Integer = 0 To item.Ps.Count - 1

                    ' The column name comes from the response's PropertyList at the same position
                    ' i. The i-th value of every item is therefore paired with the i-th listed
                    ' property, not with the order used in the request.
                    colName = DirectCast(oResponse.ResponseHeader.ResponseData.LoadCollection.PropertyList, XmlNode())(i).Name
                    colValue = item.Ps(i)

                    ' An empty value, or a property with no matching column, is skipped. The cell
                    ' keeps the new row's default, which is DBNull unless the column defines a
                    ' DefaultValue.
                    If colValue <> "" Then
                        If table.Columns.Contains(colName) Then

                            Select Case table.Columns(colName).DataType.Name.ToLower()
                                Case "datetime"

                                    dateValue = DateTime.MinValue
                                    ' A date that does not match the exact format is left at the
                                    ' row default instead of raising an error.
                                    If Date.TryParseExact(colValue, "yyyyMMdd HH:mm:ss.fff", CultureInfo.InvariantCulture, DateTimeStyles.None, dateValue) = True Then
                                        row(colName) = dateValue
                                    End If

                                Case Else
                                    ' DataRow converts the text to the column type, and a failed
                                    ' conversion throws. Rows added for earlier items stay in the
                                    ' table. Fill never calls AcceptChanges, so loaded rows remain
                                    ' Added, and Save would send them as Insert items.
                                    row(colName) = colValue

                            End Select

                        End If
                    End If

                Next

                'add row to table
                table.Rows.Add(row)

            Next

        Catch ex As Exception
            Throw ex

        Finally
            webRequestXmlString = Nothing
            webRequest = Nothing
            oResponse = Nothing
            row = Nothing
            colName = Nothing
            colValue = Nothing
            dateValue = Nothing

        End Try


    End Sub

    ''' <summary>
    ''' Returns an empty table named after the IDO, with one typed column for each requested
    ''' property that the IDO's metadata lists. Requested names with no metadata entry get no column
    ''' and raise no error.
    ''' </summary>
    Private Function GetDataTable(ByVal idoName As String, ByVal propertyList As List(Of String)) As DataTable

        Dim idoPropertyList As List(Of PropertyInfo) = Nothing
        Dim table As DataTable = Nothing
        Dim col As DataColumn = Nothing

        Try

            'validate
            If propertyList Is Nothing OrElse propertyList.Count = 0 Then
                ' This check rejects both a missing list and an empty one before any metadata is
                ' fetched.
                Throw New Exception("At least one Property name Is required.")
            End If

            idoPropertyList = GetPropertyList(idoName)

            'create datatable
            table = New DataTable(idoName)
            For Each propertyName As String In propertyList
                For Each idoProprty As PropertyInfo In idoPropertyList
                    ' Names are matched after trimming and uppercasing, but the column keeps the
                    ' caller's spelling. If the same name is requested twice, the Contains check
                    ' keeps only the first column.
                    If idoProprty.Name.Trim().ToUpper() = propertyName.Trim().ToUpper() And Not table.Columns.Contains(propertyName) Then
                        ' Date, Double, Long and Integer map to matching .NET types, and every
                        ' other IDO type becomes a String column.
                        Dim columnDataType As IDODataType = GetMongooseDataType(idoProprty.DataType)
                        col = Nothing
                        Select Case columnDataType
                            Case IDODataType.[Date]
                                col = table.Columns.Add(propertyName, GetType(DateTime))
                            Case IDODataType.[Double]
                                col = table.Columns.Add(propertyName, GetType(Double))
                            Case IDODataType.[Long]
                                col = table.Columns.Add(propertyName, GetType(Long))
                            Case IDODataType.[Integer]
                                col = table.Columns.Add(propertyName, GetType(Integer))
                            Case Else
                                col = table.Columns.Add(propertyName, GetType(String))
                        End Select
                        ' A positive length is stored only for String columns; any other column
                        ' gets -1.
                        If columnDataType = IDODataType.String AndAlso idoProprty.DataLength > 0 Then
                            col.ExtendedProperties.Add("MaxLength", idoProprty.DataLength)
                        Else
                            col.ExtendedProperties.Add("MaxLength", -1)
                        End If
                        ' ReadOnly and IsKey are what Save reads to mark an Update's property as
                        ' not modified. TableAlias is stored and never read in this file.
                        col.ExtendedProperties.Add("ReadOnly", idoProprty.IsReadOnly)
                        col.ExtendedProperties.Add("IsKey", idoProprty.IsKey)
                        col.ExtendedProperties.Add("TableAlias", idoProprty.TableAlias)
                        ' Only the first metadata entry matching the name is used.
                        Exit For
                    End If
                Next
            Next

            Return table

        Catch ex As Exception
            Throw ex

        Finally
            idoPropertyList = Nothing
            ' Clearing table here runs after Return has taken the reference, so the caller still
            ' gets the built table.
            table = Nothing
            col = Nothing

        End Try

    End Function

    ''' <summary>
    ''' Sends every Added, Modified and Deleted row of the table to the IDO named by TableName in
    ''' one request, then writes the returned IDs and values back. AcceptChanges runs only after the
    ''' returned values are written, so those writes are not later sent as changes, and an exception
    ''' from the service leaves the table's pending changes in place.
    ''' </summary>
    Public Sub Save(ByRef updateDataTable As DataTable)

        Dim request As UpdateCollectionRequest = Nothing
        Dim i As Integer = Nothing
        Dim row As DataRow = Nothing
        Dim newItem As UpdateCollectionRequestDataItem = Nothing
        Dim newProperty As UpdateCollectionRequestDataItemProperty = Nothing

        Dim value As String = Nothing

        Dim serializer As System.Xml.Serialization.XmlSerializer = Nothing
        Dim wrInputDocument As XDocument = Nothing

        Dim updateResponse As UpdateCollectionResponse = Nothing
        Dim responseItem As UpdateCollectionResponseDataItem = Nothing
        Dim responseProperty As UpdateCollectionResponseDataItemProperty = Nothing
        Dim dateValue As DateTime = Nothing

        Try

            'exit if no data to save
            If updateDataTable Is Nothing OrElse updateDataTable.Columns.Count = 0 OrElse updateDataTable.Rows.Count = 0 OrElse updateDataTable.GetChanges Is Nothing OrElse updateDataTable.GetChanges().Rows.Count = 0 Then
                ' Returns without sending anything when the table is missing, has no columns or
                ' rows, or has no pending changes. Because of this, an empty Save makes no call to
                ' the service.
                Return
            End If

            'gaurd
            If updateDataTable.TableName.Trim() = "" Then
                ' A blank table name is rejected before the request is built.
                Throw New Exception("DataTable must be named with IDO name")
            End If

            'create request
            request = New UpdateCollectionRequest
            ' The protocol version comes from ValidateRuntimeUrl, and the session comes from the
            ' shared _sessionId.
            request.ProtocolVersion = _protocolVersion
            request.SessionID = _sessionId
            request.RequestHeader = New UpdateCollectionRequestHeader
            request.RequestHeader.InitiatorType = ""
            request.RequestHeader.InitiatorName = ""
            request.RequestHeader.SourceName = ""
            request.RequestHeader.TargetName = ""
            request.RequestHeader.Type = "UpdateCollection"
            request.RequestHeader.RequestData = New UpdateCollectionRequestData
            request.RequestHeader.RequestData.UpdateCollection = New UpdateCollectionRequestDataUpdateCollection
            request.RequestHeader.RequestData.UpdateCollection.Name = updateDataTable.TableName
            request.RequestHeader.RequestData.UpdateCollection.LinkBy = Nothing ' can be used to add parent object linkage to request
            request.RequestHeader.RequestData.UpdateCollection.CollectionID = ""
            request.RequestHeader.RequestData.UpdateCollection.RefreshAfterUpdate = "Y"
            request.RequestHeader.RequestData.UpdateCollection.ItemList = New UpdateCollectionRequestDataItems
            request.RequestHeader.RequestData.UpdateCollection.ItemList.Items = New List(Of UpdateCollectionRequestDataItem)

            'add items to request
            For i = 0 To updateDataTable.Rows.Count - 1

                'get modified row at i
                row = updateDataTable.Rows(i)

                'ignore unchaned rows
                If row.RowState <> DataRowState.Unchanged Then

                    'if not adding a new item- gaurd against no ItemId column
                    If Not updateDataTable.Columns.Contains("_ItemId") Then
                        ' Added rows may be saved without an _ItemId column. The first Modified or
                        ' Deleted row aborts the whole Save before anything is sent.
                        Select Case row.RowState
                            Case DataRowState.Deleted, DataRowState.Modified
                                Throw New Exception("The [_ItemId] field is required for updates")
                        End Select
                    End If

                    'add item details
                    newItem = New UpdateCollectionRequestDataItem
                    ' ItemNo is the row's index in the whole table, unchanged rows included. For
                    ' example, if row 0 is unchanged, row 1 modified and row 2 added, the items
                    ' carry "1" and "2", and the write-back loop uses those numbers to find the
                    ' rows again.
                    newItem.ItemNo = i.ToString()
                    newItem.UseKeys = "N"
                    newItem.Properties = New List(Of UpdateCollectionRequestDataItemProperty)

                    'get item action(s) and identifcation
                    Select Case row.RowState
                        Case DataRowState.Added
                            newItem.Action = "Insert"
                            newItem.ID = ""
                            Exit Select
                        Case DataRowState.Modified
                            newItem.Action = "Update"
                            newItem.ID = row("_ItemId").ToString()
                            Exit Select
                        Case DataRowState.Deleted
                            newItem.Action = "Delete"
                            ' A Deleted row's current values cannot be read, so the ID is taken
                            ' from its Original version.
                            newItem.ID = row("_ItemId", DataRowVersion.Original).ToString()
                            Exit Select
                        Case Else
                            newItem.Action = "None"
                            newItem.ID = ""
                            Exit Select
                    End Select

                    'get property details (columns)
                    For Each col As DataColumn In updateDataTable.Columns

                        'skip _ItemId column- it is the ID not a property
                        If col.ColumnName <> "_ItemId" Then

                            'create new item property to add
                            newProperty = New UpdateCollectionRequestDataItemProperty
                            newProperty.Name = col.ColumnName
                            ' The flag stays "Y" for every Added or Deleted row. Only Modified
                            ' rows can have key or read-only columns switched to "N" from the
                            ' extended properties that GetDataTable sets.
                            newProperty.Modified = "Y"

                            'don't try to update database for columns that have IsKey or ReadOnly extended properties
                            If row.RowState = DataRowState.Modified Then
                                If col.ExtendedProperties IsNot Nothing Then
                                    If col.ExtendedProperties.ContainsKey("IsKey") AndAlso CBool(col.ExtendedProperties("IsKey")) = True Then
                                        newProperty.Modified = "N"
                                    Else
                                        If col.ExtendedProperties.ContainsKey("ReadOnly") AndAlso CBool(col.ExtendedProperties("ReadOnly")) = True Then
                                            newProperty.Modified = "N"
                                        End If
                                    End If
                                End If
                            End If

                            'set value based on the rowstate
                            value = Nothing
                            Select Case row.RowState
                                Case DataRowState.Added, DataRowState.Modified
                                    'use the current version
                                    If Not row.IsNull(col) Then
                                        ' A DBNull value leaves value as Nothing, so the property
                                        ' is sent with no value.
                                        value = row(col).ToString()
                                    End If
                                    Exit Select
                                Case DataRowState.Deleted
                                    'use the original version
                                    If row.HasVersion(DataRowVersion.Original) AndAlso Not row.IsNull(col, DataRowVersion.Original) Then
                                        value = row(col, DataRowVersion.Original).ToString()
                                    End If
                                    Exit Select
                            End Select

                            'format dates yyyymmdd hh:mn:ss.sss
                            If col.DataType.Name.ToLower() = "datetime" AndAlso value IsNot Nothing Then
                                ' The DateTime is read back from its ToString text and written in
                                ' the fixed invariant format the service uses in both directions.
                                value = CDate(value).ToString("yyyyMMdd HH:mm:ss.fff", CultureInfo.InvariantCulture)
                            End If

                            'add value to property and add to item
                            newProperty.Value = value
                            newItem.Properties.Add(newProperty)

                        End If

                    Next

                    'dd the new Item to the request
                    request.RequestHeader.RequestData.UpdateCollection.ItemList.Items.Add(newItem)

                End If

            Next

            'send Request and retrieve Response
            serializer = New XmlSerializer(GetType(UpdateCollectionRequest))
            ' Serializes the typed request into XML so that GetWebResponse receives an XDocument,
            ' the same input Fill builds from text.
            Using tempMemoryStream As System.IO.MemoryStream = New System.IO.MemoryStream()

                serializer.Serialize(tempMemoryStream, request)
                tempMemoryStream.Flush()
                ' The stream has to be rewound after writing. Otherwise XDocument.Load would start
                ' reading at the end and find no document.
                tempMemoryStream.Seek(0, SeekOrigin.Begin)

                wrInputDocument = XDocument.Load(tempMemoryStream)

            End Using

            updateResponse = GetWebResponse(Of UpdateCollectionResponse)(wrInputDocument)

            'validate response
            If updateResponse Is Nothing Then
                ' If GetWebResponse returns Nothing, the method throws, and the table keeps its
                ' pending changes because AcceptChanges has not run.
                Throw New Exception("Could not process request.")
            End If

            'gaurd for ErrorInfo
            If Not updateResponse.ResponseHeader.ErrorInfo Is Nothing AndAlso Not updateResponse.ResponseHeader.ErrorInfo.Message Is Nothing AndAlso updateResponse.ResponseHeader.ErrorInfo.Message.Trim() <> "" Then
                Throw New Exception(updateResponse.ResponseHeader.ErrorInfo.Message)
            End If

            ' update ItemIds and values in sourceDataTable using ItemList
            If updateResponse.ResponseHeader.ResponseData.UpdateCollection.ItemList.Items.Count = request.RequestHeader.RequestData.UpdateCollection.ItemList.Items.Count Then
                ' Reached only when the response lists exactly as many items as were sent;
                ' otherwise no IDs or values are copied back.
                For Each responseItem In updateResponse.ResponseHeader.ResponseData.UpdateCollection.ItemList.Items

                    'set index from ItemNo
                    i = CInt(responseItem.ItemNo)

                    ' An ItemNo past the last row, or of a deleted row, is ignored.
                    If updateDataTable.Rows.Count > i AndAlso updateDataTable.Rows(i).RowState <> DataRowState.Deleted Then

                        'set ItemId value
                        If updateDataTable.Columns.Contains("_ItemId") Then updateDataTable.Rows(i)("_ItemId") = responseItem.ID

                        'loop through properties and add value
                        For Each responseProperty In responseItem.Properties

                            ' CInt on ItemNo above throws if the service returns a non-numeric
                            ' item number.
                            value = responseProperty.Value

                            If updateDataTable.Columns.Contains(responseProperty.Name) Then

                                ' Blank returned text becomes DBNull, so a whitespace-only string
                                ' never comes back into a column.
                                If value Is Nothing OrElse value.Trim() = "" Then
                                    updateDataTable.Rows(i)(responseProperty.Name) = System.DBNull.Value

                                ElseIf updateDataTable.Columns(responseProperty.Name).DataType.Name.ToLower() = "datetime" Then
                                    dateValue = Nothing
                                    ' A returned date in any other format leaves the cell as it
                                    ' was.
                                    If Date.TryParseExact(value, "yyyyMMdd HH:mm:ss.fff", CultureInfo.InvariantCulture, DateTimeStyles.None, dateValue) = True Then
                                        updateDataTable.Rows(i)(responseProperty.Name) = dateValue
                                    End If

                                Else
                                    ' The text is converted to the column's type on assignment,
                                    ' and a failed conversion throws before AcceptChanges runs.
                                    updateDataTable.Rows(i)(responseProperty.Name) = value
                                End If

                            End If

                        Next

                    End If

                Next
            End If

            'Complete any existing transactions on the table or database
            updateDataTable.AcceptChanges()

        Catch ex As Exception
            Throw ex

        Finally
            request = Nothing
            i = Nothing
            row = Nothing
            newItem = Nothing
            newProperty = Nothing
            value = Nothing
            serializer = Nothing
            wrInputDocument = Nothing
            updateResponse = Nothing
            responseItem = Nothing
            responseProperty = Nothing
            dateValue = Nothing

        End Try

    End Sub

    ''' <summary>
    ''' Calls the named method on the named collection, sending every argument as a by-reference
    ''' parameter. The returned parameter values are written back into the same positions of the
    ''' caller's list, so the list serves as both input and output.
    ''' </summary>
    Public Sub CallMethod(ByVal collection As String, ByVal method As String, ByRef args As List(Of String))

        Dim request As InvokeRequest = Nothing
        Dim response As InvokeResponse = Nothing

        Try

            request = New InvokeRequest
            request.ProtocolVersion = _protocolVersion
            request.SessionID = _sessionId
            request.RequestHeader = New InvokeRequestHeader
            request.RequestHeader.Type = "Invoke"
            request.RequestHeader.RequestData = New InvokeRequestData
            request.RequestHeader.RequestData.Name = collection
            request.RequestHeader.RequestData.Method = method
            request.RequestHeader.RequestData.ParameterList = New InvokeRequestParameters
            request.RequestHeader.RequestData.ParameterList.Parameters = New List(Of InvokeRequestParameter)

            If Not args Is Nothing AndAlso args.Count > 0 Then
                For Each value As String In args
                    ' An empty or Nothing argument is sent with a Nothing value; parameters keep
                    ' the list's order.
                    request.RequestHeader.RequestData.ParameterList.Parameters.Add(New InvokeRequestParameter With {.[ByRef] = "Y", .Value = If(Not String.IsNullOrEmpty(value), value, Nothing)})
                Next
            End If

            ' This overload takes the typed request object, whereas Fill and Save pass an
            ' XDocument they built themselves.
            response = GetWebResponse(Of InvokeRequest, InvokeResponse)(request)
            If response Is Nothing Then
                Throw New Exception("Could not process request.")
            End If

            ' Any non-blank error message becomes an exception before args is modified.
            If Not response.ResponseHeader.ErrorInfo Is Nothing AndAlso Not response.ResponseHeader.ErrorInfo.Message Is Nothing AndAlso response.ResponseHeader.ErrorInfo.Message.Trim() <> "" Then
                Throw New Exception(response.ResponseHeader.ErrorInfo.Message)
            End If

            ' Values are copied back only when the response returns exactly as many parameters as
            ' were sent. Otherwise, or when args is Nothing or empty, the caller's list is left
            ' unchanged.
            If Not args Is Nothing AndAlso args.Count > 0 AndAlso args.Count = response.ResponseHeader.ResponseData.Parameters.Parameters.Count Then
                For i As Integer = 0 To response.ResponseHeader.ResponseData.Parameters.Parameters.Count - 1
                    args(i) = response.ResponseHeader.ResponseData.Parameters.Parameters(i).Value
                Next
            End If

        Catch ex As Exception
            Throw ex

        Finally
            request = Nothing
            response = Nothing

        End Try

    End Sub

    ''' <summary>
    ''' Turns a user-supplied runtime URL into the request-service URL in _runtimeUrl. It asks the
    ''' server's configuration service for the app URL and protocol version, and carries over the
    ''' configgroup from the runtime URL and the id from the app URL.
    ''' </summary>
    Private Sub ValidateRuntimeUrl(ByVal uncorrectedRuntimeUrl As String)

        Dim runtimeUrl As Uri = Nothing
        Dim baseUri As String = ""
        Dim runtimeQueryStringParams As System.Collections.Specialized.NameValueCollection = Nothing
        Dim configUri As String = ""
        Dim configRequest As GetConfigurationsRequest = Nothing
        Dim configResponse As GetConfigurationsResponse = Nothing
        Dim appUrl As String = ""
        Dim appUri As Uri = Nothing
        Dim appGroup As String = ""
        Dim runtimeParameters As List(Of String) = Nothing

        Try

            ' The shared fields are reset first, so if a later step throws they stay blank and the
            ' protocol version stays at 5.00.
            _runtimeUrl = ""
            _configGroup = ""
            _protocolVersion = "5.00"
            _sessionId = ""

            'gaurd
            If uncorrectedRuntimeUrl Is Nothing OrElse uncorrectedRuntimeUrl.Trim() = "" Then
                Throw New Exception("Invalid IDO Runtime URL")
            End If

            'Create the URI
            Try
                ' A malformed or relative URL makes the Uri constructor throw, and that exception
                ' is replaced with one generic message.
                runtimeUrl = New Uri(uncorrectedRuntimeUrl)
            Catch ex As Exception
                Throw New Exception("Invalid IDO Runtime URL")
            End Try

            'get IDO Url string (scheme, host, port, etc)
            baseUri = runtimeUrl.GetLeftPart(UriPartial.Authority)

            'get IDO Runtime Querystring parameters
            runtimeQueryStringParams = System.Web.HttpUtility.ParseQueryString(runtimeUrl.Query)

            ' Only the configgroup parameter is read, compared without regard to case. A key
            ' present with a blank value leaves _configGroup empty.
            For Each key As String In runtimeQueryStringParams.AllKeys

                'get ConfigGroup
                If key.ToLower() = "configgroup" AndAlso runtimeQueryStringParams(key).Trim() <> "" Then
                    _configGroup = runtimeQueryStringParams(key)
                    Continue For
                End If

                ' ignore other IDO Runtime parameters (may be needed by generic IDO URL Fetcher
            Next

            'Create configuration request URL
            configUri = baseUri & "/idorequestservice/configserver.aspx" & If(_configGroup <> "", "?configgroup=" & _configGroup, "")

            'Web request for Configurations
            configRequest = New GetConfigurationsRequest
            ' The configuration request goes out before the real protocol version is known, so it
            ' uses the 5.00 default and the empty session set above.
            configRequest.ProtocolVersion = _protocolVersion
            configRequest.SessionID = _sessionId
            configRequest.RequestHeader = New GetConfigurationsRequestHeader

            configRequest.RequestHeader.ConfigGroup = _configGroup
            configRequest.RequestHeader.Type = "GetConfigurations"

            'get config
            configResponse = GetConfigurationsInternal(configUri, configRequest)

            'validate
            If configResponse Is Nothing Then
                ' A Nothing response, an error message or an empty Configs list each end
                ' validation with an exception, and the reset fields are left blank.
                Throw New Exception("Could not validate IDO Runtime URL")
            End If

            'gaurd for ErrorInfo
            If Not configResponse.ResponseHeader.ErrorInfo Is Nothing AndAlso Not configResponse.ResponseHeader.ErrorInfo.Message Is Nothing AndAlso configResponse.ResponseHeader.ErrorInfo.Message.Trim() <> "" Then
                Throw New Exception(configResponse.ResponseHeader.ErrorInfo.Message)
            End If

            ' gaurd for valid config
            If configResponse.ResponseHeader.ResponseData.Configs Is Nothing OrElse configResponse.ResponseHeader.ResponseData.Configs.Count = 0 Then
                Throw New Exception("Invalid IDO configuration on server")
            End If

            ' get protocol version from config
            _protocolVersion = configResponse.ProtocolVersion

            ' get app url and application(id-must be first 'AppURL' parameter returned)
            appUrl = configResponse.ResponseHeader.ResponseData.Configs(0).AppURL
            ' Only the first returned configuration is used, and its AppURL must not be blank.
            If appUrl Is Nothing OrElse appUrl.Trim() = "" Then
                Throw New Exception("Invalid IDO configuration on server")
            End If

            'get id/commitNumber value from appUrl
            appUri = New Uri(appUrl)
            ' Uri.Query includes the leading "?", so it is non-empty whenever the app URL has a
            ' query. An id value found there is later appended to the runtime URL.
            If appUri.Query.Trim() <> "" Then
                Dim appUriQueryParams As System.Collections.Specialized.NameValueCollection = System.Web.HttpUtility.ParseQueryString(appUri.Query)
                For Each key As String In appUriQueryParams.AllKeys
                    'get id from AppUrl
                    If key.ToLower() = "id" AndAlso appUriQueryParams(key).Trim() <> "" Then
                        appGroup = appUriQueryParams(key)
                        Continue For
                    End If

                    ' ignore other  parameters
                Next
            End If

            'if we have made it to this point, set validated properties

            'Runtime URL
            _runtimeUrl = baseUri & "/idorequestservice/requestservice.aspx"
            ' Only parameters that have a value are appended. For example, configgroup "G1" and id
            ' "A1" give requestservice.aspx?configgroup=G1&id=A1, and with neither value the URL
            ' has no query at all.
            runtimeParameters = New List(Of String)
            If _configGroup.Trim() <> "" Then runtimeParameters.Add("configgroup=" & _configGroup)
            If appGroup.Trim() <> "" Then runtimeParameters.Add("id=" & appGroup)
            If runtimeParameters.Count > 0 Then _runtimeUrl = _runtimeUrl & "?" & String.Join("&", runtimeParameters.ToArray())

        Catch ex As Exception
            Throw ex

        Finally
            runtimeUrl = Nothing
            baseUri = Nothing
            runtimeQueryStringParams = Nothing
            configUri = Nothing
            configRequest = Nothing
            configResponse = Nothing
            appUrl = Nothing
            appUri = Nothing
            appGroup = Nothing
            runtimeParameters = Nothing

        End Try

    End Sub

#End Region

End Class

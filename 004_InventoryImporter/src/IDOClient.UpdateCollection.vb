' Sends update and invoke requests to a remote IDO service, turning DataTable row changes into
' request items and writing the server's results back into the same rows. Save walks the changed
' rows and maps each row state to Insert, Update or Delete. It formats each value by the property
' type from GetPropertyList, serializes the request to an XDocument and posts it with
' GetWebResponse. It then copies the returned IDs and values back by ItemNo, which is the row
' index, and calls AcceptChanges. Exec and Save both need _url and _sessionID from a prior login,
' and both reopen the session once and retry when the error text points to a lost session.
Imports System.Globalization
Imports System.Xml.Serialization
Imports System.IO

Partial Public Class IDOClient
    Implements IDisposable

    ''' <summary>
    ''' Builds one request item from a row. It keeps the same rules as the loop in Save, but reads
    ''' the property types from the templates list for this collection and reads the key flags from
    ''' each column's ExtendedProperties. Columns with no matching property are treated as String.
    ''' </summary>
    Private Function CreateUpdateRequestItem(templates As Dictionary(Of String, List(Of PropertyInfo)), collection As String, ByRef dr As DataRow) As UpdateCollectionRequestDataItem

        Try
            'set up update item
            Dim idx As Integer = dr.Table.Rows.IndexOf(dr)

            Dim ui As New UpdateCollectionRequestDataItem With {.ItemNo = idx.ToString, .UseKeys = "N", .ID = ""}
            'set id for update/insert 
            If dr.Table.Columns.Contains("_ItemId") Then
                ' A deleted row throws when its current version is read, so its tracking ID has to
                ' come from the Original version.
                Select Case dr.RowState
                    Case DataRowState.Added, DataRowState.Modified
                        ui.ID = dr("_ItemId").ToString
                    Case DataRowState.Deleted
                        ui.ID = dr("_ItemId", DataRowVersion.Original).ToString
                End Select
            End If
            ' An empty ID comes from a missing _ItemId column, an empty cell or an unchanged row.
            ' In that case UseKeys "Y" tells the request to locate the record by its key
            ' properties instead of by ID.
            If ui.ID = "" Then ui.UseKeys = "Y"
            'action
            Select Case dr.RowState
                Case DataRowState.Added
                    ui.Action = "Insert"
                Case DataRowState.Modified
                    ui.Action = "Update"
                Case DataRowState.Deleted
                    ui.Action = "Delete"
                Case Else
                    ui.Action = "None"
            End Select

            'set properties
            ui.Properties = New List(Of UpdateCollectionRequestDataItemProperty)
            For Each dc As DataColumn In dr.Table.Columns
                ' _ItemId is only a local tracking column and is never sent as a property.
                If dc.ColumnName <> "_ItemId" Then
                    Dim up As New UpdateCollectionRequestDataItemProperty With {.Name = dc.ColumnName, .Modified = "N"}
                    ' Added and deleted rows flag every column as modified. Modified rows flag
                    ' every column except those marked IsKey or ReadOnly, even when the column's
                    ' value did not change.
                    Select Case dr.RowState
                        Case DataRowState.Added, DataRowState.Deleted
                            up.Modified = "Y"
                        Case DataRowState.Modified
                            up.Modified = "Y"
                            'not modifiable
                            If dc.ExtendedProperties.ContainsKey("IsKey") AndAlso CBool(dc.ExtendedProperties("IsKey")) = True Then up.Modified = "N"
                            If dc.ExtendedProperties.ContainsKey("ReadOnly") AndAlso CBool(dc.ExtendedProperties("ReadOnly")) = True Then up.Modified = "N"
                    End Select
                    Dim dt As IDODataType = IDODataType.String
                    ' Names match without regard to case, so a column "qty" picks up the type of a
                    ' property "Qty".
                    If templates.ContainsKey(collection) AndAlso templates.Item(collection).Any(Function(p) p.Name.ToLower = dc.ColumnName.ToLower) Then
                        dt = GetMongooseDataTypeInternal(templates.Item(collection).Where(Function(p) p.Name.ToLower = dc.ColumnName.ToLower).FirstOrDefault.DataType)
                    End If

                    Dim v As String = Nothing
                    ' v stays Nothing for null cells. Deleted rows read the Original version
                    ' because the current one is inaccessible.
                    Select Case dr.RowState
                        Case DataRowState.Deleted
                            If dr.HasVersion(DataRowVersion.Original) Then
                                If Not dr.IsNull(dc, DataRowVersion.Original) Then v = dr(dc, DataRowVersion.Original).ToString
                            End If
                        Case Else
                            If Not dr.IsNull(dc) Then v = dr(dc).ToString
                    End Select

                    ' In VB a Nothing string equals "", so both null and empty values skip
                    ' formatting and go straight to quote escaping.
                    If v = "" Then GoTo setprop
                    Select Case dt
                        Case IDODataType.Guid, IDODataType.Object, IDODataType.String
                            'nothing to do
                        Case IDODataType.Date
                            ' IsDate and CDate parse with the current culture, but the output is
                            ' always invariant, an eight-digit date, a space, then the time with
                            ' milliseconds, for example "... 14:05:07.000".
                            If IsDate(v) Then v = CDate(v).ToString("yyyyMMdd HH:mm:ss.fff", CultureInfo.InvariantCulture)
                        Case IDODataType.Decimal
                            ' The value always gets five decimals, so "12.5" becomes "12.50000".
                            ' No culture is passed, so the decimal separator follows the current
                            ' culture.
                            If IsNumeric(v) Then v = CDec(v).ToString("0.00000")
                        Case IDODataType.Integer
                            ' CInt rounds half to even, so "6.5" sends "6" and "7.5" sends "8". A
                            ' value outside the Int32 range throws, and the exception leaves the
                            ' method.
                            If IsNumeric(v) Then v = CInt(v).ToString
                    End Select

setprop:
                    ' Every single quote is doubled, so "it's" is sent as "it''s". A Nothing value
                    ' is passed through untouched.
                    If v IsNot Nothing AndAlso TypeOf v Is String Then
                        If CStr(v).Contains("'") Then
                            v = CStr(v).Replace("'", "''")
                        End If
                    End If
                    up.Value = v
                    ui.Properties.Add(up)
                End If
            Next
            Return ui
        Catch ex As Exception
            Throw ex
        End Try

    End Function

    ''' <summary>
    ''' Applies one response item to the row at ItemNo in ds.Tables(collection). It reads types from
    ''' templates, as CreateUpdateRequestItem does, and recurses into nested child results.
    ''' </summary>
    Private Sub RetrieveUpdateResponseItem(ByRef ds As DataSet, collection As String, templates As Dictionary(Of String, List(Of PropertyInfo)), item As UpdateCollectionResponseDataItem)

        Try
            'set up ado table
            Dim dt As DataTable = ds.Tables(collection)
            ' ItemNo is the row index that was sent in the request, so it selects the same row
            ' again.
            Dim i As Integer = CInt(item.ItemNo)

            If dt.Rows.Count >= i Then
                'add key field when missing - not backing up into IDO so only used here to track updates
                If Not dt.Columns.Contains("_ItemId") Then
                    ' The column is added on first use. From then on, later saves send the stored
                    ' ID with UseKeys "N" instead of locating rows by key.
                    dt.Columns.Add("_ItemId", GetType(String))
                End If
                dt.Rows(i).Item("_ItemId") = item.ID


                'set properties
                For p As Integer = 0 To item.Properties.Count - 1
                    Dim pi As String = item.Properties(p).Name
                    Dim pv As Object = item.Properties(p).Value
                    'update fields with POSTED data if ido is assigned and column found
                    If pv IsNot Nothing Then
                        If dt.Columns.Contains(pi) Then
                            Dim dtype As IDODataType = IDODataType.String
                            If templates.ContainsKey(collection) AndAlso templates.Item(collection).Any(Function(ip) ip.Name.ToLower = pi.ToLower) Then
                                dtype = GetMongooseDataTypeInternal(templates.Item(collection).Where(Function(ip) ip.Name.ToLower = pi.ToLower).FirstOrDefault.DataType)
                            End If
                            ' The CLR type name of the column, such as "Decimal", "Int32" or
                            ' "DateTime", decides whether a typed value or a string is stored.
                            Dim dc As String = dt.Columns(pi).DataType.Name
                            Select Case dtype
                                Case IDODataType.Date
                                    'datetime fields - parse datetime assumes default locale -US
                                    Try
                                        ' The reply must match the send format exactly. Any parse
                                        ' failure is swallowed and the cell is left unchanged.
                                        ' String columns get a dashed year-month-day text instead.
                                        Dim newdate As Date = Date.ParseExact(pv.ToString, "yyyyMMdd HH:mm:ss.fff", CultureInfo.InvariantCulture)
                                        If dc = "Date" Or dc = "DateTime" Then
                                            dt.Rows(i).Item(pi) = newdate
                                        Else
                                            dt.Rows(i).Item(pi) = newdate.ToString("yyyy-MM-dd HH:mm:ss.fff")
                                        End If
                                    Catch
                                    End Try
                                Case IDODataType.Decimal
                                    'decimal data
                                    If IsNumeric(pv) Then
                                        Dim pval As Decimal = CDec(pv)
                                        If dc = "Decimal" Then
                                            dt.Rows(i).Item(pi) = pval
                                        Else
                                            ' A decimal going into a column that is not Decimal is
                                            ' stored as text with five places, so 3 becomes
                                            ' "3.00000".
                                            dt.Rows(i).Item(pi) = pval.ToString("0.00000")
                                        End If
                                    End If
                                Case IDODataType.Integer
                                    'integer data
                                    If IsNumeric(pv) Then
                                        Dim pval As Integer = CInt(pv)
                                        If dc = "Int32" Then
                                            dt.Rows(i).Item(pi) = pval
                                        Else
                                            ' A non-Int32 column receives the integer in the same
                                            ' five-place text, so 42 becomes "42.00000".
                                            dt.Rows(i).Item(pi) = pval.ToString("0.00000") ' should always be zero
                                        End If
                                    End If
                                Case IDODataType.Guid, IDODataType.Object, IDODataType.String
                                    'string
                                    dt.Rows(i).Item(pi) = pv.ToString
                            End Select
                        End If
                    End If
                Next
                'add any returned child collection update results
                If item.NestedUpdate IsNot Nothing AndAlso item.NestedUpdate.CollectionID <> "" Then
                    ' Each child result is written to the table named by NestedUpdate.Name in the
                    ' same DataSet. The child's ItemNo indexes that table's rows, not the
                    ' parent's.
                    For Each child As UpdateCollectionResponseDataItem In item.NestedUpdate.ItemList.Items
                        RetrieveUpdateResponseItem(ds, item.NestedUpdate.Name, templates, child)
                    Next
                End If
            End If
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    Public Sub Save(ByRef ido As DataTable)
        ' Starts with retry False, which allows exactly one session reopen and retry.
        Save(ido, False)
    End Sub

    Private Sub Save(ByRef ido As DataTable, retry As Boolean)
        Try
            If String.IsNullOrEmpty(_url) Then Throw New Exception("Invalid runtime URL.")
            If String.IsNullOrEmpty(_sessionID) Then Throw New Exception("You must login first.")
            If ido Is Nothing Then Throw New Exception("IDO DataTable missing or no data supplied.")
            If ido.TableName.Trim = "" Then Throw New Exception("IDO DataTable not named.")
            ' With no columns, no rows or no pending changes, the method returns without a network
            ' call and without AcceptChanges.
            If ido.Columns.Count = 0 OrElse ido.Rows.Count = 0 OrElse ido.GetChanges Is Nothing OrElse ido.GetChanges.Rows.Count = 0 Then Exit Sub

            ' All changed rows go into one request for the table's collection, with LinkBy left
            ' Nothing and an empty CollectionID.
            Dim req As New UpdateCollectionRequest With {.ProtocolVersion = _protocolVersion, .SessionID = _sessionID, .RequestHeader = New UpdateCollectionRequestHeader With {.InitiatorType = "", .InitiatorName = "", .SourceName = "", .TargetName = "", .Type = "UpdateCollection", .RequestData = New UpdateCollectionRequestData With {.UpdateCollection = New UpdateCollectionRequestDataUpdateCollection With {.Name = ido.TableName, .LinkBy = Nothing, .CollectionID = "", .RefreshAfterUpdate = "Y", .ItemList = New UpdateCollectionRequestDataItems With {.Items = New List(Of UpdateCollectionRequestDataItem)}}}}}

            'get columns
            Dim cols As New List(Of String)
            For Each dc As DataColumn In ido.Columns
                cols.Add(dc.ColumnName)
            Next

            'assume all key fields (in case caller is restructuring the update sequentially to allow new foreign rows)
            Dim keyList As New List(Of String)

            're-retrieve IDO properties as a cross check
            Dim idoprops As List(Of PropertyInfo) = GetPropertyList(ido.TableName)

            ' Key columns come from the server's property list here, not from column
            ' ExtendedProperties as in CreateUpdateRequestItem.
            For Each pi As PropertyInfo In idoprops
                If pi.IsKey = True Then keyList.Add(pi.Name)
            Next

            For Each dr As DataRow In ido.Rows
                ' Unchanged and detached rows are skipped, so ItemNo values can have gaps. If only
                ' rows 0 and 2 changed, items "0" and "2" are sent.
                If Not (dr.RowState = DataRowState.Detached Or dr.RowState = DataRowState.Unchanged) Then
                    Dim idx As Integer = ido.Rows.IndexOf(dr)

                    'basic item setup
                    Dim ui As New UpdateCollectionRequestDataItem With {.ItemNo = idx.ToString, .UseKeys = "N", .ID = ""}
                    'set id for update/insert
                    If dr.Table.Columns.Contains("_ItemId") Then
                        Select Case dr.RowState
                            Case DataRowState.Added, DataRowState.Modified
                                ui.ID = dr("_ItemId").ToString
                            Case DataRowState.Deleted
                                ui.ID = dr("_ItemId", DataRowVersion.Original).ToString

                        End Select
                    End If
                    If ui.ID = "" Then ui.UseKeys = "Y"
                    'action
                    Select Case dr.RowState
                        Case DataRowState.Added
                            ui.Action = "Insert"
                            ' ID is cleared after UseKeys was already set from the _ItemId cell
                            ' above. An inserted row with a value in that cell therefore goes out
                            ' with UseKeys "N" and an empty ID.
                            ui.ID = ""
                        Case DataRowState.Modified
                            ui.Action = "Update"
                        Case DataRowState.Deleted
                            ui.Action = "Delete"
                        Case Else
                            ui.Action = "None"
                    End Select

                    'set properties
                    ui.Properties = New List(Of UpdateCollectionRequestDataItemProperty)
                    For Each dc As DataColumn In ido.Columns
                        If dc.ColumnName <> "_ItemId" Then
                            Dim up As New UpdateCollectionRequestDataItemProperty With {.Name = dc.ColumnName, .Modified = "N"}
                            Select Case dr.RowState
                                Case DataRowState.Added, DataRowState.Deleted
                                    up.Modified = "Y"
                                Case DataRowState.Modified
                                    up.Modified = "Y"
                                    'not modifiable
                                    If keyList IsNot Nothing AndAlso keyList.Contains(dc.ColumnName) Then up.Modified = "N"
                                    ' ReadOnly still comes from the column's ExtendedProperties,
                                    ' while keys come from keyList.
                                    If dc.ExtendedProperties.ContainsKey("ReadOnly") AndAlso CBool(dc.ExtendedProperties("ReadOnly")) = True Then up.Modified = "N"
                            End Select
                            Dim dt As IDODataType = IDODataType.String

                            ' A column with no matching server property, compared without regard
                            ' to case, keeps the String type and is sent unformatted.
                            If idoprops.Any(Function(p) p.Name.ToLower = dc.ColumnName.ToLower) Then
                                dt = GetMongooseDataTypeInternal(idoprops.Where(Function(p) p.Name.ToLower = dc.ColumnName.ToLower).FirstOrDefault.DataType)
                            End If

                            Dim v As String = Nothing
                            Select Case dr.RowState
                                Case DataRowState.Deleted
                                    If dr.HasVersion(DataRowVersion.Original) Then
                                        If Not dr.IsNull(dc, DataRowVersion.Original) Then v = dr(dc, DataRowVersion.Original).ToString
                                    End If
                                ' Only these three states reach this point, because the check
                                ' above has already skipped unchanged and detached rows.
                                Case DataRowState.Added, DataRowState.Modified
                                    If Not dr.IsNull(dc) Then v = dr(dc).ToString
                            End Select

                            ' Null and empty values skip the type formatting below, as in
                            ' CreateUpdateRequestItem.
                            If v = "" Then GoTo setprop
                            Select Case dt
                                Case IDODataType.Guid, IDODataType.Object, IDODataType.String
                                    'nothing to do
                                Case IDODataType.Date
                                    If IsDate(v) Then
                                        Dim datev As Date = CDate(v)
                                        ' The value is written in the same invariant pattern that
                                        ' the response parsing below expects, for example "...
                                        ' 09:30:00.000".
                                        v = datev.ToString("yyyyMMdd HH:mm:ss.fff", CultureInfo.InvariantCulture)
                                    End If
                                Case IDODataType.Decimal
                                    If IsNumeric(v) Then
                                        Dim dv As Decimal = CDec(v)
                                        ' Five fixed decimals, with the separator taken from the
                                        ' current culture, so "2" is sent as "2.00000".
                                        v = dv.ToString("0.00000")
                                    End If
                                Case IDODataType.Integer
                                    If IsNumeric(v) Then
                                        Dim iv As Integer = CInt(v)
                                        ' CInt rounds half to even, so "2.5" is sent as "2".
                                        v = iv.ToString
                                    End If
                            End Select
setprop:
                            ' Every single quote in the value is doubled before it is sent.
                            If v IsNot Nothing AndAlso TypeOf v Is String Then
                                If CStr(v).Contains("'") Then
                                    v = CStr(v).Replace("'", "''")
                                End If
                            End If
                            up.Value = v
                            ui.Properties.Add(up)
                        End If
                    Next

                    req.RequestHeader.RequestData.UpdateCollection.ItemList.Items.Add(ui)
                    idx += 1
                End If
            Next

            'Update the IDO and get the results
            Dim xmls As New XmlSerializer(GetType(UpdateCollectionRequest))
            Dim xdoc As XDocument = Nothing
            ' The request is serialized into memory and the stream is rewound. Without the Seek,
            ' XDocument.Load would start reading at the end of the stream.
            Using ms As New MemoryStream
                xmls.Serialize(ms, req)
                ms.Flush()
                ms.Seek(0, SeekOrigin.Begin)
                xdoc = XDocument.Load(ms)
            End Using
            Dim resp As UpdateCollectionResponse = GetWebResponse(Of UpdateCollectionResponse)(_url, xdoc)
            If resp Is Nothing Then Throw New Exception("Could not process request.")

            'error check
            If resp.ResponseHeader.ErrorInfo IsNot Nothing AndAlso Not String.IsNullOrEmpty(resp.ResponseHeader.ErrorInfo.Message) Then
                Throw New Exception(resp.ResponseHeader.ErrorInfo.Message)
            End If

            ' This repeats the write-back of RetrieveUpdateResponseItem inline, with types from
            ' idoprops, but it does not apply nested child results.
            For Each item As UpdateCollectionResponseDataItem In resp.ResponseHeader.ResponseData.UpdateCollection.ItemList.Items
                Dim i As Integer = CInt(item.ItemNo)

                ' ItemNo from the reply is the row index that was sent, so it selects the same row
                ' again.
                If ido.Rows.Count >= i Then
                    'add key field when missing - not backing up into IDO so only used here to track updates
                    If Not ido.Columns.Contains("_ItemId") Then
                        ido.Columns.Add("_ItemId", GetType(String))
                    End If
                    ido.Rows(i).Item("_ItemId") = item.ID

                    'set properties
                    For p As Integer = 0 To item.Properties.Count - 1
                        Dim pi As String = item.Properties(p).Name
                        Dim pv As Object = item.Properties(p).Value
                        'update fields with POSTED data which column found
                        If pv IsNot Nothing Then
                            ' Null values and properties that have no column are skipped, as in
                            ' RetrieveUpdateResponseItem.
                            If ido.Columns.Contains(pi) Then
                                Dim dtype As IDODataType = IDODataType.String
                                If idoprops.Any(Function(ip) ip.Name.ToLower = pi.ToLower) Then
                                    dtype = GetMongooseDataTypeInternal(idoprops.Where(Function(ip) ip.Name.ToLower = pi.ToLower).FirstOrDefault.DataType)
                                End If
                                Dim dc As String = ido.Columns(pi).DataType.Name
                                Select Case dtype
                                    Case IDODataType.Date
                                        'datetime fields - parse datetime assumes default locale -US
                                        Try
                                            ' Date parsing failures are swallowed and the cell
                                            ' keeps its value. A non-date column receives dashed
                                            ' text.
                                            Dim newdate As Date = Date.ParseExact(pv.ToString, "yyyyMMdd HH:mm:ss.fff", CultureInfo.InvariantCulture)
                                            If dc = "Date" Or dc = "DateTime" Then
                                                ido.Rows(i).Item(pi) = newdate
                                            Else
                                                ido.Rows(i).Item(pi) = newdate.ToString("yyyy-MM-dd HH:mm:ss.fff")
                                            End If
                                        Catch
                                        End Try
                                    Case IDODataType.Decimal
                                        'decimal data
                                        If IsNumeric(pv) Then
                                            Dim pval As Decimal = CDec(pv)
                                            If dc = "Decimal" Then
                                                ido.Rows(i).Item(pi) = pval
                                            Else
                                                ' A decimal going into a column that is not Decimal
                                                ' is stored as five-place text.
                                                ido.Rows(i).Item(pi) = pval.ToString("0.00000")
                                            End If
                                        End If
                                    Case IDODataType.Integer
                                        'integer data
                                        If IsNumeric(pv) Then
                                            Dim pval As Integer = CInt(pv)
                                            If dc = "Int32" Then
                                                ido.Rows(i).Item(pi) = pval
                                            Else
                                                ' An integer going into a non-Int32 column is stored
                                                ' as five-place text, so 7 becomes "7.00000".
                                                ido.Rows(i).Item(pi) = pval.ToString("0.00000") ' should always be zero
                                            End If
                                        End If
                                    Case IDODataType.Guid, IDODataType.Object, IDODataType.String
                                        'string
                                        ido.Rows(i).Item(pi) = pv.ToString
                                End Select
                            End If
                        End If
                    Next
                End If
            Next
            ' Marks every row Unchanged and removes deleted rows, so calling Save again right away
            ' sends nothing.
            ido.AcceptChanges()
        Catch ex As Exception
            'this handles mongoose session restarts
            If Not retry AndAlso (ex.Message.ToLower.Contains("your session has been deleted") Or ex.Message.ToLower.Contains("session id") Or ex.Message.ToLower.Contains("session count limit") Or ex.Message.ToLower.Contains("no sessions are available")) Then
                ' The session is reopened with the connection fields kept from the earlier login,
                ' then the whole save is rebuilt and resent.
                OpenSession(_https, _host, _configgroup, _username, _password, _config)
                Save(ido, True)
            Else
                Throw ex
            End If
        End Try
    End Sub

    Public Sub Exec(collection As String, method As String, ByRef args() As String)
        ' Starts with retry False, so a lost session is reopened at most once.
        Exec(collection, method, args, False)
    End Sub

    ''' <summary>
    ''' Calls a method on a collection. Each element of args is sent as a parameter, and the
    ''' returned values are written back into the same array.
    ''' </summary>
    Private Sub Exec(collection As String, method As String, ByRef args() As String, retry As Boolean)
        Try
            If String.IsNullOrEmpty(_url) Then Throw New Exception("Invalid runtime URL.")
            If String.IsNullOrEmpty(_sessionID) Then Throw New Exception("You must login first.")

            'setup invoke request
            Dim req As New InvokeRequest With {.ProtocolVersion = _protocolVersion, .SessionID = _sessionID, .RequestHeader = New InvokeRequestHeader With {.Type = "Invoke", .RequestData = New InvokeRequestData With {.Name = collection, .Method = method, .ParameterList = New InvokeRequestParameters With {.Parameters = New List(Of InvokeRequestParameter)}}}}
            'add the parameters
            If args IsNot Nothing AndAlso args.Length > 0 Then
                For Each a As String In args
                    ' Every argument is flagged ByRef. Empty and null strings are both sent as
                    ' Nothing, so the server cannot tell them apart.
                    req.RequestHeader.RequestData.ParameterList.Parameters.Add(New InvokeRequestParameter With {.ByRef = "Y", .Value = If(Not String.IsNullOrEmpty(a), a, Nothing)})
                Next
            End If
            'make the invoke call request
            Dim resp As InvokeResponse = GetWebResponse(Of InvokeRequest, InvokeResponse)(_url, req)
            If resp Is Nothing Then Throw New Exception("Could not process request.")

            'error check
            If resp.ResponseHeader.ErrorInfo IsNot Nothing AndAlso Not String.IsNullOrEmpty(resp.ResponseHeader.ErrorInfo.Message) Then
                Throw New Exception(resp.ResponseHeader.ErrorInfo.Message)
            End If

            'get and return the parameters - every parameter returned should be ByRef
            If args IsNot Nothing Then
                ' Returned values are copied back by position. With three args and two returned
                ' values, the third element keeps its old value. Extra returned values are
                ' dropped.
                For p As Integer = 0 To resp.ResponseHeader.ResponseData.Parameters.Parameters.Count - 1
                    If p < args.Length Then
                        args(p) = resp.ResponseHeader.ResponseData.Parameters.Parameters(p).Value
                    End If
                Next
            End If

        Catch ex As Exception
            'this handles mongoose session restarts
            If Not retry AndAlso (ex.Message.ToLower.Contains("your session has been deleted") Or ex.Message.ToLower.Contains("session id") Or ex.Message.ToLower.Contains("session count limit") Or ex.Message.ToLower.Contains("no sessions are available")) Then
                ' As in Save, the session is reopened once with the stored login fields, then the
                ' call is repeated with retry True.
                OpenSession(_https, _host, _configgroup, _username, _password, _config)
                Exec(collection, method, args, True)
            Else
                Throw ex
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Reports whether a name appears in the IDOCollections list, comparing trimmed, lower-case
    ''' text. An empty name, an empty list or any exception, including a failed load, returns False.
    ''' </summary>
    Private Function CanUseCollectionInternal(collection As String) As Boolean
        Try
            If String.IsNullOrEmpty(collection) Then Throw New Exception("IDO Collection Name (idoName) must be provided.")

            Dim idos As DataTable = Load("IDOCollections", "CollectionName", "", "CollectionName", 0)

            If idos.Rows.Count > 0 Then
                Dim cols As New List(Of String)

                For Each dr As DataRow In idos.Rows
                    ' Only the first column of each returned row is compared, lower-cased, so
                    ' "Items" matches a listed "items".
                    cols.Add(dr(0).ToString.ToLower)
                Next

                Return cols.Contains(collection.Trim.ToLower)
            End If
        Catch
            Return False
        End Try
        Return False
    End Function

End Class

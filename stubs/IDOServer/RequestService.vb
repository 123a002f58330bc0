' Stand-in for the ERP's IDO request service (configserver.aspx and requestservice.aspx): reads an
' IDORequest document and answers the IDOResponse that the suite's IDO clients read.
Module RequestService

    Public Function Answer(body As Byte()) As String
        Dim request As XElement = XDocument.Load(New MemoryStream(body)).Root
        Dim header As XElement = request.Element("RequestHeader")
        Dim type As String = CStr(header.Attribute("Type"))
        Dim requestData As XElement = header.Element("RequestData")
        Dim session As String = If(CStr(request.Attribute("SessionID")), "")
        Dim result As New XElement("ResponseData"), message As String = ""

        Try
            Select Case type
                Case "GetConfigurations"
                    For Each name As String In ConfigNames()
                        result.Add(New XElement("Config", New XAttribute("Name", name),
                                                New XElement("AppURL", "http://127.0.0.1:" & Port & "/IDORequestService/RequestService.aspx?id=" & name)))
                    Next
                Case "OpenSession"
                    session = OpenSession(CStr(requestData.Element("UserID")), CStr(requestData.Element("Password")), CStr(requestData.Element("ConfigName")))
                    result.Add(New XElement("UserID", CStr(requestData.Element("UserID"))), New XElement("LoginResult", "Success"))
                Case "Reserved"
                    ' DiscardMetadataCache: the metadata is computed on each request, there is no cache; the
                    ' request is told on the console.
                    Console.WriteLine(CStr(header.Attribute("Command")) & " " & CStr(header.Attribute("Configuration")))
                Case Else
                    CheckSession(session)
                    Select Case type
                        Case "LoadCollection" : result.Add(LoadCollection(requestData.Element("LoadCollection")))
                        Case "GetPropertyInfo" : result.Add(PropertyInfo(GetTable(CStr(requestData.Element("GetPropertyInfo").Attribute("Name")))))
                        Case "UpdateCollection" : result.Add(UpdateCollection(requestData.Element("UpdateCollection"), Nothing))
                        Case "Invoke"
                            Dim params As List(Of String) = requestData.Element("Parameters").Elements("Parameter").Select(Function(p) p.Value).ToList()
                            Invoke(session, CStr(requestData.Element("Name")), CStr(requestData.Element("Method")), params)
                            ' The return value is fixed at 0 here whatever the method does, and
                            ' each parameter is echoed back as marked ByRef; the real request
                            ' service returns the IDO method's own return value.
                            result.Add(New XElement("Parameters", params.Select(Function(v, i) New XElement("Parameter", New XAttribute("Seq", i), New XAttribute("ByRef", "Y"), v))),
                                       New XElement("ReturnValue", New XAttribute("VT", "3"), 0))
                        Case Else : Throw New Exception("Request type '" & type & "' is not supported.")
                    End Select
            End Select
            Data.AcceptChanges()
        Catch ex As Exception
            ' An update that fails leaves the data as it was.
            Data.RejectChanges()
            message = ex.Message
        End Try

        Dim responseHeader As New XElement("ResponseHeader", New XAttribute("Type", If(type, "")), result)
        If message <> "" Then responseHeader.Add(New XElement("ErrorMessage", message))
        ' No whitespace: the clients index the PropertyList's child nodes.
        Return New XElement("IDOResponse", New XAttribute("ProtocolVersion", "5.00"), New XAttribute("SessionID", session), responseHeader).ToString(SaveOptions.DisableFormatting)
    End Function

    ''' <summary>
    ''' One page of rows. The cursor is the number of rows already sent; RecordCap below 0 is the
    ''' default 200, 0 is all rows.
    ''' </summary>
    Private Function LoadCollection(lc As XElement) As XElement
        Dim props As List(Of String) = lc.Element("PropertyList").Elements().Select(Function(e) e.Name.LocalName).ToList()
        Dim start As Integer = If(CStr(lc.Element("LoadType")) = "NEXT", CInt(Val(CStr(lc.Element("Cursor")))), 0)
        Dim cap As Integer = CInt(Val(If(CStr(lc.Element("RecordCap")), "-1")))
        If cap < 0 Then cap = 200
        Dim more As Boolean
        Dim t As DataTable = Query(CStr(lc.Attribute("Name")), props, CStr(lc.Element("Filter")), CStr(lc.Element("OrderBy")), start, cap, more)
        Return New XElement("LoadCollection", New XAttribute("Name", t.TableName),
                            New XElement("PropertyList", t.Columns.Cast(Of DataColumn)().Select(Function(c) New XElement(c.ColumnName))),
                            New XElement("Items", t.Rows.Cast(Of DataRow)().Select(Function(r) New XElement("Item", r.ItemArray.Select(Function(v) New XElement("P", Format(v)))))),
                            New XElement("Cursor", start + t.Rows.Count),
                            New XElement("MoreItems", If(more, "true", "false")))
    End Function

    Private Function PropertyInfo(t As DataTable) As XElement
        Return New XElement("GetPropertyInfo", New XAttribute("Name", t.TableName), New XAttribute("Table", t.TableName), New XAttribute("Alias", t.TableName),
                            New XElement("IDOProperties", New XAttribute("PrimaryBaseTable", t.TableName), New XAttribute("PrimaryBaseTableAlias", t.TableName),
                                         t.Columns.Cast(Of DataColumn)().Select(Function(c) New XElement("Property",
                                             New XAttribute("Name", c.ColumnName), New XAttribute("Key", KeyNo(c)),
                                             New XElement("DataType", New XAttribute("Length", DataType(c)(2)), DataType(c)(0)),
                                             New XElement("ColumnDataType", DataType(c)(1)),
                                             New XElement("Required", If(c.AllowDBNull, "0", "1")),
                                             If(c.ReadOnly, New XElement("ReadOnly", "1"), Nothing)))))
    End Function

    ''' <summary>
    ''' Applies the items of an UpdateCollection (and of the UpdateCollections nested in them, linked
    ''' to their parent row by LinkBy) and echoes each item's ItemNo with the refreshed values.
    ''' </summary>
    Private Function UpdateCollection(uc As XElement, parent As DataRow) As XElement
        Dim name As String = CStr(uc.Attribute("Name"))
        Dim pair As XElement = uc.Element("LinkBy")?.Element("PropertyPair")
        Dim items As New XElement("Items")
        For Each item As XElement In uc.Element("Items").Elements("Item")
            Dim action As String = CStr(item.Attribute("Action"))
            Dim values As New Dictionary(Of String, Object)(StringComparer.OrdinalIgnoreCase)
            Dim changed As New List(Of String)
            For Each p As XElement In item.Elements("Property")
                values(CStr(p.Attribute("Name"))) = p.Value
                If CStr(p.Attribute("Modified")) <> "N" Then changed.Add(CStr(p.Attribute("Name")))
            Next
            If parent IsNot Nothing AndAlso pair IsNot Nothing Then
                values(CStr(pair.Attribute("Child"))) = parent(CStr(pair.Attribute("Parent")))
                changed.Add(CStr(pair.Attribute("Child")))
            End If

            Dim row As DataRow = Nothing
            If action = "Insert" OrElse action = "Update" OrElse action = "Delete" Then row = SaveRow(name, action, CStr(item.Attribute("ID")), values, changed)
            Dim echo As New XElement("Item", New XAttribute("ItemNo", If(CStr(item.Attribute("ItemNo")), "")), New XAttribute("Action", If(action, "")),
                                     New XAttribute("ID", If(row Is Nothing, If(CStr(item.Attribute("ID")), ""), CStr(row("_ItemId")))))
            If row IsNot Nothing Then
                echo.Add(values.Keys.Where(Function(k) row.Table.Columns.Contains(k)).Select(Function(k) New XElement("Property", New XAttribute("Name", k), New XAttribute("Modified", "N"), Format(row(k)))))
            End If
            echo.Add(item.Elements("UpdateCollection").Select(Function(nested) UpdateCollection(nested, row)).ToList())
            items.Add(echo)
        Next
        Return New XElement("UpdateCollection", New XAttribute("Name", If(name, "")), New XElement("CollectionID", If(CStr(uc.Element("CollectionID")), "")), items)
    End Function

End Module

' Stand-in for the ERP's IDO SOAP web service (IDOWebService.asmx): SOAP 1.1, document/literal,
' wrapped, namespace http://frontstep.com/IDOWebService, over the same data and sessions as the
' request service. DataSets travel as XmlSerializer writes them: schema and diffgram.
Module SoapService

    Private ReadOnly Soap As XNamespace = "http://schemas.xmlsoap.org/soap/envelope/"
    Private ReadOnly Ns As XNamespace = "http://frontstep.com/IDOWebService"
    Private ReadOnly Xsi As XNamespace = "http://www.w3.org/2001/XMLSchema-instance"

    Public Function Answer(body As Byte(), ByRef status As Integer) As String
        Dim op As XElement = XDocument.Load(New MemoryStream(body)).Root.Element(Soap + "Body").Elements().First()
        Dim arg = Function(n As String) op.Elements().FirstOrDefault(Function(e) e.Name.LocalName = n)
        Dim result As New XElement(Ns + (op.Name.LocalName & "Response"))

        Try
            Select Case op.Name.LocalName
                Case "GetConfigurationNames"
                    result.Add(New XElement(Ns + "GetConfigurationNamesResult", ConfigNames().Select(Function(n) New XElement(Ns + "string", n))))
                Case "CreateSessionToken"
                    result.Add(New XElement(Ns + "CreateSessionTokenResult", OpenSession(CStr(arg("strUserId")), CStr(arg("strPswd")), CStr(arg("strConfig")))))
                Case "LoadDataSet"
                    CheckSession(CStr(arg("strSessionToken")))
                    ' The rows carry their _ItemId, so that SaveDataSet finds them again.
                    Dim props As List(Of String) = CStr(arg("strPropertyList")).Split(","c).Select(Function(p) p.Trim()).Where(Function(p) p <> "").ToList()
                    If Not props.Contains("_ItemId", StringComparer.OrdinalIgnoreCase) Then props.Add("_ItemId")
                    Dim cap As Integer = CInt(arg("iRecordCap"))
                    If cap < 0 Then cap = 200
                    Dim more As Boolean
                    Dim t As DataTable = Query(CStr(arg("strIDOName")), props, CStr(arg("strFilter")), CStr(arg("strOrderBy")), 0, cap, more)
                    ' The set is named after the IDO, its table "IDO".
                    Dim ds As New DataSet(t.TableName)
                    t.TableName = "IDO"
                    ds.Tables.Add(t)
                    result.Add(ToXml(ds, "LoadDataSetResult"))
                Case "SaveDataSet"
                    CheckSession(CStr(arg("strSessionToken")))
                    Dim ds As DataSet = CType(New XmlSerializer(GetType(DataSet), New XmlRootAttribute("updateDataSet") With {.Namespace = Ns.NamespaceName}).Deserialize(arg("updateDataSet").CreateReader()), DataSet)
                    SaveDataSet(ds)
                    result.Add(ToXml(ds, "SaveDataSetResult"))
                Case "CallMethod"
                    CheckSession(CStr(arg("strSessionToken")))
                    Dim params As List(Of String) = XElement.Parse(CStr(arg("strMethodParameters"))).Elements("Parameter").Select(Function(p) p.Value).ToList()
                    Invoke(CStr(arg("strSessionToken")), CStr(arg("strIDOName")), CStr(arg("strMethodName")), params)
                    ' CallMethodResult is fixed at 0 here, and each parameter is echoed back as
                    ' marked ByRef; the real web service returns the IDO method's own return
                    ' value.
                    result.Add(New XElement(Ns + "CallMethodResult", New XAttribute(Xsi + "type", "xsd:int"), 0),
                               New XElement(Ns + "strMethodParameters", New XElement("Parameters", params.Select(Function(v) New XElement("Parameter", New XAttribute("ByRef", "Y"), v))).ToString(SaveOptions.DisableFormatting)))
                Case Else
                    Throw New Exception("Operation '" & op.Name.LocalName & "' is not supported.")
            End Select
            Data.AcceptChanges()
        Catch ex As Exception
            Data.RejectChanges()
            status = 500
            result = New XElement(Soap + "Fault", New XElement("faultcode", "soap:Server"), New XElement("faultstring", ex.Message), New XElement("detail"))
        End Try

        Return New XElement(Soap + "Envelope", New XAttribute(XNamespace.Xmlns + "soap", Soap), New XAttribute(XNamespace.Xmlns + "xsi", Xsi),
                            New XAttribute(XNamespace.Xmlns + "xsd", "http://www.w3.org/2001/XMLSchema"), New XElement(Soap + "Body", result)).ToString(SaveOptions.DisableFormatting)
    End Function

    ''' <summary>
    ''' Applies the inserted, changed and deleted rows of the set's table to the IDO the set is named
    ''' after, and writes the saved values (and new _ItemIds) back into the set.
    ''' </summary>
    Private Sub SaveDataSet(ds As DataSet)
        Dim t As DataTable = ds.Tables(0)
        For Each r As DataRow In t.Rows.Cast(Of DataRow)().ToList()
            Dim action As String
            Select Case r.RowState
                Case DataRowState.Added : action = "Insert"
                Case DataRowState.Modified : action = "Update"
                Case DataRowState.Deleted : action = "Delete"
                Case Else : Continue For
            End Select
            Dim version As DataRowVersion = If(action = "Delete", DataRowVersion.Original, DataRowVersion.Current)
            Dim values As New Dictionary(Of String, Object)(StringComparer.OrdinalIgnoreCase)
            For Each c As DataColumn In t.Columns
                values(c.ColumnName) = r(c, version)
            Next
            Dim changed = t.Columns.Cast(Of DataColumn)().Where(Function(c) action = "Insert" OrElse (action = "Update" AndAlso Not Object.Equals(r(c, DataRowVersion.Original), r(c)))).Select(Function(c) c.ColumnName)
            Dim id As String = If(action <> "Insert" AndAlso t.Columns.Contains("_ItemId"), r("_ItemId", DataRowVersion.Original).ToString(), "")
            Dim row As DataRow = SaveRow(ds.DataSetName, action, id, values, changed.ToList())
            If row IsNot Nothing Then
                For Each c As DataColumn In t.Columns
                    If row.Table.Columns.Contains(c.ColumnName) Then r(c) = row(c.ColumnName)
                Next
            End If
        Next
        ds.AcceptChanges()
    End Sub

    Private Function ToXml(ds As DataSet, name As String) As XElement
        Dim doc As New XDocument()
        Using writer As Xml.XmlWriter = doc.CreateWriter()
            Call New XmlSerializer(GetType(DataSet), New XmlRootAttribute(name) With {.Namespace = Ns.NamespaceName}).Serialize(writer, ds)
        End Using
        Return doc.Root
    End Function

End Module

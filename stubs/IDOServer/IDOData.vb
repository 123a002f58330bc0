' Stand-in for the ERP's IDO runtime: the IDO collections, sessions and methods behind the request
' service and the SOAP web service of the IDOServer stand-in. The collections are the tables of
' IDOData.xml; the metadata IDOs IdoTables, IdoProperties and IDOCollections are computed from them.
Module IDOData

    Public ReadOnly Data As New DataSet()
    ''' <summary>Open sessions: session ID (also the SOAP session token) to user name.</summary>
    Public ReadOnly Sessions As New Dictionary(Of String, String)
    ''' <summary>Tables of the data file that are the server's own settings, not IDO collections.</summary>
    Private ReadOnly ServiceTables As String() = {"Configurations", "Users", "CurrencyRates"}

#Region " Data "

    ''' <summary>
    ''' Loads the data file. Every collection gets a RowPointer (a new GUID per row), a RecordDate and the derived
    ''' _ItemId that identifies a row to updates and deletes, and its dates are moved in whole weeks
    ''' by the distance from the data file's DataDate to today, so the data stays recent.
    ''' </summary>
    Public Sub LoadData(file As String)
        Data.ReadXml(file, XmlReadMode.ReadSchema)
        Dim days As Double = Math.Floor((Date.Today - CDate(Data.Tables("Configurations").Rows(0)("DataDate"))).TotalDays / 7) * 7
        For Each t As DataTable In Collections()
            t.Columns.Add("RowPointer", GetType(String))
            t.Columns.Add("RecordDate", GetType(Date))
            For Each r As DataRow In t.Rows
                r("RowPointer") = Guid.NewGuid().ToString().ToUpperInvariant()
                r("RecordDate") = Data.Tables("Configurations").Rows(0)("DataDate")
                For Each c As DataColumn In t.Columns
                    If c.DataType Is GetType(Date) AndAlso Not c.ReadOnly AndAlso Not r.IsNull(c) Then r(c) = CDate(r(c)).AddDays(days)
                Next
            Next
            t.Columns("RowPointer").ReadOnly = True
            t.Columns.Add("_ItemId", GetType(String), "RowPointer")
        Next
        Data.AcceptChanges()
    End Sub

    Private Function Collections() As IEnumerable(Of DataTable)
        Return Data.Tables.Cast(Of DataTable)().Where(Function(t) Not ServiceTables.Contains(t.TableName)).ToList()
    End Function

    Public Function ConfigNames() As IEnumerable(Of String)
        Return Data.Tables("Configurations").Rows.Cast(Of DataRow)().Select(Function(r) CStr(r("Name")))
    End Function

    Public Function IsUser(realm As String, user As String, password As String) As Boolean
        Return Data.Tables("Users").Rows.Cast(Of DataRow)().Any(Function(r) CStr(r("Realm")) = realm AndAlso
            String.Equals(CStr(r("UserName")), user, StringComparison.OrdinalIgnoreCase) AndAlso CStr(r("Password")) = password)
    End Function

    ''' <summary>
    ''' The collection of that name (any case), or a computed metadata IDO.
    ''' </summary>
    Public Function GetTable(name As String) As DataTable
        Dim t As DataTable = Collections().FirstOrDefault(Function(x) String.Equals(x.TableName, name, StringComparison.OrdinalIgnoreCase))
        If t IsNot Nothing Then Return t
        Dim spec As String
        Select Case If(name, "").ToLowerInvariant()
            Case "idotables" : spec = "IdoTables:CollectionName,TableName,TableAlias,TableType#"
            Case "idoproperties" : spec = "IdoProperties:CollectionName,PropertyName,PropertyType#,ColumnTableAlias,EffectiveDataType,EffectiveColumnDataType,EffectiveDataLength#,EffectiveIsReadOnly,EffectiveIsRequired,IsReadOnly#,IsKey#,DerOrgEffDataType"
            Case "idocollections" : spec = "IDOCollections:CollectionName,ServerName"
            Case Else : Throw New Exception("IDO collection '" & name & "' was not found.")
        End Select

        ' Each collection is listed under its name and, as ElnoTra asks for it, as _<config>_<name>.
        Dim m As New DataTable(spec.Split(":"c)(0))
        For Each col As String In spec.Split(":"c)(1).Split(","c)
            m.Columns.Add(col.TrimEnd("#"c), If(col.EndsWith("#"), GetType(Integer), GetType(String)))
        Next
        For Each c As DataTable In Collections()
            For Each cn As String In {c.TableName}.Concat(ConfigNames().Select(Function(cfg) "_" & cfg & "_" & c.TableName))
                Select Case m.TableName
                    Case "IdoTables" : m.Rows.Add(cn, c.TableName, c.TableName, 3)
                    Case "IDOCollections" : If cn = c.TableName Then m.Rows.Add(cn, ConfigNames().First())
                    Case Else
                        For Each col As DataColumn In c.Columns
                            Dim type As String() = DataType(col)
                            m.Rows.Add(cn, col.ColumnName, If(col.Expression = "", 0, 1), If(col.Expression = "", c.TableName, ""), type(0), type(1), CInt(type(2)),
                                       If(col.ReadOnly, "1", ""), If(col.AllowDBNull, "", "1"), If(col.ReadOnly, 1, 0), If(KeyNo(col) > 0, 1, 0), type(0))
                        Next
                End Select
            Next
        Next
        m.PrimaryKey = {m.Columns(0), m.Columns(1)}
        Return m
    End Function

    ''' <summary>
    ''' The IDO data type, the column data type and the length of a property.
    ''' </summary>
    Public Function DataType(c As DataColumn) As String()
        Select Case Type.GetTypeCode(c.DataType)
            Case TypeCode.DateTime : Return {"Date", "datetime", "8"}
            Case TypeCode.Decimal : Return {"Decimal", "decimal", "17"}
            Case TypeCode.Double, TypeCode.Single : Return {"Float", "float", "8"}
            Case TypeCode.Int32, TypeCode.Int64 : Return {"Long Integer", "int", "4"}
            Case TypeCode.Int16 : Return {"Short Integer", "smallint", "2"}
            Case TypeCode.Byte : Return {"Byte", "tinyint", "1"}
            Case Else : Return {"String", "nvarchar", If(c.MaxLength > 0, c.MaxLength, 40).ToString()}
        End Select
    End Function

    ''' <summary>1-based position of the column in its table's primary key, 0 when not a key.</summary>
    Public Function KeyNo(c As DataColumn) As Integer
        Return Array.IndexOf(c.Table.PrimaryKey, c) + 1
    End Function

#End Region

#Region " Sessions and methods "

    Public Function OpenSession(user As String, password As String, config As String) As String
        If Not ConfigNames().Contains(If(config, ""), StringComparer.OrdinalIgnoreCase) Then Throw New Exception("Configuration '" & config & "' was not found.")
        If Not IsUser("IDO", user, password) Then Throw New Exception("Invalid user name or password.")
        Dim id As String = Guid.NewGuid().ToString("N")
        Sessions(id) = user
        Return id
    End Function

    Public Sub CheckSession(session As String)
        If session Is Nothing OrElse Not Sessions.ContainsKey(session) Then Throw New Exception("Session '" & session & "' is not valid or has ended.")
    End Sub

    ''' <summary>
    ''' Runs an IDO method; the parameters are by reference. The one method held here is
    ''' ConnectionInformations.ClearSessionSp(sessionId, user, infobar), which ends that session.
    ''' </summary>
    Public Sub Invoke(session As String, ido As String, method As String, params As List(Of String))
        If String.Equals(ido, "ConnectionInformations", StringComparison.OrdinalIgnoreCase) AndAlso String.Equals(method, "ClearSessionSp", StringComparison.OrdinalIgnoreCase) Then
            Sessions.Remove(If(params.Count > 0 AndAlso Not String.IsNullOrEmpty(params(0)), params(0), session))
        Else
            Throw New Exception("Method '" & method & "' of IDO '" & ido & "' is not available on this server.")
        End If
    End Sub

#End Region

#Region " Load and save "

    ''' <summary>
    ''' The properties asked for, in that order, of the rows that pass the filter (DataView.RowFilter
    ''' dialect), in the order given (default: the key), from row start on, at most cap rows (0 = all).
    ''' </summary>
    Public Function Query(ido As String, props As IEnumerable(Of String), filter As String, sort As String, start As Integer, cap As Integer, ByRef more As Boolean) As DataTable
        Dim t As DataTable = GetTable(ido)
        Dim result As New DataTable(t.TableName)
        For Each p As String In props
            If Not t.Columns.Contains(p) Then Throw New Exception("Property '" & p & "' was not found in IDO '" & t.TableName & "'.")
            result.Columns.Add(t.Columns(p).ColumnName, t.Columns(p).DataType)
        Next
        If String.IsNullOrWhiteSpace(sort) Then sort = String.Join(",", t.PrimaryKey.Select(Function(c) c.ColumnName))
        Dim view As New DataView(t, If(filter, ""), sort, DataViewRowState.CurrentRows)
        Dim last As Integer = If(cap > 0, Math.Min(view.Count, start + cap), view.Count)
        For i As Integer = start To last - 1
            Dim source As DataRowView = view(i)
            result.Rows.Add(result.Columns.Cast(Of DataColumn)().Select(Function(c) source(c.ColumnName)).ToArray())
        Next
        more = last < view.Count
        result.AcceptChanges()
        Return result
    End Function

    ''' <summary>
    ''' Inserts, updates or deletes one row of a collection; returns the saved row (Nothing for a
    ''' delete). Updates and deletes find the row by its _ItemId, else by the key values among the
    ''' values. Only the changed properties that are not read-only are written.
    ''' </summary>
    Public Function SaveRow(ido As String, action As String, id As String, values As IDictionary(Of String, Object), changed As IEnumerable(Of String)) As DataRow
        Dim t As DataTable = GetTable(ido)
        If Not Data.Tables.Contains(t.TableName) Then Throw New Exception("IDO '" & ido & "' is read-only.")
        Dim row As DataRow = Nothing
        If action = "Insert" Then
            row = t.NewRow()
            row("RowPointer") = Guid.NewGuid().ToString().ToUpperInvariant()
        ElseIf Not String.IsNullOrEmpty(id) Then
            row = t.Select("RowPointer = '" & id.Replace("'", "''") & "'").FirstOrDefault()
        ElseIf t.PrimaryKey.Length > 0 AndAlso t.PrimaryKey.All(Function(c) values.ContainsKey(c.ColumnName)) Then
            row = t.Rows.Find(t.PrimaryKey.Select(Function(c) ToValue(c, values(c.ColumnName))).ToArray())
        End If
        If row Is Nothing Then Throw New Exception("The " & t.TableName & " row to " & action.ToLowerInvariant() & " was not found.")
        If action = "Delete" Then
            row.Delete()
            Return Nothing
        End If
        For Each name As String In changed
            If t.Columns.Contains(name) AndAlso Not t.Columns(name).ReadOnly Then row(name) = ToValue(t.Columns(name), values(name))
        Next
        ' RecordDate is stamped by the server on every insert and update.
        row("RecordDate") = Date.Now
        If action = "Insert" Then t.Rows.Add(row)
        Return row
    End Function

    ''' <summary>
    ''' A text value from a request as a value of the column; empty text is a null. Dates are read in
    ''' the request service's form yyyyMMdd HH:mm:ss.fff or any invariant form.
    ''' </summary>
    Public Function ToValue(c As DataColumn, v As Object) As Object
        Dim s As String = TryCast(v, String)
        If v Is Nothing OrElse IsDBNull(v) OrElse (s IsNot Nothing AndAlso s = "") Then Return DBNull.Value
        If s Is Nothing Then Return v
        Dim d As Date
        If c.DataType Is GetType(Date) AndAlso Date.TryParseExact(s, "yyyyMMdd HH:mm:ss.fff", CultureInfo.InvariantCulture, DateTimeStyles.None, d) Then Return d
        Return Convert.ChangeType(s, c.DataType, CultureInfo.InvariantCulture)
    End Function

    ''' <summary>A value as the request service writes it.</summary>
    Public Function Format(v As Object) As String
        If v Is Nothing OrElse IsDBNull(v) Then Return ""
        If TypeOf v Is Date Then Return CDate(v).ToString("yyyyMMdd HH:mm:ss.fff", CultureInfo.InvariantCulture)
        Return Convert.ToString(v, CultureInfo.InvariantCulture)
    End Function

#End Region

End Module

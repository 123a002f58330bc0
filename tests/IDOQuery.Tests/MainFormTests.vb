''' <summary>
''' IDOQuery's jobs, each run through MainForm's own handlers against the IDO stand-in server.
''' </summary>
Public Class MainFormTests
    Implements IClassFixture(Of IdoServer)

    ''' <summary>
    ''' One server is created for the whole class through IClassFixture and handed to each test
    ''' instance.
    ''' </summary>
    Private ReadOnly _server As IdoServer

    Public Sub New(ByVal server As IdoServer)
        _server = server
    End Sub

    ''' <summary>Saves a connection to the stand-in, as Connect does, and the query settings.</summary>
    Private Sub SaveConnection(ByVal password As String)
        ' Written before MainForm is created, so Connect prefills its dialog with these values.
        ' The password is stored encrypted and decrypted again in the first test.
        IDOConnectionSettings.RuntimeUrl = _server.Url
        IDOConnectionSettings.Username = "demo"
        IDOConnectionSettings.Password = Crypto.Encrypt(password)
        IDOConnectionSettings.Config = "DEMO"
    End Sub

    ''' <summary>
    ''' Raises Connect_Click through BeginInvoke and returns True at once, so the next step can wait
    ''' for the dialog.
    ''' </summary>
    Private Shared Function Connected(ByVal form As MainForm) As Boolean
        Click(form, "Connect_Click")
        Return True
    End Function

    ''' <summary>
    ''' Returns False until the EditRuntimeUrl dialog is open, so Play polls again on the next tick.
    ''' OK accepts the prefilled values.
    ''' </summary>
    Private Shared Function AnswerConnect(ByVal form As MainForm) As Boolean
        Dim dlg = Dialog(Of EditRuntimeUrl)()
        If dlg Is Nothing Then Return False
        dlg.OK_Button.PerformClick()
        Return True
    End Function

    Private Shared Function Grid(ByVal form As MainForm) As DataGridView
        Return Field(Of DataGridView)(form, "_dgvMain")
    End Function

    ''' <summary>
    ''' Returns three steps: click Query, fill EditSettings once it opens, then wait for the grid to
    ''' get a DataSource. One test takes only the first two.
    ''' </summary>
    Private Function OpenItems(ByVal filter As String) As Func(Of MainForm, Boolean)()
        Return {
            Function(f) Click(f, "Query_Click"),
            Function(f)
                Dim dlg = Dialog(Of EditSettings)()
                If dlg Is Nothing Then Return False
                dlg.Settings.IdoName = "SLItems"
                dlg.Settings.IdoProperties = "Item,Description,UnitCost,MatlType"
                dlg.Settings.IdoFilter = filter
                dlg.Settings.IdoSort = "Item"
                dlg.Settings.IdoRecordCap = 0
                dlg.OK_Button.PerformClick()
                Return True
            End Function,
            Function(f) Grid(f).DataSource IsNot Nothing}
    End Function

    <Fact>
    Public Sub ConnectAsksTheCredentialsServiceWhenNoUrlIsSaved()
        ' The result joins the dialog's URL, user name, password and config with the decrypted
        ' saved password, for example <url>|demo|demo123|DEMO|demo123.
        Assert.Equal(_server.Url & "|demo|demo123|DEMO|demo123", IdoServer.RunWithVendorApi(_server.Port, AddressOf ConnectWithCredentialsService))
    End Sub

    Private Shared Sub ConnectWithCredentialsService()
        ' With no saved URL, the dialog's values have to come through the vendor API, whose base
        ' URL this domain's config points at the server.
        IDOConnectionSettings.RuntimeUrl = ""
        Dim shown As String = Nothing
        Play(Function() New MainForm(),
             AddressOf Connected,
             Function(f)
                 Dim dlg = Dialog(Of EditRuntimeUrl)()
                 If dlg Is Nothing Then Return False
                 shown = dlg.RuntimeURL & "|" & dlg.Username & "|" & dlg.Password & "|" & dlg.Config
                 dlg.OK_Button.PerformClick()
                 Return True
             End Function,
             Function(f) f.tsbOpenDataSet.Enabled AndAlso f.tsbDiscardIdoCache.Enabled)
        ' Handed back through domain data, because this body runs in another application domain.
        AppDomain.CurrentDomain.SetData("Result", shown & "|" & Crypto.Decrypt(IDOConnectionSettings.Password))
    End Sub

    <Fact>
    Public Sub ConnectPrefillsTheSavedConnectionAndCancelKeepsItClosed()
        SaveConnection("demo123")
        Dim password As String = Nothing
        Play(Function() New MainForm(),
             AddressOf Connected,
             Function(f)
                 Dim dlg = Dialog(Of EditRuntimeUrl)()
                 If dlg Is Nothing Then Return False
                 password = dlg.Password
                 dlg.Cancel_Button.PerformClick()
                 Return True
             End Function,
             Function(f) Dialog(Of EditRuntimeUrl)() Is Nothing AndAlso Not f.tsbOpenDataSet.Enabled)
        Assert.Equal("demo123", password)
    End Sub

    <Fact>
    Public Sub OpenDataSetLoadsTheIdoIntoTheGrid()
        SaveConnection("demo123")
        Dim table As DataTable = Nothing
        Play(Function() New MainForm(),
             New Func(Of MainForm, Boolean)() {AddressOf Connected, AddressOf AnswerConnect}.Concat(OpenItems("Item LIKE 'A%'")).Concat({
             Function(f)
                 table = CType(Grid(f).DataSource, DataTable)
                 Return True
             End Function}).ToArray())
        Assert.True(table.Rows.Count > 0)
        Assert.All(table.Rows.Cast(Of DataRow)(), Sub(r) Assert.StartsWith("A", CStr(r("Item"))))
        ' Columns whose names begin with "_", such as _ItemId, are left out before the captions
        ' are compared.
        Assert.Equal({"Item", "Description", "UnitCost", "MatlType"}, table.Columns.Cast(Of DataColumn)().Select(Function(c) c.ColumnName).Where(Function(n) Not n.StartsWith("_")).ToArray())
    End Sub

    <Fact>
    Public Sub AWrongPasswordShowsTheServiceMessage()
        ' The wrong password is saved and then accepted unchanged in the Connect dialog. Only the
        ' first two Query steps are used, because the grid never gets data. The last step waits
        ' for the service's message box.
        SaveConnection("wrong")
        Dim message As String = Nothing
        Play(Function() New MainForm(),
             New Func(Of MainForm, Boolean)() {AddressOf Connected, AddressOf AnswerConnect, OpenItems("")(0), OpenItems("")(1),
             Function(f)
                 message = MessageText()
                 Return message IsNot Nothing
             End Function})
        Assert.Contains("password", message, StringComparison.OrdinalIgnoreCase)
    End Sub

    <Fact>
    Public Sub SaveDataSetSendsEditsInsertsAndDeletesOnce()
        SaveConnection("demo123")
        ' "T" plus the first 8 hex digits of a GUID, such as T1A2B3C4D, so the final query matches
        ' only this run's rows.
        Dim item As String = "T" & Guid.NewGuid().ToString("N").Substring(0, 8).ToUpper()
        ' Clicks Save, then waits for the Save button to turn disabled. Any message box that
        ' appears fails the test with its text.
        Dim save As Func(Of MainForm, Boolean)() = {
            Function(f) Click(f, "SaveDataSet_Click"),
            Function(f)
                Dim message As String = MessageText()
                If message IsNot Nothing Then Throw New Exception(message)
                Return Not f.tsbSaveDataSet.Enabled
            End Function}
        Play(Function() New MainForm(),
             New Func(Of MainForm, Boolean)() {AddressOf Connected, AddressOf AnswerConnect}.Concat(OpenItems("")).Concat({
             Function(f)
                 Dim table = CType(Grid(f).DataSource, DataTable)
                 table.Rows(0)("Description") = "Edited " & item
                 table.Rows(1).Delete()
                 ' The new row is typed into the grid's last row, cell by cell, and left for the first row.
                 Dim dgv = Grid(f), index As Integer = dgv.NewRowIndex
                 For Each cell In {({"Item", item}), ({"Description", "New " & item}), ({"UnitCost", "1.5"}), ({"MatlType", "P"})}
                     dgv.CurrentCell = dgv.Rows(index).Cells(cell(0))
                     dgv.BeginEdit(True)
                     dgv.EditingControl.Text = cell(1)
                     dgv.EndEdit()
                 Next
                 ' Moving the current cell to row 0 takes the focus off the new row.
                 dgv.CurrentCell = dgv.Rows(0).Cells("Item")
                 f.tsbSaveDataSet.Enabled = True
                 Return True
             End Function}).Concat(save).Concat({
             Function(f)
                 ' Saves a second time. Only the edited row and the inserted row end with the item
                 ' code, so a count other than 2 means a change was sent twice or not at all.
                 f.tsbSaveDataSet.Enabled = True
                 Return True
             End Function}).Concat(save).ToArray())

        ' Checks the result through its own client, apart from the form.
        Dim client As New IDOClient(New ServiceModel.BasicHttpBinding(), New ServiceModel.EndpointAddress(_server.Url))
        Dim token = client.CreateSessionToken("demo", "demo123", "DEMO")
        Dim saved = client.LoadDataSet(token, "SLItems", "Item,Description", "Description LIKE '%" & item & "'", "", "", 0).Tables(0)
        Assert.Equal(2, saved.Rows.Count)
    End Sub

    <Fact>
    Public Sub SaveDataSetSendsTheChildRowsOfEveryRelation()
        ' Calls the client directly, without the form.
        Dim client As New IDOClient(New ServiceModel.BasicHttpBinding(), New ServiceModel.EndpointAddress(_server.Url))
        Dim token = client.CreateSessionToken("demo", "demo123", "DEMO")
        Dim data As New DataSet("SLItems")
        ' Each child is updated by its keys.
        For Each ido In {({"SLItems", "Item"}), ({"SLItemwhses", "Item,Whse,QtyOrdered"}), ({"SLPoitems", "PoNum,PoLine,Item,QtyOrdered"})}
            Dim table = client.LoadDataSet(token, ido(0), ido(1), "Item = 'A-100'", "", "", 0).Tables(0)
            ' A DataTable can belong to only one DataSet, so it is taken out of the one that
            ' LoadDataSet returned.
            table.DataSet.Tables.Remove(table)
            table.TableName = ido(0)
            data.Tables.Add(table)
        Next
        data.Relations.Add("Whses", data.Tables("SLItems").Columns("Item"), data.Tables("SLItemwhses").Columns("Item"))
        data.Relations.Add("PoItems", data.Tables("SLItems").Columns("Item"), data.Tables("SLPoitems").Columns("Item"))
        data.Tables("SLItemwhses").Rows(0)("QtyOrdered") = 61
        data.Tables("SLPoitems").Rows(0)("QtyOrdered") = 62
        client.SaveDataSet(token, data, True, String.Empty, String.Empty, String.Empty)
        For Each saved In {({"SLItemwhses", "61"}), ({"SLPoitems", "62"})}
            ' Exactly one row per child IDO carries the new quantity, so each relation's edited
            ' child row was sent.
            Assert.Equal(1, client.LoadDataSet(token, saved(0), "Item", "QtyOrdered = " & saved(1), "", "", 0).Tables(0).Rows.Count)
        Next
    End Sub

    <Fact>
    Public Sub DiscardIdoCacheAndAboutAnswer()
        SaveConnection("demo123")
        Dim about As String = Nothing
        Play(Function() New MainForm(),
             AddressOf Connected, AddressOf AnswerConnect,
             Function(f) Click(f, "DiscardIdoCache_Click"),
             Function(f) Not f.tspbBusy.Visible AndAlso MessageText() Is Nothing AndAlso _server.Output.Contains("DiscardMetadataCache DEMO"),
             Function(f) Click(f, "About_Click"),
             Function(f)
                 Dim dlg = Dialog(Of About)()
                 If dlg Is Nothing Then Return False
                 ' Joins the dialog's caption and its DescriptionLabel text, then closes the
                 ' dialog.
                 about = dlg.Text & "|" & dlg.Controls("DescriptionLabel").Text
                 dlg.OK_Button.PerformClick()
                 Return True
             End Function)
        Assert.Equal("About IDOQuery|Queries an IDO of the IDO service into a grid, and saves the edits made there.", about)
    End Sub

End Class

Imports System.ComponentModel
Imports System.Net
Imports System.Net.Security
Imports System.Security.Cryptography.X509Certificates
Imports System.ServiceModel

Public Class MainForm

    ''' <summary>
    ''' Holds the IDO name, properties, filter, sort and record cap that RunQuery sends; Query_Click
    ''' refreshes it from the saved QuerySettings and then replaces it with the object returned by
    ''' the edit dialog.
    ''' </summary>
    Private _settings As QuerySettingsDecorator
    ''' <summary>
    ''' These four connection values start empty and are filled by Connect_Click; RunQuery,
    ''' SaveChanges and DiscardIdoCache all read them, so none of those should run before a
    ''' successful connect.
    ''' </summary>
    Private _runtimeUrl As String = ""
    Private _username As String = ""
    Private _password As String = ""
    Private _config As String = ""

    Public Sub New()
        ' This call is required by the designer.
        InitializeComponent()

        ' Open and Discard stay disabled until Connect_Click accepts its dialog. Save becomes
        ' enabled only after grid edits and is disabled again after a successful save.
        tsbOpenDataSet.Enabled = False
        tsbSaveDataSet.Enabled = False
        tsbDiscardIdoCache.Enabled = False
        _settings = New QuerySettingsDecorator()
    End Sub

    Private Function RunQuery() As DataTable
        Try
            '900MB, large enough for any SSClassic query IMO
            Dim maxRecvSize As Integer = 900000000
            Dim binding As New BasicHttpBinding(If(_runtimeUrl.Contains("https://"), BasicHttpSecurityMode.Transport, BasicHttpSecurityMode.None))

            binding.Name = "IDOWebServiceSoap"
            binding.MaxReceivedMessageSize = maxRecvSize
            binding.MaxBufferSize = maxRecvSize
            binding.MaxBufferPoolSize = maxRecvSize
            binding.ReaderQuotas.MaxArrayLength = maxRecvSize
            binding.SendTimeout = TimeSpan.FromSeconds(227)
            binding.OpenTimeout = TimeSpan.FromSeconds(168)
            binding.ReceiveTimeout = TimeSpan.FromSeconds(169)

            ' A new client is built for each call from the binding and the stored URL, and the
            ' Finally block below always closes it.
            Dim client As New IDOClient(binding, New EndpointAddress(_runtimeUrl))
            Try
                ' A session token is requested on every query with the stored credentials and
                ' config, so a token is not kept between calls.
                Dim token As String = client.CreateSessionToken(_username, _password, _config)

                Dim ds As DataSet = client.LoadDataSet(token, _settings.IdoName, _settings.IdoProperties, _settings.IdoFilter, _settings.IdoSort, String.Empty, _settings.IdoRecordCap)

                ' Only the first table of the returned DataSet is shown; any other tables are
                ' dropped.
                Return ds.Tables(0)
            Finally
                CloseClient(client)
            End Try
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Binding a table generates grid columns, so each time rows are added the first column with
    ''' the "_ItemId" header is hidden again.
    ''' </summary>
    Private Sub Main_RowsAdded(sender As Object, e As System.Windows.Forms.DataGridViewRowsAddedEventArgs) Handles dgvMain.RowsAdded
        Try
            For Each column As DataGridViewColumn In dgvMain.Columns
                If column.HeaderText = "_ItemId" Then
                    column.Visible = False
                    Exit For
                End If
            Next
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    ''' <summary>
    ''' Any cell edit, added row or deleted row enables Save. Nothing disables it again except a
    ''' successful save.
    ''' </summary>
    Private Sub Main_CellValueChanged(sender As Object, e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgvMain.CellValueChanged
        tsbSaveDataSet.Enabled = True
    End Sub

    ''' <summary>
    ''' The table passed in must not already belong to a DataSet, because it is added to a new one
    ''' below. SaveDataSet_Click meets this by passing a copy.
    ''' </summary>
    Private Function SaveChanges(ido As DataTable) As DataTable
        Try
            '900MB, large enough for any SSClassic query IMO
            Dim maxRecvSize As Integer = 900000000
            Dim binding As BasicHttpBinding = Nothing

            If _runtimeUrl.Contains("https://") Then
                ' Allows TLS 1.0, 1.1 and 1.2 for the whole process, and this stays in effect for
                ' later calls, including RunQuery.
                ServicePointManager.SecurityProtocol = (SecurityProtocolType.Tls Or SecurityProtocolType.Tls11 Or SecurityProtocolType.Tls12)
                ' The callback accepts a server certificate only when there are no policy errors.
                ' The plain-HTTP branch resets it to Nothing so the default check applies.
                ServicePointManager.ServerCertificateValidationCallback = Function(se As Object, cert As X509Certificate, chain As X509Chain, sslerror As SslPolicyErrors) sslerror = SslPolicyErrors.None
                binding = New BasicHttpBinding(BasicHttpSecurityMode.Transport)
            Else
                ServicePointManager.ServerCertificateValidationCallback = Nothing
                binding = New BasicHttpBinding()
            End If

            binding.Name = "IDOWebServiceSoap"
            binding.MaxReceivedMessageSize = maxRecvSize
            binding.MaxBufferSize = maxRecvSize
            binding.MaxBufferPoolSize = maxRecvSize
            binding.ReaderQuotas.MaxArrayLength = maxRecvSize
            binding.SendTimeout = TimeSpan.FromSeconds(227)
            binding.OpenTimeout = TimeSpan.FromSeconds(168)
            binding.ReceiveTimeout = TimeSpan.FromSeconds(169)

            Dim client As New IDOClient(binding, New EndpointAddress(_runtimeUrl))
            Try
                Dim token As String = client.CreateSessionToken(_username, _password, _config)

                ' The DataSet is named after the table so the service receives one named table
                ' that carries the grid's row changes.
                Dim tmpDs As New DataSet(ido.TableName)
                tmpDs.Tables.Add(ido)

                ' The table object that was sent is returned below, read back as the first table
                ' of tmpDs.
                client.SaveDataSet(token, tmpDs, True, String.Empty, String.Empty, String.Empty)

                Return tmpDs.Tables(0)
            Finally
                CloseClient(client)
            End Try
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' No session token is created here; only the config name is sent. True is returned only when
    ''' the call raises nothing, and any error is rethrown to DiscardIdoCache_Click.
    ''' </summary>
    Private Function DiscardIdoCache() As Boolean
        Try
            '900MB, large enough for any SSClassic query IMO
            Dim maxRecvSize As Integer = 900000000
            Dim binding As BasicHttpBinding = Nothing

            If _runtimeUrl.Contains("https://") Then
                ServicePointManager.SecurityProtocol = (SecurityProtocolType.Tls Or SecurityProtocolType.Tls11 Or SecurityProtocolType.Tls12)
                ServicePointManager.ServerCertificateValidationCallback = Function(se As Object, cert As X509Certificate, chain As X509Chain, sslerror As SslPolicyErrors) sslerror = SslPolicyErrors.None
                binding = New BasicHttpBinding(BasicHttpSecurityMode.Transport)
            Else
                ServicePointManager.ServerCertificateValidationCallback = Nothing
                binding = New BasicHttpBinding()
            End If

            binding.Name = "IDOWebServiceSoap"
            binding.MaxReceivedMessageSize = maxRecvSize
            binding.MaxBufferSize = maxRecvSize
            binding.MaxBufferPoolSize = maxRecvSize
            binding.ReaderQuotas.MaxArrayLength = maxRecvSize
            binding.SendTimeout = TimeSpan.FromSeconds(227)
            binding.OpenTimeout = TimeSpan.FromSeconds(168)
            binding.ReceiveTimeout = TimeSpan.FromSeconds(169)

            Dim client As New IDOClient(binding, New EndpointAddress(_runtimeUrl))
            Try
                client.DiscardIdoCache(_config)
            Finally
                CloseClient(client)
            End Try

            Return True
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' A faulted channel cannot be closed gracefully, so it is aborted. A Close that throws is also
    ''' aborted, so the client is always released.
    ''' </summary>
    Private Shared Sub CloseClient(client As IDOClient)
        Try
            If client.State = CommunicationState.Faulted Then
                client.Abort()
            Else
                client.Close()
            End If
        Catch
            client.Abort()
        End Try
    End Sub

    Private Sub Main_UserDeletedRow(sender As Object, e As DataGridViewRowEventArgs) Handles dgvMain.UserDeletedRow
        tsbSaveDataSet.Enabled = True
    End Sub

    Private Sub Main_UserAddedRow(sender As Object, e As DataGridViewRowEventArgs) Handles dgvMain.UserAddedRow
        tsbSaveDataSet.Enabled = True
    End Sub

    Private Sub About_Click(sender As System.Object, e As System.EventArgs) Handles tsbAbout.Click
        Dim About As New About()
        About.ShowDialog()
    End Sub

#Region "Async methods"
    ''' <summary>
    ''' Loads the saved connection values, falls back to demo credentials when no URL is saved, lets
    ''' the user edit them, and saves them only when the dialog returns OK.
    ''' </summary>
    Private Async Sub Connect_Click(sender As Object, e As EventArgs) Handles tsbConnect.Click
        Try
            Cursor = Cursors.WaitCursor

            _runtimeUrl = IDOConnectionSettings.RuntimeUrl
            _username = IDOConnectionSettings.Username
            Try
                ' If the saved password cannot be decrypted, the stored text is used unchanged. On
                ' OK it is saved encrypted, so the next decrypt succeeds.
                _password = Crypto.Decrypt(IDOConnectionSettings.Password)
            Catch
                _password = IDOConnectionSettings.Password
            End Try
            _config = IDOConnectionSettings.Config

            If String.IsNullOrEmpty(_runtimeUrl) Then
                Dim demoCredentials = Await SkyApiFunctions.GetDemoUserCredentials()
                ' The runtime URL is taken from the ToString result of the returned credentials
                ' object.
                _runtimeUrl = demoCredentials.ToString()
                _username = demoCredentials.Username
                _password = demoCredentials.Password
                _config = demoCredentials.Config
            End If

            ' If the dialog is cancelled, the fields keep the values loaded above, but nothing is
            ' saved and no buttons are enabled.
            Using EditRuntimeUrl As New EditRuntimeUrl(_runtimeUrl, _username, _password, _config)
                If EditRuntimeUrl.ShowDialog() = DialogResult.OK Then
                    _runtimeUrl = EditRuntimeUrl.RuntimeURL
                    _username = EditRuntimeUrl.Username
                    _password = EditRuntimeUrl.Password
                    _config = EditRuntimeUrl.Config

                    IDOConnectionSettings.RuntimeUrl = _runtimeUrl
                    IDOConnectionSettings.Username = _username
                    IDOConnectionSettings.Password = Crypto.Encrypt(_password)
                    IDOConnectionSettings.Config = _config

                    tsbOpenDataSet.Enabled = True
                    tsbDiscardIdoCache.Enabled = True
                End If
            End Using
        Catch ex As Exception
            MessageBox.Show(ex.ToString, "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
        Finally
            Cursor = Cursors.Default
        End Try
    End Sub

    ''' <summary>
    ''' Cancelling the settings dialog returns before any network call is made and leaves the grid
    ''' as it was.
    ''' </summary>
    Private Async Sub Query_Click(sender As Object, e As EventArgs) Handles tsbOpenDataSet.Click
        Try
            ' The saved values are copied into _settings first so the dialog opens with the last
            ' settings that were used.
            _settings.IdoName = QuerySettings.IdoName
            _settings.IdoProperties = QuerySettings.IdoProperties
            _settings.IdoFilter = QuerySettings.IdoFilter
            _settings.IdoSort = QuerySettings.IdoSort
            _settings.IdoRecordCap = QuerySettings.IdoRecordCap

            Using EditSettings As New EditSettings(_settings)
                If EditSettings.ShowDialog() = DialogResult.OK Then
                    _settings = EditSettings.Settings

                    QuerySettings.IdoName = _settings.IdoName
                    QuerySettings.IdoProperties = _settings.IdoProperties
                    QuerySettings.IdoFilter = _settings.IdoFilter
                    QuerySettings.IdoSort = _settings.IdoSort
                    QuerySettings.IdoRecordCap = _settings.IdoRecordCap
                Else
                    Return
                End If
            End Using

            Try
                tspbBusy.Visible = True

                ' RunQueryAsync runs the blocking service call on a pool thread. Await then
                ' resumes on the UI thread, so the grid can be updated directly.
                Dim dt = Await RunQueryAsync()

                dgvMain.SuspendLayout()
                dgvMain.DataSource = dt
                dgvMain.ResumeLayout()

            Catch ex As Exception
                ' A rethrown error reaches the outer handler, which shows it, while the Finally
                ' block still hides the progress bar.
                Throw ex
            Finally
                tspbBusy.Visible = False
            End Try
        Catch ex As Exception
            MessageBox.Show(ex.ToString, "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    Private Async Function RunQueryAsync() As Task(Of DataTable)
        Try
            Return Await Task.Run(Function() RunQuery())
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    Private Async Sub SaveDataSet_Click(sender As Object, e As EventArgs) Handles tsbSaveDataSet.Click
        Try
            tspbBusy.Visible = True

            dgvMain.SuspendLayout()
            dgvMain.ClearSelection()

            ' A copy is sent because SaveChanges adds its table to a new DataSet, and the bound
            ' table stays untouched while the background save runs.
            Dim dt = CType(dgvMain.DataSource, DataTable).Copy()

            dt = Await Task.Run(Function() SaveChanges(dt))

            ' If the saved table comes back with no rows, the grid is bound to Nothing and shows
            ' no data.
            If dt.Rows.Count = 0 Then
                dt = Nothing
            End If

            ' The old binding is cleared before the returned table is bound.
            dgvMain.DataSource = Nothing
            dgvMain.DataSource = dt

            ' Save is disabled only after a successful save; if the save fails, the button stays
            ' enabled so the user can try again.
            tsbSaveDataSet.Enabled = False

        Catch ex As Exception
            MessageBox.Show(ex.ToString, "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
        Finally
            ' This pairs with the SuspendLayout above, so layout resumes whether or not the save
            ' succeeds.
            dgvMain.ResumeLayout()
            tspbBusy.Visible = False
        End Try
    End Sub

    Private Async Sub DiscardIdoCache_Click(sender As Object, e As EventArgs) Handles tsbDiscardIdoCache.Click
        Try
            tspbBusy.Visible = True

            ' The Boolean result is ignored; failure is reported only through the exception shown
            ' below.
            Await Task.Run(Function() DiscardIdoCache())

        Catch ex As Exception
            MessageBox.Show(ex.ToString, "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
        Finally
            tspbBusy.Visible = False
        End Try
    End Sub

#End Region

End Class

Imports Microsoft.Exchange.WebServices.Data
Imports Microsoft.IdentityModel.Clients.ActiveDirectory
Imports System.Text.RegularExpressions

''' <summary>
''' Checks a stored license key against an Exchange folder and keeps a 72-hour grace window based on
''' the last successful check. ValidateAndLog also records one usage entry per distinct sheet setup
''' in that folder. Shared members hold a lazily built Exchange connection and a cached public IP
''' address.
''' </summary>
Public Class Licensing

    ''' <summary>
    ''' Both validators throw this text as the exception message once the grace window has passed,
    ''' so callers see it through Exception.Message.
    ''' </summary>
    Public Const ERROR_MESSAGE As String = "The license key is invalid or the last successful license key validation was more than 72 hours ago. You must have a working internet connection for license validation to complete successfully. " & vbCrLf & vbCrLf & "ElnoTra will continue to work, but all processing will be limited to a maximum of 19 rows." & vbCrLf & vbCrLf & "Please contact support@vendor.example  if you need to request a new license key."

    ''' <summary>
    ''' Cached connection shared by every call; Nothing until the Exchange getter first succeeds.
    ''' </summary>
    Private Shared _exchange As ExchangeService = Nothing

    ''' <summary>
    ''' Builds the connection once, on first access, and returns the cached instance afterwards. If
    ''' an exception occurs before the assignment to _exchange, the field stays Nothing, the getter
    ''' returns Nothing, and the next access tries again.
    ''' </summary>
    Private Shared ReadOnly Property Exchange() As ExchangeService
        Get
            If _exchange Is Nothing Then
                Try

                    Dim clientId As String = "YOUR_CLIENT_ID"
                    Dim tenantId As String = "YOUR_TENANT_ID"
                    Dim clientSecret As String = "YOUR_CLIENT_SECRET"
                    Dim sharedMailBox As String = "licensing@vendor.example"
                    Dim authority As String = String.Format("https://login.microsoftonline.com/{0}", tenantId)
                    ' The second argument turns off authority validation for this context.
                    Dim authContext As AuthenticationContext = New AuthenticationContext(authority, False)
                    'ClientCredential requires the ClientId and the ClientSecret
                    Dim credentials As ClientCredential = New ClientCredential(clientId, clientSecret)
                    'EWS.Office365.com is the resource we wish to access
                    Dim ressource As String = "https://outlook.office365.com"
                    ' Result blocks the calling thread until the token request finishes. Any
                    ' failure lands in the empty Catch below.
                    Dim token As String = authContext.AcquireTokenAsync(ressource, credentials).Result.AccessToken
                    ' The service is fixed to the Exchange2013_SP1 schema and the Office 365 EWS
                    ' endpoint. Requests use the bearer token and impersonate the shared mailbox.
                    Dim ews As ExchangeService = New ExchangeService(ExchangeVersion.Exchange2013_SP1) With {
                        .Url = New Uri("https://outlook.office365.com/ews/exchange.asmx")
                    }
                    'OAuth Credentials
                    ews.Credentials = New OAuthCredentials(token)
                    'Don't trace these requests (to avoid eating too much diskspace)
                    ews.TraceEnabled = False
                    'Impersonate the shared mailbox
                    ews.ImpersonatedUserId = New ImpersonatedUserId(ConnectingIdType.SmtpAddress, sharedMailBox)
                    ' Assigned before the headers are added, so an exception while adding a header
                    ' still leaves a usable cached service.
                    _exchange = ews
                    ' Pass the shared mailbox SMTP address as value for X-AnchorMailbox and X-PublicFolderMailbox parameters
                    If _exchange.HttpHeaders.ContainsKey("X-AnchorMailbox") Then
                        ' Removing any existing key first keeps Add from failing on a duplicate
                        ' header name.
                        _exchange.HttpHeaders.Remove("X-AnchorMailbox")
                    End If
                    _exchange.HttpHeaders.Add("X-AnchorMailbox", sharedMailBox)

                    If _exchange.HttpHeaders.ContainsKey("X-PublicFolderMailbox") Then
                        _exchange.HttpHeaders.Remove("X-PublicFolderMailbox")
                    End If
                    ' The same remove-then-add pattern applies here, with the shared mailbox as
                    ' the value.
                    _exchange.HttpHeaders.Add("X-PublicFolderMailbox", sharedMailBox)


                Catch
                End Try

            End If
            Return _exchange
        End Get
    End Property

    ''' <summary>
    ''' An empty string means the address has not been fetched yet, or the last lookup failed.
    ''' </summary>
    Private Shared _ipAddress As String = ""

    Private Shared ReadOnly Property IPAddress() As String
        Get
            ' GetIP returns an empty string on failure, so a failed lookup is retried on every
            ' access and makes a new network request each time.
            If _ipAddress.Trim = "" Then
                _ipAddress = GetIP()
            End If
            Return _ipAddress
        End Get
    End Property

    ''' <summary>
    ''' The license is valid when its key, used as an Exchange folder id, can be bound. A successful
    ''' bind refreshes the stored ping time. Either way, the method throws ERROR_MESSAGE if the
    ''' stored ping time is 72 or more hours old.
    ''' </summary>
    Public Shared Sub Validate()

        Dim licenseKey As String = RegistryHelper.GetLicenseKey()
        If licenseKey <> "" Then
            Try
                ' Only the success of the bind matters; the folder itself is discarded.
                Folder.Bind(Exchange, New FolderId(licenseKey))

            Catch
                ' Any exception from the bind, including connection failures, is treated as an
                ' invalid key. The method then falls through to the grace-period check.
                licenseKey = ""
            End Try
        End If
        If licenseKey.Trim <> "" Then
            Try
                ' Failure to write the ping time is ignored. The check below then reads whatever
                ' older value is stored.
                RegistryHelper.SaveLastPingDate(DateTime.Now)
            Catch
            End Try
        End If

        Dim lastPingDate As DateTime = RegistryHelper.GetLastPingDate()
        Dim ts As TimeSpan = DateTime.Now.Subtract(lastPingDate)
        ' Example: a key that fails now but last succeeded 70 hours ago passes (70 < 72). At 72.0
        ' hours or more it throws. After a successful bind the elapsed time is about zero.
        If ts.TotalHours >= 72 Then
            Throw New Exception(ERROR_MESSAGE)
        End If

    End Sub

    ''' <summary>
    ''' Validates like Validate, but uses the bound folder as a log store. It finds the item whose
    ''' sheet settings and IP address match the current run and increments its run count, or creates
    ''' a new item with a count of 1. Every logging failure is swallowed, so only the grace check
    ''' can throw.
    ''' </summary>
    Public Shared Sub ValidateAndLog(settings As ProcessSettings)
        'https://github.com/OfficeDev/O365-EWS-DotNet-ExtensibilityAttributes
        'https://msdn.microsoft.com/en-us/library/office/aa302651(v=exchg.65).aspx
        Dim logFolderId As FolderId = Nothing
        ' Every named property is defined under this one GUID. Reads and writes must pair the same
        ' GUID and name to refer to the same property.
        Dim PR_ATTACH_CONTENT_ID_Tag As Guid = New Guid("00020329-0000-0000-C000-000000000046")
        Dim licenseKey As String = RegistryHelper.GetLicenseKey()
        If licenseKey <> "" Then
            Try
                Dim fld As Folder = Folder.Bind(Exchange, New FolderId(licenseKey))
                ' logFolderId is set only when the bind succeeds. Being non-Nothing therefore also
                ' means licenseKey is non-empty.
                logFolderId = fld.Id
            Catch
                licenseKey = ""
                logFolderId = Nothing
            End Try
        End If
        If logFolderId IsNot Nothing Then
            Try
                ' The ping time is saved before any logging work, so a later failure in the log
                ' search or save does not affect the grace check.
                RegistryHelper.SaveLastPingDate(DateTime.Now)

                ' Only the first 1000 items are examined. Requesting the named properties in the
                ' view returns them with the search results, so no per-item load is needed.
                Dim view As New ItemView(1000) With {
                    .PropertySet = New PropertySet(BasePropertySet.IdOnly, New ExtendedPropertyDefinition(PR_ATTACH_CONTENT_ID_Tag, "XLSHEETNAME", MapiPropertyType.[String]), New ExtendedPropertyDefinition(PR_ATTACH_CONTENT_ID_Tag, "XLACTION", MapiPropertyType.[String]), New ExtendedPropertyDefinition(PR_ATTACH_CONTENT_ID_Tag, "XLIDO", MapiPropertyType.[String]), New ExtendedPropertyDefinition(PR_ATTACH_CONTENT_ID_Tag, "XLRUNTIMEURL", MapiPropertyType.[String]), New ExtendedPropertyDefinition(PR_ATTACH_CONTENT_ID_Tag, "XLCONFIG", MapiPropertyType.[String]), New ExtendedPropertyDefinition(PR_ATTACH_CONTENT_ID_Tag, "XLUSER", MapiPropertyType.[String]), New ExtendedPropertyDefinition(PR_ATTACH_CONTENT_ID_Tag, "XLLICENSEKEY", MapiPropertyType.[String]), New ExtendedPropertyDefinition(PR_ATTACH_CONTENT_ID_Tag, "XLRUNCOUNT", MapiPropertyType.Integer), New ExtendedPropertyDefinition(PR_ATTACH_CONTENT_ID_Tag, "XLIPADDRESS", MapiPropertyType.[String]))
                }


                ' The empty query string applies no search filter, so the view alone limits the
                ' results.
                Dim findResults As FindItemsResults(Of Item) = Exchange.FindItems(logFolderId, "", view)
                Dim runCountRecord As Boolean = False
                If findResults.Items IsNot Nothing AndAlso findResults.Items.Count > 0 Then
                    For Each logItem As Item In findResults.Items
                        Dim SheetName As String = ""
                        Dim SheetType As String = ""
                        Dim IDO As String = ""
                        Dim IWSUrl As String = ""
                        Dim SLConfig As String = ""
                        Dim SLUserName As String = ""
                        Dim runCount As Integer = 0
                        Dim IpAddr As String = ""

                        If logItem.ExtendedProperties IsNot Nothing AndAlso logItem.ExtendedProperties.Count > 0 Then
                            For Each ep As ExtendedProperty In logItem.ExtendedProperties
                                ' Missing or blank properties leave the matching local at "". This
                                ' lines up with the creation branch, which omits blank string
                                ' settings. A setting that is blank therefore matches an item that
                                ' lacks that property.
                                If ep IsNot Nothing AndAlso ep.Value IsNot Nothing AndAlso ep.Value.ToString.Trim <> "" Then
                                    Select Case ep.PropertyDefinition.Name
                                        Case "XLSHEETNAME"
                                            SheetName = ep.Value.ToString
                                        Case "XLACTION"
                                            SheetType = ep.Value.ToString
                                        Case "XLIDO"
                                            IDO = ep.Value.ToString
                                        Case "XLRUNTIMEURL"
                                            IWSUrl = ep.Value.ToString
                                        Case "XLCONFIG"
                                            SLConfig = ep.Value.ToString
                                        Case "XLUSER"
                                            SLUserName = ep.Value.ToString
                                        Case "XLLICENSEKEY"
                                            Dim x As String = ep.Value.ToString
                                        Case "XLRUNCOUNT"
                                            ' A non-numeric value leaves runCount at 0, so a match
                                            ' then stores 1.
                                            If IsNumeric(ep.Value.ToString) Then
                                                runCount = CType(ep.Value, Integer)
                                            End If
                                        Case "XLIPADDRESS"
                                            IpAddr = ep.Value.ToString
                                    End Select

                                End If
                            Next

                        End If

                        If settings.SheetName.Trim.ToUpper = SheetName.Trim.ToUpper AndAlso
                            settings.SheetType.Trim.ToUpper = SheetType.Trim.ToUpper AndAlso
                            settings.IDO.Trim.ToUpper = IDO.Trim.ToUpper AndAlso
                            settings.IWSUrl.Trim.ToUpper = IWSUrl.Trim.ToUpper AndAlso
                            settings.SLConfig.Trim.ToUpper = SLConfig.Trim.ToUpper AndAlso
                            settings.SLUserName.Trim.ToUpper = SLUserName.Trim.ToUpper AndAlso
                            IPAddress = IpAddr Then

                            ' Only the first matching item is updated, because of the Exit For
                            ' below. Example: a stored XLRUNCOUNT of 4 becomes 5, and the duration
                            ' and start time are replaced with this run's values.
                            runCountRecord = True
                            runCount += 1
                            logItem.SetExtendedProperty(New ExtendedPropertyDefinition(PR_ATTACH_CONTENT_ID_Tag, "XLRUNCOUNT", MapiPropertyType.Integer), runCount)
                            logItem.SetExtendedProperty(New ExtendedPropertyDefinition(PR_ATTACH_CONTENT_ID_Tag, "XLSHEETDURATION", MapiPropertyType.[Double]), settings.SheetProcessingSeconds)
                            logItem.SetExtendedProperty(New ExtendedPropertyDefinition(PR_ATTACH_CONTENT_ID_Tag, "XLSHEETSTARTTIME", MapiPropertyType.[SystemTime]), settings.SheetStartTime)

                            ' AlwaysOverwrite makes this write replace any changes made on the
                            ' server since the search returned the item.
                            logItem.Update(ConflictResolutionMode.AlwaysOverwrite)
                            Exit For
                        End If
                    Next
                End If

                ' Reached when no item matched, including when the folder is empty or every item
                ' lacks properties. A new log entry is then created.
                If Not runCountRecord Then
                    Dim msg As New PostItem(Exchange) With {
                        .IsRead = False
                    }

                    ' The subject carries the license key that successfully bound the folder.
                    msg.Subject = licenseKey
                    With msg
                        .SetExtendedProperty(New ExtendedPropertyDefinition(PR_ATTACH_CONTENT_ID_Tag, "XLACTIVE", MapiPropertyType.[Boolean]), settings.Active)

                        If settings.SheetName.Trim <> "" Then
                            .SetExtendedProperty(New ExtendedPropertyDefinition(PR_ATTACH_CONTENT_ID_Tag, "XLSHEETNAME", MapiPropertyType.[String]), settings.SheetName)
                        End If
                        If settings.SheetType.Trim <> "" Then
                            .SetExtendedProperty(New ExtendedPropertyDefinition(PR_ATTACH_CONTENT_ID_Tag, "XLACTION", MapiPropertyType.[String]), settings.SheetType)
                        End If
                        If settings.IDO.Trim <> "" Then
                            .SetExtendedProperty(New ExtendedPropertyDefinition(PR_ATTACH_CONTENT_ID_Tag, "XLIDO", MapiPropertyType.[String]), settings.IDO)
                        End If
                        If settings.KeyProps.Trim <> "" Then
                            .SetExtendedProperty(New ExtendedPropertyDefinition(PR_ATTACH_CONTENT_ID_Tag, "XLKEYPROPS", MapiPropertyType.[String]), settings.KeyProps)
                        End If
                        .SetExtendedProperty(New ExtendedPropertyDefinition(PR_ATTACH_CONTENT_ID_Tag, "XLSECONDARYTABLEPROPS", MapiPropertyType.[Boolean]), settings.Secondary)
                        .SetExtendedProperty(New ExtendedPropertyDefinition(PR_ATTACH_CONTENT_ID_Tag, "XLDERIVEDPROPS", MapiPropertyType.[Boolean]), settings.Derived)
                        ' XLNOVALIDATE stores the inverse of settings.Validate.
                        .SetExtendedProperty(New ExtendedPropertyDefinition(PR_ATTACH_CONTENT_ID_Tag, "XLNOVALIDATE", MapiPropertyType.[Boolean]), Not settings.Validate)
                        If settings.Filter.Trim <> "" Then
                            .SetExtendedProperty(New ExtendedPropertyDefinition(PR_ATTACH_CONTENT_ID_Tag, "XLFILTER", MapiPropertyType.[String]), settings.Filter)
                        End If
                        .SetExtendedProperty(New ExtendedPropertyDefinition(PR_ATTACH_CONTENT_ID_Tag, "XLSTARTROW", MapiPropertyType.Integer), settings.StartRow)
                        .SetExtendedProperty(New ExtendedPropertyDefinition(PR_ATTACH_CONTENT_ID_Tag, "XLRECORDCAP", MapiPropertyType.Integer), settings.RecordCap)
                        .SetExtendedProperty(New ExtendedPropertyDefinition(PR_ATTACH_CONTENT_ID_Tag, "XLENDROW", MapiPropertyType.Integer), settings.EndRow)
                        If settings.IWSUrl.Trim <> "" Then
                            .SetExtendedProperty(New ExtendedPropertyDefinition(PR_ATTACH_CONTENT_ID_Tag, "XLRUNTIMEURL", MapiPropertyType.[String]), settings.IWSUrl)
                        End If
                        If settings.SLConfig.Trim <> "" Then
                            .SetExtendedProperty(New ExtendedPropertyDefinition(PR_ATTACH_CONTENT_ID_Tag, "XLCONFIG", MapiPropertyType.[String]), settings.SLConfig)
                        End If
                        If settings.SLUserName.Trim <> "" Then
                            .SetExtendedProperty(New ExtendedPropertyDefinition(PR_ATTACH_CONTENT_ID_Tag, "XLUSER", MapiPropertyType.[String]), settings.SLUserName)
                        End If
                        ' A new entry starts at 1, so its first later match raises the count to 2.
                        .SetExtendedProperty(New ExtendedPropertyDefinition(PR_ATTACH_CONTENT_ID_Tag, "XLRUNCOUNT", MapiPropertyType.Integer), 1)
                        ' When the IP lookup failed, XLIPADDRESS is left off. That entry reads
                        ' back as "" and can match only while IPAddress is also empty.
                        If IPAddress.Trim <> "" Then
                            .SetExtendedProperty(New ExtendedPropertyDefinition(PR_ATTACH_CONTENT_ID_Tag, "XLIPADDRESS", MapiPropertyType.[String]), IPAddress)
                        End If

                        .SetExtendedProperty(New ExtendedPropertyDefinition(PR_ATTACH_CONTENT_ID_Tag, "XLAPPENDSHEET", MapiPropertyType.[Boolean]), settings.AppendResults)
                        .SetExtendedProperty(New ExtendedPropertyDefinition(PR_ATTACH_CONTENT_ID_Tag, "XLUPDATELASTMODIFIEDTIME", MapiPropertyType.[Boolean]), settings.UpdateLastModifiedTime)
                        .SetExtendedProperty(New ExtendedPropertyDefinition(PR_ATTACH_CONTENT_ID_Tag, "XLHIDESHEET", MapiPropertyType.[Boolean]), settings.HideSheet)
                        .SetExtendedProperty(New ExtendedPropertyDefinition(PR_ATTACH_CONTENT_ID_Tag, "XLCALCULATEFORMULAS", MapiPropertyType.[Boolean]), settings.CalculateFormulas)
                        .SetExtendedProperty(New ExtendedPropertyDefinition(PR_ATTACH_CONTENT_ID_Tag, "XLREPLACEFORMULAS", MapiPropertyType.[Boolean]), settings.ReplaceFormulas)
                        .SetExtendedProperty(New ExtendedPropertyDefinition(PR_ATTACH_CONTENT_ID_Tag, "XLARCHIVESHEET", MapiPropertyType.[Boolean]), settings.ArchiveSheet)
                        .SetExtendedProperty(New ExtendedPropertyDefinition(PR_ATTACH_CONTENT_ID_Tag, "XLARCHIVELOCALDIR", MapiPropertyType.[Boolean]), settings.ArchiveLocalDir)
                        .SetExtendedProperty(New ExtendedPropertyDefinition(PR_ATTACH_CONTENT_ID_Tag, "XLARCHIVESHAREPOINTDIR", MapiPropertyType.[Boolean]), settings.ArchiveSharePointDir)
                        .SetExtendedProperty(New ExtendedPropertyDefinition(PR_ATTACH_CONTENT_ID_Tag, "XLARCHIVEEXCHANGEFOLDER", MapiPropertyType.[Boolean]), settings.ArchiveExchangeFolder)
                        .SetExtendedProperty(New ExtendedPropertyDefinition(PR_ATTACH_CONTENT_ID_Tag, "XLSHEETDURATION", MapiPropertyType.[Double]), settings.SheetProcessingSeconds)
                        .SetExtendedProperty(New ExtendedPropertyDefinition(PR_ATTACH_CONTENT_ID_Tag, "XLSHEETSTARTTIME", MapiPropertyType.[SystemTime]), settings.SheetStartTime)

                        ' Saving into the license folder makes the entry visible to later
                        ' FindItems calls on the same folder.
                        .Save(logFolderId)
                    End With
                End If
            Catch
            End Try
        End If
        ' This is the same 72-hour grace check as Validate. It runs even when every step above
        ' failed.
        Dim lastPingDate As DateTime = RegistryHelper.GetLastPingDate()
        Dim ts As TimeSpan = DateTime.Now.Subtract(lastPingDate)
        If ts.TotalHours >= 72 Then
            Throw New Exception(ERROR_MESSAGE)
        End If
    End Sub

    ''' <summary>
    ''' Downloads a public IP-echo page and returns the first run of four dot-separated groups of
    ''' one to three digits. Returns "" on any error, including when no such run is found and
    ''' indexing the first match throws.
    ''' </summary>
    Private Shared Function GetIP() As String
        Dim result As String
        Try
            Dim address As String
            Dim client As New System.Net.WebClient()
            Dim page As String = client.DownloadString("http://checkip.dyndns.org/")
            Dim re As New Regex("\d{1,3}\.\d{1,3}\.\d{1,3}\.\d{1,3}")
            Dim matches As String = re.Matches(page)(0).ToString
            address = matches
            result = address
        Catch
            result = ""
        End Try

        Return result
    End Function

    ''' <summary>
    ''' Runs Validate on a thread-pool thread. The task yields True on success, and an exception
    ''' from Validate surfaces when the task is awaited, so False is never returned.
    ''' </summary>
    Public Shared Async Function ValidateAsync() As System.Threading.Tasks.Task(Of Boolean)
        Return Await System.Threading.Tasks.Task.Run(Function()
                                                         Validate()
                                                         Return True
                                                     End Function)
    End Function

    ''' <summary>
    ''' Does the same for ValidateAndLog. Settings are captured by the lambda and read on the worker
    ''' thread.
    ''' </summary>
    Public Shared Async Function ValidateAndLogAsync(ByVal settings As ProcessSettings) As System.Threading.Tasks.Task(Of Boolean)
        Return Await System.Threading.Tasks.Task.Run(Function()
                                                         ValidateAndLog(settings)
                                                         Return True
                                                     End Function)
    End Function

End Class
